Public Class ApiTests
    <Fact>
    Public Sub J1_ApiVer_gives_the_version_and_name()
        Dim ver As Object = Nothing, adi As Object = Nothing
        Call New SigXlsFx.AppApi().ApiVer(ver, adi)
        Assert.Matches("^\d+\.\d+\.\d+\.\d+$", CStr(ver))
        Assert.Equal("SigXlsFx", adi)
    End Sub

    <Fact>
    Public Sub J4_XlsCmpOk_makes_the_window_and_its_grid()
        Sta(Sub()
                Dim ok As Object = 0
                Call New SigXlsFx.AppApi().XlsCmpOk(ok)
                Assert.Equal(1, ok)
            End Sub)
    End Sub

    <Fact>
    Public Sub J5_XlsVer_opens_the_window_on_the_host_files_and_returns_when_closed()
        Sta(Sub()
                Dim api As New SigXlsFx.AppApi, shown As String = Nothing
                api.RegObCbk(New SigXlsHost.HostCbk(Samples()))
                Using New Dialogs(Sub(f)
                                      Dim v As SigXlsFx.SigXls_Ver = f
                                      shown = v.cbFic.Text & "/" & v.xlsVis.ActiveSheet.Name & "/" & v.Icon.Width
                                      f.Close()
                                  End Sub)
                    api.XlsVer("")
                End Using
                Assert.Equal("[EMP] Balancete/Balancete/16", shown)
            End Sub)
    End Sub
End Class
