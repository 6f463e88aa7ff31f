''' <summary>
''' Start from an INI file and exit from the tray menu; the UI loop ends, so this runs alone.
''' </summary>
<Trait("Stage", "Exit")>
Public Class ExitTests

    <Fact>
    Public Sub SwitchesAndApplicationsSurviveExit()
        Ui.Start(String.Join(vbLf, "[KeyboardButler]", "WindowSnap=1", "NumClock=1", "SnapFuncKey=4", "SwitchKeyName=F12", "OperationMode=1", ""))
        Assert.Equal({True, False, True, False, False, True, False},
                     OnUi(Function() {Form.WindowSnapMenuItem.Checked, Form.WindowSpreadMenuItem.Checked, Form.NumClockMenuItem.Checked, Form.SuspendMenuItem.Checked,
                                      Form.OperationMode0MenuItem.Checked, Form.OperationMode1MenuItem.Checked, Form.OperationMode2MenuItem.Checked}))
        Assert.Equal({"ウィンドウスナップ(Shift+方向キー)...", "ウィンドウスプレッド(Alt+方向キー)...", "一時停止(&S)(Win+F12キー)..."},
                     OnUi(Function() {Form.WindowSnapMenuItem.Text, Form.WindowSpreadMenuItem.Text, Form.SuspendMenuItem.Text}))

        ' an older default file, which exit moves into the Backup folder
        Dim backup As String = Path.Combine(Ui.Dir, "Backup")
        If Directory.Exists(backup) Then Directory.Delete(backup, True)
        File.WriteAllText(XmlPath, "<KeyboardButler />")
        Ui.SelectNode(0)
        Ui.Run(Sub()
                   Form.WindowSpreadMenuItem.PerformClick()
                   Form.SuspendMenuItem.PerformClick()
                   Form.OperationMode2MenuItem.PerformClick()
                   Form.TextBox01.Text = "notepad.exe"
                   Form.TextBox02.Text = "Memo"
                   Form.Button04.PerformClick()
               End Sub)

        Dim uiThread As Thread = OnUi(Function() Thread.CurrentThread)
        Form.BeginInvoke(Sub() Form.ExitMenuItem.PerformClick())
        Assert.True(uiThread.Join(30000), "the UI loop did not end")

        Dim ini() As String = File.ReadAllLines(IniPath)
        For Each line As String In {"WindowSnap=1", "WindowChange=1", "NumClock=1", "KbbSwitch=1", "SnapFuncKey=4", "OperationMode=2"}
            Assert.Contains(line, ini)
        Next
        Dim xml As New System.Xml.XmlDocument()
        xml.Load(XmlPath)
        Assert.NotNull(xml.SelectSingleNode("/KeyboardButler/*[AppName='Memo' and FileName='notepad.exe']"))
        ' named after the entry assembly: AppInput_backup.xml in the program, the runner's name here
        Assert.Equal("<KeyboardButler />", File.ReadAllText(Directory.GetFiles(backup).Single()))
    End Sub

End Class
