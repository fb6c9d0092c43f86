#Region " IMPORTS DECLARATIONS "

Imports System


#End Region
#Region " CLASS DECLARATIONS "

''' <summary>
''' Trigger settings under TRIG_ keys. Delay, video and pulse settings live in their own classes
''' with longer prefixes.
''' </summary>
Public Class CTrigger


    ''' <summary>
    ''' Every property below passes straight through to this object. A get calls GetProperty and a
    ''' set calls SetProperty with a fixed key. Nothing is cached here, so two reads can differ if
    ''' the state behind CDSO changes between them.
    ''' </summary>
    Private m_dso As CDSO

    Private delay As CTriggerDelay
    Private video As CTriggerVideo
    Private pulse As CTriggerPulse

    Private s, sRet As String


    Sub New(ByVal dso As CDSO)
        ' m_dso must be assigned before the three sub-objects are built, because they receive it
        ' as their argument. Reversing the order would hand each of them Nothing. No Nothing check
        ' is made on dso.
        m_dso = dso

        ' All three share m_dso, so each one reads and writes through the same CDSO as this class.
        delay = New CTriggerDelay(m_dso)
        video = New CTriggerVideo(m_dso)
        pulse = New CTriggerPulse(m_dso)
    End Sub


#End Region

#Region " CLASS PROPERTIES "

    ''' <summary>
    ''' Like every property here, the value passes through as a string with no range or format check
    ''' in this class.
    ''' </summary>
    Public Property holdoff() As String
        Get
            holdoff = m_dso.GetProperty("TRIG_HOLDOFF")
        End Get
        Set(ByVal Value As String)
            m_dso.SetProperty("TRIG_HOLDOFF", Value)
        End Set
    End Property

    Public Property autolevel() As String
        Get
            ' Key stems are abbreviated and do not always match the property name, e.g. autolevel
            ' uses TRIG_AUT and couple uses TRIG_COUP, so search by the key string when tracing a
            ' setting into CDSO.
            autolevel = m_dso.GetProperty("TRIG_AUT")
        End Get
        Set(ByVal Value As String)
            m_dso.SetProperty("TRIG_AUT", Value)
        End Set
    End Property

        Public Property source() As String
        Get
            source = m_dso.GetProperty("TRIG_SOUR")
        End Get
            Set(ByVal Value As String)
            ' Nothing and empty strings are forwarded as well, so any handling of them falls to
            ' CDSO.
            m_dso.SetProperty("TRIG_SOUR", Value)
        End Set
        End Property

    Public Property slope() As String
        Get
            slope = m_dso.GetProperty("TRIG_SLOP")
        End Get
        Set(ByVal Value As String)
            m_dso.SetProperty("TRIG_SLOP", Value)
        End Set
    End Property

    Public Property nrej() As String
        Get
            nrej = m_dso.GetProperty("TRIG_NREJ")
        End Get
        Set(ByVal Value As String)
            m_dso.SetProperty("TRIG_NREJ", Value)
        End Set
    End Property

    ''' <summary>
    ''' rej and nrej use separate keys (TRIG_REJ and TRIG_NREJ), so setting one does not touch the
    ''' other from this class.
    ''' </summary>
    Public Property rej() As String
        Get
            rej = m_dso.GetProperty("TRIG_REJ")
        End Get
        Set(ByVal Value As String)
            m_dso.SetProperty("TRIG_REJ", Value)
        End Set
    End Property

    Public Property frequency() As String
        Get
            frequency = m_dso.GetProperty("TRIG_FREQ")
        End Get
        Set(ByVal Value As String)
            m_dso.SetProperty("TRIG_FREQ", Value)
        End Set
    End Property

    Public Property couple() As String
        Get
            couple = m_dso.GetProperty("TRIG_COUP")
        End Get
        Set(ByVal Value As String)
            m_dso.SetProperty("TRIG_COUP", Value)
        End Set
    End Property

    Public Property mode() As String
        Get
            mode = m_dso.GetProperty("TRIG_MOD")
        End Get
        Set(ByVal Value As String)
            m_dso.SetProperty("TRIG_MOD", Value)
        End Set
    End Property

    Public Property level() As String
        Get
            ' The level comes back as text, so a caller that needs a number must parse the
            ' returned string itself.
            level = m_dso.GetProperty("TRIG_LEV")
        End Get
        Set(ByVal Value As String)
            m_dso.SetProperty("TRIG_LEV", Value)
        End Set
    End Property

    Public Property type() As String
        Get
            type = m_dso.GetProperty("TRIG_TYP")
        End Get
        Set(ByVal Value As String)
            m_dso.SetProperty("TRIG_TYP", Value)
        End Set
    End Property

#End Region

End Class
