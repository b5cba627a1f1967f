' Stand-in for user32.dll's SetWindowPos (a Windows DLL that can't be had under Mono here):
' does the same through Windows Forms for the program's own windows.
Module user32
    Public Const HWND_TOPMOST As Integer = -1
    Public Const HWND_NOTOPMOST As Integer = -2

    Public Function SetWindowPos(ByVal hwnd As Integer, ByVal hWndInsertAfter As Integer, ByVal x As Integer, ByVal y As Integer, ByVal cx As Integer, ByVal cy As Integer, ByVal wFlags As Integer) As Integer
        Dim frm As Form = TryCast(Control.FromHandle(New IntPtr(hwnd)), Form)
        If frm Is Nothing Then Return 0
        If hWndInsertAfter = HWND_TOPMOST Then frm.TopMost = True
        If hWndInsertAfter = HWND_NOTOPMOST Then frm.TopMost = False
        If (wFlags And 2) = 0 Then frm.Location = New Point(x, y)
        If (wFlags And 1) = 0 Then frm.Size = New Size(cx, cy)
        Return 1
    End Function
End Module
