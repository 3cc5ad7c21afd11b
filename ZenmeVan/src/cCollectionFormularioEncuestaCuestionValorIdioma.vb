''' <summary>
''' Holds the per-language texts of one survey question value, loads them from the
''' FORMULARIOENCUESTACUESTIONVALORIDIOMA table, and also exposes them as a bindable editing table.
''' New items come from NewDetailCollection, so each one is owned by this collection, and the typed
''' accessors cast what the base class returns. ItemIdioma finds the text for a given language, or
''' for the display language read five container levels up. DTEdit builds one DataTableEdit whose
''' rows mirror the items. Item change events refresh the rows, and edits to the TextoValor column
''' are written back to the items.
''' </summary>
Public Class cCollectionFormularioEncuestaCuestionValorIdioma
    Inherits brasaRio.BradeRen.cBaseFD.cCollectionDetailsFD

    ''' <summary>
    ''' Editing table cached by DTEdit; it is created on the first call and reused afterwards, so
    ''' every caller shares the same rows and row-to-item subscriptions.
    ''' </summary>
    Private p_objDataTableEditFormularioEncuestaCuestionValorIdioma As DataTableEditFormularioEncuestaCuestionValorIdioma

#Region " DECLARACION DE TIPO "

    ''' <summary>
    ''' Factory the base class and AgregarTraducciones use for new items; passing Me makes this
    ''' collection the new item's container before it is added.
    ''' </summary>
    Public Overrides Function NewDetailCollection() As brasaRio.BradeRen.cBaseFD.cDetailsFD
        Return New cFormularioEncuestaCuestionValorIdioma(Me)
    End Function

    Default Public Shadows ReadOnly Property Item(ByVal Index As Integer) As cFormularioEncuestaCuestionValorIdioma
        Get
            Return CType(MyBase.Item(Index), cFormularioEncuestaCuestionValorIdioma)
        End Get

    End Property

    Public Shadows ReadOnly Property ItemID(ByVal Identifier As Integer) As cFormularioEncuestaCuestionValorIdioma
        Get
            Return CType(MyBase.ItemID(Identifier), cFormularioEncuestaCuestionValorIdioma)
        End Get
    End Property

    Public Overloads Function Add(ByVal Detail As cFormularioEncuestaCuestionValorIdioma) As Integer
        Return MyBase.Add(Detail)
    End Function

#End Region

#Region " METODOS PUBLICOS "

    Public Shadows ReadOnly Property Container() As cFormularioEncuestaCuestionValor
        Get
            Return CType(MyBase.Container, cFormularioEncuestaCuestionValor)
        End Get
    End Property

    Public Sub New(ByVal objContainer As cFormularioEncuestaCuestionValor)
        MyBase.New(objContainer)
    End Sub

    Public Overrides ReadOnly Property NameTable() As String
        Get
            Return "FORMULARIOENCUESTACUESTIONVALORIDIOMA"
        End Get
    End Property

#End Region

#Region " METODOS PROTEGIDOS "

    ''' <summary>
    ''' Builds the query that loads the texts of several values in one call. SQL Server uses the
    ''' base command, OleDb builds its own text, and any other provider gets Nothing.
    ''' </summary>
    Protected Overrides Function SelectSqlCommand(ByVal strIDs As String) As System.Data.IDbCommand

        Select Case Nucleo.TypeProvaiderBD
            Case Nucleo.enumTypeProvaiderBD.SQL

                Return MyBase.SelectSqlCommand(strIDs)

            Case Nucleo.enumTypeProvaiderBD.OleDb

                ' The last character of strIDs is removed before it goes into the IN list, e.g.
                ' "4,7," gives IN(4,7); an empty strIDs makes Substring throw.
                strIDs = strIDs.Substring(0, strIDs.Length - 1)
                ' The parent key column is returned under the alias [Container]; the IDs are
                ' concatenated into the SQL text rather than bound as parameters.
                Dim sqlCmd As New System.Data.OleDb.OleDbCommand("SELECT Identifier, IDFormularioEncuestaCuestionValor As [Container], [IDIdioma], [TextoValor] FROM " & Me.NameTable & " WHERE IDFormularioEncuestaCuestionValor IN(" & strIDs & ")", brasaRio.Config.Common.Config.ConnectionBD)
                sqlCmd.CommandType = CommandType.Text
                sqlCmd.Transaction = GetTransaction()
                Return sqlCmd

            Case Else

                Return Nothing
        End Select

    End Function

#End Region

    ''' <summary>
    ''' Lazily creates the editing table on first use; later calls return the same instance.
    ''' </summary>
    Public Function DTEdit() As DataTableEditFormularioEncuestaCuestionValorIdioma
        If p_objDataTableEditFormularioEncuestaCuestionValorIdioma Is Nothing Then
            p_objDataTableEditFormularioEncuestaCuestionValorIdioma = New DataTableEditFormularioEncuestaCuestionValorIdioma(Me)
        End If
        Return p_objDataTableEditFormularioEncuestaCuestionValorIdioma
    End Function

    Public ReadOnly Property ItemIdioma(ByVal Idioma As cIdioma) As cFormularioEncuestaCuestionValorIdioma
        Get
            ' A Nothing language matches no item.
            If Idioma Is Nothing Then
                Return Nothing
            End If
            Dim i As Integer
            ' Linear scan that returns the first item whose language has the same Identifier;
            ' items with no language are skipped, and Nothing is returned when none match.
            For i = 0 To Me.Count - 1
                If Me(i).Idioma IsNot Nothing AndAlso Me(i).Idioma.Identifier = Idioma.Identifier Then
                    Return Me(i)
                End If
            Next
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property ItemIdioma() As cFormularioEncuestaCuestionValorIdioma
        Get
            ' Climbs five container levels from the owning value to read IdiomaTexto; a Nothing at
            ' any level raises NullReferenceException.
            Return ItemIdioma(Container.Container.Container.Container.Container.IdiomaTexto)
        End Get
    End Property

    Public Class DataTableEditFormularioEncuestaCuestionValorIdioma
        Inherits brasaRio.BradeRen.DataTableEdit

        Private p_dtcIdioma As DataColumn
        Private p_dtcTextoValor As DataColumn

        ''' <summary>
        ''' Both columns are added before LoadDetails, because constructing a row writes into them
        ''' at once through IniDataRow.
        ''' </summary>
        Private Sub InitClass()
            p_dtcIdioma = New DataColumn("Idioma", GetType(String))
            Me.Columns.Add(p_dtcIdioma)
            p_dtcTextoValor = New DataColumn("TextoValor", GetType(String))
            Me.Columns.Add(p_dtcTextoValor)

            LoadDetails()
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As System.Data.DataRowBuilder) As System.Data.DataRow
            ' Each row wraps DetailItemNewRow, the item the base class has set for the row being
            ' built; that item must be a cFormularioEncuestaCuestionValorIdioma or the cast fails.
            Return New DataRowEditFormularioEncuestaCuestionValorIdioma(builder, CType(Me.DetailItemNewRow, cFormularioEncuestaCuestionValorIdioma))
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(DataRowEditFormularioEncuestaCuestionValorIdioma)
        End Function

        Public Sub New(ByVal objCollection As cCollectionFormularioEncuestaCuestionValorIdioma)
            MyBase.New(objCollection)
            InitClass()
        End Sub

        ''' <summary>
        ''' Copies user edits back to the item. Only TextoValor is written back, and edits to the
        ''' Idioma column stay in the table. A DBNull cell reaches the item as an empty string
        ''' through ToString.
        ''' </summary>
        Private Sub DataTableEdit_ColumnEditChanged(ByVal Sender As brasaRio.BradeRen.DataTableEdit, ByVal e As brasaRio.BradeRen.DataTableEdit.DataColumnEditChangedEvent) Handles MyBase.ColumnEditChanged
            If e.Column Is Me.p_dtcIdioma Then
            ElseIf e.Column Is Me.p_dtcTextoValor Then
                CType(e.DataRowEdit, DataRowEditFormularioEncuestaCuestionValorIdioma).ItemDetail.TextoValor = e.DataRowEdit.Item(e.Column).ToString
            End If
        End Sub

        Public Class DataRowEditFormularioEncuestaCuestionValorIdioma
            Inherits brasaRio.BradeRen.DataTableEdit.DataRowEdit

            Public Shadows ReadOnly Property ItemDetail() As cFormularioEncuestaCuestionValorIdioma
                Get
                    Return CType(MyBase.ItemDetail, cFormularioEncuestaCuestionValorIdioma)
                End Get
            End Property


            Public Shadows ReadOnly Property DTEdit() As DataTableEditFormularioEncuestaCuestionValorIdioma
                Get
                    Return CType(MyBase.DTEdit, DataTableEditFormularioEncuestaCuestionValorIdioma)
                End Get
            End Property

            ''' <summary>
            ''' Fills the row from the item first, then subscribes, so later changes to the item
            ''' keep the row in step.
            ''' </summary>
            Private Sub IniDataRow()
                UpdateIdioma()
                AddHandler Me.ItemDetail.IdiomaChanged, AddressOf ItemDetail_IdiomaChanged
                UpdateTextoValor()
                AddHandler Me.ItemDetail.TextoValorChanged, AddressOf ItemDetail_TextoValorChanged
            End Sub

            ''' <summary>
            ''' A missing language is shown as DBNull, otherwise as the language's Idioma text; each
            ''' refresh is bracketed by BeginInitData/EndInitData.
            ''' </summary>
            Private Sub UpdateIdioma()
                Me.BeginInitData()
                If Me.ItemDetail.Idioma Is Nothing Then
                    Me.Item(DTEdit.p_dtcIdioma) = DBNull.Value
                Else
                    Me.Item(DTEdit.p_dtcIdioma) = Me.ItemDetail.Idioma.Idioma
                End If
                Me.EndInitData()
            End Sub

            Private Sub ItemDetail_IdiomaChanged(ByVal Sender As brasaRio.BradeRen.cBaseFD, ByVal e As brasaRio.BradeRen.EventsFD.cArgumentSourceEvent)
                UpdateIdioma()
            End Sub

            ''' <summary>
            ''' Writes the item's current TextoValor into the row, bracketed the same way as
            ''' UpdateIdioma.
            ''' </summary>
            Private Sub UpdateTextoValor()
                Me.BeginInitData()
                Me.Item(DTEdit.p_dtcTextoValor) = Me.ItemDetail.TextoValor
                Me.EndInitData()
            End Sub

            Private Sub ItemDetail_TextoValorChanged(ByVal Sender As brasaRio.BradeRen.cBaseFD, ByVal e As brasaRio.BradeRen.EventsFD.cArgumentSourceEvent)
                UpdateTextoValor()
            End Sub

            Public Sub New(ByVal rb As System.Data.DataRowBuilder, ByVal objDetail As cFormularioEncuestaCuestionValorIdioma)
                MyBase.New(rb, objDetail)
                IniDataRow()
            End Sub

        End Class
    End Class

End Class
