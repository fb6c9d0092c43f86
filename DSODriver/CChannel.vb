#Region " IMPORTS DECLARATIONS "

Imports System
#End Region
#Region " CLASS DECLARATIONS "

''' <summary>
''' Settings of one input channel (1 to 4), reached through the CDSO passed in at construction.
''' </summary>
Public Class CChannel

    Private m_dso As CDSO
    Private m_iCH As Int32

    Sub New(ByVal dso As CDSO, ByVal iCH As Int32)
        m_dso = dso
        m_iCH = iCH
    End Sub

#End Region

End Class
