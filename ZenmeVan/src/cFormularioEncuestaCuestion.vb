' Represents one survey question as a detail record inside a collection of questions, holding its
' required flag, question type, position, client identifier and "other value" flag, plus two child
' collections: answer values and per-language translations. LoadDataProperties fills the fields
' from a DataRow. InsertSqlCommand and UpdateSqlCommand turn the same fields into either a SQL
' Server stored-procedure call or an OleDb text command, depending on Nucleo.TypeProvaiderBD. The
' constructor builds both child collections, takes the next position from the container, and adds
' one translation per language. ComprobarDatos checks the question against its type and queues
' messages, and SubirOrden/BajarOrden move the question by swapping position numbers with a
' neighbour.
Option Strict On
Option Explicit On 

Imports System.ComponentModel
Imports brasaRio
Imports brasaRio.BradeRen
Imports brasaRio.BradeRen.EventsFD
Imports brasaRio.Exceptions
Imports brasaRio.Config
Imports brasaRio.Properties

''' <summary>
''' Container is the question collection, and Container.Container is the parent object that supplies
''' Idiomas and the Clonando flag used below.
''' </summary>
Public Class cFormularioEncuestaCuestion
    Inherits cBaseFD.cDetailsFD

    Private p_boolRequerida As Boolean
    ''' <summary>
    ''' Holds a TipoCuestion as its underlying Byte, so it can be read straight from the row and
    ''' sent as a TinyInt parameter.
    ''' </summary>
    Private p_bytTipo As Byte
    ''' <summary>
    ''' Position of the question among its siblings; BajarOrden treats 1 as the lowest position and
    ''' SubirOrden stops at Container.UltimoOrden().
    ''' </summary>
    Private p_intOrden As Integer
    Private p_intIdentCliente As Integer
    Private p_boolOtroValor As Boolean

    Public Shadows ReadOnly Property Container() As cCollectionFormularioEncuestaCuestion
        Get
            ' CType on a reference type throws InvalidCastException if the base container is not a
            ' cCollectionFormularioEncuestaCuestion.
            Return CType(MyBase.Container, cCollectionFormularioEncuestaCuestion)
        End Get
    End Property

    ''' <summary>
    ''' ComprobarDatos uses the type to decide how many values a question needs: Lista and
    ''' ListaCheckBox need at least one, ValoresExcluyentes exactly two, and the other three types
    ''' have their values deleted.
    ''' </summary>
    Public Enum TipoCuestion As Byte
        ValoresExcluyentes = 0
        TextoLibre = 1
        Numero = 2
        Fecha = 3
        Lista = 4
        ListaCheckBox = 5
    End Enum

#Region " Events "
    Public Event RequeridaChanged As dPropertyChanged
    Public Event TipoChanged As dPropertyChanged
    Public Event OrdenChanged As dPropertyChanged
    Public Event IdentClienteChanged As dPropertyChanged
    Public Event OtroValorChanged As dPropertyChanged
#End Region

#Region " Properties "

    Public Property Requerida() As Boolean
        Get
            Return p_boolRequerida
        End Get
        Set(ByVal Value As Boolean)
            ' The change event fires only when the value actually differs, and the stored value is
            ' whatever ValidateBoolean returns.
            If p_boolRequerida <> Value Then
                p_boolRequerida = ValidateBoolean("Requerida", Value)

                RaiseEvent RequeridaChanged(Me, ArgumentPropertyChanged)
            End If
        End Set
    End Property

    Public Property IdentCliente() As Integer
        Get
            Return p_intIdentCliente
        End Get
        Set(ByVal Value As Integer)
            If p_intIdentCliente <> Value Then
                ' The stored value is the result of ValidateInteger, not Value itself, and the
                ' event fires afterwards.
                p_intIdentCliente = ValidateInteger("IdentCliente", Value, 0, 0, "")

                RaiseEvent IdentClienteChanged(Me, ArgumentPropertyChanged)
            End If
        End Set
    End Property

#Region " Collection Details Properties "
    ''' <summary>
    ''' Created once by NewValores in the constructor; the Valores getter hands it to GetDetailsFD
    ''' rather than returning it directly.
    ''' </summary>
    Private p_objValores As cCollectionFormularioEncuestaCuestionValor
    Public ReadOnly Property Valores() As cCollectionFormularioEncuestaCuestionValor
        Get
            Return CType(GetDetailsFD(p_objValores), cCollectionFormularioEncuestaCuestionValor)
        End Get
    End Property

    ''' <summary>
    ''' Must run before anything touches Valores, which is why the constructor calls it right after
    ''' MyBase.New.
    ''' </summary>
    Private Function NewValores() As cCollectionFormularioEncuestaCuestionValor
        p_objValores = New cCollectionFormularioEncuestaCuestionValor(Me)
        Return p_objValores
    End Function

    Private p_objTraducciones As cCollectionFormularioEncuestaCuestionIdioma
    Public ReadOnly Property Traducciones() As cCollectionFormularioEncuestaCuestionIdioma
        Get
            Return CType(GetDetailsFD(p_objTraducciones), cCollectionFormularioEncuestaCuestionIdioma)
        End Get
    End Property

    ''' <summary>
    ''' Must run before AgregarTraducciones, which adds items to Traducciones.
    ''' </summary>
    Private Function NewTraducciones() As cCollectionFormularioEncuestaCuestionIdioma
        p_objTraducciones = New cCollectionFormularioEncuestaCuestionIdioma(Me)
        Return p_objTraducciones
    End Function

