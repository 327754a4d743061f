''' <summary>
''' Program-wide enums, tables, state and helpers, and the start of the program (Sub Main).
''' </summary>
Public Module Globals

#Region " Enums "

    ''' <summary>
    ''' Standard component types 1 to 16 use the same indexes as cg_strStandardComponentTypes.
    ''' </summary>
    Public Enum g_bytStandardComponentType As Byte
        Custom = 0
        CDPlayer
        DVDPlayer
        Tuner
        CableBox
        Satellite
        VCR
        Television
        Receiver
        TapeDeck
        Projector
        MediaServer
        DigitalRecorder
        Changer
        Lighting
        Screen
        Auxiliary
        Undefined = 255
    End Enum

    Public Enum g_bytCodeType As Byte
        Normal
        NorlaNorNet
    End Enum

    Public Enum g_bytCodeToggle As Byte
        Unknown
        Yes
        No
    End Enum

    ''' <summary>
    ''' The order of the items in fclsMacrosEdit.cboDisplay.
    ''' </summary>
    Public Enum g_bytMacroDisplay As Byte
        Once
        Forever
        OnceAndRevert
        Never
    End Enum

    ''' <summary>
    ''' Each value is the key's slot in fclsMain.m_hotKeys; keys 0 to 34 are the macro keys.
    ''' </summary>
    Public Enum g_bytDisplayPadKey As Byte
        Zero
        One
        Two
        Three
        Four
        Five
        Six
        Seven
        Eight
        Nine
        FFwd
        FRev
        Fwd
        Rev
        Pause
        [Stop]
        Play
        Ten
        Enter
        [Continue]
        Shuffle
        Group
        Disc
        AltZero
        AltOne
        AltTwo
        AltThree
        AltFour
        AltFive
        AltSix
        AltSeven
        AltEight
        AltNine
        Power
        PowerOff
        Menu
        Mute
        Source
        VolumeUp
        VolumeDown
        Undefined = 255
    End Enum

    Public Enum g_intFileType As Integer
        Config
        Library
        Documentation
        Firmware
    End Enum

#End Region

