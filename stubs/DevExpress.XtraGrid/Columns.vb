' Stand-in for DevExpress.XtraGrid.Columns (DevExpress.XtraGrid.dll): the grid's columns, their collection
' and sort settings. A column names a field of the data source (a dotted path such as Patient.LastName too);
' Visible and VisibleIndex follow the real grid: a column shows once either is set.
Imports DevExpress.Utils
Imports DevExpress.XtraGrid.Views.Grid

Namespace DevExpress.XtraGrid.Columns

    Public Class OptionsColumn
        Public Property AllowEdit As Boolean = True
        Public Property AllowFocus As Boolean = True
        Public Property [ReadOnly] As Boolean
        Public Property ShowInCustomizationForm As Boolean = True
    End Class

    Public Class GridColumn
        Private _caption As String = ""
        Private _visible As Boolean
        Private _visibleIndex As Integer = -1
        Private _width As Integer = 75

        Public Property Name As String = ""
        Public Property FieldName As String = ""
        Public Property ColumnEdit As DevExpress.XtraEditors.Repository.RepositoryItem
        Public Property ToolTip As String = ""
        Public Property SortMode As ColumnSortMode
        Public ReadOnly Property OptionsColumn As New OptionsColumn
        Public ReadOnly Property AppearanceHeader As New AppearanceObject

        ''' <summary>The view whose Columns hold this column.</summary>
        Friend Property View As GridView

        ''' <summary>The DataGridView column that shows this column in the grid control.</summary>
        Friend Property GridColumnControl As DataGridViewColumn

        Public Property Caption As String
            Get
                Return _caption
            End Get
            Set(value As String)
                _caption = value
                If GridColumnControl IsNot Nothing Then GridColumnControl.HeaderText = GetCaption()
            End Set
        End Property

        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(value As Boolean)
                ' Setting True leaves VisibleIndex at -1 when the column was hidden, whereas the
                ' library's grid gives a newly shown column the next free visible index.
                _visible = value
                If Not value Then _visibleIndex = -1
                Changed()
            End Set
        End Property

        Public Property VisibleIndex As Integer
            Get
                Return _visibleIndex
            End Get
            Set(value As Integer)
                _visibleIndex = Math.Max(-1, value)
                _visible = value >= 0
                Changed()
            End Set
        End Property

        Public Property Width As Integer
            Get
                Return _width
            End Get
            Set(value As Integer)
                _width = value
                Changed()
            End Set
        End Property

        Friend Function GetCaption() As String
            If Not String.IsNullOrEmpty(_caption) Then Return _caption
            Return FieldName
        End Function

        ''' <summary>Sets the stored layout without a refresh (the grid reads it back from its own columns).</summary>
        Friend Sub SetLayout(visibleIndex As Integer, width As Integer)
            _visibleIndex = visibleIndex
            _visible = visibleIndex >= 0
            _width = width
        End Sub

        Private Sub Changed()
            If View IsNot Nothing Then View.LayoutChanged()
        End Sub
    End Class

    Public Class GridColumnCollection
        Inherits System.Collections.ObjectModel.Collection(Of GridColumn)

        Private ReadOnly _view As GridView

        Public Sub New(view As GridView)
            _view = view
        End Sub

        Public Sub AddRange(columns As GridColumn())
            For Each c As GridColumn In columns
                Add(c)
            Next
        End Sub

        Public Function ColumnByFieldName(fieldName As String) As GridColumn
            For Each c As GridColumn In Me
                If String.Equals(c.FieldName, fieldName, StringComparison.OrdinalIgnoreCase) Then Return c
            Next
            Return Nothing
        End Function

        Friend Function ColumnByName(name As String) As GridColumn
            For Each c As GridColumn In Me
                If c.Name = name Then Return c
            Next
            Return Nothing
        End Function

        Protected Overrides Sub InsertItem(index As Integer, item As GridColumn)
            MyBase.InsertItem(index, item)
            item.View = _view
            _view.LayoutChanged()
        End Sub

        Protected Overrides Sub RemoveItem(index As Integer)
            Me(index).View = Nothing
            MyBase.RemoveItem(index)
            _view.LayoutChanged()
        End Sub
    End Class

    Public Class GridColumnSortInfo
        ''' <summary>
        ''' Both arguments are dropped and nothing is stored, unlike the library's
        ''' GridColumnSortInfo, which exposes the column and the sort order it was given.
        ''' </summary>
        Public Sub New(column As GridColumn, sortOrder As DevExpress.Data.ColumnSortOrder)
        End Sub
    End Class

End Namespace