#End Region 'Collection Details Properties

#End Region

#Region " cBaseFD Implementation "

    Public Overrides ReadOnly Property NameTable() As String
        Get
            ' Also used as the prefix of the stored procedure names, giving
            ' FORMULARIOENCUESTACUESTION_SPI and FORMULARIOENCUESTACUESTION_SPU.
            Return "FORMULARIOENCUESTACUESTION"
        End Get
    End Property

    ''' <summary>
    ''' Writes the fields directly instead of going through the setters, so loading raises no change
    ''' events, skips validation and does not trigger CrearOtroValor.
    ''' </summary>
    Protected Overrides Sub LoadDataProperties(ByVal drData As DataRow)
        p_boolRequerida = PopertyValueBD.SetValueBoolean(drData.Item("Requerida"))
        p_bytTipo = PopertyValueBD.SetValueByte(drData.Item("Tipo"))
        p_intOrden = PopertyValueBD.SetValueInteger(drData.Item("Orden"))
        p_intIdentCliente = PopertyValueBD.SetValueInteger(drData.Item("IdentCliente"))
        p_boolOtroValor = PopertyValueBD.SetValueBoolean(drData.Item("OtroValor"))
    End Sub

    ''' <summary>
    ''' Returns a command that is not executed here; a provider type other than SQL or OleDb falls
    ''' through to Nothing.
    ''' </summary>
    Protected Overrides Function InsertSqlCommand() As IDbCommand
        Select Case Nucleo.TypeProvaiderBD
            Case Nucleo.enumTypeProvaiderBD.SQL
                Dim sqlCmd As SqlClient.SqlCommand = New System.Data.SqlClient.SqlCommand(Me.NameTable & "_SPI", CType(Config.Common.Config.ConnectionBD, System.Data.SqlClient.SqlConnection))
                Dim parameter As System.Data.SqlClient.SqlParameter
                Dim parameterCollection As System.Data.SqlClient.SqlParameterCollection
                sqlCmd.CommandType = CommandType.StoredProcedure
                sqlCmd.Transaction = CType(Me.GetTransaction(), System.Data.SqlClient.SqlTransaction)
                parameter = New System.Data.SqlClient.SqlParameter
                ' Output parameter, so its value is only available after the stored procedure has
                ' run.
                parameter.ParameterName = "@IDNew"
                parameter.SqlDbType = SqlDbType.Int
                parameter.Direction = ParameterDirection.Output
                sqlCmd.Parameters.Add(parameter)
                parameterCollection = sqlCmd.Parameters
                ' Fields
                parameter = parameterCollection.Add("@IDContainer", SqlDbType.Int)
                ' The owning collection's Identifier links the new row to its parent.
                parameter.Value = Me.Container.Identifier
                parameter = parameterCollection.Add("@Requerida", SqlDbType.Bit)
                parameter.Value = p_boolRequerida
                parameter = parameterCollection.Add("@Tipo", SqlDbType.TinyInt)
                parameter.Value = p_bytTipo
                parameter = parameterCollection.Add("@Orden", SqlDbType.Int)
                parameter.Value = p_intOrden
                parameter = parameterCollection.Add("@IdentCliente", SqlDbType.Int)
                parameter.Value = p_intIdentCliente
                parameter = parameterCollection.Add("@OtroValor", SqlDbType.Bit)
                parameter.Value = p_boolOtroValor
                Return sqlCmd

            Case Nucleo.enumTypeProvaiderBD.OleDb
                Dim sqlCmd As OleDb.OleDbCommand
                Dim parameter As OleDb.OleDbParameter
                Dim parameterCollection As OleDb.OleDbParameterCollection

                ' OleDb placeholders are positional, so the parameters below must be added in the
                ' same order as this column list; their names are not used for matching. The
                ' container identifier fills IDFormularioEncuesta.
                sqlCmd = New OleDb.OleDbCommand("INSERT INTO [" & Me.NameTable & _
                         "] ([IDFormularioEncuesta], [Requerida], [Tipo], [Orden], [IdentCliente], [OtroValor]) VALUES(?, ?, ?, ?, ?, ?)", CType(Config.Common.Config.ConnectionBD, OleDb.OleDbConnection))
                sqlCmd.CommandType = CommandType.Text
                sqlCmd.Transaction = CType(Me.GetTransaction(), OleDb.OleDbTransaction)
                parameterCollection = sqlCmd.Parameters
                ' Fields
                parameter = parameterCollection.Add("@IDContainer", OleDb.OleDbType.Integer)
                parameter.Value = Me.Container.Identifier
                parameter = parameterCollection.Add("@Requerida", OleDb.OleDbType.Boolean)
                parameter.Value = p_boolRequerida
                parameter = parameterCollection.Add("@Tipo", OleDb.OleDbType.TinyInt)
                parameter.Value = p_bytTipo
                parameter = parameterCollection.Add("@Orden", OleDb.OleDbType.Integer)
                parameter.Value = p_intOrden
                parameter = parameterCollection.Add("@IdentCliente", OleDb.OleDbType.Integer)
                parameter.Value = p_intIdentCliente
                parameter = parameterCollection.Add("@OtroValor", OleDb.OleDbType.Boolean)
                parameter.Value = p_boolOtroValor
                Return sqlCmd

        End Select

        Return Nothing
    End Function 'InsertSqlCommand

    Protected Overrides Function UpdateSqlCommand() As IDbCommand
        Select Case Nucleo.TypeProvaiderBD
            Case Nucleo.enumTypeProvaiderBD.SQL
                Dim sqlCmd As SqlClient.SqlCommand
                Dim parameter As System.Data.SqlClient.SqlParameter
                Dim parameterCollection As System.Data.SqlClient.SqlParameterCollection

                sqlCmd = New System.Data.SqlClient.SqlCommand(Me.NameTable & "_SPU", CType(Config.Common.Config.ConnectionBD, System.Data.SqlClient.SqlConnection))
                sqlCmd.CommandType = CommandType.StoredProcedure
                sqlCmd.Transaction = CType(Me.GetTransaction, System.Data.SqlClient.SqlTransaction)
                parameterCollection = sqlCmd.Parameters
                ' Keys
                parameter = parameterCollection.Add("@Identifier", SqlDbType.Int)
                parameter.Value = Me.Identifier
                ' Fields
                parameter = parameterCollection.Add("@Requerida", SqlDbType.Bit)
                parameter.Value = p_boolRequerida
                parameter = parameterCollection.Add("@Tipo", SqlDbType.TinyInt)
                parameter.Value = p_bytTipo
                parameter = parameterCollection.Add("@Orden", SqlDbType.Int)
                parameter.Value = p_intOrden
                parameter = parameterCollection.Add("@IdentCliente", SqlDbType.Int)
                parameter.Value = p_intIdentCliente
                parameter = parameterCollection.Add("@OtroValor", SqlDbType.Bit)
                parameter.Value = p_boolOtroValor
            
                Return sqlCmd

            Case Nucleo.enumTypeProvaiderBD.OleDb
                Dim sqlCmd As OleDb.OleDbCommand
                Dim parameter As OleDb.OleDbParameter
                Dim parameterCollection As OleDb.OleDbParameterCollection

                ' Only five placeholders appear in the SET list, so the parameters below must
                ' follow the same order: Requerida, Tipo, Orden, IdentCliente, OtroValor.
                sqlCmd = New OleDb.OleDbCommand("UPDATE [" & Me.NameTable & "] SET [Requerida] = ?, [Tipo] = ?, [Orden] = ?, [IdentCliente] = ?, [OtroValor] = ? WHERE Identifier = " & _
                        CStr(Me.Identifier), CType(Config.Common.Config.ConnectionBD, OleDb.OleDbConnection))
                sqlCmd.CommandType = CommandType.Text
                sqlCmd.Transaction = CType(Me.GetTransaction(), OleDb.OleDbTransaction)
                parameterCollection = sqlCmd.Parameters
                ' Fields
                parameter = parameterCollection.Add("@Requerida", OleDb.OleDbType.Boolean)
                parameter.Value = p_boolRequerida
                parameter = parameterCollection.Add("@Tipo", OleDb.OleDbType.TinyInt)
                parameter.Value = p_bytTipo
                parameter = parameterCollection.Add("@Orden", OleDb.OleDbType.Integer)
                parameter.Value = p_intOrden

                parameter = parameterCollection.Add("@IdentCliente", OleDb.OleDbType.Integer)
                parameter.Value = p_intIdentCliente

                parameter = parameterCollection.Add("@OtroValor", OleDb.OleDbType.Boolean)
                parameter.Value = p_boolOtroValor
                Return sqlCmd

        End Select

        Return Nothing
    End Function 'UpdateSqlCommand

    ''' <summary>
    ''' Copies through the public setters, so change events fire, the Tipo setter rejects undefined
    ''' types, and setting OtroValor to True may add the "OV" value unless
    ''' Container.Container.Clonando is True.
    ''' </summary>
    Public Overrides Sub Clone(ByVal objSource As cBaseFD)
        If objSource Is Nothing Then
            Throw New ArgumentNullException("objSource")
        End If

        If TypeOf objSource Is cFormularioEncuestaCuestion Then
            Dim objT As cFormularioEncuestaCuestion = CType(objSource, cFormularioEncuestaCuestion)

            Requerida = objT.Requerida
            Tipo = objT.Tipo
            Orden = objT.Orden
            OtroValor = objT.OtroValor
        Else
            ' Any source that is not a cFormularioEncuestaCuestion is rejected rather than copied
            ' partially.
            Throw New InvalidCastException
        End If
    End Sub 'Clone

#End Region

#Region " Properties & Colecction "

    Public Property Tipo() As TipoCuestion
        Get
            Return CType(p_bytTipo, TipoCuestion)
        End Get
        Set(ByVal Value As TipoCuestion)
            If p_bytTipo <> Value Then
                ' Rejects numbers that have no enum member, for example CType(9, TipoCuestion),
                ' before the value reaches ValidateByte.
                If [Enum].IsDefined(GetType(TipoCuestion), Value) = False Then
                    Throw New InvalidEnumArgumentException("Value", Value, GetType(TipoCuestion))
                End If
                p_bytTipo = ValidateByte("Tipo", Value, 0, 0, "")

                RaiseEvent TipoChanged(Me, ArgumentPropertyChanged)
            End If
        End Set
    End Property

#End Region

    ''' <summary>
    ''' The order matters: MyBase.New sets the Container that the later lines read, and both
    ''' collections must exist before Orden changes or translations are added.
    ''' </summary>
    Public Sub New(ByVal objContainer As cCollectionFormularioEncuestaCuestion)
        MyBase.New(objContainer)
        'Collecction Details Init
        NewValores()
        NewTraducciones()
        ' The position comes from the collection, so a new question takes the next free position;
        ' setting it raises OrdenChanged.
        Orden = objContainer.ProximoOrden()

        ' Translations are added only when the container is not Opening.
        If Not Container.Opening Then
            AgregarTraducciones()
        End If
    End Sub

    ''' <summary>
    ''' Reports problems by adding messages to queErrores instead of throwing, so one call can
    ''' collect several errors; for free-text, number and date questions it also deletes all values
    ''' as a side effect.
    ''' </summary>
    Friend Sub ComprobarDatos(ByVal queErrores As Queue(Of String))
        Select Case Tipo
            Case cFormularioEncuestaCuestion.TipoCuestion.Lista, cFormularioEncuestaCuestion.TipoCuestion.ListaCheckBox
                ' For example, a Lista question whose only value is marked UDeleted counts 0 and
                ' gets the "uno o más valores" message.
                If Me.ElementosNoEliminados = 0 Then
                    queErrores.Enqueue("La consulta " & CStr(Orden) & " del tipo " & Tipo.ToString & " ha de tener uno o más valores.")
                End If
            Case cFormularioEncuestaCuestion.TipoCuestion.ValoresExcluyentes
                ' Both 1 and 3 non-deleted values fail here, because this type needs exactly two.
                If Me.ElementosNoEliminados <> 2 Then
                    queErrores.Enqueue("La consulta " & CStr(Orden) & " del tipo " & Tipo.ToString & " ha de tener dos valores.")
                End If
            Case cFormularioEncuestaCuestion.TipoCuestion.TextoLibre, cFormularioEncuestaCuestion.TipoCuestion.Numero, cFormularioEncuestaCuestion.TipoCuestion.Fecha
                If Me.ElementosNoEliminados > 0 Then
                    ' Borramos todos los objetos por no ser necesarios.
                    Me.Valores.DeleteAll()
                End If
        End Select

        ' Comprobar las traducciones de esta consulta
        For indiceT As Integer = 0 To Me.Traducciones.Count - 1
            ' Each translation with a null or empty Texto produces one message naming its
            ' language.
            If String.IsNullOrEmpty(Me.Traducciones(indiceT).Texto) Then
                queErrores.Enqueue("A la consulta " & CStr(Orden) & " del tipo " & Tipo.ToString & ", le falta la traducción del Idioma " & Me.Traducciones(indiceT).Idioma.Idioma & ".")
            End If
        Next

        ' Comprobar la Traducción de los Valores
        For indice As Integer = 0 To Valores.Count - 1
            If String.IsNullOrEmpty(Valores(indice).Valor) Then
                queErrores.Enqueue("Al Valor " & CStr(Valores(indice).Orden) & " de la consulta " & CStr(Orden) & ", le falta asignarle un valor.")
            End If

            ' Comprobamos la traducción de cada Valor.
            For indiceT As Integer = 0 To Valores(indice).Traducciones.Count - 1
                If String.IsNullOrEmpty(Valores(indice).Traducciones(indiceT).TextoValor) Then
                    ' Values flagged OtroValor get a message about the "Otro Valor" description
                    ' rather than one quoting their Orden.
                    If Valores(indice).OtroValor Then
                        queErrores.Enqueue("A la descripción de ""Otro Valor"" de la consulta " & CStr(Orden) & ", le falta la traducción del Idioma " & Valores(indice).Traducciones(indiceT).Idioma.Idioma & ".")
                    Else
                        queErrores.Enqueue("Al Valor " & CStr(Valores(indice).Orden) & " de la consulta " & CStr(Orden) & ", le falta la traducción del Idioma " & Valores(indice).Traducciones(indiceT).Idioma.Idioma & ".")
                    End If
                End If
            Next
        Next
    End Sub

    ' Cuenta los valores que no están eliminados
    Private Function ElementosNoEliminados() As Integer
        ' For example, 4 values with one in state UDeleted give 3.
        Dim resto As Integer = 0

        For indice As Integer = 0 To Me.Valores.Count - 1
            If Me.Valores(indice).StateItem <> cDetailsFD.enumStateDetail.UDeleted Then
                resto += 1
            End If
        Next

        Return resto
    End Function


    ''' <summary>
    ''' Adds one new translation for each language in the parent's Idiomas, in the same order, using
    ''' the collection's NewDetailCollection factory before Add.
    ''' </summary>
    Private Sub AgregarTraducciones()
        For indice As Integer = 0 To Container.Container.Idiomas.Count - 1
            Dim objT As cFormularioEncuestaCuestionIdioma

            objT = CType(Traducciones.NewDetailCollection, cFormularioEncuestaCuestionIdioma)
            objT.Idioma = Container.Container.Idiomas.Item(indice).Idioma
            Traducciones.Add(objT)
        Next
    End Sub

    Public Property OtroValor() As Boolean
        Get
            Return p_boolOtroValor
        End Get
        Set(ByVal Value As Boolean)
            If p_boolOtroValor <> Value Then
                p_boolOtroValor = ValidateBoolean("OtroValor", Value)

                RaiseEvent OtroValorChanged(Me, ArgumentPropertyChanged)
                
                ' Only a change to True creates the "OV" value; setting False leaves any existing
                ' one in place. The event is raised before the value is created.
                If Value And Not Me.Container.Container.Clonando Then
                    Me.CrearOtroValor()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Adds the "OV" value only when GetValorOtroValor finds none, so repeated calls never create a
    ''' second one.
    ''' </summary>
    Private Sub CrearOtroValor()
        Dim valor As cFormularioEncuestaCuestionValor = Me.GetValorOtroValor
        If valor Is Nothing Then
            valor = CType(Me.Valores.NewDetailCollection, cFormularioEncuestaCuestionValor)
            valor.Valor = "OV"
            valor.OtroValor = True
            Me.Valores.Add(valor)
        End If
    End Sub

    ''' <summary>
    ''' Returns the first value flagged OtroValor, or Nothing when there is none; the state of the
    ''' value is not checked.
    ''' </summary>
    Public Function GetValorOtroValor() As cFormularioEncuestaCuestionValor
        ' Buscamos la opción de Otro Valor
        For indice As Integer = 0 To Me.Valores.Count - 1
            If Me.Valores(indice).OtroValor Then
                Return Me.Valores(indice)
            End If
        Next
        Return Nothing
    End Function

    Public Property Orden() As Integer
        Get
            Return p_intOrden
        End Get
        Friend Set(ByVal Value As Integer)
            If p_intOrden <> Value Then
                p_intOrden = ValidateInteger("Orden", Value, 0, 0, "")

                RaiseEvent OrdenChanged(Me, ArgumentPropertyChanged)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Moves the question one position up by swapping with the sibling at Orden + 1: at 3 with a
    ''' neighbour at 4, this becomes 4 and the neighbour 3. Nothing changes at UltimoOrden or when
    ''' no sibling has Orden + 1.
    ''' </summary>
    Public Sub SubirOrden()
        If Me.Orden <> Me.Container.UltimoOrden() Then
            For indice As Integer = 0 To Me.Container.Count - 1
                If Me.Container.Item(indice).Orden = Me.Orden + 1 Then
                    Me.Orden += 1
                    Me.Container.Item(indice).Orden -= 1
                    Exit For
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Moves the question one position down: at 3 with a neighbour at 2, the neighbour becomes 3
    ''' and this becomes 2. Position 1 is left alone.
    ''' </summary>
    Public Sub BajarOrden()
        If Me.Orden > 1 Then
            For indice As Integer = 0 To Me.Container.Count - 1
                If Me.Container.Item(indice).Orden = Me.Orden - 1 Then
                    Me.Container.Item(indice).Orden += 1
                    Exit For
                End If
            Next
            ' Runs after the loop whether or not a sibling at Orden - 1 was found.
            Me.Orden -= 1
        End If
    End Sub
End Class
