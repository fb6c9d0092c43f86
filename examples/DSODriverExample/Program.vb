Imports DSODriver

''' <summary>
''' Uses the DSODriver library as another program would: identifies the scope on a COM port, sets
''' and reads back the time-base scale, reads a measurement, reads channel 1's trace and saves it
''' with CWaveform, and saves the scope's screen. Usage: DSODriverExample [port number, default 3].
''' The files ch1.csv and screen.bmp are written to the current folder.
''' </summary>
Public Module Program

    Function Main(ByVal args As String()) As Integer
        Dim port As Integer = If(args.Length > 0, CInt(args(0)), 3)
        Dim dso As New CDSO
        Try
            dso.Open(port)
            Console.WriteLine("Scope on COM" & port & ": " & dso.name.Trim())

            ' The first named property identifies the scope and loads its family's command file.
            dso.timebase.scale = "1.000E-03"
            Console.WriteLine("Model " & dso.modelname & ", time base " & dso.timebase.scale & " s/div")

            dso.measure.source = "1"
            Console.WriteLine("CH1: frequency " & dso.measure.frequency & " Hz, peak to peak " & dso.measure.vpp & " V")

            ' Samples in display units, 25 per vertical division.
            Dim trace As Double() = dso.ReadTraceData("1")
            Dim wf As New CWaveform
            wf.length = dso.getDataLen()
            For i As Integer = 0 To wf.length - 1
                wf.data(i) = trace(i)
            Next
            wf.channel = "1"
            wf.verticalscale = dso.GetProperty("CH1_SCALE")
            wf.verticalposition = dso.GetProperty("CH1_OFFSET")
            wf.resolution = dso.resolution
            wf.horizontalmode = dso.ParseCmdStatus(":TIM:SWE", dso.timebase.sweep)
            wf.gettimestamp = Now.ToString("HH:mm:ss")
            ' Replies and the firmware field end in a line feed; CWaveform ends each line itself.
            wf.triglevel = dso.SendCmd(":TRIG:LEV", True).Trim()
            wf.horizontalscale = dso.SendCmd(":TIM:SCAL", True).Trim()
            wf.horizontalposition = dso.SendCmd(":TIM:DEL", True).Trim()
            wf.firmwarever = dso.firmware.Trim()
            wf.SaveToFile("ch1.csv")
            Console.WriteLine("CH1 trace: " & wf.length & " samples saved to ch1.csv")

            dso.ReadImgToFile("screen.bmp")
            Console.WriteLine("Screen saved to screen.bmp")
            Return 0
        Catch ex As Exception
            Console.Error.WriteLine(ex.Message)
            Return 1
        Finally
            dso.Close()
        End Try
    End Function

End Module
