Imports brasaRio.BD
Imports brasaRio.Config
Imports brasaRio.Properties
Imports brasaRio.BradeRen.EventsFD
Imports ZenmeVan
Imports Estado = brasaRio.BradeRen.cBaseFD.cDetailsFD.enumStateDetail

''' <summary>
''' The framework (brasaRio) through the program's own classes: open, save, delete, validation,
''' change tracking, detail collections, DataTableEdit, PopertyValueBD and the error box.
''' </summary>
Public Class FrameworkTests
    Public Sub New()
        Db.Load()
    End Sub

    Private Shared ReadOnly Tag As String = Guid.NewGuid.ToString("N").Substring(0, 8)

    Private Shared Function NewContacto(ByVal strNombre As String, Optional ByVal objIdioma As cIdioma = Nothing) As cContacto
        Dim objContacto As New cContacto
        objContacto.Nombre = strNombre
        objContacto.Idioma = objIdioma
        objContacto.Save()
        Return objContacto
    End Function

    ''' <summary>A new form in one language with its name and translation filled in.</summary>
    Private Shared Function NewFormulario(ByVal strNombre As String, ByVal objIdioma As cIdioma, Optional ByVal intIDPublicador As Integer = -1) As cFormularioEncuesta
        Dim objForm As New cFormularioEncuesta(intIDPublicador, objIdioma)
        objForm.NombreFormulario = strNombre
        objForm.Traducciones(0).Nombre = strNombre
        Return objForm
    End Function

    ''' <summary>A free-text question with its text in every language of the form.</summary>
    Private Shared Function AddCuestion(ByVal objForm As cFormularioEncuesta, ByVal strTexto As String) As cFormularioEncuestaCuestion
        Dim objCuestion = CType(objForm.Cuestiones.NewDetailCollection, cFormularioEncuestaCuestion)
        objCuestion.Tipo = cFormularioEncuestaCuestion.TipoCuestion.TextoLibre
        For i As Integer = 0 To objCuestion.Traducciones.Count - 1
            objCuestion.Traducciones(i).Texto = strTexto
        Next
        objForm.Cuestiones.Add(objCuestion)
        Return objCuestion
    End Function

    Private Shared Function AddContacto(ByVal objForm As cFormularioEncuesta, ByVal objContacto As cContacto) As cFormularioEncuestaContacto
        Dim objDetail = CType(objForm.Contactos.NewDetailCollection, cFormularioEncuestaContacto)
        objDetail.Contacto = objContacto
        objForm.Contactos.Add(objDetail)
        Return objDetail
    End Function

    ''' <summary>True when a form of that name is stored.</summary>
    Private Shared Function Stored(ByVal strNombre As String) As Boolean
        Return cFormularioEncuesta.FormulariosEncuestas.Select("NombreFormulario = '" & strNombre & "'").Length > 0
    End Function

    ' B2: Open loads the form with its state, publisher and the publisher's language in one batch;
    ' the questions load only when first read.
    <Fact>
    Public Sub OpenLoadsMasterAndFKObjectsInOneBatchAndCollectionsOnFirstRead()
        Dim objIdioma = SurveyTests.NuevoIdioma("B2 idioma", "xx-XX")
        Dim objPublicador As New cPublicador
        objPublicador.Nombre = "B2"
        objPublicador.Idioma = objIdioma
        objPublicador.Save()
        Dim objForm = NewFormulario("B2 form", objIdioma, objPublicador.Identifier)
        objForm.Save()

        Dim objOpened = cFormularioEncuesta.Open(objForm.Identifier)
        Assert.Equal("B2 form", objOpened.NombreFormulario)
        Assert.Equal("B2", objOpened.Publicador.Nombre)
        Assert.Equal("B2 idioma", objOpened.Publicador.Idioma.Idioma)
        Assert.Equal(1, objOpened.Estado.Identifier)
        Assert.False(String.IsNullOrEmpty(objOpened.Estado.Estado))
        Assert.False(objOpened.Changed)

        ' A question saved through another copy after the open is there on the first read.
        Dim objOther = cFormularioEncuesta.Open(objForm.Identifier)
        AddCuestion(objOther, "B2 question")
        objOther.Save()
        Assert.Equal(1, objOpened.Cuestiones.Count)
        Assert.Equal("B2 question", objOpened.Cuestiones(0).Traducciones(0).Texto)

        ' Two contacts in the same language, loaded in one batch, share one language object.
        AddContacto(objOther, NewContacto("B2 c1", objIdioma))
        AddContacto(objOther, NewContacto("B2 c2", objIdioma))
        objOther.Save()
        Dim colContactos = cFormularioEncuesta.Open(objForm.Identifier).Contactos
        Assert.Equal(2, colContactos.Count)
        Assert.Equal("B2 idioma", colContactos(0).Contacto.Idioma.Idioma)
        Assert.Same(colContactos(0).Contacto.Idioma, colContactos(1).Contacto.Idioma)

        ' A collection marked OpenClass loads with its master (read before the open, it is not
        ' read again after it).
        Dim objHooked As New cFormularioHooked
        objHooked.Contactos.OpenClass = True
        objHooked.OpenHere(objForm.Identifier)
        Assert.Equal(2, objHooked.Contactos.Count)
        Assert.Equal("B2 c2", objHooked.Contactos(1).Contacto.Nombre)
        ' A record that joined the batch is not left opening.
        Assert.False(objOpened.Publicador.Opening Or objHooked.Contactos(0).Contacto.Opening)

        ' A record whose load opens another of its own class gets that one loaded too.
        Dim objChained As New cIdiomaChained With {.IDOther = SurveyTests.NuevoIdioma("B2 other", "xx-XX").Identifier}
        objChained.OpenHere(objIdioma.Identifier)
        Assert.Equal("B2 other", objChained.Other.Idioma)
    End Sub

    ''' <summary>A language whose load opens another language, as a record that refers to one of
    ''' its own class does.</summary>
    Private Class cIdiomaChained : Inherits cIdioma
        Public IDOther As Integer, Other As cIdioma
        Protected Overrides Sub LoadDataProperties(ByVal drData As DataRow)
            MyBase.LoadDataProperties(drData)
            Other = cIdioma.Open(IDOther)
        End Sub
        Public Sub OpenHere(ByVal intIdentifier As Integer)
            OpenData(intIdentifier)
        End Sub
    End Class

    ''' <summary>A survey form with OpenData in reach, as cFormularioEncuesta.Open calls it, so a
    ''' caller can set up the object before the load.</summary>
    Private Class cFormularioHooked : Inherits cFormularioEncuesta
        Public Sub OpenHere(ByVal intIdentifier As Integer)
            Assert.Same(Me, OpenData(intIdentifier))
        End Sub
    End Class

    ' B3: a new form is inserted with its questions in one transaction; then its name, a changed
    ' question, a deleted one and a new one are saved together.
    <Fact>
    Public Sub SaveInsertsANewTreeThenUpdatesInsertsAndDeletesItsDetails()
        Dim objForm = NewFormulario("B3 " & Tag, SurveyTests.NuevoIdioma("B3", "xx-XX"))
        Dim objQ1 = AddCuestion(objForm, "B3 q1")
        Dim objQ2 = AddCuestion(objForm, "B3 q2")
        objForm.Save()
        Assert.True(objForm.Identifier > 0)
        Assert.True(objQ1.Identifier > 0 And objQ2.Identifier > objQ1.Identifier)
        Assert.Equal(Estado.Saved, objQ2.Traducciones(0).StateItem)
        Assert.False(objForm.Changed)
        ' The commit leaves no collection saving: the program's item handlers skip their work
        ' while it is.
        Assert.False(objForm.Cuestiones.OpeningOrSaving Or objForm.Cuestiones.Changed)

        objForm.NombreFormulario = "B3 changed " & Tag
        objQ1.Requerida = True
        objForm.Cuestiones.DeleteItem(objQ2)
        AddCuestion(objForm, "B3 q3")
        objForm.Save()
        Assert.False(objForm.Changed)

        Dim objOpened = cFormularioEncuesta.Open(objForm.Identifier)
        Assert.Equal("B3 changed " & Tag, objOpened.NombreFormulario)
        Assert.Equal(2, objOpened.Cuestiones.Count)
        Assert.True(objOpened.Cuestiones.ItemID(objQ1.Identifier).Requerida)
        Assert.Equal("B3 q3", objOpened.Cuestiones(1).Traducciones(0).Texto)
    End Sub

    ' B3: an error in the middle of the save rolls everything back and puts the temporary
    ' identifiers back, so the next save inserts again; eBeforeSave can cancel; a caller's
    ' transaction decides for the objects saved in it.
    <Fact>
    Public Sub SaveRollsBackOnErrorAndCanBeCancelledOrLeftToTheCaller()
        Dim strNombre = "B3 rollback " & Tag
        Dim objForm = NewFormulario(strNombre, SurveyTests.NuevoIdioma("B3 rollback", "xx-XX"))
        Dim objQ = AddCuestion(objForm, "q")
        Dim intTempID = objQ.Identifier
        Dim delFail As dAfterSave = Sub(s, e) Throw New InvalidOperationException("insert refused")
        AddHandler objQ.eInserted, delFail
        Dim ex = Assert.ThrowsAny(Of Exception)(Sub() objForm.Save())
        Assert.Contains("insert refused", ex.ToString)
        Assert.Equal(-1, objForm.Identifier)
        Assert.Equal(intTempID, objQ.Identifier)
        Assert.Equal(Estado.UInserted, objQ.StateItem)
        Assert.True(objForm.Changed)
        Assert.False(Stored(strNombre))

        RemoveHandler objQ.eInserted, delFail
        objForm.Save()
        Assert.True(objQ.Identifier > 0)
        Assert.Equal(1, cFormularioEncuesta.Open(objForm.Identifier).Cuestiones.Count)

        ' Cancelled in eBeforeSave: nothing is written.
        Dim objIdioma As New cIdioma
        objIdioma.Idioma = "B3 cancelled"
        objIdioma.Cultura = "xx"
        Dim delCancel As dBeforeSave = Sub(s, e) e.Cancel = True
        AddHandler objIdioma.eBeforeSave, delCancel
        objIdioma.Save()
        Assert.Equal(-1, objIdioma.Identifier)
        Assert.True(objIdioma.Changed)

        ' In the caller's transaction: its rollback restores the identifier, its commit keeps it.
        RemoveHandler objIdioma.eBeforeSave, delCancel
        Dim objTransaction As New cTransactionFD(Common.Config.ConnectionBD.BeginTransaction())
        objIdioma.Save(objTransaction)
        Assert.True(objIdioma.Identifier > 0)
        objTransaction.Rollback()
        Assert.Equal(-1, objIdioma.Identifier)
        Assert.True(objIdioma.Changed)
        objTransaction = New cTransactionFD(Common.Config.ConnectionBD.BeginTransaction())
        objIdioma.Save(objTransaction)
        objTransaction.Commit()
        Assert.True(objIdioma.Identifier > 0)
        Assert.False(objIdioma.Changed)
        Assert.Equal("B3 cancelled", cIdioma.Open(objIdioma.Identifier).Idioma)
    End Sub

    ' B4: a delete in the caller's transaction follows its rollback or commit; on its own it
    ' commits at once.
    <Fact>
    Public Sub DeleteInTheCallersTransactionOrItsOwn()
        Dim objIdioma = SurveyTests.NuevoIdioma("B4", "xx-XX")
        Dim objTransaction As New cTransactionFD(Common.Config.ConnectionBD.BeginTransaction())
        Assert.True(objIdioma.Delete(objTransaction))
        objTransaction.Rollback()
        Assert.Equal("B4", cIdioma.Open(objIdioma.Identifier).Idioma)

        objTransaction = New cTransactionFD(Common.Config.ConnectionBD.BeginTransaction())
        objIdioma.Delete(objTransaction)
        objTransaction.Commit()
        Assert.Null(cIdioma.Open(objIdioma.Identifier).Idioma)

        Dim objContacto = NewContacto("B4")
        Assert.True(objContacto.Delete())
        Assert.Null(cContacto.Open(objContacto.Identifier).Nombre)
    End Sub
    ''' <summary>The message of the validation error the action raises, checking the value it keeps.</summary>
    Private Shared Function Rejected(ByVal objValue As Object, ByVal delAction As Action) As String
        Dim ex = Assert.Throws(Of ExceptionPropertyValidation)(delAction)
        Assert.Equal(objValue, ex.Value)
        Return ex.Message
    End Function

    ' B5: a rejected value throws the configured message with its tokens filled in (or the custom
    ' text) and leaves the property and the changed flag as they were.
    <Fact>
    Public Sub ValidationRejectsWithTheConfiguredMessageOrTheCustomText()
        Dim objIdioma = SurveyTests.NuevoIdioma("B5", "xx-XX")
        Assert.Equal("The Idioma property does not allow null values.", Rejected("", Sub() objIdioma.Idioma = ""))
        Assert.Equal("Max length for the Cultura property cannot exceed 5 characters.", Rejected("es-ES-x", Sub() objIdioma.Cultura = "es-ES-x"))
        Assert.Equal("B5", objIdioma.Idioma)
        Assert.False(objIdioma.Changed)

        Dim objEncuesta As New cEncuesta
        objEncuesta.Fecha = Date.Today
        Assert.Equal("The Fecha property does not allow null values.", Rejected(Date.MinValue, Sub() objEncuesta.Fecha = Date.MinValue))
        Dim objDetail = CType(NewFormulario("B5", objIdioma).Idiomas(0), cFormularioEncuestaIdioma)
        Assert.Equal("The Idioma property does not allow null values.", Rejected(Nothing, Sub() objDetail.Idioma = Nothing))
        Assert.Same(objIdioma, objDetail.Idioma)

        Assert.Equal("Max value for the N property cannot be greater than 5.", Rejected(CByte(6), Sub() objIdioma.ValidateByte("N", 6, 1, 5)))
        Assert.Equal("Min value for N property cannot be lower than 1.", Rejected(0, Sub() objIdioma.ValidateInteger("N", 0, 1, 5)).Trim)
        Assert.Equal(0, objIdioma.ValidateInteger("N", 0))
        Assert.Equal("Integer part of property N cannot have more than 3 digits." & vbNewLine & "Decimal positions of property N cannot be greater than 2.", Rejected(1234.567, Sub() objIdioma.ValidateDouble("N", 1234.567, 5, 2, 0, 0)))
        Assert.Equal("Decimal positions of property N cannot be greater than 2.", Rejected(1.125D, Sub() objIdioma.ValidateDecimal("N", 1.125D, 5, 2, 0, 0)))
        Assert.Equal(99.5, objIdioma.ValidateDouble("N", 99.5, 5, 2, 0, 100))
        Assert.Equal("The N property does not allow null values.", Rejected(Nothing, Sub() objIdioma.ValidateImage("N", Nothing, False)))
        Assert.Equal("Pick one", Rejected("", Sub() objIdioma.ValidateString("N", "", False, 5, "Pick one")))
        Assert.Equal("Pick one", Rejected(7, Sub() objIdioma.ValidateInteger("N", 7, 1, 5, "Pick one")))

        ' The configured text is the one used.
        Dim strSaved = Common.Config.ConfigProperties.ErrorNotAllowNull
        Try
            Common.Config.ConfigProperties.ErrorNotAllowNull = "#PROPERTY# is required."
            Assert.Equal("Nombre is required.", Rejected("", Sub() objDetail.Container.Container.Traducciones(0).Nombre = ""))
        Finally
            Common.Config.ConfigProperties.ErrorNotAllowNull = strSaved
        End Try
    End Sub

    ''' <summary>A language with OpenData in reach, as cIdioma.Open calls it, so handlers can be
    ''' attached before the load.</summary>
    Private Class cIdiomaHooked : Inherits cIdioma
        Public Function OpenHere(ByVal intIdentifier As Integer) As cIdioma
            Return CType(OpenData(intIdentifier), cIdioma)
        End Function
    End Class

    ' B6: a change deep in the tree marks the master changed and reaches it through eChanged with
    ' its source; a change in a FK object does too; saving raises eInserted and eUpdated only for
    ' the rows written; a load raises IdentifierChanged and eOpen.
    <Fact>
    Public Sub ChangesBubbleToTheMasterAndSaveAndOpenRaiseTheirEvents()
        Dim objIdioma = SurveyTests.NuevoIdioma("B6", "xx-XX")
        Dim objForm = NewFormulario("B6", objIdioma)
        Dim objQ = AddCuestion(objForm, "B6 q")
        Dim lstSaved As New List(Of String)
        AddHandler objForm.eInserted, Sub(s, e) lstSaved.Add("form inserted " & e.ID)
        AddHandler objQ.eInserted, Sub(s, e) lstSaved.Add("question inserted " & e.ID)
        objForm.Save()
        Assert.Equal({"form inserted " & objForm.Identifier, "question inserted " & objQ.Identifier}, lstSaved)

        Dim objOpened = cFormularioEncuesta.Open(objForm.Identifier)
        Dim objTexto = objOpened.Cuestiones(0).Traducciones(0)
        Assert.False(objOpened.Changed)
        Dim lstChanges As New List(Of cSourceEvent)
        AddHandler objOpened.eChanged, Sub(s, e) lstChanges.Add(e.Source)
        lstSaved.Clear()
        AddHandler objOpened.eUpdated, Sub(s, e) lstSaved.Add("form updated")
        AddHandler objTexto.eUpdated, Sub(s, e) lstSaved.Add("text updated " & e.ID)
        objTexto.Texto = "B6 q changed"
        Assert.True(objOpened.Changed)
        Assert.Equal(Estado.UUpdate, objTexto.StateItem)
        Dim objSource = Assert.Single(lstChanges)
        Assert.Same(objOpened, objSource.Source)
        While objSource.InnerSourceEvent IsNot Nothing
            objSource = objSource.InnerSourceEvent
        End While
        Assert.Same(objTexto, objSource.Source)
        Assert.Equal("Texto", objSource.PropertyName)
        Assert.Equal("B6 q changed", objSource.CurrentValue)
        objOpened.Save()
        Assert.Equal({"text updated " & objTexto.Identifier}, lstSaved)
        Assert.False(objOpened.Changed)

        ' The publisher of a new form is opened on first read and its changes reach the form.
        Dim objPublicador As New cPublicador
        objPublicador.Nombre = "B6"
        objPublicador.Save()
        Dim objNew = NewFormulario("B6 new", objIdioma, objPublicador.Identifier)
        objNew.Save()
        Assert.False(objNew.Changed)
        objNew.Publicador.Nombre = "B6 renamed"
        Assert.True(objNew.Changed)

        ' A load raises IdentifierChanged with the new identifier, then eOpen once it is done.
        Dim objHooked As New cIdiomaHooked
        Dim lstOpen As New List(Of String)
        AddHandler objHooked.IdentifierChanged, Sub(s, e) lstOpen.Add("identifier " & CStr(e.Source.CurrentValue))
        AddHandler objHooked.eOpen, Sub(s, e) lstOpen.Add("open " & objHooked.Idioma)
        Assert.Same(objHooked, objHooked.OpenHere(objIdioma.Identifier))
        Assert.Equal({"identifier " & objIdioma.Identifier, "open B6"}, lstOpen)
        Assert.False(objHooked.Changed)
    End Sub

    ' B7: Add, DeleteItem, DeleteItemID, DeleteAll and ItemID on the form's contacts, their
    ' before-events able to cancel; deleted contacts go at the next save, unsaved ones at once.
    <Fact>
    Public Sub DetailCollectionsAddDeleteAndFindTheirItems()
        Dim objForm = NewFormulario("B7", SurveyTests.NuevoIdioma("B7", "xx-XX"))
        Dim colContactos = objForm.Contactos
        Dim lstEvents As New List(Of String)
        Dim boolCancel As Boolean
        AddHandler colContactos.eBeforeItemAdded, Sub(s, e) e.Cancel = boolCancel
        AddHandler colContactos.eAfterItemAdded, Sub(s, e) lstEvents.Add("added " & e.Item.Identifier)
        AddHandler colContactos.eBeforeItemDeleted, Sub(s, e) e.Cancel = boolCancel
        AddHandler colContactos.eAfterItemDeleted, Sub(s, e) lstEvents.Add("deleted " & e.Item.Identifier)
        AddHandler colContactos.eBeforeClear, Sub(s, e) e.Cancel = boolCancel
        Dim objC1 = AddContacto(objForm, NewContacto("B7 c1"))
        Dim objC2 = AddContacto(objForm, NewContacto("B7 c2"))
        Dim objC3 = AddContacto(objForm, NewContacto("B7 c3"))
        Assert.Equal({"added -1", "added -2", "added -3"}, lstEvents)
        Assert.Same(objC2, colContactos.ItemID(-2))
        boolCancel = True
        AddContacto(objForm, NewContacto("B7 refused"))
        colContactos.DeleteItem(objC1)
        colContactos.DeleteAll()
        Assert.Equal(3, colContactos.Count)
        boolCancel = False

        objForm.Save()
        Assert.Same(objC2, colContactos.ItemID(objC2.Identifier))
        lstEvents.Clear()
        colContactos.DeleteItemID(objC2.Identifier)
        Dim objC4 = AddContacto(objForm, NewContacto("B7 c4"))
        colContactos.DeleteItem(objC4)
        Assert.Equal({"deleted " & objC2.Identifier, "added " & objC4.Identifier, "deleted " & objC4.Identifier}, lstEvents)
        Assert.Equal({objC1, objC3}, {colContactos(0), colContactos(1)})
        Assert.Equal(3, cFormularioEncuesta.Open(objForm.Identifier).Contactos.Count)
        objForm.Save()
        Dim colStored = cFormularioEncuesta.Open(objForm.Identifier).Contactos
        Assert.Equal({"B7 c1", "B7 c3"}, {colStored(0).Contacto.Nombre, colStored(1).Contacto.Nombre})

        colContactos.DeleteAll()
        Assert.Equal(0, colContactos.Count)
        objForm.Save()
        Assert.Equal(0, cFormularioEncuesta.Open(objForm.Identifier).Contactos.Count)
    End Sub

    ' B7: Clone copies every item of another collection as new items to insert.
    <Fact>
    Public Sub CloneCopiesTheItemsAsNewOnes()
        Dim objForm = NewFormulario("B7 clone", SurveyTests.NuevoIdioma("B7 clone", "xx-XX"))
        Dim objQ1 = AddCuestion(objForm, "q1")
        objQ1.Tipo = cFormularioEncuestaCuestion.TipoCuestion.Lista
        For Each strValor In {"one", "two"}
            Dim objValor = CType(objQ1.Valores.NewDetailCollection, cFormularioEncuestaCuestionValor)
            objValor.Valor = strValor
            objValor.Traducciones(0).TextoValor = strValor
            objQ1.Valores.Add(objValor)
        Next
        objForm.Save()
        Dim objQ2 = AddCuestion(objForm, "q2")
        objQ2.Valores.Clone(objQ1.Valores)
        Assert.Equal(2, objQ2.Valores.Count)
        Assert.Equal({"one", "two"}, {objQ2.Valores(0).Valor, objQ2.Valores(1).Valor})
        Assert.True(objQ2.Valores(0).Identifier < 0)
        Assert.Equal(Estado.UInserted, objQ2.Valores(1).StateItem)
        Assert.Equal(2, objQ1.Valores.Count)
    End Sub
    ' B9: the questions' table mirrors the collection: items added or deleted make or drop rows,
    ' rows added or deleted through the grid's view make or drop items, cells and properties
    ' follow each other.
    <Fact>
    Public Sub DataTableEditMirrorsTheCollectionBothWays()
        Dim objForm = NewFormulario("B9", SurveyTests.NuevoIdioma("B9", "xx-XX"))
        Dim objQ1 = AddCuestion(objForm, "q1")
        Dim dtEdit = objForm.Cuestiones.DTEdit()
        Dim objQ2 = AddCuestion(objForm, "q2")
        Assert.Equal(2, dtEdit.Rows.Count)
        Assert.Same(objQ2, CType(dtEdit.Rows(1), brasaRio.BradeRen.DataTableEdit.DataRowEdit).ItemDetail)

        objQ2.Requerida = True
        Assert.Equal(True, dtEdit.Rows(1)("Requerida"))
        dtEdit.Rows(0)("Tipo") = CByte(cFormularioEncuestaCuestion.TipoCuestion.Numero)
        Assert.Equal(cFormularioEncuestaCuestion.TipoCuestion.Numero, objQ1.Tipo)

        objForm.Cuestiones.DeleteItem(objQ1)
        Assert.Equal(1, dtEdit.Rows.Count)
        Assert.Equal(1, dtEdit.Rows(0)("Orden"))

        Dim objRowView = dtEdit.DefaultView.AddNew()
        objRowView.EndEdit()
        Assert.Equal(2, objForm.Cuestiones.Count)
        Assert.Equal(2, dtEdit.Rows.Count)
        Assert.NotSame(objQ2, objForm.Cuestiones(1))
        Assert.Same(objForm.Cuestiones(1), CType(objRowView.Row, brasaRio.BradeRen.DataTableEdit.DataRowEdit).ItemDetail)

        dtEdit.DefaultView(0).Delete()
        Assert.Equal(1, objForm.Cuestiones.Count)
        Assert.Equal(1, dtEdit.Rows.Count)
        Assert.NotSame(objQ2, objForm.Cuestiones(0))
    End Sub
    ' B8: an image is written as the bytes of its own format and reads back as the same picture;
    ' bytes that are no image read as none; no image is stored as the blank NULLimg.
    <Fact>
    Public Sub ImagesTravelAsTheBytesOfTheirFormat()
        Dim objBitmap As New Bitmap(3, 2)
        objBitmap.SetPixel(2, 1, Color.Red)
        Dim stmPng As New IO.MemoryStream
        objBitmap.Save(stmPng, Imaging.ImageFormat.Png)
        Dim objImage = PopertyValueBD.SetValueImage(stmPng.ToArray)
        Dim objBack = CType(PopertyValueBD.SetValueImage(PopertyValueBD.GetValueImage(objImage)), Bitmap)
        Assert.Equal(Imaging.ImageFormat.Png, objBack.RawFormat)
        Assert.Equal(New Size(3, 2), objBack.Size)
        Assert.Equal(Color.Red.ToArgb, objBack.GetPixel(2, 1).ToArgb)
        Assert.Null(PopertyValueBD.SetValueImage(New Byte() {1, 2, 3}))
        ' No image is written as the blank NULLimg resource.
        Assert.Equal(New Size(16, 16), PopertyValueBD.SetValueImage(PopertyValueBD.GetValueImage(Nothing)).Size)
    End Sub
    ' B15: an error in a control's action is shown in a box with the message and every inner
    ' message, and not thrown on. The path: F9 on a ComboBoxFDII opens its edit form through
    ' ShowFormEdit, which fails here. Under Mono the box is a WinForms form; a timer on the same
    ' thread copies its text as Ctrl+C does (the box's own copy) and closes it.
    <Fact>
    Public Sub ErrorBoxShowsTheMessageWithEveryInnerMessage()
        Dim strShown As String = Nothing
        Dim objThread As New Threading.Thread(
            Sub()
                Dim objTimer As New Timer With {.Interval = 200}
                AddHandler objTimer.Tick,
                    Sub()
                        For Each frmBox As Form In Application.OpenForms
                            objTimer.Stop()
                            Dim msgCopy = Message.Create(frmBox.Handle, &H100, New IntPtr(Keys.Control Or Keys.C), IntPtr.Zero)
                            frmBox.PreProcessMessage(msgCopy)
                            strShown = Clipboard.GetText()
                            frmBox.Close()
                            Exit For
                        Next
                    End Sub
                objTimer.Start()
                Dim cboIdioma As New brasaRio.BradeRen.FormFD.ComboBoxFDII
                cboIdioma.ShowFormEdit = Function(intID) As Form
                                             Throw New InvalidOperationException("Edit form failed.", New Exception("Middle.", New Exception("Innermost.")))
                                         End Function
                CType(cboIdioma, brasaRio.BradeRen.FormFD.iKeyDown).NavigateEditForm()
                objTimer.Dispose()
            End Sub)
        objThread.IsBackground = True
        objThread.SetApartmentState(Threading.ApartmentState.STA)
        objThread.Start()
        Assert.True(objThread.Join(30000), "The error box was not closed.")
        Assert.NotNull(strShown)
        Assert.Contains("NavigateEditForm --> ", strShown)
        Assert.Contains("Error:  Edit form failed." & vbNewLine & "Middle." & vbNewLine & "Innermost.", strShown)
    End Sub
End Class
