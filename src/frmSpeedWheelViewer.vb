' Draws a borderless overlay with two character wheels whose pixels carry their own transparency,
' and turns joystick input into typed text, key strokes and mouse actions. Load reads tips, wheel
' sets, joystick settings and keywords, checks activation, and only then starts PollTimer and
' GraphicsTimer. Each poll runs checkForMovement, which records the stick direction and which
' wheel is active, then checkForButtons, which hands each reported button to performButtonPress.
' That method picks a wheel spot from the button and the last direction, types it, grows the word
' buffer and its suggestion list, and redraws. drawForm paints everything into the shared bitmap
' and pushes it to the screen through SetBitmap, and mouse clicks are hit-tested against fixed
' rectangles lined up with the labels drawGraphics places.
Imports System.Drawing.Imaging
Imports CoreClasses
Public Class frmSpeedWheelViewer

#Region "Movement"

    ''' <summary>
    ''' Stick direction from the last movement poll, kept as a number; checkForMovement casts it to
    ''' Direction to tell whether the direction changed since the previous poll.
    ''' </summary>
    Private lastDirectionNumber As Double
    ''' <summary>
    ''' Last stick direction as a Direction; performButtonPress combines it with the button code to
    ''' pick a wheel spot, and checkForMovement uses it for the mouse-set key repeat.
    ''' </summary>
    Private previousMovement As Direction

