' Stand-in for the SpreadsheetGear component, which no registry serves: the workbook side that
' SigXlsFx calls, with only those members. NPOI reads and writes the files and computes formulas.
' The component names these types as interfaces; here one class stands behind each name.

Public Enum ValueType
    Empty = 0
    [Error]
    Logical
    Number
    Text
End Enum

Public Enum FileFormat
    Excel8
    OpenXMLWorkbook
    OpenXMLWorkbookMacroEnabled
    CSV
    UnicodeText
End Enum

''' <summary>In the order of NPOI's SheetState.</summary>
Public Enum SheetVisibility
    Visible
    Hidden
    VeryHidden
End Enum

Public Enum LineStyle
    None
    [Double]
End Enum

Public Enum InsertShiftDirection
    Down
    Right
End Enum

Public Enum DeleteShiftDirection
    Up
    Left
End Enum

''' <summary>A colour; the default value means no colour.</summary>
Public Structure Color
    Friend R, G, B As Byte
    Friend IsSet As Boolean

    Public Shared Function FromArgb(ByVal r As Integer, ByVal g As Integer, ByVal b As Integer) As Color
        Return New Color With {.R = r, .G = g, .B = b, .IsSet = True}
    End Function
End Structure

Public NotInheritable Class Colors
    Public Shared ReadOnly Black As Color = Color.FromArgb(0, 0, 0)
    Public Shared ReadOnly White As Color = Color.FromArgb(255, 255, 255)
    Public Shared ReadOnly Yellow As Color = Color.FromArgb(255, 255, 0)
    Public Shared ReadOnly Red As Color = Color.FromArgb(255, 0, 0)
    Public Shared ReadOnly Blue As Color = Color.FromArgb(0, 0, 255)
End Class

Public NotInheritable Class Factory
    ''' <summary>Reads an .xls or .xlsx file whole; a file that is not a workbook throws.</summary>
    Public Shared Function GetWorkbook(ByVal file As String) As IWorkbook
        Using fs As New IO.FileStream(file, IO.FileMode.Open, IO.FileAccess.Read)
            Return New IWorkbook(NP.WorkbookFactory.Create(fs), New IWorkbookSet)
        End Using
    End Function
End Class

Public Class IWorkbookSet
    Friend Active As IWorkbook

    ''' <summary>The set's workbooks: Add makes a blank one, which becomes the set's active workbook.</summary>
    Public ReadOnly Property Workbooks As IWorkbookSet
        Get
            Return Me
        End Get
    End Property

    Public Function Add() As IWorkbook
        Dim book As New NPOI.HSSF.UserModel.HSSFWorkbook
        book.CreateSheet("Sheet1")
        Return New IWorkbook(book, Me)
    End Function
End Class

