Option Strict On
Option Explicit On 

Imports System.Data.SqlClient
Imports System.Windows.Forms


Partial Public Class fclsMain
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim ListViewItem7 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("1")
        Dim ListViewItem8 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("2")
        Dim ListViewItem9 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("3")
        Dim ListViewItem10 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("4")
        Dim ListViewItem11 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("5")
        Dim ListViewItem12 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("6")
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(fclsMain))
        Me.mnuMain = New System.Windows.Forms.MainMenu
        Me.mnuFile = New System.Windows.Forms.MenuItem
        Me.mnuFileOpen = New System.Windows.Forms.MenuItem
        Me.mnuFileSave = New System.Windows.Forms.MenuItem
        Me.mnuFileSaveAs = New System.Windows.Forms.MenuItem
        Me.mnuPrintSummary = New System.Windows.Forms.MenuItem
        Me.MenuItem6 = New System.Windows.Forms.MenuItem
        Me.mnuExit = New System.Windows.Forms.MenuItem
        Me.mnuView = New System.Windows.Forms.MenuItem
        Me.mnuViewStart = New System.Windows.Forms.MenuItem
        Me.mnuViewIRLibrary = New System.Windows.Forms.MenuItem
        Me.mnuViewSources = New System.Windows.Forms.MenuItem
        Me.mnuViewMacros = New System.Windows.Forms.MenuItem
        Me.mnuViewZones = New System.Windows.Forms.MenuItem
        Me.mnuViewSecurity = New System.Windows.Forms.MenuItem
        Me.mnuViewSynchronize = New System.Windows.Forms.MenuItem
        Me.mnuHelp = New System.Windows.Forms.MenuItem
        Me.mnuHelpInstallation = New System.Windows.Forms.MenuItem
        Me.mnuHelpSerialInterface = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.mnuHelpUpdate = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.mnuHelpAbout = New System.Windows.Forms.MenuItem
        Me.staStatus = New System.Windows.Forms.StatusBar
        Me.sbpStatus = New System.Windows.Forms.StatusBarPanel
        Me.sbpMemory = New System.Windows.Forms.StatusBarPanel
        Me.tclMain = New System.Windows.Forms.TabControl
        Me.tabStart = New System.Windows.Forms.TabPage
        Me.lblStartOr = New System.Windows.Forms.Label
        Me.btnStartRetrieve = New System.Windows.Forms.Button
        Me.btnStartLoad = New System.Windows.Forms.Button
        Me.tabIRLibrary = New System.Windows.Forms.TabPage
        Me.btnIRLibraryCopy = New System.Windows.Forms.Button
        Me.btnIRLibraryDelete = New System.Windows.Forms.Button
        Me.btnIRLibraryEdit = New System.Windows.Forms.Button
        Me.btnIRLibraryAddNew = New System.Windows.Forms.Button
        Me.lvwIRlibrary = New System.Windows.Forms.ListView
        Me.lvcIRLibraryMake = New System.Windows.Forms.ColumnHeader
        Me.lvcIRLibraryModel = New System.Windows.Forms.ColumnHeader
        Me.lvcIRLibraryType = New System.Windows.Forms.ColumnHeader
        Me.lvcIRLibraryNumCodes = New System.Windows.Forms.ColumnHeader
        Me.mnuContextIRLibrary = New System.Windows.Forms.ContextMenu
        Me.mnuIRLibraryEdit = New System.Windows.Forms.MenuItem
        Me.mnuIRLibraryDelete = New System.Windows.Forms.MenuItem
        Me.mnuIRLibraryCopy = New System.Windows.Forms.MenuItem
        Me.tabSources = New System.Windows.Forms.TabPage
        Me.btnSourcesClear = New System.Windows.Forms.Button
        Me.btnSourcesSelect = New System.Windows.Forms.Button
        Me.lvwSources = New System.Windows.Forms.ListView
        Me.lvcSourcesNumber = New System.Windows.Forms.ColumnHeader
        Me.lvcSourcesMake = New System.Windows.Forms.ColumnHeader
        Me.lvcSourcesModel = New System.Windows.Forms.ColumnHeader
        Me.lvcSourcesType = New System.Windows.Forms.ColumnHeader
        Me.lvcSourcesDisplayString = New System.Windows.Forms.ColumnHeader
        Me.lvcSourcesGain = New System.Windows.Forms.ColumnHeader
        Me.mnuContextSources = New System.Windows.Forms.ContextMenu
        Me.mnuSourcesSelect = New System.Windows.Forms.MenuItem
        Me.mnuSourcesClear = New System.Windows.Forms.MenuItem
        Me.tabMacros = New System.Windows.Forms.TabPage
        Me.btnMacroUpdate = New System.Windows.Forms.Button
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.hotMacrosMenu = New Concerto_Configurator.ctrlHotSpot
        Me.hotMacrosDisc = New Concerto_Configurator.ctrlHotSpot
        Me.hotMacrosGroup = New Concerto_Configurator.ctrlHotSpot
        Me.hotMacrosShuffle = New Concerto_Configurator.ctrlHotSpot
        Me.hotMacrosContinue = New Concerto_Configurator.ctrlHotSpot
        Me.hotMacrosEnter = New Concerto_Configurator.ctrlHotSpot
        Me.hotMacros0 = New Concerto_Configurator.ctrlHotSpot
        Me.hotMacros10 = New Concerto_Configurator.ctrlHotSpot
        Me.hotMacros9 = New Concerto_Configurator.ctrlHotSpot
        Me.hotMacros8 = New Concerto_Configurator.ctrlHotSpot
        Me.hotMacros7 = New Concerto_Configurator.ctrlHotSpot
        Me.hotMacros6 = New Concerto_Configurator.ctrlHotSpot
        Me.hotMacros5 = New Concerto_Configurator.ctrlHotSpot
        Me.hotMacros4 = New Concerto_Configurator.ctrlHotSpot
        Me.hotMacros3 = New Concerto_Configurator.ctrlHotSpot
        Me.hotMacros2 = New Concerto_Configurator.ctrlHotSpot
        Me.hotMacrosMute = New Concerto_Configurator.ctrlHotSpot
        Me.hotMacrosPower = New Concerto_Configurator.ctrlHotSpot
        Me.hotMacrosSource = New Concerto_Configurator.ctrlHotSpot
        Me.hotMacrosVolumeDown = New Concerto_Configurator.ctrlHotSpot
        Me.hotMacrosVolumeUp = New Concerto_Configurator.ctrlHotSpot
        Me.hotMacrosPlay = New Concerto_Configurator.ctrlHotSpot
        Me.hotMacrosStop = New Concerto_Configurator.ctrlHotSpot
        Me.hotMacrosPause = New Concerto_Configurator.ctrlHotSpot
        Me.hotMacros1 = New Concerto_Configurator.ctrlHotSpot
        Me.hotMacrosFwd = New Concerto_Configurator.ctrlHotSpot
        Me.hotMacrosRev = New Concerto_Configurator.ctrlHotSpot
        Me.hotMacrosFFwd = New Concerto_Configurator.ctrlHotSpot
        Me.hotMacrosFRev = New Concerto_Configurator.ctrlHotSpot
        Me.pbxMacros = New System.Windows.Forms.PictureBox
        Me.btnMacroCopyFrom = New System.Windows.Forms.Button
        Me.btnMacroDelete = New System.Windows.Forms.Button
        Me.btnMacroEdit = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.lvwMacros = New System.Windows.Forms.ListView
        Me.lvcMacrosKey = New System.Windows.Forms.ColumnHeader
        Me.lvcMacrosName = New System.Windows.Forms.ColumnHeader
        Me.lvcMacrosCodes = New System.Windows.Forms.ColumnHeader
        Me.mnuContextMacro = New System.Windows.Forms.ContextMenu
        Me.mnuMacroDelete = New System.Windows.Forms.MenuItem
        Me.mnuMacroEdit = New System.Windows.Forms.MenuItem
        Me.cboMacrosSource = New System.Windows.Forms.ComboBox
        Me.tabZones = New System.Windows.Forms.TabPage
        Me.btnZonesClear = New System.Windows.Forms.Button
        Me.btnZonesEdit = New System.Windows.Forms.Button
        Me.lvwZones = New System.Windows.Forms.ListView
        Me.lvcZonesNumber = New System.Windows.Forms.ColumnHeader
        Me.lvcZonesName = New System.Windows.Forms.ColumnHeader
        Me.lvcZonesMaxVolume = New System.Windows.Forms.ColumnHeader
        Me.lvcZonesBalance = New System.Windows.Forms.ColumnHeader
        Me.lvcZonesBassEQ = New System.Windows.Forms.ColumnHeader
        Me.lvcZonesTrebleEQ = New System.Windows.Forms.ColumnHeader
        Me.lvcZonesAux = New System.Windows.Forms.ColumnHeader
        Me.mnuContextZones = New System.Windows.Forms.ContextMenu
        Me.tabSecurityKey = New System.Windows.Forms.TabPage
        Me.lblSecurityError = New System.Windows.Forms.Label
        Me.txtSecurityCode = New System.Windows.Forms.TextBox
        Me.lblSecurityCode = New System.Windows.Forms.Label
        Me.tabUpdateSystem = New System.Windows.Forms.TabPage
        Me.btnUpdateSystem = New System.Windows.Forms.Button
        Me.mnuZonesEdit = New System.Windows.Forms.MenuItem
        Me.mnuZonesClear = New System.Windows.Forms.MenuItem
        Me.btnBack = New System.Windows.Forms.Button
        Me.btnNext = New System.Windows.Forms.Button
        Me.ttcMain = New System.Windows.Forms.ToolTip(Me.components)
        Me.dlgOpenFileConfig = New System.Windows.Forms.OpenFileDialog
        Me.mnuZones = New System.Windows.Forms.ContextMenu
        Me.dlgSaveFileConfig = New System.Windows.Forms.SaveFileDialog
        CType(Me.sbpStatus, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbpMemory, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tclMain.SuspendLayout()
        Me.tabStart.SuspendLayout()
        Me.tabIRLibrary.SuspendLayout()
        Me.tabSources.SuspendLayout()
        Me.tabMacros.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.tabZones.SuspendLayout()
        Me.tabSecurityKey.SuspendLayout()
        Me.tabUpdateSystem.SuspendLayout()
        Me.SuspendLayout()
        '
        'mnuMain
        '
        Me.mnuMain.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFile, Me.mnuView, Me.mnuHelp})
        '
        'mnuFile
        '
        Me.mnuFile.Index = 0
        Me.mnuFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFileOpen, Me.mnuFileSave, Me.mnuFileSaveAs, Me.mnuPrintSummary, Me.MenuItem6, Me.mnuExit})
        Me.mnuFile.Text = "&File"
        '
        'mnuFileOpen
        '
        Me.mnuFileOpen.Index = 0
        Me.mnuFileOpen.Text = "&Open"
        '
        'mnuFileSave
        '
        Me.mnuFileSave.Index = 1
        Me.mnuFileSave.Text = "&Save"
        '
        'mnuFileSaveAs
        '
        Me.mnuFileSaveAs.Index = 2
        Me.mnuFileSaveAs.Text = "Save &as"
        '
        'mnuPrintSummary
        '
        Me.mnuPrintSummary.Index = 3
        Me.mnuPrintSummary.Text = "&Print Source/Zone Summary"
        '
        'MenuItem6
        '
        Me.MenuItem6.Index = 4
        Me.MenuItem6.Text = "-"
        '
        'mnuExit
        '
        Me.mnuExit.Index = 5
        Me.mnuExit.Text = "E&xit"
        '
        'mnuView
        '
        Me.mnuView.Index = 1
        Me.mnuView.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuViewStart, Me.mnuViewIRLibrary, Me.mnuViewSources, Me.mnuViewMacros, Me.mnuViewZones, Me.mnuViewSecurity, Me.mnuViewSynchronize})
        Me.mnuView.Text = "&View"
        '
        'mnuViewStart
        '
        Me.mnuViewStart.Index = 0
        Me.mnuViewStart.Text = "S&tart"
        '
        'mnuViewIRLibrary
        '
        Me.mnuViewIRLibrary.Index = 1
        Me.mnuViewIRLibrary.Shortcut = System.Windows.Forms.Shortcut.CtrlShiftI
        Me.mnuViewIRLibrary.Text = "&IR Library"
        '
        'mnuViewSources
        '
        Me.mnuViewSources.Index = 2
        Me.mnuViewSources.Shortcut = System.Windows.Forms.Shortcut.CtrlShiftS
        Me.mnuViewSources.Text = "&Sources"
        '
        'mnuViewMacros
        '
        Me.mnuViewMacros.Index = 3
        Me.mnuViewMacros.Shortcut = System.Windows.Forms.Shortcut.CtrlShiftM
        Me.mnuViewMacros.Text = "&Macros"
        '
        'mnuViewZones
        '
        Me.mnuViewZones.Index = 4
        Me.mnuViewZones.Shortcut = System.Windows.Forms.Shortcut.CtrlShiftZ
        Me.mnuViewZones.Text = "&Zones"
        '
        'mnuViewSecurity
        '
        Me.mnuViewSecurity.Index = 5
        Me.mnuViewSecurity.Shortcut = System.Windows.Forms.Shortcut.CtrlShiftE
        Me.mnuViewSecurity.Text = "S&ecurity Key"
        '
        'mnuViewSynchronize
        '
        Me.mnuViewSynchronize.Index = 6
        Me.mnuViewSynchronize.Shortcut = System.Windows.Forms.Shortcut.CtrlShiftY
        Me.mnuViewSynchronize.Text = "&Update System"
        '
        'mnuHelp
        '
        Me.mnuHelp.Index = 2
        Me.mnuHelp.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuHelpInstallation, Me.mnuHelpSerialInterface, Me.MenuItem2, Me.mnuHelpUpdate, Me.MenuItem3, Me.mnuHelpAbout})
        Me.mnuHelp.Text = "&Help"
        '
        'mnuHelpInstallation
        '
        Me.mnuHelpInstallation.Index = 0
        Me.mnuHelpInstallation.Text = "&Installation"
        '
        'mnuHelpSerialInterface
        '
        Me.mnuHelpSerialInterface.Index = 1
        Me.mnuHelpSerialInterface.Text = "&Serial Interface"
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 2
        Me.MenuItem2.Text = "-"
        '
        'mnuHelpUpdate
        '
        Me.mnuHelpUpdate.Index = 3
        Me.mnuHelpUpdate.Text = "&Update Information"
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 4
        Me.MenuItem3.Text = "-"
        '
        'mnuHelpAbout
        '
        Me.mnuHelpAbout.Index = 5
        Me.mnuHelpAbout.Text = "&About"
        '
        'staStatus
        '
        Me.staStatus.Location = New System.Drawing.Point(0, 437)
        Me.staStatus.Name = "staStatus"
        Me.staStatus.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.sbpStatus, Me.sbpMemory})
        Me.staStatus.ShowPanels = True
        Me.staStatus.Size = New System.Drawing.Size(741, 23)
        Me.staStatus.TabIndex = 3
        '
        'sbpStatus
        '
        Me.sbpStatus.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
        Me.sbpStatus.BorderStyle = System.Windows.Forms.StatusBarPanelBorderStyle.None
        Me.sbpStatus.Width = 715
        '
        'sbpMemory
        '
        Me.sbpMemory.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Contents
        Me.sbpMemory.Width = 10
        '
        'tclMain
        '
        Me.tclMain.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tclMain.Controls.Add(Me.tabStart)
        Me.tclMain.Controls.Add(Me.tabIRLibrary)
        Me.tclMain.Controls.Add(Me.tabSources)
        Me.tclMain.Controls.Add(Me.tabMacros)
        Me.tclMain.Controls.Add(Me.tabZones)
        Me.tclMain.Controls.Add(Me.tabSecurityKey)
        Me.tclMain.Controls.Add(Me.tabUpdateSystem)
        Me.tclMain.Location = New System.Drawing.Point(4, 4)
        Me.tclMain.Name = "tclMain"
        Me.tclMain.SelectedIndex = 0
        Me.tclMain.Size = New System.Drawing.Size(732, 404)
        Me.tclMain.TabIndex = 0
        '
        'tabStart
        '
        Me.tabStart.Controls.Add(Me.lblStartOr)
        Me.tabStart.Controls.Add(Me.btnStartRetrieve)
        Me.tabStart.Controls.Add(Me.btnStartLoad)
        Me.tabStart.Location = New System.Drawing.Point(4, 22)
        Me.tabStart.Name = "tabStart"
        Me.tabStart.Size = New System.Drawing.Size(724, 378)
        Me.tabStart.TabIndex = 6
        Me.tabStart.Text = "Start"
        '
        'lblStartOr
        '
        Me.lblStartOr.Location = New System.Drawing.Point(312, 146)
        Me.lblStartOr.Name = "lblStartOr"
        Me.lblStartOr.TabIndex = 2
        Me.lblStartOr.Text = "or"
        Me.lblStartOr.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnStartRetrieve
        '
        Me.btnStartRetrieve.Location = New System.Drawing.Point(300, 169)
        Me.btnStartRetrieve.Name = "btnStartRetrieve"
        Me.btnStartRetrieve.Size = New System.Drawing.Size(124, 56)
        Me.btnStartRetrieve.TabIndex = 1
        Me.btnStartRetrieve.Text = "Retrieve Configuration From Concerto"
        '
        'btnStartLoad
        '
        Me.btnStartLoad.Location = New System.Drawing.Point(300, 90)
        Me.btnStartLoad.Name = "btnStartLoad"
        Me.btnStartLoad.Size = New System.Drawing.Size(124, 56)
        Me.btnStartLoad.TabIndex = 0
        Me.btnStartLoad.Text = "Load Existing or Create New Configuration"
        '
        'tabIRLibrary
        '
        Me.tabIRLibrary.Controls.Add(Me.btnIRLibraryCopy)
        Me.tabIRLibrary.Controls.Add(Me.btnIRLibraryDelete)
        Me.tabIRLibrary.Controls.Add(Me.btnIRLibraryEdit)
        Me.tabIRLibrary.Controls.Add(Me.btnIRLibraryAddNew)
        Me.tabIRLibrary.Controls.Add(Me.lvwIRlibrary)
        Me.tabIRLibrary.Location = New System.Drawing.Point(4, 22)
        Me.tabIRLibrary.Name = "tabIRLibrary"
        Me.tabIRLibrary.Size = New System.Drawing.Size(724, 378)
        Me.tabIRLibrary.TabIndex = 0
        Me.tabIRLibrary.Text = "IR Library"
        '
        'btnIRLibraryCopy
        '
        Me.btnIRLibraryCopy.Location = New System.Drawing.Point(641, 192)
        Me.btnIRLibraryCopy.Name = "btnIRLibraryCopy"
        Me.btnIRLibraryCopy.TabIndex = 4
        Me.btnIRLibraryCopy.Text = "Copy"
        '
        'btnIRLibraryDelete
        '
        Me.btnIRLibraryDelete.Location = New System.Drawing.Point(640, 160)
        Me.btnIRLibraryDelete.Name = "btnIRLibraryDelete"
        Me.btnIRLibraryDelete.TabIndex = 3
        Me.btnIRLibraryDelete.Text = "Delete"
        '
        'btnIRLibraryEdit
        '
        Me.btnIRLibraryEdit.Location = New System.Drawing.Point(640, 128)
        Me.btnIRLibraryEdit.Name = "btnIRLibraryEdit"
        Me.btnIRLibraryEdit.TabIndex = 2
        Me.btnIRLibraryEdit.Text = "Edit"
        '
        'btnIRLibraryAddNew
        '
        Me.btnIRLibraryAddNew.Location = New System.Drawing.Point(640, 96)
        Me.btnIRLibraryAddNew.Name = "btnIRLibraryAddNew"
        Me.btnIRLibraryAddNew.TabIndex = 1
        Me.btnIRLibraryAddNew.Text = "Add New"
        '
        'lvwIRlibrary
        '
        Me.lvwIRlibrary.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lvwIRlibrary.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.lvcIRLibraryMake, Me.lvcIRLibraryModel, Me.lvcIRLibraryType, Me.lvcIRLibraryNumCodes})
        Me.lvwIRlibrary.ContextMenu = Me.mnuContextIRLibrary
        Me.lvwIRlibrary.FullRowSelect = True
        Me.lvwIRlibrary.GridLines = True
        Me.lvwIRlibrary.HideSelection = False
        Me.lvwIRlibrary.Location = New System.Drawing.Point(8, 8)
        Me.lvwIRlibrary.MultiSelect = False
        Me.lvwIRlibrary.Name = "lvwIRlibrary"
        Me.lvwIRlibrary.Size = New System.Drawing.Size(620, 366)
        Me.lvwIRlibrary.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lvwIRlibrary.TabIndex = 0
        Me.lvwIRlibrary.View = System.Windows.Forms.View.Details
        '
        'lvcIRLibraryMake
        '
        Me.lvcIRLibraryMake.Text = "Make"
        Me.lvcIRLibraryMake.Width = 180
        '
        'lvcIRLibraryModel
        '
        Me.lvcIRLibraryModel.Text = "Model"
        Me.lvcIRLibraryModel.Width = 138
        '
        'lvcIRLibraryType
        '
        Me.lvcIRLibraryType.Text = "Type"
        Me.lvcIRLibraryType.Width = 116
        '
        'lvcIRLibraryNumCodes
        '
        Me.lvcIRLibraryNumCodes.Text = "# Codes"
        Me.lvcIRLibraryNumCodes.Width = 89
        '
        'mnuContextIRLibrary
        '
        Me.mnuContextIRLibrary.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuIRLibraryEdit, Me.mnuIRLibraryDelete, Me.mnuIRLibraryCopy})
        '
        'mnuIRLibraryEdit
        '
        Me.mnuIRLibraryEdit.Index = 0
        Me.mnuIRLibraryEdit.Text = "&Edit"
        '
        'mnuIRLibraryDelete
        '
        Me.mnuIRLibraryDelete.Index = 1
        Me.mnuIRLibraryDelete.Text = "&Delete"
        '
        'mnuIRLibraryCopy
        '
        Me.mnuIRLibraryCopy.Index = 2
        Me.mnuIRLibraryCopy.Text = "&Copy"
        '
        'tabSources
        '
        Me.tabSources.Controls.Add(Me.btnSourcesClear)
        Me.tabSources.Controls.Add(Me.btnSourcesSelect)
        Me.tabSources.Controls.Add(Me.lvwSources)
        Me.tabSources.Location = New System.Drawing.Point(4, 22)
        Me.tabSources.Name = "tabSources"
        Me.tabSources.Size = New System.Drawing.Size(724, 378)
        Me.tabSources.TabIndex = 1
        Me.tabSources.Text = "Sources"
        '
        'btnSourcesClear
        '
        Me.btnSourcesClear.Enabled = False
        Me.btnSourcesClear.Location = New System.Drawing.Point(140, 148)
        Me.btnSourcesClear.Name = "btnSourcesClear"
        Me.btnSourcesClear.TabIndex = 2
        Me.btnSourcesClear.Text = "Clear"
        '
        'btnSourcesSelect
        '
        Me.btnSourcesSelect.Enabled = False
        Me.btnSourcesSelect.Location = New System.Drawing.Point(52, 148)
        Me.btnSourcesSelect.Name = "btnSourcesSelect"
        Me.btnSourcesSelect.TabIndex = 1
        Me.btnSourcesSelect.Text = "Select"
        '
        'lvwSources
        '
        Me.lvwSources.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvwSources.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.lvcSourcesNumber, Me.lvcSourcesMake, Me.lvcSourcesModel, Me.lvcSourcesType, Me.lvcSourcesDisplayString, Me.lvcSourcesGain})
        Me.lvwSources.ContextMenu = Me.mnuContextSources
        Me.lvwSources.FullRowSelect = True
        Me.lvwSources.GridLines = True
        Me.lvwSources.HideSelection = False
        Me.lvwSources.Items.AddRange(New System.Windows.Forms.ListViewItem() {ListViewItem7, ListViewItem8, ListViewItem9, ListViewItem10, ListViewItem11, ListViewItem12})
        Me.lvwSources.Location = New System.Drawing.Point(8, 8)
        Me.lvwSources.MultiSelect = False
        Me.lvwSources.Name = "lvwSources"
        Me.lvwSources.Size = New System.Drawing.Size(709, 128)
        Me.lvwSources.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lvwSources.TabIndex = 0
        Me.lvwSources.View = System.Windows.Forms.View.Details
        '
        'lvcSourcesNumber
        '
        Me.lvcSourcesNumber.Text = "#"
        Me.lvcSourcesNumber.Width = 20
        '
        'lvcSourcesMake
        '
        Me.lvcSourcesMake.Text = "Make"
        Me.lvcSourcesMake.Width = 180
        '
        'lvcSourcesModel
        '
        Me.lvcSourcesModel.Text = "Model"
        Me.lvcSourcesModel.Width = 119
        '
        'lvcSourcesType
        '
        Me.lvcSourcesType.Text = "Type"
        Me.lvcSourcesType.Width = 100
        '
        'lvcSourcesDisplayString
        '
        Me.lvcSourcesDisplayString.Text = "Display String"
        Me.lvcSourcesDisplayString.Width = 179
        '
        'lvcSourcesGain
        '
        Me.lvcSourcesGain.Text = "Gain"
        Me.lvcSourcesGain.Width = 79
        '
        'mnuContextSources
        '
        Me.mnuContextSources.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuSourcesSelect, Me.mnuSourcesClear})
        '
        'mnuSourcesSelect
        '
        Me.mnuSourcesSelect.Index = 0
        Me.mnuSourcesSelect.Text = "&Select Source"
        '
        'mnuSourcesClear
        '
        Me.mnuSourcesClear.Index = 1
        Me.mnuSourcesClear.Text = "&Clear Source"
        '
        'tabMacros
        '
        Me.tabMacros.Controls.Add(Me.btnMacroUpdate)
        Me.tabMacros.Controls.Add(Me.Panel1)
        Me.tabMacros.Controls.Add(Me.btnMacroCopyFrom)
        Me.tabMacros.Controls.Add(Me.btnMacroDelete)
        Me.tabMacros.Controls.Add(Me.btnMacroEdit)
        Me.tabMacros.Controls.Add(Me.Label1)
        Me.tabMacros.Controls.Add(Me.lvwMacros)
        Me.tabMacros.Controls.Add(Me.cboMacrosSource)
        Me.tabMacros.Location = New System.Drawing.Point(4, 22)
        Me.tabMacros.Name = "tabMacros"
        Me.tabMacros.Size = New System.Drawing.Size(724, 378)
        Me.tabMacros.TabIndex = 2
        Me.tabMacros.Text = "Macros"
        '
        'btnMacroUpdate
        '
        Me.btnMacroUpdate.Location = New System.Drawing.Point(14, 340)
        Me.btnMacroUpdate.Name = "btnMacroUpdate"
        Me.btnMacroUpdate.Size = New System.Drawing.Size(156, 23)
        Me.btnMacroUpdate.TabIndex = 7
        Me.btnMacroUpdate.Text = "Update Macros from Library"
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.hotMacrosMenu)
        Me.Panel1.Controls.Add(Me.hotMacrosDisc)
        Me.Panel1.Controls.Add(Me.hotMacrosGroup)
        Me.Panel1.Controls.Add(Me.hotMacrosShuffle)
        Me.Panel1.Controls.Add(Me.hotMacrosContinue)
        Me.Panel1.Controls.Add(Me.hotMacrosEnter)
        Me.Panel1.Controls.Add(Me.hotMacros0)
        Me.Panel1.Controls.Add(Me.hotMacros10)
        Me.Panel1.Controls.Add(Me.hotMacros9)
        Me.Panel1.Controls.Add(Me.hotMacros8)
        Me.Panel1.Controls.Add(Me.hotMacros7)
        Me.Panel1.Controls.Add(Me.hotMacros6)
        Me.Panel1.Controls.Add(Me.hotMacros5)
        Me.Panel1.Controls.Add(Me.hotMacros4)
        Me.Panel1.Controls.Add(Me.hotMacros3)
        Me.Panel1.Controls.Add(Me.hotMacros2)
        Me.Panel1.Controls.Add(Me.hotMacrosMute)
        Me.Panel1.Controls.Add(Me.hotMacrosPower)
        Me.Panel1.Controls.Add(Me.hotMacrosSource)
        Me.Panel1.Controls.Add(Me.hotMacrosVolumeDown)
        Me.Panel1.Controls.Add(Me.hotMacrosVolumeUp)
        Me.Panel1.Controls.Add(Me.hotMacrosPlay)
        Me.Panel1.Controls.Add(Me.hotMacrosStop)
        Me.Panel1.Controls.Add(Me.hotMacrosPause)
        Me.Panel1.Controls.Add(Me.hotMacros1)
        Me.Panel1.Controls.Add(Me.hotMacrosFwd)
        Me.Panel1.Controls.Add(Me.hotMacrosRev)
        Me.Panel1.Controls.Add(Me.hotMacrosFFwd)
        Me.Panel1.Controls.Add(Me.hotMacrosFRev)
        Me.Panel1.Controls.Add(Me.pbxMacros)
        Me.Panel1.Location = New System.Drawing.Point(14, 37)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(340, 294)
        Me.Panel1.TabIndex = 6
        '
        'hotMacrosMenu
        '
        Me.hotMacrosMenu.BackColor = System.Drawing.Color.Transparent
        Me.hotMacrosMenu.Cursor = System.Windows.Forms.Cursors.Hand
        Me.hotMacrosMenu.Location = New System.Drawing.Point(296, 260)
        Me.hotMacrosMenu.Name = "hotMacrosMenu"
        Me.hotMacrosMenu.Size = New System.Drawing.Size(33, 19)
        Me.hotMacrosMenu.TabIndex = 63
        Me.ttcMain.SetToolTip(Me.hotMacrosMenu, "[Menu/HotKey]")
        '
        'hotMacrosDisc
        '
        Me.hotMacrosDisc.BackColor = System.Drawing.Color.Transparent
        Me.hotMacrosDisc.Cursor = System.Windows.Forms.Cursors.Hand
        Me.hotMacrosDisc.Location = New System.Drawing.Point(251, 260)
        Me.hotMacrosDisc.Name = "hotMacrosDisc"
        Me.hotMacrosDisc.Size = New System.Drawing.Size(33, 19)
        Me.hotMacrosDisc.TabIndex = 62
        Me.ttcMain.SetToolTip(Me.hotMacrosDisc, "Disc")
        '
        'hotMacrosGroup
        '
        Me.hotMacrosGroup.BackColor = System.Drawing.Color.Transparent
        Me.hotMacrosGroup.Cursor = System.Windows.Forms.Cursors.Hand
        Me.hotMacrosGroup.Location = New System.Drawing.Point(206, 260)
        Me.hotMacrosGroup.Name = "hotMacrosGroup"
        Me.hotMacrosGroup.Size = New System.Drawing.Size(33, 19)
        Me.hotMacrosGroup.TabIndex = 61
        Me.ttcMain.SetToolTip(Me.hotMacrosGroup, "Group")
        '
        'hotMacrosShuffle
        '
        Me.hotMacrosShuffle.BackColor = System.Drawing.Color.Transparent
        Me.hotMacrosShuffle.Cursor = System.Windows.Forms.Cursors.Hand
        Me.hotMacrosShuffle.Location = New System.Drawing.Point(153, 260)
        Me.hotMacrosShuffle.Name = "hotMacrosShuffle"
        Me.hotMacrosShuffle.Size = New System.Drawing.Size(33, 19)
        Me.hotMacrosShuffle.TabIndex = 60
        Me.ttcMain.SetToolTip(Me.hotMacrosShuffle, "Shuffle")
        '
        'hotMacrosContinue
        '
        Me.hotMacrosContinue.BackColor = System.Drawing.Color.Transparent
        Me.hotMacrosContinue.Cursor = System.Windows.Forms.Cursors.Hand
        Me.hotMacrosContinue.Location = New System.Drawing.Point(108, 260)
        Me.hotMacrosContinue.Name = "hotMacrosContinue"
        Me.hotMacrosContinue.Size = New System.Drawing.Size(33, 19)
        Me.hotMacrosContinue.TabIndex = 59
        Me.ttcMain.SetToolTip(Me.hotMacrosContinue, "Continue")
        '
        'hotMacrosEnter
        '
        Me.hotMacrosEnter.BackColor = System.Drawing.Color.Transparent
        Me.hotMacrosEnter.Cursor = System.Windows.Forms.Cursors.Hand
        Me.hotMacrosEnter.Location = New System.Drawing.Point(297, 222)
        Me.hotMacrosEnter.Name = "hotMacrosEnter"
        Me.hotMacrosEnter.Size = New System.Drawing.Size(33, 26)
        Me.hotMacrosEnter.TabIndex = 58
        Me.ttcMain.SetToolTip(Me.hotMacrosEnter, "Enter")
        '
        'hotMacros0
        '
        Me.hotMacros0.BackColor = System.Drawing.Color.Transparent
        Me.hotMacros0.Cursor = System.Windows.Forms.Cursors.Hand
        Me.hotMacros0.Location = New System.Drawing.Point(251, 222)
        Me.hotMacros0.Name = "hotMacros0"
        Me.hotMacros0.Size = New System.Drawing.Size(33, 26)
        Me.hotMacros0.TabIndex = 57
        Me.ttcMain.SetToolTip(Me.hotMacros0, "0")
        '
        'hotMacros10
        '
        Me.hotMacros10.BackColor = System.Drawing.Color.Transparent
        Me.hotMacros10.Cursor = System.Windows.Forms.Cursors.Hand
        Me.hotMacros10.Location = New System.Drawing.Point(206, 222)
        Me.hotMacros10.Name = "hotMacros10"
        Me.hotMacros10.Size = New System.Drawing.Size(33, 26)
        Me.hotMacros10.TabIndex = 56
        Me.ttcMain.SetToolTip(Me.hotMacros10, "+10")
        '
        'hotMacros9
        '
        Me.hotMacros9.BackColor = System.Drawing.Color.Transparent
        Me.hotMacros9.Cursor = System.Windows.Forms.Cursors.Hand
        Me.hotMacros9.Location = New System.Drawing.Point(296, 186)
        Me.hotMacros9.Name = "hotMacros9"
        Me.hotMacros9.Size = New System.Drawing.Size(33, 26)
        Me.hotMacros9.TabIndex = 55
        Me.ttcMain.SetToolTip(Me.hotMacros9, "9")
        '
        'hotMacros8
        '
        Me.hotMacros8.BackColor = System.Drawing.Color.Transparent
        Me.hotMacros8.Cursor = System.Windows.Forms.Cursors.Hand
        Me.hotMacros8.Location = New System.Drawing.Point(251, 186)
        Me.hotMacros8.Name = "hotMacros8"
        Me.hotMacros8.Size = New System.Drawing.Size(33, 26)
        Me.hotMacros8.TabIndex = 54
        Me.ttcMain.SetToolTip(Me.hotMacros8, "8")
        '
        'hotMacros7
        '
        Me.hotMacros7.BackColor = System.Drawing.Color.Transparent
        Me.hotMacros7.Cursor = System.Windows.Forms.Cursors.Hand
        Me.hotMacros7.Location = New System.Drawing.Point(206, 186)
        Me.hotMacros7.Name = "hotMacros7"
        Me.hotMacros7.Size = New System.Drawing.Size(33, 26)
        Me.hotMacros7.TabIndex = 53
        Me.ttcMain.SetToolTip(Me.hotMacros7, "7")
        '
        'hotMacros6
        '
        Me.hotMacros6.BackColor = System.Drawing.Color.Transparent
        Me.hotMacros6.Cursor = System.Windows.Forms.Cursors.Hand
        Me.hotMacros6.Location = New System.Drawing.Point(295, 150)
        Me.hotMacros6.Name = "hotMacros6"
        Me.hotMacros6.Size = New System.Drawing.Size(33, 26)
        Me.hotMacros6.TabIndex = 52
        Me.ttcMain.SetToolTip(Me.hotMacros6, "6")
        '
        'hotMacros5
        '
        Me.hotMacros5.BackColor = System.Drawing.Color.Transparent
        Me.hotMacros5.Cursor = System.Windows.Forms.Cursors.Hand
        Me.hotMacros5.Location = New System.Drawing.Point(251, 150)
        Me.hotMacros5.Name = "hotMacros5"
        Me.hotMacros5.Size = New System.Drawing.Size(33, 26)
        Me.hotMacros5.TabIndex = 51
        Me.ttcMain.SetToolTip(Me.hotMacros5, "5")
        '
        'hotMacros4
        '
        Me.hotMacros4.BackColor = System.Drawing.Color.Transparent
        Me.hotMacros4.Cursor = System.Windows.Forms.Cursors.Hand
        Me.hotMacros4.Location = New System.Drawing.Point(206, 150)
        Me.hotMacros4.Name = "hotMacros4"
        Me.hotMacros4.Size = New System.Drawing.Size(33, 26)
        Me.hotMacros4.TabIndex = 50
        Me.ttcMain.SetToolTip(Me.hotMacros4, "4")
        '
        'hotMacros3
        '
        Me.hotMacros3.BackColor = System.Drawing.Color.Transparent
        Me.hotMacros3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.hotMacros3.Location = New System.Drawing.Point(296, 114)
        Me.hotMacros3.Name = "hotMacros3"
        Me.hotMacros3.Size = New System.Drawing.Size(33, 26)
        Me.hotMacros3.TabIndex = 49
        Me.ttcMain.SetToolTip(Me.hotMacros3, "3")
        '
        'hotMacros2
        '
        Me.hotMacros2.BackColor = System.Drawing.Color.Transparent
        Me.hotMacros2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.hotMacros2.Location = New System.Drawing.Point(251, 114)
        Me.hotMacros2.Name = "hotMacros2"
        Me.hotMacros2.Size = New System.Drawing.Size(33, 26)
        Me.hotMacros2.TabIndex = 48
        Me.ttcMain.SetToolTip(Me.hotMacros2, "2")
        '
        'hotMacrosMute
        '
        Me.hotMacrosMute.BackColor = System.Drawing.Color.Transparent
        Me.hotMacrosMute.Cursor = System.Windows.Forms.Cursors.Hand
        Me.hotMacrosMute.Location = New System.Drawing.Point(54, 258)
        Me.hotMacrosMute.Name = "hotMacrosMute"
        Me.hotMacrosMute.Size = New System.Drawing.Size(33, 26)
        Me.hotMacrosMute.TabIndex = 47
        Me.ttcMain.SetToolTip(Me.hotMacrosMute, "[Mute]")
        '
        'hotMacrosPower
        '
        Me.hotMacrosPower.BackColor = System.Drawing.Color.Transparent
        Me.hotMacrosPower.Cursor = System.Windows.Forms.Cursors.Hand
        Me.hotMacrosPower.Location = New System.Drawing.Point(9, 258)
        Me.hotMacrosPower.Name = "hotMacrosPower"
        Me.hotMacrosPower.Size = New System.Drawing.Size(33, 26)
        Me.hotMacrosPower.TabIndex = 46
        Me.ttcMain.SetToolTip(Me.hotMacrosPower, "Power")
        '
        'hotMacrosSource
        '
        Me.hotMacrosSource.BackColor = System.Drawing.Color.Transparent
        Me.hotMacrosSource.Cursor = System.Windows.Forms.Cursors.Hand
        Me.hotMacrosSource.Location = New System.Drawing.Point(9, 222)
        Me.hotMacrosSource.Name = "hotMacrosSource"
        Me.hotMacrosSource.Size = New System.Drawing.Size(78, 26)
        Me.hotMacrosSource.TabIndex = 45
        Me.ttcMain.SetToolTip(Me.hotMacrosSource, "[Source]")
        '
        'hotMacrosVolumeDown
        '
        Me.hotMacrosVolumeDown.BackColor = System.Drawing.Color.Transparent
        Me.hotMacrosVolumeDown.Cursor = System.Windows.Forms.Cursors.Hand
        Me.hotMacrosVolumeDown.Location = New System.Drawing.Point(5, 167)
        Me.hotMacrosVolumeDown.Name = "hotMacrosVolumeDown"
        Me.hotMacrosVolumeDown.Size = New System.Drawing.Size(86, 30)
        Me.hotMacrosVolumeDown.TabIndex = 44
        Me.ttcMain.SetToolTip(Me.hotMacrosVolumeDown, "[Volume Down]")
        '
        'hotMacrosVolumeUp
        '
        Me.hotMacrosVolumeUp.BackColor = System.Drawing.Color.Transparent
        Me.hotMacrosVolumeUp.Cursor = System.Windows.Forms.Cursors.Hand
        Me.hotMacrosVolumeUp.Location = New System.Drawing.Point(4, 128)
        Me.hotMacrosVolumeUp.Name = "hotMacrosVolumeUp"
        Me.hotMacrosVolumeUp.Size = New System.Drawing.Size(88, 32)
        Me.hotMacrosVolumeUp.TabIndex = 43
        Me.ttcMain.SetToolTip(Me.hotMacrosVolumeUp, "[Volume Up]")
        '
        'hotMacrosPlay
        '
        Me.hotMacrosPlay.BackColor = System.Drawing.Color.Transparent
        Me.hotMacrosPlay.Cursor = System.Windows.Forms.Cursors.Hand
        Me.hotMacrosPlay.Location = New System.Drawing.Point(108, 222)
        Me.hotMacrosPlay.Name = "hotMacrosPlay"
        Me.hotMacrosPlay.Size = New System.Drawing.Size(78, 26)
        Me.hotMacrosPlay.TabIndex = 42
        Me.ttcMain.SetToolTip(Me.hotMacrosPlay, "Play")
        '
        'hotMacrosStop
        '
        Me.hotMacrosStop.BackColor = System.Drawing.Color.Transparent
        Me.hotMacrosStop.Cursor = System.Windows.Forms.Cursors.Hand
        Me.hotMacrosStop.Location = New System.Drawing.Point(153, 186)
        Me.hotMacrosStop.Name = "hotMacrosStop"
        Me.hotMacrosStop.Size = New System.Drawing.Size(33, 26)
        Me.hotMacrosStop.TabIndex = 41
        Me.ttcMain.SetToolTip(Me.hotMacrosStop, "Stop")
        '
        'hotMacrosPause
        '
        Me.hotMacrosPause.BackColor = System.Drawing.Color.Transparent
        Me.hotMacrosPause.Cursor = System.Windows.Forms.Cursors.Hand
        Me.hotMacrosPause.Location = New System.Drawing.Point(108, 186)
        Me.hotMacrosPause.Name = "hotMacrosPause"
        Me.hotMacrosPause.Size = New System.Drawing.Size(33, 26)
        Me.hotMacrosPause.TabIndex = 40
        Me.ttcMain.SetToolTip(Me.hotMacrosPause, "Pause")
        '
        'hotMacros1
        '
        Me.hotMacros1.BackColor = System.Drawing.Color.Transparent
        Me.hotMacros1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.hotMacros1.Location = New System.Drawing.Point(206, 114)
        Me.hotMacros1.Name = "hotMacros1"
        Me.hotMacros1.Size = New System.Drawing.Size(33, 26)
        Me.hotMacros1.TabIndex = 39
        Me.ttcMain.SetToolTip(Me.hotMacros1, "1")
        '
        'hotMacrosFwd
        '
        Me.hotMacrosFwd.BackColor = System.Drawing.Color.Transparent
        Me.hotMacrosFwd.Cursor = System.Windows.Forms.Cursors.Hand
        Me.hotMacrosFwd.Location = New System.Drawing.Point(153, 150)
        Me.hotMacrosFwd.Name = "hotMacrosFwd"
        Me.hotMacrosFwd.Size = New System.Drawing.Size(33, 26)
        Me.hotMacrosFwd.TabIndex = 38
        Me.ttcMain.SetToolTip(Me.hotMacrosFwd, "Fwd")
        '
        'hotMacrosRev
        '
        Me.hotMacrosRev.BackColor = System.Drawing.Color.Transparent
        Me.hotMacrosRev.Cursor = System.Windows.Forms.Cursors.Hand
        Me.hotMacrosRev.Location = New System.Drawing.Point(108, 150)
        Me.hotMacrosRev.Name = "hotMacrosRev"
        Me.hotMacrosRev.Size = New System.Drawing.Size(33, 26)
        Me.hotMacrosRev.TabIndex = 37
        Me.ttcMain.SetToolTip(Me.hotMacrosRev, "Rev")
        '
        'hotMacrosFFwd
        '
        Me.hotMacrosFFwd.BackColor = System.Drawing.Color.Transparent
        Me.hotMacrosFFwd.Cursor = System.Windows.Forms.Cursors.Hand
        Me.hotMacrosFFwd.Location = New System.Drawing.Point(153, 115)
        Me.hotMacrosFFwd.Name = "hotMacrosFFwd"
        Me.hotMacrosFFwd.Size = New System.Drawing.Size(33, 26)
        Me.hotMacrosFFwd.TabIndex = 36
        Me.ttcMain.SetToolTip(Me.hotMacrosFFwd, "FFwd")
        '
        'hotMacrosFRev
        '
        Me.hotMacrosFRev.BackColor = System.Drawing.Color.Transparent
        Me.hotMacrosFRev.Cursor = System.Windows.Forms.Cursors.Hand
        Me.hotMacrosFRev.Location = New System.Drawing.Point(108, 114)
        Me.hotMacrosFRev.Name = "hotMacrosFRev"
        Me.hotMacrosFRev.Size = New System.Drawing.Size(33, 26)
        Me.hotMacrosFRev.TabIndex = 35
        Me.ttcMain.SetToolTip(Me.hotMacrosFRev, "FRev")
        '
        'pbxMacros
        '
        Me.pbxMacros.Image = CType(resources.GetObject("pbxMacros.Image"), System.Drawing.Image)
        Me.pbxMacros.Location = New System.Drawing.Point(1, 0)
        Me.pbxMacros.Name = "pbxMacros"
        Me.pbxMacros.Size = New System.Drawing.Size(334, 290)
        Me.pbxMacros.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pbxMacros.TabIndex = 64
        Me.pbxMacros.TabStop = False
        '
        'btnMacroCopyFrom
        '
        Me.btnMacroCopyFrom.Location = New System.Drawing.Point(468, 8)
        Me.btnMacroCopyFrom.Name = "btnMacroCopyFrom"
        Me.btnMacroCopyFrom.Size = New System.Drawing.Size(108, 23)
        Me.btnMacroCopyFrom.TabIndex = 5
        Me.btnMacroCopyFrom.Text = "Copy From ..."
        Me.btnMacroCopyFrom.Visible = False
        '
        'btnMacroDelete
        '
        Me.btnMacroDelete.Location = New System.Drawing.Point(444, 340)
        Me.btnMacroDelete.Name = "btnMacroDelete"
        Me.btnMacroDelete.TabIndex = 4
        Me.btnMacroDelete.Text = "Delete"
        '
        'btnMacroEdit
        '
        Me.btnMacroEdit.Location = New System.Drawing.Point(356, 340)
        Me.btnMacroEdit.Name = "btnMacroEdit"
        Me.btnMacroEdit.TabIndex = 3
        Me.btnMacroEdit.Text = "Edit"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 7)
        Me.Label1.Name = "Label1"
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Source to View:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lvwMacros
        '
        Me.lvwMacros.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.lvcMacrosKey, Me.lvcMacrosName, Me.lvcMacrosCodes})
        Me.lvwMacros.ContextMenu = Me.mnuContextMacro
        Me.lvwMacros.FullRowSelect = True
        Me.lvwMacros.GridLines = True
        Me.lvwMacros.HideSelection = False
        Me.lvwMacros.Location = New System.Drawing.Point(356, 36)
        Me.lvwMacros.MultiSelect = False
        Me.lvwMacros.Name = "lvwMacros"
        Me.lvwMacros.Size = New System.Drawing.Size(360, 296)
        Me.lvwMacros.TabIndex = 2
        Me.lvwMacros.View = System.Windows.Forms.View.Details
        '
        'lvcMacrosKey
        '
        Me.lvcMacrosKey.Text = "Key"
        Me.lvcMacrosKey.Width = 96
        '
        'lvcMacrosName
        '
        Me.lvcMacrosName.Text = "Display Name"
        Me.lvcMacrosName.Width = 183
        '
        'lvcMacrosCodes
        '
        Me.lvcMacrosCodes.Text = "# Codes"
        Me.lvcMacrosCodes.Width = 83
        '
        'mnuContextMacro
        '
        Me.mnuContextMacro.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuMacroDelete, Me.mnuMacroEdit})
        '
        'mnuMacroDelete
        '
        Me.mnuMacroDelete.Index = 0
        Me.mnuMacroDelete.Text = "&Delete"
        '
        'mnuMacroEdit
        '
        Me.mnuMacroEdit.Index = 1
        Me.mnuMacroEdit.Text = "&Edit"
        '
        'cboMacrosSource
        '
        Me.cboMacrosSource.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMacrosSource.Location = New System.Drawing.Point(112, 8)
        Me.cboMacrosSource.Name = "cboMacrosSource"
        Me.cboMacrosSource.Size = New System.Drawing.Size(300, 21)
        Me.cboMacrosSource.TabIndex = 1
        '
        'tabZones
        '
        Me.tabZones.Controls.Add(Me.btnZonesClear)
        Me.tabZones.Controls.Add(Me.btnZonesEdit)
        Me.tabZones.Controls.Add(Me.lvwZones)
        Me.tabZones.Location = New System.Drawing.Point(4, 22)
        Me.tabZones.Name = "tabZones"
        Me.tabZones.Size = New System.Drawing.Size(724, 378)
        Me.tabZones.TabIndex = 3
        Me.tabZones.Text = "Zones"
        '
        'btnZonesClear
        '
        Me.btnZonesClear.Enabled = False
        Me.btnZonesClear.Location = New System.Drawing.Point(532, 352)
        Me.btnZonesClear.Name = "btnZonesClear"
        Me.btnZonesClear.TabIndex = 2
        Me.btnZonesClear.Text = "Clear"
        '
        'btnZonesEdit
        '
        Me.btnZonesEdit.Enabled = False
        Me.btnZonesEdit.Location = New System.Drawing.Point(452, 352)
        Me.btnZonesEdit.Name = "btnZonesEdit"
        Me.btnZonesEdit.TabIndex = 1
        Me.btnZonesEdit.Text = "Edit"
        '
        'lvwZones
        '
        Me.lvwZones.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvwZones.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.lvcZonesNumber, Me.lvcZonesName, Me.lvcZonesMaxVolume, Me.lvcZonesBalance, Me.lvcZonesBassEQ, Me.lvcZonesTrebleEQ, Me.lvcZonesAux})
        Me.lvwZones.ContextMenu = Me.mnuZones
        Me.lvwZones.FullRowSelect = True
        Me.lvwZones.GridLines = True
        Me.lvwZones.HideSelection = False
        Me.lvwZones.Location = New System.Drawing.Point(8, 8)
        Me.lvwZones.Name = "lvwZones"
        Me.lvwZones.Size = New System.Drawing.Size(709, 340)
        Me.lvwZones.TabIndex = 0
        Me.lvwZones.View = System.Windows.Forms.View.Details
        '
        'lvcZonesNumber
        '
        Me.lvcZonesNumber.Text = "#"
        Me.lvcZonesNumber.Width = 28
        '
        'lvcZonesName
        '
        Me.lvcZonesName.Text = "Name"
        Me.lvcZonesName.Width = 153
        '
        'lvcZonesMaxVolume
        '
        Me.lvcZonesMaxVolume.Text = "Max Vol"
        Me.lvcZonesMaxVolume.Width = 68
        '
        'lvcZonesBalance
        '
        Me.lvcZonesBalance.Text = "Balance"
        Me.lvcZonesBalance.Width = 70
        '
        'lvcZonesBassEQ
        '
        Me.lvcZonesBassEQ.Text = "Base EQ"
        Me.lvcZonesBassEQ.Width = 72
        '
        'lvcZonesTrebleEQ
        '
        Me.lvcZonesTrebleEQ.Text = "Treble EQ"
        Me.lvcZonesTrebleEQ.Width = 81
        '
        'lvcZonesAux
        '
        Me.lvcZonesAux.Text = "Aux. Settings"
        Me.lvcZonesAux.Width = 300
        '
        'tabSecurityKey
        '
        Me.tabSecurityKey.Controls.Add(Me.lblSecurityError)
        Me.tabSecurityKey.Controls.Add(Me.txtSecurityCode)
        Me.tabSecurityKey.Controls.Add(Me.lblSecurityCode)
        Me.tabSecurityKey.Location = New System.Drawing.Point(4, 22)
        Me.tabSecurityKey.Name = "tabSecurityKey"
        Me.tabSecurityKey.Size = New System.Drawing.Size(724, 378)
        Me.tabSecurityKey.TabIndex = 4
        Me.tabSecurityKey.Text = "Security Key"
        '
        'lblSecurityError
        '
        Me.lblSecurityError.Location = New System.Drawing.Point(215, 219)
        Me.lblSecurityError.Name = "lblSecurityError"
        Me.lblSecurityError.Size = New System.Drawing.Size(295, 23)
        Me.lblSecurityError.TabIndex = 2
        Me.lblSecurityError.Text = "Error:  Security Code MUST be 4 digits!"
        Me.lblSecurityError.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblSecurityError.Visible = False
        '
        'txtSecurityCode
        '
        Me.txtSecurityCode.Location = New System.Drawing.Point(380, 179)
        Me.txtSecurityCode.MaxLength = 4
        Me.txtSecurityCode.Name = "txtSecurityCode"
        Me.txtSecurityCode.Size = New System.Drawing.Size(64, 20)
        Me.txtSecurityCode.TabIndex = 1
        Me.txtSecurityCode.Text = "5555"
        '
        'lblSecurityCode
        '
        Me.lblSecurityCode.Location = New System.Drawing.Point(280, 178)
        Me.lblSecurityCode.Name = "lblSecurityCode"
        Me.lblSecurityCode.TabIndex = 0
        Me.lblSecurityCode.Text = "Security Code:"
        Me.lblSecurityCode.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tabUpdateSystem
        '
        Me.tabUpdateSystem.Controls.Add(Me.btnUpdateSystem)
        Me.tabUpdateSystem.Location = New System.Drawing.Point(4, 22)
        Me.tabUpdateSystem.Name = "tabUpdateSystem"
        Me.tabUpdateSystem.Size = New System.Drawing.Size(724, 378)
        Me.tabUpdateSystem.TabIndex = 5
        Me.tabUpdateSystem.Text = "Update System"
        '
        'btnUpdateSystem
        '
        Me.btnUpdateSystem.Location = New System.Drawing.Point(284, 165)
        Me.btnUpdateSystem.Name = "btnUpdateSystem"
        Me.btnUpdateSystem.Size = New System.Drawing.Size(156, 48)
        Me.btnUpdateSystem.TabIndex = 0
        Me.btnUpdateSystem.Text = "Download Update to Concerto"
        '
        'mnuZonesEdit
        '
        Me.mnuZonesEdit.Index = 0
        Me.mnuZonesEdit.Text = "&Edit"
        '
        'mnuZonesClear
        '
        Me.mnuZonesClear.Index = 1
        Me.mnuZonesClear.Text = "&Clear"
        '
        'btnBack
        '
        Me.btnBack.Location = New System.Drawing.Point(580, 412)
        Me.btnBack.Name = "btnBack"
        Me.btnBack.TabIndex = 1
        Me.btnBack.Text = "< Back"
        '
        'btnNext
        '
        Me.btnNext.Location = New System.Drawing.Point(660, 412)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.TabIndex = 2
        Me.btnNext.Text = "Next >"
        '
        'ttcMain
        '
        Me.ttcMain.ShowAlways = True
        '
        'dlgOpenFileConfig
        '
        Me.dlgOpenFileConfig.CheckFileExists = False
        Me.dlgOpenFileConfig.DefaultExt = "cfg"
        Me.dlgOpenFileConfig.Filter = "Concerto Config|*.cfg"
        Me.dlgOpenFileConfig.Title = "Open Concerto Configurarion File"
        '
        'mnuZones
        '
        Me.mnuZones.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuZonesEdit, Me.mnuZonesClear})
        '
        'dlgSaveFileConfig
        '
        Me.dlgSaveFileConfig.DefaultExt = "cfg"
        Me.dlgSaveFileConfig.Filter = "Concerto Config|*.cfg"
        Me.dlgSaveFileConfig.Title = "Save Concerto Configuration File"
        '
        'fclsMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(741, 460)
        Me.Controls.Add(Me.btnNext)
        Me.Controls.Add(Me.btnBack)
        Me.Controls.Add(Me.tclMain)
        Me.Controls.Add(Me.staStatus)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Menu = Me.mnuMain
        Me.Name = "fclsMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Concerto Configurator"
        CType(Me.sbpStatus, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbpMemory, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tclMain.ResumeLayout(False)
        Me.tabStart.ResumeLayout(False)
        Me.tabIRLibrary.ResumeLayout(False)
        Me.tabSources.ResumeLayout(False)
        Me.tabMacros.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.tabZones.ResumeLayout(False)
        Me.tabSecurityKey.ResumeLayout(False)
        Me.tabUpdateSystem.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region


End Class
