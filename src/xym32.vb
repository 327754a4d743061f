Imports System.Runtime.InteropServices

''' <summary>
''' Declarations for the entry points of XYM32.DLL. Ports use wsc32.SioPort, so they are numbered
''' the same way as in the serial calls of clsConcerto. A Declare without a character set marshals
''' String arguments as ANSI.
''' </summary>
Module xym32

#Region "Enumerations for Xmodem Protocol calls"
    '''============================================================================
    ''' <summary>   
    ''' Error codes returned by Xmodem functions
    ''' </summary>
    '''----------------------------------------------------------------------------
    enum xyErrorCode as integer
        ''' <summary>
        ''' Zero means success and every failure is negative. NotRecognized sits at -1, apart from
        ''' the -300 block, so test a result with "&lt; 0" instead of a range.
        ''' </summary>
        NoError         =  0
        NotRecognized   = -1
        Unknown         = -300
        AlreadyActive   = -301
        CannotOpen      = -302
        EmptyFile       = -303
        NoStartupChar   = -304
        NotNCG          = -305
        DiskRead        = -306
        NoEOTAck        = -307
        Internal        = -308
        Cancelled       = -309
        OutOfSync       = -310
        Retries         = -311
        BadPacketNBR    = -312
        TimedOut        = -313
        NoSuchFile      = -314
        NotActive       = -315
        PortRange       = -316
        DiskWrite       = -317
        Aborted         = -318
        Memory          = -319
        ShortPacket     = -320
    End Enum


    '''============================================================================
    ''' <summary>   
    ''' xyStartRx Batch Parameter
    ''' </summary>
    '''----------------------------------------------------------------------------
    enum xyBatch as integer
        ''' <summary>
        ''' Passed to the DLL as a plain integer, so the order has to stay No = 0, Yes = 1.
        ''' </summary>
        No
        Yes
    End Enum

    '''============================================================================
    ''' <summary>   
    ''' xyStartRx NRG Parameter
    ''' </summary>
    '''----------------------------------------------------------------------------
    enum xyNRGChar as integer
        ''' <summary>
        ''' These values are the raw character codes the receiver sends to start a transfer (21, 67,
        ''' 71). Renumbering them changes the bytes put on the wire.
        ''' </summary>
        NAK = 21
        C = Asc("C")
        G = Asc("G")
    End Enum

    '''============================================================================
    ''' <summary>   
    ''' xyStartTx OneK Parameter
    ''' </summary>
    '''----------------------------------------------------------------------------
    enum xyOneK as integer
        ''' <summary>
        ''' Passed as an integer: No = 0 asks for 128-byte XMODEM or XMODEM-CRC, and Yes = 1 asks
        ''' for XMODEM-1K.
        ''' </summary>
        No
        Yes
    End Enum

    '''============================================================================
    ''' <summary>   
    ''' State of Xmodem Protocol Driver
    ''' </summary>
    '''----------------------------------------------------------------------------
    enum xyState as integer
        ''' <summary>
        ''' Idle = 0, and any other result from xyDriver means a transfer is in progress on that
        ''' port.
        ''' </summary>
        Idle
        Running
    End Enum

    '''============================================================================
    ''' <summary>   
    ''' xyGetParameter Commands
    ''' </summary>
    '''----------------------------------------------------------------------------
    enum xyGetParameterCommand as integer
        ''' <summary>
        ''' The values are implicit, from ErrorCode = 0 up to Build = 13. Inserting or reordering
        ''' members changes which parameter xyGetParameter is asked for.
        ''' </summary>
        ErrorCode
        ErrorState
        Packet
        State
        FileSize
        NBRNaks
        Debug
        LastGet
        LastPut
        GetCount
        PutCount
        ''' <summary>
        ''' Member names are matched by value, not by spelling, so they must keep their position in
        ''' this list.
        ''' </summary>
        DriverCount
        Version
        Build
    End Enum

    '''============================================================================
    ''' <summary>   
    ''' xySetParameter Commands
    ''' </summary>
    '''----------------------------------------------------------------------------
    enum xySetParameterCommand as integer
        ''' <summary>
        ''' Set commands are character codes, not a continuation of the get list: '4' = 52 through
        ''' '7' = 55, and ':' = 58. They do not overlap the get codes 0 to 13.
        ''' </summary>
        NAKRate = Asc("4")
        OEFChar = Asc("5")
        StartupWait = Asc("6")
        OneSecond = Asc("7")
        ''' <summary>
        ''' FilesDir names a directory, so it carries a text value rather than an integer.
        ''' </summary>
        FilesDir = Asc(":")
    End Enum

    ''' <summary>
    ''' Passed to xyDebug as 0, 1 or 2, in the order shown, from no messages up to one message per
    ''' packet.
    ''' </summary>
    enum xyDebugLevel as integer
        Off
        Minimal
        Maximum
    End Enum

