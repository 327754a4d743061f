Partial Class fclsSourceSelect
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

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

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.lblSource = New System.Windows.Forms.Label()
        Me.txtSource = New System.Windows.Forms.TextBox()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.cboStatus = New System.Windows.Forms.ComboBox()
        Me.tbcGain = New System.Windows.Forms.TrackBar()
        Me.txtGain = New System.Windows.Forms.TextBox()
        Me.lbGain = New System.Windows.Forms.Label()
        Me.lblName = New System.Windows.Forms.Label()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.tvwComponents = New System.Windows.Forms.TreeView()
        Me.cbxByType = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblStatusWarning = New System.Windows.Forms.Label()
        CType(Me.tbcGain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(352, 100)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.TabIndex = 13
        Me.btnCancel.Text = "Cancel"
        '
        'btnOK
        '
        Me.btnOK.Enabled = False
        Me.btnOK.Location = New System.Drawing.Point(352, 68)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.TabIndex = 12
        Me.btnOK.Text = "OK"
        '
        'lblSource
        '
        Me.lblSource.Location = New System.Drawing.Point(12, 24)
        Me.lblSource.Name = "lblSource"
        Me.lblSource.Size = New System.Drawing.Size(100, 25)
        Me.lblSource.TabIndex = 0
        Me.lblSource.Text = "Source:"
        Me.lblSource.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtSource
        '
        Me.txtSource.BackColor = System.Drawing.SystemColors.Control
        Me.txtSource.Location = New System.Drawing.Point(112, 26)
        Me.txtSource.Name = "txtSource"
        Me.txtSource.ReadOnly = True
        Me.txtSource.TabIndex = 1
        Me.txtSource.TabStop = False
        Me.txtSource.Text = "1"
        '
        'lblStatus
        '
        Me.lblStatus.Location = New System.Drawing.Point(4, 259)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(124, 25)
        Me.lblStatus.TabIndex = 7
        Me.lblStatus.Text = """Source Status"" Input:"
        Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboStatus
        '
        Me.cboStatus.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboStatus.Items.AddRange(New Object() {"Unused", "Active", "Active (Inverted)"})
        Me.cboStatus.Location = New System.Drawing.Point(128, 261)
        Me.cboStatus.Name = "cboStatus"
        Me.cboStatus.Size = New System.Drawing.Size(108, 21)
        Me.cboStatus.TabIndex = 8
        '
        'tbcGain
        '
        Me.tbcGain.Location = New System.Drawing.Point(272, 74)
        Me.tbcGain.Maximum = 15
        Me.tbcGain.Name = "tbcGain"
        Me.tbcGain.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.tbcGain.Size = New System.Drawing.Size(48, 104)
        Me.tbcGain.TabIndex = 10
        Me.tbcGain.TickStyle = System.Windows.Forms.TickStyle.Both
        '
        'txtGain
        '
        Me.txtGain.BackColor = System.Drawing.SystemColors.Control
        Me.txtGain.Location = New System.Drawing.Point(264, 178)
        Me.txtGain.Name = "txtGain"
        Me.txtGain.ReadOnly = True
        Me.txtGain.Size = New System.Drawing.Size(58, 20)
        Me.txtGain.TabIndex = 11
        Me.txtGain.TabStop = False
        Me.txtGain.Text = "0.00 dB"
        Me.txtGain.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lbGain
        '
        Me.lbGain.Location = New System.Drawing.Point(261, 49)
        Me.lbGain.Name = "lbGain"
        Me.lbGain.Size = New System.Drawing.Size(64, 25)
        Me.lbGain.TabIndex = 9
        Me.lbGain.Text = "Gain"
        Me.lbGain.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblName
        '
        Me.lblName.Location = New System.Drawing.Point(12, 49)
        Me.lblName.Name = "lblName"
        Me.lblName.TabIndex = 2
        Me.lblName.Text = "Display Name:"
        Me.lblName.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtName
        '
        Me.txtName.Location = New System.Drawing.Point(112, 50)
        Me.txtName.MaxLength = 20
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(120, 20)
        Me.txtName.TabIndex = 3
        Me.txtName.Text = ""
        '
        'tvwComponents
        '
        Me.tvwComponents.HideSelection = False
        Me.tvwComponents.ImageIndex = -1
        Me.tvwComponents.Location = New System.Drawing.Point(36, 95)
        Me.tvwComponents.Name = "tvwComponents"
        Me.tvwComponents.SelectedImageIndex = -1
        Me.tvwComponents.Size = New System.Drawing.Size(196, 140)
        Me.tvwComponents.Sorted = True
        Me.tvwComponents.TabIndex = 5
        '
        'cbxByType
        '
        Me.cbxByType.Location = New System.Drawing.Point(124, 235)
        Me.cbxByType.Name = "cbxByType"
        Me.cbxByType.TabIndex = 6
        Me.cbxByType.Text = "By Type"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 72)
        Me.Label1.Name = "Label1"
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Component:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblStatusWarning
        '
        Me.lblStatusWarning.ForeColor = System.Drawing.Color.Red
        Me.lblStatusWarning.Location = New System.Drawing.Point(244, 228)
        Me.lblStatusWarning.Name = "lblStatusWarning"
        Me.lblStatusWarning.Size = New System.Drawing.Size(184, 60)
        Me.lblStatusWarning.TabIndex = 14
        Me.lblStatusWarning.Text = """Active"" can only be used in conjunction with a power monitoring device.  See pag" & _
        "e 13 of Concerto Installion Manual."
        Me.lblStatusWarning.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblStatusWarning.Visible = False
        '
        'fclsSourceSelect
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(434, 291)
        Me.Controls.Add(Me.lblStatusWarning)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cbxByType)
        Me.Controls.Add(Me.tvwComponents)
        Me.Controls.Add(Me.txtName)
        Me.Controls.Add(Me.txtGain)
        Me.Controls.Add(Me.txtSource)
        Me.Controls.Add(Me.lblName)
        Me.Controls.Add(Me.tbcGain)
        Me.Controls.Add(Me.lbGain)
        Me.Controls.Add(Me.cboStatus)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.lblSource)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "fclsSourceSelect"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Select Source"
        CType(Me.tbcGain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents lblSource As System.Windows.Forms.Label
    Friend WithEvents txtSource As System.Windows.Forms.TextBox
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents cboStatus As System.Windows.Forms.ComboBox
    Friend WithEvents tbcGain As System.Windows.Forms.TrackBar
    Friend WithEvents txtGain As System.Windows.Forms.TextBox
    Friend WithEvents lbGain As System.Windows.Forms.Label
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents tvwComponents As System.Windows.Forms.TreeView
    Friend WithEvents cbxByType As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblStatusWarning As System.Windows.Forms.Label

#End Region

End Class
