' Stand-in for DevExpress.XtraGrid.Localization (DevExpress.XtraGrid.dll): the captions of the grid's own menu commands.
Namespace DevExpress.XtraGrid.Localization

    Public Enum GridStringId
        MenuColumnGroup = 0
        MenuColumnUnGroup = 1
        MenuColumnGroupBox = 2
    End Enum

    Public Class GridLocalizer
        ''' <summary>
        ''' Read-only here, unlike DevExpress, where a custom localizer can be assigned.
        ''' </summary>
        Public Shared ReadOnly Property Active As New GridLocalizer

        Public Function GetLocalizedString(id As GridStringId) As String
            Select Case id
                Case GridStringId.MenuColumnGroup : Return "Group By This Column"
                Case GridStringId.MenuColumnUnGroup : Return "UnGroup"
                Case Else : Return "Group By Box"
            End Select
        End Function
    End Class

End Namespace
