' Stands in for DevExpress.XtraBars (DevExpress.XtraBars.dll): bar items and their links, which the ribbon
' stand-in shows as plain Windows Forms controls; the alert window; the skin gallery helper.
Imports System.ComponentModel
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository

Namespace DevExpress.XtraBars

    Public Enum BarItemVisibility
        Always = 0
        Never = 1
    End Enum

    Public Enum BarButtonStyle
        Check = 2
    End Enum

    Public Class ItemClickEventArgs
        Inherits EventArgs

        Public Sub New(item As BarItem, link As BarItemLink)
            Me.Item = item
        End Sub

        Public ReadOnly Property Item As BarItem
    End Class

    Public Delegate Sub ItemClickEventHandler(sender As Object, e As ItemClickEventArgs)

    Public Class ItemCancelEventArgs
        Inherits CancelEventArgs
    End Class

    Public Delegate Sub ItemCancelEventHandler(sender As Object, e As ItemCancelEventArgs)

    ''' <summary>Image settings of a bar item.</summary>
    Public Class BarItemImageOptions
        Public Property ImageIndex As Integer = -1
        Public Property LargeImageIndex As Integer = -1
    End Class

    ''' <summary>
    ''' A command of a ribbon or bar. Its links show it; changing Caption, Enabled, Visibility, Hint or the
    ''' super tip raises Changed so the ribbon can refresh what it shows.
    ''' </summary>
    Public Class BarItem
        Inherits Component

        Private _caption As String = ""
        Private _enabled As Boolean = True
        Private _visibility As BarItemVisibility = BarItemVisibility.Always
        Private _hint As String = ""
        Private ReadOnly _superTip As New SuperToolTip

        Public Sub New()
            AddHandler _superTip.Changed, Sub() OnChanged()
        End Sub

        Public Event ItemClick As ItemClickEventHandler
        Friend Event Changed As EventHandler

        Public Property Id As Integer
        Public Property Name As String = ""
        Public Property CategoryGuid As Guid
        Public Property RibbonStyle As Ribbon.RibbonItemStyles
        Public ReadOnly Property ImageOptions As New BarItemImageOptions

        Public Property Caption As String
            Get
                Return _caption
            End Get
            Set(value As String)
                _caption = If(value, "")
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

        Public Property Visibility As BarItemVisibility
            Get
                Return _visibility
            End Get
            Set(value As BarItemVisibility)
                _visibility = value
                OnChanged()
            End Set
        End Property

        Public Property Hint As String
            Get
                Return _hint
            End Get
            Set(value As String)
                _hint = If(value, "")
                OnChanged()
            End Set
        End Property

        Public ReadOnly Property SuperTip As SuperToolTip
            Get
                Return _superTip
            End Get
        End Property

        ''' <summary>The tool tip text: the super tip, else the hint.</summary>
        Friend Function ToolTipText() As String
            Dim s As String = _superTip.ToString()
            If String.IsNullOrEmpty(s) Then s = _hint
            Return s
        End Function

        Protected Sub OnChanged()
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub

        ''' <summary>Raises ItemClick as a click on the item does.</summary>
        Public Overridable Sub PerformClick()
            OnItemClick()
        End Sub

        Protected Sub OnItemClick()
            RaiseEvent ItemClick(Me, New ItemClickEventArgs(Me, Nothing))
        End Sub

        ''' <summary>Makes the control that shows this item in a ribbon group.</summary>
        Friend Overridable Function CreateControl() As Control
            Dim b As New Button With {.AutoSize = True, .AutoSizeMode = AutoSizeMode.GrowAndShrink}
            AddHandler b.Click, Sub() PerformClick()
            Return b
        End Function

        ''' <summary>Shows the item's state in a control that CreateControl made.</summary>
        Friend Overridable Sub UpdateControl(c As Control)
            c.Text = _caption
        End Sub
    End Class

    ''' <summary>A button; with ButtonStyle Check it stays down (Down), one per GroupIndex group when GroupIndex is set.</summary>
    Public Class BarButtonItem
        Inherits BarItem

        Private _down As Boolean

        Public Property ButtonStyle As BarButtonStyle
        Public Property GroupIndex As Integer
        ''' <summary>The items this item's GroupIndex group is sought among (the ribbon's items).</summary>
        Friend Property Siblings As IEnumerable(Of BarItem)

        Public Property Down As Boolean
            Get
                Return _down
            End Get
            Set(value As Boolean)
                If value = _down Then Return
                _down = value
                If value AndAlso GroupIndex <> 0 AndAlso Siblings IsNot Nothing Then
                    For Each other As BarItem In Siblings
                        Dim ob As BarButtonItem = TryCast(other, BarButtonItem)
                        If ob IsNot Nothing AndAlso ob IsNot Me AndAlso ob.GroupIndex = GroupIndex Then ob.Down = False
                    Next
                End If
                OnChanged()
            End Set
        End Property

        Public Overrides Sub PerformClick()
            If ButtonStyle = BarButtonStyle.Check Then
                If GroupIndex <> 0 Then Down = True Else Down = Not Down
            End If
            OnItemClick()
        End Sub

        Friend Overrides Function CreateControl() As Control
            If ButtonStyle <> BarButtonStyle.Check Then Return MyBase.CreateControl()
            Dim c As New CheckBox With {.Appearance = Appearance.Button, .AutoCheck = False, .AutoSize = True}
            AddHandler c.Click, Sub() PerformClick()
            Return c
        End Function

        Friend Overrides Sub UpdateControl(c As Control)
            MyBase.UpdateControl(c)
            Dim cb As CheckBox = TryCast(c, CheckBox)
            If cb IsNot Nothing Then cb.Checked = _down
        End Sub
    End Class

    ''' <summary>A check box item; a click toggles Checked.</summary>
    Public Class BarCheckItem
        Inherits BarItem

        Private _checked As Boolean

        Public Property Checked As Boolean
            Get
                Return _checked
            End Get
            Set(value As Boolean)
                If value = _checked Then Return
                _checked = value
                OnChanged()
            End Set
        End Property

        Public Overrides Sub PerformClick()
            Checked = Not Checked
            OnItemClick()
        End Sub

        Friend Overrides Function CreateControl() As Control
            Dim c As New CheckBox With {.AutoCheck = False, .AutoSize = True}
            AddHandler c.Click, Sub() PerformClick()
            Return c
        End Function

        Friend Overrides Sub UpdateControl(c As Control)
            MyBase.UpdateControl(c)
            CType(c, CheckBox).Checked = _checked
        End Sub
    End Class

    ''' <summary>A text item.</summary>
    Public Class BarStaticItem
        Inherits BarItem

        Friend Overrides Function CreateControl() As Control
            Return New Label With {.AutoSize = True}
        End Function
    End Class

    ''' <summary>
    ''' An item that shows an editor made from Edit (its caption beside it). EditValue follows what the user
    ''' enters and raises EditValueChanged; the editor raises Edit's events with itself as sender, Validating
    ''' only when the user leaves it after changing its value; entering the editor raises ShowingEditor.
    ''' </summary>
    Public Class BarEditItem
        Inherits BarItem

        Private _editValue As Object
        Private ReadOnly _editors As New List(Of BaseEdit)

        Private Const EditWidth As Integer = 100

        Public Property Edit As RepositoryItem

        Public Event EditValueChanged As EventHandler
        Public Event ShowingEditor As ItemCancelEventHandler

        Public Property EditValue As Object
            Get
                Return _editValue
            End Get
            Set(value As Object)
                If Object.Equals(_editValue, value) Then Return
                _editValue = value
                For Each ed As BaseEdit In _editors
                    ed.EditValue = value
                Next
                RaiseEvent EditValueChanged(Me, EventArgs.Empty)
            End Set
        End Property

        Friend Overrides Function CreateControl() As Control
            _editors.RemoveAll(Function(ed) ed.IsDisposed)
            Dim panel As New FlowLayoutPanel With {.AutoSize = True, .AutoSizeMode = AutoSizeMode.GrowAndShrink, .WrapContents = False, .Margin = New Padding(0)}
            Dim caption As New Label With {.AutoSize = True, .Anchor = AnchorStyles.Left, .Margin = New Padding(3, 6, 3, 0)}
            panel.Controls.Add(caption)
            If Edit IsNot Nothing Then
                Dim ed As BaseEdit = Edit.CreateEditor()
                ed.Width = EditWidth
                ed.InPlace = True
                ed.EditValue = _editValue
                AddHandler ed.EditValueChanged, Sub() EditValue = ed.EditValue
                AddHandler ed.Enter, Sub() RaiseEvent ShowingEditor(Me, New ItemCancelEventArgs)
                _editors.Add(ed)
                panel.Controls.Add(ed)
            End If
            Return panel
        End Function

        Friend Overrides Sub UpdateControl(c As Control)
            c.Controls(0).Text = Caption
        End Sub
    End Class

    ''' <summary>A link of an item in a ribbon group or bar.</summary>
    Public Class BarItemLink
        Friend Sub New(item As BarItem)
            Me.Item = item
        End Sub

        Public ReadOnly Property Item As BarItem
        ''' <summary>The control that shows the link, once the ribbon has made it.</summary>
        Friend Property Control As Control
    End Class

    Public Class BarItemLinkCollection
        Inherits System.Collections.ObjectModel.Collection(Of BarItemLink)

        Friend Event Changed As EventHandler

        Public Overloads Function Add(item As BarItem) As BarItemLink
            Return Add(item, False)
        End Function

        Public Overloads Function Add(item As BarItem, beginGroup As Boolean) As BarItemLink
            Dim link As New BarItemLink(item)
            MyBase.Add(link)
            RaiseEvent Changed(Me, EventArgs.Empty)
            Return link
        End Function
    End Class

    Public Class BarItems
        Inherits System.Collections.ObjectModel.Collection(Of BarItem)

        Friend Event Changed As EventHandler

        Public Sub AddRange(items As BarItem())
            For Each i As BarItem In items
                Add(i)
            Next
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As BarItem)
            MyBase.InsertItem(index, item)
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub
    End Class

    ''' <summary>Lets a form take the look of its bars; nothing to do here.</summary>
    Public Class FormAssistant
        Inherits Component
    End Class

    ''' <summary>A gallery item (the skin gallery); shown as its caption.</summary>
    Public Class RibbonGalleryBarItem
        Inherits BarItem

        Friend Overrides Function CreateControl() As Control
            Return New Label With {.AutoSize = True}
        End Function
    End Class

