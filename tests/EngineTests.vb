''' <summary>
''' The key engine's jobs and its matching rules: keys go in through the stand-in's input pipe,
''' with the assignments made in the settings window as a user makes them.
''' </summary>
Public Class EngineTests
    Implements IDisposable

    ' two processes whose windows the tests bring to the front, file names "sleep" and "tail";
    ' both end on their own should the run end without Dispose
    Private ReadOnly _sleep As Diagnostics.Process = Start("sleep", "120")
    Private ReadOnly _tail As Diagnostics.Process = Start("tail", "--pid=" & Diagnostics.Process.GetCurrentProcess().Id & " -f /dev/null")

    Public Sub New()
        Ui.Start()
        Ui.Reset()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _sleep.Kill()
        _tail.Kill()
    End Sub

    <Fact>
    Public Sub NumClockShowsOneClockOnNumLock()
        Press("90")
        Assert.Equal(0, Clocks())
        Ui.Run(Sub() Form.NumClockMenuItem.PerformClick())
        Try
            Press("90")
            Assert.Equal(1, Clocks())
            Press("90")
            Assert.Equal(1, Clocks())
        Finally
            Ui.Run(Sub()
                       Form.NumClockMenuItem.PerformClick()
                       For Each f As Form In Application.OpenForms.OfType(Of TableClockForm).ToList()
                           f.Close()
                       Next
                   End Sub)
            Press("90")
        End Try
    End Sub

    <Fact>
    Public Sub SuspendKeyStopsTheEngineUntilPressedAgain()
        Replace(0, "A", "B")
        Press("5B", "F0")
        Ui.WaitFor(Function() OnUi(Function() Form.SuspendMenuItem.Checked))
        Try
            Assert.Equal("", Press("41"))
        Finally
            Press("5B", "F0")
            Ui.WaitFor(Function() Not OnUi(Function() Form.SuspendMenuItem.Checked))
        End Try
        Assert.Equal("42 down, 42 up", Press("41"))
    End Sub

    <Fact>
    Public Sub ReplaceKeyAndHotkeyActForTheirApplicationOnly()
        Dim app As Integer = AddApp("sleep", "")
        Replace(app, "A", "B")
        Hotkey(app, "F1")
        AddSteps()
        Front(_sleep, "Editor")
        Assert.Equal("42 down", Lines("key down 41"))
        Assert.Equal("42 up", Lines("key up 41"))
        Assert.Equal("11 down, 43 down, 43 up, 11 up, SetCursorPos 100 200, mouse_event 2 0 0 0, mouse_event 4 0 0 0, mouse_event 800 0 0 240",
                     PressHotkey(8, "70"))
        Front(_tail, "Editor")
        Assert.Equal("", Press("41") & PressHotkey(0, "70"))
    End Sub

    <Fact>
    Public Sub SnapAndSpreadMoveTheForegroundWindow()
        Front(_sleep, "Editor")
        Dim h As String = "MoveWindow 0x" & NativeMethods.GetForegroundWindow().ToString("x") & " "
        Assert.Equal("", Press("5B", "25") & Press("A4", "27"))
        Ui.Run(Sub()
                   Form.WindowSnapMenuItem.PerformClick()
                   Form.WindowSpreadMenuItem.PerformClick()
               End Sub)
        Try
            ' the window starts at 0 0 800 600; the work area is 1280x800
            Assert.Equal(h & "0 0 1280 600", Press("A4", "27"))
            Assert.Equal(h & "0 0 1280 800", Press("A4", "28"))
            Assert.Equal(h & "0 0 640 800", Press("5B", "25"))
            Assert.Equal(h & "0 0 1280 400", Press("5B", "26"))
            Assert.Equal(h & "640 0 640 800", Press("5B", "27"))
            Assert.Equal(h & "0 0 1280 800", Press("A4", "25"))
            Assert.Equal(h & "0 400 1280 400", Press("5B", "28"))
            Assert.Equal(h & "0 0 1280 800", Press("A4", "26"))
            Assert.Equal("", Press("5B", "A4", "25"))
        Finally
            Ui.Run(Sub()
                       Form.WindowSnapMenuItem.PerformClick()
                       Form.WindowSpreadMenuItem.PerformClick()
                   End Sub)
        End Try
    End Sub

    <Fact>
    Public Sub GlobalEntryAppliesFirstThenEntriesInTreeOrder()
        Dim first As Integer = AddApp("sleep", "")
        Dim second As Integer = AddApp("sleep", "")
        Replace(second, "D", "F")
        Replace(first, "A", "C")
        Replace(first, "D", "E")
        Replace(0, "A", "B")
        Front(_sleep, "Editor")
        Assert.Equal("42 down, 42 up", Press("41"))
        Assert.Equal("45 down, 45 up", Press("44"))
        ' moved up, the second entry comes first
        Ui.SelectNode(second)
        Ui.Run(Sub() Form.UpButton.PerformClick())
        Assert.Equal("46 down, 46 up", Press("44"))
    End Sub

    <Fact>
    Public Sub EntryNeedsItsFileAndTitle()
        Replace(AddApp("SLEEP", "Memo"), "A", "B")
        Replace(AddApp("sleep", "Memo", True), "C", "D")
        Front(_sleep, "My Memo pad")
        Assert.Equal("42 down, 42 up", Press("41"))
        Assert.Equal("", Press("43"))
        Front(_sleep, "Memo")
        Assert.Equal("42 down, 42 up, 44 down, 44 up", Press("41") & ", " & Press("43"))
        Front(_sleep, "Other")
        Assert.Equal("", Press("41") & Press("43"))
        Front(_tail, "Memo")
        Assert.Equal("", Press("41") & Press("43"))
    End Sub

    <Fact>
    Public Sub ModifiersMustBeHeldExactlyUnlessAlways()
        Hotkey(0, "A", Form.CheckBox04)
        KeyStep("B")
        Replace(0, "C", "D", Form.CheckBox20)
        Assert.Equal("", PressHotkey(0, "41"))
        Assert.Equal("", PressHotkey(0, "A2", "A0", "41"))
        Assert.Equal("42 down, 42 up", PressHotkey(2, "A2", "41"))
        Assert.Equal("44 down, 44 up", Press("43"))
        Assert.Equal("44 down, 44 up", Press("A4", "A0", "43"))
    End Sub

    <Fact>
    Public Sub LockConditionsNeedTheirLockOn()
        Replace(0, "A", "B", Form.CheckBox18)
        Hotkey(0, "C", Form.CheckBox12)
        KeyStep("D")
        Assert.Equal("", Press("41") & PressHotkey(0, "43"))
        Press("14")
        Try
            Assert.Equal("42 down, 42 up", Press("41"))
            Assert.Equal("", PressHotkey(0, "43"))
        Finally
            Press("14")
        End Try
        Press("90")
        Try
            Assert.Equal("", Press("41"))
            Assert.Equal("44 down, 44 up", PressHotkey(2, "43"))
        Finally
            Press("90")
        End Try
    End Sub

    <Fact>
    Public Sub RepeatOffIgnoresAutoRepeatedKeyDowns()
        Replace(0, "A", "B", Form.CheckBox19)
        Replace(0, "C", "D")
        Hotkey(0, "E", Form.CheckBox10)
        KeyStep("F")
        Assert.Equal("42 down, 42 up", Lines("key down 41", "key down 41", "key up 41"))
        Assert.Equal("44 down, 44 down, 44 up", Lines("key down 43", "key down 43", "key up 43"))
        Dim before As Integer = Ui.Output().Count
        Lines("key down 45", "key down 45", "key up 45")
        Ui.WaitFor(Function() Ui.Output().Count >= before + 2)
        Thread.Sleep(300)
        Assert.Equal("46 down, 46 up", Since(before))
    End Sub

    <Fact>
    Public Sub InjectedInputPassesUntouched()
        Replace(0, "A", "B")
        Replace(0, "B", "C")
        Hotkey(0, "D")
        KeyStep("A")
        Assert.Equal("42 down, 42 up", Press("41"))
        Assert.Equal("41 down, 41 up", PressHotkey(2, "44"))
    End Sub

    <Fact>
    Public Sub FileCaptureFillsFileAndTitleOnShift()
        Dim boxes As Func(Of String) = Function() OnUi(Function() Form.TextBox01.Text & "|" & Form.TextBox02.Text)
        Ui.Run(Sub() Form.ChangeEnabledBox.Checked = True)
        Try
            Front(_sleep, "Some Title")
            Press("A0")
            Assert.Equal("SLEEP|Some Title", boxes())
            Front(_tail, "Other")
            Press("41")
            Assert.Equal("SLEEP|Some Title", boxes())
            Press("A1")
            Assert.Equal("TAIL|Other", boxes())
        Finally
            Ui.Run(Sub() Form.ChangeEnabledBox.Checked = False)
        End Try
    End Sub

    <Fact>
    Public Sub CursorCaptureFillsThePositionOnShift()
        Ui.Run(Sub() Form.NumClockBox.Checked = True)
        Try
            Dim p As New Drawing.Point(300, 200)
            If File.Exists("/usr/bin/xdotool") Then
                Start("xdotool", "mousemove 300 200").WaitForExit()
            Else
                p = Cursor.Position
            End If
            Press("A0")
            Assert.Equal(p.X & "," & p.Y, OnUi(Function() Form.NumericUpDown01.Value & "," & Form.NumericUpDown02.Value))
        Finally
            Ui.Run(Sub() Form.NumClockBox.Checked = False)
        End Try
    End Sub

    ' a process with output of its own, not the runner's
    Private Shared Function Start(ByVal file As String, ByVal args As String) As Diagnostics.Process
        Return Diagnostics.Process.Start(New Diagnostics.ProcessStartInfo(file, args) With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True})
    End Function

    ' makes a window of the process the foreground window
    Private Sub Front(ByVal p As Diagnostics.Process, ByVal title As String)
        Ui.Send("window " & p.Id & " " & title)
    End Sub

    Private Function Clocks() As Integer
        Return OnUi(Function() Application.OpenForms.OfType(Of TableClockForm).Count())
    End Function

    ' adds a replace key (or a hotkey) to application app
    Private Sub Replace(ByVal app As Integer, ByVal key As String, ByVal sent As String, ParamArray boxes() As CheckBox)
        Ui.SelectNode(app)
        AddReplaceKey(key, sent, boxes)
    End Sub

    Private Sub Hotkey(ByVal app As Integer, ByVal key As String, ParamArray boxes() As CheckBox)
        Ui.SelectNode(app)
        AddHotkey(key, boxes)
    End Sub

    ' adds a step that sends key to the selected hotkey
    Private Sub KeyStep(ByVal key As String)
        Ui.Run(Sub()
                   Form.RadioButton03.Checked = True
                   Form.RadioButton02.Checked = True
                   Form.ComboBox02.SelectedItem = key
                   Form.Button08.PerformClick()
               End Sub)
    End Sub

    ' sends the lines; returns what the program made Windows do meanwhile
    Private Function Lines(ParamArray input() As String) As String
        Dim before As Integer = Ui.Output().Count
        Ui.Send(input)
        Return Since(before)
    End Function

    ' presses the keys (hex VK) in order and releases them in reverse
    Private Function Press(ParamArray vks() As String) As String
        Return Lines(vks.Select(Function(v) "key down " & v).Concat(Enumerable.Reverse(vks).Select(Function(v) "key up " & v)).ToArray())
    End Function

    ' as Press, then waits for n lines from a hotkey's thread and a moment for any more
    Private Function PressHotkey(ByVal n As Integer, ParamArray vks() As String) As String
        Dim before As Integer = Ui.Output().Count
        Press(vks)
        Ui.WaitFor(Function() Ui.Output().Count >= before + n)
        Thread.Sleep(300)
        Return Since(before)
    End Function

    ' the output lines after the first before ones, keybd_event lines as "VK down|up"
    Private Function Since(ByVal before As Integer) As String
        Return String.Join(", ", Ui.Output().Skip(before)).Replace("keybd_event ", "")
    End Function

End Class
