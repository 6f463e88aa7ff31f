<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    '為 Windows Form 設計工具的必要項
    Private _components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Assigning a new object to a WithEvents field unhooks its Handles methods from the old object
    ''' and hooks them to the new one. Setting one to Nothing silently stops its handlers.
    ''' </summary>
    Friend WithEvents _notifyIcon As System.Windows.Forms.NotifyIcon
    Friend WithEvents _treeView As System.Windows.Forms.TreeView
    Friend WithEvents _xmlImportButton As System.Windows.Forms.Button
    Friend WithEvents _xmlRefreshButton As System.Windows.Forms.Button
    Friend WithEvents _xmlExportButton As System.Windows.Forms.Button
    Friend WithEvents _appAddButton As System.Windows.Forms.Button
    Friend WithEvents _appModifyButton As System.Windows.Forms.Button
    Friend WithEvents _groupBoxOne As System.Windows.Forms.GroupBox
    Friend WithEvents _groupBoxTwo As System.Windows.Forms.GroupBox
    Friend WithEvents _groupBoxThree As System.Windows.Forms.GroupBox
    Friend WithEvents _appFindCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _label2 As System.Windows.Forms.Label
    Friend WithEvents _label1 As System.Windows.Forms.Label
    Friend WithEvents _fileNameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _titleTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _label4 As System.Windows.Forms.Label
    Friend WithEvents _holdShiftCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _holdAltCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _holdKeyComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents _holdCtrlCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _holdCapsLockCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _hotkeyModifyButton As System.Windows.Forms.Button
    Friend WithEvents _hotkeyAddButton As System.Windows.Forms.Button
    Friend WithEvents _keyMacroAddButton As System.Windows.Forms.Button
    Friend WithEvents _keyMacroModifyButton As System.Windows.Forms.Button
    Friend WithEvents _mouseMoveRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents _label5 As System.Windows.Forms.Label
    Friend WithEvents _keyMacroRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents _waitRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents _mouseActionRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents _keyWinCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _keyShiftCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _keyAltCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _keyCtrlCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _keyComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents _label6 As System.Windows.Forms.Label
    Friend WithEvents _label7 As System.Windows.Forms.Label
    Friend WithEvents _mouseXNumeric As System.Windows.Forms.NumericUpDown
    Friend WithEvents _label8 As System.Windows.Forms.Label
    Friend WithEvents _mouseYNumeric As System.Windows.Forms.NumericUpDown
    Friend WithEvents _label9 As System.Windows.Forms.Label
    Friend WithEvents _label11 As System.Windows.Forms.Label
    Friend WithEvents _mouseComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents _waitNumeric As System.Windows.Forms.NumericUpDown
    Friend WithEvents _label10 As System.Windows.Forms.Label
    Friend WithEvents _xmlSaveButton As System.Windows.Forms.Button
    Friend WithEvents _holdRepeatCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _label12 As System.Windows.Forms.Label
    Friend WithEvents _holdWinCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _label14 As System.Windows.Forms.Label
    Friend WithEvents _holdNumLockCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _label16 As System.Windows.Forms.Label
    Friend WithEvents _label17 As System.Windows.Forms.Label
    Friend WithEvents _groupBoxFour As System.Windows.Forms.GroupBox
    Friend WithEvents _repeatWinCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _label18 As System.Windows.Forms.Label
    Friend WithEvents _repeatShiftCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _repeatAltCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _repeatPhysicalKeyComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents _label21 As System.Windows.Forms.Label
    Friend WithEvents _repeatKeyModifyButton As System.Windows.Forms.Button
    Friend WithEvents _repeatCtrlCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _repeatKeyAddButton As System.Windows.Forms.Button
    Friend WithEvents _repeatNumLockCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _label15 As System.Windows.Forms.Label
    Friend WithEvents _repeatCapsLockCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _repeatLogicalKeyComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents _label19 As System.Windows.Forms.Label
    Friend WithEvents _repeatRepeatCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _label20 As System.Windows.Forms.Label
    Friend WithEvents _repeatAlwaysCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _label22 As System.Windows.Forms.Label
    Friend WithEvents _wheelNumeric As System.Windows.Forms.NumericUpDown
    Friend WithEvents _label23 As System.Windows.Forms.Label
    Friend WithEvents _upButton As System.Windows.Forms.Button
    Friend WithEvents _downButton As System.Windows.Forms.Button
    Friend WithEvents _holdAlwaysCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _appFileButton As System.Windows.Forms.Button
    Friend WithEvents _rightMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents _openSettingMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _closeAppMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _separator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents _getAppCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _getMousePosCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents _deleteButton As System.Windows.Forms.Button
    Friend WithEvents _treeRefreshButton As System.Windows.Forms.Button
    Friend WithEvents _inputTextBox As System.Windows.Forms.TextBox
    Friend WithEvents _versionButton As System.Windows.Forms.Button
    Friend WithEvents _xmlMergeButton As System.Windows.Forms.Button
    Friend WithEvents _copyButton As System.Windows.Forms.Button
    Friend WithEvents _visibleWindowButton As System.Windows.Forms.Button
    Friend WithEvents _tipsLabel As System.Windows.Forms.Label
    Friend WithEvents _windowSnapMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _windowChangeMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _separator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents _numClickMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _separator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents _kbbSwitchMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _separator4 As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' This is a System.Timers.Timer, so Elapsed runs on a pool thread unless SynchronizingObject
    ''' is set, and any control it touches must then be reached through Invoke.
    ''' </summary>
    Friend WithEvents _pollTimer As System.Timers.Timer
    Friend WithEvents _separator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents _modeMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _legacyModeMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _compatiModeMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _highSpeedModeMenuItem As System.Windows.Forms.ToolStripMenuItem

    ''' <summary>
    ''' The bound is 0, so this array has one slot at index 0, not zero slots; code that treats its
    ''' length as a count of profiles is off by one.
    ''' </summary>
    Private Applications(0) As KeyProfile
    ''' <summary>
    ''' This also starts with a single slot at index 0.
    ''' </summary>
    Private _secondaryEntries(0) As KeyProfile
    Private _iconInactive As System.Drawing.Icon
    Private _activeIcon As System.Drawing.Icon
    Private _firstText As String
    Private _previousFirstKey As String
    Private _exportDirectory As String
    Private _defaultSettingsPath As String
    Private _fifthText As String
    Private _hasUnsavedChanges As Boolean = False
    Private _isWaiting As Boolean
    Private _isCapturing As Boolean
    Private _isDirty As Boolean
    Private _isClosing As Boolean
    Public PrimaryMode As HotKeyModifier = HotKeyModifier.Win
    Public ChangeFuncKey As HotKeyModifier = HotKeyModifier.Alt
    ''' <summary>
    ''' As a Byte this is limited to 0 through 255, and converting a larger number into it throws
    ''' OverflowException under the default overflow checks.
    ''' </summary>
    Public DefaultAlpha As Byte = 240
    ''' <summary>
    ''' This is also a Byte, limited to 0 through 255.
    ''' </summary>
    Public DisplayMode As Byte = 0
    Private _defaultKeyName As String = "CapsLk"
    Public AutoStart As Boolean
    Public ShowTips As Boolean
    Private _ipcServer As IpcServer
    ''' <summary>
    ''' This stays Nothing until a client is assigned, so every use has to check it first.
    ''' </summary>
    Private _ipcClient As IpcClient = Nothing
    Private Const IpcServerName As String = "kbbIpcServer"
    Private Const IpcClassName As String = "kbbIpcClass"

    ''' <summary>
    ''' VB runs the field initializers above after the base constructor and before this body, so the
    ''' arrays and defaults exist here. Controls do not exist until InitializeComponent returns.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form 覆寫 Dispose 以清除元件清單。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' When the finalizer calls this, disposing is False and the container is left alone,
            ' because other managed objects may already be finalized. The container stays Nothing
            ' when no designer component was added to it.
            If disposing AndAlso _components IsNot Nothing Then
                _components.Dispose()
            End If
        Finally
            ' This sits in Finally so the base form is still disposed when disposing the container
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
