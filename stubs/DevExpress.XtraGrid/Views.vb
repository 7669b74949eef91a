' Stand-in for the views of DevExpress.XtraGrid (DevExpress.XtraGrid.dll): DevExpress.XtraGrid.Views.Base,
' .Views.Grid, .Views.Grid.ViewInfo and .Views.BandedGrid. A view holds the columns and options of its GridControl
' and gives its rows by row handle (the row's index among those that fit its ActiveFilterCriteria), its focus and selection, hit tests,
' layouts saved as XML (column order, visibility, width), and the events the real views raise. In a banded view
' the bands only group and order their columns.
Imports System.ComponentModel
Imports System.Xml.Linq
Imports DevExpress.Data.Filtering
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Menu
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.BandedGrid
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo

Namespace DevExpress.XtraGrid.Views.Base

    Public Enum ShowButtonModeEnum
        ShowForFocusedRow = 3
        ShowOnlyInEditor = 4
    End Enum

    Public Enum ShowFilterPanelMode
        ShowAlways = 1
        Never = 2
    End Enum

    Public MustInherit Class BaseView
        Inherits Component
        Implements ISupportInitialize

        Private _initCount As Integer

        Public Property Name As String = ""
        Public Property GridControl As GridControl

        ''' <summary>True when this is the main view of the grid that last had the focus in its form.</summary>
        Public ReadOnly Property IsFocusedView As Boolean
            Get
                Return GridControl IsNot Nothing AndAlso GridControl.MainView Is Me AndAlso GridControl.IsLastFocused()
            End Get
        End Property

        ''' <summary>Focuses the grid; the view is the focused view of its form from now on.</summary>
        Public Sub Focus()
            If GridControl IsNot Nothing Then GridControl.FocusGrid()
        End Sub

        Public MustOverride Sub SaveLayoutToXml(xmlFile As String)
        Public MustOverride Sub RestoreLayoutFromXml(xmlFile As String)

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            _initCount += 1
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            _initCount -= 1
            LayoutChanged()
        End Sub

        ''' <summary>Shows a change of the columns in the grid.</summary>
        Friend Sub LayoutChanged()
            If _initCount = 0 AndAlso GridControl IsNot Nothing AndAlso GridControl.MainView Is Me Then GridControl.SyncColumns()
        End Sub
    End Class

    Public Class FocusedRowChangedEventArgs
        Inherits EventArgs

        ''' <summary>
        ''' The previous handle is dropped in this stub, whereas DevExpress keeps it and hands it to
        ''' handlers as PrevFocusedRowHandle.
        ''' </summary>
        Public Sub New(prevFocusedRowHandle As Integer, focusedRowHandle As Integer)
            Me.FocusedRowHandle = focusedRowHandle
        End Sub

        Public ReadOnly Property FocusedRowHandle As Integer
    End Class

    ''' <summary>Arguments of CustomDrawCell: colours set in Appearance are used for the cell.</summary>
    Public Class RowCellCustomDrawEventArgs
        Inherits EventArgs

        Public Sub New(rowHandle As Integer, appearance As AppearanceObject)
            Me.RowHandle = rowHandle
            Me.Appearance = appearance
        End Sub

        Public ReadOnly Property RowHandle As Integer
        Public ReadOnly Property Appearance As AppearanceObject
    End Class

    Public Class CustomDrawEventArgs
        Inherits EventArgs

        Public Sub New(graphics As Graphics, bounds As Rectangle)
            Me.Graphics = graphics
            Me.Bounds = bounds
        End Sub

        Public ReadOnly Property Graphics As Graphics
        Public ReadOnly Property Bounds As Rectangle
    End Class

    Public Class RowCellAlignmentEventArgs
        Inherits EventArgs

        Public Property HorzAlignment As HorzAlignment
    End Class

End Namespace

Namespace DevExpress.XtraGrid.Views.Grid.ViewInfo

    Public Enum GridHitTest
        EmptyRow = 1
        RowCell = 3
        RowIndicator = 4
        Column = 5
    End Enum

    Public Class GridHitInfo
        Public Property HitPoint As Point
        Public Property HitTest As GridHitTest
        Public Property RowHandle As Integer = GridControl.InvalidRowHandle

        Public ReadOnly Property InRow As Boolean
            Get
                Return HitTest = GridHitTest.RowCell OrElse HitTest = GridHitTest.RowIndicator
            End Get
        End Property
    End Class

