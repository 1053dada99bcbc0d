''' <summary>
''' Walks the user through pressing each controller input in turn and records which joystick button
''' or axis answers each on-screen prompt, then copies those inputs into every wheel set of the main
''' viewer and saves them. Load fills an ordered list of prompts, one per label, and marks the first
''' one red. A timer then reads the pressed inputs, stores the first one on the current prompt, and
''' moves the red highlight to the next prompt. The list, the current index and the completed count
''' are shared by the tick handler, nextButton and previousButton. Once every prompt has an input,
''' the tick handler enables OK and calls its handler, which maps each prompt by its caption to one
''' or two spots, saves the settings, opens help and closes the form.
''' </summary>
Public Class frmNewUserSetup
    ''' <summary>
    ''' Set to True only at the end of Load, after the list is filled and the first prompt is
    ''' highlighted.
    ''' </summary>
    Public isInitilized As Boolean = False
    ''' <summary>
    ''' Prompts in the order the user is asked for them, so changing the order here changes the
    ''' order of the questions; currentButton is an index into this list.
    ''' </summary>
    Public listOfButtonsToPress As List(Of ButtonPrompt) = New List(Of ButtonPrompt)
    ''' <summary>
    ''' Index of the prompt waiting for input; nextButton wraps it back to 0 after the last entry.
    ''' </summary>
    Public currentButton As Integer = 0
    ''' <summary>
    ''' Number of inputs accepted so far, capped at the list length; with 14 prompts it reaches 14
    ''' after 14 accepted presses, which triggers the OK handler.
    ''' </summary>
    Public completedVariables As Integer = 0
    ''' <summary>
    ''' A value type, so an element read from the list is a copy; code that changes a prompt must
    ''' write the changed copy back into the list.
    ''' </summary>
    Public Structure ButtonPrompt
        Public Caption As String
        Public AssignedInput As String
        Public SpotName As String
        Public TargetLabel As Windows.Forms.Label
        ''' <summary>
        ''' AssignedInput is left as Nothing here and is filled in only by the tick handler.
        ''' </summary>
        Public Sub New(ByVal theCaption As String, ByVal theSpotName As String, ByVal labelItem As Windows.Forms.Label)
            SpotName = theSpotName
            Caption = theCaption
            TargetLabel = labelItem
        End Sub
    End Structure
    ''' <summary>
    ''' Closes the about box, hides the overlay and stops its poll timer so the main window does not
    ''' react to presses during setup. FormClosing shows it again and restarts the timer.
    ''' </summary>
    Private Sub frmNewUserSetup_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' An exception from closing or hiding is swallowed, so the poll timer below is still
            ' disabled.
            My.Forms.AboutForm.Close()
            My.Forms.frmSpeedWheelViewer.Hide()
        Catch

        End Try
        My.Forms.frmSpeedWheelViewer.PollTimer.Enabled = False

        ' Must run before the next line, which indexes the list at currentButton (0) and would
        ' fail on an empty list.
        PopulateArray()

        ' Red marks the prompt waiting for input; nextButton turns it white again when it moves
        ' on.
        listOfButtonsToPress(Me.currentButton).TargetLabel.ForeColor = Color.Red
        ' TempLabel only collects a text dump of the assignments in the tick handler, and stays
        ' hidden.
        TempLabel.Visible = False
        isInitilized = True
    End Sub
    ''' <summary>
    ''' Adds 14 prompts: four labelled corners, four directions, four face labels and two shift
    ''' labels. The OK handler picks its branch from Caption, and reads SpotName only in its last
    ''' branch.
    ''' </summary>
    Private Sub PopulateArray()
        ' populate the list
        listOfButtonsToPress.Add(New ButtonPrompt(LowerLeftLabel.Text, "CircleMotion", LowerLeftLabel))
        listOfButtonsToPress.Add(New ButtonPrompt(UpperLeftLabel.Text, "ClubBasic_x4", UpperLeftLabel))
        listOfButtonsToPress.Add(New ButtonPrompt(LowerRightLabel.Text, StringTable.cg(-945323642), LowerRightLabel))
        listOfButtonsToPress.Add(New ButtonPrompt(UpperRightLabel.Text, StringTable.cg(-945323588), UpperRightLabel))

        listOfButtonsToPress.Add(New ButtonPrompt(UpLabel.Text, StringTable.cg(-945316062), UpLabel))
        listOfButtonsToPress.Add(New ButtonPrompt(RightLabel.Text, StringTable.cg(-945316024), RightLabel))
        listOfButtonsToPress.Add(New ButtonPrompt(DownLabel.Text, StringTable.cg(-945315864), DownLabel))
        listOfButtonsToPress.Add(New ButtonPrompt(LeftLabel.Text, StringTable.cg(-945316340), LeftLabel))

        listOfButtonsToPress.Add(New ButtonPrompt(YLabel.Text, StringTable.cg(-945323544), YLabel))
        listOfButtonsToPress.Add(New ButtonPrompt(BLabel.Text, StringTable.cg(-945323557), BLabel))
        listOfButtonsToPress.Add(New ButtonPrompt(ALabel.Text, StringTable.cg(-945320642), ALabel))
        listOfButtonsToPress.Add(New ButtonPrompt(XLabel.Text, StringTable.cg(-945323528), XLabel))

        ' These two prompts use one string as both caption and spot name, and ignore their labels'
        ' text.
        listOfButtonsToPress.Add(New ButtonPrompt(StringTable.cg(-945323833), StringTable.cg(-945323833), LeftShiftLabel))
        listOfButtonsToPress.Add(New ButtonPrompt(StringTable.cg(-945323824), StringTable.cg(-945323824), RightShiftLabel))
    End Sub
    ''' <summary>
    ''' Runs however the form closes, including the Me.Close in the OK handler, so the viewer is
    ''' always shown again and its polling restarts.
    ''' </summary>
    Private Sub frmNewUserSetup_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        My.Forms.frmSpeedWheelViewer.Show()
        My.Forms.frmSpeedWheelViewer.PollTimer.Enabled = True
    End Sub

    Private Sub PollJoystickTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PollJoystickTimer.Tick

        ' While the joystick reports that it is not working, a tick does nothing.
        If AppState.Joystick.isWorking() Then
            ' The tolerance is raised to 900 only for this read and set back right after it, before
            ' the OK handler below saves the controller settings.
            Dim theOldTolerance As Long = AppState.Joystick.movementTolerance
            AppState.Joystick.movementTolerance = 900
            Dim theButtonList As List(Of String) = AppState.Joystick.getButtonsAndAxiesDownList()
            AppState.Joystick.movementTolerance = theOldTolerance
            ' When no input is down, the tick ends with no change.
            If theButtonList.Count > 0 Then
                ' Comparing with the previous prompt's input stops one press, held across several
                ' ticks, from also being assigned to the next prompt. On the first prompt,
                ' previousButton wraps to the last entry, whose input is still Nothing. Only the
                ' first input in the list is used when several are down.
                If Me.listOfButtonsToPress(Me.previousButton()).AssignedInput <> theButtonList(0) Then
                    ' The copy is changed and then written back at the current index; changing the
                    ' copy alone would leave the list unchanged.
                    Dim tempButtontoPress As ButtonPrompt = Me.listOfButtonsToPress.Item(Me.currentButton)
                    tempButtontoPress.AssignedInput = theButtonList(0).ToString()
                    Me.listOfButtonsToPress(Me.currentButton) = tempButtontoPress
                    Me.nextButton()
                    Me.listOfButtonsToPress(Me.currentButton).TargetLabel.ForeColor = Color.Red
                    TempLabel.Text = String.Empty
                    ' Rebuilds the hidden dump from the start, pairing each spot name with its
                    ' assigned input.
                    For Each itm As ButtonPrompt In Me.listOfButtonsToPress
                        TempLabel.Text = TempLabel.Text + ", , , , , , , " + itm.SpotName + "," + itm.AssignedInput
                    Next
                    If completedVariables < listOfButtonsToPress.Count Then
                        completedVariables = completedVariables + 1
                    End If
                    ' Worked example: 1 of 14 gives 7.142..., shown as 7; 7 of 14 gives 50.
                    Dim thePercent As Double = completedVariables * 1.0 / listOfButtonsToPress.Count * 100.0
                    PercentCompleteLabel.Text = "Your progress of " + CStr(Math.Round(thePercent, 0)) + " % complete"
                    ' nextButton has already wrapped the highlight back to the first prompt, but
                    ' the OK handler closes the form.
                    If completedVariables >= listOfButtonsToPress.Count Then
                        OkButton.Enabled = True
                        OkButton_Click(sender, e)
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Turns the current prompt white and advances the index, wrapping from the last entry to 0;
    ''' with 14 prompts, index 13 goes to 0.
    ''' </summary>
    Public Sub nextButton()
        listOfButtonsToPress.Item(currentButton).TargetLabel.ForeColor = Color.White
        If (currentButton < listOfButtonsToPress.Count() - 1) Then
            currentButton = currentButton + 1
        Else
            currentButton = 0
        End If
    End Sub
    ''' <summary>
    ''' Returns the index before the current one without changing state; 0 maps to Count - 1, which
    ''' is 13 for 14 prompts.
    ''' </summary>
    Private Function previousButton() As Integer
        If (currentButton > 0) Then
            Return currentButton - 1
        Else
            Return listOfButtonsToPress.Count - 1
        End If
    End Function

    ''' <summary>
    ''' Checks each prompt's upper-cased caption against the keywords in order, and the first match
    ''' wins. A caption containing both "START" and "Y" takes the START branch, so the order of
    ''' these tests matters. Each branch finds spot indices by name in the selected left wheel and
    ''' writes the assigned input into those indices in every wheel set.
    ''' </summary>
    Private Sub OkButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OkButton.Click

        For Each button As ButtonPrompt In listOfButtonsToPress
            If button.Caption.ToUpper().Contains("TRIGGER") Then
                ' The index is looked up in selectedLeftWheel but applied to the first wheel of
                ' every set, so the spot lists are expected to line up by position.
                Dim indexForWheelSetButtonLeft As Integer = clsWheel.FindButtonIndexFromButtonSpotName(My.Forms.frmSpeedWheelViewer.selectedLeftWheel.theListOfButtonSpots, "TRIGGER_LEFT")
                changeTriggersButtonSetting(My.Forms.frmSpeedWheelViewer.wheelSets, indexForWheelSetButtonLeft, button.AssignedInput)
                indexForWheelSetButtonLeft = clsWheel.FindButtonIndexFromButtonSpotName(My.Forms.frmSpeedWheelViewer.selectedLeftWheel.theListOfButtonSpots, "TRIGGER_RIGHT")
                changeTriggersButtonSetting(My.Forms.frmSpeedWheelViewer.wheelSets, indexForWheelSetButtonLeft, button.AssignedInput)
            ElseIf button.Caption.ToUpper().Contains("SHOULDER") Then
                Dim indexForWheelSetButtonLeft As Integer = clsWheel.FindButtonIndexFromButtonSpotName(My.Forms.frmSpeedWheelViewer.selectedLeftWheel.theListOfButtonSpots, "SHOULDER_LEFT")
                changeTriggersButtonSetting(My.Forms.frmSpeedWheelViewer.wheelSets, indexForWheelSetButtonLeft, button.AssignedInput)
                indexForWheelSetButtonLeft = clsWheel.FindButtonIndexFromButtonSpotName(My.Forms.frmSpeedWheelViewer.selectedLeftWheel.theListOfButtonSpots, "SHOULDER_RIGHT")
                changeTriggersButtonSetting(My.Forms.frmSpeedWheelViewer.wheelSets, indexForWheelSetButtonLeft, button.AssignedInput)
            ElseIf button.Caption.ToUpper().Contains("PAUSE") Then
                Dim indexForWheelSetButtonLeft As Integer = clsWheel.FindButtonIndexFromButtonSpotName(My.Forms.frmSpeedWheelViewer.selectedLeftWheel.theListOfButtonSpots, "PAUSE")
                changeTriggersButtonSetting(My.Forms.frmSpeedWheelViewer.wheelSets, indexForWheelSetButtonLeft, button.AssignedInput)
                indexForWheelSetButtonLeft = clsWheel.FindButtonIndexFromButtonSpotName(My.Forms.frmSpeedWheelViewer.selectedLeftWheel.theListOfButtonSpots, "START")
                changeTriggersButtonSetting(My.Forms.frmSpeedWheelViewer.wheelSets, indexForWheelSetButtonLeft, button.AssignedInput)
            ElseIf button.Caption.ToUpper().Contains("START") Then
                Dim indexForWheelSetButtonLeft As Integer = clsWheel.FindButtonIndexFromButtonSpotName(My.Forms.frmSpeedWheelViewer.selectedLeftWheel.theListOfButtonSpots, "LEFT_THUMBSTICK_BUTTON")
                changeTriggersButtonSetting(My.Forms.frmSpeedWheelViewer.wheelSets, indexForWheelSetButtonLeft, button.AssignedInput)
                indexForWheelSetButtonLeft = clsWheel.FindButtonIndexFromButtonSpotName(My.Forms.frmSpeedWheelViewer.selectedLeftWheel.theListOfButtonSpots, "BACK")
                changeTriggersButtonSetting(My.Forms.frmSpeedWheelViewer.wheelSets, indexForWheelSetButtonLeft, button.AssignedInput)
            ElseIf button.Caption.ToUpper().Contains("Y") Then
                Dim indexForWheelSetButtonLeft As Integer = clsWheel.FindButtonIndexFromButtonSpotName(My.Forms.frmSpeedWheelViewer.selectedLeftWheel.theListOfButtonSpots, "POV_LEFT")
                changeTriggersButtonSetting(My.Forms.frmSpeedWheelViewer.wheelSets, indexForWheelSetButtonLeft, button.AssignedInput)
                indexForWheelSetButtonLeft = clsWheel.FindButtonIndexFromButtonSpotName(My.Forms.frmSpeedWheelViewer.selectedLeftWheel.theListOfButtonSpots, "POV_RIGHT")
                changeTriggersButtonSetting(My.Forms.frmSpeedWheelViewer.wheelSets, indexForWheelSetButtonLeft, button.AssignedInput)
            ElseIf button.Caption.ToUpper().Contains("X") Then
                Dim indexForWheelSetButtonLeft As Integer = clsWheel.FindButtonIndexFromButtonSpotName(My.Forms.frmSpeedWheelViewer.selectedLeftWheel.theListOfButtonSpots, StringTable.cg(-945317310))
                changeTriggersButtonSetting(My.Forms.frmSpeedWheelViewer.wheelSets, indexForWheelSetButtonLeft, button.AssignedInput)
                indexForWheelSetButtonLeft = clsWheel.FindButtonIndexFromButtonSpotName(My.Forms.frmSpeedWheelViewer.selectedLeftWheel.theListOfButtonSpots, StringTable.cg(-945317293))
                changeTriggersButtonSetting(My.Forms.frmSpeedWheelViewer.wheelSets, indexForWheelSetButtonLeft, button.AssignedInput)
            ElseIf button.Caption.ToUpper().Contains("B") Then
                Dim indexForWheelSetButtonLeft As Integer = clsWheel.FindButtonIndexFromButtonSpotName(My.Forms.frmSpeedWheelViewer.selectedLeftWheel.theListOfButtonSpots, StringTable.cg(-945317186))
                changeTriggersButtonSetting(My.Forms.frmSpeedWheelViewer.wheelSets, indexForWheelSetButtonLeft, button.AssignedInput)
                indexForWheelSetButtonLeft = clsWheel.FindButtonIndexFromButtonSpotName(My.Forms.frmSpeedWheelViewer.selectedLeftWheel.theListOfButtonSpots, StringTable.cg(-945317198))
                changeTriggersButtonSetting(My.Forms.frmSpeedWheelViewer.wheelSets, indexForWheelSetButtonLeft, button.AssignedInput)
            ElseIf button.Caption.ToUpper().Contains(StringTable.cg(-945317224)) Then
                Dim indexForWheelSetButtonLeft As Integer = clsWheel.FindButtonIndexFromButtonSpotName(My.Forms.frmSpeedWheelViewer.selectedLeftWheel.theListOfButtonSpots, StringTable.cg(-945317142))
                changeTriggersButtonSetting(My.Forms.frmSpeedWheelViewer.wheelSets, indexForWheelSetButtonLeft, button.AssignedInput)
                indexForWheelSetButtonLeft = clsWheel.FindButtonIndexFromButtonSpotName(My.Forms.frmSpeedWheelViewer.selectedLeftWheel.theListOfButtonSpots, StringTable.cg(-945317224))
                changeTriggersButtonSetting(My.Forms.frmSpeedWheelViewer.wheelSets, indexForWheelSetButtonLeft, button.AssignedInput)
            Else
                ' Only prompts that match no keyword fall through to here, and they are looked up
                ' by their own SpotName.
                Dim indexForWheelSetButtonLeft As Integer = clsWheel.FindButtonIndexFromButtonSpotName(My.Forms.frmSpeedWheelViewer.selectedLeftWheel.theListOfButtonSpots, button.SpotName)
                Dim theCaption As String = My.Forms.frmSpeedWheelViewer.selectedLeftWheel.theListOfButtonSpots(indexForWheelSetButtonLeft).ButtonImg
                changeTriggersButtonSetting(My.Forms.frmSpeedWheelViewer.wheelSets, indexForWheelSetButtonLeft, button.AssignedInput)
            End If
        Next
        ' Joystick settings go to an XML file in the application folder, and the wheel sets are
        ' saved to the same folder, passed with a trailing separator.
        AppState.Joystick.saveJoystickSettings(My.Application.Info.DirectoryPath + "\joystickXml.xml")
        My.Forms.frmSpeedWheelViewer.wheelSets.saveSetsAll(My.Application.Info.DirectoryPath & IO.Path.DirectorySeparatorChar)
        My.Forms.frmSpeedWheelViewer.checkRightStickZ()

        ' Opens the keyword index of the help file at "Joystick Setup", then closes this form,
        ' which restores My.Forms.frmSpeedWheelViewer.
        System.Windows.Forms.Help.ShowHelp(Me, Windows.Forms.Application.StartupPath() + "\SpeedWheel.chm", HelpNavigator.KeywordIndex, "Joystick Setup")
        ' Closing raises FormClosing, which shows the viewer and turns its poll timer back on.
        Me.Close()
    End Sub


    ''' <summary>
    ''' Sets the caption of spot idx in the first wheel of every wheel set to textToSet. An
    ''' exception for one set, for example when idx is outside that wheel's spot list, is swallowed,
    ''' and the loop carries on with the remaining sets.
    ''' </summary>
    Private Sub changeTriggersButtonSetting(ByVal wheelSetToChange As clsWheelSets, ByVal idx As Integer, ByVal textToSet As String)
        For Each itm As clsWheelSets.WheelSet In wheelSetToChange.wheelSetList
            Try
                itm.Wheels(0).theListOfButtonSpots(idx).Caption = textToSet
            Catch ex As Exception

            End Try
        Next
    End Sub
End Class
