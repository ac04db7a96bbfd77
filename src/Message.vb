''' <summary>
''' Shows the text set through Msg in a label and closes itself when its button is clicked.
''' </summary>
Public Class Message

    Public Sub New()
        InitializeComponent()
    End Sub

    Public WriteOnly Property Msg As String
        Set(ByVal value As String)
            label1.Text = value
        End Set
    End Property

    Private Sub Button1Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Close()
    End Sub
End Class
