' Represents one row of table FORMULARIOENCUESTAIDIOMA, linking the cFormularioEncuesta that owns
' its collection to one cIdioma. The link is kept both as the key p_intIDIdioma and as the cached
' object p_objIdioma. LoadDataProperties fills both from a data row, the Idioma getter resolves
' the object from the key, and the setter updates them together and raises IdiomaChanged. The
' collection's table rows listen for IdiomaChanged. InsertSqlCommand writes the container's
' Identifier and the language key; UpdateSqlCommand rewrites only the language key.
Imports brasaRio
Imports brasaRio.BradeRen
Imports brasaRio.Nucleo

Public Class cFormularioEncuestaIdioma
    Inherits brasaRio.BradeRen.cBaseFD.cDetailsFD

    ''' <summary>
    ''' Typed view of the owning collection; the constructor accepts only
    ''' cCollectionFormularioEncuestaIdioma.
    ''' </summary>
    Public Shadows ReadOnly Property Container() As cCollectionFormularioEncuestaIdioma
        Get
            Return CType(MyBase.Container, cCollectionFormularioEncuestaIdioma)
        End Get
    End Property

    Public Sub New(ByVal objContainer As cCollectionFormularioEncuestaIdioma)
        MyBase.New(objContainer)
    End Sub

    Public Overrides ReadOnly Property NameTable() As String
        Get
            Return "FORMULARIOENCUESTAIDIOMA"
        End Get
    End Property

