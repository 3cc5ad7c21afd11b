Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports brasaRio
Imports brasaRio.BradeRen.EventsFD
Imports brasaRio.Properties

''' <summary>
''' Represents one CONTACTO row on top of cMasterFD. Its properties validate new values and raise
''' change events. LoadDataProperties fills the fields from a DataRow, and InsertSqlCommand and
''' UpdateSqlCommand build provider-specific commands from those same fields.
''' </summary>
Public Class cContacto
    Inherits brasaRio.BradeRen.cBaseFD.cMasterFD

#Region "Propiedades"
    ''' <summary>
    ''' A change event fires only from its property's setter, after the new value has been stored,
    ''' and only when the incoming value differs from the current one; LoadDataProperties assigns
    ''' the fields directly and raises none of these events.
    ''' </summary>
    Public Event NombreChanged As dPropertyChanged
    Public Event UsuarioChanged As dPropertyChanged
    Public Event contrasenyaChanged As dPropertyChanged
    Public Event emailChanged As dPropertyChanged
    Public Event IdiomaChanged As dPropertyChanged
    Public Event IdentClienteChanged As dPropertyChanged

    ''' <summary>
    ''' These backing fields are filled straight from the DataRow in LoadDataProperties, bypassing
    ''' the setters' validation, and both command builders read them when writing back.
    ''' </summary>
    Private p_strNombre As String
    Private p_strUsuario As String
    Private p_strcontrasenya As String
    Private p_stremail As String
    ''' <summary>
    ''' Starts at -1, the same value LoadDataProperties tests before opening a language; p_objIdioma
    ''' caches the object belonging to this key.
    ''' </summary>
    Private p_intIDIdioma As Integer = -1
    Private p_intIdentCliente As Integer
    Private p_objIdioma As cIdioma

    Public Property Nombre() As String
        Get
            Return p_strNombre
        End Get
        Set(ByVal Value As String)
            ' The comparison runs before validation, so assigning the current value again neither
            ' revalidates nor raises NombreChanged.
            If p_strNombre <> Value Then
                p_strNombre = Me.ValidateString("Nombre", Value, False, 100)
                RaiseEvent NombreChanged(Me, Me.ArgumentPropertyChanged)
            End If
        End Set
    End Property
    Public Property Usuario() As String
        Get
            Return p_strUsuario
        End Get
        Set(ByVal Value As String)
            If p_strUsuario <> Value Then
                ' The field stores whatever ValidateString returns, not Value itself; Usuario
                ' passes True and 20 where Nombre passes False and 100.
                p_strUsuario = Me.ValidateString("Usuario", Value, True, 20)
                RaiseEvent UsuarioChanged(Me, Me.ArgumentPropertyChanged)
            End If
        End Set
    End Property
    Public Property contrasenya() As String
        Get
            Return p_strcontrasenya
        End Get
        Set(ByVal Value As String)
            If p_strcontrasenya <> Value Then
                p_strcontrasenya = Me.ValidateString("contrasenya", Value, True, 20)
                RaiseEvent contrasenyaChanged(Me, Me.ArgumentPropertyChanged)
            End If
        End Set
    End Property
    Public Property email() As String
        Get
            Return p_stremail
        End Get
        Set(ByVal Value As String)
            If p_stremail <> Value Then
                p_stremail = Me.ValidateString("email", Value, True, 100)
                RaiseEvent emailChanged(Me, Me.ArgumentPropertyChanged)
            End If
        End Set
    End Property
    Public Property Idioma() As cIdioma
        Get
            ' The helper's result is written back into p_objIdioma, so whatever GetFKBradeRen
            ' returns from the key, the cached object and the cIdioma.NewInstance factory becomes
            ' the cached object for later reads.
            p_objIdioma = GetFKBradeRen(p_intIDIdioma, p_objIdioma, AddressOf cIdioma.NewInstance)
            Return p_objIdioma
        End Get
        Set(ByVal Value As cIdioma)
            ' The key field, the cached object and the new value all go to SetFKBradeRen; the
            ' cached object is replaced and IdiomaChanged raised only when it returns True.
            If SetFKBradeRen(p_intIDIdioma, p_objIdioma, Value, "Idioma", True) Then
                p_objIdioma = Value
                RaiseEvent IdiomaChanged(Me, Me.ArgumentPropertyChanged)
            End If
        End Set
    End Property
    Public Property IdentCliente() As Integer
        Get
            Return p_intIdentCliente
        End Get
        Set(ByVal Value As Integer)
            If p_intIdentCliente <> Value Then
                ' What ValidateInteger returns is what gets stored, and the event fires even if
                ' that differs from Value.
                p_intIdentCliente = Me.ValidateInteger("IdentCliente", Value)
                RaiseEvent IdentClienteChanged(Me, Me.ArgumentPropertyChanged)
            End If
        End Set
    End Property
