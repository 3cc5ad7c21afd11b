' Stand-in for SQL Server over MariaDB: TDS data types (TYPE_INFO) and values, read and written.
Imports System.Numerics

' One column, parameter or return value: its TDS type, name and value.
Class TdsType
    Public Type As Byte, Len As Integer, Prec As Byte, Scale As Byte, Coll As Byte()
    Public Name As String, Nullable As Boolean = True, Output As Boolean, Value As Object

    ' Bytes of the length prefix: 0 (fixed length), 1 (BYTELEN), 2 (USHORTLEN) or 4 (LONGLEN).
    Function LenSize() As Integer
        Select Case Type
            Case &H30, &H32, &H34, &H38, &H3D, &H3E, &H7F : Return 0
            Case &HA5, &HA7, &HAD, &HAF, &HE7, &HEF : Return 2
            Case &H22, &H23, &H63 : Return 4
            Case Else : Return 1
        End Select
    End Function

    ' The nullable type of a fixed-length one (sent for NOT NULL columns, as SqlClient expects).
    Function Base() As Byte
        Select Case Type
            Case &H30, &H34, &H38, &H7F : Return &H26
            Case &H32 : Return &H68
            Case &H3D : Return &H6F
            Case &H3E : Return &H6D
            Case Else : Return Type
        End Select
    End Function

    Function Plp() As Boolean
        Return LenSize() = 2 AndAlso Len = &HFFFF
    End Function

    Function IsUnicode() As Boolean
        Return Type = &HE7 OrElse Type = &HEF OrElse Type = &H63
    End Function

    Function IsText() As Boolean
        Return IsUnicode() OrElse Type = &HA7 OrElse Type = &HAF OrElse Type = &H23
    End Function
End Class

