''' <summary>
''' Lets callers read a question control's number, question and entered value, check that value, and
''' read an optional alternate text and ID.
''' </summary>
Public Interface iControlCuestion
    ReadOnly Property NumeroCuestion() As Integer
    ReadOnly Property Cuestion() As cFormularioEncuestaCuestion
    ReadOnly Property Valor() As String
    Function ValorCorrecto() As Boolean
    ReadOnly Property OtroValor() As Boolean
    ReadOnly Property ValorOtro() As String
    ReadOnly Property IDValor() As Integer?
End Interface
