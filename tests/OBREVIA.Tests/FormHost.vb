Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs frmGDS as the program does, on a UI thread of its own, with the scope stand-in on COM3 in
''' the working directory when a personality is given. Tests act on the form through Invoke, as a
''' user would through its controls.
''' </summary>
Public NotInheritable Class FormHost
    Implements IDisposable

    Public Form As frmGDS
    Public Scope As ScopeSim.Scope
    Private m_thread As Thread

    Public Sub New(Optional ByVal personality As String = Nothing, Optional ByVal folder As String = Nothing)
        RunFromProgramFolder(folder)
        If personality IsNot Nothing Then Scope = StartScope(personality)
        Dim shown As New ManualResetEventSlim
        Dim failure As Exception = Nothing
        m_thread = New Thread(Sub()
                                  Try
                                      Form = New frmGDS
                                      ' Mono's file dialogs open in the last folder any program used, and if
                                      ' that is gone their accept button shows a message box instead.
                                      Form.dlgSave.InitialDirectory = IO.Path.GetTempPath()
                                      Form.dlgOpen.InitialDirectory = IO.Path.GetTempPath()
                                      AddHandler Form.Shown, Sub() shown.Set()
                                      Application.Run(Form)
                                  Catch ex As Exception
                                      failure = ex
                                      shown.Set()
                                  End Try
                              End Sub)
        m_thread.SetApartmentState(ApartmentState.STA)
        m_thread.IsBackground = True
        m_thread.Start()
        If Not shown.Wait(60000) Then Throw New TimeoutException("frmGDS was not shown")
        If failure IsNot Nothing Then Throw New InvalidOperationException("frmGDS failed", failure)
    End Sub

    ''' <summary>Starts the scope stand-in of the given personality on COM3 in the working directory.</summary>
    Public Shared Function StartScope(ByVal personality As String) As ScopeSim.Scope
        Dim sim As New ScopeSim.Scope(personality, "COM3", Environment.CurrentDirectory)
        sim.Verbose = False
        sim.Start()
        Return sim
    End Function

    ''' <summary>Runs frmGDS with the stand-in, scans as a user does and opens the tab at index.</summary>
    Public Shared Function OnTab(ByVal personality As String, ByVal index As Integer) As FormHost
        Dim h As New FormHost(personality)
        h.Scan()
        h.SelectTab(index)
        Return h
    End Function

    ''' <summary>
    ''' The test host was started as the SDK's testhost, so Application.StartupPath (the folder of
    ''' the first command-line argument), where the program and the driver look for their data
    ''' files (FWCMD-*.xml, ...), is not the program's folder. This makes it the tests' output
    ''' folder, which holds the program and its files (under Mono, which these tests run on), or
    ''' the folder given.
    ''' </summary>
    Public Shared Sub RunFromProgramFolder(Optional ByVal folder As String = Nothing)
        mono_runtime_set_main_args(1, {IO.Path.Combine(If(folder, AppDomain.CurrentDomain.BaseDirectory), "OBREVIA.exe")})
    End Sub

    <Runtime.InteropServices.DllImport("__Internal")>
    Private Shared Function mono_runtime_set_main_args(ByVal argc As Integer, ByVal argv As String()) As Integer
    End Function

    Public Function Ui(Of T)(ByVal f As Func(Of T)) As T
        Return CType(Form.Invoke(f), T)
    End Function

    Public Sub Ui(ByVal a As Action)
        Form.Invoke(a)
    End Sub

    ''' <summary>Clicks a control and waits for its handler.</summary>
    Public Sub Click(ByVal b As Button)
        Ui(Sub() b.PerformClick())
    End Sub

    ''' <summary>Clicks a control whose handler opens a modal dialog, without waiting for it.</summary>
    Public Sub ClickAsync(ByVal b As Button)
        Form.BeginInvoke(New Action(Sub() b.PerformClick()))
    End Sub

    Public Shared Sub WaitFor(ByVal cond As Func(Of Boolean), Optional ByVal seconds As Integer = 30)
        Dim t As Date = Now.AddSeconds(seconds)
        Do Until cond()
            If Now > t Then Throw New TimeoutException("condition not met in " & seconds & " s")
            Thread.Sleep(50)
        Loop
    End Sub

    ''' <summary>Waits for an open form of type T (a dialog the program shows) and returns it.</summary>
    Public Function Dialog(Of T As Form)(Optional ByVal seconds As Integer = 30) As T
        Dim found As T = Nothing
        WaitFor(Function()
                    found = Ui(Function() Application.OpenForms.OfType(Of T)().FirstOrDefault())
                    Return found IsNot Nothing
                End Function, seconds)
        Return found
    End Function

    ''' <summary>Scans for scopes as a user does, and waits for the list to fill.</summary>
    Public Sub Scan()
        Click(Form.pbScan)
    End Sub

    ''' <summary>
    ''' Waits for the open or save file dialog, types path as its file name and accepts it.
    ''' </summary>
    Public Sub AcceptFileDialog(ByVal path As String)
        Dim dlg As Form = FileDialog()
        Ui(Sub()
               Dim box As ComboBox = Nothing
               Dim find As Action(Of Control) = Sub(c)
                                                    For Each k As Control In c.Controls
                                                        If TypeOf k Is ComboBox AndAlso CType(k, ComboBox).DropDownStyle = ComboBoxStyle.DropDown Then box = CType(k, ComboBox)
                                                        find(k)
                                                    Next
                                                End Sub
               find(dlg)
               box.Text = path
               CType(dlg.AcceptButton, Button).PerformClick()
           End Sub)
    End Sub

    ''' <summary>Waits for the open or save file dialog and cancels it.</summary>
    Public Sub CancelFileDialog()
        Dim dlg As Form = FileDialog()
        Ui(Sub() CType(dlg.CancelButton, Button).PerformClick())
    End Sub

    ''' <summary>Waits for a message box the form's thread shows and closes it.</summary>
    Public Sub CloseMessageBox()
        Dim box As Form = Nothing
        WaitFor(Function()
                    box = Ui(Function() Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.GetType().Name = "MessageBoxForm"))
                    Return box IsNot Nothing
                End Function)
        Ui(Sub() box.Close())
    End Sub

    ''' <summary>Waits for the open or save file dialog and returns it.</summary>
    Private Function FileDialog() As Form
        Dim dlg As Form = Nothing
        WaitFor(Function()
                    dlg = Ui(Function() Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.GetType().Name = "DialogForm" AndAlso f.Visible))
                    Return dlg IsNot Nothing
                End Function)
        Return dlg
    End Function

    Public Sub SelectTab(ByVal index As Integer)
        Ui(Sub() Form.tabDSO.SelectedIndex = index)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            If Not Form.IsDisposed Then Form.BeginInvoke(New Action(Sub() Form.Close()))
            m_thread.Join(30000)
        Finally
            If Scope IsNot Nothing Then Scope.Dispose()
        End Try
    End Sub
End Class
