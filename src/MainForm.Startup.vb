Imports System.IO
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.Runtime.Remoting
Imports System.Runtime.Remoting.Channels
Imports System.Runtime.Remoting.Channels.Ipc
Imports System.Runtime.Remoting.Lifetime
Imports System.Security.Permissions
Imports System.Text

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    Friend WithEvents NumberBox As NumericUpDown
    Friend WithEvents StatusLabel As Label
    Friend WithEvents UpButton As Button
    Friend WithEvents DownButton As Button
    Friend WithEvents SnapEnabledBox As CheckBox
    Friend WithEvents AppFileButton As Button
    Friend WithEvents TrayMenu As ContextMenuStrip
    Friend WithEvents ShowMenuItem As ToolStripMenuItem
    Friend WithEvents ExitMenuItem As ToolStripMenuItem
    Friend WithEvents TrayMenuSeparator1 As ToolStripSeparator
    Friend WithEvents ChangeEnabledBox As CheckBox
    Friend WithEvents NumClockBox As CheckBox
    Friend WithEvents DeleteButton As Button
    Friend WithEvents DefaultButton As Button
    Friend WithEvents PathTextBox As TextBox
    Friend WithEvents BrowseButton As Button
    Friend WithEvents MergeButton As Button
    Friend WithEvents CopyButton As Button
    Friend WithEvents CloseButton As Button
    Friend WithEvents HintLabel As Label
    Friend WithEvents WindowSnapMenuItem As ToolStripMenuItem
    Friend WithEvents WindowSpreadMenuItem As ToolStripMenuItem
    Friend WithEvents TrayMenuSeparator2 As ToolStripSeparator
    Friend WithEvents NumClockMenuItem As ToolStripMenuItem
    Friend WithEvents TrayMenuSeparator3 As ToolStripSeparator
    Friend WithEvents SuspendMenuItem As ToolStripMenuItem
    Friend WithEvents TrayMenuSeparator4 As ToolStripSeparator
    Friend WithEvents BlinkTimer As System.Timers.Timer
    Friend WithEvents TrayMenuSeparator5 As ToolStripSeparator
    Friend WithEvents HeaderMenuItem As ToolStripMenuItem
    Friend WithEvents OperationMode0MenuItem As ToolStripMenuItem
    Friend WithEvents OperationMode1MenuItem As ToolStripMenuItem
    Friend WithEvents OperationMode2MenuItem As ToolStripMenuItem

    ''' <summary>
    ''' The delegates are kept in Shared fields so they stay reachable while native hooks hold
    ''' pointers to them; a delegate created inline could be collected while the hook is still
    ''' installed.
    ''' </summary>
    Private Shared _keyboardHookDelegate As NativeMethods.HookProcedure = New NativeMethods.HookProcedure(AddressOf LowLevelKeyboardProc) 'KeyboardHookで呼ばれるコールバック
    Private Shared _keyboardHookHandle As IntPtr = IntPtr.Zero                                                                          'KeyboardHook用
    Private Shared _windowChangeHookDelegate As NativeMethods.HookProcedure = New NativeMethods.HookProcedure(AddressOf WindowChangeHookProc)
    Private Shared _windowChangeHookHandle As IntPtr = IntPtr.Zero
    Private Shared _cursorHookDelegate As NativeMethods.HookProcedure = New NativeMethods.HookProcedure(AddressOf CursorPositionHookProc)
    Private Shared _cursorHookHandle As IntPtr = IntPtr.Zero

    ' Set by the tray Exit item, whose Close() is the only WM_CLOSE that closes the form.
    Private _exiting As Boolean

    <SecurityPermission(SecurityAction.LinkDemand, Flags:=SecurityPermissionFlag.UnmanagedCode)>
    Protected Overrides Sub WndProc(ByRef m As Message)
        Const WM_CLOSE As Integer = &H10
        Const WM_SYSCOMMAND As Integer = &H112
        Dim SC_CLOSE As New IntPtr(&HF060)
        ' The title-bar close button, Alt+F4 and the system menu's Close arrive as WM_SYSCOMMAND
        ' with SC_CLOSE and only hide the window. Close() from the tray Exit item sends WM_CLOSE
        ' instead, so it still reaches FormClosing. Mono sends WM_CLOSE right after SC_CLOSE, so
        ' any other WM_CLOSE hides the window too.
        If ((m.Msg = WM_SYSCOMMAND) And (m.WParam = SC_CLOSE)) Or ((m.Msg = WM_CLOSE) And Not _exiting) Then
            'ここではウィンドウを隠すだけ
            Visible = False
        Else
            '通常の処理
            MyBase.WndProc(m)
        End If
    End Sub

    ''' <summary>
    ''' The first copy publishes an IpcClient at "kbbIpcServer"/"kbbIpcClass", and later copies call
    ''' into it to wake it. The channel name and object URI here must match the client URL exactly,
    ''' or waking fails and the second copy only shows the message box.
    ''' </summary>
    Private Sub InitializeSingleInstance()
        If IsAlreadyRunning() Then
            Try
                'IpcClientChannel オブジェクトを生成 名前を指定する必要はない
                Dim chC As IpcClientChannel
                chC = New IpcClientChannel
                'チャネルを登録 (セキュリティは、チャネルが対応している場合のみ)
                ChannelServices.RegisterChannel(chC, TypeOf chC Is ISecurableChannel)
                'リモートオブジェクトの取得
                _ipcClient = CType(Activator.GetObject(GetType(IpcClient), "ipc://" & IpcServerName & "/" & IpcClassName), IpcClient)
                'クライアント側から呼び出し
                _ipcClient.CallFromClient()
                '自分を終了する
                Environment.Exit(0)
            Catch ex As Exception
                MessageBox.Show("アプリケーションは、すでに起動しています。" & vbCrLf _
                                & "タスクトレイのアイコンをダブルクリックすると設定画面を起動できます。",
                                AppUtilities.AppInfo.ProductName,
                                MessageBoxButtons.OK, MessageBoxIcon.Information)
                '自分を終了する
                Environment.Exit(0)
            End Try
        Else
            Try
                'IpcServerChannel オブジェクトを生成
                Dim chS As New IpcServerChannel(IpcServerName)
                'チャネルを登録 (セキュリティは、チャネルが対応している場合のみ)
                ChannelServices.RegisterChannel(chS, TypeOf chS Is ISecurableChannel)
                'Clientからの接続を制限をなくす
                LifetimeServices.LeaseTime = TimeSpan.Zero
                'リモートオブジェクトの生成
                _ipcClient = New IpcClient
                'デリゲート登録
                AddHandler _ipcClient.Activated, New IpcClient.ActivatedEventHandler(AddressOf OnRemoteActivated)
                'オブジェクトの設定
                RemotingServices.Marshal(_ipcClient, IpcClassName, GetType(IpcClient))
            Catch ex As Exception
                ' If the server channel cannot be registered, this copy exits without any message.
                Environment.Exit(0)
            End Try
        End If
    End Sub
    Private Sub OnRemoteActivated()
        'デリゲートを使ってメインフォームに処理を移す
        Me.Invoke(New RefreshCallback(AddressOf ShowMainWindow))
    End Sub
    Private Sub ShowMainWindow()
        Try
            Me.Visible = True
            Me.Activate()
        Catch ex As Exception
            MessageBox.Show("アプリケーションは、すでに起動しています。" & vbCrLf _
                            & "タスクトレイのアイコンをダブルクリックすると設定画面を起動できます。",
                            AppUtilities.AppInfo.ProductName,
                            MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub
    Public Function IsAlreadyRunning() As Boolean
        ' The current process is included in the count, so more than one means another process
        ' with the same executable name exists.
        If Process.GetProcessesByName(System.Diagnostics.Process.GetCurrentProcess.ProcessName).Length > 1 Then
            Return True
        End If
        Return False
    End Function

    'フォント設定(MS UI Gothic 9pt)
    Private Sub ApplyFontToControls(ByVal control As Control)
        ' Nested controls are handled before their parent. Each matching control gets its own new
        ' Font instance.
        For Each c As Control In control.Controls
            If c.HasChildren Then
                ApplyFontToControls(c)
            End If
            If TypeOf c Is GroupBox Then
                c.Font = New Font("MS UI Gothic", 9)
            End If
            If TypeOf c Is TextBox Then
                c.Font = New Font("MS UI Gothic", 9)
            End If
            If TypeOf c Is Label Then
                c.Font = New Font("MS UI Gothic", 9)
            End If
            If TypeOf c Is CheckBox Then
                c.Font = New Font("MS UI Gothic", 9)
            End If
            If TypeOf c Is RadioButton Then
                c.Font = New Font("MS UI Gothic", 9)
            End If
            If TypeOf c Is ComboBox Then
                c.Font = New Font("MS UI Gothic", 9)
            End If
            If TypeOf c Is NumericUpDown Then
                c.Font = New Font("MS UI Gothic", 9)
            End If
            If TypeOf c Is TreeView Then
                c.Font = New Font("MS UI Gothic", 9)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Shown fires only on the first display, so the window hides right after startup and the app
    ''' starts in the tray.
    ''' </summary>
    Private Sub HideOnStartup(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' ShowInTaskbar recreates the window, which Mono shows again unless it comes before hiding.
        ShowInTaskbar = True
        Visible = False
        Me.Opacity = 100
    End Sub
    ''' <summary>
    ''' Wakes an earlier copy and exits, or else sets the paths beside the program, loads the INI
    ''' settings and the default key assignments, fills the key lists and installs the keyboard
    ''' hook.
    ''' </summary>
    Private Sub InitializeMainForm(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Mono raises Load again whenever the window is recreated or shown; by then the hook is in.
        If _keyboardHookHandle <> IntPtr.Zero Then Exit Sub
        InitializeSingleInstance()
        Dim baseName As String = Path.ChangeExtension(Assembly.GetExecutingAssembly.Location, Nothing)
        _iniFilePath = baseName & ".ini"
        _defaultSettingsPath = baseName & ".xml"
        _exportDirectory = Path.Combine(Path.GetDirectoryName(baseName), "Backup")

        LoadSettings(_iniFilePath)
        SetWindowSnapChecked(_windowSnapEnabled)
        SetWindowSpreadChecked(_windowSpreadEnabled)
        SetNumClockChecked(_numClockEnabled)
        SetSuspendChecked(_suspended)
        UpdateOperationModeChecks()

        For Each combo As ComboBox In New ComboBox() {ComboBox01, ComboBox02, ComboBox04, ComboBox05}
            combo.Items.AddRange(AppUtilities.KeyTable.Names.ToArray())
            combo.SelectedIndex = 0
        Next
        ComboBox03.Items.AddRange(AppUtilities.MouseTable.Names.ToArray())
        ComboBox03.SelectedIndex = 0
        RadioButton02.Checked = True
        LoadSettings(_defaultSettingsPath, False)
        RefreshStorage()

        ApplyFontToControls(Me)
        ' シングルクリックはダブルクリックの時間だけ待ってから処理する
        BlinkTimer.Interval = SystemInformation.DoubleClickTime
        _keyboardHookHandle = NativeMethods.SetWindowsHookEx(13, _keyboardHookDelegate, NativeMethods.GetModuleHandle(Process.GetCurrentProcess().MainModule.ModuleName), 0)
    End Sub
    Private Sub LayoutControls(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        NavigationTree.Top = 0
        NavigationTree.Left = 0
        NavigationTree.Height = 300
        NavigationTree.Width = 295
        HintLabel.Top = 344
        HintLabel.Left = 0
        ' The hint label fills the client area below y=344. For example, a client height of 400
        ' gives a height of 56.
        HintLabel.Height = Me.ClientSize.Height - 344
        HintLabel.Width = NavigationTree.Width
    End Sub

    ''' <summary>
    ''' Closing is never cancelled. A failed save only shows an error, and the hook removal, atom
    ''' deletion and profile save still run.
    ''' </summary>
    Private Sub OnMainFormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Mono's Application.Exit below raises FormClosing again for every open form, this one too.
        Static closing As Boolean
        If closing Then Exit Sub
        closing = True
        ChangeEnabledBox.Checked = False
        NumClockBox.Checked = False
        If _hasUnsavedChanges Then
            Dim ans As String = SaveSettingsFile()
            If ans <> "" Then
                DialogHelper.ShowMessage(Me, ans & vbCrLf & vbCrLf &
                                   "保存せずアプリケーションを終了します。", AppUtilities.AppInfo.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End If

        NativeMethods.UnhookWindowsHookEx(_keyboardHookHandle)                'KeyboardHook停止
        NativeMethods.GlobalDeleteAtom(CShort(NativeMethods.HotKeyId.ToInt32())) 'HotKeyAtom削除
        SetWindowSnapChecked(False)
        SetWindowSpreadChecked(False)
        SaveSettings(_iniFilePath)
        System.Windows.Forms.Application.Exit()
    End Sub

    ''' <summary>
    ''' Returns "" on success, or a message to show. The old file is copied into _exportDirectory as
    ''' AssemblyName_Suffix.xml, overwriting any earlier backup, and then deleted. Until SaveToXml
    ''' finishes, the backup is the only copy. Only IOException and a denied access are caught here.
    ''' </summary>
    Private Function SaveSettingsFile() As String
        If Not EnsureDirectoryExists(_exportDirectory) Then
            Return "設定ファイルを保存するフォルダを、" & vbCrLf & "作成することができませんでした！"
        End If
        Dim backupPath As String = My.Computer.FileSystem.CombinePath(_exportDirectory, My.Application.Info.AssemblyName & "_" & AppUtilities.GetSettingsFileSuffix() & ".xml")
        Try
            If My.Computer.FileSystem.FileExists(_defaultSettingsPath) Then
                My.Computer.FileSystem.CopyFile(_defaultSettingsPath, backupPath, True)
                My.Computer.FileSystem.DeleteFile(_defaultSettingsPath)
            End If
        Catch ex As IOException
            Return ex.Message
        Catch ex As UnauthorizedAccessException
            Return ex.Message
        End Try
        Return SaveToXml(_defaultSettingsPath)
    End Function

    ''' <summary>
    ''' A single click starts BlinkTimer. A double click that follows stops the timer before it
    ''' fires, so the single-click action runs only when no double click comes after it.
    ''' </summary>
    Private Sub OnTrayMouseClick(ByVal sender As Object, ByVal e As MouseEventArgs) Handles TrayIcon.MouseClick
        If e.Button = MouseButtons.Left Then
            BlinkTimer.Enabled = True
        Else
            BlinkTimer.Enabled = False
        End If
    End Sub

    Private Sub OnTrayMouseDoubleClick(ByVal sender As Object, ByVal e As MouseEventArgs) Handles TrayIcon.MouseDoubleClick
        If e.Button = MouseButtons.Left Then
            BlinkTimer.Enabled = False
            Me.Visible = Not Me.Visible
            If Me.Visible Then
                Activate()
            End If
        Else
            BlinkTimer.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' The timer disables itself, so each single click toggles the icon state at most once.
    ''' </summary>
    Private Sub OnBlinkTimerElapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles BlinkTimer.Elapsed
        BlinkTimer.Enabled = False
        _suspended = Not _suspended
        SetSuspendChecked(_suspended)
    End Sub

    Private Sub ShowFromMenu(ByVal sender As Object, ByVal e As EventArgs) Handles ShowMenuItem.Click
        Me.Visible = True
        Activate()
    End Sub

    Private Sub ExitFromMenu(ByVal sender As Object, ByVal e As EventArgs) Handles ExitMenuItem.Click
        _exiting = True
        Close()
    End Sub

    Private Sub HideToTray(ByVal sender As Object, ByVal e As EventArgs) Handles CloseButton.Click
        ChangeEnabledBox.Checked = False
        NumClockBox.Checked = False
        Me.Visible = False
    End Sub

    ''' <summary>
    ''' This runs inside a hook callback. Matched messages return HookHandled, so they are not
    ''' passed to later hooks. Any exception falls through to CallNextHookEx so the chain keeps
    ''' working.
    ''' </summary>
    Public Shared Function WindowChangeHookProc(ByVal nCode As Integer, ByVal wParam As HookWParam, ByVal lParam As IntPtr) As IntPtr
        Dim hookStruct As KeyboardHookStruct
        Try
            hookStruct = CType(Marshal.PtrToStructure(lParam, hookStruct.GetType()), KeyboardHookStruct)
            If hookStruct.VkCode = &HA0UL Or hookStruct.VkCode = &HA1UL Then
                'Windowタイトルを取得する
                Dim title As String = ""
                Dim cpname As New System.Text.StringBuilder(256)
                Dim foregroundHandle As IntPtr = NativeMethods.GetForegroundWindow()
                If Not IntPtr.Zero.Equals(foregroundHandle) Then
                    ' The title is skipped when this form is in front, so the form never reports
                    ' its own title.
                    If Not My.Forms.MainForm.Handle.Equals(foregroundHandle) Then
                        ' The title box is set to "" when GetWindowText returns 0, and titles
                        ' longer than the 256-character buffer are cut off.
                        If NativeMethods.GetWindowText(foregroundHandle, cpname, cpname.Capacity) > 0 Then
                            title = cpname.ToString()
                        End If
                        My.Forms.MainForm.TextBox02.Text = title
                    End If
                End If
                'プロセス名を取得する
                Dim procPath As String = ""
                Dim PsAPI As New System.Text.StringBuilder(1024)
                Dim procID As UInteger
                Dim procHWnd As IntPtr
                Dim proc As IntPtr
                Dim modules As IntPtr
                Dim size As UInteger
                Call NativeMethods.GetWindowThreadProcessId(foregroundHandle, procID)
                proc = NativeMethods.OpenProcess(ProcessAccessFlags.QueryInformation Or ProcessAccessFlags.VMRead, False, procID)
                ' OpenProcess can fail for processes this one has no rights to query. The program
                ' box then shows "".
                If proc = IntPtr.Zero Then
                    'アクセス権取得失敗 無視
                Else
                    procHWnd = proc
                    size = CUInt(Marshal.SizeOf(modules))
                    ' EnumProcessModules fills in only the first module handle, which is the
                    ' executable, so the box shows its upper-cased file name.
                    If NativeMethods.EnumProcessModules(procHWnd, modules, size, CType(0, UInteger)) Then
                        If NativeMethods.GetModuleFileNameEx(proc, modules, PsAPI, CUInt(PsAPI.Capacity)) > 0 Then
                            procPath = UCase(Path.GetFileName(PsAPI.ToString))
                        End If
                    End If
                End If
                NativeMethods.CloseHandle(proc)
                My.Forms.MainForm.TextBox01.Text = procPath
                Return NativeMethods.HookHandled
            Else
                Return NativeMethods.CallNextHookEx(_windowChangeHookHandle, nCode, wParam, lParam)
            End If
        Catch ex As Exception
            Return NativeMethods.CallNextHookEx(_windowChangeHookHandle, nCode, wParam, lParam)
        End Try
    End Function
    ''' <summary>
    ''' If the cursor coordinate is outside the NumericUpDown Minimum/Maximum, setting Value throws.
    ''' The catch then passes the message on unchanged.
    ''' </summary>
    Public Shared Function CursorPositionHookProc(ByVal nCode As Integer, ByVal wParam As HookWParam, ByVal lParam As IntPtr) As IntPtr
        Dim hookStruct As KeyboardHookStruct
        Try
            hookStruct = CType(Marshal.PtrToStructure(lParam, hookStruct.GetType()), KeyboardHookStruct)
            If hookStruct.VkCode = &HA0UL Or hookStruct.VkCode = &HA1UL Then
                My.Forms.MainForm.NumericUpDown01.Value = System.Windows.Forms.Cursor.Position.X
                My.Forms.MainForm.NumericUpDown02.Value = System.Windows.Forms.Cursor.Position.Y

                Return NativeMethods.HookHandled
            Else
                Return NativeMethods.CallNextHookEx(_cursorHookHandle, nCode, wParam, lParam)
            End If
        Catch ex As Exception
            Return NativeMethods.CallNextHookEx(_cursorHookHandle, nCode, wParam, lParam)
        End Try
    End Function

    ''' <summary>
    ''' Settings are read from the KeyboardButler section. Any nonzero integer counts as true.
    ''' </summary>
    Private Sub LoadSettings(ByVal iniFilePath As String)
        _windowSnapEnabled = AppUtilities.GetPrivateProfileInt("KeyboardButler", "WindowSnap", 0, iniFilePath) <> 0
        _windowSpreadEnabled = AppUtilities.GetPrivateProfileInt("KeyboardButler", "WindowChange", 0, iniFilePath) <> 0
        _numClockEnabled = AppUtilities.GetPrivateProfileInt("KeyboardButler", "NumClock", 0, iniFilePath) <> 0
        _suspended = AppUtilities.GetPrivateProfileInt("KeyboardButler", "KbbSwitch", 0, iniFilePath) <> 0
        Try
            SnapFuncKey = CType(AppUtilities.GetPrivateProfileInt("KeyboardButler", "SnapFuncKey", CType(Global.App.Input.ModifierKeys.Win, UInteger), iniFilePath), Global.App.Input.ModifierKeys)
        Catch ex As Exception
            SnapFuncKey = Global.App.Input.ModifierKeys.Win
        End Try
        Try
            ChangeFuncKey = CType(AppUtilities.GetPrivateProfileInt("KeyboardButler", "ChangeFuncKey", CType(Global.App.Input.ModifierKeys.Alt, UInteger), iniFilePath), Global.App.Input.ModifierKeys)
        Catch ex As Exception
            ChangeFuncKey = Global.App.Input.ModifierKeys.Alt
        End Try
        Try
            ' The Byte conversion throws OverflowException for values above 255, and the catch
            ' falls back to &HF0. For example, SwitchKeyCode=300 gives &HF0.
            SwitchKeyCode = CType(AppUtilities.GetPrivateProfileInt("KeyboardButler", "SwitchKeyCode", &HF0, iniFilePath), Byte)
        Catch ex As Exception
            SwitchKeyCode = &HF0
        End Try
        Try
            _switchKeyName = AppUtilities.ReadProfileString("KeyboardButler", "SwitchKeyName", "CapsLk", iniFilePath)
        Catch ex As Exception
            _switchKeyName = "CapsLk"
        End Try
        ' Operation mode 0 is allowed only when running as administrator. The default and the
        ' fallback are 0 for an administrator and 2 otherwise.
        IsAdmin = AppUtilities.IsAdministrator()
        Try
            If IsAdmin Then
                DisplayMode = CType(AppUtilities.GetPrivateProfileInt("KeyboardButler", "OperationMode", 0, iniFilePath), Byte)
            Else
                DisplayMode = CType(AppUtilities.GetPrivateProfileInt("KeyboardButler", "OperationMode", 2, iniFilePath), Byte)
            End If
        Catch ex As Exception
            If IsAdmin Then
                DisplayMode = 0
            Else
                DisplayMode = 2
            End If
        End Try
        'MultiAdminModeはKbbプロセスを管理者として実行した場合のみ有効
        OperationMode0MenuItem.Enabled = IsAdmin
        ' Mode 0 without administrator rights and any value outside 0–2 are replaced by the
        ' default for the current rights.
        Select Case DisplayMode
            Case 0
                If Not IsAdmin Then
                    DisplayMode = 2
                End If
            Case 1
            Case 2

            Case Else
                If IsAdmin Then
                    DisplayMode = 0
                Else
                    DisplayMode = 2
                End If
        End Select
        ' ModifierKeys.Last is not a usable key, so it is replaced by the default.
        If SnapFuncKey = Global.App.Input.ModifierKeys.Last Then
            SnapFuncKey = Global.App.Input.ModifierKeys.Win
        End If
        If ChangeFuncKey = Global.App.Input.ModifierKeys.Last Then
            ChangeFuncKey = Global.App.Input.ModifierKeys.Alt
        End If
        ' A key code of 0 is treated as unset.
        If SwitchKeyCode = 0 Then
            SwitchKeyCode = &HF0
        End If
        ' The two functions may not share a modifier. If they match, both reset to the Win/Alt
        ' pair rather than changing only one.
        If SnapFuncKey = ChangeFuncKey Then
            SnapFuncKey = Global.App.Input.ModifierKeys.Win
            ChangeFuncKey = Global.App.Input.ModifierKeys.Alt
        End If
        WindowSnapMenuItem.Text = "ウィンドウスナップ(" & ModifierToText(SnapFuncKey) & "+方向キー)..."
        WindowSpreadMenuItem.Text = "ウィンドウスプレッド(" & ModifierToText(ChangeFuncKey) & "+方向キー)..."
        SuspendMenuItem.Text = "一時停止(&S)(Win+" & _switchKeyName & "キー)..."
        Dim strFileName As String = Assembly.GetExecutingAssembly.Location
        ' The icons are taken from this executable's own icon resources, index 3 for _iconInactive
        ' and index 4 for _activeIcon.
        Dim intHWnd As IntPtr = Marshal.GetHINSTANCE(Assembly.GetExecutingAssembly.GetModules()(0))
        _iconInactive = Icon.FromHandle(AppUtilities.ExtractAssociatedIcon(intHWnd, strFileName, 3))
        _activeIcon = Icon.FromHandle(AppUtilities.ExtractAssociatedIcon(intHWnd, strFileName, 4))

    End Sub

    ''' <summary>
    ''' Exactly one mode item is left checked. An out-of-range DisplayMode is corrected here with
    ''' the same rule LoadSettings uses.
    ''' </summary>
    Private Sub UpdateOperationModeChecks()
        Select Case DisplayMode
            Case 0
                OperationMode0MenuItem.Checked = True
                OperationMode1MenuItem.Checked = False
                OperationMode2MenuItem.Checked = False
            Case 1
                OperationMode0MenuItem.Checked = False
                OperationMode1MenuItem.Checked = True
                OperationMode2MenuItem.Checked = False
            Case 2
                OperationMode0MenuItem.Checked = False
                OperationMode1MenuItem.Checked = False
                OperationMode2MenuItem.Checked = True
            Case Else
                If IsAdmin Then
                    DisplayMode = 0
                    OperationMode0MenuItem.Checked = True
                    OperationMode1MenuItem.Checked = False
                    OperationMode2MenuItem.Checked = False
                Else
                    DisplayMode = 2
                    OperationMode0MenuItem.Checked = False
                    OperationMode1MenuItem.Checked = False
                    OperationMode2MenuItem.Checked = True
                End If
        End Select
    End Sub
End Class
