Imports System.Data.SQLite

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class WindowTests
    <Fact>
    Public Sub StartMakesDatabaseFillsChoicesAndTabsAndDragWork()
        ' Everything runs on the window's thread through Ui.Run, so the form's controls and events
        ' are used from the thread that made them.
        Ui.Run(Sub()
                   Dim window = Ui.OpenFresh()
                   Using conn As New SQLiteConnection("Data Source=" & FileAt("task.db"))
                       conn.Open()
                       Dim tables As New List(Of String)
                       Using reader = New SQLiteCommand("select name from sqlite_master where type='table' order by name", conn).ExecuteReader()
                           Do While reader.Read()
                               tables.Add(reader.GetString(0))
                           Loop
                       End Using
                       ' OpenFresh removed task.db first, so opening the form made these three
                       ' tables. SQLite's default binary order puts the uppercase IPlist before
                       ' the lowercase names.
                       Assert.Equal({"IPlist", "ggkey", "keywords"}, tables)
                   End Using
                   Assert.Equal(7, window.ComboBox1.Items.Count)
                   Assert.Equal(3, window.ca.Items.Count)
                   Assert.True(window.Panel1.Visible)
                   Dim tabs = {window.PictureBox5, window.PictureBox6, window.PictureBox7, window.PictureBox8}
                   Dim panels = {window.Panel1, window.Panel2, window.Panel3, window.Panel4}
                   ' Tabs are clicked from last to first, so each click must also hide the panel
                   ' the previous click showed, leaving only the matching panel visible.
                   For i = 3 To 0 Step -1
                       Ui.Click(tabs(i))
                       For j = 0 To 3
                           Assert.Equal(i = j, panels(j).Visible)
                       Next
                   Next
                   Dim before = window.Location
                   Dim press = GetType(Control).GetMethod("OnMouseDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                   Dim drag = GetType(Control).GetMethod("OnMouseMove", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                   ' A left press at (10, 5) on PictureBox2, then a move to (25, 45), must move
                   ' the window by the difference: 15 right and 40 down.
                   press.Invoke(window.PictureBox2, {New MouseEventArgs(MouseButtons.Left, 1, 10, 5, 0)})
                   drag.Invoke(window.PictureBox2, {New MouseEventArgs(MouseButtons.Left, 0, 25, 45, 0)})
                   Assert.Equal(New Drawing.Point(before.X + 15, before.Y + 40), window.Location)
               End Sub)
    End Sub
End Class
