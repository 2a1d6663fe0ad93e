''' <summary>
''' Sizes the picture box to the form's size minus its offset and fixed 30 and 50 pixel allowances,
''' on load and every resize.
''' </summary>
Public Class ShowImage
	Private Sub ShowImage_Load(sender As Object, e As EventArgs) Handles MyBase.Load
		PictureBox1.Width = Me.Width - PictureBox1.Left - 30
		PictureBox1.Height = Me.Height - PictureBox1.Top - 50
	End Sub

	Private Sub ShowImage_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize
		PictureBox1.Width = Me.Width - PictureBox1.Left - 30
		PictureBox1.Height = Me.Height - PictureBox1.Top - 50

	End Sub
End Class