End Namespace

Namespace DevExpress.XtraGrid.Views.Grid

    Public Enum GridMenuType
        User = 0
        Column = 1
    End Enum

    Public Class PopupMenuShowingEventArgs
        Inherits EventArgs

        Public Sub New(menuType As GridMenuType, menu As GridViewColumnMenu)
            Me.MenuType = menuType
            Me.Menu = menu
        End Sub

        Public ReadOnly Property MenuType As GridMenuType
        Public ReadOnly Property Menu As GridViewColumnMenu
    End Class

    Public Class GridViewAppearances
        Public ReadOnly Property HeaderPanel As New AppearanceObject
        Public ReadOnly Property BandPanel As New AppearanceObject
    End Class

    Public Class GridOptionsBehavior
        Public Property Editable As Boolean = True
        Public Property [ReadOnly] As Boolean
        Public Property AllowAddRows As DefaultBoolean = DefaultBoolean.Default
        Public Property AllowDeleteRows As DefaultBoolean = DefaultBoolean.Default
        Public Property AllowFixedGroups As DefaultBoolean = DefaultBoolean.Default
        Public Property EditorShowMode As EditorShowMode
    End Class

    Public Class GridOptionsSelection
        Public Property MultiSelect As Boolean
        Public Property EnableAppearanceFocusedCell As Boolean = True
        Public Property UseIndicatorForSelection As Boolean = True
    End Class

    Public Class GridOptionsView
        Public Property ShowGroupPanel As Boolean = True
        Public Property ShowAutoFilterRow As Boolean
        Public Property EnableAppearanceEvenRow As Boolean
        Public Property ShowDetailButtons As Boolean = True
        ''' <summary>
        ''' Left at 0, which this enum gives no name, so no show-button mode is chosen by default;
        ''' in DevExpress 0 is ShowButtonModeEnum.Default.
        ''' </summary>
        Public Property ShowButtonMode As ShowButtonModeEnum
        ''' <summary>
        ''' Also left at 0, a value this enum names no member for; DevExpress calls it
        ''' ShowFilterPanelMode.Default and uses it as the starting mode.
        ''' </summary>
        Public Property ShowFilterPanelMode As ShowFilterPanelMode
    End Class

    Public Class GridOptionsCustomization
        Public Property AllowFilter As Boolean = True
        Public Property AllowGroup As Boolean = True
        Public Property AllowSort As Boolean = True
        Public Property AllowColumnMoving As Boolean = True
        Public Property AllowQuickHideColumns As Boolean = True
    End Class

    Public Class GridOptionsMenu
        Public Property EnableColumnMenu As Boolean = True
        Public Property EnableGroupPanelMenu As Boolean = True
        Public Property EnableFooterMenu As Boolean = True
    End Class

    Public Class GridOptionsFilter
        Public Property AllowAutoFilterConditionChange As DefaultBoolean = DefaultBoolean.Default
        Public Property AllowColumnMRUFilterList As Boolean = True
    End Class

    Public Class GridOptionsDetail
        Public Property EnableMasterViewMode As Boolean = True
    End Class

    Public Class GridView
        Inherits BaseView

        Public Sub New()
            Columns = New GridColumnCollection(Me)
        End Sub

        Public ReadOnly Property Columns As GridColumnCollection
        Public ReadOnly Property SortInfo As New List(Of GridColumnSortInfo)
        Public ReadOnly Property Appearance As New GridViewAppearances
        Public ReadOnly Property OptionsBehavior As New GridOptionsBehavior
        Public ReadOnly Property OptionsSelection As New GridOptionsSelection
        Public ReadOnly Property OptionsView As New GridOptionsView
        Public ReadOnly Property OptionsCustomization As New GridOptionsCustomization
        Public ReadOnly Property OptionsMenu As New GridOptionsMenu
        Public ReadOnly Property OptionsFilter As New GridOptionsFilter
        Public ReadOnly Property OptionsDetail As New GridOptionsDetail
        Public ReadOnly Property DataSource As Object
            Get
                If GridControl Is Nothing Then Return Nothing
                Return GridControl.DataSource
            End Get
        End Property

        Private _filter As CriteriaOperator

        ''' <summary>The filter as text: setting it sets ActiveFilterCriteria.</summary>
        Public WriteOnly Property ActiveFilterString As String
            Set(value As String)
                ' Write-only in this stub; in DevExpress ActiveFilterString can also be read,
                ' giving the current filter back as text.
                ActiveFilterCriteria = CriteriaOperator.Parse(value)
            End Set
        End Property

        ''' <summary>The rows shown are those that fit it.</summary>
        Public Property ActiveFilterCriteria As CriteriaOperator
            Get
                Return _filter
            End Get
            Set(value As CriteriaOperator)
                If value Is _filter Then Return
                _filter = value
                RefreshData()
            End Set
        End Property

        Public Event FocusedRowChanged As EventHandler(Of FocusedRowChangedEventArgs)
        Public Event SelectionChanged As EventHandler(Of DevExpress.Data.SelectionChangedEventArgs)
        Public Event MouseDown As MouseEventHandler
        Public Event MouseMove As MouseEventHandler
        Public Event KeyDown As KeyEventHandler
        Public Event LostFocus As EventHandler
        Public Event ShownEditor As EventHandler
        Public Event PopupMenuShowing As EventHandler(Of PopupMenuShowingEventArgs)
        Public Event CustomDrawCell As EventHandler(Of RowCellCustomDrawEventArgs)
        Public Event CustomDrawEmptyForeground As EventHandler(Of CustomDrawEventArgs)
        Public Event RowCellDefaultAlignment As EventHandler(Of RowCellAlignmentEventArgs)

