' Dialog with only OK and Cancel handlers; each sets DialogResult before closing, so the code that
' showed the form can tell which button ended it.
Option Explicit On 
Option Strict On

Public Class fclsIRLibraryEditImportHex

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

End Class
