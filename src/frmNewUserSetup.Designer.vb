<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNewUserSetup
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmNewUserSetup))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.RightLabel = New System.Windows.Forms.Label()
        Me.LeftLabel = New System.Windows.Forms.Label()
        Me.DownLabel = New System.Windows.Forms.Label()
        Me.UpLabel = New System.Windows.Forms.Label()
        Me.RightShiftLabel = New System.Windows.Forms.Label()
        Me.LeftShiftLabel = New System.Windows.Forms.Label()
        Me.XLabel = New System.Windows.Forms.Label()
        Me.ALabel = New System.Windows.Forms.Label()
        Me.BLabel = New System.Windows.Forms.Label()
        Me.YLabel = New System.Windows.Forms.Label()
        Me.UpperLeftLabel = New System.Windows.Forms.Label()
        Me.LowerLeftLabel = New System.Windows.Forms.Label()
        Me.UpperRightLabel = New System.Windows.Forms.Label()
        Me.LowerRightLabel = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.PollJoystickTimer = New System.Windows.Forms.Timer(Me.components)
        Me.OkButton = New System.Windows.Forms.Button()
        Me.InstructionsLabel = New System.Windows.Forms.Label()
        Me.PercentCompleteLabel = New System.Windows.Forms.Label()
        Me.TempLabel = New System.Windows.Forms.Label()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Navy
        Me.Panel1.Controls.Add(Me.RightLabel)
        Me.Panel1.Controls.Add(Me.LeftLabel)
        Me.Panel1.Controls.Add(Me.DownLabel)
        Me.Panel1.Controls.Add(Me.UpLabel)
        Me.Panel1.Controls.Add(Me.RightShiftLabel)
        Me.Panel1.Controls.Add(Me.LeftShiftLabel)
        Me.Panel1.Controls.Add(Me.XLabel)
        Me.Panel1.Controls.Add(Me.ALabel)
        Me.Panel1.Controls.Add(Me.BLabel)
        Me.Panel1.Controls.Add(Me.YLabel)
        Me.Panel1.Controls.Add(Me.UpperLeftLabel)
        Me.Panel1.Controls.Add(Me.LowerLeftLabel)
        Me.Panel1.Controls.Add(Me.UpperRightLabel)
        Me.Panel1.Controls.Add(Me.LowerRightLabel)
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Location = New System.Drawing.Point(8, 6)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(539, 326)
        Me.Panel1.TabIndex = 0
        '
        'RightLabel
        '
        Me.RightLabel.AutoSize = True
        Me.RightLabel.BackColor = System.Drawing.Color.Black
        Me.RightLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RightLabel.ForeColor = System.Drawing.Color.White
        Me.RightLabel.Location = New System.Drawing.Point(204, 184)
        Me.RightLabel.Name = "RightLabel"
        Me.RightLabel.Size = New System.Drawing.Size(52, 20)
        Me.RightLabel.TabIndex = 14
        Me.RightLabel.Text = "CENTER"
        '
        'LeftLabel
        '
        Me.LeftLabel.AutoSize = True
        Me.LeftLabel.BackColor = System.Drawing.Color.Black
        Me.LeftLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LeftLabel.ForeColor = System.Drawing.Color.White
        Me.LeftLabel.Location = New System.Drawing.Point(81, 184)
        Me.LeftLabel.Name = "LeftLabel"
        Me.LeftLabel.Size = New System.Drawing.Size(41, 20)
        Me.LeftLabel.TabIndex = 13
        Me.LeftLabel.Text = "SCAN"
        '
        'DownLabel
        '
        Me.DownLabel.AutoSize = True
        Me.DownLabel.BackColor = System.Drawing.Color.Black
        Me.DownLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DownLabel.ForeColor = System.Drawing.Color.White
        Me.DownLabel.Location = New System.Drawing.Point(130, 219)
        Me.DownLabel.Name = "DownLabel"
        Me.DownLabel.Size = New System.Drawing.Size(54, 20)
        Me.DownLabel.TabIndex = 12
        Me.DownLabel.Text = "VOLUME"
        '
        'UpLabel
        '
        Me.UpLabel.AutoSize = True
        Me.UpLabel.BackColor = System.Drawing.Color.Black
        Me.UpLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UpLabel.ForeColor = System.Drawing.Color.White
        Me.UpLabel.Location = New System.Drawing.Point(141, 133)
        Me.UpLabel.Name = "UpLabel"
        Me.UpLabel.Size = New System.Drawing.Size(32, 20)
        Me.UpLabel.TabIndex = 11
        Me.UpLabel.Text = "ZOOM"
        '
        'RightShiftLabel
        '
        Me.RightShiftLabel.AutoSize = True
        Me.RightShiftLabel.BackColor = System.Drawing.Color.Black
        Me.RightShiftLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RightShiftLabel.ForeColor = System.Drawing.Color.White
        Me.RightShiftLabel.Location = New System.Drawing.Point(288, 275)
        Me.RightShiftLabel.Name = "RightShiftLabel"
        Me.RightShiftLabel.Size = New System.Drawing.Size(156, 20)
        Me.RightShiftLabel.TabIndex = 10
        Me.RightShiftLabel.Text = "DRAG'N'DROP"
        '
        'LeftShiftLabel
        '
        Me.LeftShiftLabel.AutoSize = True
        Me.LeftShiftLabel.BackColor = System.Drawing.Color.Black
        Me.LeftShiftLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LeftShiftLabel.ForeColor = System.Drawing.Color.White
        Me.LeftShiftLabel.Location = New System.Drawing.Point(117, 275)
        Me.LeftShiftLabel.Name = "LeftShiftLabel"
        Me.LeftShiftLabel.Size = New System.Drawing.Size(145, 20)
        Me.LeftShiftLabel.TabIndex = 9
        Me.LeftShiftLabel.Text = "CHANGE WHEEL"
        '
        'XLabel
        '
        Me.XLabel.AutoSize = True
        Me.XLabel.BackColor = System.Drawing.Color.Black
        Me.XLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XLabel.ForeColor = System.Drawing.Color.White
        Me.XLabel.Location = New System.Drawing.Point(321, 174)
        Me.XLabel.Name = "XLabel"
        Me.XLabel.Size = New System.Drawing.Size(21, 20)
        Me.XLabel.TabIndex = 8
        Me.XLabel.Text = "X"
        '
        'ALabel
        '
        Me.ALabel.AutoSize = True
        Me.ALabel.BackColor = System.Drawing.Color.Black
        Me.ALabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ALabel.ForeColor = System.Drawing.Color.White
        Me.ALabel.Location = New System.Drawing.Point(377, 219)
        Me.ALabel.Name = "ALabel"
        Me.ALabel.Size = New System.Drawing.Size(21, 20)
        Me.ALabel.TabIndex = 7
        Me.ALabel.Text = "A"
        '
        'BLabel
        '
        Me.BLabel.AutoSize = True
        Me.BLabel.BackColor = System.Drawing.Color.Black
        Me.BLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BLabel.ForeColor = System.Drawing.Color.White
        Me.BLabel.Location = New System.Drawing.Point(432, 174)
        Me.BLabel.Name = "BLabel"
        Me.BLabel.Size = New System.Drawing.Size(21, 20)
        Me.BLabel.TabIndex = 6
        Me.BLabel.Text = "B"
        '
        'YLabel
        '
        Me.YLabel.AutoSize = True
        Me.YLabel.BackColor = System.Drawing.Color.Black
        Me.YLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.YLabel.ForeColor = System.Drawing.Color.White
        Me.YLabel.Location = New System.Drawing.Point(377, 120)
        Me.YLabel.Name = "YLabel"
        Me.YLabel.Size = New System.Drawing.Size(21, 20)
        Me.YLabel.TabIndex = 5
        Me.YLabel.Text = "Y"
        '
        'UpperLeftLabel
        '
        Me.UpperLeftLabel.AutoSize = True
        Me.UpperLeftLabel.BackColor = System.Drawing.Color.Black
        Me.UpperLeftLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UpperLeftLabel.ForeColor = System.Drawing.Color.White
        Me.UpperLeftLabel.Location = New System.Drawing.Point(21, 83)
        Me.UpperLeftLabel.Name = "UpperLeftLabel"
        Me.UpperLeftLabel.Size = New System.Drawing.Size(95, 20)
        Me.UpperLeftLabel.TabIndex = 4
        Me.UpperLeftLabel.Text = "Left Stick ---"
        '
        'LowerLeftLabel
        '
        Me.LowerLeftLabel.AutoSize = True
        Me.LowerLeftLabel.BackColor = System.Drawing.Color.Black
        Me.LowerLeftLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LowerLeftLabel.ForeColor = System.Drawing.Color.White
        Me.LowerLeftLabel.Location = New System.Drawing.Point(34, 50)
        Me.LowerLeftLabel.Name = "LowerLeftLabel"
        Me.LowerLeftLabel.Size = New System.Drawing.Size(94, 20)
        Me.LowerLeftLabel.TabIndex = 3
        Me.LowerLeftLabel.Text = "Trigger Left"
        '
        'UpperRightLabel
        '
        Me.UpperRightLabel.AutoSize = True
        Me.UpperRightLabel.BackColor = System.Drawing.Color.Black
        Me.UpperRightLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UpperRightLabel.ForeColor = System.Drawing.Color.White
        Me.UpperRightLabel.Location = New System.Drawing.Point(418, 83)
        Me.UpperRightLabel.Name = "UpperRightLabel"
        Me.UpperRightLabel.Size = New System.Drawing.Size(106, 20)
        Me.UpperRightLabel.TabIndex = 2
        Me.UpperRightLabel.Text = "Change Color"
        '
        'LowerRightLabel
        '
        Me.LowerRightLabel.AutoSize = True
        Me.LowerRightLabel.BackColor = System.Drawing.Color.Black
        Me.LowerRightLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LowerRightLabel.ForeColor = System.Drawing.Color.White
        Me.LowerRightLabel.Location = New System.Drawing.Point(377, 50)
        Me.LowerRightLabel.Name = "LowerRightLabel"
        Me.LowerRightLabel.Size = New System.Drawing.Size(105, 20)
        Me.LowerRightLabel.TabIndex = 1
        Me.LowerRightLabel.Text = "Trigger Right"
        '
        'PictureBox1
        '
        Me.PictureBox1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.PictureBox1.Image = CType(ResourceBundle.buttons, System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(85, 23)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(365, 292)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'PollJoystickTimer
        '
        Me.PollJoystickTimer.Enabled = True
        '
        'OkButton
        '
        Me.OkButton.Enabled = False
        Me.OkButton.Location = New System.Drawing.Point(444, 351)
        Me.OkButton.Name = "OkButton"
        Me.OkButton.Size = New System.Drawing.Size(102, 66)
        Me.OkButton.TabIndex = 1
        Me.OkButton.Text = "Ok"
        Me.OkButton.UseVisualStyleBackColor = True
        '
        'InstructionsLabel
        '
        Me.InstructionsLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.InstructionsLabel.Location = New System.Drawing.Point(12, 335)
        Me.InstructionsLabel.Name = "InstructionsLabel"
        Me.InstructionsLabel.Size = New System.Drawing.Size(413, 82)
        Me.InstructionsLabel.TabIndex = 2
        Me.InstructionsLabel.Text = "Instructions: Put your WHEEL in center super slow move and new wheel super slow (" & _
    "so the computer does not think the wheel is moving)" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.InstructionsLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PercentCompleteLabel
        '
        Me.PercentCompleteLabel.Location = New System.Drawing.Point(379, 335)
        Me.PercentCompleteLabel.Name = "PercentCompleteLabel"
        Me.PercentCompleteLabel.Size = New System.Drawing.Size(167, 23)
        Me.PercentCompleteLabel.TabIndex = 3
        Me.PercentCompleteLabel.Text = "Your Progress="
        Me.PercentCompleteLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'TempLabel
        '
        Me.TempLabel.AutoSize = True
        Me.TempLabel.Location = New System.Drawing.Point(16, 403)
        Me.TempLabel.Name = "TempLabel"
        Me.TempLabel.Size = New System.Drawing.Size(39, 13)
        Me.TempLabel.TabIndex = 4
        Me.TempLabel.Text = "Label1"
        Me.TempLabel.Visible = False
        '
        'frmNewUserSetup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(562, 423)
        Me.Controls.Add(Me.TempLabel)
        Me.Controls.Add(Me.InstructionsLabel)
        Me.Controls.Add(Me.OkButton)
        Me.Controls.Add(Me.PercentCompleteLabel)
        Me.Controls.Add(Me.Panel1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmNewUserSetup"
        Me.Text = "SpeedWheel Get To Know"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents RightLabel As System.Windows.Forms.Label
    Friend WithEvents LeftLabel As System.Windows.Forms.Label
    Friend WithEvents DownLabel As System.Windows.Forms.Label
    Friend WithEvents UpLabel As System.Windows.Forms.Label
    Friend WithEvents RightShiftLabel As System.Windows.Forms.Label
    Friend WithEvents LeftShiftLabel As System.Windows.Forms.Label
    Friend WithEvents XLabel As System.Windows.Forms.Label
    Friend WithEvents ALabel As System.Windows.Forms.Label
    Friend WithEvents BLabel As System.Windows.Forms.Label
    Friend WithEvents YLabel As System.Windows.Forms.Label
    Friend WithEvents UpperLeftLabel As System.Windows.Forms.Label
    Friend WithEvents LowerLeftLabel As System.Windows.Forms.Label
    Friend WithEvents UpperRightLabel As System.Windows.Forms.Label
    Friend WithEvents LowerRightLabel As System.Windows.Forms.Label
    Friend WithEvents PollJoystickTimer As System.Windows.Forms.Timer
    Friend WithEvents OkButton As System.Windows.Forms.Button
    Friend WithEvents InstructionsLabel As System.Windows.Forms.Label
    Friend WithEvents PercentCompleteLabel As System.Windows.Forms.Label
    Friend WithEvents TempLabel As System.Windows.Forms.Label


End Class
