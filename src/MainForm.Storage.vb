Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

#Region "XMLの読み書き"

    ''' <summary>
    ''' The text of the child element name, or def when there is no such child.
    ''' </summary>
    Private Function ReadXmlString(ByVal element As XmlElement, ByVal name As String, ByVal def As String) As String
        If IsNothing(element.Item(name)) Then Return def
        Return element.Item(name).InnerText
    End Function

    Private Function ReadXmlInteger(ByVal element As XmlElement, ByVal name As String, ByVal def As Integer) As Integer
        If IsNothing(element.Item(name)) Then Return def
        Return CInt(element.Item(name).InnerText)
    End Function

    Private Sub SetValue(ByVal element As XmlElement, ByVal name As String, ByVal value As String)
        element.AppendChild(element.OwnerDocument.CreateElement(name)).InnerText = value
    End Sub

    ''' <summary>
    ''' Writes the one application Applications(appIndex) as Application0, the format that
    ''' LoadProfileNodes reads. Returns "" on success, as SaveToXml does.
    ''' </summary>
    Private Function SaveProfileToXml(ByVal path As String, ByVal appIndex As Integer) As String
        Dim all() As AppEntry = Applications
        Applications = New AppEntry() {all(appIndex)}
        Try
            Return SaveToXml(path)
        Finally
            Applications = all
        End Try
    End Function

#End Region

#Region "設定のコピー"

    Private Sub CopyApplications(ByVal src() As AppEntry, ByRef dst() As AppEntry)
        ReDim dst(src.Length - 1)
        For i As Integer = 0 To src.Length - 1
            CopyAppEntry(src(i), dst(i))
        Next
    End Sub

    ''' <summary>
    ''' Adds the applications read to the current ones. Only the global entry (*.*) is merged:
    ''' its hotkeys and replace keys go into the current global entry.
    ''' </summary>
    Private Sub AppendApplications(ByVal src() As AppEntry, ByRef dst() As AppEntry)
        For Each app As AppEntry In src
            If app.FileName = "*.*" Then
                If Not IsNothing(app.ShortcutKeys) Then dst(0).ShortcutKeys = If(dst(0).ShortcutKeys, New ShortcutKey() {}).Concat(app.ShortcutKeys).ToArray()
                If Not IsNothing(app.ReplaceKeys) Then dst(0).ReplaceKeys = If(dst(0).ReplaceKeys, New ReplaceKeyEntry() {}).Concat(app.ReplaceKeys).ToArray()
            Else
                ReDim Preserve dst(dst.Length)
                CopyAppEntry(app, dst(dst.Length - 1))
            End If
        Next
    End Sub

    Private Sub CopyAppEntry(ByVal src As AppEntry, ByRef dst As AppEntry)
        dst = src
        dst.ShortcutKeys = Nothing
        If Not IsNothing(src.ShortcutKeys) Then
            ReDim dst.ShortcutKeys(src.ShortcutKeys.Length - 1)
            For i As Integer = 0 To src.ShortcutKeys.Length - 1
                CopyShortcutKey(src.ShortcutKeys(i), dst.ShortcutKeys(i))
            Next
        End If
        If Not IsNothing(src.ReplaceKeys) Then dst.ReplaceKeys = CType(src.ReplaceKeys.Clone, ReplaceKeyEntry())
    End Sub

    Private Sub CopyShortcutKey(ByVal src As ShortcutKey, ByRef dst As ShortcutKey)
        dst = src
        If Not IsNothing(src.Steps) Then dst.Steps = CType(src.Steps.Clone, KeyStroke())
    End Sub

    Private Sub CopyReplaceKeyEntry(ByVal src As ReplaceKeyEntry, ByRef dst As ReplaceKeyEntry)
        dst = src
    End Sub

    Private Sub CopyKeyStroke(ByVal src As KeyStroke, ByRef dst As KeyStroke)
        dst = src
    End Sub

#End Region

#Region "ツリーの構築"

    ''' <summary>
    ''' Rebuilds NavigationTree from Applications: one root, an application node per entry (Tag
    ''' = index), its "S" hotkey nodes before its "R" replace-key nodes, and the step nodes under
    ''' each hotkey. Node order is array order, which is the priority.
    ''' </summary>
    Private Sub RefreshStorage()
        NavigationTree.BeginUpdate()
        NavigationTree.Nodes.Clear()
        Dim root As TreeNode = NavigationTree.Nodes.Add("設定")
        For i As Integer = 0 To Applications.Length - 1
            Dim tn As TreeNode = root.Nodes.Add("""" & Applications(i).FileName & """ ： """ & Applications(i).AppName & """")
            tn.Tag = i
            tn.ForeColor = Color.OrangeRed
            If Not IsNothing(Applications(i).ShortcutKeys) Then AddShortcutKeyNodes(tn, Applications(i).ShortcutKeys)
            If Not IsNothing(Applications(i).ReplaceKeys) Then AddReplaceKeyNodes(tn, Applications(i).ReplaceKeys)
        Next
        root.Expand()
        NavigationTree.EndUpdate()
    End Sub

    Private Sub AddShortcutKeyNodes(ByVal node As TreeNode, ByVal keys() As ShortcutKey)
        For i As Integer = 0 To keys.Length - 1
            Dim tn As TreeNode = node.Nodes.Add(AppUtilities.ShortcutText(keys(i).Modifiers, keys(i).KeyCode))
            tn.Tag = "S" & i
            tn.ForeColor = Color.DeepPink
            If Not IsNothing(keys(i).Steps) Then AddKeyStrokeNodes(tn, keys(i).Steps)
        Next
    End Sub

    Private Sub AddReplaceKeyNodes(ByVal node As TreeNode, ByVal keys() As ReplaceKeyEntry)
        For i As Integer = 0 To keys.Length - 1
            Dim tn As TreeNode = node.Nodes.Add(AppUtilities.ReplaceText(keys(i).Modifiers, keys(i).SourceKey, keys(i).TargetKey))
            tn.Tag = "R" & i
            tn.ForeColor = Color.DarkViolet
        Next
    End Sub

    Private Sub AddKeyStrokeNodes(ByVal node As TreeNode, ByVal strokes() As KeyStroke)
        For i As Integer = 0 To strokes.Length - 1
            SetKeyStrokeNode(node.Nodes.Add(""), strokes(i), i)
        Next
    End Sub

    ''' <summary>
    ''' Sets the text, Tag (the step's index) and colour of a step node, with the texts that
    ''' AddMacroStep gives each kind.
    ''' </summary>
    Private Sub SetKeyStrokeNode(ByVal node As TreeNode, ByVal stroke As KeyStroke, ByVal index As Integer)
        Select Case stroke.Shortcut
            Case MacroKind.blc_keys
                node.Text = "マクロキー： " & AppUtilities.ModifierText(stroke.RepeatCount) & AppUtilities.KeyText(stroke.Key)
            Case MacroKind.blc_mmove
                node.Text = "マウス移動： X:" & stroke.Timestamp.ToString & " , Y:" & stroke.Flags.ToString
            Case MacroKind.blc_mbtn
                Select Case stroke.Context
                    Case ContextInfo.left
                        node.Text = "マウス左クリック： " & stroke.Sequence.ToString & "ms"
                    Case ContextInfo.scroll
                        node.Text = "マウス中央クリック： " & stroke.Sequence.ToString & "ms"
                    Case ContextInfo.right
                        node.Text = "マウス右クリック： " & stroke.Sequence.ToString & "ms"
                    Case ContextInfo.up
                        node.Text = "ホイールアップ： " & stroke.ScanCode.ToString & "回転"
                    Case ContextInfo.down
                        node.Text = "ホイールダウン： " & stroke.ScanCode.ToString & "回転"
                End Select
            Case MacroKind.blc_wait
                node.Text = "ウェイト： " & stroke.Sequence.ToString & "ms"
        End Select
        node.Tag = index
        node.ForeColor = Color.Blue
    End Sub

#End Region

    ''' <summary>
    ''' Clears the key-macro inputs before a mode button enables its own.
    ''' </summary>
    Private Sub ResetMacroInputs()
        ComboBox02.SelectedIndex = 0
        ComboBox03.SelectedIndex = 0
        CheckBox06.Checked = False
        CheckBox07.Checked = False
        CheckBox08.Checked = False
        CheckBox09.Checked = False
        NumericUpDown01.Value = NumericUpDown01.Minimum
        NumericUpDown02.Value = NumericUpDown02.Minimum
        NumericUpDown03.Value = NumericUpDown03.Minimum
        NumberBox.Value = NumberBox.Minimum
    End Sub

    Private Sub ShowError()
        DialogHelper.ShowMessage(Me, "処理中にエラーが発生しました。", AppUtilities.AppInfo.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub

End Class
