''' <summary>
''' Base of the devices reached over a serial port (clsConcerto, clsIRCaptureBoard): finding the
''' device, sending and receiving through wsc32, and reporting to a status list and progress bar.
''' </summary>
Public MustInherit Class clsExternalComm

#Region " Declarations "

    Public Enum OpenStatus
        Successful
        PortUnavailable
        DeviceNotFound
    End Enum

    ''' <summary>
    ''' The colour of a row in the status list.
    ''' </summary>
    Public Enum m_intStatusFlag
        Normal
        Good
        Warning
        Bad
    End Enum

    Protected m_intError As Integer
    Protected m_intPort As wsc32.SioPort
    ''' <summary>
    ''' The port a device answered on last; Open tries it first.
    ''' </summary>
    Protected Shared sm_intLastPort As wsc32.SioPort = wsc32.SioPort.COM1
    Protected m_boolOpen As Boolean = False
    Protected m_boolOk As Boolean = False
    Protected m_boolAbort As Boolean = False
    Protected m_intFirmwareVersion As Integer = 0
    Protected m_intHardwareVersion As Integer = 0
    Protected m_objProgressBar As ProgressBar
    Private m_objStatusControl As ListView

    Protected MustOverride ReadOnly Property className() As String
    Protected MustOverride Function Open(ByVal intPort As wsc32.SioPort) As OpenStatus
    Public MustOverride Sub Close()

#End Region

#Region " Connection "

    ''' <summary>
    ''' Finds the device: the port that answered last first, then every port. A port where the
    ''' device did not answer is released before the next.
    ''' </summary>
    Public Function Open() As Boolean
        Dim intFirstPort As wsc32.SioPort = sm_intLastPort
        If OpenPort(intFirstPort) Then Return True
        For Each intPort As wsc32.SioPort In [Enum].GetValues(GetType(wsc32.SioPort))
            If intPort <> intFirstPort AndAlso OpenPort(intPort) Then Return True
        Next
        Return False
    End Function

    Private Function OpenPort(ByVal intPort As wsc32.SioPort) As Boolean
        If Open(intPort) = OpenStatus.Successful Then Return True
        If m_boolOpen Then
            wsc32.SioDone(intPort)
            m_boolOpen = False
        End If
        Return False
    End Function

    Public Function Opened() As Boolean
        Return m_boolOpen
    End Function

    ''' <summary>
    ''' The firmware version as text: 103 gives "1.03".
    ''' </summary>
    Public ReadOnly Property Version() As String
        Get
            Return (m_intFirmwareVersion \ 100).ToString & "." & (m_intFirmwareVersion Mod 100).ToString("00")
        End Get
    End Property

    Public Sub Abort()
        m_boolAbort = True
    End Sub

    Public Function Aborted() As Boolean
        Return m_boolAbort
    End Function

#End Region

#Region " Send and Receive "

    Public Function Send(ByVal strData As String) As Integer
        Dim bytData(strData.Length - 1) As Byte
        For intI As Integer = 0 To strData.Length - 1
            bytData(intI) = CByte(Asc(strData.Chars(intI)))
        Next
        Return Send(bytData)
    End Function

    Public Function Send(ByVal bytData As Byte) As Integer
        Return Send(New Byte() {bytData})
    End Function

    ''' <summary>
    ''' Returns the count written or a negative error. With g_boolSlowSend the bytes go one at a
    ''' time with a pause between them.
    ''' </summary>
    Public Function Send(ByVal bytData() As Byte) As Integer
        If Not g_boolSlowSend Then Return wsc32.SioPuts(m_intPort, bytData, bytData.Length)
        For intI As Integer = 0 To bytData.Length - 1
            m_intError = wsc32.SioPuts(m_intPort, New Byte() {bytData(intI)}, 1)
            If m_intError < 0 Then Return m_intError
            Delay(1)
        Next
        Return bytData.Length
    End Function

    ''' <summary>
    ''' Waits up to intTimeout milliseconds for intCount bytes. Returns how many came (fewer on
    ''' time-out), NoData when none came, or a negative error; buf holds what came.
    ''' </summary>
    Public Function Receive(ByRef buf() As Byte, ByVal intCount As Integer, ByVal intTimeout As Integer) As Integer
        Dim intReceived As Integer = 0
        Dim intRead As Integer
        Dim bytChunk(intCount - 1) As Byte
        Dim dtmEnd As DateTime = Now.AddMilliseconds(intTimeout)
        ReDim buf(intCount - 1)
        Do
            intRead = wsc32.SioGets(m_intPort, bytChunk, intCount - intReceived)
            If intRead < 0 Then Return intRead
            Array.Copy(bytChunk, 0, buf, intReceived, intRead)
            intReceived += intRead
            If intReceived >= intCount OrElse Now > dtmEnd Then Exit Do
            If intRead = 0 Then Delay(1)
        Loop
        If intReceived = 0 Then Return wsc32.SioReturnCode.NoData
        Return intReceived
    End Function

    ''' <summary>
    ''' Returns 1 with one byte in b, or NoData at once when nothing waits.
    ''' </summary>
    Public Function Receive(ByRef b As Byte) As Integer
        Dim intByte As Integer = wsc32.SioGetc(m_intPort)
        If intByte < 0 Then Return intByte
        b = CByte(intByte)
        Return 1
    End Function

    ''' <summary>
    ''' Drops what is waiting to be read.
    ''' </summary>
    Public Function ClearIO() As Integer
        Return wsc32.SioRxClear(m_intPort)
    End Function

    ''' <summary>
    ''' CRC-16 (polynomial &amp;H1021, start 0) of every byte of bytData.
    ''' </summary>
    Public Shared Function CalcCRC(ByVal bytData() As Byte) As Integer
        Dim intCRC As Integer = 0
        For Each bytB As Byte In bytData
            intCRC = intCRC Xor (CInt(bytB) << 8)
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

#End Region

#Region " Status "

    Public Sub SetStatusControl(ByVal objStatusControl As ListView)
        m_objStatusControl = objStatusControl
    End Sub

    Public Sub SetProgressBar(ByVal objProgressBar As ProgressBar)
        m_objProgressBar = objProgressBar
    End Sub

    ''' <summary>
    ''' Adds a row to the status list, coloured by its flag, and keeps it in view. The list's first
    ''' column is zero wide, so the text goes in the second.
    ''' </summary>
    Public Sub Status(ByVal strText As String, ByVal intFlag As m_intStatusFlag)
        If IsNothing(m_objStatusControl) OrElse m_objStatusControl.IsDisposed Then Exit Sub
        Dim objItem As ListViewItem = m_objStatusControl.Items.Add("")
        objItem.SubItems.Add(strText)
        Select Case intFlag
            Case m_intStatusFlag.Good
                objItem.ForeColor = Color.Green
            Case m_intStatusFlag.Warning
                objItem.ForeColor = Color.DarkOrange
            Case m_intStatusFlag.Bad
                objItem.ForeColor = Color.Red
        End Select
        objItem.EnsureVisible()
        m_objStatusControl.Update()
    End Sub

    Protected Sub DoError(ByVal strWhere As String, ByVal intCode As Integer, ByVal intFlag As m_intStatusFlag)
        Status(className & strWhere & " Error=" & intCode.ToString, intFlag)
    End Sub

#End Region

End Class