#End Region

    ''' <summary>
    ''' Active wheel: 0 means the left wheel and any other value the right, both for which wheel
    ''' drawForm gives the arrow and for which wheel checkForButtons passes to performButtonPress.
    ''' </summary>
    Private clickerLocation As Integer

    Public wheelSets As clsWheelSets = New clsWheelSets
    ''' <summary>
    ''' The same list is handed to Joystick.getButtonsAndAxiesPressedList on every poll.
    ''' </summary>
    Private oldButtonStates As List(Of String) = New List(Of String)
    ''' <summary>
    ''' Set when a mouse-down is sent so a held button sends one down event, not one per poll;
    ''' performButtonPress clears it when it sends the matching release.
    ''' </summary>
    Private leftMouseButtonIsDown As Boolean = False
    Private rightMouseButtonIsDown As Boolean = False
    ''' <summary>
    ''' Point every hit test in the Click handler checks, and the grab offset that MouseMove
    ''' measures drags from.
    ''' </summary>
    Public oldLocation As Point = New Point()

    ''' <summary>
    ''' Canvas all drawing goes into; a new Bitmap defaults to 32-bit ARGB, the only format
    ''' SetBitmap accepts.
    ''' </summary>
    Private bmp As Bitmap = New Bitmap(600, 500)

    Public selectedLeftWheel As clsWheel
    Public selectedRightWheel As clsWheel

    ''' <summary>
    ''' Letters typed since the word last ended; WheelComplete empties it together with bufferList,
    ''' the keyword suggestions that match it.
    ''' </summary>
    Private buffer As String = String.Empty
    Private bufferList As List(Of String) = New List(Of String)

    Public typingEnabled As Boolean = True
    Public speedWheelEnabled As Boolean = True
    Public enableZAxisRightStick As Boolean = True
    ''' <summary>
    ''' Time the current tip was chosen; drawGraphics shows the tip only during the 20 seconds after
    ''' this.
    ''' </summary>
    Public tipStartupTime As Date

    Public tipText As String = String.Empty

    Public Sub New()
        InitializeComponent()
        ' The mouse-down handler is attached here at construction rather than through a Handles
        ' clause.
        AddHandler Me.MouseDown, AddressOf frmSpeedWheelViewer_MouseDown
    End Sub

    Private Sub frmSpeedWheelViewer_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Any error while releasing, including the case where no device was ever created, is
        ' swallowed so closing is never blocked.
        Try
            'release the joystick attached to the application
            Joystick.joystickInner.Unacquire()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub frmSpeedWheelViewer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try
            ' No border, because the layered window takes its whole look from the bitmap SetBitmap
            ' pushes.
            Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None
            tipStartupTime = Now

            clsTips.loadTipsFile(My.Application.Info.DirectoryPath & StringTable.cg(-945318423))
            tipText = StringTable.cg(-945318411) & clsTips.GetNextTip()

            Me.wheelSets.LoadSetsAndWheels(My.Application.Info.DirectoryPath, wheelSets)

            Joystick.loadJoystickSettings(My.Application.Info.DirectoryPath & StringTable.cg(-945323700), Me.Handle)

            ' Set 0 supplies the starting wheels; with no sets, or fewer than two wheels, this
            ' throws, checkRightStickZ is skipped, the Catch shows the message, and any wheel not
            ' yet assigned stays Nothing.
            Me.selectedLeftWheel = wheelSets.wheelSetList(0).Wheels(0)
            Me.selectedRightWheel = wheelSets.wheelSetList(0).Wheels(1)
            checkRightStickZ()

        Catch ex As Exception
            MsgBox(StringTable.cg(-945318455) & ex.Message)
        End Try

        Try
            ' Failures here are ignored, so possibleKeywords keeps whatever it held before.
            loadKeywordList()
        Catch ex As Exception

        End Try

        Dim guidInstanceID As Guid

        Try
            'if they don't have the joystick then create it
            If Joystick.joystickInner Is Nothing Then
                ' Creation is only attempted when loading the settings left no device.
                Joystick.CreateDevice(Me.Handle, guidInstanceID)
            End If

        Catch ex As Exception
            MsgBox(StringTable.cg(-945318455) & ex.Message)
        End Try

        ' A failed activation check ends the process before anything further in Load runs.
        If Activation.checkActivation(StringTable.cg(-945318444), 8, 9, StringTable.cg(-945318874), Me.Icon, Nothing) = False Then
            Application.Exit()
            End
        End If


        Try
            'tell them when there is no joystick they can use
            If Joystick.joystickInner Is Nothing Then
                MsgBox(StringTable.cg(-945318912))
            End If

            'If the joystick is not null and the file manipulation class determines that it is the first time run then run the first time configuration
            If Joystick.joystickInner IsNot Nothing AndAlso fileManipulation.isFirstTime(My.Application.Info.DirectoryPath & StringTable.cg(-945319127)) Then
                ' First-time setup runs only when a device exists, since it configures the stick.
                My.Forms.frmNewUserSetup.ShowDialog()
            End If

            ' Timers start only after the modal first-time dialog closes, so the stick is not
            ' polled while it is being configured, and only with both wheels, which they draw.
            If selectedLeftWheel IsNot Nothing AndAlso selectedRightWheel IsNot Nothing Then
                Me.PollTimer.Enabled = True
                Me.GraphicsTimer.Enabled = True
            End If
            Me.TopMost = True

            ' drawForm reads both wheels' spot lists, so if either wheel is Nothing it throws and
            ' the Catch below reports it.
            drawForm()

        Catch ex As Exception

            MsgBox(ex.Message)

        End Try

    End Sub

    ''' <summary>
    ''' Each block tests oldLocation against the rectangle spanned by two corner points; the blocks
    ''' are independent, so every matching rectangle acts on the same click.
    ''' </summary>
    Private Sub frmSpeedWheelViewer_Click(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.Click

        'Ok validate if they clicked the switch set button
        Dim switchSet As Point = New Point(282, 262)
        ' Vertically this matches the switch-set label drawGraphics places at py 10, which lands
        ' at 125 + 10 + 125 = 260 with drawForm's y and radius.
        If clsGraphicsPlaz.InsideRange2D(switchSet, New Point(500, 288), oldLocation) Then

            Try
                ' After advancing, both wheels are reread from the new set, the half-typed word is
                ' dropped and the Z-axis use is rechecked; any failure is ignored, leaving the
                ' wheels as they were assigned.
                wheelSets.getNextSet()
                selectedLeftWheel = wheelSets.wheelSetList(wheelSets.selectedSet).Wheels(0)
                selectedRightWheel = wheelSets.wheelSetList(wheelSets.selectedSet).Wheels(1)
                WheelComplete()
                checkRightStickZ()

            Catch ex As Exception

            End Try

        End If

        'ok validate if they clicked the lock box to temporarily turn clicking off
        Dim clickLock As Point = New Point(225, 221)

        If clsGraphicsPlaz.InsideRange2D(clickLock, New Point(286, 245), oldLocation) Then
            ' The lock toggles on each click, and the window stays on top only while it is locked.
            clickerLocked = Not clickerLocked

            If clickerLocked = True Then
                Me.TopMost = True
            Else
                Me.TopMost = False
            End If
        End If

        'ok validate if they clicked the exit button
        Dim exitButton As Point = New Point(491, 11)

        If clsGraphicsPlaz.InsideRange2D(exitButton, New Point(512, 37), oldLocation) Then
            Me.Close()
        End If

        'ok validate if they clicked the tip line to show the next tip
        Dim nextSuggestion As Point = New Point(0, 405)
        If clsGraphicsPlaz.InsideRange2D(nextSuggestion, New Point(505, 431), oldLocation) Then

            ' Resetting the start time restarts the 20-second window in which the new tip is
            ' drawn.
            tipStartupTime = Now
            tipText = StringTable.cg(-945318411) & clsTips.GetNextTip

            Me.drawForm()
        End If


        'ok validation if they clicked on the examples button
        Dim helpButton As Point = New Point(477, 222)
        If clsGraphicsPlaz.InsideRange2D(helpButton, New Point(535, 248), oldLocation) Then
            My.Forms.AboutForm.Show()
        End If

        'OK VALIDATION IF THEY CLICKED ON THE TIPS BUTTON
        Dim tipsButton As Point = New Point(1, 220)
        If clsGraphicsPlaz.InsideRange2D(tipsButton, New Point(42, 243), oldLocation) Then
            System.Windows.Forms.Help.ShowHelp(Me, Application.StartupPath & StringTable.cg(-945317124), HelpNavigator.KeywordIndex, StringTable.cg(-945317173))

        End If

        'Ok validation if they clicked the options button
        Dim changeTypingModeButton As Point = New Point(134, 263)
        If clsGraphicsPlaz.InsideRange2D(changeTypingModeButton, New Point(268, 288), oldLocation) Then
            My.Forms.frmNewUserSetup.ShowDialog()
        End If

        Dim changeShapeButton As Point = New Point(0, 263)
        If clsGraphicsPlaz.InsideRange2D(changeShapeButton, New Point(120, 288), oldLocation) Then
            My.Forms.frmSpeedWheelShapeWalker.ShowDialog()
        End If

        If e.Button = MouseButtons.Right Then
        End If

    End Sub


    ''' <summary>
    ''' Every label goes through drawRectangleWithTextContainedInAutoLayouting with drawForm's y and
    ''' radius of 125, so each py is an offset from row 250; px gives the horizontal position
    ''' directly.
    ''' </summary>
    Private Sub drawGraphics(ByRef g As Graphics, ByVal theFont As Font, ByVal x As Integer, ByVal y As Integer,
                             ByVal radius As Integer, ByVal backColor As Color, foreColor As Color)

        'write what set it is and whether or not capitals are on
        If capitalsIsEnabled = True Then
            drawRectangleWithTextContainedInAutoLayouting(g, StringTable.cg(-945319115) & wheelSets.getSetName, theFont, x, y, 280, 10, radius, backColor, foreColor)
        Else
            drawRectangleWithTextContainedInAutoLayouting(g, StringTable.cg(-945319139) & wheelSets.getSetName, theFont, x, y, 280, 10, radius, backColor, foreColor)
        End If

        'draw help message telling them what to do
        drawRectangleWithTextContainedInAutoLayouting(g, StringTable.cg(-945319057), theFont, x, y, 0, 10, radius, backColor, foreColor)
        drawRectangleWithTextContainedInAutoLayouting(g, StringTable.cg(-945323296), theFont, x, y, 130, 10, radius, backColor, foreColor)

        drawRectangleWithTextContainedInAutoLayouting(g, StringTable.cg(-945319047), theFont, x, y, 0, 50, radius, backColor, foreColor)

        ' The tip is drawn only while fewer than 20 seconds have passed; the regular GraphicsTimer
        ' redraws make it disappear afterwards without any input.
        If DateDiff(DateInterval.Second, tipStartupTime, Now) < 20 Then
            drawRectangleWithTextContainedInAutoLayouting(g, tipText, theFont, x, y, 0, 155, radius, backColor, foreColor)
        End If

        'write the title line and whether the clickers are locked
        drawRectangleWithTextContainedInAutoLayouting(g, StringTable.cg(-945318992), theFont, x, y, 0, -30, radius, backColor, foreColor)
        drawRectangleWithTextContainedInAutoLayouting(g, StringTable.cg(-945319029), theFont, x, y, 475, -30, radius, backColor, foreColor)
        If clickerLocked = True Then
            ' The lock label sits at px 218 on the title row, matching the lock rectangle
            ' (225,221)-(286,245) in the Click handler.
            drawRectangleWithTextContainedInAutoLayouting(g, StringTable.cg(-945319009), theFont, x, y, 0 + 218, -30, radius, backColor, foreColor)
        Else
            drawRectangleWithTextContainedInAutoLayouting(g, StringTable.cg(-945318932), theFont, x, y, 0 + 218, -30, radius, backColor, foreColor)
        End If

        'draw the exit button
        drawRectangleWithTextContainedInAutoLayouting(g, StringTable.cg(-945320306), New Font(StringTable.cg(-945318942), 14, FontStyle.Bold), x, y, 0 + 490, 10,
                                                      radius, backColor, foreColor, True)


        Dim smallFont As Font

        Dim autoCompleteList As List(Of String) = New List(Of String)
        ' The suggestions are copied and the typed buffer is put first so it is drawn leftmost; an
        ' empty buffer still takes the first slot.
        autoCompleteList.AddRange(bufferList.ToArray())

        autoCompleteList.Insert(0, buffer)

        ' Mouse sets get grey labels; other sets get labels filled with the same four ring colours
        ' drawForm gives the wheels, so each label matches a ring.
        If wheelSets.getSetName.ToUpper.Contains(StringTable.cg(-945318928)) Then
            drawRectangleWithTextContainedInAutoLayouting(g, StringTable.cg(-945318972), theFont, x, y, 0, 0 + 120 - 30, radius, Color.FromArgb(150, 100, 100, 100), Color.White)
            drawRectangleWithTextContainedInAutoLayouting(g, StringTable.cg(-945318955), theFont, x, y, 0 + 150, 0 + 120 - 30, radius, Color.FromArgb(150, 100, 100, 100), Color.White)
            ' Sets whose name also contains the second marker get a second grey row at py 120.
            If wheelSets.getSetName.ToUpper.Contains(StringTable.cg(-945319385)) Then
                drawRectangleWithTextContainedInAutoLayouting(g, StringTable.cg(-945319367), theFont, x, y, 0, 0 + 150 - 30, radius, Color.FromArgb(150, 100, 100, 100), Color.White)
                drawRectangleWithTextContainedInAutoLayouting(g, StringTable.cg(-945319416), theFont, x, y, 0 + 150, 0 + 150 - 30, radius, Color.FromArgb(150, 100, 100, 100), Color.White)

            End If


        Else
            drawRectangleWithTextContainedInAutoLayouting(g, StringTable.cg(-945319400), theFont, x, y, 0, 0 + 120 - 30, radius, Color.FromArgb(225, 255, 228, 27), foreColor)
            drawRectangleWithTextContainedInAutoLayouting(g, StringTable.cg(-945319407), theFont, x, y, 0 + 150, 0 + 120 - 30, radius, Color.FromArgb(225, 252, 246, 174), foreColor)

            drawRectangleWithTextContainedInAutoLayouting(g, StringTable.cg(-945319318), theFont, x, y, 0, 0 + 150 - 30, radius, Color.FromArgb(225, 48, 17, 13), Color.White)
            drawRectangleWithTextContainedInAutoLayouting(g, StringTable.cg(-945319325), theFont, x, y, 0 + 150, 0 + 150 - 30, radius, Color.FromArgb(225, 250, 164, 31), foreColor)
        End If

        ' Seven-point bold in the caller's font family, for the small labels beside the wheels.
        smallFont = New Font(theFont.FontFamily, 7, FontStyle.Bold)
        If wheelSets.getSetName.ToUpper.Contains(StringTable.cg(-945319385)) Then
            drawRectangleWithTextContainedInAutoLayouting(g, StringTable.cg(-945319308), smallFont, x, y, 0 + 150 + 205, 0 + 120 - 30, radius, Color.FromArgb(175, Color.LightYellow), foreColor, False)
            drawRectangleWithTextContainedInAutoLayouting(g, StringTable.cg(-945319350), smallFont, x, y, 0 + 150 + 245, 0 + 150 - 40, radius, Color.FromArgb(175, Color.Pink), foreColor, False)
            drawRectangleWithTextContainedInAutoLayouting(g, StringTable.cg(-945319335), smallFont, x, y, 0 + 150 + 180, 0 + 150 - 40, radius, Color.FromArgb(175, Color.LightGreen), foreColor, False)
            drawRectangleWithTextContainedInAutoLayouting(g, StringTable.cg(-945319252), smallFont, x, y, 0 + 150 + 200, 0 + 150 - 20, radius, Color.FromArgb(215, Color.LightBlue), foreColor, False)
        Else
            drawRectangleWithTextContainedInAutoLayouting(g, StringTable.cg(-945319264), smallFont, x, y, 0 + 150 + 205, 0 + 120 - 30, radius, Color.FromArgb(175, Color.LightYellow), foreColor, False)
            drawRectangleWithTextContainedInAutoLayouting(g, StringTable.cg(-945317186), smallFont, x, y, 0 + 150 + 235, 0 + 150 - 40, radius, Color.FromArgb(175, Color.Pink), foreColor, False)
            drawRectangleWithTextContainedInAutoLayouting(g, StringTable.cg(-945319335), smallFont, x, y, 0 + 150 + 180, 0 + 150 - 40, radius, Color.FromArgb(175, Color.LightGreen), foreColor, False)
            drawRectangleWithTextContainedInAutoLayouting(g, StringTable.cg(-945319237), smallFont, x, y, 0 + 150 + 200, 0 + 150 - 20, radius, Color.FromArgb(215, Color.LightBlue), foreColor, False)
        End If

        ' Drawn last: its row (py 85) overlaps the labels at py 90, which would cover the word.
        drawAutoCompleteList(g, theFont, x, y, radius, backColor, foreColor, autoCompleteList)
    End Sub


    ''' <summary>
    ''' Horizontal placement is px alone; vertical is y + py + r, so with y and r of 125 a py of -30
    ''' lands at 220 and a py of 155 at 405, the tops of the tips-button and tip-line rectangles in
    ''' the Click handler.
    ''' </summary>
    Private Sub drawRectangleWithTextContainedInAutoLayouting(ByRef g As Graphics, ByVal theText As String, ByVal theFont As Font,
                                                              ByVal x As Integer, ByVal y As Integer, ByVal px As Integer, ByVal py As Integer, ByVal r As Integer, ByVal fillColor As Color, ByVal textColor As Color, Optional ByVal staticPosition As Boolean = False)

        Dim theBrush As SolidBrush = New SolidBrush(fillColor)
        Dim textBrush As SolidBrush = New SolidBrush(textColor)

        ' Static labels ignore y and r, so py becomes an absolute row; the exit button at py 10
        ' lands at row 10, inside the exit rectangle (491,11)-(512,37).
        If staticPosition = True Then
            r = 0
            y = 0
        End If

        ' The box is 5 pixels wider and taller than the measured text, and the text is inset 2
        ' pixels from its corner.
        Dim theSizeF As SizeF = g.MeasureString(theText, theFont)

        'draw a rectangle around text
        g.FillRectangle(theBrush, px, y + py + r, theSizeF.Width + 5, theSizeF.Height + 5)

        g.DrawString(theText, theFont, textBrush, px + 2, y + py + r + 2)
        ' The brushes are created and disposed on every call.
        theBrush.Dispose()
        textBrush.Dispose()

    End Sub
    ''' <summary>
    ''' Entries run left to right from px 0 on the py 85 row, which is row 335 with drawForm's
    ''' values.
    ''' </summary>
    Public Sub drawAutoCompleteList(ByRef g As Drawing.Graphics, ByVal thefont As Drawing.Font, ByVal centerX As Integer,
                                    ByVal centerY As Integer, ByVal radius As Integer, ByVal backColor As Color, ByVal foreColor As Color, ByVal theList As List(Of String))
        Dim x As Integer = 0
        For i As Integer = 0 To theList.Count - 1
            ' Boxes are drawn in a fixed 14-point font from the table, while the spacing below is
            ' measured with thefont.
            drawRectangleWithTextContainedInAutoLayouting(g, theList(i), New Font(StringTable.cg(-945321334), 14), centerX, centerY, x, 85, radius, backColor, foreColor, False)
            Dim theSizeF As SizeF = g.MeasureString(theList(i), thefont)
            ' Each entry advances the next x by its measured width plus 15; an entry measuring 60
            ' pixels moves the next one from 0 to 75.
            x = CInt(x + theSizeF.Width + 15)
        Next
    End Sub
    Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
        Get

            Dim cp As CreateParams = MyBase.CreateParams
            ' &H80000 is the layered-window extended style, which UpdateLayeredWindow in SetBitmap
            ' needs on this window.
            cp.ExStyle = cp.ExStyle Or &H80000
            Return cp
        End Get
    End Property
    '
    ' Public method - exposed to allow others to set the bitmap
    ' used for form updates
    '

    Public Sub SetBitmap(ByVal bitmap As Bitmap)
        ' A constant alpha of 255 leaves only each pixel's own alpha in effect.
        SetBitmap(bitmap, 255)
    End Sub


    '
    ' Public method - allows other processes to set the bitmap and opacity
    ' Here, the bitmap must be 32-bits per pixel and contain an alpha
    ' channel in order to render the per-pixel alpha correctly.
    '
    Public Sub SetBitmap(ByVal bitmap As Bitmap, ByVal opacity As Byte)
        If bitmap.PixelFormat <> PixelFormat.Format32bppArgb Then
            Throw New ApplicationException(StringTable.cg(-945319281))
        End If

        ' The ideal way to do this is using an API called UpdateLayeredWindow,
        ' which takes an HDC handle and an ARGB bitmap.
        '

        Dim screenDc As IntPtr = NativeMethods.GetDC(IntPtr.Zero)
        ' A memory device context compatible with the screen holds the bitmap for
        ' UpdateLayeredWindow.
        Dim memDc As IntPtr = NativeMethods.CreateCompatibleDC(screenDc)
        Dim hBitmap As IntPtr = IntPtr.Zero
        Dim oldBitmap As IntPtr = IntPtr.Zero

        Try

            ' GetHbitmap creates a new GDI bitmap that this method owns and deletes in the Finally
            ' block.
            hBitmap = bitmap.GetHbitmap(Color.FromArgb(0)) ' grab a GDI handle from this GDI+ bitmap
            ' The previous selection is kept so it can be put back before hBitmap is deleted,
            ' because a bitmap still selected into a device context cannot be deleted.
            oldBitmap = NativeMethods.SelectObject(memDc, hBitmap)

            Dim size As New NativeMethods.NativeSize(bitmap.Width, bitmap.Height)
            Dim pointSource As New NativeMethods.NativePoint(0, 0)
            ' Passing the form's current Left and Top keeps the window where it is, including
            ' after a drag.
            Dim topPos As New NativeMethods.NativePoint(Left, Top)
            Dim blend As New NativeMethods.BlendFunction()
            blend.BlendOp = 0
            blend.BlendFlags = 0
            blend.SourceConstantAlpha = opacity
            ' AlphaFormat 1 (AC_SRC_ALPHA) makes the blend use the bitmap's per-pixel alpha.
            blend.AlphaFormat = 1

            ' The last argument, 2 (ULW_ALPHA), applies the blend function to the window.
            NativeMethods.UpdateLayeredWindow(Handle, screenDc, topPos, size, memDc, pointSource, 0, blend, 2)
        Finally
            ' The cleanup runs whether or not the update succeeded; the bitmap is deleted only if
            ' it was created.
            NativeMethods.ReleaseDC(IntPtr.Zero, screenDc)
            If hBitmap <> IntPtr.Zero Then
                NativeMethods.SelectObject(memDc, oldBitmap)
                NativeMethods.DeleteObject(hBitmap)
            End If

            NativeMethods.DeleteDC(memDc)
        End Try
    End Sub

    Public Sub drawWheelShape(ByVal x As Long, ByVal y As Long, ByVal radius As Short,
                              ByVal color1 As Color, ByVal color2 As Color, ByVal color3 As Color,
                              ByVal color4 As Color, ByVal theFont As Font, ByVal direction As Direction, ByVal drawDirectionArrow As Boolean)
        Dim newBrush As SolidBrush
        Dim g As Graphics = Graphics.FromImage(bmp)

        ' Rings step inward by 0.4 times the radius: for radius 125 the diameters are 250, 200,
        ' 150, 100, and the hub circle below is 50.
        clsGraphicsPlaz.drawRing(g, color4, CInt(x), CInt(y), radius * 2, radius * 2, CInt(radius * 1.6), CInt(radius * 1.6), True)
        clsGraphicsPlaz.drawRing(g, color3, CInt(x), CInt(y), CInt(radius * 1.6), CInt(radius * 1.6), CInt(radius * 1.2), CInt(radius * 1.2), True)
        clsGraphicsPlaz.drawRing(g, color2, CInt(x), CInt(y), CInt(radius * 1.2), CInt(radius * 1.2), CInt(radius * 0.8), CInt(radius * 0.8), True)
        clsGraphicsPlaz.drawRing(g, color1, CInt(x), CInt(y), CInt(radius * 0.8), CInt(radius * 0.8), CInt(radius * 0.4), CInt(radius * 0.4), True)

        newBrush = New SolidBrush(Color.FromArgb(175, Color.White))

        Dim sizeOfCircle As Integer = CInt(radius * 0.4)
        ' The hub is centred on (x, y) using integer halves of its size.
        g.FillEllipse(newBrush, x - sizeOfCircle \ 2, y - sizeOfCircle \ 2, sizeOfCircle, sizeOfCircle)

        If drawDirectionArrow = True Then
            ' Only the wheel the caller flags gets the direction arrow.
            clsGraphicsPlaz.drawDirectionArrow(g, StringTable.cg(-945319174), theFont, color4, x, y, direction)
        End If
        newBrush.Dispose()
        g.Dispose()

    End Sub

    ''' <summary>
    ''' Each frame is fully rebuilt in bmp and then pushed to the window, so this runs on every
    ''' graphics tick, direction change and button press.
    ''' </summary>
    Public Sub drawForm()
        Dim g As Graphics = Graphics.FromImage(bmp)
        ' Clearing to the default Color, whose ARGB value is 0, makes every pixel transparent, so
        ' anything not drawn lets the desktop show through and no trace of the last frame remains.
        g.Clear(Nothing)

        'draw the left wheel
        drawWheelShape(0 + 130, 0 + 125, 125, Color.FromArgb(225, 252, 246, 174), Color.FromArgb(225, 255, 228, 27),
                       Color.FromArgb(225, 250, 164, 31), Color.FromArgb(225, 48, 17, 13),
                       New Font(StringTable.cg(-945319181), 12, FontStyle.Bold), previousMovement, clickerLocation = 0)

        ' The wheel shape above gets the arrow only when clickerLocation is 0; the spot text is
        ' then drawn into bmp over it, using the same centre (130,125) and radius.
        clsWheel.drawWheelText(selectedLeftWheel.theListOfWheelSpots, New Font(StringTable.cg(-945319181), 12, FontStyle.Bold), 0 + 130, 0 + 125, 125, bmp, 4,
                                     {Color.Black, Color.Black, Color.Black, Color.White}
                                     )
        'draw the right wheel
        drawWheelShape(0 + 380, 0 + 125, 125, Color.FromArgb(225, 252, 246, 174), Color.FromArgb(225, 255, 228, 27),
                       Color.FromArgb(225, 250, 164, 31), Color.FromArgb(225, 48, 17, 13),
                       New Font(StringTable.cg(-945319181), 12, FontStyle.Bold), previousMovement, clickerLocation = 1)

        ' The right wheel is centred at (380,125), 250 pixels to the right, so two wheels 250
        ' pixels across sit edge to edge.
        clsWheel.drawWheelText(selectedRightWheel.theListOfWheelSpots, New Font(StringTable.cg(-945319181), 12, FontStyle.Bold), 0 + 380, 0 + 125, 125, bmp, 4,
                                     {Color.Black, Color.Black, Color.Black, Color.White})

        'draw help text and other stuff
        drawGraphics(g, New Font(StringTable.cg(-945319181), 14), 0 + 120, 0 + 125, 125, Color.FromArgb(200, Color.LightGray), Color.FromArgb(150, Color.Black))
        g.Dispose()

        'Set Screen Here
        SetBitmap(bmp)

    End Sub

    Private Sub frmSpeedWheelViewer_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs)
    End Sub

    ''' <summary>
    ''' theWheel's button spots decide the mouse presses, while each reported button goes to the
    ''' wheel the stick is on.
    ''' </summary>
    Public Sub checkForButtons(ByVal theWheel As clsWheel)


        ' Buttons and axes reported for this poll.
        Dim listOfButtonPresses As List(Of String) = Joystick.getButtonsAndAxiesPressedList(Me.oldButtonStates, True, True)

        'in a mouse set the clicker buttons press the mouse buttons
        If Me.wheelSets.getSetName.ToUpper.Contains(StringTable.cg(-945318928)) And clsWheel.isButtonDown(theWheel.theListOfButtonSpots, clsWheel.FindButtonPressFromButtonSpotName(theWheel.theListOfButtonSpots,
                                                                                                                                                                  StringTable.cg(-945323882))) Then
            'the left mouse is down but the left mouse was not down before
            If leftMouseButtonIsDown = False Then
                'button press left click
                mouse_event(2, 0, 0, 0, 1)
                ' Left is checked first, and the ElseIf means a right-button down is sent only on
                ' a poll where the left spot is not held.
                leftMouseButtonIsDown = True
            End If
        ElseIf Me.wheelSets.getSetName.ToUpper.Contains(StringTable.cg(-945318928)) And clsWheel.isButtonDown(theWheel.theListOfButtonSpots, clsWheel.FindButtonPressFromButtonSpotName(theWheel.theListOfButtonSpots,
                                                                                                                                                                  StringTable.cg(-945323778))) Then
            If rightMouseButtonIsDown = False Then
                'button press right click
                mouse_event(8, 0, 0, 0, 1)
                rightMouseButtonIsDown = True
            End If

        End If

        ' Each reported button is processed separately, each one redrawing the form at the end of
        ' performButtonPress.
        For Each button As String In listOfButtonPresses
            If Me.clickerLocation = 0 Then
                Me.performButtonPress(button, selectedLeftWheel)

            Else
                Me.performButtonPress(button, Me.selectedRightWheel)
            End If
        Next

    End Sub

    Public Sub checkForMovement()
        ' Static keeps lastPress between calls; it starts at Date's minimum value, so the first
        ' diagonal press sends its key at once.
        Static lastPress As Date

        'get the movement name only if we are moving

        If Joystick.isMovement(Me.enableZAxisRightStick, -555, -555) Then

            ' Captured before lastDirectionNumber changes, so the form redraws only when the direction
            ' does, not on every 10 ms poll.
            Dim prevMov As Direction = CType(lastDirectionNumber, Direction)

            ' Which stick moved sets the active wheel before its direction is read.
            clickerLocation = Joystick.stickMoved(Me.enableZAxisRightStick)

            lastDirectionNumber = Joystick.movementDirection(clickerLocation)

            ' previousMovement is refreshed on every poll with movement, not only when the
            ' direction changes.
            previousMovement = clsJoystickSlim.getDirectionName(Joystick.movementDirection(clickerLocation))

            ' Only a change of direction redraws the form here.
            If prevMov <> lastDirectionNumber Then
                Me.drawForm()
            End If

        End If

        'in a mouse set the left stick moves the cursor
        If Joystick.isMovement(Me.enableZAxisRightStick, Joystick.movementTolerance, 0) And Me.wheelSets.getSetName.ToUpper.Contains(StringTable.cg(-945318928)) Then

            Dim thePosition As New Offset

            getMousePosition(thePosition)
            ' The cursor moves by the stick reading minus the tolerance, divided by mouseSpeed; a
            ' reading 100 over the tolerance with a mouseSpeed of 10 moves it 10 pixels down.
            thePosition.y = CInt(thePosition.y + (Joystick.joystickInner.GetCurrentState.Y - Joystick.movementTolerance) / Joystick.mouseSpeed)
            thePosition.x = CInt(thePosition.x + (Joystick.joystickInner.GetCurrentState.X - Joystick.movementTolerance) / Joystick.mouseSpeed)

            moveMouse(thePosition.x, thePosition.y)
        End If

        'in a mouse set the right stick sends keys at most nine times a second
        If Joystick.isMovement(Me.enableZAxisRightStick, Joystick.movementTolerance, 1) And Me.wheelSets.getSetName.ToUpper.Contains(StringTable.cg(-945318928)) Then
            ' A key is sent only after more than one ninth of a second (about 111 ms) since the
            ' last one, and only for the four diagonal directions.
            If previousMovement = Direction.codeSouthEast And Now > lastPress.Add(TimeSpan.FromSeconds(1 / 9)) Then

                SendKeys.Send(StringTable.cg(-945319201))
                lastPress = Now
            ElseIf previousMovement = Direction.codeSouthWest And Now > lastPress.Add(TimeSpan.FromSeconds(1 / 9)) Then

                SendKeys.Send(StringTable.cg(-945319214))
                lastPress = Now
            ElseIf previousMovement = Direction.codeNorthEast And Now > lastPress.Add(TimeSpan.FromSeconds(1 / 9)) Then

                SendKeys.Send(StringTable.cg(-945319641))
                lastPress = Now
            ElseIf previousMovement = Direction.codeNorthWest And Now > lastPress.Add(TimeSpan.FromSeconds(1 / 9)) Then

                SendKeys.Send(StringTable.cg(-945319628))
                lastPress = Now
            End If
        End If

    End Sub


    ''' <summary>
    ''' Movement is checked before buttons so clickerLocation and previousMovement already reflect
    ''' this poll when performButtonPress uses them.
    ''' </summary>
    Private Sub timer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles PollTimer.Tick

        'if we have the joystick working then poll it
        If Joystick.isWorking Then
            'poll the buttons
            checkForMovement()
            ' The left wheel is always passed; its button spots decide the mouse clicks in mouse
            ' sets.
            checkForButtons(selectedLeftWheel)
        End If

    End Sub

    Private Sub tmrJoystick_Tick(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub


    ''' <summary>
    ''' The steps run in order: set switching, mouse releases, typing a wheel letter, function
    ''' spots, then a redraw.
    ''' </summary>
    Public Sub performButtonPress(ByVal theButtonCode As String, ByVal theWheel As clsWheel)

        'get the special function button code
        Dim buttonName As String = clsWheel.FindButtonNameFromJoystickButtonName(theWheel.theListOfButtonSpots, theButtonCode)


        'switch to the wheel set that the button names
        If buttonName.Contains(StringTable.cg(-945319670)) Then

            Try
                ' The first matching name picks a set index from 0 to 7; selectWheelSet falls back
                ' to set 0 when the index does not exist.
                If buttonName.Contains(StringTable.cg(-945319659)) Then
                    selectWheelSet(0)
                ElseIf buttonName.Contains(StringTable.cg(-945319582)) Then
                    selectWheelSet(1)
                ElseIf buttonName.Contains(StringTable.cg(-945319601)) Then
                    selectWheelSet(2)
                ElseIf buttonName.Contains(StringTable.cg(-945319596)) Then
                    selectWheelSet(3)
                ElseIf buttonName.Contains(StringTable.cg(-945319519)) Then
                    selectWheelSet(4)
                ElseIf buttonName.Contains(StringTable.cg(-945319538)) Then
                    selectWheelSet(5)
                ElseIf buttonName.Contains(StringTable.cg(-945319525)) Then
                    selectWheelSet(6)
                ElseIf buttonName.Contains(StringTable.cg(-945319456)) Then
                    selectWheelSet(7)
                End If
                ' The word is cleared and the Z axis rechecked even when no set name matched.
                WheelComplete()
                checkRightStickZ()

            Catch ex As Exception
            End Try

        End If

        'release the mouse buttons and such
        If Me.wheelSets.getSetName.ToUpper.Contains(StringTable.cg(-945318928)) And clsWheel.FindButtonPressFromButtonSpotName(theWheel.theListOfButtonSpots,
                                                                                                                          StringTable.cg(-945323882)) = theButtonCode Then
            ' The release pairs with the down event sent in checkForButtons, and clearing the flag
            ' lets the next hold send a new down.
            mouse_event(4, 0, 0, 0, 1)
            leftMouseButtonIsDown = False
            WheelComplete()

        End If

        'release the mouse buttons and such
        If Me.wheelSets.getSetName.ToUpper.Contains(StringTable.cg(-945318928)) And clsWheel.FindButtonPressFromButtonSpotName(theWheel.theListOfButtonSpots,
                                                                                                                          StringTable.cg(-945323778)) = theButtonCode Then
            mouse_event(16, 0, 0, 0, 1)
            rightMouseButtonIsDown = False
            WheelComplete()
        End If

        'lets specify we are typing
        Dim probableBufferContent As String = String.Empty

        ' This first lookup (False, KeyboardOnly) only decides whether the spot types a wheel letter.
        Dim indexOfValidButtonPress As Integer = clsWheel.FindButtonPressIndex(theButtonCode, theWheel.theListOfButtonSpots, False, ButtonMode.KeyboardOnly)

        'ok if typing is enabled and we press on a button that does have a wheel under it
        If Me.wheelSets.getSetName.ToUpper.Contains(StringTable.cg(-945318928)) = False And typingEnabled = True AndAlso indexOfValidButtonPress > -1 AndAlso theWheel.theListOfButtonSpots(indexOfValidButtonPress).Functional.ToUpper.Contains(StringTable.cg(-945320413)) Then

            ' The spot comes from the button together with the last stick direction; -1 means no
            ' spot.
            Dim index As Integer = clsWheel.FindWheellIndex(theButtonCode, previousMovement, theWheel)

            If index > -1 Then

                ' Either caps lock or the one-shot shift selects the shifted text.
                If capitalsIsEnabled = True Or shiftIsEnabled = True Then
                    probableBufferContent = theWheel.theListOfWheelSpots(index).ShiftedFunctional
                Else
                    probableBufferContent = theWheel.theListOfWheelSpots(index).Functional
                End If

                'automatically turn off shift in case the current key is not shift
                shiftIsEnabled = False

                'types to the screen
                Try
                    ' Typing errors are ignored, and the buffer below is still updated.
                    API.typeKeys(probableBufferContent)
                Catch ex As Exception
                End Try

                ' Either of these two spot values ends the word; any other value appends the
                ' unshifted text, so suggestions always match against it.
                If theWheel.theListOfWheelSpots(index).Functional = StringTable.cg(-945319475) Or theWheel.theListOfWheelSpots(index).Functional = StringTable.cg(-945320654) Then
                    WheelComplete()
                Else
                    'add to our current buffer
                    buffer = buffer & theWheel.theListOfWheelSpots(index).Functional

                    'add a buffer list containing every word that is partially or complete that the user might be trying to type
                    bufferList = findWordsInListBeggining(buffer, possibleKeywords, 3)

                End If

            End If

        End If

        If Me.wheelSets.getSetName.ToUpper.Contains(StringTable.cg(-945318928)) And Not Me.wheelSets.getSetName.ToUpper.Contains(StringTable.cg(-945319385)) Then
            ' The second lookup depends on the set type: mouse sets search in Both mode, sets with
            ' the second marker in ScrollOnly mode, and other sets in KeyboardOnly mode.
            indexOfValidButtonPress = clsWheel.FindButtonPressIndex(theButtonCode, theWheel.theListOfButtonSpots, True, ButtonMode.Both)
        ElseIf Me.wheelSets.getSetName.ToUpper.Contains(StringTable.cg(-945319385)) Then
            indexOfValidButtonPress = clsWheel.FindButtonPressIndex(theButtonCode, theWheel.theListOfButtonSpots, True, ButtonMode.ScrollOnly)
        Else
            indexOfValidButtonPress = clsWheel.FindButtonPressIndex(theButtonCode, theWheel.theListOfButtonSpots, False, ButtonMode.KeyboardOnly)
        End If
        ' With typing disabled, function spots are ignored as well.
        If indexOfValidButtonPress > -1 And typingEnabled = True Then

            'toggle capitals
            If theWheel.theListOfButtonSpots(indexOfValidButtonPress).Functional.ToUpper.Contains(StringTable.cg(-945317273)) Then
                ' Caps flips on every press of a caps spot.
                capitalsIsEnabled = Not capitalsIsEnabled
            End If

            If theWheel.theListOfButtonSpots(indexOfValidButtonPress).Functional.ToUpper.Contains(StringTable.cg(-945319482)) Then
                ' Shift stays on until the next wheel letter is typed.
                shiftIsEnabled = True
            End If

            If theWheel.theListOfButtonSpots(indexOfValidButtonPress).Functional.ToUpper() = StringTable.cg(-945319237) Then
                'press and release the space key
                API.keybd_event(32, 0, 0, 0)
                API.keybd_event(32, 0, 2, 0)

            End If

            ' Spots that do not type a wheel letter send their KeyStrokes and wait until those
            ' keys have been processed.
            If theWheel.theListOfButtonSpots(indexOfValidButtonPress).Functional.ToUpper.Contains(StringTable.cg(-945320413)) = False Then
                'when you lift your finger off do this
                SendKeys.SendWait(theWheel.theListOfButtonSpots(indexOfValidButtonPress).KeyStrokes)

                'ok clear the screen
                If theWheel.theListOfButtonSpots(indexOfValidButtonPress).Functional.ToUpper.Contains(StringTable.cg(-945319237)) Or theWheel.theListOfButtonSpots(indexOfValidButtonPress).Functional.ToUpper.Contains(StringTable.cg(-945317186)) Then
                    'end the current word

                    WheelComplete()

                End If
            End If
        End If

        ' Power saving is switched off and straight back on after every processed press.
        PowerManager.PowerSaveOff()
        PowerManager.PowerSaveOn()

        'Draw Some Graphics

        drawForm()

    End Sub

    Private Sub SettingsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' Unlike the Click handler, these menu handlers open setup non-modally.
        My.Forms.frmNewUserSetup.Show()
    End Sub

    Private Sub SpeedWheelSetupToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        My.Forms.frmNewUserSetup.Show()


    End Sub

    Private Sub deleteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub frmSpeedWheelViewer_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove

        If e.Button = MouseButtons.Left Then
            ' The form moves by the cursor's offset from the grab point; with oldLocation at
            ' (50,20) and the mouse at (60,25), it moves 10 right and 5 down, bringing the grab
            ' point back under the cursor.
            Me.Left += e.X - Me.oldLocation.X
            Me.Top += e.Y - Me.oldLocation.Y


        End If

    End Sub

    Private Sub loadKeywordList()

        Dim keyWordsText As String = String.Empty

        Try
            ' The keyword file sits in the application directory.
            Dim filePathSpot As String = My.Application.Info.DirectoryPath & StringTable.cg(-945319462)

            Dim errorInfo As String = String.Empty

            'get the keywords they use
            keyWordsText = fileManipulation.GetFileContents(filePathSpot, errorInfo)

            ' Splits on line feed only, so keywords from a CRLF file keep a trailing carriage
            ' return. If the file cannot be read, the error is ignored and possibleKeywords is
            ' left as it was.
            possibleKeywords = keyWordsText.Split(vbLf.ToCharArray)

        Catch ex2 As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Ends the current word: empties the typed buffer and its suggestions, so the next letter
    ''' starts a new match.
    ''' </summary>
    Private Sub WheelComplete()
        buffer = String.Empty
        bufferList.Clear()
    End Sub

    ''' <summary>
    ''' Any failure, such as an index past the last set, falls back to set 0; if set 0 also lacks
    ''' two wheels, the exception passes to the caller.
    ''' </summary>
    Friend Sub selectWheelSet(ByVal setIndex As Integer)
        Try
            wheelSets.selectedSet = setIndex
            selectedLeftWheel = wheelSets.wheelSetList(wheelSets.selectedSet).Wheels(0)
            selectedRightWheel = wheelSets.wheelSetList(wheelSets.selectedSet).Wheels(1)
        Catch ex As Exception
            wheelSets.selectedSet = 0
            selectedLeftWheel = wheelSets.wheelSetList(wheelSets.selectedSet).Wheels(0)
            selectedRightWheel = wheelSets.wheelSetList(wheelSets.selectedSet).Wheels(1)
        End Try
    End Sub

    ''' <summary>
    ''' Types only the part of the chosen completion not already typed: with buffer "hel" and
    ''' completion "hello" it sends "lo", after removing a table string from it.
    ''' </summary>
    Private Sub sendAKey(ByVal entryIndex As Integer, ByRef completionList As List(Of String), ByRef buffer As String)
        Try
            'type the command

            SendKeys.SendWait(completionList(entryIndex).Substring(buffer.Length).Replace(StringTable.cg(-945319475), String.Empty))
            ' This buffer is the ByRef parameter, so the caller's variable is cleared; the field
            ' bufferList is cleared directly.
            buffer = String.Empty

            bufferList.Clear()

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Regular redraws keep time-based parts current, such as hiding the tip after 20 seconds,
    ''' without any input.
    ''' </summary>
    Private Sub tmrGraphicsRefresh_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GraphicsTimer.Tick
        'keeps the graphics alive
        drawForm()
    End Sub

    Private Sub drawWheelRing(ByRef g As Drawing.Graphics, ByVal x As Long, ByVal y As Long, ByVal r As Short,
                              ByVal fillColor As Color, ByVal location As Integer)

    End Sub

    Public Sub checkRightStickZ()
        ' When the selected set uses the Z axis, the right stick's Z axis is not used for
        ' movement; stickMoved and isMovement receive this flag.
        If wheelSets.isZAxisUsedInSet() Then
            enableZAxisRightStick = False
        Else
            enableZAxisRightStick = True
        End If
    End Sub
End Class
