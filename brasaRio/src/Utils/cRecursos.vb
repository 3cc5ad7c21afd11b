' Looks up images and strings by name in embedded resources for one culture, fixed when the object
' is built. A name that is not present makes ResourceManager return Nothing. Any exception during
' a lookup is caught: Image then returns Nothing and Text returns an empty string.
Option Explicit On
Option Strict On

Imports System
Imports System.Reflection
Imports System.Resources

Namespace Utils
    ''' <summary>
    ''' Reads images and strings from the brasaRio.Recursos resources embedded in this assembly.
    ''' </summary>
    Friend Class cRecursos
        Private p_objRManager As ResourceManager
        Private p_objCulture As Globalization.CultureInfo

        Public Function Image(ByVal strName As String) As Drawing.Image
            Try
                ' CType throws when the named resource is not an image; the catch turns that into
                ' Nothing.
                Return CType(p_objRManager.GetObject(strName, p_objCulture), Drawing.Image)
            Catch ex As Exception
                Return Nothing
            End Try
        End Function
        Public Function Text(ByVal strName As String) As String
            Try
                Return p_objRManager.GetString(strName, p_objCulture)
            Catch ex As Exception
                Return ""
            End Try
        End Function

        Public Sub New(ByVal strCulture As String)
            ' The base name must match the embedded resource name in this assembly. Otherwise
            ' every lookup throws, and the catches in Image and Text handle it.
            p_objRManager = New Resources.ResourceManager _
                            ("brasaRio.Recursos", _
                             Assembly.GetExecutingAssembly())
            p_objCulture = New Globalization.CultureInfo(strCulture)
        End Sub
    End Class
End Namespace
