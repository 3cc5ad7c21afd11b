' Stores one record of table FORMULARIOENCUESTATIPO with a single Descripcion text. Open creates
' an empty instance and loads it through the base OpenData, which calls LoadDataProperties to copy
' the Descripcion column into the field. Edits go through the Descripcion setter, which raises
' DescripcionChanged. InsertSqlCommand and UpdateSqlCommand then build the write for the
' configured provider: stored procedures named after the table on SQL Server, parameterised text
' on OleDb. FindSqlCommand is shared and reads every row of FORMULARIOENCUESTATIPO_VF. NewInstance
' returns what Open returns, typed as cMasterFD.
Imports brasaRio
Imports brasaRio.BradeRen
Imports brasaRio.Nucleo

Public Class cFormularioEncuestaTipo
    Inherits brasaRio.BradeRen.cBaseFD.cMasterFD

#Region " INSTANCE PRIVATE "
    ''' <summary>
    ''' One fixed value, 1, kept separate from the Descripcion text.
    ''' </summary>
    Public Enum enumIDTipos
        Anonima = 1
    End Enum
#End Region

    Public Event DescripcionChanged As brasaRio.BradeRen.EventsFD.dPropertyChanged
    Private p_strDescripcion As String
    Public Property Descripcion() As String
        Get
            Return p_strDescripcion
        End Get
        Set(ByVal Value As String)
            ' Compares the raw value with the stored one, so assigning the same text again does
            ' nothing and raises no event.
            If p_strDescripcion <> Value Then
                ' The stored text is what ValidateString returns, and DescripcionChanged fires
                ' only after it is stored.
                p_strDescripcion = ValidateString("Descripcion", Value, False, 50, "")
                RaiseEvent DescripcionChanged(Me, Me.ArgumentPropertyChanged)
            End If
        End Set
    End Property

    Public Overrides ReadOnly Property NameTable() As String
        Get
            Return "FORMULARIOENCUESTATIPO"
        End Get
    End Property

    Protected Overrides Sub LoadDataProperties(ByVal drData As DataRow)
        ' Sets the field directly, so loading neither validates nor raises DescripcionChanged.
        p_strDescripcion = brasaRio.Properties.PopertyValueBD.SetValueString(drData("Descripcion"))
    End Sub

    Protected Overrides Function InsertSqlCommand() As IDbCommand
        Select Case TypeProvaiderBD
            Case Nucleo.enumTypeProvaiderBD.SQL
                ' NameTable plus "_SPI" gives the procedure name FORMULARIOENCUESTATIPO_SPI.
                Dim objCommand As New SqlClient.SqlCommand(NameTable & "_SPI", CType(brasaRio.Config.Common.Config.ConnectionBD, SqlClient.SqlConnection))
                objCommand.CommandType = CommandType.StoredProcedure
                objCommand.Transaction = CType(GetTransaction, SqlClient.SqlTransaction)
                Dim par1 As New SqlClient.SqlParameter
                par1.ParameterName = "@IDNew"
                par1.SqlDbType = SqlDbType.Int
                ' Output direction lets the procedure hand back the key of the new row; OleDb has
                ' no equivalent parameter here.
                par1.Direction = ParameterDirection.Output
                objCommand.Parameters.Add(par1)
                Dim par2 As SqlClient.SqlParameter
                par2 = objCommand.Parameters.Add("@Descripcion", SqlDbType.VarChar)
                par2.Value = brasaRio.Properties.PopertyValueBD.GetValueString(p_strDescripcion)
                Return objCommand
            Case Nucleo.enumTypeProvaiderBD.OleDb
                ' The one parameter fills the one "?" by position, since OleDb ignores parameter
                ' names.
                Dim objCommand As New OleDb.OleDbCommand("INSERT INTO [" & NameTable & "] ([Descripcion]) VALUES(?)", CType(brasaRio.Config.Common.Config.ConnectionBD, OleDb.OleDbConnection))
                objCommand.CommandType = CommandType.Text
                objCommand.Transaction = CType(GetTransaction, OleDb.OleDbTransaction)
                Dim par2 As OleDb.OleDbParameter
                par2 = objCommand.Parameters.Add("@Descripcion", OleDb.OleDbType.VarChar)
                par2.Value = brasaRio.Properties.PopertyValueBD.GetValueString(p_strDescripcion)
                Return objCommand
            Case Else
                Return Nothing
        End Select
    End Function

    Protected Overrides Function UpdateSqlCommand() As IDbCommand
        Select Case TypeProvaiderBD
            Case Nucleo.enumTypeProvaiderBD.SQL
                ' The row is chosen by the @Identifier parameter, while the OleDb branch writes
                ' Identifier into the text.
                Dim objCommand As New SqlClient.SqlCommand(NameTable & "_SPU", CType(brasaRio.Config.Common.Config.ConnectionBD, SqlClient.SqlConnection))
                objCommand.CommandType = CommandType.StoredProcedure
                objCommand.Transaction = CType(GetTransaction, SqlClient.SqlTransaction)
                Dim par2 As SqlClient.SqlParameter
                par2 = objCommand.Parameters.Add("@Identifier", SqlDbType.Int)
                par2.Value = Identifier
                par2 = objCommand.Parameters.Add("@Descripcion", SqlDbType.VarChar)
                par2.Value = brasaRio.Properties.PopertyValueBD.GetValueString(p_strDescripcion)
                Return objCommand
            Case Nucleo.enumTypeProvaiderBD.OleDb
                ' For Identifier 3 the text becomes "UPDATE [FORMULARIOENCUESTATIPO] SET
                ' [Descripcion] = ? WHERE Identifier = 3".
                Dim objCommand As New OleDb.OleDbCommand("UPDATE [" & NameTable & "] SET [Descripcion] = ? WHERE Identifier = " & Identifier, CType(brasaRio.Config.Common.Config.ConnectionBD, OleDb.OleDbConnection))
                objCommand.CommandType = CommandType.Text
                objCommand.Transaction = CType(GetTransaction, OleDb.OleDbTransaction)
                Dim par3 As OleDb.OleDbParameter
                par3 = objCommand.Parameters.Add("@Descripcion", OleDb.OleDbType.VarChar)
                par3.Value = brasaRio.Properties.PopertyValueBD.GetValueString(p_strDescripcion)
                Return objCommand
            Case Else
                Return Nothing
        End Select
    End Function

    ''' <summary>
    ''' The name is written out in each branch because a Shared method has no instance NameTable to
    ''' read.
    ''' </summary>
    Public Shared Function FindSqlCommand() As IDbCommand
        Select Case TypeProvaiderBD
            Case Nucleo.enumTypeProvaiderBD.SQL
                Dim strNameSP As String = "FORMULARIOENCUESTATIPO_VF"
                ' Neither command gets a transaction or a command type, so it runs as text outside
                ' any open transaction.
                Return New System.Data.SqlClient.SqlCommand("SELECT  * FROM " & strNameSP, CType(brasaRio.Config.Common.Config.ConnectionBD, SqlClient.SqlConnection))
            Case Nucleo.enumTypeProvaiderBD.OleDb
                Dim strNameSQL As String = "FORMULARIOENCUESTATIPO_VF"
                Return New System.Data.OleDb.OleDbCommand("SELECT  * FROM " & strNameSQL, CType(brasaRio.Config.Common.Config.ConnectionBD, OleDb.OleDbConnection))
            Case Else
                Return Nothing
        End Select
    End Function

    Public Sub New()
        MyBase.New()
    End Sub

    Public Shared Function Open(ByVal Identifier As Integer) As cFormularioEncuestaTipo
        ' A blank instance exists only to call OpenData, whose result is cast back to this class.
        Dim objRow As New cFormularioEncuestaTipo
        Return CType(objRow.OpenData(Identifier), cFormularioEncuestaTipo)
    End Function

    Public Overrides Sub Clone(ByVal objSource As brasaRio.BradeRen.cBaseFD)

        ' Null throws ArgumentNullException, and a source of any other class throws
        ' InvalidCastException.
        If objSource Is Nothing Then Throw New ArgumentNullException("objSource")
        If TypeOf objSource Is cFormularioEncuestaTipo Then
            Dim objSourceFill As cFormularioEncuestaTipo
            objSourceFill = CType(objSource, cFormularioEncuestaTipo)
        Else
            Throw New InvalidCastException
        End If
    End Sub

    ''' <summary>
    ''' Matches the loader shape passed to GetFKBradeRen, as cIdioma.NewInstance is; it loads the
    ''' stored record through Open.
    ''' </summary>
    Public Shared Function NewInstance(ByVal Identifier As Integer) As BradeRen.cBaseFD.cMasterFD

        ' Nothing or an exception from Open passes to the caller unchanged, only widened to
        ' cMasterFD.
        Return Open(Identifier)

    End Function

End Class
