''' <summary>
''' A dialog for adding an IR library entry. On load it fills the make list with each distinct make
''' in g_objIRLibrary and the type list from cg_strStandardComponentTypes, and may preselect type
''' and carrier. OK stays disabled until make, model and type all hold non-blank text, rechecked on
''' each text change. OK and Cancel set DialogResult and close.
''' </summary>
Public Class fclsIRLibraryAdd

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#Region " Private Methods "

    Private Sub fclsIRLibraryAdd_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim objIRCodeFileTemp As clsIRCodeFile
        For Each objIRCodeFileTemp In g_objIRLibrary
            If IsNothing(cboMake.Items) OrElse cboMake.Items.IndexOf(objIRCodeFileTemp.Make) = -1 Then
                cboMake.Items.Add(objIRCodeFileTemp.Make)
            End If
        Next objIRCodeFileTemp

        Dim intTypeIndex As Integer
        ' Starts at 1, so element 0 of the array is never offered; GetLength(0) - 1 is the last
        ' index.
        For intTypeIndex = 1 To cg_strStandardComponentTypes.GetLength(0) - 1
            cboType.Items.Add(cg_strStandardComponentTypes(intTypeIndex))
        Next intTypeIndex
        ' Index 2 requires cboCarrier to already hold at least three items.
        If boolInitSelections Then
            cboType.SelectedIndex = 0
            cboCarrier.SelectedIndex = 2
        End If
    End Sub 'fclsIRLibraryAdd_Load

    Private Sub CheckOK()
        ' Trim makes whitespace-only input count as empty.
        If (Not (cboMake.Text.Trim = "")) And _
            (Not (txtModel.Text.Trim = "")) And _
            (Not (cboType.Text.Trim = "")) Then
            btnOK.Enabled = True
        Else
            btnOK.Enabled = False
        End If
    End Sub 'CheckOK

#End Region

#Region " Public Fields "

    ''' <summary>
    ''' Read only when the form loads, so callers must set it before showing the dialog.
    ''' </summary>
    Public boolInitSelections As Boolean = True

#End Region

#Region " Event Handlers "

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        DialogResult = DialogResult.OK
        Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        DialogResult = DialogResult.Cancel
        Close()
    End Sub

    Private Sub cboMake_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboMake.TextChanged
        CheckOK()
    End Sub

    Private Sub txtModel_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtModel.TextChanged
        CheckOK()
    End Sub

    Private Sub cboType_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboType.TextChanged
        CheckOK()
    End Sub

#End Region

End Class