#Region "Rows"

        Public ReadOnly Property RowCount As Integer
            Get
                If GridControl Is Nothing Then Return 0
                Return GridControl.ListCount
            End Get
        End Property

        Public Function GetRow(rowHandle As Integer) As Object
            If GridControl Is Nothing Then Return Nothing
            Return GridControl.GetRowObject(rowHandle)
        End Function

        Public Function GetFocusedRow() As Object
            Return GetRow(FocusedRowHandle)
        End Function

        Public Property FocusedRowHandle As Integer
            Get
                If GridControl Is Nothing Then Return GridControl.InvalidRowHandle
                Return GridControl.FocusedRow
            End Get
            Set(value As Integer)
                If GridControl IsNot Nothing Then GridControl.FocusCell(value, -1)
            End Set
        End Property

        Public Property FocusedColumn As GridColumn
            Get
                If GridControl Is Nothing Then Return Nothing
                Return GridControl.ColumnOf(GridControl.CurrentCellAddress.X)
            End Get
            Set(value As GridColumn)
                Dim g As GridControl = GridControl
                If g Is Nothing OrElse value Is Nothing OrElse value.GridColumnControl Is Nothing OrElse Not value.GridColumnControl.Visible Then Return
                If g.CurrentCellAddress.Y >= 0 AndAlso g.CurrentCellAddress.X <> value.GridColumnControl.Index Then
                    ' Moving the current cell selects its row alone: the selection is kept.
                    g.KeepFocus(Sub() g.CurrentCell = g.Rows(g.CurrentCellAddress.Y).Cells(value.GridColumnControl.Index))
                End If
            End Set
        End Property

        Public Sub MoveLastVisible()
            FocusedRowHandle = RowCount - 1
        End Sub

        Public Sub RefreshRow(rowHandle As Integer)
            If GridControl IsNot Nothing AndAlso rowHandle >= 0 AndAlso rowHandle < GridControl.RowCount Then GridControl.InvalidateRow(rowHandle)
        End Sub

        Public Sub RefreshData()
            If GridControl IsNot Nothing Then GridControl.RefreshRows()
        End Sub

        Public Sub ClearSorting()
            ' Only empties the SortInfo list and re-sorts nothing, whereas DevExpress ClearSorting
            ' removes every column's sort and shows the rows in data source order again.
            SortInfo.Clear()
        End Sub

#End Region

