' Lists this computer's history records for a chosen date range in a grid, exports them to CSV and
' opens the stored picture of the selected row. RefreshDB fills the grid and then styles columns
' by the aliases its query assigns, so the export and picture buttons only have rows to use after
' it runs. The en-US culture set on load decides how the grid's date and number formats render.
Imports System.Data.SqlClient
Imports System.Data.Sql
Imports System.IO

Public Class Report
    Private Sub btReport_Click(sender As Object, e As EventArgs) Handles btReport.Click
        ' An empty grid stops here with a message, before any save dialog opens.
        If DataGridView1.RowCount = 0 Then MsgBox("Tabel kosong") : Exit Sub

        SaveFileDialog1.DefaultExt = "csv"
        SaveFileDialog1.Filter = "Excel files (*.csv)|*.csv"
        ' The export runs only when the user confirms the dialog; the file mode and last argument
        ' pass straight to Form1.save_csv.
        If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Form1.save_csv(SaveFileDialog1.FileName, DataGridView1, FileMode.Create, 0)
        End If
    End Sub

    Private Sub btRefresh_Click(sender As Object, e As EventArgs) Handles btRefresh.Click
        Call RefreshDB()
    End Sub

    ''' <summary>
    ''' Each call builds a new adapter and DataSet and rebinds the grid, so no rows carry over from
    ''' the previous refresh.
    ''' </summary>
    Public Sub RefreshDB()
        Dim cmd As SqlDataAdapter
        ' The default query filters and orders by production date. Both queries return the same
        ' aliases, which the styling below looks up by name, so an alias must change in both
        ' queries and in those lookups together.
        cmd = New SqlDataAdapter("select p.HistoryID,p.TglTransaksi,p.TglProduksi,p.Produk,p.Berat,p.MinLimit,dbo.[Renvovo_GetShiftNew](p.tglproduksi,'08:00','16:00') Shift,p.CP,p.Compname,p.Toleransi ,p.MinConfig,dbo.Renvovo_GetReject(p.Berat,p.MinLimit)Reject,case when p2.TglTransaksi is null then 0 else 1 end as Verified,p2.TglTransaksi TglVerified,p2.Berat VerifiedWeight,p.Image from renvovo_history p left join renvovo_history p2 on p.accid=p2.historyid where p.accid is null and p.compname=@compname and p.tglproduksi>=@dari and p.tglproduksi<@hingga order by p.tglproduksi desc", Form1.sql_conn)
        ' With the scanning option chosen, the range applies to the transaction date instead.
        If rbScanning.Checked Then
            cmd = New SqlDataAdapter("select p.HistoryID,p.TglTransaksi,p.TglProduksi,p.Produk,p.Berat,p.MinLimit,dbo.[Renvovo_GetShiftNew](p.tglproduksi,'08:00','16:00') Shift,p.CP,p.Compname,p.Toleransi ,p.MinConfig,dbo.Renvovo_GetReject(p.Berat,p.MinLimit)Reject,case when p2.TglTransaksi is null then 0 else 1 end as Verified,p2.TglTransaksi TglVerified,p2.Berat VerifiedWeight,p.Image from renvovo_history p left join renvovo_history p2 on p.accid=p2.historyid where p.accid is null and p.compname=@compname and p.TglTransaksi>=@dari and p.TglTransaksi<@hingga order by p.TglTransaksi desc", Form1.sql_conn)
        End If
        ' Only rows stored under this machine's name are listed.
        cmd.SelectCommand.Parameters.AddWithValue("@compname", My.Computer.Name)
        cmd.SelectCommand.Parameters.AddWithValue("@dari", dtDari.Value.Date)
        ' The upper bound is exclusive and moves to midnight after the end date, so the whole end
        ' day counts: an end of 14:30 becomes 00:00 the next day, and a row at 23:59 still
        ' matches.
        cmd.SelectCommand.Parameters.AddWithValue("@hingga", dtHingga.Value.AddDays(1).Date)

        Dim ds As DataSet
        ds = New DataSet
        ds.Tables.Add("Data")
        cmd.Fill(ds, "Data")
        DataGridView1.DataSource = ds.Tables(0)

        ' The cast works because the grid generates an image column for the binary Image field;
        ' zoom scales each picture to its cell.
        Dim imageColumn As DataGridViewImageColumn = DataGridView1.Columns("Image")
        imageColumn.ImageLayout = DataGridViewImageCellLayout.Zoom
        imageColumn.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        DataGridView1.Columns("TglVerified").DefaultCellStyle.Format = "dd MMM yyyy HH:mm:ss"
        DataGridView1.Columns("TglTransaksi").DefaultCellStyle.Format = "dd MMM yyyy HH:mm:ss"
        DataGridView1.Columns("TglProduksi").DefaultCellStyle.Format = "dd MMM yyyy HH:mm:ss"
        DataGridView1.Columns("TglVerified").Width = 200
        DataGridView1.Columns("TglTransaksi").Width = 200
        DataGridView1.Columns("TglProduksi").Width = 200
        DataGridView1.Columns("Produk").Width = 200

        ' With the en-US culture, 5.5 shows as 5.50.
        DataGridView1.Columns("VerifiedWeight").DefaultCellStyle.Format = "##.00"
        DataGridView1.Columns("Berat").DefaultCellStyle.Format = "##.00"
        DataGridView1.Columns("MinLimit").DefaultCellStyle.Format = "##.00"

        DataGridView1.Columns("Berat").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        DataGridView1.Columns("MinLimit").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        DataGridView1.Columns("TglTransaksi").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        DataGridView1.Columns("TglProduksi").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        DataGridView1.Columns("TglVerified").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        DataGridView1.Columns("TglVerified").HeaderText = "Tgl Verified"
        DataGridView1.Columns("TglProduksi").HeaderText = "Tgl Produksi"
        DataGridView1.Columns("TglTransaksi").HeaderText = "Tgl Transaksi"
        DataGridView1.Columns("VerifiedWeight").HeaderText = "Berat Verified"


        DataGridView1.Columns("Produk").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

        DataGridView1.Columns("HistoryID").Visible = False
        DataGridView1.Columns("Shift").Visible = False
    End Sub

    Private Sub DataGridView1_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DataGridView1.CellFormatting
        ' A row with no image shows an empty cell: Mono's image cell can't draw a null value.
        If e.Value Is DBNull.Value AndAlso TypeOf DataGridView1.Columns(e.ColumnIndex) Is DataGridViewImageColumn Then
            e.Value = Nothing
            e.FormattingApplied = True
        End If
    End Sub

    Private Sub Report_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Fixes English month names and a dot decimal point regardless of the machine's regional
        ' settings.
        Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-US", False)
        Threading.Thread.CurrentThread.CurrentUICulture = Threading.Thread.CurrentThread.CurrentCulture
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Y is -1 when the grid has no current cell, such as when it is empty.
        Dim currentrowindex As Integer = DataGridView1.CurrentCellAddress.Y
        If currentrowindex = -1 Then Exit Sub

        Try
            ' A row without an image holds DBNull, so the cast throws and the empty Catch ends the
            ' handler with nothing shown.
            Dim bytes As Byte() = CType(DataGridView1("Image", currentrowindex).Value, Byte())
            ' The stream stays open while the bitmap is shown, because the bitmap reads from it.
            Dim ms As New MemoryStream(bytes, False)
            Dim bmp As Bitmap = Image.FromStream(ms)

            Dim SI As New ShowImage
            SI.PictureBox1.BackgroundImage = bmp
            SI.PictureBox1.BackgroundImageLayout = ImageLayout.Zoom
            ' ShowDialog blocks until the viewer closes, so everything is disposed only after the
            ' picture is gone.
            SI.ShowDialog()
            SI.Dispose() : bmp.Dispose() : ms.Dispose()
        Catch ex As Exception
        End Try


    End Sub
End Class
