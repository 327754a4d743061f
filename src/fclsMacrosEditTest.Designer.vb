Option Strict On
Partial Class fclsMacrosEditTest
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "
	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub

	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then
                If Not components Is Nothing Then
                    components.Dispose()
                End If
            End If
            MyBase.Dispose(disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	Friend WithEvents btnTest As System.Windows.Forms.Button
	Friend WithEvents btnCancel As System.Windows.Forms.Button
	Friend WithEvents btnOK As System.Windows.Forms.Button
	Friend WithEvents lblPassed As System.Windows.Forms.Label
	Friend WithEvents txtPassed As System.Windows.Forms.TextBox
	Friend WithEvents lvwStatus As System.Windows.Forms.ListView
	Friend WithEvents colBlank As System.Windows.Forms.ColumnHeader
    Friend WithEvents colStatus As System.Windows.Forms.ColumnHeader
    Friend WithEvents txtMacro As System.Windows.Forms.TextBox
	Friend WithEvents lblMacro As System.Windows.Forms.Label
	Friend WithEvents cbxBlaster As System.Windows.Forms.CheckBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.txtMacro = New System.Windows.Forms.TextBox
        Me.lblMacro = New System.Windows.Forms.Label
        Me.btnTest = New System.Windows.Forms.Button
        Me.lblPassed = New System.Windows.Forms.Label
        Me.txtPassed = New System.Windows.Forms.TextBox
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.lvwStatus = New System.Windows.Forms.ListView
        Me.colBlank = New System.Windows.Forms.ColumnHeader
        Me.colStatus = New System.Windows.Forms.ColumnHeader
        Me.cbxBlaster = New System.Windows.Forms.CheckBox
        Me.SuspendLayout()
        '
        'txtMacro
        '
        Me.txtMacro.BackColor = System.Drawing.SystemColors.Control
        Me.txtMacro.Location = New System.Drawing.Point(68, 29)
        Me.txtMacro.Name = "txtMacro"
        Me.txtMacro.ReadOnly = True
        Me.txtMacro.Size = New System.Drawing.Size(208, 20)
        Me.txtMacro.TabIndex = 6
        Me.txtMacro.TabStop = False
        Me.txtMacro.Text = ""
        '
        'lblMacro
        '
        Me.lblMacro.Location = New System.Drawing.Point(24, 28)
        Me.lblMacro.Name = "lblMacro"
        Me.lblMacro.Size = New System.Drawing.Size(44, 23)
        Me.lblMacro.TabIndex = 5
        Me.lblMacro.Text = "Macro:"
        Me.lblMacro.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnTest
        '
        Me.btnTest.Enabled = False
        Me.btnTest.Location = New System.Drawing.Point(108, 148)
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
        Me.btnCancel.Location = New System.Drawing.Point(160, 248)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.TabIndex = 13
        Me.btnCancel.Text = "Cancel"
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Enabled = False
        Me.btnOK.Location = New System.Drawing.Point(60, 248)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.TabIndex = 12
        Me.btnOK.Text = "OK"
        '
        'lvwStatus
        '
        Me.lvwStatus.AutoArrange = False
        Me.lvwStatus.BackColor = System.Drawing.SystemColors.Control
        Me.lvwStatus.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colBlank, Me.colStatus})
        Me.lvwStatus.FullRowSelect = True
        Me.lvwStatus.GridLines = True
        Me.lvwStatus.Location = New System.Drawing.Point(8, 192)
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
        Me.colStatus.Width = 255
        '
        'cbxBlaster
        '
        Me.cbxBlaster.Location = New System.Drawing.Point(68, 112)
        Me.cbxBlaster.Name = "cbxBlaster"
        Me.cbxBlaster.Size = New System.Drawing.Size(208, 24)
        Me.cbxBlaster.TabIndex = 18
        Me.cbxBlaster.Text = "Use Blaster Output"
        '
        'fclsMacrosEditTest
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(292, 283)
        Me.ControlBox = False
        Me.Controls.Add(Me.cbxBlaster)
        Me.Controls.Add(Me.lvwStatus)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.txtPassed)
        Me.Controls.Add(Me.lblPassed)
        Me.Controls.Add(Me.btnTest)
        Me.Controls.Add(Me.txtMacro)
        Me.Controls.Add(Me.lblMacro)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "fclsMacrosEditTest"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "IR Library Test Code"
        Me.ResumeLayout(False)

    End Sub

#End Region
End Class
