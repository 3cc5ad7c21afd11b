Option Explicit On
Option Strict On

Imports System.Data.OleDb

Namespace BD
	''' <summary>
	''' Translates an OLE DB type code, passed as a plain integer, into the matching SQL Server
	''' parameter type through a single stateless lookup.
	''' </summary>
	Friend Module Functions
		''' <summary>
		''' Maps an OleDbType code to SqlDbType. Unlisted codes fall back to NVarChar, never
		''' failing. Binary, VarBinary and LongVarBinary all give VarBinary, so the mapping cannot
		''' be reversed.
		''' </summary>
		Public Function FindSQLDbType(ByVal intSQL As Integer) As SqlDbType
			Select Case intSQL
				Case OleDbType.BigInt : Return SqlDbType.BigInt
				Case OleDbType.Binary : Return SqlDbType.VarBinary
				Case OleDbType.Boolean : Return SqlDbType.Bit
				Case OleDbType.Char : Return SqlDbType.Char
				Case OleDbType.Currency : Return SqlDbType.Money
				' Only DBTimeStamp yields DateTime; OleDbType.Date, DBDate and DBTime are not
				' listed and fall through to NVarChar.
				Case OleDbType.DBTimeStamp : Return SqlDbType.DateTime
				Case OleDbType.Double : Return SqlDbType.Float
				Case OleDbType.Guid : Return SqlDbType.UniqueIdentifier
				Case OleDbType.Integer : Return SqlDbType.Int
				Case OleDbType.LongVarBinary : Return SqlDbType.VarBinary
				Case OleDbType.LongVarChar : Return SqlDbType.VarChar
				Case OleDbType.LongVarWChar : Return SqlDbType.NText
				' Numeric gives Decimal, but OleDbType.Decimal itself is not listed and ends as
				' NVarChar.
				Case OleDbType.Numeric : Return SqlDbType.Decimal
				Case OleDbType.Single : Return SqlDbType.Real
				Case OleDbType.SmallInt : Return SqlDbType.SmallInt
				' Signed OleDbType.TinyInt is not listed, so only the unsigned code reaches
				' TinyInt.
				Case OleDbType.UnsignedTinyInt : Return SqlDbType.TinyInt
				Case OleDbType.VarBinary : Return SqlDbType.VarBinary
				Case OleDbType.VarChar : Return SqlDbType.VarChar
				Case OleDbType.Variant : Return SqlDbType.Variant
				Case OleDbType.VarWChar : Return SqlDbType.NVarChar
				Case OleDbType.WChar : Return SqlDbType.NChar
				' Any integer outside the listed codes, including negative values, lands here.
				Case Else : Return SqlDbType.NVarChar
			End Select
		End Function
	End Module
End Namespace
