' Wraps a SpreadsheetGear WorkbookView registered through RegObVer and drives its active workbook.
' It loads and saves files, looks up sheets and sets their visibility, inserts and deletes rows
' and columns, reads and writes cells, and sets formatting and display options. Most methods
' bracket their workbook access with the view's GetLock and ReleaseLock. VpoGrpCon, VpoGrpReg and
' their formula variants take no lock themselves and rely on VpoCon, VpoReg or AcePrp/AceLib. A
' shown sheet is paired with the sheet after it, which keeps, at the same cell, a tagged entry
' built by AddTipMdoCell and decoded by VerValCel. WksUsaPrp sets the wsIdx and wsIx0 fields that
' the cell methods index with, so it must run before them.
Imports SpreadsheetGear
Imports SpreadsheetGear.Windows.Forms

Public Class SupCmp_Spg
    Public DbgInf As String
    Public DbgClsTip As String
    Public DbgClsIde As String
    Public erCod
    Public erDes
    ''' <summary>
    ''' The view every workbook operation goes through. RegObVer sets it, and most methods
    ''' dereference it, so it must be registered before they are called.
    ''' </summary>
    Private obVer As WorkbookView
    ''' <summary>
    ''' Sheet index stored by WksUsaPrp from what WksUsaIdx yields. ConValCell, AddFormExpCell and
    ''' CleanCell index Worksheets with it plus an offset, while VpoGrpRegWks and VpoGrpRegForWks
    ''' replace it for one write and then restore it.
    ''' </summary>
    Private wsIdx As Integer
    ''' <summary>
    ''' One below wsIdx whenever WksUsaPrp has set them. The VpoGrp methods index Worksheets with it
    ''' directly, and AddExpCell uses it plus 1.
    ''' </summary>
    Private wsIx0 As Integer
    Public Function FxIni(Optional ByRef arg = "") As Object
        FxIni = 1
    End Function
    Public Function FxFim(Optional ByRef arg = "") As Object
        FxFim = 1
    End Function
    Public Function DbgFx(ByRef arg) As Object
        Dim ret
        ret = ""
        ' Tags arg with the current time of day, as in "text - 10:15:00".
        DbgFx = arg & " - " & TimeOfDay
    End Function
    Public Sub RegObCbk(ByVal ob)
        On Error Resume Next
        Dim obAgn
        obAgn = Nothing
        obAgn = ob
    End Sub
    ''' <summary>
    ''' obVer is cleared first, so under On Error Resume Next a failed assignment leaves it as
    ''' Nothing rather than the previous view.
    ''' </summary>
    Public Sub RegObVer(ByVal ob)
        On Error Resume Next
        obVer = Nothing
        obVer = ob
    End Sub
    ''' <summary>
    ''' Takes the view's lock for callers of the class. ok is 1, or 0 when GetLock raises an
    ''' IOException. Each call must be paired with AceLib.
    ''' </summary>
    Public Sub AcePrp(Optional ByRef ok = 0)
        Dim ret As Integer
        Lck_Exe(ret)
        ok = ret
    End Sub
    ''' <summary>
    ''' Releases the lock taken by AcePrp, reporting 1 or 0 in the same way.
    ''' </summary>
    Public Sub AceLib(Optional ByRef ok = 0)
        Dim ret As Integer
        Lck_Lib(ret)
        ok = ret
    End Sub
    ''' <summary>
    ''' Replaces the view's active workbook with file fic and sets visibility by position. Odd
    ''' positions passed to WksVisReg are hidden and even ones shown, so with four sheets positions
    ''' 1 and 3 are hidden and 2 and 4 visible. Any exception sets ok to 0 and ern to Err.Number,
    ''' and the lock is released in every case.
    ''' </summary>
    Public Sub FicLer(ByVal fic, Optional ByRef ern = 0, Optional ByRef ok = 0)
        Dim num As Integer
        num = 0
        Dim ret As Integer
        ret = 0
        With obVer
            .GetLock()
            Try
                .ActiveWorkbook = SpreadsheetGear.Factory.GetWorkbook(fic)
                Call WksNum(num)
                Dim ii As Integer
                For ii = 1 To num
                    If ii Mod 2 = 0 Then
                        Call WksVisReg(ii, "V") 'visivel
                    Else
                        Call WksVisReg(ii, "E") ' Escondido
                    End If
                Next ii
                ' Sheets takes a 0-based index, so 1 selects the second sheet.
                Call AspWksAct(1)
                ret = 1
            Catch ex As Exception
                ern = Err.Number
                ret = 0
            Finally
                .ReleaseLock()
            End Try
        End With
        ok = ret
    End Sub
    ''' <summary>
    ''' Mode "XLS" reaches the Case Else branch of FicRegExe, so the file is saved as Excel8.
    ''' </summary>
    Public Sub FicReg(ByVal fic, Optional ByRef ok = 0)
        Call FicRegExe("XLS", fic, ok)
    End Sub
    Public Sub FicRegExe(ByVal mo, ByVal fic, Optional ByRef ok = 0)
        ' ok : Repsota a ação :
        '           1  - Ficheiro Salvaguardado
        '           0  - Erro no processo

        Dim num As Integer
        Dim ern

        Dim tfic As String
        ' The mode passes through TxtAjc before matching. Any text other than CSV, XML, XMM or TXT
        ' falls to Excel8, the Excel 97-2003 binary format, so an unknown mode still saves.
        tfic = TxtAjc(mo)
        Dim fft As FileFormat
        Select Case tfic
            Case "CSV"
                fft = FileFormat.CSV
            Case "XML"
                fft = FileFormat.OpenXMLWorkbook
            Case "XMM"
                fft = FileFormat.OpenXMLWorkbookMacroEnabled
            Case "TXT"
                fft = FileFormat.UnicodeText
            Case Else
                fft = FileFormat.Excel8
        End Select
        num = 0
        With obVer
            .GetLock()
            Try
                ' Only an IOException is caught here. Any other exception from SaveAs leaves the
                ' method after Finally releases the lock, and ok is then not assigned.
                .ActiveWorkbook.SaveAs(fic, fft)
                num = 1
            Catch ex As System.IO.IOException
                ern = Err.Number
                num = 0
            Finally
                .ReleaseLock()
            End Try
        End With
        ok = num
    End Sub
    Public Sub DelReg(ByVal fic, Optional ByRef ok = 0)
        Dim ern
        Dim num As Integer
        num = 0
        Try
            ' File.Delete raises no error when the file does not exist, so ok is 1 then too. Only
            ' an IOException gives 0; other exceptions propagate.
            System.IO.File.Delete(fic)
            num = 1
        Catch ex As System.IO.IOException
            ern = Err.Number
            num = 0
        End Try
        ok = num
    End Sub
    Public Sub WkbIni(Optional ByRef ok = 0)
        Dim ern
        Dim ret As Integer
        ret = 0
        With obVer
            .GetLock()
            Try
                ' The active workbook is closed and an empty one is added to the view's workbook
                ' set, both under the same lock. ok is 1 only when both steps succeed.
                .ActiveWorkbook.Close()
                .ActiveWorkbookSet.Workbooks.Add()
                ret = 1
            Catch ex As System.IO.IOException
                ern = Err.Number
                ret = 0
            Finally
                .ReleaseLock()
            End Try
        End With
        ok = ret
    End Sub
    Public Sub WksNum(ByRef num)
        ' Reset first, so an IOException while counting reports 0 sheets.
        num = 0
        Dim ern, No_Procura
        With obVer
            .GetLock()
            Try
                Dim cWks As SpreadsheetGear.IWorkbook
                cWks = .ActiveWorkbook
                num = cWks.Worksheets.Count
                cWks = Nothing
            Catch ex As System.IO.IOException
                ern = Err.Number
                No_Procura = 0
            Finally
                .ReleaseLock()
            End Try
        End With
    End Sub
    ''' <summary>
    ''' Gives a sheet's used range, by name or by position, as 1-based bounds. SpreadsheetGear
    ''' reports a 0-based Row and Column, so the first bound adds 1 and the last adds the count. A
    ''' used range C2:E9 has Column 2, ColumnCount 3, Row 1 and RowCount 8, which gives c1 3, c2 5,
    ''' l1 2 and l2 9. All outputs are zeroed at entry, so a caught IOException returns zeros with
    ''' ok 0.
    ''' </summary>
    Public Sub WksZonUsa(ByVal wks, ByRef c1, ByRef l1, ByRef c2, ByRef l2, Optional ByRef ok = 0)
        Dim num As Integer
        ok = 0
        c1 = 0
        l1 = 0
        c2 = 0
        l2 = 0
        Dim ern
        Dim nrc As Long
        Dim adr As String
        Dim lin0 As Long
        Dim lcu As Long
        Dim col0 As Long
        Dim ccu As Long
        ' A string is looked up as a sheet name through WksNomIdx, which yields 0 when no sheet
        ' matches. Any other value goes through NumCnv.
        If VarType(wks) = vbString Then
            Call WksNomIdx(wks, num)
        Else
            Call NumCnv(wks, num, 0)
        End If
        Dim iws As Integer
        ' num is a 1-based position while Worksheets is 0-based, so the third sheet is index 2.
        iws = num - 1
        With obVer
            .GetLock()
            Try
                Dim cWks As SpreadsheetGear.IWorkbook
                cWks = .ActiveWorkbook
                Dim cRng As IRange
                cRng = cWks.Worksheets(iws).UsedRange
                nrc = cRng.CellCount
                adr = cRng.Address
                lin0 = cRng.Row
                lcu = cRng.RowCount
                col0 = cRng.Column
                ccu = cRng.ColumnCount
                cRng = Nothing
                cWks = Nothing
                c1 = col0 + 1
                c2 = col0 + ccu
                l1 = lin0 + 1
                l2 = lin0 + lcu
                ok = 1
            Catch ex As System.IO.IOException
                ern = Err.Number
                ok = 0
            Finally
                .ReleaseLock()
            End Try
        End With
    End Sub
    Public Sub WksNomIdx(ByVal wks, ByRef idx)
        ' idx - Repsota codigo de estado
        '           Numero - Numero do arquivo
        '           0 - Erro ou nao existe
        idx = 0
        Dim ern, ret
        Dim nws As Integer
        Dim nws1 As Integer
        Dim wks1, wks2, wksc As String
        ' The wanted name and each sheet name both pass through TxtAjc before comparing, so they
        ' match as TxtAjc renders them. The first match wins and idx takes its 1-based position,
        ' so a match at Worksheets(2) gives 3. idx stays 0 when nothing matches or an IOException
        ' is raised.
        wksc = TxtAjc(wks)

        With obVer
            .GetLock()
            Try
                Dim cWks As SpreadsheetGear.IWorkbook
                cWks = .ActiveWorkbook
                nws = cWks.Worksheets.Count
                For nws1 = 0 To nws - 1
                    wks1 = cWks.Worksheets(nws1).Name
                    wks2 = TxtAjc(wks1)
                    If wks2 = wksc Then
                        idx = nws1 + 1
                        Exit For
                    End If
                Next
                cWks = Nothing
            Catch ex As System.IO.IOException
                ern = Err.Number
                ret = 0
            Finally
                .ReleaseLock()
            End Try
        End With
    End Sub
    ''' <summary>
    ''' Resolves wks to a sheet position. Names go through WksNomIdx (1-based, 0 when absent), and
    ''' any other value is converted by NumCnv.
    ''' </summary>
    Public Sub WksUsaIdx(ByVal wks, ByRef idx)
        Dim res As Integer
        Dim vnm As Integer
        If VarType(wks) = vbString Then
            Call WksNomIdx(wks, res)
        Else
            Call NumCnv(wks, vnm, 0)
            res = vnm
        End If
        idx = res
    End Sub
    Public Sub WksUsaPrp(ByVal wks, Optional ByRef idx = 0)
        '  Muda propriedades WksIdx (devolve numerico) e WksIx0 de uso para indexarm colecções
        '  o primeiro Wks devolve 1 e Ix0 a zero
        Call Wks_UsaIx0(wks, wsIdx, wsIx0)
        idx = wsIdx
    End Sub
    ''' <summary>
    ''' Sets one sheet's visibility. "E" hides it, "I" makes it very hidden, and any other code
    ''' shows it. The sheet is resolved through Wks_UsaIx0, and a position below 1, such as an
    ''' unknown name, leaves the workbook untouched.
    ''' </summary>
    Public Sub WksVisReg(ByVal wks, ByVal vis)
        Dim idx As Integer
        Dim ix0 As Integer
        Call Wks_UsaIx0(wks, idx, ix0)
        If idx < 1 Then Exit Sub
        Dim ern
        Dim num
        Dim tVis As SpreadsheetGear.SheetVisibility
        Dim Svi As String
        Svi = TxtAjc(vis)
        Select Case Svi
            Case "E"
                tVis = SheetVisibility.Hidden
            Case "I"
                tVis = SheetVisibility.VeryHidden
            Case Else
                tVis = SheetVisibility.Visible
        End Select
        With obVer
            .GetLock()
            Try
                Dim cWks As SpreadsheetGear.IWorkbook
                cWks = .ActiveWorkbook
                Dim cWsh As SpreadsheetGear.IWorksheet
                ' ix0 is the 0-based index that matches the position idx.
                cWsh = cWks.Worksheets(ix0)
                cWsh.Visible = tVis
                cWsh = Nothing
                cWks = Nothing
            Catch ex As System.IO.IOException
                ern = Err.Number
                num = 0
            Finally
                .ReleaseLock()
            End Try
        End With
    End Sub
    ''' <summary>
    ''' Inserts a blank row at the active cell's row by shifting cells down one column at a time.
    ''' Only columns A through the last used one are shifted, so cells to the right of the used
    ''' range stay in place. ok is 1 on success and 0 on any exception, and the lock is released
    ''' either way.
    ''' </summary>
    Public Sub WksAddLine(Optional ByRef ok = 0)
        Dim col, ern, row
        With obVer
            .GetLock()
            Try
                row = .ActiveCell.Row
                ' The columns from A to the used range's last one are shifted down. For example,
                ' with a used range C1:E9, A to E move.
                col = .ActiveWorkbook.ActiveWorksheet.UsedRange.Column + .ActiveWorkbook.ActiveWorksheet.UsedRange.ColumnCount
                With .ActiveWorkbook
                    With .ActiveWorksheet
                        Dim lop As Integer
                        For lop = 0 To col - 1
                            ' Cells takes a 0-based row and column, the same numbering as
                            ' ActiveCell.Row, so the insertion lands on the active row itself.
                            .Cells(row, lop).Insert(InsertShiftDirection.Down)
                        Next
                    End With
                End With
                ok = 1
            Catch ex As Exception
                ern = Err.Number 'demosntração
                ok = 0
            Finally
                .ReleaseLock()
            End Try
        End With
    End Sub
    ''' <summary>
    ''' Counterpart of WksAddLine: it removes the active row's cells over the same columns and
    ''' shifts the cells below up. Columns to the right of the used range are not shifted.
    ''' </summary>
    Public Sub WksDelLine(Optional ByRef ok = 0)
        Dim col, ern, row
        With obVer
            .GetLock()
            Try
                row = .ActiveCell.Row
                ' One past the last used 0-based column. With a used range B1:D5, Column 1 plus
                ' ColumnCount 3 gives 4, so the loop covers columns 0 to 3, A to D.
                col = .ActiveWorkbook.ActiveWorksheet.UsedRange.Column + .ActiveWorkbook.ActiveWorksheet.UsedRange.ColumnCount
                With .ActiveWorkbook
                    With .ActiveWorksheet
                        Dim lop As Integer
                        For lop = 0 To col - 1
                            .Cells(row, lop).Delete(DeleteShiftDirection.Up)
                        Next
                    End With
                End With
                ok = 1
            Catch ex As Exception
                ern = Err.Number 'demosntração
                ok = 0
            Finally
                .ReleaseLock()
            End Try
        End With
    End Sub
    ''' <summary>
    ''' Inserts a blank column at the active column by shifting each cell right, for rows 1 through
    ''' the last used row only.
    ''' </summary>
    Public Sub WksAddCol(Optional ByRef ok = 0)
        Dim col, ern, row
        With obVer
            .GetLock()
            Try
                col = .ActiveCell.Column
                ' The rows from row 1 to the used range's last one are shifted right.
                row = .ActiveWorkbook.ActiveWorksheet.UsedRange.Row + .ActiveWorkbook.ActiveWorksheet.UsedRange.RowCount
                With .ActiveWorkbook
                    With .ActiveWorksheet
                        Dim lop As Integer
                        For lop = 0 To row - 1
                            .Cells(lop, col).Insert(InsertShiftDirection.Right)
                        Next
                    End With
                End With
                ok = 1
            Catch ex As Exception
                ern = Err.Number 'demosntração
                ok = 0
            Finally
                .ReleaseLock()
            End Try
        End With
    End Sub
    ''' <summary>
    ''' Removes the active column's cells from row 1 through the last used row and shifts the cells
    ''' to their right left. Rows below the used range are not shifted.
    ''' </summary>
    Public Sub WksDelCol(Optional ByRef ok = 0)
        Dim col, ern, row
        With obVer
            .GetLock()
            Try
                col = .ActiveCell.Column
                ' For a used range A3:C7, Row 2 plus RowCount 5 gives 7, so rows 0 to 6, sheet
                ' rows 1 to 7, are handled.
                row = .ActiveWorkbook.ActiveWorksheet.UsedRange.Row + .ActiveWorkbook.ActiveWorksheet.UsedRange.RowCount
                With .ActiveWorkbook
                    With .ActiveWorksheet
                        Dim lop As Integer
                        For lop = 0 To row - 1
                            .Cells(lop, col).Delete(DeleteShiftDirection.Left)
                        Next
                    End With
                End With
                ok = 1
            Catch ex As Exception
                ern = Err.Number 'demosntração
                ok = 0
            Finally
                .ReleaseLock()
            End Try
        End With
    End Sub
    ''' <summary>
    ''' Describes the active cell for display. It stores the active sheet's index through WksUsaPrp,
    ''' reads the tagged entry at the same row and column on Worksheets(wsIdx + 1), and decodes it
    ''' through VerValCel with opc, "I" by default. An empty entry gives tip 0 and leaves the other
    ''' outputs as passed. An exception falls back to the active cell's own value and formula.
    ''' </summary>
    Public Sub WksCellValForm(ByRef vVal, ByRef vFor, ByRef uFor, ByRef tip, Optional ByVal opc = "I")
        Dim mValC As String
        mValC = ""
        Dim nLin As Integer
        nLin = 0
        Dim nCol As Integer
        nCol = 0
        Dim nWks As Integer
        nWks = 0
        tip = 0
        Try
            Call ConPosActCell(nLin, nCol, nWks)
            ' nWks holds ActiveSheet.Index, and WksUsaPrp turns it through WksUsaIdx into wsIdx
            ' for the read below.
            Call WksUsaPrp(nWks)
            Call ConValCell(nLin, nCol, mValC, 1)

            'Validar se é expressão ou fórmula considerando o mValC
            Call VerValCel(mValC, vVal, vFor, uFor, tip, opc)
        Catch ex As Exception
            vVal = obVer.ActiveCell.Value
            vFor = obVer.ActiveCell.Formula
            tip = 0
        End Try
    End Sub
    ''' <summary>
    ''' Returns the resolved position in idx and the same value less one in ix0, the 0-based index
    ''' Worksheets expects. A name found third gives 3 and 2; an unknown name gives 0 and -1.
    ''' </summary>
    Private Sub Wks_UsaIx0(ByVal wks, ByRef idx, ByRef ix0)
        Dim ret As Integer
        Call WksUsaIdx(wks, ret)
        Dim def As Integer
        def = ret - 1
        idx = ret
        ix0 = def
    End Sub
    ''' <summary>
    ''' Reports the active cell's row and column and the active sheet's Index, all 0-based as
    ''' SpreadsheetGear gives them.
    ''' </summary>
    Public Sub ConPosActCell(ByRef li, ByRef co, Optional ByRef wks = 0)
        With obVer
            .GetLock()
            wks = .ActiveSheet.Index
            With .ActiveCell
                li = .Row
                co = .Column
            End With
            .ReleaseLock()
        End With
    End Sub
    Public Sub ConValCell(ByVal li, ByVal co, ByRef value, Optional ByVal des = 0)
        '   li: linha da posição 
        '   co: coluna da posição 
        '   value: Valor lido da célula
        '   des: Descola folha a ler 0(Presente), 1 (Proxima)
        Dim bWks As Integer
        ' wsIdx is shifted by des only for this read and restored afterwards, whether the read
        ' succeeds or fails. With des 1 the cell comes from the sheet after wsIdx, and later calls
        ' still see the original index. A failed read yields an empty string.
        bWks = wsIdx
        wsIdx = wsIdx + des
        Try
            With obVer
                .GetLock()
                With .ActiveWorkbook.Worksheets(wsIdx)
                    With .Cells(li, co)
                        value = .Value
                    End With
                End With
                .ReleaseLock()
            End With
        Catch ex As Exception
            obVer.ReleaseLock()
            value = ""
        End Try
        wsIdx = bWks
    End Sub
    ''' <summary>
    ''' Runs VpoGrpCon under the view's lock, which VpoGrpCon does not take itself. The Finally
    ''' releases the lock even when VpoGrpCon throws.
    ''' </summary>
    Public Sub VpoCon(ByVal li, ByVal co, ByRef vop, Optional ByRef tpv = "")
        Dim ok As Integer
        Lck_Exe(ok)
        Try
            Call VpoGrpCon(li, co, vop, tpv)
        Finally
            Call Lck_Lib(ok)
        End Try
    End Sub
    ''' <summary>
    ''' Same bracket for VpoGrpReg. The outcome of the write comes back in ok, while ret only
    ''' receives the lock results.
    ''' </summary>
    Public Sub VpoReg(ByVal li, ByVal co, ByRef vop, Optional ByRef ok = 0)
        Dim ret As Integer
        Lck_Exe(ret)
        Try
            Call VpoGrpReg(li, co, vop, ok)
        Finally
            Call Lck_Lib(ret)
        End Try
    End Sub
    ''' <summary>
    ''' Reads a cell of sheet wsIx0 from 1-based li and co, so li 3 and co 2 read B3 at (2, 1). vpo
    ''' gets the value and tpv a one-letter type code through Usa_Tpv. tpc is "F" for a formula
    ''' cell, "V" otherwise, or "?" after an IOException, which also blanks the value and type. The
    ''' lock must already be held, as VpoCon does.
    ''' </summary>
    Public Sub VpoGrpCon(ByVal li, ByVal co, ByRef vpo, Optional ByRef tpv = "", Optional ByRef tpc = "")
        Dim mValOp As String
        mValOp = ""
        Dim ern
        Dim lin, col As Integer
        lin = li - 1
        col = co - 1
        Dim num As Integer
        Dim usa As String
        usa = ""
        Dim arl As String
        Dim tco
        Dim vco
        Dim vfo
        Try
            Dim cWks As SpreadsheetGear.IWorkbook
            cWks = obVer.ActiveWorkbook
            With cWks.Worksheets(wsIx0)
                With .Cells(lin, col)
                    If .HasFormula Then
                        num = 1
                        mValOp = "F"
                    Else
                        num = 0
                        mValOp = "V"
                    End If
                    tco = .ValueType
                    vfo = .Formula
                    vco = .Value
                End With
            End With
            cWks = Nothing
            'Caso seja segundo ficheiro ou consecutivos e esteja a carregar expressão, 
            ' verificar se já tem valor calculado....
            If wsIx0 > 0 Then
                If mValOp = "V" Then
                    Call AddExpCell(lin, col, vco)
                End If
            End If
        Catch ex As System.IO.IOException
            ern = Err.Number
            num = 0
            tco = ""
            vfo = ""
            vco = ""
            arl = "?"
            mValOp = "?"
        End Try
        'Retorno do tipo de valor  
        vpo = vco
        Call Usa_Tpv(tco, tpv)
        tpc = mValOp
    End Sub
    ''' <summary>
    ''' Returns the formula text of the 1-based cell on sheet wsIx0, or an empty string with ok 0
    ''' when the cell holds none. It takes no lock itself.
    ''' </summary>
    Public Sub VpoGrpForCon(ByVal li, ByVal co, ByRef vpo, Optional ByRef ok = 0)
        Dim ern
        Dim lin, col As Integer
        lin = li - 1
        col = co - 1
        Dim ret
        Dim num As Integer

        Try
            Dim cWks As SpreadsheetGear.IWorkbook
            cWks = obVer.ActiveWorkbook
            With cWks.Worksheets(wsIx0)
                With .Cells(lin, col)
                    If .HasFormula Then
                        num = 1
                        ret = .Formula
                    Else
                        num = 0
                        ret = ""
                    End If
                End With
            End With
            cWks = Nothing
        Catch ex As System.IO.IOException
            ern = Err.Number
            num = 0
            ret = ""
        End Try
        vpo = ret
        ok = num
    End Sub
    ''' <summary>
    ''' Reads the active cell under the lock. It returns uTpc "F" with the formula or "V" with the
    ''' value, and ok is 1 in both cases. Only an IOException gives ok 0 and empty outputs.
    ''' </summary>
    Public Sub VpoGrpConActCell(ByRef uTpc, ByRef vpo, Optional ByRef ok = 0)
        Dim ern
        Dim num As Integer
        Try
            With obVer
                .GetLock()
                With .ActiveCell
                    If .HasFormula Then
                        uTpc = "F"
                        num = 1
                        vpo = .Formula
                    Else
                        uTpc = "V"
                        num = 1
                        vpo = .Value
                    End If
                End With
                .ReleaseLock()
            End With
        Catch ex As System.IO.IOException
            ern = Err.Number
            num = 0
            uTpc = ""
            vpo = ""
        End Try
        ok = num
    End Sub
    ''' <summary>
    ''' Records what was typed for 0-based linha and col as a tagged MANUAL entry on
    ''' Worksheets(wsIdx + 1), after WksUsaPrp(wks). With opc "V", a value starting with "&gt;" is
    ''' stored as an expression. With opc "F", a value starting with "=" is written as the cell's
    ''' Formula. val goes ByRef to AddTipMdoCell, so the caller's variable ends up holding the
    ''' tagged text.
    ''' </summary>
    Public Sub AddFormExpCell(ByVal opc, ByVal linha, ByVal col, ByRef val, Optional ByVal wks = 0)
        Dim vExp As String
        Dim uRes
        Dim tRes
        Dim fRes
        Dim mValOp As String
        Dim marca As String
        mValOp = ""

        Call WksUsaPrp(wks)
        '  Diferença entre "Valor da celula" e "Valor a inserir/calculado"
        If opc = "V" Then ' É valor...
            ' Valor da Célula - Verificar se é inserido com expressão ....
            ' Vem numa primeira carga sem os valores calculados...
            vExp = val
            ' For example, ">A1*2" has marker ">" and is stored as an EXP entry with MDO=MANUAL.
            marca = Left(vExp, 1)
            If marca = ">" Then 'é expressão
                Try
                    With obVer
                        .GetLock()
                        'Adiciona o valor O - SpreadsheetGear é base 0 Excel base 1
                        'Adiciona Marcas para o tipo de valor calculado 
                        With .ActiveWorkbook.Worksheets(wsIdx + 1).Cells(linha, col)
                            Call AddTipMdoCell(val, "E", "M") ' "Expressão", modo "Manual" 
                            .Value = val
                        End With
                    End With
                Catch ex As Exception
                    ' The last sheet has none after it to keep the entry, as in ConValCell.
                Finally
                    obVer.ReleaseLock()
                End Try
            Else
                ' For a value without the ">" marker, the entry already held at the same position
                ' on sheet wsIdx + 1 is decoded with opc "S" and written back re-tagged with mode
                ' "M", a formula as a formula. When that cell reads as empty, nothing is written.
                Call ConValCell(linha, col, mValOp, 1)
                If mValOp <> "" Then
                    ' Mode "S" rebuilds the raw input. An expression gives ">" plus its text in
                    ' mValOp with tRes 2, and a formula gives "=" plus its text in fRes with tRes
                    ' 1.
                    Call VerValCel(mValOp, mValOp, fRes, uRes, tRes, "S")
                    If tRes = 1 Then
                        mValOp = fRes
                        Call AddTipMdoCell(mValOp, "F", "M") 'Formula , modo "Manual" 
                    Else
                        Call AddTipMdoCell(mValOp, "E", "M") ' "Expressão", modo "Manual" 
                    End If
                    With obVer
                        Call AcePrp()
                        With .ActiveWorkbook.Worksheets(wsIdx + 1).Cells(linha, col)
                            .Value = mValOp
                        End With
                        Call AceLib()
                    End With
                End If
            End If
        ElseIf opc = "F" Then
            ' Valor da célula é uma formula.....
            vExp = val.ToString
            marca = Left(vExp, 1)
            ' Only input beginning with "=" is stored; anything else leaves the next sheet
            ' unchanged.
            If marca = "=" Then ' É uma formula inserida
                Try
                    With obVer
                        .GetLock()
                        With .ActiveWorkbook.Worksheets(wsIdx + 1).Cells(linha, col)
                            Call AddTipMdoCell(val, "F", "M") 'Formula , modo "Manual" 
                            .Formula = val
                        End With
                    End With
                Catch ex As Exception
                    ' The last sheet has none after it to keep the entry, as in ConValCell.
                Finally
                    obVer.ReleaseLock()
                End Try
            End If
        End If
    End Sub
    ''' <summary>
    ''' Stores a value beginning with "&gt;" as an EXP entry with MDO=AUTO at the already 0-based
    ''' linha and col on Worksheets(wsIx0 + 1). The tag is built in vExp, so the caller's val is not
    ''' changed. On Error jumps to the label, so the lock is still released when the write fails.
    ''' Values without the marker are ignored.
    ''' </summary>
    Public Sub AddExpCell(ByVal linha, ByVal col, ByRef val)
        'Diferença entre "Valor da celula" e "Valor a inserir/calculado"
        Dim vExp As String
        ' Valor da Célula - Verificar se é inserido com expressão ....
        ' Vem numa primeira carga sem os valores calculados...
        vExp = val
        Dim marca As String
        marca = Left(vExp, 1)
        If marca = ">" Then 'é expressão
            With obVer
                .GetLock()
                'Adiciona o valor O - SpreadsheetGear é base 0 Excel base 1
                'Adiciona Marcas para o tipo de valor calculado 
                On Error GoTo LfimAED
                With .ActiveWorkbook.Worksheets(wsIx0 + 1).Cells(linha, col)
                    Call AddTipMdoCell(vExp, "E", "A") 'Expressão Extemporanea , modo "Automático"
                    .Value = vExp
                End With
