<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fclsWarnOpen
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
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents cbxDoNoShow As System.Windows.Forms.CheckBox
    Friend WithEvents lblWarning As System.Windows.Forms.Label

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btnOK = New System.Windows.Forms.Button
        Me.cbxDoNoShow = New System.Windows.Forms.CheckBox
        Me.lblWarning = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(232, 120)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.TabIndex = 0
        Me.btnOK.Text = "OK"
        '
        'cbxDoNoShow
        '
        Me.cbxDoNoShow.Location = New System.Drawing.Point(4, 143)
        Me.cbxDoNoShow.Name = "cbxDoNoShow"
        Me.cbxDoNoShow.Size = New System.Drawing.Size(440, 24)
        Me.cbxDoNoShow.TabIndex = 1
        Me.cbxDoNoShow.Text = "Do not show this message again"
        '
        'lblWarning
        '
        Me.lblWarning.Location = New System.Drawing.Point(8, 8)
        Me.lblWarning.Name = "lblWarning"
        Me.lblWarning.Size = New System.Drawing.Size(524, 112)
        Me.lblWarning.TabIndex = 2
        Me.lblWarning.Text = "Warning Text"
        Me.lblWarning.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'fclsWarnOpen
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(538, 167)
        Me.Controls.Add(Me.lblWarning)
        Me.Controls.Add(Me.cbxDoNoShow)
        Me.Controls.Add(Me.btnOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "fclsWarnOpen"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Warning: Opening Existing File"
        Me.ResumeLayout(False)

    End Sub

End Class
