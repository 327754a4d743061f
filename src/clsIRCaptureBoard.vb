' Drives an infrared capture unit over a serial port, using the wsc32 calls and the port state
' inherited from clsExternalComm. Open probes for the unit at 9600 and 38400 baud, reads its
' firmware version and may call UpdateFirmware, which streams a firmware file to the unit's loader
' in checksummed blocks. GetCode sends a command at 9600 and then collects raw timestamps at
' 38400. It checks their CRC and hands them to ProcessData, which splits them into one or two
' packets with dead times. TestCode streams such packets back in the same encoding, and GetCarrier
' reads a carrier divisor. All of them use the port that Open stored in m_intPort, report through
' m_intError, and share m_boolAbort for cancelling long waits.
Imports Concerto_Configurator.clsExternalComm

''' <summary>
''' Communication failures are reported through DoError and Status, and methods return False or an
''' OpenStatus instead of raising them.
''' </summary>
Public Class clsIRCaptureBoard
    Inherits clsExternalComm

    ''' <summary>
    ''' 120 blocks of 128 bytes make 15360 bytes.
    ''' </summary>
    Public Const c_intLSIFFirmwareSize As Integer = c_intLSIFFirmwareBlockCount * c_intLSIFFirmwareBlockSize
    Public Const c_intLSIFFirmwareBlockSize As Integer = 128
    Public Const c_intLSIFFirmwareBlockCount As Integer = 120

    ''' <summary>
    ''' States of the receive loop in GetCode, taken in order: Waiting until the first byte, Data
    ''' until two consecutive 0xFF bytes end the timestamps, CRC for the two checksum bytes, and
    ''' Done, which ends the loop.
    ''' </summary>
    Private Enum ReceiveState
        Waiting
        Data
        CRC
        Done
    End Enum

    ''' <summary>
    ''' Shared by all instances for the life of the process. Once UpdateFirmware sets it after block
    ''' 0 of an early unit gets no answer, later UpdateFirmware calls return False before any port
    ''' traffic, and Open carries on with the old firmware.
    ''' </summary>
    Private Shared m_boolSkipFirmware As Boolean = False

    ''' <summary>
    ''' Prefixed to the Status texts built in GetCode, TestCode and GetCarrier.
    ''' </summary>
    Protected Overrides ReadOnly Property className() As String
        Get
            Return "clsIRCaptureBoard"
        End Get
    End Property

    Protected Overrides Function Open(ByVal intPort As wsc32.SioPort) As clsExternalComm.OpenStatus
        Dim TestData As Byte()
        Dim intRetries As Integer = 0

        ' Stored before SioReset so every later call, including Close, addresses this port;
        ' sm_intLastPort is only recorded once the reset succeeds.
        m_intPort = intPort

        'port open failure
        m_intError = wsc32.SioReset(m_intPort, 4096, 4096)
        ' A negative result from SioReset means the port could not be opened, and m_boolOpen is
        ' left unset.
        If m_intError < 0 Then Return OpenStatus.PortUnavailable
        sm_intLastPort = m_intPort
        Status("Opened COM Port=" & CStr(m_intPort + 1), m_intStatusFlag.Normal)
        ' Set as soon as the port exists, so the failure returns below leave it set.
        m_boolOpen = True
        m_intError = wsc32.SioFlow(m_intPort, wsc32.SioFlowControl.None)
        If m_intError < 0 Then
            DoError(".Open SioFlow", m_intError, m_intStatusFlag.Bad)
            Return OpenStatus.PortUnavailable
        End If
        ' No flow control, no parity, one stop bit and eight data bits, kept for every later baud
        ' change.
        m_intError = wsc32.SioParms(m_intPort, wsc32.SioParity.NoParity, wsc32.SioStopBits.One, wsc32.SioWordLength.Eight)
        If m_intError < 0 Then
            DoError(".Open SioParms", m_intError, m_intStatusFlag.Bad)
            Return OpenStatus.PortUnavailable
        End If

        ' Probes for the unit. Each pass sets 9600 baud, sends CM* and then CM1, and waits up to
        ' 200 ms for a four-byte reply. On any other count it sends CM* again at 38400 and tries
        ' once more, so a unit left at either rate is reached. intRetries is tested before it is
        ' raised, so at most five passes are made before DeviceNotFound.
        Do
            m_intError = wsc32.SioBaud(m_intPort, wsc32.SioBaudRate.Baud9600)
            If m_intError < 0 Then
                DoError(".Open SioBaud", m_intError, m_intStatusFlag.Bad)
                Return OpenStatus.PortUnavailable
            End If
            ' Every baud change in this class is followed by clearing DTR and a 10 ms pause before
            ' anything is sent.
            m_intError = wsc32.SioDTR(m_intPort, wsc32.SioLineCommandCode.ClearLine)
            If m_intError < 0 Then
                DoError(".Open SioDTR", m_intError, m_intStatusFlag.Bad)
                Return OpenStatus.PortUnavailable
            End If
            Delay(10)

            m_intError = Send("CM*")
            If m_intError < 0 Then
                DoError(".Open Send(CM*)", m_intError, m_intStatusFlag.Bad)
                Return OpenStatus.PortUnavailable
            End If
            Delay(100)
            ' Discards whatever arrived after CM*, so the CM1 reply is read from an empty buffer.
            m_intError = ClearIO()
            If m_intError < 0 Then
                DoError(".Open ClearIO", m_intError, m_intStatusFlag.Bad)
                Return OpenStatus.PortUnavailable
            End If
            m_intError = Send("CM1")
            ' Send returns the number of bytes written, and anything but 3 for a three-character
            ' command counts as a failure.
            If m_intError <> 3 Then
                DoError(".Open Send", m_intError, m_intStatusFlag.Bad)
                Return OpenStatus.PortUnavailable
            End If
            Delay(100)
            ' Receive fills TestData and returns the byte count. Only exactly 4 leaves the loop;
            ' anything else, including an error code, goes to the retry branch.
            m_intError = Receive(TestData, 4, 200)
            Select Case m_intError
                Case 4 'valid LSIF response
                    Exit Do
                Case Else
                    DoError(".Open Receive", m_intError, m_intStatusFlag.Warning)
                    If intRetries >= 4 Then
                        Return OpenStatus.DeviceNotFound
                    Else
                        m_intError = wsc32.SioBaud(m_intPort, wsc32.SioBaudRate.Baud38400)
                        If m_intError < 0 Then
                            DoError(".Open SioBaud", m_intError, m_intStatusFlag.Bad)
                            Return OpenStatus.DeviceNotFound
                        End If
                        m_intError = wsc32.SioDTR(m_intPort, wsc32.SioLineCommandCode.ClearLine)
                        If m_intError < 0 Then
                            DoError(".Open SioDTR", m_intError, m_intStatusFlag.Bad)
                            Return OpenStatus.PortUnavailable
                        End If
                        Delay(10)
                        m_intError = Send("CM*")
                        If m_intError < 0 Then
                            DoError(".Open Send(CM*)", m_intError, m_intStatusFlag.Bad)
                            Return OpenStatus.PortUnavailable
                        End If
                        Delay(100)
                        intRetries += 1
                    End If
            End Select
        Loop

        ' Identifies the device by the four reply bytes. L S I 1 continues with the version query.
        ' N U V 1 is reported as a different controller, and anything else as no unit; both return
        ' DeviceNotFound.
        If TestData(0) = Asc("L"c) And _
            TestData(1) = Asc("S"c) And _
            TestData(2) = Asc("I"c) And _
            TestData(3) = Asc("1"c) Then
            m_intError = ClearIO()
            If m_intError < 0 Then
                DoError(".Open ClearIO", m_intError, m_intStatusFlag.Bad)
                Return OpenStatus.PortUnavailable
            End If
            ' CM2 asks for the version, which must come back as four bytes within 50 ms.
            m_intError = Send("CM2")
            If m_intError <> 3 Then
                DoError(".Open Send", m_intError, m_intStatusFlag.Bad)
                Return OpenStatus.PortUnavailable
            End If
            m_intError = Receive(TestData, 4, 50)
            If m_intError <> 4 Then
                DoError(".Open Receive", m_intError, m_intStatusFlag.Warning)
                Return OpenStatus.DeviceNotFound
            End If
            ' Val reads the first three reply bytes as a number, so bytes '1', '7', '2' give 172;
            ' the fourth byte is ignored.
            m_intFirmwareVersion = Val(Chr(TestData(0)) & Chr(TestData(1)) & Chr(TestData(2)))
            m_boolOk = True 'ready
        ElseIf TestData(0) = Asc("N"c) And _
            TestData(1) = Asc("U"c) And _
            TestData(2) = Asc("V"c) And _
            TestData(3) = Asc("1"c) Then
            Status("NorlaNor I-Series Controller Detected - NorlaNor IR Capture Unit Required", m_intStatusFlag.Warning)
            Return OpenStatus.DeviceNotFound
        Else
            Status("NorlaNor IR Capture Unit Not Detected", m_intStatusFlag.Warning)
            Return OpenStatus.DeviceNotFound
        End If
        sm_intLastPort = m_intPort
        ' Firmware below 171 calls UpdateFirmware. After a successful update the port is closed
        ' and Open starts over, so the new version is read back. If UpdateFirmware returns False,
        ' Open still reports Successful with the old version.
        If m_intFirmwareVersion < 171 Then
            If UpdateFirmware() Then
                Close()
                Return Open(intPort)
            End If
        End If


        Return OpenStatus.Successful
    End Function

    ''' <summary>
    ''' Sends CM* first at 38400 and then at 9600, so it reaches the unit at whichever rate the last
    ''' operation left. The port is released even when SioBaud or the send fails.
    ''' </summary>
    Public Overrides Sub Close()
        If Opened() Then
            m_intError = wsc32.SioBaud(m_intPort, wsc32.SioBaudRate.Baud38400)
            If m_intError < 0 Then
                DoError(".Close SioBaud", m_intError, m_intStatusFlag.Bad)
                GoTo Release
            End If
            ' A DTR failure is only logged and, unlike a baud or send failure, does not skip ahead
            ' to Release.
            m_intError = wsc32.SioDTR(m_intPort, wsc32.SioLineCommandCode.ClearLine)
            If m_intError < 0 Then
                DoError(".Close SioDTR", m_intError, m_intStatusFlag.Bad)
            End If
            Delay(10)
            m_intError = Send("CM*")
            If m_intError < 0 Then
                DoError(".Close Send(CM*)", m_intError, m_intStatusFlag.Bad)
                GoTo Release
            End If
            Delay(100)
            m_intError = wsc32.SioBaud(m_intPort, wsc32.SioBaudRate.Baud9600)
            If m_intError < 0 Then
                DoError(".Close SioBaud", m_intError, m_intStatusFlag.Bad)
                GoTo Release
            End If
            m_intError = wsc32.SioDTR(m_intPort, wsc32.SioLineCommandCode.ClearLine)
            If m_intError < 0 Then
                DoError(".Close SioDTR", m_intError, m_intStatusFlag.Bad)
            End If
            Delay(10)
            m_intError = Send("CM*")
            If m_intError < 0 Then
                DoError(".Close Send(CM*)", m_intError, m_intStatusFlag.Bad)
                GoTo Release
            End If
