Partial Public Class IAccess

    Public Sub New()
        ' Runs the component initialization each time a new instance is constructed.
        Me.InitializeComponent()
    End Sub


End Class
