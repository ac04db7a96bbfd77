Public Class About

    Public Sub New()
        InitializeComponent()
    End Sub

    Public WriteOnly Property MapVersion As String
        Set(ByVal value As String)
            label3.Text = "Map control version " & value
        End Set
    End Property

    ' The program's name is the main window's title; MdiParent is set before Show.
    Private Sub AboutLoad(ByVal sender As System.Object, ByVal e As System.EventArgs)
        label1.Text = MdiParent.Text
        label2.Text = "Version " & Application.ProductVersion
    End Sub

    Private Sub Button1Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Close()
    End Sub
End Class
