' Represents one language-specific text, TextoValor, for an item of
' cCollectionFormularioEncuestaCuestionValorIdioma, with a foreign key to cIdioma.
' LoadDataProperties fills the fields from a data row, and the property setters validate, store
' and raise change events. InsertSqlCommand and UpdateSqlCommand build provider-specific commands
' from those same fields, and insert uses the owning collection's Identifier as the parent key.
' The language is held twice: as the integer key written to the database and as a cached cIdioma
' object.
Imports brasaRio.BradeRen
Imports brasaRio.Config.Common

Public Class cFormularioEncuestaCuestionValorIdioma
    Inherits brasaRio.BradeRen.cBaseFD.cDetailsFD
#Region "Constructor"


#End Region


#Region "Properties"

    ''' <summary>
    ''' Owning collection; its Identifier is written as the parent key on insert.
    ''' </summary>
    Public ReadOnly Property Container() As cCollectionFormularioEncuestaCuestionValorIdioma
        Get
            Return CType(MyBase.Container, cCollectionFormularioEncuestaCuestionValorIdioma)
        End Get
    End Property
    Public Sub New(ByVal objContainer As cCollectionFormularioEncuestaCuestionValorIdioma)
        MyBase.New(objContainer)
    End Sub

    ''' <summary>
    ''' Language key as stored in the database; LoadDataProperties treats -1 as no language.
    ''' </summary>
    Private p_intIDIdioma As Integer
    Public Event IdiomaChanged As EventsFD.dPropertyChanged
    ''' <summary>
    ''' Cached language object for p_intIDIdioma, refreshed by the getter on each read.
    ''' </summary>
    Private p_objIdioma As cIdioma
    Public Property Idioma() As cIdioma
        Get
            ' GetFKBradeRen receives the key, the current cache and the cIdioma.NewInstance
            ' factory. Its result is stored back into the cache on every read.
            p_objIdioma = CType(Me.GetFKBradeRen(Me.p_intIDIdioma, p_objIdioma, AddressOf cIdioma.NewInstance), cIdioma)
            Return p_objIdioma
        End Get
        Set(ByVal Value As cIdioma)
            ' The cache and IdiomaChanged are updated only when SetFKBradeRen reports True.
            ' Assigning an unchanged or rejected value raises no event.
            If Me.SetFKBradeRen(Me.p_intIDIdioma, p_objIdioma, Value, "Idioma", False, "") Then
                p_objIdioma = Value
                RaiseEvent IdiomaChanged(Me, MyBase.ArgumentPropertyChanged)
            End If
        End Set
    End Property


    Private p_strTextoValor As String
    Public Event TextoValorChanged As EventsFD.dPropertyChanged
    Public Property TextoValor() As String
        Get
            Return p_strTextoValor
        End Get
        Set(ByVal Value As String)
            ' VB string = treats Nothing and "" as equal, so switching between them raises no
            ' event. The field receives what ValidateString returns under the 255 limit, not Value
            ' itself.
            If Not p_strTextoValor = Value Then
                p_strTextoValor = Me.ValidateString("TextoValor", Value, False, 255, String.Empty)
                RaiseEvent TextoValorChanged(Me, MyBase.ArgumentPropertyChanged)
            End If
        End Set
    End Property


#End Region

#Region "Methods"
    Public Overrides ReadOnly Property NameTable() As String
        Get
            Return "FORMULARIOENCUESTACUESTIONVALORIDIOMA"
        End Get
    End Property

    ''' <summary>
    ''' Expects the row to carry IDIdioma and TextoValor columns.
    ''' </summary>
    Protected Overrides Sub LoadDataProperties(ByVal drData As System.Data.DataRow)

        Me.p_intIDIdioma = brasaRio.Properties.PopertyValueBD.SetValueFK(drData("IDIdioma"))
        ' Opens the language immediately only when the key is not -1; otherwise the cached object
        ' is left as it was.
        If Me.p_intIDIdioma <> -1 Then Me.p_objIdioma = cIdioma.Open(Me.p_intIDIdioma)

        Me.p_strTextoValor = brasaRio.Properties.PopertyValueBD.SetValueString(drData("TextoValor"))

    End Sub

    Protected Overrides Function InsertSqlCommand() As System.Data.IDbCommand
        Select Case Nucleo.TypeProvaiderBD
            Case Nucleo.enumTypeProvaiderBD.SQL
                Dim sqlComandSQL As System.Data.SqlClient.SqlCommand = _
                    New System.Data.SqlClient.SqlCommand(Me.NameTable & "_SPI", Config.ConnectionBD)
                sqlComandSQL.CommandType = CommandType.StoredProcedure
                sqlComandSQL.Transaction = Me.GetTransaction

                Dim sqlParam As New System.Data.SqlClient.SqlParameter
                sqlParam.ParameterName = "@IDNew"
                sqlParam.SqlDbType = SqlDbType.Int
                sqlParam.Direction = ParameterDirection.Output
                sqlComandSQL.Parameters.Add(sqlParam)

                sqlParam = sqlComandSQL.Parameters.Add("@IDContainer", SqlDbType.Int)
                sqlParam.Value = Me.Container.Identifier

                sqlParam = sqlComandSQL.Parameters.Add("@IDIdioma", SqlDbType.Int)
                sqlParam.Value = brasaRio.Properties.PopertyValueBD.GetValueFK(Me.p_intIDIdioma)

                sqlParam = sqlComandSQL.Parameters.Add("@TextoValor", SqlDbType.VarChar)
                sqlParam.Value = brasaRio.Properties.PopertyValueBD.GetValueString(Me.p_strTextoValor)

                Return sqlComandSQL
            Case Nucleo.enumTypeProvaiderBD.OleDb
                ' The ? placeholders are positional, so parameters must be added in the column
                ' order: parent key, language, text. The parameter names play no part in binding.
                Dim sqlCommandOleDb As New System.Data.OleDb.OleDbCommand( _
                    "INSERT INTO [" & NameTable & "] ([IDFormularioEncuestaCuestionValor], [IDIdioma], [TextoValor]) " & _
                    "VALUES(?, ?, ?)", _
                    Config.ConnectionBD)
                sqlCommandOleDb.CommandType = CommandType.Text
                sqlCommandOleDb.Transaction = Me.GetTransaction

                Dim sqlParamOleDb As System.Data.OleDb.OleDbParameter
                ' The first placeholder, IDFormularioEncuestaCuestionValor, is filled from the
                ' container's Identifier.
                sqlParamOleDb = sqlCommandOleDb.Parameters.Add("@IDContainer", System.Data.OleDb.OleDbType.Integer)
                sqlParamOleDb.Value = Me.Container.Identifier

                sqlParamOleDb = sqlCommandOleDb.Parameters.Add("@IDIdioma", System.Data.OleDb.OleDbType.Integer)
                sqlParamOleDb.Value = brasaRio.Properties.PopertyValueBD.GetValueFK(Me.p_intIDIdioma)
                sqlParamOleDb = sqlCommandOleDb.Parameters.Add("@TextoValor", System.Data.OleDb.OleDbType.VarChar)
                sqlParamOleDb.Value = brasaRio.Properties.PopertyValueBD.GetValueString(Me.p_strTextoValor)

                Return sqlCommandOleDb
            Case Else
                Return Nothing
        End Select
    End Function

    ''' <summary>
    ''' The SQL path passes Identifier to the NameTable_SPU procedure. The OleDb path concatenates
    ''' Identifier into the WHERE text and binds the other two values positionally in SET order.
    ''' </summary>
    Protected Overrides Function UpdateSqlCommand() As System.Data.IDbCommand
        Select Case Nucleo.TypeProvaiderBD
            Case Nucleo.enumTypeProvaiderBD.SQL
                Dim sqlCommandSQL As System.Data.SqlClient.SqlCommand = _
                    New System.Data.SqlClient.SqlCommand(Me.NameTable & "_SPU", Config.ConnectionBD)
                sqlCommandSQL.CommandType = CommandType.StoredProcedure
                sqlCommandSQL.Transaction = Me.GetTransaction

                Dim sqlParam As System.Data.SqlClient.SqlParameter
                sqlParam = sqlCommandSQL.Parameters.Add("@Identifier", System.Data.SqlDbType.Int)
                sqlParam.Value = Me.Identifier

                sqlParam = sqlCommandSQL.Parameters.Add("@IDIdioma", System.Data.SqlDbType.Int)
                sqlParam.Value = brasaRio.Properties.PopertyValueBD.GetValueFK(Me.p_intIDIdioma)

                sqlParam = sqlCommandSQL.Parameters.Add("@TextoValor", System.Data.SqlDbType.VarChar)
                sqlParam.Value = brasaRio.Properties.PopertyValueBD.GetValueString(Me.p_strTextoValor)

                Return sqlCommandSQL
            Case Nucleo.enumTypeProvaiderBD.OleDb
                Dim sqlCommandOleDb As New System.Data.OleDb.OleDbCommand( _
                    "UPDATE [" & NameTable & "] SET " & _
                    "[IDIdioma] = ?, " & _
                    "[TextoValor] = ? " & _
                    "WHERE Identifier = " & Me.Identifier, _
                    Config.ConnectionBD)
                sqlCommandOleDb.CommandType = CommandType.Text
                sqlCommandOleDb.Transaction = Me.GetTransaction

                Dim sqlParamOleDb As System.Data.OleDb.OleDbParameter
                sqlParamOleDb = sqlCommandOleDb.Parameters.Add("@IDIdioma", System.Data.OleDb.OleDbType.Integer)
                sqlParamOleDb.Value = brasaRio.Properties.PopertyValueBD.GetValueFK(Me.p_intIDIdioma)

                sqlParamOleDb = sqlCommandOleDb.Parameters.Add("@TextoValor", System.Data.OleDb.OleDbType.VarChar)
                sqlParamOleDb.Value = brasaRio.Properties.PopertyValueBD.GetValueString(Me.p_strTextoValor)

                Return sqlCommandOleDb
            Case Else
                Return Nothing
        End Select

    End Function

    ''' <summary>
    ''' Throws ArgumentNullException for Nothing and InvalidCastException for any other type. Only
    ''' TextoValor is copied, and it goes through the setter, so TextoValorChanged fires when the
    ''' text differs.
    ''' </summary>
    Public Overrides Sub Clone(ByVal objSource As brasaRio.BradeRen.cBaseFD)
        If objSource Is Nothing Then Throw New ArgumentNullException("objSource")
        If Not TypeOf objSource Is cFormularioEncuestaCuestionValorIdioma Then Throw New InvalidCastException
        Dim objPropertySource As cFormularioEncuestaCuestionValorIdioma = CType(objSource, cFormularioEncuestaCuestionValorIdioma)
        Me.TextoValor = objPropertySource.TextoValor
    End Sub

    Public Overrides Function ToString() As String
        ' Gives callers an empty string instead of Nothing when no text is set.
        If TextoValor Is Nothing Then Return String.Empty
        Return TextoValor
    End Function
#End Region

End Class
