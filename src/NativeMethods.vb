''' <summary>
''' Windows API declarations used by the keyboard hooks, the capture modes and the key engine.
''' </summary>
Public Class NativeMethods

    Public Delegate Function HookProcedure(ByVal nCode As Integer, ByVal wParam As HookWParam, ByVal lParam As IntPtr) As IntPtr

    ' フックでキーを握りつぶす時の戻り値
    Public Shared ReadOnly HookHandled As New IntPtr(1)
    Public Shared HotKeyId As IntPtr = IntPtr.Zero

    <DllImport("user32.dll", EntryPoint:="SetWindowsHookExW", SetLastError:=True)>
    Public Shared Function SetWindowsHookEx(ByVal idHook As Integer, ByVal lpfn As HookProcedure, ByVal hMod As IntPtr, ByVal dwThreadId As UInteger) As IntPtr
    End Function
    <DllImport("user32.dll")>
    Public Shared Function UnhookWindowsHookEx(ByVal hhk As IntPtr) As Boolean
    End Function
    <DllImport("user32.dll")>
    Public Shared Function CallNextHookEx(ByVal hhk As IntPtr, ByVal nCode As Integer, ByVal wParam As HookWParam, ByVal lParam As IntPtr) As IntPtr
    End Function
    <DllImport("user32.dll")>
    Public Shared Function GetForegroundWindow() As IntPtr
    End Function
    <DllImport("user32.dll", EntryPoint:="GetWindowTextW", CharSet:=CharSet.Unicode)>
    Public Shared Function GetWindowText(ByVal hWnd As IntPtr, ByVal lpString As StringBuilder, ByVal nMaxCount As Integer) As Integer
    End Function
    <DllImport("user32.dll")>
    Public Shared Function GetWindowThreadProcessId(ByVal hWnd As IntPtr, ByRef lpdwProcessId As UInteger) As UInteger
    End Function
    <DllImport("user32.dll")>
    Public Shared Function GetKeyState(ByVal nVirtKey As Integer) As Short
    End Function
    <DllImport("user32.dll")>
    Public Shared Sub keybd_event(ByVal bVk As Byte, ByVal bScan As Byte, ByVal dwFlags As UInteger, ByVal dwExtraInfo As UIntPtr)
    End Sub
    <DllImport("user32.dll")>
    Public Shared Sub mouse_event(ByVal dwFlags As UInteger, ByVal dx As Integer, ByVal dy As Integer, ByVal dwData As Integer, ByVal dwExtraInfo As UIntPtr)
    End Sub
    <DllImport("user32.dll")>
    Public Shared Function SetCursorPos(ByVal X As Integer, ByVal Y As Integer) As Boolean
    End Function
    <DllImport("user32.dll")>
    Public Shared Function GetWindowRect(ByVal hWnd As IntPtr, ByRef lpRect As AppUtilities.RECT) As Boolean
    End Function
    <DllImport("user32.dll")>
    Public Shared Function MoveWindow(ByVal hWnd As IntPtr, ByVal X As Integer, ByVal Y As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer, ByVal bRepaint As Boolean) As Boolean
    End Function

    <DllImport("kernel32.dll", EntryPoint:="GetModuleHandleW", CharSet:=CharSet.Unicode)>
    Public Shared Function GetModuleHandle(ByVal lpModuleName As String) As IntPtr
    End Function
    <DllImport("kernel32.dll")>
    Public Shared Function OpenProcess(ByVal dwDesiredAccess As ProcessAccessFlags, ByVal bInheritHandle As Boolean, ByVal dwProcessId As UInteger) As IntPtr
    End Function
    <DllImport("kernel32.dll")>
    Public Shared Function CloseHandle(ByVal hObject As IntPtr) As Boolean
    End Function
    <DllImport("kernel32.dll")>
    Public Shared Function GlobalDeleteAtom(ByVal nAtom As Short) As Short
    End Function

    <DllImport("psapi.dll")>
    Public Shared Function EnumProcessModules(ByVal hProcess As IntPtr, ByRef lphModule As IntPtr, ByVal cb As UInteger, ByRef lpcbNeeded As UInteger) As Boolean
    End Function
    <DllImport("psapi.dll", EntryPoint:="GetModuleFileNameExW", CharSet:=CharSet.Unicode)>
    Public Shared Function GetModuleFileNameEx(ByVal hProcess As IntPtr, ByVal hModule As IntPtr, ByVal lpFilename As StringBuilder, ByVal nSize As UInteger) As UInteger
    End Function

End Class

''' <summary>
''' WPARAM of a hook procedure. It is pointer-sized, so it stays right in 32-bit and 64-bit processes.
''' </summary>
Public Structure HookWParam
    Public Value As IntPtr
End Structure

''' <summary>
''' KBDLLHOOKSTRUCT.
''' </summary>
<StructLayout(LayoutKind.Sequential)>
Public Structure KeyboardHookStruct
    Public VkCode As UInteger
    Public ScanCode As UInteger
    Public Flags As UInteger
    Public Time As UInteger
    Public ExtraInfo As UIntPtr
End Structure

<Flags>
Public Enum ProcessAccessFlags As UInteger
    VMRead = &H10
    QueryInformation = &H400
End Enum
