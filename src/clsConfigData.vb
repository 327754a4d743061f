''' <summary>
''' Holds one device configuration in memory and converts it to and from a flat, paged byte image,
''' m_bytRaw, which is read from and written to disk. The configuration covers six sources with 35
''' macros each, twenty zones, the IR or string codes the macros use, and two firmware images.
''' EncodeRaw writes the sections in a fixed order and records each section's offset in an
''' m_intAddress field. It then writes a table of those addresses just after the header. DecodeRaw
''' reads the header and that address table, and then decodes each section from its recorded offset.
''' While encoding, shared ArrayLists store each component, component type, function and code once
''' and give it an index, and EncodeRaw compares the new image with the old one to set a modified
''' flag that UpdateSysVer turns into a version bump and a save.
''' </summary>
Public Class clsConfigData

#Region "Defines"

    ''' <summary>
    ''' File format version written by EncodeRawSignature. DecodeRaw refuses images with a higher
    ''' major version, or the same major version and a higher minor version. Several decoders branch
    ''' on version 1.2, the first format with source code types and firmware CRCs.
    ''' </summary>
    Private Const cm_bytCurrentFileFormatMinor As Byte = 2
    Private Const cm_bytCurrentFileFormatMajor As Byte = 1

    ''' <summary>
    ''' 127, the same ceiling as the 7-bit code count that DecodeRawMacros reads from format-0
    ''' files.
    ''' </summary>
    Public Const c_intMaxMacroCodes As Integer = &H7F

    'Total memory amount per chip
    Public Const c_intPageSize As Integer = &H108       'Size of pages
    ''' <summary>
    ''' Each page holds 264 bytes of data but is addressed on a 512-byte stride (see
    ''' Offset2Address), so 1024 pages give a raw image of 270336 bytes.
    ''' </summary>
    Public Const c_intPageCount As Integer = 1024       'No of pages
    ''' <summary>
    ''' Firmware image lengths: EncodeRawFirmware copies images of these lengths into the tail of
    ''' the image and DecodeRawFirmware copies them back out, while GetFirmware reads at most this
    ''' many bytes from each file.
    ''' </summary>
    Public Const c_intMPUFirmwareSize As Integer = &HF000   '61440 bytes
    Public Const c_intDPDFirmwareSize As Integer = &H3C00  '15360 bytes

#End Region

#Region "Raw fields and such"

    ''' <summary>
    ''' Set by Open from the file's read-only attribute; UpdateSysVer then only re-encodes and never
    ''' bumps the version or saves.
    ''' </summary>
    Private m_boolReadOnly As Boolean = False
    'Get a sense of the entire structure in 1 shot
    Private Const cm_intRawLength As Integer = c_intPageCount * c_intPageSize
    ''' <summary>
    ''' The image is a flat buffer; its offsets become paged device addresses only when written
    ''' through EncodeRawAddress. ReadRaw replaces the array with one as long as the file that was
    ''' read.
    ''' </summary>
    Private m_bytRaw(cm_intRawLength - 1) As Byte
    Public ReadOnly Property IsReadOnly() As Boolean
        Get
            Return m_boolReadOnly
        End Get
    End Property
    ''' <summary>
    ''' Every read re-encodes the current object state first, so the array reflects all edits. It
    ''' also reloads firmware from disk and may set the modified flag.
    ''' </summary>
    Public ReadOnly Property Raw() As Byte()
        Get
            'Update is only triggered if the config is saved
            EncodeRaw()
            Return m_bytRaw
        End Get
    End Property
    'Internal address to actual RAM address translator
    Private Function Offset2Address(ByVal iOffset As Integer) As Integer
        ' Maps a linear offset to a paged address, with the page number in bit 9 and above and the
        ' byte-in-page in the low 9 bits. E.g. offset 530 is page 2 (530 \ 264), byte 2, giving (2
        ' << 9) Or 2 = 1026.
        Return (iOffset \ c_intPageSize << 9) Or (iOffset Mod c_intPageSize)
    End Function
    ''' <summary>
    ''' Inverse of Offset2Address: 1026 &gt;&gt; 9 = 2 pages of 264 bytes, plus (1026 And &amp;H1FF)
    ''' = 2, gives offset 530 again. It is only the inverse for in-page values below 264.
    ''' </summary>
    Private Function Address2Offset(ByVal iAddress As Integer) As Integer
        Return (iAddress >> 9) * c_intPageSize + (iAddress And &H1FF)
    End Function
    'How long is the block of bytes (how long does the encoder need to go)
    Private m_intAddressSignature As Integer
    ''' <summary>
    ''' Section offsets into m_bytRaw. The encoders set them as they write and DecodeRawAddresses
    ''' sets them on load. Their order matches the address table written by EncodeRawAddresses, and
    ''' every section decoder reads from them, so that table must be decoded first.
    ''' </summary>
    Private m_intAddressProjectName As Integer
    Private m_intAddressAddresses As Integer
    ''' <summary>
    ''' KeypadXEE_Length is the 2-byte length field. KeypadXEE through KeypadXEE_End (inclusive)
    ''' spans the system variables, source names, macro name offsets and macro names.
    ''' </summary>
    Private m_intAddressKeypadXEE_Length As Integer
    Private m_intAddressKeypadXEE As Integer
    Private m_intAddressSystemVariables As Integer
    Private m_intAddressSourceIDs As Integer
    Private m_intAddressMacroIDOffsets As Integer
    Private m_intAddressMacroIDs As Integer
    Private m_intAddressKeypadXEE_End As Integer
    Private m_intAddressSourceGains As Integer
    Private m_intAddressZonePointers As Integer
    Private m_intAddressZoneSettings As Integer
    Private m_intAddressMacroOffsets As Integer
    Private m_intAddressMacros As Integer
    Private m_intAddressCodeCount As Integer
    Private m_intAddressCodePointers As Integer
    Private m_intAddressCodes As Integer
    ''' <summary>
    ''' FirmwareAccessEnd is the last byte of the code bodies; from ExtraData on follow the lookup
    ''' tables, source data, CRCs and firmware copies.
    ''' </summary>
    Private m_intAddressFirmwareAccessEnd As Integer
    Private m_intAddressExtraData As Integer
    Private m_intAddressExtraCustomComponentTypeCount As Integer
    Private m_intAddressExtraCustomComponentTypeOffsets As Integer
    Private m_intAddressExtraCustomComponentTypes As Integer
    Private m_intAddressExtraComponentCount As Integer
    Private m_intAddressExtraComponentOffsets As Integer
    Private m_intAddressExtraComponents As Integer
    Private m_intAddressExtraCustomFunctionCount As Integer
    Private m_intAddressExtraCustomFunctionOffsets As Integer
    Private m_intAddressExtraCustomFunctions As Integer
    Private m_intAddressExtraSources As Integer
    Private m_intAddressExtraCodes As Integer
    Private m_intAddressFirmwareCopies As Integer
    Private m_intAddressSourceData As Integer
    Private m_intAddressFirmwareCRCs As Integer
    Private m_intAddressEnd As Integer
    ''' <summary>
    ''' Offset just past the last firmware byte, i.e. the used size of the image; EncodeRaw and
    ''' DecodeRawFirmware set it.
    ''' </summary>
    Public ReadOnly Property Length() As Integer
        Get
            Return m_intAddressEnd
        End Get
    End Property
    ''' <summary>
    ''' Builds a summary of three percentages: stored codes out of 512, custom functions out of 64,
    ''' and used length out of the whole image. E.g. 128 codes gives 0.25, which "P1" formats with
    ''' one decimal place. The counts are read from m_bytRaw as last encoded or loaded.
    ''' </summary>
    Public ReadOnly Property MemoryUsage() As String
        Get
            Dim strReturn As String
            Dim intAddress As Integer
            Dim intMemoryUsed As Integer
            'Codes
            intAddress = m_intAddressCodeCount
            ' intAddress is passed ByRef and advanced, but only the returned value matters here.
            intMemoryUsed = DecodeRawInteger(intAddress)
            strReturn = "Codes:" & (intMemoryUsed / 512).ToString("P1")
            strReturn = strReturn & ", "
            'Custom functions
            intAddress = m_intAddressExtraCustomFunctionCount
            ' The byte at this address is listFunctions.Count - 161, the number of custom
            ' functions written by EncodeRawExtraCustomFunctions.
            intMemoryUsed = DecodeRawByte(intAddress)
            strReturn = strReturn & "CustFunc:" & (intMemoryUsed / 64).ToString("P1")
            strReturn = strReturn & ", "
            'Total
            strReturn = strReturn & "Total:" & (Me.Length / cm_intRawLength).ToString("P1")
            Return strReturn
        End Get
    End Property
#End Region

#Region "File Version"
    'File format version
    Private Const cm_bytSignature0 As Byte = 78   'Signature
    Private Const cm_bytSignature1 As Byte = 85
    Private Const cm_bytSignature2 As Byte = 86
    Private Const cm_bytSignatureCode As Byte = 1 'File type
    ''' <summary>
    ''' Four-byte signature. DecodeRawSignature overwrites this array from the image, and DecodeRaw
    ''' compares it against the constants.
    ''' </summary>
    Private m_bytSignature() As Byte = New Byte(3) {cm_bytSignature0, cm_bytSignature1, cm_bytSignature2, cm_bytSignatureCode}
    ''' <summary>
    ''' During DecodeRaw these hold the file's version and steer the version-dependent decoders. A
    ''' successful DecodeRaw resets them to the current version.
    ''' </summary>
    Private m_bytFileFormatMinor As Byte = cm_bytCurrentFileFormatMinor
    Private m_bytFileFormatMajor As Byte = cm_bytCurrentFileFormatMajor
#End Region

#Region "Firmware"
    ''' <summary>
    ''' CRCs and versions are filled by GetFirmware from files on disk, or by the decoders from a
    ''' loaded image.
    ''' </summary>
    Private m_intFirmwareMPU_CRC As Integer = 0
    Private m_intFirmwareMPU_Version As Integer = 0
    ''' <summary>
    ''' GetFirmware replaces this with the bytes read from a file, and DecodeRawFirmware replaces it
    ''' with an exact-size copy.
    ''' </summary>
    Private m_bytFirmwareMPU_Data() As Byte = New Byte(c_intMPUFirmwareSize) {}
    Private m_intFirmwareDPD_CRC As Integer = 0
    Private m_intFirmwareDPD_Version As Integer = 0
    Private m_bytFirmwareDPD_Data() As Byte = New Byte(c_intDPDFirmwareSize) {}
#End Region

#Region "File Names and Project Names"
    ''' <summary>
    ''' Path used by Save. Open and Save set it, and Save refuses to write while it is empty.
    ''' </summary>
    Private m_strFileName As String
    Private m_strProjectName As String
    Public ReadOnly Property strProjectName() As String
        Get
            Return m_strProjectName
        End Get
    End Property
#End Region

#Region "ConfigData Instance"

    ''' <summary>
    ''' 32. Half of it (16) is the fixed project-name field length, and EncodeRawZoneSettings also
    ''' uses it to scale negative balance values.
    ''' </summary>
    Const cm_intBaseTableLength As Integer = 32
    Private m_intBaseTable(cm_intBaseTableLength - 1) As Integer
    ''' <summary>
    ''' Configuration version number, stored as 2 bytes. UpdateSysVer increments it when the
    ''' modified flag is set.
    ''' </summary>
    Private m_intSysVerNum As Integer = 1
    ''' <summary>
    ''' Set to 1 by EncodeRaw when a freshly encoded image differs from the previous one; stored as
    ''' one byte after the version number.
    ''' </summary>
    Private m_bytSysVerModified As Byte = 0

    ''' <summary>
    ''' Written as a fixed 4-byte field. DecodeRawSystemVariables keeps only bytes that map to
    ''' digits.
    ''' </summary>
    Public strSecurityCode As String = "5555"
    ''' <summary>
    ''' &amp;H3F has the low six bits set; it is stored as one byte after the security code.
    ''' </summary>
    Private m_bytActiveSources As Byte = &H3F

    ''' <summary>
    ''' Six sources (0 to 5) and twenty zones (0 to 19). The decoders loop over the same fixed
    ''' counts and the encoders size tables from them, so resizing needs matching changes on both
    ''' sides.
    ''' </summary>
    Public objSources(5) As clsSource
    Public objZones(19) As clsZone

    ''' <summary>
    ''' Appends " (Modified)" when the flag is nonzero, e.g. "3 (Modified)".
    ''' </summary>
    Public ReadOnly Property SysVerNumString() As String
        Get
            Dim strReturn As String = m_intSysVerNum.ToString
            If m_bytSysVerModified Then
                strReturn &= " (Modified)"
            End If
            Return strReturn
        End Get
    End Property

    ''' <summary>
    ''' E.g. a project named Kitchen at version 3 gives "Kitchen v3".
    ''' </summary>
    Public ReadOnly Property Description() As String
        Get
            Return Me.strProjectName & " v" & Me.SysVerNumString
        End Get
    End Property

#End Region

#Region "Class Definitions"

    ''' <summary>
    ''' One input source: its name, its component identity (make, model, type, custom type), gain,
    ''' monitor status, code type and 35 macros. On load, bytComponentIndex links it to an entry in
    ''' the component table that DecodeRawExtraComponents reads.
    ''' </summary>
    Public Class clsSource
        Public bytComponentIndex As Byte
        Public boolDefined As Boolean
        Public strName As String
        Public strMake As String
        Public strModel As String
        Public bytType As Globals.g_bytStandardComponentType
        Public strCustomType As String
        Public bytGain As Byte
        ''' <summary>
        ''' Stored as the second byte of each source's gain pair. Files of format 1.0 and older lack
        ''' that byte and decode as None.
        ''' </summary>
        Public Enum SourceStatusTypes As Byte
            None = 0
            Normal = 1
            Inverted = 2
        End Enum
        Public bytMonitorSourceStatus As SourceStatusTypes

        ''' <summary>
        ''' 35 macros (0 to 34); the table sizes 35 * 2 * 6 and 35 * 4 * 6 in the encoders depend on
        ''' this count.
        ''' </summary>
        Public objMacros(34) As clsMacro
        Public bytCodeType As Globals.g_bytCodeType
        ''' <summary>
        ''' Fills every macro slot so encoders and decoders can read fields without null checks.
        ''' </summary>
        Public Sub New()
            Dim i As Integer
            For i = objMacros.GetLowerBound(0) To objMacros.GetUpperBound(0)
                objMacros(i) = New clsMacro
            Next
        End Sub
    End Class

    ''' <summary>
    ''' A named list of codes run in order. Its codes are encoded only when the macro and its source
    ''' are both defined and objCodes is not Nothing.
    ''' </summary>
    Public Class clsMacro
        Public boolDefined As Boolean
        Public strName As String
        Public boolTested As Boolean
        Public bytDisplay As Globals.g_bytMacroDisplay
        Public objCodes() As clsCode
        Public Sub New()

        End Sub
        ''' <summary>
        ''' Copy constructor: the scalars are copied, and each non-null code is copied through the
        ''' clsCode copy constructor, so the copy shares no code objects with obj. A Nothing
        ''' objCodes stays Nothing, and Nothing entries stay Nothing.
        ''' </summary>
        Public Sub New(ByVal obj As clsMacro)
            boolDefined = obj.boolDefined
            strName = obj.strName
            boolTested = obj.boolTested
            bytDisplay = obj.bytDisplay
            If IsSomething(obj.objCodes) Then
                ReDim objCodes(obj.objCodes.GetUpperBound(0))
                Dim i As Integer
                For i = 0 To objCodes.GetUpperBound(0)
                    If IsSomething(obj.objCodes(i)) Then
                        objCodes(i) = New clsCode(obj.objCodes(i))
                    End If
                Next
            End If
        End Sub
    End Class

    ''' <summary>
    ''' Per-zone settings, which EncodeRawZoneSettings packs into a 25-byte record: a 16-byte
    ''' description and nine single bytes.
    ''' </summary>
    Public Class clsZone
        Public strDescription As String
        Public intSlaveToZone As Integer
        Public intMaxVolume As Integer
        Public intBalance As Integer
        Public intBassEQ As Integer
        Public intTrebleEQ As Integer
        Public intVolumeResetLevel As Integer
        Public boolAutoDim As Boolean
        Public boolVolumeReset As Boolean
        ''' <summary>
        ''' Five entries, but only entries 0 to 3 are packed into the stored group byte.
        ''' </summary>
        Public boolSourceGroup(4) As Boolean
        Public boolSecureMaster As Boolean
        Public boolSecureMenu As Boolean
        Public boolLoudnessCompensation As Boolean
        Public boolNoSourceOwnership As Boolean
        Public boolDisableIR As Boolean
        Public boolDisableIRPassthrough As Boolean
        Public bytSourceEnable As Byte
    End Class

    ''' <summary>
    ''' One IR or string code used in a macro step. Make, model, type, custom type and function
    ''' identify it. AddCode turns that identity into a shared index, so macro codes with the same
    ''' identity are stored once, using the packet data of the first one found.
    ''' </summary>
    Public Class clsCode
        ''' <summary>
        ''' Set only during decoding, from the macro step's 9-bit index; DecodeRawCodes matches on
        ''' it to fill in the other fields.
        ''' </summary>
        Public intCodeIndex As Integer

        Public bytComponentIndex As Byte
        Public bytFunctionIndex As Byte
        ''' <summary>
        ''' Encoded in the upper 7 bits of the second index byte, so only values 0 to 127 survive a
        ''' save and load.
        ''' </summary>
        Public bytMacroDelay As Byte
        Public bytMacroRepeats As Byte
        Public strMake As String
        Public strModel As String
        Public bytType As Globals.g_bytStandardComponentType

        Public bytCodeType As Globals.g_bytCodeType
        ''' <summary>
        ''' Used instead of the packets when bytCodeType is not Normal; stored as a fixed 64-byte
        ''' string.
        ''' </summary>
        Public strNorlaNorNetString As String
        Public bytCarrierDivisor As Byte

        Public strCustomType As String

        ''' <summary>
        ''' Builds a clsIRCodeFile.clsIRCode from the main packets, their dead times and
        ''' bytMacroRepeats, and returns its Duration.
        ''' </summary>
        Public ReadOnly Property Duration() As Single
            Get
                Dim objIRCode As New clsIRCodeFile.clsIRCode

                objIRCode.bytPacket1 = bytPacket1
                objIRCode.bytPacket2 = bytPacket2
                objIRCode.bytRepeat = bytMacroRepeats
                objIRCode.intPacket1DeadTime = intPacket1DeadTime
                objIRCode.intPacket2DeadTime = intPacket2DeadTime

                Return objIRCode.Duration
            End Get
        End Property

        ''' <summary>
        ''' Same as Duration, but built from the toggle packets and their dead times.
        ''' </summary>
        Public ReadOnly Property ToggleDuration() As Single
            Get
                Dim objIRCode As New clsIRCodeFile.clsIRCode

                objIRCode.bytPacket1 = bytTogglePacket1
                objIRCode.bytPacket2 = bytTogglePacket2
                objIRCode.bytRepeat = bytMacroRepeats
                objIRCode.intPacket1DeadTime = intTogglePacket1DeadTime
                objIRCode.intPacket2DeadTime = intTogglePacket2DeadTime

                Return objIRCode.Duration
            End Get
        End Property

        ''' <summary>
        ''' Only Yes makes the encoder and decoder handle the two toggle packets; the copy
        ''' constructor and the decoder turn any other value into No.
        ''' </summary>
        Public bytToggling As Globals.g_bytCodeToggle
        Public strFunction As String

        Public bytRepeat As Byte
        Public bytTested As Byte

        Public bytDefaultKey As Globals.g_bytDisplayPadKey

        ''' <summary>
        ''' Packet bytes without the &amp;HFFFF terminator that the encoder appends; Nothing means
        ''' an empty packet. A packet must not contain two consecutive &amp;HFF bytes, because the
        ''' decoder stops at the first such pair.
        ''' </summary>
        Public bytPacket1() As Byte
        Public intPacket1DeadTime As Integer
        Public bytPacket2() As Byte
        Public intPacket2DeadTime As Integer

        Public bytTogglePacket1() As Byte
        Public intTogglePacket1DeadTime As Integer
        Public bytTogglePacket2() As Byte
        Public intTogglePacket2DeadTime As Integer

        Public Sub New()

        End Sub
        ''' <summary>
        ''' Deep copy: the packet arrays are copied element by element, so edits to the copy never
        ''' reach obj's arrays.
        ''' </summary>
        Public Sub New(ByVal obj As clsCode)
            bytComponentIndex = obj.bytComponentIndex
            bytDefaultKey = obj.bytDefaultKey
            bytFunctionIndex = obj.bytFunctionIndex
            bytMacroDelay = obj.bytMacroDelay
            bytMacroRepeats = obj.bytMacroRepeats
            bytRepeat = obj.bytRepeat
            bytTested = obj.bytTested
            If obj.bytToggling = Globals.g_bytCodeToggle.Yes Then
                bytToggling = Globals.g_bytCodeToggle.Yes
            Else
                bytToggling = Globals.g_bytCodeToggle.No
            End If
            bytType = obj.bytType
            bytCodeType = obj.bytCodeType
            bytCarrierDivisor = obj.bytCarrierDivisor
            intPacket1DeadTime = obj.intPacket1DeadTime
            intPacket2DeadTime = obj.intPacket2DeadTime
            intTogglePacket1DeadTime = obj.intTogglePacket1DeadTime
            intTogglePacket2DeadTime = obj.intTogglePacket2DeadTime
            strCustomType = obj.strCustomType
            strFunction = obj.strFunction
            strMake = obj.strMake
            strModel = obj.strModel
            strNorlaNorNetString = obj.strNorlaNorNetString
            Dim i As Integer
            If IsSomething(obj.bytPacket1) Then
                ReDim bytPacket1(obj.bytPacket1.GetUpperBound(0))
                For i = 0 To bytPacket1.GetUpperBound(0)
                    bytPacket1(i) = obj.bytPacket1(i)
                Next
            End If
            If IsSomething(obj.bytPacket2) Then
                ReDim bytPacket2(obj.bytPacket2.GetUpperBound(0))
                For i = 0 To bytPacket2.GetUpperBound(0)
                    bytPacket2(i) = obj.bytPacket2(i)
                Next
            End If
            If IsSomething(obj.bytTogglePacket1) Then
                ReDim bytTogglePacket1(obj.bytTogglePacket1.GetUpperBound(0))
                For i = 0 To bytTogglePacket1.GetUpperBound(0)
                    bytTogglePacket1(i) = obj.bytTogglePacket1(i)
                Next
            End If
            If IsSomething(obj.bytTogglePacket2) Then
                ReDim bytTogglePacket2(obj.bytTogglePacket2.GetUpperBound(0))
                For i = 0 To bytTogglePacket2.GetUpperBound(0)
                    bytTogglePacket2(i) = obj.bytTogglePacket2(i)
                Next
            End If
        End Sub
    End Class

#End Region

#Region "Read/Write"

#Region "Lists"
    'Used for a complex type so I only need to write the type once and associate all users with it
    Private listComponents As ArrayList
    ''' <summary>
    ''' Lookup tables rebuilt on each encode; an entry's ArrayList index is the index that gets
    ''' stored. listComponents keys are make, NUL, model, NUL, type key. listCodes keys are
    ''' component index, NUL, function index. The other two tables hold plain strings, and the
    ''' constructor preloads them with the standard entries that ClearLists keeps.
    ''' </summary>
    Private listCodes As ArrayList
    Private listComponentTypes As ArrayList
    Private listFunctions As ArrayList

    ''' <summary>
    ''' Returns the component's index and appends its key if it is new, e.g. two sources with the
    ''' same make, model and type share one index. The type part comes from AddComponentType, which
    ''' registers a new custom type first.
    ''' </summary>
    Private Function AddComponent(ByVal strMake As String, ByVal strModel As String, _
                        ByVal bytType As Globals.g_bytStandardComponentType, _
                        ByVal strCustomType As String) As Integer
        Dim strComponent As String = strMake & vbNullChar & strModel & vbNullChar
        Dim intType As Integer
        intType = AddComponentType(bytType, strCustomType)
        strComponent = strComponent & intType
        If Not listComponents.Contains(strComponent) Then
            'Add it to the list
            Return listComponents.Add(strComponent)
        Else
            'It already exists, so don't add it
            Return listComponents.IndexOf(strComponent)
        End If
    End Function
    ''' <summary>
    ''' Lookup-only version of AddComponent: returns -1 when the key was never added.
    ''' </summary>
    Private Function FindComponent(ByVal strMake As String, ByVal strModel As String, _
              ByVal bytType As Globals.g_bytStandardComponentType, _
              ByVal strCustomType As String) As Integer
        Dim strComponent As String = strMake & vbNullChar & strModel & vbNullChar
        Dim intType As Integer
        intType = FindComponentType(bytType, strCustomType)
        strComponent = strComponent & intType
        Return listComponents.IndexOf(strComponent)
    End Function
    ''' <summary>
    ''' Returns the shared index of the code with this component and function, adding both if
    ''' needed. EncodeRawMacros stores this index in each macro step, and EncodeRawCodes and
    ''' EncodeRawExtraCodes then walk indexes 0 to listCodes.Count - 1.
    ''' </summary>
    Private Function AddCode(ByVal strMake As String, ByVal strModel As String, _
                        ByVal bytType As Globals.g_bytStandardComponentType, _
                        ByVal strCustomType As String, _
                        ByVal strFunction As String) As Integer
        Dim intComponent As Integer = AddComponent(strMake, strModel, bytType, strCustomType)
        Dim intFunction As Integer = AddFunction(strFunction)
        Dim strCode As String = intComponent & vbNullChar & intFunction
        If Not listCodes.Contains(strCode) Then
            'Add it to the list
            Return listCodes.Add(strCode)
        Else
            'It already exists, so don't add it
            Return listCodes.IndexOf(strCode)
        End If
    End Function
    ''' <summary>
    ''' Returns the index of an existing code key, or -1; the function part of the key is obtained
    ''' through AddFunction.
    ''' </summary>
    Private Function FindCode(ByVal strMake As String, ByVal strModel As String, _
              ByVal bytType As Globals.g_bytStandardComponentType, _
              ByVal strCustomType As String, ByVal strFunction As String) As Integer
        Dim intComponent As Integer = FindComponent(strMake, strModel, bytType, strCustomType)
        Dim intFunction As Integer = AddFunction(strFunction)
        Dim strCode As String = intComponent & vbNullChar & intFunction
        Return listCodes.IndexOf(strCode)
    End Function
    ''' <summary>
    ''' A standard type returns its enum value as the key, and a custom type returns its list index
    ''' + 1. For a new custom string IndexOf gives -1, so intKey is 0 and the string is added. With
    ''' the 16 kept entries, the first custom type gets index 16 and key 17, which
    ''' EncodeRawExtraComponents treats as custom because it is above 16.
    ''' </summary>
    Private Function AddComponentType(ByVal bytType As Globals.g_bytStandardComponentType, _
                                        ByVal strCustomType As String) As Integer
        Dim intKey As Integer

        If bytType <> Globals.g_bytStandardComponentType.Custom Then
            Return bytType
        Else
            intKey = listComponentTypes.IndexOf(strCustomType) + 1
            If intKey = 0 Then
                'Good.  New entry.  Add it and we have the key
                intKey = listComponentTypes.Add(strCustomType) + 1
            End If
            Return intKey
        End If
    End Function
    ''' <summary>
    ''' Same key as AddComponentType but never adds; an unknown custom type gives 0.
    ''' </summary>
    Private Function FindComponentType(ByVal bytType As Globals.g_bytStandardComponentType, _
                                        ByVal strCustomType As String) As Integer
        If bytType <> Globals.g_bytStandardComponentType.Custom Then
            Return bytType
        Else
            Return listComponentTypes.IndexOf(strCustomType) + 1
        End If
    End Function
    ''' <summary>
    ''' Returns the function's list index and appends it if new. Indexes below 161 are the preloaded
    ''' standard functions, and later ones are custom.
    ''' </summary>
    Private Function AddFunction(ByVal strFunction As String) As Integer
        If Not listFunctions.Contains(strFunction) Then
            'Add it to the list
            Return listFunctions.Add(strFunction)
        Else
            'It has already been added so give the existing key
            Return listFunctions.IndexOf(strFunction)
        End If
    End Function
    Private Function FindFunction(ByVal strFunction As String) As Integer
        Return listFunctions.IndexOf(strFunction)
    End Function
#End Region

#Region "Encoders"
    'Encode a String at indicated offset to m_bytRaw()
    Private Sub EncodeRawString(ByVal s As String, ByRef iOff As Integer, ByVal iLen As Integer)
        ' Writes s one byte per character via Asc, then moves iOff past the field. With iLen > 0
        ' the field is fixed: longer strings are cut and shorter ones padded with zeros, so "Den"
        ' in 16 bytes is 3 characters and 13 zeros. With iLen = 0 the code writes s plus one
        ' terminating zero, and Nothing writes a single zero.
        Dim i As Integer
        If iLen = 0 Then
            'var length, so add one to allow for a null terminator
            If IsNothing(s) Then
                iLen = 1
            Else
                iLen = s.Length + 1
            End If
        End If
        'Write the string a char at a time.  Pad with &H0 if required.
        For i = 0 To iLen - 1
            If IsNothing(s) Then
                'Just pad with nulls
                m_bytRaw(iOff + i) = &H0
            ElseIf i < s.Length Then
                'Write the actual data
                m_bytRaw(iOff + i) = CByte(Asc(s.Chars(i)))
            Else
                'Pad the remaining data
                m_bytRaw(iOff + i) = &H0
            End If
        Next
        ' Advances by the field length rather than the string length, which keeps fixed fields
        ' aligned.
        iOff = iOff + iLen
    End Sub
    'Encode a set of Bytes to m_bytRaw
    Private Sub EncodeRawData(ByVal a() As Byte, ByRef iOff As Integer)
        ' Copies the array in order through EncodeRawByte, advancing iOff by its length.
        Dim b As Byte
        For Each b In a
            EncodeRawByte(b, iOff)
        Next
    End Sub
    'Encode a signature to m_bytRaw
    Private Sub EncodeRawSignature(ByRef iOff As Integer)
        ' Six bytes in all: the four signature bytes, then the current major and minor versions.
        ' DecodeRawProjectName and DecodeRawAddresses assume this length.
        Dim b As Byte
        m_intAddressSignature = iOff
        For Each b In m_bytSignature
            EncodeRawByte(b, iOff)
        Next
        EncodeRawByte(cm_bytCurrentFileFormatMajor, iOff)
        EncodeRawByte(cm_bytCurrentFileFormatMinor, iOff)
    End Sub
    'Encode a little-endian Integer (0 to 65535 range) to m_bytRaw
    Private Sub EncodeRawInteger(ByVal v As Integer, ByRef iOff As Integer)
        ' Little-endian 16 bits: 517 (&H205) is written as 5 then 2. Bits above 16 are dropped.
        m_bytRaw(iOff + 0) = CByte(v And &HFF)
        m_bytRaw(iOff + 1) = CByte((v And &HFF00) \ &H100)
        iOff = iOff + 2
    End Sub
    'Encode a Byte to m_bytRaw
    Private Sub EncodeRawByte(ByVal v As Byte, ByRef iOff As Integer)
        m_bytRaw(iOff) = v
        iOff = iOff + 1
    End Sub
    'Encode an Address to m_bytRaw
    Private Sub EncodeRawAddress(ByVal v As Integer, ByRef iOff As Integer)
        ' Writes a 4-byte little-endian address: three bytes of Offset2Address(v), then a zero.
        ' E.g. offset 530 becomes address 1026 (&H402), written as 2, 4, 0, 0.
        Dim intAddress As Integer = Offset2Address(v)
        m_bytRaw(iOff + 0) = CByte(intAddress And &HFF)
        m_bytRaw(iOff + 1) = CByte((intAddress And &HFF00) \ &H100)
        m_bytRaw(iOff + 2) = CByte((intAddress And &HFF0000) \ &H10000)
        m_bytRaw(iOff + 3) = &H0
        iOff = iOff + 4
    End Sub
    Private Sub EncodeRawFirmwareCRCs(ByRef iOff As Integer)
        ' Two 2-byte CRCs. EncodeRaw calls GetFirmware first, so these describe the firmware just
        ' loaded.
        m_intAddressFirmwareCRCs = iOff
        EncodeRawInteger(m_intFirmwareMPU_CRC, iOff)
        EncodeRawInteger(m_intFirmwareDPD_CRC, iOff)
    End Sub
#End Region

#Region "Decoders"
    'Decode a String starting at indicated offset from m_bytRaw()
    Private Function DecodeRawString(ByRef iOff As Integer, ByVal iLen As Integer) As String
        ' Builds the string one Chr per byte. A fixed-length read stops at the first zero but
        ' still advances iOff by iLen. A variable-length read stops at the zero and advances past
        ' it, so "Den" followed by 0 read with iLen 0 returns "Den" and moves iOff by 4.
        Dim s As String = ""
        Dim i As Integer
        If iLen <> 0 Then
            'String is of FIXED length
            For i = 0 To iLen - 1
                'A null signifies end of string.
                If m_bytRaw(iOff + i) = &H0 Then Exit For
                s = s & Chr(m_bytRaw(iOff + i))
            Next
            'Advance to beyond the end of the string 
            iOff = iOff + iLen
        Else
            'String is of VARIABLE length...
            'Read it like a C-stye string pointer
            i = 0
            While m_bytRaw(iOff + i) <> &H0
                s = s & Chr(m_bytRaw(iOff + i))
                i = i + 1
            End While
            'Advance to beyond the end of the string (include terminating null)
            iOff = iOff + (i + 1)
        End If
        Return s
    End Function
    'Decode a little-endian Integer (0 to 65535 range) starting at indicated location from m_bytRaw()
    Private Function DecodeRawInteger(ByRef iOff As Integer) As Integer
        Dim v As Integer
        ' Low byte first: the bytes 5, 2 give 2 * 256 + 5 = 517.
        v = m_bytRaw(iOff + 1) * &H100 + m_bytRaw(iOff + 0)
        iOff = iOff + 2
        Return v
    End Function
    'Decode an Address-byte starting at indicated location from m_bytRaw()
    Private Function DecodeRawAddress(ByRef iOff As Integer) As Integer
        Dim intAddress, v As Integer
        ' Uses the low three bytes, ignores the fourth, converts with Address2Offset and advances
        ' 4 bytes.
        intAddress = m_bytRaw(iOff + 2) * &H10000 + m_bytRaw(iOff + 1) * &H100 + m_bytRaw(iOff + 0)
        v = Address2Offset(intAddress)
        iOff = iOff + 4
        Return v
    End Function
    'Decode a Byte starting at indicated location from m_bytRaw()
    Private Function DecodeRawByte(ByRef iOff As Integer) As Byte
        Dim b As Byte
        b = m_bytRaw(iOff)
        iOff = iOff + 1
        Return b
    End Function
    'Decode the signature and file format version from m_bytRaw()
    Private Sub DecodeRawSignature()
        ' The signature always sits at offset 0, so no stored address is needed.
        Dim iOff As Integer = 0
        Dim i As Integer
        For i = 0 To 3
            m_bytSignature(i) = DecodeRawByte(iOff)
        Next
        m_bytFileFormatMajor = DecodeRawByte(iOff)
        m_bytFileFormatMinor = DecodeRawByte(iOff)
    End Sub
    Private Sub DecodeRawFirmwareCRCs()
        Dim iOff As Integer
        ' CRCs exist only from format 1.2 on; for older files the values already held (from
        ' construction or GetFirmware) remain.
        If m_bytFileFormatMajor > 1 Or (m_bytFileFormatMajor = 1 And m_bytFileFormatMinor >= 2) Then
            iOff = m_intAddressFirmwareCRCs
            m_intFirmwareMPU_CRC = DecodeRawInteger(iOff)
            m_intFirmwareDPD_CRC = DecodeRawInteger(iOff)
        End If
    End Sub
#End Region

#End Region

#Region "Encoders"
    'Encode the project name to m_bytRaw
    Private Sub EncodeRawProjectName(ByRef iOff As Integer)
        ' Fixed 16-byte field right after the 6-byte signature, which is why DecodeRawProjectName
        ' reads at offset 6.
        m_intAddressProjectName = iOff
        EncodeRawString(m_strProjectName, iOff, (cm_intBaseTableLength \ 2))
    End Sub
    Private Sub EncodeRawSystemVariables(ByRef iOff As Integer)
        ' Eight bytes in all: version number (2), modified flag (1), security code (4, fixed) and
        ' active sources (1).
        m_intAddressSystemVariables = iOff
        EncodeRawInteger(m_intSysVerNum, iOff)
        EncodeRawByte(m_bytSysVerModified, iOff)
        EncodeRawString(strSecurityCode, iOff, 4)
        EncodeRawByte(m_bytActiveSources, iOff)
    End Sub
    Private Sub EncodeRawSourceIDs(ByRef iOff As Integer)
        Dim x As clsSource
        m_intAddressSourceIDs = iOff
        For Each x In objSources
            ' Also refreshes boolDefined from the name. EncodeRawMacros, EncodeRawCodes and
            ' EncodeRawExtraCodes test boolDefined later in the same encode, so this must run
            ' first.
            x.boolDefined = (x.strName <> "")   'Empty strings mean not defined
            ' Six fixed 20-byte names, 120 bytes in all.
            EncodeRawString(x.strName, iOff, 20)
        Next
    End Sub
    Private Sub EncodeRawMacroIDs(ByRef iOff As Integer)
        Dim intAddress As Integer
        ' Layout: 210 two-byte offsets (35 macros times 6 sources, 420 bytes), then the name
        ' strings. Each offset is relative to m_intAddressMacroIDs: the first name gets 0, and if
        ' it is "Power" (5 characters plus a terminator) the second gets 6.
        m_intAddressMacroIDOffsets = iOff
        intAddress = iOff + (35 * 2 * 6)
        m_intAddressMacroIDs = intAddress
        Dim objSource As clsSource
        Dim objMacro As clsMacro
        Dim objMacros() As clsMacro
        For Each objSource In objSources
            objMacros = objSource.objMacros
            For Each objMacro In objMacros
                ' intAddress moves through the strings while iOff moves through the offset table.
                EncodeRawInteger(intAddress - m_intAddressMacroIDs, iOff)
                If IsSomething(objMacro.strName) Then
                    EncodeRawString(objMacro.strName, intAddress, 0)
                Else
                    EncodeRawString("", intAddress, 0)
                End If
            Next
        Next
        ' The next section starts after the last name string.
        iOff = intAddress
    End Sub
    Private Sub EncodeRawSourceGains(ByRef iOff As Integer)
        Dim bytGain As Byte
        Dim x As clsSource
        ' Two bytes per source: the gain, then the monitor status.
        m_intAddressSourceGains = iOff
        For Each x In objSources
            bytGain = x.bytGain
            EncodeRawByte(bytGain, iOff)
            EncodeRawByte(x.bytMonitorSourceStatus, iOff)
        Next
    End Sub
    Private Sub EncodeRawZoneSettings(ByRef iOff As Integer)
        'Start after the address array
        Dim intPointer As Integer = iOff
        m_intAddressZonePointers = intPointer
        iOff = iOff + 80
        m_intAddressZoneSettings = iOff
        Dim bytData As Byte
        Dim objZone As clsZone
        Dim intGroup As Integer
        ' Each zone gets a 25-byte record. MaxVolume is stored negated and doubled: -20 becomes
        ' 40, and DecodeRawZoneSettings returns (-40) \ 2 = -20.
        For Each objZone In objZones
            'Store the pointer
            EncodeRawAddress(iOff, intPointer)

            'Description
            EncodeRawString(objZone.strDescription, iOff, 16)

            'MaxVolume
            EncodeRawByte(CByte((0 - objZone.intMaxVolume) * 2), iOff)

            'Balance
            If objZone.intBalance >= 0 Then
                ' Non-negative balance is doubled; a negative one is negated and multiplied by 32.
                ' E.g. 5 becomes 10 and -3 becomes 96. On decode 10 \ 2 = 5, while 96 \ 2 = 48,
                ' which is 16 or more, gives -(48 \ 16) = -3.
                bytData = CByte(objZone.intBalance * 2)
            Else
                bytData = CByte((0 - objZone.intBalance) * cm_intBaseTableLength)
            End If
            EncodeRawByte(bytData, iOff)

            'BassEQ
            If objZone.intBassEQ >= 0 Then
                ' The magnitude goes in the high nibble and bit 7 marks a negative value: +3
                ' becomes 48 and -3 becomes 3 * 16 + 128 = 176. Decoding 176 \ 16 = 11, which is
                ' above 8, gives -(11 - 8) = -3.
                bytData = CByte(objZone.intBassEQ * 16)
            Else
                bytData = CByte((0 - objZone.intBassEQ) * 16 + 128)
            End If
            EncodeRawByte(bytData, iOff)

            'TrebleEQ
            If objZone.intTrebleEQ >= 0 Then
                bytData = CByte(objZone.intTrebleEQ * 16)
            Else
                bytData = CByte((0 - objZone.intTrebleEQ) * 16 + 128)
            End If
            EncodeRawByte(bytData, iOff)

            ' Flag bits run from bit 0 (auto-dim) to bit 7 (loudness compensation), in the same
            ' order DecodeRawZoneSettings tests them.
            bytData = 0
            If objZone.boolAutoDim Then bytData = bytData Or &H1
            If objZone.boolVolumeReset Then bytData = bytData Or &H2
            If objZone.boolDisableIR Then bytData = bytData Or &H4
            If objZone.boolDisableIRPassthrough Then bytData = bytData Or &H8
            If objZone.boolSecureMaster Then bytData = bytData Or &H10
            If objZone.boolSecureMenu Then bytData = bytData Or &H20
            If objZone.boolNoSourceOwnership Then bytData = bytData Or &H40
            If objZone.boolLoudnessCompensation Then bytData = bytData Or &H80
            EncodeRawByte(bytData, iOff)

            EncodeRawByte(objZone.bytSourceEnable, iOff)

            ' Group bits 0 to 3 come from boolSourceGroup(0 to 3); e.g. groups 0 and 2 give &H5.
            bytData = 0
            For intGroup = 0 To 3
                If objZone.boolSourceGroup(intGroup) Then bytData = CByte(bytData Or (&H1 << intGroup))
            Next
            EncodeRawByte(bytData, iOff)

            ' The reset level is stored negated (-30 becomes 30). Decoding negates it back and
            ' turns 0 into -60.
            EncodeRawByte(CByte(-objZone.intVolumeResetLevel), iOff)
            ' The slave zone is the last byte of the 25-byte record.
            EncodeRawByte(CByte(objZone.intSlaveToZone), iOff)
        Next
    End Sub
    Private Sub EncodeRawMacros(ByRef iOff As Integer)
        Dim intPointer As Integer
        Dim bytData As Byte
        ' Layout: 210 four-byte addresses (840 bytes), then one variable record per macro. A
        ' record is a count byte, a display byte and 3 bytes per code, or a single zero count when
        ' the macro has no codes to store.
        m_intAddressMacroOffsets = iOff
        intPointer = iOff + (35 * 4 * 6)
        m_intAddressMacros = intPointer
        Dim objSource As clsSource
        Dim objMacro As clsMacro
        Dim intCodeIndex As Integer
        Dim objCode As clsCode
        Dim objCodes() As clsCode
        Dim objMacros() As clsMacro
        For Each objSource In objSources
            If objSource.boolDefined Then
                ' Registering the source's component here gives it an index before
                ' EncodeRawExtraSources looks it up with FindComponent.
                AddComponent(objSource.strMake, objSource.strModel, objSource.bytType, objSource.strCustomType)
            End If
            objMacros = objSource.objMacros
            For Each objMacro In objMacros
                'Store the pointer
                EncodeRawAddress(intPointer, iOff)
                ' Relies on the boolDefined values EncodeRawSourceIDs set in this same encode.
                If objSource.boolDefined And objMacro.boolDefined And IsSomething(objMacro.objCodes) Then
                    'Count
                    EncodeRawByte(CByte(objMacro.objCodes.GetLength(0)), intPointer)
                    'Display
                    EncodeRawByte(objMacro.bytDisplay, intPointer)
                    'Codes
                    objCodes = objMacro.objCodes
                    For Each objCode In objCodes
                        'Code Index/New bit
                        intCodeIndex = AddCode(objCode.strMake, objCode.strModel, objCode.bytType, objCode.strCustomType, objCode.strFunction)
                        ' The shared code index is split: the low 8 bits go in the first byte, bit
                        ' 8 in bit 0 of the second byte, and the delay in bits 1 to 7. E.g. index
                        ' 300 with delay 5 gives 44, then 1 Or 10 = 11. Decoding gives 44 + 256 =
                        ' 300 and 11 \ 2 = 5, so indexes above 511 do not fit.
                        bytData = CByte(intCodeIndex And &HFF)
                        EncodeRawByte(bytData, intPointer)
                        bytData = CByte(((intCodeIndex \ &H100) And &H1) Or _
                                      ((objCode.bytMacroDelay * &H2) And &HFE))
                        EncodeRawByte(bytData, intPointer)
                        'Macro repeats
                        EncodeRawByte(objCode.bytMacroRepeats, intPointer)
                    Next
                Else
                    'No codes so emit count a a NULL
                    EncodeRawByte(0, intPointer)
                End If
            Next
        Next
        'Move the output one to beyond the last object we stored
        iOff = intPointer
    End Sub
    Private Sub EncodeRawCodes(ByRef iOff As Integer)
        Dim bytB As Byte
        Dim intCodeCount As Integer
        Dim intCodeCountBase As Integer
        ' Code section layout: a 2-byte count, then count four-byte addresses, then the code
        ' bodies. intCodeCountBase moves through the bodies while iOff moves through the
        ' addresses.
        m_intAddressCodeCount = iOff
        intCodeCount = listCodes.Count
        EncodeRawInteger(intCodeCount, iOff)
        m_intAddressCodePointers = iOff
        intCodeCountBase = iOff + (intCodeCount * 4)
        m_intAddressCodes = intCodeCountBase
        With Me
            'Walk through list of codes and store codes that match those events
            For Code As Integer = 0 To intCodeCount - 1
                Dim bFound As Boolean = False

                For Each Source As clsSource In objSources
                    For Each Macro As clsMacro In Source.objMacros
                        If Source.boolDefined And Macro.boolDefined And IsSomething(Macro.objCodes) Then
                            ' The chain of Exit For statements stops the search at the first
                            ' match, so at most one address and body is written per index.
                            For Each MacroCode As clsCode In Macro.objCodes
                                'A code that we should emit?
                                If (Code = .FindCode(MacroCode.strMake, _
                                              MacroCode.strModel, _
                                              MacroCode.bytType, _
                                              MacroCode.strCustomType, _
                                              MacroCode.strFunction)) Then
                                    ' Body of a Normal code: type, carrier divisor, toggling,
                                    ' packet 1, &HFFFF, dead time, packet 2, &HFFFF, dead time.
                                    ' When toggling is Yes, the two toggle packets follow in the
                                    ' same form. Other code types carry a fixed 64-byte string
                                    ' instead.
                                    EncodeRawAddress(intCodeCountBase, iOff)
                                    'Type of Packets
                                    EncodeRawByte(MacroCode.bytCodeType, intCodeCountBase)
                                    If (MacroCode.bytCodeType = Globals.g_bytCodeType.Normal) Then
                                        'Carrier divisor
                                        EncodeRawByte(MacroCode.bytCarrierDivisor, intCodeCountBase)
                                        'Code toggling
                                        EncodeRawByte(MacroCode.bytToggling, intCodeCountBase)

                                        'Packet 1
                                        If IsSomething(MacroCode.bytPacket1) Then
                                            For Each bytB In MacroCode.bytPacket1
                                                EncodeRawByte(bytB, intCodeCountBase)
                                            Next
                                        End If
                                        ' The end marker the decoder scans for; an empty packet is
                                        ' written as just &HFF, &HFF.
                                        EncodeRawInteger(&HFFFF, intCodeCountBase)
                                        EncodeRawInteger(MacroCode.intPacket1DeadTime, intCodeCountBase)

                                        'Packet 2
                                        If IsSomething(MacroCode.bytPacket2) Then
                                            For Each bytB In MacroCode.bytPacket2
                                                EncodeRawByte(bytB, intCodeCountBase)
                                            Next
                                        End If
                                        EncodeRawInteger(&HFFFF, intCodeCountBase)
                                        EncodeRawInteger(MacroCode.intPacket2DeadTime, intCodeCountBase)

                                        If MacroCode.bytToggling = Globals.g_bytCodeToggle.Yes Then
                                            'Packet 1
                                            If IsSomething(MacroCode.bytTogglePacket1) Then
                                                For Each bytB In MacroCode.bytTogglePacket1
                                                    EncodeRawByte(bytB, intCodeCountBase)
                                                Next
                                            End If
                                            EncodeRawInteger(&HFFFF, intCodeCountBase)
                                            EncodeRawInteger(MacroCode.intTogglePacket1DeadTime, intCodeCountBase)

                                            'Packet 2
                                            If IsSomething(MacroCode.bytTogglePacket2) Then
                                                For Each bytB In MacroCode.bytTogglePacket2
                                                    EncodeRawByte(bytB, intCodeCountBase)
                                                Next
                                            End If
                                            EncodeRawInteger(&HFFFF, intCodeCountBase)
                                            EncodeRawInteger(MacroCode.intTogglePacket2DeadTime, intCodeCountBase)
                                        End If
                                    Else
                                        EncodeRawString(MacroCode.strNorlaNorNetString, intCodeCountBase, 64)
                                    End If
                                    bFound = True
                                    Exit For
                                End If
                            Next
                            If bFound Then Exit For
                        End If
                    Next
                    If bFound Then Exit For
                Next
            Next
        End With
        ' The next section starts after the last code body.
        iOff = intCodeCountBase
    End Sub
#End Region

#Region "Decoders"
    Private Sub DecodeRawProjectName()
        ' Offset 6 is just after the 4 signature bytes and 2 version bytes.
        Dim iOff As Integer = 6
        m_strProjectName = DecodeRawString(iOff, 16)
        ' The file name is derived from the stored project name and then qualified; Open replaces
        ' both with the file actually opened.
        m_strFileName = m_strProjectName
        QualifyFileName(m_strFileName, g_intFileType.Config)
    End Sub
    Private Sub DecodeRawSystemVariables()
        Dim iOff As Integer
        With Me
            iOff = .m_intAddressSystemVariables
            .m_intSysVerNum = .DecodeRawInteger(iOff)
            .m_bytSysVerModified = .DecodeRawByte(iOff)
            .strSecurityCode = ""
            ' Keeps bytes 48 to 57 as digits and maps 32 to 41 to the same digits by adding 16, so
            ' byte 35 becomes "3". Any other byte is dropped, which can leave the code shorter
            ' than four characters.
            For i As Integer = 0 To 3
                Dim b As Byte = .DecodeRawByte(iOff)
                Select Case b
                    Case 48 To 57
                        .strSecurityCode &= Chr(b)
                    Case 32 To 41
                        .strSecurityCode &= Chr(b + 16)
                End Select
            Next
            .m_bytActiveSources = .DecodeRawByte(iOff)
        End With
    End Sub
    Private Sub DecodeRawSources()
        ' Reads three parallel tables with separate cursors: the 20-byte names, the gain bytes,
        ' and one component index per source from the extra-sources table.
        Dim iOff, iOffGain, iOffMisc As Integer
        Dim bytGain As Byte
        iOff = Me.m_intAddressSourceIDs
        iOffGain = Me.m_intAddressSourceGains
        iOffMisc = Me.m_intAddressExtraSources
        For i As Integer = 0 To 5
            objSources(i).strName = DecodeRawString(iOff, 20)
            objSources(i).boolDefined = (objSources(i).strName <> "")
            bytGain = DecodeRawByte(iOffGain)
            ' Only the low 7 bits of the gain byte are kept.
            objSources(i).bytGain = CByte(bytGain And &H7F)
            ' Format 1.0 and older store one gain byte per source, while later formats add a
            ' status byte, so iOffGain advances by 1 or 2 per source.
            If m_bytFileFormatMajor < 1 Or (m_bytFileFormatMajor = 1 And m_bytFileFormatMinor = 0) Then
                objSources(i).bytMonitorSourceStatus = clsSource.SourceStatusTypes.None
            Else
                objSources(i).bytMonitorSourceStatus = DecodeRawByte(iOffGain)
            End If
            objSources(i).bytComponentIndex = DecodeRawByte(iOffMisc)
        Next
    End Sub
    Private Sub DecodeRawMacroIDs()
        With Me
            Dim iOffMacroOffsetPointer, iOffMacroStringPointer As Integer
            Dim iSource As Integer
            Dim iMacro As Integer
            iOffMacroOffsetPointer = .m_intAddressMacroIDOffsets
            For iSource = 0 To 5
                For iMacro = 0 To 34
                    ' The stored offset is relative to m_intAddressMacroIDs and is added back
                    ' before the name is read.
                    iOffMacroStringPointer = DecodeRawInteger(iOffMacroOffsetPointer)
                    .objSources(iSource).objMacros(iMacro).strName = _
                            .DecodeRawString(iOffMacroStringPointer + .m_intAddressMacroIDs, 0)
                Next
            Next
        End With
    End Sub
    Private Sub DecodeRawSourceGains()
    End Sub
    Private Sub DecodeRawZoneSettings()
        Dim iOff As Integer
        With Me
            iOff = .m_intAddressZoneSettings
            Dim intMaxZones As Integer
            ' The file version decides whether 20 or 16 zone records are read, and whether the
            ' trailing slave byte is present.
            If .m_bytFileFormatMajor > 0 Or .m_bytFileFormatMinor > 3 Then
                intMaxZones = 20
            Else
                intMaxZones = 16
            End If
            Dim i As Integer
            Dim data As Integer
            For i = 0 To intMaxZones - 1
                .objZones(i).strDescription = .DecodeRawString(iOff, 16)
                ' Unary minus applies before \, so byte 40 gives -40 \ 2 = -20.
                .objZones(i).intMaxVolume = -(.DecodeRawByte(iOff)) \ 2
                ' A halved byte of 16 or more holds a negative balance in its upper bits, as
                ' produced by EncodeRawZoneSettings.
                data = .DecodeRawByte(iOff) \ 2
                If data >= 16 Then data = -(data \ 16)
                .objZones(i).intBalance = data
                data = .DecodeRawByte(iOff) \ 16
                If data > 8 Then data = -(data - 8)
                .objZones(i).intBassEQ = data
                data = .DecodeRawByte(iOff) \ 16
                If data > 8 Then data = -(data - 8)
                .objZones(i).intTrebleEQ = data
                data = .DecodeRawByte(iOff)
                .objZones(i).boolAutoDim = (data And &H1) <> 0
                .objZones(i).boolVolumeReset = (data And &H2) <> 0
                .objZones(i).boolDisableIR = (data And &H4) <> 0
                .objZones(i).boolDisableIRPassthrough = (data And &H8) <> 0
                .objZones(i).boolSecureMaster = (data And &H10) <> 0
                .objZones(i).boolSecureMenu = (data And &H20) <> 0
                .objZones(i).boolNoSourceOwnership = (data And &H40) <> 0
                .objZones(i).boolLoudnessCompensation = (data And &H80) <> 0
                .objZones(i).bytSourceEnable = .DecodeRawByte(iOff)
                data = .DecodeRawByte(iOff)
                For j As Integer = 0 To 3
                    If data And (&H1 << j) Then
                        .objZones(i).boolSourceGroup(j) = True
                    Else
                        .objZones(i).boolSourceGroup(j) = False
                    End If
                Next
                .objZones(i).intVolumeResetLevel = -.DecodeRawByte(iOff)
                ' Zero is taken as unset and replaced by -60.
                If .objZones(i).intVolumeResetLevel = 0 Then .objZones(i).intVolumeResetLevel = -60
                If .m_bytFileFormatMajor > 0 Or .m_bytFileFormatMinor > 3 Then
                    .objZones(i).intSlaveToZone = .DecodeRawByte(iOff)
                Else
                    .objZones(i).intSlaveToZone = 0
                End If
            Next
        End With
    End Sub
    Private Sub DecodeRawMacros()
        Dim bytB1, bytB2 As Byte
        Dim intCodeCount As Integer
        With Me
            Dim iSource, iMacro, iCode As Integer
            Dim iOffMacroOffsetPointer, iOffMacroPointer As Integer
            iOffMacroOffsetPointer = .m_intAddressMacroOffsets
            iOffMacroPointer = .m_intAddressMacros
            For iSource = 0 To 5
                For iMacro = 0 To 34
                    ' Each macro's record address comes from the 840-byte address table, which
                    ' overwrites the value set from m_intAddressMacros.
                    iOffMacroPointer = DecodeRawAddress(iOffMacroOffsetPointer)
                    ' Format major 0 packs the display mode into bit 7 of the count byte, leaving
                    ' the count in bits 0 to 6 (at most 127 codes). Later formats use separate
                    ' count and display bytes.
                    If m_bytFileFormatMajor = 0 Then
                        bytB1 = DecodeRawByte(iOffMacroPointer)
                        intCodeCount = bytB1 And &H7F
                        .objSources(iSource).objMacros(iMacro).bytDisplay = Globals.g_bytMacroDisplay.Once
                        If (bytB1 And &H80) Then
                            .objSources(iSource).objMacros(iMacro).bytDisplay = Globals.g_bytMacroDisplay.Forever
                        End If
                    Else
                        intCodeCount = .DecodeRawByte(iOffMacroPointer)
                        .objSources(iSource).objMacros(iMacro).bytDisplay = DecodeRawByte(iOffMacroPointer)
                    End If
                    .objSources(iSource).objMacros(iMacro).objCodes = Nothing
                    ' A nonzero count marks the macro defined and creates new code objects holding
                    ' only index, delay and repeats. DecodeRawCodes fills in the rest by matching
                    ' intCodeIndex.
                    If intCodeCount Then
                        .objSources(iSource).objMacros(iMacro).boolDefined = True
                        ReDim .objSources(iSource).objMacros(iMacro).objCodes(intCodeCount - 1)
                        For iCode = 0 To intCodeCount - 1
                            .objSources(iSource).objMacros(iMacro).objCodes(iCode) = New clsCode
                            bytB1 = DecodeRawByte(iOffMacroPointer)
                            bytB2 = DecodeRawByte(iOffMacroPointer)
                            ' Reverses the encoder's split: bit 0 of the second byte is bit 8 of
                            ' the index, and the remaining bits hold the delay.
                            .objSources(iSource).objMacros(iMacro).objCodes(iCode).intCodeIndex = bytB1 + (bytB2 And &H1) * 256
                            .objSources(iSource).objMacros(iMacro).objCodes(iCode).bytMacroDelay = CByte(bytB2 \ 2)
                            .objSources(iSource).objMacros(iMacro).objCodes(iCode).bytMacroRepeats = DecodeRawByte(iOffMacroPointer)
                        Next
                    Else
                        .objSources(iSource).objMacros(iMacro).bytDisplay = Globals.g_bytMacroDisplay.Once
                        .objSources(iSource).objMacros(iMacro).boolTested = False
                    End If
                    ' Display values above Never are not accepted and fall back to Once.
                    If .objSources(iSource).objMacros(iMacro).bytDisplay > Globals.g_bytMacroDisplay.Never Then
                        .objSources(iSource).objMacros(iMacro).bytDisplay = Globals.g_bytMacroDisplay.Once
                    End If
                Next
            Next
        End With
    End Sub
    ''' <summary>
    ''' For each stored code, reads its body through the address table and, in step, its 5-byte
    ''' record from the extra-codes table. It then copies the result into every macro code whose
    ''' intCodeIndex matches, building new packet arrays for each. Run after DecodeRawSources and
    ''' DecodeRawMacros, which set boolDefined and intCodeIndex.
    ''' </summary>
    Private Sub DecodeRawCodes()
        Dim iOffCode As Integer
        Dim iOffCount As Integer = m_intAddressCodeCount
        Dim iOffPointer, iOffExtra As Integer
        Dim intCodeCount As Integer = DecodeRawInteger(iOffCount)
        iOffPointer = m_intAddressCodePointers
        iOffExtra = m_intAddressExtraCodes
        Dim bytCarrierDivisor As Byte
        Dim bytCodeType As Globals.g_bytCodeType
        Dim bytComponentIndex As Byte
        Dim bytDefaultKey As Globals.g_bytDisplayPadKey
        Dim bytFunctionIndex, bytRepeat, bytTested As Byte
        Dim bytToggling As Globals.g_bytCodeToggle
        Dim intCode As Integer
        Dim intPacket1DeadTime, intPacket2DeadTime, intTogglePacket1DeadTime, intTogglePacket2DeadTime As Integer
        Dim listPacket1, listPacket2, listTogglePacket1, listTogglePacket2 As ArrayList
        Dim strFunction As String
        Dim strNorlaNorNetString As String
        Dim bytB, bytPrevious As Byte
        Dim iOffFunction, iOffFunctionPointer As Integer
        Dim intIndex As Integer
        For intCode = 0 To intCodeCount - 1
            iOffCode = DecodeRawAddress(iOffPointer)
            listPacket1 = New ArrayList
            listPacket2 = New ArrayList
            listTogglePacket1 = New ArrayList
            listTogglePacket2 = New ArrayList
            'Type of Packets
            bytCodeType = DecodeRawByte(iOffCode)
            If bytCodeType = Globals.g_bytCodeType.Normal Then
                'Carrier divisor
                bytCarrierDivisor = DecodeRawByte(iOffCode)
                'Code toggling
                bytToggling = DecodeRawByte(iOffCode)
                ' Any value but Yes is read as No, and only Yes makes the decoder read the two
                ' toggle packets.
                If bytToggling <> Globals.g_bytCodeToggle.Yes Then
                    bytToggling = Globals.g_bytCodeToggle.No
                End If
                'Packet 1 (ends with &HFFFF)
                bytB = 0
                ' Reads bytes until two consecutive &HFF. bytB starts at 0, so a single leading
                ' &HFF does not end the packet. The terminator pair stays in the list, which
                ' explains the Count - 3 bounds and the Count = 2 tests below.
                Do
                    bytPrevious = bytB
                    bytB = DecodeRawByte(iOffCode)
                    listPacket1.Add(bytB)
                Loop Until bytB = &HFF And bytPrevious = &HFF
                intPacket1DeadTime = DecodeRawInteger(iOffCode)
                'Packet 2 (ends with &HFFFF)
                bytB = 0
                Do
                    bytPrevious = bytB
                    bytB = DecodeRawByte(iOffCode)
                    listPacket2.Add(bytB)
                Loop Until bytB = &HFF And bytPrevious = &HFF
                intPacket2DeadTime = DecodeRawInteger(iOffCode)
                If bytToggling = Globals.g_bytCodeToggle.Yes Then
                    'Toggle packet 1
                    bytB = 0
                    Do
                        bytPrevious = bytB
                        bytB = DecodeRawByte(iOffCode)
                        listTogglePacket1.Add(bytB)
                    Loop Until bytB = &HFF And bytPrevious = &HFF
                    intTogglePacket1DeadTime = DecodeRawInteger(iOffCode)
                    'Toggle packet 2
                    bytB = 0
                    Do
                        bytPrevious = bytB
                        bytB = DecodeRawByte(iOffCode)
                        listTogglePacket2.Add(bytB)
                    Loop Until bytB = &HFF And bytPrevious = &HFF
                    intTogglePacket2DeadTime = DecodeRawInteger(iOffCode)
                End If
            Else
                strNorlaNorNetString = DecodeRawString(iOffCode, 64)
            End If
            'Extra code data
            bytComponentIndex = DecodeRawByte(iOffExtra)
            bytFunctionIndex = DecodeRawByte(iOffExtra)
            bytRepeat = DecodeRawByte(iOffExtra)
            bytTested = DecodeRawByte(iOffExtra)
            bytDefaultKey = DecodeRawByte(iOffExtra)
            ' Indexes below 192 name standard functions. Index 192 and up selects custom entry
            ' (index - 192) in the custom function address table, e.g. 194 reads the address at
            ' offset + 8 and so the third custom name. For a custom function the stored index is
            ' then set to 0.
            If bytFunctionIndex < 192 Then
                strFunction = cg_strStandardFunctions(bytFunctionIndex)
            Else
                'Custom function
                iOffFunctionPointer = m_intAddressExtraCustomFunctionOffsets + 4 * (bytFunctionIndex - 192)
                iOffFunction = DecodeRawAddress(iOffFunctionPointer)
                strFunction = DecodeRawString(iOffFunction, 0)
                bytFunctionIndex = 0
            End If
            'Hand the data to every macro code that uses this code
            For Each objSource As clsSource In objSources
                For Each objMacro As clsMacro In objSource.objMacros
                    If objSource.boolDefined And objMacro.boolDefined And IsSomething(objMacro.objCodes) Then
                        For Each objCode As clsCode In objMacro.objCodes
                            If objCode.intCodeIndex = intCode Then
                                objCode.bytComponentIndex = bytComponentIndex
                                objCode.bytFunctionIndex = bytFunctionIndex
                                objCode.strFunction = strFunction
                                objCode.bytRepeat = bytRepeat
                                objCode.bytTested = bytTested
                                objCode.bytDefaultKey = bytDefaultKey
                                objCode.bytToggling = bytToggling
                                objCode.bytCodeType = bytCodeType
                                objCode.bytCarrierDivisor = bytCarrierDivisor
                                If objCode.bytCodeType = Globals.g_bytCodeType.Normal Then
                                    ' A count of 2 means only the terminator was read, so the
                                    ' packet is Nothing. Otherwise the last two bytes are dropped:
                                    ' 5 bytes read give a 3-byte packet with upper bound 5 - 3 =
                                    ' 2.
                                    If listPacket1.Count = 2 Then
                                        objCode.bytPacket1 = Nothing
                                    Else
                                        ReDim objCode.bytPacket1(listPacket1.Count - 3)
                                        For intIndex = 0 To listPacket1.Count - 3
                                            objCode.bytPacket1(intIndex) = CByte(listPacket1(intIndex))
                                        Next
                                    End If
                                    objCode.intPacket1DeadTime = intPacket1DeadTime
                                    If listPacket2.Count = 2 Then
                                        objCode.bytPacket2 = Nothing
                                    Else
                                        ReDim objCode.bytPacket2(listPacket2.Count - 3)
                                        For intIndex = 0 To listPacket2.Count - 3
                                            objCode.bytPacket2(intIndex) = CByte(listPacket2(intIndex))
                                        Next
                                    End If
                                    objCode.intPacket2DeadTime = intPacket2DeadTime
                                    If bytToggling = Globals.g_bytCodeToggle.Yes Then
                                        If listTogglePacket1.Count = 2 Then
                                            objCode.bytTogglePacket1 = Nothing
                                        Else
                                            ReDim objCode.bytTogglePacket1(listTogglePacket1.Count - 3)
                                            For intIndex = 0 To listTogglePacket1.Count - 3
                                                objCode.bytTogglePacket1(intIndex) = CByte(listTogglePacket1(intIndex))
                                            Next
                                        End If
                                        objCode.intTogglePacket1DeadTime = intTogglePacket1DeadTime
                                        If listTogglePacket2.Count = 2 Then
                                            objCode.bytTogglePacket2 = Nothing
                                        Else
                                            ReDim objCode.bytTogglePacket2(listTogglePacket2.Count - 3)
                                            For intIndex = 0 To listTogglePacket2.Count - 3
                                                objCode.bytTogglePacket2(intIndex) = CByte(listTogglePacket2(intIndex))
                                            Next
                                        End If
                                        objCode.intTogglePacket2DeadTime = intTogglePacket2DeadTime
                                    Else
                                        ' Codes that do not toggle lose any toggle packets they
                                        ' held.
                                        objCode.bytTogglePacket1 = Nothing
                                        objCode.bytTogglePacket2 = Nothing
                                    End If
                                    objCode.strNorlaNorNetString = Nothing
                                Else
                                    objCode.strNorlaNorNetString = strNorlaNorNetString
                                End If
                            End If
                        Next
                    End If
                Next
            Next
        Next
    End Sub
#End Region

#Region "Encoders"
    ''' <summary>
    ''' Custom component type table: a count byte, then count addresses, then the strings. Only the
    ''' list entries after the first 16 are stored, so two custom types give a count of 2 and 8
    ''' bytes of addresses.
    ''' </summary>
    Private Sub EncodeRawExtraComponentTypes(ByRef iOff As Integer)
        m_intAddressExtraCustomComponentTypeCount = iOff
        EncodeRawByte(CByte(listComponentTypes.Count - 16), iOff)
        Dim intPointer As Integer
        Dim objData As String
        m_intAddressExtraCustomComponentTypeOffsets = iOff
        intPointer = iOff + (listComponentTypes.Count - 16) * 4
        m_intAddressExtraCustomComponentTypes = intPointer
        If listComponentTypes.Count > 16 Then
            For Each objData In listComponentTypes.GetRange(16, listComponentTypes.Count - 16)
                EncodeRawAddress(intPointer, iOff)
                EncodeRawString(objData, intPointer, 0)
            Next
        End If
        iOff = intPointer
    End Sub
    Private Sub EncodeRawExtraComponents(ByRef iOff As Integer)
        m_intAddressExtraComponentCount = iOff
        ' The component count is stored in one byte.
        EncodeRawByte(CByte(listComponents.Count), iOff)
        Dim intPointer As Integer
        Dim objData As String
        Dim intIndex As Integer
        Dim bytType As Globals.g_bytStandardComponentType
        m_intAddressExtraComponentOffsets = iOff
        intPointer = iOff + (listComponents.Count * 4)
        m_intAddressExtraComponents = intPointer
        For Each objData In listComponents
            ' Splits the key at its last NUL. The part after it is the type key, and the part
            ' before it is make, NUL, model, which EncodeRawString writes as two zero-terminated
            ' strings because the NUL character encodes as 0.
            intIndex = objData.LastIndexOf(vbNullChar)
            bytType = CByte(objData.Substring(intIndex + 1))
            ' Custom type keys (above 16) become (key - 16) Or &H80, so key 17 becomes &H81.
            ' DecodeRawExtraComponents maps that back to custom table entry (1 - 1) = 0.
            If bytType > 16 Then
                'Set the field to point at a string table with custom types
                bytType = CByte(bytType - 16) Or &H80
            End If
            EncodeRawAddress(intPointer, iOff)
            EncodeRawByte(bytType, intPointer)
            EncodeRawString(objData.Substring(0, intIndex), intPointer, 0)
        Next
        iOff = intPointer
    End Sub
    Private Sub EncodeRawExtraCustomFunctions(ByRef iOff As Integer)
        m_intAddressExtraCustomFunctionCount = iOff
        ' Same layout as the custom type table, for the functions after the 161 preloaded ones;
        ' MemoryUsage reads this count byte.
        EncodeRawByte(CByte(listFunctions.Count - 161), iOff)
        Dim intPointer As Integer
        Dim objData As String
        m_intAddressExtraCustomFunctionOffsets = iOff
        intPointer = iOff + ((listFunctions.Count - 161) * 4)
        m_intAddressExtraCustomFunctions = intPointer
        If listFunctions.Count > 161 Then
            For Each objData In listFunctions.GetRange(161, listFunctions.Count - 161)
                EncodeRawAddress(intPointer, iOff)
                EncodeRawString(objData, intPointer, 0)
            Next
        End If
        iOff = intPointer
    End Sub
    Private Sub EncodeRawExtraSources(ByRef iOff As Integer)
        Dim intComponent As Integer
        Dim objSource As clsSource
        m_intAddressExtraSources = iOff
        For Each objSource In objSources
            ' Looks up each source's component; not found (-1) or above 255 is stored as &HFF.
            ' DecodeRawSources reads this byte into bytComponentIndex.
            intComponent = FindComponent(objSource.strMake, objSource.strModel, _
                      objSource.bytType, objSource.strCustomType)
            If intComponent < 0 Or intComponent > &HFF Then intComponent = &HFF
            EncodeRawByte(CByte(intComponent), iOff)
        Next
    End Sub
    Private Sub EncodeRawExtraCodes(ByRef iOff As Integer)
        Dim intFunction As Integer
        Dim bFound As Boolean
        m_intAddressExtraCodes = iOff
        ' One 5-byte record per shared code index, found in the same order EncodeRawCodes uses, so
        ' record k belongs to body k: component index, function index, repeat, tested and default
        ' key.
        For Code As Integer = 0 To listCodes.Count - 1
            bFound = False
            For Each Source As clsSource In objSources
                For Each Macro As clsMacro In Source.objMacros
                    If Source.boolDefined And Macro.boolDefined And IsSomething(Macro.objCodes) Then
                        For Each MacroCode As clsCode In Macro.objCodes
                            'A code that we should emit?
                            If (Code = FindCode(MacroCode.strMake, _
                                          MacroCode.strModel, _
                                          MacroCode.bytType, _
                                          MacroCode.strCustomType, _
                                          MacroCode.strFunction)) Then
                                EncodeRawByte(CByte(FindComponent(MacroCode.strMake, _
                                      MacroCode.strModel, _
                                      MacroCode.bytType, _
                                      MacroCode.strCustomType)), iOff)
                                intFunction = FindFunction(MacroCode.strFunction)
                                ' Custom functions move from list index 161 and up to 192 and up,
                                ' e.g. 163 becomes 194, matching the decoder's 192 threshold.
                                If intFunction >= 161 Then
                                    'It's a custom function so move it into the custom range
                                    intFunction = intFunction - 161 + 192
                                End If
                                EncodeRawByte(CByte(intFunction), iOff)
                                EncodeRawByte(MacroCode.bytRepeat, iOff)
                                EncodeRawByte(MacroCode.bytTested, iOff)
                                EncodeRawByte(MacroCode.bytDefaultKey, iOff)
                                bFound = True
                                Exit For
                            End If
                        Next
                        If bFound Then Exit For
                    End If
                Next
                If bFound Then Exit For
            Next
        Next
    End Sub
    Private Sub EncodeRawSourceData(ByRef iOff As Integer)
        Dim objSource As clsSource
        m_intAddressSourceData = iOff
        ' One code-type byte per source, which is decoded only for format 1.2 and later.
        For Each objSource In objSources
            EncodeRawByte(objSource.bytCodeType, iOff)
        Next
    End Sub
    Private Sub EncodeRawFirmware(ByRef iOff As Integer)
        ' Layout: a 2-byte version and 61440 bytes of data, then a 2-byte version and 15360 bytes
        ' of data.
        m_intAddressFirmwareCopies = iOff
        EncodeRawInteger(m_intFirmwareMPU_Version, iOff)
        EncodeRawData(m_bytFirmwareMPU_Data, iOff)
        EncodeRawInteger(m_intFirmwareDPD_Version, iOff)
        EncodeRawData(m_bytFirmwareDPD_Data, iOff)
    End Sub
#End Region

#Region "Decoders"
    Private Sub DecodeRawExtraComponentTypes()
    End Sub
    Private Sub DecodeRawExtraComponents()
        Dim bytType As Globals.g_bytStandardComponentType
        Dim intComponentCount, iOffComponent As Integer
        ' Reads each component (type byte, make, model) and applies it to every source and macro
        ' code whose bytComponentIndex equals its position. Those indexes come from
        ' DecodeRawSources and DecodeRawCodes, which must run first.
        Dim iOffPointer As Integer = m_intAddressExtraComponentOffsets
        Dim iOffCount As Integer = m_intAddressExtraComponentCount
        Dim iOffCustomType, iOffCustomTypePointer As Integer
        Dim strMake, strModel, strCustomType As String
        Dim intComponent As Integer
        intComponentCount = DecodeRawByte(iOffCount)
        For intComponent = 0 To intComponentCount - 1
            iOffComponent = DecodeRawAddress(iOffPointer)
            bytType = DecodeRawByte(iOffComponent)
            strMake = DecodeRawString(iOffComponent, 0)
            strModel = DecodeRawString(iOffComponent, 0)
            If (bytType And &H80) <> 0 Then
                'The type points at the string table with custom types
                iOffCustomTypePointer = m_intAddressExtraCustomComponentTypeOffsets + ((bytType And &H7F) - 1) * 4
                iOffCustomType = DecodeRawAddress(iOffCustomTypePointer)
                strCustomType = DecodeRawString(iOffCustomType, 0)
                bytType = Globals.g_bytStandardComponentType.Custom
            Else
                strCustomType = ""
            End If
            For Each objSource As clsSource In objSources
                If objSource.bytComponentIndex = CByte(intComponent) Then
                    objSource.strMake = strMake
                    objSource.strModel = strModel
                    objSource.bytType = bytType
                    objSource.strCustomType = strCustomType
                End If
                For Each objMacro As clsMacro In objSource.objMacros
                    If IsSomething(objMacro.objCodes) Then
                        For Each objCode As clsCode In objMacro.objCodes
                            If objCode.bytComponentIndex = CByte(intComponent) Then
                                objCode.strMake = strMake
                                objCode.strModel = strModel
                                objCode.bytType = bytType
                                objCode.strCustomType = strCustomType
                            End If
                        Next
                    End If
                Next
            Next
        Next
    End Sub
    Private Sub DecodeRawExtraCustomFunctions()
    End Sub
    Private Sub DecodeRawExtraSources()
    End Sub
    Private Sub DecodeRawExtraCodes()
    End Sub
    Private Sub DecodeRawSourceData()
        With Me
            Dim iOff As Integer
            ' Only from format 1.2 on; for older files the sources keep the code type they already
            ' had.
            If .m_bytFileFormatMajor > 1 Or (.m_bytFileFormatMajor = 1 And .m_bytFileFormatMinor >= 2) Then
                iOff = .m_intAddressSourceData
                For iSource As Integer = 0 To 5
                    If .m_bytFileFormatMajor > 1 Or (.m_bytFileFormatMajor = 1 And .m_bytFileFormatMinor >= 2) Then
                        .objSources(iSource).bytCodeType = .DecodeRawByte(iOff)
                    Else
                        .objSources(iSource).bytCodeType = Globals.g_bytCodeType.Normal
                    End If
                Next
            End If
        End With
    End Sub
    Private Sub DecodeRawFirmware()
        Dim iOff As Integer = m_intAddressFirmwareCopies
        ' The mirror of EncodeRawFirmware, with copies as long as GetFirmware reads from a file.
        m_intFirmwareMPU_Version = DecodeRawInteger(iOff)
        ' Reallocating to the exact size replaces the array left by construction or GetFirmware.
        ReDim m_bytFirmwareMPU_Data(c_intMPUFirmwareSize - 1)
        Array.Copy(m_bytRaw, iOff, m_bytFirmwareMPU_Data, 0, c_intMPUFirmwareSize)
        iOff += c_intMPUFirmwareSize
        m_intFirmwareDPD_Version = DecodeRawInteger(iOff)
        ReDim m_bytFirmwareDPD_Data(c_intDPDFirmwareSize - 1)
        Array.Copy(m_bytRaw, iOff, m_bytFirmwareDPD_Data, 0, c_intDPDFirmwareSize)
        ' Marks the used length that Length and MemoryUsage report.
        m_intAddressEnd = iOff + c_intDPDFirmwareSize
    End Sub
#End Region

#Region "Encoder"
    Private Sub EncodeRawAddresses(ByRef iOff As Integer)
        ' Writes 34 section addresses in a fixed order into the 136 bytes EncodeRaw reserved.
        ' DecodeRawAddresses reads them in the same order and only reads the last two for format
        ' 1.2 and later, so a new section must be added at the end.
        m_intAddressAddresses = iOff
        EncodeRawAddress(m_intAddressSignature, iOff)
        EncodeRawAddress(m_intAddressProjectName, iOff)
        EncodeRawAddress(m_intAddressAddresses, iOff)
        EncodeRawAddress(m_intAddressKeypadXEE_Length, iOff)
        EncodeRawAddress(m_intAddressKeypadXEE, iOff)
        EncodeRawAddress(m_intAddressSystemVariables, iOff)
        EncodeRawAddress(m_intAddressSourceIDs, iOff)
        EncodeRawAddress(m_intAddressMacroIDOffsets, iOff)
        EncodeRawAddress(m_intAddressMacroIDs, iOff)
        EncodeRawAddress(m_intAddressKeypadXEE_End, iOff)
        EncodeRawAddress(m_intAddressSourceGains, iOff)
        EncodeRawAddress(m_intAddressZonePointers, iOff)
        EncodeRawAddress(m_intAddressZoneSettings, iOff)
        EncodeRawAddress(m_intAddressMacroOffsets, iOff)
        EncodeRawAddress(m_intAddressMacros, iOff)
        EncodeRawAddress(m_intAddressCodeCount, iOff)
        EncodeRawAddress(m_intAddressCodePointers, iOff)
        EncodeRawAddress(m_intAddressCodes, iOff)
        EncodeRawAddress(m_intAddressFirmwareAccessEnd, iOff)
        EncodeRawAddress(m_intAddressExtraData, iOff)
        EncodeRawAddress(m_intAddressExtraCustomComponentTypeCount, iOff)
        EncodeRawAddress(m_intAddressExtraCustomComponentTypeOffsets, iOff)
        EncodeRawAddress(m_intAddressExtraCustomComponentTypes, iOff)
        EncodeRawAddress(m_intAddressExtraComponentCount, iOff)
        EncodeRawAddress(m_intAddressExtraComponentOffsets, iOff)
        EncodeRawAddress(m_intAddressExtraComponents, iOff)
        EncodeRawAddress(m_intAddressExtraCustomFunctionCount, iOff)
        EncodeRawAddress(m_intAddressExtraCustomFunctionOffsets, iOff)
        EncodeRawAddress(m_intAddressExtraCustomFunctions, iOff)
        EncodeRawAddress(m_intAddressExtraSources, iOff)
        EncodeRawAddress(m_intAddressExtraCodes, iOff)
        EncodeRawAddress(m_intAddressFirmwareCopies, iOff)
        EncodeRawAddress(m_intAddressSourceData, iOff)
        EncodeRawAddress(m_intAddressFirmwareCRCs, iOff)
    End Sub
#End Region
#Region "Decoder"
    Private Sub DecodeRawAddresses()
        ' The table starts at offset 22, after the 6-byte signature and the 16-byte project name.
        Dim iOff As Integer
        'Jump to the beginning of the address block
        iOff = 6 + 16                                   'Size of signature and project name
        'Move through the list extracting all the addresses
        m_intAddressSignature = DecodeRawAddress(iOff)
        m_intAddressProjectName = DecodeRawAddress(iOff)
        m_intAddressAddresses = DecodeRawAddress(iOff)
        m_intAddressKeypadXEE_Length = DecodeRawAddress(iOff)
        m_intAddressKeypadXEE = DecodeRawAddress(iOff)
        m_intAddressSystemVariables = DecodeRawAddress(iOff)
        m_intAddressSourceIDs = DecodeRawAddress(iOff)
        m_intAddressMacroIDOffsets = DecodeRawAddress(iOff)
        m_intAddressMacroIDs = DecodeRawAddress(iOff)
        m_intAddressKeypadXEE_End = DecodeRawAddress(iOff)
        m_intAddressSourceGains = DecodeRawAddress(iOff)
        m_intAddressZonePointers = DecodeRawAddress(iOff)
        m_intAddressZoneSettings = DecodeRawAddress(iOff)
        m_intAddressMacroOffsets = DecodeRawAddress(iOff)
        m_intAddressMacros = DecodeRawAddress(iOff)
        m_intAddressCodeCount = DecodeRawAddress(iOff)
        m_intAddressCodePointers = DecodeRawAddress(iOff)
        m_intAddressCodes = DecodeRawAddress(iOff)
        m_intAddressFirmwareAccessEnd = DecodeRawAddress(iOff)
        m_intAddressExtraData = DecodeRawAddress(iOff)
        m_intAddressExtraCustomComponentTypeCount = DecodeRawAddress(iOff)
        m_intAddressExtraCustomComponentTypeOffsets = DecodeRawAddress(iOff)
        m_intAddressExtraCustomComponentTypes = DecodeRawAddress(iOff)
        m_intAddressExtraComponentCount = DecodeRawAddress(iOff)
        m_intAddressExtraComponentOffsets = DecodeRawAddress(iOff)
        m_intAddressExtraComponents = DecodeRawAddress(iOff)
        m_intAddressExtraCustomFunctionCount = DecodeRawAddress(iOff)
        m_intAddressExtraCustomFunctionOffsets = DecodeRawAddress(iOff)
        m_intAddressExtraCustomFunctions = DecodeRawAddress(iOff)
        m_intAddressExtraSources = DecodeRawAddress(iOff)
        m_intAddressExtraCodes = DecodeRawAddress(iOff)
        m_intAddressFirmwareCopies = DecodeRawAddress(iOff)
        ' These two entries exist only from format 1.2 on; for older files the previous values
        ' remain.
        If m_bytFileFormatMajor > 1 Or (m_bytFileFormatMajor = 1 And m_bytFileFormatMinor >= 2) Then
            m_intAddressSourceData = DecodeRawAddress(iOff)
            m_intAddressFirmwareCRCs = DecodeRawAddress(iOff)
        End If
    End Sub
#End Region

#Region "Firmware code"

    ''' <summary>
    ''' Empties the tables before an encode but keeps the preloaded entries, the first 16 component
    ''' types and the first 161 functions, so standard indexes never shift.
    ''' </summary>
    Private Sub ClearLists()
        listComponents.Clear()
        listCodes.Clear()
        'Get rid of any custom component types
        If listComponentTypes.Count > 16 Then
            listComponentTypes.RemoveRange(16, _
                                listComponentTypes.Count - 16)
        End If
        'Get rid of any Custom function indexes
        If listFunctions.Count > 161 Then
            listFunctions.RemoveRange(161, _
                                        listFunctions.Count - 161)
        End If
    End Sub

    ''' <summary>
    ''' For each of the two firmware kinds, lists the files that match a wildcard name in the
    ''' firmware directory. It lower-cases and sorts their base names and takes the last one. The
    ''' version is the character at position 14 times 256 plus the two at 16 and 17 (the wildcard
    ''' positions), so "2" and "05" give 517. That file's bytes and CRC replace the stored ones;
    ''' when nothing matches, the previous data remain.
    ''' </summary>
    Private Sub GetFirmware()
        'Most recent firmware
        Dim strFirmwareMPU_Filename As String = "NorlaNorMPU_Iv?_??"
        'Find the most recent firmware image
        QualifyFileName(strFirmwareMPU_Filename, g_intFileType.Firmware)
        Dim arrstrMPU_FirmwareImages() As String = IO.Directory.GetFiles(IO.Path.GetDirectoryName(strFirmwareMPU_Filename), IO.Path.GetFileName(strFirmwareMPU_Filename))
        Dim strMPU_CurrentFirmwareImage As String
        Dim fsMPU As IO.FileStream
        Dim brMPU As IO.BinaryReader
        Dim fsDPD As IO.FileStream
        Dim brDPD As IO.BinaryReader
        Dim i As Integer
        If IsSomething(arrstrMPU_FirmwareImages) And arrstrMPU_FirmwareImages.GetLength(0) <> 0 Then
            For i = 0 To arrstrMPU_FirmwareImages.GetUpperBound(0)
                arrstrMPU_FirmwareImages(i) = IO.Path.GetFileNameWithoutExtension(arrstrMPU_FirmwareImages(i)).ToLower
            Next
            Array.Sort(arrstrMPU_FirmwareImages)
            strMPU_CurrentFirmwareImage = arrstrMPU_FirmwareImages(arrstrMPU_FirmwareImages.GetUpperBound(0))
            ' CInt throws if those characters are not numeric.
            m_intFirmwareMPU_Version = (CInt(strMPU_CurrentFirmwareImage.Substring(14, 1)) * &H100 + CInt(strMPU_CurrentFirmwareImage.Substring(16, 2)))
            QualifyFileName(strMPU_CurrentFirmwareImage, g_intFileType.Firmware)
            fsMPU = New IO.FileStream(strMPU_CurrentFirmwareImage, IO.FileMode.Open, IO.FileAccess.Read)
            brMPU = New IO.BinaryReader(fsMPU)
            m_bytFirmwareMPU_Data = brMPU.ReadBytes(c_intMPUFirmwareSize)
            brMPU.Close()
            fsMPU.Close()
            m_intFirmwareMPU_CRC = clsExternalComm.CalcCRC(m_bytFirmwareMPU_Data)
        End If
        Dim strFirmwareDPD_Filename As String = "NorlaNorDPD_Iv?_??"
        QualifyFileName(strFirmwareDPD_Filename, g_intFileType.Firmware)
        Dim arrstrDPD_FirmwareImages() As String = IO.Directory.GetFiles(IO.Path.GetDirectoryName(strFirmwareDPD_Filename), IO.Path.GetFileName(strFirmwareDPD_Filename))
        Dim strDPD_CurrentFirmwareImage As String
        If IsSomething(arrstrDPD_FirmwareImages) And arrstrDPD_FirmwareImages.GetLength(0) <> 0 Then
            For i = 0 To arrstrDPD_FirmwareImages.GetUpperBound(0)
                arrstrDPD_FirmwareImages(i) = IO.Path.GetFileNameWithoutExtension(arrstrDPD_FirmwareImages(i)).ToLower
            Next
            Array.Sort(arrstrDPD_FirmwareImages)
            strDPD_CurrentFirmwareImage = arrstrDPD_FirmwareImages(arrstrDPD_FirmwareImages.GetUpperBound(0))
            m_intFirmwareDPD_Version = (CInt(strDPD_CurrentFirmwareImage.Substring(14, 1)) * &H100 + CInt(strDPD_CurrentFirmwareImage.Substring(16, 2)))
            QualifyFileName(strDPD_CurrentFirmwareImage, g_intFileType.Firmware)
            fsDPD = New IO.FileStream(strDPD_CurrentFirmwareImage, IO.FileMode.Open, IO.FileAccess.Read)
            brDPD = New IO.BinaryReader(fsDPD)
            m_bytFirmwareDPD_Data = brDPD.ReadBytes(c_intDPDFirmwareSize)
            brDPD.Close()
            fsDPD.Close()
            m_intFirmwareDPD_CRC = clsExternalComm.CalcCRC(m_bytFirmwareDPD_Data)
        End If
    End Sub

