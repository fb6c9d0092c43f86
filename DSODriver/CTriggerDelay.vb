' Gets and sets delay-trigger settings through a CDSO, where each of the five properties maps to
' one TRIG_DEL_ key and every get or set is a single GetProperty or SetProperty call. Values
' travel as strings in both directions, and no unit or format checking happens here.
#Region " IMPORTS DECLARATIONS "

Imports System
#End Region
#Region " CLASS DECLARATIONS "

Public Class CTriggerDelay



    Private m_dso As CDSO

    Sub New(ByVal dso As CDSO)
        m_dso = dso
    End Sub

#End Region

#Region " CLASS PROPERTIES "


    ''' <summary>
    ''' time goes to TRIG_DEL_TIME; the others abbreviate their key, e.g. level to TRIG_DEL_LEV and
    ''' mode to TRIG_DEL_MOD.
    ''' </summary>
    Public Property time() As String
        Get
            time = m_dso.GetProperty("TRIG_DEL_TIME")
        End Get
        Set(ByVal Value As String)
            m_dso.SetProperty("TRIG_DEL_TIME", Value)
        End Set
    End Property

    Public Property triggerevent() As String
        Get
            triggerevent = m_dso.GetProperty("TRIG_DEL_EVEN")
        End Get
        Set(ByVal Value As String)
            m_dso.SetProperty("TRIG_DEL_EVEN", Value)
        End Set
    End Property

    Public Property level() As String
        Get
            level = m_dso.GetProperty("TRIG_DEL_LEV")
        End Get
        Set(ByVal Value As String)
            m_dso.SetProperty("TRIG_DEL_LEV", Value)
        End Set
    End Property

    Public Property mode() As String
        Get
            mode = m_dso.GetProperty("TRIG_DEL_MOD")
        End Get
        Set(ByVal Value As String)
            m_dso.SetProperty("TRIG_DEL_MOD", Value)
        End Set
    End Property

    Public Property type() As String
        Get
            type = m_dso.GetProperty("TRIG_DEL_TYP")
        End Get
        Set(ByVal Value As String)
            m_dso.SetProperty("TRIG_DEL_TYP", Value)
        End Set
    End Property

#End Region

End Class
