<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fclsUpdateConcerto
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
    Friend WithEvents lvwStatus As System.Windows.Forms.ListView
    Friend WithEvents colBlank As System.Windows.Forms.ColumnHeader
    Friend WithEvents colStatus As System.Windows.Forms.ColumnHeader
    Friend WithEvents progStatus As System.Windows.Forms.ProgressBar

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lvwStatus = New System.Windows.Forms.ListView
        Me.colBlank = New System.Windows.Forms.ColumnHeader
        Me.colStatus = New System.Windows.Forms.ColumnHeader
        Me.progStatus = New System.Windows.Forms.ProgressBar
        Me.SuspendLayout()
        '
        'lvwStatus
        '
        Me.lvwStatus.AutoArrange = False
        Me.lvwStatus.BackColor = System.Drawing.SystemColors.Control
        Me.lvwStatus.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colBlank, Me.colStatus})
        Me.lvwStatus.FullRowSelect = True
        Me.lvwStatus.GridLines = True
        Me.lvwStatus.Location = New System.Drawing.Point(8, 40)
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
        Me.colStatus.Text = "Status"
        Me.colStatus.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.colStatus.Width = 250
        '
        'progStatus
        '
        Me.progStatus.Location = New System.Drawing.Point(12, 8)
        Me.progStatus.Name = "progStatus"
        Me.progStatus.Size = New System.Drawing.Size(272, 23)
        Me.progStatus.TabIndex = 17
        '
        'fclsUpdateConcerto
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(292, 87)
        Me.ControlBox = False
        Me.Controls.Add(Me.progStatus)
        Me.Controls.Add(Me.lvwStatus)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "fclsUpdateConcerto"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Transfer Status"
        Me.ResumeLayout(False)

    End Sub

End Class
