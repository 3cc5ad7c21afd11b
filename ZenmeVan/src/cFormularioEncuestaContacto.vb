' Links one survey form to one contact, keeping the contact's id and a cached contact object.
' Loading reads IDContacto from a data row and opens the contact when the id is not -1. The
' Contacto property resolves or replaces the contact through the base foreign-key helpers and
' raises ContactoChanged, which the collection's editable rows handle. Insert and update commands
' are built for the configured provider, as stored procedures for SQL and as positional text for
' OleDb, each enlisted in the transaction that GetTransaction returns.
Imports brasaRio

Public Class cFormularioEncuestaContacto
    Inherits BradeRen.cBaseFD.cDetailsFD

    ''' <summary>
    ''' Casts the base container back to the collection type that the constructor requires.
    ''' </summary>
    Public ReadOnly Shadows Property Container() As cCollectionFormularioEncuestaContacto
        Get
            Return CType(MyBase.Container, cCollectionFormularioEncuestaContacto)
        End Get
    End Property

    Public Sub New(ByVal objContainer As cCollectionFormularioEncuestaContacto)
        MyBase.New(objContainer)
    End Sub
    ''' <summary>
    ''' Propiedad Contacto
    ''' </summary>
    Private p_intIDContacto As Integer

    ''' <summary>
    ''' Se produce cuando ha cambiado la propiedad Contacto
    ''' </summary>
#Disable Warning BC42309 ' No hay doc XML para el miembro público visible 'Public Event ContactoChanged(ByVal Sender As BradeRen.cBaseFD, ByVal e As BradeRen.EventsFD.cArgumentSourceEvent)' al generar la documentación.
    ''' <summary>
    ''' The dPropertyChanged signature (a cBaseFD sender and a cArgumentSourceEvent) matches the
    ''' handler the editable rows attach.
    ''' </summary>
    Public Event ContactoChanged As BradeRen.EventsFD.dPropertyChanged
#Enable Warning BC42309 ' No hay doc XML para el miembro público visible 'Public Event ContactoChanged(ByVal Sender As BradeRen.cBaseFD, ByVal e As BradeRen.EventsFD.cArgumentSourceEvent)' al generar la documentación.

    ''' <summary>
    ''' Obtiene la clase Contacto.
    ''' </summary>
    Private p_objContacto As cContacto
    Public Property Contacto() As cContacto
        Get
            ' The contact is resolved from p_intIDContacto through GetFKBradeRen, with
            ' p_objContacto as the cached object and cContacto.NewInstance as the factory.
            p_objContacto = CType(Me.GetFKBradeRen(p_intIDContacto, p_objContacto, AddressOf cContacto.NewInstance), cContacto)
            Return p_objContacto
        End Get
        Set(ByVal Value As cContacto)
            ' The cached object is replaced and ContactoChanged raised only when SetFKBradeRen
            ' returns True. The editable table relies on that event to refresh its cell.
            If Me.SetFKBradeRen(p_intIDContacto, p_objContacto, Value, "Contacto") Then
                p_objContacto = Value
                RaiseEvent ContactoChanged(Me, ArgumentPropertyChanged)
            End If
        End Set
    End Property

    Public Overrides ReadOnly Property NameTable() As String
        Get
            Return "FORMULARIOENCUESTACONTACTO"
        End Get
    End Property

    ''' <summary>
    ''' Opens the contact eagerly, so the Contacto getter receives an already filled cache, and with
    ''' id -1 the cached object is left as it was.
    ''' </summary>
    Protected Overrides Sub LoadDataProperties(ByVal drData As System.Data.DataRow)
        p_intIDContacto = Properties.PopertyValueBD.SetValueFK(drData("IDContacto"))
        If p_intIDContacto <> -1 Then
            p_objContacto = cContacto.Open(p_intIDContacto)
        End If
    End Sub

    ''' <summary>
    ''' Returns the command without executing it.
    ''' </summary>
    Protected Overrides Function InsertSqlCommand() As System.Data.IDbCommand
        Select Case Nucleo.TypeProvaiderBD
            Case Nucleo.enumTypeProvaiderBD.SQL
                ' The procedure name is the table name plus _SPI, here
                ' FORMULARIOENCUESTACONTACTO_SPI.
                Dim Cmd As New SqlClient.SqlCommand(NameTable & "_SPI", Config.Common.Config.ConnectionBD)
                Dim Param As SqlClient.SqlParameter
                Cmd.CommandType = CommandType.StoredProcedure
                Cmd.Transaction = GetTransaction()

                ' @IDNew is declared as output so the procedure can hand back the new row's id.
                Param = New SqlClient.SqlParameter
                Param.ParameterName = "@IDNew"
                Param.SqlDbType = SqlDbType.Int
                Param.Direction = ParameterDirection.Output
                Cmd.Parameters.Add(Param)
                Param = Cmd.Parameters.Add("@IDContainer", System.Data.SqlDbType.Int)
                ' The parent key written to IDFormularioEncuesta comes from Container.Identifier,
                ' so the container must be set before a command is built.
                Param.Value = Container.Identifier
                Param = Cmd.Parameters.Add("@IDContacto", System.Data.SqlDbType.Int)
                ' GetValueFK converts the stored id into the parameter value, the reverse of the
                ' SetValueFK call in LoadDataProperties.
                Param.Value = Properties.PopertyValueBD.GetValueFK(p_intIDContacto)

                Return Cmd
            Case Nucleo.enumTypeProvaiderBD.OleDb
                ' OleDb binds ? placeholders by position and not by name, so the parameters below
                ' must be added in column order, container first and then contact.
                Dim Cmd As New OleDb.OleDbCommand("INSERT INTO [" & NameTable & "] ([IDFormularioEncuesta], " & _
                                                                "[IDContacto]) VALUES(?, ?)", _
                                                Config.Common.Config.ConnectionBD)
                Dim Param As OleDb.OleDbParameter
                Cmd.CommandType = CommandType.Text
                Cmd.Transaction = GetTransaction()

                Param = Cmd.Parameters.Add("@IDContainer", OleDb.OleDbType.Integer)
                Param.Value = Container.Identifier
                Param = Cmd.Parameters.Add("@IDContacto", OleDb.OleDbType.Integer)
                Param.Value = Properties.PopertyValueBD.GetValueFK(p_intIDContacto)

                Return Cmd

            Case Else
                Return Nothing
        End Select
    End Function

    Protected Overrides Function UpdateSqlCommand() As System.Data.IDbCommand
        Select Case Nucleo.TypeProvaiderBD
            Case Nucleo.enumTypeProvaiderBD.SQL
                Dim Cmd As New SqlClient.SqlCommand(NameTable & "_SPU", Config.Common.Config.ConnectionBD)
                Dim Param As SqlClient.SqlParameter
                Cmd.CommandType = CommandType.StoredProcedure
                Cmd.Transaction = GetTransaction()

                Param = Cmd.Parameters.Add("@Identifier", System.Data.SqlDbType.Int)
                Param.Value = Identifier
                Param = Cmd.Parameters.Add("@IDContacto", System.Data.SqlDbType.Int)
                Param.Value = Properties.PopertyValueBD.GetValueFK(p_intIDContacto)

                Return Cmd
            Case Nucleo.enumTypeProvaiderBD.OleDb
                ' Identifier is concatenated as a number into the WHERE clause, so only the
                ' contact id goes in as a parameter.
                Dim Cmd As New OleDb.OleDbCommand("UPDATE [" & NameTable & "] SET [IDContacto] = ? WHERE " & _
                                                "Identifier = " & CStr(Identifier), Config.Common.Config.ConnectionBD)
                Dim Param As OleDb.OleDbParameter
                Cmd.CommandType = CommandType.Text
                Cmd.Transaction = GetTransaction()

                Param = Cmd.Parameters.Add("@IDContacto", OleDb.OleDbType.Integer)
                Param.Value = Properties.PopertyValueBD.GetValueFK(p_intIDContacto)

                Return Cmd
            ' Providers other than SQL and OleDb get no command.
            Case Else
                Return Nothing
        End Select
    End Function


    Public Overrides Sub Clone(ByVal objSource As BradeRen.cBaseFD)
        ' A null source throws ArgumentNullException, and a source of another type throws
        ' InvalidCastException.
        If objSource Is Nothing Then
            Throw New ArgumentNullException("objSource")
        End If

        If TypeOf objSource Is cFormularioEncuestaContacto Then

            Dim objCloneDetail As cFormularioEncuestaContacto = CType(objSource, cFormularioEncuestaContacto)

        Else
            Throw New InvalidCastException
        End If
    End Sub

End Class
