Imports brasaRio
Imports brasaRio.Properties
Imports Config = brasaRio.Config.Common.Config
''' <summary>
''' Represents one row of the PUBLICADOR table on top of the cMasterFD base class. The base class
''' drives opening and saving. This class supplies the table name, the mapping from a DataRow to
''' fields, and the insert and update commands for each provider.
''' </summary>
Public Class cPublicador
    Inherits brasaRio.BradeRen.cBaseFD.cMasterFD
    ''' <summary>
    ''' Each ...Changed event is raised only by its own property setter, and only after the stored
    ''' value has really changed. LoadDataProperties writes the backing fields directly, so loading
    ''' a row raises none of these events.
    ''' </summary>
    Public Event NombreChanged As brasaRio.BradeRen.EventsFD.dPropertyChanged
    Public Event ApellidosChanged As brasaRio.BradeRen.EventsFD.dPropertyChanged
    Public Event emailChanged As brasaRio.BradeRen.EventsFD.dPropertyChanged
    Public Event EmpresaChanged As brasaRio.BradeRen.EventsFD.dPropertyChanged
    Public Event CargoChanged As brasaRio.BradeRen.EventsFD.dPropertyChanged
    Public Event ActivoChanged As brasaRio.BradeRen.EventsFD.dPropertyChanged
    Public Event IdiomaChanged As brasaRio.BradeRen.EventsFD.dPropertyChanged
    Public Event TipoChanged As brasaRio.BradeRen.EventsFD.dPropertyChanged
    Public Event IdentAddSChanged As brasaRio.BradeRen.EventsFD.dPropertyChanged
    Public Event PasswordChanged As brasaRio.BradeRen.EventsFD.dPropertyChanged
    Public Event RegistradoChanged As brasaRio.BradeRen.EventsFD.dPropertyChanged
    Public Event MailHostChanged As brasaRio.BradeRen.EventsFD.dPropertyChanged
    Public Event MailPortChanged As brasaRio.BradeRen.EventsFD.dPropertyChanged
    Public Event MailUserChanged As brasaRio.BradeRen.EventsFD.dPropertyChanged
    Public Event MailPasswordChanged As brasaRio.BradeRen.EventsFD.dPropertyChanged

    ''' <summary>
    ''' The backing fields hold values as read from the row or as returned by the Validate helpers.
    ''' The insert and update commands read these fields directly, never the public properties.
    ''' </summary>
    Dim p_strNombre As String
    Dim p_strApellidos As String
    Dim p_stremail As String
    Dim p_strEmpresa As String
    Dim p_strCargo As String
    Dim p_boolActivo As Boolean
    ''' <summary>
    ''' -1 is the "no language" marker. LoadDataProperties skips cIdioma.Open when it reads -1, and
    ''' an object that never gets a language passes -1 to GetValueFK when it is saved.
    ''' </summary>
    Dim p_intIDIdioma As Integer = -1
    Dim p_bytTipo As Byte
    Dim p_intIdentAddS As Integer
    Dim p_strPassword As String
    Dim p_boolRegistrado As Boolean
    Dim p_strMailHost As String
    ''' <summary>
    ''' An object that neither loads a row nor has MailPort set is saved with 25. That is the port
    ''' number the SMTP standard assigns.
    ''' </summary>
    Dim p_intMailPort As Integer = 25
    Dim p_strMailUser As String
    Dim p_strMailPassword As String
    ''' <summary>
    ''' Cached language object kept beside p_intIDIdioma. The Idioma getter overwrites it with
    ''' whatever GetFKBradeRen returns, and the setter replaces it only when SetFKBradeRen returns
    ''' True.
    ''' </summary>
    Dim p_objIdioma As cIdioma

    Public Property Nombre() As String
        Get
            Return (p_strNombre)
        End Get
        Set(ByVal Value As String)
            ' The change test runs on the raw value, before validation. VB's string <> treats
            ' Nothing and "" as equal, so assigning "" while the field still holds Nothing stores
            ' nothing and raises no event. Every string setter in this class behaves the same way.
            If p_strNombre <> Value Then
                ' Only the third and fourth ValidateString arguments vary between fields. The
                ' third is False here and for Apellidos, email and Password, and True for Empresa,
                ' Cargo and the three Mail strings. The number is 50 here, 100 for Apellidos,
                ' email, Empresa and Cargo, 20 for Password and 255 for the Mail strings.
                p_strNombre = ValidateString("Nombre", Value, False, 50, "")
                ' ArgumentPropertyChanged comes from the base class and is passed as is with every
                ' event.
                RaiseEvent NombreChanged(Me, ArgumentPropertyChanged)
            End If
        End Set
    End Property

    Public Property Apellidos() As String
        Get
            Return (p_strApellidos)
        End Get
        Set(ByVal Value As String)
            If p_strApellidos <> Value Then
                p_strApellidos = ValidateString("Apellidos", Value, False, 100, "")
                RaiseEvent ApellidosChanged(Me, ArgumentPropertyChanged)
            End If
        End Set
    End Property

    Public Property email() As String
        Get
            Return (p_stremail)
        End Get
        Set(ByVal Value As String)
            If p_stremail <> Value Then
                p_stremail = ValidateString("email", Value, False, 100, "")
                RaiseEvent emailChanged(Me, ArgumentPropertyChanged)
            End If
        End Set
    End Property

    Public Property Empresa() As String
        Get
            Return (p_strEmpresa)
        End Get
        Set(ByVal Value As String)
            If p_strEmpresa <> Value Then
                p_strEmpresa = ValidateString("Empresa", Value, True, 100, "")
                RaiseEvent EmpresaChanged(Me, ArgumentPropertyChanged)
            End If
        End Set
    End Property

    Public Property Cargo() As String
        Get
            Return (p_strCargo)
        End Get
        Set(ByVal Value As String)
            If p_strCargo <> Value Then
                p_strCargo = ValidateString("Cargo", Value, True, 100, "")
                RaiseEvent CargoChanged(Me, ArgumentPropertyChanged)
            End If
        End Set
    End Property

    Public Property Activo() As Boolean
        Get
            Return (p_boolActivo)
        End Get
        Set(ByVal Value As Boolean)
            ' For a Boolean the <> test means the event fires on each real toggle, and reassigning
            ' the same value does nothing.
            If p_boolActivo <> Value Then
                p_boolActivo = ValidateBoolean("Activo", Value)
                RaiseEvent ActivoChanged(Me, ArgumentPropertyChanged)
            End If
        End Set
    End Property

    Public Property Idioma() As cIdioma
        Get
            ' Passes the stored ID, the cached object and cIdioma.NewInstance as the factory, then
            ' keeps whatever GetFKBradeRen returns. A plain read can therefore replace
            ' p_objIdioma, and the helper alone decides when the factory is called.
            p_objIdioma = CType(GetFKBradeRen(p_intIDIdioma, p_objIdioma, AddressOf cIdioma.NewInstance), cIdioma)
            Return (p_objIdioma)
        End Get
        Set(ByVal Value As cIdioma)
            ' Only when SetFKBradeRen returns True is the cached object replaced and IdiomaChanged
            ' raised. A False result leaves p_objIdioma as it was and raises no event.
            If SetFKBradeRen(p_intIDIdioma, p_objIdioma, Value, "Idioma") Then
                p_objIdioma = Value
                RaiseEvent IdiomaChanged(Me, ArgumentPropertyChanged)
            End If
        End Set
    End Property

    Public Property Tipo() As Byte
        Get
            Return (p_bytTipo)
        End Get
        Set(ByVal Value As Byte)
            If p_bytTipo <> Value Then
                ' Tipo, IdentAddS and MailPort all pass the same trailing arguments (0, 0, "") to
                ' their Validate helpers, so they share the same validation settings.
                p_bytTipo = ValidateByte("Tipo", Value, 0, 0, "")
                RaiseEvent TipoChanged(Me, ArgumentPropertyChanged)
            End If
        End Set
    End Property

    Public Property IdentAddS() As Integer
        Get
            Return (p_intIdentAddS)
        End Get
        Set(ByVal Value As Integer)
            If p_intIdentAddS <> Value Then
                p_intIdentAddS = ValidateInteger("IdentAddS", Value, 0, 0, "")
                RaiseEvent IdentAddSChanged(Me, ArgumentPropertyChanged)
            End If
        End Set
    End Property

    Public Property Password() As String
        Get
            Return (p_strPassword)
        End Get
        Set(ByVal Value As String)
            If p_strPassword <> Value Then
                p_strPassword = ValidateString("Password", Value, False, 20, "")
                RaiseEvent PasswordChanged(Me, ArgumentPropertyChanged)
            End If
        End Set
    End Property

    Public Property Registrado() As Boolean
        Get
            Return (p_boolRegistrado)
        End Get
        Set(ByVal Value As Boolean)
            If p_boolRegistrado <> Value Then
                p_boolRegistrado = ValidateBoolean("Registrado", Value)
                RaiseEvent RegistradoChanged(Me, ArgumentPropertyChanged)
            End If
        End Set
    End Property

    Public Property MailHost() As String
        Get
            Return (p_strMailHost)
        End Get
        Set(ByVal Value As String)
            If p_strMailHost <> Value Then
                p_strMailHost = ValidateString("MailHost", Value, True, 255, "")
                RaiseEvent MailHostChanged(Me, ArgumentPropertyChanged)
            End If
        End Set
    End Property

    Public Property MailPort() As Integer
        Get
            Return (p_intMailPort)
        End Get
        Set(ByVal Value As Integer)
            If p_intMailPort <> Value Then
                p_intMailPort = ValidateInteger("MailPort", Value, 0, 0, "")
                RaiseEvent MailPortChanged(Me, ArgumentPropertyChanged)
            End If
        End Set
    End Property

    Public Property MailUser() As String
        Get
            Return (p_strMailUser)
        End Get
        Set(ByVal Value As String)
            If p_strMailUser <> Value Then
                p_strMailUser = ValidateString("MailUser", Value, True, 255, "")
                RaiseEvent MailUserChanged(Me, ArgumentPropertyChanged)
            End If
        End Set
    End Property

    Public Property MailPassword() As String
        Get
            Return (p_strMailPassword)
        End Get
        Set(ByVal Value As String)
            If p_strMailPassword <> Value Then
                p_strMailPassword = ValidateString("MailPassword", Value, True, 255, "")
                RaiseEvent MailPasswordChanged(Me, ArgumentPropertyChanged)
            End If
        End Set
    End Property

    Public Overrides ReadOnly Property NameTable() As String
        Get
            ' Builds the stored-procedure names PUBLICADOR_SPI and PUBLICADOR_SPU and the table
            ' name in the OleDb insert and update. FindSqlCommand and CommandPublicadorAPP write
            ' their object names out literally, so they would not follow a change here.
            Return "PUBLICADOR"
        End Get
    End Property

    ''' <summary>
    ''' Copies one DataRow into the backing fields by column name, using the SetValue... conversion
    ''' helpers. Each column named here must exist in the row, because DataRow's string indexer
    ''' throws ArgumentException for an unknown column name.
    ''' </summary>
    Protected Overrides Sub LoadDataProperties(ByVal drData As System.Data.DataRow)
        p_strNombre = SetValueString(drData("Nombre"))
        p_strApellidos = SetValueString(drData("Apellidos"))
        p_stremail = SetValueString(drData("email"))
        p_strEmpresa = SetValueString(drData("Empresa"))
        p_strCargo = SetValueString(drData("Cargo"))
        p_boolActivo = SetValueBoolean(drData("Activo"))
        ' When the ID is not -1, the language is opened at once. For example, ID 3 stores
        ' cIdioma.Open(3) as the cache that the Idioma getter later hands to GetFKBradeRen. When
        ' the ID is -1, no cIdioma is opened here.
        p_intIDIdioma = SetValueFK(drData("IDIdioma"))
        If p_intIDIdioma <> -1 Then
            p_objIdioma = cIdioma.Open(p_intIDIdioma)
        End If
        p_bytTipo = SetValueByte(drData("Tipo"))
        p_intIdentAddS = SetValueInteger(drData("IdentAddS"))
        p_strPassword = SetValueString(drData("Password"))
        p_boolRegistrado = SetValueBoolean(drData("Registrado"))
        p_strMailHost = SetValueString(drData("MailHost"))
        p_intMailPort = SetValueInteger(drData("MailPort"))
        p_strMailUser = SetValueString(drData("MailUser"))
        p_strMailPassword = SetValueString(drData("MailPassword"))
    End Sub

    ''' <summary>
    ''' Builds the insert command for the configured provider but does not run it. The command is
    ''' bound to the shared connection from Config and to whatever GetTransaction returns.
    ''' </summary>
    Protected Overrides Function InsertSqlCommand() As System.Data.IDbCommand
        Select Case Nucleo.TypeProvaiderBD
            Case Nucleo.enumTypeProvaiderBD.SQL
                ' For SQL Server the insert calls the stored procedure PUBLICADOR_SPI. Parameters
                ' are matched by name, so each @ name must match a parameter of that procedure.
                Dim cmSave As New SqlClient.SqlCommand(NameTable & "_SPI", CType(brasaRio.Config.Common.Config.ConnectionBD, SqlClient.SqlConnection))
                cmSave.CommandType = CommandType.StoredProcedure
                cmSave.Transaction = CType(GetTransaction(), SqlClient.SqlTransaction)

                ' @IDNew is declared as an Int output parameter. The procedure fills it during
                ' execution, and it can be read from cmSave.Parameters once the command has run.
                Dim prmTmp As New SqlClient.SqlParameter
                prmTmp.ParameterName = "@IDNew"
                prmTmp.SqlDbType = SqlDbType.Int
                prmTmp.Direction = ParameterDirection.Output
                cmSave.Parameters.Add(prmTmp)

                With cmSave.Parameters.Add("@Nombre", System.Data.SqlDbType.VarChar)
                    ' Strings go through GetValueString and the language ID through GetValueFK.
                    ' The Boolean, Byte and Integer fields below are assigned as they are.
                    .Value = GetValueString(p_strNombre)
                End With

                With cmSave.Parameters.Add("@Apellidos", System.Data.SqlDbType.VarChar)
                    .Value = GetValueString(p_strApellidos)
                End With

                With cmSave.Parameters.Add("@email", System.Data.SqlDbType.VarChar)
                    .Value = GetValueString(p_stremail)
                End With

                With cmSave.Parameters.Add("@Empresa", System.Data.SqlDbType.VarChar)
                    .Value = GetValueString(p_strEmpresa)
                End With

                With cmSave.Parameters.Add("@Cargo", System.Data.SqlDbType.VarChar)
                    .Value = GetValueString(p_strCargo)
                End With

                With cmSave.Parameters.Add("@Activo", System.Data.SqlDbType.Bit)
                    .Value = p_boolActivo
                End With

                With cmSave.Parameters.Add("@IDIdioma", System.Data.SqlDbType.Int)
                    ' The -1 marker passes through GetValueFK, so the value that reaches the
                    ' parameter is whatever that helper maps it to.
                    .Value = GetValueFK(p_intIDIdioma)
                End With

                With cmSave.Parameters.Add("@Tipo", System.Data.SqlDbType.TinyInt)
                    .Value = p_bytTipo
                End With

                With cmSave.Parameters.Add("@IdentAddS", System.Data.SqlDbType.Int)
                    .Value = p_intIdentAddS
                End With

                With cmSave.Parameters.Add("@Password", System.Data.SqlDbType.VarChar)
                    .Value = GetValueString(p_strPassword)
                End With

                With cmSave.Parameters.Add("@Registrado", System.Data.SqlDbType.Bit)
                    .Value = p_boolRegistrado
                End With

                With cmSave.Parameters.Add("@MailHost", System.Data.SqlDbType.VarChar)
                    .Value = GetValueString(p_strMailHost)
                End With

                With cmSave.Parameters.Add("@MailPort", System.Data.SqlDbType.Int)
                    .Value = p_intMailPort
                End With

                With cmSave.Parameters.Add("@MailUser", System.Data.SqlDbType.VarChar)
                    .Value = GetValueString(p_strMailUser)
                End With

                With cmSave.Parameters.Add("@MailPassword", System.Data.SqlDbType.VarChar)
                    .Value = GetValueString(p_strMailPassword)
                End With

                Return cmSave

            Case Nucleo.enumTypeProvaiderBD.OleDb
                ' OleDb text commands bind ? placeholders by position, not by name, so the Add
                ' calls below must stay in the order of the 15 columns listed here. The @ names
                ' are only labels. For example, adding @Activo before @Cargo would send the Cargo
                ' text to the Activo column.
                Dim cmSave As New OleDb.OleDbCommand( _
                    "INSERT INTO [" & NameTable & _
                        "] ([Nombre], [Apellidos], [email], [Empresa], [Cargo], [Activo], [IDIdioma], [Tipo], [IdentAddS], [Password], [Registrado], [MailHost], [MailPort], [MailUser], [MailPassword]) " & _
                    "VALUES(?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?)", CType(brasaRio.Config.Common.Config.ConnectionBD, OleDb.OleDbConnection))
                cmSave.CommandType = CommandType.Text
                cmSave.Transaction = CType(GetTransaction(), OleDb.OleDbTransaction)

                Dim prmTmp As OleDb.OleDbParameter
                prmTmp = cmSave.Parameters.Add("@Nombre", System.Data.OleDb.OleDbType.VarChar)
                prmTmp.Value = GetValueString(p_strNombre)

                prmTmp = cmSave.Parameters.Add("@Apellidos", System.Data.OleDb.OleDbType.VarChar)
                prmTmp.Value = GetValueString(p_strApellidos)

                prmTmp = cmSave.Parameters.Add("@email", System.Data.OleDb.OleDbType.VarChar)
                prmTmp.Value = GetValueString(p_stremail)

                prmTmp = cmSave.Parameters.Add("@Empresa", System.Data.OleDb.OleDbType.VarChar)
                prmTmp.Value = GetValueString(p_strEmpresa)

                prmTmp = cmSave.Parameters.Add("@Cargo", System.Data.OleDb.OleDbType.VarChar)
                prmTmp.Value = GetValueString(p_strCargo)

                prmTmp = cmSave.Parameters.Add("@Activo", System.Data.OleDb.OleDbType.Boolean)
                prmTmp.Value = p_boolActivo

                prmTmp = cmSave.Parameters.Add("@IDIdioma", System.Data.OleDb.OleDbType.Integer)
                prmTmp.Value = GetValueFK(p_intIDIdioma)

                prmTmp = cmSave.Parameters.Add("@Tipo", System.Data.OleDb.OleDbType.TinyInt)
                prmTmp.Value = p_bytTipo

                prmTmp = cmSave.Parameters.Add("@IdentAddS", System.Data.OleDb.OleDbType.Integer)
                prmTmp.Value = p_intIdentAddS

                prmTmp = cmSave.Parameters.Add("@Password", System.Data.OleDb.OleDbType.VarChar)
                prmTmp.Value = GetValueString(p_strPassword)

                prmTmp = cmSave.Parameters.Add("@Registrado", System.Data.OleDb.OleDbType.Boolean)
                prmTmp.Value = p_boolRegistrado

                prmTmp = cmSave.Parameters.Add("@MailHost", System.Data.OleDb.OleDbType.VarChar)
                prmTmp.Value = GetValueString(p_strMailHost)

                prmTmp = cmSave.Parameters.Add("@MailPort", System.Data.OleDb.OleDbType.Integer)
                prmTmp.Value = p_intMailPort

                prmTmp = cmSave.Parameters.Add("@MailUser", System.Data.OleDb.OleDbType.VarChar)
                prmTmp.Value = GetValueString(p_strMailUser)

                prmTmp = cmSave.Parameters.Add("@MailPassword", System.Data.OleDb.OleDbType.VarChar)
                prmTmp.Value = GetValueString(p_strMailPassword)

                Return cmSave
        End Select
    End Function

    ''' <summary>
    ''' Same structure as InsertSqlCommand. The row's Identifier serves as the key and there is no
    ''' output parameter.
    ''' </summary>
    Protected Overrides Function UpdateSqlCommand() As System.Data.IDbCommand
        Select Case Nucleo.TypeProvaiderBD
            Case Nucleo.enumTypeProvaiderBD.SQL
                Dim cmSave As New SqlClient.SqlCommand(NameTable & "_SPU", CType(brasaRio.Config.Common.Config.ConnectionBD, SqlClient.SqlConnection))
                cmSave.CommandType = CommandType.StoredProcedure
                cmSave.Transaction = CType(GetTransaction(), SqlClient.SqlTransaction)

                Dim prmTmp As SqlClient.SqlParameter
                ' @Identifier tells PUBLICADOR_SPU which row to overwrite with all 15 field
                ' values. Because SqlClient matches parameters by name, its position in the list
                ' does not matter.
                prmTmp = cmSave.Parameters.Add("@Identifier", System.Data.SqlDbType.Int)
                prmTmp.Value = Me.Identifier


                prmTmp = cmSave.Parameters.Add("@Nombre", System.Data.SqlDbType.VarChar)
                prmTmp.Value = GetValueString(p_strNombre)

                prmTmp = cmSave.Parameters.Add("@Apellidos", System.Data.SqlDbType.VarChar)
                prmTmp.Value = GetValueString(p_strApellidos)

                prmTmp = cmSave.Parameters.Add("@email", System.Data.SqlDbType.VarChar)
                prmTmp.Value = GetValueString(p_stremail)

                prmTmp = cmSave.Parameters.Add("@Empresa", System.Data.SqlDbType.VarChar)
                prmTmp.Value = GetValueString(p_strEmpresa)

                prmTmp = cmSave.Parameters.Add("@Cargo", System.Data.SqlDbType.VarChar)
                prmTmp.Value = GetValueString(p_strCargo)

                prmTmp = cmSave.Parameters.Add("@Activo", System.Data.SqlDbType.Bit)
                prmTmp.Value = p_boolActivo

                prmTmp = cmSave.Parameters.Add("@IDIdioma", System.Data.SqlDbType.Int)
                prmTmp.Value = GetValueFK(p_intIDIdioma)

                prmTmp = cmSave.Parameters.Add("@Tipo", System.Data.SqlDbType.TinyInt)
                prmTmp.Value = p_bytTipo

                prmTmp = cmSave.Parameters.Add("@IdentAddS", System.Data.SqlDbType.Int)
                prmTmp.Value = p_intIdentAddS

                prmTmp = cmSave.Parameters.Add("@Password", System.Data.SqlDbType.VarChar)
                prmTmp.Value = GetValueString(p_strPassword)

                prmTmp = cmSave.Parameters.Add("@Registrado", System.Data.SqlDbType.Bit)
                prmTmp.Value = p_boolRegistrado

                prmTmp = cmSave.Parameters.Add("@MailHost", System.Data.SqlDbType.VarChar)
                prmTmp.Value = GetValueString(p_strMailHost)

                prmTmp = cmSave.Parameters.Add("@MailPort", System.Data.SqlDbType.Int)
                prmTmp.Value = p_intMailPort

                prmTmp = cmSave.Parameters.Add("@MailUser", System.Data.SqlDbType.VarChar)
                prmTmp.Value = GetValueString(p_strMailUser)

                prmTmp = cmSave.Parameters.Add("@MailPassword", System.Data.SqlDbType.VarChar)
                prmTmp.Value = GetValueString(p_strMailPassword)

                Return cmSave

            Case Nucleo.enumTypeProvaiderBD.OleDb
                Dim prmTmp As OleDb.OleDbParameter

                ' Only the 15 SET values are placeholders. The key is appended to the SQL text
                ' from Identifier, so exactly 15 parameters follow, in the same order as the SET
                ' list.
                Dim cmSave As New OleDb.OleDbCommand( _
                    "UPDATE [" & NameTable & "] SET " & _
                        "[Nombre] = ?, " & _
                        "[Apellidos] = ?, " & _
                        "[email] = ?, " & _
                        "[Empresa] = ?, " & _
                        "[Cargo] = ?, " & _
                        "[Activo] = ?, " & _
                        "[IDIdioma] = ?, " & _
                        "[Tipo] = ?, " & _
                        "[IdentAddS] = ?, " & _
                        "[Password] = ?, " & _
                        "[Registrado] = ?, " & _
                        "[MailHost] = ?, " & _
                        "[MailPort] = ?, " & _
                        "[MailUser] = ?, " & _
                        "[MailPassword] = ? " & _
                    "WHERE Identifier = " & Identifier, _
                    CType(brasaRio.Config.Common.Config.ConnectionBD, OleDb.OleDbConnection))
                cmSave.CommandType = CommandType.Text
                cmSave.Transaction = CType(GetTransaction(), OleDb.OleDbTransaction)

                prmTmp = cmSave.Parameters.Add("@Nombre", System.Data.OleDb.OleDbType.VarChar)
                prmTmp.Value = GetValueString(p_strNombre)

                prmTmp = cmSave.Parameters.Add("@Apellidos", System.Data.OleDb.OleDbType.VarChar)
                prmTmp.Value = GetValueString(p_strApellidos)

                prmTmp = cmSave.Parameters.Add("@email", System.Data.OleDb.OleDbType.VarChar)
                prmTmp.Value = GetValueString(p_stremail)

                prmTmp = cmSave.Parameters.Add("@Empresa", System.Data.OleDb.OleDbType.VarChar)
                prmTmp.Value = GetValueString(p_strEmpresa)

                prmTmp = cmSave.Parameters.Add("@Cargo", System.Data.OleDb.OleDbType.VarChar)
                prmTmp.Value = GetValueString(p_strCargo)

                prmTmp = cmSave.Parameters.Add("@Activo", System.Data.OleDb.OleDbType.Boolean)
                prmTmp.Value = p_boolActivo

                prmTmp = cmSave.Parameters.Add("@IDIdioma", System.Data.OleDb.OleDbType.Integer)
                prmTmp.Value = GetValueFK(p_intIDIdioma)

                prmTmp = cmSave.Parameters.Add("@Tipo", System.Data.OleDb.OleDbType.TinyInt)
                prmTmp.Value = p_bytTipo

                prmTmp = cmSave.Parameters.Add("@IdentAddS", System.Data.OleDb.OleDbType.Integer)
                prmTmp.Value = p_intIdentAddS

                prmTmp = cmSave.Parameters.Add("@Password", System.Data.OleDb.OleDbType.VarChar)
                prmTmp.Value = GetValueString(p_strPassword)

                prmTmp = cmSave.Parameters.Add("@Registrado", System.Data.OleDb.OleDbType.Boolean)
                prmTmp.Value = p_boolRegistrado

                prmTmp = cmSave.Parameters.Add("@MailHost", System.Data.OleDb.OleDbType.VarChar)
                prmTmp.Value = GetValueString(p_strMailHost)

                prmTmp = cmSave.Parameters.Add("@MailPort", System.Data.OleDb.OleDbType.Integer)
                prmTmp.Value = p_intMailPort

                prmTmp = cmSave.Parameters.Add("@MailUser", System.Data.OleDb.OleDbType.VarChar)
                prmTmp.Value = GetValueString(p_strMailUser)

                prmTmp = cmSave.Parameters.Add("@MailPassword", System.Data.OleDb.OleDbType.VarChar)
                prmTmp.Value = GetValueString(p_strMailPassword)

                Return cmSave
        End Select
    End Function

    ''' <summary>
    ''' Shared, so no instance is needed. Returns an unfiltered SELECT * over PUBLICADOR_VF on the
    ''' shared connection, with no transaction attached. The caller does any filtering and runs the
    ''' command.
    ''' </summary>
    Public Shared Function FindSqlCommand() As System.Data.IDbCommand
        Select Case Nucleo.TypeProvaiderBD
            Case Nucleo.enumTypeProvaiderBD.SQL
                ' Both provider branches use the same SQL text and differ only in the command and
                ' connection types.
                Dim _NameVF As String = "PUBLICADOR_VF"
                FindSqlCommand = New SqlClient.SqlCommand("SELECT  * FROM " & _NameVF, CType(brasaRio.Config.Common.Config.ConnectionBD, SqlClient.SqlConnection))
            Case Nucleo.enumTypeProvaiderBD.OleDb
                Dim _NameVF As String = "PUBLICADOR_VF"
                FindSqlCommand = New OleDb.OleDbCommand("SELECT  * FROM " & _NameVF, CType(brasaRio.Config.Common.Config.ConnectionBD, OleDb.OleDbConnection))
        End Select
    End Function

    ''' <summary>
    ''' Creates an empty instance and lets the base class's OpenData load the row with the given
    ''' Identifier. The result is cast back to cPublicador.
    ''' </summary>
    Public Shared Function Open(ByVal Identifier As Integer) As cPublicador
        Dim prObj As New cPublicador
        Return CType(prObj.OpenData(Identifier), cPublicador)
    End Function

    ''' <summary>
    ''' Nothing raises ArgumentNullException, and any object that is not a cPublicador raises
    ''' InvalidCastException before anything else happens.
    ''' </summary>
    Public Overrides Sub Clone(ByVal objSource As brasaRio.BradeRen.cBaseFD)
        If objSource Is Nothing Then Throw New ArgumentNullException("objSource")
        If TypeOf (objSource) Is cPublicador Then
            Dim objTmp As cPublicador = CType(objSource, cPublicador)
        Else
            Throw New InvalidCastException
        End If
    End Sub

    ''' <summary>
    ''' Has the same shape as the factory that GetFKBradeRen takes (compare cIdioma.NewInstance in
    ''' the Idioma getter). A foreign key pointing at this table can therefore be resolved by
    ''' opening the row.
    ''' </summary>
    Public Shared Function NewInstance(ByVal Identifier As Integer) As brasaRio.BradeRen.cBaseFD.cMasterFD
        Return Open(Identifier)
    End Function

    ''' <summary>
    ''' Builds a query for the Identifier of a single PUBLICADOR row. There is no ORDER BY, so the
    ''' row is whichever one the database returns first. No transaction is attached.
    ''' </summary>
    Private Shared Function CommandPublicadorAPP() As IDbCommand
        Select Case Nucleo.TypeProvaiderBD
            Case Nucleo.enumTypeProvaiderBD.SQL
                Dim cmPublicadorAPP As New SqlClient.SqlCommand(
                                                            "SELECT TOP 1 Identifier " &
                                                            "FROM PUBLICADOR", CType(brasaRio.Config.Common.Config.ConnectionBD, SqlClient.SqlConnection))
                cmPublicadorAPP.CommandType = CommandType.Text
                Return cmPublicadorAPP

            Case Nucleo.enumTypeProvaiderBD.OleDb
                Dim cmPublicadorAPP As New OleDb.OleDbCommand(
                                                            "SELECT TOP 1 Identifier " &
                                                            "FROM PUBLICADOR", CType(brasaRio.Config.Common.Config.ConnectionBD, OleDb.OleDbConnection))
                cmPublicadorAPP.CommandType = CommandType.Text
                Return cmPublicadorAPP

            ' Any provider other than SQL or OleDb gets Nothing instead of a command.
            Case Else
                Return Nothing

        End Select
    End Function

    Public Shared Function IDPublicadorAPP() As Integer?
        ' ExecuteScalar needs the shared Config connection to be open already. It returns Nothing
        ' when the table has no rows, which becomes a null Integer?. Otherwise the first column of
        ' the first row is returned; for example, an Identifier of 7 comes back as 7.
        Dim obj As Object = CommandPublicadorAPP.ExecuteScalar
        If obj Is Nothing Then Return Nothing
        Return CType(obj, Integer)
    End Function

    Sub AltaPublicador()



    End Sub

End Class
