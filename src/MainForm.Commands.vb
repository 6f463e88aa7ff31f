Partial Public Class MainForm
    Inherits System.Windows.Forms.Form


#Region "フォーム・メニュー系のイベント処理"

    ''' <summary>
    ''' Moves the selected node one place down among its siblings. The help text states that tree
    ''' order is priority order, so a move changes which entry wins. Only the data behind the two
    ''' nodes is swapped; the nodes stay put, and the selection follows the data to Index + 1.
    ''' </summary>
    Private Sub MoveSelectedNodeDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DownButton.Click

        Try
            Dim ModifyTargetNode As TreeNode = ResolveTreeNode(NavigationTree.SelectedNode)
            If IsNothing(ModifyTargetNode) Then
                Exit Sub
            End If

            ' ルートは変更不可です。問答無用で抜けます。
            If ModifyTargetNode.Level = 0 Then
                Exit Sub
            End If

            ' 末尾項目は変更不可です。
            If ModifyTargetNode.Index = ModifyTargetNode.Parent.Nodes.Count() - 1 Then
                Exit Sub
            End If

            Select Case ModifyTargetNode.Level
                Case 1
                    ' 先頭項目は変更不可です。
                    If ModifyTargetNode.Index = 0 Then
                        Exit Sub
                    End If
                    SwapGroupNodes(ModifyTargetNode, ModifyTargetNode.Index, ModifyTargetNode.Index + 1)
                    ' After the swap the user's entry sits at Index + 1, so selecting that node
                    ' keeps it highlighted. Example: moving index 2 down selects index 3.
                    Me.NavigationTree.SelectedNode = ModifyTargetNode.Parent.Nodes(ModifyTargetNode.Index + 1)
                    Me._hasUnsavedChanges = True
                Case 2
                    ' 種類の異なる項目とは入れ替え不可です。
                    Dim FirstKey As String = Strings.Left(ModifyTargetNode.Parent.Nodes(ModifyTargetNode.Index).Tag.ToString(), 1)
                    Dim SecondKey As String = Strings.Left(ModifyTargetNode.Parent.Nodes(ModifyTargetNode.Index + 1).Tag.ToString(), 1)
                    If Not FirstKey = SecondKey Then
                        Exit Sub
                    End If
                    SwapEntryNodes(ModifyTargetNode, ModifyTargetNode.Index, ModifyTargetNode.Index + 1)
                    Me.NavigationTree.SelectedNode = ModifyTargetNode.Parent.Nodes(ModifyTargetNode.Index + 1)
                    Me._hasUnsavedChanges = True
                Case 3
                    SwapItemNodes(ModifyTargetNode, ModifyTargetNode.Index, ModifyTargetNode.Index + 1)
                    Me.NavigationTree.SelectedNode = ModifyTargetNode.Parent.Nodes(ModifyTargetNode.Index + 1)
                    Me._hasUnsavedChanges = True
            End Select

        Catch ex As Exception
            ' Any failure during a move falls back to RefreshStorage instead of reaching the
            ' caller.
            RefreshStorage()
        End Try

    End Sub

    ''' <summary>
    ''' Swaps two application entries inside Applications and rebuilds the text and children of both
    ''' nodes. The nodes and their Tags keep their places.
    ''' </summary>
    Private Sub SwapGroupNodes(ByVal TargetNode As TreeNode, ByVal FromIndex As Integer, ByVal ToIndex As Integer)
        Dim ToBuffer As AppEntry
        Dim FromBuffer As AppEntry
        Dim FromTag As Integer
        Dim ToTag As Integer
        Dim ParentNd As TreeNode
        Dim CurrentNd As TreeNode

        Try
            CurrentNd = ResolveTreeNode(TargetNode)
            If IsNothing(CurrentNd) Then
                Exit Sub
            End If
            ' Only level-1 nodes carry an integer Tag into Applications.
            If CurrentNd.Level <> 1 Then
                Exit Sub
            End If

            ParentNd = CurrentNd.Parent
            If IsNothing(ParentNd.Nodes(FromIndex)) Then
                Exit Sub
            End If
            If IsNothing(ParentNd.Nodes(ToIndex)) Then
                Exit Sub
            End If
            If IsNothing(Me.Applications) Then
                Exit Sub
            End If

            Me.NavigationTree.BeginUpdate()
            ' Tags are read before the swap and written back unchanged below. Each node therefore
            ' keeps pointing at the same array slot, which now holds the other entry.
            FromTag = CInt(ParentNd.Nodes(FromIndex).Tag)
            ToTag = CInt(ParentNd.Nodes(ToIndex).Tag)
            ToBuffer = Nothing
            FromBuffer = Nothing
            ' Both entries are read into buffers before either slot is written, so neither is
            ' overwritten before it has been read.
            CopyAppEntry(Me.Applications(ToTag), ToBuffer)
            CopyAppEntry(Me.Applications(FromTag), FromBuffer)
            CopyAppEntry(ToBuffer, Me.Applications(FromTag))
            CopyAppEntry(FromBuffer, Me.Applications(ToTag))

            ' Node text has the form "file" ： "title", e.g. "notepad.exe" ： "Untitled".
            ParentNd.Nodes(FromIndex).Text = """" & Me.Applications(FromTag).FileName & """ ： """ & Me.Applications(FromTag).AppName & """"
            ParentNd.Nodes(FromIndex).Tag = FromTag
            ' The old children describe the other application, so they are cleared and rebuilt
            ' from the swapped entry. A null key array leaves the node without those children.
            ParentNd.Nodes(FromIndex).Nodes.Clear()
            If Not IsNothing(Me.Applications(FromTag).ShortcutKeys) Then
                AddShortcutKeyNodes(ParentNd.Nodes(FromIndex), Me.Applications(FromTag).ShortcutKeys)
            End If
            If Not IsNothing(Me.Applications(FromTag).ReplaceKeys) Then
                AddReplaceKeyNodes(ParentNd.Nodes(FromIndex), Me.Applications(FromTag).ReplaceKeys)
            End If

            ParentNd.Nodes(ToIndex).Text = """" & Me.Applications(ToTag).FileName & """ ： """ & Me.Applications(ToTag).AppName & """"
            ParentNd.Nodes(ToIndex).Tag = ToTag
            ParentNd.Nodes(ToIndex).Nodes.Clear()
            If Not IsNothing(Me.Applications(ToTag).ShortcutKeys) Then
                AddShortcutKeyNodes(ParentNd.Nodes(ToIndex), Me.Applications(ToTag).ShortcutKeys)
            End If
            If Not IsNothing(Me.Applications(ToTag).ReplaceKeys) Then
                AddReplaceKeyNodes(ParentNd.Nodes(ToIndex), Me.Applications(ToTag).ReplaceKeys)
            End If
            Me.NavigationTree.EndUpdate()

        Catch ex As Exception
            RefreshStorage()
        End Try

    End Sub

    ''' <summary>
    ''' Swaps two entries of the same kind within one application. A Tag such as "S3" refers to
    ''' ShortcutKeys(3), and "R1" refers to ReplaceKeys(1).
    ''' </summary>
    Private Sub SwapEntryNodes(ByVal TargetNode As TreeNode, ByVal FromIndex As Integer, ByVal ToIndex As Integer)
        Dim AppIndex As Integer
        Dim FromNo As Integer
        Dim ToNo As Integer
        Dim ParentNd As TreeNode
        Dim ToReplace As ReplaceKeyEntry
        Dim FromReplace As ReplaceKeyEntry
        Dim CurrentNd As TreeNode
        Dim ToShortcut As ShortcutKey
        Dim FromShortcut As ShortcutKey
        Dim FirstKey As String
        Dim SecondKey As String

        Try
            CurrentNd = ResolveTreeNode(TargetNode)
            If IsNothing(CurrentNd) Then
                Exit Sub
            End If
            If CurrentNd.Level <> 2 Then
                Exit Sub
            End If

            ParentNd = CurrentNd.Parent
            If IsNothing(ParentNd.Nodes(FromIndex)) Then
                Exit Sub
            End If
            If IsNothing(ParentNd.Nodes(ToIndex)) Then
                Exit Sub
            End If

            ' The parent level-1 node's Tag is the Applications index.
            AppIndex = CInt(CurrentNd.Parent.Tag)
            If IsNothing(Me.Applications(AppIndex).ShortcutKeys) And IsNothing(Me.Applications(AppIndex).ReplaceKeys) Then
                Exit Sub
            End If

            FirstKey = Strings.Left(ParentNd.Nodes(FromIndex).Tag.ToString(), 1)
            SecondKey = Strings.Left(ParentNd.Nodes(ToIndex).Tag.ToString(), 1)
            ' Mixed kinds are refused here as well as in the caller.
            If FirstKey <> SecondKey Then
                Exit Sub
            End If

            Me.NavigationTree.BeginUpdate()
            ' Drops the kind letter, so "S12" gives 12 and "R0" gives 0.
            FromNo = CInt(Strings.Right(ParentNd.Nodes(FromIndex).Tag.ToString(), Len(ParentNd.Nodes(FromIndex).Tag.ToString()) - 1))
            ToNo = CInt(Strings.Right(ParentNd.Nodes(ToIndex).Tag.ToString(), Len(ParentNd.Nodes(ToIndex).Tag.ToString()) - 1))
            ToShortcut = Nothing
            FromShortcut = Nothing
            ToReplace = Nothing
            FromReplace = Nothing

            ' Upper-cased so that a lowercase tag letter still matches. "SS" swaps shortcuts and
            ' "RR" swaps replace entries. Any other combination swaps nothing.
            Dim KeyKind As String = UCase(FirstKey & SecondKey)
            If KeyKind = UCase("SS") Then
                CopyShortcutKey(Me.Applications(AppIndex).ShortcutKeys(ToNo), ToShortcut)
                CopyShortcutKey(Me.Applications(AppIndex).ShortcutKeys(FromNo), FromShortcut)
                CopyShortcutKey(ToShortcut, Me.Applications(AppIndex).ShortcutKeys(FromNo))
                CopyShortcutKey(FromShortcut, Me.Applications(AppIndex).ShortcutKeys(ToNo))

                ParentNd.Nodes(FromIndex).Text = AppUtilities.ShortcutText(Me.Applications(AppIndex).ShortcutKeys(FromNo).Modifiers, Me.Applications(AppIndex).ShortcutKeys(FromNo).KeyCode)
                ParentNd.Nodes(FromIndex).Tag = "S" & CStr(FromNo)
                ' Keystroke children belong to the shortcut now stored in this slot, so they are
                ' rebuilt.
                ParentNd.Nodes(FromIndex).Nodes.Clear()
                If Not IsNothing(Me.Applications(AppIndex).ShortcutKeys(FromNo).Steps) Then
                    AddKeyStrokeNodes(ParentNd.Nodes(FromIndex), Me.Applications(AppIndex).ShortcutKeys(FromNo).Steps)
                End If

                ParentNd.Nodes(ToIndex).Text = AppUtilities.ShortcutText(Me.Applications(AppIndex).ShortcutKeys(ToNo).Modifiers, Me.Applications(AppIndex).ShortcutKeys(ToNo).KeyCode)
                ParentNd.Nodes(ToIndex).Tag = "S" & CStr(ToNo)
                ParentNd.Nodes(ToIndex).Nodes.Clear()
                If Not IsNothing(Me.Applications(AppIndex).ShortcutKeys(ToNo).Steps) Then
                    AddKeyStrokeNodes(ParentNd.Nodes(ToIndex), Me.Applications(AppIndex).ShortcutKeys(ToNo).Steps)
                End If
            ElseIf KeyKind = UCase("RR") Then
                CopyReplaceKeyEntry(Me.Applications(AppIndex).ReplaceKeys(ToNo), ToReplace)
                CopyReplaceKeyEntry(Me.Applications(AppIndex).ReplaceKeys(FromNo), FromReplace)
                CopyReplaceKeyEntry(ToReplace, Me.Applications(AppIndex).ReplaceKeys(FromNo))
                CopyReplaceKeyEntry(FromReplace, Me.Applications(AppIndex).ReplaceKeys(ToNo))

                ' Replace-entry nodes are only retitled and retagged; this branch adds and clears
                ' no children.
                ParentNd.Nodes(FromIndex).Text = AppUtilities.ReplaceText(Me.Applications(AppIndex).ReplaceKeys(FromNo).Modifiers, Me.Applications(AppIndex).ReplaceKeys(FromNo).SourceKey, Me.Applications(AppIndex).ReplaceKeys(FromNo).TargetKey)
                ParentNd.Nodes(FromIndex).Tag = "R" & CStr(FromNo)

                ParentNd.Nodes(ToIndex).Text = AppUtilities.ReplaceText(Me.Applications(AppIndex).ReplaceKeys(ToNo).Modifiers, Me.Applications(AppIndex).ReplaceKeys(ToNo).SourceKey, Me.Applications(AppIndex).ReplaceKeys(ToNo).TargetKey)
                ParentNd.Nodes(ToIndex).Tag = "R" & CStr(ToNo)
            End If
            Me.NavigationTree.EndUpdate()

        Catch ex As Exception
            RefreshStorage()
        End Try

    End Sub

    ''' <summary>
    ''' Swaps two keystrokes of one shortcut. The parent node's Tag is "S" plus a ShortcutKeys
    ''' index, and the grandparent's Tag is the Applications index.
    ''' </summary>
    Private Sub SwapItemNodes(ByVal TargetNode As TreeNode, ByVal FromIndex As Integer, ByVal ToIndex As Integer)
        Dim AppIndex As Integer
        Dim KeyIndex As Integer
        Dim ToStroke As KeyStroke = Nothing
        Dim FromStroke As KeyStroke = Nothing

        Try
            Dim FromNo As Integer
            Dim ToNo As Integer
            Dim ParentNd As TreeNode
            Dim CurrentNd As TreeNode = ResolveTreeNode(TargetNode)
            If IsNothing(CurrentNd) Then
                Exit Sub
            End If
            If CurrentNd.Level <> 3 Then
                Exit Sub
            End If

            ParentNd = CurrentNd.Parent
            If IsNothing(ParentNd.Nodes(FromIndex)) Then
                Exit Sub
            End If
            If IsNothing(ParentNd.Nodes(ToIndex)) Then
                Exit Sub
            End If

            AppIndex = CInt(CurrentNd.Parent.Parent.Tag)
            ' A parent Tag of "S4" gives a KeyIndex of 4.
            KeyIndex = CInt(Strings.Right(CurrentNd.Parent.Tag.ToString(), Len(CurrentNd.Parent.Tag.ToString()) - 1))
            If IsNothing(Me.Applications(AppIndex).ShortcutKeys(KeyIndex).Steps) Then
                Exit Sub
            End If

            Me.NavigationTree.BeginUpdate()
            ' Level-3 Tags are plain integers indexing KeyStrokes.
            FromNo = CInt(ParentNd.Nodes(FromIndex).Tag)
            ToNo = CInt(ParentNd.Nodes(ToIndex).Tag)
            CopyKeyStroke(Me.Applications(AppIndex).ShortcutKeys(KeyIndex).Steps(ToNo), ToStroke)
            CopyKeyStroke(Me.Applications(AppIndex).ShortcutKeys(KeyIndex).Steps(FromNo), FromStroke)
            CopyKeyStroke(ToStroke, Me.Applications(AppIndex).ShortcutKeys(KeyIndex).Steps(FromNo))
            CopyKeyStroke(FromStroke, Me.Applications(AppIndex).ShortcutKeys(KeyIndex).Steps(ToNo))
            SetKeyStrokeNode(TargetNode.Parent.Nodes(FromIndex), Me.Applications(AppIndex).ShortcutKeys(KeyIndex).Steps(FromNo), FromNo)
            SetKeyStrokeNode(TargetNode.Parent.Nodes(ToIndex), Me.Applications(AppIndex).ShortcutKeys(KeyIndex).Steps(ToNo), ToNo)
            Me.NavigationTree.EndUpdate()

        Catch ex As Exception
            RefreshStorage()
        End Try

    End Sub

    ''' <summary>
    ''' Yes selects add mode and No selects full overwrite, matching the button labels set just
    ''' below.
    ''' </summary>
    Private Sub ImportSettingsClicked(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button01.Click
        Dim StgOverWriteRdr As New DialogHelper.DialogButtonTexts
        StgOverWriteRdr.CancelButtonText = "きゃんせる！"
        StgOverWriteRdr.NoButtonText = "全設定上書き"
        StgOverWriteRdr.YesButtonText = "追加モード"
        Dim StgOverWriteRdrResponce As DialogResult = _
            DialogHelper.ShowRadioDialog(Me, "追加モードでインポートしますか？" _
                                    & vbNewLine _
                                    & "それとも、全設定上書きでインポートしますか？", _
            AppUtilities.AppInfo.ProductName, MessageBoxButtons.YesNoCancel, _
            MessageBoxIcon.Information, StgOverWriteRdr)

        If StgOverWriteRdrResponce = _
            System.Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If

        ' Only Yes or No reach this point, because Cancel has already exited.
        Dim AddModeFlag As Boolean
        Select Case StgOverWriteRdrResponce
            Case System.Windows.Forms.DialogResult.Yes
                AddModeFlag = True
            Case System.Windows.Forms.DialogResult.No
                AddModeFlag = False
        End Select

        Dim RecoveryFileDlg As New OpenFileDialog
        RecoveryFileDlg.Filter = "設定ファイル(*.xml)|*.xml"
        RecoveryFileDlg.InitialDirectory = Me._exportDirectory
        RecoveryFileDlg.CheckPathExists = True
        RecoveryFileDlg.CheckFileExists = True
        Dim RecoveryResponce As System.Windows.Forms.DialogResult = RecoveryFileDlg.ShowDialog()

        If RecoveryResponce = System.Windows.Forms.DialogResult.OK Then
            ' Marked unsaved on success because the import changes only the in-memory settings,
            ' not the default file.
            If Me.LoadSettings(RecoveryFileDlg.FileName, AddModeFlag) Then
                RefreshStorage()
                Me._hasUnsavedChanges = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' When ExportTarget is True, all settings are exported through SaveToXml. When it is False,
    ''' only the selected application is exported through SaveProfileToXml.
    ''' </summary>
    Private Sub ExportSettings(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button03.Click
        Dim ExportTarget As Boolean = False

        Dim SelectedNd As TreeNode = ResolveTreeNode(Me.NavigationTree.SelectedNode)
        ' 選択されたノードが属するアプリケーションを出力する
        Do While Not IsNothing(SelectedNd) AndAlso SelectedNd.Level > 1
            SelectedNd = SelectedNd.Parent
        Loop
        ' With nothing or the root selected there is no single application to export, so all
        ' settings are exported without asking.
        If IsNothing(SelectedNd) OrElse SelectedNd.Level = 0 Then
            ExportTarget = True
        Else
            Dim StgTargetDlg As New DialogHelper.DialogButtonTexts
            StgTargetDlg.CancelButtonText = "きゃんせる！"
            StgTargetDlg.NoButtonText = "全設定"
            StgTargetDlg.YesButtonText = "選択箇所のみ"
            Dim SelectTgtDlgResponce As DialogResult = _
                DialogHelper.ShowRadioDialog(Me, "選択箇所をエクスポートしますか？" _
                                        & vbNewLine _
                                        & "それとも、全設定をエクスポートしますか？", _
                AppUtilities.AppInfo.ProductName, MessageBoxButtons.YesNoCancel, _
                MessageBoxIcon.Information, StgTargetDlg)

            Select Case SelectTgtDlgResponce
                Case System.Windows.Forms.DialogResult.Cancel
                    Exit Sub
                Case System.Windows.Forms.DialogResult.Yes
                    ExportTarget = False
                Case System.Windows.Forms.DialogResult.No
                    ExportTarget = True
                ' Any other dialog result is treated as selected-only.
                Case Else
                    ExportTarget = False
            End Select

        End If

        Dim strExpTargetFileName As String
        If IsNothing(SelectedNd) Then
            strExpTargetFileName = _
                SanitizeFileName(If(ExportTarget, _
                                            AppUtilities.GetCurrentDate(), _
                                            System.IO.Path.ChangeExtension(Applications(CInt(SelectedNd.Tag)).FileName, Nothing) & "_" & AppUtilities.GetCurrentDate()).ToString())
        ElseIf SelectedNd.Level = 1 AndAlso CInt(SelectedNd.Tag) = 0 AndAlso Not ExportTarget Then
            ' The entry whose Tag is 0 gets the fixed prefix "GlobalSetting_" instead of a name
            ' based on a file.
            strExpTargetFileName = _
                "GlobalSetting_" & AppUtilities.GetCurrentDate()
        Else
            ' Selected-only names drop the extension and append the date, e.g. "notepad.exe"
            ' becomes "notepad_" followed by GetCurrentDate(). Whole-settings names are just the
            ' date. Both are passed through SanitizeFileName.
            strExpTargetFileName = _
                SanitizeFileName(If(ExportTarget, _
                                            AppUtilities.GetCurrentDate(), _
                                            System.IO.Path.ChangeExtension(Applications(CInt(SelectedNd.Tag)).FileName, Nothing) & "_" & AppUtilities.GetCurrentDate()).ToString())
        End If

        Dim SaveFileDialogue As New SaveFileDialog
        SaveFileDialogue.Filter = "設定ファイル(*.xml)|*.xml"
        SaveFileDialogue.InitialDirectory = Me._exportDirectory
        SaveFileDialogue.CheckPathExists = True
        SaveFileDialogue.CreatePrompt = False
        SaveFileDialogue.FileName = strExpTargetFileName
        SaveFileDialogue.DefaultExt = "xml"
        Dim SaveDialogResponce As DialogResult = SaveFileDialogue.ShowDialog()
        If SaveDialogResponce = System.Windows.Forms.DialogResult.OK Then
            If ExportTarget = False Then
                Dim strErrMsg As String
                strErrMsg = SaveProfileToXml(SaveFileDialogue.FileName, CInt(SelectedNd.Tag))
                ' An empty string from the save routines means success. Any other value is the
                ' error text shown to the user.
                Select Case strErrMsg
                    Case ""
                        DialogHelper.ShowMessage(Me, _
                            "エクスポートを完了しました！", _
                            AppUtilities.AppInfo.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Case Else
                        DialogHelper.ShowMessage(Me, _
                            "エクスポートに失敗しました。" & vbNewLine & vbNewLine & _
                            strErrMsg, _
                            AppUtilities.AppInfo.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Select
            ElseIf ExportTarget = True Then
                Dim strErrMsg As String
                strErrMsg = SaveToXml(SaveFileDialogue.FileName)
                Select Case strErrMsg
                    Case ""
                        DialogHelper.ShowMessage(Me, _
                            "エクスポートを完了しました！", _
                            AppUtilities.AppInfo.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Case Else
                        DialogHelper.ShowMessage(Me, _
                            "エクスポートに失敗しました。" & vbNewLine & vbNewLine & _
                            strErrMsg, _
                            AppUtilities.AppInfo.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Select
            End If
        End If
    End Sub

    ''' <summary>
    ''' Loads a file into the selected application node only. Other levels are ignored, and nothing
    ''' happens when no node is selected. According to the export help text, the selected-only
    ''' export writes the format this reads.
    ''' </summary>
    Private Sub ImportSelectedSettings(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MergeButton.Click
        Dim SelectedAPPNd As TreeNode = ResolveTreeNode(Me.NavigationTree.SelectedNode)
        If Not IsNothing(SelectedAPPNd) Then
            If SelectedAPPNd.Level <> 1 Then
                Exit Sub
            End If

            Dim RecoveryFileDlg As New OpenFileDialog
            RecoveryFileDlg.Filter = "設定ファイル(*.xml)|*.xml"
            RecoveryFileDlg.InitialDirectory = Me._exportDirectory
            RecoveryFileDlg.CheckPathExists = True
            RecoveryFileDlg.CheckFileExists = True
            Dim RecoveryResponce As System.Windows.Forms.DialogResult = RecoveryFileDlg.ShowDialog()

            If RecoveryResponce = System.Windows.Forms.DialogResult.OK Then
                If Me.LoadProfileNodes(RecoveryFileDlg.FileName, SelectedAPPNd) Then
                    RefreshStorage()
                    Me._hasUnsavedChanges = True
                End If
            End If

        End If
    End Sub

    ''' <summary>
    ''' Replaces every character that Path.GetInvalidFileNameChars lists with "_", e.g. "a:b"
    ''' becomes "a_b". If an exception occurs, the string as replaced so far is returned.
    ''' </summary>
    Private Function SanitizeFileName(ByVal strSourceName As String) As String

        Dim strAns As String = strSourceName

        Try
            Dim InvalidChars As Char() = IO.Path.GetInvalidFileNameChars()
            Dim [cChar] As Char
            For i As Integer = 0 To InvalidChars.Length - 1
                [cChar] = InvalidChars(i)
                If strSourceName.IndexOf([cChar]) > -1 Then
                    strAns = strAns.Replace([cChar], "_"c)
                End If
            Next i
        Catch ex As Exception

        End Try

        Return strAns

    End Function

    ''' <summary>
    ''' False selects overwrite mode, so all settings are replaced. The unsaved flag is cleared
    ''' because memory matches the defaults file again.
    ''' </summary>
    Private Sub ReloadDefaultSettings(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button02.Click
        ' 設定を破棄する
        ' ----------------------------------------------------------------------
        If Me.LoadSettings(Me._defaultSettingsPath, False) Then
            RefreshStorage()
            Me._hasUnsavedChanges = False
        End If
    End Sub

    ''' <summary>
    ''' Returns True only if the directory exists after the call. An IOException or a denied access
    ''' is shown to the user and returns False; other exceptions propagate to the caller.
    ''' </summary>
    Public Function EnsureDirectoryExists(ByVal strTargetFilePath As String) As Boolean

        Try
            If Not (My.Computer.FileSystem.DirectoryExists(strTargetFilePath)) Then
                My.Computer.FileSystem.CreateDirectory(strTargetFilePath)
            End If
        Catch ex As System.IO.IOException
            DialogHelper.ShowMessage(Me, _
                    ex.Message, _
                    AppUtilities.AppInfo.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        Catch ex As UnauthorizedAccessException
            DialogHelper.ShowMessage(Me, ex.Message, AppUtilities.AppInfo.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try

        Return My.Computer.FileSystem.DirectoryExists(strTargetFilePath)
    End Function

    Private Sub SaveSettingsClicked(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
        ' 設定完了して、ユーザーにその旨を伝達する
        ' ----------------------------------------------------------------------
        Me.Text = AppUtilities.AppInfo.ProductName & " --- " & "設定を保存しています... ---"
        ' The title shows a saving notice while SaveSettingsFile runs. It is reset below whether
        ' or not the save succeeded.
        Dim strSaveErrMsg As String
        strSaveErrMsg = Me.SaveSettingsFile()

        If strSaveErrMsg = "" Then
            DialogHelper.ShowMessage(Me, _
                    "設定を保存しました！", _
                    AppUtilities.AppInfo.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            ' Cleared only on success, so a failed save still counts as unsaved.
            _hasUnsavedChanges = False
        Else
            DialogHelper.ShowMessage(Me, _
                    "設定の保存に失敗しました。" & vbNewLine & vbNewLine & _
                    strSaveErrMsg, _
                    AppUtilities.AppInfo.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
        Me.Text = AppUtilities.AppInfo.ProductName
    End Sub

    ''' <summary>
    ''' Acts only when RadioButton04 is selected. Items are matched by their displayed text, so
    ''' these strings must equal the combo box items exactly. An unmatched item leaves both controls
    ''' as they were.
    ''' </summary>
    Private Sub UpdateMouseButtonOptions(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox03.SelectedIndexChanged
        If Not (RadioButton04.Checked) Then
            Exit Sub
        End If

        Dim SelectedIndexText As String
        SelectedIndexText = DirectCast(sender, System.Windows.Forms.ComboBox).SelectedItem.ToString()

        Select Case SelectedIndexText
            Case "左クリック", _
                 "右クリック", _
                 "中央クリック"
                ' Clicks use NumericUpDown03; wheel actions use NumberBox.
                NumericUpDown03.Enabled = True
                NumberBox.Enabled = False
            Case "ホイール アップ", _
                 "ホイール ダウン"
                NumericUpDown03.Enabled = False
                NumberBox.Enabled = True
            Case "" '「選択なし」
                NumericUpDown03.Enabled = False
                NumberBox.Enabled = False
        End Select

    End Sub

    ''' <summary>
    ''' Checking installs the hook and unchecking removes the stored handle. The two hook checkboxes
    ''' exclude each other: unchecking NumClockBox raises its own CheckedChanged, which unhooks the
    ''' other hook before this one is set. Setting Checked to False on a box that is already
    ''' unchecked raises no event.
    ''' </summary>
    Private Sub ToggleWindowChangeHook(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChangeEnabledBox.CheckedChanged

        Dim CheckedState As Boolean = DirectCast(sender, CheckBox).Checked
        If Not CheckedState Then
            NativeMethods.UnhookWindowsHookEx(_windowChangeHookHandle)
        ElseIf CheckedState = True Then
            ' ホットキー側がONになっている場合は、強制的に解除
            NumClockBox.Checked = False
            ' A thread id of 0 makes the hook apply to all threads on the desktop, using the
            ' module handle of this process's main module. Both hooks pass hook type 13.
            _windowChangeHookHandle = NativeMethods.SetWindowsHookEx(13, _
                                            _windowChangeHookDelegate, _
                                            NativeMethods.GetModuleHandle(Process.GetCurrentProcess().MainModule.ModuleName), _
                                            0)

        End If
    End Sub

    Private Sub ToggleCursorHook(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumClockBox.CheckedChanged

        Dim MousePointerXMax As Integer
        MousePointerXMax = _
            System.Windows.Forms.Screen.FromHandle(Me.Handle).Bounds.Right()
        ' The maxima follow the bounds of the screen showing this form and are recomputed on each
        ' toggle. Example: a 1920x1080 screen at the origin gives 1920 and 1080.
        NumericUpDown01.Maximum = MousePointerXMax

        Dim MousePointerYMax As Integer
        MousePointerYMax = _
            System.Windows.Forms.Screen.FromHandle(Me.Handle).Bounds.Bottom()
        NumericUpDown02.Maximum = MousePointerYMax

        Dim CheckedState As Boolean = DirectCast(sender, CheckBox).Checked
        If Not CheckedState Then
            NativeMethods.UnhookWindowsHookEx(_cursorHookHandle)
        ElseIf CheckedState = True Then
            ' リプレース側がONになっている場合は、強制的に解除
            ChangeEnabledBox.Checked = False
            _cursorHookHandle = NativeMethods.SetWindowsHookEx(13, _
                                               _cursorHookDelegate, _
                                               NativeMethods.GetModuleHandle(Process.GetCurrentProcess().MainModule.ModuleName), _
                                               0)
        End If
    End Sub

    Private Sub RefreshTree(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DefaultButton.Click
        RefreshStorage()
    End Sub

    ''' <summary>
    ''' Checking CheckBox20 (Always) disables the four modifier checkboxes. Their Checked values are
    ''' left unchanged.
    ''' </summary>
    Private Sub SetReplaceModifiersEnabled(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox20.CheckedChanged
        CheckBox16.Enabled = Not DirectCast(sender, CheckBox).Checked
        CheckBox15.Enabled = Not DirectCast(sender, CheckBox).Checked
        CheckBox14.Enabled = Not DirectCast(sender, CheckBox).Checked
        CheckBox13.Enabled = Not DirectCast(sender, CheckBox).Checked
    End Sub

    ''' <summary>
    ''' Same rule for SnapEnabledBox (Always) and its four checkboxes.
    ''' </summary>
    Private Sub SetHotkeyModifiersEnabled(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SnapEnabledBox.CheckedChanged
        CheckBox04.Enabled = Not DirectCast(sender, CheckBox).Checked
        CheckBox03.Enabled = Not DirectCast(sender, CheckBox).Checked
        CheckBox02.Enabled = Not DirectCast(sender, CheckBox).Checked
        CheckBox11.Enabled = Not DirectCast(sender, CheckBox).Checked
    End Sub

    Private Sub ShowAboutDialog(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BrowseButton.Click
        My.Forms.AboutDialog.ShowDialog()
    End Sub

#End Region


#Region "グリッドビューのイベント処理"


    ''' <summary>
    ''' Finds a node again by walking its index path from the tree roots, so the result is the node
    ''' currently at that position in NavigationTree. A -1 index or any exception returns Nothing.
    ''' Levels above 3 are returned unchanged.
    ''' </summary>
    Private Function ResolveTreeNode(ByVal SelectedNd As TreeNode) As TreeNode

        Dim targetGroupIndex As Integer = -1
        Dim targetKeyTypeIndex As Integer = -1
        Dim targetKeyIndex As Integer = -1
        Dim targetAppIndex As Integer = -1

        Try

            If IsNothing(SelectedNd) Then
                Return Nothing
            End If

            Select Case SelectedNd.Level
                Case 0
                    ' グループ ノードが選択された場合
                    targetGroupIndex = SelectedNd.Index
                    If targetGroupIndex = -1 Then
                        Return Nothing
                    Else
                        Return Me.NavigationTree.Nodes(targetGroupIndex)
                    End If
                Case 1
                    ' アプリ ノードが選択された場合
                    targetGroupIndex = SelectedNd.Parent.Index
                    targetKeyTypeIndex = SelectedNd.Index
                    If targetGroupIndex = -1 OrElse targetKeyTypeIndex = -1 Then
                        Return Nothing
                    Else
                        Return Me.NavigationTree.Nodes(targetGroupIndex).Nodes(targetKeyTypeIndex)
                    End If
                Case 2
                    ' キータイプ ノードが選択された場合
                    targetGroupIndex = SelectedNd.Parent.Parent.Index
                    targetKeyTypeIndex = SelectedNd.Parent.Index
                    targetKeyIndex = SelectedNd.Index
                    If targetGroupIndex = -1 OrElse targetKeyTypeIndex = -1 OrElse targetKeyIndex = -1 Then
                        Return Nothing
                    Else
                        Return Me.NavigationTree.Nodes(targetGroupIndex). _
                                Nodes(targetKeyTypeIndex). _
                                Nodes(targetKeyIndex)
                    End If

                Case 3
                    ' キー ノードが選択された場合
                    targetGroupIndex = SelectedNd.Parent.Parent.Parent.Index
                    targetKeyTypeIndex = SelectedNd.Parent.Parent.Index
                    targetKeyIndex = SelectedNd.Parent.Index
                    targetAppIndex = SelectedNd.Index
                    If targetGroupIndex = -1 OrElse targetKeyTypeIndex = -1 OrElse targetKeyIndex = -1 OrElse targetAppIndex = -1 Then
                        Return Nothing
                    Else
                        Return Me.NavigationTree.Nodes(targetGroupIndex). _
                                Nodes(targetKeyTypeIndex). _
                                Nodes(targetKeyIndex). _
                                Nodes(targetAppIndex)
                    End If
                Case Else
                    Return SelectedNd
            End Select

        Catch ex As Exception
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Moving over the form or a group panel resets the hint to the overview. Individual controls
    ''' set their own text on hover.
    ''' </summary>
    Private Sub ShowOverviewHelp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove, GroupBox01.MouseMove, GroupBox02.MouseMove, GroupBox03.MouseMove, GroupBox04.MouseMove
        HintLabel.Text = _
            "ここに各項目の説明が表示されます。" & vbNewLine & _
            vbNewLine & _
            "それぞれ機能説明を見るには、" & vbNewLine & _
            "各項目にカーソルを合わせてください。" & vbNewLine & _
            vbNewLine & _
            "簡単に注意事項も記載されています。" & vbNewLine
    End Sub

    Private Sub ShowOverviewHelpOnEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles HintLabel.MouseHover
        HintLabel.Text = _
            "ここに各項目の説明が表示されます。" & vbNewLine & _
            vbNewLine & _
            "それぞれ機能説明を見るには、" & vbNewLine & _
            "各項目にカーソルを合わせてください。" & vbNewLine & _
            vbNewLine & _
            "簡単に注意事項も記載されています。" & vbNewLine
    End Sub

    Private Sub ShowAddHelp(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button04.MouseHover, Button07.MouseHover, Button08.MouseHover, Button12.MouseHover
        HintLabel.Text = _
            "[追加]ボタンをクリックすると" & vbNewLine & _
            "記述した設定を新たに追加します。" & vbNewLine
    End Sub

    Private Sub ShowChangeHelp(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button05.MouseHover, Button06.MouseHover, Button09.MouseHover, Button11.MouseHover
        HintLabel.Text = _
            "[変更]ボタンをクリックすると" & vbNewLine & _
            "編集した内容を設定に反映します。" & vbNewLine
    End Sub

    Private Sub ShowDeleteHelp(ByVal sender As System.Object, ByVal e As System.EventArgs)
        HintLabel.Text = _
            "[削除]ボタンをクリックすると" & vbNewLine & _
            "選択された設定と配下を削除します。" & vbNewLine
    End Sub

    Private Sub ShowKeyRepeatHelp(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox10.MouseHover, CheckBox19.MouseHover
        HintLabel.Text = _
            "キーリピートの有無を指定します。" & vbNewLine & _
            vbNewLine & _
            "ホットキーでは、無効推奨です。" & vbNewLine & _
            "リプレースキーでは、有効推奨です。" & vbNewLine
    End Sub

    Private Sub ShowTargetFileHelp(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox01.MouseHover
        HintLabel.Text = _
            "対象のファイル名を指定します。" & vbNewLine & _
            "必ず設定する必要があります。" & vbNewLine & _
            "※フルパスで指定しないでください。" & vbNewLine & vbNewLine & _
            "ウィンドウズ全体に適用したい場合は、" & vbNewLine & _
            "既存のグローバル設定に登録して下さい。" & vbNewLine
    End Sub

    Private Sub ShowWindowTitleHelp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TextBox02.MouseMove
        HintLabel.Text = _
            "対象のウィンドウタイトルを指定します。" & vbNewLine & _
            "設定することを推奨します。" & vbNewLine & _
            vbNewLine & _
            "ウィンドウズ全体に適用したい場合は、" & vbNewLine & _
            "既存のグローバル設定に登録して下さい。" & vbNewLine
    End Sub

    Private Sub ShowTitleMatchHelp(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox01.MouseHover
        HintLabel.Text = _
            "ウィンドウタイトルの検索方法を指定します。" & vbNewLine & vbNewLine & _
            "無効だと部分一致となり、" & vbNewLine & _
            "有効だと完全一致となります。" & vbNewLine
    End Sub

    Private Sub ShowFileDialogHelp(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AppFileButton.MouseHover
        HintLabel.Text = _
            "ファイル選択のダイアログを開きます。" & vbNewLine
    End Sub

    Private Sub ShowPhysicalKeyHelp(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox01.MouseHover, ComboBox04.MouseHover
        HintLabel.Text = _
            "物理キーボードのボタンを指定します。" & vbNewLine & _
            "実際に指で押すボタンを設定してください。" & vbNewLine
    End Sub

    Private Sub ShowSendKeyHelp(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox02.MouseHover, ComboBox05.MouseHover
        HintLabel.Text = _
            "送信するキーイベントを指定します。" & vbNewLine & _
            "アプリケーションに対して送信する" & vbNewLine & _
            "キーイベントを設定してください。" & vbNewLine
    End Sub

    Private Sub ShowModifierKeyHelp(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox02.MouseHover, CheckBox03.MouseHover, CheckBox04.MouseHover, CheckBox11.MouseHover, CheckBox13.MouseHover, CheckBox14.MouseHover, CheckBox15.MouseHover, CheckBox16.MouseHover, CheckBox20.MouseHover, SnapEnabledBox.MouseHover
        HintLabel.Text = _
            "物理キーと組み合わせる" & vbNewLine & _
            "ファンクション(修飾)キーを指定します。" & vbNewLine & vbNewLine & _
            "Alwaysを有効にした場合は、" & vbNewLine & _
            "押されたファンクションキーに" & vbNewLine & _
            "関係なく動作します。" & vbNewLine
    End Sub

    Private Sub ShowConditionHelp(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox05.MouseHover, CheckBox12.MouseHover, CheckBox18.MouseHover, CheckBox17.MouseHover
        HintLabel.Text = _
            "動作条件を指定します。" & vbNewLine & vbNewLine & _
            "CapsLockやNumLockがオンの時だけ" & vbNewLine & _
            "動作するように設定できます" & vbNewLine
    End Sub

    Private Sub ShowActionTypeHelp(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton01.MouseHover, RadioButton02.MouseHover, RadioButton03.MouseHover, RadioButton04.MouseHover
        HintLabel.Text = _
            "ホットキーに対する動作を指定します。" & vbNewLine & vbNewLine & _
            "キーマクロ：キーイベントを送信します" & vbNewLine & _
            "マウス移動：カーソルを移動します" & vbNewLine & _
            "マウス操作：マウスの操作をします *1" & vbNewLine & _
            "ウェイトのみ：処理を待機します *2" & vbNewLine & vbNewLine & _
            "*1. マウスクリックやホイール操作" & vbNewLine & _
            "*2. 単位は" & Chr(34) & "ms" & Chr(34) & "です。" & vbNewLine & vbNewLine & _
            "※ウェイトは必要最低限に絞りましょう。"
    End Sub

    Private Sub ShowSendModifierHelp(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox06.MouseHover, CheckBox07.MouseHover, CheckBox08.MouseHover, CheckBox09.MouseHover
        HintLabel.Text = _
            "送信キーと組み合わせる" & vbNewLine & _
            "ファンクション(修飾)キーを指定します。" & vbNewLine
    End Sub

    Private Sub ShowClickHelp(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox03.MouseHover
        HintLabel.Text = _
            "クリックやホイールの操作を指定します。" & vbNewLine & vbNewLine & _
            "クリック時の押して放す間隔は、" & vbNewLine & _
            "ウェイトに記入することで設定可能です。" & vbNewLine
    End Sub

    Private Sub ShowImportHelp(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button01.MouseHover
        HintLabel.Text = _
            "ファイルから設定をインポートします。" & vbNewLine & _
            "入力の方法は、２種類あります。" & vbNewLine & _
            vbNewLine & _
            "■追加モード" & vbNewLine & _
            "現在の設定を保持したまま、追加でファイルから" & vbNewLine & _
            "アプリ設定をインポートします。" & vbNewLine & _
            "グローバル設定を除き、現在設定とファイル内設定で" & vbNewLine & _
            "重複する項目があっても、統合されません。" & vbNewLine & _
            vbNewLine & _
            "■全設定上書き" & vbNewLine & _
            "全ての設定がいったん初期化された後に" & vbNewLine & _
            "選択したファイルから設定をリカバリします。" & vbNewLine
    End Sub

    Private Sub ShowExportHelp(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button03.MouseHover
        HintLabel.Text = _
            "現在の設定をエクスポートします。" & vbNewLine & _
            "出力の方法は、２種類あります。" & vbNewLine & _
            vbNewLine & _
            "■選択箇所のみ" & vbNewLine & _
            "選択されているアプリ設定のみバックアップします。" & vbNewLine & _
            "統合ボタンで入力できるファイルもこのデータ形式です。" & vbNewLine & _
            "設定を別PC等と共有したい場合にもご利用ください。" & vbNewLine & _
            vbNewLine & _
            "■全設定" & vbNewLine & _
            "全アプリケーション設定をバックアップします。" & vbNewLine & _
            "統合機能ではこのデータ形式のファイルを" & vbNewLine & _
            "サポートしていませんのでご注意ください。" & vbNewLine
    End Sub

    Private Sub ShowReloadHelp(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button02.MouseHover
        HintLabel.Text = _
            "現在の設定を初期化した後に、" & vbNewLine & _
            "既定ファイルを読み込みます。" & vbNewLine
    End Sub

    Private Sub ShowSaveDefaultHelp(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.MouseHover
        HintLabel.Text = _
            "現在の設定を既定ファイルに保存します。" & vbNewLine
    End Sub

    Private Sub ShowTreeOrderHelp(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UpButton.MouseHover, DownButton.MouseHover
        HintLabel.Text = _
            "ツリービューの順番を変更します。" & vbNewLine & _
            vbNewLine & _
            "ツリーノードの順番は、" & vbNewLine & _
            "そのまま優先順位になります。" & vbNewLine & _
            vbNewLine & _
            "上にいくほど優先順位が上がります。" & vbNewLine & _
            "下にいくほど優先順位が下がります。" & vbNewLine
    End Sub

#End Region

End Class
