' Maps a survey form to the FORMULARIOENCUESTA table by supplying the row loader and the insert,
' update and find commands that the base class cMasterFD calls, each built for SqlClient or OleDb
' according to TypeProvaiderBD. The form owns detail collections of questions, translations,
' contacts and languages. Outside opening or saving, adding a language adds a matching translation
' to the form, to every question and to every question value, and deleting a language removes them
' again. Saving and deleting are refused unless the form is in state EnEdicion, and state changes
' go through CambiarEstado, which saves pending edits first and then writes IDEstado with its own
' command. Clone copies languages, then translations, then questions, and shared functions return
' lists and typed datasets for searching and printing.
Imports ZenmeVan.Nucleo
Imports brasaRio
Imports brasaRio.BradeRen

''' <summary>
''' The Overrides below (NameTable, LoadDataProperties, InsertSqlCommand, UpdateSqlCommand, Clone)
''' are the hooks through which the inherited cMasterFD persistence flow reads and writes this form.
''' </summary>
Public Class cFormularioEncuesta
    Inherits brasaRio.BradeRen.cBaseFD.cMasterFD

    ''' <summary>
    ''' Backed by a Byte so it fits p_bytDestino and the TinyInt Destino column; Web is 1 and PC
    ''' takes the next value, 2.
    ''' </summary>
    Public Enum DetinoFormulario As Byte
        Web = 1
        PC
    End Enum

    ''' <summary>
    ''' Every setter below raises its event only after the new value differs from the old one and
    ''' has passed validation, always passing ArgumentPropertyChanged as the argument.
    ''' </summary>
    Public Event DestinoChanged As EventsFD.dPropertyChanged
    Public Event FPublicacionChanged As EventsFD.dPropertyChanged
    Public Event EstadoChanged As EventsFD.dPropertyChanged
    Public Event ObservacionesChanged As EventsFD.dPropertyChanged
    Public Event PlantillaChanged As EventsFD.dPropertyChanged
    Public Event IdentClienteChanged As EventsFD.dPropertyChanged
    Public Event FInicioChanged As EventsFD.dPropertyChanged
    Public Event FFinChanged As EventsFD.dPropertyChanged
    Public Event PublicadorChanged As EventsFD.dPropertyChanged
    Public Event TipoChanged As EventsFD.dPropertyChanged
    Public Event NombreFormularioChanged As EventsFD.dPropertyChanged
    Public Event PWebChanged As EventsFD.dPropertyChanged

    ''' <summary>
    ''' Holds the Destino property as a raw Byte. It starts at 0, which matches neither
    ''' DetinoFormulario member until the property is set or a row is loaded.
    ''' </summary>
    Private p_bytDestino As Byte
    Private p_dttFPublicacion As DateTime
    ''' <summary>
    ''' New forms start in state EnEdicion, the only state in which eBeforeSave and eBeforeDelete
    ''' allow saving or deleting.
    ''' </summary>
    Private p_intIDEstado As Integer = cFormularioEncuestaEstado.enumIDEstado.EnEdicion
    Private p_strObservaciones As String
    Private p_boolPlantilla As Boolean
    Private p_intIdentCliente As Integer
    Private p_dttFInicio As DateTime
    Private p_dttFFin As DateTime
    ''' <summary>
    ''' -1 stands for "no publisher"; LoadDataProperties opens a cPublicador only when the loaded ID
    ''' differs from -1.
    ''' </summary>
    Private p_intIDPublicador As Integer = -1
    ''' <summary>
    ''' A new form starts with the Anonima type until Tipo is assigned or a row is loaded.
    ''' </summary>
    Private p_intIDTipo As Integer = cFormularioEncuestaTipo.enumIDTipos.Anonima
    Private p_strNombreFormulario As String
    Private p_boolPWeb As Boolean
    ''' <summary>
    ''' Cached related objects, each paired with an ID field above. The Estado, Publicador and Tipo
    ''' getters pass both to GetFKBradeRen and store whatever object it returns back here.
    ''' </summary>
    Private p_objEstado As cFormularioEncuestaEstado
    Private p_objPublicador As cPublicador
    Private p_objTipo As cFormularioEncuestaTipo
    ''' <summary>
    ''' Detail collections created by the New... functions in the parameterless constructor; the
    ''' read-only properties reach them only through GetDetailsFD.
    ''' </summary>
    Private p_objCuestiones As cCollectionFormularioEncuestaCuestion
    Private p_objTraducciones As cCollectionFormularioEncuestaTraduccion
    Private p_objContactos As cCollectionFormularioEncuestaContacto
    ''' <summary>
    ''' True only while Clone runs, and cleared in its Finally block so an exception during cloning
    ''' still resets it.
    ''' </summary>
    Private p_boolClonando As Boolean = False

#Region " Properties "
    ''' <summary>
    ''' Like the other simple setters, this one skips validation and the event entirely when the
    ''' value is unchanged, so reassigning the current value never throws.
    ''' </summary>
    Public Property FPublicacion() As DateTime
        Get
            Return Me.p_dttFPublicacion
        End Get
        Set(ByVal Value As DateTime)
            If Me.p_dttFPublicacion = Value Then Exit Property
            ' The value returned by ValidateDate is what gets stored, not the raw argument.
            Me.p_dttFPublicacion = ValidateDate("FPublicacion", Value, True, "")
            RaiseEvent FPublicacionChanged(Me, Me.ArgumentPropertyChanged)
        End Set
    End Property

    Public Property Observaciones() As String
        Get
            Return Me.p_strObservaciones
        End Get
        Set(ByVal Value As String)
            If Me.p_strObservaciones = Value Then Exit Property
            ' ValidateString gets True and 255 here, against False and 100 for NombreFormulario;
            ' the returned string is what is stored.
            Me.p_strObservaciones = ValidateString("Observaciones", Value, True, 255, "")
            RaiseEvent ObservacionesChanged(Me, Me.ArgumentPropertyChanged)
        End Set
    End Property

    Public Property Plantilla() As Boolean
        Get
            Return Me.p_boolPlantilla
        End Get
        Set(ByVal Value As Boolean)
            If Me.p_boolPlantilla = Value Then Exit Property
            Me.p_boolPlantilla = ValidateBoolean("Plantilla", Value)
            RaiseEvent PlantillaChanged(Me, Me.ArgumentPropertyChanged)
        End Set
    End Property

    Public Property IdentCliente() As Integer
        Get
            Return Me.p_intIdentCliente
        End Get
        Set(ByVal Value As Integer)
            If Me.p_intIdentCliente = Value Then Exit Property
            ' The validated result is stored, and IdentCliente is written straight to the command
            ' parameter on insert and update without a conversion helper.
            Me.p_intIdentCliente = ValidateInteger("IdentCliente", Value, 0, 0, "")
            RaiseEvent IdentClienteChanged(Me, Me.ArgumentPropertyChanged)
        End Set
    End Property

    Public Property FInicio() As DateTime
        Get
            Return Me.p_dttFInicio
        End Get
        Set(ByVal Value As DateTime)
            If Me.p_dttFInicio = Value Then Exit Property
            Me.p_dttFInicio = ValidateDate("FInicio", Value, True, "")
            RaiseEvent FInicioChanged(Me, Me.ArgumentPropertyChanged)
        End Set
    End Property

    Public Property FFin() As DateTime
        Get
            Return Me.p_dttFFin
        End Get
        Set(ByVal Value As DateTime)
            If Me.p_dttFFin = Value Then Exit Property
            Me.p_dttFFin = ValidateDate("FFin", Value, True, "")
            RaiseEvent FFinChanged(Me, Me.ArgumentPropertyChanged)
        End Set
    End Property

    ''' <summary>
    ''' Publisher of the form, resolved lazily from p_intIDPublicador.
    ''' </summary>
    Public Property Publicador() As cPublicador
        Get
            ' GetFKBradeRen receives the current ID, the cached object and the
            ' cPublicador.NewInstance factory, and its result replaces the cache so later reads
            ' reuse it.
            Me.p_objPublicador = CType(GetFKBradeRen(Me.p_intIDPublicador, Me.p_objPublicador, AddressOf cPublicador.NewInstance), cPublicador)
            Return Me.p_objPublicador
        End Get
        Set(ByVal Value As cPublicador)
            ' The event fires only when SetFKBradeRen accepts the value; otherwise the cached
            ' object is left as it was.
            If Me.SetFKBradeRen(Me.p_intIDPublicador, Me.p_objPublicador, Value, "Publicador", False, "") Then
                Me.p_objPublicador = Value
                RaiseEvent PublicadorChanged(Me, Me.ArgumentPropertyChanged)
            End If
        End Set
    End Property

    Public Property Tipo() As cFormularioEncuestaTipo
        Get
            ' Same lazy resolution as Publicador, using the cFormularioEncuestaTipo factory and
            ' p_intIDTipo.
            Me.p_objTipo = CType(GetFKBradeRen(Me.p_intIDTipo, Me.p_objTipo, AddressOf cFormularioEncuestaTipo.NewInstance), cFormularioEncuestaTipo)
            Return Me.p_objTipo
        End Get
        Set(ByVal Value As cFormularioEncuestaTipo)
            ' Only an accepted value replaces the cache and raises TipoChanged; a rejected one
            ' leaves both the ID and cached object as they were.
            If Me.SetFKBradeRen(Me.p_intIDTipo, Me.p_objTipo, Value, "Tipo", False, "") Then
                Me.p_objTipo = Value
                RaiseEvent TipoChanged(Me, Me.ArgumentPropertyChanged)
            End If
        End Set
    End Property

    Public Property NombreFormulario() As String
        Get
            Return Me.p_strNombreFormulario
        End Get
        Set(ByVal Value As String)
            If Me.p_strNombreFormulario = Value Then Exit Property
            ' Saving also checks this name separately: ComprobarDatos queues an error when it is
            ' null or empty.
            Me.p_strNombreFormulario = ValidateString("NombreFormulario", Value, False, 100, "")
            RaiseEvent NombreFormularioChanged(Me, Me.ArgumentPropertyChanged)
        End Set
    End Property

    Public Property PWeb() As Boolean
        Get
            Return Me.p_boolPWeb
        End Get
        Set(ByVal Value As Boolean)
            If Me.p_boolPWeb = Value Then Exit Property
            Me.p_boolPWeb = ValidateBoolean("PWeb", Value)
            RaiseEvent PWebChanged(Me, Me.ArgumentPropertyChanged)
        End Set
    End Property

    ''' <summary>
    ''' The questions of the form; each one carries its own Traducciones and Valores, which the
    ''' language handlers and the clone routines walk.
    ''' </summary>
    Public ReadOnly Property Cuestiones() As cCollectionFormularioEncuestaCuestion
        Get
            Return CType(Me.GetDetailsFD(Me.p_objCuestiones), cCollectionFormularioEncuestaCuestion)
        End Get
    End Property

    ''' <summary>
    ''' Called once from the parameterless constructor; the new collection receives Me as its owner.
    ''' </summary>
    Private Function NewCuestiones() As cCollectionFormularioEncuestaCuestion
        Me.p_objCuestiones = New cCollectionFormularioEncuestaCuestion(Me)
        Return Me.p_objCuestiones
    End Function

    Public ReadOnly Property Traducciones() As cCollectionFormularioEncuestaTraduccion
        Get
            Return CType(Me.GetDetailsFD(Me.p_objTraducciones), cCollectionFormularioEncuestaTraduccion)
        End Get
    End Property


    Private Function NewTraducciones() As cCollectionFormularioEncuestaTraduccion
        Me.p_objTraducciones = New cCollectionFormularioEncuestaTraduccion(Me)
        Return Me.p_objTraducciones
    End Function

    ''' <summary>
    ''' Contacts already tied to the form; SugerirContactos uses their identifiers to exclude them
    ''' from its suggestions.
    ''' </summary>
    Public ReadOnly Property Contactos() As cCollectionFormularioEncuestaContacto
        Get
            Return CType(Me.GetDetailsFD(Me.p_objContactos), cCollectionFormularioEncuestaContacto)
        End Get
    End Property

    Private Function NewContactos() As cCollectionFormularioEncuestaContacto
        Me.p_objContactos = New cCollectionFormularioEncuestaContacto(Me)
        Return Me.p_objContactos
    End Function

    ''' <summary>
    ''' Languages of the form; adding or deleting items here drives the p_objIdiomas event handlers
    ''' further down.
    ''' </summary>
    Public ReadOnly Property Idiomas() As cCollectionFormularioEncuestaIdioma
        Get
            Return CType(Me.GetDetailsFD(p_objIdiomas), cCollectionFormularioEncuestaIdioma)
        End Get
    End Property

    ''' <summary>
    ''' Assigning the WithEvents field attaches p_objIdiomas_eAfterItemAdded and
    ''' p_objIdiomas_eAfterItemDeleted to the new collection, so languages added afterwards
    ''' propagate translations.
    ''' </summary>
    Private Function NewIdiomas() As cCollectionFormularioEncuestaIdioma
        p_objIdiomas = New cCollectionFormularioEncuestaIdioma(Me)
        Return p_objIdiomas
    End Function

