Namespace BradeRen.FormFD
    Partial Class DataGridFD
        Inherits System.Windows.Forms.UserControl

        'UserControl reemplaza a Dispose para limpiar la lista de componentes.
        Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
            End If
            MyBase.Dispose(disposing)
        End Sub

        'Requerido por el Diseñador de Windows Forms
        Private components As System.ComponentModel.IContainer

        'NOTA: el Diseñador de Windows Forms requiere el siguiente procedimiento
        'Se puede modificar usando el Diseñador de Windows Forms.  
        'No lo modifique con el editor de código.
        Friend WithEvents imglMenu As System.Windows.Forms.ImageList
        Friend WithEvents tobMenu As System.Windows.Forms.ToolBar
        Friend WithEvents tobBSP1 As System.Windows.Forms.ToolBarButton
        Friend WithEvents tobBSDelete As System.Windows.Forms.ToolBarButton
        Friend WithEvents tobBSP2 As System.Windows.Forms.ToolBarButton
        Friend WithEvents tobBNewItem As System.Windows.Forms.ToolBarButton
        Friend WithEvents tobBeditItem As System.Windows.Forms.ToolBarButton
        Private WithEvents dtgEditData As DataGridEditFD

        <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
            Me.components = New System.ComponentModel.Container
            Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(DataGridFD))
            Me.imglMenu = New System.Windows.Forms.ImageList(Me.components)
            Me.tobMenu = New System.Windows.Forms.ToolBar
            Me.tobBNewItem = New System.Windows.Forms.ToolBarButton
            Me.tobBSP1 = New System.Windows.Forms.ToolBarButton
            Me.tobBeditItem = New System.Windows.Forms.ToolBarButton
            Me.tobBSP2 = New System.Windows.Forms.ToolBarButton
            Me.tobBSDelete = New System.Windows.Forms.ToolBarButton
            Me.dtgEditData = New DataGridEditFD
            CType(Me.dtgEditData, System.ComponentModel.ISupportInitialize).BeginInit()
            Me.SuspendLayout()
            '
            'imglMenu
            '
            Me.imglMenu.ImageSize = New System.Drawing.Size(16, 16)
            Me.imglMenu.ImageStream = CType(resources.GetObject("imglMenu.ImageStream"), System.Windows.Forms.ImageListStreamer)
            Me.imglMenu.TransparentColor = System.Drawing.Color.Transparent
            '
            'tobMenu
            '
            Me.tobMenu.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
            Me.tobMenu.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
            Me.tobMenu.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.tobBNewItem, Me.tobBSP1, Me.tobBeditItem, Me.tobBSP2, Me.tobBSDelete})
            Me.tobMenu.DropDownArrows = True
            Me.tobMenu.ImageList = Me.imglMenu
            Me.tobMenu.Location = New System.Drawing.Point(0, 0)
            Me.tobMenu.Name = "tobMenu"
            Me.tobMenu.ShowToolTips = True
            Me.tobMenu.Size = New System.Drawing.Size(496, 29)
            Me.tobMenu.TabIndex = 1
            '
            'tobBNewItem
            '
            Me.tobBNewItem.ImageIndex = 1
            Me.tobBNewItem.ToolTipText = "New Item"
            '
            'tobBSP1
            '
            Me.tobBSP1.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
            '
            'tobBeditItem
            '
            Me.tobBeditItem.ImageIndex = 2
            Me.tobBeditItem.ToolTipText = "Edit Item"
            '
            'tobBSP2
            '
            Me.tobBSP2.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
            '
            'tobBSDelete
            '
            Me.tobBSDelete.ImageIndex = 0
            Me.tobBSDelete.ToolTipText = "Delete Item"
            '
            'dtgEditData
            '
            Me.dtgEditData.CaptionVisible = False
            Me.dtgEditData.DataMember = ""
            Me.dtgEditData.Dock = System.Windows.Forms.DockStyle.Fill
            Me.dtgEditData.HeaderForeColor = System.Drawing.SystemColors.ControlText
            Me.dtgEditData.Location = New System.Drawing.Point(0, 29)
            Me.dtgEditData.Name = "dtgEditData"
            Me.dtgEditData.ReadOnly = True
            Me.dtgEditData.Size = New System.Drawing.Size(496, 251)
            Me.dtgEditData.TabIndex = 2
            '
            'DataGridFD
            '
            Me.Controls.Add(Me.dtgEditData)
            Me.Controls.Add(Me.tobMenu)
            Me.Name = "DataGridFD"
            Me.Size = New System.Drawing.Size(496, 280)
            CType(Me.dtgEditData, System.ComponentModel.ISupportInitialize).EndInit()
            Me.ResumeLayout(False)

        End Sub

    End Class
End Namespace
