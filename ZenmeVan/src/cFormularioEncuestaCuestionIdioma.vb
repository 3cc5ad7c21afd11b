' Represents one language-specific text of a form question: a language foreign key, a text and
' remarks. Each setter raises its own change event only when the value really changes.
' LoadDataProperties fills the private fields straight from a data row, so loading raises no
' events. InsertSqlCommand and UpdateSqlCommand build provider-specific commands from those
' fields: stored procedures for SQL and parameterized text for OleDb. The owning collection's
' Identifier is the container key used on insert.
Option Strict On
Option Explicit On 

Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Data.OleDb
Imports brasaRio.BradeRen
Imports brasaRio.BradeRen.EventsFD
Imports brasaRio.CollectionFD
Imports brasaRio.Properties

Public Class cFormularioEncuestaCuestionIdioma
    Inherits cBaseFD.cDetailsFD
    Public Shadows ReadOnly Property Container() As cCollectionFormularioEncuestaCuestionIdioma
        Get
            Return DirectCast(MyBase.Container, cCollectionFormularioEncuestaCuestionIdioma)
        End Get
    End Property
    Public Sub New(ByVal objContainer As cCollectionFormularioEncuestaCuestionIdioma)
        MyBase.New(objContainer)
    End Sub
#Region " Campos relacionados "

    ''' <summary>
    ''' Handlers receive the detail and ArgumentPropertyChanged; each event is raised only after the
    ''' new value has been stored.
    ''' </summary>
    Public Event IdiomaChanged As EventsFD.dPropertyChanged
    Public Event TextoChanged As EventsFD.dPropertyChanged
    Public Event ObservacionesChanged As EventsFD.dPropertyChanged

    ''' <summary>
    ''' Language key; LoadDataProperties opens a cIdioma only when this is not -1.
    ''' </summary>
    Private p_intIDIdioma As Integer
    Private p_objIdioma As cIdioma
    Public Property Idioma() As cIdioma
        Get
            ' The stored key and cached object go to GetFKBradeRen, and its result replaces the
            ' cache on every read. cIdioma.NewInstance is passed as the factory.
            p_objIdioma = DirectCast(GetFKBradeRen(p_intIDIdioma, p_objIdioma, AddressOf cIdioma.NewInstance), cIdioma)
            Return p_objIdioma
        End Get
        Set(ByVal Value As cIdioma)
            ' The event is raised only when SetFKBradeRen reports a change, so assigning the
            ' current language raises nothing.
            If SetFKBradeRen(p_intIDIdioma, p_objIdioma, Value, "Idioma") Then
                p_objIdioma = Value
                RaiseEvent IdiomaChanged(Me, Me.ArgumentPropertyChanged)
            End If
        End Set
    End Property

    Private p_strTexto As String
    Public Property Texto() As String
        Get
            Return p_strTexto
        End Get
        Set(ByVal Value As String)
            ' VB string equality treats Nothing and "" as equal, so swapping one for the other
            ' neither stores anything nor raises TextoChanged.
            If p_strTexto = Value Then Exit Property
            ' The stored value is whatever ValidateString returns for the arguments False and 255,
            ' which differ from those for Observaciones (True, 500).
            p_strTexto = Me.ValidateString("Texto", Value, False, 255)
            RaiseEvent TextoChanged(Me, Me.ArgumentPropertyChanged)
        End Set
    End Property

    Private p_strObservaciones As String
    Public Property Observaciones() As String
        Get
            Return p_strObservaciones
        End Get
        Set(ByVal Value As String)
            ' The same Nothing/"" equality rule as in Texto applies here.
            If p_strObservaciones = Value Then Exit Property
            p_strObservaciones = Me.ValidateString("Observaciones", Value, True, 500)
            RaiseEvent ObservacionesChanged(Me, Me.ArgumentPropertyChanged)
        End Set
    End Property
#End Region

#Region " Implementacion de los metodos abstractos "
    Public Overrides ReadOnly Property NameTable() As String
        Get
            Return "FORMULARIOENCUESTACUESTIONIDIOMA"
        End Get
    End Property

    ''' <summary>
    ''' When the key is -1 no cIdioma is opened, and p_objIdioma keeps whatever it held before.
    ''' </summary>
    Protected Overrides Sub LoadDataProperties(ByVal drData As System.Data.DataRow)
        p_intIDIdioma = PopertyValueBD.SetValueFK(drData("IDIdioma"))
        If p_intIDIdioma <> -1 Then p_objIdioma = cIdioma.Open(p_intIDIdioma)
        p_strTexto = PopertyValueBD.SetValueString(drData("Texto"))
        p_strObservaciones = PopertyValueBD.SetValueString(drData("Observaciones"))
    End Sub

    Protected Overrides Function InsertSqlCommand() As System.Data.IDbCommand
        Select Case TypeProvaiderBD
            Case enumTypeProvaiderBD.SQL
                Dim sqlCmd As New SqlCommand(NameTable & "_SPI", DirectCast(brasaRio.Config.Common.Config.ConnectionBD, SqlConnection))
                sqlCmd.CommandType = CommandType.StoredProcedure
                sqlCmd.Transaction = DirectCast(GetTransaction(), SqlTransaction)
                ' @IDNew is an output parameter added before the inputs; this method does not read
                ' it back.
                Dim oPrm As New SqlParameter
                With oPrm
                    .ParameterName = "@IDNew"
                    .SqlDbType = SqlDbType.Int
                    .Direction = ParameterDirection.Output
                End With
                sqlCmd.Parameters.Add(oPrm)
                With sqlCmd.Parameters.Add("@IDContainer", SqlDbType.Int)
                    ' The container's Identifier is read when the command is built, so the detail
                    ' must already belong to a collection.
                    .Value = Me.Container.Identifier
                End With
                With sqlCmd.Parameters.Add("@IDIdioma", SqlDbType.Int)
                    .Value = PopertyValueBD.GetValueFK(Me.p_intIDIdioma)
                End With
                With sqlCmd.Parameters.Add("@Texto", SqlDbType.VarChar)
                    .Value = PopertyValueBD.GetValueString(Me.p_strTexto)
                End With
                With sqlCmd.Parameters.Add("@Observaciones", SqlDbType.VarChar)
                    .Value = PopertyValueBD.GetValueString(Me.p_strObservaciones)
                End With
                Return sqlCmd
            Case enumTypeProvaiderBD.OleDb
                ' OleDb binds ? placeholders by position, so the four Parameters.Add calls below
                ' must stay in the same order as the column list; their names play no part in
                ' binding.
                Dim sqlCmd As New OleDbCommand("INSERT INTO [" & NameTable & "] (" & _
                    "[IDFormularioEncuestaCuestion], [IDIdioma], [Texto], [Observaciones]" & _
                    ") VALUES(?, ?, ?, ?)", DirectCast(brasaRio.Config.Common.Config.ConnectionBD, OleDbConnection))
                sqlCmd.CommandType = CommandType.Text
                sqlCmd.Transaction = DirectCast(GetTransaction(), OleDbTransaction)
                With sqlCmd.Parameters.Add("@IDContainer", OleDbType.Integer)
                    .Value = Me.Container.Identifier
                End With
                With sqlCmd.Parameters.Add("@IDIdioma", OleDbType.Integer)
                    .Value = PopertyValueBD.GetValueFK(Me.p_intIDIdioma)
                End With
                With sqlCmd.Parameters.Add("@Texto", OleDbType.VarChar)
                    .Value = PopertyValueBD.GetValueString(Me.p_strTexto)
                End With
                With sqlCmd.Parameters.Add("@Observaciones", OleDbType.VarChar)
                    .Value = PopertyValueBD.GetValueString(Me.p_strObservaciones)
                End With
                Return sqlCmd
            Case Else
                Return Nothing
        End Select
    End Function
    ''' <summary>
    ''' Neither command passes the container key; only the language, text and remarks are sent
    ''' together with this detail's Identifier.
    ''' </summary>
    Protected Overrides Function UpdateSqlCommand() As System.Data.IDbCommand
        Select Case TypeProvaiderBD
            Case enumTypeProvaiderBD.SQL
                Dim sqlCmd As New SqlCommand(NameTable & "_SPU", DirectCast(brasaRio.Config.Common.Config.ConnectionBD, SqlConnection))

                sqlCmd.CommandType = CommandType.StoredProcedure
                sqlCmd.Transaction = DirectCast(GetTransaction(), SqlTransaction)
                With sqlCmd.Parameters.Add("@Identifier", SqlDbType.Int)
                    .Value = Me.Identifier
                End With
                With sqlCmd.Parameters.Add("@IDIdioma", SqlDbType.Int)
                    .Value = PopertyValueBD.GetValueFK(Me.p_intIDIdioma)
                End With
                With sqlCmd.Parameters.Add("@Texto", SqlDbType.VarChar)
                    .Value = PopertyValueBD.GetValueString(Me.p_strTexto)
                End With
                With sqlCmd.Parameters.Add("@Observaciones", SqlDbType.VarChar)
                    .Value = PopertyValueBD.GetValueString(Me.p_strObservaciones)
                End With
                Return sqlCmd
            Case enumTypeProvaiderBD.OleDb
                ' Only the three values are positional parameters and must match the SET list
                ' order; the row key is written into the text with CStr.
                Dim sqlCmd As New OleDbCommand("UPDATE [" & NameTable & "] SET " & _
                "[IDIdioma] = ?, [Texto] = ?, [Observaciones] = ?" & _
                " WHERE Identifier = " & CStr(Me.Identifier), DirectCast(brasaRio.Config.Common.Config.ConnectionBD, OleDbConnection))

                sqlCmd.CommandType = CommandType.Text
                sqlCmd.Transaction = DirectCast(GetTransaction(), OleDbTransaction)
                With sqlCmd.Parameters.Add("@IDIdioma", OleDbType.Integer)
                    .Value = PopertyValueBD.GetValueFK(Me.p_intIDIdioma)
                End With
                With sqlCmd.Parameters.Add("@Texto", OleDbType.VarChar)
                    .Value = PopertyValueBD.GetValueString(Me.p_strTexto)
                End With
                With sqlCmd.Parameters.Add("@Observaciones", OleDbType.VarChar)
                    .Value = PopertyValueBD.GetValueString(Me.p_strObservaciones)
                End With
                Return sqlCmd
            Case Else
                Return Nothing
        End Select
    End Function
    ''' <summary>
    ''' Copies only Texto and Observaciones, through the public setters, so change events fire for
    ''' differing values; the language and identifiers stay as they are. A Nothing source throws
    ''' ArgumentNullException, and any other type throws InvalidCastException.
    ''' </summary>
    Public Overrides Sub Clone(ByVal objSource As cBaseFD)
        If objSource Is Nothing Then _
            Throw New System.ArgumentNullException("objSource")
        If TypeOf objSource Is cFormularioEncuestaCuestionIdioma Then
            With CType(objSource, cFormularioEncuestaCuestionIdioma)
                Me.Texto = .Texto
                Me.Observaciones = .Observaciones
            End With
        Else
            Throw New System.InvalidCastException()
        End If
    End Sub
#End Region

End Class
