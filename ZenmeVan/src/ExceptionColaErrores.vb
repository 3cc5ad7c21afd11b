''' <summary>
''' Exception that carries, besides its message and optional inner exception, a queue of error texts
''' supplied by the thrower. ColaErrores returns the same queue reference that was passed in, so it
''' is Nothing when the caller passed Nothing.
''' </summary>
Public Class ExceptionColaErrores
  Inherits Exception

#Region " Propiedades "

  Private p_queErrores As Queue(Of String)

#End Region

#Region " Propiedades "

  Public ReadOnly Property ColaErrores() As Queue(Of String)
    Get
      Return p_queErrores
    End Get
  End Property

#End Region

#Region " Constructores "

  Public Sub New(ByVal message As String, ByVal queErrores As Queue(Of String))

    MyBase.New(message)
    p_queErrores = queErrores

  End Sub

  Public Sub New(ByVal message As String, ByVal innerException As Exception, ByVal queErrores As Queue(Of String))

    MyBase.New(message, innerException)
    p_queErrores = queErrores

  End Sub


#End Region

End Class
