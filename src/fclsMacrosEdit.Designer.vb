Partial Class fclsMacrosEdit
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

    Friend WithEvents lvcMacrosEditDelay As System.Windows.Forms.ColumnHeader
    Friend WithEvents lvcMacrosEditMake As System.Windows.Forms.ColumnHeader
    Friend WithEvents lvcMacrosEditModel As System.Windows.Forms.ColumnHeader
    Friend WithEvents lvcMacrosEditRepeats As System.Windows.Forms.ColumnHeader
    Friend WithEvents lvcMacrosEditDuration As System.Windows.Forms.ColumnHeader
    Friend WithEvents lvcMacrosEditCode As System.Windows.Forms.ColumnHeader
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents txtKey As System.Windows.Forms.TextBox
    Friend WithEvents txtSource As System.Windows.Forms.TextBox
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents lblKey As System.Windows.Forms.Label
    Friend WithEvents lblSource As System.Windows.Forms.Label
    Friend WithEvents lvwEdit As System.Windows.Forms.ListView
    Friend WithEvents txtTotalDuration As System.Windows.Forms.TextBox
    Friend WithEvents lblTotalDuration As System.Windows.Forms.Label
    Friend WithEvents btnDone As System.Windows.Forms.Button
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents lblDisplay As System.Windows.Forms.Label
    Friend WithEvents btnTest As System.Windows.Forms.Button
    Friend WithEvents txtTested As System.Windows.Forms.TextBox
    Friend WithEvents lblTested As System.Windows.Forms.Label
    Friend WithEvents tvwCodes As System.Windows.Forms.TreeView
    Friend WithEvents cbxByType As System.Windows.Forms.CheckBox
    Friend WithEvents btnUp As System.Windows.Forms.Button
    Friend WithEvents btnDown As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents mnuEdit As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDelete As System.Windows.Forms.MenuItem
    Friend WithEvents mnuUp As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDown As System.Windows.Forms.MenuItem
    Friend WithEvents mnuList As System.Windows.Forms.ContextMenu
    Friend WithEvents btnEdit As System.Windows.Forms.Button
    Friend WithEvents cboDisplay As System.Windows.Forms.ComboBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer. 
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.txtKey = New System.Windows.Forms.TextBox()
        Me.txtSource = New System.Windows.Forms.TextBox()
        Me.lblName = New System.Windows.Forms.Label()
        Me.lblKey = New System.Windows.Forms.Label()
        Me.lblSource = New System.Windows.Forms.Label()
        Me.lvwEdit = New System.Windows.Forms.ListView()
        Me.lvcMacrosEditMake = New System.Windows.Forms.ColumnHeader()
        Me.lvcMacrosEditModel = New System.Windows.Forms.ColumnHeader()
        Me.lvcMacrosEditCode = New System.Windows.Forms.ColumnHeader()
        Me.lvcMacrosEditRepeats = New System.Windows.Forms.ColumnHeader()
        Me.lvcMacrosEditDelay = New System.Windows.Forms.ColumnHeader()
        Me.lvcMacrosEditDuration = New System.Windows.Forms.ColumnHeader()
        Me.txtTotalDuration = New System.Windows.Forms.TextBox()
        Me.lblTotalDuration = New System.Windows.Forms.Label()
        Me.btnDone = New System.Windows.Forms.Button()
        Me.btnAdd = New System.Windows.Forms.Button()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.lblDisplay = New System.Windows.Forms.Label()
        Me.btnTest = New System.Windows.Forms.Button()
        Me.txtTested = New System.Windows.Forms.TextBox()
        Me.lblTested = New System.Windows.Forms.Label()
        Me.tvwCodes = New System.Windows.Forms.TreeView()
        Me.cbxByType = New System.Windows.Forms.CheckBox()
        Me.btnUp = New System.Windows.Forms.Button()
        Me.btnDown = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.mnuList = New System.Windows.Forms.ContextMenu()
        Me.mnuEdit = New System.Windows.Forms.MenuItem()
        Me.mnuDelete = New System.Windows.Forms.MenuItem()
        Me.mnuUp = New System.Windows.Forms.MenuItem()
        Me.mnuDown = New System.Windows.Forms.MenuItem()
        Me.btnEdit = New System.Windows.Forms.Button()
        Me.cboDisplay = New System.Windows.Forms.ComboBox()
        Me.SuspendLayout()
        '
        'txtName
        '
        Me.txtName.BackColor = System.Drawing.SystemColors.Window
        Me.txtName.Location = New System.Drawing.Point(364, 12)
        Me.txtName.MaxLength = 16
        Me.txtName.Name = "txtName"
        Me.txtName.TabIndex = 6
        Me.txtName.Text = ""
        '
        'txtKey
        '
        Me.txtKey.BackColor = System.Drawing.SystemColors.Control
        Me.txtKey.Location = New System.Drawing.Point(108, 36)
        Me.txtKey.Name = "txtKey"
        Me.txtKey.ReadOnly = True
        Me.txtKey.TabIndex = 4
        Me.txtKey.TabStop = False
        Me.txtKey.Text = ""
        '
        'txtSource
        '
        Me.txtSource.BackColor = System.Drawing.SystemColors.Control
        Me.txtSource.Location = New System.Drawing.Point(108, 12)
        Me.txtSource.Name = "txtSource"
        Me.txtSource.ReadOnly = True
        Me.txtSource.TabIndex = 2
        Me.txtSource.TabStop = False
        Me.txtSource.Text = ""
        '
        'lblName
        '
        Me.lblName.Location = New System.Drawing.Point(232, 8)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(132, 25)
        Me.lblName.TabIndex = 5
        Me.lblName.Text = "Display Name:"
        Me.lblName.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblKey
        '
        Me.lblKey.Location = New System.Drawing.Point(8, 32)
        Me.lblKey.Name = "lblKey"
        Me.lblKey.Size = New System.Drawing.Size(100, 25)
        Me.lblKey.TabIndex = 3
        Me.lblKey.Text = "Key:"
        Me.lblKey.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblSource
        '
        Me.lblSource.Location = New System.Drawing.Point(8, 8)
        Me.lblSource.Name = "lblSource"
        Me.lblSource.Size = New System.Drawing.Size(100, 25)
        Me.lblSource.TabIndex = 1
        Me.lblSource.Text = "Source:"
        Me.lblSource.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lvwEdit
        '
        Me.lvwEdit.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.lvcMacrosEditMake, Me.lvcMacrosEditModel, Me.lvcMacrosEditCode, Me.lvcMacrosEditRepeats, Me.lvcMacrosEditDelay, Me.lvcMacrosEditDuration})
        Me.lvwEdit.FullRowSelect = True
        Me.lvwEdit.HideSelection = False
        Me.lvwEdit.Location = New System.Drawing.Point(200, 60)
        Me.lvwEdit.Name = "lvwEdit"
        Me.lvwEdit.Size = New System.Drawing.Size(508, 256)
        Me.lvwEdit.TabIndex = 0
        Me.lvwEdit.View = System.Windows.Forms.View.Details
        '
        'lvcMacrosEditMake
        '
        Me.lvcMacrosEditMake.Text = "Make"
        Me.lvcMacrosEditMake.Width = 108
        '
        'lvcMacrosEditModel
        '
        Me.lvcMacrosEditModel.Text = "Model"
        Me.lvcMacrosEditModel.Width = 92
        '
        'lvcMacrosEditCode
        '
        Me.lvcMacrosEditCode.Text = "Code"
        Me.lvcMacrosEditCode.Width = 126
        '
        'lvcMacrosEditRepeats
        '
        Me.lvcMacrosEditRepeats.Text = "Repeats"
        Me.lvcMacrosEditRepeats.Width = 71
        '
        'lvcMacrosEditDelay
        '
        Me.lvcMacrosEditDelay.Text = "Delay"
        Me.lvcMacrosEditDelay.Width = 57
        '
        'lvcMacrosEditDuration
        '
        Me.lvcMacrosEditDuration.Text = "Duration"
        Me.lvcMacrosEditDuration.Width = 78
        '
        'txtTotalDuration
        '
        Me.txtTotalDuration.BackColor = System.Drawing.SystemColors.Control
        Me.txtTotalDuration.Location = New System.Drawing.Point(580, 35)
        Me.txtTotalDuration.MaxLength = 16
        Me.txtTotalDuration.Name = "txtTotalDuration"
        Me.txtTotalDuration.ReadOnly = True
        Me.txtTotalDuration.Size = New System.Drawing.Size(56, 20)
        Me.txtTotalDuration.TabIndex = 13
        Me.txtTotalDuration.TabStop = False
        Me.txtTotalDuration.Text = ""
        '
        'lblTotalDuration
        '
        Me.lblTotalDuration.Location = New System.Drawing.Point(480, 33)
        Me.lblTotalDuration.Name = "lblTotalDuration"
        Me.lblTotalDuration.Size = New System.Drawing.Size(100, 25)
        Me.lblTotalDuration.TabIndex = 12
        Me.lblTotalDuration.Text = "Total Duration:"
        Me.lblTotalDuration.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnDone
        '
        Me.btnDone.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnDone.Enabled = False
        Me.btnDone.Location = New System.Drawing.Point(656, 324)
        Me.btnDone.Name = "btnDone"
        Me.btnDone.TabIndex = 11
        Me.btnDone.Text = "Done"
        '
        'btnAdd
        '
        Me.btnAdd.Enabled = False
        Me.btnAdd.Location = New System.Drawing.Point(120, 324)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.TabIndex = 9
        Me.btnAdd.Text = "Add ->"
        '
        'btnDelete
        '
        Me.btnDelete.Enabled = False
        Me.btnDelete.Location = New System.Drawing.Point(260, 324)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.TabIndex = 10
        Me.btnDelete.Text = "Delete"
        '
        'lblDisplay
        '
        Me.lblDisplay.Location = New System.Drawing.Point(232, 33)
        Me.lblDisplay.Name = "lblDisplay"
        Me.lblDisplay.Size = New System.Drawing.Size(132, 25)
        Me.lblDisplay.TabIndex = 7
        Me.lblDisplay.Text = "Display:"
        Me.lblDisplay.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnTest
        '
        Me.btnTest.Enabled = False
        Me.btnTest.Location = New System.Drawing.Point(464, 324)
        Me.btnTest.Name = "btnTest"
        Me.btnTest.TabIndex = 14
        Me.btnTest.Text = "Test"
        '
        'txtTested
        '
        Me.txtTested.BackColor = System.Drawing.SystemColors.Control
        Me.txtTested.Location = New System.Drawing.Point(580, 12)
        Me.txtTested.MaxLength = 16
        Me.txtTested.Name = "txtTested"
        Me.txtTested.ReadOnly = True
        Me.txtTested.Size = New System.Drawing.Size(56, 20)
        Me.txtTested.TabIndex = 16
        Me.txtTested.TabStop = False
        Me.txtTested.Text = ""
        Me.txtTested.Visible = False
        '
        'lblTested
        '
        Me.lblTested.Location = New System.Drawing.Point(480, 8)
        Me.lblTested.Name = "lblTested"
        Me.lblTested.Size = New System.Drawing.Size(100, 25)
        Me.lblTested.TabIndex = 15
        Me.lblTested.Text = "Tested:"
        Me.lblTested.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblTested.Visible = False
        '
        'tvwCodes
        '
        Me.tvwCodes.HideSelection = False
        Me.tvwCodes.ImageIndex = -1
        Me.tvwCodes.Location = New System.Drawing.Point(4, 60)
        Me.tvwCodes.Name = "tvwCodes"
        Me.tvwCodes.SelectedImageIndex = -1
        Me.tvwCodes.Size = New System.Drawing.Size(192, 256)
        Me.tvwCodes.Sorted = True
        Me.tvwCodes.TabIndex = 17
        '
        'cbxByType
        '
        Me.cbxByType.Location = New System.Drawing.Point(12, 316)
        Me.cbxByType.Name = "cbxByType"
        Me.cbxByType.TabIndex = 18
        Me.cbxByType.Text = "By Type"
        '
        'btnUp
        '
        Me.btnUp.Enabled = False
        Me.btnUp.Font = New System.Drawing.Font("Symbol", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.btnUp.Location = New System.Drawing.Point(712, 80)
        Me.btnUp.Name = "btnUp"
        Me.btnUp.Size = New System.Drawing.Size(23, 20)
        Me.btnUp.TabIndex = 19
        Me.btnUp.Text = "Ý"
        '
        'btnDown
        '
        Me.btnDown.Enabled = False
        Me.btnDown.Font = New System.Drawing.Font("Symbol", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.btnDown.Location = New System.Drawing.Point(712, 296)
        Me.btnDown.Name = "btnDown"
        Me.btnDown.Size = New System.Drawing.Size(23, 20)
        Me.btnDown.TabIndex = 20
        Me.btnDown.Text = "ß"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(576, 324)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.TabIndex = 21
        Me.btnCancel.Text = "Cancel"
        '
        'mnuList
        '
        Me.mnuList.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuEdit, Me.mnuDelete, Me.mnuUp, Me.mnuDown})
        '
        'mnuEdit
        '
        Me.mnuEdit.Index = 0
        Me.mnuEdit.Text = "&Edit"
        '
        'mnuDelete
        '
        Me.mnuDelete.Index = 1
        Me.mnuDelete.Text = "&Delete"
        '
        'mnuUp
        '
        Me.mnuUp.Index = 2
        Me.mnuUp.Text = "Move Up"
        '
        'mnuDown
        '
        Me.mnuDown.Index = 3
        Me.mnuDown.Text = "Move Down"
        '
        'btnEdit
        '
        Me.btnEdit.Enabled = False
        Me.btnEdit.Location = New System.Drawing.Point(340, 324)
        Me.btnEdit.Name = "btnEdit"
        Me.btnEdit.TabIndex = 22
        Me.btnEdit.Text = "Edit"
        '
        'cboDisplay
        '
        Me.cboDisplay.Items.AddRange(New Object() {"Once", "Forever", "Once & Revert", "Never"})
        Me.cboDisplay.Location = New System.Drawing.Point(364, 35)
        Me.cboDisplay.Name = "cboDisplay"
        Me.cboDisplay.Size = New System.Drawing.Size(100, 21)
        Me.cboDisplay.TabIndex = 23
        '
        'fclsMacrosEdit
        '
        Me.AcceptButton = Me.btnDone
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(737, 355)
        Me.ContextMenu = Me.mnuList
        Me.Controls.Add(Me.cboDisplay)
        Me.Controls.Add(Me.btnEdit)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnDown)
        Me.Controls.Add(Me.btnUp)
        Me.Controls.Add(Me.cbxByType)
        Me.Controls.Add(Me.tvwCodes)
        Me.Controls.Add(Me.txtTested)
        Me.Controls.Add(Me.txtTotalDuration)
        Me.Controls.Add(Me.txtName)
        Me.Controls.Add(Me.txtKey)
        Me.Controls.Add(Me.txtSource)
        Me.Controls.Add(Me.lblTested)
        Me.Controls.Add(Me.btnTest)
        Me.Controls.Add(Me.lblDisplay)
        Me.Controls.Add(Me.btnDelete)
        Me.Controls.Add(Me.btnAdd)
        Me.Controls.Add(Me.btnDone)
        Me.Controls.Add(Me.lblTotalDuration)
        Me.Controls.Add(Me.lvwEdit)
        Me.Controls.Add(Me.lblName)
        Me.Controls.Add(Me.lblKey)
        Me.Controls.Add(Me.lblSource)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "fclsMacrosEdit"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Edit Macro Definition"
        Me.ResumeLayout(False)

    End Sub

End Class
