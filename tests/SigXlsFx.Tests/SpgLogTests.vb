''' <summary>SupCmp_Spg's other public calls on a view, and the log of GlbLog_Sup.</summary>
Public Class SpgLogTests

    ''' <summary>SupCmp_Spg on a view holding the sample Balancete, as FicLer loads it.</summary>
    Private Shared Function Loaded(ByRef view As SpreadsheetGear.Windows.Forms.WorkbookView) As SigXlsFx.SupCmp_Spg
        ' ok starts at 0, so the assert below proves that FicLer reported success.
        Dim spg As New SigXlsFx.SupCmp_Spg, ok As Object = 0
        view = New SpreadsheetGear.Windows.Forms.WorkbookView
        ' The view is registered before FicLer, which loads into it; the tests then read the book
        ' back through view.ActiveWorkbook.
        spg.RegObVer(view)
        spg.FicLer(IO.Path.Combine(Samples(), "EMP", "Balancete.xls"), 0, ok)
        Assert.Equal(1, ok)
        Return spg
    End Function

    <Fact>
    Public Sub FicRegExe_saves_as_xls_and_as_text_formats()
        Dim view As SpreadsheetGear.Windows.Forms.WorkbookView = Nothing, spg = Loaded(view), ok As Object = 0
        ' A fresh folder per run keeps the saved files of separate runs apart.
        Dim dir As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(dir)
        ' Sheets and cells are 1-based here: sheet 2 is Worksheets(1) (Balancete), and cell (1, 1)
        ' is read back below as Cells(0, 0), which is A1.
        spg.WksUsaPrp(2)
        spg.VpoReg(1, 1, "Conta, ""nova""")
        ' The format code is accepted in lower case and with a trailing space.
        spg.FicRegExe("xls ", IO.Path.Combine(dir, "a.xls"), ok)
        Assert.Equal(1, ok)
        Dim back = SpreadsheetGear.Factory.GetWorkbook(IO.Path.Combine(dir, "a.xls"))
        ' The .xls keeps the written text, the active sheet and the hidden state of the third
        ' sheet.
        Assert.Equal({"Conta, ""nova""", "Balancete", "Hidden"}, {back.Worksheets(1).Cells(0, 0).Value, back.ActiveSheet.Name, back.Worksheets(2).Visible.ToString})
        spg.FicRegExe("CSV", IO.Path.Combine(dir, "a.csv"), ok)
        ' A text holding a comma or quote is wrapped in quotes with its quotes doubled: Conta,
        ' "nova" becomes "Conta, ""nova""". It is followed by B1 ("Valor") after the comma.
        Assert.Equal("""Conta, """"nova"""""",Valor", IO.File.ReadAllLines(IO.Path.Combine(dir, "a.csv"))(0))
        spg.FicRegExe("TXT", IO.Path.Combine(dir, "a.txt"), ok)
        Assert.Equal("Caixa" & vbTab & ">100+20", IO.File.ReadAllLines(IO.Path.Combine(dir, "a.txt"), Text.Encoding.Unicode)(1))
        spg.FicRegExe("XML", IO.Path.Combine(dir, "a.xlsx"), ok)
        ' B6 holds B4-B5, and the saved .xlsx carries its computed result: 350 - 50 = 300.
        Assert.Equal(300.0, SpreadsheetGear.Factory.GetWorkbook(IO.Path.Combine(dir, "a.xlsx")).Worksheets(1).Cells(5, 1).Value)
        ' An .xlsx is a zip file; its [Content_Types].xml names the macro-enabled main part only
        ' when the file is saved as .xlsm.
        Dim types = Function(f As String) New IO.StreamReader(New IO.Compression.ZipArchive(IO.File.OpenRead(IO.Path.Combine(dir, f))).GetEntry("[Content_Types].xml").Open()).ReadToEnd()
        spg.FicRegExe("XMM", IO.Path.Combine(dir, "a.xlsm"), ok)
        ' a.xlsm was saved from the .xls-loaded book through conversion, while b.xlsm is saved
        ' from an already Open XML book. Both paths must mark the file as macro-enabled.
        spg.FicLer(IO.Path.Combine(dir, "a.xlsx"))
        spg.FicRegExe("XMM", IO.Path.Combine(dir, "b.xlsm"), ok)
        Dim macro As String = "application/vnd.ms-excel.sheet.macroEnabled.main+xml"
        Assert.Equal({False, True, True}, {types("a.xlsx").Contains(macro), types("a.xlsm").Contains(macro), types("b.xlsm").Contains(macro)})
        ' A folder that does not exist makes the save report ok = 0 instead of throwing.
        spg.FicRegExe("XLS", IO.Path.Combine(dir, "nada", "a.xls"), ok)
        Assert.Equal(0, ok)
    End Sub

    <Fact>
    Public Sub Cells_and_sheets_by_position_and_name()
        Dim view As SpreadsheetGear.Windows.Forms.WorkbookView = Nothing, spg = Loaded(view)
        Dim idx As Object = 0, v As Object = Nothing, tpv As Object = Nothing, ok As Object = 0
        ' The name lookup ignores the leading space and the case; it gives Resumo's 1-based
        ' position 4, and 0 when no sheet has the name.
        spg.WksNomIdx(" resumo", idx)
        Assert.Equal(4, idx)
        spg.WksNomIdx("outra", idx)
        Assert.Equal(0, idx)
        spg.WksUsaPrp("outra")
        ' After an unknown sheet name is chosen, reads and writes of cells throw some
        ' ArgumentException; ThrowsAny also accepts derived types.
        Assert.ThrowsAny(Of ArgumentException)(Sub() spg.VpoCon(1, 1, v))
        Assert.ThrowsAny(Of ArgumentException)(Sub() spg.VpoReg(1, 1, v))
        spg.WksUsaPrp(2)
        Assert.ThrowsAny(Of ArgumentException)(Sub() spg.VpoGrpRegWks(0, 0, 9, v))
        Assert.ThrowsAny(Of ArgumentException)(Sub() spg.VpoGrpRegForWks(0, 0, 9, v))
        ' The task must end within 5 seconds, so a WksNum that hangs fails this test instead of
        ' stalling the run.
        Assert.True(Threading.Tasks.Task.Run(Sub() spg.WksNum(idx)).Wait(5000))
        spg.ConValCell(4, 1, v)
        ' This is the entry that the third sheet keeps for the expression cell B5: the expression,
        ' its kind and its mode, separated by "|".
        Assert.Equal("EXP=25*2|TIP=EXP|MDO=AUTO", v)
        ' Spaces on both sides and a lower-case name still find Balancete.
        spg.WksUsaPrp(" balancete ")
        spg.VpoCon(4, 2, v, tpv)
        Assert.Equal({350.0, "N"}, {v, tpv})
        ' C9 gets 5, so the formula written into C10 is worth 5 * 2 + B4 (350) = 360.
        spg.VpoReg(9, 3, 5)
        spg.AcePrp()
        spg.VpoGrpForReg(10, 3, "=C9*2+B4", ok)
        spg.AceLib()
        spg.VpoCon(10, 3, v, tpv)
        Assert.Equal({360.0, "N"}, {v, tpv})
        Dim c1 As Object = 0, l1 As Object = 0, c2 As Object = 0, l2 As Object = 0
        spg.WksZonUsa(2, c1, l1, c2, l2, ok)
        ' The output is first column, first line, last column, last line, then ok, all 1-based:
        ' A1:C10, since C10 was just written.
        Assert.Equal("1 1 3 10 1", String.Join(" ", c1, l1, c2, l2, ok))
        spg.WksZonUsa("Resumo", c1, l1, c2, l2, ok)
        Assert.Equal("1 1 2 4 1", String.Join(" ", c1, l1, c2, l2, ok))
        ' The codes are trimmed and case-blind: "i" makes Resumo VeryHidden, "e" makes Balancete
        ' Hidden and "V" makes sheet 1 Visible. Sheet 3 keeps the Hidden state it has in the
        ' sample.
        spg.WksVisReg("Resumo", " i")
        spg.WksVisReg(2, "e")
        spg.WksVisReg(1, "V")
        Assert.Equal("Visible Hidden Hidden VeryHidden", String.Join(" ", view.ActiveWorkbook.Worksheets.Select(Function(s) s.Visible.ToString)))
        spg.FreezePanes(view)
        Assert.Equal({True, 2, 1}, {view.ActiveWorksheetWindowInfo.FreezePanes, view.ActiveWorksheetWindowInfo.SplitRows, view.ActiveWorksheetWindowInfo.SplitColumns})
    End Sub

    <Fact>
    Public Sub The_log_appends_lines_and_is_deleted()
        ' GetTempFileName creates the file empty, so the log's first line is also the file's first
        ' line.
        Dim file As String = IO.Path.GetTempFileName(), log As New SigXlsFx.GlbLog_Sup, ok As Object = 0
        log.RegOpcFic(file)
        ' RtsLtx puts a hh:mm:ss time before the text, while RtxLtx writes the text alone.
        log.RtsLtx("início")
        log.RtxLtx("linha")
        ' Each separator is 80 characters wide: -2 gives "=", -1 gives "-" and -5 gives "*", and a
        ' text argument repeats its first character.
        log.RtxSep(0, -2)
        log.RtxSep(0, -1)
        log.RtxSep(0, -5)
        log.RtxSep(0, "#x")
        ' RtxLs(2) adds two empty lines, and RtxLs with a non-number adds none, so exactly two
        ' empty lines are expected.
        log.RtxLs(2)
        log.RtxLs("x")
        ' The first array element "nada" is not written, only "um" and "dois".
        log.RtxArr(New Object() {"nada", "um", "dois"})
        log.RtxPa("a", "b")
        Dim lines As String() = IO.File.ReadAllLines(file)
        Assert.Matches("^\d\d:\d\d:\d\d início$", lines(0))
        Assert.Equal({"linha", New String("="c, 80), New String("-"c, 80), New String("*"c, 80), New String("#"c, 80), "", "", "um", "dois", "a", "b"}, lines.Skip(1))
        ' Asking for 25 blank lines adds only 20.
        log.RtxLs(25)
        Assert.Equal(lines.Length + 20, IO.File.ReadAllLines(file).Length)
        ' Fic_Eli deletes the log file and reports ok = 1.
        log.Fic_Eli(ok)
        Assert.Equal(1, ok)
        Assert.False(IO.File.Exists(file))
    End Sub

    <Fact>
    Public Sub A_log_held_elsewhere_drops_the_line_without_error()
        Dim file As String = IO.Path.GetTempFileName(), log As New SigXlsFx.GlbLog_Sup
        log.RegOpcFic(file)
        ' FileShare.None keeps the log from opening the file, so "perdida" is dropped with no
        ' exception. Once the handle is released, "escrita" lands in the file, which is still
        ' empty otherwise.
        Using held As New IO.FileStream(file, IO.FileMode.Open, IO.FileAccess.ReadWrite, IO.FileShare.None)
            log.RtxLtx("perdida")
        End Using
        log.RtxLtx("escrita")
        Assert.Equal({"escrita"}, IO.File.ReadAllLines(file))
    End Sub
End Class
