Partial Class InfoGNSS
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
        Me.groupBox2 = New System.Windows.Forms.GroupBox()
        Me.groupBox3 = New System.Windows.Forms.GroupBox()
        Me.label1 = New System.Windows.Forms.Label()
        Me.label2 = New System.Windows.Forms.Label()
        Me.label3 = New System.Windows.Forms.Label()
        Me.label4 = New System.Windows.Forms.Label()
        Me.label5 = New System.Windows.Forms.Label()
        Me.label6 = New System.Windows.Forms.Label()
        Me.label7 = New System.Windows.Forms.Label()
        Me.label8 = New System.Windows.Forms.Label()
        Me.label9 = New System.Windows.Forms.Label()
        Me.label10 = New System.Windows.Forms.Label()
        Me.label11 = New System.Windows.Forms.Label()
        Me.label12 = New System.Windows.Forms.Label()
        Me.label13 = New System.Windows.Forms.Label()
        Me.label14 = New System.Windows.Forms.Label()
        Me.label15 = New System.Windows.Forms.Label()
        Me.label16 = New System.Windows.Forms.Label()
        Me.label17 = New System.Windows.Forms.Label()
        Me.label18 = New System.Windows.Forms.Label()
        Me.label19 = New System.Windows.Forms.Label()
        Me.label20 = New System.Windows.Forms.Label()
        Me.label21 = New System.Windows.Forms.Label()
        Me.label22 = New System.Windows.Forms.Label()
        Me.label23 = New System.Windows.Forms.Label()
        Me.label24 = New System.Windows.Forms.Label()
        Me.label25 = New System.Windows.Forms.Label()
        Me.label26 = New System.Windows.Forms.Label()
        Me.label27 = New System.Windows.Forms.Label()
        Me.label28 = New System.Windows.Forms.Label()
        Me.groupBox1.SuspendLayout()
        Me.groupBox2.SuspendLayout()
        Me.groupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'groupBox1
        '
        Me.groupBox1.Controls.Add(Me.label1)
        Me.groupBox1.Controls.Add(Me.label2)
        Me.groupBox1.Controls.Add(Me.label3)
        Me.groupBox1.Controls.Add(Me.label4)
        Me.groupBox1.Controls.Add(Me.label5)
        Me.groupBox1.Controls.Add(Me.label6)
        Me.groupBox1.Controls.Add(Me.label7)
        Me.groupBox1.Controls.Add(Me.label8)
        Me.groupBox1.Controls.Add(Me.label9)
        Me.groupBox1.Controls.Add(Me.label10)
        Me.groupBox1.Controls.Add(Me.label11)
        Me.groupBox1.Controls.Add(Me.label12)
        Me.groupBox1.Controls.Add(Me.label13)
        Me.groupBox1.Controls.Add(Me.label14)
        Me.groupBox1.Controls.Add(Me.label15)
        Me.groupBox1.Controls.Add(Me.label16)
        Me.groupBox1.Controls.Add(Me.label17)
        Me.groupBox1.Controls.Add(Me.label18)
        Me.groupBox1.Location = New System.Drawing.Point(12, 12)
        Me.groupBox1.Name = "groupBox1"
        Me.groupBox1.Size = New System.Drawing.Size(300, 210)
        Me.groupBox1.TabIndex = 0
        Me.groupBox1.TabStop = False
        Me.groupBox1.Text = "Position (GGA)"
        '
        'label1
        '
        Me.label1.Location = New System.Drawing.Point(6, 20)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(140, 20)
        Me.label1.TabIndex = 0
        Me.label1.Text = "UTC time :"
        Me.label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'label2
        '
        Me.label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.label2.Location = New System.Drawing.Point(150, 20)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(140, 20)
        Me.label2.TabIndex = 1
        Me.label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'label3
        '
        Me.label3.Location = New System.Drawing.Point(6, 40)
        Me.label3.Name = "label3"
        Me.label3.Size = New System.Drawing.Size(140, 20)
        Me.label3.TabIndex = 2
        Me.label3.Text = "Latitude :"
        Me.label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'label4
        '
        Me.label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.label4.Location = New System.Drawing.Point(150, 40)
        Me.label4.Name = "label4"
        Me.label4.Size = New System.Drawing.Size(140, 20)
        Me.label4.TabIndex = 3
        Me.label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'label5
        '
        Me.label5.Location = New System.Drawing.Point(6, 60)
        Me.label5.Name = "label5"
        Me.label5.Size = New System.Drawing.Size(140, 20)
        Me.label5.TabIndex = 4
        Me.label5.Text = "Longitude :"
        Me.label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'label6
        '
        Me.label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.label6.Location = New System.Drawing.Point(150, 60)
        Me.label6.Name = "label6"
        Me.label6.Size = New System.Drawing.Size(140, 20)
        Me.label6.TabIndex = 5
        Me.label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'label7
        '
        Me.label7.Location = New System.Drawing.Point(6, 80)
        Me.label7.Name = "label7"
        Me.label7.Size = New System.Drawing.Size(140, 20)
        Me.label7.TabIndex = 6
        Me.label7.Text = "Height :"
        Me.label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'label8
        '
        Me.label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.label8.Location = New System.Drawing.Point(150, 80)
        Me.label8.Name = "label8"
        Me.label8.Size = New System.Drawing.Size(140, 20)
        Me.label8.TabIndex = 7
        Me.label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'label9
        '
        Me.label9.Location = New System.Drawing.Point(6, 100)
        Me.label9.Name = "label9"
        Me.label9.Size = New System.Drawing.Size(140, 20)
        Me.label9.TabIndex = 8
        Me.label9.Text = "Fix quality :"
        Me.label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'label10
        '
        Me.label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.label10.Location = New System.Drawing.Point(150, 100)
        Me.label10.Name = "label10"
        Me.label10.Size = New System.Drawing.Size(140, 20)
        Me.label10.TabIndex = 9
        Me.label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'label11
        '
        Me.label11.Location = New System.Drawing.Point(6, 120)
        Me.label11.Name = "label11"
        Me.label11.Size = New System.Drawing.Size(140, 20)
        Me.label11.TabIndex = 10
        Me.label11.Text = "Satellites used :"
        Me.label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'label12
        '
        Me.label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.label12.Location = New System.Drawing.Point(150, 120)
        Me.label12.Name = "label12"
        Me.label12.Size = New System.Drawing.Size(140, 20)
        Me.label12.TabIndex = 11
        Me.label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'label13
        '
        Me.label13.Location = New System.Drawing.Point(6, 140)
        Me.label13.Name = "label13"
        Me.label13.Size = New System.Drawing.Size(140, 20)
        Me.label13.TabIndex = 12
        Me.label13.Text = "HDOP :"
        Me.label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'label14
        '
        Me.label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.label14.Location = New System.Drawing.Point(150, 140)
        Me.label14.Name = "label14"
        Me.label14.Size = New System.Drawing.Size(140, 20)
        Me.label14.TabIndex = 13
        Me.label14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'label15
        '
        Me.label15.Location = New System.Drawing.Point(6, 160)
        Me.label15.Name = "label15"
        Me.label15.Size = New System.Drawing.Size(140, 20)
        Me.label15.TabIndex = 14
        Me.label15.Text = "Age of corrections (s) :"
        Me.label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'label16
        '
        Me.label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.label16.Location = New System.Drawing.Point(150, 160)
        Me.label16.Name = "label16"
        Me.label16.Size = New System.Drawing.Size(140, 20)
        Me.label16.TabIndex = 15
        Me.label16.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'label17
        '
        Me.label17.Location = New System.Drawing.Point(6, 180)
        Me.label17.Name = "label17"
        Me.label17.Size = New System.Drawing.Size(140, 20)
        Me.label17.TabIndex = 16
        Me.label17.Text = "Reference station :"
        Me.label17.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'label18
        '
        Me.label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.label18.Location = New System.Drawing.Point(150, 180)
        Me.label18.Name = "label18"
        Me.label18.Size = New System.Drawing.Size(140, 20)
        Me.label18.TabIndex = 17
        Me.label18.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'groupBox2
        '
        Me.groupBox2.Controls.Add(Me.label19)
        Me.groupBox2.Controls.Add(Me.label20)
        Me.groupBox2.Controls.Add(Me.label21)
        Me.groupBox2.Controls.Add(Me.label22)
        Me.groupBox2.Location = New System.Drawing.Point(12, 228)
        Me.groupBox2.Name = "groupBox2"
        Me.groupBox2.Size = New System.Drawing.Size(300, 70)
        Me.groupBox2.TabIndex = 1
        Me.groupBox2.TabStop = False
        Me.groupBox2.Text = "Velocity (VTG)"
        '
        'label19
        '
        Me.label19.Location = New System.Drawing.Point(6, 20)
        Me.label19.Name = "label19"
        Me.label19.Size = New System.Drawing.Size(140, 20)
        Me.label19.TabIndex = 0
        Me.label19.Text = "Speed :"
        Me.label19.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'label20
        '
        Me.label20.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.label20.Location = New System.Drawing.Point(150, 20)
        Me.label20.Name = "label20"
        Me.label20.Size = New System.Drawing.Size(140, 20)
        Me.label20.TabIndex = 1
        Me.label20.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'label21
        '
        Me.label21.Location = New System.Drawing.Point(6, 40)
        Me.label21.Name = "label21"
        Me.label21.Size = New System.Drawing.Size(140, 20)
        Me.label21.TabIndex = 2
        Me.label21.Text = "Course :"
        Me.label21.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'label22
        '
        Me.label22.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.label22.Location = New System.Drawing.Point(150, 40)
        Me.label22.Name = "label22"
        Me.label22.Size = New System.Drawing.Size(140, 20)
        Me.label22.TabIndex = 3
        Me.label22.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'groupBox3
        '
        Me.groupBox3.Controls.Add(Me.label23)
        Me.groupBox3.Controls.Add(Me.label24)
        Me.groupBox3.Controls.Add(Me.label25)
        Me.groupBox3.Controls.Add(Me.label26)
        Me.groupBox3.Controls.Add(Me.label27)
        Me.groupBox3.Controls.Add(Me.label28)
        Me.groupBox3.Location = New System.Drawing.Point(12, 304)
        Me.groupBox3.Name = "groupBox3"
        Me.groupBox3.Size = New System.Drawing.Size(300, 90)
        Me.groupBox3.TabIndex = 2
        Me.groupBox3.TabStop = False
        Me.groupBox3.Text = "Standard deviations (GST)"
        '
        'label23
        '
        Me.label23.Location = New System.Drawing.Point(6, 20)
        Me.label23.Name = "label23"
        Me.label23.Size = New System.Drawing.Size(140, 20)
        Me.label23.TabIndex = 0
        Me.label23.Text = "Latitude :"
        Me.label23.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'label24
        '
        Me.label24.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.label24.Location = New System.Drawing.Point(150, 20)
        Me.label24.Name = "label24"
        Me.label24.Size = New System.Drawing.Size(140, 20)
        Me.label24.TabIndex = 1
        Me.label24.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'label25
        '
        Me.label25.Location = New System.Drawing.Point(6, 40)
        Me.label25.Name = "label25"
        Me.label25.Size = New System.Drawing.Size(140, 20)
        Me.label25.TabIndex = 2
        Me.label25.Text = "Longitude :"
        Me.label25.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'label26
        '
        Me.label26.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.label26.Location = New System.Drawing.Point(150, 40)
        Me.label26.Name = "label26"
        Me.label26.Size = New System.Drawing.Size(140, 20)
        Me.label26.TabIndex = 3
        Me.label26.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'label27
        '
        Me.label27.Location = New System.Drawing.Point(6, 60)
        Me.label27.Name = "label27"
        Me.label27.Size = New System.Drawing.Size(140, 20)
        Me.label27.TabIndex = 4
        Me.label27.Text = "Height :"
        Me.label27.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'label28
        '
        Me.label28.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.label28.Location = New System.Drawing.Point(150, 60)
        Me.label28.Name = "label28"
        Me.label28.Size = New System.Drawing.Size(140, 20)
        Me.label28.TabIndex = 5
        Me.label28.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'InfoGNSS
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(324, 406)
        Me.Controls.Add(Me.groupBox1)
        Me.Controls.Add(Me.groupBox2)
        Me.Controls.Add(Me.groupBox3)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "InfoGNSS"
        Me.Text = "Info GNSS"
        Me.groupBox1.ResumeLayout(False)
        Me.groupBox2.ResumeLayout(False)
        Me.groupBox3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Private groupBox1 As System.Windows.Forms.GroupBox
    Private groupBox2 As System.Windows.Forms.GroupBox
    Private groupBox3 As System.Windows.Forms.GroupBox
    Private label1 As System.Windows.Forms.Label
    Private label2 As System.Windows.Forms.Label
    Private label3 As System.Windows.Forms.Label
    Private label4 As System.Windows.Forms.Label
    Private label5 As System.Windows.Forms.Label
    Private label6 As System.Windows.Forms.Label
    Private label7 As System.Windows.Forms.Label
    Private label8 As System.Windows.Forms.Label
    Private label9 As System.Windows.Forms.Label
    Private label10 As System.Windows.Forms.Label
    Private label11 As System.Windows.Forms.Label
    Private label12 As System.Windows.Forms.Label
    Private label13 As System.Windows.Forms.Label
    Private label14 As System.Windows.Forms.Label
    Private label15 As System.Windows.Forms.Label
    Private label16 As System.Windows.Forms.Label
    Private label17 As System.Windows.Forms.Label
    Private label18 As System.Windows.Forms.Label
    Private label19 As System.Windows.Forms.Label
    Private label20 As System.Windows.Forms.Label
    Private label21 As System.Windows.Forms.Label
    Private label22 As System.Windows.Forms.Label
    Private label23 As System.Windows.Forms.Label
    Private label24 As System.Windows.Forms.Label
    Private label25 As System.Windows.Forms.Label
    Private label26 As System.Windows.Forms.Label
    Private label27 As System.Windows.Forms.Label
    Private label28 As System.Windows.Forms.Label
End Class
