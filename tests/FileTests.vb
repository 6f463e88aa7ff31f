''' <summary>
''' The settings window's file jobs, run from its buttons and answered dialogs as a user does.
''' </summary>
Public Class FileTests
    Implements IDisposable

    Private ReadOnly _files As New List(Of String)
    ' 保存's backups (named for the entry assembly, xunit.console here); Mono's file dialogs
    ' refuse every file while their start folder is missing
    Private ReadOnly _backups As String = Path.Combine(Ui.Dir, "Backup")

    Public Sub New()
        Ui.Start()
        Ui.Reset()
        Directory.CreateDirectory(_backups)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each f As String In _files
            File.Delete(f)
        Next
        File.Delete(Ui.XmlPath)
        For Each f As String In Directory.GetFiles(_backups)
            File.Delete(f)
        Next
    End Sub

    Private Function TempFile(ByVal name As String) As String
        Dim f As String = Path.Combine(Path.GetTempPath(), "FileTests_" & name & ".xml")
        File.Delete(f)
        _files.Add(f)
        Return f
    End Function

    Private Function XmlText(ByVal file As String, ByVal xpath As String) As String
        Dim doc As New System.Xml.XmlDocument()
        doc.Load(file)
        Dim n As System.Xml.XmlNode = doc.SelectSingleNode("/KeyboardButler/" & xpath)
        Return If(n Is Nothing, Nothing, n.InnerText)
    End Function

    ' Checking the kind afresh clears its inputs.
    Private Sub AddStep(ByVal kind As RadioButton, ByVal inputs As Action)
        Ui.Run(Sub()
                   kind.Checked = False
                   kind.Checked = True
                   inputs()
                   Form.Button08.PerformClick()
               End Sub)
    End Sub

    Private Sub AddWait(ByVal ms As Integer)
        AddStep(Form.RadioButton03, Sub() Form.NumericUpDown03.Value = ms)
    End Sub

    Private Sub Export(ByVal choice As String, ByVal file As String)
        Ui.Run(Sub() Form.Button03.PerformClick(), Ui.Choose(choice), Ui.PickFile(file), Ui.Ok)
    End Sub

    Private Sub Import(ByVal choice As String, ByVal file As String)
        Ui.Run(Sub() Form.Button01.PerformClick(), Ui.Choose(choice), Ui.PickFile(file))
    End Sub

    Private Sub Save()
        Ui.Run(Sub() Form.Button10.PerformClick(), Ui.Ok)
    End Sub

    <Fact>
    Public Sub SaveCopiesThePreviousFileToBackup()
        AddApp("a.exe")
        Save()
        Assert.Empty(Directory.GetFiles(_backups))
        Dim first As String = File.ReadAllText(Ui.XmlPath)
        AddApp("b.exe")
        Save()
        Assert.Equal(first, File.ReadAllText(Assert.Single(Directory.GetFiles(_backups, "*_backup.xml"))))
        Assert.Equal("a.exe", XmlText(Ui.XmlPath, "Application1/FileName"))
        Assert.Equal("b.exe", XmlText(Ui.XmlPath, "Application2/FileName"))
        Assert.Equal({"設定を保存しました！", "設定を保存しました！"}, Messages)
    End Sub

    <Fact>
    Public Sub ReloadBringsBackTheSavedTreeWithEveryValue()
        AddApp("notepad.exe", "Memo", True)
        AddHotkey("A", Form.CheckBox04)
        AddStep(Form.RadioButton02, Sub()
                                        Form.ComboBox02.SelectedItem = "B"
                                        Form.CheckBox09.Checked = True
                                        Form.CheckBox07.Checked = True
                                        Form.NumericUpDown03.Value = 30
                                    End Sub)
        AddStep(Form.RadioButton01, Sub()
                                        Form.NumericUpDown01.Value = 100
                                        Form.NumericUpDown02.Value = 200
                                    End Sub)
        AddStep(Form.RadioButton04, Sub()
                                        Form.ComboBox03.SelectedItem = "左クリック"
                                        Form.NumericUpDown03.Value = 40
                                    End Sub)
        AddStep(Form.RadioButton04, Sub()
                                        Form.ComboBox03.SelectedItem = "ホイール アップ"
                                        Form.NumberBox.Value = 3
                                    End Sub)
        AddWait(50)
        AddHotkey("F1", Form.SnapEnabledBox, Form.CheckBox10, Form.CheckBox05)
        AddHotkey("C", Form.CheckBox11, Form.CheckBox03, Form.CheckBox02, Form.CheckBox12)
        AddReplaceKey("D", "E", Form.CheckBox16, Form.CheckBox15, Form.CheckBox14, Form.CheckBox13, Form.CheckBox19, Form.CheckBox18, Form.CheckBox17)
        AddReplaceKey("F2", "F3", Form.CheckBox20)
        Save()
        Dim saved As String = File.ReadAllText(Ui.XmlPath)
        AddApp("unsaved.exe")
        Ui.Run(Sub() Form.Button02.PerformClick())
        Assert.Equal(String.Join(vbLf,
            """*.*"" ： ""グローバル設定""",
            """notepad.exe"" ： ""Memo""",
            "  Ctrl+A",
            "    マクロキー： Ctrl+Shift+B",
            "    マウス移動： X:100 , Y:200",
            "    マウス左クリック： 40ms",
            "    ホイールアップ： 3回転",
            "    ウェイト： 50ms",
            "  Always+F1",
            "  Win+Alt+Shift+C",
            "  Win+Ctrl+Alt+Shift+D → E",
            "  Always+F2 → F3"), TreeText())
        For Each value As String In {"<AppFindMode>1<", "<SCK0_KeyMacro0_fsMods>6<", "<SCK0_KeyMacro0_Wait>30<", "<SCK0_KeyMacro3_MouseWheel>3<",
                                     "<SCK1_Repeat>1<", "<SCK1_CapsLock>1<", "<SCK2_NumLock>1<", "<RPK0_Repeat>1<", "<RPK0_CapsLock>1<", "<RPK0_NumLock>1<"}
            Assert.Contains(value, saved)
        Next
        ' what was read back is saved again unchanged
        Save()
        Assert.Equal(saved, File.ReadAllText(Ui.XmlPath))
    End Sub

    <Fact>
    Public Sub ExportWritesTheSelectedApplicationOrAll()
        Dim fromStep As String = TempFile("step")
        Dim fromHotkey As String = TempFile("hotkey")
        Dim all As String = TempFile("all")
        AddApp("a.exe")
        AddHotkey("A")
        AddWait(10)
        AddApp("b.exe")
        AddHotkey("B")
        Dim tree As String = TreeText()
        Ui.SelectNode(1, 0, 0)
        Export("選択箇所のみ", fromStep)
        Ui.SelectNode(2, 0)
        Export("選択箇所のみ", fromHotkey)
        Export("全設定", all)
        Assert.Equal("a.exe", XmlText(fromStep, "Application0/FileName"))
        Assert.Equal("10", XmlText(fromStep, "Application0/ShortcutKey/ShortcutKey0/KeyMacro/KeyMacro0/SCK0_KeyMacro0_Wait"))
        Assert.Null(XmlText(fromStep, "Application1"))
        Assert.Equal("b.exe", XmlText(fromHotkey, "Application0/FileName"))
        Assert.Null(XmlText(fromHotkey, "Application1"))
        Assert.Equal({"*.*", "a.exe", "b.exe"}, {0, 1, 2}.Select(Function(i) XmlText(all, "Application" & i & "/FileName")))
        Assert.Equal(Enumerable.Repeat("エクスポートを完了しました！", 3), Messages)
        Assert.Equal(tree, TreeText())
    End Sub

    <Fact>
    Public Sub ImportInAddModeAppendsApplicationsAndMergesGlobalKeys()
        Dim xml As String = TempFile("add")
        Ui.SelectNode(0)
        AddHotkey("F1")
        AddApp("a.exe")
        AddHotkey("A")
        ' with the root selected, everything is exported without asking
        Ui.SelectNode()
        Ui.Run(Sub() Form.Button03.PerformClick(), Ui.PickFile(xml), Ui.Ok)
        Ui.Reset()
        Ui.SelectNode(0)
        AddHotkey("F2")
        Import("追加モード", xml)
        Assert.Equal(String.Join(vbLf,
            """*.*"" ： ""グローバル設定""", "  F2", "  F1",
            """a.exe"" ： """"", "  A"), TreeText())
    End Sub

    <Fact>
    Public Sub ImportInOverwriteModeMakesTheFirstEntryGlobal()
        Dim xml As String = TempFile("overwrite")
        AddApp("a.exe")
        AddHotkey("A")
        AddReplaceKey("X", "Y")
        Ui.SelectNode(1)
        Export("選択箇所のみ", xml)
        AddApp("old.exe")
        Import("全設定上書き", xml)
        Assert.Equal(String.Join(vbLf, """*.*"" ： ""グローバル設定""", "  A", "  X → Y"), TreeText())
    End Sub

    <Fact>
    Public Sub MergeAddsASelectedOnlyExportToTheSelectedApplication()
        Dim xml As String = TempFile("merge")
        AddApp("a.exe")
        AddHotkey("A")
        AddWait(10)
        AddReplaceKey("A", "B")
        Ui.SelectNode(1, 1)
        Export("選択箇所のみ", xml)
        AddApp("b.exe")
        AddHotkey("C")
        AddReplaceKey("D", "E")
        ' only an application node can be merged into
        Ui.SelectNode(2, 0)
        Ui.Run(Sub() Form.MergeButton.PerformClick())
        Ui.SelectNode(2)
        Ui.Run(Sub() Form.MergeButton.PerformClick(), Ui.PickFile(xml))
        Assert.Equal(String.Join(vbLf,
            """*.*"" ： ""グローバル設定""",
            """a.exe"" ： """"", "  A", "    ウェイト： 10ms", "  A → B",
            """b.exe"" ： """"", "  C", "  A", "    ウェイト： 10ms", "  D → E", "  A → B"), TreeText())
    End Sub

    <Fact>
    Public Sub FileNotInTheFormatChangesNothing()
        Dim broken As String = TempFile("broken")
        File.WriteAllText(broken, "<KeyboardButler><Application0>")
        Dim notNumber As String = TempFile("nan")
        File.WriteAllText(notNumber, "<KeyboardButler><Application0><FileName>x.exe</FileName><ShortcutKey>" &
            "<ShortcutKey0><SCK0_Key>66</SCK0_Key></ShortcutKey0><ShortcutKey1><SCK1_Key>C</SCK1_Key></ShortcutKey1></ShortcutKey></Application0></KeyboardButler>")
        Dim empty As String = TempFile("empty")
        File.WriteAllText(empty, "<KeyboardButler />")
        AddApp("a.exe")
        AddHotkey("A")
        Dim tree As String = TreeText()
        ' no XML: 入力, 統合 and 再読込 show the format message
        Ui.Run(Sub() Form.Button01.PerformClick(), Ui.Choose("追加モード"), Ui.PickFile(broken), Ui.Ok)
        Ui.SelectNode(1)
        Ui.Run(Sub() Form.MergeButton.PerformClick(), Ui.PickFile(broken), Ui.Ok)
        File.Copy(broken, Ui.XmlPath, True)
        Ui.Run(Sub() Form.Button02.PerformClick(), Ui.Ok)
        Assert.Equal(3, Messages.Count)
        Assert.All(Messages, Sub(m) Assert.StartsWith("ファイルのデータ形式が不正です。", m))
        ' XML but not the format: 入力, and 統合 of a file without Application0, change nothing,
        ' without a message; 再表示 shows the settings kept
        Import("追加モード", notNumber)
        Ui.SelectNode(1)
        Ui.Run(Sub() Form.MergeButton.PerformClick(), Ui.PickFile(empty))
        Ui.Run(Sub() Form.DefaultButton.PerformClick())
        Assert.Equal(tree, TreeText())
        Assert.Equal(3, Messages.Count)
    End Sub

    <Fact>
    Public Sub ListsEndAtTheFirstEntryThatBreaksTheRules()
        Dim xml As String = TempFile("rules")
        File.WriteAllText(xml,
            "<KeyboardButler><Application0><FileName>x.exe</FileName><ShortcutKey>" &
            "<ShortcutKey0><SCK0_Key>65</SCK0_Key></ShortcutKey0>" &
            "<ShortcutKey1><SCK1_Key>0</SCK1_Key></ShortcutKey1>" &
            "<ShortcutKey2><SCK2_Key>66</SCK2_Key></ShortcutKey2></ShortcutKey><ReplaceKey>" &
            "<ReplaceKey0><RPK0_PhysicalKey>67</RPK0_PhysicalKey><RPK0_LogicalKey>68</RPK0_LogicalKey></ReplaceKey0>" &
            "<ReplaceKey1><RPK1_PhysicalKey>69</RPK1_PhysicalKey></ReplaceKey1>" &
            "<ReplaceKey2><RPK2_PhysicalKey>70</RPK2_PhysicalKey><RPK2_LogicalKey>71</RPK2_LogicalKey></ReplaceKey2></ReplaceKey></Application0>" &
            "<Application1><FileName>a.exe</FileName>" &
            "<ShortcutKey><ShortcutKey0><SCK1_Key>72</SCK1_Key></ShortcutKey0></ShortcutKey></Application1>" &
            "<Application2><AppName></AppName></Application2>" &
            "<Application3><FileName>c.exe</FileName></Application3></KeyboardButler>")
        ' (a.exe's one hotkey is numbered 1, not 0, so it ends that list too)
        Import("全設定上書き", xml)
        ' 統合 reads Application0 by the same rules
        Ui.SelectNode(1)
        Ui.Run(Sub() Form.MergeButton.PerformClick(), Ui.PickFile(xml))
        Assert.Equal(String.Join(vbLf,
            """*.*"" ： ""グローバル設定""", "  A", "  C → D",
            """a.exe"" ： """"", "  A", "  C → D"), TreeText())
    End Sub

End Class
