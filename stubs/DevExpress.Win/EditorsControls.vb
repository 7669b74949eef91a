' Stands in for DevExpress.XtraEditors.Controls and DevExpress.XtraEditors.Mask (DevExpress.XtraEditors.dll):
' editor buttons, item collections, the changing/spin arguments and the enums the editors use.
Imports System.ComponentModel

Namespace DevExpress.XtraEditors.Controls

    Public Enum ButtonPredefines
        Glyph = 0
    End Enum

    Public Enum TextEditStyles
        Standard = 0
        HideTextEditor = 2
    End Enum

    Public Enum EditValueChangedFiringMode
        [Default] = 0
    End Enum

    Public Enum BorderStyles
        NoBorder = 1
    End Enum

    ''' <summary>A button of a button edit (drop-down arrow, ellipsis and the like).</summary>
    Public Class EditorButton
        Public Sub New()
        End Sub

        Public Sub New(kind As ButtonPredefines)
        End Sub
    End Class

    Public Class EditorButtonCollection
        Inherits System.Collections.ObjectModel.Collection(Of EditorButton)

        Public Sub AddRange(buttons As EditorButton())
            For Each b As EditorButton In buttons
                Add(b)
            Next
        End Sub
    End Class

    ''' <summary>Arguments of EditValueChanging: the handler may cancel or replace the new value.</summary>
    Public Class ChangingEventArgs
        Inherits CancelEventArgs

        Public Sub New(oldValue As Object, newValue As Object)
            Me.OldValue = oldValue
            Me.NewValue = newValue
        End Sub

        Public ReadOnly Property OldValue As Object
        Public Property NewValue As Object
    End Class

    Public Delegate Sub ChangingEventHandler(sender As Object, e As ChangingEventArgs)

    ''' <summary>Arguments of Spin (the mouse wheel stepping through values); Handled stops the step.</summary>
    Public Class SpinEventArgs
        Inherits EventArgs

        Public Property Handled As Boolean
    End Class

    Public Delegate Sub SpinEventHandler(sender As Object, e As SpinEventArgs)

    ''' <summary>An entry of an image combo box: what it shows and the value it stands for.</summary>
    Public Class ImageComboBoxItem
        Public Sub New(description As String, value As Object, imageIndex As Integer)
            Me.Description = description
            Me.Value = value
        End Sub

        Public Property Description As String
        Public Property Value As Object

        Public Overrides Function ToString() As String
            Return If(Description, "")
        End Function
    End Class

    ''' <summary>Items of a combo box; raises Changed so the editors that show them can refresh.</summary>
    Public Class ComboBoxItemCollection
        Inherits System.Collections.ObjectModel.Collection(Of Object)

        Public Event Changed As EventHandler

        Public Overloads Function Add(item As Object) As Integer
            MyBase.Add(item)
            Return Count - 1
        End Function

        Protected Overrides Sub InsertItem(index As Integer, item As Object)
            MyBase.InsertItem(index, item)
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub

        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub
    End Class

    ''' <summary>Items of an image combo box.</summary>
    Public Class ImageComboBoxItemCollection
        Inherits ComboBoxItemCollection

        Default Public Shadows ReadOnly Property Item(index As Integer) As ImageComboBoxItem
            Get
                Return CType(MyBase.Item(index), ImageComboBoxItem)
            End Get
        End Property

        ''' <summary>The first item whose Value equals value, or Nothing.</summary>
        Public Function GetItem(value As Object) As ImageComboBoxItem
            For Each o As Object In Me
                Dim i As ImageComboBoxItem = CType(o, ImageComboBoxItem)
                If Object.Equals(i.Value, value) Then Return i
                If i.Value IsNot Nothing AndAlso value IsNot Nothing AndAlso i.Value.ToString() = value.ToString() AndAlso i.Value.GetType() IsNot value.GetType() Then Return i
            Next
            Return Nothing
        End Function
    End Class

End Namespace

Namespace DevExpress.XtraEditors.Mask

    Public Enum MaskType
        None = 0
        DateTime = 1
    End Enum

    ''' <summary>An editor's input mask; EditMask also serves as its display format.</summary>
    Public Class MaskProperties
        Public Property MaskType As MaskType
        Public Property EditMask As String = ""
    End Class

End Namespace
