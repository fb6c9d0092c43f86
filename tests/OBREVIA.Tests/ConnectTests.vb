Public Class ConnectTests

    ''' <summary>
    ''' Scan lists the stand-in's identity line; selecting it fills model, serial and firmware and
    ''' sets the driver's family. The 2KA is found through its registry key.
    ''' </summary>
    <Fact>
    Public Sub ScanListsTheScopeAndSelectingItSetsItsFamily()
        Using h As New FormHost("2ka")
            h.Scan()
            Assert.Equal(h.Scope.Idn.Replace(" ", ""), h.Ui(Function() CStr(h.Form.listDSO.Items(0))))
            Assert.Equal("Model Name : " & h.Scope.Model, h.Ui(Function() h.Form.lblModel.Text))
            Assert.Equal("Serial No. : " & h.Scope.Serial, h.Ui(Function() h.Form.lblSerial.Text))
            Assert.Equal(DSODriver.CDSO.DSOType.DSO2KA4H, h.Form.g_DSO.getDSOType())
            Assert.Equal(3, h.Form.g_iSelectDSO)

            ' With the scope gone, a scan lists the message only, and clicking it changes nothing.
            h.Scope.Stop()
            h.Scan()
            Assert.Equal(0, h.Form.g_iSelectDSO)
            h.Ui(Sub() h.Form.listDSO.SelectedIndex = 0)
            Assert.Equal("Serial No. : " & h.Scope.Serial, h.Ui(Function() h.Form.lblSerial.Text))
        End Using
    End Sub

    <Fact>
    Public Sub ScanWithoutAScopeSaysNotConnected()
        Using h As New FormHost()
            h.Scan()
            Assert.Equal(New String() {"DSO not connected"}, h.Ui(Function() h.Form.listDSO.Items.Cast(Of String)().ToArray()))
            Assert.Equal(0, h.Form.g_iSelectDSO)
        End Using
    End Sub
End Class
