Imports System.Linq
Imports System.Drawing.Imaging
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports SpeedWheel

Public Class OverlayTests

    ' The ring colours that drawForm gives drawWheelShape, from the inner ring out.
    Private Shared ReadOnly Rings() As Color = {Color.FromArgb(225, 252, 246, 174), Color.FromArgb(225, 255, 228, 27),
                                               Color.FromArgb(225, 250, 164, 31), Color.FromArgb(225, 48, 17, 13)}

    ''' <summary>The pixels in box, row by row. The whole image is locked: Mono writes a locked part back at 0, 0.</summary>
    Private Shared Function Pixels(image As Image, box As Rectangle) As Integer()
        Dim b As Bitmap = DirectCast(image, Bitmap)
        ' In Format32bppArgb each pixel takes 4 bytes, so pixel (x, y) starts at y * Stride + x *
        ' 4.
        Dim data As BitmapData = b.LockBits(New Rectangle(Point.Empty, b.Size), ImageLockMode.ReadOnly, PixelFormat.Format32bppArgb)
        Dim values(box.Width * box.Height - 1) As Integer
        For row As Integer = 0 To box.Height - 1
            ' Each row of box.Width values is copied to offset row * box.Width. So values(i) is
            ' pixel (box.X + i Mod Width, box.Y + i \ Width).
            Marshal.Copy(data.Scan0 + (box.Y + row) * data.Stride + box.X * 4, values, row * box.Width, box.Width)
        Next
        b.UnlockBits(data)
        Return values
    End Function

    Private Shared Function Drawn(o As frmSpeedWheelViewer) As Bitmap
        ' This reads the overlay's private bitmap, the one drawForm paints.
        Return DirectCast(Field(o, "bmp"), Bitmap)
    End Function

    Private Shared Function Near(a As Color, b As Color) As Boolean
        ' All four channels, alpha included, must differ by less than 6. Converting to Integer
        ' first lets a difference be negative instead of overflowing a Byte.
        Return {CInt(a.A) - b.A, CInt(a.R) - b.R, CInt(a.G) - b.G, CInt(a.B) - b.B}.All(Function(d) Math.Abs(d) < 6)
    End Function

    ''' <summary>The arrow's dark strokes within 6 px of a wheel's centre, on the white disc.</summary>
    Private Shared Function ArrowAt(b As Bitmap, x As Integer) As Boolean
        ' The box is 13 by 13, covering x-6 to x+6 and rows 119 to 131 around the centre row 125.
        ' Any pixel whose red is below 120 counts as arrow ink.
        Return Pixels(b, New Rectangle(x - 6, 119, 13, 13)).Any(Function(p) Color.FromArgb(p).R < 120)
    End Function

    <Fact>
    Public Sub DrawFormDrawsBothWheelsAndTheLabelsAndTheWindowShowsThem()
        Dim o As frmSpeedWheelViewer = BuildOverlay(SetFolder("shipped"))
        Dim spots As List(Of ButtonSpot) = o.selectedLeftWheel.theListOfButtonSpots
        ' A second set is built in code from the same button spots, so both a loaded set and a
        ' constructed set are drawn and checked.
        o.wheelSets.addSet("made", clsWheel.createWheelDesign1LowerCaseLeft(spots), clsWheel.createWheelDesign1UpperCaseRight(spots))
        o.FormBorderStyle = FormBorderStyle.None
        o.Show()
        For active As Integer = 0 To 1
            o.wheelSets.selectedSet = active
            o.selectedLeftWheel = o.wheelSets.wheelSetList(active).Wheels(0)
            o.selectedRightWheel = o.wheelSets.wheelSetList(active).Wheels(1)
            SetField(o, "clickerLocation", active)
            ' A fresh start time keeps the tip inside its 20 seconds, so the tip label is drawn.
            o.tipStartupTime = Now
            SetField(o, "buffer", "hello")
            o.drawForm()
            Dim b As Bitmap = Drawn(o)
            For wheel As Integer = 0 To 1
                ' The wheel centres are (130, 125) and (380, 125).
                Dim center As New Point(130 + 250 * wheel, 125)
                For ring As Integer = 0 To 3
                    ' Half way between two directions, where no spot's text is.
                    Dim p As Point = clsJoystickSlim.DegreesToPoint(center, 37 + 25 * ring, -67.5)
                    ' Radius 37 + 25 r gives 37, 62, 87 and 112 for rings 0 to 3. An angle of
                    ' -67.5 lies half way between north (-90) and north-east (-45).
                    Assert.True(Near(Rings(ring), b.GetPixel(p.X, p.Y)))
                Next
                Dim wheelSpots As List(Of WheelSpot) = o.wheelSets.wheelSetList(active).Wheels(wheel).theListOfWheelSpots
                For k As Integer = 0 To 31
                    ' Spots are stored ring by ring. For example, k = 13 is ring 1, direction 5.
                    Assert.Equal(k \ 8, wheelSpots(k).RingNumber)
                    Assert.Equal(k Mod 8, CInt(wheelSpots(k).theDirection))
                Next
                Assert.Equal(wheel = active, ArrowAt(b, center.X))
            Next
            ' Title (help), lock, examples, change shape, setup, set name, exit and tip labels.
            For Each label As Point In {New Point(2, 222), New Point(220, 222), New Point(477, 222), New Point(2, 262),
                                        New Point(132, 262), New Point(282, 262), New Point(492, 12), New Point(2, 407)}
                ' A pixel that is not fully transparent at each label's corner shows that the
                ' label was drawn.
                Assert.NotEqual(0, b.GetPixel(label.X, label.Y).A)
            Next
            ' The typed word's grey box lies over the yellow ring label drawn at nearly the same row.
            Assert.True(Pixels(b, New Rectangle(5, 340, 40, 20)).Count(Function(p) Color.FromArgb(p).B > 150) > 400)
            ' Over 400 of the 800 pixels in the 40 by 20 box must have blue above 150.
            Assert.Equal(New Size(600, 500), o.ClientSize)
            ' The window's image is the drawn one, as far as the round trip through premultiplied alpha allows.
            Dim whole As New Rectangle(0, 0, 600, 500)
            Dim mine() As Integer = Pixels(b, whole), shown() As Integer = Pixels(o.BackgroundImage, whole)
            ' A differing pixel is counted only where the drawn pixel is more than a quarter
            ' opaque (alpha above 64) or the shown pixel is not all zero. Faint pixels that
            ' premultiplication rounds to zero are therefore excused.
            Assert.Equal(0, Enumerable.Range(0, mine.Length).Count(Function(i) (Color.FromArgb(mine(i)).A > 64 OrElse shown(i) <> 0) AndAlso
                                                                      Not Near(Color.FromArgb(mine(i)), Color.FromArgb(shown(i)))))
        Next
        ' GraphicsTimer redraws on its own: the tip goes once its 20 seconds are over.
        o.tipStartupTime = Now.AddSeconds(-19.2)
        ' At 19.2 seconds the tip is still drawn. The timer redraw about 0.8 seconds later has to
        ' remove it.
        o.drawForm()
        Assert.NotEqual(0, DirectCast(o.BackgroundImage, Bitmap).GetPixel(2, 407).A)
        o.GraphicsTimer.Enabled = True
        Dim deadline As Date = Now.AddSeconds(4)
        ' Pumping messages lets GraphicsTimer tick. The loop stops as soon as the tip pixel turns
        ' transparent, or after 4 seconds.
        Do While Now < deadline AndAlso DirectCast(o.BackgroundImage, Bitmap).GetPixel(2, 407).A <> 0
            Application.DoEvents()
        Loop
        o.GraphicsTimer.Enabled = False
        Assert.Equal(0, DirectCast(o.BackgroundImage, Bitmap).GetPixel(2, 407).A)
        o.Close()
    End Sub

    <Fact>
    Public Sub WheelTextPutsSpotKOnRingKDiv8AtDirectionKMod8()
        For k As Integer = 0 To 31
            Dim spots As New List(Of WheelSpot)
            For i As Integer = 0 To 31
                ' Only spot k has text, so every pixel that is not transparent belongs to its
                ' label.
                spots.Add(New WheelSpot(If(i = k, "W", ""), "", Color.Black, 0, "", ""))
            Next
            Dim b As New Bitmap(260, 250)
            clsWheel.drawWheelText(spots, New Font(FontFamily.GenericSansSerif, 12), 130, 125, 125, b)
            Dim values() As Integer = Pixels(b, New Rectangle(0, 0, 260, 250))
            Dim sumX As Double = 0, sumY As Double = 0, count As Double = 0
            For i As Integer = 0 To values.Length - 1
                ' This sums the drawn pixels' coordinates to find their centroid. Pixel i is at x
                ' = i Mod 260 and y = i \ 260.
                If Color.FromArgb(values(i)).A > 0 Then sumX += i Mod 260 : sumY += i \ 260 : count += 1
            Next
            ' Ring r is 37.5 + 25 r from the centre; direction d is d * 45 degrees clockwise from north.
            Dim expected As Point = clsJoystickSlim.DegreesToPoint(New Point(130, 125), 37.5 + 25 * (k \ 8), (k Mod 8) * 45 - 90)
            ' The centroid must lie within 4 px of the ring and direction point. For example, k =
            ' 10 is ring 1 (62.5 px) at direction 2, about 62.5 px east of (130, 125).
            Assert.InRange(sumX / count, expected.X - 4, expected.X + 4)
            Assert.InRange(sumY / count, expected.Y - 4, expected.Y + 4)
            Assert.Equal(k \ 8, spots(k).RingNumber)
            Assert.Equal(k Mod 8, CInt(spots(k).theDirection))
        Next
    End Sub

    <Fact>
    Public Sub LabelsFollowTheTipsTwentySecondsCapitalsLockAndSetName()
        Dim o As frmSpeedWheelViewer = BuildOverlay(SetFolder("first"))
        o.tipText = "tip"
        ' At 19 seconds the tip pixel at (2, 407) is still drawn. At 20 seconds it is transparent.
        o.tipStartupTime = Now.AddSeconds(-19)
        o.drawForm()
        Assert.NotEqual(0, Drawn(o).GetPixel(2, 407).A)
        o.tipStartupTime = Now.AddSeconds(-20)
        o.drawForm()
        Assert.Equal(0, Drawn(o).GetPixel(2, 407).A)

        Dim nameBox As New Rectangle(280, 260, 300, 25), lockBox As New Rectangle(218, 220, 120, 25)
        ' The label boxes are compared as raw pixel arrays. Capitals change only the set-name box,
        ' the lock changes only the lock box, and renaming the set changes the name box again.
        Dim name As Integer() = Pixels(Drawn(o), nameBox), lock As Integer() = Pixels(Drawn(o), lockBox)
        SetField(o, "capitalsIsEnabled", True)
        o.drawForm()
        Assert.NotEqual(name, Pixels(Drawn(o), nameBox))
        Assert.Equal(lock, Pixels(Drawn(o), lockBox))
        SetField(o, "capitalsIsEnabled", False)
        SetField(o, "clickerLocked", True)
        o.drawForm()
        Assert.Equal(name, Pixels(Drawn(o), nameBox))
        Assert.NotEqual(lock, Pixels(Drawn(o), lockBox))
        o.wheelSets.wheelSetList(0).Name = "second"
        o.drawForm()
        Assert.NotEqual(name, Pixels(Drawn(o), nameBox))
    End Sub

    Private Shared Sub Click(o As frmSpeedWheelViewer, x As Integer, y As Integer)
        Dim e As New MouseEventArgs(MouseButtons.Left, 1, x, y, 0)
        ' The pair arrives in the order a real left click gives: mouse down, then click.
        Invoke(o, "OnMouseDown", e)
        Invoke(o, "OnClick", e)
    End Sub

    ''' <summary>Once the modal loop shows form, runs act and closes it.</summary>
    Private Shared Sub WhileShown(form As Form, act As Action)
        ' idle is declared before the lambda so the lambda can remove itself and run only once. It
        ' waits on Idle until the modal loop has made the form visible, then acts, and closing the
        ' form ends ShowDialog.
        Dim idle As EventHandler = Nothing
        idle = Sub(sender, e)
                   If Not form.Visible Then Return
                   RemoveHandler Application.Idle, idle
                   act()
                   form.Close()
               End Sub
        ' The handler has to be attached before the click that shows the dialog, because that
        ' click does not return until the dialog closes.
        AddHandler Application.Idle, idle
    End Sub

    <Fact>
    Public Sub EachClickRegionDoesItsJobAndDraggingMovesTheWindow()
        Dim o As frmSpeedWheelViewer = BuildOverlay(SetFolder("first", "second"))
        o.FormBorderStyle = FormBorderStyle.None
        o.drawForm()
        o.Show()
        Dim first As String = o.wheelSets.getSetName()
        ' The next set has no Z input: its right stick is read again and the word typed so far goes.
        o.wheelSets.wheelSetList(1).Wheels(0).theListOfButtonSpots = New List(Of ButtonSpot)
        SetField(o, "buffer", "he")
        ' (300, 270) lies in the next-set region. Two clicks go to the second set and back to the
        ' first.
        Click(o, 300, 270)
        Assert.NotEqual(first, o.wheelSets.getSetName())
        Assert.Same(o.wheelSets.wheelSetList(1).Wheels(0), o.selectedLeftWheel)
        Assert.True(o.enableZAxisRightStick)
        Assert.Equal(String.Empty, Field(o, "buffer"))
        Click(o, 300, 270)
        Assert.Equal(first, o.wheelSets.getSetName())
        Assert.Same(o.wheelSets.wheelSetList(0).Wheels(1), o.selectedRightWheel)
        Assert.False(o.enableZAxisRightStick)

        ' (250, 230) is in the lock region, and each click toggles clickerLocked and TopMost
        ' together.
        Click(o, 250, 230)
        Assert.True(CBool(Field(o, "clickerLocked")) AndAlso o.TopMost)
        Click(o, 250, 230)
        Assert.False(CBool(Field(o, "clickerLocked")) OrElse o.TopMost)

        Dim tips As String = Path.GetTempFileName()
        File.WriteAllLines(tips, {"one", "two"})
        ' Each click in the tip region shows the next line of this file after the same
        ' string-table prefix.
        clsTips.loadTipsFile(tips)
        Click(o, 10, 410)
        Assert.Equal(StringTable.cg(-945318411) & "one", o.tipText)
        Click(o, 10, 410)
        Assert.Equal(StringTable.cg(-945318411) & "two", o.tipText)

        Click(o, 500, 230)
        Assert.True(SpeedWheel.My.MyProject.Forms.AboutForm.Visible)
        SpeedWheel.My.MyProject.Forms.AboutForm.Close()
        Click(o, 20, 230)

        ' The setup's Load (tested with the setup) would hide the overlay and stop polling.
        Dim setup As frmNewUserSetup = SpeedWheel.My.MyProject.Forms.frmNewUserSetup
        Dim load As MethodInfo = GetType(frmNewUserSetup).GetMethod("frmNewUserSetup_Load", BindingFlags.NonPublic Or BindingFlags.Instance)
        RemoveHandler setup.Load, DirectCast([Delegate].CreateDelegate(GetType(EventHandler), setup, load), EventHandler)
        ' Polling in the setup form is stopped so that its timer does nothing while the dialog is
        ' open.
        setup.PollJoystickTimer.Enabled = False
        Dim setupShown As Boolean = False
        WhileShown(setup, Sub() setupShown = setup.Modal)
        Click(o, 200, 270)
        ' The overlay's PollTimer is switched off after the dialog returns, so no real polls run
        ' during later steps.
        o.PollTimer.Enabled = False
        Assert.True(setupShown)

        Dim shape As frmSpeedWheelShapeWalker = SpeedWheel.My.MyProject.Forms.frmSpeedWheelShapeWalker
        ' Choosing design 1 adds a third set at index 2 and makes it current. Its first spot is
        ' named "6".
        WhileShown(shape, Sub() shape.Design1Button.PerformClick())
        Click(o, 50, 270)
        Assert.Equal(2, o.wheelSets.selectedSet)
        Assert.Same(o.wheelSets.wheelSetList(2).Wheels(0), o.selectedLeftWheel)
        Assert.Equal("6", o.selectedLeftWheel.theListOfWheelSpots(0).buttonSpotName)

        Dim start As Point = o.Location
        ' A press at (100, 470) followed by a move to (130, 490) with the button down moves the
        ' window by the same (30, 20).
        Invoke(o, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 100, 470, 0))
        Invoke(o, "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 0, 130, 490, 0))
        Assert.Equal(start + New Size(30, 20), o.Location)

        Click(o, 500, 20)
        ' A click in the exit region at (500, 20) leaves the overlay hidden.
        Assert.False(o.Visible)
    End Sub

    <Fact>
    Public Sub RegionsHoldTheirEdgesAndAClickOutsideChangesNothing()
        Dim o As frmSpeedWheelViewer = BuildOverlay(SetFolder("first", "second"))
        ' The string captures what a region click can change: the set index, the lock, the tip
        ' time and the number of open forms.
        Dim state As Func(Of String) = Function() o.wheelSets.selectedSet & " " & CStr(Field(o, "clickerLocked")) & " " &
                                                  CStr(o.tipStartupTime) & " " & Application.OpenForms.Count
        ' The corners of the next set, lock and tip regions, then the points just past them.
        For Each c In {(282, 262, True), (500, 288, True), (281, 262, False), (500, 289, False),
                       (225, 221, True), (286, 245, True), (224, 221, False), (287, 245, False),
                       (0, 405, True), (505, 431, True), (506, 431, False), (0, 432, False), (300, 100, False)}
            ' The regions' inclusive corners are next set 282 to 500 by 262 to 288, lock 225 to
            ' 286 by 221 to 245, and tip 0 to 505 by 405 to 431. Each is followed by a point one
            ' pixel past it. Resetting the tip time on every pass makes a tip click always show up
            ' as a change.
            o.tipStartupTime = Date.MinValue
            Dim before As String = state()
            Click(o, c.Item1, c.Item2)
            ' Points inside a region must change the state and points outside must not.
            ' c.ToString() names the failing point.
            Assert.True(c.Item3 = (before <> state()), c.ToString())
        Next
    End Sub

    <Fact>
    Public Sub ShapeDialogSavesOneWheelOfTheSetAndOpensItAsTheOther()
        Dim o As frmSpeedWheelViewer = BuildOverlay(SetFolder("first"))
        Dim shape As New frmSpeedWheelShapeWalker
        ' A new temporary file is used. Saving with RightWheelBox checked writes the right wheel,
        ' and opening with it cleared loads that wheel into the left.
        shape.WheelFileBox.Text = Path.GetTempFileName()
        shape.RightWheelBox.Checked = True
        Invoke(shape.SaveButton, "OnClick", EventArgs.Empty)
        shape.RightWheelBox.Checked = False
        Invoke(shape.OpenButton, "OnClick", EventArgs.Empty)
        Dim names As Func(Of clsWheel, String) = Function(w) String.Join(" ", w.theListOfWheelSpots.Select(Function(s) s.buttonSpotName))
        ' The left wheel stays the same object, and its spots now carry the right wheel's names,
        ' which start "1 2 ".
        Assert.Same(o.wheelSets.wheelSetList(0).Wheels(0), o.selectedLeftWheel)
        Assert.Equal(names(o.selectedRightWheel), names(o.selectedLeftWheel))
        Assert.StartsWith("1 2 ", names(o.selectedLeftWheel))
        ' The opened file is closed again, so a wheel can be saved back over it.
        o.selectedLeftWheel.theListOfWheelSpots(0).ItemType = "saved"
        Invoke(shape.SaveButton, "OnClick", EventArgs.Empty)
        Assert.Contains("<Type>saved</Type>", File.ReadAllText(shape.WheelFileBox.Text))
    End Sub

End Class
