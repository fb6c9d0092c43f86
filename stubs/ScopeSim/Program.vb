' Stand-in for the oscilloscope, written for this project from the program's serial protocol.
' Console entry point:
'   mono ScopeSim.exe <1k|3k|2ka|200> [COMn] [dir]
' links COMn (default COM3) in dir (default: the current directory, which must be the program's
' working directory) to a new pseudo-terminal, prints every line it receives and answers as the
' chosen scope until Ctrl+C, SIGINT or SIGTERM. The program that opens the port needs
' LD_PRELOAD=<this folder>/ptyfix.so (built by this project's build on Linux).
Namespace ScopeSim

    Public Module Program

        Public Function Main(args As String()) As Integer
            If args.Length < 1 OrElse args.Length > 3 Then
                Console.Error.WriteLine("usage: ScopeSim <1k|3k|2ka|200> [COMn] [dir]")
                Return 2
            End If
            Dim done As New Threading.ManualResetEvent(False)
            AddHandler Console.CancelKeyPress, Sub(sender, e)
                                                   e.Cancel = True
                                                   done.Set()
                                               End Sub
            WatchSignals(done)
            Using sim As New Scope(args(0), If(args.Length > 1, args(1), "COM3"), If(args.Length > 2, args(2), Nothing))
                sim.Start()
                done.WaitOne()
                Console.WriteLine("ScopeSim: stopping")
            End Using
            Return 0
        End Function

        ' SIGINT and SIGTERM also stop it when it was started in the background by a script (such a
        ' shell starts it with SIGINT ignored, which Console.CancelKeyPress does not undo). Uses
        ' Mono.Posix when present, found at run time so the build needs no Mono assembly.
        Private Sub WatchSignals(done As Threading.ManualResetEvent)
            Try
                Const posix As String = ", Mono.Posix, Version=4.0.0.0, Culture=neutral, PublicKeyToken=0738eb9f132ed756"
                Dim sigType As Type = Type.GetType("Mono.Unix.UnixSignal" & posix)
                Dim numType As Type = Type.GetType("Mono.Unix.Native.Signum" & posix)
                If sigType Is Nothing OrElse numType Is Nothing Then Return
                Dim sigs As Array = Array.CreateInstance(sigType, 2)
                sigs.SetValue(Activator.CreateInstance(sigType, [Enum].ToObject(numType, 2)), 0)
                sigs.SetValue(Activator.CreateInstance(sigType, [Enum].ToObject(numType, 15)), 1)
                Dim waitAny As Reflection.MethodInfo = sigType.GetMethod("WaitAny", {sigs.GetType(), GetType(Integer)})
                Dim t As New Threading.Thread(Sub()
                                                  Dim isSet As Reflection.PropertyInfo = sigType.GetProperty("IsSet")
                                                  While Not done.WaitOne(0)
                                                      waitAny.Invoke(Nothing, {sigs, 500})
                                                      For Each s As Object In sigs
                                                          If CBool(isSet.GetValue(s)) Then done.Set()
                                                      Next
                                                  End While
                                              End Sub) With {.IsBackground = True}
                t.Start()
            Catch ex As Exception
                Console.Error.WriteLine("ScopeSim: no signal watch: " & ex.Message)
            End Try
        End Sub

    End Module

End Namespace
