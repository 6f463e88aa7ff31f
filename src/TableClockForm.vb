''' <summary>
''' Shows the date and time as large outlined text near the top-right of the desktop work area,
''' without taking focus, and closes when a shared countdown runs out. Load measures sample strings
''' to size both labels, positions the form and starts the timer. Each tick formats the current time
''' and repaints only the label whose text changed. The Paint handlers draw whatever text the tick
''' last stored in bigText1 and bigText2. GlobalData.ClockCountdown is read and decremented on every
''' tick.
''' </summary>
Public NotInheritable Class TableClockForm

    Private textFontFamily As New FontFamily("ＭＳ Ｐゴシック")
    ''' <summary>
    ''' Used both for measuring in Load and for drawing in Paint, so changing it resizes the labels
    ''' to match.
    ''' </summary>
    Private emSize As Integer = 48

    ''' <summary>
    ''' Stays empty until the first tick, so the labels paint nothing before then.
    ''' </summary>
    Private bigText1 As String = ""
    Private bigText2 As String = ""

    Private bigFormat1 As String = "yyyy年MM月dd日(ddd)"
    Private bigFormat2 As String = "tt HH時mm分"

    ''' <summary>
    ''' marginLeft is the gap from the work area's right edge, not its left. xMargin is the vertical
    ''' gap between the two labels.
    ''' </summary>
    Private marginLeft As Integer = 14
    Private marginTop As Integer = 10
    Private xMargin As Integer = 5

    Private workArea As AppUtilities.RECT

    Private Const WS_EX_NOACTIVATE As Int32 = &H8000000

    Protected Overrides ReadOnly Property CreateParams() As CreateParams
        Get
            Dim cp As CreateParams
            cp = MyBase.CreateParams()
            If (Me.DesignMode = False) Then
                ' Keeps the window from becoming the active window when shown or clicked. It is
                ' skipped in the designer.
                cp.ExStyle = cp.ExStyle Or WS_EX_NOACTIVATE
            End If
            Return (cp)
        End Get
    End Property

    Private Sub DateLabel_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles DateLabel.Paint
        Using gp As New System.Drawing.Drawing2D.GraphicsPath
            ' Style 1 is bold. The path is filled first and then stroked, so the black outline
            ' lies on top of the fill.
            gp.AddString(bigText1, textFontFamily, 1, emSize,
                         New Point(-1, -1), StringFormat.GenericTypographic)
            e.Graphics.FillPath(Brushes.GreenYellow, gp) '黒い外枠をつける
            e.Graphics.DrawPath(Pens.Black, gp)
        End Using
    End Sub

    Private Sub TimeLabel_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles TimeLabel.Paint
        Using gp As New System.Drawing.Drawing2D.GraphicsPath
            gp.AddString(bigText2, textFontFamily, 1, emSize,
                         New Point(-1, -1), StringFormat.GenericTypographic)
            e.Graphics.FillPath(Brushes.GreenYellow, gp) '黒い外枠をつける
            e.Graphics.DrawPath(Pens.Black, gp)
        End Using
    End Sub

    Private Sub TickTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TickTimer.Tick
        ' The decrement still runs after Close in the same tick. Starting from 3, the counter
        ' reads 3, 2 and 1 on the first three ticks, and the form closes on the fourth.
        If (GlobalData.ClockCountdown <= 0) Then
            Me.Close()
        End If
        GlobalData.ClockCountdown -= 1

        ' 現在の日付取得
        Dim dt As Date = Date.Now

        ' 値が更新されていたら画面描画更新する
        Dim temp = dt.ToString(bigFormat1)
        ' Refreshing only on change avoids repainting the label every tick.
        If (temp <> bigText1) Then
            bigText1 = temp
            DateLabel.Refresh()
        End If
        Dim temp2 = dt.ToString(bigFormat2)
        If (temp2 <> bigText2) Then
            bigText2 = temp2
            TimeLabel.Refresh()
        End If
    End Sub

    Private Sub TableClockForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Hides the form while it is resized and moved.
        Me.Opacity = 0

        ' メインのワーキングエリア取得
        AppUtilities.SystemParametersInfo(48, 0, workArea, 0)

        ' Sizing from a fixed sample date keeps the label size independent of today's date. Every
        ' digit in it is 8.
        Dim capTest As New Date(2000, 8, 8, 8, 8, 8, 8)
        Dim test1String = capTest.ToString(bigFormat1)


        ' LABEL1 の 幅を、自動計算する
        Using gp As New System.Drawing.Drawing2D.GraphicsPath
            gp.AddString(test1String, textFontFamily, 1, emSize,
                         New Point(-1, -1), StringFormat.GenericTypographic)
            ' The extra 2 pixels leave room for the outline stroke.
            DateLabel.Width = CInt(gp.GetBounds().Size.Width) + 2
            DateLabel.Height = CInt(gp.GetBounds().Size.Height) + 2

            ' Label1 の幅を元にして、FORMの描画位置を決める
            ' なお、BackColorのMagentaは、「透過色」です。
            Me.Width = DateLabel.Width
            ' For example, a work area right edge of 1920 and a form width of 400 give Left = 1920
            ' − 414 = 1506.
            Me.Left = workArea.Right - (Me.Width + marginLeft)
            Me.Top = workArea.Top + marginTop
        End Using

        ' LABEL2 の 幅を、自動計算する
        Dim test2String = capTest.ToString(bigFormat2)
        Using gp As New System.Drawing.Drawing2D.GraphicsPath
            gp.AddString(test2String, textFontFamily, 1, emSize,
                         New Point(-1, -1), StringFormat.GenericTypographic)
            TimeLabel.Width = CInt(gp.GetBounds().Size.Width) + 2
            TimeLabel.Height = CInt(gp.GetBounds().Size.Height) + 2
            ' Label2は、Label1の下にぴったりくっつける
            TimeLabel.Top = DateLabel.Height + xMargin
            ' Right-aligns the time label under the date label.
            TimeLabel.Left = DateLabel.Width - TimeLabel.Width
            ' The form ends at the time label's bottom edge.
            Me.Height = TimeLabel.Top + TimeLabel.Height
        End Using


        ' タイマー起動
        TickTimer.Enabled = True
    End Sub

    Private Sub TableClockForm_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown

        ' Reveals the form only after Load has finished its layout.
        Me.Opacity = 100

    End Sub
End Class
