''' <summary>
''' The program started as a user starts it, in processes of its own.
''' </summary>
<Trait("Stage", "Start")>
Public Class StartTests

    <Fact>
    Public Sub StartsHiddenAndASecondStartWakesTheFirst()
        Dim first As Process = Launch()
        Dim second As Process = Nothing
        Try
            ' the single-instance channel is up once Load has run
            Ui.WaitFor(Function() File.Exists(Path.Combine(Path.GetTempPath(), "kbbIpcServer")))
            Thread.Sleep(2000)
            Assert.Equal("IsUnMapped", XInfo("Map State:"))
            second = Launch()
            Assert.True(second.WaitForExit(30000), "the second start did not exit")
            Assert.Equal(0, second.ExitCode)
            Ui.WaitFor(Function() XInfo("Map State:") = "IsViewable")
            ' the title bar's close button only hides the window
            CloseFromTitleBar()
            Ui.WaitFor(Function() XInfo("Map State:") = "IsUnMapped")
            Thread.Sleep(1000)
            Assert.False(first.HasExited)
        Finally
            For Each p As Process In New Process() {first, second}
                If p IsNot Nothing AndAlso Not p.HasExited Then p.Kill()
            Next
        End Try
    End Sub

    Private Function Launch() As Process
        Dim run As String = Path.GetFullPath(Path.Combine(Ui.Dir, "..", "..", "..", "..", "stubs", "run.sh"))
        Return Process.Start(New ProcessStartInfo("sh", run & " " & Path.Combine(Ui.Dir, "AppInput.exe")) With {.UseShellExecute = False})
    End Function

    Private Declare Function XOpenDisplay Lib "libX11.so.6" (ByVal name As IntPtr) As IntPtr
    Private Declare Function XInternAtom Lib "libX11.so.6" (ByVal display As IntPtr, ByVal name As String, ByVal onlyIfExists As Boolean) As Long
    Private Declare Function XSendEvent Lib "libX11.so.6" (ByVal display As IntPtr, ByVal window As Long, ByVal propagate As Boolean, ByVal mask As Long, ByVal e() As Long) As Integer
    Private Declare Function XCloseDisplay Lib "libX11.so.6" (ByVal display As IntPtr) As Integer

    ''' <summary>
    ''' Sends the window WM_DELETE_WINDOW, as a window manager does for the title bar's close button.
    ''' </summary>
    Private Sub CloseFromTitleBar()
        Dim display As IntPtr = XOpenDisplay(IntPtr.Zero)
        ' an XClientMessageEvent as 24 longs: type, serial, send_event, display, window, message_type, format, data
        Dim e(23) As Long
        e(0) = 33
        e(4) = Convert.ToInt64(XInfo("Window id:").Split(" "c)(0), 16)
        e(5) = XInternAtom(display, "WM_PROTOCOLS", False)
        e(6) = 32
        e(7) = XInternAtom(display, "WM_DELETE_WINDOW", False)
        Assert.NotEqual(0, XSendEvent(display, e(4), False, 0, e))
        XCloseDisplay(display)
    End Sub

    ''' <summary>
    ''' What xwininfo tells after the label about the program's window, or "" while there is none.
    ''' </summary>
    Private Function XInfo(ByVal label As String) As String
        Dim info As New ProcessStartInfo("xwininfo", "-name ""Keyboard Butler ～鍵盤の執事くん～""") With {
            .UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True}
        Using p As Process = Process.Start(info)
            Dim text As String = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Dim line As String = text.Split(ChrW(10)).FirstOrDefault(Function(l) l.Contains(label))
            Return If(line Is Nothing, "", line.Substring(line.IndexOf(label) + label.Length).Trim())
        End Using
    End Function

End Class

''' <summary>
''' The tray icon, its menu and the window's own buttons, on the form started in this process.
''' </summary>
Public Class TrayTests

    Public Sub New()
        Ui.Start()
    End Sub

    <Fact>
    Public Sub MenuSwitchesToggleWithTheirCheckMarks()
        For Each item As ToolStripMenuItem In {Form.WindowSnapMenuItem, Form.WindowSpreadMenuItem, Form.NumClockMenuItem, Form.SuspendMenuItem}
            Dim was As Boolean = OnUi(Function() item.Checked)
            Ui.Run(Sub() item.PerformClick())
            Assert.Equal(Not was, OnUi(Function() item.Checked))
            Ui.Run(Sub() item.PerformClick())
            Assert.Equal(was, OnUi(Function() item.Checked))
        Next
        Dim modes() As ToolStripMenuItem = {Form.OperationMode0MenuItem, Form.OperationMode1MenuItem, Form.OperationMode2MenuItem}
        Dim before As ToolStripMenuItem = OnUi(Function() modes.Single(Function(m) m.Checked))
        For Each mode As ToolStripMenuItem In modes.Where(Function(m) OnUi(Function() m.Enabled))
            Ui.Run(Sub() mode.PerformClick())
            Assert.Equal({mode}, OnUi(Function() modes.Where(Function(m) m.Checked).ToArray()))
        Next
        Ui.Run(Sub() before.PerformClick())
        Assert.True(OnUi(Function() before.Checked))
    End Sub

    <Fact>
    Public Sub TrayClickTogglesSuspendAndDoubleClickTheWindow()
        Dim suspended As Boolean = OnUi(Function() Form.SuspendMenuItem.Checked)
        For Each expected As Boolean In {Not suspended, suspended}
            TrayClick("OnMouseClick")
            Ui.WaitFor(Function() OnUi(Function() Form.SuspendMenuItem.Checked) = expected)
        Next
        For Each visible As Boolean In {False, True}
            ' a double click is a click followed by a double click
            TrayClick("OnMouseClick")
            TrayClick("OnMouseDoubleClick")
            Assert.Equal(visible, OnUi(Function() Form.Visible))
            Thread.Sleep(SystemInformation.DoubleClickTime + 500)
            Assert.Equal(suspended, OnUi(Function() Form.SuspendMenuItem.Checked))
        Next
    End Sub

    Private Sub TrayClick(ByVal name As String)
        Dim raise As MethodInfo = GetType(NotifyIcon).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance)
        Ui.Run(Sub() raise.Invoke(Form.TrayIcon, {New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)}))
    End Sub

    <Fact>
    Public Sub CloseButtonHidesTheWindowAndOptionsShowsIt()
        Ui.Run(Sub() Form.CloseButton.PerformClick())
        Assert.False(OnUi(Function() Form.Visible))
        Ui.Run(Sub() Form.ShowMenuItem.PerformClick())
        Assert.True(OnUi(Function() Form.Visible))
    End Sub

    <Fact>
    Public Sub VersionButtonShowsTheAboutDialog()
        Dim labels() As String = Nothing
        Ui.Run(Sub() Form.BrowseButton.PerformClick(),
               Sub(dlg)
                   Dim about As AboutDialog = CType(dlg, AboutDialog)
                   labels = {about.ProductNameLabel.Text, about.VersionLabel.Text, about.DescriptionBox.Text}
                   about.OkButton.PerformClick()
               End Sub)
        ' the version information of the program that was started (the test runner here)
        Dim info As Diagnostics.FileVersionInfo = Diagnostics.FileVersionInfo.GetVersionInfo(Assembly.GetEntryAssembly().Location)
        Assert.Equal({info.ProductName, "バージョン " & info.ProductVersion, info.Comments}, labels)
    End Sub

End Class
