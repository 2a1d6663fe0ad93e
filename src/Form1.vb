Imports System.Data.SqlClient
Imports System.IO

''' <summary>
''' Main window: shows this computer's min limit and the picked shift, and opens the other forms.
''' </summary>
Public Class Form1
    ''' <summary>
    ''' Prefix of the table names: DBName_config and DBName_history.
    ''' </summary>
    Public DBName As String = "renvovo"
    Public sql_conn As New SqlConnection(My.Settings.ConnString)
    Public minlimitDef As Decimal = 0

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Dim sqlconf As New SqlDataAdapter("select * from " & DBName & "_config where compname=@compname", sql_conn)
            sqlconf.SelectCommand.Parameters.AddWithValue("@compname", My.Computer.Name)
            Dim dssqlconf As New DataSet
            sqlconf.Fill(dssqlconf)
            If dssqlconf.Tables(0).Rows.Count > 0 Then
                minlimitDef = dssqlconf.Tables(0).Rows(0)("MinLimit")
                txMinLimit.Text = dssqlconf.Tables(0).Rows(0)("MinLimit")
            End If
        Catch ex As Exception
            Dim em As New ErrorMessage
            em.RichTextBox1.Text = ex.Message
            em.ShowDialog()
        End Try
    End Sub

    ''' <summary>
    ''' Writes the grid's visible text columns as CSV: a header line, then the rows from startRow on
    ''' as the grid shows them.
    ''' </summary>
    Public Sub save_csv(fileName As String, grid As DataGridView, mode As FileMode, startRow As Integer)
        Dim cols = grid.Columns.Cast(Of DataGridViewColumn)().Where(Function(c) c.Visible AndAlso Not TypeOf c Is DataGridViewImageColumn).OrderBy(Function(c) c.DisplayIndex).ToList()
        Using sw As New StreamWriter(New FileStream(fileName, mode))
            sw.WriteLine(String.Join(",", cols.Select(Function(c) c.HeaderText)))
            For Each row As DataGridViewRow In grid.Rows.Cast(Of DataGridViewRow)().Skip(startRow)
                sw.WriteLine(String.Join(",", cols.Select(Function(c) row.Cells(c.Index).FormattedValue)))
            Next
        End Using
    End Sub

    Private Sub btConfig_Click(sender As Object, e As EventArgs) Handles btConfig.Click
        Dim cf As New Config
        cf.ShowDialog()
    End Sub

    Private Sub btReport_Click(sender As Object, e As EventArgs) Handles btReport.Click
        Dim rp As New Report
        rp.Show()
    End Sub

    Private Sub btShift_Click(sender As Object, e As EventArgs) Handles btShift.Click
        Dim sh As New Shift
        sh.ShowDialog()
        If sh.chosenShift > 0 Then lbShift.Text = "Shift " & sh.chosenShift
    End Sub
End Class
