Partial Class fclsIRLibraryEdit
    Inherits System.Windows.Forms.Form

    ' Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents btnDone As System.Windows.Forms.Button
    Friend WithEvents btnTest As System.Windows.Forms.Button
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents mnuList As System.Windows.Forms.ContextMenu
    Friend WithEvents btnRecord As System.Windows.Forms.Button
    Friend WithEvents lvcCodeNumber As System.Windows.Forms.ColumnHeader
    Friend WithEvents lvcCode As System.Windows.Forms.ColumnHeader
    Friend WithEvents btnSubmit As System.Windows.Forms.Button
    Friend WithEvents lvcRepeats As System.Windows.Forms.ColumnHeader
    Friend WithEvents btnCreateNew As System.Windows.Forms.Button
    Friend WithEvents lvcDuration As System.Windows.Forms.ColumnHeader
    Friend WithEvents lvcTested As System.Windows.Forms.ColumnHeader
    Friend WithEvents lvcKey As System.Windows.Forms.ColumnHeader
    Friend WithEvents mnuDelete As System.Windows.Forms.MenuItem
    Friend WithEvents mnuKey As System.Windows.Forms.MenuItem
    Friend WithEvents lvwEdit As System.Windows.Forms.ListView
    Friend WithEvents mnuTest As System.Windows.Forms.MenuItem
    Friend WithEvents txtMake As System.Windows.Forms.TextBox
    Friend WithEvents txtType As System.Windows.Forms.TextBox
    Friend WithEvents mnuRecord As System.Windows.Forms.MenuItem
    Friend WithEvents txtPersonalityCode As System.Windows.Forms.TextBox
    Friend WithEvents txtCarrier As System.Windows.Forms.TextBox
    Friend WithEvents txtModel As System.Windows.Forms.TextBox
    Friend WithEvents lblCarrier As System.Windows.Forms.Label
    Friend WithEvents btnImportHex As System.Windows.Forms.Button
    Friend WithEvents mnuImporthex As System.Windows.Forms.MenuItem
    Friend WithEvents lblMake As System.Windows.Forms.Label
    Friend WithEvents lblModel As System.Windows.Forms.Label
    Friend WithEvents btnEdit As System.Windows.Forms.Button
    Friend WithEvents lblPersonalityCode As System.Windows.Forms.Label
    Friend WithEvents lblType As System.Windows.Forms.Label
    ' Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ' NOTE: The following procedure is required by the Windows Form Designer
    ' It can be modified using the Windows Form Designer.
    ' Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lvwEdit = New System.Windows.Forms.ListView
        Me.lvcCodeNumber = New System.Windows.Forms.ColumnHeader
        Me.lvcCode = New System.Windows.Forms.ColumnHeader
        Me.lvcRepeats = New System.Windows.Forms.ColumnHeader
        Me.lvcDuration = New System.Windows.Forms.ColumnHeader
        Me.lvcTested = New System.Windows.Forms.ColumnHeader
        Me.lvcKey = New System.Windows.Forms.ColumnHeader
        Me.mnuList = New System.Windows.Forms.ContextMenu
        Me.mnuRecord = New System.Windows.Forms.MenuItem
        Me.mnuTest = New System.Windows.Forms.MenuItem
        Me.mnuDelete = New System.Windows.Forms.MenuItem
        Me.mnuKey = New System.Windows.Forms.MenuItem
        Me.mnuImporthex = New System.Windows.Forms.MenuItem
        Me.btnCreateNew = New System.Windows.Forms.Button
        Me.btnRecord = New System.Windows.Forms.Button
        Me.btnDelete = New System.Windows.Forms.Button
        Me.btnDone = New System.Windows.Forms.Button
        Me.lblMake = New System.Windows.Forms.Label
        Me.lblModel = New System.Windows.Forms.Label
        Me.lblPersonalityCode = New System.Windows.Forms.Label
        Me.lblType = New System.Windows.Forms.Label
        Me.txtMake = New System.Windows.Forms.TextBox
        Me.txtModel = New System.Windows.Forms.TextBox
        Me.txtType = New System.Windows.Forms.TextBox
        Me.txtPersonalityCode = New System.Windows.Forms.TextBox
        Me.btnTest = New System.Windows.Forms.Button
        Me.lblCarrier = New System.Windows.Forms.Label
        Me.txtCarrier = New System.Windows.Forms.TextBox
        Me.btnImportHex = New System.Windows.Forms.Button
        Me.btnEdit = New System.Windows.Forms.Button
        Me.btnSubmit = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lvwEdit
        '
        Me.lvwEdit.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.lvcCodeNumber, Me.lvcCode, Me.lvcRepeats, Me.lvcDuration, Me.lvcTested, Me.lvcKey})
        Me.lvwEdit.ContextMenu = Me.mnuList
        Me.lvwEdit.FullRowSelect = True
        Me.lvwEdit.GridLines = True
        Me.lvwEdit.HideSelection = False
        Me.lvwEdit.Location = New System.Drawing.Point(8, 88)
        Me.lvwEdit.MultiSelect = False
        Me.lvwEdit.Name = "lvwEdit"
        Me.lvwEdit.Size = New System.Drawing.Size(520, 348)
        Me.lvwEdit.TabIndex = 8
        Me.lvwEdit.View = System.Windows.Forms.View.Details
        '
        'lvcCodeNumber
        '
        Me.lvcCodeNumber.Text = "#"
        Me.lvcCodeNumber.Width = 33
        '
        'lvcCode
        '
        Me.lvcCode.Text = "Code"
        Me.lvcCode.Width = 168
        '
        'lvcRepeats
        '
        Me.lvcRepeats.Text = "Repeats"
        Me.lvcRepeats.Width = 72
        '
        'lvcDuration
        '
        Me.lvcDuration.Text = "Duration"
        Me.lvcDuration.Width = 95
        '
        'lvcTested
        '
        Me.lvcTested.Text = "Tested"
        Me.lvcTested.Width = 81
        '
        'lvcKey
        '
        Me.lvcKey.Text = "Default Key"
        Me.lvcKey.Width = 93
        '
        'mnuList
        '
        Me.mnuList.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuRecord, Me.mnuTest, Me.mnuDelete, Me.mnuKey, Me.mnuImporthex})
        '
        'mnuRecord
        '
        Me.mnuRecord.Index = 0
        Me.mnuRecord.Text = "&Record"
        '
        'mnuTest
        '
        Me.mnuTest.Index = 1
        Me.mnuTest.Text = "&Test"
        '
        'mnuDelete
        '
        Me.mnuDelete.Index = 2
        Me.mnuDelete.Text = "&Delete"
        '
        'mnuKey
        '
        Me.mnuKey.Index = 3
        Me.mnuKey.Text = "&Key"
        '
        'mnuImporthex
        '
        Me.mnuImporthex.Index = 4
        Me.mnuImporthex.Text = "&Import Hex"
        '
        'btnCreateNew
        '
        Me.btnCreateNew.Location = New System.Drawing.Point(540, 148)
        Me.btnCreateNew.Name = "btnCreateNew"
        Me.btnCreateNew.TabIndex = 9
        Me.btnCreateNew.Text = "Create New"
        '
        'btnRecord
        '
        Me.btnRecord.Enabled = False
        Me.btnRecord.Location = New System.Drawing.Point(540, 180)
        Me.btnRecord.Name = "btnRecord"
        Me.btnRecord.TabIndex = 10
        Me.btnRecord.Text = "Record"
        '
        'btnDelete
        '
        Me.btnDelete.Enabled = False
        Me.btnDelete.Location = New System.Drawing.Point(540, 288)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.TabIndex = 12
        Me.btnDelete.Text = "Delete"
        '
        'btnDone
        '
        Me.btnDone.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnDone.Location = New System.Drawing.Point(540, 408)
        Me.btnDone.Name = "btnDone"
        Me.btnDone.TabIndex = 13
        Me.btnDone.Text = "Done"
        '
        'lblMake
        '
        Me.lblMake.Location = New System.Drawing.Point(8, 8)
        Me.lblMake.Name = "lblMake"
        Me.lblMake.Size = New System.Drawing.Size(108, 25)
        Me.lblMake.TabIndex = 0
        Me.lblMake.Text = "Make:"
        Me.lblMake.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblModel
        '
        Me.lblModel.Location = New System.Drawing.Point(8, 33)
        Me.lblModel.Name = "lblModel"
        Me.lblModel.Size = New System.Drawing.Size(108, 25)
        Me.lblModel.TabIndex = 2
        Me.lblModel.Text = "Model:"
        Me.lblModel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblPersonalityCode
        '
        Me.lblPersonalityCode.Location = New System.Drawing.Point(240, 33)
        Me.lblPersonalityCode.Name = "lblPersonalityCode"
        Me.lblPersonalityCode.Size = New System.Drawing.Size(108, 25)
        Me.lblPersonalityCode.TabIndex = 6
        Me.lblPersonalityCode.Text = "Personality Code:"
        Me.lblPersonalityCode.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblPersonalityCode.Visible = False
        '
        'lblType
        '
        Me.lblType.Location = New System.Drawing.Point(8, 58)
        Me.lblType.Name = "lblType"
        Me.lblType.Size = New System.Drawing.Size(108, 25)
        Me.lblType.TabIndex = 4
        Me.lblType.Text = "Type:"
        Me.lblType.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtMake
        '
        Me.txtMake.BackColor = System.Drawing.SystemColors.Control
        Me.txtMake.Location = New System.Drawing.Point(116, 10)
        Me.txtMake.Name = "txtMake"
        Me.txtMake.ReadOnly = True
        Me.txtMake.TabIndex = 1
        Me.txtMake.TabStop = False
        Me.txtMake.Text = "Manufacturer"
        '
        'txtModel
        '
        Me.txtModel.BackColor = System.Drawing.SystemColors.Control
        Me.txtModel.Location = New System.Drawing.Point(116, 35)
        Me.txtModel.Name = "txtModel"
        Me.txtModel.ReadOnly = True
        Me.txtModel.TabIndex = 3
        Me.txtModel.TabStop = False
        Me.txtModel.Text = "Model Name"
        '
        'txtType
        '
        Me.txtType.BackColor = System.Drawing.SystemColors.Control
        Me.txtType.Location = New System.Drawing.Point(116, 60)
        Me.txtType.Name = "txtType"
        Me.txtType.ReadOnly = True
        Me.txtType.TabIndex = 5
        Me.txtType.TabStop = False
        Me.txtType.Text = "DVD"
        '
        'txtPersonalityCode
        '
        Me.txtPersonalityCode.BackColor = System.Drawing.SystemColors.Control
        Me.txtPersonalityCode.Location = New System.Drawing.Point(348, 35)
        Me.txtPersonalityCode.Name = "txtPersonalityCode"
        Me.txtPersonalityCode.ReadOnly = True
        Me.txtPersonalityCode.TabIndex = 7
        Me.txtPersonalityCode.TabStop = False
        Me.txtPersonalityCode.Text = "0"
        Me.txtPersonalityCode.Visible = False
        '
        'btnTest
        '
        Me.btnTest.Enabled = False
        Me.btnTest.Location = New System.Drawing.Point(540, 244)
        Me.btnTest.Name = "btnTest"
        Me.btnTest.TabIndex = 11
        Me.btnTest.Text = "Test"
        '
        'lblCarrier
        '
        Me.lblCarrier.Location = New System.Drawing.Point(240, 8)
        Me.lblCarrier.Name = "lblCarrier"
        Me.lblCarrier.Size = New System.Drawing.Size(108, 25)
        Me.lblCarrier.TabIndex = 14
        Me.lblCarrier.Text = "Carrier:"
        Me.lblCarrier.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtCarrier
        '
        Me.txtCarrier.BackColor = System.Drawing.SystemColors.Control
        Me.txtCarrier.Location = New System.Drawing.Point(348, 10)
        Me.txtCarrier.Name = "txtCarrier"
        Me.txtCarrier.ReadOnly = True
        Me.txtCarrier.TabIndex = 15
        Me.txtCarrier.TabStop = False
        Me.txtCarrier.Text = "Carrier"
        '
        'btnImportHex
        '
        Me.btnImportHex.Enabled = False
        Me.btnImportHex.Location = New System.Drawing.Point(540, 212)
        Me.btnImportHex.Name = "btnImportHex"
        Me.btnImportHex.TabIndex = 16
        Me.btnImportHex.Text = " Import Hex"
        '
        'btnEdit
        '
        Me.btnEdit.Location = New System.Drawing.Point(540, 8)
        Me.btnEdit.Name = "btnEdit"
        Me.btnEdit.TabIndex = 17
        Me.btnEdit.Text = "Properties"
        '
        'btnSubmit
        '
        Me.btnSubmit.Location = New System.Drawing.Point(540, 48)
        Me.btnSubmit.Name = "btnSubmit"
        Me.btnSubmit.Size = New System.Drawing.Size(76, 36)
        Me.btnSubmit.TabIndex = 18
        Me.btnSubmit.Text = "Submit to NorlaNor Web"
        '
        'fclsIRLibraryEdit
        '
        Me.AcceptButton = Me.btnDone
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnDone
        Me.ClientSize = New System.Drawing.Size(625, 441)
        Me.Controls.Add(Me.btnSubmit)
        Me.Controls.Add(Me.btnImportHex)
        Me.Controls.Add(Me.txtCarrier)
        Me.Controls.Add(Me.txtPersonalityCode)
        Me.Controls.Add(Me.txtType)
        Me.Controls.Add(Me.txtModel)
        Me.Controls.Add(Me.txtMake)
        Me.Controls.Add(Me.lblCarrier)
        Me.Controls.Add(Me.btnTest)
        Me.Controls.Add(Me.lblType)
        Me.Controls.Add(Me.lblPersonalityCode)
        Me.Controls.Add(Me.lblModel)
        Me.Controls.Add(Me.lblMake)
        Me.Controls.Add(Me.btnDone)
        Me.Controls.Add(Me.btnDelete)
        Me.Controls.Add(Me.btnRecord)
        Me.Controls.Add(Me.btnCreateNew)
        Me.Controls.Add(Me.lvwEdit)
        Me.Controls.Add(Me.btnEdit)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "fclsIRLibraryEdit"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "IR Library Editor"
        Me.ResumeLayout(False)

    End Sub

End Class
