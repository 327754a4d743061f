''' <summary>
''' STAND-IN for the two serial devices, which cannot be had here: it plays the controller or the
''' Learning Station (IR capture unit) on a TCP port of this machine, where the wsc32 stand-in's
''' COMn variable points, answering the protocol that clsConcerto and clsIRCaptureBoard speak with
''' data from files the user gives. Each connection is served on its own.
'''   DeviceStandIn.exe controller PORT IMAGE-FILE
'''   DeviceStandIn.exe learning PORT CAPTURES-FILE [VERSION [VERSION-AFTER-UPDATE]]
''' </summary>
Public Class clsDevice

    Private Const cm_intBlockSize As Integer = 264
    Private Const cm_intBlockCount As Integer = 1024
    Private Const cm_bytAck As Byte = 6
    Private Const cm_bytNak As Byte = 21

    Private ReadOnly m_strMode As String
    Private ReadOnly m_strFile As String
    Private m_strVersion As String
    Private ReadOnly m_strUpdatedVersion As String
    Private m_objListener As Net.Sockets.TcpListener
    Private m_intCapture As Integer = 0

    Public Sub New(ByVal strMode As String, ByVal strFile As String, Optional ByVal strVersion As String = "171", Optional ByVal strUpdatedVersion As String = "171")
        m_strMode = strMode
        m_strFile = strFile
        m_strVersion = strVersion
        m_strUpdatedVersion = strUpdatedVersion
    End Sub

    ''' <summary>
    ''' Listens on 127.0.0.1 (port 0 picks a free one) and serves on a background thread.
    ''' </summary>
    Public Function Start(ByVal intPort As Integer) As Integer
        m_objListener = New Net.Sockets.TcpListener(Net.IPAddress.Loopback, intPort)
        m_objListener.Start()
        Dim objThread As New Threading.Thread(AddressOf Serve)
        objThread.IsBackground = True
        objThread.Start()
        Return CType(m_objListener.LocalEndpoint, Net.IPEndPoint).Port
    End Function

    Private Sub Serve()
        Do
            Dim objClient As Net.Sockets.TcpClient = m_objListener.AcceptTcpClient()
            Dim objThread As New Threading.Thread(Sub() Converse(objClient))
            objThread.IsBackground = True
            objThread.Start()
        Loop
    End Sub

    Private Sub Converse(ByVal objClient As Net.Sockets.TcpClient)
        Using objClient
            objClient.NoDelay = True
            Try
                Converse(objClient.GetStream())
            Catch ex As Exception
                Console.WriteLine("connection ended: " & ex.Message)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Commands are "CM" and one character, or text ended by CR.
    ''' </summary>
    Private Sub Converse(ByVal objStream As Net.Sockets.NetworkStream)
        Dim strCommand As String = ""
        Do
            objStream.ReadTimeout = Threading.Timeout.Infinite
            Dim intByte As Integer = objStream.ReadByte()
            If intByte < 0 Then Exit Sub
            If intByte = 13 Then
                Command(objStream, strCommand)
                strCommand = ""
            Else
                strCommand &= ChrW(intByte)
                If strCommand.Length >= 3 AndAlso strCommand.Substring(strCommand.Length - 3, 2) = "CM" Then
                    Command(objStream, strCommand.Substring(strCommand.Length - 3))
                    strCommand = ""
                End If
            End If
        Loop
    End Sub

    Private Sub Command(ByVal objStream As Net.Sockets.NetworkStream, ByVal strCommand As String)
        Console.WriteLine(m_strMode & " <- " & strCommand)
        If m_strMode = "controller" Then
            Select Case strCommand
                Case "*VER"
                    ' Firmware digits at 11, 13 and 14, hardware digits at 19 and 20.
                    Write(objStream, "#MPU-I8 FW 1.03 HW 02" & vbCr)
                Case "*CFG2"
                    SendImage(objStream)
                Case "*CFG3"
                    ReceiveImage(objStream)
                Case "CM1"
                    Write(objStream, "NUV1")
            End Select
        Else
            Select Case strCommand
                Case "CM1"
                    Write(objStream, "LSI1")
                Case "CM2"
                    Write(objStream, m_strVersion.PadLeft(3, "0"c).Substring(0, 3) & " ")
                Case "CM4"
                    Write(objStream, "OK")
                    ' The remote is pressed a moment after the unit is ready.
                    Threading.Thread.Sleep(500)
                    Dim bytCapture() As Byte = NextCapture()
                    objStream.Write(bytCapture, 0, bytCapture.Length)
                Case "CM5"
                    Dim bytDivisor As Byte = CarrierDivisor()
                    objStream.Write(New Byte() {bytDivisor, bytDivisor, 0, 0}, 0, 4)
                Case "CM8"
                    Write(objStream, "OK")
                    PlayCode(objStream)
                Case "CM&"
                    Loader(objStream)
            End Select
        End If
    End Sub

    Private Shared Sub Write(ByVal objStream As Net.Sockets.NetworkStream, ByVal strText As String)
        Dim bytText() As Byte = Text.Encoding.ASCII.GetBytes(strText)
        objStream.Write(bytText, 0, bytText.Length)
    End Sub

    ''' <summary>
    ''' Exactly intCount bytes, or Nothing when they do not come within the timeout.
    ''' </summary>
    Private Shared Function ReadExact(ByVal objStream As Net.Sockets.NetworkStream, ByVal intCount As Integer, Optional ByVal intTimeout As Integer = 10000) As Byte()
        Dim bytData(intCount - 1) As Byte
        Dim intRead As Integer = 0
        objStream.ReadTimeout = intTimeout
        Try
            Do While intRead < intCount
                Dim intChunk As Integer = objStream.Read(bytData, intRead, intCount - intRead)
                If intChunk <= 0 Then Return Nothing
                intRead += intChunk
            Loop
        Catch ex As IO.IOException
            Return Nothing
        End Try
        Return bytData
    End Function

    ''' <summary>
    ''' The same 16-bit CRC as the program's clsExternalComm.CalcCRC.
    ''' </summary>
    Public Shared Function CalcCRC(ByVal bytData() As Byte, ByVal intCount As Integer) As Integer
        Dim intCRC As Integer = 0
        For intI As Integer = 0 To intCount - 1
            intCRC = intCRC Xor (CInt(bytData(intI)) << 8)
            For intBit As Integer = 0 To 7
                If (intCRC And &H8000) <> 0 Then
                    intCRC = ((intCRC << 1) Xor &H1021) And &HFFFF
                Else
                    intCRC = (intCRC << 1) And &HFFFF
                End If
            Next
        Next
        Return intCRC
    End Function

