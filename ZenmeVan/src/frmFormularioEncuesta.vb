Imports brasaRio.BradeRen
Imports brasaRio.BradeRen.FormFD

''' <summary>
''' The program's main window, the survey-form editor: the form's name, its translated name in
''' the edit language, dates, the template flag and its questions.
''' </summary>
Public Class frmFormularioEncuesta
    Inherits formEditDataFD

    Friend WithEvents txtNombreFormulario As New TextBoxFDII With {.Name = "txtNombreFormulario"}
    Friend WithEvents cmbIdioma As New ComboBoxFDII With {.Name = "cmbIdioma"}
    Friend WithEvents txtNombre As New TextBoxFDII With {.Name = "txtNombre"}
    Friend WithEvents dtpFInicio As New DateTimePickerFDII With {.Name = "dtpFInicio"}
    Friend WithEvents dtpFFin As New DateTimePickerFDII With {.Name = "dtpFFin"}
    Friend WithEvents chkPlantilla As New CheckBoxFDII With {.Name = "chkPlantilla", .Text = "Plantilla"}
    Friend WithEvents grdCuestiones As New DataGridFD With {.Name = "grdCuestiones"}

    Public Sub New()
        Text = "ZenmeVan"
        TitleForm = "Formulario de encuesta"
        ClientSize = New Size(680, 440)
        Agregar("Nombre del formulario", txtNombreFormulario, 56, 300)
        Agregar("Idioma de edición", cmbIdioma, 82, 200)
        Agregar("Nombre en el idioma", txtNombre, 108, 300)
        Agregar("Inicio / Fin", dtpFInicio, 134, 110)
        dtpFFin.SetBounds(280, 134, 110, 20)
        chkPlantilla.SetBounds(410, 134, 120, 20)
        Controls.AddRange(New Control() {dtpFFin, chkPlantilla})
        grdCuestiones.SetBounds(8, 166, 664, 266)
        grdCuestiones.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Bottom
        Controls.Add(grdCuestiones)

        FindSqlCommand = cFormularioEncuesta.FindSqlCommand
        cmbIdioma.LoadData(cIdioma.FindSqlCommand, "Idioma", False)
        cmbIdioma.NewInstance = AddressOf cIdioma.NewInstance
        cmbIdioma.ShowFormEdit = AddressOf MostrarIdiomas
        grdCuestiones.Grid.ShowEditFormDetail = Function(objDetail) New frmCuestion(objDetail)
    End Sub

    Private Sub Agregar(ByVal strEtiqueta As String, ByVal ctl As Control, ByVal y As Integer, ByVal intAncho As Integer)
        Dim lbl As New Label With {.Text = strEtiqueta}
        lbl.SetBounds(8, y + 3, 150, 16)
        ctl.SetBounds(160, y, intAncho, 20)
        Controls.AddRange(New Control() {lbl, ctl})
    End Sub

    Public ReadOnly Property Formulario() As cFormularioEncuesta
        Get
            Return CType(MasterFD, cFormularioEncuesta)
        End Get
    End Property

    ''' <summary>
    ''' Opens the chosen form, or makes a new one in the combo's language (else the first one);
    ''' with no language at all there is no form until one is chosen.
    ''' </summary>
    Protected Overrides Sub AssignReference(Optional ByVal OpenIdentifier As Integer = -1)
        If OpenIdentifier > 0 Then
            SetMasterFD(cFormularioEncuesta.Open(OpenIdentifier))
        Else
            Dim objIdioma As cIdioma = CType(cmbIdioma.Value, cIdioma)
            Dim dtIdiomas As DataTable = CType(cmbIdioma.DataSource, DataTable)
            If objIdioma Is Nothing AndAlso dtIdiomas IsNot Nothing AndAlso dtIdiomas.Rows.Count > 1 Then objIdioma = cIdioma.Open(CInt(dtIdiomas.Rows(0)!Identifier))
            SetMasterFD(If(objIdioma Is Nothing, Nothing, New cFormularioEncuesta(If(cPublicador.IDPublicadorAPP, -1), objIdioma)))
        End If
        MyBase.AssignReference(OpenIdentifier)
    End Sub

    Protected Overrides Sub IniDataControls(ByVal objPrevious As cBaseFD.cMasterFD)
        txtNombreFormulario.Value = Formulario.NombreFormulario
        cmbIdioma.Value = Formulario.IdiomaTexto
        dtpFInicio.Value = Formulario.FInicio
        dtpFFin.Value = Formulario.FFin
        chkPlantilla.Value = Formulario.Plantilla
        grdCuestiones.Grid.DataSource = Formulario.Cuestiones.DTEdit
        MostrarTraduccion()
    End Sub

    ''' <summary>
    ''' The clone's translations and questions replace the new form's, so the controls are filled
    ''' again.
    ''' </summary>
    Protected Overrides Sub Clone()
        MyBase.Clone()
        If Formulario IsNot Nothing Then IniDataControls(Nothing)
    End Sub

    ''' <summary>
    ''' A refused save names every missing item, not only the queue's title.
    ''' </summary>
    Protected Overrides Sub Save()
        Try
            MyBase.Save()
        Catch ex As ExceptionColaErrores
            Throw New Exception(String.Join(vbNewLine, ex.ColaErrores), ex)
        End Try
    End Sub

    Private Sub MostrarTraduccion()
        Dim objTraduccion As cFormularioEncuestaTraduccion = Formulario.Traducciones.ItemIdioma()
        txtNombre.Value = If(objTraduccion Is Nothing, "", objTraduccion.Nombre)
        txtNombre.Enabled = objTraduccion IsNot Nothing
    End Sub

    ''' <summary>
    ''' Writes a control's value to the form; a rejected value is shown and the controls refilled.
    ''' </summary>
    Private Sub Asignar(ByVal accion As Action)
        If Formulario Is Nothing Then Return
        Try
            accion()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, Text)
            IniDataControls(Nothing)
        End Try
    End Sub

    Private Sub txtNombreFormulario_eValueChanged(ByVal Sender As Control, ByVal e As EventArgsValueChanged) Handles txtNombreFormulario.eValueChanged
        Asignar(Sub() Formulario.NombreFormulario = txtNombreFormulario.Value)
    End Sub

    Private Sub txtNombre_eValueChanged(ByVal Sender As Control, ByVal e As EventArgsValueChanged) Handles txtNombre.eValueChanged
        Asignar(Sub() If Formulario.Traducciones.ItemIdioma() IsNot Nothing Then Formulario.Traducciones.ItemIdioma().Nombre = txtNombre.Value)
    End Sub

    Private Sub dtpFInicio_eValueChanged(ByVal Sender As Control, ByVal e As EventArgsValueChanged) Handles dtpFInicio.eValueChanged
        Asignar(Sub() Formulario.FInicio = dtpFInicio.Value)
    End Sub

    Private Sub dtpFFin_eValueChanged(ByVal Sender As Control, ByVal e As EventArgsValueChanged) Handles dtpFFin.eValueChanged
        Asignar(Sub() Formulario.FFin = dtpFFin.Value)
    End Sub

    Private Sub chkPlantilla_eValueChanged(ByVal Sender As Control, ByVal e As EventArgsValueChanged) Handles chkPlantilla.eValueChanged
        Asignar(Sub() Formulario.Plantilla = chkPlantilla.Value)
    End Sub

    ''' <summary>
    ''' The chosen language becomes the edit language; one the form lacks is added to it, with
    ''' blank translations. With no form yet, a new one is made in it.
    ''' </summary>
    Private Sub cmbIdioma_eValueChanged(ByVal Sender As Control, ByVal e As EventArgsValueChanged) Handles cmbIdioma.eValueChanged
        If Formulario Is Nothing Then
            AssignReference()
            Return
        End If
        Asignar(Sub()
                    Dim objIdioma As cIdioma = CType(cmbIdioma.Value, cIdioma)
                    If objIdioma IsNot Nothing AndAlso Formulario.Traducciones.ItemIdioma(objIdioma) Is Nothing Then Formulario.Idiomas.AddItem(objIdioma.Identifier)
                    Formulario.IdiomaTexto = objIdioma
                    MostrarTraduccion()
                End Sub)
    End Sub

    ''' <summary>
    ''' F9 on the language combo: the languages form.
    ''' </summary>
    Private Function MostrarIdiomas(ByVal OpenIdentifier As Integer) As Form
        Return New frmIdioma With {.OpenIdentifier = OpenIdentifier}
    End Function
End Class
