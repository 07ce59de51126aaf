''' <summary>
''' Button1 starts whatever RichTextBox1.Tag holds, then ends the whole application.
''' </summary>
Public Class FrmWowo

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        Process.Start(RichTextBox1.Tag)
        Application.Exit()
    End Sub
End Class
