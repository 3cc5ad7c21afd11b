' Holds the answer values that belong to one survey question and loads them from the
' FORMULARIOENCUESTACUESTIONVALOR table, giving the base collection's indexers, Add and Container
' their concrete types. When the provider is OleDb it builds its own select by parent ids.
' Otherwise the SQL case goes to the base and other providers get Nothing. A lazily built editable
' DataTable mirrors each value's five fields in both directions: cell edits write into the detail,
' and detail change events rewrite the cell. Orden numbers are kept without gaps, so deleting a
' value outside open or save shifts every higher order down by one.
Imports brasaRio.BradeRen

Public Class cCollectionFormularioEncuestaCuestionValor
    Inherits cBaseFD.cCollectionDetailsFD


    ''' <summary>
    ''' Factory the base collection calls to create a new value bound to this collection as its
    ''' owner.
    ''' </summary>
    Public Overrides Function NewDetailCollection() As brasaRio.BradeRen.cBaseFD.cDetailsFD
        Return New cFormularioEncuestaCuestionValor(Me)
    End Function
    Default Public Shadows ReadOnly Property Item(ByVal Index As Int32) As cFormularioEncuestaCuestionValor
        Get
            Return MyBase.Item(Index)
        End Get
    End Property
    ''' <summary>
    ''' Looks an item up by its Identifier key rather than by its position in the list.
    ''' </summary>
    Public Shadows ReadOnly Property ItemID(ByVal Identifier As Int32) As cFormularioEncuestaCuestionValor
        Get
            Return MyBase.ItemID(Identifier)
        End Get
    End Property
    Public Overloads Function Add(ByVal Detail As cFormularioEncuestaCuestionValor) As Int32
        Return MyBase.Add(Detail)
    End Function
    Public Shadows ReadOnly Property Container() As cFormularioEncuestaCuestion
        Get
            Return MyBase.Container
        End Get
    End Property

    Public Sub New(ByVal objContainer As cFormularioEncuestaCuestion)
        MyBase.New(objContainer)
    End Sub
    Public Overrides ReadOnly Property NameTable() As String
        Get
            Return "FORMULARIOENCUESTACUESTIONVALOR"
        End Get
    End Property
#Region "Serializer.NET2.0 = False"

#End Region
    ''' <summary>
    ''' The SQL provider keeps the base query. OleDb gets its own text and any other provider
    ''' returns Nothing.
    ''' </summary>
    Protected Overrides Function SelectSqlCommand(ByVal strIDs As String) As System.Data.IDbCommand
        Select Case TypeProvaiderBD
            Case enumTypeProvaiderBD.SQL
                Return MyBase.SelectSqlCommand(strIDs)
            Case enumTypeProvaiderBD.OleDb
                Dim tmpCommand As System.Data.OleDb.OleDbCommand
                ' The last character of strIDs is dropped, so "3,7," becomes "3,7" inside IN(...).
                ' An empty string makes Substring throw.
                strIDs = strIDs.Substring(0, strIDs.Length - 1)
                ' The parent key is aliased as [Container]. The command uses the shared configured
                ' connection and the collection's current transaction, so the read runs inside
                ' that transaction.
                tmpCommand = New System.Data.OleDb.OleDbCommand("SELECT Identifier, IDFormularioEncuestaCuestion As [Container]" & _
                ", [Valor], [Orden], [ValorPredeterminado], [OtroValor], [IdentCliente] FROM " & NameTable & _
                " WHERE IDFormularioEncuestaCuestion IN(" & strIDs & ")", CType(brasaRio.Config.Common.Config.ConnectionBD, System.Data.OleDb.OleDbConnection))
                tmpCommand.CommandType = CommandType.Text
                tmpCommand.Transaction = CType(Me.GetTransaction, System.Data.OleDb.OleDbTransaction)
                Return tmpCommand
            Case Else
                Return Nothing
        End Select
    End Function

    ''' <summary>
    ''' Cache for the table returned by DTEdit. It is Nothing until the first call.
    ''' </summary>
    Private p_objDataTableEditFormularioEncuestaCuestionValor As DataTableEditFormularioEncuestaCuestionValor
