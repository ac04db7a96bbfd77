Partial Class SerialFrm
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
        Me.label1 = New System.Windows.Forms.Label()
        Me.comboBox1 = New System.Windows.Forms.ComboBox()
        Me.label2 = New System.Windows.Forms.Label()
        Me.comboBox2 = New System.Windows.Forms.ComboBox()
        Me.button1 = New System.Windows.Forms.Button()
        Me.button2 = New System.Windows.Forms.Button()
        Me.textBox1 = New System.Windows.Forms.TextBox()
        Me.serialPort1 = New System.IO.Ports.SerialPort(Me.components)
        Me.timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'label1
        '
        Me.label1.Location = New System.Drawing.Point(12, 15)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(35, 13)
        Me.label1.TabIndex = 5
        Me.label1.Text = "Port"
        '
        'comboBox1
        '
        Me.comboBox1.Location = New System.Drawing.Point(50, 12)
        Me.comboBox1.Name = "comboBox1"
        Me.comboBox1.Size = New System.Drawing.Size(160, 21)
        Me.comboBox1.TabIndex = 0
        '
        'label2
        '
        Me.label2.Location = New System.Drawing.Point(222, 15)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(40, 13)
        Me.label2.TabIndex = 6
        Me.label2.Text = "Speed"
        '
        'comboBox2
        '
        Me.comboBox2.Items.AddRange(New Object() {"300", "600", "1200", "2400", "4800", "9600", "19200", "38400", "57600", "115200"})
        Me.comboBox2.Location = New System.Drawing.Point(265, 12)
        Me.comboBox2.Name = "comboBox2"
        Me.comboBox2.Size = New System.Drawing.Size(80, 21)
        Me.comboBox2.TabIndex = 1
        Me.comboBox2.Text = "38400"
        '
        'button1
        '
        Me.button1.Location = New System.Drawing.Point(357, 11)
        Me.button1.Name = "button1"
        Me.button1.Size = New System.Drawing.Size(75, 23)
        Me.button1.TabIndex = 2
        Me.button1.Text = "Open"
        Me.button1.UseVisualStyleBackColor = True
        AddHandler Me.button1.Click, New System.EventHandler(AddressOf Me.Button1Click)
        '
        'button2
        '
        Me.button2.Enabled = False
        Me.button2.Location = New System.Drawing.Point(438, 11)
        Me.button2.Name = "button2"
        Me.button2.Size = New System.Drawing.Size(75, 23)
        Me.button2.TabIndex = 3
        Me.button2.Text = "Close"
        Me.button2.UseVisualStyleBackColor = True
        AddHandler Me.button2.Click, New System.EventHandler(AddressOf Me.Button2Click)
        '
        'textBox1
        '
        Me.textBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.textBox1.BackColor = System.Drawing.SystemColors.Window
        Me.textBox1.Font = New System.Drawing.Font("Courier New", 8.25!)
        Me.textBox1.Location = New System.Drawing.Point(12, 44)
        Me.textBox1.Multiline = True
        Me.textBox1.Name = "textBox1"
        Me.textBox1.ReadOnly = True
        Me.textBox1.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.textBox1.Size = New System.Drawing.Size(501, 270)
        Me.textBox1.TabIndex = 4
        Me.textBox1.TabStop = False
        Me.textBox1.WordWrap = False
        '
        'timer1
        '
        Me.timer1.Interval = 100
        AddHandler Me.timer1.Tick, New System.EventHandler(AddressOf Me.Timer1Tick)
        '
        'SerialFrm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(525, 326)
        Me.Controls.Add(Me.textBox1)
        Me.Controls.Add(Me.button2)
        Me.Controls.Add(Me.button1)
        Me.Controls.Add(Me.comboBox2)
        Me.Controls.Add(Me.label2)
        Me.Controls.Add(Me.comboBox1)
        Me.Controls.Add(Me.label1)
        Me.MinimumSize = New System.Drawing.Size(541, 200)
        Me.Name = "SerialFrm"
        Me.Text = "Spy Com"
        AddHandler Me.FormClosed, New System.Windows.Forms.FormClosedEventHandler(AddressOf Me.SerialFrmFormClosed)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private timer1 As System.Windows.Forms.Timer
    Private serialPort1 As System.IO.Ports.SerialPort
    Private textBox1 As System.Windows.Forms.TextBox
    Private button2 As System.Windows.Forms.Button
    Private button1 As System.Windows.Forms.Button
    Private comboBox2 As System.Windows.Forms.ComboBox
    Private label2 As System.Windows.Forms.Label
    Private comboBox1 As System.Windows.Forms.ComboBox
    Private label1 As System.Windows.Forms.Label

End Class
