' Stand-in for the SpreadsheetGear component, which no registry serves: its cell ranges, on NPOI's
' cells, with only the members that SigXlsFx calls.

Public Class IRange
    Private ReadOnly ws As IWorksheet
    Private ReadOnly r1, c1, r2, c2 As Integer
    Private Shared ReadOnly palette As NPOI.HSSF.UserModel.HSSFPalette = New NPOI.HSSF.UserModel.HSSFWorkbook().GetCustomPalette()

    Friend Sub New(ByVal sheet As IWorksheet, ByVal row1 As Integer, ByVal col1 As Integer, ByVal row2 As Integer, ByVal col2 As Integer)
        ws = sheet : r1 = row1 : c1 = col1 : r2 = row2 : c2 = col2
    End Sub

    ''' <summary>The cell at row and column, 0-based, counted from this range's first cell.</summary>
    Default Public ReadOnly Property Item(ByVal row As Integer, ByVal column As Integer) As IRange
        Get
            Return New IRange(ws, r1 + row, c1 + column, r1 + row, c1 + column)
        End Get
    End Property

    Public ReadOnly Property Cells As IRange
        Get
            Return Me
        End Get
    End Property

    Public ReadOnly Property Row As Integer
        Get
            Return r1
        End Get
    End Property

    Public ReadOnly Property Column As Integer
        Get
            Return c1
        End Get
    End Property

    Public ReadOnly Property RowCount As Integer
        Get
            Return r2 - r1 + 1
        End Get
    End Property

    Public ReadOnly Property ColumnCount As Integer
        Get
            Return c2 - c1 + 1
        End Get
    End Property

    Public ReadOnly Property CellCount As Integer
        Get
            Return RowCount * ColumnCount
        End Get
    End Property

    Public ReadOnly Property Address As String
        Get
            Dim a As String = "$" & NPOI.SS.Util.CellReference.ConvertNumToColString(c1) & "$" & (r1 + 1)
            If CellCount = 1 Then Return a
            Return a & ":$" & NPOI.SS.Util.CellReference.ConvertNumToColString(c2) & "$" & (r2 + 1)
        End Get
    End Property

    ''' <summary>The first cell's value: Double, String, Boolean, Nothing when empty; a formula's computed value.</summary>
    Public Property Value As Object
        Get
            Return Read(Nothing)
        End Get
        Set(ByVal v As Object)
            Dim cell As NP.ICell = CellAt(ws.Sheet, r1, c1, True)
            cell.SetCellType(NP.CellType.Blank)
            If TypeOf v Is String Then
                If v <> "" Then cell.SetCellValue(CStr(v))
            ElseIf TypeOf v Is Boolean Then
                cell.SetCellValue(CBool(v))
            ElseIf v IsNot Nothing Then
                cell.SetCellValue(CDbl(v))
            End If
        End Set
    End Property

    ''' <summary>"=" and the formula of a formula cell, else the value as text. Set: "=..." makes a
    ''' formula, a number a number, other text text, "" empties the cell.</summary>
    Public Property Formula As String
        Get
            If HasFormula Then Return "=" & CellAt(ws.Sheet, r1, c1, False).CellFormula
            Return Text
        End Get
        Set(ByVal v As String)
            Dim d As Double
            If v IsNot Nothing AndAlso v.StartsWith("=") Then
                CellAt(ws.Sheet, r1, c1, True).SetCellFormula(v.Substring(1))
            ElseIf Double.TryParse(v, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, d) Then
                Value = d
            Else
                Value = v
            End If
        End Set
    End Property

    Public ReadOnly Property HasFormula As Boolean
        Get
            Dim cell As NP.ICell = CellAt(ws.Sheet, r1, c1, False)
            Return cell IsNot Nothing AndAlso cell.CellType = NP.CellType.Formula
        End Get
    End Property

    Public ReadOnly Property ValueType As ValueType
        Get
            Dim t As ValueType
            Read(t)
            Return t
        End Get
    End Property

    Friend ReadOnly Property Text As String
        Get
            ' The value is converted in the invariant culture and the cell's number format is
            ' ignored here, unlike SpreadsheetGear's Text, which gives the value as it is
            ' formatted.
            Return Convert.ToString(Value, Globalization.CultureInfo.InvariantCulture)
        End Get
    End Property

    Private Function Read(ByRef type As ValueType) As Object
        Dim cell As NP.ICell = CellAt(ws.Sheet, r1, c1, False)
        type = ValueType.Empty
        If cell Is Nothing Then Return Nothing
        Dim kind As NP.CellType = cell.CellType
        Dim v As NP.CellValue = Nothing
        If kind = NP.CellType.Formula Then
            Try
                ws.Workbook.Evaluator.ClearAllCachedResultValues()
                v = ws.Workbook.Evaluator.Evaluate(cell)
                kind = v.CellType
            Catch ex As Exception
                type = ValueType.Error
                Return "#VALUE!"
            End Try
        End If
        Select Case kind
            Case NP.CellType.Numeric
                type = ValueType.Number
                Return If(v Is Nothing, cell.NumericCellValue, v.NumberValue)
            Case NP.CellType.String
                Dim s As String = If(v Is Nothing, cell.StringCellValue, v.StringValue)
                If s = "" Then Return Nothing
                type = ValueType.Text
                Return s
            Case NP.CellType.Boolean
                type = ValueType.Logical
                Return If(v Is Nothing, cell.BooleanCellValue, v.BooleanValue)
            ' An error cell, or a formula that fails to evaluate, reads here as its error text,
            ' such as #DIV/0! or #VALUE!, whereas SpreadsheetGear's Value gives a ValueError
            ' member.
            Case NP.CellType.Error
                type = ValueType.Error
                Return NP.FormulaError.ForInt(If(v Is Nothing, cell.ErrorCellValue, v.ErrorValue)).String
        End Select
        Return Nothing
    End Function

    Friend Shared Function CellAt(ByVal sheet As NP.ISheet, ByVal row As Integer, ByVal col As Integer, ByVal create As Boolean) As NP.ICell
        Dim r As NP.IRow = sheet.GetRow(row)
        If r Is Nothing Then
            If Not create Then Return Nothing
            r = sheet.CreateRow(row)
        End If
        Dim c As NP.ICell = r.GetCell(col)
        If c Is Nothing AndAlso create Then c = r.CreateCell(col)
        Return c
    End Function

    ''' <summary>Copies the content of src (empty when Nothing) into dst, without its style.</summary>
    Friend Shared Sub CopyContent(ByVal src As NP.ICell, ByVal dst As NP.ICell)
        dst.SetCellType(NP.CellType.Blank)
        If src Is Nothing Then Return
        Select Case src.CellType
            Case NP.CellType.Formula : dst.SetCellFormula(src.CellFormula)
            Case NP.CellType.Numeric : dst.SetCellValue(src.NumericCellValue)
            Case NP.CellType.String : dst.SetCellValue(src.StringCellValue)
            Case NP.CellType.Boolean : dst.SetCellValue(src.BooleanCellValue)
            Case NP.CellType.Error : dst.SetCellErrorValue(src.ErrorCellValue)
        End Select
    End Sub

    ''' <summary>
    ''' Only the first cell's column or row moves in this stub, and formulas are copied as written.
    ''' SpreadsheetGear shifts the cells of the whole range and adjusts the references that point at
    ''' the moved cells.
    ''' </summary>
    Public Sub Insert(ByVal direction As InsertShiftDirection)
        Shift(direction = InsertShiftDirection.Down, True)
    End Sub

    Public Sub Delete(ByVal direction As DeleteShiftDirection)
        Shift(direction = DeleteShiftDirection.Up, False)
    End Sub

    ''' <summary>Moves the first cell and those after it in its column (down) or row one place on
    ''' (insert), or drops the first cell and moves those after it one place back.</summary>
    Private Sub Shift(ByVal down As Boolean, ByVal insert As Boolean)
        Dim last As Integer
        If down Then
            last = ws.Sheet.LastRowNum
        Else
            Dim r As NP.IRow = ws.Sheet.GetRow(r1)
            last = If(r Is Nothing, c1, r.LastCellNum)
        End If
        Dim first As Integer = If(down, r1, c1)
        If insert Then
            For i = last To first Step -1
                Move(down, i, i + 1)
            Next
            Move(down, -1, first)
        Else
            For i = first To last
                Move(down, i + 1, i)
            Next
        End If
    End Sub

    ''' <summary>Copies the cell at position src of the line (-1 for none) with its style to dst.</summary>
    Private Sub Move(ByVal down As Boolean, ByVal src As Integer, ByVal dst As Integer)
        Dim s As NP.ICell = Nothing
        If src >= 0 Then s = If(down, CellAt(ws.Sheet, src, c1, False), CellAt(ws.Sheet, r1, src, False))
        Dim d As NP.ICell = If(down, CellAt(ws.Sheet, dst, c1, True), CellAt(ws.Sheet, r1, dst, True))
        CopyContent(s, d)
        d.CellStyle = If(s Is Nothing, ws.Workbook.Book.GetCellStyleAt(0), s.CellStyle)
    End Sub

    Public Sub Merge()
        If CellCount > 1 Then ws.Sheet.AddMergedRegion(New NPOI.SS.Util.CellRangeAddress(r1, r2, c1, c2))
    End Sub

    Public Sub Unmerge()
        For i = ws.Sheet.NumMergedRegions - 1 To 0 Step -1
            Dim m As NPOI.SS.Util.CellRangeAddress = ws.Sheet.GetMergedRegion(i)
            If m.FirstRow <= r2 AndAlso m.LastRow >= r1 AndAlso m.FirstColumn <= c2 AndAlso m.LastColumn >= c1 Then ws.Sheet.RemoveMergedRegion(i)
        Next
    End Sub

    Public ReadOnly Property Borders As IBorders
        Get
            Return New IBorders(Me)
        End Get
    End Property

    Public ReadOnly Property Interior As IInterior
        Get
            Return New IInterior(Me)
        End Get
    End Property

    ''' <summary>The first cell's style (the workbook's default one when the cell has none).</summary>
    Friend ReadOnly Property Style As NP.ICellStyle
        Get
            Dim cell As NP.ICell = CellAt(ws.Sheet, r1, c1, False)
            Return If(cell Is Nothing, ws.Workbook.Book.GetCellStyleAt(0), cell.CellStyle)
        End Get
    End Property

    ''' <summary>Gives every cell of the range a copy of its style with the change made.</summary>
    Friend Sub Restyle(ByVal change As Action(Of NP.ICellStyle))
        For r = r1 To r2
            For c = c1 To c2
                Dim cell As NP.ICell = CellAt(ws.Sheet, r, c, True)
                Dim style As NP.ICellStyle = ws.Workbook.Book.CreateCellStyle()
                style.CloneStyleFrom(cell.CellStyle)
                change(style)
                cell.CellStyle = style
            Next
        Next
    End Sub

    ''' <summary>The nearest colour of the standard palette.</summary>
    Friend Shared Function ColorIndex(ByVal color As Color) As Short
        Return palette.FindSimilarColor(color.R, color.G, color.B).Indexed
    End Function

    Friend Shared Function ColorOf(ByVal index As Short) As Color
        Dim known As NPOI.HSSF.Util.HSSFColor = palette.GetColor(index)
        If known Is Nothing Then Return Nothing
        Dim rgb As Byte() = known.RGB
        Return Color.FromArgb(rgb(0), rgb(1), rgb(2))
    End Function