#Region " Controller "

    ''' <summary>
    ''' The stored image, or an erased one (all &amp;HFF) while there is none.
    ''' </summary>
    Private Function LoadImage() As Byte()
        Dim bytImage(cm_intBlockSize * cm_intBlockCount - 1) As Byte
        For intI As Integer = 0 To bytImage.Length - 1
            bytImage(intI) = &HFF
        Next
        If IO.File.Exists(m_strFile) Then
            Dim bytFile() As Byte = IO.File.ReadAllBytes(m_strFile)
            Array.Copy(bytFile, bytImage, Math.Min(bytFile.Length, bytImage.Length))
        End If
        Return bytImage
    End Function

    ''' <summary>
    ''' *CFG2: every block with its CRC (low byte first); a block goes again on NAK.
    ''' </summary>
    Private Sub SendImage(ByVal objStream As Net.Sockets.NetworkStream)
        Dim bytImage() As Byte = LoadImage()
        Dim bytBlock(cm_intBlockSize + 1) As Byte
        Write(objStream, "#OK" & vbCr)
        Threading.Thread.Sleep(300)
        Dim intBlock As Integer = 0
        Do While intBlock < cm_intBlockCount
            Array.Copy(bytImage, intBlock * cm_intBlockSize, bytBlock, 0, cm_intBlockSize)
            Dim intCRC As Integer = CalcCRC(bytBlock, cm_intBlockSize)
            bytBlock(cm_intBlockSize) = CByte(intCRC And &HFF)
            bytBlock(cm_intBlockSize + 1) = CByte(intCRC >> 8)
            objStream.Write(bytBlock, 0, bytBlock.Length)
            Dim bytAnswer() As Byte = ReadExact(objStream, 1)
            If bytAnswer Is Nothing Then Exit Sub
            If bytAnswer(0) = cm_bytAck Then intBlock += 1
        Loop
        Console.WriteLine("controller: configuration sent")
    End Sub

    ''' <summary>
    ''' *CFG3: the header block ("XxX", packet count, CRC with its low byte inverted), then that
    ''' many blocks, each answered ACK or NAK. The image is written to the image file.
    ''' </summary>
    Private Sub ReceiveImage(ByVal objStream As Net.Sockets.NetworkStream)
        Dim bytImage() As Byte = LoadImage()
        Write(objStream, "#OK" & vbCr)
        Dim bytBlock() As Byte = ReadExact(objStream, cm_intBlockSize + 2)
        If bytBlock Is Nothing Then Exit Sub
        Dim intCRC As Integer = CalcCRC(bytBlock, cm_intBlockSize)
        Dim intCount As Integer = cm_intBlockCount
        If bytBlock(0) = Asc("X"c) And bytBlock(1) = Asc("x"c) And bytBlock(2) = Asc("X"c) And _
            bytBlock(cm_intBlockSize) = ((intCRC And &HFF) Xor &HFF) And bytBlock(cm_intBlockSize + 1) = (intCRC >> 8) Then
            intCount = bytBlock(3) + 256 * bytBlock(4)
            objStream.WriteByte(cm_bytAck)
        Else
            objStream.WriteByte(cm_bytNak)
        End If
        Dim intBlock As Integer = 0
        Do While intBlock < intCount
            bytBlock = ReadExact(objStream, cm_intBlockSize + 2)
            If bytBlock Is Nothing Then Exit Sub
            intCRC = CalcCRC(bytBlock, cm_intBlockSize)
            If bytBlock(cm_intBlockSize) = (intCRC And &HFF) And bytBlock(cm_intBlockSize + 1) = (intCRC >> 8) Then
                Array.Copy(bytBlock, 0, bytImage, intBlock * cm_intBlockSize, cm_intBlockSize)
                intBlock += 1
                ' The image is stored before the last block is acknowledged.
                If intBlock = intCount Then
                    IO.File.WriteAllBytes(m_strFile, bytImage)
                    Console.WriteLine("controller: configuration of " & intCount & " blocks stored in " & m_strFile)
                End If
                objStream.WriteByte(cm_bytAck)
            Else
                objStream.WriteByte(cm_bytNak)
            End If
        Loop
    End Sub

