''' <summary>
''' Fetches the TraduccionCuest_Requerida resource localized for the named culture; an unknown
''' culture name throws.
''' </summary>
Public Class Recursos
    Public Shared Function TraduccionCuest_Requerida(ByVal strCultura As String) As String
        Return My.Resources.ResourceManager.GetString("TraduccionCuest_Requerida", New Globalization.CultureInfo(strCultura))
    End Function
End Class