#End Region

#Region " Funciones básicas de acceso y persitencia"
    ''' <summary>
    ''' Besides naming the table, this value prefixes the SqlClient procedure names (_SPI, _SPU) and
    ''' is placed in the OleDb INSERT and UPDATE text.
    ''' </summary>
    Public Overrides ReadOnly Property NameTable() As String
        Get
            Return "FORMULARIOENCUESTA"
        End Get
    End Property

    ''' <summary>
    ''' Fills the fields directly from the row, bypassing the property setters, so loading runs no
    ''' validation and raises no Changed events.
    ''' </summary>
    Protected Overrides Sub LoadDataProperties(ByVal drData As DataRow)
        ' Destino is read as a Byte with no enum check, so a stored value outside Web and PC is
        ' kept as it is.
        p_bytDestino = Properties.PopertyValueBD.SetValueByte(drData.Item("Destino"))
        p_dttFPublicacion = Properties.PopertyValueBD.SetValueDate(drData.Item("FPublicacion"))
        ' The -1 check that follows treats -1 as "no state"; for any other ID the related object
        ' is opened at once so the Estado getter starts with a cached object.
        p_intIDEstado = Properties.PopertyValueBD.SetValueFK(drData.Item("IDEstado"))
        If p_intIDEstado <> -1 Then p_objEstado = cFormularioEncuestaEstado.Open(p_intIDEstado)
        p_strObservaciones = Properties.PopertyValueBD.SetValueString(drData.Item("Observaciones"))
        p_boolPlantilla = Properties.PopertyValueBD.SetValueBoolean(drData.Item("Plantilla"))
        p_intIdentCliente = Properties.PopertyValueBD.SetValueInteger(drData.Item("IdentCliente"))
        p_dttFInicio = Properties.PopertyValueBD.SetValueDate(drData.Item("FInicio"))
        p_dttFFin = Properties.PopertyValueBD.SetValueDate(drData.Item("FFin"))
        ' Publisher and type follow the same pattern: read the foreign key, then open the related
        ' object unless it is -1.
        p_intIDPublicador = Properties.PopertyValueBD.SetValueFK(drData.Item("IDPublicador"))
        If p_intIDPublicador <> -1 Then p_objPublicador = cPublicador.Open(p_intIDPublicador)
        p_intIDTipo = Properties.PopertyValueBD.SetValueFK(drData.Item("IDTipo"))
        If p_intIDTipo <> -1 Then p_objTipo = cFormularioEncuestaTipo.Open(p_intIDTipo)
        p_strNombreFormulario = Properties.PopertyValueBD.SetValueString(drData.Item("NombreFormulario"))
        p_boolPWeb = Properties.PopertyValueBD.SetValueBoolean(drData.Item("PWeb"))
    End Sub

    ''' <summary>
    ''' Builds, but does not run, the insert command for the active provider; both branches attach
    ''' the transaction from GetTransaction so the insert joins the base class's save transaction.
    ''' </summary>
    Protected Overrides Function InsertSqlCommand() As IDbCommand
        Select Case TypeProvaiderBD
            Case enumTypeProvaiderBD.SQL
                ' The SqlClient branch calls the stored procedure named NameTable & "_SPI", which
                ' for this class is FORMULARIOENCUESTA_SPI.
                Dim cmmInsert As New SqlClient.SqlCommand(Me.NameTable & "_SPI", _
                                CType(brasaRio.Config.Common.Config.ConnectionBD, SqlClient.SqlConnection))
                cmmInsert.CommandType = CommandType.StoredProcedure
                cmmInsert.Transaction = CType(Me.GetTransaction(), SqlClient.SqlTransaction)
                ' @IDNew is an output parameter that holds the identifier produced by the
                ' procedure once the command has run.
                Dim dbParm As New SqlClient.SqlParameter
                dbParm.ParameterName = "@IDNew"
                dbParm.SqlDbType = SqlDbType.Int
                dbParm.Direction = ParameterDirection.Output
                cmmInsert.Parameters.Add(dbParm)
                Dim objParm As SqlClient.SqlParameter
                ' SqlClient binds procedure parameters by name, so these names must match the
                ' procedure's declared parameters; IDEstado is included here, unlike in the update
                ' command.
                objParm = cmmInsert.Parameters.Add("@Destino", SqlDbType.TinyInt)
                objParm.Value = p_bytDestino
                objParm = cmmInsert.Parameters.Add("@FPublicacion", SqlDbType.SmallDateTime)
                objParm.Value = Properties.PopertyValueBD.GetValueDate(p_dttFPublicacion)
                objParm = cmmInsert.Parameters.Add("@IDEstado", SqlDbType.Int)
                objParm.Value = Properties.PopertyValueBD.GetValueFK(p_intIDEstado)
                objParm = cmmInsert.Parameters.Add("@Observaciones", SqlDbType.VarChar)
                objParm.Value = Properties.PopertyValueBD.GetValueString(p_strObservaciones)
                objParm = cmmInsert.Parameters.Add("@Plantilla", SqlDbType.Bit)
                objParm.Value = p_boolPlantilla
                objParm = cmmInsert.Parameters.Add("@IdentCliente", SqlDbType.Int)
                objParm.Value = p_intIdentCliente
                objParm = cmmInsert.Parameters.Add("@FInicio", SqlDbType.SmallDateTime)
                objParm.Value = Properties.PopertyValueBD.GetValueDate(p_dttFInicio)
                objParm = cmmInsert.Parameters.Add("@FFin", SqlDbType.SmallDateTime)
                objParm.Value = Properties.PopertyValueBD.GetValueDate(p_dttFFin)
                objParm = cmmInsert.Parameters.Add("@IDPublicador", SqlDbType.Int)
                objParm.Value = Properties.PopertyValueBD.GetValueFK(p_intIDPublicador)
                objParm = cmmInsert.Parameters.Add("@IDTipo", SqlDbType.Int)
                objParm.Value = Properties.PopertyValueBD.GetValueFK(p_intIDTipo)
                objParm = cmmInsert.Parameters.Add("@NombreFormulario", SqlDbType.VarChar)
                objParm.Value = Properties.PopertyValueBD.GetValueString(p_strNombreFormulario)
                objParm = cmmInsert.Parameters.Add("@PWeb", SqlDbType.Bit)
                objParm.Value = p_boolPWeb
                Return cmmInsert
            Case enumTypeProvaiderBD.OleDb
                ' OleDb text commands bind the ? placeholders by position, so the parameters below
                ' must be added in exactly the column order listed here; their names are not used
                ' for binding.
                Dim cmmInsert As New OleDb.OleDbCommand("INSERT INTO [" & Me.NameTable & _
                "] ([Destino], [FPublicacion], [IDEstado], [Observaciones], [Plantilla]," & _
                " [IdentCliente], [FInicio], [FFin], [IDPublicador], [IDTipo], [NombreFormulario], [PWeb])" & _
                " VALUES(?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?)", CType(brasaRio.Config.Common.Config.ConnectionBD, OleDb.OleDbConnection))
                cmmInsert.CommandType = CommandType.Text
                cmmInsert.Transaction = CType(Me.GetTransaction(), OleDb.OleDbTransaction)
                ' Same twelve values as the SqlClient branch, in column order, with Date and
                ' Boolean OleDb types in place of SmallDateTime and Bit.
                Dim objParm As OleDb.OleDbParameter
                objParm = cmmInsert.Parameters.Add("@Destino", OleDb.OleDbType.TinyInt)
                objParm.Value = p_bytDestino
                objParm = cmmInsert.Parameters.Add("@FPublicacion", OleDb.OleDbType.Date)
                objParm.Value = Properties.PopertyValueBD.GetValueDate(p_dttFPublicacion)
                objParm = cmmInsert.Parameters.Add("@IDEstado", OleDb.OleDbType.Integer)
                objParm.Value = Properties.PopertyValueBD.GetValueFK(p_intIDEstado)
                objParm = cmmInsert.Parameters.Add("@Observaciones", OleDb.OleDbType.VarChar)
                objParm.Value = Properties.PopertyValueBD.GetValueString(p_strObservaciones)
                objParm = cmmInsert.Parameters.Add("@Plantilla", OleDb.OleDbType.Boolean)
                objParm.Value = p_boolPlantilla
                objParm = cmmInsert.Parameters.Add("@IdentCliente", OleDb.OleDbType.Integer)
                objParm.Value = p_intIdentCliente
                objParm = cmmInsert.Parameters.Add("@FInicio", OleDb.OleDbType.Date)
                objParm.Value = Properties.PopertyValueBD.GetValueDate(p_dttFInicio)
                objParm = cmmInsert.Parameters.Add("@FFin", OleDb.OleDbType.Date)
                objParm.Value = Properties.PopertyValueBD.GetValueDate(p_dttFFin)
                objParm = cmmInsert.Parameters.Add("@IDPublicador", OleDb.OleDbType.Integer)
                objParm.Value = Properties.PopertyValueBD.GetValueFK(p_intIDPublicador)
                objParm = cmmInsert.Parameters.Add("@IDTipo", OleDb.OleDbType.Integer)
                objParm.Value = Properties.PopertyValueBD.GetValueFK(p_intIDTipo)
                objParm = cmmInsert.Parameters.Add("@NombreFormulario", OleDb.OleDbType.VarChar)
                objParm.Value = Properties.PopertyValueBD.GetValueString(p_strNombreFormulario)
                objParm = cmmInsert.Parameters.Add("@PWeb", OleDb.OleDbType.Boolean)
                objParm.Value = p_boolPWeb
                Return cmmInsert
            ' A provider other than SQL or OleDb yields Nothing instead of a command.
            Case Else
                Return Nothing
        End Select
    End Function

    ''' <summary>
    ''' Shared query over the FORMULARIOENCUESTA_VF view returning all of its columns; the command
    ''' has no parameters and no transaction, and FormulariosEncuestas fills a table from it.
    ''' </summary>
    Public Shared Function FindSqlCommand() As IDbCommand
        '   Generada con la plantilla "vf" solo columnas.
        Dim strFind As String
        Dim cmmFind As IDbCommand
        Select Case TypeProvaiderBD
            Case enumTypeProvaiderBD.SQL
                strFind = "FORMULARIOENCUESTA_VF"
                cmmFind = New SqlClient.SqlCommand("SELECT  * FROM " & strFind, _
                            CType(brasaRio.Config.Common.Config.ConnectionBD, SqlClient.SqlConnection))
            Case enumTypeProvaiderBD.OleDb
                strFind = "FORMULARIOENCUESTA_VF"
                cmmFind = New OleDb.OleDbCommand("SELECT  * FROM " & strFind, _
                            CType(brasaRio.Config.Common.Config.ConnectionBD, OleDb.OleDbConnection))
            Case Else
                Return Nothing
        End Select
        Return cmmFind
    End Function

    ''' <summary>
    ''' Has the same factory shape as the cPublicador.NewInstance passed to GetFKBradeRen above, and
    ''' returns a fully opened form via Open.
    ''' </summary>
    Public Shared Function NewInstance(ByVal Identifier As Integer) As brasaRio.BradeRen.cBaseFD.cMasterFD
        Return Open(Identifier)
    End Function

