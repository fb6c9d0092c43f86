Option Explicit On

Imports DSO32
Imports Microsoft.VisualBasic.FileIO
Imports Microsoft.VisualBasic.Interaction
Imports System.IO

Partial Public Class frmGDS


    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' VB array sizes are upper bounds, so g_strMsg holds 101 entries (0 to 100).
    ''' </summary>
    Dim g_strMsg(100) As String
    Dim iDSOPort(10) As Integer
    Dim g_PlotXRange(11) As XRange
    ''' <summary>
    ''' This allocates 2,000,001 Doubles (2,000,001 × 8 = 16,000,008 bytes) for every form instance.
    ''' </summary>
    Dim g_dData(2000000), g_dYPlotPos(10) As Double
    ''' <summary>
    ''' This holds 17 slots (0 to 16), one more than the 16 default positions.
    ''' </summary>
    Dim g_LAPos(16) As String
    Dim msgList As ArrayList = New ArrayList()
    Public Sub New()
        ' This runs before InitializeComponent, so no control exists yet. Nothing here may touch
        ' the form's controls.
        If IsWin7() = True Then
            Dim strFile As String
            strFile = Application.StartupPath() & "\Encoder_en.exe"
            If (FileSystem.FileExists(strFile)) Then
                ' Shell returns at once because Wait is False, so the constructor never waits for
                ' the program. The process ID Shell returns is discarded, so this form does not
                ' track the process or close it.
                Call Shell(strFile, AppWinStyle.Hide, False)
            End If
        End If

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        InitialFVC()
        InitLA()
    End Sub

    ''' <summary>
    ''' LA.dat 存储的是5的倍数，即5,10,15,20,25,30,35,40,45,50,55,60,65,70,75,80，一共16个数值
    ''' </summary>
    Private Sub InitLA()
        Dim strFileName As String
        strFileName = Application.StartupPath & "\LA.dat"
        ' An existing LA.dat is never overwritten, so saved positions survive restarts. Only a
        ' missing file gets the defaults.
        If Not File.Exists(strFileName) Then
            Dim ser As New Runtime.Serialization.Formatters.Binary.BinaryFormatter
            ' If the startup folder cannot be written, File.Create throws and the defaults are
            ' kept in g_LAPos for this run instead, which ReadLAPos and WriteLAPos then use.
            Try
                Using fs As FileStream = File.Create(strFileName)
                    ' The whole list is serialized as one String, not as 16 numbers. A reader must
                    ' deserialize a String and split it on commas.
                    ser.Serialize(fs, "5,10,15,20,25,30,35,40,45,50,55,60,65,70,75,80")
                End Using
            Catch ex As Exception
                g_LAPos = Split("5,10,15,20,25,30,35,40,45,50,55,60,65,70,75,80", ",")
            End Try
        End If
        ' This is set whether the file was just created or already existed.
        g_LAActive = True
    End Sub

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' When disposing is False the call comes from finalization, and other managed objects must
        ' not be touched.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub


End Class
