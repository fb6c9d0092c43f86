' Gets and sets window timebase settings through a CDSO, using WIND_SCALE and WIND_DEL so they
' stay apart from the SCALE and DELAY keys of CTimeBase.
#Region " IMPORTS DECLARATIONS "

Imports System
#End Region
#Region " CLASS DECLARATIONS "

Public Class CTimeBaseWindow


    Private m_dso As CDSO
    Private s As String

    ''' <summary>
    ''' CTimeBase builds one with its own CDSO.
    ''' </summary>
    Sub New(ByVal dso As CDSO)
        m_dso = dso
    End Sub



#End Region

#Region " CLASS PROPERTIES "


    Public Property scale() As String
        Get
            scale = m_dso.GetProperty("WIND_SCALE")
        End Get
        Set(ByVal Value As String)
            m_dso.SetProperty("WIND_SCALE", Value)
        End Set
    End Property

    Public Property delay() As String
        Get
            delay = m_dso.GetProperty("WIND_DEL")
        End Get
        Set(ByVal Value As String)
            m_dso.SetProperty("WIND_DEL", Value)
        End Set
    End Property
#End Region

End Class
