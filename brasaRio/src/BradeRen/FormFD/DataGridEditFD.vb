' Shows a DataTable in a read-only DataGrid and tracks the row the user is on, so that the detail
' objects behind the rows can be added, edited and deleted through the form returned by
' ShowEditFormDetail. Every column style built for the table is a subclass whose Edit override
' raises eBeforeEdit instead of editing. The grid's handler turns that into eRowCahnged and
' eDetailChanged when the row differs from the last one. RowActual and RowSelect hold that
' selection and are reset each time the table is bound through DataSource. Several steps rebind or
' briefly detach the table to keep Mono's grid consistent.
Namespace BradeRen.FormFD

Public Class DataGridEditFD
    Inherits System.Windows.Forms.DataGrid
    Implements iKeyDown

    ''' <summary>
    ''' Row number meaning no row is selected; setting RowActual to it also clears RowSelect.
    ''' </summary>
    Private Const KintROWINI As Integer = -1
    'Indica la fila seleccionada actualmente
    Private p_intRowActual As Integer = KintROWINI
    Private Property RowActual() As Integer
        Get
            Return p_intRowActual
        End Get
        Set(ByVal Value As Integer)
            If Value = KintROWINI Then
                RowSelect = Nothing
            End If
            p_intRowActual = Value
        End Set
    End Property

    'P_dtrRowSelect es la variable que almacena la fila del dataTable, de la fila 
    '   seleccionada actualmente
    Private p_dtrRowSelect As System.Data.DataRow
    Private Property RowSelect() As System.Data.DataRow
        Get
            Return p_dtrRowSelect
        End Get
        Set(ByVal Value As System.Data.DataRow)
            p_dtrRowSelect = Value
        End Set
    End Property

    ''' <summary>
    ''' Builds one table style mapped by the table name, with one column style per DataColumn in
    ''' column order. Boolean columns get the check-box class and every other type gets the text-box
    ''' class, each with the column caption as header and NullDescription for null cells. A new
    ''' style is built on each DataSource set, after the old ones are cleared.
    ''' </summary>
    Private Function LoadTableStyle(ByRef dtDatos As System.Data.DataTable) As System.Windows.Forms.DataGridTableStyle
        Dim dgtsFD As New System.Windows.Forms.DataGridTableStyle
        Dim dgtcsFD As System.Windows.Forms.DataGridColumnStyle
        'MapeaColumnas
        dgtsFD.MappingName = dtDatos.TableName
        Dim dtcDatos As System.Data.DataColumn
        For Each dtcDatos In dtDatos.Columns
            Dim cDefaultColumn As DataGridEditFD.iDataGridColumnStyleFD
            dgtcsFD = Nothing
            'Los datos bolean se representan con un check box
            If dtcDatos.DataType.Equals(GetType(Boolean)) Then
                dgtcsFD = New cDataGridBoolColumnFD
            Else
                dgtcsFD = New cDataGridTextBoxColumnFD
            End If
            dgtcsFD.MappingName = dtcDatos.ColumnName
            dgtcsFD.HeaderText = dtcDatos.Caption
            dgtcsFD.NullText = brasaRio.Config.Common.Config.ConfigProperties.NullDescription
            'Inicializa el Evento del componete
            cDefaultColumn = CType(dgtcsFD, iDataGridColumnStyleFD)
            ' Every column reports to the same handler, so clicking any cell of a row reports that
            ' row.
            AddHandler cDefaultColumn.eBeforeEdit, AddressOf DataGridColumnStyleFD_eBeforeEdit
            ' añade el estilo de la columna
            dgtsFD.GridColumnStyles.Add(dgtcsFD)
        Next
        Return dgtsFD
    End Function

    Friend Event eRowCahnged As dRowCahnged
    Private Sub DataGridColumnStyleFD_eBeforeEdit(ByVal sender As Object, ByVal e As cArgumentEventBeforeEdit)
        ' Fires only when the row or its number differs from the last one (Mono first reports a
        ' new row number with the old row). eRowCahnged is raised before the state update, so
        ' OldRowNum can be -1; eDetailChanged comes after, so its handlers see the new row.
        If Not RowActual = e.RowNum OrElse e.Row IsNot RowSelect Then
            ' Moving from row 2 to row 5 raises OldRowNum 2, RowNum 5 and then the detail of row
            ' 5.
            RaiseEvent eRowCahnged(Me, New cArgumentEventRowCahnged(RowActual, e.RowNum, e.Row))
            RowActual = e.RowNum
            RowSelect = e.Row
            ' ItemSel reads the RowSelect just stored, so the detail is Nothing for a row that is
            ' not a DataRowEdit.
            RaiseEvent eDetailChanged(Me, New cArgumentEventDataGridFD(ItemSel()))
        End If
    End Sub

    Private Sub DataGridFD_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.CurrentCellChanged
        ' Highlights the whole current row so the visible selection follows the current cell.
        Me.Select(Me.CurrentRowIndex)
    End Sub

    Public Event eDetailChanged As dDetailChanged
    ''' <summary>
    ''' WithEvents moves the RowChanging and RowChanged handlers to whatever table TableEdit is
    ''' given.
    ''' </summary>
    Private WithEvents p_dtTableEdit As System.Data.DataTable
    ' Mono's grid fails when a first row reaches a bound empty table, and its current cell then
    ' stays stuck, so the grid lets go of the table while that row is added.
    Private Sub p_dtTableEdit_RowChanging(ByVal sender As Object, ByVal e As System.Data.DataRowChangeEventArgs) Handles p_dtTableEdit.RowChanging
        If e.Action = System.Data.DataRowAction.Add AndAlso p_dtTableEdit.Rows.Count = 0 Then MyBase.DataSource = Nothing
    End Sub
    Private Sub p_dtTableEdit_RowChanged(ByVal sender As Object, ByVal e As System.Data.DataRowChangeEventArgs) Handles p_dtTableEdit.RowChanged
        ' Reattaches through MyBase directly, so RowActual, RowSelect and eDetailChanged are left
        ' untouched by this rebind.
        If MyBase.DataSource Is Nothing Then MyBase.DataSource = p_dtTableEdit
    End Sub
    Private Property TableEdit() As System.Data.DataTable
        Get
            Return p_dtTableEdit
        End Get
        Set(ByVal Value As System.Data.DataTable)
            p_dtTableEdit = Value
        End Set
    End Property
    ''' <summary>
    ''' The setter runs a fixed sequence: reset the selection, bind, store, rebuild the styles,
    ''' forget the current row, lock the view and raise eDetailChanged with Nothing. Assigning
    ''' Nothing clears everything the same way. DataSource = DataSource runs the whole sequence
    ''' again on the same table, and other methods use this as a reset.
    ''' </summary>
    Public Shadows Property DataSource() As System.Data.DataTable
        Get
            Return TableEdit
        End Get
        Set(ByVal ValueDataTableEdit As System.Data.DataTable)
            Try
                ' Mono keeps the previous table's row selection, and the next row added then fails
                ' on a selected row the new table lacks, so that row is never shown.
                ResetSelection()
                MyBase.DataSource = ValueDataTableEdit
                TableEdit = ValueDataTableEdit
                'Deja solo un style que contiene todas
                MyBase.TableStyles.Clear()
                RowActual = KintROWINI
                If Not ValueDataTableEdit Is Nothing Then
                    MyBase.TableStyles.Add(LoadTableStyle(TableEdit))
                    'Tabla de solo lectura
                    TableEdit.DefaultView.AllowEdit = False
                    TableEdit.DefaultView.AllowNew = False
                    TableEdit.DefaultView.AllowDelete = False
                End If
                RaiseEvent eDetailChanged(Me, New cArgumentEventDataGridFD(Nothing))
            Catch ex As Exception
                ' Errors are passed to ThrowError with this control rather than rethrown to the
                ' caller.
                utils.cUtils.ThrowError(Me, "DataGridFD.LoadData", ex)
            End Try
        End Set
    End Property

    Public Sub New()
        MyBase.New()
        ' The grid is read-only. Cells are only used to learn the row through the column Edit
        ' overrides.
        MyBase.ReadOnly = True
        MyBase.CaptionVisible = False
    End Sub

    Private Sub DataGridFD_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' The common navigation keys are handled first; then the configured detail keys create,
        ' edit or delete. A key configured in both sets triggers both.
        FuncionesCTL.KeyDown(Me, e)
        If brasaRio.Config.Common.Config.ConfigKeyBoard.EnableConfigKeyBoard Then
            Select Case e.KeyCode
                Case brasaRio.Config.Common.Config.ConfigKeyBoard.KeyNewDetail
                    NewDetailFD()
                Case brasaRio.Config.Common.Config.ConfigKeyBoard.KeyEditDetail
                    EditDetailFD()
                Case brasaRio.Config.Common.Config.ConfigKeyBoard.KeyDeteleDetail
                    DeleteDetailFD()
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Defaults to True and is checked only by NewDetailFD.
    ''' </summary>
    Private p_AllowAddDetail As Boolean = True
    <System.ComponentModel.Category("FD")> _
    Public Property AllowAddDetail() As Boolean
        Get
            Return p_AllowAddDetail
        End Get
        Set(ByVal newAllowAddDetail As Boolean)
            p_AllowAddDetail = newAllowAddDetail
        End Set
    End Property

    ''' <summary>
    ''' Does nothing when IsReadOnly. With no detail selected it falls through to NewDetailFD, so
    ''' the edit key on an empty grid creates a detail.
    ''' </summary>
    Friend Sub EditDetailFD()
        Try
            If Not IsReadOnly Then
                Dim Detail As cBaseFD.cDetailsFD = ItemSel()
                If Detail Is Nothing Then
                    ' no existe por lo que cargo el nuevo Item
                    NewDetailFD()
                Else
                    ShowFormedit(Detail)
                End If
            End If
        Catch ex As Exception
            utils.cUtils.ThrowMessageError(True, Nothing, ex, "DataGridEditFD.EditDetailFD")
        End Try
    End Sub

    ''' <summary>
    ''' Needs a DataTableEdit source with a collection. The new detail is added to that collection
    ''' before the form opens, so the form edits an item already in it. Unlike the edit and delete
    ''' paths this has no Try, so errors reach the caller, which EditDetailFD catches.
    ''' </summary>
    Friend Sub NewDetailFD()
        'Comprueba que se puede editar y que el datatable está conectado al detalle
        If Not IsReadOnly And AllowAddDetail _
                AndAlso TypeOf DataSource Is DataTableEdit AndAlso _
                        Not CType(DataSource, DataTableEdit).Collection Is Nothing Then
            Dim objNewDetail As cBaseFD.cDetailsFD = CType(DataSource, DataTableEdit).Collection.NewDetailCollection
            CType(DataSource, DataTableEdit).Collection.Add(objNewDetail)
            ShowFormedit(objNewDetail)
        End If
    End Sub

    ''' <summary>
    ''' After the container deletes the item, the rebind resets the selection and raises
    ''' eDetailChanged with Nothing, and the lines below raise it with Nothing once more.
    ''' </summary>
    Friend Sub DeleteDetailFD()
        Try
            If Not IsReadOnly Then
                Dim Detail As cBaseFD.cDetailsFD = ItemSel()
                If Not Detail Is Nothing Then
                    Detail.Container.DeleteItem(Detail)
                    ' Binding again moves Mono's current cell off the removed row.
                    DataSource = DataSource
                    RowSelect = Nothing
                    RowActual = KintROWINI
                    RaiseEvent eDetailChanged(Me, New cArgumentEventDataGridFD(Nothing))
                End If
            End If
        Catch ex As Exception
            utils.cUtils.ThrowMessageError(True, Nothing, ex, "DataGridEditFD.DeleteDetailFD")
        End Try
    End Sub

    ''' <summary>
    ''' Only rows of type DataTableEdit.DataRowEdit carry a detail; any other row, or none, gives
    ''' Nothing.
    ''' </summary>
    Private Function ItemSel() As cBaseFD.cDetailsFD
        'Fila seleccionada
        If Not RowSelect Is Nothing AndAlso TypeOf RowSelect Is DataTableEdit.DataRowEdit Then
            Return CType(RowSelect, DataTableEdit.DataRowEdit).ItemDetail
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Needs both an item and the delegate; otherwise nothing is shown. The form is modal and
    ''' disposed here. With 3 rows and the last one deleted in the form, CurrentRowIndex 3 &gt;= 3
    ''' triggers the rebind.
    ''' </summary>
    Private Sub ShowFormedit(ByRef Item As cBaseFD.cDetailsFD)
        If Not Item Is Nothing AndAlso Not ShowEditFormDetail Is Nothing Then
            Dim frmEditDetail As System.Windows.Forms.Form = ShowEditFormDetail(Item)
            frmEditDetail.WindowState = Windows.Forms.FormWindowState.Normal
            frmEditDetail.StartPosition = Windows.Forms.FormStartPosition.CenterParent
            frmEditDetail.ShowDialog()
            frmEditDetail.Dispose()
            ' A detail deleted in the form can leave Mono's current cell past the last row.
            If CurrentRowIndex >= TableEdit.Rows.Count Then DataSource = DataSource
        End If
    End Sub


    Private p_boolIsReadOnly As Boolean
    ''' <summary>
    ''' Separate from the grid's own ReadOnly: this blocks the new, edit and delete paths.
    ''' </summary>
    Property IsReadOnly() As Boolean
        Get
            Return p_boolIsReadOnly
        End Get
        Set(ByVal NewValue As Boolean)
            p_boolIsReadOnly = NewValue
        End Set
    End Property

    Private p_boolAllowNavigationForms As Boolean
    ''' <summary>
    ''' Defaults to False. NavigateEditForm is empty here, so the open-edit key does nothing either
    ''' way.
    ''' </summary>
    Private Property iKeyDown_AllowNavigation() As Boolean Implements iKeyDown.AllowNavigation
        Get
            Return p_boolAllowNavigationForms
        End Get
        Set(ByVal Value As Boolean)
            p_boolAllowNavigationForms = Value
        End Set
    End Property

    ''' <summary>
    ''' Empty, so the set-null key has no effect on this grid.
    ''' </summary>
    Private Sub iKeyDown_Clear() Implements iKeyDown.Clear
    End Sub

    Private Sub iKeyDown_NavigateEditForm() Implements iKeyDown.NavigateEditForm
    End Sub

    ''' <summary>
    ''' Receives the detail to edit and returns the form; the grid shows it modally and disposes it.
    ''' </summary>
    Private p_delShowEditFormDetail As dShowEditFormDetail
    Property ShowEditFormDetail() As dShowEditFormDetail
        Get
            Return p_delShowEditFormDetail
        End Get
        Set(ByVal Value As dShowEditFormDetail)
            p_delShowEditFormDetail = Value
        End Set
    End Property

    ''' <summary>
    ''' OldRowNum is the previous RowActual, which is -1 after any rebind or delete.
    ''' </summary>
    Friend Class cArgumentEventRowCahnged
        Inherits System.EventArgs

        Private p_intOldRowNum As Integer
        ReadOnly Property OldRowNum() As Integer
            Get
                Return p_intOldRowNum
            End Get
        End Property
        Private p_intRowNum As Integer
        ReadOnly Property RowNum() As Integer
            Get
                Return p_intRowNum
            End Get
        End Property
        Private p_dtrRow As System.Data.DataRow
        ReadOnly Property Row() As System.Data.DataRow
            Get
                Return p_dtrRow
            End Get
        End Property
        Public Sub New(ByVal intOldRowNum As Integer, ByVal intRowNum As Integer, ByVal dtrRow As System.Data.DataRow)
            p_intOldRowNum = intOldRowNum
            p_intRowNum = intRowNum
            p_dtrRow = dtrRow
        End Sub
    End Class

    Friend Delegate Sub dRowCahnged(ByVal sender As System.Windows.Forms.DataGrid, _
        ByVal e As cArgumentEventRowCahnged)

    ''' <summary>
    ''' Pairs the grid's row number with the DataRow of the currency manager's current item.
    ''' </summary>
    Friend Class cArgumentEventBeforeEdit
        Inherits System.EventArgs
        Private p_intRowNum As Integer
        ReadOnly Property RowNum() As Integer
            Get
                Return p_intRowNum
            End Get
        End Property
        Private p_dtrRow As System.Data.DataRow
        ReadOnly Property Row() As System.Data.DataRow
            Get
                Return p_dtrRow
            End Get
        End Property
        Public Sub New(ByVal intRowNum As Integer, ByVal dtrRow As System.Data.DataRow)
            p_intRowNum = intRowNum
            p_dtrRow = dtrRow
        End Sub
    End Class
    Friend Delegate Sub dBeforeEdit(ByVal sender As Object, ByVal e As cArgumentEventBeforeEdit)

    ''' <summary>
    ''' Lets LoadTableStyle hook either column class through one type.
    ''' </summary>
    Friend Interface iDataGridColumnStyleFD
        Event eBeforeEdit As dBeforeEdit
    End Interface
    'Columnas que lanzan el evento que ha selecionado el evento anterior
    Friend Class cDataGridTextBoxColumnFD
        Inherits System.Windows.Forms.DataGridTextBoxColumn
        Implements iDataGridColumnStyleFD
        Public Event eBeforeEdit(ByVal sender As Object, ByVal e As cArgumentEventBeforeEdit) Implements iDataGridColumnStyleFD.eBeforeEdit
        Public Sub New()
            MyBase.New()
        End Sub
        ''' <summary>
        ''' Never calls the base Edit, so no editing control appears. Row is read from the current
        ''' item, a DataRowView when bound to a DataTable.
        ''' </summary>
        Protected Overloads Overrides Sub Edit(ByVal [source] As System.Windows.Forms.CurrencyManager, ByVal rowNum As Integer, ByVal bounds As System.Drawing.Rectangle, ByVal [readOnly] As Boolean, ByVal instantText As String, ByVal cellIsVisible As Boolean)
            RaiseEvent eBeforeEdit(Me, New cArgumentEventBeforeEdit(rowNum, source.Current.Row))
        End Sub

    End Class
    Friend Class cDataGridBoolColumnFD
        Inherits System.Windows.Forms.DataGridBoolColumn
        Implements iDataGridColumnStyleFD
        Public Event eBeforeEdit(ByVal sender As Object, ByVal e As cArgumentEventBeforeEdit) Implements iDataGridColumnStyleFD.eBeforeEdit
        Public Sub New()
            MyBase.New()
        End Sub
        Protected Overloads Overrides Sub Edit(ByVal [source] As System.Windows.Forms.CurrencyManager, ByVal rowNum As Integer, ByVal bounds As System.Drawing.Rectangle, ByVal [readOnly] As Boolean, ByVal instantText As String, ByVal cellIsVisible As Boolean)
            ' Same behaviour as the text-box column: reports the row and starts no edit.
            RaiseEvent eBeforeEdit(Me, New cArgumentEventBeforeEdit(rowNum, source.Current.Row))
        End Sub
        ' Nothing is edited, so nothing to abort; Mono's Abort reads the current cell and fails on
        ' an empty grid.
        Protected Overrides Sub Abort(ByVal rowNum As Integer)
        End Sub
        ' Mono's base column starts out editing row 0 and paints that row from its empty editing
        ' state until its own Edit runs, which never happens here; the first paint ends that edit.
        Private p_boolEditEnded As Boolean
        ''' <summary>
        ''' The overridden Abort is empty, so the one-time end of the row-0 edit calls MyBase.Abort
        ''' directly, once per column instance.
        ''' </summary>
        Protected Overloads Overrides Sub Paint(ByVal g As System.Drawing.Graphics, ByVal bounds As System.Drawing.Rectangle, ByVal [source] As System.Windows.Forms.CurrencyManager, ByVal rowNum As Integer, ByVal backBrush As System.Drawing.Brush, ByVal foreBrush As System.Drawing.Brush, ByVal alignToRight As Boolean)
            If Not p_boolEditEnded Then
                p_boolEditEnded = True
                MyBase.Abort(0)
            End If
            MyBase.Paint(g, bounds, source, rowNum, backBrush, foreBrush, alignToRight)
        End Sub
    End Class

    ''' <summary>
    ''' Detail is Nothing when no row is selected, after a rebind or after a delete.
    ''' </summary>
    Public Delegate Sub dDetailChanged(ByVal Sender As DataGridEditFD, ByVal e As cArgumentEventDataGridFD)
    Public Class cArgumentEventDataGridFD
        Inherits System.EventArgs
        Private p_objDetail As brasaRio.BradeRen.cBaseFD.cDetailsFD
        ReadOnly Property Detail() As brasaRio.BradeRen.cBaseFD.cDetailsFD
            Get
                Return p_objDetail
            End Get
        End Property
        Public Sub New(ByRef objDetail As brasaRio.BradeRen.cBaseFD.cDetailsFD)
            p_objDetail = objDetail
        End Sub
    End Class
End Class
End Namespace
