' Form1 as the program runs it, its forecast page served by an HttpListener on 127.0.0.1.
Public Class Form1Tests
    Implements IDisposable

    ''' <summary>
    ''' Header row and opening tags only; each test appends its own data rows and closes the table.
    ''' </summary>
    Private Const Table As String = "<html><body><table>" &
        "<tr><td>日付</td><td>時刻</td><td>内容</td><td>前回（修正値）</td><td>予想</td><td>結果</td></tr>"

    Private ReadOnly listener As New Net.HttpListener
    Private ReadOnly url As String
    ''' <summary>
    ''' The server thread reads this on every request, so reassigning it changes what the next fetch
    ''' returns.
    ''' </summary>
    Private page As String

    Public Sub New()
        ' Port 0 makes the system pick a free port, which is released again so the HttpListener
        ' can take it.
        Dim probe As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        probe.Start()
        url = "http://127.0.0.1:" & CType(probe.LocalEndpoint, Net.IPEndPoint).Port & "/"
        probe.Stop()
        ' Set before any Form1 is built, so the form fetches its page from this local server.
        Global.WindowsApplication1.My.MySettings.Default("YosokuURL") = url
    End Sub

    Private Sub Serve(ByVal html As String)
        page = html
        listener.Prefixes.Add(url)
        listener.Start()
        Dim server As New Threading.Thread(
            Sub()
                Try
                    Do
                        ' GetContext blocks until a request comes and throws once Dispose closes
                        ' the listener, which ends the loop.
                        Dim context As Net.HttpListenerContext = listener.GetContext()
                        Dim bytes As Byte() = Text.Encoding.UTF8.GetBytes(page)
                        ' The charset here is what the stub's Navigate uses to decode the Japanese
                        ' text.
                        context.Response.ContentType = "text/html; charset=utf-8"
                        context.Response.OutputStream.Write(bytes, 0, bytes.Length)
                        context.Response.Close()
                    Loop
                Catch ex As Exception
                    ' The listener was closed.
                End Try
            End Sub)
        ' A background thread can't keep the test process alive while it waits in GetContext.
        server.IsBackground = True
        server.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        listener.Close()
    End Sub

    ''' <summary>
    ''' Cells are joined with "|", so each empty cell shows as two bars side by side.
    ''' </summary>
    Private Shared Function Rows(ByVal form As Form1) As String()
        Return CType(form.DataGridView1.DataSource, DataTable).Rows.Cast(Of DataRow)() _
            .Select(Function(row) String.Join("|", row.ItemArray)).ToArray()
    End Function

    <Fact>
    Public Sub StartShowsEachRowInItsColumnsThenTheBanner()
        Serve(Table &
              "<tr><td rowspan=2>12月14日(月)</td><td>08:50</td><td>日銀短観</td><td>14</td><td>15</td><td>15</td></tr>" &
              "<tr><td>22:30</td><td>米・小売売上高</td><td>0.2%</td><td>0.4%</td><td>0.6%</td></tr>" &
              "<tr><td>米・鉱工業生産</td><td>0.0%</td><td>0.2%</td><td></td></tr></table></body></html>")
        Using form As New Form1
            form.Show()
            ' Rows with fewer than six cells fill the right-hand columns: the five-cell row leaves
            ' the date empty, and the four-cell row leaves date and time empty.
            Assert.Equal({"12月14日(月)|08:50|日銀短観|14|15|15", "|22:30|米・小売売上高|0.2%|0.4%|0.6%", "||米・鉱工業生産|0.0%|0.2%|"}, Rows(form))
            Assert.EndsWith("（正常に読込みました）", form.Text)
            Assert.Contains("<IFRAME", form.WebBrowser1.Document.Body.OuterHtml)
        End Using
    End Sub

    <Fact>
    Public Sub StartTakesAFirstRowOfFewerThanThreeCells()
        Serve(Table & "<tr><td>予定なし</td></tr></table></body></html>")
        Using form As New Form1
            form.Show()
            ' The lone cell lands in the third (内容) column, and the other five stay empty.
            Assert.Equal({"||予定なし|||"}, Rows(form))
        End Using
    End Sub

    <Fact>
    Public Sub RefreshReplacesTheRows()
        Serve(Table & "<tr><td>12月14日(月)</td><td>08:50</td><td>日銀短観</td><td>14</td><td>15</td><td>15</td></tr></table></body></html>")
        Using form As New Form1
            form.Show()
            ' The server keeps running, so the click fetches this new page.
            page = Table & "<tr><td>12月15日(火)</td><td>19:00</td><td>独・景況感指数</td><td>38.5</td><td>41.0</td><td></td></tr></table></body></html>"
            form.Button1.PerformClick()
            Assert.Equal({"12月15日(火)|19:00|独・景況感指数|38.5|41.0|"}, Rows(form))
        End Using
    End Sub

    <Fact>
    Public Sub PageThatCannotBeFetchedLeavesTheGridEmpty()
        ' No Serve call here, so nothing listens on the URL and the fetch fails.
        Using form As New Form1
            form.Show()
            Assert.Empty(Rows(form))
            Assert.EndsWith("（ページの読み込みに失敗しました）", form.Text)
        End Using
    End Sub

    <Fact>
    Public Sub ClockShowsTheCurrentTimeTicking()
        Using form As New Form1
            form.Show()
            ' Runs the message loop for 1.2 seconds so the form's timer can tick; two runs span
            ' over a second, so the label must change.
            Dim pump = Sub()
                           Dim until As Date = Now.AddSeconds(1.2)
                           Do Until Now > until
                               Application.DoEvents()
                           Loop
                       End Sub
            pump()
            Dim shown As String = form.Label1.Text
            pump()
            Assert.NotEqual(shown, form.Label1.Text)
            Dim time As Date = Date.ParseExact(form.Label1.Text, "yyyy/MM/dd HH:mm:ss", Globalization.CultureInfo.InvariantCulture)
            Assert.InRange((Now - time).TotalSeconds, 0, 2)
        End Using
    End Sub
End Class
