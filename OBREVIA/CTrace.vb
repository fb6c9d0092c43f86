''' <summary>
''' Holds one captured waveform in three buffers: the full record, a display copy, and a scope
''' window taken from the display copy at a set shift. Constructors fill them from caller arrays or
''' from a text file, and the file's header text is kept as the status string, which ReadStatusInfo
''' searches by name for lengths, scale and position. Some load paths store samples as 25 units per
''' Vertical Scale step, and Pos is derived the same way. GetData hands out fixed-size copies, while
''' the save methods write the full record back as CSV.
''' </summary>
Public Class CTrace
    ''' <summary>
    ''' Display copy; the array constructor and CreateTrace2 thin it to 4000 samples when the record
    ''' exceeds 25000, other load paths copy the record as is.
    ''' </summary>
    Private m_dData() As Double
    ''' <summary>
    ''' Window of m_dData starting at m_iScopeDataShift; only the array constructor and CreateTrace
    ''' fill it, so the shift counts display samples after any thinning.
    ''' </summary>
    Private m_dScopeData() As Double

    ''' <summary>
    ''' Full record; it is public and GetSourceData returns this same array, so writes through
    ''' either reach the saved CSV files.
    ''' </summary>
    Public m_dSource() As Double

    Private m_iSourceDataLen As Integer

    ''' <summary>
    ''' Header text; ReadStatusInfo searches it for name and value lines, and the save methods write
    ''' it back as the file header.
    ''' </summary>
    Private m_strStatus As String
    Private m_iDataLen As Integer
    Private m_iScopeDataLen As Integer
    Private m_iScopeDataShift As Integer
    Private m_iPos As Integer
    Private m_iSourcePos As Integer
    Private m_iVShift As Integer
    Private m_iLeft, m_iRight As Integer
    Private m_strData As String

    Enum TraceMode
        g_General = 0
        g_SameAsScope = 1
    End Enum

    ''' <summary>
    ''' ReDim 2000000 gives each buffer 2,000,001 elements, the limit for every load path.
    ''' </summary>
    Public Sub New()
        ReDim m_dData(2000000)
        ReDim m_dScopeData(2000000)
        ReDim m_dSource(2000000)
    End Sub

    ''' <summary>
    ''' dData must hold at least lenData samples; pos becomes both Pos and SourcePos.
    ''' </summary>
    Public Sub New(ByVal lenData As Integer, ByVal lenScope As Integer, ByVal shift As Integer, ByVal pos As Integer, ByVal sStatus As String, ByVal dData() As Double)
        Dim i, j As Integer
        ReDim m_dData(2000000)
        ReDim m_dScopeData(2000000)
        ReDim m_dSource(2000000)

        m_iVShift = 0
        m_iPos = pos
        m_iSourcePos = pos
        m_iScopeDataLen = lenScope
        m_iScopeDataShift = shift
        m_iSourceDataLen = lenData
        Array.Copy(dData, m_dSource, m_iSourceDataLen)

        ' Records above 25000 samples are thinned to 4000 for display, because GetData
        ' returns a fixed 25001-element array.
        If lenData > 25000 Then
            m_iDataLen = 4000

            ' Sample j of the 4000 is source sample j * lenData / 4000, rounded up: every 25th of
            ' 100000, and of 30000 samples 0, 8, 15, 23, ...
            j = 0
            For i = 0 To m_iSourceDataLen - 1 Step 1
                ' CLng keeps i * 4000 from overflowing Integer on long records; j < m_iDataLen
                ' stops the output at 4000 samples.
                If j < m_iDataLen AndAlso CLng(i) * m_iDataLen >= CLng(j) * m_iSourceDataLen Then
                    m_dData(j) = dData(i)
                    j += 1
                End If
            Next
        Else
            m_iDataLen = lenData
            Array.Copy(dData, m_dData, m_iDataLen)
        End If
        m_strStatus = sStatus

        ' Positions past m_iDataLen read the zeros left by ReDim.
        For i = 0 To m_iScopeDataLen - 1 Step 1
            m_dScopeData(i) = m_dData(i + m_iScopeDataShift)
        Next i

        m_iLeft = 0
        m_iRight = m_iDataLen
    End Sub

    ''' <summary>
    ''' Samples are scaled to 25 units per Vertical Scale step, so 0.5 at scale 0.2 becomes 62.5; no
    ''' thinning or scope window is applied.
    ''' </summary>
    Public Sub New(ByVal sStatus As String, ByVal dData() As Double)
        Dim i As Integer
        Dim vPos, scale As Double
        ReDim m_dData(2000000)
        ReDim m_dScopeData(2000000)
        ReDim m_dSource(2000000)

        m_strStatus = sStatus
        m_iSourceDataLen = ReadStatusInfo("Memory Length")
        vPos = ReadStatusInfo("Vertical Position")
        scale = ReadStatusInfo("Vertical Scale")
        ' (4 + vPos/scale) * 25 - 100 equals 25 * vPos/scale: vPos 0.5 at scale 0.25 gives 150 -
        ' 100 = 50.
        m_iPos = CInt((4 + (vPos / scale)) * 25) - 100
        m_iSourcePos = m_iPos

        For i = 0 To m_iSourceDataLen - 1 Step 1
            m_dSource(i) = 25 * dData(i) / scale
        Next
        ' After the loop i equals the length, so the slot just past the last sample repeats it.
        m_dSource(i) = m_dSource(i - 1)
        m_iDataLen = m_iSourceDataLen
        Array.Copy(m_dSource, m_dData, m_iDataLen)
        m_iRight = m_iDataLen
    End Sub

    ''' <summary>
    ''' Text containing "VALUE" goes to CreateTrace, anything else to CreateTrace2; an empty path
    ''' leaves the buffers zero and the lengths 0.
    ''' </summary>
    Public Sub New(ByVal strFile As String, ByVal parent As Object, Optional ByVal source As Integer = 0)
        ReDim m_dData(2000000)
        ReDim m_dScopeData(2000000)
        ReDim m_dSource(2000000)
        m_iVShift = 0

        If strFile.Length > 0 Then
            Dim reader As System.IO.StreamReader
            reader = New System.IO.StreamReader(strFile, System.Text.Encoding.ASCII)
            Dim strAll As String = reader.ReadToEnd()
            reader.Close()
            If strAll.Contains("VALUE") Then
                CreateTrace(strAll)
            Else
                CreateTrace2(strAll, parent, source)
            End If
        End If
    End Sub


    ''' <summary>
    ''' parent is late-bound and must provide refresh, SetProgress and SetLMProgress; source 0 takes
    ''' the channel from the Source header line.
    ''' </summary>
    Private Sub CreateTrace2(ByVal sRead As String, ByVal parent As Object, Optional ByVal source As Integer = 0)
        Dim startData, idxDelim, lenTraceHdr As Integer
        Dim i, j As Integer
        Dim bSingleColumn As Boolean

        Dim vPos, scale As Double
        Dim sCH As String

        idxDelim = sRead.IndexOf("Waveform Data")
        ' Keeps the marker and the one character after it; the sample text starts on the next
        ' line, whether the marker line ends in "," CRLF (1K status) or in CRLF alone (3K, 2KA).
        m_strStatus = sRead.Substring(0, idxDelim + 14) 'save trace status info

        m_iSourceDataLen = ReadStatusInfo("Memory Length")
        vPos = ReadStatusInfo("Vertical Position")
        scale = ReadStatusInfo("Vertical Scale")
        m_iPos = CInt((4 + (vPos / scale)) * 25) - 100
        m_iSourcePos = m_iPos

        Dim sTrace, sTmp, sLine As String
        ' Sample text starts after the first LF following the marker.
        sTrace = sRead.Substring(sRead.IndexOf(vbLf, idxDelim) + 1)
        startData = sTrace.IndexOf(",")
        lenTraceHdr = sTrace.IndexOf(vbCrLf)
        Dim r As System.IO.StringReader = New System.IO.StringReader(sTrace)

        i = 0

        parent.refresh()

        If source = 0 Then
            ' Takes the third character of the Source value, e.g. "2" from "CH2".
            sCH = ReadStatusInfo("Source").Substring(2, 1)
        Else
            sCH = source
        End If

        ' In "0.12," CRLF the comma is at 4 and CRLF at 5, a gap of 1, so single-column; in
        ' "-2.5E-3,0.12," CRLF the gap is 6, so the value is the second field.
        If (lenTraceHdr - startData) = 1 Then
            bSingleColumn = True
        Else
            bSingleColumn = False
        End If

        ' Reads exactly m_iSourceDataLen lines; an empty field leaves its slot unchanged.
        Do
            If bSingleColumn Then
                sLine = r.ReadLine()
                ' Single-column values are stored as read, matching the already scaled samples
                ' SaveCSVFile writes.
                sTmp = sLine.Trim(","c)
                If sTmp.Length > 0 Then
                    m_dSource(i) = CDbl(sTmp)
                End If
            Else
                sLine = r.ReadLine()
                Dim sArray() As String = sLine.Split(","c)
                If sArray.Length > 1 Then
                    sTmp = sArray(1)
                    If sTmp.Length > 0 Then
                        ' Two-column values are scaled to 25 units per Vertical Scale step,
                        ' reversing the volts SaveDetailCSVFile writes.
                        m_dSource(i) = 25 * CDbl(sTmp) / scale
                    End If
                End If
            End If
            i += 1
            If i = m_iSourceDataLen Then
                Exit Do
            Else
                ' Records that will be thinned report to SetLMProgress, others to SetProgress; the
                ' last line is not reported.
                If m_iSourceDataLen > 25000 Then
                    parent.SetLMProgress(sCH, (i * 100) / m_iSourceDataLen)
                Else
                    parent.SetProgress(sCH, (i * 100) / m_iSourceDataLen)
                End If
            End If
        Loop

        ' Same 4000-point thinning as the array constructor; no scope window is built here.
        If m_iSourceDataLen > 25000 Then
            m_iDataLen = 4000

            j = 0
            For i = 0 To m_iSourceDataLen - 1 Step 1
                If j < m_iDataLen AndAlso CLng(i) * m_iDataLen >= CLng(j) * m_iSourceDataLen Then
                    m_dData(j) = m_dSource(i)
                    j += 1
                End If
            Next
        Else
            m_iDataLen = m_iSourceDataLen
            Array.Copy(m_dSource, m_dData, m_iDataLen)
        End If
        m_iLeft = 0
        m_iRight = m_iDataLen
    End Sub

    ''' <summary>
    ''' Header keys here are upper case, only the text after each line's first comma is parsed, and
    ''' values go unscaled into both m_dData and m_dSource with no thinning.
    ''' </summary>
    Private Sub CreateTrace(ByVal sRead As String)
        Dim i, j, count As Integer
        Dim idxDelim, idx As Integer

        idxDelim = sRead.IndexOf("VALUE")
        m_strStatus = sRead.Substring(0, idxDelim + 6) 'save trace status info

        m_iScopeDataLen = ReadStatusInfo("SCOPE DATA LENGTH")
        m_iScopeDataShift = ReadStatusInfo("SCOPE DATA SHIFT")
        m_iDataLen = ReadStatusInfo("RECORD LENGTH")
        m_iSourceDataLen = m_iDataLen

        Dim vPos As Double = ReadStatusInfo("VERTICAL POSITION")
        Dim scale As Double = ReadStatusInfo("VERTICAL SCALE")
        m_iPos = CInt((4 + (vPos / scale)) * 25) - 100
        m_iSourcePos = m_iPos

        Dim sTrace, sTmp As String
        ' Samples start two characters past the end of the marker.
        sTrace = sRead.Substring(idxDelim + 7, sRead.Length - idxDelim - 7)
        i = 0
        j = 0
        For count = 0 To m_iDataLen - 1 Step 1
            j = sTrace.IndexOf(vbCrLf, i)
            sTmp = sTrace.Substring(i, j - i)
            idx = sTmp.IndexOf(",")
            m_dData(count) = CDbl(sTmp.Substring(idx + 1, sTmp.Length - idx - 1))
            m_dSource(count) = m_dData(count)
            ' i = j + 1 lands on the LF of each CRLF, so each later line begins with that LF,
            ' ahead of the parsed field.
            i = j + 1
        Next
        For i = 0 To m_iScopeDataLen - 1 Step 1
            m_dScopeData(i) = m_dData(i + m_iScopeDataShift)
        Next i

        m_iLeft = 0
        m_iRight = m_iDataLen
    End Sub

    Public Property Left() As Integer
        Get
            Return m_iLeft
        End Get
        Set(ByVal value As Integer)
            m_iLeft = value
        End Set
    End Property

    Public Property Right() As Integer
        Get
            Return m_iRight
        End Get
        Set(ByVal value As Integer)
            m_iRight = value
        End Set
    End Property

    Public Property VShift() As Integer
        Get
            Return m_iVShift
        End Get
        Set(ByVal value As Integer)
            m_iVShift = value
        End Set
    End Property

    ''' <summary>
    ''' Set equal to Pos at load; the setters are independent, so SourcePos keeps the loaded offset
    ''' unless written directly.
    ''' </summary>
    Public Property SourcePos() As Integer
        Get
            Return m_iSourcePos
        End Get
        Set(ByVal value As Integer)
            m_iSourcePos = value
        End Set
    End Property

    Public Property Pos() As Integer
        Get
            Return m_iPos
        End Get
        Set(ByVal value As Integer)
            m_iPos = value
        End Set
    End Property

    Public Property ScopeDataLen() As Integer
        Get
            Return m_iScopeDataLen
        End Get
        Set(ByVal value As Integer)
            m_iScopeDataLen = value
        End Set
    End Property

    ''' <summary>
    ''' Does not resize or refill m_dData; it only changes how many samples GetData, SetData and
    ''' ShiftData use.
    ''' </summary>
    Public Property DataLen() As Integer
        Get
            Return m_iDataLen
        End Get
        Set(ByVal value As Integer)
            m_iDataLen = value
        End Set
    End Property

    ''' <summary>
    ''' Only stores the value; m_dScopeData is not rebuilt.
    ''' </summary>
    Public Sub SetScopeDataShift(ByVal shift As Integer)
        m_iScopeDataShift = shift
    End Sub

    Public Property Status() As String
        Get
            Return m_strStatus
        End Get
        Set(ByVal Value As String)
            m_strStatus = Value
        End Set
    End Property

    ''' <summary>
    ''' dData must hold at least m_iDataLen values; m_dSource and the scope window are left
    ''' unchanged.
    ''' </summary>
    Public Sub SetData(ByVal dData() As Double)
        Array.Copy(dData, m_dData, m_iDataLen)
    End Sub

    ''' <summary>
    ''' Returns the text between the first comma after strName and the next LF, trimmed of
    ''' whitespace and commas, or an empty string when strName is absent; matching is case-sensitive
    ''' and takes the first occurrence, so "Memory Length,10000," CRLF gives "10000".
    ''' </summary>
    Public Function ReadStatusInfo(ByVal strName As String) As String
        Dim idx1, idx2, idx3 As Integer
        Dim str, strTxt As String

        'search ... eg. SCOPE DATA LENGTH, 1560<teminerator>
        str = "Test,0.0," + m_strStatus
        idx1 = str.IndexOf(strName)
        strTxt = ""
        If idx1 > 0 Then
            idx2 = str.IndexOf(",", idx1)    ': idx2 relative to beginning of string
            idx3 = str.IndexOf(ControlChars.Lf, idx2)   ': idx3 the end
            strTxt = str.Substring(idx2 + 1, idx3 - idx2 - 1)
            ' Trim drops the CR before the LF, then Trim(","c) drops the trailing comma.
            strTxt = strTxt.Trim()
            strTxt = strTxt.Trim(","c)
        End If
        Return strTxt               '... return found (possibly truncated if mal-format)
    End Function

    Public Function GetSourceData() As Double()
        Return m_dSource
    End Function

    ''' <summary>
    ''' The new array has 25001 elements, so the chosen length must not exceed that or Array.Copy
    ''' throws; later entries stay zero.
    ''' </summary>
    Public Function GetData(ByVal mode As TraceMode) As Double()
        Dim dData(25000) As Double
        If mode = TraceMode.g_General Then
            Array.Copy(m_dData, dData, m_iDataLen)
        Else
            Array.Copy(m_dScopeData, dData, m_iScopeDataLen)
        End If
        Return dData
    End Function

    ''' <summary>
    ''' m_dSource is untouched, so saved files keep unshifted values.
    ''' </summary>
    Public Function ShiftData(ByVal shift As Double) As Boolean
        Dim i As Integer
        For i = 0 To m_iDataLen Step 1
            m_dData(i) = m_dData(i) + shift
        Next
        For i = 0 To m_iScopeDataLen Step 1
            m_dScopeData(i) = m_dScopeData(i) + shift
        Next
    End Function

    ''' <summary>
    ''' An empty name returns False without writing; each sample becomes one "value," line, so a
    ''' header without "VALUE" reloads through CreateTrace2 as single-column.
    ''' </summary>
    Public Function SaveCSVFile(ByVal strFileName As String) As Boolean
        Dim i As Integer
        Dim bSuccess As Boolean = False

        If (strFileName.Length = 0) Then
            Exit Function
        End If
        Dim wScopeFile As System.IO.StreamWriter
        wScopeFile = New System.IO.StreamWriter(strFileName, False, System.Text.Encoding.ASCII)
        wScopeFile.Write(m_strStatus.Trim())
        wScopeFile.Write(vbCrLf)
        For i = 1 To m_iSourceDataLen - 1 Step 1
            wScopeFile.Write(m_dSource(i - 1).ToString() + "," + vbCrLf)
        Next i

        wScopeFile.Write(m_dSource(m_iSourceDataLen - 1).ToString() + "," + vbCrLf)
        wScopeFile.Close()
        bSuccess = True
        Return bSuccess
    End Function

    ''' <summary>
    ''' Writes "time,value," lines in volts that CreateTrace2 reads as two-column; every "Fast" in
    ''' the header copy becomes "Detail".
    ''' </summary>
    Public Function SaveDetailCSVFile(ByVal strFileName As String) As Boolean
        Dim i, lenData As Integer
        Dim vPos, delta, scale, hPos, timeValue, vol As Double
        Dim str, sTime As String
        Dim bSuccess As Boolean = False

        str = m_strStatus
        str = str.Replace("Fast", "Detail")
        lenData = ReadStatusInfo("Memory Length")
        delta = ReadStatusInfo("Sampling Period")
        scale = ReadStatusInfo("Vertical Scale")
        vPos = ReadStatusInfo("Vertical Position")
        hPos = ReadStatusInfo("Horizontal Position")

        If (strFileName.Length = 0) Then
            Exit Function
        End If

        Dim wScopeFile As System.IO.StreamWriter
        wScopeFile = New System.IO.StreamWriter(strFileName, False, System.Text.Encoding.ASCII)
        wScopeFile.Write(str.Trim())
        wScopeFile.Write(vbCrLf)
        For i = 1 To m_iSourceDataLen Step 1
            ' With Memory Length 10000, Sampling Period 1E-6 and Horizontal Position 0, sample 1
            ' falls at -5000 * 1E-6 = -5E-3 and sample 5001 at 0.
            timeValue = ((-1 * lenData / 2) + i - 1) * delta + hPos
            sTime = timeValue.ToString()
            sTime = String.Format("{0:E}", timeValue)
            ' Reverses the load scaling: 62.5 units at scale 0.2 gives 0.5.
            vol = m_dSource(i - 1) * scale / 25.0
            str = vol.ToString()
            ' Keeps at most two decimals, so 0.0123 becomes "1.23E-2"; String.Format leaves this
            ' brace-free text unchanged.
            str = String.Format(vol.ToString("0.##E+0"))
            wScopeFile.Write(sTime + "," + str + "," + vbCrLf)
        Next i
        wScopeFile.Close()
        bSuccess = True

        Return bSuccess
    End Function

    Public Property StrData() As String
        Get
            Return m_strData
        End Get
        Set(ByVal value As String)
            m_strData = value
        End Set
    End Property

    Public ReadOnly Property SourceDataLen() As Integer
        Get
            Return m_iSourceDataLen
        End Get
    End Property
End Class
