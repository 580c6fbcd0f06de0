' Stand-in for the SpreadsheetGear component, which no registry serves: the view side that SigXlsFx
' calls (WorkbookView, FormulaBar, printing), with only those members. The component's own renderer
' is not rebuilt: a DataGridView shows and edits the active sheet.

Namespace Printing
    Public Enum PrintWhat
        ActiveSheet
        ActiveWorkbook
    End Enum
End Namespace

Namespace Drawing.Printing
    ''' <summary>Prints the cell texts of the sheet, or of every visible sheet for ActiveWorkbook.</summary>
    Public Class WorkbookPrintDocument
        Inherits System.Drawing.Printing.PrintDocument

        Private ReadOnly sheet As IWorksheet
        Private ReadOnly what As SpreadsheetGear.Printing.PrintWhat
        Private ReadOnly lines As New Queue(Of String())

        Public Sub New(ByVal sheet As IWorksheet, ByVal what As SpreadsheetGear.Printing.PrintWhat)
            Me.sheet = sheet
            Me.what = what
        End Sub

        Protected Overrides Sub OnBeginPrint(ByVal e As System.Drawing.Printing.PrintEventArgs)
            lines.Clear()
            For Each ws As IWorksheet In sheet.Workbook.Worksheets
                If If(what = SpreadsheetGear.Printing.PrintWhat.ActiveSheet, ws Is sheet, ws.Visible = SheetVisibility.Visible) Then
                    lines.Enqueue({ws.Name})
                    For Each texts As String() In ws.Texts
                        lines.Enqueue(texts)
                    Next
                End If
            Next
            MyBase.OnBeginPrint(e)
        End Sub

        ''' <summary>
        ''' Pages hold only plain cell texts in fixed 90-unit columns. They have none of the fonts,
        ''' fills or borders that SpreadsheetGear's print document renders.
        ''' </summary>
        Protected Overrides Sub OnPrintPage(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
            Using font As New System.Drawing.Font("Sans Serif", 9)
                Dim y As Single = e.MarginBounds.Top, h As Single = font.GetHeight(e.Graphics)
                While lines.Count > 0 AndAlso y + h <= e.MarginBounds.Bottom
                    Dim texts As String() = lines.Dequeue()
                    For c = 0 To texts.Length - 1
                        e.Graphics.DrawString(texts(c), font, System.Drawing.Brushes.Black, e.MarginBounds.Left + c * 90, y)
                    Next
                    y += h
                End While
            End Using
            e.HasMorePages = lines.Count > 0
            MyBase.OnPrintPage(e)
        End Sub
    End Class
End Namespace

Namespace Windows.Forms
    ''' <summary>
    ''' These arguments carry no members here, whereas SpreadsheetGear's give the event's data, such
    ''' as the new range selection.
    ''' </summary>
    Public Class RangeSelectionChangedEventArgs
        Inherits EventArgs
    End Class

    Public Class CellBeginEditEventArgs
        Inherits EventArgs
    End Class

    ''' <summary>Takes back and does again the cell edits made in the view.</summary>
    Public Class CommandManager
        Private ReadOnly done As New Stack(Of Object()), undone As New Stack(Of Object())

        Friend Sub Record(ByVal cell As IRange, ByVal before As String, ByVal after As String)
            done.Push({cell, before, after})
            undone.Clear()
        End Sub

        Public Sub Undo()
            Replay(done, undone, 1)
        End Sub

        Public Sub Redo()
            Replay(undone, done, 2)
        End Sub

        Private Shared Sub Replay(ByVal src As Stack(Of Object()), ByVal dst As Stack(Of Object()), ByVal side As Integer)
            If src.Count = 0 Then Throw New InvalidOperationException("Nothing to undo or redo.")
            Dim edit As Object() = src.Pop()
            CType(edit(0), IRange).Formula = edit(side)
            dst.Push(edit)
        End Sub
    End Class

    ''' <summary>Shows the active cell's address and its formula or value.</summary>
    Public Class FormulaBar
        Inherits Control

        Private ReadOnly where As New Label With {.Dock = DockStyle.Left, .Width = 70}
        ''' <summary>
        ''' The box is read-only, so a cell cannot be edited from the bar in this stub, unlike
        ''' SpreadsheetGear's formula bar, which accepts input.
        ''' </summary>
        Private ReadOnly content As New TextBox With {.Dock = DockStyle.Fill, .ReadOnly = True}

        Public Sub New()
            Controls.Add(content)
            Controls.Add(where)
        End Sub

        Friend Overloads Sub Show(ByVal cell As IRange)
            where.Text = cell.Address.Replace("$", "")
            content.Text = cell.Formula
        End Sub
    End Class

    Public Class WorkbookView
        Inherits Control

        Private bookSet As New IWorkbookSet
        Private ReadOnly grid As New DataGridView With {.Dock = DockStyle.Fill, .VirtualMode = True, .AllowUserToAddRows = False,
            .AllowUserToDeleteRows = False, .AllowUserToResizeRows = False, .RowHeadersWidth = 50}
        Private ReadOnly tabs As New TabControl With {.Dock = DockStyle.Bottom, .Height = 22}
        Private ReadOnly commands As New CommandManager
        Private ReadOnly lockObject As New Object
        Private depth As Integer
        ''' <summary>Set while the view raises its events or shows the book: grid events are its own then.</summary>
        Private quiet As Boolean

        Public Event RangeSelectionChanged(ByVal sender As Object, ByVal e As RangeSelectionChangedEventArgs)
        Public Event CellBeginEdit(ByVal sender As Object, ByVal e As CellBeginEditEventArgs)

        Public Property FormulaBar As FormulaBar
        ''' <summary>
        ''' These values are kept, but nothing in this stub reads WorkbookSetState or the Allow
        ''' flags. In SpreadsheetGear they restore a saved workbook set state and decide whether the
        ''' user may open the explorers and the designer.
        ''' </summary>
        Public Property WorkbookSetState As String
        Public Property AllowChartExplorer As Boolean
        Public Property AllowRangeExplorer As Boolean
        Public Property AllowShapeExplorer As Boolean
        Public Property AllowWorkbookDesigner As Boolean
        Public Property AllowWorkbookExplorer As Boolean

        Public Sub New()
            bookSet.Add()
            Controls.Add(grid)
            Controls.Add(tabs)
            AddHandler grid.CellValueNeeded, Sub(s, e) e.Value = ActiveWorksheet.Cells(e.RowIndex, e.ColumnIndex).Text
            AddHandler grid.CellValuePushed, AddressOf Pushed
            AddHandler grid.CellBeginEdit, Sub(s, e) Raise(False)
            AddHandler grid.SelectionChanged, AddressOf Selected
            AddHandler tabs.SelectedIndexChanged, AddressOf SheetChosen
            ShowBook()
        End Sub

        Public Property ActiveWorkbook As IWorkbook
            Get
                Return bookSet.Active
            End Get
            Set(ByVal value As IWorkbook)
                bookSet = value.WorkbookSet
                bookSet.Active = value
                If depth = 0 Then ShowBook()
            End Set
        End Property

        Public ReadOnly Property ActiveWorkbookSet As IWorkbookSet
            Get
                Return bookSet
            End Get
        End Property

        Public ReadOnly Property ActiveWorksheet As IWorksheet
            Get
                Return ActiveWorkbook.ActiveWorksheet
            End Get
        End Property

        Public ReadOnly Property ActiveSheet As IWorksheet
            Get
                Return ActiveWorksheet
            End Get
        End Property

        Public ReadOnly Property ActiveCell As IRange
            Get
                Return ActiveWorksheet.Active
            End Get
        End Property

        Public ReadOnly Property RangeSelection As IRange
            Get
                Return ActiveWorksheet.Selection
            End Get
        End Property

        Public ReadOnly Property ActiveWorksheetWindowInfo As IWorksheetWindowInfo
            Get
                Return ActiveWorksheet.WindowInfo
            End Get
        End Property

        Public ReadOnly Property ActiveCommandManager As CommandManager
            Get
                Return commands
            End Get
        End Property

        ''' <summary>The same thread may take the lock again while it holds it.</summary>
        Public Sub GetLock()
            Threading.Monitor.Enter(lockObject)
            depth += 1
        End Sub

        ''' <summary>What changed while the lock was held shows once the last hold is released.</summary>
        Public Sub ReleaseLock()
            If depth = 0 Then Return
            depth -= 1
            Threading.Monitor.Exit(lockObject)
            If depth = 0 Then ShowBook()
        End Sub

        Public Sub Print(ByVal what As SpreadsheetGear.Printing.PrintWhat, ByVal showDialog As Boolean)
            Using doc As New Drawing.Printing.WorkbookPrintDocument(ActiveWorksheet, what), dialog As New PrintDialog With {.Document = doc}
                If Not showDialog OrElse dialog.ShowDialog(Me) = DialogResult.OK Then doc.Print()
            End Using
        End Sub

        Public Sub PrintPreview(ByVal what As SpreadsheetGear.Printing.PrintWhat)
            Using doc As New Drawing.Printing.WorkbookPrintDocument(ActiveWorksheet, what), dialog As New PrintPreviewDialog With {.Document = doc}
                dialog.ShowDialog(Me)
            End Using
        End Sub

        ''' <summary>Shows the active sheet: its tab, cells, headings, gridlines, zoom and active cell.</summary>
        Private Sub ShowBook()
            If quiet Then Return
            quiet = True
            Try
                Dim ws As IWorksheet = ActiveWorksheet, info As IWorksheetWindowInfo = ws.WindowInfo
                Dim names As New List(Of String), current As Integer = -1
                For Each s As IWorksheet In ActiveWorkbook.Worksheets
                    If s.Visible = SheetVisibility.Visible Then
                        If s Is ws Then current = names.Count
                        names.Add(s.Name)
                    End If
                Next
                If names.Count <> tabs.TabPages.Count OrElse Enumerable.Range(0, names.Count).Any(Function(i) tabs.TabPages(i).Text <> names(i)) Then
                    tabs.TabPages.Clear()
                    For Each n As String In names
                        tabs.TabPages.Add(n)
                    Next
                End If
                If current >= 0 Then tabs.SelectedIndex = current
                If Not grid.IsCurrentCellInEditMode Then
                    Dim used As IRange = ws.UsedRange
                    Dim cols As Integer = Math.Max(26, used.Column + used.ColumnCount + 5)
                    If grid.ColumnCount <> cols Then
                        grid.ColumnCount = cols
                        For c = 0 To cols - 1
                            grid.Columns(c).HeaderText = NPOI.SS.Util.CellReference.ConvertNumToColString(c)
                            grid.Columns(c).SortMode = DataGridViewColumnSortMode.NotSortable
                        Next
                    End If
                    Dim rows As Integer = Math.Max(100, used.Row + used.RowCount + 20)
                    If grid.RowCount <> rows Then
                        grid.RowCount = rows
                        For r = 0 To rows - 1
                            grid.Rows(r).HeaderCell.Value = (r + 1).ToString
                        Next
                    End If
                    grid.RowHeadersVisible = info.DisplayHeadings
                    grid.ColumnHeadersVisible = info.DisplayHeadings
                    grid.CellBorderStyle = If(info.DisplayGridlines, DataGridViewCellBorderStyle.Single, DataGridViewCellBorderStyle.None)
                    Dim size As Single = 8.25F * info.Zoom / 100
                    If grid.DefaultCellStyle.Font Is Nothing OrElse grid.DefaultCellStyle.Font.Size <> size Then
                        grid.DefaultCellStyle.Font = New System.Drawing.Font(Font.FontFamily, size)
                        grid.RowHeadersDefaultCellStyle.Font = New System.Drawing.Font(Font.FontFamily, Math.Min(size, 8.25F))
                    End If
                    ' Rows and columns scale with the font: under Mono a cell draws no text taller than its row.
                    Dim high As Integer = Math.Max(2, 22 * info.Zoom \ 100), wide As Integer = Math.Max(5, 100 * info.Zoom \ 100)
                    If grid.RowTemplate.Height <> high Then
                        grid.RowTemplate.Height = high
                        For r = 0 To rows - 1
                            grid.Rows(r).Height = high
                        Next
                    End If
                    If grid.Columns(cols - 1).Width <> wide Then
                        For c = 0 To cols - 1
                            grid.Columns(c).Width = wide
                        Next
                    End If
                    Dim a As IRange = ws.Active
                    If a.Row < grid.RowCount AndAlso a.Column < grid.ColumnCount AndAlso
                        (grid.CurrentCell Is Nothing OrElse grid.CurrentCell.RowIndex <> a.Row OrElse grid.CurrentCell.ColumnIndex <> a.Column) Then
                        grid.CurrentCell = grid(a.Column, a.Row)
                    End If
                End If
                grid.Invalidate()
                If FormulaBar IsNot Nothing Then FormulaBar.Show(ActiveCell)
            Catch ex As InvalidOperationException
                ' The grid is inside one of its own events: it shows the book at the next change.
            Finally
                quiet = False
            End Try
        End Sub

        ''' <summary>Raises RangeSelectionChanged, or CellBeginEdit, as the view's own event.</summary>
        Private Sub Raise(ByVal selection As Boolean)
            If quiet Then Return
            quiet = True
            Try
                If selection Then
                    RaiseEvent RangeSelectionChanged(Me, New RangeSelectionChangedEventArgs)
                Else
                    RaiseEvent CellBeginEdit(Me, New CellBeginEditEventArgs)
                End If
            Finally
                quiet = False
            End Try
            If selection Then ShowBook()
        End Sub

        Private Sub Selected(ByVal sender As Object, ByVal e As EventArgs)
            If quiet OrElse grid.CurrentCell Is Nothing Then Return
            Dim ws As IWorksheet = ActiveWorksheet
            ' A selection of separate blocks becomes the one rectangle that encloses them, whereas
            ' SpreadsheetGear keeps each area of a multi-area selection.
            Dim r1 As Integer = grid.CurrentCell.RowIndex, c1 As Integer = grid.CurrentCell.ColumnIndex, r2 As Integer = r1, c2 As Integer = c1
            For Each cell As DataGridViewCell In grid.SelectedCells
                r1 = Math.Min(r1, cell.RowIndex) : r2 = Math.Max(r2, cell.RowIndex)
                c1 = Math.Min(c1, cell.ColumnIndex) : c2 = Math.Max(c2, cell.ColumnIndex)
            Next
            ws.Active = ws.Cells(grid.CurrentCell.RowIndex, grid.CurrentCell.ColumnIndex)
            ws.Selection = New IRange(ws, r1, c1, r2, c2)
            Raise(True)
        End Sub

        Private Sub SheetChosen(ByVal sender As Object, ByVal e As EventArgs)
            If quiet OrElse tabs.SelectedTab Is Nothing Then Return
            For Each s As IWorksheet In ActiveWorkbook.Worksheets
                If s.Name = tabs.SelectedTab.Text Then s.Select()
            Next
            Raise(True)
        End Sub

        ''' <summary>Stores the typed text in the cell and records it for undo.</summary>
        Private Sub Pushed(ByVal sender As Object, ByVal e As DataGridViewCellValueEventArgs)
            Dim cell As IRange = ActiveWorksheet.Cells(e.RowIndex, e.ColumnIndex)
            Dim before As String = cell.Formula, after As String = Convert.ToString(e.Value)
            If before = after Then Return
            Try
                cell.Formula = after
                commands.Record(cell, before, after)
            Catch ex As NPOI.SS.Formula.FormulaParseException
                ' A formula that does not parse leaves the cell as it was.
            End Try
            If FormulaBar IsNot Nothing Then FormulaBar.Show(cell)
        End Sub
    End Class
End Namespace
