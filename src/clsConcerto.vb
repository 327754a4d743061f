''' <summary>
''' Drives a Concerto unit over a serial port through the wsc32 routines. Open sets up the port at
''' 9600 baud, 8 data bits, no parity, one stop bit and no flow control, then identifies the unit
''' from its reply to *VER. ReceiveConfig and SendConfig each start with a *CFG command at 9600 baud
''' and wait for a #OK reply. They then switch to 115200 baud and move the configuration image in
''' fixed-size pages, each followed by a two-byte CRC and answered with ACK (6) or NAK (21), before
''' dropping back to 9600. ParseStatus reads a zone status line into objStatus. All methods share
''' m_intPort and m_intError, so Open must set the port before the other calls are made.
''' </summary>
Public Class clsConcerto
    Inherits clsExternalComm

#Region "Test Structure"
    ''' <summary>
    ''' Snapshot of one zone as decoded by ParseStatus; Mute and Volume are exclusive, so a muted
    ''' zone leaves Volume at 0.
    ''' </summary>
    Structure structStatus
        Dim Zone As Integer
        Dim Power As Boolean
        Dim Mute As Boolean
        Dim Group As Integer
        Dim Volume As Integer
        Dim Source As Integer
    End Structure

    ''' <summary>
    ''' Replaced as a whole only when ParseStatus succeeds; a rejected line leaves the previous
    ''' snapshot untouched.
    ''' </summary>
    Public objStatus As structStatus
#End Region

#Region "Communication Routines"

    Protected Overrides ReadOnly Property className() As String
        Get
            Return "clsConcerto"
        End Get
    End Property

    ''' <summary>
    ''' Returns PortUnavailable for any port-level failure and DeviceNotFound when the port works
    ''' but the identity reply is missing or wrong.
    ''' </summary>
    Protected Overrides Function Open(ByVal intPort As wsc32.SioPort) As OpenStatus
        Dim buf() As Byte

        m_intPort = intPort

        ' SioReset claims the port with 4 KB receive and transmit buffers; a negative result means
        ' the port could not be opened.
        m_intError = wsc32.SioReset(m_intPort, 1024 * 4, 1024 * 4)
        If m_intError < 0 Then
            Return OpenStatus.PortUnavailable
        End If
        sm_intLastPort = m_intPort
        Status("Opened COM Port=" & (m_intPort + 1).ToString, m_intStatusFlag.Normal)
        m_boolOpen = True

        m_intError = wsc32.SioFlow(m_intPort, wsc32.SioFlowControl.None)
        If m_intError < 0 Then
            DoError(".Open SioFlow", m_intError, m_intStatusFlag.Bad)
            Return OpenStatus.PortUnavailable
        End If

        m_intError = wsc32.SioParms(m_intPort, wsc32.SioParity.NoParity, wsc32.SioStopBits.One, wsc32.SioWordLength.Eight)
        If m_intError < 0 Then
            DoError(".Open SioParms", m_intError, m_intStatusFlag.Bad)
            Return OpenStatus.PortUnavailable
        End If

        m_intError = wsc32.SioBaud(m_intPort, wsc32.SioBaudRate.Baud9600)
        If m_intError < 0 Then
            DoError(".Open SioBaud", m_intError, m_intStatusFlag.Bad)
            Return OpenStatus.PortUnavailable
        End If

        ' A DTR failure is only logged; unlike the other steps it does not stop the open.
        m_intError = wsc32.SioDTR(m_intPort, wsc32.SioLineCommandCode.SetLine)
        If m_intError < 0 Then
            DoError(".Open SioDTR", m_intError, m_intStatusFlag.Bad)
        End If
        Globals.Delay(10)

        m_intError = ClearIO()
        If m_intError < 0 Then
            DoError(".Open ClearIO", m_intError, m_intStatusFlag.Bad)
            Return OpenStatus.PortUnavailable
        End If

        ' Send returns the count of bytes written, so anything other than 5 ("*VER" plus the
        ' carriage return) counts as a failure.
        m_intError = Send("*VER" & vbCr)
        If m_intError <> 5 Then
            DoError(".Open Send", m_intError, m_intStatusFlag.Bad)
            Return OpenStatus.PortUnavailable
        End If

        ' The identity reply must be exactly 22 bytes within the 500 timeout; a short reply means
        ' no matching unit answered.
        m_intError = Receive(buf, 22, 500)
        If m_intError <> 22 Then
            DoError(".Open Receive", m_intError, m_intStatusFlag.Bad)
            Return OpenStatus.DeviceNotFound
        End If

        ' Only the first seven bytes, "#MPU-I8", are matched; the rest of the reply is read
        ' positionally without checks.
        If buf(0) = Asc("#"c) And buf(1) = Asc("M"c) And buf(2) = Asc("P"c) And buf(3) = Asc("U"c) And buf(4) = Asc("-"c) And buf(5) = Asc("I"c) And buf(6) = Asc("8"c) Then
            ' Concatenates the characters at offsets 11, 13 and 14 and converts them with Val,
            ' skipping offset 12. For example, the characters '1', '0' and '3' give the value 103.
            ' Val yields 0 when the text does not start with digits.
            m_intFirmwareVersion = Val(Chr(buf(11)) & Chr(buf(13)) & Chr(buf(14)))
            '1.03 Firmware
            m_intHardwareVersion = Val(Chr(buf(19)) & Chr(buf(20)))
            ' Set only after the identity prefix matches.
            m_boolOk = True
        Else
            Return OpenStatus.DeviceNotFound
        End If

        sm_intLastPort = m_intPort

        Return OpenStatus.Successful
    End Function

    ''' <summary>
    ''' The config array must already hold c_intPageCount * c_intPageSize bytes, because each
    ''' received page is written at its page offset without a bounds check.
    ''' </summary>
    Public Function ReceiveConfig(ByVal config() As Byte) As Boolean
        Dim buf() As Byte
        Dim intBytes As Integer
        Dim intBlock As Integer
        Dim Retry As Integer
        Dim dtmEnd As DateTime

        Status("Receiving Configuration", m_intStatusFlag.Good)

        m_boolAbort = False

        If Globals.IsSomething(m_objProgressBar) Then m_objProgressBar.Value = 0

        ' Each handshake starts at 9600 baud whatever speed the previous transfer left the port
        ' at.
        m_intError = wsc32.SioBaud(m_intPort, wsc32.SioBaudRate.Baud9600)
        If m_intError < 0 Then
            DoError(".ReceiveConfig SioBaud(9600)", m_intError, m_intStatusFlag.Bad)
            Status("Error communicating with Concerto", m_intStatusFlag.Bad)
            Return False
        End If
        m_intError = wsc32.SioDTR(m_intPort, wsc32.SioLineCommandCode.SetLine)
        If m_intError < 0 Then
            DoError(".ReceiveConfig SioDTR", m_intError, m_intStatusFlag.Bad)
            Status("Error communicating with Concerto", m_intStatusFlag.Bad)
            Return False
        End If

        Globals.Delay(10)

        m_intError = ClearIO()
        If m_intError < 0 Then
            DoError(".ReceiveConfig ClearIO", m_intError, m_intStatusFlag.Bad)
            Status("Error communicating with Concerto", m_intStatusFlag.Bad)
            Return False
        End If

        ' Send must report 6 bytes written ("*CFG2" plus the carriage return).
        m_intError = Send("*CFG2" & vbCr)
        If m_intError <> 6 Then
            DoError(".ReceiveConfig Send", m_intError, m_intStatusFlag.Bad)
            Status("Error communicating with Concerto", m_intStatusFlag.Bad)
            Return False
        End If

        m_intError = Receive(buf, 4, 500)
        If m_intError <> 4 Then
            DoError(".ReceiveConfig Receive", m_intError, m_intStatusFlag.Bad)
            Status("Error communicating with Concerto", m_intStatusFlag.Bad)
            Return False
        End If

        ' Only the first three of the four reply bytes are compared with "#OK"; the fourth is read
        ' but ignored.
        If Not buf(0) = Asc("#"c) Or Not buf(1) = Asc("O"c) Or Not buf(2) = Asc("K"c) Then
            Status(".ReceiveConfig Receive Invalid=" & Chr(buf(0)) & Chr(buf(1)) & Chr(buf(2)), m_intStatusFlag.Normal)
            Status("Error communicating with Concerto", m_intStatusFlag.Bad)
            Return False
        End If

        ' Bulk data moves at 115200 baud once the unit has acknowledged the command. The longer 75
        ' delay follows before the buffers are cleared.
        m_intError = wsc32.SioBaud(m_intPort, wsc32.SioBaudRate.Baud115200)
        If m_intError < 0 Then
            DoError(".ReceiveConfig SioBaud(115200)", m_intError, m_intStatusFlag.Bad)
            Status("Error communicating with Concerto", m_intStatusFlag.Bad)
            Return False
        End If
        m_intError = wsc32.SioDTR(m_intPort, wsc32.SioLineCommandCode.SetLine)
        If m_intError < 0 Then
            DoError(".ReceiveConfig SioDTR", m_intError, m_intStatusFlag.Bad)
            Status("Error communicating with Concerto", m_intStatusFlag.Bad)
            Return False
        End If

        Globals.Delay(75)

        m_intError = ClearIO()
        If m_intError < 0 Then
            DoError(".ReceiveConfig ClearIO", m_intError, m_intStatusFlag.Bad)
            Status("Error communicating with Concerto", m_intStatusFlag.Bad)
            Return False
        End If

        Status("Waiting for Configuration Data", m_intStatusFlag.Warning)

        ' The whole transfer has a 60-second deadline, checked once per loop pass.
        dtmEnd = Now.AddSeconds(60)
        intBlock = 0
        ' Retry is never reset after a good page, so it counts failures over the whole transfer:
        ' ten bad or missing pages in total end the loop, even if they are spread across different
        ' pages.
        Retry = 0
        Dim boolLoopError As Boolean

        Dim bufCRCCalc As Integer
        Dim bufCRCRX() As Byte
        Dim bufCRCTX As Integer

        Do
            boolLoopError = False

            ' A page that does not arrive in full within 500 is handled like a CRC mismatch and
            ' triggers a NAK.
            m_intError = Receive(buf, clsConfigData.c_intPageSize, 500)
            If Not m_intError = clsConfigData.c_intPageSize Then
                boolLoopError = True
            End If
            If boolLoopError = False Then
                bufCRCCalc = CalcCRC(buf)
                m_intError = Receive(bufCRCRX, 2, 100)
                If Not m_intError = 2 Then
                    boolLoopError = True
                Else
                    ' The CRC arrives low byte first. For example, bytes 0x34 then 0x12 give
                    ' 0x1234, which must equal CalcCRC of the page just read.
                    bufCRCTX = bufCRCRX(0) + bufCRCRX(1) * 256
                End If
            End If

            ' When boolLoopError is set, the CRC comparison is skipped in effect, because the Or
            ' already makes the test true.
            If boolLoopError = True Or Not bufCRCCalc = bufCRCTX Then
                Retry += 1
                ' Leaving here sends no NAK. The check at the end then fails because intBlock is
                ' below the page count.
                If Retry >= 10 Then Exit Do
                'NAK
                m_intError = Send(CByte(21))
            Else
                'ACK
                m_intError = Send(CByte(6))

                ' Page n lands at offset n * c_intPageSize, so pages fill config in the order they
                ' are acknowledged.
                For intBytes = 0 To clsConfigData.c_intPageSize - 1
                    config(intBlock * clsConfigData.c_intPageSize + intBytes) = buf(intBytes)
                Next
                If intBlock = 0 Then
                    Status("Receiving Configuration", m_intStatusFlag.Good)
                End If

                If Globals.IsSomething(m_objProgressBar) Then
                    ' The percentage is computed before intBlock is incremented. For example, with
                    ' 8 pages the last update shows 700 \ 8 = 87, and the bar never reaches 100
                    ' here.
                    m_objProgressBar.Value = (intBlock * 100) \ clsConfigData.c_intPageCount
                End If
                intBlock += 1
            End If

        Loop Until Now > dtmEnd Or intBlock = clsConfigData.c_intPageCount

        ' An abort requested during the transfer is acted on only once the loop has ended. The
        ' port is then closed and the partly filled config is abandoned.
        If m_boolAbort Then
            Status("Abort", m_intStatusFlag.Warning)
            Close()
            Return False
        End If

        ' Covers the timeout, the retry limit and any other early exit, since each of these leaves
        ' intBlock short of the page count.
        If Now > dtmEnd Or Not intBlock = clsConfigData.c_intPageCount Then
            Status("Error getting configuration from Concerto", m_intStatusFlag.Bad)
            Return False
        End If

        m_intError = ClearIO()
        If m_intError < 0 Then
            DoError(".ReceiveConfig ClearIO", m_intError, m_intStatusFlag.Bad)
            Status("Error communicating with Concerto", m_intStatusFlag.Bad)
            Return False
        End If
        ' Returns the port to 9600 baud so that the next command handshake starts at the expected
        ' speed.
        m_intError = wsc32.SioBaud(m_intPort, wsc32.SioBaudRate.Baud9600)
        If m_intError < 0 Then
            DoError(".ReceiveConfig SioBaud(9600)", m_intError, m_intStatusFlag.Bad)
            Status("Error communicating with Concerto", m_intStatusFlag.Bad)
            Return False
        End If
        m_intError = wsc32.SioDTR(m_intPort, wsc32.SioLineCommandCode.SetLine)
        If m_intError < 0 Then
            DoError(".ReceiveConfig SioDTR", m_intError, m_intStatusFlag.Bad)
            Status("Error communicating with Concerto", m_intStatusFlag.Bad)
            Return False
        End If
        Status("Configuration Receive Complete!", m_intStatusFlag.Good)

        Return True
    End Function

    ''' <summary>
    ''' Length is the number of meaningful bytes and defaults to the full image. Pages are still
    ''' copied whole from config, so config must reach the end of the last page.
    ''' </summary>
    Public Function SendConfig(ByVal config() As Byte, Optional ByVal Length As Integer = clsConfigData.c_intPageCount * clsConfigData.c_intPageSize) As Boolean
        Dim bufReply() As Byte
        Dim intBytes As Integer
        Dim intBlock As Integer

        Dim intPacket As Integer
        Dim intPacketTotal As Integer

        m_boolAbort = False

        If Globals.IsSomething(m_objProgressBar) Then m_objProgressBar.Value = 0


        m_intError = wsc32.SioBaud(m_intPort, wsc32.SioBaudRate.Baud9600)
        If m_intError < 0 Then
            DoError(".SendConfig SioBaud(9600)", m_intError, m_intStatusFlag.Bad)
            Status("Error communicating with Concerto", m_intStatusFlag.Bad)
            Return False
        End If
        m_intError = wsc32.SioDTR(m_intPort, wsc32.SioLineCommandCode.SetLine)
        If m_intError < 0 Then
            DoError(".SendConfig SioDTR", m_intError, m_intStatusFlag.Bad)
            Return False
        End If

        Globals.Delay(10)

        m_intError = ClearIO()
        If m_intError < 0 Then
            DoError(".SendConfig ClearIO", m_intError, m_intStatusFlag.Bad)
            Status("Error communicating with Concerto", m_intStatusFlag.Bad)
            Return False
        End If

        ' Send must report 6 bytes written ("*CFG3" plus the carriage return).
        m_intError = Send("*CFG3" & vbCr)
        If m_intError <> 6 Then
            DoError(".SendConfig Send", m_intError, m_intStatusFlag.Bad)
            Status("Error communicating with Concerto", m_intStatusFlag.Bad)
            Return False
        End If

        m_intError = Receive(bufReply, 4, 500)
        If m_intError <> 4 Then
            DoError(".SendConfig Receive", m_intError, m_intStatusFlag.Bad)
            Status("Error communicating with Concerto", m_intStatusFlag.Bad)
            Return False
        End If

        If Not bufReply(0) = Asc("#"c) Or Not bufReply(1) = Asc("O"c) Or Not bufReply(2) = Asc("K"c) Then
            Status(".SendConfig Receive Invalid=" & Chr(bufReply(0)) & Chr(bufReply(1)) & Chr(bufReply(2)), m_intStatusFlag.Normal)
            Status("Error communicating with Concerto", m_intStatusFlag.Bad)
            Return False
        End If

        m_intError = wsc32.SioBaud(m_intPort, wsc32.SioBaudRate.Baud115200)
        If m_intError < 0 Then
            DoError(".SendConfig SioBaud(38400)", m_intError, m_intStatusFlag.Bad)
            Status("Error communicating with Concerto", m_intStatusFlag.Bad)
            Return False
        End If
        m_intError = wsc32.SioDTR(m_intPort, wsc32.SioLineCommandCode.SetLine)
        If m_intError < 0 Then
            DoError(".SendConfig SioDTR", m_intError, m_intStatusFlag.Bad)
            Status("Error communicating with Concerto", m_intStatusFlag.Bad)
            Return False
        End If

        Globals.Delay(10)

        m_intError = ClearIO()
        If m_intError < 0 Then
            DoError(".SendConfig ClearIO", m_intError, m_intStatusFlag.Bad)
            Status("Error communicating with Concerto", m_intStatusFlag.Bad)
            Return False
        End If
        ' The extra 500 wait after clearing gives the unit time after the baud change before the
        ' header page is sent.
        Globals.Delay(500)

        Status("Sending Configuration", m_intStatusFlag.Warning)
        Dim buf(clsConfigData.c_intPageSize - 1) As Byte
        Dim bufCRCTX(1) As Byte
        Dim bufCRCCalc As Integer
        Dim dtm As DateTime
        ' Sending allows 300 seconds in total, far more than the 60 given to ReceiveConfig.
        dtm = Now.AddSeconds(300)
        intBlock = 0

        ' Rounds up to whole pages. For example, with 264-byte pages a Length of 1000 gives (1000
        ' + 263) \ 264 = 4 pages.
        intPacketTotal = (Length + clsConfigData.c_intPageSize - 1) \ clsConfigData.c_intPageSize     '264 character packet for concerto
        intPacket = 0
        ' The header page is the marker "XxX" followed by the page count, low byte first, padded
        ' with zeros to a full page.
        buf(0) = Asc("X"c)
        buf(1) = Asc("x"c)
        buf(2) = Asc("X"c)
        buf(3) = CType(intPacketTotal And 255, Byte)
        buf(4) = CType(intPacketTotal \ 256 And 255, Byte)
        For intBytes = 5 To clsConfigData.c_intPageSize - 1
            buf(intBytes) = 0
        Next
        bufCRCCalc = CalcCRC(buf)
        bufCRCTX(0) = CType(bufCRCCalc And 255, Byte)
        bufCRCTX(1) = CType((bufCRCCalc \ 256) And 255, Byte)
        ' Only the header's CRC has its low byte inverted with Xor 255; data pages send the CRC
        ' unchanged.
        bufCRCTX(0) = CType(bufCRCTX(0) Xor 255, Byte)
        m_intError = Send(buf)
        If Not m_intError = clsConfigData.c_intPageSize Then
            MessageBox.Show("1a")
        End If

        m_intError = Send(bufCRCTX)
        If Not m_intError = 2 Then
            MessageBox.Show("2a")
        End If
        ' A missing reply is treated as NAK.
        m_intError = Receive(bufReply, 1, 500)
        'NAK
        If Not m_intError = 1 Then bufReply(0) = 21

        ' Only an explicit or assumed NAK to the header switches to sending the full page count;
        ' any other reply keeps the count taken from Length.
        If bufReply(0) = 21 Then intPacketTotal = clsConfigData.c_intPageCount

        Do
            ' Reads past Length on the final page. For example, a Length of 1000 with 264-byte
            ' pages copies up to byte 1055 of config.
            For intBytes = 0 To clsConfigData.c_intPageSize - 1
                buf(intBytes) = config(intBlock * clsConfigData.c_intPageSize + intBytes)
            Next


            bufCRCCalc = CalcCRC(buf)
            bufCRCTX(0) = CType(bufCRCCalc And 255, Byte)
            bufCRCTX(1) = CType((bufCRCCalc \ 256) And 255, Byte)

            m_intError = Send(buf)
            If Not m_intError = clsConfigData.c_intPageSize Then
                MessageBox.Show("1")
                Exit Do
            End If


            m_intError = Send(bufCRCTX)
            If Not m_intError = 2 Then
                MessageBox.Show("2")
                Exit Do
            End If


            m_intError = Receive(bufReply, 1, 500)
            If Not m_intError = 1 Then bufReply(0) = 21

            'ACK
            If bufReply(0) = 6 Then
                ' A page is counted only on ACK; any other reply, or silence, resends the same
                ' page on the next pass.
                intBlock += 1
                ' intPacket counts consecutive failures of the current page, so an ACK resets it.
                intPacket = 0
                If intBlock = 1 Then
                    Status("Sending Configuration", m_intStatusFlag.Good)
                End If

                If Globals.IsSomething(m_objProgressBar) Then
                    m_objProgressBar.Value = (intBlock * 100) \ intPacketTotal
                End If
            Else
                intPacket += 1
                Status("CRC Error=" & m_intError & "rx=" & bufReply(0) & ", iB=" & intBlock, m_intStatusFlag.Bad)
                ' After 50 failures in a row on one page, the whole send is retried once with
                ' slow-send on.
                If intPacket >= 50 Then
                    'Error this block
                    If Globals.g_boolSlowSend = False Then
                        ' Setting the flag before the recursive call limits the recursion to one
                        ' level: the second run reaches the Else branch if it fails again. The
                        ' flag is also saved under "SlowSend" in the user key.
                        Globals.g_boolSlowSend = True
                        Globals.g_keyUser.SetValue("SlowSend", Globals.g_boolSlowSend)
                        Globals.Delay(5000)
                        ' The recursive call repeats the whole *CFG3 handshake and restarts from
                        ' page 0. Its result becomes this call's result.
                        Return SendConfig(config, Length)
                    Else
                        MessageBox.Show("3")
                        Exit Do
                    End If
                End If

            End If

        Loop Until Now > dtm Or intBlock = intPacketTotal

        If m_boolAbort Then
            Status("Abort", m_intStatusFlag.Warning)
            Close()
            MessageBox.Show("4")
            Return False
        End If

        ' Also covers the exits taken after a failed send or after the 50-failure limit while
        ' slow-send was already on.
        If Now > dtm Or Not intBlock = intPacketTotal Then
            Status("Error Sending configuration to Concerto", m_intStatusFlag.Bad)
            MessageBox.Show("5")
            Return False
        End If

        m_intError = ClearIO()
        If m_intError < 0 Then
            DoError(".SendConfig ClearIO", m_intError, m_intStatusFlag.Bad)
            Status("Error communicating with Concerto", m_intStatusFlag.Bad)
            Return False
        End If
        m_intError = wsc32.SioBaud(m_intPort, wsc32.SioBaudRate.Baud9600)
        If m_intError < 0 Then
            DoError(".SendConfig SioBaud(9600)", m_intError, m_intStatusFlag.Bad)
            Status("Error communicating with Concerto", m_intStatusFlag.Bad)
            Return False
        End If
        m_intError = wsc32.SioDTR(m_intPort, wsc32.SioLineCommandCode.SetLine)
        If m_intError < 0 Then
            DoError(".SendConfig SioDTR", m_intError, m_intStatusFlag.Bad)
            Return False
        End If
        Status("Configuration Send Complete!", m_intStatusFlag.Good)

        Return True
    End Function

    ''' <summary>
    ''' Parses a fixed layout such as "#Z01PWRON,SRC3,GRP0,VOL-25" into Zone 1, Power on, Source 3,
    ''' Group 0 and Volume 25. A wrong keyword returns False, but non-digit numeric fields make
    ''' CType throw rather than return False.
    ''' </summary>
    Public Function ParseStatus(ByVal s As String) As Boolean
        Dim Stat As structStatus

        If Not s.StartsWith("#Z") Then Return False
        s = s.Substring(2)
        ' The zone is always two characters; source and group are read as single characters.
        Stat.Zone = CType(s.Substring(0, 2), Integer)
        s = s.Substring(2)
        If Not s.StartsWith("PWR") Then Return False
        If s.StartsWith("PWRON") Then
            Stat.Power = True
            ' Skips "PWRON," (6 characters), while the Else branch skips 7 characters, the length
            ' of "PWROFF,". Power counts as off for anything after "PWR" other than "ON".
            s = s.Substring(6)
        Else
            Stat.Power = False
            s = s.Substring(7)
        End If
        If Not s.StartsWith("SRC") Then Return False
        s = s.Substring(3)
        Stat.Source = CType(s.Substring(0, 1), Integer)
        s = s.Substring(1)
        If Not s.StartsWith(",GRP") Then Return False
        s = s.Substring(4)
        Stat.Group = CType(s.Substring(0, 1), Integer)
        s = s.Substring(1)
        If Not s.StartsWith(",VOL") Then Return False
        s = s.Substring(4)
        ' "MT" or "XM" after "VOL" marks the zone as muted and leaves Volume at 0.
        If s.StartsWith("MT") Or s.StartsWith("XM") Then
            'Muted
            Stat.Mute = True
            s = s.Substring(2)
        Else
            ' Drops one character after "VOL" and reads the next two as the volume; any characters
            ' after those are ignored.
            s = s.Substring(1)
            Stat.Volume = CType(s.Substring(0, 2), Integer)
            'Not muted
        End If
        objStatus = Stat

        Return True

    End Function

    ''' <summary>
    ''' Returns the unit to 9600 and sends "CM*" before releasing the port. The port is released
    ''' even when SioBaud or the send fails.
    ''' </summary>
    Public Overrides Sub Close()
        If Opened Then
            m_intError = wsc32.SioBaud(m_intPort, wsc32.SioBaudRate.Baud9600)
            If m_intError < 0 Then
                DoError(".Close SioBaud", m_intError, m_intStatusFlag.Bad)
                GoTo Release
            End If
            ' A DTR failure is logged but does not skip the "CM*" send.
            m_intError = wsc32.SioDTR(m_intPort, wsc32.SioLineCommandCode.SetLine)
            If m_intError < 0 Then
                DoError(".Close SioDTR", m_intError, m_intStatusFlag.Bad)
            End If
            Globals.Delay(10)
            ' Only a negative Send result jumps to Release; a short write is not treated as an
            ' error.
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

#End Region

End Class
