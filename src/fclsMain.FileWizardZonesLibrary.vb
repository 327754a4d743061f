' Runs the main window of the configurator as a step-by-step wizard built on a tab control. The
' File menu commands load and save the shared configuration object g_objConfigData. SetupTabs
' reads that object to decide which tabs, View menu items and Next/Back buttons are available.
' Each tab's init routine refills its list from the configuration or from the shared IR library
' g_objIRLibrary whenever the tab is entered. The Zones and IR Library commands change the shared
' data, write it to disk, and then rebuild their lists and rerun SetupTabs or LibraryInit so the
' screen matches what was stored. The Load handler wires up the macro keypad hot spots and enables
' Help items only for documents found on disk.
Option Strict On
Option Explicit On
Partial Public Class fclsMain
    Inherits System.Windows.Forms.Form

    ' MAIN MENU COMMANDS
    ' ==================

    ''' <summary>
    ''' Update the form's title bar to reflect the state of the application.
    ''' </summary>
    Private Sub UpdateTitle()
        ' The title depends only on whether a configuration is loaded, its description and its
        ' read-only flag. For a read-only configuration described as "Den", the title becomes
        ' "Concerto Configurator -- Den (Read-Only)". Every routine that opens, saves or clears
        ' the configuration calls this afterwards, so the title never shows a stale description.
        If IsSomething(g_objConfigData) Then
            Me.Text = "Concerto Configurator -- " & g_objConfigData.Description
            If g_objConfigData.IsReadOnly Then
                Me.Text &= " (Read-Only)"
            End If
        Else
            Me.Text = "Concerto Configurator"
        End If
    End Sub

    ''' <summary>
    ''' Handles the exit menu item
    ''' </summary>
    ''' <param name="sender">Object</param>
    ''' <param name="e">EventArgs</param>
    ''' <remarks>Does not attempt to save the config before exiting</remarks>
    Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        ' Closing the form ends the session without saving. Edits made through the Zones tab have
        ' already been written by Save(Nothing) when they were made.
        Me.Close()
    End Sub

    ''' <summary>
    ''' Handle the File->Open... menu selection by selecting a .cfg file to open and working with clsConfigData to act on it.
    ''' </summary>
    ''' <param name="strFileName">Optionally specify a file to open (skips calling the OpenFileDialog).</param>
    Public Sub LoadFile(Optional ByVal strFileName As String = Nothing)

        ' When no name is passed, the wildcard "*" is qualified as a configuration file name only
        ' to find the default configuration folder. That folder becomes the dialog's starting
        ' directory.
        If IsNothing(strFileName) Then
            strFileName = "*"
            QualifyFileName(strFileName, g_intFileType.Config)
            Dim strPath As String
            strPath = IO.Path.GetDirectoryName(strFileName)
            dlgOpenFileConfig.InitialDirectory = strPath
            ' Cancelling the dialog leaves the current configuration, the title and the selected
            ' tab as they were.
            If dlgOpenFileConfig.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
            strFileName = dlgOpenFileConfig.FileName
        End If

        ' The name is qualified again so that a bare name passed in by a caller gets the same
        ' folder and form as a name picked in the dialog.
        QualifyFileName(strFileName, g_intFileType.Config)

        Dim boolNewFile As Boolean
        ' A name with no file behind it is treated as a request to create a new configuration, and
        ' the name-length rule below is enforced strictly only in that case.
        boolNewFile = Not IO.File.Exists(strFileName)

        If boolNewFile Then
            ' The configuration name is the file name without folder or extension.
            ' "LivingRoomSystem1.cfg" gives a 17-character name, so it is rejected here. OK
            ' reopens the dialog by calling LoadFile again, and Cancel drops the request. Either
            ' way this call returns early.
            If IO.Path.GetFileNameWithoutExtension(strFileName).Length > 16 Then
                If MessageBox.Show("The maximum length for a Configuration Name is 16" & _
                    " characters.  Please enter a shorter name.", "Configuration Name Error", MessageBoxButtons.OKCancel, _
                    MessageBoxIcon.Error, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.OK Then
                    LoadFile(Nothing)
                End If
                Exit Sub
            End If
        Else
            ' An existing file with a long name is still opened after the warning, so
            ' configurations already on disk stay editable.
            If IO.Path.GetFileNameWithoutExtension(strFileName).Length > 16 Then 'file name is too long, but allow changes
                MessageBox.Show("The maximum length for a Configuration Name is 16" & _
                    " characters.  The configuration specified is longer than the maximum length.  Please " & _
                    "select 'File->Save As' to change the configuration name.", "Configuration Name Error", MessageBoxButtons.OK, _
                    MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            End If
        End If

        ' The new object replaces the shared configuration before Open runs. When Open fails, the
        ' shared reference is cleared so that SetupTabs and the menus treat the application as
        ' having nothing loaded.
        g_objConfigData = New clsConfigData()
        If Not g_objConfigData.Open(strFileName) Then
            ' Invalid config.cfg file
            g_objConfigData = Nothing
            UpdateTitle()
            ' Moving back to the Welcome tab runs SetupTabs. With no configuration loaded,
            ' SetupTabs disables every tab beyond the IR Library.
            tclMain.SelectedIndex = 0
            Exit Sub
        End If

        ' The warning dialog appears only for an existing, writable file, and only while the
        ' user's WarnOpen registry value is non-zero. A missing value counts as 1, so the warning
        ' is on by default.
        If Not g_objConfigData.IsReadOnly And CInt(g_keyUser.GetValue("WarnOpen", 1)) <> 0 _
            And Not boolNewFile Then

            Dim fclsWarnOpen As New fclsWarnOpen
            fclsWarnOpen.ShowDialog(Me)
        End If

        ' The status bar panel shows the memory usage reported by the newly opened configuration.
        sbpMemory.Text = g_objConfigData.MemoryUsage

        UpdateTitle()

        ' Selecting the IR Library tab runs SetupTabs through SelectedIndexChanged; when that tab
        ' is already selected, SetupTabs is run here.
        If tclMain.SelectedIndex = 1 Then SetupTabs()
        tclMain.SelectedIndex = 1
    End Sub

    Private Sub btnStartLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStartLoad.Click
        ' The Start tab button and File->Open both go through LoadFile with no name, so each shows
        ' the open dialog.
        LoadFile(Nothing)
    End Sub

    Private Sub mnuFileOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileOpen.Click
        LoadFile(Nothing)
    End Sub

    Private Sub mnuFileSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileSave.Click
        ' Saving is skipped when nothing is loaded or the configuration is read-only.
        ' Save(Nothing) writes to the file the configuration was opened from.
        If IsSomething(g_objConfigData) AndAlso Not g_objConfigData.IsReadOnly Then
            g_objConfigData.Save(Nothing)
        End If
    End Sub

    Private Sub mnuFileSaveAs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileSaveAs.Click
        If IsNothing(g_objConfigData) Then Exit Sub

        ' As in LoadFile, "*" is qualified only to find the configuration folder, which becomes
        ' the save dialog's starting directory.
        Dim strFileName As String = "*"
        QualifyFileName(strFileName, g_intFileType.Config)
        Dim strPath As String = IO.Path.GetDirectoryName(strFileName)
        dlgSaveFileConfig.InitialDirectory = strPath

        If dlgSaveFileConfig.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then Exit Sub

        strFileName = dlgSaveFileConfig.FileName
        ' The 16-character limit on the name is checked before anything is written. OK re-runs
        ' this handler to show the dialog again, and Cancel abandons the Save As. In both cases
        ' this call exits without saving.
        If IO.Path.GetFileNameWithoutExtension(strFileName).Length > 16 Then
            If MessageBox.Show("The maximum length for a Configuration Name is 16" & _
                " characters.  Please enter a shorter name.", "Configuration Name Error", MessageBoxButtons.OKCancel, _
                MessageBoxIcon.Error, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.OK Then
                    mnuFileSaveAs_Click(sender, e)
            End If
            Exit Sub
        End If

        QualifyFileName(strFileName, g_intFileType.Config)

        ' A False result from Save stops the Save As before the reopen, so the loaded
        ' configuration and the title stay as they were.
        If Not g_objConfigData.Save(strFileName) Then Exit Sub
        ' The data is reopened from the new path before the title is refreshed. After a No to
        ' overwriting, Save asks again through the same dialog, which then holds the name written.
        strFileName = dlgSaveFileConfig.FileName
        g_objConfigData.Open(strFileName)
        UpdateTitle()
    End Sub

    Private Sub mnuFile_Popup(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFile.Popup
        ' The Save items are set each time the File menu drops down. Save As needs only a loaded
        ' configuration, while Save also needs it to be writable.
        If IsNothing(g_objConfigData) Then
            mnuFileSaveAs.Enabled = False
            mnuFileSave.Enabled = False
        Else
            mnuFileSaveAs.Enabled = True
            mnuFileSave.Enabled = Not g_objConfigData.IsReadOnly
        End If
    End Sub


    ' WIZARD TAB CONTROL
    ' ==================

    ''' <summary>
    ''' Called when the selected tab of the tab control changes.
    ''' </summary>
    ''' <param name="sender">Object</param>
    ''' <param name="e">EventArgs</param>
    ''' <remarks>Prevents the user from selecting a tab that's not appropriate for the current wizard step.</remarks>
    Private Sub tclMain_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tclMain.SelectedIndexChanged
        ' Every tab change goes through SetupTabs, which either sends the user back to the last
        ' allowed tab or prepares the newly selected tab.
        SetupTabs()
    End Sub

    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click
        ' Only allow increment if we're not at the last tab
        If tclMain.SelectedIndex = tclMain.TabCount - 1 Then Exit Sub

        ' Index 3 is the Macros tab. There, Next first walks through each source in the source
        ' combo box and only moves to the next tab after the last source. With three sources
        ' listed and the first selected, two presses step through the sources and a third press
        ' opens Zones.
        If tclMain.SelectedIndex = 3 Then
            ' Special code to step through the source combo box on the Macros page
            If cboMacrosSource.SelectedIndex < cboMacrosSource.Items.Count - 1 Then
                cboMacrosSource.SelectedIndex += 1
            Else
                tclMain.SelectedIndex += 1
            End If
        Else
            tclMain.SelectedIndex += 1
        End If
    End Sub

    Private Sub btnBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBack.Click
        ' No lower limit is checked here, because SetupTabs disables Back on the Welcome tab.
        tclMain.SelectedIndex -= 1
    End Sub


    Sub SetupTabs()
        ' A source counts as configured when its make is not empty, and a single configured source
        ' is enough to unlock the Macros and Zones steps.
        Dim boolSource As Boolean = False
        If IsSomething(g_objConfigData) Then
            For Each objSource As clsConfigData.clsSource In g_objConfigData.objSources
                If IsSomething(objSource) Then
                    If objSource.strMake <> "" Then boolSource = True
                End If
            Next objSource
        End If

        ' A zone counts as configured when its description is not empty, and a single configured
        ' zone unlocks the Security and Synchronize steps.
        Dim boolZone As Boolean = False
        If IsSomething(g_objConfigData) Then
            For Each objZone As clsConfigData.clsZone In g_objConfigData.objZones
                If IsSomething(objZone) Then
                    If objZone.strDescription <> "" Then boolZone = True
                End If
            Next objZone
        End If

        ' Set the state of the tab menu items based on the configuration state
        mnuViewStart.Enabled = True
        ' The Start and IR Library views never depend on the configuration. Each later group of
        ' views is enabled only when every earlier condition holds: configuration loaded, then a
        ' source, then a zone.
        mnuViewIRLibrary.Enabled = True
        If IsSomething(g_objConfigData) Then
            mnuViewSources.Enabled = True
            If boolSource Then
                mnuViewMacros.Enabled = True
                mnuViewZones.Enabled = True
                If boolZone Then
                    mnuViewSecurity.Enabled = True
                    mnuViewSynchronize.Enabled = True
                Else
                    mnuViewSecurity.Enabled = False
                    mnuViewSynchronize.Enabled = False
                End If
            Else
                mnuViewMacros.Enabled = False
                mnuViewZones.Enabled = False
                mnuViewSecurity.Enabled = False
                mnuViewSynchronize.Enabled = False
            End If
        Else
            mnuViewSources.Enabled = False
            mnuViewMacros.Enabled = False
            mnuViewZones.Enabled = False
            mnuViewSecurity.Enabled = False
            mnuViewSynchronize.Enabled = False
        End If

        ' Set the state of the front panel tab buttonas and the panel
        If tclMain.SelectedIndex > 1 And IsNothing(g_objConfigData) Then
            tclMain.SelectedIndex = m_intLastTab
        ElseIf tclMain.SelectedIndex > 2 AndAlso Not boolSource Then
            tclMain.SelectedIndex = m_intLastTab
        ElseIf tclMain.SelectedIndex > 4 AndAlso Not boolZone Then
            tclMain.SelectedIndex = m_intLastTab
        Else
            ' The Next and Back buttons are set only when the selected tab passed the guard. Next
            ' is disabled wherever the step that unlocks the following tab is not yet complete.
            Select Case tclMain.SelectedIndex
                Case 0 ' Welcome
                    btnNext.Text = "Next >"
                    btnNext.Enabled = True
                    btnBack.Enabled = False
                Case 1 ' IR Library
                    ' The IR Library list is rebuilt every time the tab is entered, so it shows
                    ' what is currently in g_objIRLibrary.
                    LibraryInit()
                    If IsNothing(g_objConfigData) Then
                        btnNext.Text = "Next >"
                        btnNext.Enabled = False
                        btnBack.Enabled = True
                    Else
                        btnNext.Text = "Next >"
                        btnNext.Enabled = True
                        btnBack.Enabled = True
                    End If
                Case 2 ' Sources
                    SourcesInit()
                    If Not boolSource Then
                        btnNext.Text = "Next >"
                        btnNext.Enabled = False
                        btnBack.Enabled = True
                    Else
                        btnNext.Text = "Next >"
                        btnNext.Enabled = True
                        btnBack.Enabled = True
                    End If
                Case 3 ' Macros
                    ' The source combo box is refilled before MacrosInit runs, so MacrosInit sees
                    ' the current list of named sources.
                    MacrosInitSources()
                    MacrosInit()
                    btnNext.Text = "Next >"
                    btnNext.Enabled = True
                    btnBack.Enabled = True
                Case 4 ' Zones
                    ZonesInit()
                    If boolZone Then
                        btnNext.Text = "Next >"
                        btnNext.Enabled = True
                    Else
                        btnNext.Text = "Next >"
                        btnNext.Enabled = False
                    End If
                    btnBack.Enabled = True
                Case 5 ' Security Code
                    SecurityCodeInit()
                    btnNext.Text = "Next >"
                    btnNext.Enabled = True
                    btnBack.Enabled = True
                Case 6 ' Synchronize
                    ' The last tab renames Next to "Finished" and leaves it disabled, which ends
                    ' the wizard's forward path.
                    btnNext.Text = "Finished"
                    btnNext.Enabled = False
                    btnBack.Enabled = True
            End Select

            ' The last tab is recorded only after a tab passed the guard, so m_intLastTab always
            ' holds a tab that was allowed when it was entered. The guard above can safely fall
            ' back to it.
            m_intLastTab = tclMain.SelectedIndex
        End If
    End Sub

    '==========================================================================
    ' Sub        : fclsMain_Load()
    ' Purpose    : This sub will initialize the form by adding the hotspots
    ' Date       : 2003-03-04
    ' Inputs     : None
    ' Outputs    : None
    ' Modified   : None
    Private Sub fclsMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim bytCount As Byte
        Dim strInstallationFileName As String
        Dim strSerialInterfaceFileName As String
        Dim objHotSpot As ctrlHotSpot

        ' The IR Library list is filled once at startup, before any tab change has triggered
        ' SetupTabs.
        LibraryInit()

        ' Add the hot spots to the m_hotKeys array
        ' ========================================
        m_hotKeys(0) = Me.hotMacros0
        ' The array is indexed by g_bytDisplayPadKey values. Positions 23 to 32 hold the same ten
        ' digit controls as positions 0 to 9, and positions 33 and 34 both hold the power control.
        m_hotKeys(1) = Me.hotMacros1
        m_hotKeys(2) = Me.hotMacros2
        m_hotKeys(3) = Me.hotMacros3
        m_hotKeys(4) = Me.hotMacros4
        m_hotKeys(5) = Me.hotMacros5
        m_hotKeys(6) = Me.hotMacros6
        m_hotKeys(7) = Me.hotMacros7
        m_hotKeys(8) = Me.hotMacros8
        m_hotKeys(9) = Me.hotMacros9
        m_hotKeys(10) = Me.hotMacrosFFwd
        m_hotKeys(11) = Me.hotMacrosFRev
        m_hotKeys(12) = Me.hotMacrosFwd
        m_hotKeys(13) = Me.hotMacrosRev
        m_hotKeys(14) = Me.hotMacrosPause
        m_hotKeys(15) = Me.hotMacrosStop
        m_hotKeys(16) = Me.hotMacrosPlay
        m_hotKeys(17) = Me.hotMacros10
        m_hotKeys(18) = Me.hotMacrosEnter
        m_hotKeys(19) = Me.hotMacrosContinue
        m_hotKeys(20) = Me.hotMacrosShuffle
        m_hotKeys(21) = Me.hotMacrosGroup
        m_hotKeys(22) = Me.hotMacrosDisc
        m_hotKeys(23) = Me.hotMacros0
        m_hotKeys(24) = Me.hotMacros1
        m_hotKeys(25) = Me.hotMacros2
        m_hotKeys(26) = Me.hotMacros3
        m_hotKeys(27) = Me.hotMacros4
        m_hotKeys(28) = Me.hotMacros5
        m_hotKeys(29) = Me.hotMacros6
        m_hotKeys(30) = Me.hotMacros7
        m_hotKeys(31) = Me.hotMacros8
        m_hotKeys(32) = Me.hotMacros9
        m_hotKeys(33) = Me.hotMacrosPower
        m_hotKeys(34) = Me.hotMacrosPower
        m_hotKeys(35) = Me.hotMacrosMenu
        m_hotKeys(36) = Me.hotMacrosMute
        m_hotKeys(37) = Me.hotMacrosSource
        m_hotKeys(38) = Me.hotMacrosVolumeUp
        m_hotKeys(39) = Me.hotMacrosVolumeDown


        ' The loop covers every key value from Zero up to VolumeDown. Positions with no control
        ' assigned are skipped by the IsSomething check.
        For bytCount = Globals.g_bytDisplayPadKey.Zero To Globals.g_bytDisplayPadKey.VolumeDown

            objHotSpot = m_hotKeys(bytCount)
            If IsSomething(objHotSpot) Then

                ' Each hot spot is reparented onto the macro picture box so that it sits over the
                ' keypad image.
                objHotSpot.Parent = pbxMacros
                Select Case CType(bytCount, Globals.g_bytDisplayPadKey)

                    ' Keys matched here keep their new parent but get no Click or DoubleClick
                    ' handler. Every other key shares the same pair of handlers.
                    Case Globals.g_bytDisplayPadKey.AltZero, Globals.g_bytDisplayPadKey.AltOne, _
                        Globals.g_bytDisplayPadKey.AltTwo, Globals.g_bytDisplayPadKey.AltThree, _
                        Globals.g_bytDisplayPadKey.AltFour, Globals.g_bytDisplayPadKey.AltFive, _
                        Globals.g_bytDisplayPadKey.AltSix, Globals.g_bytDisplayPadKey.AltSeven, _
                        Globals.g_bytDisplayPadKey.AltEight, Globals.g_bytDisplayPadKey.AltNine, _
                        Globals.g_bytDisplayPadKey.PowerOff
                        ' do not add click events to these keys
                    Case Else
                        ' click event to all other keys
                        AddHandler objHotSpot.Click, AddressOf hotMacrosX_Click
                        AddHandler objHotSpot.DoubleClick, AddressOf hotMacrosX_DoubleClick
                End Select

            End If
        Next bytCount

        strInstallationFileName = "NorlaNor Concerto Manual.pdf"
        ' Each Help item is enabled only when its PDF exists under the documentation folder that
        ' QualifyFileName resolves to.
        QualifyFileName(strInstallationFileName, g_intFileType.Documentation)
        mnuHelpInstallation.Enabled = IO.File.Exists(strInstallationFileName)

        strSerialInterfaceFileName = "NorlaNor Concerto Control IDD.pdf"
        QualifyFileName(strSerialInterfaceFileName, g_intFileType.Documentation)
        mnuHelpSerialInterface.Enabled = IO.File.Exists(strSerialInterfaceFileName)
    End Sub


    ' VIEW CONTEXT MENU
    ' =================

    Private Sub mnuViewStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuViewStart.Click
        ' Each View item only selects a tab. The tab change runs SetupTabs, which can refuse the
        ' change even if the menu item was enabled.
        tclMain.SelectedTab = tabStart
    End Sub

    Private Sub mnuViewIRLibrary_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuViewIRLibrary.Click
        tclMain.SelectedTab = tabIRLibrary
    End Sub

    Private Sub mnuViewSources_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuViewSources.Click
        tclMain.SelectedTab = tabSources
    End Sub

    Private Sub mnuViewMacros_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuViewMacros.Click
        tclMain.SelectedTab = tabMacros
    End Sub

    Private Sub mnuViewZones_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuViewZones.Click
        tclMain.SelectedTab = tabZones
    End Sub

    Private Sub mnuViewSecurity_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuViewSecurity.Click
        tclMain.SelectedTab = tabSecurityKey
    End Sub

    Private Sub mnuViewSynchronize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuViewSynchronize.Click
        tclMain.SelectedTab = tabUpdateSystem
    End Sub


    ' TAB: Zones
    ' ==========

#Region " Zones Tab "

    Private Sub ZonesInit()
        Dim lvwItem As ListViewItem
        lvwZones.Items.Clear()

        ' The list always shows 20 rows, numbered 1 to 20, whether or not each zone is configured.
        ' The Tag keeps the zero-based zone index that ZonesEdit and ZonesClear use.
        For i As Integer = 0 To 19

            lvwItem = lvwZones.Items.Add(CStr(i + 1))

            lvwItem.Tag = i
            ' This reads g_objConfigData without a Nothing check. The routine is reached from the
            ' Zones tab, which SetupTabs lets through only with a configuration loaded.
            With g_objConfigData.objZones(i)
                ' An unconfigured zone shows only its number, and every other column stays blank.
                If .strDescription <> "" Then
                    lvwItem.SubItems.Add(.strDescription)
                    ' The stored values are doubled for display, one stored step being 2 dB. A
                    ' stored -3 shows as "-6 dB", 4 shows as "+8 dB", and 0 falls to the third
                    ' format section, showing "0 dB".
                    lvwItem.SubItems.Add((2 * .intMaxVolume).ToString("+#0 dB;-#0 dB;0 dB"))
                    ' In a sectioned format the negative section gets the absolute value, so a
                    ' balance of 3 shows "+3 Right", -3 shows "+3 Left", and 0 shows "Center".
                    lvwItem.SubItems.Add(.intBalance.ToString("+0 Right;+0 Left;Center"))
                    lvwItem.SubItems.Add((2 * .intBassEQ).ToString("+#0 dB;-#0 dB;0 dB"))
                    lvwItem.SubItems.Add((2 * .intTrebleEQ).ToString("+#0 dB;-#0 dB;0 dB"))
                    ' The enabled features are joined with ", " in a fixed order. For example,
                    ' Auto-Dim and Secure Menu on give "Auto-Dim, Secure Menu", and a zone with no
                    ' features gets an empty column.
                    Dim strFeatures As String = ""
                    If .boolAutoDim Then
                        If strFeatures <> "" Then strFeatures &= ", "
                        strFeatures &= "Auto-Dim"
                    End If
                    If .boolVolumeReset Then
                        If strFeatures <> "" Then strFeatures &= ", "
                        strFeatures &= "Vol. Reset"
                    End If
                    If .boolSecureMaster Then
                        If strFeatures <> "" Then strFeatures &= ", "
                        strFeatures &= "Secure Master"
                    End If
                    If .boolSecureMenu Then
                        If strFeatures <> "" Then strFeatures &= ", "
                        strFeatures &= "Secure Menu"
                    End If
                    If .boolLoudnessCompensation Then
                        If strFeatures <> "" Then strFeatures &= ", "
                        strFeatures &= "Loud. Comp."
                    End If
                    lvwItem.SubItems.Add(strFeatures)
                End If
            End With
        Next i

        lvwZones.Update()
    End Sub

    Private Sub ZonesEdit()
        ' Only the first selected row is edited. With nothing selected, the routine returns
        ' without opening the editor.
        If IsNothing(lvwZones.SelectedItems) OrElse lvwZones.SelectedItems.Count = 0 Then Exit Sub

        Dim fclsZoneEdit As New fclsZoneEdit
        ' The zone editor receives the zero-based index stored in the row's Tag, not the displayed
        ' number.
        fclsZoneEdit.iZone = CInt(lvwZones.SelectedItems(0).Tag)
        If fclsZoneEdit.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            ' An accepted edit is saved to the current file straight away. The title, the list and
            ' the tab gating are then refreshed, because describing a zone can unlock the Security
            ' and Synchronize steps.
            g_objConfigData.Save(Nothing)
            UpdateTitle()
            ZonesInit()
            SetupTabs()
        End If
    End Sub

    Private Sub ZonesClear()
        If IsNothing(lvwZones.SelectedItems) OrElse lvwZones.SelectedItems.Count = 0 Then Exit Sub
        ' Clearing is refused for a read-only configuration and for an empty selection.
        If g_objConfigData.IsReadOnly Then Exit Sub

        ' The selected zone is replaced with a freshly constructed clsZone, which empties its
        ' description. If no other zone is described, the SetupTabs call below disables Next and
        ' the later steps.
        g_objConfigData.objZones(CInt(lvwZones.SelectedItems(0).Tag)) = New clsConfigData.clsZone
        g_objConfigData.Save(Nothing)
        UpdateTitle()
        ZonesInit()
        SetupTabs()
    End Sub

    Private Sub lvwZones_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvwZones.DoubleClick
        ZonesEdit()
    End Sub

    Private Sub btnZonesEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnZonesEdit.Click
        ZonesEdit()
    End Sub

    Private Sub mnuZonesEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuZonesEdit.Click
        ZonesEdit()
    End Sub

    Private Sub btnZonesClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnZonesClear.Click
        ZonesClear()
    End Sub

    Private Sub mnuZonesClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuZonesClear.Click
        ZonesClear()
    End Sub

    Private Sub lvwZones_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwZones.SelectedIndexChanged
        ' Edit and Clear are usable only while a row is selected.
        If IsNothing(lvwZones.SelectedItems) OrElse lvwZones.SelectedItems.Count = 0 Then
            btnZonesClear.Enabled = False
            btnZonesEdit.Enabled = False
        Else
            btnZonesClear.Enabled = True
            btnZonesEdit.Enabled = True
        End If
    End Sub

#End Region

    ' TAB: Security
    ' =============

#Region " Security Code Tab "

    Private Sub txtSecurityCode_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSecurityCode.KeyPress
        ' Setting Handled discards the key. Only digits and control keys such as Backspace get
        ' through, and every key is discarded while the configuration is read-only.
        e.Handled = Not (Char.IsDigit(e.KeyChar) Or Char.IsControl(e.KeyChar)) Or g_objConfigData.IsReadOnly
    End Sub

#End Region


#Region " IR Library Functions "

    Private Sub LibraryInit()
        ' This sub generates the list of IR codes

        ' Initially disable edit/delete/copy buttons
        btnIRLibraryDelete.Enabled = False
        ' The buttons start disabled. Re-selecting an item further down raises
        ' SelectedIndexChanged, which turns them back on when a selection is restored.
        btnIRLibraryEdit.Enabled = False
        btnIRLibraryCopy.Enabled = False

        Dim intSelectedIndex As Integer
        Dim lvwItemSelected As ListViewItem
        Dim objIRCodeFile As clsIRCodeFile
        Dim lvwItem As ListViewItem
        Dim intTopIndex As Integer

        intSelectedIndex = -1
        intTopIndex = 0

        ' The selected row and the row at the top of the view are recorded as positions before the
        ' list is cleared, so they can be restored after the rebuild.
        If IsSomething(Me.lvwIRlibrary.SelectedIndices) Then
            If Me.lvwIRlibrary.SelectedIndices.Count <> 0 Then
                intSelectedIndex = Me.lvwIRlibrary.SelectedIndices(0)
            End If
        End If

        If lvwIRlibrary.Items.Count <> 0 Then
            ' The top row is found by comparing every item with TopItem. If none matches, the loop
            ' leaves intTopIndex one past the last item.
            For intTopIndex = 0 To lvwIRlibrary.Items.Count - 1
                If lvwIRlibrary.Items(intTopIndex) Is lvwIRlibrary.TopItem Then Exit For
            Next intTopIndex
        End If

        lvwIRlibrary.Items.Clear()

        If IsSomething(g_objIRLibrary) Then
            For Each objIRCodeFile In g_objIRLibrary
                lvwItem = lvwIRlibrary.Items.Add(objIRCodeFile.Make)
                lvwItem.SubItems.Add(objIRCodeFile.Model)
                lvwItem.SubItems.Add(objIRCodeFile.TypeString)
                lvwItem.SubItems.Add(CStr(objIRCodeFile.CodeCount))
                ' The row's Tag keeps the clsIRCodeFile itself. Edit, Copy and Delete read the Tag
                ' rather than looking the entry up by text.
                lvwItem.Tag = objIRCodeFile
            Next objIRCodeFile

            lvwIRlibrary.Update()
        End If

        If intSelectedIndex <> -1 Then
            ' Re-select the selected list view item
            If intSelectedIndex >= Me.lvwIRlibrary.Items.Count Then
                intSelectedIndex = Me.lvwIRlibrary.Items.Count - 1
            End If
            If intSelectedIndex <> -1 Then
                Me.lvwIRlibrary.Items(intSelectedIndex).Selected = True
            End If
        End If

        ' Scroll the list back to the item that was at the top before the reload
        If intTopIndex <> 0 And lvwIRlibrary.Items.Count <> 0 Then

            ' Items are scrolled into view one by one from the start until the remembered top
            ' position becomes TopItem. This puts the view back where it was before the reload.
            For Each lvwItemSelected In Me.lvwIRlibrary.Items
                lvwItemSelected.EnsureVisible()

                If lvwIRlibrary.Items(intTopIndex) Is lvwIRlibrary.TopItem Then

                    Exit Sub

                End If

            Next

        End If
    End Sub

    Private Sub LibraryEdit()
        Dim objIRCodeFile As clsIRCodeFile
        Dim objfclsIRLibraryEdit As fclsIRLibraryEdit

        ' This uses the first selected row, so it relies on the callers only reaching it while a
        ' row is selected.
        objIRCodeFile = CType(lvwIRlibrary.SelectedItems(0).Tag, clsIRCodeFile)
        objfclsIRLibraryEdit = New fclsIRLibraryEdit
        objfclsIRLibraryEdit.Init(objIRCodeFile)
        objfclsIRLibraryEdit.ShowDialog(Me)
        ' The editor writes every change at once, and Properties reloads the library while it is
        ' open, so the library is read again from the files however the editor was closed.
        LoadLibrary()
        LibraryInit()
    End Sub

    Private Sub LibraryCopy()
        Dim objIRCodeFile As clsIRCodeFile
        Dim objfclsIRLibraryAdd As fclsIRLibraryAdd
        Dim intCarrierIndex As Integer
        Dim bytStandardComponentType As g_bytStandardComponentType
        Dim strCurrentFileName As String

        ' The add dialog is reused for a copy. It is prefilled with the selected entry's make,
        ' model and type.
        objIRCodeFile = CType(lvwIRlibrary.SelectedItems(0).Tag, clsIRCodeFile)
        objfclsIRLibraryAdd = New fclsIRLibraryAdd
        objfclsIRLibraryAdd.cboMake.Text = objIRCodeFile.Make
        objfclsIRLibraryAdd.txtModel.Text = objIRCodeFile.Model
        objfclsIRLibraryAdd.cboType.Text = objIRCodeFile.TypeString
        ' The carrier is converted to a whole kilohertz value. CInt rounds halves to even, so
        ' 36000 becomes 36.5, then 36, and selects position 1. A carrier of 38000 becomes 38.5,
        ' then 38, which matches no listed value and falls to position 2.
        intCarrierIndex = CInt((objIRCodeFile.Carrier / 1000) + 0.5)
        Select Case intCarrierIndex
            Case 30
                objfclsIRLibraryAdd.cboCarrier.SelectedIndex = 0
            Case 36
                objfclsIRLibraryAdd.cboCarrier.SelectedIndex = 1
            Case 40
                objfclsIRLibraryAdd.cboCarrier.SelectedIndex = 3
            Case 56
                objfclsIRLibraryAdd.cboCarrier.SelectedIndex = 4
            Case Else
                objfclsIRLibraryAdd.cboCarrier.SelectedIndex = 2
        End Select
        ' This flag is set to False before the dialog is shown, alongside the prefilled fields.
        objfclsIRLibraryAdd.boolInitSelections = False
        objfclsIRLibraryAdd.Text = "IR Library Edit"
        If objfclsIRLibraryAdd.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            Dim sngCarrier As Single
            ' The carrier is read back from the combo text. Single.Parse throws if that text is
            ' not a number.
            sngCarrier = Single.Parse(objfclsIRLibraryAdd.cboCarrier.Text)
            ' The search starts at position 1, so element 0 of cg_strStandardComponentTypes can
            ' never match. Any type text not found from there on, such as a newly typed name,
            ' becomes Custom, and the typed text is kept in TypeString below.
            Dim intTypeIndex As Integer = Array.IndexOf(cg_strStandardComponentTypes, _
                objfclsIRLibraryAdd.cboType.Text, 1)
            If intTypeIndex < 0 Then
                bytStandardComponentType = g_bytStandardComponentType.Custom
            Else
                bytStandardComponentType = CType(intTypeIndex, g_bytStandardComponentType)
            End If

            ' The file name is captured before Copy so that a change of name caused by the new
            ' make or model can be detected afterwards.
            strCurrentFileName = objIRCodeFile.FileName

            objIRCodeFile.Copy(objfclsIRLibraryAdd.cboMake.Text, objfclsIRLibraryAdd.txtModel.Text)
            objIRCodeFile.Type = bytStandardComponentType
            If bytStandardComponentType = g_bytStandardComponentType.Custom Then
                objIRCodeFile.TypeString = objfclsIRLibraryAdd.cboType.Text
            End If
            objIRCodeFile.Carrier = sngCarrier

            If IsSomething(objIRCodeFile.IRCodes) Then
                If objIRCodeFile.IRCodes.GetLength(0) <> 0 Then
                    ' Under a new file name, every code's tested flag is reset to 0. The copied
                    ' codes start untested, while the original's flags stay in its own file.
                    If strCurrentFileName <> objIRCodeFile.FileName Then

                        'Reset all the codes as these are last known codes
                        Dim intCodes As Integer
                        For intCodes = objIRCodeFile.IRCodes.GetLowerBound(0) To objIRCodeFile.IRCodes.GetUpperBound(0)
                            objIRCodeFile.IRCodes(intCodes).bytTested = 0
                        Next

                    End If
                End If
            End If

            ' The entry is written to disk. The whole library is then reloaded and the list
            ' rebuilt, so the copy shows up as read from its file.
            objIRCodeFile.Write("")
            LoadLibrary()
            LibraryInit()
        End If
    End Sub

    Private Sub LibraryAdd()
        Dim objIRCodeFile As clsIRCodeFile
        Dim objfclsIRLibraryAdd As fclsIRLibraryAdd
        Dim sngCarrier As Single
        Dim bytStandardComponentType As g_bytStandardComponentType

        objfclsIRLibraryAdd = New fclsIRLibraryAdd
        If objfclsIRLibraryAdd.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            objIRCodeFile = New clsIRCodeFile
            ' The carrier text and type are resolved the same way as in LibraryCopy. A non-numeric
            ' carrier throws, and an unlisted type becomes Custom with its text kept.
            sngCarrier = Single.Parse(objfclsIRLibraryAdd.cboCarrier.Text)
            Dim intTypeIndex As Integer = Array.IndexOf(cg_strStandardComponentTypes, _
                objfclsIRLibraryAdd.cboType.Text, 1)
            If intTypeIndex < 0 Then
                bytStandardComponentType = g_bytStandardComponentType.Custom
            Else
                bytStandardComponentType = CType(intTypeIndex, g_bytStandardComponentType)
            End If
            objIRCodeFile.Init(objfclsIRLibraryAdd.cboMake.Text, objfclsIRLibraryAdd.txtModel.Text, _
                bytStandardComponentType)
            If bytStandardComponentType = g_bytStandardComponentType.Custom Then
                objIRCodeFile.TypeString = objfclsIRLibraryAdd.cboType.Text
            End If
            ' A new entry starts with an unknown toggle setting, the given carrier and no codes,
            ' and is written to disk before the library is reloaded.
            objIRCodeFile.Toggle = g_bytCodeToggle.Unknown
            objIRCodeFile.Carrier = sngCarrier
            objIRCodeFile.Write("")
            objIRCodeFile = Nothing
            LoadLibrary()
            LibraryInit()
        End If
    End Sub

    Private Sub LibraryDelete()
        Dim objIRCodeFile As clsIRCodeFile
        Dim strFileName As String

        objIRCodeFile = CType(lvwIRlibrary.SelectedItems(0).Tag, clsIRCodeFile)
        ' A write-protected entry is left in place without any message.
        If objIRCodeFile.WriteProtected Then Exit Sub
        ' The confirmation defaults to No (Button2), so pressing Enter does not delete the file.
        If MessageBox.Show("Are you sure you want to PERMANENTLY delete this IR Library?", _
            "Delete IR Library", MessageBoxButtons.YesNo, MessageBoxIcon.Question, _
            MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
            strFileName = objIRCodeFile.FileName
            ' The stored name is qualified to the library folder before deletion. LoadLibrary then
            ' rebuilds the in-memory library from what remains.
            QualifyFileName(strFileName, g_intFileType.Library)
            IO.File.Delete(strFileName)
            LoadLibrary()
            LibraryInit()
        End If
    End Sub

    Private Sub lvwIRlibrary_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvwIRlibrary.DoubleClick
        LibraryEdit()
    End Sub

    Private Sub btnIRLibraryEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIRLibraryEdit.Click
        LibraryEdit()
    End Sub

    Private Sub mnuIRLibraryEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuIRLibraryEdit.Click
        LibraryEdit()
    End Sub

    Private Sub btnIRLibraryAddNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIRLibraryAddNew.Click
        LibraryAdd()
    End Sub

    Private Sub mnuIRLibraryDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuIRLibraryDelete.Click
        LibraryDelete()
    End Sub

    Private Sub btnIRLibraryDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIRLibraryDelete.Click
        LibraryDelete()
    End Sub

    Private Sub btnIRLibraryCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIRLibraryCopy.Click
        LibraryCopy()
    End Sub

    Private Sub mnuIRLibraryCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuIRLibraryCopy.Click
        LibraryCopy()
    End Sub

    Private Sub lvwIRlibrary_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwIRlibrary.SelectedIndexChanged
        ' Delete, Edit and Copy all act on the first selected row, so they are enabled only while
        ' a row is selected.
        If IsNothing(lvwIRlibrary.SelectedItems) OrElse lvwIRlibrary.SelectedItems.Count = 0 Then
            btnIRLibraryDelete.Enabled = False
            btnIRLibraryEdit.Enabled = False
            btnIRLibraryCopy.Enabled = False
        Else
            btnIRLibraryDelete.Enabled = True
            btnIRLibraryEdit.Enabled = True
            btnIRLibraryCopy.Enabled = True
        End If
    End Sub

#End Region

#Region " Macros Tab "

    Private Function MacrosSource() As Integer
        ' An empty combo text gives -1, meaning no source is chosen.
        If IsNothing(cboMacrosSource.Text) OrElse cboMacrosSource.Text = "" Then Return -1

        ' The source number is the first character of the combo text built by MacrosInitSources.
        ' "3: DVD, Make, Model" gives source index 2. Only one character is read, which covers
        ' source numbers 1 to 6.
        Return CInt(cboMacrosSource.Text.Substring(0, 1)) - 1
    End Function

    Private Sub MacrosInitSources()
        cboMacrosSource.Items.Clear()
        ' Only sources with a name are listed, so a combo position can differ from the source
        ' index. With sources 1 and 3 named, the second item reads "3: …", which is why
        ' MacrosSource takes the number from the text.
        For i As Integer = 0 To 5
            If g_objConfigData.objSources(i).strName <> "" Then
                Dim strSource As String
                strSource = (i + 1) & ": " & g_objConfigData.objSources(i).strName & ", " & _
                    g_objConfigData.objSources(i).strMake & ", " & _
                    g_objConfigData.objSources(i).strModel
                cboMacrosSource.Items.Add(strSource)
            End If
        Next i
        ' The first listed source is selected on every refill, and btnNext steps through the list
        ' from there.
        cboMacrosSource.SelectedIndex = 0
    End Sub

#End Region

End Class
