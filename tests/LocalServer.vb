Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

''' <summary>
''' A small HTTP server on 127.0.0.1 that answers each request with the page that its handler gives
''' for the requested URL (404 for Nothing). Set as the proxy, it stands for every site asked.
''' </summary>
Public Class LocalServer
    Implements IDisposable

    Private ReadOnly listener As New TcpListener(IPAddress.Loopback, 0)
    Private ReadOnly page As Func(Of String, String)
    Private ReadOnly previousProxy As IWebProxy = WebRequest.DefaultWebProxy
    Public ReadOnly Requests As New List(Of String)

    Public Sub New(ByVal page As Func(Of String, String))
        Me.page = page
        listener.Start()
        Dim server As New Thread(AddressOf Serve)
        server.IsBackground = True
        server.Start()
    End Sub

    ''' <summary>A server that answers nothing for 20 seconds, for the tests of the stop buttons.</summary>
    Public Shared Function Hanging() As LocalServer
        Return New LocalServer(Function(url)
                                   Thread.Sleep(20000)
                                   Return ""
                               End Function)
    End Function

    Public ReadOnly Property Port As Integer
        Get
            Return CType(listener.LocalEndpoint, IPEndPoint).Port
        End Get
    End Property

    Public Function UseAsProxy() As LocalServer
        WebRequest.DefaultWebProxy = New WebProxy("127.0.0.1", Port)
        Return Me
    End Function

    Private Sub Serve()
        Try
            Do
                Dim client = listener.AcceptTcpClient()
                ' A thread of its own: held answers would keep the pool's threads from later clients.
                Dim answering As New Thread(Sub() Answer(client)) With {.IsBackground = True}
                answering.Start()
            Loop
        Catch ex As SocketException
        Catch ex As ObjectDisposedException
        End Try
    End Sub

    ''' <summary>A client that has gone, such as a request aborted by a stop, gets no answer, even when it went before it asked.</summary>
    Private Sub Answer(ByVal client As TcpClient)
        Try
            AnswerRequest(client)
        Catch ex As IO.IOException
        End Try
    End Sub

    Private Sub AnswerRequest(ByVal client As TcpClient)
        Using client
            Dim stream = client.GetStream()
            Dim reader As New IO.StreamReader(stream, Encoding.ASCII)
            Dim line = reader.ReadLine()
            If line Is Nothing Then Return
            Dim url = line.Split(" "c)(1)
            Do While reader.ReadLine() <> ""
            Loop
            SyncLock Requests
                Requests.Add(url)
            End SyncLock
            Dim body = page(url)
            Dim bytes = Encoding.UTF8.GetBytes(If(body, ""))
            Dim head = "HTTP/1.0 " & If(body Is Nothing, "404 Not Found", "200 OK") & vbCrLf & "Content-Type: text/html; charset=utf-8" & vbCrLf & "Content-Length: " & bytes.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf
            stream.Write(Encoding.ASCII.GetBytes(head), 0, head.Length)
            stream.Write(bytes, 0, bytes.Length)
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        listener.Stop()
        WebRequest.DefaultWebProxy = previousProxy
    End Sub
End Class
