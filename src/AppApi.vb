Public Class AppApi

    Public DbgInf As String
    Public DbgClsTip As String
    Public DbgClsIde As String
    Public erCod, erDes As Object

    Dim obCbk As Object           'Objeto de callback
    Dim obXls As SupCmp_Spg

    Function FxIni(Optional ByRef arg As Object = "") As Object
        ' Always returns 1.
        FxIni = 1
    End Function

    Function FxFim(Optional ByRef arg As Object = "") As Object
        ' Always returns 1.
        FxFim = 1
    End Function

    Sub ApiVer(ByRef ver As Object, Optional ByRef adi As Object = "")
        '-----------------------------------------------------
        'Retorna a versão da API
        '-----------------------------------------------------
        Dim vr As Version, np As String
        vr = System.Reflection.Assembly.GetExecutingAssembly.GetName.Version
        np = System.Reflection.Assembly.GetExecutingAssembly.GetName.Name
        adi = ""
        ver = vr.Major & "." & vr.Minor & "." & vr.Build & "." & vr.Revision
        adi = np
        vr = Nothing

    End Sub

    Function DbgFx(ByRef arg As Object) As Object
        '-----------------------------------------------------
        'Representação textual do objeto para a
        'class de debug
        '-----------------------------------------------------
        Dim ds As Object
        ds = ""
        ' Appends the current time of day, e.g. "abc - 14:05:09".
        ds = arg & " - " & TimeOfDay
        DbgFx = ds
    End Function

    Sub MsgDbg(ByVal msg As Object)
        '-----------------------------------------------------
        'Exibe mensagens de debug do objeto
        '-----------------------------------------------------
        Dim tx As Object, vr As Object
        MsgBox(msg, , "DordaTro")
        ApiVer(vr, tx)
        tx = tx & " (" & vr & ")"
    End Sub


    '********************************************************************************************************************
    'Sub de registro de objetos de callback
    Sub RegObCbk(ByVal ob As Object)
        '-----------------------------------------------------
        'Registra objeto de callback
        'Entrada :
        '    ob - objeto quer será registrado
        '-----------------------------------------------------
        On Error Resume Next
        obCbk = Nothing
        obCbk = ob
    End Sub


    Sub RegObSpg(ByVal ob As Object)
        '-----------------------------------------------------
        'Registra objeto de planilha
        'Entrada :
        '    ob - objeto quer será registrado
        '-----------------------------------------------------
        On Error Resume Next
        obXls = Nothing
        obXls = ob
    End Sub

    Sub XlsCmpOk(ByRef ok As Object)
        '-----------------------------------------------------
        'Testa se a versão do Xls componente é adequada
        'Sai : ok - 1 para sucesso - 0 para falha
        '-----------------------------------------------------
        Dim bmr As Integer : bmr = 1 'Mínima versão aceitável
        Dim ver As String, xlv As SigXls_Ver
        Dim erf As Exception

        ' Any exception while creating SigXls_Ver or calling NomGrelha forces the result to 0.
        ' Otherwise bmr keeps whatever NomGrelha leaves in it.
        Try
            xlv = New SigXls_Ver
            ver = ""
            xlv.NomGrelha(ver, bmr)
            xlv = Nothing
        Catch erf
            bmr = 0
        End Try
        VarSai(bmr, ok, "")
    End Sub

    Sub XlsVer(ByRef arg As Object)
        '-----------------------------------------------------
        'Aciona janela de informações sobre o aplicativo
        '-----------------------------------------------------
        Dim xsv As SigXls_Ver, txa As String
        xsv = New SigXls_Ver
        txa = TxtCv(arg)
        With xsv
            'Registros
            .RegObApi(Me)

            .FxIni()
            .FxExe(txa)

        End With
        xsv = Nothing
    End Sub

    Sub CalcExp(ByRef vop As Object, ByRef res As Object, Optional ByRef ok As Object = 0)
        '-----------------------------------------------------
        'Calcula uma expressão agregada a um valor
        'Entrada :
        '    vop - Valor
        '    ok  - 0 para insucesso - 1 para sucesso
        'Saída :
        '    vop - Valor evoluído
        '    res - Mensagem de erro em caso de insucesso
        '-----------------------------------------------------
        Dim rei As Integer, txc As String : rei = 0 : txc = ""
        Dim ern As Object
        On Error GoTo Rod

        With obCbk
            .Cbk_Exp_Calc(vop, txc, rei)
        End With

        GoTo Fim
