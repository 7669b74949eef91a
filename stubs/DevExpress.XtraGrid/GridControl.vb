' Stand-in for DevExpress.XtraGrid.GridControl (DevExpress.XtraGrid.dll), built on a Windows Forms DataGridView
' in virtual mode. It shows its MainView's visible columns over its DataSource (an IList, an IListSource such as a
' DataTable, an XPCollection through IList/IBindingList/ITypedList), reading each field, dotted paths too, through
' PropertyDescriptors. A row handle is the row's index among the list's items that fit the view's ActiveFilterCriteria
' (evaluated as XPO evaluates criteria), the index in the list where it has none. Mouse, keyboard, focus and paint events are
' handed to the MainView, which raises the events the real grid's views raise; a column's ColumnEdit shows its
' editor over the cell, and the value is written back to the row.
Imports System.ComponentModel
Imports System.Runtime.CompilerServices
Imports DevExpress.Data.Filtering
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid

Namespace DevExpress.XtraGrid

    Public Enum ColumnSortMode
        DisplayText = 2
    End Enum

    ''' <summary>A node of the grid's level tree (master-detail relations; not shown here).</summary>
    Public Class GridLevelNode
        Public Property RelationName As String = ""
        Public ReadOnly Property Nodes As New List(Of GridLevelNode)
    End Class

    Public Class GridControl
        Inherits DataGridView
        Implements ISupportInitialize

        Public Const InvalidRowHandle As Integer = Integer.MinValue

        ' The grid of each form that last had the focus (a view is the focused view while its grid is that one).
        Private Shared ReadOnly LastFocused As New ConditionalWeakTable(Of Form, GridControl)

        Private _dataSource As Object
        Private _list As IList
        Private _bindingList As IBindingList
        ' The list indexes of the rows shown, where the view has a filter.
        Private _shown As List(Of Integer)
        Private _view As BaseView
        Private _initCount As Integer
        Private _updateCount As Integer
        Private _syncing As Boolean
        ' > 0 while the DataGridView handles input; focus and selection changes are reported when it is done.
        Private _inInput As Integer
        Private _lastFocusedRow As Integer = InvalidRowHandle
        Private _lastSelection As Integer() = {}
        ' A plain click on a row of a multiple selection keeps the selection (for a drag) until the mouse is released.
        Private _pendingRow As Integer = -1
        Private _pendingColumn As Integer = -1
        Private _clickOnFocusedCell As Boolean
        Private _editor As BaseEdit
        Private _editRow As Integer
        Private _editColumn As GridColumn
        Private _inListChanged As Boolean
        Private _rowEdited As Boolean
        Private _showingEditor As Boolean
        Private _editStartValue As Object
        ' The list's own (ITypedList) descriptors of the fields asked for, Nothing where it has none.
        Private ReadOnly _typedFields As New Dictionary(Of String, PropertyDescriptor)

        Public Sub New()
            VirtualMode = True
            AllowUserToAddRows = False
            AllowUserToDeleteRows = False
            AllowUserToResizeRows = False
            SelectionMode = DataGridViewSelectionMode.FullRowSelect
            MultiSelect = False
            EditMode = DataGridViewEditMode.EditProgrammatically
            RowHeadersWidth = 24
            BackgroundColor = SystemColors.Window
        End Sub

        Public Shadows Property DataSource As Object
            Get
                Return _dataSource
            End Get
            Set(value As Object)
                _dataSource = value
                Rebind()
            End Set
        End Property

        Public Property MainView As BaseView
            Get
                Return _view
            End Get
            Set(value As BaseView)
                _view = value
                If value IsNot Nothing Then value.GridControl = Me
                Rebind()
            End Set
        End Property

        Public Property MenuManager As Object
        Public Property ShowOnlyPredefinedDetails As Boolean
        Public ReadOnly Property RepositoryItems As New RepositoryItemCollection
        Public ReadOnly Property ViewCollection As New List(Of BaseView)
        Public ReadOnly Property LevelTree As New GridLevelNode

        Public Sub BeginUpdate()
            _updateCount += 1
        End Sub

        Public Sub EndUpdate()
            _updateCount -= 1
            Rebind()
        End Sub

        ''' <summary>Makes the view's columns (from the data source when the view has none) and loads the rows.</summary>
        Public Sub ForceInitialize()
            SyncColumns()
        End Sub

        Private Sub BeginInit() Implements ISupportInitialize.BeginInit
            _initCount += 1
        End Sub

        Private Sub EndInit() Implements ISupportInitialize.EndInit
            _initCount -= 1
            Rebind()
        End Sub

        Private ReadOnly Property View As GridView
            Get
                Return TryCast(_view, GridView)
            End Get
        End Property

#Region "Data"

        ''' <summary>Takes the list from DataSource and loads its rows, focusing the first.</summary>
        Private Sub Rebind()
            If _initCount > 0 OrElse _updateCount > 0 Then Return
            HideEditor()
            If _bindingList IsNot Nothing Then RemoveHandler _bindingList.ListChanged, AddressOf ListChanged
            _list = Nothing
            If TypeOf _dataSource Is IListSource Then
                _list = CType(_dataSource, IListSource).GetList()
            Else
                _list = TryCast(_dataSource, IList)
            End If
            _bindingList = TryCast(_list, IBindingList)
            If _bindingList IsNot Nothing Then AddHandler _bindingList.ListChanged, AddressOf ListChanged
            _typedFields.Clear()
            SyncColumns()
            ReloadRows(0)
        End Sub

        Friend ReadOnly Property ListCount As Integer
            Get
                If _list Is Nothing Then Return 0
                If _shown IsNot Nothing Then Return _shown.Count
                Return _list.Count
            End Get
        End Property

        Friend Function GetRowObject(rowHandle As Integer) As Object
            If rowHandle < 0 OrElse rowHandle >= ListCount Then Return Nothing
            Return _list(If(_shown Is Nothing, rowHandle, _shown(rowHandle)))
        End Function

        ''' <summary>Takes the rows that fit the view's ActiveFilterCriteria (all of them where it has none).</summary>
        Private Sub ApplyFilter()
            Dim criteria As CriteriaOperator = If(View Is Nothing, Nothing, View.ActiveFilterCriteria)
            _shown = Nothing
            If criteria IsNot Nothing AndAlso _list IsNot Nothing Then _shown = Enumerable.Range(0, _list.Count).Where(Function(i) criteria.Fit(_list(i))).ToList()
        End Sub

        ''' <summary>The row handle of an index in the list; -1 for an item the filter leaves out.</summary>
        Private Function RowHandleOf(listIndex As Integer) As Integer
            If _shown Is Nothing Then Return listIndex
            Return _shown.IndexOf(listIndex)
        End Function

        ''' <summary>Reloads all rows and focuses (and selects) the row focusRow, or the last row.</summary>
        Private Sub ReloadRows(focusRow As Integer)
            If _initCount > 0 OrElse _updateCount > 0 Then Return
            HideEditor()
            ApplyFilter()
            Dim n As Integer = If(ColumnCount = 0, 0, ListCount)
            AsInput(Sub()
                        RowCount = 0
                        RowCount = n
                        If n > 0 Then FocusCell(Math.Max(0, Math.Min(focusRow, n - 1)), -1)
                    End Sub)
        End Sub

        Private Sub ListChanged(sender As Object, e As ListChangedEventArgs)
            If InvokeRequired Then
                BeginInvoke(New ListChangedEventHandler(AddressOf ListChanged), sender, e)
                Return
            End If
            _inListChanged = True
            Try
                HandleListChange(e)
            Finally
                _inListChanged = False
            End Try
        End Sub

        Private Sub HandleListChange(e As ListChangedEventArgs)
            Select Case e.ListChangedType
                Case ListChangedType.ItemChanged
                    Dim row As Integer = RowHandleOf(e.NewIndex)
                    If row >= 0 AndAlso row < RowCount Then InvalidateRow(row)
                Case ListChangedType.ItemAdded, ListChangedType.ItemDeleted
                    If _initCount > 0 OrElse _updateCount > 0 OrElse ColumnCount = 0 Then Return
                    HideEditor()
                    ApplyFilter()
                    Dim row As Integer = RowHandleOf(e.NewIndex)
                    AsInput(Sub()
                                RowCount = ListCount
                                If e.ListChangedType = ListChangedType.ItemAdded AndAlso row >= 0 AndAlso row < RowCount Then
                                    FocusCell(row, -1)
                                ElseIf CurrentCell Is Nothing AndAlso RowCount > 0 Then
                                    FocusCell(Math.Max(0, Math.Min(row, RowCount - 1)), -1)
                                End If
                                Invalidate()
                            End Sub)
                Case ListChangedType.PropertyDescriptorAdded, ListChangedType.PropertyDescriptorChanged, ListChangedType.PropertyDescriptorDeleted
                    _typedFields.Clear()
                    Invalidate()
                Case Else
                    ReloadRows(CurrentCellAddress.Y)
            End Select
        End Sub

        ''' <summary>Re-reads the rows of the list, keeping the focused row.</summary>
        Friend Sub RefreshRows()
            ReloadRows(CurrentCellAddress.Y)
        End Sub

        ''' <summary>The value of a field (a property name or a dotted path) of a row object.</summary>
        Friend Function GetFieldValue(row As Object, fieldName As String) As Object
            If row Is Nothing OrElse String.IsNullOrEmpty(fieldName) Then Return Nothing
            Dim pd As PropertyDescriptor = Nothing
            Dim owner As Object = FindField(row, fieldName, pd)
            If pd Is Nothing OrElse owner Is Nothing Then Return Nothing
            Return pd.GetValue(owner)
        End Function

        ''' <summary>Writes a field of a row object, converting the value to the field's type. A row that is an
        ''' IEditableObject is told BeginEdit first and, with endEdit, EndEdit after (as when its edit is done).</summary>
        Friend Sub SetFieldValue(row As Object, fieldName As String, value As Object, endEdit As Boolean)
            Dim pd As PropertyDescriptor = Nothing
            Dim owner As Object = FindField(row, fieldName, pd)
            If pd Is Nothing OrElse owner Is Nothing OrElse pd.IsReadOnly Then Return
            Dim t As Type = If(Nullable.GetUnderlyingType(pd.PropertyType), pd.PropertyType)
            If value Is DBNull.Value OrElse (TypeOf value Is String AndAlso CStr(value) = "" AndAlso t IsNot GetType(String)) Then value = Nothing
            If value IsNot Nothing AndAlso Not t.IsInstanceOfType(value) Then
                If pd.Converter IsNot Nothing AndAlso pd.Converter.CanConvertFrom(value.GetType()) Then
                    value = pd.Converter.ConvertFrom(value)
                Else
                    value = Convert.ChangeType(value, t)
                End If
            End If
            If value Is Nothing AndAlso TypeOf row Is DataRowView Then value = DBNull.Value
            Dim editable As IEditableObject = TryCast(row, IEditableObject)
            If editable IsNot Nothing Then editable.BeginEdit()
            pd.SetValue(owner, value)
            If editable IsNot Nothing AndAlso endEdit Then editable.EndEdit()
        End Sub

        ' Walks a dotted path: returns the object that holds the last part and, in pd, that part's descriptor.
        Private Function FindField(row As Object, fieldName As String, ByRef pd As PropertyDescriptor) As Object
            Dim typed As ITypedList = TryCast(_list, ITypedList)
            If typed IsNot Nothing Then
                If Not _typedFields.TryGetValue(fieldName, pd) Then
                    pd = typed.GetItemProperties(Nothing).Find(fieldName, True)
                    _typedFields(fieldName) = pd
                End If
                If pd IsNot Nothing Then Return row
            End If
            Dim parts As String() = fieldName.Split("."c)
            Dim owner As Object = row
            For i As Integer = 0 To parts.Length - 1
                pd = TypeDescriptor.GetProperties(owner).Find(parts(i), True)
                If pd Is Nothing Then Return Nothing
                If i = parts.Length - 1 Then Return owner
                owner = pd.GetValue(owner)
                If owner Is Nothing OrElse owner Is DBNull.Value Then
                    pd = Nothing
                    Return Nothing
                End If
            Next
            Return Nothing
        End Function

        ''' <summary>The field names of the list's items (for a view that has no columns).</summary>
        Friend Function GetFieldNames() As List(Of String)
            Dim names As New List(Of String)
            Dim props As PropertyDescriptorCollection = Nothing
            If TypeOf _list Is ITypedList Then
                props = CType(_list, ITypedList).GetItemProperties(Nothing)
            ElseIf ListCount > 0 Then
                props = TypeDescriptor.GetProperties(_list(0))
            End If
            If props IsNot Nothing Then
                For Each p As PropertyDescriptor In props
                    If p.IsBrowsable Then names.Add(p.Name)
                Next
            End If
            Return names
        End Function

        Protected Overrides Sub OnCellValueNeeded(e As DataGridViewCellValueEventArgs)
            MyBase.OnCellValueNeeded(e)
            Dim c As GridColumn = ColumnOf(e.ColumnIndex)
            If c IsNot Nothing Then e.Value = GetFieldValue(GetRowObject(e.RowIndex), c.FieldName)
        End Sub

        Protected Overrides Sub OnCellValuePushed(e As DataGridViewCellValueEventArgs)
            MyBase.OnCellValuePushed(e)
            Dim c As GridColumn = ColumnOf(e.ColumnIndex)
            If c IsNot Nothing Then SetFieldValue(GetRowObject(e.RowIndex), c.FieldName, e.Value, True)
        End Sub

        Protected Overrides Sub OnDataError(displayErrorDialogIfNoHandler As Boolean, e As DataGridViewDataErrorEventArgs)
            MyBase.OnDataError(False, e)
        End Sub

#End Region

#Region "Columns"

        Friend Function ColumnOf(columnIndex As Integer) As GridColumn
            If columnIndex < 0 OrElse columnIndex >= ColumnCount Then Return Nothing
            Return TryCast(Columns(columnIndex).Tag, GridColumn)
        End Function

        ''' <summary>Shows the view's visible columns in order: the grid's n-th column shows the view's n-th visible column.</summary>
        Friend Sub SyncColumns()
            Dim v As GridView = View
            If v Is Nothing OrElse _initCount > 0 OrElse _updateCount > 0 OrElse _syncing Then Return
            _syncing = True
            Try
                If v.Columns.Count = 0 Then
                    For Each name As String In GetFieldNames()
                        v.Columns.Add(New GridColumn With {.FieldName = name, .Name = "col" & name, .Visible = True})
                    Next
                End If
                Dim shown As List(Of GridColumn) = v.GetColumnsInOrder()
                For Each c As GridColumn In v.Columns
                    c.GridColumnControl = Nothing
                Next
                While ColumnCount > shown.Count
                    Columns.RemoveAt(ColumnCount - 1)
                End While
                While ColumnCount < shown.Count
                    Columns.Add(New DataGridViewTextBoxColumn With {.SortMode = DataGridViewColumnSortMode.NotSortable})
                End While
                For i As Integer = 0 To shown.Count - 1
                    Dim col As DataGridViewColumn = Columns(i)
                    col.Tag = shown(i)
                    shown(i).GridColumnControl = col
                    col.HeaderText = shown(i).GetCaption()
                    col.ToolTipText = shown(i).ToolTip
                    col.Width = Math.Max(5, shown(i).Width)
                Next
                MultiSelect = v.OptionsSelection.MultiSelect
            Finally
                _syncing = False
            End Try
            Invalidate()
            If RowCount <> If(ColumnCount = 0, 0, ListCount) Then ReloadRows(CurrentCellAddress.Y) Else NotifyChanges()
        End Sub

        Protected Overrides Sub OnColumnWidthChanged(e As DataGridViewColumnEventArgs)
            MyBase.OnColumnWidthChanged(e)
            Dim c As GridColumn = TryCast(e.Column.Tag, GridColumn)
            If Not _syncing AndAlso c IsNot Nothing Then c.SetLayout(c.VisibleIndex, e.Column.Width)
        End Sub

#End Region

#Region "Focus and selection"

        Friend ReadOnly Property FocusedRow As Integer
            Get
                Dim r As Integer = CurrentCellAddress.Y
                If r < 0 OrElse r >= RowCount Then Return InvalidRowHandle
                Return r
            End Get
        End Property

        ''' <summary>Makes a cell current (column -1: the first shown) and its row the only selected one.</summary>
        Friend Sub FocusCell(row As Integer, column As Integer)
            If row < 0 OrElse row >= RowCount Then Return
            If ColumnCount = 0 Then Return
            If column < 0 OrElse column >= ColumnCount Then column = Math.Max(0, CurrentCellAddress.X)
            AsInput(Sub()
                        CurrentCell = Rows(row).Cells(column)
                        ClearSelection()
                        Rows(row).Selected = True
                    End Sub)
        End Sub

        Friend Function SelectedRowHandles() As Integer()
            Dim list As New List(Of Integer)
            For Each r As DataGridViewRow In SelectedRows
                list.Add(r.Index)
            Next
            If list.Count = 0 AndAlso Not MultiSelect AndAlso FocusedRow >= 0 Then list.Add(FocusedRow)
            list.Sort()
            Return list.ToArray()
        End Function

        ''' <summary>Raises the view's FocusedRowChanged and SelectionChanged for what changed since the last call.</summary>
        Friend Sub NotifyChanges()
            If _inInput > 0 OrElse _syncing Then Return
            Dim v As GridView = View
            If v Is Nothing Then Return
            Dim focused As Integer = FocusedRow
            Dim selection As Integer() = SelectedRowHandles()
            If focused <> _lastFocusedRow Then
                Dim previous As Integer = _lastFocusedRow
                _lastFocusedRow = focused
                SyncCurrencyManager(focused)
                v.RaiseFocusedRowChanged(New FocusedRowChangedEventArgs(previous, focused))
            End If
            If Not selection.SequenceEqual(_lastSelection) Then
                _lastSelection = selection
                v.RaiseSelectionChanged(New DevExpress.Data.SelectionChangedEventArgs())
            End If
        End Sub

        ' Keeps the position of the data source's CurrencyManager in the form (which a DataNavigator uses) on the
        ' focused row's item; a change of the list itself moves that position by itself.
        Private Sub SyncCurrencyManager(row As Integer)
            Dim f As Form = FindForm()
            If row < 0 OrElse _dataSource Is Nothing OrElse f Is Nothing OrElse _inListChanged Then Return
            Try
                If _shown IsNot Nothing Then row = _shown(row)
                Dim cm As CurrencyManager = TryCast(f.BindingContext(_dataSource), CurrencyManager)
                If cm IsNot Nothing AndAlso row < cm.Count AndAlso cm.Position <> row Then cm.Position = row
            Catch ex As Exception
            End Try
        End Sub

        ' The DataGridView moves its current cell when its handle is made or its binding context changes: the focus
        ' and selection are put back as they were.
        Protected Overrides Sub OnHandleCreated(e As EventArgs)
            KeepFocus(Sub() MyBase.OnHandleCreated(e))
        End Sub

        ' Mono keeps the offset that a row was scrolled to while the grid was too small to show it (as it is
        ' before its form's layout): once every row fits, the rows are loaded again, keeping focus and selection.
        Protected Overrides Sub OnSizeChanged(e As EventArgs)
            MyBase.OnSizeChanged(e)
            Dim room As Integer = ClientSize.Height - If(ColumnHeadersVisible, ColumnHeadersHeight, 0) - If(HorizontalScrollBar.Visible, HorizontalScrollBar.Height, 0)
            If VerticalScrollingOffset > 0 AndAlso Rows.GetRowsHeight(DataGridViewElementStates.Visible) <= room Then
                Dim n As Integer = RowCount
                KeepFocus(Sub()
                              RowCount = 0
                              RowCount = n
                          End Sub)
            End If
        End Sub

        Protected Overrides Sub OnBindingContextChanged(e As EventArgs)
            KeepFocus(Sub() MyBase.OnBindingContextChanged(e))
        End Sub

        Friend Sub KeepFocus(action As Action)
            Dim row As Integer = CurrentCellAddress.Y
            Dim selection As Integer() = SelectedRowHandles()
            AsInput(Sub()
                        action()
                        If row >= 0 AndAlso row < RowCount AndAlso ColumnCount > 0 Then
                            If CurrentCellAddress.Y <> row Then CurrentCell = Rows(row).Cells(Math.Max(0, CurrentCellAddress.X))
                            ClearSelection()
                            For Each r As Integer In selection
                                If r < RowCount Then Rows(r).Selected = True
                            Next
                        End If
                    End Sub)
        End Sub

        ''' <summary>Runs an action that may move the focus or selection (as the DataGridView's input does), then reports what changed.</summary>
        Private Sub AsInput(action As Action)
            _inInput += 1
            Try
                action()
            Finally
                _inInput -= 1
            End Try
            NotifyChanges()
        End Sub

        Protected Overrides Sub OnCurrentCellChanged(e As EventArgs)
            MyBase.OnCurrentCellChanged(e)
            If _editor IsNot Nothing AndAlso (CurrentCellAddress.Y <> _editRow OrElse ColumnOf(CurrentCellAddress.X) IsNot _editColumn) Then CloseEditor()
            NotifyChanges()
        End Sub

        Protected Overrides Sub OnSelectionChanged(e As EventArgs)
            MyBase.OnSelectionChanged(e)
            NotifyChanges()
        End Sub

        ''' <summary>Whether this grid is the one of its form that last had the focus.</summary>
        Friend Function IsLastFocused() As Boolean
            If ContainsFocus Then Return True
            Dim f As Form = FindForm()
            Dim g As GridControl = Nothing
            Return f IsNot Nothing AndAlso LastFocused.TryGetValue(f, g) AndAlso g Is Me
        End Function

        Protected Overrides Sub OnEnter(e As EventArgs)
            MyBase.OnEnter(e)
            SetLastFocused()
        End Sub

        Friend Sub FocusGrid()
            Focus()
            SetLastFocused()
        End Sub

        Private Sub SetLastFocused()
            Dim f As Form = FindForm()
            If f IsNot Nothing Then
                LastFocused.Remove(f)
                LastFocused.Add(f, Me)
            End If
        End Sub

        Protected Overrides Sub OnLeave(e As EventArgs)
            MyBase.OnLeave(e)
            If View IsNot Nothing Then View.RaiseLostFocus(EventArgs.Empty)
        End Sub

