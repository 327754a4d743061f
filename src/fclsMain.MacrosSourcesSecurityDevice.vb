' Handles the macro, source, security-code and hardware-transfer parts of the main form, all of
' which work on the shared global configuration Globals.g_objConfigData. Macro and source edits
' follow the same order: read the list selection, change the configuration's sources or macros,
' call Save(Nothing), then UpdateTitle and a rebuild (MacrosInit, or SourcesInit plus SetupTabs)
' so that lists and hotspot tooltips match the data. The macro list and the hotspot array
' m_hotKeys are both keyed by display-pad key value. That value is stored in each list item's Tag,
' which is how hotspot clicks, list selections and edits reach the same macro. Sources are
' addressed by list position 0 to 5. Retrieval from the hardware replaces the global configuration
' outright.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Public Class fclsMain
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Rebuilds the macro list for the source MacrosSource returns and refreshes each hotspot's
    ''' tooltip, keeping the user's selection and scroll position across the rebuild. When
    ''' MacrosSource gives a negative value, the list is left untouched.
    ''' </summary>
    Private Sub MacrosInit()
        Dim i As Integer
        ' Get the currently selected source.
        Dim intSource As Integer = MacrosSource()
        Dim intSelectedMacro As Integer
        Dim intPreviousFirstItem As Integer
        ' If there's no source selected, leave.
        If intSource < 0 Then Exit Sub
        ' -1 stands for no selection. A first-item index of 0 means the list was scrolled to its
        ' top, which also skips the scroll restore further down.
        intSelectedMacro = -1
        intPreviousFirstItem = 0
        If IsSomething(lvwMacros.SelectedIndices) Then
            If lvwMacros.SelectedIndices.Count <> 0 Then
                ' remember the currently selected item.
                intSelectedMacro = lvwMacros.SelectedIndices.Item(0)
            End If
        End If
        ' Scans for the position of the row that is currently at the top of the view, comparing by
        ' reference, so the view can be scrolled back there after the list is cleared.
        If lvwMacros.Items.Count <> 0 Then
            For intPreviousFirstItem = 0 To lvwMacros.Items.Count - 1
                If lvwMacros.Items.Item(intPreviousFirstItem) Is lvwMacros.TopItem Then
                    ' Found the top item in the listview.
                    Exit For
                End If
            Next
        End If
        ' Clear and initialize the existing macro list.
        lvwMacros.Items.Clear()
        ' Walks positions 0 to 34 of g_bytDisplayPadKeyOrder, so rows appear in that table's order
        ' rather than in key-value order. The key value itself goes into Tag, and every other
        ' routine here uses Tag to find the macro.
        For i = 0 To 34
            ' Add one item for each macro.
            Dim bytDPK As Globals.g_bytDisplayPadKey = Globals.g_bytDisplayPadKeyOrder(i)
            Dim litmMacro As System.Windows.Forms.ListViewItem = lvwMacros.Items.Add(Globals.g_strDisplayPadKeyName(bytDPK))
            ' Store the macro index in the Tag
            litmMacro.Tag = CInt(bytDPK)
            ' Get the macro for this key.
            Dim objMacro As clsConfigData.clsMacro = Globals.g_objConfigData.objSources(intSource).objMacros(bytDPK)
            Dim strToolNote As String
            ' A row gets a name column only when the macro has a name, and a code-count column
            ' only when it also has a code array. Unnamed or missing macros get no subitems, and
            ' their hotspot tooltip reads [Unassigned].
            If IsSomething(objMacro) Then
                ' The macro exists.
                ' If the macro has no name set it to "Unassigned"
                If objMacro.strName <> "" Then
                    ' Add the macro name.
                    litmMacro.SubItems.Add(objMacro.strName)
                    If IsSomething(objMacro.objCodes) Then
                        ' Add the number of codes
                        litmMacro.SubItems.Add(CStr(objMacro.objCodes.GetLength(0)))
                    End If
                    strToolNote = objMacro.strName
                Else
                    ' Add the unassigned indicator.
                    strToolNote = "[Unassigned]"
                End If
            Else
                ' The macro does not exist.
                strToolNote = "[Unassigned]"
            End If
            ' For the Alt digit keys and PowerOff, the macro text is appended on a new line after
            ' whatever tooltip that hotspot already has. Every other hotspot's tooltip is replaced
            ' outright. m_hotKeys is indexed by key value here.
            Select Case bytDPK
                Case Globals.g_bytDisplayPadKey.AltZero To Globals.g_bytDisplayPadKey.AltNine, Globals.g_bytDisplayPadKey.PowerOff
                    ttcMain.SetToolTip(m_hotKeys(bytDPK), ttcMain.GetToolTip(m_hotKeys(bytDPK)) & VB.vbCrLf & strToolNote)
                Case Else
                    ttcMain.SetToolTip(m_hotKeys(bytDPK), strToolNote)
            End Select
        Next i
        ' Restores the selection by row position, not by key. The index is clamped to the last row
        ' in case the list is now shorter: an old index of 40 with 35 rows selects row 34.
        If intSelectedMacro <> -1 Then
            ' Highlight the appropriate macro x.
            If intSelectedMacro >= lvwMacros.Items.Count Then intSelectedMacro = lvwMacros.Items.Count - 1
            lvwMacros.Items.Item(intSelectedMacro).Selected = True
        End If
        ' Scrolls back by calling EnsureVisible on each row in turn, stopping once the remembered
        ' row has become the top item.
        If intPreviousFirstItem <> 0 And lvwMacros.Items.Count <> 0 Then
            Dim itmTop As System.Windows.Forms.ListViewItem
            For Each itmTop In lvwMacros.Items
                itmTop.EnsureVisible()
                If lvwMacros.Items.Item(intPreviousFirstItem) Is lvwMacros.TopItem Then
                    Exit For
                End If
            Next 'itmTop

        End If
        Me.lvwMacros.Update()
    End Sub

    ''' <summary>
    ''' Opens fclsMacrosEdit for the first selected row, using its Tag as the key index into the
    ''' current source's objMacros. The dialog receives the source, the macro object and the key.
    ''' Only an OK result writes its objMacro back, saves, and rebuilds the list.
    ''' </summary>
    Private Sub MacrosEdit()
        Dim fclsM As fclsMacrosEdit
        ' Edit the macro in question
        Dim intSource As Integer
        Dim intIndex As Integer
        ' User is editing an existing Macro
        ' If no macros are selected, then leave.
        If IsNothing(Me.lvwMacros.SelectedItems) Then Exit Sub
        ' If no items are selected, then leave.
        If Me.lvwMacros.SelectedItems.Count = 0 Then Exit Sub
        ' Get the macro index and ID.
        intIndex = Me.lvwMacros.SelectedItems.Item(0).Tag
        ' Get the currently selected source.
        intSource = MacrosSource()
        ' If there is no valid source, then leave.
        If intSource < 0 Then Exit Sub
        fclsM = New fclsMacrosEdit
        ' Pass the macro, source and macro id into the macro edit screen.
        fclsM.objSource = Globals.g_objConfigData.objSources(intSource)
        fclsM.objMacro = Globals.g_objConfigData.objSources(intSource).objMacros(intIndex)
        fclsM.bytKey = intIndex
        ' Display the macro edit screen.
        If fclsM.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            ' If it was OK, then save the macro.
            Globals.g_objConfigData.objSources(intSource).objMacros(intIndex) = fclsM.objMacro
            ' Tell the config file to save.
            Globals.g_objConfigData.Save(Nothing)
            ' Update the title
            Me.UpdateTitle()
            ' Rebuilding also refreshes the hotspot tooltips, so the new macro name shows there as
            ' well.
            Me.MacrosInit()
        End If
    End Sub
    ''' <summary>
    ''' Resets the selected macro to a fresh clsMacro after a Yes/No prompt whose default button is
    ''' No. Nothing happens when no row is selected, the configuration is read-only, there is no
    ''' valid source, or the macro's boolDefined is False.
    ''' </summary>
    Private Sub MacrosDelete()
        If IsNothing(Me.lvwMacros.SelectedItems) Then Exit Sub
        If Me.lvwMacros.SelectedItems.Count = 0 Then Exit Sub
        If Globals.g_objConfigData.IsReadOnly Then Exit Sub
        ' Get the macro index and ID.
        Dim intIndex As Integer = Me.lvwMacros.SelectedItems.Item(0).Tag
        ' Get the currently selected source.
        Dim intSource As Integer = MacrosSource()
        ' If there is no valid source, then leave.
        If intSource < 0 Then Exit Sub
        ' If the macro is not defined, exit
        If Not Globals.g_objConfigData.objSources(intSource).objMacros(intIndex).boolDefined Then Exit Sub
        ' Confirm that the user wants to delete the macro.
        If MessageBox.Show( _
            "Are you sure you want to delete this macro?", _
            "Macro Delete", _
            MessageBoxButtons.YesNo, _
            MessageBoxIcon.Question, _
            MessageBoxDefaultButton.Button2 _
            ) <> DialogResult.Yes Then
            Exit Sub
        End If
        ' Delete the macro.
        Globals.g_objConfigData.objSources(intSource).objMacros(intIndex) = New clsConfigData.clsMacro
        ' Save, title refresh and list rebuild follow in the same order as after an edit.
        Globals.g_objConfigData.Save(Nothing)
        Me.UpdateTitle()
        Me.MacrosInit()
    End Sub

    ''' <summary>
    ''' Each code in each macro of the current source is matched first by equal make and model on a
    ''' library file, then by equal function name within that file. The first match replaces the
    ''' code with a new clsCode built from library data; codes with no match are left as they were.
    ''' </summary>
    Private Sub btnMacroUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMacroUpdate.Click
        ' This function will search each defined macro for the presence of the proper
        ' IR function code data and correct it, if neccesary.
        Dim intCode As Integer
        Dim objMacro As clsConfigData.clsMacro
        Dim objIRCodeFile As clsIRCodeFile
        Dim objIRCode As clsIRCodeFile.clsIRCode
        Dim objCode As clsConfigData.clsCode
        Dim intSource As Integer = MacrosSource()
        Dim intI As Integer
        Dim intJ As Integer
        ' Set by any match, even when the rebuilt code holds the same values as before, so a
        ' single match is enough to trigger the save and rebuild at the end.
        Dim boolSaveNeeded As Boolean
        Dim boolMatch As Boolean
        ' A negative source from MacrosSource means none is selected, so nothing is checked or
        ' saved.
        If intSource < 0 Then Exit Sub
        If IsSomething(g_objConfigData.objSources(intSource).objMacros) Then
            ' An empty macro array ends the routine here, before the save step.
            If g_objConfigData.objSources(intSource).objMacros.Length = 0 Then Exit Sub
            ' Run through all the macros for the correct source.
            For intI = 0 To g_objConfigData.objSources(intSource).objMacros.GetUpperBound(0)
                ' get the macro.
                objMacro = g_objConfigData.objSources(intSource).objMacros(intI)
                If IsSomething(objMacro.objCodes) Then
                    If objMacro.objCodes.Length <> 0 Then
                        For intCode = 0 To objMacro.objCodes.GetUpperBound(0)
                            ' Find the match in the library.
                            boolMatch = False
                            ' With no library loaded, every code keeps its current data and no
                            ' save happens.
                            If IsSomething(g_objIRLibrary) Then
                                For Each objIRCodeFile In g_objIRLibrary
                                    ' Find the match in the IR File.
                                    If (objIRCodeFile.Make = objMacro.objCodes(intCode).strMake) And (objIRCodeFile.Model = objMacro.objCodes(intCode).strModel) Then
                                        If IsSomething(objIRCodeFile.IRCodes) Then
                                            ' Now match the function.
                                            For Each objIRCode In objIRCodeFile.IRCodes
                                                If objIRCode.strFunction = objMacro.objCodes(intCode).strFunction Then
                                                    ' Correct all the data.
                                                    objCode = New clsConfigData.clsCode
                                                    objCode.bytDefaultKey = objIRCode.bytDefaultKey
                                                    objCode.bytMacroDelay = 1
                                                    objCode.bytMacroRepeats = objIRCode.bytRepeat
                                                    objCode.bytRepeat = objIRCode.bytRepeat
                                                    objCode.bytCodeType = objIRCodeFile.CodeType
                                                    objCode.bytCarrierDivisor = objIRCodeFile.CarrierDivisor
                                                    objCode.bytTested = 0
                                                    ' Any library toggle value other than Yes is stored
                                                    ' as No.
                                                    If objIRCodeFile.Toggle = Globals.g_bytCodeToggle.Yes Then
                                                        objCode.bytToggling = Globals.g_bytCodeToggle.Yes
                                                    Else
                                                        objCode.bytToggling = Globals.g_bytCodeToggle.No
                                                    End If
                                                    objCode.bytType = objIRCodeFile.Type
                                                    objCode.bytCodeType = objIRCodeFile.CodeType
                                                    objCode.strNorlaNorNetString = objIRCode.strNorlaNorNet
                                                    objCode.intPacket1DeadTime = objIRCode.intPacket1DeadTime
                                                    objCode.intPacket2DeadTime = objIRCode.intPacket2DeadTime
                                                    objCode.intTogglePacket1DeadTime = objIRCode.intTogglePacket1DeadTime
                                                    objCode.intTogglePacket2DeadTime = objIRCode.intTogglePacket2DeadTime
                                                    objCode.strCustomType = objIRCodeFile.TypeString
                                                    objCode.strFunction = objIRCode.strFunction
                                                    objCode.strMake = objIRCodeFile.Make
                                                    objCode.strModel = objIRCodeFile.Model
                                                    ' Each packet is copied into a newly dimensioned
                                                    ' array, so the macro code does not share arrays
                                                    ' with the library entry. A packet that is Nothing
                                                    ' in the library stays Nothing in the new code.
                                                    If IsSomething(objIRCode.bytPacket1) Then
                                                        ReDim objCode.bytPacket1(objIRCode.bytPacket1.GetUpperBound(0))
                                                        For intJ = 0 To objIRCode.bytPacket1.GetUpperBound(0)
                                                            objCode.bytPacket1(intJ) = objIRCode.bytPacket1(intJ)
                                                        Next
                                                    End If
                                                    If IsSomething(objIRCode.bytPacket2) Then
                                                        ReDim objCode.bytPacket2(objIRCode.bytPacket2.GetUpperBound(0))
                                                        For intJ = 0 To objIRCode.bytPacket2.GetUpperBound(0)
                                                            objCode.bytPacket2(intJ) = objIRCode.bytPacket2(intJ)
                                                        Next
                                                    End If
                                                    If IsSomething(objIRCode.bytTogglePacket1) Then
                                                        ReDim objCode.bytTogglePacket1(objIRCode.bytTogglePacket1.GetUpperBound(0))
                                                        For intJ = 0 To objIRCode.bytTogglePacket1.GetUpperBound(0)
                                                            objCode.bytTogglePacket1(intJ) = objIRCode.bytTogglePacket1(intJ)
                                                        Next
                                                    End If
                                                    If IsSomething(objIRCode.bytTogglePacket2) Then
                                                        ReDim objCode.bytTogglePacket2(objIRCode.bytTogglePacket2.GetUpperBound(0))
                                                        For intJ = 0 To objIRCode.bytTogglePacket2.GetUpperBound(0)
                                                            objCode.bytTogglePacket2(intJ) = objIRCode.bytTogglePacket2(intJ)
                                                        Next
                                                    End If
                                                    ' Writing into objCodes changes the configuration's
                                                    ' own array, since arrays are held by reference.
                                                    objMacro.objCodes(intCode) = objCode
                                                    boolMatch = True
                                                    boolSaveNeeded = True
                                                    ' Leaves the function loop; the boolMatch check
                                                    ' below then leaves the library loop, so only the
                                                    ' first matching file is used.
                                                    Exit For
                                                End If
                                            Next
                                        End If
                                    End If
                                    If boolMatch Then Exit For
                                Next 'objIRCodeFile
                            End If 'IsSomething(g_objirlibrary)
                        Next
                    End If
                End If
            Next
        End If
        ' The configuration is saved and the list rebuilt only when at least one code was
        ' replaced.
        If boolSaveNeeded Then
            ' Save the configuration.
            g_objConfigData.Save(Nothing)
            UpdateTitle()
            MacrosInit()
        End If
    End Sub

    ''' <summary>
    ''' The buttons, menu items and list double-click below all route to MacrosEdit or MacrosDelete,
    ''' so each action keeps a single set of guards.
    ''' </summary>
    Private Sub btnMacroDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMacroDelete.Click
        MacrosDelete()
    End Sub

    Private Sub btnMacroEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMacroEdit.Click
        MacrosEdit()
    End Sub

    Private Sub mnuMacroDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMacroDelete.Click
        MacrosDelete()
    End Sub

    Private Sub mnuMacroEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMacroEdit.Click
        MacrosEdit()
    End Sub

    Private Sub lvwMacros_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwMacros.DoubleClick
        MacrosEdit()
    End Sub

    ''' <summary>
    ''' Changing the source combo rebuilds the macro list and tooltips for the newly chosen source.
    ''' </summary>
    Private Sub cboMacroSource_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboMacrosSource.SelectedIndexChanged
        MacrosInit()
    End Sub
    ''' <summary>
    ''' Gives the list focus, then scrolls to and selects every row whose Tag equals the key.
    ''' </summary>
    Private Sub MacrosSelect(ByVal bytKey As Globals.g_bytDisplayPadKey)
        Dim litmItem As System.Windows.Forms.ListViewItem
        ' Find the appropriate source macro index and select it.
        For Each litmItem In Me.lvwMacros.Items
            If CInt(litmItem.Tag) = bytKey Then
                Me.lvwMacros.Focus()
                litmItem.EnsureVisible()
                litmItem.Selected = True
            End If
        Next 'litmItem
    End Sub
    ''' <summary>
    ''' Selects and scrolls to the row for the key, then opens the editor; MacrosEdit reads the
    ''' first item in SelectedItems.
    ''' </summary>
    Private Sub MacrosDClick(ByVal bytKey As Globals.g_bytDisplayPadKey)
        Dim litmItem As System.Windows.Forms.ListViewItem
        ' Find the appropriate source macro index and edit it.
        For Each litmItem In Me.lvwMacros.Items
            If CInt(litmItem.Tag) = bytKey Then
                litmItem.Selected = True
                litmItem.EnsureVisible()
                Me.MacrosEdit()
            End If
        Next 'litmItem
    End Sub
    ''' <summary>
    ''' Recovers the key from the sender's position in m_hotKeys. This relies on the array being
    ''' indexed by key value, as MacrosInit also assumes. A sender not found in the array does
    ''' nothing.
    ''' </summary>
    Private Sub hotMacrosX_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim bytKey As Byte
        Dim hotX As ctrlHotSpot
        For bytKey = 0 To m_hotKeys.GetUpperBound(0)
            hotX = m_hotKeys(bytKey)
            If sender Is hotX Then
                MacrosSelect(bytKey)
                Exit For
            End If
        Next 'bytKey
    End Sub
    ''' <summary>
    ''' Same lookup as the single-click handler, but it opens the macro for editing instead of only
    ''' selecting it.
    ''' </summary>
    Private Sub hotMacrosX_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim bytKey As Byte
        Dim hotX As ctrlHotSpot
        For bytKey = 0 To m_hotKeys.GetUpperBound(0)
            hotX = m_hotKeys(bytKey)
            If sender Is hotX Then
                MacrosDClick(bytKey)
                Exit For
            End If
        Next 'bytKey
    End Sub

#Region " Sources "

    ''' <summary>
    ''' Fills one row for each source slot 0 to 5, labelled 1 to 6. A slot that is Nothing, or whose
    ''' make is empty, gets only its number; this is how an undefined source appears.
    ''' </summary>
    Private Sub SourcesInit()
        Dim intSource As Integer
        ' Clear and initialize the existing source list.
        Me.lvwSources.Items.Clear()
        For intSource = 0 To 5
            ' Add one item for each of the six sources.
            Dim itmSource As System.Windows.Forms.ListViewItem
            Dim objSource As clsConfigData.clsSource = Globals.g_objConfigData.objSources(intSource)
            itmSource = Me.lvwSources.Items.Add(CStr(intSource + 1))
            ' Add the subitems for the listview item.
            If IsSomething(objSource) Then
                If objSource.strMake <> "" Then
                    ' Add the Make, Model, Device Type, Name and Gain Level
                    itmSource.SubItems.Add(objSource.strMake)
                    itmSource.SubItems.Add(objSource.strModel)
                    ' Custom devices show their own type text. Other types look up
                    ' cg_strStandardComponentTypes by bytType.
                    If (objSource.bytType = Globals.g_bytStandardComponentType.Custom) Then
                        itmSource.SubItems.Add(objSource.strCustomType)
                    Else
                        itmSource.SubItems.Add(cg_strStandardComponentTypes(objSource.bytType))
                    End If
                    itmSource.SubItems.Add(objSource.strName)
                    ' Gain is shown at 1.25 dB per step. For example, bytGain 4 gives 5.00 and
                    ' formats as +5.00 dB, while 0 falls into the third format section and shows
                    ' 0.00 dB.
                    itmSource.SubItems.Add((1.25 * objSource.bytGain).ToString("+#0.00 dB;-#0.00 dB;0.00 dB"))
                End If
            End If
            ' Update the listview.
            Me.lvwSources.Update()
        Next intSource
    End Sub

    ''' <summary>
    ''' Opens fclsSourceSelect for the selected slot. For an existing source, the dialog is
    ''' preloaded with its name, make, model, status and gain, and its component tree is disabled;
    ''' only name, status and gain are written back. For an empty slot, the user picks a library
    ''' device, which becomes a new source with preset macros.
    ''' </summary>
    Private Sub SourceSelect()

        If IsNothing(Me.lvwSources.SelectedItems) Then Exit Sub
        If Me.lvwSources.SelectedItems.Count = 0 Then Exit Sub

        If Globals.g_objConfigData.IsReadOnly Then Exit Sub

        ' Editing source defined.
        Dim intSource As Integer = Me.lvwSources.SelectedIndices.Item(0)
        Dim objSource As clsConfigData.clsSource = Globals.g_objConfigData.objSources(intSource)
        Dim fclsS As fclsSourceSelect = New fclsSourceSelect
        ' A source counts as existing only if its make is non-empty, which is the same test
        ' SourcesInit uses to decide whether to show details.
        Dim boolExists As Boolean = IsSomething(objSource) AndAlso _
                                    objSource.strMake <> ""
        fclsS.txtSource.Text = CStr(intSource + 1)
        ' If the source exists, allow more changes.
        If boolExists Then
            ' Modify stuff from here.
            fclsS.strInitialName = objSource.strName
            fclsS.strInitialMake = objSource.strMake
            fclsS.strInitialModel = objSource.strModel
            fclsS.bytInitialStatus = objSource.bytMonitorSourceStatus
            fclsS.bytInitialGain = objSource.bytGain
            fclsS.tvwComponents.Enabled = False
        End If
        ' Display the device list.
        If fclsS.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            ' Its name, make and model
            Dim strName As String = fclsS.txtName.Text
            Dim strMake As String = fclsS.strMake
            Dim strModel As String = fclsS.strModel
            ' The combo's SelectedIndex is used directly as the status value, so the combo order
            ' has to follow SourceStatusTypes.
            Dim bytStatus As clsConfigData.clsSource.SourceStatusTypes = fclsS.cboStatus.SelectedIndex
            Dim bytGain As Byte = fclsS.tbcGain.Value
            Dim objLib As clsIRCodeFile
            If Not boolExists Then
                ' Stops at the first library entry with the chosen make and model, and objLib
                ' keeps that entry for the setup below.
                For Each objLib In Globals.g_objIRLibrary
                    If (objLib.Make = strMake) And (objLib.Model = strModel) Then Exit For
                Next 'objLib
                ' Set up the Source.
                Globals.g_objConfigData.objSources(intSource) = New clsConfigData.clsSource
                Globals.g_objConfigData.objSources(intSource).strMake = objLib.Make
                Globals.g_objConfigData.objSources(intSource).strModel = objLib.Model
                Globals.g_objConfigData.objSources(intSource).bytType = objLib.Type
                Globals.g_objConfigData.objSources(intSource).bytCodeType = objLib.CodeType
                If (objLib.Type = Globals.g_bytStandardComponentType.Custom) Then
                    Globals.g_objConfigData.objSources(intSource).strCustomType = objLib.TypeString
                End If
            End If
            ' These three fields are written for new and existing sources alike, and boolDefined
            ' is always set to True.
            Globals.g_objConfigData.objSources(intSource).strName = strName
            Globals.g_objConfigData.objSources(intSource).bytGain = bytGain
            Globals.g_objConfigData.objSources(intSource).bytMonitorSourceStatus = bytStatus
            Globals.g_objConfigData.objSources(intSource).boolDefined = True
            ' Preset macros are built only for a newly created source, and only when its library
            ' entry has codes.
            If Not boolExists AndAlso IsSomething(objLib) AndAlso IsSomething(objLib.IRCodes) AndAlso (objLib.IRCodes.Length <> 0) Then
                ' Set up the preset macros.
                Dim bytDPK As Globals.g_bytDisplayPadKey
                ' For each key from Zero to PowerOff, the first non-empty library function whose default
                ' key equals that key becomes a one-code macro. The macro is named with the
                ' filtered function name. Keys with no such function keep what the new source gave
                ' them.
                For bytDPK = Globals.g_bytDisplayPadKey.Zero To Globals.g_bytDisplayPadKey.PowerOff
                    For Each objFunction As clsIRCodeFile.clsIRCode In objLib.IRCodes
                        If Not (objFunction.IsEmpty) AndAlso (objFunction.bytDefaultKey = bytDPK) Then
                            Globals.g_objConfigData.objSources(intSource).objMacros(bytDPK).boolDefined = True
                            Globals.g_objConfigData.objSources(intSource).objMacros(bytDPK).strName = Globals.DisplayFilter(objFunction.strFunction)
                            ' Each preset macro holds exactly one code: New clsCode(0) {} creates
                            ' an array with a single slot at index 0.
                            Globals.g_objConfigData.objSources(intSource).objMacros(bytDPK).objCodes = New clsConfigData.clsCode(0) {}
                            ' Code 0
                            Dim objCode As New clsConfigData.clsCode
                            Dim intI As Integer
                            ' Fields are filled the same way as in btnMacroUpdate_Click: delay 1,
                            ' tested 0, the repeat count copied into both repeat fields, and
                            ' toggle reduced to Yes or No.
                            objCode.bytDefaultKey = objFunction.bytDefaultKey
                            objCode.bytMacroDelay = 1
                            objCode.bytMacroRepeats = objFunction.bytRepeat
                            objCode.bytRepeat = objFunction.bytRepeat
                            objCode.bytCodeType = objLib.CodeType
                            objCode.bytCarrierDivisor = objLib.CarrierDivisor
                            objCode.bytTested = 0
                            If objLib.Toggle = Globals.g_bytCodeToggle.Yes Then
                                objCode.bytToggling = Globals.g_bytCodeToggle.Yes
                            Else
                                objCode.bytToggling = Globals.g_bytCodeToggle.No
                            End If
                            objCode.bytType = objLib.Type
                            objCode.bytCodeType = objLib.CodeType
                            objCode.strNorlaNorNetString = objFunction.strNorlaNorNet
                            objCode.intPacket1DeadTime = objFunction.intPacket1DeadTime
                            objCode.intPacket2DeadTime = objFunction.intPacket2DeadTime
                            objCode.intTogglePacket1DeadTime = objFunction.intTogglePacket1DeadTime
                            objCode.intTogglePacket2DeadTime = objFunction.intTogglePacket2DeadTime
                            objCode.strCustomType = objLib.TypeString
                            objCode.strFunction = objFunction.strFunction
                            objCode.strMake = objLib.Make
                            objCode.strModel = objLib.Model
                            ' Packets are copied into fresh arrays, so the macro owns its data
                            ' separately from the library.
                            If IsSomething(objFunction.bytPacket1) Then
                                ReDim objCode.bytPacket1(objFunction.bytPacket1.GetUpperBound(0))
                                For intI = 0 To objFunction.bytPacket1.GetUpperBound(0)
                                    objCode.bytPacket1(intI) = objFunction.bytPacket1(intI)
                                Next intI
                            End If
                            If IsSomething(objFunction.bytPacket2) Then
                                ReDim objCode.bytPacket2(objFunction.bytPacket2.GetUpperBound(0))
                                For intI = 0 To objFunction.bytPacket2.GetUpperBound(0)
                                    objCode.bytPacket2(intI) = objFunction.bytPacket2(intI)
                                Next intI
                            End If
                            If IsSomething(objFunction.bytTogglePacket1) Then
                                ReDim objCode.bytTogglePacket1(objFunction.bytTogglePacket1.GetUpperBound(0))
                                For intI = 0 To objFunction.bytTogglePacket1.GetUpperBound(0)
                                    objCode.bytTogglePacket1(intI) = objFunction.bytTogglePacket1(intI)
                                Next intI
                            End If
                            If IsSomething(objFunction.bytTogglePacket2) Then
                                ReDim objCode.bytTogglePacket2(objFunction.bytTogglePacket2.GetUpperBound(0))
                                For intI = 0 To objFunction.bytTogglePacket2.GetUpperBound(0)
                                    objCode.bytTogglePacket2(intI) = objFunction.bytTogglePacket2(intI)
                                Next intI
                            End If
                            Globals.g_objConfigData.objSources(intSource).objMacros(bytDPK).objCodes(0) = objCode
                            ' Only the first qualifying function is used for each key.
                            Exit For
                        End If
                    Next 'objFunction
                Next 'bytDPK
            End If

            ' Save the configuration.
            Globals.g_objConfigData.Save(Nothing)
            Me.UpdateTitle()
            Me.SourcesInit()
            Me.SetupTabs()
        End If
    End Sub

    ''' <summary>
    ''' Empties the selected slot after a prompt that defaults to No. Replacing it with a new
    ''' clsSource drops its make, settings and macros together, and the slot then shows only its
    ''' number.
    ''' </summary>
    Private Sub SourceClear()
        If IsNothing(Me.lvwSources.SelectedItems) Then Exit Sub
        If Me.lvwSources.SelectedItems.Count = 0 Then Exit Sub

        If Globals.g_objConfigData.IsReadOnly Then Exit Sub

        ' Confirm the deletion of the source.
        If MessageBox.Show( _
            "Are you sure you want to clear this Source?" & vbCrLf & _
            "This will also erase all macro definitions for this source.", _
            "Clear Source", _
            MessageBoxButtons.YesNo, _
            MessageBoxIcon.Question, _
            MessageBoxDefaultButton.Button2 _
        ) <> DialogResult.Yes Then Exit Sub
        ' The slot index is read only after the user confirms, and is taken from list position as
        ' in SourceSelect.
        Dim intSource As Integer = Me.lvwSources.SelectedIndices.Item(0)
        ' Clear the source.
        Globals.g_objConfigData.objSources(intSource) = New clsConfigData.clsSource
        Globals.g_objConfigData.Save(Nothing)
        Me.UpdateTitle()
        Me.SourcesInit()
        Me.SetupTabs()
    End Sub


    Private Sub btnSourcesSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSourcesSelect.Click
        SourceSelect()
    End Sub

    Private Sub lvwSources_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwSources.DoubleClick
        SourceSelect()
    End Sub

    Private Sub mnuSourcesSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSourcesSelect.Click
        SourceSelect()
    End Sub

    Private Sub btnSourcesClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSourcesClear.Click
        SourceClear()
    End Sub

    Private Sub mnuSourcesClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSourcesClear.Click
        SourceClear()
    End Sub

    ''' <summary>
    ''' Select and Clear are enabled only while a source row is selected.
    ''' </summary>
    Private Sub lvwSources_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwSources.SelectedIndexChanged
        If IsNothing(Me.lvwSources.SelectedItems) OrElse Me.lvwSources.SelectedItems.Count = 0 Then
            Me.btnSourcesSelect.Enabled = False
            Me.btnSourcesClear.Enabled = False
        Else
            Me.btnSourcesSelect.Enabled = True
            Me.btnSourcesClear.Enabled = True
        End If
    End Sub

#End Region

#Region " Security "

    Private Sub SecurityCodeInit()
        Me.txtSecurityCode.Text = Globals.g_objConfigData.strSecurityCode
    End Sub

    ''' <summary>
    ''' Restricts the box to digits and saves the configuration each time the text reaches exactly
    ''' four digits. For a read-only configuration, every edit is undone by restoring the stored
    ''' code.
    ''' </summary>
    Private Sub txtSecurityCode_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSecurityCode.TextChanged
        If IsSomething(Globals.g_objConfigData) Then
            If Globals.g_objConfigData.IsReadOnly Then
                Me.txtSecurityCode.Text = Globals.g_objConfigData.strSecurityCode
                Exit Sub
            End If
        End If

        ' Make sure the text entered is only numeric.
        Dim boolErased As Boolean = False
        ' Rebuilds the text from its digits alone. strReformatted starts as Nothing, which &
        ' treats as an empty string, so typing 12a4 leaves 124.
        Dim strReformatted As String
        For Each chrLetter As Char In Me.txtSecurityCode.Text
            If Char.IsDigit(chrLetter) Then
                strReformatted &= chrLetter
            Else
                boolErased = True
            End If
        Next 'chrLetter
        ' Turn the editbox with the resulting entry.
        If boolErased Then Me.txtSecurityCode.Text = strReformatted
        ' Update the security code.
        If Me.txtSecurityCode.Text.Length = 4 Then
            Me.lblSecurityError.Visible = False
            If IsSomething(Globals.g_objConfigData) Then
                Globals.g_objConfigData.strSecurityCode = Me.txtSecurityCode.Text
                Globals.g_objConfigData.Save(Nothing)
                ' Update the title.
                Me.UpdateTitle()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Holds focus in the box until it contains exactly four characters, and shows the error label
    ''' while it does not. A read-only configuration's code cannot be typed, so nothing holds it.
    ''' </summary>
    Private Sub txtSecurityCode_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtSecurityCode.Validating
        If Globals.g_objConfigData.IsReadOnly Then
            Exit Sub
        End If

        If Me.txtSecurityCode.Text.Length <> 4 Then
            e.Cancel = True
            Me.lblSecurityError.Visible = True
        End If
    End Sub


