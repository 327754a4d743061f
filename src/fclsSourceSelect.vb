' A dialog for editing a source: the user names it, picks a status and a gain, and chooses a make
' and model from a tree built from g_objIRLibrary. Before the form loads, the public strInitial*
' and bytInitial* fields seed the controls. Load then calls FillTree, which copies the initial
' make and model into strMake and strModel. Selecting a tree node overwrites those two fields, and
' they hold the chosen make and model when the dialog closes. The OK button is enabled only while
' a name, a make and a model are all present and the configuration is not read-only.
Option Strict On
Option Explicit On 

Public Class fclsSourceSelect

    ''' <summary>
    ''' These initial values are read only in Load and FillTree, so they must be set before the form
    ''' is shown.
    ''' </summary>
    Public strInitialName As String
    Public strInitialMake As String
    Public strInitialModel As String
    Public bytInitialGain As Byte
    ''' <summary>
    ''' The status is cast to an Integer and used as the combo index, so the enum values must match
    ''' the combo's item order.
    ''' </summary>
    Public bytInitialStatus As clsConfigData.clsSource.SourceStatusTypes

    Public strMake As String
    Public strModel As String

#Region "Form Event Handlers and Controls"

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnOK_Enable()
        ' Each AndAlso keeps the string comparison away from a Nothing value, and a read-only
        ' configuration always disables OK.
        Me.btnOK.Enabled = txtName.Text <> "" And (IsSomething(strMake) AndAlso strMake <> "") And (IsSomething(strModel) AndAlso strModel <> "") And Not g_objConfigData.IsReadOnly
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub tbcGain_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbcGain.Scroll
        ' Each trackbar step is 1.25 dB, so 4 shows "+5.00 dB", -2 shows "-2.50 dB" and 0 shows
        ' "0.00 dB".
        txtGain.Text = (1.25 * tbcGain.Value).ToString("+#0.00 dB;-#0.00 dB;0.00 dB")
    End Sub

    Private Sub fclsSourceSelect_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        txtName.Text = strInitialName
        cboStatus.SelectedIndex = CInt(bytInitialStatus)
        ' TrackBar throws if the byte falls outside its Minimum to Maximum range.
        tbcGain.Value = bytInitialGain
        ' Setting Value in code does not raise Scroll, so the gain text is computed here as well.
        txtGain.Text = (1.25 * tbcGain.Value).ToString("+#0.00 dB;-#0.00 dB;0.00 dB")

        FillTree()

        lblStatusWarning.Visible = cboStatus.SelectedIndex <> 0

    End Sub

    Private Sub txtName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtName.KeyPress

        ' Control characters such as backspace pass through unchanged.
        If Char.IsControl(e.KeyChar) Then
            'Allow control characters
        ElseIf Char.IsLower(e.KeyChar) And txtName.Text.Length < txtName.MaxLength Then
            'making the change ourself instead of letting the text field do it means
            'we do not change the character if it places the field over its max length
            e.Handled = True
            ' This replaces the current selection at the caret. The length test uses the whole
            ' text, so at MaxLength a lowercase key falls to the Else branch and is rejected, even
            ' when text is selected.
            txtName.SelectedText = CStr(Char.ToUpper(e.KeyChar))

        Else
            ' Empty Case bodies accept the key by leaving Handled False; only uppercase letters,
            ' digits and the listed symbols get through.
            Select Case Char.ToString(e.KeyChar)
                Case "A" To "Z"
                Case "0" To "9"

                    'These are the only allowable punctuation substitute symbols
                Case """", "#", "$", "%", "'", "*", "+", ",", "-", "/", "<", ">", "?", "[", "\", "]", "^", "_", "`", " ", "|"
                Case Else
                    ' Any other key, such as "@", "!" or ".", is discarded.
                    e.Handled = True

            End Select
        End If

    End Sub

    Private Sub txtName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtName.TextChanged
        btnOK_Enable()
    End Sub

#End Region

#Region "TreeView Code"

    ''' <summary>
    ''' Only model nodes carry this structure in Tag, which lets AfterSelect tell them apart from
    ''' type and make group nodes.
    ''' </summary>
    Private Structure tagStruct

        Public strMake As String
        Public strModel As String

    End Structure

    ''' <summary>
    ''' Each library entry adds one model node. Group nodes are found by a linear text search, so
    ''' entries sharing a type or make share a group, while repeated make/model pairs give repeated
    ''' model nodes.
    ''' </summary>
    Private Sub FillTree()

        'fills tree and tries to find make & model
        Dim trInitial As System.Windows.Forms.TreeNode
        'this is the structure used in the Treeview's tag
        Dim tagTemp As New tagStruct

        'clear treeview
        Me.tvwComponents.Nodes.Clear()

        If Me.cbxByType.Checked Then
            'organize by type

            'set up the root nodes
            Dim objIRFile As clsIRCodeFile
            Dim trRootTypes As TreeNode
            Dim trRootMakes As TreeNode
            Dim trnMakeModel As TreeNode

            Dim bolFound As Boolean

            For Each objIRFile In g_objIRLibrary

                bolFound = False

                'first find or create the type node
                For Each trRootTypes In tvwComponents.Nodes
                    If trRootTypes.Text = objIRFile.TypeString Then
                        'found it
                        bolFound = True
                        Exit For
                    End If
                Next
                If Not bolFound Then
                    'didn't find it
                    trRootTypes = tvwComponents.Nodes.Add(objIRFile.TypeString)
                End If

                'now look for make node
                bolFound = False
                For Each trRootMakes In trRootTypes.Nodes
                    If trRootMakes.Text = objIRFile.Make Then
                        'found it
                        bolFound = True
                        Exit For
                    End If
                Next
                If Not bolFound Then
                    'didn't find it
                    trRootMakes = trRootTypes.Nodes.Add(objIRFile.Make)
                End If

                'add model node
                trnMakeModel = trRootMakes.Nodes.Add(objIRFile.Model)

                'store make and model in model node
                tagTemp = Nothing
                ' tagTemp was reset to Nothing just above, so no field carries over from the
                ' previous entry.
                With tagTemp
                    .strMake = trRootMakes.Text
                    .strModel = trnMakeModel.Text
                End With
                trnMakeModel.Tag = tagTemp

                ' If several nodes match, the last one added becomes trInitial.
                If trRootMakes.Text = Me.strInitialMake And trnMakeModel.Text = Me.strInitialModel Then
                    trInitial = trnMakeModel
                End If
            Next

        Else
            'they do NOT want to organize by type.

            'set up root node
            Dim objIRFile As clsIRCodeFile
            Dim trRoots As TreeNode
            Dim trnMakeModel As TreeNode

            Dim bolFound As Boolean

            For Each objIRFile In g_objIRLibrary

                bolFound = False

                'first find or create the make node
                For Each trRoots In tvwComponents.Nodes
                    If trRoots.Text = objIRFile.Make Then
                        bolFound = True
                        Exit For
                    End If
                Next
                If Not bolFound Then
                    trRoots = tvwComponents.Nodes.Add(objIRFile.Make)
                End If

                'add model node
                trnMakeModel = trRoots.Nodes.Add(objIRFile.Model)

                'store make and model in model node
                tagTemp = Nothing
                With tagTemp
                    .strMake = trRoots.Text
                    .strModel = trnMakeModel.Text
                End With
                trnMakeModel.Tag = tagTemp

                If trRoots.Text = Me.strInitialMake And trnMakeModel.Text = Me.strInitialModel Then
                    trInitial = trnMakeModel
                End If
            Next
        End If

        If IsSomething(trInitial) Then
            ' EnsureVisible expands the parent nodes and scrolls the node into view. The node is
            ' not selected, so AfterSelect does not run.
            trInitial.Expand()
            trInitial.EnsureVisible()
        End If

        ' Because the tree is rebuilt when the checkbox toggles, this resets any make and model
        ' picked before the toggle back to the initial values.
        Me.strMake = Me.strInitialMake
        Me.strModel = Me.strInitialModel

        btnOK_Enable()

    End Sub


    Private Sub tvwComponents_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvwComponents.AfterSelect

        ' Type and make group nodes have no Tag, so selecting one clears the choice and disables
        ' OK.
        If IsSomething(e.Node.Tag) Then
            ' After a selection, SelectedNode is the same node as e.Node.
            Dim objTemp As tagStruct = CType(tvwComponents.SelectedNode.Tag, tagStruct)

            Me.strMake = objTemp.strMake
            Me.strModel = objTemp.strModel

            btnOK_Enable()
        Else
            Me.strMake = ""
            Me.strModel = ""

            btnOK_Enable()
        End If

    End Sub

    Private Sub cbxByType_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxByType.CheckedChanged
        FillTree()
    End Sub

    Private Sub cboStatus_SelectedIndexChanged( _
                    ByVal sender As System.Object, _
                    ByVal e As System.EventArgs) _
                    Handles cboStatus.SelectedIndexChanged

        ' Index 0 is the only status that hides the warning.
        lblStatusWarning.Visible = cboStatus.SelectedIndex <> 0

    End Sub

#End Region

End Class
