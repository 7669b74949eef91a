' Stand-in for the report controls of DevExpress XtraReports (DevExpress.XtraReports.UI): XRControl
' and the labels, rich text, pictures, panels, shapes, page info, cross-band lines, styles, data
' bindings and the chart (XRChart holds a ChartControl of the XtraCharts stand-in for its series).
' While the report creates its document, each control takes its bound text from the row, raises
' BeforePrint and puts what it shows into its band as page items, in report units (Layout.vb).
Imports System.ComponentModel
Imports System.Drawing.Printing
Imports DevExpress.XtraCharts
Imports DevExpress.XtraPrinting

Namespace DevExpress.XtraReports

    Public Enum ScriptLanguage
        VisualBasic
    End Enum

End Namespace

Namespace DevExpress.XtraReports.Parameters
    ' Imported by MainForm; none of its types is used.
End Namespace

Namespace DevExpress.XtraReports.UI

    Public Enum VerticalAnchorStyles
        Both
    End Enum

    ''' <summary>Binds a control's property (Text) to a data member of the current row, with an optional format such as "{0:d}".</summary>
    Public Class XRBinding
        Public Sub New(propertyName As String, dataSource As Object, dataMember As String, Optional formatString As String = "")
            Me.PropertyName = propertyName
            Me.DataMember = dataMember
            Me.FormatString = formatString
        End Sub

        Public ReadOnly Property PropertyName As String
        Public ReadOnly Property DataMember As String
        Public ReadOnly Property FormatString As String
    End Class

    Public Class StylePriority
        Public Property UseFont As Boolean = True
        Public Property UseForeColor As Boolean = True
        Public Property UseBackColor As Boolean = True
        Public Property UseBorders As Boolean = True
        Public Property UsePadding As Boolean = True
        Public Property UseTextAlignment As Boolean = True
    End Class

    ''' <summary>A control's children; each child knows its parent.</summary>
    Public Class XRControlCollection
        Inherits ObjectModel.Collection(Of XRControl)

        Private ReadOnly owner As XRControl

        Friend Sub New(owner As XRControl)
            Me.owner = owner
        End Sub

        Public Sub AddRange(controls As XRControl())
            For Each c In controls
                Add(c)
            Next
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As XRControl)
            item.Parent = owner
            MyBase.InsertItem(index, item)
        End Sub
    End Class

    Public Class XRControl
        Inherits Component

        Friend Shared ReadOnly DefaultFont As New Font("Arial", 9.0F)

        Public Sub New()
            Controls = New XRControlCollection(Me)
        End Sub

        ''' <summary>Raised with the control as sender before it is laid out; e.Cancel leaves it out.</summary>
        Public Event BeforePrint As PrintEventHandler

        Public Property Name As String = ""
        Public Property Text As String = ""
        Public Property Visible As Boolean = True
        Public Property CanGrow As Boolean = True
        Public Property CanShrink As Boolean
        Public Property Borders As BorderSide = BorderSide.None
        Public Property Padding As PaddingInfo
        Public Property AnchorVertical As VerticalAnchorStyles
        Public Property WidthF As Single
        ''' <summary>Place in the band or panel and size, in report units (XtraReport.Dpi).</summary>
        Public Property Location As Point
        Public Property Size As Size
        ''' <summary>Nothing takes the parent's font.</summary>
        Public Property Font As Font
        Public Property ForeColor As Color = Color.Empty
        Public ReadOnly Property StylePriority As New StylePriority
        Public ReadOnly Property DataBindings As New List(Of XRBinding)
        Public ReadOnly Property Controls As XRControlCollection
        Public Property Parent As XRControl

        Protected Friend Overridable Sub OnBeforePrint(e As PrintEventArgs)
            RaiseEvent BeforePrint(Me, e)
        End Sub

        Friend ReadOnly Property EffectiveFont As Font
            Get
                If Font IsNot Nothing Then Return Font
                If Parent IsNot Nothing Then Return Parent.EffectiveFont
                Return DefaultFont
            End Get
        End Property

        ''' <summary>The report the control is on.</summary>
        Friend ReadOnly Property Report As XtraReport
            Get
                Dim c As XRControl = Me
                While c IsNot Nothing AndAlso Not TypeOf c Is XtraReport
                    c = c.Parent
                End While
                Return CType(c, XtraReport)
            End Get
        End Property

        ''' <summary>Takes the bound text from the row, raises BeforePrint and adds what the control shows, placed from origin.</summary>
        Friend Sub Print(row As Object, origin As PointF, band As PrintedBand)
            If Not Visible Then Return
            For Each b As XRBinding In DataBindings
                If b.PropertyName = "Text" Then
                    Dim value As Object = Global.DevExpress.XtraCharts.Series.GetMemberValue(row, b.DataMember)
                    Text = If(value Is Nothing, "", If(String.IsNullOrEmpty(b.FormatString), Convert.ToString(value), String.Format(b.FormatString, value)))
                End If
            Next
            Dim e As New PrintEventArgs()
            OnBeforePrint(e)
            If e.Cancel Then Return
            AddItems(row, New RectangleF(origin.X + Location.X, origin.Y + Location.Y, Size.Width, Size.Height), band)
        End Sub

        ''' <summary>A label: its text, grown downwards to fit when CanGrow.</summary>
        Friend Overridable Sub AddItems(row As Object, bounds As RectangleF, band As PrintedBand)
            band.Add(New PageItem With {.Bounds = bounds, .Text = Text, .Font = EffectiveFont, .ForeColor = ForeColor,
                                        .Borders = Borders, .Padding = Padding}, CanGrow)
        End Sub
    End Class

    Public Class XRLabel
        Inherits XRControl

        Public Property Multiline As Boolean
    End Class

    ''' <summary>Prints its Text, which the program sets; SerializableRtfString is the design-time text.</summary>
    Public Class XRRichText
        Inherits XRControl
        Implements ISupportInitialize

        Public Property SerializableRtfString As String = ""

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class XRPictureBox
        Inherits XRControl

        Public Property Image As Image
        Public Property Sizing As ImageSizeMode = ImageSizeMode.Normal

        ''' <summary>A copy of the image: the program disposes its own when the report is done.</summary>
        Friend Overrides Sub AddItems(row As Object, bounds As RectangleF, band As PrintedBand)
            If Image Is Nothing Then Return
            band.Add(New PageItem With {.Bounds = bounds, .Image = New Bitmap(Image), .Sizing = Sizing, .Borders = Borders}, False)
        End Sub
    End Class

    ''' <summary>Holds controls, placed from the panel's corner.</summary>
    Public Class XRPanel
        Inherits XRControl

        Friend Overrides Sub AddItems(row As Object, bounds As RectangleF, band As PrintedBand)
            If Borders <> BorderSide.None Then band.Add(New PageItem With {.Bounds = bounds, .Borders = Borders}, False)
            For Each c As XRControl In Controls
                c.Print(row, bounds.Location, band)
            Next
        End Sub
    End Class

    ''' <summary>"page / pages", filled in as the pages are laid out.</summary>
    Public Class XRPageInfo
        Inherits XRControl

        Friend Overrides Sub AddItems(row As Object, bounds As RectangleF, band As PrintedBand)
            band.Add(New PageItem With {.Bounds = bounds, .Text = "", .Font = EffectiveFont, .ForeColor = ForeColor,
                                        .Padding = Padding, .IsPageNumber = True}, False)
        End Sub
    End Class

    ''' <summary>Drawn as a rectangle filled with FillColor.</summary>
    Public Class XRShape
        Inherits XRControl

        Public Property FillColor As Color = Color.Empty
        Public Property Shape As DevExpress.XtraPrinting.Shape.ShapeRectangle

        Friend Overrides Sub AddItems(row As Object, bounds As RectangleF, band As PrintedBand)
            band.Add(New PageItem With {.Bounds = bounds, .FillColor = FillColor, .Borders = Borders}, False)
        End Sub
    End Class

    ''' <summary>Not laid out: it belongs to no band.</summary>
    Public Class XRCrossBandControl
        Inherits XRControl

        Public Property StartBand As Band
        Public Property EndBand As Band
    End Class

    Public Class XRCrossBandLine
        Inherits XRCrossBandControl
    End Class

    Public Class XRControlStyle
        Inherits Component

        Public Property Name As String = ""
        Public Property BackColor As Color = Color.Empty
        Public Property Padding As PaddingInfo
    End Class

    ''' <summary>
    ''' A chart on a report: a ChartControl that holds the series; CustomDrawSeriesPoint is raised with
    ''' the XRChart as sender. A series bound through a list of the row ("Frequencies.FrequencyValue")
    ''' takes its points from that list of the row being printed; the chart is drawn to a picture then.
    ''' </summary>
    Public Class XRChart
        Inherits XRControl
        Implements ISupportInitialize

        Private ReadOnly chart As New ChartControl
        ''' <summary>For each series bound through a list of the row, that list's member ("Frequencies").</summary>
        Private ReadOnly rowLists As New Dictionary(Of DevExpress.XtraCharts.Series, String)

        Public Sub New()
            AddHandler chart.CustomDrawSeriesPoint, Sub(sender, e) RaiseEvent CustomDrawSeriesPoint(Me, e)
        End Sub

        Public Event CustomDrawSeriesPoint As EventHandler(Of CustomDrawSeriesPointEventArgs)

        Public ReadOnly Property Series As SeriesCollection
            Get
                Return chart.Series
            End Get
        End Property

        Public WriteOnly Property SeriesSerializable As DevExpress.XtraCharts.Series()
            Set(value As DevExpress.XtraCharts.Series())
                chart.SeriesSerializable = value
            End Set
        End Property

        Public Property Diagram As Diagram
            Get
                Return chart.Diagram
            End Get
            Set(value As Diagram)
                chart.Diagram = value
            End Set
        End Property

        Public ReadOnly Property Legend As Legend
            Get
                Return chart.Legend
            End Get
        End Property

        Public ReadOnly Property Titles As List(Of ChartTitle)
            Get
                Return chart.Titles
            End Get
        End Property

        Public ReadOnly Property SeriesTemplate As DevExpress.XtraCharts.Series
            Get
                Return chart.SeriesTemplate
            End Get
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        ''' <summary>Binds the series to the row's lists and draws the chart at twice 96 dots an inch.</summary>
        Friend Overrides Sub AddItems(row As Object, bounds As RectangleF, band As PrintedBand)
            For Each s As DevExpress.XtraCharts.Series In chart.Series
                If Not rowLists.ContainsKey(s) AndAlso s.ArgumentDataMember.Contains(".") Then
                    Dim dot As Integer = s.ArgumentDataMember.IndexOf("."c)
                    rowLists(s) = s.ArgumentDataMember.Substring(0, dot)
                    s.ArgumentDataMember = s.ArgumentDataMember.Substring(dot + 1)
                    s.ValueDataMembers.AddRange(s.ValueDataMembers.Select(Function(m) m.Substring(m.IndexOf("."c) + 1)).ToArray())
                End If
                If rowLists.ContainsKey(s) Then s.DataSource = Global.DevExpress.XtraCharts.Series.GetMemberValue(row, rowLists(s))
            Next
            Dim dpi As Single = Report.Dpi
            Dim size As New Size(Math.Max(1, CInt(bounds.Width * 96 / dpi)), Math.Max(1, CInt(bounds.Height * 96 / dpi)))
            Dim picture As New Bitmap(size.Width * 2, size.Height * 2)
            Using g As Graphics = Graphics.FromImage(picture)
                g.ScaleTransform(2, 2)
                ChartPainter.Draw(chart, g, New Rectangle(Point.Empty, size), Nothing)
            End Using
            band.Add(New PageItem With {.Bounds = bounds, .Image = picture, .Sizing = ImageSizeMode.StretchImage, .Borders = Borders}, False)
        End Sub
    End Class

End Namespace
