#Region " IMPORTS DECLARATIONS "

Imports System
#End Region
#Region " CLASS DECLARATIONS "

''' <summary>
''' One command of the XML command set. CDSO.LoadCmd fills the fields, and the named properties
''' of CTimeBase, CMeasure and CTrigger reach the scope through it.
''' </summary>
Public Class CCommand

    Private m_dso As CDSO

    Public m_name As String
    Public m_cmd As String
    Public m_max As String
    Public m_min As String
    Public m_tip As String
    Public m_description As String
    Public m_valueset As New ArrayList

    Sub New(ByVal dso As CDSO)
        m_dso = dso
    End Sub

#End Region

#Region " CLASS METHODS "

    ''' <summary>
    ''' Queries the command; the reply line keeps its LF, which CDSO.GetProperty removes.
    ''' </summary>
    Public Function GetProperty() As String
        GetProperty = m_dso.SendCmd(m_cmd, True)
    End Function

    Public Function SetProperty(ByVal value As String) As Boolean
        m_dso.SendCmd(m_cmd & " " & value, False)
        SetProperty = True
    End Function

#End Region

End Class
