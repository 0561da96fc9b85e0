Partial Class VelroTro
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(VelroTro))
        Me.Button主图像设置 = New System.Windows.Forms.Button()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItem全选 = New System.Windows.Forms.ToolStripMenuItem()
        Me.删除ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.打开ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.复制ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.重命名ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.属性ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.ToolStrip3 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton退出全屏 = New System.Windows.Forms.ToolStripButton()
        Me.Timer连拍 = New System.Windows.Forms.Timer(Me.components)
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.Timer_CheckDev = New System.Windows.Forms.Timer(Me.components)
        Me.Button12 = New System.Windows.Forms.Button()
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton左旋1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton右旋1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton缩小1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton放大1 = New System.Windows.Forms.ToolStripButton()
        Me.Panel8 = New System.Windows.Forms.Panel()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.Button连拍 = New System.Windows.Forms.Button()
        Me.Button定时连拍 = New System.Windows.Forms.Button()
        Me.Button主头拍照 = New System.Windows.Forms.Button()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButtonFocus = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton裁剪 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton左旋 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton右旋 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton适合大小 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton缩小 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton放大 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton实际像素 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton全屏 = New System.Windows.Forms.ToolStripButton()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.ButtonLoad = New System.Windows.Forms.Button()
        Me.Panel10 = New System.Windows.Forms.Panel()
        Me.Panel11 = New System.Windows.Forms.Panel()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.GroupBox11 = New System.Windows.Forms.GroupBox()
        Me.RadioButton5 = New System.Windows.Forms.RadioButton()
        Me.RadioButton3 = New System.Windows.Forms.RadioButton()
        Me.RadioButton4 = New System.Windows.Forms.RadioButton()
        Me.TextBox后缀 = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TextBox命名 = New System.Windows.Forms.TextBox()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.CheckBox黑边补白 = New System.Windows.Forms.CheckBox()
        Me.RadioButton多图 = New System.Windows.Forms.RadioButton()
        Me.RadioButton单图 = New System.Windows.Forms.RadioButton()
        Me.CheckBox自动纠偏 = New System.Windows.Forms.CheckBox()
        Me.ComboBox主头分辨率 = New System.Windows.Forms.ComboBox()
        Me.ComboBox主摄像头 = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TextBox文件目录 = New System.Windows.Forms.TextBox()
        Me.Button浏览 = New System.Windows.Forms.Button()
        Me.ComboBox颜色格式 = New System.Windows.Forms.ComboBox()
        Me.ComboBox文件类型 = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.CheckBox多页PDF = New System.Windows.Forms.CheckBox()
        Me.CheckBox保留素材 = New System.Windows.Forms.CheckBox()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.CheckBox图像合并 = New System.Windows.Forms.CheckBox()
        Me.GroupBoxDir = New System.Windows.Forms.GroupBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.CheckBox垂直 = New System.Windows.Forms.CheckBox()
        Me.CheckBox水平 = New System.Windows.Forms.CheckBox()
        Me.GroupBoxPCount = New System.Windows.Forms.GroupBox()
        Me.CheckBoxFour = New System.Windows.Forms.CheckBox()
        Me.CheckBoxTwo = New System.Windows.Forms.CheckBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.GroupBox身份证 = New System.Windows.Forms.GroupBox()
        Me.Label身份证厘米 = New System.Windows.Forms.Label()
        Me.TextBox身份证间距 = New System.Windows.Forms.TextBox()
        Me.Label身份证间隔 = New System.Windows.Forms.Label()
        Me.CheckBox身份证 = New System.Windows.Forms.CheckBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.CheckBox去灰 = New System.Windows.Forms.CheckBox()
        Me.CheckBoxSound = New System.Windows.Forms.CheckBox()
        Me.CheckBoxQR = New System.Windows.Forms.CheckBox()
        Me.CheckBoxPDF加密 = New System.Windows.Forms.CheckBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.TextBoxYDPI = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.TextBoxXDPI = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label图像质量 = New System.Windows.Forms.Label()
        Me.TrackBar图像质量 = New System.Windows.Forms.TrackBar()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Button默认 = New System.Windows.Forms.Button()
        Me.CheckBox自动曝光 = New System.Windows.Forms.CheckBox()
        Me.Label曝光 = New System.Windows.Forms.Label()
        Me.Label亮度 = New System.Windows.Forms.Label()
        Me.TrackBar曝光 = New System.Windows.Forms.TrackBar()
        Me.TrackBar亮度 = New System.Windows.Forms.TrackBar()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.GroupBox12 = New System.Windows.Forms.GroupBox()
        Me.Button打印 = New System.Windows.Forms.Button()
        Me.RadioButton1比1 = New System.Windows.Forms.RadioButton()
        Me.RadioButton缩放 = New System.Windows.Forms.RadioButton()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.Button配水印 = New System.Windows.Forms.Button()
        Me.CheckBox打水印 = New System.Windows.Forms.CheckBox()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.GroupBox17 = New System.Windows.Forms.GroupBox()
        Me.Button副头设置 = New System.Windows.Forms.Button()
        Me.GroupBox10 = New System.Windows.Forms.GroupBox()
        Me.TrackBar副头尺寸 = New System.Windows.Forms.TrackBar()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.CheckBox左右合并 = New System.Windows.Forms.CheckBox()
        Me.CheckBox上下合并 = New System.Windows.Forms.CheckBox()
        Me.CheckBox打开副摄像头 = New System.Windows.Forms.CheckBox()
        Me.Button副头拍照 = New System.Windows.Forms.Button()
        Me.ComboBox副头分辨率 = New System.Windows.Forms.ComboBox()
        Me.CheckBox与主画合并 = New System.Windows.Forms.CheckBox()
        Me.ComboBox副摄像头 = New System.Windows.Forms.ComboBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.GroupBox14 = New System.Windows.Forms.GroupBox()
        Me.ButtonPDF = New System.Windows.Forms.Button()
        Me.ButtonTIF = New System.Windows.Forms.Button()
        Me.GroupBox15 = New System.Windows.Forms.GroupBox()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.TimerClose = New System.Windows.Forms.Timer(Me.components)
        Me.Timer智能连拍 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer图像合并 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer2切换 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer3切换 = New System.Windows.Forms.Timer(Me.components)
        Me.PrintDialog1 = New System.Windows.Forms.PrintDialog()
        Me.PrintPreviewDialog1 = New System.Windows.Forms.PrintPreviewDialog()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.TimerFocus = New System.Windows.Forms.Timer(Me.components)
        Me.FontDialog1 = New System.Windows.Forms.FontDialog()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.ToolStrip3.SuspendLayout()
        Me.ToolStrip2.SuspendLayout()
        Me.Panel8.SuspendLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.GroupBox11.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.GroupBoxDir.SuspendLayout()
        Me.GroupBoxPCount.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.GroupBox身份证.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        CType(Me.TrackBar图像质量, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        CType(Me.TrackBar曝光, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackBar亮度, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox12.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.GroupBox17.SuspendLayout()
        Me.GroupBox10.SuspendLayout()
        CType(Me.TrackBar副头尺寸, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel6.SuspendLayout()
        Me.GroupBox14.SuspendLayout()
        Me.GroupBox15.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        Me.SuspendLayout()
        '
        'Button主图像设置
        '
        Me.Button主图像设置.AutoSize = True
        Me.Button主图像设置.Location = New System.Drawing.Point(120, 106)
        Me.Button主图像设置.Name = "Button主图像设置"
        Me.Button主图像设置.Size = New System.Drawing.Size(85, 28)
        Me.Button主图像设置.TabIndex = 0
        Me.Button主图像设置.Text = "更 多"
        Me.Button主图像设置.UseVisualStyleBackColor = True
        '
        'ListView1
        '
        Me.ListView1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ListView1.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.ListView1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ListView1.ContextMenuStrip = Me.ContextMenuStrip1
        Me.ListView1.LabelEdit = True
        Me.ListView1.LargeImageList = Me.ImageList1
        Me.ListView1.Location = New System.Drawing.Point(3, 5)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(165, 613)
        Me.ListView1.TabIndex = 7
        Me.ListView1.UseCompatibleStateImageBehavior = False
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem全选, Me.删除ToolStripMenuItem, Me.打开ToolStripMenuItem, Me.复制ToolStripMenuItem, Me.ToolStripMenuItem2, Me.ToolStripMenuItem1, Me.重命名ToolStripMenuItem, Me.ToolStripSeparator1, Me.属性ToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(185, 202)
        '
        'ToolStripMenuItem全选
        '
        Me.ToolStripMenuItem全选.Name = "ToolStripMenuItem全选"
        Me.ToolStripMenuItem全选.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.A), System.Windows.Forms.Keys)
        Me.ToolStripMenuItem全选.Size = New System.Drawing.Size(184, 24)
        Me.ToolStripMenuItem全选.Text = "全选"
        '
        '删除ToolStripMenuItem
        '
        Me.删除ToolStripMenuItem.Name = "删除ToolStripMenuItem"
        Me.删除ToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.删除ToolStripMenuItem.Size = New System.Drawing.Size(184, 24)
        Me.删除ToolStripMenuItem.Text = "删除"
        '
        '打开ToolStripMenuItem
        '
        Me.打开ToolStripMenuItem.Name = "打开ToolStripMenuItem"
        Me.打开ToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.打开ToolStripMenuItem.Size = New System.Drawing.Size(184, 24)
        Me.打开ToolStripMenuItem.Text = "打开"
        '
        '复制ToolStripMenuItem
        '
        Me.复制ToolStripMenuItem.Name = "复制ToolStripMenuItem"
        Me.复制ToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.复制ToolStripMenuItem.Size = New System.Drawing.Size(184, 24)
        Me.复制ToolStripMenuItem.Text = "复制"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(184, 24)
        Me.ToolStripMenuItem2.Text = "打印预览"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(184, 24)
        Me.ToolStripMenuItem1.Text = "打印"
        '
        '重命名ToolStripMenuItem
        '
        Me.重命名ToolStripMenuItem.Name = "重命名ToolStripMenuItem"
        Me.重命名ToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.M), System.Windows.Forms.Keys)
        Me.重命名ToolStripMenuItem.Size = New System.Drawing.Size(184, 24)
        Me.重命名ToolStripMenuItem.Text = "重命名"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(181, 6)
        '
        '属性ToolStripMenuItem
        '
        Me.属性ToolStripMenuItem.Name = "属性ToolStripMenuItem"
        Me.属性ToolStripMenuItem.Size = New System.Drawing.Size(184, 24)
        Me.属性ToolStripMenuItem.Text = "属性"
        '
        'ImageList1
        '
        Me.ImageList1.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.ImageList1.ImageSize = New System.Drawing.Size(100, 75)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'ToolStrip3
        '
        Me.ToolStrip3.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip3.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip3.ImageScalingSize = New System.Drawing.Size(28, 28)
        Me.ToolStrip3.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton退出全屏})
        Me.ToolStrip3.Location = New System.Drawing.Point(327, 12)
        Me.ToolStrip3.Name = "ToolStrip3"
        Me.ToolStrip3.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStrip3.Size = New System.Drawing.Size(35, 35)
        Me.ToolStrip3.TabIndex = 7
        Me.ToolStrip3.Text = "ToolStrip3"
        '
        'ToolStripButton退出全屏
        '
        Me.ToolStripButton退出全屏.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton退出全屏.Image = My.Resources.Resources.全屏
        Me.ToolStripButton退出全屏.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton退出全屏.Name = "ToolStripButton退出全屏"
        Me.ToolStripButton退出全屏.Size = New System.Drawing.Size(32, 32)
        '
        'Timer_CheckDev
        '
        Me.Timer_CheckDev.Interval = 1000
        '
        'Button12
        '
        Me.Button12.Location = New System.Drawing.Point(242, 16)
        Me.Button12.Name = "Button12"
        Me.Button12.Size = New System.Drawing.Size(62, 28)
        Me.Button12.TabIndex = 6
        Me.Button12.Text = "拍照"
        Me.Button12.UseVisualStyleBackColor = True
        '
        'ToolStrip2
        '
        Me.ToolStrip2.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip2.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip2.ImageScalingSize = New System.Drawing.Size(28, 28)
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton左旋1, Me.ToolStripButton右旋1, Me.ToolStripButton缩小1, Me.ToolStripButton放大1})
        Me.ToolStrip2.Location = New System.Drawing.Point(21, 12)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStrip2.Size = New System.Drawing.Size(191, 35)
        Me.ToolStrip2.TabIndex = 0
        Me.ToolStrip2.Text = "ToolStrip2"
        '
        'ToolStripButton左旋1
        '
        Me.ToolStripButton左旋1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton左旋1.Image = My.Resources.Resources.left
        Me.ToolStripButton左旋1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton左旋1.Margin = New System.Windows.Forms.Padding(0, 1, 20, 2)
        Me.ToolStripButton左旋1.Name = "ToolStripButton左旋1"
        Me.ToolStripButton左旋1.Size = New System.Drawing.Size(32, 32)
        Me.ToolStripButton左旋1.ToolTipText = "左旋转"
        '
        'ToolStripButton右旋1
        '
        Me.ToolStripButton右旋1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton右旋1.Image = My.Resources.Resources.right
        Me.ToolStripButton右旋1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton右旋1.Margin = New System.Windows.Forms.Padding(0, 1, 20, 2)
        Me.ToolStripButton右旋1.Name = "ToolStripButton右旋1"
        Me.ToolStripButton右旋1.Size = New System.Drawing.Size(32, 32)
        Me.ToolStripButton右旋1.ToolTipText = "右旋转"
        '
        'ToolStripButton缩小1
        '
        Me.ToolStripButton缩小1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton缩小1.Image = My.Resources.Resources.zoomout
        Me.ToolStripButton缩小1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton缩小1.Margin = New System.Windows.Forms.Padding(0, 1, 20, 2)
        Me.ToolStripButton缩小1.Name = "ToolStripButton缩小1"
        Me.ToolStripButton缩小1.Size = New System.Drawing.Size(32, 32)
        Me.ToolStripButton缩小1.ToolTipText = "缩小"
        '
        'ToolStripButton放大1
        '
        Me.ToolStripButton放大1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton放大1.Image = My.Resources.Resources.zoomin
        Me.ToolStripButton放大1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton放大1.Name = "ToolStripButton放大1"
        Me.ToolStripButton放大1.Size = New System.Drawing.Size(32, 32)
        Me.ToolStripButton放大1.ToolTipText = "放大"
        '
        'Panel8
        '
        Me.Panel8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel8.Controls.Add(Me.PictureBox3)
        Me.Panel8.Controls.Add(Me.ToolStrip3)
        Me.Panel8.Controls.Add(Me.Button12)
        Me.Panel8.Controls.Add(Me.PictureBox2)
        Me.Panel8.Controls.Add(Me.ToolStrip2)
        Me.Panel8.Location = New System.Drawing.Point(525, 416)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(383, 56)
        Me.Panel8.TabIndex = 9
        '
        'PictureBox3
        '
        Me.PictureBox3.Location = New System.Drawing.Point(327, 45)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(66, 3)
        Me.PictureBox3.TabIndex = 5
        Me.PictureBox3.TabStop = False
        '
        'PictureBox2
        '
        Me.PictureBox2.Location = New System.Drawing.Point(21, 45)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(222, 3)
        Me.PictureBox2.TabIndex = 5
        Me.PictureBox2.TabStop = False
        '
        'Button连拍
        '
        Me.Button连拍.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button连拍.AutoSize = True
        Me.Button连拍.Location = New System.Drawing.Point(84, 11)
        Me.Button连拍.Name = "Button连拍"
        Me.Button连拍.Size = New System.Drawing.Size(77, 35)
        Me.Button连拍.TabIndex = 7
        Me.Button连拍.Text = "智能连拍"
        Me.Button连拍.UseVisualStyleBackColor = True
        '
        'Button定时连拍
        '
        Me.Button定时连拍.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button定时连拍.AutoSize = True
        Me.Button定时连拍.Location = New System.Drawing.Point(160, 11)
        Me.Button定时连拍.Name = "Button定时连拍"
        Me.Button定时连拍.Size = New System.Drawing.Size(77, 35)
        Me.Button定时连拍.TabIndex = 2
        Me.Button定时连拍.Text = "定时连拍"
        Me.Button定时连拍.UseVisualStyleBackColor = True
        '
        'Button主头拍照
        '
        Me.Button主头拍照.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button主头拍照.AutoSize = True
        Me.Button主头拍照.Location = New System.Drawing.Point(10, 11)
        Me.Button主头拍照.Name = "Button主头拍照"
        Me.Button主头拍照.Size = New System.Drawing.Size(75, 35)
        Me.Button主头拍照.TabIndex = 0
        Me.Button主头拍照.Text = "拍 照"
        Me.Button主头拍照.UseVisualStyleBackColor = True
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(30, 30)
        Me.ToolStrip1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButtonFocus, Me.ToolStripButton裁剪, Me.ToolStripButton左旋, Me.ToolStripButton右旋, Me.ToolStripButton适合大小, Me.ToolStripButton缩小, Me.ToolStripButton放大, Me.ToolStripButton实际像素, Me.ToolStripButton全屏})
        Me.ToolStrip1.Location = New System.Drawing.Point(76, 11)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Padding = New System.Windows.Forms.Padding(0)
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStrip1.Size = New System.Drawing.Size(398, 37)
        Me.ToolStrip1.TabIndex = 4
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ToolStripButtonFocus
        '
        Me.ToolStripButtonFocus.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonFocus.Image = My.Resources.Resources.focusa
        Me.ToolStripButtonFocus.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonFocus.Margin = New System.Windows.Forms.Padding(0, 1, 10, 2)
        Me.ToolStripButtonFocus.Name = "ToolStripButtonFocus"
        Me.ToolStripButtonFocus.Size = New System.Drawing.Size(34, 34)
        Me.ToolStripButtonFocus.ToolTipText = "自动对焦"
        '
        'ToolStripButton裁剪
        '
        Me.ToolStripButton裁剪.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton裁剪.Image = My.Resources.Resources.caijian
        Me.ToolStripButton裁剪.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton裁剪.Margin = New System.Windows.Forms.Padding(0, 1, 10, 2)
        Me.ToolStripButton裁剪.Name = "ToolStripButton裁剪"
        Me.ToolStripButton裁剪.Size = New System.Drawing.Size(34, 34)
        Me.ToolStripButton裁剪.ToolTipText = "手动裁边"
        '
        'ToolStripButton左旋
        '
        Me.ToolStripButton左旋.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton左旋.Image = My.Resources.Resources.left
        Me.ToolStripButton左旋.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton左旋.Margin = New System.Windows.Forms.Padding(0, 1, 10, 2)
        Me.ToolStripButton左旋.Name = "ToolStripButton左旋"
        Me.ToolStripButton左旋.Size = New System.Drawing.Size(34, 34)
        Me.ToolStripButton左旋.ToolTipText = "左旋转"
        '
        'ToolStripButton右旋
        '
        Me.ToolStripButton右旋.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton右旋.Image = My.Resources.Resources.right
        Me.ToolStripButton右旋.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton右旋.Margin = New System.Windows.Forms.Padding(0, 1, 10, 2)
        Me.ToolStripButton右旋.Name = "ToolStripButton右旋"
        Me.ToolStripButton右旋.Size = New System.Drawing.Size(34, 34)
        Me.ToolStripButton右旋.ToolTipText = "右旋转"
        '
        'ToolStripButton适合大小
        '
        Me.ToolStripButton适合大小.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton适合大小.Image = My.Resources.Resources.shihe
        Me.ToolStripButton适合大小.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton适合大小.Margin = New System.Windows.Forms.Padding(0, 1, 10, 2)
        Me.ToolStripButton适合大小.Name = "ToolStripButton适合大小"
        Me.ToolStripButton适合大小.Size = New System.Drawing.Size(34, 34)
        Me.ToolStripButton适合大小.ToolTipText = "适配窗口"
        '
        'ToolStripButton缩小
        '
        Me.ToolStripButton缩小.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton缩小.Image = My.Resources.Resources.zoomout
        Me.ToolStripButton缩小.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton缩小.Margin = New System.Windows.Forms.Padding(0, 1, 10, 2)
        Me.ToolStripButton缩小.Name = "ToolStripButton缩小"
        Me.ToolStripButton缩小.Size = New System.Drawing.Size(34, 34)
        Me.ToolStripButton缩小.ToolTipText = "缩小"
        '
        'ToolStripButton放大
        '
        Me.ToolStripButton放大.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton放大.Image = My.Resources.Resources.zoomin
        Me.ToolStripButton放大.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton放大.Margin = New System.Windows.Forms.Padding(0, 1, 10, 2)
        Me.ToolStripButton放大.Name = "ToolStripButton放大"
        Me.ToolStripButton放大.Size = New System.Drawing.Size(34, 34)
        Me.ToolStripButton放大.ToolTipText = "放大"
        '
        'ToolStripButton实际像素
        '
        Me.ToolStripButton实际像素.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton实际像素.Image = My.Resources.Resources.shiji
        Me.ToolStripButton实际像素.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton实际像素.Margin = New System.Windows.Forms.Padding(0, 1, 10, 2)
        Me.ToolStripButton实际像素.Name = "ToolStripButton实际像素"
        Me.ToolStripButton实际像素.Size = New System.Drawing.Size(34, 34)
        Me.ToolStripButton实际像素.ToolTipText = "1:1显示"
        '
        'ToolStripButton全屏
        '
        Me.ToolStripButton全屏.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton全屏.Image = My.Resources.Resources.screen
        Me.ToolStripButton全屏.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton全屏.Margin = New System.Windows.Forms.Padding(0, 1, 10, 2)
        Me.ToolStripButton全屏.Name = "ToolStripButton全屏"
        Me.ToolStripButton全屏.Size = New System.Drawing.Size(34, 34)
        Me.ToolStripButton全屏.ToolTipText = "全屏"
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.Controls.Add(Me.ButtonLoad)
        Me.Panel1.Controls.Add(Me.Panel10)
        Me.Panel1.Controls.Add(Me.ListView1)
        Me.Panel1.Controls.Add(Me.Panel11)
        Me.Panel1.Controls.Add(Me.TabControl1)
        Me.Panel1.Controls.Add(Me.Panel6)
        Me.Panel1.Location = New System.Drawing.Point(1, 1)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(940, 673)
        Me.Panel1.TabIndex = 8
        '
        'ButtonLoad
        '
        Me.ButtonLoad.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButtonLoad.Location = New System.Drawing.Point(3, 589)
        Me.ButtonLoad.Name = "ButtonLoad"
        Me.ButtonLoad.Size = New System.Drawing.Size(168, 28)
        Me.ButtonLoad.TabIndex = 0
        Me.ButtonLoad.Text = "浏览"
        Me.ButtonLoad.UseVisualStyleBackColor = True
        Me.ButtonLoad.Visible = False
        '
        'Panel10
        '
        Me.Panel10.Location = New System.Drawing.Point(89, 36)
        Me.Panel10.Name = "Panel10"
        Me.Panel10.Size = New System.Drawing.Size(166, 120)
        Me.Panel10.TabIndex = 10
        Me.Panel10.Visible = False
        '
        'Panel11
        '
        Me.Panel11.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel11.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.Panel11.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel11.Location = New System.Drawing.Point(175, 5)
        Me.Panel11.Name = "Panel11"
        Me.Panel11.Size = New System.Drawing.Size(526, 613)
        Me.Panel11.TabIndex = 12
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Location = New System.Drawing.Point(707, 11)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(230, 607)
        Me.TabControl1.TabIndex = 4
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage1.Controls.Add(Me.Panel2)
        Me.TabPage1.Location = New System.Drawing.Point(4, 25)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(222, 578)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "图像"
        '
        'Panel2
        '
        Me.Panel2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel2.AutoSize = True
        Me.Panel2.BackColor = System.Drawing.SystemColors.Control
        Me.Panel2.Controls.Add(Me.GroupBox11)
        Me.Panel2.Controls.Add(Me.GroupBox1)
        Me.Panel2.Controls.Add(Me.GroupBox2)
        Me.Panel2.Controls.Add(Me.GroupBox6)
        Me.Panel2.Controls.Add(Me.GroupBox7)
        Me.Panel2.Location = New System.Drawing.Point(1, 3)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(239, 572)
        Me.Panel2.TabIndex = 0
        '
        'GroupBox11
        '
        Me.GroupBox11.Controls.Add(Me.RadioButton5)
        Me.GroupBox11.Controls.Add(Me.RadioButton3)
        Me.GroupBox11.Controls.Add(Me.RadioButton4)
        Me.GroupBox11.Controls.Add(Me.TextBox后缀)
        Me.GroupBox11.Controls.Add(Me.Label9)
        Me.GroupBox11.Controls.Add(Me.RadioButton2)
        Me.GroupBox11.Controls.Add(Me.Label8)
        Me.GroupBox11.Controls.Add(Me.TextBox命名)
        Me.GroupBox11.Controls.Add(Me.RadioButton1)
        Me.GroupBox11.Location = New System.Drawing.Point(7, 246)
        Me.GroupBox11.Name = "GroupBox11"
        Me.GroupBox11.Size = New System.Drawing.Size(210, 143)
        Me.GroupBox11.TabIndex = 5
        Me.GroupBox11.TabStop = False
        Me.GroupBox11.Text = "命名规则"
        '
        'RadioButton5
        '
        Me.RadioButton5.AutoSize = True
        Me.RadioButton5.Location = New System.Drawing.Point(10, 121)
        Me.RadioButton5.Name = "RadioButton5"
        Me.RadioButton5.Size = New System.Drawing.Size(148, 19)
        Me.RadioButton5.TabIndex = 11
        Me.RadioButton5.TabStop = True
        Me.RadioButton5.Text = "以时间文件夹命名"
        Me.RadioButton5.UseVisualStyleBackColor = True
        '
        'RadioButton3
        '
        Me.RadioButton3.AutoSize = True
        Me.RadioButton3.Location = New System.Drawing.Point(10, 96)
        Me.RadioButton3.Name = "RadioButton3"
        Me.RadioButton3.Size = New System.Drawing.Size(103, 19)
        Me.RadioButton3.TabIndex = 10
        Me.RadioButton3.TabStop = True
        Me.RadioButton3.Text = "以条码命名"
        Me.RadioButton3.UseVisualStyleBackColor = True
        '
        'RadioButton4
        '
        Me.RadioButton4.AutoSize = True
        Me.RadioButton4.Location = New System.Drawing.Point(121, 73)
        Me.RadioButton4.Name = "RadioButton4"
        Me.RadioButton4.Size = New System.Drawing.Size(88, 19)
        Me.RadioButton4.TabIndex = 9
        Me.RadioButton4.TabStop = True
        Me.RadioButton4.Text = "固定命名"
        Me.RadioButton4.UseVisualStyleBackColor = True
        '
        'TextBox后缀
        '
        Me.TextBox后缀.Location = New System.Drawing.Point(153, 42)
        Me.TextBox后缀.MaxLength = 7
        Me.TextBox后缀.Name = "TextBox后缀"
        Me.TextBox后缀.Size = New System.Drawing.Size(54, 25)
        Me.TextBox后缀.TabIndex = 6
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(139, 46)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(15, 15)
        Me.Label9.TabIndex = 5
        Me.Label9.Text = "+"
        '
        'RadioButton2
        '
        Me.RadioButton2.AutoSize = True
        Me.RadioButton2.Location = New System.Drawing.Point(10, 71)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(103, 19)
        Me.RadioButton2.TabIndex = 7
        Me.RadioButton2.TabStop = True
        Me.RadioButton2.Text = "以时间命名"
        Me.RadioButton2.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(26, 45)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(37, 15)
        Me.Label8.TabIndex = 4
        Me.Label8.Text = "前缀"
        '
        'TextBox命名
        '
        Me.TextBox命名.Location = New System.Drawing.Point(61, 42)
        Me.TextBox命名.Name = "TextBox命名"
        Me.TextBox命名.Size = New System.Drawing.Size(75, 25)
        Me.TextBox命名.TabIndex = 3
        '
        'RadioButton1
        '
        Me.RadioButton1.AutoSize = True
        Me.RadioButton1.Location = New System.Drawing.Point(10, 21)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(73, 19)
        Me.RadioButton1.TabIndex = 1
        Me.RadioButton1.TabStop = True
        Me.RadioButton1.Text = "自定义"
        Me.RadioButton1.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox1.Controls.Add(Me.CheckBox黑边补白)
        Me.GroupBox1.Controls.Add(Me.RadioButton多图)
        Me.GroupBox1.Controls.Add(Me.RadioButton单图)
        Me.GroupBox1.Controls.Add(Me.CheckBox自动纠偏)
        Me.GroupBox1.Controls.Add(Me.ComboBox主头分辨率)
        Me.GroupBox1.Controls.Add(Me.ComboBox主摄像头)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Location = New System.Drawing.Point(5, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(210, 123)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "主头"
        '
        'CheckBox黑边补白
        '
        Me.CheckBox黑边补白.AutoSize = True
        Me.CheckBox黑边补白.Location = New System.Drawing.Point(100, 98)
        Me.CheckBox黑边补白.Name = "CheckBox黑边补白"
        Me.CheckBox黑边补白.Size = New System.Drawing.Size(89, 19)
        Me.CheckBox黑边补白.TabIndex = 7
        Me.CheckBox黑边补白.Text = "黑边补白"
        Me.CheckBox黑边补白.UseVisualStyleBackColor = True
        '
        'RadioButton多图
        '
        Me.RadioButton多图.AutoSize = True
        Me.RadioButton多图.Location = New System.Drawing.Point(153, 76)
        Me.RadioButton多图.Name = "RadioButton多图"
        Me.RadioButton多图.Size = New System.Drawing.Size(58, 19)
        Me.RadioButton多图.TabIndex = 6
        Me.RadioButton多图.Text = "多图"
        Me.RadioButton多图.UseVisualStyleBackColor = True
        '
        'RadioButton单图
        '
        Me.RadioButton单图.AutoSize = True
        Me.RadioButton单图.Location = New System.Drawing.Point(100, 75)
        Me.RadioButton单图.Name = "RadioButton单图"
        Me.RadioButton单图.Size = New System.Drawing.Size(58, 19)
        Me.RadioButton单图.TabIndex = 5
        Me.RadioButton单图.Text = "单图"
        Me.RadioButton单图.UseVisualStyleBackColor = True
        '
        'CheckBox自动纠偏
        '
        Me.CheckBox自动纠偏.AutoSize = True
        Me.CheckBox自动纠偏.Location = New System.Drawing.Point(6, 75)
        Me.CheckBox自动纠偏.Name = "CheckBox自动纠偏"
        Me.CheckBox自动纠偏.Size = New System.Drawing.Size(104, 19)
        Me.CheckBox自动纠偏.TabIndex = 4
        Me.CheckBox自动纠偏.Text = "自动纠偏："
        Me.CheckBox自动纠偏.UseVisualStyleBackColor = True
        '
        'ComboBox主头分辨率
        '
        Me.ComboBox主头分辨率.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox主头分辨率.FormattingEnabled = True
        Me.ComboBox主头分辨率.Location = New System.Drawing.Point(76, 47)
        Me.ComboBox主头分辨率.Name = "ComboBox主头分辨率"
        Me.ComboBox主头分辨率.Size = New System.Drawing.Size(121, 23)
        Me.ComboBox主头分辨率.TabIndex = 3
        '
        'ComboBox主摄像头
        '
        Me.ComboBox主摄像头.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox主摄像头.FormattingEnabled = True
        Me.ComboBox主摄像头.Location = New System.Drawing.Point(76, 18)
        Me.ComboBox主摄像头.Name = "ComboBox主摄像头"
        Me.ComboBox主摄像头.Size = New System.Drawing.Size(122, 23)
        Me.ComboBox主摄像头.TabIndex = 2
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(9, 55)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(52, 15)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "分辨率"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 26)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(53, 15)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = " 设 备"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.TextBox文件目录)
        Me.GroupBox2.Controls.Add(Me.Button浏览)
        Me.GroupBox2.Controls.Add(Me.ComboBox颜色格式)
        Me.GroupBox2.Controls.Add(Me.ComboBox文件类型)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Location = New System.Drawing.Point(6, 132)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(210, 108)
        Me.GroupBox2.TabIndex = 8
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "保存设置"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(11, 86)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(37, 15)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "目录"
        '
        'TextBox文件目录
        '
        Me.TextBox文件目录.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox文件目录.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.TextBox文件目录.Location = New System.Drawing.Point(46, 83)
        Me.TextBox文件目录.Name = "TextBox文件目录"
        Me.TextBox文件目录.ReadOnly = True
        Me.TextBox文件目录.Size = New System.Drawing.Size(110, 25)
        Me.TextBox文件目录.TabIndex = 5
        '
        'Button浏览
        '
        Me.Button浏览.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button浏览.AutoSize = True
        Me.Button浏览.Location = New System.Drawing.Point(151, 81)
        Me.Button浏览.Name = "Button浏览"
        Me.Button浏览.Size = New System.Drawing.Size(47, 25)
        Me.Button浏览.TabIndex = 6
        Me.Button浏览.Text = "浏览"
        Me.Button浏览.UseVisualStyleBackColor = True
        '
        'ComboBox颜色格式
        '
        Me.ComboBox颜色格式.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox颜色格式.FormattingEnabled = True
        Me.ComboBox颜色格式.Items.AddRange(New Object() {"彩色", "灰度", "黑白"})
        Me.ComboBox颜色格式.Location = New System.Drawing.Point(77, 51)
        Me.ComboBox颜色格式.Name = "ComboBox颜色格式"
        Me.ComboBox颜色格式.Size = New System.Drawing.Size(121, 23)
        Me.ComboBox颜色格式.TabIndex = 3
        '
        'ComboBox文件类型
        '
        Me.ComboBox文件类型.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox文件类型.FormattingEnabled = True
        Me.ComboBox文件类型.Items.AddRange(New Object() {"bmp", "jpg", "tif", "pdf", "png", "gif"})
        Me.ComboBox文件类型.Location = New System.Drawing.Point(76, 21)
        Me.ComboBox文件类型.Name = "ComboBox文件类型"
        Me.ComboBox文件类型.Size = New System.Drawing.Size(121, 23)
        Me.ComboBox文件类型.TabIndex = 2
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(10, 55)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(67, 15)
        Me.Label5.TabIndex = 1
        Me.Label5.Text = "颜色格式"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(10, 25)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(67, 15)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "文件类型"
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.Label12)
        Me.GroupBox6.Controls.Add(Me.CheckBox多页PDF)
        Me.GroupBox6.Controls.Add(Me.CheckBox保留素材)
        Me.GroupBox6.Location = New System.Drawing.Point(4, 501)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(210, 68)
        Me.GroupBox6.TabIndex = 9
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "多页PDF"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Enabled = False
        Me.Label12.Location = New System.Drawing.Point(125, 26)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(61, 15)
        Me.Label12.TabIndex = 15
        Me.Label12.Text = "页数: 0"
        '
        'CheckBox多页PDF
        '
        Me.CheckBox多页PDF.AutoSize = True
        Me.CheckBox多页PDF.Location = New System.Drawing.Point(12, 25)
        Me.CheckBox多页PDF.Name = "CheckBox多页PDF"
        Me.CheckBox多页PDF.Size = New System.Drawing.Size(113, 19)
        Me.CheckBox多页PDF.TabIndex = 14
        Me.CheckBox多页PDF.Text = "开始多页PDF"
        Me.CheckBox多页PDF.UseVisualStyleBackColor = True
        '
        'CheckBox保留素材
        '
        Me.CheckBox保留素材.AutoSize = True
        Me.CheckBox保留素材.Location = New System.Drawing.Point(12, 49)
        Me.CheckBox保留素材.Name = "CheckBox保留素材"
        Me.CheckBox保留素材.Size = New System.Drawing.Size(119, 19)
        Me.CheckBox保留素材.TabIndex = 13
        Me.CheckBox保留素材.Text = "保留合并素材"
        Me.CheckBox保留素材.UseVisualStyleBackColor = True
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.CheckBox图像合并)
        Me.GroupBox7.Controls.Add(Me.GroupBoxDir)
        Me.GroupBox7.Controls.Add(Me.GroupBoxPCount)
        Me.GroupBox7.Location = New System.Drawing.Point(6, 395)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(210, 100)
        Me.GroupBox7.TabIndex = 3
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "图像合并"
        '
        'CheckBox图像合并
        '
        Me.CheckBox图像合并.AutoSize = True
        Me.CheckBox图像合并.Location = New System.Drawing.Point(13, 20)
        Me.CheckBox图像合并.Name = "CheckBox图像合并"
        Me.CheckBox图像合并.Size = New System.Drawing.Size(89, 19)
        Me.CheckBox图像合并.TabIndex = 0
        Me.CheckBox图像合并.Text = "图像合并"
        Me.CheckBox图像合并.UseVisualStyleBackColor = True
        '
        'GroupBoxDir
        '
        Me.GroupBoxDir.Controls.Add(Me.Label10)
        Me.GroupBoxDir.Controls.Add(Me.CheckBox垂直)
        Me.GroupBoxDir.Controls.Add(Me.CheckBox水平)
        Me.GroupBoxDir.Enabled = False
        Me.GroupBoxDir.Location = New System.Drawing.Point(10, 31)
        Me.GroupBoxDir.Name = "GroupBoxDir"
        Me.GroupBoxDir.Size = New System.Drawing.Size(189, 36)
        Me.GroupBoxDir.TabIndex = 4
        Me.GroupBoxDir.TabStop = False
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(4, 14)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(52, 15)
        Me.Label10.TabIndex = 2
        Me.Label10.Text = "方向："
        '
        'CheckBox垂直
        '
        Me.CheckBox垂直.AutoSize = True
        Me.CheckBox垂直.Location = New System.Drawing.Point(57, 14)
        Me.CheckBox垂直.Name = "CheckBox垂直"
        Me.CheckBox垂直.Size = New System.Drawing.Size(59, 19)
        Me.CheckBox垂直.TabIndex = 1
        Me.CheckBox垂直.Text = "垂直"
        Me.CheckBox垂直.UseVisualStyleBackColor = True
        '
        'CheckBox水平
        '
        Me.CheckBox水平.AutoSize = True
        Me.CheckBox水平.Location = New System.Drawing.Point(121, 14)
        Me.CheckBox水平.Name = "CheckBox水平"
        Me.CheckBox水平.Size = New System.Drawing.Size(59, 19)
        Me.CheckBox水平.TabIndex = 1
        Me.CheckBox水平.Text = "水平"
        Me.CheckBox水平.UseVisualStyleBackColor = True
        '
        'GroupBoxPCount
        '
        Me.GroupBoxPCount.Controls.Add(Me.CheckBoxFour)
        Me.GroupBoxPCount.Controls.Add(Me.CheckBoxTwo)
        Me.GroupBoxPCount.Controls.Add(Me.Label11)
        Me.GroupBoxPCount.Enabled = False
        Me.GroupBoxPCount.Location = New System.Drawing.Point(10, 60)
        Me.GroupBoxPCount.Name = "GroupBoxPCount"
        Me.GroupBoxPCount.Size = New System.Drawing.Size(189, 36)
        Me.GroupBoxPCount.TabIndex = 4
        Me.GroupBoxPCount.TabStop = False
        '
        'CheckBoxFour
        '
        Me.CheckBoxFour.AutoSize = True
        Me.CheckBoxFour.Location = New System.Drawing.Point(121, 13)
        Me.CheckBoxFour.Name = "CheckBoxFour"
        Me.CheckBoxFour.Size = New System.Drawing.Size(59, 19)
        Me.CheckBoxFour.TabIndex = 5
        Me.CheckBoxFour.Text = "四页"
        Me.CheckBoxFour.UseVisualStyleBackColor = True
        '
        'CheckBoxTwo
        '
        Me.CheckBoxTwo.AutoSize = True
        Me.CheckBoxTwo.Location = New System.Drawing.Point(57, 13)
        Me.CheckBoxTwo.Name = "CheckBoxTwo"
        Me.CheckBoxTwo.Size = New System.Drawing.Size(59, 19)
        Me.CheckBoxTwo.TabIndex = 4
        Me.CheckBoxTwo.Text = "两页"
        Me.CheckBoxTwo.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(4, 14)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(52, 15)
        Me.Label11.TabIndex = 3
        Me.Label11.Text = "页数："
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage2.Controls.Add(Me.Panel3)
        Me.TabPage2.Location = New System.Drawing.Point(4, 25)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(222, 578)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "参数设置"
        '
        'Panel3
        '
        Me.Panel3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel3.BackColor = System.Drawing.SystemColors.Control
        Me.Panel3.Controls.Add(Me.GroupBox身份证)
        Me.Panel3.Controls.Add(Me.GroupBox5)
        Me.Panel3.Controls.Add(Me.GroupBox4)
        Me.Panel3.Controls.Add(Me.GroupBox3)
        Me.Panel3.Controls.Add(Me.GroupBox12)
        Me.Panel3.Controls.Add(Me.GroupBox8)
        Me.Panel3.Location = New System.Drawing.Point(-1, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(222, 626)
        Me.Panel3.TabIndex = 0
        '
        'GroupBox身份证
        '
        Me.GroupBox身份证.Controls.Add(Me.Label身份证厘米)
        Me.GroupBox身份证.Controls.Add(Me.TextBox身份证间距)
        Me.GroupBox身份证.Controls.Add(Me.Label身份证间隔)
        Me.GroupBox身份证.Controls.Add(Me.CheckBox身份证)
        Me.GroupBox身份证.Location = New System.Drawing.Point(5, 500)
        Me.GroupBox身份证.Name = "GroupBox身份证"
        Me.GroupBox身份证.Size = New System.Drawing.Size(209, 52)
        Me.GroupBox身份证.TabIndex = 10
        Me.GroupBox身份证.TabStop = False
        Me.GroupBox身份证.Text = "身份证复印模式"
        '
        'Label身份证厘米
        '
        Me.Label身份证厘米.AutoSize = True
        Me.Label身份证厘米.Enabled = False
        Me.Label身份证厘米.Location = New System.Drawing.Point(184, 24)
        Me.Label身份证厘米.Name = "Label身份证厘米"
        Me.Label身份证厘米.Size = New System.Drawing.Size(23, 15)
        Me.Label身份证厘米.TabIndex = 4
        Me.Label身份证厘米.Text = "cm"
        '
        'TextBox身份证间距
        '
        Me.TextBox身份证间距.Enabled = False
        Me.TextBox身份证间距.Location = New System.Drawing.Point(152, 18)
        Me.TextBox身份证间距.MaxLength = 1
        Me.TextBox身份证间距.Name = "TextBox身份证间距"
        Me.TextBox身份证间距.Size = New System.Drawing.Size(29, 25)
        Me.TextBox身份证间距.TabIndex = 3
        '
        'Label身份证间隔
        '
        Me.Label身份证间隔.AutoSize = True
        Me.Label身份证间隔.Enabled = False
        Me.Label身份证间隔.Location = New System.Drawing.Point(70, 25)
        Me.Label身份证间隔.Name = "Label身份证间隔"
        Me.Label身份证间隔.Size = New System.Drawing.Size(82, 15)
        Me.Label身份证间隔.TabIndex = 2
        Me.Label身份证间隔.Text = "上下图间距"
        '
        'CheckBox身份证
        '
        Me.CheckBox身份证.AutoSize = True
        Me.CheckBox身份证.Location = New System.Drawing.Point(12, 24)
        Me.CheckBox身份证.Name = "CheckBox身份证"
        Me.CheckBox身份证.Size = New System.Drawing.Size(59, 19)
        Me.CheckBox身份证.TabIndex = 1
        Me.CheckBox身份证.Text = "启动"
        Me.CheckBox身份证.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.CheckBox去灰)
        Me.GroupBox5.Controls.Add(Me.CheckBoxSound)
        Me.GroupBox5.Controls.Add(Me.CheckBoxQR)
        Me.GroupBox5.Controls.Add(Me.CheckBoxPDF加密)
        Me.GroupBox5.Location = New System.Drawing.Point(6, 412)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(208, 82)
        Me.GroupBox5.TabIndex = 12
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "其他设置"
        '
        'CheckBox去灰
        '
        Me.CheckBox去灰.AutoSize = True
        Me.CheckBox去灰.Location = New System.Drawing.Point(117, 49)
        Me.CheckBox去灰.Name = "CheckBox去灰"
        Me.CheckBox去灰.Size = New System.Drawing.Size(89, 19)
        Me.CheckBox去灰.TabIndex = 4
        Me.CheckBox去灰.Text = "去除底灰"
        Me.CheckBox去灰.UseVisualStyleBackColor = True
        '
        'CheckBoxSound
        '
        Me.CheckBoxSound.AutoSize = True
        Me.CheckBoxSound.Location = New System.Drawing.Point(117, 24)
        Me.CheckBoxSound.Name = "CheckBoxSound"
        Me.CheckBoxSound.Size = New System.Drawing.Size(59, 19)
        Me.CheckBoxSound.TabIndex = 3
        Me.CheckBoxSound.Text = "声音"
        Me.CheckBoxSound.UseVisualStyleBackColor = True
        '
        'CheckBoxQR
        '
        Me.CheckBoxQR.AutoSize = True
        Me.CheckBoxQR.Location = New System.Drawing.Point(7, 49)
        Me.CheckBoxQR.Name = "CheckBoxQR"
        Me.CheckBoxQR.Size = New System.Drawing.Size(104, 19)
        Me.CheckBoxQR.TabIndex = 1
        Me.CheckBoxQR.Text = "二维码识别"
        Me.CheckBoxQR.UseVisualStyleBackColor = True
        '
        'CheckBoxPDF加密
        '
        Me.CheckBoxPDF加密.AutoSize = True
        Me.CheckBoxPDF加密.Location = New System.Drawing.Point(8, 24)
        Me.CheckBoxPDF加密.Name = "CheckBoxPDF加密"
        Me.CheckBoxPDF加密.Size = New System.Drawing.Size(83, 19)
        Me.CheckBoxPDF加密.TabIndex = 2
        Me.CheckBoxPDF加密.Text = "PDF加密"
        Me.CheckBoxPDF加密.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.TextBoxYDPI)
        Me.GroupBox4.Controls.Add(Me.Label17)
        Me.GroupBox4.Controls.Add(Me.TextBoxXDPI)
        Me.GroupBox4.Controls.Add(Me.Label16)
        Me.GroupBox4.Controls.Add(Me.Label图像质量)
        Me.GroupBox4.Controls.Add(Me.TrackBar图像质量)
        Me.GroupBox4.Location = New System.Drawing.Point(5, 6)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(210, 114)
        Me.GroupBox4.TabIndex = 5
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "图像质量"
        '
        'TextBoxYDPI
        '
        Me.TextBoxYDPI.Location = New System.Drawing.Point(86, 79)
        Me.TextBoxYDPI.MaxLength = 3
        Me.TextBoxYDPI.Name = "TextBoxYDPI"
        Me.TextBoxYDPI.Size = New System.Drawing.Size(116, 25)
        Me.TextBoxYDPI.TabIndex = 12
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(12, 82)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(69, 15)
        Me.Label17.TabIndex = 11
        Me.Label17.Text = "图像YDPI"
        '
        'TextBoxXDPI
        '
        Me.TextBoxXDPI.Location = New System.Drawing.Point(86, 47)
        Me.TextBoxXDPI.MaxLength = 3
        Me.TextBoxXDPI.Name = "TextBoxXDPI"
        Me.TextBoxXDPI.Size = New System.Drawing.Size(116, 25)
        Me.TextBoxXDPI.TabIndex = 10
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(12, 50)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(69, 15)
        Me.Label16.TabIndex = 9
        Me.Label16.Text = "图像XDPI"
        '
        'Label图像质量
        '
        Me.Label图像质量.AutoSize = True
        Me.Label图像质量.Location = New System.Drawing.Point(184, 20)
        Me.Label图像质量.Name = "Label图像质量"
        Me.Label图像质量.Size = New System.Drawing.Size(31, 15)
        Me.Label图像质量.TabIndex = 3
        Me.Label图像质量.Text = "80%"
        '
        'TrackBar图像质量
        '
        Me.TrackBar图像质量.AutoSize = False
        Me.TrackBar图像质量.Location = New System.Drawing.Point(5, 16)
        Me.TrackBar图像质量.Maximum = 100
        Me.TrackBar图像质量.Minimum = 1
        Me.TrackBar图像质量.Name = "TrackBar图像质量"
        Me.TrackBar图像质量.Size = New System.Drawing.Size(176, 23)
        Me.TrackBar图像质量.TabIndex = 2
        Me.TrackBar图像质量.TickStyle = System.Windows.Forms.TickStyle.None
        Me.TrackBar图像质量.Value = 80
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Button主图像设置)
        Me.GroupBox3.Controls.Add(Me.Button默认)
        Me.GroupBox3.Controls.Add(Me.CheckBox自动曝光)
        Me.GroupBox3.Controls.Add(Me.Label曝光)
        Me.GroupBox3.Controls.Add(Me.Label亮度)
        Me.GroupBox3.Controls.Add(Me.TrackBar曝光)
        Me.GroupBox3.Controls.Add(Me.TrackBar亮度)
        Me.GroupBox3.Controls.Add(Me.Label7)
        Me.GroupBox3.Controls.Add(Me.Label6)
        Me.GroupBox3.Location = New System.Drawing.Point(4, 120)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(210, 137)
        Me.GroupBox3.TabIndex = 7
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "主头图像设置"
        '
        'Button默认
        '
        Me.Button默认.AutoSize = True
        Me.Button默认.Location = New System.Drawing.Point(10, 106)
        Me.Button默认.Name = "Button默认"
        Me.Button默认.Size = New System.Drawing.Size(85, 28)
        Me.Button默认.TabIndex = 7
        Me.Button默认.Text = "默认"
        Me.Button默认.UseVisualStyleBackColor = True
        '
        'CheckBox自动曝光
        '
        Me.CheckBox自动曝光.AutoSize = True
        Me.CheckBox自动曝光.Location = New System.Drawing.Point(13, 81)
        Me.CheckBox自动曝光.Name = "CheckBox自动曝光"
        Me.CheckBox自动曝光.Size = New System.Drawing.Size(89, 19)
        Me.CheckBox自动曝光.TabIndex = 6
        Me.CheckBox自动曝光.Text = "自动曝光"
        Me.CheckBox自动曝光.UseVisualStyleBackColor = True
        '
        'Label曝光
        '
        Me.Label曝光.AutoSize = True
        Me.Label曝光.Location = New System.Drawing.Point(184, 54)
        Me.Label曝光.Name = "Label曝光"
        Me.Label曝光.Size = New System.Drawing.Size(15, 15)
        Me.Label曝光.TabIndex = 5
        Me.Label曝光.Text = "0"
        '
        'Label亮度
        '
        Me.Label亮度.AutoSize = True
        Me.Label亮度.Location = New System.Drawing.Point(185, 24)
        Me.Label亮度.Name = "Label亮度"
        Me.Label亮度.Size = New System.Drawing.Size(15, 15)
        Me.Label亮度.TabIndex = 4
        Me.Label亮度.Text = "0"
        '
        'TrackBar曝光
        '
        Me.TrackBar曝光.BackColor = System.Drawing.SystemColors.Control
        Me.TrackBar曝光.Location = New System.Drawing.Point(53, 51)
        Me.TrackBar曝光.Name = "TrackBar曝光"
        Me.TrackBar曝光.Size = New System.Drawing.Size(125, 56)
        Me.TrackBar曝光.TabIndex = 3
        Me.TrackBar曝光.TickFrequency = 0
        '
        'TrackBar亮度
        '
        Me.TrackBar亮度.Location = New System.Drawing.Point(53, 21)
        Me.TrackBar亮度.Name = "TrackBar亮度"
        Me.TrackBar亮度.Size = New System.Drawing.Size(125, 56)
        Me.TrackBar亮度.TabIndex = 2
        Me.TrackBar亮度.TickFrequency = 0
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(10, 54)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(37, 15)
        Me.Label7.TabIndex = 1
        Me.Label7.Text = "曝光"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(10, 24)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(37, 15)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "亮度"
        '
        'GroupBox12
        '
        Me.GroupBox12.Controls.Add(Me.Button打印)
        Me.GroupBox12.Controls.Add(Me.RadioButton1比1)
        Me.GroupBox12.Controls.Add(Me.RadioButton缩放)
        Me.GroupBox12.Location = New System.Drawing.Point(5, 319)
        Me.GroupBox12.Name = "GroupBox12"
        Me.GroupBox12.Size = New System.Drawing.Size(210, 80)
        Me.GroupBox12.TabIndex = 6
        Me.GroupBox12.TabStop = False
        Me.GroupBox12.Text = "打印设置"
        '
        'Button打印
        '
        Me.Button打印.AutoSize = True
        Me.Button打印.Location = New System.Drawing.Point(46, 47)
        Me.Button打印.Name = "Button打印"
        Me.Button打印.Size = New System.Drawing.Size(124, 28)
        Me.Button打印.TabIndex = 0
        Me.Button打印.Text = "复印"
        Me.Button打印.UseVisualStyleBackColor = True
        '
        'RadioButton1比1
        '
        Me.RadioButton1比1.AutoSize = True
        Me.RadioButton1比1.Checked = True
        Me.RadioButton1比1.Location = New System.Drawing.Point(31, 25)
        Me.RadioButton1比1.Name = "RadioButton1比1"
        Me.RadioButton1比1.Size = New System.Drawing.Size(52, 19)
        Me.RadioButton1比1.TabIndex = 2
        Me.RadioButton1比1.TabStop = True
        Me.RadioButton1比1.Text = "1:1"
        Me.RadioButton1比1.UseVisualStyleBackColor = True
        '
        'RadioButton缩放
        '
        Me.RadioButton缩放.AutoSize = True
        Me.RadioButton缩放.Location = New System.Drawing.Point(110, 25)
        Me.RadioButton缩放.Name = "RadioButton缩放"
        Me.RadioButton缩放.Size = New System.Drawing.Size(88, 19)
        Me.RadioButton缩放.TabIndex = 1
        Me.RadioButton缩放.TabStop = True
        Me.RadioButton缩放.Text = "缩放打印"
        Me.RadioButton缩放.UseVisualStyleBackColor = True
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.Button配水印)
        Me.GroupBox8.Controls.Add(Me.CheckBox打水印)
        Me.GroupBox8.Location = New System.Drawing.Point(7, 263)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(208, 50)
        Me.GroupBox8.TabIndex = 4
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "水印配置"
        '
        'Button配水印
        '
        Me.Button配水印.AutoSize = True
        Me.Button配水印.Location = New System.Drawing.Point(120, 17)
        Me.Button配水印.Name = "Button配水印"
        Me.Button配水印.Size = New System.Drawing.Size(85, 28)
        Me.Button配水印.TabIndex = 1
        Me.Button配水印.Text = "配置水印"
        Me.Button配水印.UseVisualStyleBackColor = True
        '
        'CheckBox打水印
        '
        Me.CheckBox打水印.AutoSize = True
        Me.CheckBox打水印.Location = New System.Drawing.Point(12, 24)
        Me.CheckBox打水印.Name = "CheckBox打水印"
        Me.CheckBox打水印.Size = New System.Drawing.Size(74, 19)
        Me.CheckBox打水印.TabIndex = 0
        Me.CheckBox打水印.Text = "打水印"
        Me.CheckBox打水印.UseVisualStyleBackColor = True
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage3.Controls.Add(Me.GroupBox17)
        Me.TabPage3.Controls.Add(Me.GroupBox10)
        Me.TabPage3.Location = New System.Drawing.Point(4, 25)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(222, 578)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "副头"
        '
        'GroupBox17
        '
        Me.GroupBox17.Controls.Add(Me.Button副头设置)
        Me.GroupBox17.Location = New System.Drawing.Point(8, 290)
        Me.GroupBox17.Name = "GroupBox17"
        Me.GroupBox17.Size = New System.Drawing.Size(208, 45)
        Me.GroupBox17.TabIndex = 11
        Me.GroupBox17.TabStop = False
        Me.GroupBox17.Text = "副头图像设置"
        '
        'Button副头设置
        '
        Me.Button副头设置.AutoSize = True
        Me.Button副头设置.Location = New System.Drawing.Point(120, 12)
        Me.Button副头设置.Name = "Button副头设置"
        Me.Button副头设置.Size = New System.Drawing.Size(85, 28)
        Me.Button副头设置.TabIndex = 10
        Me.Button副头设置.Text = "更 多"
        Me.Button副头设置.UseVisualStyleBackColor = True
        '
        'GroupBox10
        '
        Me.GroupBox10.Controls.Add(Me.TrackBar副头尺寸)
        Me.GroupBox10.Controls.Add(Me.Label19)
        Me.GroupBox10.Controls.Add(Me.CheckBox左右合并)
        Me.GroupBox10.Controls.Add(Me.CheckBox上下合并)
        Me.GroupBox10.Controls.Add(Me.CheckBox打开副摄像头)
        Me.GroupBox10.Controls.Add(Me.Button副头拍照)
        Me.GroupBox10.Controls.Add(Me.ComboBox副头分辨率)
        Me.GroupBox10.Controls.Add(Me.CheckBox与主画合并)
        Me.GroupBox10.Controls.Add(Me.ComboBox副摄像头)
        Me.GroupBox10.Controls.Add(Me.Label14)
        Me.GroupBox10.Controls.Add(Me.Label13)
        Me.GroupBox10.Location = New System.Drawing.Point(8, 6)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Size = New System.Drawing.Size(210, 269)
        Me.GroupBox10.TabIndex = 2
        Me.GroupBox10.TabStop = False
        Me.GroupBox10.Text = "副头"
        '
        'TrackBar副头尺寸
        '
        Me.TrackBar副头尺寸.AutoSize = False
        Me.TrackBar副头尺寸.Location = New System.Drawing.Point(61, 108)
        Me.TrackBar副头尺寸.Maximum = 100
        Me.TrackBar副头尺寸.Minimum = 10
        Me.TrackBar副头尺寸.Name = "TrackBar副头尺寸"
        Me.TrackBar副头尺寸.Size = New System.Drawing.Size(137, 23)
        Me.TrackBar副头尺寸.TabIndex = 3
        Me.TrackBar副头尺寸.TickStyle = System.Windows.Forms.TickStyle.None
        Me.TrackBar副头尺寸.Value = 10
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(18, 108)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(37, 15)
        Me.Label19.TabIndex = 14
        Me.Label19.Text = "尺寸"
        '
        'CheckBox左右合并
        '
        Me.CheckBox左右合并.AutoSize = True
        Me.CheckBox左右合并.Location = New System.Drawing.Point(11, 200)
        Me.CheckBox左右合并.Name = "CheckBox左右合并"
        Me.CheckBox左右合并.Size = New System.Drawing.Size(149, 19)
        Me.CheckBox左右合并.TabIndex = 5
        Me.CheckBox左右合并.Text = "与主画面上下合并"
        Me.CheckBox左右合并.UseVisualStyleBackColor = True
        '
        'CheckBox上下合并
        '
        Me.CheckBox上下合并.AutoSize = True
        Me.CheckBox上下合并.Location = New System.Drawing.Point(11, 175)
        Me.CheckBox上下合并.Name = "CheckBox上下合并"
        Me.CheckBox上下合并.Size = New System.Drawing.Size(149, 19)
        Me.CheckBox上下合并.TabIndex = 4
        Me.CheckBox上下合并.Text = "与主画面左右合并"
        Me.CheckBox上下合并.UseVisualStyleBackColor = True
        '
        'CheckBox打开副摄像头
        '
        Me.CheckBox打开副摄像头.AutoSize = True
        Me.CheckBox打开副摄像头.Location = New System.Drawing.Point(130, 16)
        Me.CheckBox打开副摄像头.Name = "CheckBox打开副摄像头"
        Me.CheckBox打开副摄像头.Size = New System.Drawing.Size(89, 19)
        Me.CheckBox打开副摄像头.TabIndex = 3
        Me.CheckBox打开副摄像头.Text = "打开视频"
        Me.CheckBox打开副摄像头.UseVisualStyleBackColor = True
        '
        'Button副头拍照
        '
        Me.Button副头拍照.AutoSize = True
        Me.Button副头拍照.Location = New System.Drawing.Point(11, 225)
        Me.Button副头拍照.Name = "Button副头拍照"
        Me.Button副头拍照.Size = New System.Drawing.Size(86, 30)
        Me.Button副头拍照.TabIndex = 1
        Me.Button副头拍照.Text = "副头拍照"
        Me.Button副头拍照.UseVisualStyleBackColor = True
        '
        'ComboBox副头分辨率
        '
        Me.ComboBox副头分辨率.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox副头分辨率.FormattingEnabled = True
        Me.ComboBox副头分辨率.Location = New System.Drawing.Point(75, 69)
        Me.ComboBox副头分辨率.Name = "ComboBox副头分辨率"
        Me.ComboBox副头分辨率.Size = New System.Drawing.Size(123, 23)
        Me.ComboBox副头分辨率.TabIndex = 2
        '
        'CheckBox与主画合并
        '
        Me.CheckBox与主画合并.AutoSize = True
        Me.CheckBox与主画合并.Font = New System.Drawing.Font("宋体", 8.5!)
        Me.CheckBox与主画合并.Location = New System.Drawing.Point(11, 150)
        Me.CheckBox与主画合并.Name = "CheckBox与主画合并"
        Me.CheckBox与主画合并.Size = New System.Drawing.Size(119, 19)
        Me.CheckBox与主画合并.TabIndex = 0
        Me.CheckBox与主画合并.Text = "与主画面合并"
        Me.CheckBox与主画合并.UseVisualStyleBackColor = True
        '
        'ComboBox副摄像头
        '
        Me.ComboBox副摄像头.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox副摄像头.FormattingEnabled = True
        Me.ComboBox副摄像头.Location = New System.Drawing.Point(75, 41)
        Me.ComboBox副摄像头.Name = "ComboBox副摄像头"
        Me.ComboBox副摄像头.Size = New System.Drawing.Size(123, 23)
        Me.ComboBox副摄像头.TabIndex = 2
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(8, 72)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(52, 15)
        Me.Label14.TabIndex = 1
        Me.Label14.Text = "分辨率"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(7, 45)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(53, 15)
        Me.Label13.TabIndex = 0
        Me.Label13.Text = " 设 备"
        '
        'Panel6
        '
        Me.Panel6.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel6.Controls.Add(Me.GroupBox14)
        Me.Panel6.Controls.Add(Me.GroupBox15)
        Me.Panel6.Controls.Add(Me.GroupBox9)
        Me.Panel6.Location = New System.Drawing.Point(0, 618)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(940, 52)
        Me.Panel6.TabIndex = 8
        '
        'GroupBox14
        '
        Me.GroupBox14.Controls.Add(Me.ButtonPDF)
        Me.GroupBox14.Controls.Add(Me.ButtonTIF)
        Me.GroupBox14.Location = New System.Drawing.Point(2, 0)
        Me.GroupBox14.Name = "GroupBox14"
        Me.GroupBox14.Size = New System.Drawing.Size(169, 50)
        Me.GroupBox14.TabIndex = 15
        Me.GroupBox14.TabStop = False
        '
        'ButtonPDF
        '
        Me.ButtonPDF.AutoSize = True
        Me.ButtonPDF.Location = New System.Drawing.Point(11, 11)
        Me.ButtonPDF.Name = "ButtonPDF"
        Me.ButtonPDF.Size = New System.Drawing.Size(71, 35)
        Me.ButtonPDF.TabIndex = 13
        Me.ButtonPDF.Text = "合并PDF"
        Me.ButtonPDF.UseVisualStyleBackColor = True
        '
        'ButtonTIF
        '
        Me.ButtonTIF.AutoSize = True
        Me.ButtonTIF.Location = New System.Drawing.Point(87, 11)
        Me.ButtonTIF.Name = "ButtonTIF"
        Me.ButtonTIF.Size = New System.Drawing.Size(71, 35)
        Me.ButtonTIF.TabIndex = 14
        Me.ButtonTIF.Text = "合并TIF"
        Me.ButtonTIF.UseVisualStyleBackColor = True
        '
        'GroupBox15
        '
        Me.GroupBox15.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox15.Controls.Add(Me.ToolStrip1)
        Me.GroupBox15.Location = New System.Drawing.Point(175, 0)
        Me.GroupBox15.Name = "GroupBox15"
        Me.GroupBox15.Size = New System.Drawing.Size(515, 50)
        Me.GroupBox15.TabIndex = 7
        Me.GroupBox15.TabStop = False
        '
        'GroupBox9
        '
        Me.GroupBox9.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox9.Controls.Add(Me.Button主头拍照)
        Me.GroupBox9.Controls.Add(Me.Button连拍)
        Me.GroupBox9.Controls.Add(Me.Button定时连拍)
        Me.GroupBox9.Location = New System.Drawing.Point(696, 0)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(241, 50)
        Me.GroupBox9.TabIndex = 16
        Me.GroupBox9.TabStop = False
        '
        'Timer智能连拍
        '
        Me.Timer智能连拍.Interval = 200
        '
        'Timer图像合并
        '
        Me.Timer图像合并.Interval = 10
        '
        'Timer2切换
        '
        Me.Timer2切换.Interval = 600
        '
        'Timer3切换
        '
        Me.Timer3切换.Interval = 600
        '
        'PrintDialog1
        '
        Me.PrintDialog1.UseEXDialog = True
        '
        'PrintPreviewDialog1
        '
        Me.PrintPreviewDialog1.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.PrintPreviewDialog1.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.PrintPreviewDialog1.ClientSize = New System.Drawing.Size(400, 300)
        Me.PrintPreviewDialog1.Enabled = True
        Me.PrintPreviewDialog1.Icon = CType(resources.GetObject("PrintPreviewDialog1.Icon"), System.Drawing.Icon)
        Me.PrintPreviewDialog1.Name = "PrintPreviewDialog1"
        Me.PrintPreviewDialog1.Visible = False
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'TimerFocus
        '
        Me.TimerFocus.Interval = 350
        '
        'VelroTro
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(942, 675)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Panel8)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(960, 720)
        Me.Name = "VelroTro"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "VelroTro"
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ToolStrip3.ResumeLayout(False)
        Me.ToolStrip3.PerformLayout()
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        Me.Panel8.ResumeLayout(False)
        Me.Panel8.PerformLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.GroupBox11.ResumeLayout(False)
        Me.GroupBox11.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.GroupBoxDir.ResumeLayout(False)
        Me.GroupBoxDir.PerformLayout()
        Me.GroupBoxPCount.ResumeLayout(False)
        Me.GroupBoxPCount.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.GroupBox身份证.ResumeLayout(False)
        Me.GroupBox身份证.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        CType(Me.TrackBar图像质量, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        CType(Me.TrackBar曝光, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackBar亮度, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox12.ResumeLayout(False)
        Me.GroupBox12.PerformLayout()
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.GroupBox17.ResumeLayout(False)
        Me.GroupBox17.PerformLayout()
        Me.GroupBox10.ResumeLayout(False)
        Me.GroupBox10.PerformLayout()
        CType(Me.TrackBar副头尺寸, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel6.ResumeLayout(False)
        Me.GroupBox14.ResumeLayout(False)
        Me.GroupBox14.PerformLayout()
        Me.GroupBox15.ResumeLayout(False)
        Me.GroupBox15.PerformLayout()
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox9.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