#Region " Tables "

    Public ReadOnly cg_strStandardComponentTypes() As String = { _
        "Custom", "CD Player", "DVD Player", "Tuner", "Cable Box", "Satellite Receiver", "VCR", _
        "Television", "Receiver", "Tape Deck", "Projector", "Media Server", "Digital Recorder", _
        "CD Changer", "Lighting", "Screen", "Auxiliary"}

    ''' <summary>
    ''' 161 names: element 0 is the blank entry, 1 to 160 the standard functions. Custom functions
    ''' of a configuration are numbered from 192.
    ''' </summary>
    Public ReadOnly cg_strStandardFunctions() As String = { _
        "", "0", "1", "2", "3", "4", "5", "6", "7", "8", "9", _
        "10", "+10", "ENTER", "POWER", "POWER ON", "POWER OFF", "PLAY", "STOP", "PAUSE", "FFWD", _
        "FREV", "NEXT", "PREVIOUS", "RECORD", "EJECT", "OPEN/CLOSE", "DISC +", "DISC -", "DISC 1", "DISC 2", _
        "DISC 3", "DISC 4", "DISC 5", "DISC 6", "SHUFFLE", "REPEAT", "CONTINUE", "GROUP", "A-B REPEAT", "INTRO SCAN", _
        "TIME", "DISPLAY", "MENU", "TOP MENU", "TITLE", "SETUP", "UP", "DOWN", "LEFT", "RIGHT", _
        "SELECT", "RETURN", "EXIT", "GUIDE", "INFO", "SUBTITLE", "AUDIO", "ANGLE", "ZOOM", "CLEAR", _
        "SLOW +", "SLOW -", "STEP +", "STEP -", "CHANNEL UP", "CHANNEL DOWN", "LAST CHANNEL", "FAVORITE", "PAGE UP", "PAGE DOWN", _
        "TUNE UP", "TUNE DOWN", "SEEK UP", "SEEK DOWN", "PRESET UP", "PRESET DOWN", "BAND", "AM", "FM", "MEMORY", _
        "SCAN", "MONO/STEREO", "VOLUME UP", "VOLUME DOWN", "MUTE", "MUTE ON", "MUTE OFF", "INPUT", "INPUT CD", "INPUT DVD", _
        "INPUT TUNER", "INPUT TAPE", "INPUT VIDEO 1", "INPUT VIDEO 2", "INPUT VIDEO 3", "INPUT AUX", "INPUT TV", "INPUT SAT", "SURROUND", "STEREO", _
        "BASS UP", "BASS DOWN", "TREBLE UP", "TREBLE DOWN", "BALANCE LEFT", "BALANCE RIGHT", "LOUDNESS", "SLEEP", "TAPE A", "TAPE B", _
        "REVERSE PLAY", "DOLBY NR", "COUNTER RESET", "TRACKING UP", "TRACKING DOWN", "SPEED", "TV/VCR", "ANTENNA", "PIP", "PIP SWAP", _
        "ASPECT", "PICTURE", "SOUND", "LIVE TV", "DVR LIST", "SKIP BACK", "SKIP FORWARD", "RED", "GREEN", "YELLOW", _
        "BLUE", "A", "B", "C", "DASH", "PLAYLIST", "ARTIST", "ALBUM", "GENRE", "RANDOM", _
        "LIGHTS ON", "LIGHTS OFF", "DIM UP", "DIM DOWN", "SCENE 1", "SCENE 2", "SCENE 3", "SCENE 4", "SCREEN UP", "SCREEN DOWN", _
        "SCREEN STOP", "LAMP ON", "LAMP OFF", "FOCUS", "KEYSTONE", "FREEZE", "BLANK", "SOURCE", "AUX 1", "AUX 2"}

    ''' <summary>
    ''' For each standard component type, the cg_strStandardFunctions indexes that a new library
    ''' file of that type starts with. Custom starts empty.
    ''' </summary>
    Public ReadOnly g_bytStandardComponentFunctions()() As Byte = { _
        New Byte() {}, _
        New Byte() {14, 15, 16, 17, 18, 19, 20, 21, 22, 23, 25, 35, 36, 42, 1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 13}, _
        New Byte() {14, 15, 16, 17, 18, 19, 20, 21, 22, 23, 25, 43, 44, 45, 47, 48, 49, 50, 51, 52, 56, 57, 1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 13}, _
        New Byte() {14, 15, 16, 71, 72, 73, 74, 75, 76, 77, 78, 79, 80, 82, 1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 13}, _
        New Byte() {14, 15, 16, 65, 66, 67, 54, 55, 43, 47, 48, 49, 50, 51, 53, 1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 13}, _
        New Byte() {14, 15, 16, 65, 66, 67, 68, 54, 55, 43, 47, 48, 49, 50, 51, 53, 1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 13}, _
        New Byte() {14, 15, 16, 17, 18, 19, 20, 21, 24, 25, 65, 66, 114, 115, 116, 117, 1, 2, 3, 4, 5, 6, 7, 8, 9, 10}, _
        New Byte() {14, 15, 16, 65, 66, 67, 83, 84, 85, 86, 88, 97, 119, 120, 121, 122, 43, 47, 48, 49, 50, 51, 1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 13}, _
        New Byte() {14, 15, 16, 83, 84, 85, 86, 87, 88, 89, 90, 91, 92, 93, 94, 95, 96, 97, 98, 99, 100, 101, 102, 103, 104, 105, 106, 107, 108}, _
        New Byte() {14, 15, 16, 17, 18, 19, 20, 21, 24, 109, 110, 111, 112, 113}, _
        New Byte() {14, 15, 16, 88, 121, 122, 152, 153, 154, 155, 156, 157, 43, 47, 48, 49, 50, 51}, _
        New Byte() {14, 15, 16, 17, 18, 19, 20, 21, 22, 23, 136, 137, 138, 139, 140, 43, 47, 48, 49, 50, 51, 52}, _
        New Byte() {14, 15, 16, 17, 18, 19, 20, 21, 24, 124, 125, 126, 127, 65, 66, 54, 55, 43, 47, 48, 49, 50, 51, 1, 2, 3, 4, 5, 6, 7, 8, 9, 10}, _
        New Byte() {14, 15, 16, 17, 18, 19, 20, 21, 22, 23, 27, 28, 29, 30, 31, 32, 33, 34, 35, 36, 37, 38, 1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 13}, _
        New Byte() {141, 142, 143, 144, 145, 146, 147, 148}, _
        New Byte() {149, 150, 151}, _
        New Byte() {14, 15, 16, 158, 159, 160}}

    ''' <summary>
    ''' One distinct name for each g_bytDisplayPadKey value 0 to 39.
    ''' </summary>
    Public ReadOnly g_strDisplayPadKeyName() As String = { _
        "0", "1", "2", "3", "4", "5", "6", "7", "8", "9", _
        "FFwd", "FRev", "Fwd", "Rev", "Pause", "Stop", "Play", "10", "Enter", "Continue", "Shuffle", "Group", "Disc", _
        "Alt 0", "Alt 1", "Alt 2", "Alt 3", "Alt 4", "Alt 5", "Alt 6", "Alt 7", "Alt 8", "Alt 9", _
        "Power", "Power Off", "Menu", "Mute", "Source", "Volume Up", "Volume Down"}

    ''' <summary>
    ''' The 35 macro keys in the order the Macros list and the key menu show them.
    ''' </summary>
    Public ReadOnly g_bytDisplayPadKeyOrder() As g_bytDisplayPadKey = { _
        g_bytDisplayPadKey.Power, g_bytDisplayPadKey.PowerOff, g_bytDisplayPadKey.Play, g_bytDisplayPadKey.Stop, _
        g_bytDisplayPadKey.Pause, g_bytDisplayPadKey.Fwd, g_bytDisplayPadKey.Rev, g_bytDisplayPadKey.FFwd, _
        g_bytDisplayPadKey.FRev, g_bytDisplayPadKey.One, g_bytDisplayPadKey.Two, g_bytDisplayPadKey.Three, _
        g_bytDisplayPadKey.Four, g_bytDisplayPadKey.Five, g_bytDisplayPadKey.Six, g_bytDisplayPadKey.Seven, _
        g_bytDisplayPadKey.Eight, g_bytDisplayPadKey.Nine, g_bytDisplayPadKey.Zero, g_bytDisplayPadKey.Ten, _
        g_bytDisplayPadKey.Enter, g_bytDisplayPadKey.Continue, g_bytDisplayPadKey.Shuffle, g_bytDisplayPadKey.Group, _
        g_bytDisplayPadKey.Disc, g_bytDisplayPadKey.AltOne, g_bytDisplayPadKey.AltTwo, g_bytDisplayPadKey.AltThree, _
        g_bytDisplayPadKey.AltFour, g_bytDisplayPadKey.AltFive, g_bytDisplayPadKey.AltSix, g_bytDisplayPadKey.AltSeven, _
        g_bytDisplayPadKey.AltEight, g_bytDisplayPadKey.AltNine, g_bytDisplayPadKey.AltZero}

    ''' <summary>
    ''' Punctuation the keypad display can show, beside A to Z and 0 to 9.
    ''' </summary>
    Private ReadOnly cm_strDisplayPunctuation As String = """#$%'*+,-/<>?[\]^_` |"

#End Region

#Region " State "

    Public g_objConfigData As clsConfigData
    Public g_objIRLibrary As ArrayList
    Public g_objMain As fclsMain
    Public g_keyUser As Microsoft.Win32.RegistryKey
    Public g_boolSlowSend As Boolean = False
    ''' <summary>
    ''' Which half of a toggling code the next test sends.
    ''' </summary>
    Public g_boolToggle As Boolean = False

