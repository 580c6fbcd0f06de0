'TlbInf Guid="{d48308c3-a659-4709-9fde-a88ce66bd7d4}"
'Modulo de Gerenciamento de Log
'#Uses "GlbFic_Sup.Txt_Reg"
'#Uses "GlbCom.FicEli"
'#Uses "GlbCom.NumMin"
'#Uses "GlbCom.TxtAjc"
'#Uses "GlbCom.TxtSep"
'#Uses "GlbCom.TxtCnv"
<ComClass(GlbLog_Sup.ClassId, GlbLog_Sup.InterfaceId, GlbLog_Sup.EventsId)> _
Public Class GlbLog_Sup

    Public Const ClassId As String = "d48308c3-a659-4709-9fde-a88ce66bd7d4"
    Public Const InterfaceId As String = "10138fc2-a8af-40ad-96e8-045b7368d054"
    Public Const EventsId As String = "211a9395-d857-4553-ae66-46f0f18b691f"

    ''' <summary>
    ''' A single file object is reused, and each write cycle opens it, writes and closes it again,
    ''' so the log file is not held open between calls.
    ''' </summary>
    Private obFic As New GlbFic_Sup

    Private logFic As String
    ''' <summary>
    ''' "H" matches neither "D" nor "DH" in TmsCon, so by default timestamps carry only the time of
    ''' day.
    ''' </summary>
    Private tmsAsp As String = "H"
    ''' <summary>
    ''' Width of the separator lines built by PrpSepTx, which repeats one character this many times.
    ''' </summary>
    Private opcNcoLin As Integer = 80

    Public DbgInf As String
    Public DbgClsTip As String
    Public DbgClsIde As String

    Public erCod As Object
    Public erDes As Object

    ''' <summary>
    ''' FxIni and FxFim only return 1 and change no state.
    ''' </summary>
    Public Function FxIni(Optional ByRef arg As Object = "") As Object
        FxIni = 1
        Exit Function
        '-----------------------------------------------------------------------|
    End Function

    Public Function FxFim(Optional ByRef arg As Object = "") As Object
        FxFim = 1
        Exit Function
        '-----------------------------------------------------------------------|
    End Function

    ''' <summary>
    ''' Adds " - " and the current time to arg, for example "start" becomes "start - " followed by
    ''' the time.
    ''' </summary>
    Public Function DbgFx(ByRef arg As Object) As Object
        '   Function Debug
        DbgFx = arg & " - " & TimeOfDay
        Exit Function
        '-----------------------------------------------------------------------|
    End Function

    Public Sub RegObCbk(ByVal ob As Object)
        On Error Resume Next
        Dim obj : obj = Nothing
        obj = ob
        Exit Sub
    End Sub

    Public Sub RegObLog(ByVal ob As Object)
        On Error Resume Next
        Dim obj : obj = Nothing
        obj = ob
        Exit Sub
    End Sub

    ''' <summary>
    ''' logFic is the path handed to the file object on every open attempt and used by Fic_Eli for
    ''' deletion.
    ''' </summary>
    Public Sub RegOpcFic(fic)
        logFic = GlbCom.TxtCv(fic)
    End Sub

    Public Sub RtsLtx(ltx)
        Dim asp As String
        Dim tmp As String
        asp = TmsCon() : tmp = asp & " " & ltx
        RtxLtx(tmp)
    End Sub

    ''' <summary>
    ''' If opening fails after all retries, the line is silently dropped.
    ''' </summary>
    Public Sub RtxLtx(ltx)
        Dim ok As Integer
        Dim res As Integer

        Fic_Abr(ok)
        If ok = 0 Then Exit Sub

        Fic_Rtx(ltx, res)

        '   cierra archivo transaccion
        Fic_Fec(ok)
    End Sub

    Public Sub RtxSep(grp, sep)
        Dim l As String
        l = PrpSepTx(sep)
        RtxLtx(l)
    End Sub

    ''' <summary>
    ''' The array is declared with bounds 0 to nlin, and RtxArr skips index 0, so exactly nlin empty
    ''' lines are written, for example "3" gives three blank lines. The count passes through NumMin
    ''' with 20 before sizing.
    ''' </summary>
    Public Sub RtxLs(nls)
        Dim nlin As Integer
        NumCnv(nls, nlin, 0)
        If nlin < 1 Then Exit Sub
        nlin = NumMin(20, nlin)
        Dim lin(nlin) As String
        RtxArr(lin) : Erase lin
    End Sub

    ''' <summary>
    ''' Arrays are read from index 1 to UBound, so element 0 is never written, and the file is
    ''' opened once for the whole batch.
    ''' </summary>
    Public Sub RtxArr(arr)
        Dim ok As Integer
        Dim res As Integer

        '   abre archivo transaccion
        Fic_Abr(ok)
        If ok = 0 Then Exit Sub

        Dim ult As Integer
        ult = UBound(arr)
        Dim lin As String
        Dim i As Integer

        For i = 1 To ult
            lin = arr(i)

            Fic_Rtx(lin, res)

        Next i

        '   cierra archivo transaccion
        Fic_Fec(ok)
    End Sub

    ''' <summary>
    ''' Arguments are shifted up by one so they fit RtxArr's 1-based loop, for example three
    ''' arguments fill arr(1) to arr(3) and leave arr(0) empty.
    ''' </summary>
    Public Sub RtxPa(ParamArray arg() As Object)
        Dim aut As Integer = UBound(arg) + 1
        Dim arr
        Dim i As Integer

        ReDim arr(aut)

        For i = 0 To (aut - 1)
            arr(i + 1) = arg(i)
        Next i

        RtxArr(arr)
        Erase arr
    End Sub

    ''' <summary>
    ''' Tries up to 50 times, registering the path and opening in mode "A.X" each time. Between
    ''' failures it pauses and closes, so ok holds the last attempt's result.
    ''' </summary>
    Private Sub Fic_Abr(ByRef ok)
        Dim acc As String
        Dim Res As Integer

        Dim i As Integer
        For i = 1 To 50
            With obFic
                Call .RegOpcFic(logFic)
                Call .FicAbr("A.X", ok)
                If ok = 1 Then Exit Sub

                acc = "LOG ABR ERRO " & i
                EspExe()

                Call Fic_Fec(Res)
            End With
        Next i
    End Sub

    Private Sub Fic_Fec(ByRef ok)
        With obFic
            Call .FicFec(ok)
        End With
    End Sub

    Private Sub Fic_Rtx(vtx, ByRef ok)
        With obFic
            ' Every written line is tagged "LTX".
            Call .Txt_Reg("LTX", vtx, ok)
        End With
    End Sub

    ''' <summary>
    ''' Any open handle is closed before the delete is attempted.
    ''' </summary>
    Public Sub Fic_Eli(ByRef ok)
        Dim Res As Integer
        Fic_Fec(Res)
        FicEli(logFic, ok)
    End Sub

    Private Sub EspExe()
        ' Espera Planificación sec
        EspSeg(0.1, 1)
    End Sub

    Private Function TmsCon(Optional asp As String = "")
        Dim tms As String : tms = ""
        Dim tip As String

        ' An empty or blank format falls back to tmsAsp.
        tip = GlbCom.TxtAjc(asp)

        If tip = "" Then tip = tmsAsp
        Select Case tip
            Case "D" : tms = Now.Date.ToString
            Case "DH" : tms = Now.ToString
            Case Else
                Dim t As String
                t = Now.TimeOfDay.ToString
                ' The time-of-day text, such as "14:03:27.1234567", is split at "." and part 0 is
                ' kept, leaving the time without fractional seconds.
                GlbCom.TxtSep(t, ".", tms, 0)
        End Select

        TmsCon = tms
        Exit Function
    End Function

    Private Function PrpSepTx(tip)
        Dim lin As String
        Dim ncl As Integer
        Dim sep As String = ""
        Dim nId As Integer
        NumCnv(tip, nId, 0)
        TxtCnv(tip, sep)
        ncl = opcNcoLin
        ' Negative codes choose a fixed character: -1 gives "-", -2 gives "=", and any other
        ' negative gives "*". Otherwise the first character of the text form is used, so "#"
        ' becomes 80 "#" characters.
        If nId < 0 Then
            Select Case nId
                Case -1
                    lin = "-"
                Case -2
                    lin = "="
                Case Else
                    lin = "*"
            End Select
        Else
            lin = Left(sep, 1)
        End If
        PrpSepTx = StrDup(ncl, lin)
        Exit Function
    End Function
End Class
