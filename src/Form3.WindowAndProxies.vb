' Drives a borderless form whose picture boxes minimize it, close the program, drag the window and
' switch among four panels, and which manages the IPlist proxy table in task.db. Two keyword
' tables are loaded from the same database into ListView3 and ListView2. Proxies enter IPlist from
' a colon-separated text file, which Button29 picks and Button28 imports, or from five scraped
' pages in Button19. Button44, Button32 and Button2 remove rows, and each then calls loadlistview
' to redraw ListView1. Button18 queues every ListView1 row in allIP and starts ten checkliveip
' threads counted in checkxc, which Button46 aborts; Button30 aborts the zhuaquxc threads counted
' in xcs. Every database action opens and closes its own connection to task.db in the startup
' folder, so no connection is shared between methods.
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Threading
Imports System.Net
Partial Public Class Form3
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Button18 fills this with one "=|"-joined string per ListView1 row; nothing in this file
    ''' removes entries, so a second start adds to whatever an earlier run left.
    ''' </summary>
    Dim allIP As New Collection
    ''' <summary>
    ''' Raised once per started checker thread and lowered when one is aborted, always through
    ''' Interlocked so that changes made from different threads are not lost.
    ''' </summary>
    Dim checkxc As Integer
    ''' <summary>
    ''' Counterpart of checkxc for the zhuaquxc threads; Button30 lowers it once for each live
    ''' thread it aborts.
    ''' </summary>
    Dim xcs As Integer
    ''' <summary>
    ''' Untyped field holding "1" to "4" for the selected tab; the hover handlers compare against it
    ''' so the selected tab keeps its pressed image.
    ''' </summary>
    Dim dingwei
    ''' <summary>
    ''' Button30 reads this from index 1 up to zqxc.Value, so it must hold a thread at each of those
    ''' indexes before that button is used.
    ''' </summary>
    Dim zhuaquxc() As Thread
    ''' <summary>
    ''' Button18 sizes this with ReDim allxc2(10), giving slots 0 to 10, of which only 0 to 9
    ''' receive threads.
    ''' </summary>
    Private allxc2 As Threading.Thread()

    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox5 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox6 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox7 As System.Windows.Forms.PictureBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents zqxc As System.Windows.Forms.NumericUpDown
    Friend WithEvents dlca As System.Windows.Forms.CheckBox
    Friend WithEvents Button46 As System.Windows.Forms.Button
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents Button18 As System.Windows.Forms.Button
    Friend WithEvents IPfile As System.Windows.Forms.TextBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel

    ''' <summary>
    ''' Rebuilds ListView3 from scratch: Clear removes the columns as well as the items, so the
    ''' three columns are added again on every call. Each keywords row becomes an item whose text is
    ''' its zero-based position, followed by the row's first two columns. The ID column has width 0,
    ''' so it is hidden yet still readable as SubItems(1). For example, the third row read shows
    ''' "2".
    ''' </summary>
    Public Sub loadlistview3()
        On Error GoTo ERR
        With Me.ListView3
            .Clear()
            .View = View.Details       '设置为明细显示  
            .FullRowSelect = True
            .Columns.Add("编号", 50)
            .Columns.Add("ID", 0)
            .Columns.Add("关键词", 600)
            .MultiSelect = False
            .CheckBoxes = True
        End With
        Dim conn As New SQLite.SQLiteConnection("Data Source=" & Application.StartupPath & "\task.db") '创建连接对象  
        conn.Open() '打开连接 
        Dim cmd As New SQLite.SQLiteCommand(conn)  '创建SQL命令

        cmd.CommandText = ("select * from keywords")
        Dim row As Int64
        Dim myreader As SQLite.SQLiteDataReader = cmd.ExecuteReader '执行查询
        row = 0
        While myreader.Read '将数据读取到ListView中
            Dim item As ListViewItem = Me.ListView3.Items.Add(row)

            item.SubItems.AddRange(New String() { _
            myreader.Item(0), _
            myreader.Item(1)})
            row = row + 1
        End While
        myreader.Close() '关闭Reader
        conn.Close() '关闭连接
' The label is also reached after a normal run, so these closes run after every call, not only
' after an error.
ERR:
        ' After an error the reader and connection are still open and would keep the file locked.
        If myreader IsNot Nothing Then myreader.Close()
        If conn IsNot Nothing Then conn.Close()
    End Sub
    ''' <summary>
    ''' Works like loadlistview3 but reads ggkey and shows seven database columns after the
    ''' position, the first hidden at width 0. Should a row have fewer than seven columns, Item(6)
    ''' raises and control jumps to ERR, leaving the rows read so far in the list.
    ''' </summary>
    Public Sub loadlistview2()
        On Error GoTo ERR
        With Me.ListView2
            .Clear()
            .View = View.Details       '设置为明细显示  
            .FullRowSelect = True
            .Columns.Add("编号", 50)
            .Columns.Add("ID", 0)
            .Columns.Add("关键词", 200)
            .Columns.Add("每月搜索量", 80)
            .Columns.Add("竞争指数", 80)
            .Columns.Add("货币单位", 80)
            .Columns.Add("点击单价", 80)
            .Columns.Add("加入时间", 80)
            .MultiSelect = False
            .CheckBoxes = True
        End With
        Dim conn As New SQLite.SQLiteConnection("Data Source=" & Application.StartupPath & "\task.db") '创建连接对象  
        conn.Open() '打开连接 
        Dim cmd As New SQLite.SQLiteCommand(conn)  '创建SQL命令

        cmd.CommandText = ("select * from ggkey")
        Dim row As Int64
        Dim myreader As SQLite.SQLiteDataReader = cmd.ExecuteReader '执行查询
        row = 0
        While myreader.Read '将数据读取到ListView中
            Dim item As ListViewItem = Me.ListView2.Items.Add(row)

            item.SubItems.AddRange(New String() { _
            myreader.Item(0), _
            myreader.Item(1), _
            myreader.Item(2), _
            myreader.Item(3), _
            myreader.Item(4), _
            myreader.Item(5), _
            myreader.Item(6)})
            row = row + 1
        End While
        myreader.Close() '关闭Reader
        conn.Close() '关闭连接
