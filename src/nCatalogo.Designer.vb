<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class nCatalogo
    Inherits System.Windows.Forms.Form

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(nCatalogo))
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripComboBoxGrupo = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.Busca = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripLabel3 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripLabel4 = New System.Windows.Forms.ToolStripLabel()
        Me.FotoProduto = New System.Windows.Forms.PictureBox()
        Me.TableLayoutPanel4 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel5 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel6 = New System.Windows.Forms.TableLayoutPanel()
        Me.CodigoProduto = New System.Windows.Forms.Label()
        Me.QtdeProduto = New System.Windows.Forms.NumericUpDown()
        Me.BotaoProduto = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.DescricaoProduto = New System.Windows.Forms.Label()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar()
        Me.infoStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripDropDownButton1 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.X400ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.X300ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.X250ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.X200ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.X150ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel7 = New System.Windows.Forms.TableLayoutPanel()
        Me.ObsProduto = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.insta = New System.Windows.Forms.LinkLabel()
        Me.face = New System.Windows.Forms.LinkLabel()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.site = New System.Windows.Forms.LinkLabel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ImageListView1 = New Manina.Windows.Forms.ImageListView()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.btnApagarPedido = New System.Windows.Forms.Button()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.btCestinha = New System.Windows.Forms.Label()
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel5 = New System.Windows.Forms.ToolStripLabel()
        Me.cliNome = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripLabel6 = New System.Windows.Forms.ToolStripLabel()
        Me.cliEmail = New System.Windows.Forms.ToolStripTextBox()
        Me.btnEmail = New System.Windows.Forms.ToolStripButton()
        Me.bWorker = New System.ComponentModel.BackgroundWorker()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.FotoProduto, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel4.SuspendLayout()
        Me.TableLayoutPanel5.SuspendLayout()
        Me.TableLayoutPanel6.SuspendLayout()
        CType(Me.QtdeProduto, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusStrip1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        Me.TableLayoutPanel7.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.ToolStrip2.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 23)
        '
        'ToolStripComboBoxGrupo
        '
        Me.ToolStripComboBoxGrupo.AutoSize = False
        Me.ToolStripComboBoxGrupo.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ToolStripComboBoxGrupo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ToolStripComboBoxGrupo.Name = "ToolStripComboBoxGrupo"
        Me.ToolStripComboBoxGrupo.Size = New System.Drawing.Size(200, 23)
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel1, Me.Busca, Me.ToolStripLabel3, Me.ToolStripLabel2, Me.ToolStripSeparator1, Me.ToolStripLabel4, Me.ToolStripComboBoxGrupo})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 30)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(851, 23)
        Me.ToolStrip1.TabIndex = 7
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Image = CType(resources.GetObject("ToolStripLabel1.Image"), System.Drawing.Image)
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(57, 20)
        Me.ToolStripLabel1.Text = "Busca:"
        '
        'Busca
        '
        Me.Busca.AutoSize = False
        Me.Busca.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Busca.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Busca.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.Busca.Name = "Busca"
        Me.Busca.Size = New System.Drawing.Size(270, 16)
        '
        'ToolStripLabel3
        '
        Me.ToolStripLabel3.ForeColor = System.Drawing.Color.Blue
        Me.ToolStripLabel3.Name = "ToolStripLabel3"
        Me.ToolStripLabel3.Size = New System.Drawing.Size(91, 20)
        Me.ToolStripLabel3.Text = "<F3> - Próximo"
        '
        'ToolStripLabel2
        '
        Me.ToolStripLabel2.ForeColor = System.Drawing.Color.Blue
        Me.ToolStripLabel2.Name = "ToolStripLabel2"
        Me.ToolStripLabel2.Size = New System.Drawing.Size(89, 20)
        Me.ToolStripLabel2.Text = "<F4> - Anterior"
        '
        'ToolStripLabel4
        '
        Me.ToolStripLabel4.Image = CType(resources.GetObject("ToolStripLabel4.Image"), System.Drawing.Image)
        Me.ToolStripLabel4.Name = "ToolStripLabel4"
        Me.ToolStripLabel4.Size = New System.Drawing.Size(59, 20)
        Me.ToolStripLabel4.Text = "Grupo:"
        '
        'FotoProduto
        '
        Me.FotoProduto.BackColor = System.Drawing.Color.White
        Me.FotoProduto.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.FotoProduto.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FotoProduto.Location = New System.Drawing.Point(3, 3)
        Me.FotoProduto.Name = "FotoProduto"
        Me.FotoProduto.Size = New System.Drawing.Size(362, 303)
        Me.FotoProduto.TabIndex = 0
        Me.FotoProduto.TabStop = False
        '
        'TableLayoutPanel4
        '
        Me.TableLayoutPanel4.ColumnCount = 1
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel4.Controls.Add(Me.FotoProduto, 0, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.TableLayoutPanel5, 0, 1)
        Me.TableLayoutPanel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel4.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanel4.Name = "TableLayoutPanel4"
        Me.TableLayoutPanel4.RowCount = 2
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 309.0!))
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 14.0!))
        Me.TableLayoutPanel4.Size = New System.Drawing.Size(368, 421)
        Me.TableLayoutPanel4.TabIndex = 1
        '
        'TableLayoutPanel5
        '
        Me.TableLayoutPanel5.ColumnCount = 1
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel5.Controls.Add(Me.TableLayoutPanel6, 0, 1)
        Me.TableLayoutPanel5.Controls.Add(Me.DescricaoProduto, 0, 0)
        Me.TableLayoutPanel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel5.Location = New System.Drawing.Point(3, 312)
        Me.TableLayoutPanel5.Name = "TableLayoutPanel5"
        Me.TableLayoutPanel5.RowCount = 2
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 78.0!))
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 91.0!))
        Me.TableLayoutPanel5.Size = New System.Drawing.Size(362, 106)
        Me.TableLayoutPanel5.TabIndex = 1
        '
        'TableLayoutPanel6
        '
        Me.TableLayoutPanel6.ColumnCount = 4
        Me.TableLayoutPanel6.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 68.21705!))
        Me.TableLayoutPanel6.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 31.78295!))
        Me.TableLayoutPanel6.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 63.0!))
        Me.TableLayoutPanel6.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 183.0!))
        Me.TableLayoutPanel6.Controls.Add(Me.CodigoProduto, 0, 0)
        Me.TableLayoutPanel6.Controls.Add(Me.QtdeProduto, 2, 0)
        Me.TableLayoutPanel6.Controls.Add(Me.BotaoProduto, 3, 0)
        Me.TableLayoutPanel6.Controls.Add(Me.Label4, 1, 0)
        Me.TableLayoutPanel6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel6.ForeColor = System.Drawing.Color.Blue
        Me.TableLayoutPanel6.Location = New System.Drawing.Point(3, 81)
        Me.TableLayoutPanel6.Name = "TableLayoutPanel6"
        Me.TableLayoutPanel6.RowCount = 1
        Me.TableLayoutPanel6.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 85.0!))
        Me.TableLayoutPanel6.Size = New System.Drawing.Size(356, 85)
        Me.TableLayoutPanel6.TabIndex = 0
        '
        'CodigoProduto
        '
        Me.CodigoProduto.BackColor = System.Drawing.Color.White
        Me.CodigoProduto.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.CodigoProduto.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CodigoProduto.Location = New System.Drawing.Point(3, 0)
        Me.CodigoProduto.Name = "CodigoProduto"
        Me.CodigoProduto.Size = New System.Drawing.Size(69, 23)
        Me.CodigoProduto.TabIndex = 0
        Me.CodigoProduto.Text = "000000"
        Me.CodigoProduto.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'QtdeProduto
        '
        Me.QtdeProduto.Dock = System.Windows.Forms.DockStyle.Fill
        Me.QtdeProduto.Location = New System.Drawing.Point(112, 3)
        Me.QtdeProduto.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.QtdeProduto.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.QtdeProduto.Name = "QtdeProduto"
        Me.QtdeProduto.Size = New System.Drawing.Size(57, 20)
        Me.QtdeProduto.TabIndex = 2
        Me.QtdeProduto.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'BotaoProduto
        '
        Me.BotaoProduto.BackColor = System.Drawing.Color.Lime
        Me.BotaoProduto.FlatAppearance.BorderColor = System.Drawing.Color.Lime
        Me.BotaoProduto.FlatAppearance.BorderSize = 0
        Me.BotaoProduto.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Yellow
        Me.BotaoProduto.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.BotaoProduto.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BotaoProduto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BotaoProduto.Location = New System.Drawing.Point(175, 3)
        Me.BotaoProduto.Name = "BotaoProduto"
        Me.BotaoProduto.Size = New System.Drawing.Size(124, 20)
        Me.BotaoProduto.TabIndex = 3
        Me.BotaoProduto.Text = "100/100"
        Me.BotaoProduto.UseVisualStyleBackColor = False
        Me.BotaoProduto.Visible = False
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(78, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(28, 25)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "Qtde:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'DescricaoProduto
        '
        Me.DescricaoProduto.BackColor = System.Drawing.Color.White
        Me.DescricaoProduto.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DescricaoProduto.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DescricaoProduto.Location = New System.Drawing.Point(3, 0)
        Me.DescricaoProduto.Name = "DescricaoProduto"
        Me.DescricaoProduto.Size = New System.Drawing.Size(356, 78)
        Me.DescricaoProduto.TabIndex = 1
        Me.DescricaoProduto.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripProgressBar1, Me.infoStatus, Me.ToolStripDropDownButton1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 727)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(1231, 22)
        Me.StatusStrip1.TabIndex = 8
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripProgressBar1
        '
        Me.ToolStripProgressBar1.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripProgressBar1.AutoSize = False
        Me.ToolStripProgressBar1.Name = "ToolStripProgressBar1"
        Me.ToolStripProgressBar1.Size = New System.Drawing.Size(100, 16)
        '
        'infoStatus
        '
        Me.infoStatus.AutoSize = False
        Me.infoStatus.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.infoStatus.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.infoStatus.ForeColor = System.Drawing.Color.Black
        Me.infoStatus.Name = "infoStatus"
        Me.infoStatus.Size = New System.Drawing.Size(680, 17)
        Me.infoStatus.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ToolStripDropDownButton1
        '
        Me.ToolStripDropDownButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripDropDownButton1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.X400ToolStripMenuItem, Me.X300ToolStripMenuItem, Me.X250ToolStripMenuItem, Me.X200ToolStripMenuItem, Me.X150ToolStripMenuItem})
        Me.ToolStripDropDownButton1.Image = CType(resources.GetObject("ToolStripDropDownButton1.Image"), System.Drawing.Image)
        Me.ToolStripDropDownButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripDropDownButton1.Name = "ToolStripDropDownButton1"
        Me.ToolStripDropDownButton1.Size = New System.Drawing.Size(29, 20)
        Me.ToolStripDropDownButton1.Text = "ToolStripDropDownButton1"
        '
        'X400ToolStripMenuItem
        '
        Me.X400ToolStripMenuItem.Name = "X400ToolStripMenuItem"
        Me.X400ToolStripMenuItem.Size = New System.Drawing.Size(116, 22)
        Me.X400ToolStripMenuItem.Text = "400x400"
        '
        'X300ToolStripMenuItem
        '
        Me.X300ToolStripMenuItem.Name = "X300ToolStripMenuItem"
        Me.X300ToolStripMenuItem.Size = New System.Drawing.Size(116, 22)
        Me.X300ToolStripMenuItem.Text = "300x300"
        '
        'X250ToolStripMenuItem
        '
        Me.X250ToolStripMenuItem.Name = "X250ToolStripMenuItem"
        Me.X250ToolStripMenuItem.Size = New System.Drawing.Size(116, 22)
        Me.X250ToolStripMenuItem.Text = "250x250"
        '
        'X200ToolStripMenuItem
        '
        Me.X200ToolStripMenuItem.Name = "X200ToolStripMenuItem"
        Me.X200ToolStripMenuItem.Size = New System.Drawing.Size(116, 22)
        Me.X200ToolStripMenuItem.Text = "200x200"
        '
        'X150ToolStripMenuItem
        '
        Me.X150ToolStripMenuItem.Name = "X150ToolStripMenuItem"
        Me.X150ToolStripMenuItem.Size = New System.Drawing.Size(116, 22)
        Me.X150ToolStripMenuItem.Text = "150x150"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 380.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel2, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel2, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.ToolStrip1, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.ImageListView1, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel4, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.ToolStrip2, 0, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 3
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 23.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(1231, 749)
        Me.TableLayoutPanel1.TabIndex = 9
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 1
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.TableLayoutPanel3, 0, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.TableLayoutPanel4, 0, 0)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(854, 56)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 2
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 427.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(374, 690)
        Me.TableLayoutPanel2.TabIndex = 14
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.Outset
        Me.TableLayoutPanel3.ColumnCount = 1
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.Controls.Add(Me.TableLayoutPanel7, 0, 0)
        Me.TableLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(3, 430)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 1
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 306.0!))
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(368, 257)
        Me.TableLayoutPanel3.TabIndex = 0
        '
        'TableLayoutPanel7
        '
        Me.TableLayoutPanel7.ColumnCount = 1
        Me.TableLayoutPanel7.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel7.Controls.Add(Me.ObsProduto, 0, 0)
        Me.TableLayoutPanel7.Controls.Add(Me.Panel1, 0, 1)
        Me.TableLayoutPanel7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel7.Location = New System.Drawing.Point(5, 5)
        Me.TableLayoutPanel7.Name = "TableLayoutPanel7"
        Me.TableLayoutPanel7.RowCount = 2
        Me.TableLayoutPanel7.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 35.66434!))
        Me.TableLayoutPanel7.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 64.33566!))
        Me.TableLayoutPanel7.Size = New System.Drawing.Size(358, 300)
        Me.TableLayoutPanel7.TabIndex = 0
        '
        'ObsProduto
        '
        Me.ObsProduto.BackColor = System.Drawing.Color.White
        Me.ObsProduto.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ObsProduto.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ObsProduto.Location = New System.Drawing.Point(3, 0)
        Me.ObsProduto.Name = "ObsProduto"
        Me.ObsProduto.Size = New System.Drawing.Size(352, 106)
        Me.ObsProduto.TabIndex = 0
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Controls.Add(Me.insta)
        Me.Panel1.Controls.Add(Me.face)
        Me.Panel1.Controls.Add(Me.Label7)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.site)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(3, 109)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(352, 188)
        Me.Panel1.TabIndex = 1
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(6, 4)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(57, 23)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 8
        Me.PictureBox1.TabStop = False
        '
        'insta
        '
        Me.insta.AutoSize = True
        Me.insta.Image = CType(resources.GetObject("insta.Image"), System.Drawing.Image)
        Me.insta.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.insta.Location = New System.Drawing.Point(3, 56)
        Me.insta.Name = "insta"
        Me.insta.Padding = New System.Windows.Forms.Padding(20, 0, 0, 0)
        Me.insta.Size = New System.Drawing.Size(212, 13)
        Me.insta.TabIndex = 7
        Me.insta.TabStop = True
        Me.insta.Text = "https://www.instagram.com/examplestore/"
        '
        'face
        '
        Me.face.AutoSize = True
        Me.face.Image = CType(resources.GetObject("face.Image"), System.Drawing.Image)
        Me.face.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.face.Location = New System.Drawing.Point(3, 43)
        Me.face.Name = "face"
        Me.face.Padding = New System.Windows.Forms.Padding(20, 0, 0, 0)
        Me.face.Size = New System.Drawing.Size(253, 13)
        Me.face.TabIndex = 6
        Me.face.TabStop = True
        Me.face.Text = "http://www.facebook.com/examplestore"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!)
        Me.Label7.Location = New System.Drawing.Point(256, 38)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(93, 12)
        Me.Label7.TabIndex = 5
        Me.Label7.Text = "<Esc> - Fecha a Lupa"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!)
        Me.Label6.Location = New System.Drawing.Point(256, 26)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(63, 12)
        Me.Label6.TabIndex = 4
        Me.Label6.Text = "<D> - Diminuir"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!)
        Me.Label5.Location = New System.Drawing.Point(256, 14)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(61, 12)
        Me.Label5.TabIndex = 3
        Me.Label5.Text = "<A> - Ampliar"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(256, 2)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(104, 12)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "<Ctrl><L> - Ativa a Lupa"
        '
        'site
        '
        Me.site.Image = CType(resources.GetObject("site.Image"), System.Drawing.Image)
        Me.site.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.site.Location = New System.Drawing.Point(3, 30)
        Me.site.Name = "site"
        Me.site.Padding = New System.Windows.Forms.Padding(20, 0, 0, 0)
        Me.site.Size = New System.Drawing.Size(220, 13)
        Me.site.TabIndex = 0
        Me.site.TabStop = True
        Me.site.Text = "http://www.examplestore.example"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Label2)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(854, 33)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(374, 17)
        Me.Panel2.TabIndex = 12
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Navy
        Me.Label2.Location = New System.Drawing.Point(0, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(374, 17)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "DESCRITIVA DO PRODUTO"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ImageListView1
        '
        Me.ImageListView1.AutoRotateThumbnails = False
        Me.ImageListView1.CacheLimit = "100MB"
        Me.ImageListView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ImageListView1.IntegralScroll = True
        Me.ImageListView1.Location = New System.Drawing.Point(3, 56)
        Me.ImageListView1.MultiSelect = False
        Me.ImageListView1.Name = "ImageListView1"
        Me.ImageListView1.PersistentCacheDirectory = ""
        Me.ImageListView1.PersistentCacheSize = CType(100, Long)
        Me.ImageListView1.Size = New System.Drawing.Size(845, 690)
        Me.ImageListView1.TabIndex = 15
        Me.ImageListView1.UseWIC = False
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.btnApagarPedido)
        Me.Panel4.Controls.Add(Me.Label9)
        Me.Panel4.Controls.Add(Me.btCestinha)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel4.Location = New System.Drawing.Point(854, 3)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(374, 24)
        Me.Panel4.TabIndex = 17
        '
        'btnApagarPedido
        '
        Me.btnApagarPedido.Enabled = False
        Me.btnApagarPedido.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnApagarPedido.ForeColor = System.Drawing.Color.DarkRed
        Me.btnApagarPedido.Image = CType(resources.GetObject("btnApagarPedido.Image"), System.Drawing.Image)
        Me.btnApagarPedido.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnApagarPedido.Location = New System.Drawing.Point(3, 0)
        Me.btnApagarPedido.Name = "btnApagarPedido"
        Me.btnApagarPedido.Padding = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.btnApagarPedido.Size = New System.Drawing.Size(157, 23)
        Me.btnApagarPedido.TabIndex = 13
        Me.btnApagarPedido.Text = "Apagar Pedido"
        Me.btnApagarPedido.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.Crimson
        Me.Label9.Location = New System.Drawing.Point(175, 4)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(60, 13)
        Me.Label9.TabIndex = 12
        Me.Label9.Text = "Cestinha:"
        '
        'btCestinha
        '
        Me.btCestinha.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btCestinha.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.btCestinha.Image = CType(resources.GetObject("btCestinha.Image"), System.Drawing.Image)
        Me.btCestinha.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btCestinha.Location = New System.Drawing.Point(236, -3)
        Me.btCestinha.Name = "btCestinha"
        Me.btCestinha.Size = New System.Drawing.Size(138, 27)
        Me.btCestinha.TabIndex = 11
        Me.btCestinha.Text = "Itens: 000"
        Me.btCestinha.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ToolStrip2
        '
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel5, Me.cliNome, Me.ToolStripLabel6, Me.cliEmail, Me.btnEmail})
        Me.ToolStrip2.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.Size = New System.Drawing.Size(851, 25)
        Me.ToolStrip2.TabIndex = 18
        Me.ToolStrip2.Text = "ToolStrip2"
        '
        'ToolStripLabel5
        '
        Me.ToolStripLabel5.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripLabel5.ForeColor = System.Drawing.Color.Blue
        Me.ToolStripLabel5.Name = "ToolStripLabel5"
        Me.ToolStripLabel5.Size = New System.Drawing.Size(44, 22)
        Me.ToolStripLabel5.Text = "Nome:"
        '
        'cliNome
        '
        Me.cliNome.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cliNome.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.cliNome.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.cliNome.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.cliNome.Name = "cliNome"
        Me.cliNome.Size = New System.Drawing.Size(250, 25)
        '
        'ToolStripLabel6
        '
        Me.ToolStripLabel6.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripLabel6.ForeColor = System.Drawing.Color.Blue
        Me.ToolStripLabel6.Name = "ToolStripLabel6"
        Me.ToolStripLabel6.Padding = New System.Windows.Forms.Padding(15, 0, 0, 0)
        Me.ToolStripLabel6.Size = New System.Drawing.Size(59, 22)
        Me.ToolStripLabel6.Text = "E-Mail:"
        '
        'cliEmail
        '
        Me.cliEmail.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cliEmail.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.AllSystemSources
        Me.cliEmail.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.cliEmail.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.cliEmail.Name = "cliEmail"
        Me.cliEmail.Size = New System.Drawing.Size(300, 25)
        '
        'btnEmail
        '
        Me.btnEmail.AutoSize = False
        Me.btnEmail.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEmail.ForeColor = System.Drawing.Color.Green
        Me.btnEmail.Image = CType(resources.GetObject("btnEmail.Image"), System.Drawing.Image)
        Me.btnEmail.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnEmail.Name = "btnEmail"
        Me.btnEmail.Size = New System.Drawing.Size(80, 22)
        Me.btnEmail.Text = "&Enviar"
        '
        'bWorker
        '
        Me.bWorker.WorkerReportsProgress = True
        Me.bWorker.WorkerSupportsCancellation = True
        '
        'nCatalogo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1231, 749)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.KeyPreview = True
        Me.Name = "nCatalogo"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = ".:: Catalogo"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        CType(Me.FotoProduto, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel4.ResumeLayout(False)
        Me.TableLayoutPanel5.ResumeLayout(False)
        Me.TableLayoutPanel6.ResumeLayout(False)
        CType(Me.QtdeProduto, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.TableLayoutPanel7.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents ToolStripComboBoxGrupo As ToolStripComboBox
    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents ToolStripLabel1 As ToolStripLabel
    Friend WithEvents Busca As ToolStripTextBox
    Friend WithEvents ToolStripLabel3 As ToolStripLabel
    Friend WithEvents ToolStripLabel2 As ToolStripLabel
    Friend WithEvents ToolStripLabel4 As ToolStripLabel
    Friend WithEvents FotoProduto As PictureBox
    Friend WithEvents TableLayoutPanel4 As TableLayoutPanel
    Friend WithEvents TableLayoutPanel5 As TableLayoutPanel
    Friend WithEvents TableLayoutPanel6 As TableLayoutPanel
    Friend WithEvents CodigoProduto As Label
    Friend WithEvents QtdeProduto As NumericUpDown
    Friend WithEvents BotaoProduto As Button
    Friend WithEvents Label4 As Label
    Friend WithEvents DescricaoProduto As Label
    Friend WithEvents StatusStrip1 As StatusStrip
    Friend WithEvents ToolStripProgressBar1 As ToolStripProgressBar
    Friend WithEvents infoStatus As ToolStripStatusLabel
    Friend WithEvents ToolStripDropDownButton1 As ToolStripDropDownButton
    Friend WithEvents X400ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents X300ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents X250ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents X200ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents X150ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents TableLayoutPanel2 As TableLayoutPanel
    Friend WithEvents TableLayoutPanel3 As TableLayoutPanel
    Friend WithEvents TableLayoutPanel7 As TableLayoutPanel
    Friend WithEvents ObsProduto As Label
    Friend WithEvents Panel1 As Panel
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents insta As LinkLabel
    Friend WithEvents face As LinkLabel
    Friend WithEvents Label7 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents site As LinkLabel
    Friend WithEvents Panel2 As Panel
    Friend WithEvents Label2 As Label
    Friend WithEvents ImageListView1 As Manina.Windows.Forms.ImageListView
    Friend WithEvents Panel4 As Panel
    Friend WithEvents btnApagarPedido As Button
    Friend WithEvents Label9 As Label
    Friend WithEvents btCestinha As Label
    Friend WithEvents ToolStrip2 As ToolStrip
    Friend WithEvents ToolStripLabel5 As ToolStripLabel
    Friend WithEvents cliNome As ToolStripTextBox
    Friend WithEvents ToolStripLabel6 As ToolStripLabel
    Friend WithEvents cliEmail As ToolStripTextBox
    Friend WithEvents btnEmail As ToolStripButton
    Friend WithEvents bWorker As System.ComponentModel.BackgroundWorker
End Class
