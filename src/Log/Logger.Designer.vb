Namespace Log

    Partial Class Logger
        Inherits System.Windows.Forms.UserControl

        ''' <summary>
        ''' Designer variable used to keep track of non-visual components.
        ''' </summary>
        Private components As System.ComponentModel.IContainer

        ''' <summary>
        ''' Disposes resources used by the control.
        ''' </summary>
        ''' <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then
                If components IsNot Nothing Then
                    components.Dispose()
                End If
            End If
            MyBase.Dispose(disposing)
        End Sub

        ''' <summary>
        ''' This method is required for Windows Forms designer support.
        ''' Do not change the method contents inside the source code editor. The Forms designer might
        ''' not be able to load this method if it was changed manually.
        ''' </summary>
        Private Sub InitializeComponent()
            Me.groupBox1 = New System.Windows.Forms.GroupBox
            Me.label1 = New System.Windows.Forms.Label
            Me.label2 = New System.Windows.Forms.Label
            Me.label3 = New System.Windows.Forms.Label
            Me.label4 = New System.Windows.Forms.Label
            Me.label5 = New System.Windows.Forms.Label
            Me.label6 = New System.Windows.Forms.Label
            Me.label7 = New System.Windows.Forms.Label
            Me.label8 = New System.Windows.Forms.Label
            Me.label9 = New System.Windows.Forms.Label
            Me.label10 = New System.Windows.Forms.Label
            Me.label11 = New System.Windows.Forms.Label
            Me.textBox1 = New System.Windows.Forms.TextBox
            Me.button1 = New System.Windows.Forms.Button
            Me.label12 = New System.Windows.Forms.Label
            Me.textBox2 = New System.Windows.Forms.TextBox
            Me.button2 = New System.Windows.Forms.Button
            Me.groupBox1.SuspendLayout
            Me.SuspendLayout
            '
            'groupBox1
            '
            Me.groupBox1.Controls.Add(Me.label1)
            Me.groupBox1.Controls.Add(Me.label6)
            Me.groupBox1.Controls.Add(Me.label2)
            Me.groupBox1.Controls.Add(Me.label7)
            Me.groupBox1.Controls.Add(Me.label3)
            Me.groupBox1.Controls.Add(Me.label8)
            Me.groupBox1.Controls.Add(Me.label4)
            Me.groupBox1.Controls.Add(Me.label9)
            Me.groupBox1.Controls.Add(Me.label5)
            Me.groupBox1.Controls.Add(Me.label10)
            Me.groupBox1.Location = New System.Drawing.Point(3, 3)
            Me.groupBox1.Name = "groupBox1"
            Me.groupBox1.Size = New System.Drawing.Size(228, 128)
            Me.groupBox1.TabIndex = 0
            Me.groupBox1.TabStop = false
            Me.groupBox1.Text = "Current fix"
            '
            'label1
            '
            Me.label1.Location = New System.Drawing.Point(8, 19)
            Me.label1.Name = "label1"
            Me.label1.Size = New System.Drawing.Size(70, 18)
            Me.label1.TabIndex = 0
            Me.label1.Text = "Latitude"
            '
            'label6
            '
            Me.label6.Location = New System.Drawing.Point(80, 19)
            Me.label6.Name = "label6"
            Me.label6.Size = New System.Drawing.Size(140, 18)
            Me.label6.TabIndex = 1
            Me.label6.Text = "-"
            '
            'label2
            '
            Me.label2.Location = New System.Drawing.Point(8, 40)
            Me.label2.Name = "label2"
            Me.label2.Size = New System.Drawing.Size(70, 18)
            Me.label2.TabIndex = 2
            Me.label2.Text = "Longitude"
            '
            'label7
            '
            Me.label7.Location = New System.Drawing.Point(80, 40)
            Me.label7.Name = "label7"
            Me.label7.Size = New System.Drawing.Size(140, 18)
            Me.label7.TabIndex = 3
            Me.label7.Text = "-"
            '
            'label3
            '
            Me.label3.Location = New System.Drawing.Point(8, 61)
            Me.label3.Name = "label3"
            Me.label3.Size = New System.Drawing.Size(70, 18)
            Me.label3.TabIndex = 4
            Me.label3.Text = "Height"
            '
            'label8
            '
            Me.label8.Location = New System.Drawing.Point(80, 61)
            Me.label8.Name = "label8"
            Me.label8.Size = New System.Drawing.Size(140, 18)
            Me.label8.TabIndex = 5
            Me.label8.Text = "-"
            '
            'label4
            '
            Me.label4.Location = New System.Drawing.Point(8, 82)
            Me.label4.Name = "label4"
            Me.label4.Size = New System.Drawing.Size(70, 18)
            Me.label4.TabIndex = 6
            Me.label4.Text = "Accuracy"
            '
            'label9
            '
            Me.label9.Location = New System.Drawing.Point(80, 82)
            Me.label9.Name = "label9"
            Me.label9.Size = New System.Drawing.Size(140, 18)
            Me.label9.TabIndex = 7
            Me.label9.Text = "-"
            '
            'label5
            '
            Me.label5.Location = New System.Drawing.Point(8, 103)
            Me.label5.Name = "label5"
            Me.label5.Size = New System.Drawing.Size(70, 18)
            Me.label5.TabIndex = 8
            Me.label5.Text = "Speed"
            '
            'label10
            '
            Me.label10.Location = New System.Drawing.Point(80, 103)
            Me.label10.Name = "label10"
            Me.label10.Size = New System.Drawing.Size(140, 18)
            Me.label10.TabIndex = 9
            Me.label10.Text = "-"
            '
            'label11
            '
            Me.label11.Location = New System.Drawing.Point(3, 144)
            Me.label11.Name = "label11"
            Me.label11.Size = New System.Drawing.Size(60, 18)
            Me.label11.TabIndex = 1
            Me.label11.Text = "Name"
            '
            'textBox1
            '
            Me.textBox1.Location = New System.Drawing.Point(66, 141)
            Me.textBox1.Name = "textBox1"
            Me.textBox1.Size = New System.Drawing.Size(100, 20)
            Me.textBox1.TabIndex = 2
            '
            'button1
            '
            Me.button1.Location = New System.Drawing.Point(172, 139)
            Me.button1.Name = "button1"
            Me.button1.Size = New System.Drawing.Size(59, 23)
            Me.button1.TabIndex = 3
            Me.button1.Text = "Log"
            Me.button1.UseVisualStyleBackColor = true
            AddHandler Me.button1.Click, AddressOf Me.Button1Click
            '
            'label12
            '
            Me.label12.Location = New System.Drawing.Point(3, 174)
            Me.label12.Name = "label12"
            Me.label12.Size = New System.Drawing.Size(60, 18)
            Me.label12.TabIndex = 4
            Me.label12.Text = "Command"
            '
            'textBox2
            '
            Me.textBox2.Location = New System.Drawing.Point(66, 171)
            Me.textBox2.Name = "textBox2"
            Me.textBox2.Size = New System.Drawing.Size(100, 20)
            Me.textBox2.TabIndex = 5
            '
            'button2
            '
            Me.button2.Location = New System.Drawing.Point(172, 169)
            Me.button2.Name = "button2"
            Me.button2.Size = New System.Drawing.Size(59, 23)
            Me.button2.TabIndex = 6
            Me.button2.Text = "Send"
            Me.button2.UseVisualStyleBackColor = true
            AddHandler Me.button2.Click, AddressOf Me.Button2Click
            '
            'Logger
            '
            Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
            Me.Controls.Add(Me.button2)
            Me.Controls.Add(Me.textBox2)
            Me.Controls.Add(Me.label12)
            Me.Controls.Add(Me.button1)
            Me.Controls.Add(Me.textBox1)
            Me.Controls.Add(Me.label11)
            Me.Controls.Add(Me.groupBox1)
            Me.Name = "Logger"
            Me.Size = New System.Drawing.Size(234, 209)
            Me.groupBox1.ResumeLayout(false)
            Me.ResumeLayout(false)
            Me.PerformLayout
        End Sub
        Private button2 As System.Windows.Forms.Button
        Private textBox2 As System.Windows.Forms.TextBox
        Private label12 As System.Windows.Forms.Label
        Private button1 As System.Windows.Forms.Button
        Private textBox1 As System.Windows.Forms.TextBox
        Private label11 As System.Windows.Forms.Label
        Private label10 As System.Windows.Forms.Label
        Private label9 As System.Windows.Forms.Label
        Private label8 As System.Windows.Forms.Label
        Private label7 As System.Windows.Forms.Label
        Private label6 As System.Windows.Forms.Label
        Private label5 As System.Windows.Forms.Label
        Private label4 As System.Windows.Forms.Label
        Private label3 As System.Windows.Forms.Label
        Private label2 As System.Windows.Forms.Label
        Private label1 As System.Windows.Forms.Label
        Private groupBox1 As System.Windows.Forms.GroupBox

    End Class

End Namespace
