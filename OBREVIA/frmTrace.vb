Imports NationalInstruments.UI

''' <summary>
''' Shows the whole data of one trace in a graph of its own. The caller sets trace before
''' ShowDialog.
''' </summary>
Public Class frmTrace
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Must be set before ShowDialog, because frmTrace_Load reads it, and a trace left as Nothing
    ''' throws there.
    ''' </summary>
    Public trace As CTrace
    Friend WithEvents waveTrace As NationalInstruments.UI.WindowsForms.WaveformGraph
    Friend WithEvents plotTrace As NationalInstruments.UI.WaveformPlot

    ''' <summary>
    ''' Builds the graph in code: one plot tied to the X and Y axes made here, docked to fill the
    ''' form.
    ''' </summary>
    Public Sub New()
        Dim xAxis As New XAxis
        Dim yAxis As New YAxis
        waveTrace = New NationalInstruments.UI.WindowsForms.WaveformGraph With {.Dock = DockStyle.Fill}
        plotTrace = New WaveformPlot With {.XAxis = xAxis, .YAxis = yAxis}
        waveTrace.XAxes.AddRange(New XAxis() {xAxis})
        waveTrace.YAxes.AddRange(New YAxis() {yAxis})
        waveTrace.Plots.AddRange(New WaveformPlot() {plotTrace})
        xAxis.Visible = True
        yAxis.Visible = True
        Controls.Add(waveTrace)
        Text = "Trace"
        ClientSize = New Size(640, 400)
        StartPosition = FormStartPosition.CenterParent
    End Sub

    Private Sub frmTrace_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Dim dData() As Double = trace.GetData(CTrace.TraceMode.g_General)
        ' Cuts or pads the array to DataLen samples, whatever length GetData returns. For example,
        ' 10000 values with a DataLen of 4000 plot 4000 points, and a DataLen of 0 gives an empty
        ' plot.
        ReDim Preserve dData(trace.DataLen - 1)
        plotTrace.PlotY(dData)
    End Sub
End Class
