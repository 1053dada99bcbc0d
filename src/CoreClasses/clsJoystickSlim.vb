Imports System.IO
Imports System.Xml
Imports SlimDX.DirectInput

Namespace Global.CoreClasses

    ''' <summary>
    ''' The game controller, read through DirectInput. Axes run from -1000 to 1000 around 0. Inputs
    ''' are named "Button1" upwards, "POV0", "POV90", "POV180" and "POV270" for the hat, and an axis
    ''' name ("XA", "YA", "ZA", "RXA", "RYA", "RZA") with "+" or "-" for an axis pushed past
    ''' movementTolerance. The left stick is X/Y; the right stick is Z/RZ when the Z axis is free
    ''' for it, else the rotation axes RX/RY.
    ''' </summary>
    Public Class clsJoystickSlim

        ''' <summary>
        ''' Passed as tolerance or stick to isMovement: the own tolerance, any stick.
        ''' </summary>
        Private Const anyValue As Integer = -555

        Public joystickInner As Joystick
        Public movementTolerance As Long = 300
        Public mouseSpeed As Long = 50
        Private deviceGuid As Guid
        Private rightStickOnZ As Boolean = True

        ''' <summary>
        ''' The point at distance along the angle in degrees, 0 pointing right and growing
        ''' clockwise on screen.
        ''' </summary>
        Public Shared Function DegreesToPoint(ByVal center As Point, ByVal distance As Double, ByVal degrees As Double) As Point
            Dim radians As Double = degrees * Math.PI / 180
            Return New Point(CInt(center.X + distance * Math.Cos(radians)), CInt(center.Y + distance * Math.Sin(radians)))
        End Function

        Public Shared Function getDirectionName(ByVal directionNumber As Integer) As Direction
            Return CType(directionNumber Mod 8, Direction)
        End Function

        ''' <summary>
        ''' Takes the attached game controller with this instance, or the first one for an empty
        ''' guid, and acquires it. Leaves joystickInner Nothing when none is attached.
        ''' </summary>
        Public Sub CreateDevice(ByVal handle As IntPtr, ByVal guid As Guid)
            Dim input As New DirectInput()
            For Each device As DeviceInstance In input.GetDevices(DeviceClass.GameController, DeviceEnumerationFlags.AttachedOnly)
                If guid = Guid.Empty OrElse device.InstanceGuid = guid Then
                    joystickInner = New Joystick(input, device.InstanceGuid)
                    joystickInner.SetCooperativeLevel(handle, CooperativeLevel.Nonexclusive Or CooperativeLevel.Background)
                    joystickInner.Acquire()
                    deviceGuid = device.InstanceGuid
                    Exit For
                End If
            Next
        End Sub

        Public Function isWorking() As Boolean
            Try
                joystickInner.Poll()
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        Private Function stickAxes(ByVal state As JoystickState, ByVal stick As Integer) As Point
            If stick = 0 Then
                Return New Point(state.X, state.Y)
            ElseIf rightStickOnZ Then
                Return New Point(state.Z, state.RotationZ)
            Else
                Return New Point(state.RotationX, state.RotationY)
            End If
        End Function

        Private Function isStickPast(ByVal stick As Integer, ByVal tolerance As Long) As Boolean
            Dim axes As Point = stickAxes(joystickInner.GetCurrentState(), stick)
            Return Math.Abs(axes.X) > tolerance OrElse Math.Abs(axes.Y) > tolerance
        End Function

        ''' <summary>
        ''' Whether the stick (0 left, 1 right) is pushed past the tolerance. -555 as tolerance takes
        ''' movementTolerance, -555 as stick asks about either stick.
        ''' </summary>
        Public Function isMovement(ByVal enableZ As Boolean, ByVal tolerance As Long, ByVal stick As Integer) As Boolean
            rightStickOnZ = enableZ
            If tolerance = anyValue Then tolerance = movementTolerance
            If stick = anyValue Then
                Return isStickPast(0, tolerance) OrElse isStickPast(1, tolerance)
            End If
            Return isStickPast(stick, tolerance)
        End Function

        ''' <summary>
        ''' 0 when the left stick is past movementTolerance, else 1 for the right.
        ''' </summary>
        Public Function stickMoved(ByVal enableZ As Boolean) As Integer
            rightStickOnZ = enableZ
            If isStickPast(0, movementTolerance) Then Return 0
            Return 1
        End Function

        ''' <summary>
        ''' The direction 0..7 (north, then clockwise) that the stick points in.
        ''' </summary>
        Public Function movementDirection(ByVal stick As Integer) As Integer
            Dim axes As Point = stickAxes(joystickInner.GetCurrentState(), stick)
            Dim degrees As Double = Math.Atan2(axes.Y, axes.X) * 180 / Math.PI + 90
            Return CInt(Math.Round((degrees + 360) / 45)) Mod 8
        End Function

        Private Sub addAxis(ByVal list As List(Of String), ByVal name As String, ByVal value As Integer)
            If value > movementTolerance Then
                list.Add(name & "+")
            ElseIf value < -movementTolerance Then
                list.Add(name & "-")
            End If
        End Sub

        ''' <summary>
        ''' Every input held now: buttons and the hat, then axes past movementTolerance.
        ''' </summary>
        Public Function getButtonsAndAxiesDownList() As List(Of String)
            Dim list As New List(Of String)
            Dim state As JoystickState = joystickInner.GetCurrentState()
            Dim buttons() As Boolean = state.GetButtons()
            For i As Integer = 0 To buttons.Length - 1
                If buttons(i) Then list.Add("Button" & (i + 1))
            Next
            Dim pointOfView As Integer = state.GetPointOfViewControllers()(0)
            If pointOfView >= 0 Then
                list.Add("POV" & pointOfView \ 100)
            End If
            addAxis(list, "XA", state.X)
            addAxis(list, "YA", state.Y)
            addAxis(list, "ZA", state.Z)
            addAxis(list, "RXA", state.RotationX)
            addAxis(list, "RYA", state.RotationY)
            addAxis(list, "RZA", state.RotationZ)
            Return list
        End Function

        ''' <summary>
        ''' The inputs pressed since the last call: held then and let go now, so a hold gives one
        ''' press however many polls it lasts. oldStates keeps what is held for the next call;
        ''' buttons and axes say which kinds of input are wanted.
        ''' </summary>
        Public Function getButtonsAndAxiesPressedList(ByVal oldStates As List(Of String), ByVal buttons As Boolean, ByVal axes As Boolean) As List(Of String)
            Dim held As List(Of String) = getButtonsAndAxiesDownList()
            Dim pressed As New List(Of String)
            For Each name As String In oldStates
                Dim isAxis As Boolean = name.EndsWith("+") OrElse name.EndsWith("-")
                If Not held.Contains(name) AndAlso If(isAxis, axes, buttons) Then pressed.Add(name)
            Next
            oldStates.Clear()
            oldStates.AddRange(held)
            Return pressed
        End Function

        Public Function isButtonDown(ByVal name As String) As Boolean
            Return getButtonsAndAxiesDownList().Contains(name)
        End Function

        ''' <summary>
        ''' Reads the tolerance, mouse speed and controller saved by saveJoystickSettings and opens
        ''' that controller. A missing file keeps the defaults.
        ''' </summary>
        Public Sub loadJoystickSettings(ByVal path As String, ByVal handle As IntPtr)
            If Not File.Exists(path) Then Return
            Dim doc As New XmlDocument
            doc.Load(path)
            For Each node As XmlNode In doc.DocumentElement.ChildNodes
                Select Case node.Name
                    Case "movementTolerance"
                        movementTolerance = CLng(node.InnerText)
                    Case "mouseSpeed"
                        mouseSpeed = CLng(node.InnerText)
                    Case "deviceGuid"
                        CreateDevice(handle, New Guid(node.InnerText))
                End Select
            Next
        End Sub

        Public Sub saveJoystickSettings(ByVal path As String)
            Dim writer As New XmlTextWriter(path, System.Text.Encoding.UTF8)
            writer.Formatting = Formatting.Indented
            writer.WriteStartElement("joystickSettings")
            writer.WriteElementString("movementTolerance", CStr(movementTolerance))
            writer.WriteElementString("mouseSpeed", CStr(mouseSpeed))
            writer.WriteElementString("deviceGuid", deviceGuid.ToString())
            writer.WriteEndElement()
            writer.Close()
        End Sub

    End Class

End Namespace
