<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class IAccess
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.webBrowser1 = New System.Windows.Forms.WebBrowser()
        Me.SuspendLayout()
        '
        'webBrowser1
        '
        Me.webBrowser1.AllowNavigation = False
        Me.webBrowser1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.webBrowser1.Location = New System.Drawing.Point(0, 0)
        Me.webBrowser1.MinimumSize = New System.Drawing.Size(20, 20)
        Me.webBrowser1.Name = "webBrowser1"
        Me.webBrowser1.Size = New System.Drawing.Size(544, 433)
        Me.webBrowser1.TabIndex = 0
        Me.webBrowser1.TabStop = False
        Me.webBrowser1.Url = New System.Uri("http://www.receiver-vendor.example/test/arrow.html?lat=44.21&lon=003.152&elv=5&numSatsUsed=0&pdop=1" & _
                "0&hdop=20&vdop=1&diffAge=100&diffType=5&diffStn=342&xyzAccuracy=9&zAccuracy=100&" & _
                "xyAccuracy=0&geoidSep=9", System.UriKind.Absolute)
        '
        'IAccess
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(544, 433)
        Me.Controls.Add(Me.webBrowser1)
        Me.Name = "IAccess"
        Me.Text = "IAccess"
        Me.ResumeLayout(False)

    End Sub
    Private webBrowser1 As System.Windows.Forms.WebBrowser
End Class
