' The form runs a multithreaded crawler that stays within one site and pulls the keywords, title
' or description of each page. Each result goes to tiqukeybox on the UI thread. It also manages
' two SQLite tables, ggkey and keywords, shown in ListView2 and ListView3. Workers share allurls
' as a queue and quanbuurls as a seen-list, guarded by keyTaskMux, and crawlxc counts live workers
' until Timer3_Tick ends the run at zero. Each database handler opens task.db in the startup
' folder, runs its statements and closes the connection, and most then reload their list.
Imports System.Web
Imports System.Text.RegularExpressions
Imports System.Threading
Imports System.Text
Imports System.Data.SQLite

Partial Public Class Form3
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Every URL ever queued, each followed by vbCrLf; the shown code only appends to it, and
    ''' checkcf searches it for duplicates.
    ''' </summary>
    Dim quanbuurls As String
    ''' <summary>
    ''' zongshu counts URLs queued, which getahtml compares with numlmit; crawlxc counts running
    ''' workers and is lowered by each worker exit and by Button4.
    ''' </summary>
    Dim zongshu, crawlxc As Integer
    ''' <summary>
    ''' A VB Collection used as a first-in, first-out queue; its index starts at 1, so Geturl takes
    ''' item 1.
    ''' </summary>
    Dim allurls As New Collection
    ''' <summary>
    ''' Button4 reads this array from index 1 to xcnum.Value, so index 0 is not read there.
    ''' </summary>
    Dim allxc() As Thread
    ''' <summary>
    ''' Worker threads may not touch controls, so they pass results through this delegate with
    ''' Me.Invoke, which runs tiqukeybox on the UI thread.
    ''' </summary>
    Public tiquk As tiqukey = AddressOf tiqukeybox

    ''' <summary>
    ''' Worker loop for one crawl thread. ca picks the field to extract: "Keywords", "Title" or
    ''' "Description". Every exit path lowers crawlxc, atomically as workers may end at once;
    ''' Timer3_Tick watches it to know when all workers have stopped.
    ''' </summary>
    Private Sub getahtml(ca)
        While True
            ' The count is read outside keyTaskMux, so another worker can empty the queue before
            ' Geturl runs; Geturl then returns an empty string.
            If allurls.Count <= 0 Then Interlocked.Decrement(crawlxc) : Exit While
            ' A limit of 0 means no limit. With a limit of 100, a worker stops once zongshu
            ' reaches 101, because the test is a strict greater-than.
            If zongshu > numlmit.Value And numlmit.Value > 0 Then Interlocked.Decrement(crawlxc) : Exit While
            Dim url As Object = Geturl()
            ' The result is used only as a substring test below: a link is followed when its
            ' resolved form contains this text anywhere.
            Dim domain As String = getdomain(url)
            Dim html = gethtml(url)
            ' The href may be quoted with ' or " or left unquoted, and the backreference \1
            ' requires the same closing quote. The url group stops at a quote, whitespace or >,
            ' and the text group stops before the next a tag; (?is) ignores case and lets dot
            ' cross newlines.
            Dim pattern As String = "(?is)<a[^>]*?href=(['""]?)(?<url>[^'""\s>]+)\1[^>]*>(?<text>(?:(?!</?a\b).)*)</a>"
            Dim newurl
            Dim r As New Regex(pattern)
            ' Matching runs on the HTML as sent, so each URL keeps its case for the server.
            Dim m As System.Text.RegularExpressions.MatchCollection = r.Matches(html.ToString)
            For Each mt As Match In m
                '遍历出所有Link
                ' Mail and script links name no page, so they are not resolved as paths.
                If Not mt.Groups("url").Value = "" And Not Regex.IsMatch(mt.Groups("url").Value, "^(mailto|javascript):", RegexOptions.IgnoreCase) Then
                    ' Any href without "http" anywhere in it, in any case, is resolved against the
                    ' current page URL.
                    If InStr(mt.Groups("url").Value, "http", CompareMethod.Text) = 0 Then
                        newurl = getnewurl(url, mt.Groups("url").Value)
                    Else
                        newurl = mt.Groups("url").Value
                    End If
                    If (newurl <> "" And Not String.IsNullOrEmpty(newurl)) Then
                        ' InStr returns 0 when domain is absent, so only links whose text contains
                        ' domain are queued.
                        If Not InStr(newurl, domain) = 0 Then
                            ' A URL is counted, recorded and queued only the first time checkcf
                            ' reports it unseen. keyTaskMux, which Geturl takes too, keeps other
                            ' workers out between the check and the add.
                            keyTaskMux.WaitOne()
                            If checkcf(newurl) = False Then
                                zongshu += 1
                                quanbuurls = quanbuurls + (newurl & vbCrLf)
                                allurls.Add(newurl)
                            End If
                            keyTaskMux.ReleaseMutex()
                        End If
                    End If
                End If
            Next
            Dim strContent
            ' The HTML is lowered first, so a tag such as NAME="KEYWORDS" still matches, but the
            ' result is lowercase. Each match overwrites strContent, so the last one on the page
            ' wins. The pattern needs name before content, and double quotes on both.
            If ca = "Keywords" Then
                Dim pattern1 As String = "<meta[^>]*name\=""keywords""[^>]*content\=""(?<content>[^""]*)""[^>]*>"
                Dim r1 As New Regex(pattern1)
                Dim m1 As System.Text.RegularExpressions.MatchCollection = r1.Matches(html.ToString.ToLower)
                For Each mt1 As Match In m1
                    '遍历出网页Keywords
                    strContent = mt1.Groups("content").Value
                Next
            End If
            If ca = "Title" Then
                ' This pattern also runs on lowered HTML, and the captured title cannot contain a
                ' double quote.
                Dim pattern1 As String = "<title>(?<content>[^""]*)</title>"
                Dim r1 As New Regex(pattern1)
                Dim m1 As System.Text.RegularExpressions.MatchCollection = r1.Matches(html.ToString.ToLower)
                For Each mt1 As Match In m1
                    '遍历出网页Title
                    strContent = mt1.Groups("content").Value
                Next
            End If
            If ca = "Description" Then
                Dim pattern1 As String = "<meta[^>]*name\=""description""[^>]*content\=""(?<content>[^""]*)""[^>]*>"
                Dim r1 As New Regex(pattern1)
                Dim m1 As System.Text.RegularExpressions.MatchCollection = r1.Matches(html.ToString.ToLower)
                For Each mt1 As Match In m1
                    '遍历出网页Description
                    strContent = mt1.Groups("content").Value
                Next
            End If
            ' Filter lines are removed before splitting, so a filter line that contains the
            ' separator can join two pieces into one.
            strContent = guolvstr(strContent)
            ' Example: with jieduan "," and content "a,b", tiqukeybox is invoked twice, with "a"
            ' and then "b". Invoke blocks the worker until the UI thread has run each call.
            If Not InStr(strContent, jieduan.Text) = 0 And jieduan.Text <> "" Then
                Dim mystr() As String = Split(strContent, jieduan.Text)
                For f = 0 To UBound(mystr)
                    Me.Invoke(tiquk, mystr(f), True)
                Next
            Else
                Me.Invoke(tiquk, strContent, True)
            End If
            ' Each worker pauses 100 ms between pages.
            Thread.Sleep(100)
        End While
    End Sub
    ''' <summary>
    ''' Removes every line of guolv from str. Example: guolv "ab" and "c" on two lines, str "abcd"
    ''' gives "d". An empty guolv returns str unchanged. Lines typed into the box are joined with
    ''' LF alone under Mono, so the lines are split on LF with any CR removed.
    ''' </summary>
    Public Function guolvstr(ByVal str)
        If guolv.Text <> "" Then
            Dim myguolv() As String = Split(Replace(guolv.Text, vbCr, ""), vbLf)
            For f = 0 To UBound(myguolv)
                ' The lines are removed in order, so one removal can form a match for a later
                ' line. Example: lines "b" then "ac" turn "abc" into "ac", then "".
                str = Replace(str, myguolv(f), "")
            Next
            Return str
        Else
            Return str
        End If
    End Function
    ''' <summary>
    ''' True when str is one of the lines of quanbuurls, where each recorded URL ends with vbCrLf.
    ''' </summary>
    Public Function checkcf(ByVal str) As Boolean
        ' Adding vbCrLf in front lets the first entry match, and the trailing vbCrLf forces a
        ' whole-line match. Example: quanbuurls "x\r\ny\r\n" holds "y" but not "x\r\nyz". A
        ' nonzero InStr position converts to True.
        If InStr(vbCrLf & quanbuurls, vbCrLf & str & vbCrLf) Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Turns a link found on page oldurl into a full URL by splitting oldurl on "/" and rebuilding
    ''' it; getahtml calls this only for links without "http".
    ''' </summary>
    Public Function getnewurl(ByVal oldurl, ByVal newurl)
        Dim myurl As String = ""
        ' A bare "#" points back to the current page, which checkcf then reports as already seen.
        If newurl = "#" Then
            Return oldurl
        Else
            If InStr(newurl, "http") = 0 Then
                Dim myoldUrl() As String = Split(oldurl, "/")
                If UBound(myoldUrl) <= 2 Or (UBound(myoldUrl) > 2 And InStr(myoldUrl(UBound(myoldUrl)), ".") = 0 And myoldUrl(UBound(myoldUrl)) <> "") Then
                    oldurl = oldurl & "/"
                    myoldUrl = Split(oldurl, "/")
                End If
                ' A root-relative path is appended to what getdomain returns for the page.
                If Strings.Left(newurl, 1) = "/" Then
                    myurl = getdomain(oldurl) & newurl
                Else
                    If Strings.Left(newurl, 3) = "../" Then
                        ' Each "../" adds one element to mynewUrl, so its Count is the number of
                        ' levels to climb plus one, and the last element is the remaining path.
                        Dim mynewUrl() As String = Split(newurl, "../")
                        Dim re
                        If Strings.Right(oldurl, 1) <> "/" And (InStr(myoldUrl(UBound(myoldUrl)), ".") = 0) Then
                            re = myoldUrl.Count - mynewUrl.Count + 1
                        Else
                            re = myoldUrl.Count - mynewUrl.Count - 1
                        End If
                        For i = 0 To re
                            myurl = myurl & myoldUrl(i) & "/"
                        Next
                        myurl = myurl & mynewUrl(UBound(mynewUrl))
                    ElseIf Strings.Left(newurl, 2) = "./" Then
                        myurl = Strings.Left(oldurl, oldurl.ToString.Length - myoldUrl(UBound(myoldUrl)).Length) & Replace(newurl, "./", "")
                    Else
                        ' When oldurl ends with "/", the last segment is empty, so newurl is
                        ' appended directly.
                        myurl = Strings.Left(oldurl, oldurl.ToString.Length - myoldUrl(UBound(myoldUrl)).Length) & newurl
                    End If
                End If
            Else
                ' This branch runs only when newurl contains lowercase "http", since this InStr
                ' compares case-sensitively.
                myurl = newurl
            End If
            Return myurl
        End If
    End Function
    ''' <summary>
    ''' Removes and returns the front of the queue under keyTaskMux, so two workers never get the
    ''' same URL; returns an empty string when the queue is empty.
    ''' </summary>
    Private Function Geturl() As String
        Dim myu As String = ""
        keyTaskMux.WaitOne()
        If allurls.Count >= 1 Then
            myu = allurls(1)
            allurls.Remove(1)
        Else
            myu = ""
        End If
        keyTaskMux.ReleaseMutex()
        Return myu
    End Function
    ''' <summary>
    ''' Shows the running keyword count. When crawlxc reaches zero every worker has exited, so
    ''' the timer stops and the start button is enabled again.
    ''' </summary>
    Private Sub Timer3_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer3.Tick
        ' zongkey is shown in the group box title on every tick.
        GroupBox2.Text = "提取状态输出(当前共获得关键词：" & zongkey & "个)"
        ' The test is <= 0 rather than = 0 because Button4 also lowers crawlxc.
        If crawlxc <= 0 Then
            Timer3.Enabled = False
            Button4.Enabled = False
            Button3.Enabled = True
            TextBox5.Text = TextBox5.Text + "已经停止"
            MsgBox("提取完毕已经停止", vbOKOnly, "提示")
        End If
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        ' Errors on entries of allxc, such as an empty slot, are skipped, so the loop reaches
        ' every index.
        On Error Resume Next
        isworking = False

        For i = 1 To xcnum.Value
            If allxc(i).IsAlive = True Then
                ' An aborted worker never reaches its own Decrement, so the count is lowered here,
                ' letting Timer3_Tick see zero and finish the run.
                allxc(i).Abort()
                Interlocked.Decrement(crawlxc)
            End If
        Next
    End Sub

    Private Sub TextBox5_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox5.TextChanged
        ' Setting Text below raises TextChanged again, so the first line is removed repeatedly
        ' until no more than 70 line breaks remain. The +2 skips the CR LF pair.
        If UBound(Split(TextBox5.Text, vbCrLf)) > 70 Then
            TextBox5.Text = Mid(TextBox5.Text, InStr(TextBox5.Text, vbCrLf) + 2)
        End If
        ' The caret moves to the end so the newest log line stays in view.
        TextBox5.SelectionStart = TextBox5.Text.Length
        TextBox5.ScrollToCaret()
    End Sub

    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        Call loadlistview2()
    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        OpenFileDialog1.FileName = ""
        OpenFileDialog1.Filter = "谷歌关键词文件|*.csv"
        If OpenFileDialog1.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then
            Exit Sub '没选择，直接退出子程序  
        End If
        ' Button6 reads this path for the import.
        TextBox1.Text = OpenFileDialog1.FileName
    End Sub
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged

    End Sub
    Private Sub CheckBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.Click
        ' Click fires after the box toggles, so Checked already holds the new state, and every
        ' ListView2 row is set to match it.
        If CheckBox1.Checked = True Then
            For i = 0 To ListView2.Items.Count - 1
                ListView2.Items.Item(i).Checked = True
            Next
        Else
            For i = 0 To ListView2.Items.Count - 1
                ListView2.Items.Item(i).Checked = False
            Next
        End If
    End Sub

    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
        On Error GoTo ErrH
        Dim myconn As New SQLiteConnection("Data Source=" & Application.StartupPath & "\task.db")
        myconn.Open()
        Dim mytrans As Data.Common.DbTransaction = myconn.BeginTransaction
        ' Each checked row is deleted by the ID held in hidden subitem 1. All deletes run inside
        ' one transaction and are kept only when Commit is reached.
        For i = 0 To ListView2.Items.Count - 1
            If ListView2.Items.Item(i).Checked = True Then
                Dim mycmd As New SQLiteCommand(myconn)
                mycmd.CommandText = "delete from ggkey where ID=@ID"
                mycmd.Parameters.AddWithValue("@ID", ListView2.Items.Item(i).SubItems(1).Text)
                mycmd.ExecuteNonQuery()
            End If
            ' DoEvents lets the form repaint during long deletes.
            Application.DoEvents()
        Next
        mytrans.Commit()
        myconn.Close()
        loadlistview2()
