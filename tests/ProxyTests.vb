Imports System.Net
Imports System.Net.Sockets

Public Class ProxyTests
    Private Shared Function Statuses(ByVal window As Form3) As String()
        Return window.ListView1.Items.Cast(Of ListViewItem)().Select(Function(row) row.SubItems(2).Text & " " & row.SubItems(6).Text).ToArray()
    End Function

    Private Shared Function Import(ByVal window As Form3, ByVal lines As String) As List(Of String)
        File.WriteAllText(FileAt("proxies.txt"), lines)
        window.IPfile.Text = FileAt("proxies.txt")
        Return Ui.Run(Sub() window.Button28.PerformClick())
    End Function

    <Fact>
    Public Sub ImportTakesBothLineFormsSkipsListedIpsAndRefusesBadLines()
        Dim window As Form3 = Nothing
        Ui.Run(Sub() window = Ui.OpenFresh(3))
        Assert.Equal({"已导入成功可用代理2条"}, Import(window, "10.0.0.1:80" & vbCrLf & "10.0.0.2:81" & vbCrLf))
        Assert.Equal({"10.0.0.1 尚未检测", "10.0.0.2 尚未检测"}, Statuses(window))
        Assert.Equal({"已导入成功可用代理0条"}, Import(window, "10.0.0.1:80"))
        window.dlca.Checked = True
        Assert.Equal({"已导入成功可用代理1条"}, Import(window, "10.0.0.3:82:user:secret"))
        Assert.Equal("user secret", window.ListView1.Items(2).SubItems(4).Text & " " & window.ListView1.Items(2).SubItems(5).Text)
        Assert.Equal({"导入格式错误"}, Import(window, "10.0.0.4:83"))
        window.dlca.Checked = False
        Assert.Equal({"导入格式错误"}, Import(window, "10.0.0.6:84" & vbCrLf & "10.0.0.5"))
        Assert.Equal({"已导入成功可用代理1条"}, Import(window, "10.0.0.6:84"))
        window.IPfile.Text = FileAt("no such file.txt")
        Assert.Equal({"请确认导入文件是否存在"}, Ui.Run(Sub() window.Button28.PerformClick()))
    End Sub

    <Fact>
    Public Sub FetchOnlineStoresEveryProxyOfTheFivePages()
        Dim window As Form3 = Nothing
        File.Delete(FileAt("proxy.txt"))
        Using server = New LocalServer(Function(url) If(url.Contains("/proxy/"), "<tr><td></td><td><img src=""cn.png"" /></td><td>10.1.0." & url.Last(Function(c) Char.IsDigit(c)) & "</td><td>8080</td><td>高匿</td><td>中国</td><td>1秒</td><td><div title=""fast"" class=""bar""></div></td></tr>", "0")).UseAsProxy()
            Assert.Equal({"已导入成功可用代理5条"}, Ui.Run(Sub()
                                                        window = Ui.OpenFresh(3)
                                                        window.Button19.PerformClick()
                                                    End Sub))
            Assert.Equal({"10.1.0.1 尚未检测", "10.1.0.2 尚未检测", "10.1.0.3 尚未检测", "10.1.0.4 尚未检测", "10.1.0.5 尚未检测"}, Statuses(window))
            Assert.Equal({"10.1.0.1:8080", "10.1.0.2:8080", "10.1.0.3:8080", "10.1.0.4:8080", "10.1.0.5:8080"}, File.ReadAllLines(FileAt("proxy.txt")))
            ' A fetch that fails after its first insert leaves the database free for the next import.
            File.Delete(FileAt("proxy.txt"))
            Directory.CreateDirectory(FileAt("proxy.txt"))
            Assert.Equal({"获取错误"}, Ui.Run(Sub() window.Button19.PerformClick()))
        End Using
        Directory.Delete(FileAt("proxy.txt"))
        Assert.Equal({"已导入成功可用代理1条"}, Import(window, "10.1.2.1:80"))
    End Sub

    <Fact>
    Public Sub CheckMarksProxiesThatReachGoogleAndStopEndsTheRunAndTheNextCheckItsOwn()
        Dim window As Form3 = Nothing
        Dim closed As New TcpListener(IPAddress.Loopback, 0)
        closed.Start()
        Dim deadPort = CType(closed.LocalEndpoint, IPEndPoint).Port
        closed.Stop()
        File.Delete(FileAt("okproxy.txt"))
        Using proxy As New LocalServer(Function(url) If(url.StartsWith("http://www.google.com/"), "<title>Google</title>", "0"))
            Ui.Run(Sub() window = Ui.OpenFresh(3))
            Import(window, "127.0.0.1:" & proxy.Port & vbCrLf & "127.0.0.2:" & deadPort)
            Assert.Equal({"已经停止"}, Ui.Run(Sub()
                                              window.Button18.PerformClick()
                                              Assert.False(window.Button18.Enabled)
                                              Ui.WaitFor(Function() window.Button18.Enabled)
                                          End Sub))
            Assert.Equal({"127.0.0.1 可用", "127.0.0.2 不可用"}, Statuses(window))
            Assert.Equal({"127.0.0.1:" & proxy.Port}, File.ReadAllLines(FileAt("okproxy.txt")))
        End Using
        Using slow = LocalServer.Hanging()
            Ui.Run(Sub() window = Ui.OpenFresh(3))
            Import(window, "127.0.0.1:" & slow.Port)
            Dim started = Now
            Assert.Equal({"已经停止"}, Ui.Run(Sub()
                                              window.Button18.PerformClick()
                                              window.Button46.PerformClick()
                                              Ui.WaitFor(Function() window.Button18.Enabled)
                                          End Sub))
            Assert.True(Now - started < TimeSpan.FromSeconds(6))
            ' A check after the stop ends only once its own threads have checked every row.
            Assert.Equal({"已经停止"}, Ui.Run(Sub()
                                              window.Button18.PerformClick()
                                              Ui.WaitFor(Function() window.Button18.Enabled)
                                          End Sub))
            Assert.Equal({"127.0.0.1 不可用"}, Statuses(window))
        End Using
    End Sub

    <Fact>
    Public Sub DeletesRemoveUnusableCheckedAndAllRows()
        Dim window As Form3 = Nothing
        Ui.Run(Sub() window = Ui.OpenFresh(3))
        Import(window, "10.2.0.1:80" & vbCrLf & "10.2.0.2:80" & vbCrLf & "10.2.0.3:80" & vbCrLf & "10.2.0.4:80")
        Ui.Run(Sub()
                   window.ListView1.Items(1).SubItems(6).Text = "可用"
                   window.ListView1.Items(2).SubItems(6).Text = "可用"
                   window.ListView1.Items(3).SubItems(6).Text = "可用"
                   window.Button2.PerformClick()
                   Assert.Equal({"10.2.0.2 可用", "10.2.0.3 可用", "10.2.0.4 可用"}, Statuses(window))
                   window.ListView1.Items(1).Checked = True
                   window.Button32.PerformClick()
                   Assert.Equal({"10.2.0.2 可用", "10.2.0.4 可用"}, Statuses(window))
                   window.Button44.PerformClick()
                   Assert.Empty(window.ListView1.Items)
               End Sub)
    End Sub
End Class
