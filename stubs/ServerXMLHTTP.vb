' Stand-in for the COM class Msxml2.ServerXMLHTTP, which is not to be had here. CreateObject makes
' it by its ProgId; send makes the real HTTP request through HttpWebRequest.
<System.Runtime.InteropServices.ProgId("Msxml2.ServerXMLHTTP")>
Public Class ServerXMLHTTP
    Private request As System.Net.HttpWebRequest
    Public ReadyState As Integer
    Public responseBody As Byte()

    Public Sub Open(ByVal method As String, ByVal url As String, ByVal async As Boolean)
        request = System.Net.WebRequest.Create(url)
        request.Method = method
        ReadyState = 1
    End Sub

    Public Sub setRequestHeader(ByVal name As String, ByVal value As String)
        ' HttpWebRequest takes User-Agent only through its property.
        If name = "User-Agent" Then request.UserAgent = value Else request.Headers(name) = value
    End Sub

    Public Sub send()
        Dim response As System.Net.WebResponse
        Try
            response = request.GetResponse()
        Catch ex As System.Net.WebException When ex.Response IsNot Nothing
            response = ex.Response
        End Try
        Dim body As New System.IO.MemoryStream()
        response.GetResponseStream().CopyTo(body)
        response.Close()
        responseBody = body.ToArray()
        ReadyState = 4
    End Sub
End Class
