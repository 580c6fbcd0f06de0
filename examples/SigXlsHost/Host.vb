''' <summary>
''' A short host: it lists the .xls files of a folder's EMP and MAT subfolders, computes the
''' expressions, and opens the "Listagens" window on them.
''' </summary>
Public Module Host
    <STAThread>
    Public Sub Main(ByVal args As String())
        Dim dir As String = If(args.Length > 0, args(0), IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data"))
        Dim api As New SigXlsFx.AppApi
        api.RegObCbk(New HostCbk(dir))
        api.XlsVer("")
    End Sub
End Module

''' <summary>The callback object whose Cbk_* members AppApi calls.</summary>
Public Class HostCbk
    Private ReadOnly dir As String
    Private entries As New List(Of String)

    Public Sub New(ByVal dir As String)
        Me.dir = IO.Path.GetFullPath(dir)
    End Sub

    ''' <summary>nr: the number of entries, "[EMP] name" then "[MAT] name".</summary>
    Public Sub Cbk_Fic_SelNum(ByRef nr As Object)
        entries = New List(Of String)
        For Each grp As String In {"EMP", "MAT"}
            Dim folder As String = IO.Path.Combine(dir, grp)
            If Not IO.Directory.Exists(folder) Then Continue For
            Dim files As String() = IO.Directory.GetFiles(folder, "*.xls")
            Array.Sort(files)
            For Each f As String In files
                entries.Add("[" & grp & "] " & IO.Path.GetFileNameWithoutExtension(f))
            Next
        Next
        nr = entries.Count
    End Sub

    Public Sub Cbk_Fic_SelCon(ByVal i As Object, ByRef tex As Object, ByRef aux As Object)
        tex = entries(i - 1)
    End Sub

    ''' <summary>fic: the path of entry vop; left as it is for an entry this host does not know.</summary>
    Public Sub Cbk_Fic_PathUsa(ByVal vop As Object, ByRef fic As Object, ByRef txa As Object)
        Dim m As Text.RegularExpressions.Match = Text.RegularExpressions.Regex.Match(CStr(vop), "^\[(EMP|MAT)\] (.+)$")
        If m.Success Then fic = IO.Path.Combine(dir, m.Groups(1).Value, m.Groups(2).Value & ".xls")
    End Sub

    ''' <summary>ide: the save dialog's title; nfi: the name of the current entry.</summary>
    Public Sub Cbk_Fic_RegUsa(ByVal vop As Object, ByRef grp As Object, ByRef ide As Object, ByRef nfi As Object)
        ide = "Guardar listagem"
        nfi = Text.RegularExpressions.Regex.Replace(CStr(vop), "^\[\w+\] ", "")
    End Sub

    ''' <summary>fic: where name nfi is saved under tdi (EMP or MAT), "" for no name; exi = 1 when that file exists.</summary>
    Public Sub Cbk_Fic_RegFic(ByVal tdi As Object, ByVal nfi As Object, ByRef fic As Object, ByRef exi As Object)
        If Trim(nfi) = "" Then
            fic = ""
            Return
        End If
        fic = IO.Path.Combine(dir, CStr(tdi), nfi & ".xls")
        exi = If(IO.File.Exists(fic), 1, 0)
    End Sub

    Public Sub Cbk_Fic_Err(ByVal fic As Object, ByVal ern As Object, ByRef ope As Object)
        Console.Error.WriteLine("Ficheiro inválido: " & fic)
    End Sub

    ''' <summary>txc: the value of the arithmetic expression vop, rei = 1; rei = 0 when it has none.</summary>
    Public Sub Cbk_Exp_Calc(ByVal vop As Object, ByRef txc As Object, ByRef rei As Object)
        Try
            txc = Convert.ToString(New Data.DataTable().Compute(CStr(vop), ""), Globalization.CultureInfo.InvariantCulture)
            rei = 1
        Catch ex As Exception
            txc = ""
            rei = 0
        End Try
    End Sub

    Public Sub Cbk_Exp_VerExp(ByRef vVal As Object)
        Dim rei As Object = 0
        Cbk_Exp_Calc(vVal, vVal, rei)
    End Sub
End Class
