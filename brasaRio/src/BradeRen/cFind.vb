' Loads the rows of a given select command into a table and shows them in a modal find dialog,
' then returns the identifier chosen there. Find builds a new table and fills it with the SQL or
' OleDb adapter that matches the configured connection type. It then passes the table to the
' dialog and keeps the dialog's IdentifierSelect after the dialog closes.
Option Strict Off
Option Explicit On

Imports System
Imports System.Data

Namespace BradeRen

	Friend Class cFind

		Private p_intIdentifierSelect As Integer
		Private p_sqlcmdCommand As IDbCommand
		Private p_intPasos As Integer
		Private p_dtDatos As DataTable

		Public ReadOnly Property IdentifierSelect() As Integer
			Get
				Return Me.p_intIdentifierSelect
			End Get
		End Property
		Public ReadOnly Property Datos() As DataTable
			Get 
				Return Me.p_dtDatos
			End Get
		End Property
		Public ReadOnly Property SelectCommand() As IDbCommand
			Get
				Return Me.p_sqlcmdCommand
			End Get
		End Property
		Public ReadOnly Property Pasos() As Integer
			Get
				Return Me.p_intPasos
			End Get
		End Property

#Region "Find"
		Public Function Find() As Integer
			' A new table on every call, so repeated Find calls never mix rows from an earlier
			' search.
			Me.p_dtDatos = New DataTable
			Dim frmFind As New brasaRio.BradeRen.FormFD.formFind

			With frmFind
				.Text = Config.Common.Config.ConfigMessages.TitleFindForm
				If Me.Pasos = 0 Then
					CargarDatos()
				Else
					CargarDatosAsincrono()
				End If
				.Data = Me.Datos
				.ShowDialog()

				' The selection is copied out before the dialog is disposed.
				Me.p_intIdentifierSelect = .IdentifierSelect
				.Dispose()
			End With
			Return Me.p_intIdentifierSelect
		End Function

		Private Sub CargarDatos()

			' The command is cast to the command class of the configured connection, so an OleDb
			' command under a SQL configuration, or the reverse, fails the cast.
			Select Case Config.Common.Config.TypeConnection
				Case Config.cConfig.enumTypeConnection.TypeOleDbConnection
					Dim adaSource As New System.Data.OleDb.OleDbDataAdapter(CType(Me.SelectCommand, System.Data.OleDb.OleDbCommand))
					Dim dtSchema As New DataTable
					' FillSchema reads only the column layout of the result. The columns of Datos
					' are built from that layout before Fill loads the rows.
					adaSource.FillSchema(dtSchema, SchemaType.Mapped)
					CrearSchemaDatosDataColumn(dtSchema)
					adaSource.Fill(Me.Datos)

				Case Config.cConfig.enumTypeConnection.TypeSQLConnection
					Dim adaSource As New System.Data.SqlClient.SqlDataAdapter(CType(Me.SelectCommand, System.Data.SqlClient.SqlCommand))
					Dim dtSchema As New DataTable
					adaSource.FillSchema(dtSchema, SchemaType.Mapped)
					CrearSchemaDatosDataColumn(dtSchema)
					adaSource.Fill(Me.Datos)

			End Select
		End Sub

		Private Sub CargarDatosAsincrono()
		End Sub

		''' <summary>
		''' Copies column names from the schema table into Datos. Adding a column by name alone
		''' gives it the default String type, so Datos holds text columns whatever the source types
		''' are.
		''' </summary>
		Private Sub CrearSchemaDatosDataColumn(ByRef dtSchema As DataTable)
			Dim dtColumn As DataColumn

			For Each dtColumn In dtSchema.Columns
				' Columns whose type is a byte array are not added.
				If Not dtColumn.DataType.Equals(GetType(Byte())) Then
					Me.Datos.Columns.Add(dtColumn.ColumnName)
				End If
			Next
		End Sub

		Private Sub CrearSchemaDatosDataRow(ByRef dtSchema As DataTable)
			Dim drFuente As DataRow

			For Each drFuente In dtSchema.Rows
				Me.Datos.Columns.Add(drFuente(0))
			Next
		End Sub

#End Region

		Public Sub New(ByVal sqlcmdCommand As IDbCommand)
			Me.p_sqlcmdCommand = sqlcmdCommand
		End Sub
	End Class
End Namespace
