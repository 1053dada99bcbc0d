Namespace Global.CoreClasses

    ''' <summary>
    ''' What the whole program shares: the one controller and the layout choices that
    ''' drawWheelText reads.
    ''' </summary>
    Public Module AppState
        Public Joystick As New clsJoystickSlim
        Public IsForScrollGames As Boolean = False
        Public IsForAlternateWheel As Boolean = False
    End Module

End Namespace