#End Region

#Region " Funciones y propiedades"

    Public Sub PublicarFormularioEnlaWeb()

    End Sub

    ''' <summary>
    ''' Toma el número de encuestas que hay introducidas en el formulario.
    ''' </summary>
    Public Function NumeroEncuentasIntroducidas() As Integer
        ' A form with Identifier -1 has never been stored, so it reports 0 without touching the
        ' database.
        If Me.Identifier = -1 Then Return 0
        Dim intNumeroEncuestas As Integer
        Dim cmmNumeroEncuentas As IDbCommand = Nothing
        Try
            Select Case TypeProvaiderBD
                Case enumTypeProvaiderBD.SQL
                    ' The count comes from the FORMULARIOENCUESTA_ENCUESTAS_SPC procedure, given
                    ' the form's identifier as @IDFormulario; no transaction is attached.
                    cmmNumeroEncuentas = New SqlClient.SqlCommand("FORMULARIOENCUESTA_ENCUESTAS_SPC", _
                                            CType(brasaRio.Config.Common.Config.ConnectionBD, SqlClient.SqlConnection))
                    cmmNumeroEncuentas.CommandType = CommandType.StoredProcedure
                    Dim prmParam As New SqlClient.SqlParameter("@IDFormulario", SqlDbType.Int)
                    prmParam.Value = Me.Identifier
                    cmmNumeroEncuentas.Parameters.Add(prmParam)
                Case enumTypeProvaiderBD.OleDb
                    cmmNumeroEncuentas = New OleDb.OleDbCommand("FORMULARIOENCUESTA_ENCUESTAS_SPC", _
                                            CType(brasaRio.Config.Common.Config.ConnectionBD, OleDb.OleDbConnection))
                    cmmNumeroEncuentas.CommandType = CommandType.StoredProcedure
                    Dim prmParam As New OleDb.OleDbParameter("@IDFormulario", OleDb.OleDbType.Integer)
                    prmParam.Value = Me.Identifier
                    cmmNumeroEncuentas.Parameters.Add(prmParam)
            End Select
            ' The scalar result, the first column of the first row, is converted with CInt and
            ' taken as the number of surveys.
            intNumeroEncuestas = CInt(cmmNumeroEncuentas.ExecuteScalar)
        Catch ex As Exception
            ' Any failure, including in the conversion, is rethrown with a fixed message and the
            ' original exception as InnerException.
            Throw New Exception("Error al calcular el Numero de encuestas Introducidas.", ex)
        Finally
            ' The command is disposed whether the query succeeds or throws.
            If Not cmmNumeroEncuentas Is Nothing Then cmmNumeroEncuentas.Dispose()
            cmmNumeroEncuentas = Nothing
        End Try
        Return intNumeroEncuestas
    End Function

#End Region

#Region "Control del estado del Formulario."

    ''' <summary>
    ''' Current state of the form, resolved lazily from p_intIDEstado like Publicador and Tipo;
    ''' eBeforeSave, eBeforeDelete and CambiarEstado all read its Identifier.
    ''' </summary>
    Public Property Estado() As cFormularioEncuestaEstado
        Get
            Me.p_objEstado = CType(GetFKBradeRen(Me.p_intIDEstado, Me.p_objEstado, AddressOf cFormularioEncuestaEstado.NewInstance), cFormularioEncuestaEstado)
            Return Me.p_objEstado
        End Get
        Set(ByVal Value As cFormularioEncuestaEstado)
            ' p_objEstado is set before SetFKBradeRen and put back if it returns False, so a
            ' rejected value leaves the previous state object in place and no event fires.
            Dim objEstadoOld As cFormularioEncuestaEstado = Me.p_objEstado
            Me.p_objEstado = Value
            If Me.SetFKBradeRen(Me.p_intIDEstado, Me.p_objEstado, Value, "Estado", False, "") Then
                RaiseEvent EstadoChanged(Me, Me.ArgumentPropertyChanged)
            Else
                Me.p_objEstado = objEstadoOld
            End If
        End Set
    End Property

    ''' <summary>
    ''' Moves the form to a new state. For an unsaved form only the in-memory Estado changes; for a
    ''' stored form pending edits may be saved first, then IDEstado is written by a dedicated
    ''' command and the in-memory state is reopened to match.
    ''' </summary>
    Public Sub CambiarEstado(ByVal NuevoEstado As cFormularioEncuestaEstado.enumIDEstado)
        ' Values outside enumIDEstado are rejected before any database access, with
        ' InvalidEnumArgumentException.
        If Not [Enum].IsDefined(GetType(cFormularioEncuestaEstado.enumIDEstado), NuevoEstado) Then _
            Throw New ComponentModel.InvalidEnumArgumentException("NuevoEstado", CInt(NuevoEstado), GetType(cFormularioEncuestaEstado.enumIDEstado))
        ' Moving back to EnEdicion is the only transition with a precondition: the form must have
        ' no surveys entered, so one call to NumeroEncuentasIntroducidas runs here.
        Select Case NuevoEstado
            Case cFormularioEncuestaEstado.enumIDEstado.EnEdicion
                If NumeroEncuentasIntroducidas() > 0 Then Throw New Exception("El formulario no puede cambiar de estado. Recuerde que para cambiar a este estado, el formulario no ha de tener encuestas introducidas.")
        End Select
        ' An unsaved form has no row to update, so the new state is simply assigned and will be
        ' stored by the next insert, whose command includes IDEstado.
        If Me.Identifier = -1 Then
            Me.Estado = cFormularioEncuestaEstado.Open(CType(NuevoEstado, Integer))
        Else
            Dim cmmEstado As IDbCommand = Nothing
            Dim boolChange As Boolean
            Try
                ' boolChange records whether the form should end up unchanged. An unedited form
                ' gives True. An edited form in state EnEdicion is saved first and also gives True.
                ' An edited form in any other state gives False and stays marked changed.
                boolChange = Not Me.Changed
                ' Pending edits are saved while the form is still in state EnEdicion, because after
                ' the update below eBeforeSave would refuse them.
                If Me.Estado.Identifier = cFormularioEncuestaEstado.enumIDEstado.EnEdicion AndAlso Me.Changed Then
                    boolChange = True
                    Me.Save(Nothing)
                End If
                ' The state goes through its own command instead of Save. The update command
                ' leaves IDEstado out, and eBeforeSave refuses any state but EnEdicion, so Save
                ' could not carry this change.
                cmmEstado = CmmCambiarEstado(NuevoEstado)
                ' CmmCambiarEstado returns Nothing for an unrecognised provider, which is turned
                ' into an explicit exception before anything else changes.
                If Not cmmEstado Is Nothing Then
                    cmmEstado.ExecuteNonQuery()
                Else
                    Throw New Exception("El comando de actualización del estado no es correcto. Contacte con asistencia técnica para solucionarlo.")
                End If
                ' The state object is reopened from the new ID so the Estado property matches what
                ' was just written to the database.
                Me.Estado = cFormularioEncuestaEstado.Open(CType(NuevoEstado, Integer))
                ' Assigning Estado goes through SetFKBradeRen, so the changed flag is reset
                ' afterwards from boolChange. For example, an edited form in state EnEdicion was
                ' saved above, giving SetChanged(False).
                Me.SetChanged(Not boolChange)
            Finally
                If Not cmmEstado Is Nothing Then cmmEstado.Dispose()
                cmmEstado = Nothing
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Builds the one-column state update for the active provider; unlike the insert and update
    ''' commands it is given no transaction.
    ''' </summary>
    Private Function CmmCambiarEstado(ByVal NuevoEstado As cFormularioEncuestaEstado.enumIDEstado) As IDbCommand
        Select Case TypeProvaiderBD
            Case enumTypeProvaiderBD.OleDb
                ' OleDb binds the two ? placeholders by position, so @IDEstado must be added
                ' before @Identifier.
                Dim cmmEstado As New OleDb.OleDbCommand("UPDATE FORMULARIOENCUESTA SET IDEstado = ? WHERE Identifier = ?", _
                                            CType(brasaRio.Config.Common.Config.ConnectionBD, OleDb.OleDbConnection))
                cmmEstado.CommandType = CommandType.Text
                Dim dbParameter As OleDb.OleDbParameter
                dbParameter = New OleDb.OleDbParameter("@IDEstado", OleDb.OleDbType.Integer)
                ' The enum value is stored directly as the parameter value, so its underlying
                ' integer is the ID written.
                dbParameter.Value = NuevoEstado
                cmmEstado.Parameters.Add(dbParameter)
                dbParameter = New OleDb.OleDbParameter("@Identifier", OleDb.OleDbType.Integer)
                dbParameter.Value = Me.Identifier
                cmmEstado.Parameters.Add(dbParameter)
                Return cmmEstado
            Case enumTypeProvaiderBD.SQL
                Dim cmmEstado As New SqlClient.SqlCommand("FORMULARIOENCUESTA_SETESTADO_SPP", _
                                            CType(brasaRio.Config.Common.Config.ConnectionBD, SqlClient.SqlConnection))
                cmmEstado.CommandType = CommandType.StoredProcedure
                Dim dbParameter As SqlClient.SqlParameter
                ' SqlClient binds by name, so here the order of @Identifier and @IDEstado does not
                ' matter as long as the names match FORMULARIOENCUESTA_SETESTADO_SPP.
                dbParameter = New SqlClient.SqlParameter("@Identifier", SqlDbType.Int)
                dbParameter.Value = Me.Identifier
                cmmEstado.Parameters.Add(dbParameter)
                dbParameter = New SqlClient.SqlParameter("@IDEstado", SqlDbType.Int)
                dbParameter.Value = NuevoEstado
                cmmEstado.Parameters.Add(dbParameter)
                Return cmmEstado
            ' Other providers get Nothing, which CambiarEstado turns into an exception.
            Case Else
                Return Nothing
        End Select
    End Function

