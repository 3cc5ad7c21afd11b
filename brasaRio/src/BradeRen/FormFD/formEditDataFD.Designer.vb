Namespace BradeRen.FormFD
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class formEditDataFD
    Inherits brasaRio.BradeRen.FormFD.formDataFD

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblTitleForm As System.Windows.Forms.Label
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents pnlToolBar As System.Windows.Forms.Panel
    Friend WithEvents pnlTitle As System.Windows.Forms.Panel
    Private WithEvents txtValidacion As System.Windows.Forms.TextBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(formEditDataFD))
        Me.imglstToolBar = New System.Windows.Forms.ImageList(Me.components)
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.pnlTitle = New System.Windows.Forms.Panel
        Me.lblTitleForm = New System.Windows.Forms.Label
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.pnlToolBar = New System.Windows.Forms.Panel
        Me.tobEditData = New System.Windows.Forms.ToolBar
        Me.tolbEDITDExit = New System.Windows.Forms.ToolBarButton
        Me.tolbSP1 = New System.Windows.Forms.ToolBarButton
        Me.tolbEDITDNew = New System.Windows.Forms.ToolBarButton
        Me.tolbEDITDFind = New System.Windows.Forms.ToolBarButton
        Me.tolbEDITDClone = New System.Windows.Forms.ToolBarButton
        Me.tolbSP2 = New System.Windows.Forms.ToolBarButton
        Me.tolbEDITDSave = New System.Windows.Forms.ToolBarButton
        Me.tolbSP3 = New System.Windows.Forms.ToolBarButton
        Me.tolbEDITDDelete = New System.Windows.Forms.ToolBarButton
        Me.txtValidacion = New System.Windows.Forms.TextBox
        Me.Panel1.SuspendLayout()
        Me.pnlTitle.SuspendLayout()
        Me.pnlToolBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'imglstToolBar
        '
        Me.imglstToolBar.ImageSize = New System.Drawing.Size(16, 16)
        Me.imglstToolBar.ImageStream = CType(resources.GetObject("imglstToolBar.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imglstToolBar.TransparentColor = System.Drawing.Color.Transparent
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.pnlTitle)
        Me.Panel1.Controls.Add(Me.Panel4)
        Me.Panel1.Controls.Add(Me.Panel3)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 24)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(680, 22)
        Me.Panel1.TabIndex = 18
        '
        'pnlTitle
        '
        Me.pnlTitle.BackColor = System.Drawing.Color.LightSlateGray
        Me.pnlTitle.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlTitle.Controls.Add(Me.lblTitleForm)
        Me.pnlTitle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlTitle.Location = New System.Drawing.Point(2, 0)
        Me.pnlTitle.Name = "pnlTitle"
        Me.pnlTitle.Size = New System.Drawing.Size(676, 22)
        Me.pnlTitle.TabIndex = 20
        '
        'lblTitleForm
        '
        Me.lblTitleForm.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitleForm.ForeColor = System.Drawing.Color.White
        Me.lblTitleForm.Location = New System.Drawing.Point(16, 1)
        Me.lblTitleForm.Name = "lblTitleForm"
        Me.lblTitleForm.Size = New System.Drawing.Size(536, 20)
        Me.lblTitleForm.TabIndex = 0
        Me.lblTitleForm.Text = "Label1"
        '
        'Panel4
        '
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel4.Location = New System.Drawing.Point(678, 0)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(2, 22)
        Me.Panel4.TabIndex = 22
        '
        'Panel3
        '
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel3.Location = New System.Drawing.Point(0, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(2, 22)
        Me.Panel3.TabIndex = 21
        '
        'pnlToolBar
        '
        Me.pnlToolBar.Controls.Add(Me.tobEditData)
        Me.pnlToolBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlToolBar.Location = New System.Drawing.Point(0, 0)
        Me.pnlToolBar.Name = "pnlToolBar"
        Me.pnlToolBar.Size = New System.Drawing.Size(680, 24)
        Me.pnlToolBar.TabIndex = 19
        '
        'tobEditData
        '
        Me.tobEditData.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
        Me.tobEditData.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.tolbEDITDExit, Me.tolbSP1, Me.tolbEDITDNew, Me.tolbEDITDFind, Me.tolbEDITDClone, Me.tolbSP2, Me.tolbEDITDSave, Me.tolbSP3, Me.tolbEDITDDelete})
        Me.tobEditData.ButtonSize = New System.Drawing.Size(16, 16)
        Me.tobEditData.DropDownArrows = True
        Me.tobEditData.ImageList = Me.imglstToolBar
        Me.tobEditData.Location = New System.Drawing.Point(0, 0)
        Me.tobEditData.Name = "tobEditData"
        Me.tobEditData.ShowToolTips = True
        Me.tobEditData.Size = New System.Drawing.Size(680, 28)
        Me.tobEditData.TabIndex = 18
        '
        'tolbEDITDExit
        '
        Me.tolbEDITDExit.ImageIndex = 0
        Me.tolbEDITDExit.ToolTipText = "Close Form"
        '
        'tolbSP1
        '
        Me.tolbSP1.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'tolbEDITDNew
        '
        Me.tolbEDITDNew.ImageIndex = 1
        Me.tolbEDITDNew.ToolTipText = "New"
        '
        'tolbEDITDFind
        '
        Me.tolbEDITDFind.ImageIndex = 4
        Me.tolbEDITDFind.ToolTipText = "Find"
        '
        'tolbEDITDClone
        '
        Me.tolbEDITDClone.ImageIndex = 5
        Me.tolbEDITDClone.ToolTipText = "Clone"
        '
        'tolbSP2
        '
        Me.tolbSP2.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'tolbEDITDSave
        '
        Me.tolbEDITDSave.ImageIndex = 2
        Me.tolbEDITDSave.ToolTipText = "Save Changes"
        '
        'tolbSP3
        '
        Me.tolbSP3.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'tolbEDITDDelete
        '
        Me.tolbEDITDDelete.ImageIndex = 3
        Me.tolbEDITDDelete.ToolTipText = "Delete"
        '
        'txtValidacion
        '
        Me.txtValidacion.BackColor = System.Drawing.SystemColors.Control
        Me.txtValidacion.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtValidacion.Location = New System.Drawing.Point(552, 25)
        Me.txtValidacion.Name = "txtValidacion"
        Me.txtValidacion.Size = New System.Drawing.Size(1, 14)
        Me.txtValidacion.TabIndex = 200
        Me.txtValidacion.Text = ""
        '
        'formEditDataFD
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
        Me.ClientSize = New System.Drawing.Size(680, 357)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.pnlToolBar)
        Me.Controls.Add(Me.txtValidacion)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "formEditDataFD"
        Me.Panel1.ResumeLayout(False)
        Me.pnlTitle.ResumeLayout(False)
        Me.pnlToolBar.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Protected WithEvents tobEditData As System.Windows.Forms.ToolBar
    Private WithEvents imglstToolBar As System.Windows.Forms.ImageList
    Protected WithEvents tolbEDITDClone As System.Windows.Forms.ToolBarButton
    Protected WithEvents tolbEDITDExit As System.Windows.Forms.ToolBarButton
    Protected WithEvents tolbSP1 As System.Windows.Forms.ToolBarButton
    Protected WithEvents tolbEDITDNew As System.Windows.Forms.ToolBarButton
    Protected WithEvents tolbEDITDFind As System.Windows.Forms.ToolBarButton
    Protected WithEvents tolbSP2 As System.Windows.Forms.ToolBarButton
    Protected WithEvents tolbEDITDSave As System.Windows.Forms.ToolBarButton
    Protected WithEvents tolbSP3 As System.Windows.Forms.ToolBarButton
    Protected WithEvents tolbEDITDDelete As System.Windows.Forms.ToolBarButton

End Class
End Namespace
