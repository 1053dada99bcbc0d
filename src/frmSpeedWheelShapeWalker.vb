''' <summary>
''' Changes the shape of the overlay's current set: adds design 1 as a new set and selects it,
''' or opens or saves one of the set's wheels as a wheel file.
''' </summary>
Public Class frmSpeedWheelShapeWalker
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The path that Open reads from and Save writes to, used exactly as typed.
    ''' </summary>
    Friend WithEvents WheelFileBox As TextBox
    Friend WithEvents RightWheelBox As CheckBox
    Friend WithEvents Design1Button As Button
    Friend WithEvents OpenButton As Button
    Friend WithEvents SaveButton As Button

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.WheelFileBox = New TextBox With {.Location = New Point(12, 12), .Size = New Size(260, 20), .Name = "WheelFileBox"}
        Me.RightWheelBox = New CheckBox With {.Location = New Point(12, 40), .Size = New Size(260, 20), .Name = "RightWheelBox", .Text = "Right wheel"}
        Me.Design1Button = New Button With {.Location = New Point(12, 68), .Size = New Size(80, 26), .Name = "Design1Button", .Text = "Design 1"}
        Me.OpenButton = New Button With {.Location = New Point(102, 68), .Size = New Size(80, 26), .Name = "OpenButton", .Text = "Open"}
        Me.SaveButton = New Button With {.Location = New Point(192, 68), .Size = New Size(80, 26), .Name = "SaveButton", .Text = "Save"}
        Me.ClientSize = New Size(284, 106)
        Me.Controls.AddRange(New Control() {WheelFileBox, RightWheelBox, Design1Button, OpenButton, SaveButton})
        Me.FormBorderStyle = FormBorderStyle.FixedToolWindow
        Me.Name = "frmSpeedWheelShapeWalker"
        Me.Text = "SpeedWheel Shape"
    End Sub

    ''' <summary>
    ''' Picks the current set's wheel that Open and Save act on: index 0 when the box is clear, 1
    ''' when Right wheel is checked.
    ''' </summary>
    Private ReadOnly Property wheelIndex As Integer
        Get
            Return If(RightWheelBox.Checked, 1, 0)
        End Get
    End Property

    ''' <summary>
    ''' Selects the overlay's current set again, so that it shows the set's wheels as they are now.
    ''' </summary>
    Private Sub showCurrentSet()
        ' The viewer takes the set's wheels again from its current index, then checks the right
        ' stick, and only then redraws.
        With My.Forms.frmSpeedWheelViewer
            .selectWheelSet(.wheelSets.selectedSet)
            .checkRightStickZ()
            .drawForm()
        End With
    End Sub

    Private Sub Design1Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Design1Button.Click
        Dim sets As clsWheelSets = My.Forms.frmSpeedWheelViewer.wheelSets
        ' Both new wheels are built from the button spots of the viewer's current left wheel.
        Dim buttonSpots As List(Of ButtonSpot) = My.Forms.frmSpeedWheelViewer.selectedLeftWheel.theListOfButtonSpots
        sets.addSet(Design1Button.Text, clsWheel.createWheelDesign1LowerCaseLeft(buttonSpots), clsWheel.createWheelDesign1UpperCaseRight(buttonSpots))
        ' Selects the last set in wheelSetList, where the new design is expected to be.
        sets.selectedSet = sets.wheelSetList.Count - 1
        showCurrentSet()
    End Sub

    Private Sub OpenButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OpenButton.Click
        Dim sets As clsWheelSets = My.Forms.frmSpeedWheelViewer.wheelSets
        Dim wheel As New clsWheel
        ' The chosen wheel is replaced, and the overlay refreshed, only when the file opens;
        ' otherwise the set stays as it was.
        If clsWheel.openUnicodeWheelUTF16(WheelFileBox.Text, wheel) Then
            sets.wheelSetList(sets.selectedSet).Wheels(wheelIndex) = wheel
            showCurrentSet()
        End If
    End Sub

    ''' <summary>
    ''' Save does not refresh the overlay, since nothing it shows changes.
    ''' </summary>
    Private Sub SaveButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SaveButton.Click
        Dim sets As clsWheelSets = My.Forms.frmSpeedWheelViewer.wheelSets
        clsWheel.saveUnicodeWheel(WheelFileBox.Text, sets.wheelSetList(sets.selectedSet).Wheels(wheelIndex), String.Empty)
    End Sub

End Class
