' Declares the state shared across the partial frmSmartScan form: designer controls and timers,
' Boolean flags for scanning, login, rack sensing, single-tube and TCP/IP requests, one
' cCameraConfig per rack manufacturer and size, result grids, and helpers for export, ports and
' remoting. Because the class is Partial and marked DesignerGenerated, these fields belong to the
' same frmSmartScan type as its other parts, whose members read and set them; nothing in this part
' runs on its own. Class-level Dim fields are Private, so only this class reaches them, while the
' Friend WithEvents controls are visible across the assembly and can be wired to handlers with
' Handles clauses.
Imports System.Net.Sockets
Imports System.IO.Ports
Imports Microsoft.Win32
Imports System.Management
Imports System.IO
Imports System.Xml
Imports Microsoft.Data.Odbc
Imports System.Data.Odbc
Imports GemBox.Spreadsheet
Imports System.Threading
Imports System.Runtime.Remoting
Imports System.Runtime.Remoting.Channels
Imports System.Runtime.Remoting.Channels.Tcp
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmSmartScan
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets any method of the class name these controls in a Handles clause; assigning a
    ''' new object to one of these fields unhooks the handlers from the old object and attaches them
    ''' to the new one.
    ''' </summary>
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txtTCPLog As System.Windows.Forms.TextBox
    Friend WithEvents cboRackSize As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' timStartScan, timSingleDecode and timTCP are Windows Forms timers, so their Tick handlers
    ''' run on the UI thread and may touch controls directly, unlike code running on ServerThread.
    ''' </summary>
    Friend WithEvents timStartScan As System.Windows.Forms.Timer
    Friend WithEvents lblLoadedRack As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents btnSingleTubeMode As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents mnuSingleTubeConfig As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents timSingleDecode As System.Windows.Forms.Timer
    Friend WithEvents timTCP As System.Windows.Forms.Timer
    Friend WithEvents picBrimerel As System.Windows.Forms.PictureBox
    Friend WithEvents picSmartScan As System.Windows.Forms.PictureBox
    Friend WithEvents panSolo As System.Windows.Forms.Panel
    Friend WithEvents lblSoloCode As System.Windows.Forms.Label
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents btnSoloCopy As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuEnableAutoScan As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuStartScan As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pgXML As System.Windows.Forms.PropertyGrid
    Friend WithEvents lblExpectedTubes As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents NoReadNoTubeTextToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents txtNoReadText As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents NoTubeTextToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents txtNoTubeText As System.Windows.Forms.ToolStripTextBox
    ''' <summary>
    ''' mvSmart and mv1D share the AxElvoNo.AxElvoNo type, so they expose the same members and
    ''' events, and one handler can serve both if its Handles clause lists both.
    ''' </summary>
    Friend WithEvents mvSmart As AxElvoNo.AxElvoNo
    Friend WithEvents mv1D As AxElvoNo.AxElvoNo
    Friend WithEvents mnuRackID As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRackIDBefore As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRackIDAfter As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRackIDDate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRackIDTCPIP As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRackID1D As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRackIDFixed As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents txtRackIDFixed As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents mnuExportEnableTCPIP As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExpectedRackOrientationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuShowWrongOrientation As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOptionsViewTCPIP As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEnableExpectedNoTubes As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOptionsQC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOptions1D As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents boxExpected As System.Windows.Forms.GroupBox
    Friend WithEvents txtExpectedVariable As System.Windows.Forms.TextBox
    Friend WithEvents radExpectedVariable As System.Windows.Forms.RadioButton
    Friend WithEvents mnuOptionsGlobalSettings As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UtilitiesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOpenCurrentConfig As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOpenProgramData As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOpenTraceFolder As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEnableTracing As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblWarnMouseHoles As System.Windows.Forms.Label
    Friend WithEvents mnuA1TopLeft As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuA1BottomRight As System.Windows.Forms.ToolStripMenuItem

#Region "Scanner Declarations"
    ''' <summary>
    ''' A class-level Dim is Private, and as a Boolean it starts False until code sets it.
    ''' </summary>
    Dim bScannerConnected As Boolean
#End Region