#End Region

#Region " Learning Station "

    ''' <summary>
    ''' The captures file: "carrier N" gives the carrier divisor; every other line that is not
    ''' blank or a # comment is one capture, the durations in timer ticks, first the mark.
    ''' </summary>
    Private Function ReadCaptures(ByRef bytDivisor As Byte) As List(Of Integer())
        Dim objCaptures As New List(Of Integer())
        For Each strLine As String In IO.File.ReadAllLines(m_strFile)
            Dim strFields() As String = strLine.Trim.Split(New Char() {" "c, ","c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
            If strFields.Length = 0 OrElse strFields(0).StartsWith("#") Then Continue For
            If strFields(0).ToLower = "carrier" Then
                bytDivisor = CByte(strFields(1))
            Else
                objCaptures.Add(Array.ConvertAll(strFields, AddressOf Integer.Parse))
            End If
        Next
        Return objCaptures
    End Function

    Private Function CarrierDivisor() As Byte
        Dim bytDivisor As Byte = 0
        ReadCaptures(bytDivisor)
        Return bytDivisor
    End Function

    ''' <summary>
    ''' The next capture, in turn, as the unit sends it: the running sums of the durations as
    ''' 16-bit timestamps (low byte first), FF FF, and the CRC of all that, low byte first.
    ''' </summary>
    Private Function NextCapture() As Byte()
        Dim objCaptures As List(Of Integer()) = ReadCaptures(0)
        Dim intDurations() As Integer = objCaptures(m_intCapture Mod objCaptures.Count)
        m_intCapture += 1
        Dim objBytes As New List(Of Byte)
        Dim intStamp As Integer = 0
        For Each intDuration As Integer In intDurations
            intStamp = (intStamp + intDuration) And &HFFFF
            objBytes.Add(CByte(intStamp And &HFF))
            objBytes.Add(CByte(intStamp >> 8))
        Next
        objBytes.Add(&HFF)
        objBytes.Add(&HFF)
        Dim intCRC As Integer = CalcCRC(objBytes.ToArray, objBytes.Count)
        objBytes.Add(CByte(intCRC And &HFF))
        objBytes.Add(CByte(intCRC >> 8))
        Return objBytes.ToArray
    End Function

    ''' <summary>
    ''' A packet up to FF FF; a 0 byte introduces a 16-bit time.
    ''' </summary>
    Private Shared Function ReadPacket(ByVal objStream As Net.Sockets.NetworkStream) As List(Of Integer)
        Dim objTimes As New List(Of Integer)
        Dim intPrevious As Integer = -1
        Do
            Dim bytB() As Byte = ReadExact(objStream, 1)
            If bytB Is Nothing Then Return Nothing
            If bytB(0) = 0 Then
                Dim bytTime() As Byte = ReadExact(objStream, 2)
                If bytTime Is Nothing Then Return Nothing
                objTimes.Add(bytTime(0) + 256 * bytTime(1))
                intPrevious = -1
            ElseIf bytB(0) = &HFF And intPrevious = &HFF Then
                objTimes.RemoveAt(objTimes.Count - 1)
                Return objTimes
            Else
                objTimes.Add(bytB(0))
                intPrevious = bytB(0)
            End If
        Loop
    End Function

    ''' <summary>
    ''' CM8: divisor, blaster flag, packet 1, dead time, repeat count, packet 2, dead time; what it
    ''' would send is printed, then "$".
    ''' </summary>
    Private Sub PlayCode(ByVal objStream As Net.Sockets.NetworkStream)
        Dim bytHead() As Byte = ReadExact(objStream, 2)
        If bytHead Is Nothing Then Exit Sub
        Dim objPacket1 As List(Of Integer) = ReadPacket(objStream)
        If objPacket1 Is Nothing Then Exit Sub
        Dim bytMiddle() As Byte = ReadExact(objStream, 3)
        If bytMiddle Is Nothing Then Exit Sub
        Dim objPacket2 As List(Of Integer) = ReadPacket(objStream)
        If objPacket2 Is Nothing Then Exit Sub
        Dim bytDead2() As Byte = ReadExact(objStream, 2)
        If bytDead2 Is Nothing Then Exit Sub
        Console.WriteLine("learning: divisor " & bytHead(0) & ", blaster " & bytHead(1) & _
            ", packet 1 [" & String.Join(" ", objPacket1) & "] dead " & (bytMiddle(0) + 256 * bytMiddle(1)) & _
            ", repeats " & bytMiddle(2) & ", packet 2 [" & String.Join(" ", objPacket2) & "] dead " & (bytDead2(0) + 256 * bytDead2(1)))
        Write(objStream, "$")
    End Sub

    ''' <summary>
    ''' CM&amp;: "&gt;" prompts until "&lt;" comes, "BmcS!", then 120 frames (block number high
    ''' and low, 128 bytes, 8-bit sum), each answered "!" when right and "?" when not.
    ''' </summary>
    Private Sub Loader(ByVal objStream As Net.Sockets.NetworkStream)
        Threading.Thread.Sleep(600)
        Dim dtmEnd As DateTime = Now.AddSeconds(30)
        Do
            If Now > dtmEnd Then Exit Sub
            Write(objStream, ">")
            Threading.Thread.Sleep(50)
        Loop Until objStream.DataAvailable AndAlso objStream.ReadByte() = Asc("<"c)
        Write(objStream, "BmcS!")
        Dim intBlock As Integer = 0
        Do While intBlock < 120
            Dim bytFrame() As Byte = ReadExact(objStream, 131)
            If bytFrame Is Nothing Then Exit Sub
            Dim intSum As Integer = 0
            For intI As Integer = 2 To 129
                intSum += bytFrame(intI)
            Next
            If bytFrame(0) * 256 + bytFrame(1) = intBlock And (intSum And &HFF) = bytFrame(130) Then
                Write(objStream, "!")
                intBlock += 1
            Else
                Write(objStream, "?")
            End If
        Loop
        ReadExact(objStream, 2)
        m_strVersion = m_strUpdatedVersion
        Console.WriteLine("learning: firmware updated to " & m_strVersion)
    End Sub

#End Region

End Class

Module DeviceStandIn

    Function Main(ByVal strArgs() As String) As Integer
        If strArgs.Length < 3 OrElse (strArgs(0) <> "controller" And strArgs(0) <> "learning") Then
            Console.WriteLine("DeviceStandIn.exe controller PORT IMAGE-FILE")
            Console.WriteLine("DeviceStandIn.exe learning PORT CAPTURES-FILE [VERSION [VERSION-AFTER-UPDATE]]")
            Return 2
        End If
        Dim objDevice As New clsDevice(strArgs(0), strArgs(2), If(strArgs.Length > 3, strArgs(3), "171"), If(strArgs.Length > 4, strArgs(4), "171"))
        Console.WriteLine(strArgs(0) & " stand-in on 127.0.0.1:" & objDevice.Start(CInt(strArgs(1))))
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
        Return 0
    End Function

End Module
