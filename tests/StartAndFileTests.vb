''' <summary>
''' The start, opening or creating a configuration, Save and Save As, and the image round trip
''' they rest on.
''' </summary>
Public Class StartAndFileTests

    ''' <summary>
    ''' Reset gives each test empty configuration and firmware folders, a fresh settings key and a
    ''' newly shown main window. xUnit builds a new instance of the class for each test, so no test
    ''' sees files, flags or a window left by another.
    ''' </summary>
    Public Sub New()
        Reset()
    End Sub

    <Fact>
    Public Sub StartOpensTheConfigurationGivenOnTheCommandLine()
        g_objConfigData = New clsConfigData
        g_objConfigData.Open(ConfigPath("CMDLINE"))
        Dim strTitle As String = Nothing
        Dim intTab As Integer = -1
        ' Answers the open warning that the start is expected to show for CMDLINE, which was
        ' opened once just above.
        Answer(Function(frmOpen) TypeOf frmOpen Is fclsWarnOpen, Sub(frmOpen) Press(frmOpen, "OK"))
        ' Main builds its own main window and puts it in g_objMain. Keeping the window made by
        ' Reset lets the matcher wait for the new one instead of acting on the old one.
        Dim frmBefore As fclsMain = g_objMain
        ' The title and tab are read while the new window is shown, because Main only returns once
        ' that window is closed; the asserts then check the captured values.
        Answer(Function(frmOpen) frmOpen Is g_objMain AndAlso frmOpen IsNot frmBefore, _
            Sub(frmOpen)
                strTitle = frmOpen.Text
                intTab = g_objMain.tclMain.SelectedIndex
                frmOpen.Close()
            End Sub)

        Globals.Main(New String() {ConfigPath("CMDLINE")})

        ' StartsWith is used because text may follow the version. The expected tab 1 means an
        ' opened configuration lands one tab past the start tab.
        Assert.StartsWith("Concerto Configurator -- CMDLINE v1", strTitle)
        Assert.Equal(1, intTab)
    End Sub

    <Fact>
    Public Sub StartOpensOnTheStartTabWithNothingBehindIt()
        Dim boolBack, boolSources As Boolean
        Dim frmBefore As fclsMain = g_objMain
        Answer(Function(frmOpen) frmOpen Is g_objMain AndAlso frmOpen IsNot frmBefore, _
            Sub(frmOpen)
                boolBack = g_objMain.btnBack.Enabled
                boolSources = g_objMain.mnuViewSources.Enabled
                frmOpen.Close()
            End Sub)

        ' With no argument the window is expected to stay on the start tab, with Back and the
        ' Sources menu both disabled because no configuration is open.
        Globals.Main(New String() {})

        Assert.False(boolBack)
        Assert.False(boolSources)
    End Sub

    <Fact>
    Public Sub OpenCreatesANewConfigurationAndKeepsTheNameRule()
        ' LoadFile on a path with no file is expected to create the file, and the title then
        ' carries the name with version 1.
        g_objMain.LoadFile(ConfigPath("KITCHEN"))
        Assert.True(IO.File.Exists(ConfigPath("KITCHEN")))
        Assert.StartsWith("Concerto Configurator -- KITCHEN v1", g_objMain.Text)

        ' A new name over 16 characters is refused; Cancel abandons the open.
        Dim strLongName As String = "ABCDEFGHIJKLMNOPQ"
        ' The box's text is captured only when the timer's answer runs, so it is read through the
        ' returned function after LoadFile has returned. "ABCDEFGHIJKLMNOPQ" has 17 characters,
        ' one over the limit the message must mention.
        Dim strMessage As Func(Of String) = AnswerMessage("Configuration Name Error", "Cancel")
        g_objMain.LoadFile(ConfigPath(strLongName))
        Assert.Contains("16", strMessage())
        ' Cancel abandons the open, so no file may exist under the refused name.
        Assert.False(IO.File.Exists(ConfigPath(strLongName)))
    End Sub

    <Fact>
    Public Sub OpeningAnExistingFileWarnsUntilToldNotTo()
        ' The first load creates DEN. The second load below opens it as an existing file, which is
        ' what brings up the warning form.
        g_objMain.LoadFile(ConfigPath("DEN"))
        Dim boolWarned As Boolean = False
        Answer(Function(frmOpen) TypeOf frmOpen Is fclsWarnOpen, _
            Sub(frmOpen)
                boolWarned = True
                CType(frmOpen, fclsWarnOpen).cbxDoNoShow.Checked = True
                Press(frmOpen, "OK")
            End Sub)
        g_objMain.LoadFile(ConfigPath("DEN"))
        Assert.True(boolWarned)
        ' The default of 1 in GetValue means a value that was never written fails the check. Only
        ' ticking the box and pressing OK should store 0.
        Assert.Equal(0, CInt(g_keyUser.GetValue("WarnOpen", 1)))
    End Sub

    <Fact>
    Public Sub AReadOnlyFileOpensReadOnlyWithoutTheWarning()
        g_objMain.LoadFile(ConfigPath("LOCKED"))
        ' The file is created by the first load and only then marked read-only, so the second load
        ' meets a locked existing file.
        IO.File.SetAttributes(ConfigPath("LOCKED"), IO.FileAttributes.ReadOnly)
        Dim strMessage As Func(Of String) = AnswerMessage("Read-Only Configuration", "OK")
        g_objMain.LoadFile(ConfigPath("LOCKED"))
        Assert.NotNull(strMessage())
        Assert.True(g_objConfigData.IsReadOnly)
        Assert.EndsWith("(Read-Only)", g_objMain.Text)
        ' The read-only message replaces the open warning, so no warning form may remain open.
        Assert.DoesNotContain(Application.OpenForms.Cast(Of Form)(), Function(frmOpen) TypeOf frmOpen Is fclsWarnOpen)

        ' File > Save leaves it as it is.
        Dim bytBefore() As Byte = IO.File.ReadAllBytes(ConfigPath("LOCKED"))
        ' The code is changed so that any write would alter the bytes. Equal bytes afterwards show
        ' Save left the file untouched.
        g_objConfigData.strSecurityCode = "9876"
        g_objMain.mnuFileSave.PerformClick()
        Assert.Equal(bytBefore, IO.File.ReadAllBytes(ConfigPath("LOCKED")))
    End Sub

    <Fact>
    Public Sub SaveOverAnExistingFileAsksWithBothVersions()
        ' OLD is created and then NEW is opened. Changing the code below makes NEW differ from its
        ' saved image, so the question reports "(Modified)".
        g_objMain.LoadFile(ConfigPath("OLD"))
        g_objMain.LoadFile(ConfigPath("NEW"))
        g_objConfigData.strSecurityCode = "1234"

        Dim strMessage As Func(Of String) = AnswerMessage("Configuration File already exists", "Cancel")
        ' Saving onto another configuration's existing file asks first. Cancel makes Save return
        ' False, and the question shows the existing file's version.
        Assert.False(g_objConfigData.Save(ConfigPath("OLD")))
        Assert.Contains("Existing version: 1", strMessage())

        strMessage = AnswerMessage("Configuration File already exists", "Yes")
        ' Yes writes the file, Save returns True and the configuration takes the name OLD. The
        ' status bar's memory reading is then expected to start with "Codes:".
        Assert.True(g_objConfigData.Save(ConfigPath("OLD")))
        Assert.Contains("New version: 1 (Modified)", strMessage())
        Assert.Equal("OLD", g_objConfigData.strProjectName)
        Assert.StartsWith("Codes:", g_objMain.sbpMemory.Text)

        ' A separate object reads the file back, so the check covers the written bytes rather than
        ' the configuration held in memory.
        Dim objReopened As New clsConfigData
        Assert.True(objReopened.Open(ConfigPath("OLD")))
        Assert.Equal("1234", objReopened.strSecurityCode)
    End Sub

    <Fact>
    Public Sub ARenamedFileIsSavedWhereItWasOpened()
        g_objMain.LoadFile(ConfigPath("FIRST"))
        ' The file is renamed behind the program's back. Opening it under the new name counts as
        ' opening an existing file, hence the warning answered next.
        IO.File.Move(ConfigPath("FIRST"), ConfigPath("SECOND"))
        Answer(Function(frmOpen) TypeOf frmOpen Is fclsWarnOpen, Sub(frmOpen) Press(frmOpen, "OK"))
        g_objMain.LoadFile(ConfigPath("SECOND"))
        g_objConfigData.strSecurityCode = "1357"
        g_objMain.mnuFileSave.PerformClick()

        ' Save must write to SECOND, where the file was opened, and must not recreate the old
        ' name.
        Assert.False(IO.File.Exists(ConfigPath("FIRST")))
        Dim objReopened As New clsConfigData
        objReopened.Open(ConfigPath("SECOND"))
        Assert.Equal("1357", objReopened.strSecurityCode)
    End Sub

    ''' <summary>
    ''' Answers the next Save As dialogs with these names in turn, accepting the dialog's own
    ''' question when the file exists.
    ''' </summary>
    Private Shared Sub AnswerSaveDialog(ByVal ParamArray strNames() As String)
        ' The dialog is found by its caption. The file name goes into the second ComboBox in the
        ' order AllControls walks the dialog's controls.
        Answer(Function(frmOpen) frmOpen.Text = "Save Concerto Configuration File", _
            Sub(frmOpen)
                AllControls(frmOpen).Where(Function(ctl) ctl.GetType() Is GetType(ComboBox)).ElementAt(1).Text = ConfigPath(strNames(0))
                ' When the name already exists, the dialog asks its own question under the caption
                ' "Save". The answer is registered before pressing Save so that it is waiting when
                ' that box appears.
                If IO.File.Exists(ConfigPath(strNames(0))) Then AnswerMessage("Save", "OK")
                Press(frmOpen, "Save")
                ' Each next name is registered only after this dialog has been answered, so two
                ' answers can never match the same dialog.
                If strNames.Length > 1 Then AnswerSaveDialog(strNames.Skip(1).ToArray())
            End Sub)
    End Sub

    <Fact>
    Public Sub SaveAsOverAnExistingFileGoesOnOnlyWithTheFileWritten()
        ' KITCHEN is created with a new configuration's code and then DEN is opened. Its code
        ' becomes 1234, so the two files can be told apart.
        g_objMain.LoadFile(ConfigPath("KITCHEN"))
        g_objMain.LoadFile(ConfigPath("DEN"))
        g_objConfigData.strSecurityCode = "1234"

        ' Cancel leaves the configuration, its file and its title as they were.
        AnswerSaveDialog("KITCHEN")
        ' This question is the program's own, asked after the dialog's question has been accepted.
        AnswerMessage("Configuration File already exists", "Cancel")
        g_objMain.mnuFileSaveAs.PerformClick()
        Assert.StartsWith("Concerto Configurator -- DEN", g_objMain.Text)
        ' Saving DEN under its own name, then reading KITCHEN, shows that Cancel did not overwrite
        ' it: 5555 is the code a new configuration starts with.
        g_objConfigData.Save(Nothing)
        Dim objKitchen As New clsConfigData
        objKitchen.Open(ConfigPath("KITCHEN"))
        Assert.Equal("5555", objKitchen.strSecurityCode)

        ' No, then a new name, goes on with the file written under that name.
        AnswerSaveDialog("KITCHEN", "GARAGE")
        ' No brings the save dialog back, where the second name, GARAGE, is given. The
        ' configuration then goes on under GARAGE and keeps its code.
        AnswerMessage("Configuration File already exists", "No")
        g_objMain.mnuFileSaveAs.PerformClick()
        Assert.StartsWith("Concerto Configurator -- GARAGE", g_objMain.Text)
        Assert.Equal("1234", g_objConfigData.strSecurityCode)
    End Sub

    <Fact>
    Public Sub AConfigurationKeepsSourcesMacrosZonesAndSecurityCode()
        g_objMain.LoadFile(ConfigPath("HOUSE"))
        ' Source 2 is given a name, a type, a gain and one defined macro on the Play key. The
        ' macro holds a single code with packet bytes, a dead time, repeats and a delay.
        With g_objConfigData.objSources(2)
            .strName = "CD"
            .strMake = "ACME"
            .strModel = "CD100"
            .bytType = g_bytStandardComponentType.CDPlayer
            .bytGain = 4
            With .objMacros(g_bytDisplayPadKey.Play)
                .boolDefined = True
                .strName = "PLAY IT"
                .bytDisplay = g_bytMacroDisplay.Forever
                Dim objCode As New clsConfigData.clsCode
                objCode.strMake = "ACME"
                objCode.strModel = "CD100"
                objCode.bytType = g_bytStandardComponentType.CDPlayer
                objCode.strFunction = "PLAY"
                objCode.bytPacket1 = New Byte() {10, 20, 30}
                objCode.intPacket1DeadTime = 3000
                objCode.bytMacroRepeats = 2
                objCode.bytMacroDelay = 1
                .objCodes = New clsConfigData.clsCode() {objCode}
            End With
        End With
        g_objConfigData.objZones(3).strDescription = "PATIO"
        g_objConfigData.objZones(3).intMaxVolume = -10
        g_objConfigData.objZones(3).intBalance = -2
        g_objConfigData.strSecurityCode = "4321"
        ' Save with Nothing writes to the file the configuration was opened from.
        g_objConfigData.Save(Nothing)

        Dim objReopened As New clsConfigData
        ' The file is read back into a new object, so each value checked below must have made the
        ' round trip through the file.
        Assert.True(objReopened.Open(ConfigPath("HOUSE")))
        Assert.Equal("CD", objReopened.objSources(2).strName)
        Assert.Equal("CD100", objReopened.objSources(2).strModel)
        Assert.Equal(CByte(4), objReopened.objSources(2).bytGain)
        Dim objMacro As clsConfigData.clsMacro = objReopened.objSources(2).objMacros(g_bytDisplayPadKey.Play)
        Assert.Equal("PLAY IT", objMacro.strName)
        Assert.Equal(g_bytMacroDisplay.Forever, objMacro.bytDisplay)
        Assert.Equal("PLAY", objMacro.objCodes(0).strFunction)
        Assert.Equal(New Byte() {10, 20, 30}, objMacro.objCodes(0).bytPacket1)
        Assert.Equal(3000, objMacro.objCodes(0).intPacket1DeadTime)
        Assert.Equal("PATIO", objReopened.objZones(3).strDescription)
        ' The negative maximum volume and balance must come back negative, so their stored form
        ' has to keep the sign.
        Assert.Equal(-10, objReopened.objZones(3).intMaxVolume)
        Assert.Equal(-2, objReopened.objZones(3).intBalance)
        Assert.Equal("4321", objReopened.strSecurityCode)
    End Sub

    <Fact>
    Public Sub TabsOpenOnlyAsFarAsTheConfigurationAllows()
        ' With no configuration open, tab 1 can be selected but tab 2 is refused. The selection
        ' stays at 1 and Next is disabled.
        g_objMain.tclMain.SelectedIndex = 1
        g_objMain.tclMain.SelectedIndex = 2
        Assert.Equal(1, g_objMain.tclMain.SelectedIndex)
        Assert.False(g_objMain.btnNext.Enabled)

        g_objMain.LoadFile(ConfigPath("NAV"))
        ' With NAV open but no source defined, Next reaches tab 2 and stops there. The Macros item
        ' is disabled and the Zones item leaves the selection where it is.
        g_objMain.btnNext.PerformClick()
        Assert.Equal(2, g_objMain.tclMain.SelectedIndex)
        Assert.False(g_objMain.btnNext.Enabled)
        Assert.False(g_objMain.mnuViewMacros.Enabled)
        g_objMain.mnuViewZones.PerformClick()
        Assert.Equal(2, g_objMain.tclMain.SelectedIndex)

        g_objConfigData.objSources(0).strMake = "ACME"
        g_objConfigData.objSources(0).strName = "TV"
        ' Giving source 0 a make and a name lets the Zones item reach tab 4. Security stays
        ' disabled until a zone is described, and Back steps to tab 3.
        g_objMain.mnuViewZones.PerformClick()
        Assert.Equal(4, g_objMain.tclMain.SelectedIndex)
        Assert.False(g_objMain.mnuViewSecurity.Enabled)
        g_objMain.btnBack.PerformClick()
        Assert.Equal(3, g_objMain.tclMain.SelectedIndex)
    End Sub

End Class