#End Region

#Region " Helpers "

    Public Function IsSomething(ByVal obj As Object) As Boolean
        Return Not obj Is Nothing
    End Function

    ''' <summary>
    ''' Waits intMilliseconds while the windows go on painting; 0 just lets them run.
    ''' </summary>
    Public Sub Delay(ByVal intMilliseconds As Integer)
        Dim dtmEnd As DateTime = Now.AddMilliseconds(intMilliseconds)
        Do
            Application.DoEvents()
            If Now >= dtmEnd Then Exit Do
            System.Threading.Thread.Sleep(1)
        Loop
    End Sub

    ''' <summary>
    ''' True when the typed character cannot be shown as it is; a lower-case letter is made upper
    ''' case in place.
    ''' </summary>
    Public Function DisplayFilter(ByRef chrKey As Char) As Boolean
        If Char.IsLower(chrKey) Then
            chrKey = Char.ToUpper(chrKey)
            Return True
        End If
        Return Not ((chrKey >= "A"c And chrKey <= "Z"c) Or Char.IsDigit(chrKey) Or cm_strDisplayPunctuation.IndexOf(chrKey) >= 0)
    End Function

    ''' <summary>
    ''' The name in upper case, without the characters the display cannot show.
    ''' </summary>
    Public Function DisplayFilter(ByVal strName As String) As String
        Dim strReturn As String = ""
        If IsNothing(strName) Then Return strReturn
        For Each chrName As Char In strName.ToUpperInvariant()
            Dim chrKey As Char = chrName
            If Not DisplayFilter(chrKey) Then strReturn &= chrKey
        Next
        Return strReturn
    End Function

    ''' <summary>
    ''' A bare name goes into the folder of its type beside the program, a rooted path keeps its
    ''' folder, and the type's extension is added where it is missing. "*" gives the folder's
    ''' pattern.
    ''' </summary>
    Public Sub QualifyFileName(ByRef strFileName As String, ByVal intType As g_intFileType)
        Dim strFolder As String = "Configurations"
        Dim strExtension As String = ".cfg"
        Select Case intType
            Case g_intFileType.Library
                strFolder = "IR Library"
                strExtension = ".nci"
            Case g_intFileType.Documentation
                strFolder = "Documents"
                strExtension = ".pdf"
            Case g_intFileType.Firmware
                strFolder = "Firmware"
                strExtension = ".bin"
        End Select
        If Not IO.Path.IsPathRooted(strFileName) Then
            strFolder = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, strFolder)
            IO.Directory.CreateDirectory(strFolder)
            strFileName = IO.Path.Combine(strFolder, strFileName)
        End If
        If Not strFileName.EndsWith(strExtension, StringComparison.OrdinalIgnoreCase) Then
            strFileName &= strExtension
        End If
    End Sub

    ''' <summary>
    ''' Reads every library file into g_objIRLibrary, ordered by make and model.
    ''' </summary>
    Public Sub LoadLibrary()
        Dim strPattern As String = "*"
        QualifyFileName(strPattern, g_intFileType.Library)
        Dim objList As New SortedList(StringComparer.OrdinalIgnoreCase)
        For Each strFile As String In IO.Directory.GetFiles(IO.Path.GetDirectoryName(strPattern), IO.Path.GetFileName(strPattern))
            Dim objIRCodeFile As New clsIRCodeFile
            objIRCodeFile.Init(strFile)
            objList(objIRCodeFile.Make & vbTab & objIRCodeFile.Model & vbTab & strFile) = objIRCodeFile
        Next
        g_objIRLibrary = New ArrayList(objList.Values)
    End Sub

    ''' <summary>
    ''' Opens a document or web address with the machine's own viewer or browser. Mono cannot
    ''' shell-execute on Unix, so there the target is handed to xdg-open.
    ''' </summary>
    Public Sub OpenDocument(ByVal strTarget As String)
        If Environment.OSVersion.Platform = PlatformID.Unix Then
            System.Diagnostics.Process.Start("xdg-open", """" & strTarget & """")
        Else
            System.Diagnostics.Process.Start(strTarget)
        End If
    End Sub

#End Region

#Region " Start "

    Public Sub Main(ByVal strArgs() As String)
        g_keyUser = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\NorlaNor\Concerto Configurator")
        g_boolSlowSend = CBool(g_keyUser.GetValue("SlowSend", False))
        LoadLibrary()

        Dim fclsS As New fclsSplash
        fclsS.btnOK.Visible = False
        fclsS.Show()
        Delay(2000)
        g_objMain = New fclsMain
        fclsS.Close()

        If strArgs.Length > 0 AndAlso strArgs(0).EndsWith(".cfg", StringComparison.OrdinalIgnoreCase) Then
            g_objMain.LoadFile(IO.Path.GetFullPath(strArgs(0)))
        End If
        g_objMain.SetupTabs()
        Application.Run(g_objMain)
    End Sub

#End Region

End Module
