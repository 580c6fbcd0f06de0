''' <summary>Runs tests on a window thread and answers the dialogs that they open.</summary>
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Friend Module Ui
    ''' <summary>Runs the body on a new STA thread and hands back its failure.</summary>
    Public Sub Sta(ByVal body As Action)
        Dim failure As Exception = Nothing
        Dim t As New Threading.Thread(Sub()
                                          Try
                                              body()
                                          Catch ex As Exception
                                              failure = ex
                                          End Try
                                      End Sub)
        t.SetApartmentState(Threading.ApartmentState.STA)
        t.Start()
        t.Join()
        If failure IsNot Nothing Then Throw New Exception(failure.Message, failure)
    End Sub

    ''' <summary>A copy of the example's sample folder (EMP/Balancete.xls, MAT/Modelo.xls).</summary>
    Public Function Samples() As String
        Dim src As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data")
        Dim dst As String = IO.Path.Combine(IO.Path.GetTempPath(), "sigxls-" & Guid.NewGuid().ToString("N"))
        For Each f As String In IO.Directory.GetFiles(src, "*", IO.SearchOption.AllDirectories)
            Dim t As String = dst & f.Substring(src.Length)
            IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(t))
            IO.File.Copy(f, t)
        Next
        Return dst
    End Function

    ''' <summary>Raises the control's Click as a user's click does, hidden or not.</summary>
    Public Sub Press(ByVal c As Control)
        c.GetType().GetMethod("OnClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(c, {EventArgs.Empty})
        Application.DoEvents()
    End Sub

    Public Function Reply(ByVal result As DialogResult) As Action(Of Form)
        Return Sub(f) f.DialogResult = result
    End Function
End Module

''' <summary>While it lives, each window that opens is recorded by its title and given the next reply.</summary>
Friend Class Dialogs
    Implements IDisposable

    Public ReadOnly Titles As New List(Of String)
    Private ReadOnly replies As Queue(Of Action(Of Form))
    Private ReadOnly known As New HashSet(Of Form)
    Private ReadOnly timer As New Timer With {.Interval = 100}

    Public Sub New(ByVal ParamArray replies As Action(Of Form)())
        Me.replies = New Queue(Of Action(Of Form))(replies)
        For Each f As Form In Application.OpenForms
            known.Add(f)
        Next
        AddHandler timer.Tick, AddressOf Tick
        timer.Start()
    End Sub

    Private Sub Tick(ByVal sender As Object, ByVal e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If known.Contains(f) OrElse Not f.Visible Then Continue For
            known.Add(f)
            Titles.Add(f.Text)
            If replies.Count > 0 Then replies.Dequeue()(f) Else f.DialogResult = DialogResult.Cancel
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        timer.Stop()
        timer.Dispose()
    End Sub
End Class

''' <summary>The "Listagens" window as XlsVer opens it, on a copy of the samples, shown without blocking.</summary>
Friend Class Win
    Public ReadOnly Dir As String = Samples()
    Public ReadOnly Api As New SigXlsFx.AppApi
    Public ReadOnly Ver As New SigXlsFx.SigXls_Ver

    Public Sub New(Optional ByVal prepare As Action(Of String) = Nothing)
        If prepare IsNot Nothing Then prepare(Dir)
        Api.RegObCbk(New SigXlsHost.HostCbk(Dir))
        Ver.RegObApi(Api)
        Ver.FxIni()
        Ver.Show()
        Application.DoEvents()
    End Sub

    Public ReadOnly Property Grid As DataGridView
        Get
            Return Ver.xlsVis.Controls.OfType(Of DataGridView).First()
        End Get
    End Property

    ''' <summary>Selects a cell of the shown sheet, as a click on it does.</summary>
    Public Sub Pick(ByVal row As Integer, ByVal col As Integer)
        Grid.CurrentCell = Grid(col, row)
        Application.DoEvents()
    End Sub

    Public Function Cell(ByVal sheet As Integer, ByVal row As Integer, ByVal col As Integer) As SpreadsheetGear.IRange
        Return Ver.xlsVis.ActiveWorkbook.Worksheets(sheet).Cells(row, col)
    End Function

    Public ReadOnly Property Status As String
        Get
            Return Ver.sBar.Panels(0).Text
        End Get
    End Property
End Class