Public Class IWorkbook
    Friend ReadOnly Book As NP.IWorkbook
    Friend ReadOnly Evaluator As NP.IFormulaEvaluator
    Private ReadOnly sheetList As New List(Of IWorksheet)
    Private ReadOnly bookSet As IWorkbookSet

    Friend Sub New(ByVal book As NP.IWorkbook, ByVal owner As IWorkbookSet)
        Me.Book = book
        Evaluator = book.GetCreationHelper().CreateFormulaEvaluator()
        For i = 0 To book.NumberOfSheets - 1
            sheetList.Add(New IWorksheet(Me, book.GetSheetAt(i)))
        Next
        bookSet = owner
        owner.Active = Me
    End Sub

    Public ReadOnly Property WorkbookSet As IWorkbookSet
        Get
            Return bookSet
        End Get
    End Property

    Public ReadOnly Property Worksheets As ObjectModel.ReadOnlyCollection(Of IWorksheet)
        Get
            Return sheetList.AsReadOnly()
        End Get
    End Property

    Public ReadOnly Property Sheets As ObjectModel.ReadOnlyCollection(Of IWorksheet)
        Get
            Return Worksheets
        End Get
    End Property

    Public ReadOnly Property ActiveWorksheet As IWorksheet
        Get
            Return sheetList(Book.ActiveSheetIndex)
        End Get
    End Property

    Public ReadOnly Property ActiveSheet As IWorksheet
        Get
            Return ActiveWorksheet
        End Get
    End Property

    ''' <summary>Nothing is held open: the file was read whole.</summary>
    Public Sub Close()
    End Sub

    Public Sub SaveAs(ByVal file As String, ByVal format As FileFormat)
        If format = FileFormat.CSV OrElse format = FileFormat.UnicodeText Then
            Dim sep As String = If(format = FileFormat.CSV, ",", vbTab)
            Dim lines As New List(Of String)
            For Each texts As String() In ActiveWorksheet.Texts
                If format = FileFormat.CSV Then
                    texts = texts.Select(Function(t) If(t.IndexOfAny({","c, """"c, ControlChars.Lf}) >= 0, """" & t.Replace("""", """""") & """", t)).ToArray()
                End If
                lines.Add(String.Join(sep, texts))
            Next
            IO.File.WriteAllLines(file, lines, If(format = FileFormat.CSV, Text.Encoding.UTF8, Text.Encoding.Unicode))
            Return
        End If
        Dim binary As Boolean = (format = FileFormat.Excel8)
        Dim target As NP.IWorkbook = Book
        ' When the format asked for is of the other kind than the workbook that was read (.xls
        ' against Open XML), the file written is the copy that Converted builds. That copy carries
        ' sheet names, cells, visibility and the active sheet, but none of the sheet-level
        ' settings such as merged regions, column widths or panes. SpreadsheetGear instead writes
        ' the whole workbook in the new format.
        If binary <> (TypeOf Book Is NPOI.HSSF.UserModel.HSSFWorkbook) Then target = Converted(binary)
        If Not binary Then CType(target, NPOI.XSSF.UserModel.XSSFWorkbook).WorkbookType = If(format = FileFormat.OpenXMLWorkbookMacroEnabled, NPOI.XSSF.UserModel.XSSFWorkbookType.XLSM, NPOI.XSSF.UserModel.XSSFWorkbookType.XLSX)
        Try
            target.GetCreationHelper().CreateFormulaEvaluator().EvaluateAll()
        Catch ex As Exception
            ' A formula NPOI cannot compute keeps its last result.
        End Try
        Using fs As New IO.FileStream(file, IO.FileMode.Create, IO.FileAccess.Write)
            target.Write(fs)
        End Using
    End Sub

    ''' <summary>The sheets' names, cells and visibility in a workbook of the other kind.</summary>
    Private Function Converted(ByVal binary As Boolean) As NP.IWorkbook
        Dim other As NP.IWorkbook
        If binary Then other = New NPOI.HSSF.UserModel.HSSFWorkbook Else other = New NPOI.XSSF.UserModel.XSSFWorkbook
        For i = 0 To Book.NumberOfSheets - 1
            Dim src As NP.ISheet = Book.GetSheetAt(i), dst As NP.ISheet = other.CreateSheet(src.SheetName)
            For Each row As NP.IRow In src
                For Each cell As NP.ICell In row.Cells
                    IRange.CopyContent(cell, IRange.CellAt(dst, cell.RowIndex, cell.ColumnIndex, True))
                Next
            Next
            other.SetSheetHidden(i, CType(sheetList(i).Visible, NP.SheetState))
        Next
        other.SetActiveSheet(Book.ActiveSheetIndex)
        Return other
    End Function
End Class