#Region " Idioma "
    Public Event IdiomaChanged As BradeRen.EventsFD.dPropertyChanged

    ''' <summary>
    ''' Foreign key of the language; LoadDataProperties treats -1 as no language.
    ''' </summary>
    Private p_intIDIdioma As Integer
    ''' <summary>
    ''' Cached language object, kept in step with p_intIDIdioma by the property and by
    ''' LoadDataProperties.
    ''' </summary>
    Private p_objIdioma As cIdioma
    Public Property Idioma() As cIdioma
        Get
            ' Resolves the language from p_intIDIdioma through GetFKBradeRen, with
            ' cIdioma.NewInstance as the loader.
            p_objIdioma = CType(GetFKBradeRen(p_intIDIdioma, p_objIdioma, AddressOf cIdioma.NewInstance), cIdioma)
            Return p_objIdioma
        End Get
        Set(ByVal Value As cIdioma)
            ' The cache and the event change only when SetFKBradeRen returns True; the edit row's
            ' "Idioma" column depends on this event.
            If SetFKBradeRen(p_intIDIdioma, p_objIdioma, Value, "Idioma", False, "") Then
                p_objIdioma = Value
                RaiseEvent IdiomaChanged(Me, Me.ArgumentPropertyChanged)
            End If
        End Set
    End Property
#End Region

    Protected Overrides Sub LoadDataProperties(ByVal drData As DataRow)
        ' SetValueFK converts the IDIdioma column to the key, and the next line reads -1 from it
        ' as no language.
        p_intIDIdioma = Properties.PopertyValueBD.SetValueFK(drData("IDIdioma"))
        ' The language is opened at load time only for a key other than -1, so a -1 key leaves any
        ' earlier cached object in place.
        If p_intIDIdioma <> -1 Then p_objIdioma = cIdioma.Open(p_intIDIdioma)
    End Sub

    Protected Overrides Function InsertSqlCommand() As IDbCommand
        Select Case TypeProvaiderBD
            Case Nucleo.enumTypeProvaiderBD.SQL
                Dim objCommand As New SqlClient.SqlCommand(NameTable & "_SPI", CType(brasaRio.Config.Common.Config.ConnectionBD, SqlClient.SqlConnection))
                objCommand.CommandType = CommandType.StoredProcedure
                objCommand.Transaction = CType(GetTransaction, SqlClient.SqlTransaction)
                Dim par1 As New SqlClient.SqlParameter
                par1.ParameterName = "@IDNew"
                par1.SqlDbType = SqlDbType.Int
                par1.Direction = ParameterDirection.Output
                objCommand.Parameters.Add(par1)
                Dim par2 As SqlClient.SqlParameter
                ' The container's Identifier is the parent key, so the container must have its
                ' Identifier before this insert runs.
                par2 = objCommand.Parameters.Add("@IDContainer", SqlDbType.Int)
                par2.Value = Container.Identifier
                par2 = objCommand.Parameters.Add("@IDIdioma", SqlDbType.Int)
                par2.Value = Properties.PopertyValueBD.GetValueFK(p_intIDIdioma)
                Return objCommand
            Case Nucleo.enumTypeProvaiderBD.OleDb
                ' Placeholders are bound in the order the parameters are added: container first,
                ' then language, matching the column list.
                Dim objCommand As New OleDb.OleDbCommand("INSERT INTO [" & NameTable & "] ([IDFormularioEncuesta], [IDIdioma]) VALUES(?, ?)", CType(brasaRio.Config.Common.Config.ConnectionBD, OleDb.OleDbConnection))
                objCommand.CommandType = CommandType.Text
                objCommand.Transaction = CType(GetTransaction, OleDb.OleDbTransaction)
                Dim par2 As OleDb.OleDbParameter
                par2 = objCommand.Parameters.Add("@IDContainer", OleDb.OleDbType.Integer)
                par2.Value = Container.Identifier
                par2 = objCommand.Parameters.Add("@IDIdioma", OleDb.OleDbType.Integer)
                ' GetValueFK turns the key back into a database value, the reverse of SetValueFK
                ' in LoadDataProperties.
                par2.Value = Properties.PopertyValueBD.GetValueFK(p_intIDIdioma)
                Return objCommand
            Case Else
                Return Nothing
        End Select
    End Function

    Protected Overrides Function UpdateSqlCommand() As IDbCommand
        Select Case TypeProvaiderBD
            Case Nucleo.enumTypeProvaiderBD.SQL
                Dim objCommand As New SqlClient.SqlCommand(NameTable & "_SPU", CType(brasaRio.Config.Common.Config.ConnectionBD, SqlClient.SqlConnection))
                objCommand.CommandType = CommandType.StoredProcedure
                objCommand.Transaction = CType(GetTransaction, SqlClient.SqlTransaction)
                Dim par2 As SqlClient.SqlParameter
                par2 = objCommand.Parameters.Add("@Identifier", SqlDbType.Int)
                par2.Value = Identifier
                ' Only the language key is updated, so the link to the container is fixed once
                ' inserted.
                par2 = objCommand.Parameters.Add("@IDIdioma", SqlDbType.Int)
                par2.Value = Properties.PopertyValueBD.GetValueFK(p_intIDIdioma)
                Return objCommand
            Case Nucleo.enumTypeProvaiderBD.OleDb
                ' For Identifier 12 the text ends "WHERE Identifier = 12", with IDIdioma bound to
                ' the one placeholder.
                Dim objCommand As New OleDb.OleDbCommand("UPDATE [" & NameTable & "] SET [IDIdioma] = ? WHERE Identifier = " & Identifier, CType(brasaRio.Config.Common.Config.ConnectionBD, OleDb.OleDbConnection))
                objCommand.CommandType = CommandType.Text
                objCommand.Transaction = CType(GetTransaction, OleDb.OleDbTransaction)
                Dim par3 As OleDb.OleDbParameter
                par3 = objCommand.Parameters.Add("@IDIdioma", OleDb.OleDbType.Integer)
                par3.Value = Properties.PopertyValueBD.GetValueFK(p_intIDIdioma)
                Return objCommand
            Case Else
                Return Nothing
        End Select
    End Function

    Public Overrides Sub Clone(ByVal objSource As BradeRen.cBaseFD)

        ' A null source throws ArgumentNullException, and any other class throws
        ' InvalidCastException.
        If objSource Is Nothing Then Throw New ArgumentNullException("objSource")
        If TypeOf objSource Is cFormularioEncuestaIdioma Then
            Dim objSourceFill As cFormularioEncuestaIdioma
            objSourceFill = CType(objSource, cFormularioEncuestaIdioma)
        Else
            Throw New InvalidCastException
        End If
    End Sub

End Class
