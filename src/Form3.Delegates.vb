' Declares five delegate signatures for Form3, each taking a Boolean flag, with a string, a row
' number or nothing else.
Partial Public Class Form3
    Inherits System.Windows.Forms.Form

    Public Delegate Sub tiqukey(ByVal str As String, ByVal YesOrNo As Boolean)
    Public Delegate Sub jieshule(ByVal YesOrNo As Boolean)
    ''' <summary>
    ''' Same signature as tiqukey and tiquing.
    ''' </summary>
    Public Delegate Sub hdl(ByVal str As String, ByVal YesOrNo As Boolean)
    Public Delegate Sub tiquing(ByVal str As String, ByVal YesOrNo As Boolean)
    Public Delegate Sub zqshuchuinfo(ByVal row As Integer, ByVal YesOrNo As Boolean)
End Class