ERR:
        ' After an error the reader and connection are still open and would keep the file locked.
        If myreader IsNot Nothing Then myreader.Close()
        If conn IsNot Nothing Then conn.Close()
    End Sub
    ''' <summary>
    ''' Stands in for the standard minimize button on this borderless form.
    ''' </summary>
    Private Sub PictureBox3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox3.Click
        Me.WindowState = FormWindowState.Minimized

    End Sub

    Private Sub PictureBox3_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox3.MouseEnter
        ' The hover image is set on MouseEnter and restored on MouseLeave, so the two handlers
        ' must stay paired.
        PictureBox3.Image = My.Resources.zuixiao_1
    End Sub

    Private Sub PictureBox3_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox3.MouseLeave
        PictureBox3.Image = My.Resources.zuixiao
    End Sub

    ''' <summary>
    ''' End stops the program at once, taking any running worker threads with it and skipping the
    ''' form's normal closing path.
    ''' </summary>
    Private Sub PictureBox4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox4.Click
        End

    End Sub

    Private Sub PictureBox4_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox4.MouseEnter
        PictureBox4.Image = My.Resources.guanbi_1
    End Sub

    Private Sub PictureBox4_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox4.MouseLeave
        PictureBox4.Image = My.Resources.guanbi
    End Sub

    ''' <summary>
    ''' Tab 1: records the choice in dingwei, gives PictureBox5 its pressed image, resets the other
    ''' three, and shows only Panel1. The other tabs follow the same pattern: PictureBox6 shows
    ''' Panel2, PictureBox7 shows Panel3 and PictureBox8 shows Panel4.
    ''' </summary>
    Private Sub PictureBox5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox5.Click
        dingwei = "1"
        PictureBox5.Image = My.Resources._01_2
        PictureBox6.Image = My.Resources._02
        PictureBox7.Image = My.Resources._03
        PictureBox8.Image = My.Resources._04
        Panel2.Visible = False
        Panel1.Visible = True
        Panel3.Visible = False
        Panel4.Visible = False
    End Sub

    ''' <summary>
    ''' The hover image is applied only when this tab is not the selected one; otherwise MouseEnter
    ''' would overwrite the pressed image.
    ''' </summary>
    Private Sub PictureBox5_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox5.MouseEnter
        If dingwei <> "1" Then
            PictureBox5.Image = My.Resources._01_1
        End If
    End Sub

    ''' <summary>
    ''' MouseLeave likewise leaves the selected tab's pressed image in place.
    ''' </summary>
    Private Sub PictureBox5_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox5.MouseLeave
        If dingwei <> "1" Then
            PictureBox5.Image = My.Resources._01
        End If
    End Sub

    ''' <summary>
    ''' Tab 2 resets PictureBox5, 7 and 8 to their plain images, so only one tab ever looks pressed.
    ''' </summary>
    Private Sub PictureBox6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox6.Click
        dingwei = "2"
        PictureBox5.Image = My.Resources._01
        PictureBox6.Image = My.Resources._02_2
        PictureBox7.Image = My.Resources._03
        PictureBox8.Image = My.Resources._04
        Panel2.Visible = True
        Panel1.Visible = False
        Panel3.Visible = False
        Panel4.Visible = False
    End Sub

    Private Sub PictureBox6_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox6.MouseEnter
        If dingwei <> "2" Then
            PictureBox6.Image = My.Resources._02_1
        End If
    End Sub

    Private Sub PictureBox6_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox6.MouseLeave
        If dingwei <> "2" Then
            PictureBox6.Image = My.Resources._02
        End If
    End Sub

    ''' <summary>
    ''' Tab 3; dingwei = "3" stops the PictureBox7 hover handlers from replacing its pressed image.
    ''' </summary>
    Private Sub PictureBox7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox7.Click
        dingwei = "3"
        PictureBox5.Image = My.Resources._01
        PictureBox6.Image = My.Resources._02
        PictureBox7.Image = My.Resources._03_2
        PictureBox8.Image = My.Resources._04
        Panel2.Visible = False
        Panel1.Visible = False
        Panel3.Visible = True
        Panel4.Visible = False
    End Sub

    Private Sub PictureBox7_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox7.MouseEnter
        If dingwei <> "3" Then
            PictureBox7.Image = My.Resources._03_1
        End If
    End Sub
    Private Sub PictureBox7_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox7.MouseLeave
        If dingwei <> "3" Then
            PictureBox7.Image = My.Resources._03
        End If
    End Sub

    ''' <summary>
    ''' Tab 4 shows Panel4 and hides the other three panels.
    ''' </summary>
    Private Sub PictureBox8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox8.Click
        dingwei = "4"
        PictureBox5.Image = My.Resources._01
        PictureBox6.Image = My.Resources._02
        PictureBox7.Image = My.Resources._03
        PictureBox8.Image = My.Resources._04_2
        Panel2.Visible = False
        Panel1.Visible = False
        Panel3.Visible = False
        Panel4.Visible = True
    End Sub

    Private Sub PictureBox8_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox8.MouseEnter
        If dingwei <> "4" Then
            PictureBox8.Image = My.Resources._04_1
        End If
    End Sub

    Private Sub PictureBox8_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox8.MouseLeave
        If dingwei <> "4" Then
            PictureBox8.Image = My.Resources._04
        End If
    End Sub
    ''' <summary>
    ''' Point inside PictureBox2, in its own coordinates, where the left button went down; MouseMove
    ''' measures against it.
    ''' </summary>
    Dim m_ptDragStart As Point
    Private Sub PictureBox2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox2.MouseDown
        If e.Button = MouseButtons.Left Then
            m_ptDragStart.X = e.X
            m_ptDragStart.Y = e.Y
        End If
    End Sub

    ''' <summary>
    ''' Moves the form by the cursor's offset from the grab point. Because PictureBox2 moves with
    ''' the form, the grabbed spot stays under the cursor. For example, grabbing at (10,5) and
    ''' moving to (14,5) gives an offset of (4,0); the form shifts 4 pixels right, and the cursor is
    ''' back at (10,5) relative to the box.
    ''' </summary>
    Private Sub PictureBox2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox2.MouseMove
        If e.Button = MouseButtons.Left Then
            Dim ptForm As Point = Me.Location
            Dim ptDiff As Point
            ptDiff = New Point(e.X - Me.m_ptDragStart.X, e.Y - Me.m_ptDragStart.Y)
            ' Offsets of one pixel or less on both axes are ignored, which keeps tiny jitters from
            ' moving the window.
            If Math.Abs(ptDiff.X) > 1 OrElse Math.Abs(ptDiff.Y) > 1 Then
                Me.Location = New Point(ptForm.X + ptDiff.X, ptForm.Y + _
ptDiff.Y)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Clears isworking and then aborts each live crawl thread from index 1 to zqxc.Value, lowering
    ''' xcs once for each aborted thread so the counter matches the threads still running.
    ''' </summary>
    Private Sub Button30_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button30.Click
        isworking = False
        For i = 1 To zqxc.Value
            If zhuaquxc(i).IsAlive Then
                zhuaquxc(i).Abort()
                Interlocked.Decrement(xcs)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Issues a GET that sends the given referer and browser-like headers, then returns the whole
    ''' body as a string; any error returns "". With no As clause, the result type is Object.
    ''' </summary>
    Function getpage(ByVal url As String, ByVal refer As String)
        On Error GoTo ERR
        Dim request As HttpWebRequest
        Dim response As HttpWebResponse
        request = DirectCast(WebRequest.Create(New Uri(url)), HttpWebRequest)
        request.Referer = refer
        ' Timeout is in milliseconds, so 300000 gives five minutes for the response.
        request.Timeout = 300000
        request.UserAgent = "Mozilla/5.0 (compatible; MSIE 9.0; Windows NT 6.1; WOW64; Trident/5.0)"
        request.Method = "GET"
        ' The single-string form of Headers.Add splits name and value at the colon.
        request.Headers.Add("DNT:1")
        request.Headers.Add("Accept-Language:zh-CN")
        request.AllowAutoRedirect = True
        request.KeepAlive = True
        request.Accept = "*/*"
        response = DirectCast(request.GetResponse(), HttpWebResponse)
        Dim sm As System.IO.Stream = response.GetResponseStream()
        Dim sr As New StreamReader(sm)
        ' StreamReader decodes as UTF-8 unless the body starts with a byte order mark, whatever
        ' charset the page declares.
        getpage = sr.ReadToEnd
        request.Abort()
