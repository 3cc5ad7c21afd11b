' A DataGrid that builds its own table style from the bound DataTable and turns cell edit attempts
' into row-selection events. Setting DataSource creates one style whose text or bool column
' subclasses override Edit to raise eBeforeEdit instead of opening an editor. The grid handles
' every column's eBeforeEdit and compares the row with the last one it reported in RowActual and
' RowSelect. On a difference it raises eRowCahnged and updates both, then selects the row.
' Rebinding resets RowActual to -1, so the first edit after binding always reports a change.
Namespace BradeRen.FormFD
    Friend Class DataGridFindFD
        Inherits DataGrid

        ''' <summary>
        ''' Raised only from DataGridColumnStyleFD_eBeforeEdit, with the previously reported row
        ''' number, the new row number and the new DataRow.
        ''' </summary>
        Friend Event eRowCahnged As dRowCahnged
        Friend Delegate Sub dRowCahnged(ByVal sender As DataGrid, ByVal e As cArgumentEventRowCahnged)
        Friend Class cArgumentEventRowCahnged
            Inherits EventArgs
            Private p_intOldRowNum As Integer
            Private p_intRowNum As Integer
            Private p_dtrRow As DataRow
            ReadOnly Property OldRowNum() As Integer
                Get
                    Return p_intOldRowNum
                End Get
            End Property
            ReadOnly Property RowNum() As Integer
                Get
                    Return p_intRowNum
                End Get
            End Property
            ReadOnly Property Row() As DataRow
                Get
                    Return p_dtrRow
                End Get
            End Property
            Public Sub New(ByVal intOldRowNum As Integer, ByVal intRowNum As Integer, ByVal dtrRow As DataRow)
                p_intOldRowNum = intOldRowNum
                p_intRowNum = intRowNum
                p_dtrRow = dtrRow
            End Sub
        End Class

        ''' <summary>
        ''' Last reported row index. The DataSource setter resets it to -1, which no real row index
        ''' can equal.
        ''' </summary>
        Private p_intRowActual As Integer
        ''' <summary>
        ''' Last reported DataRow. It is exposed read-only through RowSelect and written only
        ''' through SetRowSelect.
        ''' </summary>
        Private p_dtrRowSelect As DataRow
        Private Property RowActual() As Integer
            Set(ByVal Value As Integer)
                p_intRowActual = Value
            End Set
            Get
                Return p_intRowActual
            End Get
        End Property
        Public ReadOnly Property RowSelect() As DataRow
            Get
                Return p_dtrRowSelect
            End Get
        End Property
        Private Sub SetRowSelect(ByVal Value As DataRow)
            p_dtrRowSelect = Value
        End Sub
        ''' <summary>
        ''' MappingName must equal the table name, or the DataGrid will not apply this style.
        ''' Columns left out of the style are not displayed.
        ''' </summary>
        Private Function LoadTableStyle(ByRef dtDatos As DataTable) As DataGridTableStyle
            Dim dgtsStyle As New DataGridTableStyle
            dgtsStyle.MappingName = dtDatos.TableName
            ConfStyleTable(dgtsStyle)

            Dim dgtbTextColumn As DataGridColumnStyle
            Dim dclColumn As DataColumn

            For Each dclColumn In dtDatos.Columns
                ' The "ID" prefix test is ordinal and case-sensitive. So "IDCliente" is hidden,
                ' but "Identifier" starts with "Id" and needs its own check. Byte array columns
                ' are always hidden.
                If Not (dclColumn.DataType.Equals(GetType(Byte()))) _
                        And Not (dclColumn.ColumnName.StartsWith("ID", StringComparison.Ordinal)) _
                        And Not (dclColumn.ColumnName = "Identifier") Then
                    ' Boolean columns get a checkbox column, and every other type gets a text
                    ' column. Both types raise eBeforeEdit.
                    If dclColumn.DataType.Equals(GetType(Boolean)) Then
                        dgtbTextColumn = New cDataGridBoolColumnFD
                    Else
                        dgtbTextColumn = New cDataGridTextBoxColumnFD
                    End If
                    dgtbTextColumn.MappingName = dclColumn.ColumnName
                    dgtbTextColumn.HeaderText = dclColumn.Caption
                    ' DBNull cells show as blank rather than the grid's default null text.
                    dgtbTextColumn.NullText = ""
                    ' The cast works for both column classes because each implements
                    ' iDataGridColumnStyleFD.
                    AddHandler CType(dgtbTextColumn, iDataGridColumnStyleFD).eBeforeEdit, AddressOf DataGridColumnStyleFD_eBeforeEdit
                    dgtsStyle.GridColumnStyles.Add(dgtbTextColumn)
                End If
            Next dclColumn
            Return dgtsStyle
        End Function
        Private Sub ConfStyleTable(ByRef dgtsStyle As DataGridTableStyle)
            dgtsStyle.AlternatingBackColor = _
                System.Drawing.Color.FromArgb(200, 216, 223)
            dgtsStyle.BackColor = System.Drawing.Color.Silver
        End Sub


        Public Sub New()
        End Sub

        ''' <summary>
        ''' Example: after binding, RowActual is -1, so clicking row 0 raises OldRowNum -1, RowNum
        ''' 0. Clicking row 0 again with the same DataRow raises nothing. The event fires before the
        ''' fields change, so handlers that read RowSelect still see the old row.
        ''' </summary>
        Private Sub DataGridColumnStyleFD_eBeforeEdit(ByVal sender As Object, ByVal e As cArgumentEventBeforeEdit)
            ' The reference comparison also catches the case where the same index now holds a
            ' different DataRow.
            If RowActual <> e.RowNum OrElse e.Row IsNot RowSelect Then
                RaiseEvent eRowCahnged(Me, New cArgumentEventRowCahnged(RowActual, e.RowNum, e.Row))
                RowActual = e.RowNum
                SetRowSelect(e.Row)
            End If
            ' Runs on every edit attempt, whether or not the row changed, so the clicked row is
            ' always highlighted.
            Me.Select(e.RowNum)
        End Sub

        Friend Delegate Sub dBeforeEdit(ByVal sender As Object, ByVal e As cArgumentEventBeforeEdit)

        Friend Class cArgumentEventBeforeEdit
            Inherits EventArgs
            Private p_intRowNum As Integer
            Private p_dtrRow As DataRow
            ReadOnly Property RowNum() As Integer
                Get
                    Return p_intRowNum
                End Get
            End Property
            ReadOnly Property Row() As DataRow
                Get
                    Return p_dtrRow
                End Get
            End Property
            Public Sub New(ByVal intRowNum As Integer, ByVal dtrRow As DataRow)
                p_intRowNum = intRowNum
                p_dtrRow = dtrRow
            End Sub

        End Class

        ''' <summary>
        ''' Gives LoadTableStyle one event it can hook on either column type.
        ''' </summary>
        Friend Interface iDataGridColumnStyleFD
            Event eBeforeEdit As dBeforeEdit
        End Interface

        Friend Class cDataGridTextBoxColumnFD
            Inherits System.Windows.Forms.DataGridTextBoxColumn
            Implements iDataGridColumnStyleFD

            Public Sub New()

            End Sub

            ''' <summary>
            ''' MyBase.Edit is not called, so no in-place editor appears. The row comes from the Row
            ''' of the CurrencyManager's current item.
            ''' </summary>
            Protected Overrides Sub Edit(ByVal source As CurrencyManager, ByVal rowNum As Integer, ByVal bounds As System.Drawing.Rectangle, ByVal [readOnly] As Boolean, ByVal instantText As String, ByVal cellIsVisible As Boolean)
                RaiseEvent eBeforeEdit(Me, New cArgumentEventBeforeEdit(rowNum, CType(source.Current.Row, DataRow)))
            End Sub

            Public Event eBeforeEdit As dBeforeEdit Implements iDataGridColumnStyleFD.eBeforeEdit
        End Class

        Friend Class cDataGridBoolColumnFD
            Inherits System.Windows.Forms.DataGridBoolColumn
            Implements iDataGridColumnStyleFD


            Public Sub New()

            End Sub

            ''' <summary>
            ''' Same behaviour as the text column: no editor opens, and only eBeforeEdit is raised.
            ''' </summary>
            Protected Overrides Sub Edit(ByVal source As CurrencyManager, ByVal rowNum As Integer, ByVal bounds As System.Drawing.Rectangle, ByVal [readOnly] As Boolean, ByVal instantText As String, ByVal cellIsVisible As Boolean)
                RaiseEvent eBeforeEdit(Me, New cArgumentEventBeforeEdit(rowNum, CType(source.Current.Row, DataRow)))
            End Sub

            Public Event eBeforeEdit As dBeforeEdit Implements iDataGridColumnStyleFD.eBeforeEdit
        End Class

        ''' <summary>
        ''' Typed as DataTable so a table style can be built from its columns.
        ''' </summary>
        Public Shadows Property DataSource() As DataTable
            Get
                Return CType(MyBase.DataSource, DataTable)
            End Get
            Set(ByVal Value As DataTable)
                ' Clearing first drops the previous table's style. A Nothing value leaves the grid
                ' with no styles.
                Me.TableStyles.Clear()
                If Not Value Is Nothing Then
                    Me.TableStyles.Add(LoadTableStyle(Value))
                End If
                ' RowActual is reset before binding so the next edit attempt reports a change.
                ' RowSelect is left as it was.
                RowActual = -1
                MyBase.DataSource = Value
            End Set
        End Property
    End Class
End Namespace
