' Stand-in for the oscilloscope, written for this project from the program's serial protocol
' (what the driver CDSO sends and what each of its readers expects back). No reply is canned:
' every one is computed from the state the set commands leave behind.
' This file: personalities, start/stop (pty, registry), the command loop and the state.
Imports System.Collections.Generic
Imports System.Globalization
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Threading
Imports Microsoft.Win32

Namespace ScopeSim

    Public Enum Family
        K1      ' 1K family with long memory and virtual panel (driver type FW1KAU)
        K3      ' 3K, 4 channels (NF3K4H)
        K2A     ' 2KA, 4 channels, LA option (DSO2KA4H, found through the registry)
        D200    ' DSO200 (found through the registry)
    End Enum

    Public Class Scope
        Implements IDisposable

        Public Const UsbKeyPrefix As String = "SYSTEM\CurrentControlSet\Enum\USB\VID_F0D5&PID_"
        Private Shared ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture

        Public ReadOnly Property Personality As String
        Public ReadOnly Property Kind As Family
        Public ReadOnly Property Idn As String
        Public ReadOnly Property Model As String
        Public ReadOnly Property Serial As String
        Public ReadOnly Property Firmware As String
        Public ReadOnly Property Channels As Integer
        ''' <summary>HKLM key the driver's getPID looks under (Nothing when the model name suffices).</summary>
        Public ReadOnly Property UsbKey As String
        Public ReadOnly Property PortName As String
        Public ReadOnly Property Directory As String
        ''' <summary>Prints each line received (and a short note of each reply) on stdout.</summary>
        Public Property Verbose As Boolean = True
        ''' <summary>How long after :SING the scope triggers by itself.</summary>
        Public Property SingleDelayMs As Integer = 3000
        ''' <summary>Samples in a :ACQn:LMEM? record (and in :DIG:LMEM?). A pty moves about 40 KB/s.</summary>
        Public Property LongMemoryLength As Integer = 20000
        ''' <summary>Samples in a :DIG:MEM? record.</summary>
        Public Property LAMemoryLength As Integer = 10000
        ''' <summary>While set, a block reply (waveform, screen, long memory, LA) stops after its length field.</summary>
        Public Property Stall As Boolean
        ''' <summary>How long the scope takes before it starts a reply.</summary>
        Public Property ReplyDelayMs As Integer

        Private ReadOnly m_lock As New Object
        Private ReadOnly m_state As New Dictionary(Of String, String)(StringComparer.Ordinal)
        Private ReadOnly m_received As New List(Of String)
        Private ReadOnly m_input As New List(Of Byte)
        Private m_pty As Pty
        Private m_thread As Thread
        Private m_stopping As Boolean
        Private m_acq As Acq = Acq.Running
        Private m_armedAt As DateTime

        Private Enum Acq
            Running
            Stopped
            Armed       ' :SING sent, not yet triggered
            Done        ' single acquisition complete
        End Enum

        ''' <param name="personality">1k, 3k, 2ka or 200</param>
        ''' <param name="portName">link name, COM3 by default</param>
        ''' <param name="dir">where the link goes: the program's working directory (default: current)</param>
        Public Sub New(personality As String, Optional portName As String = "COM3", Optional dir As String = Nothing)
            Me.Personality = personality.ToLowerInvariant()
            Select Case Me.Personality
                Case "1k" : Kind = Family.K1 : Idn = "CYDAREL,GDS1072B,EF100001,V1.05" : Channels = 2
                Case "3k" : Kind = Family.K3 : Idn = "CYDAREL,GDS3714,EF300001,V1.05" : Channels = 4
                Case "2ka" : Kind = Family.K2A : Idn = "CYDAREL,GDS2204A,EF200001,V1.05" : Channels = 4 : UsbKey = UsbKeyPrefix & "0014"
                Case "200" : Kind = Family.D200 : Idn = "CYDAREL,DSO204,EF020001,V1.05" : Channels = 4 : UsbKey = UsbKeyPrefix & "000F"
                Case Else : Throw New ArgumentException("personality must be 1k, 3k, 2ka or 200", NameOf(personality))
            End Select
            Dim f As String() = Idn.Split(","c)
            Model = f(1) : Serial = f(2) : Firmware = f(3)
            Me.PortName = If(String.IsNullOrEmpty(portName), "COM3", portName)
            Directory = IO.Path.GetFullPath(If(String.IsNullOrEmpty(dir), IO.Directory.GetCurrentDirectory(), dir))
            SetDefaults()
        End Sub

        Public ReadOnly Property LinkPath As String
            Get
                Return IO.Path.Combine(Directory, PortName)
            End Get
        End Property

        ''' <summary>The pty slave (/dev/pts/N) while started.</summary>
        Public ReadOnly Property SlavePath As String
            Get
                Dim p As Pty = m_pty
                Return If(p Is Nothing, Nothing, p.SlavePath)
            End Get
        End Property

#Region "Start / Stop"
        Public Sub Start()
            If m_thread IsNot Nothing Then Return
            RegistryKeys(True)
            Try
                m_pty = New Pty(LinkPath)
            Catch
                RegistryKeys(False)
                Throw
            End Try
            m_stopping = False
            AddHandler AppDomain.CurrentDomain.ProcessExit, AddressOf OnProcessExit
            m_thread = New Thread(AddressOf Run) With {.IsBackground = True, .Name = "ScopeSim " & Personality}
            m_thread.Start()
            Log(String.Format("ScopeSim {0}: {1} on {2} -> {3}", Personality, Idn, LinkPath, SlavePath))
        End Sub

        Public Sub [Stop]()
            Dim t As Thread = Interlocked.Exchange(m_thread, Nothing)
            If t IsNot Nothing Then
                m_stopping = True
                If t IsNot Thread.CurrentThread Then t.Join(3000)
                m_pty.Close()
                m_pty = Nothing
                RemoveHandler AppDomain.CurrentDomain.ProcessExit, AddressOf OnProcessExit
            End If
            RegistryKeys(False)
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            [Stop]()
        End Sub

        Private Sub OnProcessExit(sender As Object, e As EventArgs)
            [Stop]()
        End Sub

        ' HKLM\<UsbKey>\<serial>\Control (what getPID looks for) plus Device Parameters\PortName
        ' (what getPort reads). A stale key is removed first; the key goes again on Stop.
        Private Sub RegistryKeys(create As Boolean)
            If UsbKey Is Nothing Then Return
            Dim path As String = UsbKey & "\" & Serial
            Try
                Registry.LocalMachine.DeleteSubKeyTree(path, False)
                If create Then
                    Registry.LocalMachine.CreateSubKey(path & "\Control").Close()
                    Using k As RegistryKey = Registry.LocalMachine.CreateSubKey(path & "\Device Parameters")
                        k.SetValue("PortName", PortName)
                    End Using
                End If
            Catch ex As Exception
                Console.Error.WriteLine("ScopeSim: registry key HKLM\{0}: {1}", path, ex.Message)
            End Try
        End Sub
#End Region

#Region "Command loop"
        ' Reads lines from the pty and writes each reply in one go. A reply still being written
        ' when the program sends its next command is abandoned and its unread rest discarded
        ' (the program has given up on it), so no stale bytes precede the next reply.
        Private Sub Run()
            Dim buf(4095) As Byte
            Dim canRead, canWrite As Boolean
            Try
                While Not m_stopping
                    m_pty.Wait(False, 100, canRead, canWrite)
                    If canRead Then TakeInput(buf)
                    Dim line As String = NextLine()
                    While line IsNot Nothing AndAlso Not m_stopping
                        Dim reply As Byte() = Execute(line)
                        If reply IsNot Nothing Then
                            Thread.Sleep(ReplyDelayMs)
                            Send(reply, buf)
                        End If
                        line = NextLine()
                    End While
                End While
            Catch ex As Exception
                Console.Error.WriteLine("ScopeSim: command loop ended: " & ex.ToString())
            End Try
        End Sub

        Private Sub TakeInput(buf As Byte())
            Dim n As Integer = m_pty.Read(buf)
            For i As Integer = 0 To n - 1
                m_input.Add(buf(i))
            Next
        End Sub

        ' The next LF-ended line (trailing CR removed), or Nothing when no full line is there.
        Private Function NextLine() As String
            Dim lf As Integer = m_input.IndexOf(10)
            If lf < 0 Then Return Nothing
            Dim sb As New StringBuilder(lf)
            For i As Integer = 0 To lf - 1
                sb.Append(ChrW(m_input(i)))
            Next
            m_input.RemoveRange(0, lf + 1)
            Return sb.ToString().TrimEnd(ControlChars.Cr)
        End Function

        Private Function CommandPending() As Boolean
            Dim start As Integer = 0
            For i As Integer = 0 To m_input.Count - 1
                If m_input(i) = 10 Then
                    For j As Integer = start To i - 1
                        If m_input(j) > 32 Then Return True
                    Next
                    start = i + 1
                End If
            Next
            Return False
        End Function

        Private Sub Send(reply As Byte(), buf As Byte())
            Dim off As Integer = 0
            Dim canRead, canWrite As Boolean
            While off < reply.Length AndAlso Not m_stopping
                m_pty.Wait(True, 100, canRead, canWrite)
                If canRead Then
                    TakeInput(buf)
                    If CommandPending() Then
                        m_pty.DiscardUnread()
                        Log(String.Format("  (reply abandoned after {0} of {1} bytes: a new command came)", off, reply.Length))
                        Return
                    End If
                End If
                If canWrite Then off += m_pty.Write(reply, off, Math.Min(reply.Length - off, 4096))
            End While
        End Sub
#End Region

#Region "Commands"
        ''' <summary>Lines received so far (a copy).</summary>
        Public ReadOnly Property Received As String()
            Get
                SyncLock m_received
                    Return m_received.ToArray()
                End SyncLock
            End Get
        End Property

        Public Sub ClearReceived()
            SyncLock m_received
                m_received.Clear()
            End SyncLock
        End Sub

        ''' <summary>
        ''' Handles one line as if it came over the port and returns the bytes the scope sends back
        ''' (Nothing for set commands). The pty loop uses this; tests may call it directly.
        ''' </summary>
        Public Function Execute(line As String) As Byte()
            If line Is Nothing Then Return Nothing
            line = line.Trim()
            If line.Length = 0 Then Return Nothing
            SyncLock m_received
                m_received.Add(line)
            End SyncLock
            Log("> " & line)
            Dim reply As Byte() = Nothing
            Try
                SyncLock m_lock
                    If line.EndsWith("?") Then
                        reply = Query(Normalize(line.Substring(0, line.Length - 1)))
                    Else
                        Dim sp As Integer = line.IndexOfAny({" "c, ControlChars.Tab})
                        If sp < 0 Then
                            Apply(Normalize(line), "")
                        Else
                            Apply(Normalize(line.Substring(0, sp)), line.Substring(sp + 1).Trim())
                        End If
                    End If
                End SyncLock
            Catch ex As Exception
                Console.Error.WriteLine("ScopeSim: " & line & ": " & ex.Message)
                ' A query must still get its line, or the program waits for ever.
                If line.EndsWith("?") Then reply = TextReply("0")
            End Try
            Dim hash As Integer = If(reply Is Nothing, -1, Array.IndexOf(reply, CByte(35)))
            If Stall AndAlso hash >= 0 Then Array.Resize(reply, hash + 2 + reply(hash + 1) - 48)
            If reply IsNot Nothing Then
                If reply.Length <= 80 AndAlso Array.IndexOf(reply, CByte(35)) < 0 Then
                    Log("< " & Encoding.ASCII.GetString(reply).TrimEnd(ControlChars.Lf))
                Else
                    Log("< [" & reply.Length & " bytes]")
                End If
            End If
            Return reply
        End Function

        ' stdout when Verbose; a closed stdout must not stop the scope.
        Private Sub Log(s As String)
            If Not Verbose Then Return
            Try
                Console.WriteLine(s)
            Catch
            End Try
        End Sub

        ''' <summary>The text a query of this header answers now (no LF); block queries give Nothing.</summary>
        Public Function GetState(header As String) As String
            Dim h As String = Normalize(header.TrimEnd("?"c))
            If Regex.IsMatch(h, "^(:ACQ[1-4]:L?MEM|:DISP:OUTP|:DIG:L?MEM|:D\d{1,2}:MEM)$") Then Return Nothing
            SyncLock m_lock
                Return QueryText(h)
            End SyncLock
        End Function

        ''' <summary>Same as receiving the set command "header value".</summary>
        Public Sub SetState(header As String, value As String)
            SyncLock m_lock
                Apply(Normalize(header), If(value, ""))
            End SyncLock
        End Sub

        ' Upper case, with the leading colon SCPI allows to be left out.
        Private Shared Function Normalize(header As String) As String
            Dim h As String = header.Trim().ToUpperInvariant()
            If h.Length > 0 AndAlso Char.IsLetter(h(0)) Then h = ":" & h
            Return h
        End Function

        Private Shared Function TextReply(s As String) As Byte()
            ' One line; no '?' (the IDN reader stops on it) and no '#' (block parsers cut there).
            Dim clean As New StringBuilder()
            For Each c As Char In s
                If c <> "?"c AndAlso c <> "#"c AndAlso c <> ControlChars.Cr AndAlso c <> ControlChars.Lf Then clean.Append(c)
            Next
            Return Encoding.ASCII.GetBytes(clean.Append(ControlChars.Lf).ToString())
        End Function

        Private Function Query(h As String) As Byte()
            Dim m As Match = Regex.Match(h, "^:ACQ([1-4]):(L?MEM)$")
            If m.Success Then
                Dim ch As Integer = CInt(m.Groups(1).Value)
                Return If(m.Groups(2).Value = "MEM", MemBlock(ch), LongMemBlock(ch))
            End If
            If h = ":DISP:OUTP" Then Return ScreenBlock()
            If Kind = Family.K2A Then
                If h = ":DIG:MEM" Then Return LABlock(False)
                If h = ":DIG:LMEM" Then Return LABlock(True)
                m = Regex.Match(h, "^:D(\d{1,2}):MEM$")
                If m.Success Then Return OneLABlock(CInt(m.Groups(1).Value))
            End If
            ' The driver's COM properties send these as queries to make the scope act.
            Select Case h
                Case ":RUN", ":STOP", ":SING", ":AUT"
                    Apply(h, "")
                    Return TextReply("1")
                Case ":REFR", ":PRIN", ":COPY"
                    Return TextReply("1")
            End Select
            Return TextReply(QueryText(h))
        End Function

        Private Function QueryText(h As String) As String
            Dim m As Match = Regex.Match(h, "^:CHAN([1-4]):(SCAL|OFFS|PROB:RAT|PROB|DISP)$")
            If m.Success Then
                Dim ch As Integer = CInt(m.Groups(1).Value)
                Select Case m.Groups(2).Value
                    Case "SCAL" : Return If(Kind = Family.K3, Volts3K(Scale(ch)), E(Scale(ch)))
                    Case "OFFS" : Return If(Kind = Family.K3, Volts3K(Offset(ch)), E(Offset(ch)))
                    Case "PROB:RAT" : Return E(ProbeRatio(ch))
                    Case "PROB" : Return CStr(Math.Max(0, Math.Min(2, CInt(Math.Round(Math.Log10(ProbeRatio(ch)))))))
                    Case Else : Return If(Displayed(ch), "1", "0")
                End Select
            End If
            If Regex.IsMatch(h, "^:ACQ[1-4]?:STAT$") OrElse h = ":TRIG:STAT" Then Return If(Armed(), "0", "1")
            m = Regex.Match(h, "^:MEAS:(FREQ|PER|RIS|FALL|VMAX|VMIN|VAV|VRMS|PWID|NWID|VPP|PDUT|VAMP|VHI|VLO)$")
            If m.Success Then Return E(Measure(m.Groups(1).Value, MeasureSource()))
            m = Regex.Match(h, "^:MEAS:([FL][RF][RF])D$")
            If m.Success Then Return E(DelayMeasure(m.Groups(1).Value, ChannelOf(QueryText(":MEAS:SOUR1")), ChannelOf(QueryText(":MEAS:SOUR2"))))
            If h = ":TRIG:FREQ" Then Return E(Measure("FREQ", TriggerSource()))
            Select Case h
                Case "*IDN" : Return Idn
                Case ":TIM:SCAL" : Return E(TimeScale())
                Case ":TIM:DEL" : Return E(Delay())
                Case ":TRIG:LEV" : Return E(TriggerLevel())
                Case ":ACQ:LENG" : Return CStr(MemoryLength())
                Case ":OPTION:LA" : Return If(Kind = Family.K2A, "GLA,1,16,1111111111111111", "GLA,0,0,0000000000000000")
                Case ":DISP:COL"
                    ' Exactly six hex digits: the 1K image reader consumes this reply as one 7-byte chunk.
                    Dim c As String = Stored(h, "")
                    Return If(Regex.IsMatch(c, "^[0-9A-Fa-f]{6}$"), c.ToUpperInvariant(), "FFFFFF")
            End Select
            Dim def As String = Nothing
            Return Stored(h, If(PowerOn.TryGetValue(h, def), def, "0"))
        End Function

        ' Power-on values of the command files' settings whose range starts above 0.
        Private Shared ReadOnly PowerOn As New Dictionary(Of String, String) From {
            {":ACQ:AVER", "2"}, {":TIM:WIND:SCAL", "5.000E-04"}, {":TRIG:HOLD", "1.000E-08"}, {":TRIG:DEL:TIM", "1.000E-07"},
            {":TRIG:DEL:EVEN", "2"}, {":TRIG:VID:LIN", "1"}, {":TRIG:PULS:TIM", "2.000E-08"}, {":MEAS:SOUR1", "1"}, {":MEAS:SOUR2", "2"}}

        Private Sub Apply(h As String, value As String)
            Dim m As Match = Regex.Match(h, "^:KEY:(.+):PRES$")
            If m.Success Then
                m_state(h) = value
                Dim n As Integer
                If Not Integer.TryParse(value, NumberStyles.Integer, Inv, n) Then n = 1
                Panel(m.Groups(1).Value, n)
                Return
            End If
            m = Regex.Match(h, "^:CHAN([1-4]):(DISP|PROB|PROB:RAT)$")
            If m.Success AndAlso value.Length > 0 Then
                Dim ch As String = m.Groups(1).Value
                Select Case m.Groups(2).Value
                    Case "DISP"
                        m_state(h) = If(value.ToUpperInvariant() = "ON" OrElse Num(value, 0) <> 0, "1", "0")
                    Case "PROB"     ' 0, 1, 2 = 1X, 10X, 100X
                        m_state(":CHAN" & ch & ":PROB:RAT") = E(Math.Pow(10, Math.Max(0, Math.Min(2, Num(value, 0)))))
                    Case Else
                        m_state(h) = value
                End Select
                Return
            End If
            Select Case h
                Case ":RUN" : m_acq = Acq.Running
                Case ":STOP" : m_acq = Acq.Stopped
                Case ":SING"
                    m_acq = Acq.Armed
                    m_armedAt = DateTime.UtcNow
                Case ":AUT", ":AUTOSET" : SetDefaults()
                Case ":ROTATE" : If value.Length > 0 Then m_state(h) = If(Num(value, 1) = 0, "0", "1")
                Case Else
                    If value.Length > 0 Then m_state(h) = value
            End Select
        End Sub

        ' Virtual front panel: :KEY:<NAME>:PRES <n>, n = knob steps (1 for buttons).
        Private Sub Panel(name As String, n As Integer)
            Dim m As Match = Regex.Match(name, "^CH([1-4])(_VOLT|_POSITION)?$")
            If m.Success Then
                Dim ch As Integer = CInt(m.Groups(1).Value)
                Select Case m.Groups(2).Value
                    Case "_VOLT" : m_state(":CHAN" & ch & ":SCAL") = E(Step125(Scale(ch), -n, 0.002, 10))
                    Case "_POSITION" : m_state(":CHAN" & ch & ":OFFS") = E(Offset(ch) + n * 0.04 * Scale(ch))
                    Case Else : m_state(":CHAN" & ch & ":DISP") = If(Displayed(ch), "0", "1")
                End Select
                Return
            End If
            Select Case name
                Case "TIME_DIVISION" : m_state(":TIM:SCAL") = E(Step125(TimeScale(), -n, 0.000000001, 50))
                Case "H_POSITION" : m_state(":TIM:DEL") = E(Delay() + n * 0.04 * TimeScale())
                Case "TRIGGER_LEVEL" : m_state(":TRIG:LEV") = E(TriggerLevel() + n * 0.04 * Scale(TriggerSource()))
                Case "RUN_STOP" : m_acq = If(m_acq = Acq.Running OrElse m_acq = Acq.Armed, Acq.Stopped, Acq.Running)
                Case "SINGLE" : Apply(":SING", "")
                Case "AUTOSET", "DEFAULT" : SetDefaults()
            End Select
        End Sub

        ' The settings after power-on, AUTOSET or DEFAULT.
        Private Sub SetDefaults()
            For ch As Integer = 1 To 4
                m_state(":CHAN" & ch & ":SCAL") = "5.000E-01"
                m_state(":CHAN" & ch & ":OFFS") = "0.000E+00"
                m_state(":CHAN" & ch & ":DISP") = If(ch <= Channels, "1", "0")
                If Not m_state.ContainsKey(":CHAN" & ch & ":PROB:RAT") Then m_state(":CHAN" & ch & ":PROB:RAT") = "1.000E+00"
                If Not m_state.ContainsKey(":CHAN" & ch & ":COUP") Then m_state(":CHAN" & ch & ":COUP") = "DC"
            Next
            m_state(":TIM:SCAL") = "5.000E-04"
            m_state(":TIM:DEL") = "0.000E+00"
            m_state(":TRIG:LEV") = "0.000E+00"
            If Not m_state.ContainsKey(":TRIG:SOUR") Then m_state(":TRIG:SOUR") = "CH1"
            If Not m_state.ContainsKey(":ROTATE") Then m_state(":ROTATE") = "1"
            If Not m_state.ContainsKey(":MEAS:SOUR") Then m_state(":MEAS:SOUR") = "1"
            m_acq = Acq.Running
        End Sub

        ' True while a :SING waits for its trigger; it triggers by itself SingleDelayMs later.
        Private Function Armed() As Boolean
            If m_acq = Acq.Armed AndAlso (DateTime.UtcNow - m_armedAt).TotalMilliseconds >= SingleDelayMs Then m_acq = Acq.Done
            Return m_acq = Acq.Armed
        End Function
