' Text box whose Value is its Text, reporting through eValueChanged each time it passes validation
' rather than on every keystroke. Key presses go to FuncionesCTL.KeyDown, and the iKeyDown members
' give it a plain Clear and no navigation.
Option Strict On

Namespace BradeRen.FormFD
<System.ComponentModel.DefaultEvent("eValueChanged")> _
Public Class TextBoxFDII
    Inherits System.Windows.Forms.TextBox
    Implements iKeyDown

    'Evento que salta cada vez que cambia el valor.
    Public Event eValueChanged As dValueChanged

    Public Property Value() As String
        Get
            Return Me.Text
        End Get
        Set(ByVal Value As String)
            ' Assigns only a different string, so an equal value leaves Text untouched.
            If Value <> Me.Text Then
                Me.Text = Value
            End If
        End Set
    End Property

    Private Sub TextBoxFDII_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        FuncionesCTL.KeyDown(Me, e)
    End Sub

#Region " iKeyDown.Allow Navigation "

    Private Property AllowNavigation() As Boolean Implements iKeyDown.AllowNavigation
        Get
            Return False
        End Get
        Set(ByVal Value As Boolean)


        End Set
    End Property

#End Region

    Public Shadows Sub Clear() Implements iKeyDown.Clear
        MyBase.Clear()

    End Sub

    Private Sub NavigateEditForm() Implements iKeyDown.NavigateEditForm

    End Sub

    Private Sub TextBoxFDII_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Validated
        ' Raised on every Validated, even when the text has not changed since the last one.
        RaiseEvent eValueChanged(Me, New EventArgsValueChanged(Me.Value))
    End Sub
End Class
End Namespace
