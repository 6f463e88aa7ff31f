Partial Public Class MainForm
    Inherits Form

    '------------------------------------------------------------------------------
#Region "定義"
#End Region

    '------------------------------------------------------------------------------
#Region "設定（キー）の削除"
    ''' <summary>
    '''  設定（キー）の削除
    ''' </summary>
    Private Sub RemoveProfile()
        Try
            Dim Select_Node As TreeNode = ResolveTreeNode(NavigationTree.SelectedNode)
            If IsNothing(Select_Node) Then Exit Sub
            If Not Select_Node.Level = 1 Then Exit Sub
            If Select_Node.Index = 0 Then
                DialogHelper.ShowMessage(Me, "グローバル設定は変更できません！" _
                                        , AppUtilities.AppInfo.ProductName _
                                        , MessageBoxButtons.OK _
                                        , MessageBoxIcon.Information)
                Exit Sub
            End If

            Dim tmpNode As TreeNode = Select_Node
            Dim ptmpNode As TreeNode = tmpNode.Parent
            '選択ノードのアイデント
            Dim Index As Integer = CInt(tmpNode.Tag)

            ' This starts with one slot and grows with ReDim Preserve for each kept entry. The
            ' AddCount check below keeps that lone slot from being stored when nothing is kept.
            Dim NewConfig(0) As AppEntry

            NavigationTree.BeginUpdate()

            '更新後のキーの個数
            Dim AddCount As Integer = 0
            Dim i As Integer
            For i = 0 To Applications.Count - 1
                If i = Index Then
                    ' The removed node's followers shift up by one, so for the rest of the loop
                    ' AddCount is their current position. Their text and Tag are then renumbered
                    ' to match the new array.
                    ptmpNode.Nodes.Item(i).Remove()
                Else
                    'キーの拡張
                    ReDim Preserve NewConfig(AddCount)

                    '設定キーのコピー
                    CopyAppEntry(Applications(i), NewConfig(AddCount))

                    ptmpNode.Nodes.Item(AddCount).Text = """" & NewConfig(AddCount).FileName & """ ： """ & NewConfig(AddCount).AppName & """"
                    ptmpNode.Nodes.Item(AddCount).Tag = AddCount

                    AddCount = AddCount + 1
                End If
            Next

            Applications = Nothing

            '更新後のキーが１つ以上ある場合
            If Not AddCount = 0 Then
                ' If nothing is kept, Applications stays Nothing.
                If Not IsNothing(NewConfig) Then
                    Applications = CType(NewConfig.Clone, AppEntry())
                End If
            End If

            NavigationTree.EndUpdate()
            _hasUnsavedChanges = True
        Catch ex As Exception
            ShowError()
        End Try
    End Sub
#End Region

    '------------------------------------------------------------------------------
#Region "設定（アクション）の削除"
    ''' <summary>
    '''  設定（アクション）の削除
    ''' </summary>
    Private Sub RemoveEntry()
        Try
            Dim Select_Node As TreeNode = ResolveTreeNode(NavigationTree.SelectedNode)
            If IsNothing(Select_Node) Then Exit Sub
            If Not Select_Node.Level = 2 Then Exit Sub

            Dim tmpNode As TreeNode = Select_Node
            Dim ptmpNode As TreeNode = tmpNode.Parent
            Dim pIndex As Integer = CInt(tmpNode.Parent.Tag)
            Dim Index As Integer = tmpNode.Index

            If IsNothing(Applications(pIndex).ShortcutKeys) And IsNothing(Applications(pIndex).ReplaceKeys) Then Exit Sub

            Dim NewAction(0) As ShortcutKey
            Dim NewReplace(0) As ReplaceKeyEntry

            Dim k_kcnt As Integer = 0
            Dim c_kcnt As Integer = 0
            Dim A_Count As Integer = 0
            Dim E_Count As Integer = 0
            Dim MaxKey As Integer = 0
            Dim e As Integer = 0

            NavigationTree.BeginUpdate()

            '登録総設定数を取得
            If Not IsNothing(Applications(pIndex).ShortcutKeys) Then
                MaxKey = MaxKey + Applications(pIndex).ShortcutKeys.Count
            End If

            If Not IsNothing(Applications(pIndex).ReplaceKeys) Then
                MaxKey = MaxKey + Applications(pIndex).ReplaceKeys.Count
            End If

            For i As Integer = 0 To MaxKey - 1
                ' Each entry node's Tag is a kind letter plus an index into that kind's array:
                ' "S2" is Action(2) and "R0" is ReplaceKeys(0). Nodes whose Tag is empty are
                ' skipped.
                If Len(ptmpNode.Nodes.Item(e).Tag.ToString) > 0 Then
                    Select Case Microsoft.VisualBasic.Left(ptmpNode.Nodes.Item(e).Tag.ToString, 1)
                        Case "S"
                            ' No node has been removed before the chosen one, so at this point e
                            ' equals i. After the removal e stays put, because the next node
                            ' slides into that position.
                            If i = Index Then
                                ptmpNode.Nodes.Item(i).Remove()
                            Else
                                'アクション系の設定を拡張
                                ReDim Preserve NewAction(k_kcnt)

                                'アクション系の設定をコピー
                                CopyShortcutKey(Applications(pIndex).ShortcutKeys(A_Count), _
                                                   NewAction(k_kcnt))

                                '登録テキスト
                                ptmpNode.Nodes.Item(e).Text = AppUtilities.ShortcutText(NewAction(k_kcnt).Modifiers, _
                                                                                    NewAction(k_kcnt).KeyCode)

                                ' The Tag is rewritten to the entry's new index so later lookups
                                ' by Tag still land on the right array element. For example, "S3"
                                ' becomes "S2" once an earlier shortcut is gone.
                                ptmpNode.Nodes.Item(e).Tag = "S" & k_kcnt

                                k_kcnt = k_kcnt + 1
                                e = e + 1
                            End If
                            ' A_Count and E_Count advance for kept and removed entries alike, so
                            ' they walk the source arrays in step with the nodes. This holds only
                            ' while the "S" nodes appear in the same order as Action and the "R"
                            ' nodes in the same order as ReplaceKeys.
                            A_Count = A_Count + 1
                        Case "R"
                            If i = Index Then
                                ptmpNode.Nodes.Item(i).Remove()
                            Else
                                'コンボ候補選択の設定を拡張
                                ReDim Preserve NewReplace(c_kcnt)

                                'コンボ候補選択の設定をコピー
                                CopyReplaceKeyEntry(Applications(pIndex).ReplaceKeys(E_Count), _
                                                    NewReplace(c_kcnt))

                                '登録テキスト
                                ptmpNode.Nodes.Item(e).Text = AppUtilities.ReplaceText(NewReplace(c_kcnt).Modifiers, _
                                                                                        NewReplace(c_kcnt).SourceKey, _
                                                                                        NewReplace(c_kcnt).TargetKey)

                                ptmpNode.Nodes.Item(e).Tag = "R" & c_kcnt

                                c_kcnt = c_kcnt + 1
                                e = e + 1
                            End If
                            E_Count = E_Count + 1
                    End Select
                End If
            Next

            'アクションとコンボ候補選択を更新
            Applications(pIndex).ShortcutKeys = Nothing
            Applications(pIndex).ReplaceKeys = Nothing

            ' NewAction starts with one empty slot, so it is never Nothing. The count check is
            ' what keeps a lone placeholder from being stored when no shortcut is left, and Action
            ' stays Nothing instead.
            If Not k_kcnt = 0 Then
                If Not IsNothing(NewAction) Then
                    Applications(pIndex).ShortcutKeys = CType(NewAction.Clone, ShortcutKey())
                End If
            End If

            If Not c_kcnt = 0 Then
                If Not IsNothing(NewReplace) Then
                    Applications(pIndex).ReplaceKeys = CType(NewReplace.Clone, ReplaceKeyEntry())
                End If
            End If

            NavigationTree.EndUpdate()
            _hasUnsavedChanges = True

        Catch ex As Exception
            ShowError()
        End Try
    End Sub
