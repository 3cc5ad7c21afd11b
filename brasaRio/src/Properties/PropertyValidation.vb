Namespace Properties
''' <summary>
''' Each check returns an empty string when the value is valid. Otherwise it returns a configured
''' message with its placeholders filled in, or the caller's custom text.
''' </summary>
Public Class PropertyValidation

    Public Shared Function DataValidationString(ByVal strNameproperty As String, ByVal strValue As String, _
                           ByVal boolAllowDBNull As Boolean, ByVal intMaxLength As Integer, Optional ByVal strCustomError As String = "") As String

        Dim strErrores As String = ""

        'Primero obtenemos los errores que pueda haber en los datos
        If strValue Is Nothing Then strValue = String.Empty

        ' Nothing counts as empty. The length check only runs when the empty check passed, so at
        ' most one message comes back. Example: "abcdef" with a maximum of 5 gives the max-length
        ' message.
        If strValue = "" And Not boolAllowDBNull Then
            strErrores = Config.Common.Config.ConfigProperties.ErrorNotAllowNull
            strErrores = strErrores.Replace("#PROPERTY#", strNameproperty)
        End If

        If strErrores = "" Then
            If strValue.Length > intMaxLength Then
                strErrores = Config.Common.Config.ConfigProperties.ErrorMaxLength
                strErrores = strErrores.Replace("#PROPERTY#", strNameproperty)
                strErrores = strErrores.Replace("#MAXLENGTH#", intMaxLength)
            End If
        End If

        Return ErrorOrCustomError(strErrores, strCustomError)
    End Function

    ''' <summary>
    ''' A custom message replaces the generated text only when there is an error. A custom value of
    ''' Nothing or empty keeps the generated text.
    ''' </summary>
    Private Shared Function ErrorOrCustomError(ByVal strErrors As String, Optional ByVal strCustomError As String = "") As String
        If strErrors = "" Then
            Return ""
        Else
            If strCustomError Is Nothing Then
                Return strErrors
            Else
                If strCustomError = "" Then
                    Return strErrors
                Else
                    Return strCustomError
                End If
            End If
        End If

    End Function

    ''' <summary>
    ''' Byte bounds are widened to Double. A minimum of 0 and a maximum of 0 means no range is
    ''' defined, so any value passes.
    ''' </summary>
    Public Shared Function DataValidationByte(ByVal strNameProperty As String, ByVal bytValue As Byte, _
                             ByVal bytMinValue As Byte, ByVal bytMaxValue As Byte, Optional ByVal strCustomError As String = "") As String
        Dim strErrores As String = "" 'Este se utilizará para retornar los errores

        'Primero obtenemos los errores que pueda haber en los datos
        'Obtenemos los errores producidos en el MaxMin si hay definido
        If ControlMaxMinValue(bytMinValue, bytMaxValue) Then
            strErrores = ValidatedMaxMinValue(strNameProperty, bytValue, bytMinValue, bytMaxValue)
        End If

        'Y después devolvemos los errores o el customerror
        Return ErrorOrCustomError(strErrores, strCustomError)

    End Function

    ''' <summary>
    ''' True only when max is strictly greater than min. Equal or inverted bounds switch range
    ''' checking off.
    ''' </summary>
    Private Shared Function ControlMaxMinValue(ByVal dblMinValue As Double, ByVal dblMaxValue As Double) As Boolean
        Return (dblMaxValue <> dblMinValue) And (dblMaxValue > dblMinValue)
    End Function

    ''' <summary>
    ''' Both checks can fire if the bounds are inverted. The min message is appended after two
    ''' spaces, and the placeholders are replaced across the whole combined text.
    ''' </summary>
    Private Shared Function ValidatedMaxMinValue(ByVal strNameProperty As String, ByVal dblValue As Double, _
                                ByVal dblMinValue As Double, ByVal dblMaxValue As Double) As String
        Dim strErrores As String = ""

        If dblValue > dblMaxValue Then
            strErrores = Config.Common.Config.ConfigProperties.ErrorNumericMaxValue
            strErrores = strErrores.Replace("#PROPERTY#", strNameProperty)
            strErrores = strErrores.Replace("#MAXVALUE#", dblMaxValue)
        End If

        If dblValue < dblMinValue Then
            strErrores += "  " & Config.Common.Config.ConfigProperties.ErrorNumericMinValue
            strErrores = strErrores.Replace("#PROPERTY#", strNameProperty)
            strErrores = strErrores.Replace("#MINVALUE#", dblMinValue)
        End If

        Return strErrores

    End Function

    ''' <summary>
    ''' Returns early with no message when no range is defined, so strCustomError is never used in
    ''' that case.
    ''' </summary>
    Public Shared Function DataValidationInteger(ByVal strNameProperty As String, ByVal intValue As Integer, _
                             ByVal intMinValue As Integer, ByVal intMaxValue As Integer, Optional ByVal strCustomError As String = "") As String

        'Primero obtenemos los errores que pueda haber en los datos
        If Not ControlMaxMinValue(intMinValue, intMaxValue) Then Return ""

        Return ErrorOrCustomError(ValidatedMaxMinValue(strNameProperty, intValue, intMinValue, intMaxValue), _
                                  strCustomError)
    End Function

    ''' <summary>
    ''' Runs the precision and scale checks first, then the range check. Messages are joined with
    ''' line breaks. Precision and scale of 0 and 0 switch off the digit checks.
    ''' </summary>
    Public Shared Function DataValidationDouble(ByVal strNameProperty As String, ByVal dblValue As Double, _
                           ByVal intNumericPrecision As Integer, ByVal intNumericScale As Integer, _
                           ByVal dblMinValue As Double, ByVal dblMaxValue As Double, Optional ByVal strCustomError As String = "") As String

        Dim strErrores As String = "" 'Este se utilizará para retornar los errores

        'Primero obtenemos los errores que pueda haber en los datos
        'Obtenemos los errores producidos en el control de precisión si hay definido
        If ControlPrecision(intNumericPrecision, intNumericScale) Then
            ' Example: precision 5 with scale 2 leaves 3 integer digits.
            strErrores = VerParteEntera(strNameProperty, dblValue, intNumericPrecision - intNumericScale)
            ' Obtenemos los errores producidos en el control de escala si hay definido
            Dim strDecimales As String = VerDecimales(strNameProperty, dblValue, intNumericScale)
            If strErrores = "" Then
                strErrores = strDecimales
            ElseIf strDecimales <> "" Then
                strErrores += vbNewLine & strDecimales
            End If
        End If

        'Obtenemos los errores producidos en el MaxMin si hay definido
        If ControlMaxMinValue(dblMinValue, dblMaxValue) Then
            Dim strRango As String = ValidatedMaxMinValue(strNameProperty, dblValue, dblMinValue, dblMaxValue)
            If strErrores = "" Then
                strErrores = strRango
            ElseIf strRango <> "" Then
                strErrores += vbNewLine & strRango
            End If
        End If

        'Y después devolvemos los errores o el customerror
        Return ErrorOrCustomError(strErrores, strCustomError)

    End Function

    Private Shared Function ControlPrecision(ByVal intNumericPrecision As Integer, _
              ByVal intNumericScale As Integer) As Boolean

        ' Only the pair (0, 0) disables the digit checks. Any other pair enables them.
        If (intNumericPrecision - intNumericScale) = 0 And (intNumericScale = 0) Then 'Sin valores, ambos a 0
            Return False
        Else
            Return True
        End If

    End Function

    Private Shared Function VerParteEntera(ByVal strNameProperty As String, ByVal Value As Double, _
                              ByVal intParteEntera As Integer) As String

        ' Scale above precision leaves no integer-part limit. With 0 integer digits the limit is
        ' 10^0 = 1, so only values below one pass.
        If intParteEntera < 0 Then
            Return ""
        End If

        ' Example: with 3 integer digits the limit is 10^3 = 1000. So 999.99 passes, and 1000 or
        ' -1000 fails.
        If Math.Abs(Value) >= (10 ^ intParteEntera) Then
            Dim strErrores As String = Config.Common.Config.ConfigProperties.ErrorNumericPrecision
            strErrores = strErrores.Replace("#PROPERTY#", strNameProperty)
            strErrores = strErrores.Replace("#NUMPRECISION#", intParteEntera)
            Return strErrores
        End If

        Return ""

    End Function

    ''' <summary>
    ''' Counts decimals in the Double's text, using the current culture's separator.
    ''' </summary>
    Private Shared Function VerDecimales(ByVal strNameProperty As String, ByVal Value As Double, _
                           ByVal intParteDecimal As Integer) As String

        Dim intPosPointDecimal As Integer
        Dim strValue As String
        'Pasamos el valor a string
        ' Fixed-point text, so a small value such as 1E-05 shows its decimals.
        strValue = Value.ToString("0." & New String("#"c, 38))

        If intParteDecimal > 0 Then
            'Buscamos la posición del separador decimal
            intPosPointDecimal = InStr(strValue, System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator)

            ' InStr is 1-based. Example: "12.345" puts the separator at position 3, and 6 - 3 = 3
            ' decimals, which fails a scale of 2.
            If intPosPointDecimal = 0 Then 'No tiene puntos, es un numero entero. No existe parte decimal
                Return ""
            Else
                'Hay punto y hay que comprobar la escala en cuanto a decimales
                If strValue.Length - intPosPointDecimal > intParteDecimal Then 'Comprobamos la parte decimal
                    Dim strErrores As String = Config.Common.Config.ConfigProperties.ErrorNumericScale
                    strErrores = strErrores.Replace("#PROPERTY#", strNameProperty)
                    strErrores = strErrores.Replace("#NUMSCALE#", intParteDecimal)

                    Return strErrores
                Else 'Es menor el tamaño decimal que el de la propiedad sin error
                    Return ""
                End If
            End If

        Else  'No hay decimales en la propiedad
            Return ""
        End If

    End Function

    Public Shared Function DataValidationDecimal(ByVal strNameProperty As String, ByVal decValue As Decimal, _
                            ByVal intNumericPrecision As Integer, ByVal intNumericScale As Integer, _
                            ByVal decMinValue As Decimal, ByVal decMaxValue As Decimal, Optional ByVal strCustomError As String = "") As String

        ' The checks run on the Double conversion of the Decimal. Digit counts come from the
        ' Double's text.
        Return DataValidationDouble(strNameProperty, CDbl(decValue), intNumericPrecision, intNumericScale, CDbl(decMinValue), _
                                     CDbl(decMaxValue), strCustomError)

    End Function

    Public Shared Function DataValidationDate(ByVal strNameproperty As String, ByVal dtValue As Date, _
                         ByVal boolAllowDBNull As Boolean, Optional ByVal strCustomError As String = "") As String

        Dim strErrores As String = ""
        ' Config.Common.Config.DateNull is the date that stands for null, matching SetValueDate
        ' and GetValueDate.
        If dtValue = Config.Common.Config.DateNull And Not boolAllowDBNull Then
            strErrores = Config.Common.Config.ConfigProperties.ErrorNotAllowNull
            strErrores = strErrores.Replace("#PROPERTY#", strNameproperty)
        End If

        Return ErrorOrCustomError(strErrores, strCustomError)

    End Function

    Public Shared Function DataValidationImage(ByVal strNameproperty As String, ByVal imgValue As System.Drawing.Image, _
                         ByVal boolAllowDBNull As Boolean, Optional ByVal strCustomError As String = "") As String

        Dim strErrores As String = ""
        If imgValue Is Nothing And Not boolAllowDBNull Then
            strErrores = Config.Common.Config.ConfigProperties.ErrorNotAllowNull
            strErrores = strErrores.Replace("#PROPERTY#", strNameproperty)
        End If

        Return ErrorOrCustomError(strErrores, strCustomError)

    End Function

    Public Shared Function DataValidationFK(ByVal strNameproperty As String, ByVal objValue As BradeRen.cBaseFD, _
                    ByVal boolAllowDBNull As Boolean, Optional ByVal strCustomError As String = "") As String

        Dim strErrores As String = ""
        If objValue Is Nothing And Not boolAllowDBNull Then
            strErrores = Config.Common.Config.ConfigProperties.ErrorNotAllowNull
            strErrores = strErrores.Replace("#PROPERTY#", strNameproperty)
        End If

        Return ErrorOrCustomError(strErrores, strCustomError)

    End Function
End Class

''' <summary>
''' Converts between database field values and typed properties. DBNull becomes a default value when
''' reading, and the default becomes DBNull again when writing.
''' </summary>
Public Class PopertyValueBD

    Public Shared Function SetValueBoolean(ByVal boolValue As Object) As Boolean
        ' Nothing converted to Boolean is False, so a null reads the same as a stored False.
        If boolValue Is DBNull.Value Then
            Return Nothing
        Else
            Return CBool(boolValue)
        End If
    End Function

    ''' <summary>
    ''' A null FK reads as -1. GetValueFK turns any negative value back into DBNull, while 0 is kept
    ''' as a real key.
    ''' </summary>
    Public Shared Function SetValueFK(ByVal IDValue As Object) As Integer
        'Si el valor es nulo retornamos -1
        If IDValue Is DBNull.Value Then Return -1

        'Si el valor de la Pk no es nulo retornamos su valor
        Return CInt(IDValue)
    End Function

        ''' <summary>
        ''' Trims on read. A null reads as an empty string, the same as a stored blank.
        ''' </summary>
        Public Shared Function SetValueString(ByVal strValue As Object) As String
            'Ponemos el valor. Asignamos una cadena vacía si el valor es nulo en la 
            'base de datos
            If strValue Is DBNull.Value Then
                Return String.Empty
            Else
                Return CStr(strValue).Trim
            End If
        End Function

        Public Shared Function SetValueDate(ByVal dtValue As Object) As Date
            If dtValue Is DBNull.Value Then
                Return Config.Common.Config.DateNull
            Else
                Return CDate(dtValue)
            End If
        End Function

        ''' <summary>
        ''' A null reads as 0, the same as a stored 0. SetValueInteger, SetValueByte and
        ''' SetValueDecimal behave the same way.
        ''' </summary>
        Public Shared Function SetValueDouble(ByVal dblValue As Object) As Double
            If dblValue Is DBNull.Value Then
                Return 0
            Else
                Return CDbl(dblValue)
            End If
        End Function

        Public Shared Function SetValueInteger(ByVal intValue As Object) As Integer
            If intValue Is DBNull.Value Then
                Return 0
            Else
                Return CInt(intValue)
            End If
        End Function

        Public Shared Function SetValueByte(ByVal bytValue As Object) As Byte
            If bytValue Is DBNull.Value Then
                Return 0
            Else
                Return CByte(bytValue)
            End If
        End Function

        Public Shared Function SetValueDecimal(ByVal decValue As Object) As Decimal
            If decValue Is DBNull.Value Then
                Return 0
            Else
                Return CDec(decValue)
            End If
        End Function

    Public Shared Function SetValueImage(ByVal arrByte As Object) As System.Drawing.Image
        Dim imgImage As System.Drawing.Image

        ' Any failure, such as a wrong type or unreadable image data, yields Nothing instead of an
        ' exception. The stream is left open because GDI+ reads from it for as long as the image
        ' is used.
        Try
            If arrByte Is DBNull.Value Then
                imgImage = Nothing
            Else
                imgImage = System.Drawing.Image.FromStream(New System.IO.MemoryStream(CType(arrByte, Byte()), False))
            End If
        Catch ex As Exception
            imgImage = Nothing
        End Try

        Return imgImage

    End Function

    Public Shared Function GetValueFK(ByVal intIDValue As Integer) As Object
        'Ponemos el valor. Asignamos el valor Null si el valor es nulo en la 
        'base de datos para los campos FK
        If intIDValue > -1 Then
            Return intIDValue
        Else
            Return DBNull.Value
        End If
    End Function

        Public Shared Function GetValueString(ByVal strValue As String) As Object
            ' Values that are blank after trimming are written as DBNull, so whitespace-only text
            ' is stored as null.
            If strValue Is Nothing Then Return DBNull.Value
            'Ponemos el valor. Asignamos el valor Null si el valor es nulo en la 
            'base de datos.
            strValue = strValue.Trim
            If strValue = String.Empty Then
                Return DBNull.Value
            Else
                Return strValue
            End If
        End Function

        Public Shared Function GetValueDate(ByVal dtValue As Date) As Object
            'Ponemos el valor. Asignamos el valor Null si el valor es nulo
            'en la base de datos.
            If dtValue = Config.Common.Config.DateNull Then
                Return DBNull.Value
            Else
                Return dtValue
            End If

        End Function

    Public Shared Function GetValueImage(ByVal imgValue As System.Drawing.Image) As Object
        ' Nothing is not written as DBNull. It is written as the bytes of the "NULLimg" resource,
        ' so reading the field back gives that image rather than Nothing.
        If imgValue Is Nothing Then
            'Retornamos la imagen en blanco
            Return ValueImage(Config.Common.Config.Recursos.Image("NULLimg"))
        Else
            Return ValueImage(imgValue)
        End If
    End Function

    Private Shared Function ValueImage(ByVal imgValue As System.Drawing.Image) As Byte()
        If imgValue Is Nothing Then
            Return Nothing  'Y si no hay imagen no se la asignamos
        Else
            ' Saves in the image's own RawFormat, so the stored bytes keep the original encoding.
            ' An image made in memory has no encoder for its format and is saved as PNG.
            Dim streamImage As New System.IO.MemoryStream
            'Guardamos la imagen
            If imgValue.RawFormat.Equals(System.Drawing.Imaging.ImageFormat.MemoryBmp) Then
                imgValue.Save(streamImage, System.Drawing.Imaging.ImageFormat.Png)
            Else
                imgValue.Save(streamImage, imgValue.RawFormat)
            End If
            'la asignamos a un array de bytes para poder guardar la imagen
            Return streamImage.ToArray()

        End If
    End Function
End Class
End Namespace