#Region "Clase DataTableEdit"
    ''' <summary>
    ''' Editable table view of the collection with one column per persisted field of a value.
    ''' </summary>
    Public Class DataTableEditFormularioEncuestaCuestionValor
        Inherits brasaRio.BradeRen.DataTableEdit
        Private p_dtcValor As DataColumn
        Private p_dtcOrden As DataColumn
        Private p_dtcValorPredeterminado As DataColumn
        Private p_dtcOtroValor As DataColumn
        Private p_dtcIdentCliente As DataColumn


        ''' <summary>
        ''' Columns are added before LoadDetails because each row's constructor, via IniDataRow,
        ''' writes straight into these five columns.
        ''' </summary>
        Private Sub InitClass()
            'Columnas
            p_dtcValor = New DataColumn("Valor", GetType(String))
            Me.Columns.Add(p_dtcValor)
            p_dtcOrden = New DataColumn("Orden", GetType(Int32))
            Me.Columns.Add(p_dtcOrden)
            p_dtcValorPredeterminado = New DataColumn("ValorPredeterminado", GetType(Boolean))
            Me.Columns.Add(p_dtcValorPredeterminado)
            p_dtcOtroValor = New DataColumn("OtroValor", GetType(Boolean))
            Me.Columns.Add(p_dtcOtroValor)
            p_dtcIdentCliente = New DataColumn("IdentCliente", GetType(Int32))
            Me.Columns.Add(p_dtcIdentCliente)
            Me.LoadDetails()

        End Sub
        ''' <summary>
        ''' Every row the table builds is bound to the detail the base exposes as DetailItemNewRow.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As System.Data.DataRowBuilder) As System.Data.DataRow
            Return New DataRowEditFormularioEncuestaCuestionValor(builder, DetailItemNewRow)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(DataRowEditFormularioEncuestaCuestionValor)
        End Function

        Public Sub New(ByVal objCollection As cCollectionFormularioEncuestaCuestionValor)
            MyBase.New(objCollection)
            InitClass()
        End Sub

        ''' <summary>
        ''' Copies an edited cell back into the row's detail, matching the column by reference. A
        ''' DBNull in Orden, ValorPredeterminado, OtroValor or IdentCliente makes CType throw. In
        ''' Valor, DBNull becomes an empty string through ToString.
        ''' </summary>
        Private Sub DataTableEdit_ColumnEditChanged(ByVal Sender As brasaRio.BradeRen.DataTableEdit, ByVal e As brasaRio.BradeRen.DataTableEdit.DataColumnEditChangedEvent) Handles Me.ColumnEditChanged

            If e.Column Is p_dtcValor Then
                DirectCast(e.DataRowEdit, DataRowEditFormularioEncuestaCuestionValor).ItemDetail.Valor = e.DataRowEdit(e.Column).ToString
            ElseIf e.Column Is p_dtcOrden Then
                DirectCast(e.DataRowEdit, DataRowEditFormularioEncuestaCuestionValor).ItemDetail.Orden = CType(e.DataRowEdit(e.Column), Int32)
            ElseIf e.Column Is p_dtcValorPredeterminado Then
                DirectCast(e.DataRowEdit, DataRowEditFormularioEncuestaCuestionValor).ItemDetail.ValorPredeterminado = CType(e.DataRowEdit(e.Column), Boolean)
            ElseIf e.Column Is p_dtcOtroValor Then
                DirectCast(e.DataRowEdit, DataRowEditFormularioEncuestaCuestionValor).ItemDetail.OtroValor = CType(e.DataRowEdit(e.Column), Boolean)
            ElseIf e.Column Is p_dtcIdentCliente Then
                DirectCast(e.DataRowEdit, DataRowEditFormularioEncuestaCuestionValor).ItemDetail.IdentCliente = CType(e.DataRowEdit(e.Column), Int32)
            End If
        End Sub