#End Region

    '------------------------------------------------------------------------------
#Region "設定（コンボ候補選択）の削除"
    ''' <summary>
    '''  設定（コンボ候補選択）の削除
    ''' </summary>
    Private Sub RemoveSubEntry()
        Try
            Dim Select_Node As TreeNode = ResolveTreeNode(NavigationTree.SelectedNode)
            If IsNothing(Select_Node) Then Exit Sub
            If Not Select_Node.Level = 3 Then Exit Sub

            Dim tmpNode As TreeNode = Select_Node
            Dim ptmpNode As TreeNode = tmpNode.Parent
            Dim pIndex As Integer = CInt(ptmpNode.Parent.Tag)
            ' The parent's Tag is a kind letter followed by the action index; dropping the first
            ' character turns "S3" into 3.
            Dim i As Integer = CInt(Microsoft.VisualBasic.Right(ptmpNode.Tag.ToString, Len(tmpNode.Parent.Tag.ToString) - 1))

            ' A stroke node's Tag is read as its index in Strokes.
            Dim Index As Integer = CInt(tmpNode.Tag)

            Dim NewStrokes(0) As KeyStroke

            NavigationTree.BeginUpdate()

            Dim cnt As Integer = 0
            Dim j As Integer
            ' Kept strokes are renumbered from 0, and their nodes are refreshed in place to match.
            For j = 0 To Applications(pIndex).ShortcutKeys(i).Steps.Count - 1
                If j = Index Then
                    ptmpNode.Nodes.Item(j).Remove()
                Else
                    '登録を拡張
                    ReDim Preserve NewStrokes(cnt)

                    '登録をコピー
                    CopyKeyStroke(Applications(pIndex).ShortcutKeys(i).Steps(j), NewStrokes(cnt))

                    'ノードオブジェクトを作成（更新）
                    SetKeyStrokeNode(ptmpNode.Nodes.Item(cnt), NewStrokes(cnt), cnt)

                    cnt = cnt + 1
                End If
            Next

            Applications(pIndex).ShortcutKeys(i).Steps = Nothing
            If Not cnt = 0 Then
                Applications(pIndex).ShortcutKeys(i).Steps = CType(NewStrokes.Clone, KeyStroke())
            End If

            NavigationTree.EndUpdate()
            _hasUnsavedChanges = True

        Catch ex As Exception
            ShowError()
        End Try
    End Sub
#End Region

    '------------------------------------------------------------------------------
#Region "キーイベント>キー設定（コピー）"
    ''' <summary>
    ''' キーイベント>キー設定（コピー）
    ''' </summary>
    Private Sub OnCopyClicked(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyButton.Click
        Try
            Dim Select_Node As TreeNode = ResolveTreeNode(NavigationTree.SelectedNode)

            If IsNothing(Select_Node) Then Exit Sub
            ' Each tree depth leads to a copy routine: 1 copies a profile, 2 an entry, 3 a stroke.
            ' The root level has nothing to copy.
            Select Case Select_Node.Level

                Case 0
                    Exit Sub
                Case 1
                    CopyProfile()
                Case 2
                    DuplicateEntry()
                Case 3
                    DuplicateSubEntry()
            End Select

        Catch ex As Exception
            ShowError()
        End Try
    End Sub
#End Region

    '------------------------------------------------------------------------------
#Region "設定（キー）をコピー"
    ''' <summary>
    ''' 設定（キー）をコピー
    ''' </summary>
    Private Sub CopyProfile()
        Try
            Dim Select_Node As TreeNode = ResolveTreeNode(NavigationTree.SelectedNode)

            If IsNothing(Select_Node) Then Exit Sub
            If Not (Select_Node.Level = 1) Then Exit Sub
            If Select_Node.Index = 0 Then
                DialogHelper.ShowMessage(Me, "グローバル設定はコピーできません！" & vbCrLf & "ファイルの出力と統合をご利用ください。" _
                                        , AppUtilities.AppInfo.ProductName _
                                        , MessageBoxButtons.OK _
                                        , MessageBoxIcon.Information)
                Exit Sub
            End If

            Dim tmpNode As TreeNode = Select_Node
            Dim ptmpNode As TreeNode = tmpNode.Parent

            '選択ノードのアイデント
            Dim Index As Integer = CInt(tmpNode.Tag)
            '最大数を取得
            Dim MaxCnt As Integer = Applications.Count
            If IsNothing(Applications(Index)) Then Exit Sub

            'コピー
            NavigationTree.BeginUpdate()

            'キーの拡張
            ReDim Preserve Applications(MaxCnt)
            ' The copy goes into a new last slot, so its node, appended at the end, gets Tag
            ' MaxCnt and stays in line with the array.
            CopyAppEntry(Applications(Index), Applications(MaxCnt))

            Dim NewNode As TreeNode
            ' A node is added only when the copy has a KeyCombo or a KeyName.
            If Not Applications(MaxCnt).FileName = "" OrElse Not Applications(MaxCnt).AppName = "" Then
                NewNode = ptmpNode.Nodes.Add("""" & Applications(MaxCnt).FileName & """ ： """ & Applications(MaxCnt).AppName & """")
                NewNode.Tag = MaxCnt
                ' The node colour also sets the selection background when the tree is drawn, so
                ' new items stand out.
                NewNode.ForeColor = Color.OrangeRed

                'アクションノードを追加（更新）
                If Not IsNothing(Applications(MaxCnt).ShortcutKeys) Then
                    AddShortcutKeyNodes(NewNode, Applications(MaxCnt).ShortcutKeys)
                End If

                'コンボ候補ノードを追加（更新）
                If Not IsNothing(Applications(MaxCnt).ReplaceKeys) Then
                    AddReplaceKeyNodes(NewNode, Applications(MaxCnt).ReplaceKeys)
                End If

                NavigationTree.SelectedNode = NewNode
            End If

            NavigationTree.EndUpdate()
            _hasUnsavedChanges = True

        Catch ex As Exception
            ShowError()
        End Try
    End Sub
#End Region

    '------------------------------------------------------------------------------
#Region "設定（アクション）をコピー"
    ''' <summary>
    ''' 設定（アクション）をコピー
    ''' </summary>
    Private Sub DuplicateEntry()
        Try
            Dim Select_Node As TreeNode = ResolveTreeNode(NavigationTree.SelectedNode)

            If IsNothing(Select_Node) Then Exit Sub
            If Not Select_Node.Level = 2 Then Exit Sub

            Dim tmpNode As TreeNode = Select_Node
            Dim ptmpNode As TreeNode = tmpNode.Parent

            'キーフレームインデックスを取得
            Dim pIndex As Integer = CInt(tmpNode.Parent.Tag)
            'アクションインデックスを取得
            Dim Index As Integer = tmpNode.Index

            If IsNothing(Applications(pIndex).ShortcutKeys) And IsNothing(Applications(pIndex).ReplaceKeys) Then Exit Sub

            ' The Tag must hold at least the kind letter and one index digit.
            If Not Len(ptmpNode.Nodes.Item(Index).Tag.ToString) > 1 Then Exit Sub

            NavigationTree.BeginUpdate()

            Dim aCombo_Action As Integer = CInt(Microsoft.VisualBasic.Right(ptmpNode.Nodes.Item(Index).Tag.ToString, Len(ptmpNode.Nodes.Item(Index).Tag.ToString) - 1))
            Select Case Microsoft.VisualBasic.Left(ptmpNode.Nodes.Item(Index).Tag.ToString, 1)
                Case "S"
                    If IsNothing(Applications(pIndex).ShortcutKeys(aCombo_Action)) Then Exit Sub

                    'コピー先設定の個数を取得してコピー
                    Dim eNode As Integer = Applications(pIndex).ShortcutKeys.Count
                    ' Appending one slot keeps every existing index and tag valid. Inserting the
                    ' node at position eNode, the old shortcut count, puts it after the last "S"
                    ' node and ahead of the "R" nodes, which follow all shortcuts.
                    ReDim Preserve Applications(pIndex).ShortcutKeys(eNode)
                    ' A node is created only if the copy has a key above zero. Otherwise the
                    ' array still grows, but nothing is shown for the new entry.
                    CopyShortcutKey(Applications(pIndex).ShortcutKeys(aCombo_Action), _
                                       Applications(pIndex).ShortcutKeys(eNode))

                    'アクションにキーが登録されているか簡易チェック
                    If CInt(Applications(pIndex).ShortcutKeys(eNode).KeyCode) > 0 Then
                        'ノードオブジェクトを作成
                        Dim NewNode As TreeNode = _
                            ptmpNode.Nodes.Insert(eNode, AppUtilities.ShortcutText(Applications(pIndex).ShortcutKeys(eNode).Modifiers, _
                                                                                Applications(pIndex).ShortcutKeys(eNode).KeyCode))
                        '新しいオブジェクトにタグと色を設定
                        NewNode.Tag = "S" & eNode
                        NewNode.ForeColor = Color.DeepPink
                        NavigationTree.SelectedNode = NewNode

                        _hasUnsavedChanges = True

                        'アクションノードを追加（更新）
                        If Not IsNothing(Applications(pIndex).ShortcutKeys(eNode).Steps) Then
                            AddKeyStrokeNodes(NewNode, Applications(pIndex).ShortcutKeys(eNode).Steps)
                        End If
                    End If

                Case "R"
                    If IsNothing(Applications(pIndex).ReplaceKeys(aCombo_Action)) Then Exit Sub

                    'コピー先設定の個数を取得してコピー
                    Dim eActionIndex As Integer = Applications(pIndex).ReplaceKeys.Count
                    ' The replacement copy goes to the end of ReplaceKeys, and its node is added
                    ' last in the list. Both copies need a SourceKey and a TargetKey above zero
                    ' before a node is shown.
                    ReDim Preserve Applications(pIndex).ReplaceKeys(eActionIndex)
                    CopyReplaceKeyEntry(Applications(pIndex).ReplaceKeys(aCombo_Action), _
                                        Applications(pIndex).ReplaceKeys(eActionIndex))

                    'キーが登録されているか簡易チェック
                    If CInt(Applications(pIndex).ReplaceKeys(eActionIndex).SourceKey) > 0 _
                     And CInt(Applications(pIndex).ReplaceKeys(eActionIndex).TargetKey) > 0 Then

                        'ノードオブジェクトを作成
                        Dim NewNode As TreeNode = _
                            ptmpNode.Nodes.Add(AppUtilities.ReplaceText(Applications(pIndex).ReplaceKeys(eActionIndex).Modifiers, _
                                                                          Applications(pIndex).ReplaceKeys(eActionIndex).SourceKey, _
                                                                          Applications(pIndex).ReplaceKeys(eActionIndex).TargetKey))
                        '新しいオブジェクトにタグと色を設定
                        NewNode.Tag = "R" & eActionIndex
                        NewNode.ForeColor = Color.DarkViolet
                        NavigationTree.SelectedNode = NewNode
                        _hasUnsavedChanges = True
                    End If
            End Select

            NavigationTree.EndUpdate()
        Catch ex As Exception
            ShowError()
        End Try
    End Sub
#End Region

    '------------------------------------------------------------------------------
#Region "設定（コンボ候補選択）をコピー"
    ''' <summary>
    ''' 設定（コンボ候補選択）をコピー
    ''' </summary>
    Private Sub DuplicateSubEntry()
        Try
            Dim Select_Node As TreeNode = ResolveTreeNode(NavigationTree.SelectedNode)
            If IsNothing(Select_Node) Then Exit Sub
            If Not Select_Node.Level = 3 Then Exit Sub

            Dim tmpNode As TreeNode = Select_Node
            Dim ptmpNode As TreeNode = tmpNode.Parent
            'キーフレームインデックスを取得
            Dim pIndex As Integer = CInt(tmpNode.Parent.Parent.Tag)

            'アクションインデックス
            Dim i As Integer = CInt(Microsoft.VisualBasic.Right(tmpNode.Parent.Tag.ToString, _
                                                                Len(tmpNode.Parent.Tag.ToString) - 1))
            ' The copy is added after the last stroke, so the index MaxAllAction is passed for the
            ' new node.
            Dim cIndex As Integer = CInt(tmpNode.Tag)

            '登録数を取得
            Dim MaxAllAction As Integer = Applications(pIndex).ShortcutKeys(i).Steps.Count

            'コピー
            NavigationTree.BeginUpdate()

            '登録の拡張
            ReDim Preserve Applications(pIndex).ShortcutKeys(i).Steps(MaxAllAction)

            '登録をコピー
            CopyKeyStroke(Applications(pIndex).ShortcutKeys(i).Steps(cIndex), _
                          Applications(pIndex).ShortcutKeys(i).Steps(MaxAllAction))

            ' A node is shown only for a stroke whose Shortcut is not zero.
            If Not Applications(pIndex).ShortcutKeys(i).Steps(MaxAllAction).Shortcut = 0 Then
                Dim NewNode As TreeNode = ptmpNode.Nodes.Add("")

                'ノードオブジェクトを作成（更新）
                SetKeyStrokeNode(NewNode, _
                                     Applications(pIndex).ShortcutKeys(i).Steps(MaxAllAction), _
                                     MaxAllAction)

                NavigationTree.SelectedNode = NewNode
            End If

            NavigationTree.EndUpdate()
            _hasUnsavedChanges = True
        Catch ex As Exception
            ShowError()
        End Try
    End Sub
#End Region

    '------------------------------------------------------------------------------
#Region "ノードを描画"
    Private Sub DrawTreeNode(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawTreeNodeEventArgs) Handles NavigationTree.DrawNode
        Try
            'ノードを描く領域の大きさを取得
            Dim nodeBounds As Rectangle = e.Node.Bounds

            ' An empty node area falls back to the system drawing.
            Dim tSize As Size = nodeBounds.Size
            'ノードに文字列が存在しない場合
            If tSize.IsEmpty Then
                e.DrawDefault = True
                Exit Sub
            End If

            'テキストの座標を設定
            Dim textBounds As Rectangle = e.Node.Bounds
            ' The text rectangle is shifted and widened by 10 pixels so DrawString does not clip
            ' or wrap the end of the label.
            textBounds.X -= 1
            textBounds.Y += 1
            textBounds.Width += 10

            'アクティブの場合
            If AppUtilities.HasFlag(e.State, TreeNodeStates.Selected) Then
                '背景と文字の色を設定
                Dim textBrush As Brush = Brushes.White
                ' A selected row is filled with the node's own ForeColor and drawn with white
                ' text, so each kind of node has its own highlight colour.
                Dim ActbackBrush As Brush = New SolidBrush(e.Node.ForeColor)

                '選択行の背景を描画
                e.Graphics.FillRectangle(ActbackBrush, e.Node.Bounds)
                '選択行のテキストを描く
                Dim font As Font = e.Node.TreeView.Font
                e.Graphics.DrawString(e.Node.Text, font, textBrush, textBounds)
                ActbackBrush.Dispose()

                'アクティブではない場合
            ElseIf AppUtilities.HasFlag(e.State, 16) Then

                Dim ActTextBrush As Brush = New SolidBrush(e.Node.ForeColor)
                Dim backBrush As Brush = Brushes.White

                '選択行の背景を描画
                e.Graphics.FillRectangle(backBrush, e.Node.Bounds)
                '選択行のテキストを描く
                Dim font As Font = e.Node.TreeView.Font
                e.Graphics.DrawString(e.Node.Text, font, ActTextBrush, textBounds)
                ActTextBrush.Dispose()

            ElseIf AppUtilities.HasFlag(e.State, 256) Then
                e.DrawDefault = True
                Exit Sub
            Else
                '通常時の色を設定
                Dim textBrush As Brush = New SolidBrush(e.Node.ForeColor)
                Dim backBrush As Brush = New SolidBrush(e.Node.BackColor)

                '通常時の背景を描画
                e.Graphics.FillRectangle(backBrush, e.Node.Bounds)
                '通常時のテキストを描く
                Dim font As Font = e.Node.TreeView.Font
                e.Graphics.DrawString(e.Node.Text, font, textBrush, textBounds)
                textBrush.Dispose()
                backBrush.Dispose()
            End If

            'フォーカスがある場合、フォーカス枠を描く
            If (e.State And TreeNodeStates.Focused) <> 0 Then
                '点線の境界線を作成
                Using focusPen As Pen = New Pen(Color.Black)
                    focusPen.DashStyle = Drawing2D.DashStyle.Dot
                    'フォーカスの枠を描く
                    Dim focusBounds As Rectangle = e.Node.Bounds
                    ' DrawRectangle draws one pixel past its width and height. Shrinking by 1
                    ' keeps the dotted frame inside the node area.
                    focusBounds.Size = New Size(focusBounds.Width - 1, _
                                                focusBounds.Height - 1)
                    e.Graphics.DrawRectangle(focusPen, focusBounds)
                End Using
            End If

        Catch ex As Exception
            ' If drawing fails, the row is left to the default drawing rather than blank.
            e.DrawDefault = True
        End Try
    End Sub
#End Region

    '------------------------------------------------------------------------------
#Region "ツリービュー>アイテムを右クリックで選択"
    Private Sub OnTreeNodeMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles NavigationTree.NodeMouseClick
        Try
            ' A right click also selects the node, so commands that read SelectedNode act on the
            ' node that was clicked.
            If e.Button = Windows.Forms.MouseButtons.Right Then
                NavigationTree.SelectedNode = e.Node
            End If
        Catch ex As Exception
        End Try
    End Sub
#End Region

    '------------------------------------------------------------------------------
#Region "キー設定カスタム"
    ''' <summary>
    ''' キー設定>キー入力方式（修飾キー）のコンボ選択
    ''' </summary>
    ''' <param name="sender">選択されたコンボボックス</param>
    ''' <param name="e">選択</param>
    Private Sub OnPhysicalKeyChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox04.SelectedIndexChanged
        ' When the chosen key is itself a modifier, the other modifier boxes are disabled and
        ' cleared, and CheckBox20 is forced on.
        Select Case CType(sender, ComboBox).SelectedItem.ToString
            Case "LCtrl", "LMenu", "LShift", "LWin", "RCtrl", "RMenu", "RShift", "RWin"
                CheckBox16.Enabled = False
                CheckBox15.Enabled = False
                CheckBox14.Enabled = False
                CheckBox13.Enabled = False
                CheckBox20.Enabled = False

                CheckBox16.Checked = False
                CheckBox15.Checked = False
                CheckBox14.Checked = False
                CheckBox13.Checked = False
                CheckBox20.Checked = True
            Case Else
                CheckBox16.Enabled = True
                CheckBox15.Enabled = True
                CheckBox14.Enabled = True
                CheckBox13.Enabled = True
                CheckBox20.Enabled = True

                ' CheckBox20 is cleared only when leaving a modifier key, since that is when it
                ' was forced on. In every other case the user's own choice stays.
                Select Case _previousPhysicalKey
                    Case "LCtrl", "LMenu", "LShift", "LWin", "RCtrl", "RMenu", "RShift", "RWin"
                        CheckBox20.Checked = False
                End Select
        End Select

        ' The current choice is remembered so the next change can tell whether it leaves a
        ' modifier key.
        _previousPhysicalKey = CType(sender, ComboBox).SelectedItem.ToString
    End Sub

    ''' <summary>
    ''' コンボ選択（キー入力方式）
    ''' </summary>
    ''' <param name="sender">選択されたコンボボックス</param>
    ''' <param name="e">選択</param>
    Private Sub OnHotkeyKeyChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox01.SelectedIndexChanged
        Select Case CType(sender, ComboBox).SelectedItem.ToString

            Case "LCtrl", "LMenu", "LShift", "LWin", "RCtrl", "RMenu", "RShift", "RWin"
                CheckBox04.Enabled = False
                CheckBox03.Enabled = False
                CheckBox02.Enabled = False
                CheckBox11.Enabled = False
                SnapEnabledBox.Enabled = False

                CheckBox04.Checked = False
                CheckBox03.Checked = False
                CheckBox02.Checked = False
                CheckBox11.Checked = False
                SnapEnabledBox.Checked = True
            Case Else
                CheckBox04.Enabled = True
                CheckBox03.Enabled = True
                CheckBox02.Enabled = True
                CheckBox11.Enabled = True
                SnapEnabledBox.Enabled = True

                ' _previousHotkeyKey holds this combo's previous choice and plays the same part as
                ' _previousPhysicalKey does above.
                Select Case _previousHotkeyKey
                    Case "LCtrl", "LMenu", "LShift", "LWin", "RCtrl", "RMenu", "RShift", "RWin"
                        SnapEnabledBox.Checked = False
                End Select
        End Select

        _previousHotkeyKey = CType(sender, ComboBox).SelectedItem.ToString
    End Sub
#End Region

#Region "登録ファイルを検索"
    ''' <summary>
    ''' 登録ファイルを検索
    ''' </summary>
    Private Sub BrowseExecutable(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AppFileButton.Click
        Dim ret As DialogResult
        Dim s As New OpenFileDialog()

        s.Filter = "アプリケーション(*.exe)|*.exe"
        s.InitialDirectory = FileIO.SpecialDirectories.ProgramFiles

        '存在しないファイルの名前が指定されたとき警告を表示する
        '既定値はTrue
        s.CheckPathExists = True
        s.CheckFileExists = True
        ret = s.ShowDialog()

        If ret = DialogResult.OK Then
            ' SafeFileName holds only the file name, so picking a file under Program Files stores
            ' "tool.exe" without its folder.
            TextBox01.Text = s.SafeFileName
        End If
    End Sub
#End Region

    '------------------------------------------------------------------------------
#Region "キーイベント>キー設定（移動（上へ））"
    ''' <summary>
    ''' キーイベント>キー設定（移動（上へ））
    ''' </summary>
    Private Sub MoveNodeUp(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UpButton.Click
        Try
            Dim Select_Node As TreeNode = ResolveTreeNode(NavigationTree.SelectedNode)

            If IsNothing(Select_Node) Then Exit Sub
            If Select_Node.Level = 0 Then Exit Sub
            ' The first node on any level has nothing above it.
            If Select_Node.Index = 0 Then Exit Sub

            Select Case Select_Node.Level
                ' Position 1 cannot move up, since that would swap it with the global profile at
                ' position 0.
                Case 1
                    'グローバル設定の下は移動しない
                    If Select_Node.Index = 1 Then Exit Sub

                    '上へ移動
                    SwapGroupNodes(Select_Node, Select_Node.Index - 1, Select_Node.Index)
                    NavigationTree.SelectedNode = Select_Node.Parent.Nodes.Item(Select_Node.Index - 1)
                    _hasUnsavedChanges = True
                Case 2
                    '同じ種類の設定どうしのみ移動
                    Dim UpFlg As String = Microsoft.VisualBasic.Left(Select_Node.Parent.Nodes.Item(Select_Node.Index - 1).Tag.ToString, 1)
                    Dim SelFlg As String = Microsoft.VisualBasic.Left(Select_Node.Parent.Nodes.Item(Select_Node.Index).Tag.ToString, 1)
                    ' Only entries of the same kind ("S" with "S", "R" with "R") are swapped. This
                    ' keeps all shortcuts ahead of all replacements, the order that the removal
                    ' and copy routines rely on.
                    If Not UpFlg = SelFlg Then Exit Sub

                    '上へ移動
                    SwapEntryNodes(Select_Node, Select_Node.Index - 1, Select_Node.Index)
                    NavigationTree.SelectedNode = Select_Node.Parent.Nodes.Item(Select_Node.Index - 1)
                    _hasUnsavedChanges = True
                Case 3
                    '上へ移動
                    SwapItemNodes(Select_Node, Select_Node.Index - 1, Select_Node.Index)
                    NavigationTree.SelectedNode = Select_Node.Parent.Nodes.Item(Select_Node.Index - 1)
                    _hasUnsavedChanges = True
            End Select

        Catch ex As Exception
            ShowError()
        End Try
    End Sub
#End Region


End Class
