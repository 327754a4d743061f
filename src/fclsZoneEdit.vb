''' <summary>
''' Edits g_objConfigData.objZones(iZone). OK writes the values back; Cancel leaves the zone as it
''' was. Levels are shown in dB, two per stored step, as the Zones list shows them.
''' </summary>
Public Class fclsZoneEdit

    Public iZone As Integer

    Private Sub fclsZoneEdit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Balance runs from 7 left (-7) to 15 right, the range the image carries.
        For intBalance As Integer = -7 To 15
            cboBalance.Items.Add(intBalance.ToString("+0 Right;+0 Left;Center"))
        Next

        With g_objConfigData.objZones(iZone)
            Me.Text = "Zone " & (iZone + 1).ToString & " Edit"
            txtDescription.Text = .strDescription
            nudMaxVolume.Value = 2 * .intMaxVolume
            cboBalance.SelectedIndex = .intBalance + 7
            nudBass.Value = 2 * .intBassEQ
            nudTreble.Value = 2 * .intTrebleEQ
            ' A level of 0 is read back as -60, so that is what it shows.
            If .intVolumeResetLevel = 0 Then
                nudVolumeResetLevel.Value = -60
            Else
                nudVolumeResetLevel.Value = .intVolumeResetLevel
            End If
            nudSlaveToZone.Value = .intSlaveToZone
            ' The items follow the flag bits of the zone record.
            Dim boolFeatures() As Boolean = {.boolAutoDim, .boolVolumeReset, .boolDisableIR, .boolDisableIRPassthrough, _
                .boolSecureMaster, .boolSecureMenu, .boolNoSourceOwnership, .boolLoudnessCompensation}
            For intI As Integer = 0 To 7
                clbFeatures.SetItemChecked(intI, boolFeatures(intI))
            Next
            For intI As Integer = 0 To 5
                clbSources.SetItemChecked(intI, (.bytSourceEnable And (1 << intI)) <> 0)
            Next
            For intI As Integer = 0 To 3
                clbGroups.SetItemChecked(intI, .boolSourceGroup(intI))
            Next
        End With

        btnOK.Enabled = Not g_objConfigData.IsReadOnly
    End Sub

    Private Sub txtDescription_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtDescription.KeyPress
        Dim chr As Char = e.KeyChar
        If Char.IsControl(chr) Then Exit Sub
        If DisplayFilter(chr) Then e.Handled = True
        ' A lower-case letter is put in upper case where it was typed while the box has room.
        If chr <> e.KeyChar And txtDescription.Text.Length < txtDescription.MaxLength Then
            txtDescription.SelectedText = chr
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        With g_objConfigData.objZones(iZone)
            .strDescription = DisplayFilter(txtDescription.Text)
            .intMaxVolume = CInt(nudMaxVolume.Value) \ 2
            .intBalance = cboBalance.SelectedIndex - 7
            .intBassEQ = CInt(nudBass.Value) \ 2
            .intTrebleEQ = CInt(nudTreble.Value) \ 2
            .intVolumeResetLevel = CInt(nudVolumeResetLevel.Value)
            .intSlaveToZone = CInt(nudSlaveToZone.Value)
            .boolAutoDim = clbFeatures.GetItemChecked(0)
            .boolVolumeReset = clbFeatures.GetItemChecked(1)
            .boolDisableIR = clbFeatures.GetItemChecked(2)
            .boolDisableIRPassthrough = clbFeatures.GetItemChecked(3)
            .boolSecureMaster = clbFeatures.GetItemChecked(4)
            .boolSecureMenu = clbFeatures.GetItemChecked(5)
            .boolNoSourceOwnership = clbFeatures.GetItemChecked(6)
            .boolLoudnessCompensation = clbFeatures.GetItemChecked(7)
            .bytSourceEnable = 0
            For intI As Integer = 0 To 5
                If clbSources.GetItemChecked(intI) Then .bytSourceEnable = CByte(.bytSourceEnable Or (1 << intI))
            Next
            For intI As Integer = 0 To 3
                .boolSourceGroup(intI) = clbGroups.GetItemChecked(intI)
            Next
        End With
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

End Class