' Success also falls through to this label; Err.Number is nonzero only when a step failed.
ErrH:
        If Err.Number <> 0 Then
            ' Rolling back, then closing, frees the database that the open transaction holds.
            If mytrans IsNot Nothing Then mytrans.Rollback()
            If myconn IsNot Nothing Then myconn.Close()
            MsgBox("删除出错", vbOKOnly, "提示")
        End If
    End Sub

    Private Sub Button11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button11.Click
        Dim myconn As New SQLiteConnection("Data Source=" & Application.StartupPath & "\task.db")
        myconn.Open()
        Dim mycmd As New SQLiteCommand(myconn)
        ' Clears the whole ggkey table with no confirmation and no transaction.
        mycmd.CommandText = "delete from ggkey where 1=1"
        mycmd.ExecuteNonQuery()
        myconn.Close()
        loadlistview2()
    End Sub

    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        On Error GoTo ErrH
        Dim myconn As SQLiteConnection = Nothing
        Dim myreader As SQLiteDataReader = Nothing
        If TextBox3.Text <> "" Then
            With Me.ListView2
                ' The list is rebuilt with a hidden ID column of width 0 that the delete handlers
                ' read.
                .Clear()
                .View = View.Details
                .FullRowSelect = True
                .Columns.Add("编号", 50) ' 添加列。 
                .Columns.Add("ID", 0) ' 添加列。 
                .Columns.Add("关键词", 300) ' 添加列。 
                .Columns.Add("每月搜索量", 150)
                .Columns.Add("竞争指数", 150)
                .Columns.Add("货币单位", 150)
                .Columns.Add("点击单价", 100)
                .Columns.Add("加入时间", 100)
                .MultiSelect = False
                .CheckBoxes = True
            End With
            Dim ID As Long
            myconn = New SQLiteConnection("Data Source=" & Application.StartupPath & "\task.db")
            myconn.Open()
            Dim mycmd As New SQLiteCommand(myconn)
            ' TextBox3 is bound as a parameter, but any % or _ it contains still act as LIKE
            ' wildcards.
            mycmd.CommandText = "select * from ggkey where keyword like @keyword"
            mycmd.Parameters.AddWithValue("@keyword", "%" & TextBox3.Text & "%")
            myreader = mycmd.ExecuteReader()
            ID = 0
            Do While myreader.Read
                ' Column 0 is a running row number from 0. The table's columns follow from subitem
                ' 1, so subitem 1 holds the table's first column, which delete handlers use as ID,
                ' and subitem 2 the second, which exports use as the keyword.
                Dim lvi As ListViewItem = ListView2.Items.Add(ID)
                lvi.SubItems.AddRange(New String() {myreader(0), myreader(1), myreader(2), myreader(3), myreader(4), myreader(5), myreader(6)})
                ID += 1
            Loop
            myreader.Close()
            myconn.Close()
        End If
