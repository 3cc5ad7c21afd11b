Namespace BradeRen.FormFD

Partial Class PictureBoxFDII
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

    Friend WithEvents dlgAbrir As System.Windows.Forms.OpenFileDialog
    Private WithEvents tobMenu As System.Windows.Forms.ToolBar
    Friend WithEvents tobBSDelete As System.Windows.Forms.ToolBarButton
    Private WithEvents imglMenu As System.Windows.Forms.ImageList
    Friend WithEvents tobBSP1 As System.Windows.Forms.ToolBarButton
    Friend WithEvents tobBSearch As System.Windows.Forms.ToolBarButton
    Friend WithEvents tobBSP2 As System.Windows.Forms.ToolBarButton
    Friend WithEvents tobBSZoom As System.Windows.Forms.ToolBarButton
    Friend WithEvents pctImage As System.Windows.Forms.PictureBox
    Friend WithEvents ctxmSizeMode As System.Windows.Forms.ContextMenu
    Friend WithEvents mniSizeModeNomal As System.Windows.Forms.MenuItem
    Friend WithEvents mniSizeModeAuto As System.Windows.Forms.MenuItem
    Friend WithEvents mniSizeModeCenter As System.Windows.Forms.MenuItem
    Friend WithEvents mniSizeModeStretch As System.Windows.Forms.MenuItem

    'NOTA: el Diseñador de Windows Forms requiere el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(PictureBoxFDII))
        Me.tobMenu = New System.Windows.Forms.ToolBar()
        Me.tobBSearch = New System.Windows.Forms.ToolBarButton()
        Me.tobBSP1 = New System.Windows.Forms.ToolBarButton()
        Me.tobBSDelete = New System.Windows.Forms.ToolBarButton()
        Me.tobBSP2 = New System.Windows.Forms.ToolBarButton()
        Me.tobBSZoom = New System.Windows.Forms.ToolBarButton()
        Me.ctxmSizeMode = New System.Windows.Forms.ContextMenu()
        Me.mniSizeModeNomal = New System.Windows.Forms.MenuItem()
        Me.mniSizeModeStretch = New System.Windows.Forms.MenuItem()
        Me.mniSizeModeAuto = New System.Windows.Forms.MenuItem()
        Me.mniSizeModeCenter = New System.Windows.Forms.MenuItem()
        Me.imglMenu = New System.Windows.Forms.ImageList(Me.components)
        Me.dlgAbrir = New System.Windows.Forms.OpenFileDialog()
        Me.pctImage = New System.Windows.Forms.PictureBox()
        Me.SuspendLayout()
        '
        'tobMenu
        '
        Me.tobMenu.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
        Me.tobMenu.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tobMenu.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.tobBSearch, Me.tobBSP1, Me.tobBSDelete, Me.tobBSP2, Me.tobBSZoom})
        Me.tobMenu.DropDownArrows = True
        Me.tobMenu.ImageList = Me.imglMenu
        Me.tobMenu.Location = New System.Drawing.Point(0, 0)
        Me.tobMenu.Name = "tobMenu"
        Me.tobMenu.ShowToolTips = True
        Me.tobMenu.Size = New System.Drawing.Size(216, 29)
        Me.tobMenu.TabIndex = 0
        '
        'tobBSearch
        '
        Me.tobBSearch.ImageIndex = 1
        Me.tobBSearch.ToolTipText = "Search Image"
        '
        'tobBSP1
        '
        Me.tobBSP1.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'tobBSDelete
        '
        Me.tobBSDelete.ImageIndex = 0
        Me.tobBSDelete.ToolTipText = "Delete Image"
        '
        'tobBSP2
        '
        Me.tobBSP2.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'tobBSZoom
        '
        Me.tobBSZoom.DropDownMenu = Me.ctxmSizeMode
        Me.tobBSZoom.ImageIndex = 2
        Me.tobBSZoom.Style = System.Windows.Forms.ToolBarButtonStyle.DropDownButton
        Me.tobBSZoom.ToolTipText = "Size Mode"
        '
        'ctxmSizeMode
        '
        Me.ctxmSizeMode.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mniSizeModeNomal, Me.mniSizeModeStretch, Me.mniSizeModeAuto, Me.mniSizeModeCenter})
        '
        'mniSizeModeNomal
        '
        Me.mniSizeModeNomal.Index = 0
        Me.mniSizeModeNomal.Text = "Normal"
        '
        'mniSizeModeStretch
        '
        Me.mniSizeModeStretch.Index = 1
        Me.mniSizeModeStretch.Text = "Stretch Image"
        '
        'mniSizeModeAuto
        '
        Me.mniSizeModeAuto.Index = 2
        Me.mniSizeModeAuto.Text = "Auto Size"
        '
        'mniSizeModeCenter
        '
        Me.mniSizeModeCenter.Index = 3
        Me.mniSizeModeCenter.Text = "Center Image"
        '
        'imglMenu
        '
        Me.imglMenu.ImageSize = New System.Drawing.Size(16, 16)
        Me.imglMenu.ImageStream = CType(resources.GetObject("imglMenu.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imglMenu.TransparentColor = System.Drawing.Color.Transparent
        '
        'pctImage
        '
        Me.pctImage.BackColor = System.Drawing.SystemColors.Control
        Me.pctImage.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pctImage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pctImage.Location = New System.Drawing.Point(0, 29)
        Me.pctImage.Name = "pctImage"
        Me.pctImage.Size = New System.Drawing.Size(216, 163)
        Me.pctImage.TabIndex = 1
        Me.pctImage.TabStop = False
        '
        'PictureBoxFDII
        '
        Me.Controls.Add(Me.pctImage)
        Me.Controls.Add(Me.tobMenu)
        Me.Name = "PictureBoxFDII"
        Me.Size = New System.Drawing.Size(216, 192)
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
