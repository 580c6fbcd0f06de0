''' <summary>
''' The log file of GlbLog_Sup: opened, written a line at a time and closed.
''' </summary>
Public Class GlbFic_Sup

    Private fic As String
    Private wri As IO.StreamWriter

    Public Sub RegOpcFic(ByVal fic As Object)
        Me.fic = TxtCv(fic)
    End Sub

    ''' <summary>opc "A" appends ("X": held exclusively, so that writers take turns); ok = 1 when open.</summary>
    Public Sub FicAbr(ByVal opc As Object, ByRef ok As Object)
        Dim o As String = TxtAjc(opc)
        ok = 0
        Try
            wri = New IO.StreamWriter(New IO.FileStream(fic, If(Left(o, 1) = "A", IO.FileMode.Append, IO.FileMode.Create),
                                                        IO.FileAccess.Write, If(InStr(o, "X") > 0, IO.FileShare.None, IO.FileShare.Read)))
            ok = 1
        Catch ex As Exception
            wri = Nothing
        End Try
    End Sub

    Public Sub FicFec(ByRef ok As Object)
        If wri IsNot Nothing Then wri.Close()
        wri = Nothing
        ok = 1
    End Sub

    ''' <summary>opc "LTX": the text as one line.</summary>
    Public Sub Txt_Reg(ByVal opc As Object, ByVal txt As Object, ByRef ok As Object)
        ok = 0
        If wri Is Nothing Then Exit Sub
        wri.WriteLine(TxtCv(txt))
        ok = 1
    End Sub

End Class
