' Gets and sets video-trigger settings through a CDSO, each of the four properties passing a fixed
' TRIG_VID_ key straight to GetProperty or SetProperty with no caching or checking of the string.
#Region " IMPORTS DECLARATIONS "

Imports System
#End Region
#Region " CLASS DECLARATIONS "

Public Class CTriggerVideo


    Private m_dso As CDSO

    Sub New(ByVal dso As CDSO)
        m_dso = dso
    End Sub


#End Region

#Region " CLASS PROPERTIES "
    Public Property field() As String
        Get
            field = m_dso.GetProperty("TRIG_VID_FIEL")
        End Get
        Set(ByVal Value As String)
            m_dso.SetProperty("TRIG_VID_FIEL", Value)
        End Set
    End Property

    ''' <summary>
    ''' The line value stays a string here, so a line number is sent and returned as text, not as a
    ''' number.
    ''' </summary>
    Public Property line() As String
        Get
            line = m_dso.GetProperty("TRIG_VID_LIN")
        End Get
        Set(ByVal Value As String)
            m_dso.SetProperty("TRIG_VID_LIN", Value)
        End Set
    End Property

    Public Property polarity() As String
        Get
            polarity = m_dso.GetProperty("TRIG_VID_POL")
        End Get
        Set(ByVal Value As String)
            m_dso.SetProperty("TRIG_VID_POL", Value)
        End Set
    End Property

    Public Property type() As String
        Get
            type = m_dso.GetProperty("TRIG_VID_TYP")
        End Get
        Set(ByVal Value As String)
            m_dso.SetProperty("TRIG_VID_TYP", Value)
        End Set
    End Property
#End Region

End Class
