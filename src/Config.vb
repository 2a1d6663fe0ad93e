' Lets the operator edit this computer's scanner and weigher COM ports and minimum weight limit,
' which are kept in the DBName-prefixed config table keyed by the machine name, plus a weigher
' timeout kept in My.Settings. Loading fills the boxes from that row and setting. OK checks the
' inputs, replaces the row, passes the new limit to Form1 and closes. Another button, once a
' Password dialog reports OK, deletes this computer's history rows. All database work uses Form1's
' connection.
Imports System.Data.SqlClient

Public Class Config

    Private Sub btOK_Click(sender As Object, e As EventArgs) Handles btOK.Click
        Dim sqlconf As SqlDataAdapter
        Dim dssqlconf As DataSet
        Try
            ' The parsed values are discarded, since these conversions only check that each port
            ' box converts to a number; the first failure aborts before anything is saved.
            Dim i As Int32 = Int(txWeigher.Text)
            Dim j As Int32 = Int(txScanner.Text)
            Dim k As Int32 = Int(txButton.Text)
        Catch ex As Exception
            MsgBox("Mohon Masukkan Format COM Port dengan benar")
            Exit Sub
        End Try

        Try
            ' Int truncates, so "2.5" passes this check and is later stored as typed.
            Dim z As Int32 = Int(txMinLimit.Text)
        Catch ex As Exception
            MsgBox("Mohon Masukkan Format Min Limit Berat dengan Benar")
            Exit Sub
        End Try

        Try
            Dim t As Int32 = CInt(txTimeout.Text)
        Catch ex As Exception
            MsgBox("Mohon Masukkan Format Timeout Timbangan dengan Benar")
            Exit Sub
        End Try

        ' Fill is used only to run the statement, and the delete returns no rows. Deleting before
        ' inserting leaves one config row for this computer.
        sqlconf = New SqlDataAdapter("delete from " & Form1.DBName & "_config where compname=@compname", Form1.sql_conn)
        sqlconf.SelectCommand.Parameters.AddWithValue("@compname", My.Computer.Name)
        dssqlconf = New DataSet
        sqlconf.Fill(dssqlconf)
        ' The raw box text is stored, not the parsed numbers, and the timeout is not written to
        ' the table.
        sqlconf = New SqlDataAdapter("insert into " & Form1.DBName & "_config (scannerport,weigherport,minlimit,compname) select @scannerport,@weigherport,@minlimit,@compname", Form1.sql_conn)
        sqlconf.SelectCommand.Parameters.AddWithValue("@scannerport", txScanner.Text)
        sqlconf.SelectCommand.Parameters.AddWithValue("@weigherport", txWeigher.Text)
        sqlconf.SelectCommand.Parameters.AddWithValue("@minlimit", txMinLimit.Text)
        sqlconf.SelectCommand.Parameters.AddWithValue("@compname", My.Computer.Name)
        dssqlconf = New DataSet
        sqlconf.Fill(dssqlconf)

        My.Settings.Timeout = CInt(txTimeout.Text)
        Form1.txMinLimit.Text = txMinLimit.Text
        Form1.minlimitDef = CDec(txMinLimit.Text)
        Me.Close()
    End Sub

    Private Sub Config_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim sqlconf As SqlDataAdapter
        Dim dssqlconf As DataSet
        sqlconf = New SqlDataAdapter("select * from " & Form1.DBName & "_config where compname=@compname", Form1.sql_conn)
        sqlconf.SelectCommand.Parameters.AddWithValue("@compname", My.Computer.Name)
        dssqlconf = New DataSet
        sqlconf.Fill(dssqlconf)
        ' If no row exists for this computer, the boxes keep their designer values.
        If dssqlconf.Tables(0).Rows.Count > 0 Then
            txMinLimit.Text = dssqlconf.Tables(0).Rows(0)("MinLimit")
            txScanner.Text = dssqlconf.Tables(0).Rows(0)("ScannerPort")
            txWeigher.Text = dssqlconf.Tables(0).Rows(0)("WeigherPort")
        End If

        txTimeout.Text = My.Settings.Timeout

    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim pw As Password
        pw = New Password
        pw.ShowDialog()
        ' Only a true OK after the dialog closes deletes this computer's history rows.
        If pw.OK = True Then
            Dim sqlconf As SqlDataAdapter
            Dim dssqlconf As DataSet
            sqlconf = New SqlDataAdapter("delete from " & Form1.DBName & "_history where compname=@compname", Form1.sql_conn)
            sqlconf.SelectCommand.Parameters.AddWithValue("@compname", My.Computer.Name)
            dssqlconf = New DataSet
            sqlconf.Fill(dssqlconf)
            MsgBox("Done")
        End If
    End Sub
End Class