#End Region

#Region "Functions"
    ''' <summary>
    ''' Rebuilds m_bytRaw from the object model. Order matters: EncodeRawSourceIDs sets boolDefined,
    ''' and EncodeRawMacros fills the lookup tables that later sections count and search. The
    ''' address table and keypad length are filled in last, once all offsets are known. With
    ''' boolCheckModified, a changed image sets the modified flag and re-encodes; the nested call
    ''' skips the comparison because the flag is already set.
    ''' </summary>
    Private Function EncodeRaw(Optional ByVal boolCheckModified As Boolean = True) As Boolean
        Dim objCheck(cm_intRawLength - 1) As Byte

        Dim iOff As Integer
        ClearLists()
        ' Snapshot of the previous image for the change check.
        Array.Copy(m_bytRaw, objCheck, cm_intRawLength)
        iOff = 0
        'Generate the raw image from here on...
        EncodeRawSignature(iOff)
        EncodeRawProjectName(iOff)
        m_intAddressAddresses = iOff
        ' Reserves 136 bytes (34 four-byte addresses) for EncodeRawAddresses.
        iOff += 136
        'Encode size of keypad record
        m_intAddressKeypadXEE_Length = iOff
        iOff += 2
        m_intAddressKeypadXEE = iOff
        EncodeRawSystemVariables(iOff)
        EncodeRawSourceIDs(iOff)
        EncodeRawMacroIDs(iOff)
        ' Inclusive end of the keypad block: the last byte of the macro names.
        m_intAddressKeypadXEE_End = iOff - 1
        EncodeRawSourceGains(iOff)
        EncodeRawZoneSettings(iOff)
        EncodeRawMacros(iOff)
        EncodeRawCodes(iOff)
        m_intAddressFirmwareAccessEnd = iOff - 1
        m_intAddressExtraData = iOff
        EncodeRawExtraComponentTypes(iOff)
        EncodeRawExtraComponents(iOff)
        EncodeRawExtraCustomFunctions(iOff)
        EncodeRawExtraSources(iOff)
        EncodeRawExtraCodes(iOff)
        EncodeRawSourceData(iOff)
        'Get the most recent firmware in the FirmwareDirectory
        GetFirmware()
        EncodeRawFirmwareCRCs(iOff)
        EncodeRawFirmware(iOff)
        m_intAddressEnd = iOff

        'Now that we know how far the data goes out, write the addresses of each key section
        'so we can encode sections individually at a later time
        iOff = m_intAddressAddresses
        EncodeRawAddresses(iOff)

        'Calculate the size of keypad data
        iOff = m_intAddressKeypadXEE_Length
        ' The length runs from the 2-byte length field through KeypadXEE_End inclusive.
        EncodeRawInteger(m_intAddressKeypadXEE_End - m_intAddressKeypadXEE_Length + 1, iOff)

        If boolCheckModified Then
            If Not m_bytSysVerModified Then
                'If anything changed, then update the SysVer
                For i As Integer = 0 To cm_intRawLength - 1
                    If objCheck(i) <> m_bytRaw(i) Then
                        m_bytSysVerModified = 1
                        ' Re-encoding stores the flag byte as 1, so the written image records the
                        ' change.
                        Return EncodeRaw()
                    End If
                Next
            End If
        End If

        'All done
        Return True
    End Function
    ''' <summary>
    ''' Rejects an image whose signature differs or whose version is newer than this code writes.
    ''' Otherwise it decodes the project name, the address table and then the sections in encode
    ''' order, since later decoders use fields set by earlier ones. Finally it marks the version as
    ''' current, so the next encode writes the current format.
    ''' </summary>
    Public Function DecodeRaw() As Boolean
        'Check the signature.  If it doesn't at least pass signature then there's no
        'sense in continuing.
        DecodeRawSignature()
        If m_bytSignature(0) <> cm_bytSignature0 OrElse _
          m_bytSignature(1) <> cm_bytSignature1 OrElse _
          m_bytSignature(2) <> cm_bytSignature2 OrElse _
          m_bytSignature(3) <> cm_bytSignatureCode Then
            'The data are not a recognizable config file
            Return False
        End If

        'If the major version numbers disagree and RAW is greater or the minor versions
        'disagree and RAW is greater, then we don't know this config format and we can't
        'open it because Configurator will probably corrupt this upons save.
        If (m_bytFileFormatMajor > cm_bytCurrentFileFormatMajor) Or _
           ((m_bytFileFormatMajor = cm_bytCurrentFileFormatMajor) And (m_bytFileFormatMinor > cm_bytCurrentFileFormatMinor)) Then
            'Can't use this version.  Abort.
            MessageBox.Show( _
              "Configuration file is a version newer than this version of Configurator understands.  Please visit www.audiosystems.example to retrieve the current version.", _
              "Error Reading Configuration File", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End If

        'Start getting data out.  Note that the DecodeRaw functions do not take length
        'which is a change from the old encoders.  As long as the Address records are
        'done in order, just walking the list will extract data in the proper order AND
        'position.
        'Get the project name
        DecodeRawProjectName()
        'Get the addresses
        DecodeRawAddresses()
        'Now decode the data in the order that we encoded..this lets us move around in 
        'multiple arrays without worrying about side effects.
        'Get the key system variables
        DecodeRawSystemVariables()
        DecodeRawSources()
        DecodeRawMacroIDs()
        DecodeRawSourceGains()
        DecodeRawZoneSettings()
        DecodeRawMacros()
        DecodeRawCodes()
        DecodeRawExtraComponentTypes()
        DecodeRawExtraComponents()
        DecodeRawExtraCustomFunctions()
        DecodeRawExtraSources()
        DecodeRawExtraCodes()
        DecodeRawSourceData()
        DecodeRawFirmwareCRCs()
        DecodeRawFirmware()
        ' From here the version-dependent branches treat the loaded data as current format.
        m_bytFileFormatMinor = cm_bytCurrentFileFormatMinor
        m_bytFileFormatMajor = cm_bytCurrentFileFormatMajor
        ' ****************************************************************************
        ' *** IF MODIFYING THIS FUNCTION, REMEMBER TO MODIFY THE ENCODE FUNCTION!   ***
        ' ***                            THEY MUST BE IN SYNC!                     ***
        ' ****************************************************************************
        Return True
    End Function

    'Write the file
    Private Function WriteRaw(ByVal strFileName As String) As Boolean
        Dim fs As IO.FileStream
        Dim bw As IO.BinaryWriter
        ' Writes the whole buffer, not just Length bytes; FileMode.Create replaces any existing
        ' file.
        fs = New IO.FileStream(strFileName, IO.FileMode.Create, IO.FileAccess.Write)
        bw = New IO.BinaryWriter(fs)
        bw.Write(m_bytRaw)
        bw.Close()
        fs.Close()
        Return True
    End Function

    'Read file to m_bytRaw()
    Private Function ReadRaw(ByVal strFileName As String) As Boolean
        Dim fs As IO.FileStream
        Dim br As IO.BinaryReader
        Dim intLength As Integer
        ' A missing file returns False and leaves m_bytRaw untouched.
        If Not IO.File.Exists(strFileName) Then Return False
        'Read the file
        fs = New IO.FileStream(strFileName, IO.FileMode.Open, IO.FileAccess.Read)
        br = New IO.BinaryReader(fs)
        intLength = CInt(fs.Length)
        ' The buffer takes the file's length, which can differ from cm_intRawLength.
        m_bytRaw = br.ReadBytes(intLength)
        br.Close()
        fs.Close()
        Return True
    End Function

    ''' <summary>
    ''' Creates every source and zone object. It preloads listFunctions with every standard
    ''' function, and listComponentTypes with every standard type except entry 0, so custom types
    ''' are appended after them.
    ''' </summary>
    Public Sub New()
        'New instance of ConfigData
        Dim i As Integer
        For i = objSources.GetLowerBound(0) To objSources.GetUpperBound(0)
            objSources(i) = New clsSource
        Next
        For i = objZones.GetLowerBound(0) To objZones.GetUpperBound(0)
            objZones(i) = New clsZone
        Next
        listComponents = New ArrayList
        listFunctions = New ArrayList
        Dim strCode As String
        For Each strCode In cg_strStandardFunctions
            listFunctions.Add(strCode)
        Next
        listCodes = New ArrayList
        listComponentTypes = New ArrayList
        Dim strComponentType As String
        For Each strComponentType In cg_strStandardComponentTypes
            If strComponentType <> cg_strStandardComponentTypes(0) Then
                listComponentTypes.Add(strComponentType)
            End If
        Next
    End Sub

    'Open the file from disk
    Public Function Open(ByVal strFileName As String) As Boolean
        ' QualifyFileName adjusts the name in place before it is stored.
        QualifyFileName(strFileName, g_intFileType.Config)
        m_strFileName = strFileName
        'Create it if it does not exist; save an empty project 
        If IO.File.Exists(m_strFileName) Then
            ' Existence was just checked; whether the image is usable is decided by DecodeRaw.
            ReadRaw(m_strFileName)
            'MUST Decode BEFORE enforcing any R/O
            If Not DecodeRaw() Then Return False
            ' The project name and file decoded from the image are replaced by the file opened, so
            ' a renamed file shows its new name and is saved where it was opened.
            m_strProjectName = IO.Path.GetFileNameWithoutExtension(strFileName)
            m_strFileName = strFileName
            ' A read-only file still loads; it only sets m_boolReadOnly and shows a notice.
            If IO.File.GetAttributes(strFileName) And IO.FileAttributes.ReadOnly Then
                m_boolReadOnly = True
                MessageBox.Show("This configuration file is Read-Only." & _
                  "  No changes can be made to this configuration." & _
                  "  To make changes, first save this configuration under a different name" & _
                  " (File->Save As...)", "Read-Only Configuration", MessageBoxButtons.OK, _
                  MessageBoxIcon.Information)
            Else
                m_boolReadOnly = False
            End If
        Else
            ' A missing file is created by saving the current state under that name.
            m_strProjectName = IO.Path.GetFileNameWithoutExtension(strFileName)
            Me.Save()
        End If
        Return True
    End Function

    'Save the file to disk
    Public Function Save(Optional ByVal strFileName As String = Nothing) As Boolean
        ' Without a current file name nothing is written, so Open must have run first.
        If IsNothing(m_strFileName) OrElse m_strFileName = "" Then Return False
        If IsSomething(strFileName) AndAlso strFileName <> "" Then
            ' The new name is taken only once the file is to be written under it.
            QualifyFileName(strFileName, g_intFileType.Config)
            If IO.File.Exists(strFileName) Then
                ' The existing file is opened into a separate instance only to show its version in
                ' the prompt.
                Dim objExistingConfiguration As New clsConfigData
                Dim intResult As DialogResult
                Dim strMessage As String
                objExistingConfiguration.Open(strFileName)
                strMessage = "Overwrite existing configuration?" & vbCrLf & vbCrLf & _
                             "Filename: " & IO.Path.GetFileNameWithoutExtension(strFileName) & vbCrLf & _
                             "New version: " & Me.SysVerNumString & vbCrLf & _
                             "Existing version: " & objExistingConfiguration.SysVerNumString & vbCrLf
                intResult = MessageBox.Show(strMessage, "Configuration File already exists", _
                                            MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, _
                                            MessageBoxDefaultButton.Button1)
                Select Case intResult
                    ' No asks for another name and saves under it through a recursive call, which
                    ' repeats the overwrite check.
                    Case DialogResult.No 'They wanted to save with a different name
                        Dim strFilter As String = "*"
                        Dim strInitialDirectory As String
                        QualifyFileName(strFilter, g_intFileType.Config)
                        strInitialDirectory = IO.Path.GetDirectoryName(strFileName)
                        g_objMain.dlgSaveFileConfig.InitialDirectory = strInitialDirectory
                        If g_objMain.dlgSaveFileConfig.ShowDialog() <> DialogResult.Cancel Then
                            strFilter = g_objMain.dlgSaveFileConfig.FileName
                            QualifyFileName(strFilter, g_intFileType.Config)
                            Return Me.Save(strFilter)
                        Else
                            Return False
                        End If

                    Case DialogResult.Cancel
                        Return False

                    Case DialogResult.Yes
                        ' They meant it
                        'Drop out and save normally
                    Case Else
                End Select
            End If
            ' Reached for a name with no existing file, or after the user answers Yes.
            m_strFileName = strFileName
            m_strProjectName = IO.Path.GetFileNameWithoutExtension(m_strFileName)
        End If
        ' This encode runs the change check, so it may set the modified flag before the image is
        ' written.
        EncodeRaw()
        WriteRaw(m_strFileName)
        ' Refreshes the status bar with the usage summary from the image just written.
        g_objMain.sbpMemory.Text = MemoryUsage
        Return True
    End Function

#End Region

#Region "Safe updates to SysVer"
    ''' <summary>
    ''' For a read-only configuration it only re-encodes without the check. Otherwise, when an
    ''' earlier encode flagged a change, it increments the version, clears the flag, re-encodes
    ''' without the check and saves. Save's own encode then normally finds the image unchanged, so
    ''' the flag stays clear, e.g. "3 (Modified)" becomes "4".
    ''' </summary>
    Public Sub UpdateSysVer()
        'ONLY call this when you change data...
        'Generally, updates are made by something that is updating a data field.

        If IsReadOnly Then
            EncodeRaw(False)
        Else
            If m_bytSysVerModified Then
                'The encode has an iterative update to SysVer based on whether the
                'new image is the same as the original
                m_intSysVerNum += 1
                m_bytSysVerModified = 0
                EncodeRaw(False)
                Save()
            End If
        End If

    End Sub
#End Region

End Class