' The port is released even when the unit cannot be reset.
Release:
            wsc32.SioDone(m_intPort)
            m_boolOpen = False
        End If
    End Sub

    ''' <summary>
    ''' Records one IR code. CM4 at 9600 must be answered with OK, then the port switches to 38400
    ''' and bytes are collected until FF FF plus two CRC bytes arrive. The CRC from CalcCRC must
    ''' match, and ProcessData turns the timestamps into the packets and dead times returned by
    ''' reference. Returns False on any failure, timeout or abort, and an abort also closes the
    ''' port.
    ''' </summary>
    Public Function GetCode(ByRef bytPacket1() As Byte, ByRef intPacket1DeadTime As Integer, ByRef bytPacket2() As Byte, ByRef intPacket2DeadTime As Integer) As Boolean
        Dim RxArray As Byte()
        Dim intCRC As Integer
        Dim intRxCRC As Integer
        Dim RcvState As ReceiveState
        Dim I As Integer
        Dim J As Integer
        ' The wait for the first IR byte lasts up to 30 seconds; once a byte arrives, the limit is
        ' cut to one second from that byte.
        Dim dtmStop As Date = Now.AddSeconds(30)

        ' Cleared here so that an abort left over from an earlier call does not end this one at
        ' once.
        m_boolAbort = False

        m_intError = wsc32.SioBaud(m_intPort, wsc32.SioBaudRate.Baud9600)
        If m_intError < 0 Then
            DoError(".GetCode SioBaud(9600)", m_intError, m_intStatusFlag.Bad)
            Status("Error communicating with Learning Station", m_intStatusFlag.Bad)
            Return False
        End If
        m_intError = wsc32.SioDTR(m_intPort, wsc32.SioLineCommandCode.ClearLine)
        If m_intError < 0 Then
            DoError(".GetCode SioDTR", m_intError, m_intStatusFlag.Bad)
            Return False
        End If
        Delay(10)
        m_intError = ClearIO()
        If m_intError < 0 Then
            DoError(".GetCode ClearIO", m_intError, m_intStatusFlag.Bad)
            Status("Error communicating with Learning Station", m_intStatusFlag.Bad)
            Return False
        End If
        m_intError = Send("CM4")
        If m_intError <> 3 Then
            DoError(".GetCode Send", m_intError, m_intStatusFlag.Bad)
            Status("Error communicating with Learning Station", m_intStatusFlag.Bad)
            Return False
        End If
        ' The OK reply must arrive as exactly two bytes within 50 ms.
        m_intError = Receive(RxArray, 2, 50)
        If m_intError <> 2 Then
            DoError(".GetCode Receive", m_intError, m_intStatusFlag.Bad)
            Status("Error communicating with Learning Station", m_intStatusFlag.Bad)
            Return False
        End If
        ' Or evaluates both comparisons, and any pair other than O then K fails.
        If RxArray(0) <> Asc("O"c) Or RxArray(1) <> Asc("K"c) Then
            Status(className & ".GetCode Receive Invalid=" & CStr(RxArray(0)) & "," & CStr(RxArray(1)), m_intStatusFlag.Bad)
            Status("Error communicating with Learning Station", m_intStatusFlag.Bad)
            Return False
        End If

        m_intError = wsc32.SioBaud(m_intPort, wsc32.SioBaudRate.Baud38400)
        If m_intError < 0 Then
            DoError(".GetCode SioBaud(38400)", m_intError, m_intStatusFlag.Bad)
            Status("Error communicating with Learning Station", m_intStatusFlag.Bad)
            Return False
        End If
        m_intError = wsc32.SioDTR(m_intPort, wsc32.SioLineCommandCode.ClearLine)
        If m_intError < 0 Then
            DoError(".GetCode SioDTR", m_intError, m_intStatusFlag.Bad)
            Return False
        End If
        Delay(10)
        m_intError = ClearIO()
        If m_intError < 0 Then
            DoError(".GetCode ClearIO", m_intError, m_intStatusFlag.Bad)
            Status("Error communicating with Learning Station", m_intStatusFlag.Bad)
            Return False
        End If
        Status("Waiting for IR communications", m_intStatusFlag.Warning)
        J = 0
        I = 0
        RcvState = ReceiveState.Waiting
        ReDim RxArray(4096) 'MAXPACKET
        Do
            ' Reads one byte into RxArray(J). A non-negative result is taken as a byte received; a
            ' negative one leaves J and the state unchanged, so the loop just polls again.
            m_intError = Receive(RxArray(J))
            If m_intError >= 0 Then
                Select Case RcvState
                    Case ReceiveState.Waiting
                        ' The first byte is already data, so it is kept and J moves past it.
                        J += 1
                        RcvState = ReceiveState.Data
                        dtmStop = Now.AddMilliseconds(1000)
                        Status("Detected IR Communications", m_intStatusFlag.Warning)
                    Case ReceiveState.Data
                        J += 1
                        ' Tests the two most recently stored bytes; J >= 2 keeps the index J - 2
                        ' from going negative.
                        If J >= 2 Then
                            ' Two consecutive 0xFF bytes end the timestamp data, and they stay in
                            ' RxArray.
                            If RxArray(J - 2) = &HFF And RxArray(J - 1) = &HFF Then
                                RcvState = ReceiveState.CRC
                                Status("End of data detected", m_intStatusFlag.Warning)
                            End If
                        End If
                    Case ReceiveState.CRC
                        J += 1
                        I += 1
                        ' The second byte after the terminator completes the message.
                        If I = 2 Then
                            RcvState = ReceiveState.Done
                            Status("CRC Received", m_intStatusFlag.Warning)
                        End If
                    Case ReceiveState.Done
                End Select
            End If
            Delay(0)
        Loop Until Now > dtmStop Or RcvState = ReceiveState.Done Or m_boolAbort
        ' A limit passed after Done was reached still counts as success; only an unfinished
        ' receive fails here.
        If Now > dtmStop And RcvState <> ReceiveState.Done Then
            Status("Timeout--No IR communications detected", m_intStatusFlag.Bad)
            m_intError = Send("CM*")
            Return False
        End If
        If m_boolAbort Then
            Status("Abort", m_intStatusFlag.Warning)
            Close()
            Return False
        End If
        ' The last two bytes are the CRC, low byte first: 0x34 then 0x12 give 0x1234.
        intRxCRC = RxArray(J - 2) + 256 * RxArray(J - 1)
        ' Drops the two CRC bytes but keeps the FF FF terminator, so CalcCRC and ProcessData see
        ' the data with the terminator at its end. With 6 data bytes, J ends at 10 and indices 0
        ' to 7 remain.
        ReDim Preserve RxArray(J - 3)
        m_intError = ClearIO()
        If m_intError < 0 Then
            DoError(".GetCode ClearIO", m_intError, m_intStatusFlag.Bad)
            Status("Error communicating with Learning Station", m_intStatusFlag.Bad)
            Return False
        End If
        ' Back to 9600 before the CRC check, so the port is at the command rate whether or not the
        ' CRC matches.
        m_intError = wsc32.SioBaud(m_intPort, wsc32.SioBaudRate.Baud9600)
        If m_intError < 0 Then
            DoError(".GetCode SioBaud", m_intError, m_intStatusFlag.Bad)
            Status("Error communicating with Learning Station", m_intStatusFlag.Bad)
            Return False
        End If
        m_intError = wsc32.SioDTR(m_intPort, wsc32.SioLineCommandCode.ClearLine)
        If m_intError < 0 Then
            DoError(".GetCode SioDTR", m_intError, m_intStatusFlag.Bad)
            Status("Error communicating with Learning Station", m_intStatusFlag.Bad)
            Return False
        End If
        Delay(10)
        intCRC = CalcCRC(RxArray)
        If intCRC <> intRxCRC Then
            Status("BAD CRC: RxCRC=" & CStr(intRxCRC) & ", CRC=" & CStr(intCRC), m_intStatusFlag.Bad)
            Return False
        End If
        Return ProcessData(RxArray, bytPacket1, intPacket1DeadTime, bytPacket2, intPacket2DeadTime)
    End Function

    ''' <summary>
    ''' Turns captured timestamps into packet bytes. bytData holds little-endian 16-bit timestamps
    ''' whose differences alternate between low times (even index) and high times (odd index). A
    ''' high time at or above a threshold derived from the sorted high times ends a packet. Deltas
    ''' before the first such marker form packet 1, deltas between it and the next marker form
    ''' packet 2, and each marker's value becomes that packet's dead time. Outputs are reset first,
    ''' so every False return leaves both packets Nothing.
    ''' </summary>
    Public Function ProcessData(ByRef bytData() As Byte, ByRef bytPacket1() As Byte, ByRef intPacket1DeadTime As Integer, ByRef bytPacket2() As Byte, ByRef intPacket2DeadTime As Integer) As Boolean
        Dim intTimeStamp As Integer
        Dim intLastStamp As Integer

        Dim intDeltaCount As Integer
        Dim intDelta() As Integer
        Dim intSortCount As Integer

        Dim intSortTimes() As Integer
        Dim intSortMiddle As Integer

        Dim I As Integer
        Dim J As Integer
        Dim intPacketLen As Integer
        Dim intPacketStart As Integer
        Dim intPacket2Len As Integer
        Dim intPacket2Start As Integer

        ' One timestamp per byte pair, minus one, then forced odd so that the last delta is a low
        ' time. For 42 bytes (FF FF terminator included) that gives 21 timestamps, then 20, then
        ' 19 deltas; intSortCount is 9, the number of odd indices.
        intDeltaCount = (bytData.GetLength(0) \ 2) - 1
        If intDeltaCount Mod 2 = 0 Then
            intDeltaCount -= 1
        End If

        intSortCount = intDeltaCount \ 2
        ' At least 11 deltas are required, which keeps intSortCount at 5 or more for the index
        ' intSortCount - 2 used below.
        If intDeltaCount < 10 Then
            Status("Not enough IR data received", m_intStatusFlag.Bad)
            Return False
        End If

        ReDim intDelta(intDeltaCount - 1)
        ReDim intSortTimes(intSortCount - 1)
        bytPacket1 = Nothing
        intPacket1DeadTime = 0
        bytPacket2 = Nothing
        intPacket2DeadTime = 0

        'get deltas
        intLastStamp = 0
        ' Each delta is the time since the previous timestamp, starting from 0, so delta 0 is the
        ' first timestamp itself. A timestamp that is not larger is taken as a 16-bit wrap: 0xFFF0
        ' then 0x0010 gives 0x0010 + 0x10000 - 0xFFF0 = 32, and equal timestamps give 65536. A
        ' delta is therefore never 0.
        For I = 0 To intDeltaCount - 1
            intTimeStamp = CInt(bytData(I * 2)) + (CInt(bytData(I * 2 + 1)) * &H100)
            If intLastStamp < intTimeStamp Then
                intDelta(I) = intTimeStamp - intLastStamp
            Else
                intDelta(I) = intTimeStamp + &H10000 - intLastStamp
            End If
            If I Mod 2 <> 0 Then
                'sorting only high times
                intSortTimes((I) \ 2) = intDelta(I)
            End If
            intLastStamp = intTimeStamp
        Next
        Array.Sort(intSortTimes)

        ' The threshold starts at half the second-largest high time, so the largest is passed
        ' over. A threshold under 80, or fewer than 24 deltas, is treated as a single packet.
        intSortMiddle = intSortTimes(intSortCount - 2) \ 2 '25% high lows are repeats
        If intSortMiddle < 80 Or intDeltaCount < 24 Then
            Dim bytDoubleData() As Byte
            'try again with the data array running more than once
            Status("Only 1 packet received", m_intStatusFlag.Warning)
            ' Three copies of the data fit in this array. The extra last element makes the length
            ' odd and is dropped by the \ 2 in the delta count. intLastStamp is reused only as a
            ' loop counter.
            ReDim bytDoubleData(bytData.GetLength(0) * 3)
            For intLastStamp = 0 To bytData.GetLength(0) - 1
                bytDoubleData(intLastStamp) = bytData(intLastStamp)
                bytDoubleData(intLastStamp + bytData.GetLength(0)) = bytData(intLastStamp)
                bytDoubleData(intLastStamp + 2 * bytData.GetLength(0)) = bytData(intLastStamp)
            Next
            Return ProcessData(bytDoubleData, bytPacket1, intPacket1DeadTime, bytPacket2, intPacket2DeadTime)
        End If

        For I = 0 To intSortCount - 1
            If intSortTimes(I) > intSortMiddle Then
                Exit For
            End If
        Next
        ' If more than about a third of the high times lie above the threshold, it is raised to
        ' two thirds of the second-largest high time. With intSortCount 9 the limit is 6, so I = 4
        ' raises it, and a second-largest of 1800 then gives 1200.
        If I < (intSortCount * 2) \ 3 Then
            intSortMiddle = (intSortTimes(intSortCount - 2) * 2) \ 3
        End If
        ' When the threshold is at most 10/9 of the first high time, and that high time is under
        ' 90% of the second-largest, the threshold becomes 10/9 of it and lies just above it. With
        ' intDelta(1) = 900, second-largest 2000 and threshold 800: 900 * 10 \ 9 = 1000 is at
        ' least 800 and 900 is under 1800, so the threshold becomes 1000.
        If intSortMiddle <= intDelta(1) * 10 \ 9 And intDelta(1) < intSortTimes(intSortCount - 2) * 9 \ 10 Then
            'first time sync is repeated
            intSortMiddle = intDelta(1) * 10 \ 9
        End If

        ' Only odd deltas are tested, and the first one that reaches the threshold ends packet 1.
        For I = 0 To intDeltaCount - 1
            If I Mod 2 = 0 Then
                'low time is not marker
            Else
                If intDelta(I) >= intSortMiddle Then
                    Dim intPacketEnd As Integer
                    'found first packet 1 ending
                    intPacketEnd = I 'times are deltas of previous sample
                    ' Two passes over the same deltas: the first counts the bytes needed and the
                    ' second fills the array.
                    intPacketLen = 0
                    For intLastStamp = 0 To intPacketEnd - 1
                        If intDelta(intLastStamp) > &HFE Then 'high time too long for one byte
                            intPacketLen += 3
                        Else
                            intPacketLen += 1
                        End If
                    Next intLastStamp
                    ReDim bytPacket1(intPacketLen - 1)
                    intPacketStart = 0
                    For intLastStamp = 0 To intPacketEnd - 1
                        ' A value above 254 takes three bytes: a 0 marker, then the low byte and
                        ' the high byte, so 300 becomes 0, 44, 1. No delta is 0, so a 0 byte can
                        ' only be this marker, and single-byte values run from 1 to 254.
                        If intDelta(intLastStamp) > &HFE Then 'high time too long for one byte
                            bytPacket1(intPacketStart + 0) = 0 'use 0 for marker
                            bytPacket1(intPacketStart + 1) = CByte(intDelta(intLastStamp) And 255I)
                            bytPacket1(intPacketStart + 2) = CByte((intDelta(intLastStamp) \ &H100) And 255I)
                            intPacketStart += 3
                        Else
                            bytPacket1(intPacketStart) = CByte(intDelta(intLastStamp))
                            intPacketStart += 1
                        End If
                    Next intLastStamp
                    ' The marker delta is not part of the packet; its value is returned as the
                    ' dead time.
                    intPacket1DeadTime = intDelta(I)
                    Exit For
                End If
            End If
        Next I

        If I = intDeltaCount Then
            Status("Unable to detect packet information", m_intStatusFlag.Bad)
            Return False
        End If

        ' Packet 2 is encoded the same way from deltas I + 1 to J - 1 and ends at the next odd
        ' delta that reaches the threshold. If none does, bytPacket2 stays Nothing,
        ' intPacket2DeadTime stays 0, and the method still returns True.
        For J = I + 1 To intDeltaCount - 1
            If J Mod 2 = 0 Then
                'low time is not marker
            Else
                If intDelta(J) >= intSortMiddle Then
                    'found packet 2 boundry
                    intPacket2Len = J - I - 1 'packet stands for itself
                    ' intPacket2Start first holds the byte count and is then the array size; with
                    ' I = 15 and J = 27, deltas 16 to 26 (11 values) are encoded.
                    intPacket2Start = 0
                    For intLastStamp = 0 To intPacket2Len - 1
                        If intDelta(intLastStamp + I + 1) > &HFE Then 'high time too long for one byte
                            intPacket2Start += 3
                        Else
                            intPacket2Start += 1
                        End If
                    Next intLastStamp
                    ReDim bytPacket2(intPacket2Start - 1)
                    intPacketStart = 0
                    For intLastStamp = 0 To intPacket2Len - 1
                        If intDelta(intLastStamp + I + 1) > &HFE Then 'high time too long for one byte
                            bytPacket2(intPacketStart + 0) = 0 'use 0 for marker
                            bytPacket2(intPacketStart + 1) = CByte(intDelta(intLastStamp + I + 1) And 255I)
                            bytPacket2(intPacketStart + 2) = CByte((intDelta(intLastStamp + I + 1) \ &H100) And 255I)
                            intPacketStart += 3
                        Else
                            bytPacket2(intPacketStart) = CByte(intDelta(intLastStamp + I + 1))
                            intPacketStart += 1
                        End If
                    Next intLastStamp
                    intPacket2DeadTime = intDelta(J)
                    Exit For
                End If
            End If
        Next J

        Status("Record Successful", m_intStatusFlag.Good)
        Return True
    End Function

    ''' <summary>
    ''' Has the unit emit an IR code. CM8 at 9600 must be answered with OK. Then, at 38400, the
    ''' method sends the carrier divisor, a flag byte (1 when boolBlaster), packet 1, FF FF, packet
    ''' 1's dead time low byte first, a repeat count, packet 2, FF FF and packet 2's dead time. It
    ''' then waits for a '$' from the unit. A packet that is Nothing is skipped, but its terminator
    ''' and dead time are still sent.
    ''' </summary>
    Public Function TestCode(ByVal bytCarrierDivisor As Byte, ByVal bytPacket1() As Byte, ByVal intPacket1DeadTime As Integer, ByVal bytPacket2Repeats As Byte, ByVal bytPacket2() As Byte, ByVal intPacket2DeadTime As Integer, Optional ByVal boolBlaster As Boolean = False) As Boolean
        Dim RxArray() As Byte
        Dim IRCode As clsIRCodeFile.clsIRCode
        Dim dtmStop As Date
        Dim bytSendOnBoard As Byte = 0

        Status("clsIRCaptureBoard.TestCode", m_intStatusFlag.Normal)

        ' IRCode is built only for its Duration, which sets the wait limit at the end.
        IRCode = New clsIRCodeFile.clsIRCode
        IRCode.bytPacket1 = bytPacket1
        IRCode.bytPacket2 = bytPacket2
        IRCode.bytRepeat = bytPacket2Repeats
        IRCode.intPacket1DeadTime = intPacket1DeadTime
        IRCode.intPacket2DeadTime = intPacket2DeadTime

        m_boolAbort = False

        m_intError = wsc32.SioBaud(m_intPort, wsc32.SioBaudRate.Baud9600)
        If m_intError < 0 Then
            DoError(".TestCode SioBaud(9600)", m_intError, m_intStatusFlag.Bad)
            Return False
        End If
        m_intError = wsc32.SioDTR(m_intPort, wsc32.SioLineCommandCode.ClearLine)
        If m_intError < 0 Then
            DoError(".TestCode SioDTR", m_intError, m_intStatusFlag.Bad)
            Return False
        End If
        Delay(10)
        m_intError = ClearIO()
        If m_intError < 0 Then
            DoError(".TestCode ClearIO", m_intError, m_intStatusFlag.Bad)
            Return False
        End If
        m_intError = Send("CM8")
        If m_intError <> 3 Then
            DoError(".TestCode Send", m_intError, m_intStatusFlag.Bad)
            Return False
        End If

        m_intError = Receive(RxArray, 2, 50)
        If m_intError <> 2 Then
            DoError(".TestCode Receive", m_intError, m_intStatusFlag.Bad)
            Return False
        End If

        If RxArray(0) <> Asc("O"c) Or RxArray(1) <> Asc("K"c) Then
            Status(className & ".TestCode Receive Invalid", m_intStatusFlag.Bad)
            Return False
        End If

        m_intError = wsc32.SioBaud(m_intPort, wsc32.SioBaudRate.Baud38400)
        If m_intError < 0 Then
            DoError(".TestCode SioBaud(38400)", m_intError, m_intStatusFlag.Bad)
            Return False
        End If
        m_intError = wsc32.SioDTR(m_intPort, wsc32.SioLineCommandCode.ClearLine)
        If m_intError < 0 Then
            DoError(".TestCode SioDTR", m_intError, m_intStatusFlag.Bad)
            Return False
        End If
        Delay(10)

        m_intError = ClearIO()
        If m_intError < 0 Then
            DoError(".TestCode ClearIO", m_intError, m_intStatusFlag.Bad)
            Return False
        End If

        ' An extra 50 ms pause after the buffer clear, before the stream starts.
        Delay(50)

        m_intError = Send(bytCarrierDivisor)
        If m_intError < 0 Then
            DoError(".TestCode Send(Byte)", m_intError, m_intStatusFlag.Bad)
            Return False
        End If

        If boolBlaster Then
            bytSendOnBoard = 1
        Else
            bytSendOnBoard = 0
        End If
        m_intError = Send(bytSendOnBoard)
        If m_intError < 0 Then
            DoError(".TestCode Send(Byte)", m_intError, m_intStatusFlag.Bad)
            Return False
        End If
        If IsSomething(bytPacket1) Then
            m_intError = Send(bytPacket1)
            ' The packet must be written whole, and a short count fails.
            If m_intError <> bytPacket1.GetLength(0) Then
                DoError(".TestCode Send(Byte)", m_intError, m_intStatusFlag.Bad)
                Return False
            End If
        End If

        m_intError = Send(CByte(255))
        If m_intError < 0 Then
            DoError(".TestCode Send(Byte)", m_intError, m_intStatusFlag.Bad)
            Return False
        End If
        m_intError = Send(CByte(255))
        If m_intError < 0 Then
            DoError(".TestCode Send(Byte)", m_intError, m_intStatusFlag.Bad)
            Return False
        End If
        ' A dead time of 1000 (0x3E8) goes out as 0xE8 then 0x03; bits above 16 are dropped.
        m_intError = Send(CByte(intPacket1DeadTime And &HFF))
        If m_intError < 0 Then
            DoError(".TestCode Send(Byte)", m_intError, m_intStatusFlag.Bad)
            Return False
        End If
        m_intError = Send(CByte((intPacket1DeadTime \ &H100) And &HFF))
        If m_intError < 0 Then
            DoError(".TestCode Send(Byte)", m_intError, m_intStatusFlag.Bad)
            Return False
        End If
        ' The repeat byte is 1 when aborted or when there is no packet 2, one more than
        ' bytPacket2Repeats when there is no packet 1, and otherwise bytPacket2Repeats as given.
        If m_boolAbort Or IsNothing(bytPacket2) Then
            m_intError = Send(CByte(1))
        ElseIf IsNothing(bytPacket1) Then
            m_intError = Send(CByte(bytPacket2Repeats + 1))
        Else
            m_intError = Send(bytPacket2Repeats)
        End If
        If m_intError < 0 Then
            DoError(".TestCode Send(Byte)", m_intError, m_intStatusFlag.Bad)
            Return False
        End If

        If IsSomething(bytPacket2) Then
            m_intError = Send(bytPacket2)
            If m_intError <> bytPacket2.GetLength(0) Then
                DoError(".TestCode Send(Byte()", m_intError, m_intStatusFlag.Bad)
                Return False
            End If
        End If
        m_intError = Send(CByte(255))
        If m_intError < 0 Then
            DoError(".TestCode Send(Byte)", m_intError, m_intStatusFlag.Bad)
            Return False
        End If
        m_intError = Send(CByte(255))
        If m_intError < 0 Then
            DoError(".TestCode Send(Byte)", m_intError, m_intStatusFlag.Bad)
            Return False
        End If
        m_intError = Send(CByte(intPacket2DeadTime And &HFF))
        If m_intError < 0 Then
            DoError(".TestCode Send(Byte)", m_intError, m_intStatusFlag.Bad)
            Return False
        End If
        m_intError = Send(CByte((intPacket2DeadTime \ &H100) And &HFF))
        If m_intError < 0 Then
            DoError(".TestCode Send(Byte)", m_intError, m_intStatusFlag.Bad)
            Return False
        End If

        ' A timeout of 0 polls, and '$', m_boolAbort or the time limit ends this wait. The unit
        ' sends the code once it has all of it, so the limit is the code's duration and a margin
        ' from the last byte sent.
        dtmStop = Now.AddSeconds(IRCode.Duration * 1.1 + 0.1)
        Do
            m_intError = Receive(RxArray, 1, 0)
            Delay(0)
        Loop Until ((m_intError = 1) AndAlso (RxArray(0) = Asc("$"c))) Or m_boolAbort Or Now > dtmStop
        If m_boolAbort Then
            Status(className & ".TestCode Aborted", m_intStatusFlag.Warning)
            Close()
            Return False
        End If
        ' Reached when the limit passed and the last read did not return a '$'.
        If m_intError <> 1 OrElse RxArray(0) <> Asc("$"c) Then
            Status("Timeout--Learning Station did not finish the code", m_intStatusFlag.Bad)
            m_intError = Send("CM*")
            Return False
        End If
        Return True
    End Function


    ''' <summary>
    ''' Reads the carrier divisor from the unit. CM5 at 9600 must return four bytes within 50 ms,
    ''' and the first two must be equal; that byte goes out through bytCarrierDivisor and the last
    ''' two are ignored. The port stays at 9600.
    ''' </summary>
    Public Function GetCarrier(ByRef bytCarrierDivisor As Byte) As Boolean
        Dim RxArray() As Byte

        Status("clsIRCaptureBoard.GetCarrier", m_intStatusFlag.Normal)

        m_boolAbort = False

        m_intError = wsc32.SioBaud(m_intPort, wsc32.SioBaudRate.Baud9600)
        If m_intError < 0 Then
            DoError(".GetCarrier SioBaud(9600)", m_intError, m_intStatusFlag.Bad)
            Return False
        End If
        m_intError = wsc32.SioDTR(m_intPort, wsc32.SioLineCommandCode.ClearLine)
        If m_intError < 0 Then
            DoError(".GetCarrier SioDTR", m_intError, m_intStatusFlag.Bad)
            Return False
        End If
        Delay(10)

        m_intError = ClearIO()
        If m_intError < 0 Then
            DoError(".GetCarrier ClearIO", m_intError, m_intStatusFlag.Bad)
            Return False
        End If
        m_intError = Send("CM5")
        If m_intError <> 3 Then
            DoError(".GetCarrier Send", m_intError, m_intStatusFlag.Bad)
            Return False
        End If
        m_intError = Receive(RxArray, 4, 50)
        If m_intError <> 4 Then
            DoError(".GetCarrier Receive", m_intError, m_intStatusFlag.Bad)
            Return False
        End If
        If RxArray(0) <> RxArray(1) Then
            Status(className & ".GetCarrier Receive Invalid", m_intStatusFlag.Bad)
            Return False
        End If
        bytCarrierDivisor = RxArray(0)
        Return True
    End Function

    ''' <summary>
    ''' Finds the newest firmware file matching the wildcard pattern. If its version beats
    ''' m_intFirmwareVersion, the method puts the unit into its loader, sends every block, and sets
    ''' the port back to 9600. Returns True only after each block was acknowledged. Returns False
    ''' when nothing newer exists, the skip flag is set, the loader handshake fails or times out,
    ''' the user closes a popup, or a port call fails.
    ''' </summary>
    Public Function UpdateFirmware() As Boolean
        Dim strFirmwareFile As String = "NorlaNorLSIF_Iv?_??"
        Dim strFiles() As String
        Dim strFirmware As String
        Dim intFileVer As Integer = 0
        ' After QualifyFileName, the pattern's directory part is searched with its file-name part
        ' as the filter.
        QualifyFileName(strFirmwareFile, g_intFileType.Firmware)
        strFiles = IO.Directory.GetFiles(IO.Path.GetDirectoryName(strFirmwareFile), IO.Path.GetFileName(strFirmwareFile))

        Dim I As Integer
        Dim J As Integer
        Dim bytControl() As Byte
        Dim dtmStartTime As Date
        Dim dtmStopTime As Date

        Dim bytReceive() As Byte
        Dim bytReadChar As Byte
        Dim boolComplete As Boolean
        Dim bytBlock(c_intLSIFFirmwareSize) As Byte
        Dim intCRCCheck As Integer
        Dim frmPopup As fclsPopupInstructions
        Dim fclsU As fclsUpdateConcerto

        ' No matching file, or a set skip flag, ends here before any port traffic.
        If IsNothing(strFiles) Or strFiles.GetLength(0) = 0 Or m_boolSkipFirmware Then
            Return False
        End If
        ' Names are cut to lower-case base names so the sort orders them by their fixed-position
        ' version digits and the last one is the newest.
        For I = 0 To strFiles.GetUpperBound(0)
            strFiles(I) = IO.Path.GetFileNameWithoutExtension(strFiles(I)).ToLower
        Next I
        Array.Sort(strFiles)

        strFirmware = strFiles(strFiles.GetUpperBound(0))
        ' Version is the digit at position 15 times 100 plus the two digits at 17 and 18, the
        ' pattern's wildcard positions. Digits 1 and 72 give 172, which is compared directly with
        ' the number Open read.
        intFileVer = CInt(strFirmware.Substring(15, 1)) * 100 + CInt(strFirmware.Substring(17, 2))
        If intFileVer <= m_intFirmwareVersion Then
            Return False
        End If
        ' The bare name taken from the sorted list is qualified again before it is opened.
        QualifyFileName(strFirmware, g_intFileType.Firmware)


        Dim srmInput As New IO.FileStream(strFirmware, IO.FileMode.Open, IO.FileAccess.Read)
        Dim brmInput As New IO.BinaryReader(srmInput)
        ' Reads up to one full image; the block loop indexes all of it, block by block.
        bytBlock = brmInput.ReadBytes(c_intLSIFFirmwareSize)
        brmInput.Close()
        srmInput.Close()

        frmPopup = New fclsPopupInstructions
        dtmStopTime = Now.AddSeconds(60)

        ' Entry handshake, repeated while the loader's sign-on is incomplete, the 60 s limit has
        ' not passed and the popup is still open. Units at 132 or below are asked by popup to
        ' power-cycle. Newer ones are sent CM&, and the two-byte reply is read but not checked.
        Do
            If m_intFirmwareVersion <= 132 Then
                frmPopup.Text = "Updating Learning Station Firmware"
                frmPopup.lblInstructions.Text = "The Learning Station requires a Firmware Update." & vbCrLf & vbCrLf & _
                "Please remove power from the Learning Station by unplugging the power supply from the AC outlet." & vbCrLf & vbCrLf & _
                "Wait 5 seconds and plug it back in."
                frmPopup.Show()
            Else
                m_intError = Send("CM&")
                m_intError = Receive(bytControl, 2, 500)
            End If

            m_intError = wsc32.SioBaud(m_intPort, wsc32.SioBaudRate.Baud38400)
            If m_intError < 0 Then
                DoError(".UpdateFirmware SioBaud(38400)", m_intError, m_intStatusFlag.Bad)
                Status("Error communicating with Learning Station", m_intStatusFlag.Bad)
                Return False
            End If
            m_intError = wsc32.SioDTR(m_intPort, wsc32.SioLineCommandCode.ClearLine)
            If m_intError < 0 Then
                DoError(".UpdateFirmware SioDTR", m_intError, m_intStatusFlag.Bad)
                Return False
            End If
            Delay(10)

            m_intError = ClearIO()
            If m_intError < 0 Then
                DoError(".UpdateFirmware ClearIO", m_intError, m_intStatusFlag.Bad)
                Status("Error communicating with Learning Station", m_intStatusFlag.Bad)
                Return False
            End If

            J = 0
            I = 0

            boolComplete = False
            Do
                Application.DoEvents()
                m_intError = Receive(bytControl, 1, 1)
                If m_intError = 1 Then
                    If bytControl(0) = Asc(">") Then
                        I += 1
                        If J > 10 And I >= 2 Or J < 5 Then
                            m_intError = Send(CByte(60))
                            boolComplete = True
                        End If
                    Else
                        J += 1
                    End If
                End If
            Loop While Not boolComplete And frmPopup.DialogResult = DialogResult.None And Now < dtmStopTime
            If boolComplete Then
                ' The loader must then send B m c S ! in order. A wrong byte restarts the match at
                ' the first character, and 100 ms of silence ends the attempt, so the outer loop
                ' repeats the handshake.
                bytReceive = {Asc("B"c), Asc("m"c), Asc("c"c), Asc("S"c), Asc("!"c)}
                I = 0
                Do
                    m_intError = Receive(bytControl, 1, 100)
                    If m_intError = 1 Then
                        If bytControl(0) = bytReceive(I) Then
                            I += 1
                        Else
                            I = 0
                        End If
                    End If
                Loop Until m_intError <> 1 Or I >= 5
            End If
        Loop While boolComplete And I < 5 And Now < dtmStopTime And frmPopup.DialogResult = DialogResult.None

        If m_intFirmwareVersion <= 132 Then
            frmPopup.Close()
        End If

        If I <> 5 Or Now >= dtmStopTime Or frmPopup.DialogResult <> DialogResult.None Then
            Return False
        End If

        fclsU = New fclsUpdateConcerto
        fclsU.Text = "Learning Station Firmware Update"
        fclsU.Show()

        ' A fresh 120 s limit, checked only while block 0 is being retried.
        dtmStopTime = Now.AddSeconds(120)

        ' Each block is resent until the unit answers '!'. A block is its number as two bytes
        ' (high then low), 128 data bytes, and the low byte of their sum; data summing to 0x3A7
        ' sends 0xA7. Send errors are logged but do not stop the retry.
        For J = 0 To c_intLSIFFirmwareBlockCount - 1
            ' Progress runs from 0 to 99 in whole percent; block 60 shows 50.
            fclsU.progStatus.Value = J * 100 \ c_intLSIFFirmwareBlockCount
            Do
                m_intError = ClearIO()
                If m_intError < 0 Then
                    DoError(".UpdateFirmware ClearIO", m_intError, m_intStatusFlag.Bad)
                    Status("Error communicating with Learning Station", m_intStatusFlag.Bad)
                End If

                m_intError = Send(CByte(J \ &H100))
                If m_intError < 0 Then
                    DoError(".UpdateFirmware Send()", m_intError, m_intStatusFlag.Bad)
                    Status("Error communicating with Learning Station", m_intStatusFlag.Bad)
                End If
                m_intError = Send(CByte(J And &HFF))

                intCRCCheck = 0
                For I = 0 To c_intLSIFFirmwareBlockSize - 1
                    bytReadChar = bytBlock(J * c_intLSIFFirmwareBlockSize + I)
                    intCRCCheck += CInt(bytReadChar)
                    m_intError = Send(bytReadChar)
                    If m_intError < 0 Then
                        DoError(".UpdateFirmware Send()", m_intError, m_intStatusFlag.Bad)
                        Status("Error communicating with Learning Station", m_intStatusFlag.Bad)
                    End If
                Next

                m_intError = Send(CByte(intCRCCheck And &HFF)) 'checksum
                If m_intError < 0 Then
                    DoError(".UpdateFirmware Send()", m_intError, m_intStatusFlag.Bad)
                    Status("Error communicating with Learning Station", m_intStatusFlag.Bad)
                End If

                ' One second is allowed for the block reply. With no data, single zero bytes are
                ' sent with 100 ms waits, up to 21 of them, until something answers.
                m_intError = Receive(bytControl, 1, 1000)

                If m_intError = wsc32.SioReturnCode.NoData Then
                    I = 0
                    Do
                        m_intError = Send(CByte(0))
                        m_intError = Receive(bytControl, 1, 100)
                        I += 1
                    Loop While I <= 20 And m_intError = wsc32.SioReturnCode.NoData
                    ' Firmware 55 that never answers block 0 cannot be updated. The user is asked
                    ' to power-cycle, and the loader's '>' prompt is awaited with the same rule as
                    ' above but not answered; intCRCCheck is reused to count the other bytes. The
                    ' shared skip flag then stops further attempts.
                    If m_intFirmwareVersion = 55 And J = 0 And m_intError = wsc32.SioReturnCode.NoData Then
                        frmPopup = New fclsPopupInstructions
                        fclsU.Close()
                        frmPopup.Text = "Updating Learning Station Firmware"
                        frmPopup.lblInstructions.Text = "Unable to update early firmware version." & vbCrLf & _
                            "Please contact NorlaNor technical support." & vbCrLf & vbCrLf & _
                            "To continue, please remove power from the Learning Station by unplugging the power supply from the AC outlet." & vbCrLf & vbCrLf & _
                            "Wait 5 seconds and plug it back in."
                        frmPopup.Show()

                        I = 0
                        boolComplete = False
                        dtmStartTime = Now
                        dtmStopTime = dtmStartTime.AddSeconds(60)
                        intCRCCheck = 0
                        Do
                            Application.DoEvents()
                            m_intError = Receive(bytControl, 1, 1)
                            If m_intError = 1 Then
                                If bytControl(0) = Asc(">") Then
                                    I += 1
                                    If intCRCCheck > 10 And I >= 2 Or intCRCCheck < 5 Then
                                        boolComplete = True
                                    End If
                                Else
                                    intCRCCheck += 1
                                End If
                            End If
                        Loop While Not boolComplete And frmPopup.DialogResult = DialogResult.None And Now < dtmStopTime
                        frmPopup.Close()
                        m_boolSkipFirmware = True
                        Return False
                    End If
                End If
                ' Only block 0 is bound by the 120 s limit; later blocks retry without a deadline.
                If J = 0 And Now > dtmStopTime Then
                    MessageBox.Show("Error updating firmware.  Click OK to continue.", "Learning Station Firmware Update", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    fclsU.Close()
                    Return False
                End If
                Application.DoEvents()
            Loop Until m_intError = 1 AndAlso bytControl(0) = Asc("!")
        Next J

        ' Two closing bytes, 0 and 124, follow the last block, and their results are not checked.
        m_intError = Send(CByte(0))
        m_intError = Send(CByte(124))

        fclsU.Close()

        ' Back at 9600 with the buffers cleared, the rate Open probes first when it starts over.
        m_intError = wsc32.SioBaud(m_intPort, wsc32.SioBaudRate.Baud9600)
        If m_intError < 0 Then
            DoError(".UpdateFirmware SioBaud(9600)", m_intError, m_intStatusFlag.Bad)
            Status("Error communicating with Learning Station", m_intStatusFlag.Bad)
            Return False
        End If
        m_intError = wsc32.SioDTR(m_intPort, wsc32.SioLineCommandCode.ClearLine)
        If m_intError < 0 Then
            DoError(".UpdateFirmware SioDTR", m_intError, m_intStatusFlag.Bad)
            Return False
        End If
        Delay(10)

        m_intError = ClearIO()
        If m_intError < 0 Then
            DoError(".UpdateFirmware ClearIO", m_intError, m_intStatusFlag.Bad)
            Status("Error communicating with Learning Station", m_intStatusFlag.Bad)
            Return False
        End If

        Return True
    End Function

End Class