LfimAED:
                .ReleaseLock()
            End With
        End If
    End Sub
    ''' <summary>
    ''' Empties the tagged entry for 0-based linha and col on Worksheets(wsIdx + 1), after
    ''' WksUsaPrp(wks). opc "V" clears the Value, "F" clears the Formula, and any other opc does
    ''' nothing. Exceptions propagate after Finally releases the lock.
    ''' </summary>
    Public Sub CleanCell(ByVal opc, ByVal linha, ByVal col, ByVal wks)
        Call WksUsaPrp(wks)
        '  Diferença entre "Valor da celula" e "Valor a inserir/calculado"
        If opc = "V" Then
            Try
                With obVer
                    .GetLock()
                    With .ActiveWorkbook.Worksheets(wsIdx + 1).Cells(linha, col)
                        .Value = ""
                    End With
                End With
            Finally
                obVer.ReleaseLock()
            End Try
        ElseIf opc = "F" Then
            Try
                With obVer
                    .GetLock()
                    With .ActiveWorkbook.Worksheets(wsIdx + 1).Cells(linha, col)
                        .Formula = ""
                    End With
                End With
            Finally
                obVer.ReleaseLock()
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Writes vpo as the value of the 1-based cell li, co on sheet wsIx0. ok starts at 1 and drops
    ''' to 0 only on an IOException. It takes no lock, so VpoReg is the locked entry point.
    ''' </summary>
    Public Sub VpoGrpReg(ByVal li, ByVal co, ByRef vpo, Optional ByRef ok = 0)
        Dim ern
        Dim lin, col As Integer
        lin = li - 1
        col = co - 1
        Dim num As Integer
        num = 1
        Try
            Dim cWks As SpreadsheetGear.IWorkbook
            cWks = obVer.ActiveWorkbook
            With cWks.Worksheets(wsIx0)
                With .Cells(lin, col)
                    .Value = vpo
                End With
            End With
            cWks = Nothing
        Catch ex As System.IO.IOException
            ern = Err.Number
            num = 0
        End Try
        ok = num
    End Sub
    ''' <summary>
    ''' Unlike VpoGrpReg, li, co and wks are used unchanged as 0-based indexes, and this method
    ''' takes the lock itself.
    ''' </summary>
    Public Sub VpoGrpRegWks(ByVal li, ByVal co, ByVal wks, ByRef vpo, Optional ByRef ok = 0)
        Dim idx As Integer
        ' wsIdx is swapped for wks during the write and restored afterwards, also when an
        ' exception is raised.
        idx = wsIdx
        wsIdx = wks
        Dim ern
        Dim num As Integer
        num = 1
        Try
            With obVer
                .GetLock()
                Dim cWks As SpreadsheetGear.IWorkbook
                cWks = .ActiveWorkbook
                With cWks.Worksheets(wsIdx)
                    With .Cells(li, co)
                        .Value = vpo
                    End With
                End With
                cWks = Nothing
            End With
        Catch ex As System.IO.IOException
            ern = Err.Number
            wsIdx = idx
            num = 0
        Finally
            obVer.ReleaseLock()
            wsIdx = idx
        End Try
        wsIdx = idx
        ok = num
    End Sub
    ''' <summary>
    ''' Formula counterpart of VpoGrpReg: li and co are 1-based, the sheet is wsIx0, and vpo is
    ''' assigned to Formula. It takes no lock.
    ''' </summary>
    Public Sub VpoGrpForReg(ByVal li, ByVal co, ByRef vpo, Optional ByRef ok = 0)
        Dim ern
        Dim lin, col As Integer
        lin = li - 1
        col = co - 1
        Dim num As Integer
        num = 1
        Try
            Dim cWks As SpreadsheetGear.IWorkbook
            cWks = obVer.ActiveWorkbook
            With cWks.Worksheets(wsIx0)
                With .Cells(lin, col)
                    .Formula = vpo
                End With
            End With
            cWks = Nothing
        Catch ex As System.IO.IOException
            ern = Err.Number
            num = 0
        End Try
        ok = num
    End Sub
    ''' <summary>
    ''' Formula counterpart of VpoGrpRegWks, with the same 0-based li, co and wks and the same swap
    ''' and restore of wsIdx. wks is ByRef but only read.
    ''' </summary>
    Public Sub VpoGrpRegForWks(ByVal li, ByVal co, ByRef wks, ByRef vpo, Optional ByRef ok = 0)
        Dim idx As Integer
        idx = wsIdx
        wsIdx = wks
        Dim ern
        Dim num As Integer
        num = 1
        Try
            With obVer
                .GetLock()
                Dim cWks As SpreadsheetGear.IWorkbook
                cWks = .ActiveWorkbook
                With cWks.Worksheets(wsIdx)
                    With .Cells(li, co)
                        .Formula = vpo
                    End With
                End With
                cWks = Nothing
            End With
        Catch ex As System.IO.IOException
            ern = Err.Number
            wsIdx = idx
            num = 0
        Finally
            obVer.ReleaseLock()
            wsIdx = idx
        End Try
        wsIdx = idx
        ok = num
    End Sub
    ''' <summary>
    ''' Builds the tagged text kept beside a shown sheet as three "|"-separated fields: the text,
    ''' the type and the mode. For tip "E", vtip comes from TxtCarEli with marker "&gt;"; for "F",
    ''' it comes with "=". Mode "A" gives MDO=AUTO, "M" gives MDO=MANUAL, and anything else leaves a
    ''' blank third field. If vtip is "B2+1", tip "F" with mode "M" gives
    ''' "FORM=B2+1|TIP=FORM|MDO=MANUAL". Any other tip leaves vVal as it was.
    ''' </summary>
    Public Sub AddTipMdoCell(ByRef vVal, ByVal tip, ByVal mdo)
        Dim vtip : vtip = ""
        Dim sTip
        Dim sMdo
        Dim vres
        vres = vVal
        sTip = TxtAjc(tip)
        sMdo = TxtAjc(mdo)
        If sTip = "E" Then ' É expressão
            Call TxtCarEli("1", vres, ">", vtip)
            If sMdo = "A" Then ' Modo automático
                vres = "EXP=" + vtip + "|TIP=EXP|MDO=AUTO"
            ElseIf sMdo = "M" Then
                vres = "EXP=" + vtip + "|TIP=EXP|MDO=MANUAL"
            Else
                ' Caso seja de assumir o modo manual por defeito
                vres = "EXP=" + vtip + "|TIP=EXP| "
            End If
        ElseIf sTip = "F" Then ' É Formula
            Call TxtCarEli("1", vres, "=", vtip)
            If sMdo = "A" Then ' Modo automático
                vres = "FORM=" + vtip + "|TIP=FORM|MDO=AUTO"
            ElseIf sMdo = "M" Then
                vres = "FORM=" + vtip + "|TIP=FORM|MDO=MANUAL"
            Else
                ' Caso seja de assumir o modo manual por defeito
                vres = "FORM=" + vtip + "|TIP=FORM| "
            End If
        End If
        vVal = vres
    End Sub
    ''' <summary>
    ''' Decodes AddTipMdoCell's text. It splits on "|", splits fields 1 to 3 on "=", and reads piece
    ''' 2 of each as text, type and mode. With opc "I", EXP gives tipVal 2, uFor 2 and vVal with a
    ''' note for AUTO or MANUAL, while FORM gives tipVal 1, uFor 1 and vFor likewise. Any other opc
    ''' rebuilds raw input, "&gt;" or "=" plus the text. An unknown type gives tipVal 0 and the
    ''' active cell's value and formula. An empty exp gives tipVal 0 and leaves the rest untouched.
    ''' </summary>
    Public Sub VerValCel(ByVal exp, ByRef vVal, ByRef vFor, ByRef uFor, ByRef tipVal, ByVal opc)
        Dim vCam(0) As Object, nCam As Integer
        Dim vTip(0) As Object, nTip As Integer
        Dim vMdo(0) As Object, nMdo As Integer
        Dim vFrm(0) As Object, nFor As Integer
        nCam = 0 : nTip = 0 : nMdo = 0 : nFor = 0
        If exp = "" Then
            tipVal = 0
            Exit Sub
        End If
        Call TxtArrSep("SEP", "|", exp, vCam, nCam)
        Call TxtArrSep("SEP", "=", vCam(2), vTip, nTip)
        Call TxtArrSep("SEP", "=", vCam(3), vMdo, nMdo)
        Call TxtArrSep("SEP", "=", vCam(1), vFrm, nFor)
        If opc = "I" Then
            If vTip(2) = "EXP" Then
                tipVal = 2
                If vMdo(2) = "AUTO" Then
                    vVal = vFrm(2) + vbCrLf + "Foi substituida por o valor correspondente."
                ElseIf vMdo(2) = "MANUAL" Then
                    vVal = vFrm(2) + vbCrLf + "Foi substituida por um valor introduzido manualmente. "
                Else
                    vVal = vFrm(2)
                End If
                uFor = 2
                vFor = ""
            ElseIf vTip(2) = "FORM" Then
                tipVal = 1
                If vMdo(2) = "AUTO" Then
                    vFor = vFrm(2) + " | Modo : Automático | Tipo : Formula Excel"
                ElseIf vMdo(2) = "MANUAL" Then
                    vFor = vFrm(2) + vbCrLf + "Foi substituida por um valor introduzido manualmente."
                Else
                    vFor = vFrm(2)
                End If
                uFor = 1
                vVal = ""
            Else
                tipVal = 0
                vVal = obVer.ActiveCell.Value
                vFor = obVer.ActiveCell.Formula
            End If
        Else
            If vTip(2) = "EXP" Then
                tipVal = 2
                vVal = ">" + vFrm(2)
                vFor = ""
                uFor = 0
            ElseIf vTip(2) = "FORM" Then
                tipVal = 1
                vFor = "=" + vFrm(2)
                uFor = 1
                vVal = ""
            Else
                tipVal = 0
                vVal = obVer.ActiveCell.Value
                vFor = obVer.ActiveCell.Formula
            End If
        End If
    End Sub
    ''' <summary>
    ''' Selects the sheet at 0-based idx in the active workbook; AspHeadLin and AspGreadLin rely on
    ''' this to change ActiveWorksheet. An IOException is swallowed, and the lock is released.
    ''' </summary>
    Public Sub AspWksAct(ByRef idx As Integer)
        Dim ok As Integer
        ok = 0
        Dim num
        Dim ern
        With obVer
            .GetLock()
            Try
                With .ActiveWorkbook
                    With .Sheets(idx)
                        .Select()
                    End With
                End With
                ok = 1
            Catch ex As System.IO.IOException
                ern = Err.Number
                ok = 0
            Finally
                .ReleaseLock()
            End Try
        End With
        num = ok
    End Sub
    ''' <summary>
    ''' Shows or hides row and column headings on the sheets at odd 0-based indexes, iDef 1, 3 and
    ''' so on up to num - 1. Each sheet is selected so that its window settings can be reached
    ''' through ActiveWorksheet, and the sheet that was active is reselected at the end. With five
    ''' sheets, iDef runs from 1 to 4 and sheets 1 and 3 change.
    ''' </summary>
    Public Sub AspHeadLin(ByRef head, Optional ByRef ok = 0)
        Dim ern
        Dim num As Integer
        Dim ret As Integer
        ret = 0
        Dim res As Integer
        res = 0
        Dim iDef As Integer
        With obVer
            .GetLock()
            Try
                Call WksNum(num)
                With .ActiveWorkbook
                    ' ActiveSheet.Index uses the same 0-based numbering AspWksAct takes, so the
                    ' original sheet can be reselected after the loop.
                    ret = .ActiveSheet.Index
                    For iDef = 1 To num - 1
                        If iDef Mod 2 <> 0 Then
                            Call AspWksAct(iDef)
                            With .ActiveWorksheet
                                With .WindowInfo
                                    .DisplayHeadings = head
                                End With
                            End With
                        End If
                    Next
                End With
                Call AspWksAct(ret)
                res = 1
            Catch ex As System.IO.IOException
                ern = Err.Number
                res = 0
            Finally
                .ReleaseLock()
            End Try
        End With
        ok = res
    End Sub
    ''' <summary>
    ''' Same walk over the sheets as AspHeadLin, setting DisplayGridlines instead of
    ''' DisplayHeadings.
    ''' </summary>
    Public Sub AspGreadLin(ByRef grid, Optional ByRef ok = 0)
        Dim ern
        Dim num As Integer
        Dim ret As Integer
        ret = 0
        Dim res As Integer
        res = 0
        Dim iDef As Integer
        With obVer
            .GetLock()
            Try
                Call WksNum(num)
                With .ActiveWorkbook
                    ret = .ActiveSheet.Index
                    For iDef = 1 To num - 1
                        If iDef Mod 2 <> 0 Then
                            Call AspWksAct(iDef)
                            With .ActiveWorksheet
                                With .WindowInfo
                                    .DisplayGridlines = grid
                                End With
                            End With
                        End If
                    Next
                End With
                Call AspWksAct(ret)
                res = 1
            Catch ex As System.IO.IOException
                ern = Err.Number
                res = 0
            Finally
                .ReleaseLock()
            End Try
        End With
        ok = res
    End Sub
    ''' <summary>
    ''' Gives the active cell double borders in the given color.
    ''' </summary>
    Public Sub LineColor(ByVal color As SpreadsheetGear.Color)
        Dim ern
        Dim ret As Integer
        With obVer
            .GetLock()
            Try
                With .ActiveCell
                    With .Borders
                        .LineStyle = LineStyle.Double
                        .Color = color
                    End With
                End With
            Catch ex As System.IO.IOException
                ern = Err.Number
                ret = 0
            Finally
                .ReleaseLock()
            End Try
        End With
    End Sub
    ''' <summary>
    ''' Fills the active cell's interior with the given color.
    ''' </summary>
    Public Sub CelColor(ByVal color As SpreadsheetGear.Color)
        Dim ern
        Dim ret As Integer
        With obVer
            .GetLock()
            Try
                With .ActiveCell
                    With .Cells
                        With .Interior
                            .Color = color
                        End With
                    End With
                End With
            Catch ex As System.IO.IOException
                ern = Err.Number
                ret = 0
            Finally
                .ReleaseLock()
            End Try
        End With
    End Sub
    ''' <summary>
    ''' Removes the active cell's borders.
    ''' </summary>
    Public Sub LineWthColor()
        Dim ern
        Dim ret As Integer
        With obVer
            .GetLock()
            Try
                With .ActiveCell
                    With .Borders
                        .LineStyle = LineStyle.None
                    End With
                End With
            Catch ex As System.IO.IOException
                ern = Err.Number
                ret = 0
            Finally
                .ReleaseLock()
            End Try
        End With
    End Sub
    ''' <summary>
    ''' color is never assigned, so the Color structure's default value is written to the interior.
    ''' </summary>
    Public Sub CelWthColor()
        Dim color As SpreadsheetGear.Color
        Dim ern
        Dim ret As Integer
        With obVer
            .GetLock()
            Try
                With .ActiveCell
                    With .Interior
                        .Color = color
                    End With
                End With
            Catch ex As System.IO.IOException
                ern = Err.Number
                ret = 0
            Finally
                .ReleaseLock()
            End Try
        End With
    End Sub
    ''' <summary>
    ''' Works on the view passed in rather than obVer, under that view's own lock.
    ''' </summary>
    Public Sub FreezePanes(ByRef WorkbookView As SpreadsheetGear.Windows.Forms.WorkbookView)

        WorkbookView.GetLock()
        Try
            ' Make sure to set SplitRows/SplitColumns before setting FreezePanes.
            With WorkbookView.ActiveWorksheetWindowInfo
                ' Restore the current window to the default scroll position.
                .ScrollRow = 0
                .ScrollColumn = 0
                ' With the scroll reset to row and column 0, the frozen area is rows 1 and 2 and
                ' column A.
                .SplitRows = 2
                .SplitColumns = 1
                ' Freeze the panes
                .FreezePanes = True
            End With
        Finally
            WorkbookView.ReleaseLock()
        End Try
    End Sub
    'Protegidos
    Private Sub Lck_Exe(ByRef ok As Integer)
        ' Takes the view's lock, reporting 1, or 0 if GetLock raises an IOException. Other
        ' exceptions propagate.
        ok = 1
        Dim ern
        With obVer
            Try
                .GetLock()
            Catch ex As System.IO.IOException
                ern = Err.Number
                ok = 0
            Finally
            End Try
        End With
    End Sub
    Private Sub Lck_Lib(ByRef ok As Integer)
        ' Releases the view's lock, reporting 1 or 0 in the same way as Lck_Exe.
        ok = 1
        Dim ern
        With obVer
            Try
                .ReleaseLock()
            Catch ex As System.IO.IOException
                ern = Err.Number
                ok = 0
            Finally
            End Try
        End With
    End Sub
    ''' <summary>
    ''' Maps a SpreadsheetGear ValueType to a one-letter code and hands it to VarSai for the output
    ''' usa. The codes are Z for empty, E for error, B for logical, N for number, T for text and ?
    ''' otherwise.
    ''' </summary>
    Private Sub Usa_Tpv(ByVal tpv As SpreadsheetGear.ValueType, ByRef usa As String)
        Dim uVal As String
        Select Case tpv
            Case SpreadsheetGear.ValueType.Empty
                uVal = "Z"
            Case SpreadsheetGear.ValueType.Error
                uVal = "E"
            Case SpreadsheetGear.ValueType.Logical
                uVal = "B"
            Case SpreadsheetGear.ValueType.Number
                uVal = "N"
            Case SpreadsheetGear.ValueType.Text
                uVal = "T"
            Case Else
                uVal = "?"
        End Select
        Call VarSai(uVal, usa, "")
    End Sub
End Class
