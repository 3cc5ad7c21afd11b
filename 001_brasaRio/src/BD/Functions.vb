Option Explicit On
Option Strict On

Imports System.Data.SqlDbType

Namespace BD
	Friend Module Functions
		''' <summary>
		''' Maps a numeric column type code to SqlDbType. Unlisted codes fall back to NVarChar,
		''' never failing. Codes 128, 204 and 205 all give VarBinary, so the mapping cannot be
		''' reversed.
		''' </summary>
		Public Function FindSQLDbType(ByVal intSQL As Integer) As SqlDbType
			Select Case intSQL
				Case 20 : Return BigInt
				Case 128 : Return SqlDbType.VarBinary
				Case 11 : Return SqlDbType.Bit
				Case 129 : Return SqlDbType.Char
				Case 6 : Return SqlDbType.Money
				Case 135 : Return SqlDbType.DateTime
				Case 5 : Return SqlDbType.Float
				Case 72 : Return SqlDbType.UniqueIdentifier
				Case 3 : Return SqlDbType.Int
				Case 205 : Return SqlDbType.VarBinary
				Case 201 : Return SqlDbType.VarChar
				Case 203 : Return SqlDbType.NText
				Case 131 : Return SqlDbType.Decimal
				Case 4 : Return SqlDbType.Real
				Case 2 : Return SqlDbType.SmallInt
				Case 17 : Return SqlDbType.TinyInt
				Case 204 : Return SqlDbType.VarBinary
				Case 200 : Return SqlDbType.VarChar
				Case 12 : Return SqlDbType.Variant
				Case 202 : Return SqlDbType.NVarChar
				Case 130 : Return SqlDbType.NChar
				Case Else : Return SqlDbType.NVarChar
			End Select
		End Function
	End Module
End Namespace