#End Region

#Region "Clonar Formulario."

    ''' <summary>
    ''' Builds the update command that the base class runs on save. IDEstado is not among its
    ''' parameters, so a saved form keeps its stored state until CambiarEstado writes it.
    ''' </summary>
    Protected Overrides Function UpdateSqlCommand() As IDbCommand
        Select Case TypeProvaiderBD
            Case enumTypeProvaiderBD.SQL
                Dim cmmUpdate As New SqlClient.SqlCommand(NameTable & "_SPU", _
                            CType(brasaRio.Config.Common.Config.ConnectionBD, SqlClient.SqlConnection))
                cmmUpdate.CommandType = CommandType.StoredProcedure
                cmmUpdate.Transaction = CType(GetTransaction(), SqlClient.SqlTransaction)
                Dim objParm As SqlClient.SqlParameter
                ' The SqlClient branch identifies the row through the @Identifier parameter of
                ' NameTable & "_SPU".
                objParm = cmmUpdate.Parameters.Add("@Identifier", SqlDbType.Int)
                objParm.Value = Me.Identifier
                objParm = cmmUpdate.Parameters.Add("@Destino", SqlDbType.TinyInt)
                objParm.Value = p_bytDestino
                objParm = cmmUpdate.Parameters.Add("@FPublicacion", SqlDbType.SmallDateTime)
                objParm.Value = Properties.PopertyValueBD.GetValueDate(p_dttFPublicacion)
                objParm = cmmUpdate.Parameters.Add("@Observaciones", SqlDbType.VarChar)
                objParm.Value = Properties.PopertyValueBD.GetValueString(p_strObservaciones)
                objParm = cmmUpdate.Parameters.Add("@Plantilla", SqlDbType.Bit)
                objParm.Value = p_boolPlantilla
                objParm = cmmUpdate.Parameters.Add("@IdentCliente", SqlDbType.Int)
                objParm.Value = p_intIdentCliente
                objParm = cmmUpdate.Parameters.Add("@FInicio", SqlDbType.SmallDateTime)
                objParm.Value = Properties.PopertyValueBD.GetValueDate(p_dttFInicio)
                objParm = cmmUpdate.Parameters.Add("@FFin", SqlDbType.SmallDateTime)
                objParm.Value = Properties.PopertyValueBD.GetValueDate(p_dttFFin)
                objParm = cmmUpdate.Parameters.Add("@IDPublicador", SqlDbType.Int)
                objParm.Value = Properties.PopertyValueBD.GetValueFK(p_intIDPublicador)
                objParm = cmmUpdate.Parameters.Add("@IDTipo", SqlDbType.Int)
                objParm.Value = Properties.PopertyValueBD.GetValueFK(p_intIDTipo)
                objParm = cmmUpdate.Parameters.Add("@NombreFormulario", SqlDbType.VarChar)
                objParm.Value = Properties.PopertyValueBD.GetValueString(p_strNombreFormulario)
                objParm = cmmUpdate.Parameters.Add("@PWeb", SqlDbType.Bit)
                objParm.Value = p_boolPWeb
                Return cmmUpdate
            Case enumTypeProvaiderBD.OleDb
                ' In the OleDb branch the identifier is placed into the WHERE text itself, so
                ' there are eleven ? placeholders and the eleven parameters below must follow the
                ' SET column order.
                Dim cmmUpdate As New OleDb.OleDbCommand("UPDATE [" & Me.NameTable & "] SET [Destino] = ?, " & _
                                    "[FPublicacion] = ?, [Observaciones] = ?, [Plantilla] = ?, " & _
                                    "[IdentCliente] = ?, [FInicio] = ?, [FFin] = ?, [IDPublicador] = ?, " & _
                                    "[IDTipo] = ?, [NombreFormulario] = ?, [PWeb] = ? WHERE Identifier = " & Me.Identifier, _
                                    CType(brasaRio.Config.Common.Config.ConnectionBD, OleDb.OleDbConnection))
                cmmUpdate.CommandType = CommandType.Text
                cmmUpdate.Transaction = CType(GetTransaction(), OleDb.OleDbTransaction)
                Dim objParm As OleDb.OleDbParameter
                objParm = cmmUpdate.Parameters.Add("@Destino", OleDb.OleDbType.TinyInt)
                objParm.Value = p_bytDestino
                objParm = cmmUpdate.Parameters.Add("@FPublicacion", OleDb.OleDbType.Date)
                objParm.Value = Properties.PopertyValueBD.GetValueDate(p_dttFPublicacion)
                objParm = cmmUpdate.Parameters.Add("@Observaciones", OleDb.OleDbType.VarChar)
                objParm.Value = Properties.PopertyValueBD.GetValueString(p_strObservaciones)
                objParm = cmmUpdate.Parameters.Add("@Plantilla", OleDb.OleDbType.Boolean)
                objParm.Value = p_boolPlantilla
                objParm = cmmUpdate.Parameters.Add("@IdentCliente", OleDb.OleDbType.Integer)
                objParm.Value = p_intIdentCliente
                objParm = cmmUpdate.Parameters.Add("@FInicio", OleDb.OleDbType.Date)
                objParm.Value = Properties.PopertyValueBD.GetValueDate(p_dttFInicio)
                objParm = cmmUpdate.Parameters.Add("@FFin", OleDb.OleDbType.Date)
                objParm.Value = Properties.PopertyValueBD.GetValueDate(p_dttFFin)
                objParm = cmmUpdate.Parameters.Add("@IDPublicador", OleDb.OleDbType.Integer)
                objParm.Value = Properties.PopertyValueBD.GetValueFK(p_intIDPublicador)
                objParm = cmmUpdate.Parameters.Add("@IDTipo", OleDb.OleDbType.Integer)
                objParm.Value = Properties.PopertyValueBD.GetValueFK(p_intIDTipo)
                objParm = cmmUpdate.Parameters.Add("@NombreFormulario", OleDb.OleDbType.VarChar)
                objParm.Value = Properties.PopertyValueBD.GetValueString(p_strNombreFormulario)
                objParm = cmmUpdate.Parameters.Add("@PWeb", OleDb.OleDbType.Boolean)
                objParm.Value = p_boolPWeb
                Return cmmUpdate
            Case Else
                Return Nothing
        End Select
    End Function

    ''' <summary>
    ''' Where the form is aimed, stored as a byte.
    ''' </summary>
    Public Property Destino() As DetinoFormulario
        Get
            Return CType(Me.p_bytDestino, DetinoFormulario)
        End Get
        Set(ByVal Value As DetinoFormulario)
            ' Because this comparison comes first, reassigning the current value returns before
            ' the enum check and never throws.
            If Me.p_bytDestino = CByte(Value) Then Exit Property
            ' Only defined members are accepted; for example 3 fails IsDefined and raises
            ' InvalidEnumArgumentException, while Web (1) and PC (2) go on to ValidateByte.
            If Not [Enum].IsDefined(GetType(DetinoFormulario), Value) Then _
                Throw New ComponentModel.InvalidEnumArgumentException("Value", CInt(Value), GetType(DetinoFormulario))
            ' The byte returned by ValidateByte is stored, and DestinoChanged fires only after it.
            Me.p_bytDestino = ValidateByte("Destino", CByte(Value), 0, 0, "")
            RaiseEvent DestinoChanged(Me, Me.ArgumentPropertyChanged)
        End Set
    End Property

    ''' <summary>
    ''' Friend, so code elsewhere in the assembly can read whether this form is in the middle of
    ''' Clone.
    ''' </summary>
    Friend ReadOnly Property Clonando() As Boolean
        Get
            Return Me.p_boolClonando
        End Get
    End Property

    ''' <summary>
    ''' Copies languages, form translations, Destino, Observaciones and questions from another form
    ''' into this one. Other scalar values such as the name, dates, publisher, type and state keep
    ''' this instance's values.
    ''' </summary>
    Public Overrides Sub Clone(ByVal objSource As brasaRio.BradeRen.cBaseFD)
        If objSource Is Nothing Then Throw New ArgumentNullException("objSource")
        ' Any other cBaseFD type raises InvalidCastException; Nothing raises ArgumentNullException
        ' first.
        If TypeOf objSource Is cFormularioEncuesta Then
            Try
                Me.p_boolClonando = True
                With CType(objSource, cFormularioEncuesta)
                    ' Languages go first: each language added here fires
                    ' p_objIdiomas_eAfterItemAdded, which adds blank translations to the form and
                    ' to this form's current questions and values.
                    ClonarIdiomas(CType(objSource, cFormularioEncuesta))
                    ' Runs after ClonarIdiomas so its DeleteAll also discards the blank form
                    ' translations the language handler has just added, replacing them with copies
                    ' from the source.
                    ClonarTraducciones(CType(objSource, cFormularioEncuesta))
                    ' These assignments go through the property setters, so they validate and
                    ' raise DestinoChanged and ObservacionesChanged when the values differ.
                    Me.Destino = .Destino
                    Me.Observaciones = .Observaciones
                    ' Questions are copied after the languages, so the language handler has
                    ' already run and the copied questions get only the translations copied from
                    ' the source.
                    ClonarCuestiones(CType(objSource, cFormularioEncuesta))
                End With
            Finally
                Me.p_boolClonando = False
            End Try
        Else
            Throw New InvalidCastException
        End If
    End Sub

    ''' <summary>
    ''' Replaces every form translation with copies taken from the source form.
    ''' </summary>
    Private Sub ClonarTraducciones(ByVal objFormularioEncuesta As cFormularioEncuesta)
        Me.Traducciones.DeleteAll()
        Dim i As Integer
        Dim objTraduccion As cFormularioEncuestaTraduccion
        For i = 0 To objFormularioEncuesta.Idiomas.Count - 1
            ' Each loop pass takes the index up to the source's language count and copies the
            ' source translation at that same index into a new detail item.
            objTraduccion = CType(Me.Traducciones.NewDetailCollection, cFormularioEncuestaTraduccion)
            objTraduccion.Clone(objFormularioEncuesta.Traducciones(i))
            ' Idioma is assigned explicitly after Clone, so the new translation refers to the same
            ' language object as the source one.
            objTraduccion.Idioma = objFormularioEncuesta.Traducciones(i).Idioma
            Me.Traducciones.Add(objTraduccion)
        Next
    End Sub

    ''' <summary>
    ''' Rebuilds the language list to mirror the source form, copying only the Idioma of each entry.
    ''' </summary>
    Private Sub ClonarIdiomas(ByVal objFormularioEncuesta As cFormularioEncuesta)
        ' Existing languages of this form are cleared before the source's are added.
        Me.Idiomas.DeleteAll()
        Dim i As Integer
        Dim objFormularioIdioma As cFormularioEncuestaIdioma
        ' Each Add outside opening or saving fires p_objIdiomas_eAfterItemAdded, so every copied
        ' language also creates translation entries.
        For i = 0 To objFormularioEncuesta.Idiomas.Count - 1
            objFormularioIdioma = CType(Me.Idiomas.NewDetailCollection, cFormularioEncuestaIdioma)
            objFormularioIdioma.Idioma = objFormularioEncuesta.Idiomas(i).Idioma
            Me.Idiomas.Add(objFormularioIdioma)
        Next
    End Sub

    ''' <summary>
    ''' Appends a copy of each source question, with its translations and values, to this form's
    ''' questions; existing questions of this form are not removed.
    ''' </summary>
    Private Sub ClonarCuestiones(ByVal objFormularioEncuesta As cFormularioEncuesta)
        Dim intCuestion As Integer
        Dim objCuestion As cFormularioEncuestaCuestion
        Dim objCuestionIdioma As cFormularioEncuestaCuestionIdioma
        For intCuestion = 0 To objFormularioEncuesta.Cuestiones.Count - 1
            ' New questions are created through the collection's NewDetailCollection so they
            ' belong to this form's collection before Clone copies the data.
            objCuestion = CType(Me.Cuestiones.NewDetailCollection, cFormularioEncuestaCuestion)
            objCuestion.Clone(objFormularioEncuesta.Cuestiones(intCuestion))
            Me.Cuestiones.Add(objCuestion)
            Dim intTraduccion As Integer
            ' Translations of the new question are cleared before copying, so it ends with exactly
            ' the source question's translations.
            objCuestion.Traducciones.DeleteAll()
            For intTraduccion = 0 To objFormularioEncuesta.Cuestiones(intCuestion).Traducciones.Count - 1
                objCuestionIdioma = CType(objCuestion.Traducciones.NewDetailCollection, cFormularioEncuestaCuestionIdioma)
                objCuestionIdioma.Clone(objFormularioEncuesta.Cuestiones(intCuestion).Traducciones(intTraduccion))
                ' The language reference is copied explicitly after Clone, as for the form
                ' translations.
                objCuestionIdioma.Idioma = objFormularioEncuesta.Cuestiones(intCuestion).Traducciones(intTraduccion).Idioma
                objCuestion.Traducciones.Add(objCuestionIdioma)
            Next
            ' Values are copied after the question has been added and its translations rebuilt;
            ' ClonarValores handles the next level of nesting.
            ClonarValores(objCuestion, objFormularioEncuesta.Cuestiones(intCuestion))
        Next
        objCuestion = Nothing
    End Sub

    ''' <summary>
    ''' Copies every value of objCuestion into newCuestion, one level below questions, with the same
    ''' create, clone, add, then rebuild-translations pattern.
    ''' </summary>
    Private Sub ClonarValores(ByVal newCuestion As cFormularioEncuestaCuestion, ByVal objCuestion As cFormularioEncuestaCuestion)
        Dim intValor As Integer
        Dim objValor As cFormularioEncuestaCuestionValor
        Dim objValorIdioma As cFormularioEncuestaCuestionValorIdioma
        For intValor = 0 To objCuestion.Valores.Count - 1
            objValor = CType(newCuestion.Valores.NewDetailCollection, cFormularioEncuestaCuestionValor)
            objValor.Clone(objCuestion.Valores(intValor))
            newCuestion.Valores.Add(objValor)
            Dim intTraduccion As Integer
            ' Clearing first leaves the copied value with exactly the source value's translations.
            objValor.Traducciones.DeleteAll()
            For intTraduccion = 0 To objCuestion.Valores(intValor).Traducciones.Count - 1
                objValorIdioma = CType(objValor.Traducciones.NewDetailCollection, cFormularioEncuestaCuestionValorIdioma)
                objValorIdioma.Clone(objCuestion.Valores(intValor).Traducciones(intTraduccion))
                objValorIdioma.Idioma = objCuestion.Valores(intValor).Traducciones(intTraduccion).Idioma
                objValor.Traducciones.Add(objValorIdioma)
            Next
        Next
        objValor = Nothing
    End Sub

