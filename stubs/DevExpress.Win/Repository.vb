' Stands in for DevExpress.XtraEditors.Repository (DevExpress.XtraEditors.dll): the repository items that
' hold an editor's settings and events. An editor made by CreateEditor shares its repository item, so the
' item's events (EditValueChanging, EditValueChanged, Validating, Spin) fire with the editor as sender,
' as they do for the editors a grid or a bar item shows.
Imports System.ComponentModel
Imports DevExpress.Utils
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Mask

Namespace DevExpress.XtraEditors.Repository

    ''' <summary>The settings and events of an editor.</summary>
    Public Class RepositoryItem
        Inherits Component
        Implements ISupportInitialize

        Private _readOnly As Boolean

        Public Property Name As String = ""

        Public Property [ReadOnly] As Boolean
            Get
                Return _readOnly
            End Get
            Set(value As Boolean)
                _readOnly = value
                OnPropertiesChanged()
            End Set
        End Property

        Public Property AllowFocused As Boolean = True
        Public Property BorderStyle As BorderStyles
        Public ReadOnly Property Appearance As New AppearanceObject
        Public ReadOnly Property AppearanceReadOnly As New AppearanceObject
        Public ReadOnly Property AppearanceDisabled As New AppearanceObject
        Public ReadOnly Property AppearanceFocused As New AppearanceObject

        Public Event EditValueChanging As ChangingEventHandler
        Public Event EditValueChanged As EventHandler
        Public Event Validating As CancelEventHandler
        ''' <summary>Raised when a setting that editors apply to their control changes.</summary>
        Friend Event PropertiesChanged As EventHandler

        Protected Sub OnPropertiesChanged()
            RaiseEvent PropertiesChanged(Me, EventArgs.Empty)
        End Sub

        ''' <summary>Makes a new editor that uses this item as its Properties.</summary>
        Public Overridable Function CreateEditor() As BaseEdit
            Return New TextEdit(Me)
        End Function

        ''' <summary>A copy for one in-place editor of a grid, whose events go to the same handlers: as in the real grid, changing
        ''' the ActiveEditor's Properties leaves the column's item as it was.</summary>
        Friend Overridable Function Copy() As RepositoryItem
            Return CType(MemberwiseClone(), RepositoryItem)
        End Function

        ''' <summary>The text an editor of this item shows for a value.</summary>
        Public Overridable Function GetDisplayText(editValue As Object) As String
            If editValue Is Nothing OrElse editValue Is DBNull.Value Then Return ""
            Return editValue.ToString()
        End Function

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        Friend Sub RaiseEditValueChanging(editor As Object, e As ChangingEventArgs)
            RaiseEvent EditValueChanging(editor, e)
        End Sub

        Friend Sub RaiseEditValueChanged(editor As Object, e As EventArgs)
            RaiseEvent EditValueChanged(editor, e)
        End Sub

        Friend Sub RaiseValidating(editor As Object, e As CancelEventArgs)
            RaiseEvent Validating(editor, e)
        End Sub
    End Class

    Public Class RepositoryItemCollection
        Inherits System.Collections.ObjectModel.Collection(Of RepositoryItem)

        Public Sub AddRange(items As RepositoryItem())
            For Each i As RepositoryItem In items
                Add(i)
            Next
        End Sub
    End Class

    Public Class RepositoryItemTextEdit
        Inherits RepositoryItem

        Private _maxLength As Integer

        Public Property MaxLength As Integer
            Get
                Return _maxLength
            End Get
            Set(value As Integer)
                _maxLength = value
                OnPropertiesChanged()
            End Set
        End Property

        Public ReadOnly Property Mask As New MaskProperties
        Public Property NullValuePrompt As String = ""
        Public Property NullValuePromptShowForEmptyValue As Boolean
        Public Property AllowNullInput As DefaultBoolean = DefaultBoolean.Default
        Public Property EditValueChangedFiringMode As EditValueChangedFiringMode

        Public Overrides Function CreateEditor() As BaseEdit
            Return New TextEdit(Me)
        End Function

        ''' <summary>A date or number in the mask's format when there is one.</summary>
        Public Overrides Function GetDisplayText(editValue As Object) As String
            If Mask.MaskType <> MaskType.None Then
                Dim text As String = FormatWithMask(editValue)
                If text IsNot Nothing Then Return text
            End If
            Return MyBase.GetDisplayText(editValue)
        End Function

        ''' <summary>The value formatted by EditMask, or Nothing when there is no mask or it does not apply.</summary>
        Protected Function FormatWithMask(editValue As Object) As String
            Dim f As IFormattable = TryCast(editValue, IFormattable)
            If f Is Nothing OrElse String.IsNullOrEmpty(Mask.EditMask) Then Return Nothing
            Try
                Return f.ToString(Mask.EditMask, Nothing)
            Catch ex As FormatException
                Return Nothing
            End Try
        End Function
    End Class

    Public Class RepositoryItemButtonEdit
        Inherits RepositoryItemTextEdit

        Private _textEditStyle As TextEditStyles

        Public ReadOnly Property Buttons As New EditorButtonCollection

        Public Property TextEditStyle As TextEditStyles
            Get
                Return _textEditStyle
            End Get
            Set(value As TextEditStyles)
                _textEditStyle = value
                OnPropertiesChanged()
            End Set
        End Property
    End Class

    ''' <summary>A memo editor; its editor is a MemoEdit.</summary>
    Public Class RepositoryItemMemoExEdit
        Inherits RepositoryItemButtonEdit

        Public Property ScrollBars As ScrollBars = ScrollBars.Vertical

        Public Overrides Function CreateEditor() As BaseEdit
            Return New MemoEdit(Me)
        End Function
    End Class

    Public Class RepositoryItemDateEdit
        Inherits RepositoryItemButtonEdit

        Public ReadOnly Property CalendarTimeProperties As New RepositoryItemTimeEdit

        Public Overrides Function CreateEditor() As BaseEdit
            Return New DateEdit(Me)
        End Function

        ''' <summary>The mask's format, else the short date.</summary>
        Public Overrides Function GetDisplayText(editValue As Object) As String
            If Not TypeOf editValue Is Date Then Return MyBase.GetDisplayText(editValue)
            Return If(FormatWithMask(editValue), CDate(editValue).ToShortDateString())
        End Function
    End Class

    Public Class RepositoryItemTimeEdit
        Inherits RepositoryItemButtonEdit

        Public Overrides Function CreateEditor() As BaseEdit
            Return New TimeEdit(Me)
        End Function

        ''' <summary>The mask's format, else the long time.</summary>
        Public Overrides Function GetDisplayText(editValue As Object) As String
            If Not TypeOf editValue Is Date Then Return MyBase.GetDisplayText(editValue)
            Return If(FormatWithMask(editValue), CDate(editValue).ToLongTimeString())
        End Function
    End Class

    Public Class RepositoryItemSpinEdit
        Inherits RepositoryItemButtonEdit

        Public Property MinValue As Decimal
        Public Property MaxValue As Decimal
        Public Property IsFloatValue As Boolean = True

        Public Overrides Function CreateEditor() As BaseEdit
            Return New SpinEdit(Me)
        End Function
    End Class

    ''' <summary>An editable drop-down list of objects.</summary>
    Public Class RepositoryItemComboBox
        Inherits RepositoryItemButtonEdit

        Public ReadOnly Property Items As ComboBoxItemCollection
        Public Property DropDownRows As Integer = 7

        Public Event Spin As SpinEventHandler

        Public Sub New()
            Items = CreateItemCollection()
        End Sub

        Protected Overridable Function CreateItemCollection() As ComboBoxItemCollection
            Return New ComboBoxItemCollection
        End Function

        Public Overrides Function CreateEditor() As BaseEdit
            Return New ComboBoxEdit(Me)
        End Function

        Friend Overrides Function Copy() As RepositoryItem
            Dim c As RepositoryItemComboBox = CType(MyBase.Copy(), RepositoryItemComboBox)
            c._Items = CreateItemCollection()
            For Each o As Object In Items
                c._Items.Add(o)
            Next
            Return c
        End Function

        Friend Sub RaiseSpin(editor As Object, e As SpinEventArgs)
            RaiseEvent Spin(editor, e)
        End Sub
    End Class

    ''' <summary>A drop-down list of ImageComboBoxItems: the editor shows an item's Description and holds its Value.</summary>
    Public Class RepositoryItemImageComboBox
        Inherits RepositoryItemComboBox

        Public Property LargeImages As Object

        Protected Overrides Function CreateItemCollection() As ComboBoxItemCollection
            Return New ImageComboBoxItemCollection
        End Function

        Public Shadows ReadOnly Property Items As ImageComboBoxItemCollection
            Get
                Return CType(MyBase.Items, ImageComboBoxItemCollection)
            End Get
        End Property

        Public Overrides Function CreateEditor() As BaseEdit
            Return New ImageComboBoxEdit(Me)
        End Function

        Public Overrides Function GetDisplayText(editValue As Object) As String
            Dim item As ImageComboBoxItem = Items.GetItem(editValue)
            If item IsNot Nothing Then Return item.ToString()
            Return MyBase.GetDisplayText(editValue)
        End Function
    End Class

End Namespace
