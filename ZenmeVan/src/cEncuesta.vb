''' <summary>
''' Maps one survey response record of the ENCUESTA table to an object and builds reports over
''' survey results. Instances load their fields from a data row and expose them through properties
''' that validate input and raise a change event. They hand the base class provider-specific insert
''' and update commands built from the same fields. The form and contact are held as integer keys,
''' with -1 meaning none, beside cached objects, and the answers collection is created in the
''' constructor with this instance as owner. Shared functions run stored procedures for results and
''' statistics, and GetResultadosPivot turns the one-row-per-answer results into one row per survey
''' with a column per question.
''' </summary>
Public Class cEncuesta : Inherits brasaRio.BradeRen.cBaseFD.cMasterFD


    'Variables miembro
    Private p_dttFecha As DateTime
    Private p_bytOrigen As Byte
    ''' <summary>
    ''' Starts at -1, the same value LoadDataProperties tests for the contact key; every command
    ''' sends it through GetValueFK.
    ''' </summary>
    Private p_intIDFormulario As Integer = -1
    ''' <summary>
    ''' -1 means no contact: LoadDataProperties opens a cContacto only when the loaded key differs
    ''' from -1.
    ''' </summary>
    Private p_intIDContacto As Integer = -1
    Private p_strCulturaIdioma As String

    'FK
    Private p_objFormulario As cFormularioEncuesta
    ''' <summary>
    ''' Filled while a row is loaded when the key is set, and replaced later by whatever the
    ''' Contacto getter obtains from GetFKBradeRen.
    ''' </summary>
    Private p_objContacto As cContacto

    'Detalles
    Private p_objRepuestas As cCollectionEncuestaRespuesta

    'Eventos
    Public Event FechaChanged As brasaRio.BradeRen.EventsFD.dPropertyChanged
    ''' <summary>
    ''' Each Changed event is raised by its own setter only after the stored value has changed, with
    ''' the base class's ArgumentPropertyChanged as argument.
    ''' </summary>
    Public Event OrigenChanged As brasaRio.BradeRen.EventsFD.dPropertyChanged
    Public Event FormularioChanged As brasaRio.BradeRen.EventsFD.dPropertyChanged
    Public Event ContactoChanged As brasaRio.BradeRen.EventsFD.dPropertyChanged
    Public Event CulturaIdiomaChanged As brasaRio.BradeRen.EventsFD.dPropertyChanged

    'Propiedades Publicas
    Public Property Fecha() As DateTime
        Get
            Return p_dttFecha
        End Get
        Set(ByVal Value As DateTime)
            ' The comparison uses the raw Value, so an equal value is neither validated nor
            ' reported; the field then takes ValidateDate's return rather than Value itself.
            If p_dttFecha <> Value Then
                p_dttFecha = Me.ValidateDate("Fecha", Value, False, "")
                RaiseEvent FechaChanged(Me, ArgumentPropertyChanged)
            End If
        End Set
    End Property
    Public Property Origen() As Byte
        Get
            Return p_bytOrigen
        End Get
        Set(ByVal Value As Byte)
            If p_bytOrigen <> Value Then
                p_bytOrigen = Me.ValidateByte("Origen", Value, 0, 0, "")
                RaiseEvent OrigenChanged(Me, ArgumentPropertyChanged)
            End If
        End Set
    End Property
    Public Property Formulario() As cFormularioEncuesta
        Get
            ' The cached object is replaced by whatever GetFKBradeRen returns for the current
            ' id, so the field and the id are read together.
            p_objFormulario = CType(GetFKBradeRen(p_intIDFormulario, p_objFormulario, AddressOf cFormularioEncuesta.NewInstance), cFormularioEncuesta)
            Formulario = p_objFormulario
        End Get
        Set(ByVal Value As cFormularioEncuesta)
            ' The field is only updated and the event only raised when SetFKBradeRen accepts
            ' the new value.
            If Me.SetFKBradeRen(p_intIDFormulario, p_objFormulario, Value, "Formulario", False, "") Then
                p_objFormulario = Value
                RaiseEvent FormularioChanged(Me, ArgumentPropertyChanged)
            End If
        End Set
    End Property
    Public Property Contacto() As cContacto
        Get
            p_objContacto = CType(GetFKBradeRen(p_intIDContacto, p_objContacto, AddressOf cContacto.NewInstance), cContacto)
            Contacto = p_objContacto
        End Get
        Set(ByVal Value As cContacto)
            ' Same pattern as the Formulario setter, except that the fifth argument to
            ' SetFKBradeRen is True here where Formulario passes False.
            If Me.SetFKBradeRen(p_intIDContacto, p_objContacto, Value, "Contacto", True, "") Then
                p_objContacto = Value
                RaiseEvent ContactoChanged(Me, ArgumentPropertyChanged)
            End If
        End Set
    End Property
    Public Property CulturaIdioma() As String
        Get
            Return p_strCulturaIdioma
        End Get
        Set(ByVal Value As String)
            ' VB string inequality treats Nothing and an empty string as equal, so changing one
            ' into the other stores nothing and raises no event.
            If p_strCulturaIdioma <> Value Then
                p_strCulturaIdioma = Me.ValidateString("CulturaIdioma", Value, False, 5, "")
                RaiseEvent CulturaIdiomaChanged(Me, ArgumentPropertyChanged)
            End If
        End Set
    End Property
    Public ReadOnly Property Repuestas() As cCollectionEncuestaRespuesta
        Get
            ' GetDetailsFD receives the collection created by NewRepuestas in the constructor;
            ' with no setter, the collection is only replaced through NewRepuestas.
            Repuestas = CType(GetDetailsFD(p_objRepuestas), cCollectionEncuestaRespuesta)
        End Get
    End Property

    'Propiedades Privadas
    Private Function NewRepuestas() As cCollectionEncuestaRespuesta
        ' The collection gets this instance as owner, and the field is set before returning so
        ' Repuestas reads the same object.
        p_objRepuestas = New cCollectionEncuestaRespuesta(Me)
        NewRepuestas = p_objRepuestas
    End Function

    'Nombre de la tabla en la BD
    Public Overrides ReadOnly Property NameTable() As String
        Get
            ' This name prefixes the stored procedures ENCUESTA_SPI and ENCUESTA_SPU and is the
            ' table named in the OleDb SQL text.
            NameTable = "ENCUESTA"
        End Get
    End Property

    'Carga de datos desde la DB a las propiedades
    Protected Overrides Sub LoadDataProperties(ByVal drData As DataRow)
        ' Columns are read by name, so the row must carry Fecha, Origen, IDFormulario, IDContacto
        ' and CulturaIdioma; fields are written directly, bypassing the setters, so no Changed
        ' event fires during a load.
        p_dttFecha = brasaRio.Properties.PopertyValueBD.SetValueDate(drData("Fecha"))
        p_bytOrigen = brasaRio.Properties.PopertyValueBD.SetValueByte(drData("Origen"))
        p_intIDFormulario = brasaRio.Properties.PopertyValueBD.SetValueFK(drData("IDFormulario"))
        ' The contact is opened while the row is loaded. The form is opened on the first read of
        ' Formulario, since cFormularioEncuesta.Open reads its languages, which a load in progress
        ' has not read yet.
        p_intIDContacto = brasaRio.Properties.PopertyValueBD.SetValueFK(drData("IDContacto"))
        If p_intIDContacto <> -1 Then
            p_objContacto = cContacto.Open(p_intIDContacto)
        End If
        p_strCulturaIdioma = brasaRio.Properties.PopertyValueBD.SetValueString(drData("CulturaIdioma"))
    End Sub

    'Comandos
    Protected Overrides Function InsertSqlCommand() As IDbCommand
        ' Only the SQL and OleDb providers are handled; for any other provider no Case matches and
        ' the function returns Nothing.
        Select Case Nucleo.TypeProvaiderBD
            Case Nucleo.enumTypeProvaiderBD.SQL
                Dim sqlDat As SqlClient.SqlCommand
                Dim sqlPara As SqlClient.SqlParameter
                sqlDat = New SqlClient.SqlCommand(NameTable & "_SPI", CType(brasaRio.Config.Common.Config.ConnectionBD, SqlClient.SqlConnection))
                sqlDat.CommandType = CommandType.StoredProcedure
                ' The command is enlisted in whatever transaction GetTransaction returns, so it
                ' runs within the same unit of work as the base class's other commands.
                sqlDat.Transaction = CType(GetTransaction(), SqlClient.SqlTransaction)
                ' @IDNew is declared as output only, with no value set, so its value is whatever
                ' the procedure writes into it.
                sqlPara = New SqlClient.SqlParameter
                sqlPara.ParameterName = "@IDNew"
                sqlPara.SqlDbType = SqlDbType.Int
                sqlPara.Direction = ParameterDirection.Output
                sqlDat.Parameters.Add(sqlPara)
                sqlPara = sqlDat.Parameters.Add("@Fecha", SqlDbType.SmallDateTime)
                sqlPara.Value = brasaRio.Properties.PopertyValueBD.GetValueDate(p_dttFecha)
                sqlPara = sqlDat.Parameters.Add("@Origen", SqlDbType.TinyInt)
                sqlPara.Value = p_bytOrigen
                sqlPara = sqlDat.Parameters.Add("@IDFormulario", SqlDbType.Int)
                sqlPara.Value = brasaRio.Properties.PopertyValueBD.GetValueFK(p_intIDFormulario)
                sqlPara = sqlDat.Parameters.Add("@IDContacto", SqlDbType.Int)
                sqlPara.Value = brasaRio.Properties.PopertyValueBD.GetValueFK(p_intIDContacto)
                sqlPara = sqlDat.Parameters.Add("@CulturaIdioma", SqlDbType.VarChar)
                sqlPara.Value = brasaRio.Properties.PopertyValueBD.GetValueString(p_strCulturaIdioma)
                Return sqlDat


            Case Nucleo.enumTypeProvaiderBD.OleDb
                Dim oleDat As OleDb.OleDbCommand
                Dim olePara As OleDb.OleDbParameter
                ' OleDb text commands bind ? markers by position, not by name, so the five
                ' parameters below must be added in the same order as the column list; this branch
                ' has no @IDNew output.
                oleDat = New OleDb.OleDbCommand("INSERT INTO [" & NameTable & "] " & _
                            "([Fecha], " & _
                            "[Origen], " & _
                            "[IDFormulario], " & _
                            "[IDContacto], " & _
                            "[CulturaIdioma]) " & _
                            "VALUES(?, ?, ?, ?, ?)", CType(brasaRio.Config.Common.Config.ConnectionBD, OleDb.OleDbConnection))
                oleDat.CommandType = CommandType.Text
                oleDat.Transaction = CType(GetTransaction(), OleDb.OleDbTransaction)
                olePara = oleDat.Parameters.Add("@Fecha", OleDb.OleDbType.Date)
                olePara.Value = brasaRio.Properties.PopertyValueBD.GetValueDate(p_dttFecha)
                olePara = oleDat.Parameters.Add("@Origen", OleDb.OleDbType.TinyInt)
                olePara.Value = p_bytOrigen
                olePara = oleDat.Parameters.Add("@IDFormulario", OleDb.OleDbType.Integer)
                olePara.Value = brasaRio.Properties.PopertyValueBD.GetValueFK(p_intIDFormulario)
                olePara = oleDat.Parameters.Add("@IDContacto", OleDb.OleDbType.Integer)
                olePara.Value = brasaRio.Properties.PopertyValueBD.GetValueFK(p_intIDContacto)
                olePara = oleDat.Parameters.Add("@CulturaIdioma", OleDb.OleDbType.VarChar)
                olePara.Value = brasaRio.Properties.PopertyValueBD.GetValueString(p_strCulturaIdioma)
                Return oleDat


        End Select

    End Function
    Protected Overrides Function UpdateSqlCommand() As IDbCommand
        Select Case Nucleo.TypeProvaiderBD
            Case Nucleo.enumTypeProvaiderBD.SQL
                Dim sqlDat As SqlClient.SqlCommand
                Dim sqlPara As SqlClient.SqlParameter
                ' @Identifier selects the row to update; the remaining parameters carry the same
                ' values, types and conversions as in the insert.
                sqlDat = New SqlClient.SqlCommand(NameTable & "_SPU", CType(brasaRio.Config.Common.Config.ConnectionBD, SqlClient.SqlConnection))
                sqlDat.CommandType = CommandType.StoredProcedure
                sqlDat.Transaction = CType(GetTransaction(), SqlClient.SqlTransaction)
                sqlPara = sqlDat.Parameters.Add("@Identifier", SqlDbType.Int)
                sqlPara.Value = Me.Identifier
                sqlPara = sqlDat.Parameters.Add("@Fecha", SqlDbType.SmallDateTime)
                sqlPara.Value = brasaRio.Properties.PopertyValueBD.GetValueDate(p_dttFecha)
                sqlPara = sqlDat.Parameters.Add("@Origen", SqlDbType.TinyInt)
                sqlPara.Value = p_bytOrigen
                sqlPara = sqlDat.Parameters.Add("@IDFormulario", SqlDbType.Int)
                sqlPara.Value = brasaRio.Properties.PopertyValueBD.GetValueFK(p_intIDFormulario)
                sqlPara = sqlDat.Parameters.Add("@IDContacto", SqlDbType.Int)
                sqlPara.Value = brasaRio.Properties.PopertyValueBD.GetValueFK(p_intIDContacto)
                sqlPara = sqlDat.Parameters.Add("@CulturaIdioma", SqlDbType.VarChar)
                sqlPara.Value = brasaRio.Properties.PopertyValueBD.GetValueString(p_strCulturaIdioma)
                Return sqlDat


            Case Nucleo.enumTypeProvaiderBD.OleDb
                Dim oleDat As OleDb.OleDbCommand
                Dim olePara As OleDb.OleDbParameter
                ' The key is written into the WHERE text as a number rather than as a marker, so
                ' only the five SET values are parameters, bound in the order they are added.
                oleDat = New OleDb.OleDbCommand("UPDATE [" & NameTable & "] " & _
                            "SET [Fecha] = ?, " & _
                            "[Origen] = ?, " & _
                            "[IDFormulario] = ?, " & _
                            "[IDContacto] = ?, " & _
                            "[CulturaIdioma] = ? " & _
                            "WHERE Identifier = " & Me.Identifier, CType(brasaRio.Config.Common.Config.ConnectionBD, OleDb.OleDbConnection))
                oleDat.CommandType = CommandType.Text
                oleDat.Transaction = CType(GetTransaction(), OleDb.OleDbTransaction)
                olePara = oleDat.Parameters.Add("@Fecha", OleDb.OleDbType.Date)
                olePara.Value = brasaRio.Properties.PopertyValueBD.GetValueDate(p_dttFecha)
                olePara = oleDat.Parameters.Add("@Origen", OleDb.OleDbType.TinyInt)
                olePara.Value = p_bytOrigen
                olePara = oleDat.Parameters.Add("@IDFormulario", OleDb.OleDbType.Integer)
                olePara.Value = brasaRio.Properties.PopertyValueBD.GetValueFK(p_intIDFormulario)
                olePara = oleDat.Parameters.Add("@IDContacto", OleDb.OleDbType.Integer)
                olePara.Value = brasaRio.Properties.PopertyValueBD.GetValueFK(p_intIDContacto)
                olePara = oleDat.Parameters.Add("@CulturaIdioma", OleDb.OleDbType.VarChar)
                olePara.Value = brasaRio.Properties.PopertyValueBD.GetValueString(p_strCulturaIdioma)
                Return oleDat


        End Select
    End Function
    ''' <summary>
    ''' Shared and without a transaction: it returns an unexecuted SELECT over the ENCUESTA_VF view,
    ''' and Nothing for any provider other than SQL and OleDb.
    ''' </summary>
    Public Shared Function FindSqlCommand() As IDbCommand
        Select Case Nucleo.TypeProvaiderBD
            Case Nucleo.enumTypeProvaiderBD.SQL
                Dim strVista As String = "ENCUESTA_VF"
                Return New SqlClient.SqlCommand("SELECT  * FROM " & strVista, CType(brasaRio.Config.Common.Config.ConnectionBD, SqlClient.SqlConnection))


            Case Nucleo.enumTypeProvaiderBD.OleDb
                Dim strVista As String = "ENCUESTA_VF"
                Return New OleDb.OleDbCommand("SELECT  * FROM " & strVista, CType(brasaRio.Config.Common.Config.ConnectionBD, OleDb.OleDbConnection))


        End Select
    End Function

    'Construcor por defecto
    Public Sub New()
        MyBase.New()
        ' The answers collection is created here so that Repuestas always has an object to pass to
        ' GetDetailsFD.
        NewRepuestas()
    End Sub
    ''' <summary>
    ''' A blank instance is built so that OpenData, an instance method of the base, can fill it; the
    ''' result is cast back, so OpenData must return a cEncuesta.
    ''' </summary>
    Public Shared Function Open(ByVal Identifier As Integer) As cEncuesta
        Dim objEncuesta As New cEncuesta
        Return CType(objEncuesta.OpenData(Identifier), cEncuesta)
    End Function
    Public Overrides Sub Clone(ByVal objSource As brasaRio.BradeRen.cBaseFD)
        If objSource Is Nothing Then Throw New System.ArgumentNullException("objSource")
        If TypeOf objSource Is cEncuesta Then
            Dim objOrigen As cEncuesta
            objOrigen = CType(objSource, cEncuesta)

        Else
            Throw New System.InvalidCastException
        End If
    End Sub

    ''' <summary>
    ''' This signature is the factory shape passed as AddressOf to GetFKBradeRen, as the
    ''' Formulario and Contacto getters do for their own classes.
    ''' </summary>
    Public Shared Function NewInstance(ByVal Identifier As Integer) As brasaRio.BradeRen.cBaseFD.cMasterFD
        Return Open(Identifier)
    End Function

    ''' <summary>
    ''' Fills two tables of one typed dataset from two stored procedures that take the same two
    ''' parameters; for a provider other than OleDb and SQL the dataset comes back empty.
    ''' </summary>
    Public Shared Function GetResultadosEstadisticas(ByVal intIDFormularioEncuesta As Integer, ByVal intIDIdioma As Integer) As dtsRESULTADOS

        Dim dtsR As dtsRESULTADOS
        dtsR = New dtsRESULTADOS
        Select Case Nucleo.TypeProvaiderBD
            Case Nucleo.enumTypeProvaiderBD.OleDb
                Dim odcCommand As OleDb.OleDbCommand
                Dim oddAdapter As OleDb.OleDbDataAdapter

                odcCommand = New OleDb.OleDbCommand("ENCUESTA_RESULTADOS_ESTADISTICAS_SPC", CType(brasaRio.Config.Common.Config.ConnectionBD, OleDb.OleDbConnection))
                oddAdapter = New OleDb.OleDbDataAdapter(odcCommand)

                Try
                    odcCommand.CommandType = CommandType.StoredProcedure
                    Dim oleParam As OleDb.OleDbParameter

                    oleParam = odcCommand.Parameters.Add("@IDFormularioEncuesta", OleDb.OleDbType.Integer)
                    oleParam.Value = intIDFormularioEncuesta

                    oleParam = odcCommand.Parameters.Add("@IDIdioma", OleDb.OleDbType.Integer)
                    oleParam.Value = intIDIdioma

                    oddAdapter.Fill(dtsR.RESULTADOSESTADISTICAS)

                    'Nuevo comando para el formularioIdioma
                    odcCommand.CommandText = "FORMULARIOENCUESTA_ENCUESTA_SPC"
                    ' Only CommandText changes, so the second procedure receives the same
                    ' parameter collection and values as the first; the SQL branch below does the
                    ' same.
                    oddAdapter.Fill(dtsR.FORMULARIOENCUESTA)

                Finally
                    ' The Finally disposes the adapter and command even when a Fill throws; the
                    ' connection comes from the shared config and is not closed here.
                    oddAdapter.Dispose()
                    oddAdapter = Nothing
                    odcCommand.Dispose()
                    odcCommand = Nothing

                End Try
            Case Nucleo.enumTypeProvaiderBD.SQL
                Dim sqcCommand As SqlClient.SqlCommand
                Dim sddAdapter As SqlClient.SqlDataAdapter


                sqcCommand = New SqlClient.SqlCommand("ENCUESTA_RESULTADOS_ESTADISTICAS_SPC", CType(brasaRio.Config.Common.Config.ConnectionBD, SqlClient.SqlConnection))
                sddAdapter = New SqlClient.SqlDataAdapter(sqcCommand)

                Try
                    sqcCommand.CommandType = CommandType.StoredProcedure
                    Dim sqlParam As SqlClient.SqlParameter

                    sqlParam = sqcCommand.Parameters.Add("@IDFormularioEncuesta", SqlDbType.Int)
                    sqlParam.Value = intIDFormularioEncuesta

                    sqlParam = sqcCommand.Parameters.Add("@IDIdioma", SqlDbType.Int)
                    sqlParam.Value = intIDIdioma

                    sddAdapter.Fill(dtsR.RESULTADOSESTADISTICAS)

                    'Nuevo comando para el formularioIdioma
                    sqcCommand.CommandText = "FORMULARIOENCUESTA_ENCUESTA_SPC"
                    sddAdapter.Fill(dtsR.FORMULARIOENCUESTA)

                Finally
                    sddAdapter.Dispose()
                    sddAdapter = Nothing
                    sqcCommand.Dispose()
                    sqcCommand = Nothing
                End Try
        End Select

        Return dtsR

    End Function
    ''' <summary>
    ''' Returns one row per answer in an untyped DataTable whose columns come from the procedure's
    ''' result set; GetResultadosPivot reads Numero_Encuesta, Fecha, OrdenCuestion and Respuesta
    ''' from it.
    ''' </summary>
    Public Shared Function GetResultados(ByVal intIDFormularioEncuesta As Integer, ByVal intIDIdioma As Integer) As DataTable

        Dim dtsR As DataTable
        dtsR = New DataTable
        Select Case Nucleo.TypeProvaiderBD
            Case Nucleo.enumTypeProvaiderBD.OleDb
                Dim odcCommand As OleDb.OleDbCommand
                Dim oddAdapter As OleDb.OleDbDataAdapter

                odcCommand = New OleDb.OleDbCommand("ENCUESTA_RESULTADOS_SPC", CType(brasaRio.Config.Common.Config.ConnectionBD, OleDb.OleDbConnection))
                oddAdapter = New OleDb.OleDbDataAdapter(odcCommand)

                Try
                    odcCommand.CommandType = CommandType.StoredProcedure
                    Dim oleParam As OleDb.OleDbParameter

                    oleParam = odcCommand.Parameters.Add("?IDIdioma", OleDb.OleDbType.Integer)
                    oleParam.Value = intIDIdioma

                    oleParam = odcCommand.Parameters.Add("?IDFormularioEncuesta", OleDb.OleDbType.Integer)
                    oleParam.Value = intIDFormularioEncuesta


                    oddAdapter.Fill(dtsR)

                Finally
                    oddAdapter.Dispose()
                    oddAdapter = Nothing
                    odcCommand.Dispose()
                    odcCommand = Nothing

                End Try
            Case Nucleo.enumTypeProvaiderBD.SQL
                Dim sqcCommand As SqlClient.SqlCommand
                Dim sddAdapter As SqlClient.SqlDataAdapter


                sqcCommand = New SqlClient.SqlCommand("ENCUESTA_RESULTADOS_SPC", CType(brasaRio.Config.Common.Config.ConnectionBD, SqlClient.SqlConnection))
                sddAdapter = New SqlClient.SqlDataAdapter(sqcCommand)

                Try
                    sqcCommand.CommandType = CommandType.StoredProcedure
                    Dim sqlParam As SqlClient.SqlParameter

                    sqlParam = sqcCommand.Parameters.Add("@IDFormularioEncuesta", SqlDbType.Int)
                    sqlParam.Value = intIDFormularioEncuesta

                    sqlParam = sqcCommand.Parameters.Add("@IDIdioma", SqlDbType.Int)
                    sqlParam.Value = intIDIdioma

                    sddAdapter.Fill(dtsR)

                Finally
                    sddAdapter.Dispose()
                    sddAdapter = Nothing
                    sqcCommand.Dispose()
                    sqcCommand = Nothing
                End Try
        End Select

        Return dtsR

    End Function
    ''' <summary>
    ''' Builds the column layout from the form's questions first, then fills it from the flat
    ''' results. The loop keeps one pending row and adds it to the table only when Numero_Encuesta
    ''' changes, so answers of the same survey must arrive next to each other; otherwise that survey
    ''' yields several partial rows.
    ''' </summary>
    Public Shared Function GetResultadosPivot(ByVal intIDFormularioEncuesta As Integer, ByVal intIDIdioma As Integer) As DataTable

        Dim dttResultadosPivot As DataTable = CrearEsquemaResultadosPivot(intIDFormularioEncuesta, intIDIdioma)
        Dim dttResultados As DataTable = GetResultados(intIDFormularioEncuesta, intIDIdioma)
        Try
            Dim dtrFila, dtrResultado As DataRow
            ' Starting at -1 makes the first result row always open a new pivot row, as long as no
            ' survey is numbered -1.
            Dim intNumeroEncuesta As Integer = -1

            For Each dtrResultado In dttResultados.Rows
                ' Example: results (5, order 1, Yes), (5, order 2, 4), (7, order 1, No) give two
                ' rows, survey 5 with C1 Yes and C2 4, and survey 7 with C1 No and C2 left DBNull.
                If intNumeroEncuesta <> dtrResultado.Item("Numero_Encuesta") Then
                    If dtrFila IsNot Nothing Then
                        dttResultadosPivot.Rows.Add(dtrFila)
                    End If
                    dtrFila = dttResultadosPivot.NewRow
                    intNumeroEncuesta = dtrResultado.Item("Numero_Encuesta")
                End If

                ' Fecha and Numero_Encuesta are rewritten for every answer, so each pivot row
                ' keeps the values from the last answer of its survey.
                dtrFila.Item("Fecha") = dtrResultado.Item("Fecha")
                dtrFila.Item("Numero_Encuesta") = dtrResultado.Item("Numero_Encuesta")
                ' The column name is C plus the question order; an order with no matching column
                ' from CrearEsquemaResultadosPivot makes Item throw.
                dtrFila.Item("C" & dtrResultado.Item("OrdenCuestion")) = dtrResultado.Item("Respuesta")
            Next

            ' The last survey is still pending after the loop; with no results dtrFila stays
            ' Nothing and the table is returned with its columns only.
            If dtrFila IsNot Nothing Then
                dttResultadosPivot.Rows.Add(dtrFila)
            End If

        Finally
            ' Only the flat results table is disposed; the pivot table is returned to the caller.
            dttResultados.Dispose()
            dttResultados = Nothing
        End Try

        Return dttResultadosPivot

    End Function
    ''' <summary>
    ''' Opens the form and the language to add, after the fixed Fecha and Numero_Encuesta columns,
    ''' one string column per question named C plus its Orden and captioned with the question's text
    ''' in that language. Two questions with the same Orden would make Columns.Add throw a
    ''' DuplicateNameException.
    ''' </summary>
    Private Shared Function CrearEsquemaResultadosPivot(ByVal intIDFormularioEncuesta As Integer, ByVal intIDIdioma As Integer) As DataTable
        Dim dttPivot As DataTable
        dttPivot = New DataTable
        dttPivot.Columns.Add("Fecha", GetType(Date))
        dttPivot.Columns.Add("Numero_Encuesta", GetType(Integer))
        Dim objFormulario As cFormularioEncuesta
        objFormulario = cFormularioEncuesta.Open(intIDFormularioEncuesta)
        Dim objIdioma As cIdioma
        objIdioma = cIdioma.Open(intIDIdioma)

        Try
            Dim i As Integer
            Dim dtcCol As DataColumn
            For i = 0 To objFormulario.Cuestiones.Count - 1
                dtcCol = dttPivot.Columns.Add("C" & objFormulario.Cuestiones(i).Orden, GetType(String))
                dtcCol.Caption = objFormulario.Cuestiones(i).Traducciones.ItemIdioma(objIdioma).Texto
            Next

        Finally
            ' Both objects are disposed once the columns are built; the table keeps only the names
            ' and captions copied from them.
            objIdioma.Dispose()
            objIdioma = Nothing
            objFormulario.Dispose()
            objFormulario = Nothing
        End Try

        Return dttPivot
    End Function

End Class
