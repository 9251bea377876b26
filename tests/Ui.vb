Imports System.Reflection
Imports System.Threading

''' <summary>
''' Runs the program's window on one thread of its own, as the start does, answers every message
''' box that it shows and keeps the text of each.
''' </summary>
Public Module Ui
    Public ReadOnly Messages As New List(Of String)
    Private ReadOnly host As Control = StartHost()

    Private Function StartHost() As Control
        Dim made As Control = Nothing
        Dim ready As New ManualResetEvent(False)
        Dim uiThread As New Thread(Sub()
                                       made = New Control()
                                       made.CreateControl()
                                       Dim answerer As New System.Windows.Forms.Timer With {.Interval = 100}
                                       AddHandler answerer.Tick, AddressOf AnswerMessageBoxes
                                       answerer.Start()
                                       ready.Set()
                                       Application.Run()
                                   End Sub)
        uiThread.IsBackground = True
        uiThread.Start()
        ready.WaitOne()
        Return made
    End Function

    Private Sub AnswerMessageBoxes(ByVal sender As Object, ByVal e As EventArgs)
        For Each box In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.GetType().Name = "MessageBoxForm").ToList()
            Messages.Add(CStr(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box)))
            box.Close()
        Next
    End Sub

    ''' <summary>Runs the action on the window's thread and gives back the messages it showed.</summary>
    Public Function Run(ByVal action As Action) As List(Of String)
        Messages.Clear()
        host.Invoke(action)
        Return New List(Of String)(Messages)
    End Function

    ''' <summary>Pumps the window's messages until done holds; fails after 60 seconds.</summary>
    Public Sub WaitFor(ByVal done As Func(Of Boolean))
        Dim deadline = Now.AddSeconds(60)
        Do Until done()
            If Now > deadline Then Throw New TimeoutException()
            Application.DoEvents()
            Thread.Sleep(20)
        Loop
    End Sub

    ''' <summary>
    ''' Removes task.db, opens Form3 as the start does, which makes task.db anew, and clicks the
    ''' picture of the tab (1 to 4) whose buttons the test uses.
    ''' </summary>
    Public Function OpenFresh(Optional ByVal tab As Integer = 1) As Form3
        File.Delete(Path.Combine(Application.StartupPath, "task.db"))
        Dim window As New Form3()
        window.Show()
        Click(window.Controls.Find("PictureBox" & (tab + 4), False)(0))
        Return window
    End Function

    ''' <summary>Clicks a control that has no PerformClick, such as a PictureBox.</summary>
    Public Sub Click(ByVal target As Control)
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, {EventArgs.Empty})
    End Sub

    Public Function FileAt(ByVal ParamArray parts As String()) As String
        Return Path.Combine({Application.StartupPath}.Concat(parts).ToArray())
    End Function
End Module
