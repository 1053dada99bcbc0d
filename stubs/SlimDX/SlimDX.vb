' Stand-in for SlimDX's DirectInput, the DirectX game-controller library that this machine lacks.
' It holds one virtual game controller, always attached, whose axes, buttons and point-of-view
' hat a test or a try sets from code through VirtualController.State. Axes run from -1000 to
' 1000 with 0 at rest; a point-of-view hat reads -1 when centred, else hundredths of a degree
' clockwise from up. Only the members that SpeedWheel calls are here.
Namespace SlimDX.DirectInput

    Public Enum DeviceClass
        GameController = 4
    End Enum

    Public Enum DeviceEnumerationFlags
        AttachedOnly = 1
    End Enum

    <Flags()>
    Public Enum CooperativeLevel
        Exclusive = 1
        Nonexclusive = 2
        Foreground = 4
        Background = 8
    End Enum

    Public Class DeviceInstance
        Public ReadOnly Property InstanceGuid As Guid

        Public Sub New(ByVal instance As Guid)
            InstanceGuid = instance
        End Sub
    End Class

    Public Class JoystickState
        Public Property X As Integer
        Public Property Y As Integer
        Public Property Z As Integer
        Public Property RotationX As Integer
        Public Property RotationY As Integer
        Public Property RotationZ As Integer
        Private ReadOnly buttons(127) As Boolean
        Private ReadOnly pointOfViews() As Integer = {-1, -1, -1, -1}

        Public Function GetButtons() As Boolean()
            Return buttons
        End Function

        Public Function GetPointOfViewControllers() As Integer()
            Return pointOfViews
        End Function
    End Class

    ''' <summary>
    ''' The one virtual controller. Set State's axes, GetButtons()(n) and
    ''' GetPointOfViewControllers()(0) to move its sticks and press its buttons.
    ''' </summary>
    Public NotInheritable Class VirtualController
        Public Shared ReadOnly InstanceGuid As New Guid("6f1d2b60-d5a0-11cf-bfc7-444553540000")
        Public Shared ReadOnly State As New JoystickState()
    End Class

    Public Class DirectInput
        Public Function GetDevices(ByVal deviceClass As DeviceClass, ByVal flags As DeviceEnumerationFlags) As IList(Of DeviceInstance)
            Return New List(Of DeviceInstance) From {New DeviceInstance(VirtualController.InstanceGuid)}
        End Function
    End Class

    Public Class Joystick
        Private acquired As Boolean

        Public Sub New(ByVal directInput As DirectInput, ByVal instance As Guid)
            If instance <> VirtualController.InstanceGuid Then
                Throw New ArgumentException("No device with instance " & instance.ToString())
            End If
        End Sub

        Public Sub SetCooperativeLevel(ByVal windowHandle As IntPtr, ByVal level As CooperativeLevel)
        End Sub

        Public Sub Acquire()
            acquired = True
        End Sub

        Public Sub Unacquire()
            acquired = False
        End Sub

        ''' <summary>
        ''' Like DirectInput, reading a device that is not acquired fails.
        ''' </summary>
        Public Sub Poll()
            If Not acquired Then Throw New InvalidOperationException("The device is not acquired.")
        End Sub

        Public Function GetCurrentState() As JoystickState
            Poll()
            Return VirtualController.State
        End Function
    End Class

End Namespace
