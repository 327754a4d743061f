' Reads, edits and writes one IR code library kept as a fixed-layout binary file: a signature and
' format version, a file-name field, a component block, a 16-bit code count, then one 256-byte
' slot per code. Read takes the name from the path, then calls ReadSignature, ReadComponent,
' ReadCodeCount and ReadCodes in that order. That order matters because the version bytes steer
' how strings, carrier, toggle and packets are decoded, and the component block fixes the layout
' of every slot. Write stamps the current version and calls the matching Write* methods in the
' same order. Between those calls the codes live as clsIRCode objects in m_objIRCodes, and the
' nested class packs, unpacks, compares and times packet data and imports hex text.
Option Strict On
Option Explicit On 

Imports System.IO
Imports System.Net

''' <summary>
''' One instance holds one library in memory. The stream, reader and writer fields are set only
''' while Read or Write runs, so the public Read* and Write* field methods work only when called
''' from inside those two.
''' </summary>
Public Class clsIRCodeFile
#Region "File I/O code"
'Purpose: Manage .nci IR code library files
'         These files contain IR Code information in binary format
'         This class provides the definitions and routines to support .nci file I/O

    Private Const cm_bytSignature0 As Byte = &H4E           'Expected signature in first 3 bytes of file
    Private Const cm_bytSignature1 As Byte = &H55
    Private Const cm_bytSignature2 As Byte = &H56
    ''' <summary>
    ''' Read expects this value in the fourth signature byte of any file not marked version 0.1; a
    ''' 0.1 file must carry 1 there instead.
    ''' </summary>
    Private Const cm_bytSignatureCode As Byte = &H2
    ''' <summary>
    ''' The constructors start with these values and Write stamps them before saving, so a new or
    ''' just-saved library reports the current format; Read replaces them with the file's own
    ''' values.
    ''' </summary>
    Private Const cm_bytCurrentFileFormatMajor As Byte = &H0    'File format major and minor version numbers
    Private Const cm_bytCurrentFileFormatMinor As Byte = &H2

    ''' <summary>
    ''' Opened by Read or Write, which close them and set them back to Nothing in their Finally
    ''' blocks.
    ''' </summary>
    Private m_objFileStream As FileStream
    Private m_objBinaryReader As BinaryReader
    Private m_objBinaryWriter As BinaryWriter
    ''' <summary>
    ''' Set by the property setters, DeleteCode and Init, and cleared after a Read or Write
    ''' completes; the Modified property also checks each code's own flag.
    ''' </summary>
    Private m_boolModified As Boolean = False
    ''' <summary>
    ''' Taken from the file's read-only attribute in Read and cleared by Copy; AddCode, DeleteCode,
    ''' Write and Rename refuse to act while it is set.
    ''' </summary>
    Private m_boolReadOnly As Boolean = False

    'File Map
    '4 bytes:   Signature (NUV/2)
    '20 bytes:  (unused)
    Private Const m_offsetSignature As Integer = 0
    ''' <summary>
    ''' Four bytes created by the constructors; ReadSignature overwrites them in place with the
    ''' file's bytes, and WriteSignature writes back whatever the array holds.
    ''' </summary>
    Private m_bytSignature() As Byte
    ''' <summary>
    ''' Version 0.1 is tested throughout the read path: it selects CR-terminated strings, a fixed
    ''' carrier divisor, remapped toggle values and packet timings scaled by 4.
    ''' </summary>
    Private m_bytFileFormatMinor As Byte
    Private m_bytFileFormatMajor As Byte
    '16 bytes:  (unused)
    ' Component
    '32 bytes:  File Name
    Private Const m_offsetFileName As Integer = 16
    ''' <summary>
    ''' Name without folder or extension. When it is empty or Nothing, FileName falls back to
    ''' "Make.Model".
    ''' </summary>
    Private m_strFileName As String
    '128 bytes  (unused)
    ' Component Information
    '32 bytes:  Make
    '32 bytes:  Model
    '1 byte:    Type
    '32 bytes:  Custom Type name
    '1 byte:    Carrier Frequency Divisor; 0 = default
    '1 byte:    Toggle Codes (Yes/No)
    '1 byte:    Standard/Norlanor IR Code packets
    '30 bytes:  (unused)
    Private Const m_offsetComponent As Integer = 256
    ''' <summary>
    ''' Each string goes into a 32-byte field, so at most 31 characters survive a save.
    ''' </summary>
    Private m_strMake As String
    Private m_strModel As String
    Private m_bytType As g_bytStandardComponentType
    Private m_strCustomType As String
    ''' <summary>
    ''' 0 asks for the default carrier; the Carrier property returns 0 in that case instead of a
    ''' frequency.
    ''' </summary>
    Private m_bytCarrierDivisor As Byte
    ''' <summary>
    ''' Decides file-wide whether each code slot also holds the two toggle packets, both when
    ''' writing and when reading.
    ''' </summary>
    Private m_bytToggle As g_bytCodeToggle
    ''' <summary>
    ''' File-wide layout for every slot; WriteCode and ReadCode follow this value, not the
    ''' bytCodeType of each code.
    ''' </summary>
    Private m_bytCodeType As g_bytCodeType

    ' IR Code Data
    '2 bytes:   Code count
    '14 bytes:  (unused)
    Private Const m_offsetCodeCount As Integer = 510
    ' Array of IR codes immediately follows offset CodeOffset
    '     Each code defined as follows:
    '32 bytes:  Function Name
    '1 byte:    Repeat count
    '1 byte:    Tested
    '1 byte:    Default Pad Key
    'Standard:
    '   variable # bytes: Packet 1     (IR code)
    '   2 bytes:          (unused)
    '   2 bytes  :        Dead time (state == low) between packet 1 and packet 2
    '   variable # bytes: Packet 2     (IR code)
    '   2 bytes:          (unused)
    '   2 bytes  :        Dead time (state == low) after packet 2
    '   variable # bytes: Toggle packet 1     (IR code)
    '   2 bytes:          (unused)
    '   2 bytes  :        Dead time (state == low) after toggle packet 1
    '   variable # bytes: Toggle packet 2     (IR code)
    '   2 bytes:          (unused)
    '   2 bytes  :        Dead time (state == low) after toggle packet 2
    'Norlanor:
    '   64 bytes:         Norlanor command and data
    '
    ' Each array block is of fixed length 256 bytes
    Private Const m_offsetCodes As Integer = 512
    ''' <summary>
    ''' Code i starts at 512 + 256 * i, so slot positions never depend on how long earlier packets
    ''' were.
    ''' </summary>
    Private Const m_offsetCodeLength As Integer = 256
    ''' <summary>
    ''' Kept as Nothing when the library has no codes, never as an empty array; AddCode, DeleteCode
    ''' and ReadCodeCount all keep to this, and CodeCount relies on it.
    ''' </summary>
    Private m_objIRCodes() As clsIRCode

    Public ReadOnly Property WriteProtected() As Boolean
        Get
            Return m_boolReadOnly
        End Get
    End Property

    ''' <summary>
    ''' Adds a copy of objIRCode, or refreshes it if that very object is already stored. Returns the
    ''' stored instance, or Nothing when the library is write-protected.
    ''' </summary>
    Public Function AddCode(ByVal objIRCode As clsIRCode) As clsIRCode
        Dim boolExists As Boolean
        Dim objCode As clsIRCode
        Dim objAddedCode As clsIRCode

        If WriteProtected = True Then
            ' Read only so function returns nothing
            Return Nothing
        End If

        'Is this code already in the list?
        boolExists = False
        ' The match is by object identity, so a different object with the same function name is
        ' appended as a further code.
        If IsSomething(m_objIRCodes) Then
            For Each objCode In m_objIRCodes
                If objCode Is objIRCode Then
                    'Update existing code with modified code
                    objCode.Copy(objIRCode)
                    objAddedCode = objCode
                    boolExists = True
                End If
            Next objCode
        End If

        If Not boolExists Then
            'Code not in list
            'Add new code to end of array
            If IsNothing(m_objIRCodes) Then
                ReDim m_objIRCodes(0 To 0)
            Else
                ' Grows the array by one and keeps the existing entries; with 3 codes the bounds
                ' become 0 to 3 and the new code goes in slot 3.
                ReDim Preserve m_objIRCodes(0 To m_objIRCodes.GetLength(0))
            End If

            ' A fresh object is stored and filled by Copy, so the caller's object is not the one
            ' in the list. Packet arrays are shared by reference, because Copy assigns them.
            m_objIRCodes(m_objIRCodes.GetUpperBound(0)) = New clsIRCode
            m_objIRCodes(m_objIRCodes.GetUpperBound(0)).Copy(objIRCode)
            objAddedCode = m_objIRCodes(m_objIRCodes.GetUpperBound(0))
        End If

        ' Callers should keep this returned instance for later DeleteCode calls, since DeleteCode
        ' matches by identity.
        Return objAddedCode
    End Function

    ''' <summary>
    ''' Builds a standard code from separate packets and dead times, then stores it through the
    ''' object overload. Packets left as Nothing are written as empty packets.
    ''' </summary>
    Public Function AddCode( _
                ByVal strFunction As String, _
                Optional ByVal bytRepeat As Byte = 0, _
                Optional ByVal bytTested As Byte = 0, _
                Optional ByVal bytDefaultKey As g_bytDisplayPadKey = g_bytDisplayPadKey.Undefined, _
                Optional ByVal bytPacket1() As Byte = Nothing, _
                Optional ByVal intPacket1DeadTime As Integer = 0, _
                Optional ByVal bytPacket2() As Byte = Nothing, _
                Optional ByVal intPacket2DeadTime As Integer = 0, _
                Optional ByVal bytTogglePacket1() As Byte = Nothing, _
                Optional ByVal intTogglePacket1DeadTime As Integer = 0, _
                Optional ByVal bytTogglePacket2() As Byte = Nothing, _
                Optional ByVal intTogglePacket2DeadTime As Integer = 0 _
                       ) As clsIRCode

        Dim objIRCode As New clsIRCode

        objIRCode.strFunction = strFunction
        objIRCode.bytRepeat = bytRepeat
        objIRCode.bytTested = bytTested
        objIRCode.bytDefaultKey = bytDefaultKey

        objIRCode.bytPacket1 = bytPacket1
        objIRCode.intPacket1DeadTime = intPacket1DeadTime

        objIRCode.bytPacket2 = bytPacket2
        objIRCode.intPacket2DeadTime = intPacket2DeadTime

        objIRCode.bytTogglePacket1 = bytTogglePacket1
        objIRCode.intTogglePacket1DeadTime = intTogglePacket1DeadTime

        objIRCode.bytTogglePacket2 = bytTogglePacket2
        objIRCode.intTogglePacket2DeadTime = intTogglePacket2DeadTime

        ' Marked Normal so IsEmpty looks at the packets and not at strNorlaNorNet.
        objIRCode.bytCodeType = g_bytCodeType.Normal
        objIRCode.strNorlaNorNet = Nothing

        Return Me.AddCode(objIRCode)

    End Function

    ''' <summary>
    ''' Builds a NorlaNorNet code that carries only a function name and a command string, with all
    ''' packet fields cleared.
    ''' </summary>
    Public Function AddCode(ByVal strFunction As String, ByVal strNorlaNorNet As String) As clsIRCode

        Dim objIRCode As New clsIRCode

        objIRCode.strFunction = strFunction
        objIRCode.bytRepeat = 0
        objIRCode.bytTested = 0
        objIRCode.bytDefaultKey = g_bytDisplayPadKey.Undefined

        objIRCode.bytCodeType = g_bytCodeType.NorlaNorNet
        objIRCode.strNorlaNorNet = strNorlaNorNet

        objIRCode.bytPacket1 = Nothing
        objIRCode.intPacket1DeadTime = 0
        objIRCode.bytPacket2 = Nothing
        objIRCode.intPacket2DeadTime = 0

        objIRCode.bytTogglePacket1 = Nothing
        objIRCode.intTogglePacket1DeadTime = 0
        objIRCode.bytTogglePacket2 = Nothing
        objIRCode.intTogglePacket2DeadTime = 0

        Return Me.AddCode(objIRCode)

    End Function

    ''' <summary>
    ''' Removes objIRCode, found by identity, and sets the file-level modified flag. Does nothing
    ''' when the library is write-protected.
    ''' </summary>
    Public Sub DeleteCode(ByVal objIRCode As clsIRCode)
        Dim objTempArray() As clsIRCode
        Dim iCode As Integer
        Dim iSrcIndex As Integer
        Dim iDestIndex As Integer

        If WriteProtected Then
            Return          ' Read only
        End If

        ' With one code left, the list is cleared outright, so CodeCount becomes 0 and IRCodes
        ' returns Nothing.
        If m_objIRCodes.GetLength(0) = 1 Then
            m_objIRCodes = Nothing
            m_boolModified = True
        Else
            ' Sized for exactly one fewer entry, so the copy loop relies on objIRCode appearing
            ' once in the list.
            ReDim objTempArray(0 To m_objIRCodes.GetLength(0) - 2)
            iDestIndex = 0
            For iSrcIndex = 0 To m_objIRCodes.GetLength(0) - 1
                ' Identity comparison; a code equal by name but held as another object is kept.
                If m_objIRCodes(iSrcIndex) IsNot objIRCode Then
                    objTempArray(iDestIndex) = m_objIRCodes(iSrcIndex)
                    iDestIndex += 1
                End If
            Next

            ' Copies the survivors back into a fresh m_objIRCodes, so references other callers
            ' hold to the old array no longer reflect the list.
            ReDim m_objIRCodes(0 To objTempArray.GetLength(0) - 1)
            For iCode = 0 To objTempArray.GetLength(0) - 1
                m_objIRCodes(iCode) = objTempArray(iCode)
            Next

            objTempArray = Nothing
            m_boolModified = True
        End If
    End Sub

    Private Sub WriteByte(ByVal v As Byte)
        m_objBinaryWriter.Write(v)
    End Sub

    Private Function ReadByte() As Byte
        Return m_objBinaryReader.ReadByte
    End Function

    ''' <summary>
    ''' Writes the low 16 bits, low byte first; for example 1000 is written as E8 then 03.
    ''' </summary>
    Private Sub WriteInteger(ByVal v As Integer)
        WriteByte(CByte(v And &HFF))
        WriteByte(CByte((v \ &H100) And &HFF))
    End Sub

    ''' <summary>
    ''' Reverses WriteInteger as an unsigned value from 0 to 65535; E8 03 reads back as 232 + 256 *
    ''' 3 = 1000.
    ''' </summary>
    Private Function ReadInteger() As Integer
        Dim v1 As Byte
        Dim v2 As Byte

        v1 = ReadByte()
        v2 = ReadByte()
        Return v1 + (256 * v2)
    End Function

    ''' <summary>
    ''' iLen = 0 writes a NUL-terminated string of any length. For a fixed field, longer text is cut
    ''' to iLen - 1 characters so that at least one NUL lands in the field, because ReadString cuts
    ''' at the first NUL. Each character is stored as one byte.
    ''' </summary>
    Private Sub WriteString(ByVal s As String, ByVal iLen As Integer)
        Dim i As Integer

        ' Variable-length strings need the NUL because ReadString with iLen = 0 reads until it
        ' finds one.
        If iLen = 0 Then
            'Append terminating <nul> if variable length string
            s = s + Chr(0)
        ElseIf s.Length >= iLen Then
            ' Example: "ABCDEFGH" in a 4-byte field is stored as "ABC" followed by one NUL.
            s = s.Substring(0, iLen - 1)
        End If

        'Pad to minimum length
        Do While s.Length < iLen
            ' Padding to the full field width keeps the writer positioned exactly at the next
            ' field.
            s = s + Chr(0)
        Loop

        'Save string
        With m_objBinaryWriter
            For i = 0 To s.Length - 1
                ' Each character becomes one byte through its Asc code.
                .Write(CByte(Asc(s(i))))
            Next
        End With
    End Sub

    ''' <summary>
    ''' iLen = 0 reads a terminated string of any length. Any other iLen reads exactly iLen bytes,
    ''' so the reader ends at the start of the next field whatever the text length, and the result
    ''' is then cut at the terminator.
    ''' </summary>
    Private Function ReadString(ByVal iLen As Integer) As String
        Dim s As String
        Dim i As Integer
        Dim v As Byte

        If iLen = 0 Then
            'Null terminated variable length string
            If m_bytFileFormatMajor = 0 And m_bytFileFormatMinor = 1 Then
                's format 0.1 strings terminated with carriage return character
                Do
                    ' Version 0.1 files end strings with a carriage return (13) instead of NUL.
                    v = ReadByte()
                    s = s + Chr(v)
                Loop While v <> 13  'until <cr>
            Else
                Do
                    v = ReadByte()
                    s = s + Chr(v)
                Loop Until v = 0    'until <nul>
            End If
        Else
            'Fixed length string
            With m_objBinaryReader
                ' All iLen bytes are consumed even after the terminator, which keeps the following
                ' fixed-offset fields aligned.
                For i = 0 To iLen - 1
                    v = ReadByte()
                    s = s + Chr(v)
                Next
            End With
        End If

        ' The terminator and anything after it, including padding, are dropped from the returned
        ' text.
        If m_bytFileFormatMajor = 0 And m_bytFileFormatMinor = 1 Then
            's format 0.1 strings terminated with carriage return character
            s = s.Substring(0, s.IndexOf(ControlChars.Cr))
        Else
            s = s.Substring(0, s.IndexOf(ControlChars.NullChar))
        End If

        Return s
    End Function

    ''' <summary>
    ''' Writes six bytes at offset 0: the four signature bytes, then major and minor version.
    ''' </summary>
    Public Sub WriteSignature()
        Dim v As Byte

        m_objBinaryWriter.Seek(m_offsetSignature, SeekOrigin.Begin)
        For Each v In m_bytSignature
            WriteByte(v)
        Next
        WriteByte(m_bytFileFormatMajor)
        WriteByte(m_bytFileFormatMinor)
    End Sub

    ''' <summary>
    ''' Reads into the array made by the constructor, so that array must exist first; the version
    ''' bytes read here steer every later read.
    ''' </summary>
    Public Sub ReadSignature()
        Dim i As Integer

        m_objBinaryReader.BaseStream.Seek(m_offsetSignature, SeekOrigin.Begin)
        For i = 0 To 3
            m_bytSignature(i) = ReadByte()
        Next
        m_bytFileFormatMajor = ReadByte()
        m_bytFileFormatMinor = ReadByte()
    End Sub

    ''' <summary>
    ''' The name occupies bytes 16 to 47. Read does not call ReadFileName; it takes the name from
    ''' the path it opened.
    ''' </summary>
    Public Sub WriteFileName()
        m_objBinaryWriter.Seek(m_offsetFileName, SeekOrigin.Begin)
        WriteString(m_strFileName, 32)
    End Sub

    Public Sub ReadFileName()
        m_objBinaryReader.BaseStream.Seek(m_offsetFileName, SeekOrigin.Begin)
        m_strFileName = ReadString(32)
    End Sub

    ''' <summary>
    ''' Layout from offset 256: make 256–287, model 288–319, type 320, custom type 321–352, carrier
    ''' divisor 353, toggle 354, code type 355.
    ''' </summary>
    Public Sub WriteComponent()
        m_objBinaryWriter.Seek(m_offsetComponent, SeekOrigin.Begin)

        'Make
        WriteString(m_strMake, 32)

        'Model
        WriteString(m_strModel, 32)

        'Type
        WriteByte(CByte(m_bytType))

        'Custom type
        WriteString(m_strCustomType, 32)

        'Carrier
        WriteByte(m_bytCarrierDivisor)

        'Toggle
        WriteByte(CByte(m_bytToggle))

        'Standard/Norlanor IR Code type
        WriteByte(CByte(m_bytCodeType))
    End Sub

    ''' <summary>
    ''' Must run after ReadSignature, because the version decides the carrier and toggle handling
    ''' and whether the code-type byte exists.
    ''' </summary>
    Public Sub ReadComponent()
        m_objBinaryReader.BaseStream.Seek(m_offsetComponent, SeekOrigin.Begin)

        'Make
        m_strMake = ReadString(32)

        'Model
        m_strModel = ReadString(32)

        'Type
        m_bytType = CType(ReadByte, g_bytStandardComponentType)

        'Custom type
        m_strCustomType = ReadString(32)

        'Carrier
        m_bytCarrierDivisor = ReadByte()
        ' The divisor byte is still read to keep the position, then replaced with the single value
        ' used by 0.1 files.
        If m_bytFileFormatMajor = 0 And m_bytFileFormatMinor = 1 Then
            'Only 1 divisor value in s file
            m_bytCarrierDivisor = &HBD
        End If

        'Toggle
        m_bytToggle = CType(ReadByte, g_bytCodeToggle)
        ' For 0.1 files, Yes becomes No, No stays No, and any other stored value becomes Yes.
        If m_bytFileFormatMajor = 0 And m_bytFileFormatMinor = 1 Then
            'Toggle function removed in s 0.1 file
            If m_bytToggle = g_bytCodeToggle.Yes Then
                m_bytToggle = g_bytCodeToggle.No
            ElseIf m_bytToggle = g_bytCodeToggle.No Then      ' No change needed
            Else
                m_bytToggle = g_bytCodeToggle.Yes
            End If
        End If

        ' Standard/Norlanor IR Code type
        If m_bytFileFormatMinor > 1 Then
            ' Type defined for format 0.2 and later files
            m_bytCodeType = CType(ReadByte, g_bytCodeType)
        Else
            ' Type field did not exist before format 0.2
            m_bytCodeType = g_bytCodeType.Normal
        End If
    End Sub

    ''' <summary>
    ''' Count of codes as two bytes at offset 510, just before the first code slot at 512.
    ''' </summary>
    Public Sub WriteCodeCount()
        m_objBinaryWriter.Seek(m_offsetCodeCount, SeekOrigin.Begin)
        WriteInteger(CodeCount)
    End Sub

    ''' <summary>
    ''' Sizes m_objIRCodes to the stored count, with every entry Nothing until ReadCodes fills it,
    ''' so this must run before ReadCodes.
    ''' </summary>
    Public Sub ReadCodeCount()
        Dim i As Integer

        m_objBinaryReader.BaseStream.Seek(m_offsetCodeCount, SeekOrigin.Begin)
        i = ReadInteger()

        If i <> 0 Then
            ' A count of 3 gives bounds 0 to 2; CodeCount then reports 3 for the ReadCodes loop.
            ReDim m_objIRCodes(0 To i - 1)
        Else
            m_objIRCodes = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Code i starts at 512 + 256 * i; for example, code 3 starts at 1280. The 35 header bytes
    ''' leave 221 bytes in the slot. That allows 213 packet bytes without toggles or 205 with
    ''' toggles, after the 4-byte trailers. A NorlaNorNet code uses 99 bytes.
    ''' </summary>
    Public Sub WriteCode(ByVal iCode As Integer)
        Dim v As Byte

        'Function name
        m_objBinaryWriter.Seek(m_offsetCodes + (iCode * m_offsetCodeLength), SeekOrigin.Begin)
        ' The slot starts with the 32-byte function name, then three single bytes, giving the
        ' 35-byte header.
        WriteString(m_objIRCodes(iCode).strFunction, 32)

        'Repeat count
        WriteByte(m_objIRCodes(iCode).bytRepeat)

        'Tested
        WriteByte(m_objIRCodes(iCode).bytTested)

        'Default key
        WriteByte(CByte(m_objIRCodes(iCode).bytDefaultKey))

        ' Codes whose file-wide type is neither Normal nor NorlaNorNet get only the 35-byte
        ' header.
        If m_bytCodeType = g_bytCodeType.Normal Then
            ' Packet 1
            If IsSomething(m_objIRCodes(iCode).bytPacket1) Then
                For Each v In m_objIRCodes(iCode).bytPacket1
                    WriteByte(v)
                Next
            End If
            ' The 255 255 pair ends the packet even when the packet is empty; ReadCode then sees
            ' only those two bytes and sets the packet to Nothing.
            WriteByte(&HFF)
            WriteByte(&HFF)
            ' Dead time is written as two bytes, so only values up to 65535 come back unchanged.
            WriteInteger(m_objIRCodes(iCode).intPacket1DeadTime)

            ' Packet 2
            If IsSomething(m_objIRCodes(iCode).bytPacket2) Then
                For Each v In m_objIRCodes(iCode).bytPacket2
                    WriteByte(v)
                Next
            End If
            WriteByte(&HFF)
            WriteByte(&HFF)
            WriteInteger(m_objIRCodes(iCode).intPacket2DeadTime)

            ' Toggle packets are written only when the library-wide toggle is Yes, and ReadCode
            ' follows the same rule to stay in step.
            If m_bytToggle = g_bytCodeToggle.Yes Then
                ' Toggle packet 1
                If IsSomething(m_objIRCodes(iCode).bytTogglePacket1) Then
                    For Each v In m_objIRCodes(iCode).bytTogglePacket1
                        WriteByte(v)
                    Next
                End If
                WriteByte(&HFF)
                WriteByte(&HFF)
                WriteInteger(m_objIRCodes(iCode).intTogglePacket1DeadTime)

                ' Toggle packet 2
                If IsSomething(m_objIRCodes(iCode).bytTogglePacket2) Then
                    For Each v In m_objIRCodes(iCode).bytTogglePacket2
                        WriteByte(v)
                    Next
                End If
                WriteByte(&HFF)
                WriteByte(&HFF)
                WriteInteger(m_objIRCodes(iCode).intTogglePacket2DeadTime)
            End If
        ElseIf m_bytCodeType = g_bytCodeType.NorlaNorNet Then
            ' NorlaNorNet command and data
            WriteString(m_objIRCodes(iCode).strNorlaNorNet, 64)
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds code iCode from its slot. Needs ReadSignature and ReadComponent first, for version,
    ''' toggle and code type, and ReadCodeCount to size the array.
    ''' </summary>
    Public Sub ReadCode(ByVal iCode As Integer)
        Dim iLen As Integer
        Dim objBytes As ArrayList
        Dim bytLast As Byte
        Dim bytPrevious As Byte
        Dim i As Integer

        bytLast = 0
        objBytes = New ArrayList

        'Function name
        m_objBinaryReader.BaseStream.Seek(m_offsetCodes + (iCode * m_offsetCodeLength), SeekOrigin.Begin)
        ' Each read creates a new object, so the code starts with its modified flag clear.
        m_objIRCodes(iCode) = New clsIRCode
        m_objIRCodes(iCode).strFunction = ReadString(32)

        'Repeat count
        m_objIRCodes(iCode).bytRepeat = ReadByte()

        'Tested
        m_objIRCodes(iCode).bytTested = ReadByte()

        'Default key
        m_objIRCodes(iCode).bytDefaultKey = CType(ReadByte, g_bytDisplayPadKey)

        'Standard/Norlanor IR Code type
        m_objIRCodes(iCode).bytCodeType = CodeType

        ' IR Code
        If m_bytCodeType = g_bytCodeType.Normal Then
            ' Standard IR Code
            ' Packet 1
            objBytes.Clear()
            ' Resetting to 0 keeps a 255 left over from the previous packet from pairing with the
            ' first byte of this one.
            bytLast = 0
            ' A packet ends at the first pair of consecutive 255 bytes. bytPrevious holds the previous
            ' byte, and it starts at 0 so that a lone 255 in the first position cannot end the loop.
            Do
                bytPrevious = bytLast
                bytLast = ReadByte
                ' For 0.1 files each byte b is rescaled to 4 * b; for example b = 50 gives one
                ' byte 200.
                If m_bytFileFormatMajor = 0 And m_bytFileFormatMinor = 1 Then
                    ' Conversion needed for 0.1 file
                    ' Expand count to units of 1/57600 seconds
                    iLen = 4 * bytLast
                    ' A raw 255 is kept unscaled so the two-byte terminator still ends the loop.
                    If bytLast = 255 Then
                        objBytes.Add(bytLast)
                    ElseIf iLen > 254 Then
                        ' Defer expansion to packing
                        objBytes.Add(CByte(0))
                        ' Example: b = 100 gives 400 = &H190, stored as 0, &H90, &H01, the same
                        ' three-byte escape that UnpackPacket expands.
                        objBytes.Add(CByte(iLen And &HFF))
                        objBytes.Add(CByte((iLen >> 8) And &HFF))
                    Else
                        objBytes.Add(CByte(iLen))
                    End If
                Else
                    objBytes.Add(bytLast)    ' No change 
                End If
            Loop While (bytLast <> 255) Or (bytPrevious <> 255)
            ' Only the terminator pair was read, so the packet is stored as Nothing, which is how
            ' empty packets are written.
            If objBytes.Count = 2 Then
                m_objIRCodes(iCode).bytPacket1 = Nothing
            Else
                ' Copy non-empty IR packet 
                ReDim m_objIRCodes(iCode).bytPacket1(0 To objBytes.Count - 3)
                ' Copies every byte but the last two, so the stored packet never includes the 255
                ' 255 terminator.
                For i = 0 To objBytes.Count - 3   ' skip terminator and code size
                    m_objIRCodes(iCode).bytPacket1(i) = CByte(objBytes(i))
                Next i
            End If

            ' get dead time after last byte in msec
            m_objIRCodes(iCode).intPacket1DeadTime = ReadInteger
            ' Example: a 0.1 dead time of 250 becomes 1000, in the same units as the packet
            ' values.
            If m_bytFileFormatMajor = 0 And m_bytFileFormatMinor = 1 Then
                ' Scale 0.1 dead time to units of 1/57600 seconds
                m_objIRCodes(iCode).intPacket1DeadTime *= 4
            End If

            ' Packet 2
            objBytes.Clear()
            ' Packet 2 uses the same terminator rule and 0.1 rescaling as packet 1.
            bytLast = 0
            Do
                bytPrevious = bytLast
                bytLast = ReadByte
                If m_bytFileFormatMajor = 0 And m_bytFileFormatMinor = 1 Then
                    ' No change needed for 0.2 files
                    ' Scale 0.1 count in units of 1/57600 seconds
                    iLen = 4 * bytLast
                    If bytLast = 255 Then
                        objBytes.Add(bytLast)
                    ElseIf iLen > 254 Then
                        ' Defer expansion to packing
                        objBytes.Add(CByte(0))
                        objBytes.Add(CByte(iLen And &HFF))
                        objBytes.Add(CByte((iLen >> 8) And &HFF))
                    Else
                        objBytes.Add(CByte(iLen))
                    End If
                Else
                    objBytes.Add(bytLast)    ' No change
                End If
            Loop While (bytLast <> 255) Or (bytPrevious <> 255)
            ' An empty second packet comes back as Nothing, which the Duration property treats as
            ' no second packet.
            If objBytes.Count = 2 Then
                m_objIRCodes(iCode).bytPacket2 = Nothing
            Else
                ReDim m_objIRCodes(iCode).bytPacket2(0 To objBytes.Count - 3)
                For i = 0 To objBytes.Count - 3   ' skip terminator and code size
                    m_objIRCodes(iCode).bytPacket2(i) = CByte(objBytes(i))
                Next i
            End If

            ' get dead time after last byte in msec
            m_objIRCodes(iCode).intPacket2DeadTime = ReadInteger
            If m_bytFileFormatMajor = 0 And m_bytFileFormatMinor = 1 Then
                ' Scale 0.1 dead time to units of 1/57600 seconds
                m_objIRCodes(iCode).intPacket2DeadTime *= 4
            End If

            ' Optional toggle packet
            If m_bytToggle = g_bytCodeToggle.Yes Then
                ' Toggle packet 1
                objBytes.Clear()
                ' Toggle packets are decoded exactly like packets 1 and 2, and they are present
                ' only when the file-wide toggle is Yes.
                bytLast = 0
                Do
                    bytPrevious = bytLast
                    bytLast = ReadByte
                    If m_bytFileFormatMajor = 0 And m_bytFileFormatMinor = 1 Then
                        ' Conversion needed for 0.1 file
                        ' Expand count to units of 1/57600 seconds
                        iLen = 4 * bytLast
                        If bytLast = 255 Then
                            objBytes.Add(bytLast)
                        ElseIf iLen > 254 Then
                            ' Defer expansion to packing
                            objBytes.Add(CByte(0))
                            objBytes.Add(CByte(iLen And &HFF))
                            objBytes.Add(CByte((iLen >> 8) And &HFF))
                        Else
                            objBytes.Add(CByte(iLen))
                        End If
                    Else
                        objBytes.Add(bytLast)    ' No change
                    End If
                Loop While (bytLast <> 255) Or (bytPrevious <> 255)
                If objBytes.Count = 2 Then
                    m_objIRCodes(iCode).bytTogglePacket1 = Nothing
                Else
                    ReDim m_objIRCodes(iCode).bytTogglePacket1(0 To objBytes.Count - 3)
                    For i = 0 To objBytes.Count - 3   ' skip terminator and code size
                        m_objIRCodes(iCode).bytTogglePacket1(i) = CByte(objBytes(i))
                    Next i
                End If

                ' get dead time after last byte in msec
                m_objIRCodes(iCode).intTogglePacket1DeadTime = ReadInteger
                If m_bytFileFormatMajor = 0 And m_bytFileFormatMinor = 1 Then
                    ' Scale 0.1 dead time to units of 1/57600 seconds
                    m_objIRCodes(iCode).intTogglePacket1DeadTime *= 4
                End If

                ' Toggle packet 2
                objBytes.Clear()
                bytLast = 0
                Do
                    bytPrevious = bytLast
                    bytLast = ReadByte
                    If m_bytFileFormatMajor = 0 And m_bytFileFormatMinor = 1 Then
                        ' Conversion needed for 0.1 file
                        ' Expand count to units of 1/57600 seconds
                        iLen = 4 * bytLast
                        If bytLast = 255 Then
                            objBytes.Add(bytLast)
                        ElseIf iLen > 254 Then
                            ' Defer expansion to packing
                            objBytes.Add(CByte(0))
                            objBytes.Add(CByte(iLen And &HFF))
                            objBytes.Add(CByte((iLen >> 8) And &HFF))
                        Else
                            objBytes.Add(CByte(iLen))
                        End If
                    Else
                        objBytes.Add(bytLast)    ' No change
                    End If
                Loop While (bytLast <> 255) Or (bytPrevious <> 255)
                If objBytes.Count = 2 Then
                    m_objIRCodes(iCode).bytTogglePacket2 = Nothing
                Else
                    ReDim m_objIRCodes(iCode).bytTogglePacket2(0 To objBytes.Count - 3)
                    For i = 0 To objBytes.Count - 3   ' skip terminator and code size
                        m_objIRCodes(iCode).bytTogglePacket2(i) = CByte(objBytes(i))
                    Next i
                End If

                ' get dead time after last byte in msec
                m_objIRCodes(iCode).intTogglePacket2DeadTime = ReadInteger
                If m_bytFileFormatMajor = 0 And m_bytFileFormatMinor = 1 Then
                    ' Scale 0.1 dead time to units of 1/57600 seconds
                    m_objIRCodes(iCode).intTogglePacket2DeadTime *= 4
                End If
            End If
        ElseIf m_bytCodeType = g_bytCodeType.NorlaNorNet Then
            'NorlaNorNet command and data
            m_objIRCodes(iCode).strNorlaNorNet = ReadString(64)

        End If

    End Sub

    ''' <summary>
    ''' Writes every slot from 0 to CodeCount - 1; with no codes nothing is written after the count.
    ''' </summary>
    Public Sub WriteCodes()
        Dim i As Integer

        For i = 0 To CodeCount - 1
            WriteCode(i)
        Next
    End Sub

    ''' <summary>
    ''' The loop bound comes from the array sized by ReadCodeCount, so calling this first would read
    ''' no codes.
    ''' </summary>
    Public Sub ReadCodes()
        Dim i As Integer

        For i = 0 To CodeCount - 1
            ReadCode(i)
        Next
    End Sub

    ''' <summary>
    ''' Example: with no stored name, make "Acme" and model "TV1" give "Acme.TV1".
    ''' </summary>
    Public ReadOnly Property FileName() As String
        Get
            If IsNothing(m_strFileName) OrElse m_strFileName = "" Then
                FileName = m_strMake & "." & m_strModel
            Else
                FileName = m_strFileName
            End If
        End Get
    End Property

    ''' <summary>
    ''' Saves the whole library, using FileName when no name is passed, and returns False at once
    ''' when the library is write-protected. Afterwards the stored file name follows the target
    ''' path, so later saves go there.
    ''' </summary>
    Public Function Write(Optional ByVal strFileName As String = "") As Boolean
        Dim i As clsIRCode
        Dim boolReturnValue As Boolean

        If WriteProtected = True Then
            Return False    ' Read only
        End If

        If IsNothing(strFileName) OrElse (strFileName = "") Then
            strFileName = FileName
        End If
        QualifyFileName(strFileName, g_intFileType.Library)

        boolReturnValue = True          ' Return value assumes success

        ' FileMode.Create replaces an existing file of this name.
        m_objFileStream = New FileStream(strFileName, FileMode.Create, FileAccess.Write)
        m_objBinaryWriter = New BinaryWriter(m_objFileStream)

        ' filename and version
        m_strFileName = Path.GetFileNameWithoutExtension(strFileName)
        ' The saved header always claims the current format, because WriteComponent and WriteCode
        ' emit only the current layout.
        m_bytFileFormatMajor = cm_bytCurrentFileFormatMajor
        m_bytFileFormatMinor = cm_bytCurrentFileFormatMinor

        ' Same order as the file map; each Write* seeks to its own offset, so the sections do not
        ' depend on one another's lengths.
        Try
            WriteSignature()
            WriteFileName()
            WriteComponent()
            WriteCodeCount()
            WriteCodes()
        Finally
            ' The file is closed even when a field cannot be written.
            If IsSomething(m_objBinaryWriter) Then
                m_objBinaryWriter.Close()
                m_objBinaryWriter = Nothing
            End If
            If IsSomething(m_objFileStream) Then
                m_objFileStream.Close()
                m_objFileStream = Nothing
            End If
        End Try

        If boolReturnValue Then
            ' file was opened and saved successfully so clear modified code flags
            m_boolModified = False
            ' Clears every code's modified flag so the Modified property reports False after the
            ' save.
            If IsSomething(m_objIRCodes) Then
                For Each i In m_objIRCodes
                    i.ClearModified()
                Next
            End If
        End If

        Return boolReturnValue
    End Function

    ''' <summary>
    ''' Loads the library named by strFileName, or by FileName when none is given. Returns False
    ''' when the file is missing or its signature does not match the expected bytes for its version.
    ''' </summary>
    Public Function Read(Optional ByVal strFileName As String = "") As Boolean
        Dim i As clsIRCode
        Dim boolReturnValue As Boolean
        Dim objHostEntry As IPHostEntry

        If IsNothing(strFileName) OrElse (strFileName = "") Then
            strFileName = FileName
        End If
        QualifyFileName(strFileName, g_intFileType.Library)

        ' A missing file leaves every field as it was; Init relies on this to fill in defaults
        ' instead.
        If Not File.Exists(strFileName) Then
            Return False       ' file does not exist
        End If

        boolReturnValue = True          ' Return value assumes success

        m_objFileStream = New FileStream(strFileName, FileMode.Open, FileAccess.Read)
        m_objBinaryReader = New BinaryReader(m_objFileStream)

        Try
            'filename
            m_strFileName = Path.GetFileNameWithoutExtension(strFileName)
            ' Must come first, since the version bytes read here decide how every later field is
            ' decoded.
            ReadSignature()

            ' The first three bytes must match the constants. The fourth must be 1 for a 0.1 file
            ' and cm_bytSignatureCode for any other version.
            If Not ((m_bytSignature(0) = cm_bytSignature0) And (m_bytSignature(1) = cm_bytSignature1) And (m_bytSignature(2) = cm_bytSignature2)) _
                Or ((m_bytFileFormatMajor = 0 And m_bytFileFormatMinor = 1) And Not (m_bytSignature(3) = &H1)) _
                Or (Not (m_bytFileFormatMajor = 0 And m_bytFileFormatMinor = 1) And Not (m_bytSignature(3) = cm_bytSignatureCode)) Then
                ' A mismatch only sets the result; the component and codes are still read into the
                ' fields afterwards.
                boolReturnValue = False
            End If

            ' ReadComponent sets the code type and toggle, and ReadCodeCount sizes the array, both
            ' before ReadCodes uses them.
            ReadComponent()
            ReadCodeCount()
            ReadCodes()
        Finally
            ' The file is closed even when it ends too soon or holds a malformed field.
            If IsSomething(m_objBinaryReader) Then
                m_objBinaryReader.Close()
                m_objBinaryReader = Nothing
            End If
            If IsSomething(m_objFileStream) Then
                m_objFileStream.Close()
                m_objFileStream = Nothing
            End If
        End Try

        If boolReturnValue Then
            ' file was opened and saved successfully so clear modified code flags
            m_boolModified = False
            If IsSomething(m_objIRCodes) Then
                For Each i In m_objIRCodes
                    i.ClearModified()
                Next
            End If
        End If

        ' Write protection follows the file's read-only attribute, as it stands after the file has
        ' been read.
        m_boolReadOnly = (FileAttributes.ReadOnly = (File.GetAttributes(strFileName) And FileAttributes.ReadOnly))

        If (m_bytCodeType = g_bytCodeType.NorlaNorNet) And Not m_boolReadOnly Then
            'Don't allow chkLock_CheckedChanged to unlock file if user is not at
            '  the office (office domain)
            'This is not a reliable security measure
            objHostEntry = Dns.GetHostByName(Dns.GetHostName)
            m_boolReadOnly = Not objHostEntry.HostName.EndsWith("vendor-office.example")
        End If

        Return boolReturnValue
    End Function

    ''' <summary>
    ''' If no library file exists and a type is given, the standard function names for that type are
    ''' added as empty codes and the file is marked modified. Returns whether the file was read.
    ''' </summary>
    Public Function Init(ByVal strMake As String, ByVal strModel As String, Optional ByVal bytType As g_bytStandardComponentType = g_bytStandardComponentType.Undefined) As Boolean
        Dim boolSuccess As Boolean

        ' Make and model are set before Read because FileName derives "Make.Model" from them; a
        ' file that is found then replaces them with its stored values.
        m_strMake = strMake
        m_strModel = strModel
        m_strCustomType = ""

        boolSuccess = Me.Read()
        ' Defaults are added only when reading failed and a real component type was given; with
        ' Undefined the library stays empty.
        If (Not boolSuccess) And (bytType <> g_bytStandardComponentType.Undefined) Then
            m_bytType = bytType
            Dim b As Byte
            For Each b In g_bytStandardComponentFunctions(bytType)
                AddCode(cg_strStandardFunctions(b))
            Next b

            m_boolModified = True
        End If
        Return boolSuccess
    End Function

    ''' <summary>
    ''' Loads by explicit file name; make, model and the rest come only from the file.
    ''' </summary>
    Public Function Init(ByVal strFileName As String) As Boolean
        Return Me.Read(strFileName)
    End Function

    Public ReadOnly Property Make() As String
        Get
            Return m_strMake
        End Get
    End Property

    Public ReadOnly Property Model() As String
        Get
            Return m_strModel
        End Get
    End Property

    ''' <summary>
    ''' The new file is written before the old one is deleted, so a failed write leaves the old
    ''' library in place. A change of letter case alone may name the same file, so there the old
    ''' file is deleted first. Clearing m_strFileName makes FileName derive "Make.Model".
    ''' </summary>
    Public Function Rename(ByVal strMake As String, ByVal strModel As String) As Boolean
        Dim boolSuccess As Boolean
        Dim strOldFileName As String

        If WriteProtected Then
            Return False    ' read only
        End If

        ' This test is case-sensitive, so a change of letter case alone still counts as a rename.
        If m_strMake <> strMake Or m_strModel <> strModel Then
            ' The old name is captured before the fields change, because FileName is derived from
            ' them.
            strOldFileName = FileName
            m_strMake = strMake
            m_strModel = strModel
            m_strFileName = ""
            ' A case-insensitive match means the new name can point at the same file, so the old
            ' one is deleted before the write.
            If String.Compare(strOldFileName, FileName, True) = 0 Then
                QualifyFileName(strOldFileName, g_intFileType.Library)
                File.Delete(strOldFileName)
                Return Me.Write()
            End If
            boolSuccess = Me.Write()
            If Not boolSuccess Then
                Return False
            End If
            ' Deleting happens only after a successful write, so the library always exists under
            ' at least one name.
            QualifyFileName(strOldFileName, g_intFileType.Library)
            Try
                ' A failed delete reports False, even though the new file has already been
                ' written.
                File.Delete(strOldFileName)
            Catch ex As Exception
                Return False
            End Try
        End If

        Return True
    End Function

    ''' <summary>
    ''' Saves this library under a new make and model and leaves the old file as it was; from then
    ''' on this object refers to the new file. Same make and model returns True without writing.
    ''' </summary>
    Public Function Copy(ByVal strMake As String, ByVal strModel As String) As Boolean
        Dim boolSuccess As Boolean

        If m_strMake <> strMake Or m_strModel <> strModel Then
            m_strMake = strMake
            m_strModel = strModel
            m_strFileName = ""
            ' Cleared so the copy can be written even when the source file was write-protected.
            m_boolReadOnly = False
            boolSuccess = Me.Write()
            If Not boolSuccess Then
                Return False
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' Setting the type marks the library modified even when the value does not change.
    ''' </summary>
    Public Property Type() As g_bytStandardComponentType
        Get
            Return m_bytType
        End Get
        Set(ByVal Value As g_bytStandardComponentType)
            m_boolModified = True
            m_bytType = Value
        End Set
    End Property

    ''' <summary>
    ''' Custom types report their custom name, Undefined reports "Undefined", and other types are
    ''' looked up in cg_strStandardComponentTypes by enum value.
    ''' </summary>
    Public Property TypeString() As String
        Get
            If m_bytType = g_bytStandardComponentType.Custom Then
                Return m_strCustomType
            ElseIf m_bytType = g_bytStandardComponentType.Undefined Then
                Return "Undefined"
            Else
                Return cg_strStandardComponentTypes(m_bytType)
            End If
        End Get
        Set(ByVal Value As String)
            ' The name is stored only for Custom components; for any other type the assignment is
            ' ignored and nothing is marked modified.
            If m_bytType = g_bytStandardComponentType.Custom Then
                m_boolModified = True
                m_strCustomType = Value
            End If
        End Set
    End Property


    ''' <summary>
    ''' Frequency in Hz derived from the divisor d as 14745600 / (2 * (d + 1)); the setter inverts
    ''' this with rounding.
    ''' </summary>
    Public Property Carrier() As Single
        Get
            If CarrierDivisor = 0 Then
                ' Default carrier requested
                Return 0
            Else
                ' Example: divisor &HBD = 189 gives 14745600 / 380, about 38804.2 Hz.
                Return 14745600.0F / (2.0F * (CarrierDivisor + 1))
            End If
        End Get
        Set(ByVal Value As Single)
            ' Example: 38000 Hz gives 7372800 / 38000 ≈ 194.02, rounded to 194, minus 1, so
            ' divisor 193, which reads back as about 38004 Hz.
            CarrierDivisor = CByte(Math.Round(7372800.0F / Value) - 1)
        End Set
    End Property

    ''' <summary>
    ''' Stored as one byte at offset 353. Setting it marks the library modified.
    ''' </summary>
    Public Property CarrierDivisor() As Byte
        Get
            Return m_bytCarrierDivisor
        End Get
        Set(ByVal Value As Byte)
            m_boolModified = True
            m_bytCarrierDivisor = Value
        End Set
    End Property

    ''' <summary>
    ''' Changing this between a read and a write changes whether toggle packets are saved.
    ''' </summary>
    Public Property Toggle() As g_bytCodeToggle
        Get
            Return m_bytToggle
        End Get
        Set(ByVal Value As g_bytCodeToggle)
            m_boolModified = True
            m_bytToggle = Value
        End Set
    End Property

    ''' <summary>
    ''' Derived from the array length, with Nothing meaning 0, as kept by AddCode, DeleteCode and
    ''' ReadCodeCount.
    ''' </summary>
    Public ReadOnly Property CodeCount() As Integer
        Get
            If IsNothing(m_objIRCodes) Then
                Return 0
            Else
                Return m_objIRCodes.GetLength(0)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Returns the live array itself, so edits to its codes show up in Modified and in the next
    ''' Write; the value is Nothing when there are no codes.
    ''' </summary>
    Public ReadOnly Property IRCodes() As clsIRCode()
        Get
            Return m_objIRCodes
        End Get
    End Property

    ''' <summary>
    ''' True when the library-level flag is set or any single code has been changed since the last
    ''' Read or Write.
    ''' </summary>
    Public ReadOnly Property Modified() As Boolean
        Get
            Dim c As clsIRCode

            If m_boolModified Then
                Return True
            Else
                If IsSomething(m_objIRCodes) Then
                    For Each c In m_objIRCodes
                        If c.Modified Then
                            Return True
                        End If
                    Next
                End If
                Return False
            End If
        End Get
    End Property

    Public ReadOnly Property CodeType() As g_bytCodeType
        Get
            Return m_bytCodeType
        End Get
    End Property

    ''' <summary>
    ''' Starts an empty library in the current format with placeholder make and model; nothing is
    ''' read from disk.
    ''' </summary>
    Public Sub New()
        m_bytSignature = New Byte() {cm_bytSignature0, cm_bytSignature1, cm_bytSignature2, cm_bytSignatureCode}
        m_bytFileFormatMinor = cm_bytCurrentFileFormatMinor
        m_bytFileFormatMajor = cm_bytCurrentFileFormatMajor

        m_bytCarrierDivisor = 0
        m_strMake = "Make"
        m_strModel = "Model"
        m_strCustomType = ""
    End Sub

    ''' <summary>
    ''' Init runs last because it reads from disk with the derived file name and may fill in default
    ''' codes.
    ''' </summary>
    Public Sub New(ByVal strMake As String, ByVal strModel As String, Optional ByVal bytType As g_bytStandardComponentType = g_bytStandardComponentType.Undefined)
        m_bytSignature = New Byte() {cm_bytSignature0, cm_bytSignature1, cm_bytSignature2, cm_bytSignatureCode}
        m_bytFileFormatMinor = cm_bytCurrentFileFormatMinor
        m_bytFileFormatMajor = cm_bytCurrentFileFormatMajor

        m_bytCarrierDivisor = 0

        Me.Init(strMake, strModel, bytType)
    End Sub

    ''' <summary>
    ''' Loads the named file through Init; make and model stay unset unless that file is read.
    ''' </summary>
    Public Sub New(ByVal strFileName As String)
        m_bytSignature = New Byte() {cm_bytSignature0, cm_bytSignature1, cm_bytSignature2, cm_bytSignatureCode}
        m_bytFileFormatMinor = cm_bytCurrentFileFormatMinor
        m_bytFileFormatMajor = cm_bytCurrentFileFormatMajor

        m_bytCarrierDivisor = 0

        Me.Init(strFileName)
    End Sub

