<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial NotInheritable Class AboutForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AboutForm))
        Me._balloonTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.lblDefinitions = New System.Windows.Forms.Label()
        Me.lblSupportForm = New System.Windows.Forms.Label()
        Me.lblBy = New System.Windows.Forms.Label()
        Me.lblWebsiteElsavexComputers = New System.Windows.Forms.Label()
        Me.lblVersion = New System.Windows.Forms.Label()
        Me.lblEmail = New System.Windows.Forms.Label()
        Me.lblWebsite = New System.Windows.Forms.Label()
        Me.lblForum = New System.Windows.Forms.Label()
        Me.lblFax = New System.Windows.Forms.Label()
        Me.lblPhone = New System.Windows.Forms.Label()
        Me.lblContact = New System.Windows.Forms.Label()
        Me.lblAddress = New System.Windows.Forms.Label()
        Me.lblCopyright = New System.Windows.Forms.Label()
        Me.CloseButton = New System.Windows.Forms.Button()
        Me.lblVideos = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        '_balloonTip
        '
        Me._balloonTip.IsBalloon = True
        '
        'lblDefinitions
        '
        Me.lblDefinitions.BackColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(215, Byte), Integer))
        Me.lblDefinitions.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDefinitions.Font = New System.Drawing.Font(StringTable.GetString(-945321334), 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDefinitions.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDefinitions.Location = New System.Drawing.Point(13, 273)
        Me.lblDefinitions.Name = StringTable.GetString(-945321314)
        Me.lblDefinitions.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDefinitions.Size = New System.Drawing.Size(337, 24)
        Me.lblDefinitions.TabIndex = 14
        Me.lblDefinitions.Text = StringTable.GetString(-945321237)
        '
        'lblSupportForm
        '
        Me.lblSupportForm.BackColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(215, Byte), Integer))
        Me.lblSupportForm.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSupportForm.Font = New System.Drawing.Font(StringTable.GetString(-945321334), 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSupportForm.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSupportForm.Location = New System.Drawing.Point(12, 73)
        Me.lblSupportForm.Name = StringTable.GetString(-945321230)
        Me.lblSupportForm.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSupportForm.Size = New System.Drawing.Size(430, 16)
        Me.lblSupportForm.TabIndex = 13
        Me.lblSupportForm.Text = StringTable.GetString(-945321249)
        '
        'lblBy
        '
        Me.lblBy.BackColor = System.Drawing.Color.Transparent
        Me.lblBy.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblBy.Font = New System.Drawing.Font(StringTable.GetString(-945321334), 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBy.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblBy.Location = New System.Drawing.Point(17, 212)
        Me.lblBy.Name = StringTable.GetString(-945321624)
        Me.lblBy.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblBy.Size = New System.Drawing.Size(101, 24)
        Me.lblBy.TabIndex = 4
        Me.lblBy.Text = StringTable.GetString(-945321604)
        '
        'lblWebsiteElsavexComputers
        '
        Me.lblWebsiteElsavexComputers.BackColor = System.Drawing.Color.Transparent
        Me.lblWebsiteElsavexComputers.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblWebsiteElsavexComputers.Font = New System.Drawing.Font(StringTable.GetString(-945321334), 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWebsiteElsavexComputers.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblWebsiteElsavexComputers.Location = New System.Drawing.Point(62, 203)
        Me.lblWebsiteElsavexComputers.Name = StringTable.GetString(-945321611)
        Me.lblWebsiteElsavexComputers.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblWebsiteElsavexComputers.Size = New System.Drawing.Size(254, 33)
        Me.lblWebsiteElsavexComputers.TabIndex = 5
        Me.lblWebsiteElsavexComputers.Text = StringTable.GetString(-945321637)
        '
        'lblVersion
        '
        Me.lblVersion.BackColor = System.Drawing.Color.Transparent
        Me.lblVersion.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblVersion.Font = New System.Drawing.Font(StringTable.GetString(-945321334), 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVersion.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblVersion.Location = New System.Drawing.Point(194, 26)
        Me.lblVersion.Name = StringTable.GetString(-945321540)
        Me.lblVersion.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblVersion.Size = New System.Drawing.Size(255, 15)
        Me.lblVersion.TabIndex = 2
        Me.lblVersion.Text = StringTable.GetString(-945321587)
        '
        'lblEmail
        '
        Me.lblEmail.BackColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(215, Byte), Integer))
        Me.lblEmail.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblEmail.Font = New System.Drawing.Font(StringTable.GetString(-945321334), 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEmail.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblEmail.Location = New System.Drawing.Point(12, 89)
        Me.lblEmail.Name = StringTable.GetString(-945321574)
        Me.lblEmail.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblEmail.Size = New System.Drawing.Size(429, 16)
        Me.lblEmail.TabIndex = 12
        Me.lblEmail.Text = StringTable.GetString(-945321495)
        '
        'lblWebsite
        '
        Me.lblWebsite.BackColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(215, Byte), Integer))
        Me.lblWebsite.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblWebsite.Font = New System.Drawing.Font(StringTable.GetString(-945321334), 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWebsite.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblWebsite.Location = New System.Drawing.Point(12, 41)
        Me.lblWebsite.Name = StringTable.GetString(-945321536)
        Me.lblWebsite.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblWebsite.Size = New System.Drawing.Size(429, 16)
        Me.lblWebsite.TabIndex = 11
        Me.lblWebsite.Text = StringTable.GetString(-945321519)
        '
        'lblForum
        '
        Me.lblForum.BackColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(215, Byte), Integer))
        Me.lblForum.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblForum.Font = New System.Drawing.Font(StringTable.GetString(-945321334), 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblForum.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblForum.Location = New System.Drawing.Point(12, 57)
        Me.lblForum.Name = StringTable.GetString(-945321975)
        Me.lblForum.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblForum.Size = New System.Drawing.Size(429, 16)
        Me.lblForum.TabIndex = 10
        Me.lblForum.Text = StringTable.GetString(-945321960)
        '
        'lblFax
        '
        Me.lblFax.BackColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(215, Byte), Integer))
        Me.lblFax.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFax.Font = New System.Drawing.Font(StringTable.GetString(-945321334), 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFax.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFax.Location = New System.Drawing.Point(12, 121)
        Me.lblFax.Name = StringTable.GetString(-945321818)
        Me.lblFax.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFax.Size = New System.Drawing.Size(437, 16)
        Me.lblFax.TabIndex = 9
        Me.lblFax.Text = StringTable.GetString(-945321797)
        '
        'lblPhone
        '
        Me.lblPhone.BackColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(215, Byte), Integer))
        Me.lblPhone.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPhone.Font = New System.Drawing.Font(StringTable.GetString(-945321334), 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPhone.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPhone.Location = New System.Drawing.Point(12, 105)
        Me.lblPhone.Name = StringTable.GetString(-945321853)
        Me.lblPhone.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPhone.Size = New System.Drawing.Size(430, 16)
        Me.lblPhone.TabIndex = 8
        Me.lblPhone.Text = StringTable.GetString(-945321838)
        '
        'lblContact
        '
        Me.lblContact.BackColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(215, Byte), Integer))
        Me.lblContact.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblContact.Font = New System.Drawing.Font(StringTable.GetString(-945321334), 13.5!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblContact.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblContact.Location = New System.Drawing.Point(12, 9)
        Me.lblContact.Name = StringTable.GetString(-945321740)
        Me.lblContact.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblContact.Size = New System.Drawing.Size(243, 25)
        Me.lblContact.TabIndex = 7
        Me.lblContact.Text = StringTable.GetString(-945321787)
        '
        'lblAddress
        '
        Me.lblAddress.BackColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(215, Byte), Integer))
        Me.lblAddress.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAddress.Font = New System.Drawing.Font(StringTable.GetString(-945321334), 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAddress.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAddress.Location = New System.Drawing.Point(13, 184)
        Me.lblAddress.Name = StringTable.GetString(-945321772)
        Me.lblAddress.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAddress.Size = New System.Drawing.Size(429, 33)
        Me.lblAddress.TabIndex = 6
        Me.lblAddress.Text = StringTable.GetString(-945322203)
        '
        'lblCopyright
        '
        Me.lblCopyright.BackColor = System.Drawing.Color.Transparent
        Me.lblCopyright.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCopyright.Font = New System.Drawing.Font(StringTable.GetString(-945321334), 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCopyright.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCopyright.Location = New System.Drawing.Point(13, 236)
        Me.lblCopyright.Name = StringTable.GetString(-945322118)
        Me.lblCopyright.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCopyright.Size = New System.Drawing.Size(346, 37)
        Me.lblCopyright.TabIndex = 3
        Me.lblCopyright.Text = StringTable.GetString(-945322171)
        '
        'CloseButton
        '
        Me.CloseButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CloseButton.Location = New System.Drawing.Point(364, 247)
        Me.CloseButton.Name = StringTable.GetString(-945322002)
        Me.CloseButton.Size = New System.Drawing.Size(78, 52)
        Me.CloseButton.TabIndex = 17
        Me.CloseButton.Text = StringTable.GetString(-945321987)
        Me.CloseButton.UseVisualStyleBackColor = True
        '
        'lblVideos
        '
        Me.lblVideos.BackColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(215, Byte), Integer))
        Me.lblVideos.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblVideos.Font = New System.Drawing.Font(StringTable.GetString(-945321334), 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVideos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblVideos.Location = New System.Drawing.Point(13, 151)
        Me.lblVideos.Name = StringTable.GetString(-945321993)
        Me.lblVideos.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblVideos.Size = New System.Drawing.Size(176, 21)
        Me.lblVideos.TabIndex = 19
        Me.lblVideos.Text = StringTable.GetString(-945322041)
        '
        'AboutForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(215, Byte), Integer))
        Me.BackgroundImage = CType(resources.GetObject(StringTable.GetString(-945322463)), System.Drawing.Image)
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ClientSize = New System.Drawing.Size(450, 302)
        Me.Controls.Add(Me.lblVideos)
        Me.Controls.Add(Me.CloseButton)
        Me.Controls.Add(Me.lblWebsiteElsavexComputers)
        Me.Controls.Add(Me.lblDefinitions)
        Me.Controls.Add(Me.lblSupportForm)
        Me.Controls.Add(Me.lblBy)
        Me.Controls.Add(Me.lblVersion)
        Me.Controls.Add(Me.lblEmail)
        Me.Controls.Add(Me.lblWebsite)
        Me.Controls.Add(Me.lblForum)
        Me.Controls.Add(Me.lblFax)
        Me.Controls.Add(Me.lblPhone)
        Me.Controls.Add(Me.lblContact)
        Me.Controls.Add(Me.lblAddress)
        Me.Controls.Add(Me.lblCopyright)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font(StringTable.GetString(-945321334), 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject(StringTable.GetString(-945322491)), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(363, 190)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = StringTable.GetString(-945322474)
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = StringTable.GetString(-945322395)
        Me.ResumeLayout(False)

    End Sub

    Public _balloonTip As System.Windows.Forms.ToolTip
    Public WithEvents lblDefinitions As System.Windows.Forms.Label
    Public WithEvents lblSupportForm As System.Windows.Forms.Label
    Public WithEvents lblBy As System.Windows.Forms.Label
    Public WithEvents lblWebsiteElsavexComputers As System.Windows.Forms.Label
    Public WithEvents lblVersion As System.Windows.Forms.Label
    Public WithEvents lblEmail As System.Windows.Forms.Label
    Public WithEvents lblWebsite As System.Windows.Forms.Label
    Public WithEvents lblForum As System.Windows.Forms.Label
    Public WithEvents lblFax As System.Windows.Forms.Label
    Public WithEvents lblPhone As System.Windows.Forms.Label
    Public WithEvents lblContact As System.Windows.Forms.Label
    Public WithEvents lblAddress As System.Windows.Forms.Label
    Public WithEvents lblCopyright As System.Windows.Forms.Label
    Friend WithEvents CloseButton As System.Windows.Forms.Button
    Public WithEvents lblVideos As System.Windows.Forms.Label
End Class
