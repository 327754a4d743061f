Option Strict Off
Option Explicit On
Partial Class fclsSubmitIrLibrary
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
    Friend WithEvents txtEmailAddress As System.Windows.Forms.TextBox
    Friend WithEvents lblEmailAddress As System.Windows.Forms.Label
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents lblCompany As System.Windows.Forms.Label
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents txtCompany As System.Windows.Forms.TextBox
    Friend WithEvents lblEmailInfo As System.Windows.Forms.Label
    Friend WithEvents btnSubmit As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents txtDescription As System.Windows.Forms.TextBox
    Friend WithEvents lblLibrary As System.Windows.Forms.Label
    Friend WithEvents txtLibrary As System.Windows.Forms.TextBox
    Friend WithEvents lblNote As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.txtEmailAddress = New System.Windows.Forms.TextBox
        Me.lblEmailAddress = New System.Windows.Forms.Label
        Me.lblName = New System.Windows.Forms.Label
        Me.lblCompany = New System.Windows.Forms.Label
        Me.txtName = New System.Windows.Forms.TextBox
        Me.txtCompany = New System.Windows.Forms.TextBox
        Me.lblEmailInfo = New System.Windows.Forms.Label
        Me.btnSubmit = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.lblDescription = New System.Windows.Forms.Label
        Me.txtDescription = New System.Windows.Forms.TextBox
        Me.lblLibrary = New System.Windows.Forms.Label
        Me.txtLibrary = New System.Windows.Forms.TextBox
        Me.lblNote = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'txtEmailAddress
        '
        Me.txtEmailAddress.Location = New System.Drawing.Point(116, 96)
        Me.txtEmailAddress.Name = "txtEmailAddress"
        Me.txtEmailAddress.Size = New System.Drawing.Size(256, 20)
        Me.txtEmailAddress.TabIndex = 3
        Me.txtEmailAddress.Text = ""
        '
        'lblEmailAddress
        '
        Me.lblEmailAddress.Location = New System.Drawing.Point(16, 96)
        Me.lblEmailAddress.Name = "lblEmailAddress"
        Me.lblEmailAddress.TabIndex = 2
        Me.lblEmailAddress.Text = "Email Address: "
        Me.lblEmailAddress.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblName
        '
        Me.lblName.Location = New System.Drawing.Point(16, 152)
        Me.lblName.Name = "lblName"
        Me.lblName.TabIndex = 5
        Me.lblName.Text = "Name: "
        Me.lblName.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblCompany
        '
        Me.lblCompany.Location = New System.Drawing.Point(16, 176)
        Me.lblCompany.Name = "lblCompany"
        Me.lblCompany.TabIndex = 7
        Me.lblCompany.Text = "Company: "
        Me.lblCompany.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtName
        '
        Me.txtName.Location = New System.Drawing.Point(116, 152)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(256, 20)
        Me.txtName.TabIndex = 6
        Me.txtName.Text = ""
        '
        'txtCompany
        '
        Me.txtCompany.Location = New System.Drawing.Point(116, 176)
        Me.txtCompany.Name = "txtCompany"
        Me.txtCompany.Size = New System.Drawing.Size(256, 20)
        Me.txtCompany.TabIndex = 8
        Me.txtCompany.Text = ""
        '
        'lblEmailInfo
        '
        Me.lblEmailInfo.Location = New System.Drawing.Point(116, 120)
        Me.lblEmailInfo.Name = "lblEmailInfo"
        Me.lblEmailInfo.Size = New System.Drawing.Size(280, 23)
        Me.lblEmailInfo.TabIndex = 4
        Me.lblEmailInfo.Text = "(Please use same email as NorlaNor ProZone logon)"
        '
        'btnSubmit
        '
        Me.btnSubmit.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnSubmit.Location = New System.Drawing.Point(115, 216)
        Me.btnSubmit.Name = "btnSubmit"
        Me.btnSubmit.TabIndex = 9
        Me.btnSubmit.Text = "Submit"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(211, 216)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.TabIndex = 10
        Me.btnCancel.Text = "Cancel"
        '
        'lblDescription
        '
        Me.lblDescription.Location = New System.Drawing.Point(16, 55)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.TabIndex = 0
        Me.lblDescription.Text = "Description: "
        Me.lblDescription.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtDescription
        '
        Me.txtDescription.Location = New System.Drawing.Point(116, 56)
        Me.txtDescription.MaxLength = 50
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(256, 20)
        Me.txtDescription.TabIndex = 1
        Me.txtDescription.Text = ""
        '
        'lblLibrary
        '
        Me.lblLibrary.Location = New System.Drawing.Point(16, 15)
        Me.lblLibrary.Name = "lblLibrary"
        Me.lblLibrary.TabIndex = 11
        Me.lblLibrary.Text = "Library: "
        Me.lblLibrary.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtLibrary
        '
        Me.txtLibrary.Location = New System.Drawing.Point(116, 16)
        Me.txtLibrary.Name = "txtLibrary"
        Me.txtLibrary.ReadOnly = True
        Me.txtLibrary.Size = New System.Drawing.Size(256, 20)
        Me.txtLibrary.TabIndex = 12
        Me.txtLibrary.Text = ""
        '
        'lblNote
        '
        Me.lblNote.Location = New System.Drawing.Point(20, 256)
        Me.lblNote.Name = "lblNote"
        Me.lblNote.Size = New System.Drawing.Size(360, 56)
        Me.lblNote.TabIndex = 13
        Me.lblNote.Text = "Note:  Submitting an IR library requires a connection to the internet.  No inform" & _
            "ation other than that shown above and the library itself will be sent."
        '
        'fclsSubmitIrLibrary
        '
        Me.AcceptButton = Me.btnSubmit
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(400, 316)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblNote)
        Me.Controls.Add(Me.lblLibrary)
        Me.Controls.Add(Me.txtLibrary)
        Me.Controls.Add(Me.lblDescription)
        Me.Controls.Add(Me.txtDescription)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnSubmit)
        Me.Controls.Add(Me.lblEmailInfo)
        Me.Controls.Add(Me.txtCompany)
        Me.Controls.Add(Me.txtName)
        Me.Controls.Add(Me.lblCompany)
        Me.Controls.Add(Me.lblName)
        Me.Controls.Add(Me.lblEmailAddress)
        Me.Controls.Add(Me.txtEmailAddress)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "fclsSubmitIrLibrary"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Submit to NorlaNor Ir Library"
        Me.ResumeLayout(False)

    End Sub
#End Region 
End Class