#End Region

    '<summary>
    'Devuelve el nombre de la tabla asociada a la Clase
    '</summary>
    Public Overrides ReadOnly Property NameTable() As String
        Get
            ' The table name also serves as the prefix for the SQL Server procedures CONTACTO_SPI
            ' and CONTACTO_SPU and as the table in the OleDb text commands.
            Return "CONTACTO"
        End Get
    End Property

    ' <summary>
    ' Carga las Property de la clase a partir de un DataRow
    ' </summary>
    ' <param name="drData"></param>
    Protected Overrides Sub LoadDataProperties(ByVal drData As DataRow)
        ' Each column name must exist in the DataRow, or the DataRow indexer throws an
        ' ArgumentException.
        p_strNombre = PopertyValueBD.SetValueString(drData("Nombre"))
        p_strUsuario = PopertyValueBD.SetValueString(drData("Usuario"))
        p_strcontrasenya = PopertyValueBD.SetValueString(drData("contrasenya"))
        p_stremail = PopertyValueBD.SetValueString(drData("email"))
        p_intIDIdioma = PopertyValueBD.SetValueFK(drData("IDIdioma"))
        ' The related language is opened with cIdioma.Open only when the key is not -1; otherwise
        ' p_objIdioma is left as it was.
        If p_intIDIdioma <> -1 Then
            p_objIdioma = cIdioma.Open(p_intIDIdioma)
        End If
        p_intIdentCliente = PopertyValueBD.SetValueInteger(drData("IdentCliente"))

    End Sub

    ' <summary>
    ' Crea el comando de insert de SQL utilizado en el proceso de Update de la Base de Datos
    ' </summary>
    ' <returns> IDbCommand </returns>
    Protected Overrides Function InsertSqlCommand() As IDbCommand
        Dim strSql As String

        ' The provider is chosen on every call from Nucleo.TypeProvaiderBD; for any value other
        ' than SQL or OleDb, no Case matches and the function returns Nothing.
        Select Case Nucleo.TypeProvaiderBD
            Case Nucleo.enumTypeProvaiderBD.SQL
                ' The connection and the transaction both come from shared state, so DirectCast
                ' throws InvalidCastException unless the configured connection and the current
                ' transaction are SQL Server objects.
                Dim cmdAux As New SqlCommand(NameTable & "_SPI", DirectCast(Config.Common.Config.ConnectionBD, SqlConnection))
                cmdAux.CommandType = CommandType.StoredProcedure
                cmdAux.Transaction = DirectCast(GetTransaction(), SqlTransaction)

                ' @IDNew is an output parameter, so after execution its Value holds whatever the
                ' stored procedure assigns to it.
                Dim prmAux As New SqlParameter
                prmAux.ParameterName = "@IDNew"
                prmAux.SqlDbType = SqlDbType.Int
                prmAux.Direction = ParameterDirection.Output

                cmdAux.Parameters.Add(prmAux)

                prmAux = cmdAux.Parameters.Add("@Nombre", SqlDbType.VarChar)
                prmAux.Value = PopertyValueBD.GetValueString(p_strNombre)

                prmAux = cmdAux.Parameters.Add("@Usuario", SqlDbType.VarChar)
                prmAux.Value = PopertyValueBD.GetValueString(p_strUsuario)

                prmAux = cmdAux.Parameters.Add("@contrasenya", SqlDbType.VarChar)
                prmAux.Value = PopertyValueBD.GetValueString(p_strcontrasenya)

                prmAux = cmdAux.Parameters.Add("@email", SqlDbType.VarChar)
                prmAux.Value = PopertyValueBD.GetValueString(p_stremail)

                prmAux = cmdAux.Parameters.Add("@IDIdioma", SqlDbType.Int)
                prmAux.Value = PopertyValueBD.GetValueFK(p_intIDIdioma)

                prmAux = cmdAux.Parameters.Add("@IdentCliente", SqlDbType.Int)
                ' IdentCliente is bound as the raw integer rather than through a PopertyValueBD
                ' conversion like the other columns, so 0 is written as 0.
                prmAux.Value = p_intIdentCliente
                Return (cmdAux)

            Case Nucleo.enumTypeProvaiderBD.OleDb
                ' OleDb binds "?" placeholders by position, not by name, so the parameters below
                ' must be added in the same order as the column list; the "@" names are only
                ' labels.
                strSql = "INSERT INTO" & " [" & NameTable & "] ([Nombre], [Usuario], [contrasenya], [email], [IDIdioma], [IdentCliente]) VALUES(?, ?, ?, ?, ?, ?)"
                Dim cmdAux As New OleDbCommand(strSql, DirectCast(Config.Common.Config.ConnectionBD, OleDbConnection))

                cmdAux.CommandType = CommandType.Text
                ' This cast works the same way as in the SQL branch: the current transaction must
                ' be an OleDbTransaction.
                cmdAux.Transaction = DirectCast(GetTransaction(), OleDbTransaction)

                Dim prmAux As OleDbParameter
                prmAux = cmdAux.Parameters.Add("@Nombre", OleDbType.VarChar)
                prmAux.Value = PopertyValueBD.GetValueString(p_strNombre)

                prmAux = cmdAux.Parameters.Add("@Usuario", OleDbType.VarChar)
                prmAux.Value = PopertyValueBD.GetValueString(p_strUsuario)

                prmAux = cmdAux.Parameters.Add("@contrasenya", OleDbType.VarChar)
                prmAux.Value = PopertyValueBD.GetValueString(p_strcontrasenya)

                prmAux = cmdAux.Parameters.Add("@email", OleDbType.VarChar)
                prmAux.Value = PopertyValueBD.GetValueString(p_stremail)

                prmAux = cmdAux.Parameters.Add("@IDIdioma", OleDbType.Integer)
                prmAux.Value = PopertyValueBD.GetValueFK(p_intIDIdioma)

                prmAux = cmdAux.Parameters.Add("@IdentCliente", OleDbType.Integer)
                prmAux.Value = p_intIdentCliente

                Return (cmdAux)

        End Select
    End Function

    ' <summary>
    ' Crea el comando de update de SQL utilizado en el proceso de Update de la Base de Datos
    ' </summary>
    ' <returns> IDbCommand </returns>
    Protected Overrides Function UpdateSqlCommand() As IDbCommand
        Dim strSql As String

        Select Case Nucleo.TypeProvaiderBD
            Case Nucleo.enumTypeProvaiderBD.SQL
                Dim cmdAux As New SqlCommand(NameTable & "_SPU", DirectCast(Config.Common.Config.ConnectionBD, SqlConnection))
                cmdAux.CommandType = CommandType.StoredProcedure
                cmdAux.Transaction = DirectCast(GetTransaction(), SqlTransaction)

                Dim prmAux As SqlParameter
                ' @Identifier comes first and selects the row; the same six column parameters then
                ' follow in the same order as in the insert.
                prmAux = cmdAux.Parameters.Add("@Identifier", SqlDbType.Int)
                prmAux.Value = Me.Identifier

                prmAux = cmdAux.Parameters.Add("@Nombre", SqlDbType.VarChar)
                prmAux.Value = PopertyValueBD.GetValueString(p_strNombre)

                prmAux = cmdAux.Parameters.Add("@Usuario", SqlDbType.VarChar)
                prmAux.Value = PopertyValueBD.GetValueString(p_strUsuario)

                prmAux = cmdAux.Parameters.Add("@contrasenya", SqlDbType.VarChar)
                prmAux.Value = PopertyValueBD.GetValueString(p_strcontrasenya)

                prmAux = cmdAux.Parameters.Add("@email", SqlDbType.VarChar)
                prmAux.Value = PopertyValueBD.GetValueString(p_stremail)

                prmAux = cmdAux.Parameters.Add("@IDIdioma", SqlDbType.Int)
                prmAux.Value = PopertyValueBD.GetValueFK(p_intIDIdioma)

                prmAux = cmdAux.Parameters.Add("@IdentCliente", SqlDbType.Int)
                prmAux.Value = p_intIdentCliente
                Return (cmdAux)

            Case Nucleo.enumTypeProvaiderBD.OleDb
                ' The row key is concatenated into the WHERE text, so only the six SET
                ' placeholders take parameters, in column order; for example, Identifier 42 yields
                ' "... WHERE Identifier = 42".
                strSql = "UPDATE" & " [" & NameTable & "] SET [Nombre] = ?, [Usuario] = ?, [contrasenya] = ?, [email] = ?, [IDIdioma] = ?, [IdentCliente] = ? WHERE Identifier = " & CType(Me.Identifier, String)
                Dim cmdAux As New OleDbCommand(strSql, DirectCast(Config.Common.Config.ConnectionBD, OleDbConnection))

                cmdAux.CommandType = CommandType.Text
                cmdAux.Transaction = DirectCast(GetTransaction(), OleDbTransaction)

                Dim prmAux As OleDbParameter
                prmAux = cmdAux.Parameters.Add("@Nombre", OleDbType.VarChar)
                prmAux.Value = PopertyValueBD.GetValueString(p_strNombre)

                prmAux = cmdAux.Parameters.Add("@Usuario", OleDbType.VarChar)
                prmAux.Value = PopertyValueBD.GetValueString(p_strUsuario)

                prmAux = cmdAux.Parameters.Add("@contrasenya", OleDbType.VarChar)
                prmAux.Value = PopertyValueBD.GetValueString(p_strcontrasenya)

                prmAux = cmdAux.Parameters.Add("@email", OleDbType.VarChar)
                prmAux.Value = PopertyValueBD.GetValueString(p_stremail)

                prmAux = cmdAux.Parameters.Add("@IDIdioma", OleDbType.Integer)
                prmAux.Value = PopertyValueBD.GetValueFK(p_intIDIdioma)

                prmAux = cmdAux.Parameters.Add("@IdentCliente", OleDbType.Integer)
                prmAux.Value = p_intIdentCliente
                Return (cmdAux)

        End Select
    End Function

    '<summary>
    'Devuelve el comando de búsqueda
    '</summary>
    Public Overloads Shared Function FindSqlCommand() As IDbCommand
        Dim strSql As String

        Select Case Nucleo.TypeProvaiderBD
            Case Nucleo.enumTypeProvaiderBD.SQL
                strSql = "CONTACTO" & "_VF"
                ' The method is Shared and needs no instance; it reads from CONTACTO_VF rather
                ' than the CONTACTO table named by NameTable, and the returned command has no
                ' transaction attached.
                Return New SqlCommand("SELECT " & " * FROM " & strSql, DirectCast(Config.Common.Config.ConnectionBD, SqlConnection))

            Case Nucleo.enumTypeProvaiderBD.OleDb
                strSql = "CONTACTO" & "_VF"
                Return New OleDbCommand("SELECT " & " * FROM " & strSql, DirectCast(Config.Common.Config.ConnectionBD, OleDbConnection))
        End Select
    End Function

    ' <summary>
    ' Constructor de la clase
    ' </summary>
    Public Sub New()
        MyBase.New()

    End Sub

    ' <summary>
    ' Crea el objeto e inicializa con los datos asociados al identificador pasado por parámetro
    ' </summary> 
    ' <param name="Identifier"></param>
    ' <returns> Datos del objeto a cargar </returns> 
    Public Shared Shadows Function Open(ByVal Identifier As Integer) As cContacto
        ' A fresh instance is created only so OpenData can be called; its result is cast back, so
        ' OpenData must return a cContacto or DirectCast throws.
        Dim objData As New cContacto
        Return DirectCast(objData.OpenData(Identifier), cContacto)
    End Function


    '<summary>
    'Realiza la copia de las Property si es posible
    '</summary>
    '<param name="objSource">Objeto origen de la copia</param>
    Public Overrides Sub Clone(ByVal objSource As BradeRen.cBaseFD)
        ' The null check runs before the type test, so a Nothing source throws
        ' ArgumentNullException, while a source of any other cBaseFD type throws
        ' InvalidCastException.
        If objSource Is Nothing Then Throw New ArgumentNullException("objSource")


        If TypeOf objSource Is cContacto Then
            With DirectCast(objSource, cContacto)
            End With
        Else
            Throw New InvalidCastException
        End If
    End Sub

    ' <summary>
    ' Crea una instancia del objeto. Utiliza el constructor New
    ' </summary>
    ' <param name="Identifier"></param>
    ' <returns>Instancia creada</returns>
    Public Shared Shadows Function NewInstance(ByVal Identifier As Integer) As BradeRen.cBaseFD.cMasterFD
        ' This simply delegates to Open, so each instance built this way is loaded from the
        ' database by its key.
        Return Open(Identifier)
    End Function
End Class
