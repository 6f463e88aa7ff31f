
' All tests share the one form, so they run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs the program's MainForm default instance on one UI thread, as the program starts it, and
''' answers the dialogs that its handlers open.
''' </summary>
Public Module Ui

    Public Form As MainForm
    Public ReadOnly Messages As New List(Of String)
    Public ReadOnly Dir As String = Path.GetDirectoryName(GetType(MainForm).Assembly.Location)
    Public ReadOnly IniPath As String = Path.Combine(Dir, "AppInput.ini")
    Public ReadOnly XmlPath As String = Path.Combine(Dir, "AppInput.xml")
    Private ReadOnly _started As New ManualResetEvent(False)
    Private _thread As Thread

    ''' <summary>
    ''' Starts the program's form once per test run, from the INI text given (or none).
    ''' </summary>
    Public Sub Start(Optional ByVal ini As String = Nothing)
        SyncLock Messages
            If _thread IsNot Nothing Then Return
            File.Delete(XmlPath)
            File.Delete(IniPath)
            If ini IsNot Nothing Then File.WriteAllText(IniPath, ini)
            _thread = New Thread(Sub()
                                     Form = Global.App.Input.My.MyProject.Forms.MainForm
                                     Form.Show()
                                     _started.Set()
                                     Application.Run()
                                 End Sub)
            _thread.SetApartmentState(ApartmentState.STA)
            _thread.IsBackground = True
            _thread.Start()
            _started.WaitOne()
            ' after the form has hidden itself, the user opens the settings window from the tray menu
            Run(Sub() Form.ShowMenuItem.PerformClick())
        End SyncLock
    End Sub

    ''' <summary>
    ''' Runs action on the UI thread; each dialog it opens, in turn, gets the next answer.
    ''' </summary>
    Public Sub Run(ByVal action As Action, ParamArray answers() As Action(Of Form))
        Dim done As IAsyncResult = Form.BeginInvoke(action)
        Dim answered As Integer = 0
        Dim deadline As Date = Now.AddSeconds(30)
        Do Until done.IsCompleted
            Thread.Sleep(50)
            Form.Invoke(Sub()
                            Dim dlg As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Modal AndAlso f.Visible)
                            If dlg IsNot Nothing Then
                                Assert.True(answered < answers.Length, "unexpected dialog " & dlg.Text & " " & MessageText(dlg))
                                answered += 1
                                answers(answered - 1)(dlg)
                            End If
                        End Sub)
            If Now > deadline Then Throw New TimeoutException()
        Loop
        Form.EndInvoke(done)
        Assert.Equal(answers.Length, answered)
    End Sub

    Public Function OnUi(Of T)(ByVal f As Func(Of T)) As T
        Return CType(Form.Invoke(f), T)
    End Function

    ''' <summary>
    ''' Answers a message box with OK and keeps its text in Messages.
    ''' </summary>
    Public ReadOnly Ok As Action(Of Form) = Sub(dlg)
                                               Messages.Add(MessageText(dlg))
                                               dlg.DialogResult = DialogResult.OK
                                           End Sub

    Private Function MessageText(ByVal dlg As Form) As String
        Dim field As FieldInfo = dlg.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        Return If(field Is Nothing, "", CStr(field.GetValue(dlg)))
    End Function

    ''' <summary>
    ''' Clicks the button captioned text, as in the three-choice dialog.
    ''' </summary>
    Public Function Choose(ByVal text As String) As Action(Of Form)
        Return Sub(dlg) dlg.Controls.OfType(Of Button).First(Function(b) b.Text = text).PerformClick()
    End Function

    ''' <summary>
    ''' Answers an open or save file dialog with the path.
    ''' </summary>
    Public Function PickFile(ByVal path As String) As Action(Of Form)
        Return Sub(dlg)
                   Dim owner As Object = dlg.GetType().GetField("owner", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(dlg)
                   Dim combo As ComboBox = CType(Field(owner, "fileNameComboBox"), ComboBox)
                   combo.Text = path
                   CType(Field(owner, "openSaveButton"), Button).PerformClick()
               End Sub
    End Function

    Private Function Field(ByVal o As Object, ByVal name As String) As Object
        Return GetType(FileDialog).GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(o)
    End Function

    ''' <summary>
    ''' Back to the global entry alone: the default file is removed and 再読込 reloads it.
    ''' </summary>
    Public Sub Reset()
        File.Delete(XmlPath)
        Run(Sub() Form.Button02.PerformClick())
        Messages.Clear()
    End Sub

    ''' <summary>
    ''' Adds an application with 追加, which selects its node; returns its index under the root.
    ''' </summary>
    Public Function AddApp(ByVal file As String, Optional ByVal title As String = "", Optional ByVal exact As Boolean = False) As Integer
        Run(Sub()
                Form.TextBox01.Text = file
                Form.TextBox02.Text = title
                Form.CheckBox01.Checked = exact
                Form.Button04.PerformClick()
            End Sub)
        Return OnUi(Function() Form.NavigationTree.Nodes(0).Nodes.Count - 1)
    End Function

    ''' <summary>
    ''' Adds a hotkey to the application of the selected node, with only the boxes given checked.
    ''' </summary>
    Public Sub AddHotkey(ByVal key As String, ParamArray boxes() As CheckBox)
        Run(Sub()
                Form.ComboBox01.SelectedItem = key
                For Each c As CheckBox In {Form.CheckBox02, Form.CheckBox03, Form.CheckBox04, Form.CheckBox11, Form.SnapEnabledBox, Form.CheckBox05, Form.CheckBox10, Form.CheckBox12}
                    c.Checked = boxes.Contains(c)
                Next
                Form.Button07.PerformClick()
            End Sub)
    End Sub

    ''' <summary>
    ''' Adds a replace key to the application of the selected node, with only the boxes given checked.
    ''' </summary>
    Public Sub AddReplaceKey(ByVal key As String, ByVal sent As String, ParamArray boxes() As CheckBox)
        Run(Sub()
                Form.ComboBox04.SelectedItem = key
                Form.ComboBox05.SelectedItem = sent
                For Each c As CheckBox In {Form.CheckBox13, Form.CheckBox14, Form.CheckBox15, Form.CheckBox16, Form.CheckBox17, Form.CheckBox18, Form.CheckBox19, Form.CheckBox20}
                    c.Checked = boxes.Contains(c)
                Next
                Form.Button12.PerformClick()
            End Sub)
    End Sub

    ''' <summary>
    ''' Adds to the hotkey of the selected node one step of each kind: Ctrl+C, a move to 100 200,
    ''' a left click of 10 ms, two wheel turns up and a wait of 10 ms.
    ''' </summary>
    Public Sub AddSteps()
        Run(Sub()
                Form.RadioButton03.Checked = True
                Form.RadioButton02.Checked = True
                Form.ComboBox02.SelectedItem = "C"
                Form.CheckBox09.Checked = True
                Form.Button08.PerformClick()
                Form.RadioButton01.Checked = True
                Form.NumericUpDown01.Value = 100
                Form.NumericUpDown02.Value = 200
                Form.Button08.PerformClick()
                Form.RadioButton04.Checked = True
                Form.ComboBox03.SelectedItem = "左クリック"
                Form.NumericUpDown03.Value = 10
                Form.Button08.PerformClick()
                Form.ComboBox03.SelectedItem = "ホイール アップ"
                Form.NumberBox.Value = 2
                Form.Button08.PerformClick()
                Form.RadioButton03.Checked = True
                Form.NumericUpDown03.Value = 10
                Form.Button08.PerformClick()
            End Sub)
    End Sub

    ''' <summary>
    ''' Writes lines into the stand-in's input pipe (key down A0, window PID TITLE, ...) and waits
    ''' until it has handled them.
    ''' </summary>
    Public Sub Send(ParamArray lines() As String)
        Dim before As Integer = DoneCount()
        Using w As New StreamWriter(New FileStream(Environment.GetEnvironmentVariable("WIN32_STUB_INPUT"), FileMode.Open, FileAccess.Write))
            For Each line As String In lines
                w.Write(line & vbLf)
            Next
        End Using
        WaitFor(Function() DoneCount() >= before + lines.Length)
    End Sub

    ''' <summary>
    ''' The lines the stand-in wrote for what the program made Windows do, without its "done" lines.
    ''' </summary>
    Public Function Output() As List(Of String)
        Return OutputLines().Where(Function(l) Not l.StartsWith("done ")).ToList()
    End Function

    Private Function OutputLines() As String()
        Dim path As String = Environment.GetEnvironmentVariable("WIN32_STUB_OUTPUT")
        If Not File.Exists(path) Then Return New String() {}
        Using r As New StreamReader(New FileStream(path, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
            Return r.ReadToEnd().Split(New Char() {ChrW(10)}, StringSplitOptions.RemoveEmptyEntries)
        End Using
    End Function

    Private Function DoneCount() As Integer
        Return OutputLines().Count(Function(l) l.StartsWith("done "))
    End Function

    ''' <summary>
    ''' Waits up to ten seconds for a condition, then fails.
    ''' </summary>
    Public Sub WaitFor(ByVal condition As Func(Of Boolean))
        Dim deadline As Date = Now.AddSeconds(10)
        Do Until condition()
            If Now > deadline Then Throw New TimeoutException()
            Thread.Sleep(50)
        Loop
    End Sub

    ''' <summary>
    ''' Selects the tree node at the index path from the root, e.g. (1, 0) is the first hotkey of
    ''' the second application.
    ''' </summary>
    Public Sub SelectNode(ParamArray path() As Integer)
        Run(Sub()
                Dim node As TreeNode = Form.NavigationTree.Nodes(0)
                For Each i As Integer In path
                    node = node.Nodes(i)
                Next
                Form.NavigationTree.SelectedNode = node
            End Sub)
    End Sub

    ''' <summary>
    ''' The tree as lines of node text, indented two spaces a level below the root.
    ''' </summary>
    Public Function TreeText() As String
        Return OnUi(Function()
                      Dim lines As New List(Of String)
                      AddLines(Form.NavigationTree.Nodes(0).Nodes, "", lines)
                      Return String.Join(vbLf, lines)
                  End Function)
    End Function

    Private Sub AddLines(ByVal nodes As TreeNodeCollection, ByVal indent As String, ByVal lines As List(Of String))
        For Each n As TreeNode In nodes
            lines.Add(indent & n.Text)
            AddLines(n.Nodes, indent & "  ", lines)
        Next
    End Sub

End Module
