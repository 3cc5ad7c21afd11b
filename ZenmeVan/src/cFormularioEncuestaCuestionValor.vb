''' <summary>
''' Represents one selectable value of a survey question: its text, position, default flag,
''' other-value flag and IdentCliente, plus a collection of per-language texts. LoadDataProperties
''' reads rows into the backing fields, and the insert and update commands write them back, either
''' through SQL Server stored procedures or through OleDb text with positional parameters. Property
''' setters act only on a real change: they validate the value and raise the matching Changed event.
''' A new value takes the next position from its collection and gets one translation per language
''' unless the collection is opening or saving. Setting a value as default clears the flag on its
''' siblings, and SubirOrden/BajarOrden swap positions with a neighbour.
''' </summary>
Public Class cFormularioEncuestaCuestionValor
    Inherits brasaRio.BradeRen.cBaseFD.cDetailsFD

#Region " DECLARACIONES PROPIEDADES PRIVADAS "

    ''' <summary>
    ''' Backing fields for the public properties; the insert and update commands read them directly.
    ''' </summary>
    Private p_strValor As String
    Private p_intOrden As Integer
    Private p_boolValorPredeterminado As Boolean
    Private p_boolOtroValor As Boolean
    Private p_intIdentCliente As Integer

#End Region

#Region " DECLARACION DE EVENTOS "

    ''' <summary>
    ''' Shadows hides base events of the same name, so handlers must be attached through this type
    ''' to receive these notifications.
    ''' </summary>
    Public Shadows Event ValorChanged As brasaRio.BradeRen.EventsFD.dPropertyChanged
    Public Shadows Event OrdenChanged As brasaRio.BradeRen.EventsFD.dPropertyChanged
    Public Shadows Event ValorPredeterminadoChanged As brasaRio.BradeRen.EventsFD.dPropertyChanged
    Public Shadows Event OtroValorChanged As brasaRio.BradeRen.EventsFD.dPropertyChanged
    Public Shadows Event IdentClienteChanged As brasaRio.BradeRen.EventsFD.dPropertyChanged

#End Region

#Region " PROPIEDADES PUBLICAS "

    Public Shadows ReadOnly Property Container() As cCollectionFormularioEncuestaCuestionValor
        Get
            Return CType(MyBase.Container, cCollectionFormularioEncuestaCuestionValor)
        End Get
    End Property

    Public Property Valor() As String
        Get
            Return p_strValor
        End Get
        Set(ByVal Value As String)
            ' Comparing first means an identical assignment raises no ValorChanged; the stored
            ' text is whatever ValidateString returns for a 255-character limit.
            If p_strValor <> Value Then
                p_strValor = ValidateString("Valor", Value, False, 255)
                RaiseEvent ValorChanged(Me, ArgumentPropertyChanged)
            End If
        End Set
    End Property

    Public Property IdentCliente() As Integer
        Get
            Return p_intIdentCliente
        End Get
        Set(ByVal Value As Integer)
            ' Same change-then-validate-then-raise pattern as Valor; assigning the current number
            ' does nothing.
            If p_intIdentCliente <> Value Then
                p_intIdentCliente = ValidateInteger("IdentCliente", Value, 0)
                RaiseEvent IdentClienteChanged(Me, ArgumentPropertyChanged)
            End If
        End Set
    End Property

    Public ReadOnly Property Traducciones() As cCollectionFormularioEncuestaCuestionValorIdioma
        Get
            ' GetDetailsFD receives the field that NewTraducciones fills in the constructor, so
            ' the translations collection exists from construction onward.
            Return CType(Me.GetDetailsFD(p_objTraducciones), cCollectionFormularioEncuestaCuestionValorIdioma)
        End Get
    End Property

    Private p_objTraducciones As cCollectionFormularioEncuestaCuestionValorIdioma
    Private Function NewTraducciones() As cCollectionFormularioEncuestaCuestionValorIdioma
        p_objTraducciones = New cCollectionFormularioEncuestaCuestionValorIdioma(Me)
        Return p_objTraducciones
    End Function

    ''' <summary>
    ''' Table name used by the OleDb statements and as the prefix of the stored procedure names
    ''' (_SPI, _SPU).
    ''' </summary>
    Public Overrides ReadOnly Property NameTable() As String
        Get
            Return "FORMULARIOENCUESTACUESTIONVALOR"
        End Get
    End Property

#End Region

#Region " METODOS PROTEGIDOS "

    ''' <summary>
    ''' Assigns the fields directly instead of using the setters, so loading a row raises no Changed
    ''' events, runs no validation and triggers no default-flag cascade.
    ''' </summary>
    Protected Overrides Sub LoadDataProperties(ByVal drData As System.Data.DataRow)
        p_strValor = brasaRio.Properties.PopertyValueBD.SetValueString(drData("Valor"))
        p_intOrden = brasaRio.Properties.PopertyValueBD.SetValueInteger(drData("Orden"))
        p_boolValorPredeterminado = brasaRio.Properties.PopertyValueBD.SetValueBoolean(drData("ValorPredeterminado"))
        p_boolOtroValor = brasaRio.Properties.PopertyValueBD.SetValueBoolean(drData("OtroValor"))
        p_intIdentCliente = brasaRio.Properties.PopertyValueBD.SetValueInteger(drData("IdentCliente"))
    End Sub

    Protected Overrides Function InsertSqlCommand() As System.Data.IDbCommand

        Select Case Nucleo.TypeProvaiderBD
            Case Nucleo.enumTypeProvaiderBD.SQL

                ' Stored procedure NameTable & "_SPI"; @IDNew is declared as an output Int, and
                ' @IDContainer ties the value to the Identifier of its owning collection.
                Dim sqlCmd As New System.Data.SqlClient.SqlCommand(Me.NameTable & "_SPI", brasaRio.Config.Common.Config.ConnectionBD)
                sqlCmd.CommandType = CommandType.StoredProcedure
                sqlCmd.Transaction = GetTransaction()

                Dim sqlParamIDNew As New System.Data.SqlClient.SqlParameter
                sqlParamIDNew.ParameterName = "@IDNew"
                sqlParamIDNew.SqlDbType = SqlDbType.Int
                sqlParamIDNew.Direction = ParameterDirection.Output
                sqlCmd.Parameters.Add(sqlParamIDNew)

                Dim sqlParam As System.Data.SqlClient.SqlParameter
                sqlParam = sqlCmd.Parameters.Add("@IDContainer", SqlDbType.Int)
                sqlParam.Value = Me.Container.Identifier

                sqlParam = sqlCmd.Parameters.Add("@Valor", SqlDbType.VarChar)
                sqlParam.Value = brasaRio.Properties.PopertyValueBD.GetValueString(p_strValor)
                sqlParam = sqlCmd.Parameters.Add("@Orden", SqlDbType.Int)
                sqlParam.Value = p_intOrden
                sqlParam = sqlCmd.Parameters.Add("@ValorPredeterminado", SqlDbType.Bit)
                sqlParam.Value = p_boolValorPredeterminado
                sqlParam = sqlCmd.Parameters.Add("@OtroValor", SqlDbType.Bit)
                sqlParam.Value = p_boolOtroValor
                sqlParam = sqlCmd.Parameters.Add("@IdentCliente", SqlDbType.Int)
                sqlParam.Value = p_intIdentCliente

                Return sqlCmd

            Case Nucleo.enumTypeProvaiderBD.OleDb

                ' OleDb binds ? placeholders by position, not by name. The Add calls below must
                ' follow the column list order: container key, Valor, Orden, ValorPredeterminado,
                ' OtroValor, IdentCliente. This path has no output parameter.
                Dim sqlCmd As New System.Data.OleDb.OleDbCommand("INSERT INTO [" & Me.NameTable & "] ([IDFormularioEncuestaCuestion], [Valor], [Orden], [ValorPredeterminado], [OtroValor], [IdentCliente]) VALUES(?, ?, ?, ?, ?, ?)", brasaRio.Config.Common.Config.ConnectionBD)
                sqlCmd.CommandType = CommandType.Text
                sqlCmd.Transaction = GetTransaction()

                Dim sqlParam As System.Data.OleDb.OleDbParameter

                sqlParam = sqlCmd.Parameters.Add("@IDContainer", System.Data.OleDb.OleDbType.Integer)
                sqlParam.Value = Me.Container.Identifier

                sqlParam = sqlCmd.Parameters.Add("@Valor", System.Data.OleDb.OleDbType.VarChar)
                sqlParam.Value = brasaRio.Properties.PopertyValueBD.GetValueString(p_strValor)
                sqlParam = sqlCmd.Parameters.Add("@Orden", System.Data.OleDb.OleDbType.Integer)
                sqlParam.Value = p_intOrden
                sqlParam = sqlCmd.Parameters.Add("@ValorPredeterminado", System.Data.OleDb.OleDbType.Boolean)
                sqlParam.Value = p_boolValorPredeterminado
                sqlParam = sqlCmd.Parameters.Add("@OtroValor", System.Data.OleDb.OleDbType.Boolean)
                sqlParam.Value = p_boolOtroValor
                sqlParam = sqlCmd.Parameters.Add("@IdentCliente", System.Data.OleDb.OleDbType.Integer)
                sqlParam.Value = p_intIdentCliente

                Return sqlCmd

            Case Else

                Return Nothing

        End Select

    End Function

    Protected Overrides Function UpdateSqlCommand() As System.Data.IDbCommand

        Select Case Nucleo.TypeProvaiderBD
            Case Nucleo.enumTypeProvaiderBD.SQL

                ' Stored procedure NameTable & "_SPU" with named parameters, so @Identifier can
                ' come first here.
                Dim sqlCmd As New System.Data.SqlClient.SqlCommand(Me.NameTable & "_SPU", brasaRio.Config.Common.Config.ConnectionBD)
                sqlCmd.CommandType = CommandType.StoredProcedure
                sqlCmd.Transaction = GetTransaction()
                Dim sqlParam As System.Data.SqlClient.SqlParameter
                sqlParam = sqlCmd.Parameters.Add("@Identifier", SqlDbType.Int)
                sqlParam.Value = Me.Identifier

                sqlParam = sqlCmd.Parameters.Add("@Valor", SqlDbType.VarChar)
                sqlParam.Value = brasaRio.Properties.PopertyValueBD.GetValueString(p_strValor)
                sqlParam = sqlCmd.Parameters.Add("@Orden", SqlDbType.Int)
                sqlParam.Value = p_intOrden
                sqlParam = sqlCmd.Parameters.Add("@ValorPredeterminado", SqlDbType.Bit)
                sqlParam.Value = p_boolValorPredeterminado
                sqlParam = sqlCmd.Parameters.Add("@OtroValor", SqlDbType.Bit)
                sqlParam.Value = p_boolOtroValor
                sqlParam = sqlCmd.Parameters.Add("@IdentCliente", SqlDbType.Int)
                sqlParam.Value = p_intIdentCliente
                Return sqlCmd

            Case Nucleo.enumTypeProvaiderBD.OleDb

                Dim sqlCmd As New System.Data.OleDb.OleDbCommand("UPDATE [" & Me.NameTable & "] SET [Valor] = ?, [Orden] = ?, [ValorPredeterminado] = ?, [OtroValor] = ?, [IdentCliente] = ? WHERE Identifier = ?", brasaRio.Config.Common.Config.ConnectionBD)
                sqlCmd.CommandType = CommandType.Text
                sqlCmd.Transaction = GetTransaction()
                Dim sqlParam As System.Data.OleDb.OleDbParameter

                sqlParam = sqlCmd.Parameters.Add("@Valor", System.Data.OleDb.OleDbType.VarChar)
                sqlParam.Value = brasaRio.Properties.PopertyValueBD.GetValueString(p_strValor)
                sqlParam = sqlCmd.Parameters.Add("@Orden", System.Data.OleDb.OleDbType.Integer)
                sqlParam.Value = p_intOrden
                sqlParam = sqlCmd.Parameters.Add("@ValorPredeterminado", System.Data.OleDb.OleDbType.Boolean)
                sqlParam.Value = p_boolValorPredeterminado
                sqlParam = sqlCmd.Parameters.Add("@OtroValor", System.Data.OleDb.OleDbType.Boolean)
                sqlParam.Value = p_boolOtroValor
                sqlParam = sqlCmd.Parameters.Add("@IdentCliente", System.Data.OleDb.OleDbType.Integer)
                sqlParam.Value = p_intIdentCliente
                ' Identifier is added last because its ? is the last one in the text, in the WHERE
                ' clause; putting it elsewhere would shift every value into the wrong column.
                sqlParam = sqlCmd.Parameters.Add("@Identifier", System.Data.OleDb.OleDbType.Integer)
                sqlParam.Value = Me.Identifier
                Return sqlCmd

            Case Else

                Return Nothing

        End Select

    End Function

#End Region

#Region " METODOS PUBLICOS "

    ''' <summary>
    ''' Copies Valor, Orden, ValorPredeterminado and OtroValor through the setters. Each change
    ''' therefore raises its event, and a True ValorPredeterminado clears the flag on the siblings.
    ''' IdentCliente and the translations are not copied. Nothing throws ArgumentNullException; any
    ''' other type throws InvalidCastException.
    ''' </summary>
    Public Overrides Sub Clone(ByVal objSource As brasaRio.BradeRen.cBaseFD)
        If objSource Is Nothing Then Throw New ArgumentNullException("objSource")
        If TypeOf objSource Is cFormularioEncuestaCuestionValor Then
            With CType(objSource, cFormularioEncuestaCuestionValor)

                Me.Valor = .Valor

                Me.Orden = .Orden
                Me.ValorPredeterminado = .ValorPredeterminado
                Me.OtroValor = .OtroValor

            End With
        Else
            Throw New System.InvalidCastException
        End If
    End Sub

    ''' <summary>
    ''' Shows the translation for the display language. The result is the base ToString when no
    ''' translation matches, and an empty string when one matches but its TextoValor is Nothing.
    ''' </summary>
    Public Overrides Function ToString() As String
        Dim Traduc As cFormularioEncuestaCuestionValorIdioma = Traducciones.ItemIdioma
        If Traduc Is Nothing Then
            Return MyBase.ToString
        Else
            If Traduc.TextoValor Is Nothing Then
                Return String.Empty
            Else
                Return Traduc.TextoValor
            End If
        End If
    End Function
#End Region

#Region " METODOS CONSTRUCTOR "

    ''' <summary>
    ''' Order matters: Traducciones must exist before AgregarTraducciones adds to it, and Orden
    ''' comes from ProximoOrden of the collection passed in.
    ''' </summary>
    Public Sub New(ByVal objContainer As cCollectionFormularioEncuestaCuestionValor)
        MyBase.New(objContainer)
        NewTraducciones()
        Orden = objContainer.ProximoOrden()
        If Not Container.OpeningOrSaving Then
            AgregarTraducciones()
        End If
    End Sub

    ''' <summary>
    ''' Adds one translation per entry in Idiomas, four container levels up, each bound to that
    ''' entry's language; three languages give three translations.
    ''' </summary>
    Private Sub AgregarTraducciones()
        Dim i As Integer
        Dim Traduc As cFormularioEncuestaCuestionValorIdioma
        For i = 0 To Me.Container.Container.Container.Container.Idiomas.Count - 1
            Traduc = CType(Traducciones.NewDetailCollection, cFormularioEncuestaCuestionValorIdioma)
            Traduc.Idioma = Me.Container.Container.Container.Container.Idiomas(i).Idioma
            Traducciones.Add(Traduc)
        Next
    End Sub

#End Region

#Region "Valor Predeterminado"

    Public Property ValorPredeterminado() As Boolean
        Get
            Return p_boolValorPredeterminado
        End Get
        Set(ByVal Value As Boolean)
            ' The cascade stays finite because siblings are only set to False, and the False
            ' branch never calls ActualizarValoresPredeterminados again.
            If p_boolValorPredeterminado <> Value Then
                p_boolValorPredeterminado = Me.ValidateBoolean("ValorPredeterminado", Value)
                RaiseEvent ValorPredeterminadoChanged(Me, MyBase.ArgumentPropertyChanged)
                If Value Then
                    ActualizarValoresPredeterminados()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Sets every other entry of the parent's Valores to False. Only entries that were True raise
    ''' ValorPredeterminadoChanged, so after this call this value is the only one flagged.
    ''' </summary>
    Private Sub ActualizarValoresPredeterminados()
        Dim i As Integer
        For i = 0 To Container.Container.Valores.Count - 1
            If Container.Container.Valores(i) IsNot Me Then
                Container.Container.Valores(i).ValorPredeterminado = False
            End If
        Next
    End Sub

#End Region

#Region "Otro Valor"

    Public Property OtroValor() As Boolean
        Get
            Return p_boolOtroValor
        End Get
        Friend Set(ByVal Value As Boolean)
            If p_boolOtroValor <> Value Then
                p_boolOtroValor = Me.ValidateBoolean("OtroValor", Value)
                RaiseEvent OtroValorChanged(Me, MyBase.ArgumentPropertyChanged)
            End If
        End Set
    End Property

#End Region

#Region "Orden"

    Public Property Orden() As Integer
        Get
            Return p_intOrden
        End Get
        Friend Set(ByVal Value As Integer)
            If p_intOrden <> Value Then
                p_intOrden = Me.ValidateInteger("Orden", Value, 0)
                RaiseEvent OrdenChanged(Me, MyBase.ArgumentPropertyChanged)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Moves this value one place later by swapping with the sibling whose Orden is one higher: a
    ''' value at 2 with a sibling at 3 ends at 3, and the sibling at 2. Nothing changes when this
    ''' value is already at UltimoOrden or no sibling holds the next number.
    ''' </summary>
    Public Sub SubirOrden()
        If Me.Orden <> Me.Container.UltimoOrden Then
            Dim i As Integer
            For i = 0 To Me.Container.Count - 1
                If Me.Container(i).Orden = Me.Orden + 1 Then
                    Me.Orden += 1
                    Me.Container(i).Orden -= 1
                    Exit For
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Moves one place earlier: the sibling at Orden - 1 is incremented, then this value is
    ''' decremented, so 3 and 2 become 2 and 3. Position 1 is the lowest, and the decrement runs
    ''' even when no sibling holds Orden - 1.
    ''' </summary>
    Public Sub BajarOrden()
        If Me.Orden > 1 Then
            Dim i As Integer
            For i = 0 To Me.Container.Count - 1
                If Me.Container(i).Orden = Me.Orden - 1 Then
                    Me.Container(i).Orden += 1
                    Exit For
                End If
            Next
            Me.Orden -= 1
        End If
    End Sub

#End Region

End Class
