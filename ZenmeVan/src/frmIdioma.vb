Imports brasaRio.BradeRen
Imports brasaRio.BradeRen.FormFD

''' <summary>
''' The languages form, opened with F9 from the survey-form editor's language combo.
''' </summary>
Public Class frmIdioma
    Inherits formEditDataFD

    Friend WithEvents txtIdioma As New TextBoxFDII With {.Name = "txtIdioma"}
    Friend WithEvents txtCultura As New TextBoxFDII With {.Name = "txtCultura"}

    ''' <summary>
    ''' The base edit form uses FindSqlCommand to search for languages; the language being edited is
    ''' only set later, in AssignReference.
    ''' </summary>
    Public Sub New()
        Text = "Idiomas"
        TitleForm = "Idioma"
        ClientSize = New Size(420, 120)
        Dim lblIdioma As New Label With {.Text = "Idioma"}
        Dim lblCultura As New Label With {.Text = "Cultura (es-ES)"}
        lblIdioma.SetBounds(8, 59, 120, 16)
        txtIdioma.SetBounds(130, 56, 250, 20)
        lblCultura.SetBounds(8, 85, 120, 16)
        txtCultura.SetBounds(130, 82, 60, 20)
        Controls.AddRange(New Control() {lblIdioma, txtIdioma, lblCultura, txtCultura})
        FindSqlCommand = cIdioma.FindSqlCommand
    End Sub

    Public ReadOnly Property Idioma() As cIdioma
        Get
            Return CType(MasterFD, cIdioma)
        End Get
    End Property

    Protected Overrides Sub AssignReference(Optional ByVal OpenIdentifier As Integer = -1)
        ' A positive identifier opens that stored language; zero or the default -1 gives a new,
        ' blank cIdioma, so the master is set before the base call runs.
        SetMasterFD(If(OpenIdentifier > 0, cIdioma.Open(OpenIdentifier), New cIdioma))
        MyBase.AssignReference(OpenIdentifier)
    End Sub

    ''' <summary>
    ''' Shows the master's values; Asignar calls it again after a rejected value, so the stored
    ''' values replace the typed text.
    ''' </summary>
    Protected Overrides Sub IniDataControls(ByVal objPrevious As cBaseFD.cMasterFD)
        txtIdioma.Value = Idioma.Idioma
        txtCultura.Value = Idioma.Cultura
    End Sub

    ''' <summary>
    ''' Writes a control's value to the language; a rejected value is shown and the controls
    ''' refilled.
    ''' </summary>
    Private Sub Asignar(ByVal accion As Action)
        Try
            ' Any exception from the setter is caught here and shown in a message box titled with
            ' the form's caption, and then the controls are refilled.
            accion()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, Text)
            IniDataControls(Nothing)
        End Try
    End Sub

    Private Sub txtIdioma_eValueChanged(ByVal Sender As Control, ByVal e As EventArgsValueChanged) Handles txtIdioma.eValueChanged
        Asignar(Sub() Idioma.Idioma = txtIdioma.Value)
    End Sub

    Private Sub txtCultura_eValueChanged(ByVal Sender As Control, ByVal e As EventArgsValueChanged) Handles txtCultura.eValueChanged
        ' Each control writes only its own field of the language, through Asignar.
        Asignar(Sub() Idioma.Cultura = txtCultura.Value)
    End Sub
End Class
