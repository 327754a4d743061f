<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fclsZoneEdit
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents txtDescription As System.Windows.Forms.TextBox
    Friend WithEvents lblMaxVolume As System.Windows.Forms.Label
    Friend WithEvents nudMaxVolume As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblBalance As System.Windows.Forms.Label
    Friend WithEvents cboBalance As System.Windows.Forms.ComboBox
    Friend WithEvents lblBass As System.Windows.Forms.Label
    Friend WithEvents nudBass As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblTreble As System.Windows.Forms.Label
    Friend WithEvents nudTreble As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblVolumeResetLevel As System.Windows.Forms.Label
    Friend WithEvents nudVolumeResetLevel As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblSlaveToZone As System.Windows.Forms.Label
    Friend WithEvents nudSlaveToZone As System.Windows.Forms.NumericUpDown
    Friend WithEvents clbFeatures As System.Windows.Forms.CheckedListBox
    Friend WithEvents clbSources As System.Windows.Forms.CheckedListBox
    Friend WithEvents clbGroups As System.Windows.Forms.CheckedListBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblDescription = New System.Windows.Forms.Label
        Me.txtDescription = New System.Windows.Forms.TextBox
        Me.lblMaxVolume = New System.Windows.Forms.Label
        Me.nudMaxVolume = New System.Windows.Forms.NumericUpDown
        Me.lblBalance = New System.Windows.Forms.Label
        Me.cboBalance = New System.Windows.Forms.ComboBox
        Me.lblBass = New System.Windows.Forms.Label
        Me.nudBass = New System.Windows.Forms.NumericUpDown
        Me.lblTreble = New System.Windows.Forms.Label
        Me.nudTreble = New System.Windows.Forms.NumericUpDown
        Me.lblVolumeResetLevel = New System.Windows.Forms.Label
        Me.nudVolumeResetLevel = New System.Windows.Forms.NumericUpDown
        Me.lblSlaveToZone = New System.Windows.Forms.Label
        Me.nudSlaveToZone = New System.Windows.Forms.NumericUpDown
        Me.clbFeatures = New System.Windows.Forms.CheckedListBox
        Me.clbSources = New System.Windows.Forms.CheckedListBox
        Me.clbGroups = New System.Windows.Forms.CheckedListBox
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lblDescription
        '
        Me.lblDescription.Location = New System.Drawing.Point(8, 12)
        Me.lblDescription.Size = New System.Drawing.Size(140, 16)
        Me.lblDescription.Text = "Description"
        '
        'txtDescription
        '
        Me.txtDescription.Location = New System.Drawing.Point(152, 8)
        Me.txtDescription.MaxLength = 16
        Me.txtDescription.Size = New System.Drawing.Size(140, 20)
        Me.txtDescription.TabIndex = 0
        '
        'lblMaxVolume
        '
        Me.lblMaxVolume.Location = New System.Drawing.Point(8, 40)
        Me.lblMaxVolume.Size = New System.Drawing.Size(140, 16)
        Me.lblMaxVolume.Text = "Maximum Volume (dB)"
        '
        'nudMaxVolume
        '
        Me.nudMaxVolume.Increment = 2
        Me.nudMaxVolume.Location = New System.Drawing.Point(152, 36)
        Me.nudMaxVolume.Maximum = 0
        Me.nudMaxVolume.Minimum = -254
        Me.nudMaxVolume.Size = New System.Drawing.Size(80, 20)
        Me.nudMaxVolume.TabIndex = 1
        '
        'lblBalance
        '
        Me.lblBalance.Location = New System.Drawing.Point(8, 68)
        Me.lblBalance.Size = New System.Drawing.Size(140, 16)
        Me.lblBalance.Text = "Balance"
        '
        'cboBalance
        '
        Me.cboBalance.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBalance.Location = New System.Drawing.Point(152, 64)
        Me.cboBalance.Size = New System.Drawing.Size(80, 21)
        Me.cboBalance.TabIndex = 2
        '
        'lblBass
        '
        Me.lblBass.Location = New System.Drawing.Point(8, 96)
        Me.lblBass.Size = New System.Drawing.Size(140, 16)
        Me.lblBass.Text = "Bass (dB)"
        '
        'nudBass
        '
        Me.nudBass.Increment = 2
        Me.nudBass.Location = New System.Drawing.Point(152, 92)
        Me.nudBass.Maximum = 16
        Me.nudBass.Minimum = -14
        Me.nudBass.Size = New System.Drawing.Size(80, 20)
        Me.nudBass.TabIndex = 3
        '
        'lblTreble
        '
        Me.lblTreble.Location = New System.Drawing.Point(8, 124)
        Me.lblTreble.Size = New System.Drawing.Size(140, 16)
        Me.lblTreble.Text = "Treble (dB)"
        '
        'nudTreble
        '
        Me.nudTreble.Increment = 2
        Me.nudTreble.Location = New System.Drawing.Point(152, 120)
        Me.nudTreble.Maximum = 16
        Me.nudTreble.Minimum = -14
        Me.nudTreble.Size = New System.Drawing.Size(80, 20)
        Me.nudTreble.TabIndex = 4
        '
        'lblVolumeResetLevel
        '
        Me.lblVolumeResetLevel.Location = New System.Drawing.Point(8, 152)
        Me.lblVolumeResetLevel.Size = New System.Drawing.Size(140, 16)
        Me.lblVolumeResetLevel.Text = "Volume Reset Level"
        '
        'nudVolumeResetLevel
        '
        Me.nudVolumeResetLevel.Location = New System.Drawing.Point(152, 148)
        Me.nudVolumeResetLevel.Maximum = -1
        Me.nudVolumeResetLevel.Minimum = -255
        Me.nudVolumeResetLevel.Size = New System.Drawing.Size(80, 20)
        Me.nudVolumeResetLevel.TabIndex = 5
        '
        'lblSlaveToZone
        '
        Me.lblSlaveToZone.Location = New System.Drawing.Point(8, 180)
        Me.lblSlaveToZone.Size = New System.Drawing.Size(140, 16)
        Me.lblSlaveToZone.Text = "Slave to Zone (0 = none)"
        '
        'nudSlaveToZone
        '
        Me.nudSlaveToZone.Location = New System.Drawing.Point(152, 176)
        Me.nudSlaveToZone.Maximum = 20
        Me.nudSlaveToZone.Size = New System.Drawing.Size(80, 20)
        Me.nudSlaveToZone.TabIndex = 6
        '
        'clbFeatures
        '
        Me.clbFeatures.CheckOnClick = True
        Me.clbFeatures.Items.AddRange(New Object() {"Auto-Dim", "Volume Reset", "Disable IR", "Disable IR Pass-Through", "Secure Master", "Secure Menu", "No Source Ownership", "Loudness Compensation"})
        Me.clbFeatures.Location = New System.Drawing.Point(8, 208)
        Me.clbFeatures.Size = New System.Drawing.Size(284, 124)
        Me.clbFeatures.TabIndex = 7
        '
        'clbSources
        '
        Me.clbSources.CheckOnClick = True
        Me.clbSources.Items.AddRange(New Object() {"Source 1", "Source 2", "Source 3", "Source 4", "Source 5", "Source 6"})
        Me.clbSources.Location = New System.Drawing.Point(300, 8)
        Me.clbSources.Size = New System.Drawing.Size(140, 94)
        Me.clbSources.TabIndex = 8
        '
        'clbGroups
        '
        Me.clbGroups.CheckOnClick = True
        Me.clbGroups.Items.AddRange(New Object() {"Source Group 1", "Source Group 2", "Source Group 3", "Source Group 4"})
        Me.clbGroups.Location = New System.Drawing.Point(300, 112)
        Me.clbGroups.Size = New System.Drawing.Size(140, 64)
        Me.clbGroups.TabIndex = 9
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(284, 344)
        Me.btnOK.TabIndex = 10
        Me.btnOK.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(364, 344)
        Me.btnCancel.TabIndex = 11
        Me.btnCancel.Text = "Cancel"
        '
        'fclsZoneEdit
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(448, 376)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblDescription, Me.txtDescription, Me.lblMaxVolume, Me.nudMaxVolume, Me.lblBalance, Me.cboBalance, Me.lblBass, Me.nudBass, Me.lblTreble, Me.nudTreble, Me.lblVolumeResetLevel, Me.nudVolumeResetLevel, Me.lblSlaveToZone, Me.nudSlaveToZone, Me.clbFeatures, Me.clbSources, Me.clbGroups, Me.btnOK, Me.btnCancel})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "fclsZoneEdit"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Zone Edit"
        Me.ResumeLayout(False)

    End Sub

End Class
