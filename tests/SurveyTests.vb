Imports System.Data.SqlClient
Imports brasaRio.Config
Imports ZenmeVan
Imports Tipo = ZenmeVan.cFormularioEncuestaCuestion.TipoCuestion
Imports Estado = ZenmeVan.cFormularioEncuestaEstado.enumIDEstado

''' <summary>
''' The survey classes through the database: publisher, states and types, survey forms with their
''' languages, questions, values and translations, responses and results (Z3 to Z8, Z10, Z11).
''' </summary>
Public Class SurveyTests
    ''' <summary>
    ''' xUnit builds a new instance for each test, so Db.Load runs before every test.
    ''' </summary>
    Public Sub New()
        Db.Load()
    End Sub

    ''' <summary>
    ''' The language is saved at once so that its Identifier can be used by forms and lookups; each
    ''' call inserts a new one.
    ''' </summary>
    Friend Shared Function NuevoIdioma(strIdioma As String, strCultura As String) As cIdioma
        Dim objIdioma As New cIdioma
        objIdioma.Idioma = strIdioma
        objIdioma.Cultura = strCultura
        objIdioma.Save()
        Return objIdioma
    End Function

    ''' <summary>
    ''' Adds a question with its values; every translation gets the text followed by its culture.
    ''' </summary>
    Friend Shared Function NuevaCuestion(objForm As cFormularioEncuesta, enuTipo As Tipo, strTexto As String, ParamArray strValores() As String) As cFormularioEncuestaCuestion
        ' The question is added before its translations are filled. The loop writes whatever
        ' translations it holds then, one per form language in these tests.
        Dim objCuestion = CType(objForm.Cuestiones.NewDetailCollection, cFormularioEncuestaCuestion)
        objCuestion.Tipo = enuTipo
        objForm.Cuestiones.Add(objCuestion)
        For i = 0 To objCuestion.Traducciones.Count - 1
            ' For example, "Color" in es-ES becomes "Color-es-ES", the text the tests compare
            ' against.
            objCuestion.Traducciones(i).Texto = strTexto & "-" & objCuestion.Traducciones(i).Idioma.Cultura
        Next
        For Each strValor In strValores
            Dim objValor = CType(objCuestion.Valores.NewDetailCollection, cFormularioEncuestaCuestionValor)
            ' Valor keeps the raw string, while each translation gets the string with the culture
            ' suffix.
            objValor.Valor = strValor
            objCuestion.Valores.Add(objValor)
            For i = 0 To objValor.Traducciones.Count - 1
                objValor.Traducciones(i).TextoValor = strValor & "-" & objValor.Traducciones(i).Idioma.Cultura
            Next
        Next
        Return objCuestion
    End Function

    ''' <summary>
    ''' A form in the given languages, its name and its translations filled in.
    ''' </summary>
    Friend Shared Function NuevoFormulario(intIDPublicador As Integer, ParamArray objIdiomas() As cIdioma) As cFormularioEncuesta
        ' The first language goes to the constructor and the rest are added through Idiomas. An
        ' empty array fails on index 0 with IndexOutOfRangeException.
        Dim objForm As New cFormularioEncuesta(intIDPublicador, objIdiomas(0))
        For i = 1 To objIdiomas.Length - 1
            objForm.Idiomas.AddItem(objIdiomas(i).Identifier)
        Next
        ' Eight characters of a new Guid give each form a different name, which the list tests use
        ' to find it.
        objForm.NombreFormulario = "Formulario " & Guid.NewGuid().ToString("N").Substring(0, 8)
        For i = 0 To objForm.Traducciones.Count - 1
            ' Each translation name becomes "Encuesta-" plus the culture, for example
            ' "Encuesta-es-ES".
            objForm.Traducciones(i).Nombre = "Encuesta-" & objForm.Traducciones(i).Idioma.Cultura
        Next
        Return objForm
    End Function

    ''' <summary>
    ''' Each answer is an array: the question first, then either a value object for a choice or a
    ''' string for a text answer, and for a chosen other value, the typed text third. Identifiers
    ''' are read at call time, so the questions and values should already hold their stored ones.
    ''' </summary>
    Friend Shared Function NuevaEncuesta(objForm As cFormularioEncuesta, ParamArray objRespuestas As Object()()) As cEncuesta
        Dim objEncuesta As New cEncuesta
        objEncuesta.Formulario = objForm
        ' A fixed timestamp lets the pivot test compare its Fecha column.
        objEncuesta.Fecha = New Date(2024, 5, 17, 10, 30, 0)
        objEncuesta.CulturaIdioma = "es-ES"
        For Each objDatos In objRespuestas
            Dim objRespuesta = CType(objEncuesta.Repuestas.NewDetailCollection, cEncuestaRespuesta)
            objRespuesta.IDCuestion = CType(objDatos(0), cFormularioEncuestaCuestion).Identifier
            ' A value object marks a choice answer: its identifier and OtroValor flag are copied,
            ' and an optional third element becomes the typed text.
            If TypeOf objDatos(1) Is cFormularioEncuestaCuestionValor Then
                objRespuesta.IDValor = CType(objDatos(1), cFormularioEncuestaCuestionValor).Identifier
                objRespuesta.OtroValor = CType(objDatos(1), cFormularioEncuestaCuestionValor).OtroValor
                If objDatos.Length > 2 Then objRespuesta.Respuesta = CStr(objDatos(2))
            Else
                ' Text answers are stored as strings, so a number question's "7" stays text.
                objRespuesta.Respuesta = CStr(objDatos(1))
            End If
            objEncuesta.Repuestas.Add(objRespuesta)
        Next
        objEncuesta.Save()
        Return objEncuesta
    End Function

    ' Z3: a publisher is inserted, opened, updated and deleted; IDPublicadorAPP gives the first one.
    <Fact>
    Public Sub PublicadorCreateOpenSaveDelete()
        Dim objIdioma = NuevoIdioma("Português", "pt-PT")
        Dim objPublicador As New cPublicador
        objPublicador.Nombre = "Ana"
        objPublicador.Apellidos = "Sousa"
        objPublicador.email = "ana@example.org"
        ' The publisher refers to this language, so the language is deleted only after the
        ' publisher.
        objPublicador.Idioma = objIdioma
        objPublicador.Save()
        ' A positive Identifier shows the insert happened.
        Assert.True(objPublicador.Identifier > 0)

        Dim objOpened = cPublicador.Open(objPublicador.Identifier)
        Assert.Equal("Sousa", objOpened.Apellidos)
        Assert.Equal("pt-PT", objOpened.Idioma.Cultura)
        ' An unset password reads back as an empty string and the mail port as 25.
        Assert.Equal("", objOpened.Password)
        Assert.Equal(25, objOpened.MailPort)
        ' Saving an opened publisher updates it rather than inserting a copy.
        objOpened.Empresa = "Encuestas SA"
        objOpened.Save()
        Assert.Equal("Encuestas SA", cPublicador.Open(objPublicador.Identifier).Empresa)

        ' The first publisher the table gives, as SELECT TOP 1 without an order does.
        Dim intPrimero = CInt(New SqlCommand("SELECT TOP 1 Identifier FROM PUBLICADOR", CType(Common.Config.ConnectionBD, SqlConnection)).ExecuteScalar())
        ' IDPublicadorAPP returns a nullable value, read with .Value, and it must match the raw
        ' query's row.
        Assert.Equal(intPrimero, cPublicador.IDPublicadorAPP().Value)
        Assert.Equal(intPrimero, cPublicador.Open(cPublicador.IDPublicadorAPP().Value).Identifier)

        ' After Delete, Open of the same identifier still returns an object, but with Nombre
        ' Nothing.
        Assert.True(objOpened.Delete())
        Assert.Null(cPublicador.Open(objPublicador.Identifier).Nombre)
        objIdioma.Delete()
    End Sub

    ' Z4: the three states and the anonymous type of the database script, opened and listed.
    <Fact>
    Public Sub EstadosYTiposOpenAndLists()
        ' The enum members map to the three stored states, and Anonima to type 1.
        Assert.Equal("En edición", cFormularioEncuestaEstado.Open(Estado.EnEdicion).Estado)
        Assert.Equal("Listo para introducir encuestas", cFormularioEncuestaEstado.Open(Estado.ListoIntroEncuestas).Estado)
        Assert.Equal("Finalizada", cFormularioEncuestaEstado.Open(Estado.Finalizada).Estado)
        Assert.Equal("Anónima", cFormularioEncuestaTipo.Open(cFormularioEncuestaTipo.enumIDTipos.Anonima).Descripcion)

        Dim dtEstados As New DataTable, dtTipos As New DataTable
        ' FindSqlCommand gives a command that is cast to SqlCommand and filled through an adapter,
        ' so the lists come straight from the tables.
        Call New SqlDataAdapter(CType(cFormularioEncuestaEstado.FindSqlCommand(), SqlCommand)).Fill(dtEstados)
        Call New SqlDataAdapter(CType(cFormularioEncuestaTipo.FindSqlCommand(), SqlCommand)).Fill(dtTipos)
        Assert.Equal("Finalizada", dtEstados.Select("Identifier = 3")(0)("Estado"))
        Assert.Equal("Anónima", dtTipos.Select("Identifier = 1")(0)("Descripcion"))
    End Sub

    ' Z5: a new form has its language and blank translation; the whole tree is saved, opened with
    ' the first language as IdiomaTexto, cloned and deleted.
    <Fact>
    Public Sub FormularioEncuestaSaveOpenCloneDelete()
        Dim objEs = NuevoIdioma("Español", "es-ES")
        ' A new form starts with one language, the same object as IdiomaTexto and as its blank
        ' translation's Idioma. Changed is False until something is set.
        Dim objForm As New cFormularioEncuesta(-1, objEs)
        Assert.Equal(1, objForm.Idiomas.Count)
        Assert.Same(objEs, objForm.IdiomaTexto)
        Assert.Same(objEs, objForm.Traducciones(0).Idioma)
        Assert.Null(objForm.Traducciones(0).Nombre)
        Assert.False(objForm.Changed)

        objForm.NombreFormulario = "Satisfacción"
        objForm.Traducciones(0).Nombre = "Encuesta de satisfacción"
        objForm.Destino = cFormularioEncuesta.DetinoFormulario.PC
        NuevaCuestion(objForm, Tipo.Lista, "Color", "Rojo", "Verde")
        ' A single Save stores the form with its question, values and translations.
        objForm.Save()
        Assert.True(objForm.Identifier > 0)
        Assert.False(objForm.Changed)

        Dim objOpened = cFormularioEncuesta.Open(objForm.Identifier)
        Assert.Equal("Satisfacción", objOpened.NombreFormulario)
        Assert.Equal(cFormularioEncuesta.DetinoFormulario.PC, objOpened.Destino)
        ' A stored form starts in EnEdicion.
        Assert.Equal(Estado.EnEdicion, CType(objOpened.Estado.Identifier, Estado))
        Assert.Equal(objEs.Identifier, objOpened.IdiomaTexto.Identifier)
        ' ItemIdioma with no argument returns the Spanish translation here, the form's only
        ' language.
        Assert.Equal("Encuesta de satisfacción", objOpened.Traducciones.ItemIdioma.Nombre)
        Assert.Equal("Color-es-ES", objOpened.Cuestiones(0).Traducciones.ItemIdioma.Texto)
        Assert.Equal("Verde-es-ES", objOpened.Cuestiones(0).Valores(1).Traducciones(0).TextoValor)

        Dim objClone As New cFormularioEncuesta
        ' Clone copies the whole tree into a new form. After Save its question gets its own
        ' Identifier while the texts are copied.
        objClone.Clone(objOpened)
        objClone.NombreFormulario = "Copia"
        objClone.Save()
        Dim objCloneOpened = cFormularioEncuesta.Open(objClone.Identifier)
        Assert.Equal("Encuesta de satisfacción", objCloneOpened.Traducciones(0).Nombre)
        Assert.Equal(2, objCloneOpened.Cuestiones(0).Valores.Count)
        Assert.Equal("Rojo-es-ES", objCloneOpened.Cuestiones(0).Valores(0).Traducciones(0).TextoValor)
        Assert.NotEqual(objOpened.Cuestiones(0).Identifier, objCloneOpened.Cuestiones(0).Identifier)

        Assert.True(objOpened.Delete())
        Assert.True(objCloneOpened.Delete())
        ' After both deletes, the form list has no row for the original identifier.
        Assert.Null(cFormularioEncuesta.FormulariosEncuestas().Select("Identifier = " & objForm.Identifier).FirstOrDefault())
    End Sub

    ' Z5: the lists of forms, the contacts not yet on the form, the number of surveys and the
    ' print data in a language with the "required question" text.
    <Fact>
    Public Sub FormularioEncuestaListsCountsAndPrintData()
        Dim objEs = NuevoIdioma("Español", "es-ES")
        Dim objPublicador As New cPublicador
        objPublicador.Nombre = "Luis"
        objPublicador.Apellidos = "Pérez"
        objPublicador.email = "luis@example.org"
        objPublicador.Save()
        ' The form belongs to the new publisher, so the per-publisher list holds only this form.
        Dim objForm = NuevoFormulario(objPublicador.Identifier, objEs)
        Dim objCuestion = NuevaCuestion(objForm, Tipo.ValoresExcluyentes, "Sí o no", "Sí", "No")
        objCuestion.Requerida = True
        Dim objContactoA As New cContacto, objContactoB As New cContacto
        objContactoA.Nombre = "A" : objContactoA.email = "a@example.org" : objContactoA.Save()
        objContactoB.Nombre = "B" : objContactoB.email = "b@example.org" : objContactoB.Save()
        ' Contact A is linked to the form, so SugerirContactos leaves it out and offers B.
        Dim objFormContacto = CType(objForm.Contactos.NewDetailCollection, cFormularioEncuestaContacto)
        objFormContacto.Contacto = objContactoA
        objForm.Contactos.Add(objFormContacto)
        objForm.Save()

        Dim lstForms = cFormularioEncuesta.FormulariosEncuesta(objPublicador.Identifier)
        Assert.Equal(objForm.Identifier, Assert.Single(lstForms).IDFormulario)
        Assert.Equal(objForm.NombreFormulario, lstForms(0).NombreFormulario)
        ' FormulariosEncuestas returns a table of all forms, searched here by identifier.
        Assert.Equal(objForm.NombreFormulario, cFormularioEncuesta.FormulariosEncuestas().Select("Identifier = " & objForm.Identifier)(0)("NombreFormulario"))

        Dim dtContactos = cFormularioEncuesta.Open(objForm.Identifier).SugerirContactos()
        Assert.Empty(dtContactos.Select("Identifier = " & objContactoA.Identifier))
        Assert.Single(dtContactos.Select("Identifier = " & objContactoB.Identifier))

        ' The count reads stored surveys: 0 before any exist, 2 after two are saved.
        Assert.Equal(0, objForm.NumeroEncuentasIntroducidas())
        NuevaEncuesta(objForm, {objCuestion, objCuestion.Valores(0)})
        NuevaEncuesta(objForm, {objCuestion, objCuestion.Valores(1)})
        Assert.Equal(2, objForm.NumeroEncuentasIntroducidas())

        ' The required-question text is passed in from the resources for the culture, and the
        ' header carries it as CuestionRequeridaIdioma.
        Dim dtsPrint = cFormularioEncuesta.GetDatosImpresion(objForm.Identifier, objEs.Identifier, Recursos.TraduccionCuest_Requerida(objEs.Cultura))
        Dim objCabecera = dtsPrint.FORMULARIOENCUESTA_ENCUESTA_SPC(0)
        Assert.Equal("Encuesta-es-ES", objCabecera.Nombre)
        Assert.Equal("Pregunta obligatoria", objCabecera.CuestionRequeridaIdioma)
        Dim objPregunta = Assert.Single(dtsPrint.FORMULARIOENCUESTA_PREGUNTAS_SPC)
        Assert.Equal("Sí o no-es-ES", objPregunta.Texto)
        Assert.True(objPregunta.Requerida)
        ' Values come out in their order with their Spanish texts.
        Assert.Equal({"Sí-es-ES", "No-es-ES"}, dtsPrint.FORMULARIOENCUESTA_VALORES_SPC.Rows.Cast(Of DataRow)().Select(Function(r) r("TextoValor")).ToArray())
    End Sub
    ' Z6: question type, order, "other value" and values with order, default flag and translations,
    ' saved and opened again.
    <Fact>
    Public Sub CuestionesYValoresSaveAndOpen()
        Dim objForm = NuevoFormulario(-1, NuevoIdioma("Español", "es-ES"))
        Dim objTexto = NuevaCuestion(objForm, Tipo.TextoLibre, "Nombre")
        Dim objLista = NuevaCuestion(objForm, Tipo.ListaCheckBox, "Frutas", "Pera", "Uva", "Kiwi")
        ' Questions and values are numbered from 1 in the order they are added.
        Assert.Equal({1, 2}, {objTexto.Orden, objLista.Orden})
        Assert.Equal({1, 2, 3}, {objLista.Valores(0).Orden, objLista.Valores(1).Orden, objLista.Valores(2).Orden})
        ' BajarOrden moves the list question from 2 to 1 and the text question from 1 to 2; Pera's
        ' SubirOrden then swaps it with Uva.
        objLista.BajarOrden()
        Assert.Equal({2, 1}, {objTexto.Orden, objLista.Orden})
        objLista.Valores(0).SubirOrden()
        Assert.Equal({2, 1, 3}, {objLista.Valores(0).Orden, objLista.Valores(1).Orden, objLista.Valores(2).Orden})
        objLista.Valores(1).ValorPredeterminado = True
        ' Until OtroValor is set, there is no other-value entry. Once set, it appears with Valor
        ' "OV" and the order after the three values.
        Assert.Null(objLista.GetValorOtroValor())
        objLista.OtroValor = True
        Dim objOtro = objLista.GetValorOtroValor()
        Assert.Equal("OV", objOtro.Valor)
        Assert.Equal(4, objOtro.Orden)
        ' The other value's translation must be filled, or the data check rejects the save.
        objOtro.Traducciones(0).TextoValor = "Otra"
        objForm.Save()

        Dim objOpened = cFormularioEncuesta.Open(objForm.Identifier)
        Dim objCuestion = objOpened.Cuestiones.ItemID(objLista.Identifier)
        Assert.Equal(Tipo.ListaCheckBox, objCuestion.Tipo)
        Assert.Equal(1, objCuestion.Orden)
        Assert.Equal(2, objOpened.Cuestiones.ItemID(objTexto.Identifier).Orden)
        Assert.True(objCuestion.OtroValor)
        Assert.Equal(objOtro.Identifier, objCuestion.GetValorOtroValor().Identifier)
        Assert.Equal("Otra", objCuestion.GetValorOtroValor().Traducciones(0).TextoValor)
        Dim objUva = objCuestion.Valores.ItemID(objLista.Valores(1).Identifier)
        ' After the swap, Uva is stored with order 1 and the default flag set.
        Assert.Equal({"Uva", "1", "True", "Uva-es-ES"}, {objUva.Valor, CStr(objUva.Orden), CStr(objUva.ValorPredeterminado), objUva.Traducciones(0).TextoValor})
        Assert.False(objCuestion.Valores.ItemID(objLista.Valores(0).Identifier).ValorPredeterminado)
        objOpened.Delete()
    End Sub

    ' Z7: a survey response with its form, contact, date, origin, culture and answers.
    <Fact>
    Public Sub EncuestaCreateSaveOpen()
        Dim objForm = NuevoFormulario(-1, NuevoIdioma("Español", "es-ES"))
        Dim objLista = NuevaCuestion(objForm, Tipo.Lista, "Color", "Rojo", "Verde")
        Dim objTexto = NuevaCuestion(objForm, Tipo.TextoLibre, "Comentario")
        objForm.Save()
        Dim objContacto As New cContacto
        objContacto.Nombre = "Eva" : objContacto.email = "eva@example.org" : objContacto.Save()

        Dim objEncuesta As New cEncuesta
        objEncuesta.Formulario = objForm
        objEncuesta.Contacto = objContacto
        objEncuesta.Fecha = New Date(2024, 3, 1, 9, 15, 0)
        ' Origen reads back as a Byte, hence the CByte in the assertion.
        objEncuesta.Origen = 2
        objEncuesta.CulturaIdioma = "es-ES"
        Dim objRespuesta = CType(objEncuesta.Repuestas.NewDetailCollection, cEncuestaRespuesta)
        objRespuesta.IDCuestion = objLista.Identifier
        ' A choice answer carries IDValor; the text answer below has only Respuesta.
        objRespuesta.IDValor = objLista.Valores(1).Identifier
        objEncuesta.Repuestas.Add(objRespuesta)
        objRespuesta = CType(objEncuesta.Repuestas.NewDetailCollection, cEncuestaRespuesta)
        objRespuesta.IDCuestion = objTexto.Identifier
        objRespuesta.Respuesta = "Muy bien"
        objEncuesta.Repuestas.Add(objRespuesta)
        objEncuesta.Save()
        Assert.True(objEncuesta.Identifier > 0)

        Dim objOpened = cEncuesta.Open(objEncuesta.Identifier)
        Assert.Equal(objForm.Identifier, objOpened.Formulario.Identifier)
        Assert.Equal("Eva", objOpened.Contacto.Nombre)
        Assert.Equal(New Date(2024, 3, 1, 9, 15, 0), objOpened.Fecha)
        Assert.Equal(CByte(2), objOpened.Origen)
        Assert.Equal("es-ES", objOpened.CulturaIdioma)
        Assert.Equal(2, objOpened.Repuestas.Count)
        Assert.Equal(objLista.Valores(1).Identifier, objOpened.Repuestas(0).IDValor.Value)
        ' A text answer's IDValor is a nullable with no value, read as Nothing.
        Assert.Null(objOpened.Repuestas(1).IDValor)
        Assert.Equal("Muy bien", objOpened.Repuestas(1).Respuesta)
        Assert.Equal(1, objForm.NumeroEncuentasIntroducidas())
    End Sub
    ' Z8: statistics, answer rows and the pivot, in a language, computed from stored responses.
    <Fact>
    Public Sub ResultadosFromStoredResponses()
        Dim objEs = NuevoIdioma("Español", "es-ES"), objEn = NuevoIdioma("English", "en-GB")
        Dim objForm = NuevoFormulario(-1, objEs, objEn)
        Dim objColor = NuevaCuestion(objForm, Tipo.Lista, "Color", "Rojo", "Verde")
        Dim objNota = NuevaCuestion(objForm, Tipo.TextoLibre, "Nota")
        objForm.Save()
        ' Rojo is chosen in 2 of 3 surveys and Verde in 1, and Nota is answered twice.
        Dim objE1 = NuevaEncuesta(objForm, {objColor, objColor.Valores(0)}, {objNota, "hola"})
        NuevaEncuesta(objForm, {objColor, objColor.Valores(0)})
        NuevaEncuesta(objForm, {objColor, objColor.Valores(1)}, {objNota, "adiós"})

        Dim dtsStats = cEncuesta.GetResultadosEstadisticas(objForm.Identifier, objEn.Identifier)
        Assert.Equal("Encuesta-en-GB", dtsStats.FORMULARIOENCUESTA(0).Nombre)
        Dim objRojo = dtsStats.RESULTADOSESTADISTICAS.Select("TextoValor = 'Rojo-en-GB'")(0)
        Assert.Equal({"Color-en-GB", "2", "3"}, {objRojo("Texto"), CStr(objRojo("NRepeticiones")), CStr(objRojo("NEncuestas"))})
        ' 2 of 3 gives 66.67 and 1 of 3 gives 33.33, which these asserts compare as Single.
        Assert.Equal(66.67F, CSng(objRojo("Porcentaje")))
        Assert.Equal(33.33F, CSng(dtsStats.RESULTADOSESTADISTICAS.Select("TextoValor = 'Verde-en-GB'")(0)("Porcentaje")))
        Assert.Equal("Nota-en-GB", dtsStats.RESULTADOSESTADISTICAS.Select("Respuesta = 'hola'")(0)("Texto"))

        Dim dtResultados = cEncuesta.GetResultados(objForm.Identifier, objEn.Identifier)
        ' GetResultados returns one row per answer: three Color answers plus two Nota answers make
        ' 5.
        Assert.Equal(5, dtResultados.Rows.Count)
        Assert.Equal({"Rojo-en-GB", "hola"}, dtResultados.Select("Numero_Encuesta = " & objE1.Identifier).Select(Function(r) r("Respuesta")).ToArray())

        Dim dtPivot = cEncuesta.GetResultadosPivot(objForm.Identifier, objEn.Identifier)
        ' The pivot folds the same answers into one row per survey, so 3 rows.
        Assert.Equal(3, dtPivot.Rows.Count)
        Assert.Equal("Color-en-GB", dtPivot.Columns("C1").Caption)
        Assert.Equal("Nota-en-GB", dtPivot.Columns("C2").Caption)
        Dim objFila = dtPivot.Select("Numero_Encuesta = " & objE1.Identifier)(0)
        Assert.Equal({"Rojo-en-GB", "hola"}, {objFila("C1"), objFila("C2")})
        ' Fecha is the fixed timestamp set by NuevaEncuesta.
        Assert.Equal(New Date(2024, 5, 17, 10, 30, 0), objFila("Fecha"))
    End Sub
    ' Z10: the grid table of every collection mirrors it: one row per item with its values, property
    ' changes reach the cells, cell edits reach the items, added and deleted items add and drop rows.
    <Fact>
    Public Sub DTEditOfEveryCollectionMirrorsIt()
        Dim objEs = NuevoIdioma("Español", "es-ES"), objEn = NuevoIdioma("English", "en-GB")
        Dim objForm = NuevoFormulario(-1, objEs)
        Dim objCuestion = NuevaCuestion(objForm, Tipo.Lista, "Color", "Rojo")

        Dim dtCuestiones = objForm.Cuestiones.DTEdit()
        ' The Tipo cell holds the enum as a Byte.
        Assert.Equal(CByte(Tipo.Lista), dtCuestiones.Rows(0)("Tipo"))
        ' A cell edit is written through to the question.
        dtCuestiones.Rows(0)("Requerida") = True
        Assert.True(objCuestion.Requerida)
        ' A question added after DTEdit still gets a row, holding its order 2.
        Dim objSegunda = NuevaCuestion(objForm, Tipo.Fecha, "Día")
        Assert.Equal(2, dtCuestiones.Rows(1)("Orden"))
        ' The swap updates the Orden cells of both rows.
        objSegunda.BajarOrden()
        Assert.Equal({2, 1}, {dtCuestiones.Rows(0)("Orden"), dtCuestiones.Rows(1)("Orden")})
        ' Deleting the item drops its row.
        objForm.Cuestiones.DeleteItem(objSegunda)
        Assert.Equal(1, dtCuestiones.Rows.Count)

        Dim dtValores = objCuestion.Valores.DTEdit()
        Assert.Equal("Rojo", dtValores.Rows(0)("Valor"))
        dtValores.Rows(0)("Valor") = "Granate"
        Assert.Equal("Granate", objCuestion.Valores(0).Valor)
        ' Enabling OtroValor adds the other-value entry as a new row with Valor "OV" and OtroValor
        ' True.
        objCuestion.OtroValor = True
        Assert.Equal({"OV", True}, {dtValores.Rows(1)("Valor"), dtValores.Rows(1)("OtroValor")})

        ' The four tables are created before the language is added, and each gains an English row.
        Dim dtIdiomas = objForm.Idiomas.DTEdit()
        Dim dtTraducciones = objForm.Traducciones.DTEdit()
        Dim dtCuestionIdiomas = objCuestion.Traducciones.DTEdit()
        Dim dtValorIdiomas = objCuestion.Valores(0).Traducciones.DTEdit()
        objForm.Idiomas.AddItem(objEn.Identifier)
        Assert.Equal({"Español", "English"}, {dtIdiomas.Rows(0)("Idioma"), dtIdiomas.Rows(1)("Idioma")})
        Assert.Equal({"English", "English", "English"}, {dtTraducciones.Rows(1)("Idioma"), dtCuestionIdiomas.Rows(1)("Idioma"), dtValorIdiomas.Rows(1)("Idioma")})
        dtTraducciones.Rows(1)("Nombre") = "Survey"
        dtCuestionIdiomas.Rows(1)("Texto") = "Colour"
        dtValorIdiomas.Rows(1)("TextoValor") = "Red"
        Assert.Equal({"Survey", "Colour", "Red"}, {objForm.Traducciones(1).Nombre, objCuestion.Traducciones(1).Texto, objCuestion.Valores(0).Traducciones(1).TextoValor})
        objForm.Traducciones(0).Descripcion = "Sobre colores"
        Assert.Equal("Sobre colores", dtTraducciones.Rows(0)("Descripcion"))
        ' A DBNull written to the cell reaches the item as an empty string.
        dtTraducciones.Rows(0)("Descripcion") = DBNull.Value
        Assert.Equal("", objForm.Traducciones(0).Descripcion)

        Dim objContacto As New cContacto
        objContacto.Nombre = "Rosa" : objContacto.email = "rosa@example.org" : objContacto.Save()
        ' The contacts table is created before the link is added. Deleting its row then removes
        ' the item from the collection.
        Dim dtContactos = objForm.Contactos.DTEdit()
        Dim objFormContacto = CType(objForm.Contactos.NewDetailCollection, cFormularioEncuestaContacto)
        objFormContacto.Contacto = objContacto
        objForm.Contactos.Add(objFormContacto)
        Assert.Equal("Rosa", dtContactos.Rows(0)("Contacto"))
        dtContactos.Rows(0).Delete()
        Assert.Equal(0, objForm.Contactos.Count)

        ' The other-value translations are filled in both languages, since English was added
        ' above, so the save passes.
        objCuestion.GetValorOtroValor().Traducciones(0).TextoValor = "Otro"
        objCuestion.GetValorOtroValor().Traducciones(1).TextoValor = "Other"
        Dim objNota = NuevaCuestion(objForm, Tipo.TextoLibre, "Nota")
        objForm.Save()
        ' Three answers are given: a value, the other value with typed text, and free text.
        Dim objEncuesta = NuevaEncuesta(objForm, {objCuestion, objCuestion.Valores(0)}, {objCuestion, objCuestion.GetValorOtroValor(), "Burdeos"}, {objNota, "Bien"})
        Dim dtRespuestas = cEncuesta.Open(objEncuesta.Identifier).Repuestas.DTEdit()
        Assert.Equal(3, dtRespuestas.Rows.Count)
        Assert.Equal(objCuestion.Valores(0).Identifier, dtRespuestas.Rows(0)("IDValor"))
        Assert.Equal({"Burdeos", True}, {dtRespuestas.Rows(1)("Respuesta"), dtRespuestas.Rows(1)("OtroValor")})
        Assert.Equal({objNota.Identifier, DBNull.Value}, {dtRespuestas.Rows(2)("IDCuestion"), dtRespuestas.Rows(2)("IDValor")})
        ' Clearing IDValor in the cell leaves the answer's nullable IDValor with no value.
        dtRespuestas.Rows(0)("IDValor") = DBNull.Value
        Assert.Null(CType(dtRespuestas.Rows(0), cCollectionEncuestaRespuesta.DataTableEditEncuestaRespuesta.DataRowEditEncuestaRespuesta).ItemDetail.IDValor)
        dtRespuestas.Rows(1)("Respuesta") = "Vino"
        ' The row type exposes ItemDetail, through which the cell edit shows on the answer.
        Assert.Equal("Vino", CType(dtRespuestas.Rows(1), cCollectionEncuestaRespuesta.DataTableEditEncuestaRespuesta.DataRowEditEncuestaRespuesta).ItemDetail.Respuesta)
    End Sub

    ' Z11: the languages collection through the checklist's interface: AddItem adds a language,
    ' IdentifierDetail gives a detail's language, RemoveItem removes it.
    <Fact>
    Public Sub IdiomasAsCheckListCollection()
        Dim objEs = NuevoIdioma("Español", "es-ES"), objEn = NuevoIdioma("English", "en-GB")
        Dim objForm = NuevoFormulario(-1, objEs)
        ' Idiomas is used through the checklist interface, so AddItem, IdentifierDetail and
        ' RemoveItem are those the checklist control calls.
        Dim objCheckList As brasaRioCtl.CheckListFDII.iCollectionCheckList = objForm.Idiomas
        objCheckList.AddItem(objEn.Identifier)
        Assert.Equal(2, objForm.Idiomas.Count)
        ' IdentifierDetail maps each language entry to its language's Identifier.
        Assert.Equal(objEn.Identifier, objCheckList.IdentifierDetail(objForm.Idiomas(1)))
        Assert.Equal(objEs.Identifier, objCheckList.IdentifierDetail(objForm.Idiomas(0)))
        ' Removing Spanish also drops its translation, leaving one of each, both for English.
        objCheckList.RemoveItem(objEs.Identifier)
        Assert.Equal({1, 1}, {objForm.Idiomas.Count, objForm.Traducciones.Count})
        Assert.Equal({objEn.Identifier, objEn.Identifier}, {objForm.Idiomas(0).Idioma.Identifier, objForm.Traducciones(0).Idioma.Identifier})
        ' A translation whose language is cleared is passed over by the lookup by language.
        objForm.Traducciones(0).Idioma = Nothing
        Assert.Null(objForm.Traducciones.ItemIdioma(objEn))
    End Sub
End Class
