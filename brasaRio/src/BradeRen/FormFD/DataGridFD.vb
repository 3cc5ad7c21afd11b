' A composite control that puts a toolbar over an inner DataGridEditFD grid and passes work
' through to that grid. Toolbar clicks become new, edit or delete detail calls on the grid. The
' read-only flag lives only on the grid, so the toolbar is blocked whenever the grid is read-only.
' Initialization calls and the grid's eDetailChanged event are forwarded so containers see one
' component.
Imports System.ComponentModel
Namespace BradeRen.FormFD
    Partial Public Class DataGridFD
        Implements ISupportInitialize

        Public Sub New()
            MyBase.New()

            'El Diseñador de Windows Forms requiere esta llamada.
            InitializeComponent()

        End Sub

        Private Sub tobMenu_ButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles tobMenu.ButtonClick
            ' One read-only check guards all three buttons, so a read-only grid ignores every
            ' toolbar click, including delete.
            If Not Me.IsReadOnly Then
                If e.Button Is tobBNewItem Then
                    dtgEditData.NewDetailFD()
                End If
                If e.Button Is tobBeditItem Then
                    dtgEditData.EditDetailFD()
                End If
                If e.Button Is tobBSDelete Then
                    dtgEditData.DeleteDetailFD()
                End If
            End If
        End Sub

        ''' <summary>
        ''' The designer brackets property setup with BeginInit/EndInit, and the inner grid needs
        ''' the same bracketing.
        ''' </summary>
        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
            dtgEditData.BeginInit()
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
            dtgEditData.EndInit()
        End Sub

        Public Property IsReadOnly() As Boolean
            Get
                Return Me.Grid.IsReadOnly
            End Get
            Set(ByVal Value As Boolean)
                Me.Grid.IsReadOnly = Value
            End Set
        End Property

        Public ReadOnly Property Grid() As DataGridEditFD
            Get
                Return dtgEditData
            End Get
        End Property

        Private Sub dtgEditData_eDetailChanged(ByVal Sender As DataGridEditFD, ByVal e As DataGridEditFD.cArgumentEventDataGridFD) Handles dtgEditData.eDetailChanged
            ' The inner grid's sender is passed on unchanged, so subscribers receive the
            ' DataGridEditFD and not this container.
            RaiseEvent eDetailChanged(Sender, e)
        End Sub

        Public Event eDetailChanged As DataGridEditFD.dDetailChanged

    End Class
End Namespace
