' Drives an oscilloscope over a serial port through a CRS232 object, sending text commands (with
' "?" added for queries) and reading either LF-ended reply lines or "#"-prefixed binary blocks.
' DSOInfo splits the identity reply into four comma fields and matches the serial number against
' registry device keys to fix m_dsoType and an XML command file. LoadCmd then fills m_cmdList with
' CCommand entries that GetProperty and SetProperty use. The waveform, logic-analyser, long-memory
' and screen-image readers dispatch on m_dsoType and share m_strReadString, m_CHStatus, m_dRes and
' m_dData, so one read must finish before the next starts. Write reopens a closed port and the
' parameterless ReadString closes it after each reply, so every query reopens the port, while a
' non-query send leaves it open for the raw byte reads that follow.
Imports System.IO
Imports System.IO.Ports
Imports Microsoft.Win32
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Threading
Imports System.Xml
Imports System.Windows.Forms
Imports System.Runtime.InteropServices

''' <summary>
''' AutoDual has COM clients bind to a generated dual interface built from every public member, the
''' public fields included, so adding, removing or reordering public members changes what those
''' clients see.
''' </summary>
<ClassInterface(ClassInterfaceType.AutoDual)>
Public Class CDSO
    ''' <summary>
    ''' All serial traffic goes through this object; after each Read its InputStream and
    ''' InputStreamString hold the bytes just received, which the read methods below copy before the
    ''' next Read replaces them.
    ''' </summary>
    Private WithEvents moRS232 As CRS232     'Serial Object
    ''' <summary>
    ''' Used by the parameterless Open; Open(iPort) and the Port setter overwrite it, and neither
    ''' reopens a port that is already open.
    ''' </summary>
    Private m_iPort As Integer       'User Request Port
    ''' <summary>
    ''' Overwritten by every ReadString call; SendCmd and the block readers parse it right after the
    ''' call that filled it, so no other read may come in between.
    ''' </summary>
    Private m_strReadString As String 'Read callback stream String
    ''' <summary>
    ''' These four fields are filled by DSOInfo from the comma-separated identity reply and stay
    ''' empty until then; GetProperty and SetProperty treat an empty manufacturer as not identified
    ''' yet.
    ''' </summary>
    Private m_sManufacture As String
    Private m_sModelName As String
    Private m_sSerialNo As String
    Private m_sFirmware As String
    ''' <summary>
    ''' Parsed by DSOInfo from characters 1 to 4 of the firmware field, or 1 when those are not
    ''' numeric; Read2KImg waits for its block marker only when this is at least 1.
    ''' </summary>
    Private m_dVerNo As Double
    ''' <summary>
    ''' Set only by DSOInfo; before that, or when no registry key matches, it keeps its value, which
    ''' starts as DSO1K, the enum's first member.
    ''' </summary>
    Private m_dsoType As DSOType
    ''' <summary>
    ''' Byte count of the last waveform payload: Read2KData and the 1K branch of ReadLongData store
    ''' the block length minus the 8 header bytes they consume, other ReadLongData calls store the
    ''' block length itself. getDataLen halves it to a sample count.
    ''' </summary>
    Private m_iDataLen As Integer
    ''' <summary>
    ''' Shared sample buffer of 2000002 entries filled by Read2KData; that method also points its
    ''' caller's array at this buffer, so a later read overwrites data a caller still holds.
    ''' </summary>
    Private m_dData(2000001) As Double
    ''' <summary>
    ''' Last position computed by ReadCHPos, handed out by getDataPos.
    ''' </summary>
    Private m_iDataPos As Integer
    ''' <summary>
    ''' Set together with m_iScopeDataShift at the end of Read2KData, from the ratio of the queried
    ''' time scale to m_dRes.
    ''' </summary>
    Private m_iScopeDataLen As Integer
    Private m_dRes As Single       'Time scale per div
    Private m_iScopeDataShift As Integer  'Scope :TRAC Offset
    ''' <summary>
    ''' Read1KColor writes the colour it reads into entries 114 to 116, blue at the lowest index.
    ''' </summary>
    Private m_byteHead(1078) As Byte
    ''' <summary>
    ''' Selects which bitmap header resource Read1KImg and Read2KImg put in front of the pixel data;
    ''' Read1KImg also queries the screen colour when it is set.
    ''' </summary>
    Private m_bInkSave As Boolean
    ''' <summary>
    ''' Replaced by a fresh reader on every getXmlCmd and ParseCmdStatus call.
    ''' </summary>
    Private m_xmlCmd As XmlTextReader   'Xml Reader for command file
    ''' <summary>
    ''' Chosen by DSOInfo; getXmlCmd, LoadCmd and ParseCmdStatus open it, so it must be set before
    ''' any of them runs.
    ''' </summary>
    Private m_sCmdFile As String
    Private sRet As String              'Temp store data
    ''' <summary>
    ''' Keyed by the element names of commands in the XML file; LoadCmd skips a name already
    ''' present, because Hashtable.Add throws on a duplicate key.
    ''' </summary>
    Private m_cmdList As New Hashtable  'Holding all command defined in XML file
    ''' <summary>
    ''' Header text of the last block read, as name,value lines: ReadLA and ReadOneLA end the lines
    ''' with LF, Read3KData and Read2KAData with CRLF. ReadStatusInfo works with either because it
    ''' looks for LF, while ReadCHPos needs CRLF.
    ''' </summary>
    Private m_CHStatus As String        'Holding Control Channel String (CH1/2)
    ''' <summary>
    ''' In this class only IsLAInstall writes it, setting 0 when the option reply reports no enabled
    ''' channel.
    ''' </summary>
    Public m_LACH As Integer
    ''' <summary>
    ''' Model families; the Is functions below group these members and ReadData and ReadImg dispatch
    ''' on them, so a new member needs a case in each of those selects to be read at all.
    ''' </summary>
    Public Enum DSOType
        DSO1K
        DSO1KU
        DSO1KA
        DSO1KAU
        DSO2K
        DSO3K2H
        DSO3K4H
        NF3K2H
        NF3K4H
        FW3K2H
        FW3k4H
        FW1KU 'V2.0
        FW1KAU 'V3.0
        DSO2KA2H
        DSO2KA4H
        FW2KA2H
        FW2KA4H
        DSO200
    End Enum
    ''' <summary>
    ''' Carries progress in percent plus a channel label; ReadLongData raises it with the channel
    ''' text and ReadLA with "5".
    ''' </summary>
    Public Event ReadDataEvent(progress As Double, ch As String)
    ''' <summary>
    ''' Logging happens only when a caller sets this to True.
    ''' </summary>
    Public m_log As Boolean
    ''' <summary>
    ''' Collects single-character log calls into one line until a longer entry flushes it.
    ''' </summary>
    Private m_logString As String
    ''' <summary>
    ''' Set by the caller; when it is 8, getPID accepts a matching serial-number key without
    ''' checking for its Control subkey.
    ''' </summary>
    Public m_WindowsVersion As Integer
    ''' <summary>
    ''' Helper objects created in the constructor, each given this instance to send its commands
    ''' through.
    ''' </summary>
    Public acquire As CAcquire
    Public timebase As CTimeBase
    Public measure As CMeasure
    Public trigger As CTrigger
    Public ch1 As CChannel
    Public ch2 As CChannel
    Public ch3 As CChannel
    Public ch4 As CChannel
    Public display As CDisplay
    Public cursor As CCursor

    ''' <summary>
    ''' Every read of this property sends the identity query and blocks until a reply line or a
    ''' timeout; the reply keeps its trailing LF, or is the "Error !" text in the cases SendCmd
    ''' lists.
    ''' </summary>
    Public ReadOnly Property name() As String
        Get
            m_sDSO = SendCmd("*IDN", True)
            Return m_sDSO
        End Get
    End Property
    Public ReadOnly Property manufacture() As String
        Get
            Return m_sManufacture
        End Get
    End Property
    Public ReadOnly Property modelname() As String
        Get
            Return m_sModelName
        End Get
    End Property
    Public ReadOnly Property serialnumber() As String
        Get
            Return m_sSerialNo
        End Get
    End Property
    Public ReadOnly Property firmware() As String
        Get
            Return m_sFirmware
        End Get
    End Property
    ''' <summary>
    ''' Reading this property sends the command as a query, waits for a reply line and always
    ''' returns 1; dsorun, dsostop, refresh, print and copy work the same way, so even a debugger
    ''' evaluating them talks to the scope.
    ''' </summary>
    Public ReadOnly Property autoset() As Integer
        Get
            SendCmd(":AUT", True)
            Return 1
        End Get
    End Property
    Public ReadOnly Property dsorun() As Integer
        Get
            SendCmd(":RUN", True)
            Return 1
        End Get
    End Property
    Public ReadOnly Property dsostop() As Integer
        Get
            SendCmd(":STOP", True)
            Return 1
        End Get
    End Property
    Public ReadOnly Property LACH() As Integer
        Get
            Return m_LACH
        End Get
    End Property
    Public ReadOnly Property refresh() As Integer
        Get
            SendCmd(":REFR", True)
            Return 1
        End Get
    End Property
    Public ReadOnly Property print() As Integer
        Get
            SendCmd(":PRIN", True)
            Return 1
        End Get
    End Property
    Public ReadOnly Property copy() As Integer
        Get
            SendCmd(":COPY", True)
            Return 1
        End Get
    End Property
    ''' <summary>
    ''' Formats the time scale decoded by Read2KData or ReadLongData with the current culture; it
    ''' reads 0 until one of them has run.
    ''' </summary>
    Public ReadOnly Property resolution() As String
        Get
            Return m_dRes.ToString()
        End Get
    End Property
    ''' <summary>
    ''' When this is non-empty, ReadCHPos parses scale and position from it instead of querying, so
    ''' text left over from an earlier block read is used in place of fresh queries.
    ''' </summary>
    Public Property CHStatus() As String
        Get
            Return m_CHStatus
        End Get
        Set(value As String)
            m_CHStatus = value
        End Set
    End Property

    ''' <summary>
    ''' Sets 9600 baud, 8 data bits, 1 stop bit, no parity and a 1000 ms timeout but does not open
    ''' the port; the first Write opens it on m_iPort.
    ''' </summary>
    Public Sub New()
        moRS232 = New CRS232
        With Me.moRS232
            .BaudRate = 9600        'Baud rate
            .DataBit = 8            'Data bit
            .StopBit = CRS232.DataStopBit.StopBit_1            'Stop bit
            .Parity = IO.Ports.Parity.None   'Parity
            .Timeout = 1000            'Read Record Timeout
            .ReadBufferSize = 49152
            .WriteBufferSize = 10240
        End With
        m_sDSO = ""
        Me.m_CHStatus = ""
        Me.acquire = New CAcquire(Me)
        Me.timebase = New CTimeBase(Me)
        Me.measure = New CMeasure(Me)
        Me.trigger = New CTrigger(Me)
        Me.display = New CDisplay(Me)
        Me.ch1 = New CChannel(Me, 1)
        Me.ch2 = New CChannel(Me, 2)
        Me.ch3 = New CChannel(Me, 3)
        Me.ch4 = New CChannel(Me, 4)
        Me.cursor = New CCursor(Me)
        m_logString = ""
    End Sub

    ''' <summary>
    ''' Each call opens a new reader on m_sCmdFile that the caller owns and must close. The null
    ''' resolver keeps external DTDs and entities from being fetched.
    ''' </summary>
    Public Function getXmlCmd() As XmlTextReader
        m_xmlCmd = New XmlTextReader(m_sCmdFile)
        m_xmlCmd.XmlResolver = Nothing
        Return m_xmlCmd
    End Function

    ''' <summary>
    ''' Appends to a per-day log file under the startup folder. Nothing is written when logging is
    ''' off, for an empty string, or for anything over 256 characters, so long waveform replies
    ''' never reach the file.
    ''' </summary>
    Private Sub log(sLog As String)
        If m_log = False Then Exit Sub
        If sLog.Length = 0 Then Exit Sub
        If sLog.Length > 256 Then Exit Sub
        Dim ascii, i As Integer
        Dim sChar, sLine, sText As String
        ' Drops everything from "Waveform Data" on, so binary payload that follows a header stays
        ' out of the log.
        If sLog.Contains("Waveform Data;") Then
            sText = sLog.Substring(0, sLog.IndexOf("Waveform Data"))
        Else
            sText = sLog
        End If
        ' The file is opened in append mode on every call and closed at the end, so each entry
        ' reaches the disk before the method returns.
        Dim sw As New StreamWriter(Application.StartupPath & "\Freewave-" & Format(Now, "yyyyMMdd") & ".log", True, System.Text.Encoding.ASCII)
        Dim sPrintable As String = ""
        ' Single characters, as the byte-by-byte reads produce, are gathered under one timestamp:
        ' five calls with "1", ",", "2", ",", "3" build one line ending in ---1,2,3, which is
        ' written when the next longer entry arrives.
        If sLog.Length = 1 Then
            If m_logString.Length = 0 Then
                m_logString = Format(Now(), "yyyy/MM/dd HH:mm:ss") + "---" + sText
            Else
                m_logString = m_logString + sText
            End If
        Else
            ' A longer entry first writes out any gathered characters, unless the buffer holds
            ' only the timestamp prefix.
            If m_logString.Length > 0 Then
                If Not m_logString.EndsWith("---") Then
                    sw.WriteLine(m_logString)
                End If
                m_logString = ""
            End If
            ' Only codes 32 to 127 survive, so CR, LF and binary bytes are removed; an entry left
            ' empty by this filter writes nothing.
            For i = 0 To sText.Length - 1
                sChar = sText.Substring(i, 1)
                ascii = Asc(sChar)
                If ascii < 128 And ascii > 31 Then
                    sPrintable = sPrintable & sChar
                End If
            Next
            If sPrintable.Length > 0 Then
                sLine = Format(Now(), "yyyy/MM/dd hh:mm:ss") & "---" & sPrintable
                sw.WriteLine(sLine)
            End If
        End If
        sw.Close()
    End Sub
    ''' <summary>
    ''' The FW3K2H and FW3k4H members are not in this list, while the other 3K members are.
    ''' </summary>
    Public Function IsVPDislay() As Boolean
        Select Case Me.m_dsoType
            Case DSOType.DSO3K2H, DSOType.DSO3K4H, _
                    DSOType.NF3K2H, DSOType.NF3K4H, _
                    DSOType.DSO1KA, DSOType.DSO1KAU, _
                    DSOType.FW1KAU, DSOType.DSO2KA2H, DSOType.DSO2KA4H, DSOType.FW2KA2H, DSOType.FW2KA4H
                Return True
            Case Else
                Return False
        End Select
    End Function
    ''' <summary>
    ''' Queries the logic-analyser option and splits the reply on commas: field 0 must be "GLA",
    ''' field 1 a non-zero number and field 3 must contain "1". "GLA,1,0,1" gives True; "GLA,1,0,0"
    ''' gives False and sets m_LACH to 0. An "Error !" reply fails the first test; a reply that
    ''' passes the first two tests with fewer than four fields, or a non-numeric field 1, throws out
    ''' of this method.
    ''' </summary>
    Public Function IsLAInstall() As Boolean
        Dim bOK As Boolean = False
        Dim i As Integer = 0
        Dim sOpt As String = ""
        Dim aOpt() As String
        sOpt = SendCmd(":OPTION:LA", True)
        aOpt = Split(sOpt, ",")
        bOK = True
        If aOpt(0) <> "GLA" Then
            bOK = False
        ElseIf CInt(aOpt(1)) = 0 Then 'Not License
            bOK = False
        ElseIf aOpt(3).Contains("1") = False Then
            bOK = False
            m_LACH = 0
        End If
        Return bOK
    End Function
    Public Function IsLongMemory() As Boolean
        Select Case Me.m_dsoType
            Case DSOType.DSO1KA,
                DSOType.DSO1KAU, _
                DSOType.FW1KAU, _
                DSOType.DSO2KA2H, DSOType.DSO2KA4H, DSOType.FW2KA2H, DSOType.FW2KA4H, _
                DSOType.DSO200
                Return True
            Case Else
                Return False
        End Select
    End Function

    Public Function IsReadSingleImage() As Boolean
        Select Case Me.m_dsoType
            Case DSOType.DSO3K2H, DSOType.DSO3K4H, _
                DSOType.NF3K2H, DSOType.NF3K4H, _
                DSOType.FW3K2H, DSOType.FW3k4H, _
                DSOType.DSO2KA2H, DSOType.DSO2KA4H, DSOType.FW2KA2H, DSOType.FW2KA4H, DSOType.DSO200
                Return True
            Case Else
                Return False
        End Select
    End Function
    ''' <summary>
    ''' Covers the six 1K members, the same six that ReadData sends to Read1KData and ReadImg to
    ''' Read1KImg.
    ''' </summary>
    Public Function IsDSO1K() As Boolean
        Select Case Me.m_dsoType
            Case DSOType.DSO1K, DSOType.DSO1KA, DSOType.DSO1KAU, DSOType.DSO1KU, DSOType.FW1KAU, DSOType.FW1KU
                Return True
            Case Else
                Return False
        End Select
    End Function
    ''' <summary>
    ''' The four 2KA members, which ReadData sends to Read2KAData and ReadImg to Read3KImg.
    ''' </summary>
    Public Function IsDSO2KA() As Boolean
        Select Case Me.m_dsoType
            Case DSOType.DSO2KA2H, DSOType.DSO2KA4H, DSOType.FW2KA2H, DSOType.FW2KA4H
                Return True
            Case Else
                Return False
        End Select
    End Function
    Public Function IsDSO1KA() As Boolean
        Select Case Me.m_dsoType
            Case DSOType.DSO1KA, DSOType.DSO1KAU, DSOType.FW1KAU
                Return True
            Case Else
                Return False
        End Select
    End Function
    Public Function IsDSO2K() As Boolean
        Select Case Me.m_dsoType
            Case DSOType.DSO2K
                Return True
            Case Else
                Return False
        End Select
    End Function
    ''' <summary>
    ''' Every 3K member; ReadCHPos uses this to pass scale and offset replies through GetD.
    ''' </summary>
    Public Function IsDSO3K() As Boolean
        Select Case Me.m_dsoType
            Case DSOType.DSO3K2H, DSOType.DSO3K4H, _
                 DSOType.NF3K2H, DSOType.NF3K4H, _
                DSOType.FW3k4H, DSOType.FW3K2H
                Return True
            Case Else
                Return False
        End Select
    End Function
    ''' <summary>
    ''' Splits the 3K families by the 4H or 2H ending of the member name; IsDSO3K2H below is the
    ''' counterpart.
    ''' </summary>
    Public Function IsDSO3K4H() As Boolean
        Select Case Me.m_dsoType
            Case DSOType.DSO3K4H, DSOType.NF3K4H, DSOType.FW3k4H
                Return True
            Case Else
                Return False
        End Select
    End Function
    Public Function IsDSO3K2H() As Boolean
        Select Case Me.m_dsoType
            Case DSOType.DSO3K2H, DSOType.NF3K2H, DSOType.FW3K2H
                Return True
            Case Else
                Return False
        End Select
    End Function

    Public Function GetResolution() As Single
        Return m_dRes
    End Function
    Public Function GetScopeDataShift() As Integer
        Return m_iScopeDataShift
    End Function
    Public Function GetScopeDataLen() As Integer
        Return m_iScopeDataLen
    End Function
    Public Function getDSOType() As DSOType
        Return m_dsoType
    End Function
    Public Function getDataPos() As Integer
        Return m_iDataPos
    End Function

    ''' <summary>
    ''' Last identity reply, stored by the name property and cleared by the constructor.
    ''' </summary>
    Private m_sDSO As String
    Property InkSave() As Boolean
        Get
            Return m_bInkSave
        End Get
        Set(value As Boolean)
            m_bInkSave = value
        End Set
    End Property
    ''' <summary>
    ''' Setting the port only stores it; an open connection stays on the old port until Open runs
    ''' again.
    ''' </summary>
    Public Property Port() As Integer
        Get
            Return m_iPort
        End Get
        Set(ByVal value As Integer)
            m_iPort = value
        End Set
    End Property

    ''' <summary>
    ''' Halves the byte count with floating division and converts back to Integer by rounding half
    ''' to even, so 1001 bytes give 500 and 1003 give 502.
    ''' </summary>
    Public Function getDataLen() As Integer
        Return m_iDataLen / 2
    End Function
    Public Function getCmdFile() As String
        Return m_sCmdFile
    End Function
    ''' <summary>
    ''' Sends the identity query straight to moRS232 and reads it back one byte at a time; unlike
    ''' SendCmd it neither opens the port nor purges, locks or logs, so the port must already be
    ''' open. It returns an empty string when moRS232.CDHolding is set, when a "?" byte arrives, or
    ''' on any exception.
    ''' </summary>
    Public Function ScanDSO(ByVal iPort As Integer) As String
        Dim ret As Integer
        Dim strReply As String = ""
        Try
            If moRS232.CDHolding Then
                Return strReply
            End If
            ' The short read timeout keeps probing a silent port quick, and it stays set on
            ' moRS232 after this call.
            moRS232.ReadTimeout = 100
            Dim cmd As String = "*IDN?"
            cmd = cmd + Chr(10)
            moRS232.Write(cmd)
            'Wait until next one event
            While True
                ret = moRS232.Read(1)
                ' A "?" byte anywhere in the reply discards what was gathered; a read that reports
                ' 0 bytes ends the loop with what was gathered so far.
                If moRS232.InputStreamString.Equals("?") Then
                    strReply = ""
                    Exit While
                ElseIf ret = 0 Then
                    Exit While
                Else
                    ' Each byte is trimmed before it is added, so spaces and the final LF are left
                    ' out: the bytes "A B" followed by LF give "AB".
                    strReply = strReply + moRS232.InputStreamString.Trim
                    If moRS232.InputStreamString = Chr(10) Then
                        Exit While
                    End If
                End If
            End While
            Return strReply
        Catch ex As Exception
            ' Both branches close the port and return an empty string, so every exception is
            ' handled the same way.
            If ex.GetType.ToString = "FVC2.IOTimeoutException" Then
                strReply = ""
                moRS232.Close()
                Return strReply
            Else
                strReply = ""
                moRS232.Close()
                Return strReply
            End If
        Finally

        End Try
    End Function

    'Scan for Serial No
    Private Function getPID(ByVal VID As String, strSerialNo As String) As Boolean
        ' Looks under the HKLM key named by VID for a subkey matching the serial number, compared
        ' without case and with spaces turned into underscores, so "AB 12" matches "ab_12". A
        ' match counts when it has a Control subkey, or at once when m_WindowsVersion is 8. A
        ' missing VID key makes OpenSubKey return Nothing, and the exception that follows is
        ' caught and gives False.
        Dim reg As RegistryKey
        Dim regPID As RegistryKey
        Dim regDevice As RegistryKey
        Dim sPIDS() As String
        Dim sDevices() As String
        Dim sPID As String
        Dim sDevice As String
        Dim bOK As Boolean = False
        ' strSerialNo is passed by value, so this replacement leaves the caller's m_sSerialNo
        ' unchanged.
        strSerialNo = strSerialNo.Replace(" ", "_")
        Try
            reg = Registry.LocalMachine
            regPID = reg.OpenSubKey(VID)
            sPIDS = regPID.GetSubKeyNames()
            ' Every subkey is checked; the loop does not stop at the first match.
            For Each sPID In sPIDS
                If sPID.Equals(strSerialNo, StringComparison.OrdinalIgnoreCase) Then
                    If m_WindowsVersion = 8 Then
                        Return True
                    End If
                    regDevice = regPID.OpenSubKey(sPID)
                    sDevices = regDevice.GetSubKeyNames()
                    For Each sDevice In sDevices
                        If sDevice.Equals("Control", StringComparison.OrdinalIgnoreCase) Then
                            'got the name of com port
                            bOK = True
                        End If
                    Next
                End If
            Next
            Return bOK
        Catch ex As System.Exception

        Finally
            If regDevice IsNot Nothing Then regDevice.Close()
            If regPID IsNot Nothing Then regPID.Close()
        End Try
        Return bOK
    End Function
    ''' <summary>
    ''' Collects the port numbers of every device under the VID key that has a Control subkey,
    ''' reading Device Parameters\PortName and parsing what follows its first three characters:
    ''' "COM7" gives 7. Any exception, such as a missing VID key or a name with no digits, returns
    ''' the numbers found so far.
    ''' </summary>
    Private Function getPort(ByVal VID As String) As ArrayList
        Dim bFound As Boolean
        Dim reg As RegistryKey
        Dim regPID As RegistryKey
        Dim regDevice As RegistryKey
        Dim sPIDS() As String
        Dim sDevices() As String
        Dim sPID As String
        Dim sDevice As String
        Dim strName As String
        Dim arrPort As ArrayList = New ArrayList
        Try
            reg = Registry.LocalMachine
            bFound = False
            regPID = reg.OpenSubKey(VID)
            sPIDS = regPID.GetSubKeyNames()
            For Each sPID In sPIDS
                regDevice = regPID.OpenSubKey(sPID)
                sDevices = regDevice.GetSubKeyNames()
                For Each sDevice In sDevices
                    If sDevice.Equals("Control", StringComparison.OrdinalIgnoreCase) Then  'got the name of com port
                        bFound = True
                    End If
                Next
                ' bFound is reset after each device so one device's Control subkey does not count
                ' for the next.
                If bFound Then
                    For Each sDevice In sDevices
                        If sDevice.Equals("Device Parameters", StringComparison.OrdinalIgnoreCase) Then
                            Using regParam As RegistryKey = regDevice.OpenSubKey(sDevice)
                                strName = regParam.GetValue("PortName").ToString
                            End Using
                            arrPort.Add(CInt(strName.Substring(3)))
                            Exit For
                        End If
                    Next
                    bFound = False
                End If
                regDevice.Close()
            Next
            Return arrPort
        Catch ex As System.Exception

        Finally
            If regDevice IsNot Nothing Then regDevice.Close()
            If regPID IsNot Nothing Then regPID.Close()
        End Try
        Return arrPort
    End Function
    ''' <summary>
    ''' Get Port List Installed in OS
    ''' </summary>
    ''' <returns>ArrayList of INT</returns>
    Public Function GetPortList() As ArrayList
        ' Merges the port lists of the keys named here and sorts them ascending; a port listed
        ' under two keys appears twice. getPort handles its own exceptions, so this catch only
        ' sees failures outside it.
        Dim ary As New ArrayList
        Try
            ary.AddRange(getPort(My.Resources.VID_GDS1000))
            ary.AddRange(getPort(My.Resources.VID_GDS1000A))
            ary.AddRange(getPort(My.Resources.VID_GDS2000))
            ary.AddRange(getPort(My.Resources.VID_GDS3K2H))
            ary.AddRange(getPort(My.Resources.VID_GDS3K4H))
            ary.AddRange(getPort(My.Resources.VID_NF3712))
            ary.AddRange(getPort(My.Resources.VID_NF3714))
            ary.AddRange(getPort(My.Resources.VID_NF3722))
            ary.AddRange(getPort(My.Resources.VID_NF3724))
            ary.AddRange(getPort(My.Resources.VID_NF3732))
            ary.AddRange(getPort(My.Resources.VID_NF3734))
            ary.AddRange(getPort(My.Resources.VID_GDS1000AU))
            ary.AddRange(getPort(My.Resources.VID_GDS1000U))
            ary.Sort()
            Return ary
        Catch ex As System.Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Splits the identity reply at commas into manufacturer, model, serial number and firmware,
    ''' ignoring anything after a fourth comma: "M,X1,S9,V1.20" fills all four. The first registry
    ''' key, in the order below, that lists the serial number then fixes m_dsoType and the XML
    ''' command file; some branches also accept a model name. With no match both keep their previous
    ''' values. It returns True unless the firmware field is shorter than five characters, which
    ''' throws.
    ''' </summary>
    Public Function DSOInfo(ByVal sDSO As String) As Boolean
        Dim i As Integer
        Dim cTemp As Char
        Dim iComma As Integer
        Dim sPathFile As String
        'Initialize attribute
        m_sManufacture = ""
        m_sModelName = ""
        m_sSerialNo = ""
        m_sFirmware = ""
        For i = 0 To sDSO.Length - 1
            cTemp = sDSO.Chars(i)
            If CStr(cTemp) = "," Then
                iComma = iComma + 1
            Else
                Select Case iComma
                    Case 0
                        m_sManufacture = m_sManufacture & cTemp
                    Case 1
                        m_sModelName = m_sModelName & cTemp
                    Case 2
                        m_sSerialNo = m_sSerialNo & cTemp
                    Case 3
                        m_sFirmware = m_sFirmware & cTemp
                End Select
            End If
        Next
        ' The command files are taken from the executable's folder: in each branch the first
        ' assignment, using the system folder, is replaced by the second on the next line.
        sPathFile = Application.StartupPath
        'Check Serial No
        If getPID(My.Resources.VID_GDS2000, m_sSerialNo) Then
            m_sCmdFile = (Environment.GetFolderPath(Environment.SpecialFolder.System)) & "\FWCMD-2K.xml"
            m_sCmdFile = sPathFile & "\FWCMD-2K.xml"
            m_dsoType = DSOType.DSO2K
        ElseIf getPID(My.Resources.VID_GBS1000, m_sSerialNo) Then
            'GBS-1000 = GDS-2000
            m_sCmdFile = (Environment.GetFolderPath(Environment.SpecialFolder.System)) & "\FWCMD-GBS.xml"
            m_sCmdFile = sPathFile & "\FWCMD-GBS.xml"
            m_dsoType = DSOType.DSO2K
        ElseIf getPID(My.Resources.VID_GDS1000A, m_sSerialNo) Then
            m_sCmdFile = (Environment.GetFolderPath(Environment.SpecialFolder.System)) & "\FWCMD-1KA.xml"
            m_sCmdFile = sPathFile & "\FWCMD-1KA.xml"
            m_dsoType = DSOType.DSO1KA
        ElseIf getPID(My.Resources.VID_GDS3K2H, m_sSerialNo) Then
            m_sCmdFile = (Environment.GetFolderPath(Environment.SpecialFolder.System)) & "\FWCMD-3K.xml"
            m_sCmdFile = sPathFile & "\FWCMD-3K.xml"
            m_dsoType = DSOType.DSO3K2H
        ElseIf getPID(My.Resources.VID_GDS3K2H500M, m_sSerialNo) Then 'Fix serial no for release
            m_sCmdFile = (Environment.GetFolderPath(Environment.SpecialFolder.System)) & "\FWCMD-3K.xml"
            m_sCmdFile = sPathFile & "\FWCMD-3K.xml"
            m_dsoType = DSOType.DSO3K2H
        ElseIf getPID(My.Resources.VID_GDS3K4H, m_sSerialNo) Then
            m_sCmdFile = (Environment.GetFolderPath(Environment.SpecialFolder.System)) & "\FWCMD-3K.xml"
            m_sCmdFile = sPathFile & "\FWCMD-3K.xml"
            m_dsoType = DSOType.DSO3K4H
        ElseIf getPID(My.Resources.VID_GDS3K4H500M, m_sSerialNo) Then 'Fix serial no for release
            m_sCmdFile = (Environment.GetFolderPath(Environment.SpecialFolder.System)) & "\FWCMD-3K.xml"
            m_sCmdFile = sPathFile & "\FWCMD-3K.xml"
            m_dsoType = DSOType.DSO3K4H
        ElseIf getPID(My.Resources.VID_NF3712, m_sSerialNo) Or getPID(My.Resources.VID_NF3722, m_sSerialNo) Or getPID(My.Resources.VID_NF3732, m_sSerialNo) Or _
            m_sModelName = "GDS3712" Or m_sModelName = "GDS3722" Or m_sModelName = "GDS3732" Then
            m_sCmdFile = (Environment.GetFolderPath(Environment.SpecialFolder.System)) & "\FWCMD-3K.xml"
            m_sCmdFile = sPathFile & "\FWCMD-3K.xml"
            m_dsoType = DSOType.NF3K2H
        ElseIf getPID(My.Resources.VID_NF3714, m_sSerialNo) Or getPID(My.Resources.VID_NF3724, m_sSerialNo) Or getPID(My.Resources.VID_NF3734, m_sSerialNo) Or _
               m_sModelName = "GDS3714" Or m_sModelName = "GDS3724" Or m_sModelName = "GDS3734" Then
            m_sCmdFile = (Environment.GetFolderPath(Environment.SpecialFolder.System)) & "\FWCMD-3K.xml"
            m_sCmdFile = sPathFile & "\FWCMD-3K.xml"
            m_dsoType = DSOType.NF3K4H
        ElseIf getPID(My.Resources.VID_GDS1000, m_sSerialNo) Then
            m_sCmdFile = (Environment.GetFolderPath(Environment.SpecialFolder.System)) & "\FWCMD-1K.xml"
            m_sCmdFile = sPathFile & "\FWCMD-1K.xml"
            m_dsoType = DSOType.DSO1K
        ElseIf getPID(My.Resources.VID_GDS1000AU, m_sSerialNo) Then
            m_sCmdFile = (Environment.GetFolderPath(Environment.SpecialFolder.System)) & "\FWCMD-1KA-U.xml"
            m_sCmdFile = sPathFile & "\FWCMD-1KA-U.xml"
            m_dsoType = DSOType.DSO1KAU
        ElseIf getPID(My.Resources.VID_GDS1000A, m_sSerialNo) Then
            m_sCmdFile = (Environment.GetFolderPath(Environment.SpecialFolder.System)) & "\FWCMD-1KA.xml"
            m_sCmdFile = sPathFile & "\FWCMD-1KA.xml"
            m_dsoType = DSOType.DSO1KA

        ElseIf getPID(My.Resources.VID_GDS1000U, m_sSerialNo) Then
            m_sCmdFile = (Environment.GetFolderPath(Environment.SpecialFolder.System)) & "\FWCMD-1K-U.xml"
            m_sCmdFile = sPathFile & "\FWCMD-1K-U.xml"
            m_dsoType = DSOType.DSO1KU

        ElseIf getPID(My.Resources.VID_FW3K2H, m_sSerialNo) Then
            m_sCmdFile = (Environment.GetFolderPath(Environment.SpecialFolder.System)) & "\FWCMD-3K.xml"
            m_sCmdFile = sPathFile & "\FWCMD-3K.xml"
            m_dsoType = DSOType.FW3K2H
        ElseIf getPID(My.Resources.VID_FW3K2H500M, m_sSerialNo) Then
            m_sCmdFile = (Environment.GetFolderPath(Environment.SpecialFolder.System)) & "\FWCMD-3K.xml"
            m_sCmdFile = sPathFile & "\FWCMD-3K.xml"
            m_dsoType = DSOType.FW3K2H
        ElseIf getPID(My.Resources.VID_FW3K4H, m_sSerialNo) Then
            m_sCmdFile = (Environment.GetFolderPath(Environment.SpecialFolder.System)) & "\FWCMD-3K.xml"
            m_sCmdFile = sPathFile & "\FWCMD-3K.xml"
            m_dsoType = DSOType.FW3k4H
        ElseIf getPID(My.Resources.VID_FW3K4H500M, m_sSerialNo) Then
            m_sCmdFile = (Environment.GetFolderPath(Environment.SpecialFolder.System)) & "\FWCMD-3K.xml"
            m_sCmdFile = sPathFile & "\FWCMD-3K.xml"
            m_dsoType = DSOType.FW3k4H
        ElseIf getPID(My.Resources.VID_FW1000AU, m_sSerialNo) Or m_sModelName = "FI33072U" Or m_sModelName = "FI33102U" Then
            m_sCmdFile = (Environment.GetFolderPath(Environment.SpecialFolder.System)) & "\FWCMD-1KA-U.xml"
            m_sCmdFile = sPathFile & "\FWCMD-1KA-U.xml"
            m_dsoType = DSOType.FW1KAU
        ElseIf getPID(My.Resources.VID_FW1000U, m_sSerialNo) Or m_sModelName = "FI32052U" Then
            m_sCmdFile = (Environment.GetFolderPath(Environment.SpecialFolder.System)) & "\FWCMD-1K-U.xml"
            m_sCmdFile = sPathFile & "\FWCMD-1K-U.xml"
            m_dsoType = DSOType.FW1KU

        ElseIf getPID(My.Resources.VID_GDS1072B, m_sSerialNo) Or m_sModelName = "GDS1072B" Then
            m_sCmdFile = (Environment.GetFolderPath(Environment.SpecialFolder.System)) & "\FWCMD-1KA-U.xml"
            m_sCmdFile = sPathFile & "\FWCMD-1KA-U.xml"
            m_dsoType = DSOType.FW1KAU
            'As From 1K-U and 1K-AU merge together
        ElseIf getPID(My.Resources.VID_FW2KA4H, m_sSerialNo) Then
            m_sCmdFile = sPathFile & "\FWCMD-2KA.xml"
            m_dsoType = DSOType.FW2KA4H

        ElseIf getPID(My.Resources.VID_FW2KA2H, m_sSerialNo) Then
            m_sCmdFile = sPathFile & "\FWCMD-2KA.xml"
            m_dsoType = DSOType.FW2KA2H

        ElseIf getPID(My.Resources.VID_GDS2KA4H, m_sSerialNo) Or getPID(My.Resources.VID_GDS28X4, m_sSerialNo) Then
            m_sCmdFile = sPathFile & "\FWCMD-2KA.xml"
            m_dsoType = DSOType.DSO2KA4H

        ElseIf getPID(My.Resources.VID_GDS2KA2H, m_sSerialNo) Or getPID(My.Resources.VID_GDS28X2, m_sSerialNo) Then
            m_sCmdFile = sPathFile & "\FWCMD-2KA.xml"
            m_dsoType = DSOType.DSO2KA2H
        ElseIf getPID(My.Resources.VID_GDS200, m_sSerialNo) Then
            m_sCmdFile = sPathFile & "\FWCMD-200.xml"
            m_dsoType = DSOType.DSO200
        End If
        ' Characters 1 to 4 of the firmware field become the version number: "V1.20" gives 1.2,
        ' and a non-numeric slice gives 1.
        If IsNumeric(m_sFirmware.Substring(1, 4)) Then
            m_dVerNo = CDbl(m_sFirmware.Substring(1, 4))

        Else
            m_dVerNo = 1
        End If
        Return True
    End Function
    ''' <summary>
    ''' True for a model name that ends in "A" or equals one of the listed names exactly; the
    ''' comparison is case-sensitive, so surrounding spaces or a trailing LF prevent a list match.
    ''' </summary>
    Private Function Check1KA(sModel As String) As Boolean
        Dim aModel As New ArrayList
        aModel.Clear()
        aModel.Add("FI 33062")
        aModel.Add("FI 33102")
        aModel.Add("FI 33152")
        aModel.Add("DCS-7506")
        aModel.Add("DCS-7515")
        aModel.Add("DCS-7510")

        aModel.Add("MO-2062")
        aModel.Add("MO-2102")
        aModel.Add("MO-2152")
        If sModel.EndsWith("A") Or aModel.Contains(sModel) Then Return True
        Return False
    End Function
    ''' <summary>
    ''' Closing an open port first clears its input buffer; the port is then reopened on m_iPort and
    ''' its buffers purged.
    ''' </summary>
    Public Sub Open()
        If moRS232.IsOpen Then
            Close()
        End If
        moRS232.Port = m_iPort
        moRS232.Open()
        moRS232.PurgeBuffer()
    End Sub
    ''' <summary>
    ''' Same as Open, but first stores iPort so Write reopens on it later.
    ''' </summary>
    Public Sub Open(ByVal iPort As Integer)
        If moRS232.IsOpen Then
            Close()
        End If
        m_iPort = iPort
        moRS232.Port = m_iPort
        moRS232.Open()
        moRS232.PurgeBuffer()
    End Sub
    Public Sub Close()
        If moRS232.IsOpen Then
            moRS232.ClearInputBuffer()
            moRS232.Close()
        End If
    End Sub
    Public Function IsOpen() As Boolean
        Return moRS232.IsOpen
    End Function
    Public Function IsPortAvailable(ByVal iPort As Integer) As Boolean
        IsPortAvailable = moRS232.IsPortAvailable(iPort)
    End Function
    ''' <summary>
    ''' Held only around WriteLine and log; the reads that follow a write are outside it.
    ''' </summary>
    Dim m_mutex As New Mutex 'Define mutex
    ''' <summary>
    ''' Opens the port when needed and purges before sending, so bytes left from an earlier reply
    ''' are discarded rather than read as this command's answer, then sends the line under the
    ''' mutex. Exceptions are swallowed and True is always returned, so a failed send shows up only
    ''' as a missing reply.
    ''' </summary>
    Private Function Write(ByVal strCmd As String) As Boolean
        Try
            If moRS232.IsOpen = False Then
                Open()
            End If
            moRS232.PurgeBuffer()
            m_mutex.WaitOne()
            Try
                moRS232.WriteLine(strCmd)
                log(strCmd)
            Finally
                m_mutex.ReleaseMutex()
            End Try
        Catch ex As System.Exception

        End Try
        Return True
    End Function

    ''' <summary>
    ''' Reads one byte at a time and appends each to m_strReadString until a byte is LF, so the LF
    ''' stays in the text: a reply "1" then LF returns 2. The port is closed after every complete
    ''' reply, so the next Write reopens and purges it. A timeout exception returns the count of
    ''' loop passes so far; any other exception returns 0.
    ''' </summary>
    Private Function ReadString() As Integer
        Dim i, iWait As Integer
        Try
            If moRS232.IsOpen = False Then
                Open()
            End If
            i = 0
            m_strReadString = ""
            Do
                ' Six reads in a row that bring nothing (about 6 s, or at once on a port whose
                ' scope is gone) are the timeout.
                If moRS232.Read(1) = 0 Then iWait = iWait + 1 Else iWait = 0
                If iWait = 6 Then
                    Close()
                    Return i
                End If
                i = i + 1
                m_strReadString = m_strReadString + moRS232.InputStreamString
            Loop Until moRS232.InputStreamString = Chr(10)
            Close()
            Return m_strReadString.Length
        Catch ex As System.Exception
            If ex.GetType.ToString = "FVC2.IOTimeoutException" Then
                Close()
                Return i
            Else

            End If
        Finally

        End Try
    End Function
    ''' <summary>
    ''' Asks moRS232 for iByte bytes without opening the port or closing it afterwards, so it must
    ''' follow a Write in the same open session; callers copy raw bytes from moRS232.InputStream
    ''' right after it. It always returns True.
    ''' </summary>
    Private Function ReadString(ByVal iByte As Integer) As Boolean
        m_strReadString = ""
        moRS232.Read(iByte)
        m_strReadString = moRS232.InputStreamString
        log(m_strReadString)
        Return True
    End Function
    ''' <summary>
    ''' Appends "?" for a query, sends, and for a query reads one LF-ended line, returned with its
    ''' LF. An empty reply, a bare "?" or one equal to the sent text becomes "Error !" with CRLF; a
    ''' non-query returns an empty string at once, and an exception returns its message instead of
    ''' throwing.
    ''' </summary>
    Public Function SendCmd(ByVal strCmd As String, ByVal bQuery As Boolean) As String
        Dim sRet As String = ""
        Try
            Dim fullcmd As String
            If bQuery = True Then
                fullcmd = strCmd + "?"
            Else
                fullcmd = strCmd
            End If
            Write(fullcmd)
            ' Only the query path reads a line and so closes the port; a non-query leaves it open,
            ' which the block and image readers rely on when they send with False and then read
            ' raw bytes.
            If bQuery = True Then
                Dim strResult As String = ""
                ReadString()
                If m_strReadString = fullcmd Or m_strReadString = "" Or m_strReadString = "?" Then
                    sRet = "Error !" & vbCrLf
                Else
                    sRet = m_strReadString
                    log(sRet)
                End If
            End If
            Return sRet
        Catch ex As System.Exception
            Return ex.Message
        Finally

        End Try
    End Function
    ''' <summary>
    ''' Fills out.Text, resolved late-bound, with the trimmed reply; a numeric reply is first looked
    ''' up in the command file by ParseCmdStatus using the command without "?". An empty reply
    ''' leaves the control untouched, errors are swallowed and True is always returned.
    ''' </summary>
    Public Function SendCmd(ByVal strCmd As String, ByVal bQuery As Boolean, ByVal out As Object) As Boolean
        Dim sRx As String
        Try
            sRx = SendCmd(strCmd, bQuery)
            If sRx <> "" Then
                If IsNumeric(sRx.Trim) Then
                    out.Text = ParseCmdStatus(strCmd, sRx.Trim())
                Else
                    out.Text = sRx.Trim()
                End If
            End If
        Catch ex As System.Exception

        End Try
        Return True
    End Function
    ''' <summary>
    ''' Parses a reply with a unit: the last two characters are dropped and the one before last
    ''' picks the scale, m, u or n. "20mV" gives 0.02; "5.0V" gives 5 because its "0" picks no
    ''' prefix; "123" gives 1; "25" leaves an empty string and, like any reply under two characters,
    ''' gives 0.
    ''' </summary>
    Private Function GetD(ByVal sRx As String) As Double
        Dim iLen As Integer
        ' Trimming removes the reply's LF before the character positions are counted.
        sRx = sRx.Trim
        Try
            iLen = sRx.Length
            If sRx.Length = 0 Then Return 0
            If sRx.Chars(iLen - 2) = "m" Then
                Return CDbl(sRx.Remove(iLen - 2, 2)) / 1000
            ElseIf sRx.Chars(iLen - 2) = "u" Then
                Return CDbl(sRx.Remove(iLen - 2, 2)) / 1000000
            ElseIf sRx.Chars(iLen - 2) = "n" Then
                Return CDbl(sRx.Remove(iLen - 2, 2)) / 1000000000
            Else
                Return CDbl(sRx.Remove(iLen - 2, 2))
            End If
        Catch ex As System.Exception
            Return 0
        Finally

        End Try
    End Function

    'Load Command Set to Hashable
    Public Sub LoadCmd()
        ' Walks the command XML once. An element with attributes at depth 2, counting the root as
        ' 0, opens a new CCommand named after the element unless that name is already loaded;
        ' plain child elements fill its Command, Max, Min, Tip and Description, and Status
        ' elements add their text to m_valueset. A command is stored when the next element with
        ' attributes appears, and the last one after the loop.
        Dim i As Integer = 0
        Dim iLevel, iValue As Integer
        Dim iPending As Integer = 0
        Dim cmdKey As CCommand = Nothing
        Dim xmlCmd As XmlTextReader = Me.getXmlCmd() 'Get XMLFILE path
        Do While xmlCmd.Read
            Select Case xmlCmd.NodeType
                Case XmlNodeType.Element 'The node is an element
                    If xmlCmd.AttributeCount > 0 Then 'Root
                        ' Status elements carry a value attribute and so land in this branch; only
                        ' their text is kept, and the attribute is converted to Integer, so a
                        ' non-numeric value throws.
                        If xmlCmd.Name = "Status" Then 'Status Value
                            If iPending = 1 Then
                                iValue = xmlCmd.GetAttribute("value")
                                cmdKey.m_valueset.Add(xmlCmd.ReadElementString())
                            End If
                        Else
                            ' A missing level attribute converts to 0.
                            iLevel = xmlCmd.GetAttribute("level")
                            If iPending = 1 Then
                                m_cmdList.Add(cmdKey.m_name, cmdKey)
                                cmdKey = Nothing
                                iPending = 0
                            End If
                            ' Depth 1 elements are only counted in i; depth 2 elements start
                            ' commands.
                            Select Case xmlCmd.Depth
                                Case 1
                                    i = i + 1
                                Case 2
                                    If m_cmdList.Contains(xmlCmd.Name) = False Then
                                        cmdKey = New CCommand(Me)
                                        cmdKey.m_name = xmlCmd.Name
                                        iPending = 1
                                    End If
                            End Select
                        End If
                    Else ' Get Child Value
                        ' ReadElementString leaves the reader on the node after the element, and
                        ' the loop's Read then moves one further, so that next node is not
                        ' examined by this loop.
                        If iPending = 1 Then
                            If xmlCmd.Name = "Command" Then
                                cmdKey.m_cmd = xmlCmd.ReadElementString()
                            End If

                            If xmlCmd.Name = "Max" Then
                                cmdKey.m_max = xmlCmd.ReadElementString()
                            End If
                            If xmlCmd.Name = "Min" Then
                                cmdKey.m_min = xmlCmd.ReadElementString()
                            End If
                            If xmlCmd.Name = "Tip" Then
                                cmdKey.m_tip = xmlCmd.ReadElementString()
                            End If
                            If xmlCmd.Name = "Description" Then
                                cmdKey.m_description = xmlCmd.ReadElementString()
                            End If
                        End If
                    End If
                Case XmlNodeType.EndElement
            End Select
        Loop
        ' The last pending command is stored here; a file that leaves no command pending at its
        ' end makes cmdKey Nothing and this line throws.
        m_cmdList.Add(cmdKey.m_name, cmdKey)
        xmlCmd.Close()
        xmlCmd = Nothing
    End Sub
    ''' <summary>
    ''' On first use, when no manufacturer is known, it identifies the scope and loads the command
    ''' list. An unknown key gives Nothing from the Hashtable, and the call on it throws, which
    ''' becomes "Command Not Defined!".
    ''' </summary>
    Public Function GetProperty(ByVal index As String) As String
        Dim sRet As String
        Dim rKey As CCommand
        Try
            If Me.manufacture = "" Then
                DSOInfo(Me.name)
                LoadCmd()
            End If
            rKey = m_cmdList.Item(index)
            sRet = rKey.GetProperty()
        Catch ex As System.Exception
            sRet = "Command Not Defined!"
        End Try
        ' A numeric result, or one that trims to "?", loses its last character before it is
        ' returned.
        If IsNumeric(sRet) Or sRet.Trim = "?" Or sRet.Substring(1) = "<" Then
            sRet = sRet.Substring(0, sRet.Length - 1)
        End If
        Return sRet
    End Function

    ''' <summary>
    ''' Uses the same first-use identification as GetProperty; it returns True whenever no exception
    ''' occurs, whatever CCommand.SetProperty reports, and False for an unknown key or any failure.
    ''' </summary>
    Public Function SetProperty(ByVal index As String, ByVal value As String) As Boolean
        Dim bRet As Boolean
        Dim rKey As CCommand
        Try
            If Me.manufacture = "" Then
                DSOInfo(Me.name)
                LoadCmd()
            End If
            rKey = m_cmdList.Item(index)
            bRet = rKey.SetProperty(value)
            Return True
        Catch ex As System.Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' No bounds check: an index past 2000001 throws.
    ''' </summary>
    Public Function getDSOData(ByVal index As Integer) As Double
        Return m_dData(index)
    End Function

    'Parse Command Sending and its status
    Public Function ParseCmdStatus(ByVal sCmd As String, ByVal sRead As String) As String
        ' Rereads the command file on every call to turn a numeric status into text: it finds a
        ' depth-3 Command element whose text equals sCmd, then a depth-4 Status whose value
        ' attribute equals sRead, and returns that Status text. With no match the reply comes back
        ' unchanged.
        m_xmlCmd = New XmlTextReader(m_sCmdFile)
        m_xmlCmd.XmlResolver = Nothing
        Dim bCmdFound As Boolean = False
        Dim sRet As String = sRead
        Do While m_xmlCmd.Read
            Select Case m_xmlCmd.NodeType
                Case XmlNodeType.Element
                    Select Case m_xmlCmd.Depth
                        Case 3 ' Read Command
                            If m_xmlCmd.Name = "Command" Then
                                ' Moves onto the text node so Value gives the command text; an
                                ' empty Command element yields the value of whatever node follows
                                ' instead.
                                m_xmlCmd.Read()
                                If m_xmlCmd.Value() = sCmd Then
                                    bCmdFound = True
                                Else
                                    bCmdFound = False
                                End If
                            End If
                        ' bCmdFound stays set until the next Command element, so every Status
                        ' element after the matching command is checked.
                        Case 4
                            If bCmdFound Then
                                If m_xmlCmd.Name = "Status" Then
                                    If m_xmlCmd.GetAttribute("value") = sRead Then
                                        m_xmlCmd.Read()
                                        sRet = m_xmlCmd.Value
                                        GoTo Found
                                    End If
                                End If
                            End If
                    End Select
                ' These node types need no handling; only elements drive the search.
                Case XmlNodeType.Attribute
                Case XmlNodeType.Text
                Case XmlNodeType.CDATA
                Case XmlNodeType.EntityReference
                Case XmlNodeType.Entity
                Case XmlNodeType.ProcessingInstruction
                Case XmlNodeType.Comment
                Case XmlNodeType.Document
                Case XmlNodeType.DocumentType
                Case XmlNodeType.DocumentFragment
                Case XmlNodeType.Notation
                Case XmlNodeType.Whitespace
                Case XmlNodeType.SignificantWhitespace
                Case XmlNodeType.EndElement
            End Select
        Loop
