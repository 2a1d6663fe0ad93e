''' <summary>
''' Dialog whose rich text box follows the form's width, with OK staying False unless Button1 closes
''' it so that the caller can check the result.
''' </summary>
Public Class ErrorMessage
    Public OK As Boolean = False

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        OK = True
        Me.Close()
    End Sub

    Private Sub ErrorMessage_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    Private Sub ErrorMessage_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize
        RichTextBox1.Width = Me.Width - 40
    End Sub
End Class
