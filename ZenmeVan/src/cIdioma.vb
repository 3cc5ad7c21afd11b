' Maps one row of the IDIOMA table to an object with two text properties and builds the database
' commands the inherited base class uses to load, insert, update and list such rows.
' LoadDataProperties fills the backing fields from a fetched row, and the insert and update
' builders read those same fields back into parameters. Each command builder branches on
' Nucleo.TypeProvaiderBD: a stored-procedure call for SQL, a parameterized text statement for
' OleDb, and Nothing for any other provider. Insert and update commands use the configured shared
' connection and the transaction returned by GetTransaction. Open and NewInstance create a blank
' instance and load it by identifier through OpenData.
Imports brasaRio.BradeRen
Imports brasaRio.BradeRen.EventsFD
Imports brasaRio.Properties
Imports brasaRio.Data


Public Class cIdioma
    Inherits cBaseFD.cMasterFD

#Region "DECLARACION DE EVENTOS"
    ''' <summary>
    ''' Both events are raised only from the property setters, and only when the value differs;
    ''' loading from a row writes the fields directly and raises neither.
    ''' </summary>
    Public Event IdiomaChanged As dPropertyChanged
    Public Event CulturaChanged As dPropertyChanged
#End Region

#Region "DECLARACION DE VARIABLES"
    ''' <summary>
    ''' Backing fields written either by the validating setters or, unvalidated, by
    ''' LoadDataProperties.
    ''' </summary>
    Private p_strIdioma As String
    Private p_strCultura As String
#End Region

#Region "DECLARACION DE PROPIEDADES"

    Public Property Idioma() As String
        Get
            Return p_strIdioma
        End Get
        Set(ByVal Value As String)
            ' VB string inequality treats Nothing and "" as equal, so assigning "" to an unset
            ' property neither stores nor raises anything.
            If p_strIdioma <> Value Then
                ' The field receives whatever ValidateString returns, not Value itself; the event
                ' fires after the assignment so handlers read the new value.
                p_strIdioma = ValidateString("Idioma", Value, False, 50, "")
                RaiseEvent IdiomaChanged(Me, ArgumentPropertyChanged)
            End If
        End Set
    End Property
    Public Property Cultura() As String
        Get
            Return p_strCultura
        End Get
        Set(ByVal Value As String)
            If p_strCultura <> Value Then
                p_strCultura = ValidateString("Cultura", Value, False, 5, "")
                RaiseEvent CulturaChanged(Me, ArgumentPropertyChanged)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Serves both as the stored procedure prefix on SQL and as the bracketed table name in OleDb
    ''' statements.
    ''' </summary>
    Public Overrides ReadOnly Property NameTable() As String
        Get
            Return "IDIOMA"
        End Get
    End Property

    Protected Overrides Sub LoadDataProperties(ByVal drData As DataRow)
        ' Columns are read by name, so a row lacking "Idioma" or "Cultura" makes the DataRow
        ' indexer throw.
        Me.p_strIdioma = PopertyValueBD.SetValueString(drData("Idioma"))
        Me.p_strCultura = PopertyValueBD.SetValueString(drData("Cultura"))
    End Sub

    Protected Overrides Function InsertSqlCommand() As IDbCommand
        Select Case Nucleo.TypeProvaiderBD
            Case Nucleo.enumTypeProvaiderBD.SQL
                Dim sqlcmDC As SqlClient.SqlCommand
                Dim sqlParam As SqlClient.SqlParameter

                ' For this class the procedure called is "IDIOMA_SPI", enlisted in the current
                ' transaction so it commits or rolls back with other work.
                sqlcmDC = New SqlClient.SqlCommand(NameTable + "_SPI", CType(brasaRio.Config.Common.Config.ConnectionBD, SqlClient.SqlConnection))
                sqlcmDC.CommandType = CommandType.StoredProcedure
                sqlcmDC.Transaction = CType(Me.GetTransaction, SqlClient.SqlTransaction)

                ' Output parameter with no value; after execution its Value holds whatever the
                ' procedure assigns.
                sqlParam = New SqlClient.SqlParameter
                sqlParam.ParameterName = "@IDNew"
                sqlParam.SqlDbType = SqlDbType.Int
                sqlParam.Direction = ParameterDirection.Output
                sqlcmDC.Parameters.Add(sqlParam)

                sqlParam = sqlcmDC.Parameters.Add("@Idioma", SqlDbType.VarChar)
                sqlParam.Value = PopertyValueBD.GetValueString(p_strIdioma)
                sqlParam = sqlcmDC.Parameters.Add("@Cultura", SqlDbType.VarChar)
                sqlParam.Value = PopertyValueBD.GetValueString(p_strCultura)

                Return sqlcmDC

            Case Nucleo.enumTypeProvaiderBD.OleDb
                Dim oleDBcmDC As OleDb.OleDbCommand
                Dim oleDBParam As OleDb.OleDbParameter


                ' OleDb binds "?" markers by position, so the Add order below must stay Idioma
                ' then Cultura; the parameter names are not matched.
                oleDBcmDC = New OleDb.OleDbCommand("INSERT INTO [" + NameTable + "] ([Idioma], [Cultura]) VALUES(?, ?)", CType(brasaRio.Config.Common.Config.ConnectionBD, OleDb.OleDbConnection))
                oleDBcmDC.CommandType = CommandType.Text
                oleDBcmDC.Transaction = CType(Me.GetTransaction, OleDb.OleDbTransaction)

                oleDBParam = oleDBcmDC.Parameters.Add("@Idioma", OleDb.OleDbType.VarChar)
                oleDBParam.Value = PopertyValueBD.GetValueString(p_strIdioma)

                oleDBParam = oleDBcmDC.Parameters.Add("@Cultura", OleDb.OleDbType.VarChar)
                oleDBParam.Value = PopertyValueBD.GetValueString(p_strCultura)

                Return oleDBcmDC

            Case Else
                ' Any other provider yields no command for the caller to execute.
                Return Nothing

        End Select

    End Function

    Protected Overrides Function UpdateSqlCommand() As IDbCommand

        Select Case Nucleo.TypeProvaiderBD
            Case Nucleo.enumTypeProvaiderBD.SQL
                Dim sqlcmDC As SqlClient.SqlCommand
                Dim sqlParam As SqlClient.SqlParameter

                sqlcmDC = New SqlClient.SqlCommand(NameTable + "_SPU", CType(brasaRio.Config.Common.Config.ConnectionBD, SqlClient.SqlConnection))
                sqlcmDC.CommandType = CommandType.StoredProcedure
                sqlcmDC.Transaction = CType(Me.GetTransaction, SqlClient.SqlTransaction)

                ' Identifies the row to change; taken from the inherited Identifier.
                sqlParam = sqlcmDC.Parameters.Add("@Identifier", SqlDbType.Int)
                sqlParam.Value = Me.Identifier

                sqlParam = sqlcmDC.Parameters.Add("@Idioma", SqlDbType.VarChar)
                sqlParam.Value = PopertyValueBD.GetValueString(p_strIdioma)
                sqlParam = sqlcmDC.Parameters.Add("@Cultura", SqlDbType.VarChar)
                sqlParam.Value = PopertyValueBD.GetValueString(p_strCultura)

                Return sqlcmDC

            Case Nucleo.enumTypeProvaiderBD.OleDb
                Dim oleDBcmDC As OleDb.OleDbCommand
                Dim oleDBParam As OleDb.OleDbParameter


                ' Here the identifier is concatenated into the text, so only the two "?" markers
                ' are bound; Identifier 7 gives "... WHERE Identifier = 7".
                oleDBcmDC = New OleDb.OleDbCommand("UPDATE [" + NameTable + "] SET [Idioma] = ?, [Cultura] = ? WHERE Identifier = " & Identifier, CType(brasaRio.Config.Common.Config.ConnectionBD, OleDb.OleDbConnection))
                oleDBcmDC.CommandType = CommandType.Text
                oleDBcmDC.Transaction = CType(Me.GetTransaction, OleDb.OleDbTransaction)

                oleDBParam = oleDBcmDC.Parameters.Add("@Idioma", OleDb.OleDbType.VarChar)
                oleDBParam.Value = PopertyValueBD.GetValueString(p_strIdioma)

                oleDBParam = oleDBcmDC.Parameters.Add("@Cultura", OleDb.OleDbType.VarChar)
                oleDBParam.Value = PopertyValueBD.GetValueString(p_strCultura)

                Return oleDBcmDC

            Case Else
                Return Nothing

        End Select

    End Function

    ''' <summary>
    ''' Shared, so it needs no instance; it selects all columns of IDIOMA_VF with no filter and
    ''' assigns no transaction.
    ''' </summary>
    Public Shared Function FindSqlCommand() As IDbCommand

        Select Case Nucleo.TypeProvaiderBD
            Case Nucleo.enumTypeProvaiderBD.SQL

                Dim strSqlSelect As String

                strSqlSelect = "IDIOMA_VF"

                Return New SqlClient.SqlCommand("SELECT  * FROM " + strSqlSelect, CType(brasaRio.Config.Common.Config.ConnectionBD, SqlClient.SqlConnection))

            Case Nucleo.enumTypeProvaiderBD.OleDb

                Dim strSqlSelect As String

                strSqlSelect = "IDIOMA_VF"

                Return New OleDb.OleDbCommand("SELECT  * FROM " + strSqlSelect, CType(brasaRio.Config.Common.Config.ConnectionBD, OleDb.OleDbConnection))

            Case Else
                Return Nothing

        End Select

    End Function


