' Stand-in for the report and its bands in DevExpress XtraReports (DevExpress.XtraReports.UI):
' XtraReport, the bands (detail, group header with group fields, detail report, page header and
' footer, margins), ReportPrintTool. The report engine is a renderer and a printer is a device:
' CreateDocument does not lay out pages yet and printing sends nothing.
Imports System.ComponentModel
Imports System.Drawing.Printing
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraPrinting.Preview

Namespace DevExpress.XtraReports.UI

    Public Enum XRColumnSortOrder
        None
        Ascending
        Descending
    End Enum

    Public Enum PageBreak
        None
        BeforeBand
        AfterBand
        BeforeBandExceptFirstEntry
        AfterBandExceptLastEntry
    End Enum

    Public Enum MultiColumnMode
        None
        UseColumnCount
        UseColumnWidth
    End Enum

    Public Enum SnappingMode
        None
        SnapLines
        SnapToGrid
        SnapToGridAndSnapLines
    End Enum

    ''' <summary>A field to group or sort the rows by, such as "Patient.LastName".</summary>
    Public Class GroupField
        Public Sub New(fieldName As String, sortOrder As XRColumnSortOrder)
            Me.FieldName = fieldName
            Me.SortOrder = sortOrder
        End Sub

        Public ReadOnly Property FieldName As String
        Public ReadOnly Property SortOrder As XRColumnSortOrder
    End Class

    Public Class GroupFieldCollection
        Inherits List(Of GroupField)
    End Class

    Public Class MultiColumn
        Public Property ColumnCount As Integer = 1
        Public Property ColumnSpacing As Single
        Public Property Layout As ColumnLayout = ColumnLayout.DownThenAcross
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
    End Class

    Public Class DetailBand
        Inherits Band

        Public Property KeepTogetherWithDetailReports As Boolean
        Public ReadOnly Property SortFields As New GroupFieldCollection
        Public ReadOnly Property MultiColumn As New MultiColumn
    End Class

    Public Class GroupHeaderBand
        Inherits Band

        Public ReadOnly Property GroupFields As New GroupFieldCollection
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
    End Class

    Public Class DetailReportBand
        Inherits XtraReportBase

        Public Property Level As Integer
    End Class

    Public Class DefaultPrinterSettingsUsing
        Public Property UseMargins As Boolean = True
        Public Property UsePaperKind As Boolean = True
        Public Property UseLandscape As Boolean = True
    End Class

    Public Class XtraReport
        Inherits XtraReportBase
        Implements ISupportInitialize

        Public ReadOnly Property CrossBandControls As New List(Of XRCrossBandControl)
        Public ReadOnly Property StyleSheet As New List(Of XRControlStyle)
        Public Property ScriptLanguage As ScriptLanguage = ScriptLanguage.CSharp
        Public Property ShowPrintStatusDialog As Boolean = True
        Public Property ShowPrintMarginsWarning As Boolean = True
        Public Property SnappingMode As SnappingMode = SnappingMode.SnapLines
        Public Property Version As String = ""
        Public Property PaperKind As PaperKind = PaperKind.Letter
        ''' <summary>In hundredths of an inch.</summary>
        Public Property PageSize As New Size(850, 1100)
        Public Property Margins As New Margins(100, 100, 100, 100)
        Public ReadOnly Property PrintingSystem As PrintingSystemBase = New PrintingSystem
        Public ReadOnly Property ExportOptions As New ExportOptions
        Public ReadOnly Property DefaultPrinterSettingsUsing As New DefaultPrinterSettingsUsing

        ''' <summary>Lays the report out into the printing system's document (not done by this stand-in yet).</summary>
        Public Sub CreateDocument()
            CreateDocument(False)
        End Sub

        Public Sub CreateDocument(buildPagesInBackground As Boolean)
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
                If previewForm Is Nothing Then previewForm = New PrintPreviewRibbonFormEx
                Return previewForm
            End Get
        End Property

        ''' <summary>Sends the document's pages to the default printer (none are laid out yet).</summary>
        Public Sub Print()
        End Sub

        Public Sub Print(printerName As String)
        End Sub
    End Class

End Namespace
