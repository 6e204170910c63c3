''' <summary>
''' Settings window that loads the shared Config values into its controls, tracks unsaved edits in
''' mdf, and writes them back only when OK is pressed. MK fills the controls at construction and
''' then clears mdf, because filling them raises the change handlers that set it. The constructor
''' also computes the desktop bounds that chk uses to range-check the home position. On OK, chk
''' validates, then SV copies each differing value into Config, re-registers hotkeys whose setting
''' or key changed, and calls SaveConfig once if anything differed. The interval slider changes
''' WarpInterval live, so closing without saving restores it from Config.Wint.
''' </summary>
Public Class CursorNaviSettingsForm
    Inherits Form
    ''' <summary>
    ''' Set by any control change and cleared by MK and SV; while True, OK runs validation and
    ''' saving, and closing asks before discarding.
    ''' </summary>
    Private mdf As Boolean
    ''' <summary>
    ''' Union of all screen bounds, with right and bottom taken as X+Width and Y+Height; all four
    ''' start at 0, so the range always includes 0. Example: screens (0,0,1920,1080) and
    ''' (-1280,0,1280,1024) give xs=-1280, xe=1920, ys=0, ye=1080.
    ''' </summary>
    Private xs, xe, ys, ye As Integer
    ''' <summary>
    ''' Each entry is the key for the combo item at the same index: the digits, the letters and the
    ''' arrows ↑→↓←. This array and both combo item lists must keep the same order.
    ''' </summary>
    Private ky As Keys() = {Keys.D0, Keys.D1, Keys.D2, Keys.D3, Keys.D4, Keys.D5, Keys.D6, Keys.D7, Keys.D8, Keys.D9, Keys.A, _
                    Keys.B, Keys.C, Keys.D, Keys.E, Keys.F, Keys.G, Keys.H, Keys.I, Keys.J, Keys.K, Keys.L, _
                    Keys.M, Keys.N, Keys.O, Keys.P, Keys.Q, Keys.R, Keys.S, Keys.T, Keys.U, Keys.V, Keys.W, _
                    Keys.X, Keys.Y, Keys.Z, Keys.Up, Keys.Right, Keys.Down, Keys.Left}
    Public Sub New()
        Dim s As Screen
        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        VersionLabel.Text = "Ver " & Application.ProductVersion

        '初期値の割り出し
        MK()

        ' Bounds are gathered after MK, which does not read them; chk is the only method that uses
        ' them.
        For Each s In Screen.AllScreens
            With s.Bounds
                If xs > .X Then xs = .X
                If ys > .Y Then ys = .Y
                If xe < .X + .Width Then xe = .X + .Width
                If ye < .Y + .Height Then ye = .Y + .Height
            End With
        Next s

        ' The form takes the tray icon's icon so both show the same image.
        Icon = ntfy.Icon
    End Sub

    ''' <summary>
    ''' Linear search from a key to its combo index; a key not in ky falls back to 35, which is
    ''' Keys.Z.
    ''' </summary>
    Private Function kid(ByRef cd As Keys) As Integer
        Dim i As Integer
        For i = 0 To ky.Length - 1
            If ky(i) = cd Then Return i
        Next i
        Return 35
    End Function

    Private Sub MK()
        AutoStartCheckBox.Checked = Config.Boot
        NoWarpWhileAltCheckBox.Checked = Config.NoWarpWhileAlt
        NoWarpWhileDragCheckBox.Checked = Config.NoWarpWhileDrag
        CursorHomeCheckBox.Checked = Config.HotkeyEnabled
        SetWintbr()
        ActiveWindowCheckBox.Checked = Config.Actv
        ActiveWindowKeyCombo.SelectedIndex = kid(Config.AWkys)
        StartMenuCheckBox.Checked = Config.MoveToStartMenu
        CursorHomeKeyCombo.SelectedIndex = kid(Config.Hotkey)
        LeftPositionBox.Text = Config.HomePosition.X
        TopPositionBox.Text = Config.HomePosition.Y
        ' Assigning the controls above fires the Changed and CheckedChanged handlers, which set
        ' mdf; clearing it here keeps an untouched form from counting as modified.
        mdf = False
        '       以下、タスクバーの位置が変わった場合の再チェック
        If Config.MoveToStartMenu Then
            ' The start-menu position is recomputed; if it differs from the saved one, the new
            ' value is shown and mdf is set so that OK will save it.
            Dim ps = GetHomePosition()
            If ps.Equals(Config.HomePosition) = False Then
                LeftPositionBox.Text = ps.X
                TopPositionBox.Text = ps.Y
                mdf = True
                MsgBox("タスクバーの位置が変更されました。スタートメニューの位置を反映します。" & vbCrLf & _
                       "「OK」を押して保存してください。")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Maps the saved interval to a slider step, the inverse of WintBr_Scroll; an interval not in
    ''' the list shows step 2 (480) but leaves WarpInterval as it is.
    ''' </summary>
    Private Sub SetWintbr()
        With WintBr
            Select Case Config.Wint
                Case 800 : .Value = 0
                Case 600 : .Value = 1
                Case 480 : .Value = 2
                Case 320 : .Value = 3
                Case 160 : .Value = 4
                Case 80 : .Value = 5
                Case 40 : .Value = 6
                Case 20 : .Value = 7
                Case 10 : .Value = 8
                Case Else : .Value = 2
            End Select
            ' The Scroll handler is attached only after Value is set, and MK calls this once from
            ' the constructor, so it is attached once.
            AddHandler .Scroll, AddressOf WintBr_Scroll
        End With
    End Sub
    '◆イベント◆
    Private Sub PStart(ByVal s As Object, ByVal e As System.EventArgs) Handles PSBtn.Click
        PSBtn.Text = "マウスを追跡中"
        PSBtn.Enabled = False
        AddHandler MouseDown, AddressOf PPick
        ' Capture routes the next mouse press to this form even outside its area, so PPick
        ' receives a click anywhere on screen.
        Capture = True
    End Sub

    Private Sub PPick(ByVal s As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim pt As Point

        PSBtn.Text = "場所指定を開始"
        ' The handler is removed first so only this one click is taken.
        RemoveHandler MouseDown, AddressOf PPick
        Capture = False

        ' e.Location is client-relative; PointToScreen turns it into screen coordinates, which can
        ' be negative on a screen left of or above the primary.
        pt = PointToScreen(e.Location)
        LeftPositionBox.Text = pt.X
        TopPositionBox.Text = pt.Y
        PSBtn.Enabled = True
    End Sub
    Private Sub StartMenuCheckBox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StartMenuCheckBox.CheckedChanged
        Dim p As Point
        ' When the start menu is chosen, the position comes from GetHomePosition and the manual
        ' pixel fields are disabled; the texts set here also fire Changed.
        PixelPanel.Enabled = Not StartMenuCheckBox.Checked
        If StartMenuCheckBox.Checked Then
            p = GetHomePosition()
            LeftPositionBox.Text = p.X
            TopPositionBox.Text = p.Y
            HelpTooltip.SetToolTip(PixelPanel, "")
        Else
            HelpTooltip.SetToolTip(PixelPanel, "カーソルが移動する場所をピクセル単位で指定します。")
        End If
        mdf = True
    End Sub
    Private Sub ActiveWindowCheckBox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ActiveWindowCheckBox.CheckedChanged
        ActiveWindowKeyLabel.Enabled = ActiveWindowCheckBox.Checked
        ActiveWindowKeyCombo.Enabled = ActiveWindowCheckBox.Checked
        mdf = True
    End Sub

    Private Sub CursorHomeCheckBox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CursorHomeCheckBox.CheckedChanged
        StartMenuCheckBox.Enabled = CursorHomeCheckBox.Checked
        ' The manual position is editable only when the home hotkey is on and the start-menu
        ' option is off.
        PixelPanel.Enabled = CursorHomeCheckBox.Checked And (Not StartMenuCheckBox.Checked)
        CursorHomeKeyLabel.Enabled = CursorHomeCheckBox.Checked
        CursorHomeKeyCombo.Enabled = CursorHomeCheckBox.Checked
        mdf = True
    End Sub
    '変更有り
    Private Sub Changed(ByVal s As Object, ByVal e As EventArgs) Handles AutoStartCheckBox.CheckedChanged, _
        CursorHomeKeyCombo.SelectedIndexChanged, LeftPositionBox.TextChanged, TopPositionBox.TextChanged, ActiveWindowKeyCombo.SelectedIndexChanged, _
        NoWarpWhileAltCheckBox.CheckedChanged, NoWarpWhileDragCheckBox.CheckedChanged
        mdf = True
    End Sub

    Private Function chk() As Boolean
        ' Every problem is collected into e so one message box lists them all; the result is True
        ' only when e stays empty.
        Dim e As String = ""
        Dim nx, ny As Double

        If IsNumeric(LeftPositionBox.Text) = False Then
            e &= " 左からの位置は " & xs & " ～ " & xe & "の間の値を入力してください。" & vbCrLf
        Else
            ' Rounded to even as CInt in SV rounds, so "12.5" becomes 12; a Double holds a number too long for Integer.
            nx = Math.Round(CDbl(LeftPositionBox.Text))
            If xs > nx Then e &= " 左からの位置は " & xs & " ～ " & xe & "の間の値を入力してください。" & vbCrLf
            If xe < nx Then e &= " 左からの位置は " & xs & " ～ " & xe & "の間の値を入力してください。" & vbCrLf
        End If

        If IsNumeric(TopPositionBox.Text) = False Then
            e &= " 上からの位置は " & ys & " ～ " & ye & "の間の値を入力してください。" & vbCrLf
        Else
            ny = Math.Round(CDbl(TopPositionBox.Text))
            If ys > ny Then e &= " 上からの位置は " & ys & " ～ " & ye & "の間の値を入力してください。" & vbCrLf
            If ye < ny Then e &= " 上からの位置は " & ys & " ～ " & ye & "の間の値を入力してください。" & vbCrLf
        End If

        ' The same index means the same key in ky, which would give one key to both hotkeys.
        If CursorHomeKeyCombo.SelectedIndex = ActiveWindowKeyCombo.SelectedIndex Then
            e &= "ホットキーは「カーソルホーム」「アクティブウィンドウ」それぞれ別のキーを" & _
                 "割り当てる必要があります。" & vbCrLf
        End If

        If e = "" Then Return True
        MsgBox(e, MsgBoxStyle.Critical)
        Return False
    End Function

    Private Sub SV()
        ' b records whether any Config value differed, so SaveConfig runs once at the end and only
        ' when needed.
        Dim b As Boolean = False

        If Config.Boot <> AutoStartCheckBox.Checked Then
            Config.Boot = AutoStartCheckBox.Checked
            ' Autostart is applied at once through AStrtSet.
            AStrtSet(Config.Boot)
            b = True
        End If

        'mdf = True にする時は、処理の最後のほうで SaveConfig() が呼ばれるため
        ' Config.***** = xxxx
        'の時点ではファイルに保管されないので注意　勘違いでバグの温床

        If Config.Wint <> WarpInterval Then
            Config.Wint = WarpInterval
            b = True
        End If

        If Config.NoWarpWhileAlt <> NoWarpWhileAltCheckBox.Checked Then
            Config.NoWarpWhileAlt = NoWarpWhileAltCheckBox.Checked
            b = True
        End If

        If Config.NoWarpWhileDrag <> NoWarpWhileDragCheckBox.Checked Then
            Config.NoWarpWhileDrag = NoWarpWhileDragCheckBox.Checked
            b = True
        End If
        ' Actv is updated before the key check below, so a hotkey turned on and given a new key in
        ' one save is registered, then unregistered and registered again with the new key.
        If Config.Actv <> ActiveWindowCheckBox.Checked Then
            Config.Actv = ActiveWindowCheckBox.Checked
            b = True
            If Config.Actv Then
                RegisterActiveWindowHotkey()
            Else
                UnregisterActiveWindowHotkey()
            End If
        End If
        If Config.AWkys <> ky(ActiveWindowKeyCombo.SelectedIndex) Then
            Config.AWkys = ky(ActiveWindowKeyCombo.SelectedIndex)
            b = True
            If Config.Actv Then
                ' Unregister then register so the registration follows the new key; skipped when
                ' disabled, since registering then happens when the option is turned on.
                UnregisterActiveWindowHotkey()
                RegisterActiveWindowHotkey()
            End If
        End If
        If Config.HotkeyEnabled <> CursorHomeCheckBox.Checked Then
            Config.HotkeyEnabled = CursorHomeCheckBox.Checked
            b = True
            If Config.HotkeyEnabled Then
                RegisterCursorHotkey()
            Else
                UnregisterCursorHotkey()
            End If
        End If
        If Config.MoveToStartMenu <> StartMenuCheckBox.Checked Then
            Config.MoveToStartMenu = StartMenuCheckBox.Checked
            b = True
        End If
        If Config.Hotkey <> ky(CursorHomeKeyCombo.SelectedIndex) Then
            Config.Hotkey = ky(CursorHomeKeyCombo.SelectedIndex)
            b = True
            If Config.HotkeyEnabled Then
                UnregisterCursorHotkey()
                RegisterCursorHotkey()
            End If
        End If
        ' SV runs only after chk has confirmed both texts are numeric and in range, so CInt here
        ' does not fail and rounds the same way as that check.
        Dim pt As New Point(CInt(LeftPositionBox.Text), CInt(TopPositionBox.Text))
        If Config.HomePosition <> pt Then
            Config.HomePosition = pt
            b = True
        End If

        ntfySet()
        Icon = ntfy.Icon

        If b Then SaveConfig()
        ' Clearing mdf lets the following Close skip the discard prompt in FormClosing.
        mdf = False
    End Sub
    '★↓通常ボタン
    '   OKボタンで変更を反映する
    Private Sub OKBtn_Click(ByVal s As Object, ByVal e As System.EventArgs) Handles OKBtn.Click
        ' With no change, OK simply closes; a failed chk keeps the form open with its edits.
        If mdf Then
            If chk() = False Then Exit Sub
            SV()
        End If
        Close()
    End Sub
    'キャンセルなので変更を反映せずに閉じる
    Private Sub CanBtn_Click(ByVal s As Object, ByVal e As System.EventArgs) Handles CanBtn.Click
        Close()
    End Sub
    Private Sub CursorNaviSettingsForm_FormClosing(ByVal s As System.Object, _
                                 ByVal e As System.Windows.Forms.FormClosingEventArgs) _
                                 Handles Me.FormClosing
        ' Yes discards the edits, putting the live slider interval back to Config.Wint and
        ' restarting the timer with it only if it is running. No cancels the close, except at
        ' Windows shutdown, where closing goes on.
        If mdf Then
            '閉じる前に変更を保存するかを問う
            If MsgBox("設定が変更されています。保存せずに終了してよろしいですか？", _
                      MsgBoxStyle.YesNo) = vbYes Then
                '保存しないのを選べば
                '-開始時に感度を戻し、
                If Config.Wint <> WarpInterval Then
                    'Changedされていたら　コントロールを戻す
                    WarpInterval = Config.Wint
                    ' Stopping and starting around the Interval change restarts the tick with the
                    ' restored value.
                    If WarpTimer IsNot Nothing AndAlso WarpTimer.Enabled Then
                        WarpTimer.Stop()
                        WarpTimer.Interval = WarpInterval
                        WarpTimer.Start()
                    End If
                End If
                Dispose()
            ElseIf e.CloseReason <> CloseReason.WindowsShutDown Then
                'それでも保存しない、ならキャンセル　Windows終了時を除く
                e.Cancel = True
            End If
        Else
            Dispose()
        End If
    End Sub
    '   ヘルプリンクでWEBを開く
    Private Sub HelpLink_Click(ByVal s As Object, ByVal e As System.EventArgs) Handles HelpLink.Click
        Dim prc As System.Diagnostics.Process

        ' The address is handed to Process.Start; the Process object is disposed right away, which
        ' releases only this wrapper.
        prc = New System.Diagnostics.Process
        prc.StartInfo.FileName = "http://help.example/cn/use.aspx"
        prc.Start()
        prc.Dispose()
        prc = Nothing
    End Sub
    'スクロールバー値変更
    Private Sub WintBr_Scroll(ByVal sender As Object, ByVal e As EventArgs)
        ' Step 0 is the slowest interval (800) and step 8 the fastest (10), mirroring SetWintbr;
        ' any other value leaves everything unchanged.
        Select Case WintBr.Value
            Case 0 : WarpInterval = 800
            Case 1 : WarpInterval = 600
            Case 2 : WarpInterval = 480
            Case 3 : WarpInterval = 320
            Case 4 : WarpInterval = 160
            Case 5 : WarpInterval = 80
            Case 6 : WarpInterval = 40
            Case 7 : WarpInterval = 20
            Case 8 : WarpInterval = 10
            Case Else : Exit Sub
        End Select
        mdf = True
        ' A running timer gets the new interval at once so the speed can be tried before saving;
        ' FormClosing undoes this if the edits are discarded.
        If Config.warp Then
            If WarpTimer IsNot Nothing AndAlso WarpTimer.Enabled Then
                'Changedされていたらリセット
                WarpTimer.Stop()
                WarpTimer.Interval = WarpInterval
                WarpTimer.Start()
            End If
        End If
    End Sub
End Class
