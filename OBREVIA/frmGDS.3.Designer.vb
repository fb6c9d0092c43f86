Partial Class frmGDS
    Inherits System.Windows.Forms.Form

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
End Class