Public Class IWorksheet
    Friend ReadOnly Workbook As IWorkbook
    Friend ReadOnly Sheet As NP.ISheet
    Private ReadOnly window As IWorksheetWindowInfo
    ''' <summary>The view's active cell and selection on this sheet.</summary>
    Friend Active, Selection As IRange

    Friend Sub New(ByVal book As IWorkbook, ByVal sheet As NP.ISheet)
        Workbook = book
        Me.Sheet = sheet
        window = New IWorksheetWindowInfo(sheet)
        Active = Cells(0, 0)
        Selection = Active
    End Sub

    Public ReadOnly Property Name As String
        Get
            Return Sheet.SheetName
        End Get
    End Property

    Public ReadOnly Property Index As Integer
        Get
            Return Workbook.Book.GetSheetIndex(Sheet)
        End Get
    End Property

    Public Property Visible As SheetVisibility
        Get
            If Workbook.Book.IsSheetVeryHidden(Index) Then Return SheetVisibility.VeryHidden
            If Workbook.Book.IsSheetHidden(Index) Then Return SheetVisibility.Hidden
            Return SheetVisibility.Visible
        End Get
        Set(ByVal value As SheetVisibility)
            Workbook.Book.SetSheetHidden(Index, CType(value, NP.SheetState))
        End Set
    End Property

    Public ReadOnly Property WindowInfo As IWorksheetWindowInfo
        Get
            Return window
        End Get
    End Property

    ''' <summary>Every cell of the sheet; Cells(row, column) is 0-based.</summary>
    Public ReadOnly Property Cells As IRange
        Get
            Return New IRange(Me, 0, 0, NPOI.SS.SpreadsheetVersion.EXCEL97.LastRowIndex, NPOI.SS.SpreadsheetVersion.EXCEL97.LastColumnIndex)
        End Get
    End Property

    ''' <summary>The smallest block holding every non-empty cell; A1 on an empty sheet.</summary>
    Public ReadOnly Property UsedRange As IRange
        Get
            Dim r1 As Integer = Integer.MaxValue, c1 As Integer = Integer.MaxValue, r2 As Integer = 0, c2 As Integer = 0
            For Each row As NP.IRow In Sheet
                For Each cell As NP.ICell In row.Cells
                    If cell.CellType <> NP.CellType.Blank Then
                        r1 = Math.Min(r1, cell.RowIndex) : r2 = Math.Max(r2, cell.RowIndex)
                        c1 = Math.Min(c1, cell.ColumnIndex) : c2 = Math.Max(c2, cell.ColumnIndex)
                    End If
                Next
            Next
            If r1 = Integer.MaxValue Then Return Cells(0, 0)
            Return New IRange(Me, r1, c1, r2, c2)
        End Get
    End Property

    ''' <summary>The cell texts of each row, from A1 to the end of the used range.</summary>
    Friend Function Texts() As List(Of String())
        Dim used As IRange = UsedRange, rows As New List(Of String())
        For r = 0 To used.Row + used.RowCount - 1
            Dim row(used.Column + used.ColumnCount - 1) As String
            For c = 0 To row.Length - 1
                row(c) = Cells(r, c).Text
            Next
            rows.Add(row)
        Next
        Return rows
    End Function

    Public Sub [Select]()
        Workbook.Book.SetActiveSheet(Index)
    End Sub
End Class

Public Class IWorksheetWindowInfo
    Private ReadOnly sheet As NP.ISheet
    Private zoomValue As Integer = 100

    Friend Sub New(ByVal sheet As NP.ISheet)
        Me.sheet = sheet
        ' The zoom that the file keeps for the sheet (an .xls in its SCL record, &HA0), 100 when it
        ' keeps none.
        If TypeOf sheet Is NPOI.HSSF.UserModel.HSSFSheet Then
            Dim scl = TryCast(CType(sheet, NPOI.HSSF.UserModel.HSSFSheet).Sheet.FindFirstRecordBySid(&HA0S), NPOI.HSSF.Record.SCLRecord)
            If scl IsNot Nothing Then zoomValue = 100 * scl.Numerator \ scl.Denominator
        Else
            Dim views = CType(sheet, NPOI.XSSF.UserModel.XSSFSheet).GetCTWorksheet().sheetViews
            If views IsNot Nothing Then zoomValue = views.sheetView(0).zoomScale
        End If
    End Sub

    Public Property Zoom As Integer
        Get
            Return zoomValue
        End Get
        Set(ByVal value As Integer)
            zoomValue = value
            sheet.SetZoom(value)
        End Set
    End Property

    Public Property DisplayHeadings As Boolean
        Get
            Return sheet.DisplayRowColHeadings
        End Get
        Set(ByVal value As Boolean)
            sheet.DisplayRowColHeadings = value
        End Set
    End Property

    Public Property DisplayGridlines As Boolean
        Get
            Return sheet.DisplayGridlines
        End Get
        Set(ByVal value As Boolean)
            sheet.DisplayGridlines = value
        End Set
    End Property

    Public Property ScrollRow As Integer
    Public Property ScrollColumn As Integer
    Public Property SplitRows As Integer
    Public Property SplitColumns As Integer

    ''' <summary>Freezes SplitRows rows and SplitColumns columns below and right of the scroll position.</summary>
    Public Property FreezePanes As Boolean
        Get
            Return sheet.PaneInformation IsNot Nothing AndAlso sheet.PaneInformation.IsFreezePane
        End Get
        Set(ByVal value As Boolean)
            If value Then
                sheet.CreateFreezePane(SplitColumns, SplitRows, ScrollColumn + SplitColumns, ScrollRow + SplitRows)
            Else
                sheet.CreateFreezePane(0, 0)
            End If
        End Set
    End Property
End Class
