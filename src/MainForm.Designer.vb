Partial Class MainForm
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form.
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm))
        Me.toolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.toolStripDropDownButton1 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.toolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.saveCfgToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.exitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.toolStripComboBox1 = New System.Windows.Forms.ToolStripComboBox()
        Me.toolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.toolStripComboBox2 = New System.Windows.Forms.ToolStripComboBox()
        Me.toolStripTextBox1 = New System.Windows.Forms.ToolStripTextBox()
        Me.toolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.toolStripButton4 = New System.Windows.Forms.ToolStripButton()
        Me.toolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.toolStripButton3 = New System.Windows.Forms.ToolStripButton()
        Me.toolStripButton6 = New System.Windows.Forms.ToolStripButton()
        Me.toolStripButton7 = New System.Windows.Forms.ToolStripButton()
        Me.toolStripButton5 = New System.Windows.Forms.ToolStripButton()
        Me.toolStripButton9 = New System.Windows.Forms.ToolStripButton()
        Me.toolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.toolStripButton11 = New System.Windows.Forms.ToolStripButton()
        Me.toolStripButton10 = New System.Windows.Forms.ToolStripButton()
        Me.toolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.toolStripButton8 = New System.Windows.Forms.ToolStripButton()
        Me.toolStripSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.toolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.statusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.toolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.toolStripStatusLabel3 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.toolStripStatusLabel4 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.toolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.toolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar()
        Me.timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.imageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.serialPort1 = New System.IO.Ports.SerialPort(Me.components)
        Me.serialPort2 = New System.IO.Ports.SerialPort(Me.components)
        Me.timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.toolStrip1.SuspendLayout()
        Me.statusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'toolStrip1
        '
        Me.toolStrip1.AllowMerge = False
        Me.toolStrip1.AutoSize = False
        Me.toolStrip1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.toolStrip1.ImageScalingSize = New System.Drawing.Size(64, 64)
        Me.toolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.toolStripDropDownButton1, Me.toolStripSeparator1, Me.toolStripComboBox1, Me.toolStripButton2, Me.toolStripComboBox2, Me.toolStripTextBox1, Me.toolStripSeparator5, Me.toolStripButton4, Me.toolStripSeparator3, Me.toolStripButton3, Me.toolStripButton6, Me.toolStripButton7, Me.toolStripButton5, Me.toolStripButton9, Me.toolStripButton1, Me.toolStripButton11, Me.toolStripButton10, Me.toolStripSeparator4, Me.toolStripButton8, Me.toolStripSeparator, Me.toolStripSeparator6})
        Me.toolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.toolStrip1.Name = "toolStrip1"
        Me.toolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.toolStrip1.Size = New System.Drawing.Size(904, 58)
        Me.toolStrip1.Stretch = True
        Me.toolStrip1.TabIndex = 0
        Me.toolStrip1.Text = "toolStrip1"
        '
        'toolStripDropDownButton1
        '
        Me.toolStripDropDownButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.toolStripDropDownButton1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.toolStripMenuItem1, Me.saveCfgToolStripMenuItem, Me.toolStripSeparator2, Me.exitToolStripMenuItem})
        Me.toolStripDropDownButton1.Enabled = False
        Me.toolStripDropDownButton1.Image = CType(resources.GetObject("toolStripDropDownButton1.Image"), System.Drawing.Image)
        Me.toolStripDropDownButton1.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.toolStripDropDownButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.toolStripDropDownButton1.Name = "toolStripDropDownButton1"
        Me.toolStripDropDownButton1.Size = New System.Drawing.Size(45, 55)
        Me.toolStripDropDownButton1.Text = "Files"
        Me.toolStripDropDownButton1.Visible = False
        '
        'toolStripMenuItem1
        '
        Me.toolStripMenuItem1.Name = "toolStripMenuItem1"
        Me.toolStripMenuItem1.Size = New System.Drawing.Size(125, 22)
        Me.toolStripMenuItem1.Text = "Open Cfg"
        '
        'saveCfgToolStripMenuItem
        '
        Me.saveCfgToolStripMenuItem.Name = "saveCfgToolStripMenuItem"
        Me.saveCfgToolStripMenuItem.Size = New System.Drawing.Size(125, 22)
        Me.saveCfgToolStripMenuItem.Text = "Save Cfg"
        '
        'toolStripSeparator2
        '
        Me.toolStripSeparator2.Name = "toolStripSeparator2"
        Me.toolStripSeparator2.Size = New System.Drawing.Size(122, 6)
        '
        'exitToolStripMenuItem
        '
        Me.exitToolStripMenuItem.Name = "exitToolStripMenuItem"
        Me.exitToolStripMenuItem.Size = New System.Drawing.Size(125, 22)
        Me.exitToolStripMenuItem.Text = "Exit"
        AddHandler Me.exitToolStripMenuItem.Click, New System.EventHandler(AddressOf Me.ExitToolStripMenuItemClick)
        '
        'toolStripSeparator1
        '
        Me.toolStripSeparator1.Name = "toolStripSeparator1"
        Me.toolStripSeparator1.Size = New System.Drawing.Size(6, 58)
        '
        'toolStripComboBox1
        '
        Me.toolStripComboBox1.Name = "toolStripComboBox1"
        Me.toolStripComboBox1.Size = New System.Drawing.Size(80, 58)
        AddHandler Me.toolStripComboBox1.Click, New System.EventHandler(AddressOf Me.ToolStripComboBox1Click)
        AddHandler Me.toolStripComboBox1.TextChanged, New System.EventHandler(AddressOf Me.ToolStripComboBox1TextChanged)
        '
        'toolStripButton2
        '
        Me.toolStripButton2.AutoSize = False
        Me.toolStripButton2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.toolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.toolStripButton2.ImageTransparentColor = System.Drawing.Color.White
        Me.toolStripButton2.Name = "toolStripButton2"
        Me.toolStripButton2.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.toolStripButton2.Size = New System.Drawing.Size(47, 47)
        Me.toolStripButton2.Text = "Serial Port"
        AddHandler Me.toolStripButton2.Click, New System.EventHandler(AddressOf Me.ToolStripButton2Click)
        '
        'toolStripComboBox2
        '
        Me.toolStripComboBox2.AutoSize = False
        Me.toolStripComboBox2.Items.AddRange(New Object() {"300", "600", "1200", "2400", "4800", "9600", "19200", "38400", "57600", "115200"})
        Me.toolStripComboBox2.Name = "toolStripComboBox2"
        Me.toolStripComboBox2.Size = New System.Drawing.Size(80, 23)
        AddHandler Me.toolStripComboBox2.Click, New System.EventHandler(AddressOf Me.ToolStripComboBox2Click)
        AddHandler Me.toolStripComboBox2.TextChanged, New System.EventHandler(AddressOf Me.ToolStripComboBox2TextChanged)
        '
        'toolStripTextBox1
        '
        Me.toolStripTextBox1.Enabled = False
        Me.toolStripTextBox1.Name = "toolStripTextBox1"
        Me.toolStripTextBox1.Size = New System.Drawing.Size(100, 58)
        Me.toolStripTextBox1.Text = "Not Connected"
        '
        'toolStripSeparator5
        '
        Me.toolStripSeparator5.Name = "toolStripSeparator5"
        Me.toolStripSeparator5.Size = New System.Drawing.Size(6, 58)
        '
        'toolStripButton4
        '
        Me.toolStripButton4.AutoSize = False
        Me.toolStripButton4.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.toolStripButton4.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.toolStripButton4.Image = CType(resources.GetObject("toolStripButton4.Image"), System.Drawing.Image)
        Me.toolStripButton4.ImageTransparentColor = System.Drawing.Color.White
        Me.toolStripButton4.Name = "toolStripButton4"
        Me.toolStripButton4.Size = New System.Drawing.Size(47, 47)
        Me.toolStripButton4.Text = "Virtual port"
        Me.toolStripButton4.Visible = False
        AddHandler Me.toolStripButton4.Click, New System.EventHandler(AddressOf Me.ToolStripButton4Click)
        '
        'toolStripSeparator3
        '
        Me.toolStripSeparator3.Name = "toolStripSeparator3"
        Me.toolStripSeparator3.Size = New System.Drawing.Size(6, 58)
        '
        'toolStripButton3
        '
        Me.toolStripButton3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.toolStripButton3.Image = CType(resources.GetObject("toolStripButton3.Image"), System.Drawing.Image)
        Me.toolStripButton3.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.toolStripButton3.ImageTransparentColor = System.Drawing.Color.White
        Me.toolStripButton3.Margin = New System.Windows.Forms.Padding(10, 1, 0, 2)
        Me.toolStripButton3.Name = "toolStripButton3"
        Me.toolStripButton3.Size = New System.Drawing.Size(52, 55)
        Me.toolStripButton3.Text = "Info GNSS"
        AddHandler Me.toolStripButton3.Click, New System.EventHandler(AddressOf Me.ToolStripButton3Click)
        '
        'toolStripButton6
        '
        Me.toolStripButton6.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.toolStripButton6.Image = CType(resources.GetObject("toolStripButton6.Image"), System.Drawing.Image)
        Me.toolStripButton6.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.toolStripButton6.ImageTransparentColor = System.Drawing.Color.White
        Me.toolStripButton6.Margin = New System.Windows.Forms.Padding(10, 1, 0, 2)
        Me.toolStripButton6.Name = "toolStripButton6"
        Me.toolStripButton6.Size = New System.Drawing.Size(52, 55)
        Me.toolStripButton6.Text = "DIP / NTRIP"
        AddHandler Me.toolStripButton6.Click, New System.EventHandler(AddressOf Me.ToolStripButton6Click)
        '
        'toolStripButton7
        '
        Me.toolStripButton7.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.toolStripButton7.Image = CType(resources.GetObject("toolStripButton7.Image"), System.Drawing.Image)
        Me.toolStripButton7.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.toolStripButton7.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.toolStripButton7.Margin = New System.Windows.Forms.Padding(10, 1, 0, 2)
        Me.toolStripButton7.Name = "toolStripButton7"
        Me.toolStripButton7.Size = New System.Drawing.Size(52, 55)
        Me.toolStripButton7.Text = "Seed"
        AddHandler Me.toolStripButton7.Click, New System.EventHandler(AddressOf Me.ToolStripButton7Click)
        '
        'toolStripButton5
        '
        Me.toolStripButton5.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.toolStripButton5.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.toolStripButton5.Image = CType(resources.GetObject("toolStripButton5.Image"), System.Drawing.Image)
        Me.toolStripButton5.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.toolStripButton5.ImageTransparentColor = System.Drawing.Color.White
        Me.toolStripButton5.Margin = New System.Windows.Forms.Padding(10, 1, 0, 2)
        Me.toolStripButton5.Name = "toolStripButton5"
        Me.toolStripButton5.Size = New System.Drawing.Size(52, 55)
        Me.toolStripButton5.Text = "Terminal"
        AddHandler Me.toolStripButton5.Click, New System.EventHandler(AddressOf Me.ToolStripButton5Click)
        '
        'toolStripButton9
        '
        Me.toolStripButton9.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.toolStripButton9.Image = CType(resources.GetObject("toolStripButton9.Image"), System.Drawing.Image)
        Me.toolStripButton9.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.toolStripButton9.ImageTransparentColor = System.Drawing.Color.White
        Me.toolStripButton9.Margin = New System.Windows.Forms.Padding(10, 1, 0, 2)
        Me.toolStripButton9.Name = "toolStripButton9"
        Me.toolStripButton9.Size = New System.Drawing.Size(52, 55)
        Me.toolStripButton9.Text = "Alarm"
        AddHandler Me.toolStripButton9.Click, New System.EventHandler(AddressOf Me.ToolStripButton9Click)
        '
        'toolStripButton1
        '
        Me.toolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.toolStripButton1.Image = CType(resources.GetObject("toolStripButton1.Image"), System.Drawing.Image)
        Me.toolStripButton1.ImageTransparentColor = System.Drawing.Color.White
        Me.toolStripButton1.Margin = New System.Windows.Forms.Padding(10, 1, 0, 2)
        Me.toolStripButton1.Name = "toolStripButton1"
        Me.toolStripButton1.Size = New System.Drawing.Size(68, 55)
        Me.toolStripButton1.Text = "Spy Com"
        AddHandler Me.toolStripButton1.Click, New System.EventHandler(AddressOf Me.ToolStripButton1Click)
        '
        'toolStripButton11
        '
        Me.toolStripButton11.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.toolStripButton11.Enabled = False
        Me.toolStripButton11.Image = CType(resources.GetObject("toolStripButton11.Image"), System.Drawing.Image)
        Me.toolStripButton11.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.toolStripButton11.Margin = New System.Windows.Forms.Padding(10, 1, 0, 2)
        Me.toolStripButton11.Name = "toolStripButton11"
        Me.toolStripButton11.Size = New System.Drawing.Size(68, 68)
        Me.toolStripButton11.Text = "toolStripButton11"
        Me.toolStripButton11.ToolTipText = "Internet"
        Me.toolStripButton11.Visible = False
        AddHandler Me.toolStripButton11.Click, New System.EventHandler(AddressOf Me.ToolStripButton11Click)
        '
        'toolStripButton10
        '
        Me.toolStripButton10.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.toolStripButton10.Image = CType(resources.GetObject("toolStripButton10.Image"), System.Drawing.Image)
        Me.toolStripButton10.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.toolStripButton10.ImageTransparentColor = System.Drawing.Color.White
        Me.toolStripButton10.Margin = New System.Windows.Forms.Padding(10, 1, 20, 2)
        Me.toolStripButton10.Name = "toolStripButton10"
        Me.toolStripButton10.Size = New System.Drawing.Size(52, 52)
        Me.toolStripButton10.Text = "Parameters"
        Me.toolStripButton10.ToolTipText = "Parameters"
        AddHandler Me.toolStripButton10.Click, New System.EventHandler(AddressOf Me.ToolStripButton10Click)
        '
        'toolStripSeparator4
        '
        Me.toolStripSeparator4.Name = "toolStripSeparator4"
        Me.toolStripSeparator4.Size = New System.Drawing.Size(6, 58)
        '
        'toolStripButton8
        '
        Me.toolStripButton8.AutoSize = False
        Me.toolStripButton8.BackgroundImage = CType(resources.GetObject("toolStripButton8.BackgroundImage"), System.Drawing.Image)
        Me.toolStripButton8.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.toolStripButton8.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.toolStripButton8.ImageTransparentColor = System.Drawing.Color.White
        Me.toolStripButton8.Margin = New System.Windows.Forms.Padding(10, 1, 0, 2)
        Me.toolStripButton8.Name = "toolStripButton8"
        Me.toolStripButton8.Size = New System.Drawing.Size(47, 47)
        Me.toolStripButton8.Text = "About"
        AddHandler Me.toolStripButton8.Click, New System.EventHandler(AddressOf Me.ToolStripButton8Click)
        '
        'toolStripSeparator
        '
        Me.toolStripSeparator.Name = "toolStripSeparator"
        Me.toolStripSeparator.Size = New System.Drawing.Size(6, 58)
        '
        'toolStripSeparator6
        '
        Me.toolStripSeparator6.Name = "toolStripSeparator6"
        Me.toolStripSeparator6.Size = New System.Drawing.Size(6, 58)
        '
        'statusStrip1
        '
        Me.statusStrip1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.statusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.toolStripStatusLabel1, Me.toolStripStatusLabel3, Me.toolStripStatusLabel4, Me.toolStripStatusLabel2, Me.toolStripProgressBar1})
        Me.statusStrip1.Location = New System.Drawing.Point(0, 542)
        Me.statusStrip1.Name = "statusStrip1"
        Me.statusStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.statusStrip1.Size = New System.Drawing.Size(904, 22)
        Me.statusStrip1.TabIndex = 2
        Me.statusStrip1.Text = "statusStrip1"
        '
        'toolStripStatusLabel1
        '
        Me.toolStripStatusLabel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.toolStripStatusLabel1.Name = "toolStripStatusLabel1"
        Me.toolStripStatusLabel1.Size = New System.Drawing.Size(25, 17)
        Me.toolStripStatusLabel1.Text = "      "
        '
        'toolStripStatusLabel3
        '
        Me.toolStripStatusLabel3.Enabled = False
        Me.toolStripStatusLabel3.Margin = New System.Windows.Forms.Padding(20, 3, 0, 2)
        Me.toolStripStatusLabel3.Name = "toolStripStatusLabel3"
        Me.toolStripStatusLabel3.Size = New System.Drawing.Size(97, 17)
        Me.toolStripStatusLabel3.Text = "Virtual Port : N/A"
        '
        'toolStripStatusLabel4
        '
        Me.toolStripStatusLabel4.Margin = New System.Windows.Forms.Padding(50, 3, 0, 2)
        Me.toolStripStatusLabel4.Name = "toolStripStatusLabel4"
        Me.toolStripStatusLabel4.Size = New System.Drawing.Size(0, 17)
        '
        'toolStripStatusLabel2
        '
        Me.toolStripStatusLabel2.AutoSize = False
        Me.toolStripStatusLabel2.Enabled = False
        Me.toolStripStatusLabel2.Margin = New System.Windows.Forms.Padding(5, 3, 0, 2)
        Me.toolStripStatusLabel2.Name = "toolStripStatusLabel2"
        Me.toolStripStatusLabel2.Size = New System.Drawing.Size(70, 17)
        Me.toolStripStatusLabel2.Text = "Serial Buffer"
        Me.toolStripStatusLabel2.Visible = False
        '
        'toolStripProgressBar1
        '
        Me.toolStripProgressBar1.AutoSize = False
        Me.toolStripProgressBar1.CausesValidation = False
        Me.toolStripProgressBar1.Enabled = False
        Me.toolStripProgressBar1.Maximum = 4096
        Me.toolStripProgressBar1.Name = "toolStripProgressBar1"
        Me.toolStripProgressBar1.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.toolStripProgressBar1.Size = New System.Drawing.Size(28, 16)
        Me.toolStripProgressBar1.Step = 1
        Me.toolStripProgressBar1.Visible = False
        '
        'timer1
        '
        Me.timer1.Enabled = True
        Me.timer1.Interval = 1000
        AddHandler Me.timer1.Tick, New System.EventHandler(AddressOf Me.Timer1Tick)
        '
        'imageList1
        '
        Me.imageList1.ImageStream = CType(resources.GetObject("imageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imageList1.TransparentColor = System.Drawing.Color.White
        Me.imageList1.Images.SetKeyName(0, "ledRed.bmp")
        Me.imageList1.Images.SetKeyName(1, "ledgren.bmp")
        Me.imageList1.Images.SetKeyName(2, "plug-off.png")
        Me.imageList1.Images.SetKeyName(3, "plugon-3.png")
        Me.imageList1.Images.SetKeyName(4, "VPORT2.jpg")
        Me.imageList1.Images.SetKeyName(5, "VPORT1.jpg")
        '
        'serialPort1
        '
        Me.serialPort1.WriteBufferSize = 4096
        '
        'timer2
        '
        Me.timer2.Interval = 1000
        AddHandler Me.timer2.Tick, New System.EventHandler(AddressOf Me.Timer2Tick)
        '
        'MainForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.ClientSize = New System.Drawing.Size(904, 564)
        Me.Controls.Add(Me.statusStrip1)
        Me.Controls.Add(Me.toolStrip1)
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.Name = "MainForm"
        Me.Text = "Briraria GNSS Tools"
        AddHandler Me.FormClosing, New System.Windows.Forms.FormClosingEventHandler(AddressOf Me.MainFormFormClosing)
        AddHandler Me.Load, New System.EventHandler(AddressOf Me.MainFormLoad)
        AddHandler Me.ResizeEnd, New System.EventHandler(AddressOf Me.MainFormResizeEnd)
        Me.toolStrip1.ResumeLayout(False)
        Me.toolStrip1.PerformLayout()
        Me.statusStrip1.ResumeLayout(False)
        Me.statusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private toolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Private toolStripSeparator As System.Windows.Forms.ToolStripSeparator
    Private toolStripButton11 As System.Windows.Forms.ToolStripButton
    Private toolStripButton10 As System.Windows.Forms.ToolStripButton
    Private toolStripButton9 As System.Windows.Forms.ToolStripButton
    Private toolStripStatusLabel4 As System.Windows.Forms.ToolStripStatusLabel
    Private timer2 As System.Windows.Forms.Timer
    Private toolStripButton2 As System.Windows.Forms.ToolStripButton
    Private toolStripStatusLabel3 As System.Windows.Forms.ToolStripStatusLabel
    Private serialPort2 As System.IO.Ports.SerialPort ' virtual Port 2nd Com
    Private toolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Private toolStripButton4 As System.Windows.Forms.ToolStripButton
    Private toolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Private toolStripButton8 As System.Windows.Forms.ToolStripButton
    Private toolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Private toolStripButton7 As System.Windows.Forms.ToolStripButton
    Private toolStripButton6 As System.Windows.Forms.ToolStripButton
    Private toolStripButton5 As System.Windows.Forms.ToolStripButton
    Private toolStripButton3 As System.Windows.Forms.ToolStripButton
    Private toolStripTextBox1 As System.Windows.Forms.ToolStripTextBox
    Private toolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Private serialPort1 As System.IO.Ports.SerialPort
    Private toolStripComboBox2 As System.Windows.Forms.ToolStripComboBox
    Private toolStripComboBox1 As System.Windows.Forms.ToolStripComboBox
    Private imageList1 As System.Windows.Forms.ImageList
    Private timer1 As System.Windows.Forms.Timer
    Private toolStripStatusLabel2 As System.Windows.Forms.ToolStripStatusLabel
    Private toolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Private statusStrip1 As System.Windows.Forms.StatusStrip
    Private toolStripButton1 As System.Windows.Forms.ToolStripButton
    Private toolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Private exitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private toolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Private saveCfgToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private toolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Private toolStripDropDownButton1 As System.Windows.Forms.ToolStripDropDownButton
    Friend toolStrip1 As System.Windows.Forms.ToolStrip

End Class
