Option Strict On

Imports System.Threading.Thread
Partial Public Class fclsMacrosEditTest
	Inherits System.Windows.Forms.Form

#Region " Local Data Declarations "

	''' <summary>
	''' Must be set by the caller before the form loads, since Load reads it.
	''' </summary>
	Public objMacro As clsConfigData.clsMacro
	Private m_objBoard As clsIRCaptureBoard
	''' <summary>
	''' Shared, so the blaster choice carries over to later dialogs in this process. It is saved
	''' only on OK.
	''' </summary>
	Private Shared ms_boolBlaster As Boolean = False
	''' <summary>
	''' True only while the send loop runs. Cancel then aborts instead of closing.
	''' </summary>
	Private m_boolActive As Boolean = False
	''' <summary>
	''' Working copy of the tested flag. It is written back only on OK, so Cancel discards it.
	''' </summary>
	Private m_boolTested As Boolean
#End Region
	'=================================================================================================
	' PROCEDURE:	btnOK_Click
	'
	' PURPOSE:		Close Form, saving test status
	'=================================================================================================
	Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
		m_objBoard.Close()
		m_objBoard = Nothing
		Me.Close()
		objMacro.boolTested = m_boolTested
		ms_boolBlaster = cbxBlaster.Checked
		Me.DialogResult = System.Windows.Forms.DialogResult.OK
	End Sub

	'================================================================================================
	' PROCEDURE:	fclsMacrosEditTest_Load
	'
	' PURPOSE:		Form load - Record Test Status, open test board
	'================================================================================================
	Private Sub fclsMacrosEditTest_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

		'Initialize Form
		m_boolTested = objMacro.boolTested
		UpdateTested()

		'Create Macro Representation
		txtMacro.Text = objMacro.strName

		'Open Board
		m_objBoard = New clsIRCaptureBoard
		m_objBoard.SetStatusControl(lvwStatus)
		cbxBlaster.Checked = ms_boolBlaster
		If m_objBoard.Open() Then
			btnTest.Enabled = True
		End If

		'Initialize Test status
		UpdateTested()

	End Sub

	'=================================================================================================
	' PROCEDURE:	btnTest_Click
	'
	' PURPOSE:		Test Code
	'=================================================================================================
	Private Sub btnTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTest.Click

		Dim boolFirst As Boolean
		Dim boolSuccess As Boolean
		Dim objCode As clsConfigData.clsCode

		'Disable user change while test is active
		btnTest.Enabled = False
		' OK starts disabled and is enabled only after a completed test, so status can only be
		' saved after a test.
		btnOK.Enabled = False
		btnCancel.Enabled = True
		m_boolActive = True

		'Blast Code
		boolFirst = True

		For Each objCode In objMacro.objCodes
			If Not boolFirst Then
				' Every code but the first waits 250 per delay step, e.g. a delay of 4 passes 1000
				' to Delay.
				Delay(250 * objCode.bytMacroDelay)
			End If
			boolFirst = False
			' Toggle packets are sent only when the global toggle state is on and the code
			' provides toggle data.
			If g_boolToggle And objCode.bytToggling = g_bytCodeToggle.Yes Then
				' The code has toggle data provided, so send it instead of the regular code.
				boolSuccess = m_objBoard.TestCode(objCode.bytCarrierDivisor, _
					objCode.bytTogglePacket1, objCode.intTogglePacket1DeadTime, objCode.bytMacroRepeats, _
					objCode.bytTogglePacket2, objCode.intTogglePacket2DeadTime, _
					cbxBlaster.Checked)
			Else   ' g_boolToggle can be either true or false
				' The toggle state is off or the code does not provide toggle data,
				' so send the original code.
				boolSuccess = m_objBoard.TestCode(objCode.bytCarrierDivisor, _
					objCode.bytPacket1, objCode.intPacket1DeadTime, objCode.bytMacroRepeats, _
					objCode.bytPacket2, objCode.intPacket2DeadTime, _
					cbxBlaster.Checked)
			End If
			'Check for Test Abort
			If m_objBoard.Aborted Then
				' An abort closes the dialog as Cancel, so the tested status is not saved.
				m_objBoard = Nothing
				Me.Close()
                DialogResult = System.Windows.Forms.DialogResult.Cancel
				Exit Sub
			End If
			'Toggle Flag for next code
			g_boolToggle = Not g_boolToggle
			'Check Code success
			If Not boolSuccess Then
				'Blast Error, Exit
				m_objBoard.Status("Communication Failure", clsExternalComm.m_intStatusFlag.Bad)
				' Stops the rest of the macro. With boolSuccess False, the user is not asked to
				' confirm.
				Exit For
			End If
		Next

		' An empty macro sends nothing and leaves boolSuccess False, so only Test is re-enabled.
		If boolSuccess Then
			'Check for Successful Test Results
			If MessageBox.Show("Test Successful?", "Macro Test Results", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = DialogResult.Yes Then
				m_boolTested = True
			Else
				m_boolTested = False
			End If
			UpdateTested()
			btnTest.Enabled = True
			' A read-only configuration can be tested but its result cannot be kept.
			btnOK.Enabled = Not g_objConfigData.IsReadOnly
		Else
			'There was a failure, allow user to exit test
			btnTest.Enabled = True
		End If
		m_boolActive = False

	End Sub

	'================================================================================================
	' PROCEDURE:	UpdateTested
	'
	' PURPOSE:		Updates test status indicator
	'================================================================================================
	Private Sub UpdateTested()
		'Display Test Success Status
		If m_boolTested Then
			txtPassed.Text = "Passed"
			txtPassed.BackColor = Color.LawnGreen
		Else
			txtPassed.Text = "No"
			txtPassed.BackColor = Color.Red
		End If
	End Sub

	Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
		If m_boolActive Then
			'Test is active, Abort Test

			m_objBoard.Abort()
		Else
			' Closes without saving the tested status or the blaster choice.
			m_objBoard.Close()
			m_objBoard = Nothing
			Me.Close()
            DialogResult = System.Windows.Forms.DialogResult.Cancel
		End If
	End Sub

End Class
