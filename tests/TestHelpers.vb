<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Fresh folders, settings and main window for each test, and answers to modal dialogs given from
''' a timer that finds them among the open forms.
''' </summary>
Friend Module TestHelpers

    Public Const cg_strTestKey As String = "Software\NorlaNor\Concerto Configurator Tests"

    Public Function BaseFolder(ByVal strFolder As String) As String
        Return IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, strFolder)
    End Function

    Public Sub Reset()
        For Each strFolder As String In New String() {"Configurations", "IR Library", "Firmware", "StandIn"}
            IO.Directory.CreateDirectory(BaseFolder(strFolder))
            For Each strFile As String In IO.Directory.GetFiles(BaseFolder(strFolder))
                IO.File.SetAttributes(strFile, IO.FileAttributes.Normal)
                IO.File.Delete(strFile)
            Next
        Next
        Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree(cg_strTestKey, False)
        g_keyUser = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(cg_strTestKey)
        g_boolSlowSend = False
        g_objConfigData = Nothing
        For Each strPort As String In New String() {"COM1", "COM2"}
            Environment.SetEnvironmentVariable(strPort, Nothing)
        Next
        If IsSomething(g_objMain) Then g_objMain.Dispose()
        LoadLibrary()
        g_objMain = New fclsMain
        g_objMain.Show()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Runs objAction on the next visible form that objMatch accepts, once it is open and its
    ''' message loop is idle (a dialog's Load is then over).
    ''' </summary>
    Public Sub Answer(ByVal objMatch As Func(Of Form, Boolean), ByVal objAction As Action(Of Form))
        Dim tmrAnswer As New Timer With {.Interval = 50}
        AddHandler tmrAnswer.Tick, _
            Sub()
                For Each frmOpen As Form In Application.OpenForms
                    If frmOpen.Visible AndAlso objMatch(frmOpen) Then
                        tmrAnswer.Stop()
                        tmrAnswer.Dispose()
                        Dim objIdle As EventHandler = Nothing
                        objIdle = Sub()
                                      RemoveHandler Application.Idle, objIdle
                                      objAction(frmOpen)
                                  End Sub
                        AddHandler Application.Idle, objIdle
                        Exit For
                    End If
                Next
            End Sub
        tmrAnswer.Start()
    End Sub

    ''' <summary>
    ''' Answers the next message box with this caption by its button, keeping its text.
    ''' </summary>
    Public Function AnswerMessage(ByVal strCaption As String, ByVal strButton As String) As Func(Of String)
        Dim strText As String = Nothing
        Answer(Function(frmOpen) frmOpen.Text = strCaption AndAlso frmOpen.GetType().Assembly Is GetType(Form).Assembly, _
            Sub(frmBox)
                strText = String.Join(vbLf, AllControls(frmBox).Select(Function(ctl) ctl.Text)) & TextOf(frmBox)
                Press(frmBox, strButton)
            End Sub)
        Return Function() strText
    End Function

    ''' <summary>
    ''' Mono draws a message box's text itself; it is kept in a private field.
    ''' </summary>
    Private Function TextOf(ByVal frmBox As Form) As String
        Dim objField As Reflection.FieldInfo = frmBox.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        If objField Is Nothing Then Return ""
        Return CStr(objField.GetValue(frmBox))
    End Function

    Public Function AllControls(ByVal ctlParent As Control) As IEnumerable(Of Control)
        Dim objAll As New List(Of Control)
        For Each ctlChild As Control In ctlParent.Controls
            objAll.Add(ctlChild)
            objAll.AddRange(AllControls(ctlChild))
        Next
        Return objAll
    End Function

    ''' <summary>
    ''' Clicks the button whose caption, without its access key, is strButton.
    ''' </summary>
    Public Sub Press(ByVal frmForm As Form, ByVal strButton As String)
        For Each ctl As Control In AllControls(frmForm)
            If TypeOf ctl Is Button AndAlso ctl.Text.Replace("&", "") = strButton Then
                CType(ctl, Button).PerformClick()
                Exit Sub
            End If
        Next
        Throw New InvalidOperationException("no button " & strButton & " on " & frmForm.Text)
    End Sub

    ''' <summary>
    ''' Calls a private method of a form, such as an event handler, as its control would.
    ''' </summary>
    Public Sub CallPrivate(ByVal objTarget As Object, ByVal strMethod As String, ByVal ParamArray objArgs() As Object)
        objTarget.GetType().GetMethod(strMethod, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance) _
            .Invoke(objTarget, objArgs)
    End Sub

    Public Sub Raise(ByVal objTarget As Object, ByVal strHandler As String, Optional ByVal objArgs As EventArgs = Nothing)
        CallPrivate(objTarget, strHandler, objTarget, If(objArgs, EventArgs.Empty))
    End Sub

    ''' <summary>
    ''' A library file's editor, shown with its first code selected.
    ''' </summary>
    Public Function OpenEditor(ByVal objFile As clsIRCodeFile) As fclsIRLibraryEdit
        Dim frmEdit As New fclsIRLibraryEdit
        frmEdit.Init(objFile)
        frmEdit.Show()
        frmEdit.lvwEdit.Items(0).Selected = True
        Return frmEdit
    End Function

    ''' <summary>
    ''' Selects one row of a list, as a click does.
    ''' </summary>
    Public Sub SelectOnly(ByVal lvwList As ListView, ByVal intIndex As Integer)
        lvwList.SelectedItems.Clear()
        lvwList.Items(intIndex).Selected = True
    End Sub

    ''' <summary>
    ''' Types each character into a box as its KeyPress handler lets it: a key the handler leaves
    ''' to the box replaces the selection, as the box itself does.
    ''' </summary>
    Public Sub TypeKeys(ByVal frmForm As Form, ByVal strHandler As String, ByVal txtBox As TextBox, ByVal strKeys As String)
        For Each chrKey As Char In strKeys
            Dim objKey As New KeyPressEventArgs(chrKey)
            Raise(frmForm, strHandler, objKey)
            If Not objKey.Handled Then txtBox.SelectedText = chrKey
        Next
    End Sub

    Public Function ConfigPath(ByVal strName As String) As String
        Return IO.Path.Combine(BaseFolder("Configurations"), strName & ".cfg")
    End Function

    ''' <summary>
    ''' A new library file of a standard type, written to the library folder and loaded.
    ''' </summary>
    Public Function NewLibrary(ByVal strMake As String, ByVal strModel As String, ByVal bytType As g_bytStandardComponentType) As clsIRCodeFile
        Dim objFile As New clsIRCodeFile
        objFile.Init(strMake, strModel, bytType)
        objFile.Carrier = 38000
        objFile.Toggle = g_bytCodeToggle.No
        objFile.Write("")
        LoadLibrary()
        Return objFile
    End Function

End Module
