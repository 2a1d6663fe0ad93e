Imports System.IO
Imports Xunit

Public Class FormTests
    Inherits FormTest

    <Fact>
    Sub ShiftButtonPutsThePickedShiftOnForm1()
        Assert.Null(ShowMain())
        ' Button2 is the button that picks shift 2, as the assertion below expects.
        Using Answer(Sub(f) CType(f, GalroRa.Shift).Button2.PerformClick())
            Main.btShift.PerformClick()
        End Using
        Assert.Equal("Shift 2", Main.lbShift.Text)

        ' Closed without a button: the label stays.
        Using Answer(Sub(f) f.Close())
            Main.btShift.PerformClick()
        End Using
        Assert.Equal("Shift 2", Main.lbShift.Text)
    End Sub

    <Fact>
    Sub Form1ShowsTheErrorWhenTheDatabaseCannotBeReached()
        Dim settings = GalroRa.My.MySettings.Default
        Dim connString = settings.ConnString
        ' Nothing listens on port 1, and the 2-second timeout keeps the test short; the setting is
        ' changed before ShowMain creates Form1, whose connection reads it then.
        settings("ConnString") = "Data Source=127.0.0.1,1;Initial Catalog=renvovo;User ID=renvovo;Password=renvovo;Connect Timeout=2"
        Try
            Assert.False(String.IsNullOrEmpty(ShowMain()))
            Assert.True(Main.Visible)
        Finally
            ' The setting is restored even when an assertion fails, so later tests reach the
            ' database again.
            settings("ConnString") = connString
        End Try
    End Sub

    <Fact>
    Sub SaveCsvWritesTheHeaderAndTheRowsOfTheVisibleTextColumns()
        Dim grid As New DataGridView With {.AllowUserToAddRows = False}
        grid.Columns.Add("Produk", "Produk")
        grid.Columns.Add("Berat", "Berat")
        grid.Columns("Berat").DefaultCellStyle.Format = "##.00"
        grid.Columns.Add("HistoryID", "HistoryID")
        grid.Columns("HistoryID").Visible = False
        grid.Columns.Add(New DataGridViewImageColumn With {.Name = "Image"})
        grid.Rows.Add("A", 12.5D, 1, Nothing)
        grid.Rows.Add("B", 3D, 2, Nothing)
        Dim path = IO.Path.GetTempFileName()

        ' Worked example: the Create call writes the header with rows A and B, and the Append call
        ' adds the header and only B (startRow 1); HistoryID is hidden and Image is an image
        ' column, so neither is written, and "##.00" turns 12.5 into "12.50" and 3 into "3.00".
        Main.save_csv(path, grid, FileMode.Create, 0)
        Main.save_csv(path, grid, FileMode.Append, 1)

        Assert.Equal({"Produk,Berat", "A,12.50", "B,3.00", "Produk,Berat", "B,3.00"}, File.ReadAllLines(path))
        File.Delete(path)
    End Sub
End Class
