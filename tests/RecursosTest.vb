Imports ZenmeVan

Public Class RecursosTest
    ' Z9: the "required question" text in the culture asked for, Spanish as the neutral text.
    <Fact>
    Public Sub TraduccionCuestRequeridaFollowsTheCulture()
        Assert.Equal("Required question", Recursos.TraduccionCuest_Requerida("en-GB"))
        Assert.Equal("Pregunta obligatoria", Recursos.TraduccionCuest_Requerida("es-ES"))
    End Sub
End Class
