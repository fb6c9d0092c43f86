' Reads measurement values and sets measurement sources through a shared CDSO, with every property
' turning into one GetProperty or SetProperty call on a fixed string key. Nothing is cached here,
' so each read goes back to m_dso and each write is passed straight on. The single-source readings
' are read-only, while source and the delay group also accept values. Keys are fixed per property,
' so changing a key changes which CDSO setting the property reaches.
Imports System

Public Class CMeasure

    ''' <summary>
    ''' Held by reference from the constructor; every property relies on it, so a Nothing CDSO makes
    ''' the first property access throw.
    ''' </summary>
    Private m_dso As CDSO
    Private s As String
    Private iRet As Int32

    Sub New(ByVal dso As CDSO)
        m_dso = dso
    End Sub

    ''' <summary>
    ''' Read-write on the MEASURE_SOURCE key; the readings below use their own keys and do not send
    ''' this value along themselves.
    ''' </summary>
    Public Property source() As String
        Get
            source = m_dso.GetProperty("MEASURE_SOURCE")
        End Get
        Set(ByVal Value As String)
            m_dso.SetProperty("MEASURE_SOURCE", Value)
        End Set
    End Property

    ''' <summary>
    ''' Each read-only reading from here to period returns whatever string GetProperty gives for its
    ''' key, e.g. vpp for VPP and pduty for PDUT, with no parsing into numbers.
    ''' </summary>
    Public ReadOnly Property vpp() As String
        Get
            vpp = m_dso.GetProperty("VPP")
        End Get
    End Property

    Public ReadOnly Property vrms() As String
        Get
            vrms = m_dso.GetProperty("VRMS")
        End Get
    End Property
    Public ReadOnly Property vamplitude() As String
        Get
            vamplitude = m_dso.GetProperty("VAMP")
        End Get
    End Property
    Public ReadOnly Property vaverage() As String
        Get
            vaverage = m_dso.GetProperty("VAV")
        End Get
    End Property
    Public ReadOnly Property vhi() As String
        Get
            vhi = m_dso.GetProperty("VHI")
        End Get
    End Property
    Public ReadOnly Property vlo() As String
        Get
            vlo = m_dso.GetProperty("VLO")
        End Get
    End Property
    Public ReadOnly Property vmax() As String
        Get
            vmax = m_dso.GetProperty("VMAX")
        End Get
    End Property
    Public ReadOnly Property vmin() As String
        Get
            vmin = m_dso.GetProperty("VMIN")
        End Get
    End Property
    Public ReadOnly Property frequency() As String
        Get
            frequency = m_dso.GetProperty("FREQ")
        End Get
    End Property
    Public ReadOnly Property fall() As String
        Get
            fall = m_dso.GetProperty("FALL")
        End Get
    End Property
    Public ReadOnly Property nwidth() As String
        Get
            nwidth = m_dso.GetProperty("NWID")
        End Get
    End Property
    Public ReadOnly Property pwidth() As String
        Get
            pwidth = m_dso.GetProperty("PWID")
        End Get
    End Property
    Public ReadOnly Property pduty() As String
        Get
            pduty = m_dso.GetProperty("PDUT")
        End Get
    End Property
    Public ReadOnly Property period() As String
        Get
            period = m_dso.GetProperty("PER")
        End Get
    End Property



#Region "Delay Measure Only"
    ''' <summary>
    ''' Delay measurements take two sources, kept under MEASURE_SOURCE1 and MEASURE_SOURCE2 rather
    ''' than the MEASURE_SOURCE key used by source, so delay1 and source address different keys.
    ''' </summary>
    Public Property delay1() As String
        Get
            delay1 = m_dso.GetProperty("MEASURE_SOURCE1")
        End Get
        Set(ByVal Value As String)
            m_dso.SetProperty("MEASURE_SOURCE1", Value)
        End Set
    End Property

    Public Property delay2() As String
        Get
            delay2 = m_dso.GetProperty("MEASURE_SOURCE2")
        End Get
        Set(ByVal Value As String)
            m_dso.SetProperty("MEASURE_SOURCE2", Value)
        End Set
    End Property


    ''' <summary>
    ''' The eight delay properties from here on differ only in their key, each readable and
    ''' writable, with the key spelled as the property name in upper case, e.g. frfdelay uses
    ''' FRFDELAY.
    ''' </summary>
    Public Property fffdelay() As String
        Get
            fffdelay = m_dso.GetProperty("FFFDELAY")
        End Get
        Set(ByVal Value As String)
            m_dso.SetProperty("FFFDELAY", Value)
        End Set
    End Property

    Public Property frfdelay() As String
        Get
            frfdelay = m_dso.GetProperty("FRFDELAY")
        End Get
        Set(ByVal Value As String)
            m_dso.SetProperty("FRFDELAY", Value)
        End Set
    End Property

    Public Property ffrdelay() As String
        Get
            ffrdelay = m_dso.GetProperty("FFRDELAY")
        End Get
        Set(ByVal Value As String)
            m_dso.SetProperty("FFRDELAY", Value)
        End Set
    End Property

    Public Property frrdelay() As String
        Get
            frrdelay = m_dso.GetProperty("FRRDELAY")
        End Get
        Set(ByVal Value As String)
            m_dso.SetProperty("FRRDELAY", Value)
        End Set
    End Property


    Public Property lrrdelay() As String
        Get
            lrrdelay = m_dso.GetProperty("LRRDELAY")
        End Get
        Set(ByVal Value As String)
            m_dso.SetProperty("LRRDELAY", Value)
        End Set
    End Property

    Public Property lrfdelay() As String
        Get
            lrfdelay = m_dso.GetProperty("LRFDELAY")
        End Get
        Set(ByVal Value As String)
            m_dso.SetProperty("LRFDELAY", Value)
        End Set
    End Property

    Public Property lfrdelay() As String
        Get
            lfrdelay = m_dso.GetProperty("LFRDELAY")
        End Get
        Set(ByVal Value As String)
            m_dso.SetProperty("LFRDELAY", Value)
        End Set
    End Property


    Public Property lffdelay() As String
        Get
            lffdelay = m_dso.GetProperty("LFFDELAY")
        End Get
        Set(ByVal Value As String)
            m_dso.SetProperty("LFFDELAY", Value)
        End Set
    End Property

#End Region

End Class
