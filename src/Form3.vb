' Collects keywords from search results and site pages and manages a proxy list, backed by a local
' SQLite file task.db. On load it creates task.db with the IPlist, keywords and ggkey tables if
' the file is missing, fills the combo boxes and list views, and starts a thread that polls a
' login check every three seconds. tiqubox and tiqukeybox strip bold and emphasis tags from a
' keyword and drop it if zkey already holds it. Otherwise they record it in zkey, allkeywords, a
' daily text file and the keywords table. zqshuchubox writes a proxy check result back into a
' ListView1 row.
Option Explicit On
Imports System.Threading
Imports System.IO
Imports System.Text
Imports System.Data.SQLite

Partial Public Class Form3
    Inherits System.Windows.Forms.Form

    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents ListView2 As System.Windows.Forms.ListView
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Button12 As System.Windows.Forms.Button
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents ListView3 As System.Windows.Forms.ListView
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Button17 As System.Windows.Forms.Button
    Friend WithEvents Button16 As System.Windows.Forms.Button
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents Button15 As System.Windows.Forms.Button
    Friend WithEvents Button14 As System.Windows.Forms.Button
    Friend WithEvents Button13 As System.Windows.Forms.Button
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents PictureBox8 As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' Keywords accepted in this session, each followed by vbCrLf; checkkeyword splits this string
    ''' to find duplicates, so every accepted keyword must be appended with its trailing vbCrLf.
    ''' </summary>
    Dim zkey As String
    ''' <summary>
    ''' Counts only keywords accepted by tiqukeybox; tiqubox raises zqsl but leaves this unchanged.
    ''' </summary>
    Dim zongkey As Integer
    ''' <summary>
    ''' Points at jieshulebox so yzeng, running on a worker thread, can hand it to Me.Invoke and
    ''' have the logout run on the UI thread.
    ''' </summary>
    Public jieshu As jieshule = AddressOf jieshulebox

    ''' <summary>
    ''' Handles a keyword taken from a site page; nothing happens when YesOrNo is False. Only the
    ''' listed tags are removed: &lt;B&gt; and &lt;b&gt; are both covered, but &lt;strong&gt; and
    ''' &lt;em&gt; only in lower case.
    ''' </summary>
    Sub tiqukeybox(ByVal str As String, ByVal YesOrNo As Boolean)
        If YesOrNo = True Then
            str = Replace(str, "<strong>", "")
            str = Replace(str, "</strong>", "")
            str = Replace(str, "<B>", "")
            str = Replace(str, "</B>", "")
            str = Replace(str, "<b>", "")
            str = Replace(str, "</b>", "")
            str = Replace(str, "<em>", "")
            str = Replace(str, "</em>", "")
            ' Quotes are doubled before the duplicate check, so the doubled form is what gets
            ' compared and stored in zkey, the daily file and the keywords table: "it's" is stored
            ' as "it''s".
            str = Replace(str, "'", "''")
            ' Duplicates are checked against zkey only, so the check covers keywords accepted in
            ' this session, not rows already in the database.
            If (checkkeyword(str) = False) And (str <> "") Then
                zqsl += 1
                zongkey += 1
                zkey = zkey & str & vbCrLf  '组合关键词
                allkeywords.Add(str)
                ' The daily file name does not zero-pad the month or day, so the fifth month gives
                ' "-5-" in the name.
                My.Computer.FileSystem.WriteAllText(Application.StartupPath & "\sitekeywords\" & Now.Year & "-" & Now.Month & "-" & Now.Day & ".txt", str & vbCrLf, True)
                savekeyword(str)
            End If
        End If
    End Sub
    Sub jieshulebox(ByVal YesOrNo As Boolean)
        If YesOrNo = True Then
            MsgBox("您的账户已在别处登录，被迫下线", MsgBoxStyle.OkOnly, "提示")
            ' The form is disabled first so no further input is handled while the application
            ' exits. End is called here: under Mono, End inside the FormClosing that Application.Exit
            ' raises waits forever on the lock that Application.Exit holds.
            Me.Enabled = False
            End
        End If
    End Sub
    ''' <summary>
    ''' Same cleaning and duplicate rule as tiqukeybox, for keywords from search results, but it
    ''' leaves zongkey unchanged and appends to the searchkeywords folder instead.
    ''' </summary>
    Sub tiqubox(ByVal str As String, ByVal YesOrNo As Boolean)
        If YesOrNo = True Then
            str = Replace(str, "<strong>", "")
            str = Replace(str, "</strong>", "")
            str = Replace(str, "<B>", "")
            str = Replace(str, "</B>", "")
            str = Replace(str, "<b>", "")
            str = Replace(str, "</b>", "")
            str = Replace(str, "<em>", "")
            str = Replace(str, "</em>", "")
            str = Replace(str, "'", "''")
            If (checkkeyword(str) = False) And (str <> "") Then
                zqsl += 1
                zkey = zkey & str & vbCrLf  '组合关键词
                allkeywords.Add(str)
                My.Computer.FileSystem.WriteAllText(Application.StartupPath & "\searchkeywords\" & Now.Year & "-" & Now.Month & "-" & Now.Day & ".txt", str & vbCrLf, True)
                savekeyword(str)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Adds a keyword that tiqubox or tiqukeybox accepted to the keyword library (ListView3).
    ''' </summary>
    Sub savekeyword(ByVal str As String)
        ' Opens a new connection for each keyword; the insert sets only keyword, so SQLite assigns
        ' the INTEGER PRIMARY KEY id.
        Dim conn As New SQLiteConnection("Data Source=" & Application.StartupPath & "\task.db")
        conn.Open()
        Dim cmd As New SQLiteCommand("insert into keywords(keyword) values (@keyword)", conn)
        cmd.Parameters.AddWithValue("@keyword", str)
        cmd.ExecuteNonQuery()
        conn.Close()
    End Sub
    Sub hdlbox(ByVal str As String, ByVal YesOrNo As Boolean)
        If YesOrNo = True Then

            ' Appends each received line to TextBox2, one per line.
            TextBox2.Text = TextBox2.Text & str & vbCrLf
        End If
    End Sub
    ''' <summary>
    ''' Records a proxy check for the ListView1 row at index row. On success it appends "IP:port" to
    ''' okproxy.txt and sets the status column, SubItems(6), to 可用. On failure it only sets that
    ''' column to 不可用.
    ''' </summary>
    Sub zqshuchubox(ByVal row As Integer, ByVal YesOrNo As Boolean)
        If YesOrNo = True Then
            ' In a ListView1 row, SubItems(2) and (3) are the IP and port, since column 0 is the row
            ' number and column 1 the hidden id.
            My.Computer.FileSystem.WriteAllText(Application.StartupPath & "\okproxy.txt", ListView1.Items(row).SubItems(2).Text & ":" & ListView1.Items(row).SubItems(3).Text & vbCrLf, True)
            ListView1.Items(row).SubItems(6).Text = "可用"
        Else
            ListView1.Items(row).SubItems(6).Text = "不可用"
        End If
    End Sub
    ''' <summary>
    ''' Returns True when keyword equals a zkey entry. The loop stops at UBound - 1 because zkey
    ''' ends with vbCrLf, so Split yields a trailing empty element: "a", CrLf, "b", CrLf splits to
    ''' {"a","b",""}, UBound is 2, and only indexes 0 and 1 are compared.
    ''' </summary>
    Function checkkeyword(ByVal keyword As Object) As Boolean
        checkkeyword = False
        Dim keywords() As String = Split(zkey, vbCrLf)
        For I As Integer = 0 To UBound(keywords) - 1
            If keywords(I) = keyword Then
                checkkeyword = True
                Exit For
            End If
        Next
    End Function
    Private Sub Form3_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)

    End Sub
    Private Sub Form3_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Adds CS_DROPSHADOW to the window class style so the form is drawn with a drop shadow.
        SetClassLong(Me.Handle, GCL_STYLE, GetClassLong(Me.Handle, GCL_STYLE) Or CS_DROPSHADOW)
        ' Uses the same unpadded year-month-day form as the daily keyword files.
        TextBox6.Text = Now.Year & "-" & Now.Month & "-" & Now.Day
        ' Tables are created only when task.db does not exist yet; an existing file is used as it
        ' is.
        If File.Exists(Application.StartupPath & "\task.db") = False Then
            SQLiteConnection.CreateFile(Application.StartupPath & "\task.db")
            Dim sqliteconnect1 As SQLiteConnection = New SQLiteConnection("Data Source=" & Application.StartupPath & "\task.db")
            sqliteconnect1.Open()
            Dim sqlitecom1 As System.Data.Common.DbCommand
            sqlitecom1 = sqliteconnect1.CreateCommand()
            Dim sqlstr1 As String = "create table [IPlist] ([id] INTEGER PRIMARY KEY, [IP] TEXT,[Port] TEXT,[username] TEXT,[pswd] TEXT,[status] TEXT)"
            sqlitecom1.Connection = sqliteconnect1
            sqlitecom1.CommandText = sqlstr1
            sqlitecom1.ExecuteNonQuery()
            Dim sqlstr3 As String = "create table [keywords] ([id] INTEGER PRIMARY KEY, [keyword] TEXT)"
            sqlitecom1.Connection = sqliteconnect1
            sqlitecom1.CommandText = sqlstr3
            sqlitecom1.ExecuteNonQuery()
            Dim sqlstr2 As String = "create table [ggkey] ([id] INTEGER PRIMARY KEY, [keyword] TEXT,[mssl] TEXT,[zhishu] TEXT,[huobi] TEXT,[djdj] TEXT,[ndate] TEXT)"
            sqlitecom1.Connection = sqliteconnect1
            sqlitecom1.CommandText = sqlstr2
            sqlitecom1.ExecuteNonQuery()
            sqliteconnect1.Close()
        End If

        ' ComboBox1 lists the search engines and ca the page field to extract; both start at index
        ' 0.
        ComboBox1.Items.Add("Baidu.com")
        ComboBox1.Items.Add("Sogou.com")
        ComboBox1.Items.Add("Haosou.com")
        ComboBox1.Items.Add("Google.com")
        ComboBox1.Items.Add("Yahoo.com")
        ComboBox1.Items.Add("Yahoo.co.jp")
        ComboBox1.Items.Add("Bing.com")
        ComboBox1.SelectedIndex = 0
        ca.Items.Add("Keywords")
        ca.Items.Add("Title")
        ca.Items.Add("Description")
        ca.SelectedIndex = 0
        loadlistview()
        loadlistview2()
        loadlistview3()
        Label14.Text = "当前用户：" & Module1.uname & " | 软件版本：2016-05-27"
        ' This is a foreground thread whose loop never exits; FormClosing calls End so the process
        ' still terminates.
        Dim th As New Threading.Thread(AddressOf Me.yzeng)
        th.Start()
    End Sub

    ''' <summary>
    ''' End stops the whole process, including the yzeng thread, rather than only closing this form.
    ''' </summary>
    Private Sub Form3_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        End

    End Sub

    ''' <summary>
    ''' Polls the login check every 3 seconds for as long as the process runs. A reply of "8" means
    ''' the account is in use elsewhere, and jieshulebox then ends the program. Any exception, such
    ''' as a failed request, is swallowed so that polling continues.
    ''' </summary>
    Public Sub yzeng()
        Do While True
            Try
                ' Only the version name is URL-encoded as UTF-8; uname and logintime are appended
                ' unencoded.
                Dim s As String = System.Web.HttpUtility.UrlEncode("云关键词系统", System.Text.Encoding.GetEncoding("utf-8"))
                Dim url As Object = "http://www.vendor.example/wxsoftcheck.php?Version=" & s & "&UserName=" & Module1.uname & "&logintime=" & Module1.logintime & "&step=2"
                Dim str As Object = Module1.gethtml(CStr(url))
                If str = "8" Then
                    Me.Invoke(Me.jieshu, True)
                End If
            Catch ex As Exception
            End Try
            Thread.Sleep(3000)
        Loop
    End Sub
    ''' <summary>
    ''' Rebuilds ListView1 from the IPlist table. Clear removes the columns as well as the items, so
    ''' the columns are redefined on each call. On Error sends any failure to L0, keeping whatever
    ''' rows were added before it.
    ''' </summary>
    Sub loadlistview()
        On Error GoTo L0
        With ListView1
            .Clear()
            .View = View.Details
            .FullRowSelect = True
            .Columns.Add("编号", 50)
            .Columns.Add("ID", 0) ''第二列，隐藏，数据库的id
            .Columns.Add("IP地址", 300)
            .Columns.Add("端口", 150)
            .Columns.Add("用户名", 150)
            .Columns.Add("密码", 150)
            .Columns.Add("状态", 100)
            .MultiSelect = False
            ' CheckBoxes lets the user tick rows in the proxy list.
            .CheckBoxes = True
        End With
        Dim conn1 As SQLiteConnection = New SQLiteConnection("Data Source=" & Application.StartupPath & "\task.db")
        conn1.Open()  '打开数据库
        Dim cmd As New SQLiteCommand(conn1)
        cmd.CommandText = "select * from IPlist"  ''提取记录的sql语句
        Dim dr As SQLiteDataReader = cmd.ExecuteReader
        Dim i As Long = 0
        Do While dr.Read   ''dr.read非常类似与循环中的dr.next
            ' The item text is a running number starting at 0, not the database id, which goes
            ' into the hidden column.
            Dim lvl As ListViewItem = ListView1.Items.Add(CStr(i))    'i 为行号
            '调用以下方法，直接将数据写入进去。如上所定义，第二列为id，则数据库中第二列为id
            lvl.SubItems.AddRange(New String() {dr.Item(0), dr.Item(1), dr.Item(2), dr.Item(3), dr.Item(4), dr.Item(5)})
            i = i + 1
        Loop
        dr.Close()
        conn1.Close() '关闭数据库
L0:
        ' After an error the reader and connection are still open and would keep the file locked.
        If dr IsNot Nothing Then dr.Close()
        If conn1 IsNot Nothing Then conn1.Close()
    End Sub

End Class
