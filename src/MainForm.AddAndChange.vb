Partial Public Class MainForm
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Adds a shortcut key entry to the application owning the selected node, builds its node from
    ''' the shortcut inputs and selects it.
    ''' </summary>
    Private Sub AddHotkey(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button07.Click
        Try
            Dim sgt As TreeNode
            sgt = ResolveTreeNode(Me.NavigationTree.SelectedNode)
            If IsNothing(sgt) Then Exit Sub


            If Me.ComboBox01.SelectedIndex = 0 Then
                Exit Sub
            End If

            Dim pp1 As TreeNode = Nothing

            ' A shortcut can be added from the application node or from any node below it. The
            ' level walks up to the level 1 node, and the root is refused because it has no
            ' Applications index.
            Select Case sgt.Level
                Case 0
                    Exit Sub
                Case 1
                    pp1 = sgt
                Case 2
                    pp1 = sgt.Parent
                Case 3
                    pp1 = sgt.Parent.Parent
                Case Else
                    Exit Sub
            End Select

            Dim index1, index2 As Integer
            ' A level 1 tag holds that application's index into Applications.
            index1 = pp1.Tag
            index2 = 0

            ' A Nothing array counts as empty. index2 then stays 0, and the ReDim below creates a
            ' one-element array.
            If Not IsNothing(Applications(index1).ShortcutKeys) Then index2 = Applications(index1).ShortcutKeys.Count

            ' ReDim Preserve with upper bound index2 grows the array by exactly one element and
            ' keeps the existing ones. Three shortcuts give index2 = 3 and a new length of 4.
            ReDim Preserve Applications(index1).ShortcutKeys(index2)
            ' Combo items line up with KeyTable.Codes by position. Item 0 is the empty choice and
            ' was rejected above.
            Applications(index1).ShortcutKeys(index2).KeyCode = AppUtilities.KeyTable.Codes.ElementAt(Me.ComboBox01.SelectedIndex)
            Applications(index1).ShortcutKeys(index2).Repeat = Me.CheckBox10.Checked
            ' Modifier checkboxes add fixed bit weights: CheckBox03 = 1, CheckBox04 = 2,
            ' CheckBox02 = 4, CheckBox11 = 8, SnapEnabledBox = 16. CheckBox04 with SnapEnabledBox
            ' gives 18. UpdateHotkey uses the same weights, so both must change together.
            Applications(index1).ShortcutKeys(index2).Modifiers = 0
            If Me.CheckBox04.Checked Then Applications(index1).ShortcutKeys(index2).Modifiers += 2
            If Me.CheckBox03.Checked Then Applications(index1).ShortcutKeys(index2).Modifiers += 1
            If Me.CheckBox02.Checked Then Applications(index1).ShortcutKeys(index2).Modifiers += 4
            If Me.CheckBox11.Checked Then Applications(index1).ShortcutKeys(index2).Modifiers += 8
            If Me.SnapEnabledBox.Checked Then Applications(index1).ShortcutKeys(index2).Modifiers += 16

            Applications(index1).ShortcutKeys(index2).CapsLock = Me.CheckBox05.Checked
            Applications(index1).ShortcutKeys(index2).NumLock = Me.CheckBox12.Checked

            Dim tn As TreeNode
            ' The shortcut node is inserted at position index2, which equals the number of
            ' shortcuts already stored. Shortcut nodes therefore stay ahead of the replacement
            ' nodes appended after them, and this relies on the first index2 children already
            ' being the shortcuts in array order.
            tn = pp1.Nodes.Insert(index2, AppUtilities.ShortcutText(Applications(index1).ShortcutKeys(index2).Modifiers, Applications(index1).ShortcutKeys(index2).KeyCode))
            tn.Tag = "S" & index2
            tn.ForeColor = Color.DeepPink

            Me.NavigationTree.SelectedNode = tn
            ' The unsaved flag is set last, so a failure in any earlier step leaves it unchanged.
            _hasUnsavedChanges = True

        Catch ex As Exception
            ' Any exception, including a malformed tag or an index past the end of a table, ends
            ' in ShowError and is not rethrown.
            ShowError()
        End Try

    End Sub

    ''' <summary>
    ''' Adds a key replacement entry to the application owning the selected node and selects the new
    ''' node.
    ''' </summary>
    Private Sub AddReplaceKey(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button12.Click
        Try
            Dim sgt As TreeNode
            sgt = ResolveTreeNode(Me.NavigationTree.SelectedNode)
            If IsNothing(sgt) Then Exit Sub


            ' Both the source key and the target key must be chosen; item 0 in either combo stops
            ' the add.
            If Not (Me.ComboBox04.SelectedIndex <> 0 And Me.ComboBox05.SelectedIndex <> 0) Then
                Exit Sub
            End If

            Dim pp1 As TreeNode = Nothing

            Select Case sgt.Level
                Case 0
                    Exit Sub
                Case 1
                    pp1 = sgt
                Case 2
                    pp1 = sgt.Parent
                Case 3
                    pp1 = sgt.Parent.Parent
                Case Else
                    Exit Sub
            End Select

            Dim index1, index2 As Integer
            index1 = pp1.Tag
            index2 = 0

            If Not IsNothing(Applications(index1).ReplaceKeys) Then index2 = Applications(index1).ReplaceKeys.Count

            ReDim Preserve Applications(index1).ReplaceKeys(index2)
            Applications(index1).ReplaceKeys(index2).SourceKey = AppUtilities.KeyTable.Codes.ElementAt(Me.ComboBox04.SelectedIndex)
            Applications(index1).ReplaceKeys(index2).TargetKey = AppUtilities.KeyTable.Codes.ElementAt(Me.ComboBox05.SelectedIndex)
            Applications(index1).ReplaceKeys(index2).Repeat = Me.CheckBox19.Checked
            ' These are the same weights as for shortcuts, read from CheckBox15 = 1, CheckBox16 =
            ' 2, CheckBox14 = 4, CheckBox13 = 8 and CheckBox20 = 16. UpdateReplaceKey repeats
            ' them.
            Applications(index1).ReplaceKeys(index2).Modifiers = 0
            If Me.CheckBox16.Checked Then Applications(index1).ReplaceKeys(index2).Modifiers += 2
            If Me.CheckBox15.Checked Then Applications(index1).ReplaceKeys(index2).Modifiers += 1
            If Me.CheckBox14.Checked Then Applications(index1).ReplaceKeys(index2).Modifiers += 4
            If Me.CheckBox13.Checked Then Applications(index1).ReplaceKeys(index2).Modifiers += 8
            If Me.CheckBox20.Checked Then Applications(index1).ReplaceKeys(index2).Modifiers += 16

            Applications(index1).ReplaceKeys(index2).CapsLock = Me.CheckBox18.Checked
            Applications(index1).ReplaceKeys(index2).NumLock = Me.CheckBox17.Checked

            Dim tn As TreeNode
            ' Replacement nodes are appended after all existing children, so their position does
            ' not match index2. The "R" tag carries the ReplaceKeys index instead.
            tn = pp1.Nodes.Add(AppUtilities.ReplaceText(Applications(index1).ReplaceKeys(index2).Modifiers, Applications(index1).ReplaceKeys(index2).SourceKey, Applications(index1).ReplaceKeys(index2).TargetKey))
            tn.Tag = "R" & index2
            tn.ForeColor = Color.DarkViolet

            Me.NavigationTree.SelectedNode = tn
            _hasUnsavedChanges = True

        Catch ex As Exception
            ShowError()
        End Try

    End Sub

    ''' <summary>
    ''' Appends a macro step of the chosen kind to a shortcut entry and adds a matching level 3
    ''' node.
    ''' </summary>
    Private Sub AddMacroStep(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button08.Click
        Try
            Dim sgt As TreeNode
            sgt = ResolveTreeNode(Me.NavigationTree.SelectedNode)
            If IsNothing(sgt) Then Exit Sub

            If Me.RadioButton02.Checked = False _
                And Me.RadioButton01.Checked = False _
                And Me.RadioButton04.Checked = False _
                And Me.RadioButton03.Checked = False Then Exit Sub


            ' For key steps, item 0 of the key combo is the empty choice and stops the add.
            If Me.RadioButton02.Checked Then
                If Me.ComboBox02.SelectedIndex = 0 Then
                    Exit Sub
                End If
            End If

            ' For mouse button steps, item 0 of the button combo is the empty choice.
            If Me.RadioButton04.Checked Then
                If Me.ComboBox03.SelectedIndex = 0 Then
                    Exit Sub
                End If
            End If

            Dim pp2 As TreeNode = Nothing

            ' Steps can only be added under a level 2 entry. When a step node is selected, the new
            ' step goes to that step's parent.
            Select Case sgt.Level
                Case 0
                    Exit Sub
                Case 1
                    Exit Sub
                Case 2
                    pp2 = sgt
                Case 3
                    pp2 = sgt.Parent
                Case Else
                    Exit Sub
            End Select

            Dim tp1 As String = ""

            Dim index_parent, index1, index2 As Integer

            index_parent = pp2.Parent.Tag
            ' Level 2 tags are a one-letter prefix followed by the array index; "S12" gives 12.
            ' The number indexes ShortcutKeys, so macro steps belong to shortcut entries, and a
            ' replace key ("R") takes none.
            If Strings.Left(pp2.Tag.ToString, 1) <> "S" Then Exit Sub
            index1 = CType(Strings.Right(pp2.Tag.ToString, Len(pp2.Tag.ToString) - 1), Integer)
            index2 = 0

            If Not IsNothing(Applications(index_parent).ShortcutKeys(index1).Steps) Then index2 = Applications(index_parent).ShortcutKeys(index1).Steps.Count

            ' Select Case True runs the first checked branch. The four buttons form one option
            ' group, so at most one of them is checked.
            Select Case True
                Case Me.RadioButton02.Checked
                    ReDim Preserve Applications(index_parent).ShortcutKeys(index1).Steps(index2)
                    Applications(index_parent).ShortcutKeys(index1).Steps(index2).Shortcut = MacroKind.blc_keys
                    Applications(index_parent).ShortcutKeys(index1).Steps(index2).Key = AppUtilities.KeyTable.Codes.ElementAt(Me.ComboBox02.SelectedIndex)
                    Applications(index_parent).ShortcutKeys(index1).Steps(index2).Sequence = Convert.ToInt32(Me.NumericUpDown03.Value)
                    Applications(index_parent).ShortcutKeys(index1).Steps(index2).RepeatCount = 0
                    ' For key steps RepeatCount holds modifier bits with the same weights as
                    ' shortcuts and is shown through ModifierText. CheckBox09 and CheckBox07
                    ' together give 2 + 4 = 6.
                    If Me.CheckBox09.Checked Then Applications(index_parent).ShortcutKeys(index1).Steps(index2).RepeatCount += 2
                    If Me.CheckBox08.Checked Then Applications(index_parent).ShortcutKeys(index1).Steps(index2).RepeatCount += 1
                    If Me.CheckBox07.Checked Then Applications(index_parent).ShortcutKeys(index1).Steps(index2).RepeatCount += 4
                    If Me.CheckBox06.Checked Then Applications(index_parent).ShortcutKeys(index1).Steps(index2).RepeatCount += 8

                    tp1 = "マクロキー： " & AppUtilities.ModifierText(Applications(index_parent).ShortcutKeys(index1).Steps(index2).RepeatCount) _
                                        & AppUtilities.KeyText(Applications(index_parent).ShortcutKeys(index1).Steps(index2).Key)

                Case Me.RadioButton01.Checked
                    ReDim Preserve Applications(index_parent).ShortcutKeys(index1).Steps(index2)
                    Applications(index_parent).ShortcutKeys(index1).Steps(index2).Shortcut = MacroKind.blc_mmove
                    ' The X coordinate is kept in Timestamp and Y in Flags. The node text reads
                    ' them back from those same fields.
                    Applications(index_parent).ShortcutKeys(index1).Steps(index2).Timestamp = Convert.ToInt32(Me.NumericUpDown01.Value)
                    Applications(index_parent).ShortcutKeys(index1).Steps(index2).Flags = Convert.ToInt32(Me.NumericUpDown02.Value)
                    tp1 = "マウス移動： X:" & Applications(index_parent).ShortcutKeys(index1).Steps(index2).Timestamp.ToString & " , Y:" & Applications(index_parent).ShortcutKeys(index1).Steps(index2).Flags.ToString

                Case Me.RadioButton04.Checked
                    Select Case AppUtilities.MouseTable.Codes.ElementAt(Me.ComboBox03.SelectedIndex)
                        Case ContextInfo.left
                            ReDim Preserve Applications(index_parent).ShortcutKeys(index1).Steps(index2)
                            Applications(index_parent).ShortcutKeys(index1).Steps(index2).Shortcut = MacroKind.blc_mbtn
                            Applications(index_parent).ShortcutKeys(index1).Steps(index2).Sequence = Convert.ToInt32(Me.NumericUpDown03.Value)
                            Applications(index_parent).ShortcutKeys(index1).Steps(index2).Context = ContextInfo.left
                            tp1 = "マウス左クリック： " & Applications(index_parent).ShortcutKeys(index1).Steps(index2).Sequence.ToString & "ms"
                        Case ContextInfo.scroll
                            ReDim Preserve Applications(index_parent).ShortcutKeys(index1).Steps(index2)
                            Applications(index_parent).ShortcutKeys(index1).Steps(index2).Shortcut = MacroKind.blc_mbtn
                            Applications(index_parent).ShortcutKeys(index1).Steps(index2).Sequence = Convert.ToInt32(Me.NumericUpDown03.Value)
                            Applications(index_parent).ShortcutKeys(index1).Steps(index2).Context = ContextInfo.scroll
                            tp1 = "マウス中央クリック： " & Applications(index_parent).ShortcutKeys(index1).Steps(index2).Sequence.ToString & "ms"
                        Case ContextInfo.right
                            ReDim Preserve Applications(index_parent).ShortcutKeys(index1).Steps(index2)
                            Applications(index_parent).ShortcutKeys(index1).Steps(index2).Shortcut = MacroKind.blc_mbtn
                            Applications(index_parent).ShortcutKeys(index1).Steps(index2).Sequence = Convert.ToInt32(Me.NumericUpDown03.Value)
                            Applications(index_parent).ShortcutKeys(index1).Steps(index2).Context = ContextInfo.right
                            tp1 = "マウス右クリック： " & Applications(index_parent).ShortcutKeys(index1).Steps(index2).Sequence.ToString & "ms"
                        Case ContextInfo.up
                            ReDim Preserve Applications(index_parent).ShortcutKeys(index1).Steps(index2)
                            Applications(index_parent).ShortcutKeys(index1).Steps(index2).Shortcut = MacroKind.blc_mbtn
                            Applications(index_parent).ShortcutKeys(index1).Steps(index2).Context = ContextInfo.up
                            ' Wheel steps keep the rotation count in ScanCode, not in Sequence.
                            Applications(index_parent).ShortcutKeys(index1).Steps(index2).ScanCode = Convert.ToInt32(Me.NumberBox.Value)
                            tp1 = "ホイールアップ： " & Applications(index_parent).ShortcutKeys(index1).Steps(index2).ScanCode.ToString & "回転"
                        Case ContextInfo.down
                            ReDim Preserve Applications(index_parent).ShortcutKeys(index1).Steps(index2)
                            Applications(index_parent).ShortcutKeys(index1).Steps(index2).Shortcut = MacroKind.blc_mbtn
                            Applications(index_parent).ShortcutKeys(index1).Steps(index2).Context = ContextInfo.down
                            Applications(index_parent).ShortcutKeys(index1).Steps(index2).ScanCode = Convert.ToInt32(Me.NumberBox.Value)
                            tp1 = "ホイールダウン： " & Applications(index_parent).ShortcutKeys(index1).Steps(index2).ScanCode.ToString & "回転"
                    End Select

                Case Me.RadioButton03.Checked
                    ReDim Preserve Applications(index_parent).ShortcutKeys(index1).Steps(index2)
                    Applications(index_parent).ShortcutKeys(index1).Steps(index2).Shortcut = MacroKind.blc_wait
                    Applications(index_parent).ShortcutKeys(index1).Steps(index2).Sequence = Convert.ToInt32(Me.NumericUpDown03.Value)
                    tp1 = "ウェイト： " & Applications(index_parent).ShortcutKeys(index1).Steps(index2).Sequence.ToString & "ms"

            End Select

            Dim tn As TreeNode
            tn = pp2.Nodes.Add(tp1)
            ' Step nodes carry a plain integer tag, unlike the lettered level 2 tags.
            ' UpdateMacroStep reads it back directly as the Steps index.
            tn.Tag = index2
            tn.ForeColor = Color.Blue

            Me.NavigationTree.SelectedNode = tn
            _hasUnsavedChanges = True

        Catch ex As Exception
            ShowError()
        End Try
    End Sub

    ''' <summary>
    ''' Adds an application entry from the file name, title and exact-match inputs, as
    ''' SaveProfileSettings writes them into an existing one, and selects its new node.
    ''' </summary>
    Private Sub AddProfile(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button04.Click
        Try
            If Me.TextBox01.Text = "" Then Exit Sub

            Dim index1 As Integer = Applications.Length
            ReDim Preserve Applications(index1)
            Applications(index1).AppName = Me.TextBox02.Text
            Applications(index1).FileName = Me.TextBox01.Text
            Applications(index1).FindMode = Me.CheckBox01.Checked

            Dim tn As TreeNode
            tn = Me.NavigationTree.Nodes(0).Nodes.Add("""" & Applications(index1).FileName & """ ： """ & Applications(index1).AppName & """")
            tn.Tag = index1
            tn.ForeColor = Color.OrangeRed

            Me.NavigationTree.SelectedNode = tn
            _hasUnsavedChanges = True

        Catch ex As Exception
            ShowError()
        End Try
    End Sub

    ''' <summary>
    ''' Writes the title, file name and enabled state of the selected application and refreshes its
    ''' node text.
    ''' </summary>
    Private Sub SaveProfileSettings(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button05.Click
        Try
            Dim sgt As TreeNode
            sgt = ResolveTreeNode(Me.NavigationTree.SelectedNode)
            If IsNothing(sgt) Then Exit Sub
            If sgt.Level <> 1 Then Exit Sub
            ' The first application node under the root is the global settings entry. The check
            ' uses the node's position, not its Tag, and refuses the edit with a message.
            If sgt.Index = 0 Then
                DialogHelper.ShowMessage(Me, "グローバル設定は変更できません！", AppUtilities.AppInfo.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            ' An empty file name ends the handler without a message and leaves the entry unchanged.
            ' An empty title is accepted.
            If Me.TextBox01.Text = "" Then Exit Sub

            Dim pp1 As TreeNode
            pp1 = sgt
            Dim index1 As Integer
            index1 = pp1.Tag

            Applications(index1).AppName = Me.TextBox02.Text
            Applications(index1).FileName = Me.TextBox01.Text
            Applications(index1).FindMode = Me.CheckBox01.Checked

            ' The node text is the file name and the title, each in double quotes; file memo.exe
            ' and title Memo show as "memo.exe" ： "Memo".
            pp1.Text = """" & Applications(index1).FileName & """ ： """ & Applications(index1).AppName & """"
            _hasUnsavedChanges = True

        Catch ex As Exception
            ShowError()
        End Try
    End Sub

    ''' <summary>
    ''' Rewrites the selected shortcut in place. The index comes from the node tag, so the array is
    ''' not resized and the node keeps its position.
    ''' </summary>
    Private Sub UpdateHotkey(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button06.Click
        Try
            Dim sgt As TreeNode
            sgt = ResolveTreeNode(Me.NavigationTree.SelectedNode)
            If IsNothing(sgt) Then Exit Sub
            If sgt.Level <> 2 Then Exit Sub
            If Me.ComboBox01.SelectedIndex = 0 Then
                Exit Sub
            End If

            Dim pp1 As TreeNode
            pp1 = sgt
            If Strings.Left(pp1.Tag.ToString, 1) <> "S" Then Exit Sub
            Dim index1, index2 As Integer
            index1 = pp1.Parent.Tag
            index2 = CType(Strings.Right(pp1.Tag.ToString, Len(pp1.Tag.ToString) - 1), Integer)

            Applications(index1).ShortcutKeys(index2).KeyCode = AppUtilities.KeyTable.Codes.ElementAt(Me.ComboBox01.SelectedIndex)
            Applications(index1).ShortcutKeys(index2).Repeat = Me.CheckBox10.Checked
            Applications(index1).ShortcutKeys(index2).Modifiers = 0
            If Me.CheckBox04.Checked Then Applications(index1).ShortcutKeys(index2).Modifiers += 2
            If Me.CheckBox03.Checked Then Applications(index1).ShortcutKeys(index2).Modifiers += 1
            If Me.CheckBox02.Checked Then Applications(index1).ShortcutKeys(index2).Modifiers += 4
            If Me.CheckBox11.Checked Then Applications(index1).ShortcutKeys(index2).Modifiers += 8
            If Me.SnapEnabledBox.Checked Then Applications(index1).ShortcutKeys(index2).Modifiers += 16

            Applications(index1).ShortcutKeys(index2).CapsLock = Me.CheckBox05.Checked
            Applications(index1).ShortcutKeys(index2).NumLock = Me.CheckBox12.Checked

            pp1.Text = AppUtilities.ShortcutText(Applications(index1).ShortcutKeys(index2).Modifiers, Applications(index1).ShortcutKeys(index2).KeyCode)
            _hasUnsavedChanges = True

        Catch ex As Exception
            ShowError()
        End Try

    End Sub

    ''' <summary>
    ''' Rewrites the selected step in place. Its kind may change, and only the node text is
    ''' refreshed.
    ''' </summary>
    Private Sub UpdateMacroStep(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button09.Click
        Try
            Dim sgt As TreeNode
            sgt = ResolveTreeNode(Me.NavigationTree.SelectedNode)
            If IsNothing(sgt) Then Exit Sub
            If sgt.Level <> 3 Then Exit Sub

            If Me.RadioButton02.Checked = False _
                And Me.RadioButton01.Checked = False _
                And Me.RadioButton04.Checked = False _
                And Me.RadioButton03.Checked = False Then Exit Sub


            If Me.RadioButton02.Checked Then
                If Me.ComboBox02.SelectedIndex = 0 Then
                    Exit Sub
                End If
            End If

            If Me.RadioButton04.Checked Then
                If Me.ComboBox03.SelectedIndex = 0 Then
                    Exit Sub
                End If
            End If

            Dim pp1 As TreeNode
            pp1 = sgt
            Dim index_parent, index1, index2 As Integer
            ' The grandparent tag gives the application, the parent's lettered tag gives the
            ' shortcut, and the step's plain tag gives the step.
            index_parent = pp1.Parent.Parent.Tag
            index1 = CType(Strings.Right(pp1.Parent.Tag.ToString, Len(pp1.Parent.Tag.ToString) - 1), Integer)
            index2 = pp1.Tag

            Select Case True
                Case Me.RadioButton02.Checked
                    ' Assigning Nothing resets the step to its default field values, so fields set
                    ' by its previous kind, such as Key, RepeatCount or ScanCode, do not carry
                    ' over when the kind changes. The writes that follow then fill only the fields
                    ' the new kind uses.
                    Applications(index_parent).ShortcutKeys(index1).Steps(index2) = Nothing
                    Applications(index_parent).ShortcutKeys(index1).Steps(index2).Shortcut = MacroKind.blc_keys
                    Applications(index_parent).ShortcutKeys(index1).Steps(index2).Key = AppUtilities.KeyTable.Codes.ElementAt(Me.ComboBox02.SelectedIndex)
                    Applications(index_parent).ShortcutKeys(index1).Steps(index2).Sequence = Convert.ToInt32(Me.NumericUpDown03.Value)
                    Applications(index_parent).ShortcutKeys(index1).Steps(index2).RepeatCount = 0
                    If Me.CheckBox09.Checked Then Applications(index_parent).ShortcutKeys(index1).Steps(index2).RepeatCount += 2
                    If Me.CheckBox08.Checked Then Applications(index_parent).ShortcutKeys(index1).Steps(index2).RepeatCount += 1
                    If Me.CheckBox07.Checked Then Applications(index_parent).ShortcutKeys(index1).Steps(index2).RepeatCount += 4
                    If Me.CheckBox06.Checked Then Applications(index_parent).ShortcutKeys(index1).Steps(index2).RepeatCount += 8
                    pp1.Text = "マクロキー： " & AppUtilities.ModifierText(Applications(index_parent).ShortcutKeys(index1).Steps(index2).RepeatCount) _
                                        & AppUtilities.KeyText(Applications(index_parent).ShortcutKeys(index1).Steps(index2).Key)

                Case Me.RadioButton01.Checked
                    Applications(index_parent).ShortcutKeys(index1).Steps(index2) = Nothing
                    Applications(index_parent).ShortcutKeys(index1).Steps(index2).Shortcut = MacroKind.blc_mmove
                    Applications(index_parent).ShortcutKeys(index1).Steps(index2).Timestamp = Convert.ToInt32(Me.NumericUpDown01.Value)
                    Applications(index_parent).ShortcutKeys(index1).Steps(index2).Flags = Convert.ToInt32(Me.NumericUpDown02.Value)
                    pp1.Text = "マウス移動： X:" & Applications(index_parent).ShortcutKeys(index1).Steps(index2).Timestamp.ToString & " , Y:" & Applications(index_parent).ShortcutKeys(index1).Steps(index2).Flags.ToString

                Case Me.RadioButton04.Checked
                    Select Case AppUtilities.MouseTable.Codes.ElementAt(Me.ComboBox03.SelectedIndex)
                        Case ContextInfo.left
                            Applications(index_parent).ShortcutKeys(index1).Steps(index2) = Nothing
                            Applications(index_parent).ShortcutKeys(index1).Steps(index2).Shortcut = MacroKind.blc_mbtn
                            Applications(index_parent).ShortcutKeys(index1).Steps(index2).Sequence = Convert.ToInt32(Me.NumericUpDown03.Value)
                            Applications(index_parent).ShortcutKeys(index1).Steps(index2).Context = ContextInfo.left
                            pp1.Text = "マウス左クリック： " & Applications(index_parent).ShortcutKeys(index1).Steps(index2).Sequence.ToString & "ms"

                        Case ContextInfo.scroll
                            Applications(index_parent).ShortcutKeys(index1).Steps(index2) = Nothing
                            Applications(index_parent).ShortcutKeys(index1).Steps(index2).Shortcut = MacroKind.blc_mbtn
                            Applications(index_parent).ShortcutKeys(index1).Steps(index2).Sequence = Convert.ToInt32(Me.NumericUpDown03.Value)
                            Applications(index_parent).ShortcutKeys(index1).Steps(index2).Context = ContextInfo.scroll
                            pp1.Text = "マウス中央クリック： " & Applications(index_parent).ShortcutKeys(index1).Steps(index2).Sequence.ToString & "ms"

                        Case ContextInfo.right
                            Applications(index_parent).ShortcutKeys(index1).Steps(index2) = Nothing
                            Applications(index_parent).ShortcutKeys(index1).Steps(index2).Shortcut = MacroKind.blc_mbtn
                            Applications(index_parent).ShortcutKeys(index1).Steps(index2).Sequence = Convert.ToInt32(Me.NumericUpDown03.Value)
                            Applications(index_parent).ShortcutKeys(index1).Steps(index2).Context = ContextInfo.right
                            pp1.Text = "マウス右クリック： " & Applications(index_parent).ShortcutKeys(index1).Steps(index2).Sequence.ToString & "ms"

                        Case ContextInfo.up
                            Applications(index_parent).ShortcutKeys(index1).Steps(index2) = Nothing
                            Applications(index_parent).ShortcutKeys(index1).Steps(index2).Shortcut = MacroKind.blc_mbtn
                            Applications(index_parent).ShortcutKeys(index1).Steps(index2).Context = ContextInfo.up
                            Applications(index_parent).ShortcutKeys(index1).Steps(index2).ScanCode = Convert.ToInt32(Me.NumberBox.Value)
                            pp1.Text = "ホイールアップ： " & Applications(index_parent).ShortcutKeys(index1).Steps(index2).ScanCode.ToString & "回転"

                        Case ContextInfo.down
                            Applications(index_parent).ShortcutKeys(index1).Steps(index2) = Nothing
                            Applications(index_parent).ShortcutKeys(index1).Steps(index2).Shortcut = MacroKind.blc_mbtn
                            Applications(index_parent).ShortcutKeys(index1).Steps(index2).Context = ContextInfo.down
                            Applications(index_parent).ShortcutKeys(index1).Steps(index2).ScanCode = Convert.ToInt32(Me.NumberBox.Value)
                            pp1.Text = "ホイールダウン： " & Applications(index_parent).ShortcutKeys(index1).Steps(index2).ScanCode.ToString & "回転"
                    End Select

                Case Me.RadioButton03.Checked
                    Applications(index_parent).ShortcutKeys(index1).Steps(index2) = Nothing
                    Applications(index_parent).ShortcutKeys(index1).Steps(index2).Shortcut = MacroKind.blc_wait
                    Applications(index_parent).ShortcutKeys(index1).Steps(index2).Sequence = Convert.ToInt32(Me.NumericUpDown03.Value)
                    pp1.Text = "ウェイト： " & Applications(index_parent).ShortcutKeys(index1).Steps(index2).Sequence.ToString & "ms"

            End Select
            _hasUnsavedChanges = True

        Catch ex As Exception
            ShowError()
        End Try

    End Sub


    ''' <summary>
    ''' CheckedChanged also fires for the button that loses its check, so only the newly checked one
    ''' acts. Key mode enables the key combo, NumericUpDown03 and the four modifier checkboxes.
    ''' </summary>
    Private Sub OnMacroKeyModeChecked(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton02.CheckedChanged
        If CType(sender, RadioButton).Checked Then
            ResetMacroInputs()
            Me.ComboBox02.Enabled = True
            Me.NumericUpDown03.Enabled = True
            Me.CheckBox09.Enabled = True
            Me.CheckBox08.Enabled = True
            Me.CheckBox07.Enabled = True
            Me.CheckBox06.Enabled = True
            Me.NumericUpDown01.Enabled = False
            Me.NumericUpDown02.Enabled = False
            Me.ComboBox03.Enabled = False
            Me.NumberBox.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Mouse move mode enables only the two coordinate inputs.
    ''' </summary>
    Private Sub OnMouseMoveModeChecked(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton01.CheckedChanged
        If CType(sender, RadioButton).Checked Then
            ResetMacroInputs()
            Me.ComboBox02.Enabled = False
            Me.NumericUpDown03.Enabled = False
            Me.CheckBox09.Enabled = False
            Me.CheckBox08.Enabled = False
            Me.CheckBox07.Enabled = False
            Me.CheckBox06.Enabled = False
            Me.NumericUpDown01.Enabled = True
            Me.NumericUpDown02.Enabled = True
            Me.ComboBox03.Enabled = False
            Me.NumberBox.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Mouse button mode enables only the button combo.
    ''' </summary>
    Private Sub OnMouseClickModeChecked(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton04.CheckedChanged
        If CType(sender, RadioButton).Checked Then
            ResetMacroInputs()
            Me.ComboBox02.Enabled = False
            Me.NumericUpDown03.Enabled = False
            Me.CheckBox09.Enabled = False
            Me.CheckBox08.Enabled = False
            Me.CheckBox07.Enabled = False
            Me.CheckBox06.Enabled = False
            Me.NumericUpDown01.Enabled = False
            Me.NumericUpDown02.Enabled = False
            Me.ComboBox03.Enabled = True
            Me.NumberBox.Enabled = False
        End If
    End Sub


    ''' <summary>
    ''' Wait mode enables only NumericUpDown03, which holds the wait in milliseconds.
    ''' </summary>
    Private Sub OnWaitModeChecked(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton03.CheckedChanged
        If CType(sender, RadioButton).Checked Then
            ResetMacroInputs()
            Me.ComboBox02.Enabled = False
            Me.NumericUpDown03.Enabled = True
            Me.CheckBox09.Enabled = False
            Me.CheckBox08.Enabled = False
            Me.CheckBox07.Enabled = False
            Me.CheckBox06.Enabled = False
            Me.NumericUpDown01.Enabled = False
            Me.NumericUpDown02.Enabled = False
            Me.ComboBox03.Enabled = False
            Me.NumberBox.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Rewrites the selected replacement in place with the same checks and bit weights as
    ''' AddReplaceKey.
    ''' </summary>
    Private Sub UpdateReplaceKey(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button11.Click
        Try
            Dim sgt As TreeNode
            sgt = ResolveTreeNode(Me.NavigationTree.SelectedNode)
            If IsNothing(sgt) Then Exit Sub
            If sgt.Level <> 2 Then Exit Sub
            If Not (Me.ComboBox04.SelectedIndex <> 0 And Me.ComboBox05.SelectedIndex <> 0) Then
                Exit Sub
            End If

            Dim pp1 As TreeNode
            pp1 = sgt
            If Strings.Left(pp1.Tag.ToString, 1) <> "R" Then Exit Sub
            Dim index1, index2 As Integer
            index1 = pp1.Parent.Tag
            index2 = CType(Strings.Right(pp1.Tag.ToString, Len(pp1.Tag.ToString) - 1), Integer)

            Applications(index1).ReplaceKeys(index2).SourceKey = AppUtilities.KeyTable.Codes.ElementAt(Me.ComboBox04.SelectedIndex)
            Applications(index1).ReplaceKeys(index2).TargetKey = AppUtilities.KeyTable.Codes.ElementAt(Me.ComboBox05.SelectedIndex)
            Applications(index1).ReplaceKeys(index2).Repeat = Me.CheckBox19.Checked
            Applications(index1).ReplaceKeys(index2).Modifiers = 0
            If Me.CheckBox16.Checked Then Applications(index1).ReplaceKeys(index2).Modifiers += 2
            If Me.CheckBox15.Checked Then Applications(index1).ReplaceKeys(index2).Modifiers += 1
            If Me.CheckBox14.Checked Then Applications(index1).ReplaceKeys(index2).Modifiers += 4
            If Me.CheckBox13.Checked Then Applications(index1).ReplaceKeys(index2).Modifiers += 8
            If Me.CheckBox20.Checked Then Applications(index1).ReplaceKeys(index2).Modifiers += 16
            Applications(index1).ReplaceKeys(index2).CapsLock = Me.CheckBox18.Checked
            Applications(index1).ReplaceKeys(index2).NumLock = Me.CheckBox17.Checked

            pp1.Text = AppUtilities.ReplaceText(Applications(index1).ReplaceKeys(index2).Modifiers, Applications(index1).ReplaceKeys(index2).SourceKey, Applications(index1).ReplaceKeys(index2).TargetKey)
            _hasUnsavedChanges = True

        Catch ex As Exception
            ShowError()
        End Try

    End Sub

    ''' <summary>
    ''' Removal is handed off by tree level. The root and any level below 3 are ignored.
    ''' </summary>
    Private Sub DeleteSelectedItem(ByVal sender As Object, ByVal e As System.EventArgs) Handles DeleteButton.Click
        Try
            Dim sgt As TreeNode
            sgt = ResolveTreeNode(Me.NavigationTree.SelectedNode)
            If IsNothing(sgt) Then Exit Sub

            Select Case sgt.Level
                Case 0
                    Exit Sub
                Case 1
                    RemoveProfile()
                Case 2
                    RemoveEntry()
                Case 3
                    RemoveSubEntry()
            End Select

        Catch ex As Exception
            ShowError()
        End Try
    End Sub

End Class
