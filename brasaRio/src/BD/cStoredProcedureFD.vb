' Runs one stored procedure through a SqlCommand on the shared configured connection, and joins
' the owning object's transaction when it has one. A caller builds it with an owning cBaseFD and
' sets the procedure name and kind. The caller then adds parameters with AddParameter and calls
' Execute. For the select kind Execute returns a filled DataTable; for every other kind it returns
' Nothing.
Option Explicit On
Option Strict On

Imports System
Imports System.Data
Imports System.Data.SqlClient

Namespace BD
	Friend Class cStoredProcedureFD

		''' <summary>
		''' Chooses how Execute runs the command. Only SPSelect fills and returns a table; insert,
		''' update and delete all go through ExecuteNonQuery.
		''' </summary>
		Public Enum enumTypeSP As Byte
			SPSelect = 1
			SPInsert = 2
			SPUpdate = 3
			SPDelete = 4
		End Enum

#Region "Declarations"
#Region "Attributes"
		Private p_sqlcmdSP As SqlCommand
		Private p_objClassFD As brasaRio.BradeRen.cBaseFD
		Private p_enmTypeSP As enumTypeSP
#End Region

#Region "Properties"
		Public Property TypeSp() As enumTypeSP
			Get
				Return Me.p_enmTypeSP
			End Get
			Set(ByVal Value As enumTypeSP)
				Me.p_enmTypeSP = Value
			End Set
		End Property

		''' <summary>
		''' The name and the parameters are kept on the wrapped command itself, so these properties
		''' read and write it directly.
		''' </summary>
		Public Property NameStoredProcedure() As String
			Get
				Return Me.p_sqlcmdSP.CommandText
			End Get
			Set(ByVal Value As String)
				Me.p_sqlcmdSP.CommandText = Value
			End Set
		End Property

		Public ReadOnly Property Parameters() As SqlParameterCollection
			Get
				Return Me.p_sqlcmdSP.Parameters
			End Get
		End Property

		Public ReadOnly Property Connection() As SqlConnection
			Get
				Return Me.p_sqlcmdSP.Connection
			End Get
		End Property

		''' <summary>
		''' Read through the owner on each call, so it shows the owner's current transaction even
		''' though the command's own transaction was fixed at construction.
		''' </summary>
		Public ReadOnly Property TransactionFD() As cTransactionFD
			Get
				Return Me.ClassFD.TransactionFD
			End Get
		End Property

		Public ReadOnly Property ClassFD() As brasaRio.BradeRen.cBaseFD
			Get
				Return Me.p_objClassFD
			End Get
		End Property
#End Region
#End Region

#Region "Functions and Subs"
		Public Function AddParameter(ByVal strParameterName As String, _
				ByVal value As Object, _
				Optional ByVal enumParameterDirection As ParameterDirection = ParameterDirection.Input) As SqlParameter
			Dim prmParameter As New SqlParameter(strParameterName, value)
			prmParameter.Direction = enumParameterDirection
			Parameters.Add(prmParameter)
			Return prmParameter
		End Function

		Public Function AddParameter(ByVal strParameterName As String, _
				ByVal value As Object, _
				ByVal enumDBType As DbType, _
				Optional ByVal enumParameterDirection As ParameterDirection = ParameterDirection.Input) As SqlParameter
			' Calls the first overload so the direction is applied, then replaces the type
			' inferred from the value with the given DbType.
			Dim prmParameter As SqlParameter = AddParameter(strParameterName, value, enumParameterDirection)
			prmParameter.DbType = enumDBType
			Return prmParameter
		End Function

		Public Function Execute() As DataTable
			' With no procedure name set (empty or Nothing, which VB string equality treats
			' alike), nothing runs and the result is Nothing.
			If NameStoredProcedure = "" Then Return Nothing

			If TypeSp = enumTypeSP.SPSelect Then
				Dim dtResult As New DataTable
				Dim adaSource As New SqlDataAdapter(Me.p_sqlcmdSP)
				' Fill runs the procedure and loads every returned row into a new table whose
				' columns come from the result.
				adaSource.Fill(dtResult)
				Return dtResult
			End If

			' Non-select kinds read no rows. Output parameters can be read afterwards from the
			' SqlParameter objects that AddParameter returned.
			Me.p_sqlcmdSP.ExecuteNonQuery()
			Return Nothing
		End Function

		Private Sub IniCommand(ByRef objClassFD As brasaRio.BradeRen.cBaseFD)
			p_sqlcmdSP = New SqlCommand
			' The connection comes from the global Config, so LoadConfig must have run with a SQL
			' connection string; an OleDb connection fails this cast.
			p_sqlcmdSP.Connection = CType(brasaRio.Config.Common.Config.ConnectionBD, SqlConnection)
			p_sqlcmdSP.CommandType = CommandType.StoredProcedure

			' The transaction is taken once, here. A transaction given to the owner later is not
			' used by this command.
			If Not objClassFD.TransactionFD Is Nothing Then
				p_sqlcmdSP.Transaction = CType(objClassFD.TransactionFD.Transaction, SqlTransaction)
			End If
		End Sub
#End Region

#Region "Constructors and Finalizer"
		Public Sub New(ByRef objClassFD As brasaRio.BradeRen.cBaseFD)
			' IniCommand runs before the owner is stored, which is why it takes the owner as an
			' argument instead of reading ClassFD.
			IniCommand(objClassFD)
			TypeSp = enumTypeSP.SPSelect
			p_objClassFD = objClassFD
		End Sub

		Public Sub New(ByRef objClassFD As brasaRio.BradeRen.cBaseFD, _
				ByVal enmTypeSP As enumTypeSP, _
				ByVal strNameStoredProcedure As String)
			Me.New(objClassFD)

			TypeSp = enmTypeSP
			NameStoredProcedure = strNameStoredProcedure
		End Sub
#End Region

	End Class
End Namespace