' Reached by GoTo on a match or when the file ends; the reader is closed on both paths.
Found:
        m_xmlCmd.Close()
        If bCmdFound = False Then
            sRet = sRead
        End If
        Return sRet
    End Function
    '-------------------------------Read Method-------------------------------'
    Public Function ReadCHPos(ByVal sCH As String) As Integer
        ' Turns the channel's offset and scale into a position where 25 steps make one division
        ' and 0 means centred: scale 0.5 with position 1.0 gives (4 + 2) * 25 - 100 = 50. A scale
        ' of 0 makes CInt overflow and, like any other failure, returns -1000.
        Dim iStart, iEnd As Integer
        Dim dScale As Double
        Dim dPosition As Double
        Dim iPos As Integer
        Dim sCmd As String
        Dim sRead As String
        Try
            If Me.CHStatus = "" Then
                sCmd = ":CHAN" & sCH & ":SCAL"
                sRead = SendCmd(sCmd, True)
                ' 3K replies go through GetD for their unit suffix; other families convert the
                ' reply text directly.
                If IsDSO3K() Then
                    dScale = GetD(sRead)
                Else
                    dScale = sRead
                End If
                sCmd = ":CHAN" & sCH & ":OFFS"
                sRead = SendCmd(sCmd, True)
                If IsDSO3K() Then
                    dPosition = GetD(sRead)
                Else
                    dPosition = sRead
                End If
            Else
                ' Each value sits between the comma after its label and the next CRLF, so this
                ' parse needs the CRLF text that Read3KData and Read2KAData store; with LF-only
                ' lines the search gives -1 and the call returns -1000.
                iStart = CHStatus.IndexOf("Vertical Scale")
                iEnd = CHStatus.IndexOf(",", iStart)
                iStart = CHStatus.IndexOf(vbCrLf, iEnd)
                sRead = CHStatus.Substring(iEnd + 1, iStart - iEnd - 1)
                dScale = CDbl(sRead)
                iStart = CHStatus.IndexOf("Vertical Position")
                iEnd = CHStatus.IndexOf(",", iStart)
                iStart = CHStatus.IndexOf(vbCrLf, iEnd)
                sRead = CHStatus.Substring(iEnd + 1, iStart - iEnd - 1)
                dPosition = CDbl(sRead)
            End If
            iPos = CInt((4 + dPosition / dScale) * 25) - 100
            ' Kept for getDataPos as well as returned.
            m_iDataPos = iPos
            Return iPos
        Catch ex As System.Exception
            Return -1000
        End Try
    End Function
    ''' <summary>
    ''' Any reply that does not convert, such as "Error !", gives 1.
    ''' </summary>
    Public Function ReadResolution() As Single
        Try
            Dim strCmd As String = ":TIM:SCAL"
            Dim strReturn As String = SendCmd(strCmd, True)
            Return CSng(strReturn)
        Catch ex As System.Exception
            Return 1
        End Try
    End Function
    Public Function ReadStatusInfo(ByVal strName As String, ByVal sStatus As String) As String
        Dim iPos As Integer = sStatus.IndexOf(strName)
        Dim iStart, iEnd As Integer, sRead As String = ""
        ' A missing name returns "". The value runs from the comma to the next LF, trimmed of
        ' spaces and commas.
        If iPos >= 0 Then
            ' With "Memory Length,10000" and LF the value is "10000"; a name with no LF after its
            ' comma makes Substring throw out of this method.
            iStart = sStatus.IndexOf(",", iPos)
            iEnd = sStatus.IndexOf(Chr(10), iStart)
            sRead = sStatus.Substring(iStart + 1, iEnd - iStart - 1)
            sRead = sRead.Trim
            sRead = sRead.Trim(CChar(","))
        End If
        Return sRead
    End Function
    ''' <summary>
    ''' Reads the logic-analyser memory as one block: after the query it waits a second, takes
    ''' everything buffered, rebuilds the header before "#" into m_CHStatus, and polls until Memory
    ''' Length times two bytes have arrived. Samples are little-endian unsigned 16-bit, bytes 0x34
    ''' then 0x12 giving 4660, and one extra entry repeats the last, so dData needs Memory Length
    ''' plus one entries. Failures are swallowed and the count computed so far is returned.
    ''' </summary>
    Public Function ReadLA(ByRef dData() As Double, Optional ByVal bLongMem As Boolean = False) As Integer
        Dim bData(6000000) As Byte
        Dim btemp As Byte
        Dim iLen As Integer
        Dim i, bytesRec, iCount, iWait As Integer
        Dim iPos As Integer
        Dim sCmd, sStatus As String
        Dim sRead As String = ""
        Dim sOpt() As String
        Dim sTemp As String = ""
        Dim iMul As Integer = 1
        Try
            sStatus = ""
            sRead = ""
            sTemp = ""
            iMul = 1
            If bLongMem Then
                ' sCmd starts as Nothing, which concatenates as an empty string.
                sCmd = sCmd & ":DIG:LMEM?" & Chr(10)  'Add LF
            Else
                sCmd = sCmd & ":DIG:MEM?" & Chr(10)  'Add LF
            End If
            sRead = ""
            Write(sCmd)
            If bLongMem Then
                iMul = 1
            End If
            ' iMul is 1 on both paths, so the wait is one second either way.
            Threading.Thread.Sleep(1000 * iMul)
            bytesRec = moRS232.BytesToRead
            ReadString(bytesRec)
            iLen = m_strReadString.IndexOf("#")
            ' The header is the text before "#"; a reply with no "#" makes Substring throw and the
            ' method returns 0.
            sRead = m_strReadString.Substring(0, iLen)
            sRead = sRead.Replace(";", ",")
            sOpt = Split(sRead, ",")
            m_CHStatus = ""
            ' Fields pair up as name and value; the loop stops one pair early, so with six fields
            ' the first two pairs are copied and the third is not.
            For i = 0 To sOpt.Length / 2 - 2
                Dim sm As String = sOpt(2 * i) & "," & sOpt(2 * i + 1) & Chr(10)
                m_CHStatus = m_CHStatus & sm
            Next
            ' Memory Length counts samples; at two bytes each this gives the byte total to wait
            ' for.
            iPos = CInt(ReadStatusInfo("Memory Length", m_CHStatus)) * 2
            sTemp = ""
            ' The "#" and the seven characters after it are skipped without being parsed; data
            ' begins right after them.
            iLen = iLen + 8
            sTemp = m_strReadString.Substring(iLen, bytesRec - iLen)
            ' Raw bytes come from moRS232.InputStream, not from the string; the string's length
            ' only tracks how many have been taken.
            Array.Copy(moRS232.InputStream, iLen, bData, 0, sTemp.Length)
            ' Polls until all bytes are gathered, or gives up with 0 after 6000 polls of at least
            ' 1 ms each without a byte. Progress is gathered over expected in percent, so 5000 of
            ' 20000 bytes reports 25, with "5" as the channel text.
            While iPos > sTemp.Length
                bytesRec = moRS232.BytesToRead
                If bytesRec > 0 Then
                    ReadString(bytesRec)
                    Array.Copy(moRS232.InputStream, 0, bData, sTemp.Length, bytesRec)
                    sTemp = sTemp + m_strReadString
                    RaiseEvent ReadDataEvent(sTemp.Length * 100 / iPos, "5")
                    iWait = 0
                End If
                Threading.Thread.Sleep(1)
                iWait = iWait + 1
                If iWait > 6000 Then
                    Return 0
                End If
            End While
            Dim msRead As New MemoryStream(iPos)
            msRead.Write(bData, 0, iPos)
            msRead.Seek(0, SeekOrigin.Begin)
            Dim br As New BinaryReader(msRead)
            For i = 0 To iPos / 2 - 1
                btemp = br.ReadByte()
                dData(i) = btemp
                btemp = br.ReadByte()
                dData(i) = dData(i) + 256 * btemp
                If dData(i) <> 0 Then
                    iCount = iCount + 1
                End If
            Next
            dData(iPos / 2) = dData(iPos / 2 - 1)
        Catch ex As System.Exception

        Finally

        End Try
        Return iPos / 2
    End Function
    ''' <summary>
    ''' Reads one digital channel, ":D3:MEM?" for channel 3, with the same framing as ReadLA but a
    ''' fixed 10000 bytes, returning 5000 samples, so dData needs 5001 entries. After 6000 polls in
    ''' total it stops waiting and decodes what arrived, the rest of the fresh buffer being zeros;
    ''' an exception is shown in a message box.
    ''' </summary>
    Public Function ReadOneLA(ByVal iCH As Integer, ByRef dData() As Double) As Integer
        Dim bData(60000) As Byte
        Dim btemp As Byte
        Dim iLen As Integer
        Dim i, bytesRec As Integer
        Dim iPos As Integer
        Dim sCmd, sStatus As String
        Dim sRead As String = ""
        Dim sOpt() As String
        Dim sTemp As String = ""
        Dim iCount As Integer
        Try
            sStatus = ""
            sRead = ""
            sTemp = ""
            sCmd = sCmd + ":D" & iCH & ":MEM?" & Chr(10)  'Add LF
            sRead = ""
            Write(sCmd)
            Threading.Thread.Sleep(1000)
            bytesRec = moRS232.BytesToRead
            ReadString(bytesRec)
            iLen = m_strReadString.IndexOf("#")
            iPos = 10000
            sRead = m_strReadString.Substring(0, iLen)
            sRead = sRead.Replace(";", ",")
            sOpt = Split(sRead, ",")
            m_CHStatus = ""
            For i = 0 To sOpt.Length / 2 - 2
                Dim sm As String = sOpt(2 * i) & "," & sOpt(2 * i + 1) & Chr(10)
                m_CHStatus = m_CHStatus & sm
            Next
            sTemp = ""
            iLen = iLen + 8
            sTemp = m_strReadString.Substring(iLen, bytesRec - iLen)
            Array.Copy(moRS232.InputStream, iLen, bData, 0, sTemp.Length)
            While iPos > sTemp.Length
                bytesRec = moRS232.BytesToRead
                If bytesRec > 0 Then
                    ReadString(bytesRec)
                    Array.Copy(moRS232.InputStream, 0, bData, sTemp.Length, bytesRec)
                    sTemp = sTemp + m_strReadString
                End If
                Threading.Thread.Sleep(1)
                iCount = iCount + 1
                If iCount > 6000 Then
                    Exit While
                End If
            End While
            Dim msRead As New MemoryStream(iPos)
            msRead.Write(bData, 0, iPos)
            msRead.Seek(0, SeekOrigin.Begin)
            Dim br As New BinaryReader(msRead)
            For i = 0 To iPos / 2 - 1
                btemp = br.ReadByte()
                dData(i) = CInt(btemp) + 256 * br.ReadByte()
            Next
            dData(iPos / 2) = dData(iPos / 2 - 1)
        Catch ex As System.Exception
            MessageBox.Show(ex.Message)
        Finally

        End Try
        Return iPos / 2
    End Function

    ''' <summary>
    ''' Delegates to Read2KData, so 1K and 2K waveforms share one decoder.
    ''' </summary>
    Public Function Read1KData(ByVal sCH As String, ByRef dData() As Double) As Integer
        Return Read2KData(sCH, dData)
    End Function
    ''' <summary>
    ''' Asks for one channel's memory, waits a second, then up to about three clock seconds for 500
    ''' bytes. The reply is a text header followed by an IEEE 488.2 definite-length block: "#", one
    ''' digit n, then n digits of byte count, so "#42000" announces 2000 bytes. Samples are
    ''' big-endian signed 16-bit, bytes 0xFF then 0xFE giving -2, and dData needs half the count
    ''' plus one entries.
    ''' </summary>
    Public Function Read3KData(ByVal sCH As String, ByRef dData() As Double) As Integer
        Dim btemp As Byte
        Dim bData(60000) As Byte
        Dim sHeader(20) As String
        Dim strHeader As String = ""
        Dim i As Integer
        Dim iLen1 As Integer, iLen As Integer, iStart As Integer
        Dim sCmd, sRead As String
        Dim iCount As Integer
        Dim iReadBytes As Integer
        Dim iData, iPos, iSec, iSec1 As Integer
        Try
            sRead = ""
            strHeader = ""
            sCmd = ""
            sCmd = sCmd & ":ACQ" & sCH & ":MEM?" & Chr(10)
            iPos = -1
            strHeader = ""
            Write(sCmd)
            Threading.Thread.Sleep(1000)
            iReadBytes = moRS232.BytesToRead
            iSec = System.DateTime.Now.Second
            While iReadBytes < 500
                iSec1 = System.DateTime.Now.Second
                ' Seconds wrap at 60, so a start of 58 and a reading of 01 count as 3, and the
                ' wait gives up once the difference passes 2.
                If iSec1 < iSec Then
                    iSec1 = iSec1 + 60
                End If
                Threading.Thread.Sleep(1)
                iReadBytes = moRS232.BytesToRead
                If iSec1 - iSec > 2 Then
                    Return 0
                End If
            End While
            ReadString(iReadBytes)

            iStart = m_strReadString.IndexOf("#")
            strHeader = m_strReadString.Substring(0, iStart)
            iLen1 = CInt(m_strReadString.Substring(iStart + 1, 1))
            iLen = CInt(m_strReadString.Substring(iStart + 2, iLen1))
            sRead = ""
            iCount = 0
            iStart = iStart + 2 + iLen1
            sRead = m_strReadString.Substring(iStart, iReadBytes - iStart)
            ' Bytes already buffered after the length digits are copied raw from InputStream; the
            ' string only measures progress.
            Array.Copy(moRS232.InputStream, iStart, bData, 0, sRead.Length)
            ' Waits for the rest for at most 6000 polls in total, then decodes whatever it has.
            While iLen > sRead.Length
                iReadBytes = moRS232.BytesToRead
                If iReadBytes > 0 Then
                    ReadString(iReadBytes)
                    Array.Copy(moRS232.InputStream, 0, bData, sRead.Length, iReadBytes)
                    sRead = sRead + m_strReadString
                End If
                Threading.Thread.Sleep(1)
                iCount = iCount + 1
                If iCount > 6000 Then
                    Exit While
                End If
            End While

            iData = sRead.Length
            iPos = sRead.Length - iLen - 1
            ' When fewer bytes than announced arrived, each missing byte copies the one two places
            ' back, which repeats the last complete sample up to the announced count.
            If iPos < 0 Then
                For i = iData To iLen - 1
                    bData(i) = bData(i - 2)
                    sRead = sRead + " "
                Next
            End If

            ' The header becomes CRLF-separated lines, the form ReadCHPos parses.
            Me.m_CHStatus = strHeader.Replace(";", Chr(13) & Chr(10))
            Dim msRead As New MemoryStream(iLen)
            msRead.Write(bData, 0, iLen)
            msRead.Seek(0, SeekOrigin.Begin)
            Dim br As New BinaryReader(msRead)
            For i = 0 To iLen / 2 - 1
                btemp = br.ReadByte()
                ' A high byte of 128 or more marks a negative value, taken as two's complement by
                ' subtracting 65536.
                If btemp < 128 Then
                    dData(i) = (btemp * 256 + br.ReadByte())
                Else
                    dData(i) = (btemp * 256 + br.ReadByte()) - 65536

                End If
            Next
            dData(iLen / 2) = dData(iLen / 2 - 1)
        Catch ex As System.Exception
            ' Every failure is reported with this one message, and the count parsed so far is
            ' returned.
            MessageBox.Show("Selected CH is closed!")
        Finally
        End Try
        Return iLen / 2
    End Function
    ''' <summary>
    ''' Same framing and decoding as Read3KData, but it starts polling right after the write without
    ''' the one-second pause, waits for 600 bytes, and swallows exceptions without a message.
    ''' </summary>
    Public Function Read2KAData(ByVal sCH As String, ByRef dData() As Double) As Integer
        Dim btemp As Byte
        Dim bData(60000) As Byte
        Dim sHeader(20) As String
        Dim strHeader As String = ""
        Dim i As Integer
        Dim iLen1 As Integer, iLen As Integer, iStart As Integer
        Dim sCmd, sRead As String
        Dim iCount As Integer
        Dim iReadBytes As Integer
        Dim iData, iPos, iSec, iSec1 As Integer
        Try
            sRead = ""
            strHeader = ""
            sCmd = ""
            sCmd = sCmd & ":ACQ" & sCH & ":MEM?" & Chr(10)
            iPos = -1
            strHeader = ""
            Write(sCmd)
            iReadBytes = moRS232.BytesToRead
            iSec = System.DateTime.Now.Second
            While iReadBytes < 600
                iSec1 = System.DateTime.Now.Second
                If iSec1 < iSec Then
                    iSec1 = iSec1 + 60
                End If
                Threading.Thread.Sleep(1)
                iReadBytes = moRS232.BytesToRead
                If iSec1 - iSec > 2 Then
                    Return 0
                End If
            End While
            ReadString(iReadBytes)

            iStart = m_strReadString.IndexOf("#")
            strHeader = m_strReadString.Substring(0, iStart)
            iLen1 = CInt(m_strReadString.Substring(iStart + 1, 1))
            iLen = CInt(m_strReadString.Substring(iStart + 2, iLen1))
            sRead = ""
            iCount = 0
            iStart = iStart + 2 + iLen1
            sRead = m_strReadString.Substring(iStart, iReadBytes - iStart)
            Array.Copy(moRS232.InputStream, iStart, bData, 0, sRead.Length)
            While iLen > sRead.Length
                iReadBytes = moRS232.BytesToRead
                If iReadBytes > 0 Then
                    ReadString(iReadBytes)
                    Array.Copy(moRS232.InputStream, 0, bData, sRead.Length, iReadBytes)
                    sRead = sRead + m_strReadString
                End If
                Threading.Thread.Sleep(1)
                iCount = iCount + 1
                If iCount > 6000 Then
                    Exit While
                End If
            End While

            iData = sRead.Length
            iPos = sRead.Length - iLen - 1
            If iPos < 0 Then
                For i = iData To iLen - 1
                    bData(i) = bData(i - 2)
                    sRead = sRead + " "
                Next
            End If

            Me.m_CHStatus = strHeader.Replace(";", Chr(13) & Chr(10))
            Dim msRead As New MemoryStream(iLen)
            msRead.Write(bData, 0, iLen)
            msRead.Seek(0, SeekOrigin.Begin)
            Dim br As New BinaryReader(msRead)
            For i = 0 To iLen / 2 - 1
                btemp = br.ReadByte()
                If btemp < 128 Then
                    dData(i) = (btemp * 256 + br.ReadByte())
                Else
                    dData(i) = (btemp * 256 + br.ReadByte()) - 65536

                End If
            Next
            dData(iLen / 2) = dData(iLen / 2 - 1)
        Catch ex As System.Exception

        Finally

        End Try
        Return iLen / 2
    End Function

    ''' <summary>
    ''' Takes the label between the first ";" and the next "," in s2, maps it to an insertion
    ''' offset, inserts the first len characters of s2 into s1 there, and turns ";" into CRLF:
    ''' "x;Probe,1" inserts at 128. An unlisted label inserts at 0 after showing the label in a
    ''' message box.
    ''' </summary>
    Private Function RefineHeader(ByVal s1 As String, s2 As String, len As Integer) As String
        Dim sCmds(19) As String
        Dim sIndex As String
        Dim k1, k2 As Integer, sLeft As String
        Dim skey() As String
        Dim sDisp As String
        sCmds(0) = "Memory Length" 'I(0)
        sCmds(1) = "IntpDistance"
        sCmds(2) = "Trigger Address"
        sCmds(3) = "Trigger Level" 'R(-6)
        sCmds(4) = "Source"
        sCmds(5) = "Vertical Units"
        sCmds(6) = "Vertical Scale" 'R(-5)
        sCmds(7) = "Probe"
        sCmds(8) = "Vertical Position" 'R(-4)
        sCmds(9) = "Horizontal Units"
        sCmds(10) = "Horizontal Scale" 'R(-3)
        sCmds(11) = "Horizontal Position" 'R(-2)
        sCmds(12) = "Horizontal Mode"
        sCmds(13) = "SincET Mode"
        sCmds(14) = "Sampling Period"
        sCmds(15) = "Horizontal Old Scale"
        sCmds(16) = "Horizontal Old Position"
        sCmds(17) = "Firmware" 'A(8)
        sCmds(18) = "Time" 'D(8)
        sCmds(19) = "Waveform Data" 'D(8)
        skey = sCmds
        k1 = s2.IndexOf(";")
        k2 = s2.IndexOf(",", k1)
        sLeft = ""
        sLeft = s2.Substring(k1 + 1, k2 - k1 - 1)
        ' sIndex is a String holding the offset; it converts back to a number in Insert, which
        ' throws if the offset passes the end of s1.
        sIndex = 0
        Select Case sLeft
            Case "Source"
                sIndex = 64
            Case "Probe"
                sIndex = 128
            Case "Vertical Position"
                sIndex = 192
            Case "Horizontal Scale"
                sIndex = 192
            Case "SincET Mode"
                sIndex = 256
        End Select
        If sIndex = 0 Then
            MessageBox.Show(sLeft)
        End If
        sDisp = s1.Insert(sIndex, s2.Substring(0, len))

        sDisp = sDisp.Replace(";", vbCrLf)
        Return sDisp
    End Function
    ''' <summary>
    ''' Reads one channel's memory as a definite-length block: after a one-second pause it sends the
    ''' query, skips bytes up to "#", reads the length, then a 4-byte big-endian float time scale
    ''' into m_dRes and 4 more header bytes. The rest is read in 1000-byte chunks, decoded as
    ''' big-endian signed 16-bit samples into m_dData, and the caller's array is pointed at that
    ''' buffer.
    ''' </summary>
    Public Function Read2KData(ByVal sCH As String, ByRef dData() As Double) As Integer
        Dim iByte As Integer
        Dim bData(1000) As Byte
        Dim bRead(50000) As Byte
        Dim i As Integer
        Dim iLen1 As Integer, iRltLen As Integer, iLen As Integer
        Dim sCmd, sRead, strTiming As String
        Dim iCount As Integer
        Dim iReadLen, iTimeMs As Integer
        Dim Res As Single
        Dim iPos As Integer
        Try
            iTimeMs = Now.Millisecond
            strTiming = "開始:"
            sCmd = ""
            ' This command ends with CR rather than the LF the other readers append.
            sCmd = sCmd & ":ACQ" & sCH & ":MEM?" & Chr(13)
            Threading.Thread.Sleep(1000)
            Write(sCmd)
            iCount = Now.Millisecond - iTimeMs
            While iCount < 0
                iCount = iCount + 1000
            End While
            strTiming = strTiming & iCount.ToString
            ReadString(1)
            While m_strReadString <> "#"
                ReadString(1)
            End While
            'Get DATA Header
            ReadString(1)
            iLen = CInt(m_strReadString)
            ReadString(iLen)
            iLen = CInt(m_strReadString)
            ReadString(4)
            sRead = m_strReadString

            ' The float arrives high byte first; the bytes are reversed because BinaryReader reads
            ' little-endian.
            Dim ms As New MemoryStream(4)
            For i = 0 To 3
                ms.WriteByte(Me.moRS232.InputStream(3 - i))
            Next
            ms.Seek(0, SeekOrigin.Begin)
            Dim br As New BinaryReader(ms)
            Me.m_dRes = br.ReadSingle()
            ReadString(4)
            'Read DATA
            iCount = Now.Millisecond - iTimeMs
            While iCount < 0
                iCount = iCount + 1000
            End While
            strTiming = strTiming & "," & iCount.ToString
            ' The 8 bytes just read are part of the announced length, so they are removed from the
            ' payload count.
            m_iDataLen = iLen - 8
            ' Only whole 1000-byte chunks are read: 10000 bytes give 10 chunks and 5000 samples,
            ' and bRead holds at most 50 chunks.
            iReadLen = m_iDataLen / 1000  '(Total Point/2)/ReadBuffer
            For i = 0 To iReadLen - 1
                moRS232.Read(1000)
                bData = moRS232.InputStream
                Dim j As Integer
                For j = 0 To 999
                    bRead(i * (1000) + j) = bData(j)
                Next
            Next
            ' ReadCHPos runs after all chunks are in, because its queries purge input on write and
            ' close the port after each reply; when CHStatus is set it parses that text instead of
            ' querying.
            iPos = ReadCHPos(sCH)
            If iPos > -500 Then
                iCount = iPos
            End If
            iCount = Now.Millisecond - iTimeMs
            While iCount < 0
                iCount = iCount + 1000
            End While
            strTiming = strTiming & "," & iCount.ToString
            For i = 0 To iReadLen * 500 - 1
                iByte = i * 2
                If bRead(iByte) < 128 Then
                    m_dData(i) = (bRead(iByte) * 256 + bRead(iByte + 1))
                Else
                    m_dData(i) = ((bRead(iByte) * 256 + bRead(iByte + 1)) - 65536)
                End If
            Next
            m_dData(iReadLen * 500) = m_dData((iReadLen * 500) - 1)
            iCount = Now.Millisecond - iTimeMs
            While iCount < 0
                iCount = iCount + 1000
            End While
            strTiming = strTiming & "," & iCount.ToString

            Res = ReadResolution()
            '2K shift data intp*10*2
            iLen1 = CInt(Res / m_dRes) * 10 * 2  '(R(-3)/Rs)*intp*10*2
            iRltLen = (m_iDataLen - iLen1) / 4
            ' dData is ByRef, so the caller's variable now refers to m_dData, and the next call
            ' overwrites what the caller holds.
            dData = m_dData
            m_iScopeDataLen = iLen1 / 2
            m_iScopeDataShift = iRltLen

        Catch ex As System.Exception
            ' A timeout recognised by its message clears the input and returns the current payload
            ' count in samples, which may still come from an earlier call; other errors give 0.
            If ex.Message = "Read Timeout." Then
                moRS232.ClearInputBuffer()
                Return m_iDataLen / 2
            End If
            Return 0
        Finally

        End Try
        Return m_iDataLen / 2
    End Function
    Public Function ReadTraceData(ByVal sCH As String) As Double()
        ' Both branches end in Read2KData, which points dData at m_dData, so the array returned is
        ' the shared buffer, not this 25001-entry one.
        Dim dData(25000) As Double
        Dim iLen As Integer
        If IsDSO1K() Then

            iLen = Read1KData(sCH, dData)
        Else
            iLen = Read2KData(sCH, dData)
        End If
        Return dData
    End Function
    Public Function Delay(ByVal sec As Integer) As Boolean
        ' Thread.Sleep takes milliseconds, so Delay(1000) pauses one second.
        Threading.Thread.Sleep(sec)
        Return True
    End Function
    Public Function ReadData(ByVal sCH As String, ByRef dData() As Double) As Integer
        ' A type without a case, DSO200 among them, falls through and returns 0 without reading.
        Select Case m_dsoType
            Case DSOType.DSO1K
                Return Read1KData(sCH, dData)
            Case DSOType.DSO1KA
                Return Read1KData(sCH, dData)
            Case DSOType.DSO1KAU
                Return Read1KData(sCH, dData)
            Case DSOType.DSO1KU
                Return Read1KData(sCH, dData)
            Case DSOType.FW1KAU
                Return Read1KData(sCH, dData)
            Case DSOType.FW1KU
                Return Read1KData(sCH, dData)
            Case DSOType.DSO2K
                Return Read2KData(sCH, dData)
            Case DSOType.DSO3K2H
                Return Read3KData(sCH, dData)
            Case DSOType.DSO3K4H
                Return Read3KData(sCH, dData)
            Case DSOType.NF3K2H
                Return Read3KData(sCH, dData)
            Case DSOType.NF3K4H
                Return Read3KData(sCH, dData)
            Case DSOType.FW3K2H
                Return Read3KData(sCH, dData)
            Case DSOType.FW3k4H
                Return Read3KData(sCH, dData)
            Case DSOType.DSO2KA2H
                Return Read2KAData(sCH, dData)
            Case DSOType.DSO2KA4H
                Return Read2KAData(sCH, dData)
            Case DSOType.FW2KA2H
                Return Read2KAData(sCH, dData)
            Case DSOType.FW2KA4H
                Return Read2KAData(sCH, dData)
        End Select
    End Function
    ''' <summary>
    ''' Queries the acquisition state up to retry times, sleeping a second after each query, the
    ''' successful one included, and returns True once a reply converts to 1. A retry of 0 returns
    ''' False without sending anything.
    ''' </summary>
    Public Function CheckLongDataStatus(ByVal sCH As String, Optional ByVal retry As Integer = 10) As Boolean
        Dim bReady As Boolean = False
        Dim iCount As Integer
        Dim sCmd As String = ":ACQ" & sCH & ":STAT"
        Dim sRet As String
        iCount = 0
        While iCount < retry
            sRet = SendCmd(sCmd, True)
            iCount = iCount + 1
            System.Threading.Thread.Sleep(1000)
            If IsNumeric(sRet) AndAlso CInt(sRet) = 1 Then
                bReady = True
                Exit While
            End If
        End While
        Return bReady
    End Function
    ''' <summary>
    ''' Reads a channel's long memory. Text before "#" is appended to sDSOStatus, which is not
    ''' cleared first. After the definite-length header, 1K types also carry a 4-byte big-endian
    ''' time scale and 4 more bytes, which are removed from the count; other types use the full
    ''' count. Samples are big-endian signed 16-bit and dData needs half the count in entries.
    ''' </summary>
    Public Function ReadLongData(ByVal sCH As String, ByRef dData() As Double, Optional ByRef sDSOStatus As String = "") As Integer
        Dim bData((4 * 1000 * 1000)) As Byte
        Dim bRead(4000) As Byte
        Dim iCount, i, j, bytesRec, iWait As Integer
        Dim sCmd As String
        Dim bDataBegun As Boolean
        Dim sTemp As String = ""
        Try
            Dim strHead As String
            sCmd = ""
            Dim iData As Integer
            sCmd = ":ACQ" & sCH & ":LMEM?"
            ' Sent as a non-query, so no line is read and the port stays open for the raw reads
            ' below; the command text already carries its "?".
            SendCmd(sCmd, False)
            bytesRec = moRS232.BytesToRead
            While True
                ReadString(1)
                If Me.m_strReadString = "#" Then
                    Exit While
                Else
                    sDSOStatus = sDSOStatus + m_strReadString
                End If
            End While
            ReadString(1)
            bytesRec = CInt(m_strReadString)
            ReadString(bytesRec)
            bytesRec = CInt(m_strReadString)
            If IsDSO1K() Then
                ReadString(4)
                strHead = m_strReadString
                Dim ms As New MemoryStream(4)
                For i = 0 To 3
                    ms.WriteByte(Me.moRS232.InputStream(3 - i))
                Next
                ms.Seek(0, SeekOrigin.Begin)
                Dim br As New BinaryReader(ms)
                m_dRes = br.ReadSingle
                ReadString(4)
                m_iDataLen = bytesRec - 8
            Else
                m_iDataLen = bytesRec
            End If
            i = 0
            bDataBegun = False
            iCount = 0
            ' Reads whatever is buffered. It ends on an exact byte count or on the first empty
            ' poll after data began; with the 100 ms sleep, a gap of that length ends the
            ' transfer. Before the first byte arrives it polls every 1 ms or more, and gives up
            ' with 0 after 6000 polls.
            While True
                iCount = moRS232.BytesToRead
                If iCount > 0 Then
                    bDataBegun = True
                    moRS232.Read(iCount)
                    bRead = moRS232.InputStream
                    For j = 0 To iCount - 1
                        bData(i + j) = bRead(j)
                    Next
                    i = i + iCount
                    ' Progress is bytes gathered over bytes expected: 100000 of 400000 reports 25.
                    RaiseEvent ReadDataEvent(i * 100 / m_iDataLen, sCH)
                    System.Threading.Thread.Sleep(100)
                End If
                If i = m_iDataLen Then Exit While
                If iCount = 0 And bDataBegun = True Then
                    Exit While
                End If
                If iCount = 0 Then
                    System.Threading.Thread.Sleep(1)
                    iWait = iWait + 1
                    If iWait > 6000 Then Return 0
                End If
            End While
            ' Decoding uses the expected count even when the transfer ended early; the missing
            ' tail decodes as zeros from the freshly allocated buffer.
            For i = 0 To (m_iDataLen / 2 - 1)
                iData = i * 2
                If bData(iData) < 128 Then
                    dData(i) = (bData(iData) * 256 + bData(iData + 1))
                Else
                    dData(i) = ((bData(iData) * 256 + bData(iData + 1)) - 65536)
                End If
            Next
        Catch ex As System.Exception
            ' A timeout recognised by its message clears the input; every failure still returns
            ' the expected sample count.
            If ex.Message = "Read Timeout." Then
                moRS232.ClearInputBuffer()
            End If
        Finally

        End Try
        Return m_iDataLen / 2
    End Function
    ''' <summary>
    ''' Converts one hex digit: numeric text converts directly, lower-case a to f give 10 to 15, and
    ''' anything else, upper-case letters included, gives 0.
    ''' </summary>
    Private Function StringToInt(ByVal s As String) As Integer
        Dim iValue As Integer
        If IsNumeric(s) Then
            iValue = CInt(s)
        Else
            Select Case s
                Case "a"
                    iValue = 10
                Case "b"
                    iValue = 11
                Case "c"
                    iValue = 12
                Case "d"
                    iValue = 13
                Case "e"
                    iValue = 14
                Case "f"
                    iValue = 15
            End Select
        End If
        Return iValue
    End Function

    ''' <summary>
    ''' Combines the first two characters as a hex byte: "1a" gives 26 and "ff" 255, while "FF"
    ''' gives 0.
    ''' </summary>
    Private Function GetHexFromString(ByVal sColor As String) As Integer
        Dim sHex As String = sColor.Substring(0, 1)
        Dim sHex1 As String = sColor.Substring(1, 1)
        Return StringToInt(sHex) * 16 + StringToInt(sHex1)
    End Function

    ''' <summary>
    ''' Sends the colour query as a non-query, takes whatever moRS232 holds right after the write,
    ''' and splits it into three two-character hex pairs for red, green and blue. Failures are
    ''' swallowed and True is always returned.
    ''' </summary>
    Private Function Read1KColor() As Boolean
        Try
            Dim sCmd As String = ":DISP:COL?"
            Dim r, g, b As String
            SendCmd(sCmd, False)
            Dim sColor As String = Me.moRS232.InputStreamString
            moRS232.ClearInputBuffer()
            r = sColor.Substring(0, 2)
            g = sColor.Substring(2, 2)
            b = sColor.Substring(4, 2)
            ' The pairs are stored in reverse order, red at 116 and blue at 114.
            m_byteHead(116) = CByte(GetHexFromString(r))
            m_byteHead(115) = CByte(GetHexFromString(g))
            m_byteHead(114) = CByte(GetHexFromString(b))
        Catch ex As System.Exception

        End Try
        Return True
    End Function

    ''' <summary>
    ''' Only the exact strings "Portrait" and "Landscape" send a command; anything else does
    ''' nothing.
    ''' </summary>
    Public Sub set200Rotation(ByVal sRot As String)
        Dim sCmd As String
        If sRot = "Portrait" Then
            sCmd = ":ROTATE 0"
            SendCmd(sCmd, False)
        End If
        If sRot = "Landscape" Then
            sCmd = ":ROTATE 1"
            SendCmd(sCmd, False)
        End If
    End Sub

    ''' <summary>
    ''' 0 reads as Portrait and any other number as Landscape; a reply that does not convert, such
    ''' as "Error !", throws out of this method.
    ''' </summary>
    Public Function get200Rotation() As String
        Dim sCmd As String = ":ROTATE"
        Dim irot As Integer
        Dim sRead As String
        Dim sRet As String
        sRead = SendCmd(sCmd, True)
        irot = CInt(sRead)
        If irot = 0 Then
            sRet = "Portrait"
        Else
            sRet = "Landscape"
        End If
        Return sRet
    End Function
    ''' <summary>
    ''' Captures the screen as run-length records: each 4 bytes hold a little-endian 16-bit repeat
    ''' count and a 2-byte pixel, so a count of 3 writes that pixel three times. The pixels follow a
    ''' 66-byte header resource chosen by the rotation, and the image is padded with the last pixel
    ''' to 640 by 600 before it is built and flipped vertically. Failures inside the Try clear the
    ''' input and return Nothing.
    ''' </summary>
    Public Function Read200Img() As Bitmap
        Dim bmp As Bitmap
        Dim bDataX(2) As Byte
        Dim b1A(66) As Byte
        Dim img200 As New MemoryStream
        Dim img1K As New MemoryStream

        img200.Seek(0, SeekOrigin.Begin)
        img1K.Seek(0, SeekOrigin.Begin)

        Dim bitmapLen As Integer

        Dim index As Integer

        Dim pixelLen As Integer
        Dim pixel As Integer = 0

        Dim Bib, iWait As Integer
        Dim Count As Integer

        Dim sCmd As String
        Dim sRead As String
        sCmd = ":ROTATE"
        sRead = SendCmd(sCmd, True)
        ' The rotation query runs outside the Try, so a reply that does not convert throws to
        ' ReadImg, which may retry; a value other than 0 or 1 adds no header.
        If (CInt(sRead) = 0) Then
            img1K.Write(My.Resources.FW200Image0, 0, 66)
        End If
        If (CInt(sRead) = 1) Then
            img1K.Write(My.Resources.FW200Image1, 0, 66)
        End If
        sCmd = ":DISP:OUTP?"
        ' Sent as a non-query, so the port stays open for the raw reads that follow.
        SendCmd(sCmd, False)

        Dim sChar As String
        Try
            Do
                ' A read that brings nothing (a scope gone or silent) gives up with Nothing.
                If moRS232.Read(1) = 0 Then Return Nothing
                sChar = moRS232.InputStreamString
                If sChar = "#" Then Exit Do
            Loop

            ' The definite-length header: one digit giving the number of length digits, then the
            ' length itself.
            ReadString(1)
            bitmapLen = CInt(m_strReadString)
            ReadString(bitmapLen)
            bitmapLen = CInt(m_strReadString)
            Array.Resize(bDataX, bitmapLen)

            pixel = 0
            Bib = 0

            'When using LSB Fist in FPGA, using ReadByte and read Low later, then high byte when using LSB Fist in PC
            'by use ReadInt16 as algorithm clear to low byte, then high byte
            '		111 111 11 11
            '   	  		000 00 00
            ' ----------------------
            '		111 111 00 00
            While (Bib < bitmapLen)
                ' Takes whatever is buffered until the announced length has arrived, or gives up
                ' with Nothing after 6000 polls of at least 1 ms each without a byte. Any extra
                ' bytes are kept.
                Count = moRS232.BytesToRead
                moRS232.Read(Count)
                img200.Write(moRS232.InputStream, 0, Count)
                Bib = Bib + Count
                If Count > 0 Then iWait = 0
                Threading.Thread.Sleep(1)
                iWait = iWait + 1
                If iWait > 6000 Then Return Nothing
            End While
            ' Every 4 buffered bytes count as one record.
            pixelLen = img200.Position / 4
            img200.Seek(0, SeekOrigin.Begin)
            Dim br As BinaryReader = New BinaryReader(img200)
            pixel = 0
            Dim i As Integer
            Dim j As Integer
            For index = 1 To (pixelLen)
                i = br.ReadInt16()
                pixel = pixel + i
                bDataX = br.ReadBytes(2)
                For j = 1 To i
                    img1K.Write(bDataX, 0, 2)
                Next
            Next

            'Duplicating 1 Pixel Last 
            For index = 1 To 640 * 600 - pixel
                img1K.Write(bDataX, 0, 2)
            Next
            ' The bitmap decodes header and pixels together from img1K, and GDI+ needs that stream
            ' for as long as the bitmap is used.
            bmp = New Bitmap(img1K)

            bmp.RotateFlip(RotateFlipType.RotateNoneFlipY)

            img1K = Nothing
            img200 = Nothing
        Catch ex As System.Exception
            moRS232.ClearInputBuffer()
            bmp = Nothing
            img1K = Nothing
            img200 = Nothing
        Finally

        End Try
        Return bmp
    End Function

    'Read Image
    Public Function Read3KImg() As Bitmap
        ' Same run-length capture as Read200Img, behind the 66-byte 3K header; a new count is read
        ' only while fewer than 800 by 600 pixels have been written, and there is no padding. A
        ' record that fails to read is skipped. The result is flipped with Rotate180FlipX, which
        ' equals a vertical flip.
        Dim bmp As Bitmap
        Dim bDataX(2) As Byte
        Dim b1A(66) As Byte
        Dim img200 As New MemoryStream
        Dim Img3K As New MemoryStream

        img200.Seek(0, SeekOrigin.Begin)
        Img3K.Seek(0, SeekOrigin.Begin)

        Dim bitmapLen As Integer

        Dim index As Integer

        Dim pixelLen As Integer
        Dim pixel As Integer = 0

        Dim Bib, iWait As Integer
        Dim Count As Integer

        Dim strTime1 As String
        Dim strTime3 As String
        Dim strTime4 As String
        Dim strTime5 As String

        Dim sCmd As String
        Img3K.Write(My.Resources.FW3kImage, 0, 66)
        sCmd = ":DISP:OUTP?"
        SendCmd(sCmd, False)

        Dim sChar As String
        strTime1 = Now.ToString
        Try
            Do
                ' A read that brings nothing (a scope gone or silent) gives up with Nothing.
                If moRS232.Read(1) = 0 Then Return Nothing
                sChar = moRS232.InputStreamString
                If sChar = "#" Then Exit Do
            Loop

            strTime3 = Now.ToString

            ReadString(1)
            bitmapLen = CInt(m_strReadString)
            ReadString(bitmapLen)
            bitmapLen = CInt(m_strReadString)
            Array.Resize(bDataX, bitmapLen)

            pixel = 0
            Bib = 0

            'When using LSB Fist in FPGA, using ReadByte and read Low later, then high byte when using LSB Fist in PC
            'by use ReadInt16 as algorithm clear to low byte, then high byte
            '		111 111 11 11
            '   	  		000 00 00
            ' ----------------------
            '		111 111 00 00
            strTime4 = Now.ToString

            While (Bib < bitmapLen)
                Count = moRS232.BytesToRead

                moRS232.Read(Count)
                img200.Write(moRS232.InputStream, 0, Count)
                Bib = Bib + Count
                ' Gives up with Nothing after 6000 polls of at least 1 ms each without a byte.
                If Count > 0 Then iWait = 0
                Threading.Thread.Sleep(1)
                iWait = iWait + 1
                If iWait > 6000 Then Return Nothing
            End While
            strTime5 = Now.ToString

            pixelLen = img200.Position / 4
            img200.Seek(0, SeekOrigin.Begin)
            Dim br As BinaryReader = New BinaryReader(img200)
            Dim i As Integer
            Dim j As Integer
            pixel = 0
            For index = 1 To (pixelLen)
                Try
                    If pixel <> 800 * 600 Then
                        i = br.ReadInt16()
                    End If
                    bDataX = br.ReadBytes(2)
                    pixel = pixel + i
                    For j = 1 To i
                        Img3K.Write(bDataX, 0, 2)

                    Next
                Catch ex As System.Exception

                End Try
            Next

            ' Any failure while building the bitmap returns Nothing without clearing the input
            ' buffer.
            bmp = New Bitmap(Img3K)
            bmp.RotateFlip(RotateFlipType.Rotate180FlipX)

            Img3K = Nothing
            img200 = Nothing
        Catch ex As System.Exception
            Return Nothing
        End Try
        Return bmp
    End Function

    ''' <summary>
    ''' Builds a bitmap from a 118-byte header resource and 38400 bytes of rows: it waits for one of
    ''' two 7-character block markers, then reads 234 rows of 160 bytes and stores them bottom-up.
    ''' The ink-save path also queries the screen colour first.
    ''' </summary>
    Public Function Read1KImg() As Bitmap
        Dim bm As Bitmap
        Dim Img1k(38400) As Byte
        Dim bRead(160) As Byte
        Dim bT(118) As Byte
        Dim Img1KInk As MemoryStream = New MemoryStream
        Img1KInk.Seek(0, SeekOrigin.Begin)

        If (InkSave) Then
            Array.Copy(My.Resources.FW1KImageInkSave, bT, 118)
            Read1KColor()
            Img1KInk.Write(bT, 0, 118)
        Else
            Img1KInk.Write(My.Resources.FW1KImage, 0, 118)
        End If
        Dim index As Integer
        Dim sCmd As String
        Dim bCmd As String
        sCmd = ":DISP:OUTP?"

        SendCmd(sCmd, False)
        Try
            Do
                ' A read that brings nothing (a scope gone or silent) gives up with Nothing.
                If moRS232.Read(7) = 0 Then Return Nothing
                bCmd = moRS232.InputStreamString
                If bCmd = "#537441" Or bCmd = "#537440" Then
                    Exit Do
                End If
            Loop

            ' Rows 235 to 240 are not read; they copy the last 160 bytes still in InputStream.
            For idxX As Integer = 1 To 240
                If (idxX <= 234) Then
                    moRS232.Read(160)
                End If
                bRead = moRS232.InputStream

                For index = 0 To 159
                    ' Row idxX lands at (240 - idxX) * 160, so row 1 starts at 38240 and row 240
                    ' at 0.
                    Img1k(((240 - idxX) * 160) + index) = bRead(index)
                Next
            Next
        Catch ex As System.Exception
            ' Any failure while reading clears the input and returns Nothing.
            moRS232.ClearInputBuffer()
            Img1KInk = Nothing
            Return Nothing
        End Try
        ' Seeks past the header before writing the rows, so the header stays in place.
        Img1KInk.Seek(118, SeekOrigin.Begin)

        Img1KInk.Write(Img1k, 0, 38400)
        bm = New Bitmap(Img1KInk)
        Img1KInk = Nothing
        Return bm

    End Function

    Public Function Read2KImg() As Bitmap
        ' Assembles 320 rows of 256 bytes from five 16384-byte blocks, overlays two layers that
        ' SetCur unpacks from the next 31008 bytes, writes 240 bytes of each row after a 1078-byte
        ' header and rotates the result. Each wait gives up after a fixed number of short polls,
        ' writes an error line to the console and returns Nothing.
        Dim bm As Bitmap
        Dim Img2000(81920) As Byte   ' image data of 320 x 240 pixels
        Dim bRead(16384) As Byte
        Dim bcur(62016) As Byte
        Dim dcur(256) As Byte
        Dim dt1(15504) As Byte
        Dim dt2(15504) As Byte
        Dim [cbyte] As Byte
        Dim ms As MemoryStream
        Dim iSec As Integer = Now.Millisecond.ToString
        Dim iEndSec As Integer
        iEndSec = iSec
        ms = New MemoryStream
        ms.Seek(0, SeekOrigin.Begin)
        If (InkSave = False) Then
            ms.Write(My.Resources.FW2KImage, 0, 1078)
        Else  'PICTURE/USER COLOR/INK SAVER
            ms.Write(My.Resources.FW2KImageInkSave, 0, 1078)
        End If
        Dim index As Integer
        Dim r As String
        Dim sCmd As String = ":DISP:OUTP?"
        SendCmd(sCmd, False)
        Dim iCount As Integer = 0

        ' The block marker is awaited only when the firmware version is at least 1.
        If m_dVerNo >= 1 Then
wait_header:
            ' Up to 20 polls of 100 ms; iCount is not reset when a wrong 8-byte group sends
            ' control back to wait_header, so the 20 polls are one budget for all the empty waits
            ' together.
            While (moRS232.BytesToRead < 8)
                Threading.Thread.Sleep(100)
                iCount = iCount + 1
                If (iCount = 20) Then
                    GoTo header_err

                End If
            End While

header_err:
            If iCount = 20 Then
                ms = Nothing
                moRS232.ClearInputBuffer()
                Read2KImg = Nothing
                Console.Out.Write(Now.ToString & " : Error Type 0" & vbCrLf)
                Exit Function
            End If
            moRS232.Read(8)  '#611760
            r = moRS232.InputStreamString()
            ' A group that does not match the expected marker is discarded and the wait repeats.
            If r <> "#6112928" Then
                GoTo wait_header
            End If
        End If

        For idxX As Integer = 1 To 5
            iCount = 0
            ' Each block may wait up to 10 polls of 10 ms for all 16384 bytes.
            While (moRS232.BytesToRead < 16384)
                Threading.Thread.Sleep(10)
                iCount = iCount + 1
                If iCount = 10 Then Exit While
            End While
            If iCount = 10 Then
                ms = Nothing
                moRS232.ClearInputBuffer()
                Read2KImg = Nothing
                Console.Out.Write(Now.ToString & " : Error Type " & idxX.ToString & vbCrLf)
                Exit Function
            End If
            moRS232.Read(16384)
            bRead = moRS232.InputStream
            If idxX = 1 Then
                [cbyte] = bRead(128)
            End If

            ' Block idxX fills rows (idxX - 1) * 64 to idxX * 64 - 1, so five blocks give all 320
            ' rows.
            For idxY As Integer = 0 To 63
                For index = 0 To 255
                    Img2000((((idxX - 1) * 16384) + (idxY * 256)) + index) = bRead((idxY * 256) + index)
                Next
            Next
        Next

        iCount = 0

        While (moRS232.BytesToRead < 16384)
            Threading.Thread.Sleep(10)
            iCount = iCount + 1
            If iCount = 10 Then Exit While
        End While


        If (iCount = 10) Then
            ms = Nothing
            moRS232.ClearInputBuffer()
            Read2KImg = Nothing
            Console.Out.Write(Now.ToString & " : Error Type 6" & vbCrLf)
            Exit Function
        End If
        moRS232.Read(16384)
        bRead = moRS232.InputStream

        ' The sixth block splits: its first 15504 bytes are the first layer, its last 880 start
        ' the second, and 14624 more bytes complete the second layer's 15504.
        For index = 0 To 15503
            dt1(index) = bRead(index)
        Next

        For index = 0 To 879
            dt2(index) = bRead(15504 + index)
        Next

        iCount = 0
        While (moRS232.BytesToRead < 14624)
            Threading.Thread.Sleep(10)
            iCount = iCount + 1
            If iCount = 10 Then Exit While
        End While

        If (iCount = 10) Then
            ms = Nothing
            moRS232.ClearInputBuffer()
            Read2KImg = Nothing
            Console.Out.Write(Now.ToString & " : Error Type 7" & vbCrLf)
            Exit Function
        End If
        moRS232.Read(14624)
        bRead = moRS232.InputStream

        For index = 0 To 14623
            dt2(880 + index) = bRead(index)
        Next

        ' Each layer is 51 rows of 304 bytes; SetCur turns it into 204 rows of 304 values using
        ' the three values given.
        SetCur(dt1, bcur, 14, 8, 4)

        For idxY As Integer = 0 To 319
            For idxX As Integer = 0 To 255
                ' Only non-zero overlay values replace pixels, within columns 8 to 211 and rows 10
                ' to 310 of Img2000, taken from overlay row idxX - 8 and column idxY - 10.
                If (idxX < 212) And (idxX >= 8) Then
                    If (idxY < 311) And (idxY >= 10) Then
                        [cbyte] = bcur(((idxX - 8) * 304) + (idxY - 10))
                        If [cbyte] <> &H0 Then
                            Img2000((idxY * 256) + idxX) = [cbyte]
                        End If
                    End If
                End If
            Next
        Next

        SetCur(dt2, bcur, 2, 12, 6)

        For idxY As Integer = 0 To 319
            For idxX As Integer = 0 To 255
                If (idxX < 212) And (idxX >= 8) Then
                    If (idxY < 311) And (idxY >= 10) Then
                        [cbyte] = bcur(((idxX - 8) * 304) + (idxY - 10))
                        If [cbyte] <> &H0 Then
                            Img2000((idxY * 256) + idxX) = [cbyte]
                        End If
                    End If
                End If
            Next
        Next

        ' Only the first 240 bytes of each 256-byte row go into the bitmap.
        For index = 0 To 319
            ms.Write(Img2000, index * 256, 240)
        Next

        bm = New Bitmap(ms)
        bm.RotateFlip(RotateFlipType.Rotate90FlipX)
        ms = Nothing

        moRS232.ClearInputBuffer()
        ' One byte of the assembled buffer must equal &HA; otherwise Nothing is returned and an
        ' error line is written, although the bitmap was built.
        [cbyte] = Img2000(&H13717)
        If [cbyte] <> &HA Then
            bm = Nothing
            Console.Out.Write(Now.ToString & " : Error Type 8" & vbCrLf)
        End If
        Return bm
    End Function

    'Read Image 
    Public Function ReadImg(Optional ByVal retry As Integer = 1) As Bitmap
        ' For DSO2K the display output command is sent first; the shorter timeouts and the receive
        ' threshold set here stay on moRS232 for later commands. The 2KA families use Read3KImg.
        ' Only exceptions lead to a retry; a reader that returns Nothing is passed on as is, and
        ' the default retry of 1 allows two attempts.
        Dim bimg As Bitmap
        Select Case m_dsoType
            Case DSOType.DSO2K
                Dim sCmd As String = ":DISP:OUTP 1"
                SendCmd(sCmd, False)
                moRS232.Timeout = 200
            Case Else
                moRS232.Timeout = 500
        End Select
        moRS232.RxBufferThreshold = 128000
        moRS232.PurgeBuffer()
        Try
            Select Case Me.m_dsoType
                Case DSOType.DSO1K
                    bimg = Read1KImg()
                Case DSOType.DSO1KA
                    bimg = Read1KImg()
                Case DSOType.DSO1KU
                    bimg = Read1KImg()
                Case DSOType.DSO1KAU
                    bimg = Read1KImg()
                Case DSOType.FW1KAU
                    bimg = Read1KImg()
                Case DSOType.FW1KU
                    bimg = Read1KImg()
                Case DSOType.DSO2K
                    bimg = Read2KImg()
                Case DSOType.DSO3K2H
                    bimg = Read3KImg()
                Case DSOType.DSO3K4H
                    bimg = Read3KImg()
                Case DSOType.NF3K2H
                    bimg = Read3KImg()
                Case DSOType.NF3K4H
                    bimg = Read3KImg()
                Case DSOType.FW3K2H
                    bimg = Read3KImg()
                Case DSOType.FW3k4H
                    bimg = Read3KImg()
                Case DSOType.DSO2KA2H
                    bimg = Read3KImg()
                Case DSOType.DSO2KA4H
                    bimg = Read3KImg()
                Case DSOType.FW2KA2H
                    bimg = Read3KImg()
                Case DSOType.FW2KA4H
                    bimg = Read3KImg()
                Case DSOType.DSO200
                    bimg = Read200Img()
            End Select
        Catch ex As System.Exception
            ' A failed capture is tried again retry times; then Nothing is returned.
            If retry > 0 Then bimg = ReadImg(retry - 1)
        End Try
        Return bimg
    End Function
    Public Function ReadImgToFile(ByVal strFile As String) As Boolean
        ' A Nothing result from ReadImg makes Save throw to the caller, so True means the file was
        ' written.
        Dim myBitmap As Bitmap = ReadImg()
        myBitmap.Save(strFile)
        Return True
    End Function

    ''' <summary>
    ''' Raising ReadDataEvent also runs this empty handler; outside subscribers receive the same
    ''' call.
    ''' </summary>
    Private Sub CDSO_ReadDataEvent(progress As Double, ch As String) Handles Me.ReadDataEvent

    End Sub
    ''' <summary>
    ''' Unpacks 51 rows of 304 bytes, four 2-bit values per byte from the highest bits down, each
    ''' into its own output row; 0 stays 0 and 1, 2, 3 become b1, b2, b3. Source row i fills output
    ''' rows (50 - i) * 4 to that plus 3, so rows come out in reverse order and byteCur needs 62016
    ''' entries. Byte 27, bits 00 01 10 11, gives 0, b1, b2, b3 in its four rows.
    ''' </summary>
    Private Sub SetCur(ByRef byteRead() As Byte, ByRef byteCur() As Byte, ByVal b1 As Byte, ByVal b2 As Byte, ByVal b3 As Byte)
        Dim i, j As Integer
        Dim ibyte As Byte
        Dim k1, k2, k3, k4 As Integer
        Dim A1, A2 As Integer


        For i = 0 To 50
            For j = 0 To 303
                ibyte = byteRead((i * 304) + j)

                ' Repeated Mod 4 and division peel off the low bits first, so k4 is the lowest
                ' pair and k1 the highest.
                k4 = ibyte Mod 4
                A1 = (ibyte - k4) \ 4
                k3 = A1 Mod 4
                A2 = (A1 - k3) \ 4
                k2 = A2 Mod 4
                k1 = (A2 - k2) \ 4

                If k1 = 1 Then
                    byteCur(((50 - i) * 4 + 0) * 304 + j) = b1
                End If

                If k1 = 2 Then
                    byteCur(((50 - i) * 4 + 0) * 304 + j) = b2
                End If

                If k1 = 3 Then
                    byteCur(((50 - i) * 4 + 0) * 304 + j) = b3
                End If

                If k1 = 0 Then
                    byteCur(((50 - i) * 4 + 0) * 304 + j) = 0
                End If

                If k2 = 1 Then
                    byteCur(((50 - i) * 4 + 1) * 304 + j) = b1
                End If

                If k2 = 2 Then
                    byteCur(((50 - i) * 4 + 1) * 304 + j) = b2
                End If

                If k2 = 3 Then
                    byteCur(((50 - i) * 4 + 1) * 304 + j) = b3
                End If

                If k2 = 0 Then
                    byteCur(((50 - i) * 4 + 1) * 304 + j) = 0
                End If

                If k3 = 1 Then
                    byteCur(((50 - i) * 4 + 2) * 304 + j) = b1
                End If

                If k3 = 2 Then
                    byteCur(((50 - i) * 4 + 2) * 304 + j) = b2
                End If

                If k3 = 3 Then
                    byteCur(((50 - i) * 4 + 2) * 304 + j) = b3
                End If

                If k3 = 0 Then
                    byteCur(((50 - i) * 4 + 2) * 304 + j) = 0
                End If

                If k4 = 1 Then
                    byteCur(((50 - i) * 4 + 3) * 304 + j) = b1
                End If

                If k4 = 2 Then
                    byteCur(((50 - i) * 4 + 3) * 304 + j) = b2
                End If

                If k4 = 3 Then
                    byteCur(((50 - i) * 4 + 3) * 304 + j) = b3
                End If

                If k4 = 0 Then
                    byteCur(((50 - i) * 4 + 3) * 304 + j) = 0
                End If
            Next
        Next

    End Sub
End Class
