''' <summary>
''' A dialog that builds or edits one macro, which is an ordered list of IR or network codes chosen
''' from the global IR library. Load copies objMacro into a private working copy, fills a tree of
''' library codes and fills a list view of the macro's codes. Adding, deleting, reordering, editing
''' and testing change only that copy and then rebuild the list through FillCodeList. Only Done
''' writes the name and display choice into the copy, marks it defined and untested, and assigns it
''' to objMacro with an OK result. Callers must set objMacro, objSource and bytKey before the form
''' loads, because Load reads all three.
''' </summary>
Public Class fclsMacrosEdit
    ''' <summary>
    ''' The macro handed in by the caller; Done replaces it with the working copy, and no other code
    ''' in this form assigns it.
    ''' </summary>
    Public objMacro As clsConfigData.clsMacro
    ''' <summary>
    ''' The source whose name is shown; its strMake and strModel pick the tree model node that is
    ''' expanded on fill.
    ''' </summary>
    Public objSource As clsConfigData.clsSource
    ''' <summary>
    ''' Key index, shown only as a name through g_strDisplayPadKeyName.
    ''' </summary>
    Public bytKey As g_bytDisplayPadKey
    ''' <summary>
    ''' Working copy built in Load; every edit in this form goes here.
    ''' </summary>
    Private m_objModMacro As clsConfigData.clsMacro

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Stored in each list view item's Tag. iCode is the code's index in objCodes at the time of
    ''' the last fill, so any change to the array must be followed by FillCodeList before a tag is
    ''' read again.
    ''' </summary>
    Private Structure structListTag
        Dim iCode As Integer
        Dim objCode As clsConfigData.clsCode
    End Structure

    ''' <summary>
    ''' Set only on code leaf nodes; type, make and model nodes have no Tag, which is how
    ''' AfterSelect, DoubleClick and AddCode tell a code from a grouping node.
    ''' </summary>
    Private Structure structTag
        Dim objCodeFile As clsIRCodeFile
        Dim objCode As clsIRCodeFile.clsIRCode
    End Structure

    Private Sub btnDone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDone.Click


        ' Setting DialogResult on a modal form closes it once this handler returns, so the fields
        ' below are still written first.
        Me.DialogResult = DialogResult.OK


        m_objModMacro.strName = Me.txtName.Text
        ' Tested is reset because the list of codes may have changed since the last test.
        m_objModMacro.boolTested = False
        m_objModMacro.bytDisplay = Me.cboDisplay.SelectedIndex
        m_objModMacro.boolDefined = True

        objMacro = m_objModMacro
        Me.Close()

    End Sub

    ''' <summary>
    ''' Characters the display filter rejects are normally swallowed; control keys such as Backspace
    ''' bypass the filter completely.
    ''' </summary>
    Private Sub txtName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtName.KeyPress
        Dim chr As Char = e.KeyChar

        If (Char.IsControl(chr)) Then Exit Sub

        If (Globals.DisplayFilter(chr)) Then
            e.Handled = True
        End If

        ' chr was copied before the filter call, so it can differ from e.KeyChar only if that call
        ' changed one of them; the length check stops insertion once MaxLength is reached.
        If (chr <> e.KeyChar And Me.txtName.Text.Length < Me.txtName.MaxLength) Then
            'They used the Num Pad, and the filer didn't like it, let's put it in anyway.
            'This will avoid the invalid beep. The user can then fix it when they save it
            'or we will fix it for them at that point.
            e.Handled = True
            ' Writing SelectedText inserts chr at the caret, replacing any selection, while the
            ' key press itself stays suppressed.
            Me.txtName.SelectedText = chr
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the code tree from g_objIRLibrary, either as type, make, model, code or as make,
    ''' model, code. Type and make nodes are reused by a linear search on their text, but a model
    ''' node is always new, so two code files with the same make and model give two sibling model
    ''' nodes. The model matching objSource is expanded and scrolled into view, and if several
    ''' match, the last one wins.
    ''' </summary>
    Private Sub FillTree()
        Dim objCodeFile As clsIRCodeFile
        Dim objCode As clsIRCodeFile.clsIRCode
        Dim nType As TreeNode
        Dim nMake As TreeNode
        Dim nModel As TreeNode
        Dim nCode As TreeNode
        Dim boolFound As Boolean
        Dim nSelNode As TreeNode

        Dim objTag As structTag
        Dim objFont As Font

        tvwCodes.Nodes.Clear()

        If (Me.cbxByType.Checked) Then


            For Each objCodeFile In Globals.g_objIRLibrary
                boolFound = False
                ' After a full pass without Exit For the loop variable is left holding the last
                ' node visited, so boolFound, not nType, decides whether a node must be added.
                For Each nType In tvwCodes.Nodes
                    If nType.Text = objCodeFile.TypeString Then
                        boolFound = True
                        Exit For
                    End If
                Next

                If Not boolFound Then
                    nType = tvwCodes.Nodes.Add(objCodeFile.TypeString)
                End If

                boolFound = False
                For Each nMake In nType.Nodes
                    If nMake.Text = objCodeFile.Make Then
                        boolFound = True
                        Exit For
                    End If
                Next

                If Not boolFound Then
                    nMake = nType.Nodes.Add(objCodeFile.Make)
                End If

                nModel = nMake.Nodes.Add(objCodeFile.Model)

                If nMake.Text = objSource.strMake And nModel.Text = objSource.strModel Then
                    nSelNode = nModel
                End If

                If (objCodeFile.CodeCount <> 0) Then
                    For Each objCode In objCodeFile.IRCodes
                        ' Codes with zero duration get no node, so they can never be added to a
                        ' macro.
                        If (objCode.Duration <> 0) Then
                            nCode = nModel.Nodes.Add(objCode.strFunction)
                            objTag = New structTag
                            objTag.objCodeFile = objCodeFile
                            objTag.objCode = objCode
                            nCode.Tag = objTag
                            nCode.ForeColor = System.Drawing.Color.Green
                            ' One bold font is created lazily and shared by every code node in
                            ' this fill.
                            If (IsNothing(objFont)) Then objFont = New Font(DefaultFont, FontStyle.Bold)

                            nCode.NodeFont = objFont
                            ' The tree measures labels in its own font but draws these nodes bold,
                            ' so the text is padded with spaces until it is as wide in the default
                            ' font as the function name is in bold.
                            Dim g As System.Drawing.Graphics = Me.tvwCodes.CreateGraphics()
                            Dim sizeCode As SizeF = New SizeF()
                            Dim sizeFunc As SizeF = New SizeF()
                            sizeFunc = g.MeasureString(objCode.strFunction, objFont)
                            'Pad the node text one dot (.) at a time until it is as wide as the bold text...otherwise have to use another function to get accurate font metrics
                            nCode.Text &= "."
                            ' Do...Loop While runs at least once, so every code label gets at
                            ' least one padding space.
                            Do
                                nCode.Text = nCode.Text.Substring(0, nCode.Text.Length - 1)
                                nCode.Text &= " ."
                                sizeCode = g.MeasureString(nCode.Text, DefaultFont)
                            Loop While sizeCode.Width < sizeFunc.Width
                            nCode.Text = nCode.Text.Substring(0, nCode.Text.Length - 1)
                            nCode.Text &= "  " 'Add two more spaces in case they expand the font so the node wid will be enuf to show the full node text
                            ' A Graphics object is created and disposed for each code node.
                            g.Dispose()
                        End If
                    Next
                End If
            Next
        Else
            ' Same build as above without the type level; make nodes sit at the root.
            For Each objCodeFile In Globals.g_objIRLibrary
                boolFound = False
                For Each nMake In tvwCodes.Nodes
                    If nMake.Text = objCodeFile.Make Then
                        boolFound = True
                        Exit For
                    End If
                Next

                If Not boolFound Then
                    nMake = tvwCodes.Nodes.Add(objCodeFile.Make)
                End If

                nModel = nMake.Nodes.Add(objCodeFile.Model)

                If nMake.Text = objSource.strMake And nModel.Text = objSource.strModel Then
                    nSelNode = nModel
                End If

                If (objCodeFile.CodeCount <> 0) Then
                    For Each objCode In objCodeFile.IRCodes
                        If (objCode.Duration <> 0) Then
                            nCode = nModel.Nodes.Add(objCode.strFunction)
                            objTag = New structTag
                            objTag.objCodeFile = objCodeFile
                            objTag.objCode = objCode
                            nCode.Tag = objTag
                            nCode.ForeColor = System.Drawing.Color.Green
                            If (IsNothing(objFont)) Then objFont = New Font(DefaultFont, FontStyle.Bold)
                            nCode.NodeFont = objFont
                            Dim g As System.Drawing.Graphics = Me.tvwCodes.CreateGraphics()
                            Dim sizeCode As SizeF = New SizeF()
                            Dim sizeFunc As SizeF = New SizeF()
                            sizeFunc = g.MeasureString(objCode.strFunction, objFont)
                            'Pad the node text one dot (.) at a time until it is as wide as the bold text...otherwise have to use another function to get accurate font metrics
                            nCode.Text &= "."
                            Do
                                nCode.Text = nCode.Text.Substring(0, nCode.Text.Length - 1)
                                nCode.Text &= " ."
                                sizeCode = g.MeasureString(nCode.Text, DefaultFont)
                            Loop While sizeCode.Width < sizeFunc.Width
                            nCode.Text = nCode.Text.Substring(0, nCode.Text.Length - 1)
                            nCode.Text &= "  " 'Add two more spaces in case they expand the font so the node wid will be enuf to show the full node text
                            g.Dispose()
                        End If
                    Next
                End If
            Next
        End If

        If IsSomething(nSelNode) Then
            nSelNode.Expand()
            nSelNode.EnsureVisible()
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the list from m_objModMacro.objCodes and keeps the view steady. The selected index
    ''' is remembered, or iSel overrides it, and the index of the top visible item is found before
    ''' clearing. Both are restored after the rebuild, with the selection clamped to the new item
    ''' count.
    ''' </summary>
    Private Sub FillCodeList(Optional ByVal iSel As Integer = -1)
        Dim i As Integer
        Dim iSelect As Integer = -1
        Dim iTop As Integer = 0
        Dim fTotal As Single = 0
        Dim objCode As clsConfigData.clsCode
        Dim objTag As structListTag
        Dim objItem As ListViewItem


        If (Globals.IsSomething(lvwEdit.SelectedIndices) AndAlso lvwEdit.SelectedIndices.Count <> 0) Then
            iSelect = Me.lvwEdit.SelectedIndices.Item(0)
        End If

        ' CodeUp and CodeDown pass the moved code's new index so the selection follows it.
        If (iSel <> -1) Then
            iSelect = iSel
        End If

        ' Finds the index of the item at the top of the visible area so the scroll position can be
        ' restored after Clear.
        If (lvwEdit.Items.Count <> 0) Then
            For iTop = 0 To lvwEdit.Items.Count - 1
                If (lvwEdit.Items.Item(iTop) Is Me.lvwEdit.TopItem) Then
                    Exit For
                End If
            Next
        End If

        Me.lvwEdit.Items.Clear()

        If Globals.IsSomething(m_objModMacro.objCodes) Then
            For i = 0 To m_objModMacro.objCodes.GetUpperBound(0)
                objCode = m_objModMacro.objCodes(i)
                objItem = Me.lvwEdit.Items.Add(objCode.strMake)
                objTag = New structListTag
                objTag.iCode = i
                objTag.objCode = objCode
                objItem.Tag = objTag
                objItem.SubItems.Add(objCode.strModel)
                objItem.SubItems.Add(objCode.strFunction)
                ' bytMacroDelay counts quarter seconds, so a value of 4 shows as "1.00". The first
                ' code has no delay before it, so its delay is shown blank and left out of the
                ' total.
                objItem.SubItems.Add(objCode.bytMacroRepeats)
                If (i <> 0) Then
                    objItem.SubItems.Add((objCode.bytMacroDelay * 0.25).ToString("#0.00"))
                Else
                    objItem.SubItems.Add("")
                End If
                If (objCode.bytToggling = g_bytCodeToggle.Yes) Then
                    ' A toggling code shows both durations, but only Duration is added to the
                    ' total.
                    objItem.SubItems.Add(objCode.Duration.ToString("0.000") & ", " & objCode.ToggleDuration.ToString("0.000"))
                Else
                    objItem.SubItems.Add(objCode.Duration.ToString("0.000"))
                End If
                ' Total is each code's duration plus the delays of every code after the first. For
                ' example, durations 0.5 and 0.3 with a second delay of 2 give 0.5 + 0.3 + 0.5 =
                ' 1.300.
                fTotal += objCode.Duration
                If (i <> 0) Then
                    fTotal += objCode.bytMacroDelay * 0.25F
                End If
            Next
            Me.txtTotalDuration.Text = fTotal.ToString("##0.000")

            If (iSelect <> -1) Then
                ' After a delete the old index can be past the end; for example, removing the last
                ' of three codes at index 2 selects index 1.
                If (iSelect >= Me.lvwEdit.Items.Count) Then iSelect = Me.lvwEdit.Items.Count - 1
                Me.lvwEdit.Items(iSelect).Selected = True
            End If

            ' Scrolls by making each item visible in turn until the remembered top item is at the
            ' top again.
            If (iTop <> 0 And Me.lvwEdit.Items.Count <> 0) Then
                For Each objItem In Me.lvwEdit.Items
                    objItem.EnsureVisible()
                    If (Me.lvwEdit.Items.Item(iTop) Is Me.lvwEdit.TopItem) Then Exit For
                Next
            End If

            ' Test is enabled only while the macro holds a codes array; CodeDelete sets it to
            ' Nothing when the last code goes.
            Me.btnTest.Enabled = True
        Else
            Me.btnTest.Enabled = False
        End If
    End Sub

    Private Sub fclsMacrosEdit_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The copy must exist before txtName is set on the next lines, because that fires
        ' TextChanged, which writes into m_objModMacro.
        Me.m_objModMacro = New clsConfigData.clsMacro(Me.objMacro)

        Me.txtSource.Text = Me.objSource.strName
        Me.txtName.Text = Me.m_objModMacro.strName
        ' The display setting is stored as the combo's index, and Done reads it back the same way.
        Me.cboDisplay.SelectedIndex = Me.m_objModMacro.bytDisplay
        Me.txtKey.Text = g_strDisplayPadKeyName(Me.bytKey)
        If (Me.m_objModMacro.boolTested) Then
            Me.txtTested.Text = "YES"
        Else
            Me.txtTested.Text = "NO"
        End If
        FillTree()
        FillCodeList()
    End Sub

    Private Sub cbxByType_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxByType.CheckedChanged
        ' Switches grouping by rebuilding the whole tree, so the current tree selection is lost.
        FillTree()
    End Sub

    Private Sub tvwCodes_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvwCodes.AfterSelect
        ' Add is enabled only for a tagged code leaf while the configuration is writable.
        If (IsSomething(tvwCodes.SelectedNode) AndAlso IsSomething(tvwCodes.SelectedNode.Tag) AndAlso Not Globals.g_objConfigData.IsReadOnly) Then
            Me.btnAdd.Enabled = True
        Else
            Me.btnAdd.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Appends a copy of the selected library code to the working macro. It checks again that a
    ''' code node is selected and the configuration is writable, because double-click reaches here
    ''' without the button's state.
    ''' </summary>
    Private Sub AddCode()
        Dim objTag As structTag
        Dim objCode As clsConfigData.clsCode
        Dim objCodesCode As clsConfigData.clsCode
        Dim i As Integer

        If Not IsNothing(Me.tvwCodes.SelectedNode) Then
            If IsNothing(Me.tvwCodes.SelectedNode.Tag) Then Exit Sub
            If Globals.g_objConfigData.IsReadOnly Then Exit Sub
            objTag = CType(Me.tvwCodes.SelectedNode.Tag, structTag)

            ' A network (NorlaNorNet) code must stand alone in a macro. It can only be added to an
            ' empty macro, and no code of any kind can be added once the macro holds one.
            If (objTag.objCode.bytCodeType = g_bytCodeType.NorlaNorNet) Then
                If IsSomething(Me.m_objModMacro.objCodes) AndAlso Me.m_objModMacro.objCodes.GetLength(0) <> 0 Then
                    Exit Sub
                End If
            End If

            ' Once the macro has codes, a network code is rejected, and so is any code when a
            ' network code is already present.
            If (IsSomething(Me.m_objModMacro.objCodes) AndAlso Me.m_objModMacro.objCodes.GetLength(0) <> 0) Then
                If (objTag.objCode.bytCodeType = g_bytCodeType.NorlaNorNet) Then
                    Exit Sub
                Else
                    For Each objCodesCode In Me.m_objModMacro.objCodes
                        If (objCodesCode.bytCodeType = g_bytCodeType.NorlaNorNet) Then
                            Exit Sub
                        End If
                    Next
                End If
            End If

            objCode = New clsConfigData.clsCode()

            objCode.bytDefaultKey = objTag.objCode.bytDefaultKey
            ' The default delay of 1 is a quarter second, as FillCodeList scales it.
            objCode.bytMacroDelay = 1
            objCode.bytCodeType = objTag.objCode.bytCodeType
            objCode.bytType = objTag.objCodeFile.Type
            objCode.strCustomType = objTag.objCodeFile.TypeString
            objCode.strFunction = objTag.objCode.strFunction
            objCode.strMake = objTag.objCodeFile.Make
            objCode.strModel = objTag.objCodeFile.Model

            ' Normal codes take repeats, carrier divisor, toggle state, dead times and packet
            ' bytes. Network codes take only their string, and other code types keep only the
            ' common fields set above.
            If (objCode.bytCodeType = g_bytCodeType.Normal) Then
                objCode.bytMacroRepeats = objTag.objCode.bytRepeat
                objCode.bytRepeat = objTag.objCode.bytRepeat
                objCode.bytCarrierDivisor = objTag.objCodeFile.CarrierDivisor
                'Added so the main screen can display the code as tested
                objCode.bytTested = objTag.objCode.bytTested

                ' Toggling comes from the code file, not from the single code.
                If (objTag.objCodeFile.Toggle = g_bytCodeToggle.Yes) Then
                    objCode.bytToggling = g_bytCodeToggle.Yes
                Else
                    objCode.bytToggling = g_bytCodeToggle.No
                End If

                objCode.intPacket1DeadTime = objTag.objCode.intPacket1DeadTime
                objCode.intPacket2DeadTime = objTag.objCode.intPacket2DeadTime
                objCode.intTogglePacket1DeadTime = objTag.objCode.intTogglePacket1DeadTime
                objCode.intTogglePacket2DeadTime = objTag.objCode.intTogglePacket2DeadTime


                ' Each packet is copied into a newly allocated array, so the macro code owns its
                ' bytes; a missing source packet leaves the field unset.
                If IsSomething(objTag.objCode.bytPacket1) Then
                    ReDim objCode.bytPacket1(objTag.objCode.bytPacket1.GetUpperBound(0))
                    For i = 0 To objCode.bytPacket1.GetUpperBound(0)
                        objCode.bytPacket1(i) = objTag.objCode.bytPacket1(i)
                    Next

                End If

                If IsSomething(objTag.objCode.bytPacket2) Then
                    ReDim objCode.bytPacket2(objTag.objCode.bytPacket2.GetUpperBound(0))
                    For i = 0 To objCode.bytPacket2.GetUpperBound(0)
                        objCode.bytPacket2(i) = objTag.objCode.bytPacket2(i)
                    Next
                End If

                If IsSomething(objTag.objCode.bytTogglePacket1) Then
                    ReDim objCode.bytTogglePacket1(objTag.objCode.bytTogglePacket1.GetUpperBound(0))
                    For i = 0 To objCode.bytTogglePacket1.GetUpperBound(0)
                        objCode.bytTogglePacket1(i) = objTag.objCode.bytTogglePacket1(i)
                    Next
                End If

                If IsSomething(objTag.objCode.bytTogglePacket2) Then
                    ReDim objCode.bytTogglePacket2(objTag.objCode.bytTogglePacket2.GetUpperBound(0))
                    For i = 0 To objCode.bytTogglePacket2.GetUpperBound(0)
                        objCode.bytTogglePacket2(i) = objTag.objCode.bytTogglePacket2(i)
                    Next
                End If

            ElseIf (objCode.bytCodeType = g_bytCodeType.NorlaNorNet) Then
                objCode.strNorlaNorNetString = objTag.objCode.strNorlaNorNet
            End If

            ' The array grows by one slot, because the old length becomes the new upper bound. For
            ' example, length 3 is redimmed to upper bound 3, giving length 4, and the new code
            ' goes at index 3.
            If IsNothing(Me.m_objModMacro.objCodes) Then
                ReDim Me.m_objModMacro.objCodes(0)
            Else
                ReDim Preserve Me.m_objModMacro.objCodes(Me.m_objModMacro.objCodes.GetLength(0))
            End If

            Me.m_objModMacro.objCodes(Me.m_objModMacro.objCodes.GetUpperBound(0)) = objCode

            ' An empty name defaults to the filtered function name of the code just added; setting
            ' it fires TextChanged, which stores it in the working copy.
            If Me.txtName.Text = "" Then Me.txtName.Text = Globals.DisplayFilter(objCode.strFunction)

            FillCodeList()

        End If
    End Sub

    Private Sub tvwCodes_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tvwCodes.DoubleClick
        ' Only code leaf nodes are added; double-clicking a grouping node just expands or
        ' collapses it.
        If (IsSomething(Me.tvwCodes.SelectedNode) AndAlso _
             IsSomething(Me.tvwCodes.SelectedNode.Tag)) Then
            AddCode()
        End If
    End Sub

    Private Sub btnAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        AddCode()
    End Sub

    Private Sub txtName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtName.TextChanged
        ' Done needs a non-empty name and a writable configuration; in read-only mode it stays
        ' disabled, so objMacro is never replaced.
        Me.btnDone.Enabled = (Me.txtName.Text <> "" And Not Globals.g_objConfigData.IsReadOnly)
        If Not Globals.g_objConfigData.IsReadOnly Then
            Me.m_objModMacro.strName = Me.txtName.Text
        End If
    End Sub

    ''' <summary>
    ''' Removes the first selected code by shifting every later code down one slot and shrinking the
    ''' array. For example, deleting index 1 of 4 moves 2 to 1 and 3 to 2, then redims to upper
    ''' bound 2.
    ''' </summary>
    Private Sub CodeDelete()
        Dim objItem As ListViewItem
        Dim objTag As structListTag
        Dim i As Integer
        Dim iStart As Integer

        If Not IsNothing(Me.lvwEdit.SelectedItems) Then
            If Me.lvwEdit.SelectedItems.Count = 0 Then Exit Sub
            objItem = Me.lvwEdit.SelectedItems.Item(0)
            objTag = CType(objItem.Tag, structListTag)

            iStart = objTag.iCode

            For i = iStart To Me.m_objModMacro.objCodes.GetUpperBound(0) - 1
                Me.m_objModMacro.objCodes(i) = Me.m_objModMacro.objCodes(i + 1)
            Next

            If Me.m_objModMacro.objCodes.GetLength(0) > 1 Then
                ReDim Preserve Me.m_objModMacro.objCodes(Me.m_objModMacro.objCodes.GetUpperBound(0) - 1)
            Else
                ' Removing the only code leaves Nothing, not an empty array; FillCodeList treats
                ' that as an empty macro and disables Test.
                Me.m_objModMacro.objCodes = Nothing
            End If

            ' The same index stays selected after clamping, so the code that followed the deleted
            ' one becomes selected.
            FillCodeList()

        End If

    End Sub

    Private Sub btnDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        CodeDelete()
    End Sub

    Private Sub mnuDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDelete.Click
        CodeDelete()
    End Sub

    ''' <summary>
    ''' Swaps the selected code with the one before it; index 0 is left alone.
    ''' </summary>
    Private Sub CodeUp()
        Dim objTag As structListTag
        Dim objItem As ListViewItem
        Dim objCode As clsConfigData.clsCode
        If Not IsNothing(Me.lvwEdit.SelectedItems) Then
            If Me.lvwEdit.SelectedItems.Count = 0 Then Exit Sub
            objItem = Me.lvwEdit.SelectedItems.Item(0)
            objTag = CType(objItem.Tag, structListTag)
            If objTag.iCode = 0 Then Exit Sub
            objCode = Me.m_objModMacro.objCodes(objTag.iCode - 1)
            Me.m_objModMacro.objCodes(objTag.iCode - 1) = Me.m_objModMacro.objCodes(objTag.iCode)
            Me.m_objModMacro.objCodes(objTag.iCode) = objCode
            FillCodeList(objTag.iCode - 1)
        End If
    End Sub

    Private Sub btnUp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUp.Click
        CodeUp()
    End Sub

    Private Sub mnuUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuUp.Click
        CodeUp()
    End Sub

    ''' <summary>
    ''' Swaps the selected code with the one after it; the last index is left alone.
    ''' </summary>
    Private Sub CodeDown()
        Dim objTag As structListTag
        Dim objItem As ListViewItem
        Dim objCode As clsConfigData.clsCode
        If Not IsNothing(Me.lvwEdit.SelectedItems) Then
            If Me.lvwEdit.SelectedItems.Count = 0 Then Exit Sub
            objItem = Me.lvwEdit.SelectedItems.Item(0)
            objTag = CType(objItem.Tag, structListTag)
            If objTag.iCode = Me.m_objModMacro.objCodes.GetUpperBound(0) Then Exit Sub
            objCode = Me.m_objModMacro.objCodes(objTag.iCode + 1)
            Me.m_objModMacro.objCodes(objTag.iCode + 1) = Me.m_objModMacro.objCodes(objTag.iCode)
            Me.m_objModMacro.objCodes(objTag.iCode) = objCode
            FillCodeList(objTag.iCode + 1)
        End If
    End Sub

    Private Sub btnDown_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDown.Click
        CodeDown()
    End Sub

    Private Sub mnuDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDown.Click
        CodeDown()
    End Sub

    ''' <summary>
    ''' Opens the code editor on the code object held in the item's tag, which is the same object
    ''' stored in objCodes, so changes land in the working copy. The list is rebuilt only on OK,
    ''' keeping the same row selected.
    ''' </summary>
    Private Sub CodeEdit()
        Dim objItem As ListViewItem
        Dim objTag As structListTag
        Dim objForm As fclsMacrosEditEdit

        If Not IsNothing(Me.lvwEdit.SelectedItems) Then
            If Me.lvwEdit.SelectedItems.Count = 0 Then Exit Sub
            objItem = Me.lvwEdit.SelectedItems.Item(0)
            objTag = CType(objItem.Tag, structListTag)

            objForm = New fclsMacrosEditEdit()
            objForm.objCode = objTag.objCode
            If (objForm.ShowDialog(Me) = DialogResult.OK) Then
                FillCodeList(objTag.iCode)
            End If

        End If

    End Sub

    Private Sub mnuEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEdit.Click
        CodeEdit()
    End Sub

    Private Sub lvwEdit_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwEdit.DoubleClick
        CodeEdit()
    End Sub

    Private Sub btnEdit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        CodeEdit()
    End Sub

    Private Sub lvwEdit_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwEdit.SelectedIndexChanged
        ' With nothing selected, every per-code button is disabled.
        If IsNothing(Me.lvwEdit.SelectedItems) OrElse _
            Me.lvwEdit.SelectedItems.Count = 0 Then

            Me.btnDelete.Enabled = False
            Me.btnEdit.Enabled = False
            Me.btnUp.Enabled = False
            Me.btnDown.Enabled = False

        Else
            Me.btnDelete.Enabled = Not (Globals.g_objConfigData.IsReadOnly)
            ' Edit stays enabled even when the configuration is read-only, while delete and move
            ' follow the read-only flag.
            Me.btnEdit.Enabled = True

            Dim objItem As ListViewItem = Me.lvwEdit.SelectedItems.Item(0)
            Dim objTag As structListTag = CType(objItem.Tag, structListTag)

            ' Up is disabled on the first code and Down on the last, matching the bounds that
            ' CodeUp and CodeDown check.
            If objTag.iCode <> 0 Then
                Me.btnUp.Enabled = Not (Globals.g_objConfigData.IsReadOnly)
            Else
                Me.btnUp.Enabled = False
            End If

            If objTag.iCode <> Me.m_objModMacro.objCodes.GetUpperBound(0) Then
                Me.btnDown.Enabled = Not (Globals.g_objConfigData.IsReadOnly)
            Else
                Me.btnDown.Enabled = False
            End If

        End If
    End Sub

    Private Sub btnTest_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnTest.Click
        Dim objForm As fclsMacrosEditTest

        If Not IsNothing(Me.m_objModMacro.objCodes) Then
            If Me.m_objModMacro.objCodes.GetLength(0) = 0 Then Exit Sub

            objForm = New fclsMacrosEditTest()
            ' The test form receives the working copy itself, so the list is rebuilt on OK to show
            ' any change it made.
            objForm.objMacro = Me.m_objModMacro
            If (objForm.ShowDialog(Me) = DialogResult.OK) Then
                FillCodeList()
            End If

        End If

    End Sub
End Class
