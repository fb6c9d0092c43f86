' Gets and sets timebase settings through a CDSO under the keys DELAY, SCALE and SWE, forwarding
' each access with no caching.
#Region " IMPORTS DECLARATIONS "

Imports System
#End Region
#Region " CLASS DECLARATIONS "

Public Class CTimeBase

    Private m_dso As CDSO
    Private s As String
    Private iRet As Int32

    Private window As CTimeBaseWindow

    Sub New(ByVal dso As CDSO)
        m_dso = dso

        ' The window settings get their own CTimeBaseWindow on the same CDSO, so both objects
        ' address one device through separate keys.
        window = New CTimeBaseWindow(m_dso)

    End Sub

#End Region

#Region " CLASS PROPERTIES "
    Public Property delay() As String
        Get
            delay = m_dso.GetProperty("DELAY")
        End Get
        Set(ByVal Value As String)
            m_dso.SetProperty("DELAY", Value)
        End Set
    End Property


    Public Property scale() As String
        Get
            scale = m_dso.GetProperty("SCALE")
        End Get
        Set(ByVal Value As String)
            m_dso.SetProperty("SCALE", Value)
        End Set
    End Property

    Public Property sweep() As String
        Get
            sweep = m_dso.GetProperty("SWE")
        End Get
        Set(ByVal Value As String)
            m_dso.SetProperty("SWE", Value)
        End Set
    End Property

#End Region

End Class
