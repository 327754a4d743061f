Partial Class fclsMacrosAdd
#Region " Windows Form Designer generated code "
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub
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
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents lblSource As System.Windows.Forms.Label
    Friend WithEvents lblKey As System.Windows.Forms.Label
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents txtSource As System.Windows.Forms.TextBox
    Friend WithEvents txtKey As System.Windows.Forms.TextBox
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents cbxDisplay As System.Windows.Forms.CheckBox
    Friend WithEvents lblDisplay As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lblSource = New System.Windows.Forms.Label
        Me.lblKey = New System.Windows.Forms.Label
        Me.lblName = New System.Windows.Forms.Label
        Me.txtSource = New System.Windows.Forms.TextBox
        Me.txtKey = New System.Windows.Forms.TextBox
        Me.txtName = New System.Windows.Forms.TextBox
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.cbxDisplay = New System.Windows.Forms.CheckBox
        Me.lblDisplay = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'lblSource
        '
        Me.lblSource.Location = New System.Drawing.Point(40, 20)
        Me.lblSource.Name = "lblSource"
        Me.lblSource.Size = New System.Drawing.Size(100, 25)
        Me.lblSource.TabIndex = 0
        Me.lblSource.Text = "Source:"
        Me.lblSource.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblKey
        '
        Me.lblKey.Location = New System.Drawing.Point(40, 45)
        Me.lblKey.Name = "lblKey"
        Me.lblKey.Size = New System.Drawing.Size(100, 25)
        Me.lblKey.TabIndex = 1
        Me.lblKey.Text = "Key:"
        Me.lblKey.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblName
        '
        Me.lblName.Location = New System.Drawing.Point(40, 70)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(100, 25)
        Me.lblName.TabIndex = 2
        Me.lblName.Text = "Display Name:"
        Me.lblName.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtSource
        '
        Me.txtSource.BackColor = System.Drawing.SystemColors.Control
        Me.txtSource.Location = New System.Drawing.Point(140, 22)
        Me.txtSource.Name = "txtSource"
        Me.txtSource.ReadOnly = True
        Me.txtSource.TabIndex = 3
        Me.txtSource.TabStop = False
        Me.txtSource.Text = "Source 1"
        '
        'txtKey
        '
        Me.txtKey.BackColor = System.Drawing.SystemColors.Control
        Me.txtKey.Location = New System.Drawing.Point(140, 47)
        Me.txtKey.Name = "txtKey"
        Me.txtKey.ReadOnly = True
        Me.txtKey.TabIndex = 4
        Me.txtKey.TabStop = False
        Me.txtKey.Text = ">"
        '
        'txtName
        '
        Me.txtName.Location = New System.Drawing.Point(140, 72)
        Me.txtName.MaxLength = 20
        Me.txtName.Name = "txtName"
        Me.txtName.TabIndex = 5
        Me.txtName.Text = ""
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(260, 72)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.TabIndex = 11
        Me.btnCancel.Text = "Cancel"
        '
        'btnOK
        '
        Me.btnOK.Enabled = False
        Me.btnOK.Location = New System.Drawing.Point(260, 32)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.TabIndex = 10
        Me.btnOK.Text = "OK"
        '
        'cbxDisplay
        '
        Me.cbxDisplay.Location = New System.Drawing.Point(140, 95)
        Me.cbxDisplay.Name = "cbxDisplay"
        Me.cbxDisplay.Size = New System.Drawing.Size(100, 24)
        Me.cbxDisplay.TabIndex = 13
        '
        'lblDisplay
        '
        Me.lblDisplay.Location = New System.Drawing.Point(8, 95)
        Me.lblDisplay.Name = "lblDisplay"
        Me.lblDisplay.Size = New System.Drawing.Size(132, 25)
        Me.lblDisplay.TabIndex = 12
        Me.lblDisplay.Text = "Display Pad Continuous:"
        Me.lblDisplay.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'fclsMacrosAdd
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(346, 128)
        Me.Controls.Add(Me.cbxDisplay)
        Me.Controls.Add(Me.lblDisplay)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.txtName)
        Me.Controls.Add(Me.txtKey)
        Me.Controls.Add(Me.txtSource)
        Me.Controls.Add(Me.lblName)
        Me.Controls.Add(Me.lblKey)
        Me.Controls.Add(Me.lblSource)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "fclsMacrosAdd"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Define New Macro"
        Me.ResumeLayout(False)

    End Sub
#End Region
End Class
