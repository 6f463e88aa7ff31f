''' <summary>
''' Key and mouse tables in the combo boxes' order, text formatters, file-name helpers and the
''' Windows functions for INI files, the work area and the tray icons.
''' </summary>
Public Class AppUtilities

    Public Shared ReadOnly AppInfo As New ApplicationServices.AssemblyInfo(GetType(AppUtilities).Assembly)

    <StructLayout(LayoutKind.Sequential)>
    Public Structure RECT
        Public Left As Integer
        Public Top As Integer
        Public Right As Integer
        Public Bottom As Integer
    End Structure

    ''' <summary>
    ''' Display names and codes in the same order. Item 0 is the empty choice.
    ''' </summary>
    Public Class CodeTable(Of T)
        Public Names As New List(Of String)
        Public Codes As New List(Of T)
        Public Sub Add(ByVal name As String, ByVal code As T)
            Names.Add(name)
            Codes.Add(code)
        End Sub
    End Class

    Public Shared ReadOnly KeyTable As CodeTable(Of Keys) = CreateKeyTable()
    Public Shared ReadOnly MouseTable As CodeTable(Of ContextInfo) = CreateMouseTable()

    Private Shared Function CreateKeyTable() As CodeTable(Of Keys)
        Dim t As New CodeTable(Of Keys)
        t.Add("", Keys.None)
        For k As Keys = Keys.A To Keys.Z
            t.Add(k.ToString, k)
        Next
        For k As Keys = Keys.D0 To Keys.D9
            t.Add(Chr(k), k)
        Next
        For k As Keys = Keys.F1 To Keys.F24
            t.Add(k.ToString, k)
        Next
        For k As Keys = Keys.NumPad0 To Keys.NumPad9
            t.Add("Num" & Chr(k - Keys.NumPad0 + 48), k)
        Next
        Dim names() As String = {"Num*", "Num+", "Num-", "Num.", "Num/", "Esc", "Tab", "CapsLk", "Space", "Enter", "BackSp", "Insert", "Delete", "Home", "End", "PageUp", "PageDown", "Left", "Up", "Right", "Down", "PrtScn", "ScrLk", "Pause", "NumLk", "Apps", "LCtrl", "RCtrl", "LShift", "RShift", "LMenu", "RMenu", "LWin", "RWin", "-", "^", "\", "@", "[", ";", ":", "]", ",", ".", "/", "_", "変換", "無変換", "カナ", "半角/全角", "英数"}
        Dim codes() As Keys = {Keys.Multiply, Keys.Add, Keys.Subtract, Keys.Decimal, Keys.Divide, Keys.Escape, Keys.Tab, Keys.CapsLock, Keys.Space, Keys.Enter, Keys.Back, Keys.Insert, Keys.Delete, Keys.Home, Keys.End, Keys.PageUp, Keys.PageDown, Keys.Left, Keys.Up, Keys.Right, Keys.Down, Keys.PrintScreen, Keys.Scroll, Keys.Pause, Keys.NumLock, Keys.Apps, Keys.LControlKey, Keys.RControlKey, Keys.LShiftKey, Keys.RShiftKey, Keys.LMenu, Keys.RMenu, Keys.LWin, Keys.RWin, Keys.OemMinus, Keys.Oem7, Keys.Oem5, Keys.Oem3, Keys.Oem4, Keys.Oemplus, Keys.Oem1, Keys.Oem6, Keys.Oemcomma, Keys.OemPeriod, Keys.Oem2, Keys.Oem102, Keys.IMEConvert, Keys.IMENonconvert, Keys.KanaMode, CType(&HF3, Keys), CType(&HF0, Keys)}
        For i As Integer = 0 To names.Length - 1
            t.Add(names(i), codes(i))
        Next
        Return t
    End Function

    Private Shared Function CreateMouseTable() As CodeTable(Of ContextInfo)
        Dim t As New CodeTable(Of ContextInfo)
        t.Add("", ContextInfo.KeyPress)
        t.Add("左クリック", ContextInfo.left)
        t.Add("右クリック", ContextInfo.right)
        t.Add("中央クリック", ContextInfo.scroll)
        t.Add("ホイール アップ", ContextInfo.up)
        t.Add("ホイール ダウン", ContextInfo.down)
        Return t
    End Function

    Public Shared Function KeyText(ByVal key As Keys) As String
        Dim i As Integer = KeyTable.Codes.IndexOf(key)
        If i < 0 Then Return key.ToString
        Return KeyTable.Names(i)
    End Function

    ''' <summary>
    ''' The modifier prefix with the bit weights Alt 1, Ctrl 2, Shift 4, Win 8, Always 16, e.g. 6
    ''' gives "Ctrl+Shift+".
    ''' </summary>
    Public Shared Function ModifierText(ByVal mods As Integer) As String
        Dim s As String = ""
        If HasFlag(mods, 16) Then s &= "Always+"
        If HasFlag(mods, 8) Then s &= "Win+"
        If HasFlag(mods, 2) Then s &= "Ctrl+"
        If HasFlag(mods, 1) Then s &= "Alt+"
        If HasFlag(mods, 4) Then s &= "Shift+"
        Return s
    End Function

    Public Shared Function ShortcutText(ByVal mods As Integer, ByVal key As Keys) As String
        Return ModifierText(mods) & KeyText(key)
    End Function

    Public Shared Function ReplaceText(ByVal mods As Integer, ByVal src As Keys, ByVal dst As Keys) As String
        Return ShortcutText(mods, src) & " → " & KeyText(dst)
    End Function

    Public Shared Function HasFlag(ByVal value As Integer, ByVal flag As Integer) As Boolean
        Return (value And flag) = flag
    End Function

    ' エクスポートファイル名に使う日時
    Public Shared Function GetCurrentDate() As String
        Return Date.Now.ToString("yyyyMMdd_HHmmss")
    End Function

    ' バックアップファイル名の接尾辞（毎回上書き）
    Public Shared Function GetSettingsFileSuffix() As String
        Return "backup"
    End Function

    Public Shared Function IsAdministrator() As Boolean
        Return New Security.Principal.WindowsPrincipal(Security.Principal.WindowsIdentity.GetCurrent()).IsInRole(Security.Principal.WindowsBuiltInRole.Administrator)
    End Function

    Public Shared Function ReadProfileString(ByVal section As String, ByVal key As String, ByVal def As String, ByVal file As String) As String
        Dim sb As New StringBuilder(256)
        GetPrivateProfileString(section, key, def, sb, sb.Capacity, file)
        Return sb.ToString
    End Function

    <DllImport("kernel32.dll", EntryPoint:="GetPrivateProfileIntW", CharSet:=CharSet.Unicode)>
    Public Shared Function GetPrivateProfileInt(ByVal lpAppName As String, ByVal lpKeyName As String, ByVal nDefault As Integer, ByVal lpFileName As String) As Integer
    End Function
    <DllImport("kernel32.dll", EntryPoint:="GetPrivateProfileStringW", CharSet:=CharSet.Unicode)>
    Public Shared Function GetPrivateProfileString(ByVal lpAppName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As StringBuilder, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
    End Function
    <DllImport("kernel32.dll", EntryPoint:="WritePrivateProfileStringW", CharSet:=CharSet.Unicode)>
    Public Shared Function WritePrivateProfileString(ByVal lpAppName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Boolean
    End Function
    <DllImport("user32.dll", EntryPoint:="SystemParametersInfoW")>
    Public Shared Function SystemParametersInfo(ByVal uiAction As Integer, ByVal uiParam As Integer, ByRef pvParam As RECT, ByVal fWinIni As Integer) As Boolean
    End Function
    <DllImport("shell32.dll", EntryPoint:="ExtractAssociatedIconW", CharSet:=CharSet.Unicode)>
    Public Shared Function ExtractAssociatedIcon(ByVal hInst As IntPtr, ByVal lpIconPath As String, ByRef lpiIcon As UShort) As IntPtr
    End Function

End Class
