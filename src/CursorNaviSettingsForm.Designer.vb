<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class CursorNaviSettingsForm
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
        Me.components = New System.ComponentModel.Container()
        Me.AutoStartCheckBox = New System.Windows.Forms.CheckBox()
        Me.StartMenuCheckBox = New System.Windows.Forms.CheckBox()
        Me.LeftPositionBox = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TopPositionBox = New System.Windows.Forms.TextBox()
        Me.PixelPanel = New System.Windows.Forms.GroupBox()
        Me.PSBtn = New System.Windows.Forms.Button()
        Me.OKBtn = New System.Windows.Forms.Button()
        Me.CanBtn = New System.Windows.Forms.Button()
        Me.HelpTooltip = New System.Windows.Forms.ToolTip(Me.components)
        Me.CursorHomeKeyCombo = New System.Windows.Forms.ComboBox()
        Me.NoWarpWhileDragCheckBox = New System.Windows.Forms.CheckBox()
        Me.CursorHomeGroup = New System.Windows.Forms.GroupBox()
        Me.CursorHomeCheckBox = New System.Windows.Forms.CheckBox()
        Me.CursorHomePictureBox = New System.Windows.Forms.PictureBox()
        Me.CursorHomeKeyLabel = New System.Windows.Forms.Label()
        Me.HelpLink = New System.Windows.Forms.LinkLabel()
        Me.ActiveWindowCheckBox = New System.Windows.Forms.CheckBox()
        Me.ActiveWindowKeyCombo = New System.Windows.Forms.ComboBox()
        Me.ActiveWindowGroup = New System.Windows.Forms.GroupBox()
        Me.ActiveWindowKeyLabel = New System.Windows.Forms.Label()
        Me.NoWarpWhileAltCheckBox = New System.Windows.Forms.CheckBox()
        Me.WintBr = New System.Windows.Forms.TrackBar()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.VersionLabel = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.WarpPictureBox = New System.Windows.Forms.PictureBox()
        Me.PixelPanel.SuspendLayout()
        Me.CursorHomeGroup.SuspendLayout()
        CType(Me.CursorHomePictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ActiveWindowGroup.SuspendLayout()
        CType(Me.WintBr, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        CType(Me.WarpPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'AutoStartCheckBox
        '
        Me.AutoStartCheckBox.AutoSize = True
        Me.AutoStartCheckBox.Checked = True
        Me.AutoStartCheckBox.CheckState = System.Windows.Forms.CheckState.Checked
        Me.AutoStartCheckBox.Location = New System.Drawing.Point(21, 89)
        Me.AutoStartCheckBox.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.AutoStartCheckBox.Name = "AutoStartCheckBox"
        Me.AutoStartCheckBox.Size = New System.Drawing.Size(75, 22)
        Me.AutoStartCheckBox.TabIndex = 0
        Me.AutoStartCheckBox.Text = "自動起動"
        Me.HelpTooltip.SetToolTip(Me.AutoStartCheckBox, "コンピュータ起動時に自動で開始します。")
        Me.AutoStartCheckBox.UseVisualStyleBackColor = True
        '
        'StartMenuCheckBox
        '
        Me.StartMenuCheckBox.AutoSize = True
        Me.StartMenuCheckBox.Checked = True
        Me.StartMenuCheckBox.CheckState = System.Windows.Forms.CheckState.Checked
        Me.StartMenuCheckBox.Enabled = False
        Me.StartMenuCheckBox.Location = New System.Drawing.Point(17, 26)
        Me.StartMenuCheckBox.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.StartMenuCheckBox.Name = "StartMenuCheckBox"
        Me.StartMenuCheckBox.Size = New System.Drawing.Size(159, 22)
        Me.StartMenuCheckBox.TabIndex = 0
        Me.StartMenuCheckBox.Text = "スタートメニューへ移動"
        Me.HelpTooltip.SetToolTip(Me.StartMenuCheckBox, "カーソルが移動する場所（カーソルホーム）を、" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "スタートメニューの上" & _
        "にします。")
        Me.StartMenuCheckBox.UseVisualStyleBackColor = True
        '
        'LeftPositionBox
        '
        Me.LeftPositionBox.Location = New System.Drawing.Point(141, 24)
        Me.LeftPositionBox.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.LeftPositionBox.Name = "LeftPositionBox"
        Me.LeftPositionBox.Size = New System.Drawing.Size(42, 25)
        Me.LeftPositionBox.TabIndex = 3
        Me.HelpTooltip.SetToolTip(Me.LeftPositionBox, "メインモニターの左上から右に向かって" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "横方向の距離を入力します。")
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(120, 27)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(20, 18)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "左"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(186, 27)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(20, 18)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "上"
        '
        'TopPositionBox
        '
        Me.TopPositionBox.Location = New System.Drawing.Point(209, 24)
        Me.TopPositionBox.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TopPositionBox.Name = "TopPositionBox"
        Me.TopPositionBox.Size = New System.Drawing.Size(42, 25)
        Me.TopPositionBox.TabIndex = 5
        Me.HelpTooltip.SetToolTip(Me.TopPositionBox, "メインモニターの左上から下に向かって" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "縦方向の距離を入力します。")
        '
        'PixelPanel
        '
        Me.PixelPanel.Controls.Add(Me.PSBtn)
        Me.PixelPanel.Controls.Add(Me.TopPositionBox)
        Me.PixelPanel.Controls.Add(Me.LeftPositionBox)
        Me.PixelPanel.Controls.Add(Me.Label2)
        Me.PixelPanel.Controls.Add(Me.Label1)
        Me.PixelPanel.Enabled = False
        Me.PixelPanel.Location = New System.Drawing.Point(8, 52)
        Me.PixelPanel.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.PixelPanel.Name = "PixelPanel"
        Me.PixelPanel.Padding = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.PixelPanel.Size = New System.Drawing.Size(259, 59)
        Me.PixelPanel.TabIndex = 1
        Me.PixelPanel.TabStop = False
        Me.PixelPanel.Text = "移動先を指定する(ピクセル単位)"
        '
        'PSBtn
        '
        Me.PSBtn.BackColor = System.Drawing.SystemColors.Control
        Me.PSBtn.Location = New System.Drawing.Point(9, 21)
        Me.PSBtn.Name = "PSBtn"
        Me.PSBtn.Size = New System.Drawing.Size(109, 28)
        Me.PSBtn.TabIndex = 0
        Me.PSBtn.Text = "場所指定を開始"
        Me.HelpTooltip.SetToolTip(Me.PSBtn, "このボタンを押してから指定したい場所をクリックしてください。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "座標が右のボックスに入力されます。")
        Me.PSBtn.UseVisualStyleBackColor = False
        '
        'OKBtn
        '
        Me.OKBtn.BackColor = System.Drawing.SystemColors.Control
        Me.OKBtn.Location = New System.Drawing.Point(112, 436)
        Me.OKBtn.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.OKBtn.Name = "OKBtn"
        Me.OKBtn.Size = New System.Drawing.Size(87, 34)
        Me.OKBtn.TabIndex = 4
        Me.OKBtn.Text = "OK"
        Me.OKBtn.UseVisualStyleBackColor = False
        '
        'CanBtn
        '
        Me.CanBtn.BackColor = System.Drawing.SystemColors.Control
        Me.CanBtn.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CanBtn.Location = New System.Drawing.Point(205, 436)
        Me.CanBtn.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.CanBtn.Name = "CanBtn"
        Me.CanBtn.Size = New System.Drawing.Size(87, 34)
        Me.CanBtn.TabIndex = 10
        Me.CanBtn.Text = "キャンセル"
        Me.CanBtn.UseVisualStyleBackColor = False
        '
        'CursorHomeKeyCombo
        '
        Me.CursorHomeKeyCombo.Enabled = False
        Me.CursorHomeKeyCombo.FormattingEnabled = True
        Me.CursorHomeKeyCombo.Items.AddRange(New Object() {"0", "1", "2", "3", "4", "5", "6", "7", "8", "9", "A", "B", "C", "D", "E", "F", "G", "H", "I", "J", "K", "L", "M", "N", "O", "P", "Q", "R", "S", "T", "U", "V", "W", "X", "Y", "Z", "↑", "→", "↓", "←"})
        Me.CursorHomeKeyCombo.Location = New System.Drawing.Point(201, 120)
        Me.CursorHomeKeyCombo.Name = "CursorHomeKeyCombo"
        Me.CursorHomeKeyCombo.Size = New System.Drawing.Size(58, 26)
        Me.CursorHomeKeyCombo.TabIndex = 2
        Me.HelpTooltip.SetToolTip(Me.CursorHomeKeyCombo, "ALT ＋ 指定のキーで" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "カーソルをホームに呼び戻します。")
        '
        'NoWarpWhileDragCheckBox
        '
        Me.NoWarpWhileDragCheckBox.AutoSize = True
        Me.NoWarpWhileDragCheckBox.Location = New System.Drawing.Point(15, 48)
        Me.NoWarpWhileDragCheckBox.Name = "NoWarpWhileDragCheckBox"
        Me.NoWarpWhileDragCheckBox.Size = New System.Drawing.Size(171, 22)
        Me.NoWarpWhileDragCheckBox.TabIndex = 1
        Me.NoWarpWhileDragCheckBox.Text = "ドラッグ中はワープしない"
        Me.HelpTooltip.SetToolTip(Me.NoWarpWhileDragCheckBox, "ワープ稼働中で、ドラッグをしている時はワープしません。")
        Me.NoWarpWhileDragCheckBox.UseVisualStyleBackColor = True
        '
        'CursorHomeGroup
        '
        Me.CursorHomeGroup.Controls.Add(Me.CursorHomeCheckBox)
        Me.CursorHomeGroup.Controls.Add(Me.CursorHomePictureBox)
        Me.CursorHomeGroup.Controls.Add(Me.CursorHomeKeyCombo)
        Me.CursorHomeGroup.Controls.Add(Me.CursorHomeKeyLabel)
        Me.CursorHomeGroup.Controls.Add(Me.StartMenuCheckBox)
        Me.CursorHomeGroup.Controls.Add(Me.PixelPanel)
        Me.CursorHomeGroup.Location = New System.Drawing.Point(15, 200)
        Me.CursorHomeGroup.Name = "CursorHomeGroup"
        Me.CursorHomeGroup.Size = New System.Drawing.Size(277, 158)
        Me.CursorHomeGroup.TabIndex = 2
        Me.CursorHomeGroup.TabStop = False
        Me.HelpTooltip.SetToolTip(Me.CursorHomeGroup, "カーソルを見失ったときに、ショートカットキーで" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "カーソルホームに" & _
        "呼び戻せます。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "その際の動作設定です。")
        '
        'CursorHomeCheckBox
        '
        Me.CursorHomeCheckBox.AutoSize = True
        Me.CursorHomeCheckBox.Location = New System.Drawing.Point(6, 0)
        Me.CursorHomeCheckBox.Name = "CursorHomeCheckBox"
        Me.CursorHomeCheckBox.Size = New System.Drawing.Size(147, 22)
        Me.CursorHomeCheckBox.TabIndex = 18
        Me.CursorHomeCheckBox.Text = "カーソルホームへ移動"
        Me.HelpTooltip.SetToolTip(Me.CursorHomeCheckBox, "カーソルを指定位置に呼び出します。")
        Me.CursorHomeCheckBox.UseVisualStyleBackColor = True
        '
        'CursorHomePictureBox
        '
        Me.CursorHomePictureBox.BackgroundImage = My.Resources.Resources.cNV
        Me.CursorHomePictureBox.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.CursorHomePictureBox.Location = New System.Drawing.Point(235, 0)
        Me.CursorHomePictureBox.Name = "CursorHomePictureBox"
        Me.CursorHomePictureBox.Size = New System.Drawing.Size(24, 24)
        Me.CursorHomePictureBox.TabIndex = 3
        Me.CursorHomePictureBox.TabStop = False
        '
        'CursorHomeKeyLabel
        '
        Me.CursorHomeKeyLabel.AutoSize = True
        Me.CursorHomeKeyLabel.Enabled = False
        Me.CursorHomeKeyLabel.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CursorHomeKeyLabel.Location = New System.Drawing.Point(24, 123)
        Me.CursorHomeKeyLabel.Name = "CursorHomeKeyLabel"
        Me.CursorHomeKeyLabel.Size = New System.Drawing.Size(172, 18)
        Me.CursorHomeKeyLabel.TabIndex = 1
        Me.CursorHomeKeyLabel.Text = "移動するためのキー ＡＬＴ ＋"
        Me.HelpTooltip.SetToolTip(Me.CursorHomeKeyLabel, "ALT ＋ 指定のキーで" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "カーソルをホームに呼び戻します。")
        '
        'HelpLink
        '
        Me.HelpLink.Cursor = System.Windows.Forms.Cursors.Hand
        Me.HelpLink.Image = My.Resources.Resources.hlp
        Me.HelpLink.Location = New System.Drawing.Point(41, 435)
        Me.HelpLink.Name = "HelpLink"
        Me.HelpLink.Size = New System.Drawing.Size(36, 36)
        Me.HelpLink.TabIndex = 17
        Me.HelpTooltip.SetToolTip(Me.HelpLink, "WEBヘルプへリンクします。")
        '
        'ActiveWindowCheckBox
        '
        Me.ActiveWindowCheckBox.AutoSize = True
        Me.ActiveWindowCheckBox.Location = New System.Drawing.Point(6, 0)
        Me.ActiveWindowCheckBox.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.ActiveWindowCheckBox.Name = "ActiveWindowCheckBox"
        Me.ActiveWindowCheckBox.Size = New System.Drawing.Size(183, 22)
        Me.ActiveWindowCheckBox.TabIndex = 1
        Me.ActiveWindowCheckBox.Text = "アクティブウィンドウへ移動"
        Me.HelpTooltip.SetToolTip(Me.ActiveWindowCheckBox, "作業中ウィンドウの中心に移動します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "ウィンドウが無いときはカーソルホームへ移動し" & _
        "ます。")
        Me.ActiveWindowCheckBox.UseVisualStyleBackColor = True
        '
        'ActiveWindowKeyCombo
        '
        Me.ActiveWindowKeyCombo.Enabled = False
        Me.ActiveWindowKeyCombo.FormattingEnabled = True
        Me.ActiveWindowKeyCombo.Items.AddRange(New Object() {"0", "1", "2", "3", "4", "5", "6", "7", "8", "9", "A", "B", "C", "D", "E", "F", "G", "H", "I", "J", "K", "L", "M", "N", "O", "P", "Q", "R", "S", "T", "U", "V", "W", "X", "Y", "Z", "↑", "→", "↓", "←"})
        Me.ActiveWindowKeyCombo.Location = New System.Drawing.Point(201, 23)
        Me.ActiveWindowKeyCombo.Name = "ActiveWindowKeyCombo"
        Me.ActiveWindowKeyCombo.Size = New System.Drawing.Size(58, 26)
        Me.ActiveWindowKeyCombo.TabIndex = 10
        Me.HelpTooltip.SetToolTip(Me.ActiveWindowKeyCombo, "ALT ＋ 指定のキーで" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "カーソルをアクティブウィンドウに呼び戻します。")
        '
        'ActiveWindowGroup
        '
        Me.ActiveWindowGroup.Controls.Add(Me.ActiveWindowKeyLabel)
        Me.ActiveWindowGroup.Controls.Add(Me.ActiveWindowCheckBox)
        Me.ActiveWindowGroup.Controls.Add(Me.ActiveWindowKeyCombo)
        Me.ActiveWindowGroup.Location = New System.Drawing.Point(15, 364)
        Me.ActiveWindowGroup.Name = "ActiveWindowGroup"
        Me.ActiveWindowGroup.Size = New System.Drawing.Size(277, 61)
        Me.ActiveWindowGroup.TabIndex = 3
        Me.ActiveWindowGroup.TabStop = False
        Me.ActiveWindowGroup.Text = "　"
        Me.HelpTooltip.SetToolTip(Me.ActiveWindowGroup, "作業中ウィンドウの中心に移動します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "（無い場合はカーソルホームへ移動）")
        '
        'ActiveWindowKeyLabel
        '
        Me.ActiveWindowKeyLabel.AutoSize = True
        Me.ActiveWindowKeyLabel.Enabled = False
        Me.ActiveWindowKeyLabel.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ActiveWindowKeyLabel.Location = New System.Drawing.Point(24, 26)
        Me.ActiveWindowKeyLabel.Name = "ActiveWindowKeyLabel"
        Me.ActiveWindowKeyLabel.Size = New System.Drawing.Size(172, 18)
        Me.ActiveWindowKeyLabel.TabIndex = 11
        Me.ActiveWindowKeyLabel.Text = "移動するためのキー ＡＬＴ ＋"
        Me.HelpTooltip.SetToolTip(Me.ActiveWindowKeyLabel, "ALT ＋ 指定のキーで" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "カーソルをアクティブウィンドウに呼び戻します。")
        '
        'NoWarpWhileAltCheckBox
        '
        Me.NoWarpWhileAltCheckBox.AutoSize = True
        Me.NoWarpWhileAltCheckBox.Location = New System.Drawing.Point(15, 24)
        Me.NoWarpWhileAltCheckBox.Name = "NoWarpWhileAltCheckBox"
        Me.NoWarpWhileAltCheckBox.Size = New System.Drawing.Size(173, 22)
        Me.NoWarpWhileAltCheckBox.TabIndex = 0
        Me.NoWarpWhileAltCheckBox.Text = "ALT 押下中はワープしない"
        Me.HelpTooltip.SetToolTip(Me.NoWarpWhileAltCheckBox, "ワープ稼働中で、ALT を押している時はワープしません。")
        Me.NoWarpWhileAltCheckBox.UseVisualStyleBackColor = True
        '
        'WintBr
        '
        Me.WintBr.AutoSize = False
        Me.WintBr.LargeChange = 1
        Me.WintBr.Location = New System.Drawing.Point(198, 47)
        Me.WintBr.Maximum = 8
        Me.WintBr.Name = "WintBr"
        Me.WintBr.Size = New System.Drawing.Size(73, 27)
        Me.WintBr.TabIndex = 18
        Me.WintBr.TickStyle = System.Windows.Forms.TickStyle.None
        Me.HelpTooltip.SetToolTip(Me.WintBr, "ワープ感度を変更できます。（8段階）" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "右に行くほど敏感になります。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "負荷が" & _
        "高いと思われる場合は左へ調整してください。")
        Me.WintBr.Value = 4
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label4.Location = New System.Drawing.Point(203, 25)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(32, 18)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "感度"
        Me.HelpTooltip.SetToolTip(Me.Label4, "ワープ感度を変更できます。（8段階）" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "右に行くほど敏感になります。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "負荷が" & _
        "高いと思われる場合は左へ調整してください。")
        '
        'VersionLabel
        '
        Me.VersionLabel.BackColor = System.Drawing.Color.Transparent
        Me.VersionLabel.Font = New System.Drawing.Font("メイリオ", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.VersionLabel.ForeColor = System.Drawing.Color.Blue
        Me.VersionLabel.Image = My.Resources.Resources.CN_img
        Me.VersionLabel.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.VersionLabel.Location = New System.Drawing.Point(12, 9)
        Me.VersionLabel.Name = "VersionLabel"
        Me.VersionLabel.Padding = New System.Windows.Forms.Padding(0, 0, 5, 0)
        Me.VersionLabel.Size = New System.Drawing.Size(280, 87)
        Me.VersionLabel.TabIndex = 11
        Me.VersionLabel.Text = "Ver 1.0.0.1"
        Me.VersionLabel.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.WarpPictureBox)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.WintBr)
        Me.GroupBox2.Controls.Add(Me.NoWarpWhileAltCheckBox)
        Me.GroupBox2.Controls.Add(Me.NoWarpWhileDragCheckBox)
        Me.GroupBox2.Location = New System.Drawing.Point(15, 118)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(277, 76)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "ワープ機能"
        '
        'WarpPictureBox
        '
        Me.WarpPictureBox.BackgroundImage = My.Resources.Resources.cWP
        Me.WarpPictureBox.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.WarpPictureBox.Location = New System.Drawing.Point(235, 0)
        Me.WarpPictureBox.Name = "WarpPictureBox"
        Me.WarpPictureBox.Size = New System.Drawing.Size(24, 24)
        Me.WarpPictureBox.TabIndex = 4
        Me.WarpPictureBox.TabStop = False
        '
        'CursorNaviSettingsForm
        '
        Me.AcceptButton = Me.OKBtn
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.CancelButton = Me.CanBtn
        Me.ClientSize = New System.Drawing.Size(307, 483)
        Me.Controls.Add(Me.AutoStartCheckBox)
        Me.Controls.Add(Me.VersionLabel)
        Me.Controls.Add(Me.ActiveWindowGroup)
        Me.Controls.Add(Me.HelpLink)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.CursorHomeGroup)
        Me.Controls.Add(Me.CanBtn)
        Me.Controls.Add(Me.OKBtn)
        Me.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "CursorNaviSettingsForm"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "CurNavi 情報"
        Me.PixelPanel.ResumeLayout(False)
        Me.PixelPanel.PerformLayout()
        Me.CursorHomeGroup.ResumeLayout(False)
        Me.CursorHomeGroup.PerformLayout()
        CType(Me.CursorHomePictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ActiveWindowGroup.ResumeLayout(False)
        Me.ActiveWindowGroup.PerformLayout()
        CType(Me.WintBr, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.WarpPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents AutoStartCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents StartMenuCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents LeftPositionBox As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TopPositionBox As System.Windows.Forms.TextBox
    Friend WithEvents PixelPanel As System.Windows.Forms.GroupBox
    Friend WithEvents HelpTooltip As System.Windows.Forms.ToolTip
    Friend WithEvents OKBtn As System.Windows.Forms.Button
    Friend WithEvents CanBtn As System.Windows.Forms.Button
    Friend WithEvents VersionLabel As System.Windows.Forms.Label
    Friend WithEvents CursorHomeKeyCombo As System.Windows.Forms.ComboBox
    Friend WithEvents CursorHomeKeyLabel As System.Windows.Forms.Label
    Friend WithEvents PSBtn As System.Windows.Forms.Button
    Friend WithEvents NoWarpWhileDragCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents CursorHomeGroup As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents HelpLink As System.Windows.Forms.LinkLabel
    Friend WithEvents ActiveWindowCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents ActiveWindowGroup As System.Windows.Forms.GroupBox
    Friend WithEvents ActiveWindowKeyCombo As System.Windows.Forms.ComboBox
    Friend WithEvents NoWarpWhileAltCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents ActiveWindowKeyLabel As System.Windows.Forms.Label
    Friend WithEvents WintBr As System.Windows.Forms.TrackBar
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents CursorHomePictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents WarpPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents CursorHomeCheckBox As System.Windows.Forms.CheckBox
End Class
