' Form holding the program's state: application entry lists, two icons, hotkey and switch-key
' settings, file paths, feature flags, and an IPC client slot. Construction builds the designer
' layout, and disposal releases the designer component container before the base form.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    '為 Windows Form 設計工具的必要項
    Private _components As System.ComponentModel.IContainer


    ''' <summary>
    ''' A VB bound of 0 gives a one-element array (index 0), not an empty one; the same holds for
    ''' the secondary entries.
    ''' </summary>
    Private Applications(0) As AppEntry
    Private _secondaryEntries(0) As AppEntry
    Private _iconInactive As System.Drawing.Icon
    Private _activeIcon As System.Drawing.Icon
    Private _previousHotkeyKey As String
    Private _previousPhysicalKey As String
    Private _exportDirectory As String
    Private _defaultSettingsPath As String
    Private _iniFilePath As String
    Private _hasUnsavedChanges As Boolean = False
    Private _windowSnapEnabled As Boolean
    Private _windowSpreadEnabled As Boolean
    Private _numClockEnabled As Boolean
    Private _suspended As Boolean
    Public SnapFuncKey As ModifierKeys = Global.App.Input.ModifierKeys.Win
    Public ChangeFuncKey As ModifierKeys = Global.App.Input.ModifierKeys.Alt
    Public SwitchKeyCode As Byte = 240
    Public DisplayMode As Byte = 0
    Private _switchKeyName As String = "CapsLk"
    Public AutoStart As Boolean
    Public IsAdmin As Boolean
    Private _ipcClient As IpcClient = Nothing
    Private Const IpcServerName As String = "kbbIpcServer"
    Private Const IpcClassName As String = "kbbIpcClass"

    ''' <summary>
    ''' Controls exist only after InitializeComponent returns.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form 覆寫 Dispose 以清除元件清單。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally guarantees the base form is disposed even if releasing the components throws.
        Try
            ' When disposing is False, managed components are left untouched.
            If disposing AndAlso _components IsNot Nothing Then
                _components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
