Imports System.Text.Encoding
Imports System.IO
Imports System.Xml

Partial Public Class MainForm
    Inherits Form

#Region " ファイルに保存したり、読み込んだりするときの処理 "
    '●や■、▼や△や★など私が適当に決めたもの
    Private Function SaveToXml(ByVal io As String) As String
        '■を保存するためのクラス
        Dim SCK As AppEntry
        ' Returns an empty string on success and otherwise the message to show. When Applications
        ' is Nothing no file is written. An empty array still writes a file holding only the empty
        ' KeyboardButler root.
        If Not IsNothing(Applications) Then
            'XmlDocumentクラスのインスタンスを作成
            Dim xmlDoc As New XmlDocument()
            '要素を作成する
            'nのタグを要素と言います
            Dim rootElement As XmlElement = xmlDoc.CreateElement("KeyboardButler")
            '"KeyboardButler"を要素としてドキュメントに追加する
            xmlDoc.AppendChild(rootElement)
            ' jh counts only the applications actually written, so element suffixes and No
            ' attributes run 0, 1, 2 without gaps. They can therefore differ from the entry's
            ' position in Applications.
            Dim jh As Integer = 0

            '■を取り出す
            For Each SCK In Applications

                '空でない■だけファイルに保存する
                If SCK.AppName <> "" Or SCK.FileName <> "" Then
                    '<●00>要素の作成
                    Dim element As XmlElement = xmlDoc.CreateElement("Application" + jh.ToString)

                    '属性の追加
                    element.SetAttribute("No", jh.ToString)

                    'ドキュメントの<KeyboardButler>タグに<●00>要素を追加する
                    rootElement.AppendChild(element)

                    SetValue(element, "AppName", SCK.AppName)
                    SetValue(element, "FileName", SCK.FileName)
                    ' This writes the Integer conversion negated. For a Boolean, VB converts True
                    ' to -1, so it is stored as 1 and False as 0. A loader has to negate again to
                    ' get the same value back.
                    SetValue(element, "AppFindMode", (-CType(SCK.FindMode, Integer)).ToString)
                    ' Lets the form process pending window messages between applications while the
                    ' document is built.
                    Application.DoEvents()

                    '●を取り出す
                    If Not IsNothing(SCK.ShortcutKeys) Then
                        '<▼SC00>要素の作成
                        Dim elementsub1 As XmlElement = xmlDoc.CreateElement("ShortcutKey")
                        '<●00>要素として書き加える
                        element.AppendChild(elementsub1)
                        ' ik advances only for shortcut keys that are written, so the ShortcutKey
                        ' numbering has no gaps. It can therefore differ from the index in
                        ' ShortcutKeys.
                        Dim ik As Integer = 0
                        'ショートカットキーの個数だけ繰り返し
                        For Each SCS As ShortcutKey In SCK.ShortcutKeys

                            ' A shortcut key whose KeyCode is 0 or less is skipped together with
                            ' its macros.
                            If SCS.KeyCode > 0 Then
                                '<●99>要素の作成
                                Dim elementsub2 As XmlElement = xmlDoc.CreateElement("ShortcutKey" + ik.ToString)

                                '属性の追加
                                elementsub2.SetAttribute("No", ik.ToString)
                                '<▼SC00>タグの下に<●99>要素を挿入
                                elementsub1.AppendChild(elementsub2)

                                ' Each value tag repeats the shortcut number, for example
                                ' SCK2_Key, SCK2_fsMods and so on for the third written key.
                                SetValue(elementsub2, "SCK" + ik.ToString + "_Key", CInt(SCS.KeyCode).ToString)
                                SetValue(elementsub2, "SCK" + ik.ToString + "_fsMods", SCS.Modifiers.ToString)
                                SetValue(elementsub2, "SCK" + ik.ToString + "_Repeat", (-CType(SCS.Repeat, Integer)).ToString)
                                SetValue(elementsub2, "SCK" + ik.ToString + "_CapsLock", (-CType(SCS.CapsLock, Integer)).ToString)
                                SetValue(elementsub2, "SCK" + ik.ToString + "_NumLock", (-CType(SCS.NumLock, Integer)).ToString)
                                '●を取り出す
                                If Not IsNothing(SCS.Steps) Then
                                    '<★KM00>要素の作成
                                    Dim elementsub3 As XmlElement = xmlDoc.CreateElement("KeyMacro")
                                    '<●99>要素として書き加える
                                    elementsub2.AppendChild(elementsub3)
                                    ' ll numbers the written macros of this shortcut key only and
                                    ' restarts at 0 for every key.
                                    Dim ll As Integer = 0
                                    For Each KM As KeyStroke In SCS.Steps
                                        ' A macro whose Shortcut is 0 is skipped and does not
                                        ' advance ll.
                                        If KM.Shortcut <> 0 Then
                                            '<★99>要素の作成
                                            Dim elementsub4 As XmlElement = xmlDoc.CreateElement("KeyMacro" + ll.ToString)
                                            '属性の追加
                                            elementsub4.SetAttribute("No", ll.ToString)
                                            '<★KM00>タグの下に<★99>要素を挿入
                                            elementsub3.AppendChild(elementsub4)
                                            ' For every kind except the unmatched key-step
                                            ' contexts, the same seven tags are written, and
                                            ' mouse actions add the wheel amount. Mode
                                            ' holds the MacroKind as a number for the loader to
                                            ' branch on. If the kind or context matches no case
                                            ' below, the KeyMacro element still exists with only
                                            ' its No attribute, and ll still advances.
                                            Select Case KM.Shortcut
                                                Case MacroKind.blc_mmove 'マウス移動の場合
                                                    SetValue(elementsub4, "SCK" + ik.ToString + "_KeyMacro" + ll.ToString + "_Mode", CInt(KM.Shortcut).ToString)
                                                    SetValue(elementsub4, "SCK" + ik.ToString + "_KeyMacro" + ll.ToString + "_Key", CInt(KM.Key).ToString)
                                                    ' The tag names do not follow the property names.
                                                    ' _fsMods holds RepeatCount, _Wait holds Sequence,
                                                    ' _X holds Timestamp and _Y holds Flags. Reading
                                                    ' must use these same pairings.
                                                    SetValue(elementsub4, "SCK" + ik.ToString + "_KeyMacro" + ll.ToString + "_fsMods", KM.RepeatCount.ToString)
                                                    SetValue(elementsub4, "SCK" + ik.ToString + "_KeyMacro" + ll.ToString + "_Wait", KM.Sequence.ToString)
                                                    SetValue(elementsub4, "SCK" + ik.ToString + "_KeyMacro" + ll.ToString + "_X", KM.Timestamp.ToString)
                                                    SetValue(elementsub4, "SCK" + ik.ToString + "_KeyMacro" + ll.ToString + "_Y", KM.Flags.ToString)
                                                    SetValue(elementsub4, "SCK" + ik.ToString + "_KeyMacro" + ll.ToString + "_MouseAction", CInt(KM.Context).ToString)
                                                Case MacroKind.blc_wait  'ウェイトの場合
                                                    SetValue(elementsub4, "SCK" + ik.ToString + "_KeyMacro" + ll.ToString + "_Mode", CInt(KM.Shortcut).ToString)
                                                    SetValue(elementsub4, "SCK" + ik.ToString + "_KeyMacro" + ll.ToString + "_Key", CInt(KM.Key).ToString)
                                                    SetValue(elementsub4, "SCK" + ik.ToString + "_KeyMacro" + ll.ToString + "_fsMods", KM.RepeatCount.ToString)
                                                    SetValue(elementsub4, "SCK" + ik.ToString + "_KeyMacro" + ll.ToString + "_Wait", KM.Sequence.ToString)
                                                    SetValue(elementsub4, "SCK" + ik.ToString + "_KeyMacro" + ll.ToString + "_X", KM.Timestamp.ToString)
                                                    SetValue(elementsub4, "SCK" + ik.ToString + "_KeyMacro" + ll.ToString + "_Y", KM.Flags.ToString)
                                                    SetValue(elementsub4, "SCK" + ik.ToString + "_KeyMacro" + ll.ToString + "_MouseAction", CInt(KM.Context).ToString)
                                                Case MacroKind.blc_keys  'キーボード入力動作の場合
                                                    ' Only these five contexts write values for a
                                                    ' keyboard macro.
                                                    Select Case KM.Context
                                                        Case ContextInfo.KeyPress, ContextInfo.KeyDown, ContextInfo.KeyUp
                                                            SetValue(elementsub4, "SCK" + ik.ToString + "_KeyMacro" + ll.ToString + "_Mode", CInt(KM.Shortcut).ToString)
                                                            SetValue(elementsub4, "SCK" + ik.ToString + "_KeyMacro" + ll.ToString + "_Key", CInt(KM.Key).ToString)
                                                            SetValue(elementsub4, "SCK" + ik.ToString + "_KeyMacro" + ll.ToString + "_fsMods", KM.RepeatCount.ToString)
                                                            SetValue(elementsub4, "SCK" + ik.ToString + "_KeyMacro" + ll.ToString + "_Wait", KM.Sequence.ToString)
                                                            SetValue(elementsub4, "SCK" + ik.ToString + "_KeyMacro" + ll.ToString + "_X", KM.Timestamp.ToString)
                                                            SetValue(elementsub4, "SCK" + ik.ToString + "_KeyMacro" + ll.ToString + "_Y", KM.Flags.ToString)
                                                            SetValue(elementsub4, "SCK" + ik.ToString + "_KeyMacro" + ll.ToString + "_MouseAction", CInt(KM.Context).ToString)
                                                        Case ContextInfo.KeyHold, ContextInfo.KeyRelease
                                                            SetValue(elementsub4, "SCK" + ik.ToString + "_KeyMacro" + ll.ToString + "_Mode", CInt(KM.Shortcut).ToString)
                                                            SetValue(elementsub4, "SCK" + ik.ToString + "_KeyMacro" + ll.ToString + "_Key", CInt(KM.Key).ToString)
                                                            SetValue(elementsub4, "SCK" + ik.ToString + "_KeyMacro" + ll.ToString + "_fsMods", KM.RepeatCount.ToString)
                                                            SetValue(elementsub4, "SCK" + ik.ToString + "_KeyMacro" + ll.ToString + "_Wait", KM.Sequence.ToString)
                                                            SetValue(elementsub4, "SCK" + ik.ToString + "_KeyMacro" + ll.ToString + "_X", KM.Timestamp.ToString)
                                                            SetValue(elementsub4, "SCK" + ik.ToString + "_KeyMacro" + ll.ToString + "_Y", KM.Flags.ToString)
                                                            SetValue(elementsub4, "SCK" + ik.ToString + "_KeyMacro" + ll.ToString + "_MouseAction", CInt(KM.Context).ToString)
                                                        Case Else
                                                    End Select
                                                Case MacroKind.blc_mbtn  'マウス操作の場合
                                                    SetValue(elementsub4, "SCK" + ik.ToString + "_KeyMacro" + ll.ToString + "_Mode", CInt(KM.Shortcut).ToString)
                                                    SetValue(elementsub4, "SCK" + ik.ToString + "_KeyMacro" + ll.ToString + "_Key", CInt(KM.Key).ToString)
                                                    SetValue(elementsub4, "SCK" + ik.ToString + "_KeyMacro" + ll.ToString + "_fsMods", KM.RepeatCount.ToString)
                                                    SetValue(elementsub4, "SCK" + ik.ToString + "_KeyMacro" + ll.ToString + "_Wait", KM.Sequence.ToString)
                                                    SetValue(elementsub4, "SCK" + ik.ToString + "_KeyMacro" + ll.ToString + "_X", KM.Timestamp.ToString)
                                                    SetValue(elementsub4, "SCK" + ik.ToString + "_KeyMacro" + ll.ToString + "_Y", KM.Flags.ToString)
                                                    SetValue(elementsub4, "SCK" + ik.ToString + "_KeyMacro" + ll.ToString + "_MouseAction", CInt(KM.Context).ToString)
                                                    SetValue(elementsub4, "SCK" + ik.ToString + "_KeyMacro" + ll.ToString + "_MouseWheel", KM.ScanCode.ToString)

                                            End Select
                                            ll += 1
                                        End If
                                    Next
                                End If
                                ik += 1
                            End If
                        Next
                    End If

                    ' Replacement keys sit beside the ShortcutKey element, directly under the
                    ' application's element.
                    If Not IsNothing(SCK.ReplaceKeys) Then
                        'キー置き換えクラスの作成
                        Dim element2 As XmlElement = xmlDoc.CreateElement("ReplaceKey")
                        '<●99>要素として書き加える
                        element.AppendChild(element2)
                        Dim ik2 As Integer = 0
                        For Each RPK As ReplaceKeyEntry In SCK.ReplaceKeys
                            ' Both the physical and the logical key must be positive. Otherwise
                            ' the pair is dropped and ik2 does not advance, so ReplaceKey
                            ' numbering stays contiguous.
                            If RPK.SourceKey > 0 And RPK.TargetKey > 0 Then
                                '<●99>要素の作成
                                Dim element3 As XmlElement = xmlDoc.CreateElement("ReplaceKey" + ik2.ToString)
                                '属性の追加
                                element3.SetAttribute("No", ik2.ToString)
                                '<●99>を追加
                                element2.AppendChild(element3)
                                SetValue(element3, "RPK" + ik2.ToString + "_PhysicalKey", CInt(RPK.SourceKey).ToString)
                                SetValue(element3, "RPK" + ik2.ToString + "_LogicalKey", CInt(RPK.TargetKey).ToString)
                                SetValue(element3, "RPK" + ik2.ToString + "_fsMods", RPK.Modifiers.ToString)
                                ' This is the same negation as for shortcut keys. A Boolean True
                                ' is stored as 1.
                                SetValue(element3, "RPK" + ik2.ToString + "_Repeat", (-CType(RPK.Repeat, Integer)).ToString)
                                SetValue(element3, "RPK" + ik2.ToString + "_CapsLock", (-CType(RPK.CapsLock, Integer)).ToString)
                                SetValue(element3, "RPK" + ik2.ToString + "_NumLock", (-CType(RPK.NumLock, Integer)).ToString)
                                ik2 += 1
                            End If
                        Next
                    End If

                    ' jh advances only here, after an application has been written.
                    jh += 1
                End If
            Next

            Dim writer As XmlTextWriter
            Try
                ' Encoding.UTF8 writes a byte order mark at the start of the file. Creating the
                ' writer replaces an existing file at that path. The message of an IOException or
                ' of a denied access is returned as the result.
                writer = New XmlTextWriter(io, UTF8)
            Catch x As IOException
                'IOExceptionが発生したときの処理
                Return x.Message
            Catch x As UnauthorizedAccessException
                Return x.Message
            End Try
            'インデントを設定する
            writer.Formatting = Formatting.Indented
            ' The document is written with four indent characters per nesting level.
            writer.Indentation = 4

            Try
                'ドキュメントをxmlファイルに保存する
                xmlDoc.Save(writer)
            Catch x As XmlException
                'XmlExceptionが発生したときの処理
                Return x.Message
            Finally
                ' The file is complete only after Close flushes the writer.
                writer.Close()
            End Try
        Else
            ' This notice is returned instead of an empty string, so callers see it the same way
            ' as an error message.
            Return "保存するデータがありません。"
        End If
        ' An empty string is the only success result.
        Return ""
    End Function


#End Region

End Class
