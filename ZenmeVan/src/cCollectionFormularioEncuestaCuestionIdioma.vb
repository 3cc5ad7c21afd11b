' Holds the per-language rows of a cFormularioEncuestaCuestion and exposes them both as a typed
' collection and as an editable DataTable. New items come from NewDetailCollection, and loading
' goes through SelectSqlCommand, which for OleDb builds a query filtered by a list of parent
' identifiers. ItemIdioma finds the row for a given language. DTEdit lazily builds one shared
' DataTableEdit whose rows each wrap one detail item. Row cells are refreshed from the item's
' change events, and edits to the Texto and Observaciones columns are written back to the item
' through ColumnEditChanged.
Imports brasaRio.BradeRen
Imports brasaRio.Config.Common

Public Class cCollectionFormularioEncuestaCuestionIdioma
    Inherits brasaRio.BradeRen.cBaseFD.cCollectionDetailsFD


#Region "Constructor"

    ''' <summary>
    ''' Factory the base collection uses to create an empty detail; passing Me makes this collection
    ''' the new item's container.
    ''' </summary>
    Public Overrides Function NewDetailCollection() As brasaRio.BradeRen.cBaseFD.cDetailsFD
        Return New cFormularioEncuestaCuestionIdioma(Me)
    End Function
    ''' <summary>
    ''' Typed indexer by position that narrows the base item with CType, which throws if the stored
    ''' object is of another type.
    ''' </summary>
    Default Overloads ReadOnly Property Item(ByVal Index As Integer) As cFormularioEncuestaCuestionIdioma
        Get
            Return CType(MyBase.Item(Index), cFormularioEncuestaCuestionIdioma)
        End Get
    End Property
    ''' <summary>
    ''' Looks an item up by its stored Identifier through the base ItemID rather than by position,
    ''' then narrows the result.
    ''' </summary>
    Overloads ReadOnly Property ItemID(ByVal Identifier As Integer) As cFormularioEncuestaCuestionIdioma
        Get
            Return CType(MyBase.ItemID(Identifier), cFormularioEncuestaCuestionIdioma)
        End Get
    End Property
    Overloads Function Add(ByVal Detail As cFormularioEncuestaCuestionIdioma) As Integer
        Return MyBase.Add(Detail)
    End Function
    ''' <summary>
    ''' Parent question; the parameterless ItemIdioma climbs from here to find the default language.
    ''' </summary>
    Public ReadOnly Property Container As cFormularioEncuestaCuestion
        Get
            Return CType(MyBase.Container, cFormularioEncuestaCuestion)
        End Get
    End Property
    Public Sub New(ByVal objContainer As cFormularioEncuestaCuestion)
        MyBase.New(objContainer)
    End Sub

#End Region


    Public Overrides ReadOnly Property NameTable() As String
        Get
            Return "FORMULARIOENCUESTACUESTIONIDIOMA"
        End Get
    End Property

    ''' <summary>
    ''' The SQL provider defers to the base implementation and OleDb builds its own text query. Any
    ''' other provider gets Nothing, so no command is produced.
    ''' </summary>
    Protected Overrides Function SelectSqlCommand(ByVal strIDs As String) As System.Data.IDbCommand
        Select Case Nucleo.TypeProvaiderBD
            Case Nucleo.enumTypeProvaiderBD.SQL
                Return MyBase.SelectSqlCommand(strIDs)
            Case Nucleo.enumTypeProvaiderBD.OleDb
                ' Drops the final character of strIDs before it goes inside IN(...); for example
                ' "3,7," becomes "3,7".
                strIDs = strIDs.Substring(0, strIDs.Length - 1)
                ' Aliases the parent key column as [Container], and the identifiers are
                ' concatenated into the SQL text rather than bound as parameters.
                Dim OleDbComand As New System.Data.OleDb.OleDbCommand( _
                    "SELECT Identifier, IDFormularioEncuestaCuestion As [Container], [IDIdioma], [Texto], [Observaciones] " & _
                    "FROM " & NameTable & " " & _
                    "WHERE IDFormularioEncuestaCuestion IN(" & strIDs & ")", _
                    Config.ConnectionBD)
                OleDbComand.CommandType = CommandType.Text
                ' Runs the read in the transaction returned by GetTransaction, the same way the
                ' detail's insert and update commands do.
                OleDbComand.Transaction = GetTransaction()

                Return OleDbComand
            Case Else
                Return Nothing
        End Select
    End Function


#Region "DataTableEdit "
    ''' <summary>
    ''' Backing field for DTEdit; it stays Nothing until the first call.
    ''' </summary>
    Private p_objDataTableEditFormularioEncuestaCuestionIdioma As cCollectionFormularioEncuestaCuestionIdioma.DataTableEditFormularioEncuestaCuestionIdioma
    ''' <summary>
    ''' Creates the edit table only on the first call and returns the same instance afterwards, so
    ''' every caller shares one table and its event subscriptions.
    ''' </summary>
    Public Function DTEdit() As cCollectionFormularioEncuestaCuestionIdioma.DataTableEditFormularioEncuestaCuestionIdioma
        If p_objDataTableEditFormularioEncuestaCuestionIdioma Is Nothing Then
            p_objDataTableEditFormularioEncuestaCuestionIdioma = New cCollectionFormularioEncuestaCuestionIdioma.DataTableEditFormularioEncuestaCuestionIdioma(Me)
        End If
        Return p_objDataTableEditFormularioEncuestaCuestionIdioma
    End Function

    ''' <summary>
    ''' Takes the language from IdiomaTexto three Container steps up from this collection and
    ''' delegates to the overload below.
    ''' </summary>
    Public ReadOnly Property ItemIdioma As cFormularioEncuestaCuestionIdioma
        Get
            Return ItemIdioma(Container.Container.Container.IdiomaTexto)
        End Get
    End Property
    Public ReadOnly Property ItemIdioma(ByVal Idioma As cIdioma) As cFormularioEncuestaCuestionIdioma
        Get
            ' A Nothing language yields Nothing, as does finding no match. Items whose own Idioma
            ' is Nothing are skipped rather than compared.
            If Idioma Is Nothing Then Return Nothing
            For i As Integer = 0 To Me.Count - 1
                ' This is a linear scan, and the first item with a matching identifier wins.
                If Me(i).Idioma IsNot Nothing AndAlso Me(i).Idioma.Identifier = Idioma.Identifier Then
                    Return Me(i)
                End If
            Next
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' DataTable view of the collection with three string columns; each row wraps the detail that
    ''' the base exposes as DetailItemNewRow.
    ''' </summary>
    Public Class DataTableEditFormularioEncuestaCuestionIdioma
        Inherits brasaRio.BradeRen.DataTableEdit
        Private p_dtcIdioma As DataColumn
        Private p_dtcTexto As DataColumn
        Private p_dtcObservaciones As DataColumn
        ''' <summary>
        ''' The columns must exist before LoadDetails, because each row's constructor writes into
        ''' these columns through the p_dtc fields.
        ''' </summary>
        Private Sub InitClass()
            Me.p_dtcIdioma = New DataColumn("Idioma", GetType(String))
            Me.Columns.Add(Me.p_dtcIdioma)

            Me.p_dtcTexto = New DataColumn("Texto", GetType(String))
            Me.Columns.Add(Me.p_dtcTexto)

            Me.p_dtcObservaciones = New DataColumn("Observaciones", GetType(String))
            Me.Columns.Add(Me.p_dtcObservaciones)

            LoadDetails()
        End Sub
        Protected Overrides Function NewRowFromBuilder(ByVal builder As System.Data.DataRowBuilder) As System.Data.DataRow
            ' Pairs the new DataRow with the detail the base reports in DetailItemNewRow; the row
            ' constructor then fills the cells and subscribes to that item.
            Return New DataRowEditFormularioEncuestaCuestionIdioma(builder, CType(DetailItemNewRow, cFormularioEncuestaCuestionIdioma))
        End Function
        Protected Overrides Function GetRowType() As System.Type
            Return GetType(DataRowEditFormularioEncuestaCuestionIdioma)
        End Function
        Public Sub New(ByVal objCollection As cCollectionFormularioEncuestaCuestionIdioma)
            MyBase.New(objCollection)
            InitClass()
        End Sub

        ''' <summary>
        ''' Copies user edits back into the item using ToString, so a DBNull cell becomes an empty
        ''' string.
        ''' </summary>
        Private Sub DataTableEdit_ColumnEditChanged(ByVal Sender As brasaRio.BradeRen.DataTableEdit, ByVal e As brasaRio.BradeRen.DataTableEdit.DataColumnEditChangedEvent) Handles Me.ColumnEditChanged
            If e.Column Is Me.p_dtcIdioma Then
            ElseIf e.Column Is Me.p_dtcTexto Then
                CType(e.DataRowEdit, DataRowEditFormularioEncuestaCuestionIdioma).ItemDetail.Texto = e.DataRowEdit(e.Column).ToString
            ElseIf e.Column Is Me.p_dtcObservaciones Then
                CType(e.DataRowEdit, DataRowEditFormularioEncuestaCuestionIdioma).ItemDetail.Observaciones = e.DataRowEdit(e.Column).ToString
            End If
        End Sub


        Public Class DataRowEditFormularioEncuestaCuestionIdioma
            Inherits brasaRio.BradeRen.DataTableEdit.DataRowEdit
            Public Shadows ReadOnly Property ItemDetail As cFormularioEncuestaCuestionIdioma
                Get
                    Return CType(MyBase.ItemDetail, cFormularioEncuestaCuestionIdioma)
                End Get
            End Property
            Public Shadows ReadOnly Property DTEdit As cCollectionFormularioEncuestaCuestionIdioma.DataTableEditFormularioEncuestaCuestionIdioma
                Get
                    Return CType(MyBase.DTEdit, cCollectionFormularioEncuestaCuestionIdioma.DataTableEditFormularioEncuestaCuestionIdioma)
                End Get
            End Property
            ''' <summary>
            ''' Each cell is filled once from the item before its change handler is attached, so
            ''' later item changes keep the row in step.
            ''' </summary>
            Private Sub IniDataRow()
                UpdateIdioma()
                AddHandler ItemDetail.IdiomaChanged, AddressOf ItemDetail_IdiomaChanged

                UpdateTexto()
                AddHandler ItemDetail.TextoChanged, AddressOf ItemDetail_TextoChanged
                UpdateObservaciones()
                AddHandler ItemDetail.ObservacionesChanged, AddressOf ItemDetail_ObservacionesChanged

            End Sub
            ''' <summary>
            ''' Shows the language's Idioma text, or DBNull when the item has no language. The write
            ''' is bracketed by BeginInitData/EndInitData, as in the other Update methods.
            ''' </summary>
            Private Sub UpdateIdioma()
                BeginInitData()
                If ItemDetail.Idioma Is Nothing Then
                    Me(DTEdit.p_dtcIdioma) = DBNull.Value
                Else
                    Me(DTEdit.p_dtcIdioma) = ItemDetail.Idioma.Idioma
                End If
                EndInitData()
            End Sub
            Private Sub ItemDetail_IdiomaChanged(ByVal Sender As brasaRio.BradeRen.cBaseFD, ByVal e As brasaRio.BradeRen.EventsFD.cArgumentSourceEvent)
                UpdateIdioma()
            End Sub
            Private Sub UpdateTexto()
                BeginInitData()
                Me(DTEdit.p_dtcTexto) = ItemDetail.Texto
                EndInitData()
            End Sub
            Private Sub ItemDetail_TextoChanged(ByVal Sender As brasaRio.BradeRen.cBaseFD, ByVal e As brasaRio.BradeRen.EventsFD.cArgumentSourceEvent)
                UpdateTexto()
            End Sub
            Private Sub UpdateObservaciones()
                BeginInitData()
                Me(DTEdit.p_dtcObservaciones) = ItemDetail.Observaciones
                EndInitData()
            End Sub
            Private Sub ItemDetail_ObservacionesChanged(ByVal Sender As brasaRio.BradeRen.cBaseFD, ByVal e As brasaRio.BradeRen.EventsFD.cArgumentSourceEvent)
                UpdateObservaciones()
            End Sub
            Public Sub New(ByVal rb As System.Data.DataRowBuilder, ByVal objDetail As cFormularioEncuestaCuestionIdioma)
                MyBase.New(rb, objDetail)
                ' The base constructor must run first so that ItemDetail and DTEdit are available
                ' to IniDataRow.
                IniDataRow()
            End Sub
        End Class
    End Class
#End Region

End Class
