Imports System.Linq
Imports SpeedWheel

Public Class WheelFileTests

    ''' <summary>
    ''' One line per wheel spot and then one per button spot, with fields joined by "|" and colours
    ''' as ARGB, so that two wheels can be compared as a single string.
    ''' </summary>
    Private Shared Function Describe(wheel As clsWheel) As String
        Dim text As String = String.Empty
        For Each s As WheelSpot In wheel.theListOfWheelSpots
            text &= String.Join("|", s.buttonSpotName, s.buttonSpotNameUC, s.RingNumber, s.ItemType, s.DirectionText, s.theColor.ToArgb()) & vbLf
        Next
        For Each b As ButtonSpot In wheel.theListOfButtonSpots
            text &= String.Join("|", b.buttonSpotName, b.buttonSpotNameUC, b.buttonJoystickName, b.theColor.ToArgb(), b.theWheelMode) & vbLf
        Next
        Return text
    End Function

    Private Shared Function Describe(sets As clsWheelSets) As String
        ' Set name followed by both wheels; every set must hold at least two wheels, or Wheels(1)
        ' throws.
        Return String.Concat(sets.wheelSetList.Select(Function(s) s.Name & vbLf & Describe(s.Wheels(0)) & Describe(s.Wheels(1))))
    End Function

    <Fact>
    Public Sub SetFilesLoadInFileOrderAndSaveBackTheSameSets()
        Dim sets As New clsWheelSets
        sets.LoadSetsAndWheels(SetFolder("One", "Two", "Three"), sets)
        Assert.Equal({"One", "Two", "Three"}, sets.wheelSetList.Select(Function(s) s.Name))
        Dim wheels As clsWheel() = sets.wheelSetList(2).Wheels
        Assert.Equal(32, wheels(1).theListOfWheelSpots.Count)
        Dim y As WheelSpot = wheels(0).theListOfWheelSpots(24)
        Assert.Equal("y Y 3 " & Color.FromArgb(255, 192, 203).ToArgb(), String.Join(" ", y.buttonSpotName, y.buttonSpotNameUC, y.RingNumber, y.theColor.ToArgb()))
        ' Both wheels of a set share one button spot list, so a change to one wheel's buttons
        ' shows on the other.
        Assert.Same(wheels(0).theListOfButtonSpots, wheels(1).theListOfButtonSpots)
        ' TRIGGER_LEFT pressed by the positive Z axis is what makes the set count as using Z.
        Assert.Equal("ZA+", clsWheel.FindButtonPressFromButtonSpotName(wheels(1).theListOfButtonSpots, "TRIGGER_LEFT"))
        Assert.True(sets.isZAxisUsedInSet())

        Dim folder As String = NewFolder()
        ' Saved to an empty folder and read back; Describe must then match field for field.
        sets.saveSetsAll(folder)
        Dim again As New clsWheelSets
        again.LoadSetsAndWheels(folder, again)
        Assert.Equal(Describe(sets), Describe(again))
    End Sub

    <Fact>
    Public Sub SetListRulesAndTheReplacedValueOnLoad()
        Dim sets As New clsWheelSets
        Assert.Equal(String.Empty, sets.getSetName())
        Assert.Equal(0, sets.getNextSet())
        ' A set file with one wheel whose only input has no Z; one stored name is replaced on load.
        Dim file As String = NewFolder() & "one.xml"
        IO.File.WriteAllText(file, "<wheelSetAllSets><wheelAxisSettings><setName>Solo</setName></wheelAxisSettings><Wheels>" &
                             "<ButtonSpot><buttonSpotNameUC>4?</buttonSpotNameUC><buttonJoystickName>Button1</buttonJoystickName></ButtonSpot></Wheels></wheelSetAllSets>")
        Dim solo As New clsWheelSets.WheelSet
        ' The stored name "4?" comes back as "?d" after loading.
        Assert.True(sets.loadWheelMode(file, solo))
        Assert.Equal("Solo", solo.Name)
        Assert.Equal("?d", solo.Wheels(0).theListOfButtonSpots(0).buttonSpotNameUC)
        sets.wheelSetList.Add(solo)
        ' Button1 is the only input, so no Z axis is in use.
        Assert.False(sets.isZAxisUsedInSet())
        sets.addSet("Added", New clsWheel, New clsWheel)
        ' getNextSet moves the current set on and returns it: 0 to 1 here, then back to 0 after
        ' the last of the two sets.
        Assert.Equal(1, sets.getNextSet())
        Assert.Equal("Added", sets.getSetName())
        ' Renames the current set, which is index 1 after the move above.
        sets.setSetName("Renamed")
        Assert.Equal("Renamed", sets.wheelSetList(1).Name)
        Assert.Equal(0, sets.getNextSet())

        ' A set file without its root element gives a set without wheels, and the files after it still load.
        Dim folder As String = SetFolder("One", "Two")
        IO.File.WriteAllText(folder & "wheelSet0.xml", "<other/>")
        Dim partly As New clsWheelSets
        partly.LoadSetsAndWheels(folder, partly)
        Assert.Empty(partly.wheelSetList(0).Wheels)
        Assert.Equal("Two", partly.wheelSetList(1).Name)
        Assert.False(partly.loadWheelMode(folder & "wheelSet0.xml", New clsWheelSets.WheelSet))
    End Sub

    <Fact>
    Public Sub WheelFileWritesUtf16AndReadsTheSameWheelBack()
        Dim shipped As New clsWheelSets.WheelSet
        ' The return value is ignored; only the loaded buttons are used.
        Call New clsWheelSets().loadWheelMode(ShippedSet, shipped)
        Dim buttons As List(Of ButtonSpot) = shipped.Wheels(0).theListOfButtonSpots
        ' Both designs are built on the shipped buttons; the right wheel keeps that same list
        ' object.
        Dim right As clsWheel = clsWheel.createWheelDesign1UpperCaseRight(buttons)
        Dim wheel As clsWheel = clsWheel.createWheelDesign1LowerCaseLeft(buttons)
        Assert.Equal(32, right.theListOfWheelSpots.Count)
        Assert.Same(buttons, right.theListOfButtonSpots)
        Assert.Equal(32, wheel.theListOfWheelSpots.Count)
        ' Drawing runs on an off-screen bitmap; the pixels are not checked.
        clsWheel.drawWheelText(wheel.theListOfWheelSpots, New Font(FontFamily.GenericSansSerif, 10), 250, 250, 250, New Bitmap(500, 500))
        ' Button2 is Ring 2: ring 1, and east is the third spot of that ring.
        Assert.Equal(10, clsWheel.FindWheellIndex("Button2", Direction.codeEast, wheel))
        ' Non-ASCII text and a changed mode, so the round trip must carry both.
        wheel.theListOfWheelSpots(5).ItemType = "Tür"
        wheel.theListOfWheelSpots(5).DirectionText = "→"
        buttons(0).theWheelMode = ButtonMode.ScrollOnly

        Dim file As String = NewFolder() & "wheel.xml"
        clsWheel.saveUnicodeWheel(file, wheel, String.Empty)
        ' FF FE is the UTF-16 little-endian byte order mark.
        Assert.Equal({&HFF, &HFE}, IO.File.ReadAllBytes(file).Take(2).Select(Function(b) CInt(b)))
        Dim read As New clsWheel
        Assert.True(clsWheel.openUnicodeWheelUTF16(file, read))
        Assert.Equal(Describe(wheel), Describe(read))
        ' A missing file gives False after showing a message box, which the helper closes.
        Assert.False(WithMessageBoxClosed(Function() clsWheel.openUnicodeWheelUTF16(file & ".none", New clsWheel)))
        ' A file without the Wheels element is no wheel.
        IO.File.WriteAllText(file, "<other/>", System.Text.Encoding.Unicode)
        Assert.False(clsWheel.openUnicodeWheelUTF16(file, New clsWheel))
    End Sub

    ''' <summary>Runs call, closing the message box that it shows.</summary>
    Private Shared Function WithMessageBoxClosed(Of T)([call] As Func(Of T)) As T
        ' Every 200 ms, while the call's message box runs its own loop, the timer closes any open
        ' form of that type.
        Using closer As New Timer With {.Interval = 200}
            AddHandler closer.Tick, Sub()
                                        ' Copied to a list first, because closing a form changes
                                        ' Application.OpenForms while it is being walked.
                                        For Each box As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                            If box.GetType().Name = "MessageBoxForm" Then box.Close()
                                        Next
                                    End Sub
            closer.Start()
            ' Returning inside Using disposes the timer, so it stops closing boxes once the call
            ' is done.
            Return [call]()
        End Using
    End Function

    <Fact>
    Public Sub LookupsMatchByModeAndTheLastMatchWins()
        ' For each asked mode (with mouse mode), which spot modes K W U B S answer.
        For Each rule As String In {"4 0 11011", "2 0 01110", "1 0 01111", "3 1 01010", "3 0 10011"}
            ' Each rule holds the asked mode, a mouse flag and five 0/1 marks for spot modes 0 to
            ' 4: "4 0 11011" means asked mode 4 finds spots of modes 0, 1, 3 and 4 but not mode 2.
            Dim parts As String() = rule.Split(" "c)
            For m As Integer = 0 To 4
                ' A list with one spot, so a match returns index 0 and no match returns -1.
                Dim one As New List(Of ButtonSpot) From {New ButtonSpot With {.buttonJoystickName = "B", .theWheelMode = m}}
                Assert.Equal(If(parts(2)(m) = "1"c, 0, -1), clsWheel.FindButtonPressIndex("B", one, parts(1) = "1", CInt(parts(0))))
            Next
        Next
        Dim spots As New List(Of ButtonSpot) From {
            New ButtonSpot With {.buttonSpotName = "Ring 3", .buttonJoystickName = "B"},
            New ButtonSpot With {.buttonSpotName = "Ring 2", .buttonJoystickName = "B"},
            New ButtonSpot With {.buttonSpotName = "Ring 2", .buttonJoystickName = "C"}}
        ' The first two spots both have "B"; index 1 is returned, the last match.
        Assert.Equal(1, clsWheel.FindButtonPressIndex("B", spots, False, ButtonMode.KeyboardOnly))
        ' Button names match case-sensitively.
        Assert.Equal(-1, clsWheel.FindButtonPressIndex("b", spots, False, ButtonMode.KeyboardOnly))
        Assert.Equal("C", clsWheel.FindButtonPressFromButtonSpotName(spots, "Ring 2"))
        ' Spot names match case-sensitively in this lookup, which gives an empty string when
        ' nothing matches.
        Assert.Equal(String.Empty, clsWheel.FindButtonPressFromButtonSpotName(spots, "ring 2"))
        ' This lookup trims and ignores case, and returns the index as a string: again the last
        ' match, or "-1" when there is none.
        Assert.Equal("2", clsWheel.FindButtonIndexFromButtonSpotName(spots, " ring 2 "))
        Assert.Equal("-1", clsWheel.FindButtonIndexFromButtonSpotName(spots, "Ring 5"))
        Assert.Equal("Ring 2", clsWheel.FindButtonNameFromJoystickButtonName(spots, "B"))
        ' B resolves to its last spot, "Ring 2", which counts from 0 as ring 1, matching the
        ' Button2 note in the wheel test.
        Assert.Equal(1, clsWheel.findRingNumberFromButtonString("B", spots))
    End Sub

End Class