#End Region

#Region "Xmodem Protocol Calls"
    ''' <summary>
    ''' Shows cText for Port through the DLL. The text is marshaled as ANSI, like every String
    ''' parameter in this module.
    ''' </summary>
    Public Declare Sub xyError Lib "XYM32.DLL" ( _
                                ByVal Port As wsc32.SioPort, _
                                ByVal cText As String)

    '''============================================================================
    ''' <summary>   
    ''' Accept control of one or more COM ports.
    ''' </summary>
    ''' <param name="First">
    ''' First port number to acquire. Use xypSIO_1, xypSIO_2, ... xypSIO_16
    ''' </param>
    ''' <param name="Last">
    ''' Last port number to acquire. Use xypSIO_1, xypSIO_2, ... xypSIO_16
    ''' </param>
    ''' <returns></returns>
    '''----------------------------------------------------------------------------
    Public Declare Function xyAcquire Lib "XYM32.DLL" ( _
                                ByVal First As wsc32.SioPort, _
                                ByVal Last As wsc32.SioPort) As xyErrorCode

    '''============================================================================
    ''' <summary>   
    ''' Abort Xmodem on a port, if active
    ''' </summary>
    ''' <param name="Port">
    ''' Port on which to abort Xmodem, Use xypSIO_1, xypSIO_2, ... xypSIO_16
    ''' </param>
    ''' <returns></returns>
    ''' <remarks>
    ''' xyAbort will stop a file transmission or reception. The transfer
    ''' is "gracefully" aborted, i.e. partially received files are closed
    ''' so that whatever has been received is at the transfer point.
    ''' </remarks>
    '''----------------------------------------------------------------------------
    Public Declare Function xyAbort Lib "XYM32.DLL" ( _
                                    ByVal Port As wsc32.SioPort) As xyErrorCode

    '''============================================================================
    ''' <summary>   
    ''' Define a debug level for Xmodem. 
    ''' </summary>
    ''' <param name="Level">
    ''' Type of Xmodem debug to enable.
    ''' <para />
    ''' Off - No xyDebug messages shown to user.
    ''' <para />
    ''' Minimal - Errors shown only on xyDebug message window.
    ''' <para />
    ''' Maximum - Each packet transfer is shown on the xyDebug message window.
    ''' <para />
    ''' </param>
    ''' <returns></returns>
    '''----------------------------------------------------------------------------
    Public Declare Function xyDebug Lib "XYM32.DLL" ( _
                                    ByVal Level As xyDebugLevel) As xyErrorCode

    '''============================================================================
    ''' <summary>   
    ''' Return the current state of the Xmodem driver running on a port
    ''' </summary>
    ''' <param name="Port">
    ''' Port on which to check the status of the Xmodem driver.
    ''' </param>
    ''' <returns></returns>
    '''----------------------------------------------------------------------------
    Public Declare Function xyDriver Lib "XYM32.DLL" ( _
                                    ByVal Port As wsc32.SioPort) As xyState

    '''============================================================================
    ''' <summary>   
    ''' Returns a specified parameter of parameters for a specific protocol
    ''' </summary>
    ''' <param name="Port">
    ''' Port number. Use xypSIO_1, .... xypSIO_16
    ''' </param>
    ''' <param name="Text">
    ''' Returned text.
    ''' </param>
    ''' <param name="Size">
    ''' Number of characters in text buffer
    ''' </param>
    ''' <returns>
    ''' Number of characters returned in text buffer.
    ''' </returns>
    '''----------------------------------------------------------------------------
    Public Declare Function xyGetFileName Lib "XYM32.DLL" ( _
                                        ByVal Port As wsc32.SioPort, _
                                        ByVal Text As String, _
                                        ByVal Size As Integer) As Integer

    '''============================================================================
    ''' <summary>   
    ''' Returns the most recent message from the Xmodem driver
    ''' </summary>
    ''' <param name="Port">
    ''' Port number that stores the messages. Use xypSIO_1, .... xypSIO_16
    ''' </param>
    ''' <param name="Text">
    ''' Returned text.
    ''' </param>
    ''' <param name="Size">
    ''' Number of characters in text buffer
    ''' </param>
    ''' <returns>
    ''' Number of characters returned in text buffer.
    ''' </returns>
    '''----------------------------------------------------------------------------
    Public Declare Function xyGetMessage Lib "XYM32.DLL" ( _
                                        ByVal Port As wsc32.SioPort, _
                                        ByVal Text As String, _
                                        ByVal Size As Integer) As Integer

    '''============================================================================
    ''' <summary>   
    ''' Retrieve a parameter for a running Xmodem protocol
    ''' </summary>
    ''' <param name="Port">
    ''' Port number. Use xypSIO_1, .... xypSIO_16
    ''' </param>
    ''' <param name="ParmName">
    ''' Parameter to retrieve from Xmodem
    ''' </param>
    ''' <returns></returns>
    '''----------------------------------------------------------------------------
    Public Declare Function xyGetParameter Lib "XYM32.DLL" ( _
                                    ByVal Port As wsc32.SioPort, _
                                    ByVal ParmName As xyGetParameterCommand) As xyErrorCode

    '''============================================================================
    ''' <summary>   
    ''' Release ownership of COM ports.
    ''' </summary>
    ''' <returns></returns>
    '''----------------------------------------------------------------------------
    Public Declare Function xyRelease Lib "XYM32.DLL" () As xyErrorCode

    '''============================================================================
    ''' <summary>   
    ''' Set a parameter for a file transfer protocol
    ''' </summary>
    ''' <param name="Port">
    ''' Port number. Use xypSIO_1, .... xypSIO_16
    ''' </param>
    ''' <param name="ParmName">
    ''' Parameter to set.
    ''' </param>
    ''' <param name="ParmValue">
    ''' Value to set.
    ''' </param>
    ''' <returns></returns>
    '''----------------------------------------------------------------------------
    Public Declare Function xySetParameter Lib "XYM32.DLL" ( _
                                    ByVal Port As wsc32.SioPort, _
                                    ByVal ParmName As xySetParameterCommand, _
                                    ByVal ParmValue As Integer) As xyErrorCode


    '''============================================================================
    ''' <summary>   
    ''' Receive a file using XMODEM or XMODEM-1K with CRC or Checksum.
    ''' </summary>
    ''' <param name="Port">
    ''' Port number. Use xypSIO_1, .... xypSIO_16
    ''' </param>
    ''' <param name="FileName">
    ''' File path name.
    ''' </param>
    ''' <param name="NCRchar">
    ''' Request to use XMODEM-CRC of XMODEM-1K.
    ''' <para />
    '''     NAK  - (21 Decimal) - XMODEM Checksum
    ''' <para />
    '''     C    - (67 Decimal) - XMODEM-CRC or XMODEM-1K
    ''' <para />
    '''     G    - (71 Decimal) - XMODEM-1K
    ''' <para />
    ''' </param>
    ''' <param name="Batch">
    ''' User specifies to receive more files using xBatch
    ''' <para />
    '''         No  -  Receive Single File.
    ''' <para />
    '''         Yes -  Request to Receive one file, expecting to receive more later.
    ''' <para />
    ''' </param>
    ''' <returns></returns>
    '''----------------------------------------------------------------------------
    Public Declare Function xyStartRx Lib "XYM32.DLL" ( _
                                    ByVal Port As wsc32.SioPort, _
                                    ByVal FileName As String, _
                                    ByVal NCRchar As xyNRGChar, _
                                    ByVal Batch As xyBatch) As xyErrorCode

    '''============================================================================
    ''' <summary>   
    ''' Send a file using XMODEM or XMODEM-1K with CRC or Checksum.
    ''' </summary>
    ''' <param name="Port">
    ''' Port number. Use xypSIO_1, .... xypSIO_16
    ''' </param>
    ''' <param name="FileName">
    ''' File path name.
    ''' </param>
    ''' <param name="OneKflag">
    ''' Request to use XMODEM-1K.
    ''' <para />
    ''' 	No - XMODEM or XMODEM-CRC
    ''' <para />
    '''     Yes - XMODEM-1K
    ''' <para />
    ''' </param>
    ''' <param name="Batch">
    ''' User specifies to send more files using Batch
    ''' <para />
    '''         No  -  Send Single File.
    ''' <para />
    '''         Yes -  Request to Send one file, expecting to send more later.
    ''' <para />
    ''' </param>
    ''' <returns></returns>
    '''----------------------------------------------------------------------------
    Public Declare Function xyStartTx Lib "XYM32.DLL" ( _
                                    ByVal Port As wsc32.SioPort, _
                                    ByVal FileName As String, _
                                    ByVal OneKflag As xyOneK, _
                                    ByVal Batch As xyBatch) As xyErrorCode

    '''============================================================================
    ''' <summary>   
    ''' Sets a text value into the XYM32.DLL
    ''' </summary>
    ''' <param name="Port">
    ''' Port number that stores the messages. Use xypSIO_1, .... xypSIO_16
    ''' </param>
    ''' <param name="ParmName">
    ''' Parameter to set.
    ''' </param>
    ''' <param name="Text">
    ''' String to set.
    ''' </param>
    ''' <returns>
    ''' xyErrorCode
    ''' </returns>
    '''-----------------------------------------------------------------------------
    Public Declare Function xySetString Lib "XYM32.DLL" ( _
                                    ByVal Port As wsc32.SioPort, _
                                    ByVal ParmName As Integer, _
                                    ByVal Text As String) As xyErrorCode

#End Region

End Module