End Namespace

Namespace DevExpress.XtraBars.Commands

    ''' <summary>The drop-down of a gallery command item.</summary>
    Public Class CommandBarGalleryDropDown
        Inherits Component
    End Class

End Namespace

Namespace DevExpress.XtraBars.Helpers

    Public NotInheritable Class SkinHelper
        Private Sub New()
        End Sub

        ''' <summary>Fills a gallery with the skins; the stand-in has one look, so the gallery stays as it is.</summary>
        Public Shared Sub InitSkinGallery(gallery As RibbonGalleryBarItem, useDefaultCustomization As Boolean)
        End Sub
    End Class

End Namespace

Namespace DevExpress.XtraBars.Alerter

    Public Enum AlertFormLocation
        TopRight = 1
    End Enum

    ''' <summary>Shows a small window with a caption and text at the top right of the screen for a few seconds.</summary>
    Public Class AlertControl
        Inherits Component

        Private Const ShowMilliseconds As Integer = 7000

        Public Property FormLocation As AlertFormLocation
        Public Property AllowHotTrack As Boolean = True

        Public Sub Show(owner As Form, caption As String, text As String)
            Dim f As New Form With {
                .Text = caption,
                .FormBorderStyle = FormBorderStyle.FixedToolWindow,
                .ShowInTaskbar = False,
                .TopMost = True,
                .StartPosition = FormStartPosition.Manual,
                .Size = New Size(320, 120)}
            f.Controls.Add(New Label With {.Text = text, .Dock = DockStyle.Fill, .Padding = New Padding(8)})
            Dim area As Rectangle = Screen.PrimaryScreen.WorkingArea
            f.Location = New Point(area.Right - f.Width - 8, area.Top + 8)
            Dim t As New Timer With {.Interval = ShowMilliseconds}
            AddHandler t.Tick, Sub()
                                   t.Stop()
                                   t.Dispose()
                                   f.Close()
                               End Sub
            f.Show(owner)
            t.Start()
        End Sub
    End Class

End Namespace
