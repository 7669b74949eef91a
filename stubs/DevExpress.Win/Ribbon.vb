' Stands in for DevExpress.XtraBars.Ribbon (DevExpress.XtraBars.dll): RibbonForm on Form, and a RibbonControl
' docked at the top that shows its pages as tabs, each page's visible groups as captioned boxes, and each
' group's visible items as buttons, check buttons or editors; clicking one raises its ItemClick.
Imports System.ComponentModel
Imports System.Xml.Linq
Imports DevExpress.Utils
Imports DevExpress.Utils.Menu
Imports DevExpress.XtraEditors.Repository

Namespace DevExpress.XtraBars.Ribbon

    Public Enum ShowPageHeadersMode
        [Default] = 0
    End Enum

    Public Enum RibbonQuickAccessToolbarLocation
        Hidden = 3
    End Enum

    <Flags>
    Public Enum RibbonItemStyles
        ''' <summary>
        ''' Only Large is defined in this stub, while DevExpress's RibbonItemStyles also has small
        ''' styles such as SmallWithText and SmallWithoutText.
        ''' </summary>
        Large = 1
    End Enum

    ''' <summary>A form with a ribbon.</summary>
    Public Class RibbonForm
        Inherits DevExpress.XtraEditors.XtraForm

        Public Property Ribbon As RibbonControl
        Public Property StatusBar As RibbonStatusBar
        Public Property AllowFormGlass As DefaultBoolean
    End Class

    ''' <summary>A group of item links on a ribbon page.</summary>
    Public Class RibbonPageGroup
        Inherits Component

        Private _text As String = ""
        Private _visible As Boolean = True
        Private _enabled As Boolean = True

        Public Sub New()
            AddHandler ItemLinks.Changed, Sub() OnChanged()
        End Sub

        Friend Event Changed As EventHandler

        Public Property Name As String = ""
        Public Property ShowCaptionButton As Boolean = True
        Public ReadOnly Property ItemLinks As New BarItemLinkCollection

        Public Property Text As String
            Get
                Return _text
            End Get
            Set(value As String)
                _text = If(value, "")
                OnChanged()
            End Set
        End Property

        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(value As Boolean)
                _visible = value
                OnChanged()
            End Set
        End Property

        Public Property Enabled As Boolean
            Get
                Return _enabled
            End Get
            Set(value As Boolean)
                _enabled = value
                OnChanged()
            End Set
        End Property

        Private Sub OnChanged()
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub

        ''' <summary>The box that shows the group, once the ribbon has made it.</summary>
        Friend Property Box As GroupBox
    End Class

    Public Class RibbonPageGroupCollection
        Inherits System.Collections.ObjectModel.Collection(Of RibbonPageGroup)

        Friend Event Changed As EventHandler

        Public Sub AddRange(groups As RibbonPageGroup())
            For Each g As RibbonPageGroup In groups
                Add(g)
            Next
        End Sub

        ''' <summary>
        ''' Only inserting a group raises Changed here. Removing, replacing or clearing groups
        ''' leaves the built boxes as they were until something else rebuilds the ribbon, whereas
        ''' DevExpress updates the page when a group is removed.
        ''' </summary>
        Protected Overrides Sub InsertItem(index As Integer, item As RibbonPageGroup)
            MyBase.InsertItem(index, item)
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub
    End Class

    ''' <summary>A page (tab) of a ribbon.</summary>
    Public Class RibbonPage
        Inherits Component

        Private _text As String = ""

        Public Sub New()
            AddHandler Groups.Changed, Sub() OnChanged()
        End Sub

        Friend Event Changed As EventHandler

        Public Property Name As String = ""
        Public ReadOnly Property Groups As New RibbonPageGroupCollection

        Public Property Text As String
            Get
                Return _text
            End Get
            Set(value As String)
                _text = If(value, "")
                OnChanged()
            End Set
        End Property

        Private Sub OnChanged()
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub

        ''' <summary>The tab that shows the page, once the ribbon has made it.</summary>
        Friend Property Tab As TabPage
    End Class

    Public Class RibbonPageCollection
        Inherits System.Collections.ObjectModel.Collection(Of RibbonPage)

        Friend Event Changed As EventHandler

        Public Sub AddRange(pages As RibbonPage())
            For Each p As RibbonPage In pages
                Add(p)
            Next
        End Sub

        ''' <summary>
        ''' Only inserting a page raises Changed, so removing or clearing pages does not rebuild the
        ''' tabs here. In DevExpress, removing a page from Pages also takes it off the ribbon.
        ''' </summary>
        Protected Overrides Sub InsertItem(index As Integer, item As RibbonPage)
            MyBase.InsertItem(index, item)
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub
    End Class

    ''' <summary>The quick access toolbar: its links, kept as item names in its saved layout.</summary>
    Public Class RibbonQuickAccessToolbar
        Private ReadOnly _ribbon As RibbonControl

        Friend Sub New(ribbon As RibbonControl)
            _ribbon = ribbon
        End Sub

        ''' <summary>
        ''' In this stub ItemLinks can only be reached from inside the assembly, so outside code
        ''' goes through RibbonControl.QuickToolbarItemLinks. DevExpress makes Toolbar.ItemLinks
        ''' public.
        ''' </summary>
        Friend ReadOnly Property ItemLinks As New BarItemLinkCollection

        Public Sub SaveLayoutToXml(fileName As String)
            Dim doc As New XElement("QuickAccessToolbar")
            For Each link As BarItemLink In ItemLinks
                doc.Add(New XElement("Item", New XAttribute("Name", link.Item.Name)))
            Next
            doc.Save(fileName)
        End Sub

        Public Sub RestoreLayoutFromXml(fileName As String)
            Dim doc As XElement = XElement.Load(fileName)
            ItemLinks.Clear()
            For Each e As XElement In doc.Elements("Item")
                Dim item As BarItem = _ribbon.FindItem(CStr(e.Attribute("Name")))
                If item IsNot Nothing Then ItemLinks.Add(item)
            Next
        End Sub
    End Class

    ''' <summary>
    ''' The ribbon: pages as tabs, groups as captioned boxes, items as buttons (check items as toggle
    ''' buttons, edit items as their editor). Items whose Visibility is Never, and hidden groups, are not
    ''' shown; Enabled applies to the item and its group. Builds itself at EndInit or when it is first
    ''' shown, and refreshes when an item, group or page changes.
    ''' </summary>
    Public Class RibbonControl
        Inherits Control
        Implements ISupportInitialize, IDXMenuManager

        Private ReadOnly _tabs As New TabControl
        Private ReadOnly _tips As New ToolTip
        Private _built As Boolean
        Private _initializing As Boolean
        Private _selectedPage As RibbonPage

        Public Sub New()
            Dock = DockStyle.Top
            Controls.Add(_tabs)
            _tabs.Bounds = ClientRectangle
            Toolbar = New RibbonQuickAccessToolbar(Me)
            AddHandler Items.Changed, Sub() Rebuild()
            AddHandler Pages.Changed, Sub() Rebuild()
            AddHandler _tabs.SelectedIndexChanged, Sub()
                                                       Dim tp As TabPage = _tabs.SelectedTab
                                                       If tp IsNot Nothing Then _selectedPage = TryCast(tp.Tag, RibbonPage)
                                                   End Sub
        End Sub

        Protected Overrides ReadOnly Property DefaultSize As Size
            Get
                Return New Size(600, 140)
            End Get
        End Property

        Protected Overrides Sub OnResize(e As EventArgs)
            MyBase.OnResize(e)
            _tabs.Bounds = ClientRectangle
        End Sub

        Public ReadOnly Property Items As New BarItems
        Public ReadOnly Property Pages As New RibbonPageCollection
        Public ReadOnly Property RepositoryItems As New RepositoryItemCollection
        Public ReadOnly Property ExpandCollapseItem As New BarButtonItem With {.Visibility = BarItemVisibility.Never}
        Public ReadOnly Property Toolbar As RibbonQuickAccessToolbar
        Public Property Images As Object
        Public Property LargeImages As Object
        Public Property MaxItemId As Integer
        ''' <summary>
        ''' The Show settings here are only stored, and nothing in this stub reads them. DevExpress
        ''' uses them to show or hide the application button, the display options button, the
        ''' expand/collapse button and the page headers.
        ''' </summary>
        Public Property ShowApplicationButton As DefaultBoolean
        Public Property ShowDisplayOptionsMenuButton As DefaultBoolean
        Public Property ShowExpandCollapseButton As DefaultBoolean
        Public Property ShowPageHeadersMode As ShowPageHeadersMode
        Public Property StatusBar As RibbonStatusBar
        ''' <summary>
        ''' Only stored: this stub never draws a quick access toolbar, so every location looks the
        ''' same. DevExpress places the toolbar above or below the ribbon, or hides it, by this
        ''' value.
        ''' </summary>
        Public Property ToolbarLocation As RibbonQuickAccessToolbarLocation

        Public ReadOnly Property QuickToolbarItemLinks As BarItemLinkCollection
            Get
                Return Toolbar.ItemLinks
            End Get
        End Property

        Friend Function FindItem(name As String) As BarItem
            For Each i As BarItem In Items
                If i.Name = name Then Return i
            Next
            For Each p As RibbonPage In Pages
                For Each g As RibbonPageGroup In p.Groups
                    For Each l As BarItemLink In g.ItemLinks
                        If l.Item.Name = name Then Return l.Item
                    Next
                Next
            Next
            Return Nothing
        End Function

        ''' <summary>Saves which page is selected.</summary>
        Public Sub SaveLayoutToXml(fileName As String)
            Dim doc As New XElement("Ribbon", New XAttribute("SelectedPage", If(_selectedPage IsNot Nothing, _selectedPage.Name, "")))
            doc.Save(fileName)
        End Sub

        ''' <summary>Selects the page that was selected when the layout was saved.</summary>
        Public Sub RestoreLayoutFromXml(fileName As String)
            Dim doc As XElement = XElement.Load(fileName)
            Dim name As String = CStr(doc.Attribute("SelectedPage"))
            For Each p As RibbonPage In Pages
                If p.Name = name Then _selectedPage = p
            Next
            RefreshItems()
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            _initializing = True
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            _initializing = False
            Rebuild()
        End Sub

        Protected Overrides Sub OnCreateControl()
            MyBase.OnCreateControl()
            If Not _built Then Rebuild()
        End Sub

        Private Sub Changed(sender As Object, e As EventArgs)
            RefreshItems()
        End Sub

        ''' <summary>Makes the tabs, group boxes and item controls again.</summary>
        Private Sub Rebuild()
            If _initializing Then Return
            _built = True
            Dim selected As RibbonPage = _selectedPage
            For Each p As RibbonPage In Pages
                If p.Tab IsNot Nothing Then p.Tab.Dispose()
            Next
            _tabs.TabPages.Clear()
            Dim siblings As New List(Of BarItem)(Items)
            For Each p As RibbonPage In Pages
                RemoveHandler p.Changed, AddressOf PageOrGroupChanged
                AddHandler p.Changed, AddressOf PageOrGroupChanged
                Dim tp As New TabPage With {.Tag = p, .UseVisualStyleBackColor = True}
                p.Tab = tp
                For Each g As RibbonPageGroup In p.Groups
                    RemoveHandler g.Changed, AddressOf PageOrGroupChanged
                    AddHandler g.Changed, AddressOf PageOrGroupChanged
                    Dim box As New GroupBox With {.Tag = g}
                    g.Box = box
                    For Each l As BarItemLink In g.ItemLinks
                        If Not siblings.Contains(l.Item) Then siblings.Add(l.Item)
                        RemoveHandler l.Item.Changed, AddressOf Changed
                        AddHandler l.Item.Changed, AddressOf Changed
                        l.Control = l.Item.CreateControl()
                        box.Controls.Add(l.Control)
                    Next
                    tp.Controls.Add(box)
                Next
                _tabs.TabPages.Add(tp)
            Next
            For Each i As BarItem In siblings
                Dim b As BarButtonItem = TryCast(i, BarButtonItem)
                If b IsNot Nothing Then b.Siblings = siblings
                RemoveHandler i.Changed, AddressOf Changed
                AddHandler i.Changed, AddressOf Changed
            Next
            _selectedPage = selected
            RefreshItems()
        End Sub

        ''' <summary>A group or link added after the ribbon was built needs its controls made; else the state is shown.</summary>
        Private Sub PageOrGroupChanged(sender As Object, e As EventArgs)
            For Each p As RibbonPage In Pages
                For Each g As RibbonPageGroup In p.Groups
                    If g.Box Is Nothing OrElse g.ItemLinks.Any(Function(l) l.Control Is Nothing) Then
                        Rebuild()
                        Return
                    End If
                Next
            Next
            RefreshItems()
        End Sub

        ''' <summary>Shows the current captions, visibility, enabled and checked states, and lays the groups out.</summary>
        Private Sub RefreshItems()
            If Not _built Then Return
            For Each p As RibbonPage In Pages
                If p.Tab Is Nothing Then Continue For
                p.Tab.Text = p.Text
                Dim x As Integer = 3
                For Each g As RibbonPageGroup In p.Groups
                    If g.Box Is Nothing Then Continue For
                    Dim anyShown As Boolean = False
                    For Each l As BarItemLink In g.ItemLinks
                        If l.Control Is Nothing Then Continue For
                        l.Item.UpdateControl(l.Control)
                        l.Control.Visible = Shown(l)
                        l.Control.Enabled = l.Item.Enabled
                        _tips.SetToolTip(l.Control, l.Item.ToolTipText())
                        If Shown(l) Then anyShown = True
                    Next
                    g.Box.Text = g.Text
                    g.Box.Enabled = g.Enabled
                    Dim boxShown As Boolean = g.Visible AndAlso anyShown
                    g.Box.Visible = boxShown
                    If boxShown Then
                        LayoutGroup(g)
                        g.Box.Location = New Point(x, 2)
                        x += g.Box.Width + 4
                    End If
                Next
            Next
            If _selectedPage IsNot Nothing AndAlso _selectedPage.Tab IsNot Nothing AndAlso _tabs.TabPages.Contains(_selectedPage.Tab) Then
                _tabs.SelectedTab = _selectedPage.Tab
            End If
        End Sub

        Private Shared Function Shown(l As BarItemLink) As Boolean
            Return l.Item.Visibility <> BarItemVisibility.Never
        End Function

        ''' <summary>Places a group's shown controls in columns of up to three, caption above.</summary>
        Private Shared Sub LayoutGroup(g As RibbonPageGroup)
            Const Rows As Integer = 3
            Const RowHeight As Integer = 28
            Dim top As Integer = 18
            Dim x As Integer = 6
            Dim row As Integer = 0
            Dim columnWidth As Integer = 0
            For Each l As BarItemLink In g.ItemLinks
                If l.Control Is Nothing OrElse Not Shown(l) Then Continue For
                If row = Rows Then
                    x += columnWidth + 4
                    row = 0
                    columnWidth = 0
                End If
                Dim size As Size = l.Control.GetPreferredSize(Size.Empty)
                l.Control.Bounds = New Rectangle(x, top + row * RowHeight, size.Width, Math.Min(size.Height, RowHeight - 2))
                columnWidth = Math.Max(columnWidth, size.Width)
                row += 1
            Next
            Dim captionWidth As Integer = TextRenderer.MeasureText(g.Text, g.Box.Font).Width + 16
            g.Box.Size = New Size(Math.Max(x + columnWidth + 6, captionWidth), top + Rows * RowHeight + 4)
        End Sub
    End Class

    ''' <summary>The status bar under a ribbon form: a strip with a text.</summary>
    Public Class RibbonStatusBar
        Inherits Control

        Public Sub New()
            Dock = DockStyle.Bottom
        End Sub

        Protected Overrides ReadOnly Property DefaultSize As Size
            Get
                Return New Size(600, 24)
            End Get
        End Property

        Public Property Ribbon As RibbonControl

        Protected Overrides Sub OnTextChanged(e As EventArgs)
            MyBase.OnTextChanged(e)
            Invalidate()
        End Sub

        ''' <summary>
        ''' The stub's status bar just paints its Text at a fixed offset and has no item links.
        ''' DevExpress's RibbonStatusBar shows bar item links.
        ''' </summary>
        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            TextRenderer.DrawText(e.Graphics, Text, Font, New Point(4, 4), ForeColor)
        End Sub
    End Class

    ''' <summary>The ribbon's application menu; not shown here (the application button is off).</summary>
    Public Class ApplicationMenu
        Inherits Component
        Implements ISupportInitialize

        Public Sub New(container As IContainer)
            container.Add(Me)
        End Sub

        Public Property Name As String = ""
        Public Property ShowRightPane As Boolean

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
