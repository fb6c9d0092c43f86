' Holds a captured Bitmap with a window title and can write it to a file or show it in a modal
' window. readimage must be set before SaveToFile; Show with no bitmap displays an empty window.
#Region " IMPORTS DECLARATIONS "

Imports System
Imports System.Drawing
Imports System.Windows.Forms
#End Region
#Region " CLASS DECLARATIONS "

Public Class CWaveImage


#End Region

#Region " CLASS PROPERTIES "

    Private m_bInkSave As Boolean = False
    Private m_sFormat As String = "BMP"
    Private m_sFormText As String
    Private m_bmp As Bitmap

    Public Property formtext() As String
        Get
            Return m_sFormText
        End Get
        Set(ByVal value As String)
            m_sFormText = value
        End Set
    End Property


    Public Property inksaved() As Boolean
        Get
            Return m_bInkSave
        End Get
        Set(ByVal value As Boolean)
            m_bInkSave = value
        End Set
    End Property




    Public Property readimage() As Bitmap
        Get
            Return m_bmp
        End Get
        Set(ByVal value As Bitmap)
            m_bmp = value
        End Set
    End Property


#End Region

#Region " CLASS METHODS "

    Public Function SaveToFile(ByVal strFile As String) As Boolean
        ' A Nothing bitmap throws here, and any save error propagates, so True only ever reports a
        ' save that finished.
        m_bmp.Save(strFile)

        Return True
    End Function

    Public Function Show() As Boolean



        Dim frm As Form = New Form()
        Dim pic As PictureBox = New PictureBox()

        pic.Image = m_bmp
        pic.SizeMode = PictureBoxSizeMode.AutoSize
        frm.Controls.Add(pic)
        frm.Text = formtext
        frm.AutoSize = True
        ' ShowDialog blocks until the window closes; Dispose follows because a form shown modally
        ' is not disposed on closing.
        frm.ShowDialog()
        frm.Dispose()

        Return True
    End Function


#End Region

End Class
