' Stand-in for the report and its bands in DevExpress XtraReports (DevExpress.XtraReports.UI):
' XtraReport, the bands (detail, group header with group fields, detail report, page header and
' footer, margins), ReportPrintTool. CreateDocument walks the bands over the data source as the
' report sets them up (group fields, sort fields, detail reports), raising BeforePrint and taking
' the bindings, into the printing system's document, which lays them out on pages (Printing.vb).
Imports System.ComponentModel
Imports System.Drawing.Printing
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraPrinting.Preview

Namespace DevExpress.XtraReports.UI

    Public Enum XRColumnSortOrder
        Ascending
    End Enum

    Public Enum PageBreak
        None
        BeforeBand
        BeforeBandExceptFirstEntry
    End Enum

    Public Enum MultiColumnMode
        None
        UseColumnCount
    End Enum

    Public Enum SnappingMode
        None
        SnapToGrid
    End Enum

    ''' <summary>A field to group or sort the rows by, such as "Patient.LastName"; the program sorts them all ascending.</summary>
    Public Class GroupField
        Public Sub New(fieldName As String, sortOrder As XRColumnSortOrder)
            Me.FieldName = fieldName
        End Sub

        Public ReadOnly Property FieldName As String
    End Class

    Public Class MultiColumn
        Public Property ColumnCount As Integer = 1
        Public Property ColumnSpacing As Single
        Public Property Layout As ColumnLayout
        Public Property Mode As MultiColumnMode = MultiColumnMode.None
    End Class

    Public Class ReportPrintOptions
        ''' <summary>How many times a detail band without data prints.</summary>
        Public Property DetailCount As Integer
        Public Property DetailCountAtDesignTime As Integer
        Public Property DetailCountOnEmptyDataSource As Integer = 1
    End Class

    Public Class Band
        Inherits XRControl

        Public Property KeepTogether As Boolean
        Public Property PageBreak As PageBreak = PageBreak.None
        ''' <summary>In report units.</summary>
        Public Property Height As Integer

        ''' <summary>Raises BeforePrint and prints the controls for the row; Nothing when the band is hidden or cancelled.</summary>
        Friend Function PrintFor(row As Object) As PrintedBand
            If Not Visible Then Return Nothing
            Dim e As New PrintEventArgs()
            OnBeforePrint(e)
            If e.Cancel Then Return Nothing
            Dim printed As New PrintedBand(Report.Dpi, Height)
            For Each c As XRControl In Controls
                c.Print(row, PointF.Empty, printed)
            Next
            Return printed
        End Function
    End Class

    Public Class DetailBand
        Inherits Band

        Public Property KeepTogetherWithDetailReports As Boolean
        Public ReadOnly Property SortFields As New List(Of GroupField)
        Public ReadOnly Property MultiColumn As New MultiColumn
    End Class

    Public Class GroupHeaderBand
        Inherits Band

        Public ReadOnly Property GroupFields As New List(Of GroupField)
        Public Property RepeatEveryPage As Boolean
    End Class

    Public Class PageHeaderBand
        Inherits Band
    End Class

    Public Class PageFooterBand
        Inherits Band
    End Class

    Public Class TopMarginBand
        Inherits Band
    End Class

    Public Class BottomMarginBand
        Inherits Band
    End Class

    Public Class BandCollection
        Inherits ObjectModel.Collection(Of Band)

        Private ReadOnly owner As XRControl

        Friend Sub New(owner As XRControl)
            Me.owner = owner
        End Sub

        Public Sub AddRange(bands As Band())
            For Each b In bands
                Add(b)
            Next
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As Band)
            item.Parent = owner
            MyBase.InsertItem(index, item)
        End Sub
    End Class

    ''' <summary>What a report and a detail report share: bands over a data source.</summary>
    Public Class XtraReportBase
        Inherits Band

        Public Sub New()
            Bands = New BandCollection(Me)
        End Sub

        Public ReadOnly Property Bands As BandCollection
        Public Property DataSource As Object
        Public Property DataMember As String = ""
        Public ReadOnly Property ReportPrintOptions As New ReportPrintOptions

        ''' <summary>The row being printed, while the document is created.</summary>
        Protected Friend CurrentRow As Object

        Public Function GetCurrentRow() As Object
            Return CurrentRow
        End Function

        ''' <summary>
        ''' Prints the rows sorted by the group fields and the detail band's sort fields: the group
        ''' headers where the group's values change, the detail band for each row and then the detail
        ''' reports, kept with it as the program's detail bands ask (KeepTogetherWithDetailReports).
        ''' </summary>
        Friend Sub WriteRows(rows As IEnumerable(Of Object), doc As Document, contentWidth As Single)
            Dim headers = Bands.OfType(Of GroupHeaderBand)().ToList()
            Dim detail = Bands.OfType(Of DetailBand)().FirstOrDefault()
            Dim groupFields = headers.SelectMany(Function(h) h.GroupFields).ToList()
            Dim ordered = rows.OrderBy(Function(r) 0)
            For Each f In groupFields.Concat(If(detail Is Nothing, New List(Of GroupField), detail.SortFields))
                Dim name As String = f.FieldName
                ordered = ordered.ThenBy(Function(r) Global.DevExpress.XtraCharts.Series.GetMemberValue(r, name), Comparer(Of Object).Default)
            Next
            Dim lastKey As Object() = Nothing
            Dim repeated As PrintedBand = Nothing
            For Each row In ordered
                CurrentRow = row
                Dim key = groupFields.Select(Function(f) Global.DevExpress.XtraCharts.Series.GetMemberValue(row, f.FieldName)).ToArray()
                If lastKey Is Nothing OrElse Not key.SequenceEqual(lastKey) Then
                    lastKey = key
                    repeated = Nothing
                    For Each h In headers
                        Dim printed = h.PrintFor(row)
                        If printed Is Nothing Then Continue For
                        printed.PageBreakBefore = h.PageBreak = PageBreak.BeforeBand
                        doc.Blocks.Add(printed)
                        If h.RepeatEveryPage Then repeated = printed
                    Next
                End If
                Dim block = If(detail?.PrintFor(row), New PrintedBand(Report.Dpi, 0))
                block.RepeatedHeader = repeated
                doc.Blocks.Add(block)
                For Each dr In Bands.OfType(Of DetailReportBand)().OrderBy(Function(d) d.Level)
                    Dim passes = dr.PrintPasses(row, contentWidth)
                    If passes IsNot Nothing Then block.Append(passes, 0, block.Height)
                Next
            Next
            CurrentRow = Nothing
        End Sub
    End Class

    Public Class DetailReportBand
        Inherits XtraReportBase

        Public Property Level As Integer

        ''' <summary>
        ''' Prints the detail band ReportPrintOptions.DetailCount times for the report's row (the stand-in
        ''' reads no data source of the detail report's own); a multi-column band puts the passes across
        ''' its columns, which share the content width.
        ''' </summary>
        Friend Function PrintPasses(row As Object, contentWidth As Single) As PrintedBand
            Dim detail = Bands.OfType(Of DetailBand)().FirstOrDefault()
            If Not Visible OrElse detail Is Nothing Then Return Nothing
            Dim columns As Integer = If(detail.MultiColumn.Mode = MultiColumnMode.None, 1, Math.Max(1, detail.MultiColumn.ColumnCount))
            Dim spacing As Single = detail.MultiColumn.ColumnSpacing
            Dim columnWidth As Single = (contentWidth - spacing * (columns - 1)) / columns
            Dim result As New PrintedBand(Report.Dpi, 0)
            Dim column As Integer
            Dim top, rowHeight As Single
            For pass As Integer = 1 To Math.Max(1, ReportPrintOptions.DetailCount)
                Dim printed = detail.PrintFor(row)
                If printed Is Nothing Then Continue For
                result.Append(printed, column * (columnWidth + spacing), top)
                rowHeight = Math.Max(rowHeight, printed.Height)
                column += 1
                If column = columns Then
                    column = 0
                    top += rowHeight
                    rowHeight = 0
                End If
            Next
            Return result
        End Function
    End Class

    Public Class DefaultPrinterSettingsUsing
        Public Property UseMargins As Boolean = True
    End Class

    Public Class XtraReport
        Inherits XtraReportBase
        Implements ISupportInitialize

        Public ReadOnly Property CrossBandControls As New List(Of XRCrossBandControl)
        Public ReadOnly Property StyleSheet As New List(Of XRControlStyle)
        Public Property ScriptLanguage As ScriptLanguage
        Public Property ShowPrintStatusDialog As Boolean = True
        Public Property ShowPrintMarginsWarning As Boolean = True
        Public Property SnappingMode As SnappingMode
        Public Property Version As String = ""
        Public Property PaperKind As PaperKind = PaperKind.Letter
        ''' <summary>Report units an inch: 100 (hundredths of an inch) or 254 (tenths of a millimetre).</summary>
        Public Property Dpi As Single = 100
        ''' <summary>In hundredths of an inch.</summary>
        Public Property PageSize As New Size(850, 1100)
        Public Property Margins As New Margins(100, 100, 100, 100)
        Public ReadOnly Property PrintingSystem As PrintingSystemBase = New PrintingSystem
        Public ReadOnly Property ExportOptions As New ExportOptions
        Public ReadOnly Property DefaultPrinterSettingsUsing As New DefaultPrinterSettingsUsing

        ''' <summary>Prints the page header and footer once and the bands over the data source into the printing system's document.</summary>
        Public Sub CreateDocument(Optional buildPagesInBackground As Boolean = False)
            Dim doc As Document = PrintingSystem.Document
            doc.Dpi = Dpi
            doc.Blocks.Clear()
            doc.Header = Bands.OfType(Of PageHeaderBand)().FirstOrDefault()?.PrintFor(Nothing)
            doc.Footer = Bands.OfType(Of PageFooterBand)().FirstOrDefault()?.PrintFor(Nothing)
            Dim source As Object = DataSource
            If TypeOf source Is IListSource Then source = CType(source, IListSource).GetList()
            Dim rows As IEnumerable(Of Object) = If(TypeOf source Is IEnumerable, CType(source, IEnumerable).Cast(Of Object)().ToList(), New List(Of Object))
            ' A multi-column band shares out the report's width: that of its widest band.
            Dim width As Integer = Bands.SelectMany(Function(b) b.Controls).Select(Function(c) c.Location.X + c.Size.Width).DefaultIfEmpty(0).Max()
            WriteRows(rows, doc, width)
        End Sub

        Public Sub ExportToPdf(path As String)
            Throw New NotSupportedException("PDF export is not part of the report stand-in.")
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>Prints or previews a report through the report's own printing system.</summary>
    Public Class ReportPrintTool
        Private ReadOnly report As XtraReport
        Private previewForm As PrintPreviewRibbonFormEx

        Public Sub New(report As XtraReport)
            Me.report = report
        End Sub

        Public ReadOnly Property PrintingSystem As PrintingSystemBase
            Get
                Return report.PrintingSystem
            End Get
        End Property

        Public ReadOnly Property PreviewRibbonForm As PrintPreviewRibbonFormEx
            Get
                If previewForm Is Nothing Then previewForm = New PrintPreviewRibbonFormEx With {.PrintingSystem = report.PrintingSystem}
                Return previewForm
            End Get
        End Property

        ''' <summary>Sends the document's pages to the named printer, or to the default printer.</summary>
        Public Sub Print(Optional printerName As String = Nothing)
            report.PrintingSystem.Print(printerName)
        End Sub
    End Class

End Namespace
