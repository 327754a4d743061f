Option Strict Off
Option Explicit On
Partial Class fclsSplash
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
    Friend WithEvents picSplash As System.Windows.Forms.PictureBox
    Friend WithEvents lblTransparent As Concerto_Configurator.ctrlTransparentLabel
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents lblHardware As Concerto_Configurator.ctrlTransparentLabel
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(fclsSplash))
        Me.picSplash = New System.Windows.Forms.PictureBox
        Me.lblTransparent = New Concerto_Configurator.ctrlTransparentLabel
        Me.btnOK = New System.Windows.Forms.Button
        Me.lblHardware = New Concerto_Configurator.ctrlTransparentLabel
        Me.SuspendLayout()
        '
        'picSplash
        '
        Me.picSplash.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picSplash.Image = CType(resources.GetObject("picSplash.Image"), System.Drawing.Image)
        Me.picSplash.Location = New System.Drawing.Point(10, 10)
        Me.picSplash.Name = "picSplash"
        Me.picSplash.Size = New System.Drawing.Size(720, 540)
        Me.picSplash.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picSplash.TabIndex = 0
        Me.picSplash.TabStop = False
        '
        'lblTransparent
        '
        Me.lblTransparent.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTransparent.BackColor = System.Drawing.Color.Transparent
        Me.lblTransparent.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTransparent.Location = New System.Drawing.Point(256, 144)
        Me.lblTransparent.Name = "lblTransparent"
        Me.lblTransparent.Size = New System.Drawing.Size(428, 352)
        Me.lblTransparent.TabIndex = 1
        Me.lblTransparent.Text = "Copyright Notice"
        '
        'btnOK
        '
        Me.btnOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnOK.Enabled = False
        Me.btnOK.Location = New System.Drawing.Point(333, 516)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.TabIndex = 2
        Me.btnOK.Text = "OK"
        Me.btnOK.Visible = False
        '
        'lblHardware
        '
        Me.lblHardware.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblHardware.BackColor = System.Drawing.Color.Transparent
        Me.lblHardware.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHardware.Location = New System.Drawing.Point(428, 500)
        Me.lblHardware.Name = "lblHardware"
        Me.lblHardware.Size = New System.Drawing.Size(300, 48)
        Me.lblHardware.TabIndex = 3
        Me.lblHardware.Text = "Hardware Info"
        '
        'fclsSplash
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(740, 560)
        Me.Controls.Add(Me.lblHardware)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.lblTransparent)
        Me.Controls.Add(Me.picSplash)
        Me.Cursor = System.Windows.Forms.Cursors.Cross
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "fclsSplash"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Concerto Configurator Splash"
        Me.ResumeLayout(False)

    End Sub
#End Region 
End Class
