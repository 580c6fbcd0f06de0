''' <summary>
''' Common helpers of AppApi, SupCmp_Spg, SigXls_Ver and GlbLog_Sup. Numbered parts are 1-based.
''' </summary>
Public Module GlbCom

    ' Slots that TxtArrSep always gives: a part that the text does not have reads as "".
    Private Const ArrMin As Integer = 9

    Public Function TxtCv(ByVal x As Object) As String
        If x Is Nothing Then Return ""
        Return CStr(x)
    End Function

    Public Sub TxtCnv(ByVal x As Object, ByRef txt As Object)
        txt = TxtCv(x)
    End Sub

    Public Function NumCv(ByVal x As Object) As Object
        If IsNumeric(x) Then Return CDbl(x)
        Return 0
    End Function

    Public Sub NumCnv(ByVal x As Object, ByRef num As Object, ByVal def As Object)
        If IsNumeric(x) Then num = CDbl(x) Else num = def
    End Sub

    Public Function NumMin(ByVal a As Object, ByVal b As Object) As Object
        If a < b Then Return a
        Return b
    End Function

    Public Sub VarSai(ByVal val As Object, ByRef sai As Object, ByVal opc As Object)
        sai = val
    End Sub

    ''' <summary>Trimmed and in capitals, so that codes and names compare whatever their case and padding.</summary>
    Public Function TxtAjc(ByVal x As Object) As String
        Return UCase(Trim(TxtCv(x)))
    End Function

    ''' <summary>ant: the text before the first sep, ok = 1; without sep the whole text, ok = 0.</summary>
    Public Sub TxtSep(ByVal txt As Object, ByVal sep As Object, ByRef ant As Object, ByRef ok As Object)
        Dim t As String = TxtCv(txt)
        Dim p As Integer = InStr(t, TxtCv(sep))
        If p > 0 Then
            ant = Left(t, p - 1)
            ok = 1
        Else
            ant = t
            ok = 0
        End If
    End Sub

    ''' <summary>opc "R": key replaced by rep in txt.</summary>
    Public Sub TxtSbtKey(ByVal opc As Object, ByRef txt As Object, ByVal key As Object, ByVal rep As Object)
        If TxtAjc(opc) = "R" Then txt = Replace(TxtCv(txt), TxtCv(key), TxtCv(rep))
    End Sub

    ''' <summary>opc "SEP": txt split at sep into arr(1..num).</summary>
    Public Sub TxtArrSep(ByVal opc As Object, ByVal sep As Object, ByVal txt As Object, ByRef arr As Object, ByRef num As Object)
        If TxtAjc(opc) <> "SEP" Then Exit Sub
        Dim parts As String() = Split(TxtCv(txt), TxtCv(sep))
        Dim res(Math.Max(parts.Length, ArrMin)) As Object
        For i = 0 To UBound(res)
            res(i) = ""
        Next
        For i = 1 To parts.Length
            res(i) = parts(i - 1)
        Next
        num = parts.Length
        arr = res
    End Sub

    ''' <summary>opc "1": res is txt without the first car.</summary>
    Public Sub TxtCarEli(ByVal opc As Object, ByVal txt As Object, ByVal car As Object, ByRef res As Object)
        Dim t As String = TxtCv(txt)
        Dim p As Integer = InStr(t, TxtCv(car))
        If p > 0 Then res = Left(t, p - 1) & Mid(t, p + Len(TxtCv(car))) Else res = t
    End Sub

    Public Sub FicExi(ByVal fic As Object, ByRef ret As Object)
        ret = If(IO.File.Exists(TxtCv(fic)), 1, 0)
    End Sub

    Public Sub FicEli(ByVal fic As Object, ByRef ok As Object)
        Try
            IO.File.Delete(TxtCv(fic))
            ok = 1
        Catch ex As Exception
            ok = 0
        End Try
    End Sub

    Public Sub EspSeg(ByVal seg As Object, ByVal opc As Object)
        Threading.Thread.Sleep(CInt(seg * 1000))
    End Sub

End Module
