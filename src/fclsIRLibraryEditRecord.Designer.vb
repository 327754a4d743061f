Partial Class fclsIRLibraryEditRecord
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents lblDirections As System.Windows.Forms.Label
    Friend WithEvents lblCode As System.Windows.Forms.Label
    Friend WithEvents txtCode As System.Windows.Forms.TextBox
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnRecord As System.Windows.Forms.Button
    Friend WithEvents lblDuration As System.Windows.Forms.Label
    Friend WithEvents txtDuration As System.Windows.Forms.TextBox
    Friend WithEvents colBlank As System.Windows.Forms.ColumnHeader
    Friend WithEvents colStatus As System.Windows.Forms.ColumnHeader
    Friend WithEvents lvwStatus As System.Windows.Forms.ListView
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lblDirections = New System.Windows.Forms.Label
        Me.lblCode = New System.Windows.Forms.Label
        Me.txtCode = New System.Windows.Forms.TextBox
        Me.btnSave = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnRecord = New System.Windows.Forms.Button
        Me.lblDuration = New System.Windows.Forms.Label
        Me.txtDuration = New System.Windows.Forms.TextBox
        Me.lvwStatus = New System.Windows.Forms.ListView
        Me.colBlank = New System.Windows.Forms.ColumnHeader
        Me.colStatus = New System.Windows.Forms.ColumnHeader
        Me.SuspendLayout()
        'lblDirections
        Me.lblDirections.Location = New System.Drawing.Point(12, 48)
        Me.lblDirections.Name = "lblDirections"
        Me.lblDirections.Size = New System.Drawing.Size(272, 76)
        Me.lblDirections.TabIndex = 4
        Me.lblDirections.Text = "Press and Hold key on remote for 1 second"
        Me.lblDirections.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'lblCode
        Me.lblCode.Location = New System.Drawing.Point(20, 20)
        Me.lblCode.Name = "lblCode"
        Me.lblCode.Size = New System.Drawing.Size(44, 23)
        Me.lblCode.TabIndex = 0
        Me.lblCode.Text = "Code:"
        Me.lblCode.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        'txtCode
        Me.txtCode.BackColor = System.Drawing.SystemColors.Control
        Me.txtCode.Location = New System.Drawing.Point(64, 21)
        Me.txtCode.Name = "txtCode"
        Me.txtCode.ReadOnly = True
        Me.txtCode.Size = New System.Drawing.Size(208, 20)
        Me.txtCode.TabIndex = 1
        Me.txtCode.TabStop = False
        Me.txtCode.Text = ""
        'btnSave
        Me.btnSave.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnSave.Enabled = False
        Me.btnSave.Location = New System.Drawing.Point(59, 260)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.TabIndex = 7
        Me.btnSave.Text = "Save"
        'btnCancel
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(159, 260)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.TabIndex = 8
        Me.btnCancel.Text = "Cancel"
        'btnRecord
        Me.btnRecord.Enabled = False
        Me.btnRecord.Location = New System.Drawing.Point(109, 132)
        Me.btnRecord.Name = "btnRecord"
        Me.btnRecord.Size = New System.Drawing.Size(75, 36)
        Me.btnRecord.TabIndex = 5
        Me.btnRecord.Text = "Record"
        'lblDuration
        Me.lblDuration.Location = New System.Drawing.Point(20, 220)
        Me.lblDuration.Name = "lblDuration"
        Me.lblDuration.Size = New System.Drawing.Size(76, 23)
        Me.lblDuration.TabIndex = 10
        Me.lblDuration.Text = "Duration:"
        Me.lblDuration.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        'txtDuration
        Me.txtDuration.BackColor = System.Drawing.SystemColors.Control
        Me.txtDuration.Location = New System.Drawing.Point(96, 221)
        Me.txtDuration.Name = "txtDuration"
        Me.txtDuration.ReadOnly = True
        Me.txtDuration.Size = New System.Drawing.Size(112, 20)
        Me.txtDuration.TabIndex = 11
        Me.txtDuration.TabStop = False
        Me.txtDuration.Text = ""
        'lvwStatus
        Me.lvwStatus.AutoArrange = False
        Me.lvwStatus.BackColor = System.Drawing.SystemColors.Control
        Me.lvwStatus.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colBlank, Me.colStatus})
        Me.lvwStatus.FullRowSelect = True
        Me.lvwStatus.GridLines = True
        Me.lvwStatus.Location = New System.Drawing.Point(8, 176)
        Me.lvwStatus.MultiSelect = False
        Me.lvwStatus.Name = "lvwStatus"
        Me.lvwStatus.Size = New System.Drawing.Size(276, 38)
        Me.lvwStatus.TabIndex = 12
        Me.lvwStatus.TabStop = False
        Me.lvwStatus.View = System.Windows.Forms.View.Details
        'colBlank
        Me.colBlank.Text = ""
        Me.colBlank.Width = 0
        'colStatus
        Me.colStatus.Text = "Recording Status"
        Me.colStatus.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.colStatus.Width = 251
        'fclsIRLibraryEditRecord
        Me.AcceptButton = Me.btnSave
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(292, 295)
        Me.ControlBox = False
        Me.Controls.Add(Me.lvwStatus)
        Me.Controls.Add(Me.txtDuration)
        Me.Controls.Add(Me.txtCode)
        Me.Controls.Add(Me.lblDuration)
        Me.Controls.Add(Me.btnRecord)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.lblCode)
        Me.Controls.Add(Me.lblDirections)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "fclsIRLibraryEditRecord"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "IR Library Record"
        Me.ResumeLayout(False)

    End Sub

End Class
