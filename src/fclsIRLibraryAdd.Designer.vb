Partial Class fclsIRLibraryAdd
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents txtModel As System.Windows.Forms.TextBox
    Friend WithEvents lblType As System.Windows.Forms.Label
    Friend WithEvents lblPersonalityCode As System.Windows.Forms.Label
    Friend WithEvents lblModel As System.Windows.Forms.Label
    Friend WithEvents lblMake As System.Windows.Forms.Label
    Friend WithEvents cboMake As System.Windows.Forms.ComboBox
    Friend WithEvents cboType As System.Windows.Forms.ComboBox
    Friend WithEvents nudPersonalityCode As System.Windows.Forms.NumericUpDown
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents lblCarrier As System.Windows.Forms.Label
    Friend WithEvents cboCarrier As System.Windows.Forms.ComboBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.txtModel = New System.Windows.Forms.TextBox
        Me.lblType = New System.Windows.Forms.Label
        Me.lblPersonalityCode = New System.Windows.Forms.Label
        Me.lblModel = New System.Windows.Forms.Label
        Me.lblMake = New System.Windows.Forms.Label
        Me.cboMake = New System.Windows.Forms.ComboBox
        Me.cboType = New System.Windows.Forms.ComboBox
        Me.nudPersonalityCode = New System.Windows.Forms.NumericUpDown
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.lblCarrier = New System.Windows.Forms.Label
        Me.cboCarrier = New System.Windows.Forms.ComboBox
        CType(Me.nudPersonalityCode, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtModel
        '
        Me.txtModel.Location = New System.Drawing.Point(124, 43)
        Me.txtModel.Name = "txtModel"
        Me.txtModel.TabIndex = 3
        Me.txtModel.Text = ""
        '
        'lblType
        '
        Me.lblType.Location = New System.Drawing.Point(16, 66)
        Me.lblType.Name = "lblType"
        Me.lblType.Size = New System.Drawing.Size(108, 25)
        Me.lblType.TabIndex = 4
        Me.lblType.Text = "Type:"
        Me.lblType.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblPersonalityCode
        '
        Me.lblPersonalityCode.Enabled = False
        Me.lblPersonalityCode.Location = New System.Drawing.Point(252, 148)
        Me.lblPersonalityCode.Name = "lblPersonalityCode"
        Me.lblPersonalityCode.Size = New System.Drawing.Size(108, 25)
        Me.lblPersonalityCode.TabIndex = 6
        Me.lblPersonalityCode.Text = "Personality Code:"
        Me.lblPersonalityCode.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblPersonalityCode.Visible = False
        '
        'lblModel
        '
        Me.lblModel.Location = New System.Drawing.Point(16, 41)
        Me.lblModel.Name = "lblModel"
        Me.lblModel.Size = New System.Drawing.Size(108, 25)
        Me.lblModel.TabIndex = 2
        Me.lblModel.Text = "Model:"
        Me.lblModel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblMake
        '
        Me.lblMake.Location = New System.Drawing.Point(16, 16)
        Me.lblMake.Name = "lblMake"
        Me.lblMake.Size = New System.Drawing.Size(108, 25)
        Me.lblMake.TabIndex = 0
        Me.lblMake.Text = "Make:"
        Me.lblMake.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboMake
        '
        Me.cboMake.Location = New System.Drawing.Point(124, 18)
        Me.cboMake.Name = "cboMake"
        Me.cboMake.Size = New System.Drawing.Size(121, 21)
        Me.cboMake.TabIndex = 1
        '
        'cboType
        '
        Me.cboType.Location = New System.Drawing.Point(124, 68)
        Me.cboType.Name = "cboType"
        Me.cboType.Size = New System.Drawing.Size(121, 21)
        Me.cboType.TabIndex = 5
        '
        'nudPersonalityCode
        '
        Me.nudPersonalityCode.Enabled = False
        Me.nudPersonalityCode.Location = New System.Drawing.Point(360, 148)
        Me.nudPersonalityCode.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.nudPersonalityCode.Name = "nudPersonalityCode"
        Me.nudPersonalityCode.Size = New System.Drawing.Size(56, 20)
        Me.nudPersonalityCode.TabIndex = 7
        Me.nudPersonalityCode.Visible = False
        '
        'btnOK
        '
        Me.btnOK.Enabled = False
        Me.btnOK.Location = New System.Drawing.Point(316, 20)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.TabIndex = 8
        Me.btnOK.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(316, 52)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.TabIndex = 9
        Me.btnCancel.Text = "Cancel"
        '
        'lblCarrier
        '
        Me.lblCarrier.Location = New System.Drawing.Point(16, 91)
        Me.lblCarrier.Name = "lblCarrier"
        Me.lblCarrier.Size = New System.Drawing.Size(108, 25)
        Me.lblCarrier.TabIndex = 14
        Me.lblCarrier.Text = "Carrier:"
        Me.lblCarrier.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboCarrier
        '
        Me.cboCarrier.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCarrier.ItemHeight = 13
        Me.cboCarrier.Items.AddRange(New Object() {"30000", "36000", "38000", "40000", "56000"})
        Me.cboCarrier.Location = New System.Drawing.Point(124, 93)
        Me.cboCarrier.Name = "cboCarrier"
        Me.cboCarrier.Size = New System.Drawing.Size(121, 21)
        Me.cboCarrier.TabIndex = 15
        '
        'fclsIRLibraryAdd
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(418, 171)
        Me.Controls.Add(Me.cboCarrier)
        Me.Controls.Add(Me.lblCarrier)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.nudPersonalityCode)
        Me.Controls.Add(Me.cboType)
        Me.Controls.Add(Me.cboMake)
        Me.Controls.Add(Me.txtModel)
        Me.Controls.Add(Me.lblType)
        Me.Controls.Add(Me.lblPersonalityCode)
        Me.Controls.Add(Me.lblModel)
        Me.Controls.Add(Me.lblMake)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "fclsIRLibraryAdd"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Add New Component"
        CType(Me.nudPersonalityCode, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