#Region "Selection"

        Public Function GetSelectedRows() As Integer()
            If GridControl Is Nothing Then Return New Integer() {}
            Return GridControl.SelectedRowHandles()
        End Function

        Public ReadOnly Property SelectedRowsCount As Integer
            Get
                Return GetSelectedRows().Length
            End Get
        End Property

        Public Function IsRowSelected(rowHandle As Integer) As Boolean
            Return Array.IndexOf(GetSelectedRows(), rowHandle) >= 0
        End Function

        Public Sub SelectRow(rowHandle As Integer)
            Dim g As GridControl = GridControl
            If g Is Nothing OrElse rowHandle < 0 OrElse rowHandle >= g.RowCount Then Return
            If Not g.MultiSelect Then
                FocusedRowHandle = rowHandle
            Else
                g.Rows(rowHandle).Selected = True
            End If
        End Sub

#End Region

        ''' <summary>
        ''' Only cells, row headers, column headers and the empty client area are told apart here,
        ''' and a header hit carries no column or row; DevExpress distinguishes many more areas and
        ''' reports which column was hit.
        ''' </summary>
        Public Function CalcHitInfo(pt As Point) As GridHitInfo
            Dim info As New GridHitInfo With {.HitPoint = pt}
            Dim g As GridControl = GridControl
            If g Is Nothing Then Return info
            Dim hit As DataGridView.HitTestInfo = g.HitTest(pt.X, pt.Y)
            Select Case hit.Type
                Case DataGridViewHitTestType.Cell
                    info.HitTest = GridHitTest.RowCell
                    info.RowHandle = hit.RowIndex
                Case DataGridViewHitTestType.RowHeader
                    info.HitTest = GridHitTest.RowIndicator
                    info.RowHandle = hit.RowIndex
                Case DataGridViewHitTestType.ColumnHeader
                    info.HitTest = GridHitTest.Column
                Case DataGridViewHitTestType.None
                    If g.ClientRectangle.Contains(pt) Then info.HitTest = GridHitTest.EmptyRow
            End Select
            Return info
        End Function

#Region "Columns and layout"

        ''' <summary>The columns the grid shows, in order: visible ones by VisibleIndex, then those without one in collection order.</summary>
        Friend Overridable Function GetColumnsInOrder() As List(Of GridColumn)
            Return (From c As GridColumn In Columns Where c.Visible
                    Order By If(c.VisibleIndex >= 0, c.VisibleIndex, Integer.MaxValue), Columns.IndexOf(c)).ToList()
        End Function

        ''' <summary>
        ''' Only name, field name, position and width are written, in an element format of this
        ''' stub's own; a DevExpress layout file holds far more settings in a different structure,
        ''' so files from the two are not interchangeable.
        ''' </summary>
        Public Overrides Sub SaveLayoutToXml(xmlFile As String)
            Dim shown As List(Of GridColumn) = GetColumnsInOrder()
            Dim root As New XElement("GridLayout")
            For Each c As GridColumn In Columns
                root.Add(New XElement("Column",
                                      New XAttribute("Name", c.Name),
                                      New XAttribute("FieldName", c.FieldName),
                                      New XAttribute("VisibleIndex", shown.IndexOf(c)),
                                      New XAttribute("Width", c.Width)))
            Next
            root.Save(xmlFile)
        End Sub

        Public Overrides Sub RestoreLayoutFromXml(xmlFile As String)
            Dim root As XElement = XElement.Load(xmlFile)
            For Each e As XElement In root.Elements("Column")
                Dim c As GridColumn = Columns.ColumnByName(CStr(e.Attribute("Name")))
                If c Is Nothing Then c = Columns.ColumnByFieldName(CStr(e.Attribute("FieldName")))
                If c IsNot Nothing Then c.SetLayout(CInt(e.Attribute("VisibleIndex")), CInt(e.Attribute("Width")))
            Next
            LayoutChanged()
        End Sub

#End Region

#Region "Editing"

        Public ReadOnly Property ActiveEditor As BaseEdit
            Get
                If GridControl Is Nothing Then Return Nothing
                Return GridControl.ActiveEditor
            End Get
        End Property

        Public Sub PostEditor()
            If GridControl IsNot Nothing Then GridControl.PostEditor()
        End Sub

        Friend Function CanEdit(c As GridColumn) As Boolean
            Return OptionsBehavior.Editable AndAlso Not OptionsBehavior.ReadOnly AndAlso c.OptionsColumn.AllowEdit AndAlso
                c.OptionsColumn.AllowFocus AndAlso Not c.OptionsColumn.ReadOnly
        End Function

#End Region

#Region "Events"

        ''' <summary>Raises PopupMenuShowing for a right click (the menus hold no commands here, so none shows).</summary>
        Friend Sub ShowMenu(pt As Point)
            Dim e As PopupMenuShowingEventArgs
            If CalcHitInfo(pt).HitTest = GridHitTest.Column Then
                If Not OptionsMenu.EnableColumnMenu Then Return
                e = New PopupMenuShowingEventArgs(GridMenuType.Column, New GridViewColumnMenu())
            Else
                e = New PopupMenuShowingEventArgs(GridMenuType.User, Nothing)
            End If
            RaiseEvent PopupMenuShowing(Me, e)
        End Sub

        Friend Sub RaiseFocusedRowChanged(e As FocusedRowChangedEventArgs)
            RaiseEvent FocusedRowChanged(Me, e)
        End Sub

        Friend Sub RaiseSelectionChanged(e As DevExpress.Data.SelectionChangedEventArgs)
            RaiseEvent SelectionChanged(Me, e)
        End Sub

        Friend Sub RaiseMouseDown(e As MouseEventArgs)
            RaiseEvent MouseDown(Me, e)
        End Sub

        Friend Sub RaiseMouseMove(e As MouseEventArgs)
            RaiseEvent MouseMove(Me, e)
        End Sub

        Friend Sub RaiseKeyDown(e As KeyEventArgs)
            RaiseEvent KeyDown(Me, e)
        End Sub

        Friend Sub RaiseLostFocus(e As EventArgs)
            RaiseEvent LostFocus(Me, e)
        End Sub

        Friend Sub RaiseShownEditor(e As EventArgs)
            RaiseEvent ShownEditor(Me, e)
        End Sub

        Friend Sub RaiseCustomDrawCell(e As RowCellCustomDrawEventArgs)
            RaiseEvent CustomDrawCell(Me, e)
        End Sub

        Friend Sub RaiseCustomDrawEmptyForeground(e As CustomDrawEventArgs)
            RaiseEvent CustomDrawEmptyForeground(Me, e)
        End Sub

        Friend Sub RaiseRowCellDefaultAlignment(e As RowCellAlignmentEventArgs)
            RaiseEvent RowCellDefaultAlignment(Me, e)
        End Sub

