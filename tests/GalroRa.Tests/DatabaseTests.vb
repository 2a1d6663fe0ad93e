Imports System.IO
Imports Xunit

''' <summary>The jobs that go through the database, against the SQL Server stand-in.</summary>
Public Class DatabaseTests
    Inherits FormTest

    ''' <summary>
    ''' Compname of the seeded row that belongs to another computer; the reset and report tests
    ''' check that this row is never touched or listed.
    ''' </summary>
    Private Const Other As String = "OTHER-PC"

    ''' <summary>A 3x2 PNG, the picture of row A.</summary>
    Private Shared Function Picture() As Byte()
        ' The 3x2 size is what ShowImageShowsTheSelectedRowsPicture compares, so the picture is
        ' recognised by its dimensions alone.
        Using bmp As New Bitmap(3, 2), ms As New MemoryStream
            bmp.Save(ms, Imaging.ImageFormat.Png)
            Return ms.ToArray()
        End Using
    End Function

    ''' <summary>
    ''' This computer's rows A (made 1 March 07:30, shift 3, under its limit), B (made
    ''' 3 March 23:59, shift 2), C (made 4 March, weighed 2 March) and D (accid A, so never listed),
    ''' and one row of another computer.
    ''' </summary>
    Private Shared Sub SeedHistory()
        ' Both computers' rows are cleared first, so the counts asserted later (4 rows here, 1
        ' elsewhere) come only from this seed.
        Query("delete from renvovo_history where compname in (@p0, @p1)", Here, Other)
        Dim insert = "insert into renvovo_history (TglTransaksi,TglProduksi,Produk,Berat,MinLimit,Compname,Image,accid) values (@p0,@p1,@p2,@p3,@p4,@p5,@p6,@p7)"
        Query(insert, #3/5/2026 10:00#, #3/1/2026 7:30#, "A", 9.5D, 10D, Here, Picture(), DBNull.Value)
        ' The largest HistoryID right after A's insert is A's own ID; this holds only because
        ' tests do not run in parallel and no other insert comes in between.
        Dim a As Integer = Query("select max(HistoryID) from renvovo_history").Rows(0)(0)
        Query(insert, #3/1/2026 9:00#, #3/3/2026 23:59#, "B", 12D, 10D, Here, DBNull.Value, DBNull.Value)
        Query(insert, #3/2/2026 12:00#, #3/4/2026#, "C", 11D, 10D, Here, DBNull.Value, DBNull.Value)
        Query(insert, #3/2/2026 13:00#, #3/2/2026 13:00#, "D", 11D, 10D, Here, DBNull.Value, a)
        Query(insert, #3/2/2026 13:00#, #3/2/2026 13:00#, "E", 11D, 10D, Other, DBNull.Value, DBNull.Value)
    End Sub

    ''' <summary>Opens Report from Form1 and refreshes it for 1 to 3 March.</summary>
    Private Function RefreshedReport(byWeighingDate As Boolean) As GalroRa.Report
        SeedHistory()
        Assert.Null(ShowMain())
        Main.btReport.PerformClick()
        Dim report = Application.OpenForms.OfType(Of GalroRa.Report)().Single()
        ' Worked example for the range 1 to 3 March: by production date A (1 March) and B (3 March
        ' 23:59) fall inside it and C (4 March) does not; by weighing date B (1 March) and C (2
        ' March) fall inside it and A (5 March) does not.
        report.dtDari.Value = #3/1/2026#
        report.dtHingga.Value = #3/3/2026#
        report.rbScanning.Checked = byWeighingDate
        report.btRefresh.PerformClick()
        Return report
    End Function

    Private Shared Function Listed(report As GalroRa.Report) As String
        ' Each row becomes product, shift, reject and verified run together, so "A310" reads as
        ' product A, shift 3, rejected because 9.5 is under its limit of 10, not verified.
        Return String.Join(" ", CType(report.DataGridView1.DataSource, DataTable).Rows.Cast(Of DataRow)().Select(Function(r) $"{r("Produk")}{r("Shift")}{r("Reject")}{r("Verified")}"))
    End Function

    <Fact>
    Sub Form1ShowsThisComputersMinLimit()
        SaveConfig(12.5D)
        Assert.Null(ShowMain())
        ' The saved 12.5 is expected back as "12.50", with two decimals carried by the value read
        ' from the table into the text box.
        Assert.Equal("12.50", Main.txMinLimit.Text)
        Assert.Equal(12.5D, Main.minlimitDef)
    End Sub

    <Fact>
    Sub ConfigShowsTheSavedValuesAndOkReplacesThisComputersRow()
        SaveConfig(12.5D)
        Assert.Null(ShowMain())
        Dim shown = ""
        ' The answer runs inside Config's own message loop, so it reads the fields as loaded ("3
        ' 4" are the ports SaveConfig stored) before it edits them and presses OK.
        Using Answer(Sub(f)
                         Dim config = CType(f, GalroRa.Config)
                         shown = $"{config.txScanner.Text} {config.txWeigher.Text} {config.txMinLimit.Text}"
                         config.txMinLimit.Text = "7.25"
                         config.txTimeout.Text = "45"
                         config.btOK.PerformClick()
                     End Sub)
            Main.btConfig.PerformClick()
        End Using

        Assert.Equal("3 4 12.50", shown)
        Assert.Equal("7.25", Main.txMinLimit.Text)
        Assert.Equal(7.25D, Main.minlimitDef)
        ' The timeout goes to the application settings, not to the config table.
        Assert.Equal(45, GalroRa.My.MySettings.Default.Timeout)
        ' Single fails if OK added a second row for this computer instead of replacing the first.
        Assert.Equal(7.25D, Query("select minlimit from renvovo_config where compname=@p0", Here).Rows.Cast(Of DataRow)().Single()(0))
    End Sub

    <Fact>
    Sub ConfigSavesNothingWhenTheMinLimitOrTheTimeoutIsNotANumber()
        ' No row yet: the hidden COM port fields start valid, so OK reaches the min limit.
        Query("delete from renvovo_config where compname=@p0", Here)
        Assert.Null(ShowMain())
        Dim messages As New List(Of String)
        ' Both presses of OK fail: first on the text min limit, then on the empty timeout; each
        ' message box that results is recorded by the Else branch.
        Using Answer(Sub(f)
                         If TypeOf f Is GalroRa.Config Then
                             Dim config = CType(f, GalroRa.Config)
                             config.txMinLimit.Text = "abc"
                             config.btOK.PerformClick()
                             config.txMinLimit.Text = "5"
                             config.txTimeout.Text = ""
                             config.btOK.PerformClick()
                         Else
                             messages.Add(MessageText(f))
                         End If
                     End Sub)
            Main.btConfig.PerformClick()
        End Using

        Assert.Equal({"Mohon Masukkan Format Min Limit Berat dengan Benar", "Mohon Masukkan Format Timeout Timbangan dengan Benar"}, messages)
        Assert.Equal(0, Query("select * from renvovo_config where compname=@p0", Here).Rows.Count)
        ' Form1 found no config row when it loaded, so minlimitDef keeps its initial 0.
        Assert.Equal(0D, Main.minlimitDef)
    End Sub

    <Fact>
    Sub ResetDbRemovesThisComputersHistoryOnlyWithTheRightPassword()
        SeedHistory()
        Assert.Null(ShowMain())
        Dim messages As New List(Of String)
        Dim typed = "bukan"
        Using Answer(Sub(f)
                         ' Config's Button1 opens the Password dialog; the first round types a
                         ' wrong password, the second types the right one.
                         If TypeOf f Is GalroRa.Config Then CType(f, GalroRa.Config).Button1.PerformClick()
                         If TypeOf f Is GalroRa.Password Then
                             CType(f, GalroRa.Password).TextBox1.Text = typed
                             CType(f, GalroRa.Password).Button1.PerformClick()
                         End If
                         ' Config and Password give Nothing here, so only message box texts are
                         ' collected.
                         If MessageText(f) IsNot Nothing Then messages.Add(MessageText(f))
                     End Sub)
            Main.btConfig.PerformClick()
            ' After the wrong password, all four of this computer's seeded rows are still there.
            Assert.Equal(4, Query("select * from renvovo_history where compname=@p0", Here).Rows.Count)
            typed = GalroRa.My.MySettings.Default.ResetPassword
            Main.btConfig.PerformClick()
        End Using

        Assert.Equal({"Password salah", "Done"}, messages)
        Assert.Equal(0, Query("select * from renvovo_history where compname=@p0", Here).Rows.Count)
        ' Only this computer's history goes; the other computer's row stays.
        Assert.Equal(1, Query("select * from renvovo_history where compname=@p0", Other).Rows.Count)
    End Sub

    <Fact>
    Sub ReportListsThisComputersRowsByProductionDate()
        ' B comes before A: in both views the rows are expected newest production date first, and
        ' D (accid set) and E (other computer) are absent.
        Assert.Equal("B200 A310", Listed(RefreshedReport(False)))
    End Sub

    <Fact>
    Sub ReportListsThisComputersRowsByWeighingDate()
        ' C is listed although it was made on 4 March, because it was weighed on 2 March; A drops
        ' out, having been weighed on 5 March.
        Assert.Equal("C300 B200", Listed(RefreshedReport(True)))
    End Sub

    <Fact>
    Sub ReportSavesTheRefreshedRowsToCsv()
        Dim report = RefreshedReport(False)
        Dim path = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString() & ".csv")
        report.SaveFileDialog1.FileName = path
        ' ClickSave presses Save in the file dialog, which keeps the path set before it opened.
        Using Answer(AddressOf ClickSave)
            report.btReport.PerformClick()
        End Using

        Dim lines = File.ReadAllLines(path)
        File.Delete(path)
        ' Shift and the image column are not in the header, while the grid's other text columns
        ' appear in display order with their formatted values.
        Assert.Equal("Tgl Transaksi,Tgl Produksi,Produk,Berat,MinLimit,CP,Compname,Toleransi,MinConfig,Reject,Verified,Tgl Verified,Berat Verified", lines(0))
        ' Dates come out as "dd MMM yyyy HH:mm:ss" and weights with two decimals; empty fields
        ' hold no text between the commas.
        Assert.Equal($"01 Mar 2026 09:00:00,03 Mar 2026 23:59:00,B,12.00,10.00,,{Here},,,0,0,,", lines(1))
        Assert.Equal($"05 Mar 2026 10:00:00,01 Mar 2026 07:30:00,A,9.50,10.00,,{Here},,,1,0,,", lines(2))
        ' A header and the two listed rows only: save_csv skips no rows here, since startRow is 0.
        Assert.Equal(3, lines.Length)
    End Sub

    <Fact>
    Sub ReportStopsAtAnEmptyTable()
        Assert.Null(ShowMain())
        Main.btReport.PerformClick()
        Dim forms As New List(Of String)
        ' Any form that is not a message box is recorded by its type name, so a save dialog
        ' opening would make the list differ from the expected one.
        Using Answer(Sub(f) forms.Add(If(MessageText(f), f.GetType().Name)))
            Application.OpenForms.OfType(Of GalroRa.Report)().Single().btReport.PerformClick()
        End Using
        Assert.Equal({"Tabel kosong"}, forms)
    End Sub

    <Fact>
    Sub ShowImageShowsTheSelectedRowsPicture()
        Dim report = RefreshedReport(False)
        ' Row 1 is A (the order is B, A), the only seeded row with a picture.
        report.DataGridView1.CurrentCell = report.DataGridView1("Produk", 1)
        Dim size As Size
        ' The size is taken inside the answer, because the dialog is closed right after.
        Using Answer(Sub(f) size = CType(f, GalroRa.ShowImage).PictureBox1.BackgroundImage.Size)
            report.Button1.PerformClick()
        End Using
        Assert.Equal(New Size(3, 2), size)
    End Sub
End Class
