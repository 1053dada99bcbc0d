Imports System.Reflection
Imports SlimDX.DirectInput

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Builds the overlay as its Load does up to the activation check, which the licence stand-in
''' refuses, and reaches the members that the program keeps private.
''' </summary>
Public Module Harness

    Public ReadOnly ShippedSet As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "wheelSet0.xml")

    ''' <summary>
    ''' A new empty folder under the temporary folder, its path ending in a separator.
    ''' </summary>
    Public Function NewFolder() As String
        Dim folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName()) & Path.DirectorySeparatorChar
        Directory.CreateDirectory(folder)
        Return folder
    End Function

    ''' <summary>
    ''' A new folder holding one set file per name, each the shipped set renamed.
    ''' </summary>
    Public Function SetFolder(ParamArray names() As String) As String
        Dim sets As New SpeedWheel.clsWheelSets
        For Each name As String In names
            Dim theSet As New SpeedWheel.clsWheelSets.WheelSet
            sets.loadWheelMode(ShippedSet, theSet)
            theSet.Name = name
            sets.wheelSetList.Add(theSet)
        Next
        Dim folder As String = NewFolder()
        sets.saveSetsAll(folder)
        Return folder
    End Function

    ''' <summary>
    ''' A fresh default overlay with the sets in folder, set 0's wheels, the virtual controller at
    ''' rest and its Load handler taken off.
    ''' </summary>
    Public Function BuildOverlay(folder As String) As SpeedWheel.frmSpeedWheelViewer
        SpeedWheel.My.MyProject.Forms.frmSpeedWheelViewer = Nothing
        Dim overlay As SpeedWheel.frmSpeedWheelViewer = SpeedWheel.My.MyProject.Forms.frmSpeedWheelViewer
        Dim load As MethodInfo = GetType(SpeedWheel.frmSpeedWheelViewer).GetMethod("frmSpeedWheelViewer_Load", BindingFlags.NonPublic Or BindingFlags.Instance)
        RemoveHandler overlay.Load, DirectCast([Delegate].CreateDelegate(GetType(EventHandler), overlay, load), EventHandler)
        ReleaseController()
        overlay.wheelSets.LoadSetsAndWheels(folder, overlay.wheelSets)
        overlay.selectedLeftWheel = overlay.wheelSets.wheelSetList(0).Wheels(0)
        overlay.selectedRightWheel = overlay.wheelSets.wheelSetList(0).Wheels(1)
        overlay.checkRightStickZ()
        AppState.Joystick.CreateDevice(overlay.Handle, Guid.Empty)
        Return overlay
    End Function

    Public Sub ReleaseController()
        Dim state As JoystickState = VirtualController.State
        state.X = 0 : state.Y = 0 : state.Z = 0
        state.RotationX = 0 : state.RotationY = 0 : state.RotationZ = 0
        Array.Clear(state.GetButtons(), 0, state.GetButtons().Length)
        state.GetPointOfViewControllers()(0) = -1
    End Sub

    Public Function Field(target As Object, name As String) As Object
        Return target.GetType().GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(target)
    End Function

    Public Sub SetField(target As Object, name As String, value As Object)
        target.GetType().GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(target, value)
    End Sub

    Public Function Invoke(target As Object, name As String, ParamArray args() As Object) As Object
        Return target.GetType().GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).Invoke(target, args)
    End Function

    ''' <summary>
    ''' Runs action and returns what it printed: the keyboard and mouse stand-ins print there.
    ''' </summary>
    Public Function Printed(action As Action) As String
        Dim saved As TextWriter = Console.Out
        Dim captured As New StringWriter()
        Console.SetOut(captured)
        Try
            action()
        Finally
            Console.SetOut(saved)
        End Try
        Return captured.ToString()
    End Function

End Module
