Imports brasaRio

''' <summary>
''' One translation of a survey form into one language: name, description and closing message. Each
''' instance is a row of FORMULARIOENCUESTATRADUCCION and belongs to a
''' cCollectionFormularioEncuestaTraduccion.
''' </summary>
Public Class cFormularioEncuestaTraduccion
    Inherits BradeRen.cBaseFD.cDetailsFD

    ''' <summary>
    ''' Shadows the base Container to return the typed collection. The insert commands read
    ''' Container.Identifier from it as the parent form ID.
    ''' </summary>
    Public ReadOnly Shadows Property Container() As cCollectionFormularioEncuestaTraduccion
        Get
            Return CType(MyBase.Container, cCollectionFormularioEncuestaTraduccion)
        End Get
    End Property

    ''' <summary>
    ''' A translation is always built for its owning collection, which later supplies the parent
    ''' form ID on insert.
    ''' </summary>
    Public Sub New(ByVal objContainer As cCollectionFormularioEncuestaTraduccion)
        MyBase.New(objContainer)
    End Sub

    ''' <summary>
    ''' Propiedad Idioma
    ''' </summary>
    Private p_intIDIdioma As Integer

    ''' <summary>
    ''' Se produce cuando ha cambiado la propiedad Idioma
    ''' </summary>
#Disable Warning BC42309 ' No hay doc XML para el miembro público visible 'Public Event IdiomaChanged(ByVal Sender As BradeRen.cBaseFD, ByVal e As BradeRen.EventsFD.cArgumentSourceEvent)' al generar la documentación.
    Public Event IdiomaChanged As BradeRen.EventsFD.dPropertyChanged
#Enable Warning BC42309 ' No hay doc XML para el miembro público visible 'Public Event IdiomaChanged(ByVal Sender As BradeRen.cBaseFD, ByVal e As BradeRen.EventsFD.cArgumentSourceEvent)' al generar la documentación.

    ''' <summary>
    ''' Propiedad Nombre
    ''' </summary>
    Private p_strNombre As String

    ''' <summary>
    ''' Se produce cuando ha cambiado la propiedad Nombre
    ''' </summary>
#Disable Warning BC42309 ' No hay doc XML para el miembro público visible 'Public Event NombreChanged(ByVal Sender As BradeRen.cBaseFD, ByVal e As BradeRen.EventsFD.cArgumentSourceEvent)' al generar la documentación.
    Public Event NombreChanged As BradeRen.EventsFD.dPropertyChanged
#Enable Warning BC42309 ' No hay doc XML para el miembro público visible 'Public Event NombreChanged(ByVal Sender As BradeRen.cBaseFD, ByVal e As BradeRen.EventsFD.cArgumentSourceEvent)' al generar la documentación.

    ''' <summary>
    ''' Propiedad Descripcion
    ''' </summary>
    Private p_strDescripcion As String

    ''' <summary>
    ''' Se produce cuando ha cambiado la propiedad Descripcion
    ''' </summary>
#Disable Warning BC42309 ' No hay doc XML para el miembro público visible 'Public Event DescripcionChanged(ByVal Sender As BradeRen.cBaseFD, ByVal e As BradeRen.EventsFD.cArgumentSourceEvent)' al generar la documentación.
    Public Event DescripcionChanged As BradeRen.EventsFD.dPropertyChanged
#Enable Warning BC42309 ' No hay doc XML para el miembro público visible 'Public Event DescripcionChanged(ByVal Sender As BradeRen.cBaseFD, ByVal e As BradeRen.EventsFD.cArgumentSourceEvent)' al generar la documentación.

    ''' <summary>
    ''' Propiedad MensajeFin
    ''' </summary>
    Private p_strMensajeFin As String

    ''' <summary>
    ''' Se produce cuando ha cambiado la propiedad MensajeFin
    ''' </summary>
#Disable Warning BC42309 ' No hay doc XML para el miembro público visible 'Public Event MensajeFinChanged(ByVal Sender As BradeRen.cBaseFD, ByVal e As BradeRen.EventsFD.cArgumentSourceEvent)' al generar la documentación.
    Public Event MensajeFinChanged As BradeRen.EventsFD.dPropertyChanged
#Enable Warning BC42309 ' No hay doc XML para el miembro público visible 'Public Event MensajeFinChanged(ByVal Sender As BradeRen.cBaseFD, ByVal e As BradeRen.EventsFD.cArgumentSourceEvent)' al generar la documentación.

    ''' <summary>
    ''' Obtiene la clase Idioma.
    ''' </summary>
    Private p_objIdioma As cIdioma
    Public Property Idioma() As cIdioma
        Get
            ' The language is resolved from p_intIDIdioma through GetFKBradeRen, with p_objIdioma
            ' passed in as the cached object and cIdioma.NewInstance as the factory.
            p_objIdioma = CType(Me.GetFKBradeRen(p_intIDIdioma, p_objIdioma, AddressOf cIdioma.NewInstance), cIdioma)
            Return p_objIdioma
        End Get
        Set(ByVal Value As cIdioma)
            ' The cached object is replaced and IdiomaChanged raised only when SetFKBradeRen
            ' returns True.
            If Me.SetFKBradeRen(p_intIDIdioma, p_objIdioma, Value, "Idioma") Then
                p_objIdioma = Value
                RaiseEvent IdiomaChanged(Me, ArgumentPropertyChanged)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Obtiene el Nombre
    ''' </summary>
    Public Property Nombre() As String
        Get
            Return p_strNombre
        End Get
        Set(ByVal Value As String)
            ' The comparison runs before validation, so assigning the current value neither
            ' validates nor raises NombreChanged. VB string comparison treats Nothing and "" as
            ' equal, so going from one to the other raises no event either.
            If p_strNombre <> Value Then
                ' The stored value is the one ValidateString returns, not the raw Value. Nombre
                ' passes False and 255, while Descripcion and MensajeFin pass True and 500.
                p_strNombre = Me.ValidateString("Nombre", Value, False, 255)
                RaiseEvent NombreChanged(Me, ArgumentPropertyChanged)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Obtiene la Descripcion
    ''' </summary>
    Public Property Descripcion() As String
        Get
            Return p_strDescripcion
        End Get
        Set(ByVal Value As String)
            If p_strDescripcion <> Value Then
                p_strDescripcion = Me.ValidateString("Descripcion", Value, True, 500)
                RaiseEvent DescripcionChanged(Me, ArgumentPropertyChanged)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Obtiene el MensajeFin
    ''' </summary>
    Public Property MensajeFin() As String
        Get
            Return p_strMensajeFin
        End Get
        Set(ByVal Value As String)
            If p_strMensajeFin <> Value Then
                p_strMensajeFin = Me.ValidateString("MensajeFin", Value, True, 500)
                RaiseEvent MensajeFinChanged(Me, ArgumentPropertyChanged)
            End If
        End Set
    End Property

    ''' <summary>
    ''' This name is both the OLE DB table name and the stored procedure prefix, giving
    ''' FORMULARIOENCUESTATRADUCCION_SPI and FORMULARIOENCUESTATRADUCCION_SPU. Changing it changes
    ''' both.
    ''' </summary>
    Public Overrides ReadOnly Property NameTable() As String
        Get
            Return "FORMULARIOENCUESTATRADUCCION"
        End Get
    End Property


    Protected Overrides Sub LoadDataProperties(ByVal drData As System.Data.DataRow)
        ' -1 is read as "no language". In that case p_objIdioma is not reopened here and keeps
        ' whatever it held.
        p_intIDIdioma = Properties.PopertyValueBD.SetValueFK(drData("IDIdioma"))
        If p_intIDIdioma <> -1 Then
            p_objIdioma = cIdioma.Open(p_intIDIdioma)
        End If
        ' The text fields are read straight into the backing fields, so loading raises no change
        ' events and skips ValidateString.
        p_strNombre = Properties.PopertyValueBD.SetValueString(drData("Nombre"))
        p_strDescripcion = Properties.PopertyValueBD.SetValueString(drData("Descripcion"))
        p_strMensajeFin = Properties.PopertyValueBD.SetValueString(drData("MensajeFin"))
    End Sub

    ''' <summary>
    ''' The insert command depends on the provider. SQL Server calls the _SPI procedure, OLE DB uses
    ''' a text INSERT, and any other provider gets Nothing.
    ''' </summary>
    Protected Overrides Function InsertSqlCommand() As System.Data.IDbCommand
        Select Case Nucleo.TypeProvaiderBD
            Case Nucleo.enumTypeProvaiderBD.SQL
                Dim Cmd As New SqlClient.SqlCommand(NameTable & "_SPI", Config.Common.Config.ConnectionBD)
                Dim Param As SqlClient.SqlParameter
                Cmd.CommandType = CommandType.StoredProcedure
                Cmd.Transaction = GetTransaction()

                ' @IDNew is declared as Output so the procedure can return the identifier of the
                ' new row.
                Param = New SqlClient.SqlParameter
                Param.ParameterName = "@IDNew"
                Param.SqlDbType = SqlDbType.Int
                Param.Direction = ParameterDirection.Output
                Cmd.Parameters.Add(Param)
                ' The parent form ID comes from the container, so the form must already have its
                ' identifier when this command is built.
                Param = Cmd.Parameters.Add("@IDContainer", System.Data.SqlDbType.Int)
                Param.Value = Container.Identifier
                Param = Cmd.Parameters.Add("@IDIdioma", System.Data.SqlDbType.Int)
                Param.Value = Properties.PopertyValueBD.GetValueFK(p_intIDIdioma)
                Param = Cmd.Parameters.Add("@Nombre", System.Data.SqlDbType.VarChar)
                Param.Value = Properties.PopertyValueBD.GetValueString(p_strNombre)
                Param = Cmd.Parameters.Add("@Descripcion", System.Data.SqlDbType.VarChar)
                Param.Value = Properties.PopertyValueBD.GetValueString(p_strDescripcion)
                Param = Cmd.Parameters.Add("@MensajeFin", System.Data.SqlDbType.VarChar)
                Param.Value = Properties.PopertyValueBD.GetValueString(p_strMensajeFin)

                Return Cmd
            Case Nucleo.enumTypeProvaiderBD.OleDb
                ' OLE DB binds ? placeholders by position, not by name. The five parameters below
                ' must stay in the same order as the column list, and @IDContainer fills
                ' IDFormularioEncuesta.
                Dim Cmd As New OleDb.OleDbCommand("INSERT INTO [" & NameTable & "] ([IDFormularioEncuesta], " & _
                                                                "[IDIdioma], [Nombre], [Descripcion], [MensajeFin]) VALUES(?, ?, ?, ?, ?)", _
                                                Config.Common.Config.ConnectionBD)
                Dim Param As OleDb.OleDbParameter
                Cmd.CommandType = CommandType.Text
                Cmd.Transaction = GetTransaction()

                Param = Cmd.Parameters.Add("@IDContainer", OleDb.OleDbType.Integer)
                Param.Value = Container.Identifier
                Param = Cmd.Parameters.Add("@IDIdioma", OleDb.OleDbType.Integer)
                Param.Value = Properties.PopertyValueBD.GetValueFK(p_intIDIdioma)
                Param = Cmd.Parameters.Add("@Nombre", OleDb.OleDbType.VarChar)
                Param.Value = Properties.PopertyValueBD.GetValueString(p_strNombre)
                Param = Cmd.Parameters.Add("@Descripcion", OleDb.OleDbType.VarChar)
                Param.Value = Properties.PopertyValueBD.GetValueString(p_strDescripcion)
                Param = Cmd.Parameters.Add("@MensajeFin", OleDb.OleDbType.VarChar)
                Param.Value = Properties.PopertyValueBD.GetValueString(p_strMensajeFin)

                Return Cmd

            Case Else
                Return Nothing
        End Select
    End Function

    ''' <summary>
    ''' The update sends no container ID, so saving never moves a translation to another form.
    ''' </summary>
    Protected Overrides Function UpdateSqlCommand() As System.Data.IDbCommand
        Select Case Nucleo.TypeProvaiderBD
            Case Nucleo.enumTypeProvaiderBD.SQL
                Dim Cmd As New SqlClient.SqlCommand(NameTable & "_SPU", Config.Common.Config.ConnectionBD)
                Dim Param As SqlClient.SqlParameter
                Cmd.CommandType = CommandType.StoredProcedure
                Cmd.Transaction = GetTransaction()

                Param = Cmd.Parameters.Add("@Identifier", System.Data.SqlDbType.Int)
                Param.Value = Identifier
                Param = Cmd.Parameters.Add("@IDIdioma", System.Data.SqlDbType.Int)
                Param.Value = Properties.PopertyValueBD.GetValueFK(p_intIDIdioma)
                Param = Cmd.Parameters.Add("@Nombre", System.Data.SqlDbType.VarChar)
                Param.Value = Properties.PopertyValueBD.GetValueString(p_strNombre)
                Param = Cmd.Parameters.Add("@Descripcion", System.Data.SqlDbType.VarChar)
                Param.Value = Properties.PopertyValueBD.GetValueString(p_strDescripcion)
                Param = Cmd.Parameters.Add("@MensajeFin", System.Data.SqlDbType.VarChar)
                Param.Value = Properties.PopertyValueBD.GetValueString(p_strMensajeFin)

                Return Cmd
            Case Nucleo.enumTypeProvaiderBD.OleDb
                ' Only the four SET values are parameters. The row is chosen by the Identifier
                ' written into the WHERE text, so the parameters below must follow the SET order:
                ' IDIdioma, Nombre, Descripcion, MensajeFin.
                Dim Cmd As New OleDb.OleDbCommand("UPDATE [" & NameTable & "] SET [IDIdioma] = ?, " & _
                                                    "[Nombre] = ?, [Descripcion] = ?, [MensajeFin] = ? WHERE " & _
                                                "Identifier = " & CStr(Identifier), Config.Common.Config.ConnectionBD)
                Dim Param As OleDb.OleDbParameter
                Cmd.CommandType = CommandType.Text
                Cmd.Transaction = GetTransaction()

                Param = Cmd.Parameters.Add("@IDIdioma", OleDb.OleDbType.Integer)
                Param.Value = Properties.PopertyValueBD.GetValueFK(p_intIDIdioma)
                Param = Cmd.Parameters.Add("@Nombre", OleDb.OleDbType.VarChar)
                Param.Value = Properties.PopertyValueBD.GetValueString(p_strNombre)
                Param = Cmd.Parameters.Add("@Descripcion", OleDb.OleDbType.VarChar)
                Param.Value = Properties.PopertyValueBD.GetValueString(p_strDescripcion)
                Param = Cmd.Parameters.Add("@MensajeFin", OleDb.OleDbType.VarChar)
                Param.Value = Properties.PopertyValueBD.GetValueString(p_strMensajeFin)

                Return Cmd
            Case Else
                Return Nothing
        End Select
    End Function


    ''' <summary>
    ''' Only Nombre, Descripcion and MensajeFin are copied, and they go through the property
    ''' setters, so validation and change events run. The language is not copied. Nothing throws
    ''' ArgumentNullException, and any other type throws InvalidCastException.
    ''' </summary>
    Public Overrides Sub Clone(ByVal objSource As BradeRen.cBaseFD)
        If objSource Is Nothing Then
            Throw New ArgumentNullException("objSource")
        End If

        If TypeOf objSource Is cFormularioEncuestaTraduccion Then

            Dim objCloneDetail As cFormularioEncuestaTraduccion = CType(objSource, cFormularioEncuestaTraduccion)

            Nombre = objCloneDetail.Nombre
            Descripcion = objCloneDetail.Descripcion
            MensajeFin = objCloneDetail.MensajeFin
        Else
            Throw New InvalidCastException
        End If
    End Sub


End Class
