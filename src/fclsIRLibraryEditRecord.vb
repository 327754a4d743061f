' Records one remote-control key by capturing it several times from an IR capture board, and
' accepts the result only when the repeated captures agree. Load copies the caller's code into a
' working copy and opens the board, and the first activation presses Record automatically. Record
' fills the working copy from the first capture, and also from the second when toggling is Yes or
' Unknown. It then captures again into a scratch object and compares packet lengths, dead times
' and per-element timings, and checks carrier readings while the file has no divisor. Success
' presses Save, which copies the working copy back, sets the file's divisor if still zero and
' closes the board and form.
Option Strict On
Option Explicit On 
Public Class fclsIRLibraryEditRecord
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Largest allowed difference between matching dead times, or matching unpacked timing values,
    ''' of two captures; a difference of 8 passes and 9 fails.
    ''' </summary>
    Private Const nJitter As Integer = 8
    ''' <summary>
    ''' Set by the caller before the form loads; its Toggle value decides whether two or four
    ''' captures are taken, and its CarrierDivisor decides whether carrier readings are taken at
    ''' all.
    ''' </summary>
    Public objIRCodeFile As clsIRCodeFile
    ''' <summary>
    ''' The record being edited; Load reads its strFunction and copies it, so it must be set before
    ''' the form is shown, and it is only overwritten when Save runs.
    ''' </summary>
    Public objIRCode As clsIRCodeFile.clsIRCode
    ''' <summary>
    ''' Working copy that receives the first and second captures; it is copied into objIRCode only
    ''' by Save, so Cancel leaves the caller's record untouched.
    ''' </summary>
    Private m_objModified As clsIRCodeFile.clsIRCode
    ''' <summary>
    ''' Opened in Load, or again in Record if that failed, and closed by Save or by Cancel when no
    ''' capture is running.
    ''' </summary>
    Private m_objBoard As clsIRCaptureBoard
    ''' <summary>
    ''' True only while Record is running its capture sequence; Cancel reads it to choose between
    ''' aborting the board and closing the form.
    ''' </summary>
    Private m_boolActive As Boolean = False
    ''' <summary>
    ''' Lets the Activated handler start recording on the first activation only, so refocusing the
    ''' form does not start a new session.
    ''' </summary>
    Private m_boolFirstActivate As Boolean = True
    ''' <summary>
    ''' Rounded mean of the carrier readings from the last successful recording; it reaches the file
    ''' only through Save, and only when the file's divisor is still 0.
    ''' </summary>
    Private m_bytCarrierDivisor As Byte = 0

    Public Sub New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' The name is shown, and the record is copied into a separate working object so captures never
    ''' touch objIRCode directly. Record is enabled here only when the board opens.
    ''' </summary>
    Private Sub fclsIRLibraryEditRecord_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtCode.Text = Me.objIRCode.strFunction

        m_objModified = New clsIRCodeFile.clsIRCode
        m_objModified.Copy(Me.objIRCode)

        m_objBoard = New clsIRCaptureBoard
        Me.m_objBoard.SetStatusControl(Me.lvwStatus)
        If m_objBoard.Open Then btnRecord.Enabled = True

    End Sub

    ''' <summary>
    ''' Runs the whole capture sequence. Capture 1 goes into the working copy's main packets.
    ''' Capture 2 goes into its toggle packets, only for Toggle Yes or Unknown. Capture 3 goes into
    ''' objTest's main packets and is compared with capture 1. Capture 4 goes into objTest's toggle
    ''' packets and is compared with capture 2. Every failure path ends at Bye with boolSuccess
    ''' False.
    ''' </summary>
    Private Sub btnRecord_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRecord.Click
        Dim objTest As clsIRCodeFile.clsIRCode
        Dim intCarrierSum As Integer
        Dim intCarrierCount As Integer
        Dim boolSuccess As Boolean = False
        Dim bytCarrier As Byte
        Dim intPacket1UnpackedA() As Integer, intPacket1UnpackedB() As Integer
        Dim intPacket2UnpackedA() As Integer, intPacket2UnpackedB() As Integer
        Dim intTogglePacket1UnpackedA() As Integer, intTogglePacket1UnpackedB() As Integer
        Dim intTogglePacket2UnpackedA() As Integer, intTogglePacket2UnpackedB() As Integer
        Dim i As Integer
        Dim intDiff As Integer
        Dim intCarrierAve As Integer
        objTest = New clsIRCodeFile.clsIRCode
        intCarrierSum = 0
        intCarrierCount = 0

        'Check for board detected?
        If Not Me.m_objBoard.Opened Then
            'If not open yet, try to open
            If Not Me.m_objBoard.Open Then
                'If we can't open, let user retry
                lblDirections.Text = "Unable to detect IR Capture Board!" & ControlChars.CrLf & _
                  "Check cabling and push Record or" & ControlChars.CrLf & _
                  "Push Cancel to abort."
                ' Record is left enabled so the user can retry after fixing the cabling; nothing
                ' else has changed yet.
                btnRecord.Enabled = True
                Exit Sub
            End If
        End If

        ' Record and Save stay disabled while capturing so a session can't be restarted or saved
        ' halfway; Cancel stays enabled because it is the only way to abort the board.
        btnRecord.Enabled = False
        btnSave.Enabled = False
        btnCancel.Enabled = True
        Me.m_boolActive = True

        ' The number of presses announced matches the captures taken below: four when toggling is
        ' Yes or Unknown, two otherwise.
        If Me.objIRCodeFile.Toggle = Globals.g_bytCodeToggle.Unknown Then
            lblDirections.Text = "Point remote at IR receiver and" & ControlChars.CrLf & _
              "hold key for about 1 second." & ControlChars.CrLf & _
              "This key will be pressed a total of" & ControlChars.CrLf & _
              "FOUR times during this recording session to" & ControlChars.CrLf & _
              "determine if this remote has toggling codes."
        ElseIf Me.objIRCodeFile.Toggle = Globals.g_bytCodeToggle.Yes Then
            lblDirections.Text = "Point remote at IR receiver and" & ControlChars.CrLf & _
              "hold key for about 1 second." & ControlChars.CrLf & _
              "This key will be pressed a total of" & ControlChars.CrLf & _
              "FOUR times during this recording session."
        Else
            lblDirections.Text = "Point remote at IR receiver and" & ControlChars.CrLf & _
              "hold key for about 1 second." & ControlChars.CrLf & _
              "This key will be pressed a total of" & ControlChars.CrLf & _
              "TWO times during this recording session."
        End If

        'First Recording, extract duration
        If Not Me.m_objBoard.GetCode(m_objModified.bytPacket1, m_objModified.intPacket1DeadTime, m_objModified.bytPacket2, m_objModified.intPacket2DeadTime) Then
            ' A failed capture ends the session before any carrier reading or comparison.
            boolSuccess = False
            GoTo Bye
        Else
            'If first packet is too long, treat as simple repeat code
            ' here, don't deal with second packet
            If Me.m_objModified.intPacket1DeadTime > 61440 Then
                ' A first dead time above 61440 marks the code as non-repeating: bytRepeat becomes
                ' 0 and both dead times are zeroed. For example, a reading of 70000 is stored as
                ' 0, so the later comparison with capture 3 compares 0 against 0 when that capture
                ' is also this long.
                Me.m_objModified.bytRepeat = 0
                Me.m_objModified.intPacket1DeadTime = 0
                Me.m_objModified.intPacket2DeadTime = 0
            Else
                Me.m_objModified.bytRepeat = 1
            End If

            ' Carrier readings are taken only while the file has no divisor yet; once one is set,
            ' none of the carrier checks below run and the stored divisor is kept.
            If Me.objIRCodeFile.CarrierDivisor = 0 Then
                'Extract carrier frequency
                m_objBoard.GetCarrier(bytCarrier)

                If bytCarrier = 0 Then
                    'If carrier detection fails, keep track and report
                    boolSuccess = False
                    If Globals.IsSomething(m_objBoard) Then m_objBoard.Status("Carrier Detection Failure", clsExternalComm.m_intStatusFlag.Bad)

                    'Exit early
                    GoTo Bye
                Else
                    'If we have previous reading, make sure that new reading agrees with prior one
                    ' in weighted carrier detect
                    If intCarrierCount <> 0 Then
                        ' Compares the new reading with the integer mean of earlier ones and
                        ' rejects it when they differ by more than 10, or by more than a tenth of
                        ' the new reading. With a sum of 80 over 2 readings, the mean is 40: a new
                        ' reading of 37 passes (30 is not above 37), while 30 fails (100 > 30). On
                        ' this first capture the count is still 0, so the reading only seeds the
                        ' sum.
                        intDiff = Math.Abs(CInt(((intCarrierSum \ intCarrierCount) - bytCarrier)))
                        If intDiff > 10 Or (intDiff * 10) > bytCarrier Then
                            'If not consistent, report failure
                            boolSuccess = False
                            If Globals.IsSomething(m_objBoard) Then m_objBoard.Status("Carrier Detection Failure", clsExternalComm.m_intStatusFlag.Bad)

                            'Exit early
                            GoTo Bye
                        End If
                    End If

                    ' Update weighted average
                    intCarrierSum = intCarrierSum + bytCarrier
                    intCarrierCount = intCarrierCount + 1
                End If
            End If

            ' Shows the first capture's duration so the user sees the result before the next
            ' press.
            Me.txtDuration.Text = Me.m_objModified.Duration.ToString("0.000")

            lblDirections.Text = "Get ready to record same key" & ControlChars.CrLf & _
               "for the second time."
            ' Globals.Delay(1000) pauses between the prompts so the user has time to release the
            ' key before the next capture starts.
            Globals.Delay(1000)

            lblDirections.Text = "Point remote at IR receiver and" & ControlChars.CrLf & _
                 "hold same key for about 1 second."
            ' Only toggling or undetermined remotes take this second capture, stored in the
            ' working copy's toggle fields; for other remotes the next capture goes straight to
            ' verification.
            If Me.objIRCodeFile.Toggle = Globals.g_bytCodeToggle.Yes Or _
               Me.objIRCodeFile.Toggle = Globals.g_bytCodeToggle.Unknown Then
                ' Second Recording, extract both durations
                If Not Me.m_objBoard.GetCode(m_objModified.bytTogglePacket1, m_objModified.intTogglePacket1DeadTime, m_objModified.bytTogglePacket2, m_objModified.intTogglePacket2DeadTime) Then
                    boolSuccess = False
                    GoTo Bye
                Else
                    'If first packet is too long, treat as simple repeat code
                    ' here, don't deal with second packet
                    If Me.m_objModified.intTogglePacket1DeadTime > 61440 Then
                        ' The same over-long rule is applied to the toggle dead times, but
                        ' bytRepeat is left as set by the first capture.
                        Me.m_objModified.intTogglePacket1DeadTime = 0
                        Me.m_objModified.intTogglePacket2DeadTime = 0
                    End If

                    If Me.objIRCodeFile.CarrierDivisor = 0 Then
                        'Extract carrier frequency
                        m_objBoard.GetCarrier(bytCarrier)

                        If bytCarrier = 0 Then
                            'If carrier detection fails, keep track and report
                            boolSuccess = False
                            If Globals.IsSomething(m_objBoard) Then m_objBoard.Status("Carrier Detection Failure", clsExternalComm.m_intStatusFlag.Bad)

                            'Exit early
                            GoTo Bye
                        Else
                            'If we have previous reading, make sure that new reading agrees with prior one
                            ' in weighted carrier detect
                            If intCarrierCount <> 0 Then
                                ' Same consistency rule as for the first capture; here the count
                                ' is 1, so the new reading is compared with the first one alone.
                                intDiff = Math.Abs(CInt(((intCarrierSum \ intCarrierCount) - bytCarrier)))
                                If intDiff > 10 Or (intDiff * 10) > bytCarrier Then
                                    'If not consistent, report failure
                                    boolSuccess = False
                                    If Globals.IsSomething(m_objBoard) Then m_objBoard.Status("Carrier Detection Failure", clsExternalComm.m_intStatusFlag.Bad)

                                    'Exit early
                                    GoTo Bye
                                End If
                            End If

                            ' Update weighted average
                            intCarrierSum = intCarrierSum + bytCarrier
                            intCarrierCount = intCarrierCount + 1
                        End If
                    End If

                    ' First Packet durations agree to within tolerance?
                    Me.txtDuration.Text = Me.m_objModified.Duration.ToString("0.000") & ", " & Me.m_objModified.ToggleDuration.ToString("0.000")
                    ' The two durations must agree within 0.002. For example, 0.0540 and 0.0565
                    ' differ by 0.0025 and fail. This holds for Unknown as well as Yes, so a
                    ' remote whose toggle captures differ in duration fails here.
                    If Math.Abs(m_objModified.Duration - m_objModified.ToggleDuration) > (2 / 1000) Then
                        'If not, don't even try second packet
                        boolSuccess = False
                        GoTo Bye
                    End If

                    ' Only the toggle path prompts for a third press here; the non-toggle path
                    ' reaches the next capture with the earlier second-press prompt still shown.
                    lblDirections.Text = "Get ready to record same key" & ControlChars.CrLf & _
                       "for the third time."
                    Globals.Delay(1000)

                    lblDirections.Text = "Point remote at IR receiver and" & ControlChars.CrLf & _
                         "hold same key for about 1 second."
                End If
            End If


            'Extract duration for third recording to verify for both packets
            If Not Me.m_objBoard.GetCode(objTest.bytPacket1, objTest.intPacket1DeadTime, objTest.bytPacket2, objTest.intPacket2DeadTime) Then
                ' A failed verification capture falls through to Bye without a jump, because every
                ' later step sits in the Else branch.
                boolSuccess = False
            Else
                ' The over-long dead-time rule is applied to the scratch capture too, so it can be
                ' compared on equal terms with the working copy.
                If objTest.intPacket1DeadTime > 61440 Then
                    objTest.bytRepeat = 0
                    objTest.intPacket1DeadTime = 0
                    objTest.intPacket2DeadTime = 0
                Else
                    objTest.bytRepeat = 1
                End If

                'Extract carrier frequency
                If Me.objIRCodeFile.CarrierDivisor = 0 Then
                    m_objBoard.GetCarrier(bytCarrier)

                    If bytCarrier = 0 Then
                        'If carrier detection fails, keep track and report
                        boolSuccess = False
                        If Globals.IsSomething(m_objBoard) Then m_objBoard.Status("Carrier Detection Failure", clsExternalComm.m_intStatusFlag.Bad)

                        'Exit early
                        GoTo Bye
                    Else
                        'If we have previous reading, make sure that new reading agrees with prior one
                        ' in weighted carrier detect
                        If intCarrierCount <> 0 Then
                            intDiff = Math.Abs(CInt(((intCarrierSum \ intCarrierCount) - bytCarrier)))
                            If intDiff > 10 Or (intDiff * 10) > bytCarrier Then
                                'If not consistent, report failure
                                boolSuccess = False
                                If Globals.IsSomething(m_objBoard) Then m_objBoard.Status("Carrier Detection Failure", clsExternalComm.m_intStatusFlag.Bad)

                                'Exit early
                                GoTo Bye
                            End If
                        End If

                        ' Update weighted average
                        intCarrierSum = intCarrierSum + bytCarrier
                        intCarrierCount = intCarrierCount + 1
                    End If
                End If

                ' Both main-packet captures are unpacked into timing arrays so they can be
                ' compared element by element.
                clsIRCodeFile.clsIRCode.UnpackPacket(m_objModified.bytPacket1, intPacket1UnpackedA)
                clsIRCodeFile.clsIRCode.UnpackPacket(m_objModified.bytPacket2, intPacket2UnpackedA)
                clsIRCodeFile.clsIRCode.UnpackPacket(objTest.bytPacket1, intPacket1UnpackedB)
                clsIRCodeFile.clsIRCode.UnpackPacket(objTest.bytPacket2, intPacket2UnpackedB)

                ' A length mismatch is reported and falls through to Bye, because the jitter loops
                ' below index both arrays with the same bounds.
                If (intPacket1UnpackedA.GetLength(0) <> intPacket1UnpackedB.GetLength(0)) Or _
                (intPacket2UnpackedA.GetLength(0) <> intPacket2UnpackedB.GetLength(0)) Then
                    boolSuccess = False
                    m_objBoard.Status("Packet length mismatch " & intPacket1UnpackedA.GetLength(0) & "," & _
                    intPacket1UnpackedB.GetLength(0) & "," & _
                    intPacket2UnpackedA.GetLength(0) & "," & _
                    intPacket2UnpackedB.GetLength(0), clsExternalComm.m_intStatusFlag.Bad)
                ElseIf (Math.Abs(m_objModified.intPacket1DeadTime - objTest.intPacket1DeadTime) > nJitter) Or _
                       (Math.Abs(m_objModified.intPacket2DeadTime - objTest.intPacket2DeadTime) > nJitter) Then
                    ' Packet DeadTime Mismatch
                    boolSuccess = False
                    ' Dead times differing by more than nJitter, for example 500 and 510, fail the
                    ' recording even when the packets match.
                    m_objBoard.Status("Packet deadtime mismatch " & m_objModified.intPacket1DeadTime & ", " & _
                                      objTest.intPacket1DeadTime & ", " & _
                                      m_objModified.intPacket2DeadTime & ", " & _
                                      objTest.intPacket2DeadTime, clsExternalComm.m_intStatusFlag.Bad)
                Else
                    ' Both lengths are the same
                    ' Test for jitter
                    For i = 0 To intPacket1UnpackedA.GetUpperBound(0)
                        ' Each timing value of capture 3 must lie within nJitter of capture 1; for
                        ' example, 100 against 109 differs by 9 and fails on the first such
                        ' element.
                        If Math.Abs(intPacket1UnpackedA(i) - intPacket1UnpackedB(i)) > nJitter Then
                            'Failure if Bit timing difference is too great
                            boolSuccess = False
                            m_objBoard.Status("Packet 1 Bit length mismatch " & intPacket1UnpackedA(i) & "," & intPacket1UnpackedB(i), clsExternalComm.m_intStatusFlag.Bad)
                            GoTo Bye
                        End If
                    Next
                    ' Indexing B with A's bounds relies on the length check above.
                    For i = 0 To intPacket2UnpackedA.GetUpperBound(0)
                        If Math.Abs(intPacket2UnpackedA(i) - intPacket2UnpackedB(i)) > nJitter Then
                            'Failure if Bit timing difference is too great
                            boolSuccess = False
                            m_objBoard.Status("Packet 2 Bit length mismatch " & intPacket2UnpackedA(i) & "," & intPacket2UnpackedB(i), clsExternalComm.m_intStatusFlag.Bad)
                            GoTo Bye
                        End If
                    Next

                    'Now Get the 4th code if toggled or ambiguous
                    If Me.objIRCodeFile.Toggle = Globals.g_bytCodeToggle.Yes Or _
                       Me.objIRCodeFile.Toggle = Globals.g_bytCodeToggle.Unknown Then
                        ' The fourth capture verifies the toggle packets of capture 2, and follows
                        ' the same prompt, delay and carrier steps as the earlier ones.
                        lblDirections.Text = "Get ready to record same key" & ControlChars.CrLf & _
                           "for the fourth time."
                        Globals.Delay(1000)

                        lblDirections.Text = "Point remote at IR receiver and" & ControlChars.CrLf & _
                             "hold same key for about 1 second."
                        'Extract duration for fourth recording to verify for both packets
                        If Not Me.m_objBoard.GetCode(objTest.bytTogglePacket1, objTest.intTogglePacket1DeadTime, objTest.bytTogglePacket2, objTest.intTogglePacket2DeadTime) Then
                            boolSuccess = False
                            GoTo Bye
                        End If
                        ' An over-long toggle dead time in capture 4 is zeroed to match the same
                        ' rule applied to capture 2.
                        If objTest.intTogglePacket1DeadTime > 61440 Then
                            objTest.intTogglePacket1DeadTime = 0
                            objTest.intTogglePacket2DeadTime = 0
                        End If

                        If Me.objIRCodeFile.CarrierDivisor = 0 Then
                            'Extract carrier frequency
                            m_objBoard.GetCarrier(bytCarrier)

                            If bytCarrier = 0 Then
                                'If carrier detection fails, keep track and report
                                boolSuccess = False
                                If Globals.IsSomething(m_objBoard) Then m_objBoard.Status("Carrier Detection Failure", clsExternalComm.m_intStatusFlag.Bad)

                                'Exit early
                                GoTo Bye
                            Else
                                'If we have previous reading, make sure that new reading agrees with prior one
                                ' in weighted carrier detect
                                If intCarrierCount <> 0 Then
                                    intDiff = Math.Abs(CInt(((intCarrierSum \ intCarrierCount) - bytCarrier)))
                                    If intDiff > 10 Or (intDiff * 10) > bytCarrier Then
                                        'If not consistent, report failure
                                        boolSuccess = False
                                        If Globals.IsSomething(m_objBoard) Then m_objBoard.Status("Carrier Detection Failure", clsExternalComm.m_intStatusFlag.Bad)

                                        'Exit early
                                        GoTo Bye
                                    End If
                                End If

                                ' Update weighted average
                                intCarrierSum = intCarrierSum + bytCarrier
                                intCarrierCount = intCarrierCount + 1
                            End If
                        End If

                        ' Toggle packets of capture 2 and capture 4 are unpacked for the same
                        ' length, dead-time and jitter checks as the main packets.
                        clsIRCodeFile.clsIRCode.UnpackPacket(m_objModified.bytTogglePacket1, intTogglePacket1UnpackedA)
                        clsIRCodeFile.clsIRCode.UnpackPacket(m_objModified.bytTogglePacket2, intTogglePacket2UnpackedA)
                        clsIRCodeFile.clsIRCode.UnpackPacket(objTest.bytTogglePacket1, intTogglePacket1UnpackedB)
                        clsIRCodeFile.clsIRCode.UnpackPacket(objTest.bytTogglePacket2, intTogglePacket2UnpackedB)

                        ' Unlike the main-packet checks, each toggle mismatch jumps to Bye
                        ' explicitly.
                        If (intTogglePacket1UnpackedA.GetLength(0) <> intTogglePacket1UnpackedB.GetLength(0)) Or _
                        (intTogglePacket2UnpackedA.GetLength(0) <> intTogglePacket2UnpackedB.GetLength(0)) Then
                            boolSuccess = False
                            m_objBoard.Status("Toggle Packet length mismatch " & intTogglePacket1UnpackedA.GetLength(0) & "," & _
                            intTogglePacket1UnpackedB.GetLength(0) & "," & _
                            intTogglePacket2UnpackedA.GetLength(0) & "," & _
                            intTogglePacket2UnpackedB.GetLength(0), clsExternalComm.m_intStatusFlag.Bad)
                            GoTo Bye
                        ElseIf (Math.Abs(m_objModified.intTogglePacket1DeadTime - objTest.intTogglePacket1DeadTime) > nJitter) Or _
                               (Math.Abs(m_objModified.intTogglePacket2DeadTime - objTest.intTogglePacket2DeadTime) > nJitter) Then
                            ' Packet DeadTime Mismatch
                            boolSuccess = False
                            m_objBoard.Status("Toggle Packet deadtime mismatch " & m_objModified.intTogglePacket1DeadTime & ", " & _
                                              objTest.intTogglePacket1DeadTime & ", " & _
                                              m_objModified.intTogglePacket2DeadTime & ", " & _
                                              objTest.intTogglePacket2DeadTime, clsExternalComm.m_intStatusFlag.Bad)
                            GoTo Bye
                        Else
                            ' Both lengths are the same
                            ' Test for jitter
                            For i = 0 To intTogglePacket1UnpackedA.GetUpperBound(0)
                                If Math.Abs(intTogglePacket1UnpackedA(i) - intTogglePacket1UnpackedB(i)) > nJitter Then
                                    'Failure if Bit timing difference is too great
                                    boolSuccess = False
                                    m_objBoard.Status("Toggle Packet 1 Bit length mismatch " & intTogglePacket1UnpackedA(i) & "," & intTogglePacket1UnpackedB(i), clsExternalComm.m_intStatusFlag.Bad)
                                    GoTo Bye
                                End If
                            Next
                            For i = 0 To intTogglePacket2UnpackedA.GetUpperBound(0)
                                If Math.Abs(intTogglePacket2UnpackedA(i) - intTogglePacket2UnpackedB(i)) > nJitter Then
                                    'Failure if Bit timing difference is too great
                                    boolSuccess = False
                                    m_objBoard.Status("Toggle Packet 2 Bit length mismatch " & intTogglePacket2UnpackedA(i) & "," & intTogglePacket2UnpackedB(i), clsExternalComm.m_intStatusFlag.Bad)
                                    GoTo Bye
                                End If
                            Next
                        End If
                    End If
                    ' Reached only when every comparison passed: after capture 3 for non-toggle
                    ' remotes, or after capture 4 otherwise.
                    boolSuccess = True
                End If
            End If
        End If
