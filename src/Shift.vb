''' <summary>
''' Lets the user pick one of three shifts: each button stores 1, 2 or 3 in chosenShift and closes
''' the form, while closing it otherwise leaves 0.
''' </summary>
Public Class Shift
    Public chosenShift As Short = 0

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        chosenShift = 1
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        chosenShift = 2
        Me.Close()
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        chosenShift = 3
        Me.Close()

    End Sub
End Class
