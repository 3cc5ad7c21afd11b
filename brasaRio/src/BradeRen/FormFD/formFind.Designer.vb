Namespace BradeRen.FormFD
Partial Class formFind
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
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

    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents pnlFill As System.Windows.Forms.Panel
    Friend WithEvents pnlBottom As System.Windows.Forms.Panel
    Friend WithEvents dgrdResult As brasaRio.BradeRen.FormFD.DataGridFindFD
    Friend WithEvents bttOk As System.Windows.Forms.Button
    Friend WithEvents bttCancel As System.Windows.Forms.Button
    Friend WithEvents txtFiltro As System.Windows.Forms.TextBox
    Friend WithEvents cmbColumnas As System.Windows.Forms.ComboBox
    Friend WithEvents chkDClick As System.Windows.Forms.CheckBox
    Friend WithEvents chkEnter As System.Windows.Forms.CheckBox
    Friend WithEvents lblPor As System.Windows.Forms.Label
    Friend WithEvents lblBuscar As System.Windows.Forms.Label

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(formFind))
        Me.pnlTop = New System.Windows.Forms.Panel
        Me.lblPor = New System.Windows.Forms.Label
        Me.lblBuscar = New System.Windows.Forms.Label
        Me.cmbColumnas = New System.Windows.Forms.ComboBox
        Me.chkDClick = New System.Windows.Forms.CheckBox
        Me.chkEnter = New System.Windows.Forms.CheckBox
        Me.txtFiltro = New System.Windows.Forms.TextBox
        Me.pnlFill = New System.Windows.Forms.Panel
        Me.dgrdResult = New brasaRio.BradeRen.FormFD.DataGridFindFD
        Me.pnlBottom = New System.Windows.Forms.Panel
        Me.bttCancel = New System.Windows.Forms.Button
        Me.bttOk = New System.Windows.Forms.Button
        Me.pnlTop.SuspendLayout()
        Me.pnlFill.SuspendLayout()
        CType(Me.dgrdResult, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlBottom.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlTop
        '
        Me.pnlTop.AccessibleDescription = resources.GetString("pnlTop.AccessibleDescription")
        Me.pnlTop.AccessibleName = resources.GetString("pnlTop.AccessibleName")
        Me.pnlTop.Anchor = CType(resources.GetObject("pnlTop.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.pnlTop.AutoScroll = CType(resources.GetObject("pnlTop.AutoScroll"), Boolean)
        Me.pnlTop.AutoScrollMargin = CType(resources.GetObject("pnlTop.AutoScrollMargin"), System.Drawing.Size)
        Me.pnlTop.AutoScrollMinSize = CType(resources.GetObject("pnlTop.AutoScrollMinSize"), System.Drawing.Size)
        Me.pnlTop.BackgroundImage = CType(resources.GetObject("pnlTop.BackgroundImage"), System.Drawing.Image)
        Me.pnlTop.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlTop.Controls.Add(Me.lblPor)
        Me.pnlTop.Controls.Add(Me.lblBuscar)
        Me.pnlTop.Controls.Add(Me.cmbColumnas)
        Me.pnlTop.Controls.Add(Me.chkDClick)
        Me.pnlTop.Controls.Add(Me.chkEnter)
        Me.pnlTop.Controls.Add(Me.txtFiltro)
        Me.pnlTop.Dock = CType(resources.GetObject("pnlTop.Dock"), System.Windows.Forms.DockStyle)
        Me.pnlTop.Enabled = CType(resources.GetObject("pnlTop.Enabled"), Boolean)
        Me.pnlTop.Font = CType(resources.GetObject("pnlTop.Font"), System.Drawing.Font)
        Me.pnlTop.ImeMode = CType(resources.GetObject("pnlTop.ImeMode"), System.Windows.Forms.ImeMode)
        Me.pnlTop.Location = CType(resources.GetObject("pnlTop.Location"), System.Drawing.Point)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.RightToLeft = CType(resources.GetObject("pnlTop.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.pnlTop.Size = CType(resources.GetObject("pnlTop.Size"), System.Drawing.Size)
        Me.pnlTop.TabIndex = CType(resources.GetObject("pnlTop.TabIndex"), Integer)
        Me.pnlTop.Text = resources.GetString("pnlTop.Text")
        Me.pnlTop.Visible = CType(resources.GetObject("pnlTop.Visible"), Boolean)
        '
        'lblPor
        '
        Me.lblPor.AccessibleDescription = resources.GetString("lblPor.AccessibleDescription")
        Me.lblPor.AccessibleName = resources.GetString("lblPor.AccessibleName")
        Me.lblPor.Anchor = CType(resources.GetObject("lblPor.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.lblPor.AutoSize = CType(resources.GetObject("lblPor.AutoSize"), Boolean)
        Me.lblPor.Dock = CType(resources.GetObject("lblPor.Dock"), System.Windows.Forms.DockStyle)
        Me.lblPor.Enabled = CType(resources.GetObject("lblPor.Enabled"), Boolean)
        Me.lblPor.Font = CType(resources.GetObject("lblPor.Font"), System.Drawing.Font)
        Me.lblPor.Image = CType(resources.GetObject("lblPor.Image"), System.Drawing.Image)
        Me.lblPor.ImageAlign = CType(resources.GetObject("lblPor.ImageAlign"), System.Drawing.ContentAlignment)
        Me.lblPor.ImageIndex = CType(resources.GetObject("lblPor.ImageIndex"), Integer)
        Me.lblPor.ImeMode = CType(resources.GetObject("lblPor.ImeMode"), System.Windows.Forms.ImeMode)
        Me.lblPor.Location = CType(resources.GetObject("lblPor.Location"), System.Drawing.Point)
        Me.lblPor.Name = "lblPor"
        Me.lblPor.RightToLeft = CType(resources.GetObject("lblPor.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.lblPor.Size = CType(resources.GetObject("lblPor.Size"), System.Drawing.Size)
        Me.lblPor.TabIndex = CType(resources.GetObject("lblPor.TabIndex"), Integer)
        Me.lblPor.Text = resources.GetString("lblPor.Text")
        Me.lblPor.TextAlign = CType(resources.GetObject("lblPor.TextAlign"), System.Drawing.ContentAlignment)
        Me.lblPor.Visible = CType(resources.GetObject("lblPor.Visible"), Boolean)
        '
        'lblBuscar
        '
        Me.lblBuscar.AccessibleDescription = resources.GetString("lblBuscar.AccessibleDescription")
        Me.lblBuscar.AccessibleName = resources.GetString("lblBuscar.AccessibleName")
        Me.lblBuscar.Anchor = CType(resources.GetObject("lblBuscar.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.lblBuscar.AutoSize = CType(resources.GetObject("lblBuscar.AutoSize"), Boolean)
        Me.lblBuscar.Dock = CType(resources.GetObject("lblBuscar.Dock"), System.Windows.Forms.DockStyle)
        Me.lblBuscar.Enabled = CType(resources.GetObject("lblBuscar.Enabled"), Boolean)
        Me.lblBuscar.Font = CType(resources.GetObject("lblBuscar.Font"), System.Drawing.Font)
        Me.lblBuscar.Image = CType(resources.GetObject("lblBuscar.Image"), System.Drawing.Image)
        Me.lblBuscar.ImageAlign = CType(resources.GetObject("lblBuscar.ImageAlign"), System.Drawing.ContentAlignment)
        Me.lblBuscar.ImageIndex = CType(resources.GetObject("lblBuscar.ImageIndex"), Integer)
        Me.lblBuscar.ImeMode = CType(resources.GetObject("lblBuscar.ImeMode"), System.Windows.Forms.ImeMode)
        Me.lblBuscar.Location = CType(resources.GetObject("lblBuscar.Location"), System.Drawing.Point)
        Me.lblBuscar.Name = "lblBuscar"
        Me.lblBuscar.RightToLeft = CType(resources.GetObject("lblBuscar.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.lblBuscar.Size = CType(resources.GetObject("lblBuscar.Size"), System.Drawing.Size)
        Me.lblBuscar.TabIndex = CType(resources.GetObject("lblBuscar.TabIndex"), Integer)
        Me.lblBuscar.Text = resources.GetString("lblBuscar.Text")
        Me.lblBuscar.TextAlign = CType(resources.GetObject("lblBuscar.TextAlign"), System.Drawing.ContentAlignment)
        Me.lblBuscar.Visible = CType(resources.GetObject("lblBuscar.Visible"), Boolean)
        '
        'cmbColumnas
        '
        Me.cmbColumnas.AccessibleDescription = resources.GetString("cmbColumnas.AccessibleDescription")
        Me.cmbColumnas.AccessibleName = resources.GetString("cmbColumnas.AccessibleName")
        Me.cmbColumnas.Anchor = CType(resources.GetObject("cmbColumnas.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.cmbColumnas.BackgroundImage = CType(resources.GetObject("cmbColumnas.BackgroundImage"), System.Drawing.Image)
        Me.cmbColumnas.Dock = CType(resources.GetObject("cmbColumnas.Dock"), System.Windows.Forms.DockStyle)
        Me.cmbColumnas.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbColumnas.Enabled = CType(resources.GetObject("cmbColumnas.Enabled"), Boolean)
        Me.cmbColumnas.Font = CType(resources.GetObject("cmbColumnas.Font"), System.Drawing.Font)
        Me.cmbColumnas.ImeMode = CType(resources.GetObject("cmbColumnas.ImeMode"), System.Windows.Forms.ImeMode)
        Me.cmbColumnas.IntegralHeight = CType(resources.GetObject("cmbColumnas.IntegralHeight"), Boolean)
        Me.cmbColumnas.ItemHeight = CType(resources.GetObject("cmbColumnas.ItemHeight"), Integer)
        Me.cmbColumnas.Location = CType(resources.GetObject("cmbColumnas.Location"), System.Drawing.Point)
        Me.cmbColumnas.MaxDropDownItems = CType(resources.GetObject("cmbColumnas.MaxDropDownItems"), Integer)
        Me.cmbColumnas.MaxLength = CType(resources.GetObject("cmbColumnas.MaxLength"), Integer)
        Me.cmbColumnas.Name = "cmbColumnas"
        Me.cmbColumnas.RightToLeft = CType(resources.GetObject("cmbColumnas.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.cmbColumnas.Size = CType(resources.GetObject("cmbColumnas.Size"), System.Drawing.Size)
        Me.cmbColumnas.TabIndex = CType(resources.GetObject("cmbColumnas.TabIndex"), Integer)
        Me.cmbColumnas.Text = resources.GetString("cmbColumnas.Text")
        Me.cmbColumnas.Visible = CType(resources.GetObject("cmbColumnas.Visible"), Boolean)
        '
        'chkDClick
        '
        Me.chkDClick.AccessibleDescription = resources.GetString("chkDClick.AccessibleDescription")
        Me.chkDClick.AccessibleName = resources.GetString("chkDClick.AccessibleName")
        Me.chkDClick.Anchor = CType(resources.GetObject("chkDClick.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.chkDClick.Appearance = CType(resources.GetObject("chkDClick.Appearance"), System.Windows.Forms.Appearance)
        Me.chkDClick.BackColor = System.Drawing.Color.Transparent
        Me.chkDClick.BackgroundImage = CType(resources.GetObject("chkDClick.BackgroundImage"), System.Drawing.Image)
        Me.chkDClick.CheckAlign = CType(resources.GetObject("chkDClick.CheckAlign"), System.Drawing.ContentAlignment)
        Me.chkDClick.Checked = True
        Me.chkDClick.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkDClick.Dock = CType(resources.GetObject("chkDClick.Dock"), System.Windows.Forms.DockStyle)
        Me.chkDClick.Enabled = CType(resources.GetObject("chkDClick.Enabled"), Boolean)
        Me.chkDClick.FlatStyle = CType(resources.GetObject("chkDClick.FlatStyle"), System.Windows.Forms.FlatStyle)
        Me.chkDClick.Font = CType(resources.GetObject("chkDClick.Font"), System.Drawing.Font)
        Me.chkDClick.Image = CType(resources.GetObject("chkDClick.Image"), System.Drawing.Image)
        Me.chkDClick.ImageAlign = CType(resources.GetObject("chkDClick.ImageAlign"), System.Drawing.ContentAlignment)
        Me.chkDClick.ImageIndex = CType(resources.GetObject("chkDClick.ImageIndex"), Integer)
        Me.chkDClick.ImeMode = CType(resources.GetObject("chkDClick.ImeMode"), System.Windows.Forms.ImeMode)
        Me.chkDClick.Location = CType(resources.GetObject("chkDClick.Location"), System.Drawing.Point)
        Me.chkDClick.Name = "chkDClick"
        Me.chkDClick.RightToLeft = CType(resources.GetObject("chkDClick.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.chkDClick.Size = CType(resources.GetObject("chkDClick.Size"), System.Drawing.Size)
        Me.chkDClick.TabIndex = CType(resources.GetObject("chkDClick.TabIndex"), Integer)
        Me.chkDClick.Text = resources.GetString("chkDClick.Text")
        Me.chkDClick.TextAlign = CType(resources.GetObject("chkDClick.TextAlign"), System.Drawing.ContentAlignment)
        Me.chkDClick.Visible = CType(resources.GetObject("chkDClick.Visible"), Boolean)
        '
        'chkEnter
        '
        Me.chkEnter.AccessibleDescription = resources.GetString("chkEnter.AccessibleDescription")
        Me.chkEnter.AccessibleName = resources.GetString("chkEnter.AccessibleName")
        Me.chkEnter.Anchor = CType(resources.GetObject("chkEnter.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.chkEnter.Appearance = CType(resources.GetObject("chkEnter.Appearance"), System.Windows.Forms.Appearance)
        Me.chkEnter.BackColor = System.Drawing.Color.Transparent
        Me.chkEnter.BackgroundImage = CType(resources.GetObject("chkEnter.BackgroundImage"), System.Drawing.Image)
        Me.chkEnter.CheckAlign = CType(resources.GetObject("chkEnter.CheckAlign"), System.Drawing.ContentAlignment)
        Me.chkEnter.Dock = CType(resources.GetObject("chkEnter.Dock"), System.Windows.Forms.DockStyle)
        Me.chkEnter.Enabled = CType(resources.GetObject("chkEnter.Enabled"), Boolean)
        Me.chkEnter.FlatStyle = CType(resources.GetObject("chkEnter.FlatStyle"), System.Windows.Forms.FlatStyle)
        Me.chkEnter.Font = CType(resources.GetObject("chkEnter.Font"), System.Drawing.Font)
        Me.chkEnter.Image = CType(resources.GetObject("chkEnter.Image"), System.Drawing.Image)
        Me.chkEnter.ImageAlign = CType(resources.GetObject("chkEnter.ImageAlign"), System.Drawing.ContentAlignment)
        Me.chkEnter.ImageIndex = CType(resources.GetObject("chkEnter.ImageIndex"), Integer)
        Me.chkEnter.ImeMode = CType(resources.GetObject("chkEnter.ImeMode"), System.Windows.Forms.ImeMode)
        Me.chkEnter.Location = CType(resources.GetObject("chkEnter.Location"), System.Drawing.Point)
        Me.chkEnter.Name = "chkEnter"
        Me.chkEnter.RightToLeft = CType(resources.GetObject("chkEnter.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.chkEnter.Size = CType(resources.GetObject("chkEnter.Size"), System.Drawing.Size)
        Me.chkEnter.TabIndex = CType(resources.GetObject("chkEnter.TabIndex"), Integer)
        Me.chkEnter.Text = resources.GetString("chkEnter.Text")
        Me.chkEnter.TextAlign = CType(resources.GetObject("chkEnter.TextAlign"), System.Drawing.ContentAlignment)
        Me.chkEnter.Visible = CType(resources.GetObject("chkEnter.Visible"), Boolean)
        '
        'txtFiltro
        '
        Me.txtFiltro.AccessibleDescription = resources.GetString("txtFiltro.AccessibleDescription")
        Me.txtFiltro.AccessibleName = resources.GetString("txtFiltro.AccessibleName")
        Me.txtFiltro.Anchor = CType(resources.GetObject("txtFiltro.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.txtFiltro.AutoSize = CType(resources.GetObject("txtFiltro.AutoSize"), Boolean)
        Me.txtFiltro.BackgroundImage = CType(resources.GetObject("txtFiltro.BackgroundImage"), System.Drawing.Image)
        Me.txtFiltro.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtFiltro.Dock = CType(resources.GetObject("txtFiltro.Dock"), System.Windows.Forms.DockStyle)
        Me.txtFiltro.Enabled = CType(resources.GetObject("txtFiltro.Enabled"), Boolean)
        Me.txtFiltro.Font = CType(resources.GetObject("txtFiltro.Font"), System.Drawing.Font)
        Me.txtFiltro.ImeMode = CType(resources.GetObject("txtFiltro.ImeMode"), System.Windows.Forms.ImeMode)
        Me.txtFiltro.Location = CType(resources.GetObject("txtFiltro.Location"), System.Drawing.Point)
        Me.txtFiltro.MaxLength = CType(resources.GetObject("txtFiltro.MaxLength"), Integer)
        Me.txtFiltro.Multiline = CType(resources.GetObject("txtFiltro.Multiline"), Boolean)
        Me.txtFiltro.Name = "txtFiltro"
        Me.txtFiltro.PasswordChar = CType(resources.GetObject("txtFiltro.PasswordChar"), Char)
        Me.txtFiltro.RightToLeft = CType(resources.GetObject("txtFiltro.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.txtFiltro.ScrollBars = CType(resources.GetObject("txtFiltro.ScrollBars"), System.Windows.Forms.ScrollBars)
        Me.txtFiltro.Size = CType(resources.GetObject("txtFiltro.Size"), System.Drawing.Size)
        Me.txtFiltro.TabIndex = CType(resources.GetObject("txtFiltro.TabIndex"), Integer)
        Me.txtFiltro.Text = resources.GetString("txtFiltro.Text")
        Me.txtFiltro.TextAlign = CType(resources.GetObject("txtFiltro.TextAlign"), System.Windows.Forms.HorizontalAlignment)
        Me.txtFiltro.Visible = CType(resources.GetObject("txtFiltro.Visible"), Boolean)
        Me.txtFiltro.WordWrap = CType(resources.GetObject("txtFiltro.WordWrap"), Boolean)
        '
        'pnlFill
        '
        Me.pnlFill.AccessibleDescription = resources.GetString("pnlFill.AccessibleDescription")
        Me.pnlFill.AccessibleName = resources.GetString("pnlFill.AccessibleName")
        Me.pnlFill.Anchor = CType(resources.GetObject("pnlFill.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.pnlFill.AutoScroll = CType(resources.GetObject("pnlFill.AutoScroll"), Boolean)
        Me.pnlFill.AutoScrollMargin = CType(resources.GetObject("pnlFill.AutoScrollMargin"), System.Drawing.Size)
        Me.pnlFill.AutoScrollMinSize = CType(resources.GetObject("pnlFill.AutoScrollMinSize"), System.Drawing.Size)
        Me.pnlFill.BackgroundImage = CType(resources.GetObject("pnlFill.BackgroundImage"), System.Drawing.Image)
        Me.pnlFill.Controls.Add(Me.dgrdResult)
        Me.pnlFill.Dock = CType(resources.GetObject("pnlFill.Dock"), System.Windows.Forms.DockStyle)
        Me.pnlFill.Enabled = CType(resources.GetObject("pnlFill.Enabled"), Boolean)
        Me.pnlFill.Font = CType(resources.GetObject("pnlFill.Font"), System.Drawing.Font)
        Me.pnlFill.ImeMode = CType(resources.GetObject("pnlFill.ImeMode"), System.Windows.Forms.ImeMode)
        Me.pnlFill.Location = CType(resources.GetObject("pnlFill.Location"), System.Drawing.Point)
        Me.pnlFill.Name = "pnlFill"
        Me.pnlFill.RightToLeft = CType(resources.GetObject("pnlFill.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.pnlFill.Size = CType(resources.GetObject("pnlFill.Size"), System.Drawing.Size)
        Me.pnlFill.TabIndex = CType(resources.GetObject("pnlFill.TabIndex"), Integer)
        Me.pnlFill.Text = resources.GetString("pnlFill.Text")
        Me.pnlFill.Visible = CType(resources.GetObject("pnlFill.Visible"), Boolean)
        '
        'dgrdResult
        '
        Me.dgrdResult.AccessibleDescription = resources.GetString("dgrdResult.AccessibleDescription")
        Me.dgrdResult.AccessibleName = resources.GetString("dgrdResult.AccessibleName")
        Me.dgrdResult.AlternatingBackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(216, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.dgrdResult.Anchor = CType(resources.GetObject("dgrdResult.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.dgrdResult.BackColor = System.Drawing.Color.Silver
        Me.dgrdResult.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(216, Byte), Integer), CType(CType(223, Byte), Integer))
        Me.dgrdResult.BackgroundImage = CType(resources.GetObject("dgrdResult.BackgroundImage"), System.Drawing.Image)
        Me.dgrdResult.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.dgrdResult.CaptionBackColor = System.Drawing.Color.White
        Me.dgrdResult.CaptionFont = CType(resources.GetObject("dgrdResult.CaptionFont"), System.Drawing.Font)
        Me.dgrdResult.CaptionForeColor = System.Drawing.Color.Navy
        Me.dgrdResult.CaptionText = resources.GetString("dgrdResult.CaptionText")
        Me.dgrdResult.CaptionVisible = False
        Me.dgrdResult.DataMember = ""
        Me.dgrdResult.DataSource = Nothing
        Me.dgrdResult.Dock = CType(resources.GetObject("dgrdResult.Dock"), System.Windows.Forms.DockStyle)
        Me.dgrdResult.Enabled = CType(resources.GetObject("dgrdResult.Enabled"), Boolean)
        Me.dgrdResult.FlatMode = True
        Me.dgrdResult.Font = CType(resources.GetObject("dgrdResult.Font"), System.Drawing.Font)
        Me.dgrdResult.ForeColor = System.Drawing.Color.Black
        Me.dgrdResult.GridLineColor = System.Drawing.Color.Gainsboro
        Me.dgrdResult.HeaderBackColor = System.Drawing.Color.DarkGray
        Me.dgrdResult.HeaderForeColor = System.Drawing.Color.Black
        Me.dgrdResult.ImeMode = CType(resources.GetObject("dgrdResult.ImeMode"), System.Windows.Forms.ImeMode)
        Me.dgrdResult.LinkColor = System.Drawing.Color.Navy
        Me.dgrdResult.Location = CType(resources.GetObject("dgrdResult.Location"), System.Drawing.Point)
        Me.dgrdResult.Name = "dgrdResult"
        Me.dgrdResult.ParentRowsBackColor = System.Drawing.Color.White
        Me.dgrdResult.ParentRowsForeColor = System.Drawing.Color.Black
        Me.dgrdResult.RightToLeft = CType(resources.GetObject("dgrdResult.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.dgrdResult.SelectionBackColor = System.Drawing.Color.Navy
        Me.dgrdResult.SelectionForeColor = System.Drawing.Color.White
        Me.dgrdResult.Size = CType(resources.GetObject("dgrdResult.Size"), System.Drawing.Size)
        Me.dgrdResult.TabIndex = CType(resources.GetObject("dgrdResult.TabIndex"), Integer)
        Me.dgrdResult.Visible = CType(resources.GetObject("dgrdResult.Visible"), Boolean)
        '
        'pnlBottom
        '
        Me.pnlBottom.AccessibleDescription = resources.GetString("pnlBottom.AccessibleDescription")
        Me.pnlBottom.AccessibleName = resources.GetString("pnlBottom.AccessibleName")
        Me.pnlBottom.Anchor = CType(resources.GetObject("pnlBottom.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.pnlBottom.AutoScroll = CType(resources.GetObject("pnlBottom.AutoScroll"), Boolean)
        Me.pnlBottom.AutoScrollMargin = CType(resources.GetObject("pnlBottom.AutoScrollMargin"), System.Drawing.Size)
        Me.pnlBottom.AutoScrollMinSize = CType(resources.GetObject("pnlBottom.AutoScrollMinSize"), System.Drawing.Size)
        Me.pnlBottom.BackgroundImage = CType(resources.GetObject("pnlBottom.BackgroundImage"), System.Drawing.Image)
        Me.pnlBottom.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlBottom.Controls.Add(Me.bttCancel)
        Me.pnlBottom.Controls.Add(Me.bttOk)
        Me.pnlBottom.Dock = CType(resources.GetObject("pnlBottom.Dock"), System.Windows.Forms.DockStyle)
        Me.pnlBottom.Enabled = CType(resources.GetObject("pnlBottom.Enabled"), Boolean)
        Me.pnlBottom.Font = CType(resources.GetObject("pnlBottom.Font"), System.Drawing.Font)
        Me.pnlBottom.ImeMode = CType(resources.GetObject("pnlBottom.ImeMode"), System.Windows.Forms.ImeMode)
        Me.pnlBottom.Location = CType(resources.GetObject("pnlBottom.Location"), System.Drawing.Point)
        Me.pnlBottom.Name = "pnlBottom"
        Me.pnlBottom.RightToLeft = CType(resources.GetObject("pnlBottom.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.pnlBottom.Size = CType(resources.GetObject("pnlBottom.Size"), System.Drawing.Size)
        Me.pnlBottom.TabIndex = CType(resources.GetObject("pnlBottom.TabIndex"), Integer)
        Me.pnlBottom.Text = resources.GetString("pnlBottom.Text")
        Me.pnlBottom.Visible = CType(resources.GetObject("pnlBottom.Visible"), Boolean)
        '
        'bttCancel
        '
        Me.bttCancel.AccessibleDescription = resources.GetString("bttCancel.AccessibleDescription")
        Me.bttCancel.AccessibleName = resources.GetString("bttCancel.AccessibleName")
        Me.bttCancel.Anchor = CType(resources.GetObject("bttCancel.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.bttCancel.BackgroundImage = CType(resources.GetObject("bttCancel.BackgroundImage"), System.Drawing.Image)
        Me.bttCancel.Dock = CType(resources.GetObject("bttCancel.Dock"), System.Windows.Forms.DockStyle)
        Me.bttCancel.Enabled = CType(resources.GetObject("bttCancel.Enabled"), Boolean)
        Me.bttCancel.FlatStyle = CType(resources.GetObject("bttCancel.FlatStyle"), System.Windows.Forms.FlatStyle)
        Me.bttCancel.Font = CType(resources.GetObject("bttCancel.Font"), System.Drawing.Font)
        Me.bttCancel.Image = CType(resources.GetObject("bttCancel.Image"), System.Drawing.Image)
        Me.bttCancel.ImageAlign = CType(resources.GetObject("bttCancel.ImageAlign"), System.Drawing.ContentAlignment)
        Me.bttCancel.ImageIndex = CType(resources.GetObject("bttCancel.ImageIndex"), Integer)
        Me.bttCancel.ImeMode = CType(resources.GetObject("bttCancel.ImeMode"), System.Windows.Forms.ImeMode)
        Me.bttCancel.Location = CType(resources.GetObject("bttCancel.Location"), System.Drawing.Point)
        Me.bttCancel.Name = "bttCancel"
        Me.bttCancel.RightToLeft = CType(resources.GetObject("bttCancel.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.bttCancel.Size = CType(resources.GetObject("bttCancel.Size"), System.Drawing.Size)
        Me.bttCancel.TabIndex = CType(resources.GetObject("bttCancel.TabIndex"), Integer)
        Me.bttCancel.Text = resources.GetString("bttCancel.Text")
        Me.bttCancel.TextAlign = CType(resources.GetObject("bttCancel.TextAlign"), System.Drawing.ContentAlignment)
        Me.bttCancel.Visible = CType(resources.GetObject("bttCancel.Visible"), Boolean)
        '
        'bttOk
        '
        Me.bttOk.AccessibleDescription = resources.GetString("bttOk.AccessibleDescription")
        Me.bttOk.AccessibleName = resources.GetString("bttOk.AccessibleName")
        Me.bttOk.Anchor = CType(resources.GetObject("bttOk.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.bttOk.BackgroundImage = CType(resources.GetObject("bttOk.BackgroundImage"), System.Drawing.Image)
        Me.bttOk.Dock = CType(resources.GetObject("bttOk.Dock"), System.Windows.Forms.DockStyle)
        Me.bttOk.Enabled = CType(resources.GetObject("bttOk.Enabled"), Boolean)
        Me.bttOk.FlatStyle = CType(resources.GetObject("bttOk.FlatStyle"), System.Windows.Forms.FlatStyle)
        Me.bttOk.Font = CType(resources.GetObject("bttOk.Font"), System.Drawing.Font)
        Me.bttOk.Image = CType(resources.GetObject("bttOk.Image"), System.Drawing.Image)
        Me.bttOk.ImageAlign = CType(resources.GetObject("bttOk.ImageAlign"), System.Drawing.ContentAlignment)
        Me.bttOk.ImageIndex = CType(resources.GetObject("bttOk.ImageIndex"), Integer)
        Me.bttOk.ImeMode = CType(resources.GetObject("bttOk.ImeMode"), System.Windows.Forms.ImeMode)
        Me.bttOk.Location = CType(resources.GetObject("bttOk.Location"), System.Drawing.Point)
        Me.bttOk.Name = "bttOk"
        Me.bttOk.RightToLeft = CType(resources.GetObject("bttOk.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.bttOk.Size = CType(resources.GetObject("bttOk.Size"), System.Drawing.Size)
        Me.bttOk.TabIndex = CType(resources.GetObject("bttOk.TabIndex"), Integer)
        Me.bttOk.Text = resources.GetString("bttOk.Text")
        Me.bttOk.TextAlign = CType(resources.GetObject("bttOk.TextAlign"), System.Drawing.ContentAlignment)
        Me.bttOk.Visible = CType(resources.GetObject("bttOk.Visible"), Boolean)
        '
        'formFind
        '
        Me.AccessibleDescription = resources.GetString("$this.AccessibleDescription")
        Me.AccessibleName = resources.GetString("$this.AccessibleName")
        Me.AutoScaleBaseSize = CType(resources.GetObject("$this.AutoScaleBaseSize"), System.Drawing.Size)
        Me.AutoScroll = CType(resources.GetObject("$this.AutoScroll"), Boolean)
        Me.AutoScrollMargin = CType(resources.GetObject("$this.AutoScrollMargin"), System.Drawing.Size)
        Me.AutoScrollMinSize = CType(resources.GetObject("$this.AutoScrollMinSize"), System.Drawing.Size)
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.ClientSize = CType(resources.GetObject("$this.ClientSize"), System.Drawing.Size)
        Me.Controls.Add(Me.pnlFill)
        Me.Controls.Add(Me.pnlBottom)
        Me.Controls.Add(Me.pnlTop)
        Me.Enabled = CType(resources.GetObject("$this.Enabled"), Boolean)
        Me.Font = CType(resources.GetObject("$this.Font"), System.Drawing.Font)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.ImeMode = CType(resources.GetObject("$this.ImeMode"), System.Windows.Forms.ImeMode)
        Me.Location = CType(resources.GetObject("$this.Location"), System.Drawing.Point)
        Me.MaximumSize = CType(resources.GetObject("$this.MaximumSize"), System.Drawing.Size)
        Me.MinimumSize = CType(resources.GetObject("$this.MinimumSize"), System.Drawing.Size)
        Me.Name = "formFind"
        Me.RightToLeft = CType(resources.GetObject("$this.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.StartPosition = CType(resources.GetObject("$this.StartPosition"), System.Windows.Forms.FormStartPosition)
        Me.Text = resources.GetString("$this.Text")
        Me.pnlTop.ResumeLayout(False)
        Me.pnlFill.ResumeLayout(False)
        CType(Me.dgrdResult, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlBottom.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
