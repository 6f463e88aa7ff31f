<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TableClockForm
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.DateLabel = New System.Windows.Forms.Label
        Me.TickTimer = New System.Windows.Forms.Timer(Me.components)
        Me.TimeLabel = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'DateLabel
        '
        Me.DateLabel.BackColor = System.Drawing.Color.Magenta
        Me.DateLabel.ForeColor = System.Drawing.Color.Magenta
        Me.DateLabel.Location = New System.Drawing.Point(0, 0)
        Me.DateLabel.Margin = New System.Windows.Forms.Padding(0)
        Me.DateLabel.Name = "Label1"
        Me.DateLabel.Size = New System.Drawing.Size(1, 1)
        Me.DateLabel.TabIndex = 0
        Me.DateLabel.Text = "                      "
        '
        'TickTimer
        '
        '
        'TimeLabel
        '
        Me.TimeLabel.BackColor = System.Drawing.Color.Magenta
        Me.TimeLabel.ForeColor = System.Drawing.Color.Magenta
        Me.TimeLabel.Location = New System.Drawing.Point(0, 0)
        Me.TimeLabel.Margin = New System.Windows.Forms.Padding(0)
        Me.TimeLabel.Name = "Label2"
        Me.TimeLabel.Size = New System.Drawing.Size(1, 1)
        Me.TimeLabel.TabIndex = 0
        Me.TimeLabel.Text = "                      "
        '
        'TableClockForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Magenta
        Me.ClientSize = New System.Drawing.Size(246, 176)
        Me.Controls.Add(Me.TimeLabel)
        Me.Controls.Add(Me.DateLabel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "TableClock"
        Me.Opacity = 0
        Me.Padding = New System.Windows.Forms.Padding(9, 8, 9, 8)
        Me.ShowInTaskbar = False
        Me.Text = "TableClock"
        Me.TopMost = True
        Me.TransparencyKey = System.Drawing.Color.Magenta
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents DateLabel As System.Windows.Forms.Label
    Friend WithEvents TickTimer As System.Windows.Forms.Timer
    Friend WithEvents TimeLabel As System.Windows.Forms.Label
End Class