' Reached on success as well; Err.Number is 0 then, so the text already read is kept.
ERR:
        If Err.Number <> 0 Then
            ' A request left open, as when Button30 aborts the thread, would keep one of the host's connections.
            If request IsNot Nothing Then request.Abort()
            getpage = ""
        End If
    End Function

    ''' <summary>
    ''' Stores the chosen .TXT path in IPfile, where Button28 reads it; cancelling leaves IPfile
    ''' unchanged.
    ''' </summary>
    Private Sub Button29_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button29.Click
        OpenFileDialog1.FileName = ""
        OpenFileDialog1.Filter = "代理IP列表|*.TXT"
        If OpenFileDialog1.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then
            Exit Sub

        End If

        IPfile.Text = OpenFileDialog1.FileName
    End Sub

    ''' <summary>
    ''' Imports proxies from IPfile inside one transaction. Any error, such as a short line, jumps
    ''' to err222 before Commit, so no line from the file is stored. The count shown counts only the
    ''' rows actually inserted.
    ''' </summary>
    Private Sub Button28_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button28.Click
        On Error GoTo err222
        Dim lines
        Dim fields
        Dim count As Integer = 0
        Dim conn As SQLite.SQLiteConnection = Nothing
        Dim Command1 As SQLite.SQLiteCommand = Nothing
        If IPfile.Text <> "" And IO.File.Exists(IPfile.Text) = True Then
            ' The file is decoded with the system's ANSI code page and split on CRLF, so a file
            ' with LF-only line endings arrives as one line.
            lines = Split(My.Computer.FileSystem.ReadAllText(IPfile.Text, Encoding.Default), vbNewLine)
            conn = New SQLite.SQLiteConnection("Data Source=" & Application.StartupPath & "\task.db") '创建连接对象
            conn.Open() '打开连接
            Command1 = New SQLite.SQLiteCommand(conn)
            Dim mytransaction As System.Data.Common.DbTransaction
            mytransaction = conn.BeginTransaction()
            Dim i1 As Integer
            For i1 = 0 To UBound(lines)
                fields = Split(lines(i1), ":")
                ' And evaluates both sides, so isnewip also runs for blank lines, which the empty
                ' test then skips. isnewip uses its own connection and sees only committed rows,
                ' so an IP repeated within the same file is not caught.
                If isnewip(fields(0)) And fields(0) <> "" Then
                    Command1.Parameters.Clear()
                    If dlca.Checked = False Then
                        Command1.CommandText = "insert into IPlist(IP,Port,username,pswd,status) values (@ip,@port,'','','尚未检测');"
                        Command1.Parameters.AddWithValue("@ip", fields(0))
                        Command1.Parameters.AddWithValue("@port", fields(1))
                    Else
                        Command1.CommandText = "insert into IPlist(IP,Port,username,pswd,status) values (@ip,@port,@username,@pswd,'尚未检测');"
                        Command1.Parameters.AddWithValue("@ip", fields(0))
                        Command1.Parameters.AddWithValue("@port", fields(1))
                        Command1.Parameters.AddWithValue("@username", fields(2))
                        Command1.Parameters.AddWithValue("@pswd", fields(3))
                    End If
                    Command1.ExecuteNonQuery()
                    count = count + 1
                End If



            Next
            ' Loading the list after the commit lets it see the new rows.
            mytransaction.Commit()

            conn.Close() '关闭

            IPfile.Text = ""
            loadlistview()

            MsgBox("已导入成功可用代理" & count & "条", vbOKOnly, "提示")
        Else
            MsgBox("请确认导入文件是否存在", vbOKOnly, "提示")
        End If
err222:
        If Err.Number <> 0 Then
            ' Disposing the command, then closing, rolls the import back and frees the database
            ' for the next one at once; a command left undisposed keeps the write lock.
            If Command1 IsNot Nothing Then Command1.Dispose()
            If conn IsNot Nothing Then conn.Close()
            MsgBox("导入格式错误", vbOKOnly, "提示")
        End If

    End Sub

    ''' <summary>
    ''' Returns True when no IPlist row has exactly this IP, comparing the IP text only and ignoring
    ''' the port. Each call opens its own connection, so the check runs once per imported line.
    ''' </summary>
    Function isnewip(ByVal ip) As Boolean
        Dim conn As New SQLite.SQLiteConnection("Data Source=" + Application.StartupPath + "\task.db") '创建连接对象
        conn.Open() '打开连接
        Dim Command1 As New SQLite.SQLiteCommand(conn)
        Command1.CommandText = "select * from IPlist where IP=@ip"
        Command1.Parameters.AddWithValue("@ip", ip)
        Dim myreader As SQLite.SQLiteDataReader = Command1.ExecuteReader '创建DataReader
        Dim hasRows As Boolean = myreader.HasRows()
        myreader.Close()
        conn.Close()
        If hasRows = True Then
            Return False
        Else
            Return True
        End If

    End Function
    ''' <summary>
    ''' Scrapes five numbered pages for proxies and inserts every match within one transaction; an
    ''' error on any page rolls back every insert.
    ''' </summary>
    Private Sub Button19_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button19.Click
        On Error GoTo err2
        Dim conn As SQLite.SQLiteConnection
        Dim Command1 As SQLite.SQLiteCommand
        Dim count As Integer = 0
        conn = New SQLite.SQLiteConnection("Data Source=" & Application.StartupPath & "\task.db")
        conn.Open()
        Command1 = New SQLite.SQLiteCommand(conn)
        Dim mytransaction As System.Data.Common.DbTransaction = conn.BeginTransaction()
        Dim html, ipd, portd
        For i1 = 1 To 5
            ' Five pages are fetched. Matches are inserted without the isnewip test, so repeated
            ' IPs are stored again.
            html = gethtml("http://www.proxysource.example/proxy/" & i1 & ".html")
            ' Captures the ip and port cells that follow an empty cell and an image cell,
            ' requiring three more cells and a div with class "bar" after them. A row that lacks
            ' any of these parts yields no match.
            Dim proxyRegex As New Regex("<td></td>[^>]*<td><img[^>]*src[^>]*/></td>[^>]*<td>(?<ip>[^""]*)</td>[^>]*<td>(?<port>[^""]*)</td>[^>]*<td>[^>]*</td>[^>]*<td>[^>]*</td>[^>]*<td>[^>]*</td>[^>]*<td>[^>]*<div[^>]*title=[^>]*class=""bar"">")
            Dim matches As MatchCollection = proxyRegex.Matches(html)
            Dim proxyMatch As Match
            For Each proxyMatch In matches
                ipd = proxyMatch.Groups("ip").Value
                portd = proxyMatch.Groups("port").Value
                Command1.Parameters.Clear()
                Command1.CommandText = "insert into IPlist(IP,Port,username,pswd,status) values (@ip,@port,'','','尚未检测');"
                Command1.Parameters.AddWithValue("@ip", ipd)
                Command1.Parameters.AddWithValue("@port", portd)
                Command1.ExecuteNonQuery()
                ' Each proxy is also appended to proxy.txt in the startup folder. These file
                ' writes are not undone when the transaction rolls back.
                My.Computer.FileSystem.WriteAllText(Application.StartupPath & "\proxy.txt", ipd & ":" & portd & vbNewLine, True)
                count = count + 1
                ' DoEvents keeps the window responsive during the long scrape, but it also lets
                ' other buttons run while the transaction is still open.
                Application.DoEvents()

            Next
            Application.DoEvents()
        Next
        mytransaction.Commit()
        conn.Close() '关闭
        MsgBox("已导入成功可用代理" & count & "条", vbOKOnly, "提示")
        loadlistview()
err2:
        If Err.Number <> 0 Then
            ' As in Button28, the command is disposed before the close, or the write lock stays.
            If Command1 IsNot Nothing Then Command1.Dispose()
            If conn IsNot Nothing Then conn.Close()
            MsgBox("获取错误", vbOKOnly, "提示")
        End If
    End Sub

    ''' <summary>
    ''' Deletes every IPlist row in a single statement, since the condition 1=1 matches all rows,
    ''' and then redraws the list.
    ''' </summary>
    Private Sub Button44_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button44.Click
        On Error GoTo err3
        Dim conn As SQLite.SQLiteConnection
        Dim Command1 As SQLite.SQLiteCommand
        conn = New SQLite.SQLiteConnection("Data Source=" & Application.StartupPath & "\task.db")
        conn.Open()
        Command1 = New SQLite.SQLiteCommand(conn)
        Command1.CommandText = "delete from IPlist where 1=1"
        Command1.ExecuteNonQuery()
        conn.Close() '关闭
        loadlistview()
err3:
        If Err.Number <> 0 Then
            MsgBox("删除出错", vbOKOnly, "提示")
        End If
    End Sub

    ''' <summary>
    ''' Deletes each checked ListView1 row by the hidden ID in SubItems(1). All the deletes share
    ''' one transaction, so they are stored together or not at all.
    ''' </summary>
    Private Sub Button32_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button32.Click
        On Error GoTo err40
        Dim conn As SQLite.SQLiteConnection
        Dim Command1 As SQLite.SQLiteCommand
        conn = New SQLite.SQLiteConnection("Data Source=" & Application.StartupPath & "\task.db")
        conn.Open()
        Dim mytransaction As System.Data.Common.DbTransaction = conn.BeginTransaction()
        For i = 0 To ListView1.Items.Count - 1
            If ListView1.Items(i).Checked Then

                Command1 = New SQLite.SQLiteCommand(conn)
                Command1.CommandText = "delete from IPlist where ID=@id"
                Command1.Parameters.AddWithValue("@id", ListView1.Items(i).SubItems(1).Text)
                Command1.ExecuteNonQuery()
            End If
            Application.DoEvents()
        Next
        mytransaction.Commit()
        conn.Close() '关闭
        loadlistview()
err40:
        If Err.Number <> 0 Then
            ' Rolling back, then closing, frees the database that the open transaction holds.
            If mytransaction IsNot Nothing Then mytransaction.Rollback()
            If conn IsNot Nothing Then conn.Close()
            MsgBox("删除出错", vbOKOnly, "提示")
        End If
    End Sub

    ''' <summary>
    ''' Keeps only usable proxies: a row whose status cell SubItems(6) reads anything other than
    ''' "可用" is deleted, and the rest are marked "可用" in the database. Rows still showing "正在检测..."
    ''' from a running check are therefore deleted too.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        On Error GoTo err5
        Dim conn As SQLite.SQLiteConnection
        Dim Command1 As SQLite.SQLiteCommand
        conn = New SQLite.SQLiteConnection("Data Source=" & Application.StartupPath & "\task.db")
        conn.Open()
        Dim mytransaction As System.Data.Common.DbTransaction = conn.BeginTransaction()
        Command1 = New SQLite.SQLiteCommand(conn)
        For i = 0 To ListView1.Items.Count - 1
            Command1.Parameters.Clear()
            If ListView1.Items(i).SubItems(6).Text <> "可用" Then
                Command1.CommandText = "delete from IPlist where ID=@id"
                Command1.Parameters.AddWithValue("@id", ListView1.Items(i).SubItems(1).Text)
                Command1.ExecuteNonQuery()
            Else
                Command1.CommandText = "update IPlist set status='可用' where ID=@id"
                Command1.Parameters.AddWithValue("@id", ListView1.Items(i).SubItems(1).Text)
                Command1.ExecuteNonQuery()
            End If
            Application.DoEvents()
        Next
        mytransaction.Commit()
        conn.Close() '关闭
        loadlistview()
err5:
        If Err.Number <> 0 Then
            ' Rolling back, then closing, frees the database that the open transaction holds.
            If mytransaction IsNot Nothing Then mytransaction.Rollback()
            If conn IsNot Nothing Then conn.Close()
            MsgBox("删除出错", vbOKOnly, "提示")
        End If
    End Sub

    ''' <summary>
    ''' Clears isworking and aborts the ten checker threads in slots 0 to 9, lowering checkxc once
    ''' for each thread that was still alive.
    ''' </summary>
    Private Sub Button46_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button46.Click
        isworking = False
        For i = 0 To 9
            If allxc2(i).IsAlive Then
                allxc2(i).Abort()
                Interlocked.Decrement(checkxc)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Starts a proxy check: it queues each ListView1 row, marks its status cell as in progress,
    ''' starts ten checkliveip threads and then turns on Timer1.
    ''' </summary>
    Private Sub Button18_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button18.Click
        ' These are process-wide settings: a per-host connection limit of 65500 lets the many
        ' checks run in parallel, Nagle is turned off, and idle connections are kept for 3600000
        ' ms, which is one hour.
        System.Net.ServicePointManager.DefaultConnectionLimit = 65500
        System.Net.ServicePointManager.UseNagleAlgorithm = False
        System.Net.ServicePointManager.MaxServicePointIdleTime = 3600000
        isworking = True
        ReDim allxc2(10)
        Button18.Enabled = False
        Button46.Enabled = True
        For i = 0 To ListView1.Items.Count - 1
            allIP.Add(ListView1.Items(i).SubItems(0).Text & "=|" & ListView1.Items(i).SubItems(2).Text & "=|" & ListView1.Items(i).SubItems(3).Text & "=|" & ListView1.Items(i).SubItems(4).Text & "=|" & ListView1.Items(i).SubItems(5).Text)
            ListView1.Items(i).SubItems(6).Text = "正在检测..."
        Next
        ' The run counts its own threads from zero: under Mono a thread that Button46 aborted (and
        ' counted) may still lower checkxc on its own way out.
        checkxc = 0
        ' Threads start 100 ms apart, and each one is counted right after Start, so a thread may
        ' already be running before checkxc includes it.
        For i = 0 To 9
            allxc2(i) = New Thread(AddressOf checkliveip)
            allxc2(i).Start()
            Interlocked.Increment(checkxc)
            Thread.Sleep(100)
        Next
        Timer1.Enabled = True
    End Sub


End Class