Module Tds
    ' SQL_Latin1_General_CP1_CI_AS (code page 1252), the server's default collation.
    Public ReadOnly Collation As Byte() = {&H9, &H4, &HD0, &H0, &H34}
    Private ReadOnly Ansi As Encoding = Encoding.GetEncoding(1252)
    Private ReadOnly Day0 As New DateTime(1900, 1, 1)

    Function ReadChars(r As BinaryReader, n As Integer) As String
        Return Encoding.Unicode.GetString(r.ReadBytes(n * 2))
    End Function

    Sub WriteB(w As BinaryWriter, s As String)
        w.Write(CByte(s.Length)) : w.Write(Encoding.Unicode.GetBytes(s))
    End Sub

    Sub WriteUs(w As BinaryWriter, s As String)
        w.Write(CUShort(s.Length)) : w.Write(Encoding.Unicode.GetBytes(s))
    End Sub

    Function ReadTypeInfo(r As BinaryReader) As TdsType
        Dim t As New TdsType With {.Type = r.ReadByte()}
        Select Case t.LenSize()
            Case 1
                t.Len = r.ReadByte()
                If t.Type = &H6A OrElse t.Type = &H6C Then t.Prec = r.ReadByte() : t.Scale = r.ReadByte()
            Case 2 : t.Len = r.ReadUInt16()
            Case 4 : t.Len = r.ReadInt32()
        End Select
        If t.IsText() Then t.Coll = r.ReadBytes(5)
        Return t
    End Function

    Sub WriteTypeInfo(w As BinaryWriter, t As TdsType)
        w.Write(t.Type)
        Select Case t.LenSize()
            Case 1
                w.Write(CByte(t.Len))
                If t.Type = &H6A OrElse t.Type = &H6C Then w.Write(t.Prec) : w.Write(t.Scale)
            Case 2 : w.Write(CUShort(t.Len))
            Case 4 : w.Write(t.Len)
        End Select
        If t.IsText() Then w.Write(If(t.Coll, Collation))
    End Sub

    Function ReadValue(r As BinaryReader, t As TdsType) As Object
        Dim data As Byte()
        If t.Plp() Then
            If r.ReadUInt64() = UInt64.MaxValue Then Return DBNull.Value
            Dim ms As New MemoryStream
            Do
                Dim n = r.ReadInt32()
                If n = 0 Then Exit Do
                ms.Write(r.ReadBytes(n), 0, n)
            Loop
            data = ms.ToArray()
        Else
            Dim n As Long
            Select Case t.LenSize()
                Case 1 : n = r.ReadByte() : If n = 0 Then Return DBNull.Value
                Case 2 : n = r.ReadUInt16() : If n = &HFFFF Then Return DBNull.Value
                Case Else : n = r.ReadUInt32() : If n = &HFFFFFFFFL Then Return DBNull.Value
            End Select
            data = r.ReadBytes(CInt(n))
        End If
        Select Case t.Type
            Case &H26
                Select Case data.Length
                    Case 1 : Return data(0)
                    Case 2 : Return BitConverter.ToInt16(data, 0)
                    Case 4 : Return BitConverter.ToInt32(data, 0)
                    Case Else : Return BitConverter.ToInt64(data, 0)
                End Select
            Case &H68 : Return data(0) <> 0
            Case &H6D : Return If(data.Length = 4, CDbl(BitConverter.ToSingle(data, 0)), BitConverter.ToDouble(data, 0))
            Case &H6E
                If data.Length = 4 Then Return BitConverter.ToInt32(data, 0) / 10000D
                Return ((CLng(BitConverter.ToInt32(data, 0)) << 32) Or BitConverter.ToUInt32(data, 4)) / 10000D
            Case &H6F
                If data.Length = 4 Then Return Day0.AddDays(BitConverter.ToUInt16(data, 0)).AddMinutes(BitConverter.ToUInt16(data, 2))
                Return Day0.AddDays(BitConverter.ToInt32(data, 0)).AddTicks(CLng(Math.Round(BitConverter.ToUInt32(data, 4) * 100000.0 / 3)))
            Case &H6A, &H6C
                Dim mag(data.Length - 1) As Byte
                Array.Copy(data, 1, mag, 0, data.Length - 1)
                Dim d = CType(New BigInteger(mag), Decimal) / Pow10(t.Scale)
                Return If(data(0) = 0, -d, d)
            Case Else
                If t.IsUnicode() Then Return Encoding.Unicode.GetString(data)
                ' Non-Unicode text is decoded as code page 1252 whatever collation ReadTypeInfo
                ' stored in Coll, whereas SQL Server takes the code page from the collation;
                ' WriteValue encodes such text the same way.
                If t.IsText() Then Return Ansi.GetString(data)
                Return data
        End Select
    End Function

    Sub WriteValue(w As BinaryWriter, t As TdsType, v As Object)
        If v Is Nothing OrElse IsDBNull(v) Then
            If t.Plp() Then
                w.Write(UInt64.MaxValue)
            ElseIf t.LenSize() = 2 Then
                w.Write(UShort.MaxValue)
            ElseIf t.LenSize() = 4 Then
                w.Write(-1)
            ElseIf t.LenSize() = 0 Then
                ' TDS has no null for fixed-length types, so this stub writes Len zero bytes
                ' instead, and the client reads 0, False or 1900-01-01 for such a value.
                w.Write(New Byte(t.Len - 1) {})
            Else
                w.Write(CByte(0))
            End If
            Return
        End If
        Dim data As Byte()
        Select Case t.Base()
            Case &H26
                data = BitConverter.GetBytes(If(TypeOf v Is UInt64, CLng(CULng(v) And Long.MaxValue), Convert.ToInt64(v)))
                Array.Resize(data, t.Len)
            Case &H68 : data = {If(Convert.ToBoolean(v), CByte(1), CByte(0))}
            Case &H6D : data = If(t.Len = 4, BitConverter.GetBytes(Convert.ToSingle(v)), BitConverter.GetBytes(Convert.ToDouble(v)))
            Case &H6E
                Dim m = CLng(Decimal.Round(Convert.ToDecimal(v) * 10000D))
                data = If(t.Len = 4, BitConverter.GetBytes(CInt(m)), BitConverter.GetBytes(CInt(m >> 32)).Concat(BitConverter.GetBytes(CUInt(m And &HFFFFFFFFL))).ToArray())
            Case &H6F
                Dim ts = Convert.ToDateTime(v) - Day0
                Dim days = CInt(Math.Floor(ts.TotalDays))
                Dim rest = ts - TimeSpan.FromDays(days)
                If t.Len = 4 Then
                    data = BitConverter.GetBytes(CUShort(days)).Concat(BitConverter.GetBytes(CUShort(Math.Round(rest.TotalMinutes)))).ToArray()
                Else
                    data = BitConverter.GetBytes(days).Concat(BitConverter.GetBytes(CUInt(Math.Round(rest.Ticks * 3 / 100000.0)))).ToArray()
                End If
            Case &H6A, &H6C
                Dim d = Decimal.Round(Convert.ToDecimal(v), t.Scale)
                Dim mag = New BigInteger(Math.Abs(d) * Pow10(t.Scale)).ToByteArray()
                Array.Resize(mag, t.Len - 1)
                data = {If(d < 0, CByte(0), CByte(1))}.Concat(mag).ToArray()
            Case Else
                If t.IsUnicode() Then
                    data = Encoding.Unicode.GetBytes(Convert.ToString(v))
                ElseIf t.IsText() Then
                    data = Ansi.GetBytes(Convert.ToString(v))
                Else
                    data = CType(v, Byte())
                End If
        End Select
        If t.Plp() Then
            w.Write(CULng(data.Length))
            If data.Length > 0 Then w.Write(data.Length) : w.Write(data)
            w.Write(0)
        ElseIf t.LenSize() = 2 Then
            w.Write(CUShort(data.Length)) : w.Write(data)
        ElseIf t.LenSize() = 4 Then
            w.Write(data.Length) : w.Write(data)
        ElseIf t.LenSize() = 0 Then
            w.Write(data)
        Else
            w.Write(CByte(data.Length)) : w.Write(data)
        End If
    End Sub

    Private Function Pow10(n As Integer) As Decimal
        Return CDec(Math.Pow(10, n))
    End Function

    ' The TDS type a MariaDB result column is sent as.
    Function ColumnType(rd As MySqlDataReader, schema As DataRow, i As Integer) As TdsType
        Dim t As New TdsType With {.Name = rd.GetName(i), .Nullable = Not Equals(schema("AllowDBNull"), False)}
        Dim size = If(IsDBNull(schema("ColumnSize")), 0L, CLng(schema("ColumnSize")))
        Dim ft = If(rd.GetDataTypeName(i) = "BIT" AndAlso size = 1, GetType(Boolean), rd.GetFieldType(i))
        Select Case Type.GetTypeCode(ft)
            Case TypeCode.Boolean : t.Type = &H68 : t.Len = 1
            Case TypeCode.Byte, TypeCode.SByte : t.Type = &H26 : t.Len = 1
            Case TypeCode.Int16 : t.Type = &H26 : t.Len = 2
            Case TypeCode.UInt16, TypeCode.Int32 : t.Type = &H26 : t.Len = 4
            Case TypeCode.UInt32, TypeCode.Int64, TypeCode.UInt64 : t.Type = &H26 : t.Len = 8
            Case TypeCode.Single, TypeCode.Double : t.Type = &H6D : t.Len = 8
            Case TypeCode.DateTime : t.Type = &H6F : t.Len = 8
            Case TypeCode.Decimal
                t.Type = &H6A : t.Len = 17
                t.Prec = CByte(Math.Min(38, Math.Max(1, CInt(schema("NumericPrecision")))))
                t.Scale = CByte(Math.Min(CInt(t.Prec), CInt(schema("NumericScale"))))
            Case Else
                If ft Is GetType(Byte()) Then
                    t.Type = &HA5 : t.Len = If(size > 0 AndAlso size <= 8000, CInt(size), &HFFFF)
                Else
                    t.Type = &HE7 : t.Len = If(size > 0 AndAlso size <= 4000, CInt(size) * 2, &HFFFF)
                End If
        End Select
        If Not t.Nullable Then
            Select Case t.Type
                Case &H26 : t.Type = If(t.Len = 1, CByte(&H30), If(t.Len = 2, CByte(&H34), If(t.Len = 4, CByte(&H38), CByte(&H7F))))
                Case &H68 : t.Type = &H32
                Case &H6D : t.Type = &H3E
                Case &H6F : t.Type = &H3D
            End Select
        End If
        Return t
    End Function
End Module