#Region "AB1860 Laser Control"
    ''' <summary>
    ''' Both device names are constants fixed at compile time and cannot be changed at run time.
    ''' </summary>
    Const AB1860NAME As String = "USB Video Device"
    Const AB1860NAMEOLD As String = "USB2.0 PC Camera"
#End Region

#Region "New Autoscan Declarations"
    Private blGettingMeans As Boolean
    Private blMeanFinished As Boolean
#End Region

#Region "CPU Usage Declarations & Marshalling to higher Privilege"
    ''' <summary>
    ''' oPerf1 is Nothing until a PerformanceCounter is created and assigned to it; iCPU is declared
    ''' Double despite its i prefix, so it keeps fractional values.
    ''' </summary>
    Dim oPerf1 As System.Diagnostics.PerformanceCounter
    Dim iCPU As Double
#End Region

#Region "Archive Declarations"
    Dim sCurrentArchive As String
#End Region

#Region "New BL1000 Declarations"
    Dim iCexCount As Integer
    Dim iDecoderFrameCount As Integer
#End Region

#Region "Print Declarations"
    Dim sPrint As String
#End Region

#Region "Set ROI Declarations"
    Private blSettingROI As Boolean
#End Region

#Region "Scanning Declarations"
    Private blScanning As Boolean
    ''' <summary>
    ''' Holds an fRackOnScanner instance; it stays Nothing until one is assigned.
    ''' </summary>
    Private fRemoveRack As fRackOnScanner
#End Region

#Region "User Declarations"
    Private blLoggedIn As Boolean
    Private blLoginOk As Boolean
#End Region

