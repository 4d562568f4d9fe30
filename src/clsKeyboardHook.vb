Imports System.Runtime.InteropServices

''' <summary>
''' A system-wide low-level keyboard hook. While it listens it raises KeyPressed with the
''' virtual-key code of each key pressed, also when another program has the focus.
''' </summary>
Public Class clsKeyboardHook

    Private Const WH_KEYBOARD_LL As Integer = 13
    Private Const WM_KEYDOWN As Integer = &H100
    Private Const WM_SYSKEYDOWN As Integer = &H104

    Private Delegate Function LowLevelKeyboardProc(ByVal nCode As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As IntPtr

#Region "API declares"
    Private Declare Function SetWindowsHookEx Lib "user32" Alias "SetWindowsHookExA" (ByVal idHook As Integer, ByVal lpfn As LowLevelKeyboardProc, ByVal hMod As IntPtr, ByVal dwThreadId As Integer) As IntPtr
    Private Declare Function CallNextHookEx Lib "user32" (ByVal hhk As IntPtr, ByVal nCode As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As IntPtr
    Private Declare Function UnhookWindowsHookEx Lib "user32" (ByVal hhk As IntPtr) As Boolean
    Private Declare Function GetModuleHandle Lib "kernel32" Alias "GetModuleHandleA" (ByVal lpModuleName As String) As IntPtr
#End Region

    Public Event KeyPressed(ByVal code As Integer)

    ''' <summary>
    ''' Windows calls this delegate; the field keeps it from being collected while the hook is set.
    ''' </summary>
    Private _Proc As LowLevelKeyboardProc
    Private _Hook As IntPtr = IntPtr.Zero

    Public Sub StartListen()
        If _Hook <> IntPtr.Zero Then Exit Sub
        _Proc = AddressOf HookProc
        _Hook = SetWindowsHookEx(WH_KEYBOARD_LL, _Proc, GetModuleHandle(Process.GetCurrentProcess.MainModule.ModuleName), 0)
    End Sub

    Public Sub StopListen()
        If _Hook = IntPtr.Zero Then Exit Sub
        UnhookWindowsHookEx(_Hook)
        _Hook = IntPtr.Zero
    End Sub

    Private Function HookProc(ByVal nCode As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As IntPtr
        If nCode >= 0 AndAlso (wParam.ToInt32 = WM_KEYDOWN OrElse wParam.ToInt32 = WM_SYSKEYDOWN) Then
            ' The virtual-key code is the first field of the KBDLLHOOKSTRUCT that lParam points to.
            RaiseEvent KeyPressed(Marshal.ReadInt32(lParam))
        End If
        Return CallNextHookEx(_Hook, nCode, wParam, lParam)
    End Function

End Class
