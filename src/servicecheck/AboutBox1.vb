Namespace servicecheck
Public Class AboutBox1
    ''' <summary>
    ''' Caption and Label1 are filled from the assembly's title and version attributes when the box
    ''' loads, with the version on its own second line.
    ''' </summary>
    Private Sub AboutBox1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Text = "About " + My.Application.Info.Title
        Label1.Text = My.Application.Info.Title + vbCrLf + "Version " + My.Application.Info.Version.ToString
    End Sub

    Private Sub OKButton_Click(sender As Object, e As EventArgs) Handles OKButton.Click
        Me.Close()
    End Sub
End Class
End Namespace
