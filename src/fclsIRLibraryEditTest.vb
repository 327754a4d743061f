' Lets the user test-transmit one IR code through a capture board and record how many times the
' test was confirmed, along with the code's repeat count. The caller must set objIRCodeFile and
' objIRCode before showing the form, because Load reads them to fill the controls and opens the
' board. Each test sends the code, asks the user whether it worked, and then raises or clears the
' tested count. OK writes the repeat and tested counts back to objIRCode, while Cancel discards
' them or aborts a running test.
Partial Public Class fclsIRLibraryEditTest

    Public objIRCodeFile As clsIRCodeFile
    Public objIRCode As clsIRCodeFile.clsIRCode

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Private m_objBoard As clsIRCaptureBoard
    Private m_boolActive As Boolean = False

    ''' <summary>
    ''' Shared, so the blaster choice carries over to the next time this form is opened.
    ''' </summary>
    Private Shared ms_boolBlaster As Boolean = False
    Private m_bytRepeat As Byte
    Private m_bytTested As Byte
    ''' <summary>
    ''' Values as loaded. Changing the repeat count and then setting it back restores the original
    ''' tested count.
    ''' </summary>
    Private m_bytOriginalRepeat As Byte
    Private m_bytOriginalTested As Byte

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        m_objBoard.Close()
        m_objBoard = Nothing

        Me.Close()

        objIRCode.bytTested = m_bytTested
        objIRCode.bytRepeat = m_bytRepeat
        ms_boolBlaster = Me.cbxBlaster.Checked

        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub fclsIRLibraryEditTest_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' A zero repeat count locks the spinner at 0.
        m_bytRepeat = objIRCode.bytRepeat
        If m_bytRepeat = 0 Then
            nudRepeats.Minimum = 0
            nudRepeats.Maximum = 0
            nudRepeats.Value = 0
            nudRepeats.Enabled = False
        End If
        nudRepeats.Value = m_bytRepeat

        ' The tested count is read after the spinner's Value is set, so any reset made by
        ' ValueChanged during loading is overwritten.
        m_bytTested = objIRCode.bytTested
        UpdateTested()

        txtCode.Text = objIRCode.strFunction

        m_objBoard = New clsIRCaptureBoard
        m_objBoard.SetStatusControl(lvwStatus)

        ' The originals are captured here, after the loading-time ValueChanged events, so later
        ' edits are compared with the loaded values.
        m_bytOriginalTested = m_bytTested
        m_bytOriginalRepeat = m_bytRepeat

        cbxBlaster.Checked = ms_boolBlaster
        If m_objBoard.Open() Then
            btnTest.Enabled = True
        End If
        UpdateTested()
    End Sub

    Private Sub btnTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTest.Click
        Dim boolResults As Boolean

        btnTest.Enabled = False
        btnOK.Enabled = False
        btnCancel.Enabled = True

        m_boolActive = True
        ' When the file uses toggle codes, each test that is not aborted flips g_boolToggle, so
        ' successive tests alternate between the two packet sets.
        If (g_boolToggle And (objIRCodeFile.Toggle = g_bytCodeToggle.Yes)) Then
            boolResults = m_objBoard.TestCode(objIRCodeFile.CarrierDivisor, _
                                            objIRCode.bytTogglePacket1, objIRCode.intTogglePacket1DeadTime, m_bytRepeat, _
                                            objIRCode.bytTogglePacket2, objIRCode.intTogglePacket2DeadTime, cbxBlaster.Checked)
        Else
            boolResults = m_objBoard.TestCode(objIRCodeFile.CarrierDivisor, _
                                            objIRCode.bytPacket1, objIRCode.intPacket1DeadTime, m_bytRepeat, _
                                            objIRCode.bytPacket2, objIRCode.intPacket2DeadTime, cbxBlaster.Checked)
        End If
        ' An aborted test, started from Cancel during the run, closes the form without saving.
        If m_objBoard.Aborted Then
            m_objBoard = Nothing
            Me.Close()
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Exit Sub
        Else
            g_boolToggle = Not g_boolToggle
        End If

        If boolResults Then
            If (MessageBox.Show("Test Successful?", "IR Library Code Test Results", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes) Then
                m_bytTested += 1
            Else
                m_bytTested = 0
            End If

            UpdateTested()
            btnTest.Enabled = True
            btnOK.Enabled = True
        Else
            ' OK stays disabled after a failed test until a later test succeeds.
            m_objBoard.Status("Communication Failure", clsExternalComm.m_intStatusFlag.Bad)
            btnTest.Enabled = True
        End If
        m_boolActive = False
    End Sub

    Private Sub nudRepeats_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles nudRepeats.ValueChanged
        ' For example, if the original repeat is 2 and tested is 4, changing to 3 gives a tested
        ' count of 0, and going back to 2 gives 4 again.
        m_bytRepeat = nudRepeats.Value
        If m_bytRepeat = m_bytOriginalRepeat Then
            m_bytTested = m_bytOriginalTested
        Else
            m_bytTested = 0
        End If
        UpdateTested()
    End Sub

    Private Sub UpdateTested()
        ' For example, 3 or more confirmations show green, 1–2 show yellow and 0 shows red "No".
        If (m_bytTested >= 3) Then
            txtPassed.Text = "Passed " & m_bytTested
            txtPassed.BackColor = Color.LawnGreen
        ElseIf (m_bytTested <> 0) Then
            txtPassed.Text = "Passed " & m_bytTested
            txtPassed.BackColor = Color.Yellow
        Else
            txtPassed.Text = "No"
            txtPassed.BackColor = Color.Red
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' While a test is running, Cancel only requests an abort. btnTest_Click then closes the
        ' form.
        If m_boolActive Then
            m_objBoard.Abort()
        Else
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            m_objBoard.Close()
            m_objBoard = Nothing
            Me.Close()
        End If
    End Sub

End Class
