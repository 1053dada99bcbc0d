Namespace Global.CoreClasses

    ''' <summary>
    ''' Which lookups a button spot answers to (clsWheel.FindButtonPressIndex).
    ''' </summary>
    Public Enum ButtonMode
        KeyboardOnly = 0
        WheelOnly = 1
        UnicodeOnly = 2
        Both = 3
        ScrollOnly = 4
    End Enum

    ''' <summary>
    ''' The eight stick directions, clockwise from north. drawWheelText puts direction i at
    ''' i * 45 - 90 degrees.
    ''' </summary>
    Public Enum Direction
        codeNorth = 0
        codeNorthEast = 1
        codeEast = 2
        codeSouthEast = 3
        codeSouth = 4
        codeSouthWest = 5
        codeWest = 6
        codeNorthWest = 7
    End Enum

    ''' <summary>
    ''' One spot on a wheel. Functional is what it types, ShiftedFunctional what it types with
    ''' capitals or shift; both are the stored names.
    ''' </summary>
    Public Class WheelSpot
        Public buttonSpotName As String = String.Empty
        Public buttonSpotNameUC As String = String.Empty
        Public RingNumber As Integer
        Public ItemType As String = String.Empty
        Public DirectionText As String = String.Empty
        Public theColor As Color
        Public theDirection As Direction

        Public Sub New()
        End Sub

        Public Sub New(ByVal name As String, ByVal nameUC As String, ByVal color As Color, ByVal ring As Integer, ByVal itemType As String, ByVal directionText As String)
            buttonSpotName = name
            buttonSpotNameUC = nameUC
            theColor = color
            RingNumber = ring
            Me.ItemType = itemType
            Me.DirectionText = directionText
        End Sub

        Public ReadOnly Property Functional As String
            Get
                Return buttonSpotName
            End Get
        End Property

        Public ReadOnly Property ShiftedFunctional As String
            Get
                Return buttonSpotNameUC
            End Get
        End Property

    End Class

    ''' <summary>
    ''' Ties a named spot (such as "Ring 2" or "TRIGGER_LEFT") to a controller input. Functional
    ''' and KeyStrokes are buttonSpotNameUC; Caption is the input's name, buttonJoystickName;
    ''' ButtonImg is the spot's name.
    ''' </summary>
    Public Class ButtonSpot
        Public buttonSpotName As String = String.Empty
        Public buttonSpotNameUC As String = String.Empty
        Public buttonJoystickName As String = String.Empty
        Public theColor As Color
        Public theWheelMode As ButtonMode

        Public ReadOnly Property Functional As String
            Get
                Return buttonSpotNameUC
            End Get
        End Property

        Public ReadOnly Property KeyStrokes As String
            Get
                Return buttonSpotNameUC
            End Get
        End Property

        Public Property Caption As String
            Get
                Return buttonJoystickName
            End Get
            Set(ByVal value As String)
                buttonJoystickName = value
            End Set
        End Property

        Public ReadOnly Property ButtonImg As String
            Get
                Return buttonSpotName
            End Get
        End Property

    End Class

End Namespace