#End Region

#Region "Mouse and keyboard"

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            Dim hit As HitTestInfo = HitTest(e.X, e.Y)
            _clickOnFocusedCell = hit.Type = DataGridViewHitTestType.Cell AndAlso hit.RowIndex = CurrentCellAddress.Y AndAlso
                hit.ColumnIndex = CurrentCellAddress.X AndAlso ModifierKeys = Keys.None AndAlso _editor Is Nothing
            Dim args As New DXMouseEventArgs(e.Button, e.Clicks, e.X, e.Y, e.Delta)
            If View IsNot Nothing Then View.RaiseMouseDown(args)
            If args.Handled Then Return
            _pendingRow = -1
            If e.Button = MouseButtons.Left AndAlso ModifierKeys = Keys.None AndAlso hit.Type = DataGridViewHitTestType.Cell AndAlso
                SelectedRows.Count > 1 AndAlso Rows(hit.RowIndex).Selected Then
                _pendingRow = hit.RowIndex
                _pendingColumn = hit.ColumnIndex
                Focus()
                Return
            End If
            AsInput(Sub() MyBase.OnMouseDown(e))
        End Sub

        Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
            Dim args As New DXMouseEventArgs(e.Button, e.Clicks, e.X, e.Y, e.Delta)
            If View IsNot Nothing Then View.RaiseMouseMove(args)
            ' After a drag started by the view's handler the button is up and the press is over.
            If Control.MouseButtons = MouseButtons.None Then _pendingRow = -1
            If args.Handled OrElse _pendingRow >= 0 Then Return
            AsInput(Sub() MyBase.OnMouseMove(e))
        End Sub

        Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
            If _pendingRow >= 0 Then
                Dim row As Integer = _pendingRow
                _pendingRow = -1
                FocusCell(row, _pendingColumn)
            End If
            AsInput(Sub() MyBase.OnMouseUp(e))
            Dim hit As HitTestInfo = HitTest(e.X, e.Y)
            If e.Button = MouseButtons.Left AndAlso _clickOnFocusedCell AndAlso hit.Type = DataGridViewHitTestType.Cell AndAlso
                hit.RowIndex = CurrentCellAddress.Y AndAlso hit.ColumnIndex = CurrentCellAddress.X Then
                ShowEditor()
            ElseIf e.Button = MouseButtons.Right AndAlso View IsNot Nothing Then
                View.ShowMenu(e.Location)
            End If
            _clickOnFocusedCell = False
        End Sub

        Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
            If View IsNot Nothing Then View.RaiseKeyDown(e)
            If e.Handled Then Return
            If e.KeyCode = Keys.F2 Then
                ShowEditor()
                e.Handled = True
                Return
            End If
            AsInput(Sub() MyBase.OnKeyDown(e))
        End Sub

        Protected Overrides Function ProcessDialogKey(keyData As Keys) As Boolean
            If _editor IsNot Nothing AndAlso _editor.ContainsFocus Then
                ' Keys of the open editor: Enter writes the value and closes it, Escape closes it, the rest are its own.
                Select Case keyData
                    Case Keys.Enter
                        CloseEditor()
                        Return True
                    Case Keys.Escape
                        HideEditor()
                        Return True
                End Select
                Return False
            End If
            Dim handled As Boolean
            AsInput(Sub() handled = MyBase.ProcessDialogKey(keyData))
            Return handled
        End Function

        Protected Overrides Function ProcessKeyPreview(ByRef m As Message) As Boolean
            If _editor IsNot Nothing AndAlso _editor.ContainsFocus Then Return False
            Return MyBase.ProcessKeyPreview(m)
        End Function

