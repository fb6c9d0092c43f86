Partial Class frmGDS
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
    Public WithEvents g_DSO As DSODriver.CDSO

    ''' <summary>
    ''' Raised while the LA file is written: progress in percent and the rows written so far.
    ''' </summary>
    Public Event LoadLAEvent(ByVal progress As Double, ByVal rows As Integer)

    Friend WithEvents pbWaveUp As System.Windows.Forms.Button
    Friend WithEvents pbWaveDown As System.Windows.Forms.Button
    Friend WithEvents lblWavePos As System.Windows.Forms.Label
    Friend WithEvents X_250 As NationalInstruments.UI.XAxis
    Friend WithEvents gbSameAsScope As System.Windows.Forms.GroupBox
    Friend WithEvents cbPosition As System.Windows.Forms.CheckBox
    Friend WithEvents cbTimeBase As System.Windows.Forms.CheckBox
    Friend WithEvents pbLoadCmd As System.Windows.Forms.Button
    Friend WithEvents imgVirtual As System.Windows.Forms.PictureBox
    Friend WithEvents lblPos As System.Windows.Forms.Label
    Friend WithEvents X_1M As NationalInstruments.UI.XAxis
    Friend WithEvents X_2M As NationalInstruments.UI.XAxis
    Friend WithEvents pbTraceForm As System.Windows.Forms.Button
    Friend WithEvents cbLM As System.Windows.Forms.CheckBox
    Friend WithEvents pbScan2 As System.Windows.Forms.Button
    Friend WithEvents pageLM As System.Windows.Forms.TabPage
    Friend WithEvents lblDelta As System.Windows.Forms.Label
    Friend WithEvents pbLMLoad As System.Windows.Forms.Button
    Friend WithEvents pBarLMCH2 As System.Windows.Forms.ProgressBar
    Friend WithEvents pBarLMCH1 As System.Windows.Forms.ProgressBar
    Friend WithEvents cbLMCH1 As System.Windows.Forms.CheckBox
    Friend WithEvents cbLMCH2 As System.Windows.Forms.CheckBox
    Friend WithEvents pbRange As System.Windows.Forms.Button
    Friend WithEvents pbZoom As System.Windows.Forms.Button
    Friend WithEvents pbOriginal As System.Windows.Forms.Button
    Friend WithEvents pbCursor As System.Windows.Forms.Button
    Friend WithEvents pbPan As System.Windows.Forms.Button
    Friend WithEvents waveLongMemory As NationalInstruments.UI.WindowsForms.WaveformGraph
    Friend WithEvents XyCursor1 As NationalInstruments.UI.XYCursor
    Friend WithEvents LMPlot1 As NationalInstruments.UI.WaveformPlot
    Friend WithEvents X As NationalInstruments.UI.XAxis
    Friend WithEvents Y1 As NationalInstruments.UI.YAxis
    Friend WithEvents XyCursor2 As NationalInstruments.UI.XYCursor
    Friend WithEvents LMPlot2 As NationalInstruments.UI.WaveformPlot
    Friend WithEvents Y2 As NationalInstruments.UI.YAxis
    Friend WithEvents tmRead3KImg As System.Windows.Forms.Timer
    Friend WithEvents pageLA As System.Windows.Forms.TabPage
    Friend WithEvents lblLA As System.Windows.Forms.Label
    Friend WithEvents tbLA As System.Windows.Forms.TrackBar
    Friend WithEvents cmLA As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents miLA0 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miLA1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miLA2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miLA3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miLA4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miLA5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miLA6 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miLA7 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miLA8 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miLA9 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miLA10 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miLA11 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miLA12 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miLA13 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miLA14 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miLA15 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents waveLA As NationalInstruments.UI.WindowsForms.WaveformGraph
    Friend WithEvents WaveformPlot1 As NationalInstruments.UI.WaveformPlot
    Friend WithEvents XLA As NationalInstruments.UI.XAxis
    Friend WithEvents YLA As NationalInstruments.UI.YAxis
    Friend WithEvents WaveformPlot2 As NationalInstruments.UI.WaveformPlot
    Friend WithEvents WaveformPlot3 As NationalInstruments.UI.WaveformPlot
    Friend WithEvents WaveformPlot4 As NationalInstruments.UI.WaveformPlot
    Friend WithEvents WaveformPlot5 As NationalInstruments.UI.WaveformPlot
    Friend WithEvents WaveformPlot6 As NationalInstruments.UI.WaveformPlot
    Friend WithEvents tabDSO As System.Windows.Forms.TabControl
    Friend WithEvents imglistDSO As System.Windows.Forms.ImageList
    Friend WithEvents listMsg As System.Windows.Forms.ListBox
    Friend WithEvents dlgSave As System.Windows.Forms.SaveFileDialog
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblMsg As System.Windows.Forms.Label
    Friend WithEvents barRec As System.Windows.Forms.ProgressBar
    Friend WithEvents lblRec As System.Windows.Forms.Label
    Friend WithEvents ttFVC As System.Windows.Forms.ToolTip
    Friend WithEvents cmDSO As System.Windows.Forms.ContextMenu
    Friend WithEvents miRead As System.Windows.Forms.MenuItem
    Friend WithEvents miStop As System.Windows.Forms.MenuItem
    Friend WithEvents miRec As System.Windows.Forms.MenuItem
    Friend WithEvents miRecStop As System.Windows.Forms.MenuItem
    Friend WithEvents miSave As System.Windows.Forms.MenuItem
    Friend WithEvents miPrint As System.Windows.Forms.MenuItem
    Friend WithEvents axisY As NationalInstruments.UI.YAxis
    Friend WithEvents waveDSO As NationalInstruments.UI.WindowsForms.WaveformGraph
    Friend WithEvents pbVirtualPanel As System.Windows.Forms.Button
    Friend WithEvents treeCmd As System.Windows.Forms.TreeView
    Friend WithEvents lblCmdHead As System.Windows.Forms.Label
    Friend WithEvents cmdSend As System.Windows.Forms.Button
    Friend WithEvents pageCommand As System.Windows.Forms.TabPage
    Friend WithEvents txtCmd As System.Windows.Forms.TextBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents pbRead As System.Windows.Forms.Button
    Friend WithEvents pbStopRead As System.Windows.Forms.Button
    Friend WithEvents pbRec As System.Windows.Forms.Button
    Friend WithEvents pbRecStop As System.Windows.Forms.Button
    Friend WithEvents pbPrint As System.Windows.Forms.Button
    Friend WithEvents pbSave As System.Windows.Forms.Button
    Friend WithEvents pbScreen As System.Windows.Forms.Button
    Friend WithEvents pbClose As System.Windows.Forms.Button
    Friend WithEvents lblCmdDes As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblCmdTip As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmdQuery As System.Windows.Forms.Button
    Friend WithEvents lblQuery As System.Windows.Forms.Label
    Friend WithEvents lblCmd As System.Windows.Forms.Label
    Friend WithEvents pbPut As System.Windows.Forms.Button
    Friend WithEvents pbRemove As System.Windows.Forms.Button
    Friend WithEvents pbRunCmd As System.Windows.Forms.Button
    Friend WithEvents pbClrCmd As System.Windows.Forms.Button
    Friend WithEvents pbSaveCmd As System.Windows.Forms.Button
    Friend WithEvents pbUp As System.Windows.Forms.Button
    Friend WithEvents pbDown As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents plot1 As NationalInstruments.UI.WaveformPlot
    Friend WithEvents plot2 As NationalInstruments.UI.WaveformPlot
    Friend WithEvents plot3 As NationalInstruments.UI.WaveformPlot
    Friend WithEvents plot4 As NationalInstruments.UI.WaveformPlot
    Friend WithEvents plot5 As NationalInstruments.UI.WaveformPlot
    Friend WithEvents plot6 As NationalInstruments.UI.WaveformPlot
    Friend WithEvents plot7 As NationalInstruments.UI.WaveformPlot
    Friend WithEvents plot8 As NationalInstruments.UI.WaveformPlot
    Friend WithEvents plot9 As NationalInstruments.UI.WaveformPlot
    Friend WithEvents plot10 As NationalInstruments.UI.WaveformPlot
    Friend WithEvents tmData As System.Windows.Forms.Timer
    Friend WithEvents lblGW As System.Windows.Forms.LinkLabel
    Friend WithEvents lsvCmd As System.Windows.Forms.ListView
    Friend WithEvents pbRoomIn As System.Windows.Forms.Button
    Friend WithEvents dlgPreview As System.Windows.Forms.PrintPreviewDialog
    Friend WithEvents dlgPrint As System.Windows.Forms.PrintDialog
    Friend WithEvents imglistGDS As System.Windows.Forms.ImageList
    Friend WithEvents printDoc As System.Drawing.Printing.PrintDocument
    Friend WithEvents pbClear As System.Windows.Forms.Button
    Friend WithEvents plotRoom As NationalInstruments.UI.WaveformPlot
    Friend WithEvents txtSave As System.Windows.Forms.RichTextBox
    Friend WithEvents gbSource As System.Windows.Forms.GroupBox
    Friend WithEvents X_500 As NationalInstruments.UI.XAxis
    Friend WithEvents X_5000 As NationalInstruments.UI.XAxis
    Friend WithEvents X_12500 As NationalInstruments.UI.XAxis
    Friend WithEvents X_25000 As NationalInstruments.UI.XAxis
    Friend WithEvents X_10000 As NationalInstruments.UI.XAxis
    Friend WithEvents X_2500 As NationalInstruments.UI.XAxis
    Friend WithEvents X_1000 As NationalInstruments.UI.XAxis
    Friend WithEvents pbSaveAsTxt As System.Windows.Forms.Button
    Friend WithEvents trackPlot As System.Windows.Forms.TrackBar
    Friend WithEvents pbCopyTxt As System.Windows.Forms.Button
    Friend WithEvents pbCopyImg As System.Windows.Forms.Button
    Friend WithEvents picLogo As System.Windows.Forms.PictureBox
    Friend WithEvents lblSoftVer As System.Windows.Forms.Label
    Friend WithEvents lblFirmVer As System.Windows.Forms.Label
    Friend WithEvents pbDelete As System.Windows.Forms.Button
    Friend WithEvents XyPointAnnotation1 As NationalInstruments.UI.XYPointAnnotation
    Friend WithEvents XyPointAnnotation2 As NationalInstruments.UI.XYPointAnnotation
    Friend WithEvents XyPointAnnotation3 As NationalInstruments.UI.XYPointAnnotation
    Friend WithEvents XyPointAnnotation4 As NationalInstruments.UI.XYPointAnnotation
    Friend WithEvents XyPointAnnotation5 As NationalInstruments.UI.XYPointAnnotation
    Friend WithEvents cbCursor As System.Windows.Forms.CheckBox
    Friend WithEvents X_Room As NationalInstruments.UI.XAxis
    Friend WithEvents pbPlotLeft As System.Windows.Forms.Button
    Friend WithEvents pbPlotRight As System.Windows.Forms.Button
    Friend WithEvents lblRight As System.Windows.Forms.Label
    Friend WithEvents lblLeft As System.Windows.Forms.Label
    Friend WithEvents lblModel As System.Windows.Forms.Label
    Friend WithEvents lblSerial As System.Windows.Forms.Label
    Friend WithEvents gbRec As System.Windows.Forms.GroupBox
    Friend WithEvents rbImage As System.Windows.Forms.RadioButton
    Friend WithEvents rbFull As System.Windows.Forms.RadioButton
    Friend WithEvents gbInkSaver As System.Windows.Forms.GroupBox
    Friend WithEvents rbInkSaverYes As System.Windows.Forms.RadioButton
    Friend WithEvents rbInkSaverNo As System.Windows.Forms.RadioButton
    Friend WithEvents lblClock As System.Windows.Forms.Label
    Protected Friend WithEvents pageData As System.Windows.Forms.TabPage
    Protected Friend WithEvents pbCH10 As System.Windows.Forms.Button
    Protected Friend WithEvents pbCH9 As System.Windows.Forms.Button
    Protected Friend WithEvents pbCH8 As System.Windows.Forms.Button
    Protected Friend WithEvents pbCH7 As System.Windows.Forms.Button
    Protected Friend WithEvents pbCH6 As System.Windows.Forms.Button
    Protected Friend WithEvents pbCH5 As System.Windows.Forms.Button
    Protected Friend WithEvents pbCH4 As System.Windows.Forms.Button
    Protected Friend WithEvents pbCH3 As System.Windows.Forms.Button
    Protected Friend WithEvents pbCH2 As System.Windows.Forms.Button
    Protected Friend WithEvents cb10 As System.Windows.Forms.CheckBox
    Protected Friend WithEvents cb1 As System.Windows.Forms.CheckBox
    Protected Friend WithEvents cb9 As System.Windows.Forms.CheckBox
    Protected Friend WithEvents cb8 As System.Windows.Forms.CheckBox
    Protected Friend WithEvents cb7 As System.Windows.Forms.CheckBox
    Protected Friend WithEvents cb6 As System.Windows.Forms.CheckBox
    Protected Friend WithEvents cb5 As System.Windows.Forms.CheckBox
    Protected Friend WithEvents cb4 As System.Windows.Forms.CheckBox
    Protected Friend WithEvents cb3 As System.Windows.Forms.CheckBox
    Protected Friend WithEvents cb2 As System.Windows.Forms.CheckBox
    Protected Friend WithEvents pbCH1 As System.Windows.Forms.Button
    Friend WithEvents X_4000 As NationalInstruments.UI.XAxis
    Friend WithEvents pbSendMail As System.Windows.Forms.Button
    Friend WithEvents cbRepeat As System.Windows.Forms.CheckBox
    Friend WithEvents cbCH1 As System.Windows.Forms.CheckBox
    Friend WithEvents cbCH2 As System.Windows.Forms.CheckBox
    Friend WithEvents cbCH3 As System.Windows.Forms.CheckBox
    Friend WithEvents cbCH4 As System.Windows.Forms.CheckBox
    Friend WithEvents pBarCH1 As System.Windows.Forms.ProgressBar
    Friend WithEvents pBarCH2 As System.Windows.Forms.ProgressBar
    Friend WithEvents pBarCH3 As System.Windows.Forms.ProgressBar
    Friend WithEvents pBarCH4 As System.Windows.Forms.ProgressBar
    Friend WithEvents pbLoadData As System.Windows.Forms.Button
    Friend WithEvents cbSameAsScope As System.Windows.Forms.CheckBox
    Friend WithEvents X_6250 As NationalInstruments.UI.XAxis
    Friend WithEvents X_1250 As NationalInstruments.UI.XAxis
    Friend WithEvents cmCH As System.Windows.Forms.ContextMenu
    Friend WithEvents dlgOpen As System.Windows.Forms.OpenFileDialog
    Friend WithEvents lsvStatus As System.Windows.Forms.ListView
    Friend WithEvents gbH As System.Windows.Forms.GroupBox
    Friend WithEvents cmCH2 As System.Windows.Forms.ContextMenu
#End Region 
End Class
