Partial Class frmGDS
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
    Public WithEvents g_DSO As DSODriver.CDSO

    Public Event LoadLAEvent As LoadLAEventEventHandler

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
#End Region 
End Class
