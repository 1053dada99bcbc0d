Imports SlimDX.DirectInput
Imports SpeedWheel

''' <summary>
''' Drives the setup form through the overlay's click or through its own handlers, feeding inputs
''' via VirtualController.State and checking prompts, labels and the captions OK writes.
''' </summary>
Public Class SetupTests

    ''' <summary>
    ''' Spot and the prompt whose input OK writes there (-1: none). Trigger Right (2) overwrites
    ''' Trigger Left's triggers; Y, B and X write two spots each; the rest go by their SpotName.
    ''' </summary>
    Private Shared ReadOnly Mapped As String() = ("TRIGGER_LEFT 2 TRIGGER_RIGHT 2 CircleMotion -1 ClubBasic_x4 1 -945323642 -1 -945323588 3 " &
        "-945316062 4 -945316024 5 -945315864 6 -945316340 7 POV_LEFT 8 POV_RIGHT 8 -945323544 -1 -945317186 9 -945317198 9 " &
        "-945320642 10 -945317310 11 -945317293 11 -945323833 12 -945323824 13").Split(" "c)

    ''' <summary>
    ''' The folder holding the shipped set, which these tests treat as the program's folder that OK
    ''' writes into.
    ''' </summary>
    Private Shared ReadOnly Folder As String = Path.GetDirectoryName(ShippedSet)

    ''' <summary>
    ''' OK writes the sets and the controller settings to the program's folder: put it back after.
    ''' </summary>
    Private Shared Sub InProgramFolder(action As Action)
        ' Read before the action runs, so the Finally can put the shipped set back even when an
        ' assertion inside the action fails.
        Dim shipped As Byte() = File.ReadAllBytes(ShippedSet)
        Try
            action()
        Finally
            File.WriteAllBytes(ShippedSet, shipped)
            File.Delete(Path.Combine(Folder, "wheelSet1.xml"))
            File.Delete(Path.Combine(Folder, "joystickXml.xml"))
            ReleaseController()
            ' Setting a My.Forms default instance to Nothing disposes it, so the next test gets
            ' new forms instead of state left over from this one.
            SpeedWheel.My.MyProject.Forms.frmNewUserSetup = Nothing
            SpeedWheel.My.MyProject.Forms.frmSpeedWheelViewer = Nothing
        End Try
    End Sub

    <Fact>
    Public Sub SetupButtonMapsEachHeldInputSavesAndBringsTheOverlayBack()
        InProgramFolder(
            Sub()
                ' A second set file beside the shipped one, so the overlay loads two sets and the
                ' read-back below must find 2.
                File.Copy(SetFolder("B") & "wheelSet0.xml", Path.Combine(Folder, "wheelSet1.xml"))
                Dim overlay As frmSpeedWheelViewer = BuildOverlay(Folder)
                overlay.Show()
                overlay.PollTimer.Enabled = True
                SpeedWheel.My.MyProject.Forms.frmNewUserSetup = Nothing
                Dim setup As frmNewUserSetup = Nothing, hidden As Boolean, ticks As Integer
                ' The user: holds Button(n+1) until prompt n has taken it.
                Dim user As New Timer With {.Interval = 300}
                AddHandler user.Tick,
                    Sub()
                        setup = SpeedWheel.My.MyProject.Forms.frmNewUserSetup
                        ticks += 1
                        ' Checked only on the first tick, while setup is open: the overlay must be
                        ' hidden and must have stopped polling.
                        If ticks = 1 Then hidden = Not overlay.Visible AndAlso Not overlay.PollTimer.Enabled
                        ReleaseController()
                        ' Each tick releases the controller and then holds Button(n+1) for prompt
                        ' n = completedVariables; from the 14th prompt on, nothing is held.
                        If setup.completedVariables < 14 Then VirtualController.State.GetButtons()(setup.completedVariables) = True
                        ' Ends setup after about 30 seconds (100 ticks of 300 ms), so the test
                        ' finishes even if setup stays open.
                        If ticks > 100 Then setup.Close()
                    End Sub
                user.Start()
                Dim click As New MouseEventArgs(MouseButtons.Left, 1, 200, 275, 0)
                ' Down and then click, the order a real press raises them; the ticks above run
                ' while this click is handled, and the asserts below read the setup form
                ' afterwards.
                Invoke(overlay, "OnMouseDown", click)
                Invoke(overlay, "OnClick", click)
                user.Dispose()

                Assert.True(hidden, "the overlay stayed up or kept polling")
                Assert.True(overlay.Visible And overlay.PollTimer.Enabled)
                Assert.Equal("Your progress of 100 % complete", setup.PercentCompleteLabel.Text)
                Assert.True(overlay.enableZAxisRightStick, "the Z-axis choice was not read again")
                Assert.Contains("<movementTolerance>300<", File.ReadAllText(Path.Combine(Folder, "joystickXml.xml")))
                Dim readBack As New clsWheelSets
                ' A separate clsWheelSets read from disk, apart from the overlay's in-memory sets,
                ' to check what was saved.
                readBack.LoadSetsAndWheels(Folder, readBack)
                Assert.Equal(2, readBack.wheelSetList.Count)
                For Each theSet As clsWheelSets.WheelSet In overlay.wheelSets.wheelSetList
                    Dim spots As List(Of ButtonSpot) = theSet.Wheels(0).theListOfButtonSpots
                    ' Mapped holds pairs of spot name and prompt; prompt n was held as
                    ' Button(n+1), so "ClubBasic_x4 1" expects "Button2", and -1 expects an empty
                    ' caption.
                    For i As Integer = 0 To Mapped.Length - 1 Step 2
                        Dim prompt As Integer = CInt(Mapped(i + 1))
                        Assert.Equal(If(prompt < 0, "", "Button" & (prompt + 1)), spots(clsWheel.FindButtonIndexFromButtonSpotName(spots, Mapped(i))).Caption)
                    Next
                    Dim saved As clsWheelSets.WheelSet = readBack.wheelSetList.Find(Function(s) s.Name = theSet.Name)
                    ' Sets are paired by name and compared as XML, so their order on disk does not
                    ' matter.
                    Assert.Equal(clsWheel.getWheelXML(theSet.Wheels(0)), clsWheel.getWheelXML(saved.Wheels(0)))
                Next
            End Sub)
    End Sub

    <Fact>
    Public Sub PollTakesTheFirstNewInputPastNineHundredAndWrapsToTheFirstPrompt()
        BuildOverlay(SetFolder("A"))
        Dim state As JoystickState = VirtualController.State
        Using setup As New frmNewUserSetup()
            Invoke(setup, "frmNewUserSetup_Load", Nothing, EventArgs.Empty)
            Dim tick As Action = Sub() Invoke(setup, "PollJoystickTimer_Tick", Nothing, EventArgs.Empty)
            ' 600 does not pass 900, so the tick takes no input and prompt 0 stays current.
            state.RotationX = 600
            tick()
            Assert.Equal(0, setup.currentButton)
            Assert.Equal(300L, AppState.Joystick.movementTolerance)
            ' Buttons 2 and 3 stay held over two ticks: prompt 0 takes Button2, the first of them,
            ' and the second tick does not give Button3 to prompt 1.
            state.GetButtons()(1) = True
            state.GetButtons()(2) = True
            tick()
            tick()
            Assert.Equal("Button2", setup.listOfButtonsToPress(0).AssignedInput)
            Assert.Equal(1, setup.currentButton)
            Assert.Equal(Color.Red, setup.listOfButtonsToPress(1).TargetLabel.ForeColor)
            ' One prompt of 14 is 7.14 %, shown as 7.
            Assert.Equal("Your progress of 7 % complete", setup.PercentCompleteLabel.Text)
            ReleaseController()
            ' -950 is past 900 in the other direction, so the last prompt gets the negative axis
            ' name and the current prompt wraps from 13 to 0.
            state.RotationX = -950
            setup.currentButton = 13
            tick()
            Assert.Equal("RXA-", setup.listOfButtonsToPress(13).AssignedInput)
            Assert.Equal(0, setup.currentButton)
            Assert.Equal(Color.White, setup.listOfButtonsToPress(13).TargetLabel.ForeColor)
            Assert.Equal(Color.Red, setup.listOfButtonsToPress(0).TargetLabel.ForeColor)
        End Using
        ReleaseController()
        SpeedWheel.My.MyProject.Forms.frmSpeedWheelViewer = Nothing
    End Sub

    <Fact>
    Public Sub OkGoesByTheFirstCaptionRuleThatMatchesAndSkipsSetsLackingTheSpot()
        Dim overlay As frmSpeedWheelViewer = BuildOverlay(SetFolder("A", "B"))
        overlay.wheelSets.wheelSetList(1).Wheels(0).theListOfButtonSpots = New List(Of ButtonSpot)
        InProgramFolder(
            Sub()
                Using setup As New frmNewUserSetup()
                    ' The form's own prompts are replaced by five captions; each input is its
                    ' caption plus "!", so a spot's caption shows which prompt reached it.
                    setup.listOfButtonsToPress.Clear()
                    ' "x y": Y comes before X. The second set has no button spots: skipped, the first still written.
                    For Each caption As String In {"shoulder", "Pause start", "Start", "x y", "-945317224"}
                        setup.listOfButtonsToPress.Add(New frmNewUserSetup.ButtonPrompt(caption, "", Nothing) With {.AssignedInput = caption & "!"})
                    Next
                    Invoke(setup, "OkButton_Click", Nothing, EventArgs.Empty)
                End Using
                Dim spots As List(Of ButtonSpot) = overlay.selectedLeftWheel.theListOfButtonSpots
                ' Each pair is a spot name and the caption it should hold: "Pause start" takes
                ' both PAUSE and START before the "Start" rule is reached, "Start" fills two other
                ' spots, the numeric caption fills the spot of that name and one more, and a spot
                ' with nothing after its name must stay empty.
                For Each pair As String In {"SHOULDER_LEFT shoulder", "SHOULDER_RIGHT shoulder", "PAUSE Pause start", "START Pause start",
                                            "LEFT_THUMBSTICK_BUTTON Start", "BACK Start", "POV_LEFT x y", "POV_RIGHT x y",
                                            "-945317310 ", "-945317142 -945317224", "-945317224 -945317224"}
                    Dim spot As String = pair.Split(" "c)(0)
                    Dim input As String = pair.Substring(spot.Length).Trim()
                    Assert.Equal(If(input = "", "", input & "!"), spots(clsWheel.FindButtonIndexFromButtonSpotName(spots, spot)).Caption)
                Next
            End Sub)
    End Sub

End Class
