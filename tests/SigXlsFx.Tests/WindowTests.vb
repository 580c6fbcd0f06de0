''' <summary>The "Listagens" window driven through its controls, as a user runs it.</summary>
Public Class WindowTests

    <Fact>
    Public Sub Choosing_an_entry_loads_it_and_reports_missing_and_unreadable_files()
        Sta(Sub()
                Dim w As New Win
                ' The first entry, [EMP] Balancete, is loaded on opening. In the sample, sheets 1
                ' and 3 are hidden.
                Assert.Equal("Balancete", w.Ver.xlsVis.ActiveSheet.Name)
                Assert.Equal("Hidden Visible Hidden Visible", String.Join(" ", w.Ver.xlsVis.ActiveWorkbook.Worksheets.Select(Function(s) s.Visible.ToString)))
                ' Deleting Modelo.xls makes the later choice of that entry meet a missing file.
                IO.File.Delete(IO.Path.Combine(w.Dir, "MAT", "Modelo.xls"))
                ' This edit marks the book as modified, so changing the entry asks "Modificado"
                ' first.
                Type(w, 1, 1, "7")
                Using d As New Dialogs(Reply(DialogResult.No))
                    w.Ver.cbFic.SelectedIndex = 1
                    Assert.Equal({"Modificado"}, d.Titles)
                End Using
                ' Answering No keeps the edited book: the list goes back to Balancete, and B2
                ' still holds 7.
                Assert.Equal({"[EMP] Balancete", 7.0}, {w.Ver.cbFic.Text, w.Cell(1, 1, 1).Value})
                ' Yes gives up the edits and loads the deleted file, which leaves a status message
                ' and a disabled view.
                Using d As New Dialogs(Reply(DialogResult.Yes))
                    w.Ver.cbFic.SelectedIndex = 1
                End Using
                Assert.Equal(" Ficheiro não existe !", w.Status)
                Assert.False(w.Ver.xlsVis.Enabled)
                ' Overwriting the workbook with plain text makes its load fail as an invalid file.
                ' The entry name is then written to Console.Error, which is redirected here and
                ' put back in Finally even when the selection throws.
                IO.File.WriteAllText(IO.Path.Combine(w.Dir, "EMP", "Balancete.xls"), "não é um livro")
                Dim err As New IO.StringWriter, was As IO.TextWriter = Console.Error
                Console.SetError(err)
                Try
                    w.Ver.cbFic.SelectedIndex = 0
                Finally
                    Console.SetError(was)
                End Try
                Assert.Equal(" Ficheiro inválido !", w.Status)
                Assert.Contains("[EMP] Balancete", err.ToString())
                Assert.False(w.Ver.xlsVis.Enabled)
            End Sub)
    End Sub

    <Fact>
    Public Sub Ler_valores_computes_the_expressions_and_keeps_them()
        Sta(Sub()
                Dim w As New Win
                ' A ">" text on the third sheet is expected back untouched after Ler valores.
                w.Cell(2, 9, 0).Value = ">5+5"
                Press(w.Ver.cmFicLer)
                ' Ler valores writes computed results as text, such as 100+20 as "120" and 2*21 as
                ' "42", and keeps each expression on the third sheet in AUTO mode.
                Assert.Equal({"30", "120", "42", "2", ">5+5"}, {w.Cell(0, 0, 1).Value, w.Cell(1, 1, 1).Value, w.Cell(1, 2, 1).Value, w.Cell(3, 1, 1).Value, w.Cell(2, 9, 0).Value})
                Assert.Equal("EXP=100+20|TIP=EXP|MDO=AUTO", w.Cell(2, 1, 1).Value)
                Assert.Equal("EXP=2*21|TIP=EXP|MDO=AUTO", w.Cell(2, 2, 1).Value)
                ' DataGridView indexes (column, row), so this is B2 as the grid shows it.
                Assert.Equal("120", w.Grid(1, 1).Value)
            End Sub)
    End Sub

    <Fact>
    Public Sub A_cell_shows_its_value_or_the_kept_expression_or_formula_and_Repor_restores_it()
        Sta(Sub()
                Dim w As New Win
                w.Pick(3, 1)
                ' A plain number shows its kind and value, and the restore button stays hidden.
                Assert.Equal("[N]  V: 350", w.Ver.txFor.Text)
                Assert.False(w.Ver.cmCheckFormExp.Visible)
                w.Pick(4, 1)
                Assert.StartsWith("Expressão em memória : 25*2", w.Ver.txFor.Text)
                Assert.EndsWith(vbCrLf & "Expressão : 50", w.Ver.txFor.Text)
                Assert.Equal(" Repor Expressão ", w.Ver.cmCheckFormExp.Text)
                ' Repor writes the kept expression back into B5 with its ">" and empties the entry
                ' on the third sheet.
                Press(w.Ver.cmCheckFormExp)
                Assert.Equal({">25*2", Nothing}, {w.Cell(1, 4, 1).Value, w.Cell(2, 4, 1).Value})
                w.Pick(6, 1)
                Assert.StartsWith("Fórmula em memória : B6*2", w.Ver.txFor.Text)
                Assert.Equal(" Repor Fórmula ", w.Ver.cmCheckFormExp.Text)
                ' For a formula, Repor writes "=B6*2" back as a formula and again empties the
                ' entry.
                Press(w.Ver.cmCheckFormExp)
                Assert.Equal({"=B6*2", Nothing}, {w.Cell(1, 6, 1).Formula, w.Cell(2, 6, 1).Value})
            End Sub)
    End Sub

    ''' <summary>Types text into a cell of the grid, as a user does.</summary>
    Private Shared Sub Type(ByVal w As Win, ByVal row As Integer, ByVal col As Integer, ByVal text As String)
        w.Pick(row, col)
        ' BeginEdit(True) opens the editor as a user does. EndEdit commits through the grid's own
        ' events, and DoEvents lets the window's handlers run before the caller checks.
        w.Grid.BeginEdit(True)
        w.Grid.EditingControl.Text = text
        w.Grid.EndEdit()
        Application.DoEvents()
    End Sub

    <Fact>
    Public Sub An_edit_keeps_the_old_content_and_closing_asks_Abandonar()
        Sta(Sub()
                Dim w As New Win
                Type(w, 1, 1, "7")
                Type(w, 5, 1, "8")
                ' B6 is typed over twice, yet its entry still names the first content, B4-B5, now
                ' in MANUAL mode. Only the first edit of a kept cell is recorded.
                Type(w, 5, 1, "9")
                Assert.Equal({7.0, 9.0}, {w.Cell(1, 1, 1).Value, w.Cell(1, 5, 1).Value})
                Assert.Equal("EXP=100+20|TIP=EXP|MDO=MANUAL", w.Cell(2, 1, 1).Value)
                Assert.Equal("FORM=B4-B5|TIP=FORM|MDO=MANUAL", w.Cell(2, 5, 1).Value)
                ' Tab 1 of the view shows the second visible sheet, Resumo.
                w.Ver.xlsVis.Controls.OfType(Of TabControl).First().SelectedIndex = 1
                Type(w, 1, 1, "5")
                Type(w, 3, 1, "6")
                Assert.Equal({5.0, 6.0}, {w.Cell(3, 1, 1).Value, w.Cell(3, 3, 1).Value})
                Using d As New Dialogs(Reply(DialogResult.No))
                    ' With changes pending, closing asks "Modificado"; No leaves the window open
                    ' on the tboDiv tab.
                    Press(w.Ver.cmFim)
                    Assert.Equal({"Modificado"}, d.Titles)
                End Using
                Assert.True(w.Ver.Visible)
                Assert.Same(w.Ver.tboDiv, w.Ver.tbFxe.SelectedTab)
                Using d As New Dialogs(Reply(DialogResult.Yes))
                    Press(w.Ver.cmFim)
                End Using
                Assert.False(w.Ver.Visible)
                ' A window with no edits closes without asking.
                Dim plain As New Win
                Using d As New Dialogs()
                    Press(plain.Ver.cmFim)
                    Assert.Empty(d.Titles)
                End Using
                Assert.False(plain.Ver.Visible)
            End Sub)
    End Sub

    ''' <summary>Answers the name dialog with a name, as "Guardar na empresa".</summary>
    Private Shared Function Name(ByVal text As String) As Action(Of Form)
        Return Sub(f)
                   Dim g As SigXlsFx.SigXls_Grv = f
                   ' The text goes into the name box, and confirm is pressed as the user would.
                   g.tb_nomFic.Text = text
                   Press(g.cmConf)
               End Sub
    End Function

    <Fact>
    Public Sub Guardar_saves_under_a_new_name_replaces_an_existing_one_or_cancels()
        Sta(Sub()
                Dim w As New Win
                ' Cell(1, 0, 1) is B1 of Balancete, so the saved files can be told apart by it.
                w.Cell(1, 0, 1).Value = "Nova"
                ' Replies are used in order: the name dialog gets "Novo", then the success message
                ' gets OK.
                Using d As New Dialogs(Name("Novo"), Reply(DialogResult.OK))
                    Press(w.Ver.cmReg)
                    Assert.Equal({"Guardar ficheiro", "Sucesso"}, d.Titles)
                End Using
                ' After saving, the list shows the new entry under the EMP group.
                Assert.Equal("[EMP] Novo", w.Ver.cbFic.Text)
                Assert.Equal("Nova", SpreadsheetGear.Factory.GetWorkbook(IO.Path.Combine(w.Dir, "EMP", "Novo.xls")).Worksheets(1).Cells(0, 1).Value)
                w.Cell(1, 0, 1).Value = "Outra"
                ' An existing name asks "Ficheiro já existe", and Yes writes over Balancete.xls.
                Using d As New Dialogs(Name("Balancete"), Reply(DialogResult.Yes), Reply(DialogResult.OK))
                    Press(w.Ver.cmReg)
                    Assert.Equal({"Guardar ficheiro", "Ficheiro já existe", "Sucesso"}, d.Titles)
                End Using
                Assert.Equal("Outra", SpreadsheetGear.Factory.GetWorkbook(IO.Path.Combine(w.Dir, "EMP", "Balancete.xls")).Worksheets(1).Cells(0, 1).Value)
                ' Closing the name dialog with cmFim cancels, and no other window follows.
                Using d As New Dialogs(Sub(f) Press(CType(f, SigXlsFx.SigXls_Grv).cmFim))
                    Press(w.Ver.cmReg)
                    Assert.Single(d.Titles)
                End Using
                ' An empty name is not saved, and no message follows.
                Using d As New Dialogs(Name(""))
                    Press(w.Ver.cmReg)
                    Assert.Single(d.Titles)
                End Using
                ' Balancete, Modelo and Novo: the overwrite added no file, and neither did the
                ' cancel or the empty name.
                Assert.Equal(3, IO.Directory.GetFiles(w.Dir, "*.xls", IO.SearchOption.AllDirectories).Length)
            End Sub)
    End Sub

    <Fact>
    Public Sub Eliminar_refuses_MAT_deletes_EMP_and_tells_when_none_is_left()
        Sta(Sub()
                Dim w As New Win
                w.Ver.cbFic.SelectedIndex = 1
                ' Deleting a MAT entry is refused with a "Ficheiro matriz" message, and the file
                ' stays.
                Using d As New Dialogs(Reply(DialogResult.OK))
                    Press(w.Ver.cmDel)
                    Assert.Equal({"Ficheiro matriz"}, d.Titles)
                End Using
                Assert.True(IO.File.Exists(IO.Path.Combine(w.Dir, "MAT", "Modelo.xls")))
                w.Ver.cbFic.SelectedIndex = 0
                ' Deleting an EMP entry asks for confirmation, reports success, and loads the
                ' entry that remains.
                Using d As New Dialogs(Reply(DialogResult.Yes), Reply(DialogResult.OK))
                    Press(w.Ver.cmDel)
                    Assert.Equal({"Eliminar Ficheiro", "Sucesso"}, d.Titles)
                End Using
                Assert.False(IO.File.Exists(IO.Path.Combine(w.Dir, "EMP", "Balancete.xls")))
                Assert.Equal({"[MAT] Modelo"}, w.Ver.cbFic.Items.Cast(Of String))
                Assert.Equal("Modelo", w.Ver.xlsVis.ActiveSheet.Name)
                ' The MAT folder is removed before the window opens, so deleting Balancete leaves
                ' no entries. A third message tells so, and the status reports that there is no
                ' file.
                Dim last As New Win(Sub(dir) IO.Directory.Delete(IO.Path.Combine(dir, "MAT"), True))
                Using d As New Dialogs(Reply(DialogResult.Yes), Reply(DialogResult.OK), Reply(DialogResult.OK))
                    Press(last.Ver.cmDel)
                    Assert.Equal({"Eliminar Ficheiro", "Sucesso", "Nenhum ficheiro"}, d.Titles)
                End Using
                Assert.Equal(" Não há ficheiro !", last.Status)
            End Sub)
    End Sub

    ''' <summary>Waits for cups-pdf (the "PDFCreator" printer) to write one more PDF file than count.</summary>
    Private Shared Function PdfsAfter(ByVal count As Integer) As Integer
        Dim dir As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
        For i = 1 To 300
            ' The folder may not exist before the first print, which is counted as 0.
            Dim n As Integer = If(IO.Directory.Exists(dir), IO.Directory.GetFiles(dir, "*.pdf").Length, 0)
            ' A negative count returns the current number at once, as a baseline. Otherwise
            ' polling runs every 100 ms, up to 30 s in all.
            If n > count OrElse count < 0 Then Return n
            Threading.Thread.Sleep(100)
        Next
        ' On timeout, count comes back unchanged, so the caller's check for count + 1 fails.
        Return count
    End Function

    <Fact>
    Public Sub Visualizar_previews_and_Imprimir_prints_the_sheet_or_the_workbook()
        Sta(Sub()
                Dim w As New Win, pdfs As Integer = PdfsAfter(-1)
                ' Printing one sheet and printing the whole workbook must each add exactly one PDF
                ' file.
                For Each onlyOne As Boolean In {True, False}
                    w.Ver.ckbOnlOne.Checked = onlyOne
                    Using d As New Dialogs(Reply(DialogResult.Cancel))
                        ' The preview window is cancelled, so the preview shows but nothing is
                        ' printed.
                        Press(w.Ver.cmPrintPre)
                        Assert.Single(d.Titles)
                    End Using
                    Using d As New Dialogs(Reply(DialogResult.OK))
                        Press(w.Ver.cmPrint)
                        Assert.Single(d.Titles)
                    End Using
                    Dim n As Integer = PdfsAfter(pdfs)
                    Assert.Equal(pdfs + 1, n)
                    pdfs = n
                Next
            End Sub)
    End Sub

    <Fact>
    Public Sub Guardar_como_pdf_prints_to_PDFCreator()
        Sta(Sub()
                Dim w As New Win, pdfs As Integer = PdfsAfter(-1)
                ' With the PDF box checked, Guardar prints to the PDF printer without opening any
                ' dialog.
                w.Ver.Chk_pdf.Checked = True
                Using d As New Dialogs()
                    Press(w.Ver.cmReg)
                    Assert.Empty(d.Titles)
                End Using
                Assert.Equal(pdfs + 1, PdfsAfter(pdfs))
            End Sub)
    End Sub

    <Fact>
    Public Sub Zoom_headings_and_gridlines_follow_their_controls()
        Sta(Sub()
                Dim w As New Win
                Dim high As Integer = w.Grid.Rows(0).Height, wide As Integer = w.Grid.Columns(0).Width
                w.Ver.TrbZoom.Value = 300
                ' Setting Value does not raise Scroll, so OnScroll is called as dragging the bar
                ' would call it.
                w.Ver.TrbZoom.GetType().GetMethod("OnScroll", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(w.Ver.TrbZoom, {EventArgs.Empty})
                Assert.Equal({"300%", "300"}, {w.Ver.lbZoom.Text, w.Ver.xlsVis.ActiveWorksheetWindowInfo.Zoom.ToString})
                ' At 300% the rows and columns grow about threefold; the 2.8 to 3.2 range allows
                ' for rounding to whole pixels.
                Assert.InRange(w.Grid.Rows(0).Height / high, 2.8, 3.2)
                Assert.InRange(w.Grid.Columns(0).Width / wide, 2.8, 3.2)
                Dim tabs As TabControl = w.Ver.xlsVis.Controls.OfType(Of TabControl).First()
                tabs.SelectedIndex = 1
                Application.DoEvents()
                ' Each sheet keeps its own zoom, so switching to Resumo shows 100% again.
                Assert.Equal({"Resumo", "100%", "100"}, {w.Ver.xlsVis.ActiveSheet.Name, w.Ver.lbZoom.Text, w.Ver.TrbZoom.Value.ToString})
                Dim sheets = w.Ver.xlsVis.ActiveWorkbook.Worksheets
                ' In the sample, sheet 2 shows headings and sheet 4 hides gridlines.
                Assert.Equal("True False", String.Join(" ", sheets(1).WindowInfo.DisplayHeadings, sheets(3).WindowInfo.DisplayGridlines))
                Press(w.Ver.ckbHead)
                Press(w.Ver.ckbGread)
                ' After both presses Balancete has lost its headings and Resumo shows gridlines,
                ' while sheet 1 keeps its headings and sheet 3 its gridlines.
                Assert.Equal("False True True True", String.Join(" ", sheets(1).WindowInfo.DisplayHeadings, sheets(3).WindowInfo.DisplayGridlines, sheets(0).WindowInfo.DisplayHeadings, sheets(2).WindowInfo.DisplayGridlines))
                Assert.Equal({False, True}, {w.Grid.RowHeadersVisible, w.Grid.CellBorderStyle = DataGridViewCellBorderStyle.Single})
                Assert.Equal("Resumo", w.Ver.xlsVis.ActiveSheet.Name)
                Using d As New Dialogs()
                    ' The file's zoom for Balancete is set to 400 before the window opens. The
                    ' label shows 400% while the trackbar stops at 350, and no error dialog opens.
                    Dim big As New Win(Sub(dir)
                                           Dim file As String = IO.Path.Combine(dir, "EMP", "Balancete.xls"), book As NPOI.HSSF.UserModel.HSSFWorkbook
                                           ' The read stream is closed before the same file is
                                           ' rewritten with FileMode.Create.
                                           Using fs As New IO.FileStream(file, IO.FileMode.Open)
                                               book = New NPOI.HSSF.UserModel.HSSFWorkbook(fs)
                                           End Using
                                           book.GetSheetAt(1).SetZoom(400)
                                           Using fs As New IO.FileStream(file, IO.FileMode.Create)
                                               book.Write(fs)
                                           End Using
                                       End Sub)
                    Assert.Empty(d.Titles)
                    Assert.Equal({"400%", "350"}, {big.Ver.lbZoom.Text, big.Ver.TrbZoom.Value.ToString})
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub Rows_and_columns_are_inserted_and_deleted_at_the_active_cell()
        Sta(Sub()
                Dim w As New Win
                w.Pick(2, 1)
                Press(w.Ver.cmLinMai)
                ' Inserting at B3 shifts rows 3 and below down: Bancos moves from A3 to A4, and
                ' B4's value 350 to B5.
                Assert.Equal({"Caixa", Nothing, "Bancos", "350"}, {w.Cell(1, 1, 0).Value, w.Cell(1, 2, 0).Value, w.Cell(1, 3, 0).Value, w.Cell(1, 4, 1).Formula})
                Press(w.Ver.cmLinMen)
                Assert.Equal({"Bancos", "350"}, {w.Cell(1, 2, 0).Value, w.Cell(1, 3, 1).Formula})
                w.Pick(0, 0)
                Press(w.Ver.cmColMai)
                ' Inserting a column at A1 shifts the whole sheet right by one column.
                Assert.Equal({Nothing, "Conta", "Valor", Nothing, "Caixa"}, {w.Cell(1, 0, 0).Value, w.Cell(1, 0, 1).Value, w.Cell(1, 0, 2).Value, w.Cell(1, 1, 0).Value, w.Cell(1, 1, 1).Value})
                Press(w.Ver.cmColMen)
                Assert.Equal({"Conta", "Valor", "Caixa"}, {w.Cell(1, 0, 0).Value, w.Cell(1, 0, 1).Value, w.Cell(1, 1, 0).Value})
                Press(w.Ver.cmLinMai)
                Press(w.Ver.cmColMai)
                ' After a row and a column are inserted at A1, "Dobro" moves from A7 to B8, that
                ' is from (6, 0) to (7, 1).
                Assert.Equal("Dobro", w.Cell(1, 7, 1).Value)
                w.Pick(2, 1)
                Press(w.Ver.cmLinMen)
                ' The expression cell was at (2, 1) and moved to (3, 2) with the inserts. Deleting
                ' row 3 brings it up to (2, 2), and the next insert pushes it back to (3, 2).
                Assert.Equal(">2*21", w.Cell(1, 2, 2).Value)
                Press(w.Ver.cmLinMai)
                Assert.Equal({Nothing, ">2*21"}, {w.Cell(1, 2, 2).Value, w.Cell(1, 3, 2).Value})
            End Sub)
    End Sub

    ''' <summary>The window's workbook saved as .xls by SupCmp_Spg, and read back.</summary>
    Private Shared Function Saved(ByVal w As Win, ByVal file As String) As NPOI.SS.UserModel.IWorkbook
        Dim spg As New SigXlsFx.SupCmp_Spg, ok As Object = 0
        ' A separate SupCmp_Spg bound to the window's view writes the file. It is read back with
        ' NPOI directly, so merged regions can be checked.
        spg.RegObVer(w.Ver.xlsVis)
        spg.FicRegExe("XLS", file, ok)
        Assert.Equal(1, ok)
        Using fs As New IO.FileStream(file, IO.FileMode.Open)
            Return New NPOI.HSSF.UserModel.HSSFWorkbook(fs)
        End Using
    End Function

    <Fact>
    Public Sub Borders_and_fill_are_set_removed_and_saved()
        Sta(Sub()
                Dim w As New Win, file As String = IO.Path.Combine(w.Dir, "cores.xls")
                w.Pick(3, 1)
                ' Colour entry 3 is expected to give red, for both the border and the fill.
                w.Ver.ColorBox.SelectedIndex = 3
                Press(w.Ver.cmColorLin)
                Press(w.Ver.CmColorCel)
                ' Only the NPOI copy is closed; the file is then read again through the workbook
                ' factory.
                Saved(w, file).Close()
                Dim cell As SpreadsheetGear.IRange = SpreadsheetGear.Factory.GetWorkbook(file).Worksheets(1).Cells(3, 1)
                Assert.Equal(SpreadsheetGear.LineStyle.Double, cell.Borders.LineStyle)
                Assert.Equal(SpreadsheetGear.Colors.Red, cell.Borders.Color)
                Assert.Equal(SpreadsheetGear.Colors.Red, cell.Interior.Color)
                Press(w.Ver.cmLinWithCol)
                Press(w.Ver.cmCelWithCol)
                Assert.Equal(SpreadsheetGear.LineStyle.None, w.Cell(1, 3, 1).Borders.LineStyle)
                ' Removing the fill leaves the default Color, which means no colour.
                Assert.Equal(New SpreadsheetGear.Color, w.Cell(1, 3, 1).Interior.Color)
            End Sub)
    End Sub

    <Fact>
    Public Sub Merge_unmerge_undo_and_redo()
        Sta(Sub()
                Dim w As New Win
                w.Pick(1, 0)
                ' Grid(1, 2) is B3. Selecting it does not update the view by itself, so
                ' SelectionChanged is raised by reflection to make the view's selection A2:B3.
                w.Grid(1, 2).Selected = True
                w.Grid.GetType().GetMethod("OnSelectionChanged", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(w.Grid, {EventArgs.Empty})
                Assert.Equal("$A$2:$B$3", w.Ver.xlsVis.RangeSelection.Address)
                Press(w.Ver.cmMerge)
                Assert.Equal("A2:B3", Saved(w, IO.Path.Combine(w.Dir, "m.xls")).GetSheetAt(1).GetMergedRegion(0).FormatAsString())
                Press(w.Ver.cmUnMerge)
                ' Unmerging removes the region from the saved file too.
                Assert.Equal(0, Saved(w, IO.Path.Combine(w.Dir, "u.xls")).GetSheetAt(1).NumMergedRegions)
                Type(w, 3, 1, "9")
                ' Undo brings back B4's 350 and Redo the typed 9. A second Redo, with nothing left
                ' to redo, changes nothing.
                Press(w.Ver.cmUndo)
                Assert.Equal(350.0, w.Cell(1, 3, 1).Value)
                Press(w.Ver.cmRedo)
                Assert.Equal(9.0, w.Cell(1, 3, 1).Value)
                Press(w.Ver.cmRedo)
                Assert.Equal(9.0, w.Cell(1, 3, 1).Value)
            End Sub)
    End Sub
End Class