ErrH:
        ' After an error the reader and connection are still open and would keep the file locked.
        If myreader IsNot Nothing Then myreader.Close()
        If myconn IsNot Nothing Then myconn.Close()

    End Sub

    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        For i = 0 To ListView2.Items.Count - 1
            ' Each row is appended, with vbCrLf, to a file named year-month-day without zero
            ' padding. Repeating the export in one day appends the rows again.
            My.Computer.FileSystem.WriteAllText(Application.StartupPath & "\" & Now.Year & "-" & Now.Month & "-" & Now.Day & ".txt", ListView2.Items.Item(i).SubItems(2).Text & vbCrLf, True)
        Next
        MsgBox("导出完毕", vbOKOnly, "提示")
    End Sub

    Private Sub Button12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button12.Click
        For i = 0 To ListView2.Items.Count - 1
            If ListView2.Items.Item(i).Checked = True Then
                ' Checked keywords are appended, one per line, to whatever TextBox4 already holds.
                TextBox4.Text = TextBox4.Text & ListView2.Items.Item(i).SubItems(2).Text & vbCrLf
            End If
        Next
    End Sub

    ''' <summary>
    ''' Imports a Google keyword CSV file: a header line, then "keyword,monthly searches,competition,
    ''' currency,cost per click" a line. Keywords that checkggkey finds are skipped.
    ''' </summary>
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        On Error GoTo ErrH
        Dim lines, cols
        Dim count As Integer = 0
        Dim myconn As SQLiteConnection = Nothing
        Dim mycmd As SQLiteCommand = Nothing
        If TextBox1.Text <> "" And IO.File.Exists(TextBox1.Text) = True Then
            ' Encoding.Default reads the file in the system's default code page. The file is split
            ' on CR LF, so a file with bare LF line ends becomes a single line, and the loop from
            ' 1 imports nothing.
            lines = Split(My.Computer.FileSystem.ReadAllText(TextBox1.Text, Encoding.Default), vbNewLine)
            myconn = New SQLiteConnection("Data Source=" & Application.StartupPath & "\task.db")
            myconn.Open()
            Dim mytrans As Data.Common.DbTransaction = myconn.BeginTransaction
            mycmd = New SQLiteCommand("insert into ggkey(keyword,mssl,zhishu,huobi,djdj,ndate) values (@keyword,@mssl,@zhishu,@huobi,@djdj,@ndate)", myconn)
            ' The loop starts at 1, which skips the header line.
            For i = 1 To UBound(lines)
                ' A plain comma split, so a quoted field that holds a comma shifts later columns.
                ' A line with fewer than five fields raises an error before Commit, so the import
                ' falls through to ErrH.
                cols = Split(lines(i), ",")
                ' And does not short-circuit, so checkggkey still runs for a blank line, and the
                ' blank line is skipped. checkggkey uses its own connection.
                If cols(0) <> "" And checkggkey(cols(0)) = False Then
                    mycmd.Parameters.Clear()
                    mycmd.Parameters.AddWithValue("@keyword", cols(0))
                    mycmd.Parameters.AddWithValue("@mssl", cols(1))
                    mycmd.Parameters.AddWithValue("@zhishu", cols(2))
                    mycmd.Parameters.AddWithValue("@huobi", cols(3))
                    mycmd.Parameters.AddWithValue("@djdj", cols(4))
                    ' The import date is stored as year-month-day without zero padding.
                    mycmd.Parameters.AddWithValue("@ndate", Now.Year & "-" & Now.Month & "-" & Now.Day)
                    mycmd.ExecuteNonQuery()
                    count = count + 1
                End If
            Next
            mytrans.Commit()
            myconn.Close()
            TextBox1.Text = ""
            loadlistview2()
            MsgBox("已导入成功关键词" & count & "条", vbOKOnly, "提示")
        Else
            MsgBox("请确认导入文件是否存在", vbOKOnly, "提示")
        End If
ErrH:
        If Err.Number <> 0 Then
            ' As in Button28, the command is disposed before the close, or the write lock stays.
            If mycmd IsNot Nothing Then mycmd.Dispose()
            If myconn IsNot Nothing Then myconn.Close()
            MsgBox("导入格式错误", vbOKOnly, "提示")
        End If
    End Sub
    ''' <summary>
    ''' Exact-match lookup; "" &amp; keyword turns Nothing into an empty string before binding.
    ''' </summary>
    Public Function checkggkey(ByVal keyword) As Boolean
        ' Opens a new connection for each keyword checked, so a large import opens one connection
        ' per line.
        Dim myconn As New SQLiteConnection("Data Source=" & Application.StartupPath & "\task.db")
        myconn.Open()
        Dim mycmd As New SQLiteCommand(myconn)
        mycmd.CommandText = "select * from ggkey where keyword=@keyword"
        mycmd.Parameters.AddWithValue("@keyword", "" & keyword)
        Dim myreader As SQLiteDataReader = mycmd.ExecuteReader()
        ' HasRows is enough; no row is read.
        If myreader.HasRows Then
            checkggkey = True
        Else
            checkggkey = False
        End If
        myreader.Close()
        myreader = Nothing
        myconn.Close()
        myconn = Nothing
    End Function

    Private Sub Panel3_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel3.Paint

    End Sub

    Private Sub ListView2_ColumnClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles ListView2.ColumnClick
        ' Each click flips ListView2.Sorting, and bAscending receives the order that was in effect
        ' before the flip.
        Dim objListViewItemSorter As New ColumnSort(e.Column)
        objListViewItemSorter.bAscending = (ListView2.Sorting = SortOrder.Ascending)
        If objListViewItemSorter.bAscending Then
            Me.ListView2.Sorting = SortOrder.Descending
        Else
            Me.ListView2.Sorting = SortOrder.Ascending
        End If
        ' Assigning the sorter sorts the items at once; clearing it afterwards stops later Add
        ' calls from re-sorting the list.
        Me.ListView2.ListViewItemSorter = objListViewItemSorter
        Me.ListView2.ListViewItemSorter = Nothing
    End Sub

    Private Sub Panel4_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel4.Paint

    End Sub

    Private Sub Button13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button13.Click
        Call loadlistview3()
    End Sub

    Private Sub CheckBox2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox2.CheckedChanged

    End Sub

    Private Sub CheckBox2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox2.Click
        If CheckBox2.Checked = True Then
            For i = 0 To ListView3.Items.Count - 1
                ListView3.Items.Item(i).Checked = True
            Next
        Else
            For i = 0 To ListView3.Items.Count - 1
                ListView3.Items.Item(i).Checked = False
            Next
        End If
    End Sub

    Private Sub Button14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button14.Click
        On Error GoTo ErrH
        Dim myconn As New SQLiteConnection("Data Source=" & Application.StartupPath & "\task.db")
        myconn.Open()
        ' Same pattern as Button10, applied to the keywords table and ListView3: checked rows are
        ' deleted by hidden subitem 1 in one transaction.
        Dim mytrans As Data.Common.DbTransaction = myconn.BeginTransaction
        For i = 0 To ListView3.Items.Count - 1
            If ListView3.Items.Item(i).Checked = True Then
                Dim mycmd As New SQLiteCommand(myconn)
                mycmd.CommandText = "delete from keywords where ID=@ID"
                mycmd.Parameters.AddWithValue("@ID", ListView3.Items.Item(i).SubItems(1).Text)
                mycmd.ExecuteNonQuery()
            End If
            Application.DoEvents()
        Next
        mytrans.Commit()
        myconn.Close()
        loadlistview3()
ErrH:
        If Err.Number <> 0 Then
            ' Rolling back, then closing, frees the database that the open transaction holds.
            If mytrans IsNot Nothing Then mytrans.Rollback()
            If myconn IsNot Nothing Then myconn.Close()
            MsgBox("删除出错", vbOKOnly, "提示")
        End If
    End Sub

    Private Sub Button15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button15.Click
        Dim myconn As New SQLiteConnection("Data Source=" & Application.StartupPath & "\task.db")
        myconn.Open()
        Dim mycmd As New SQLiteCommand(myconn)
        ' Clears the whole keywords table with no confirmation.
        mycmd.CommandText = "delete from keywords where 1=1"
        mycmd.ExecuteNonQuery()
        myconn.Close()
        myconn = Nothing
        loadlistview3()
    End Sub

    Private Sub Button16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button16.Click
        If TextBox6.Text <> "" Then
            For i = 0 To ListView3.Items.Count - 1
                ' Every row's keyword is appended to a file named after TextBox6 in the startup
                ' folder; an empty name exports nothing and shows no message.
                My.Computer.FileSystem.WriteAllText(Application.StartupPath & "\" & TextBox6.Text & ".txt", ListView3.Items.Item(i).SubItems(2).Text & vbCrLf, True)
            Next
            MsgBox("导出成功", vbOKOnly, "提示")
        End If
    End Sub

    Private Sub Button17_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button17.Click
        If TextBox6.Text <> "" Then
            For i = 0 To ListView3.Items.Count - 1
                If ListView3.Items.Item(i).Checked = True Then
                    My.Computer.FileSystem.WriteAllText(Application.StartupPath & "\" & TextBox6.Text & ".txt", ListView3.Items.Item(i).SubItems(2).Text & vbCrLf, True)
                End If
            Next
        End If
        ' This message shows even when TextBox6 is empty and nothing was written.
        MsgBox("导出成功", vbOKOnly, "提示")
    End Sub

    Private Sub Panel6_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel6.Paint

    End Sub
End Class
