''' <summary>The "Listagens" window driven through its controls, as a user runs it.</summary>
Public Class WindowTests

    <Fact>
    Public Sub W1_choosing_an_entry_loads_it_and_reports_missing_and_unreadable_files()
        Sta(Sub()
                Dim w As New Win
                Assert.Equal("Balancete", w.Ver.xlsVis.ActiveSheet.Name)
                Assert.Equal("Hidden Visible Hidden Visible", String.Join(" ", w.Ver.xlsVis.ActiveWorkbook.Worksheets.Select(Function(s) s.Visible.ToString)))
                IO.File.Delete(IO.Path.Combine(w.Dir, "MAT", "Modelo.xls"))
                w.Ver.cbFic.SelectedIndex = 1
                Assert.Equal(" Ficheiro não existe !", w.Status)
                Assert.False(w.Ver.xlsVis.Enabled)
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
    Public Sub J9_W2_Ler_valores_computes_the_expressions_and_keeps_them()
        Sta(Sub()
                Dim w As New Win
                w.Cell(2, 9, 0).Value = ">5+5"
                Press(w.Ver.cmFicLer)
                Assert.Equal({"30", "120", "42", "2", ">5+5"}, {w.Cell(0, 0, 1).Value, w.Cell(1, 1, 1).Value, w.Cell(1, 2, 1).Value, w.Cell(3, 1, 1).Value, w.Cell(2, 9, 0).Value})
                Assert.Equal("EXP=100+20|TIP=EXP|MDO=AUTO", w.Cell(2, 1, 1).Value)
                Assert.Equal("EXP=2*21|TIP=EXP|MDO=AUTO", w.Cell(2, 2, 1).Value)
                Assert.Equal("120", w.Grid(1, 1).Value)
            End Sub)
    End Sub

    <Fact>
    Public Sub W3_W4_a_cell_shows_its_value_or_the_kept_expression_or_formula_and_Repor_restores_it()
        Sta(Sub()
                Dim w As New Win
                w.Pick(3, 1)
                Assert.Equal("[N]  V: 350", w.Ver.txFor.Text)
                Assert.False(w.Ver.cmCheckFormExp.Visible)
                w.Pick(4, 1)
                Assert.StartsWith("Expressão em memória : 25*2", w.Ver.txFor.Text)
                Assert.EndsWith(vbCrLf & "Expressão : 50", w.Ver.txFor.Text)
                Assert.Equal(" Repor Expressão ", w.Ver.cmCheckFormExp.Text)
                Press(w.Ver.cmCheckFormExp)
                Assert.Equal({">25*2", Nothing}, {w.Cell(1, 4, 1).Value, w.Cell(2, 4, 1).Value})
                w.Pick(6, 1)
                Assert.StartsWith("Fórmula em memória : B6*2", w.Ver.txFor.Text)
                Assert.Equal(" Repor Fórmula ", w.Ver.cmCheckFormExp.Text)
                Press(w.Ver.cmCheckFormExp)
                Assert.Equal({"=B6*2", Nothing}, {w.Cell(1, 6, 1).Formula, w.Cell(2, 6, 1).Value})
            End Sub)
    End Sub

    ''' <summary>Types text into a cell of the grid, as a user does.</summary>
    Private Shared Sub Type(ByVal w As Win, ByVal row As Integer, ByVal col As Integer, ByVal text As String)
        w.Pick(row, col)
        w.Grid.BeginEdit(True)
        w.Grid.EditingControl.Text = text
        w.Grid.EndEdit()
        Application.DoEvents()
    End Sub

    <Fact>
    Public Sub W5_W11_an_edit_keeps_the_old_content_and_closing_asks_Abandonar()
        Sta(Sub()
                Dim w As New Win
                Type(w, 1, 1, "7")
                Type(w, 5, 1, "8")
                Assert.Equal({7.0, 8.0}, {w.Cell(1, 1, 1).Value, w.Cell(1, 5, 1).Value})
                Assert.Equal("EXP=100+20|TIP=EXP|MDO=MANUAL", w.Cell(2, 1, 1).Value)
                Assert.Equal("FORM=B4-B5|TIP=FORM|MDO=MANUAL", w.Cell(2, 5, 1).Value)
                Using d As New Dialogs(Reply(DialogResult.No))
                    Press(w.Ver.cmFim)
                    Assert.Equal({"Modificado"}, d.Titles)
                End Using
                Assert.True(w.Ver.Visible)
                Assert.Same(w.Ver.tboDiv, w.Ver.tbFxe.SelectedTab)
                Using d As New Dialogs(Reply(DialogResult.Yes))
                    Press(w.Ver.cmFim)
                End Using
                Assert.False(w.Ver.Visible)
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
                   g.tb_nomFic.Text = text
                   Press(g.cmConf)
               End Sub
    End Function

    <Fact>
    Public Sub W6_Guardar_saves_under_a_new_name_replaces_an_existing_one_or_cancels()
        Sta(Sub()
                Dim w As New Win
                w.Cell(1, 0, 1).Value = "Nova"
                Using d As New Dialogs(Name("Novo"), Reply(DialogResult.OK))
                    Press(w.Ver.cmReg)
                    Assert.Equal({"Guardar ficheiro", "Sucesso"}, d.Titles)
                End Using
                Assert.Equal("[EMP] Novo", w.Ver.cbFic.Text)
                Assert.Equal("Nova", SpreadsheetGear.Factory.GetWorkbook(IO.Path.Combine(w.Dir, "EMP", "Novo.xls")).Worksheets(1).Cells(0, 1).Value)
                w.Cell(1, 0, 1).Value = "Outra"
                Using d As New Dialogs(Name("Balancete"), Reply(DialogResult.Yes), Reply(DialogResult.OK))
                    Press(w.Ver.cmReg)
                    Assert.Equal({"Guardar ficheiro", "Ficheiro já existe", "Sucesso"}, d.Titles)
                End Using
                Assert.Equal("Outra", SpreadsheetGear.Factory.GetWorkbook(IO.Path.Combine(w.Dir, "EMP", "Balancete.xls")).Worksheets(1).Cells(0, 1).Value)
                Using d As New Dialogs(Sub(f) Press(CType(f, SigXlsFx.SigXls_Grv).cmFim))
                    Press(w.Ver.cmReg)
                    Assert.Single(d.Titles)
                End Using
                Using d As New Dialogs(Name(""))
                    Press(w.Ver.cmReg)
                    Assert.Single(d.Titles)
                End Using
                Assert.Equal(3, IO.Directory.GetFiles(w.Dir, "*.xls", IO.SearchOption.AllDirectories).Length)
            End Sub)
    End Sub

    <Fact>
    Public Sub W7_Eliminar_refuses_MAT_deletes_EMP_and_tells_when_none_is_left()
        Sta(Sub()
                Dim w As New Win
                w.Ver.cbFic.SelectedIndex = 1
                Using d As New Dialogs(Reply(DialogResult.OK))
                    Press(w.Ver.cmDel)
                    Assert.Equal({"Ficheiro matriz"}, d.Titles)
                End Using
                Assert.True(IO.File.Exists(IO.Path.Combine(w.Dir, "MAT", "Modelo.xls")))
                w.Ver.cbFic.SelectedIndex = 0
                Using d As New Dialogs(Reply(DialogResult.Yes), Reply(DialogResult.OK))
                    Press(w.Ver.cmDel)
                    Assert.Equal({"Eliminar Ficheiro", "Sucesso"}, d.Titles)
                End Using
                Assert.False(IO.File.Exists(IO.Path.Combine(w.Dir, "EMP", "Balancete.xls")))
                Assert.Equal({"[MAT] Modelo"}, w.Ver.cbFic.Items.Cast(Of String))
                Assert.Equal("Modelo", w.Ver.xlsVis.ActiveSheet.Name)
                Dim last As New Win(Sub(dir) IO.Directory.Delete(IO.Path.Combine(dir, "MAT"), True))
                Using d As New Dialogs(Reply(DialogResult.Yes), Reply(DialogResult.OK), Reply(DialogResult.OK))
                    Press(last.Ver.cmDel)
                    Assert.Equal({"Eliminar Ficheiro", "Sucesso", "Nenhum ficheiro"}, d.Titles)
                End Using
                Assert.Equal(" Não há ficheiro !", last.Status)
            End Sub)
    End Sub
End Class
