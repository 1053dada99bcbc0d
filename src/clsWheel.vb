' Holds a joystick text-entry wheel as two lists: wheel segments to draw and button spots that map
' joystick button names to spot names and modes. Shared lookups scan the button-spot list and
' return the last match, or a not-found value. FindWheellIndex turns a button's spot name into a
' ring number and then finds the segment with that ring and direction. Those ring and direction
' values come from drawWheelText, which assigns them by list position while drawing. The factories
' build fixed 32-segment layouts, and the XML methods write both lists and read them back by
' element name, appending to the existing lists.
Imports System.Drawing.Text
Imports SlimDX
Imports system.IO
Imports System.Xml
Imports CoreClasses
Partial Public Class clsWheel
    ''' <summary>
    ''' Wheel segments in drawing order; drawWheelText turns each segment's position into its
    ''' direction (0 to 7) and ring number, so reordering this list moves segments on screen.
    ''' </summary>
    Public theListOfWheelSpots As List(Of WheelSpot)
    ''' <summary>
    ''' Maps joystick button names (buttonJoystickName) to spot names and a ButtonMode; every lookup
    ''' in this class scans this list.
    ''' </summary>
    Public theListOfButtonSpots As List(Of ButtonSpot)


    ''' <summary>
    ''' Both lists start empty, so the factories and XML loaders can add to them straight away.
    ''' </summary>
    Public Sub New()
        theListOfWheelSpots = New List(Of WheelSpot)()
        theListOfButtonSpots = New List(Of ButtonSpot)()
    End Sub


    ''' <summary>
    ''' Returns the index of the last spot whose joystick name matches and whose mode is allowed by
    ''' theMode, or -1 if none matches. ScrollOnly accepts any mode but UnicodeOnly. UnicodeOnly
    ''' accepts UnicodeOnly, Both and WheelOnly. WheelOnly also accepts ScrollOnly. isMouseMode is
    ''' read only when theMode is none of those three. In that case it accepts WheelOnly or Both;
    ''' without it, KeyboardOnly, Both or ScrollOnly.
    ''' </summary>
    Public Shared Function FindButtonPressIndex(theButtonNumber As String, theListOfButtonSpots As List(Of ButtonSpot), isMouseMode As Boolean, theMode As ButtonMode) As Integer
        Dim returnVar As Integer
        returnVar = -1
        Dim intCounter As Integer

        intCounter = 0

        ' No early exit: a later match overwrites an earlier one, so among duplicate joystick
        ' names the highest index wins.
        For Each theItem As ButtonSpot In theListOfButtonSpots

            ' Each call checks only one branch of this chain, so a value such as ButtonMode.Both
            ' for theMode drops through to the isMouseMode test.
            If theMode = ButtonMode.ScrollOnly Then

                If theItem.buttonJoystickName = theButtonNumber And theItem.theWheelMode <> ButtonMode.UnicodeOnly Then
                    returnVar = intCounter
                End If
            ElseIf theMode = ButtonMode.UnicodeOnly Then
                If theItem.buttonJoystickName = theButtonNumber And (theItem.theWheelMode = ButtonMode.UnicodeOnly Or theItem.theWheelMode = ButtonMode.Both Or theItem.theWheelMode = ButtonMode.WheelOnly) Then
                    returnVar = intCounter
                End If
            ElseIf theMode = ButtonMode.WheelOnly Then
                If theItem.buttonJoystickName = theButtonNumber And (theItem.theWheelMode = ButtonMode.UnicodeOnly Or theItem.theWheelMode = ButtonMode.Both Or theItem.theWheelMode = ButtonMode.WheelOnly Or theItem.theWheelMode = ButtonMode.ScrollOnly) Then
                    returnVar = intCounter
                End If
            ElseIf isMouseMode Then
                If theItem.buttonJoystickName = theButtonNumber And (theItem.theWheelMode = ButtonMode.WheelOnly Or theItem.theWheelMode = ButtonMode.Both) Then
                    returnVar = intCounter
                End If
            Else
                If theItem.buttonJoystickName = theButtonNumber And (theItem.theWheelMode = ButtonMode.KeyboardOnly Or theItem.theWheelMode = ButtonMode.Both Or theItem.theWheelMode = ButtonMode.ScrollOnly) Then

                    returnVar = intCounter
                End If


            End If

            ' The counter tracks the For Each position because the loop itself gives no index.
            intCounter = intCounter + 1
        Next

        Return returnVar

    End Function

    ''' <summary>
    ''' Exact, case-sensitive match on buttonSpotName; returns the joystick name of the last
    ''' matching spot, or an empty string when none matches.
    ''' </summary>
    Public Shared Function FindButtonPressFromButtonSpotName(theListOfButtonSpots As List(Of ButtonSpot), theButtonSpotName As String) As String
        Dim returnVar As String
        returnVar = String.Empty
        Dim intCounter As Integer

        intCounter = 0

        For Each theItem As ButtonSpot In theListOfButtonSpots
            If theItem.buttonSpotName = theButtonSpotName Then
                returnVar = theListOfButtonSpots(intCounter).buttonJoystickName
            End If


            intCounter = intCounter + 1
        Next

        Return returnVar

    End Function

    ''' <summary>
    ''' Compares upper-cased names after both pass through TrimAM, so case differences are ignored.
    ''' The Integer index is returned through the String return type, giving "-1" when nothing
    ''' matches.
    ''' </summary>
    Public Shared Function FindButtonIndexFromButtonSpotName(theListOfButtonSpots As List(Of ButtonSpot), theButtonSpotName As String) As String
        Dim returnVar As Integer
        returnVar = -1
        Dim intCounter As Integer

        intCounter = 0

        For Each theItem As ButtonSpot In theListOfButtonSpots
            ' A name that TrimAM reduces to the same text as another also matches, and again the
            ' last such spot wins.
            If TrimAM(theItem.buttonSpotName.ToUpper()) = TrimAM(theButtonSpotName.ToUpper()) Then
                returnVar = intCounter
            End If


            intCounter = intCounter + 1
        Next

        Return returnVar

    End Function

    ''' <summary>
    ''' Reverse of FindButtonPressFromButtonSpotName: gives the spot name of the last spot with this
    ''' joystick name, or an empty string.
    ''' </summary>
    Public Shared Function FindButtonNameFromJoystickButtonName(theListOfButtonSpots As List(Of ButtonSpot), JoystickButtonName As String) As String
        Dim returnVar As String
        returnVar = String.Empty
        Dim intCounter As Integer

        intCounter = 0

        For Each theItem As ButtonSpot In theListOfButtonSpots
            If theItem.buttonJoystickName = JoystickButtonName Then
                returnVar = theListOfButtonSpots(intCounter).buttonSpotName
            End If


            intCounter = intCounter + 1
        Next

        Return returnVar

    End Function

    ''' <summary>
    ''' The lookup only confirms that the name is present. When it is found, buttonNumber equals
    ''' stringToFind. When it is not, an empty string goes to AppState.Joystick.isButtonDown.
    ''' </summary>
    Public Shared Function isButtonDown(theListOfButtonSpots As List(Of ButtonSpot), stringToFind As String) As Boolean
        Dim returnVar As Boolean
        returnVar = False
        Dim buttonNumber As String = String.Empty
        Dim intCounter As Integer

        intCounter = 0

        For Each theItem As ButtonSpot In theListOfButtonSpots

            If theItem.buttonJoystickName = stringToFind Then


                buttonNumber = theListOfButtonSpots(intCounter).buttonJoystickName

            End If
            intCounter = intCounter + 1
        Next

        returnVar = AppState.Joystick.isButtonDown(buttonNumber)
        Return returnVar

    End Function

    ''' <summary>
    ''' True when at least one spot pairs exactly this joystick code with this spot name. The whole
    ''' list is always scanned, even after a match.
    ''' </summary>
    Public Shared Function checkButtonNameMatches(theListOfButtonSpots As List(Of ButtonSpot), buttonJoystickCode As String, buttonName As String) As Boolean
        Dim returnVar As Boolean
        returnVar = False

        For Each theItm As ButtonSpot In theListOfButtonSpots

            If theItm.buttonJoystickName = buttonJoystickCode AndAlso theItm.buttonSpotName = buttonName Then
                returnVar = True

            End If

        Next

        Return returnVar
    End Function

    ''' <summary>
    ''' Uses FindButtonPressIndex with isMouseMode False and ButtonMode.Both, which reaches the last
    ''' branch there: spots in KeyboardOnly, Both or ScrollOnly mode. That spot's name is
    ''' upper-cased, "RING " is removed, TrimAM is applied, and 1 is subtracted. Example: "Ring 3"
    ''' becomes "RING 3", then "3" if TrimAM leaves it unchanged, then 2.
    ''' </summary>
    Public Shared Function findRingNumberFromButtonString(theButtonNumber As String, theListOfButtonSpots As List(Of ButtonSpot)) As Integer
        Dim returnval As String = theListOfButtonSpots(clsWheel.FindButtonPressIndex(theButtonNumber, theListOfButtonSpots, False, ButtonMode.Both)).buttonSpotName.ToUpper()
        returnval = Replace(returnval, "RING ", String.Empty)
        returnval = TrimAM(returnval)
        ' returnval is still a String here; the subtraction relies on VB's implicit conversion of
        ' the text to a number.
        Return returnval - 1
    End Function

    ''' <summary>
    ''' Returns the index of the last segment whose theDirection and RingNumber both match, or -1.
    ''' It only finds segments if those values were already set, for example by drawWheelText.
    ''' </summary>
    Public Shared Function FindWheellIndex(theButtonString As String, direction As Direction, ByRef theWheel As clsWheel) As Integer
        Dim returnVar As Integer
        returnVar = -1
        Dim intCounter As Integer

        intCounter = 0

        Dim ringNumber As Integer = clsWheel.findRingNumberFromButtonString(theButtonString, theWheel.theListOfButtonSpots)

        For Each theItem As WheelSpot In theWheel.theListOfWheelSpots
            If theItem.theDirection = direction And theItem.RingNumber = ringNumber Then
                returnVar = intCounter
            End If


            intCounter = intCounter + 1
        Next
        Return returnVar

    End Function
    ''' <summary>
    ''' Draws every segment's label as arc text on wheelBitmap and, as a side effect, writes each
    ''' segment's theDirection and RingNumber from its position. Positions 0 to 7 form ring 0,
    ''' positions 8 to 15 form ring 1, and so on. So index 9 gets angle 1 and ring 1, and index 31
    ''' gets angle 7 and ring 3.
    ''' </summary>
    Public Shared Sub drawWheelText(wheelList As List(Of WheelSpot), theFont As Font, centerX As Long, centerY As Long, radius As Integer, ByRef wheelBitmap As Bitmap, Optional ByVal levels As Integer = 4, Optional ByVal ringColors() As System.Drawing.Color = Nothing)
        Dim thisAngle As Long
        Dim thisLevel As Long

        ' The Double result is rounded on assignment to Integer. Example: radius 500 with the
        ' default 4 levels gives 500 / 5 = 100 pixels per ring.
        Dim radiusPerCircle As Integer = radius / (levels + 1)
        thisAngle = 0
        thisLevel = 0

        Dim canvas = Graphics.FromImage(wheelBitmap)
        canvas.TextRenderingHint = TextRenderingHint.AntiAlias


        For Each theSpot In wheelList

            theSpot.theDirection = CInt(thisAngle)
            theSpot.RingNumber = CInt(thisLevel)

            Dim center As Point = New Point(centerX, centerY)


            ' Each angle step is 45 degrees, offset by -90 so that angle 0 points straight up.
            Dim textCenter As Point = clsJoystickSlim.DegreesToPoint(center, (radiusPerCircle * 0.75) + radiusPerCircle * thisLevel, (thisAngle * 45) - 90)
            Dim textColor As Color

            ' ringColors must have an entry for every ring reached; a default (empty) Color entry
            ' falls back to alternating white on even rings and black on odd rings.
            If Not ringColors Is Nothing AndAlso ringColors(thisLevel) <> Nothing Then
                textColor = ringColors(thisLevel)
            ElseIf thisLevel Mod 2 = 0 Then
                textColor = System.Drawing.Color.White

            Else
                textColor = System.Drawing.Color.Black
            End If

            Dim ReverseText As Boolean

            ReverseText = False

            ' Angles 3, 4 and 5 lie in the lower half (135 to 225 degrees from the top); there the
            ' arc text is reversed so that it does not read upside down.
            If thisAngle = 3 Or thisAngle = 4 Or thisAngle = 5 Then

                ReverseText = True

            End If

            Dim theText As String
            theText = String.Empty
            ' The label is the segment's ItemType in either of these AppState modes and its
            ' buttonSpotName otherwise.
            If AppState.IsForScrollGames Or AppState.IsForAlternateWheel Then
                theText = theSpot.ItemType
            Else
                theText = theSpot.buttonSpotName
            End If


            ' The arc is drawn on a circle through the middle of the ring's band, with diameter
            ' (r/2 + r + r·level)·2. With r = 100 that is 300 for ring 0 and 500 for ring 1. The
            ' arc starts at angle·45 + 90 degrees.
            DrawTextAdvanced.DrawTextArc(canvas, theText, theFont, textColor, centerX, centerY, ((radiusPerCircle / 2) + (radiusPerCircle) + (radiusPerCircle * thisLevel)) * 2, ((radiusPerCircle / 2) + (radiusPerCircle) + (radiusPerCircle * thisLevel)) * 2, DrawTextAdvanced.Direction.Clockwise, DrawTextAdvanced.Orientation.BottomTop, ((thisAngle * 45) + 90), ReverseText, 0, 1.1)

            thisAngle = thisAngle + 1

            ' After eight segments the angle wraps to 0 and the ring advances. A list shorter than
            ' a multiple of eight leaves the last ring partly filled.
            If thisAngle > 7 Then
                thisAngle = 0
                thisLevel = thisLevel + 1
            End If

        Next theSpot
        ' The Graphics object was created from the caller's bitmap in this method, so it is
        ' disposed here; the bitmap stays with the caller.
        canvas.Dispose()
    End Sub

    ''' <summary>
    ''' Builds a fixed 32-segment layout: four colour groups of eight, which drawWheelText places as
    ''' rings 0 to 3 in this order. The button-spot list passed in is assigned by reference, so
    ''' later changes to it show in this wheel. Some labels appear in more than one ring.
    ''' </summary>
    Public Shared Function createWheelDesign1LowerCaseLeft(theButtonSpots As List(Of ButtonSpot)) As clsWheel
        Dim returnValue As New clsWheel
        returnValue.theListOfButtonSpots = theButtonSpots


        ' Within each group of eight, the order sets the direction: the first entry is angle 0
        ' (top), then clockwise in 45-degree steps.
        returnValue.theListOfWheelSpots.Add(New WheelSpot("6", "6", Color.Blue, 0, String.Empty, String.Empty))
        returnValue.theListOfWheelSpots.Add(New WheelSpot("1", "1", Color.Blue, 0, String.Empty, String.Empty))
        returnValue.theListOfWheelSpots.Add(New WheelSpot("7", "7", Color.Blue, 0, String.Empty, String.Empty))
        returnValue.theListOfWheelSpots.Add(New WheelSpot("4", "4", Color.Blue, 0, String.Empty, String.Empty))
        returnValue.theListOfWheelSpots.Add(New WheelSpot("28", "28", Color.Blue, 0, String.Empty, String.Empty))
        returnValue.theListOfWheelSpots.Add(New WheelSpot("23", "23", Color.Blue, 0, String.Empty, String.Empty))
        returnValue.theListOfWheelSpots.Add(New WheelSpot("29", "29", Color.Blue, 0, String.Empty, String.Empty))
        returnValue.theListOfWheelSpots.Add(New WheelSpot("26", "26", Color.Blue, 0, String.Empty, String.Empty))

        returnValue.theListOfWheelSpots.Add(New WheelSpot("5", "5", Color.Yellow, 0, String.Empty, String.Empty))
        returnValue.theListOfWheelSpots.Add(New WheelSpot("14", "14", Color.Yellow, 0, String.Empty, String.Empty))
        returnValue.theListOfWheelSpots.Add(New WheelSpot("10", "10", Color.Yellow, 0, String.Empty, String.Empty))
        returnValue.theListOfWheelSpots.Add(New WheelSpot("17", "17", Color.Yellow, 0, String.Empty, String.Empty))
        returnValue.theListOfWheelSpots.Add(New WheelSpot("13", "13", Color.Yellow, 0, String.Empty, String.Empty))
        returnValue.theListOfWheelSpots.Add(New WheelSpot("6", "6", Color.Yellow, 0, String.Empty, String.Empty))
        returnValue.theListOfWheelSpots.Add(New WheelSpot("2", "2", Color.Yellow, 0, String.Empty, String.Empty))
        returnValue.theListOfWheelSpots.Add(New WheelSpot("9", "9", Color.Yellow, 0, String.Empty, String.Empty))

        returnValue.theListOfWheelSpots.Add(New WheelSpot("19", "19", Color.Green, 0, String.Empty, String.Empty))
        returnValue.theListOfWheelSpots.Add(New WheelSpot("27", "27", Color.Green, 0, String.Empty, String.Empty))
        returnValue.theListOfWheelSpots.Add(New WheelSpot("23", "23", Color.Green, 0, String.Empty, String.Empty))
        returnValue.theListOfWheelSpots.Add(New WheelSpot("30", "30", Color.Green, 0, String.Empty, String.Empty))
        returnValue.theListOfWheelSpots.Add(New WheelSpot("26", "26", Color.Green, 0, String.Empty, String.Empty))
        returnValue.theListOfWheelSpots.Add(New WheelSpot("18", "18", Color.Green, 0, String.Empty, String.Empty))
        returnValue.theListOfWheelSpots.Add(New WheelSpot("22", "22", Color.Green, 0, String.Empty, String.Empty))
        returnValue.theListOfWheelSpots.Add(New WheelSpot("15", "15", Color.Green, 0, String.Empty, String.Empty))

        ' The last group carries three segments whose second value differs in form from the rest;
        ' the strings are kept as written.
        returnValue.theListOfWheelSpots.Add(New WheelSpot("10", "10", Color.Pink, 0, String.Empty, String.Empty))
        returnValue.theListOfWheelSpots.Add(New WheelSpot("4", "4", Color.Pink, 0, String.Empty, String.Empty))
        returnValue.theListOfWheelSpots.Add(New WheelSpot("1", "1", Color.Pink, 0, String.Empty, String.Empty))
        returnValue.theListOfWheelSpots.Add(New WheelSpot("12", "12", Color.Pink, 0, String.Empty, String.Empty))
        returnValue.theListOfWheelSpots.Add(New WheelSpot("8", "8", Color.Pink, 0, String.Empty, String.Empty))
        returnValue.theListOfWheelSpots.Add(New WheelSpot("4A", "4A", Color.Pink, 0, String.Empty, String.Empty))
        returnValue.theListOfWheelSpots.Add(New WheelSpot("2A", "2A", Color.Pink, 0, String.Empty, String.Empty))
        returnValue.theListOfWheelSpots.Add(New WheelSpot("6A", "?d", Color.Pink, 0, String.Empty, String.Empty))
        Return returnValue
    End Function


    ''' <summary>
    ''' Same structure as createWheelDesign1LowerCaseLeft: 32 segments in four colour groups of
    ''' eight, in ring order. The "TNone" entries hold fixed direction slots in rings 1 to 3, so the
    ''' other segments keep their angles.
    ''' </summary>
    Public Shared Function createWheelDesign1UpperCaseRight(theButtonSpots As List(Of ButtonSpot)) As clsWheel
        Dim returnValue As New clsWheel
        returnValue.theListOfButtonSpots = theButtonSpots

        returnValue.theListOfWheelSpots.Add(New WheelSpot("27", "27", Color.Green, 0, String.Empty, String.Empty))
        returnValue.theListOfWheelSpots.Add(New WheelSpot("31", "31", Color.Green, 0, String.Empty, String.Empty))
        returnValue.theListOfWheelSpots.Add(New WheelSpot("26", "26", Color.Green, 0, String.Empty, String.Empty))
        returnValue.theListOfWheelSpots.Add(New WheelSpot("30", "30", Color.Green, 0, String.Empty, String.Empty))
        returnValue.theListOfWheelSpots.Add(New WheelSpot("38", "38", Color.Green, 0, String.Empty, String.Empty))
        returnValue.theListOfWheelSpots.Add(New WheelSpot("28", "28", Color.Green, 0, String.Empty, String.Empty))
        returnValue.theListOfWheelSpots.Add(New WheelSpot("42", "42", Color.Green, 0, String.Empty, String.Empty))
        returnValue.theListOfWheelSpots.Add(New WheelSpot("40", "40", Color.Green, 0, String.Empty, String.Empty))

        returnValue.theListOfWheelSpots.Add(New WheelSpot("15", "15", Color.Blue, 0, String.Empty, String.Empty))
        returnValue.theListOfWheelSpots.Add(New WheelSpot("3", "3", Color.Blue, 0, String.Empty, String.Empty))
        returnValue.theListOfWheelSpots.Add(New WheelSpot("TNone", "TNone", Color.Blue, 0, String.Empty, String.Empty))
        returnValue.theListOfWheelSpots.Add(New WheelSpot("7", "7", Color.Blue, 0, String.Empty, String.Empty))
        returnValue.theListOfWheelSpots.Add(New WheelSpot("14", "14", Color.Blue, 0, String.Empty, String.Empty))
        returnValue.theListOfWheelSpots.Add(New WheelSpot("2", "2", Color.Blue, 0, String.Empty, String.Empty))
        returnValue.theListOfWheelSpots.Add(New WheelSpot("TNone", "TNone", Color.Blue, 0, String.Empty, String.Empty))
        returnValue.theListOfWheelSpots.Add(New WheelSpot("10", "10", Color.Blue, 0, String.Empty, String.Empty))

        returnValue.theListOfWheelSpots.Add(New WheelSpot("69", "69", Color.Yellow, 0, String.Empty, String.Empty))
        returnValue.theListOfWheelSpots.Add(New WheelSpot("11", "11", Color.Yellow, 0, String.Empty, String.Empty))
        returnValue.theListOfWheelSpots.Add(New WheelSpot("TNone", "TNone", Color.Yellow, 0, String.Empty, String.Empty))
        returnValue.theListOfWheelSpots.Add(New WheelSpot("27", "27", Color.Yellow, 0, String.Empty, String.Empty))
        returnValue.theListOfWheelSpots.Add(New WheelSpot("59", "59", Color.Yellow, 0, String.Empty, String.Empty))
        returnValue.theListOfWheelSpots.Add(New WheelSpot("7", "7", Color.Yellow, 0, String.Empty, String.Empty))
        returnValue.theListOfWheelSpots.Add(New WheelSpot("TNone", "TNone", Color.Yellow, 0, String.Empty, String.Empty))
        returnValue.theListOfWheelSpots.Add(New WheelSpot("44", "44", Color.Yellow, 0, String.Empty, String.Empty))

        returnValue.theListOfWheelSpots.Add(New WheelSpot("39", "39", Color.Red, 0, String.Empty, String.Empty))
        returnValue.theListOfWheelSpots.Add(New WheelSpot("6", "6", Color.Red, 0, String.Empty, String.Empty))
        returnValue.theListOfWheelSpots.Add(New WheelSpot("TNone", "TNone", Color.Red, 0, String.Empty, String.Empty))
        returnValue.theListOfWheelSpots.Add(New WheelSpot("19", "19", Color.Red, 0, String.Empty, String.Empty))
        returnValue.theListOfWheelSpots.Add(New WheelSpot("35", "35", Color.Red, 0, String.Empty, String.Empty))
        returnValue.theListOfWheelSpots.Add(New WheelSpot("11", "11", Color.Red, 0, String.Empty, String.Empty))
        returnValue.theListOfWheelSpots.Add(New WheelSpot("TNone", "TNone", Color.Red, 0, String.Empty, String.Empty))
        returnValue.theListOfWheelSpots.Add(New WheelSpot("36", "36", Color.Red, 0, String.Empty, String.Empty))

        Return returnValue
    End Function
    ''' <summary>
    ''' Fills theWheel from a UTF-16 XML file. It uses the first Wheels element, turning each Item
    ''' child into a WheelSpot and each ButtonSpot child into a ButtonSpot. New entries are
    ''' appended, so existing ones are kept. A missing file shows a message and returns False, and
    ''' so does a document without a Wheels element.
    ''' </summary>
    Public Shared Function openUnicodeWheelUTF16(sFile As String, theWheel As clsWheel) As Boolean

        Dim doc As New XmlDocument
        ' With no resolver, the document's external references (DTDs, entities) are not fetched
        ' while loading.
        doc.XmlResolver = Nothing

        If File.Exists(sFile) = False Then

            MsgBox("Can't find file to load!")
            Return False
        End If

        'Load the the document.
        Using reader As New StreamReader(sFile, System.Text.Encoding.GetEncoding("utf-16"))
            doc.Load(reader)
        End Using

        ' The XmlNodeList indexer returns Nothing when no Wheels element exists, which the next
        ' check handles.
        Dim top As XmlNode = doc.GetElementsByTagName("Wheels")(0)

        If top IsNot Nothing Then
            ' Children are matched by name, not position, so Item and ButtonSpot elements may
            ' appear in any order and other names are skipped.
            For Each child As XmlNode In top.ChildNodes


                Dim theWheelSpot As New WheelSpot

                If child.Name = "Item" Then

                    For Each subChild As XmlNode In child.ChildNodes

                        Select Case subChild.Name
                            Case "buttonSpotName"
                                theWheelSpot.buttonSpotName = subChild.InnerText
                            Case "buttonSpotNameUC"
                                theWheelSpot.buttonSpotNameUC = subChild.InnerText
                            Case "buttonJoystickName"
                                ' The Item element's buttonJoystickName holds the ring number,
                                ' matching what writeWheelXML stores there.
                                theWheelSpot.RingNumber = subChild.InnerText
                            Case "Type"
                                theWheelSpot.ItemType = subChild.InnerText
                            Case "Direction"
                                theWheelSpot.DirectionText = subChild.InnerText
                            Case "theColorR"
                                ' Each channel element rebuilds the colour from its value plus the
                                ' current other two channels, so the three may come in any order.
                                ' FromArgb with three values gives full alpha, and a value outside
                                ' 0 to 255 throws.
                                theWheelSpot.theColor = Color.FromArgb(subChild.InnerText, theWheelSpot.theColor.G, theWheelSpot.theColor.B)
                            Case "theColorG"
                                theWheelSpot.theColor = Color.FromArgb(theWheelSpot.theColor.R, subChild.InnerText, theWheelSpot.theColor.B)
                            Case "theColorB"
                                theWheelSpot.theColor = Color.FromArgb(theWheelSpot.theColor.R, theWheelSpot.theColor.G, subChild.InnerText)

                        End Select
                    Next

                    If Not theWheelSpot Is Nothing Then

                        theWheel.theListOfWheelSpots.Add(theWheelSpot)

                    End If

                End If


                If child.Name = "ButtonSpot" Then

                    Dim theButtonSpot As New ButtonSpot
                    For Each subChild As XmlNode In child.ChildNodes

                        Select Case subChild.Name
                            Case "buttonSpotName"
                                theButtonSpot.buttonSpotName = subChild.InnerText
                            Case "buttonSpotNameUC"
                                theButtonSpot.buttonSpotNameUC = subChild.InnerText
                            Case "buttonJoystickName"
                                theButtonSpot.buttonJoystickName = subChild.InnerText
                            Case "theColorR"
                                theButtonSpot.theColor = Color.FromArgb(subChild.InnerText, theButtonSpot.theColor.G, theButtonSpot.theColor.B)
                            Case "theColorG"
                                theButtonSpot.theColor = Color.FromArgb(theButtonSpot.theColor.R, subChild.InnerText, theButtonSpot.theColor.B)
                            Case "theColorB"
                                theButtonSpot.theColor = Color.FromArgb(theButtonSpot.theColor.R, theButtonSpot.theColor.G, subChild.InnerText)
                            Case "theWheelMode"
                                ' The mode text is converted implicitly to ButtonMode;
                                ' writeWheelXML writes it with CStr, so it round-trips.
                                theButtonSpot.theWheelMode = subChild.InnerText


                        End Select
                    Next

                    If Not theButtonSpot Is Nothing Then

                        theWheel.theListOfButtonSpots.Add(theButtonSpot)

                    End If

                End If


            Next
        End If

        ' True when the document held a Wheels element.
        If top IsNot Nothing Then

            Return True


        End If
        Return False


    End Function

    ''' <summary>
    ''' Writes a UTF-16 XML declaration followed by getWheelXML's output for theWheel to sFile
    ''' through SaveTextToFile.
    ''' </summary>
    Public Shared Sub saveUnicodeWheel(sFile As String, theWheel As clsWheel, joystickGuid As String)

        Dim unicodeString As String = String.Empty
        unicodeString = unicodeString & "<?xml version=" & Chr(34) & "1.0" & Chr(34) & " encoding=" & Chr(34) & "UTF-16" & Chr(34) & "?>"
        unicodeString = unicodeString & getWheelXML(theWheel)
        SaveTextToFile(unicodeString, sFile, String.Empty)

    End Sub

    ''' <summary>
    ''' Writes one Wheels element holding all segments as Item children, then all button spots as
    ''' ButtonSpot children. The element names are the ones the loaders in this class match. The
    ''' caller owns the writer and whatever surrounds this element.
    ''' </summary>
    Public Shared Sub writeWheelXML(theWheel As clsWheel, ByRef myXmlWriter As XmlTextWriter)

        'This is the initial element.
        myXmlWriter.WriteStartElement("Wheels")
        For intCounter = 0 To theWheel.theListOfWheelSpots.Count - 1
            myXmlWriter.WriteStartElement("Item")
            myXmlWriter.WriteElementString("buttonSpotName", theWheel.theListOfWheelSpots(intCounter).buttonSpotName)
            myXmlWriter.WriteElementString("buttonSpotNameUC", theWheel.theListOfWheelSpots(intCounter).buttonSpotNameUC)
            ' RingNumber goes out under the buttonJoystickName tag; the loaders read that tag of
            ' an Item back into RingNumber.
            myXmlWriter.WriteElementString("buttonJoystickName", CStr(theWheel.theListOfWheelSpots(intCounter).RingNumber))
            myXmlWriter.WriteElementString("Type", theWheel.theListOfWheelSpots(intCounter).ItemType)
            myXmlWriter.WriteElementString("Direction", theWheel.theListOfWheelSpots(intCounter).DirectionText)
            myXmlWriter.WriteElementString("theColorR", CStr(theWheel.theListOfWheelSpots(intCounter).theColor.R))
            myXmlWriter.WriteElementString("theColorG", CStr(theWheel.theListOfWheelSpots(intCounter).theColor.G))
            myXmlWriter.WriteElementString("theColorB", CStr(theWheel.theListOfWheelSpots(intCounter).theColor.B))
            myXmlWriter.WriteEndElement()
        Next
        For intCounter = 0 To theWheel.theListOfButtonSpots.Count - 1
            myXmlWriter.WriteStartElement("ButtonSpot")
            myXmlWriter.WriteElementString("buttonSpotName", theWheel.theListOfButtonSpots(intCounter).buttonSpotName)
            myXmlWriter.WriteElementString("buttonSpotNameUC", theWheel.theListOfButtonSpots(intCounter).buttonSpotNameUC)
            myXmlWriter.WriteElementString("buttonJoystickName", theWheel.theListOfButtonSpots(intCounter).buttonJoystickName)
            myXmlWriter.WriteElementString("theColorR", CStr(theWheel.theListOfButtonSpots(intCounter).theColor.R))
            myXmlWriter.WriteElementString("theColorG", CStr(theWheel.theListOfButtonSpots(intCounter).theColor.G))
            myXmlWriter.WriteElementString("theColorB", CStr(theWheel.theListOfButtonSpots(intCounter).theColor.B))
            ' CStr stores the mode as the text that openUnicodeWheelUTF16 and
            ' loadButtonSpotsFromXmlNode convert back to ButtonMode.
            myXmlWriter.WriteElementString("theWheelMode", CStr(theWheel.theListOfButtonSpots(intCounter).theWheelMode))
            myXmlWriter.WriteEndElement()
        Next


        ' Closes the Wheels element opened at the top; each Item and ButtonSpot was already closed
        ' inside its loop.
        myXmlWriter.WriteEndElement()

    End Sub
    ''' <summary>
    ''' Instance version of the Item parsing in openUnicodeWheelUTF16. It reads one Item node's
    ''' children, by the same tag rules, into a single WheelSpot and appends it to this wheel.
    ''' </summary>
    Public Sub loadWheelSpotsFromXmlNode(xmlNodeList As XmlNode)

        Dim theWheelSpot As New WheelSpot

        For Each subChild As XmlNode In xmlNodeList.ChildNodes

            Select Case subChild.Name
                Case "buttonSpotName"
                    theWheelSpot.buttonSpotName = subChild.InnerText
                Case "buttonSpotNameUC"
                    theWheelSpot.buttonSpotNameUC = subChild.InnerText
                Case "buttonJoystickName"
                    theWheelSpot.RingNumber = subChild.InnerText
                Case "Type"
                    theWheelSpot.ItemType = subChild.InnerText
                Case "Direction"
                    theWheelSpot.DirectionText = subChild.InnerText
                Case "theColorR"
                    ' Same per-channel rebuild as in the file loader: channel order does not
                    ' matter, and a value outside 0 to 255 throws.
                    theWheelSpot.theColor = Color.FromArgb(subChild.InnerText, theWheelSpot.theColor.G, theWheelSpot.theColor.B)
                Case "theColorG"
                    theWheelSpot.theColor = Color.FromArgb(theWheelSpot.theColor.R, subChild.InnerText, theWheelSpot.theColor.B)
                Case "theColorB"
                    theWheelSpot.theColor = Color.FromArgb(theWheelSpot.theColor.R, theWheelSpot.theColor.G, subChild.InnerText)

            End Select
        Next

        If Not theWheelSpot Is Nothing Then
            Me.theListOfWheelSpots.Add(theWheelSpot)

        End If

    End Sub
    ''' <summary>
    ''' Parses one ButtonSpot node into a ButtonSpot appended to this wheel, by the same tag rules
    ''' as openUnicodeWheelUTF16. The one difference is the handling of buttonSpotNameUC below.
    ''' </summary>
    Public Sub loadButtonSpotsFromXmlNode(child As XmlNode)

        Dim theButtonSpot As New ButtonSpot
        For Each subChild As XmlNode In child.ChildNodes

            Select Case subChild.Name
                Case "buttonSpotName"
                    theButtonSpot.buttonSpotName = subChild.InnerText
                Case "buttonSpotNameUC"
                    ' One specific stored buttonSpotNameUC value is replaced by a fixed value
                    ' before storing; every other value is kept as read. The file loader does not
                    ' apply this replacement.
                    If subChild.InnerText = "4?" Then
                        theButtonSpot.buttonSpotNameUC = "?d"
                    Else
                        theButtonSpot.buttonSpotNameUC = subChild.InnerText
                    End If
                Case "buttonJoystickName"
                    theButtonSpot.buttonJoystickName = subChild.InnerText
                Case "theColorR"
                    theButtonSpot.theColor = Color.FromArgb(subChild.InnerText, theButtonSpot.theColor.G, theButtonSpot.theColor.B)
                Case "theColorG"
                    theButtonSpot.theColor = Color.FromArgb(theButtonSpot.theColor.R, subChild.InnerText, theButtonSpot.theColor.B)
                Case "theColorB"
                    theButtonSpot.theColor = Color.FromArgb(theButtonSpot.theColor.R, theButtonSpot.theColor.G, subChild.InnerText)
                Case "theWheelMode"
                    ' Converted implicitly to ButtonMode, as in the file loader.
                    theButtonSpot.theWheelMode = subChild.InnerText


            End Select
        Next

        If Not theButtonSpot Is Nothing Then

            Me.theListOfButtonSpots.Add(theButtonSpot)

        End If

    End Sub

End Class