#Region "Clase DataRowEdit"
        ''' <summary>
        ''' Row type that keeps one value detail and its cells in step.
        ''' </summary>
        Public Class DataRowEditFormularioEncuestaCuestionValor
            Inherits brasaRio.BradeRen.DataTableEdit.DataRowEdit
            Public Shadows ReadOnly Property ItemDetail() As cFormularioEncuestaCuestionValor
                Get
                    Return MyBase.ItemDetail
                End Get
            End Property
            Public Shadows ReadOnly Property DTEdit() As DataTableEditFormularioEncuestaCuestionValor
                Get
                    Return MyBase.DTEdit
                End Get
            End Property
            ''' <summary>
            ''' Each field is copied once and then its change event is subscribed, so later changes
            ''' made on the detail refresh the matching cell.
            ''' </summary>
            Private Sub IniDataRow()
                UpdateValor()
                AddHandler ItemDetail.ValorChanged, AddressOf ItemDetail_ValorChanged
                UpdateOrden()
                AddHandler ItemDetail.OrdenChanged, AddressOf ItemDetail_OrdenChanged
                UpdateValorPredeterminado()
                AddHandler ItemDetail.ValorPredeterminadoChanged, AddressOf ItemDetail_ValorPredeterminadoChanged
                UpdateOtroValor()
                AddHandler ItemDetail.OtroValorChanged, AddressOf ItemDetail_OtroValorChanged
                UpdateIdentCliente()
                AddHandler ItemDetail.IdentClienteChanged, AddressOf ItemDetail_IdentClienteChanged
            End Sub

            ''' <summary>
            ''' Each UpdateX method rewrites one cell from the detail between BeginInitData and
            ''' EndInitData, and its handler calls it on each change event.
            ''' </summary>
            Private Sub UpdateValor()
                Me.BeginInitData()
                Me(DTEdit.p_dtcValor) = ItemDetail.Valor
                Me.EndInitData()
            End Sub
            Private Sub ItemDetail_ValorChanged(ByVal Sender As brasaRio.BradeRen.cBaseFD, ByVal e As brasaRio.BradeRen.EventsFD.cArgumentSourceEvent)
                UpdateValor()
            End Sub

            Private Sub UpdateOrden()
                Me.BeginInitData()
                Me(DTEdit.p_dtcOrden) = ItemDetail.Orden
                Me.EndInitData()
            End Sub
            Private Sub ItemDetail_OrdenChanged(ByVal Sender As brasaRio.BradeRen.cBaseFD, ByVal e As brasaRio.BradeRen.EventsFD.cArgumentSourceEvent)
                UpdateOrden()
            End Sub

            Private Sub UpdateValorPredeterminado()
                Me.BeginInitData()
                Me(DTEdit.p_dtcValorPredeterminado) = ItemDetail.ValorPredeterminado
                Me.EndInitData()
            End Sub
            Private Sub ItemDetail_ValorPredeterminadoChanged(ByVal Sender As brasaRio.BradeRen.cBaseFD, ByVal e As brasaRio.BradeRen.EventsFD.cArgumentSourceEvent)
                UpdateValorPredeterminado()
            End Sub

            Private Sub UpdateOtroValor()
                Me.BeginInitData()
                Me(DTEdit.p_dtcOtroValor) = ItemDetail.OtroValor
                Me.EndInitData()
            End Sub
            Private Sub ItemDetail_OtroValorChanged(ByVal Sender As brasaRio.BradeRen.cBaseFD, ByVal e As brasaRio.BradeRen.EventsFD.cArgumentSourceEvent)
                UpdateOtroValor()
            End Sub

            Private Sub UpdateIdentCliente()
                Me.BeginInitData()
                Me(DTEdit.p_dtcIdentCliente) = ItemDetail.IdentCliente
                Me.EndInitData()
            End Sub
            Private Sub ItemDetail_IdentClienteChanged(ByVal Sender As brasaRio.BradeRen.cBaseFD, ByVal e As brasaRio.BradeRen.EventsFD.cArgumentSourceEvent)
                UpdateIdentCliente()
            End Sub

            ''' <summary>
            ''' The base constructor runs first so that ItemDetail and DTEdit are set before
            ''' IniDataRow reads them.
            ''' </summary>
            Public Sub New(ByVal rb As System.Data.DataRowBuilder, ByVal objDetail As cFormularioEncuestaCuestionValor)
                MyBase.New(rb, objDetail)
                IniDataRow()


            End Sub
        End Class
#End Region

    End Class
    ''' <summary>
    ''' Builds the table on first use and returns that same instance on later calls.
    ''' </summary>
    Public Function DTEdit() As DataTableEditFormularioEncuestaCuestionValor
        If p_objDataTableEditFormularioEncuestaCuestionValor Is Nothing Then
            p_objDataTableEditFormularioEncuestaCuestionValor = New DataTableEditFormularioEncuestaCuestionValor(Me)
        End If
        Return p_objDataTableEditFormularioEncuestaCuestionValor
    End Function


