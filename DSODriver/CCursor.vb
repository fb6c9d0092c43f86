#Region " IMPORTS DECLARATIONS "

Imports System
#End Region
#Region " CLASS DECLARATIONS "

''' <summary>
''' Cursor settings of the scope, reached through the CDSO passed in at construction.
''' </summary>
Public Class CCursor

    Private m_dso As CDSO

    Sub New(ByVal dso As CDSO)
        m_dso = dso
    End Sub

#End Region

End Class