#End Region

    End Class

End Namespace

Namespace DevExpress.XtraGrid.Views.BandedGrid

    Public Class BandedGridColumn
        Inherits GridColumn

        ''' <summary>
        ''' RowIndex and AutoFillDown are only stored: nothing in this stub stacks a column under
        ''' another or stretches it down a band, as AdvBandedGridView does.
        ''' </summary>
        Public Property RowIndex As Integer
        Public Property AutoFillDown As Boolean
        Public Property ShowButtonMode As ShowButtonModeEnum
    End Class

    ''' <summary>A band: a caption over a group of columns, placed by VisibleIndex.</summary>
    Public Class GridBand
        Public Property Caption As String = ""
        Public Property ToolTip As String = ""
        Public Property VisibleIndex As Integer = -1
        Public ReadOnly Property Columns As New List(Of BandedGridColumn)
    End Class

    Public Class GridBandCollection
        Inherits System.Collections.ObjectModel.Collection(Of GridBand)

        Public Sub AddRange(bands As GridBand())
            For Each b As GridBand In bands
                Add(b)
            Next
        End Sub
    End Class

    Public Class AdvBandedGridView
        Inherits DevExpress.XtraGrid.Views.Grid.GridView

        Public ReadOnly Property Bands As New GridBandCollection

        ''' <summary>Only the columns of a band show: bands by VisibleIndex, each band's visible columns in its order.</summary>
        Friend Overrides Function GetColumnsInOrder() As List(Of GridColumn)
            Dim result As New List(Of GridColumn)
            Dim bandOrder = From b As GridBand In Bands
                            Order By If(b.VisibleIndex >= 0, b.VisibleIndex, Integer.MaxValue), Bands.IndexOf(b)
            For Each b As GridBand In bandOrder
                result.AddRange(From c As BandedGridColumn In b.Columns Where c.Visible AndAlso Columns.Contains(c)
                                Order By If(c.VisibleIndex >= 0, c.VisibleIndex, Integer.MaxValue), b.Columns.IndexOf(c)
                                Select CType(c, GridColumn))
            Next
            Return result
        End Function
    End Class

End Namespace
