' Two date pickers. DateTimePickerNull lets a DateTimePicker hold a "no date" state. Assigning
' Config.DateNull saves the current format, shows a blank custom format, and makes Value return
' DateNull. Picking a date (CloseUp with no mouse button down, or ValueChanged) ends the null
' state and restores the saved format, and the Delete key clears it again. DateTimePickerFDII adds
' the short format, key handling shared through FuncionesCTL.KeyDown, and one eValueChanged
' notification after validation.
Imports System.ComponentModel
Imports brasaRio.Config.Common
Namespace BradeRen.FormFD
    ''' <summary>
    ''' DefaultEvent makes the designer create an eValueChanged handler when the control is
    ''' double-clicked.
    ''' </summary>
    <DefaultEvent("eValueChanged")> Public Class DateTimePickerFDII
        Inherits DateTimePickerNull
        Implements iKeyDown

        Private Sub DateTimePickerFDII_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
            FuncionesCTL.KeyDown(Me, e)
        End Sub
        Private Property AllowNavigation() As Boolean Implements iKeyDown.AllowNavigation
            Get

            End Get
            Set(ByVal Value As Boolean)

            End Set
        End Property

        ''' <summary>
        ''' Through the interface, this reaches the base Clear, which sets Value to DateNull.
        ''' </summary>
        Private Shadows Sub Clear() Implements iKeyDown.Clear
            MyBase.Clear()
        End Sub

        Private Sub NavigateEditForm() Implements iKeyDown.NavigateEditForm
        End Sub

        ''' <summary>
        ''' Raised once, when validation passes after focus leaves, not on each change. Value is the
        ''' shadowed property, so a null picker reports DateNull.
        ''' </summary>
        Private Sub DateTimePickerFDII_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Validated
            RaiseEvent eValueChanged(Me, New EventArgsValueChanged(Value))
        End Sub

        Public Event eValueChanged As dValueChanged

        Public Sub New()
            Format = DateTimePickerFormat.Short
        End Sub
    End Class

#Region " DateTimePickerFD "

    Public Class DateTimePickerNull
        Inherits DateTimePicker

        ''' <summary>
        ''' These hold the format in use before the null state, so leaving null can restore it.
        ''' </summary>
        Private Property OldFormat() As DateTimePickerFormat
            Set(ByVal Value As DateTimePickerFormat)
                p_OldFormat = Value
            End Set
            Get
                Return p_OldFormat
            End Get
        End Property
        Private Property OldCustomFormat() As String
            Set(ByVal Value As String)
                p_strOldCustomFormat = Value
            End Set
            Get
                Return p_strOldCustomFormat
            End Get
        End Property

        Private p_OldFormat As DateTimePickerFormat = DateTimePickerFormat.Short
        Private p_strOldCustomFormat As String = ""
        Private p_boolIsNull As Boolean = False
        <Browsable(False)> Public ReadOnly Property IsNull() As Boolean
            Get
                Return p_boolIsNull
            End Get
        End Property
        ''' <summary>
        ''' True must save Format and CustomFormat before the caller overwrites them with the blank
        ''' format. Calling it twice would save the blank format itself, which is why the Value
        ''' setter checks Not IsNull first.
        ''' </summary>
        Friend Sub SetIsNull(ByVal Value As Boolean)
            If Value Then
                OldFormat = Format
                OldCustomFormat = CustomFormat
            Else
                Format = OldFormat
                CustomFormat = OldCustomFormat
            End If
            p_boolIsNull = Value
        End Sub
        Public Shadows Property Value() As DateTime
            Get
                If IsNull Then
                    Return Config.Common.Config.DateNull
                Else
                    Return MyBase.Value
                End If
            End Get
            Set(ByVal Value As DateTime)
                ' When Config is Nothing, null handling is skipped and the value goes straight to
                ' the base.
                If Config.Common.Config Is Nothing Then
                    MyBase.Value = Value
                Else
                    ' Example: a picker in Short format is assigned DateNull. Short is saved,
                    ' Custom " " blanks the text, and the base Value keeps its old date. Assigning
                    ' a real date later restores Short before storing the date.
                    If Value = Config.Common.Config.DateNull Then
                        If Not IsNull Then
                            SetIsNull(True)
                        End If
                        Format = DateTimePickerFormat.Custom
                        CustomFormat = " "
                    Else
                        If IsNull Then
                            SetIsNull(False)
                        End If
                        MyBase.Value = Value
                    End If
                End If
            End Set
        End Property

        Private Sub DateTimePickerFD_CloseUp(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.CloseUp
            ' A close with no mouse button held means a date was accepted, so the null state ends
            ' and the saved format returns.
            If Control.MouseButtons = MouseButtons.None Then
                If IsNull Then SetIsNull(False)
            End If
        End Sub

        ' Mono raises no CloseUp when a date is picked, only ValueChanged, with the button down.
        Private Sub DateTimePickerFD_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ValueChanged
            ' Any base value change while null ends the null state. The Value setter calls
            ' SetIsNull(False) before its own assignment, so nothing is restored twice.
            If IsNull Then SetIsNull(False)
        End Sub

        Private Sub DateTimePickerFD_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
            ' Delete blanks the picker through Clear rather than editing a date part.
            If e.KeyCode = Keys.Delete Then
                Clear()
            End If
        End Sub
        Friend Overloads Sub Clear()
            ' DateNull goes through the Value setter, which saves the format and applies the blank
            ' custom format.
            Value = Config.Common.Config.DateNull
        End Sub
        Public Sub New()
        End Sub

    End Class
#End Region

End Namespace
