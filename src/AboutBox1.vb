''' <summary>
''' Fills the about dialog when it loads: the caption, title label and version label all come from
''' the application's assembly information.
''' </summary>
Public NotInheritable Class AboutBox1

    Private Sub AboutBox1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = "About " & My.Application.Info.Title
        Me.lblTitle.Text = My.Application.Info.Title
        Me.lblVersion.Text = "Version " & My.Application.Info.Version.ToString
    End Sub

End Class
