Imports System.Xml

Partial Public Class MainForm
    Inherits Form

#Region " ローカル変数宣言 "

#End Region


    ''' <summary>
    ''' 修飾キーの表示名を返します。
    ''' </summary>
    ''' <param name="fsMods">修飾キー</param>
    Private Function ModifierToText(ByVal fsMods As ModifierKeys) As String

        ' Only single flags have names. Combined values such as 3 (Alt with Ctrl) return
        ' "Unknown".
        Select Case fsMods
            Case 1
                Return "Alt"
            Case 2
                Return "Ctrl"
            Case 4
                Return "Shift"
            Case 8
                Return "Win"
            Case Else
                Return "Unknown"
        End Select

    End Function

    ''' <summary>
    ''' 指定されたINIファイルに設定を上書き出力します。
    ''' </summary>
    ''' <param name="iniFilePath">保存するINIファイルパス</param>
    Public Sub SaveSettings(ByVal iniFilePath As String)

        ' CInt(True) is -1 in Visual Basic, so Math.Abs turns each flag into 1 and False into 0.
        ' The INI file then holds only 0 or 1 for these switches.
        AppUtilities.WritePrivateProfileString("KeyboardButler", "WindowSnap", Math.Abs(CInt(_windowSnapEnabled)).ToString, iniFilePath)
        AppUtilities.WritePrivateProfileString("KeyboardButler", "WindowChange", Math.Abs(CInt(_windowSpreadEnabled)).ToString, iniFilePath)
        ' The operation mode is written as its numeric byte value.
        AppUtilities.WritePrivateProfileString("KeyboardButler", "OperationMode", DisplayMode.ToString, iniFilePath)
        AppUtilities.WritePrivateProfileString("KeyboardButler", "NumClock", Math.Abs(CInt(_numClockEnabled)).ToString, iniFilePath)
        AppUtilities.WritePrivateProfileString("KeyboardButler", "KbbSwitch", Math.Abs(CInt(_suspended)).ToString, iniFilePath)
        ' Modifier keys are written as their integer flag value. With the values used in
        ' ModifierToText, Ctrl+Shift is written as 6.
        AppUtilities.WritePrivateProfileString("KeyboardButler", "SnapFuncKey", CInt(SnapFuncKey).ToString, iniFilePath)
        AppUtilities.WritePrivateProfileString("KeyboardButler", "ChangeFuncKey", CInt(ChangeFuncKey).ToString, iniFilePath)
        AppUtilities.WritePrivateProfileString("KeyboardButler", "SwitchKeyCode", SwitchKeyCode.ToString, iniFilePath)
        AppUtilities.WritePrivateProfileString("KeyboardButler", "SwitchKeyName", _switchKeyName, iniFilePath)

    End Sub

    ''' <summary>
    ''' XMLファイルから設定を読み込み、キーアサインリストを更新します。
    ''' </summary>
    ''' <param name="filePath">読み込むXMLファイルパス</param>
    Private Function LoadSettings(ByVal filePath As String, Optional ByVal addMode As Boolean = False) As Boolean

        Dim rec As ProfileValues
        Dim mac As MacroDraft
        Dim key As ReplaceKeyDraft
        Dim smk As ShortcutDraft
        Dim xmlAsign As XmlDocument = New XmlDocument
        Dim xmlApp As XmlElement
        Dim xmlKey As XmlElement
        Dim xmlMacro As XmlElement
        Dim xmlRep As XmlElement
        Dim nextApp As Integer
        Dim apCnt As Integer
        Dim wot As Integer
        Dim kmac As Integer
        ' work starts with one empty element. If the root element has no children, this default
        ' entry is what gets copied on a normal load.
        Dim work(0) As AppEntry

        xmlAsign.XmlResolver = Nothing

        Try
            xmlAsign.Load(filePath)

        Catch ex1 As IO.IOException
            ' FileNotFoundException derives from IOException, so a missing file lands here. Only
            ' when the file does not exist is a single global entry built and True returned; any
            ' other read failure shows the message and returns False.
            If Not My.Computer.FileSystem.FileExists(filePath) Then

                rec.AppName = "グローバル設定"
                rec.FileName = "*.*"
                rec.FindMode = False
                ReDim Preserve work(0)
                work(0).AppName = rec.AppName
                work(0).FileName = rec.FileName
                work(0).FindMode = rec.FindMode
                ' The old list is dropped before copying, so the global entry replaces the
                ' previous settings outright.
                Applications = Nothing
                If Not IsNothing(work) Then CopyApplications(work, Applications)
                Return True

            Else
                DialogHelper.ShowMessage(Me, ex1.Message, AppUtilities.AppInfo.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If

        Catch ex2 As XmlException
            DialogHelper.ShowMessage(Me, "ファイルのデータ形式が不正です。" & vbCrLf & vbCrLf & ex2.Message, AppUtilities.AppInfo.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False

        End Try

        ' Everything is built in work first, and Applications is touched only after the whole
        ' document has been walked. Any exception here therefore returns False and leaves the
        ' current list as it was.
        Try
            apCnt = 0
            For Each xmlApp In xmlAsign.DocumentElement.ChildNodes
                rec.AppName = ""
                rec.FileName = ""
                rec.FindMode = False
                rec.AppName = ReadXmlString(xmlApp, "AppName", "")
                rec.FileName = ReadXmlString(xmlApp, "FileName", "")
                rec.FindMode = ReadXmlInteger(xmlApp, "AppFindMode", 0)

                ' On a normal load the first application in the file is always replaced by the
                ' global "*.*" entry, so Applications(0) is the global settings whatever the file
                ' says. A merge (addMode True) keeps the first entry as read.
                If addMode = False AndAlso apCnt = 0 Then
                    rec.AppName = "グローバル設定"
                    rec.FileName = "*.*"
                    rec.FindMode = False
                End If

                ' An application with neither a name nor a file name ends the list, and entries
                ' after it in the file are not read. With addMode False this never triggers at the
                ' first entry, because that entry was just forced to the global values.
                If rec.AppName = "" And rec.FileName = "" Then Exit For

                ReDim Preserve work(apCnt)
                work(apCnt).AppName = rec.AppName
                work(apCnt).FileName = rec.FileName
                work(apCnt).FindMode = rec.FindMode

                nextApp = 0
                wot = 0
                If Not IsNothing(xmlApp.Item("ShortcutKey")) Then

                    For Each xmlKey In xmlApp.Item("ShortcutKey").ChildNodes
                        smk.Key = Nothing
                        smk.Modifiers = Nothing
                        smk.Repeat = Nothing
                        smk.CapsLock = Nothing
                        smk.NumLock = Nothing

                        ' Child names carry the entry's position, e.g. the third shortcut must use
                        ' SCK2_Key. Numbering must run from 0 without gaps, because a missing name
                        ' reads as 0 and ends the list.
                        smk.Key = ReadXmlInteger(xmlKey, "SCK" & nextApp.ToString & "_Key", 0)
                        smk.Modifiers = ReadXmlInteger(xmlKey, "SCK" & nextApp.ToString & "_fsMods", 0)
                        smk.Repeat = ReadXmlInteger(xmlKey, "SCK" & nextApp.ToString & "_Repeat", 0)
                        smk.CapsLock = ReadXmlInteger(xmlKey, "SCK" & nextApp.ToString & "_CapsLock", 0)
                        smk.NumLock = ReadXmlInteger(xmlKey, "SCK" & nextApp.ToString & "_NumLock", 0)

                        ' The first shortcut whose key is 0 or missing, or whose modifiers are
                        ' negative, ends this application's shortcut list. Siblings after it are
                        ' not read.
                        If smk.Key > 0 And smk.Modifiers >= 0 Then

                            ReDim Preserve work(apCnt).ShortcutKeys(nextApp)
                            work(apCnt).ShortcutKeys(nextApp).KeyCode = smk.Key
                            work(apCnt).ShortcutKeys(nextApp).Modifiers = smk.Modifiers
                            work(apCnt).ShortcutKeys(nextApp).Repeat = smk.Repeat
                            work(apCnt).ShortcutKeys(nextApp).CapsLock = smk.CapsLock
                            work(apCnt).ShortcutKeys(nextApp).NumLock = smk.NumLock

                            ' Macro numbering restarts at 0 for each shortcut, e.g. the first step
                            ' of the second shortcut is SCK1_KeyMacro0_Mode.
                            kmac = 0
                            If Not IsNothing(xmlKey.Item("KeyMacro")) Then

                                For Each xmlMacro In xmlKey.Item("KeyMacro").ChildNodes
                                    ' Mode decides which fields follow: 1 is a key with modifiers
                                    ' and wait, 2 is X and Y, 3 is a mouse action, 4 is a wait
                                    ' only. Mode 0 ends the macro list.
                                    mac.Mode = ReadXmlInteger(xmlMacro, "SCK" & nextApp.ToString & "_KeyMacro" & kmac.ToString & "_Mode", 0)

                                    Select Case mac.Mode
                                        Case 1
                                            mac.Key = ReadXmlInteger(xmlMacro, "SCK" & nextApp.ToString & "_KeyMacro" & kmac.ToString & "_Key", 0)
                                            mac.Modifiers = ReadXmlInteger(xmlMacro, "SCK" & nextApp.ToString & "_KeyMacro" & kmac.ToString & "_fsMods", 0)
                                            mac.Wait = ReadXmlInteger(xmlMacro, "SCK" & nextApp.ToString & "_KeyMacro" & kmac.ToString & "_Wait", 0)
                                            If mac.Key > 0 And mac.Modifiers >= 0 And mac.Wait >= 0 Then

                                                ReDim Preserve work(apCnt).ShortcutKeys(nextApp).Steps(kmac)
                                                work(apCnt).ShortcutKeys(nextApp).Steps(kmac).Shortcut = mac.Mode
                                                work(apCnt).ShortcutKeys(nextApp).Steps(kmac).Key = mac.Key
                                                ' For key steps the modifiers are kept in
                                                ' RepeatCount and the wait in Sequence. Code reading
                                                ' Macros must use the same fields.
                                                work(apCnt).ShortcutKeys(nextApp).Steps(kmac).RepeatCount = mac.Modifiers
                                                work(apCnt).ShortcutKeys(nextApp).Steps(kmac).Sequence = mac.Wait

                                            Else
                                                Exit For
                                            End If

                                        Case 2
                                            mac.X = ReadXmlInteger(xmlMacro, "SCK" & nextApp.ToString & "_KeyMacro" & kmac.ToString & "_X", 0)
                                            mac.Y = ReadXmlInteger(xmlMacro, "SCK" & nextApp.ToString & "_KeyMacro" & kmac.ToString & "_Y", 0)
                                            If mac.X >= 0 And mac.Y >= 0 Then

                                                ReDim Preserve work(apCnt).ShortcutKeys(nextApp).Steps(kmac)
                                                work(apCnt).ShortcutKeys(nextApp).Steps(kmac).Shortcut = mac.Mode
                                                ' X and Y are kept in Timestamp and Flags.
                                                work(apCnt).ShortcutKeys(nextApp).Steps(kmac).Timestamp = mac.X
                                                work(apCnt).ShortcutKeys(nextApp).Steps(kmac).Flags = mac.Y

                                            Else
                                                Exit For
                                            End If

                                        Case 3
                                            mac.MouseAction = ReadXmlInteger(xmlMacro, "SCK" & nextApp.ToString & "_KeyMacro" & kmac.ToString & "_MouseAction", 0)
                                            Select Case mac.MouseAction
                                                ' Actions 2, 32 and 8 carry a wait, kept in
                                                ' Sequence. Actions 128 and 512 carry a wheel amount
                                                ' instead.
                                                Case 2, 32, 8
                                                    mac.Wait = ReadXmlInteger(xmlMacro, "SCK" & nextApp.ToString & "_KeyMacro" & kmac.ToString & "_Wait", 0)
                                                    If mac.MouseAction > 0 And mac.Wait >= 0 Then

                                                        ReDim Preserve work(apCnt).ShortcutKeys(nextApp).Steps(kmac)
                                                        work(apCnt).ShortcutKeys(nextApp).Steps(kmac).Shortcut = mac.Mode
                                                        work(apCnt).ShortcutKeys(nextApp).Steps(kmac).Context = mac.MouseAction
                                                        work(apCnt).ShortcutKeys(nextApp).Steps(kmac).Sequence = mac.Wait

                                                    Else
                                                        Exit For
                                                    End If

                                                Case 128, 512
                                                    ' The wheel amount defaults to 1 when absent, unlike
                                                    ' the other fields, which default to 0.
                                                    mac.MouseWheel = ReadXmlInteger(xmlMacro, "SCK" & nextApp.ToString & "_KeyMacro" & kmac.ToString & "_MouseWheel", 1)
                                                    If mac.MouseAction > 0 And mac.MouseWheel >= 0 Then

                                                        ReDim Preserve work(apCnt).ShortcutKeys(nextApp).Steps(kmac)
                                                        work(apCnt).ShortcutKeys(nextApp).Steps(kmac).Shortcut = mac.Mode
                                                        work(apCnt).ShortcutKeys(nextApp).Steps(kmac).Context = mac.MouseAction
                                                        ' The wheel amount is kept in ScanCode.
                                                        work(apCnt).ShortcutKeys(nextApp).Steps(kmac).ScanCode = mac.MouseWheel

                                                    Else
                                                        Exit For
                                                    End If

                                            End Select

                                        Case 4
                                            mac.Wait = ReadXmlInteger(xmlMacro, "SCK" & nextApp.ToString & "_KeyMacro" & kmac.ToString & "_Wait", 0)
                                            If mac.Wait >= 0 Then

                                                ReDim Preserve work(apCnt).ShortcutKeys(nextApp).Steps(kmac)
                                                work(apCnt).ShortcutKeys(nextApp).Steps(kmac).Shortcut = mac.Mode
                                                work(apCnt).ShortcutKeys(nextApp).Steps(kmac).Sequence = mac.Wait

                                            Else
                                                Exit For
                                            End If

                                        Case 0
                                            Exit For

                                    End Select

                                    kmac += 1

                                Next xmlMacro

                            End If
                        Else
                            Exit For
                        End If

                        nextApp += 1
                        wot += 1

                    Next xmlKey

                End If

                ' Replace-key numbering restarts at 0 (RPK0_...) regardless of how many shortcuts
                ' were read.
                nextApp = 0
                If Not IsNothing(xmlApp.Item("ReplaceKey")) Then

                    For Each xmlRep In xmlApp.Item("ReplaceKey").ChildNodes
                        key.PhysicalKey = Nothing
                        key.LogicalKey = Nothing
                        key.Modifiers = Nothing
                        key.Repeat = Nothing
                        key.CapsLock = Nothing
                        key.NumLock = Nothing

                        key.PhysicalKey = ReadXmlInteger(xmlRep, "RPK" & nextApp.ToString & "_PhysicalKey", 0)
                        key.LogicalKey = ReadXmlInteger(xmlRep, "RPK" & nextApp.ToString & "_LogicalKey", 0)
                        key.Modifiers = ReadXmlInteger(xmlRep, "RPK" & nextApp.ToString & "_fsMods", 0)
                        key.Repeat = ReadXmlInteger(xmlRep, "RPK" & nextApp.ToString & "_Repeat", 0)
                        key.CapsLock = ReadXmlInteger(xmlRep, "RPK" & nextApp.ToString & "_CapsLock", 0)
                        key.NumLock = ReadXmlInteger(xmlRep, "RPK" & nextApp.ToString & "_NumLock", 0)

                        ' A replace key needs both a physical and a logical key above 0. The first
                        ' one lacking either ends the list.
                        If key.PhysicalKey > 0 And key.LogicalKey > 0 Then

                            ReDim Preserve work(apCnt).ReplaceKeys(nextApp)
                            work(apCnt).ReplaceKeys(nextApp).SourceKey = key.PhysicalKey
                            work(apCnt).ReplaceKeys(nextApp).TargetKey = key.LogicalKey
                            work(apCnt).ReplaceKeys(nextApp).Modifiers = key.Modifiers
                            work(apCnt).ReplaceKeys(nextApp).Repeat = key.Repeat
                            work(apCnt).ReplaceKeys(nextApp).CapsLock = key.CapsLock
                            work(apCnt).ReplaceKeys(nextApp).NumLock = key.NumLock

                        Else
                            Exit For
                        End If

                        nextApp += 1
                        wot += 1

                    Next xmlRep

                End If

                apCnt += 1

            Next xmlApp

        Catch ex3 As Exception
            ' Parsing failures return False without a message, unlike load failures.
            Return False

        End Try
        ' With addMode True the applications read, if any, are added after the current ones; otherwise
        ' the current list is replaced.
        If addMode = True Then
            If apCnt > 0 Then AppendApplications(work, Applications)
        Else
            If Not IsNothing(work) Then CopyApplications(work, Applications)
        End If
        Return True

    End Function

    ''' <summary>
    ''' ツリービューで選択されたアプリケーションの子ノードに設定します。
    ''' </summary>
    ''' <param name="filePath">読み込むXMLファイルのパス</param>
    ''' <param name="look">選択されたツリーノードへの参照</param>
    Private Function LoadProfileNodes(ByVal filePath As String, ByVal look As TreeNode) As Boolean

        Dim mac As MacroDraft
        Dim key As ReplaceKeyDraft
        Dim smk As ShortcutDraft
        Dim xmlAsign As XmlDocument = New XmlDocument
        Dim xmlApp As XmlElement
        Dim xmlKey As XmlElement
        Dim xmlMacro As XmlElement
        Dim xmlRep As XmlElement
        Dim wot As Integer
        Dim kmac As Integer
        Dim scnt As Integer
        Dim look2 As Integer

        xmlAsign.XmlResolver = Nothing

        Try
            xmlAsign.Load(filePath)

        Catch ex1 As IO.IOException
            ' Unlike LoadSettings, a missing file is reported as an error here rather than
            ' replaced by a default.
            DialogHelper.ShowMessage(Me, ex1.Message, AppUtilities.AppInfo.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False

        Catch ex2 As XmlException
            DialogHelper.ShowMessage(Me, "ファイルのデータ形式が不正です。" & vbCrLf & vbCrLf & ex2.Message, AppUtilities.AppInfo.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False

        End Try

        ' look.Tag must hold the index of the selected application in Applications. The file's
        ' shortcuts and replace keys are added to that entry.
        look2 = CInt(look.Tag)
        ' Only the first application element, Application0, is read from the file; the others are
        ' ignored. A file without it adds nothing.
        xmlApp = xmlAsign.DocumentElement.Item("Application0")
        If IsNothing(xmlApp) Then Return False

        wot = 0
        ' Starting scnt at the current length appends after the existing shortcuts instead of
        ' overwriting them. With 3 shortcuts already present, the file's SCK0 becomes
        ' Shortcuts(3).
        If IsNothing(Applications(look2).ShortcutKeys) Then
            scnt = 0
        Else
            scnt = Applications(look2).ShortcutKeys.Length
        End If
        If Not IsNothing(xmlApp.Item("ShortcutKey")) Then

            For Each xmlKey In xmlApp.Item("ShortcutKey").ChildNodes
                ' Names follow the position in the file (wot), while the target index is scnt. The
                ' two differ by the number of shortcuts that were already present.
                smk.Key = ReadXmlInteger(xmlKey, "SCK" & wot.ToString & "_Key", 0)
                smk.Modifiers = ReadXmlInteger(xmlKey, "SCK" & wot.ToString & "_fsMods", 0)
                smk.Repeat = ReadXmlInteger(xmlKey, "SCK" & wot.ToString & "_Repeat", 0)
                smk.CapsLock = ReadXmlInteger(xmlKey, "SCK" & wot.ToString & "_CapsLock", 0)
                smk.NumLock = ReadXmlInteger(xmlKey, "SCK" & wot.ToString & "_NumLock", 0)

                ' As in LoadSettings, the first shortcut with a key of 0 or negative modifiers
                ' ends the list.
                If smk.Key > 0 And smk.Modifiers >= 0 Then

                    ' Entries go straight into Applications as they are read. When the loop stops
                    ' at an invalid entry, the ones before it stay added.
                    ReDim Preserve Applications(look2).ShortcutKeys(scnt)
                    Applications(look2).ShortcutKeys(scnt).KeyCode = smk.Key
                    Applications(look2).ShortcutKeys(scnt).Modifiers = smk.Modifiers
                    Applications(look2).ShortcutKeys(scnt).Repeat = smk.Repeat
                    Applications(look2).ShortcutKeys(scnt).CapsLock = smk.CapsLock
                    Applications(look2).ShortcutKeys(scnt).NumLock = smk.NumLock

                    kmac = 0
                    If Not IsNothing(xmlKey.Item("KeyMacro")) Then

                        For Each xmlMacro In xmlKey.Item("KeyMacro").ChildNodes
                            mac.Mode = ReadXmlInteger(xmlMacro, "SCK" & wot.ToString & "_KeyMacro" & kmac.ToString & "_Mode", 0)

                            Select Case mac.Mode
                                Case 1
                                    mac.Key = ReadXmlInteger(xmlMacro, "SCK" & wot.ToString & "_KeyMacro" & kmac.ToString & "_Key", 0)
                                    mac.Modifiers = ReadXmlInteger(xmlMacro, "SCK" & wot.ToString & "_KeyMacro" & kmac.ToString & "_fsMods", 0)
                                    mac.Wait = ReadXmlInteger(xmlMacro, "SCK" & wot.ToString & "_KeyMacro" & kmac.ToString & "_Wait", 0)
                                    If mac.Key > 0 And mac.Modifiers >= 0 And mac.Wait >= 0 Then

                                        ReDim Preserve Applications(look2).ShortcutKeys(scnt).Steps(kmac)
                                        Applications(look2).ShortcutKeys(scnt).Steps(kmac).Shortcut = mac.Mode
                                        Applications(look2).ShortcutKeys(scnt).Steps(kmac).Key = mac.Key
                                        Applications(look2).ShortcutKeys(scnt).Steps(kmac).RepeatCount = mac.Modifiers
                                        Applications(look2).ShortcutKeys(scnt).Steps(kmac).Sequence = mac.Wait

                                    Else
                                        Exit For
                                    End If

                                Case 2
                                    mac.X = ReadXmlInteger(xmlMacro, "SCK" & wot.ToString & "_KeyMacro" & kmac.ToString & "_X", 0)
                                    mac.Y = ReadXmlInteger(xmlMacro, "SCK" & wot.ToString & "_KeyMacro" & kmac.ToString & "_Y", 0)
                                    If mac.X >= 0 And mac.Y >= 0 Then

                                        ReDim Preserve Applications(look2).ShortcutKeys(scnt).Steps(kmac)
                                        Applications(look2).ShortcutKeys(scnt).Steps(kmac).Shortcut = mac.Mode
                                        Applications(look2).ShortcutKeys(scnt).Steps(kmac).Timestamp = mac.X
                                        Applications(look2).ShortcutKeys(scnt).Steps(kmac).Flags = mac.Y

                                    Else
                                        Exit For
                                    End If

                                Case 3
                                    mac.MouseAction = ReadXmlInteger(xmlMacro, "SCK" & wot.ToString & "_KeyMacro" & kmac.ToString & "_MouseAction", 0)
                                    Select Case mac.MouseAction
                                        Case 2, 32, 8
                                            mac.Wait = ReadXmlInteger(xmlMacro, "SCK" & wot.ToString & "_KeyMacro" & kmac.ToString & "_Wait", 0)
                                            If mac.MouseAction > 0 And mac.Wait >= 0 Then

                                                ReDim Preserve Applications(look2).ShortcutKeys(scnt).Steps(kmac)
                                                Applications(look2).ShortcutKeys(scnt).Steps(kmac).Shortcut = mac.Mode
                                                Applications(look2).ShortcutKeys(scnt).Steps(kmac).Context = mac.MouseAction
                                                Applications(look2).ShortcutKeys(scnt).Steps(kmac).Sequence = mac.Wait

                                            Else
                                                Exit For
                                            End If

                                        Case 128, 512
                                            mac.MouseWheel = ReadXmlInteger(xmlMacro, "SCK" & wot.ToString & "_KeyMacro" & kmac.ToString & "_MouseWheel", 1)
                                            If mac.MouseAction > 0 And mac.MouseWheel >= 0 Then

                                                ReDim Preserve Applications(look2).ShortcutKeys(scnt).Steps(kmac)
                                                Applications(look2).ShortcutKeys(scnt).Steps(kmac).Shortcut = mac.Mode
                                                Applications(look2).ShortcutKeys(scnt).Steps(kmac).Context = mac.MouseAction
                                                Applications(look2).ShortcutKeys(scnt).Steps(kmac).ScanCode = mac.MouseWheel

                                            Else
                                                Exit For
                                            End If
                                    End Select

                                Case 4
                                    mac.Wait = ReadXmlInteger(xmlMacro, "SCK" & wot.ToString & "_KeyMacro" & kmac.ToString & "_Wait", 0)
                                    If mac.Wait >= 0 Then

                                        ReDim Preserve Applications(look2).ShortcutKeys(scnt).Steps(kmac)
                                        Applications(look2).ShortcutKeys(scnt).Steps(kmac).Shortcut = mac.Mode
                                        Applications(look2).ShortcutKeys(scnt).Steps(kmac).Sequence = mac.Wait

                                    Else
                                        Exit For
                                    End If

                                Case 0
                                    Exit For

                            End Select

                            kmac += 1

                        Next xmlMacro

                    End If
                Else
                    Exit For
                End If

                wot += 1
                scnt += 1

            Next xmlKey

        End If

        wot = 0
        ' Replace keys follow the same append rule: new entries start after the existing ones.
        If IsNothing(Applications(look2).ReplaceKeys) Then
            scnt = 0
        Else
            scnt = Applications(look2).ReplaceKeys.Length
        End If
        If Not IsNothing(xmlApp.Item("ReplaceKey")) Then

            For Each xmlRep In xmlApp.Item("ReplaceKey").ChildNodes
                key.PhysicalKey = ReadXmlInteger(xmlRep, "RPK" & wot.ToString & "_PhysicalKey", 0)
                key.LogicalKey = ReadXmlInteger(xmlRep, "RPK" & wot.ToString & "_LogicalKey", 0)
                key.Modifiers = ReadXmlInteger(xmlRep, "RPK" & wot.ToString & "_fsMods", 0)
                key.Repeat = ReadXmlInteger(xmlRep, "RPK" & wot.ToString & "_Repeat", 0)
                key.CapsLock = ReadXmlInteger(xmlRep, "RPK" & wot.ToString & "_CapsLock", 0)
                key.NumLock = ReadXmlInteger(xmlRep, "RPK" & wot.ToString & "_NumLock", 0)

                ' The first replace key without both a physical and a logical key above 0 ends the
                ' list; the earlier ones remain added.
                If key.PhysicalKey > 0 And key.LogicalKey > 0 Then

                    ReDim Preserve Applications(look2).ReplaceKeys(scnt)
                    Applications(look2).ReplaceKeys(scnt).SourceKey = key.PhysicalKey
                    Applications(look2).ReplaceKeys(scnt).TargetKey = key.LogicalKey
                    Applications(look2).ReplaceKeys(scnt).Modifiers = key.Modifiers
                    Applications(look2).ReplaceKeys(scnt).Repeat = key.Repeat
                    Applications(look2).ReplaceKeys(scnt).CapsLock = key.CapsLock
                    Applications(look2).ReplaceKeys(scnt).NumLock = key.NumLock

                Else
                    Exit For
                End If

                wot += 1
                scnt += 1

            Next xmlRep

        End If
        Return True

    End Function


End Class
