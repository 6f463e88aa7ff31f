' Shows the entry program's file version details in an about box and animates its logo once the
' box is on screen. Load copies the version fields into the labels. Shown rebuilds the logo row by
' row from the resource pixels. The OK button closes the dialog.
Imports System.Reflection

Public NotInheritable Class AboutDialog

    ' バージョン情報
    Public VersionInfo As System.Diagnostics.FileVersionInfo = System.Diagnostics.FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetEntryAssembly.Location)


    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' Attached after InitializeComponent, so the labels already exist when the handler sets
        ' their text.
        AddHandler Me.Load, AddressOf AboutDialog_Load

    End Sub

    ' アセンブリ情報を表示する
    Private Sub AboutDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Text = VersionInfo.ProductName & " のバージョン情報"
        Me.ProductNameLabel.Text = VersionInfo.ProductName
        Me.VersionLabel.Text = "バージョン " & VersionInfo.ProductVersion
        Me.CopyrightLabel.Text = VersionInfo.LegalCopyright
        Me.CompanyLabel.Text = VersionInfo.CompanyName
        Me.DescriptionBox.Text = VersionInfo.Comments
    End Sub

    Private Sub OkButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OkButton.Click
        Me.Close()
    End Sub

    Private Sub AboutDialog_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown

        ' The same resource is fetched twice. logo is only read for its pixel bytes, and bmp is
        ' the image drawn on and shown in the Logo control.
        Dim logo As Bitmap = My.Resources.LOGO_V1
        Dim bmp As Bitmap = My.Resources.LOGO_V1

        ' 描画済みのロゴは、別途ImageクラスのGraphicsを作成して引き渡す。
        Dim g As Graphics = Graphics.FromImage(bmp)


        ' ロゴへの書き込み時、描画先を先に真っ黒にしておく。
        g.FillRectangle(Brushes.Black, 0, 0, bmp.Width, bmp.Height)
        Me.Logo.Image = bmp


        ' 以下、ロゴを作成！
        Dim size As Integer
        Dim maxHeight As Integer
        Dim h As Integer
        Dim pixelData() As Byte
        Dim y As Integer
        Dim x As Integer

        Dim bmpDate As Drawing.Imaging.BitmapData
        Dim scan0 As IntPtr

        ' 作成した画像をビット単位でロックする(メモリを直接触るため)
        bmpDate = logo.LockBits(New Drawing.Rectangle(0, 0, logo.Width, logo.Height), Drawing.Imaging.ImageLockMode.ReadWrite, logo.PixelFormat)

        ' イメージデータをバイト配列に格納
        scan0 = bmpDate.Scan0
        ' Stride counts the padded bytes of one row, so this is the byte length of the whole
        ' locked image.
        size = bmpDate.Stride * logo.Height

        ReDim pixelData(size)
        System.Runtime.InteropServices.Marshal.Copy(scan0, pixelData, 0, size)

        Dim p As Pen = New Pen(Color.Black)
        maxHeight = (logo.Height - 1)
        h = (logo.Width - 1)

        Me.Logo.SuspendLayout()
        ' For each pixel, a vertical line in that pixel's colour runs from the pixel to the bottom
        ' edge. The next row repaints everything below itself, so rows above y already match the
        ' source while lower rows show a smear. After the last row the whole image matches the
        ' source.
        For y = 0 To maxHeight
            For x = 0 To h
                ' Each pixel is read as three bytes in blue, green, red order, so red comes from
                ' offset 2.
                p.Color = Color.FromArgb( _
                            pixelData(x * 3 + bmpDate.Stride * y + 2), _
                            pixelData(x * 3 + bmpDate.Stride * y + 1), _
                            pixelData(x * 3 + bmpDate.Stride * y))
                g.DrawLine(p, x, y, x, logo.Height)
            Next x
            ' Lets the partly drawn logo paint after every row, so the wipe is visible and the
            ' window keeps responding.
            Application.DoEvents()
            Me.Logo.Refresh()
        Next y
        Me.Logo.ResumeLayout()

        logo.UnlockBits(bmpDate)
        p.Dispose()
        g.Dispose()

    End Sub

End Class
