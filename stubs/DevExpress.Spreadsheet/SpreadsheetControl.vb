' Stand-in for DevExpress.XtraSpreadsheet.SpreadsheetControl and the spreadsheet ribbon items
' (DevExpress.XtraSpreadsheet, .UI): a control that holds a workbook, loads a .csv file, and shows
' the active worksheet plainly (grid, values in their number formats, header styles, merged title
' rows, conditional formats) with a tab per worksheet.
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
        Inherits ScrollableControl

        Private Const RowHeight As Integer = 20, HeaderWidth As Integer = 40, TabHeight As Integer = 22
        Private tabAreas As New List(Of KeyValuePair(Of Rectangle, Worksheet))

        Public Sub New()
            Document = New Workbook
            SetStyle(ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint Or
                     ControlStyles.UserPaint Or ControlStyles.ResizeRedraw, True)
            BackColor = Color.White
            AutoScroll = True
            AutoScrollMinSize = New Size(2000, 2000)
        End Sub

        ''' <summary>Raised for an error the control meets; Handled stops it there.</summary>
        Public Event UnhandledException As EventHandler(Of SpreadsheetUnhandledExceptionEventArgs)

        Public Property Document As IWorkbook
        Public Property [ReadOnly] As Boolean

        ''' <summary>Loads a .csv file into a new workbook; False when the file cannot be read.</summary>
        Public Function LoadDocument(fileName As String) As Boolean
            Try
                If Not Path.GetExtension(fileName).Equals(".csv", StringComparison.OrdinalIgnoreCase) Then Return False
                Dim wb As New Workbook
                Dim ws As Worksheet = wb.Worksheets(0)
                ws.Name = Path.GetFileNameWithoutExtension(fileName)
                Dim lines As String() = File.ReadAllLines(fileName)
                For r As Integer = 0 To lines.Length - 1
                    Dim fields = SplitCsvLine(lines(r))
                    For c As Integer = 0 To fields.Count - 1
                        If fields(c) <> "" Then ws.Cells(r, c).SetValue(TypedValue(fields(c)))
                    Next
                Next
                Document = wb
                Invalidate()
                Return True
            Catch ex As Exception
                Dim e As New SpreadsheetUnhandledExceptionEventArgs(ex)
                RaiseEvent UnhandledException(Me, e)
                Return False
            End Try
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

        ' ---- Drawing the active worksheet ----

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim ws As Worksheet = Document?.Worksheets.ActiveWorksheet
            If ws Is Nothing Then Return
            Dim g As Graphics = e.Graphics
            Dim grid As New Rectangle(0, 0, ClientSize.Width, ClientSize.Height - TabHeight)
            Dim bold As New Font(Font, FontStyle.Bold)
            Dim ox As Integer = -AutoScrollPosition.X, oy As Integer = -AutoScrollPosition.Y
            Dim firstRow As Integer = oy \ RowHeight
            Dim rowCount As Integer = grid.Height \ RowHeight + 1

            g.SetClip(grid)
            ' Column headers, row headers and grid lines.
            Dim x As Integer = HeaderWidth - ox, col As Integer = 0
            Dim colX As New List(Of Integer)
            While x < grid.Right AndAlso col < 200
                colX.Add(x)
                Dim w As Integer = ws.Columns(col).Width
                g.FillRectangle(Brushes.Gainsboro, x, 0, w, RowHeight)
                g.DrawString(Range.ColumnLetters(col), Font, Brushes.Black, x + w \ 2 - 5, 3)
                g.DrawLine(Pens.LightGray, x, 0, x, grid.Bottom)
                x += w
                col += 1
            End While
            colX.Add(x)
            For r As Integer = 0 To rowCount
                Dim y As Integer = (r + 1) * RowHeight
                g.FillRectangle(Brushes.Gainsboro, 0, y, HeaderWidth, RowHeight)
                g.DrawString((firstRow + r + 1).ToString(), Font, Brushes.Black, 4, y + 3)
                g.DrawLine(Pens.LightGray, 0, y, grid.Right, y)
            Next

            ' Cells.
            For Each c As Cell In ws.UsedCells().ToList()
                Dim r As Integer = c.TopRowIndex - firstRow
                If r < 0 OrElse r > rowCount OrElse c.LeftColumnIndex >= colX.Count - 1 Then Continue For
                Dim left As Integer = c.LeftColumnIndex, right As Integer = c.LeftColumnIndex
                Dim merged As Range = ws.MergedCells.FirstOrDefault(Function(m) InRange(m, c))
                If merged IsNot Nothing Then
                    left = merged.LeftColumnIndex
                    right = Math.Min(merged.RightColumnIndex, colX.Count - 2)
                End If
                Dim cellRect As New Rectangle(colX(left), (r + 1) * RowHeight, colX(right + 1) - colX(left), RowHeight)
                DrawCell(g, ws, c, cellRect, bold)
            Next
            g.ResetClip()
            DrawTabs(g, ws)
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
            Dim rowStyle As Style = If(ws.RowStore.ContainsKey(c.TopRowIndex), ws.RowStore(c.TopRowIndex).Style, Nothing)
            Dim style As Style = If(c.Style, rowStyle)
            If style IsNot Nothing AndAlso style.Name = BuiltInStyleId.Total.ToString() Then g.DrawLine(Pens.Black, r.Left, r.Top, r.Right, r.Top)
            Dim align As SpreadsheetHorizontalAlignment = c.Alignment.Horizontal
            If align = SpreadsheetHorizontalAlignment.General AndAlso ws.ColumnStore.ContainsKey(c.LeftColumnIndex) Then align = ws.ColumnStore(c.LeftColumnIndex).Alignment.Horizontal
            Dim sf As New StringFormat With {.LineAlignment = StringAlignment.Center, .Trimming = StringTrimming.EllipsisCharacter, .FormatFlags = StringFormatFlags.NoWrap}
            If align = SpreadsheetHorizontalAlignment.Center Then
                sf.Alignment = StringAlignment.Center
            ElseIf align = SpreadsheetHorizontalAlignment.Right OrElse (align = SpreadsheetHorizontalAlignment.General AndAlso (v.IsNumeric OrElse v.IsDateTime)) Then
                sf.Alignment = StringAlignment.Far
            End If
            g.DrawString(text, If(style IsNot Nothing AndAlso style.Name <> BuiltInStyleId.Normal.ToString(), bold, Font), Brushes.Black, r, sf)
        End Sub

        Private Shared Function InRange(range As Range, c As Cell) As Boolean
            Return c.TopRowIndex >= range.TopRowIndex AndAlso c.TopRowIndex <= range.BottomRowIndex AndAlso
                   c.LeftColumnIndex >= range.LeftColumnIndex AndAlso c.LeftColumnIndex <= range.RightColumnIndex
        End Function

        Private Sub DrawTabs(g As Graphics, active As Worksheet)
            tabAreas.Clear()
            Dim y As Integer = ClientSize.Height - TabHeight
            g.FillRectangle(Brushes.WhiteSmoke, 0, y, ClientSize.Width, TabHeight)
            Dim x As Integer = 4
            For Each ws As Worksheet In Document.Worksheets
                Dim w As Integer = CInt(g.MeasureString(ws.Name, Font).Width) + 16
                Dim r As New Rectangle(x, y, w, TabHeight - 2)
                g.FillRectangle(If(ws Is active, Brushes.White, Brushes.Gainsboro), r)
                g.DrawRectangle(Pens.Gray, r)
                g.DrawString(ws.Name, Font, Brushes.Black, x + 8, y + 4)
                tabAreas.Add(New KeyValuePair(Of Rectangle, Worksheet)(r, ws))
                x += w + 2
            Next
        End Sub

        ''' <summary>A click on a sheet's tab shows that sheet.</summary>
        Protected Overrides Sub OnMouseClick(e As MouseEventArgs)
            MyBase.OnMouseClick(e)
            For Each t In tabAreas
                If t.Key.Contains(e.Location) Then
                    Document.Worksheets.ActiveWorksheet = t.Value
                    Invalidate()
                End If
            Next
        End Sub

        Protected Overrides Sub OnScroll(se As ScrollEventArgs)
            MyBase.OnScroll(se)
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
