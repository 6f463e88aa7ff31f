Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ' Form2 (設定変更ウィンドウ)

    Private Delegate Sub RefreshCallback()

    ' アイコンキャッシュ

    ' メニューFlags

    '--------------------------------------------------------
    ' ヘルプテキスト表示
    '--------------------------------------------------------
    Private Sub ShowTreeHelp(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NavigationTree.MouseHover

        ' An exception while setting the text is swallowed, and the previous hint stays shown.
        Try

            HintLabel.Text = "ツリービュー形式で設定を表示します。" & vbCrLf & vbCrLf &
                "グローバル設定(*.*)は、削除不可です。" & vbCrLf &
                "また同様に優先順位の変更も不可です。" & vbCrLf &
                "グローバル設定は、最優先で実行されます。" & vbCrLf & vbCrLf &
                "その他ツリーノードの順番は、" & vbCrLf &
                "そのまま優先順位になります。" & vbCrLf & vbCrLf &
                "上にいくほど優先順位が上がります。" & vbCrLf &
                "下にいくほど優先順位が下がります。" & vbCrLf

        Catch ex As Exception

        End Try

    End Sub

    Private Sub ShowCloseHelp(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseButton.MouseHover

        HintLabel.Text = "本ウィンドウを閉じます。" & vbCrLf &
            "ウィンドウ右上のＸボタンも同様です。" & vbCrLf &
            "タスクトレイへ収納され" & vbCrLf &
            "プログラムは動作し続けます。" & vbCrLf & vbCrLf &
            "※アプリケーションの終了は、" & vbCrLf &
            "タスクトレイのアイコンより行ってください。" & vbCrLf & vbCrLf

    End Sub

    Private Sub ShowRebuildHelp(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DefaultButton.MouseHover

        HintLabel.Text = "ツリーの表示を再構築します。" & vbCrLf & vbCrLf &
            "通常では使用する必要がありません。" & vbCrLf & vbCrLf &
            "ただし、ツリーを展開し過ぎた時などに" & vbCrLf &
            "簡単に戻すことができます。" & vbCrLf

    End Sub

    Private Sub ShowCloneHelp(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyButton.MouseHover

        HintLabel.Text = "選択された項目のクローンを" & vbCrLf &
            "簡単に作成することができます。" & vbCrLf & vbCrLf

    End Sub

    Private Sub ShowMergeHelp(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MergeButton.MouseHover

        HintLabel.Text = "選択したアプリケーション設定にファイルから" & vbCrLf &
            "データを統合入力することができます。" & vbCrLf &
            "そのとき、ファイル内のアプリ設定は無視されます。" & vbCrLf & vbCrLf &
            "追加統合されるのは、ホットキー＆キーマクロと" & vbCrLf &
            "リプレースキーの設定のみです。" & vbCrLf & vbCrLf &
            "入力される設定は、最初のアプリ設定からのみです。" & vbCrLf &
            "ファイル内にいくつ設定があっても、" & vbCrLf &
            "最初のアプリ設定からのみ統合入力がされます。" & vbCrLf

    End Sub

    Private Sub ShowFileInfoHelp(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChangeEnabledBox.MouseHover

        HintLabel.Text = "ファイル名とウィンドウタイトルを簡単取得します。" & vbCrLf & vbCrLf &
            "取得モードをオンにしてから、情報取得したい" & vbCrLf &
            "アプリケーションウィンドウをアクティブにし、" & vbCrLf &
            "Shiftキーを押して下さい。" & vbCrLf & vbCrLf &
            "するとファイル名とウィンドウタイトルの" & vbCrLf &
            "取得を簡単に行うことができます。" & vbCrLf & vbCrLf &
            "※Shiftキーは、キーボード上の" & vbCrLf &
            "左右どちらのキーでも構いません。" & vbCrLf

    End Sub

    Private Sub ShowMouseInfoHelp(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumClockBox.MouseHover

        HintLabel.Text = "マウスの絶対座標を簡単取得します。" & vbCrLf & vbCrLf &
            "取得モードをオンにしてから、情報取得したい" & vbCrLf &
            "マウス座標にマウスポインタを移動させてから" & vbCrLf &
            "Shiftキーを押して下さい。" & vbCrLf & vbCrLf &
            "すると現在のマウス座標値を" & vbCrLf &
            "簡単に取得することができます。" & vbCrLf & vbCrLf &
            "※Shiftキーは、キーボード上の" & vbCrLf &
            "左右どちらのキーでも構いません。" & vbCrLf

    End Sub

    ''' <summary>
    ''' Unlike the other hints, this uses MouseEnter, so the text changes at once instead of after
    ''' the hover delay.
    ''' </summary>
    Private Sub ShowDeleteHelpOnEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteButton.MouseEnter

        HintLabel.Text = "選択された設定を削除します。" & vbCrLf

    End Sub

    Private Sub ShowVersionHelp(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BrowseButton.MouseHover

        HintLabel.Text = "バージョン情報を表示します。" & vbCrLf

    End Sub

    '--------------------------------------------------------
    ' メニュー項目クリック時 (オンオフ切り替え)
    '--------------------------------------------------------
    Private Sub ToggleWindowSnap(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WindowSnapMenuItem.Click

        ' オンオフ切り替え
        _windowSnapEnabled = Not _windowSnapEnabled
        ' The flag is flipped first so the check mark shows the new state.
        SetWindowSnapChecked(_windowSnapEnabled)

    End Sub

    Private Sub ToggleWindowSpread(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WindowSpreadMenuItem.Click

        ' オンオフ切り替え
        _windowSpreadEnabled = Not _windowSpreadEnabled
        SetWindowSpreadChecked(_windowSpreadEnabled)

    End Sub

    Private Sub ToggleNumClock(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumClockMenuItem.Click

        ' オンオフ切り替え
        _numClockEnabled = Not _numClockEnabled
        SetNumClockChecked(_numClockEnabled)

    End Sub

    Private Sub ToggleSuspend(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SuspendMenuItem.Click

        ' オンオフ切り替え
        _suspended = Not _suspended
        SetSuspendChecked(_suspended)

    End Sub

    '--------------------------------------------------------
    ' チェック状態の変更
    '--------------------------------------------------------
    Private Sub SetWindowSnapChecked(ByVal v As Boolean)

        ' A failure here is ignored but the flag keeps its new value, so flag and check mark can
        ' differ until the next successful set.
        Try

            ' チェック状態、変更
            WindowSnapMenuItem.Checked = v

        Catch ex As Exception

        End Try

    End Sub

    Private Sub SetWindowSpreadChecked(ByVal v As Boolean)

        Try

            ' チェック状態、変更
            WindowSpreadMenuItem.Checked = v

        Catch ex As Exception

        End Try

    End Sub

    '--------------------------------------------------------
    ' 動作モードの選択
    '--------------------------------------------------------
    Private Sub SetModeZero(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OperationMode0MenuItem.Click

        ' DisplayMode is assigned before UpdateOperationModeChecks runs, so that call sees the new
        ' value.
        DisplayMode = 0
        UpdateOperationModeChecks()

    End Sub

    Private Sub SetModeOne(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OperationMode1MenuItem.Click

        DisplayMode = 1
        UpdateOperationModeChecks()

    End Sub

    Private Sub SetModeTwo(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OperationMode2MenuItem.Click

        DisplayMode = 2
        UpdateOperationModeChecks()

    End Sub

    Private Sub SetNumClockChecked(ByVal v As Boolean)

        Try

            ' チェック状態、変更
            NumClockMenuItem.Checked = v

        Catch ex As Exception

        End Try

    End Sub

    '--------------------------------------------------------
    ' チェック状態とタスクトレイのアイコンを切り替え
    '--------------------------------------------------------
    Private Sub SetSuspendChecked(ByVal v As Boolean)

        Try

            ' チェック状態、変更
            SuspendMenuItem.Checked = v

            ' True shows _activeIcon, matching the checked state of SuspendMenuItem.
            If v = True Then
                TrayIcon.Icon = _activeIcon
            Else
                TrayIcon.Icon = _iconInactive
            End If

        Catch ex As Exception

        End Try

    End Sub

End Class
