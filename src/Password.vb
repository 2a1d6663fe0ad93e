Public Class Password
    ''' <summary>
    ''' Set True only when OK is pressed with the right password.
    ''' </summary>
    Public OK As Boolean = False

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If TextBox1.Text <> My.Settings.ResetPassword Then
            MsgBox("Password salah")
            Exit Sub
        End If
        OK = True
        Me.Close()
    End Sub
End Class
