Imports brasaRio.BradeRen
Imports brasaRio.BradeRen.FormFD

''' <summary>
''' A question of the survey form, opened from its questions grid: its type, whether it is
''' required and its text in the form's edit language.
''' </summary>
Public Class frmCuestion
    Inherits formEditDataDetailFD

    Friend WithEvents cmbTipo As New ComboBox With {.Name = "cmbTipo", .DropDownStyle = ComboBoxStyle.DropDownList}
    Friend WithEvents chkRequerida As New CheckBoxFDII With {.Name = "chkRequerida", .Text = "Requerida"}
    Friend WithEvents txtTexto As New TextBoxFDII With {.Name = "txtTexto"}

    Public Sub New(ByVal objCuestion As cBaseFD.cDetailsFD)
        Text = "Cuestión"
        ClientSize = New Size(520, 140)
        ' The type list follows the enum's values, 0 to 5, so the index is the type.
        cmbTipo.Items.AddRange([Enum].GetNames(GetType(cFormularioEncuestaCuestion.TipoCuestion)))
        Dim lblTipo As New Label With {.Text = "Tipo"}
        Dim lblTexto As New Label With {.Text = "Texto"}
        lblTipo.SetBounds(8, 59, 100, 16)
        cmbTipo.SetBounds(110, 56, 200, 21)
        chkRequerida.SetBounds(330, 56, 150, 20)
        lblTexto.SetBounds(8, 87, 100, 16)
        txtTexto.SetBounds(110, 84, 400, 20)
        Controls.AddRange(New Control() {lblTipo, cmbTipo, chkRequerida, lblTexto, txtTexto})
        SetDetailFD(objCuestion)
    End Sub

    Public ReadOnly Property Cuestion() As cFormularioEncuestaCuestion
        Get
            Return CType(DetailFD, cFormularioEncuestaCuestion)
        End Get
    End Property

    Protected Overrides Sub IniDataControls(ByVal objPrevious As cBaseFD.cDetailsFD)
        TitleForm = "Cuestión " & Cuestion.Orden
        cmbTipo.SelectedIndex = Cuestion.Tipo
        chkRequerida.Value = Cuestion.Requerida
        Dim objTraduccion As cFormularioEncuestaCuestionIdioma = Cuestion.Traducciones.ItemIdioma()
        txtTexto.Value = If(objTraduccion Is Nothing, "", objTraduccion.Texto)
        txtTexto.Enabled = objTraduccion IsNot Nothing
    End Sub

    ''' <summary>
    ''' The clone's type and flag replace the new question's, so the controls are filled again.
    ''' </summary>
    Protected Overrides Sub Clone()
        MyBase.Clone()
        If Cuestion IsNot Nothing Then IniDataControls(Nothing)
    End Sub

    ''' <summary>
    ''' Writes a control's value to the question; a rejected value is shown and the controls
    ''' refilled.
    ''' </summary>
    Private Sub Asignar(ByVal accion As Action)
        If Cuestion Is Nothing Then Return
        Try
            accion()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, Text)
            IniDataControls(Nothing)
        End Try
    End Sub

    Private Sub cmbTipo_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbTipo.SelectedIndexChanged
        Asignar(Sub() Cuestion.Tipo = CType(cmbTipo.SelectedIndex, cFormularioEncuestaCuestion.TipoCuestion))
    End Sub

    Private Sub chkRequerida_eValueChanged(ByVal Sender As Control, ByVal e As EventArgsValueChanged) Handles chkRequerida.eValueChanged
        Asignar(Sub() Cuestion.Requerida = chkRequerida.Value)
    End Sub

    Private Sub txtTexto_eValueChanged(ByVal Sender As Control, ByVal e As EventArgsValueChanged) Handles txtTexto.eValueChanged
        Asignar(Sub() If Cuestion.Traducciones.ItemIdioma() IsNot Nothing Then Cuestion.Traducciones.ItemIdioma().Texto = txtTexto.Value)
    End Sub
End Class
