Public Class fclsWarnOpen
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#End Region

    Private Sub fclsWarnOpen_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Replaces the designer placeholder text; each doubled CR LF pair leaves a blank line.
        lblWarning.Text = "All changes made to a configuration are IMMEDIATELY saved to the configuration file.  " & Chr(13) & Chr(10) & Chr(13) & Chr(10) & _
            "If you do not want the original configuration to be modified, " & Chr(13) & Chr(10) & _
            "save the configuration to a different name (File->Save As...) BEFORE making changes.  " & Chr(13) & Chr(10) & Chr(13) & Chr(10) & _
            "Changing a configuration file to Read-Only will also prevent accidental changes."
    End Sub

    ''' <summary>
    ''' Only a checked box writes WarnOpen as 0; leaving it unchecked keeps the stored value as is.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        'Do not show this message again
        If cbxDoNoShow.Checked = True Then g_keyUser.SetValue("WarnOpen", 0)
    End Sub
End Class
