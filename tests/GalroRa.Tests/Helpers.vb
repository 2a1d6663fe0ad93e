Imports System.Data.SqlClient
Imports System.Reflection
Imports Xunit

' Forms and default instances belong to the test's thread, so tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Base of the tests: Form1 is the program's default instance, as Config and Report reach it, and
''' every form is closed after each test.
''' </summary>
Public MustInherit Class FormTest
    Implements IDisposable

    Protected Shared ReadOnly Here As String = Environment.MachineName

    Protected ReadOnly Property Main As GalroRa.Form1
        Get
            Return GalroRa.My.MyProject.Forms.Form1
        End Get
    End Property

    ''' <summary>
    ''' Shows Form1 as the program starts it; returns the text of the error window that its load
    ''' showed, or Nothing.
    ''' </summary>
    Protected Function ShowMain() As String
        Dim errorText As String = Nothing
        Using Answer(Sub(f) errorText = CType(f, GalroRa.ErrorMessage).RichTextBox1.Text)
            Main.Show()
        End Using
        Return errorText
    End Function

    ''' <summary>
    ''' Hands each modal form that opens while the returned timer runs to answer, once, and closes it
    ''' if answer left it open or threw. The answer runs from the dialog's message loop, so the
    ''' dialogs that it opens in turn are answered too.
    ''' </summary>
    Protected Shared Function Answer(answerForm As Action(Of Form)) As Timer
        Dim seen As New HashSet(Of Form)
        Dim t As New Timer With {.Interval = 20}
        AddHandler t.Tick, Sub()
                               For Each f In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Modal AndAlso x.Visible).ToList()
                                   If seen.Add(f) Then f.BeginInvoke(Sub()
                                                                         Try
                                                                             answerForm(f)
                                                                         Finally
                                                                             If Not f.IsDisposed AndAlso f.Visible Then f.Close()
                                                                         End Try
                                                                     End Sub)
                               Next
                           End Sub
        t.Start()
        Return t
    End Function

    ''' <summary>The text of Mono's message box, or Nothing for another form.</summary>
    Protected Shared Function MessageText(f As Form) As String
        Return f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)?.GetValue(f)
    End Function

    ''' <summary>Presses Save in Mono's file dialog, which keeps the FileName set before it opened.</summary>
    Protected Shared Sub ClickSave(f As Form)
        Dim dialog = f.GetType().GetField("owner", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)
        CType(GetType(FileDialog).GetField("openSaveButton", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(dialog), Button).PerformClick()
    End Sub

    ''' <summary>Runs SQL through the stand-in with the values as @p0, @p1, ...</summary>
    Protected Shared Function Query(sql As String, ParamArray values() As Object) As DataTable
        Using conn As New SqlConnection(GalroRa.My.MySettings.Default.ConnString), cmd As New SqlCommand(sql, conn)
            For i = 0 To values.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, values(i))
            Next
            conn.Open()
            Dim table As New DataTable
            table.Load(cmd.ExecuteReader())
            Return table
        End Using
    End Function

    Protected Shared Sub SaveConfig(minLimit As Decimal)
        Query("delete from renvovo_config where compname=@p0", Here)
        Query("insert into renvovo_config (compname,scannerport,weigherport,minlimit) values (@p0,'3','4',@p1)", Here, minLimit)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each f In Application.OpenForms.Cast(Of Form)().ToList()
            f.Dispose()
        Next
        GalroRa.My.MyProject.Forms.Form1 = Nothing
    End Sub
End Class
