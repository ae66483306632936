' Brings a process's main window to the front by restoring it to its normal state, undoing
' minimization, then making it the foreground window.
Imports System.Runtime.InteropServices

Module WindowManager

    <DllImport("USER32.DLL", CharSet:=CharSet.Auto)> _
    Private Function ShowWindow(ByVal hWnd As IntPtr, ByVal nCmdShow As Integer) As Integer
    End Function
    <DllImport("USER32.DLL", CharSet:=CharSet.Auto)> _
    Private Function SetForegroundWindow(ByVal hWnd As IntPtr) As Boolean
    End Function

    Private Const SW_NORMAL As Integer = 1

    Friend Sub MoveForground(ByVal hProcess As System.Diagnostics.Process)

        'メインウィンドウのハンドルを取得（1つのプロセスに、メインウィンドウが一つだけとは限らない、放置）
        ShowWindow(hProcess.MainWindowHandle, SW_NORMAL)
        ' Other top-level windows of the process are left as they are.
        SetForegroundWindow(hProcess.MainWindowHandle)

    End Sub
End Module
