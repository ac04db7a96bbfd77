Partial Class Parameters
    Inherits System.Windows.Forms.Form

    'Form overrides Dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Me.groupBox1 = New System.Windows.Forms.GroupBox()
        Me.radioButton1 = New System.Windows.Forms.RadioButton()
        Me.radioButton2 = New System.Windows.Forms.RadioButton()
        Me.groupBox2 = New System.Windows.Forms.GroupBox()
        Me.radioButton3 = New System.Windows.Forms.RadioButton()
        Me.radioButton4 = New System.Windows.Forms.RadioButton()
        Me.label1 = New System.Windows.Forms.Label()
        Me.textBox1 = New System.Windows.Forms.TextBox()
        Me.groupBox3 = New System.Windows.Forms.GroupBox()
        Me.radioButton5 = New System.Windows.Forms.RadioButton()
        Me.radioButton6 = New System.Windows.Forms.RadioButton()
        Me.button1 = New System.Windows.Forms.Button()
        Me.button2 = New System.Windows.Forms.Button()
        Me.groupBox1.SuspendLayout()
        Me.groupBox2.SuspendLayout()
        Me.groupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'groupBox1
        '
        Me.groupBox1.Controls.Add(Me.radioButton1)
        Me.groupBox1.Controls.Add(Me.radioButton2)
        Me.groupBox1.Location = New System.Drawing.Point(12, 12)
        Me.groupBox1.Name = "groupBox1"
        Me.groupBox1.Size = New System.Drawing.Size(276, 70)
        Me.groupBox1.TabIndex = 0
        Me.groupBox1.TabStop = False
        Me.groupBox1.Text = "Height reference"
        '
        'radioButton1
        '
        Me.radioButton1.Location = New System.Drawing.Point(12, 19)
        Me.radioButton1.Name = "radioButton1"
        Me.radioButton1.Size = New System.Drawing.Size(250, 22)
        Me.radioButton1.TabIndex = 0
        Me.radioButton1.TabStop = True
        Me.radioButton1.Text = "Mean sea level (MSL)"
        Me.radioButton1.UseVisualStyleBackColor = True
        '
        'radioButton2
        '
        Me.radioButton2.Location = New System.Drawing.Point(12, 42)
        Me.radioButton2.Name = "radioButton2"
        Me.radioButton2.Size = New System.Drawing.Size(250, 22)
        Me.radioButton2.TabIndex = 1
        Me.radioButton2.TabStop = True
        Me.radioButton2.Text = "Ellipsoid"
        Me.radioButton2.UseVisualStyleBackColor = True
        '
        'groupBox2
        '
        Me.groupBox2.Controls.Add(Me.radioButton3)
        Me.groupBox2.Controls.Add(Me.radioButton4)
        Me.groupBox2.Location = New System.Drawing.Point(12, 88)
        Me.groupBox2.Name = "groupBox2"
        Me.groupBox2.Size = New System.Drawing.Size(276, 70)
        Me.groupBox2.TabIndex = 1
        Me.groupBox2.TabStop = False
        Me.groupBox2.Text = "Height units"
        '
        'radioButton3
        '
        Me.radioButton3.Location = New System.Drawing.Point(12, 19)
        Me.radioButton3.Name = "radioButton3"
        Me.radioButton3.Size = New System.Drawing.Size(250, 22)
        Me.radioButton3.TabIndex = 0
        Me.radioButton3.TabStop = True
        Me.radioButton3.Text = "Metres"
        Me.radioButton3.UseVisualStyleBackColor = True
        '
        'radioButton4
        '
        Me.radioButton4.Location = New System.Drawing.Point(12, 42)
        Me.radioButton4.Name = "radioButton4"
        Me.radioButton4.Size = New System.Drawing.Size(250, 22)
        Me.radioButton4.TabIndex = 1
        Me.radioButton4.TabStop = True
        Me.radioButton4.Text = "Feet"
        Me.radioButton4.UseVisualStyleBackColor = True
        '
        'label1
        '
        Me.label1.Location = New System.Drawing.Point(12, 166)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(150, 20)
        Me.label1.TabIndex = 2
        Me.label1.Text = "Antenna offset (m) :"
        Me.label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'textBox1
        '
        Me.textBox1.Location = New System.Drawing.Point(168, 166)
        Me.textBox1.Name = "textBox1"
        Me.textBox1.Size = New System.Drawing.Size(80, 20)
        Me.textBox1.TabIndex = 3
        Me.textBox1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'groupBox3
        '
        Me.groupBox3.Controls.Add(Me.radioButton5)
        Me.groupBox3.Controls.Add(Me.radioButton6)
        Me.groupBox3.Location = New System.Drawing.Point(12, 196)
        Me.groupBox3.Name = "groupBox3"
        Me.groupBox3.Size = New System.Drawing.Size(276, 70)
        Me.groupBox3.TabIndex = 4
        Me.groupBox3.TabStop = False
        Me.groupBox3.Text = "NMEA output"
        '
        'radioButton5
        '
        Me.radioButton5.Location = New System.Drawing.Point(12, 19)
        Me.radioButton5.Name = "radioButton5"
        Me.radioButton5.Size = New System.Drawing.Size(250, 22)
        Me.radioButton5.TabIndex = 0
        Me.radioButton5.TabStop = True
        Me.radioButton5.Text = "Virtual COM port"
        Me.radioButton5.UseVisualStyleBackColor = True
        '
        'radioButton6
        '
        Me.radioButton6.Location = New System.Drawing.Point(12, 42)
        Me.radioButton6.Name = "radioButton6"
        Me.radioButton6.Size = New System.Drawing.Size(250, 22)
        Me.radioButton6.TabIndex = 1
        Me.radioButton6.TabStop = True
        Me.radioButton6.Text = "TCP server on 127.0.0.1"
        Me.radioButton6.UseVisualStyleBackColor = True
        '
        'button1
        '
        Me.button1.Location = New System.Drawing.Point(132, 278)
        Me.button1.Name = "button1"
        Me.button1.Size = New System.Drawing.Size(75, 23)
        Me.button1.TabIndex = 5
        Me.button1.Text = "OK"
        Me.button1.UseVisualStyleBackColor = True
        AddHandler Me.button1.Click, AddressOf Me.Button1Click
        '
        'button2
        '
        Me.button2.Location = New System.Drawing.Point(213, 278)
        Me.button2.Name = "button2"
        Me.button2.Size = New System.Drawing.Size(75, 23)
        Me.button2.TabIndex = 6
        Me.button2.Text = "Cancel"
        Me.button2.UseVisualStyleBackColor = True
        AddHandler Me.button2.Click, AddressOf Me.Button2Click
        '
        'Parameters
        '
        Me.AcceptButton = Me.button1
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.button2
        Me.ClientSize = New System.Drawing.Size(300, 313)
        Me.Controls.Add(Me.button2)
        Me.Controls.Add(Me.button1)
        Me.Controls.Add(Me.groupBox3)
        Me.Controls.Add(Me.textBox1)
        Me.Controls.Add(Me.label1)
        Me.Controls.Add(Me.groupBox2)
        Me.Controls.Add(Me.groupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Parameters"
        Me.Text = "Parameters"
        Me.groupBox1.ResumeLayout(False)
        Me.groupBox2.ResumeLayout(False)
        Me.groupBox3.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private button2 As System.Windows.Forms.Button
    Private button1 As System.Windows.Forms.Button
    Private radioButton6 As System.Windows.Forms.RadioButton
    Private radioButton5 As System.Windows.Forms.RadioButton
    Private groupBox3 As System.Windows.Forms.GroupBox
    Private textBox1 As System.Windows.Forms.TextBox
    Private label1 As System.Windows.Forms.Label
    Private radioButton4 As System.Windows.Forms.RadioButton
    Private radioButton3 As System.Windows.Forms.RadioButton
    Private groupBox2 As System.Windows.Forms.GroupBox
    Private radioButton2 As System.Windows.Forms.RadioButton
    Private radioButton1 As System.Windows.Forms.RadioButton
    Private groupBox1 As System.Windows.Forms.GroupBox
End Class
