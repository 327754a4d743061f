' Validates the submitter details in a dialog when Submit is clicked, and closes it only when the
' email matches the pattern and a name or company is given.
Imports System.Text.RegularExpressions
Public Class fclsSubmitIrLibrary

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    Private Sub btnSubmit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSubmit.Click
        Dim strEmail As String = txtEmailAddress.Text
        Dim strName As String = txtName.Text
        Dim strCompany As String = txtCompany.Text
        Dim EMailRegEx As New Regex("^([a-zA-Z0-9_\-\.]+)@((\[[0-9]{1,3}\.[0-9]{1,3}\.[0-9]{1,3}\.)|(([a-zA-Z0-9\-]+\.)+))([a-zA-Z]{2,4}|[0-9]{1,3})(\]?)$")
        If Not EMailRegEx.IsMatch(strEmail) Then
            MessageBox.Show("Please enter valid email address", "Submit to NorlaNor Ir Library", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' Resetting DialogResult to None keeps a modally shown dialog open so the entry can be
            ' corrected.
            Me.DialogResult = DialogResult.None
            Exit Sub
        End If

        ' The entry is rejected only when both fields are empty, so either one alone is enough.
        If strName = "" And strCompany = "" Then
            MessageBox.Show("Please supply your name, your company name, or both", "Submit to NorlaNor Ir Library", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.DialogResult = DialogResult.None
            Exit Sub
        End If

        Me.Close()
    End Sub

End Class
