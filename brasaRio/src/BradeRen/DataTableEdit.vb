Imports brasaRio.BradeRen.EventsFD
Imports brasaRio.BradeRen

Namespace BradeRen
''' <summary>
''' A DataTable that mirrors a detail collection one row per item. The hashtable maps each
''' DataRowEdit to its item, and the two guard flags stop each side from echoing changes back to the
''' other.
''' </summary>
Public Class DataTableEdit
    Inherits DataTable

    Public Delegate Sub DataColumnEditChangedEventHandler(ByVal Sender As DataTableEdit, _
                                  ByVal e As DataColumnEditChangedEvent)

    Public Event ColumnEditChanged As DataColumnEditChangedEventHandler

    Private WithEvents p_objColeccion As cBaseFD.cCollectionDetailsFD

    Public ReadOnly Property Collection() As cBaseFD.cCollectionDetailsFD
        Get
            Return Coleccion
        End Get
    End Property

    Private Property Coleccion() As cBaseFD.cCollectionDetailsFD
        Get
            Return p_objColeccion
        End Get
        Set(ByVal Value As cBaseFD.cCollectionDetailsFD)
            p_objColeccion = Value
        End Set
    End Property

        Private Sub p_objColeccion_eAfterItemAdded(ByVal Sender As cBaseFD.cCollectionDetailsFD, ByVal e As cArgumentItemEvent) Handles p_objColeccion.eAfterItemAdded

            ' A row whose constructor created this item has already joined the table. Adding
            ' another row here would duplicate it.
            If p_boolNewRow Then Exit Sub

            Dim dtRowEditNew As DataRowEdit

            dtRowEditNew = NewRowEdit(e.Item)

            If Not dtRowEditNew Is Nothing Then
                Rows.Add(dtRowEditNew)
            End If

        End Sub

        ''' <summary>
        ''' Raising p_boolDeleteItem makes the RowDeleted handler skip DeleteItem, so the collection
        ''' is not asked to delete the item twice. Finally clears the flag even if the removal
        ''' throws.
        ''' </summary>
        Private Sub p_objColeccion_eAfterItemDeleted(ByVal Sender As cBaseFD.cCollectionDetailsFD, ByVal e As cArgumentItemEvent) Handles p_objColeccion.eAfterItemDeleted
            'Compruebo que el padre no me haya mandado eliminar el Item
            'con lo cual ya lo he eliminado fuera de este objeto

            Dim dtRowEdit As DataRowEdit

            Try
                p_boolDeleteItem = True

                dtRowEdit = RowEdit(e.Item)

                If Not dtRowEdit Is Nothing Then
                    RemoveRow(dtRowEdit)
                End If

            Finally
                p_boolDeleteItem = False
            End Try

        End Sub
        ''' <summary>
        ''' Order matters. Rows.Remove raises RowDeleted while the row-to-item mapping still exists.
        ''' Only after that is the mapping dropped and the row's item reference cleared.
        ''' </summary>
        Private Sub RemoveRow(ByVal dtRowEdit As DataRowEdit)

            Rows.Remove(dtRowEdit)
            ColecionRowItem.Remove(dtRowEdit)
            dtRowEdit.Dispose()

        End Sub

    Private ReadOnly Property ColecionRowItem() As Hashtable
        Get
            Return p_hshRowItem
        End Get
    End Property

    ''' <summary>
    ''' Returns Nothing for a row that has no entry in the map.
    ''' </summary>
    Private Function Item(ByVal objDataRowEdit As DataRowEdit) As cBaseFD.cDetailsFD
        If ColecionRowItem.Contains(objDataRowEdit) Then
            Return CType(ColecionRowItem.Item(objDataRowEdit), cBaseFD.cDetailsFD)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Matches by reference, not by value. ContainsValue is a linear scan, and so is the key loop
    ''' after it. Returns Nothing when the item has no row.
    ''' </summary>
    Public Function RowEdit(ByVal objRowDetailItem As cBaseFD.cDetailsFD) As DataRowEdit
        Dim objRowEdit As DataRowEdit

        If ContainsItem(objRowDetailItem) Then 'Busco la Key
            For Each objRowEdit In ColecionRowItem.Keys
                If objRowEdit.ItemDetail Is objRowDetailItem Then
                    Return objRowEdit
                End If
            Next
        End If

        Return Nothing

    End Function

    Private Function ContainsItem(ByVal objRowDetailItem As cBaseFD.cDetailsFD) As Boolean
        Return ColecionRowItem.ContainsValue(objRowDetailItem)
    End Function

    Protected ReadOnly Property DetailItemNewRow() As cBaseFD.cDetailsFD
        Get
            Return p_RowDetailItem
        End Get
    End Property

    Private p_RowDetailItem As cBaseFD.cDetailsFD
        ''' <summary>
        ''' Items in the UDeleted state stay in the collection but get no row.
        ''' </summary>
        Protected Sub LoadDetails()
            'Este método carga todos los campos no eliminados de la colección
            Dim dataRowEdit As dataRowEdit
            Dim i As Integer

            For i = 0 To Coleccion.Count - 1
                If Coleccion.Item(i).StateItem <> cBaseFD.cDetailsFD.enumStateDetail.UDeleted Then
                    dataRowEdit = NewRowEdit(Coleccion.Item(i))
                    Rows.Add(dataRowEdit)
                End If
            Next

        End Sub

    ''' <summary>
    ''' NewRowFromBuilder cannot take extra arguments. The item is left in p_RowDetailItem for it to
    ''' pick up while NewRow runs, and cleared after, so a row a bound grid adds makes a new item.
    ''' </summary>
    Private Function NewRowEdit(ByVal objRowDetailItem As cBaseFD.cDetailsFD) As DataRowEdit

        p_RowDetailItem = objRowDetailItem

        NewRowEdit = CType(NewRow(), DataRowEdit)
        p_RowDetailItem = Nothing

    End Function

    'Devolvemos una fila nueva con los datos
    Protected Overrides Function NewRowFromBuilder(ByVal builder As System.Data.DataRowBuilder) As System.Data.DataRow

        Return New DataRowEdit(builder, p_RowDetailItem)

    End Function

    ''' <summary>
    ''' Together with NewRowFromBuilder, this makes every row in the table a DataRowEdit. The
    ''' ColumnChanged and RowDeleted handlers cast to that type.
    ''' </summary>
    Protected Overrides Function GetRowType() As System.Type

        Return GetType(DataRowEdit)

    End Function

    Public Sub New(ByVal objCollectionDetailsFD As cBaseFD.cCollectionDetailsFD)

        Coleccion = objCollectionDetailsFD

    End Sub

    'Eventos
    Private p_boolNewRow As Boolean = False
    Private p_boolDeleteItem As Boolean

    Private p_hshRowItem As New Hashtable

    Private Sub DataTableEdicion_ColumnChanged(ByVal sender As Object, ByVal e As System.Data.DataColumnChangeEventArgs) _
            Handles Me.ColumnChanged


        ' While a row is between BeginInitData and EndInitData, its column changes are not
        ' reported to listeners.
        If Not CType(e.Row, DataRowEdit).InitData Then
            'Enviamos el evento de que ha cambiado el valor de la columna
            RaiseEvent ColumnEditChanged(Me, New DataColumnEditChangedEvent(CType(e.Row, DataRowEdit), e.Column, e.ProposedValue))
        End If
    End Sub

    ''' <summary>
    ''' This runs when a bound grid or BindingSource removes a row. A deletion that starts in the
    ''' collection sets p_boolDeleteItem first and is skipped here.
    ''' </summary>
    Private Sub DataTableEdicion_RowDeleted(ByVal sender As Object, ByVal e As System.Data.DataRowChangeEventArgs) _
            Handles Me.RowDeleted

        'Solo se llamara si hay un borrado desde los componentes enlazados al DataSource
        'El borrado se puede hacer por:
        '   El DataGrid
        '   El Bindingsource al movernos se puede poder un NewItem cancelado.
        '                    al cambiar de objeto se puede reasignar el DataSource del Bindingsorce
        If p_boolDeleteItem Then Exit Sub

        'Si se elimina una fila hay que eliminar el Item de la colección.
        Coleccion.DeleteItem(Item(e.Row))

    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)

        p_hshRowItem = Nothing
        p_objColeccion = Nothing

        MyBase.Dispose(disposing)

    End Sub

    Public Class DataColumnEditChangedEvent
            Inherits EventArgs

        Private p_objDataRowEdicion As DataRowEdit
        Public ReadOnly Property DataRowEdit() As DataRowEdit
            Get
                Return p_objDataRowEdicion
            End Get
        End Property
        Private p_objDataColumn As DataColumn
        Public ReadOnly Property Column() As DataColumn
            Get
                Return p_objDataColumn
            End Get
        End Property
        Private p_objValue As Object
        Public ReadOnly Property Value() As Object
            Get
                Return p_objValue
            End Get
        End Property


        Public Sub New(ByVal objDataRowEdit As DataRowEdit, ByVal objDataColumn As DataColumn, ByVal objValue As Object)
            p_objDataRowEdicion = objDataRowEdit
            p_objDataColumn = objDataColumn
            p_objValue = objValue
        End Sub
    End Class

    ''' <summary>
    ''' A row tied to one detail item. The constructor registers the pair in the owning table's map.
    ''' </summary>
    Public Class DataRowEdit
        Inherits DataRow
        Implements IDisposable

        Private p_boolIniData As Boolean

        'Pongo los datos
        Private Sub SetIniData(ByVal Value As Boolean)

            p_boolIniData = Value
        End Sub
        'Para saber si estoy llamando cuando hago el Update o desde los SetItem
        Protected Sub BeginInitData()
            'Se llama en los InitDatos

            SetIniData(True)

        End Sub
        Protected Sub EndInitData()
            'Se llama en los InitDatos

            SetIniData(False)

        End Sub
        ''' <summary>
        ''' True while the row loads its own data, so changes made then are not treated as user
        ''' edits.
        ''' </summary>
        Public ReadOnly Property InitData() As Boolean
            Get
                'Para saber si estoy llamando cuando hago el Update o desde los SetItem
                Return p_boolIniData
            End Get
        End Property


        Private p_objDetailItem As cBaseFD.cDetailsFD
        Public ReadOnly Property ItemDetail() As cBaseFD.cDetailsFD
            Get
                Return p_objDetailItem
            End Get
        End Property

        Public ReadOnly Property DTEdit() As DataTableEdit
            Get
                Return CType(Table, DataTableEdit)
            End Get
        End Property

        Public Sub New(ByVal rb As System.Data.DataRowBuilder, ByVal objDetailItem As cBaseFD.cDetailsFD)
            MyBase.New(rb)

            Try
                ' When no item is pending, the row was created by the bound UI. A new item is made
                ' and added to the collection. p_boolNewRow stops eAfterItemAdded from building a
                ' second row for it.
                If objDetailItem Is Nothing Then
                    DTEdit.p_boolNewRow = True
                    p_objDetailItem = DTEdit.Coleccion.NewDetailCollection

                    'Hasta que no hay una fila nueva en la tabla no se crea el objeto nuevo
                    DTEdit.Coleccion.Add(p_objDetailItem)

                Else
                    p_objDetailItem = objDetailItem
                End If

                'Relacionamos la fila con el objeto de la colección
                DTEdit.ColecionRowItem.Add(Me, Me.p_objDetailItem)

            Catch eX As Exception
                Throw New Exception("Error in New DataRowEdicion.", eX)
            Finally
                ' Cleared in every case, so a failed construction cannot leave later added items
                ' without rows.
                DTEdit.p_boolNewRow = False
            End Try

        End Sub

    Public Overridable Sub Dispose() Implements IDisposable.Dispose

        p_objDetailItem = Nothing

        'Para que no libere más recursos una vez liberados
        GC.SuppressFinalize(Me)

    End Sub
  End Class

End Class
End Namespace