#End Region
#Region "Nested class"

    ''' <summary>
    ''' One code's function name, settings and packet data. Packets hold the packed byte form and
    ''' dead times share the packets' units of 1/57600 second.
    ''' </summary>
    Public Class clsIRCode
        ''' <summary>
        ''' Set by Copy and cleared by ClearModified. Direct changes to the public fields do not set
        ''' it.
        ''' </summary>
        Private m_boolModified As Boolean = False

        Public strFunction As String
        Public bytRepeat As Byte
        Public bytTested As Byte
        ''' <summary>
        ''' Filled by ReadCode from the library's type; IsEmpty uses it to choose which fields to
        ''' inspect.
        ''' </summary>
        Public bytCodeType As g_bytCodeType
        Public bytDefaultKey As g_bytDisplayPadKey

        ''' <summary>
        ''' Packed with PackPacket; Nothing means an empty packet, both in memory and on disk.
        ''' </summary>
        Public bytPacket1() As Byte
        Public intPacket1DeadTime As Integer

        Public bytPacket2() As Byte
        Public intPacket2DeadTime As Integer

        Public bytTogglePacket1() As Byte
        Public intTogglePacket1DeadTime As Integer

        Public bytTogglePacket2() As Byte
        Public intTogglePacket2DeadTime As Integer

        ''' <summary>
        ''' Used instead of the packets when the library type is NorlaNorNet, stored in a 64-byte
        ''' field, so at most 63 characters survive a save.
        ''' </summary>
        Public strNorlaNorNet As String

        ''' <summary>
        ''' Compares only function names, ignoring letter case; packets and settings are not
        ''' compared.
        ''' </summary>
        Public Overridable Overloads Function Equals(ByVal obj As clsIRCode) As Boolean
            'Ignores difference between standard and Norlanor key values
            Equals = (obj.strFunction.ToUpper = Me.strFunction.ToUpper)
        End Function

        Public Overridable Overloads Function Equals(ByVal s As String) As Boolean
            'Ignores difference between standard and Norlanor key values
            Equals = (s.ToUpper = Me.strFunction.ToUpper)
        End Function

        ''' <summary>
        ''' Copies every field, but the packet arrays are shared by reference rather than
        ''' duplicated, and the copy is marked modified.
        ''' </summary>
        Public Sub Copy(ByVal obj As clsIRCode)
            Me.strFunction = obj.strFunction
            Me.bytRepeat = obj.bytRepeat
            Me.bytTested = obj.bytTested
            Me.bytDefaultKey = obj.bytDefaultKey

            Me.bytPacket1 = obj.bytPacket1
            Me.intPacket1DeadTime = obj.intPacket1DeadTime
            Me.bytPacket2 = obj.bytPacket2
            Me.intPacket2DeadTime = obj.intPacket2DeadTime

            Me.bytTogglePacket1 = obj.bytTogglePacket1
            Me.intTogglePacket1DeadTime = obj.intTogglePacket1DeadTime
            Me.bytTogglePacket2 = obj.bytTogglePacket2
            Me.intTogglePacket2DeadTime = obj.intTogglePacket2DeadTime

            Me.bytCodeType = obj.bytCodeType
            Me.strNorlaNorNet = obj.strNorlaNorNet

            Me.m_boolModified = True
        End Sub

        ''' <summary>
        ''' Codes start with the placeholder name "Function" and every other field at its default.
        ''' </summary>
        Public Sub New()
            strFunction = "Function"
        End Sub

        ''' <summary>
        ''' Time in seconds: packet 1 plays once, packet 2 plays bytRepeat times, and packet 2's
        ''' dead time follows every repeat but the last. Example: packet 1 [100, 200] with dead time
        ''' 1000, packet 2 [50, 50] with dead time 500 and repeat 2 gives 1300 + 200 + 500 = 2000
        ''' units, about 0.0347 s.
        ''' </summary>
        Public ReadOnly Property Duration() As Single
            Get
                Dim dC As Integer
                Dim c As Integer
                Dim intPacket() As Integer
                Dim p As Integer

                dC = 0
                c = Me.bytRepeat

                UnpackPacket(Me.bytPacket1, intPacket)
                If IsSomething(intPacket) Then
                    For Each p In intPacket
                        dC += p
                    Next
                    dC += Me.intPacket1DeadTime
                Else
                    ' With no first packet, packet 2 plays one extra time, so repeat 2 counts it
                    ' three times.
                    c += 1  'repeat irrelevant if first packet is empty
                End If

                UnpackPacket(Me.bytPacket2, intPacket)
                If IsSomething(intPacket) Then
                    For Each p In intPacket
                        dC += (p * c)
                    Next
                    ' With c = 1 there is no packet 2 dead time, and with c = 0 packet 2 adds
                    ' nothing at all.
                    dC += Me.intPacket2DeadTime * Math.Max(c - 1, 0)  'No dead time after very last packet 2
                End If

                Return CSng(dC / 57600)
            End Get
        End Property

        ''' <summary>
        ''' Same rule as Duration, applied to the two toggle packets and their dead times.
        ''' </summary>
        Public ReadOnly Property ToggleDuration() As Single
            Get
                Dim dC As Integer
                Dim c As Integer
                Dim intPacket() As Integer
                Dim p As Integer

                dC = 0
                c = Me.bytRepeat

                UnpackPacket(Me.bytTogglePacket1, intPacket)
                If IsSomething(intPacket) Then
                    For Each p In intPacket
                        dC += p
                    Next
                    dC += Me.intTogglePacket1DeadTime
                Else
                    c += 1  'repeat irrelevant if first packet is empty
                End If

                UnpackPacket(Me.bytTogglePacket2, intPacket)
                If IsSomething(intPacket) Then
                    For Each p In intPacket
                        dC += (p * c)
                    Next
                    dC += Me.intTogglePacket2DeadTime * Math.Max(c - 1, 0)  'No dead time after very last packet 2
                End If

                Return CSng(dC / 57600)
            End Get
        End Property

        Public ReadOnly Property Modified() As Boolean
            Get
                Modified = m_boolModified
            End Get
        End Property

        ''' <summary>
        ''' Called by the library after a successful Read or Write.
        ''' </summary>
        Public Sub ClearModified()
            m_boolModified = False
        End Sub

        ''' <summary>
        ''' Values 1 to 254 take one byte. Larger values, and 0, take three bytes: 0, low, high.
        ''' Because of this, a single value of 255 is never written as one byte, and a lone 0 byte is
        ''' always an escape. Values above 65535 lose their high bits.
        ''' </summary>
        Public Shared Sub PackPacket(ByVal intIn() As Integer, ByRef bytOut() As Byte)
            Dim intSize As Integer
            Dim intIndex As Integer
            Dim i As Integer

            intSize = 0

            If IsNothing(intIn) Then
                bytOut = Nothing
                Return
            End If

            ' First pass sizes the output: example [100, 300, 0] needs 1 + 3 + 3 = 7 bytes.
            For i = 0 To intIn.GetUpperBound(0)
                If intIn(i) > 254 Or intIn(i) = 0 Then
                    intSize += 3
                Else
                    intSize += 1
                End If
            Next

            ReDim bytOut(0 To intSize - 1)
            intIndex = 0

            For i = 0 To intIn.GetUpperBound(0)
                If intIn(i) > 254 Or intIn(i) = 0 Then
                    ' 300 = &H12C is stored as 0, &H2C, &H01; 0 is stored as 0, 0, 0.
                    bytOut(intIndex) = &H0
                    bytOut(intIndex + 1) = CByte(intIn(i) And &HFF)
                    bytOut(intIndex + 2) = CByte((intIn(i) >> 8) And &HFF)
                    intIndex += 3
                Else
                    bytOut(intIndex) = CByte(intIn(i))
                    intIndex += 1
                End If
            Next
        End Sub

        ''' <summary>
        ''' Reverses PackPacket. A 0 byte starts a three-byte escape of low and high byte, any other
        ''' byte is its own value. Nothing in gives Nothing out.
        ''' </summary>
        Public Shared Sub UnpackPacket(ByVal bytIn() As Byte, ByRef intOut() As Integer)
            Dim intSize As Integer
            Dim intIndex As Integer
            Dim i As Integer

            intSize = 0

            If IsNothing(bytIn) Then
                intOut = Nothing
                Return
            End If

            ' Counting pass: an escape is counted once and its two data bytes are skipped. Example
            ' 100, 0, &H2C, &H01 gives two values.
            For i = 0 To bytIn.GetUpperBound(0)
                If bytIn(i) = &H0 Then
                    ' Changing the loop variable here moves the For loop past the two data bytes.
                    i += 2
                End If
                intSize += 1
            Next

            ReDim intOut(0 To intSize - 1)
            intIndex = 0

            For i = 0 To bytIn.GetUpperBound(0)
                If bytIn(i) <> &H0 Then
                    intOut(intIndex) = bytIn(i)
                Else
                    ' Rebuilds the escaped value low byte first, so &H2C, &H01 gives 300.
                    intOut(intIndex) = bytIn(i + 1) + (CInt(bytIn(i + 2)) << 8)
                    i += 2
                End If
                intIndex += 1
            Next
        End Sub

        ''' <summary>
        ''' Unpacks both byte packets, then compares the values with the integer overload.
        ''' </summary>
        Public Shared Function ComparePacket(ByRef bytPacketA() As Byte, ByRef bytPacketB() As Byte, Optional ByRef intMatchCount As Integer = 0) As CompareResults
            Dim intPacketA() As Integer
            Dim intPacketB() As Integer

            UnpackPacket(bytPacketA, intPacketA)
            UnpackPacket(bytPacketB, intPacketB)

            ComparePacket = ComparePacket(intPacketA, intPacketB, intMatchCount)
        End Function

        ''' <summary>
        ''' Returns ZeroLength when both packets are Nothing, LengthsDiffer when only one is or the
        ''' lengths differ, and ValuesDiffer when any shared value differs by more than 6 units.
        ''' intMatchCount receives how many leading values matched.
        ''' </summary>
        Public Shared Function ComparePacket(ByRef intPacketA() As Integer, ByRef intPacketB() As Integer, Optional ByRef intMatchCount As Integer = 0) As CompareResults
            Dim i As Integer
            Dim iCompare As CompareResults

            If IsNothing(intPacketA) And IsNothing(intPacketB) Then
                If IsSomething(intMatchCount) Then intMatchCount = 0
                Return CompareResults.ZeroLength
            ElseIf IsNothing(intPacketA) Or IsNothing(intPacketB) Then
                If IsSomething(intMatchCount) Then intMatchCount = 0
                Return CompareResults.LengthsDiffer
            Else
                iCompare = CompareResults.Equal

                ' A length difference is only noted here; a value difference found in the shared
                ' part takes precedence.
                If intPacketA.GetUpperBound(0) <> intPacketB.GetUpperBound(0) Then
                    iCompare = CompareResults.LengthsDiffer
                End If

                For i = 0 To Math.Min(intPacketA.GetUpperBound(0), intPacketB.GetUpperBound(0))
                    ' Example: [100, 200] against [104, 210] passes at index 0 with a difference
                    ' of 4, then fails at index 1 with 10, giving ValuesDiffer and match count 1.
                    If Math.Abs(intPacketA(i) - intPacketB(i)) > 6 Then
                        If IsSomething(intMatchCount) Then intMatchCount = i
                        Return CompareResults.ValuesDiffer
                    End If
                Next
                ' After the loop, i is one past the last shared index, so it equals the number of
                ' values compared.
                If IsSomething(intMatchCount) Then intMatchCount = i
                Return iCompare
            End If
        End Function

        ''' <summary>
        ''' A Normal code counts as empty when both main packets are Nothing, whatever its toggle
        ''' packets hold. A NorlaNorNet code counts as empty with no command text, and other types
        ''' never count as empty.
        ''' </summary>
        Public Function IsEmpty() As Boolean
            If (Me.bytCodeType = g_bytCodeType.Normal AndAlso (IsNothing(Me.bytPacket1) And IsNothing(Me.bytPacket2))) _
                OrElse (Me.bytCodeType = g_bytCodeType.NorlaNorNet AndAlso (IsNothing(Me.strNorlaNorNet) OrElse Me.strNorlaNorNet = "")) Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' ZeroLength is -1, then Equal, LengthsDiffer and ValuesDiffer take 0, 1 and 2.
        ''' </summary>
        Public Enum CompareResults
            ZeroLength = -1
            Equal
            LengthsDiffer
            ValuesDiffer
        End Enum

        ''' <summary>
        ''' Loads packets 1 and 2 from a list of numbers. Returns False when there are fewer than
        ''' six or the first is not 0, and leaves the code unchanged in that case.
        ''' </summary>
        Public Function ImportHex(ByVal intVal() As Integer) As Boolean
            Dim iPacket1Length As Integer
            Dim iPacket2Length As Integer
            Dim i As Integer
            Dim dblMicroSeconds As Double
            Dim intTemp() As Integer

            If IsNothing(intVal) OrElse (intVal.Length < 6) Then
                Return False
            End If

            If intVal(0) <> 0 Then
                Return False
            End If

            Me.bytTogglePacket1 = Nothing
            Me.bytTogglePacket2 = Nothing
            Me.intTogglePacket1DeadTime = 0
            Me.intTogglePacket2DeadTime = 0
            ' Imported codes lose their toggle packets and play packet 2 once.
            Me.bytRepeat = 1

            ' intVal(2) and intVal(3) count value pairs. A packet takes 2n - 1 values and the last
            ' value of the pair becomes its dead time. Example: 2 gives a 3-value packet from
            ' intVal(4) to intVal(6) with dead time intVal(7).
            iPacket1Length = (2 * intVal(2)) - 1
            iPacket2Length = (2 * intVal(3)) - 1
            ' intVal(1) sets the time scale shared by every value that follows.
            dblMicroSeconds = intVal(1) / 4145146.0

            If iPacket1Length > 0 Then
                ReDim intTemp(0 To iPacket1Length - 1)
                For i = 0 To iPacket1Length - 1
                    ' Each value is scaled into units of 1/57600 second and rounded to a whole
                    ' number before packing.
                    intTemp(i) = CInt((intVal(i + 4) * dblMicroSeconds * 57600) + 0.5)
                Next

                PackPacket(intTemp, Me.bytPacket1)

                ' Dead time is the value right after packet 1's values, at index iPacket1Length +
                ' 4.
                Me.intPacket1DeadTime = CInt((intVal(iPacket1Length + 4) * dblMicroSeconds * 57600) + 0.5)
            Else
                Me.bytPacket1 = Nothing
                Me.intPacket1DeadTime = 0
            End If

            If iPacket2Length > 0 Then
                ReDim intTemp(0 To iPacket2Length - 1)
                For i = 0 To iPacket2Length - 1
                    ' Packet 2 starts right after packet 1's dead time; with a 3-value packet 1
                    ' that is index 8.
                    intTemp(i) = CInt(intVal(i + iPacket1Length + 5) * dblMicroSeconds * 57600 + 0.5)
                Next

                PackPacket(intTemp, Me.bytPacket2)

                ' A count of 0 gives a length of -1, so that packet and its dead time are cleared
                ' instead.
                Me.intPacket2DeadTime = CInt((intVal(iPacket2Length + iPacket1Length + 5) * dblMicroSeconds * 57600) + 0.5)
            Else
                Me.bytPacket2 = Nothing
                Me.intPacket2DeadTime = 0
            End If
            Return True
        End Function

        ''' <summary>
        ''' Parses whitespace-, comma- or semicolon-separated hex numbers and passes them to the
        ''' integer overload; returns False on fewer than six numbers or any token that is not hex.
        ''' </summary>
        Public Function ImportHex(ByVal strIn As String) As Boolean
            Dim strTemp As String
            Dim boolChanged As Boolean

            Dim i As Integer
            Dim intVals() As Integer

            ' Every separator becomes a space, so "0,1A;2" turns into "0 1A 2" before splitting.
            strIn = strIn.Replace(vbCrLf, " ")
            strIn = strIn.Replace(vbCr, " ")
            strIn = strIn.Replace(vbLf, " ")
            strIn = strIn.Replace(vbTab, " ")
            strIn = strIn.Replace(",", " ")
            strIn = strIn.Replace(";", " ")
            strIn = strIn.Trim

            strTemp = strIn

            ' Eliminate any instances of double-spaces
            boolChanged = True
            ' Repeats until no double space remains, so runs of any length collapse to one and
            ' Split yields no empty tokens.
            Do While boolChanged
                strIn = strTemp
                strTemp = strIn.Replace("  ", " ")
                boolChanged = (strTemp <> strIn)
            Loop

            Dim strValues() As String
            strValues = strIn.Split(" "c)
            If IsNothing(strValues) OrElse (strValues.Length < 6) Then
                Return False
            End If

            ReDim intVals(0 To strValues.Length - 1)
            Try
                For i = 0 To strValues.Length - 1
                    ' Each token is read as hexadecimal; one bad token makes the whole import fail
                    ' and leaves the code unchanged.
                    intVals(i) = Integer.Parse(strValues(i), Globalization.NumberStyles.HexNumber)
                Next i
            Catch ex As Exception
                Return False
            End Try

            ' The integer overload checks the leading 0 and the packet counts.
            Return Me.ImportHex(intVals)
        End Function
    End Class

#End Region
End Class
