' Runs a tray-only utility that moves the mouse cursor. A timer polls the cursor, and when it sits
' on a screen edge chosen from the monitor layout, it warps the cursor to a matching edge. Two Alt
' hotkeys jump the cursor to a home point or to the centre of the foreground window. Main loads or
' creates the XML settings held in AppCnf, registers the hotkeys, builds the tray menu and runs a
' form-less message loop, where MsgFltr handles hotkey and display-change messages.
' BuildWarpTargets turns the screen layout into VerticalEdge and HorizontalEdge lists that the
' tick walks, and Config is the one shared settings object, written back through SaveConfig after
' each change.
Imports System.Xml.Serialization
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Timers
Imports System.Text
Imports Microsoft.Win32

Module Module1
  Friend Declare Function RegisterHotKey Lib "user32" (ByVal hwnd As IntPtr, ByVal id As Int32, _
                                   ByVal fsModifiers As Int32, ByVal vk As System.Windows.Forms.Keys) As Int32
  Friend Declare Function UnregisterHotKey Lib "user32" (ByVal hwnd As IntPtr, ByVal id As Int32) As Int32
  ''' <summary>
  ''' Atoms are used only to get a hotkey id unique to this executable path. The Unregister methods
  ''' free them again.
  ''' </summary>
  Private Declare Function GlobalAddAtom Lib "kernel32" Alias "GlobalAddAtomA" _
                        (ByVal lpString As String) As Short
  Private Declare Function GlobalDeleteAtom Lib "kernel32" (ByVal nAtom As Short) As Short

  Friend Const MOD_ALT As Integer = &H1

  ''' <summary>
  ''' Hold the atom ids that MsgFltr compares against WM_HOTKEY's wParam. Each stays zero if its
  ''' hotkey was never registered.
  ''' </summary>
  Friend CursorHotkeyId As Short, ActiveWindowHotkeyId As Short

  ''' <summary>
  ''' Edges the tick currently tests. BuildWarpTargets replaces them as whole lists, and they are
  ''' Nothing until the first build, which always runs before the timer is created.
  ''' </summary>
  Dim xlst As List(Of VerticalEdge)
  Dim ylst As List(Of HorizontalEdge)

  ''' <summary>
  ''' Fallback settings folder and file name. Acfil is a bare name until Main decides whether to
  ''' keep a working-directory copy.
  ''' </summary>
  Dim CnfPs As String = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) _
                        & "\EvlaRen", Acfil As String = "CurNavi_Cnf.xml"
  ''' <summary>
  ''' WarpTimer is created the first time warp is switched on and reused after that. Its Elapsed
  ''' handler runs on a pool thread, not the UI thread.
  ''' </summary>
  Friend WarpTimer As System.Timers.Timer, WarpInterval As Integer, Config As AppCnf

  Friend ntfy As New NotifyIcon()

  ''' <summary>
  ''' Tray menu: settings, a warp toggle whose four children pick which sides warp (top, bottom,
  ''' left, right), and exit.
  ''' </summary>
  Dim Cxm As New ContextMenuStrip, cnfm As New ToolStripMenuItem("設定"), wm As New ToolStripMenuItem("ワープ"), _
      wtm As New ToolStripMenuItem("上"), wbm As New ToolStripMenuItem("下"), wlm As New ToolStripMenuItem("左"), wrm As New ToolStripMenuItem("右")
  Dim cm As New ToolStripMenuItem("終了")

  ''' <summary>
  ''' Stays zero, so RegisterHotKey binds the hotkeys to the thread rather than to a window, and
  ''' WM_HOTKEY arrives as a thread message that MsgFltr can see.
  ''' </summary>
  Dim Handle As IntPtr = Nothing

  '''<summary>
  '''アプリケーションのメイン エントリ ポイントです。
  '''</summary>
  <STAThread()> _
  Public Sub Main()
    Dim createdNew As Boolean
    ' The mutex is named and owned at creation. When another instance already owns it, createdNew
    ' is False and this one quits before touching the config.
    Dim singleInstance As New Threading.Mutex(True, "EvlaRen_CurNavi", createdNew)
    If Not createdNew Then Exit Sub
    Application.VisualStyleState = System.Windows.Forms.VisualStyles.VisualStyleState.ClientAndNonClientAreasEnabled
    Application.EnableVisualStyles()

    ' A config file in the current directory is used as is; otherwise the path moves under
    ' LocalAppData\EvlaRen, creating the folder first.
    If Not File.Exists(Acfil) Then
      If Not Directory.Exists(CnfPs) Then Directory.CreateDirectory(CnfPs)
      Acfil = Path.Combine(CnfPs, Acfil)
    End If
    ' A missing file means first run: autostart is applied, the home point is computed once and
    ' the defaults are saved.
    If File.Exists(Acfil) Then
      LoadConfig()
    Else
      Config = New AppCnf
      AStrtSet(Config.Boot)
      Config.HomePosition = GetHomePosition()
      SaveConfig()
    End If
    ' When home follows the taskbar, it is recomputed at every start in case the layout changed,
    ' and saved only on a real difference.
    If Config.MoveToStartMenu Then
      Dim d As Point = GetHomePosition()
      If Not Config.HomePosition.Equals(d) Then
        Config.HomePosition = d
        SaveConfig()
      End If
    End If

    WarpInterval = Config.Wint

    RegisterHotkeys()
    ntfyMK()
    ' No form is passed to Run, so the filter is the only place hotkey messages are handled. Run
    ' returns after Application.Exit in Close_Click.
    Application.AddMessageFilter(New MsgFltr)
    Application.Run()

    UnregisterCursorHotkey()
    UnregisterActiveWindowHotkey()
    singleInstance.ReleaseMutex()
  End Sub
  ''' <summary>
  ''' There is no error handling here, so a missing or malformed file throws out of Main. Elements
  ''' absent from the XML keep the field defaults set in AppCnf.
  ''' </summary>
  Friend Sub LoadConfig()
    Dim xs As New XmlSerializer(GetType(AppCnf))
    Using fs As New FileStream(Acfil, FileMode.Open)
      Config = CType(xs.Deserialize(fs), AppCnf)
    End Using
  End Sub
  ''' <summary>
  ''' FileMode.Create truncates any existing file. Failures are reported in a message box and
  ''' swallowed, so callers carry on with the in-memory Config.
  ''' </summary>
  Friend Sub SaveConfig()
    Try
      Dim xs As New XmlSerializer(GetType(AppCnf))
      Dim fs As New FileStream(Acfil, FileMode.Create)
      xs.Serialize(fs, Config)
      fs.Close()
    Catch e As Exception
      MsgBox("アプリケーション設定の保存に失敗しました。" & vbCrLf & e.Message, MsgBoxStyle.Critical)
    End Try
  End Sub

  Private Sub RegisterHotkeys()
    RegisterCursorHotkey()
    RegisterActiveWindowHotkey()
  End Sub
  ''' <summary>
  ''' Registers only when the setting is on. The Alt modifier is fixed, and Config.AWkys supplies
  ''' the key.
  ''' </summary>
  Friend Sub RegisterActiveWindowHotkey()
    If Config.Actv Then
      Dim cgid As String = "GlobalHotKey EvlaRen AWKy" & Application.ExecutablePath
      ActiveWindowHotkeyId = GlobalAddAtom(cgid)
      RegisterHotKey(Handle, ActiveWindowHotkeyId, MOD_ALT, Config.AWkys)
    End If
  End Sub
  Friend Sub UnregisterActiveWindowHotkey()
    UnregisterHotKey(Handle, ActiveWindowHotkeyId)
    GlobalDeleteAtom(ActiveWindowHotkeyId)
  End Sub
  Friend Sub RegisterCursorHotkey()
    If Config.HotkeyEnabled Then
      Dim cgid As String = "GlobalHotKey EvlaRen " & Application.ExecutablePath
      CursorHotkeyId = GlobalAddAtom(cgid)
      RegisterHotKey(Handle, CursorHotkeyId, MOD_ALT, Config.Hotkey)
    End If
  End Sub
  Friend Sub UnregisterCursorHotkey()
    UnregisterHotKey(Handle, CursorHotkeyId)
    GlobalDeleteAtom(CursorHotkeyId)
  End Sub

  Private Sub ntfyMK()
    With Cxm
      .Items.AddRange(New ToolStripItem() {cnfm, wm, cm})
      .ShowImageMargin = False
      .ShowCheckMargin = True
    End With

    With cnfm
      AddHandler .Click, AddressOf cnfm_Click
    End With

    With wm
      .CheckOnClick = True
      .CheckState = CheckState.Unchecked
      .ShowShortcutKeys = False
      ' The handler is attached before Checked is set from config, so a saved "on" state fires
      ' wm_CheckedChanged here and starts the timer.
      AddHandler .CheckedChanged, AddressOf wm_CheckedChanged
      .Checked = Config.warp

      .DropDownItems.AddRange(New ToolStripMenuItem() {wtm, wbm, wlm, wrm})
      With wtm
        .AutoSize = False
        .CheckOnClick = True
        .CheckState = CheckState.Unchecked
        .ShowShortcutKeys = False
        ' The side items are usable only while warp is on. Their Checked is set after the handler
        ' is attached, so each side that is on at start rebuilds the targets and saves the config.
        .Enabled = wm.Checked
        AddHandler .CheckedChanged, AddressOf TBLR_CChanged
        .Checked = Config.Top
      End With
      With wbm
        .AutoSize = False
        .CheckOnClick = True
        .CheckState = CheckState.Unchecked
        .ShowShortcutKeys = False
        .Enabled = wm.Checked
        AddHandler .CheckedChanged, AddressOf TBLR_CChanged
        .Checked = Config.Bottom
      End With
      With wlm
        .AutoSize = False
        .CheckOnClick = True
        .CheckState = CheckState.Unchecked
        .ShowShortcutKeys = False
        .Enabled = wm.Checked
        AddHandler .CheckedChanged, AddressOf TBLR_CChanged
        .Checked = Config.Left
      End With
      With wrm
        .AutoSize = False
        .CheckOnClick = True
        .CheckState = CheckState.Unchecked
        .ShowShortcutKeys = False
        .Enabled = wm.Checked
        AddHandler .CheckedChanged, AddressOf TBLR_CChanged
        .Checked = Config.Right
      End With
    End With

    With cm
      AddHandler .Click, AddressOf Close_Click
    End With

    With ntfy
      .ContextMenuStrip = Cxm
      ntfySet()
      AddHandler .DoubleClick, AddressOf Ntfy_DoubleClick
      .Visible = True
    End With
  End Sub
  ''' <summary>
  ''' Chooses the tray icon from three states and builds the tooltip. With warp and both hotkeys
  ''' off, it shows a short fixed text and stops early.
  ''' </summary>
  Friend Sub ntfySet()
    With ntfy
      Dim CNst As String = "CurNavi " & Application.ProductVersion & vbCrLf, WPst As String = "　ワープ ", _
          CMst As String = "　カーソル移動 ", AWst As String = "　アクティブw "
      If Config.warp Then
        .Icon = My.Resources.wp : WPst &= "on"
      Else
        WPst &= "off"
        If Config.Actv OrElse Config.HotkeyEnabled Then
          .Icon = My.Resources.nwp
        Else
          .Icon = My.Resources.swp
          .Text = CNst & "　　何にもしてません"
          Exit Sub
        End If
      End If
      If Config.HotkeyEnabled Then CMst &= "(alt+" & Config.Hotkey.ToString & ")" Else CMst &= "off"
      If Config.Actv Then AWst &= "(alt+" & Config.AWkys.ToString & ")" Else AWst &= "off"
      CNst &= WPst & vbCrLf & CMst & vbCrLf & AWst
      ' NotifyIcon.Text accepts at most 63 characters, so longer text is cut to 60 plus "...",
      ' which is exactly 63.
      If CNst.Length < 64 Then .Text = CNst Else .Text = CNst.Substring(0, 60) & "..."
    End With
  End Sub

  ''' <summary>
  ''' Double-clicking the tray icon flips warp through the same CheckedChanged path as the menu.
  ''' </summary>
  Private Sub Ntfy_DoubleClick(ByVal s As Object, ByVal e As EventArgs)
    wm.Checked = Not wm.Checked
  End Sub
  Private Sub cnfm_Click(ByVal sender As Object, ByVal e As EventArgs)
    Dim CNFo As New CursorNaviSettingsForm
    CNFo.Show()
  End Sub
  Private Sub wm_CheckedChanged(ByVal s As Object, ByVal e As EventArgs)
    If wm.Checked Then
      ' Targets are built before the first timer start. Later restarts reuse the existing lists,
      ' which TBLR_CChanged and display changes keep current.
      If WarpTimer Is Nothing Then
        BuildWarpTargets()
        WarpTimer = New System.Timers.Timer
        WarpTimer.Interval = WarpInterval
        AddHandler WarpTimer.Elapsed, AddressOf tmr_tick
      End If
      WarpTimer.Start()
    Else : If Not WarpTimer Is Nothing Then WarpTimer.Stop()
    End If
    wtm.Enabled = wm.Checked
    wbm.Enabled = wm.Checked
    wlm.Enabled = wm.Checked
    wrm.Enabled = wm.Checked

    ' Xor is true only when the menu state differs from Config, so the start-up assignment from
    ' Config.warp neither rewrites the tooltip nor saves.
    If wm.Checked Xor Config.warp Then Config.warp = wm.Checked : ntfySet() : SaveConfig()
  End Sub
  ''' <summary>
  ''' Shared handler for the four side items. The sender picks which Config flag to update, then the
  ''' edge lists are rebuilt so the tick sees the change at once.
  ''' </summary>
  Private Sub TBLR_CChanged(ByVal s As Object, ByVal e As EventArgs)
    Select Case True
      Case s.Equals(wtm)
        Config.Top = wtm.Checked
      Case s.Equals(wbm)
        Config.Bottom = wbm.Checked
      Case s.Equals(wlm)
        Config.Left = wlm.Checked
      Case s.Equals(wrm)
        Config.Right = wrm.Checked
      Case Else
        Exit Sub
    End Select
    BuildWarpTargets()
    SaveConfig()
  End Sub
  Private Sub Close_Click(ByVal s As Object, ByVal e As EventArgs)
    If Not WarpTimer Is Nothing Then
      WarpTimer.Stop()
      WarpTimer.Dispose()
    End If
    ntfy.Visible = False
    Application.Exit()
  End Sub

  ''' <summary>
  ''' The checks use equality, so holding left together with another button, or Alt with another
  ''' modifier, does not suppress warping. The first edge whose line holds the cursor moves it and
  ''' ends the tick, so one tick warps at most once.
  ''' </summary>
  Private Sub tmr_tick(ByVal s As Object, ByVal e As ElapsedEventArgs)
    If Config.NoWarpWhileDrag AndAlso Control.MouseButtons = MouseButtons.Left Then Exit Sub
    If Config.NoWarpWhileAlt AndAlso Control.ModifierKeys = Keys.Alt Then Exit Sub
    Dim p As Point
    p = System.Windows.Forms.Cursor.Position

    For Each xpt As VerticalEdge In xlst
      If xpt.WarpFrom(p) Then Exit Sub
    Next
    For Each ypt As HorizontalEdge In ylst
      If ypt.WarpFrom(p) Then Exit Sub
    Next

  End Sub

  ''' <summary>
  ''' Each screen contributes its first and last column and its first and last row, each with the
  ''' span it covers. Overlapping pairs then set each other's targets, edges that some overlapping
  ''' edge targets are kept, and the side settings filter the rest.
  ''' </summary>
  Public Sub BuildWarpTargets()
    ' The lists are built in locals and published whole at the end, so a tick on the timer's
    ' thread never walks a list that is still being filled or trimmed.
    Dim xlst As New List(Of VerticalEdge)
    Dim ylst As New List(Of HorizontalEdge)
    Dim X As New List(Of VerticalEdge), Y As New List(Of HorizontalEdge)
    For Each s As Screen In Screen.AllScreens
      With s.Bounds
        X.Add(New VerticalEdge(.X, .Y, .Y + .Height - 1))
        X.Add(New VerticalEdge(.X + .Width - 1, .Y, .Y + .Height - 1))
        Y.Add(New HorizontalEdge(.Y, .X, .X + .Width - 1))
        Y.Add(New HorizontalEdge(.Y + .Height - 1, .X, .X + .Width - 1))
      End With
    Next

    ' target() updates both edges of a pair: the edge with the larger coordinate can only lower
    ' its tar, the other can only raise it, and tar starts at 0. On a single 1920-wide screen, the
    ' left edge p=0 gets tar 1919, while the right edge p=1919 keeps tar 0.
    For Each xpa As VerticalEdge In X
      For Each xb As VerticalEdge In X
        If xb.Equals(xpa) Then
        ElseIf xpa.Overlaps(xb) Then
          xpa.target(xb)
        End If
      Next
    Next
    ' Keeps an edge only if an overlapping edge targets its coordinate. With two 1920-wide screens
    ' side by side, only x=0 and x=3839 survive, pointing at each other, while the inner edges
    ' 1919 and 1920 are dropped.
    For Each xpa As VerticalEdge In X
      For Each xb As VerticalEdge In X
        If xb.Equals(xpa) Then
        ElseIf xpa.Overlaps(xb) AndAlso xpa.IsTargetOf(xb) Then
          xlst.Add(xpa) : Exit For
        End If
      Next
    Next
    ' The same two passes for rows, with spans along x.
    For Each ypa As HorizontalEdge In Y
      For Each yb As HorizontalEdge In Y
        If yb.Equals(ypa) Then
        ElseIf ypa.Overlaps(yb) Then
          ypa.target(yb)
        End If
      Next
    Next
    For Each ypa As HorizontalEdge In Y
      For Each yb As HorizontalEdge In Y
        If yb.Equals(ypa) Then
        ElseIf ypa.Overlaps(yb) AndAlso ypa.IsTargetOf(yb) Then
          ylst.Add(ypa) : Exit For
        End If
      Next
    Next

    ' Detach pulls each target one pixel back toward the edge's own side, so the landing point is
    ' not itself a warp line. In the single-screen case, 1919 becomes 1918 and 0 becomes 1.
    For Each xprd As VerticalEdge In xlst
      xprd.Detach()
    Next
    For Each yprd As HorizontalEdge In ylst
      yprd.Detach()
    Next
    ' Sorting by span start and then by coordinate puts each span's lower edge right before its
    ' higher one, which the index stepping below relies on.
    xlst.Sort()
    ylst.Sort()

    ' Removing indices Count-2, Count-4 and so on drops the lower edge of each pair (the top
    ' rows), while Count-1, Count-3 and so on drops the higher one. With [y=0, y=1079], turning
    ' Top off removes index 0 and keeps the bottom.
    If Config.Top OrElse Config.Bottom Then
      If Not Config.Top Then
        For i As Integer = ylst.Count - 2 To 0 Step -2
          ylst.RemoveAt(i)
        Next
      End If
      If Not Config.Bottom Then
        For i As Integer = ylst.Count - 1 To 0 Step -2
          ylst.RemoveAt(i)
        Next
      End If
    Else
      ylst.Clear()
    End If
    ' The same stepping for columns, where the lower coordinate of a pair is the left edge.
    If Config.Left OrElse Config.Right Then
      If Not Config.Left Then
        For i As Integer = xlst.Count - 2 To 0 Step -2
          xlst.RemoveAt(i)
        Next
      End If
      If Not Config.Right Then
        For i As Integer = xlst.Count - 1 To 0 Step -2
          xlst.RemoveAt(i)
        Next
      End If
    Else
      xlst.Clear()
    End If
    Module1.xlst = xlst : Module1.ylst = ylst
  End Sub

  ''' <summary>
  ''' Returns a point in the taskbar strip of the first screen whose working area is smaller than
  ''' its bounds. A 1920x1080 screen whose working area is 1040 high and starts at y=0 gives (20,
  ''' 1060). With no such screen, it returns (0,0).
  ''' </summary>
  Friend Function GetHomePosition() As Point
    Dim skrect, sktarea As Rectangle
    For Each s As Screen In Screen.AllScreens
      skrect = s.Bounds
      sktarea = s.WorkingArea
      If skrect.Width > sktarea.Width Then
        If skrect.X < sktarea.X And skrect.Y = sktarea.Y Then
          ' '/' yields a Double, which is rounded when converted back to Integer for Point.
          Return New Point(skrect.X + ((sktarea.X - skrect.X) / 2), skrect.Y + 20)
        Else
          Return New Point(sktarea.X + sktarea.Width + ((skrect.Width - sktarea.Width) / 2), skrect.Y + 20)
        End If
      ElseIf skrect.Height > sktarea.Height Then
        If skrect.X = sktarea.X And skrect.Y < sktarea.Y Then
          Return New Point(skrect.X + 20, skrect.Y + ((sktarea.Y - skrect.Y) / 2))
        Else
          Return New Point(skrect.X + 20, sktarea.Y + sktarea.Height + ((skrect.Height - sktarea.Height) / 2))
        End If
      End If
    Next
    Return New Point(0, 0)
  End Function

  ''' <summary>
  ''' When ST is true, writes this executable's path under the current user's Run key, using
  ''' Application.ProductName as the value name. When ST is false, deletes that value.
  ''' </summary>
  Friend Sub AStrtSet(ByRef ST As Boolean)
    Dim regk As RegistryKey = Registry.CurrentUser.OpenSubKey( _
                "Software\Microsoft\Windows\CurrentVersion\Run", True)
    If ST Then
      If (regk.GetValue(Application.ProductName) Is Nothing) OrElse _
                          regk.GetValue(Application.ProductName) IsNot Application.ExecutablePath Then
        regk.SetValue(Application.ProductName, Application.ExecutablePath)
      End If
    ElseIf Not regk.GetValue(Application.ProductName) Is Nothing Then
      regk.DeleteValue(Application.ProductName, False)
    End If
    regk.Close()
  End Sub

End Module

''' <summary>
''' Sees the thread messages that the form-less loop dispatches, and returns True for the two it
''' handles so they go no further.
''' </summary>
<Security.Permissions.SecurityPermission(Security.Permissions.SecurityAction.LinkDemand, Flags:=Security.Permissions.SecurityPermissionFlag.UnmanagedCode)> _
Public Class MsgFltr : Implements IMessageFilter

  Const WM_HOTKEY As Integer = &H312
  Const WM_DISPLAYCHANGE As Integer = &H7E
  <StructLayout(LayoutKind.Sequential)> _
  Private Structure RECT
    ''' <summary>
    ''' Center halves with '/', so for example left 100, top 50, right 900, bottom 650 gives
    ''' (500,350).
    ''' </summary>
    Public left As Int32, top As Int32, right As Int32, bottom As Int32
    Public Function Center() As Point
      Return New Point(left + ((right - left) / 2), top + ((bottom - top) / 2))
    End Function
  End Structure
  <DllImport("user32.dll", EntryPoint:="GetForegroundWindow")> _
  Private Shared Function GetForegroundWindow() As IntPtr
  End Function
  <DllImport("user32.dll", EntryPoint:="GetWindowRect")> _
  Private Shared Function GetWindowRect(ByVal hwnd As IntPtr, ByRef lpRect As RECT) As Int32
  End Function
  <DllImport("user32.dll", EntryPoint:="GetWindowText")> _
  Private Shared Function GetWindowText(ByVal hWnd As IntPtr, ByVal lpString As System.Text.StringBuilder, ByVal nMaxCount As Int32) As Int32
  End Function
  <DllImport("user32.dll", EntryPoint:="GetWindowTextLength")> _
  Private Shared Function GetWindowTextLength(ByVal hWnd As IntPtr) As Int32
  End Function
  ''' <summary>
  ''' Other messages fall out of the Select without a Return, so the function yields False and they
  ''' are dispatched normally.
  ''' </summary>
  <Security.Permissions.SecurityPermission(Security.Permissions.SecurityAction.Demand)> Public _
      Function PreFilterMessage(ByRef m As System.Windows.Forms.Message) As Boolean Implements System.Windows.Forms.IMessageFilter.PreFilterMessage
    Select Case m.Msg
      Case WM_HOTKEY
        ' For WM_HOTKEY, wParam carries the id passed to RegisterHotKey, so it is matched against
        ' the two atom ids.
        Select Case m.WParam.ToInt32
          Case CursorHotkeyId
            Cursor.Position = Config.HomePosition
            If Config.MoveToStartMenu Then
              ntfy.ShowBalloonTip(100, "CurNavi 移動", _
                                  "カーソルをスタートメニューの近辺に移動しました。", ToolTipIcon.Info)
            Else
              ntfy.ShowBalloonTip(100, "CurNavi 移動", "カーソルを指定ポイント( " & Config.HomePosition.X & " . " & Config.HomePosition.Y & " )に移動しました。", ToolTipIcon.Info)
            End If

          ' Centres on the foreground window when it has a non-empty title other than "Program
          ' Manager". Any failing step falls through to the home point below.
          Case ActiveWindowHotkeyId
            Dim wdw As IntPtr = GetForegroundWindow
            If wdw.ToInt32 > 0 Then
              Dim wdr As New RECT
              If GetWindowRect(wdw, wdr) > 0 Then
                Dim ln As Integer = GetWindowTextLength(wdw)
                ' GetWindowText copies at most 31 characters plus the terminator into the
                ' 35-capacity builder, which leaves room for the appended "..." when the full
                ' title is longer.
                Dim NvName As New System.Text.StringBuilder(35, 35)
                GetWindowText(wdw, NvName, 32)
                If Not NvName.ToString = "" AndAlso Not NvName.ToString = "Program Manager" Then
                  If ln > 32 Then NvName.Append("...")
                  Cursor.Position = wdr.Center
                  ntfy.ShowBalloonTip(100, "CurNavi移動", "カーソルをウィンドウ「" & NvName.ToString & _
                                            "」の中心付近に移動しました。", ToolTipIcon.Info)
                  Return True
                End If
              End If
            End If
            Cursor.Position = Config.HomePosition
            If Config.MoveToStartMenu Then
              ntfy.ShowBalloonTip(100, "CurNavi 移動", _
                                  "カーソルをスタートメニューの近辺に移動しました。", ToolTipIcon.Info)
            Else
              ntfy.ShowBalloonTip(100, "CurNavi 移動", "カーソルを指定ポイント( " & Config.HomePosition.X & " . " & Config.HomePosition.Y & " )に移動しました。", ToolTipIcon.Info)
            End If
        End Select
        Return True
      Case WM_DISPLAYCHANGE
        ' A resolution or monitor change moves both the taskbar and the screen edges, so home
        ' (when it tracks the taskbar) and the warp lists are rebuilt.
        If Config.MoveToStartMenu Then Config.HomePosition = GetHomePosition() : SaveConfig()
        BuildWarpTargets()
        Return True
    End Select
  End Function

End Class

''' <summary>
''' Settings persisted by XmlSerializer under the element names in the attributes. The initialisers
''' are the first-run defaults.
''' </summary>
Public Class AppCnf

  <Xml.Serialization.XmlElement("自動起動")> Public Boot As Boolean = True
  <Xml.Serialization.XmlElement("ホームポジション")> Public HomePosition As Point
  <Xml.Serialization.XmlElement("カーソルホーム")> Public HotkeyEnabled As Boolean
  <Xml.Serialization.XmlElement("スタートメニューへ移動")> Public MoveToStartMenu As Boolean = True
  <Xml.Serialization.XmlElement("ショートカットキー")> Public Hotkey As System.Windows.Forms.Keys = System.Windows.Forms.Keys.Z 'MOD_ALTと
  <Xml.Serialization.XmlElement("カーソルワープ")> Public warp As Boolean = True
  <Xml.Serialization.XmlElement("ドラッグワープ")> Public NoWarpWhileDrag As Boolean
  <Xml.Serialization.XmlElement("ALTワープ")> Public NoWarpWhileAlt As Boolean
  <Xml.Serialization.XmlElement("上")> Public Top As Boolean = True
  <Xml.Serialization.XmlElement("下")> Public Bottom As Boolean = True
  <Xml.Serialization.XmlElement("右")> Public Right As Boolean = True
  <Xml.Serialization.XmlElement("左")> Public Left As Boolean = True
  <Xml.Serialization.XmlElement("アクティブウィンドウ")> Public Actv As Boolean
  <Xml.Serialization.XmlElement("アクティブウィンドウキー")> Public AWkys As System.Windows.Forms.Keys = System.Windows.Forms.Keys.A 'MOD_ALTと
  ''' <summary>
  ''' Timer interval in milliseconds for edge polling. It is read into WarpInterval only once, at
  ''' start.
  ''' </summary>
  <Xml.Serialization.XmlElement("ワープ感度")> Public Wint As Integer = 480

End Class

''' <summary>
''' One warp line: column p spanning rows ys to ye, with tar as the column the cursor is sent to.
''' </summary>
Class VerticalEdge : Implements IComparable

  Dim p As Integer, tar As Integer, ys As Integer, ye As Integer

  ''' <summary>
  ''' A default property used as test-and-act: when pt lies on this column within the span, it moves
  ''' the cursor to tar on the same row and returns True.
  ''' </summary>
  Default Public ReadOnly Property WarpFrom(ByVal pt As Point) As Boolean
    Get
      If p = pt.X AndAlso ys <= pt.Y AndAlso pt.Y <= ye Then
        Cursor.Position = New Point(tar, pt.Y)
        Return True
      End If
      Return False
    End Get
  End Property

  Public Sub New(ByVal px As Integer, ByVal pys As Integer, ByVal pye As Integer)
    p = px : ys = pys : ye = pye
  End Sub

  ''' <summary>
  ''' True when both ranges share a start or an end, or either end of the other range lies strictly
  ''' inside this one; rows 0–1079 and 200–1279 overlap. Not symmetric: a range that fully contains
  ''' this one only overlaps when tested from its own side.
  ''' </summary>
  Public Function Overlaps(ByRef px As VerticalEdge) As Boolean
    Return ys = px.ys OrElse ye = px.ye OrElse (ys < px.ys And px.ys < ye) OrElse _
           (ys < px.ye And px.ye < ye)
  End Function
  Public Function IsTargetOf(ByRef px As VerticalEdge) As Boolean
    Return p = px.tar
  End Function
  Public Sub target(ByRef px As VerticalEdge)
    If p > px.p Then
      If tar > px.p Then tar = px.p
      If px.tar < p Then px.tar = p
    Else
      If tar < px.p Then tar = px.p
      If px.tar > p Then px.tar = p
    End If
  End Sub
  Public Sub Detach()
    If p < tar Then tar -= 1 Else tar += 1
  End Sub
  ''' <summary>
  ''' Orders by span start, then by column. This edge reports itself as smaller than any object that
  ''' is not a VerticalEdge.
  ''' </summary>
  Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
    If TypeOf obj Is VerticalEdge Then
      Dim ypt As VerticalEdge = CType(obj, VerticalEdge)
      If ys = ypt.ys Then Return p.CompareTo(ypt.p) Else Return ys.CompareTo(ypt.ys)
    Else : Return -1
    End If
  End Function
End Class
''' <summary>
''' The row counterpart of VerticalEdge: row p spanning columns xs to xe, warping to row tar while
''' keeping the column.
''' </summary>
Class HorizontalEdge : Implements IComparable

  Dim p As Integer, tar As Integer, xs As Integer, xe As Integer

  Default Public ReadOnly Property WarpFrom(ByVal pt As Point) As Boolean
    Get
      If p = pt.Y AndAlso xs <= pt.X AndAlso pt.X <= xe Then
        Cursor.Position = New Point(pt.X, tar)
        Return True
      End If
      Return False
    End Get
  End Property

  Public Sub New(ByVal py As Integer, ByVal pxs As Integer, ByVal pxe As Integer)
    p = py : xs = pxs : xe = pxe
  End Sub
  ''' <summary>
  ''' The same span test as VerticalEdge.Overlaps, applied to columns.
  ''' </summary>
  Public Function Overlaps(ByRef py As HorizontalEdge) As Boolean
    Return xs = py.xs OrElse xe = py.xe OrElse (xs < py.xs And py.xs < xe) OrElse _
           (xs < py.xe And py.xe < xe)
  End Function
  Public Function IsTargetOf(ByRef py As HorizontalEdge) As Boolean
    Return p = py.tar
  End Function
  Public Sub target(ByRef py As HorizontalEdge)
    If p > py.p Then
      If tar > py.p Then tar = py.p
      If py.tar < p Then py.tar = p
    Else
      If tar < py.p Then tar = py.p
      If py.tar > p Then py.tar = p
    End If
  End Sub
  Public Sub Detach()
    If p < tar Then tar -= 1 Else tar += 1
  End Sub
  Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
    If TypeOf obj Is HorizontalEdge Then
      Dim xpt As HorizontalEdge = CType(obj, HorizontalEdge)
      If xs = xpt.xs Then Return p.CompareTo(xpt.p) Else Return xs.CompareTo(xpt.xs)
    Else : Return -1
    End If
  End Function
End Class
