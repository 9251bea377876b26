Imports System.Web

''' <summary>
''' Seed queries the fake results page knows, each with the related keywords it lists. "apple pie"
''' is under both apple and pear, so a run over both seeds meets it twice, and any other seed gets
''' an empty table.
''' </summary>
Public Class SearchTests
    Private Shared ReadOnly Related As New Dictionary(Of String, String()) From {
        {"apple", {"apple pie", "apple juice"}},
        {"pear", {"pear tart", "apple pie"}}}

    ''' <summary>A results page in the shape that getSogoukeywords reads.</summary>
    Private Shared Function SogouPage(ByVal url As String) As String
        ' The seed is read back from the query parameter of the requested URL. A URL without one
        ' gives an empty key, which is not in Related.
        Dim key = If(HttpUtility.ParseQueryString(New Uri(url).Query)("query"), "")
        Dim found As String() = Nothing
        If Not Related.TryGetValue(key, found) Then Return "<table></table>"
        ' Each related keyword becomes a table cell holding a link to /web?query= followed by the
        ' keyword, which is put in as it stands.
        Return "<table><tr>" & String.Join("", found.Select(Function(k) "<td><a href=""/web?query=" & k & """>" & k & "</a></td>")) & "</tr></table>"
    End Function

    ''' <summary>
    ''' Writes the seeds to seeds.txt, points keytxt at it and picks the engine. Then, on the
    ''' window's thread, it clicks Button31 and pumps messages until Button31 is enabled again,
    ''' returning the message boxes shown meanwhile.
    ''' </summary>
    Private Shared Function Start(ByVal window As Form3, ByVal seeds As String, Optional ByVal engine As String = "Sogou.com") As List(Of String)
        File.WriteAllText(FileAt("seeds.txt"), seeds)
        window.keytxt.Text = FileAt("seeds.txt")
        window.ComboBox1.Text = engine
        Return Ui.Run(Sub()
                          window.Button31.PerformClick()
                          Ui.WaitFor(Function() window.Button31.Enabled)
                      End Sub)
    End Function

    <Fact>
    Public Sub RunKeepsEachNewRelatedKeywordOnce()
        Dim window As Form3 = Nothing
        ' Keywords go to a file named by year, month and day without zero padding. It is deleted
        ' first so that only this run's lines are read.
        Dim found = FileAt("searchkeywords", Now.Year & "-" & Now.Month & "-" & Now.Day & ".txt")
        File.Delete(found)
        Using server = New LocalServer(AddressOf SogouPage).UseAsProxy()
            Ui.Run(Sub() window = Ui.OpenFresh(1))
            ' Apple and pear yield four related entries, with "apple pie" twice, and the run must
            ' end with exactly one message.
            Assert.Equal({"提取完毕已经停止"}, Start(window, "apple" & vbCrLf & "pear" & vbCrLf))
        End Using
        ' The lines are sorted because the threads write in no fixed order. Three lines from four
        ' entries shows the duplicate was kept once.
        Assert.Equal({"apple juice", "apple pie", "pear tart"}, File.ReadAllLines(found).OrderBy(Function(k) k))
        Assert.Contains("当前共获得关键词：3个", window.GroupBox1.Text)
        Assert.Contains("已经停止", window.TextBox2.Text)
    End Sub

    <Fact>
    Public Sub StopEndsTheRunAndTheNextStartDoesItsWholeRun()
        Dim window As Form3 = Nothing
        Dim found = FileAt("searchkeywords", Now.Year & "-" & Now.Month & "-" & Now.Day & ".txt")
        File.Delete(found)
        ' A started program has two connections to a host; the proxy check raises that for the whole process.
        Net.ServicePointManager.DefaultConnectionLimit = 2
        ' One proxy for both runs, as a user has. It holds the pages of the first run, which is
        ' stopped while both connections wait on them. The next run's seed pear is slow, so its
        ' thread is the last one still working.
        Dim holding = True
        Using server = New LocalServer(Function(url)
                                           ' While holding, every Sogou request sleeps 20 seconds,
                                           ' twice the bound checked after the stop, so ending the
                                           ' run cannot wait for these responses.
                                           If holding And url.Contains("sogou") Then Threading.Thread.Sleep(20000)
                                           If url.EndsWith("=pear") Then Threading.Thread.Sleep(2000)
                                           Return SogouPage(url)
                                       End Function).UseAsProxy()
            Ui.Run(Sub() window = Ui.OpenFresh(1))
            File.WriteAllText(FileAt("seeds.txt"), "fig" & vbCrLf & "kiwi")
            window.keytxt.Text = FileAt("seeds.txt")
            window.ComboBox1.Text = "Sogou.com"
            Dim started = Now
            Assert.Equal({"提取完毕已经停止"}, Ui.Run(Sub()
                                                      window.Button31.PerformClick()
                                                      ' Two Sogou requests mean both seeds, fig and kiwi,
                                                      ' are being fetched and held when Button30 is
                                                      ' clicked.
                                                      Ui.WaitFor(Function() server.Requests.FindAll(Function(url) url.Contains("sogou")).Count = 2)
                                                      window.Button30.PerformClick()
                                                      Ui.WaitFor(Function() window.Button31.Enabled)
                                                  End Sub))
            Assert.True(Now - started < TimeSpan.FromSeconds(10))
            ' The lambda reads holding on each request, so from here on every page answers at once
            ' except pear.
            holding = False
            ' The second run, through the same proxy and window, must still write the same three
            ' keywords as a run in a fresh window.
            Assert.Equal({"提取完毕已经停止"}, Start(window, "apple" & vbCrLf & "pear" & vbCrLf))
        End Using
        Assert.Equal({"apple juice", "apple pie", "pear tart"}, File.ReadAllLines(found).OrderBy(Function(k) k))
    End Sub

    ''' <summary>Google goes through the proxy list; one thread meets a proxy it cannot use, then another.</summary>
    <Fact>
    Public Sub GoogleRunEndsWhenEachProxyFails()
        Dim window As Form3 = Nothing
        Ui.Run(Sub() window = Ui.OpenFresh(3))
        File.WriteAllText(FileAt("proxies.txt"), "10.3.0.1:x" & vbCrLf & "10.3.0.2:y")
        window.IPfile.Text = FileAt("proxies.txt")
        ' Loading the two-line proxy file with Button28 and a click on PictureBox5 must show
        ' exactly one message, whose count matches the two lines.
        Assert.Equal({"已导入成功可用代理2条"}, Ui.Run(Sub()
                                                    window.Button28.PerformClick()
                                                    Ui.Click(window.PictureBox5)
                                                End Sub))
        window.zqxc.Value = 1
        Assert.Equal({"提取完毕已经停止"}, Start(window, "fig" & vbCrLf & "kiwi" & vbCrLf & "lime", "Google.com"))
    End Sub

    <Fact>
    Public Sub MissingSeedFileIsRefused()
        Dim window As Form3 = Nothing
        Ui.Run(Sub() window = Ui.OpenFresh(1))
        window.keytxt.Text = FileAt("no such seeds.txt")
        ' No run starts, so the click alone must show the one message, and no WaitFor is needed.
        Assert.Equal({"请确认导入文件是否存在"}, Ui.Run(Sub() window.Button31.PerformClick()))
    End Sub
End Class
