' Stand-in for the Bytescout screen capturing library, written for this project from the
' program's calls (frmGDS.CommandListAndImage.vb pbRec_Click / pbRecStop_Click, frmGDS.LongMemoryAndLA.vb frmGDS_Move).
' Only the members the program calls are here. Run grabs the capture rectangle from the screen
' a few times a second; Stop writes the frames to OutputFileName as a Motion JPEG stream (one
' JPEG image after another), a plain video format that common players read.
' RegistrationName and RegistrationKey are held only; the stand-in checks no licence.
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Threading

Namespace BytescoutScreenCapturingLib

    Public Enum CaptureAreaType
        catRegion
    End Enum

    Public Class Capturer
        Public Property OutputFileName As String
        Public Property CaptureMouseCursor As Boolean
        Public Property CapturingType As CaptureAreaType
        Public Property RegistrationName As String
        Public Property RegistrationKey As String
        Public Property CaptureRectLeft As Integer
        Public Property CaptureRectTop As Integer
        Public Property CaptureRectWidth As Integer
        Public Property CaptureRectHeight As Integer

        Private m_frames As New List(Of Byte())
        Private m_thread As Thread
        Private m_bRun As Boolean

        Public Sub Run()
            m_frames.Clear()
            m_bRun = True
            m_thread = New Thread(AddressOf Grab)
            m_thread.IsBackground = True
            m_thread.Start()
        End Sub

        Public Sub [Stop]()
            If m_thread Is Nothing Then Exit Sub
            m_bRun = False
            m_thread.Join()
            m_thread = Nothing
            Using fs As New FileStream(OutputFileName, FileMode.Create)
                SyncLock m_frames
                    For Each frame As Byte() In m_frames
                        fs.Write(frame, 0, frame.Length)
                    Next
                End SyncLock
            End Using
        End Sub

        Private Sub Grab()
            Do
                Try
                    Using bmp As New Bitmap(Math.Max(CaptureRectWidth, 1), Math.Max(CaptureRectHeight, 1))
                        Using g As Graphics = Graphics.FromImage(bmp)
                            g.CopyFromScreen(CaptureRectLeft, CaptureRectTop, 0, 0, bmp.Size)
                        End Using
                        Using ms As New MemoryStream
                            bmp.Save(ms, ImageFormat.Jpeg)
                            SyncLock m_frames
                                m_frames.Add(ms.ToArray())
                            End SyncLock
                        End Using
                    End Using
                Catch ex As Exception
                    ' A frame that cannot be grabbed is left out.
                End Try
                Thread.Sleep(200)
            Loop While m_bRun
        End Sub
    End Class

End Namespace