#End Region

    ''' <summary>
    ''' Sends the current configuration to the hardware through clsConcerto. UpdateSysVer runs just
    ''' before SendConfig, and UpdateTitle runs after the send whether or not it worked. Close is
    ''' called on every path, including when Open fails.
    ''' </summary>
    Private Sub btnUpdateSystem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdateSystem.Click
        Dim objConcerto As New clsConcerto
        Dim boolSuccess As Boolean
        boolSuccess = objConcerto.Open()
        If boolSuccess Then
            ' The progress form is shown modelessly with Show, and its list view and progress bar
            ' are handed to the connection object for status and progress output.
            Dim fclsU As New fclsUpdateConcerto
            fclsU.Show()
            objConcerto.SetStatusControl(fclsU.lvwStatus)
            objConcerto.SetProgressBar(fclsU.progStatus)
            ' Update the system version.
            g_objConfigData.UpdateSysVer()
            ' The configuration's Raw data and Length are passed together, and the Boolean result
            ' decides whether the error box appears.
            boolSuccess = objConcerto.SendConfig(g_objConfigData.Raw, g_objConfigData.Length)
            Me.UpdateTitle()
            If Not boolSuccess Then
                MessageBox.Show( _
                    "Unable to send configruation to Concerto." & vbCrLf & _
                    "Please check power and cable connections.", _
                    "Error communicating with Concerto", _
                    MessageBoxButtons.OK, _
                    MessageBoxIcon.Exclamation)
            End If
            fclsU.Close()
        Else
            MessageBox.Show( _
                "Unable to detect Concerto." & vbCrLf & _
                "Please check power and cable connections.", _
                "Error communicating with Concerto", _
                MessageBoxButtons.OK, _
                MessageBoxIcon.Exclamation _
            )
        End If
        objConcerto.Close()
    End Sub

    ''' <summary>
    ''' Replaces the global configuration with one read from the hardware. A new clsConfigData is
    ''' installed before connecting, so the previous configuration is gone whichever way this ends.
    ''' On success, the received data is decoded and saved under strProjectName as it stands after
    ''' decoding; on any failure, the global is set to Nothing.
    ''' </summary>
    Private Sub btnStartRetrieve_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStartRetrieve.Click
        ' Retrieve the configuration from Concerto.
        Dim objConcerto As New clsConcerto
        Dim boolSuccess As Boolean
        ' Create a new configuration file to overwrite existing values.
        g_objConfigData = New clsConfigData
        boolSuccess = objConcerto.Open()
        If boolSuccess Then
            Dim fclsU As New fclsUpdateConcerto
            fclsU.Show()
            objConcerto.SetStatusControl(fclsU.lvwStatus)
            objConcerto.SetProgressBar(fclsU.progStatus)
            boolSuccess = objConcerto.ReceiveConfig(g_objConfigData.Raw)
            ' The progress form closes right after the transfer, before decoding and saving.
            fclsU.Close()
            ' Success needs all three steps: receive, DecodeRaw and Save. AndAlso skips the save
            ' if decoding fails.
            If boolSuccess Then
                ' If decode is successfull,
                ' save to the same project name.
                boolSuccess = g_objConfigData.DecodeRaw() AndAlso _
                    g_objConfigData.Save(g_objConfigData.strProjectName)
            Else
                MessageBox.Show( _
                    "Unable to read configruation from Concerto." & vbCrLf & _
                    "Please check power and cable connections.", _
                    "Error communicating with Concerto", _
                    MessageBoxButtons.OK, _
                    MessageBoxIcon.Exclamation)
            End If
            Me.UpdateTitle()
        Else
            MessageBox.Show( _
                "Unable to detect Concerto." & vbCrLf & _
                "Please check power and cable connections.", _
                "Error communicating with Concerto", _
                MessageBoxButtons.OK, _
                MessageBoxIcon.Exclamation _
            )
        End If
        objConcerto.Close()
        ' A False result from Open, ReceiveConfig, DecodeRaw or Save ends in the same place, with
        ' no configuration open.
        If boolSuccess Then
            ' It was successfull, so make sure the First Time tab is disabled
            ' by turning it into the second tab.
            Me.tclMain.SelectedIndex = 1
        Else
            Globals.g_objConfigData = Nothing
        End If
        ' The title is refreshed again so it reflects the final state of g_objConfigData,
        ' including Nothing.
        Me.UpdateTitle()
    End Sub

    Private Sub mnuHelpUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpUpdate.Click
        Dim fclsU As New fclsUpdate
        fclsU.ShowDialog(Me)
    End Sub
    ''' <summary>
    ''' Reuses the splash form as the About box, with boolCheckHardware set and its OK button shown
    ''' and enabled.
    ''' </summary>
    Private Sub mnuHelpAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpAbout.Click
        Dim fclsS As New fclsSplash
        fclsS.boolCheckHardware = True
        fclsS.btnOK.Visible = True
        fclsS.btnOK.Enabled = True
        fclsS.ShowDialog(Me)
    End Sub
    ''' <summary>
    ''' Nothing is printed when no configuration is open. Pages are drawn by pd_PrintPage, and any
    ''' exception raised while printing is caught here and shown.
    ''' </summary>
    Private Sub mnuPrintSummary_Click(ByVal sender As Object, _
    ByVal e As EventArgs) _
Handles mnuPrintSummary.Click

        ' Make sure a file is open.
        If IsNothing(g_objConfigData) Then Exit Sub

        Try

            ' Set up the print document.
            Dim pd As New Drawing.Printing.PrintDocument
            ' pd_PrintPage draws each page. Print starts the job with the document's default
            ' printer settings, since no print dialog is shown here.
            AddHandler pd.PrintPage, AddressOf pd_PrintPage
            pd.Print()

        Catch ex As Exception
            MessageBox.Show("Unable to print summary" & vbCrLf & ex.Message, "Concerto Configurator", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub


End Class
