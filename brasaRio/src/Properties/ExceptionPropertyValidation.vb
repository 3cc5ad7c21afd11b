' An exception for failed property validation that carries the rejected value along with the
' message.
Namespace Properties
Public Class ExceptionPropertyValidation
    Inherits Exception

    Private p_objValue As Object
    Public ReadOnly Property Value() As Object
        Get
            Return p_objValue
        End Get
    End Property

    Public Sub New(ByVal strMessage As String, ByVal objValue As Object)
        ' Passes on to the three-argument constructor with no inner exception.
        Me.New(strMessage, objValue, Nothing)

    End Sub

    Public Sub New(ByVal strMessage As String, ByVal objValue As Object, ByVal InnerException As Exception)
        MyBase.New(strMessage, InnerException)

        p_objValue = objValue
    End Sub
End Class
End Namespace
