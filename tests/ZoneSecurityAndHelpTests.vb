''' <summary>
''' The Zones and Security Key tabs, Print Summary, the Help menu, and the firmware images every
''' saved configuration carries.
''' </summary>
Public Class ZoneSecurityAndHelpTests

    ''' <summary>
    ''' Each test starts with ZONES created and source 0 given a make and a name. As the navigation
    ''' test shows, that is what opens the Zones tab.
    ''' </summary>
    Public Sub New()
        Reset()
        g_objMain.LoadFile(ConfigPath("ZONES"))
        g_objConfigData.objSources(0).strMake = "ACME"
        g_objConfigData.objSources(0).strName = "TV"
    End Sub

    <Fact>
    Public Sub AZoneIsEditedClearedAndKeptWhileCancelChangesNothing()
        g_objMain.mnuViewZones.PerformClick()
        ' The list holds 20 zones. Row index 2 is the third zone, shown as "3" in its first
        ' column.
        Assert.Equal(20, g_objMain.lvwZones.Items.Count)
        SelectOnly(g_objMain.lvwZones, 2)
        Answer(Function(frmOpen) TypeOf frmOpen Is fclsZoneEdit, _
            Sub(frmOpen)
                With CType(frmOpen, fclsZoneEdit)
                    ' TypeKeys feeds each character through the KeyPress handler. The row checked
                    ' below expects KITCHEN, so letters end up in capitals and the tilde is not
                    ' kept.
                    TypeKeys(frmOpen, "txtDescription_KeyPress", .txtDescription, "kitchen~")
                    .nudMaxVolume.Value = -20
                    .cboBalance.SelectedItem = "+2 Left"
                    .nudBass.Value = 4
                    .clbFeatures.SetItemChecked(0, True)
                    .clbSources.SetItemChecked(1, True)
                    ' OK is pressed from inside the modal dialog that the Edit button opens below;
                    ' the answer fills in the dialog while it is showing.
                    .btnOK.PerformClick()
                End With
            End Sub)
        g_objMain.btnZonesEdit.PerformClick()

        ' The first zone described opens the next steps of the wizard.
        Assert.True(g_objMain.btnNext.Enabled)
        Dim objRow As ListViewItem = g_objMain.lvwZones.Items(2)
        ' The columns hold the number, description, maximum volume, balance, bass, a setting left
        ' untouched (shown as "0 dB") and the features. Auto-Dim is the first feature ticked
        ' above.
        Assert.Equal(New String() {"3", "KITCHEN", "-20 dB", "+2 Left", "+4 dB", "0 dB", "Auto-Dim"}, _
            objRow.SubItems.Cast(Of ListViewItem.ListViewSubItem)().Select(Function(objSub) objSub.Text).ToArray())
        ' A zone that has not been described shows only its number column.
        Assert.Equal(1, g_objMain.lvwZones.Items(3).SubItems.Count)

        SelectOnly(g_objMain.lvwZones, 2)
        Answer(Function(frmOpen) TypeOf frmOpen Is fclsZoneEdit, _
            Sub(frmOpen)
                Assert.Equal("KITCHEN", CType(frmOpen, fclsZoneEdit).txtDescription.Text)
                CType(frmOpen, fclsZoneEdit).nudMaxVolume.Value = 0
                ' The maximum volume is changed and then Cancel is pressed; the reopened file must
                ' still hold the earlier edit.
                CType(frmOpen, fclsZoneEdit).btnCancel.PerformClick()
            End Sub)
        g_objMain.btnZonesEdit.PerformClick()

        ' The file is read without an explicit Save, so pressing OK is expected to have written
        ' it.
        Dim objReopened As New clsConfigData
        objReopened.Open(ConfigPath("ZONES"))
        ' The stored figures differ from the shown ones: -20 dB is kept as -10, +4 dB as 2 and "+2
        ' Left" as -2. Ticking only the second source gives a source mask of 2 (bit 1).
        With objReopened.objZones(2)
            Assert.Equal("KITCHEN", .strDescription)
            Assert.Equal(-10, .intMaxVolume)
            Assert.Equal(-2, .intBalance)
            Assert.Equal(2, .intBassEQ)
            Assert.True(.boolAutoDim)
            Assert.Equal(CByte(2), .bytSourceEnable)
        End With

        SelectOnly(g_objMain.lvwZones, 2)
        g_objMain.btnZonesClear.PerformClick()
        ' Appending "" makes a description of Nothing and an empty one compare equal. With no zone
        ' described, Next is disabled again.
        Assert.Equal("", g_objConfigData.objZones(2).strDescription & "")
        Assert.False(g_objMain.btnNext.Enabled)
    End Sub

    <Fact>
    Public Sub TheSecurityKeyTakesDigitsOnlyAndIsSavedAtFour()
        ' A described zone is needed before the Security item opens its tab.
        g_objConfigData.objZones(0).strDescription = "HALL"
        g_objMain.mnuViewSecurity.PerformClick()
        Assert.Equal("5555", g_objMain.txtSecurityCode.Text)
        Dim objKey As New KeyPressEventArgs("a"c)
        ' The handler marks a non-digit key as handled, so the box never takes it.
        Raise(g_objMain, "txtSecurityCode_KeyPress", objKey)
        Assert.True(objKey.Handled)

        g_objMain.txtSecurityCode.Text = "12a3"
        ' Text set directly has its letter stripped, giving "123". A key of three digits is not
        ' passed to the configuration, so it keeps 5555.
        Assert.Equal("123", g_objMain.txtSecurityCode.Text)
        Assert.Equal("5555", g_objConfigData.strSecurityCode)
        g_objMain.txtSecurityCode.Text = "1234"

        Dim objReopened As New clsConfigData
        objReopened.Open(ConfigPath("ZONES"))
        ' The key of four digits reaches the file without an explicit Save.
        Assert.Equal("1234", objReopened.strSecurityCode)
    End Sub

    <Fact>
    Public Sub AReadOnlyConfigurationsKeyDoesNotHoldTheFocus()
        g_objConfigData.objZones(0).strDescription = "HALL"
        g_objConfigData.Save(Nothing)
        ' The file is saved with a described zone, then made read-only and reopened, answering the
        ' read-only message, so the Security tab can still be reached.
        IO.File.SetAttributes(ConfigPath("ZONES"), IO.FileAttributes.ReadOnly)
        AnswerMessage("Read-Only Configuration", "OK")
        g_objMain.LoadFile(ConfigPath("ZONES"))
        g_objMain.mnuViewSecurity.PerformClick()
        Assert.Equal(5, g_objMain.tclMain.SelectedIndex)
        Dim objValidating As New System.ComponentModel.CancelEventArgs
        ' On a read-only configuration, Validating must not set Cancel, which would keep the focus
        ' in the key box.
        Raise(g_objMain, "txtSecurityCode_Validating", objValidating)
        Assert.False(objValidating.Cancel)
    End Sub

    <Fact>
    Public Sub TheSummaryPrintsZonesAndSourcesOnOnePage()
        g_objConfigData.objSources(0).boolDefined = True
        g_objConfigData.objZones(0).strDescription = "HALL"
        ' A bitmap stands in for the printer page. The margin bounds are inset 50 on each side of
        ' the 850 by 1100 page.
        Using bmpPage As New Bitmap(850, 1100)
            Using objGraphics As Graphics = Graphics.FromImage(bmpPage)
                objGraphics.Clear(Color.White)
                Dim objPage As New Printing.PrintPageEventArgs(objGraphics, New Rectangle(50, 50, 750, 1000), New Rectangle(0, 0, 850, 1100), Nothing)
                CallPrivate(g_objMain, "pd_PrintPage", Nothing, objPage)
                ' All zones and sources must fit on one page.
                Assert.False(objPage.HasMorePages)
            End Using
            ' Every fourth pixel in each direction is sampled, and a pixel counts as ink when its
            ' red value is below 128. More than 50 such pixels shows something was drawn.
            Dim intInk As Integer = 0
            For intY As Integer = 0 To bmpPage.Height - 1 Step 4
                For intX As Integer = 0 To bmpPage.Width - 1 Step 4
                    If bmpPage.GetPixel(intX, intY).R < 128 Then intInk += 1
                Next
            Next
            Assert.True(intInk > 50)
        End Using
        ' With no printer the menu item says so.
        AnswerMessage("Concerto Configurator", "OK")
        g_objMain.mnuPrintSummary.PerformClick()
    End Sub

    ''' <summary>
    ''' A logging xdg-open first on the PATH stands in for the machine's viewer and browser.
    ''' </summary>
    <Fact>
    Public Sub TheHelpMenuOpensTheManualsThatArePresentAndTheUpdatePage()
        Dim strBin As String = BaseFolder("StandIn")
        Dim strLog As String = IO.Path.Combine(strBin, "opened.txt")
        ' The script appends its first argument to opened.txt, and chmod makes it executable. Put
        ' first on the PATH, it takes the place of the real opener.
        IO.File.WriteAllText(IO.Path.Combine(strBin, "xdg-open"), "#!/bin/sh" & vbLf & "echo ""$1"" >> """ & strLog & """" & vbLf)
        Diagnostics.Process.Start("chmod", "+x """ & IO.Path.Combine(strBin, "xdg-open") & """").WaitForExit()
        Dim strPath As String = Environment.GetEnvironmentVariable("PATH")
        Environment.SetEnvironmentVariable("PATH", strBin & IO.Path.PathSeparator & strPath)
        Dim strLinked As String = Nothing
        Try
            g_objMain.mnuHelpInstallation.PerformClick()
            g_objMain.mnuHelpSerialInterface.PerformClick()
            ' The answer reads the linked part of the label's text, raises its click handler and
            ' closes the update dialog.
            Answer(Function(frmOpen) TypeOf frmOpen Is fclsUpdate, _
                Sub(frmOpen)
                    With CType(frmOpen, fclsUpdate).lnkUpdate
                        strLinked = .Text.Substring(.LinkArea.Start, .LinkArea.Length)
                        Raise(frmOpen, "lnkUpdate_LinkClicked", New LinkLabelLinkClickedEventArgs(.Links(0)))
                    End With
                    frmOpen.Close()
                End Sub)
            g_objMain.mnuHelpUpdate.PerformClick()
            ' Each item opens in its own process, so the test waits up to 10 seconds for all three
            ' lines in the log.
            Dim dtmEnd As DateTime = Now.AddSeconds(10)
            Do Until (IO.File.Exists(strLog) AndAlso IO.File.ReadAllLines(strLog).Length = 3) OrElse Now > dtmEnd
                Threading.Thread.Sleep(50)
            Loop
        Finally
            Environment.SetEnvironmentVariable("PATH", strPath)
        End Try
        ' Each opens in its own process, so they may be logged in any order.
        Dim strOpened() As String = IO.File.ReadAllLines(strLog)
        ' An ordinal sort gives the logged lines a fixed order to compare against.
        Array.Sort(strOpened, StringComparer.Ordinal)
        Assert.Equal(New String() {IO.Path.Combine(BaseFolder("Documents"), "NorlaNor Concerto Control IDD.pdf"), _
            IO.Path.Combine(BaseFolder("Documents"), "NorlaNor Concerto Manual.pdf"), _
            "http://www.nuvotechnologies.com/prozone.htm"}, strOpened)
        Assert.Equal("NorlaNor ProZone", strLinked)
        Assert.True(g_objMain.mnuHelpInstallation.Enabled)
        Assert.True(g_objMain.mnuHelpSerialInterface.Enabled)

        Dim strManual As String = IO.Path.Combine(BaseFolder("Documents"), "NorlaNor Concerto Control IDD.pdf")
        ' With one manual moved away, Reset builds a new main window whose Help items reflect the
        ' files now present. The manual is moved back in Finally.
        IO.File.Move(strManual, strManual & ".away")
        Try
            Reset()
            Assert.True(g_objMain.mnuHelpInstallation.Enabled)
            Assert.False(g_objMain.mnuHelpSerialInterface.Enabled)
        Finally
            IO.File.Move(strManual & ".away", strManual)
        End Try
    End Sub

    <Fact>
    Public Sub TheNewestFirmwareImagesAndTheirCRCsLandInTheSavedImageAndStayWithIt()
        ' The images are filled with distinct patterns sized by the class's constants, so their
        ' bytes can be found in the saved file.
        Dim bytMPU(clsConfigData.c_intMPUFirmwareSize - 1) As Byte
        Dim bytDPD(clsConfigData.c_intDPDFirmwareSize - 1) As Byte
        For intI As Integer = 0 To bytMPU.Length - 1
            bytMPU(intI) = CByte((intI * 7 + 3) And &HFF)
        Next
        For intI As Integer = 0 To bytDPD.Length - 1
            bytDPD(intI) = CByte((intI * 11 + 5) And &HFF)
        Next
        ' The version is taken from the file name. The 10-byte 1.04 image must lose to 1.05, the
        ' newest.
        IO.File.WriteAllBytes(IO.Path.Combine(BaseFolder("Firmware"), "NorlaNorMPU_Iv1_04.bin"), New Byte(9) {})
        IO.File.WriteAllBytes(IO.Path.Combine(BaseFolder("Firmware"), "NorlaNorMPU_Iv1_05.bin"), bytMPU)
        IO.File.WriteAllBytes(IO.Path.Combine(BaseFolder("Firmware"), "NorlaNorDPD_Iv1_02.bin"), bytDPD)

        Assert.True(g_objConfigData.Save(Nothing))

        ' The two CRCs, then each image behind its version (1.05 is &H105), low bytes first.
        Dim intMPU_CRC As Integer = clsExternalComm.CalcCRC(bytMPU)
        Dim intDPD_CRC As Integer = clsExternalComm.CalcCRC(bytDPD)
        ' Each CRC is written low byte first, then each image follows its version: 1.05 is &H105,
        ' so 5, 1; 1.02 is &H102, so 2, 1.
        Dim objExpected As New List(Of Byte) From {CByte(intMPU_CRC And &HFF), CByte(intMPU_CRC >> 8), CByte(intDPD_CRC And &HFF), CByte(intDPD_CRC >> 8), 5, 1}
        objExpected.AddRange(bytMPU)
        objExpected.AddRange(New Byte() {2, 1})
        objExpected.AddRange(bytDPD)
        ' BitConverter.ToString gives dash-separated hex, so Contains looks for the whole run as
        ' one contiguous block.
        Dim strExpected As String = BitConverter.ToString(objExpected.ToArray())
        Assert.Contains(strExpected, BitConverter.ToString(IO.File.ReadAllBytes(ConfigPath("ZONES"))))

        ' Opened where no images are at hand, it shows the figure of the save and keeps its copies.
        Dim strMemory As String = g_objMain.sbpMemory.Text
        ' With the firmware folder emptied, only the copies inside the file are left.
        For Each strFile As String In IO.Directory.GetFiles(BaseFolder("Firmware"))
            IO.File.Delete(strFile)
        Next
        ' A WarnOpen of 0 skips the warning that reopening an existing file would show.
        g_keyUser.SetValue("WarnOpen", 0)
        g_objMain.LoadFile(ConfigPath("ZONES"))
        Assert.Equal(strMemory, g_objMain.sbpMemory.Text)
        ' Saving again must write back the carried copies, so the same run of bytes is found.
        Assert.True(g_objConfigData.Save(Nothing))
        Assert.Contains(strExpected, BitConverter.ToString(IO.File.ReadAllBytes(ConfigPath("ZONES"))))
    End Sub

End Class
