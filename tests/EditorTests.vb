''' <summary>
''' The settings window's jobs, run from its buttons and boxes as a user does.
''' </summary>
Public Class EditorTests

    Public Sub New()
        Ui.Start()
        Ui.Reset()
    End Sub

    <Fact>
    Public Sub AddsAndChangesApplications()
        AddApp("notepad.exe", "Memo")
        Ui.Run(Sub()
                   Form.TextBox01.Text = "write.exe"
                   Form.TextBox02.Text = "Doc"
                   Form.Button05.PerformClick()
               End Sub)
        Assert.Equal("""*.*"" ： ""グローバル設定""" & vbLf & """write.exe"" ： ""Doc""", TreeText())

        ' the global entry is not changed; "-" picks an .exe's file name
        Ui.SelectNode(0)
        Ui.Run(Sub() Form.Button05.PerformClick(), Ui.Ok)
        Assert.Equal("グローバル設定は変更できません！", Messages.Last())
        Dim exe As String = Path.Combine(Ui.Dir, "tool.exe")
        File.WriteAllText(exe, "")
        Ui.Run(Sub() Form.AppFileButton.PerformClick(), Ui.PickFile(exe))
        Assert.Equal("tool.exe", OnUi(Function() Form.TextBox01.Text))
    End Sub

    <Fact>
    Public Sub AddsAndChangesHotkeys()
        ' nothing is added without a key
        Ui.SelectNode(0)
        AddHotkey("")
        Assert.Equal("""*.*"" ： ""グローバル設定""", TreeText())
        Ui.Run(Sub()
                   Form.ComboBox01.SelectedItem = "A"
                   Form.CheckBox04.Checked = True
                   Form.SnapEnabledBox.Checked = True
                   Form.Button07.PerformClick()
               End Sub)
        Ui.Run(Sub()
                   Form.ComboBox01.SelectedItem = "F2"
                   Form.CheckBox04.Checked = False
                   Form.SnapEnabledBox.Checked = False
                   Form.CheckBox03.Checked = True
                   Form.CheckBox11.Checked = True
                   Form.Button06.PerformClick()
               End Sub)
        Assert.Equal("""*.*"" ： ""グローバル設定""" & vbLf & "  Win+Alt+F2", TreeText())

        ' a modifier key as the key turns the other modifiers off and Always on, and back
        Assert.Equal("FalseFalseTrue", OnUi(Function()
                                                 Form.ComboBox01.SelectedItem = "LShift"
                                                 Return Form.CheckBox03.Enabled.ToString & Form.CheckBox03.Checked & Form.SnapEnabledBox.Checked
                                             End Function))
        Assert.Equal("TrueFalse", OnUi(Function()
                                            Form.ComboBox01.SelectedItem = "B"
                                            Return Form.CheckBox03.Enabled.ToString & Form.SnapEnabledBox.Checked
                                        End Function))
    End Sub

    <Fact>
    Public Sub AddsAndChangesSteps()
        Ui.SelectNode(0)
        AddHotkey("A")
        Ui.SelectNode(0, 0)
        ' each mode enables its own inputs, cleared
        Assert.Equal("TrueFalse0", OnUi(Function()
                                             Form.RadioButton01.Checked = True
                                             Form.NumericUpDown01.Value = 5
                                             Form.RadioButton02.Checked = True
                                             Return Form.ComboBox02.Enabled.ToString & Form.NumericUpDown01.Enabled & Form.NumericUpDown01.Value
                                         End Function))
        AddSteps()
        Ui.SelectNode(0, 0, 1)
        Ui.Run(Sub()
                   Form.NumericUpDown03.Value = 7
                   Form.Button09.PerformClick()
               End Sub)
        Assert.Equal(String.Join(vbLf, """*.*"" ： ""グローバル設定""", "  A", "    マクロキー： Ctrl+C", "    ウェイト： 7ms",
                                 "    マウス左クリック： 10ms", "    ホイールアップ： 2回転", "    ウェイト： 10ms"), TreeText())
    End Sub

    <Fact>
    Public Sub AddsAndChangesReplaceKeys()
        Ui.SelectNode(0)
        AddReplaceKey("A", "B")
        AddHotkey("C")
        Ui.SelectNode(0, 1)
        Ui.Run(Sub()
                   Form.ComboBox05.SelectedItem = "Enter"
                   Form.CheckBox14.Checked = True
                   Form.Button11.PerformClick()
               End Sub)
        ' hotkeys stay ahead of replace keys
        Dim tree As String = """*.*"" ： ""グローバル設定""" & vbLf & "  C" & vbLf & "  Shift+A → Enter"
        Assert.Equal(tree, TreeText())

        ' a replace key takes no step and no hotkey change, a hotkey no replace-key change
        Ui.Run(Sub()
                   Form.RadioButton03.Checked = True
                   Form.Button08.PerformClick()
                   Form.ComboBox01.SelectedItem = "F3"
                   Form.Button06.PerformClick()
               End Sub)
        Ui.SelectNode(0, 0)
        Ui.Run(Sub() Form.Button11.PerformClick())
        Assert.Equal(tree, TreeText())
        Ui.Run(Sub() Form.DefaultButton.PerformClick())
        Assert.Equal(tree, TreeText())
    End Sub

    <Fact>
    Public Sub DeletesCopiesAndMoves()
        Ui.SelectNode(0)
        AddHotkey("A")
        AddHotkey("B")
        AddReplaceKey("C", "D")
        AddApp("a.exe")
        AddApp("b.exe")
        ' copy a hotkey (after the hotkeys), move it up, and not below a replace key
        Ui.SelectNode(0, 0)
        Ui.Run(Sub() Form.CopyButton.PerformClick())
        Ui.SelectNode(0, 2)
        Ui.Run(Sub()
                   Form.UpButton.PerformClick()
                   Form.DownButton.PerformClick()
                   Form.DownButton.PerformClick()
               End Sub)
        ' the global entry stays first, others move and copy
        Ui.SelectNode(1)
        Ui.Run(Sub() Form.UpButton.PerformClick())
        Ui.Run(Sub() Form.DownButton.PerformClick())
        Ui.Run(Sub() Form.CopyButton.PerformClick())
        Assert.Equal(String.Join(vbLf, """*.*"" ： ""グローバル設定""", "  A", "  B", "  A", "  C → D",
                                 """b.exe"" ： """"", """a.exe"" ： """"", """a.exe"" ： """""), TreeText())

        ' delete a hotkey, an application, a step (twice); the global entry stays
        Ui.SelectNode(0, 1)
        Ui.Run(Sub() Form.DeleteButton.PerformClick())
        Ui.SelectNode(1)
        Ui.Run(Sub() Form.DeleteButton.PerformClick())
        For i As Integer = 1 To 2
            Ui.SelectNode(0, 0)
            Ui.Run(Sub()
                       Form.RadioButton03.Checked = True
                       Form.Button08.PerformClick()
                       Form.DeleteButton.PerformClick()
                   End Sub)
        Next
        Ui.SelectNode(0)
        Ui.Run(Sub() Form.DeleteButton.PerformClick(), Ui.Ok)
        Dim tree As String = String.Join(vbLf, """*.*"" ： ""グローバル設定""", "  A", "  A", "  C → D", """a.exe"" ： """"", """a.exe"" ： """"")
        Assert.Equal(tree, TreeText())
        Ui.Run(Sub() Form.DefaultButton.PerformClick())
        Assert.Equal(tree, TreeText())
    End Sub

    <Fact>
    Public Sub ShowsHints()
        Dim hover As MethodInfo = GetType(Control).GetMethod("OnMouseHover", BindingFlags.NonPublic Or BindingFlags.Instance)
        Assert.StartsWith("ファイルから設定をインポートします。", OnUi(Function()
                                                                    hover.Invoke(Form.Button01, New Object() {EventArgs.Empty})
                                                                    Return Form.HintLabel.Text
                                                                End Function))
        Assert.StartsWith("ツリーの表示を再構築します。", OnUi(Function()
                                                               hover.Invoke(Form.DefaultButton, New Object() {EventArgs.Empty})
                                                               Return Form.HintLabel.Text
                                                           End Function))
    End Sub

End Class
