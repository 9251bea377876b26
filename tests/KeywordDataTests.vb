Imports System.Data.SQLite
Imports System.Reflection

Public Class KeywordDataTests
    Private Shared ReadOnly Today As String = Now.Year & "-" & Now.Month & "-" & Now.Day

    Private Shared Function Rows(ByVal list As ListView, ByVal column As Integer) As String()
        Return list.Items.Cast(Of ListViewItem)().Select(Function(row) row.SubItems(column).Text).ToArray()
    End Function

    Private Shared Function Import(ByVal window As Form3, ByVal csv As String) As List(Of String)
        File.WriteAllText(FileAt("keywords.csv"), csv)
        window.TextBox1.Text = FileAt("keywords.csv")
        Return Ui.Run(Sub() window.Button6.PerformClick())
    End Function

    ''' <summary>Opens tab 4 with apple, banana and cherry imported, apple imported first on its own.</summary>
    Private Shared Function OpenWithThreeKeywords() As Form3
        Dim window As Form3 = Nothing
        Ui.Run(Sub() window = Ui.OpenFresh(4))
        Assert.Equal({"已导入成功关键词1条"}, Import(window, "Keyword,Avg. monthly searches,Competition,Currency,CPC" & vbCrLf & "apple,900,0.5,CNY,1.2"))
        Assert.Equal({"已导入成功关键词2条"}, Import(window, "Keyword,Avg. monthly searches,Competition,Currency,CPC" & vbCrLf & "apple,900,0.5,CNY,1.2" & vbCrLf & "banana,1000,0.1,CNY,0.8" & vbCrLf & "cherry,50,0.9,CNY,2.5" & vbCrLf))
        Return window
    End Function

    <Fact>
    Public Sub ImportSkipsTheHeaderAndKnownKeywordsAndRefusesShortLines()
        Dim window = OpenWithThreeKeywords()
        Assert.Equal({"apple", "banana", "cherry"}, Rows(window.ListView2, 2))
        Assert.Equal({"banana", "1000", "0.1", "CNY", "0.8", Today}, Enumerable.Range(2, 6).Select(Function(c) window.ListView2.Items(1).SubItems(c).Text))
        Assert.Equal({"导入格式错误"}, Import(window, "Keyword" & vbCrLf & "date,12,0.3,CNY,1" & vbCrLf & "fig,12"))
        Assert.Equal({"已导入成功关键词1条"}, Import(window, "Keyword" & vbCrLf & "date,12,0.3,CNY,1"))
        window.TextBox1.Text = FileAt("no such.csv")
        Assert.Equal({"请确认导入文件是否存在"}, Ui.Run(Sub() window.Button6.PerformClick()))
    End Sub

    <Fact>
    Public Sub SearchRefreshAndSortByColumn()
        Dim window = OpenWithThreeKeywords()
        Ui.Run(Sub()
                   window.TextBox3.Text = "an"
                   window.Button7.PerformClick()
                   Assert.Equal({"banana"}, Rows(window.ListView2, 2))
                   window.TextBox3.Text = ""
                   window.Button7.PerformClick()
                   Assert.Equal({"banana"}, Rows(window.ListView2, 2))
                   window.Button8.PerformClick()
                   Assert.Equal({"apple", "banana", "cherry"}, Rows(window.ListView2, 2))
                   Dim columnClick = GetType(ListView).GetMethod("OnColumnClick", BindingFlags.NonPublic Or BindingFlags.Instance)
                   columnClick.Invoke(window.ListView2, {New ColumnClickEventArgs(3)})
                   Assert.Equal({"1000", "900", "50"}, Rows(window.ListView2, 3))
                   columnClick.Invoke(window.ListView2, {New ColumnClickEventArgs(3)})
                   Assert.Equal({"50", "900", "1000"}, Rows(window.ListView2, 3))
               End Sub)
    End Sub

    <Fact>
    Public Sub SelectCopyExportAndDelete()
        Dim window = OpenWithThreeKeywords()
        Dim exported = FileAt(Today & ".txt")
        File.Delete(exported)
        Assert.Equal({"导出完毕"}, Ui.Run(Sub()
                                          Ui.Click(window.CheckBox1)
                                          Assert.True(window.ListView2.Items.Cast(Of ListViewItem)().All(Function(row) row.Checked))
                                          Ui.Click(window.CheckBox1)
                                          window.ListView2.Items(0).Checked = True
                                          window.ListView2.Items(2).Checked = True
                                          window.Button12.PerformClick()
                                          Assert.Equal("apple" & vbCrLf & "cherry" & vbCrLf, window.TextBox4.Text)
                                          window.Button9.PerformClick()
                                          window.Button10.PerformClick()
                                          Assert.Equal({"banana"}, Rows(window.ListView2, 2))
                                          window.Button11.PerformClick()
                                          Assert.Empty(window.ListView2.Items)
                                      End Sub))
        Assert.Equal({"apple", "banana", "cherry"}, File.ReadAllLines(exported))
    End Sub

    ''' <summary>A NULL cell, as another program may leave, ends a list there; the deletes after it still work.</summary>
    <Fact>
    Public Sub ListsStoppedByANullCellLeaveTheDatabaseFree()
        Dim window As Form3 = Nothing
        Ui.Run(Sub() window = Ui.OpenFresh(4))
        Using conn As New SQLiteConnection("Data Source=" & FileAt("task.db"))
            conn.Open()
            Using cmd As New SQLiteCommand("insert into keywords(keyword) values ('red'), (NULL); insert into ggkey(keyword) values ('apple')", conn)
                cmd.ExecuteNonQuery()
            End Using
        End Using
        Ui.Run(Sub()
                   window.Button13.PerformClick()
                   Assert.Equal("red", window.ListView3.Items(0).SubItems(2).Text)
                   window.Button15.PerformClick()
                   Assert.Empty(window.ListView3.Items)
                   window.Button8.PerformClick()
                   window.Button11.PerformClick()
                   Assert.Empty(window.ListView2.Items)
               End Sub)
    End Sub

    <Fact>
    Public Sub LibraryListsExportsAndDeletesAcceptedKeywords()
        Dim window As Form3 = Nothing
        Dim exported = FileAt("library.txt")
        File.Delete(exported)
        Ui.Run(Sub()
                   window = Ui.OpenFresh(4)
                   For Each keyword In {"red", "green", "red", "blue"}
                       window.tiqubox(keyword, True)
                   Next
                   window.Button13.PerformClick()
                   Assert.Equal({"red", "green", "blue"}, Rows(window.ListView3, 2))
                   window.TextBox6.Text = ""
                   window.Button16.PerformClick()
                   Assert.False(File.Exists(exported))
                   window.TextBox6.Text = "library"
                   window.Button16.PerformClick()
                   Assert.Equal({"red", "green", "blue"}, File.ReadAllLines(exported))
                   File.Delete(exported)
                   window.ListView3.Items(1).Checked = True
                   window.Button17.PerformClick()
                   Assert.Equal({"green"}, File.ReadAllLines(exported))
                   window.Button14.PerformClick()
                   Assert.Equal({"red", "blue"}, Rows(window.ListView3, 2))
                   Ui.Click(window.CheckBox2)
                   Assert.True(window.ListView3.Items.Cast(Of ListViewItem)().All(Function(row) row.Checked))
                   window.Button15.PerformClick()
                   Assert.Empty(window.ListView3.Items)
               End Sub)
    End Sub
End Class