#End Region

    ''' <summary>
    ''' Creates the four detail collections before anything can read them; the Idiomas one must
    ''' exist so its WithEvents handlers are attached.
    ''' </summary>
    Public Sub New()
        Me.NewCuestiones()
        Me.NewIdiomas()
        Me.NewContactos()
        Me.NewTraducciones()
    End Sub

    ''' <summary>
    ''' Creates a new form for a publisher with one starting language, whose translation entry is
    ''' added by the language handler.
    ''' </summary>
    Public Sub New(ByVal intIDPublicador As Integer, ByVal objIdiomaDef As cIdioma)
        Me.New()
        ' The publisher ID is written to the field directly, bypassing the Publicador setter, so
        ' no validation runs and no event fires.
        p_intIDPublicador = intIDPublicador
        Dim objIdioma As cFormularioEncuestaIdioma
        ' Adding the default language fires p_objIdiomas_eAfterItemAdded, which gives the form its
        ' first translation; there are no questions yet, so nothing else is added.
        objIdioma = CType(Me.Idiomas.NewDetailCollection, cFormularioEncuestaIdioma)
        objIdioma.Idioma = objIdiomaDef
        Me.Idiomas.Add(objIdioma)
        ' The default language also becomes the language the form is shown in.
        Me.IdiomaTexto = objIdiomaDef
        ' Clears the changed flag so a freshly built form with its default language does not count
        ' as edited.
        Me.SetChanged(False)
    End Sub

    ''' <summary>
    ''' Shadows the base Open so callers get a cFormularioEncuesta with IdiomaTexto already set.
    ''' </summary>
    Public Shared Shadows Function Open(ByVal Identifier As Integer) As cFormularioEncuesta
        Dim objFormulario As New cFormularioEncuesta
        ' OpenData loads the row through LoadDataProperties; its result replaces the empty
        ' instance created above.
        objFormulario = CType(objFormulario.OpenData(Identifier), cFormularioEncuesta)
        ' The first loaded language becomes the display language, so a stored form is expected to
        ' have at least one language.
        objFormulario.IdiomaTexto = objFormulario.Idiomas(0).Idioma
        Return objFormulario
    End Function

#Region "Grabar el formulario"

    ''' <summary>
    ''' Collects every validation message before failing, so the user sees all problems at once
    ''' instead of only the first.
    ''' </summary>
    Private Sub ComprobarDatos()
        ' Messages are queued in the order they are found: name, then form translations, then
        ' questions.
        Dim objExceptions As New Queue(Of String)
        Try
            If String.IsNullOrEmpty(Me.NombreFormulario) Then objExceptions.Enqueue("Introduzca el nombre del formulario.")
            Dim i As Integer
            ' One message per form translation with a null or empty Nombre, naming the language;
            ' for example, an empty name and two untranslated languages give three messages.
            For i = 0 To Me.Traducciones.Count - 1
                If String.IsNullOrEmpty(Me.Traducciones(i).Nombre) Then _
                    objExceptions.Enqueue("A formulario, le falta la traducción de la Descripción al Idioma " & Me.Traducciones(i).Idioma.Idioma & ".")
            Next
            For i = 0 To Me.Cuestiones.Count - 1
                ' Questions in state UDeleted or Saved are skipped. The rest add their own messages
                ' to the same queue.
                If (Me.Cuestiones(i).StateItem <> cBaseFD.cDetailsFD.enumStateDetail.UDeleted) And (Me.Cuestiones(i).StateItem <> cBaseFD.cDetailsFD.enumStateDetail.Saved) Then
                    Me.Cuestiones(i).ComprobarDatos(objExceptions)
                End If
            Next
            ' With no queued messages the check passes silently; otherwise a single
            ' ExceptionColaErrores carries the whole queue.
            If objExceptions.Count > 0 Then Throw New ExceptionColaErrores("Datos del formulario incorrectos.", objExceptions)
        Finally
            objExceptions = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Rejects a delete by throwing an exception instead of using the cancel argument e.
    ''' </summary>
    Private Sub cFormularioEncuesta_eBeforeDelete(ByVal Sender As brasaRio.BradeRen.cBaseFD, ByVal e As brasaRio.BradeRen.EventsFD.cArgumentCancelEvent) Handles MyBase.eBeforeDelete
        ' Deleting is allowed only in state EnEdicion, the same rule as saving.
        If Me.Estado.Identifier <> cFormularioEncuestaEstado.enumIDEstado.EnEdicion Then _
            Throw New Exception("En el estado actual del formulario no se pueden eliminar. Cambie al estado en edición.")
    End Sub

    ''' <summary>
    ''' Rejects a save by throwing an exception instead of using the cancel argument e.
    ''' </summary>
    Private Sub cFormularioEncuesta_eBeforeSave(ByVal Sender As brasaRio.BradeRen.cBaseFD, ByVal e As brasaRio.BradeRen.EventsFD.cArgumentCancelEvent) Handles MyBase.eBeforeSave
        ' Saving is refused outside state EnEdicion before any data check runs. CambiarEstado
        ' relies on this order to save pending edits while still in state EnEdicion.
        If Me.Estado.Identifier <> cFormularioEncuestaEstado.enumIDEstado.EnEdicion Then _
            Throw New Exception("En el estado actual del formulario no se pueden guadar los cambios. Cambie al estado en edición.")
        ' The data checks run only once the state check has passed.
        ComprobarDatos()
    End Sub

#End Region

#Region "Operaciones sobre las traducciones"

    ''' <summary>
    ''' Declared WithEvents so the two handlers below follow whichever collection NewIdiomas
    ''' assigns.
    ''' </summary>
    Private WithEvents p_objIdiomas As cCollectionFormularioEncuestaIdioma

    ''' <summary>
    ''' Keeps translations in step with the form's languages whenever a language is added by code or
    ''' by the user.
    ''' </summary>
    Private Sub p_objIdiomas_eAfterItemAdded(ByVal Sender As brasaRio.BradeRen.cBaseFD.cCollectionDetailsFD, ByVal e As brasaRio.BradeRen.EventsFD.cArgumentItemEvent) Handles p_objIdiomas.eAfterItemAdded
        ' While the collection is opening or saving, added items come from the stored data, so no
        ' translations are generated for them.
        If Sender.OpeningOrSaving Then Exit Sub
        Dim objEncuestaIdioma As cFormularioEncuestaIdioma = CType(e.Item, cFormularioEncuestaIdioma)
        ' The form translation is added first, then one translation for each question and each
        ' question value.
        Me.AgregarTraduccionIdioma(objEncuestaIdioma)
        Me.AgregarCuestionesIdioma(objEncuestaIdioma)
    End Sub


    ''' <summary>
    ''' Adds one blank form translation for the new language; its Nombre stays empty until filled,
    ''' which ComprobarDatos reports on save.
    ''' </summary>
    Private Sub AgregarTraduccionIdioma(ByVal objEncuestaIdioma As cFormularioEncuestaIdioma)
        Dim objTraduccion As cFormularioEncuestaTraduccion = CType(Me.Traducciones.NewDetailCollection, cFormularioEncuestaTraduccion)
        objTraduccion.Idioma = objEncuestaIdioma.Idioma
        Me.Traducciones.Add(objTraduccion)
    End Sub

    ''' <summary>
    ''' For example, a form with two questions, the first with three values, gets 2 question
    ''' translations and 3 value translations for the new language.
    ''' </summary>
    Private Sub AgregarCuestionesIdioma(ByVal objEncuestaIdioma As cFormularioEncuestaIdioma)
        Dim intCuestion As Integer
        For intCuestion = 0 To Me.Cuestiones.Count - 1
            Dim objTraduccion As cFormularioEncuestaCuestionIdioma
            objTraduccion = CType(Me.Cuestiones(intCuestion).Traducciones.NewDetailCollection, cFormularioEncuestaCuestionIdioma)
            objTraduccion.Idioma = objEncuestaIdioma.Idioma
            Me.Cuestiones(intCuestion).Traducciones.Add(objTraduccion)
            Dim intValor As Integer
            ' Values of each question get their own translation items, one per value, in the same
            ' language.
            For intValor = 0 To Me.Cuestiones(intCuestion).Valores.Count - 1
                Dim objTraduccionValor As cFormularioEncuestaCuestionValorIdioma
                objTraduccionValor = CType(Me.Cuestiones(intCuestion).Valores(intValor).Traducciones.NewDetailCollection, cFormularioEncuestaCuestionValorIdioma)
                objTraduccionValor.Idioma = objEncuestaIdioma.Idioma
                Me.Cuestiones(intCuestion).Valores(intValor).Traducciones.Add(objTraduccionValor)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Unlike the add handler this one has no OpeningOrSaving check, so it runs on every deletion
    ''' from the language collection.
    ''' </summary>
    Private Sub p_objIdiomas_eAfterItemDeleted(ByVal Sender As brasaRio.BradeRen.cBaseFD.cCollectionDetailsFD, ByVal e As brasaRio.BradeRen.EventsFD.cArgumentItemEvent) Handles p_objIdiomas.eAfterItemDeleted
        Dim objEncuestaIdioma As cFormularioEncuestaIdioma = CType(e.Item, cFormularioEncuestaIdioma)
        Me.EliminarTraduccionesIdioma(objEncuestaIdioma)
        Me.EliminarCuestionesIdioma(objEncuestaIdioma)
    End Sub

    ''' <summary>
    ''' Removes the form translation whose language has the same Identifier as the deleted one; the
    ''' match is by identifier, not by object reference.
    ''' </summary>
    Private Sub EliminarTraduccionesIdioma(ByVal objEncuestaIdioma As cFormularioEncuestaIdioma)
        Dim intTraduccion As Integer
        For intTraduccion = 0 To Me.Traducciones.Count - 1
            If Me.Traducciones(intTraduccion).Idioma.Identifier = objEncuestaIdioma.Idioma.Identifier Then
                Me.Traducciones.DeleteItem(Me.Traducciones(intTraduccion))
                ' Only the first match is removed, and stopping right after DeleteItem means the
                ' count taken before the delete is never used again.
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Removes the deleted language's translation from each question and from each value of each
    ''' question, at most one match per collection.
    ''' </summary>
    Private Sub EliminarCuestionesIdioma(ByVal objEncuestaIdioma As cFormularioEncuestaIdioma)
        Dim intCuestion, intTraduccion, intValor, intTraduccionValor As Integer
        For intCuestion = 0 To Me.Cuestiones.Count - 1
            For intTraduccion = 0 To Me.Cuestiones(intCuestion).Traducciones.Count - 1
                If Me.Cuestiones(intCuestion).Traducciones(intTraduccion).Idioma.Identifier = objEncuestaIdioma.Idioma.Identifier Then
                    Me.Cuestiones(intCuestion).Traducciones.DeleteItem(Me.Cuestiones(intCuestion).Traducciones(intTraduccion))
                    Exit For
                End If
            Next
            ' Value translations are searched separately for every value of the current question,
            ' after that question's own translation.
            For intValor = 0 To Me.Cuestiones(intCuestion).Valores.Count - 1
                For intTraduccionValor = 0 To Me.Cuestiones(intCuestion).Valores(intValor).Traducciones.Count - 1
                    If Me.Cuestiones(intCuestion).Valores(intValor).Traducciones(intTraduccionValor).Idioma.Identifier = objEncuestaIdioma.Idioma.Identifier Then
                        Me.Cuestiones(intCuestion).Valores(intValor).Traducciones.DeleteItem(Me.Cuestiones(intCuestion).Valores(intValor).Traducciones(intTraduccionValor))
                        Exit For
                    End If
                Next
            Next
        Next
    End Sub

#End Region

#Region "Propiedad que mantine el idioma actual del formulario"
    ''' <summary>
    ''' Display language of the form. It has no Changed event and is not written by the insert or
    ''' update command; Open and the second constructor set it.
    ''' </summary>
    Private p_IdiomaTexto As cIdioma
    Public Property IdiomaTexto() As cIdioma
        Get
            Return Me.p_IdiomaTexto
        End Get
        Set(ByVal Value As cIdioma)
            Me.p_IdiomaTexto = Value
        End Set
    End Property
#End Region

#Region "Control de facilitar la búsqueda de encuestas."

    '''<summary>Formulario encuesta que devuelve la relación de los formularios de encuesta, grabados</summary>
    Public Shared Function FormulariosEncuesta(ByVal IDPublicador As Integer) As List(Of sListaFormulariosEncuesta)
        ' Runs FORMULARIOENCUESTA_SPC for one publisher and turns each row into an ID and name
        ' pair.
        Dim colFormularios As New List(Of sListaFormulariosEncuesta)
        Dim drDatosFormularios As IDataReader = Nothing
        Try
            Dim objFormulario As sListaFormulariosEncuesta
            Select Case TypeProvaiderBD
                Case enumTypeProvaiderBD.SQL
                    Dim cmmDatos As New SqlClient.SqlCommand("FORMULARIOENCUESTA_SPC", CType(brasaRio.Config.Common.Config.ConnectionBD, SqlClient.SqlConnection))
                    cmmDatos.CommandType = CommandType.StoredProcedure
                    Dim prmParam As SqlClient.SqlParameter
                    prmParam = cmmDatos.Parameters.Add("@IDPublicador", SqlDbType.Int)
                    prmParam.Value = IDPublicador
                    drDatosFormularios = cmmDatos.ExecuteReader()
                Case enumTypeProvaiderBD.OleDb
                    Dim cmmDatos As New OleDb.OleDbCommand("FORMULARIOENCUESTA_SPC", CType(brasaRio.Config.Common.Config.ConnectionBD, OleDb.OleDbConnection))
                    cmmDatos.CommandType = CommandType.StoredProcedure
                    Dim prmParam As OleDb.OleDbParameter
                    prmParam = cmmDatos.Parameters.Add("@IDPublicador", OleDb.OleDbType.Integer)
                    prmParam.Value = IDPublicador
                    drDatosFormularios = cmmDatos.ExecuteReader()
            End Select
            ' Each row must have an integer ID in column 0 and a non-null string name in column 1,
            ' because GetInt32 and GetString read them by position.
            Do While drDatosFormularios.Read
                objFormulario = New sListaFormulariosEncuesta
                objFormulario.IDFormulario = drDatosFormularios.GetInt32(0)
                objFormulario.NombreFormulario = drDatosFormularios.GetString(1)
                colFormularios.Add(objFormulario)
            Loop
            ' The Return value is evaluated before the Finally block runs, so clearing
            ' colFormularios there does not affect what the caller receives.
            Return colFormularios
        Finally
            If Not drDatosFormularios Is Nothing Then
                drDatosFormularios.Dispose()
                drDatosFormularios = Nothing
            End If
            colFormularios = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns contacts that are not yet in this form's Contactos, with columns Identifier, Nombre
    ''' and email.
    ''' </summary>
    Public Function SugerirContactos() As DataTable
        Dim dtsContactos As New DataTable
        Dim cmmDatos As IDbCommand = Nothing
        Dim dadDatos As IDataAdapter
        Try
            Dim strClausulaIN As String = ""
            Dim strSQL As String
            Dim strClausulaWhere As String = ""
            Dim i As Integer
            ' Builds a comma-separated list of contact identifiers; for example contacts 4 and 7
            ' give "4,7,".
            For i = 0 To Me.Contactos.Count - 1
                strClausulaIN &= CStr(Me.Contactos.Item(i).Contacto.Identifier) & ","
            Next
            ' The trailing comma is trimmed and a NOT IN filter added, so "4,7," becomes WHERE
            ' Identifier NOT IN(4,7); with no contacts the list stays empty and every contact is
            ' returned.
            If strClausulaIN.Length > 1 Then
                strClausulaIN = strClausulaIN.Substring(0, strClausulaIN.Length - 1)
                strClausulaWhere = "WHERE Identifier NOT IN(" & strClausulaIN & ")"
            End If
            strSQL = ("SELECT Identifier, Nombre, email FROM CONTACTO " & strClausulaWhere)
            Select Case TypeProvaiderBD
                Case enumTypeProvaiderBD.SQL
                    cmmDatos = New SqlClient.SqlCommand(strSQL, CType(brasaRio.Config.Common.Config.ConnectionBD, SqlClient.SqlConnection))
                    cmmDatos.CommandType = CommandType.Text
                    dadDatos = New SqlClient.SqlDataAdapter(CType(cmmDatos, SqlClient.SqlCommand))
                    CType(dadDatos, SqlClient.SqlDataAdapter).Fill(dtsContactos)
                Case enumTypeProvaiderBD.OleDb
                    cmmDatos = New OleDb.OleDbCommand(strSQL, CType(brasaRio.Config.Common.Config.ConnectionBD, OleDb.OleDbConnection))
                    cmmDatos.CommandType = CommandType.Text
                    dadDatos = New OleDb.OleDbDataAdapter(CType(cmmDatos, OleDb.OleDbCommand))
                    CType(dadDatos, OleDb.OleDbDataAdapter).Fill(dtsContactos)
            End Select
            ' The filled table is returned before the Finally block clears the local variable, so
            ' the caller still gets it.
            Return dtsContactos
        Finally
            dadDatos = Nothing
            If Not cmmDatos Is Nothing Then cmmDatos.Dispose()
            cmmDatos = Nothing
            dtsContactos = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Lightweight ID and name pair returned by FormulariosEncuesta, so a list can be shown without
    ''' opening full forms.
    ''' </summary>
    Public Structure sListaFormulariosEncuesta
        Public IDFormulario As Integer
        Public NombreFormulario As String
    End Structure

