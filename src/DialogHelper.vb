''' <summary>
''' Message boxes, and the three-choice dialog with its own button texts.
''' </summary>
Public Class DialogHelper

    Public Class DialogButtonTexts
        Public YesButtonText As String
        Public NoButtonText As String
        Public CancelButtonText As String
    End Class

    Public Shared Function ShowMessage(ByVal owner As IWin32Window, ByVal text As String, ByVal caption As String, ByVal buttons As MessageBoxButtons, ByVal icon As MessageBoxIcon) As DialogResult
        Return MessageBox.Show(owner, text, caption, buttons, icon)
    End Function

    ''' <summary>
    ''' Yes, No or Cancel, with the buttons captioned by texts. Closing the window gives Cancel.
    ''' </summary>
    Public Shared Function ShowRadioDialog(ByVal owner As IWin32Window, ByVal text As String, ByVal caption As String, ByVal buttons As MessageBoxButtons, ByVal icon As MessageBoxIcon, ByVal texts As DialogButtonTexts) As DialogResult
        Using dlg As New Form
            dlg.Text = caption
            dlg.FormBorderStyle = FormBorderStyle.FixedDialog
            dlg.StartPosition = FormStartPosition.CenterParent
            dlg.MinimizeBox = False
            dlg.MaximizeBox = False
            dlg.ClientSize = New Size(360, 120)
            Dim msg As New Label With {.Text = text, .Location = New Point(12, 12), .Size = New Size(336, 60)}
            dlg.Controls.Add(msg)
            Dim captions() As String = {texts.YesButtonText, texts.NoButtonText, texts.CancelButtonText}
            Dim results() As DialogResult = {DialogResult.Yes, DialogResult.No, DialogResult.Cancel}
            For i As Integer = 0 To 2
                Dim b As New Button With {.Text = captions(i), .DialogResult = results(i), .Location = New Point(12 + i * 116, 80), .Size = New Size(104, 28)}
                dlg.Controls.Add(b)
            Next
            dlg.CancelButton = CType(dlg.Controls(3), Button)
            Return dlg.ShowDialog(owner)
        End Using
    End Function

End Class
