Imports System.Timers
Imports System.Threading
Imports System.ComponentModel


Partial Public Class frmGDS

    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGDS))
        Dim AxisCustomDivision1 As NationalInstruments.UI.AxisCustomDivision = New NationalInstruments.UI.AxisCustomDivision()
        Dim AxisCustomDivision2 As NationalInstruments.UI.AxisCustomDivision = New NationalInstruments.UI.AxisCustomDivision()
        Dim AxisCustomDivision3 As NationalInstruments.UI.AxisCustomDivision = New NationalInstruments.UI.AxisCustomDivision()
        Dim AxisCustomDivision4 As NationalInstruments.UI.AxisCustomDivision = New NationalInstruments.UI.AxisCustomDivision()
        Dim AxisCustomDivision5 As NationalInstruments.UI.AxisCustomDivision = New NationalInstruments.UI.AxisCustomDivision()
        Dim AxisCustomDivision6 As NationalInstruments.UI.AxisCustomDivision = New NationalInstruments.UI.AxisCustomDivision()
        Dim AxisCustomDivision7 As NationalInstruments.UI.AxisCustomDivision = New NationalInstruments.UI.AxisCustomDivision()
        Dim AxisCustomDivision8 As NationalInstruments.UI.AxisCustomDivision = New NationalInstruments.UI.AxisCustomDivision()
        Dim AxisCustomDivision9 As NationalInstruments.UI.AxisCustomDivision = New NationalInstruments.UI.AxisCustomDivision()
        Dim AxisCustomDivision10 As NationalInstruments.UI.AxisCustomDivision = New NationalInstruments.UI.AxisCustomDivision()
        Dim AxisCustomDivision11 As NationalInstruments.UI.AxisCustomDivision = New NationalInstruments.UI.AxisCustomDivision()
        Dim AxisCustomDivision12 As NationalInstruments.UI.AxisCustomDivision = New NationalInstruments.UI.AxisCustomDivision()
        Dim AxisCustomDivision13 As NationalInstruments.UI.AxisCustomDivision = New NationalInstruments.UI.AxisCustomDivision()
        Dim AxisCustomDivision14 As NationalInstruments.UI.AxisCustomDivision = New NationalInstruments.UI.AxisCustomDivision()
        Dim AxisCustomDivision15 As NationalInstruments.UI.AxisCustomDivision = New NationalInstruments.UI.AxisCustomDivision()
        Dim AxisCustomDivision16 As NationalInstruments.UI.AxisCustomDivision = New NationalInstruments.UI.AxisCustomDivision()
        Dim AxisCustomDivision17 As NationalInstruments.UI.AxisCustomDivision = New NationalInstruments.UI.AxisCustomDivision()
        Dim AxisCustomDivision18 As NationalInstruments.UI.AxisCustomDivision = New NationalInstruments.UI.AxisCustomDivision()
        Dim AxisCustomDivision19 As NationalInstruments.UI.AxisCustomDivision = New NationalInstruments.UI.AxisCustomDivision()
        Dim AxisCustomDivision20 As NationalInstruments.UI.AxisCustomDivision = New NationalInstruments.UI.AxisCustomDivision()
        Dim AxisCustomDivision21 As NationalInstruments.UI.AxisCustomDivision = New NationalInstruments.UI.AxisCustomDivision()
        Dim AxisCustomDivision22 As NationalInstruments.UI.AxisCustomDivision = New NationalInstruments.UI.AxisCustomDivision()
        Dim AxisCustomDivision23 As NationalInstruments.UI.AxisCustomDivision = New NationalInstruments.UI.AxisCustomDivision()
        Dim AxisCustomDivision24 As NationalInstruments.UI.AxisCustomDivision = New NationalInstruments.UI.AxisCustomDivision()
        Dim AxisCustomDivision25 As NationalInstruments.UI.AxisCustomDivision = New NationalInstruments.UI.AxisCustomDivision()
        Dim AxisCustomDivision26 As NationalInstruments.UI.AxisCustomDivision = New NationalInstruments.UI.AxisCustomDivision()
        Dim AxisCustomDivision27 As NationalInstruments.UI.AxisCustomDivision = New NationalInstruments.UI.AxisCustomDivision()
        Dim AxisCustomDivision28 As NationalInstruments.UI.AxisCustomDivision = New NationalInstruments.UI.AxisCustomDivision()
        Dim AxisCustomDivision29 As NationalInstruments.UI.AxisCustomDivision = New NationalInstruments.UI.AxisCustomDivision()
        Dim AxisCustomDivision30 As NationalInstruments.UI.AxisCustomDivision = New NationalInstruments.UI.AxisCustomDivision()
        Dim AxisCustomDivision31 As NationalInstruments.UI.AxisCustomDivision = New NationalInstruments.UI.AxisCustomDivision()
        Dim AxisCustomDivision32 As NationalInstruments.UI.AxisCustomDivision = New NationalInstruments.UI.AxisCustomDivision()
        Dim AxisCustomDivision33 As NationalInstruments.UI.AxisCustomDivision = New NationalInstruments.UI.AxisCustomDivision()
        Dim AxisCustomDivision34 As NationalInstruments.UI.AxisCustomDivision = New NationalInstruments.UI.AxisCustomDivision()
        Dim AxisCustomDivision35 As NationalInstruments.UI.AxisCustomDivision = New NationalInstruments.UI.AxisCustomDivision()
        Me.tabDSO = New System.Windows.Forms.TabControl()
        Me.pageConnect = New System.Windows.Forms.TabPage()
        Me.cbSim = New System.Windows.Forms.CheckBox()
        Me.txtTest = New System.Windows.Forms.TextBox()
        Me.pbScan2 = New System.Windows.Forms.Button()
        Me.imglistGDS = New System.Windows.Forms.ImageList(Me.components)
        Me.lblSerial = New System.Windows.Forms.Label()
        Me.lblFirmVer = New System.Windows.Forms.Label()
        Me.lblSoftVer = New System.Windows.Forms.Label()
        Me.picLogo = New System.Windows.Forms.PictureBox()
        Me.lblModel = New System.Windows.Forms.Label()
        Me.lblGW = New System.Windows.Forms.LinkLabel()
        Me.listDSO = New System.Windows.Forms.ListBox()
        Me.pbScan = New System.Windows.Forms.Button()
        Me.pageDisplay = New System.Windows.Forms.TabPage()
        Me.rbPortrait = New System.Windows.Forms.RadioButton()
        Me.rbLandscape = New System.Windows.Forms.RadioButton()
        Me.imgVirtual = New System.Windows.Forms.PictureBox()
        Me.gbInkSaver = New System.Windows.Forms.GroupBox()
        Me.pbSendMail = New System.Windows.Forms.Button()
        Me.rbInkSaverYes = New System.Windows.Forms.RadioButton()
        Me.rbInkSaverNo = New System.Windows.Forms.RadioButton()
        Me.gbRec = New System.Windows.Forms.GroupBox()
        Me.rbImage = New System.Windows.Forms.RadioButton()
        Me.rbFull = New System.Windows.Forms.RadioButton()
        Me.pbCopyImg = New System.Windows.Forms.Button()
        Me.pbCopyTxt = New System.Windows.Forms.Button()
        Me.pbSaveAsTxt = New System.Windows.Forms.Button()
        Me.pbVirtualPanel = New System.Windows.Forms.Button()
        Me.pictureDSO = New System.Windows.Forms.PictureBox()
        Me.pageData = New System.Windows.Forms.TabPage()
        Me.pbTraceForm = New System.Windows.Forms.Button()
        Me.cbLM = New System.Windows.Forms.CheckBox()
        Me.lblWavePos = New System.Windows.Forms.Label()
        Me.pbWaveDown = New System.Windows.Forms.Button()
        Me.pbWaveUp = New System.Windows.Forms.Button()
        Me.gbH = New System.Windows.Forms.GroupBox()
        Me.pbPlotLeft = New System.Windows.Forms.Button()
        Me.pbPlotRight = New System.Windows.Forms.Button()
        Me.pbRoomIn = New System.Windows.Forms.Button()
        Me.pbClear = New System.Windows.Forms.Button()
        Me.pbLoadData = New System.Windows.Forms.Button()
        Me.lsvStatus = New System.Windows.Forms.ListView()
        Me.lblLeft = New System.Windows.Forms.Label()
        Me.lblRight = New System.Windows.Forms.Label()
        Me.cbCursor = New System.Windows.Forms.CheckBox()
        Me.trackPlot = New System.Windows.Forms.TrackBar()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.pbCH10 = New System.Windows.Forms.Button()
        Me.pbCH9 = New System.Windows.Forms.Button()
        Me.pbCH8 = New System.Windows.Forms.Button()
        Me.pbCH7 = New System.Windows.Forms.Button()
        Me.pbCH6 = New System.Windows.Forms.Button()
        Me.pbCH5 = New System.Windows.Forms.Button()
        Me.pbCH4 = New System.Windows.Forms.Button()
        Me.pbCH3 = New System.Windows.Forms.Button()
        Me.pbCH2 = New System.Windows.Forms.Button()
        Me.pbCH1 = New System.Windows.Forms.Button()
        Me.cb10 = New System.Windows.Forms.CheckBox()
        Me.cb1 = New System.Windows.Forms.CheckBox()
        Me.cb9 = New System.Windows.Forms.CheckBox()
        Me.cb8 = New System.Windows.Forms.CheckBox()
        Me.cb7 = New System.Windows.Forms.CheckBox()
        Me.cb6 = New System.Windows.Forms.CheckBox()
        Me.cb5 = New System.Windows.Forms.CheckBox()
        Me.cb4 = New System.Windows.Forms.CheckBox()
        Me.cb3 = New System.Windows.Forms.CheckBox()
        Me.cb2 = New System.Windows.Forms.CheckBox()
        Me.gbSource = New System.Windows.Forms.GroupBox()
        Me.pBarCH4 = New System.Windows.Forms.ProgressBar()
        Me.pBarCH3 = New System.Windows.Forms.ProgressBar()
        Me.pBarCH2 = New System.Windows.Forms.ProgressBar()
        Me.pBarCH1 = New System.Windows.Forms.ProgressBar()
        Me.cbCH4 = New System.Windows.Forms.CheckBox()
        Me.cbCH3 = New System.Windows.Forms.CheckBox()
        Me.cbCH2 = New System.Windows.Forms.CheckBox()
        Me.cbCH1 = New System.Windows.Forms.CheckBox()
        Me.waveDSO = New NationalInstruments.UI.WindowsForms.WaveformGraph()
        Me.XyPointAnnotation1 = New NationalInstruments.UI.XYPointAnnotation()
        Me.X_500 = New NationalInstruments.UI.XAxis()
        Me.axisY = New NationalInstruments.UI.YAxis()
        Me.XyPointAnnotation2 = New NationalInstruments.UI.XYPointAnnotation()
        Me.XyPointAnnotation3 = New NationalInstruments.UI.XYPointAnnotation()
        Me.XyPointAnnotation4 = New NationalInstruments.UI.XYPointAnnotation()
        Me.XyPointAnnotation5 = New NationalInstruments.UI.XYPointAnnotation()
        Me.plot1 = New NationalInstruments.UI.WaveformPlot()
        Me.plot2 = New NationalInstruments.UI.WaveformPlot()
        Me.X_5000 = New NationalInstruments.UI.XAxis()
        Me.plot3 = New NationalInstruments.UI.WaveformPlot()
        Me.X_12500 = New NationalInstruments.UI.XAxis()
        Me.plot4 = New NationalInstruments.UI.WaveformPlot()
        Me.X_25000 = New NationalInstruments.UI.XAxis()
        Me.plot5 = New NationalInstruments.UI.WaveformPlot()
        Me.plot6 = New NationalInstruments.UI.WaveformPlot()
        Me.plot7 = New NationalInstruments.UI.WaveformPlot()
        Me.plot8 = New NationalInstruments.UI.WaveformPlot()
        Me.plot9 = New NationalInstruments.UI.WaveformPlot()
        Me.plot10 = New NationalInstruments.UI.WaveformPlot()
        Me.plotRoom = New NationalInstruments.UI.WaveformPlot()
        Me.X_250 = New NationalInstruments.UI.XAxis()
        Me.X_1000 = New NationalInstruments.UI.XAxis()
        Me.X_1250 = New NationalInstruments.UI.XAxis()
        Me.X_2500 = New NationalInstruments.UI.XAxis()
        Me.X_4000 = New NationalInstruments.UI.XAxis()
        Me.X_6250 = New NationalInstruments.UI.XAxis()
        Me.X_10000 = New NationalInstruments.UI.XAxis()
        Me.X_Room = New NationalInstruments.UI.XAxis()
        Me.X_1M = New NationalInstruments.UI.XAxis()
        Me.X_2M = New NationalInstruments.UI.XAxis()
        Me.cbSameAsScope = New System.Windows.Forms.CheckBox()
        Me.gbSameAsScope = New System.Windows.Forms.GroupBox()
        Me.cbPosition = New System.Windows.Forms.CheckBox()
        Me.cbTimeBase = New System.Windows.Forms.CheckBox()
        Me.pageCommand = New System.Windows.Forms.TabPage()
        Me.pbLoadCmd = New System.Windows.Forms.Button()
        Me.cbRepeat = New System.Windows.Forms.CheckBox()
        Me.lsvCmd = New System.Windows.Forms.ListView()
        Me.pbSaveCmd = New System.Windows.Forms.Button()
        Me.imglistDSO = New System.Windows.Forms.ImageList(Me.components)
        Me.pbClrCmd = New System.Windows.Forms.Button()
        Me.pbRunCmd = New System.Windows.Forms.Button()
        Me.lblCmd = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblCmdTip = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblCmdDes = New System.Windows.Forms.Label()
        Me.txtCmd = New System.Windows.Forms.TextBox()
        Me.cmdSend = New System.Windows.Forms.Button()
        Me.lblQuery = New System.Windows.Forms.Label()
        Me.lblCmdHead = New System.Windows.Forms.Label()
        Me.cmdQuery = New System.Windows.Forms.Button()
        Me.treeCmd = New System.Windows.Forms.TreeView()
        Me.pbDown = New System.Windows.Forms.Button()
        Me.pbUp = New System.Windows.Forms.Button()
        Me.pbRemove = New System.Windows.Forms.Button()
        Me.pbPut = New System.Windows.Forms.Button()
        Me.pageLM = New System.Windows.Forms.TabPage()
        Me.pbLMCH4 = New System.Windows.Forms.Button()
        Me.pbLMCH3 = New System.Windows.Forms.Button()
        Me.pbLMCH2 = New System.Windows.Forms.Button()
        Me.pbLMCH1 = New System.Windows.Forms.Button()
        Me.pBarLMCH4 = New System.Windows.Forms.ProgressBar()
        Me.pBarLMCH3 = New System.Windows.Forms.ProgressBar()
        Me.cbLMCH3 = New System.Windows.Forms.CheckBox()
        Me.cbLMCH4 = New System.Windows.Forms.CheckBox()
        Me.lblDelta = New System.Windows.Forms.Label()
        Me.pbLMLoad = New System.Windows.Forms.Button()
        Me.pBarLMCH2 = New System.Windows.Forms.ProgressBar()
        Me.pBarLMCH1 = New System.Windows.Forms.ProgressBar()
        Me.cbLMCH1 = New System.Windows.Forms.CheckBox()
        Me.cbLMCH2 = New System.Windows.Forms.CheckBox()
        Me.pbRange = New System.Windows.Forms.Button()
        Me.pbZoom = New System.Windows.Forms.Button()
        Me.pbOriginal = New System.Windows.Forms.Button()
        Me.pbCursor = New System.Windows.Forms.Button()
        Me.pbPan = New System.Windows.Forms.Button()
        Me.waveLongMemory = New NationalInstruments.UI.WindowsForms.WaveformGraph()
        Me.XyCursor1 = New NationalInstruments.UI.XYCursor()
        Me.LMPlot1 = New NationalInstruments.UI.WaveformPlot()
        Me.X = New NationalInstruments.UI.XAxis()
        Me.Y1 = New NationalInstruments.UI.YAxis()
        Me.XyCursor2 = New NationalInstruments.UI.XYCursor()
        Me.LMPlot2 = New NationalInstruments.UI.WaveformPlot()
        Me.Y2 = New NationalInstruments.UI.YAxis()
        Me.LMPlot3 = New NationalInstruments.UI.WaveformPlot()
        Me.Y3 = New NationalInstruments.UI.YAxis()
        Me.LMPlot4 = New NationalInstruments.UI.WaveformPlot()
        Me.Y4 = New NationalInstruments.UI.YAxis()
        Me.pageLA = New System.Windows.Forms.TabPage()
        Me.pBarLoadLA = New System.Windows.Forms.ProgressBar()
        Me.pbLA = New System.Windows.Forms.Button()
        Me.pBarLA = New System.Windows.Forms.ProgressBar()
        Me.cbLA = New System.Windows.Forms.CheckBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.pbLACursor = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.pbLACH4 = New System.Windows.Forms.Button()
        Me.pbLACH3 = New System.Windows.Forms.Button()
        Me.pbLACH2 = New System.Windows.Forms.Button()
        Me.pbLACH1 = New System.Windows.Forms.Button()
        Me.pBarLACH4 = New System.Windows.Forms.ProgressBar()
        Me.pBarLACH3 = New System.Windows.Forms.ProgressBar()
        Me.pBarLACH2 = New System.Windows.Forms.ProgressBar()
        Me.pBarLACH1 = New System.Windows.Forms.ProgressBar()
        Me.cbLACH4 = New System.Windows.Forms.CheckBox()
        Me.cbLACH3 = New System.Windows.Forms.CheckBox()
        Me.cbLACH2 = New System.Windows.Forms.CheckBox()
        Me.cbLACH1 = New System.Windows.Forms.CheckBox()
        Me.pbLAImport = New System.Windows.Forms.Button()
        Me.lblProcess = New System.Windows.Forms.Label()
        Me.cbLongMem = New System.Windows.Forms.CheckBox()
        Me.waveLA = New NationalInstruments.UI.WindowsForms.WaveformGraph()
        Me.cmLA = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.miLA0 = New System.Windows.Forms.ToolStripMenuItem()
        Me.miLA1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.miLA2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.miLA3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.miLA4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.miLA5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.miLA6 = New System.Windows.Forms.ToolStripMenuItem()
        Me.miLA7 = New System.Windows.Forms.ToolStripMenuItem()
        Me.miLA8 = New System.Windows.Forms.ToolStripMenuItem()
        Me.miLA9 = New System.Windows.Forms.ToolStripMenuItem()
        Me.miLA10 = New System.Windows.Forms.ToolStripMenuItem()
        Me.miLA11 = New System.Windows.Forms.ToolStripMenuItem()
        Me.miLA13 = New System.Windows.Forms.ToolStripMenuItem()
        Me.miLA12 = New System.Windows.Forms.ToolStripMenuItem()
        Me.miLA14 = New System.Windows.Forms.ToolStripMenuItem()
        Me.miLA15 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.CH1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.CH2ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CH3ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CH4ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.curLA1 = New NationalInstruments.UI.XYCursor()
        Me.plotCH1 = New NationalInstruments.UI.WaveformPlot()
        Me.XLA = New NationalInstruments.UI.XAxis()
        Me.Y1LA = New NationalInstruments.UI.YAxis()
        Me.curLA2 = New NationalInstruments.UI.XYCursor()
        Me.WaveformPlot1 = New NationalInstruments.UI.WaveformPlot()
        Me.YLA = New NationalInstruments.UI.YAxis()
        Me.curLA = New NationalInstruments.UI.XYCursor()
        Me.WaveformPlot2 = New NationalInstruments.UI.WaveformPlot()
        Me.WaveformPlot3 = New NationalInstruments.UI.WaveformPlot()
        Me.WaveformPlot4 = New NationalInstruments.UI.WaveformPlot()
        Me.WaveformPlot5 = New NationalInstruments.UI.WaveformPlot()
        Me.WaveformPlot6 = New NationalInstruments.UI.WaveformPlot()
        Me.WaveformPlot7 = New NationalInstruments.UI.WaveformPlot()
        Me.WaveformPlot8 = New NationalInstruments.UI.WaveformPlot()
        Me.WaveformPlot9 = New NationalInstruments.UI.WaveformPlot()
        Me.WaveformPlot10 = New NationalInstruments.UI.WaveformPlot()
        Me.WaveformPlot11 = New NationalInstruments.UI.WaveformPlot()
        Me.WaveformPlot12 = New NationalInstruments.UI.WaveformPlot()
        Me.WaveformPlot13 = New NationalInstruments.UI.WaveformPlot()
        Me.WaveformPlot14 = New NationalInstruments.UI.WaveformPlot()
        Me.WaveformPlot15 = New NationalInstruments.UI.WaveformPlot()
        Me.WaveformPlot16 = New NationalInstruments.UI.WaveformPlot()
        Me.plotCH2 = New NationalInstruments.UI.WaveformPlot()
        Me.Y2LA = New NationalInstruments.UI.YAxis()
        Me.plotCH3 = New NationalInstruments.UI.WaveformPlot()
        Me.Y3LA = New NationalInstruments.UI.YAxis()
        Me.plotCH4 = New NationalInstruments.UI.WaveformPlot()
        Me.Y4LA = New NationalInstruments.UI.YAxis()
        Me.tbLA = New System.Windows.Forms.TrackBar()
        Me.lblLA = New System.Windows.Forms.Label()
        Me.lblPos = New System.Windows.Forms.Label()
        Me.txtSave = New System.Windows.Forms.RichTextBox()
        Me.listMsg = New System.Windows.Forms.ListBox()
        Me.dlgSave = New System.Windows.Forms.SaveFileDialog()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblClock = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.pbClose = New System.Windows.Forms.Button()
        Me.pbScreen = New System.Windows.Forms.Button()
        Me.pbPrint = New System.Windows.Forms.Button()
        Me.pbSave = New System.Windows.Forms.Button()
        Me.pbRecStop = New System.Windows.Forms.Button()
        Me.pbStopRead = New System.Windows.Forms.Button()
        Me.pbRec = New System.Windows.Forms.Button()
        Me.pbRead = New System.Windows.Forms.Button()
        Me.pbDelete = New System.Windows.Forms.Button()
        Me.lblRec = New System.Windows.Forms.Label()
        Me.barRec = New System.Windows.Forms.ProgressBar()
        Me.lblMsg = New System.Windows.Forms.Label()
        Me.ttFVC = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmDSO = New System.Windows.Forms.ContextMenu()
        Me.miRead = New System.Windows.Forms.MenuItem()
        Me.miStop = New System.Windows.Forms.MenuItem()
        Me.miRec = New System.Windows.Forms.MenuItem()
        Me.miRecStop = New System.Windows.Forms.MenuItem()
        Me.miSave = New System.Windows.Forms.MenuItem()
        Me.miPrint = New System.Windows.Forms.MenuItem()
        Me.tmData = New System.Windows.Forms.Timer(Me.components)
        Me.dlgPrint = New System.Windows.Forms.PrintDialog()
        Me.printDoc = New System.Drawing.Printing.PrintDocument()
        Me.cmCH = New System.Windows.Forms.ContextMenu()
        Me.dlgOpen = New System.Windows.Forms.OpenFileDialog()
        Me.cmCH2 = New System.Windows.Forms.ContextMenu()
        Me.tmRead3KImg = New System.Windows.Forms.Timer(Me.components)
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.tabDSO.SuspendLayout()
        Me.pageConnect.SuspendLayout()
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pageDisplay.SuspendLayout()
        CType(Me.imgVirtual, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbInkSaver.SuspendLayout()
        Me.gbRec.SuspendLayout()
        CType(Me.pictureDSO, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pageData.SuspendLayout()
        Me.gbH.SuspendLayout()
        CType(Me.trackPlot, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.gbSource.SuspendLayout()
        CType(Me.waveDSO, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbSameAsScope.SuspendLayout()
        Me.pageCommand.SuspendLayout()
        Me.pageLM.SuspendLayout()
        CType(Me.waveLongMemory, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.XyCursor1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.XyCursor2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pageLA.SuspendLayout()
        CType(Me.waveLA, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmLA.SuspendLayout()
        CType(Me.curLA1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.curLA2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.curLA, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbLA, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabDSO
        '
        Me.tabDSO.Controls.Add(Me.pageConnect)
        Me.tabDSO.Controls.Add(Me.pageDisplay)
        Me.tabDSO.Controls.Add(Me.pageData)
        Me.tabDSO.Controls.Add(Me.pageCommand)
        Me.tabDSO.Controls.Add(Me.pageLM)
        Me.tabDSO.Controls.Add(Me.pageLA)
        Me.tabDSO.Dock = System.Windows.Forms.DockStyle.Top
        Me.tabDSO.ImageList = Me.imglistDSO
        Me.tabDSO.ItemSize = New System.Drawing.Size(50, 50)
        Me.tabDSO.Location = New System.Drawing.Point(0, 0)
        Me.tabDSO.Name = "tabDSO"
        Me.tabDSO.Padding = New System.Drawing.Point(32, 3)
        Me.tabDSO.SelectedIndex = 0
        Me.tabDSO.ShowToolTips = True
        Me.tabDSO.Size = New System.Drawing.Size(858, 544)
        Me.tabDSO.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.tabDSO.TabIndex = 0
        '
        'pageConnect
        '
        Me.pageConnect.BackColor = System.Drawing.Color.White
        Me.pageConnect.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pageConnect.Controls.Add(Me.cbSim)
        Me.pageConnect.Controls.Add(Me.txtTest)
        Me.pageConnect.Controls.Add(Me.pbScan2)
        Me.pageConnect.Controls.Add(Me.lblSerial)
        Me.pageConnect.Controls.Add(Me.lblFirmVer)
        Me.pageConnect.Controls.Add(Me.lblSoftVer)
        Me.pageConnect.Controls.Add(Me.picLogo)
        Me.pageConnect.Controls.Add(Me.lblModel)
        Me.pageConnect.Controls.Add(Me.lblGW)
        Me.pageConnect.Controls.Add(Me.listDSO)
        Me.pageConnect.Controls.Add(Me.pbScan)
        Me.pageConnect.Font = New System.Drawing.Font("Times New Roman", 12.0!)
        Me.pageConnect.ImageIndex = 2
        Me.pageConnect.Location = New System.Drawing.Point(4, 54)
        Me.pageConnect.Name = "pageConnect"
        Me.pageConnect.Size = New System.Drawing.Size(850, 486)
        Me.pageConnect.TabIndex = 4
        Me.pageConnect.ToolTipText = "Connect"
        Me.pageConnect.UseVisualStyleBackColor = True
        '
        'cbSim
        '
        Me.cbSim.AutoSize = True
        Me.cbSim.Location = New System.Drawing.Point(554, 16)
        Me.cbSim.Name = "cbSim"
        Me.cbSim.Size = New System.Drawing.Size(90, 23)
        Me.cbSim.TabIndex = 12
        Me.cbSim.Text = "Simulation"
        Me.cbSim.UseVisualStyleBackColor = True
        Me.cbSim.Visible = False
        '
        'txtTest
        '
        Me.txtTest.Location = New System.Drawing.Point(24, 160)
        Me.txtTest.Name = "txtTest"
        Me.txtTest.Size = New System.Drawing.Size(72, 26)
        Me.txtTest.TabIndex = 11
        Me.txtTest.Visible = False
        '
        'pbScan2
        '
        Me.pbScan2.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.pbScan2.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.pbScan2.ImageIndex = 20
        Me.pbScan2.ImageList = Me.imglistGDS
        Me.pbScan2.Location = New System.Drawing.Point(24, 98)
        Me.pbScan2.Name = "pbScan2"
        Me.pbScan2.Size = New System.Drawing.Size(72, 56)
        Me.pbScan2.TabIndex = 10
        Me.pbScan2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.pbScan2.UseVisualStyleBackColor = False
        Me.pbScan2.Visible = False
        '
        'imglistGDS
        '
        Me.imglistGDS.ImageStream = CType(resources.GetObject("imglistGDS.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imglistGDS.TransparentColor = System.Drawing.Color.Transparent
        Me.imglistGDS.Images.SetKeyName(0, "")
        Me.imglistGDS.Images.SetKeyName(1, "")
        Me.imglistGDS.Images.SetKeyName(2, "")
        Me.imglistGDS.Images.SetKeyName(3, "")
        Me.imglistGDS.Images.SetKeyName(4, "")
        Me.imglistGDS.Images.SetKeyName(5, "")
        Me.imglistGDS.Images.SetKeyName(6, "")
        Me.imglistGDS.Images.SetKeyName(7, "")
        Me.imglistGDS.Images.SetKeyName(8, "")
        Me.imglistGDS.Images.SetKeyName(9, "")
        Me.imglistGDS.Images.SetKeyName(10, "")
        Me.imglistGDS.Images.SetKeyName(11, "")
        Me.imglistGDS.Images.SetKeyName(12, "")
        Me.imglistGDS.Images.SetKeyName(13, "")
        Me.imglistGDS.Images.SetKeyName(14, "")
        Me.imglistGDS.Images.SetKeyName(15, "")
        Me.imglistGDS.Images.SetKeyName(16, "")
        Me.imglistGDS.Images.SetKeyName(17, "")
        Me.imglistGDS.Images.SetKeyName(18, "")
        Me.imglistGDS.Images.SetKeyName(19, "")
        Me.imglistGDS.Images.SetKeyName(20, "")
        Me.imglistGDS.Images.SetKeyName(21, "")
        Me.imglistGDS.Images.SetKeyName(22, "")
        Me.imglistGDS.Images.SetKeyName(23, "")
        Me.imglistGDS.Images.SetKeyName(24, "")
        Me.imglistGDS.Images.SetKeyName(25, "")
        Me.imglistGDS.Images.SetKeyName(26, "")
        Me.imglistGDS.Images.SetKeyName(27, "")
        Me.imglistGDS.Images.SetKeyName(28, "")
        Me.imglistGDS.Images.SetKeyName(29, "")
        Me.imglistGDS.Images.SetKeyName(30, "")
        Me.imglistGDS.Images.SetKeyName(31, "")
        Me.imglistGDS.Images.SetKeyName(32, "")
        Me.imglistGDS.Images.SetKeyName(33, "")
        Me.imglistGDS.Images.SetKeyName(34, "")
        Me.imglistGDS.Images.SetKeyName(35, "")
        Me.imglistGDS.Images.SetKeyName(36, "")
        Me.imglistGDS.Images.SetKeyName(37, "")
        Me.imglistGDS.Images.SetKeyName(38, "")
        Me.imglistGDS.Images.SetKeyName(39, "")
        Me.imglistGDS.Images.SetKeyName(40, "connect_2.jpg")
        '
        'lblSerial
        '
        Me.lblSerial.Font = New System.Drawing.Font("Times New Roman", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSerial.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.lblSerial.Location = New System.Drawing.Point(550, 400)
        Me.lblSerial.Name = "lblSerial"
        Me.lblSerial.Size = New System.Drawing.Size(290, 32)
        Me.lblSerial.TabIndex = 9
        Me.lblSerial.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblFirmVer
        '
        Me.lblFirmVer.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFirmVer.ForeColor = System.Drawing.Color.Black
        Me.lblFirmVer.Location = New System.Drawing.Point(550, 432)
        Me.lblFirmVer.Name = "lblFirmVer"
        Me.lblFirmVer.Size = New System.Drawing.Size(290, 32)
        Me.lblFirmVer.TabIndex = 8
        Me.lblFirmVer.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblSoftVer
        '
        Me.lblSoftVer.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSoftVer.ForeColor = System.Drawing.Color.Black
        Me.lblSoftVer.Location = New System.Drawing.Point(550, 336)
        Me.lblSoftVer.Name = "lblSoftVer"
        Me.lblSoftVer.Size = New System.Drawing.Size(290, 32)
        Me.lblSoftVer.TabIndex = 7
        Me.lblSoftVer.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'picLogo
        '
        Me.picLogo.Location = New System.Drawing.Point(608, 232)
        Me.picLogo.Name = "picLogo"
        Me.picLogo.Size = New System.Drawing.Size(200, 72)
        Me.picLogo.TabIndex = 6
        Me.picLogo.TabStop = False
        Me.picLogo.Visible = False
        '
        'lblModel
        '
        Me.lblModel.Font = New System.Drawing.Font("Times New Roman", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblModel.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.lblModel.Location = New System.Drawing.Point(550, 368)
        Me.lblModel.Name = "lblModel"
        Me.lblModel.Size = New System.Drawing.Size(290, 32)
        Me.lblModel.TabIndex = 5
        Me.lblModel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblGW
        '
        Me.lblGW.LinkVisited = True
        Me.lblGW.Location = New System.Drawing.Point(320, 440)
        Me.lblGW.Name = "lblGW"
        Me.lblGW.Size = New System.Drawing.Size(256, 32)
        Me.lblGW.TabIndex = 3
        Me.lblGW.TabStop = True
        Me.lblGW.Text = "www.vendor.example"
        Me.lblGW.Visible = False
        '
        'listDSO
        '
        Me.listDSO.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.listDSO.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.listDSO.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.listDSO.ItemHeight = 20
        Me.listDSO.Location = New System.Drawing.Point(128, 16)
        Me.listDSO.Name = "listDSO"
        Me.listDSO.Size = New System.Drawing.Size(416, 102)
        Me.listDSO.TabIndex = 1
        '
        'pbScan
        '
        Me.pbScan.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.pbScan.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.pbScan.ImageIndex = 20
        Me.pbScan.ImageList = Me.imglistGDS
        Me.pbScan.Location = New System.Drawing.Point(24, 16)
        Me.pbScan.Name = "pbScan"
        Me.pbScan.Size = New System.Drawing.Size(72, 56)
        Me.pbScan.TabIndex = 0
        Me.pbScan.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.pbScan.UseVisualStyleBackColor = False
        '
        'pageDisplay
        '
        Me.pageDisplay.BackColor = System.Drawing.Color.White
        Me.pageDisplay.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.pageDisplay.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pageDisplay.Controls.Add(Me.rbPortrait)
        Me.pageDisplay.Controls.Add(Me.rbLandscape)
        Me.pageDisplay.Controls.Add(Me.imgVirtual)
        Me.pageDisplay.Controls.Add(Me.gbInkSaver)
        Me.pageDisplay.Controls.Add(Me.gbRec)
        Me.pageDisplay.Controls.Add(Me.pbCopyImg)
        Me.pageDisplay.Controls.Add(Me.pbCopyTxt)
        Me.pageDisplay.Controls.Add(Me.pbSaveAsTxt)
        Me.pageDisplay.Controls.Add(Me.pbVirtualPanel)
        Me.pageDisplay.Controls.Add(Me.pictureDSO)
        Me.pageDisplay.Cursor = System.Windows.Forms.Cursors.Default
        Me.pageDisplay.Font = New System.Drawing.Font("Times New Roman", 12.0!)
        Me.pageDisplay.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pageDisplay.ImageIndex = 0
        Me.pageDisplay.Location = New System.Drawing.Point(4, 54)
        Me.pageDisplay.Name = "pageDisplay"
        Me.pageDisplay.Size = New System.Drawing.Size(850, 486)
        Me.pageDisplay.TabIndex = 0
        Me.pageDisplay.ToolTipText = "Display"
        Me.pageDisplay.UseVisualStyleBackColor = True
        '
        'rbPortrait
        '
        Me.rbPortrait.AutoSize = True
        Me.rbPortrait.Location = New System.Drawing.Point(96, 40)
        Me.rbPortrait.Name = "rbPortrait"
        Me.rbPortrait.Size = New System.Drawing.Size(72, 23)
        Me.rbPortrait.TabIndex = 10
        Me.rbPortrait.TabStop = True
        Me.rbPortrait.Text = "Portrait"
        Me.rbPortrait.UseVisualStyleBackColor = True
        Me.rbPortrait.Visible = False
        '
        'rbLandscape
        '
        Me.rbLandscape.AutoSize = True
        Me.rbLandscape.Location = New System.Drawing.Point(96, 8)
        Me.rbLandscape.Name = "rbLandscape"
        Me.rbLandscape.Size = New System.Drawing.Size(97, 23)
        Me.rbLandscape.TabIndex = 9
        Me.rbLandscape.TabStop = True
        Me.rbLandscape.Text = "Landscape "
        Me.rbLandscape.UseVisualStyleBackColor = True
        Me.rbLandscape.Visible = False
        '
        'imgVirtual
        '
        Me.imgVirtual.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.imgVirtual.Image = My.Resources.Resources.Freewave_3K2H
        Me.imgVirtual.Location = New System.Drawing.Point(136, 290)
        Me.imgVirtual.Name = "imgVirtual"
        Me.imgVirtual.Size = New System.Drawing.Size(268, 142)
        Me.imgVirtual.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.imgVirtual.TabIndex = 8
        Me.imgVirtual.TabStop = False
        Me.imgVirtual.Visible = False
        '
        'gbInkSaver
        '
        Me.gbInkSaver.Controls.Add(Me.pbSendMail)
        Me.gbInkSaver.Controls.Add(Me.rbInkSaverYes)
        Me.gbInkSaver.Controls.Add(Me.rbInkSaverNo)
        Me.gbInkSaver.Location = New System.Drawing.Point(8, 384)
        Me.gbInkSaver.Name = "gbInkSaver"
        Me.gbInkSaver.Size = New System.Drawing.Size(208, 96)
        Me.gbInkSaver.TabIndex = 7
        Me.gbInkSaver.TabStop = False
        Me.gbInkSaver.Text = "Ink Saver"
        Me.gbInkSaver.Visible = False
        '
        'pbSendMail
        '
        Me.pbSendMail.Location = New System.Drawing.Point(128, 24)
        Me.pbSendMail.Name = "pbSendMail"
        Me.pbSendMail.Size = New System.Drawing.Size(72, 56)
        Me.pbSendMail.TabIndex = 2
        Me.pbSendMail.Text = "Mail"
        Me.pbSendMail.Visible = False
        '
        'rbInkSaverYes
        '
        Me.rbInkSaverYes.Location = New System.Drawing.Point(8, 56)
        Me.rbInkSaverYes.Name = "rbInkSaverYes"
        Me.rbInkSaverYes.Size = New System.Drawing.Size(104, 24)
        Me.rbInkSaverYes.TabIndex = 1
        Me.rbInkSaverYes.Text = "Yes"
        '
        'rbInkSaverNo
        '
        Me.rbInkSaverNo.Checked = True
        Me.rbInkSaverNo.Location = New System.Drawing.Point(8, 24)
        Me.rbInkSaverNo.Name = "rbInkSaverNo"
        Me.rbInkSaverNo.Size = New System.Drawing.Size(104, 24)
        Me.rbInkSaverNo.TabIndex = 0
        Me.rbInkSaverNo.TabStop = True
        Me.rbInkSaverNo.Text = "No"
        '
        'gbRec
        '
        Me.gbRec.Controls.Add(Me.rbImage)
        Me.gbRec.Controls.Add(Me.rbFull)
        Me.gbRec.Location = New System.Drawing.Point(8, 290)
        Me.gbRec.Name = "gbRec"
        Me.gbRec.Size = New System.Drawing.Size(208, 88)
        Me.gbRec.TabIndex = 6
        Me.gbRec.TabStop = False
        Me.gbRec.Text = "Video Recording Area"
        Me.gbRec.Visible = False
        '
        'rbImage
        '
        Me.rbImage.Location = New System.Drawing.Point(8, 56)
        Me.rbImage.Name = "rbImage"
        Me.rbImage.Size = New System.Drawing.Size(192, 24)
        Me.rbImage.TabIndex = 1
        Me.rbImage.Text = "Image"
        '
        'rbFull
        '
        Me.rbFull.Checked = True
        Me.rbFull.Location = New System.Drawing.Point(8, 24)
        Me.rbFull.Name = "rbFull"
        Me.rbFull.Size = New System.Drawing.Size(192, 24)
        Me.rbFull.TabIndex = 0
        Me.rbFull.TabStop = True
        Me.rbFull.Text = "Full Screen"
        '
        'pbCopyImg
        '
        Me.pbCopyImg.Location = New System.Drawing.Point(768, 312)
        Me.pbCopyImg.Name = "pbCopyImg"
        Me.pbCopyImg.Size = New System.Drawing.Size(64, 48)
        Me.pbCopyImg.TabIndex = 5
        Me.pbCopyImg.Text = "Copy Txt"
        Me.pbCopyImg.Visible = False
        '
        'pbCopyTxt
        '
        Me.pbCopyTxt.Location = New System.Drawing.Point(768, 368)
        Me.pbCopyTxt.Name = "pbCopyTxt"
        Me.pbCopyTxt.Size = New System.Drawing.Size(64, 48)
        Me.pbCopyTxt.TabIndex = 4
        Me.pbCopyTxt.Text = "Copy Txt"
        Me.pbCopyTxt.Visible = False
        '
        'pbSaveAsTxt
        '
        Me.pbSaveAsTxt.Location = New System.Drawing.Point(768, 424)
        Me.pbSaveAsTxt.Name = "pbSaveAsTxt"
        Me.pbSaveAsTxt.Size = New System.Drawing.Size(64, 48)
        Me.pbSaveAsTxt.TabIndex = 3
        Me.pbSaveAsTxt.Text = "SaveAsTxt"
        Me.pbSaveAsTxt.Visible = False
        '
        'pbVirtualPanel
        '
        Me.pbVirtualPanel.ImageIndex = 40
        Me.pbVirtualPanel.ImageList = Me.imglistGDS
        Me.pbVirtualPanel.Location = New System.Drawing.Point(8, 8)
        Me.pbVirtualPanel.Name = "pbVirtualPanel"
        Me.pbVirtualPanel.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.pbVirtualPanel.Size = New System.Drawing.Size(54, 54)
        Me.pbVirtualPanel.TabIndex = 2
        Me.pbVirtualPanel.Visible = False
        '
        'pictureDSO
        '
        Me.pictureDSO.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.pictureDSO.BackColor = System.Drawing.Color.Transparent
        Me.pictureDSO.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pictureDSO.Location = New System.Drawing.Point(360, 9)
        Me.pictureDSO.Name = "pictureDSO"
        Me.pictureDSO.Size = New System.Drawing.Size(480, 463)
        Me.pictureDSO.TabIndex = 0
        Me.pictureDSO.TabStop = False
        '
        'pageData
        '
        Me.pageData.BackColor = System.Drawing.Color.White
        Me.pageData.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pageData.Controls.Add(Me.pbTraceForm)
        Me.pageData.Controls.Add(Me.cbLM)
        Me.pageData.Controls.Add(Me.lblWavePos)
        Me.pageData.Controls.Add(Me.pbWaveDown)
        Me.pageData.Controls.Add(Me.pbWaveUp)
        Me.pageData.Controls.Add(Me.gbH)
        Me.pageData.Controls.Add(Me.pbLoadData)
        Me.pageData.Controls.Add(Me.lsvStatus)
        Me.pageData.Controls.Add(Me.lblLeft)
        Me.pageData.Controls.Add(Me.lblRight)
        Me.pageData.Controls.Add(Me.cbCursor)
        Me.pageData.Controls.Add(Me.trackPlot)
        Me.pageData.Controls.Add(Me.GroupBox2)
        Me.pageData.Controls.Add(Me.gbSource)
        Me.pageData.Controls.Add(Me.waveDSO)
        Me.pageData.Controls.Add(Me.cbSameAsScope)
        Me.pageData.Controls.Add(Me.gbSameAsScope)
        Me.pageData.Font = New System.Drawing.Font("Times New Roman", 18.0!, System.Drawing.FontStyle.Strikeout, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pageData.ImageIndex = 1
        Me.pageData.Location = New System.Drawing.Point(4, 54)
        Me.pageData.Name = "pageData"
        Me.pageData.Size = New System.Drawing.Size(850, 486)
        Me.pageData.TabIndex = 3
        Me.pageData.ToolTipText = "Raw Data"
        Me.pageData.UseVisualStyleBackColor = True
        '
        'pbTraceForm
        '
        Me.pbTraceForm.Font = New System.Drawing.Font("Times New Roman", 16.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pbTraceForm.Image = CType(resources.GetObject("pbTraceForm.Image"), System.Drawing.Image)
        Me.pbTraceForm.Location = New System.Drawing.Point(10, 300)
        Me.pbTraceForm.Name = "pbTraceForm"
        Me.pbTraceForm.Size = New System.Drawing.Size(36, 36)
        Me.pbTraceForm.TabIndex = 27
        Me.pbTraceForm.UseVisualStyleBackColor = True
        Me.pbTraceForm.Visible = False
        '
        'cbLM
        '
        Me.cbLM.AutoSize = True
        Me.cbLM.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbLM.Location = New System.Drawing.Point(11, 338)
        Me.cbLM.Name = "cbLM"
        Me.cbLM.Size = New System.Drawing.Size(51, 23)
        Me.cbLM.TabIndex = 26
        Me.cbLM.Text = "LM"
        Me.cbLM.UseVisualStyleBackColor = True
        Me.cbLM.Visible = False
        '
        'lblWavePos
        '
        Me.lblWavePos.AutoSize = True
        Me.lblWavePos.BackColor = System.Drawing.Color.Black
        Me.lblWavePos.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWavePos.ForeColor = System.Drawing.Color.Yellow
        Me.lblWavePos.Location = New System.Drawing.Point(160, 360)
        Me.lblWavePos.Name = "lblWavePos"
        Me.lblWavePos.Size = New System.Drawing.Size(0, 15)
        Me.lblWavePos.TabIndex = 24
        Me.lblWavePos.Visible = False
        '
        'pbWaveDown
        '
        Me.pbWaveDown.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.pbWaveDown.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pbWaveDown.FlatAppearance.BorderSize = 0
        Me.pbWaveDown.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.ActiveCaption
        Me.pbWaveDown.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Red
        Me.pbWaveDown.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.pbWaveDown.Font = New System.Drawing.Font("Times New Roman", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pbWaveDown.ForeColor = System.Drawing.SystemColors.AppWorkspace
        Me.pbWaveDown.ImageIndex = 26
        Me.pbWaveDown.Location = New System.Drawing.Point(60, 335)
        Me.pbWaveDown.Name = "pbWaveDown"
        Me.pbWaveDown.Size = New System.Drawing.Size(24, 24)
        Me.pbWaveDown.TabIndex = 23
        Me.pbWaveDown.Text = "▼"
        Me.pbWaveDown.UseVisualStyleBackColor = True
        Me.pbWaveDown.Visible = False
        '
        'pbWaveUp
        '
        Me.pbWaveUp.BackColor = System.Drawing.Color.Transparent
        Me.pbWaveUp.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pbWaveUp.FlatAppearance.BorderSize = 0
        Me.pbWaveUp.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.ActiveCaption
        Me.pbWaveUp.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Red
        Me.pbWaveUp.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.pbWaveUp.Font = New System.Drawing.Font("Times New Roman", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pbWaveUp.ForeColor = System.Drawing.SystemColors.AppWorkspace
        Me.pbWaveUp.ImageIndex = 26
        Me.pbWaveUp.Location = New System.Drawing.Point(60, 297)
        Me.pbWaveUp.Name = "pbWaveUp"
        Me.pbWaveUp.Size = New System.Drawing.Size(24, 24)
        Me.pbWaveUp.TabIndex = 22
        Me.pbWaveUp.Text = "▲"
        Me.pbWaveUp.UseVisualStyleBackColor = False
        Me.pbWaveUp.Visible = False
        '
        'gbH
        '
        Me.gbH.Controls.Add(Me.pbPlotLeft)
        Me.gbH.Controls.Add(Me.pbPlotRight)
        Me.gbH.Controls.Add(Me.pbRoomIn)
        Me.gbH.Controls.Add(Me.pbClear)
        Me.gbH.Location = New System.Drawing.Point(712, 352)
        Me.gbH.Name = "gbH"
        Me.gbH.Size = New System.Drawing.Size(124, 128)
        Me.gbH.TabIndex = 21
        Me.gbH.TabStop = False
        '
        'pbPlotLeft
        '
        Me.pbPlotLeft.BackColor = System.Drawing.SystemColors.Control
        Me.pbPlotLeft.Enabled = False
        Me.pbPlotLeft.ImageIndex = 19
        Me.pbPlotLeft.ImageList = Me.imglistGDS
        Me.pbPlotLeft.Location = New System.Drawing.Point(0, 8)
        Me.pbPlotLeft.Name = "pbPlotLeft"
        Me.pbPlotLeft.Size = New System.Drawing.Size(60, 60)
        Me.pbPlotLeft.TabIndex = 15
        Me.pbPlotLeft.UseVisualStyleBackColor = False
        '
        'pbPlotRight
        '
        Me.pbPlotRight.BackColor = System.Drawing.SystemColors.Control
        Me.pbPlotRight.Enabled = False
        Me.pbPlotRight.ImageIndex = 25
        Me.pbPlotRight.ImageList = Me.imglistGDS
        Me.pbPlotRight.Location = New System.Drawing.Point(64, 8)
        Me.pbPlotRight.Name = "pbPlotRight"
        Me.pbPlotRight.Size = New System.Drawing.Size(60, 60)
        Me.pbPlotRight.TabIndex = 14
        Me.pbPlotRight.UseVisualStyleBackColor = False
        '
        'pbRoomIn
        '
        Me.pbRoomIn.BackColor = System.Drawing.SystemColors.Control
        Me.pbRoomIn.Enabled = False
        Me.pbRoomIn.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pbRoomIn.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.pbRoomIn.ImageIndex = 33
        Me.pbRoomIn.ImageList = Me.imglistGDS
        Me.pbRoomIn.Location = New System.Drawing.Point(0, 68)
        Me.pbRoomIn.Name = "pbRoomIn"
        Me.pbRoomIn.Size = New System.Drawing.Size(60, 60)
        Me.pbRoomIn.TabIndex = 3
        Me.pbRoomIn.UseVisualStyleBackColor = False
        '
        'pbClear
        '
        Me.pbClear.BackColor = System.Drawing.SystemColors.Control
        Me.pbClear.Enabled = False
        Me.pbClear.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.pbClear.ImageIndex = 32
        Me.pbClear.ImageList = Me.imglistGDS
        Me.pbClear.Location = New System.Drawing.Point(64, 68)
        Me.pbClear.Name = "pbClear"
        Me.pbClear.Size = New System.Drawing.Size(60, 60)
        Me.pbClear.TabIndex = 6
        Me.pbClear.UseVisualStyleBackColor = False
        '
        'pbLoadData
        '
        Me.pbLoadData.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbLoadData.BackColor = System.Drawing.SystemColors.Menu
        Me.pbLoadData.ImageIndex = 39
        Me.pbLoadData.ImageList = Me.imglistGDS
        Me.pbLoadData.Location = New System.Drawing.Point(-2, 439)
        Me.pbLoadData.Name = "pbLoadData"
        Me.pbLoadData.Size = New System.Drawing.Size(54, 37)
        Me.pbLoadData.TabIndex = 18
        Me.pbLoadData.UseVisualStyleBackColor = False
        '
        'lsvStatus
        '
        Me.lsvStatus.BackColor = System.Drawing.SystemColors.WindowText
        Me.lsvStatus.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lsvStatus.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lsvStatus.FullRowSelect = True
        Me.lsvStatus.GridLines = True
        Me.lsvStatus.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lsvStatus.Location = New System.Drawing.Point(128, 400)
        Me.lsvStatus.MultiSelect = False
        Me.lsvStatus.Name = "lsvStatus"
        Me.lsvStatus.Size = New System.Drawing.Size(512, 80)
        Me.lsvStatus.TabIndex = 20
        Me.lsvStatus.UseCompatibleStateImageBehavior = False
        Me.lsvStatus.View = System.Windows.Forms.View.Details
        '
        'lblLeft
        '
        Me.lblLeft.BackColor = System.Drawing.Color.Black
        Me.lblLeft.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLeft.Location = New System.Drawing.Point(51, 400)
        Me.lblLeft.Name = "lblLeft"
        Me.lblLeft.Size = New System.Drawing.Size(70, 24)
        Me.lblLeft.TabIndex = 17
        Me.lblLeft.Text = "0"
        Me.lblLeft.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblLeft.Visible = False
        '
        'lblRight
        '
        Me.lblRight.BackColor = System.Drawing.Color.Black
        Me.lblRight.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRight.Location = New System.Drawing.Point(642, 400)
        Me.lblRight.Name = "lblRight"
        Me.lblRight.Size = New System.Drawing.Size(70, 24)
        Me.lblRight.TabIndex = 16
        Me.lblRight.Text = "25000"
        Me.lblRight.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblRight.Visible = False
        '
        'cbCursor
        '
        Me.cbCursor.Checked = True
        Me.cbCursor.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbCursor.Font = New System.Drawing.Font("Times New Roman", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbCursor.Location = New System.Drawing.Point(92, 456)
        Me.cbCursor.Name = "cbCursor"
        Me.cbCursor.Size = New System.Drawing.Size(8, 24)
        Me.cbCursor.TabIndex = 10
        Me.cbCursor.Text = "Cursor "
        Me.cbCursor.Visible = False
        '
        'trackPlot
        '
        Me.trackPlot.AutoSize = False
        Me.trackPlot.BackColor = System.Drawing.Color.White
        Me.trackPlot.Cursor = System.Windows.Forms.Cursors.Hand
        Me.trackPlot.Location = New System.Drawing.Point(88, 8)
        Me.trackPlot.Maximum = 100
        Me.trackPlot.Minimum = -100
        Me.trackPlot.Name = "trackPlot"
        Me.trackPlot.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.trackPlot.Size = New System.Drawing.Size(20, 360)
        Me.trackPlot.TabIndex = 8
        Me.trackPlot.TickFrequency = 25
        Me.trackPlot.TickStyle = System.Windows.Forms.TickStyle.None
        Me.trackPlot.Visible = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.pbCH10)
        Me.GroupBox2.Controls.Add(Me.pbCH9)
        Me.GroupBox2.Controls.Add(Me.pbCH8)
        Me.GroupBox2.Controls.Add(Me.pbCH7)
        Me.GroupBox2.Controls.Add(Me.pbCH6)
        Me.GroupBox2.Controls.Add(Me.pbCH5)
        Me.GroupBox2.Controls.Add(Me.pbCH4)
        Me.GroupBox2.Controls.Add(Me.pbCH3)
        Me.GroupBox2.Controls.Add(Me.pbCH2)
        Me.GroupBox2.Controls.Add(Me.pbCH1)
        Me.GroupBox2.Controls.Add(Me.cb10)
        Me.GroupBox2.Controls.Add(Me.cb1)
        Me.GroupBox2.Controls.Add(Me.cb9)
        Me.GroupBox2.Controls.Add(Me.cb8)
        Me.GroupBox2.Controls.Add(Me.cb7)
        Me.GroupBox2.Controls.Add(Me.cb6)
        Me.GroupBox2.Controls.Add(Me.cb5)
        Me.GroupBox2.Controls.Add(Me.cb4)
        Me.GroupBox2.Controls.Add(Me.cb3)
        Me.GroupBox2.Controls.Add(Me.cb2)
        Me.GroupBox2.Location = New System.Drawing.Point(712, 0)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(128, 352)
        Me.GroupBox2.TabIndex = 2
        Me.GroupBox2.TabStop = False
        '
        'pbCH10
        '
        Me.pbCH10.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pbCH10.Location = New System.Drawing.Point(48, 312)
        Me.pbCH10.Name = "pbCH10"
        Me.pbCH10.Size = New System.Drawing.Size(64, 24)
        Me.pbCH10.TabIndex = 20
        Me.pbCH10.TabStop = False
        Me.pbCH10.Text = "10"
        Me.pbCH10.Visible = False
        '
        'pbCH9
        '
        Me.pbCH9.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pbCH9.Location = New System.Drawing.Point(48, 280)
        Me.pbCH9.Name = "pbCH9"
        Me.pbCH9.Size = New System.Drawing.Size(64, 24)
        Me.pbCH9.TabIndex = 19
        Me.pbCH9.TabStop = False
        Me.pbCH9.Text = "9"
        Me.pbCH9.Visible = False
        '
        'pbCH8
        '
        Me.pbCH8.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pbCH8.Location = New System.Drawing.Point(48, 248)
        Me.pbCH8.Name = "pbCH8"
        Me.pbCH8.Size = New System.Drawing.Size(64, 24)
        Me.pbCH8.TabIndex = 18
        Me.pbCH8.TabStop = False
        Me.pbCH8.Text = "8"
        Me.pbCH8.Visible = False
        '
        'pbCH7
        '
        Me.pbCH7.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pbCH7.Location = New System.Drawing.Point(48, 216)
        Me.pbCH7.Name = "pbCH7"
        Me.pbCH7.Size = New System.Drawing.Size(64, 24)
        Me.pbCH7.TabIndex = 17
        Me.pbCH7.TabStop = False
        Me.pbCH7.Text = "7"
        Me.pbCH7.Visible = False
        '
        'pbCH6
        '
        Me.pbCH6.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pbCH6.Location = New System.Drawing.Point(48, 184)
        Me.pbCH6.Name = "pbCH6"
        Me.pbCH6.Size = New System.Drawing.Size(64, 24)
        Me.pbCH6.TabIndex = 16
        Me.pbCH6.TabStop = False
        Me.pbCH6.Text = "6"
        Me.pbCH6.Visible = False
        '
        'pbCH5
        '
        Me.pbCH5.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pbCH5.Location = New System.Drawing.Point(48, 152)
        Me.pbCH5.Name = "pbCH5"
        Me.pbCH5.Size = New System.Drawing.Size(64, 24)
        Me.pbCH5.TabIndex = 15
        Me.pbCH5.TabStop = False
        Me.pbCH5.Text = "5"
        Me.pbCH5.Visible = False
        '
        'pbCH4
        '
        Me.pbCH4.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pbCH4.Location = New System.Drawing.Point(48, 120)
        Me.pbCH4.Name = "pbCH4"
        Me.pbCH4.Size = New System.Drawing.Size(64, 24)
        Me.pbCH4.TabIndex = 14
        Me.pbCH4.TabStop = False
        Me.pbCH4.Text = "4"
        Me.pbCH4.Visible = False
        '
        'pbCH3
        '
        Me.pbCH3.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pbCH3.Location = New System.Drawing.Point(48, 88)
        Me.pbCH3.Name = "pbCH3"
        Me.pbCH3.Size = New System.Drawing.Size(64, 24)
        Me.pbCH3.TabIndex = 13
        Me.pbCH3.TabStop = False
        Me.pbCH3.Text = "3"
        Me.pbCH3.Visible = False
        '
        'pbCH2
        '
        Me.pbCH2.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pbCH2.Location = New System.Drawing.Point(48, 56)
        Me.pbCH2.Name = "pbCH2"
        Me.pbCH2.Size = New System.Drawing.Size(64, 24)
        Me.pbCH2.TabIndex = 12
        Me.pbCH2.TabStop = False
        Me.pbCH2.Text = "2"
        Me.pbCH2.Visible = False
        '
        'pbCH1
        '
        Me.pbCH1.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pbCH1.Location = New System.Drawing.Point(48, 24)
        Me.pbCH1.Name = "pbCH1"
        Me.pbCH1.Size = New System.Drawing.Size(64, 24)
        Me.pbCH1.TabIndex = 11
        Me.pbCH1.TabStop = False
        Me.pbCH1.Text = "1"
        Me.pbCH1.Visible = False
        '
        'cb10
        '
        Me.cb10.Location = New System.Drawing.Point(16, 312)
        Me.cb10.Name = "cb10"
        Me.cb10.Size = New System.Drawing.Size(32, 24)
        Me.cb10.TabIndex = 10
        Me.cb10.Visible = False
        '
        'cb1
        '
        Me.cb1.Location = New System.Drawing.Point(16, 24)
        Me.cb1.Name = "cb1"
        Me.cb1.Size = New System.Drawing.Size(32, 24)
        Me.cb1.TabIndex = 9
        Me.cb1.Visible = False
        '
        'cb9
        '
        Me.cb9.Location = New System.Drawing.Point(16, 280)
        Me.cb9.Name = "cb9"
        Me.cb9.Size = New System.Drawing.Size(32, 24)
        Me.cb9.TabIndex = 8
        Me.cb9.Visible = False
        '
        'cb8
        '
        Me.cb8.Location = New System.Drawing.Point(16, 248)
        Me.cb8.Name = "cb8"
        Me.cb8.Size = New System.Drawing.Size(32, 24)
        Me.cb8.TabIndex = 7
        Me.cb8.Visible = False
        '
        'cb7
        '
        Me.cb7.Location = New System.Drawing.Point(16, 216)
        Me.cb7.Name = "cb7"
        Me.cb7.Size = New System.Drawing.Size(32, 24)
        Me.cb7.TabIndex = 6
        Me.cb7.Visible = False
        '
        'cb6
        '
        Me.cb6.Location = New System.Drawing.Point(16, 184)
        Me.cb6.Name = "cb6"
        Me.cb6.Size = New System.Drawing.Size(32, 24)
        Me.cb6.TabIndex = 5
        Me.cb6.Visible = False
        '
        'cb5
        '
        Me.cb5.Location = New System.Drawing.Point(16, 152)
        Me.cb5.Name = "cb5"
        Me.cb5.Size = New System.Drawing.Size(32, 24)
        Me.cb5.TabIndex = 4
        Me.cb5.Visible = False
        '
        'cb4
        '
        Me.cb4.Location = New System.Drawing.Point(16, 120)
        Me.cb4.Name = "cb4"
        Me.cb4.Size = New System.Drawing.Size(32, 24)
        Me.cb4.TabIndex = 3
        Me.cb4.Visible = False
        '
        'cb3
        '
        Me.cb3.Location = New System.Drawing.Point(16, 88)
        Me.cb3.Name = "cb3"
        Me.cb3.Size = New System.Drawing.Size(32, 24)
        Me.cb3.TabIndex = 2
        Me.cb3.Visible = False
        '
        'cb2
        '
        Me.cb2.Location = New System.Drawing.Point(16, 56)
        Me.cb2.Name = "cb2"
        Me.cb2.Size = New System.Drawing.Size(32, 24)
        Me.cb2.TabIndex = 1
        Me.cb2.Visible = False
        '
        'gbSource
        '
        Me.gbSource.Controls.Add(Me.pBarCH4)
        Me.gbSource.Controls.Add(Me.pBarCH3)
        Me.gbSource.Controls.Add(Me.pBarCH2)
        Me.gbSource.Controls.Add(Me.pBarCH1)
        Me.gbSource.Controls.Add(Me.cbCH4)
        Me.gbSource.Controls.Add(Me.cbCH3)
        Me.gbSource.Controls.Add(Me.cbCH2)
        Me.gbSource.Controls.Add(Me.cbCH1)
        Me.gbSource.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbSource.Location = New System.Drawing.Point(8, 8)
        Me.gbSource.Name = "gbSource"
        Me.gbSource.Size = New System.Drawing.Size(72, 288)
        Me.gbSource.TabIndex = 1
        Me.gbSource.TabStop = False
        Me.gbSource.Text = "Source"
        '
        'pBarCH4
        '
        Me.pBarCH4.Location = New System.Drawing.Point(8, 256)
        Me.pBarCH4.Name = "pBarCH4"
        Me.pBarCH4.Size = New System.Drawing.Size(56, 16)
        Me.pBarCH4.Step = 1
        Me.pBarCH4.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.pBarCH4.TabIndex = 11
        '
        'pBarCH3
        '
        Me.pBarCH3.Location = New System.Drawing.Point(8, 192)
        Me.pBarCH3.Name = "pBarCH3"
        Me.pBarCH3.Size = New System.Drawing.Size(56, 16)
        Me.pBarCH3.Step = 1
        Me.pBarCH3.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.pBarCH3.TabIndex = 10
        '
        'pBarCH2
        '
        Me.pBarCH2.Location = New System.Drawing.Point(8, 120)
        Me.pBarCH2.Name = "pBarCH2"
        Me.pBarCH2.Size = New System.Drawing.Size(56, 16)
        Me.pBarCH2.Step = 1
        Me.pBarCH2.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.pBarCH2.TabIndex = 9
        '
        'pBarCH1
        '
        Me.pBarCH1.Location = New System.Drawing.Point(8, 56)
        Me.pBarCH1.Name = "pBarCH1"
        Me.pBarCH1.Size = New System.Drawing.Size(56, 16)
        Me.pBarCH1.Step = 1
        Me.pBarCH1.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.pBarCH1.TabIndex = 8
        '
        'cbCH4
        '
        Me.cbCH4.Font = New System.Drawing.Font("Times New Roman", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbCH4.Location = New System.Drawing.Point(8, 224)
        Me.cbCH4.Name = "cbCH4"
        Me.cbCH4.Size = New System.Drawing.Size(56, 24)
        Me.cbCH4.TabIndex = 7
        Me.cbCH4.Text = "CH4"
        '
        'cbCH3
        '
        Me.cbCH3.Font = New System.Drawing.Font("Times New Roman", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbCH3.Location = New System.Drawing.Point(8, 152)
        Me.cbCH3.Name = "cbCH3"
        Me.cbCH3.Size = New System.Drawing.Size(56, 24)
        Me.cbCH3.TabIndex = 6
        Me.cbCH3.Text = "CH3"
        '
        'cbCH2
        '
        Me.cbCH2.Font = New System.Drawing.Font("Times New Roman", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbCH2.Location = New System.Drawing.Point(8, 88)
        Me.cbCH2.Name = "cbCH2"
        Me.cbCH2.Size = New System.Drawing.Size(56, 24)
        Me.cbCH2.TabIndex = 5
        Me.cbCH2.Text = "CH2"
        '
        'cbCH1
        '
        Me.cbCH1.Font = New System.Drawing.Font("Times New Roman", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbCH1.Location = New System.Drawing.Point(8, 24)
        Me.cbCH1.Name = "cbCH1"
        Me.cbCH1.Size = New System.Drawing.Size(56, 24)
        Me.cbCH1.TabIndex = 4
        Me.cbCH1.Text = "CH1"
        '
        'waveDSO
        '
        Me.waveDSO.Annotations.AddRange(New NationalInstruments.UI.XYAnnotation() {Me.XyPointAnnotation1, Me.XyPointAnnotation2, Me.XyPointAnnotation3, Me.XyPointAnnotation4, Me.XyPointAnnotation5})
        Me.waveDSO.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.waveDSO.ImmediateUpdates = True
        Me.waveDSO.Location = New System.Drawing.Point(112, 8)
        Me.waveDSO.Name = "waveDSO"
        Me.waveDSO.Plots.AddRange(New NationalInstruments.UI.WaveformPlot() {Me.plot1, Me.plot2, Me.plot3, Me.plot4, Me.plot5, Me.plot6, Me.plot7, Me.plot8, Me.plot9, Me.plot10, Me.plotRoom})
        Me.waveDSO.Size = New System.Drawing.Size(600, 360)
        Me.waveDSO.TabIndex = 0
        Me.waveDSO.XAxes.AddRange(New NationalInstruments.UI.XAxis() {Me.X_250, Me.X_500, Me.X_1000, Me.X_1250, Me.X_2500, Me.X_4000, Me.X_5000, Me.X_6250, Me.X_10000, Me.X_12500, Me.X_25000, Me.X_Room, Me.X_1M, Me.X_2M})
        Me.waveDSO.YAxes.AddRange(New NationalInstruments.UI.YAxis() {Me.axisY})
        '
        'XyPointAnnotation1
        '
        Me.XyPointAnnotation1.ArrowHeadStyle = NationalInstruments.UI.ArrowStyle.EmptyTriangle
        Me.XyPointAnnotation1.Caption = "XyPointAnnotation1"
        Me.XyPointAnnotation1.CaptionAlignment = New NationalInstruments.UI.AnnotationCaptionAlignment(NationalInstruments.UI.BoundsAlignment.None, 0.0!, 25.0!)
        Me.XyPointAnnotation1.CaptionFont = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.XyPointAnnotation1.ShapeSize = New System.Drawing.Size(5, 5)
        Me.XyPointAnnotation1.ShapeStyle = NationalInstruments.UI.ShapeStyle.Oval
        Me.XyPointAnnotation1.Visible = False
        Me.XyPointAnnotation1.XAxis = Me.X_500
        Me.XyPointAnnotation1.XPosition = 50.0R
        Me.XyPointAnnotation1.YAxis = Me.axisY
        Me.XyPointAnnotation1.YPosition = 80.0R
        '
        'X_500
        '
        Me.X_500.AutoSpacing = False
        AxisCustomDivision1.GridColor = System.Drawing.Color.White
        AxisCustomDivision1.GridLineStyle = NationalInstruments.UI.LineStyle.Dash
        AxisCustomDivision1.GridVisible = True
        AxisCustomDivision1.TickVisible = False
        AxisCustomDivision1.Value = 250.0R
        Me.X_500.CustomDivisions.AddRange(New NationalInstruments.UI.AxisCustomDivision() {AxisCustomDivision1})
        Me.X_500.MajorDivisions.GridColor = System.Drawing.Color.White
        Me.X_500.MajorDivisions.GridLineStyle = NationalInstruments.UI.LineStyle.Dot
        Me.X_500.MajorDivisions.GridVisible = True
        Me.X_500.MajorDivisions.Interval = 50.0R
        Me.X_500.MajorDivisions.TickColor = System.Drawing.Color.Black
        Me.X_500.MajorDivisions.TickLength = 100.0!
        Me.X_500.MajorDivisions.TickVisible = False
        Me.X_500.MinorDivisions.Interval = 5.0R
        Me.X_500.Mode = NationalInstruments.UI.AxisMode.Fixed
        Me.X_500.Range = New NationalInstruments.UI.Range(0.0R, 500.0R)
        Me.X_500.Visible = False
        '
        'axisY
        '
        Me.axisY.AutoSpacing = False
        Me.axisY.CaptionBackColor = System.Drawing.SystemColors.Highlight
        AxisCustomDivision2.GridColor = System.Drawing.Color.White
        AxisCustomDivision2.GridLineStyle = NationalInstruments.UI.LineStyle.Dash
        AxisCustomDivision2.GridVisible = True
        AxisCustomDivision2.LabelForeColor = System.Drawing.Color.Red
        AxisCustomDivision2.TickVisible = False
        AxisCustomDivision2.Value = -200.0R
        AxisCustomDivision3.LabelBackColor = System.Drawing.Color.Transparent
        AxisCustomDivision3.LabelFont = New System.Drawing.Font("Times New Roman", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        AxisCustomDivision3.LabelForeColor = System.Drawing.SystemColors.ActiveCaption
        AxisCustomDivision3.LabelFormat = New NationalInstruments.UI.FormatString(NationalInstruments.UI.FormatStringMode.Numeric, "F0")
        AxisCustomDivision3.LabelVisible = False
        AxisCustomDivision3.LineWidth = 6.0!
        AxisCustomDivision3.Text = "1►"
        AxisCustomDivision3.TickColor = System.Drawing.Color.Lime
        AxisCustomDivision3.TickVisible = False
        AxisCustomDivision3.Value = 10.0R
        AxisCustomDivision4.LabelBackColor = System.Drawing.Color.Transparent
        AxisCustomDivision4.LabelFont = New System.Drawing.Font("Times New Roman", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        AxisCustomDivision4.LabelVisible = False
        AxisCustomDivision4.LineWidth = 6.0!
        AxisCustomDivision4.Text = "2►"
        AxisCustomDivision4.TickColor = System.Drawing.Color.Aqua
        AxisCustomDivision4.TickVisible = False
        AxisCustomDivision4.Value = -100.0R
        AxisCustomDivision5.LabelBackColor = System.Drawing.Color.Transparent
        AxisCustomDivision5.LabelFont = New System.Drawing.Font("Times New Roman", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        AxisCustomDivision5.LabelForeColor = System.Drawing.Color.Yellow
        AxisCustomDivision5.LabelVisible = False
        AxisCustomDivision5.LineWidth = 6.0!
        AxisCustomDivision5.Text = "3►"
        AxisCustomDivision5.TickColor = System.Drawing.Color.Yellow
        AxisCustomDivision5.TickVisible = False
        AxisCustomDivision5.Value = 50.0R
        AxisCustomDivision6.LabelBackColor = System.Drawing.Color.Transparent
        AxisCustomDivision6.LabelFont = New System.Drawing.Font("Times New Roman", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        AxisCustomDivision6.LabelForeColor = System.Drawing.Color.Magenta
        AxisCustomDivision6.LabelVisible = False
        AxisCustomDivision6.LineWidth = 6.0!
        AxisCustomDivision6.Text = "4►"
        AxisCustomDivision6.TickColor = System.Drawing.Color.Magenta
        AxisCustomDivision6.TickVisible = False
        AxisCustomDivision6.Value = -50.0R
        AxisCustomDivision7.LabelBackColor = System.Drawing.Color.Transparent
        AxisCustomDivision7.LabelFont = New System.Drawing.Font("Times New Roman", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        AxisCustomDivision7.LabelVisible = False
        AxisCustomDivision7.Text = "5►"
        AxisCustomDivision7.TickVisible = False
        AxisCustomDivision8.LabelBackColor = System.Drawing.Color.Transparent
        AxisCustomDivision8.LabelFont = New System.Drawing.Font("Times New Roman", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        AxisCustomDivision8.LabelVisible = False
        AxisCustomDivision8.Text = "6►"
        AxisCustomDivision8.TickVisible = False
        AxisCustomDivision9.LabelBackColor = System.Drawing.Color.Transparent
        AxisCustomDivision9.LabelFont = New System.Drawing.Font("Times New Roman", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        AxisCustomDivision9.LabelVisible = False
        AxisCustomDivision9.Text = "7►"
        AxisCustomDivision9.TickVisible = False
        AxisCustomDivision10.LabelBackColor = System.Drawing.Color.Transparent
        AxisCustomDivision10.LabelFont = New System.Drawing.Font("Times New Roman", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        AxisCustomDivision10.LabelVisible = False
        AxisCustomDivision10.Text = "8►"
        AxisCustomDivision10.TickVisible = False
        AxisCustomDivision11.LabelBackColor = System.Drawing.Color.Transparent
        AxisCustomDivision11.LabelFont = New System.Drawing.Font("Times New Roman", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        AxisCustomDivision11.LabelVisible = False
        AxisCustomDivision11.Text = "9►"
        AxisCustomDivision11.TickVisible = False
        AxisCustomDivision12.LabelBackColor = System.Drawing.Color.Transparent
        AxisCustomDivision12.LabelFont = New System.Drawing.Font("Times New Roman", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        AxisCustomDivision12.LabelVisible = False
        AxisCustomDivision12.Text = "10►"
        AxisCustomDivision12.TickVisible = False
        AxisCustomDivision13.LabelFont = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        AxisCustomDivision13.LabelForeColor = System.Drawing.SystemColors.ActiveCaption
        AxisCustomDivision13.LabelVisible = False
        AxisCustomDivision13.Text = "10►"
        AxisCustomDivision13.TickVisible = False
        AxisCustomDivision13.Value = 100.0R
        AxisCustomDivision14.LabelBackColor = System.Drawing.Color.Transparent
        AxisCustomDivision14.LabelFont = New System.Drawing.Font("Times New Roman", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        AxisCustomDivision14.LabelForeColor = System.Drawing.SystemColors.ActiveCaption
        AxisCustomDivision14.LabelVisible = False
        AxisCustomDivision14.Text = "  ▼"
        AxisCustomDivision14.TickVisible = False
        AxisCustomDivision14.Value = -100.0R
        AxisCustomDivision15.LabelBackColor = System.Drawing.Color.Transparent
        AxisCustomDivision15.LabelFont = New System.Drawing.Font("Times New Roman", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        AxisCustomDivision15.LabelForeColor = System.Drawing.SystemColors.ActiveCaption
        AxisCustomDivision15.LabelVisible = False
        AxisCustomDivision15.Text = "  ▲"
        AxisCustomDivision15.TickVisible = False
        AxisCustomDivision15.Value = 100.0R
        Me.axisY.CustomDivisions.AddRange(New NationalInstruments.UI.AxisCustomDivision() {AxisCustomDivision2, AxisCustomDivision3, AxisCustomDivision4, AxisCustomDivision5, AxisCustomDivision6, AxisCustomDivision7, AxisCustomDivision8, AxisCustomDivision9, AxisCustomDivision10, AxisCustomDivision11, AxisCustomDivision12, AxisCustomDivision13, AxisCustomDivision14, AxisCustomDivision15})
        Me.axisY.MajorDivisions.GridColor = System.Drawing.Color.White
        Me.axisY.MajorDivisions.GridLineStyle = NationalInstruments.UI.LineStyle.Dot
        Me.axisY.MajorDivisions.GridVisible = True
        Me.axisY.MajorDivisions.Interval = 25.0R
        Me.axisY.MajorDivisions.LabelBackColor = System.Drawing.SystemColors.ActiveCaption
        Me.axisY.MajorDivisions.LabelVisible = False
        Me.axisY.MajorDivisions.TickColor = System.Drawing.SystemColors.Highlight
        Me.axisY.MajorDivisions.TickLength = 1.0!
        Me.axisY.MajorDivisions.TickVisible = False
        Me.axisY.MinorDivisions.Interval = 5.0R
        Me.axisY.MinorDivisions.TickColor = System.Drawing.SystemColors.Highlight
        Me.axisY.MinorDivisions.TickLength = 1.0!
        Me.axisY.Mode = NationalInstruments.UI.AxisMode.Fixed
        Me.axisY.Range = New NationalInstruments.UI.Range(-100.0R, 100.0R)
        Me.axisY.Visible = False
        '
        'XyPointAnnotation2
        '
        Me.XyPointAnnotation2.ArrowHeadStyle = NationalInstruments.UI.ArrowStyle.EmptyTriangle
        Me.XyPointAnnotation2.ArrowTailSize = New System.Drawing.Size(8, 4)
        Me.XyPointAnnotation2.Caption = "XyPointAnnotation2"
        Me.XyPointAnnotation2.CaptionAlignment = New NationalInstruments.UI.AnnotationCaptionAlignment(NationalInstruments.UI.BoundsAlignment.None, 0.0!, 25.0!)
        Me.XyPointAnnotation2.CaptionFont = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.XyPointAnnotation2.ShapeSize = New System.Drawing.Size(5, 5)
        Me.XyPointAnnotation2.ShapeStyle = NationalInstruments.UI.ShapeStyle.Oval
        Me.XyPointAnnotation2.Visible = False
        Me.XyPointAnnotation2.XAxis = Me.X_500
        Me.XyPointAnnotation2.XPosition = 50.0R
        Me.XyPointAnnotation2.YAxis = Me.axisY
        Me.XyPointAnnotation2.YPosition = 80.0R
        '
        'XyPointAnnotation3
        '
        Me.XyPointAnnotation3.ArrowHeadStyle = NationalInstruments.UI.ArrowStyle.EmptyTriangle
        Me.XyPointAnnotation3.ArrowTailSize = New System.Drawing.Size(8, 4)
        Me.XyPointAnnotation3.Caption = "XyPointAnnotation3"
        Me.XyPointAnnotation3.CaptionAlignment = New NationalInstruments.UI.AnnotationCaptionAlignment(NationalInstruments.UI.BoundsAlignment.None, 0.0!, 25.0!)
        Me.XyPointAnnotation3.CaptionFont = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.XyPointAnnotation3.ShapeSize = New System.Drawing.Size(5, 5)
        Me.XyPointAnnotation3.ShapeStyle = NationalInstruments.UI.ShapeStyle.Oval
        Me.XyPointAnnotation3.Visible = False
        Me.XyPointAnnotation3.XAxis = Me.X_500
        Me.XyPointAnnotation3.XPosition = 50.0R
        Me.XyPointAnnotation3.YAxis = Me.axisY
        Me.XyPointAnnotation3.YPosition = 80.0R
        '
        'XyPointAnnotation4
        '
        Me.XyPointAnnotation4.ArrowHeadStyle = NationalInstruments.UI.ArrowStyle.EmptyTriangle
        Me.XyPointAnnotation4.ArrowTailSize = New System.Drawing.Size(8, 4)
        Me.XyPointAnnotation4.Caption = "XyPointAnnotation4"
        Me.XyPointAnnotation4.CaptionAlignment = New NationalInstruments.UI.AnnotationCaptionAlignment(NationalInstruments.UI.BoundsAlignment.None, 0.0!, 25.0!)
        Me.XyPointAnnotation4.CaptionFont = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.XyPointAnnotation4.ShapeSize = New System.Drawing.Size(5, 5)
        Me.XyPointAnnotation4.ShapeStyle = NationalInstruments.UI.ShapeStyle.Oval
        Me.XyPointAnnotation4.Visible = False
        Me.XyPointAnnotation4.XAxis = Me.X_500
        Me.XyPointAnnotation4.XPosition = 50.0R
        Me.XyPointAnnotation4.YAxis = Me.axisY
        Me.XyPointAnnotation4.YPosition = 80.0R
        '
        'XyPointAnnotation5
        '
        Me.XyPointAnnotation5.ArrowHeadStyle = NationalInstruments.UI.ArrowStyle.EmptyTriangle
        Me.XyPointAnnotation5.ArrowTailSize = New System.Drawing.Size(8, 4)
        Me.XyPointAnnotation5.Caption = "XyPointAnnotation5"
        Me.XyPointAnnotation5.CaptionAlignment = New NationalInstruments.UI.AnnotationCaptionAlignment(NationalInstruments.UI.BoundsAlignment.None, 0.0!, 25.0!)
        Me.XyPointAnnotation5.CaptionFont = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.XyPointAnnotation5.ShapeSize = New System.Drawing.Size(5, 5)
        Me.XyPointAnnotation5.ShapeStyle = NationalInstruments.UI.ShapeStyle.Oval
        Me.XyPointAnnotation5.Visible = False
        Me.XyPointAnnotation5.XAxis = Me.X_500
        Me.XyPointAnnotation5.XPosition = 50.0R
        Me.XyPointAnnotation5.YAxis = Me.axisY
        Me.XyPointAnnotation5.YPosition = 80.0R
        '
        'plot1
        '
        Me.plot1.CanScaleXAxis = False
        Me.plot1.CanScaleYAxis = False
        Me.plot1.LineColor = System.Drawing.Color.Yellow
        Me.plot1.LineColorPrecedence = NationalInstruments.UI.ColorPrecedence.UserDefinedColor
        Me.plot1.ProcessSpecialValues = True
        Me.plot1.XAxis = Me.X_500
        Me.plot1.YAxis = Me.axisY
        '
        'plot2
        '
        Me.plot2.CanScaleXAxis = False
        Me.plot2.CanScaleYAxis = False
        Me.plot2.LineColor = System.Drawing.Color.Aqua
        Me.plot2.LineColorPrecedence = NationalInstruments.UI.ColorPrecedence.UserDefinedColor
        Me.plot2.ProcessSpecialValues = True
        Me.plot2.XAxis = Me.X_5000
        Me.plot2.YAxis = Me.axisY
        '
        'X_5000
        '
        Me.X_5000.AutoSpacing = False
        Me.X_5000.MajorDivisions.Interval = 500.0R
        Me.X_5000.MajorDivisions.LabelVisible = False
        Me.X_5000.MajorDivisions.TickVisible = False
        Me.X_5000.Mode = NationalInstruments.UI.AxisMode.Fixed
        Me.X_5000.Range = New NationalInstruments.UI.Range(0.0R, 5000.0R)
        Me.X_5000.Visible = False
        '
        'plot3
        '
        Me.plot3.CanScaleXAxis = False
        Me.plot3.CanScaleYAxis = False
        Me.plot3.LineColor = System.Drawing.Color.Red
        Me.plot3.LineColorPrecedence = NationalInstruments.UI.ColorPrecedence.UserDefinedColor
        Me.plot3.ProcessSpecialValues = True
        Me.plot3.XAxis = Me.X_12500
        Me.plot3.YAxis = Me.axisY
        '
        'X_12500
        '
        Me.X_12500.AutoSpacing = False
        Me.X_12500.MajorDivisions.Interval = 1250.0R
        Me.X_12500.MajorDivisions.LabelVisible = False
        Me.X_12500.MajorDivisions.TickVisible = False
        Me.X_12500.Mode = NationalInstruments.UI.AxisMode.Fixed
        Me.X_12500.Range = New NationalInstruments.UI.Range(0.0R, 12500.0R)
        '
        'plot4
        '
        Me.plot4.CanScaleXAxis = False
        Me.plot4.CanScaleYAxis = False
        Me.plot4.LineColor = System.Drawing.Color.Magenta
        Me.plot4.LineColorPrecedence = NationalInstruments.UI.ColorPrecedence.UserDefinedColor
        Me.plot4.ProcessSpecialValues = True
        Me.plot4.XAxis = Me.X_25000
        Me.plot4.YAxis = Me.axisY
        '
        'X_25000
        '
        Me.X_25000.AutoSpacing = False
        Me.X_25000.MajorDivisions.Interval = 2500.0R
        Me.X_25000.MajorDivisions.LabelVisible = False
        Me.X_25000.MajorDivisions.TickVisible = False
        Me.X_25000.Mode = NationalInstruments.UI.AxisMode.Fixed
        Me.X_25000.Range = New NationalInstruments.UI.Range(0.0R, 25000.0R)
        '
        'plot5
        '
        Me.plot5.CanScaleXAxis = False
        Me.plot5.CanScaleYAxis = False
        Me.plot5.LineColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.plot5.LineColorPrecedence = NationalInstruments.UI.ColorPrecedence.UserDefinedColor
        Me.plot5.ProcessSpecialValues = True
        Me.plot5.XAxis = Me.X_5000
        Me.plot5.YAxis = Me.axisY
        '
        'plot6
        '
        Me.plot6.CanScaleXAxis = False
        Me.plot6.CanScaleYAxis = False
        Me.plot6.LineColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.plot6.LineColorPrecedence = NationalInstruments.UI.ColorPrecedence.UserDefinedColor
        Me.plot6.ProcessSpecialValues = True
        Me.plot6.XAxis = Me.X_5000
        Me.plot6.YAxis = Me.axisY
        '
        'plot7
        '
        Me.plot7.CanScaleXAxis = False
        Me.plot7.CanScaleYAxis = False
        Me.plot7.LineColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.plot7.LineColorPrecedence = NationalInstruments.UI.ColorPrecedence.UserDefinedColor
        Me.plot7.ProcessSpecialValues = True
        Me.plot7.XAxis = Me.X_12500
        Me.plot7.YAxis = Me.axisY
        '
        'plot8
        '
        Me.plot8.CanScaleXAxis = False
        Me.plot8.CanScaleYAxis = False
        Me.plot8.LineColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.plot8.LineColorPrecedence = NationalInstruments.UI.ColorPrecedence.UserDefinedColor
        Me.plot8.ProcessSpecialValues = True
        Me.plot8.XAxis = Me.X_5000
        Me.plot8.YAxis = Me.axisY
        '
        'plot9
        '
        Me.plot9.CanScaleXAxis = False
        Me.plot9.CanScaleYAxis = False
        Me.plot9.LineColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.plot9.LineColorPrecedence = NationalInstruments.UI.ColorPrecedence.UserDefinedColor
        Me.plot9.ProcessSpecialValues = True
        Me.plot9.XAxis = Me.X_12500
        Me.plot9.YAxis = Me.axisY
        '
        'plot10
        '
        Me.plot10.CanScaleXAxis = False
        Me.plot10.CanScaleYAxis = False
        Me.plot10.LineColor = System.Drawing.Color.Teal
        Me.plot10.LineColorPrecedence = NationalInstruments.UI.ColorPrecedence.UserDefinedColor
        Me.plot10.ProcessSpecialValues = True
        Me.plot10.XAxis = Me.X_25000
        Me.plot10.YAxis = Me.axisY
        '
        'plotRoom
        '
        Me.plotRoom.CanScaleXAxis = False
        Me.plotRoom.CanScaleYAxis = False
        Me.plotRoom.ProcessSpecialValues = True
        Me.plotRoom.Visible = False
        Me.plotRoom.XAxis = Me.X_500
        Me.plotRoom.YAxis = Me.axisY
        '
        'X_250
        '
        Me.X_250.AutoSpacing = False
        Me.X_250.Mode = NationalInstruments.UI.AxisMode.Fixed
        Me.X_250.Range = New NationalInstruments.UI.Range(0.0R, 250.0R)
        Me.X_250.Visible = False
        '
        'X_1000
        '
        Me.X_1000.AutoSpacing = False
        Me.X_1000.Mode = NationalInstruments.UI.AxisMode.Fixed
        Me.X_1000.Range = New NationalInstruments.UI.Range(0.0R, 1000.0R)
        Me.X_1000.Visible = False
        '
        'X_1250
        '
        Me.X_1250.AutoSpacing = False
        Me.X_1250.Mode = NationalInstruments.UI.AxisMode.Fixed
        Me.X_1250.Range = New NationalInstruments.UI.Range(0.0R, 1250.0R)
        Me.X_1250.Visible = False
        '
        'X_2500
        '
        Me.X_2500.AutoSpacing = False
        Me.X_2500.Mode = NationalInstruments.UI.AxisMode.Fixed
        Me.X_2500.Range = New NationalInstruments.UI.Range(0.0R, 2500.0R)
        Me.X_2500.Visible = False
        '
        'X_4000
        '
        Me.X_4000.AutoSpacing = False
        Me.X_4000.Mode = NationalInstruments.UI.AxisMode.Fixed
        Me.X_4000.Range = New NationalInstruments.UI.Range(0.0R, 4000.0R)
        Me.X_4000.Visible = False
        '
        'X_6250
        '
        Me.X_6250.AutoSpacing = False
        Me.X_6250.Mode = NationalInstruments.UI.AxisMode.Fixed
        Me.X_6250.Range = New NationalInstruments.UI.Range(0.0R, 6250.0R)
        Me.X_6250.Visible = False
        '
        'X_10000
        '
        Me.X_10000.AutoSpacing = False
        Me.X_10000.Mode = NationalInstruments.UI.AxisMode.Fixed
        Me.X_10000.Range = New NationalInstruments.UI.Range(0.0R, 10000.0R)
        Me.X_10000.Visible = False
        '
        'X_Room
        '
        Me.X_Room.Visible = False
        '
        'X_1M
        '
        Me.X_1M.AutoSpacing = False
        Me.X_1M.Mode = NationalInstruments.UI.AxisMode.Fixed
        Me.X_1M.Range = New NationalInstruments.UI.Range(0.0R, 1000000.0R)
        Me.X_1M.Visible = False
        '
        'X_2M
        '
        Me.X_2M.AutoSpacing = False
        Me.X_2M.Mode = NationalInstruments.UI.AxisMode.Fixed
        Me.X_2M.Range = New NationalInstruments.UI.Range(0.0R, 2000000.0R)
        Me.X_2M.Visible = False
        '
        'cbSameAsScope
        '
        Me.cbSameAsScope.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbSameAsScope.Location = New System.Drawing.Point(532, 360)
        Me.cbSameAsScope.Name = "cbSameAsScope"
        Me.cbSameAsScope.Size = New System.Drawing.Size(128, 40)
        Me.cbSameAsScope.TabIndex = 19
        Me.cbSameAsScope.Text = "Same as Scope"
        Me.cbSameAsScope.Visible = False
        '
        'gbSameAsScope
        '
        Me.gbSameAsScope.Controls.Add(Me.cbPosition)
        Me.gbSameAsScope.Controls.Add(Me.cbTimeBase)
        Me.gbSameAsScope.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbSameAsScope.ForeColor = System.Drawing.SystemColors.ControlText
        Me.gbSameAsScope.Location = New System.Drawing.Point(85, 417)
        Me.gbSameAsScope.Name = "gbSameAsScope"
        Me.gbSameAsScope.Size = New System.Drawing.Size(122, 62)
        Me.gbSameAsScope.TabIndex = 25
        Me.gbSameAsScope.TabStop = False
        Me.gbSameAsScope.Text = "Same as Scope"
        Me.gbSameAsScope.Visible = False
        '
        'cbPosition
        '
        Me.cbPosition.AutoSize = True
        Me.cbPosition.Location = New System.Drawing.Point(8, 36)
        Me.cbPosition.Name = "cbPosition"
        Me.cbPosition.Size = New System.Drawing.Size(76, 23)
        Me.cbPosition.TabIndex = 1
        Me.cbPosition.Text = "Position"
        Me.cbPosition.UseVisualStyleBackColor = True
        '
        'cbTimeBase
        '
        Me.cbTimeBase.AutoSize = True
        Me.cbTimeBase.Location = New System.Drawing.Point(9, 17)
        Me.cbTimeBase.Name = "cbTimeBase"
        Me.cbTimeBase.Size = New System.Drawing.Size(85, 23)
        Me.cbTimeBase.TabIndex = 0
        Me.cbTimeBase.Text = "Timebase"
        Me.cbTimeBase.UseVisualStyleBackColor = True
        '
        'pageCommand
        '
        Me.pageCommand.Controls.Add(Me.pbLoadCmd)
        Me.pageCommand.Controls.Add(Me.cbRepeat)
        Me.pageCommand.Controls.Add(Me.lsvCmd)
        Me.pageCommand.Controls.Add(Me.pbSaveCmd)
        Me.pageCommand.Controls.Add(Me.pbClrCmd)
        Me.pageCommand.Controls.Add(Me.pbRunCmd)
        Me.pageCommand.Controls.Add(Me.lblCmd)
        Me.pageCommand.Controls.Add(Me.Label3)
        Me.pageCommand.Controls.Add(Me.lblCmdTip)
        Me.pageCommand.Controls.Add(Me.Label1)
        Me.pageCommand.Controls.Add(Me.lblCmdDes)
        Me.pageCommand.Controls.Add(Me.txtCmd)
        Me.pageCommand.Controls.Add(Me.cmdSend)
        Me.pageCommand.Controls.Add(Me.lblQuery)
        Me.pageCommand.Controls.Add(Me.lblCmdHead)
        Me.pageCommand.Controls.Add(Me.cmdQuery)
        Me.pageCommand.Controls.Add(Me.treeCmd)
        Me.pageCommand.Controls.Add(Me.pbDown)
        Me.pageCommand.Controls.Add(Me.pbUp)
        Me.pageCommand.Controls.Add(Me.pbRemove)
        Me.pageCommand.Controls.Add(Me.pbPut)
        Me.pageCommand.ImageIndex = 3
        Me.pageCommand.Location = New System.Drawing.Point(4, 54)
        Me.pageCommand.Name = "pageCommand"
        Me.pageCommand.Size = New System.Drawing.Size(850, 486)
        Me.pageCommand.TabIndex = 5
        Me.pageCommand.UseVisualStyleBackColor = True
        '
        'pbLoadCmd
        '
        Me.pbLoadCmd.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbLoadCmd.BackColor = System.Drawing.SystemColors.Menu
        Me.pbLoadCmd.ImageIndex = 39
        Me.pbLoadCmd.ImageList = Me.imglistGDS
        Me.pbLoadCmd.Location = New System.Drawing.Point(286, 320)
        Me.pbLoadCmd.Name = "pbLoadCmd"
        Me.pbLoadCmd.Size = New System.Drawing.Size(56, 48)
        Me.pbLoadCmd.TabIndex = 22
        Me.pbLoadCmd.UseVisualStyleBackColor = False
        '
        'cbRepeat
        '
        Me.cbRepeat.Location = New System.Drawing.Point(632, 440)
        Me.cbRepeat.Name = "cbRepeat"
        Me.cbRepeat.Size = New System.Drawing.Size(184, 32)
        Me.cbRepeat.TabIndex = 21
        Me.cbRepeat.Text = "Repeat"
        Me.cbRepeat.Visible = False
        '
        'lsvCmd
        '
        Me.lsvCmd.Alignment = System.Windows.Forms.ListViewAlignment.SnapToGrid
        Me.lsvCmd.AllowColumnReorder = True
        Me.lsvCmd.AutoArrange = False
        Me.lsvCmd.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.lsvCmd.FullRowSelect = True
        Me.lsvCmd.GridLines = True
        Me.lsvCmd.LabelWrap = False
        Me.lsvCmd.Location = New System.Drawing.Point(368, 16)
        Me.lsvCmd.MultiSelect = False
        Me.lsvCmd.Name = "lsvCmd"
        Me.lsvCmd.Size = New System.Drawing.Size(440, 352)
        Me.lsvCmd.TabIndex = 20
        Me.lsvCmd.UseCompatibleStateImageBehavior = False
        Me.lsvCmd.View = System.Windows.Forms.View.Details
        '
        'pbSaveCmd
        '
        Me.pbSaveCmd.ImageList = Me.imglistDSO
        Me.pbSaveCmd.Location = New System.Drawing.Point(632, 376)
        Me.pbSaveCmd.Name = "pbSaveCmd"
        Me.pbSaveCmd.Size = New System.Drawing.Size(56, 56)
        Me.pbSaveCmd.TabIndex = 16
        Me.pbSaveCmd.Visible = False
        '
        'imglistDSO
        '
        Me.imglistDSO.ImageStream = CType(resources.GetObject("imglistDSO.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imglistDSO.TransparentColor = System.Drawing.SystemColors.ActiveBorder
        Me.imglistDSO.Images.SetKeyName(0, "")
        Me.imglistDSO.Images.SetKeyName(1, "")
        Me.imglistDSO.Images.SetKeyName(2, "")
        Me.imglistDSO.Images.SetKeyName(3, "")
        Me.imglistDSO.Images.SetKeyName(4, "LongMemoryView ICON.bmp")
        Me.imglistDSO.Images.SetKeyName(5, "A7.JPG")
        Me.imglistDSO.Images.SetKeyName(6, "CH_LA.bmp")
        '
        'pbClrCmd
        '
        Me.pbClrCmd.ImageList = Me.imglistDSO
        Me.pbClrCmd.Location = New System.Drawing.Point(696, 376)
        Me.pbClrCmd.Name = "pbClrCmd"
        Me.pbClrCmd.Size = New System.Drawing.Size(56, 56)
        Me.pbClrCmd.TabIndex = 15
        Me.pbClrCmd.Visible = False
        '
        'pbRunCmd
        '
        Me.pbRunCmd.ImageList = Me.imglistDSO
        Me.pbRunCmd.Location = New System.Drawing.Point(760, 376)
        Me.pbRunCmd.Name = "pbRunCmd"
        Me.pbRunCmd.Size = New System.Drawing.Size(56, 56)
        Me.pbRunCmd.TabIndex = 14
        Me.pbRunCmd.Visible = False
        '
        'lblCmd
        '
        Me.lblCmd.Location = New System.Drawing.Point(88, 384)
        Me.lblCmd.Name = "lblCmd"
        Me.lblCmd.Size = New System.Drawing.Size(152, 24)
        Me.lblCmd.TabIndex = 11
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(24, 448)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(72, 16)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "Data Format : "
        '
        'lblCmdTip
        '
        Me.lblCmdTip.Location = New System.Drawing.Point(96, 448)
        Me.lblCmdTip.Name = "lblCmdTip"
        Me.lblCmdTip.Size = New System.Drawing.Size(272, 24)
        Me.lblCmdTip.TabIndex = 9
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(24, 416)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(72, 16)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "Description : "
        '
        'lblCmdDes
        '
        Me.lblCmdDes.Location = New System.Drawing.Point(96, 416)
        Me.lblCmdDes.Name = "lblCmdDes"
        Me.lblCmdDes.Size = New System.Drawing.Size(272, 24)
        Me.lblCmdDes.TabIndex = 7
        '
        'txtCmd
        '
        Me.txtCmd.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.txtCmd.Location = New System.Drawing.Point(240, 376)
        Me.txtCmd.Name = "txtCmd"
        Me.txtCmd.Size = New System.Drawing.Size(128, 26)
        Me.txtCmd.TabIndex = 5
        Me.txtCmd.Visible = False
        '
        'cmdSend
        '
        Me.cmdSend.Location = New System.Drawing.Point(384, 400)
        Me.cmdSend.Name = "cmdSend"
        Me.cmdSend.Size = New System.Drawing.Size(112, 32)
        Me.cmdSend.TabIndex = 4
        Me.cmdSend.Text = "Send"
        Me.cmdSend.Visible = False
        '
        'lblQuery
        '
        Me.lblQuery.Location = New System.Drawing.Point(512, 448)
        Me.lblQuery.Name = "lblQuery"
        Me.lblQuery.Size = New System.Drawing.Size(312, 24)
        Me.lblQuery.TabIndex = 3
        '
        'lblCmdHead
        '
        Me.lblCmdHead.Location = New System.Drawing.Point(24, 384)
        Me.lblCmdHead.Name = "lblCmdHead"
        Me.lblCmdHead.Size = New System.Drawing.Size(64, 16)
        Me.lblCmdHead.TabIndex = 2
        Me.lblCmdHead.Text = "Command : "
        '
        'cmdQuery
        '
        Me.cmdQuery.Location = New System.Drawing.Point(384, 440)
        Me.cmdQuery.Name = "cmdQuery"
        Me.cmdQuery.Size = New System.Drawing.Size(112, 32)
        Me.cmdQuery.TabIndex = 1
        Me.cmdQuery.Text = "Query"
        Me.cmdQuery.Visible = False
        '
        'treeCmd
        '
        Me.treeCmd.Location = New System.Drawing.Point(24, 16)
        Me.treeCmd.Name = "treeCmd"
        Me.treeCmd.Size = New System.Drawing.Size(256, 352)
        Me.treeCmd.TabIndex = 0
        '
        'pbDown
        '
        Me.pbDown.Enabled = False
        Me.pbDown.ImageIndex = 17
        Me.pbDown.ImageList = Me.imglistGDS
        Me.pbDown.Location = New System.Drawing.Point(296, 216)
        Me.pbDown.Name = "pbDown"
        Me.pbDown.Size = New System.Drawing.Size(56, 48)
        Me.pbDown.TabIndex = 18
        '
        'pbUp
        '
        Me.pbUp.Enabled = False
        Me.pbUp.ImageIndex = 26
        Me.pbUp.ImageList = Me.imglistGDS
        Me.pbUp.Location = New System.Drawing.Point(296, 168)
        Me.pbUp.Name = "pbUp"
        Me.pbUp.Size = New System.Drawing.Size(56, 48)
        Me.pbUp.TabIndex = 17
        '
        'pbRemove
        '
        Me.pbRemove.Enabled = False
        Me.pbRemove.ImageIndex = 19
        Me.pbRemove.ImageList = Me.imglistGDS
        Me.pbRemove.Location = New System.Drawing.Point(296, 96)
        Me.pbRemove.Name = "pbRemove"
        Me.pbRemove.Size = New System.Drawing.Size(56, 48)
        Me.pbRemove.TabIndex = 13
        '
        'pbPut
        '
        Me.pbPut.Enabled = False
        Me.pbPut.ImageIndex = 25
        Me.pbPut.ImageList = Me.imglistGDS
        Me.pbPut.Location = New System.Drawing.Point(296, 40)
        Me.pbPut.Name = "pbPut"
        Me.pbPut.Size = New System.Drawing.Size(56, 48)
        Me.pbPut.TabIndex = 12
        '
        'pageLM
        '
        Me.pageLM.Controls.Add(Me.pbLMCH4)
        Me.pageLM.Controls.Add(Me.pbLMCH3)
        Me.pageLM.Controls.Add(Me.pbLMCH2)
        Me.pageLM.Controls.Add(Me.pbLMCH1)
        Me.pageLM.Controls.Add(Me.pBarLMCH4)
        Me.pageLM.Controls.Add(Me.pBarLMCH3)
        Me.pageLM.Controls.Add(Me.cbLMCH3)
        Me.pageLM.Controls.Add(Me.cbLMCH4)
        Me.pageLM.Controls.Add(Me.lblDelta)
        Me.pageLM.Controls.Add(Me.pbLMLoad)
        Me.pageLM.Controls.Add(Me.pBarLMCH2)
        Me.pageLM.Controls.Add(Me.pBarLMCH1)
        Me.pageLM.Controls.Add(Me.cbLMCH1)
        Me.pageLM.Controls.Add(Me.cbLMCH2)
        Me.pageLM.Controls.Add(Me.pbRange)
        Me.pageLM.Controls.Add(Me.pbZoom)
        Me.pageLM.Controls.Add(Me.pbOriginal)
        Me.pageLM.Controls.Add(Me.pbCursor)
        Me.pageLM.Controls.Add(Me.pbPan)
        Me.pageLM.Controls.Add(Me.waveLongMemory)
        Me.pageLM.ImageIndex = 5
        Me.pageLM.Location = New System.Drawing.Point(4, 54)
        Me.pageLM.Name = "pageLM"
        Me.pageLM.Size = New System.Drawing.Size(850, 486)
        Me.pageLM.TabIndex = 6
        Me.pageLM.UseVisualStyleBackColor = True
        '
        'pbLMCH4
        '
        Me.pbLMCH4.Location = New System.Drawing.Point(298, 456)
        Me.pbLMCH4.Name = "pbLMCH4"
        Me.pbLMCH4.Size = New System.Drawing.Size(63, 23)
        Me.pbLMCH4.TabIndex = 42
        Me.pbLMCH4.Text = "CH4"
        Me.pbLMCH4.UseVisualStyleBackColor = True
        '
        'pbLMCH3
        '
        Me.pbLMCH3.Location = New System.Drawing.Point(298, 430)
        Me.pbLMCH3.Name = "pbLMCH3"
        Me.pbLMCH3.Size = New System.Drawing.Size(63, 23)
        Me.pbLMCH3.TabIndex = 41
        Me.pbLMCH3.Text = "CH3"
        Me.pbLMCH3.UseVisualStyleBackColor = True
        '
        'pbLMCH2
        '
        Me.pbLMCH2.Location = New System.Drawing.Point(117, 456)
        Me.pbLMCH2.Name = "pbLMCH2"
        Me.pbLMCH2.Size = New System.Drawing.Size(63, 23)
        Me.pbLMCH2.TabIndex = 40
        Me.pbLMCH2.Text = "CH2"
        Me.pbLMCH2.UseVisualStyleBackColor = True
        '
        'pbLMCH1
        '
        Me.pbLMCH1.Location = New System.Drawing.Point(117, 430)
        Me.pbLMCH1.Name = "pbLMCH1"
        Me.pbLMCH1.Size = New System.Drawing.Size(63, 23)
        Me.pbLMCH1.TabIndex = 39
        Me.pbLMCH1.Text = "CH1"
        Me.pbLMCH1.UseVisualStyleBackColor = True
        '
        'pBarLMCH4
        '
        Me.pBarLMCH4.Location = New System.Drawing.Point(232, 461)
        Me.pBarLMCH4.Name = "pBarLMCH4"
        Me.pBarLMCH4.Size = New System.Drawing.Size(60, 15)
        Me.pBarLMCH4.Step = 1
        Me.pBarLMCH4.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.pBarLMCH4.TabIndex = 38
        Me.pBarLMCH4.Visible = False
        '
        'pBarLMCH3
        '
        Me.pBarLMCH3.Location = New System.Drawing.Point(232, 436)
        Me.pBarLMCH3.Name = "pBarLMCH3"
        Me.pBarLMCH3.Size = New System.Drawing.Size(60, 15)
        Me.pBarLMCH3.Step = 1
        Me.pBarLMCH3.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.pBarLMCH3.TabIndex = 37
        Me.pBarLMCH3.Visible = False
        '
        'cbLMCH3
        '
        Me.cbLMCH3.Checked = True
        Me.cbLMCH3.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbLMCH3.Location = New System.Drawing.Point(186, 432)
        Me.cbLMCH3.Name = "cbLMCH3"
        Me.cbLMCH3.Size = New System.Drawing.Size(56, 24)
        Me.cbLMCH3.TabIndex = 35
        Me.cbLMCH3.Text = "CH3"
        Me.cbLMCH3.Visible = False
        '
        'cbLMCH4
        '
        Me.cbLMCH4.Checked = True
        Me.cbLMCH4.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbLMCH4.Location = New System.Drawing.Point(186, 457)
        Me.cbLMCH4.Name = "cbLMCH4"
        Me.cbLMCH4.Size = New System.Drawing.Size(56, 24)
        Me.cbLMCH4.TabIndex = 36
        Me.cbLMCH4.Text = "CH4"
        Me.cbLMCH4.Visible = False
        '
        'lblDelta
        '
        Me.lblDelta.AutoSize = True
        Me.lblDelta.Location = New System.Drawing.Point(367, 436)
        Me.lblDelta.Name = "lblDelta"
        Me.lblDelta.Size = New System.Drawing.Size(23, 12)
        Me.lblDelta.TabIndex = 34
        Me.lblDelta.Text = "△ :"
        Me.lblDelta.Visible = False
        '
        'pbLMLoad
        '
        Me.pbLMLoad.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbLMLoad.BackColor = System.Drawing.SystemColors.Menu
        Me.pbLMLoad.ImageIndex = 39
        Me.pbLMLoad.ImageList = Me.imglistGDS
        Me.pbLMLoad.Location = New System.Drawing.Point(476, 431)
        Me.pbLMLoad.Name = "pbLMLoad"
        Me.pbLMLoad.Size = New System.Drawing.Size(50, 50)
        Me.pbLMLoad.TabIndex = 33
        Me.pbLMLoad.UseVisualStyleBackColor = False
        '
        'pBarLMCH2
        '
        Me.pBarLMCH2.Location = New System.Drawing.Point(51, 461)
        Me.pBarLMCH2.Name = "pBarLMCH2"
        Me.pBarLMCH2.Size = New System.Drawing.Size(60, 15)
        Me.pBarLMCH2.Step = 1
        Me.pBarLMCH2.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.pBarLMCH2.TabIndex = 32
        '
        'pBarLMCH1
        '
        Me.pBarLMCH1.Location = New System.Drawing.Point(51, 434)
        Me.pBarLMCH1.Name = "pBarLMCH1"
        Me.pBarLMCH1.Size = New System.Drawing.Size(60, 15)
        Me.pBarLMCH1.Step = 1
        Me.pBarLMCH1.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.pBarLMCH1.TabIndex = 31
        '
        'cbLMCH1
        '
        Me.cbLMCH1.Checked = True
        Me.cbLMCH1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbLMCH1.Location = New System.Drawing.Point(5, 431)
        Me.cbLMCH1.Name = "cbLMCH1"
        Me.cbLMCH1.Size = New System.Drawing.Size(56, 24)
        Me.cbLMCH1.TabIndex = 29
        Me.cbLMCH1.Text = "CH1"
        '
        'cbLMCH2
        '
        Me.cbLMCH2.Checked = True
        Me.cbLMCH2.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbLMCH2.Location = New System.Drawing.Point(5, 456)
        Me.cbLMCH2.Name = "cbLMCH2"
        Me.cbLMCH2.Size = New System.Drawing.Size(56, 24)
        Me.cbLMCH2.TabIndex = 30
        Me.cbLMCH2.Text = "CH2"
        '
        'pbRange
        '
        Me.pbRange.BackColor = System.Drawing.SystemColors.Control
        Me.pbRange.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.pbRange.Enabled = False
        Me.pbRange.Image = CType(resources.GetObject("pbRange.Image"), System.Drawing.Image)
        Me.pbRange.Location = New System.Drawing.Point(618, 433)
        Me.pbRange.Name = "pbRange"
        Me.pbRange.Size = New System.Drawing.Size(50, 50)
        Me.pbRange.TabIndex = 28
        Me.pbRange.UseVisualStyleBackColor = False
        Me.pbRange.Visible = False
        '
        'pbZoom
        '
        Me.pbZoom.BackColor = System.Drawing.SystemColors.Control
        Me.pbZoom.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.pbZoom.Enabled = False
        Me.pbZoom.Image = CType(resources.GetObject("pbZoom.Image"), System.Drawing.Image)
        Me.pbZoom.Location = New System.Drawing.Point(674, 432)
        Me.pbZoom.Name = "pbZoom"
        Me.pbZoom.Size = New System.Drawing.Size(50, 50)
        Me.pbZoom.TabIndex = 27
        Me.pbZoom.UseVisualStyleBackColor = False
        '
        'pbOriginal
        '
        Me.pbOriginal.BackColor = System.Drawing.SystemColors.Control
        Me.pbOriginal.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.pbOriginal.Enabled = False
        Me.pbOriginal.Image = CType(resources.GetObject("pbOriginal.Image"), System.Drawing.Image)
        Me.pbOriginal.Location = New System.Drawing.Point(532, 432)
        Me.pbOriginal.Name = "pbOriginal"
        Me.pbOriginal.Size = New System.Drawing.Size(50, 50)
        Me.pbOriginal.TabIndex = 26
        Me.pbOriginal.UseVisualStyleBackColor = False
        '
        'pbCursor
        '
        Me.pbCursor.BackColor = System.Drawing.SystemColors.Control
        Me.pbCursor.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.pbCursor.Enabled = False
        Me.pbCursor.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pbCursor.Image = CType(resources.GetObject("pbCursor.Image"), System.Drawing.Image)
        Me.pbCursor.Location = New System.Drawing.Point(786, 433)
        Me.pbCursor.Name = "pbCursor"
        Me.pbCursor.Size = New System.Drawing.Size(50, 50)
        Me.pbCursor.TabIndex = 24
        Me.pbCursor.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.pbCursor.UseVisualStyleBackColor = False
        '
        'pbPan
        '
        Me.pbPan.BackColor = System.Drawing.SystemColors.Control
        Me.pbPan.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.pbPan.Enabled = False
        Me.pbPan.Image = CType(resources.GetObject("pbPan.Image"), System.Drawing.Image)
        Me.pbPan.Location = New System.Drawing.Point(730, 432)
        Me.pbPan.Name = "pbPan"
        Me.pbPan.Size = New System.Drawing.Size(50, 50)
        Me.pbPan.TabIndex = 25
        Me.pbPan.UseVisualStyleBackColor = False
        '
        'waveLongMemory
        '
        Me.waveLongMemory.Cursor = System.Windows.Forms.Cursors.Default
        Me.waveLongMemory.Cursors.AddRange(New NationalInstruments.UI.XYCursor() {Me.XyCursor1, Me.XyCursor2})
        Me.waveLongMemory.InteractionMode = CType((((((((NationalInstruments.UI.GraphInteractionModes.PanX Or NationalInstruments.UI.GraphInteractionModes.PanY) _
                    Or NationalInstruments.UI.GraphInteractionModes.ZoomX) _
                    Or NationalInstruments.UI.GraphInteractionModes.ZoomY) _
                    Or NationalInstruments.UI.GraphInteractionModes.ZoomAroundPoint) _
                    Or NationalInstruments.UI.GraphInteractionModes.DragAnnotation) _
                    Or NationalInstruments.UI.GraphInteractionModes.DragCursor) _
                    Or NationalInstruments.UI.GraphInteractionModes.EditRange), NationalInstruments.UI.GraphInteractionModes)
        Me.waveLongMemory.Location = New System.Drawing.Point(0, 3)
        Me.waveLongMemory.Name = "waveLongMemory"
        Me.waveLongMemory.Plots.AddRange(New NationalInstruments.UI.WaveformPlot() {Me.LMPlot1, Me.LMPlot2, Me.LMPlot3, Me.LMPlot4})
        Me.waveLongMemory.Size = New System.Drawing.Size(847, 425)
        Me.waveLongMemory.TabIndex = 1
        Me.waveLongMemory.XAxes.AddRange(New NationalInstruments.UI.XAxis() {Me.X})
        Me.waveLongMemory.YAxes.AddRange(New NationalInstruments.UI.YAxis() {Me.Y1, Me.Y2, Me.Y3, Me.Y4})
        '
        'XyCursor1
        '
        Me.XyCursor1.HorizontalCrosshairMode = NationalInstruments.UI.CursorCrosshairMode.Disabled
        Me.XyCursor1.LabelVisible = True
        Me.XyCursor1.LabelXFormat = New NationalInstruments.UI.FormatString(NationalInstruments.UI.FormatStringMode.Numeric, "E3")
        Me.XyCursor1.LabelYFormat = New NationalInstruments.UI.FormatString(NationalInstruments.UI.FormatStringMode.Numeric, "E3")
        Me.XyCursor1.Plot = Me.LMPlot1
        Me.XyCursor1.Visible = False
        Me.XyCursor1.XPosition = 0.0R
        '
        'LMPlot1
        '
        Me.LMPlot1.LineColor = System.Drawing.Color.Yellow
        Me.LMPlot1.LineColorPrecedence = NationalInstruments.UI.ColorPrecedence.UserDefinedColor
        Me.LMPlot1.XAxis = Me.X
        Me.LMPlot1.YAxis = Me.Y1
        '
        'X
        '
        Me.X.Mode = NationalInstruments.UI.AxisMode.AutoScaleExact
        Me.X.Visible = False
        '
        'Y1
        '
        Me.Y1.BaseLineColor = System.Drawing.Color.Yellow
        Me.Y1.BaseLineVisible = True
        Me.Y1.Caption = "CH1"
        Me.Y1.CaptionBackColor = System.Drawing.Color.Yellow
        Me.Y1.MajorDivisions.LabelBackColor = System.Drawing.Color.Transparent
        Me.Y1.MajorDivisions.LabelForeColor = System.Drawing.Color.Black
        Me.Y1.MajorDivisions.TickColor = System.Drawing.Color.Black
        Me.Y1.MinorDivisions.TickColor = System.Drawing.Color.Black
        Me.Y1.Mode = NationalInstruments.UI.AxisMode.Fixed
        Me.Y1.OriginLineColor = System.Drawing.Color.Yellow
        Me.Y1.OriginLineWidth = 5.0!
        Me.Y1.Visible = False
        '
        'XyCursor2
        '
        Me.XyCursor2.Color = System.Drawing.Color.Lime
        Me.XyCursor2.HorizontalCrosshairMode = NationalInstruments.UI.CursorCrosshairMode.Disabled
        Me.XyCursor2.LabelVisible = True
        Me.XyCursor2.LabelXFormat = New NationalInstruments.UI.FormatString(NationalInstruments.UI.FormatStringMode.Numeric, "E3")
        Me.XyCursor2.LabelYFormat = New NationalInstruments.UI.FormatString(NationalInstruments.UI.FormatStringMode.Numeric, "E3")
        Me.XyCursor2.Plot = Me.LMPlot2
        Me.XyCursor2.Visible = False
        '
        'LMPlot2
        '
        Me.LMPlot2.LineColor = System.Drawing.Color.Cyan
        Me.LMPlot2.LineColorPrecedence = NationalInstruments.UI.ColorPrecedence.UserDefinedColor
        Me.LMPlot2.XAxis = Me.X
        Me.LMPlot2.YAxis = Me.Y2
        '
        'Y2
        '
        Me.Y2.BaseLineColor = System.Drawing.Color.Cyan
        Me.Y2.BaseLineVisible = True
        Me.Y2.Caption = "CH2"
        Me.Y2.CaptionBackColor = System.Drawing.Color.Cyan
        Me.Y2.CaptionForeColor = System.Drawing.Color.Black
        Me.Y2.MajorDivisions.LabelBackColor = System.Drawing.Color.Transparent
        Me.Y2.MajorDivisions.LabelForeColor = System.Drawing.Color.Black
        Me.Y2.MajorDivisions.TickColor = System.Drawing.Color.Cyan
        Me.Y2.MinorDivisions.TickColor = System.Drawing.Color.Black
        Me.Y2.Mode = NationalInstruments.UI.AxisMode.Fixed
        Me.Y2.OriginLineColor = System.Drawing.Color.Cyan
        Me.Y2.OriginLineWidth = 5.0!
        Me.Y2.Visible = False
        '
        'LMPlot3
        '
        Me.LMPlot3.LineColor = System.Drawing.Color.Magenta
        Me.LMPlot3.LineColorPrecedence = NationalInstruments.UI.ColorPrecedence.UserDefinedColor
        Me.LMPlot3.XAxis = Me.X
        Me.LMPlot3.YAxis = Me.Y3
        '
        'Y3
        '
        Me.Y3.BaseLineColor = System.Drawing.Color.Magenta
        Me.Y3.BaseLineVisible = True
        Me.Y3.Caption = "CH3"
        Me.Y3.CaptionBackColor = System.Drawing.Color.Magenta
        Me.Y3.Mode = NationalInstruments.UI.AxisMode.Fixed
        Me.Y3.OriginLineWidth = 5.0!
        Me.Y3.Visible = False
        '
        'LMPlot4
        '
        Me.LMPlot4.LineColorPrecedence = NationalInstruments.UI.ColorPrecedence.UserDefinedColor
        Me.LMPlot4.XAxis = Me.X
        Me.LMPlot4.YAxis = Me.Y4
        '
        'Y4
        '
        Me.Y4.BaseLineColor = System.Drawing.Color.Lime
        Me.Y4.BaseLineVisible = True
        Me.Y4.Caption = "CH4"
        Me.Y4.CaptionBackColor = System.Drawing.Color.Lime
        Me.Y4.Mode = NationalInstruments.UI.AxisMode.Fixed
        Me.Y4.OriginLineWidth = 5.0!
        Me.Y4.Visible = False
        '
        'pageLA
        '
        Me.pageLA.Controls.Add(Me.pBarLoadLA)
        Me.pageLA.Controls.Add(Me.pbLA)
        Me.pageLA.Controls.Add(Me.pBarLA)
        Me.pageLA.Controls.Add(Me.cbLA)
        Me.pageLA.Controls.Add(Me.Button1)
        Me.pageLA.Controls.Add(Me.Button2)
        Me.pageLA.Controls.Add(Me.Button3)
        Me.pageLA.Controls.Add(Me.pbLACursor)
        Me.pageLA.Controls.Add(Me.Button5)
        Me.pageLA.Controls.Add(Me.pbLACH4)
        Me.pageLA.Controls.Add(Me.pbLACH3)
        Me.pageLA.Controls.Add(Me.pbLACH2)
        Me.pageLA.Controls.Add(Me.pbLACH1)
        Me.pageLA.Controls.Add(Me.pBarLACH4)
        Me.pageLA.Controls.Add(Me.pBarLACH3)
        Me.pageLA.Controls.Add(Me.pBarLACH2)
        Me.pageLA.Controls.Add(Me.pBarLACH1)
        Me.pageLA.Controls.Add(Me.cbLACH4)
        Me.pageLA.Controls.Add(Me.cbLACH3)
        Me.pageLA.Controls.Add(Me.cbLACH2)
        Me.pageLA.Controls.Add(Me.cbLACH1)
        Me.pageLA.Controls.Add(Me.pbLAImport)
        Me.pageLA.Controls.Add(Me.lblProcess)
        Me.pageLA.Controls.Add(Me.cbLongMem)
        Me.pageLA.Controls.Add(Me.tbLA)
        Me.pageLA.Controls.Add(Me.waveLA)
        Me.pageLA.Controls.Add(Me.lblLA)
        Me.pageLA.ImageIndex = 6
        Me.pageLA.Location = New System.Drawing.Point(4, 54)
        Me.pageLA.Name = "pageLA"
        Me.pageLA.Size = New System.Drawing.Size(850, 486)
        Me.pageLA.TabIndex = 7
        Me.pageLA.UseVisualStyleBackColor = True
        '
        'pBarLoadLA
        '
        Me.pBarLoadLA.Location = New System.Drawing.Point(335, 460)
        Me.pBarLoadLA.Name = "pBarLoadLA"
        Me.pBarLoadLA.Size = New System.Drawing.Size(223, 19)
        Me.pBarLoadLA.Step = 1
        Me.pBarLoadLA.TabIndex = 49
        Me.pBarLoadLA.Visible = False
        '
        'pbLA
        '
        Me.pbLA.Location = New System.Drawing.Point(14, 432)
        Me.pbLA.Name = "pbLA"
        Me.pbLA.Size = New System.Drawing.Size(60, 20)
        Me.pbLA.TabIndex = 46
        Me.pbLA.Text = "LA"
        Me.pbLA.UseVisualStyleBackColor = True
        '
        'pBarLA
        '
        Me.pBarLA.Location = New System.Drawing.Point(14, 432)
        Me.pBarLA.Name = "pBarLA"
        Me.pBarLA.Size = New System.Drawing.Size(60, 20)
        Me.pBarLA.Step = 1
        Me.pBarLA.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.pBarLA.TabIndex = 48
        '
        'cbLA
        '
        Me.cbLA.AutoSize = True
        Me.cbLA.Checked = True
        Me.cbLA.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbLA.Location = New System.Drawing.Point(3, 405)
        Me.cbLA.Name = "cbLA"
        Me.cbLA.Size = New System.Drawing.Size(39, 16)
        Me.cbLA.TabIndex = 47
        Me.cbLA.Text = "LA"
        Me.cbLA.UseVisualStyleBackColor = True
        Me.cbLA.Visible = False
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.SystemColors.Control
        Me.Button1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Button1.Enabled = False
        Me.Button1.Image = CType(resources.GetObject("Button1.Image"), System.Drawing.Image)
        Me.Button1.Location = New System.Drawing.Point(620, 387)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(50, 50)
        Me.Button1.TabIndex = 45
        Me.Button1.UseVisualStyleBackColor = False
        Me.Button1.Visible = False
        '
        'Button2
        '
        Me.Button2.BackColor = System.Drawing.SystemColors.Control
        Me.Button2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Button2.Image = CType(resources.GetObject("Button2.Image"), System.Drawing.Image)
        Me.Button2.Location = New System.Drawing.Point(676, 430)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(50, 50)
        Me.Button2.TabIndex = 44
        Me.Button2.UseVisualStyleBackColor = False
        '
        'Button3
        '
        Me.Button3.BackColor = System.Drawing.SystemColors.Control
        Me.Button3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Button3.Image = CType(resources.GetObject("Button3.Image"), System.Drawing.Image)
        Me.Button3.Location = New System.Drawing.Point(620, 430)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(50, 50)
        Me.Button3.TabIndex = 43
        Me.Button3.UseVisualStyleBackColor = False
        '
        'pbLACursor
        '
        Me.pbLACursor.BackColor = System.Drawing.SystemColors.Control
        Me.pbLACursor.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.pbLACursor.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pbLACursor.Image = CType(resources.GetObject("pbLACursor.Image"), System.Drawing.Image)
        Me.pbLACursor.Location = New System.Drawing.Point(788, 430)
        Me.pbLACursor.Name = "pbLACursor"
        Me.pbLACursor.Size = New System.Drawing.Size(50, 50)
        Me.pbLACursor.TabIndex = 41
        Me.pbLACursor.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.pbLACursor.UseVisualStyleBackColor = False
        '
        'Button5
        '
        Me.Button5.BackColor = System.Drawing.SystemColors.Control
        Me.Button5.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Button5.Image = CType(resources.GetObject("Button5.Image"), System.Drawing.Image)
        Me.Button5.Location = New System.Drawing.Point(732, 430)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(50, 50)
        Me.Button5.TabIndex = 42
        Me.Button5.UseVisualStyleBackColor = False
        '
        'pbLACH4
        '
        Me.pbLACH4.Location = New System.Drawing.Point(253, 458)
        Me.pbLACH4.Name = "pbLACH4"
        Me.pbLACH4.Size = New System.Drawing.Size(60, 20)
        Me.pbLACH4.TabIndex = 40
        Me.pbLACH4.Text = "CH4"
        Me.pbLACH4.UseVisualStyleBackColor = True
        '
        'pbLACH3
        '
        Me.pbLACH3.Location = New System.Drawing.Point(253, 432)
        Me.pbLACH3.Name = "pbLACH3"
        Me.pbLACH3.Size = New System.Drawing.Size(60, 20)
        Me.pbLACH3.TabIndex = 39
        Me.pbLACH3.Text = "CH3"
        Me.pbLACH3.UseVisualStyleBackColor = True
        '
        'pbLACH2
        '
        Me.pbLACH2.Location = New System.Drawing.Point(135, 457)
        Me.pbLACH2.Name = "pbLACH2"
        Me.pbLACH2.Size = New System.Drawing.Size(60, 20)
        Me.pbLACH2.TabIndex = 38
        Me.pbLACH2.Text = "CH2"
        Me.pbLACH2.UseVisualStyleBackColor = True
        '
        'pbLACH1
        '
        Me.pbLACH1.Location = New System.Drawing.Point(135, 430)
        Me.pbLACH1.Name = "pbLACH1"
        Me.pbLACH1.Size = New System.Drawing.Size(60, 20)
        Me.pbLACH1.TabIndex = 37
        Me.pbLACH1.Text = "CH1"
        Me.pbLACH1.UseVisualStyleBackColor = True
        '
        'pBarLACH4
        '
        Me.pBarLACH4.Location = New System.Drawing.Point(253, 458)
        Me.pBarLACH4.Name = "pBarLACH4"
        Me.pBarLACH4.Size = New System.Drawing.Size(60, 20)
        Me.pBarLACH4.Step = 1
        Me.pBarLACH4.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.pBarLACH4.TabIndex = 36
        '
        'pBarLACH3
        '
        Me.pBarLACH3.Location = New System.Drawing.Point(253, 432)
        Me.pBarLACH3.Name = "pBarLACH3"
        Me.pBarLACH3.Size = New System.Drawing.Size(60, 20)
        Me.pBarLACH3.Step = 1
        Me.pBarLACH3.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.pBarLACH3.TabIndex = 35
        '
        'pBarLACH2
        '
        Me.pBarLACH2.Location = New System.Drawing.Point(135, 457)
        Me.pBarLACH2.Name = "pBarLACH2"
        Me.pBarLACH2.Size = New System.Drawing.Size(60, 20)
        Me.pBarLACH2.Step = 1
        Me.pBarLACH2.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.pBarLACH2.TabIndex = 34
        '
        'pBarLACH1
        '
        Me.pBarLACH1.Location = New System.Drawing.Point(135, 430)
        Me.pBarLACH1.Name = "pBarLACH1"
        Me.pBarLACH1.Size = New System.Drawing.Size(60, 20)
        Me.pBarLACH1.Step = 1
        Me.pBarLACH1.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.pBarLACH1.TabIndex = 33
        '
        'cbLACH4
        '
        Me.cbLACH4.AutoSize = True
        Me.cbLACH4.Checked = True
        Me.cbLACH4.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbLACH4.Location = New System.Drawing.Point(201, 460)
        Me.cbLACH4.Name = "cbLACH4"
        Me.cbLACH4.Size = New System.Drawing.Size(46, 16)
        Me.cbLACH4.TabIndex = 28
        Me.cbLACH4.Text = "CH4"
        Me.cbLACH4.UseVisualStyleBackColor = True
        '
        'cbLACH3
        '
        Me.cbLACH3.AutoSize = True
        Me.cbLACH3.Checked = True
        Me.cbLACH3.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbLACH3.Location = New System.Drawing.Point(201, 434)
        Me.cbLACH3.Name = "cbLACH3"
        Me.cbLACH3.Size = New System.Drawing.Size(46, 16)
        Me.cbLACH3.TabIndex = 27
        Me.cbLACH3.Text = "CH3"
        Me.cbLACH3.UseVisualStyleBackColor = True
        '
        'cbLACH2
        '
        Me.cbLACH2.AutoSize = True
        Me.cbLACH2.Checked = True
        Me.cbLACH2.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbLACH2.Location = New System.Drawing.Point(90, 459)
        Me.cbLACH2.Name = "cbLACH2"
        Me.cbLACH2.Size = New System.Drawing.Size(46, 16)
        Me.cbLACH2.TabIndex = 26
        Me.cbLACH2.Text = "CH2"
        Me.cbLACH2.UseVisualStyleBackColor = True
        '
        'cbLACH1
        '
        Me.cbLACH1.AutoSize = True
        Me.cbLACH1.Checked = True
        Me.cbLACH1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbLACH1.Location = New System.Drawing.Point(90, 432)
        Me.cbLACH1.Name = "cbLACH1"
        Me.cbLACH1.Size = New System.Drawing.Size(46, 16)
        Me.cbLACH1.TabIndex = 25
        Me.cbLACH1.Text = "CH1"
        Me.cbLACH1.UseVisualStyleBackColor = True
        '
        'pbLAImport
        '
        Me.pbLAImport.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbLAImport.BackColor = System.Drawing.SystemColors.Menu
        Me.pbLAImport.ImageIndex = 39
        Me.pbLAImport.ImageList = Me.imglistGDS
        Me.pbLAImport.Location = New System.Drawing.Point(564, 430)
        Me.pbLAImport.Name = "pbLAImport"
        Me.pbLAImport.Size = New System.Drawing.Size(50, 50)
        Me.pbLAImport.TabIndex = 24
        Me.pbLAImport.UseVisualStyleBackColor = False
        '
        'lblProcess
        '
        Me.lblProcess.AutoSize = True
        Me.lblProcess.Location = New System.Drawing.Point(450, 435)
        Me.lblProcess.Name = "lblProcess"
        Me.lblProcess.Size = New System.Drawing.Size(0, 12)
        Me.lblProcess.TabIndex = 23
        Me.lblProcess.Visible = False
        '
        'cbLongMem
        '
        Me.cbLongMem.AutoSize = True
        Me.cbLongMem.Location = New System.Drawing.Point(332, 433)
        Me.cbLongMem.Name = "cbLongMem"
        Me.cbLongMem.Size = New System.Drawing.Size(92, 16)
        Me.cbLongMem.TabIndex = 21
        Me.cbLongMem.Text = "Long Memory"
        Me.cbLongMem.UseVisualStyleBackColor = True
        '
        'waveLA
        '
        Me.waveLA.BackColor = System.Drawing.Color.Transparent
        Me.waveLA.ContextMenuStrip = Me.cmLA
        Me.waveLA.Cursors.AddRange(New NationalInstruments.UI.XYCursor() {Me.curLA1, Me.curLA2, Me.curLA})
        Me.waveLA.ImmediateUpdates = True
        Me.waveLA.Location = New System.Drawing.Point(57, 16)
        Me.waveLA.Name = "waveLA"
        Me.waveLA.Plots.AddRange(New NationalInstruments.UI.WaveformPlot() {Me.WaveformPlot1, Me.WaveformPlot2, Me.WaveformPlot3, Me.WaveformPlot4, Me.WaveformPlot5, Me.WaveformPlot6, Me.WaveformPlot7, Me.WaveformPlot8, Me.WaveformPlot9, Me.WaveformPlot10, Me.WaveformPlot11, Me.WaveformPlot12, Me.WaveformPlot13, Me.WaveformPlot14, Me.WaveformPlot15, Me.WaveformPlot16, Me.plotCH1, Me.plotCH2, Me.plotCH3, Me.plotCH4})
        Me.waveLA.Size = New System.Drawing.Size(779, 408)
        Me.waveLA.TabIndex = 20
        Me.waveLA.UseColorGenerator = True
        Me.waveLA.XAxes.AddRange(New NationalInstruments.UI.XAxis() {Me.XLA})
        Me.waveLA.YAxes.AddRange(New NationalInstruments.UI.YAxis() {Me.YLA, Me.Y1LA, Me.Y2LA, Me.Y3LA, Me.Y4LA})
        '
        'cmLA
        '
        Me.cmLA.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miLA0, Me.miLA1, Me.miLA2, Me.miLA3, Me.miLA4, Me.miLA5, Me.miLA6, Me.miLA7, Me.miLA8, Me.miLA9, Me.miLA10, Me.miLA11, Me.miLA12, Me.miLA13, Me.miLA14, Me.miLA15, Me.ToolStripMenuItem1, Me.CH1, Me.CH2ToolStripMenuItem, Me.CH3ToolStripMenuItem, Me.CH4ToolStripMenuItem})
        Me.cmLA.Name = "cmLA"
        Me.cmLA.Size = New System.Drawing.Size(108, 446)
        '
        'miLA0
        '
        Me.miLA0.Checked = True
        Me.miLA0.CheckState = System.Windows.Forms.CheckState.Checked
        Me.miLA0.Name = "miLA0"
        Me.miLA0.Size = New System.Drawing.Size(107, 22)
        Me.miLA0.Text = "LA 0"
        Me.miLA0.Visible = False
        '
        'miLA1
        '
        Me.miLA1.Name = "miLA1"
        Me.miLA1.Size = New System.Drawing.Size(107, 22)
        Me.miLA1.Text = "LA 1"
        Me.miLA1.Visible = False
        '
        'miLA2
        '
        Me.miLA2.Name = "miLA2"
        Me.miLA2.Size = New System.Drawing.Size(107, 22)
        Me.miLA2.Text = "LA 2"
        Me.miLA2.Visible = False
        '
        'miLA3
        '
        Me.miLA3.Name = "miLA3"
        Me.miLA3.Size = New System.Drawing.Size(107, 22)
        Me.miLA3.Text = "LA 3"
        Me.miLA3.Visible = False
        '
        'miLA4
        '
        Me.miLA4.Name = "miLA4"
        Me.miLA4.Size = New System.Drawing.Size(107, 22)
        Me.miLA4.Text = "LA 4"
        Me.miLA4.Visible = False
        '
        'miLA5
        '
        Me.miLA5.Name = "miLA5"
        Me.miLA5.Size = New System.Drawing.Size(107, 22)
        Me.miLA5.Text = "LA 5"
        Me.miLA5.Visible = False
        '
        'miLA6
        '
        Me.miLA6.Name = "miLA6"
        Me.miLA6.Size = New System.Drawing.Size(107, 22)
        Me.miLA6.Text = "LA 6"
        Me.miLA6.Visible = False
        '
        'miLA7
        '
        Me.miLA7.Name = "miLA7"
        Me.miLA7.Size = New System.Drawing.Size(107, 22)
        Me.miLA7.Text = "LA 7"
        Me.miLA7.Visible = False
        '
        'miLA8
        '
        Me.miLA8.Name = "miLA8"
        Me.miLA8.Size = New System.Drawing.Size(107, 22)
        Me.miLA8.Text = "LA 8"
        Me.miLA8.Visible = False
        '
        'miLA9
        '
        Me.miLA9.Name = "miLA9"
        Me.miLA9.Size = New System.Drawing.Size(107, 22)
        Me.miLA9.Text = "LA 9"
        Me.miLA9.Visible = False
        '
        'miLA10
        '
        Me.miLA10.Name = "miLA10"
        Me.miLA10.Size = New System.Drawing.Size(107, 22)
        Me.miLA10.Text = "LA 10"
        Me.miLA10.Visible = False
        '
        'miLA11
        '
        Me.miLA11.Name = "miLA11"
        Me.miLA11.Size = New System.Drawing.Size(107, 22)
        Me.miLA11.Text = "LA 11"
        Me.miLA11.Visible = False
        '
        'miLA13
        '
        Me.miLA13.Name = "miLA13"
        Me.miLA13.Size = New System.Drawing.Size(107, 22)
        Me.miLA13.Text = "LA 13"
        Me.miLA13.Visible = False
        '
        'miLA12
        '
        Me.miLA12.Name = "miLA12"
        Me.miLA12.Size = New System.Drawing.Size(107, 22)
        Me.miLA12.Text = "LA 12"
        Me.miLA12.Visible = False
        '
        'miLA14
        '
        Me.miLA14.Name = "miLA14"
        Me.miLA14.Size = New System.Drawing.Size(107, 22)
        Me.miLA14.Text = "LA 14"
        Me.miLA14.Visible = False
        '
        'miLA15
        '
        Me.miLA15.Name = "miLA15"
        Me.miLA15.Size = New System.Drawing.Size(107, 22)
        Me.miLA15.Text = "LA 15"
        Me.miLA15.Visible = False
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.AutoSize = False
        Me.ToolStripMenuItem1.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.ToolStripMenuItem1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.None
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(193, 2)
        Me.ToolStripMenuItem1.Text = "CH1"
        '
        'CH1
        '
        Me.CH1.Name = "CH1"
        Me.CH1.Size = New System.Drawing.Size(107, 22)
        Me.CH1.Text = "CH1"
        '
        'CH2ToolStripMenuItem
        '
        Me.CH2ToolStripMenuItem.Name = "CH2ToolStripMenuItem"
        Me.CH2ToolStripMenuItem.Size = New System.Drawing.Size(107, 22)
        Me.CH2ToolStripMenuItem.Text = "CH2"
        '
        'CH3ToolStripMenuItem
        '
        Me.CH3ToolStripMenuItem.Name = "CH3ToolStripMenuItem"
        Me.CH3ToolStripMenuItem.Size = New System.Drawing.Size(107, 22)
        Me.CH3ToolStripMenuItem.Text = "CH3"
        '
        'CH4ToolStripMenuItem
        '
        Me.CH4ToolStripMenuItem.Name = "CH4ToolStripMenuItem"
        Me.CH4ToolStripMenuItem.Size = New System.Drawing.Size(107, 22)
        Me.CH4ToolStripMenuItem.Text = "CH4"
        '
        'curLA1
        '
        Me.curLA1.Color = System.Drawing.Color.White
        Me.curLA1.HorizontalCrosshairMode = NationalInstruments.UI.CursorCrosshairMode.Disabled
        Me.curLA1.LabelVisible = True
        Me.curLA1.Plot = Me.plotCH1
        Me.curLA1.PointSize = New System.Drawing.Size(0, 0)
        Me.curLA1.PointStyle = NationalInstruments.UI.PointStyle.None
        Me.curLA1.VerticalCrosshairLength = 0.0!
        Me.curLA1.Visible = False
        '
        'plotCH1
        '
        Me.plotCH1.LineColor = System.Drawing.Color.Yellow
        Me.plotCH1.LineColorPrecedence = NationalInstruments.UI.ColorPrecedence.UserDefinedColor
        Me.plotCH1.Visible = False
        Me.plotCH1.XAxis = Me.XLA
        Me.plotCH1.YAxis = Me.Y1LA
        '
        'XLA
        '
        Me.XLA.MajorDivisions.GridLineStyle = NationalInstruments.UI.LineStyle.Dot
        Me.XLA.MajorDivisions.GridVisible = True
        Me.XLA.Mode = NationalInstruments.UI.AxisMode.Fixed
        Me.XLA.Visible = False
        '
        'Y1LA
        '
        Me.Y1LA.BaseLineColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Y1LA.BaseLineVisible = True
        Me.Y1LA.Caption = "CH1"
        Me.Y1LA.CaptionBackColor = System.Drawing.Color.Black
        Me.Y1LA.Mode = NationalInstruments.UI.AxisMode.Fixed
        Me.Y1LA.Range = New NationalInstruments.UI.Range(-100.0R, 100.0R)
        Me.Y1LA.Visible = False
        '
        'curLA2
        '
        Me.curLA2.Color = System.Drawing.Color.White
        Me.curLA2.HorizontalCrosshairMode = NationalInstruments.UI.CursorCrosshairMode.Disabled
        Me.curLA2.LabelVisible = True
        Me.curLA2.Plot = Me.WaveformPlot1
        Me.curLA2.PointSize = New System.Drawing.Size(0, 0)
        Me.curLA2.PointStyle = NationalInstruments.UI.PointStyle.None
        Me.curLA2.VerticalCrosshairLength = 0.0!
        Me.curLA2.Visible = False
        '
        'WaveformPlot1
        '
        Me.WaveformPlot1.LineStep = NationalInstruments.UI.LineStep.LastLine
        Me.WaveformPlot1.XAxis = Me.XLA
        Me.WaveformPlot1.YAxis = Me.YLA
        '
        'YLA
        '
        Me.YLA.BaseLineColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.YLA.Caption = "LA"
        Me.YLA.CaptionForeColor = System.Drawing.Color.Navy
        AxisCustomDivision16.LabelForeColor = System.Drawing.Color.Red
        AxisCustomDivision16.TickVisible = False
        AxisCustomDivision32.LineWidth = 3.0!
        AxisCustomDivision32.TickLength = 9.0!
        Me.YLA.CustomDivisions.AddRange(New NationalInstruments.UI.AxisCustomDivision() {AxisCustomDivision16, AxisCustomDivision17, AxisCustomDivision18, AxisCustomDivision19, AxisCustomDivision20, AxisCustomDivision21, AxisCustomDivision22, AxisCustomDivision23, AxisCustomDivision24, AxisCustomDivision25, AxisCustomDivision26, AxisCustomDivision27, AxisCustomDivision28, AxisCustomDivision29, AxisCustomDivision30, AxisCustomDivision31, AxisCustomDivision32, AxisCustomDivision33, AxisCustomDivision34, AxisCustomDivision35})
        Me.YLA.MajorDivisions.GridLineStyle = NationalInstruments.UI.LineStyle.Dot
        Me.YLA.MajorDivisions.GridVisible = True
        Me.YLA.MajorDivisions.LabelForeColor = System.Drawing.Color.White
        Me.YLA.MajorDivisions.LabelVisible = False
        Me.YLA.MajorDivisions.TickColor = System.Drawing.Color.White
        Me.YLA.MajorDivisions.TickVisible = False
        Me.YLA.Mode = NationalInstruments.UI.AxisMode.Fixed
        Me.YLA.Range = New NationalInstruments.UI.Range(-100.0R, 100.0R)
        Me.YLA.Visible = False
        '
        'curLA
        '
        Me.curLA.Color = System.Drawing.Color.White
        Me.curLA.HorizontalCrosshairMode = NationalInstruments.UI.CursorCrosshairMode.Disabled
        Me.curLA.LabelDisplay = NationalInstruments.UI.XYCursorLabelDisplay.Vertical
        Me.curLA.Plot = Me.WaveformPlot1
        Me.curLA.PointSize = New System.Drawing.Size(0, 0)
        Me.curLA.PointStyle = NationalInstruments.UI.PointStyle.None
        Me.curLA.SnapMode = NationalInstruments.UI.CursorSnapMode.DataPoint
        Me.curLA.Visible = False
        '
        'WaveformPlot2
        '
        Me.WaveformPlot2.LineStep = NationalInstruments.UI.LineStep.LastLine
        Me.WaveformPlot2.XAxis = Me.XLA
        Me.WaveformPlot2.YAxis = Me.YLA
        '
        'WaveformPlot3
        '
        Me.WaveformPlot3.LineStep = NationalInstruments.UI.LineStep.LastLine
        Me.WaveformPlot3.XAxis = Me.XLA
        Me.WaveformPlot3.YAxis = Me.YLA
        '
        'WaveformPlot4
        '
        Me.WaveformPlot4.LineStep = NationalInstruments.UI.LineStep.LastLine
        Me.WaveformPlot4.XAxis = Me.XLA
        Me.WaveformPlot4.YAxis = Me.YLA
        '
        'WaveformPlot5
        '
        Me.WaveformPlot5.LineStep = NationalInstruments.UI.LineStep.LastLine
        Me.WaveformPlot5.XAxis = Me.XLA
        Me.WaveformPlot5.YAxis = Me.YLA
        '
        'WaveformPlot6
        '
        Me.WaveformPlot6.LineStep = NationalInstruments.UI.LineStep.LastLine
        Me.WaveformPlot6.XAxis = Me.XLA
        Me.WaveformPlot6.YAxis = Me.YLA
        '
        'WaveformPlot7
        '
        Me.WaveformPlot7.LineStep = NationalInstruments.UI.LineStep.LastLine
        Me.WaveformPlot7.XAxis = Me.XLA
        Me.WaveformPlot7.YAxis = Me.YLA
        '
        'WaveformPlot8
        '
        Me.WaveformPlot8.LineStep = NationalInstruments.UI.LineStep.LastLine
        Me.WaveformPlot8.XAxis = Me.XLA
        Me.WaveformPlot8.YAxis = Me.YLA
        '
        'WaveformPlot9
        '
        Me.WaveformPlot9.LineStep = NationalInstruments.UI.LineStep.LastLine
        Me.WaveformPlot9.XAxis = Me.XLA
        Me.WaveformPlot9.YAxis = Me.YLA
        '
        'WaveformPlot10
        '
        Me.WaveformPlot10.LineStep = NationalInstruments.UI.LineStep.LastLine
        Me.WaveformPlot10.XAxis = Me.XLA
        Me.WaveformPlot10.YAxis = Me.YLA
        '
        'WaveformPlot11
        '
        Me.WaveformPlot11.LineStep = NationalInstruments.UI.LineStep.LastLine
        Me.WaveformPlot11.XAxis = Me.XLA
        Me.WaveformPlot11.YAxis = Me.YLA
        '
        'WaveformPlot12
        '
        Me.WaveformPlot12.LineStep = NationalInstruments.UI.LineStep.LastLine
        Me.WaveformPlot12.XAxis = Me.XLA
        Me.WaveformPlot12.YAxis = Me.YLA
        '
        'WaveformPlot13
        '
        Me.WaveformPlot13.LineStep = NationalInstruments.UI.LineStep.LastLine
        Me.WaveformPlot13.XAxis = Me.XLA
        Me.WaveformPlot13.YAxis = Me.YLA
        '
        'WaveformPlot14
        '
        Me.WaveformPlot14.LineStep = NationalInstruments.UI.LineStep.LastLine
        Me.WaveformPlot14.XAxis = Me.XLA
        Me.WaveformPlot14.YAxis = Me.YLA
        '
        'WaveformPlot15
        '
        Me.WaveformPlot15.LineStep = NationalInstruments.UI.LineStep.LastLine
        Me.WaveformPlot15.XAxis = Me.XLA
        Me.WaveformPlot15.YAxis = Me.YLA
        '
        'WaveformPlot16
        '
        Me.WaveformPlot16.LineStep = NationalInstruments.UI.LineStep.LastLine
        Me.WaveformPlot16.XAxis = Me.XLA
        Me.WaveformPlot16.YAxis = Me.YLA
        '
        'plotCH2
        '
        Me.plotCH2.LineColor = System.Drawing.Color.Aqua
        Me.plotCH2.LineColorPrecedence = NationalInstruments.UI.ColorPrecedence.UserDefinedColor
        Me.plotCH2.Visible = False
        Me.plotCH2.XAxis = Me.XLA
        Me.plotCH2.YAxis = Me.Y2LA
        '
        'Y2LA
        '
        Me.Y2LA.BaseLineColor = System.Drawing.Color.Red
        Me.Y2LA.BaseLineVisible = True
        Me.Y2LA.Caption = "CH2"
        Me.Y2LA.CaptionBackColor = System.Drawing.Color.Black
        Me.Y2LA.Mode = NationalInstruments.UI.AxisMode.Fixed
        Me.Y2LA.Range = New NationalInstruments.UI.Range(-100.0R, 100.0R)
        Me.Y2LA.Visible = False
        '
        'plotCH3
        '
        Me.plotCH3.LineColor = System.Drawing.Color.Magenta
        Me.plotCH3.LineColorPrecedence = NationalInstruments.UI.ColorPrecedence.UserDefinedColor
        Me.plotCH3.Visible = False
        Me.plotCH3.XAxis = Me.XLA
        Me.plotCH3.YAxis = Me.Y3LA
        '
        'Y3LA
        '
        Me.Y3LA.BaseLineVisible = True
        Me.Y3LA.Caption = "CH3"
        Me.Y3LA.CaptionBackColor = System.Drawing.Color.Black
        Me.Y3LA.Mode = NationalInstruments.UI.AxisMode.Fixed
        Me.Y3LA.Range = New NationalInstruments.UI.Range(-100.0R, 100.0R)
        Me.Y3LA.Visible = False
        '
        'plotCH4
        '
        Me.plotCH4.LineColor = System.Drawing.Color.Lime
        Me.plotCH4.LineColorPrecedence = NationalInstruments.UI.ColorPrecedence.UserDefinedColor
        Me.plotCH4.PointColor = System.Drawing.Color.Lime
        Me.plotCH4.Visible = False
        Me.plotCH4.XAxis = Me.XLA
        Me.plotCH4.YAxis = Me.Y4LA
        '
        'Y4LA
        '
        Me.Y4LA.BaseLineVisible = True
        Me.Y4LA.Caption = "CH4"
        Me.Y4LA.CaptionBackColor = System.Drawing.Color.Black
        Me.Y4LA.Mode = NationalInstruments.UI.AxisMode.Fixed
        Me.Y4LA.Range = New NationalInstruments.UI.Range(-100.0R, 100.0R)
        Me.Y4LA.Visible = False
        '
        'tbLA
        '
        Me.tbLA.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.tbLA.Cursor = System.Windows.Forms.Cursors.Default
        Me.tbLA.Location = New System.Drawing.Point(12, 16)
        Me.tbLA.Maximum = 100
        Me.tbLA.Minimum = -100
        Me.tbLA.Name = "tbLA"
        Me.tbLA.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.tbLA.Size = New System.Drawing.Size(45, 410)
        Me.tbLA.TabIndex = 17
        Me.tbLA.TickStyle = System.Windows.Forms.TickStyle.None
        Me.tbLA.Visible = False
        '
        'lblLA
        '
        Me.lblLA.AutoSize = True
        Me.lblLA.Location = New System.Drawing.Point(337, 460)
        Me.lblLA.Name = "lblLA"
        Me.lblLA.Size = New System.Drawing.Size(0, 12)
        Me.lblLA.TabIndex = 3
        '
        'lblPos
        '
        Me.lblPos.AutoSize = True
        Me.lblPos.Location = New System.Drawing.Point(450, 10)
        Me.lblPos.Name = "lblPos"
        Me.lblPos.Size = New System.Drawing.Size(20, 12)
        Me.lblPos.TabIndex = 9
        Me.lblPos.Text = "0,0"
        Me.lblPos.Visible = False
        '
        'txtSave
        '
        Me.txtSave.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSave.Location = New System.Drawing.Point(384, 0)
        Me.txtSave.Name = "txtSave"
        Me.txtSave.Size = New System.Drawing.Size(72, 32)
        Me.txtSave.TabIndex = 7
        Me.txtSave.Text = ""
        Me.txtSave.Visible = False
        '
        'listMsg
        '
        Me.listMsg.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.listMsg.BackColor = System.Drawing.Color.White
        Me.listMsg.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.listMsg.ForeColor = System.Drawing.SystemColors.ControlText
        Me.listMsg.ItemHeight = 12
        Me.listMsg.Location = New System.Drawing.Point(16, 22)
        Me.listMsg.Name = "listMsg"
        Me.listMsg.Size = New System.Drawing.Size(204, 62)
        Me.listMsg.TabIndex = 2
        Me.listMsg.Visible = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.Panel1.Controls.Add(Me.lblPos)
        Me.Panel1.Controls.Add(Me.lblClock)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.lblRec)
        Me.Panel1.Controls.Add(Me.barRec)
        Me.Panel1.Controls.Add(Me.lblMsg)
        Me.Panel1.Controls.Add(Me.listMsg)
        Me.Panel1.Location = New System.Drawing.Point(0, 544)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(854, 126)
        Me.Panel1.TabIndex = 10
        '
        'lblClock
        '
        Me.lblClock.Location = New System.Drawing.Point(672, 8)
        Me.lblClock.Name = "lblClock"
        Me.lblClock.Size = New System.Drawing.Size(168, 24)
        Me.lblClock.TabIndex = 13
        Me.lblClock.Text = "Label2"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.pbClose)
        Me.Panel2.Controls.Add(Me.pbScreen)
        Me.Panel2.Controls.Add(Me.pbPrint)
        Me.Panel2.Controls.Add(Me.pbSave)
        Me.Panel2.Controls.Add(Me.pbRecStop)
        Me.Panel2.Controls.Add(Me.pbStopRead)
        Me.Panel2.Controls.Add(Me.pbRec)
        Me.Panel2.Controls.Add(Me.pbRead)
        Me.Panel2.Controls.Add(Me.pbDelete)
        Me.Panel2.Controls.Add(Me.txtSave)
        Me.Panel2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Panel2.Location = New System.Drawing.Point(264, 32)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(576, 96)
        Me.Panel2.TabIndex = 12
        '
        'pbClose
        '
        Me.pbClose.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbClose.BackColor = System.Drawing.Color.White
        Me.pbClose.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.pbClose.ImageIndex = 36
        Me.pbClose.ImageList = Me.imglistGDS
        Me.pbClose.Location = New System.Drawing.Point(500, 24)
        Me.pbClose.Name = "pbClose"
        Me.pbClose.Size = New System.Drawing.Size(60, 60)
        Me.pbClose.TabIndex = 14
        Me.pbClose.UseVisualStyleBackColor = False
        '
        'pbScreen
        '
        Me.pbScreen.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbScreen.BackColor = System.Drawing.SystemColors.ControlDark
        Me.pbScreen.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.pbScreen.Enabled = False
        Me.pbScreen.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.pbScreen.ImageIndex = 12
        Me.pbScreen.ImageList = Me.imglistGDS
        Me.pbScreen.Location = New System.Drawing.Point(440, 24)
        Me.pbScreen.Name = "pbScreen"
        Me.pbScreen.Size = New System.Drawing.Size(60, 60)
        Me.pbScreen.TabIndex = 13
        Me.pbScreen.UseVisualStyleBackColor = False
        '
        'pbPrint
        '
        Me.pbPrint.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbPrint.BackColor = System.Drawing.SystemColors.ControlDark
        Me.pbPrint.Cursor = System.Windows.Forms.Cursors.Default
        Me.pbPrint.Enabled = False
        Me.pbPrint.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.pbPrint.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.pbPrint.ImageIndex = 10
        Me.pbPrint.ImageList = Me.imglistGDS
        Me.pbPrint.Location = New System.Drawing.Point(374, 24)
        Me.pbPrint.Name = "pbPrint"
        Me.pbPrint.Size = New System.Drawing.Size(60, 60)
        Me.pbPrint.TabIndex = 12
        Me.pbPrint.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.pbPrint.UseVisualStyleBackColor = False
        '
        'pbSave
        '
        Me.pbSave.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbSave.BackColor = System.Drawing.SystemColors.ControlDark
        Me.pbSave.Enabled = False
        Me.pbSave.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.pbSave.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.pbSave.ImageIndex = 8
        Me.pbSave.ImageList = Me.imglistGDS
        Me.pbSave.Location = New System.Drawing.Point(248, 24)
        Me.pbSave.Name = "pbSave"
        Me.pbSave.Size = New System.Drawing.Size(60, 60)
        Me.pbSave.TabIndex = 11
        Me.pbSave.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.pbSave.UseVisualStyleBackColor = False
        '
        'pbRecStop
        '
        Me.pbRecStop.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbRecStop.BackColor = System.Drawing.Color.White
        Me.pbRecStop.Enabled = False
        Me.pbRecStop.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.pbRecStop.ImageIndex = 34
        Me.pbRecStop.ImageList = Me.imglistGDS
        Me.pbRecStop.Location = New System.Drawing.Point(188, 24)
        Me.pbRecStop.Name = "pbRecStop"
        Me.pbRecStop.Size = New System.Drawing.Size(60, 60)
        Me.pbRecStop.TabIndex = 10
        Me.pbRecStop.UseVisualStyleBackColor = False
        '
        'pbStopRead
        '
        Me.pbStopRead.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbStopRead.BackColor = System.Drawing.Color.White
        Me.pbStopRead.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.pbStopRead.Enabled = False
        Me.pbStopRead.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.pbStopRead.ImageIndex = 38
        Me.pbStopRead.ImageList = Me.imglistGDS
        Me.pbStopRead.Location = New System.Drawing.Point(68, 24)
        Me.pbStopRead.Name = "pbStopRead"
        Me.pbStopRead.Size = New System.Drawing.Size(60, 60)
        Me.pbStopRead.TabIndex = 8
        Me.pbStopRead.UseVisualStyleBackColor = False
        '
        'pbRec
        '
        Me.pbRec.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbRec.BackColor = System.Drawing.Color.White
        Me.pbRec.Enabled = False
        Me.pbRec.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.pbRec.ImageIndex = 35
        Me.pbRec.ImageList = Me.imglistGDS
        Me.pbRec.Location = New System.Drawing.Point(128, 24)
        Me.pbRec.Name = "pbRec"
        Me.pbRec.Size = New System.Drawing.Size(60, 60)
        Me.pbRec.TabIndex = 9
        Me.pbRec.UseVisualStyleBackColor = False
        '
        'pbRead
        '
        Me.pbRead.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbRead.BackColor = System.Drawing.SystemColors.Menu
        Me.pbRead.Enabled = False
        Me.pbRead.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.pbRead.ImageIndex = 37
        Me.pbRead.ImageList = Me.imglistGDS
        Me.pbRead.Location = New System.Drawing.Point(8, 24)
        Me.pbRead.Name = "pbRead"
        Me.pbRead.Size = New System.Drawing.Size(60, 60)
        Me.pbRead.TabIndex = 2
        Me.pbRead.UseVisualStyleBackColor = False
        '
        'pbDelete
        '
        Me.pbDelete.BackColor = System.Drawing.SystemColors.ControlDark
        Me.pbDelete.Enabled = False
        Me.pbDelete.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.pbDelete.ImageIndex = 23
        Me.pbDelete.ImageList = Me.imglistGDS
        Me.pbDelete.Location = New System.Drawing.Point(312, 24)
        Me.pbDelete.Name = "pbDelete"
        Me.pbDelete.Size = New System.Drawing.Size(60, 60)
        Me.pbDelete.TabIndex = 9
        Me.pbDelete.UseVisualStyleBackColor = False
        '
        'lblRec
        '
        Me.lblRec.Location = New System.Drawing.Point(352, 8)
        Me.lblRec.Name = "lblRec"
        Me.lblRec.Size = New System.Drawing.Size(216, 16)
        Me.lblRec.TabIndex = 11
        Me.lblRec.Visible = False
        '
        'barRec
        '
        Me.barRec.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.barRec.Location = New System.Drawing.Point(236, 8)
        Me.barRec.Name = "barRec"
        Me.barRec.Size = New System.Drawing.Size(80, 16)
        Me.barRec.Step = 1
        Me.barRec.TabIndex = 10
        Me.barRec.Value = 55
        Me.barRec.Visible = False
        '
        'lblMsg
        '
        Me.lblMsg.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblMsg.ForeColor = System.Drawing.Color.Red
        Me.lblMsg.Location = New System.Drawing.Point(280, 11)
        Me.lblMsg.Name = "lblMsg"
        Me.lblMsg.Size = New System.Drawing.Size(356, 24)
        Me.lblMsg.TabIndex = 4
        Me.lblMsg.Visible = False
        '
        'cmDSO
        '
        Me.cmDSO.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.miRead, Me.miStop, Me.miRec, Me.miRecStop, Me.miSave, Me.miPrint})
        '
        'miRead
        '
        Me.miRead.Index = 0
        Me.miRead.Text = "Read"
        '
        'miStop
        '
        Me.miStop.Index = 1
        Me.miStop.Text = "Stop"
        '
        'miRec
        '
        Me.miRec.Index = 2
        Me.miRec.Text = "Record"
        '
        'miRecStop
        '
        Me.miRecStop.Index = 3
        Me.miRecStop.Text = "Record Stop"
        '
        'miSave
        '
        Me.miSave.Index = 4
        Me.miSave.Text = "Save"
        '
        'miPrint
        '
        Me.miPrint.Index = 5
        Me.miPrint.Text = "Print"
        '
        'tmData
        '
        Me.tmData.Enabled = True
        '
        'dlgPrint
        '
        Me.dlgPrint.AllowPrintToFile = False
        Me.dlgPrint.AllowSelection = True
        Me.dlgPrint.Document = Me.printDoc
        Me.dlgPrint.ShowHelp = True
        '
        'printDoc
        '
        Me.printDoc.OriginAtMargins = True
        '
        'tmRead3KImg
        '
        Me.tmRead3KImg.Interval = 1
        Me.tmRead3KImg.Tag = "0"
        '
        'Button4
        '
        Me.Button4.BackColor = System.Drawing.SystemColors.Control
        Me.Button4.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Button4.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button4.Image = CType(resources.GetObject("Button4.Image"), System.Drawing.Image)
        Me.Button4.Location = New System.Drawing.Point(788, 430)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(50, 50)
        Me.Button4.TabIndex = 41
        Me.Button4.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Button4.UseVisualStyleBackColor = False
        '
        'frmGDS
        '
        Me.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.ClientSize = New System.Drawing.Size(858, 672)
        Me.Controls.Add(Me.tabDSO)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmGDS"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "GDS 2000"
        Me.tabDSO.ResumeLayout(False)
        Me.pageConnect.ResumeLayout(False)
        Me.pageConnect.PerformLayout()
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pageDisplay.ResumeLayout(False)
        Me.pageDisplay.PerformLayout()
        CType(Me.imgVirtual, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbInkSaver.ResumeLayout(False)
        Me.gbRec.ResumeLayout(False)
        CType(Me.pictureDSO, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pageData.ResumeLayout(False)
        Me.pageData.PerformLayout()
        Me.gbH.ResumeLayout(False)
        CType(Me.trackPlot, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.gbSource.ResumeLayout(False)
        CType(Me.waveDSO, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbSameAsScope.ResumeLayout(False)
        Me.gbSameAsScope.PerformLayout()
        Me.pageCommand.ResumeLayout(False)
        Me.pageCommand.PerformLayout()
        Me.pageLM.ResumeLayout(False)
        Me.pageLM.PerformLayout()
        CType(Me.waveLongMemory, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.XyCursor1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.XyCursor2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pageLA.ResumeLayout(False)
        Me.pageLA.PerformLayout()
        CType(Me.waveLA, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmLA.ResumeLayout(False)
        CType(Me.curLA1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.curLA2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.curLA, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbLA, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region
        
End Class
