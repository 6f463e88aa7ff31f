''' <summary>
''' The settings window's jobs, run from its buttons and boxes as a user does.
''' </summary>
Public Class EditorTests

    Public Sub New()
        Ui.Start()
        Ui.Reset()
    End Sub

    <Fact>
    Public Sub AddsAndChangesApplications()
        Ui.SelectNode(0)
        Ui.Run(Sub()
                   Form.TextBox01.Text = "notepad.exe"
                   Form.TextBox02.Text = "Memo"
                   Form.CheckBox01.Checked = True
                   Form.Button04.PerformClick()
               End Sub)
        Assert.Contains("""notepad.exe"" ： ""Memo""", TreeText())
    End Sub

End Class