#End Region

#Region " Impresión de encuestas "

    ''' <summary>
    ''' Returns every row of the FORMULARIOENCUESTA_VF view as a DataTable, using FindSqlCommand;
    ''' for an unrecognised provider the table stays empty.
    ''' </summary>
    Public Shared Function FormulariosEncuestas() As DataTable
        Dim dtsFormulario As New DataTable
        ' In each branch the command and adapter are disposed in Finally even when Fill throws.
        Select Case TypeProvaiderBD
            Case enumTypeProvaiderBD.OleDb
                Dim oleCommand As OleDb.OleDbCommand = CType(FindSqlCommand(), OleDb.OleDbCommand)
                Dim oleDbAdapter As New OleDb.OleDbDataAdapter(oleCommand)
                Try
                    oleDbAdapter.Fill(dtsFormulario)
                Finally
                    oleCommand.Dispose()
                    oleCommand = Nothing
                    oleDbAdapter.Dispose()
                    oleDbAdapter = Nothing
                End Try
            Case enumTypeProvaiderBD.SQL
                Dim sqlCmd As SqlClient.SqlCommand = CType(FindSqlCommand(), SqlClient.SqlCommand)
                Dim sqlAdapter As New SqlClient.SqlDataAdapter(sqlCmd)
                Try
                    sqlAdapter.Fill(dtsFormulario)
                Finally
                    sqlCmd.Dispose()
                    sqlCmd = Nothing
                    sqlAdapter.Dispose()
                    sqlAdapter = Nothing
                End Try
        End Select
        Return dtsFormulario
    End Function

    ''' <summary>
    ''' Fills the three tables of the typed dataset dtsENCUESTAS for printing one form in one
    ''' language, then stores strCRequerida in the header row.
    ''' </summary>
    Public Shared Function GetDatosImpresion(ByVal intIDFormulario As Integer, ByVal intIDIdioma As Integer, ByVal strCRequerida As String) As dtsENCUESTAS
        Dim dtsFormulario As New dtsENCUESTAS
        Select Case TypeProvaiderBD
            Case enumTypeProvaiderBD.OleDb
                Dim cmmImpresion As New OleDb.OleDbCommand("FORMULARIOENCUESTA_ENCUESTA_SPC", CType(brasaRio.Config.Common.Config.ConnectionBD, OleDb.OleDbConnection))
                Dim prmImpresion As OleDb.OleDbParameter
                ' One adapter and command serve all three fills; only CommandText changes between
                ' them, so each procedure receives the same @IDFormularioEncuesta and @IDIdioma
                ' parameters.
                Dim daImpresion As New OleDb.OleDbDataAdapter(cmmImpresion)
                Try
                    cmmImpresion.CommandType = CommandType.StoredProcedure
                    prmImpresion = cmmImpresion.Parameters.Add("@IDFormularioEncuesta", OleDb.OleDbType.Integer)
                    prmImpresion.Value = intIDFormulario
                    prmImpresion = cmmImpresion.Parameters.Add("@IDIdioma", OleDb.OleDbType.Integer)
                    prmImpresion.Value = intIDIdioma
                    daImpresion.Fill(dtsFormulario.FORMULARIOENCUESTA_ENCUESTA_SPC)
                    ' The questions and values procedures reuse the parameters added for the
                    ' header procedure, so they must accept the same two parameter names.
                    cmmImpresion.CommandText = "FORMULARIOENCUESTA_PREGUNTAS_SPC"
                    daImpresion.Fill(dtsFormulario.FORMULARIOENCUESTA_PREGUNTAS_SPC)
                    cmmImpresion.CommandText = "FORMULARIOENCUESTA_VALORES_SPC"
                    daImpresion.Fill(dtsFormulario.FORMULARIOENCUESTA_VALORES_SPC)
                Finally
                    daImpresion.Dispose()
                    daImpresion = Nothing
                    cmmImpresion.Dispose()
                    cmmImpresion = Nothing
                End Try
            Case enumTypeProvaiderBD.SQL
                Dim cmmImpresion As New SqlClient.SqlCommand("FORMULARIOENCUESTA_ENCUESTA_SPC", CType(brasaRio.Config.Common.Config.ConnectionBD, SqlClient.SqlConnection))
                Dim prmImpresion As SqlClient.SqlParameter
                Dim daImpresion As New SqlClient.SqlDataAdapter(cmmImpresion)
                Try
                    cmmImpresion.CommandType = CommandType.StoredProcedure
                    prmImpresion = cmmImpresion.Parameters.Add("@IDFormularioEncuesta", SqlDbType.Int)
                    prmImpresion.Value = intIDFormulario
                    prmImpresion = cmmImpresion.Parameters.Add("@IDIdioma", SqlDbType.Int)
                    prmImpresion.Value = intIDIdioma
                    daImpresion.Fill(dtsFormulario.FORMULARIOENCUESTA_ENCUESTA_SPC)
                    cmmImpresion.CommandText = "FORMULARIOENCUESTA_PREGUNTAS_SPC"
                    daImpresion.Fill(dtsFormulario.FORMULARIOENCUESTA_PREGUNTAS_SPC)
                    cmmImpresion.CommandText = "FORMULARIOENCUESTA_VALORES_SPC"
                    daImpresion.Fill(dtsFormulario.FORMULARIOENCUESTA_VALORES_SPC)
                Finally
                    daImpresion.Dispose()
                    daImpresion = Nothing
                    cmmImpresion.Dispose()
                    cmmImpresion = Nothing
                End Try
        End Select
        ' Writes strCRequerida into the first header row, so the header procedure must have
        ' returned at least one row.
        CType(dtsFormulario.FORMULARIOENCUESTA_ENCUESTA_SPC.Rows(0), dtsENCUESTAS.FORMULARIOENCUESTA_ENCUESTA_SPCRow).CuestionRequeridaIdioma = strCRequerida
        Return dtsFormulario
    End Function

#End Region

End Class