#End Region

#Region "State values"
        Private Function Stored(h As String, def As String) As String
            Dim v As String = Nothing
            Return If(m_state.TryGetValue(h, v), v, def)
        End Function

        ' A number as sent: plain, E-notation, or with a unit (V, S) and an m/u/n prefix.
        Private Shared Function Num(s As String, def As Double) As Double
            If s Is Nothing Then Return def
            Dim t As String = s.Trim()
            Dim mul As Double = 1
            If t.EndsWith("V", StringComparison.OrdinalIgnoreCase) OrElse t.EndsWith("S", StringComparison.OrdinalIgnoreCase) Then
                t = t.Substring(0, t.Length - 1).TrimEnd()
                If t.EndsWith("m") Then mul = 0.001
                If t.EndsWith("u") Then mul = 0.000001
                If t.EndsWith("n") Then mul = 0.000000001
                If mul <> 1 Then t = t.Substring(0, t.Length - 1)
            End If
            Dim d As Double
            If Double.TryParse(t, NumberStyles.Float, Inv, d) AndAlso Not Double.IsNaN(d) AndAlso Not Double.IsInfinity(d) Then Return d * mul
            Return def
        End Function

        Private Function NumState(h As String, def As Double) As Double
            Return Num(Stored(h, Nothing), def)
        End Function

        Public Function Scale(ch As Integer) As Double
            Dim v As Double = NumState(":CHAN" & ch & ":SCAL", 0.5)
            Return If(v > 0, v, 0.5)
        End Function

        Public Function Offset(ch As Integer) As Double
            Return NumState(":CHAN" & ch & ":OFFS", 0)
        End Function

        Public Function ProbeRatio(ch As Integer) As Double
            Dim v As Double = NumState(":CHAN" & ch & ":PROB:RAT", 1)
            Return If(v > 0, v, 1)
        End Function

        Public Function Displayed(ch As Integer) As Boolean
            Return Stored(":CHAN" & ch & ":DISP", "0") = "1"
        End Function

        Public Function TimeScale() As Double
            Dim v As Double = NumState(":TIM:SCAL", 0.0005)
            Return If(v > 0, v, 0.0005)
        End Function

        ''' <summary>:TIM:DEL, the time at the screen centre relative to the trigger.</summary>
        Public Function Delay() As Double
            Return NumState(":TIM:DEL", 0)
        End Function

        Public Function TriggerLevel() As Double
            Return NumState(":TRIG:LEV", 0)
        End Function

        Public Function TriggerSource() As Integer
            Return ChannelOf(Stored(":TRIG:SOUR", "1"))
        End Function

        Public Function MeasureSource() As Integer
            Return ChannelOf(Stored(":MEAS:SOUR", "1"))
        End Function

        Private Shared Function ChannelOf(s As String) As Integer
            Dim m As Match = Regex.Match(s, "[1-4]")
            Return If(m.Success, CInt(m.Value), 1)
        End Function

        ''' <summary>:ROTATE (DSO200): 0 portrait, 1 landscape.</summary>
        Public Function Rotation() As Integer
            Return If(Stored(":ROTATE", "1") = "0", 0, 1)
        End Function

        ''' <summary>E-notation as the scope sends numbers, e.g. 2.000E-01.</summary>
        Public Shared Function E(x As Double) As String
            If x = 0 Then x = 0
            Return x.ToString("0.000E+00", Inv)
        End Function

        ' The 3K form the driver's GetD parses: the last two characters are prefix+unit or " V".
        Private Shared Function Volts3K(x As Double) As String
            If x = 0 OrElse Math.Abs(x) >= 1 Then Return (x + 0).ToString("0.00##", Inv) & " V"
            Return (x * 1000).ToString("0.###", Inv) & "mV"
        End Function

        ' Steps a 1-2-5 sequence value by n steps, kept within [lo, hi].
        Private Shared Function Step125(v As Double, n As Integer, lo As Double, hi As Double) As Double
            Dim ex As Integer = CInt(Math.Floor(Math.Log10(v)))
            Dim mant As Double = v / Math.Pow(10, ex)
            Dim idx As Integer = ex * 3 + If(mant < 1.5, 0, If(mant < 3.5, 1, If(mant < 7.5, 2, 3))) + n
            Dim e3 As Integer = CInt(Math.Floor(idx / 3.0))
            Dim r As Double = Double.Parse({"1", "2", "5"}(idx - e3 * 3) & "E" & e3, Inv)
            Return Math.Max(lo, Math.Min(hi, r))
        End Function
#End Region

    End Class

End Namespace
