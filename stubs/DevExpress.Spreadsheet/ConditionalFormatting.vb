' Stand-in for the conditional formats of the DevExpress Spreadsheet API (DevExpress.Spreadsheet):
' the worksheet keeps the text and data-bar formats the code adds, with their ranges and colours.
Namespace DevExpress.Spreadsheet

    Public Enum ConditionalFormattingTextCondition
        Contains
    End Enum

    Public Enum ConditionalFormattingValueType
        Number
    End Enum

    Public Class ConditionalFormattingValue
        Friend Sub New(value As String)
            Me.Value = value
        End Sub

        Public ReadOnly Property Value As String
    End Class

    Public MustInherit Class ConditionalFormatting
        Friend Sub New(range As Range)
            Me.Range = range
        End Sub

        Public ReadOnly Property Range As Range
    End Class

    Public Class Fill
        Public Property BackgroundColor As Color = Color.Empty
    End Class

    Public Class Formatting
        Public ReadOnly Property Fill As New Fill
    End Class

    ''' <summary>Formats the cells whose text contains the text, such as "PASS".</summary>
    Public Class TextConditionalFormatting
        Inherits ConditionalFormatting

        Friend Sub New(range As Range, text As String)
            MyBase.New(range)
            Me.Text = text
        End Sub

        Public ReadOnly Property Text As String
        Public ReadOnly Property Formatting As New Formatting
    End Class

    ''' <summary>Draws a bar in each cell, as long as the value lies between the low and high bounds.</summary>
    Public Class DataBarConditionalFormatting
        Inherits ConditionalFormatting

        Friend Sub New(range As Range, lowBound As ConditionalFormattingValue, highBound As ConditionalFormattingValue, color As Color)
            MyBase.New(range)
            Me.LowBound = lowBound
            Me.HighBound = highBound
            Me.Color = color
        End Sub

        Public ReadOnly Property LowBound As ConditionalFormattingValue
        Public ReadOnly Property HighBound As ConditionalFormattingValue
        Public ReadOnly Property Color As Color
        Public Property BorderColor As Color = Color.Empty
        ''' <summary>Percent of the cell width for the highest and lowest values.</summary>
        Public Property MaxLength As Integer = 90
        Public Property MinLength As Integer = 10
    End Class

    Public Class ConditionalFormattingCollection
        Inherits List(Of ConditionalFormatting)

        Public Function CreateValue(valueType As ConditionalFormattingValueType, value As String) As ConditionalFormattingValue
            Return New ConditionalFormattingValue(value)
        End Function

        Public Function AddTextConditionalFormatting(range As Range, condition As ConditionalFormattingTextCondition, text As String) As TextConditionalFormatting
            Dim f As New TextConditionalFormatting(range, text)
            Add(f)
            Return f
        End Function

        Public Function AddDataBarConditionalFormatting(range As Range, lowBound As ConditionalFormattingValue, highBound As ConditionalFormattingValue, color As Color) As DataBarConditionalFormatting
            Dim f As New DataBarConditionalFormatting(range, lowBound, highBound, color)
            Add(f)
            Return f
        End Function
    End Class

End Namespace
