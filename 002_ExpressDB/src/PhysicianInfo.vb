' Shows two pick lists, testers and physicians, and lets tests dropped onto a tester row be
' assigned to that tester. When exportType is HT, both grids are read-only and are filled from the
' screener and PEDNAMES text files in HTProgramInfoFolder, with the navigators hidden. Otherwise
' they are editable and bound to the XPO collections. During a drag, two row-handle fields track
' the hovered tester row, and CustomDrawCell reads them to paint that row inverted. A drop writes
' the tester's Name and HTCode onto each dropped Test in one unit of work, then reloads MainForm's
' test collection.
Imports DevExpress.Xpo
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports DevExpress.XtraGrid.Views.Grid
Imports System.ComponentModel
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraEditors
Imports System.IO
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.Data

Public Class PhysicianInfo
    Private downHitInfoAssignTesterToTest As GridHitInfo = Nothing
    ''' <summary>
    ''' Row under the drag cursor, or -1 when none; CustomDrawCell highlights the row whose handle
    ''' matches it.
    ''' </summary>
    Private NewHoverRowHandle As Integer = -1
    ''' <summary>
    ''' Row highlighted on the previous DragOver, kept so it can be repainted back to normal
    ''' colours.
    ''' </summary>
    Private OldHoverRowHandle As Integer = -1

    Private Sub SimpleButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SimpleButton1.Click
        Close()
    End Sub

    Private Sub PhysiciansTesters_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Clears both bindings first so each branch below starts from an empty grid.
        GridPhysicians.DataSource = Nothing
        gridTesters.DataSource = Nothing
        Me.Icon = GetBrandedIcon()


        If exportType = ExportSupported.HT Then
            XpCollTesters.BindingBehavior = CollectionBindingBehavior.AllowNone
            XpCollPhysicians.BindingBehavior = CollectionBindingBehavior.AllowNone
            layoutTesterNavigator.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
            layoutPhysicianNavigator.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never

            PopulateGridsFromHT()
        Else
            XpCollTesters.BindingBehavior = CollectionBindingBehavior.Default
            XpCollPhysicians.BindingBehavior = CollectionBindingBehavior.Default
            GridPhysicians.DataSource = XpCollPhysicians
            gridTesters.DataSource = XpCollTesters
        End If
        ' Editing is allowed only when the data comes from the XPO collections, since the HT lists
        ' are parsed copies.
        gridViewTesters.OptionsBehavior.Editable = If(exportType = ExportSupported.HT, False, True)
        GridView1.OptionsBehavior.Editable = If(exportType = ExportSupported.HT, False, True)

        ' Both navigators are indexed with the same position, so this assumes they list buttons in
        ' the same order. Append gets a hint, Remove stays visible, and every other button is
        ' hidden.
        For navig As Integer = 0 To DataNavigatorTesters.Buttons.ButtonCollection.Count - 1
            Dim navButton1 As NavigatorButton = DataNavigatorTesters.Buttons.ButtonCollection(navig)
            If navButton1.ButtonType = NavigatorButtonType.Append Then
                Dim appendHelpText As String = My.Resources.Resources.Add
                DataNavigatorTesters.Buttons.ButtonCollection(navig).Hint = appendHelpText
                DataNavigatorPhysicians.Buttons.ButtonCollection(navig).Hint = appendHelpText
            ElseIf navButton1.ButtonType <> NavigatorButtonType.Remove Then
                DataNavigatorTesters.Buttons.ButtonCollection(navig).Visible = False
                DataNavigatorPhysicians.Buttons.ButtonCollection(navig).Visible = False
            End If
        Next
    End Sub


    Private Sub PopulateGridsFromHT()
        Try
            Dim screenerFile As New FileInfo(HTProgramInfoFolder & "\screener.txt")

            Dim list_full As FileInfo = New FileInfo(HTProgramInfoFolder & "\PEDNAMES.TXT")
            ' The binding lists are attached before parsing, so the grids show whatever the
            ' parsers add.
            Dim BLTesterSource As New BindingList(Of NameCodeEntity)
            gridTesters.DataSource = BLTesterSource

            Dim BLPhysicianSource As New BindingList(Of Physician)
            GridPhysicians.DataSource = BLPhysicianSource
            ParseType1PickList(screenerFile, BLTesterSource)
            ParsePhysicianPickList(list_full, BLPhysicianSource)

        Catch ex As Exception
            LogException(ex, True)
        End Try
    End Sub


    Private Sub gridTesters_DragLeave(sender As Object, e As EventArgs) Handles gridTesters.DragLeave
        If NewHoverRowHandle >= 0 Then
            OldHoverRowHandle = NewHoverRowHandle
            NewHoverRowHandle = -1
            gridViewTesters.RefreshRow(OldHoverRowHandle)
        End If
    End Sub

    Private Sub gridTesters_DragOver(sender As Object, e As DragEventArgs) Handles gridTesters.DragOver
        Dim pt As Point = gridTesters.PointToClient(New Point(e.X, e.Y))
        Dim hitInfo As GridHitInfo = Me.gridViewTesters.CalcHitInfo(pt)
        ' Move is offered only when the data carries a Test array and the cursor is over a real
        ' row.
        If e.Data.GetDataPresent(GetType(Test())) And hitInfo.HitTest <> GridHitTest.EmptyRow And hitInfo.InRow Then
            e.Effect = DragDropEffects.Move
        Else
            e.Effect = DragDropEffects.None
        End If

        ' Repaints the old row so its highlight is removed before the new one is drawn.
        If (OldHoverRowHandle >= 0) Then gridViewTesters.RefreshRow(OldHoverRowHandle)
        NewHoverRowHandle = hitInfo.RowHandle
        If (NewHoverRowHandle >= 0) Then
            gridViewTesters.RefreshRow(NewHoverRowHandle)
            ' Neighbouring rows are repainted too, along with the hovered row.
            If NewHoverRowHandle - 1 >= 0 Then gridViewTesters.RefreshRow(NewHoverRowHandle - 1)
            If NewHoverRowHandle + 1 <= gridViewTesters.RowCount - 1 Then gridViewTesters.RefreshRow(NewHoverRowHandle + 1)
        End If
        OldHoverRowHandle = NewHoverRowHandle
    End Sub

    Private Sub gridTesters_DragDrop(sender As Object, e As DragEventArgs) Handles gridTesters.DragDrop
        Dim tests As Test() = e.Data.GetData(GetType(Test()))

        Dim pt As Point = gridTesters.PointToClient(New Point(e.X, e.Y))
        Dim hitInfo As GridHitInfo = Me.gridViewTesters.CalcHitInfo(pt)

        Dim testerRowIndex As Integer = hitInfo.RowHandle
        ' Integer.MinValue is the grid's invalid row handle, returned when the drop lands outside
        ' any row; the drop is rejected with a beep.
        If testerRowIndex = Integer.MinValue Then
            Beep()
            Return
        End If

        ' Clears the hover so the repaint below draws the target row in normal colours.
        NewHoverRowHandle = -1
        Me.gridViewTesters.RefreshRow(testerRowIndex)

        Dim nestedUOW As UnitOfWork = Nothing
        Try
            nestedUOW = New UnitOfWork()
            Dim tester As NameCodeEntity = Me.gridViewTesters.GetRow(testerRowIndex)
            If tester Is Nothing Then
                Throw New Exception(My.Resources.Resources.EOUnableToLocateTester)
            End If

            If Not tests Is Nothing Then

                For i As Integer = 0 To tests.Length - 1
                    Dim theTest As Test = tests(i)
                    Dim testOID As Integer = theTest.Oid
                    ' Each test is reloaded by Oid inside the new unit of work so its changes are
                    ' tracked there. One missing Oid throws and abandons the whole drop before
                    ' commit. Example: dropping tests 5 and 9 on a tester row sets both to that
                    ' tester's Name and HTCode, then commits once.
                    theTest = nestedUOW.GetObjectByKey(Of Test)(testOID)
                    If theTest Is Nothing Then

                        Throw New Exception(String.Format(My.Resources.Resources.EOUnableToLocateTestOID, CStr(testOID)))
                    End If
                    theTest.Tester = tester.Name
                    theTest.TesterHTID = tester.HTCode
                Next
                nestedUOW.CommitChanges()
            End If

            ' Reloads the main test list so it shows the new tester values; this also runs when no
            ' tests were dropped.
            MainForm.XpCollTests.Reload()
        Catch ex As Exception
            LogException(ex, True)
            If Not nestedUOW Is Nothing Then
                ' Discards any partly applied assignments before the unit of work is disposed.
                nestedUOW.RollbackTransaction()
            End If
        Finally
            If Not nestedUOW Is Nothing Then
                nestedUOW.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Every cell gets explicit colours: white on black for the hovered row and black on white
    ''' elsewhere, so no other appearance setting survives.
    ''' </summary>
    Private Sub gridViewTesters_CustomDrawCell(sender As Object, e As RowCellCustomDrawEventArgs) Handles gridViewTesters.CustomDrawCell
        If e.RowHandle = NewHoverRowHandle Then
            e.Appearance.ForeColor = Color.White
            e.Appearance.BackColor = Color.Black
        Else
            e.Appearance.ForeColor = Color.Black
            e.Appearance.BackColor = Color.White
        End If
    End Sub
End Class
