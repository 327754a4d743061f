' Lets the user pick or type a code before creating a library entry: loading fills the combo box
' from the standard function list, the create button is enabled only while the text is non-blank,
' and each button sets DialogResult before closing the form.
Option Explicit On 
Option Strict On

Public Class fclsIRLibraryEditCreate

    Private Sub fclsIRLibraryEditCreate_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim strFunction As String

        For Each strFunction In Globals.cg_strStandardFunctions

            ' The comparison is by value, so every entry equal to the first element is left out,
            ' including later duplicates of it.
            If strFunction <> Globals.cg_strStandardFunctions(0) Then
                cbxCode.Items.Add(strFunction)
            End If

        Next

    End Sub

    Private Sub cbxCode_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxCode.TextChanged

        If Globals.IsSomething(cbxCode.Text) AndAlso cbxCode.Text.Trim <> "" Then
            btnCreate.Enabled = True
        Else
            btnCreate.Enabled = False
        End If

    End Sub

    Private Sub btnCreate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCreate.Click
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

End Class
