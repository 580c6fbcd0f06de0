''' <summary>
''' Tests the late-bound entry points of SigXlsFx.AppApi, passing Object variables so that each
''' ByRef output can be checked after the call. Most calls need a host callback registered first
''' through RegObCbk. Before that, DocPath and CalcExp fall back to the input or to an empty
''' failure. Tests that open windows run inside Sta, and a Dialogs watcher answers or closes each
''' new form, so that blocking calls such as XlsVer and MsgDbg return. Recorder acts as a host with
''' only three file callbacks, which shows that calls are forwarded in order to whatever object was
''' registered last.
''' </summary>
Public Class ApiTests
    <Fact>
    Public Sub ApiVer_gives_the_version_and_name()
        Dim ver As Object = Nothing, adi As Object = Nothing
        Call New SigXlsFx.AppApi().ApiVer(ver, adi)
        ' ApiVer fills both ByRef arguments: a four-part dotted version and the program name.
        Assert.Matches("^\d+\.\d+\.\d+\.\d+$", CStr(ver))
        Assert.Equal("SigXlsFx", adi)
    End Sub

    <Fact>
    Public Sub XlsCmpOk_makes_the_window_and_its_grid()
        Sta(Sub()
                ' ok starts at 0, so the assert proves that XlsCmpOk wrote 1 and did not merely
                ' leave the value alone.
                Dim ok As Object = 0
                Call New SigXlsFx.AppApi().XlsCmpOk(ok)
                Assert.Equal(1, ok)
            End Sub)
    End Sub

    <Fact>
    Public Sub XlsVer_opens_the_window_on_the_host_files_and_returns_when_closed()
        Sta(Sub()
                Dim api As New SigXlsFx.AppApi, shown As String = Nothing
                ' The callback is registered before XlsVer, because the window fills its file list
                ' from the host entries.
                api.RegObCbk(New SigXlsHost.HostCbk(Samples()))
                ' The reply reads the window once it shows: the chosen entry, the active sheet and
                ' the icon width. It then closes the form, which is what lets the modal XlsVer
                ' call return.
                Using New Dialogs(Sub(f)
                                      Dim v As SigXlsFx.SigXls_Ver = f
                                      shown = v.cbFic.Text & "/" & v.xlsVis.ActiveSheet.Name & "/" & v.Icon.Width
                                      f.Close()
                                  End Sub)
                    api.XlsVer("")
                End Using
                Assert.Equal("[EMP] Balancete/Balancete/16", shown)
                Dim res As Object = Nothing, ok As Object = Nothing
                ' The callback registered before XlsVer is still in place after the window has
                ' closed, so CalcExp computes 2*21 and gives the text "42" with ok = 1.
                api.CalcExp("2*21", res, ok)
                Assert.Equal({"42", 1}, {res, ok})
            End Sub)
    End Sub

    <Fact>
    Public Sub DbgFx_gives_the_text_and_the_time_and_FxIni_FxFim_give_1()
        ' Each of the three classes is called through Object, so this only checks that DbgFx,
        ' FxIni and FxFim exist on each and behave alike. DbgFx must return the text, " - ", and a
        ' time in h:mm:ss somewhere after it.
        For Each ob As Object In {New SigXlsFx.AppApi, New SigXlsFx.GlbLog_Sup, New SigXlsFx.SupCmp_Spg}
            Assert.Matches("^abc - .*\d+:\d\d:\d\d", CStr(ob.DbgFx("abc")))
            Assert.Equal(1, ob.FxIni())
            Assert.Equal(1, ob.FxFim())
        Next
    End Sub

    <Fact>
    Public Sub MsgDbg_shows_the_text_titled_DordaTro()
        Sta(Sub()
                ' A single OK reply answers the message box, and Titles shows that exactly one
                ' window opened, with that caption.
                Using d As New Dialogs(Reply(DialogResult.OK))
                    Call New SigXlsFx.AppApi().MsgDbg("olá")
                    Assert.Equal({"DordaTro"}, d.Titles)
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub CalcExp_has_the_host_compute_and_fails_with_no_callback()
        Dim api As New SigXlsFx.AppApi, res As Object = Nothing, ok As Object = Nothing
        ' With no callback, CalcExp reports failure as an empty result and ok = 0 instead of
        ' throwing.
        api.CalcExp("2*21", res, ok)
        Assert.Equal({"", 0}, {res, ok})
        api.RegObCbk(New SigXlsHost.HostCbk(Samples()))
        api.CalcExp("2*21", res, ok)
        Assert.Equal({"42", 1}, {res, ok})
    End Sub

    <Fact>
    Public Sub PrpCbxFic_lists_the_host_entries_and_selects_the_index()
        Dim api As New SigXlsFx.AppApi, cb As New ComboBox
        api.RegObCbk(New SigXlsHost.HostCbk(Samples()))
        api.PrpCbxFic(cb, 1)
        ' The items come in host order, and SelectedIndex takes the second argument as a 0-based
        ' position.
        Assert.Equal({"[EMP] Balancete", "[MAT] Modelo"}, cb.Items.Cast(Of String))
        Assert.Equal(1, cb.SelectedIndex)
    End Sub

    ''' <summary>A host that records the file calls handed to it.</summary>
    Public Class Recorder
        Public ReadOnly Calls As New List(Of String)
        Public Sub Cbk_Fic_SelPrp(ByVal num As Object)
            Calls.Add("SelPrp " & num)
        End Sub
        ''' <summary>
        ''' vop and ern are ByRef but left untouched, so only the fact of the call and fic are
        ''' recorded.
        ''' </summary>
        Public Sub Cbk_Fic_PathGrv(ByVal fic As Object, ByRef vop As Object, ByRef ern As Object)
            Calls.Add("PathGrv " & fic)
        End Sub
        Public Sub Cbk_Fic_Err(ByVal fic As Object, ByVal ern As Object, ByRef ope As Object)
            Calls.Add("Err " & fic & " " & ern)
        End Sub
    End Class

    <Fact>
    Public Sub File_calls_are_handed_to_the_host()
        Dim dir As String = Samples(), api As New SigXlsFx.AppApi, fic As Object = Nothing
        ' With no host, DocPath returns the name unchanged.
        api.DocPath("[EMP] Balancete", fic)
        Assert.Equal("[EMP] Balancete", fic)
        api.RegObCbk(New SigXlsHost.HostCbk(dir))
        api.DocPath("[EMP] Balancete", fic)
        ' With a host, "[EMP] Balancete" becomes the group folder EMP under the sample folder plus
        ' "Balancete.xls".
        Assert.Equal(IO.Path.Combine(dir, "EMP", "Balancete.xls"), fic)
        ' A name that is not an entry such as "[EMP] Balancete" comes back as it was given.
        api.DocPath("outro", fic)
        Assert.Equal("outro", fic)
        Dim grp As Object = "", ide As Object = "", nfi As Object = "", exi As Object = 0
        api.Fic_RegUsa("[MAT] Modelo", grp, ide, nfi)
        Assert.Equal({"Guardar listagem", "Modelo"}, {ide, nfi})
        ' exi is 1 because MAT/Modelo.xls exists in the copied samples.
        api.Fic_RegFic("MAT", "Modelo", fic, exi)
        Assert.Equal({IO.Path.Combine(dir, "MAT", "Modelo.xls"), 1}, {fic, exi})
        Dim rec As New Recorder
        ' Registering again replaces the host, so the next three calls reach the Recorder and no
        ' longer reach HostCbk.
        api.RegObCbk(rec)
        api.Fic_SelPrp(3)
        api.FicGrv("a.xls")
        api.Fic_Err("b.xls", 7)
        ' The calls must arrive in this order; the number 3 and the error 7 are joined into the
        ' recorded texts.
        Assert.Equal({"SelPrp 3", "PathGrv a.xls", "Err b.xls 7"}, rec.Calls)
    End Sub

    <Fact>
    Public Sub VerExp_gives_the_host_check_or_nothing()
        Dim api As New SigXlsFx.AppApi, v As Object = "2*21"
        api.RegObCbk(New SigXlsHost.HostCbk(Samples()))
        api.VerExp(v)
        ' A valid expression gives a line break followed by the computed check.
        Assert.Equal(vbCrLf & "Expressão : 42", v)
        v = "2*"
        api.VerExp(v)
        Assert.Equal("", v)
        ' A host without an expression check makes VerExp clear the text, just as an incomplete
        ' expression does.
        api.RegObCbk(New Recorder)
        v = "2*21"
        api.VerExp(v)
        Assert.Equal("", v)
    End Sub
End Class
