' Declares the fields of a Windows Forms form as one part of a partial class, so these members
' join the form's other declarations at compile time. The state is plain instance fields: Boolean
' flags, integer counters and coordinate values, five Thread references, a screen capturer, an
' XPath document with its navigator, Visual Basic Collections, and NationalInstruments waveform
' plots, Y axes and XY cursors alongside standard buttons, check boxes and progress bars. The
' controls are declared WithEvents, so methods of the class can handle their events with Handles
' clauses. Five fields are Public and the rest are Friend or Private. None has an initializer, so
' each starts at its type default (False, 0 or Nothing) until a member of the class assigns it.
Partial Public Class frmGDS
    Inherits System.Windows.Forms.Form

#Region "Variables Definition"
    Private bConnect As Boolean
    Private bRead As Boolean
    Private bRec As Boolean
    Private bWorking As Boolean

    ''' <summary>
    ''' A Thread object cannot be started again once it has run, so starting one of these jobs a
    ''' second time means creating a new Thread and storing it in the matching field.
    ''' </summary>
    Private ReadThread As System.Threading.Thread
    Private WaitThread As System.Threading.Thread
    Private SaveThread As System.Threading.Thread
    Private LoadThread As System.Threading.Thread
    Private PlotThread As System.Threading.Thread

    Private Capturer As BytescoutScreenCapturingLib.Capturer


    ''' <summary>
    ''' Public, like g_iTrig, g_bmpDSO, g_bRepeat and g_iSelectItem, so code outside the form can
    ''' read and write it directly through any reference to the form.
    ''' </summary>
    Public g_iSelectDSO As Integer
    Private g_iWorkItem As WorkItem
    Private g_DSOMode As Boolean
    Public g_iTrig As Integer
    Private iPortCnt As Integer
    Private strTmpFile As String
    Private iX As Integer
    Private iY As Integer
    Private iWidth As Integer
    Private iHeight As Integer

    Private ipX As Integer
    Private ipY As Integer
    Private ipWidth As Integer
    Private ipHeight As Integer

    Private g_bFull As Boolean
    ''' <summary>
    ''' A Bitmap holds GDI+ resources outside the managed heap, so when a new image is assigned
    ''' here, the old one is released only when it is disposed or finalized.
    ''' </summary>
    Public g_bmpDSO As Bitmap
    Private g_InkSaver As Boolean

#Region "Record"
    ''' <summary>
    ''' A Date field cannot be Nothing in the reference sense, so until it is assigned it holds
    ''' DateTime.MinValue, and a test for "not yet set" has to compare against that value.
    ''' </summary>
    Private g_RecTime As Date
    Private g_iRecImg As Integer
#End Region

#Region "XML Variables"
    ''' <summary>
    ''' An XPathDocument is a read-only in-memory tree and an XPathNavigator is a cursor over such a
    ''' tree, so reads go through xmlNav and any change to the XML needs a newly loaded document.
    ''' </summary>
    Private xpathDoc As System.Xml.XPath.XPathDocument
    Private xmlNav As System.Xml.XPath.XPathNavigator
#End Region

#Region "Plot Variables"
    Private g_iDataCnt As Integer
    Private g_iSelectPlot As Integer
    Private g_bRoom As Boolean
    ''' <summary>
    ''' Visual Basic Collection objects index from 1, not 0, and store items as Object, so a loop
    ''' over one runs from 1 to Count and each item read back needs a cast to its real type.
    ''' </summary>
    Private g_TraceCollection As Collection
    Private g_LMTraceCollection As Collection
    Private g_dXPlotPos As Double
    Private g_dPlotLen As Double
    Private g_strReadCH As String
#End Region
    Private g_CBCollection As Collection
    Private g_PBCollection As Collection

    Private g_TrackDisable As Boolean
    Private g_bKnobWave As Boolean


    Private g_Err As Boolean
    Private g_iCmdCnt As Integer
    Public g_iSelectItem As Integer
