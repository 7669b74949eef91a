' Stand-in for the report controls of DevExpress XtraReports (DevExpress.XtraReports.UI): XRControl
' and the labels, rich text, pictures, panels, shapes, page info, cross-band lines, styles, data
' bindings and the chart (XRChart holds a ChartControl of the XtraCharts stand-in for its series).
Imports System.ComponentModel
Imports System.Drawing.Printing
Imports DevExpress.XtraCharts
Imports DevExpress.XtraPrinting

Namespace DevExpress.XtraReports

    Public Enum ScriptLanguage
        CSharp
        VisualBasic
        JScript
    End Enum

End Namespace

Namespace DevExpress.XtraReports.Parameters
    ' Imported by MainForm; none of its types is used.
End Namespace

Namespace DevExpress.XtraReports.UI

    Public Enum VerticalAnchorStyles
        None
        Top
        Bottom
        Both
    End Enum

    ''' <summary>Binds a control's property (Text) to a data member of the current row, with an optional format such as "{0:d}".</summary>
    Public Class XRBinding
        Public Sub New(propertyName As String, dataSource As Object, dataMember As String)
            Me.New(propertyName, dataSource, dataMember, "")
        End Sub

        Public Sub New(propertyName As String, dataSource As Object, dataMember As String, formatString As String)
            Me.PropertyName = propertyName
            Me.DataSource = dataSource
            Me.DataMember = dataMember
            Me.FormatString = formatString
        End Sub

        Public ReadOnly Property PropertyName As String
        Public ReadOnly Property DataSource As Object
        Public ReadOnly Property DataMember As String
        Public ReadOnly Property FormatString As String
    End Class

    Public Class XRBindingCollection
        Inherits List(Of XRBinding)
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
        Public ReadOnly Property StylePriority As New StylePriority
        Public ReadOnly Property DataBindings As New XRBindingCollection
        Public ReadOnly Property Controls As XRControlCollection
        Public Property Parent As XRControl

        Protected Friend Overridable Sub OnBeforePrint(e As PrintEventArgs)
            RaiseEvent BeforePrint(Me, e)
        End Sub
    End Class

    Public Class XRLabel
        Inherits XRControl

        Public Property Multiline As Boolean
    End Class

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
    End Class

    Public Class XRPanel
        Inherits XRControl
    End Class

    Public Class XRPageInfo
        Inherits XRControl
    End Class

    Public Class XRShape
        Inherits XRControl

        Public Property FillColor As Color = Color.Empty
        Public Property Shape As DevExpress.XtraPrinting.Shape.ShapeBase
    End Class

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

    ''' <summary>A chart on a report: a ChartControl that holds the series; CustomDrawSeriesPoint is raised with the XRChart as sender.</summary>
    Public Class XRChart
        Inherits XRControl
        Implements ISupportInitialize

        Private ReadOnly chart As New ChartControl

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
    End Class

End Namespace
