' Extends SerialPort with COM-number and Int32 wrappers over its settings and a polling Read(n)
' that waits for n bytes and copies them into rxBuf through the base Read. InputStream and
' InputStreamString expose that same buffer until the next Read replaces it. ClearInputBuffer is
' the one discard path, reached from InBufferCount = 0 and from PurgeBuffer.
#Region " IMPORTS DECLARATIONS "

Imports System
Imports System.IO.Ports
Imports System.Text
#End Region

#Region " CLASS DECLARATIONS "

Public Class CRS232
    Inherits SerialPort


#End Region

#Region " CLASS ENUM PARAMS "

    ''' <summary>
    ''' Values match System.IO.Ports.StopBits One and Two, so a member can be passed to StopBit as
    ''' its number.
    ''' </summary>
    Enum DataStopBit
        StopBit_1 = 1
        StopBit_2 = 2
    End Enum

    Enum DataParity
        Parity_None = 0
        Parity_Odd = 1
        Parity_Even = 2
        Parity_Mark = 3
    End Enum


#End Region

#Region " CLASS PROPERTIES "
    ''' <summary>
    ''' Holds the bytes from the last Read: Nothing before any Read, exactly iRead bytes after a
    ''' successful one and empty after a timeout.
    ''' </summary>
    Private rxBuf As Byte()

    Public ReadOnly Property InputStreamString As String

        Get
            ' Code page 1252 gives one character per byte, so the string is as long as the buffer.
            Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding(1252)
            If InputStream IsNot Nothing Then
                InputStreamString = enc.GetString(InputStream)

            Else
                InputStreamString = ""
            End If
        End Get
    End Property

    Public Property DataBit() As Int32
        Get
            DataBit = DataBits
        End Get
        Set(ByVal Value As Int32)
            DataBits = Value
        End Set
    End Property

    Public Property StopBit() As Int32
        Get
            StopBit = StopBits
        End Get
        Set(ByVal Value As Int32)
            ' The number is cast straight to StopBits, so 1 means One, 2 means Two and 0 is
            ' rejected by SerialPort.
            StopBits = CType(Value, StopBits)
        End Set
    End Property

    ''' <summary>
    ''' Maps to ReadTimeout, which the base Read uses; the wait loop in Read(iRead) has its own
    ''' limit and ignores it.
    ''' </summary>
    Public Property Timeout() As Int32
        Get
            Timeout = ReadTimeout
        End Get
        Set(ByVal Value As Int32)
            ReadTimeout = Value
        End Set
    End Property

    Public Property BufferSize() As Int32
        Get
            BufferSize = ReadBufferSize
        End Get
        Set(ByVal Value As Int32)
            ReadBufferSize = Value
        End Set
    End Property

    Public Property Port() As Int32
        Get
            Dim s As String

            s = Me.PortName
            ' The digits after "COM" are parsed, e.g. "COM12" gives 12.
            s = s.Substring(3)

            Port = CInt(s)

        End Get
        Set(ByVal Value As Int32)

            Me.PortName = ("COM" + Value.ToString())


        End Set
    End Property

    Public ReadOnly Property InputStream() As Byte()
        Get
            InputStream = rxBuf

        End Get
    End Property

    Public Property InBufferCount() As Int32
        Get
            InBufferCount = BytesToRead
        End Get
        Set(ByVal Value As Int32)
            ' Only 0 has an effect, discarding received bytes; any other value is ignored.
            If Value = 0 Then ClearInputBuffer()
        End Set
    End Property

    Public Property RxBufferThreshold() As Int32
        Get
            RxBufferThreshold = ReceivedBytesThreshold
        End Get
        Set(ByVal Value As Int32)
            Try
                ReceivedBytesThreshold = Value
            Catch ex As NotImplementedException
                ' Mono's SerialPort has no threshold; reads poll BytesToRead anyway.
            End Try
        End Set
    End Property

#End Region

#Region " CLASS METHODS "

    Public Overloads Function Read(ByVal iRead As Int32) As Int32
        Dim i As Int32 = 0

        Try

            ReDim rxBuf(iRead - 1)

            Do Until BytesToRead >= iRead
                i = i + 1
                Threading.Thread.Sleep(1)
                ' Gives up after iRead * 1000 sleeps of at least 1 ms each, e.g. 8 bytes wait 8 s
                ' or more, with an empty buffer: nothing is read and the result is 0.
                If i > (iRead * 1000) Then
                    ReDim rxBuf(-1)
                    Exit Do
                End If
            Loop

            If rxBuf.Length > 0 Then

                Read(rxBuf, 0, iRead)
            End If

            ' On success this equals iRead, e.g. 8 for an 8-byte request; an iRead of 0 returns 0
            ' at once because BytesToRead >= 0 holds immediately.
            Read = rxBuf.Length

        Catch ex As Exception
            ' Any exception, such as a negative iRead failing the ReDim or a closed port failing
            ' BytesToRead, leaves the result at its default of 0.
            Dim s As String = ex.Message
        End Try

    End Function

    Public Function IsPortAvailable(ByVal iPort As Int32) As Boolean
        Dim s As String
        Dim bRet As Boolean = False
        Try
            For Each s In SerialPort.GetPortNames
                ' Equals is case-sensitive, so only names spelled COMn in upper case match, e.g.
                ' iPort 5 matches COM5.
                If s.Equals(("COM" & iPort)) Then

                    bRet = True

                End If
            Next

            ' Mono lists device paths, never COMn; there Port opens "COMn" in the working directory.
            IsPortAvailable = bRet Or IO.File.Exists("COM" & iPort)
        Catch
            IsPortAvailable = False
        End Try

    End Function

    Public Sub ClearInputBuffer()
        ' A port whose device is gone (unplugged) has nothing left to discard.
        Try
            ' DiscardInBuffer throws on a closed port, hence the IsOpen check.
            If IsOpen Then DiscardInBuffer()
        Catch ex As IO.IOException
        End Try
    End Sub

    Public Sub PurgeBuffer()
        ClearInputBuffer()
    End Sub


#End Region

End Class