#Region "Rack Sensing Declarations"
    ''' <summary>
    ''' All three start at their defaults, False and 0, when the form is constructed.
    ''' </summary>
    Private blStartUpComplete As Boolean
    Private blRackSensed As Boolean
    Private iLastRackType As Integer
#End Region

#Region "New Auto Scan TCP/IP Declarations"
    ''' <summary>
    ''' Like the flags in the TCP/IP server socket region, these are plain Boolean fields that start
    ''' False.
    ''' </summary>
    Private blTCPStart As Boolean
    Private blTCPGetData As Boolean
    Private blTCPGetHWStatus As Boolean
    Private blTCPReset As Boolean
#End Region

#Region "Solo Mode Declarations"
    Private blSoloMode As Boolean
    Private sSoloCode As String
    Private blSingleTimeOut As Boolean
    Private sSingleLastCode As String
#End Region

#Region "Admin Declarations"
    Dim blAdmin As Boolean

#End Region

#Region "User Declarations"
    Dim oUsers As cUsers
    Dim sTCPMessage As String
#End Region

    Dim blRackDetected As Boolean

#Region "ODBC Declaration"
    Dim oODBC As cODBCConnection
#End Region

#Region "1D Config Declarations"
    Dim o1DConfig As c1DConfig
#End Region

#Region "Camera Configuration Declarations"
    'Holds all scan formats in memory

    Dim oCamConfigAbgene96 As cCameraConfig
    ''' <summary>
    ''' Together with oCamConfigAbgene96 above, there are six 96-position configurations (Matrix has
    ''' an extra Glass variant), five each for 48 and 24 positions, and one Solo configuration.
    ''' </summary>
    Dim oCamConfigMatrix96 As cCameraConfig
    Dim oCamConfigMatrix96Glass As cCameraConfig
    Dim oCamConfigNunc96 As cCameraConfig
    Dim oCamConfigOther96 As cCameraConfig
    Dim oCamConfigRemp96 As cCameraConfig
    Dim oCamConfigAbgene48 As cCameraConfig
    Dim oCamConfigMatrix48 As cCameraConfig
    Dim oCamConfigNunc48 As cCameraConfig
    Dim oCamConfigOther48 As cCameraConfig
    Dim oCamConfigRemp48 As cCameraConfig
    Dim oCamConfigAbgene24 As cCameraConfig
    Dim oCamConfigMatrix24 As cCameraConfig
    Dim oCamConfigNunc24 As cCameraConfig
    Dim oCamConfigOther24 As cCameraConfig
    Dim oCamConfigRemp24 As cCameraConfig
    Dim oCamConfigSolo As cCameraConfig
    ''' <summary>
    ''' oCamConfigCurrent is declared separately from the per-format fields, so it can be pointed at
    ''' whichever of them applies.
    ''' </summary>
    Dim oCamConfigCurrent As cCameraConfig
#End Region

#Region "Result Arrays for each Format"
    ''' <summary>
    ''' The three grids are declared without bounds, so each is Nothing until a ReDim or assignment
    ''' sizes it, and indexing one before that throws a NullReferenceException.
    ''' </summary>
    Dim aRack(,) As String
    Dim aRackDensity(,) As Integer
    Dim aContrast(,) As Double
#End Region

#Region "Timer Tick Counts"
    Dim iTickStart As Integer
    Dim iTickStop As Integer
    Dim blFinished As Boolean
#End Region

#Region "No Reads / Quality Score"
    ''' <summary>
    ''' These counters are Integers that start at 0 and are not reset by anything in this
    ''' declaration.
    ''' </summary>
    Dim iNoTubes As Integer
    Dim iNoReads As Integer
    Dim iReads As Integer
    Dim iMasterSerial As Integer
#End Region

#Region "Rack ID Declarations"
    Dim blAskForRackID As Boolean
#End Region

#Region "Snapshot Counter Declaration"
    ''' <summary>
    ''' With no As clause this field is typed Object under Option Strict Off, starts as Nothing, and
    ''' arithmetic on it is resolved at run time.
    ''' </summary>
    Dim iFrameCount
#End Region

#Region "Resize Declarations"
    Dim blSet As Boolean

#End Region

#Region "CSV Export Declarations"
    Private oCSV As cCSV
    Private oVMCSV As cVMCSV
    Private oUpgradeInfo As cUpgradeInfo
#End Region

#Region "XML Export Declarations"
    Private oXML As cXML
#End Region

#Region "COM Port"
    Private oCOMPort As cCOMPort
#End Region

#Region "Solo Mode Class"
    Private oSingleTube As cWedgeSingle
#End Region

#Region "Excel Export Declarations"
    Private oXL As cXL
#End Region

#Region "TCP Server Threading Declaration"
    ''' <summary>
    ''' Code running on this thread must not touch the form's controls directly; Windows Forms
    ''' requires control access from the UI thread, for example through Invoke.
    ''' </summary>
    Private ServerThread As Threading.Thread
#End Region

#Region "TCP / IP Server Socket Handling Declarations"

    Private blTCPGetRack As Boolean
    Private blTCPSendData As Boolean
    Private blTCPSetRack As Boolean
    Private sTCPRack As String
    Private blTCPStartScan As Boolean
    Private blTCPReconnect As Boolean
#End Region

#Region "1D Declarations"
    Dim s1DRackID As String
    Dim i1DCodeType As Integer
    Dim bl1DGotCode As Boolean
#End Region

#Region "TCP/IP Variables to upgraded from config on new backwards compatible xml config file"
    ''' <summary>
    ''' sIPPort is a String, so it has to be converted before it can be used as a numeric port;
    ''' iIPExpTubes, iIPRows and iIPCols are already Integers.
    ''' </summary>
    Dim sIPAddress As String
    Dim sIPPort As String
    Dim sIPRackID As String
    Dim blIPEnableAutoScan As Boolean
    Dim blIPEnableExpTubes As Boolean
    Dim iIPExpTubes As Integer
    Dim sIPManufacturer As String
    Dim iIPRows As Integer
    Dim iIPCols As Integer
#End Region

#Region "Remoting Declarations"
    Private blRemotingStart As Boolean
    Private blRemotingShutdown As Boolean
#End Region

#Region "Region of Interest"
    'Setting of ROIs
    Dim frameWidth As Single
    ''' <summary>
    ''' frameWidth and frameHeight are Single, matching the RectangleF fields below, so rectangle
    ''' arithmetic stays in floating point.
    ''' </summary>
    Dim frameHeight As Single
    Dim sScannerDevice As String

    ' The rectangle to display.
    Dim DragRect As RectangleF
    Dim DragRectTest As RectangleF

    ' Its adornments.
    Dim Adornments() As RectangleF

    ''' <summary>
    ''' Adornments and Grid are arrays with no size here, so they are Nothing until sized or
    ''' assigned.
    ''' </summary>
    Dim Grid() As RectangleF

    ' Mouse information.
    Dim MouseInRect As Boolean
    Dim RectDragging As Boolean
    Dim RectResizing As Boolean
    Dim ActiveAdornment As Integer
    ''' <summary>
    ''' MousePos is a Point with Integer coordinates, unlike the Single coordinates of the
    ''' RectangleF fields.
    ''' </summary>
    Dim MousePos As Point

    ''' <summary>
    ''' SolidBrush and Pen implement IDisposable and hold GDI+ resources, so each one created for
    ''' these fields has to be disposed.
    ''' </summary>
    Dim BackBrush As SolidBrush

    Dim LinePen() As Pen
#End Region

#Region "Hardware Check Flag"
    Private blhardwarecheckfailed As Boolean
#End Region

#Region "Graph Loading Event"
    ''' <summary>
    ''' Raising GraphLoaded when no handler is attached does nothing in Visual Basic, so the raise
    ''' needs no null check.
    ''' </summary>
    Public Event GraphLoaded As GraphLoadedEventHandler
#End Region

#Region "Decode Settings"
    Dim iChangeDecodeMode As Integer
#End Region

#Region "Remoting Message Holder"
    Dim sRemoteMessage As String
    ' Held while one remote message is handled, so that another cannot overwrite sRemoteMessage.
    Private ReadOnly oRemoteMessageLock As New Object
#End Region

    ''' <summary>
    ''' Declared with the interface type IVMControl.IVMControl, so any object implementing that
    ''' interface can be assigned to it.
    ''' </summary>
    Dim server As IVMControl.IVMControl
End Class
