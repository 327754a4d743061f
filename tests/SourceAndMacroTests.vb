''' <summary>
''' The Sources tab and the Macros tab.
''' </summary>
Public Class SourceAndMacroTests

    ''' <summary>
    ''' The file object is kept so a test can change one of its codes, write it, and check that
    ''' Update carries the change into macros.
    ''' </summary>
    Private ReadOnly m_objLibrary As clsIRCodeFile

    ''' <summary>
    ''' A configuration and a CD player library file whose PLAY and STOP codes are recorded, PLAY
    ''' with Play as its default key.
    ''' </summary>
    Public Sub New()
        Reset()
        m_objLibrary = NewLibrary("ACME", "CD100", g_bytStandardComponentType.CDPlayer)
        ' Only PLAY and STOP get a packet, with dead time 2000 and repeat 1. The player's other
        ' functions stay unrecorded.
        For Each objCode As clsIRCodeFile.clsIRCode In m_objLibrary.IRCodes
            If objCode.strFunction = "PLAY" Or objCode.strFunction = "STOP" Then
                objCode.bytPacket1 = New Byte() {40, 20, 40, 20}
                objCode.intPacket1DeadTime = 2000
                objCode.bytRepeat = 1
            End If
            ' STOP gets no default key, which is why the source's Stop macro stays undefined after
            ' selection.
            If objCode.strFunction = "PLAY" Then objCode.bytDefaultKey = g_bytDisplayPadKey.Play
        Next
        m_objLibrary.Write("")
        ' The file is written before LoadLibrary so the loaded library holds the recorded codes.
        LoadLibrary()
        g_objMain.LoadFile(ConfigPath("SOURCES"))
        g_objMain.mnuViewSources.PerformClick()
    End Sub

    ''' <summary>
    ''' Walks the tree depth-first with each parent before its children, so First returns the
    ''' earliest match in display order even in nested groups.
    ''' </summary>
    Private Shared Function AllNodes(ByVal objNodes As TreeNodeCollection) As IEnumerable(Of TreeNode)
        Dim objAll As New List(Of TreeNode)
        For Each objNode As TreeNode In objNodes
            objAll.Add(objNode)
            objAll.AddRange(AllNodes(objNode.Nodes))
        Next
        Return objAll
    End Function

    ''' <summary>
    ''' Selects the CD player for source 1 through the dialog, as a user would.
    ''' </summary>
    Private Shared Sub SelectSource()
        g_objMain.lvwSources.Items(0).Selected = True
        Answer(Function(frmOpen) TypeOf frmOpen Is fclsSourceSelect, _
            Sub(frmOpen)
                With CType(frmOpen, fclsSourceSelect)
                    ' KeyPress is raised directly because setting Text bypasses the handler. "~"
                    ' is refused by setting Handled. The box must hold "C" after the "c", since
                    ' the name is later asserted as CD DECK.
                    Dim objTyped As New KeyPressEventArgs("c"c)
                    Raise(frmOpen, "txtName_KeyPress", objTyped)
                    Dim objRefused As New KeyPressEventArgs("~"c)
                    Raise(frmOpen, "txtName_KeyPress", objRefused)
                    Assert.True(objRefused.Handled)
                    .txtName.AppendText("D DECK")
                    .tvwComponents.SelectedNode = AllNodes(.tvwComponents.Nodes).First(Function(objNode) objNode.Text = "CD100")
                    ' Gain 4 is stored as bytGain 4 and shown in the list as "+5.00 dB".
                    .tbcGain.Value = 4
                    ' Status index 1 is Normal, as asserted below.
                    .cboStatus.SelectedIndex = 1
                    .btnOK.PerformClick()
                End With
            End Sub)
        g_objMain.btnSourcesSelect.PerformClick()
    End Sub

    <Fact>
    Public Sub SelectingASourcePresetsItsMacrosFromTheDefaultKeys()
        ' Next stays disabled while no source is defined, becomes enabled after selection, and is
        ' disabled again after Clear.
        Assert.False(g_objMain.btnNext.Enabled)
        SelectSource()

        With g_objConfigData.objSources(0)
            Assert.Equal("CD DECK", .strName)
            Assert.Equal("ACME", .strMake)
            Assert.Equal(g_bytStandardComponentType.CDPlayer, .bytType)
            Assert.Equal(CByte(4), .bytGain)
            Assert.Equal(clsConfigData.clsSource.SourceStatusTypes.Normal, .bytMonitorSourceStatus)
            ' Macros are preset from default keys: PLAY has the Play key, so the Play macro gets
            ' its name and a copy of its packet. STOP has none, so Stop stays undefined even
            ' though it is recorded.
            Assert.Equal("PLAY", .objMacros(g_bytDisplayPadKey.Play).strName)
            Assert.Equal(New Byte() {40, 20, 40, 20}, .objMacros(g_bytDisplayPadKey.Play).objCodes(0).bytPacket1)
            Assert.False(.objMacros(g_bytDisplayPadKey.Stop).boolDefined)
        End With
        Assert.Equal("+5.00 dB", g_objMain.lvwSources.Items(0).SubItems(5).Text)
        Assert.True(g_objMain.btnNext.Enabled)

        ' An existing source keeps its make and model, and a name typed in lower case replaces the
        ' selected old one; Clear empties it after asking.
        g_objMain.lvwSources.Items(0).Selected = True
        Answer(Function(frmOpen) TypeOf frmOpen Is fclsSourceSelect, _
            Sub(frmOpen)
                With CType(frmOpen, fclsSourceSelect)
                    ' For an existing source the component tree is disabled, so make and model
                    ' cannot change.
                    Assert.False(.tvwComponents.Enabled)
                    ' The lower-case keys come out as "MAIN CD", and the macros survive the
                    ' rename.
                    TypeKeys(frmOpen, "txtName_KeyPress", .txtName, "main cd")
                    .btnOK.PerformClick()
                End With
            End Sub)
        g_objMain.btnSourcesSelect.PerformClick()
        Assert.Equal("MAIN CD", g_objConfigData.objSources(0).strName)
        Assert.Equal("PLAY", g_objConfigData.objSources(0).objMacros(g_bytDisplayPadKey.Play).strName)

        g_objMain.lvwSources.Items(0).Selected = True
        AnswerMessage("Clear Source", "Yes")
        g_objMain.btnSourcesClear.PerformClick()
        ' Appending "" turns Nothing into "", so the check passes whether Clear leaves Nothing or
        ' an empty string.
        Assert.Equal("", g_objConfigData.objSources(0).strMake & "")
        Assert.False(g_objMain.btnNext.Enabled)
    End Sub

    <Fact>
    Public Sub TheMacrosTabListsTheKeysAndEditsDeletesAndUpdatesMacros()
        SelectSource()
        g_objMain.mnuViewMacros.PerformClick()
        ' The combo entry reads source number, then name, make and model.
        Assert.Equal("1: CD DECK, ACME, CD100", g_objMain.cboMacrosSource.Text)
        ' There is one row for each of the 35 keys, in g_bytDisplayPadKeyOrder order, with each
        ' row's Tag holding its key.
        Assert.Equal(35, g_objMain.lvwMacros.Items.Count)
        For intI As Integer = 0 To 34
            Assert.Equal(CInt(g_bytDisplayPadKeyOrder(intI)), CInt(g_objMain.lvwMacros.Items(intI).Tag))
        Next
        Assert.Equal("PLAY", g_objMain.lvwMacros.Items(Array.IndexOf(g_bytDisplayPadKeyOrder, g_bytDisplayPadKey.Play)).SubItems(1).Text)

        ' A click on the Stop hot spot selects its row; a double click edits it.
        Dim objStop As Object = g_objMain.hotMacrosStop
        ' One click handler serves every hot spot and chooses the key from its sender, so passing
        ' the Stop hot spot selects the Stop row.
        CallPrivate(g_objMain, "hotMacrosX_Click", objStop, EventArgs.Empty)
        Assert.Equal(CInt(g_bytDisplayPadKey.Stop), CInt(g_objMain.lvwMacros.SelectedItems(0).Tag))

        Answer(Function(frmOpen) TypeOf frmOpen Is fclsMacrosEdit, _
            Sub(frmOpen)
                With CType(frmOpen, fclsMacrosEdit)
                    Assert.Equal("Stop", .txtKey.Text)
                    For Each strFunction As String In New String() {"STOP", "PLAY"}
                        ' Node text is trimmed because the tree's labels may be padded.
                        .tvwCodes.SelectedNode = AllNodes(.tvwCodes.Nodes).First(Function(objNode) objNode.Text.Trim = strFunction)
                        .btnAdd.PerformClick()
                    Next
                    SelectOnly(.lvwEdit, 1)
                    ' STOP, then PLAY were added, and moving row 1 up gives PLAY, STOP. Row 1 is
                    ' selected again because it now holds STOP.
                    .btnUp.PerformClick()
                    SelectOnly(.lvwEdit, 1)
                    Answer(Function(frmEdit) TypeOf frmEdit Is fclsMacrosEditEdit, _
                        Sub(frmEdit)
                            CType(frmEdit, fclsMacrosEditEdit).nudRepeats.Value = 3
                            ' A delay of 0.5 reads back as bytMacroDelay 2, as asserted below.
                            CType(frmEdit, fclsMacrosEditEdit).nudDelay.Value = 0.5D
                            CType(frmEdit, fclsMacrosEditEdit).btnOK.PerformClick()
                        End Sub)
                    .btnEdit.PerformClick()
                    .txtName.Text = "ALL STOP"
                    .cboDisplay.SelectedIndex = g_bytMacroDisplay.OnceAndRevert
                    .btnDone.PerformClick()
                End With
            End Sub)
        CallPrivate(g_objMain, "hotMacrosX_DoubleClick", objStop, EventArgs.Empty)

        ' Opening the configuration file afresh shows Done saved the macro to disk.
        Dim objReopened As New clsConfigData
        objReopened.Open(ConfigPath("SOURCES"))
        Dim objMacro As clsConfigData.clsMacro = objReopened.objSources(0).objMacros(g_bytDisplayPadKey.Stop)
        Assert.Equal("ALL STOP", objMacro.strName)
        Assert.Equal(g_bytMacroDisplay.OnceAndRevert, objMacro.bytDisplay)
        Assert.Equal(New String() {"PLAY", "STOP"}, objMacro.objCodes.Select(Function(objCode) objCode.strFunction).ToArray())
        Assert.Equal(CByte(3), objMacro.objCodes(1).bytMacroRepeats)
        Assert.Equal(CByte(2), objMacro.objCodes(1).bytMacroDelay)

        ' A changed library code reaches the macros on Update.
        m_objLibrary.IRCodes.First(Function(objCode) objCode.strFunction = "PLAY").bytPacket1 = New Byte() {50, 25, 50, 25}
        m_objLibrary.Write("")
        ' Macros hold their own copy of packet bytes, so the new bytes reach the Play macro only
        ' after LoadLibrary and Update.
        LoadLibrary()
        g_objMain.btnMacroUpdate.PerformClick()
        Assert.Equal(New Byte() {50, 25, 50, 25}, g_objConfigData.objSources(0).objMacros(g_bytDisplayPadKey.Play).objCodes(0).bytPacket1)

        ' The Stop row's index comes from its position in the key order array.
        SelectOnly(g_objMain.lvwMacros, Array.IndexOf(g_bytDisplayPadKeyOrder, g_bytDisplayPadKey.Stop))
        AnswerMessage("Macro Delete", "Yes")
        g_objMain.btnMacroDelete.PerformClick()
        Assert.False(g_objConfigData.objSources(0).objMacros(g_bytDisplayPadKey.Stop).boolDefined)
    End Sub

    ''' <summary>
    ''' A network code keeps its command string when Update rebuilds it from the library.
    ''' </summary>
    <Fact>
    Public Sub UpdateKeepsTheStringOfANetworkCode()
        NewLibrary("ACME", "NET1", g_bytStandardComponentType.Lighting)
        ' The file is made a network library (code type at 355) whose first code (at 512) holds a
        ' string after its 35 header bytes; the last code's string needs the file longer.
        Dim strFile As String = IO.Path.Combine(BaseFolder("IR Library"), "ACME.NET1.nci")
        Dim bytFile() As Byte = IO.File.ReadAllBytes(strFile)
        ' The file is grown by 256 bytes.
        Array.Resize(bytFile, bytFile.Length + 256)
        bytFile(355) = g_bytCodeType.NorlaNorNet
        ' The string is ASCII and ends with a zero byte.
        Text.Encoding.ASCII.GetBytes("LIGHTS ON" & ChrW(0)).CopyTo(bytFile, 512 + 35)
        IO.File.WriteAllBytes(strFile, bytFile)
        LoadLibrary()
        Dim objCode As New clsConfigData.clsCode
        objCode.strMake = "ACME"
        objCode.strModel = "NET1"
        ' The code's function name is taken from the loaded library, so Update can match it by
        ' make, model and function.
        objCode.strFunction = g_objIRLibrary.Cast(Of clsIRCodeFile)().First(Function(objFile) objFile.Model = "NET1").IRCodes(0).strFunction
        objCode.bytCodeType = g_bytCodeType.NorlaNorNet
        ' The source is filled in directly, without the selection dialog.
        With g_objConfigData.objSources(0)
            .boolDefined = True
            .strName = "LIGHTS"
            .strMake = "ACME"
            .strModel = "NET1"
            .bytCodeType = g_bytCodeType.NorlaNorNet
            .objMacros(g_bytDisplayPadKey.Play).boolDefined = True
            .objMacros(g_bytDisplayPadKey.Play).strName = "ON"
            .objMacros(g_bytDisplayPadKey.Play).objCodes = New clsConfigData.clsCode() {objCode}
        End With
        g_objMain.mnuViewMacros.PerformClick()
        ' Update rebuilds the code from the library, and the network string read from the file
        ' must come through it.
        g_objMain.btnMacroUpdate.PerformClick()
        Assert.Equal("LIGHTS ON", g_objConfigData.objSources(0).objMacros(g_bytDisplayPadKey.Play).objCodes(0).strNorlaNorNetString)
    End Sub

    ''' <summary>
    ''' The add dialog (which nothing opens yet) wants a name, typed where the caret is.
    ''' </summary>
    <Fact>
    Public Sub TheAddMacroDialogWantsAName()
        Dim frmAdd As New fclsMacrosAdd
        frmAdd.Show()
        ' OK is disabled while the name is empty.
        Assert.False(frmAdd.btnOK.Enabled)
        TypeKeys(frmAdd, "txtName_KeyPress", frmAdd.txtName, "go")
        ' The caret is moved to the start, so the next key goes in there: "GO" becomes "AGO",
        ' upper-cased like the rest.
        frmAdd.txtName.SelectionStart = 0
        TypeKeys(frmAdd, "txtName_KeyPress", frmAdd.txtName, "a")
        Assert.Equal("AGO", frmAdd.txtName.Text)
        Assert.True(frmAdd.btnOK.Enabled)
        frmAdd.Close()
    End Sub

End Class
