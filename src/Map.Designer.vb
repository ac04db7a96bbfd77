Partial Class Map
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Designer variable used to keep track of non-visual components.
	''' </summary>
	Private components As System.ComponentModel.IContainer
	
	''' <summary>
	''' Disposes resources used by the form.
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
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Map))
		Me.axMap1 = New AxMapWinGIS.AxMap
		Me.logger1 = New Log.Logger
		Me.button1 = New System.Windows.Forms.Button
		Me.button2 = New System.Windows.Forms.Button
		Me.checkBox1 = New System.Windows.Forms.CheckBox
		Me.openFileDialog1 = New System.Windows.Forms.OpenFileDialog
		Me.checkBox2 = New System.Windows.Forms.CheckBox
		CType(Me.axMap1,System.ComponentModel.ISupportInitialize).BeginInit
		Me.SuspendLayout
		'
		'axMap1
		'
		Me.axMap1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top  _
						Or System.Windows.Forms.AnchorStyles.Bottom)  _
						Or System.Windows.Forms.AnchorStyles.Left)  _
						Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
		Me.axMap1.Enabled = true
		Me.axMap1.Location = New System.Drawing.Point(252, 12)
		Me.axMap1.Name = "axMap1"
		Me.axMap1.OcxState = CType(resources.GetObject("axMap1.OcxState"),System.Windows.Forms.AxHost.State)
		Me.axMap1.Size = New System.Drawing.Size(375, 274)
		Me.axMap1.TabIndex = 0
		'
		'logger1
		'
		Me.logger1.Location = New System.Drawing.Point(12, 12)
		Me.logger1.Name = "logger1"
		Me.logger1.Size = New System.Drawing.Size(234, 209)
		Me.logger1.TabIndex = 1
		AddHandler Me.logger1.ToSend, AddressOf Me.Logger1ToSend
		'
		'button1
		'
		Me.button1.Location = New System.Drawing.Point(171, 227)
		Me.button1.Name = "button1"
		Me.button1.Size = New System.Drawing.Size(75, 23)
		Me.button1.TabIndex = 2
		Me.button1.Text = "Measure"
		Me.button1.UseVisualStyleBackColor = true
		AddHandler Me.button1.Click, AddressOf Me.Button1Click
		'
		'button2
		'
		Me.button2.Location = New System.Drawing.Point(171, 256)
		Me.button2.Name = "button2"
		Me.button2.Size = New System.Drawing.Size(75, 23)
		Me.button2.TabIndex = 3
		Me.button2.Text = "Refresh"
		Me.button2.UseVisualStyleBackColor = true
		AddHandler Me.button2.Click, AddressOf Me.Button2Click
		'
		'checkBox1
		'
		Me.checkBox1.Location = New System.Drawing.Point(12, 227)
		Me.checkBox1.Name = "checkBox1"
		Me.checkBox1.Size = New System.Drawing.Size(138, 24)
		Me.checkBox1.TabIndex = 4
		Me.checkBox1.Text = "Display cursor Pos."
		Me.checkBox1.UseVisualStyleBackColor = true
		AddHandler Me.checkBox1.CheckedChanged, AddressOf Me.CheckBox1CheckedChanged
		'
		'openFileDialog1
		'
		Me.openFileDialog1.FileName = "openFileDialog1"
		'
		'checkBox2
		'
		Me.checkBox2.Location = New System.Drawing.Point(12, 255)
		Me.checkBox2.Name = "checkBox2"
		Me.checkBox2.Size = New System.Drawing.Size(138, 24)
		Me.checkBox2.TabIndex = 5
		Me.checkBox2.Text = "Center on position"
		Me.checkBox2.UseVisualStyleBackColor = true
		'
		'Map
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
		Me.ClientSize = New System.Drawing.Size(639, 298)
		Me.Controls.Add(Me.checkBox2)
		Me.Controls.Add(Me.checkBox1)
		Me.Controls.Add(Me.button2)
		Me.Controls.Add(Me.button1)
		Me.Controls.Add(Me.logger1)
		Me.Controls.Add(Me.axMap1)
		Me.DoubleBuffered = true
		Me.Icon = CType(resources.GetObject("$this.Icon"),System.Drawing.Icon)
		Me.Name = "Map"
		Me.Text = "Map"
		AddHandler Load, AddressOf Me.MapLoad
		CType(Me.axMap1,System.ComponentModel.ISupportInitialize).EndInit
		Me.ResumeLayout(false)
	End Sub
	Private checkBox2 As System.Windows.Forms.CheckBox
	Private openFileDialog1 As System.Windows.Forms.OpenFileDialog
	Private checkBox1 As System.Windows.Forms.CheckBox
	Private button2 As System.Windows.Forms.Button
	Private button1 As System.Windows.Forms.Button
	Private logger1 As Log.Logger
	Private axMap1 As AxMapWinGIS.AxMap


End Class
