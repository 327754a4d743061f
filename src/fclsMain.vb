' Defines the application's main window as a Windows Forms form. Its menus, status bar, hot-spot
' controls, combo box, picture box, file dialogs and buttons are held as WithEvents fields, so
' Handles clauses elsewhere in the partial class can bind to their events. Construction runs the
' base form constructor and then InitializeComponent. Disposal releases the component container
' before the base form. Two private fields keep a tab index and a 40-slot array of hot-spot
' controls.
Partial Public Class fclsMain
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Public Sub New()
        ' The base constructor must run first so the form's own state exists before
        ' InitializeComponent creates and attaches the child controls.
        MyBase.New()

        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The managed components are released only when disposing is True, meaning Dispose was called
    ''' from code rather than from the finalizer.
    ''' </summary>
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The check for Nothing matters because the container may never have been assigned, and
        ' calling Dispose on Nothing would throw.
        If disposing AndAlso Not (components Is Nothing) Then
            components.Dispose()
        End If
        ' The base Dispose runs on both paths, whether or not disposing is True, so the form's own
        ' resources are released either way.
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' The container for non-visual components, which is disposed together with the form in Dispose
    ''' above.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' The top-level menu bar; the mnu fields that follow are its entries.
    ''' </summary>
    Friend WithEvents mnuMain As System.Windows.Forms.MainMenu
    Friend WithEvents mnuFile As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFileOpen As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFileSave As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFileSaveAs As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuExit As System.Windows.Forms.MenuItem
    Friend WithEvents mnuView As System.Windows.Forms.MenuItem
    Friend WithEvents mnuViewIRLibrary As System.Windows.Forms.MenuItem
    Friend WithEvents mnuViewSources As System.Windows.Forms.MenuItem
    Friend WithEvents mnuViewMacros As System.Windows.Forms.MenuItem
    Friend WithEvents mnuViewZones As System.Windows.Forms.MenuItem
    Friend WithEvents mnuViewSynchronize As System.Windows.Forms.MenuItem
    Friend WithEvents mnuViewSecurity As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHelp As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHelpAbout As System.Windows.Forms.MenuItem
    Friend WithEvents staStatus As System.Windows.Forms.StatusBar
    Friend WithEvents sbpStatus As System.Windows.Forms.StatusBarPanel
    Friend WithEvents hotMacros9 As ctrlHotSpot
    Friend WithEvents hotMacros8 As ctrlHotSpot
    Friend WithEvents hotMacros7 As ctrlHotSpot
    Friend WithEvents hotMacros6 As ctrlHotSpot
    Friend WithEvents hotMacros5 As ctrlHotSpot
    Friend WithEvents hotMacros4 As ctrlHotSpot
    Friend WithEvents hotMacros3 As ctrlHotSpot
    Friend WithEvents hotMacros2 As ctrlHotSpot
    Friend WithEvents hotMacrosMute As ctrlHotSpot
    Friend WithEvents hotMacrosPower As ctrlHotSpot
    Friend WithEvents hotMacrosSource As ctrlHotSpot
    Friend WithEvents hotMacrosVolumeDown As ctrlHotSpot
    Friend WithEvents hotMacrosVolumeUp As ctrlHotSpot
    Friend WithEvents hotMacrosPlay As ctrlHotSpot
    Friend WithEvents hotMacrosStop As ctrlHotSpot
    Friend WithEvents hotMacrosPause As ctrlHotSpot
    Friend WithEvents hotMacros1 As ctrlHotSpot
    Friend WithEvents hotMacrosFwd As ctrlHotSpot
    Friend WithEvents hotMacrosRev As ctrlHotSpot
    Friend WithEvents hotMacrosFFwd As ctrlHotSpot
    Friend WithEvents hotMacrosFRev As ctrlHotSpot
    Friend WithEvents lvcZonesMaxVolume As System.Windows.Forms.ColumnHeader
    ''' <summary>
    ''' A context menu kept apart from the main menu; its Edit and Clear items are declared on the
    ''' next two lines.
    ''' </summary>
    Friend WithEvents mnuZones As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuZonesEdit As System.Windows.Forms.MenuItem
    Friend WithEvents mnuZonesClear As System.Windows.Forms.MenuItem
    Friend WithEvents cboMacrosSource As System.Windows.Forms.ComboBox
    Friend WithEvents pbxMacros As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' The save dialog is declared separately from the open dialog further down, so each keeps its
    ''' own settings.
    ''' </summary>
    Friend WithEvents dlgSaveFileConfig As System.Windows.Forms.SaveFileDialog
    Friend WithEvents lblSecurityError As System.Windows.Forms.Label
    Friend WithEvents btnStartRetrieve As System.Windows.Forms.Button
    Friend WithEvents mnuMacroDelete As System.Windows.Forms.MenuItem
    Friend WithEvents mnuMacroEdit As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPrintSummary As System.Windows.Forms.MenuItem
    Friend WithEvents mnuIRLibraryCopy As System.Windows.Forms.MenuItem
    Friend WithEvents btnIRLibraryCopy As System.Windows.Forms.Button
    Friend WithEvents mnuHelpUpdate As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents btnMacroUpdate As System.Windows.Forms.Button
    Friend WithEvents mnuHelpInstallation As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHelpSerialInterface As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents hotMacros0 As ctrlHotSpot
    Friend WithEvents hotMacrosEnter As ctrlHotSpot
    Friend WithEvents hotMacros10 As ctrlHotSpot
    Friend WithEvents hotMacrosContinue As ctrlHotSpot
    Friend WithEvents hotMacrosShuffle As ctrlHotSpot
    Friend WithEvents hotMacrosGroup As ctrlHotSpot
    Friend WithEvents mnuSourcesSelect As System.Windows.Forms.MenuItem
    Friend WithEvents hotMacrosDisc As ctrlHotSpot
    Friend WithEvents mnuSourcesClear As System.Windows.Forms.MenuItem
    Friend WithEvents dlgOpenFileConfig As System.Windows.Forms.OpenFileDialog
    Friend WithEvents hotMacrosMenu As ctrlHotSpot
    Friend WithEvents Panel1 As System.Windows.Forms.Panel

#End Region

    '-----PRIVATE DECLARATIONS-----
    '--Miscellaneous--
    Dim m_intLastTab As Integer = 0
    ''' <summary>
    ''' VB array bounds are inclusive, so this array has 40 slots, indexes 0 through 39. Each slot
    ''' is Nothing until it is assigned, and an index above 39 throws IndexOutOfRangeException.
    ''' </summary>
    Dim m_hotKeys(39) As ctrlHotSpot

End Class