#End Region

#Region "Painting"

        Protected Overrides Sub OnCellFormatting(e As DataGridViewCellFormattingEventArgs)
            MyBase.OnCellFormatting(e)
            Dim c As GridColumn = ColumnOf(e.ColumnIndex)
            If c Is Nothing OrElse e.RowIndex < 0 OrElse View Is Nothing Then Return
            If c.ColumnEdit IsNot Nothing Then
                e.Value = c.ColumnEdit.GetDisplayText(e.Value)
                e.FormattingApplied = True
            End If
            Dim appearance As New AppearanceObject
            View.RaiseCustomDrawCell(New RowCellCustomDrawEventArgs(e.RowIndex, appearance))
            If appearance.BackColor <> Color.Empty Then e.CellStyle.BackColor = appearance.BackColor
            If appearance.ForeColor <> Color.Empty Then e.CellStyle.ForeColor = appearance.ForeColor
            Dim align As New RowCellAlignmentEventArgs
            View.RaiseRowCellDefaultAlignment(align)
            Select Case align.HorzAlignment
                Case HorzAlignment.Near : e.CellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                Case HorzAlignment.Center : e.CellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                Case HorzAlignment.Far : e.CellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            End Select
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            If View IsNot Nothing AndAlso RowCount = 0 Then
                Dim top As Integer = If(ColumnHeadersVisible, ColumnHeadersHeight, 0)
                View.RaiseCustomDrawEmptyForeground(New CustomDrawEventArgs(e.Graphics, New Rectangle(0, top, ClientSize.Width, Math.Max(0, ClientSize.Height - top))))
            End If
        End Sub