End Class

Public Class IBorders
    Private ReadOnly range As IRange

    Friend Sub New(ByVal range As IRange)
        Me.range = range
    End Sub

    ''' <summary>The same line on every edge of each cell.</summary>
    Public Property LineStyle As LineStyle
        Get
            Return If(range.Style.BorderTop = NP.BorderStyle.Double, LineStyle.Double, LineStyle.None)
        End Get
        Set(ByVal value As LineStyle)
            ' Any line style other than Double clears the borders in this stub, while
            ' SpreadsheetGear draws each of its LineStyle values, such as Continuous.
            Dim b As NP.BorderStyle = If(value = LineStyle.Double, NP.BorderStyle.Double, NP.BorderStyle.None)
            range.Restyle(Sub(s)
                              s.BorderTop = b : s.BorderBottom = b : s.BorderLeft = b : s.BorderRight = b
                          End Sub)
        End Set
    End Property

    Public Property Color As Color
        Get
            Return IRange.ColorOf(range.Style.TopBorderColor)
        End Get
        Set(ByVal value As Color)
            Dim i As Short = IRange.ColorIndex(value)
            range.Restyle(Sub(s)
                              s.TopBorderColor = i : s.BottomBorderColor = i : s.LeftBorderColor = i : s.RightBorderColor = i
                          End Sub)
        End Set
    End Property
End Class

Public Class IInterior
    Private ReadOnly range As IRange

    Friend Sub New(ByVal range As IRange)
        Me.range = range
    End Sub

    ''' <summary>The fill; the default Color removes it.</summary>
    Public Property Color As Color
        Get
            If range.Style.FillPattern = NP.FillPattern.NoFill Then Return Nothing
            Return IRange.ColorOf(range.Style.FillForegroundColor)
        End Get
        Set(ByVal value As Color)
            range.Restyle(Sub(s)
                              If value.IsSet Then
                                  s.FillForegroundColor = IRange.ColorIndex(value)
                                  s.FillPattern = NP.FillPattern.SolidForeground
                              Else
                                  s.FillPattern = NP.FillPattern.NoFill
                              End If
                          End Sub)
        End Set
    End Property
End Class
