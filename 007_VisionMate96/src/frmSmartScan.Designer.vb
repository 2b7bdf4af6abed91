Partial Class frmSmartScan
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSmartScan))
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.SystemToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuStartScan = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPrint = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuLogOut = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSystemLoad = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuSystemShutdown = New System.Windows.Forms.ToolStripMenuItem
        Me.DebugToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDebugNoTubes = New System.Windows.Forms.ToolStripMenuItem
        Me.ThresholdAdditionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.txtThreshold = New System.Windows.Forms.ToolStripTextBox
        Me.mnuOptions = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEnableAutoScan = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEnableExpectedNoTubes = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEnableAutoRackOrientation = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuOptionsBeep = New System.Windows.Forms.ToolStripMenuItem
        Me.ExpectedRackOrientationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuShowWrongOrientation = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuA1TopLeft = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuA1BottomRight = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuExportCorrectOrientation = New System.Windows.Forms.ToolStripMenuItem
        Me.NoReadNoTubeTextToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.txtNoReadText = New System.Windows.Forms.ToolStripTextBox
        Me.NoTubeTextToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.txtNoTubeText = New System.Windows.Forms.ToolStripTextBox
        Me.mnuSnapshot = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuAutoLogin = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuLogInAdmin = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuLogInUser = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuStartMinimized = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuOptionsSetRackROI = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuOptionsGlobalSettings = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuExport = New System.Windows.Forms.ToolStripMenuItem
        Me.ExportToToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuExportCSV = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuExportXL = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuExportCOM = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuExportXML = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuExportODBC = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuExportVMCSV = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuExportEnableTCPIP = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEnableActiveX = New System.Windows.Forms.ToolStripMenuItem
        Me.ArchiveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuArchive = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuCreateArchive = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSetCurrentArchive = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuUpdateArchive = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuUpdateSelectArchive = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuAutoArchive = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuManageArchive = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuMapping = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuRackID = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuRackIDBefore = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuRackIDAfter = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuRackIDDate = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuRackIDTCPIP = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuRackID1D = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuRackIDFixed = New System.Windows.Forms.ToolStripMenuItem
        Me.txtRackIDFixed = New System.Windows.Forms.ToolStripTextBox
        Me.mnuView = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSingleTubeConfig = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuOptionsViewTCPIP = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuViewUserConfig = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuCameraConfig = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuOptionsQC = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuOptions1D = New System.Windows.Forms.ToolStripMenuItem
        Me.TimeoutFrameLimitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.cboNumFrames = New System.Windows.Forms.ToolStripComboBox
        Me.UtilitiesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuOpenCurrentConfig = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuOpenProgramData = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuOpenTraceFolder = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEnableTracing = New System.Windows.Forms.ToolStripMenuItem
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuHelpContents = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuHelpAbout = New System.Windows.Forms.ToolStripMenuItem
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.SplitContainer4 = New System.Windows.Forms.SplitContainer
        Me.SplitContainer5 = New System.Windows.Forms.SplitContainer
        Me.radRemp = New System.Windows.Forms.RadioButton
        Me.radOther = New System.Windows.Forms.RadioButton
        Me.boxExpected = New System.Windows.Forms.GroupBox
        Me.chkExportFullRack = New System.Windows.Forms.CheckBox
        Me.txtExpectedVariable = New System.Windows.Forms.TextBox
        Me.radExpectedVariable = New System.Windows.Forms.RadioButton
        Me.radExpected96 = New System.Windows.Forms.RadioButton
        Me.radExpected48 = New System.Windows.Forms.RadioButton
        Me.radExpected24 = New System.Windows.Forms.RadioButton
        Me.Label1 = New System.Windows.Forms.Label
        Me.btnSingleTubeMode = New System.Windows.Forms.Button
        Me.lblStatus = New System.Windows.Forms.Label
        Me.btnLoad = New System.Windows.Forms.Button
        Me.cboRackSize = New System.Windows.Forms.ComboBox
        Me.radNunc = New System.Windows.Forms.RadioButton
        Me.lblRows = New System.Windows.Forms.Label
        Me.radMatrix = New System.Windows.Forms.RadioButton
        Me.lblNumOfCodes = New System.Windows.Forms.Label
        Me.radAbgene = New System.Windows.Forms.RadioButton
        Me.Label8 = New System.Windows.Forms.Label
        Me.numRows = New System.Windows.Forms.NumericUpDown
        Me.numCols = New System.Windows.Forms.NumericUpDown
        Me.Label2 = New System.Windows.Forms.Label
        Me.lblLoadedRack = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.lblUserLevel = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.lblUserID = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.lblRackID = New System.Windows.Forms.Label
        Me.lblRackDisplay = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.lblExpectedTubes = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.lblDecodeTime = New System.Windows.Forms.Label
        Me.lblTubesReadText = New System.Windows.Forms.Label
        Me.lbltickcount = New System.Windows.Forms.Label
        Me.lblNoReads = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.lblReads = New System.Windows.Forms.Label
        Me.lblNoTubes = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer
        Me.SplitContainer3 = New System.Windows.Forms.SplitContainer
        Me.pHide = New System.Windows.Forms.Panel
        Me.lblWarnOrientation = New System.Windows.Forms.Label
        Me.picBrimerel = New System.Windows.Forms.PictureBox
        Me.picROI = New System.Windows.Forms.PictureBox
        Me.picSmartScan = New System.Windows.Forms.PictureBox
        Me.lblWarnMouseHoles = New System.Windows.Forms.Label
        Me.mvSmart = New AxElvoNo.AxElvoNo
        Me.tabExport = New System.Windows.Forms.TabControl
        Me.tabCamConfig = New System.Windows.Forms.TabPage
        Me.pgCamConfig = New System.Windows.Forms.PropertyGrid
        Me.tabCSV = New System.Windows.Forms.TabPage
        Me.pgCSV = New System.Windows.Forms.PropertyGrid
        Me.tabVMCSV = New System.Windows.Forms.TabPage
        Me.pgVMCSV = New System.Windows.Forms.PropertyGrid
        Me.tabXL = New System.Windows.Forms.TabPage
        Me.pgXL = New System.Windows.Forms.PropertyGrid
        Me.tabVP = New System.Windows.Forms.TabPage
        Me.pgVPort = New System.Windows.Forms.PropertyGrid
        Me.tabSingleTube = New System.Windows.Forms.TabPage
        Me.pgSingleTube = New System.Windows.Forms.PropertyGrid
        Me.tabXML = New System.Windows.Forms.TabPage
        Me.pgXML = New System.Windows.Forms.PropertyGrid
        Me.tabODBC = New System.Windows.Forms.TabPage
        Me.pgODBC = New System.Windows.Forms.PropertyGrid
        Me.tabTCP = New System.Windows.Forms.TabPage
        Me.pgTCPIP = New System.Windows.Forms.PropertyGrid
        Me.tabTCPIPLog = New System.Windows.Forms.TabPage
        Me.SplitContainer6 = New System.Windows.Forms.SplitContainer
        Me.lblIPPort = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.lblIPAddress = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.txtTCPLog = New System.Windows.Forms.TextBox
        Me.tab1DConfig = New System.Windows.Forms.TabPage
        Me.pg1D = New System.Windows.Forms.PropertyGrid
        Me.tabQC = New System.Windows.Forms.TabPage
        Me.pgQC = New System.Windows.Forms.PropertyGrid
        Me.tabResults = New System.Windows.Forms.TabPage
        Me.txtResults = New System.Windows.Forms.TextBox
        Me.ToolStrip3 = New System.Windows.Forms.ToolStrip
        Me.ToolStripSplitButton1 = New System.Windows.Forms.ToolStripSplitButton
        Me.btnTableCols = New System.Windows.Forms.ToolStripMenuItem
        Me.btnTableRows = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.btnTableCopy = New System.Windows.Forms.ToolStripButton
        Me.btnTableCodesCopy = New System.Windows.Forms.ToolStripButton
        Me.btnTableCut = New System.Windows.Forms.ToolStripButton
        Me.btnTableSave = New System.Windows.Forms.ToolStripButton
        Me.btnTablePrint = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.btnTableSearch = New System.Windows.Forms.ToolStripButton
        Me.txtTableSearch = New System.Windows.Forms.ToolStripTextBox
        Me.tabUsers = New System.Windows.Forms.TabPage
        Me.btnUpdateUserLevel = New System.Windows.Forms.Button
        Me.btnUserPassword = New System.Windows.Forms.Button
        Me.btnUserRemove = New System.Windows.Forms.Button
        Me.btnUserAdd = New System.Windows.Forms.Button
        Me.radUserStandard = New System.Windows.Forms.RadioButton
        Me.radUserAdmin = New System.Windows.Forms.RadioButton
        Me.Label3 = New System.Windows.Forms.Label
        Me.cboUser = New System.Windows.Forms.ComboBox
        Me.tab1D = New System.Windows.Forms.TabPage
        Me.mv1D = New AxElvoNo.AxElvoNo
        Me.tabCOM = New System.Windows.Forms.TabPage
        Me.pgCOMPort = New System.Windows.Forms.PropertyGrid
        Me.tabActiveX = New System.Windows.Forms.TabPage
        Me.lstActiveX = New System.Windows.Forms.ListBox
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.mvSize = New AxMVVideoSourceControl.AxCVideoSizeComboBox
        Me.mvSource = New AxMVVideoSourceControl.AxCVideoSourceComboBox
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.panSolo = New System.Windows.Forms.Panel
        Me.lblSoloCode = New System.Windows.Forms.Label
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.btnSoloCopy = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator
        Me.btnPrintGrid = New System.Windows.Forms.ToolStripButton
        Me.dg = New System.Windows.Forms.DataGridView
        Me.tabQuality = New System.Windows.Forms.TabPage
        Me.dgQuality = New System.Windows.Forms.DataGridView
        Me.TabPage4 = New System.Windows.Forms.TabPage
        Me.GroupBox10 = New System.Windows.Forms.GroupBox
        Me.txtLog = New System.Windows.Forms.RichTextBox
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip
        Me.btnActivityCopy = New System.Windows.Forms.ToolStripButton
        Me.btnActivityCut = New System.Windows.Forms.ToolStripButton
        Me.btnActivitySave = New System.Windows.Forms.ToolStripButton
        Me.btnActivityPrint = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.btnActivitySearch = New System.Windows.Forms.ToolStripButton
        Me.txtActivitySearch = New System.Windows.Forms.ToolStripTextBox
        Me.timFinished = New System.Windows.Forms.Timer(Me.components)
        Me.tim1D = New System.Windows.Forms.Timer(Me.components)
        Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument
        Me.hlpHelp = New System.Windows.Forms.HelpProvider
        Me.timStartScan = New System.Windows.Forms.Timer(Me.components)
        Me.timSingleDecode = New System.Windows.Forms.Timer(Me.components)
        Me.timTCP = New System.Windows.Forms.Timer(Me.components)
        Me.NotifyIcon1 = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuShow = New System.Windows.Forms.ToolStripMenuItem
        Me.PrintDialog1 = New System.Windows.Forms.PrintDialog
        Me.timNuncDelay = New System.Windows.Forms.Timer(Me.components)
        Me.timLinear = New System.Windows.Forms.Timer(Me.components)
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.timRemotingServer = New System.Windows.Forms.Timer(Me.components)
        Me.timROI = New System.Windows.Forms.Timer(Me.components)
        Me.timCPU = New System.Windows.Forms.Timer(Me.components)
        Me.timWobble = New System.Windows.Forms.Timer(Me.components)
        Me.MenuStrip1.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SplitContainer4.Panel2.SuspendLayout()
        Me.SplitContainer4.SuspendLayout()
        Me.SplitContainer5.Panel1.SuspendLayout()
        Me.SplitContainer5.Panel2.SuspendLayout()
        Me.SplitContainer5.SuspendLayout()
        Me.boxExpected.SuspendLayout()
        CType(Me.numRows, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numCols, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.SplitContainer3.Panel1.SuspendLayout()
        Me.SplitContainer3.Panel2.SuspendLayout()
        Me.SplitContainer3.SuspendLayout()
        Me.pHide.SuspendLayout()
        CType(Me.picBrimerel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picROI, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picSmartScan, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mvSmart, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabExport.SuspendLayout()
        Me.tabCamConfig.SuspendLayout()
        Me.tabCSV.SuspendLayout()
        Me.tabVMCSV.SuspendLayout()
        Me.tabXL.SuspendLayout()
        Me.tabVP.SuspendLayout()
        Me.tabSingleTube.SuspendLayout()
        Me.tabXML.SuspendLayout()
        Me.tabODBC.SuspendLayout()
        Me.tabTCP.SuspendLayout()
        Me.tabTCPIPLog.SuspendLayout()
        Me.SplitContainer6.Panel1.SuspendLayout()
        Me.SplitContainer6.Panel2.SuspendLayout()
        Me.SplitContainer6.SuspendLayout()
        Me.tab1DConfig.SuspendLayout()
        Me.tabQC.SuspendLayout()
        Me.tabResults.SuspendLayout()
        Me.ToolStrip3.SuspendLayout()
        Me.tabUsers.SuspendLayout()
        Me.tab1D.SuspendLayout()
        CType(Me.mv1D, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabCOM.SuspendLayout()
        Me.tabActiveX.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        CType(Me.mvSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mvSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.panSolo.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.dg, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabQuality.SuspendLayout()
        CType(Me.dgQuality, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage4.SuspendLayout()
        Me.GroupBox10.SuspendLayout()
        Me.ToolStrip2.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SystemToolStripMenuItem, Me.mnuOptions, Me.mnuExport, Me.ArchiveToolStripMenuItem, Me.mnuRackID, Me.mnuView, Me.AboutToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(1009, 24)
        Me.MenuStrip1.TabIndex = 46
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'SystemToolStripMenuItem
        '
        Me.SystemToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuStartScan, Me.mnuPrint, Me.mnuLogOut, Me.mnuSystemLoad, Me.ToolStripSeparator1, Me.mnuSystemShutdown, Me.DebugToolStripMenuItem})
        Me.SystemToolStripMenuItem.Name = "SystemToolStripMenuItem"
        Me.SystemToolStripMenuItem.Size = New System.Drawing.Size(57, 20)
        Me.SystemToolStripMenuItem.Text = "&System"
        '
        'mnuStartScan
        '
        Me.mnuStartScan.Name = "mnuStartScan"
        Me.mnuStartScan.Size = New System.Drawing.Size(152, 22)
        Me.mnuStartScan.Text = "Start Scan"
        '
        'mnuPrint
        '
        Me.mnuPrint.Name = "mnuPrint"
        Me.mnuPrint.Size = New System.Drawing.Size(152, 22)
        Me.mnuPrint.Text = "Print Results"
        '
        'mnuLogOut
        '
        Me.mnuLogOut.Name = "mnuLogOut"
        Me.mnuLogOut.Size = New System.Drawing.Size(152, 22)
        Me.mnuLogOut.Text = "Log Out"
        '
        'mnuSystemLoad
        '
        Me.mnuSystemLoad.Name = "mnuSystemLoad"
        Me.mnuSystemLoad.Size = New System.Drawing.Size(152, 22)
        Me.mnuSystemLoad.Text = "&Load"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(149, 6)
        '
        'mnuSystemShutdown
        '
        Me.mnuSystemShutdown.Name = "mnuSystemShutdown"
        Me.mnuSystemShutdown.Size = New System.Drawing.Size(152, 22)
        Me.mnuSystemShutdown.Text = "Shut&down"
        '
        'DebugToolStripMenuItem
        '
        Me.DebugToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuDebugNoTubes, Me.ThresholdAdditionToolStripMenuItem})
        Me.DebugToolStripMenuItem.Name = "DebugToolStripMenuItem"
        Me.DebugToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.DebugToolStripMenuItem.Text = "Debug"
        Me.DebugToolStripMenuItem.Visible = False
        '
        'mnuDebugNoTubes
        '
        Me.mnuDebugNoTubes.CheckOnClick = True
        Me.mnuDebugNoTubes.Name = "mnuDebugNoTubes"
        Me.mnuDebugNoTubes.Size = New System.Drawing.Size(189, 22)
        Me.mnuDebugNoTubes.Text = "Show No Tube Values"
        '
        'ThresholdAdditionToolStripMenuItem
        '
        Me.ThresholdAdditionToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.txtThreshold})
        Me.ThresholdAdditionToolStripMenuItem.Name = "ThresholdAdditionToolStripMenuItem"
        Me.ThresholdAdditionToolStripMenuItem.Size = New System.Drawing.Size(189, 22)
        Me.ThresholdAdditionToolStripMenuItem.Text = "Threshold Addition"
        '
        'txtThreshold
        '
        Me.txtThreshold.Name = "txtThreshold"
        Me.txtThreshold.Size = New System.Drawing.Size(100, 23)
        Me.txtThreshold.Text = "1"
        '
        'mnuOptions
        '
        Me.mnuOptions.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuEnableAutoScan, Me.mnuEnableExpectedNoTubes, Me.mnuEnableAutoRackOrientation, Me.mnuOptionsBeep, Me.ExpectedRackOrientationToolStripMenuItem, Me.NoReadNoTubeTextToolStripMenuItem, Me.NoTubeTextToolStripMenuItem, Me.mnuSnapshot, Me.mnuAutoLogin, Me.mnuStartMinimized, Me.mnuOptionsSetRackROI, Me.mnuOptionsGlobalSettings})
        Me.mnuOptions.Name = "mnuOptions"
        Me.mnuOptions.Size = New System.Drawing.Size(61, 20)
        Me.mnuOptions.Text = "Options"
        '
        'mnuEnableAutoScan
        '
        Me.mnuEnableAutoScan.CheckOnClick = True
        Me.mnuEnableAutoScan.Name = "mnuEnableAutoScan"
        Me.mnuEnableAutoScan.Size = New System.Drawing.Size(239, 22)
        Me.mnuEnableAutoScan.Text = "Enable AutoScan Function"
        '
        'mnuEnableExpectedNoTubes
        '
        Me.mnuEnableExpectedNoTubes.CheckOnClick = True
        Me.mnuEnableExpectedNoTubes.Name = "mnuEnableExpectedNoTubes"
        Me.mnuEnableExpectedNoTubes.Size = New System.Drawing.Size(239, 22)
        Me.mnuEnableExpectedNoTubes.Text = "Enable Expected No of Tubes"
        '
        'mnuEnableAutoRackOrientation
        '
        Me.mnuEnableAutoRackOrientation.Checked = True
        Me.mnuEnableAutoRackOrientation.CheckOnClick = True
        Me.mnuEnableAutoRackOrientation.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuEnableAutoRackOrientation.Name = "mnuEnableAutoRackOrientation"
        Me.mnuEnableAutoRackOrientation.Size = New System.Drawing.Size(239, 22)
        Me.mnuEnableAutoRackOrientation.Text = "Enable Auto Rack Orientation"
        '
        'mnuOptionsBeep
        '
        Me.mnuOptionsBeep.CheckOnClick = True
        Me.mnuOptionsBeep.Name = "mnuOptionsBeep"
        Me.mnuOptionsBeep.Size = New System.Drawing.Size(239, 22)
        Me.mnuOptionsBeep.Text = "Beep on Read Complete"
        '
        'ExpectedRackOrientationToolStripMenuItem
        '
        Me.ExpectedRackOrientationToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuShowWrongOrientation, Me.mnuExportCorrectOrientation})
        Me.ExpectedRackOrientationToolStripMenuItem.Name = "ExpectedRackOrientationToolStripMenuItem"
        Me.ExpectedRackOrientationToolStripMenuItem.Size = New System.Drawing.Size(239, 22)
        Me.ExpectedRackOrientationToolStripMenuItem.Text = "Expected Rack Orientation"
        '
        'mnuShowWrongOrientation
        '
        Me.mnuShowWrongOrientation.CheckOnClick = True
        Me.mnuShowWrongOrientation.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuA1TopLeft, Me.mnuA1BottomRight})
        Me.mnuShowWrongOrientation.Name = "mnuShowWrongOrientation"
        Me.mnuShowWrongOrientation.Size = New System.Drawing.Size(276, 22)
        Me.mnuShowWrongOrientation.Text = "Show Wrong Orientation Message if :"
        '
        'mnuA1TopLeft
        '
        Me.mnuA1TopLeft.CheckOnClick = True
        Me.mnuA1TopLeft.Name = "mnuA1TopLeft"
        Me.mnuA1TopLeft.Size = New System.Drawing.Size(194, 22)
        Me.mnuA1TopLeft.Text = "A1 is not Top Left"
        '
        'mnuA1BottomRight
        '
        Me.mnuA1BottomRight.CheckOnClick = True
        Me.mnuA1BottomRight.Name = "mnuA1BottomRight"
        Me.mnuA1BottomRight.Size = New System.Drawing.Size(194, 22)
        Me.mnuA1BottomRight.Text = "A1 is not Bottom Right"
        '
        'mnuExportCorrectOrientation
        '
        Me.mnuExportCorrectOrientation.CheckOnClick = True
        Me.mnuExportCorrectOrientation.Name = "mnuExportCorrectOrientation"
        Me.mnuExportCorrectOrientation.Size = New System.Drawing.Size(276, 22)
        Me.mnuExportCorrectOrientation.Text = "Export only if Correct Rack Orientation"
        '
        'NoReadNoTubeTextToolStripMenuItem
        '
        Me.NoReadNoTubeTextToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.txtNoReadText})
        Me.NoReadNoTubeTextToolStripMenuItem.Name = "NoReadNoTubeTextToolStripMenuItem"
        Me.NoReadNoTubeTextToolStripMenuItem.Size = New System.Drawing.Size(239, 22)
        Me.NoReadNoTubeTextToolStripMenuItem.Text = """No Read"" Text"
        '
        'txtNoReadText
        '
        Me.txtNoReadText.Name = "txtNoReadText"
        Me.txtNoReadText.Size = New System.Drawing.Size(100, 23)
        '
        'NoTubeTextToolStripMenuItem
        '
        Me.NoTubeTextToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.txtNoTubeText})
        Me.NoTubeTextToolStripMenuItem.Name = "NoTubeTextToolStripMenuItem"
        Me.NoTubeTextToolStripMenuItem.Size = New System.Drawing.Size(239, 22)
        Me.NoTubeTextToolStripMenuItem.Text = """No Tube"" Text"
        '
        'txtNoTubeText
        '
        Me.txtNoTubeText.Name = "txtNoTubeText"
        Me.txtNoTubeText.Size = New System.Drawing.Size(100, 23)
        '
        'mnuSnapshot
        '
        Me.mnuSnapshot.Name = "mnuSnapshot"
        Me.mnuSnapshot.Size = New System.Drawing.Size(239, 22)
        Me.mnuSnapshot.Text = "Take Rack Snapshot"
        '
        'mnuAutoLogin
        '
        Me.mnuAutoLogin.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuLogInAdmin, Me.mnuLogInUser})
        Me.mnuAutoLogin.Name = "mnuAutoLogin"
        Me.mnuAutoLogin.Size = New System.Drawing.Size(239, 22)
        Me.mnuAutoLogin.Text = "Auto Login"
        '
        'mnuLogInAdmin
        '
        Me.mnuLogInAdmin.CheckOnClick = True
        Me.mnuLogInAdmin.Name = "mnuLogInAdmin"
        Me.mnuLogInAdmin.Size = New System.Drawing.Size(126, 22)
        Me.mnuLogInAdmin.Text = "As Admin"
        '
        'mnuLogInUser
        '
        Me.mnuLogInUser.CheckOnClick = True
        Me.mnuLogInUser.Name = "mnuLogInUser"
        Me.mnuLogInUser.Size = New System.Drawing.Size(126, 22)
        Me.mnuLogInUser.Text = "As User"
        '
        'mnuStartMinimized
        '
        Me.mnuStartMinimized.CheckOnClick = True
        Me.mnuStartMinimized.Name = "mnuStartMinimized"
        Me.mnuStartMinimized.Size = New System.Drawing.Size(239, 22)
        Me.mnuStartMinimized.Text = "Start Minimized"
        '
        'mnuOptionsSetRackROI
        '
        Me.mnuOptionsSetRackROI.Name = "mnuOptionsSetRackROI"
        Me.mnuOptionsSetRackROI.Size = New System.Drawing.Size(239, 22)
        Me.mnuOptionsSetRackROI.Text = "Set Rack ROI"
        '
        'mnuOptionsGlobalSettings
        '
        Me.mnuOptionsGlobalSettings.Checked = True
        Me.mnuOptionsGlobalSettings.CheckOnClick = True
        Me.mnuOptionsGlobalSettings.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuOptionsGlobalSettings.Name = "mnuOptionsGlobalSettings"
        Me.mnuOptionsGlobalSettings.Size = New System.Drawing.Size(239, 22)
        Me.mnuOptionsGlobalSettings.Text = "Use Global Settings for all Users"
        '
        'mnuExport
        '
        Me.mnuExport.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ExportToToolStripMenuItem, Me.mnuExportEnableTCPIP, Me.mnuEnableActiveX})
        Me.mnuExport.Name = "mnuExport"
        Me.mnuExport.Size = New System.Drawing.Size(52, 20)
        Me.mnuExport.Text = "Export"
        '
        'ExportToToolStripMenuItem
        '
        Me.ExportToToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuExportCSV, Me.mnuExportXL, Me.mnuExportCOM, Me.mnuExportXML, Me.mnuExportODBC, Me.mnuExportVMCSV})
        Me.ExportToToolStripMenuItem.Name = "ExportToToolStripMenuItem"
        Me.ExportToToolStripMenuItem.Size = New System.Drawing.Size(195, 22)
        Me.ExportToToolStripMenuItem.Text = "Export To..."
        '
        'mnuExportCSV
        '
        Me.mnuExportCSV.CheckOnClick = True
        Me.mnuExportCSV.Name = "mnuExportCSV"
        Me.mnuExportCSV.Size = New System.Drawing.Size(243, 22)
        Me.mnuExportCSV.Text = "Text File (*.csv)"
        '
        'mnuExportXL
        '
        Me.mnuExportXL.CheckOnClick = True
        Me.mnuExportXL.Name = "mnuExportXL"
        Me.mnuExportXL.Size = New System.Drawing.Size(243, 22)
        Me.mnuExportXL.Text = "MS Excel File"
        '
        'mnuExportCOM
        '
        Me.mnuExportCOM.CheckOnClick = True
        Me.mnuExportCOM.Name = "mnuExportCOM"
        Me.mnuExportCOM.Size = New System.Drawing.Size(243, 22)
        Me.mnuExportCOM.Text = "COM Port"
        '
        'mnuExportXML
        '
        Me.mnuExportXML.CheckOnClick = True
        Me.mnuExportXML.Name = "mnuExportXML"
        Me.mnuExportXML.Size = New System.Drawing.Size(243, 22)
        Me.mnuExportXML.Text = "XML DataSet"
        '
        'mnuExportODBC
        '
        Me.mnuExportODBC.CheckOnClick = True
        Me.mnuExportODBC.Name = "mnuExportODBC"
        Me.mnuExportODBC.Size = New System.Drawing.Size(243, 22)
        Me.mnuExportODBC.Text = "ODBC Database"
        '
        'mnuExportVMCSV
        '
        Me.mnuExportVMCSV.CheckOnClick = True
        Me.mnuExportVMCSV.Name = "mnuExportVMCSV"
        Me.mnuExportVMCSV.Size = New System.Drawing.Size(243, 22)
        Me.mnuExportVMCSV.Text = "VisionMate Compatible CSV File"
        '
        'mnuExportEnableTCPIP
        '
        Me.mnuExportEnableTCPIP.CheckOnClick = True
        Me.mnuExportEnableTCPIP.Name = "mnuExportEnableTCPIP"
        Me.mnuExportEnableTCPIP.Size = New System.Drawing.Size(195, 22)
        Me.mnuExportEnableTCPIP.Text = "Enable TCP/IP Server"
        '
        'mnuEnableActiveX
        '
        Me.mnuEnableActiveX.CheckOnClick = True
        Me.mnuEnableActiveX.Name = "mnuEnableActiveX"
        Me.mnuEnableActiveX.Size = New System.Drawing.Size(195, 22)
        Me.mnuEnableActiveX.Text = "Enable ActiveX Control"
        Me.mnuEnableActiveX.Visible = False
        '
        'ArchiveToolStripMenuItem
        '
        Me.ArchiveToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuArchive, Me.mnuCreateArchive, Me.mnuSetCurrentArchive, Me.mnuUpdateArchive, Me.mnuUpdateSelectArchive, Me.mnuAutoArchive, Me.mnuManageArchive, Me.mnuMapping})
        Me.ArchiveToolStripMenuItem.Name = "ArchiveToolStripMenuItem"
        Me.ArchiveToolStripMenuItem.Size = New System.Drawing.Size(59, 20)
        Me.ArchiveToolStripMenuItem.Text = "Archive"
        Me.ArchiveToolStripMenuItem.Visible = False
        '
        'mnuArchive
        '
        Me.mnuArchive.Name = "mnuArchive"
        Me.mnuArchive.Size = New System.Drawing.Size(281, 22)
        Me.mnuArchive.Text = "Current Archive: No Current Archive"
        '
        'mnuCreateArchive
        '
        Me.mnuCreateArchive.Name = "mnuCreateArchive"
        Me.mnuCreateArchive.Size = New System.Drawing.Size(281, 22)
        Me.mnuCreateArchive.Text = "Create New Archive"
        '
        'mnuSetCurrentArchive
        '
        Me.mnuSetCurrentArchive.Name = "mnuSetCurrentArchive"
        Me.mnuSetCurrentArchive.Size = New System.Drawing.Size(281, 22)
        Me.mnuSetCurrentArchive.Text = "Set Current Archive"
        '
        'mnuUpdateArchive
        '
        Me.mnuUpdateArchive.Enabled = False
        Me.mnuUpdateArchive.Name = "mnuUpdateArchive"
        Me.mnuUpdateArchive.Size = New System.Drawing.Size(281, 22)
        Me.mnuUpdateArchive.Text = "Update Data to Current Archive"
        '
        'mnuUpdateSelectArchive
        '
        Me.mnuUpdateSelectArchive.Name = "mnuUpdateSelectArchive"
        Me.mnuUpdateSelectArchive.Size = New System.Drawing.Size(281, 22)
        Me.mnuUpdateSelectArchive.Text = "Update Date to Selected Archive"
        '
        'mnuAutoArchive
        '
        Me.mnuAutoArchive.CheckOnClick = True
        Me.mnuAutoArchive.Enabled = False
        Me.mnuAutoArchive.Name = "mnuAutoArchive"
        Me.mnuAutoArchive.Size = New System.Drawing.Size(281, 22)
        Me.mnuAutoArchive.Text = "AutoUpdate Current Archive After Scan"
        '
        'mnuManageArchive
        '
        Me.mnuManageArchive.Name = "mnuManageArchive"
        Me.mnuManageArchive.Size = New System.Drawing.Size(281, 22)
        Me.mnuManageArchive.Text = "Manage Archive"
        '
        'mnuMapping
        '
        Me.mnuMapping.Name = "mnuMapping"
        Me.mnuMapping.Size = New System.Drawing.Size(281, 22)
        Me.mnuMapping.Text = "Mapping"
        '
        'mnuRackID
        '
        Me.mnuRackID.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuRackIDBefore, Me.mnuRackIDAfter, Me.mnuRackIDDate, Me.mnuRackIDTCPIP, Me.mnuRackID1D, Me.mnuRackIDFixed})
        Me.mnuRackID.Name = "mnuRackID"
        Me.mnuRackID.Size = New System.Drawing.Size(58, 20)
        Me.mnuRackID.Text = "Rack ID"
        '
        'mnuRackIDBefore
        '
        Me.mnuRackIDBefore.Name = "mnuRackIDBefore"
        Me.mnuRackIDBefore.Size = New System.Drawing.Size(180, 22)
        Me.mnuRackIDBefore.Text = "Request before scan"
        '
        'mnuRackIDAfter
        '
        Me.mnuRackIDAfter.Name = "mnuRackIDAfter"
        Me.mnuRackIDAfter.Size = New System.Drawing.Size(180, 22)
        Me.mnuRackIDAfter.Text = "Request after scan"
        '
        'mnuRackIDDate
        '
        Me.mnuRackIDDate.Name = "mnuRackIDDate"
        Me.mnuRackIDDate.Size = New System.Drawing.Size(180, 22)
        Me.mnuRackIDDate.Text = "Use date and time"
        '
        'mnuRackIDTCPIP
        '
        Me.mnuRackIDTCPIP.Name = "mnuRackIDTCPIP"
        Me.mnuRackIDTCPIP.Size = New System.Drawing.Size(180, 22)
        Me.mnuRackIDTCPIP.Text = "Set via TCP/IP"
        '
        'mnuRackID1D
        '
        Me.mnuRackID1D.Name = "mnuRackID1D"
        Me.mnuRackID1D.Size = New System.Drawing.Size(180, 22)
        Me.mnuRackID1D.Text = "Set via 1D reader"
        '
        'mnuRackIDFixed
        '
        Me.mnuRackIDFixed.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.txtRackIDFixed})
        Me.mnuRackIDFixed.Name = "mnuRackIDFixed"
        Me.mnuRackIDFixed.Size = New System.Drawing.Size(180, 22)
        Me.mnuRackIDFixed.Text = "Use Fixed ID"
        '
        'txtRackIDFixed
        '
        Me.txtRackIDFixed.Name = "txtRackIDFixed"
        Me.txtRackIDFixed.Size = New System.Drawing.Size(100, 23)
        '
        'mnuView
        '
        Me.mnuView.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSingleTubeConfig, Me.mnuOptionsViewTCPIP, Me.mnuViewUserConfig, Me.mnuCameraConfig, Me.mnuOptionsQC, Me.mnuOptions1D, Me.TimeoutFrameLimitToolStripMenuItem, Me.UtilitiesToolStripMenuItem})
        Me.mnuView.Name = "mnuView"
        Me.mnuView.Size = New System.Drawing.Size(55, 20)
        Me.mnuView.Text = "Config"
        '
        'mnuSingleTubeConfig
        '
        Me.mnuSingleTubeConfig.CheckOnClick = True
        Me.mnuSingleTubeConfig.Name = "mnuSingleTubeConfig"
        Me.mnuSingleTubeConfig.Size = New System.Drawing.Size(225, 22)
        Me.mnuSingleTubeConfig.Text = "Show &Single Tube Mode Tab"
        '
        'mnuOptionsViewTCPIP
        '
        Me.mnuOptionsViewTCPIP.CheckOnClick = True
        Me.mnuOptionsViewTCPIP.Name = "mnuOptionsViewTCPIP"
        Me.mnuOptionsViewTCPIP.Size = New System.Drawing.Size(225, 22)
        Me.mnuOptionsViewTCPIP.Text = "Show TCP/IP Tab"
        '
        'mnuViewUserConfig
        '
        Me.mnuViewUserConfig.CheckOnClick = True
        Me.mnuViewUserConfig.Name = "mnuViewUserConfig"
        Me.mnuViewUserConfig.Size = New System.Drawing.Size(225, 22)
        Me.mnuViewUserConfig.Text = "Show Users Tab"
        '
        'mnuCameraConfig
        '
        Me.mnuCameraConfig.CheckOnClick = True
        Me.mnuCameraConfig.Name = "mnuCameraConfig"
        Me.mnuCameraConfig.Size = New System.Drawing.Size(225, 22)
        Me.mnuCameraConfig.Text = "Show &Camera Tab"
        '
        'mnuOptionsQC
        '
        Me.mnuOptionsQC.CheckOnClick = True
        Me.mnuOptionsQC.Name = "mnuOptionsQC"
        Me.mnuOptionsQC.Size = New System.Drawing.Size(225, 22)
        Me.mnuOptionsQC.Text = "Enable QC Checks"
        '
        'mnuOptions1D
        '
        Me.mnuOptions1D.CheckOnClick = True
        Me.mnuOptions1D.Name = "mnuOptions1D"
        Me.mnuOptions1D.Size = New System.Drawing.Size(225, 22)
        Me.mnuOptions1D.Text = "Enable 1D Scanner"
        Me.mnuOptions1D.Visible = False
        '
        'TimeoutFrameLimitToolStripMenuItem
        '
        Me.TimeoutFrameLimitToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cboNumFrames})
        Me.TimeoutFrameLimitToolStripMenuItem.Name = "TimeoutFrameLimitToolStripMenuItem"
        Me.TimeoutFrameLimitToolStripMenuItem.Size = New System.Drawing.Size(225, 22)
        Me.TimeoutFrameLimitToolStripMenuItem.Text = "Timeout Frame Limit"
        '
        'cboNumFrames
        '
        Me.cboNumFrames.Items.AddRange(New Object() {"5", "6", "7", "8", "9", "10", "15", "20", "25", "30"})
        Me.cboNumFrames.Name = "cboNumFrames"
        Me.cboNumFrames.Size = New System.Drawing.Size(121, 23)
        '
        'UtilitiesToolStripMenuItem
        '
        Me.UtilitiesToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuOpenCurrentConfig, Me.mnuOpenProgramData, Me.mnuOpenTraceFolder, Me.mnuEnableTracing})
        Me.UtilitiesToolStripMenuItem.Name = "UtilitiesToolStripMenuItem"
        Me.UtilitiesToolStripMenuItem.Size = New System.Drawing.Size(225, 22)
        Me.UtilitiesToolStripMenuItem.Text = "Utilities"
        '
        'mnuOpenCurrentConfig
        '
        Me.mnuOpenCurrentConfig.Name = "mnuOpenCurrentConfig"
        Me.mnuOpenCurrentConfig.Size = New System.Drawing.Size(221, 22)
        Me.mnuOpenCurrentConfig.Text = "Open Current Config Folder"
        '
        'mnuOpenProgramData
        '
        Me.mnuOpenProgramData.Name = "mnuOpenProgramData"
        Me.mnuOpenProgramData.Size = New System.Drawing.Size(221, 22)
        Me.mnuOpenProgramData.Text = "Open Program Data Folder"
        '
        'mnuOpenTraceFolder
        '
        Me.mnuOpenTraceFolder.Name = "mnuOpenTraceFolder"
        Me.mnuOpenTraceFolder.Size = New System.Drawing.Size(221, 22)
        Me.mnuOpenTraceFolder.Text = "Open Trace Folder"
        '
        'mnuEnableTracing
        '
        Me.mnuEnableTracing.Name = "mnuEnableTracing"
        Me.mnuEnableTracing.Size = New System.Drawing.Size(221, 22)
        Me.mnuEnableTracing.Text = "Enable Tracing"
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuHelpContents, Me.ToolStripSeparator5, Me.mnuHelpAbout})
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.AboutToolStripMenuItem.Text = "&Help"
        '
        'mnuHelpContents
        '
        Me.mnuHelpContents.Image = CType(resources.GetObject("mnuHelpContents.Image"), System.Drawing.Image)
        Me.mnuHelpContents.Name = "mnuHelpContents"
        Me.mnuHelpContents.Size = New System.Drawing.Size(152, 22)
        Me.mnuHelpContents.Text = "Contents"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(149, 6)
        '
        'mnuHelpAbout
        '
        Me.mnuHelpAbout.Name = "mnuHelpAbout"
        Me.mnuHelpAbout.Size = New System.Drawing.Size(152, 22)
        Me.mnuHelpAbout.Text = "&About"
        '
        'SplitContainer1
        '
        Me.SplitContainer1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 24)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.SplitContainer4)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.SplitContainer2)
        Me.SplitContainer1.Size = New System.Drawing.Size(1009, 613)
        Me.SplitContainer1.SplitterDistance = 111
        Me.SplitContainer1.TabIndex = 47
        '
        'SplitContainer4
        '
        Me.SplitContainer4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.SplitContainer4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer4.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer4.Name = "SplitContainer4"
        Me.SplitContainer4.Panel1Collapsed = True
        '
        'SplitContainer4.Panel2
        '
        Me.SplitContainer4.Panel2.Controls.Add(Me.SplitContainer5)
        Me.SplitContainer4.Size = New System.Drawing.Size(1009, 111)
        Me.SplitContainer4.SplitterDistance = 180
        Me.SplitContainer4.TabIndex = 0
        '
        'SplitContainer5
        '
        Me.SplitContainer5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.SplitContainer5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer5.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer5.Name = "SplitContainer5"
        '
        'SplitContainer5.Panel1
        '
        Me.SplitContainer5.Panel1.Controls.Add(Me.radRemp)
        Me.SplitContainer5.Panel1.Controls.Add(Me.radOther)
        Me.SplitContainer5.Panel1.Controls.Add(Me.boxExpected)
        Me.SplitContainer5.Panel1.Controls.Add(Me.Label1)
        Me.SplitContainer5.Panel1.Controls.Add(Me.btnSingleTubeMode)
        Me.SplitContainer5.Panel1.Controls.Add(Me.lblStatus)
        Me.SplitContainer5.Panel1.Controls.Add(Me.btnLoad)
        Me.SplitContainer5.Panel1.Controls.Add(Me.cboRackSize)
        Me.SplitContainer5.Panel1.Controls.Add(Me.radNunc)
        Me.SplitContainer5.Panel1.Controls.Add(Me.lblRows)
        Me.SplitContainer5.Panel1.Controls.Add(Me.radMatrix)
        Me.SplitContainer5.Panel1.Controls.Add(Me.lblNumOfCodes)
        Me.SplitContainer5.Panel1.Controls.Add(Me.radAbgene)
        Me.SplitContainer5.Panel1.Controls.Add(Me.Label8)
        Me.SplitContainer5.Panel1.Controls.Add(Me.numRows)
        Me.SplitContainer5.Panel1.Controls.Add(Me.numCols)
        Me.SplitContainer5.Panel1.Controls.Add(Me.Label2)
        '
        'SplitContainer5.Panel2
        '
        Me.SplitContainer5.Panel2.Controls.Add(Me.lblLoadedRack)
        Me.SplitContainer5.Panel2.Controls.Add(Me.Label13)
        Me.SplitContainer5.Panel2.Controls.Add(Me.lblUserLevel)
        Me.SplitContainer5.Panel2.Controls.Add(Me.Label7)
        Me.SplitContainer5.Panel2.Controls.Add(Me.lblUserID)
        Me.SplitContainer5.Panel2.Controls.Add(Me.Label4)
        Me.SplitContainer5.Panel2.Controls.Add(Me.lblRackID)
        Me.SplitContainer5.Panel2.Controls.Add(Me.lblRackDisplay)
        Me.SplitContainer5.Panel2.Controls.Add(Me.Panel1)
        Me.SplitContainer5.Size = New System.Drawing.Size(1009, 111)
        Me.SplitContainer5.SplitterDistance = 536
        Me.SplitContainer5.TabIndex = 0
        '
        'radRemp
        '
        Me.radRemp.AutoSize = True
        Me.radRemp.Enabled = False
        Me.radRemp.Location = New System.Drawing.Point(128, 81)
        Me.radRemp.Name = "radRemp"
        Me.radRemp.Size = New System.Drawing.Size(53, 17)
        Me.radRemp.TabIndex = 51
        Me.radRemp.Text = "Remp"
        Me.radRemp.UseVisualStyleBackColor = True
        Me.radRemp.Visible = False
        '
        'radOther
        '
        Me.radOther.AutoSize = True
        Me.radOther.Location = New System.Drawing.Point(128, 64)
        Me.radOther.Name = "radOther"
        Me.radOther.Size = New System.Drawing.Size(51, 17)
        Me.radOther.TabIndex = 50
        Me.radOther.Text = "Other"
        Me.radOther.UseVisualStyleBackColor = True
        '
        'boxExpected
        '
        Me.boxExpected.Controls.Add(Me.chkExportFullRack)
        Me.boxExpected.Controls.Add(Me.txtExpectedVariable)
        Me.boxExpected.Controls.Add(Me.radExpectedVariable)
        Me.boxExpected.Controls.Add(Me.radExpected96)
        Me.boxExpected.Controls.Add(Me.radExpected48)
        Me.boxExpected.Controls.Add(Me.radExpected24)
        Me.boxExpected.Location = New System.Drawing.Point(363, 14)
        Me.boxExpected.Name = "boxExpected"
        Me.boxExpected.Size = New System.Drawing.Size(163, 86)
        Me.boxExpected.TabIndex = 49
        Me.boxExpected.TabStop = False
        Me.boxExpected.Text = "Expected No of Tubes"
        '
        'chkExportFullRack
        '
        Me.chkExportFullRack.AutoSize = True
        Me.chkExportFullRack.Location = New System.Drawing.Point(10, 61)
        Me.chkExportFullRack.Name = "chkExportFullRack"
        Me.chkExportFullRack.Size = New System.Drawing.Size(136, 17)
        Me.chkExportFullRack.TabIndex = 5
        Me.chkExportFullRack.Text = "Export Only if Achieved"
        Me.chkExportFullRack.UseVisualStyleBackColor = True
        '
        'txtExpectedVariable
        '
        Me.txtExpectedVariable.Location = New System.Drawing.Point(98, 35)
        Me.txtExpectedVariable.Name = "txtExpectedVariable"
        Me.txtExpectedVariable.Size = New System.Drawing.Size(20, 20)
        Me.txtExpectedVariable.TabIndex = 4
        Me.txtExpectedVariable.Text = "84"
        '
        'radExpectedVariable
        '
        Me.radExpectedVariable.AutoSize = True
        Me.radExpectedVariable.Location = New System.Drawing.Point(82, 36)
        Me.radExpectedVariable.Name = "radExpectedVariable"
        Me.radExpectedVariable.Size = New System.Drawing.Size(73, 17)
        Me.radExpectedVariable.TabIndex = 3
        Me.radExpectedVariable.TabStop = True
        Me.radExpectedVariable.Text = "      Tubes"
        Me.radExpectedVariable.UseVisualStyleBackColor = True
        '
        'radExpected96
        '
        Me.radExpected96.AutoSize = True
        Me.radExpected96.Location = New System.Drawing.Point(8, 19)
        Me.radExpected96.Name = "radExpected96"
        Me.radExpected96.Size = New System.Drawing.Size(70, 17)
        Me.radExpected96.TabIndex = 2
        Me.radExpected96.TabStop = True
        Me.radExpected96.Text = "96 Tubes"
        Me.radExpected96.UseVisualStyleBackColor = True
        '
        'radExpected48
        '
        Me.radExpected48.AutoSize = True
        Me.radExpected48.Location = New System.Drawing.Point(8, 35)
        Me.radExpected48.Name = "radExpected48"
        Me.radExpected48.Size = New System.Drawing.Size(70, 17)
        Me.radExpected48.TabIndex = 1
        Me.radExpected48.TabStop = True
        Me.radExpected48.Text = "48 Tubes"
        Me.radExpected48.UseVisualStyleBackColor = True
        '
        'radExpected24
        '
        Me.radExpected24.AutoSize = True
        Me.radExpected24.Location = New System.Drawing.Point(82, 19)
        Me.radExpected24.Name = "radExpected24"
        Me.radExpected24.Size = New System.Drawing.Size(70, 17)
        Me.radExpected24.TabIndex = 0
        Me.radExpected24.TabStop = True
        Me.radExpected24.Text = "24 Tubes"
        Me.radExpected24.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(191, 47)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(47, 13)
        Me.Label1.TabIndex = 48
        Me.Label1.Text = "Status:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'btnSingleTubeMode
        '
        Me.btnSingleTubeMode.BackColor = System.Drawing.Color.Transparent
        Me.btnSingleTubeMode.Location = New System.Drawing.Point(197, 69)
        Me.btnSingleTubeMode.Name = "btnSingleTubeMode"
        Me.btnSingleTubeMode.Size = New System.Drawing.Size(102, 24)
        Me.btnSingleTubeMode.TabIndex = 47
        Me.btnSingleTubeMode.Text = "Single Tube Mode"
        Me.btnSingleTubeMode.UseVisualStyleBackColor = False
        '
        'lblStatus
        '
        Me.lblStatus.AutoSize = True
        Me.lblStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStatus.Location = New System.Drawing.Point(235, 48)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(0, 13)
        Me.lblStatus.TabIndex = 46
        '
        'btnLoad
        '
        Me.btnLoad.BackColor = System.Drawing.Color.Transparent
        Me.btnLoad.Enabled = False
        Me.btnLoad.Location = New System.Drawing.Point(299, 16)
        Me.btnLoad.Name = "btnLoad"
        Me.btnLoad.Size = New System.Drawing.Size(39, 24)
        Me.btnLoad.TabIndex = 45
        Me.btnLoad.Text = "Load"
        Me.btnLoad.UseVisualStyleBackColor = False
        '
        'cboRackSize
        '
        Me.cboRackSize.FormattingEnabled = True
        Me.cboRackSize.Items.AddRange(New Object() {"96 Tubes", "48 Tubes", "24 Tubes"})
        Me.cboRackSize.Location = New System.Drawing.Point(196, 17)
        Me.cboRackSize.Name = "cboRackSize"
        Me.cboRackSize.Size = New System.Drawing.Size(97, 21)
        Me.cboRackSize.TabIndex = 39
        Me.cboRackSize.Text = "Quick Select..."
        '
        'radNunc
        '
        Me.radNunc.AutoSize = True
        Me.radNunc.Location = New System.Drawing.Point(128, 47)
        Me.radNunc.Name = "radNunc"
        Me.radNunc.Size = New System.Drawing.Size(51, 17)
        Me.radNunc.TabIndex = 5
        Me.radNunc.Text = "Nunc"
        Me.radNunc.UseVisualStyleBackColor = True
        '
        'lblRows
        '
        Me.lblRows.AutoSize = True
        Me.lblRows.BackColor = System.Drawing.Color.Transparent
        Me.lblRows.Location = New System.Drawing.Point(18, 17)
        Me.lblRows.Name = "lblRows"
        Me.lblRows.Size = New System.Drawing.Size(37, 13)
        Me.lblRows.TabIndex = 35
        Me.lblRows.Text = "Rows:"
        '
        'radMatrix
        '
        Me.radMatrix.AutoSize = True
        Me.radMatrix.Location = New System.Drawing.Point(128, 30)
        Me.radMatrix.Name = "radMatrix"
        Me.radMatrix.Size = New System.Drawing.Size(53, 17)
        Me.radMatrix.TabIndex = 4
        Me.radMatrix.Text = "Matrix"
        Me.radMatrix.UseVisualStyleBackColor = True
        '
        'lblNumOfCodes
        '
        Me.lblNumOfCodes.AutoSize = True
        Me.lblNumOfCodes.BackColor = System.Drawing.Color.Transparent
        Me.lblNumOfCodes.Location = New System.Drawing.Point(89, 78)
        Me.lblNumOfCodes.Name = "lblNumOfCodes"
        Me.lblNumOfCodes.Size = New System.Drawing.Size(16, 13)
        Me.lblNumOfCodes.TabIndex = 37
        Me.lblNumOfCodes.Text = "-1"
        '
        'radAbgene
        '
        Me.radAbgene.AutoSize = True
        Me.radAbgene.Location = New System.Drawing.Point(128, 13)
        Me.radAbgene.Name = "radAbgene"
        Me.radAbgene.Size = New System.Drawing.Size(62, 17)
        Me.radAbgene.TabIndex = 3
        Me.radAbgene.Text = "Abgene"
        Me.radAbgene.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Location = New System.Drawing.Point(18, 78)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(59, 13)
        Me.Label8.TabIndex = 38
        Me.Label8.Text = "Rack Size:"
        '
        'numRows
        '
        Me.numRows.Location = New System.Drawing.Point(63, 17)
        Me.numRows.Maximum = New Decimal(New Integer() {12, 0, 0, 0})
        Me.numRows.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numRows.Name = "numRows"
        Me.numRows.Size = New System.Drawing.Size(44, 20)
        Me.numRows.TabIndex = 33
        Me.numRows.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'numCols
        '
        Me.numCols.Location = New System.Drawing.Point(63, 46)
        Me.numCols.Maximum = New Decimal(New Integer() {12, 0, 0, 0})
        Me.numCols.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numCols.Name = "numCols"
        Me.numCols.Size = New System.Drawing.Size(44, 20)
        Me.numCols.TabIndex = 34
        Me.numCols.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Location = New System.Drawing.Point(18, 46)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(30, 13)
        Me.Label2.TabIndex = 36
        Me.Label2.Text = "Cols:"
        '
        'lblLoadedRack
        '
        Me.lblLoadedRack.AutoSize = True
        Me.lblLoadedRack.Location = New System.Drawing.Point(99, 86)
        Me.lblLoadedRack.Name = "lblLoadedRack"
        Me.lblLoadedRack.Size = New System.Drawing.Size(0, 13)
        Me.lblLoadedRack.TabIndex = 58
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(15, 87)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(75, 13)
        Me.Label13.TabIndex = 57
        Me.Label13.Text = "Loaded Rack:"
        '
        'lblUserLevel
        '
        Me.lblUserLevel.AutoSize = True
        Me.lblUserLevel.Location = New System.Drawing.Point(99, 66)
        Me.lblUserLevel.Name = "lblUserLevel"
        Me.lblUserLevel.Size = New System.Drawing.Size(0, 13)
        Me.lblUserLevel.TabIndex = 56
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(29, 64)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(61, 13)
        Me.Label7.TabIndex = 55
        Me.Label7.Text = "User Level:"
        '
        'lblUserID
        '
        Me.lblUserID.AutoSize = True
        Me.lblUserID.Location = New System.Drawing.Point(99, 41)
        Me.lblUserID.Name = "lblUserID"
        Me.lblUserID.Size = New System.Drawing.Size(0, 13)
        Me.lblUserID.TabIndex = 54
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(44, 41)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(46, 13)
        Me.Label4.TabIndex = 53
        Me.Label4.Text = "User ID:"
        '
        'lblRackID
        '
        Me.lblRackID.AutoSize = True
        Me.lblRackID.Location = New System.Drawing.Point(99, 17)
        Me.lblRackID.Name = "lblRackID"
        Me.lblRackID.Size = New System.Drawing.Size(0, 13)
        Me.lblRackID.TabIndex = 52
        '
        'lblRackDisplay
        '
        Me.lblRackDisplay.AutoSize = True
        Me.lblRackDisplay.Location = New System.Drawing.Point(40, 18)
        Me.lblRackDisplay.Name = "lblRackDisplay"
        Me.lblRackDisplay.Size = New System.Drawing.Size(50, 13)
        Me.lblRackDisplay.TabIndex = 51
        Me.lblRackDisplay.Text = "Rack ID:"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.lblExpectedTubes)
        Me.Panel1.Controls.Add(Me.Label9)
        Me.Panel1.Controls.Add(Me.lblDecodeTime)
        Me.Panel1.Controls.Add(Me.lblTubesReadText)
        Me.Panel1.Controls.Add(Me.lbltickcount)
        Me.Panel1.Controls.Add(Me.lblNoReads)
        Me.Panel1.Controls.Add(Me.Label12)
        Me.Panel1.Controls.Add(Me.lblReads)
        Me.Panel1.Controls.Add(Me.lblNoTubes)
        Me.Panel1.Controls.Add(Me.Label14)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel1.Location = New System.Drawing.Point(272, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(193, 107)
        Me.Panel1.TabIndex = 50
        '
        'lblExpectedTubes
        '
        Me.lblExpectedTubes.AutoSize = True
        Me.lblExpectedTubes.BackColor = System.Drawing.Color.Transparent
        Me.lblExpectedTubes.Location = New System.Drawing.Point(113, 92)
        Me.lblExpectedTubes.Name = "lblExpectedTubes"
        Me.lblExpectedTubes.Size = New System.Drawing.Size(13, 13)
        Me.lblExpectedTubes.TabIndex = 51
        Me.lblExpectedTubes.Text = "0"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Location = New System.Drawing.Point(19, 92)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(89, 13)
        Me.Label9.TabIndex = 50
        Me.Label9.Text = "Expected Reads:"
        '
        'lblDecodeTime
        '
        Me.lblDecodeTime.AutoSize = True
        Me.lblDecodeTime.BackColor = System.Drawing.Color.Transparent
        Me.lblDecodeTime.Location = New System.Drawing.Point(32, 4)
        Me.lblDecodeTime.Name = "lblDecodeTime"
        Me.lblDecodeTime.Size = New System.Drawing.Size(74, 13)
        Me.lblDecodeTime.TabIndex = 42
        Me.lblDecodeTime.Text = "Decode Time:"
        '
        'lblTubesReadText
        '
        Me.lblTubesReadText.AutoSize = True
        Me.lblTubesReadText.BackColor = System.Drawing.Color.Transparent
        Me.lblTubesReadText.Location = New System.Drawing.Point(37, 27)
        Me.lblTubesReadText.Name = "lblTubesReadText"
        Me.lblTubesReadText.Size = New System.Drawing.Size(69, 13)
        Me.lblTubesReadText.TabIndex = 44
        Me.lblTubesReadText.Text = "Tubes Read:"
        '
        'lbltickcount
        '
        Me.lbltickcount.AutoSize = True
        Me.lbltickcount.BackColor = System.Drawing.Color.Transparent
        Me.lbltickcount.Location = New System.Drawing.Point(112, 4)
        Me.lbltickcount.Name = "lbltickcount"
        Me.lbltickcount.Size = New System.Drawing.Size(13, 13)
        Me.lbltickcount.TabIndex = 43
        Me.lbltickcount.Text = "0"
        '
        'lblNoReads
        '
        Me.lblNoReads.AutoSize = True
        Me.lblNoReads.BackColor = System.Drawing.Color.Transparent
        Me.lblNoReads.Location = New System.Drawing.Point(112, 50)
        Me.lblNoReads.Name = "lblNoReads"
        Me.lblNoReads.Size = New System.Drawing.Size(13, 13)
        Me.lblNoReads.TabIndex = 47
        Me.lblNoReads.Text = "0"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.Location = New System.Drawing.Point(48, 50)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(58, 13)
        Me.Label12.TabIndex = 46
        Me.Label12.Text = "No Reads:"
        '
        'lblReads
        '
        Me.lblReads.AutoSize = True
        Me.lblReads.BackColor = System.Drawing.Color.Transparent
        Me.lblReads.Location = New System.Drawing.Point(112, 27)
        Me.lblReads.Name = "lblReads"
        Me.lblReads.Size = New System.Drawing.Size(13, 13)
        Me.lblReads.TabIndex = 45
        Me.lblReads.Text = "0"
        '
        'lblNoTubes
        '
        Me.lblNoTubes.AutoSize = True
        Me.lblNoTubes.BackColor = System.Drawing.Color.Transparent
        Me.lblNoTubes.Location = New System.Drawing.Point(112, 72)
        Me.lblNoTubes.Name = "lblNoTubes"
        Me.lblNoTubes.Size = New System.Drawing.Size(13, 13)
        Me.lblNoTubes.TabIndex = 49
        Me.lblNoTubes.Text = "0"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.BackColor = System.Drawing.Color.Transparent
        Me.Label14.Location = New System.Drawing.Point(49, 72)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(57, 13)
        Me.Label14.TabIndex = 48
        Me.Label14.Text = "No Tubes:"
        '
        'SplitContainer2
        '
        Me.SplitContainer2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        Me.SplitContainer2.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.SplitContainer3)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.TabControl1)
        Me.SplitContainer2.Size = New System.Drawing.Size(1009, 498)
        Me.SplitContainer2.SplitterDistance = 283
        Me.SplitContainer2.TabIndex = 0
        '
        'SplitContainer3
        '
        Me.SplitContainer3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.SplitContainer3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer3.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer3.Name = "SplitContainer3"
        '
        'SplitContainer3.Panel1
        '
        Me.SplitContainer3.Panel1.BackColor = System.Drawing.Color.Black
        Me.SplitContainer3.Panel1.Controls.Add(Me.pHide)
        Me.SplitContainer3.Panel1.Controls.Add(Me.mvSmart)
        '
        'SplitContainer3.Panel2
        '
        Me.SplitContainer3.Panel2.Controls.Add(Me.tabExport)
        Me.SplitContainer3.Size = New System.Drawing.Size(1009, 283)
        Me.SplitContainer3.SplitterDistance = 536
        Me.SplitContainer3.TabIndex = 0
        '
        'pHide
        '
        Me.pHide.Controls.Add(Me.lblWarnOrientation)
        Me.pHide.Controls.Add(Me.picBrimerel)
        Me.pHide.Controls.Add(Me.picROI)
        Me.pHide.Controls.Add(Me.picSmartScan)
        Me.pHide.Controls.Add(Me.lblWarnMouseHoles)
        Me.pHide.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pHide.Location = New System.Drawing.Point(0, 0)
        Me.pHide.Name = "pHide"
        Me.pHide.Size = New System.Drawing.Size(532, 279)
        Me.pHide.TabIndex = 1
        '
        'lblWarnOrientation
        '
        Me.lblWarnOrientation.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWarnOrientation.ForeColor = System.Drawing.Color.Red
        Me.lblWarnOrientation.Location = New System.Drawing.Point(123, 120)
        Me.lblWarnOrientation.Name = "lblWarnOrientation"
        Me.lblWarnOrientation.Size = New System.Drawing.Size(286, 39)
        Me.lblWarnOrientation.TabIndex = 4
        Me.lblWarnOrientation.Text = "Auto rack orientation is disabled!  Ensure rack A1 location is correct."
        Me.lblWarnOrientation.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblWarnOrientation.Visible = False
        '
        'picBrimerel
        '
        Me.picBrimerel.Image = CType(resources.GetObject("picBrimerel.Image"), System.Drawing.Image)
        Me.picBrimerel.Location = New System.Drawing.Point(3, 3)
        Me.picBrimerel.Name = "picBrimerel"
        Me.picBrimerel.Size = New System.Drawing.Size(163, 71)
        Me.picBrimerel.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picBrimerel.TabIndex = 0
        Me.picBrimerel.TabStop = False
        '
        'picROI
        '
        Me.picROI.BackColor = System.Drawing.Color.White
        Me.picROI.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picROI.Location = New System.Drawing.Point(0, 0)
        Me.picROI.Name = "picROI"
        Me.picROI.Size = New System.Drawing.Size(532, 279)
        Me.picROI.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picROI.TabIndex = 2
        Me.picROI.TabStop = False
        Me.picROI.Visible = False
        '
        'picSmartScan
        '
        Me.picSmartScan.Image = CType(resources.GetObject("picSmartScan.Image"), System.Drawing.Image)
        Me.picSmartScan.Location = New System.Drawing.Point(314, 232)
        Me.picSmartScan.Name = "picSmartScan"
        Me.picSmartScan.Size = New System.Drawing.Size(179, 40)
        Me.picSmartScan.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picSmartScan.TabIndex = 1
        Me.picSmartScan.TabStop = False
        '
        'lblWarnMouseHoles
        '
        Me.lblWarnMouseHoles.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWarnMouseHoles.ForeColor = System.Drawing.Color.Red
        Me.lblWarnMouseHoles.Location = New System.Drawing.Point(73, 97)
        Me.lblWarnMouseHoles.Name = "lblWarnMouseHoles"
        Me.lblWarnMouseHoles.Size = New System.Drawing.Size(386, 85)
        Me.lblWarnMouseHoles.TabIndex = 5
        Me.lblWarnMouseHoles.Text = "If you are reading tubes other than Matrix or Abgene on this setting, you should " & _
            "either disable auto-orientation or use the 'other' setting to ensure correct data" & _
            " orientation."
        Me.lblWarnMouseHoles.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'mvSmart
        '
        Me.mvSmart.Dock = System.Windows.Forms.DockStyle.Fill
        Me.mvSmart.Location = New System.Drawing.Point(0, 0)
        Me.mvSmart.Name = "mvSmart"
        Me.mvSmart.OcxState = CType(resources.GetObject("mvSmart.OcxState"), System.Windows.Forms.AxHost.State)
        Me.mvSmart.Size = New System.Drawing.Size(532, 279)
        Me.mvSmart.TabIndex = 2
        '
        'tabExport
        '
        Me.tabExport.Controls.Add(Me.tabCamConfig)
        Me.tabExport.Controls.Add(Me.tabCSV)
        Me.tabExport.Controls.Add(Me.tabVMCSV)
        Me.tabExport.Controls.Add(Me.tabXL)
        Me.tabExport.Controls.Add(Me.tabVP)
        Me.tabExport.Controls.Add(Me.tabSingleTube)
        Me.tabExport.Controls.Add(Me.tabXML)
        Me.tabExport.Controls.Add(Me.tabODBC)
        Me.tabExport.Controls.Add(Me.tabTCP)
        Me.tabExport.Controls.Add(Me.tabTCPIPLog)
        Me.tabExport.Controls.Add(Me.tab1DConfig)
        Me.tabExport.Controls.Add(Me.tabQC)
        Me.tabExport.Controls.Add(Me.tabResults)
        Me.tabExport.Controls.Add(Me.tabUsers)
        Me.tabExport.Controls.Add(Me.tab1D)
        Me.tabExport.Controls.Add(Me.tabCOM)
        Me.tabExport.Controls.Add(Me.tabActiveX)
        Me.tabExport.Controls.Add(Me.TabPage2)
        Me.tabExport.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabExport.Location = New System.Drawing.Point(0, 0)
        Me.tabExport.Name = "tabExport"
        Me.tabExport.SelectedIndex = 0
        Me.tabExport.Size = New System.Drawing.Size(465, 279)
        Me.tabExport.TabIndex = 49
        '
        'tabCamConfig
        '
        Me.tabCamConfig.Controls.Add(Me.pgCamConfig)
        Me.tabCamConfig.Location = New System.Drawing.Point(4, 22)
        Me.tabCamConfig.Name = "tabCamConfig"
        Me.tabCamConfig.Padding = New System.Windows.Forms.Padding(3)
        Me.tabCamConfig.Size = New System.Drawing.Size(457, 253)
        Me.tabCamConfig.TabIndex = 7
        Me.tabCamConfig.Tag = "CamConfig"
        Me.tabCamConfig.Text = "Camera Configuration"
        Me.tabCamConfig.UseVisualStyleBackColor = True
        '
        'pgCamConfig
        '
        Me.pgCamConfig.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pgCamConfig.Location = New System.Drawing.Point(3, 3)
        Me.pgCamConfig.Name = "pgCamConfig"
        Me.pgCamConfig.Size = New System.Drawing.Size(451, 247)
        Me.pgCamConfig.TabIndex = 0
        '
        'tabCSV
        '
        Me.tabCSV.Controls.Add(Me.pgCSV)
        Me.tabCSV.Location = New System.Drawing.Point(4, 22)
        Me.tabCSV.Name = "tabCSV"
        Me.tabCSV.Padding = New System.Windows.Forms.Padding(3)
        Me.tabCSV.Size = New System.Drawing.Size(456, 250)
        Me.tabCSV.TabIndex = 0
        Me.tabCSV.Tag = "CSV"
        Me.tabCSV.Text = "Text File"
        Me.tabCSV.UseVisualStyleBackColor = True
        '
        'pgCSV
        '
        Me.pgCSV.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pgCSV.Location = New System.Drawing.Point(3, 3)
        Me.pgCSV.Name = "pgCSV"
        Me.pgCSV.Size = New System.Drawing.Size(450, 244)
        Me.pgCSV.TabIndex = 0
        '
        'tabVMCSV
        '
        Me.tabVMCSV.Controls.Add(Me.pgVMCSV)
        Me.tabVMCSV.Location = New System.Drawing.Point(4, 22)
        Me.tabVMCSV.Name = "tabVMCSV"
        Me.tabVMCSV.Padding = New System.Windows.Forms.Padding(3)
        Me.tabVMCSV.Size = New System.Drawing.Size(456, 250)
        Me.tabVMCSV.TabIndex = 15
        Me.tabVMCSV.Text = "VisionMate File"
        Me.tabVMCSV.UseVisualStyleBackColor = True
        '
        'pgVMCSV
        '
        Me.pgVMCSV.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pgVMCSV.Location = New System.Drawing.Point(3, 3)
        Me.pgVMCSV.Name = "pgVMCSV"
        Me.pgVMCSV.Size = New System.Drawing.Size(450, 244)
        Me.pgVMCSV.TabIndex = 1
        '
        'tabXL
        '
        Me.tabXL.Controls.Add(Me.pgXL)
        Me.tabXL.Location = New System.Drawing.Point(4, 22)
        Me.tabXL.Name = "tabXL"
        Me.tabXL.Padding = New System.Windows.Forms.Padding(3)
        Me.tabXL.Size = New System.Drawing.Size(456, 250)
        Me.tabXL.TabIndex = 1
        Me.tabXL.Tag = "XL"
        Me.tabXL.Text = "MS Excel"
        Me.tabXL.UseVisualStyleBackColor = True
        '
        'pgXL
        '
        Me.pgXL.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pgXL.Location = New System.Drawing.Point(3, 3)
        Me.pgXL.Name = "pgXL"
        Me.pgXL.Size = New System.Drawing.Size(450, 244)
        Me.pgXL.TabIndex = 0
        '
        'tabVP
        '
        Me.tabVP.Controls.Add(Me.pgVPort)
        Me.tabVP.Location = New System.Drawing.Point(4, 22)
        Me.tabVP.Name = "tabVP"
        Me.tabVP.Padding = New System.Windows.Forms.Padding(3)
        Me.tabVP.Size = New System.Drawing.Size(456, 250)
        Me.tabVP.TabIndex = 2
        Me.tabVP.Tag = "VP"
        Me.tabVP.Text = "Virtual Port"
        Me.tabVP.UseVisualStyleBackColor = True
        '
        'pgVPort
        '
        Me.pgVPort.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pgVPort.Location = New System.Drawing.Point(3, 3)
        Me.pgVPort.Name = "pgVPort"
        Me.pgVPort.Size = New System.Drawing.Size(450, 244)
        Me.pgVPort.TabIndex = 0
        '
        'tabSingleTube
        '
        Me.tabSingleTube.Controls.Add(Me.pgSingleTube)
        Me.tabSingleTube.Location = New System.Drawing.Point(4, 22)
        Me.tabSingleTube.Name = "tabSingleTube"
        Me.tabSingleTube.Padding = New System.Windows.Forms.Padding(3)
        Me.tabSingleTube.Size = New System.Drawing.Size(456, 250)
        Me.tabSingleTube.TabIndex = 4
        Me.tabSingleTube.Tag = "Wedge"
        Me.tabSingleTube.Text = "Single Tube Mode"
        Me.tabSingleTube.UseVisualStyleBackColor = True
        '
        'pgSingleTube
        '
        Me.pgSingleTube.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pgSingleTube.Location = New System.Drawing.Point(3, 3)
        Me.pgSingleTube.Name = "pgSingleTube"
        Me.pgSingleTube.Size = New System.Drawing.Size(450, 244)
        Me.pgSingleTube.TabIndex = 0
        '
        'tabXML
        '
        Me.tabXML.Controls.Add(Me.pgXML)
        Me.tabXML.Location = New System.Drawing.Point(4, 22)
        Me.tabXML.Name = "tabXML"
        Me.tabXML.Padding = New System.Windows.Forms.Padding(3)
        Me.tabXML.Size = New System.Drawing.Size(456, 250)
        Me.tabXML.TabIndex = 5
        Me.tabXML.Tag = "XML"
        Me.tabXML.Text = "XML"
        Me.tabXML.UseVisualStyleBackColor = True
        '
        'pgXML
        '
        Me.pgXML.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pgXML.Location = New System.Drawing.Point(3, 3)
        Me.pgXML.Name = "pgXML"
        Me.pgXML.Size = New System.Drawing.Size(450, 244)
        Me.pgXML.TabIndex = 0
        '
        'tabODBC
        '
        Me.tabODBC.Controls.Add(Me.pgODBC)
        Me.tabODBC.Location = New System.Drawing.Point(4, 22)
        Me.tabODBC.Name = "tabODBC"
        Me.tabODBC.Padding = New System.Windows.Forms.Padding(3)
        Me.tabODBC.Size = New System.Drawing.Size(456, 250)
        Me.tabODBC.TabIndex = 6
        Me.tabODBC.Tag = "ODBC"
        Me.tabODBC.Text = "ODBC"
        Me.tabODBC.UseVisualStyleBackColor = True
        '
        'pgODBC
        '
        Me.pgODBC.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pgODBC.Location = New System.Drawing.Point(3, 3)
        Me.pgODBC.Name = "pgODBC"
        Me.pgODBC.Size = New System.Drawing.Size(450, 244)
        Me.pgODBC.TabIndex = 1
        '
        'tabTCP
        '
        Me.tabTCP.Controls.Add(Me.pgTCPIP)
        Me.tabTCP.Location = New System.Drawing.Point(4, 22)
        Me.tabTCP.Name = "tabTCP"
        Me.tabTCP.Padding = New System.Windows.Forms.Padding(3)
        Me.tabTCP.Size = New System.Drawing.Size(456, 250)
        Me.tabTCP.TabIndex = 8
        Me.tabTCP.Text = "TCP/IP Server"
        Me.tabTCP.UseVisualStyleBackColor = True
        '
        'pgTCPIP
        '
        Me.pgTCPIP.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pgTCPIP.Location = New System.Drawing.Point(3, 3)
        Me.pgTCPIP.Name = "pgTCPIP"
        Me.pgTCPIP.Size = New System.Drawing.Size(450, 244)
        Me.pgTCPIP.TabIndex = 0
        '
        'tabTCPIPLog
        '
        Me.tabTCPIPLog.Controls.Add(Me.SplitContainer6)
        Me.tabTCPIPLog.Location = New System.Drawing.Point(4, 22)
        Me.tabTCPIPLog.Name = "tabTCPIPLog"
        Me.tabTCPIPLog.Padding = New System.Windows.Forms.Padding(3)
        Me.tabTCPIPLog.Size = New System.Drawing.Size(456, 250)
        Me.tabTCPIPLog.TabIndex = 14
        Me.tabTCPIPLog.Text = "TCP/IP Log"
        Me.tabTCPIPLog.UseVisualStyleBackColor = True
        '
        'SplitContainer6
        '
        Me.SplitContainer6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer6.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer6.Location = New System.Drawing.Point(3, 3)
        Me.SplitContainer6.Name = "SplitContainer6"
        Me.SplitContainer6.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer6.Panel1
        '
        Me.SplitContainer6.Panel1.Controls.Add(Me.lblIPPort)
        Me.SplitContainer6.Panel1.Controls.Add(Me.Label5)
        Me.SplitContainer6.Panel1.Controls.Add(Me.lblIPAddress)
        Me.SplitContainer6.Panel1.Controls.Add(Me.Label11)
        '
        'SplitContainer6.Panel2
        '
        Me.SplitContainer6.Panel2.Controls.Add(Me.txtTCPLog)
        Me.SplitContainer6.Size = New System.Drawing.Size(450, 244)
        Me.SplitContainer6.SplitterDistance = 49
        Me.SplitContainer6.TabIndex = 0
        '
        'lblIPPort
        '
        Me.lblIPPort.AutoSize = True
        Me.lblIPPort.Location = New System.Drawing.Point(207, 17)
        Me.lblIPPort.Name = "lblIPPort"
        Me.lblIPPort.Size = New System.Drawing.Size(0, 13)
        Me.lblIPPort.TabIndex = 77
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(172, 17)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(29, 13)
        Me.Label5.TabIndex = 76
        Me.Label5.Text = "Port:"
        '
        'lblIPAddress
        '
        Me.lblIPAddress.AutoSize = True
        Me.lblIPAddress.Location = New System.Drawing.Point(86, 17)
        Me.lblIPAddress.Name = "lblIPAddress"
        Me.lblIPAddress.Size = New System.Drawing.Size(0, 13)
        Me.lblIPAddress.TabIndex = 75
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(24, 17)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(61, 13)
        Me.Label11.TabIndex = 74
        Me.Label11.Text = "IP Address:"
        '
        'txtTCPLog
        '
        Me.txtTCPLog.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtTCPLog.Location = New System.Drawing.Point(0, 0)
        Me.txtTCPLog.Multiline = True
        Me.txtTCPLog.Name = "txtTCPLog"
        Me.txtTCPLog.Size = New System.Drawing.Size(450, 191)
        Me.txtTCPLog.TabIndex = 0
        '
        'tab1DConfig
        '
        Me.tab1DConfig.Controls.Add(Me.pg1D)
        Me.tab1DConfig.Location = New System.Drawing.Point(4, 22)
        Me.tab1DConfig.Name = "tab1DConfig"
        Me.tab1DConfig.Padding = New System.Windows.Forms.Padding(3)
        Me.tab1DConfig.Size = New System.Drawing.Size(456, 250)
        Me.tab1DConfig.TabIndex = 10
        Me.tab1DConfig.Text = "1D Config"
        Me.tab1DConfig.UseVisualStyleBackColor = True
        '
        'pg1D
        '
        Me.pg1D.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pg1D.Location = New System.Drawing.Point(3, 3)
        Me.pg1D.Name = "pg1D"
        Me.pg1D.Size = New System.Drawing.Size(450, 244)
        Me.pg1D.TabIndex = 0
        '
        'tabQC
        '
        Me.tabQC.Controls.Add(Me.pgQC)
        Me.tabQC.Location = New System.Drawing.Point(4, 22)
        Me.tabQC.Name = "tabQC"
        Me.tabQC.Padding = New System.Windows.Forms.Padding(3)
        Me.tabQC.Size = New System.Drawing.Size(456, 250)
        Me.tabQC.TabIndex = 11
        Me.tabQC.Text = "QC Checks"
        Me.tabQC.UseVisualStyleBackColor = True
        '
        'pgQC
        '
        Me.pgQC.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pgQC.Location = New System.Drawing.Point(3, 3)
        Me.pgQC.Name = "pgQC"
        Me.pgQC.Size = New System.Drawing.Size(450, 244)
        Me.pgQC.TabIndex = 0
        '
        'tabResults
        '
        Me.tabResults.Controls.Add(Me.txtResults)
        Me.tabResults.Controls.Add(Me.ToolStrip3)
        Me.tabResults.Location = New System.Drawing.Point(4, 22)
        Me.tabResults.Name = "tabResults"
        Me.tabResults.Padding = New System.Windows.Forms.Padding(3)
        Me.tabResults.Size = New System.Drawing.Size(456, 250)
        Me.tabResults.TabIndex = 12
        Me.tabResults.Text = "Results Table"
        Me.tabResults.UseVisualStyleBackColor = True
        '
        'txtResults
        '
        Me.txtResults.BackColor = System.Drawing.SystemColors.Control
        Me.txtResults.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtResults.Location = New System.Drawing.Point(3, 28)
        Me.txtResults.Multiline = True
        Me.txtResults.Name = "txtResults"
        Me.txtResults.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtResults.Size = New System.Drawing.Size(450, 219)
        Me.txtResults.TabIndex = 6
        '
        'ToolStrip3
        '
        Me.ToolStrip3.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripSplitButton1, Me.ToolStripSeparator4, Me.btnTableCopy, Me.btnTableCodesCopy, Me.btnTableCut, Me.btnTableSave, Me.btnTablePrint, Me.ToolStripSeparator3, Me.btnTableSearch, Me.txtTableSearch})
        Me.ToolStrip3.Location = New System.Drawing.Point(3, 3)
        Me.ToolStrip3.Name = "ToolStrip3"
        Me.ToolStrip3.Size = New System.Drawing.Size(450, 25)
        Me.ToolStrip3.TabIndex = 5
        Me.ToolStrip3.Text = "ToolStrip3"
        '
        'ToolStripSplitButton1
        '
        Me.ToolStripSplitButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripSplitButton1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnTableCols, Me.btnTableRows})
        Me.ToolStripSplitButton1.Image = CType(resources.GetObject("ToolStripSplitButton1.Image"), System.Drawing.Image)
        Me.ToolStripSplitButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripSplitButton1.Name = "ToolStripSplitButton1"
        Me.ToolStripSplitButton1.Size = New System.Drawing.Size(72, 22)
        Me.ToolStripSplitButton1.Text = "Order by:"
        '
        'btnTableCols
        '
        Me.btnTableCols.Checked = True
        Me.btnTableCols.CheckOnClick = True
        Me.btnTableCols.CheckState = System.Windows.Forms.CheckState.Checked
        Me.btnTableCols.Name = "btnTableCols"
        Me.btnTableCols.Size = New System.Drawing.Size(166, 22)
        Me.btnTableCols.Text = "Columns (1,2,3...)"
        '
        'btnTableRows
        '
        Me.btnTableRows.CheckOnClick = True
        Me.btnTableRows.Name = "btnTableRows"
        Me.btnTableRows.Size = New System.Drawing.Size(166, 22)
        Me.btnTableRows.Text = "Rows (A,B,C...)"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 25)
        '
        'btnTableCopy
        '
        Me.btnTableCopy.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnTableCopy.Image = CType(resources.GetObject("btnTableCopy.Image"), System.Drawing.Image)
        Me.btnTableCopy.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnTableCopy.Name = "btnTableCopy"
        Me.btnTableCopy.Size = New System.Drawing.Size(23, 22)
        Me.btnTableCopy.Text = "ToolStripButton1"
        Me.btnTableCopy.ToolTipText = "Copy All"
        '
        'btnTableCodesCopy
        '
        Me.btnTableCodesCopy.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnTableCodesCopy.Image = CType(resources.GetObject("btnTableCodesCopy.Image"), System.Drawing.Image)
        Me.btnTableCodesCopy.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnTableCodesCopy.Name = "btnTableCodesCopy"
        Me.btnTableCodesCopy.Size = New System.Drawing.Size(23, 22)
        Me.btnTableCodesCopy.Text = "ToolStripButton1"
        Me.btnTableCodesCopy.ToolTipText = "Copy Codes"
        '
        'btnTableCut
        '
        Me.btnTableCut.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnTableCut.Image = CType(resources.GetObject("btnTableCut.Image"), System.Drawing.Image)
        Me.btnTableCut.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnTableCut.Name = "btnTableCut"
        Me.btnTableCut.Size = New System.Drawing.Size(23, 22)
        Me.btnTableCut.Text = "ToolStripButton2"
        Me.btnTableCut.ToolTipText = "Cut"
        '
        'btnTableSave
        '
        Me.btnTableSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnTableSave.Image = CType(resources.GetObject("btnTableSave.Image"), System.Drawing.Image)
        Me.btnTableSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnTableSave.Name = "btnTableSave"
        Me.btnTableSave.Size = New System.Drawing.Size(23, 22)
        Me.btnTableSave.Text = "ToolStripButton2"
        Me.btnTableSave.ToolTipText = "Save"
        '
        'btnTablePrint
        '
        Me.btnTablePrint.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnTablePrint.Image = CType(resources.GetObject("btnTablePrint.Image"), System.Drawing.Image)
        Me.btnTablePrint.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnTablePrint.Name = "btnTablePrint"
        Me.btnTablePrint.Size = New System.Drawing.Size(23, 22)
        Me.btnTablePrint.Text = "ToolStripButton3"
        Me.btnTablePrint.ToolTipText = "Print"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'btnTableSearch
        '
        Me.btnTableSearch.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnTableSearch.Image = CType(resources.GetObject("btnTableSearch.Image"), System.Drawing.Image)
        Me.btnTableSearch.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnTableSearch.Name = "btnTableSearch"
        Me.btnTableSearch.Size = New System.Drawing.Size(23, 22)
        Me.btnTableSearch.Text = "btnTableSearch"
        Me.btnTableSearch.ToolTipText = "Search"
        '
        'txtTableSearch
        '
        Me.txtTableSearch.Name = "txtTableSearch"
        Me.txtTableSearch.Size = New System.Drawing.Size(150, 25)
        '
        'tabUsers
        '
        Me.tabUsers.Controls.Add(Me.btnUpdateUserLevel)
        Me.tabUsers.Controls.Add(Me.btnUserPassword)
        Me.tabUsers.Controls.Add(Me.btnUserRemove)
        Me.tabUsers.Controls.Add(Me.btnUserAdd)
        Me.tabUsers.Controls.Add(Me.radUserStandard)
        Me.tabUsers.Controls.Add(Me.radUserAdmin)
        Me.tabUsers.Controls.Add(Me.Label3)
        Me.tabUsers.Controls.Add(Me.cboUser)
        Me.tabUsers.Location = New System.Drawing.Point(4, 22)
        Me.tabUsers.Name = "tabUsers"
        Me.tabUsers.Padding = New System.Windows.Forms.Padding(3)
        Me.tabUsers.Size = New System.Drawing.Size(456, 250)
        Me.tabUsers.TabIndex = 13
        Me.tabUsers.Text = "Users"
        Me.tabUsers.UseVisualStyleBackColor = True
        '
        'btnUpdateUserLevel
        '
        Me.btnUpdateUserLevel.Location = New System.Drawing.Point(102, 154)
        Me.btnUpdateUserLevel.Name = "btnUpdateUserLevel"
        Me.btnUpdateUserLevel.Size = New System.Drawing.Size(112, 30)
        Me.btnUpdateUserLevel.TabIndex = 8
        Me.btnUpdateUserLevel.Text = "Update User Level"
        Me.btnUpdateUserLevel.UseVisualStyleBackColor = True
        '
        'btnUserPassword
        '
        Me.btnUserPassword.Location = New System.Drawing.Point(102, 118)
        Me.btnUserPassword.Name = "btnUserPassword"
        Me.btnUserPassword.Size = New System.Drawing.Size(112, 30)
        Me.btnUserPassword.TabIndex = 7
        Me.btnUserPassword.Text = "Change Password"
        Me.btnUserPassword.UseVisualStyleBackColor = True
        '
        'btnUserRemove
        '
        Me.btnUserRemove.Location = New System.Drawing.Point(260, 154)
        Me.btnUserRemove.Name = "btnUserRemove"
        Me.btnUserRemove.Size = New System.Drawing.Size(74, 30)
        Me.btnUserRemove.TabIndex = 6
        Me.btnUserRemove.Text = "Remove"
        Me.btnUserRemove.UseVisualStyleBackColor = True
        '
        'btnUserAdd
        '
        Me.btnUserAdd.Location = New System.Drawing.Point(260, 118)
        Me.btnUserAdd.Name = "btnUserAdd"
        Me.btnUserAdd.Size = New System.Drawing.Size(74, 30)
        Me.btnUserAdd.TabIndex = 5
        Me.btnUserAdd.Text = "Add New"
        Me.btnUserAdd.UseVisualStyleBackColor = True
        '
        'radUserStandard
        '
        Me.radUserStandard.AutoSize = True
        Me.radUserStandard.Location = New System.Drawing.Point(229, 80)
        Me.radUserStandard.Name = "radUserStandard"
        Me.radUserStandard.Size = New System.Drawing.Size(93, 17)
        Me.radUserStandard.TabIndex = 4
        Me.radUserStandard.TabStop = True
        Me.radUserStandard.Text = "Standard User"
        Me.radUserStandard.UseVisualStyleBackColor = True
        '
        'radUserAdmin
        '
        Me.radUserAdmin.AutoSize = True
        Me.radUserAdmin.Location = New System.Drawing.Point(102, 80)
        Me.radUserAdmin.Name = "radUserAdmin"
        Me.radUserAdmin.Size = New System.Drawing.Size(79, 17)
        Me.radUserAdmin.TabIndex = 3
        Me.radUserAdmin.TabStop = True
        Me.radUserAdmin.Text = "Admin User"
        Me.radUserAdmin.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(23, 42)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(63, 13)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "User Name:"
        '
        'cboUser
        '
        Me.cboUser.FormattingEnabled = True
        Me.cboUser.Location = New System.Drawing.Point(102, 39)
        Me.cboUser.Name = "cboUser"
        Me.cboUser.Size = New System.Drawing.Size(232, 21)
        Me.cboUser.TabIndex = 0
        '
        'tab1D
        '
        Me.tab1D.Controls.Add(Me.mv1D)
        Me.tab1D.Location = New System.Drawing.Point(4, 22)
        Me.tab1D.Name = "tab1D"
        Me.tab1D.Padding = New System.Windows.Forms.Padding(3)
        Me.tab1D.Size = New System.Drawing.Size(456, 250)
        Me.tab1D.TabIndex = 9
        Me.tab1D.Text = "1D Scanner"
        Me.tab1D.UseVisualStyleBackColor = True
        '
        'mv1D
        '
        Me.mv1D.Dock = System.Windows.Forms.DockStyle.Fill
        Me.mv1D.Location = New System.Drawing.Point(3, 3)
        Me.mv1D.Name = "mv1D"
        Me.mv1D.OcxState = CType(resources.GetObject("mv1D.OcxState"), System.Windows.Forms.AxHost.State)
        Me.mv1D.Size = New System.Drawing.Size(450, 244)
        Me.mv1D.TabIndex = 0
        '
        'tabCOM
        '
        Me.tabCOM.Controls.Add(Me.pgCOMPort)
        Me.tabCOM.Location = New System.Drawing.Point(4, 22)
        Me.tabCOM.Name = "tabCOM"
        Me.tabCOM.Padding = New System.Windows.Forms.Padding(3)
        Me.tabCOM.Size = New System.Drawing.Size(456, 250)
        Me.tabCOM.TabIndex = 3
        Me.tabCOM.Tag = "COM"
        Me.tabCOM.Text = "COM Port"
        Me.tabCOM.UseVisualStyleBackColor = True
        '
        'pgCOMPort
        '
        Me.pgCOMPort.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pgCOMPort.Location = New System.Drawing.Point(3, 3)
        Me.pgCOMPort.Name = "pgCOMPort"
        Me.pgCOMPort.Size = New System.Drawing.Size(450, 244)
        Me.pgCOMPort.TabIndex = 1
        '
        'tabActiveX
        '
        Me.tabActiveX.Controls.Add(Me.lstActiveX)
        Me.tabActiveX.Location = New System.Drawing.Point(4, 22)
        Me.tabActiveX.Name = "tabActiveX"
        Me.tabActiveX.Padding = New System.Windows.Forms.Padding(3)
        Me.tabActiveX.Size = New System.Drawing.Size(456, 250)
        Me.tabActiveX.TabIndex = 16
        Me.tabActiveX.Text = "ActiveX"
        Me.tabActiveX.UseVisualStyleBackColor = True
        '
        'lstActiveX
        '
        Me.lstActiveX.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstActiveX.FormattingEnabled = True
        Me.lstActiveX.Location = New System.Drawing.Point(3, 3)
        Me.lstActiveX.Name = "lstActiveX"
        Me.lstActiveX.Size = New System.Drawing.Size(450, 238)
        Me.lstActiveX.TabIndex = 0
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.mvSize)
        Me.TabPage2.Controls.Add(Me.mvSource)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(456, 250)
        Me.TabPage2.TabIndex = 17
        Me.TabPage2.Text = "TabPage2"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'mvSize
        '
        Me.mvSize.Location = New System.Drawing.Point(14, 24)
        Me.mvSize.Name = "mvSize"
        Me.mvSize.OcxState = CType(resources.GetObject("mvSize.OcxState"), System.Windows.Forms.AxHost.State)
        Me.mvSize.Size = New System.Drawing.Size(192, 192)
        Me.mvSize.TabIndex = 51
        Me.mvSize.Visible = False
        '
        'mvSource
        '
        Me.mvSource.Location = New System.Drawing.Point(226, 24)
        Me.mvSource.Name = "mvSource"
        Me.mvSource.OcxState = CType(resources.GetObject("mvSource.OcxState"), System.Windows.Forms.AxHost.State)
        Me.mvSource.Size = New System.Drawing.Size(192, 192)
        Me.mvSource.TabIndex = 50
        Me.mvSource.Visible = False
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.tabQuality)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(1005, 207)
        Me.TabControl1.TabIndex = 2
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.panSolo)
        Me.TabPage1.Controls.Add(Me.dg)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(997, 181)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Results Grid"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'panSolo
        '
        Me.panSolo.Controls.Add(Me.lblSoloCode)
        Me.panSolo.Controls.Add(Me.ToolStrip1)
        Me.panSolo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panSolo.Location = New System.Drawing.Point(3, 3)
        Me.panSolo.Name = "panSolo"
        Me.panSolo.Size = New System.Drawing.Size(991, 175)
        Me.panSolo.TabIndex = 45
        Me.panSolo.Visible = False
        '
        'lblSoloCode
        '
        Me.lblSoloCode.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblSoloCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSoloCode.Location = New System.Drawing.Point(0, 25)
        Me.lblSoloCode.Name = "lblSoloCode"
        Me.lblSoloCode.Size = New System.Drawing.Size(991, 150)
        Me.lblSoloCode.TabIndex = 2
        Me.lblSoloCode.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnSoloCopy, Me.ToolStripSeparator6, Me.btnPrintGrid})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(991, 25)
        Me.ToolStrip1.TabIndex = 1
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'btnSoloCopy
        '
        Me.btnSoloCopy.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnSoloCopy.Image = CType(resources.GetObject("btnSoloCopy.Image"), System.Drawing.Image)
        Me.btnSoloCopy.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnSoloCopy.Name = "btnSoloCopy"
        Me.btnSoloCopy.Size = New System.Drawing.Size(23, 22)
        Me.btnSoloCopy.Text = "ToolStripButton1"
        Me.btnSoloCopy.ToolTipText = "Copy"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(6, 25)
        '
        'btnPrintGrid
        '
        Me.btnPrintGrid.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnPrintGrid.Image = CType(resources.GetObject("btnPrintGrid.Image"), System.Drawing.Image)
        Me.btnPrintGrid.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnPrintGrid.Name = "btnPrintGrid"
        Me.btnPrintGrid.Size = New System.Drawing.Size(23, 22)
        Me.btnPrintGrid.Text = "ToolStripButton3"
        Me.btnPrintGrid.ToolTipText = "Print"
        '
        'dg
        '
        Me.dg.AllowUserToAddRows = False
        Me.dg.AllowUserToDeleteRows = False
        Me.dg.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dg.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dg.Location = New System.Drawing.Point(3, 3)
        Me.dg.Name = "dg"
        Me.dg.Size = New System.Drawing.Size(991, 175)
        Me.dg.TabIndex = 44
        '
        'tabQuality
        '
        Me.tabQuality.Controls.Add(Me.dgQuality)
        Me.tabQuality.Location = New System.Drawing.Point(4, 22)
        Me.tabQuality.Name = "tabQuality"
        Me.tabQuality.Padding = New System.Windows.Forms.Padding(3)
        Me.tabQuality.Size = New System.Drawing.Size(993, 180)
        Me.tabQuality.TabIndex = 2
        Me.tabQuality.Text = "Quality"
        Me.tabQuality.UseVisualStyleBackColor = True
        '
        'dgQuality
        '
        Me.dgQuality.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgQuality.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgQuality.Location = New System.Drawing.Point(3, 3)
        Me.dgQuality.Name = "dgQuality"
        Me.dgQuality.Size = New System.Drawing.Size(987, 174)
        Me.dgQuality.TabIndex = 45
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.GroupBox10)
        Me.TabPage4.Controls.Add(Me.ToolStrip2)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(993, 180)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Activity Log"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'GroupBox10
        '
        Me.GroupBox10.Controls.Add(Me.txtLog)
        Me.GroupBox10.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox10.Location = New System.Drawing.Point(3, 28)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Size = New System.Drawing.Size(987, 149)
        Me.GroupBox10.TabIndex = 4
        Me.GroupBox10.TabStop = False
        '
        'txtLog
        '
        Me.txtLog.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtLog.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtLog.Location = New System.Drawing.Point(3, 16)
        Me.txtLog.Name = "txtLog"
        Me.txtLog.Size = New System.Drawing.Size(981, 130)
        Me.txtLog.TabIndex = 0
        Me.txtLog.Text = ""
        '
        'ToolStrip2
        '
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnActivityCopy, Me.btnActivityCut, Me.btnActivitySave, Me.btnActivityPrint, Me.ToolStripSeparator2, Me.btnActivitySearch, Me.txtActivitySearch})
        Me.ToolStrip2.Location = New System.Drawing.Point(3, 3)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.Size = New System.Drawing.Size(987, 25)
        Me.ToolStrip2.TabIndex = 0
        Me.ToolStrip2.Text = "ToolStrip2"
        '
        'btnActivityCopy
        '
        Me.btnActivityCopy.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnActivityCopy.Image = CType(resources.GetObject("btnActivityCopy.Image"), System.Drawing.Image)
        Me.btnActivityCopy.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnActivityCopy.Name = "btnActivityCopy"
        Me.btnActivityCopy.Size = New System.Drawing.Size(23, 22)
        Me.btnActivityCopy.Text = "ToolStripButton1"
        Me.btnActivityCopy.ToolTipText = "Copy"
        '
        'btnActivityCut
        '
        Me.btnActivityCut.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnActivityCut.Image = CType(resources.GetObject("btnActivityCut.Image"), System.Drawing.Image)
        Me.btnActivityCut.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnActivityCut.Name = "btnActivityCut"
        Me.btnActivityCut.Size = New System.Drawing.Size(23, 22)
        Me.btnActivityCut.Text = "ToolStripButton1"
        Me.btnActivityCut.ToolTipText = "Cut"
        '
        'btnActivitySave
        '
        Me.btnActivitySave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnActivitySave.Image = CType(resources.GetObject("btnActivitySave.Image"), System.Drawing.Image)
        Me.btnActivitySave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnActivitySave.Name = "btnActivitySave"
        Me.btnActivitySave.Size = New System.Drawing.Size(23, 22)
        Me.btnActivitySave.Text = "ToolStripButton2"
        Me.btnActivitySave.ToolTipText = "Save"
        '
        'btnActivityPrint
        '
        Me.btnActivityPrint.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnActivityPrint.Image = CType(resources.GetObject("btnActivityPrint.Image"), System.Drawing.Image)
        Me.btnActivityPrint.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnActivityPrint.Name = "btnActivityPrint"
        Me.btnActivityPrint.Size = New System.Drawing.Size(23, 22)
        Me.btnActivityPrint.Text = "ToolStripButton3"
        Me.btnActivityPrint.ToolTipText = "Print"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'btnActivitySearch
        '
        Me.btnActivitySearch.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnActivitySearch.Image = CType(resources.GetObject("btnActivitySearch.Image"), System.Drawing.Image)
        Me.btnActivitySearch.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnActivitySearch.Name = "btnActivitySearch"
        Me.btnActivitySearch.Size = New System.Drawing.Size(23, 22)
        Me.btnActivitySearch.Text = "btnTableSearch"
        Me.btnActivitySearch.ToolTipText = "Find"
        '
        'txtActivitySearch
        '
        Me.txtActivitySearch.Name = "txtActivitySearch"
        Me.txtActivitySearch.Size = New System.Drawing.Size(150, 25)
        '
        'timFinished
        '
        Me.timFinished.Interval = 50
        '
        'tim1D
        '
        Me.tim1D.Interval = 400
        '
        'PrintDocument1
        '
        '
        'hlpHelp
        '
        Me.hlpHelp.HelpNamespace = "C:\Clients\Brimerel\VisionMate 96\VisionMate 96\bin\Release\VisionMate Help.chm"
        '
        'timStartScan
        '
        '
        'NotifyIcon1
        '
        Me.NotifyIcon1.BalloonTipIcon = System.Windows.Forms.ToolTipIcon.Info
        Me.NotifyIcon1.BalloonTipTitle = "Brimerel VisionMate High Speed 2D Scanner"
        Me.NotifyIcon1.ContextMenuStrip = Me.ContextMenuStrip1
        Me.NotifyIcon1.Icon = CType(resources.GetObject("NotifyIcon1.Icon"), System.Drawing.Icon)
        Me.NotifyIcon1.Text = "Brimerel VisionMate"
        Me.NotifyIcon1.Visible = True
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuShow})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(104, 26)
        '
        'mnuShow
        '
        Me.mnuShow.Name = "mnuShow"
        Me.mnuShow.Size = New System.Drawing.Size(103, 22)
        Me.mnuShow.Text = "Show"
        '
        'PrintDialog1
        '
        Me.PrintDialog1.UseEXDialog = True
        '
        'timNuncDelay
        '
        '
        'timLinear
        '
        '
        'timRemotingServer
        '
        '
        'timROI
        '
        '
        'timCPU
        '
        '
        'timWobble
        '
        '
        'frmSmartScan
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoValidate = System.Windows.Forms.AutoValidate.EnableAllowFocusChange
        Me.ClientSize = New System.Drawing.Size(1009, 637)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frmSmartScan"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.WindowsDefaultBounds
        Me.Text = "VisionMate High Speed 2D Scanner"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.SplitContainer4.Panel2.ResumeLayout(False)
        Me.SplitContainer4.ResumeLayout(False)
        Me.SplitContainer5.Panel1.ResumeLayout(False)
        Me.SplitContainer5.Panel1.PerformLayout()
        Me.SplitContainer5.Panel2.ResumeLayout(False)
        Me.SplitContainer5.Panel2.PerformLayout()
        Me.SplitContainer5.ResumeLayout(False)
        Me.boxExpected.ResumeLayout(False)
        Me.boxExpected.PerformLayout()
        CType(Me.numRows, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numCols, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        Me.SplitContainer2.ResumeLayout(False)
        Me.SplitContainer3.Panel1.ResumeLayout(False)
        Me.SplitContainer3.Panel2.ResumeLayout(False)
        Me.SplitContainer3.ResumeLayout(False)
        Me.pHide.ResumeLayout(False)
        CType(Me.picBrimerel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picROI, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picSmartScan, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mvSmart, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabExport.ResumeLayout(False)
        Me.tabCamConfig.ResumeLayout(False)
        Me.tabCSV.ResumeLayout(False)
        Me.tabVMCSV.ResumeLayout(False)
        Me.tabXL.ResumeLayout(False)
        Me.tabVP.ResumeLayout(False)
        Me.tabSingleTube.ResumeLayout(False)
        Me.tabXML.ResumeLayout(False)
        Me.tabODBC.ResumeLayout(False)
        Me.tabTCP.ResumeLayout(False)
        Me.tabTCPIPLog.ResumeLayout(False)
        Me.SplitContainer6.Panel1.ResumeLayout(False)
        Me.SplitContainer6.Panel1.PerformLayout()
        Me.SplitContainer6.Panel2.ResumeLayout(False)
        Me.SplitContainer6.Panel2.PerformLayout()
        Me.SplitContainer6.ResumeLayout(False)
        Me.tab1DConfig.ResumeLayout(False)
        Me.tabQC.ResumeLayout(False)
        Me.tabResults.ResumeLayout(False)
        Me.tabResults.PerformLayout()
        Me.ToolStrip3.ResumeLayout(False)
        Me.ToolStrip3.PerformLayout()
        Me.tabUsers.ResumeLayout(False)
        Me.tabUsers.PerformLayout()
        Me.tab1D.ResumeLayout(False)
        CType(Me.mv1D, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabCOM.ResumeLayout(False)
        Me.tabActiveX.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        CType(Me.mvSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mvSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.panSolo.ResumeLayout(False)
        Me.panSolo.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        CType(Me.dg, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabQuality.ResumeLayout(False)
        CType(Me.dgQuality, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        Me.GroupBox10.ResumeLayout(False)
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
