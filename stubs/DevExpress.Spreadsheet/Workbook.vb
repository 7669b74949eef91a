' Stand-in for the DevExpress Spreadsheet document API (DevExpress.Spreadsheet): an in-memory
' workbook of worksheets whose cells keep what the code sets (values, formulas, styles,
' alignment), with rows, columns (number formats), ranges, merged ranges and conditional formats.
Imports System.Globalization

Namespace DevExpress.Spreadsheet

    Public Enum CellValueType
        None
        [Boolean]
        Numeric
        DateTime
        Text
        [Error]
        Unknown
    End Enum

    ''' <summary>
    ''' Only two of DevExpress's built-in style ids exist here.
    ''' </summary>
    Public Enum BuiltInStyleId
        Heading4
        Total
    End Enum

    ''' <summary>
    ''' Only General and Center exist here; DevExpress also has Left, Right and other alignments.
    ''' </summary>
    Public Enum SpreadsheetHorizontalAlignment
        General
        Center
    End Enum

    Public Enum WorksheetProtectionPermissions
        [Default] = 0
    End Enum

    ''' <summary>A cell's value: empty, text, number, date and time, boolean or error.</summary>
    Public Class CellValue
        Private ReadOnly value As Object

        Friend Sub New(value As Object, type As CellValueType)
            Me.value = value
            Me.Type = type
        End Sub

        ''' <summary>The value for an object the code sets: strings and chars are text, numbers numeric, dates DateTime.</summary>
        Friend Shared Function FromObject(v As Object) As CellValue
            If v Is Nothing OrElse TypeOf v Is DBNull Then Return New CellValue(Nothing, CellValueType.None)
            If TypeOf v Is String OrElse TypeOf v Is Char Then Return New CellValue(v.ToString(), CellValueType.Text)
            If TypeOf v Is Date Then Return New CellValue(v, CellValueType.DateTime)
            If TypeOf v Is Boolean Then Return New CellValue(v, CellValueType.Boolean)
            If TypeOf v Is IConvertible Then Return New CellValue(Convert.ToDouble(v), CellValueType.Numeric)
            Return New CellValue(v.ToString(), CellValueType.Text)
        End Function

        Public ReadOnly Property Type As CellValueType

        Public ReadOnly Property IsEmpty As Boolean
            Get
                Return Type = CellValueType.None
            End Get
        End Property

        Public ReadOnly Property IsNumeric As Boolean
            Get
                Return Type = CellValueType.Numeric
            End Get
        End Property

        Public ReadOnly Property IsDateTime As Boolean
            Get
                Return Type = CellValueType.DateTime
            End Get
        End Property

        ''' <summary>The text of a text cell, otherwise Nothing.</summary>
        Public ReadOnly Property TextValue As String
            Get
                Return If(Type = CellValueType.Text OrElse Type = CellValueType.Error, CStr(value), Nothing)
            End Get
        End Property

        Public ReadOnly Property NumericValue As Double
            Get
                If Type = CellValueType.Numeric Then Return CDbl(value)
                If Type = CellValueType.DateTime Then Return CDate(value).ToOADate()
                If Type = CellValueType.Boolean Then Return If(CBool(value), 1, 0)
                Return 0
            End Get
        End Property

        Public ReadOnly Property DateTimeValue As Date
            Get
                If Type = CellValueType.DateTime Then Return CDate(value)
                If Type = CellValueType.Numeric Then Return Date.FromOADate(CDbl(value))
                Return Nothing
            End Get
        End Property

        Public Overrides Function ToString() As String
            Return If(value Is Nothing, "", Convert.ToString(value))
        End Function
    End Class

    Public Class Style
        Friend Sub New(name As String)
            Me.Name = name
        End Sub

        Public ReadOnly Property Name As String
    End Class

    Public Class StyleCollection
        Private ReadOnly styles As New Dictionary(Of BuiltInStyleId, Style)

        Default Public ReadOnly Property Item(id As BuiltInStyleId) As Style
            Get
                If Not styles.ContainsKey(id) Then styles(id) = New Style(id.ToString())
                Return styles(id)
            End Get
        End Property
    End Class

    Public Class Alignment
        Public Property Horizontal As SpreadsheetHorizontalAlignment = SpreadsheetHorizontalAlignment.General
    End Class

    Public Interface IWorkbook
        ReadOnly Property Worksheets As WorksheetCollection
        ReadOnly Property Styles As StyleCollection
    End Interface

    Public Class Workbook
        Implements IWorkbook

        Public Sub New()
            Worksheets = New WorksheetCollection
            Worksheets.Add("Sheet1")
        End Sub

        Public ReadOnly Property Worksheets As WorksheetCollection Implements IWorkbook.Worksheets
        Public ReadOnly Property Styles As New StyleCollection Implements IWorkbook.Styles
    End Class

    Public Class WorksheetCollection
        Inherits ObjectModel.Collection(Of Worksheet)

        Private active As Worksheet

        Public Overloads Function Add(name As String) As Worksheet
            Dim ws As New Worksheet With {.Name = name}
            Add(ws)
            Return ws
        End Function

        Public Property ActiveWorksheet As Worksheet
            Get
                Return If(active, If(Count > 0, Item(0), Nothing))
            End Get
            Set(value As Worksheet)
                active = value
            End Set
        End Property
    End Class

    Public Class Worksheet
        Friend ReadOnly CellStore As New Dictionary(Of Long, Cell)

        Public Sub New()
            Cells = New CellCollection(Me)
            Rows = New RowCollection(Me)
            Columns = New ColumnCollection(Me)
            Range = New RangeProvider(Me)
        End Sub

        Public Property Name As String = ""
        Public ReadOnly Property Cells As CellCollection
        Public ReadOnly Property Rows As RowCollection
        Public ReadOnly Property Columns As ColumnCollection
        Public ReadOnly Property Range As RangeProvider
        Public ReadOnly Property MergedCells As New List(Of Range)
        Public ReadOnly Property ConditionalFormattings As New ConditionalFormattingCollection
        Public ReadOnly Property IsProtected As Boolean

        Public Sub MergeCells(range As Range)
            MergedCells.Add(range)
        End Sub

        ''' <summary>
        ''' The password and permissions are ignored: only IsProtected changes, and nothing in this
        ''' stub blocks edits to a protected sheet.
        ''' </summary>
        Public Sub Protect(password As String, permissions As WorksheetProtectionPermissions)
            _IsProtected = True
        End Sub

        ''' <summary>Puts the array's values into the cells from (firstRow, firstColumn); Nothing leaves a cell empty.</summary>
        Public Sub Import(values As Object(,), firstRowIndex As Integer, firstColumnIndex As Integer)
            For r As Integer = 0 To values.GetUpperBound(0)
                For c As Integer = 0 To values.GetUpperBound(1)
                    If values(r, c) IsNot Nothing Then Cells(firstRowIndex + r, firstColumnIndex + c).SetValue(values(r, c))
                Next
            Next
        End Sub

        Friend Function GetCell(row As Integer, column As Integer) As Cell
            Dim key As Long = CLng(row) << 20 Or column
            Dim c As Cell = Nothing
            If Not CellStore.TryGetValue(key, c) Then
                c = New Cell(Me, row, column)
                CellStore(key) = c
            End If
            Return c
        End Function

        ''' <summary>The cells that hold a value or a formula.</summary>
        Friend Function UsedCells() As IEnumerable(Of Cell)
            Return CellStore.Values.Where(Function(c) c.HasContent)
        End Function
    End Class

    ' ---- Ranges, cells, rows and columns ----

    ''' <summary>A rectangle of cells, by zero-based indexes.</summary>
    Public Class Range
        Friend Sub New(sheet As Worksheet, left As Integer, top As Integer, right As Integer, bottom As Integer)
            Worksheet = sheet
            LeftColumnIndex = left
            TopRowIndex = top
            RightColumnIndex = right
            BottomRowIndex = bottom
        End Sub

        Public ReadOnly Property Worksheet As Worksheet
        Public ReadOnly Property LeftColumnIndex As Integer
        Public ReadOnly Property TopRowIndex As Integer
        Public ReadOnly Property RightColumnIndex As Integer
        Public ReadOnly Property BottomRowIndex As Integer

        ''' <summary>Such as "D5" or "A1:E1".</summary>
        Public Function GetReferenceA1() As String
            Dim first As String = ColumnLetters(LeftColumnIndex) & (TopRowIndex + 1)
            If LeftColumnIndex = RightColumnIndex AndAlso TopRowIndex = BottomRowIndex Then Return first
            Return first & ":" & ColumnLetters(RightColumnIndex) & (BottomRowIndex + 1)
        End Function

        Friend Shared Function ColumnLetters(index As Integer) As String
            Dim s As String = ""
            index += 1
            While index > 0
                Dim m As Integer = (index - 1) Mod 26
                s = ChrW(65 + m) & s
                index = (index - m - 1) \ 26
            End While
            Return s
        End Function
    End Class

    Public Class Cell
        Inherits Range

        Private valueObject As CellValue = CellValue.FromObject(Nothing)
        Private formulaText As String = ""

        Friend Sub New(sheet As Worksheet, row As Integer, column As Integer)
            MyBase.New(sheet, column, row, column, row)
        End Sub

        ''' <summary>
        ''' Nothing until the code sets one, whereas a DevExpress cell reports its Normal style.
        ''' </summary>
        Public Property Style As Style
        Public ReadOnly Property Alignment As New Alignment

        ''' <summary>The value set, or a formula's result.</summary>
        Public ReadOnly Property Value As CellValue
            Get
                If formulaText = "" Then Return valueObject
                Try
                    ' DataTable.Compute knows arithmetic and its own expression syntax but no cell
                    ' references or spreadsheet functions, so a formula such as "=SUM(A1:A3)"
                    ' gives #VALUE! here, where DevExpress would calculate it.
                    Return CellValue.FromObject(New DataTable().Compute(formulaText.TrimStart("="c), ""))
                Catch ex As Exception
                    Return New CellValue("#VALUE!", CellValueType.Error)
                End Try
            End Get
        End Property

        Public Property Formula As String
            Get
                Return formulaText
            End Get
            Set(value As String)
                formulaText = If(value, "")
            End Set
        End Property

        Public Sub SetValue(value As Object)
            valueObject = CellValue.FromObject(value)
            formulaText = ""
        End Sub

        ''' <summary>What the cell shows: its value (or formula result) in its column's number format.</summary>
        Public ReadOnly Property DisplayText As String
            Get
                Dim v As CellValue = Value
                ' The format comes from the column only; a cell has no number format of its own in
                ' this stub.
                Dim format As String = Worksheet.Columns(LeftColumnIndex).NumberFormat
                ' An Excel date format such as "dd-mmm-yy hh:mm" as a .NET one.
                Dim dateFormat As String = format.Replace("mmm", "MMM").Replace("hh", "HH")
                Select Case v.Type
                    Case CellValueType.DateTime
                        Return v.DateTimeValue.ToString(If(format = "", "g", dateFormat))
                    Case CellValueType.Numeric
                        If format.Contains("y") OrElse format.Contains("h") Then Return v.DateTimeValue.ToString(dateFormat)
                        Return If(format = "", v.NumericValue.ToString(), v.NumericValue.ToString(format))
                    Case Else
                        Return v.ToString()
                End Select
            End Get
        End Property

        Friend ReadOnly Property HasContent As Boolean
            Get
                Return formulaText <> "" OrElse Not valueObject.IsEmpty
            End Get
        End Property
    End Class

    Public Class Row
        Inherits Range

        Friend Sub New(sheet As Worksheet, index As Integer)
            MyBase.New(sheet, 0, index, 16383, index)
        End Sub

        Public Property Style As Style

        ''' <summary>The row's number as its header shows it, such as "6".</summary>
        Public ReadOnly Property Heading As String
            Get
                Return (TopRowIndex + 1).ToString()
            End Get
        End Property

        Default Public ReadOnly Property Item(columnIndex As Integer) As Cell
            Get
                Return Worksheet.GetCell(TopRowIndex, columnIndex)
            End Get
        End Property
    End Class

    Public Class Column
        Inherits Range

        Friend Sub New(sheet As Worksheet, index As Integer)
            MyBase.New(sheet, index, 0, index, 1048575)
        End Sub

        Public Property NumberFormat As String = ""
        Public ReadOnly Property Alignment As New Alignment
        ''' <summary>In pixels.</summary>
        Public Property Width As Integer = 64
    End Class

    Public Class CellCollection
        Private ReadOnly sheet As Worksheet

        Friend Sub New(sheet As Worksheet)
            Me.sheet = sheet
        End Sub

        Default Public ReadOnly Property Item(rowIndex As Integer, columnIndex As Integer) As Cell
            Get
                Return sheet.GetCell(rowIndex, columnIndex)
            End Get
        End Property
    End Class

    Public Class RowCollection
        Private ReadOnly sheet As Worksheet
        Private ReadOnly rows As New Dictionary(Of Integer, Row)

        Friend Sub New(sheet As Worksheet)
            Me.sheet = sheet
        End Sub

        Default Public ReadOnly Property Item(index As Integer) As Row
            Get
                If Not rows.ContainsKey(index) Then rows(index) = New Row(sheet, index)
                Return rows(index)
            End Get
        End Property

        ''' <summary>The last row holding a value, or -1.</summary>
        Public ReadOnly Property LastUsedIndex As Integer
            Get
                Return sheet.UsedCells().Select(Function(c) c.TopRowIndex).DefaultIfEmpty(-1).Max()
            End Get
        End Property
    End Class

    Public Class ColumnCollection
        Private ReadOnly sheet As Worksheet
        Private ReadOnly columns As New Dictionary(Of Integer, Column)

        Friend Sub New(sheet As Worksheet)
            Me.sheet = sheet
        End Sub

        Default Public ReadOnly Property Item(index As Integer) As Column
            Get
                If Not columns.ContainsKey(index) Then columns(index) = New Column(sheet, index)
                Return columns(index)
            End Get
        End Property

        Public ReadOnly Property LastUsedIndex As Integer
            Get
                Return sheet.UsedCells().Select(Function(c) c.LeftColumnIndex).DefaultIfEmpty(-1).Max()
            End Get
        End Property

        ''' <summary>Widens each column to its widest value, as drawn in bold.</summary>
        Public Sub AutoFit(firstColumnIndex As Integer, lastColumnIndex As Integer)
            Using bold As New Font(Control.DefaultFont, FontStyle.Bold)
                For i As Integer = firstColumnIndex To lastColumnIndex
                    Dim index As Integer = i
                    Dim widest As Integer = sheet.UsedCells().Where(Function(c) c.LeftColumnIndex = index) _
                        .Select(Function(c) TextRenderer.MeasureText(c.DisplayText, bold).Width).DefaultIfEmpty(0).Max()
                    Item(i).Width = Math.Max(40, widest + 8)
                Next
            End Using
        End Sub
    End Class

    ''' <summary>Worksheet.Range: ranges by A1 reference or by indexes.</summary>
    Public Class RangeProvider
        Private ReadOnly sheet As Worksheet

        Friend Sub New(sheet As Worksheet)
            Me.sheet = sheet
        End Sub

        ''' <summary>Such as "A1:E1" or "D5".</summary>
        Default Public ReadOnly Property Item(reference As String) As Range
            Get
                ' Only plain A1 references are read: a defined name, or a whole column such as
                ' "A:A", fails to parse here, though DevExpress accepts them.
                Dim parts As String() = reference.Split(":"c)
                Dim a = ParseA1(parts(0)), b = ParseA1(parts(parts.Length - 1))
                Return FromLTRB(a.Item2, a.Item1, b.Item2, b.Item1)
            End Get
        End Property

        Public Function FromLTRB(leftColumn As Integer, topRow As Integer, rightColumn As Integer, bottomRow As Integer) As Range
            Return New Range(sheet, leftColumn, topRow, rightColumn, bottomRow)
        End Function

        ''' <summary>(row, column) of a reference such as "D5".</summary>
        Private Shared Function ParseA1(reference As String) As Tuple(Of Integer, Integer)
            Dim col As Integer = 0, i As Integer = 0
            reference = reference.Replace("$", "").ToUpperInvariant()
            While i < reference.Length AndAlso Char.IsLetter(reference(i))
                col = col * 26 + (AscW(reference(i)) - 64)
                i += 1
            End While
            Return Tuple.Create(Integer.Parse(reference.Substring(i), CultureInfo.InvariantCulture) - 1, col - 1)
        End Function
    End Class


End Namespace
