Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Threading
Module Module1

    Public nid, logintime
    Public maccode, uname As String
    Public isworking As Boolean


    Public zqworking As Boolean
    Public ticket As String
    Public suiji


    '生成不同数的随机数
    Public Function getsuijistr(ByVal numinter)
        ' Builds numinter digits from 1 to 8; 0 gives an empty string, and above 255 overflows the
        ' Byte counter.
        Dim datastre = "1,2,3,4,5,6,7,8"
        Dim lepdata() As String
        lepdata = Split(datastre, ",")
        Dim strs As String = ""
        For i As Byte = 1 To numinter

            Randomize()

            ' Int(8 * Rnd()) yields 0 to 7, always a valid index.
            strs = strs + lepdata(Int(8 * Rnd()))


        Next
        Return strs
skip:
    End Function

    '提交post数据
    Public Function senddata(ByVal data, ByVal url, ByVal refer)
        ' Because errors resume at the next line, a failed connect, write or read never raises:
        ' the remaining steps run on Nothing objects and the function returns strHtml, which stays
        ' Nothing if no response was read.
        On Error Resume Next
        Dim str_data As String = CType(data, String)
        ' ASCII encoding, so the caller must percent-encode any non-ASCII form values.
        Dim send_data As Byte() = Encoding.ASCII.GetBytes(str_data)
        Dim myResponseStream As Stream
        Dim strHtml As String
        Dim myStreamReader As StreamReader
        Dim urls As String = CType(url, String)


        ' Create returns a WebRequest, and late binding lets it be assigned to the HttpWebRequest
        ' variable without a cast.
        Dim _HttpWR As HttpWebRequest = HttpWebRequest.Create(New Uri(urls))
        _HttpWR.Referer = refer
        ' The value is in milliseconds, so a request may wait up to five minutes.
        _HttpWR.Timeout = 300000
        _HttpWR.UserAgent = "Mozilla/5.0 (Windows NT 6.1; WOW64) AppleWebKit/537.36 (KHTML, like Gecko) Chrome/48.0.2564.116 Safari/537.36"

        _HttpWR.Method = "POST"
        _HttpWR.ContentType = "application/x-www-form-urlencoded"
        _HttpWR.Accept = "application/json, text/javascript, */*; q=0.01"
        _HttpWR.KeepAlive = True
        _HttpWR.AllowAutoRedirect = True

        ' Must equal the number of bytes written to the request stream.
        _HttpWR.ContentLength = send_data.Length

        ' Getting the request stream opens the connection, so all headers, including
        ' ContentLength, must be set before this line.
        Dim _Stream As Stream = _HttpWR.GetRequestStream


        _Stream.Write(send_data, 0, send_data.Length)
        _Stream.Flush()
        _Stream.Close()

        Dim loginResponse As HttpWebResponse = _HttpWR.GetResponse()


        myResponseStream = loginResponse.GetResponseStream

        ' Always decoded as UTF-8, without the detection gethtml uses.
        myStreamReader = New StreamReader(myResponseStream, System.Text.Encoding.GetEncoding("utf-8"))

        strHtml = myStreamReader.ReadToEnd()

        ' The request is aborted only after the body has been read in full, so nothing is lost.
        _HttpWR.Abort()
        myStreamReader.Close()

        myResponseStream.Close()
        loginResponse.Close()


        Return strHtml



skip:
    End Function

    '获取域名部分
    Public Function getdomain(ByVal str)
        ' An empty input returns "" before any prefix is added.
        If str <> "" Then
            If InStr(CType(str, String), "http://") = 0 And InStr(CType(str, String), "https://") = 0 Then
                str = "http://" & str
            End If
            Dim datas As Object = Split(str, "/")
            If UBound(datas) >= 3 Then


                Return (datas(0) & "//") & (datas(2))
            Else
                Return str
            End If
        Else
            Return ""
        End If

skip:
    End Function

    Public Function IsUTF8(ByVal Bytes) As Boolean
        Dim End8, i, n As Long
        End8 = UBound(Bytes) + 1
        If End8 < 3 Then IsUTF8 = False : Exit Function
        ' UTF-8 byte order mark EF BB BF.
        If Bytes(0) = 239 And Bytes(1) = 187 And Bytes(2) = 191 Then
            IsUTF8 = True
            Exit Function
        End If
        i = 0
        ' The loop counts ASCII bytes in n and steps over each valid two-byte or three-byte
        ' sequence. For E4 B8 AD it takes one three-byte step, n stays 0 and the result is True.
        ' Lead bytes of F0 or above fail every test and return False.
        Do While i <= End8 - 1
            If Bytes(i) < &H80 Then
                i = i + 1
                n = n + 1
            ElseIf i + 1 < End8 AndAlso (Bytes(i) And &HE0) = &HC0 AndAlso (Bytes(i + 1) And &HC0) = &H80 Then
                i = i + 2
            ElseIf i + 2 < End8 Then
                If (Bytes(i) And &HF0) = &HE0 And (Bytes(i + 1) And &HC0) = &H80 And (Bytes(i + 2) And &HC0) = &H80 Then
                    i = i + 3
                Else
                    IsUTF8 = False
                    Exit Function
                End If
            Else
                IsUTF8 = False
                Exit Function
            End If
        Loop
        ' All-ASCII input reports False, so it decodes as GB2312.
        If n = End8 Then
            IsUTF8 = False
        Else
            IsUTF8 = True
        End If
    End Function

    Public Function BytesToBstr(ByVal Bytes)
        Dim objstream As Object, Charset As String
        If IsUTF8(Bytes) Then Charset = "UTF-8" Else Charset = "GB2312"
        objstream = CreateObject("ADODB.Stream")
        With objstream
            ' Type 1 is binary and Mode 3 is read/write, so the raw bytes can be written and then
            ' read back as text.
            .Type = 1
            .Mode = 3
            .Open()
            .Write(Bytes)
            ' Position must be 0 before switching from binary (1) to text (2).
            .Position = 0
            .Type = 2
            .Charset = Charset
            BytesToBstr = .readtext
            .Close()
        End With
    End Function

    Public Function gethtml(ByVal url As String)
        On Error GoTo c
        Dim winhttp, byteHtml, strHtml, t1a, t2a, difft_a

        winhttp = CreateObject("Msxml2.ServerXMLHTTP")
        ' The final False makes the call synchronous, so send does not return until the request is
        ' done or fails.
        winhttp.Open("GET", url, False)
        winhttp.setRequestHeader("User-Agent", "Mozilla/5.0 (compatible; MSIE 9.0; Windows NT 6.1; WOW64; Trident/5.0)")
        winhttp.send()
        t1a = Now
t1:
        t2a = Now
        ' DateDiff with "s" counts whole second boundaries crossed, so the timeout can fire
        ' between five and six real seconds.
        difft_a = DateDiff("s", t1a, t2a)
        ' After more than 5 seconds the page is abandoned with an empty result.
        If (difft_a > 5) Then
            Return ""
        End If
        If winhttp.ReadyState <> 4 Then
            ' DoEvents lets the UI keep processing messages while this loop polls ReadyState.
            Application.DoEvents()
            GoTo t1
        End If

        byteHtml = winhttp.responseBody
        strHtml = BytesToBstr(byteHtml)
        Return strHtml
skip:
        Exit Function


' Any error returns an empty string instead of raising.
c:
        If Err.Number <> 0 Then
            gethtml = ""
            ' Resume skip clears the error and jumps to Exit Function, so the "" set above is what
            ' gets returned.
            Resume skip
        End If

    End Function
End Module
