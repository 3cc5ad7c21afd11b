Imports System.ComponentModel
Imports ZenmeVan
Imports ZenmeVan.Tests.SurveyTests
Imports Tipo = ZenmeVan.cFormularioEncuestaCuestion.TipoCuestion
Imports Estado = ZenmeVan.cFormularioEncuestaEstado.enumIDEstado

''' <summary>
''' The rules the survey jobs rest on: the data check by question type, the form's states, the
''' order swaps, the language cascades, the pivot and the statistics.
''' </summary>
Public Class SurveyRulesTests
    ''' <summary>
    ''' xUnit builds a new instance of the class for each test, so Db.Load runs before every test
    ''' here.
    ''' </summary>
    Public Sub New()
        Db.Load()
    End Sub

    ' ComprobarDatos: every missing text and every wrong number of values, by question type, in one
    ' ExceptionColaErrores; text, number and date questions drop their values; nothing is saved.
    <Fact>
    Public Sub ComprobarDatosReportsEveryFaultAtOnceByQuestionType()
        ' The form is built directly rather than through NuevoFormulario, so its name and
        ' description translation stay blank; that yields the first two expected messages.
        Dim objForm As New cFormularioEncuesta(-1, NuevoIdioma("Español", "es-ES"))
        ' A ValoresExcluyentes question with one value breaks the two-value rule, giving the
        ' message for consulta 1.
        NuevaCuestion(objForm, Tipo.ValoresExcluyentes, "Q1", "Sí")
        ' With exactly two values this question passes and adds no message.
        NuevaCuestion(objForm, Tipo.ValoresExcluyentes, "Q2", "Sí", "No")
        ' A Lista question with no values gives the "uno o más valores" message for consulta 3.
        NuevaCuestion(objForm, Tipo.Lista, "Q3")
        ' One value is enough for ListaCheckBox, so question 4 adds no message.
        NuevaCuestion(objForm, Tipo.ListaCheckBox, "Q4", "A")
        ' A free-text question given a value raises no error; the check removes the value instead,
        ' as asserted after the save.
        Dim objTexto = NuevaCuestion(objForm, Tipo.TextoLibre, "Q5", "sobra")
        ' This question is added without NuevaCuestion, so its translation text stays blank and
        ' question 6 reports the missing Spanish translation.
        Dim objNumero = CType(objForm.Cuestiones.NewDetailCollection, cFormularioEncuestaCuestion)
        objNumero.Tipo = Tipo.Numero
        objForm.Cuestiones.Add(objNumero)
        Dim objLista = NuevaCuestion(objForm, Tipo.Lista, "Q7")
        ' The blank value lacks both its Valor and its translation, giving two messages for Valor
        ' 1 of consulta 7; enabling OtroValor then adds the other-value entry, whose blank
        ' translation gives the last message.
        objLista.Valores.Add()
        objLista.OtroValor = True

        ' Save collects every fault in ExceptionColaErrores instead of stopping at the first. The
        ' expected order is the form's own faults, then each question by its order, with a
        ' question's value faults before its other-value fault.
        Dim ex = Assert.Throws(Of ExceptionColaErrores)(Sub() objForm.Save())
        Assert.Equal({"Introduzca el nombre del formulario.",
                      "A formulario, le falta la traducción de la Descripción al Idioma Español.",
                      "La consulta 1 del tipo ValoresExcluyentes ha de tener dos valores.",
                      "La consulta 3 del tipo Lista ha de tener uno o más valores.",
                      "A la consulta 6 del tipo Numero, le falta la traducción del Idioma Español.",
                      "Al Valor 1 de la consulta 7, le falta asignarle un valor.",
                      "Al Valor 1 de la consulta 7, le falta la traducción del Idioma Español.",
                      "A la descripción de ""Otro Valor"" de la consulta 7, le falta la traducción del Idioma Español."},
                     ex.ColaErrores.ToArray())
        ' The text question's value is already gone even though the save failed.
        Assert.Equal(0, objTexto.Valores.Count)
        ' A negative Identifier shows that nothing was stored.
        Assert.True(objForm.Identifier < 0)
    End Sub

    ' The states: an unsaved form changes state in memory; pending edits are saved before the state
    ' changes; save and delete are refused outside EnEdicion; back to EnEdicion is refused once
    ' surveys exist; an undefined state is rejected.
    <Fact>
    Public Sub StateRules()
        ' NuevoFormulario fills in the name and translations, and a text question needs no values,
        ' so this form passes the data check.
        Dim objForm = NuevoFormulario(-1, NuevoIdioma("Español", "es-ES"))
        NuevaCuestion(objForm, Tipo.TextoLibre, "Nota")
        ' The form is still unsaved, so the state changes only in memory; identifier 2 is
        ' ListoIntroEncuestas.
        objForm.CambiarEstado(Estado.ListoIntroEncuestas)
        Assert.Equal(2, objForm.Estado.Identifier)
        ' Outside EnEdicion, Save is refused, and the form stays unsaved.
        Dim exSave = Assert.Throws(Of Exception)(Sub() objForm.Save())
        Assert.StartsWith("En el estado actual del formulario no se pueden guadar", exSave.Message)
        Assert.True(objForm.Identifier < 0)
        ' Returning to EnEdicion is allowed while no surveys exist, and the save then succeeds.
        objForm.CambiarEstado(Estado.EnEdicion)
        objForm.Save()

        ' Observaciones is an unsaved edit when the state changes. Changed being False and the
        ' reopened text show that CambiarEstado saved the edit first.
        objForm.Observaciones = "Lista para encuestas"
        objForm.CambiarEstado(Estado.ListoIntroEncuestas)
        Assert.False(objForm.Changed)
        Dim objOpened = cFormularioEncuesta.Open(objForm.Identifier)
        Assert.Equal("Lista para encuestas", objOpened.Observaciones)
        Assert.Equal(2, objOpened.Estado.Identifier)

        ' On the reopened form, in state 2, both the edit's save and Delete are refused, and the
        ' stored Observaciones stays as it was.
        objOpened.Observaciones = "Cambio"
        Assert.Throws(Of Exception)(Sub() objOpened.Save())
        Dim exDelete = Assert.Throws(Of Exception)(Sub() objOpened.Delete())
        Assert.StartsWith("En el estado actual del formulario no se pueden eliminar", exDelete.Message)
        Assert.Equal("Lista para encuestas", cFormularioEncuesta.Open(objForm.Identifier).Observaciones)

        ' These two changes are allowed only because no survey has been recorded yet.
        objForm.CambiarEstado(Estado.EnEdicion)
        objForm.CambiarEstado(Estado.ListoIntroEncuestas)
        ' Once a survey exists, the return to EnEdicion is refused, but moving on to Finalizada
        ' (identifier 3) is still allowed and is stored.
        NuevaEncuesta(objForm, {objForm.Cuestiones(0), "hola"})
        Dim exEstado = Assert.Throws(Of Exception)(Sub() objForm.CambiarEstado(Estado.EnEdicion))
        Assert.StartsWith("El formulario no puede cambiar de estado.", exEstado.Message)
        objForm.CambiarEstado(Estado.Finalizada)
        Assert.Equal(3, cFormularioEncuesta.Open(objForm.Identifier).Estado.Identifier)
        ' 9 is no member of the state enum, so CambiarEstado rejects it with
        ' InvalidEnumArgumentException.
        Assert.Throws(Of InvalidEnumArgumentException)(Sub() objForm.CambiarEstado(CType(9, Estado)))
    End Sub

    ' SubirOrden and BajarOrden swap with the neighbour and stop at the ends; deleting renumbers the
    ' ones after it; a new question or value takes the next order; the orders are stored.
    <Fact>
    Public Sub OrderSwapsAndRenumbering()
        Dim objForm = NuevoFormulario(-1, NuevoIdioma("Español", "es-ES"))
        ' Three date questions plus a list with three values take orders 1 to 4 in the order they
        ' are added.
        Dim q = {NuevaCuestion(objForm, Tipo.Fecha, "A"), NuevaCuestion(objForm, Tipo.Fecha, "B"),
                 NuevaCuestion(objForm, Tipo.Fecha, "C"), NuevaCuestion(objForm, Tipo.Lista, "D", "V1", "V2", "V3")}
        ' The lambda re-reads the orders on each call, so every assert sees the current values.
        Dim Ordenes = Function() q.Select(Function(c) c.Orden).ToArray()
        ' SubirOrden raises the number by swapping with the next item, and BajarOrden lowers it.
        ' The last item's SubirOrden and the first item's BajarOrden have no effect, so the orders
        ' stay 1 to 4.
        q(3).SubirOrden()
        q(0).BajarOrden()
        Assert.Equal({1, 2, 3, 4}, Ordenes())
        ' B (order 2) swaps with C (order 3), giving {1,3,2,4}; BajarOrden then undoes the swap.
        q(1).SubirOrden()
        Assert.Equal({1, 3, 2, 4}, Ordenes())
        q(1).BajarOrden()
        Assert.Equal({1, 2, 3, 4}, Ordenes())
        ' Deleting B at order 2 moves C and D down by one; deleting A then leaves C and D at 1 and
        ' 2.
        objForm.Cuestiones.DeleteItem(q(1))
        Assert.Equal({1, 2, 3}, {q(0).Orden, q(2).Orden, q(3).Orden})
        objForm.Cuestiones.DeleteItem(q(0))
        Assert.Equal({1, 2}, {q(2).Orden, q(3).Orden})
        ' A new question takes the count plus one: two remain, so it gets 3.
        Assert.Equal(3, NuevaCuestion(objForm, Tipo.Fecha, "E").Orden)

        Dim v = {q(3).Valores(0), q(3).Valores(1), q(3).Valores(2)}
        ' V3 is last and V1 is first, so the first two calls have no effect; V1's SubirOrden then
        ' swaps it with V2, giving {2,1,3}.
        v(2).SubirOrden()
        v(0).BajarOrden()
        v(0).SubirOrden()
        Assert.Equal({2, 1, 3}, v.Select(Function(x) x.Orden).ToArray())
        ' Deleting V2 at order 1 moves V1 from 2 to 1 and V3 from 3 to 2.
        q(3).Valores.DeleteItem(v(1))
        Assert.Equal({1, 2}, {v(0).Orden, v(2).Orden})
        ' The blank value takes order 3. It is deleted again so that the save does not fail on a
        ' value with no Valor.
        q(3).Valores.Add()
        Assert.Equal(3, q(3).Valores(2).Orden)
        q(3).Valores.DeleteItem(q(3).Valores(2))

        objForm.Save()
        Dim objOpened = cFormularioEncuesta.Open(objForm.Identifier)
        ' Items are looked up by identifier on the reopened form, and the stored orders match the
        ' ones held in memory.
        Assert.Equal(2, objOpened.Cuestiones.ItemID(q(3).Identifier).Orden)
        Assert.Equal(2, objOpened.Cuestiones.ItemID(q(3).Identifier).Valores.ItemID(v(2).Identifier).Orden)
    End Sub

    ' Adding a language adds blank translations for the form, each question and each value, which
    ' the data check then asks for; removing a language removes them, in the database too.
    <Fact>
    Public Sub LanguageCascades()
        Dim objEs = NuevoIdioma("Español", "es-ES"), objEn = NuevoIdioma("English", "en-GB")
        Dim objForm = NuevoFormulario(-1, objEs)
        Dim objCuestion = NuevaCuestion(objForm, Tipo.Lista, "Color", "Rojo", "Verde")
        ' The form is stored with Spanish only, so the English cascade below applies to saved
        ' items.
        objForm.Save()

        ' Adding a language gives the form, the question and both values one more translation
        ' each, so every count becomes 2.
        objForm.Idiomas.AddItem(objEn.Identifier)
        ' The ?. operator returns Nothing when a level has no English translation. The same lambda
        ' then checks both the blank texts and their later absence.
        Dim Textos = Function(f As cFormularioEncuesta) New String() {
            f.Traducciones.ItemIdioma(objEn)?.Nombre, f.Cuestiones(0).Traducciones.ItemIdioma(objEn)?.Texto,
            f.Cuestiones(0).Valores(0).Traducciones.ItemIdioma(objEn)?.TextoValor, f.Cuestiones(0).Valores(1).Traducciones.ItemIdioma(objEn)?.TextoValor}
        Assert.Equal({2, 2, 2, 2}, {objForm.Traducciones.Count, objCuestion.Traducciones.Count, objCuestion.Valores(0).Traducciones.Count, objCuestion.Valores(1).Traducciones.Count})
        Assert.Equal(New String() {Nothing, Nothing, Nothing, Nothing}, Textos(objForm))
        ' The four blank English translations give four errors, each ending with the language
        ' name.
        Dim ex = Assert.Throws(Of ExceptionColaErrores)(Sub() objForm.Save())
        Assert.Equal(4, ex.ColaErrores.Count)
        Assert.All(ex.ColaErrores, Sub(m) Assert.EndsWith("English.", m))

        ' With every English text filled, the save passes and the texts read back from the
        ' database.
        objForm.Traducciones.ItemIdioma(objEn).Nombre = "Survey"
        objCuestion.Traducciones.ItemIdioma(objEn).Texto = "Colour"
        objCuestion.Valores(0).Traducciones.ItemIdioma(objEn).TextoValor = "Red"
        objCuestion.Valores(1).Traducciones.ItemIdioma(objEn).TextoValor = "Green"
        objForm.Save()
        Dim objOpened = cFormularioEncuesta.Open(objForm.Identifier)
        Assert.Equal({"Survey", "Colour", "Red", "Green"}, Textos(objOpened))
        ' The Spanish translation is untouched by the English cascade.
        Assert.Equal("Rojo-es-ES", objOpened.Cuestiones(0).Valores(0).Traducciones.ItemIdioma(objEs).TextoValor)

        ' RemoveItem drops the English translation at every level in memory, so each lookup gives
        ' Nothing again.
        objOpened.Idiomas.RemoveItem(objEn.Identifier)
        Assert.Equal(New String() {Nothing, Nothing, Nothing, Nothing}, Textos(objOpened))
        ' After saving, the database holds one language and one translation per level.
        objOpened.Save()
        Dim objAgain = cFormularioEncuesta.Open(objForm.Identifier)
        Assert.Equal(1, objAgain.Idiomas.Count)
        Assert.Equal({1, 1, 1}, {objAgain.Traducciones.Count, objAgain.Cuestiones(0).Traducciones.Count, objAgain.Cuestiones(0).Valores(1).Traducciones.Count})
        Assert.Equal(New String() {Nothing, Nothing, Nothing, Nothing}, Textos(objAgain))
    End Sub

    ' The pivot: one row per survey whatever the order of its answers, one column per question
    ' named by its order and captioned in the language asked for, empty where a survey has no
    ' answer, typed text for "other value" answers.
    <Fact>
    Public Sub PivotGroupsBySurveyWithCaptionsInTheLanguage()
        Dim objEs = NuevoIdioma("Español", "es-ES"), objEn = NuevoIdioma("English", "en-GB")
        ' NuevaCuestion fills every translation, so both languages get their texts.
        Dim objForm = NuevoFormulario(-1, objEs, objEn)
        Dim objColor = NuevaCuestion(objForm, Tipo.Lista, "Color", "Rojo", "Verde")
        ' Setting OtroValor adds the other-value entry, and its text is set for each of the two
        ' translations.
        objColor.OtroValor = True
        objColor.GetValorOtroValor().Traducciones(0).TextoValor = "Otro"
        objColor.GetValorOtroValor().Traducciones(1).TextoValor = "Other"
        Dim objNota = NuevaCuestion(objForm, Tipo.TextoLibre, "Nota")
        Dim objCantidad = NuevaCuestion(objForm, Tipo.Numero, "Cantidad")
        ' Moving Cantidad before Nota makes the columns follow the question order: C1 Color, C2
        ' Cantidad, C3 Nota.
        objCantidad.BajarOrden()
        objForm.Save()
        ' E1 answers Nota before Color and E2 answers Cantidad first, yet each survey still yields
        ' one row.
        Dim objE1 = NuevaEncuesta(objForm, {objNota, "hola"}, {objColor, objColor.Valores(0)})
        ' E2 chooses the other value and types "Azul", which the pivot shows instead of the
        ' value's own text.
        Dim objE2 = NuevaEncuesta(objForm, {objCantidad, "7"}, {objColor, objColor.GetValorOtroValor(), "Azul"})

        Dim dtEs = cEncuesta.GetResultadosPivot(objForm.Identifier, objEs.Identifier)
        Dim Celdas = Function(r As DataRow) New Object() {r("C1"), r("C2"), r("C3")}
        ' Three question columns plus two more (Numero_Encuesta and, as the stored-results test
        ' reads, Fecha) make 5.
        Assert.Equal(5, dtEs.Columns.Count)
        Assert.Equal({"Color-es-ES", "Cantidad-es-ES", "Nota-es-ES"}, {dtEs.Columns("C1").Caption, dtEs.Columns("C2").Caption, dtEs.Columns("C3").Caption})
        Assert.Equal({objE1.Identifier, objE2.Identifier}, dtEs.Rows.Cast(Of DataRow).Select(Function(r) CInt(r("Numero_Encuesta"))).ToArray())
        ' E1 has no Cantidad answer, so that cell is DBNull.
        Assert.Equal({"Rojo-es-ES", DBNull.Value, "hola"}, Celdas(dtEs.Rows(0)))
        Assert.Equal({"Azul", "7", DBNull.Value}, Celdas(dtEs.Rows(1)))

        Dim dtEn = cEncuesta.GetResultadosPivot(objForm.Identifier, objEn.Identifier)
        Assert.Equal({"Color-en-GB", "Cantidad-en-GB", "Nota-en-GB"}, {dtEn.Columns("C1").Caption, dtEn.Columns("C2").Caption, dtEn.Columns("C3").Caption})
        ' Value texts follow the requested language, just like the captions.
        Assert.Equal("Rojo-en-GB", dtEn.Rows(0)("C1"))
    End Sub

    ' The statistics: per value its count, the number of surveys and the percentage of surveys,
    ' 0 for a value nobody chose and for a form without surveys; typed "other value" answers
    ' counted per text; the form's header in the language asked for.
    <Fact>
    Public Sub StatisticsPercentages()
        Dim objEs = NuevoIdioma("Español", "es-ES")
        Dim objForm = NuevoFormulario(-1, objEs)
        ' Three values plus the other-value entry, and two for Bien, make the 6 statistics rows.
        Dim objFrutas = NuevaCuestion(objForm, Tipo.ListaCheckBox, "Frutas", "Pera", "Uva", "Kiwi")
        objFrutas.OtroValor = True
        objFrutas.GetValorOtroValor().Traducciones(0).TextoValor = "Otra"
        Dim objSiNo = NuevaCuestion(objForm, Tipo.ValoresExcluyentes, "Bien", "Sí", "No")
        objForm.Save()
        Dim Fila = Function(d As dtsRESULTADOS, filtro As String) d.RESULTADOSESTADISTICAS.Select(filtro)(0)
        Dim Cuenta = Function(r As DataRow) {CInt(r("NRepeticiones")), CInt(r("NEncuestas")), CSng(r("Porcentaje"))}

        ' With no surveys, every row exists with a count of 0, 0 surveys and 0%.
        Dim dtsVacio = cEncuesta.GetResultadosEstadisticas(objForm.Identifier, objEs.Identifier)
        Assert.Equal(6, dtsVacio.RESULTADOSESTADISTICAS.Rows.Count)
        Assert.Equal({0, 0, 0.0F}, Cuenta(Fila(dtsVacio, "TextoValor = 'Pera-es-ES'")))

        Dim objOtro = objFrutas.GetValorOtroValor()
        ' Pera is chosen in 3 of 4 surveys (75%), Uva in 1 (25%) and Kiwi in none. The other value
        ' is chosen 3 times, split by typed text into Mango 2 and Lima 1.
        NuevaEncuesta(objForm, {objFrutas, objFrutas.Valores(0)}, {objFrutas, objFrutas.Valores(1)}, {objSiNo, objSiNo.Valores(0)})
        NuevaEncuesta(objForm, {objFrutas, objFrutas.Valores(0)}, {objFrutas, objOtro, "Mango"}, {objSiNo, objSiNo.Valores(0)})
        NuevaEncuesta(objForm, {objFrutas, objFrutas.Valores(0)}, {objFrutas, objOtro, "Mango"}, {objSiNo, objSiNo.Valores(1)})
        ' This survey skips Bien, yet NEncuestas is still 4 for Sí. The percentage is therefore
        ' over all surveys of the form: Sí is 2 of 4, or 50%.
        NuevaEncuesta(objForm, {objFrutas, objOtro, "Lima"})

        Dim dts = cEncuesta.GetResultadosEstadisticas(objForm.Identifier, objEs.Identifier)
        Assert.Equal("Encuesta-es-ES", dts.FORMULARIOENCUESTA(0).Nombre)
        Assert.Equal({3, 4, 75.0F}, Cuenta(Fila(dts, "TextoValor = 'Pera-es-ES'")))
        Assert.Equal({1, 4, 25.0F}, Cuenta(Fila(dts, "TextoValor = 'Uva-es-ES'")))
        Assert.Equal({0, 4, 0.0F}, Cuenta(Fila(dts, "TextoValor = 'Kiwi-es-ES'")))
        Assert.Equal({3, 4, 75.0F}, Cuenta(Fila(dts, "TextoValor = 'Otra'")))
        Assert.Equal({2, 4, 50.0F}, Cuenta(Fila(dts, "Respuesta = 'Mango'")))
        Assert.Equal({1, 4, 25.0F}, Cuenta(Fila(dts, "Respuesta = 'Lima'")))
        Assert.Equal({2, 4, 50.0F}, Cuenta(Fila(dts, "TextoValor = 'Sí-es-ES'")))
        ' Each row carries its question's text in the requested language.
        Assert.Equal("Bien-es-ES", Fila(dts, "TextoValor = 'No-es-ES'")("Texto"))
    End Sub
End Class
