' Stand-in for the series side of DevExpress XtraCharts (DevExpress.XtraCharts): series with their
' points, data binding (DataSource, ArgumentDataMember, ValueDataMembers), views, labels and markers.
Imports System.ComponentModel
Imports DevExpress.Utils

Namespace DevExpress.XtraCharts

    ''' <summary>Base of the chart's parts; the designers call BeginInit/EndInit on them.</summary>
    Public MustInherit Class ChartElement
        Implements ISupportInitialize

        ''' <summary>
        ''' Both bodies are empty, so designer property sets made between BeginInit and EndInit take
        ''' effect at once. The library holds such changes back until EndInit.
        ''' </summary>
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class SeriesPoint
        Public Sub New(arg As Object, values As Object())
            Argument = If(arg Is Nothing, "", Convert.ToString(arg))
            NumericalArgument = ToDouble(arg)
            Me.Values = values.Select(AddressOf ToDouble).ToList()
        End Sub

        ''' <summary>The argument as shown on a qualitative axis.</summary>
        Public ReadOnly Property Argument As String
        Public ReadOnly Property NumericalArgument As Double
        Public ReadOnly Property Values As List(Of Double)
        ''' <summary>The data row a bound point came from, or what the program stores there.</summary>
        Public Property Tag As Object

        Friend Shared Function ToDouble(v As Object) As Double
            If v Is Nothing OrElse TypeOf v Is DBNull Then Return Double.NaN
            Try
                Return Convert.ToDouble(v)
            Catch ex As Exception
                Return Double.NaN
            End Try
        End Function
    End Class

    Public Class SeriesPointCollection
        Inherits List(Of SeriesPoint)
    End Class

    ''' <summary>AddRange sets the members (it does not append), as each new binding replaces the last.</summary>
    Public Class ValueDataMemberCollection
        Inherits List(Of String)

        Private ReadOnly owner As Series

        Friend Sub New(owner As Series)
            Me.owner = owner
        End Sub

        Public Shadows Sub AddRange(members As String())
            Clear()
            MyBase.AddRange(members)
            owner.NeedsBinding = True
        End Sub
    End Class

    Public Class Series
        Inherits ChartElement

        Private ReadOnly manualPoints As New SeriesPointCollection
        Private boundPoints As New SeriesPointCollection
        Private viewValue As SeriesViewBase
        Private dataSourceValue As Object
        Private argumentMember As String = ""
        Private visibleValue As Boolean = True
        Private checkedValue As Boolean = True

        Friend Owner As ChartControl
        Friend NeedsBinding As Boolean = True

        Public Sub New()
            ValueDataMembers = New ValueDataMemberCollection(Me)
            View = New LineSeriesView
        End Sub

        Public Property Name As String = ""
        Public Property LegendText As String = ""
        Public Property LegendTextPattern As String = ""
        Public Property CrosshairLabelPattern As String = ""
        Public Property ToolTipSeriesPattern As String = ""
        Public Property ArgumentScaleType As ScaleType = ScaleType.Auto
        Public Property ShowInLegend As Boolean = True
        Public Property CheckableInLegend As Boolean = True
        Public Property CrosshairEnabled As DefaultBoolean = DefaultBoolean.Default
        Public Property CrosshairHighlightPoints As DefaultBoolean = DefaultBoolean.Default
        Public Property CrosshairLabelVisibility As DefaultBoolean = DefaultBoolean.Default
        Public Property LabelsVisibility As DefaultBoolean = DefaultBoolean.Default
        Public Property Label As SeriesLabelBase
        Public ReadOnly Property ValueDataMembers As ValueDataMemberCollection

        Public Property Visible As Boolean
            Get
                Return visibleValue
            End Get
            Set(value As Boolean)
                visibleValue = value
                Owner?.Invalidate()
            End Set
        End Property

        ''' <summary>Counts only while CheckableInLegend: an unchecked series is not drawn.</summary>
        Public Property CheckedInLegend As Boolean
            Get
                Return checkedValue
            End Get
            Set(value As Boolean)
                checkedValue = value
                Owner?.Invalidate()
            End Set
        End Property

        Public Property View As SeriesViewBase
            Get
                Return viewValue
            End Get
            Set(value As SeriesViewBase)
                viewValue = value
                If value IsNot Nothing Then value.Owner = Me
            End Set
        End Property

        ''' <summary>The series' own data; without it the series binds to its chart's DataSource.</summary>
        Public Property DataSource As Object
            Get
                Return dataSourceValue
            End Get
            Set(value As Object)
                dataSourceValue = value
                NeedsBinding = True
                Owner?.Invalidate()
            End Set
        End Property

        Public Property ArgumentDataMember As String
            Get
                Return argumentMember
            End Get
            Set(value As String)
                argumentMember = If(value, "")
                NeedsBinding = True
            End Set
        End Property

        Public WriteOnly Property ValueDataMembersSerializable As String
            Set(value As String)
                ValueDataMembers.AddRange(value.Split({";"c, ","c}, StringSplitOptions.RemoveEmptyEntries))
            End Set
        End Property

        ''' <summary>A series with data members shows the points built from its data; otherwise its own points.</summary>
        Public ReadOnly Property Points As SeriesPointCollection
            Get
                If Not IsBound Then Return manualPoints
                If NeedsBinding Then Bind()
                Return boundPoints
            End Get
        End Property

        Private ReadOnly Property IsBound As Boolean
            Get
                Return argumentMember.Length > 0 AndAlso ValueDataMembers.Count > 0
            End Get
        End Property

        ''' <summary>Whether the chart draws it.</summary>
        Friend ReadOnly Property IsShown As Boolean
            Get
                Return Visible AndAlso (Not CheckableInLegend OrElse CheckedInLegend)
            End Get
        End Property

        Friend ReadOnly Property DisplayName As String
            Get
                Return If(String.IsNullOrEmpty(LegendText), Name, LegendText)
            End Get
        End Property

        Private Sub Bind()
            NeedsBinding = False
            boundPoints = New SeriesPointCollection
            Dim source As Object = If(dataSourceValue, Owner?.DataSource)
            Dim rows As IEnumerable = Nothing
            If TypeOf source Is IListSource Then
                rows = CType(source, IListSource).GetList()
            ElseIf TypeOf source Is IEnumerable AndAlso Not TypeOf source Is String Then
                rows = CType(source, IEnumerable)
            End If
            If rows Is Nothing Then Return
            For Each row As Object In rows
                Dim values As New List(Of Object)
                For Each member As String In ValueDataMembers
                    values.Add(GetMemberValue(row, member))
                Next
                boundPoints.Add(New SeriesPoint(GetMemberValue(row, argumentMember), values.ToArray()) With {.Tag = row})
            Next
        End Sub

        ''' <summary>Reads a property path such as "FrequencyValue" or "Patient.LastName".</summary>
        Friend Shared Function GetMemberValue(row As Object, path As String) As Object
            Dim value As Object = row
            For Each part As String In path.Split("."c)
                If value Is Nothing Then Return Nothing
                Dim prop As PropertyDescriptor = TypeDescriptor.GetProperties(value).Find(part, True)
                If prop Is Nothing Then Return Nothing
                value = prop.GetValue(value)
            Next
            Return value
        End Function
    End Class

    Public Class SeriesCollection
        Inherits ObjectModel.Collection(Of Series)

        Private ReadOnly owner As ChartControl

        Friend Sub New(owner As ChartControl)
            Me.owner = owner
        End Sub

        ''' <summary>The series with this name, or Nothing.</summary>
        Default Public Overloads ReadOnly Property Item(name As String) As Series
            Get
                For Each s As Series In Me
                    If s.Name = name Then Return s
                Next
                Return Nothing
            End Get
        End Property

        Protected Overrides Sub InsertItem(index As Integer, item As Series)
            item.Owner = owner
            MyBase.InsertItem(index, item)
        End Sub
    End Class

    ' ---- Views ----

    Public MustInherit Class SeriesViewBase
        Inherits ChartElement

        Friend Owner As Series

        ''' <summary>Empty means the chart picks a colour for the series.</summary>
        Public Property Color As Color = Color.Empty
    End Class

    Public Class RectangularBorder
        Public Property Visibility As DefaultBoolean = DefaultBoolean.Default
        Public Property Color As Color = Color.Empty
    End Class

    Public Class FillStyle
        Public Property FillMode As FillMode = FillMode.Empty
    End Class

    Public Class LineStyle
        Public Property DashStyle As DashStyle = DashStyle.Solid
        Public Property Thickness As Integer = 2
    End Class

    Public Class Marker
        Public Property Kind As MarkerKind = MarkerKind.Circle
        Public Property Size As Integer = 8
        Public Property Color As Color = Color.Empty
        Public Property BorderColor As Color = Color.Empty
        Public Property BorderVisible As Boolean = True
        Public Property FillStyle As New FillStyle
    End Class

    Public Class SideBySideBarSeriesView
        Inherits SeriesViewBase

        Public Property BarWidth As Double = 0.6
        Public Property Transparency As Byte
        Public Property FillStyle As New FillStyle
        Public Property Border As New RectangularBorder

        Public ReadOnly Property AxisX As AxisX
            Get
                Return TryCast(Owner?.Owner?.Diagram, XYDiagram2D)?.AxisX
            End Get
        End Property

        Public ReadOnly Property AxisY As AxisY
            Get
                Return TryCast(Owner?.Owner?.Diagram, XYDiagram2D)?.AxisY
            End Get
        End Property
    End Class

    Public Class RangeAreaSeriesView
        Inherits SeriesViewBase

        Public Property Transparency As Byte = 135
        Public Property FillStyle As New FillStyle
        Public Property Border1 As New RectangularBorder
        Public Property Border2 As New RectangularBorder
    End Class

    ''' <summary>Points drawn as markers.</summary>
    Public Class PointSeriesView
        Inherits SeriesViewBase

        Public Property PointMarkerOptions As New Marker
    End Class

    ''' <summary>Points joined by a line; its line markers are the point markers.</summary>
    Public Class LineSeriesView
        Inherits PointSeriesView

        Public Property LineStyle As New LineStyle
        Public Property MarkerVisibility As DefaultBoolean = DefaultBoolean.Default

        Public ReadOnly Property LineMarkerOptions As Marker
            Get
                Return PointMarkerOptions
            End Get
        End Property
    End Class

    ' ---- Labels (not drawn) ----

    Public MustInherit Class SeriesLabelBase
        Inherits ChartElement

        Public Property TextPattern As String = ""
    End Class

    Public Class SideBySideBarSeriesLabel
        Inherits SeriesLabelBase
    End Class

    Public Class RangeAreaSeriesLabel
        Inherits SeriesLabelBase
    End Class

    Public Class PointSeriesLabel
        Inherits SeriesLabelBase
    End Class

End Namespace
