' Stand-in for the oscilloscope, written for this project from the program's serial protocol.
' This file is its serial port: a pseudo-terminal (libc through P/Invoke, Linux/Mono only) whose
' slave side is linked as COMn in the program's working directory, where CRS232 opens PortName
' "COMn" as a relative path. The stand-in keeps its own slave descriptor open, so the master never
' reads EIO while the program has the port closed.
Imports System.IO
Imports System.Runtime.InteropServices

Namespace ScopeSim

    Friend NotInheritable Class Pty
        Private Const O_RDWR As Integer = 2, O_NOCTTY As Integer = &H100, O_NONBLOCK As Integer = &H800
        Private Const F_GETFL As Integer = 3, F_SETFL As Integer = 4, TCSANOW As Integer = 0, TCIFLUSH As Integer = 0
        Private Const POLLIN As Short = 1, POLLOUT As Short = 4

        <StructLayout(LayoutKind.Sequential)>
        Private Structure PollFd
            Public Fd As Integer
            Public Events As Short
            Public REvents As Short
        End Structure

        <DllImport("libc", SetLastError:=True)> Private Shared Function posix_openpt(flags As Integer) As Integer
        End Function
        <DllImport("libc", SetLastError:=True)> Private Shared Function grantpt(fd As Integer) As Integer
        End Function
        <DllImport("libc", SetLastError:=True)> Private Shared Function unlockpt(fd As Integer) As Integer
        End Function
        <DllImport("libc", SetLastError:=True)> Private Shared Function ptsname(fd As Integer) As IntPtr
        End Function
        <DllImport("libc", SetLastError:=True, EntryPoint:="open")> Private Shared Function sys_open(path As String, flags As Integer) As Integer
        End Function
        <DllImport("libc", EntryPoint:="close")> Private Shared Function sys_close(fd As Integer) As Integer
        End Function
        <DllImport("libc", SetLastError:=True, EntryPoint:="read")> Private Shared Function sys_read(fd As Integer, buf As Byte(), count As IntPtr) As IntPtr
        End Function
        <DllImport("libc", SetLastError:=True, EntryPoint:="write")> Private Shared Function sys_write(fd As Integer, buf As IntPtr, count As IntPtr) As IntPtr
        End Function
        <DllImport("libc", SetLastError:=True)> Private Shared Function poll(<[In], Out> fds As PollFd(), nfds As UInteger, timeout As Integer) As Integer
        End Function
        <DllImport("libc", SetLastError:=True)> Private Shared Function fcntl(fd As Integer, cmd As Integer, arg As Integer) As Integer
        End Function
        ' termios is handled as an opaque buffer, larger than glibc's 60-byte struct termios.
        <DllImport("libc", SetLastError:=True)> Private Shared Function tcgetattr(fd As Integer, termios As Byte()) As Integer
        End Function
        <DllImport("libc")> Private Shared Sub cfmakeraw(termios As Byte())
        End Sub
        <DllImport("libc", SetLastError:=True)> Private Shared Function tcsetattr(fd As Integer, action As Integer, termios As Byte()) As Integer
        End Function
        <DllImport("libc", SetLastError:=True)> Private Shared Function tcflush(fd As Integer, queue As Integer) As Integer
        End Function
        <DllImport("libc", SetLastError:=True)> Private Shared Function symlink(target As String, linkpath As String) As Integer
        End Function
        <DllImport("libc", SetLastError:=True)> Private Shared Function unlink(path As String) As Integer
        End Function
        <DllImport("libc", SetLastError:=True)> Private Shared Function readlink(path As String, buf As Byte(), size As IntPtr) As IntPtr
        End Function

        Public ReadOnly SlavePath As String
        Public ReadOnly LinkPath As String
        Private m_master As Integer = -1
        Private m_slave As Integer = -1

        ''' <summary>Opens a pty, puts its slave in raw mode and links it at linkPath.</summary>
        Public Sub New(linkPath As String)
            Me.LinkPath = linkPath
            Try
                m_master = posix_openpt(O_RDWR Or O_NOCTTY)
                If m_master < 0 Then Throw Fail("posix_openpt")
                If grantpt(m_master) <> 0 Then Throw Fail("grantpt")
                If unlockpt(m_master) <> 0 Then Throw Fail("unlockpt")
                SlavePath = Marshal.PtrToStringAnsi(ptsname(m_master))
                m_slave = sys_open(SlavePath, O_RDWR Or O_NOCTTY)
                If m_slave < 0 Then Throw Fail("open " & SlavePath)
                Dim tio(255) As Byte
                If tcgetattr(m_slave, tio) <> 0 Then Throw Fail("tcgetattr")
                cfmakeraw(tio)
                If tcsetattr(m_slave, TCSANOW, tio) <> 0 Then Throw Fail("tcsetattr")
                fcntl(m_master, F_SETFL, fcntl(m_master, F_GETFL, 0) Or O_NONBLOCK)
                ' A stale link from an earlier run is replaced; any other file is left alone.
                If LinkTarget(linkPath) IsNot Nothing Then
                    unlink(linkPath)
                ElseIf File.Exists(linkPath) OrElse Directory.Exists(linkPath) Then
                    Throw New IOException(linkPath & " exists and is not a symbolic link")
                End If
                If symlink(SlavePath, linkPath) <> 0 Then Throw Fail("symlink " & linkPath)
            Catch
                Close()
                Throw
            End Try
        End Sub

        Private Shared Function Fail(what As String) As IOException
            Return New IOException(what & " failed (errno " & Marshal.GetLastWin32Error() & ")")
        End Function

        Private Shared Function LinkTarget(path As String) As String
            Dim buf(4095) As Byte
            Dim n As Integer = readlink(path, buf, New IntPtr(buf.Length)).ToInt32()
            If n < 0 Then Return Nothing
            Return Text.Encoding.UTF8.GetString(buf, 0, n)
        End Function

        ''' <summary>Waits up to ms for input (and, if asked, for room to write).</summary>
        Public Sub Wait(wantWrite As Boolean, ms As Integer, ByRef canRead As Boolean, ByRef canWrite As Boolean)
            Dim fds(0) As PollFd
            fds(0).Fd = m_master
            fds(0).Events = If(wantWrite, POLLIN Or POLLOUT, POLLIN)
            canRead = False
            canWrite = False
            If poll(fds, 1, ms) > 0 Then
                canRead = (fds(0).REvents And POLLIN) <> 0
                canWrite = (fds(0).REvents And POLLOUT) <> 0
                ' Anything else (an error or hang-up) is treated as "nothing yet".
                If Not canRead AndAlso Not canWrite Then Threading.Thread.Sleep(ms)
            End If
        End Sub

        ''' <summary>Reads what the program wrote; 0 when nothing is there.</summary>
        Public Function Read(buf As Byte()) As Integer
            Dim n As Integer = sys_read(m_master, buf, New IntPtr(buf.Length)).ToInt32()
            Return Math.Max(n, 0)
        End Function

        ''' <summary>Writes toward the program; returns the count taken (0 when the pty is full).</summary>
        Public Function Write(buf As Byte(), offset As Integer, count As Integer) As Integer
            Dim h As GCHandle = GCHandle.Alloc(buf, GCHandleType.Pinned)
            Try
                Dim n As Integer = sys_write(m_master, h.AddrOfPinnedObject() + offset, New IntPtr(count)).ToInt32()
                Return Math.Max(n, 0)
            Finally
                h.Free()
            End Try
        End Function

        ''' <summary>Drops the bytes queued toward the program that it has not read yet.</summary>
        Public Sub DiscardUnread()
            tcflush(m_slave, TCIFLUSH)
        End Sub

        Public Sub Close()
            If SlavePath IsNot Nothing AndAlso LinkTarget(LinkPath) = SlavePath Then unlink(LinkPath)
            If m_slave >= 0 Then sys_close(m_slave)
            If m_master >= 0 Then sys_close(m_master)
            m_slave = -1
            m_master = -1
        End Sub
    End Class

End Namespace
