''' <summary>
''' Retrieve, Update System, the About box, recording and testing codes and macros, and the
''' Learning Station firmware update, against the device stand-in on TCP ports where the wsc32
''' stand-in's COMn variables point.
''' </summary>
Public Class DeviceTests

    Private Shared ReadOnly cm_intPacket() As Integer = {170, 85, 21, 63, 21, 21, 21, 63, 21, 63, 21, 21, 21, 21, 21, 63, 21, 63, 21, 21, 21, 21, 21, 63, 21, 21, 21}
    Private Shared ReadOnly cm_intTogglePacket() As Integer = {170, 85, 21, 63, 21, 21, 21, 63, 21, 63, 21, 21, 21, 21, 21, 63, 21, 63, 21, 21, 21, 21, 21, 21, 21, 63, 21}

    Public Sub New()
        Reset()
    End Sub

    ''' <summary>
    ''' Starts the stand-in on a free port and points COMn at it.
    ''' </summary>
    Private Shared Sub StartDevice(ByVal strPort As String, ByVal strMode As String, ByVal strFile As String, Optional ByVal strVersion As String = "171", Optional ByVal strUpdatedVersion As String = "171")
        Dim objDevice As New DeviceStandIn.clsDevice(strMode, strFile, strVersion, strUpdatedVersion)
        Environment.SetEnvironmentVariable(strPort, "127.0.0.1:" & objDevice.Start(0))
    End Sub

    ''' <summary>
    ''' A captures file whose lines are a two-packet capture of each packet given, 3000 ticks apart.
    ''' </summary>
    Private Shared Function Captures(ByVal ParamArray intPackets()() As Integer) As String
        Dim strFile As String = IO.Path.Combine(BaseFolder("StandIn"), "captures" & Now.Ticks & ".txt")
        Dim objLines As New List(Of String) From {"carrier 191"}
        For Each intPacket() As Integer In intPackets
            objLines.Add(String.Join(" ", intPacket) & " 3000 " & String.Join(" ", intPacket) & " 3000 21")
        Next
        IO.File.WriteAllLines(strFile, objLines)
        Return strFile
    End Function

    Private Shared Function Bytes(ByVal intTimes() As Integer) As Byte()
        Return Array.ConvertAll(intTimes, Function(intTime) CByte(intTime))
    End Function

    Private Shared Sub MakeConfiguration(ByVal strName As String)
        g_objMain.LoadFile(ConfigPath(strName))
        With g_objConfigData.objSources(1)
            .strName = "DVD"
            .strMake = "ACME"
            .strModel = "DV1"
            .bytType = g_bytStandardComponentType.DVDPlayer
            .objMacros(g_bytDisplayPadKey.Stop).boolDefined = True
            .objMacros(g_bytDisplayPadKey.Stop).strName = "HALT"
            Dim objCode As New clsConfigData.clsCode
            objCode.strMake = "ACME"
            objCode.strModel = "DV1"
            objCode.bytType = g_bytStandardComponentType.DVDPlayer
            objCode.strFunction = "STOP"
            objCode.bytPacket1 = Bytes(cm_intPacket)
            objCode.intPacket1DeadTime = 3000
            .objMacros(g_bytDisplayPadKey.Stop).objCodes = New clsConfigData.clsCode() {objCode}
        End With
        g_objConfigData.objZones(0).strDescription = "LOUNGE"
        g_objConfigData.objZones(0).boolAutoDim = True
        g_objConfigData.strSecurityCode = "2468"
        g_objConfigData.Save(Nothing)
    End Sub

    <Fact>
    Public Sub UpdateSystemSendsTheConfigurationThatRetrieveReadsBack()
        Dim strImage As String = IO.Path.Combine(BaseFolder("StandIn"), "controller.img")
        StartDevice("COM1", "controller", strImage)
        MakeConfiguration("STUDY")

        Raise(g_objMain, "btnUpdateSystem_Click")
        Assert.True(IO.File.Exists(strImage))
        Assert.StartsWith("Concerto Configurator -- STUDY v2", g_objMain.Text)

        IO.File.Delete(ConfigPath("STUDY"))
        g_objMain.mnuViewStart.PerformClick()
        g_objMain.btnStartRetrieve.PerformClick()

        Assert.True(IO.File.Exists(ConfigPath("STUDY")))
        Assert.Equal(1, g_objMain.tclMain.SelectedIndex)
        Assert.StartsWith("2", g_objConfigData.SysVerNumString)
        Assert.Equal("DVD", g_objConfigData.objSources(1).strName)
        Dim objMacro As clsConfigData.clsMacro = g_objConfigData.objSources(1).objMacros(g_bytDisplayPadKey.Stop)
        Assert.Equal("HALT", objMacro.strName)
        Assert.Equal(Bytes(cm_intPacket), objMacro.objCodes(0).bytPacket1)
        Assert.Equal("LOUNGE", g_objConfigData.objZones(0).strDescription)
        Assert.True(g_objConfigData.objZones(0).boolAutoDim)
        Assert.Equal("2468", g_objConfigData.strSecurityCode)
    End Sub

    <Fact>
    Public Sub RetrieveFromAnErasedControllerLeavesNoConfiguration()
        StartDevice("COM1", "controller", IO.Path.Combine(BaseFolder("StandIn"), "erased.img"))
        g_objMain.btnStartRetrieve.PerformClick()
        Assert.Null(g_objConfigData)
        Assert.Equal(0, g_objMain.tclMain.SelectedIndex)
    End Sub

    <Fact>
    Public Sub WithNoDeviceAnsweringOpenFailsWithoutHanging()
        Dim objListener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        objListener.Start()
        Environment.SetEnvironmentVariable("COM2", "127.0.0.1:" & CType(objListener.LocalEndpoint, Net.IPEndPoint).Port)
        Dim dtmStart As DateTime = Now
        Assert.False(New clsConcerto().Open())
        Assert.False(New clsIRCaptureBoard().Open())
        Assert.True((Now - dtmStart).TotalSeconds < 20)
        objListener.Stop()
    End Sub

    <Fact>
    Public Sub AboutShowsTheVersionsOfBothDevices()
        StartDevice("COM1", "controller", IO.Path.Combine(BaseFolder("StandIn"), "controller.img"))
        StartDevice("COM2", "learning", Captures(cm_intPacket))
        Dim strHardware As String = Nothing
        ' The versions are read while the About box loads, after it is visible.
        Answer(Function(frmOpen) TypeOf frmOpen Is fclsSplash AndAlso CType(frmOpen, fclsSplash).lblHardware.Text.Contains("Learning Station"), _
            Sub(frmOpen)
                strHardware = CType(frmOpen, fclsSplash).lblHardware.Text
                Press(frmOpen, "OK")
            End Sub)
        g_objMain.mnuHelpAbout.PerformClick()
        Assert.Contains("Concerto 1.03", strHardware)
        Assert.Contains("Learning Station 1.71", strHardware)
    End Sub

    <Fact>
    Public Sub GetCodeGivesThePacketsAndDeadTimesOfTheCapture()
        StartDevice("COM2", "learning", Captures(cm_intPacket))
        Dim objBoard As New clsIRCaptureBoard
        Assert.True(objBoard.Open())
        Dim bytPacket1() As Byte = Nothing, bytPacket2() As Byte = Nothing
        Dim intDead1, intDead2 As Integer
        Assert.True(objBoard.GetCode(bytPacket1, intDead1, bytPacket2, intDead2))
        Assert.Equal(Bytes(cm_intPacket), bytPacket1)
        Assert.Equal(3000, intDead1)
        Assert.Equal(Bytes(cm_intPacket), bytPacket2)
        Assert.Equal(3000, intDead2)
        Dim bytDivisor As Byte
        Assert.True(objBoard.GetCarrier(bytDivisor))
        Assert.Equal(CByte(191), bytDivisor)
        objBoard.Close()
    End Sub

    <Fact>
    Public Sub ACaptureWithAWrongCRCIsRefused()
        Dim objListener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        objListener.Start()
        Environment.SetEnvironmentVariable("COM2", "127.0.0.1:" & CType(objListener.LocalEndpoint, Net.IPEndPoint).Port)
        Dim objCapture As New List(Of Byte)
        Dim intStamp As Integer = 0
        For Each intTime As Integer In cm_intPacket.Concat({3000}).Concat(cm_intPacket).Concat({3000, 21})
            intStamp += intTime
            objCapture.AddRange({CByte(intStamp And &HFF), CByte(intStamp >> 8)})
        Next
        objCapture.AddRange({&HFF, &HFF})
        Dim intCRC As Integer = clsExternalComm.CalcCRC(objCapture.ToArray()) Xor 1
        objCapture.AddRange({CByte(intCRC And &HFF), CByte(intCRC >> 8)})
        ' A unit that answers as the Learning Station but spoils the CRC of its capture.
        Dim objThread As New Threading.Thread( _
            Sub()
                Using objClient As Net.Sockets.TcpClient = objListener.AcceptTcpClient()
                    Dim objStream As Net.Sockets.NetworkStream = objClient.GetStream()
                    Dim strCommand As String = ""
                    Do
                        Dim intByte As Integer = objStream.ReadByte()
                        If intByte < 0 Then Exit Do
                        strCommand &= ChrW(intByte)
                        Dim bytReply() As Byte = {}
                        If strCommand.EndsWith("CM1") Then bytReply = Text.Encoding.ASCII.GetBytes("LSI1")
                        If strCommand.EndsWith("CM2") Then bytReply = Text.Encoding.ASCII.GetBytes("171 ")
                        If strCommand.EndsWith("CM4") Then
                            objStream.Write({Asc("O"c), Asc("K"c)}, 0, 2)
                            Threading.Thread.Sleep(300)
                            bytReply = objCapture.ToArray()
                        End If
                        objStream.Write(bytReply, 0, bytReply.Length)
                    Loop
                End Using
            End Sub) With {.IsBackground = True}
        objThread.Start()

        Dim objBoard As New clsIRCaptureBoard
        Assert.True(objBoard.Open())
        Dim bytPacket1() As Byte = Nothing, bytPacket2() As Byte = Nothing
        Dim intDead1, intDead2 As Integer
        Assert.False(objBoard.GetCode(bytPacket1, intDead1, bytPacket2, intDead2))
        objBoard.Close()
        objListener.Stop()
    End Sub

    <Fact>
    Public Sub RecordingAnUnknownRemoteTakesFourPressesAndFindsItToggles()
        StartDevice("COM2", "learning", Captures(cm_intPacket, cm_intTogglePacket))
        Dim objFile As clsIRCodeFile = NewLibrary("ACME", "TV1", g_bytStandardComponentType.Television)
        objFile.Toggle = g_bytCodeToggle.Unknown
        objFile.CarrierDivisor = 0
        objFile.Write("")
        Dim objCode As clsIRCodeFile.clsIRCode = objFile.IRCodes(0)

        Dim frmEdit As fclsIRLibraryEdit = OpenEditor(objFile)
        Answer(Function(frmOpen) TypeOf frmOpen Is fclsIRLibraryEditRecord, _
            Sub(frmOpen) CType(frmOpen, fclsIRLibraryEditRecord).btnRecord.PerformClick())
        frmEdit.btnRecord.PerformClick()

        ' A first packet the same as the repeated one is dropped.
        Assert.Null(objCode.bytPacket1)
        Assert.Equal(Bytes(cm_intPacket), objCode.bytPacket2)
        Assert.Equal(Bytes(cm_intTogglePacket), objCode.bytTogglePacket2)
        Assert.Equal(g_bytCodeToggle.Yes, objFile.Toggle)
        Assert.Equal(CByte(191), objFile.CarrierDivisor)
        frmEdit.Close()
    End Sub

    <Fact>
    Public Sub ANonTogglingRemoteIsRecordedInTwoPresses()
        StartDevice("COM2", "learning", Captures(cm_intPacket))
        Dim objFile As clsIRCodeFile = NewLibrary("ACME", "TV2", g_bytStandardComponentType.Television)
        Dim objCode As clsIRCodeFile.clsIRCode = objFile.IRCodes(0)
        Dim frmEdit As fclsIRLibraryEdit = OpenEditor(objFile)
        Answer(Function(frmOpen) TypeOf frmOpen Is fclsIRLibraryEditRecord, _
            Sub(frmOpen) CType(frmOpen, fclsIRLibraryEditRecord).btnRecord.PerformClick())
        frmEdit.btnRecord.PerformClick()
        Assert.Equal(Bytes(cm_intPacket), objCode.bytPacket2)
        Assert.Null(objCode.bytTogglePacket2)
        Assert.Equal(g_bytCodeToggle.No, objFile.Toggle)
        frmEdit.Close()
    End Sub

    <Fact>
    Public Sub ASecondPressThatDiffersFailsTheRecording()
        StartDevice("COM2", "learning", Captures(cm_intPacket, cm_intTogglePacket))
        Dim objFile As clsIRCodeFile = NewLibrary("ACME", "TV2", g_bytStandardComponentType.Television)
        Dim objCode As clsIRCodeFile.clsIRCode = objFile.IRCodes(0)
        Dim frmEdit As fclsIRLibraryEdit = OpenEditor(objFile)
        ' The second press plays the other capture, so the recording does not match and fails.
        Dim strDirections As String = Nothing
        Dim objStatus As ListViewItem = Nothing
        Answer(Function(frmOpen) TypeOf frmOpen Is fclsIRLibraryEditRecord, _
            Sub(frmOpen)
                CType(frmOpen, fclsIRLibraryEditRecord).btnRecord.PerformClick()
                strDirections = CType(frmOpen, fclsIRLibraryEditRecord).lblDirections.Text
                With CType(frmOpen, fclsIRLibraryEditRecord).lvwStatus
                    objStatus = .Items(.Items.Count - 1)
                End With
                Press(frmOpen, "Cancel")
            End Sub)
        frmEdit.btnRecord.PerformClick()
        Assert.StartsWith("Recording FAILED", strDirections)
        ' The last status row gives the reason in red, in the second column: the first is zero wide.
        Assert.StartsWith("Packet 1 Bit length mismatch", objStatus.SubItems(1).Text)
        Assert.Equal(Color.Red, objStatus.ForeColor)
        Assert.Null(objCode.bytPacket1)
        frmEdit.Close()
    End Sub

    <Fact>
    Public Sub TestingACodeCountsItsPasses()
        StartDevice("COM2", "learning", Captures(cm_intPacket))
        Dim objFile As clsIRCodeFile = NewLibrary("ACME", "TV3", g_bytStandardComponentType.Television)
        Dim objCode As clsIRCodeFile.clsIRCode = objFile.IRCodes(0)
        objCode.bytPacket1 = Bytes(cm_intPacket)
        objCode.intPacket1DeadTime = 3000
        objCode.bytPacket2 = Bytes(cm_intPacket)
        objCode.intPacket2DeadTime = 3000
        objCode.bytRepeat = 1
        objFile.Write("")
        Dim frmEdit As fclsIRLibraryEdit = OpenEditor(objFile)
        AnswerMessage("IR Library Code Test Results", "Yes")
        Answer(Function(frmOpen) TypeOf frmOpen Is fclsIRLibraryEditTest, _
            Sub(frmOpen)
                CType(frmOpen, fclsIRLibraryEditTest).btnTest.PerformClick()
                CType(frmOpen, fclsIRLibraryEditTest).btnOK.PerformClick()
            End Sub)
        frmEdit.btnTest.PerformClick()
        Assert.Equal(CByte(1), objCode.bytTested)
        Dim objReread As New clsIRCodeFile
        objReread.Init("ACME", "TV3")
        Assert.Equal(CByte(1), objReread.IRCodes(0).bytTested)
        frmEdit.Close()
    End Sub

    ''' <summary>
    ''' Cancel before anything is sent lets the Learning Station go in each dialog that opened it.
    ''' </summary>
    <Fact>
    Public Sub CancelBeforeAnyPressReleasesTheLearningStation()
        StartDevice("COM2", "learning", Captures(cm_intPacket))
        Dim objFile As clsIRCodeFile = NewLibrary("ACME", "TV4", g_bytStandardComponentType.Television)
        objFile.IRCodes(0).bytPacket1 = Bytes(cm_intPacket)
        objFile.IRCodes(0).intPacket1DeadTime = 3000
        objFile.Write("")
        Dim frmEdit As fclsIRLibraryEdit = OpenEditor(objFile)
        For Each btnOpen As Button In {frmEdit.btnRecord, frmEdit.btnTest}
            Answer(Function(frmOpen) TypeOf frmOpen Is fclsIRLibraryEditRecord OrElse TypeOf frmOpen Is fclsIRLibraryEditTest, _
                Sub(frmOpen) Press(frmOpen, "Cancel"))
            btnOpen.PerformClick()
            Assert.Equal(CInt(wsc32.SioReturnCode.NotOpen), wsc32.SioDone(wsc32.SioPort.COM2))
        Next
        frmEdit.Close()

        MakeConfiguration("CANCEL")
        Dim frmTest As New fclsMacrosEditTest
        frmTest.objMacro = g_objConfigData.objSources(1).objMacros(g_bytDisplayPadKey.Stop)
        Answer(Function(frmOpen) frmOpen Is frmTest, Sub(frmOpen) Press(frmOpen, "Cancel"))
        frmTest.ShowDialog()
        Assert.Equal(CInt(wsc32.SioReturnCode.NotOpen), wsc32.SioDone(wsc32.SioPort.COM2))
    End Sub

    <Fact>
    Public Sub TestingAMacroMarksItTested()
        StartDevice("COM2", "learning", Captures(cm_intPacket))
        MakeConfiguration("MACROTEST")
        Dim frmTest As New fclsMacrosEditTest
        frmTest.objMacro = g_objConfigData.objSources(1).objMacros(g_bytDisplayPadKey.Stop)
        AnswerMessage("Macro Test Results", "Yes")
        Answer(Function(frmOpen) frmOpen Is frmTest, _
            Sub(frmOpen)
                frmTest.btnTest.PerformClick()
                frmTest.btnOK.PerformClick()
            End Sub)
        Assert.Equal(DialogResult.OK, frmTest.ShowDialog())
        Assert.True(frmTest.objMacro.boolTested)
    End Sub

    <Fact>
    Public Sub AnOlderLearningStationIsUpdatedFromTheNewestImage()
        StartDevice("COM2", "learning", Captures(cm_intPacket), "150", "172")
        IO.File.WriteAllBytes(IO.Path.Combine(BaseFolder("Firmware"), "NorlaNorLSIF_Iv1_60.bin"), New Byte(clsIRCaptureBoard.c_intLSIFFirmwareSize - 1) {})
        IO.File.WriteAllBytes(IO.Path.Combine(BaseFolder("Firmware"), "NorlaNorLSIF_Iv1_72.bin"), New Byte(clsIRCaptureBoard.c_intLSIFFirmwareSize - 1) {})
        Dim objBoard As New clsIRCaptureBoard
        Assert.True(objBoard.Open())
        Assert.Equal("1.72", objBoard.Version)
        objBoard.Close()
    End Sub

End Class
