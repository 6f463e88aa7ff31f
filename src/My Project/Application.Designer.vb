Namespace My

    Partial Friend Class MyApplication

        ''' <summary>
        ''' The startup form is MainForm's default instance, which the hook procedures use.
        ''' </summary>
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.App.Input.MainForm
        End Sub

    End Class

End Namespace
