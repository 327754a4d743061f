<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fclsMacrosEditEdit
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents lblNote As System.Windows.Forms.Label
    Friend WithEvents lblDelay As System.Windows.Forms.Label
    Friend WithEvents lblRepeats As System.Windows.Forms.Label
    Friend WithEvents lblDuration As System.Windows.Forms.Label
    Friend WithEvents nudRepeats As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudDelay As System.Windows.Forms.NumericUpDown
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents txtDuration As System.Windows.Forms.TextBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblNote = New System.Windows.Forms.Label
        Me.lblDelay = New System.Windows.Forms.Label
        Me.lblRepeats = New System.Windows.Forms.Label
        Me.lblDuration = New System.Windows.Forms.Label
        Me.nudRepeats = New System.Windows.Forms.NumericUpDown
        Me.nudDelay = New System.Windows.Forms.NumericUpDown
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.txtDuration = New System.Windows.Forms.TextBox
        CType(Me.nudRepeats, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudDelay, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblNote
        '
        Me.lblNote.Location = New System.Drawing.Point(28, 62)
        Me.lblNote.Name = "lblNote"
        Me.lblNote.Size = New System.Drawing.Size(228, 23)
        Me.lblNote.TabIndex = 10
        Me.lblNote.Text = "Note:  Using untested repeats configuration"
        Me.lblNote.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblNote.Visible = False
        '
        'lblDelay
        '
        Me.lblDelay.Location = New System.Drawing.Point(12, 12)
        Me.lblDelay.Name = "lblDelay"
        Me.lblDelay.Size = New System.Drawing.Size(100, 25)
        Me.lblDelay.TabIndex = 0
        Me.lblDelay.Text = "Delay Before:"
        Me.lblDelay.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblRepeats
        '
        Me.lblRepeats.Location = New System.Drawing.Point(12, 37)
        Me.lblRepeats.Name = "lblRepeats"
        Me.lblRepeats.Size = New System.Drawing.Size(100, 25)
        Me.lblRepeats.TabIndex = 8
        Me.lblRepeats.Text = "Repeats:"
        Me.lblRepeats.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblDuration
        '
        Me.lblDuration.Location = New System.Drawing.Point(12, 85)
        Me.lblDuration.Name = "lblDuration"
        Me.lblDuration.Size = New System.Drawing.Size(100, 25)
        Me.lblDuration.TabIndex = 11
        Me.lblDuration.Text = "Duration:"
        Me.lblDuration.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'nudRepeats
        '
        Me.nudRepeats.Location = New System.Drawing.Point(112, 39)
        Me.nudRepeats.Maximum = New Decimal(New Integer() {254, 0, 0, 0})
        Me.nudRepeats.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudRepeats.Name = "nudRepeats"
        Me.nudRepeats.Size = New System.Drawing.Size(56, 20)
        Me.nudRepeats.TabIndex = 9
        Me.nudRepeats.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'nudDelay
        '
        Me.nudDelay.DecimalPlaces = 2
        Me.nudDelay.Increment = New Decimal(New Integer() {25, 0, 0, 131072})
        Me.nudDelay.Location = New System.Drawing.Point(112, 14)
        Me.nudDelay.Maximum = New Decimal(New Integer() {6375, 0, 0, 131072})
        Me.nudDelay.Name = "nudDelay"
        Me.nudDelay.Size = New System.Drawing.Size(56, 20)
        Me.nudDelay.TabIndex = 1
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(276, 32)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.TabIndex = 13
        Me.btnOK.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(276, 64)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.TabIndex = 14
        Me.btnCancel.Text = "Cancel"
        '
        'txtDuration
        '
        Me.txtDuration.BackColor = System.Drawing.SystemColors.Control
        Me.txtDuration.Location = New System.Drawing.Point(116, 87)
        Me.txtDuration.Name = "txtDuration"
        Me.txtDuration.ReadOnly = True
        Me.txtDuration.TabIndex = 12
        Me.txtDuration.TabStop = False
        Me.txtDuration.Text = "0.65"
        '
        'fclsMacrosEditEdit
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(386, 127)
        Me.Controls.Add(Me.txtDuration)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.nudDelay)
        Me.Controls.Add(Me.nudRepeats)
        Me.Controls.Add(Me.lblNote)
        Me.Controls.Add(Me.lblDelay)
        Me.Controls.Add(Me.lblRepeats)
        Me.Controls.Add(Me.lblDuration)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "fclsMacrosEditEdit"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Edit Macro Code Settings"
        CType(Me.nudRepeats, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudDelay, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
