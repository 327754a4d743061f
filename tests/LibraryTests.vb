''' <summary>
''' The IR Library tab, editing a library file, and submitting one by e-mail.
''' </summary>
Public Class LibraryTests

    ''' <summary>
    ''' xUnit builds a fresh instance of the class for every Fact, so Reset runs before each test
    ''' and each one starts from whatever state Reset prepares.
    ''' </summary>
    Public Sub New()
        Reset()
    End Sub

    ''' <summary>
    ''' The list is built anew each time the tab is shown.
    ''' </summary>
    Private Shared Sub ShowLibraryTab()
        ' Start is shown first, so the IR Library click is always a change of view and the list is
        ' rebuilt even if that tab was already on screen.
        g_objMain.mnuViewStart.PerformClick()
        g_objMain.mnuViewIRLibrary.PerformClick()
    End Sub

    <Fact>
    Public Sub AddNewStartsWithTheStandardFunctionsOfItsType()
        ShowLibraryTab()
        ' The handler is registered before the click that opens the dialog, because the dialog is
        ' modal and the click does not return until the handler has pressed OK.
        Answer(Function(frmOpen) TypeOf frmOpen Is fclsIRLibraryAdd, _
            Sub(frmOpen)
                With CType(frmOpen, fclsIRLibraryAdd)
                    .cboMake.Text = "ACME"
                    .txtModel.Text = "SC100"
                    .cboType.Text = "Screen"
                    ' The carrier is picked by list position, not by text. Index 1 is checked
                    ' further down to land between 35800 and 36200.
                    .cboCarrier.SelectedIndex = 1
                    .btnOK.PerformClick()
                End With
            End Sub)
        g_objMain.btnIRLibraryAddNew.PerformClick()

        ' The new file is the only one in the library, so it is row 0. Sub-item 2 is the type
        ' column, and sub-item 3 is the code count: 3, one for each standard screen function
        ' listed below.
        Dim objItem As ListViewItem = g_objMain.lvwIRlibrary.Items(0)
        Assert.Equal("ACME", objItem.Text)
        Assert.Equal("Screen", objItem.SubItems(2).Text)
        Assert.Equal("3", objItem.SubItems(3).Text)
        ' Reading the file back with Init(make, model) shows that Add New wrote it to disk, not
        ' just that it added a list row.
        Dim objFile As New clsIRCodeFile
        objFile.Init("ACME", "SC100")
        Assert.Equal(New String() {"SCREEN UP", "SCREEN DOWN", "SCREEN STOP"}, _
            Array.ConvertAll(objFile.IRCodes, Function(objCode) objCode.strFunction))
        Assert.Equal(g_bytCodeToggle.Unknown, objFile.Toggle)
        ' A range is used rather than an exact value, so the stored carrier may differ slightly
        ' from the figure the list offers.
        Assert.InRange(objFile.Carrier, 35800, 36200)
    End Sub

    <Fact>
    Public Sub CopyMakesANewFileAndDeleteRemovesOnlyWritableFiles()
        NewLibrary("ACME", "CD100", g_bytStandardComponentType.CDPlayer)
        ShowLibraryTab()
        ' Copy works from the selected row. The add dialog it opens is answered with only a new
        ' model, so make and type come from the original.
        g_objMain.lvwIRlibrary.Items(0).Selected = True
        Answer(Function(frmOpen) TypeOf frmOpen Is fclsIRLibraryAdd, _
            Sub(frmOpen)
                CType(frmOpen, fclsIRLibraryAdd).txtModel.Text = "CD200"
                CType(frmOpen, fclsIRLibraryAdd).btnOK.PerformClick()
            End Sub)
        g_objMain.btnIRLibraryCopy.PerformClick()
        Assert.Equal(2, g_objMain.lvwIRlibrary.Items.Count)
        ' The original stays as row 0 and the copy becomes row 1. Sub-item 1 is the model column.
        Assert.Equal("CD200", g_objMain.lvwIRlibrary.Items(1).SubItems(1).Text)

        Dim strProtected As String = IO.Path.Combine(BaseFolder("IR Library"), "ACME.CD100.nci")
        ' The library is reloaded and the tab rebuilt after the attribute change, so the list
        ' works from the file as it now stands on disk.
        IO.File.SetAttributes(strProtected, IO.FileAttributes.ReadOnly)
        LoadLibrary()
        ShowLibraryTab()
        g_objMain.lvwIRlibrary.Items(0).Selected = True
        ' No confirmation is answered for this delete, yet the file must survive, so a read-only
        ' file is kept without any Yes being given.
        g_objMain.btnIRLibraryDelete.PerformClick()
        Assert.True(IO.File.Exists(strProtected))

        ' SelectOnly clears row 0's selection, so the second delete acts on the copy alone.
        SelectOnly(g_objMain.lvwIRlibrary, 1)
        AnswerMessage("Delete IR Library", "Yes")
        g_objMain.btnIRLibraryDelete.PerformClick()
        Assert.False(IO.File.Exists(IO.Path.Combine(BaseFolder("IR Library"), "ACME.CD200.nci")))
        Assert.Equal(1, g_objMain.lvwIRlibrary.Items.Count)
    End Sub

    ''' <summary>
    ''' A code imported after Properties is in the list, and so in the next edit, once the editor
    ''' closes.
    ''' </summary>
    <Fact>
    Public Sub PropertiesRenameAndRetypeTheFileAndLaterEditsAreKept()
        NewLibrary("ACME", "TV1", g_bytStandardComponentType.Television)
        ShowLibraryTab()
        g_objMain.lvwIRlibrary.Items(0).Selected = True
        ' The properties dialog is the add dialog reused inside the editor. Its handler is
        ' registered inside the editor's handler because it can only open while the editor is
        ' showing.
        Answer(Function(frmOpen) TypeOf frmOpen Is fclsIRLibraryEdit, _
            Sub(frmOpen)
                With CType(frmOpen, fclsIRLibraryEdit)
                    Answer(Function(frmAdd) TypeOf frmAdd Is fclsIRLibraryAdd, _
                        Sub(frmAdd)
                            With CType(frmAdd, fclsIRLibraryAdd)
                                .txtModel.Text = "TV9"
                                ' A type not in the standard list is stored as Custom, with the
                                ' typed text kept as TypeString, as the asserts below show.
                                .cboType.Text = "Pool Pump"
                                .cboCarrier.SelectedIndex = 3
                                .btnOK.PerformClick()
                            End With
                        End Sub)
                    .btnEdit.PerformClick()
                    SelectOnly(.lvwEdit, 0)
                    ' The import happens after Properties has renamed the file. The last assert
                    ' checks that it reached the object held in the main list's row.
                    ImportHex(.btnImportHex, "0000 006D 0003 0000 0010 0020 0030 0040 0050 0060")
                    .btnDone.PerformClick()
                End With
            End Sub)
        ' Control returns here only after Done has closed the editor, so everything below sees the
        ' final state.
        g_objMain.btnIRLibraryEdit.PerformClick()

        ' Renaming removes the old file instead of leaving a copy behind under the old model.
        Assert.False(IO.File.Exists(IO.Path.Combine(BaseFolder("IR Library"), "ACME.TV1.nci")))
        Dim objFile As New clsIRCodeFile
        objFile.Init("ACME", "TV9")
        Assert.Equal(g_bytStandardComponentType.Custom, objFile.Type)
        Assert.Equal("Pool Pump", objFile.TypeString)
        ' Carrier index 3 lands between 39800 and 40200.
        Assert.InRange(objFile.Carrier, 39800, 40200)
        Assert.Equal("Pool Pump", g_objMain.lvwIRlibrary.Items(0).SubItems(2).Text)
        ' The row's Tag holds the clsIRCodeFile object itself, so a non-null packet 1 on its first
        ' code shows the list took in the import.
        Assert.NotNull(CType(g_objMain.lvwIRlibrary.Items(0).Tag, clsIRCodeFile).IRCodes(0).bytPacket1)
    End Sub

    ''' <summary>
    ''' Imports the hex string through the editor's Import Hex button.
    ''' </summary>
    Private Shared Sub ImportHex(ByVal btnImportHex As Button, ByVal strHex As String)
        Answer(Function(frmOpen) TypeOf frmOpen Is fclsIRLibraryEditImportHex, _
            Sub(frmOpen)
                CType(frmOpen, fclsIRLibraryEditImportHex).txtHex.Text = strHex
                CType(frmOpen, fclsIRLibraryEditImportHex).btnOK.PerformClick()
            End Sub)
        btnImportHex.PerformClick()
    End Sub

    <Fact>
    Public Sub CodesAreCreatedDeletedAndGivenFreeKeys()
        ' NewLibrary returns the object the editor changes in place, so CodeCount and IRCodes read
        ' from it reflect each editor action at once.
        Dim objFile As clsIRCodeFile = NewLibrary("ACME", "TV1", g_bytStandardComponentType.Television)
        Dim intCount As Integer = objFile.CodeCount
        ' The editor is built with Init and shown modeless, so the test keeps control and can
        ' click its buttons directly.
        Dim frmEdit As New fclsIRLibraryEdit
        frmEdit.Init(objFile)
        frmEdit.Show()
        ' Before a row is picked, the list menu offers nothing that needs one.
        Assert.DoesNotContain(frmEdit.mnuList.MenuItems.Cast(Of MenuItem)(), Function(mnuItem) mnuItem.Enabled)

        ' A new code goes straight to recording; with no Learning Station it is cancelled.
        Answer(Function(frmOpen) TypeOf frmOpen Is fclsIRLibraryEditCreate, _
            Sub(frmOpen)
                CType(frmOpen, fclsIRLibraryEditCreate).cbxCode.Text = "MY CODE"
                CType(frmOpen, fclsIRLibraryEditCreate).btnCreate.PerformClick()
            End Sub)
        ' Cancelling the recording still leaves the code in place. It is appended at index
        ' intCount, with no packet recorded.
        Answer(Function(frmOpen) TypeOf frmOpen Is fclsIRLibraryEditRecord, Sub(frmOpen) Press(frmOpen, "Cancel"))
        frmEdit.btnCreateNew.PerformClick()
        Assert.Equal(intCount + 1, objFile.CodeCount)
        Assert.Equal("MY CODE", objFile.IRCodes(intCount).strFunction)

        ' The new code is the last row, at index intCount.
        SelectOnly(frmEdit.lvwEdit, intCount)
        frmEdit.btnDelete.PerformClick()
        Assert.Equal(intCount, objFile.CodeCount)
        ' Reading the file from disk again shows the deletion was written straight away, not only
        ' held in memory.
        Dim objReread As New clsIRCodeFile
        objReread.Init("ACME", "TV1")
        Assert.Equal(intCount, objReread.CodeCount)

        SelectOnly(frmEdit.lvwEdit, 0)
        Dim mnuPlay As MenuItem = frmEdit.mnuKey.MenuItems.Cast(Of MenuItem)().First(Function(mnuItem) mnuItem.Text = "Play")
        ' The Key menu gives the selected code a default key. Column 5 of its row then shows the
        ' key's name.
        mnuPlay.PerformClick()
        Assert.Equal(g_bytDisplayPadKey.Play, objFile.IRCodes(0).bytDefaultKey)
        Assert.Equal("Play", frmEdit.lvwEdit.Items(0).SubItems(5).Text)

        SelectOnly(frmEdit.lvwEdit, 1)
        ' Popup is raised by hand because it only fires when the menu is actually shown. Play now
        ' belongs to code 0, so it is disabled for code 1, while Stop is still free.
        Raise(frmEdit, "mnuKey_Popup")
        Assert.False(mnuPlay.Enabled)
        Assert.True(frmEdit.mnuKey.MenuItems.Cast(Of MenuItem)().First(Function(mnuItem) mnuItem.Text = "Stop").Enabled)
        frmEdit.Close()
    End Sub

    <Fact>
    Public Sub ImportHexWithOneSequenceReplacesBothPackets()
        Dim objFile As clsIRCodeFile = NewLibrary("ACME", "TV1", g_bytStandardComponentType.Television)
        ' A second packet and dead time are written to disk first, so the import has something
        ' real to clear.
        objFile.IRCodes(0).bytPacket2 = New Byte() {40, 20, 40, 20}
        objFile.IRCodes(0).intPacket2DeadTime = 3000
        objFile.Write("")
        Dim frmEdit As fclsIRLibraryEdit = OpenEditor(objFile)
        ImportHex(frmEdit.btnImportHex, "0000 006D 0003 0000 0010 0020 0030 0040 0050 0060")

        ' Reading back from disk shows the import was saved without pressing Done.
        Dim objReread As New clsIRCodeFile
        objReread.Init("ACME", "TV1")
        Assert.Equal(5, objReread.IRCodes(0).bytPacket1.Length)
        ' 96 cycles of 109 / 4145146 s are 2.52 ms, 146 units of 1/57600 s.
        Assert.Equal(146, objReread.IRCodes(0).intPacket1DeadTime)
        ' Importing one sequence clears packet 2 and its dead time rather than keeping the old
        ' values.
        Assert.Null(objReread.IRCodes(0).bytPacket2)
        Assert.Equal(0, objReread.IRCodes(0).intPacket2DeadTime)
        ' ImportHex can also be called on a code object directly, and it reports success by
        ' returning True.
        Assert.True(objReread.IRCodes(1).ImportHex("0000 006D 0001 0000 0010 0060"))
        frmEdit.Close()
    End Sub

    ''' <summary>
    ''' A make of more than 31 characters is cut to its field, and deleting the last code is a
    ''' change to save.
    ''' </summary>
    <Fact>
    Public Sub ALongMakeAndALastDeletionAreKeptInTheFile()
        ' Forty characters, nine more than the make field holds.
        Dim strMake As String = New String("A"c, 40)
        NewLibrary(strMake, "SC1", g_bytStandardComponentType.Screen)
        Dim objReread As New clsIRCodeFile
        objReread.Init(strMake, "SC1")
        ' Only the first 31 characters come back. The short model is unchanged.
        Assert.Equal(strMake.Substring(0, 31), objReread.Make)
        Assert.Equal("SC1", objReread.Model)

        ' Index 1 is deleted twice because the list closes up after each deletion. The screen's
        ' three codes become two, then one, leaving only index 0.
        objReread.DeleteCode(objReread.IRCodes(1))
        objReread.DeleteCode(objReread.IRCodes(1))
        ' Writing first means the Modified checked below comes only from the last deletion, the
        ' one that empties the list.
        objReread.Write("")
        objReread.DeleteCode(objReread.IRCodes(0))
        Assert.True(objReread.Modified)
    End Sub

    <Fact>
    Public Sub SubmitMailsTheFileAndRemembersTheSender()
        Dim objFile As clsIRCodeFile = NewLibrary("ACME", "TV1", g_bytStandardComponentType.Television)
        ' The mail settings point at the loopback address, so the message goes to the sink started
        ' below.
        g_keyUser.SetValue("SmtpServer", "127.0.0.1")
        Dim objListener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 25)
        ' The listener is started before the thread, so a connection that arrives before
        ' AcceptTcpClient runs is queued rather than refused.
        objListener.Start()
        Dim strSession As String = Nothing
        Dim objThread As New Threading.Thread(Sub() strSession = SmtpSession(objListener))
        objThread.Start()

        Dim frmEdit As fclsIRLibraryEdit = OpenEditor(objFile)
        ' AnswerMessage hands back a function, so the message text can be read after the dialog
        ' has closed.
        Dim strInvalid As Func(Of String) = AnswerMessage("Submit to NorlaNor Ir Library", "OK")
        Answer(Function(frmOpen) TypeOf frmOpen Is fclsSubmitIrLibrary, _
            Sub(frmOpen)
                With CType(frmOpen, fclsSubmitIrLibrary)
                    .txtEmailAddress.Text = "not an address"
                    .btnSubmit.PerformClick()
                    ' An invalid address keeps the dialog open.
                    Assert.True(.Visible)
                    .txtEmailAddress.Text = "tess@example.com"
                    .txtName.Text = "Tess"
                    .txtCompany.Text = "Example Labs"
                    .btnSubmit.PerformClick()
                End With
            End Sub)
        frmEdit.btnSubmit.PerformClick()
        ' The wait is limited to ten seconds so a missing connection cannot hang the test.
        ' Stopping the listener frees port 25.
        objThread.Join(10000)
        objListener.Stop()

        Assert.Contains("valid email", strInvalid())
        ' The pattern allows an optional space after the colon, so either spacing of the recipient
        ' command matches.
        Assert.Matches("RCPT TO: ?<irlibrary@vendor.example>", strSession)
        Assert.Contains("Name:Tess", strSession)
        Assert.Contains("ACME.TV1.nci", strSession)
        ' The sender's name and address are stored as user values SubmitName and SubmitEmail.
        Assert.Equal("Tess", g_keyUser.GetValue("SubmitName"))
        Assert.Equal("tess@example.com", g_keyUser.GetValue("SubmitEmail"))
        frmEdit.Close()
    End Sub

    ''' <summary>
    ''' A mail sink for one message: the whole conversation as the client wrote it.
    ''' </summary>
    Private Shared Function SmtpSession(ByVal objListener As Net.Sockets.TcpListener) As String
        Dim objSession As New Text.StringBuilder
        Using objClient As Net.Sockets.TcpClient = objListener.AcceptTcpClient()
            ' The reader and writer share one stream. AutoFlush sends each reply at once, since
            ' the client waits for it. NewLine is set to CRLF, the SMTP line ending.
            Dim objReader As New IO.StreamReader(objClient.GetStream())
            Dim objWriter As New IO.StreamWriter(objClient.GetStream()) With {.AutoFlush = True, .NewLine = vbCrLf}
            ' The client sends nothing until it has received the 220 greeting.
            objWriter.WriteLine("220 sink")
            ' While boolData is True, lines are message body and get no reply, until a line
            ' holding only "." ends the body.
            Dim boolData As Boolean = False
            Do
                Dim strLine As String = objReader.ReadLine()
                ' ReadLine returns Nothing when the client closes the connection.
                If strLine Is Nothing Then Exit Do
                ' Every line, body included, goes into the transcript, which is how the asserts
                ' find the name field and the file name.
                objSession.AppendLine(strLine)
                If boolData Then
                    If strLine = "." Then
                        boolData = False
                        objWriter.WriteLine("250 queued")
                    End If
                ElseIf strLine.StartsWith("DATA") Then
                    boolData = True
                    objWriter.WriteLine("354 go on")
                ElseIf strLine.StartsWith("QUIT") Then
                    objWriter.WriteLine("221 bye")
                    ' After QUIT, the Using block closes the connection.
                    Exit Do
                Else
                    ' Every other command, such as the greeting, sender and recipient lines, is
                    ' accepted with 250.
                    objWriter.WriteLine("250 ok")
                End If
            Loop
        End Using
        Return objSession.ToString
    End Function

End Class
