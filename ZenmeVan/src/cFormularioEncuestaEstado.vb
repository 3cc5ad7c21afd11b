' Stores one record of table FORMULARIOENCUESTAESTADO holding a single Estado text. An instance is
' loaded through Open, which calls the base OpenData and lets LoadDataProperties copy the Estado
' column into the field. Changes go through the Estado setter, which raises EstadoChanged.
' InsertSqlCommand and UpdateSqlCommand then build the write for the current provider: named
' stored procedures on SQL Server, parameterised text on OleDb. FindSqlCommand is shared and reads
' every row of FORMULARIOENCUESTAESTADO_VF. NewInstance returns the same object as Open under the
' general cMasterFD type.
Imports brasaRio
Imports brasaRio.BradeRen
Imports brasaRio.Nucleo

Public Class cFormularioEncuestaEstado
    Inherits brasaRio.BradeRen.cBaseFD.cMasterFD

#Region " INSTANCE PRIVATE "
    ''' <summary>
    ''' Fixed integer values 1, 2 and 3 for the states, kept separate from the Estado text.
    ''' </summary>
    Public Enum enumIDEstado
        EnEdicion = 1
        ListoIntroEncuestas = 2
        Finalizada = 3
    End Enum
#End Region

    Public Event EstadoChanged As brasaRio.BradeRen.EventsFD.dPropertyChanged
    Private p_strEstado As String
    Public Property Estado() As String
        Get
            Return p_strEstado
        End Get
        Set(ByVal Value As String)
            ' The raw new value is compared with the stored one, so assigning the current text
            ' again neither validates nor raises EstadoChanged.
            If p_strEstado <> Value Then
                ' The value is stored only after ValidateString returns it, and EstadoChanged is
                ' raised after storing, so handlers see the new value.
                p_strEstado = ValidateString("Estado", Value, False, 50, "")
                RaiseEvent EstadoChanged(Me, Me.ArgumentPropertyChanged)
            End If
        End Set
    End Property

    Public Overrides ReadOnly Property NameTable() As String
        Get
            Return "FORMULARIOENCUESTAESTADO"
        End Get
    End Property

    Protected Overrides Sub LoadDataProperties(ByVal drData As DataRow)
        ' Writes the field directly, bypassing the setter, so loading raises no EstadoChanged and
        ' skips ValidateString.
        p_strEstado = brasaRio.Properties.PopertyValueBD.SetValueString(drData("Estado"))
    End Sub

    Protected Overrides Function InsertSqlCommand() As IDbCommand
        Select Case TypeProvaiderBD
            Case Nucleo.enumTypeProvaiderBD.SQL
                ' The procedure name comes from NameTable plus "_SPI", giving
                ' FORMULARIOENCUESTAESTADO_SPI.
                Dim objCommand As New SqlClient.SqlCommand(NameTable & "_SPI", CType(brasaRio.Config.Common.Config.ConnectionBD, SqlClient.SqlConnection))
                objCommand.CommandType = CommandType.StoredProcedure
                objCommand.Transaction = CType(GetTransaction, SqlClient.SqlTransaction)
                Dim par1 As New SqlClient.SqlParameter
                par1.ParameterName = "@IDNew"
                par1.SqlDbType = SqlDbType.Int
                ' Declared as output so the procedure can return the key of the inserted row; the
                ' OleDb branch has no such parameter.
                par1.Direction = ParameterDirection.Output
                objCommand.Parameters.Add(par1)
                Dim par2 As SqlClient.SqlParameter
                par2 = objCommand.Parameters.Add("@Estado", SqlDbType.VarChar)
                par2.Value = brasaRio.Properties.PopertyValueBD.GetValueString(p_strEstado)
                Return objCommand
            Case Nucleo.enumTypeProvaiderBD.OleDb
                ' OleDb binds "?" by position, not by name, so the single Estado parameter fills
                ' the only placeholder.
                Dim objCommand As New OleDb.OleDbCommand("INSERT INTO [" & NameTable & "] ([Estado]) VALUES(?)", CType(brasaRio.Config.Common.Config.ConnectionBD, OleDb.OleDbConnection))
                objCommand.CommandType = CommandType.Text
                objCommand.Transaction = CType(GetTransaction, OleDb.OleDbTransaction)
                Dim par2 As OleDb.OleDbParameter
                par2 = objCommand.Parameters.Add("@Estado", OleDb.OleDbType.VarChar)
                par2.Value = brasaRio.Properties.PopertyValueBD.GetValueString(p_strEstado)
                Return objCommand
            Case Else
                Return Nothing
        End Select
    End Function

    Protected Overrides Function UpdateSqlCommand() As IDbCommand
        Select Case TypeProvaiderBD
            Case Nucleo.enumTypeProvaiderBD.SQL
                ' Identifier is passed as a parameter here, while the OleDb branch puts it into
                ' the text.
                Dim objCommand As New SqlClient.SqlCommand(NameTable & "_SPU", CType(brasaRio.Config.Common.Config.ConnectionBD, SqlClient.SqlConnection))
                objCommand.CommandType = CommandType.StoredProcedure
                objCommand.Transaction = CType(GetTransaction, SqlClient.SqlTransaction)
                Dim par2 As SqlClient.SqlParameter
                par2 = objCommand.Parameters.Add("@Identifier", SqlDbType.Int)
                par2.Value = Identifier
                par2 = objCommand.Parameters.Add("@Estado", SqlDbType.VarChar)
                par2.Value = brasaRio.Properties.PopertyValueBD.GetValueString(p_strEstado)
                Return objCommand
            Case Nucleo.enumTypeProvaiderBD.OleDb
                ' For Identifier 5 the text becomes "UPDATE [FORMULARIOENCUESTAESTADO] SET
                ' [Estado] = ? WHERE Identifier = 5", with Estado bound to the placeholder.
                Dim objCommand As New OleDb.OleDbCommand("UPDATE [" & NameTable & "] SET [Estado] = ? WHERE Identifier = " & Identifier, CType(brasaRio.Config.Common.Config.ConnectionBD, OleDb.OleDbConnection))
                objCommand.CommandType = CommandType.Text
                objCommand.Transaction = CType(GetTransaction, OleDb.OleDbTransaction)
                Dim par3 As OleDb.OleDbParameter
                par3 = objCommand.Parameters.Add("@Estado", OleDb.OleDbType.VarChar)
                par3.Value = brasaRio.Properties.PopertyValueBD.GetValueString(p_strEstado)
                Return objCommand
            Case Else
                Return Nothing
        End Select
    End Function

    ''' <summary>
    ''' The source name is written out because a Shared method cannot read the instance property
    ''' NameTable.
    ''' </summary>
    Public Shared Function FindSqlCommand() As IDbCommand
        Select Case TypeProvaiderBD
            Case Nucleo.enumTypeProvaiderBD.SQL
                Dim strNameSP As String = "FORMULARIOENCUESTAESTADO_VF"
                ' No transaction or command type is set, so the command runs as plain text on the
                ' configured connection.
                Return New System.Data.SqlClient.SqlCommand("SELECT  * FROM " & strNameSP, CType(brasaRio.Config.Common.Config.ConnectionBD, SqlClient.SqlConnection))
            Case Nucleo.enumTypeProvaiderBD.OleDb
                Dim strNameSQL As String = "FORMULARIOENCUESTAESTADO_VF"
                Return New System.Data.OleDb.OleDbCommand("SELECT  * FROM " & strNameSQL, CType(brasaRio.Config.Common.Config.ConnectionBD, OleDb.OleDbConnection))
            Case Else
                Return Nothing
        End Select
    End Function

    Public Sub New()
        MyBase.New()
    End Sub

    Public Shared Function Open(ByVal Identifier As Integer) As cFormularioEncuestaEstado
        Dim objRow As New cFormularioEncuestaEstado
        ' A new empty instance is only the vehicle for OpenData, and its result is cast back to
        ' this class.
        Return CType(objRow.OpenData(Identifier), cFormularioEncuestaEstado)
    End Function

    Public Overrides Sub Clone(ByVal objSource As brasaRio.BradeRen.cBaseFD)

        ' A null source throws ArgumentNullException, and a source of any other class throws
        ' InvalidCastException.
        If objSource Is Nothing Then Throw New ArgumentNullException("objSource")
        If TypeOf objSource Is cFormularioEncuestaEstado Then
            Dim objSourceFill As cFormularioEncuestaEstado
            objSourceFill = CType(objSource, cFormularioEncuestaEstado)
        Else
            Throw New InvalidCastException
        End If
    End Sub

    ''' <summary>
    ''' Same shape as cIdioma.NewInstance, which is used as the loader for GetFKBradeRen. It opens
    ''' the stored record rather than returning an empty one.
    ''' </summary>
    Public Shared Function NewInstance(ByVal Identifier As Integer) As BradeRen.cBaseFD.cMasterFD

        ' Whatever Open returns, Nothing included, reaches the caller unchanged, only widened to
        ' cMasterFD.
        Return Open(Identifier)

    End Function

End Class
