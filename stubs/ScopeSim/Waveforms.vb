' Stand-in for the oscilloscope, written for this project from the program's serial protocol.
' This file: the channels' signals, the sample records and their block replies (:ACQn:MEM?,
' :ACQn:LMEM?), the logic-analyzer records (:DIG:MEM?, :DIG:LMEM?, :Dn:MEM?) and the
' measurements (:MEAS:...?). All of it is computed from the current settings.
Imports System.Collections.Generic
Imports System.Globalization
Imports System.IO
Imports System.Text

Namespace ScopeSim

    Partial Public Class Scope

        ''' <summary>Display units: 25 per vertical division, 0 at the centre; samples are clipped here.</summary>
        Public Const UnitsPerDiv As Integer = 25
        Public Const ClipUnits As Integer = 125
        ''' <summary>Record lengths the program's plot knows (PlotCH).</summary>
        Public Shared ReadOnly PlotLengths As Integer() = {250, 500, 1250, 2500, 4000, 5000, 6250, 12500, 25000}
        ''' <summary>Per channel (index 1..4): CH1 sine, CH2 square, CH3 triangle, CH4 sawtooth.</summary>
        Public Shared ReadOnly SignalFrequency As Double() = {0, 1000, 500, 2000, 1500}
        Public Shared ReadOnly SignalAmplitude As Double() = {0, 1.0, 0.8, 1.2, 0.6}

        ''' <summary>The probe-tip voltage of channel ch at time t (seconds, free-running).</summary>
        Public Shared Function Signal(ch As Integer, t As Double) As Double
            Dim f As Double = SignalFrequency(ch), a As Double = SignalAmplitude(ch)
            Dim p As Double = t * f - Math.Floor(t * f)     ' phase 0..1
            Select Case ch
                Case 1
                    Return a * Math.Sin(2 * Math.PI * p)
                Case 2                                      ' edges take 1 % of the period
                    If p < 0.01 Then Return a * (p / 0.005 - 1)
                    If p < 0.5 Then Return a
                    If p < 0.51 Then Return a * (1 - (p - 0.5) / 0.005)
                    Return -a
                Case 3
                    If p < 0.25 Then Return a * 4 * p
                    If p < 0.75 Then Return a * (2 - 4 * p)
                    Return a * (4 * p - 4)
                Case Else                                   ' rises for 95 % of the period
                    Dim q As Double = p + 0.475 - Math.Floor(p + 0.475)
                    If q < 0.95 Then Return a * (2 * q / 0.95 - 1)
                    Return a * (1 - 2 * (q - 0.95) / 0.05)
            End Select
        End Function

        ''' <summary>
        ''' Where the trigger source crosses the trigger level rising, nearest to t = 0 (0 when it
        ''' never does). Time 0 of every record and screen is this instant.
        ''' </summary>
        Public Function TriggerTime() As Double
            SyncLock m_lock
                Dim ch As Integer = TriggerSource(), lev As Double = TriggerLevel()
                Dim dt As Double = 1 / SignalFrequency(ch) / 4000
                Dim best As Double = 0, found As Boolean = False
                For k As Integer = -2000 To 1999
                    Dim v0 As Double = Signal(ch, k * dt), v1 As Double = Signal(ch, (k + 1) * dt)
                    If v0 < lev AndAlso v1 >= lev Then
                        Dim tc As Double = k * dt + (lev - v0) / (v1 - v0) * dt
                        If Not found OrElse Math.Abs(tc) < Math.Abs(best) Then best = tc
                        found = True
                    End If
                Next
                Return best
            End SyncLock
        End Function

        ''' <summary>The sample value (display units) of channel ch at time t after the trigger.</summary>
        Public Function SampleAt(ch As Integer, t As Double, trigTime As Double) As Short
            Dim u As Double = (Signal(ch, t + trigTime) + Offset(ch)) / Scale(ch) * UnitsPerDiv
            Return CShort(Math.Max(-ClipUnits, Math.Min(ClipUnits, Math.Round(u))))
        End Function

        ''' <summary>n samples dt apart centred on :TIM:DEL (sample n/2 is at the delay).</summary>
        Public Function Record(ch As Integer, n As Integer, dt As Double) As Short()
            SyncLock m_lock
                Dim tt As Double = TriggerTime(), del As Double = Delay()
                Dim r(n - 1) As Short
                For i As Integer = 0 To n - 1
                    r(i) = SampleAt(ch, (i - n \ 2) * dt + del, tt)
                Next
                Return r
            End SyncLock
        End Function

        ''' <summary>Samples in a :ACQn:MEM? record: 4000 on the 1K; else :ACQ:LENG if the plot knows it.</summary>
        Public Function MemoryLength() As Integer
            SyncLock m_lock
                If Kind = Family.K1 Then Return 4000
                Dim n As Integer = CInt(Math.Min(100000, Math.Max(0, NumState(":ACQ:LENG", 0))))
                If Array.IndexOf(PlotLengths, n) >= 0 Then Return n
                Return If(Kind = Family.K3, 25000, 12500)
            End SyncLock
        End Function

        ''' <summary>Sampling period of :ACQn:MEM?: 1K 250 samples/div (2500 on screen); else the record spans the screen.</summary>
        Public Function SamplePeriod() As Double
            SyncLock m_lock
                If Kind = Family.K1 Then Return TimeScale() / 250
                Return 10 * TimeScale() / MemoryLength()
            End SyncLock
        End Function

        Public Function LongSamplePeriod() As Double
            SyncLock m_lock
                Return 10 * TimeScale() / LongMemoryLength
            End SyncLock
        End Function

        ''' <summary>What :ACQn:MEM? carries for channel ch now.</summary>
        Public Function Samples(ch As Integer) As Short()
            SyncLock m_lock
                Return Record(ch, MemoryLength(), SamplePeriod())
            End SyncLock
        End Function

        ''' <summary>What :ACQn:LMEM? carries for channel ch now.</summary>
        Public Function LongSamples(ch As Integer) As Short()
            SyncLock m_lock
                Return Record(ch, LongMemoryLength, LongSamplePeriod())
            End SyncLock
        End Function

#Region "Blocks"
        ' IEEE 488.2 definite-length block: '#', digit count, length, payload (no terminator).
        Private Shared Function Block(text As String, payload As Byte()) As Byte()
            Dim len As String = payload.Length.ToString(CultureInfo.InvariantCulture)
            Dim head As Byte() = Encoding.ASCII.GetBytes(text & "#" & len.Length & len)
            Dim r(head.Length + payload.Length - 1) As Byte
            head.CopyTo(r, 0)
            payload.CopyTo(r, head.Length)
            Return r
        End Function

        Private Shared Sub PutBigEndian(ms As MemoryStream, samples As Short())
            For Each s As Short In samples
                ms.WriteByte(CByte((s >> 8) And &HFF))
                ms.WriteByte(CByte(s And &HFF))
            Next
        End Sub

        ' 1K payload: float32 sample period (big-endian), 4 unused bytes, then the samples.
        Private Shared Function Payload1K(dt As Double, samples As Short()) As Byte()
            Dim ms As New MemoryStream()
            Dim f As Byte() = BitConverter.GetBytes(CSng(dt))
            If BitConverter.IsLittleEndian Then Array.Reverse(f)
            ms.Write(f, 0, 4)
            ms.Write(New Byte(3) {}, 0, 4)
            PutBigEndian(ms, samples)
            Return ms.ToArray()
        End Function

        Private Shared Function Payload(samples As Short()) As Byte()
            Dim ms As New MemoryStream()
            PutBigEndian(ms, samples)
            Return ms.ToArray()
        End Function

        Private Function MemBlock(ch As Integer) As Byte()
            Dim n As Integer = MemoryLength(), dt As Double = SamplePeriod()
            If Kind = Family.K1 Then Return Block("", Payload1K(dt, Record(ch, n, dt)))
            Return Block(Header(ch, n, dt), Payload(Record(ch, n, dt)))
        End Function

        Private Function LongMemBlock(ch As Integer) As Byte()
            Dim n As Integer = LongMemoryLength, dt As Double = LongSamplePeriod()
            If Kind = Family.K1 Then Return Block("", Payload1K(dt, Record(ch, n, dt)))
            Return Block(Header(ch, n, dt), Payload(Record(ch, n, dt)))
        End Function

        Private Shared Function Fields(ParamArray pairs As String()) As String
            Dim sb As New StringBuilder()
            For i As Integer = 0 To pairs.Length - 1 Step 2
                sb.Append(pairs(i))
                If pairs(i + 1) IsNot Nothing Then sb.Append(","c).Append(pairs(i + 1))
                sb.Append(";"c)
            Next
            Return sb.ToString()
        End Function

        ' The 20-field waveform header, in the order the program's ReformatStatus indexes (3K);
        ' the 2KA and DSO200 readers look the same fields up by name.
        Private Function Header(ch As Integer, n As Integer, dt As Double) As String
            Return Fields("Memory Length", CStr(n), "IntpDistance", "0", "Trigger Address", CStr(n \ 2),
                          "Trigger Level", E(TriggerLevel()), "Source", "CH" & ch, "Vertical Units", "V",
                          "Vertical Scale", E(Scale(ch)), "Probe", E(ProbeRatio(ch)), "Vertical Position", E(Offset(ch)),
                          "Horizontal Units", "S", "Horizontal Scale", E(TimeScale()), "Horizontal Position", E(Delay()),
                          "Horizontal Mode", "Main", "SincET Mode", "Real Time", "Sampling Period", E(dt),
                          "Horizontal Old Scale", E(TimeScale()), "Horizontal Old Position", E(Delay()),
                          "Firmware", Firmware, "Time", DateTime.Now.ToString("HH:mm:ss", CultureInfo.InvariantCulture),
                          "Waveform Data", Nothing)
        End Function
#End Region

#Region "Logic analyzer (2KA)"
        ''' <summary>
        ''' The LA record: bit j of each word is channel Dj. The 16 lines count ticks of a tenth of a
        ''' division, so D0 toggles every tick and Dj every 2^j ticks.
        ''' </summary>
        Public Function LAWords(longMemory As Boolean) As UShort()
            SyncLock m_lock
                Dim n As Integer = If(longMemory, LongMemoryLength, LAMemoryLength)
                Dim r(n - 1) As UShort
                For i As Integer = 0 To n - 1
                    Dim ticks As Double = (i - n \ 2) * 100.0 / n + Delay() / (TimeScale() / 10)
                    r(i) = CUShort(CLng(Math.Floor(ticks)) And &HFFFFL)
                Next
                Return r
            End SyncLock
        End Function

        Private Function LAHeader(n As Integer) As String
            ' The header ends with "Waveform Data;" so the driver keeps every real pair.
            Return Fields("Memory Length", CStr(n), "Format", "2.0A", "Sampling Period", E(10 * TimeScale() / n),
                          "Horizontal Position", E(Delay()), "Display", "1111111111111111",
                          "Threshold0_3", "1.4", "Threshold4_7", "1.4", "Threshold8_11", "1.4", "Threshold12_15", "1.4",
                          "Trigger Level", "1.4", "Label", "LA", "Probe Ratio", "1", "Vertical Units", "V",
                          "Vertical Scale", "1.000E+00", "Vertical Position", "0.000E+00", "Horizontal Units", "S",
                          "Horizontal Scale", E(TimeScale()), "Horizontal Mode", "Main", "Firmware", Firmware,
                          "Time", DateTime.Now.ToString("HH:mm:ss", CultureInfo.InvariantCulture), "Waveform Data", Nothing)
        End Function

        ' The driver skips '#' and 7 characters, so the length always has 6 digits.
        Private Shared Function LABlockOf(text As String, words As UShort()) As Byte()
            Dim head As Byte() = Encoding.ASCII.GetBytes(text & "#6" & (words.Length * 2).ToString("000000", CultureInfo.InvariantCulture))
            Dim r(head.Length + words.Length * 2 - 1) As Byte
            head.CopyTo(r, 0)
            For i As Integer = 0 To words.Length - 1
                r(head.Length + 2 * i) = CByte(words(i) And &HFF)
                r(head.Length + 2 * i + 1) = CByte(words(i) >> 8)
            Next
            Return r
        End Function

        Private Function LABlock(longMemory As Boolean) As Byte()
            Dim w As UShort() = LAWords(longMemory)
            Return LABlockOf(LAHeader(w.Length), w)
        End Function

        ''' <summary>:Dn:MEM?: 5000 words of 0/1 for line Dn (the reader takes a fixed 10000 bytes).</summary>
        Public Function OneLAWords(line As Integer) As UShort()
            Dim all As UShort() = LAWords(False)
            Dim r(4999) As UShort
            For i As Integer = 0 To 4999
                r(i) = CUShort((all((i * all.Length) \ 5000) >> (line And 15)) And 1)
            Next
            Return r
        End Function

        Private Function OneLABlock(line As Integer) As Byte()
            Return LABlockOf(LAHeader(5000), OneLAWords(line))
        End Function
#End Region

#Region "Measurements"
        ''' <summary>
        ''' A measurement (FREQ PER RIS FALL VMAX VMIN VAV VRMS PWID NWID VPP PDUT VAMP VHI VLO) of channel ch's
        ''' signal, in volts or seconds, taken over a finely sampled period.
        ''' </summary>
        Public Shared Function Measure(item As String, ch As Integer) As Double
            Dim period As Double = 1 / SignalFrequency(ch)
            Const N As Integer = 20000
            Dim dt As Double = period / N
            Dim v(2 * N) As Double
            For i As Integer = 0 To 2 * N
                v(i) = Signal(ch, i * dt)
            Next
            Dim vmax As Double = Double.MinValue, vmin As Double = Double.MaxValue, sum As Double = 0, sq As Double = 0
            For i As Integer = 0 To N - 1
                vmax = Math.Max(vmax, v(i))
                vmin = Math.Min(vmin, v(i))
                sum += v(i)
                sq += v(i) * v(i)
            Next
            Dim vpp As Double = vmax - vmin
            Dim lo As Double = vmin + 0.1 * vpp, hi As Double = vmin + 0.9 * vpp, mid As Double = vmin + 0.5 * vpp
            Select Case item.ToUpperInvariant()
                Case "FREQ" : Return 1 / period
                Case "PER" : Return period
                Case "VMAX" : Return vmax
                Case "VMIN" : Return vmin
                Case "VPP" : Return vpp
                Case "VAV" : Return If(Math.Abs(sum / N) < 0.000000001 * vpp, 0, sum / N)
                Case "VRMS" : Return Math.Sqrt(sq / N)
                Case "RIS"
                    Dim t1 As Double = Crossing(v, lo, True, 0)
                    Return (Crossing(v, hi, True, CInt(Math.Floor(t1))) - t1) * dt
                Case "FALL"
                    Dim t1 As Double = Crossing(v, hi, False, 0)
                    Return (Crossing(v, lo, False, CInt(Math.Floor(t1))) - t1) * dt
                Case "PWID"
                    Dim t1 As Double = Crossing(v, mid, True, 0)
                    Return (Crossing(v, mid, False, CInt(Math.Floor(t1))) - t1) * dt
                Case "NWID"
                    Dim t1 As Double = Crossing(v, mid, False, 0)
                    Return (Crossing(v, mid, True, CInt(Math.Floor(t1))) - t1) * dt
                Case "PDUT" : Return Measure("PWID", ch) / period * 100
                Case "VAMP" : Return vpp
                Case "VHI" : Return vmax
                Case "VLO" : Return vmin
            End Select
            Return 0
        End Function

        ''' <summary>
        ''' A delay measurement on the screen (kind FRR ... LFF: the First or Last edge of ch2, and
        ''' the Rising or Falling edge of ch1 and of ch2, at the signals' mid level 0 V): from the
        ''' first such edge of ch1 to the first or last such edge of ch2.
        ''' </summary>
        Public Function DelayMeasure(kind As String, ch1 As Integer, ch2 As Integer) As Double
            Const N As Integer = 20000
            Dim t0 As Double = TriggerTime() + Delay() - 5 * TimeScale(), dt As Double = 10 * TimeScale() / N
            Dim e1 As Double = -1, e2 As Double = -1
            For i As Integer = 0 To N - 1
                Dim a1 As Double = Signal(ch1, t0 + i * dt), b1 As Double = Signal(ch1, t0 + (i + 1) * dt)
                Dim a2 As Double = Signal(ch2, t0 + i * dt), b2 As Double = Signal(ch2, t0 + (i + 1) * dt)
                If e1 < 0 AndAlso If(kind(1) = "R"c, a1 < 0 AndAlso b1 >= 0, a1 > 0 AndAlso b1 <= 0) Then e1 = i + a1 / (a1 - b1)
                If (e2 < 0 OrElse kind(0) = "L"c) AndAlso If(kind(2) = "R"c, a2 < 0 AndAlso b2 >= 0, a2 > 0 AndAlso b2 <= 0) Then e2 = i + a2 / (a2 - b2)
            Next
            Return If(e1 < 0 OrElse e2 < 0, 0, (e2 - e1) * dt)
        End Function

        ' Fractional index of the first crossing of level (rising or falling) at or after start.
        Private Shared Function Crossing(v As Double(), level As Double, rising As Boolean, start As Integer) As Double
            For i As Integer = Math.Max(0, start) To v.Length - 2
                Dim a As Double = v(i), b As Double = v(i + 1)
                If (rising AndAlso a < level AndAlso b >= level) OrElse (Not rising AndAlso a > level AndAlso b <= level) Then
                    Return i + (level - a) / (b - a)
                End If
            Next
            Return start
        End Function
#End Region

    End Class

End Namespace
