#Region " IMPORTS DECLARATIONS "

Imports System
#End Region
#Region " CLASS DECLARATIONS "

''' <summary>
''' Pulse trigger settings under TRIG_PULS_ keys. CTrigger creates this with its shared CDSO.
''' </summary>
Public Class CTriggerPulse


    ''' <summary>
    ''' This is set once by the constructor and never reassigned. Both properties read and write
    ''' through it, so they reflect the same CDSO state as any other holder of that instance.
    ''' </summary>
    Private m_dso As CDSO

    Sub New(ByVal dso As CDSO)
        m_dso = dso
    End Sub
#End Region

#Region " CLASS PROPERTIES "
    Public Property mode() As String
        Get
            mode = m_dso.GetProperty("TRIG_PULS_MOD")
        End Get
        Set(ByVal Value As String)
            ' The value reaches SetProperty unchanged, with no check of mode or time against
            ' allowed settings.
            m_dso.SetProperty("TRIG_PULS_MOD", Value)
        End Set
    End Property

    Public Property time() As String
        Get
            time = m_dso.GetProperty("TRIG_PULS_TIM")
        End Get
        Set(ByVal Value As String)
            m_dso.SetProperty("TRIG_PULS_TIM", Value)
        End Set
    End Property

#End Region

End Class
