' Holds library-wide settings: one open database connection and which provider it uses, key
' bindings, control colours, validation texts, prompt texts, and a resource reader for the current
' culture. Each constructor fills the defaults through IniNew, then creates or takes the
' connection and opens it. ClassOpening tracks one cBaseFD being opened and reports through
' eOpenFull when it is cleared. Dispose releases the connection and drops the references.
Option Explicit On
Option Strict On

Imports System.Threading
Imports System.Windows.Forms
Imports System.Drawing

Imports System.ComponentModel

Namespace Config
	Public Class cConfig : Implements IDisposable

        ''' <summary>
        ''' Default key bindings for moving between controls and editing details. Until Ini runs,
        ''' the flag is False and every key is Keys.None.
        ''' </summary>
        Public Structure sConfigKeyBoard
            Public EnableConfigKeyBoard As Boolean

            Public KeyPreviousControl As Keys
            Public KeyNextControl As Keys

            Public KeySetNull As Keys

            Public KeyOpenEditForm As Keys

            Public KeyNewDetail As Keys
            Public KeyEditDetail As Keys
            Public KeyDeteleDetail As Keys

            Friend Sub Ini()
                Me.EnableConfigKeyBoard = True

                Me.KeyPreviousControl = Keys.PageUp
                Me.KeyNextControl = Keys.Enter

                Me.KeySetNull = Keys.F8

                Me.KeyOpenEditForm = Keys.F9

                Me.KeyNewDetail = Keys.F10
                Me.KeyEditDetail = Keys.F6
                Me.KeyDeteleDetail = Keys.F7
            End Sub
        End Structure
        Friend Structure sConfigControls
            Public ColorReadOnly As Color
            Public ColorControlEditing As Color
            Friend Sub Ini()
                Me.ColorReadOnly = Color.PowderBlue
                Me.ColorControlEditing = Color.White
            End Sub
        End Structure

		''' <summary>
		''' Default validation texts. Each error text contains a #PROPERTY# token, and all of them
		''' except ErrorNotAllowNull also carry a token for the limit.
		''' </summary>
		Public Structure sConfigPropertiesFD

            Public ErrorNotAllowNull As String
            Public NullDescription As String

            Public ErrorNumericScale As String
            Public ErrorNumericPrecision As String
            Public ErrorNumericMaxValue As String
            Public ErrorNumericMinValue As String

            Public ErrorMaxLength As String

            Friend Sub Ini()
                Me.NullDescription = "<NULL>"
                Me.ErrorNotAllowNull = "The #PROPERTY# property does not allow null values."
                Me.ErrorNumericScale = "Decimal positions of property #PROPERTY# cannot be greater than #NUMSCALE#."
                Me.ErrorNumericPrecision = "Integer part of property #PROPERTY# cannot have more than #NUMPRECISION# digits."
                Me.ErrorNumericMaxValue = "Max value for the #PROPERTY# property cannot be greater than #MAXVALUE#."
                Me.ErrorNumericMinValue = "Min value for #PROPERTY# property cannot be lower than #MINVALUE#."
                Me.ErrorMaxLength = "Max length for the #PROPERTY# property cannot exceed #MAXLENGTH# characters."
            End Sub
        End Structure
        Public Structure sConfigMessages
            Public AskSaveChanges As String
            Public TitleFindForm As String
            Public AskDeleteMaster As String
            Public AskDeleteDetailsFD As String
            Friend Sub Ini()
                Me.AskSaveChanges = "Do you want to save the pending changes?"
                Me.TitleFindForm = "Find"
                Me.AskDeleteMaster = "Do you want to permanently delete the data?"
                Me.AskDeleteDetailsFD = "Do you want to delete this data?"
            End Sub
        End Structure

#Region "Declarations"
#Region "Attributes"
		''' <summary>
		''' Set only by the constructors: the string constructor picks SQL and the OleDb constructor
		''' picks OleDb. cFind chooses its adapter from this value.
		''' </summary>
		Friend Enum enumTypeConnection As Byte
			TypeSQLConnection
			TypeOleDbConnection
		End Enum

		Private p_cnnConnectionBD As IDbConnection

		Private p_objClassOpening As brasaRio.BradeRen.cBaseFD
#End Region