' Every path ends here, whether it succeeded, failed or returned early, so the active flag is
' cleared and Record is re-enabled on each exit.
Bye:
        Me.m_boolActive = False
        btnRecord.Enabled = True

        ' Average CarrierSum
        If boolSuccess And (Me.objIRCodeFile.CarrierDivisor = 0) Then
            ' On success with a zero divisor every capture gave a nonzero, consistent reading, so
            ' the count is 2 or 4 and never 0. CByte rounds the mean; for example, 156 over 4
            ' gives 39.
            Me.m_bytCarrierDivisor = CByte(CDbl(intCarrierSum) / CDbl(intCarrierCount))
        End If

        If boolSuccess Then
            btnSave.Enabled = True
            btnSave.Focus()
            ' A successful recording saves itself at once by pressing Save, which also closes the
            ' form.
            btnSave.PerformClick()
        Else
            lblDirections.Text = "Recording FAILED!" & ControlChars.CrLf & _
                                 "Push Record to try again or" & ControlChars.CrLf & _
                                 "Cancel to abort recording"
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' The Cancel result is set first; while a capture is running only the board is aborted and
        ' the form stays open.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        If Me.m_boolActive Then
            m_objBoard.Abort()
        Else

            ' Done with temporary items
            m_objBoard.Close()
            m_objBoard = Nothing
            Me.m_objModified = Nothing

            ' Close the form
            Me.Close()
        End If
    End Sub

    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSave.Click
        ' bytTested is reset to 0 on the working copy before it is copied back, so the saved
        ' record is marked with the untested value.
        m_objModified.bytTested = 0
        Me.objIRCode.Copy(Me.m_objModified)

        ' Done with temporary items
        m_objBoard.Close()
        m_objBoard = Nothing
        ' After this line, the divisor is written to the file only when it is still 0, so an
        ' existing divisor is never overwritten by a new measurement.
        Me.m_objModified = Nothing

        ' Set divisor in objIRCodeFile (if not already set)
        If objIRCodeFile.CarrierDivisor = 0 Then objIRCodeFile.CarrierDivisor = m_bytCarrierDivisor

        ' Close the form
        Me.Close()

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    ''' <summary>
    ''' The first activation starts recording automatically, so the form opens straight into the
    ''' capture session.
    ''' </summary>
    Private Sub fclsIRLibraryEditRecord_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        If Me.m_boolFirstActivate Then
            Me.m_boolFirstActivate = False
            Me.btnRecord.PerformClick()
        End If
    End Sub
End Class
