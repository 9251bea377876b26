Public Class SiteTests
    Private Shared ReadOnly Site As New Dictionary(Of String, String) From {
        {"/index.html", "<html><head><title>Home Page</title><meta name=""keywords"" content=""Red,green,cheap blue""></head><body><a href=""/a.html"">a</a> <a href=""b.html"">b</a> <a href=""http://elsewhere.test/x.html"">x</a></body></html>"},
        {"/a.html", "<html><head><title>Page A</title><meta name=""keywords"" content=""green,yellow""></head><body><a href=""./index.html"">home</a> <a href=""b.html"">b</a></body></html>"},
        {"/b.html", "<html><head><title>Page B</title><meta name=""keywords"" content=""cheap purple""></head><body><a href=""/index.html"">home</a> <a href=""/b"">b2</a></body></html>"},
        {"/b", "<html><head><title>Page B2</title><meta name=""keywords"" content=""orange""></head></html>"}}

    Private Shared Function SitePage(ByVal url As String) As String
        Return If(url.StartsWith("http://site.test/") AndAlso Site.ContainsKey(url.Substring(16)), Site(url.Substring(16)), "0")
    End Function

    Private Shared Function SitePagesAsked(ByVal server As LocalServer) As Integer
        ' Only site.test requests are counted, so the elsewhere.test link never adds to a count,
        ' and the total grows over every use of one server.
        Return server.Requests.Where(Function(url) url.StartsWith("http://site.test/")).Count()
    End Function

    ''' <summary>Crawls the local site from its index with the field and page limit given; gives back the keywords written.</summary>
    Private Shared Function Crawl(ByVal field As String, ByVal limit As Integer, ByRef pagesAsked As Integer) As String()
        Dim window As Form3 = Nothing
        Dim found = FileAt("sitekeywords", Now.Year & "-" & Now.Month & "-" & Now.Day & ".txt")
        File.Delete(found)
        Using server = New LocalServer(AddressOf SitePage).UseAsProxy()
            Assert.Equal({"提取完毕已经停止"}, Ui.Run(Sub()
                                                      window = Ui.OpenFresh(2)
                                                      window.urltxt.Text = "http://site.test/index.html"
                                                      window.ca.Text = field
                                                      window.numlmit.Value = limit
                                                      ' The filter holds "cheap " with its trailing space
                                                      ' and "nothing", one per line. The expected results
                                                      ' show "cheap blue" becoming "blue" and "Red"
                                                      ' becoming "red".
                                                      window.guolv.Text = "cheap " & vbLf & "nothing"
                                                      window.Button3.PerformClick()
                                                      Ui.WaitFor(Function() window.Button3.Enabled)
                                                  End Sub))
            pagesAsked = SitePagesAsked(server)
        End Using
        Assert.Contains("已经停止", window.TextBox5.Text)
        Dim keywords = File.ReadAllLines(found)
        ' The count shown in GroupBox2 must equal the number of lines written to the file.
        Assert.Contains("当前共获得关键词：" & keywords.Length & "个", window.GroupBox2.Text)
        Return keywords.OrderBy(Function(k) k).ToArray()
    End Function

    <Fact>
    Public Sub CrawlTakesEachPagesKeywordsSplitAndFiltered()
        Dim pages As Integer
        ' Index gives red, green and blue; a.html adds yellow but not green again; b.html adds
        ' purple and /b adds orange, for six in all with a limit of 0.
        Assert.Equal({"blue", "green", "orange", "purple", "red", "yellow"}, Crawl("Keywords", 0, pages))
        ' /b is a page of its own, though its URL begins that of /b.html.
        Assert.Equal(4, pages)
    End Sub

    <Fact>
    Public Sub CrawlTakesTitles()
        ' Titles come back lowercased. The page count goes to a literal, so it is dropped.
        Assert.Equal({"home page", "page a", "page b", "page b2"}, Crawl("Title", 0, 0))
    End Sub

    <Fact>
    Public Sub PageLimitStopsTheCrawl()
        Dim pages As Integer
        ' With a limit of 1 only index.html is fetched, so only its three keywords remain.
        Assert.Equal({"blue", "green", "red"}, Crawl("Keywords", 1, pages))
        Assert.Equal(1, pages)
    End Sub

    ''' <summary>
    ''' Stops a crawl, then crawls the site three times in the same window with page limits 0, 1 and 0:
    ''' each start crawls from its own start URL and counts its pages from zero.
    ''' </summary>
    <Fact>
    Public Sub StopEndsTheCrawlAndEachNextStartCrawlsAnew()
        Dim window As Form3 = Nothing
        Using server = LocalServer.Hanging().UseAsProxy()
            Dim started = Now
            Assert.Equal({"提取完毕已经停止"}, Ui.Run(Sub()
                                                      window = Ui.OpenFresh(2)
                                                      window.urltxt.Text = "http://site.test/index.html"
                                                      window.Button3.PerformClick()
                                                      ' Button4 is clicked one second after the start, and
                                                      ' the whole crawl must end within ten seconds of
                                                      ' starting.
                                                      Ui.WaitFor(Function() Now > started.AddSeconds(1))
                                                      window.Button4.PerformClick()
                                                      Ui.WaitFor(Function() window.Button3.Enabled)
                                                  End Sub))
            Assert.True(Now - started < TimeSpan.FromSeconds(10))
        End Using
        Using server = New LocalServer(AddressOf SitePage).UseAsProxy()
            ' Each pair is a limit and the number of site pages that run must fetch. A limit of 0
            ' fetches all four, and the closing 0 must fetch all four again after the limited run.
            For Each limitAndPages In {({0, 4}), ({1, 1}), ({0, 4})}
                ' Requests accumulate on the server, so each run is measured against the count
                ' taken just before it.
                Dim asked = SitePagesAsked(server)
                window.numlmit.Value = limitAndPages(0)
                Assert.Equal({"提取完毕已经停止"}, Ui.Run(Sub()
                                                          window.Button3.PerformClick()
                                                          Ui.WaitFor(Function() window.Button3.Enabled)
                                                      End Sub))
                Assert.Equal(limitAndPages(1), SitePagesAsked(server) - asked)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub RelativeLinksResolveAgainstThePage()
        Dim window As Form3 = Nothing
        Ui.Run(Sub() window = Ui.OpenFresh(2))
        Assert.Equal("http://site.test/x", window.getnewurl("http://site.test/dir/sub/page.html", "/x"))
        Assert.Equal("http://site.test/dir/x", window.getnewurl("http://site.test/dir/sub/page.html", "../x"))
        ' A base whose last segment has no dot is taken as a directory here, so ../x goes up from
        ' sub to dir.
        Assert.Equal("http://site.test/dir/x", window.getnewurl("http://site.test/dir/sub", "../x"))
        Assert.Equal("http://site.test/dir/x", window.getnewurl("http://site.test/dir/page.html", "./x"))
        Assert.Equal("http://site.test/dir/x", window.getnewurl("http://site.test/dir/page.html", "x"))
        ' A bare "#" gives back the page's own URL.
        Assert.Equal("http://site.test/dir/page.html", window.getnewurl("http://site.test/dir/page.html", "#"))
    End Sub
End Class