#Region "Properties"
		''' <summary>
		''' These settings are fields, not properties, so calls like ConfigKeyBoard.Ini() in IniNew
		''' change the stored structure in place. If they were turned into properties, Ini would
		''' change a copy and the defaults would be lost.
		''' </summary>
		Public ConfigKeyBoard As sConfigKeyBoard
		Friend ConfigControls As sConfigControls
		Public ConfigProperties As sConfigPropertiesFD
		Public ConfigMessages As sConfigMessages

#End Region

#Region "Events"
		''' <summary>
		''' Raised only from the ClassOpening setter when it is set to Nothing. It carries the value
		''' being replaced, which may itself be Nothing.
		''' </summary>
		Friend Event eOpenFull(ByVal objClassFD As brasaRio.BradeRen.cBaseFD)
#End Region


#End Region

#Region "Properties"
		Public ReadOnly Property ConnectionBD() As IDbConnection
			Get
				Return Me.p_cnnConnectionBD
			End Get
		End Property

		Private p_enmTypeConnection As enumTypeConnection
		Friend ReadOnly Property TypeConnection() As enumTypeConnection
			Get
				Return Me.p_enmTypeConnection
			End Get
		End Property

		''' <summary>
		''' Returns the default Date value, Date.MinValue, as a fixed value callers can compare
		''' against.
		''' </summary>
		Public ReadOnly Property DateNull() As Date
			Get
				Return Nothing
			End Get
		End Property

		Friend Property ClassOpening() As BradeRen.cBaseFD
			Get
				Return Me.p_objClassOpening
			End Get

			Set(ByVal Value As brasaRio.BradeRen.cBaseFD)
				' Setting Nothing first raises eOpenFull with the old object, then clears it. A
				' non-Nothing value is stored only if it is a master or its AbrirDesdeBase is
				' True; otherwise the earlier value stays. For example, with a master already
				' stored, assigning a detail whose AbrirDesdeBase is False leaves the master in
				' place.
				If Value Is Nothing Then
					RaiseEvent eOpenFull(p_objClassOpening)
					Me.p_objClassOpening = Value
				Else
					If Value.Type = brasaRio.BradeRen.cBaseFD.enumTypeClass.MasterFD Or Value.AbrirDesdeBase Then
						Me.p_objClassOpening = Value
					End If
				End If
			End Set
		End Property
		''' <summary>
		''' True whenever ClassOpening holds an object.
		''' </summary>
		Friend ReadOnly Property Opening() As Boolean
			Get
				Return Not Me.ClassOpening Is Nothing
			End Get
		End Property

		Private p_s As Object
		Friend ReadOnly Property s() As Object
			Get
				Return Me.p_s
			End Get
		End Property
#End Region

#Region "Functions and Subs"

		Private Sub IniS()
			Try
				Dim regApp As Microsoft.Win32.RegistryKey = Application.UserAppDataRegistry
				Dim bytDia As Byte = CType(regApp.GetValue("y"), Byte)
				Dim bytMes As Byte = CType(regApp.GetValue("o"), Byte)

				If (bytDia = 0) Or (bytMes = 0) Then
					regApp.SetValue("y", Now.Day)
					regApp.SetValue("o", Now.Month)
					p_s = 1
				Else
					If (bytDia > 31) Or (bytMes > 12) Then
						p_s = 1403
					Else
						p_s = Now.Subtract(New Date(2006, CType(bytMes, Integer), CType(bytDia, Integer))).Days + 1
					End If
				End If
				regApp.Close()
			Catch ex As Exception
				p_s = 1207
			End Try
		End Sub

		''' <summary>
		''' Created in IniNew from the culture of the thread that builds the config, so texts follow
		''' the culture active at load time.
		''' </summary>
		Private p_objRecursos As Utils.cRecursos
		Friend ReadOnly Property Recursos() As Utils.cRecursos
			Get
				Return Me.p_objRecursos
			End Get
		End Property

		''' <summary>
		''' Setup shared by both constructors: resources first, then each settings structure set to
		''' its defaults.
		''' </summary>
		Private Sub IniNew()
			p_objRecursos = New Utils.cRecursos(Thread.CurrentThread.CurrentCulture.Name)

			Me.ConfigProperties.Ini()
			Me.ConfigKeyBoard.Ini()
			Me.ConfigControls.Ini()
            Me.ConfigMessages.Ini()
		End Sub

		''' <summary>
		''' The connection is opened here. A bad connection string makes LoadConfig throw before its
		''' assignment, so Common keeps whatever configuration it already had.
		''' </summary>
		Friend Sub New(ByVal strConnectionString As String)
			IniNew()

			p_enmTypeConnection = enumTypeConnection.TypeSQLConnection

			p_cnnConnectionBD = New SqlClient.SqlConnection()
			p_cnnConnectionBD.ConnectionString = strConnectionString
			p_cnnConnectionBD.Open()
		End Sub
		''' <summary>
		''' Takes ownership of the given OleDb connection: it is opened here and disposed along with
		''' this object.
		''' </summary>
		Friend Sub New(ByVal OleDbConnectionBD As System.Data.OleDb.OleDbConnection)
			IniNew()

			p_enmTypeConnection = enumTypeConnection.TypeOleDbConnection

			p_cnnConnectionBD = OleDbConnectionBD
			p_cnnConnectionBD.Open()
		End Sub

#Region "Dispose"
		''' <summary>
		''' Both Dispose paths end in Dispose(True), which closes the connection, drops the
		''' references this object holds and suppresses finalization.
		''' </summary>
		Friend Shadows Sub Dispose()
			Me.Dispose(True)
		End Sub
		''' <summary>
		''' The interface implementation routes to the friend Dispose, so Using blocks and explicit
		''' calls share one path.
		''' </summary>
		Private Sub IDisposable_Dispose() Implements IDisposable.Dispose
			Me.Dispose()
		End Sub
		Private Shadows Sub Dispose(ByVal Disposing As Boolean)

			' After this, ConnectionBD returns Nothing, and a second Dispose skips the connection
			' step instead of disposing it again.
			If Not p_objRecursos Is Nothing Then p_objRecursos = Nothing
			If Not Me.ConnectionBD Is Nothing Then
				p_cnnConnectionBD.Dispose()
				p_cnnConnectionBD = Nothing
			End If
			If Disposing Then GC.SuppressFinalize(Me)
			p_objClassOpening = Nothing
		End Sub
#End Region

#End Region
	End Class
End Namespace
