Imports System.Diagnostics

''' <summary>
''' The account check ends the process, so it runs on the built program in a child process whose
''' http_proxy points at a local server answering the check, on an X display of its own so that
''' the clicks reach no other window.
''' </summary>
Public Class ForcedLogoutTests
    Implements IDisposable
    Private Const Display As String = ":93"
    Private ReadOnly screen As Process = Process.Start("Xvfb", Display & " -screen 0 1280x1024x24")

    ''' <summary>Waits until the display takes connections; its socket file alone can come first.</summary>
    Public Sub New()
        Ui.WaitFor(Function()
                       Dim probe = Run("xdotool", "getdisplaygeometry")
                       probe.WaitForExit()
                       Return probe.ExitCode = 0
                   End Function)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Process.Start("kill", CStr(screen.Id)).WaitForExit()
        screen.WaitForExit()
    End Sub
    Private Shared Function Run(ByVal file As String, ByVal args As String, Optional ByVal proxy As LocalServer = Nothing) As Process
        Dim start As New ProcessStartInfo(file, args) With {.UseShellExecute = False, .RedirectStandardOutput = True, .WorkingDirectory = Application.StartupPath}
        start.EnvironmentVariables("DISPLAY") = Display
        If proxy IsNot Nothing Then start.EnvironmentVariables("http_proxy") = "http://127.0.0.1:" & proxy.Port
        Return Process.Start(start)
    End Function

    ''' <summary>The id of the visible window with this title, or Nothing.</summary>
    Private Shared Function WindowTitled(ByVal title As String) As String
        Dim search = Run("xdotool", "search --onlyvisible --name .")
        For Each id In search.StandardOutput.ReadToEnd().Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
            If Run("xdotool", "getwindowname " & id).StandardOutput.ReadToEnd().Trim() = title Then Return id
        Next
        Return Nothing
    End Function

    ''' <summary>Starts the program against a check server giving this answer, runs the check, then ends the program.</summary>
    Private Shared Sub WithProgram(ByVal answer As String, ByVal check As Action(Of LocalServer, Process))
        Using server As New LocalServer(Function(url) If(url.Contains("/wxsoftcheck.php?"), answer, Nothing))
            Dim program = Run("mono", "part.exe", server)
            Try
                check(server, program)
            Finally
                If Not program.HasExited Then program.Kill()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub AnswerEightShowsTheForcedLogoutMessageAndEndsTheProgram()
        WithProgram("8", Sub(server, program)
                             ' Return answers the box whatever its size, which the fonts decide. The box may
                             ' not take it while it is first drawn, so it is answered again until the program
                             ' has ended; WaitFor fails if it never ends.
                             Dim shown = False
                             Ui.WaitFor(Function()
                                            Dim box = WindowTitled("提示")
                                            shown = shown Or box IsNot Nothing
                                            If box IsNot Nothing Then Run("xdotool", "key --window " & box & " Return").WaitForExit()
                                            Return program.WaitForExit(2000)
                                        End Function)
                             Assert.True(shown)
                         End Sub)
    End Sub

    <Fact>
    Public Sub OtherAnswerLetsTheProgramRunOn()
        WithProgram("0", Sub(server, program)
                             Ui.WaitFor(Function() server.Requests.Count >= 2)
                             Assert.False(program.HasExited)
                             Assert.Null(WindowTitled("提示"))
                         End Sub)
    End Sub
End Class
