<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmSpeedWheelViewer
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
    Friend WithEvents PollTimer As System.Windows.Forms.Timer

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSpeedWheelViewer))
        Me.PollTimer = New System.Windows.Forms.Timer(Me.components)
        Me.GraphicsTimer = New System.Windows.Forms.Timer(Me.components)
        Me.Help = New System.Windows.Forms.HelpProvider()
        Me.SuspendLayout()
        '
        'PollTimer
        '
        Me.PollTimer.Interval = 10
        '
        'GraphicsTimer
        '
        Me.GraphicsTimer.Interval = 1000
        '
        'Help
        '
        Me.Help.HelpNamespace = StringTable.cg(-945318605)
        '
        'frmSpeedWheelViewer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(535, 562)
        Me.Help.SetHelpKeyword(Me, StringTable.cg(-945318491))
        Me.Help.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.TopicId)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = StringTable.cg(-945318514)
        Me.Help.SetShowHelp(Me, True)
        Me.Text = StringTable.cg(-945318512)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GraphicsTimer As System.Windows.Forms.Timer
    Friend WithEvents Help As System.Windows.Forms.HelpProvider

End Class
