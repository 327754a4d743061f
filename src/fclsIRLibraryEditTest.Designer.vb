Partial Public Class fclsIRLibraryEditTest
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

    Friend WithEvents txtCode As System.Windows.Forms.TextBox
    Friend WithEvents lblCode As System.Windows.Forms.Label
    Friend WithEvents btnTest As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents lblRepeats As System.Windows.Forms.Label
    Friend WithEvents nudRepeats As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblPassed As System.Windows.Forms.Label
    Friend WithEvents txtPassed As System.Windows.Forms.TextBox
    Friend WithEvents lvwStatus As System.Windows.Forms.ListView
    Friend WithEvents colBlank As System.Windows.Forms.ColumnHeader
    Friend WithEvents colStatus As System.Windows.Forms.ColumnHeader
    Friend WithEvents cbxBlaster As System.Windows.Forms.CheckBox
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.txtCode = New System.Windows.Forms.TextBox
        Me.lblCode = New System.Windows.Forms.Label
        Me.btnTest = New System.Windows.Forms.Button
        Me.lblPassed = New System.Windows.Forms.Label
        Me.txtPassed = New System.Windows.Forms.TextBox
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.lblRepeats = New System.Windows.Forms.Label
        Me.nudRepeats = New System.Windows.Forms.NumericUpDown
        Me.lvwStatus = New System.Windows.Forms.ListView
        Me.colBlank = New System.Windows.Forms.ColumnHeader
        Me.colStatus = New System.Windows.Forms.ColumnHeader
        Me.cbxBlaster = New System.Windows.Forms.CheckBox
        CType(Me.nudRepeats, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtCode
        '
        Me.txtCode.BackColor = System.Drawing.SystemColors.Control
        Me.txtCode.Location = New System.Drawing.Point(68, 29)
        Me.txtCode.Name = "txtCode"
        Me.txtCode.ReadOnly = True
        Me.txtCode.Size = New System.Drawing.Size(208, 20)
        Me.txtCode.TabIndex = 6
        Me.txtCode.TabStop = False
        Me.txtCode.Text = ""
        '
        'lblCode
        '
        Me.lblCode.Location = New System.Drawing.Point(24, 28)
        Me.lblCode.Name = "lblCode"
        Me.lblCode.Size = New System.Drawing.Size(44, 23)
        Me.lblCode.TabIndex = 5
        Me.lblCode.Text = "Code:"
        Me.lblCode.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnTest
        '
        Me.btnTest.Enabled = False
        Me.btnTest.Location = New System.Drawing.Point(108, 164)
        Me.btnTest.Name = "btnTest"
        Me.btnTest.Size = New System.Drawing.Size(75, 40)
        Me.btnTest.TabIndex = 9
        Me.btnTest.Text = "TEST"
        '
        'lblPassed
        '
        Me.lblPassed.Location = New System.Drawing.Point(4, 80)
        Me.lblPassed.Name = "lblPassed"
        Me.lblPassed.Size = New System.Drawing.Size(60, 23)
        Me.lblPassed.TabIndex = 10
        Me.lblPassed.Text = "Passed:"
        Me.lblPassed.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtPassed
        '
        Me.txtPassed.BackColor = System.Drawing.SystemColors.Control
        Me.txtPassed.Location = New System.Drawing.Point(68, 81)
        Me.txtPassed.Name = "txtPassed"
        Me.txtPassed.ReadOnly = True
        Me.txtPassed.Size = New System.Drawing.Size(208, 20)
        Me.txtPassed.TabIndex = 11
        Me.txtPassed.TabStop = False
        Me.txtPassed.Text = ""
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(160, 264)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.TabIndex = 13
        Me.btnCancel.Text = "Cancel"
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Enabled = False
        Me.btnOK.Location = New System.Drawing.Point(60, 264)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.TabIndex = 12
        Me.btnOK.Text = "OK"
        '
        'lblRepeats
        '
        Me.lblRepeats.Location = New System.Drawing.Point(4, 103)
        Me.lblRepeats.Name = "lblRepeats"
        Me.lblRepeats.Size = New System.Drawing.Size(60, 23)
        Me.lblRepeats.TabIndex = 14
        Me.lblRepeats.Text = "Repeats:"
        Me.lblRepeats.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'nudRepeats
        '
        Me.nudRepeats.Location = New System.Drawing.Point(68, 104)
        Me.nudRepeats.Maximum = New Decimal(New Integer() {254, 0, 0, 0})
        Me.nudRepeats.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudRepeats.Name = "nudRepeats"
        Me.nudRepeats.Size = New System.Drawing.Size(52, 20)
        Me.nudRepeats.TabIndex = 15
        Me.nudRepeats.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lvwStatus
        '
        Me.lvwStatus.AutoArrange = False
        Me.lvwStatus.BackColor = System.Drawing.SystemColors.Control
        Me.lvwStatus.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colBlank, Me.colStatus})
        Me.lvwStatus.FullRowSelect = True
        Me.lvwStatus.GridLines = True
        Me.lvwStatus.Location = New System.Drawing.Point(8, 208)
        Me.lvwStatus.MultiSelect = False
        Me.lvwStatus.Name = "lvwStatus"
        Me.lvwStatus.Size = New System.Drawing.Size(276, 38)
        Me.lvwStatus.TabIndex = 16
        Me.lvwStatus.TabStop = False
        Me.lvwStatus.View = System.Windows.Forms.View.Details
        '
        'colBlank
        '
        Me.colBlank.Text = ""
        Me.colBlank.Width = 0
        '
        'colStatus
        '
        Me.colStatus.Text = "Testing Status"
        Me.colStatus.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.colStatus.Width = 252
        '
        'cbxBlaster
        '
        Me.cbxBlaster.Location = New System.Drawing.Point(68, 126)
        Me.cbxBlaster.Name = "cbxBlaster"
        Me.cbxBlaster.Size = New System.Drawing.Size(208, 24)
        Me.cbxBlaster.TabIndex = 17
        Me.cbxBlaster.Text = "Use Blaster Output"
        '
        'fclsIRLibraryEditTest
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(292, 296)
        Me.ControlBox = False
        Me.Controls.Add(Me.cbxBlaster)
        Me.Controls.Add(Me.lvwStatus)
        Me.Controls.Add(Me.nudRepeats)
        Me.Controls.Add(Me.lblRepeats)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.txtPassed)
        Me.Controls.Add(Me.lblPassed)
        Me.Controls.Add(Me.btnTest)
        Me.Controls.Add(Me.txtCode)
        Me.Controls.Add(Me.lblCode)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "fclsIRLibraryEditTest"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "IR Library Test Code"
        CType(Me.nudRepeats, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
