' Stands in for DevExpress.XtraLayout and DevExpress.XtraDataLayout (DevExpress.XtraLayout.dll). The layout
' control places its items plainly: top to bottom (in the order of their Location), each control item's
' caption on the left and its control filling the rest of the row; captioned groups get a heading line, and a
' tabbed group becomes a TabControl whose pages are laid out the same way. Editors and buttons keep their own
' height; other controls (grids, charts, memos, nested layouts) share the height that is left.
Imports System.ComponentModel
Imports System.Xml.Linq
Imports DevExpress.LookAndFeel
Imports DevExpress.Utils
Imports DevExpress.XtraEditors

Namespace DevExpress.XtraLayout.Utils

    Public Enum LayoutVisibility
        ''' <summary>
        ''' Only Always and Never are defined here; DevExpress also has OnlyInCustomization and
        ''' OnlyInRuntime.
        ''' </summary>
        Always = 0
        Never = 1
    End Enum

End Namespace

Namespace DevExpress.XtraLayout

    Public Enum SizeConstraintsType
        SupportHorzAlignment = 1
        Custom = 2
    End Enum

    ''' <summary>Settings of the layout's customization window (not shown here).</summary>
    Public Class OptionsCustomizationForm
        Public Property DesignTimeCustomizationFormPositionAndSize As Rectangle
    End Class

    ''' <summary>An element of a layout: a control item, a group, a tabbed group, a label or a spacer.</summary>
    Public Class BaseLayoutItem
        Inherits Component
        Implements ISupportInitialize

        Private _visibility As Utils.LayoutVisibility = Utils.LayoutVisibility.Always
        Private _text As String = ""
        Private _textVisible As Boolean = True

        Public Property Name As String = ""
        ''' <summary>
        ''' In this stub, Location only orders the rows and Size is only saved and restored.
        ''' MinSize, MaxSize, TextSize, TextLocation, TextToControlDistance and SizeConstraintsType
        ''' are stored but never read by the layout. DevExpress places and sizes items from these
        ''' settings.
        ''' </summary>
        Public Property Location As Point
        Public Property Size As Size
        Public Property TextSize As Size
        Public Property TextToControlDistance As Integer
        Public Property TextLocation As Locations
        Public Property MinSize As Size
        Public Property MaxSize As Size
        Public Property SizeConstraintsType As SizeConstraintsType
        Public Property AllowHotTrack As Boolean
        Public Property BestFitWeight As Integer
        ''' <summary>The group that holds this item.</summary>
        Friend Property Parent As LayoutControlGroup

        Public Property Text As String
            Get
                Return _text
            End Get
            Set(value As String)
                _text = If(value, "")
                RequestLayout()
            End Set
        End Property

        Public Property TextVisible As Boolean
            Get
                Return _textVisible
            End Get
            Set(value As Boolean)
                _textVisible = value
                RequestLayout()
            End Set
        End Property

        Public Property Visibility As Utils.LayoutVisibility
            Get
                Return _visibility
            End Get
            Set(value As Utils.LayoutVisibility)
                Dim wasShown As Boolean = IsShown
                _visibility = value
                RequestLayout()
                If Not wasShown AndAlso IsShown AndAlso Owner IsNot Nothing AndAlso Owner.Created Then RaiseShown()
            End Set
        End Property

        ''' <summary>Raised when the item comes into view (made visible, or its tab page selected).</summary>
        Public Event Shown As EventHandler

        ''' <summary>Raises Shown for this item and the items it holds.</summary>
        Friend Overridable Sub RaiseShown()
            RaiseEvent Shown(Me, EventArgs.Empty)
        End Sub

        ''' <summary>Shown at run time: not Never.</summary>
        Friend ReadOnly Property IsShown As Boolean
            Get
                Return _visibility = Utils.LayoutVisibility.Always
            End Get
        End Property

        ''' <summary>Selected in the customization mode (no such mode here).</summary>
        Public Property Selected As Boolean

        ''' <summary>Whether the item is in view: shown, within shown groups, and on the selected page of any tabbed group.</summary>
        Public ReadOnly Property Visible As Boolean
            Get
                If Not IsShown Then Return False
                If Parent Is Nothing Then Return True
                Dim tg As TabbedControlGroup = TryCast(Parent, TabbedControlGroup)
                If tg IsNot Nothing AndAlso tg.TabPages.Contains(Me) AndAlso tg.SelectedTabPage IsNot Me Then Return False
                Return Parent.Visible
            End Get
        End Property

        ''' <summary>The layout control this item belongs to, through its groups.</summary>
        Friend Overridable ReadOnly Property Owner As LayoutControl
            Get
                If Parent Is Nothing Then Return Nothing
                Return Parent.Owner
            End Get
        End Property

        Protected Sub RequestLayout()
            Dim o As LayoutControl = Owner
            If o IsNot Nothing Then o.PerformLayout()
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>An item that shows a control with a caption.</summary>
    Public Class LayoutControlItem
        Inherits BaseLayoutItem

        Private _control As Control

        Public Property Control As Control
            Get
                Return _control
            End Get
            Set(value As Control)
                _control = value
                RequestLayout()
            End Set
        End Property
    End Class

    ''' <summary>Empty space between items (not shown here).</summary>
    Public Class EmptySpaceItem
        Inherits BaseLayoutItem
    End Class

    ''' <summary>A splitter between items (not shown here).</summary>
    Public Class SplitterItem
        Inherits BaseLayoutItem
    End Class

    ''' <summary>A line of text.</summary>
    Public Class SimpleLabelItem
        Inherits BaseLayoutItem
    End Class

    Public Class LayoutItemCollection
        Inherits System.Collections.ObjectModel.Collection(Of BaseLayoutItem)

        Private ReadOnly _group As LayoutControlGroup

        Friend Sub New(group As LayoutControlGroup)
            _group = group
        End Sub

        Public Sub AddRange(items As BaseLayoutItem())
            For Each i As BaseLayoutItem In items
                Add(i)
            Next
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As BaseLayoutItem)
            MyBase.InsertItem(index, item)
            If _group IsNot Nothing Then item.Parent = _group
        End Sub
    End Class

    ''' <summary>A group of items, shown under a heading line when it has a visible caption.</summary>
    Public Class LayoutControlGroup
        Inherits BaseLayoutItem

        Private _owner As LayoutControl

        Public Sub New()
            Items = New LayoutItemCollection(Me)
        End Sub

        Public ReadOnly Property Items As LayoutItemCollection
        ''' <summary>
        ''' Here GroupBordersVisible only decides, together with a visible non-empty caption,
        ''' whether a heading line is shown. No frame is drawn, and EnableIndentsWithoutBorders and
        ''' AllowDrawBackground are never read. DevExpress paints the group's frame, indents and
        ''' background from these.
        ''' </summary>
        Public Property GroupBordersVisible As Boolean = True
        Public Property EnableIndentsWithoutBorders As DefaultBoolean
        Public Property AllowDrawBackground As Boolean = True

        Friend Overrides ReadOnly Property Owner As LayoutControl
            Get
                If _owner IsNot Nothing Then Return _owner
                Return MyBase.Owner
            End Get
        End Property

        ''' <summary>Set on the root group of a layout control.</summary>
        Friend Sub SetOwner(owner As LayoutControl)
            _owner = owner
        End Sub

        Friend Overrides Sub RaiseShown()
            MyBase.RaiseShown()
            For Each child As BaseLayoutItem In Items
                If child.IsShown Then child.RaiseShown()
            Next
        End Sub

        ''' <summary>Clears the item selection of the customization mode (none here).</summary>
        Public Sub ClearSelection()
        End Sub
    End Class

    ''' <summary>Groups shown as the pages of a TabControl.</summary>
    Public Class TabbedControlGroup
        Inherits LayoutControlGroup

        Private _selectedIndex As Integer

        Public ReadOnly Property TabPages As New LayoutItemCollection(Me)

        Public Property SelectedTabPageIndex As Integer
            Get
                Return _selectedIndex
            End Get
            Set(value As Integer)
                If value = _selectedIndex Then Return
                _selectedIndex = value
                RequestLayout()
                If value >= 0 AndAlso value < TabPages.Count AndAlso Owner IsNot Nothing AndAlso Owner.Created Then TabPages(value).RaiseShown()
            End Set
        End Property

        Public Property SelectedTabPage As LayoutControlGroup
            Get
                If _selectedIndex >= 0 AndAlso _selectedIndex < TabPages.Count Then Return TryCast(TabPages(_selectedIndex), LayoutControlGroup)
                Return Nothing
            End Get
            Set(value As LayoutControlGroup)
                Dim i As Integer = TabPages.IndexOf(value)
                If i >= 0 Then SelectedTabPageIndex = i
            End Set
        End Property

        ''' <summary>The TabControl that shows the group, once laid out.</summary>
        Friend Property Tabs As TabControl
    End Class

    ''' <summary>A control that lays out its items' controls (see the file's header).</summary>
    Public Class LayoutControl
        Inherits ScrollableControl
        Implements ISupportInitialize, IStyleController

        Public Sub New()
            AutoScroll = True
        End Sub

        Private _root As LayoutControlGroup
        Private _inLayout As Boolean
        Private _initializing As Boolean
        Private ReadOnly _captions As New Dictionary(Of BaseLayoutItem, Label)

        Private Const Gap As Integer = 4
        Private Const MinBigHeight As Integer = 40

        ''' <summary>
        ''' Never read in this stub, which has no customization mode. In DevExpress, a true value
        ''' lets the user rearrange the layout at run time.
        ''' </summary>
        Public Property AllowCustomization As Boolean = True
        Public ReadOnly Property OptionsCustomizationForm As New OptionsCustomizationForm
        Public ReadOnly Property HiddenItems As New LayoutItemCollection(Nothing)
        ''' <summary>
        ''' This stub hands out the shared UserLookAndFeel.Default object itself. In DevExpress,
        ''' each layout control owns its own look-and-feel object.
        ''' </summary>
        Public ReadOnly Property LookAndFeel As UserLookAndFeel = UserLookAndFeel.Default

        Public Property Root As LayoutControlGroup
            Get
                Return _root
            End Get
            Set(value As LayoutControlGroup)
                _root = value
                If value IsNot Nothing Then value.SetOwner(Me)
                PerformLayout()
            End Set
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            _initializing = True
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            _initializing = False
            PerformLayout()
        End Sub

        Protected Overrides Sub OnLayout(e As LayoutEventArgs)
            MyBase.OnLayout(e)
            If _inLayout OrElse _initializing OrElse _root Is Nothing Then Return
            _inLayout = True
            Try
                For Each hidden As BaseLayoutItem In HiddenItems
                    HideAll(hidden)
                Next
                LayoutGroup(_root, Me, ClientRectangle)
            Finally
                _inLayout = False
            End Try
        End Sub

        ''' <summary>Whether a control keeps its own height (editors, buttons, labels).</summary>
        Private Shared Function KeepsHeight(c As Control) As Boolean
            If TypeOf c Is MemoEdit Then Return False
            Return TypeOf c Is BaseEdit OrElse TypeOf c Is ButtonBase OrElse TypeOf c Is Label OrElse TypeOf c Is DataNavigator OrElse TypeOf c Is TextBox OrElse TypeOf c Is ComboBox
        End Function

        ''' <summary>The rows of a group: its shown items in Location order, plain subgroups opened up.</summary>
        Private Sub CollectRows(group As LayoutControlGroup, rows As List(Of BaseLayoutItem))
            Dim ordered = group.Items.Cast(Of BaseLayoutItem)().
                Where(Function(i) i.IsShown AndAlso Not HiddenItems.Contains(i)).
                OrderBy(Function(i) i.Location.Y).ThenBy(Function(i) i.Location.X).ToList()
            For Each item As BaseLayoutItem In ordered
                If TypeOf item Is TabbedControlGroup Then
                    rows.Add(item)
                ElseIf TypeOf item Is LayoutControlGroup Then
                    Dim g As LayoutControlGroup = CType(item, LayoutControlGroup)
                    If g.TextVisible AndAlso g.GroupBordersVisible AndAlso g.Text <> "" Then rows.Add(g)
                    CollectRows(g, rows)
                ElseIf TypeOf item Is LayoutControlItem Then
                    If CType(item, LayoutControlItem).Control IsNot Nothing Then rows.Add(item)
                ElseIf TypeOf item Is SimpleLabelItem Then
                    rows.Add(item)
                End If
            Next
        End Sub

        Private Function CaptionOf(item As BaseLayoutItem, container As Control, bold As Boolean) As Label
            Dim l As Label = Nothing
            If Not _captions.TryGetValue(item, l) Then
                l = New Label With {.AutoSize = False, .TextAlign = ContentAlignment.MiddleLeft}
                If bold Then l.Font = New Font(Font, FontStyle.Bold)
                _captions(item) = l
            End If
            If l.Parent IsNot container Then container.Controls.Add(l)
            l.Text = item.Text
            l.Visible = True
            Return l
        End Function

        Private Function RowIsBig(item As BaseLayoutItem) As Boolean
            If TypeOf item Is TabbedControlGroup Then Return True
            Dim ci As LayoutControlItem = TryCast(item, LayoutControlItem)
            Return ci IsNot Nothing AndAlso Not KeepsHeight(ci.Control)
        End Function

        ''' <summary>Lays a group's rows out in a container.</summary>
        Private Sub LayoutGroup(group As LayoutControlGroup, container As Control, area As Rectangle)
            Dim rows As New List(Of BaseLayoutItem)
            CollectRows(group, rows)
            HideUnshown(group, rows)

            ' Caption column: as wide as the widest visible caption of a control item.
            Dim captionWidth As Integer = 0
            For Each r As BaseLayoutItem In rows
                Dim ci As LayoutControlItem = TryCast(r, LayoutControlItem)
                If ci IsNot Nothing AndAlso ci.TextVisible AndAlso ci.Text <> "" Then
                    captionWidth = Math.Max(captionWidth, TextRenderer.MeasureText(ci.Text, Font).Width + 6)
                End If
            Next

            Dim fixedHeight As Integer = 0
            Dim bigCount As Integer = 0
            For Each r As BaseLayoutItem In rows
                If RowIsBig(r) Then
                    bigCount += 1
                Else
                    fixedHeight += FixedRowHeight(r) + Gap
                End If
            Next
            Dim bigHeight As Integer = 0
            If bigCount > 0 Then bigHeight = Math.Max(MinBigHeight, (area.Height - Gap - fixedHeight - bigCount * Gap) \ bigCount)

            Dim scroll As ScrollableControl = TryCast(container, ScrollableControl)
            Dim offset As Point = If(scroll IsNot Nothing, scroll.AutoScrollPosition, Point.Empty)
            Dim y As Integer = area.Top + Gap + offset.Y
            Dim left As Integer = area.Left + Gap + offset.X
            Dim width As Integer = Math.Max(20, area.Width - 2 * Gap)

            For Each r As BaseLayoutItem In rows
                Dim h As Integer = If(RowIsBig(r), bigHeight, FixedRowHeight(r))
                If TypeOf r Is TabbedControlGroup Then
                    LayoutTabs(CType(r, TabbedControlGroup), container, New Rectangle(left, y, width, h))
                ElseIf TypeOf r Is LayoutControlGroup OrElse TypeOf r Is SimpleLabelItem Then
                    CaptionOf(r, container, TypeOf r Is LayoutControlGroup).Bounds = New Rectangle(left, y, width, h)
                Else
                    Dim ci As LayoutControlItem = CType(r, LayoutControlItem)
                    Dim c As Control = ci.Control
                    Dim x As Integer = left
                    If ci.TextVisible AndAlso ci.Text <> "" Then
                        CaptionOf(ci, container, False).Bounds = New Rectangle(left, y, captionWidth, Math.Min(h, 22))
                    ElseIf _captions.ContainsKey(ci) Then
                        _captions(ci).Visible = False
                    End If
                    If captionWidth > 0 Then x += captionWidth
                    If c.Parent IsNot container Then container.Controls.Add(c)
                    c.Visible = True
                    Dim w As Integer = left + width - x
                    If TypeOf c Is ButtonBase Then w = Math.Min(w, Math.Max(c.Width, TextRenderer.MeasureText(c.Text, c.Font).Width + 16))
                    c.Bounds = New Rectangle(x, y, Math.Max(20, w), h)
                End If
                y += h + Gap
            Next
            If scroll IsNot Nothing Then scroll.AutoScrollMinSize = New Size(0, y - offset.Y - area.Top)
        End Sub

        Private Shared Function FixedRowHeight(r As BaseLayoutItem) As Integer
            Dim ci As LayoutControlItem = TryCast(r, LayoutControlItem)
            If ci Is Nothing Then Return 20
            Return Math.Max(20, ci.Control.Height)
        End Function

        ''' <summary>Hides the controls and captions of a group's items (and its plain subgroups' items) that are not shown.</summary>
        Private Sub HideUnshown(group As LayoutControlGroup, rows As List(Of BaseLayoutItem))
            For Each item As BaseLayoutItem In group.Items
                Dim g As LayoutControlGroup = TryCast(item, LayoutControlGroup)
                If g IsNot Nothing AndAlso Not TypeOf g Is TabbedControlGroup AndAlso g.IsShown AndAlso Not HiddenItems.Contains(g) Then
                    If Not rows.Contains(g) AndAlso _captions.ContainsKey(g) Then _captions(g).Visible = False
                    HideUnshown(g, rows)
                ElseIf Not rows.Contains(item) Then
                    HideAll(item)
                End If
            Next
        End Sub

        Private Sub HideAll(item As BaseLayoutItem)
            If _captions.ContainsKey(item) Then _captions(item).Visible = False
            Dim ci As LayoutControlItem = TryCast(item, LayoutControlItem)
            If ci IsNot Nothing AndAlso ci.Control IsNot Nothing Then ci.Control.Visible = False
            Dim tg As TabbedControlGroup = TryCast(item, TabbedControlGroup)
            If tg IsNot Nothing Then
                If tg.Tabs IsNot Nothing Then tg.Tabs.Visible = False
                Return
            End If
            Dim g As LayoutControlGroup = TryCast(item, LayoutControlGroup)
            If g IsNot Nothing Then
                For Each child As BaseLayoutItem In g.Items
                    HideAll(child)
                Next
            End If
        End Sub

        ''' <summary>Shows a tabbed group as a TabControl, one page per shown group.</summary>
        Private Sub LayoutTabs(tg As TabbedControlGroup, container As Control, bounds As Rectangle)
            If tg.Tabs Is Nothing Then
                tg.Tabs = New TabControl
                Dim owner As TabbedControlGroup = tg
                AddHandler tg.Tabs.SelectedIndexChanged, Sub()
                                                             Dim page As TabPage = owner.Tabs.SelectedTab
                                                             If page IsNot Nothing Then
                                                                 Dim i As Integer = owner.TabPages.IndexOf(CType(page.Tag, BaseLayoutItem))
                                                                 If i >= 0 Then owner.SelectedTabPageIndex = i
                                                             End If
                                                         End Sub
            End If
            Dim tabs As TabControl = tg.Tabs
            If tabs.Parent IsNot container Then container.Controls.Add(tabs)
            tabs.Visible = True
            tabs.Bounds = bounds
            Dim pages As New List(Of LayoutControlGroup)
            For Each item As BaseLayoutItem In tg.TabPages
                Dim g As LayoutControlGroup = TryCast(item, LayoutControlGroup)
                If g Is Nothing Then Continue For
                If g.IsShown Then pages.Add(g) Else HideAll(g)
            Next
            ' Keep one TabPage per shown group, in order.
            For i As Integer = tabs.TabPages.Count - 1 To 0 Step -1
                If Not pages.Contains(CType(tabs.TabPages(i).Tag, LayoutControlGroup)) Then tabs.TabPages.RemoveAt(i)
            Next
            For i As Integer = 0 To pages.Count - 1
                Dim existing As TabPage = Nothing
                For Each tp As TabPage In tabs.TabPages
                    If tp.Tag Is pages(i) Then existing = tp
                Next
                If existing Is Nothing Then
                    existing = New TabPage With {.Tag = pages(i), .AutoScroll = True, .UseVisualStyleBackColor = True}
                    tabs.TabPages.Insert(Math.Min(i, tabs.TabPages.Count), existing)
                End If
                existing.Text = pages(i).Text
            Next
            Dim selected As LayoutControlGroup = tg.SelectedTabPage
            For Each tp As TabPage In tabs.TabPages
                If tp.Tag Is selected AndAlso tabs.SelectedTab IsNot tp Then tabs.SelectedTab = tp
            Next
            Dim inner As Rectangle = tabs.DisplayRectangle
            For Each tp As TabPage In tabs.TabPages
                LayoutGroup(CType(tp.Tag, LayoutControlGroup), tp, New Rectangle(0, 0, inner.Width, inner.Height))
            Next
        End Sub

        ''' <summary>Saves each item's name, visibility and size, and each tabbed group's selected page.</summary>
        Public Sub SaveLayoutToXml(fileName As String)
            ' The file is a plain element tree in this stub's own format, not DevExpress's
            ' serialized layout XML. A layout saved by one cannot be restored by the other.
            Dim doc As New XElement("Layout")
            If _root IsNot Nothing Then SaveItem(_root, doc)
            doc.Save(fileName)
        End Sub

        Private Shared Sub SaveItem(item As BaseLayoutItem, parent As XElement)
            Dim e As New XElement("Item",
                                  New XAttribute("Name", item.Name),
                                  New XAttribute("Width", item.Size.Width),
                                  New XAttribute("Height", item.Size.Height))
            Dim tg As TabbedControlGroup = TryCast(item, TabbedControlGroup)
            If tg IsNot Nothing Then
                e.Add(New XAttribute("SelectedTabPageIndex", tg.SelectedTabPageIndex))
                For Each child As BaseLayoutItem In tg.TabPages
                    SaveItem(child, e)
                Next
            End If
            Dim g As LayoutControlGroup = TryCast(item, LayoutControlGroup)
            If g IsNot Nothing Then
                For Each child As BaseLayoutItem In g.Items
                    SaveItem(child, e)
                Next
            End If
            parent.Add(e)
        End Sub

        ''' <summary>Gives the items named in a saved layout their saved size and selected page.</summary>
        Public Sub RestoreLayoutFromXml(fileName As String)
            ' Only the saved size and selected tab page are applied, and names not found here are
            ' skipped. DevExpress's restore also brings back item positions, visibility and the
            ' arrangement of groups.
            Dim doc As XElement = XElement.Load(fileName)
            Dim byName As New Dictionary(Of String, BaseLayoutItem)
            If _root IsNot Nothing Then IndexItems(_root, byName)
            For Each e As XElement In doc.Descendants("Item")
                Dim item As BaseLayoutItem = Nothing
                If Not byName.TryGetValue(CStr(e.Attribute("Name")), item) Then Continue For
                item.Size = New Size(CInt(e.Attribute("Width")), CInt(e.Attribute("Height")))
                Dim tg As TabbedControlGroup = TryCast(item, TabbedControlGroup)
                If tg IsNot Nothing AndAlso e.Attribute("SelectedTabPageIndex") IsNot Nothing Then tg.SelectedTabPageIndex = CInt(e.Attribute("SelectedTabPageIndex"))
            Next
            PerformLayout()
        End Sub

        Private Shared Sub IndexItems(item As BaseLayoutItem, byName As Dictionary(Of String, BaseLayoutItem))
            If item.Name <> "" Then byName(item.Name) = item
            Dim tg As TabbedControlGroup = TryCast(item, TabbedControlGroup)
            If tg IsNot Nothing Then
                For Each child As BaseLayoutItem In tg.TabPages
                    IndexItems(child, byName)
                Next
            End If
            Dim g As LayoutControlGroup = TryCast(item, LayoutControlGroup)
            If g IsNot Nothing Then
                For Each child As BaseLayoutItem In g.Items
                    IndexItems(child, byName)
                Next
            End If
        End Sub
    End Class

End Namespace

Namespace DevExpress.XtraDataLayout

    ''' <summary>A layout control whose items edit the fields of a data source; laid out as LayoutControl.</summary>
    Public Class DataLayoutControl
        Inherits DevExpress.XtraLayout.LayoutControl
    End Class

End Namespace
