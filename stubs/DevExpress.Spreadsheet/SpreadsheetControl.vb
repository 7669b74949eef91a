' Stand-in for DevExpress.XtraSpreadsheet.SpreadsheetControl and the spreadsheet ribbon items
' (DevExpress.XtraSpreadsheet, .UI): a control that holds a workbook, loads a .xlsx or .xls file
' (through NPOI) or a .csv file, and shows the active worksheet plainly (grid, values in their
' number formats, header styles, merged title rows, conditional formats) with a tab per worksheet.
Imports System.Globalization
Imports System.IO
Imports DevExpress.Spreadsheet

Namespace DevExpress.XtraSpreadsheet

    Public Class SpreadsheetUnhandledExceptionEventArgs
        Inherits EventArgs

        Public Sub New(exception As Exception)
            Me.Exception = exception
        End Sub

        Public ReadOnly Property Exception As Exception
        Public Property Handled As Boolean
    End Class

    Public Class SpreadsheetControl
        Inherits Control

        Private Const RowHeight As Integer = 20, HeaderWidth As Integer = 40, TabHeight As Integer = 24
        Private _document As IWorkbook
        ''' <summary>The active worksheet's cells, scrolled; the sheets' tabs below them.</summary>
        Private ReadOnly sheetArea As New SheetArea With {.Dock = DockStyle.Fill}
        Private ReadOnly tabStrip As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = TabHeight, .BackColor = Color.WhiteSmoke}

        Public Sub New()
            Controls.Add(sheetArea)
            Controls.Add(tabStrip)
            AddHandler sheetArea.Paint, AddressOf PaintSheet
            Document = New Workbook
        End Sub

        ''' <summary>Raised for an error the control meets; Handled stops it there.</summary>
        Public Event UnhandledException As EventHandler(Of SpreadsheetUnhandledExceptionEventArgs)

        Public Property Document As IWorkbook
            Get
                Return _document
            End Get
            Set(value As IWorkbook)
                _document = value
                ShowSheets()
            End Set
        End Property

        ''' <summary>
        ''' Only stored: this control draws the sheet and offers no cell editing, so the value
        ''' changes nothing.
        ''' </summary>
        Public Property [ReadOnly] As Boolean

        ''' <summary>Loads a .xlsx, .xls or .csv file into a new workbook; False when the file cannot be read.</summary>
        Public Function LoadDocument(fileName As String) As Boolean
            Try
                Dim wb As New Workbook
                Select Case Path.GetExtension(fileName).ToLowerInvariant()
                    Case ".csv"
                        Dim ws As Worksheet = wb.Worksheets(0)
                        ws.Name = Path.GetFileNameWithoutExtension(fileName)
                        Dim lines As String() = File.ReadAllLines(fileName)
                        For r As Integer = 0 To lines.Length - 1
                            Dim fields = SplitCsvLine(lines(r))
                            For c As Integer = 0 To fields.Count - 1
                                If fields(c) <> "" Then ws.Cells(r, c).SetValue(TypedValue(fields(c)))
                            Next
                        Next
                    Case ".xlsx", ".xls"
                        LoadExcel(fileName, wb)
                    ' Any other extension gives False without raising UnhandledException, so files
                    ' DevExpress also opens, such as .xlsm or .txt, are refused here.
                    Case Else
                        Return False
                End Select
                Document = wb
                Return True
            Catch ex As Exception
                Dim e As New SpreadsheetUnhandledExceptionEventArgs(ex)
                ' Handled is not read afterwards: the load gives False whether or not a handler
                ' sets it.
                RaiseEvent UnhandledException(Me, e)
                Return False
            End Try
        End Function

        ''' <summary>Each worksheet of the file, its cells as text, numbers, dates (numbers in a date format) or booleans.</summary>
        Private Shared Sub LoadExcel(fileName As String, wb As Workbook)
            ' Only cell values come across: a formula becomes its cached result, and the file's
            ' styles, number formats, merged ranges and column widths are not read, unlike a
            ' DevExpress load.
            Using stream As New FileStream(fileName, FileMode.Open, FileAccess.Read)
                Dim book As NPOI.SS.UserModel.IWorkbook = NPOI.SS.UserModel.WorkbookFactory.Create(stream)
                wb.Worksheets.Clear()
                For i As Integer = 0 To book.NumberOfSheets - 1
                    Dim sheet As NPOI.SS.UserModel.ISheet = book.GetSheetAt(i)
                    Dim ws As Worksheet = wb.Worksheets.Add(sheet.SheetName)
                    For r As Integer = sheet.FirstRowNum To sheet.LastRowNum
                        Dim row As NPOI.SS.UserModel.IRow = sheet.GetRow(r)
                        If row Is Nothing Then Continue For
                        For Each cell As NPOI.SS.UserModel.ICell In row.Cells
                            Dim value As Object = ExcelValue(cell)
                            If value IsNot Nothing AndAlso Not "".Equals(value) Then ws.Cells(r, cell.ColumnIndex).SetValue(value)
                        Next
                    Next
                Next
            End Using
        End Sub

        Private Shared Function ExcelValue(cell As NPOI.SS.UserModel.ICell) As Object
            Dim type As NPOI.SS.UserModel.CellType = cell.CellType
            If type = NPOI.SS.UserModel.CellType.Formula Then type = cell.CachedFormulaResultType
            Select Case type
                Case NPOI.SS.UserModel.CellType.Numeric
                    If NPOI.SS.UserModel.DateUtil.IsCellDateFormatted(cell) Then Return NPOI.SS.UserModel.DateUtil.GetJavaDate(cell.NumericCellValue)
                    Return cell.NumericCellValue
                Case NPOI.SS.UserModel.CellType.String
                    Return cell.StringCellValue
                Case NPOI.SS.UserModel.CellType.Boolean
                    Return cell.BooleanCellValue
                Case Else
                    Return Nothing
            End Select
        End Function

        Private Shared Function SplitCsvLine(line As String) As List(Of String)
            Dim fields As New List(Of String)
            Dim current As New Text.StringBuilder
            Dim quoted As Boolean = False
            For i As Integer = 0 To line.Length - 1
                Dim ch As Char = line(i)
                If quoted Then
                    If ch = """"c AndAlso i + 1 < line.Length AndAlso line(i + 1) = """"c Then
                        current.Append(ch)
                        i += 1
                    ElseIf ch = """"c Then
                        quoted = False
                    Else
                        current.Append(ch)
                    End If
                ElseIf ch = """"c Then
                    quoted = True
                ElseIf ch = ","c Then
                    fields.Add(current.ToString())
                    current.Clear()
                Else
                    current.Append(ch)
                End If
            Next
            fields.Add(current.ToString())
            Return fields
        End Function

        ''' <summary>A number, a date, or text, as the field reads.</summary>
        Private Shared Function TypedValue(field As String) As Object
            Dim d As Double, t As Date
            If Double.TryParse(field, NumberStyles.Float, CultureInfo.CurrentCulture, d) Then Return d
            If Date.TryParse(field, CultureInfo.CurrentCulture, DateTimeStyles.None, t) Then Return t
            Return field
        End Function

        ' ---- Showing the active worksheet ----

        ''' <summary>A tab for each worksheet; a click on one shows that sheet.</summary>
        Private Sub ShowSheets()
            tabStrip.Controls.Clear()
            For Each ws As Worksheet In _document.Worksheets
                Dim sheet As Worksheet = ws
                Dim tab As New RadioButton With {.Appearance = Appearance.Button, .AutoSize = True, .Text = ws.Name,
                                                 .Checked = ws Is _document.Worksheets.ActiveWorksheet, .Margin = New Padding(2, 0, 0, 0)}
                AddHandler tab.Click, Sub()
                                          _document.Worksheets.ActiveWorksheet = sheet
                                          sheetArea.AutoScrollPosition = Point.Empty
                                          sheetArea.Invalidate()
                                      End Sub
                tabStrip.Controls.Add(tab)
            Next
            sheetArea.Invalidate()
        End Sub

        ''' <summary>Keeps the tabs in step when the code changes the sheets or the active one.</summary>
        Private Sub CheckTabs()
            Dim names = _document.Worksheets.Select(Function(ws) ws.Name).ToList()
            If Not names.SequenceEqual(tabStrip.Controls.Cast(Of Control)().Select(Function(t) t.Text)) Then
                ShowSheets()
                Return
            End If
            For i As Integer = 0 To names.Count - 1
                CType(tabStrip.Controls(i), RadioButton).Checked = _document.Worksheets(i) Is _document.Worksheets.ActiveWorksheet
            Next
        End Sub

        ''' <summary>
        ''' Only text, a Total style's top line, text-match fills and data bars are drawn, in at
        ''' most 200 columns; the workbook's cell fills, borders and fonts are not shown as
        ''' DevExpress shows them.
        ''' </summary>
        Private Sub PaintSheet(sender As Object, e As PaintEventArgs)
            CheckTabs()
            Dim ws As Worksheet = _document?.Worksheets.ActiveWorksheet
            If ws Is Nothing Then Return
            Dim g As Graphics = e.Graphics
            Dim grid As Rectangle = sheetArea.ClientRectangle
            Dim bold As New Font(Font, FontStyle.Bold)
            Dim ox As Integer = -sheetArea.AutoScrollPosition.X, oy As Integer = -sheetArea.AutoScrollPosition.Y
            Dim firstRow As Integer = oy \ RowHeight
            Dim rowCount As Integer = grid.Height \ RowHeight + 1
            Dim used As List(Of Cell) = ws.UsedCells().ToList()

            ' Room to scroll to the last used row and column.
            Dim width As Integer = HeaderWidth + Enumerable.Range(0, Math.Max(0, ws.Columns.LastUsedIndex) + 2).Sum(Function(i) ws.Columns(i).Width)
            Dim height As Integer = (Math.Max(0, ws.Rows.LastUsedIndex) + 3) * RowHeight
            If sheetArea.AutoScrollMinSize <> New Size(width, height) Then
                sheetArea.AutoScrollMinSize = New Size(width, height)
                sheetArea.Invalidate()
                Return
            End If

            ' Cells (after their grid lines), then the column and row headers over them.
            Dim x As Integer = HeaderWidth - ox, col As Integer = 0
            Dim colX As New List(Of Integer)
            While x < grid.Right AndAlso col < 200
                colX.Add(x)
                g.DrawLine(Pens.LightGray, x, 0, x, grid.Bottom)
                x += ws.Columns(col).Width
                col += 1
            End While
            colX.Add(x)
            For r As Integer = 0 To rowCount
                g.DrawLine(Pens.LightGray, 0, (r + 1) * RowHeight, grid.Right, (r + 1) * RowHeight)
            Next
            For Each c As Cell In used
                Dim r As Integer = c.TopRowIndex - firstRow
                If r < 0 OrElse r > rowCount OrElse c.LeftColumnIndex >= colX.Count - 1 Then Continue For
                Dim left As Integer = c.LeftColumnIndex, right As Integer = c.LeftColumnIndex
                Dim merged As Range = ws.MergedCells.FirstOrDefault(Function(m) InRange(m, c))
                If merged IsNot Nothing Then
                    left = merged.LeftColumnIndex
                    right = Math.Min(merged.RightColumnIndex, colX.Count - 2)
                End If
                Dim cellRect As New Rectangle(colX(left), (r + 1) * RowHeight, colX(right + 1) - colX(left), RowHeight)
                If merged IsNot Nothing Then g.FillRectangle(Brushes.White, cellRect)
                DrawCell(g, ws, c, cellRect, bold)
            Next
            For i As Integer = 0 To colX.Count - 2
                g.FillRectangle(Brushes.Gainsboro, colX(i), 0, colX(i + 1) - colX(i), RowHeight)
                g.DrawRectangle(Pens.Silver, colX(i), 0, colX(i + 1) - colX(i), RowHeight)
                g.DrawString(Range.ColumnLetters(i), Font, Brushes.Black, New Rectangle(colX(i), 0, colX(i + 1) - colX(i), RowHeight),
                             New StringFormat With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center})
            Next
            For r As Integer = 0 To rowCount
                g.FillRectangle(Brushes.Gainsboro, 0, (r + 1) * RowHeight, HeaderWidth, RowHeight)
                g.DrawRectangle(Pens.Silver, 0, (r + 1) * RowHeight, HeaderWidth, RowHeight)
                g.DrawString((firstRow + r + 1).ToString(), Font, Brushes.Black, 4, (r + 1) * RowHeight + 3)
            Next
            g.FillRectangle(Brushes.Gainsboro, 0, 0, HeaderWidth, RowHeight)
        End Sub

        Private Sub DrawCell(g As Graphics, ws As Worksheet, c As Cell, r As Rectangle, bold As Font)
            Dim text As String = c.DisplayText
            Dim v As CellValue = c.Value
            For Each f As ConditionalFormatting In ws.ConditionalFormattings
                If Not InRange(f.Range, c) Then Continue For
                Dim tf = TryCast(f, TextConditionalFormatting)
                If tf IsNot Nothing AndAlso text.Contains(tf.Text) Then
                    Using b As New SolidBrush(tf.Formatting.Fill.BackgroundColor)
                        g.FillRectangle(b, r)
                    End Using
                End If
                Dim bar = TryCast(f, DataBarConditionalFormatting)
                If bar IsNot Nothing AndAlso v.IsNumeric Then
                    Dim low As Double = Val(bar.LowBound.Value), high As Double = Val(bar.HighBound.Value)
                    Dim share As Double = If(high > low, Math.Min(1, Math.Max(0, (v.NumericValue - low) / (high - low))), 0)
                    Dim length As Double = (bar.MinLength + share * (bar.MaxLength - bar.MinLength)) / 100
                    Using b As New SolidBrush(Color.FromArgb(160, bar.Color))
                        g.FillRectangle(b, r.X + 1, r.Y + 3, CInt((r.Width - 2) * length), r.Height - 6)
                    End Using
                End If
            Next
            ' Any style on the cell or its row makes the text bold here, whatever that style
            ' holds.
            Dim style As Style = If(c.Style, ws.Rows(c.TopRowIndex).Style)
            If style IsNot Nothing AndAlso style.Name = BuiltInStyleId.Total.ToString() Then g.DrawLine(Pens.Black, r.Left, r.Top, r.Right, r.Top)
            Dim align As SpreadsheetHorizontalAlignment = c.Alignment.Horizontal
            If align = SpreadsheetHorizontalAlignment.General Then align = ws.Columns(c.LeftColumnIndex).Alignment.Horizontal
            Dim sf As New StringFormat With {.LineAlignment = StringAlignment.Center, .Trimming = StringTrimming.EllipsisCharacter, .FormatFlags = StringFormatFlags.NoWrap}
            If align = SpreadsheetHorizontalAlignment.Center Then
                sf.Alignment = StringAlignment.Center
            ElseIf v.IsNumeric OrElse v.IsDateTime Then
                sf.Alignment = StringAlignment.Far
            End If
            g.DrawString(text, If(style IsNot Nothing, bold, Font), Brushes.Black, r, sf)
        End Sub

        Private Shared Function InRange(range As Range, c As Cell) As Boolean
            Return c.TopRowIndex >= range.TopRowIndex AndAlso c.TopRowIndex <= range.BottomRowIndex AndAlso
                   c.LeftColumnIndex >= range.LeftColumnIndex AndAlso c.LeftColumnIndex <= range.RightColumnIndex
        End Function

    End Class

    ''' <summary>The scrolled area the active worksheet is drawn in.</summary>
    Friend Class SheetArea
        Inherits ScrollableControl

        Public Sub New()
            SetStyle(ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint Or
                     ControlStyles.UserPaint Or ControlStyles.ResizeRedraw, True)
            BackColor = Color.White
            AutoScroll = True
        End Sub

        Protected Overrides Sub OnScroll(se As ScrollEventArgs)
            MyBase.OnScroll(se)
            Invalidate()
        End Sub

        Protected Overrides Sub OnMouseWheel(e As MouseEventArgs)
            MyBase.OnMouseWheel(e)
            Invalidate()
        End Sub
    End Class

End Namespace

Namespace DevExpress.XtraSpreadsheet.UI
    ' The spreadsheet form's ribbon items: plain bar items.

    Public Class SpreadsheetCommandBarButtonItem
        Inherits DevExpress.XtraBars.BarButtonItem
    End Class

    Public Class SpreadsheetCommandBarSubItem
        Inherits DevExpress.XtraBars.BarButtonItem
    End Class

    Public Class SpreadsheetCommandBarCheckItem
        Inherits DevExpress.XtraBars.BarCheckItem
    End Class

    Public Class SpreadsheetCommandBarButtonGalleryDropDownItem
        Inherits DevExpress.XtraBars.BarButtonItem
    End Class

    Public Class PageSetupPaperKindItem
        Inherits DevExpress.XtraBars.BarButtonItem
    End Class

    Public Class FunctionsFinancialItem
        Inherits DevExpress.XtraBars.BarButtonItem
    End Class

    Public Class FunctionsLogicalItem
        Inherits DevExpress.XtraBars.BarButtonItem
    End Class

End Namespace

' Imported by the program's files; none of their types is used.
Namespace DevExpress.XtraSpreadsheet.Commands
End Namespace

Namespace DevExpress.XtraSpreadsheet.API.Native.Implementation
End Namespace

Namespace DevExpress.Office.Utils
End Namespace

Namespace DevExpress.XtraRichEdit
End Namespace