#End Region

    ''' <summary>
    ''' Assigning a new object to a WithEvents field detaches the Handles bindings from the old
    ''' control and attaches them to the new one, so swapping a plot here also moves its event
    ''' handlers.
    ''' </summary>
    Friend WithEvents WaveformPlot7 As NationalInstruments.UI.WaveformPlot
    Friend WithEvents WaveformPlot8 As NationalInstruments.UI.WaveformPlot
    Friend WithEvents WaveformPlot9 As NationalInstruments.UI.WaveformPlot
    Friend WithEvents WaveformPlot10 As NationalInstruments.UI.WaveformPlot
    Friend WithEvents WaveformPlot11 As NationalInstruments.UI.WaveformPlot
    Friend WithEvents WaveformPlot12 As NationalInstruments.UI.WaveformPlot
    Friend WithEvents WaveformPlot13 As NationalInstruments.UI.WaveformPlot
    Friend WithEvents WaveformPlot14 As NationalInstruments.UI.WaveformPlot
    Friend WithEvents WaveformPlot15 As NationalInstruments.UI.WaveformPlot
    Friend WithEvents WaveformPlot16 As NationalInstruments.UI.WaveformPlot
    Friend WithEvents curLA As NationalInstruments.UI.XYCursor
    Friend WithEvents plotCH1 As NationalInstruments.UI.WaveformPlot
    Friend WithEvents plotCH2 As NationalInstruments.UI.WaveformPlot
    Friend WithEvents plotCH3 As NationalInstruments.UI.WaveformPlot
    Friend WithEvents plotCH4 As NationalInstruments.UI.WaveformPlot
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CH1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CH2ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CH3ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CH4ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cbLongMem As System.Windows.Forms.CheckBox
    Friend WithEvents lblProcess As System.Windows.Forms.Label
    Friend WithEvents pbLAImport As System.Windows.Forms.Button
    Friend WithEvents cbLACH4 As System.Windows.Forms.CheckBox
    Friend WithEvents cbLACH3 As System.Windows.Forms.CheckBox
    Friend WithEvents cbLACH2 As System.Windows.Forms.CheckBox
    Friend WithEvents cbLACH1 As System.Windows.Forms.CheckBox
    Friend WithEvents pBarLMCH4 As System.Windows.Forms.ProgressBar
    Friend WithEvents pBarLMCH3 As System.Windows.Forms.ProgressBar
    Friend WithEvents cbLMCH3 As System.Windows.Forms.CheckBox
    Friend WithEvents cbLMCH4 As System.Windows.Forms.CheckBox
    Friend WithEvents pBarLACH4 As System.Windows.Forms.ProgressBar
    Friend WithEvents pBarLACH3 As System.Windows.Forms.ProgressBar
    Friend WithEvents pBarLACH2 As System.Windows.Forms.ProgressBar
    Friend WithEvents pBarLACH1 As System.Windows.Forms.ProgressBar
    Friend WithEvents LMPlot3 As NationalInstruments.UI.WaveformPlot
    Friend WithEvents LMPlot4 As NationalInstruments.UI.WaveformPlot
    Friend WithEvents Y3 As NationalInstruments.UI.YAxis
    Friend WithEvents Y4 As NationalInstruments.UI.YAxis
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents pbLMCH4 As System.Windows.Forms.Button
    Friend WithEvents pbLMCH3 As System.Windows.Forms.Button
    Friend WithEvents pbLMCH2 As System.Windows.Forms.Button
    Friend WithEvents pbLMCH1 As System.Windows.Forms.Button
    Friend WithEvents Y1LA As NationalInstruments.UI.YAxis
    Friend WithEvents Y2LA As NationalInstruments.UI.YAxis
    Friend WithEvents Y3LA As NationalInstruments.UI.YAxis
    Friend WithEvents Y4LA As NationalInstruments.UI.YAxis
    Friend WithEvents pbLACH4 As System.Windows.Forms.Button
    Friend WithEvents pbLACH3 As System.Windows.Forms.Button
    Friend WithEvents pbLACH2 As System.Windows.Forms.Button
    Friend WithEvents pbLACH1 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents pbLACursor As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents cbLA As System.Windows.Forms.CheckBox
    Friend WithEvents pbLA As System.Windows.Forms.Button
    Friend WithEvents curLA2 As NationalInstruments.UI.XYCursor
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents curLA1 As NationalInstruments.UI.XYCursor
    Friend WithEvents txtTest As System.Windows.Forms.TextBox
    Friend WithEvents pBarLA As System.Windows.Forms.ProgressBar
    Friend WithEvents cbSim As System.Windows.Forms.CheckBox
    Friend WithEvents rbPortrait As System.Windows.Forms.RadioButton
    Friend WithEvents rbLandscape As System.Windows.Forms.RadioButton
    Friend WithEvents pBarLoadLA As System.Windows.Forms.ProgressBar
    Public g_bRepeat As Boolean

    ''' <summary>
    ''' Stays Nothing until assigned; in the Windows Forms pattern this container tracks components
    ''' so they are disposed along with the form.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    Friend WithEvents pageDisplay As System.Windows.Forms.TabPage
    Friend WithEvents pageConnect As System.Windows.Forms.TabPage

#Region "Tabpage Forms Structure in Connect Tab"

    Friend WithEvents pbScan As System.Windows.Forms.Button
    Friend WithEvents listDSO As System.Windows.Forms.ListBox
    Friend WithEvents pictureDSO As System.Windows.Forms.PictureBox
#End Region

#Region "Logic Analyze Variables Definition"
    ''' <summary>
    ''' Like the other Boolean flags in the class, this starts False, so the default state at
    ''' construction is inactive until a method of the class sets it.
    ''' </summary>
    Private g_LAActive As Boolean
    Private g_NumOfLA As Integer
    Private g_LATrace As CTrace
    Private g_LAFile As String
#End Region

End Class
