' Collects a new macro name in a text box and limits typing to upper-case letters, digits, space
' and a fixed set of punctuation. OK stays disabled while the name is empty or the global
' configuration is read-only. Pressing OK opens the macro editor as a modal dialog owned by this
' form, then closes this form with OK.
Option Strict On
Option Explicit On 

Public Class fclsMacrosAdd
    Inherits System.Windows.Forms.Form

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' The editor's own result is ignored: once it closes and is disposed, this form always
        ' reports OK.
        Dim fclsMacrosEdit As New fclsMacrosEdit
        fclsMacrosEdit.ShowDialog(Me)
        fclsMacrosEdit.Dispose()
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub txtName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtName.KeyPress
        If Char.IsControl(e.KeyChar) Then Exit Sub

        ' A lower-case letter is upper-cased and typed at the caret, replacing the selection. At
        ' MaxLength it is not typed and instead falls through to the checks below.
        If (Char.IsLower(e.KeyChar) And (txtName.Text.Length < txtName.MaxLength)) Then
            e.Handled = True
            txtName.SelectedText = Char.ToUpper(e.KeyChar)
        End If

        ' Keys allowed below are left unhandled so the text box types them itself; a lower-case
        ' key was already handled above, so it is not typed twice.
        Dim strKeyPress As String
        strKeyPress = Char.ToString(e.KeyChar)
        If strKeyPress >= "A" And strKeyPress <= "Z" Then Exit Sub
        If strKeyPress >= "0" And strKeyPress <= "9" Then Exit Sub
        If strKeyPress = """" Then Exit Sub
        If strKeyPress = "#" Then Exit Sub
        If strKeyPress = "$" Then Exit Sub
        If strKeyPress = "%" Then Exit Sub
        If strKeyPress = "'" Then Exit Sub
        If strKeyPress = "*" Then Exit Sub
        If strKeyPress = "+" Then Exit Sub
        If strKeyPress = "," Then Exit Sub
        If strKeyPress = "-" Then Exit Sub
        If strKeyPress = "/" Then Exit Sub
        If strKeyPress = "<" Then Exit Sub
        If strKeyPress = ">" Then Exit Sub
        If strKeyPress = "?" Then Exit Sub
        If strKeyPress = "[" Then Exit Sub
        If strKeyPress = "\" Then Exit Sub
        If strKeyPress = "]" Then Exit Sub
        If strKeyPress = "^" Then Exit Sub
        If strKeyPress = "_" Then Exit Sub
        If strKeyPress = "`" Then Exit Sub
        If strKeyPress = " " Then Exit Sub
        If strKeyPress = "|" Then Exit Sub

        ' Any other character is discarded here, including a lower-case letter when the text is
        ' already at MaxLength.
        e.Handled = True
    End Sub

    Private Sub txtName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtName.TextChanged
        Me.btnOK.Enabled = ((Me.txtName.Text <> "") And (Not g_objConfigData.IsReadOnly))
    End Sub

    Private Sub fclsMacrosAdd_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Sets the starting state, because TextChanged applies the same rule only after the text
        ' changes.
        Me.btnOK.Enabled = ((Me.txtName.Text <> "") And (Not g_objConfigData.IsReadOnly))
    End Sub
End Class
