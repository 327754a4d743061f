<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fclsIRLibraryEditCreate
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents btnCreate As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents lblCode As System.Windows.Forms.Label
    Friend WithEvents cbxCode As System.Windows.Forms.ComboBox
    Friend WithEvents txtNorlaNorNetString As System.Windows.Forms.TextBox
    Friend WithEvents lblNorlaNorNetString As System.Windows.Forms.Label

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btnCreate = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.lblCode = New System.Windows.Forms.Label
        Me.cbxCode = New System.Windows.Forms.ComboBox
        Me.txtNorlaNorNetString = New System.Windows.Forms.TextBox
        Me.lblNorlaNorNetString = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'btnCreate
        '
        Me.btnCreate.Enabled = False
        Me.btnCreate.Location = New System.Drawing.Point(248, 16)
        Me.btnCreate.Name = "btnCreate"
        Me.btnCreate.TabIndex = 4
        Me.btnCreate.Text = "Create"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(248, 48)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "Cancel"
        '
        'lblCode
        '
        Me.lblCode.Location = New System.Drawing.Point(8, 15)
        Me.lblCode.Name = "lblCode"
        Me.lblCode.Size = New System.Drawing.Size(48, 23)
        Me.lblCode.TabIndex = 0
        Me.lblCode.Text = "Code:"
        Me.lblCode.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cbxCode
        '
        Me.cbxCode.Location = New System.Drawing.Point(56, 16)
        Me.cbxCode.Name = "cbxCode"
        Me.cbxCode.Size = New System.Drawing.Size(168, 21)
        Me.cbxCode.Sorted = True
        Me.cbxCode.TabIndex = 1
        '
        'txtNorlaNorNetString
        '
        Me.txtNorlaNorNetString.Location = New System.Drawing.Point(56, 48)
        Me.txtNorlaNorNetString.MaxLength = 64
        Me.txtNorlaNorNetString.Name = "txtNorlaNorNetString"
        Me.txtNorlaNorNetString.Size = New System.Drawing.Size(168, 20)
        Me.txtNorlaNorNetString.TabIndex = 3
        Me.txtNorlaNorNetString.Text = ""
        Me.txtNorlaNorNetString.Visible = False
        '
        'lblNorlaNorNetString
        '
        Me.lblNorlaNorNetString.Location = New System.Drawing.Point(8, 47)
        Me.lblNorlaNorNetString.Name = "lblNorlaNorNetString"
        Me.lblNorlaNorNetString.Size = New System.Drawing.Size(48, 23)
        Me.lblNorlaNorNetString.TabIndex = 2
        Me.lblNorlaNorNetString.Text = "String:"
        Me.lblNorlaNorNetString.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblNorlaNorNetString.Visible = False
        '
        'fclsIRLibraryEditCreate
        '
        Me.AcceptButton = Me.btnCreate
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(338, 92)
        Me.Controls.Add(Me.lblNorlaNorNetString)
        Me.Controls.Add(Me.txtNorlaNorNetString)
        Me.Controls.Add(Me.cbxCode)
        Me.Controls.Add(Me.lblCode)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnCreate)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "fclsIRLibraryEditCreate"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Creat New Function Code"
        Me.ResumeLayout(False)

    End Sub

End Class
