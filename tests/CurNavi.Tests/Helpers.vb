Imports System.IO
Imports System.Linq
Imports System.Reflection
Imports System.Threading
Imports System.Xml.Linq
Imports Xunit.Abstractions
Imports Xunit.Sdk

''' <summary>
''' The tests share one running program, started as a user starts it: Module1.Main runs on its own
''' thread, and the tests run their steps on that thread through a control made there. Message
''' boxes are answered with Answer, and their texts kept in Messages. The tests run in the order they
''' are written in; the exit comes last.
''' </summary>
<TestCaseOrderer("CurNavi.InWrittenOrder", "CurNavi.Tests")>
Partial Public Class ProgramTests
  Shared ui As Control, main As Thread
  Shared Messages As New List(Of String), Answer As DialogResult = DialogResult.Yes
  Shared ReadOnly Full As New Rectangle(0, 0, 1920, 1080)
  Const Any As BindingFlags = BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Static

  Public Sub New()
    If main IsNot Nothing Then Return
    Dim ready As New ManualResetEvent(False)
    main = New Thread(Sub()
                        ui = New Control
                        Dim h = ui.Handle
                        Dim boxes As New Windows.Forms.Timer With {.Interval = 50}
                        AddHandler boxes.Tick, AddressOf AnswerBoxes
                        boxes.Start()
                        ready.Set()
                        Module1.Main()
                      End Sub)
    main.SetApartmentState(ApartmentState.STA)
    main.Start()
    ready.WaitOne()
    Run(Sub() Application.DoEvents())
  End Sub

  Shared Sub AnswerBoxes(s As Object, e As EventArgs)
    For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
      If f.GetType.Name = "MessageBoxForm" Then
        Messages.Add(f.GetType.GetField("msgbox_text", Any).GetValue(f))
        f.DialogResult = Answer
      End If
    Next
  End Sub

  Shared Sub Run(action As Action)
    ui.Invoke(action)
  End Sub

  Shared Function Item(ParamArray path As Integer()) As ToolStripMenuItem
    Item = ntfy.ContextMenuStrip.Items(path(0))
    If path.Length > 1 Then Item = Item.DropDownItems(path(1))
  End Function

  Shared Sub Click(ParamArray path As Integer())
    Run(Sub() Item(path).PerformClick())
  End Sub

  ''' <summary>Sets what Screen.AllScreens returns (Mono reads it once): bounds and working area of each.</summary>
  Shared Sub Screens(ParamArray areas As Rectangle())
    Dim all(areas.Length \ 2 - 1) As Screen
    For i = 0 To all.Length - 1
      all(i) = Activator.CreateInstance(GetType(Screen), Any, Nothing, New Object() {i = 0, "S" & i, areas(2 * i), areas(2 * i + 1)}, Nothing)
    Next
    GetType(Screen).GetField("all_screens", Any).SetValue(Nothing, all)
  End Sub

  ''' <summary>Puts the pointer at x, y, runs one tick of the warp timer and returns where the pointer is then.</summary>
  Shared Function Warp(x As Integer, y As Integer) As Point
    Dim running = WarpTimer.Enabled
    WarpTimer.Stop()
    Cursor.Position = New Point(x, y)
    GetType(Module1).GetMethod("tmr_tick", Any).Invoke(Nothing, {Nothing, Nothing})
    Warp = Cursor.Position
    If running Then WarpTimer.Start()
  End Function

  Shared Sub DoubleClickTray()
    GetType(NotifyIcon).GetMethod("OnDoubleClick", Any).Invoke(ntfy, {EventArgs.Empty})
  End Sub

  Shared Function Hotkey(id As Integer) As Message
    Return Message.Create(IntPtr.Zero, &H312, New IntPtr(id), IntPtr.Zero)
  End Function

  ''' <summary>The text of the newest balloon tip, which is then closed.</summary>
  Shared Function Balloon() As String
    Dim b As Form = Application.OpenForms.Cast(Of Form).Last(Function(f) f.GetType.Name = "BalloonWindow")
    Balloon = b.Text
    Run(Sub() b.Close())
  End Function

  Shared Function Saved(ParamArray names As String()) As String
    Dim e = XDocument.Load(ConfigFile).Root
    For Each n In names
      e = e.Element(n)
    Next
    Return e.Value
  End Function

  Shared Function ConfigFile() As String
    Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "EvlaRen", "CurNavi_Cnf.xml")
  End Function

  Shared Function OpenSettings() As CursorNaviSettingsForm
    Click(0)
    Return Application.OpenForms.OfType(Of CursorNaviSettingsForm).Last
  End Function

  ''' <summary>Moves the sensitivity bar as the user does, raising its Scroll event.</summary>
  Shared Sub Slide(f As CursorNaviSettingsForm, value As Integer)
    f.WintBr.Value = value
    GetType(TrackBar).GetMethod("OnScroll", Any).Invoke(f.WintBr, {EventArgs.Empty})
  End Sub

  ''' <summary>Whether Alt with the key is registered as a hotkey by someone: the probe registration fails.</summary>
  Shared Function Taken(key As Keys) As Boolean
    If RegisterHotKey(IntPtr.Zero, 1, MOD_ALT, key) = 0 Then Return True
    UnregisterHotKey(IntPtr.Zero, 1)
    Return False
  End Function

  ' The X server's own calls, for what a user does with the keyboard and the mouse.
  Declare Function XOpenDisplay Lib "libX11.so.6" (name As IntPtr) As IntPtr
  Declare Function XSetInputFocus Lib "libX11.so.6" (d As IntPtr, w As IntPtr, revert As Integer, time As IntPtr) As Integer
  Declare Function XKeysymToKeycode Lib "libX11.so.6" (d As IntPtr, keysym As IntPtr) As Byte
  Declare Function XSync Lib "libX11.so.6" (d As IntPtr, discard As Integer) As Integer
  Declare Function XTestFakeKeyEvent Lib "libXtst.so.6" (d As IntPtr, code As Integer, down As Integer, delay As IntPtr) As Integer
  Declare Function XTestFakeButtonEvent Lib "libXtst.so.6" (d As IntPtr, button As Integer, down As Integer, delay As IntPtr) As Integer
  Shared ReadOnly X As IntPtr = XOpenDisplay(IntPtr.Zero)
  Const AltKey As Integer = &HFFE9, ShiftKey As Integer = &HFFE1

  ''' <summary>Presses (down) or releases a key or, with keysym 0, the left mouse button, and lets the program see it.</summary>
  Shared Sub Press(keysym As Integer, down As Boolean)
    If keysym = 0 Then
      XTestFakeButtonEvent(X, 1, -CInt(down), IntPtr.Zero)
    Else
      XTestFakeKeyEvent(X, XKeysymToKeycode(X, New IntPtr(keysym)), -CInt(down), IntPtr.Zero)
    End If
    Settle()
  End Sub

  Shared Sub Settle()
    XSync(X, 0)
    Thread.Sleep(200)
    Run(Sub() Application.DoEvents())
  End Sub

  ''' <summary>Shows a window with the title and gives it the keyboard focus, as a window manager does.</summary>
  Shared Function Focused(title As String) As Form
    Dim f As Form = Nothing
    Run(Sub()
          f = New Form With {.Text = title, .StartPosition = FormStartPosition.Manual, .Bounds = New Rectangle(100, 100, 400, 300)}
          f.Show()
        End Sub)
    Settle()
    XSetInputFocus(X, f.Handle, 2, IntPtr.Zero)
    Settle()
    Return f
  End Function
End Class

''' <summary>Runs a class's tests in the order they are written in.</summary>
Public Class InWrittenOrder : Implements ITestCaseOrderer
  Public Function OrderTestCases(Of T As ITestCase)(testCases As IEnumerable(Of T)) As IEnumerable(Of T) Implements ITestCaseOrderer.OrderTestCases
    Return testCases.OrderBy(Function(c) DirectCast(c.TestMethod.Method, IReflectionMethodInfo).MethodInfo.MetadataToken)
  End Function
End Class