#End Region

#Region " Orden Editar Aspecto "
    ''' <summary>
    ''' Next free order, one past the highest. With orders 1, 2 and 4 it returns 5, and on an empty
    ''' collection it returns 1.
    ''' </summary>
    Friend Function ProximoOrden() As Int32
        Return UltimoOrden() + 1
    End Function
    ''' <summary>
    ''' Returns the highest Orden among items not marked deleted, or 0 when there are none.
    ''' </summary>
    Public Function UltimoOrden() As Int32
        Dim intOrden As Int32
        Dim intIndice As Int32

        intOrden = 0
        For intIndice = 0 To Count - 1
            ' Items marked UDeleted still count in Count but are skipped here, so a just-deleted
            ' value does not set the maximum.
            If Not Me(intIndice).StateItem = cDetailsFD.enumStateDetail.UDeleted Then
                If intOrden < Me(intIndice).Orden Then
                    intOrden = Me(intIndice).Orden
                End If
            End If
        Next
        Return intOrden
    End Function

    ''' <summary>
    ''' Reordering is skipped while the collection is opening or saving, so loading or persisting
    ''' never shifts orders.
    ''' </summary>
    Private Sub cCollectionFormularioEncuestaCuestionValor_eAfterItemDeleted(ByVal Sender As brasaRio.BradeRen.cBaseFD.cCollectionDetailsFD, ByVal e As brasaRio.BradeRen.EventsFD.cArgumentItemEvent) Handles MyBase.eAfterItemDeleted
        If Not Sender.OpeningOrSaving Then ReOrdenarValores(e.Item)
    End Sub
    Private Sub ReOrdenarValores(ByVal objValorEliminado As cFormularioEncuestaCuestionValor)
        ' Shifting is skipped when the removed value had the last order. With orders 1, 2, 3,
        ' deleting 3 gives UltimoOrden 2, and 3 equals 2 + 1, so nothing moves. Deleting 2 instead
        ' gives UltimoOrden 3, and 2 is not 4, so the shift runs.
        If objValorEliminado.Orden <> UltimoOrden() + 1 Then
            ReOrdenarValores(objValorEliminado.Orden)
        End If
    End Sub
    ''' <summary>
    ''' Decrements every item whose Orden is above the removed one, deleted items included. Orders
    ''' 1, 3 after removing 2 become 1, 2.
    ''' </summary>
    Private Sub ReOrdenarValores(ByVal intOrdenEliminado As Int32)
        Dim intIndice As Int32

        For intIndice = 0 To Me.Count - 1
            If Me(intIndice).Orden > intOrdenEliminado Then
                Me(intIndice).Orden -= 1
            End If
        Next

    End Sub
#End Region
End Class
