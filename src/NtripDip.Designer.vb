Partial Class NtripDip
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
        Me.label1 = New System.Windows.Forms.Label()
        Me.comboBox1 = New System.Windows.Forms.ComboBox()
        Me.checkBox1 = New System.Windows.Forms.CheckBox()
        Me.label2 = New System.Windows.Forms.Label()
        Me.textBox1 = New System.Windows.Forms.TextBox()
        Me.label3 = New System.Windows.Forms.Label()
        Me.textBox2 = New System.Windows.Forms.TextBox()
        Me.label4 = New System.Windows.Forms.Label()
        Me.textBox3 = New System.Windows.Forms.TextBox()
        Me.label5 = New System.Windows.Forms.Label()
        Me.textBox4 = New System.Windows.Forms.TextBox()
        Me.label6 = New System.Windows.Forms.Label()
        Me.listBox1 = New System.Windows.Forms.ListBox()
        Me.button1 = New System.Windows.Forms.Button()
        Me.button4 = New System.Windows.Forms.Button()
        Me.label7 = New System.Windows.Forms.Label()
        Me.label8 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'label1
        '
        Me.label1.Location = New System.Drawing.Point(12, 15)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(72, 13)
        Me.label1.TabIndex = 0
        Me.label1.Text = "Mode"
        '
        'comboBox1
        '
        Me.comboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboBox1.Items.AddRange(New Object() {"NTRIP", "DIP"})
        Me.comboBox1.Location = New System.Drawing.Point(90, 12)
        Me.comboBox1.Name = "comboBox1"
        Me.comboBox1.Size = New System.Drawing.Size(90, 21)
        Me.comboBox1.TabIndex = 1
        '
        'checkBox1
        '
        Me.checkBox1.Location = New System.Drawing.Point(300, 11)
        Me.checkBox1.Name = "checkBox1"
        Me.checkBox1.Size = New System.Drawing.Size(100, 24)
        Me.checkBox1.TabIndex = 2
        Me.checkBox1.Text = "Auto-connect"
        Me.checkBox1.UseVisualStyleBackColor = True
        '
        'label2
        '
        Me.label2.Location = New System.Drawing.Point(12, 44)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(72, 13)
        Me.label2.TabIndex = 3
        Me.label2.Text = "Address"
        '
        'textBox1
        '
        Me.textBox1.Location = New System.Drawing.Point(90, 41)
        Me.textBox1.Name = "textBox1"
        Me.textBox1.Size = New System.Drawing.Size(190, 20)
        Me.textBox1.TabIndex = 4
        '
        'label3
        '
        Me.label3.Location = New System.Drawing.Point(12, 70)
        Me.label3.Name = "label3"
        Me.label3.Size = New System.Drawing.Size(72, 13)
        Me.label3.TabIndex = 5
        Me.label3.Text = "Port"
        '
        'textBox2
        '
        Me.textBox2.Location = New System.Drawing.Point(90, 67)
        Me.textBox2.Name = "textBox2"
        Me.textBox2.Size = New System.Drawing.Size(60, 20)
        Me.textBox2.TabIndex = 6
        Me.textBox2.Text = "2101"
        '
        'label4
        '
        Me.label4.Location = New System.Drawing.Point(12, 96)
        Me.label4.Name = "label4"
        Me.label4.Size = New System.Drawing.Size(72, 13)
        Me.label4.TabIndex = 7
        Me.label4.Text = "User"
        '
        'textBox3
        '
        Me.textBox3.Location = New System.Drawing.Point(90, 93)
        Me.textBox3.Name = "textBox3"
        Me.textBox3.Size = New System.Drawing.Size(120, 20)
        Me.textBox3.TabIndex = 8
        '
        'label5
        '
        Me.label5.Location = New System.Drawing.Point(12, 122)
        Me.label5.Name = "label5"
        Me.label5.Size = New System.Drawing.Size(72, 13)
        Me.label5.TabIndex = 9
        Me.label5.Text = "Password"
        '
        'textBox4
        '
        Me.textBox4.Location = New System.Drawing.Point(90, 119)
        Me.textBox4.Name = "textBox4"
        Me.textBox4.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.textBox4.Size = New System.Drawing.Size(120, 20)
        Me.textBox4.TabIndex = 10
        '
        'label6
        '
        Me.label6.Location = New System.Drawing.Point(12, 148)
        Me.label6.Name = "label6"
        Me.label6.Size = New System.Drawing.Size(72, 13)
        Me.label6.TabIndex = 11
        Me.label6.Text = "Mountpoint"
        '
        'listBox1
        '
        Me.listBox1.HorizontalScrollbar = True
        Me.listBox1.Location = New System.Drawing.Point(90, 145)
        Me.listBox1.Name = "listBox1"
        Me.listBox1.Size = New System.Drawing.Size(310, 82)
        Me.listBox1.TabIndex = 12
        '
        'button1
        '
        Me.button1.Location = New System.Drawing.Point(300, 39)
        Me.button1.Name = "button1"
        Me.button1.Size = New System.Drawing.Size(100, 23)
        Me.button1.TabIndex = 13
        Me.button1.Text = "Source table"
        Me.button1.UseVisualStyleBackColor = True
        AddHandler Me.button1.Click, AddressOf Me.Button1Click
        '
        'button4
        '
        Me.button4.Location = New System.Drawing.Point(300, 65)
        Me.button4.Name = "button4"
        Me.button4.Size = New System.Drawing.Size(100, 23)
        Me.button4.TabIndex = 14
        Me.button4.Text = "Connect"
        Me.button4.UseVisualStyleBackColor = True
        AddHandler Me.button4.Click, AddressOf Me.Button4Click
        '
        'label7
        '
        Me.label7.Location = New System.Drawing.Point(12, 238)
        Me.label7.Name = "label7"
        Me.label7.Size = New System.Drawing.Size(270, 13)
        Me.label7.TabIndex = 15
        Me.label7.Text = "Not connected"
        '
        'label8
        '
        Me.label8.Location = New System.Drawing.Point(288, 238)
        Me.label8.Name = "label8"
        Me.label8.Size = New System.Drawing.Size(112, 13)
        Me.label8.TabIndex = 16
        Me.label8.Text = "Bytes: 0"
        Me.label8.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'NtripDip
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(412, 262)
        Me.Controls.Add(Me.label8)
        Me.Controls.Add(Me.label7)
        Me.Controls.Add(Me.button4)
        Me.Controls.Add(Me.button1)
        Me.Controls.Add(Me.listBox1)
        Me.Controls.Add(Me.label6)
        Me.Controls.Add(Me.textBox4)
        Me.Controls.Add(Me.label5)
        Me.Controls.Add(Me.textBox3)
        Me.Controls.Add(Me.label4)
        Me.Controls.Add(Me.textBox2)
        Me.Controls.Add(Me.label3)
        Me.Controls.Add(Me.textBox1)
        Me.Controls.Add(Me.label2)
        Me.Controls.Add(Me.checkBox1)
        Me.Controls.Add(Me.comboBox1)
        Me.Controls.Add(Me.label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "NtripDip"
        Me.Text = "DIP / NTRIP"
        AddHandler Load, AddressOf Me.NtripDipLoad
        AddHandler FormClosed, AddressOf Me.NtripDipFormClosed
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private label8 As System.Windows.Forms.Label
    Private label7 As System.Windows.Forms.Label
    Private button4 As System.Windows.Forms.Button
    Private button1 As System.Windows.Forms.Button
    Private listBox1 As System.Windows.Forms.ListBox
    Private label6 As System.Windows.Forms.Label
    Private textBox4 As System.Windows.Forms.TextBox
    Private label5 As System.Windows.Forms.Label
    Private textBox3 As System.Windows.Forms.TextBox
    Private label4 As System.Windows.Forms.Label
    Private textBox2 As System.Windows.Forms.TextBox
    Private label3 As System.Windows.Forms.Label
    Private textBox1 As System.Windows.Forms.TextBox
    Private label2 As System.Windows.Forms.Label
    Private checkBox1 As System.Windows.Forms.CheckBox
    Private comboBox1 As System.Windows.Forms.ComboBox
    Private label1 As System.Windows.Forms.Label
End Class
