' A CheckBox that exposes Checked as a Boolean Value and raises eValueChanged with the new value
' each time Checked changes. Key presses go to the shared FuncionesCTL.KeyDown. The iKeyDown
' members are empty, so for this control they do nothing.
Namespace BradeRen.FormFD

''' <summary>
''' DefaultEvent makes the designer create an eValueChanged handler when the control is
''' double-clicked.
''' </summary>
<System.ComponentModel.DefaultEvent("eValueChanged")> Public Class CheckBoxFDII
    Inherits CheckBox
    Implements iKeyDown

    Public Event eValueChanged As dValueChanged

    Private Sub CheckBoxFDII_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        FuncionesCTL.KeyDown(Me, e)
    End Sub

    Public Property Value() As Boolean
        Get
            Return Checked
        End Get
        Set(ByVal Value As Boolean)
            Me.Checked = Value
        End Set
    End Property
#Region "KeyDown"
    ''' <summary>
    ''' The empty getter always returns False, and the setter throws away what it is given.
    ''' </summary>
    Private Property AllowNavigation() As Boolean Implements iKeyDown.AllowNavigation
        Get
        End Get
        Set(ByVal Value As Boolean)
        End Set
    End Property

    Private Sub Clear() Implements iKeyDown.Clear

    End Sub

    Private Sub NavigateEditForm() Implements iKeyDown.NavigateEditForm
    End Sub
#End Region

    ''' <summary>
    ''' Runs for user clicks and for Value assignments alike, because the Value setter writes
    ''' Checked. Setting the same value again does not raise CheckedChanged.
    ''' </summary>
    Private Sub CheckBoxFDII_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.CheckedChanged
        RaiseEvent eValueChanged(Me, New EventArgsValueChanged(Value))
    End Sub
End Class
End Namespace
