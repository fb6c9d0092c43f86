Imports System.Reflection
Imports System.Threading

Public Class StartTests

    ''' <summary>
    ''' The program's own start (the entry point the compiler makes for the startup form) creates
    ''' frmGDS with its six tabs and the captions from FWUI.xml, and the window closes.
    ''' </summary>
    <Fact>
    Public Sub ProgramStartsShowsItsTabsAndCloses()
        Dim main As MethodInfo = GetType(frmGDS).GetMethod("Main", BindingFlags.Static Or BindingFlags.Public Or BindingFlags.NonPublic)
        Dim t As New Thread(Sub() main.Invoke(Nothing, If(main.GetParameters().Length = 0, Nothing, New Object() {New String() {}})))
        t.SetApartmentState(ApartmentState.STA)
        t.Start()
        Dim frm As frmGDS = Nothing
        FormHost.WaitFor(Function()
                             frm = Application.OpenForms.OfType(Of frmGDS)().FirstOrDefault()
                             Return frm IsNot Nothing AndAlso frm.IsHandleCreated AndAlso frm.Visible
                         End Function, 60)
        Dim pages As String() = CType(frm.Invoke(Function() frm.tabDSO.TabPages.Cast(Of TabPage)().Select(Function(p) p.Name).ToArray()), String())
        Assert.Equal({"pageConnect", "pageDisplay", "pageData", "pageCommand", "pageLM", "pageLA"}, pages)
        Assert.Equal("OBREVIA", CStr(frm.Invoke(Function() frm.Text)))
        Assert.Equal("Scan", CStr(frm.Invoke(Function() frm.ttFVC.GetToolTip(frm.pbScan))))
        Assert.Equal("Save measurements", CStr(frm.Invoke(Function() frm.pbSaveAsTxt.Text)))
        frm.BeginInvoke(New Action(Sub() frm.Close()))
        Assert.True(t.Join(30000))
    End Sub
End Class
