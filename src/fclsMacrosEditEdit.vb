''' <summary>
''' Edits a macro's repeat count and delay on a copy of objCode and refreshes the shown Duration
''' after each change. Clicking OK writes only those two fields back to objCode, and closing any
''' other way leaves objCode untouched.
''' </summary>
Public Class fclsMacrosEditEdit

    Public objCode As clsConfigData.clsCode
    Private m_objCode As clsConfigData.clsCode

    Private Sub fclsMacrosEditEdit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'Create an instance of the class so we can modify each field before applying change
        m_objCode = New clsConfigData.clsCode(objCode)

        ' The spinner shows the stored byte in quarter steps, so 6 becomes 1.5, and
        ' nudDelay_ValueChanged multiplies by 4 to store it back.
        nudDelay.Value = 0.25D * m_objCode.bytMacroDelay
        ' A code with no repeats keeps its repeat spinner locked at zero.
        If m_objCode.bytMacroRepeats = 0 Then
            nudRepeats.Minimum = 0
            nudRepeats.Maximum = 0
            nudRepeats.Enabled = False
        End If
        nudRepeats.Value = m_objCode.bytMacroRepeats
        txtDuration.Text = m_objCode.Duration.ToString("0.000")

        btnOK.Enabled = Not g_objConfigData.IsReadOnly

    End Sub

    Private Sub nudRepeats_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles nudRepeats.ValueChanged
        ' Value changes can fire before Load has created the copy.
        If IsNothing(m_objCode) Then Exit Sub
        m_objCode.bytMacroRepeats = nudRepeats.Value
        ' Flags when the edited repeat count differs from bytRepeat.
        lblNote.Visible = m_objCode.bytMacroRepeats <> m_objCode.bytRepeat
        txtDuration.Text = m_objCode.Duration.ToString("0.000")

    End Sub

    Private Sub nudDelay_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles nudDelay.ValueChanged
        If IsNothing(m_objCode) Then Exit Sub
        m_objCode.bytMacroDelay = 4 * nudDelay.Value
        txtDuration.Text = m_objCode.Duration.ToString("0.000")

    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        'Save the current settings
        objCode.bytMacroRepeats = m_objCode.bytMacroRepeats
        objCode.bytMacroDelay = m_objCode.bytMacroDelay
    End Sub

End Class