#End Region

#Region "DECLARACION DE METODOS"
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Loads through a throwaway instance; CType throws if OpenData returns an object that is not a
    ''' cIdioma.
    ''' </summary>
    Public Overloads Shared Function Open(ByVal Identifier As Integer) As cIdioma
        Dim objIdioma As New cIdioma
        Return CType(objIdioma.OpenData(Identifier), cIdioma)
    End Function

    ''' <summary>
    ''' Rejects Nothing with ArgumentNullException and any source that is not a cIdioma with
    ''' InvalidCastException.
    ''' </summary>
    Public Overrides Sub Clone(ByVal objSource As brasaRio.BradeRen.cBaseFD)
        If objSource Is Nothing Then
            Throw New ArgumentNullException("objSource")
        End If

        If TypeOf objSource Is cIdioma Then
            Dim objSourceIdioma As cIdioma

            objSourceIdioma = CType(objSource, cIdioma)

        Else
            Throw New InvalidCastException()

        End If

    End Sub

    ''' <summary>
    ''' Exposes Open through the base-type signature so callers that only know cMasterFD can load by
    ''' identifier.
    ''' </summary>
    Public Overloads Shared Function NewInstance(ByVal Identifier As Integer) As brasaRio.BradeRen.cBaseFD.cMasterFD
        Return cIdioma.Open(Identifier)
    End Function

    ''' <summary>
    ''' Returns the language text, so display controls bound to these objects show Idioma; it is
    ''' Nothing when unset.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.Idioma
    End Function
#End Region


End Class
