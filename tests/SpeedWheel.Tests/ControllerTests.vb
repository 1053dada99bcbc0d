Imports System.Diagnostics
Imports System.Runtime.InteropServices
Imports SlimDX.DirectInput

''' <summary>
''' Typing with the controller, and mouse sets, through the overlay's poll.
''' </summary>
Public Class ControllerTests

    ''' <summary>
    ''' This is the virtual controller's state object, the one that GetCurrentState returns. Values
    ''' written here persist across polls and tests until BuildOverlay resets them.
    ''' </summary>
    Private Shared ReadOnly Pad As JoystickState = VirtualController.State

    ''' <summary>
    ''' These Xlib calls serve only Receiver, which uses them to give its window the keyboard focus.
    ''' </summary>
    <DllImport("libX11.so.6")>
    Private Shared Function XOpenDisplay(ByVal name As IntPtr) As IntPtr
    End Function

    <DllImport("libX11.so.6")>
    Private Shared Function XSetInputFocus(ByVal display As IntPtr, ByVal window As IntPtr, ByVal revertTo As Integer, ByVal time As IntPtr) As Integer
    End Function

    <DllImport("libX11.so.6")>
    Private Shared Function XCloseDisplay(ByVal display As IntPtr) As Integer
    End Function

    Private Shared Sub Poll(ByVal overlay As SpeedWheel.frmSpeedWheelViewer)
        ' Calling the private tick handler directly makes each call exactly one poll, whether or
        ' not PollTimer is running.
        Harness.Invoke(overlay, "timer_Tick", overlay, EventArgs.Empty)
    End Sub

    Private Shared Sub Stick(ByVal overlay As SpeedWheel.frmSpeedWheelViewer, ByVal x As Integer, ByVal y As Integer)
        Pad.X = x : Pad.Y = y
        Poll(overlay)
    End Sub

    ''' <summary>
    ''' Holds controller button n for one poll, lets it go on the next, and returns what was printed.
    ''' </summary>
    Private Shared Function Press(ByVal overlay As SpeedWheel.frmSpeedWheelViewer, ByVal n As Integer) As String
        Return Harness.Printed(Sub()
                                   ' Button n sits at index n-1 in the button array. The first
                                   ' poll sees it down and the second sees it up, and text printed
                                   ' by either poll is captured.
                                   Pad.GetButtons()(n - 1) = True : Poll(overlay)
                                   Pad.GetButtons()(n - 1) = False : Poll(overlay)
                               End Sub).Trim()
    End Function

    Private Shared Function Held(ByVal overlay As SpeedWheel.frmSpeedWheelViewer, ByVal polls As Integer) As String
        Return Harness.Printed(Sub()
                                   ' The polls leave the controller exactly as the caller set it.
                                   ' Tests use this to show that a button kept down prints nothing
                                   ' more after its first effect, or what its release prints.
                                   For i As Integer = 1 To polls : Poll(overlay) : Next
                               End Sub).Trim()
    End Function

    Private Shared Sub PressHat(ByVal overlay As SpeedWheel.frmSpeedWheelViewer, ByVal hundredthsOfDegrees As Integer)
        ' After the hat value the hat goes back to -1 (centred), so the next poll sees the hat let
        ' go.
        Pad.GetPointOfViewControllers()(0) = hundredthsOfDegrees : Poll(overlay)
        Pad.GetPointOfViewControllers()(0) = -1 : Poll(overlay)
    End Sub

    Private Shared Function Typing(ByVal ParamArray names() As String) As SpeedWheel.frmSpeedWheelViewer
        ' Each call builds a new overlay from new set files, so one test's edits to a set never
        ' reach another test. drawForm runs once before any poll.
        Dim overlay As SpeedWheel.frmSpeedWheelViewer = Harness.BuildOverlay(Harness.SetFolder(names))
        overlay.drawForm()
        Return overlay
    End Function

    ''' <summary>
    ''' A mouse set, its left-click spot on Button11 and its right-click spot on Button12.
    ''' </summary>
    Private Shared Function MouseSet() As SpeedWheel.frmSpeedWheelViewer
        Dim overlay As SpeedWheel.frmSpeedWheelViewer = Typing("Mouse -945318928")
        ' Buttons 11 and 12 are array indices 10 and 11.
        overlay.selectedLeftWheel.theListOfButtonSpots.Add(New ButtonSpot With {.buttonSpotName = "-945323882", .buttonJoystickName = "Button11"})
        overlay.selectedLeftWheel.theListOfButtonSpots.Add(New ButtonSpot With {.buttonSpotName = "-945323778", .buttonJoystickName = "Button12"})
        Return overlay
    End Function

    ''' <summary>
    ''' A shown text box holding the keyboard focus, given to its window as a window manager would:
    ''' what SendKeys sends is typed into it.
    ''' </summary>
    Private Shared Function Receiver() As TextBox
        Dim box As New TextBox()
        Dim window As New Form()
        window.Controls.Add(box)
        window.Show()
        ' A null display name makes Xlib use the DISPLAY environment variable. A revert-to value
        ' of 2 is RevertToParent.
        Dim display As IntPtr = XOpenDisplay(IntPtr.Zero)
        XSetInputFocus(display, window.Handle, 2, IntPtr.Zero)
        XCloseDisplay(display)
        ' The pause and DoEvents let the focus change arrive before box.Focus(). Without them,
        ' text sent by SendKeys could miss the box.
        Threading.Thread.Sleep(50)
        Application.DoEvents()
        box.Focus()
        Return box
    End Function

    <Fact>
    Public Sub StickAndRingButtonTypeTheSpotAndTheWordGetsCompletions()
        Dim overlay As SpeedWheel.frmSpeedWheelViewer = Typing("Letters")
        ' The completions that the last assertion expects are picked from these five words.
        Harness.SetField(overlay, "possibleKeywords", New String() {"ddt", "odd", "DDR", "dd", "ddx"})
        ' A second poll with the stick unchanged must not redraw, so BackgroundImage stays the
        ' same object. Moving the stick to (1000, 1000) produces a new image.
        Stick(overlay, 1000, 0)
        Dim shown As Image = overlay.BackgroundImage
        Poll(overlay)
        Assert.Same(shown, overlay.BackgroundImage)
        Stick(overlay, 1000, 1000)
        Assert.NotSame(shown, overlay.BackgroundImage)

        ' Button 5 types nothing in this set.
        Assert.Equal("", Press(overlay, 5))
        ' The same press gives "D" the first time and "d" the second. Together they leave "dd" in
        ' buffer.
        Assert.Equal("typeKeys D", Press(overlay, 1))
        Assert.Equal("typeKeys d", Press(overlay, 1))
        Assert.Equal("dd", Harness.Field(overlay, "buffer"))
        Assert.Equal({"ddt", "DDR", "dd"}, DirectCast(Harness.Field(overlay, "bufferList"), List(Of String)))

        ' Button 7 empties both the typed word and its list of completions.
        Press(overlay, 7)
        Assert.Equal("", Harness.Field(overlay, "buffer"))
        Assert.Empty(DirectCast(Harness.Field(overlay, "bufferList"), List(Of String)))
    End Sub

    <Fact>
    Public Sub EitherStickPastTheToleranceGivesItsWheelAndDirection()
        Dim overlay As SpeedWheel.frmSpeedWheelViewer = Typing("Letters")
        For i As Integer = 0 To 7
            ' These are eight points at radius 900, starting at north (a negative Y is up) and
            ' going clockwise in 45-degree steps. For example, i = 2 gives (900, 0), which is east
            ' and types c.
            Stick(overlay, CInt(900 * Math.Sin(i * Math.PI / 4)), CInt(-900 * Math.Cos(i * Math.PI / 4)))
            Assert.Equal("typeKeys " & "abcdefgh"(i), Press(overlay, 1))
        Next
        ' At (300, 0) the stick has not passed the tolerance, so the last direction (h,
        ' north-west) is kept. At (301, 0) it passes, and east types c.
        Stick(overlay, 300, 0)
        Assert.Equal("typeKeys h", Press(overlay, 1))
        Stick(overlay, 301, 0)
        Assert.Equal("typeKeys c", Press(overlay, 1))

        ' The set binds the Z axis, so the right stick reads the rotation axes.
        Pad.X = 0 : Pad.RotationX = 1000
        ' One poll registers the right stick at full east before button 1 is pressed. The press
        ' then types "3" from the right wheel.
        Poll(overlay)
        Assert.Equal("typeKeys 3", Press(overlay, 1))
    End Sub

    <Fact>
    Public Sub AHeldButtonIsPressedOnceWhenLetGo()
        Dim overlay As SpeedWheel.frmSpeedWheelViewer = Typing("Letters")
        Stick(overlay, 1000, 0)
        Pad.GetButtons()(0) = True
        ' Button 1 held over three polls types nothing. The key goes out on the first poll after
        ' the release, and the two later polls add nothing.
        Assert.Equal("", Held(overlay, 3))
        Pad.GetButtons()(0) = False
        Assert.Equal("typeKeys c", Held(overlay, 3))
    End Sub

    <Fact>
    Public Sub FunctionSpotsToggleCapitalsPressSpaceSendKeystrokesAndSwitchSets()
        Dim overlay As SpeedWheel.frmSpeedWheelViewer = Typing("Letters", "Other")
        Dim sets As List(Of SpeedWheel.clsWheelSets.WheelSet) = overlay.wheelSets.wheelSetList
        ' The second set switches to a missing set and leaves the Z axis free.
        For Each spot As ButtonSpot In sets(1).Wheels(0).theListOfButtonSpots
            ' POV270 is the hat pushed left (27000 hundredths of a degree). Bindings whose names
            ' start with ZA are cleared.
            If spot.buttonJoystickName = "POV270" Then spot.buttonSpotName = "-945319670-945319601"
            If spot.buttonJoystickName.StartsWith("ZA") Then spot.buttonJoystickName = String.Empty
        Next

        Stick(overlay, 1000, 0)
        ' Button 6 toggles capitals. While they are on, two letters come out capital, and a second
        ' press of button 6 turns them off.
        Press(overlay, 6)
        Assert.Equal("typeKeys C", Press(overlay, 1))
        Assert.Equal("typeKeys C", Press(overlay, 1))
        Press(overlay, 6)
        Assert.Equal("typeKeys c", Press(overlay, 1))

        ' Button 8 sends virtual key 32 (space) down, then sends it again with flag 2, which is
        ' key up.
        Assert.Equal("keybd_event 32 0" & Environment.NewLine & "keybd_event 32 2", Press(overlay, 8))

        Dim box As TextBox = Receiver()
        ' Button 7's spot text reaches the focused box as typed characters. The box's window is
        ' disposed afterwards so it stops holding the focus.
        Press(overlay, 7)
        Assert.Equal("-945317186", box.Text)
        box.FindForm().Dispose()

        ' The hat pushed right (9000) moves to the second set. That set has no Z binding, so the
        ' right stick is read.
        PressHat(overlay, 9000)
        Assert.Same(sets(1).Wheels(0), overlay.selectedLeftWheel)
        Assert.True(overlay.enableZAxisRightStick)
        ' The hat pushed left in the second set ends with set 0 selected, its right wheel chosen
        ' and the Z axis bound again.
        PressHat(overlay, 27000)
        Assert.Equal(0, overlay.wheelSets.selectedSet)
        Assert.Same(sets(0).Wheels(1), overlay.selectedRightWheel)
        Assert.False(overlay.enableZAxisRightStick)
    End Sub

    <Fact>
    Public Sub SettingsSavedAreReadBackAndAMissingFileKeepsTheDefaults()
        Dim path As String = IO.Path.GetTempFileName()
        Dim saved As New clsJoystickSlim With {.movementTolerance = 450, .mouseSpeed = 20}
        saved.saveJoystickSettings(path)
        Dim loaded As New clsJoystickSlim
        ' A zero window handle is passed. isWorking is still true after the load.
        loaded.loadJoystickSettings(path, IntPtr.Zero)
        Assert.Equal({450L, 20L}, {loaded.movementTolerance, loaded.mouseSpeed})
        Assert.True(loaded.isWorking())

        Dim fresh As New clsJoystickSlim
        ' A path that does not exist leaves the defaults of 300 and 50.
        fresh.loadJoystickSettings(path & ".missing", IntPtr.Zero)
        Assert.Equal({300L, 50L}, {fresh.movementTolerance, fresh.mouseSpeed})
    End Sub

    <Fact>
    Public Sub MouseSetMovesTheCursorAndClicksAndOtherSetsType()
        Dim overlay As SpeedWheel.frmSpeedWheelViewer = MouseSet()
        Cursor.Position = New Point(200, 200)
        Stick(overlay, 800, 550)
        ' With the stick at (800, 550), each poll moves the cursor by (10, 5): the first poll
        ' takes it from (200, 200) to (210, 205) and the second to (220, 210).
        Assert.Equal(New Point(210, 205), Cursor.Position)
        Poll(overlay)
        Assert.Equal(New Point(220, 210), Cursor.Position)
        ' Putting the stick at rest stops the motion before the clicks are checked.
        Stick(overlay, 0, 0)

        Pad.GetButtons()(10) = True
        ' Button 11 held over three polls prints mouse_event 2 (left down) once. Its release
        ' prints 4 (left up) once. Button 1 prints nothing in this set.
        Assert.Equal("mouse_event 2", Held(overlay, 3))
        Pad.GetButtons()(10) = False
        Assert.Equal("mouse_event 4", Held(overlay, 1))
        Assert.Equal("", Press(overlay, 1))

        ' After switching to Letters by name, the same stick leaves the cursor where it is and
        ' button 11 does nothing. Button 1 types d, the south-east spot.
        overlay.wheelSets.setSetName("Letters")
        Stick(overlay, 800, 550)
        Assert.Equal(New Point(220, 210), Cursor.Position)
        Assert.Equal("", Press(overlay, 11))
        Assert.Equal("typeKeys d", Press(overlay, 1))
    End Sub

    <Fact>
    Public Sub TheRightClickSpotPressesOnceAHoldAndReleasesOnItsPress()
        Dim overlay As SpeedWheel.frmSpeedWheelViewer = MouseSet()
        ' The loop runs twice to show that a second hold after a release acts like the first. Each
        ' hold prints 8 (right down) once, and each release prints 16 (right up) once.
        For hold As Integer = 1 To 2
            Pad.GetButtons()(11) = True
            Assert.Equal("mouse_event 8", Held(overlay, 3))
            Pad.GetButtons()(11) = False
            Assert.Equal("mouse_event 16", Held(overlay, 1))
        Next
    End Sub

    <Fact>
    Public Sub ARightStickDiagonalSendsItsKeyAtMostNineTimesASecond()
        Dim overlay As SpeedWheel.frmSpeedWheelViewer = MouseSet()
        Dim box As TextBox = Receiver()
        Pad.RotationX = 800 : Pad.RotationY = 800
        ' The second poll, made at once, adds nothing. After 125 ms a third poll sends the second
        ' copy, so the box ends up holding the text twice.
        Poll(overlay)
        Poll(overlay)
        Threading.Thread.Sleep(125)
        Poll(overlay)
        ' DoEvents delivers the sent keys to the box before its text is read.
        Application.DoEvents()
        Assert.Equal("-945319201-945319201", box.Text)

        box.Clear()
        ' For one second the real PollTimer drives the polls through the message loop.
        overlay.PollTimer.Enabled = True
        Dim watch As Stopwatch = Stopwatch.StartNew()
        Do While watch.ElapsedMilliseconds < 1000
            Application.DoEvents()
        Loop
        overlay.PollTimer.Enabled = False
        Application.DoEvents()
        ' Splitting on the sent text gives one more piece than there are copies.
        Dim sent As Integer = box.Text.Split({"-945319201"}, StringSplitOptions.None).Length - 1
        box.FindForm().Dispose()
        ' Allowing 7 to 9 copies leaves room for timer jitter around the limit of nine a second.
        Assert.InRange(sent, 7, 9)
    End Sub

End Class