' Any error, including obCbk not being registered, reports failure (ok = 0) with an empty message.
Rod:
        ern = Err.Number
        rei = 0
        txc = ""
Fim:
        VarSai(txc, res, "")
        VarSai(rei, ok, "")
    End Sub


    Sub PrpCbxFic(ByRef ob As Object, Optional ByRef comboind As Object = 0)
        '-----------------------------------------------------
        'Prepara uma combobox com os arquivos
        'Entrada :
        '    ob - objeto
        '    comboind - item a ser selecionado
        '-----------------------------------------------------
        On Error Resume Next
        Dim i As Integer, nr As Integer, aux As Integer : nr = 0
        Dim Tex As String : Tex = ""
        ob.Items.Clear()
        With obCbk
            .Cbk_Fic_SelNum(nr)
            For i = 1 To nr
                .Cbk_Fic_SelCon(i, Tex, aux)
                ob.Items.Add(Tex)
            Next i
        End With

        ' The combobox is zero-based while the callback items are numbered 1 to nr. If the list is
        ' empty, the invalid index error is ignored by On Error Resume Next.
        ob.SelectedIndex = comboind
    End Sub
    Sub Fic_SelPrp(ByRef num As Object)
        '-----------------------------------------------------
        'Seleciona um ítem arquivo
        '-----------------------------------------------------
        On Error Resume Next
        With obCbk
            .Cbk_Fic_SelPrp(num)
        End With
    End Sub

    Sub DocPath(ByVal vop As Object, ByRef fic As Object)
        '-----------------------------------------------------
        'Retorna a pasta associado ao nome do arquivo
        'Entrada :
        '    vop - nome
        '    fic - Conteúdo associado
        '-----------------------------------------------------
        On Error Resume Next
        Dim txa As String : txa = ""
        ' fic starts as the name itself, so if the callback fails or leaves it unchanged the
        ' caller gets the name back.
        fic = vop
        With obCbk
            .Cbk_Fic_PathUsa(vop, fic, txa)
        End With
    End Sub


    Sub FicGrv(ByRef fic As Object)
        '-----------------------------------------------------
        'Grava um arquivo
        'Entrada :
        '    fic - Conteúdo a ser gravado
        '-----------------------------------------------------
        On Error Resume Next
        Dim vop As String : vop = ""
        Dim ern As Integer : ern = 0
        With obCbk
            .Cbk_Fic_PathGrv(fic, vop, ern)
        End With
    End Sub

    Sub Fic_RegFic(ByRef tdi As Object, ByRef nfi As Object, ByRef fic As Object, ByRef exi As Object)
        '-----------------------------------------------------
        'Registra um arquivo
        'Entrada :
        '   tdi - Título do item
        '   nfi - Nome do arquivo
        '   fic - Conteúdo associado
        '   exi - Extensão a ser adicionada ao nome do arquivo
        '-----------------------------------------------------
        On Error Resume Next
        With obCbk
            .Cbk_Fic_RegFic(tdi, nfi, fic, exi)
        End With
    End Sub

    Sub Fic_RegUsa(ByRef vop As Object, ByRef grp As Object, ByRef ide As Object, ByRef nfi As Object)
        '-----------------------------------------------------
        'Registra um arquivo para uma variável
        'Entrada :
        '   vop - Valor de contexto
        '   grp - Grupo
        '   ide - Identificação
        '   nfi - Nome do arquivo
        '-----------------------------------------------------
        On Error Resume Next
        With obCbk
            .Cbk_Fic_RegUsa(vop, grp, ide, nfi)
        End With
    End Sub

    Sub Fic_Err(ByRef fic As Object, ByRef ern As Object)
        '-----------------------------------------------------
        'Este evento controla o acesso a arquivo
        'Entrada :
        '    fic - Caminho para o arquivo com a drive
        'Entrada/saída :
        '    ern - Erro
        '-----------------------------------------------------
        On Error Resume Next
        Dim ope As Integer
        With obCbk
            .Cbk_Fic_Err(fic, ern, ope)
        End With

    End Sub

    Sub SbvDoc()
        '-----------------------------------------------------
        'Sobe o documento de entrada
        '-----------------------------------------------------
        Dim ksh As Integer, krs As Integer : ksh = 0 : krs = 0

        ' Sheet 1 is always processed first. The loop then processes only even-numbered sheets, so
        ' with 4 sheets the order is 1, 2, 4.
        With obXls
            .WksNum(ksh)
        End With
        SbvWks(1)
        For krs = 1 To ksh
            If (krs Mod 2 = 0) Then
                SbvWks(krs)
            End If
        Next krs


    End Sub


    Sub SbvWks(ByVal wks As Object)
        '-----------------------------------------------------
        'Sobe uma planilha ou um arquivo do documento
        '-----------------------------------------------------
        Dim vop As Object, res As Object, ace As Integer, acl As Integer
        Dim lin, col, ucl, ulh As Long : vop = "" : lin = 0 : col = 0 : ucl = 0 : ulh = 0

        Dim ren As Long, cen As Long, var As String, cmd As String
        Dim nfr As Integer, nrg As Integer, okc As Integer
        Dim cm2 As String, cm1 As String, pri As String : res = "" : var = "" : cmd = "" : pri = ""
        Dim nv, wsu As Integer : wsu = NumCv(wks) : nv = 0

        With obXls
            ' Fills the first column and row and the loop limits. Columns run from col to ucl and
            ' rows from lin to ulh.
            .WksZonUsa(wsu, col, lin, ucl, ulh, 0)
            ' AcePrp and AceLib bracket the whole cell loop. Any new exit path must still reach
            ' AceLib.
            .AcePrp(ace)
            .WksUsaPrp(wsu, 0)
            For cen = col To ucl
                For ren = lin To ulh

                    ' The VpoGrp calls take the row before the column.
                    .VpoGrpCon(ren, cen, vop, var, cmd)

                    ' Cells marked "F" are handled by VpoGrpForCon and are never evaluated as
                    ' expressions.
                    If cmd = "F" Then
                        .VpoGrpForCon(ren, cen, pri, nfr)
                    Else

                        cm1 = Left(vop, 1)

                        ' Only cells whose content starts with ">" are expressions. For ">A+1" the
                        ' text "A+1" is evaluated and the result is written back to the same cell.
                        If cm1 = ">" Then
                            nv = nv + 1
                            cm2 = Mid(vop, 2)

                            '----------------------------------------------
                            'Calculo das expressões de cada valor lido
                            '----------------------------------------------
                            CalcExp(cm2, res, okc)

                            ' The result is written even when okc is 0. On failure CalcExp
                            ' produces an empty message.
                            .VpoGrpReg(ren, cen, res, nrg)

                        End If
                    End If

                Next ren
            Next cen

            .AceLib(acl)

        End With


    End Sub

    Sub VerExp(ByRef vVal As Object)
        '-----------------------------------------------------
        'Testa a execução das regras de caracteres
        'Entrada/saída :
        '        vVal - Valor/conteúdo associado à regra
        '-----------------------------------------------------

        On Error GoTo Tra

        obCbk.Cbk_Exp_VerExp(vVal)
        ' A result that is Nothing or empty stays empty. Otherwise it is prefixed with a line
        ' break and the "Expressão : " label.
        If vVal = Nothing Or vVal = "" Then
            vVal = ""
        Else
            vVal = "" + vbCrLf + "Expressão : " + vVal
        End If

        Exit Sub

' Any error in the callback returns an empty value.
Tra:
        vVal = ""
    End Sub
End Class
