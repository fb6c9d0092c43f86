' Holds one channel's waveform samples together with the settings that describe them, and writes
' them as a comma-separated text file. The setters only store strings and a length; SaveToFile
' then writes a fixed header from them followed by length rows drawn from data. The data array is
' filled by the constructor and handed out by reference, so callers change samples in place rather
' than through a setter.
#Region " IMPORTS DECLARATIONS "

Imports System
Imports System.IO
Imports System.Text
#End Region
#Region " CLASS DECLARATIONS "

Public Class CWaveform

#End Region

#Region " CLASS PROPERTIES "

    ''' <summary>
    ''' Created with upper bound 25000, so it has 25001 entries.
    ''' </summary>
    Private m_data As Object()

    Public Sub New()
        ReDim m_data(25000)


        For i = 0 To 25000
            ' Each entry is half its index, e.g. index 4 holds 2 and index 25000 holds 12500.
            m_data(i) = (i * 0.5)
        Next


    End Sub


    Public ReadOnly Property data() As Object()
        Get
            ' Returns the array itself, not a copy, so writes into it change what SaveToFile later
            ' saves.
            Return m_data
        End Get
    End Property


    Private m_channel As String
    Public Property channel() As String
        Get
            Return m_channel
        End Get
        Set(ByVal value As String)
            m_channel = value
        End Set
    End Property

    Private m_timestamp As String
    Public Property gettimestamp() As String
        Get
            Return m_timestamp
        End Get
        Set(ByVal value As String)
            m_timestamp = value
        End Set
    End Property

    Private m_firmwarever As String
    Public Property firmwarever() As String
        Get
            Return m_firmwarever
        End Get
        Set(ByVal value As String)
            m_firmwarever = value
        End Set
    End Property


    Private m_horizontalmode As String
    Public Property horizontalmode() As String
        Get
            Return m_horizontalmode
        End Get
        Set(ByVal Value As String)
            m_horizontalmode = Value
        End Set
    End Property

    Private m_horizontalposition As String
    Public Property horizontalposition() As String
        Get
            Return m_horizontalposition
        End Get
        Set(ByVal Value As String)
            m_horizontalposition = Value
        End Set
    End Property

    Private m_horizontalscale As String
    Public Property horizontalscale() As String
        Get
            Return m_horizontalscale
        End Get
        Set(ByVal Value As String)
            m_horizontalscale = Value
        End Set
    End Property

    Private m_verticalposition As String
    Public Property verticalposition() As String
        Get
            Return m_verticalposition
        End Get
        Set(ByVal Value As String)
            m_verticalposition = Value
        End Set
    End Property

    Private m_verticalscale As String
    Public Property verticalscale() As String
        Get
            Return m_verticalscale
        End Get
        Set(ByVal Value As String)
            m_verticalscale = Value
        End Set
    End Property


    Private m_dsotype As String
    Public Property dsotype() As String
        Get
            Return m_dsotype
        End Get
        Set(ByVal Value As String)
            m_dsotype = Value
        End Set
    End Property

    Private m_triglevel As String
    Public Property triglevel() As String
        Get
            Return m_triglevel
        End Get
        Set(ByVal Value As String)
            m_triglevel = Value
        End Set
    End Property

    Private m_length As Int32
    ''' <summary>
    ''' Sets how many rows SaveToFile writes, independent of the size of data; it must not exceed
    ''' 25001, the entry count of data, and 0 or less writes the header only.
    ''' </summary>
    Public Property length() As Int32
        Get
            Return m_length
        End Get
        Set(ByVal Value As Int32)
            m_length = Value
        End Set
    End Property

    Private m_resolution As String
    Public Property resolution() As String
        Get
            Return m_resolution
        End Get
        Set(ByVal Value As String)
            m_resolution = Value
        End Set
    End Property


    Public Function SaveToFile(ByVal sFile As String) As Boolean
        ' Overwrites any existing file because append is False; ASCII encoding turns non-ASCII
        ' characters in the header strings into question marks.
        Dim wr As StreamWriter = New StreamWriter(sFile, False, System.Text.Encoding.ASCII)
        'create data  file

        ' Header
        wr.Write("Memory Length," + length.ToString + vbNewLine)
        wr.Write("Trigger Level," + triglevel + vbNewLine)
        ' String properties left unset concatenate as empty text, e.g. a Nothing channel yields
        ' the line Source,CH.
        wr.Write("Source,CH" + channel + vbNewLine)
        wr.Write("Vertical Units,V#" + vbNewLine)
        wr.Write("Vertical Scale," + verticalscale + vbNewLine)
        wr.Write("Vertical Position," + verticalposition + vbNewLine)
        wr.Write("Horizontal Unit,s#" + vbNewLine)
        wr.Write("Horizontal Scale," + horizontalscale + vbNewLine)
        wr.Write("Horizontal Position," + horizontalposition + vbNewLine)
        wr.Write("Horizontal Mode," + horizontalmode + vbNewLine)
        wr.Write("Sampling Period," + resolution + vbNewLine)
        wr.Write("Firmware," + firmwarever + vbNewLine)
        wr.Write("Time," + gettimestamp + vbNewLine)

        wr.Write("Waveform Data " + vbNewLine)

        ' Write data here
        Dim i As Int32 = 0
        ' Rows run from 0 to length - 1, each the index, a comma and data(i).ToString; with the
        ' constructor's values row 3 carries 1.5.
        For i = 0 To length - 1
            wr.Write(i.ToString + "," + data(i).ToString + vbNewLine)
        Next


        ' Closing flushes the buffered text and releases the file.
        wr.Close()

        Return True


    End Function


#End Region

End Class
