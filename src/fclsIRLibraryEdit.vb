' Provides a dialog for viewing and editing one IR code library. A list view shows each code's
' function, repeat, duration, test state and default key, and buttons or context-menu items run
' record, test, hex-import, create, delete and key-assignment actions on the selected row. Init
' loads the shared objIRCodeFile into the list, and it must be given a file before the form loads.
' Each change is made on the file object, written with Write and followed by RefreshList, which
' rebuilds the rows through Init and reselects the changed code by reference. A separate button
' mails the library file with a summary of its details over SMTP.
Option Strict On
Option Explicit On 
Imports System.IO
Imports System.Web.Mail
Imports System.Net

Public Class fclsIRLibraryEdit
    ''' <summary>
    ''' Stored in each row's Tag to lead back to the code that row shows. Being a structure, CType
    ''' unboxes a copy, but the copy holds the same code reference, so edits through it reach the
    ''' file's code object.
    ''' </summary>
    Public Structure structItemTag
        Public objIRCode As clsIRCodeFile.clsIRCode
    End Structure
    ''' <summary>
    ''' Shared by every handler. It is set only when Init receives a file, and every later call to
    ''' Init without an argument reuses it.
    ''' </summary>
    Private objIRCodeFile As clsIRCodeFile

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Closing with OK saves nothing here, because each action has already written the file.
    ''' </summary>
    Private Sub btnDone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDone.Click

        Me.DialogResult = DialogResult.OK
        Me.Close()

    End Sub

    ''' <summary>
    ''' Rebuilds the whole list from objIRCodeFile and keeps the user's place across the rebuild. It
    ''' saves the first selected index and the index of the top visible row before clearing, then
    ''' restores both after the rows are added. When called without an argument, the previously
    ''' stored file is used.
    ''' </summary>
    Overloads Sub Init(Optional ByRef obj As clsIRCodeFile = Nothing)

        Dim objIRCode As clsIRCodeFile.clsIRCode
        Dim intSelected As Integer = -1
        Dim intOrder As Integer
        Dim objItem As ListViewItem
        Dim intVisibleFirst As Integer
        Dim structItemTag As structItemTag

        ' An omitted argument leaves the stored file in place, which is how RefreshList and Delete
        ' reload the same library.
        If IsSomething(obj) Then objIRCodeFile = obj

        ' On the first call no row exists yet, so intSelected stays -1 and no selection is
        ' restored.
        If IsSomething(lvwEdit.SelectedIndices) Then
            If lvwEdit.SelectedIndices.Count <> 0 Then _
                intSelected = lvwEdit.SelectedIndices(0)
        End If
        ' The file-details button is the only control set here; the action buttons follow the
        ' selection in lvwEdit_SelectedIndexChanged.
        btnEdit.Enabled = Not objIRCodeFile.WriteProtected

        'figure out which row is currently at the top of the display.
        intVisibleFirst = 0
        If lvwEdit.Items.Count <> 0 Then
            For intVisibleFirst = 0 To lvwEdit.Items.Count - 1
                If lvwEdit.Items(intVisibleFirst) Is lvwEdit.TopItem Then Exit For
            Next intVisibleFirst
        End If

        txtMake.Text = objIRCodeFile.Make
        txtModel.Text = objIRCodeFile.Model
        txtType.Text = objIRCodeFile.TypeString
        ' NorlaNorNet files have no carrier, so the field and its label are hidden.
        If objIRCodeFile.CodeType <> Globals.g_bytCodeType.NorlaNorNet Then
            txtCarrier.Text = objIRCodeFile.Carrier.ToString()
        Else
            txtCarrier.Visible = False
            lblCarrier.Visible = False
        End If

        lvwEdit.Items.Clear()
        ' NorlaNorNet codes have no repeat, duration or test data, so those columns are hidden by
        ' giving them zero width.
        If objIRCodeFile.CodeType = Globals.g_bytCodeType.NorlaNorNet Then
            lvwEdit.Columns(2).Width = 0
            lvwEdit.Columns(3).Width = 0
            lvwEdit.Columns(4).Width = 0
        End If
        ' Every row gets exactly three sub-items after the function name, blank for empty or
        ' NorlaNorNet codes, so a default key always lands at SubItems(5) and a row has six
        ' sub-items only when a key is assigned.
        If objIRCodeFile.CodeCount <> 0 Then
            intOrder = 0
            With objIRCodeFile
                For Each objIRCode In .IRCodes
                    intOrder = intOrder + 1
                    ' The first column is a 1-based position in IRCodes, not a stored field, so
                    ' deleting a code renumbers the rows below it.
                    objItem = lvwEdit.Items.Add(CStr(intOrder))
                    objItem.SubItems.Add(objIRCode.strFunction)
                    ' And evaluates both sides; the three data columns are filled only for a
                    ' recorded code outside the NorlaNorNet type.
                    If Not objIRCode.IsEmpty() And _
                        objIRCodeFile.CodeType <> Globals.g_bytCodeType.NorlaNorNet Then
                        objItem.SubItems.Add(objIRCode.bytRepeat.ToString("##0"))
                        ' With no toggle packets the column shows one duration, such as 1.250.
                        ' With either toggle packet present it shows both, such as 1.250, 0.800.
                        If IsNothing(objIRCode.bytTogglePacket1) And _
                        IsNothing(objIRCode.bytTogglePacket2) Then
                            objItem.SubItems.Add(objIRCode.Duration.ToString("0.000"))
                        Else
                            objItem.SubItems.Add(objIRCode.Duration.ToString("0.000") & "," & _
                                " " & objIRCode.ToggleDuration.ToString("0.000"))
                        End If

                        ' A non-zero count is formatted with literal text, so a bytTested of 3
                        ' shows as Passed 3; zero shows NO.
                        If objIRCode.bytTested <> 0 Then
                            objItem.SubItems.Add(objIRCode.bytTested.ToString("Passed ##0"))
                        Else
                            objItem.SubItems.Add("NO")
                        End If
                    Else
                        objItem.SubItems.Add("")
                        objItem.SubItems.Add("")
                        objItem.SubItems.Add("")
                    End If

                    ' This optional sixth sub-item is what mnuKey_Popup reads back at index 5 to
                    ' find keys already in use.
                    If objIRCode.bytDefaultKey <> Globals.g_bytDisplayPadKey.Undefined Then
                        objItem.SubItems.Add(Globals.g_strDisplayPadKeyName(objIRCode.bytDefaultKey))
                    End If

                    ' The tag links the row to the code object itself, which SelectItem and every
                    ' action handler rely on.
                    structItemTag = New structItemTag
                    structItemTag.objIRCode = objIRCode
                    objItem.Tag = structItemTag
                Next
            End With
            'let's see if we need to scroll to see the selected one
            If intSelected <> -1 Then
                ' Clamps after a shrink: if row 5 was selected and a delete leaves five rows, row
                ' 4 is selected instead.
                If intSelected >= lvwEdit.Items.Count Then intSelected = lvwEdit.Items.Count - 1
                lvwEdit.Items(intSelected).Selected = True
            End If
            'let's see if we need to scroll down to the correct row
            If intVisibleFirst <> 0 And Not lvwEdit.Items.Count = 0 Then
                ' EnsureVisible is called on each row in order, so the view scrolls down step by
                ' step until the saved top row is at the top, then stops.
                For Each objItem In lvwEdit.Items
                    objItem.EnsureVisible()
                    If lvwEdit.Items(intVisibleFirst) Is lvwEdit.TopItem Then Exit For
                Next objItem
            End If
            lvwEdit.Update()
        End If
    End Sub

    ''' <summary>
    ''' Writes the file, rebuilds the list and reselects the given code. Record, Test, ImportHex,
    ''' mnuKeyX_Click and CreateNew all finish through here.
    ''' </summary>
    Private Sub RefreshList(ByVal objIRCode As clsIRCodeFile.clsIRCode)

        'make sure we are really out of date
        objIRCodeFile.Write()

        Init()

        SelectItem(objIRCode)

    End Sub

    ''' <summary>
    ''' Matches rows by object identity with Is, so it finds the row only when the rebuilt list
    ''' still holds that same code instance; otherwise nothing is selected.
    ''' </summary>
    Private Sub SelectItem(ByVal objIRCode As clsIRCodeFile.clsIRCode)

        Dim objItem As ListViewItem
        Dim structItemTag As structItemTag

        For Each objItem In lvwEdit.Items
            structItemTag = CType(objItem.Tag, structItemTag)
            If structItemTag.objIRCode Is objIRCode Then
                objItem.Selected = True
                objItem.EnsureVisible()
                objItem.Focused = True
            End If
        Next objItem

    End Sub

    ''' <summary>
    ''' Opens the record dialog for one code. After an OK, it settles the file's toggle state and
    ''' trims duplicate packets. It then orders the primary and toggle packets against another code
    ''' in the file. NorlaNorNet codes instead get a rename dialog.
    ''' </summary>
    Private Sub Record(ByVal objIRCode As clsIRCodeFile.clsIRCode)

        Dim objIRCode2 As clsIRCodeFile.clsIRCode
        Dim fclsItem As fclsIRLibraryEditRecord
        Dim fclsCreate As fclsIRLibraryEditCreate
        Dim intMatchCount1, intMatchCount2 As Int32
        Dim bytSave() As Byte
        Dim boolFound As Boolean


        If objIRCodeFile.WriteProtected Then Exit Sub
        ' The button stays disabled while the modal dialog runs and is re-enabled at the end,
        ' whatever the dialog result.
        btnRecord.Enabled = False

        If objIRCodeFile.CodeType <> Globals.g_bytCodeType.NorlaNorNet Then
            fclsItem = New fclsIRLibraryEditRecord
            fclsItem.objIRCode = objIRCode
            fclsItem.objIRCodeFile = objIRCodeFile
            If fclsItem.ShowDialog(Me) = DialogResult.OK Then

                'so update file ToggleState if necessary
                If objIRCodeFile.Toggle = Globals.g_bytCodeToggle.Unknown Then
                    If clsIRCodeFile.clsIRCode.ComparePacket(objIRCode.bytPacket1, objIRCode.bytTogglePacket1) = clsIRCodeFile.clsIRCode.CompareResults.Equal OrElse _
                        clsIRCodeFile.clsIRCode.ComparePacket(objIRCode.bytPacket2, objIRCode.bytTogglePacket2) = clsIRCodeFile.clsIRCode.CompareResults.Equal Then
                        objIRCodeFile.Toggle = Globals.g_bytCodeToggle.No
                        objIRCode.bytTogglePacket1 = Nothing
                        objIRCode.bytTogglePacket2 = Nothing
                        objIRCode.intTogglePacket1DeadTime = 0
                        objIRCode.intTogglePacket2DeadTime = 0
                    Else
                        objIRCodeFile.Toggle = Globals.g_bytCodeToggle.Yes
                    End If
                End If

                'now let's fine tune this code
                'since primary packet won't change, if it is the same as
                'toggle packet, then let's zero it out.
                If clsIRCodeFile.clsIRCode.ComparePacket(objIRCode.bytPacket1, objIRCode.bytPacket2) = clsIRCodeFile.clsIRCode.CompareResults.Equal Then
                    objIRCode.bytPacket1 = Nothing
                    objIRCode.intPacket1DeadTime = 0
                End If
                'since the toggle packet will change, but if it is the same as
                'primary packet, then zero it out to save room.
                If objIRCodeFile.Toggle = Globals.g_bytCodeToggle.Yes Then
                    If clsIRCodeFile.clsIRCode.ComparePacket(objIRCode.bytTogglePacket1, objIRCode.bytTogglePacket2) = clsIRCodeFile.clsIRCode.CompareResults.Equal Then
                        objIRCode.bytTogglePacket1 = Nothing
                        objIRCode.intTogglePacket1DeadTime = 0
                    End If
                End If


                'need to ensure the primary packets are sorted in relation to other codes
                'by comparing the first X bytes of the code, which indicate the component type
                If objIRCodeFile.Toggle = Globals.g_bytCodeToggle.Yes Then
                    ' boolFound records whether the loop stopped on another non-empty code;
                    ' objIRCode2 is used below only in that case.
                    boolFound = False
                    For Each objIRCode2 In objIRCodeFile.IRCodes
                        If Not objIRCode2 Is objIRCode And Not objIRCode2.IsEmpty() Then
                            boolFound = True
                            Exit For
                        End If
                    Next
                    If boolFound Then
                        ' Each call reports, through its third argument, a match count against the
                        ' other code's first primary packet. For example, a count of 4 for the
                        ' toggle packet against 2 for the primary makes the toggle pair the
                        ' primary one.
                        clsIRCodeFile.clsIRCode.ComparePacket(objIRCode.bytPacket1, objIRCode2.bytPacket1, intMatchCount1)
                        clsIRCodeFile.clsIRCode.ComparePacket(objIRCode.bytTogglePacket1, objIRCode2.bytPacket1, intMatchCount2)
                        If intMatchCount2 > intMatchCount1 Then 'shift all up one
                            ' Both pairs are swapped together, so packet 1 and packet 2 stay
                            ' matched with their own toggle partners.
                            bytSave = objIRCode.bytPacket1
                            objIRCode.bytPacket1 = objIRCode.bytTogglePacket1
                            objIRCode.bytTogglePacket1 = bytSave

                            bytSave = objIRCode.bytPacket2
                            objIRCode.bytPacket2 = objIRCode.bytTogglePacket2
                            objIRCode.bytTogglePacket2 = bytSave

                        End If
                    End If
                End If

            End If
        Else
            ' NorlaNorNet codes cannot be recorded, so the create dialog is reused to edit the name
            ' and string.
            fclsCreate = New fclsIRLibraryEditCreate()
            fclsCreate.cbxCode.Text = objIRCode.strFunction
            fclsCreate.lblNorlaNorNetString.Visible = True
            fclsCreate.txtNorlaNorNetString.Visible = True
            fclsCreate.txtNorlaNorNetString.Text = objIRCode.strNorlaNorNet
            fclsCreate.btnCreate.Text = "OK"
            If fclsCreate.ShowDialog(Me) = DialogResult.OK Then
                objIRCode.strFunction = fclsCreate.cbxCode.Text
                objIRCode.strNorlaNorNet = fclsCreate.txtNorlaNorNetString.Text
            End If
        End If
        ' Runs on OK and cancel alike, so the file is written and the list rebuilt even when the
        ' dialog was cancelled.
        RefreshList(objIRCode)
        System.GC.Collect()
        Application.DoEvents()
        btnRecord.Enabled = True
    End Sub

    ''' <summary>
    ''' Uses the first selected row. The callers are enabled only when a row is selected, through
    ''' lvwEdit_SelectedIndexChanged, or by a double-click on a row.
    ''' </summary>
    Private Sub Record()

        Dim structItemTag As structItemTag = CType(lvwEdit.SelectedItems(0).Tag, structItemTag)

        Record(structItemTag.objIRCode)

    End Sub

    ''' <summary>
    ''' Opens the test dialog for one code. The file is saved and the list rebuilt only if the
    ''' dialog returns OK and the file is writable, so a protected file can be tested without being
    ''' changed.
    ''' </summary>
    Private Sub Test(ByVal objIRCode As clsIRCodeFile.clsIRCode)

        Dim fclsItem As fclsIRLibraryEditTest

        If objIRCodeFile.CodeType = Globals.g_bytCodeType.NorlaNorNet Then
            Exit Sub
        End If

        fclsItem = New fclsIRLibraryEditTest
        btnTest.Enabled = False
        fclsItem.objIRCode = objIRCode
        fclsItem.objIRCodeFile = objIRCodeFile
        ' And evaluates both sides, so the dialog's result is always checked before the
        ' write-protect flag.
        If fclsItem.ShowDialog(Me) = DialogResult.OK And Not objIRCodeFile.WriteProtected Then
            objIRCodeFile.Write("")
            RefreshList(objIRCode)
        End If
        System.GC.Collect()
        Application.DoEvents()
        btnTest.Enabled = True

    End Sub

    Private Sub Test()

        Dim structItemTag As structItemTag = CType(lvwEdit.SelectedItems(0).Tag, structItemTag)

        Test(structItemTag.objIRCode)

    End Sub

    ''' <summary>
    ''' Replaces a code's data with hex text typed into a dialog. The file is written only when the
    ''' code's ImportHex reports success, but RefreshList still runs after any result.
    ''' </summary>
    Private Sub ImportHex(ByVal objIRCode As clsIRCodeFile.clsIRCode)

        Dim fclsItem As fclsIRLibraryEditImportHex

        If objIRCodeFile.WriteProtected Or _
            objIRCodeFile.CodeType = Globals.g_bytCodeType.NorlaNorNet Then Exit Sub

        fclsItem = New fclsIRLibraryEditImportHex
        ' The dialog title names the function being overwritten.
        fclsItem.Text = "Import Hex -- " & objIRCode.strFunction

        If fclsItem.ShowDialog(Me) = DialogResult.OK Then
            If objIRCode.ImportHex(fclsItem.txtHex.Text) Then objIRCodeFile.Write()
        End If
        RefreshList(objIRCode)
        System.GC.Collect()
        Application.DoEvents()

    End Sub

    Private Sub ImportHex()

        Dim structItemTag As structItemTag = CType(lvwEdit.SelectedItems(0).Tag, structItemTag)

        ImportHex(structItemTag.objIRCode)

    End Sub
    ''' <summary>
    ''' The file is written, then the list rebuilt with Init, which clamps the selected index.
    ''' </summary>
    Private Sub Delete()

        Dim structItemTag As structItemTag

        If objIRCodeFile.WriteProtected Then Exit Sub

        structItemTag = CType(lvwEdit.SelectedItems(0).Tag, structItemTag)

        ' The code is removed by reference. Init then rebuilds without reselecting by object, so
        ' the clamped index lands on the next row, or on the last row if the deleted row was last.
        objIRCodeFile.DeleteCode(structItemTag.objIRCode)
        objIRCodeFile.Write()
        Init()
    End Sub
    ''' <summary>
    ''' Adds a code named in the create dialog. NorlaNorNet files also show a string field and store
    ''' the code at once. Other files add an empty code and go straight into Record, whose
    ''' RefreshList saves and selects it.
    ''' </summary>
    Private Sub CreateNew()

        Dim fclsCreate As fclsIRLibraryEditCreate
        Dim objIRCode As clsIRCodeFile.clsIRCode

        If objIRCodeFile.WriteProtected Then Exit Sub
        fclsCreate = New fclsIRLibraryEditCreate

        If objIRCodeFile.CodeType = Globals.g_bytCodeType.NorlaNorNet Then
            fclsCreate.lblNorlaNorNetString.Visible = True
            fclsCreate.txtNorlaNorNetString.Visible = True
        End If
        If fclsCreate.ShowDialog(Me) = DialogResult.OK Then
            If objIRCodeFile.CodeType <> Globals.g_bytCodeType.NorlaNorNet Then
                ' New IR codes start empty with key Undefined (255), which means no key as far as
                ' mnuKeyX_Click is concerned, and go straight into recording.
                objIRCode = objIRCodeFile.AddCode(fclsCreate.cbxCode.Text, 0, 0, Globals.g_bytDisplayPadKey.Undefined)
                Record(objIRCode)
            Else
                RefreshList(objIRCodeFile.AddCode(fclsCreate.cbxCode.Text, fclsCreate.txtNorlaNorNetString.Text))
            End If
        End If

    End Sub

    ''' <summary>
    ''' Keeps buttons and menu items in step with the selection and the write-protect flag. With no
    ''' selection, only Create New can be enabled. With a selection, record and hex import also
    ''' depend on the code type, and Test needs recorded data.
    ''' </summary>
    Private Sub lvwEdit_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwEdit.SelectedIndexChanged
        Dim structItemTag As structItemTag

        If IsNothing(lvwEdit.SelectedItems) OrElse lvwEdit.SelectedItems.Count = 0 Then
            btnCreateNew.Enabled = Not objIRCodeFile.WriteProtected
            btnRecord.Enabled = False
            mnuRecord.Enabled = False
            btnDelete.Enabled = False
            mnuDelete.Enabled = False
            btnTest.Enabled = False
            mnuTest.Enabled = False
            btnImportHex.Enabled = False
            mnuImporthex.Enabled = False
            mnuKey.Enabled = False
        Else
            structItemTag = CType(lvwEdit.SelectedItems(0).Tag, structItemTag)
            btnCreateNew.Enabled = Not objIRCodeFile.WriteProtected
            'bad bad bad - cannot record a NorlaNorNet code from here
            If objIRCodeFile.CodeType <> Globals.g_bytCodeType.NorlaNorNet Then
                btnRecord.Enabled = Not objIRCodeFile.WriteProtected
                mnuRecord.Enabled = Not objIRCodeFile.WriteProtected
                btnImportHex.Enabled = Not objIRCodeFile.WriteProtected
                mnuImporthex.Enabled = Not objIRCodeFile.WriteProtected
            Else
                btnRecord.Enabled = False
                mnuRecord.Enabled = False
                btnImportHex.Enabled = False
                mnuImporthex.Enabled = False
            End If
            ' Key assignment is allowed for every code type, including NorlaNorNet, whenever the
            ' file is writable.
            mnuKey.Enabled = Not objIRCodeFile.WriteProtected


            btnDelete.Enabled = Not objIRCodeFile.WriteProtected
            mnuDelete.Enabled = Not objIRCodeFile.WriteProtected

            'see if empty
            If structItemTag.objIRCode.IsEmpty() Or _
                objIRCodeFile.CodeType = Globals.g_bytCodeType.NorlaNorNet Then
                btnTest.Enabled = False
                mnuTest.Enabled = False
            Else
                ' Test is enabled even for write-protected files, because Test writes only when
                ' the file is writable.
                btnTest.Enabled = True
                mnuTest.Enabled = True
            End If

        End If
    End Sub

    Private Sub btnCreateNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCreateNew.Click

        CreateNew()

    End Sub

    Private Sub btnRecord_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRecord.Click

        Record()

    End Sub

    Private Sub mnuRecord_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRecord.Click

        Record()

    End Sub

    Private Sub btnTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTest.Click

        Test()

    End Sub

    Private Sub mnuTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTest.Click

        Test()

    End Sub

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click

        Delete()

    End Sub

    Private Sub mnuDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDelete.Click

        Delete()

    End Sub

    ''' <summary>
    ''' A double-click on an empty code starts recording, if the file is writable. On a recorded
    ''' code it starts a test, which Test itself skips for NorlaNorNet files.
    ''' </summary>
    Private Sub lvwEdit_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwEdit.DoubleClick
        Dim structItemTag As structItemTag
        structItemTag = CType(lvwEdit.SelectedItems(0).Tag, structItemTag)
        If structItemTag.objIRCode.IsEmpty Then
            If objIRCodeFile.WriteProtected = False Then
                Record()
            End If
        Else
            Test()
        End If
    End Sub

    ''' <summary>
    ''' Shared handler for every key entry added in the form's Load event. The clicked text is
    ''' looked up in g_strDisplayPadKeyName, and its index becomes the code's default key.
    ''' </summary>
    Protected Sub mnuKeyX_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        'may not do this if write protected
        If objIRCodeFile.WriteProtected Then Exit Sub

        Dim intIndex As Integer
        Dim strRestore As String
        Dim structItemTag As structItemTag
        Dim mnuThis As MenuItem
        mnuThis = CType(sender, MenuItem)

        strRestore = mnuThis.Text
        intIndex = System.Array.IndexOf(Globals.g_strDisplayPadKeyName, mnuThis.Text)

        structItemTag = CType(lvwEdit.SelectedItems(0).Tag, structItemTag)

        ' A text not found in the array gives -1, and -1 And 255 is 255, the Undefined value, so
        ' such an entry clears the key.
        structItemTag.objIRCode.bytDefaultKey = CType(intIndex And 255, Globals.g_bytDisplayPadKey)

        objIRCodeFile.Write()
        RefreshList(structItemTag.objIRCode)

    End Sub

    ''' <summary>
    ''' Runs when the form is shown and reads objIRCodeFile right away, so Init with a file must be
    ''' called before ShowDialog.
    ''' </summary>
    Private Sub fclsIRLibraryEdit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim intI As Int32

        If objIRCodeFile.WriteProtected Then
            Me.Text = Me.Text & " (Read-Only)"
        End If

        btnCreateNew.Enabled = Not objIRCodeFile.WriteProtected
        mnuDelete.Enabled = Not objIRCodeFile.WriteProtected
        mnuRecord.Enabled = Not objIRCodeFile.WriteProtected
        ' The list menu then follows the selection, like the buttons; no row is selected yet.
        lvwEdit_SelectedIndexChanged(lvwEdit, EventArgs.Empty)

        ' Builds the key submenu once: a [None] entry, then 35 key names taken in the order set by
        ' g_bytDisplayPadKeyOrder entries 0 through 34.
        mnuKey.MenuItems.Add("[None]", AddressOf mnuKeyX_Click).Enabled = Not objIRCodeFile.WriteProtected
        For intI = 0 To 34
            mnuKey.MenuItems.Add(Globals.g_strDisplayPadKeyName(Globals.g_bytDisplayPadKeyOrder(intI)), AddressOf mnuKeyX_Click).Enabled = Not objIRCodeFile.WriteProtected
        Next intI

    End Sub

    ''' <summary>
    ''' Before the submenu opens, each entry is reset to enabled and unchecked, then disabled if any
    ''' row already uses that key. The entry is checked only when that row is the selected one, so
    ''' each key can be held by one code at a time.
    ''' </summary>
    Private Sub mnuKey_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuKey.Popup
        Dim objItem As ListViewItem
        For Each mnuItem As MenuItem In mnuKey.MenuItems
            mnuItem.Enabled = True
            mnuItem.Checked = False
            For Each objItem In lvwEdit.Items
                ' Only rows with an assigned key have six sub-items, as Init guarantees, so
                ' unassigned rows are skipped here.
                If objItem.SubItems.Count = 6 Then
                    If objItem.SubItems(5).Text = mnuItem.Text Then
                        mnuItem.Enabled = False
                        mnuItem.Checked = (objItem Is lvwEdit.SelectedItems(0))
                        Exit For
                    End If
                End If
            Next
        Next

    End Sub

    Private Sub btnImportHex_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImportHex.Click

        ImportHex()

    End Sub

    Private Sub mnuImporthex_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuImporthex.Click

        ImportHex()

    End Sub


    ''' <summary>
    ''' Edits the library's make, model, type and carrier in the add-library dialog. The file is
    ''' then renamed and written, LoadLibrary is called and the list is rebuilt.
    ''' </summary>
    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click

        Dim intI As Int32

        Dim fclsItem As New fclsIRLibraryAdd
        Dim sngCarrier As Single
        Dim intTypeIndex As Int32
        Dim bytType As Globals.g_bytStandardComponentType

        fclsItem.cboMake.Text = objIRCodeFile.Make
        fclsItem.txtModel.Text = objIRCodeFile.Model
        fclsItem.cboType.Text = objIRCodeFile.TypeString

        '**PORTABILITY PROBLEM**
        'Alot of code depends on Carrier being an integer, removed 2 decimal
        'places for backwards compatability (not useful information anyways)
        intI = CInt(objIRCodeFile.Carrier / 1000 + 0.5)

        'Depending on Screen Resolution, failed setting cboCarrier
        'therefore setting based on cboCarrier.Items index

        Select Case intI
            ' The carrier in hertz becomes whole kilohertz before the choice. For example, 36000
            ' gives 36.5, which CInt rounds to the even 36, choosing index 1. A carrier of 38000
            ' gives 38 and falls to index 2.
            Case 30
                fclsItem.cboCarrier.SelectedIndex = 0
            Case 36
                fclsItem.cboCarrier.SelectedIndex = 1
            Case 40
                fclsItem.cboCarrier.SelectedIndex = 3
            Case 56
                fclsItem.cboCarrier.SelectedIndex = 4
            Case Else
                fclsItem.cboCarrier.SelectedIndex = 2
        End Select
        fclsItem.boolInitSelections = False
        fclsItem.Text = "IR Library Edit"

        If fclsItem.ShowDialog(Me) = DialogResult.OK Then
            'update file record values
            sngCarrier = Single.Parse(fclsItem.cboCarrier.Text)
            ' The search starts at index 1, so position 0 is never matched, and any text not found
            ' gives -1.
            intTypeIndex = Array.IndexOf(Globals.cg_strStandardComponentTypes, _
                fclsItem.cboType.Text, 1)
            'custom ones will always have position 0, so let's look for other matches
            If intTypeIndex < 0 Then
                bytType = Globals.g_bytStandardComponentType.Custom
            Else
                bytType = CType(intTypeIndex, Globals.g_bytStandardComponentType)
            End If
            ' Make and model go through Rename, not plain assignment, before the other properties
            ' are set and the file is written once.
            objIRCodeFile.Rename(fclsItem.cboMake.Text, fclsItem.txtModel.Text)
            objIRCodeFile.Type = bytType
            If bytType = Globals.g_bytStandardComponentType.Custom Then
                ' TypeString is stored only for custom types; for standard ones the type index is
                ' saved alone.
                objIRCodeFile.TypeString = fclsItem.cboType.Text
            End If
            objIRCodeFile.Carrier = sngCarrier
            objIRCodeFile.Write()

            LoadLibrary()
            Init()
        End If


    End Sub

    ''' <summary>
    ''' Mails the library file and a summary to a fixed submission address. The sender's email, name
    ''' and company are filled in from values saved under g_keyUser and saved back after the dialog.
    ''' The button stays disabled until the attempt ends.
    ''' </summary>
    Private Sub btnSubmit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSubmit.Click
        Dim errSend As Exception
        Dim warningWriter As StreamWriter
        Dim fclsSubmit As fclsSubmitIrLibrary
        Dim strName, strCompany, strEmail, strDescription As String
        Dim objMsg As MailMessage
        Dim objFile As MailAttachment
        Dim strFileName As String
        Dim objDnsHost As IPHostEntry
        Dim strSubmitUrl As String

        btnSubmit.Enabled = False


        'check for user name in registry
        strEmail = CStr(g_keyUser.GetValue("SubmitEmail", ""))
        strName = CStr(g_keyUser.GetValue("SubmitName", ""))
        strCompany = CStr(g_keyUser.GetValue("SubmitCompany", ""))
        strDescription = ""

        fclsSubmit = New fclsSubmitIrLibrary()
        fclsSubmit.txtLibrary.Text = objIRCodeFile.Make & "." & _
                                       objIRCodeFile.Model
        fclsSubmit.txtEmailAddress.Text = strEmail
        fclsSubmit.txtName.Text = strName
        fclsSubmit.txtCompany.Text = strCompany
        fclsSubmit.txtDescription.Text = strDescription
        If fclsSubmit.ShowDialog(Me) = DialogResult.OK Then
            Me.Cursor = Cursors.WaitCursor
            strFileName = objIRCodeFile.FileName
            ' The stored file name is qualified as a library path, so the attachment refers to the
            ' file on disk.
            QualifyFileName(strFileName, Globals.g_intFileType.Library)
            objFile = New MailAttachment(strFileName, MailEncoding.Base64)
            objMsg = New MailMessage()
            strEmail = fclsSubmit.txtEmailAddress.Text
            strName = fclsSubmit.txtName.Text
            strCompany = fclsSubmit.txtCompany.Text
            strDescription = fclsSubmit.txtDescription.Text

            'save any updated information
            g_keyUser.SetValue("SubmitEmail", strEmail)
            g_keyUser.SetValue("SubmitName", strName)
            g_keyUser.SetValue("SubmitCompany", strCompany)

            strSubmitUrl = "http://intranet.example/irlibrary/submit.asp?name="
            ' The name parameter joins name and company with a comma when both are given.
            ' Otherwise it holds whichever one is set, and it is empty when neither is set.
            If strName <> "" And strCompany <> "" Then
                strSubmitUrl = strSubmitUrl & _
                    System.Web.HttpUtility.UrlEncode(strName) & _
                    System.Web.HttpUtility.UrlEncode(", ") & _
                    System.Web.HttpUtility.UrlEncode(strCompany)
            ElseIf strName <> "" Then
                strSubmitUrl = strSubmitUrl & _
                    System.Web.HttpUtility.UrlEncode(strName)
            Else
                strSubmitUrl = strSubmitUrl & _
                    System.Web.HttpUtility.UrlEncode(strCompany)
            End If
            strSubmitUrl = strSubmitUrl & _
                "&make=" & System.Web.HttpUtility.UrlEncode(objIRCodeFile.Make)
            strSubmitUrl = strSubmitUrl & _
                "&model=" & System.Web.HttpUtility.UrlEncode(objIRCodeFile.Model)
            strSubmitUrl = strSubmitUrl & _
                "&type=" & System.Web.HttpUtility.UrlEncode(objIRCodeFile.TypeString)
            strSubmitUrl = strSubmitUrl & _
                "&desc=" & System.Web.HttpUtility.UrlEncode(strDescription)
            strSubmitUrl = strSubmitUrl & _
                "&email=" & System.Web.HttpUtility.UrlEncode(strEmail)
            ' The file name parameter adds an .irc extension to the library's file name.
            strSubmitUrl = strSubmitUrl & _
                "&fname=" & System.Web.HttpUtility.UrlEncode(objIRCodeFile.FileName & _
                    ".irc")
            objMsg.To = "irlibrary@vendor.example"
            objMsg.Subject = "Submission: " & objIRCodeFile.FileName

            objMsg.BodyFormat = MailFormat.Text
            ' The body repeats each field on its own line and ends with the built query URL.
            objMsg.Body = "Email:" & strEmail & _
                vbCrLf & "Name:" & strName & vbCrLf & "Company:" & strCompany & _
                vbCrLf & "Make:" & objIRCodeFile.Make & vbCrLf & "Model:" & _
                objIRCodeFile.Model & vbCrLf & "Type:" & objIRCodeFile.TypeString & _
                vbCrLf & "Description:" & strDescription & _
                vbCrLf & strSubmitUrl
            objMsg.From = strEmail
            objMsg.Attachments.Add(objFile)

            ' The SMTP server is chosen by whether this machine's DNS host name ends with the
            ' internal domain; elsewhere the SmtpServer setting names it.
            objDnsHost = Dns.GetHostByName(Dns.GetHostName)
            If objDnsHost.HostName.EndsWith("corp.example") Then
                SmtpMail.SmtpServer = "mailsrv.corp.example"
            Else
                SmtpMail.SmtpServer = CStr(g_keyUser.GetValue("SmtpServer", "203.0.113.25"))
            End If

            ' A send failure is not rethrown. The user sees a message, and the exception and its
            ' inner exception are written to SubmitError.txt in the current directory, replacing
            ' any earlier copy.
            Try
                SmtpMail.Send(objMsg)
            Catch errSend
                MessageBox.Show("Unable to contact NorlaNor Web library", "Concerto Configurator Error", MessageBoxButtons.OK)
                warningWriter = File.CreateText("SubmitError.txt")
                warningWriter.WriteLine("SmtpMail.Send Exception (" & System.Web.Mail.SmtpMail.SmtpServer & ")")
                warningWriter.WriteLine(errSend)
                warningWriter.WriteLine()
                warningWriter.WriteLine()
                warningWriter.WriteLine("SmtpMail.Send InnerException (" & System.Web.Mail.SmtpMail.SmtpServer & ")")
                warningWriter.WriteLine(errSend.InnerException)
                warningWriter.Close()
            End Try

            ' The wait cursor is reset after success and failure alike, since the failure is
            ' handled inside the Try.
            Me.Cursor = Cursors.Default
        End If
        btnSubmit.Enabled = True
    End Sub

End Class