#End Region

#Region "Editing"

        Friend ReadOnly Property ActiveEditor As BaseEdit
            Get
                Return _editor
            End Get
        End Property

        ''' <summary>Opens the editor of the focused cell: the column's ColumnEdit over the cell, or the grid's own text box.</summary>
        Friend Sub ShowEditor()
            Dim v As GridView = View
            Dim row As Integer = CurrentCellAddress.Y
            Dim c As GridColumn = ColumnOf(CurrentCellAddress.X)
            If v Is Nothing OrElse c Is Nothing OrElse row < 0 OrElse _editor IsNot Nothing OrElse Not v.CanEdit(c) Then Return
            If c.ColumnEdit Is Nothing Then
                _showingEditor = True
                Try
                    If BeginEdit(True) Then v.RaiseShownEditor(EventArgs.Empty)
                Finally
                    _showingEditor = False
                End Try
                Return
            End If
            Dim ed As BaseEdit = c.ColumnEdit.Copy().CreateEditor()
            ed.EditValue = GetFieldValue(GetRowObject(row), c.FieldName)
            ed.Bounds = GetCellDisplayRectangle(CurrentCellAddress.X, row, False)
            Controls.Add(ed)
            _editor = ed
            _editRow = row
            _editColumn = c
            _editStartValue = ed.EditValue
            _rowEdited = False
            AddHandler ed.Leave, AddressOf EditorLeave
            ed.Focus()
            v.RaiseShownEditor(EventArgs.Empty)
        End Sub

        ''' <summary>Mono's DataGridView starts editing a clicked current cell whatever its EditMode: only ShowEditor does here.</summary>
        Public Overrides Function BeginEdit(selectAll As Boolean) As Boolean
            If Not _showingEditor Then Return False
            Return MyBase.BeginEdit(selectAll)
        End Function

        ''' <summary>Writes the active editor's value to its cell.</summary>
        Friend Sub PostEditor()
            If _editor Is Nothing Then
                If IsCurrentCellInEditMode Then CommitEdit(DataGridViewDataErrorContexts.Commit)
                Return
            End If
            Dim row As Object = GetRowObject(_editRow)
            If Not Object.Equals(GetFieldValue(row, _editColumn.FieldName), _editor.EditValue) Then SetFieldValue(row, _editColumn.FieldName, _editor.EditValue, False)
            ' A value the editor's own handlers already wrote to the row still ends the row's edit (and so saves it).
            If Not Object.Equals(_editStartValue, _editor.EditValue) Then _rowEdited = True
            If _editRow < RowCount Then InvalidateRow(_editRow)
        End Sub

        ''' <summary>Writes the editor's value, closes it and ends the edit of its row.</summary>
        Private Sub CloseEditor()
            If _editor Is Nothing Then
                HideEditor()
                Return
            End If
            PostEditor()
            Dim row As IEditableObject = TryCast(GetRowObject(_editRow), IEditableObject)
            HideEditor()
            If _rowEdited AndAlso row IsNot Nothing Then row.EndEdit()
        End Sub

        Private Sub HideEditor()
            If IsCurrentCellInEditMode Then EndEdit()
            If _editor Is Nothing Then Return
            Dim ed As BaseEdit = _editor
            _editor = Nothing
            RemoveHandler ed.Leave, AddressOf EditorLeave
            Dim hadFocus As Boolean = ed.ContainsFocus
            Controls.Remove(ed)
            ' Disposed once the event that closed it (perhaps its own) is over.
            If IsHandleCreated Then BeginInvoke(New Action(AddressOf ed.Dispose)) Else ed.Dispose()
            If hadFocus Then Focus()
        End Sub

        Private Sub EditorLeave(sender As Object, e As EventArgs)
            CloseEditor()
        End Sub

        Protected Overrides Sub OnScroll(e As ScrollEventArgs)
            CloseEditor()
            MyBase.OnScroll(e)
        End Sub

#End Region

    End Class

End Namespace
