Imports System.IO
Imports System.Linq
Imports System.Threading
Imports Microsoft.Win32

Partial Public Class ProgramTests

  ''' <summary>
  ''' Runs first, straight after the constructor has started the program, so it sees only what
  ''' startup leaves behind: the saved defaults, the Run value pointing at this executable and the
  ''' tray menus. Later tests rely on these defaults of Z, A and 480.
  ''' </summary>
  <Fact> Public Sub StartWritesDefaultsRunKeyAndTray()
    Assert.Equal({"true", "480", "Z", "A"}, {Saved("カーソルワープ"), Saved("ワープ感度"), Saved("ショートカットキー"), Saved("アクティブウィンドウキー")})
    Dim runKey = Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Run")
    Assert.Equal(Application.ExecutablePath, runKey.GetValue("CurNavi"))
    Assert.True(ntfy.Visible)
    Assert.Equal({"設定", "ワープ", "終了"}, ntfy.ContextMenuStrip.Items.Cast(Of ToolStripItem).Select(Function(i) i.Text))
    Assert.Equal({"上", "下", "左", "右"}, Item(1).DropDownItems.Cast(Of ToolStripItem).Select(Function(i) i.Text))
    Assert.Contains("ワープ on", ntfy.Text)
  End Sub

  ''' <summary>
  ''' Uses the live warp timer instead of Warp. It polls up to 40 times at 50 ms, about two seconds,
  ''' until the pointer leaves x = 0, and then expects it one pixel short of the right bound, 1918
  ''' on a 1920-wide screen.
  ''' </summary>
  <Fact> Public Sub CursorOnOuterEdgeWarps()
    Dim right = Screen.PrimaryScreen.Bounds.Right
    Run(Sub() Cursor.Position = New Point(0, 500))
    For i = 1 To 40
      If Cursor.Position.X <> 0 Then Exit For
      Thread.Sleep(50)
    Next
    Assert.Equal(New Point(right - 2, 500), Cursor.Position)
  End Sub

  ''' <summary>
  ''' The tests expect Overlaps to depend on direction: the span 0..1079 overlaps 100..500, but
  ''' 100..500 does not overlap 0..1079. A partly shared span, 0..1079 against 200..1279, also
  ''' counts as overlapping.
  ''' </summary>
  <Fact> Public Sub EdgeOverlapIsNotSymmetric()
    Dim inner As New VerticalEdge(0, 100, 500), outer As New VerticalEdge(10, 0, 1079)
    Assert.False(inner.Overlaps(outer))
    Assert.True(outer.Overlaps(inner))
    Assert.True(New HorizontalEdge(0, 0, 1079).Overlaps(New HorizontalEdge(10, 200, 1279)))
    Assert.False(New HorizontalEdge(0, 100, 500).Overlaps(New HorizontalEdge(10, 0, 1079)))
  End Sub

  ''' <summary>
  ''' Screens(Full, Full) gives one 1920x1080 screen whose working area is the whole screen, and
  ''' BuildWarpTargets must follow it so the edges match. The test window is focused so that the
  ''' faked key and button events reach the program.
  ''' </summary>
  <Fact> Public Sub HoldsWhileDraggingOrAltAlone()
    Screens(Full, Full)
    BuildWarpTargets()
    Config.NoWarpWhileAlt = True : Config.NoWarpWhileDrag = True
    Dim f = Focused("hold")
    Try
      Press(AltKey, True)
      ' Alt held on its own blocks the warp, so the pointer stays on the edge.
      Assert.Equal(New Point(0, 500), Warp(0, 500))
      Press(ShiftKey, True)
      ' With Shift also down, Alt is no longer alone, and the pointer warps to the far side.
      Assert.Equal(New Point(1918, 500), Warp(0, 500))
      Press(ShiftKey, False)
      Config.NoWarpWhileAlt = False
      Assert.Equal(New Point(1918, 500), Warp(0, 500))
      Press(AltKey, False)

      ' The pointer is moved first so that the button goes down inside the test window, which
      ' spans 100..500 by 100..400.
      Run(Sub() Cursor.Position = New Point(300, 300))
      Press(0, True)
      Assert.Equal(New Point(0, 500), Warp(0, 500))
      Config.NoWarpWhileDrag = False
      Assert.Equal(New Point(1918, 500), Warp(0, 500))
    Finally
      ' Releases every key and the button and resets both flags even after a failed assert.
      ' Without this, the later tests would run with input still held down.
      Press(0, False) : Press(AltKey, False) : Press(ShiftKey, False)
      Config.NoWarpWhileAlt = False : Config.NoWarpWhileDrag = False
      Run(Sub() f.Close())
    End Try
  End Sub

  ''' <summary>
  ''' Two 960-wide screens sit side by side. Only the outer left and right edges warp, to 1918 and
  ''' 1, and the shared border at 959 and 960 leaves the pointer where it is. The top of the right
  ''' screen warps to its bottom, at 1078.
  ''' </summary>
  <Fact> Public Sub TwoScreensSideBySideWarpOnlyAtOuterEdges()
    Dim left As New Rectangle(0, 0, 960, 1080), right As New Rectangle(960, 0, 960, 1080)
    Screens(left, left, right, right)
    BuildWarpTargets()
    Assert.Equal(New Point(1918, 500), Warp(0, 500))
    Assert.Equal(New Point(1, 500), Warp(1919, 500))
    Assert.Equal(New Point(959, 500), Warp(959, 500))
    Assert.Equal(New Point(960, 500), Warp(960, 500))
    Assert.Equal(New Point(1500, 1078), Warp(1500, 0))
  End Sub

  <Fact> Public Sub WarpToggleStopsTimerDisablesItemsAndSaves()
    Run(Sub() DoubleClickTray())
    ' Or over the three Booleans fails if any one of them is still True, so warp, the timer and
    ' the first edge item must all be off.
    Assert.False(Config.warp Or WarpTimer.Enabled Or Item(1, 0).Enabled)
    Assert.DoesNotContain("ワープ on", ntfy.Text)
    Assert.Equal("false", Saved("カーソルワープ"))
    Run(Sub() DoubleClickTray())
    ' And requires all three to be back on; Item(1, 3) is the last of the four edge items.
    Assert.True(Config.warp And WarpTimer.Enabled And Item(1, 3).Enabled)
    Assert.Contains("ワープ on", ntfy.Text)
    Assert.Equal("true", Saved("カーソルワープ"))
  End Sub

  ''' <summary>
  ''' Clears all three features to get the idle text, then adds them one by one. With everything on
  ''' and long key names such as Right, the text must be cut to exactly 63 characters ending in
  ''' "...".
  ''' </summary>
  <Fact> Public Sub TooltipTellsEachIconStateInAtMost63Characters()
    Config.warp = False : Config.HotkeyEnabled = False : Config.Actv = False
    Run(AddressOf ntfySet)
    Assert.EndsWith("何にもしてません", ntfy.Text)
    Config.HotkeyEnabled = True
    Run(AddressOf ntfySet)
    Assert.Contains("ワープ off", ntfy.Text)
    Assert.Contains("カーソル移動 (alt+Z)", ntfy.Text)
    Config.Actv = True : Config.Hotkey = Keys.Right : Config.AWkys = Keys.Right
    Run(AddressOf ntfySet)
    Assert.Equal(63, ntfy.Text.Length)
    Assert.EndsWith("...", ntfy.Text)
    ' Puts back the defaults that later tests and the settings form expect.
    Config.warp = True : Config.HotkeyEnabled = False : Config.Actv = False : Config.Hotkey = Keys.Z : Config.AWkys = Keys.A
    Run(AddressOf ntfySet)
    Assert.Contains("ワープ on", ntfy.Text)
  End Sub

  ''' <summary>
  ''' Item(1, 0) is the first of the four edge items, the one that clears Config.Top. With it off, y
  ''' = 0 stays put, while the bottom edge still warps up to y = 1. The second click turns it on
  ''' again, so 500,0 lands at 1078.
  ''' </summary>
  <Fact> Public Sub EdgeItemDropsThatEdge()
    Screens(Full, Full)
    Click(1, 0)
    Assert.False(Config.Top)
    Assert.Equal("false", Saved("上"))
    Assert.Equal(New Point(500, 0), Warp(500, 0))
    Assert.Equal(New Point(500, 1), Warp(500, 1079))
    Click(1, 0)
    Assert.Equal(New Point(500, 1078), Warp(500, 0))
  End Sub

  ''' <summary>
  ''' Each pass first sets all four flags, clears one by name and rebuilds the targets. The six
  ''' probes are: the top of each screen, the bottom of each screen, the outer left edge and the
  ''' outer right edge. For the flag "Top", kept is {False, False, True, True, True, True}.
  ''' </summary>
  <Fact> Public Sub EachFlagDropsOnlyItsEdgesOnEveryScreen()
    Dim left As New Rectangle(0, 0, 960, 1080), right As New Rectangle(960, 0, 960, 1080)
    Screens(left, left, right, right)
    Dim probes = {New Point(480, 0), New Point(1440, 0), New Point(480, 1079), New Point(1440, 1079), New Point(0, 500), New Point(1919, 500)}
    For Each flag In {"Top", "Bottom", "Left", "Right"}
      Config.Top = True : Config.Bottom = True : Config.Left = True : Config.Right = True
      CallByName(Config, flag, CallType.Let, False)
      BuildWarpTargets()
      Dim moved = probes.Select(Function(p) Warp(p.X, p.Y) <> p).ToArray
      Dim kept = {flag <> "Top", flag <> "Top", flag <> "Bottom", flag <> "Bottom", flag <> "Left", flag <> "Right"}
      Assert.True(kept.SequenceEqual(moved), flag)
    Next
    ' The last pass leaves Right cleared, so it is set again here.
    Config.Right = True
  End Sub

  ''' <summary>
  ''' &amp;H312 is WM_HOTKEY with the hotkey id in wParam; a True result means the filter consumed
  ''' it. With MoveToStartMenu off, the pointer goes to HomePosition and a balloon reports it.
  ''' </summary>
  <Fact> Public Sub HomeHotkeyMovesCursorHome()
    Config.MoveToStartMenu = False : Config.HomePosition = New Point(300, 200)
    Run(Sub() Assert.True(New MsgFltr().PreFilterMessage(Hotkey(CursorHotkeyId))))
    Assert.Equal(New Point(300, 200), Cursor.Position)
    Assert.Equal("カーソルを指定ポイント( 300 . 200 )に移動しました。", Balloon())
  End Sub

  ''' <summary>
  ''' A 40-character title is shortened to its first 31 characters plus "..." in the balloon. The
  ''' pointer goes to the client centre using integer halves.
  ''' </summary>
  <Fact> Public Sub ActiveWindowHotkeyCentresOnForegroundWindow()
    Config.Actv = True : RegisterActiveWindowHotkey()
    Config.MoveToStartMenu = False : Config.HomePosition = New Point(300, 200)
    Dim f = Focused(New String("w"c, 40))
    Run(Sub() Assert.True(New MsgFltr().PreFilterMessage(Hotkey(ActiveWindowHotkeyId))))
    Dim client = f.RectangleToScreen(f.ClientRectangle)
    Assert.Equal(New Point(client.Left + client.Width \ 2, client.Top + client.Height \ 2), Cursor.Position)
    Assert.Equal("カーソルをウィンドウ「" & New String("w"c, 31) & "...」の中心付近に移動しました。", Balloon())
    ' An empty title, "Program Manager", and finally the closed window (Nothing) must each fall
    ' back to the home point.
    For Each title In {"", "Program Manager", Nothing}
      Run(Sub()
            If title Is Nothing Then f.Close() Else f.Text = title
          End Sub)
      Settle()
      Run(Sub() Call New MsgFltr().PreFilterMessage(Hotkey(ActiveWindowHotkeyId)))
      Assert.Equal(New Point(300, 200), Cursor.Position)
      Assert.StartsWith("カーソルを指定ポイント", Balloon())
    Next
    Config.Actv = False : UnregisterActiveWindowHotkey()
  End Sub

  ''' <summary>
  ''' &amp;H7E is WM_DISPLAYCHANGE. The working area is 40 px short at the bottom, so the home point
  ''' is (20, 1060), the middle of that 40 px strip. The right edge is now x = 999, and it warps to
  ''' 1.
  ''' </summary>
  <Fact> Public Sub DisplayChangeRecomputesHomeAndEdges()
    Config.MoveToStartMenu = True
    Screens(New Rectangle(0, 0, 1000, 1080), New Rectangle(0, 0, 1000, 1040))
    Run(Sub() Assert.True(New MsgFltr().PreFilterMessage(Message.Create(IntPtr.Zero, &H7E, IntPtr.Zero, IntPtr.Zero))))
    Assert.Equal(New Point(20, 1060), Config.HomePosition)
    Assert.Equal("1060", Saved("ホームポジション", "Y"))
    Assert.Equal(New Point(1, 500), Warp(999, 500))

    ' With MoveToStartMenu off, a display change must leave the chosen home point alone.
    Config.MoveToStartMenu = False : Config.HomePosition = New Point(300, 200)
    Screens(Full, Full)
    Run(Sub() Call New MsgFltr().PreFilterMessage(Message.Create(IntPtr.Zero, &H7E, IntPtr.Zero, IntPtr.Zero)))
    Assert.Equal(New Point(300, 200), Config.HomePosition)
  End Sub

  ''' <summary>
  ''' Each case covers a different strip. A working area starting at x = 60 leaves the strip 0..60,
  ''' giving x = 30. A right strip from 1860 gives 1890. Top and bottom strips 40 px high give y =
  ''' 20 and y = 1060. No strip at all gives (0, 0).
  ''' </summary>
  <Fact> Public Sub HomeIsTheMiddleOfTheFirstUncoveredStrip()
    For Each c In {(New Rectangle(60, 0, 1860, 1080), New Point(30, 20)), (New Rectangle(0, 0, 1860, 1080), New Point(1890, 20)),
                   (New Rectangle(0, 40, 1920, 1040), New Point(20, 20)), (New Rectangle(0, 0, 1920, 1040), New Point(20, 1060)),
                   (Full, New Point(0, 0))}
      Screens(Full, c.Item1)
      Assert.Equal(c.Item2, GetHomePosition())
    Next
    Dim second As New Rectangle(1920, 0, 1920, 1080)
    ' The first screen is fully covered, so the strip on the second screen is used: 1920 + 20 and
    ' 1060.
    Screens(Full, Full, second, New Rectangle(1920, 0, 1920, 1040))
    Assert.Equal(New Point(1940, 1060), GetHomePosition())
    Screens(Full, Full)
  End Sub

  ''' <summary>
  ''' Wint 80 is index 5 on the scale used in the next test. PSBtn starts picking a point; the real
  ''' click at pick, 100 px in from the left and 20 px above the bottom of the form, must be copied
  ''' into both boxes.
  ''' </summary>
  <Fact> Public Sub SettingsWindowShowsSavedSettingsAndPicksAPoint()
    Config.NoWarpWhileAlt = True : Config.HotkeyEnabled = True : Config.MoveToStartMenu = False
    Config.Hotkey = Keys.Q : Config.AWkys = Keys.Down : Config.HomePosition = New Point(300, 200) : Config.Wint = 80
    Dim f = OpenSettings()
    Assert.Equal("Ver 1.0.0.1", f.VersionLabel.Text)
    Assert.Equal({True, False, True, False, True}, {f.NoWarpWhileAltCheckBox.Checked, f.NoWarpWhileDragCheckBox.Checked,
                 f.CursorHomeCheckBox.Checked, f.StartMenuCheckBox.Checked, f.PixelPanel.Enabled})
    Assert.Equal({"Q", "↓", "300", "200"}, {f.CursorHomeKeyCombo.Text, f.ActiveWindowKeyCombo.Text, f.LeftPositionBox.Text, f.TopPositionBox.Text})
    Assert.Equal(5, f.WintBr.Value)

    Dim client = f.RectangleToScreen(f.ClientRectangle), pick As New Point(client.Left + 100, client.Bottom - 20)
    Run(Sub() f.PSBtn.PerformClick())
    Run(Sub() Cursor.Position = pick)
    Press(0, True) : Press(0, False)
    Assert.Equal({pick.X.ToString, pick.Y.ToString}, {f.LeftPositionBox.Text, f.TopPositionBox.Text})
    ' Restores the Config values this test changed.
    Config.Wint = WarpInterval : Config.NoWarpWhileAlt = False : Config.HotkeyEnabled = False : Config.Hotkey = Keys.Z : Config.AWkys = Keys.A
    Run(Sub() f.Close())
  End Sub

  ''' <summary>
  ''' F5 is not offered in the combo, so Z is shown. 999 is not on the scale, so the bar shows 2,
  ''' the index of 480. Each pass checks both directions: bar to interval, then interval to bar in a
  ''' fresh form, which is then closed.
  ''' </summary>
  <Fact> Public Sub UnknownKeyShowsZAndSensitivityMapsBothWays()
    Config.Hotkey = Keys.F5 : Config.Wint = 999
    Dim f = OpenSettings()
    Assert.Equal("Z", f.CursorHomeKeyCombo.Text)
    Assert.Equal(2, f.WintBr.Value)
    Dim scale = {800, 600, 480, 320, 160, 80, 40, 20, 10}
    For Each i In Enumerable.Range(0, 9)
      Run(Sub() Slide(f, i))
      Assert.Equal(scale(i), WarpInterval)
      Config.Wint = scale(i)
      Assert.Equal(i, OpenSettings().WintBr.Value)
      Run(Sub() Application.OpenForms.OfType(Of CursorNaviSettingsForm).Last.Close())
    Next
    Config.Hotkey = Keys.Z : Config.Wint = 480
    Run(Sub() f.Close())
    Assert.Equal(480, WarpInterval)
  End Sub

  ''' <summary>
  ''' Taken probes Alt+Q and Alt+B. Both must be free before OK and registered after it. Clearing
  ''' the autostart box must also remove the Run value.
  ''' </summary>
  <Fact> Public Sub OkSavesChangesAndRegistersHotkeys()
    Assert.False(Taken(Keys.Q) Or Taken(Keys.B))
    Dim f = OpenSettings()
    Run(Sub()
          f.CursorHomeCheckBox.Checked = True : f.CursorHomeKeyCombo.Text = "Q"
          f.ActiveWindowCheckBox.Checked = True : f.ActiveWindowKeyCombo.Text = "B"
          f.AutoStartCheckBox.Checked = False
          f.OKBtn.PerformClick()
        End Sub)
    Assert.True(f.IsDisposed)
    Assert.True(Taken(Keys.Q) And Taken(Keys.B))
    Assert.Equal({"true", "Q", "true", "B"}, {Saved("カーソルホーム"), Saved("ショートカットキー"), Saved("アクティブウィンドウ"), Saved("アクティブウィンドウキー")})
    Assert.Contains("(alt+Q)", ntfy.Text)
    Assert.Null(Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Run").GetValue("CurNavi"))
  End Sub

  ''' <summary>
  ''' Backdates the config file. If OK with no changes left the file unwritten, its year stays the
  ''' old one.
  ''' </summary>
  <Fact> Public Sub OkWithNothingChangedJustCloses()
    File.SetLastWriteTime(ConfigFile, New Date(2000, 1, 1))
    Dim f = OpenSettings()
    Run(Sub() f.OKBtn.PerformClick())
    Assert.True(f.IsDisposed)
    Assert.Equal(2000, File.GetLastWriteTime(ConfigFile).Year)
  End Sub

  ''' <summary>
  ''' Item3 offsets the active-window key from the home key; 0 makes them equal, which adds the
  ''' duplicate-key line. The ranges 0..1920 and 0..1080 come from the Full screen. Every error must
  ''' arrive in one box, each line ending in CRLF, and the form must stay open.
  ''' </summary>
  <Fact> Public Sub ChkCollectsEveryErrorInOneMessage()
    Screens(Full, Full)
    Dim f = OpenSettings()
    Dim left = " 左からの位置は 0 ～ 1920の間の値を入力してください。" & vbCrLf, top = " 上からの位置は 0 ～ 1080の間の値を入力してください。" & vbCrLf
    For Each c In {("abc", "1081", 0, left & top & "ホットキーは「カーソルホーム」「アクティブウィンドウ」それぞれ別のキーを割り当てる必要があります。" & vbCrLf),
                   ("-1", "1080", 1, left), ("1921", "x", 1, left & top)}
      Messages.Clear()
      Run(Sub()
            f.LeftPositionBox.Text = c.Item1 : f.TopPositionBox.Text = c.Item2
            f.ActiveWindowKeyCombo.SelectedIndex = f.CursorHomeKeyCombo.SelectedIndex + c.Item3
            f.OKBtn.PerformClick()
          End Sub)
      Assert.Equal({c.Item4}, Messages)
    Next
    Assert.False(f.IsDisposed)
    Run(Sub() f.CanBtn.PerformClick())
  End Sub

  ''' <summary>
  ''' Sliding changes the live interval and the timer at once, before any save. Answering No keeps
  ''' the form open. Yes closes it and puts 480 back in both.
  ''' </summary>
  <Fact> Public Sub CancelWithChangesAsksAndRestoresLiveSensitivity()
    Dim f = OpenSettings()
    Run(Sub() Slide(f, 5))
    Assert.Equal({80.0, 80.0}, {WarpInterval, WarpTimer.Interval})
    Answer = DialogResult.No
    Run(Sub() f.CanBtn.PerformClick())
    ' Restored at once, because the other tests expect boxes to be answered Yes.
    Answer = DialogResult.Yes
    Assert.False(f.IsDisposed)
    Messages.Clear()
    Run(Sub() f.CanBtn.PerformClick())
    Assert.Equal({"設定が変更されています。保存せずに終了してよろしいですか？"}, Messages)
    Assert.True(f.IsDisposed)
    Assert.Equal({480.0, 480.0}, {WarpInterval, WarpTimer.Interval})
  End Sub

  ''' <summary>
  ''' Turns autostart back on after the earlier OK test cleared it.
  ''' </summary>
  <Fact> Public Sub AutoStartOnWritesTheRunValue()
    Dim f = OpenSettings()
    Run(Sub()
          f.AutoStartCheckBox.Checked = True
          f.OKBtn.PerformClick()
        End Sub)
    Dim runKey = Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Run")
    Assert.Equal(Application.ExecutablePath, runKey.GetValue("CurNavi"))
  End Sub

  ''' <summary>
  ''' Runs last because tests run in written order. Alt+Q is still held from the OK test, and
  ''' exiting through the third menu item must end the main thread within 5 s and free both hotkeys.
  ''' </summary>
  <Fact> Public Sub ExitEndsTheLoopAndReleasesHotkeys()
    Assert.True(Taken(Keys.Q))
    Click(2)
    Assert.True(main.Join(5000))
    Assert.False(ntfy.Visible Or WarpTimer.Enabled Or Taken(Keys.Q) Or Taken(Keys.B))
  End Sub
End Class
