' Stand-in for GetClassLong and SetClassLong of user32, a Windows DLL that is not to be had here.
' It keeps each window's class style in memory, so Form3_Load can read and set it.
Module User32
    Public Const GCL_STYLE As Integer = -26
    Public Const CS_DROPSHADOW As Integer = &H20000
    Private ReadOnly classStyles As New Dictionary(Of IntPtr, Integer)

    Public Function GetClassLong(ByVal hwnd As IntPtr, ByVal nIndex As Integer) As Integer
        SyncLock classStyles
            Dim style As Integer = 0
            classStyles.TryGetValue(hwnd, style)
            Return style
        End SyncLock
    End Function

    Public Function SetClassLong(ByVal hwnd As IntPtr, ByVal nIndex As Integer, ByVal dwNewLong As Integer) As Integer
        SyncLock classStyles
            Dim old As Integer = GetClassLong(hwnd, nIndex)
            classStyles(hwnd) = dwNewLong
            Return old
        End SyncLock
    End Function
End Module
