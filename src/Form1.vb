''' <summary>
''' Fetches a page from a configured URL into an embedded browser, copies the cell text of its HTML
''' table rows into a DataTable shown in a grid, and then replaces the browser content with a
''' banner. Both the form load and the button run GoAccess and then ReadTable, in that order:
''' ReadTable needs the browser to still hold the fetched page, and ShowBanner, called at its end,
''' overwrites it. The shared state is the WebBrowser1 document and the window title, which GoAccess
''' and ReadTable both set. A timer keeps a clock label current.
''' </summary>
Public Class Form1

    Private Sub ShowBanner()
        ' The span pins the banner to the top-left corner; the noscript link and image appear only
        ' when the browser runs no script.
        Dim str As String = "<HTML><BODY><span style=position:absolute;left:0px;top:0px>"
        str = str & "<IFRAME frameBorder=0 allowTransparency=true height=60 width=234 marginHeight=0 scrolling=no src=http://ad.jp.ap.valuecommerce.com/servlet/htmlbanner?sid=YOUR_SID&pid=YOUR_PID MarginWidth=0>"
        str = str & "<script Language=javascript Src=http://ad.jp.ap.valuecommerce.com/servlet/jsbanner?sid=YOUR_SID&pid=YOUR_PID>"
        str = str & "</script><noscript>"
        str = str & "<a Href=http://ck.jp.ap.valuecommerce.com/servlet/referral?sid=YOUR_SID&pid=YOUR_PID target=_blank >"
        str = str & "<img Src=http://ad.jp.ap.valuecommerce.com/servlet/gifbanner?sid=YOUR_SID&pid=YOUR_PID height=60 width=234 Border=0>"
        str = str & "</a></noscript></IFRAME>"
        str = str & "</span></BODY></HTML>"
        ' Setting DocumentText replaces whatever page was loaded, so this must run only after
        ' ReadTable has read the table.
        WebBrowser1.DocumentText = str
    End Sub

    Private Sub GoAccess(ByVal URLAPI As String)
        Button1.Enabled = False
        Try
            WebBrowser1.Navigate(URLAPI)
            ' DoEvents keeps the UI pumping while waiting, so Button1 stays disabled until
            ' navigation completes; a click could otherwise re-enter this method.
            Do Until WebBrowser1.ReadyState = WebBrowserReadyState.Complete
                Debug.Print(WebBrowser1.ReadyState)
                Application.DoEvents()
            Loop
            ' The success title is set only when the loaded page holds at least one form;
            ' otherwise the title is left as it was.
            If WebBrowser1.Document.Forms.Count > 0 Then
                Me.Text = "経済指標予測　　　（正常に読み込みました）"
            End If
        Catch ex As Exception
            Me.Text = "経済指標予測　　　（ページの読み込みに失敗しました）"
        End Try
        Button1.Enabled = True
        ' Runs even after a failed navigation. The body HTML is re-rendered without "<BR>" and
        ' "<br >", so those tags add no line breaks to the cell text that AddRow measures.
        Dim Str As String = WebBrowser1.Document.Body.OuterHtml
        Str = Str.Replace("<BR>", "")
        Str = Str.Replace("<br >", "")
        WebBrowser1.DocumentText = Str
    End Sub

    Public Sub ReadTable()
        Dim WebElement As Object
        Dim subelm As Object
        Dim ds As New DataSet("経済指標")
        Dim dt As DataTable = ds.Tables.Add("今週の経済予測")

        dt.Columns.Add("日付", System.Type.GetType("System.String"))
        dt.Columns.Add("時刻", System.Type.GetType("System.String"))
        dt.Columns.Add("内容", System.Type.GetType("System.String"))
        dt.Columns.Add("前回（修正値）", System.Type.GetType("System.String"))
        dt.Columns.Add("予想", System.Type.GetType("System.String"))
        dt.Columns.Add("結果", System.Type.GetType("System.String"))

        ' Holds one row's cells in indexes 0 to 5, one per TD; number is the next free slot and
        ' restarts at each TR.
        Dim strCells(5) As String
        Dim number As Integer
        ' Late binding on Object reads tagName and all without casts. Every table on the page is
        ' scanned, and rows from all of them go into the same DataTable.
        For Each WebElement In WebBrowser1.Document.Body.All
            If WebElement.tagName = "TABLE" Then
                ' Starting at -2 means the first two TRs of each table flush nothing and empty the
                ' buffer, so the header row is dropped. A row's cells are buffered and written out
                ' when the next TR opens, the last row's when the table ends.
                Dim idx As Integer = -2
                For Each subelm In WebElement.all
                    If subelm.tagName = "TR" Then
                        idx = idx + 1
                        number = 0
                        If idx > 0 Then
                            AddRow(dt, strCells)
                        Else
                            strCells = New String() {"", "", "", "", "", ""}
                        End If
                    End If
                    If subelm.tagName = "TD" Then
                        strCells(number) = subelm.InnerText
                        number = number + 1
                    End If
                Next
                If idx >= 0 Then
                    AddRow(dt, strCells)
                End If
            End If
        Next
        DataGridView1.DataSource = ds.Tables("今週の経済予測")
        DataGridView1.AutoResizeColumns()
        ' A page that failed to load leaves no rows and keeps its failure title.
        If dt.Rows.Count > 0 Then
            Me.Text = "経済指標予測　　　（正常に読込みました）"
        End If

        ShowBanner()

    End Sub

    Private Sub AddRow(ByVal dt As DataTable, ByVal strCells() As String)
        Dim drow As DataRow
        ' Chooses the column layout by which leading cells are exactly five characters long, since
        ' rows may lack leading cells. Example: cells {"10:00","X","1.0","1.2","",""} match here,
        ' so column 0 stays blank and the first five cells fill columns 1 to 5.
        If strCells(0).Length = 5 Then
            drow = dt.NewRow
            drow(0) = ""
            drow(1) = strCells(0)
            drow(2) = strCells(1)
            drow(3) = strCells(2)
            drow(4) = strCells(3)
            drow(5) = strCells(4)
            dt.Rows.Add(drow)
        ElseIf strCells(1).Length = 5 Then
            If strCells(2).Length = 5 Then
                drow = dt.NewRow
                drow(0) = ""
                drow(1) = ""
                drow(2) = strCells(0)
                drow(3) = strCells(1)
                drow(4) = strCells(2)
                drow(5) = strCells(3)
                dt.Rows.Add(drow)
            Else
                drow = dt.NewRow
                drow(0) = strCells(0)
                drow(1) = strCells(1)
                drow(2) = strCells(2)
                drow(3) = strCells(3)
                drow(4) = strCells(4)
                drow(5) = strCells(5)
                dt.Rows.Add(drow)
            End If
        Else
            ' Neither of the first two cells has five characters, so the first four cells fill
            ' columns 2 to 5 and columns 0 and 1 stay blank.
            drow = dt.NewRow
            drow(0) = ""
            drow(1) = ""
            drow(2) = strCells(0)
            drow(3) = strCells(1)
            drow(4) = strCells(2)
            drow(5) = strCells(3)
            dt.Rows.Add(drow)
        End If
        ' The array is the caller's buffer, because ByVal copies only its reference, so clearing
        ' it here readies ReadTable for the next row.
        strCells(0) = ""
        strCells(1) = ""
        strCells(2) = ""
        strCells(3) = ""
        strCells(4) = ""
        strCells(5) = ""
    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' GoAccess returns only after loading completes, so ReadTable sees the fetched page.
        GoAccess(My.Settings.YosokuURL)
        ReadTable()
    End Sub

    Private Sub DataGridView1_CellMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs)
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        GoAccess(My.Settings.YosokuURL)
        ReadTable()
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Each tick refreshes the clock label with the current local time.
        Label1.Text = Format(Now, "yyyy/MM/dd HH:mm:ss")
    End Sub

End Class
