Partial Class MainForm
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me._components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm))
        Me.TrayIcon = New System.Windows.Forms.NotifyIcon(Me._components)
        Me.TrayMenu = New System.Windows.Forms.ContextMenuStrip(Me._components)
        Me.ShowMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TrayMenuSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.WindowSnapMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.WindowSpreadMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TrayMenuSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.TrayMenuSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.NumClockMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TrayMenuSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.SuspendMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TrayMenuSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.ExitMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.NavigationTree = New System.Windows.Forms.TreeView
        Me.Button01 = New System.Windows.Forms.Button
        Me.Button02 = New System.Windows.Forms.Button
        Me.Button03 = New System.Windows.Forms.Button
        Me.Button04 = New System.Windows.Forms.Button
        Me.Button05 = New System.Windows.Forms.Button
        Me.GroupBox01 = New System.Windows.Forms.GroupBox
        Me.ChangeEnabledBox = New System.Windows.Forms.CheckBox
        Me.AppFileButton = New System.Windows.Forms.Button
        Me.CheckBox01 = New System.Windows.Forms.CheckBox
        Me.Label01 = New System.Windows.Forms.Label
        Me.Label02 = New System.Windows.Forms.Label
        Me.TextBox01 = New System.Windows.Forms.TextBox
        Me.TextBox02 = New System.Windows.Forms.TextBox
        Me.GroupBox02 = New System.Windows.Forms.GroupBox
        Me.SnapEnabledBox = New System.Windows.Forms.CheckBox
        Me.CheckBox12 = New System.Windows.Forms.CheckBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.CheckBox11 = New System.Windows.Forms.CheckBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.CheckBox05 = New System.Windows.Forms.CheckBox
        Me.CheckBox10 = New System.Windows.Forms.CheckBox
        Me.CheckBox02 = New System.Windows.Forms.CheckBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.CheckBox03 = New System.Windows.Forms.CheckBox
        Me.ComboBox01 = New System.Windows.Forms.ComboBox
        Me.Label03 = New System.Windows.Forms.Label
        Me.Button06 = New System.Windows.Forms.Button
        Me.CheckBox04 = New System.Windows.Forms.CheckBox
        Me.Button07 = New System.Windows.Forms.Button
        Me.GroupBox03 = New System.Windows.Forms.GroupBox
        Me.NumClockBox = New System.Windows.Forms.CheckBox
        Me.NumericUpDown03 = New System.Windows.Forms.NumericUpDown
        Me.StatusLabel = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.NumberBox = New System.Windows.Forms.NumericUpDown
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label09 = New System.Windows.Forms.Label
        Me.ComboBox03 = New System.Windows.Forms.ComboBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.NumericUpDown02 = New System.Windows.Forms.NumericUpDown
        Me.Label08 = New System.Windows.Forms.Label
        Me.NumericUpDown01 = New System.Windows.Forms.NumericUpDown
        Me.Label07 = New System.Windows.Forms.Label
        Me.Label06 = New System.Windows.Forms.Label
        Me.CheckBox06 = New System.Windows.Forms.CheckBox
        Me.CheckBox07 = New System.Windows.Forms.CheckBox
        Me.CheckBox08 = New System.Windows.Forms.CheckBox
        Me.CheckBox09 = New System.Windows.Forms.CheckBox
        Me.ComboBox02 = New System.Windows.Forms.ComboBox
        Me.Label05 = New System.Windows.Forms.Label
        Me.RadioButton03 = New System.Windows.Forms.RadioButton
        Me.RadioButton04 = New System.Windows.Forms.RadioButton
        Me.RadioButton01 = New System.Windows.Forms.RadioButton
        Me.Label04 = New System.Windows.Forms.Label
        Me.RadioButton02 = New System.Windows.Forms.RadioButton
        Me.Button08 = New System.Windows.Forms.Button
        Me.Button09 = New System.Windows.Forms.Button
        Me.Button10 = New System.Windows.Forms.Button
        Me.GroupBox04 = New System.Windows.Forms.GroupBox
        Me.CheckBox20 = New System.Windows.Forms.CheckBox
        Me.ComboBox05 = New System.Windows.Forms.ComboBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.CheckBox17 = New System.Windows.Forms.CheckBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.CheckBox13 = New System.Windows.Forms.CheckBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.CheckBox18 = New System.Windows.Forms.CheckBox
        Me.CheckBox19 = New System.Windows.Forms.CheckBox
        Me.CheckBox14 = New System.Windows.Forms.CheckBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.CheckBox15 = New System.Windows.Forms.CheckBox
        Me.ComboBox04 = New System.Windows.Forms.ComboBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.Button11 = New System.Windows.Forms.Button
        Me.CheckBox16 = New System.Windows.Forms.CheckBox
        Me.Button12 = New System.Windows.Forms.Button
        Me.UpButton = New System.Windows.Forms.Button
        Me.DownButton = New System.Windows.Forms.Button
        Me.DeleteButton = New System.Windows.Forms.Button
        Me.DefaultButton = New System.Windows.Forms.Button
        Me.PathTextBox = New System.Windows.Forms.TextBox
        Me.BrowseButton = New System.Windows.Forms.Button
        Me.MergeButton = New System.Windows.Forms.Button
        Me.CopyButton = New System.Windows.Forms.Button
        Me.CloseButton = New System.Windows.Forms.Button
        Me.HintLabel = New System.Windows.Forms.Label
        Me.BlinkTimer = New System.Timers.Timer
        Me.HeaderMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OperationMode1MenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OperationMode0MenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OperationMode2MenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TrayMenu.SuspendLayout()
        Me.GroupBox01.SuspendLayout()
        Me.GroupBox02.SuspendLayout()
        Me.GroupBox03.SuspendLayout()
        CType(Me.NumericUpDown03, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumberBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown02, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown01, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox04.SuspendLayout()
        CType(Me.BlinkTimer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TrayIcon
        '
        Me.TrayIcon.ContextMenuStrip = Me.TrayMenu
        Me.TrayIcon.Text = "Keyboard Butler ～鍵盤の執事くん～"
        Me.TrayIcon.Visible = True
        '
        'TrayMenu
        '
        Me.TrayMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ShowMenuItem, Me.TrayMenuSeparator1, Me.WindowSnapMenuItem, Me.WindowSpreadMenuItem, Me.TrayMenuSeparator2, Me.HeaderMenuItem, Me.TrayMenuSeparator3, Me.NumClockMenuItem, Me.TrayMenuSeparator4, Me.SuspendMenuItem, Me.TrayMenuSeparator5, Me.ExitMenuItem})
        Me.TrayMenu.Name = "RightMenu"
        Me.TrayMenu.Size = New System.Drawing.Size(232, 210)
        '
        'ShowMenuItem
        '
        Me.ShowMenuItem.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Bold)
        Me.ShowMenuItem.Name = "OpenSetting"
        Me.ShowMenuItem.ShowShortcutKeys = False
        Me.ShowMenuItem.Size = New System.Drawing.Size(231, 22)
        Me.ShowMenuItem.Text = "オプション(&O)..."
        '
        'TrayMenuSeparator1
        '
        Me.TrayMenuSeparator1.Name = "Separator1"
        Me.TrayMenuSeparator1.Size = New System.Drawing.Size(228, 6)
        '
        'WindowSnapMenuItem
        '
        Me.WindowSnapMenuItem.Name = "WndSnp"
        Me.WindowSnapMenuItem.Size = New System.Drawing.Size(231, 22)
        Me.WindowSnapMenuItem.Text = "ウィンドウスナップ..."
        '
        'WindowSpreadMenuItem
        '
        Me.WindowSpreadMenuItem.Name = "WndChg"
        Me.WindowSpreadMenuItem.Size = New System.Drawing.Size(231, 22)
        Me.WindowSpreadMenuItem.Text = "ウィンドウスプレッド..."
        '
        'TrayMenuSeparator2
        '
        Me.TrayMenuSeparator2.Name = "Separator2"
        Me.TrayMenuSeparator2.Size = New System.Drawing.Size(228, 6)
        '
        'TrayMenuSeparator3
        '
        Me.TrayMenuSeparator3.Name = "Separator3"
        Me.TrayMenuSeparator3.Size = New System.Drawing.Size(228, 6)
        '
        'NumClockMenuItem
        '
        Me.NumClockMenuItem.Name = "NumCLK"
        Me.NumClockMenuItem.Size = New System.Drawing.Size(231, 22)
        Me.NumClockMenuItem.Text = "Num cLocK(NumLKキー)..."
        '
        'TrayMenuSeparator4
        '
        Me.TrayMenuSeparator4.Name = "Separator4"
        Me.TrayMenuSeparator4.Size = New System.Drawing.Size(228, 6)
        '
        'SuspendMenuItem
        '
        Me.SuspendMenuItem.Name = "KbbSw"
        Me.SuspendMenuItem.Size = New System.Drawing.Size(231, 22)
        Me.SuspendMenuItem.Text = "一時停止(&S)"
        '
        'TrayMenuSeparator5
        '
        Me.TrayMenuSeparator5.Name = "Separator5"
        Me.TrayMenuSeparator5.Size = New System.Drawing.Size(228, 6)
        '
        'ExitMenuItem
        '
        Me.ExitMenuItem.Name = "CloseApp"
        Me.ExitMenuItem.ShowShortcutKeys = False
        Me.ExitMenuItem.Size = New System.Drawing.Size(231, 22)
        Me.ExitMenuItem.Text = "終了(&X)"
        '
        'NavigationTree
        '
        Me.NavigationTree.BackColor = System.Drawing.Color.White
        Me.NavigationTree.DrawMode = System.Windows.Forms.TreeViewDrawMode.OwnerDrawText
        Me.NavigationTree.ForeColor = System.Drawing.Color.Black
        Me.NavigationTree.HideSelection = False
        Me.NavigationTree.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.NavigationTree.Location = New System.Drawing.Point(0, 0)
        Me.NavigationTree.Margin = New System.Windows.Forms.Padding(0)
        Me.NavigationTree.Name = "TreeView1"
        Me.NavigationTree.Size = New System.Drawing.Size(295, 300)
        Me.NavigationTree.TabIndex = 4
        '
        'Button01
        '
        Me.Button01.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button01.Location = New System.Drawing.Point(367, 470)
        Me.Button01.Name = "xmlImport"
        Me.Button01.Size = New System.Drawing.Size(55, 30)
        Me.Button01.TabIndex = 11
        Me.Button01.Text = "入力(&I)"
        Me.Button01.UseVisualStyleBackColor = True
        '
        'Button02
        '
        Me.Button02.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button02.Location = New System.Drawing.Point(550, 470)
        Me.Button02.Name = "xmlRefresh"
        Me.Button02.Size = New System.Drawing.Size(70, 30)
        Me.Button02.TabIndex = 14
        Me.Button02.Text = "再読込(&R)"
        Me.Button02.UseVisualStyleBackColor = True
        '
        'Button03
        '
        Me.Button03.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button03.Location = New System.Drawing.Point(489, 470)
        Me.Button03.Name = "xmlExport"
        Me.Button03.Size = New System.Drawing.Size(55, 30)
        Me.Button03.TabIndex = 13
        Me.Button03.Text = "出力(&E)"
        Me.Button03.UseVisualStyleBackColor = True
        '
        'Button04
        '
        Me.Button04.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button04.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button04.Location = New System.Drawing.Point(367, 22)
        Me.Button04.Name = "AppAdd"
        Me.Button04.Size = New System.Drawing.Size(39, 38)
        Me.Button04.TabIndex = 3
        Me.Button04.Text = "追加"
        Me.Button04.UseVisualStyleBackColor = True
        '
        'Button05
        '
        Me.Button05.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button05.Location = New System.Drawing.Point(412, 22)
        Me.Button05.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.Button05.Name = "AppModify"
        Me.Button05.Size = New System.Drawing.Size(39, 38)
        Me.Button05.TabIndex = 4
        Me.Button05.Text = "変更"
        Me.Button05.UseVisualStyleBackColor = True
        '
        'GroupBox01
        '
        Me.GroupBox01.Controls.Add(Me.ChangeEnabledBox)
        Me.GroupBox01.Controls.Add(Me.AppFileButton)
        Me.GroupBox01.Controls.Add(Me.CheckBox01)
        Me.GroupBox01.Controls.Add(Me.Label01)
        Me.GroupBox01.Controls.Add(Me.Label02)
        Me.GroupBox01.Controls.Add(Me.TextBox01)
        Me.GroupBox01.Controls.Add(Me.Button05)
        Me.GroupBox01.Controls.Add(Me.TextBox02)
        Me.GroupBox01.Controls.Add(Me.Button04)
        Me.GroupBox01.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.GroupBox01.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GroupBox01.ForeColor = System.Drawing.Color.OrangeRed
        Me.GroupBox01.Location = New System.Drawing.Point(308, 12)
        Me.GroupBox01.Margin = New System.Windows.Forms.Padding(3, 3, 3, 6)
        Me.GroupBox01.Name = "GroupBox1"
        Me.GroupBox01.Size = New System.Drawing.Size(464, 75)
        Me.GroupBox01.TabIndex = 0
        Me.GroupBox01.TabStop = False
        Me.GroupBox01.Text = "1. アプリケーション"
        '
        'ChangeEnabledBox
        '
        Me.ChangeEnabledBox.AutoSize = True
        Me.ChangeEnabledBox.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ChangeEnabledBox.Location = New System.Drawing.Point(289, 20)
        Me.ChangeEnabledBox.Name = "GetApp"
        Me.ChangeEnabledBox.Size = New System.Drawing.Size(73, 16)
        Me.ChangeEnabledBox.TabIndex = 13
        Me.ChangeEnabledBox.Text = "取得モード"
        Me.ChangeEnabledBox.UseVisualStyleBackColor = True
        '
        'AppFileButton
        '
        Me.AppFileButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.AppFileButton.Location = New System.Drawing.Point(264, 18)
        Me.AppFileButton.Name = "AppFile"
        Me.AppFileButton.Size = New System.Drawing.Size(20, 19)
        Me.AppFileButton.TabIndex = 12
        Me.AppFileButton.TabStop = False
        Me.AppFileButton.Text = "-"
        Me.AppFileButton.UseVisualStyleBackColor = True
        '
        'CheckBox01
        '
        Me.CheckBox01.AutoSize = True
        Me.CheckBox01.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CheckBox01.Location = New System.Drawing.Point(267, 45)
        Me.CheckBox01.Name = "nudaAppFind"
        Me.CheckBox01.Size = New System.Drawing.Size(90, 16)
        Me.CheckBox01.TabIndex = 2
        Me.CheckBox01.Text = "完全一致のみ"
        Me.CheckBox01.UseVisualStyleBackColor = True
        '
        'Label01
        '
        Me.Label01.AutoSize = True
        Me.Label01.Location = New System.Drawing.Point(6, 21)
        Me.Label01.Name = "Label2"
        Me.Label01.Size = New System.Drawing.Size(57, 12)
        Me.Label01.TabIndex = 3
        Me.Label01.Text = "ファイル名："
        Me.Label01.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label02
        '
        Me.Label02.AutoSize = True
        Me.Label02.Location = New System.Drawing.Point(17, 46)
        Me.Label02.Name = "Label1"
        Me.Label02.Size = New System.Drawing.Size(46, 12)
        Me.Label02.TabIndex = 2
        Me.Label02.Text = "タイトル："
        Me.Label02.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'TextBox01
        '
        Me.TextBox01.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox01.ForeColor = System.Drawing.Color.OrangeRed
        Me.TextBox01.Location = New System.Drawing.Point(69, 18)
        Me.TextBox01.Name = "nudaFileName"
        Me.TextBox01.Size = New System.Drawing.Size(181, 19)
        Me.TextBox01.TabIndex = 0
        '
        'TextBox02
        '
        Me.TextBox02.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox02.ForeColor = System.Drawing.Color.OrangeRed
        Me.TextBox02.Location = New System.Drawing.Point(69, 43)
        Me.TextBox02.Name = "nudaTitle"
        Me.TextBox02.Size = New System.Drawing.Size(181, 19)
        Me.TextBox02.TabIndex = 1
        '
        'GroupBox02
        '
        Me.GroupBox02.Controls.Add(Me.SnapEnabledBox)
        Me.GroupBox02.Controls.Add(Me.CheckBox12)
        Me.GroupBox02.Controls.Add(Me.Label13)
        Me.GroupBox02.Controls.Add(Me.CheckBox11)
        Me.GroupBox02.Controls.Add(Me.Label12)
        Me.GroupBox02.Controls.Add(Me.CheckBox05)
        Me.GroupBox02.Controls.Add(Me.CheckBox10)
        Me.GroupBox02.Controls.Add(Me.CheckBox02)
        Me.GroupBox02.Controls.Add(Me.Label11)
        Me.GroupBox02.Controls.Add(Me.CheckBox03)
        Me.GroupBox02.Controls.Add(Me.ComboBox01)
        Me.GroupBox02.Controls.Add(Me.Label03)
        Me.GroupBox02.Controls.Add(Me.Button06)
        Me.GroupBox02.Controls.Add(Me.CheckBox04)
        Me.GroupBox02.Controls.Add(Me.Button07)
        Me.GroupBox02.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.GroupBox02.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GroupBox02.ForeColor = System.Drawing.Color.DeepPink
        Me.GroupBox02.Location = New System.Drawing.Point(308, 99)
        Me.GroupBox02.Margin = New System.Windows.Forms.Padding(3, 6, 3, 6)
        Me.GroupBox02.Name = "GroupBox2"
        Me.GroupBox02.Size = New System.Drawing.Size(464, 93)
        Me.GroupBox02.TabIndex = 1
        Me.GroupBox02.TabStop = False
        Me.GroupBox02.Text = "2. ホットキー"
        '
        'SnapEnabledBox
        '
        Me.SnapEnabledBox.AutoSize = True
        Me.SnapEnabledBox.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.SnapEnabledBox.Location = New System.Drawing.Point(259, 43)
        Me.SnapEnabledBox.Name = "cbhAlways"
        Me.SnapEnabledBox.Size = New System.Drawing.Size(58, 16)
        Me.SnapEnabledBox.TabIndex = 6
        Me.SnapEnabledBox.Text = "Always"
        Me.SnapEnabledBox.UseVisualStyleBackColor = True
        '
        'CheckBox12
        '
        Me.CheckBox12.AutoSize = True
        Me.CheckBox12.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CheckBox12.Location = New System.Drawing.Point(188, 66)
        Me.CheckBox12.Name = "cbhNumLock"
        Me.CheckBox12.Size = New System.Drawing.Size(107, 16)
        Me.CheckBox12.TabIndex = 8
        Me.CheckBox12.Text = "NumLockオンのみ"
        Me.CheckBox12.UseVisualStyleBackColor = True
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(4, 67)
        Me.Label13.Name = "Label16"
        Me.Label13.Size = New System.Drawing.Size(59, 12)
        Me.Label13.TabIndex = 37
        Me.Label13.Text = "動作条件："
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'CheckBox11
        '
        Me.CheckBox11.AutoSize = True
        Me.CheckBox11.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CheckBox11.Location = New System.Drawing.Point(214, 43)
        Me.CheckBox11.Name = "cbhWin"
        Me.CheckBox11.Size = New System.Drawing.Size(39, 16)
        Me.CheckBox11.TabIndex = 5
        Me.CheckBox11.Text = "Win"
        Me.CheckBox11.UseVisualStyleBackColor = True
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(8, 44)
        Me.Label12.Name = "Label14"
        Me.Label12.Size = New System.Drawing.Size(55, 12)
        Me.Label12.TabIndex = 35
        Me.Label12.Text = "修飾キー："
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'CheckBox05
        '
        Me.CheckBox05.AutoSize = True
        Me.CheckBox05.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CheckBox05.Location = New System.Drawing.Point(69, 66)
        Me.CheckBox05.Name = "cbhCapsLock"
        Me.CheckBox05.Size = New System.Drawing.Size(110, 16)
        Me.CheckBox05.TabIndex = 7
        Me.CheckBox05.Text = "CapsLockオンのみ"
        Me.CheckBox05.UseVisualStyleBackColor = True
        '
        'CheckBox10
        '
        Me.CheckBox10.AutoSize = True
        Me.CheckBox10.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CheckBox10.Location = New System.Drawing.Point(256, 20)
        Me.CheckBox10.Name = "cbhRepeat"
        Me.CheckBox10.Size = New System.Drawing.Size(73, 16)
        Me.CheckBox10.TabIndex = 1
        Me.CheckBox10.Text = "無効にする"
        Me.CheckBox10.UseVisualStyleBackColor = True
        '
        'CheckBox02
        '
        Me.CheckBox02.AutoSize = True
        Me.CheckBox02.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CheckBox02.Location = New System.Drawing.Point(163, 43)
        Me.CheckBox02.Name = "cbhShift"
        Me.CheckBox02.Size = New System.Drawing.Size(45, 16)
        Me.CheckBox02.TabIndex = 4
        Me.CheckBox02.Text = "Shift"
        Me.CheckBox02.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(187, 21)
        Me.Label11.Margin = New System.Windows.Forms.Padding(3, 4, 3, 3)
        Me.Label11.Name = "Label12"
        Me.Label11.Size = New System.Drawing.Size(65, 12)
        Me.Label11.TabIndex = 32
        Me.Label11.Text = "キーリピート："
        '
        'CheckBox03
        '
        Me.CheckBox03.AutoSize = True
        Me.CheckBox03.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CheckBox03.Location = New System.Drawing.Point(118, 43)
        Me.CheckBox03.Name = "cbhAlt"
        Me.CheckBox03.Size = New System.Drawing.Size(36, 16)
        Me.CheckBox03.TabIndex = 3
        Me.CheckBox03.Text = "Alt"
        Me.CheckBox03.UseVisualStyleBackColor = True
        '
        'ComboBox01
        '
        Me.ComboBox01.BackColor = System.Drawing.Color.White
        Me.ComboBox01.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox01.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.ComboBox01.ForeColor = System.Drawing.Color.DeepPink
        Me.ComboBox01.FormattingEnabled = True
        Me.ComboBox01.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.ComboBox01.Location = New System.Drawing.Point(69, 18)
        Me.ComboBox01.Name = "cbhKey"
        Me.ComboBox01.Size = New System.Drawing.Size(110, 20)
        Me.ComboBox01.TabIndex = 0
        '
        'Label03
        '
        Me.Label03.AutoSize = True
        Me.Label03.Location = New System.Drawing.Point(8, 21)
        Me.Label03.Name = "Label4"
        Me.Label03.Size = New System.Drawing.Size(55, 12)
        Me.Label03.TabIndex = 0
        Me.Label03.Text = "物理キー："
        Me.Label03.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Button06
        '
        Me.Button06.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button06.Location = New System.Drawing.Point(412, 22)
        Me.Button06.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.Button06.Name = "hkModify"
        Me.Button06.Size = New System.Drawing.Size(39, 38)
        Me.Button06.TabIndex = 10
        Me.Button06.Text = "変更"
        Me.Button06.UseVisualStyleBackColor = True
        '
        'CheckBox04
        '
        Me.CheckBox04.AutoSize = True
        Me.CheckBox04.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CheckBox04.Location = New System.Drawing.Point(69, 43)
        Me.CheckBox04.Name = "cbhCtrl"
        Me.CheckBox04.Size = New System.Drawing.Size(40, 16)
        Me.CheckBox04.TabIndex = 2
        Me.CheckBox04.Text = "Ctrl"
        Me.CheckBox04.UseVisualStyleBackColor = True
        '
        'Button07
        '
        Me.Button07.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button07.Location = New System.Drawing.Point(367, 22)
        Me.Button07.Name = "hkAdd"
        Me.Button07.Size = New System.Drawing.Size(39, 38)
        Me.Button07.TabIndex = 9
        Me.Button07.Text = "追加"
        Me.Button07.UseVisualStyleBackColor = True
        '
        'GroupBox03
        '
        Me.GroupBox03.Controls.Add(Me.NumClockBox)
        Me.GroupBox03.Controls.Add(Me.NumericUpDown03)
        Me.GroupBox03.Controls.Add(Me.StatusLabel)
        Me.GroupBox03.Controls.Add(Me.Label20)
        Me.GroupBox03.Controls.Add(Me.NumberBox)
        Me.GroupBox03.Controls.Add(Me.Label14)
        Me.GroupBox03.Controls.Add(Me.Label09)
        Me.GroupBox03.Controls.Add(Me.ComboBox03)
        Me.GroupBox03.Controls.Add(Me.Label10)
        Me.GroupBox03.Controls.Add(Me.NumericUpDown02)
        Me.GroupBox03.Controls.Add(Me.Label08)
        Me.GroupBox03.Controls.Add(Me.NumericUpDown01)
        Me.GroupBox03.Controls.Add(Me.Label07)
        Me.GroupBox03.Controls.Add(Me.Label06)
        Me.GroupBox03.Controls.Add(Me.CheckBox06)
        Me.GroupBox03.Controls.Add(Me.CheckBox07)
        Me.GroupBox03.Controls.Add(Me.CheckBox08)
        Me.GroupBox03.Controls.Add(Me.CheckBox09)
        Me.GroupBox03.Controls.Add(Me.ComboBox02)
        Me.GroupBox03.Controls.Add(Me.Label05)
        Me.GroupBox03.Controls.Add(Me.RadioButton03)
        Me.GroupBox03.Controls.Add(Me.RadioButton04)
        Me.GroupBox03.Controls.Add(Me.RadioButton01)
        Me.GroupBox03.Controls.Add(Me.Label04)
        Me.GroupBox03.Controls.Add(Me.RadioButton02)
        Me.GroupBox03.Controls.Add(Me.Button08)
        Me.GroupBox03.Controls.Add(Me.Button09)
        Me.GroupBox03.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.GroupBox03.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GroupBox03.ForeColor = System.Drawing.Color.Blue
        Me.GroupBox03.Location = New System.Drawing.Point(308, 204)
        Me.GroupBox03.Margin = New System.Windows.Forms.Padding(3, 6, 3, 6)
        Me.GroupBox03.Name = "GroupBox3"
        Me.GroupBox03.Size = New System.Drawing.Size(464, 137)
        Me.GroupBox03.TabIndex = 2
        Me.GroupBox03.TabStop = False
        Me.GroupBox03.Text = "3. キーマクロ"
        '
        'NumClockBox
        '
        Me.NumClockBox.AutoSize = True
        Me.NumClockBox.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.NumClockBox.Location = New System.Drawing.Point(225, 87)
        Me.NumClockBox.Name = "GetMXY"
        Me.NumClockBox.Size = New System.Drawing.Size(73, 16)
        Me.NumClockBox.TabIndex = 40
        Me.NumClockBox.Text = "取得モード"
        Me.NumClockBox.UseVisualStyleBackColor = True
        '
        'NumericUpDown03
        '
        Me.NumericUpDown03.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.NumericUpDown03.ForeColor = System.Drawing.Color.Blue
        Me.NumericUpDown03.Location = New System.Drawing.Point(256, 39)
        Me.NumericUpDown03.Margin = New System.Windows.Forms.Padding(0, 3, 3, 3)
        Me.NumericUpDown03.Maximum = New Decimal(New Integer() {1080, 0, 0, 0})
        Me.NumericUpDown03.Name = "nudkWait"
        Me.NumericUpDown03.Size = New System.Drawing.Size(81, 19)
        Me.NumericUpDown03.TabIndex = 5
        '
        'StatusLabel
        '
        Me.StatusLabel.AutoSize = True
        Me.StatusLabel.Location = New System.Drawing.Point(341, 41)
        Me.StatusLabel.Margin = New System.Windows.Forms.Padding(3, 4, 3, 3)
        Me.StatusLabel.Name = "Label23"
        Me.StatusLabel.Size = New System.Drawing.Size(20, 12)
        Me.StatusLabel.TabIndex = 39
        Me.StatusLabel.Text = "ms"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(185, 110)
        Me.Label20.Margin = New System.Windows.Forms.Padding(3, 3, 3, 4)
        Me.Label20.Name = "Label22"
        Me.Label20.Size = New System.Drawing.Size(47, 12)
        Me.Label20.TabIndex = 38
        Me.Label20.Text = "回転量："
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'NumberBox
        '
        Me.NumberBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.NumberBox.ForeColor = System.Drawing.Color.Blue
        Me.NumberBox.Location = New System.Drawing.Point(235, 108)
        Me.NumberBox.Margin = New System.Windows.Forms.Padding(0, 3, 3, 3)
        Me.NumberBox.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        Me.NumberBox.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumberBox.Name = "nudkWheel"
        Me.NumberBox.Size = New System.Drawing.Size(41, 19)
        Me.NumberBox.TabIndex = 13
        Me.NumberBox.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(8, 64)
        Me.Label14.Name = "Label17"
        Me.Label14.Size = New System.Drawing.Size(55, 12)
        Me.Label14.TabIndex = 36
        Me.Label14.Text = "修飾キー："
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label09
        '
        Me.Label09.AutoSize = True
        Me.Label09.Location = New System.Drawing.Point(209, 41)
        Me.Label09.Margin = New System.Windows.Forms.Padding(3, 4, 3, 3)
        Me.Label09.Name = "Label11"
        Me.Label09.Size = New System.Drawing.Size(44, 12)
        Me.Label09.TabIndex = 31
        Me.Label09.Text = "ウェイト："
        '
        'ComboBox03
        '
        Me.ComboBox03.BackColor = System.Drawing.Color.White
        Me.ComboBox03.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox03.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.ComboBox03.ForeColor = System.Drawing.Color.Blue
        Me.ComboBox03.FormattingEnabled = True
        Me.ComboBox03.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.ComboBox03.Location = New System.Drawing.Point(73, 107)
        Me.ComboBox03.Name = "cbkMouse"
        Me.ComboBox03.Size = New System.Drawing.Size(106, 20)
        Me.ComboBox03.TabIndex = 12
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(5, 110)
        Me.Label10.Margin = New System.Windows.Forms.Padding(3, 4, 3, 3)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(62, 12)
        Me.Label10.TabIndex = 28
        Me.Label10.Text = "マウス操作："
        '
        'NumericUpDown02
        '
        Me.NumericUpDown02.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.NumericUpDown02.ForeColor = System.Drawing.Color.Blue
        Me.NumericUpDown02.Location = New System.Drawing.Point(173, 85)
        Me.NumericUpDown02.Margin = New System.Windows.Forms.Padding(0, 3, 3, 3)
        Me.NumericUpDown02.Maximum = New Decimal(New Integer() {1080, 0, 0, 0})
        Me.NumericUpDown02.Name = "nudkY"
        Me.NumericUpDown02.Size = New System.Drawing.Size(46, 19)
        Me.NumericUpDown02.TabIndex = 11
        '
        'Label08
        '
        Me.Label08.AutoSize = True
        Me.Label08.Location = New System.Drawing.Point(148, 87)
        Me.Label08.Name = "Label9"
        Me.Label08.Size = New System.Drawing.Size(22, 12)
        Me.Label08.TabIndex = 26
        Me.Label08.Text = "Y ="
        '
        'NumericUpDown01
        '
        Me.NumericUpDown01.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.NumericUpDown01.ForeColor = System.Drawing.Color.Blue
        Me.NumericUpDown01.Location = New System.Drawing.Point(96, 85)
        Me.NumericUpDown01.Margin = New System.Windows.Forms.Padding(0, 3, 3, 3)
        Me.NumericUpDown01.Maximum = New Decimal(New Integer() {1920, 0, 0, 0})
        Me.NumericUpDown01.Name = "nudkX"
        Me.NumericUpDown01.Size = New System.Drawing.Size(46, 19)
        Me.NumericUpDown01.TabIndex = 10
        '
        'Label07
        '
        Me.Label07.AutoSize = True
        Me.Label07.Location = New System.Drawing.Point(71, 87)
        Me.Label07.Name = "Label8"
        Me.Label07.Size = New System.Drawing.Size(22, 12)
        Me.Label07.TabIndex = 24
        Me.Label07.Text = "X ="
        '
        'Label06
        '
        Me.Label06.AutoSize = True
        Me.Label06.Location = New System.Drawing.Point(5, 87)
        Me.Label06.Margin = New System.Windows.Forms.Padding(3, 4, 3, 3)
        Me.Label06.Name = "Label7"
        Me.Label06.Size = New System.Drawing.Size(62, 12)
        Me.Label06.TabIndex = 23
        Me.Label06.Text = "マウス移動："
        '
        'CheckBox06
        '
        Me.CheckBox06.AutoSize = True
        Me.CheckBox06.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CheckBox06.Location = New System.Drawing.Point(217, 63)
        Me.CheckBox06.Name = "cbkWin"
        Me.CheckBox06.Size = New System.Drawing.Size(39, 16)
        Me.CheckBox06.TabIndex = 9
        Me.CheckBox06.Text = "Win"
        Me.CheckBox06.UseVisualStyleBackColor = True
        '
        'CheckBox07
        '
        Me.CheckBox07.AutoSize = True
        Me.CheckBox07.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CheckBox07.Location = New System.Drawing.Point(163, 63)
        Me.CheckBox07.Name = "cbkShift"
        Me.CheckBox07.Size = New System.Drawing.Size(45, 16)
        Me.CheckBox07.TabIndex = 8
        Me.CheckBox07.Text = "Shift"
        Me.CheckBox07.UseVisualStyleBackColor = True
        '
        'CheckBox08
        '
        Me.CheckBox08.AutoSize = True
        Me.CheckBox08.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CheckBox08.Location = New System.Drawing.Point(118, 63)
        Me.CheckBox08.Name = "cbkAlt"
        Me.CheckBox08.Size = New System.Drawing.Size(36, 16)
        Me.CheckBox08.TabIndex = 7
        Me.CheckBox08.Text = "Alt"
        Me.CheckBox08.UseVisualStyleBackColor = True
        '
        'CheckBox09
        '
        Me.CheckBox09.AutoSize = True
        Me.CheckBox09.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CheckBox09.Location = New System.Drawing.Point(69, 63)
        Me.CheckBox09.Name = "cbkCtrl"
        Me.CheckBox09.Size = New System.Drawing.Size(40, 16)
        Me.CheckBox09.TabIndex = 6
        Me.CheckBox09.Text = "Ctrl"
        Me.CheckBox09.UseVisualStyleBackColor = True
        '
        'ComboBox02
        '
        Me.ComboBox02.BackColor = System.Drawing.Color.White
        Me.ComboBox02.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox02.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.ComboBox02.ForeColor = System.Drawing.Color.Blue
        Me.ComboBox02.FormattingEnabled = True
        Me.ComboBox02.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.ComboBox02.Location = New System.Drawing.Point(69, 38)
        Me.ComboBox02.Name = "cbkKey"
        Me.ComboBox02.Size = New System.Drawing.Size(110, 20)
        Me.ComboBox02.TabIndex = 4
        '
        'Label05
        '
        Me.Label05.AutoSize = True
        Me.Label05.Location = New System.Drawing.Point(8, 41)
        Me.Label05.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Label05.Name = "Label6"
        Me.Label05.Size = New System.Drawing.Size(55, 12)
        Me.Label05.TabIndex = 17
        Me.Label05.Text = "送信キー："
        Me.Label05.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'RadioButton03
        '
        Me.RadioButton03.AutoSize = True
        Me.RadioButton03.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RadioButton03.Location = New System.Drawing.Point(289, 16)
        Me.RadioButton03.Name = "rbkWait"
        Me.RadioButton03.Size = New System.Drawing.Size(76, 16)
        Me.RadioButton03.TabIndex = 3
        Me.RadioButton03.TabStop = True
        Me.RadioButton03.Text = "ウェイトのみ"
        Me.RadioButton03.UseVisualStyleBackColor = True
        '
        'RadioButton04
        '
        Me.RadioButton04.AutoSize = True
        Me.RadioButton04.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RadioButton04.Location = New System.Drawing.Point(209, 16)
        Me.RadioButton04.Name = "rbkMouseAction"
        Me.RadioButton04.Size = New System.Drawing.Size(73, 16)
        Me.RadioButton04.TabIndex = 2
        Me.RadioButton04.TabStop = True
        Me.RadioButton04.Text = "マウス操作"
        Me.RadioButton04.UseVisualStyleBackColor = True
        '
        'RadioButton01
        '
        Me.RadioButton01.AutoSize = True
        Me.RadioButton01.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RadioButton01.Location = New System.Drawing.Point(129, 16)
        Me.RadioButton01.Name = "rbkMouseMove"
        Me.RadioButton01.Size = New System.Drawing.Size(73, 16)
        Me.RadioButton01.TabIndex = 1
        Me.RadioButton01.TabStop = True
        Me.RadioButton01.Text = "マウス移動"
        Me.RadioButton01.UseVisualStyleBackColor = True
        '
        'Label04
        '
        Me.Label04.AutoSize = True
        Me.Label04.Location = New System.Drawing.Point(9, 18)
        Me.Label04.Margin = New System.Windows.Forms.Padding(3, 3, 3, 4)
        Me.Label04.Name = "Label5"
        Me.Label04.Size = New System.Drawing.Size(39, 12)
        Me.Label04.TabIndex = 13
        Me.Label04.Text = "モード："
        Me.Label04.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'RadioButton02
        '
        Me.RadioButton02.AutoSize = True
        Me.RadioButton02.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.RadioButton02.Location = New System.Drawing.Point(54, 16)
        Me.RadioButton02.Name = "rbkKeyMacro"
        Me.RadioButton02.Size = New System.Drawing.Size(68, 16)
        Me.RadioButton02.TabIndex = 0
        Me.RadioButton02.TabStop = True
        Me.RadioButton02.Text = "キーマクロ"
        Me.RadioButton02.UseVisualStyleBackColor = True
        '
        'Button08
        '
        Me.Button08.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button08.Location = New System.Drawing.Point(367, 22)
        Me.Button08.Name = "kmAdd"
        Me.Button08.Size = New System.Drawing.Size(39, 38)
        Me.Button08.TabIndex = 14
        Me.Button08.Text = "追加"
        Me.Button08.UseVisualStyleBackColor = True
        '
        'Button09
        '
        Me.Button09.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button09.Location = New System.Drawing.Point(412, 22)
        Me.Button09.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.Button09.Name = "kmModify"
        Me.Button09.Size = New System.Drawing.Size(39, 38)
        Me.Button09.TabIndex = 15
        Me.Button09.Text = "変更"
        Me.Button09.UseVisualStyleBackColor = True
        '
        'Button10
        '
        Me.Button10.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button10.Location = New System.Drawing.Point(626, 470)
        Me.Button10.Name = "xmlSave"
        Me.Button10.Size = New System.Drawing.Size(70, 30)
        Me.Button10.TabIndex = 15
        Me.Button10.Text = "保存(&S)"
        Me.Button10.UseVisualStyleBackColor = True
        '
        'GroupBox04
        '
        Me.GroupBox04.Controls.Add(Me.CheckBox20)
        Me.GroupBox04.Controls.Add(Me.ComboBox05)
        Me.GroupBox04.Controls.Add(Me.Label18)
        Me.GroupBox04.Controls.Add(Me.CheckBox17)
        Me.GroupBox04.Controls.Add(Me.Label17)
        Me.GroupBox04.Controls.Add(Me.CheckBox13)
        Me.GroupBox04.Controls.Add(Me.Label15)
        Me.GroupBox04.Controls.Add(Me.CheckBox18)
        Me.GroupBox04.Controls.Add(Me.CheckBox19)
        Me.GroupBox04.Controls.Add(Me.CheckBox14)
        Me.GroupBox04.Controls.Add(Me.Label19)
        Me.GroupBox04.Controls.Add(Me.CheckBox15)
        Me.GroupBox04.Controls.Add(Me.ComboBox04)
        Me.GroupBox04.Controls.Add(Me.Label16)
        Me.GroupBox04.Controls.Add(Me.Button11)
        Me.GroupBox04.Controls.Add(Me.CheckBox16)
        Me.GroupBox04.Controls.Add(Me.Button12)
        Me.GroupBox04.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.GroupBox04.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GroupBox04.ForeColor = System.Drawing.Color.DarkViolet
        Me.GroupBox04.Location = New System.Drawing.Point(308, 353)
        Me.GroupBox04.Margin = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.GroupBox04.Name = "GroupBox4"
        Me.GroupBox04.Size = New System.Drawing.Size(464, 111)
        Me.GroupBox04.TabIndex = 3
        Me.GroupBox04.TabStop = False
        Me.GroupBox04.Text = "4. リプレースキー"
        '
        'CheckBox20
        '
        Me.CheckBox20.AutoSize = True
        Me.CheckBox20.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CheckBox20.Location = New System.Drawing.Point(259, 66)
        Me.CheckBox20.Name = "cbrAlways"
        Me.CheckBox20.Size = New System.Drawing.Size(58, 16)
        Me.CheckBox20.TabIndex = 7
        Me.CheckBox20.Text = "Always"
        Me.CheckBox20.UseVisualStyleBackColor = True
        '
        'ComboBox05
        '
        Me.ComboBox05.BackColor = System.Drawing.Color.White
        Me.ComboBox05.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox05.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.ComboBox05.ForeColor = System.Drawing.Color.DarkViolet
        Me.ComboBox05.FormattingEnabled = True
        Me.ComboBox05.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.ComboBox05.Location = New System.Drawing.Point(69, 41)
        Me.ComboBox05.Name = "cbrLogicalKey"
        Me.ComboBox05.Size = New System.Drawing.Size(110, 20)
        Me.ComboBox05.TabIndex = 1
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(8, 44)
        Me.Label18.Name = "Label19"
        Me.Label18.Size = New System.Drawing.Size(55, 12)
        Me.Label18.TabIndex = 39
        Me.Label18.Text = "送信キー："
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'CheckBox17
        '
        Me.CheckBox17.AutoSize = True
        Me.CheckBox17.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CheckBox17.Location = New System.Drawing.Point(188, 89)
        Me.CheckBox17.Name = "cbrNumLock"
        Me.CheckBox17.Size = New System.Drawing.Size(107, 16)
        Me.CheckBox17.TabIndex = 9
        Me.CheckBox17.Text = "NumLockオンのみ"
        Me.CheckBox17.UseVisualStyleBackColor = True
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(4, 90)
        Me.Label17.Name = "Label15"
        Me.Label17.Size = New System.Drawing.Size(59, 12)
        Me.Label17.TabIndex = 37
        Me.Label17.Text = "動作条件："
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'CheckBox13
        '
        Me.CheckBox13.AutoSize = True
        Me.CheckBox13.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CheckBox13.Location = New System.Drawing.Point(214, 66)
        Me.CheckBox13.Name = "cbrWin"
        Me.CheckBox13.Size = New System.Drawing.Size(39, 16)
        Me.CheckBox13.TabIndex = 6
        Me.CheckBox13.Text = "Win"
        Me.CheckBox13.UseVisualStyleBackColor = True
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(8, 67)
        Me.Label15.Name = "Label18"
        Me.Label15.Size = New System.Drawing.Size(55, 12)
        Me.Label15.TabIndex = 35
        Me.Label15.Text = "修飾キー："
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'CheckBox18
        '
        Me.CheckBox18.AutoSize = True
        Me.CheckBox18.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CheckBox18.Location = New System.Drawing.Point(69, 89)
        Me.CheckBox18.Name = "cbrCapsLock"
        Me.CheckBox18.Size = New System.Drawing.Size(110, 16)
        Me.CheckBox18.TabIndex = 8
        Me.CheckBox18.Text = "CapsLockオンのみ"
        Me.CheckBox18.UseVisualStyleBackColor = True
        '
        'CheckBox19
        '
        Me.CheckBox19.AutoSize = True
        Me.CheckBox19.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CheckBox19.Location = New System.Drawing.Point(256, 20)
        Me.CheckBox19.Name = "cbrRepeat"
        Me.CheckBox19.Size = New System.Drawing.Size(73, 16)
        Me.CheckBox19.TabIndex = 2
        Me.CheckBox19.Text = "無効にする"
        Me.CheckBox19.UseVisualStyleBackColor = True
        '
        'CheckBox14
        '
        Me.CheckBox14.AutoSize = True
        Me.CheckBox14.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CheckBox14.Location = New System.Drawing.Point(163, 66)
        Me.CheckBox14.Name = "cbrShift"
        Me.CheckBox14.Size = New System.Drawing.Size(45, 16)
        Me.CheckBox14.TabIndex = 5
        Me.CheckBox14.Text = "Shift"
        Me.CheckBox14.UseVisualStyleBackColor = True
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(187, 21)
        Me.Label19.Margin = New System.Windows.Forms.Padding(3, 4, 3, 3)
        Me.Label19.Name = "Label20"
        Me.Label19.Size = New System.Drawing.Size(65, 12)
        Me.Label19.TabIndex = 32
        Me.Label19.Text = "キーリピート："
        '
        'CheckBox15
        '
        Me.CheckBox15.AutoSize = True
        Me.CheckBox15.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CheckBox15.Location = New System.Drawing.Point(118, 66)
        Me.CheckBox15.Name = "cbrAlt"
        Me.CheckBox15.Size = New System.Drawing.Size(36, 16)
        Me.CheckBox15.TabIndex = 4
        Me.CheckBox15.Text = "Alt"
        Me.CheckBox15.UseVisualStyleBackColor = True
        '
        'ComboBox04
        '
        Me.ComboBox04.BackColor = System.Drawing.Color.White
        Me.ComboBox04.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox04.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.ComboBox04.ForeColor = System.Drawing.Color.DarkViolet
        Me.ComboBox04.FormattingEnabled = True
        Me.ComboBox04.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.ComboBox04.Location = New System.Drawing.Point(69, 18)
        Me.ComboBox04.Name = "cbrPhysicalKey"
        Me.ComboBox04.Size = New System.Drawing.Size(110, 20)
        Me.ComboBox04.TabIndex = 0
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(8, 21)
        Me.Label16.Name = "Label21"
        Me.Label16.Size = New System.Drawing.Size(55, 12)
        Me.Label16.TabIndex = 0
        Me.Label16.Text = "物理キー："
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Button11
        '
        Me.Button11.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button11.Location = New System.Drawing.Point(412, 22)
        Me.Button11.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.Button11.Name = "rkModify"
        Me.Button11.Size = New System.Drawing.Size(39, 38)
        Me.Button11.TabIndex = 11
        Me.Button11.Text = "変更"
        Me.Button11.UseVisualStyleBackColor = True
        '
        'CheckBox16
        '
        Me.CheckBox16.AutoSize = True
        Me.CheckBox16.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CheckBox16.Location = New System.Drawing.Point(69, 66)
        Me.CheckBox16.Name = "cbrCtrl"
        Me.CheckBox16.Size = New System.Drawing.Size(40, 16)
        Me.CheckBox16.TabIndex = 3
        Me.CheckBox16.Text = "Ctrl"
        Me.CheckBox16.UseVisualStyleBackColor = True
        '
        'Button12
        '
        Me.Button12.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button12.Location = New System.Drawing.Point(367, 22)
        Me.Button12.Name = "rkAdd"
        Me.Button12.Size = New System.Drawing.Size(39, 38)
        Me.Button12.TabIndex = 10
        Me.Button12.Text = "追加"
        Me.Button12.UseVisualStyleBackColor = True
        '
        'UpButton
        '
        Me.UpButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.UpButton.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.UpButton.ForeColor = System.Drawing.Color.DarkGreen
        Me.UpButton.Location = New System.Drawing.Point(209, 303)
        Me.UpButton.Name = "Up"
        Me.UpButton.Size = New System.Drawing.Size(40, 38)
        Me.UpButton.TabIndex = 8
        Me.UpButton.Text = "↑"
        Me.UpButton.UseVisualStyleBackColor = True
        '
        'DownButton
        '
        Me.DownButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.DownButton.ForeColor = System.Drawing.Color.DarkGreen
        Me.DownButton.Location = New System.Drawing.Point(255, 303)
        Me.DownButton.Name = "Down"
        Me.DownButton.Size = New System.Drawing.Size(40, 38)
        Me.DownButton.TabIndex = 9
        Me.DownButton.Text = "↓"
        Me.DownButton.UseVisualStyleBackColor = True
        '
        'DeleteButton
        '
        Me.DeleteButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.DeleteButton.ForeColor = System.Drawing.Color.Red
        Me.DeleteButton.Location = New System.Drawing.Point(151, 303)
        Me.DeleteButton.Name = "Delete"
        Me.DeleteButton.Size = New System.Drawing.Size(52, 38)
        Me.DeleteButton.TabIndex = 7
        Me.DeleteButton.Text = "削除"
        Me.DeleteButton.UseVisualStyleBackColor = True
        '
        'DefaultButton
        '
        Me.DefaultButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.DefaultButton.ForeColor = System.Drawing.Color.RoyalBlue
        Me.DefaultButton.Location = New System.Drawing.Point(3, 303)
        Me.DefaultButton.Name = "TreeRefresh"
        Me.DefaultButton.Size = New System.Drawing.Size(62, 38)
        Me.DefaultButton.TabIndex = 5
        Me.DefaultButton.Text = "再表示"
        Me.DefaultButton.UseVisualStyleBackColor = True
        '
        'PathTextBox
        '
        Me.PathTextBox.ForeColor = System.Drawing.Color.Red
        Me.PathTextBox.Location = New System.Drawing.Point(308, 507)
        Me.PathTextBox.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.PathTextBox.Multiline = True
        Me.PathTextBox.Name = "TextBox1"
        Me.PathTextBox.Size = New System.Drawing.Size(464, 47)
        Me.PathTextBox.TabIndex = 100
        Me.PathTextBox.TabStop = False
        Me.PathTextBox.Text = "このプログラムは、≪求職ウェア≫となっております！" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "あなたが人事等に影響力のある方でしたら、作者をス" & _
            "カウトしていただけないでしょうか？" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "作者は、ただいま求職活動中です。詳細は、同梱されている≪求職活動." & _
            "txt≫をご確認ください。"
        '
        'BrowseButton
        '
        Me.BrowseButton.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BrowseButton.Location = New System.Drawing.Point(308, 470)
        Me.BrowseButton.Name = "Version"
        Me.BrowseButton.Size = New System.Drawing.Size(53, 30)
        Me.BrowseButton.TabIndex = 10
        Me.BrowseButton.Text = "情報(&V)"
        Me.BrowseButton.UseVisualStyleBackColor = True
        '
        'MergeButton
        '
        Me.MergeButton.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.MergeButton.Location = New System.Drawing.Point(428, 470)
        Me.MergeButton.Name = "xmlMerge"
        Me.MergeButton.Size = New System.Drawing.Size(55, 30)
        Me.MergeButton.TabIndex = 12
        Me.MergeButton.Text = "統合(&M)"
        Me.MergeButton.UseVisualStyleBackColor = True
        '
        'CopyButton
        '
        Me.CopyButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CopyButton.ForeColor = System.Drawing.Color.RoyalBlue
        Me.CopyButton.Location = New System.Drawing.Point(71, 303)
        Me.CopyButton.Name = "Copy"
        Me.CopyButton.Size = New System.Drawing.Size(74, 38)
        Me.CopyButton.TabIndex = 6
        Me.CopyButton.Text = "コピー作成"
        Me.CopyButton.UseVisualStyleBackColor = True
        '
        'CloseButton
        '
        Me.CloseButton.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CloseButton.Location = New System.Drawing.Point(702, 470)
        Me.CloseButton.Name = "VisibleWindow"
        Me.CloseButton.Size = New System.Drawing.Size(70, 30)
        Me.CloseButton.TabIndex = 16
        Me.CloseButton.Text = "閉じる(&C)"
        Me.CloseButton.UseVisualStyleBackColor = True
        '
        'HintLabel
        '
        Me.HintLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.HintLabel.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.HintLabel.Location = New System.Drawing.Point(0, 344)
        Me.HintLabel.Name = "TipsText"
        Me.HintLabel.Padding = New System.Windows.Forms.Padding(1, 2, 2, 1)
        Me.HintLabel.Size = New System.Drawing.Size(295, 156)
        Me.HintLabel.TabIndex = 101
        Me.HintLabel.Text = "ここに各項目の説明が表示されます。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "そ" & _
            "れぞれ機能説明を見るには、" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "各項目にカーソルを合わせてください。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "簡単に注意事項も記載されてい" & _
            "ます。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'BlinkTimer
        '
        Me.BlinkTimer.SynchronizingObject = Me
        '
        'HeaderMenuItem
        '
        Me.HeaderMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OperationMode0MenuItem, Me.OperationMode1MenuItem, Me.OperationMode2MenuItem})
        Me.HeaderMenuItem.Name = "ToolStripMenuItem1"
        Me.HeaderMenuItem.Size = New System.Drawing.Size(231, 22)
        Me.HeaderMenuItem.Text = "キー割込制御モード(&M)..."
        '
        'OperationMode1MenuItem
        '
        Me.OperationMode1MenuItem.Name = "CompatiMode"
        Me.OperationMode1MenuItem.Size = New System.Drawing.Size(238, 22)
        Me.OperationMode1MenuItem.Text = "コンパチビリティモード(&C)..."
        '
        'OperationMode0MenuItem
        '
        Me.OperationMode0MenuItem.Name = "LegacyMode"
        Me.OperationMode0MenuItem.Size = New System.Drawing.Size(238, 22)
        Me.OperationMode0MenuItem.Text = "レガシーモード(&L)..."
        '
        'OperationMode2MenuItem
        '
        Me.OperationMode2MenuItem.Name = "HighSpdMode"
        Me.OperationMode2MenuItem.Size = New System.Drawing.Size(238, 22)
        Me.OperationMode2MenuItem.Text = "ハイスピードモード(&H)..."
        '
        'MainForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ClientSize = New System.Drawing.Size(784, 502)
        Me.Controls.Add(Me.HintLabel)
        Me.Controls.Add(Me.BrowseButton)
        Me.Controls.Add(Me.PathTextBox)
        Me.Controls.Add(Me.Button10)
        Me.Controls.Add(Me.MergeButton)
        Me.Controls.Add(Me.GroupBox04)
        Me.Controls.Add(Me.UpButton)
        Me.Controls.Add(Me.DownButton)
        Me.Controls.Add(Me.DefaultButton)
        Me.Controls.Add(Me.CopyButton)
        Me.Controls.Add(Me.CloseButton)
        Me.Controls.Add(Me.DeleteButton)
        Me.Controls.Add(Me.NavigationTree)
        Me.Controls.Add(Me.GroupBox02)
        Me.Controls.Add(Me.GroupBox01)
        Me.Controls.Add(Me.Button03)
        Me.Controls.Add(Me.Button02)
        Me.Controls.Add(Me.Button01)
        Me.Controls.Add(Me.GroupBox03)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(800, 540)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(800, 540)
        Me.Name = "Form1"
        Me.Opacity = 0
        Me.ShowInTaskbar = False
        Me.Text = "Keyboard Butler ～鍵盤の執事くん～"
        Me.TransparencyKey = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TrayMenu.ResumeLayout(False)
        Me.GroupBox01.ResumeLayout(False)
        Me.GroupBox01.PerformLayout()
        Me.GroupBox02.ResumeLayout(False)
        Me.GroupBox02.PerformLayout()
        Me.GroupBox03.ResumeLayout(False)
        Me.GroupBox03.PerformLayout()
        CType(Me.NumericUpDown03, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumberBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown02, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown01, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox04.ResumeLayout(False)
        Me.GroupBox04.PerformLayout()
        CType(Me.BlinkTimer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
