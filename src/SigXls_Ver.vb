' Shows a SpreadsheetGear workbook view of a document picked from a combo box, and lets the user
' edit, format, zoom, print, save-as and delete it. The outside caller calls RegObApi, then FxIni,
' then FxExe. FxIni binds the view to the obXls helper and lets obApi fill the combo box; FxExe
' loads the selected entry through VerFic and shows the form modally. Each change of the combo
' selection runs VerFic again. The ficmod flag, set on cell edits and on XLS_Sbv, makes closing
' the form or switching files ask before the loaded workbook is dropped. Calls that touch the
' workbook directly are wrapped in xlsVis.GetLock and ReleaseLock.
Imports System.IO

Imports SpreadsheetGear
Imports SpreadsheetGear.Windows.Forms
Imports VB = Microsoft.VisualBasic

Partial Public Class SigXls_Ver


    ''' <summary>
    ''' Tab indices shared by tbOpc.SelectTab and tbFxe.SelectedIndex; save, delete and the opening
    ''' code all return to PagXls.
    ''' </summary>
    Public Const PagXls = 0
    Public Const PagFic = 1
    Public Const PagGdb = 2
    Public Const PagDoc = 3
    Public Const PagDiv = 4

    ''' <summary>
    ''' Set by RegObApi and cleared once FxExe's dialog closes, so FxIni and VerFic only work
    ''' between those two calls.
    ''' </summary>
    Private obApi As AppApi

    ''' <summary>
    ''' Spreadsheet helper that all formatting, row, column and file commands go through; FxIni
    ''' binds it to xlsVis.
    ''' </summary>
    Private obXls As New SupCmp_Spg
    ''' <summary>
    ''' Holds 1 while the Load handler sets up its controls and 0 afterwards.
    ''' </summary>
    Private faseIni As Integer
    '
    'Mod General
    '
    Private ficmod As Boolean
    ''' <summary>
    ''' Restored into cbFic.SelectedIndex by VerFic when the user refuses to abandon changes, so it
    ''' must be updated on every successful load.
    ''' </summary>
    Private ficidx As Integer   'Entrada do ficheiro mostrado

    Private Sub SigXls_Ver_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Only the drop-down height and starting tab are set in this phase; the zoom, header and
        ' grid state are then copied from the controls onto the sheet, and the colour list is
        ' filled.
        faseIni = 1
        ficmod = False
        '
        'pag xls
        '
        tbOpc.SelectTab(PagXls)
        '
        cbFic.DropDownHeight = Me.Height - 200
        '
        faseIni = 0
        NumZoom()
        GreHeadCheck()
        PreColorCombBox()
    End Sub
    '
    'Fim do sofware
    '
    Private Sub SigXls_Ver_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim resp As Integer
        ' Answering No cancels the close and switches to the tab that holds the save controls, so
        ' the user can save first.
        If ficmod Then
            resp = MessageBox.Show("Abandonar ?", "Modificado", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation)
            If resp = vbNo Then
                e.Cancel = True
                tbFxe.SelectedTab = tboDiv
            End If
        End If
    End Sub
    '
    'Altar titulo e colunas do combo box
    '
    Private Sub cbFic_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbFic.SizeChanged
        ' A form 200 pixels high or less gives a drop-down height of zero or less, which the
        ' ComboBox rejects; that error is ignored here.
        On Error Resume Next
        cbFic.DropDownHeight = Me.Height - 200
    End Sub
    '
    'Fim da aplicação
    '
    Private Sub cmFim_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmFim.Click
        Me.Close()
    End Sub

    Private Sub cmUndo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmUndo.Click
        ' Undo and redo read the view's command manager, so the workbook lock is held for the
        ' call; InvalidOperationException, raised when there is nothing to undo, is ignored.
        With xlsVis
            .GetLock()
            Try
                .ActiveCommandManager.Undo()
            Catch excp As InvalidOperationException

            End Try
            .ReleaseLock()
        End With
    End Sub

    Private Sub cmRedo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmRedo.Click
        ' Same lock pattern as undo; an empty redo stack is ignored in the same way.
        With xlsVis
            .GetLock()
            Try
                .ActiveCommandManager.Redo()
            Catch excp As InvalidOperationException

            End Try
            .ReleaseLock()
        End With
    End Sub

    Private Sub tbPagXls_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbPagXls.Click

    End Sub
    '
    'Botao cabecalho linha e coluna
    '
    Private Sub ckbHead_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckbHead.Click
        Dim ok As Object
        ' The two Ifs together pass the current check state straight to the helper: checked shows
        ' the row and column headers, unchecked hides them.
        If ckbHead.Checked = True Then
            With obXls
                .AspHeadLin(True, ok)
            End With
        End If
        If ckbHead.Checked = False Then
            With obXls
                .AspHeadLin(False, ok)
            End With
        End If
    End Sub
    '
    'Botao cabecalho grelha
    '
    Private Sub ckbGread_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckbGread.Click
        ' Checked shows the grid lines and unchecked hides them, through the same helper that
        ' GreHeadCheck uses after each load.
        If ckbGread.Checked = True Then
            With obXls
                .AspGreadLin(True)
            End With
        End If
        If ckbGread.Checked = False Then
            With obXls
                .AspGreadLin(False)
            End With
        End If
    End Sub
    '
    'Botao adicionar linha
    '
    Private Sub cmLinMai_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmLinMai.Click
        With obXls
            .WksAddLine()
        End With
    End Sub
    '
    'Botao eliminar linha
    '
    Private Sub cmLinMen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmLinMen.Click
        With obXls
            .WksDelLine()
        End With
    End Sub

    '
    'Botao adicionar coluna
    '
    Private Sub cmColMai_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmColMai.Click
        With obXls
            .WksAddCol()
        End With
    End Sub
    '
    'Botao eliminar coluna
    '
    Private Sub cmColMen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmColMen.Click
        With obXls
            .WksDelCol()
        End With
    End Sub

    Private Sub cmColorLin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmColorLin.Click
        With obXls
            ' The colour comes from the Value of the DictionaryEntry chosen in ColorBox, which
            ' PreColorCombBox fills and sets to the first entry.
            .LineColor(ColorBox.SelectedItem.Value)
        End With
    End Sub

    Private Sub CmColorCel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmColorCel.Click
        With obXls
            .CelColor(ColorBox.SelectedItem.Value)
        End With

    End Sub

    Private Sub cmLinWithCol_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmLinWithCol.Click
        With obXls
            .LineWthColor()
        End With
    End Sub

    Private Sub cmCelWithCol_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmCelWithCol.Click
        With obXls
            .CelWthColor()
        End With
    End Sub

    Private Sub TrbZoom_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrbZoom.Scroll
        ' Only the sheet zoom needs the workbook lock; the percentage label is updated after the
        ' lock is released.
        xlsVis.GetLock()
        Try
            With xlsVis
                .ActiveWorksheetWindowInfo.Zoom = TrbZoom.Value
            End With
        Catch excp As Exception

        End Try
        xlsVis.ReleaseLock()

        lbZoom.Text = TrbZoom.Value.ToString & "%"
    End Sub

    Private Sub cmMerge_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmMerge.Click
        ' Merge acts on the current selection; any error is shown in a message box, and the
        ' Finally block releases the lock on both paths.
        With xlsVis
            .GetLock()
            Try
                With .RangeSelection
                    .Merge()
                End With

            Catch excp As Exception
                MsgBox(excp.Message)
            Finally
                .ReleaseLock()
            End Try
        End With
    End Sub

    Private Sub cmUnMerge_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmUnMerge.Click
        ' Unmerge follows the same lock and error handling as merge.
        With xlsVis
            .GetLock()
            Try
                With .RangeSelection
                    .Unmerge()
                End With

            Catch excp As Exception
                MsgBox(excp.Message)
            Finally
                .ReleaseLock()
            End Try
        End With
    End Sub

    ''' <summary>
    ''' Any code that sets cbFic.SelectedIndex (saving a new file, deleting one) also reloads
    ''' through VerFic.
    ''' </summary>
    Private Sub cbFic_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbFic.SelectedValueChanged
        ' After the new file is loaded, the zoom slider and the header and grid options are
        ' applied to the newly shown sheet.
        VerFic()
        NumZoom()
        GreHeadCheck()
        xlsVis.Focus()
    End Sub
    '
    ' Abre ficheiro e mostra valores
    '
    Private Sub cmFicLer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmFicLer.Click
        ' The status panel shows the running text only while XLS_Sbv executes; XLS_Sbv also marks
        ' the document as modified.
        SbaVer(1, "Executar ...")
        XLS_Sbv()
        SbaVer(1, "")
    End Sub
    '
    'Grava ficheiro como outro
    '
    Private Sub cmReg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmReg.Click
        Dim des As String
        Dim tfx As String
        Dim nfx As String = ""
        Dim ide As String = ""
        Dim vfi As String = cbFic.Text
        Dim tip, i As Integer
        Dim ok As Integer
        Dim c As Integer
        Dim s As String

        ' Saving to PDF skips the naming dialog and the register step entirely.
        tfx = "" : des = ""
        i = 0 : tip = 0

        If Chk_pdf.Checked = True Then
            SavFicPdf()
            Exit Sub
        End If
        With obApi
            ' Fic_RegUsa fills ide and tfx from the current entry text; they seed the naming
            ' dialog opened by GrvVer.
            .Fic_RegUsa(vfi, nfx, ide, tfx)
        End With
        ' The loop repeats the naming dialog until the user cancels, which leaves des empty, or
        ' picks a name with a tip other than 1. Answering No to replacing an existing file loops
        ' back to the dialog.
        Do
            GrvVer(ide, tfx, des)
            If des = "" Then Exit Sub
            With obApi
                .Fic_RegFic(des, tfx, vfi, tip)
            End With
            If vfi = "" Then Exit Sub
            If tip <> 1 Then Exit Do
            ok = MessageBox.Show("O ficheiro " & tfx & " já existe." & vbCrLf & vbCrLf & _
                        "Substituir ?", "Ficheiro já existe", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation)
            If ok = vbYes Then
                '
                'Substitui o ficheiro existente
                '
                With obXls
                    ' Replacing an existing file leaves the combo box as it is, because the entry
                    ' is already listed.
                    .FicReg(vfi, c)
                End With
                If c = 1 Then
                    ficmod = False
                    MsgBox("Ficheiro gravado com sucesso ! ", MsgBoxStyle.Information, "Sucesso")
                    tbFxe.SelectedIndex = PagXls
                Else
                    MsgBox("Erro a gravar o ficheiro ! ", MsgBoxStyle.Critical, "Erro")
                End If
                Exit Sub
            End If
        Loop
        '
        'Grava valores
        '
        With obXls
            ' A new file name reaches this point: it is saved under vfi, and on success it is
            ' added to the combo box.
            .FicReg(vfi, c)
        End With
        '
        'Actualiza a informacao do combo box
        '
        If c = 1 Then
            ' ficmod is cleared before the new entry is selected, so the reload started by that
            ' selection does not ask whether to abandon changes. For example, des "EMP" and tfx
            ' "Mapa1" give the entry "[EMP] Mapa1".
            ficmod = False
            MsgBox("Ficheiro gravado com sucesso ! ", MsgBoxStyle.Information, "Sucesso")
            s = "[" & des & "] " & tfx
            With cbFic
                .Items.Add(s)
                .SelectedIndex = .Items.Count - 1
            End With
            tbFxe.SelectedIndex = PagXls
        Else
            MsgBox("Erro a gravar o ficheiro ! ", MsgBoxStyle.Critical, "Erro")
        End If
    End Sub
    '
    'Apaga o ficheiro (registo)
    '
    Private Sub cmDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmDel.Click

        Dim nfx As String = ""
        Dim tfx As String = ""
        Dim tde As String = cbFic.Text
        Dim ina As Integer

        Dim c As Integer
        '
        'verifica ficheiro e se pode apagar
        '
        With cbFic
            ' TxtSep splits the entry text at a space into tfx and reports c; only c = 1 lets the
            ' deletion go on, and any other value leaves without deleting.
            GlbCom.TxtSep(.Text, " ", tfx, c)
        End With
        ina = cbFic.SelectedIndex
        Select Case c
            Case 1
                ' Entries tagged "[MAT]" are refused. The tag is stripped from tde only so the
                ' message shows the bare name.
                If tfx = "[MAT]" Then
                    GlbCom.TxtSbtKey("R", tde, "[MAT] ", "")
                    MessageBox.Show("O ficheiro " & tde & " não pode ser apagado pois é matriz !", "Ficheiro matriz", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If
                ' The "[EMP] " tag is removed only from the confirmation text; the path lookup
                ' below still uses the full combo text.
                GlbCom.TxtSbtKey("R", tde, "[EMP] ", "")
                Dim r As Integer = MessageBox.Show("Eliminar o ficheiro: " & tde & vbCrLf & _
                "" & vbCrLf & _
                "Confirma ?", "Eliminar Ficheiro", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation)

                If r = vbNo Then Exit Sub
            Case Else
                Exit Sub
        End Select

        With obApi
            .DocPath(cbFic.Text, nfx)
        End With

        With obXls
            .DelReg(nfx, c)
        End With

        If c = 1 Then
            MsgBox("Ficheiro apagado com sucesso ! ", MsgBoxStyle.Information, "Sucesso")
            ' ficmod is cleared before the entry is removed, so the reload started by the change
            ' of selection does not ask whether to abandon changes.
            ficmod = False
        Else
            MsgBox("Erro a apagar o ficheiro ! ", MsgBoxStyle.Critical, "Erro")
            Exit Sub
        End If

        With cbFic
            .Items.RemoveAt(ina)
            ' When the list is left empty, setting index 0 throws; the catch disables the view and
            ' hides the options, leaving "Não há ficheiro !" in the status bar.
            Try
                .SelectedIndex = 0
            Catch excp As Exception
                MsgBox("Não existe nenhum ficheiro para mostrar ! ", MsgBoxStyle.Critical, "Nenhum ficheiro")
                Dis_Comp()
                SbaLpz()
                SbaVer(1, "Não há ficheiro !")
                tbOpc.Visible = False
            End Try
        End With
        tbFxe.SelectedIndex = PagXls
        NumZoom()
        GreHeadCheck()
    End Sub

    Private Sub xlsVis_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles xlsVis.Click

    End Sub

    Private Sub xlsVis_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles xlsVis.DoubleClick

    End Sub

    Private Sub cmPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmPrint.Click
        With xlsVis
            ' ckbOnlOne decides between printing only the active sheet and printing the whole
            ' workbook; the second argument asks for the print dialog.
            If ckbOnlOne.Checked = True Then
                .Print(SpreadsheetGear.Printing.PrintWhat.ActiveSheet, True)
            Else
                .Print(SpreadsheetGear.Printing.PrintWhat.ActiveWorkbook, True)
            End If
        End With

    End Sub

    Private Sub cmPrintPre_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmPrintPre.Click
        With xlsVis
            ' The preview uses the same sheet-or-workbook choice as printing.
            If ckbOnlOne.Checked = True Then
                .PrintPreview(SpreadsheetGear.Printing.PrintWhat.ActiveSheet)
            Else
                .PrintPreview(SpreadsheetGear.Printing.PrintWhat.ActiveWorkbook)
            End If
        End With

    End Sub

    Private Sub xlsVis_RangeSelectionChanged(ByVal sender As Object, ByVal e As SpreadsheetGear.Windows.Forms.RangeSelectionChangedEventArgs) Handles xlsVis.RangeSelectionChanged
        Dim hfo As Integer
        Dim tp As String
        Dim fx As String
        Dim vsl As Object
        Dim vfo, vvl As Object
        Dim tex, pre As String

        ' The cell is read under the lock. ValueType is mapped to a one-letter code: Z empty, E
        ' error, B logical, N number, T text, ? other.
        vvl = "" : vsl = "" : fx = "" : vfo = 0

        xlsVis.GetLock()
        Try
            With xlsVis.ActiveCell
                If .HasFormula Then
                    hfo = 1
                Else
                    hfo = 0
                End If
                vfo = .ValueType()
                Select Case vfo
                    Case SpreadsheetGear.ValueType.Empty
                        tp = "Z"
                    Case SpreadsheetGear.ValueType.Error
                        tp = "E"
                    Case SpreadsheetGear.ValueType.Logical
                        tp = "B"
                    Case SpreadsheetGear.ValueType.Number
                        tp = "N"
                    Case SpreadsheetGear.ValueType.Text
                        tp = "T"
                    Case Else
                        tp = "?"
                End Select

                vsl = .Formula
                vvl = .Value

            End With
            ' Only sheets after the first, where Index is above 0, are checked for a stored
            ' formula or expression. The first sheet always takes the plain display.
            If xlsVis.ActiveSheet.Index > 0 Then
                GetSigFormVal(vvl, vsl, hfo, vfo)

            Else
                vfo = 0
            End If
            ' On the first sheet vfo is 0; on later sheets it holds the tip returned through
            ' GetSigFormVal, where 1 and 2 select the "em memória" texts.
            If vfo = 0 Then
                pre = "[" & tp & "] "
                fx = pre
                If hfo = 1 Then
                    fx = fx & " F: " & vsl
                    tex = "F/" & tp
                Else
                    fx = fx & " V: " & vvl
                    tex = "V/" & tp
                End If
                SbaVer(1, tex)
            Else
                If hfo = 1 Then
                    fx = "Fórmula em memória : " & vsl
                    tex = "F/" & tp
                Else
                    fx = "Expressão em memória : " & vvl
                    tex = "V/" & tp
                End If
                SbaVer(1, tex)
            End If
        Finally
            xlsVis.ReleaseLock()
        End Try
        ' txFor and the zoom display are updated after the lock is released.
        txFor.Text = fx
        NumZoom()
    End Sub

    Private Sub cmCheckFormExp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmCheckFormExp.Click
        Dim ufo, rfo, lin, col As Integer

        Dim vfo As String = ""
        Dim vsl As String = ""
        Dim ido As Integer = 0

        ufo = 0
        rfo = 0
        lin = 0
        col = 0

        With obXls
            ' In mode "S", WksCellValForm returns in rfo what is stored for the active cell. Here
            ' 1 restores the formula vfo and 2 restores the expression vsl at the cell's position,
            ' then clears that stored entry. Any other value changes nothing and leaves the button
            ' visible.
            .WksCellValForm(vsl, vfo, ufo, rfo, "S")
            Select Case rfo
                Case 1 'tem formula
                    .ConPosActCell(lin, col, ido)
                    .VpoGrpRegForWks(lin, col, ido, vfo)
                    .CleanCell("F", lin, col, ido)
                    cmCheckFormExp.Visible = False
                Case 2 'repos expressao
                    .ConPosActCell(lin, col, ido)
                    .VpoGrpRegWks(lin, col, ido, vsl)
                    .CleanCell("V", lin, col, ido)
                    cmCheckFormExp.Visible = False
            End Select

        End With
    End Sub

    Private Sub xlsVis_CellBeginEdit(ByVal sender As Object, ByVal e As SpreadsheetGear.Windows.Forms.CellBeginEditEventArgs) Handles xlsVis.CellBeginEdit
        Dim lin, col, ido As Integer
        Dim tpo As String = ""
        Dim tex As String = ""
        ' Every cell edit marks the document as modified. Before the edit, the cell's position and
        ' its current type and text are recorded through the helper with AddFormExpCell.
        ficmod = True
        lin = 0
        col = 0
        ido = 0
        With obXls
            .ConPosActCell(lin, col, ido)   'posco
            .VpoGrpConActCell(tpo, tex, 0) 'vpo
            .AddFormExpCell(tpo, lin, col, tex, ido)
        End With
    End Sub

    Private Sub cmCalc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub cmDivExe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The Finally block resets the status text and the cursor even if the code between them
        ' throws.
        Try
            Me.Cursor = Cursors.WaitCursor
            SbaVer(1, "Listar Contas")
        Finally
            SbaVer(1, "Listagem executada")
            Me.Cursor = Cursors.Default
        End Try
    End Sub
    '
    'Mais uma publica
    '
    Public Sub RegObApi(ByVal ob As Object)
        ' Errors on assignment are suppressed; anything not compatible with AppApi leaves obApi as
        ' Nothing.
        On Error Resume Next
        obApi = Nothing
        obApi = ob
    End Sub

    Public Sub FxIni()
        ' The order matters: obXls must know the view before obApi registers it and fills cbFic
        ' with the document entries.
        With obXls
            .RegObVer(xlsVis)
        End With
        With obApi
            .RegObSpg(obXls)
            .PrpCbxFic(cbFic)
        End With
    End Sub

    Public Sub FxExe(ByRef arg As Object)
        ' The selected entry is loaded before the modal dialog opens; obApi is released only after
        ' the dialog closes.
        VerFic()
        ShowDialog()
        obApi = Nothing
    End Sub

    Public Sub NomGrelha(ByRef nomeGre As Object, ByRef ok As Object)
        ' ok is 1 when the view's control name was read and 0 if reading it threw.
        ok = 1
        Try
            nomeGre = xlsVis.Name
        Catch excp As Exception
            Dim nerr As Object
            ok = 0
            nerr = Err.Number
        End Try
    End Sub
    '
    'callback para expressoes
    '
    Private Sub ExpSigCallBack(ByRef vVal As Object)
        Dim resp As Object = vVal
        Dim ExpBcl As String = ""
        Dim ind, v As Integer
        Dim vpar(0) As Object
        Dim vres(0) As Object
        ind = 0
        v = 0
        '
        'extrai a expressao
        '
        GlbCom.TxtArrSep("SEP", vbCrLf, resp, vpar, ind)
        GlbCom.TxtArrSep("SEP", "=", vpar(1), vres, v)
        ExpBcl = vres(1)
        '
        'Envia para verificacao
        '
        With obApi
            .VerExp(ExpBcl)
        End With
        '
        'recebe novos valores e coloca na celula
        '
        vVal = vVal + ExpBcl
    End Sub
    '
    'Verifica se valor/formula da expressao
    '
    Private Sub GetSigFormVal(ByRef vVal As Object, ByRef vFor As Object, ByRef uFor As Object,
                        Optional ByRef tip As Object = 0)
        Dim rfo As Integer = 0

        With obXls
            ' Mode "I" lets the helper return in tip whether the cell has a stored formula (1) or
            ' expression (2). In either case the restore button appears with the matching caption,
            ' and for 2 the value is also run through ExpSigCallBack.
            .WksCellValForm(vVal, vFor, uFor, tip, "I")
        End With
        If tip = 1 Then
            cmCheckFormExp.Visible = True
            cmCheckFormExp.Text = " Repor Fórmula "
            Exit Sub
        End If
        If tip = 2 Then
            cmCheckFormExp.Visible = True
            cmCheckFormExp.Text = " Repor Expressão "
            ExpSigCallBack(vVal)
            Exit Sub
        End If
        cmCheckFormExp.Visible = False
        cmCheckFormExp.Text = ""
    End Sub
    '
    'Numero de Zoom
    '
    Private Sub NumZoom()
        With xlsVis
            ' The label always shows the sheet's real zoom, even when the slider is clamped.
            lbZoom.Text = .ActiveWorksheetWindowInfo.Zoom.ToString & "%"
            ' TrackBar.Value must lie between the designer's Minimum 50 and Maximum 350, so a sheet
            ' zoom outside that range puts the slider at the nearer end.
            TrbZoom.Value = Math.Min(Math.Max(.ActiveWorksheetWindowInfo.Zoom, TrbZoom.Minimum), TrbZoom.Maximum)
        End With
    End Sub
    '
    'Check Box Grelha e cabecalho
    '
    Private Sub GreHeadCheck()
        Dim h, g As Object
        Dim o As String

        ' The check boxes are read into Object variables and compared with True, and each branch
        ' passes the matching flag on to the helper.
        h = ckbHead.Checked
        g = ckbGread.Checked
        o = 0

        With obXls
            If h = True Then
                .AspHeadLin(True)
            Else
                .AspHeadLin(False)
            End If
            If g = True Then
                .AspGreadLin(True)
            Else
                .AspGreadLin(False)
            End If
        End With
    End Sub
    '
    'Divalor
    '
    Private Sub Xls_Div(Optional ByRef ok As Object = 0)
        Dim nta As Integer
        Dim cab As String
        Dim lin, nli, col, nco, cel As Long

        Dim nre As Object

        ' ok starts at 0 and becomes 1 only after the used range of the first worksheet has been
        ' read. The cell count, address, first row and column and the row and column counts are
        ' kept in local variables. An IOException leaves ok at 0.
        ok = 0
        With xlsVis
            .GetLock()
            Try
                nta = 1

                With .ActiveWorkbook
                    ' The index 1 here follows SpreadsheetGear's collection indexing for
                    ' Worksheets.
                    With .Worksheets(nta)
                        With .UsedRange
                            cel = .CellCount
                            cab = .Address
                            lin = .Row
                            nli = .RowCount
                            col = .Column
                            nco = .ColumnCount
                        End With
                    End With
                End With
                ok = 1
            Catch excp As IO.IOException
                ok = 0
                nre = Err.Number
            Finally
                .ReleaseLock()
            End Try
        End With
    End Sub
    '
    '&&&&&&&&&&&&&&&&&&&&&&&&&&&
    'Funcoes Privadas Controlo
    '&&&&&&&&&&&&&&&&&&&&&&&&&&&   
    '
    'Carregar e mostra ficheiro
    '
    Private Sub VerFic()

        Dim vlF As Integer = 0
        Dim crs As Integer = 0
        Dim iwk, ret As Integer
        Dim fil As String = ""
        Dim tde As String = cbFic.Text
        Dim resp As Integer

        With obApi
            ' DocPath turns the combo text into a file path, and FicExi sets ret to 1 when that
            ' file exists.
            .DocPath(tde, fil)
        End With

        GlbCom.FicExi(fil, ret)

        SbaLpz()
        ' Controls are enabled before the file checks; the branches below disable them again when
        ' the file is missing or invalid.
        En_Comp()
        '
        With obXls
            If ficmod = True Then
                resp = MessageBox.Show("Abandonar ?", "Modificado", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation)
                ' No keeps the loaded workbook, selects its entry again without reloading it and
                ' shows the tab with the save button.
                If resp = vbNo Then
                    RemoveHandler cbFic.SelectedValueChanged, AddressOf cbFic_SelectedValueChanged
                    cbFic.SelectedIndex = ficidx
                    AddHandler cbFic.SelectedValueChanged, AddressOf cbFic_SelectedValueChanged
                    tbFxe.SelectedTab = tboDiv
                    Exit Sub
                End If
            End If
            ' From here the load goes ahead, so the modified flag is cleared and the current index
            ' is remembered for a later refusal.
            ficmod = False
            ficidx = cbFic.SelectedIndex
            If ret <> 1 Then 'FicExiste
                ' A missing file gives an initialised workbook from WkbIni, with the controls
                ' disabled.
                .WkbIni(iwk)
                SbaLpz()
                Dis_Comp()
                SbaVer(1, "Ficheiro não existe !")
                Exit Sub
            End If
            ' crs = 0 means the read failed. Fic_Err is then told about the entry and the value
            ' returned in vlF, and the read is tried again with the entry text itself instead of
            ' the path.
            .FicLer(fil, vlF, crs)
            If crs = 0 Then
                With obApi
                    .Fic_Err(tde, vlF)
                End With
                .FicLer(tde, vlF, crs)
                If crs = 0 Then
                    SbaVer(1, "Ficheiro inválido !")
                    Dis_Comp()
                End If
            End If
        End With
    End Sub
    '
    Public Sub XLS_Sbv()
        With obApi
            .SbvDoc()
        End With
        ' Any document processing through obApi counts as a change that must be saved or
        ' abandoned.
        ficmod = True
    End Sub

    Private Sub SbaCri(ByVal npa As Integer, Optional ByVal dx As Integer = 100)
        ' The array has npa + 1 slots and only slots 1 to npa are used. With npa = 3, panels "Pan:
        ' 1" to "Pan: 3" are created at width dx, and only the third stretches to fill the bar.
        Dim pan(npa) As StatusBarPanel

        sBar.Panels.Clear()

        For i = 1 To npa
            pan(i) = New StatusBarPanel
            With pan(i)
                .BorderStyle = StatusBarPanelBorderStyle.Raised
                .Text = "Pan: " & i
                .ToolTipText = "Painel - " & i
                .Width = dx
                Select Case i
                    Case npa
                        .AutoSize = StatusBarPanelAutoSize.Spring
                    Case Else
                        .AutoSize = StatusBarPanelAutoSize.None
                End Select
            End With
            sBar.Panels.Add(pan(i))
        Next
        sBar.ShowPanels = True
        ' The status bar is added to the form's controls and all panel texts are cleared.
        Me.Controls.Add(sBar)
        SbaLpz()
    End Sub

    Private Sub PreColorCombBox()
        ' Items are DictionaryEntry pairs; Key is the Portuguese colour name shown in the list and
        ' Value is the SpreadsheetGear colour read by the colour buttons.
        ColorBox.DisplayMember = "Key"
        ColorBox.ValueMember = "Value"
        ColorBox.Items.Add(New DictionaryEntry("Preto", SpreadsheetGear.Colors.Black))
        ColorBox.Items.Add(New DictionaryEntry("Branco", SpreadsheetGear.Colors.White))
        ColorBox.Items.Add(New DictionaryEntry("Amarelo", SpreadsheetGear.Colors.Yellow))
        ColorBox.Items.Add(New DictionaryEntry("Vermelho", SpreadsheetGear.Colors.Red))
        ColorBox.Items.Add(New DictionaryEntry("Azul", SpreadsheetGear.Colors.Blue))
        ColorBox.SelectedIndex = 0
    End Sub

    Private Sub Dis_Comp()
        ' Disables editing and hides the option panels and tabs; En_Comp below undoes exactly
        ' these settings.
        xlsVis.Enabled = False
        xlsFor.Enabled = False
        cmFicLer.Enabled = False
        Pan_Imp.Visible = False
        Pan_Hea.Visible = False
        Pan_Sav.Visible = False
        Pan_Zom.Visible = False
        tbOpc.Visible = False
    End Sub

    Private Sub En_Comp()
        xlsVis.Enabled = True
        xlsFor.Enabled = True
        cmFicLer.Enabled = True
        Pan_Imp.Visible = True
        Pan_Hea.Visible = True
        Pan_Sav.Visible = True
        Pan_Zom.Visible = True
        tbOpc.Visible = True
    End Sub

    Private Sub SavFicPdf()
        With xlsVis
            .GetLock()
            Try
                Dim doc
                ' The PDF is produced by printing to a printer fixed by name, covering the active
                ' sheet or the whole workbook according to ckbOnlOne; the document is named after
                ' the combo entry.
                If ckbOnlOne.Checked = True Then
                    doc = New SpreadsheetGear.Drawing.Printing.WorkbookPrintDocument(.ActiveWorksheet, SpreadsheetGear.Printing.PrintWhat.ActiveSheet)
                Else
                    doc = New SpreadsheetGear.Drawing.Printing.WorkbookPrintDocument(.ActiveWorksheet, SpreadsheetGear.Printing.PrintWhat.ActiveWorkbook)
                End If
                With doc
                    .PrinterSettings.PrinterName = "PDFCreator"
                    .DocumentName = cbFic.Text
                    .Print()
                End With

            Catch excp As Exception
                ' Any failure while building or printing is reported as that printer not being
                ' installed.
                MsgBox("Deverá instalar a Impressora Pdf 'PDFCreator' para poder utilizar esta opção", MsgBoxStyle.Critical, "Impressora PDF não encontrada")
            End Try
            .ReleaseLock()
        End With
    End Sub
    '
    'Barra de status
    '
    Public Sub SbaLpz()
        On Error Resume Next
        Dim npa As Integer

        With sBar
            ' The pass with 0 clears the bar's own text and hides the panels. Passes 1 to npa set
            ' each panel to a single space and show the panels again.
            npa = .Panels.Count
            For i = 0 To npa
                SbaVer(i, "")
            Next
        End With

    End Sub

    Public Sub SbaVer(ByVal np As Object, ByVal msg As Object)
        On Error Resume Next
        Dim i As Integer
        With sBar
            ' np counts panels from 1, so SbaVer(1, "x") sets panel 0 to " x". A value of 0 or
            ' less writes msg to the bar's own text with the panels hidden, and an index past the
            ' last panel raises an error that is ignored.
            If np <= 0 Then
                .ShowPanels = False
                .Text = msg
                Exit Sub
            End If
            .ShowPanels = True
            i = np - 1
            With .Panels.Item(i)
                .Text = " " & msg
            End With
        End With
    End Sub
    '
    'Mostra forms de funcoes
    '
    Public Sub GrvVer(ByRef ide As Object, ByRef nfi As Object, ByRef tdi As Object)
        ' The naming form is set up with the suggested id and name; its nomfic and tdi are then
        ' read back into nfi and tdi. cmReg_Click treats an empty tdi as a cancel.
        Dim sig As New SigXls_Grv
        Dim ok As Object
        With sig
            .FxIni(ide, nfi)
            nfi = .nomfic
            tdi = .tdi
        End With
        ok = Nothing
    End Sub

End Class
