' Stands in for DevExpress.XtraEditors (DevExpress.XtraEditors.dll): the editors, built plainly on the
' nearest Windows Forms control (TextEdit on a TextBox, the combo boxes on a ComboBox, DateEdit, TimeEdit and
' SpinEdit on a TextBox that parses what is typed), SimpleButton on Button, XtraForm on Form, XtraMessageBox
' on MessageBox, and DataNavigator as a row of buttons over a CurrencyManager.
Imports System.ComponentModel
Imports DevExpress.Utils
Imports DevExpress.Utils.Menu
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Repository

Namespace DevExpress.XtraEditors

    ''' <summary>Implemented by components that give controls a common look (the layout control).</summary>
    Public Interface IStyleController
    End Interface

    ''' <summary>
    ''' Base of the editors: a Control holding one Windows Forms control, with an EditValue that raises
    ''' EditValueChanging on its Properties (user changes only; the handler may cancel or replace the value)
    ''' and EditValueChanged (every change), on the editor and on its Properties.
    ''' </summary>
    Public Class BaseEdit
        Inherits Control

        Private ReadOnly _properties As RepositoryItem
        Private _editValue As Object
        ''' <summary>True while the editor updates its inner control itself.</summary>
        Protected Updating As Boolean
        ''' <summary>An in-place editor (a bar's) raises Validating only once the user has changed its value.</summary>
        Friend InPlace As Boolean
        ''' <summary>The user changed the value since it was last set by code or validated.</summary>
        Private _modified As Boolean

        Public Event EditValueChanged As EventHandler

        Protected Sub New(properties As RepositoryItem)
            _properties = properties
            AddHandler _properties.Appearance.Changed, AddressOf AppearanceChanged
            AddHandler _properties.PropertiesChanged, AddressOf PropertiesChanged
            Dim c As Control = CreateInner()
            If c IsNot Nothing Then SetInner(c)
        End Sub

        ''' <summary>Makes the Windows Forms control that shows the value (called while the editor is made).</summary>
        Protected Overridable Function CreateInner() As Control
            Return Nothing
        End Function

        Public ReadOnly Property Properties As RepositoryItem
            Get
                Return _properties
            End Get
        End Property

        ''' <summary>
        ''' MenuManager and StyleController are stored, but nothing in this stub reads them. In
        ''' DevExpress, the style controller gives the editor its look and the menu manager supplies
        ''' its skinned context menu.
        ''' </summary>
        Public Property MenuManager As IDXMenuManager
        Public Property StyleController As IStyleController

        ''' <summary>The Windows Forms control that shows the value.</summary>
        Protected Property Inner As Control

        Private Sub SetInner(c As Control)
            Inner = c
            c.Bounds = ClientRectangle
            Controls.Add(c)
        End Sub

        ''' <summary>The inner control fills the editor (set here, as Mono may not dock before the handle exists).</summary>
        Protected Overrides Sub OnResize(e As EventArgs)
            MyBase.OnResize(e)
            If Inner IsNot Nothing Then Inner.Bounds = ClientRectangle
        End Sub

        Protected Overrides ReadOnly Property DefaultSize As Size
            Get
                Return New Size(100, 20)
            End Get
        End Property

        Public Property EditValue As Object
            Get
                Return _editValue
            End Get
            Set(value As Object)
                If Object.Equals(_editValue, value) Then
                    ShowValue()
                    Return
                End If
                _editValue = value
                _modified = False
                ShowValue()
                OnEditValueChanged()
            End Set
        End Property

        ''' <summary>The text the editor shows.</summary>
        Public Overrides Property Text As String
            Get
                If Inner Is Nothing Then Return MyBase.Text
                Return Inner.Text
            End Get
            Set(value As String)
                If Inner Is Nothing Then
                    MyBase.Text = value
                Else
                    EditValue = value
                End If
            End Set
        End Property

        ''' <summary>A user changed the value: asks EditValueChanging, then stores the value and raises EditValueChanged.</summary>
        Protected Sub UserChangedValue(newValue As Object)
            If Object.Equals(_editValue, newValue) Then Return
            Dim e As New ChangingEventArgs(_editValue, newValue)
            _properties.RaiseEditValueChanging(Me, e)
            If e.Cancel Then
                ShowValue()
                Return
            End If
            _editValue = e.NewValue
            _modified = True
            If Not Object.Equals(e.NewValue, newValue) Then ShowValue()
            OnEditValueChanged()
        End Sub

        Protected Overridable Sub OnEditValueChanged()
            RaiseEvent EditValueChanged(Me, EventArgs.Empty)
            _properties.RaiseEditValueChanged(Me, EventArgs.Empty)
        End Sub

        ''' <summary>Shows EditValue in the inner control.</summary>
        Protected Overridable Sub ShowValue()
            If Inner Is Nothing Then Return
            Updating = True
            Try
                Inner.Text = _properties.GetDisplayText(_editValue)
            Finally
                Updating = False
            End Try
        End Sub

        Protected Overrides Sub OnValidating(e As CancelEventArgs)
            MyBase.OnValidating(e)
            If InPlace AndAlso Not _modified Then Return
            _properties.RaiseValidating(Me, e)
            If Not e.Cancel Then _modified = False
        End Sub

        Protected Overrides Sub OnGotFocus(e As EventArgs)
            MyBase.OnGotFocus(e)
            If Inner IsNot Nothing Then Inner.Focus()
        End Sub

        Protected Overrides Sub OnCreateControl()
            MyBase.OnCreateControl()
            If Inner IsNot Nothing Then Inner.Bounds = ClientRectangle
            PropertiesChanged(Me, EventArgs.Empty)
            AppearanceChanged(Me, EventArgs.Empty)
        End Sub

        ''' <summary>Applies ReadOnly, MaxLength and the like to the inner control.</summary>
        Protected Overridable Sub PropertiesChanged(sender As Object, e As EventArgs)
            Dim tb As TextBoxBase = TryCast(Inner, TextBoxBase)
            If tb IsNot Nothing Then tb.ReadOnly = _properties.ReadOnly
            Dim tx As TextBox = TryCast(Inner, TextBox)
            Dim te As RepositoryItemTextEdit = TryCast(_properties, RepositoryItemTextEdit)
            If tx IsNot Nothing AndAlso te IsNot Nothing AndAlso te.MaxLength > 0 Then tx.MaxLength = te.MaxLength
        End Sub

        Private Sub AppearanceChanged(sender As Object, e As EventArgs)
            If Inner Is Nothing Then Return
            Dim a As AppearanceObject = _properties.Appearance
            If a.BackColor <> Color.Empty Then Inner.BackColor = a.BackColor
            If a.ForeColor <> Color.Empty Then Inner.ForeColor = a.ForeColor
            If a.Font IsNot Nothing Then Inner.Font = a.Font
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then
                RemoveHandler _properties.Appearance.Changed, AddressOf AppearanceChanged
                RemoveHandler _properties.PropertiesChanged, AddressOf PropertiesChanged
            End If
            MyBase.Dispose(disposing)
        End Sub
    End Class

    ''' <summary>A one-line text editor on a TextBox; EditValue is the text typed.</summary>
    Public Class TextEdit
        Inherits BaseEdit

        Public Sub New()
            Me.New(New RepositoryItemTextEdit)
        End Sub

        Friend Sub New(properties As RepositoryItem)
            MyBase.New(properties)
        End Sub

        Protected Overrides Function CreateInner() As Control
            Dim tb As TextBox = CreateTextBox()
            AddHandler tb.TextChanged, Sub()
                                           If Not Updating Then UserChangedValue(ParseText(tb.Text))
                                       End Sub
            Return tb
        End Function

        Protected Overridable Function CreateTextBox() As TextBox
            Return New TextBox
        End Function

        ''' <summary>The value that typed text stands for.</summary>
        Protected Overridable Function ParseText(text As String) As Object
            Return text
        End Function

        Public Shadows ReadOnly Property Properties As RepositoryItemTextEdit
            Get
                Return CType(MyBase.Properties, RepositoryItemTextEdit)
            End Get
        End Property

        Public Property SelectionStart As Integer
            Get
                Return CType(Inner, TextBox).SelectionStart
            End Get
            Set(value As Integer)
                CType(Inner, TextBox).SelectionStart = value
            End Set
        End Property

        Public Overloads Sub [Select](start As Integer, length As Integer)
            CType(Inner, TextBox).Select(start, length)
        End Sub
    End Class

    ''' <summary>A multi-line text editor.</summary>
    Public Class MemoEdit
        Inherits TextEdit

        Public Sub New()
            Me.New(New RepositoryItemTextEdit)
        End Sub

        Friend Sub New(properties As RepositoryItem)
            MyBase.New(properties)
        End Sub

        Protected Overrides Function CreateTextBox() As TextBox
            Return New TextBox With {.Multiline = True, .AutoSize = False, .ScrollBars = ScrollBars.Vertical, .AcceptsReturn = True}
        End Function

        Protected Overrides ReadOnly Property DefaultSize As Size
            Get
                Return New Size(100, 96)
            End Get
        End Property

        Public Property UseOptimizedRendering As Boolean

        Public Sub ScrollToCaret()
            CType(Inner, TextBox).ScrollToCaret()
        End Sub

        Public Property Lines As String()
            Get
                Return CType(Inner, TextBox).Lines
            End Get
            Set(value As String())
                EditValue = String.Join(Environment.NewLine, value)
            End Set
        End Property
    End Class

    ''' <summary>A date editor on a TextBox: EditValue is the Date typed, or Nothing when the box is empty or not a date.</summary>
    Public Class DateEdit
        Inherits TextEdit

        Public Sub New()
            Me.New(New RepositoryItemDateEdit)
        End Sub

        Friend Sub New(properties As RepositoryItem)
            MyBase.New(properties)
        End Sub

        Public Shadows ReadOnly Property Properties As RepositoryItemDateEdit
            Get
                Return CType(MyBase.Properties, RepositoryItemDateEdit)
            End Get
        End Property

        Protected Overrides Function ParseText(text As String) As Object
            Dim d As Date
            If Date.TryParse(text, d) Then Return d
            Return Nothing
        End Function
    End Class

    ''' <summary>A time editor on a TextBox: EditValue is the Date (with its time) typed, or Nothing.</summary>
    Public Class TimeEdit
        Inherits TextEdit

        Public Sub New()
            Me.New(New RepositoryItemTimeEdit)
        End Sub

        Friend Sub New(properties As RepositoryItem)
            MyBase.New(properties)
        End Sub

        Public Shadows ReadOnly Property Properties As RepositoryItemTimeEdit
            Get
                Return CType(MyBase.Properties, RepositoryItemTimeEdit)
            End Get
        End Property

        Protected Overrides Function ParseText(text As String) As Object
            Dim d As Date
            If Date.TryParse(text, d) Then Return d
            Return Nothing
        End Function
    End Class

    ''' <summary>A number editor on a TextBox: EditValue is the Decimal typed (kept within MinValue..MaxValue when they are set), or Nothing.</summary>
    Public Class SpinEdit
        Inherits TextEdit

        Public Sub New()
            Me.New(New RepositoryItemSpinEdit)
        End Sub

        Friend Sub New(properties As RepositoryItem)
            MyBase.New(properties)
        End Sub

        Public Shadows ReadOnly Property Properties As RepositoryItemSpinEdit
            Get
                Return CType(MyBase.Properties, RepositoryItemSpinEdit)
            End Get
        End Property

        Protected Overrides Function ParseText(text As String) As Object
            Dim d As Decimal
            If Not Decimal.TryParse(text, d) Then Return Nothing
            If Not Properties.IsFloatValue Then d = Decimal.Truncate(d)
            If Properties.MaxValue > Properties.MinValue Then d = Math.Min(Math.Max(d, Properties.MinValue), Properties.MaxValue)
            Return d
        End Function
    End Class

    ''' <summary>A drop-down list on a ComboBox: EditValue is the item picked, or the text typed when TextEditStyle is Standard.</summary>
    Public Class ComboBoxEdit
        Inherits TextEdit

        Public Sub New()
            Me.New(New RepositoryItemComboBox)
        End Sub

        Friend Sub New(properties As RepositoryItem)
            MyBase.New(properties)
        End Sub

        Private ReadOnly Property Combo As ComboBox
            Get
                Return CType(Inner, ComboBox)
            End Get
        End Property

        Protected Overrides Function CreateInner() As Control
            Dim cb As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList}
            For Each o As Object In Properties.Items
                cb.Items.Add(If(o, ""))
            Next
            AddHandler Properties.Items.Changed, AddressOf ItemsChanged
            AddHandler cb.SelectedIndexChanged, Sub()
                                                    If Not Updating AndAlso cb.SelectedIndex >= 0 Then UserChangedValue(ValueOfIndex(cb.SelectedIndex))
                                                End Sub
            AddHandler cb.TextChanged, Sub()
                                           If Not Updating AndAlso cb.DropDownStyle = ComboBoxStyle.DropDown AndAlso cb.SelectedIndex < 0 Then UserChangedValue(cb.Text)
                                       End Sub
            AddHandler cb.MouseWheel, Sub(s, e)
                                          Dim spin As New SpinEventArgs
                                          Properties.RaiseSpin(Me, spin)
                                          Dim h As HandledMouseEventArgs = TryCast(e, HandledMouseEventArgs)
                                          If spin.Handled AndAlso h IsNot Nothing Then h.Handled = True
                                      End Sub
            Return cb
        End Function

        Public Shadows ReadOnly Property Properties As RepositoryItemComboBox
            Get
                Return CType(MyBase.Properties, RepositoryItemComboBox)
            End Get
        End Property

        Protected Overridable Function ValueOfIndex(index As Integer) As Object
            Return Properties.Items(index)
        End Function

        Protected Overridable Function IndexOfValue(value As Object) As Integer
            Return Properties.Items.IndexOf(value)
        End Function

        Protected Overrides Sub PropertiesChanged(sender As Object, e As EventArgs)
            Dim editable As Boolean = Properties.TextEditStyle = TextEditStyles.Standard AndAlso Not TypeOf Properties Is RepositoryItemImageComboBox
            Dim style As ComboBoxStyle = If(editable, ComboBoxStyle.DropDown, ComboBoxStyle.DropDownList)
            Combo.MaxDropDownItems = Math.Max(1, Properties.DropDownRows)
            Combo.Enabled = Not Properties.ReadOnly
            If Combo.DropDownStyle <> style Then
                Combo.DropDownStyle = style
                ShowValue()
            End If
        End Sub

        Private Sub ItemsChanged(sender As Object, e As EventArgs)
            Updating = True
            Try
                Combo.Items.Clear()
                For Each o As Object In Properties.Items
                    Combo.Items.Add(If(o, ""))
                Next
            Finally
                Updating = False
            End Try
            ShowValue()
        End Sub

        Protected Overrides Sub ShowValue()
            Updating = True
            Try
                Dim index As Integer = IndexOfValue(EditValue)
                If index >= 0 AndAlso index < Combo.Items.Count Then
                    Combo.SelectedIndex = index
                Else
                    Combo.SelectedIndex = -1
                    If Combo.DropDownStyle = ComboBoxStyle.DropDown Then Combo.Text = Properties.GetDisplayText(EditValue)
                End If
            Finally
                Updating = False
            End Try
        End Sub

        Public Property SelectedIndex As Integer
            Get
                Return IndexOfValue(EditValue)
            End Get
            Set(value As Integer)
                If value >= 0 AndAlso value < Properties.Items.Count Then
                    EditValue = ValueOfIndex(value)
                Else
                    EditValue = Nothing
                End If
            End Set
        End Property

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then RemoveHandler Properties.Items.Changed, AddressOf ItemsChanged
            MyBase.Dispose(disposing)
        End Sub
    End Class

    ''' <summary>A drop-down list of ImageComboBoxItems: shows an item's Description, EditValue is its Value.</summary>
    Public Class ImageComboBoxEdit
        Inherits ComboBoxEdit

        Public Sub New()
            Me.New(New RepositoryItemImageComboBox)
        End Sub

        Friend Sub New(properties As RepositoryItem)
            MyBase.New(properties)
        End Sub

        Public Shadows ReadOnly Property Properties As RepositoryItemImageComboBox
            Get
                Return CType(MyBase.Properties, RepositoryItemImageComboBox)
            End Get
        End Property

        Protected Overrides Function ValueOfIndex(index As Integer) As Object
            Return Properties.Items(index).Value
        End Function

        Protected Overrides Function IndexOfValue(value As Object) As Integer
            Dim item As ImageComboBoxItem = Properties.Items.GetItem(value)
            If item Is Nothing Then Return -1
            Return Properties.Items.IndexOf(item)
        End Function

    End Class

    ''' <summary>A push button.</summary>
    Public Class SimpleButton
        Inherits Button

        Private Shared ReadOnly Tips As New ToolTip
        Private _toolTip As String = ""

        Public Property StyleController As IStyleController
        Public Property AutoWidthInLayoutControl As Boolean

        Public Property ToolTip As String
            Get
                Return _toolTip
            End Get
            Set(value As String)
                _toolTip = value
                Tips.SetToolTip(Me, value)
            End Set
        End Property
    End Class

    ''' <summary>A form with the application's look.</summary>
    Public Class XtraForm
        Inherits Form

        ''' <summary>A modal form disposed while shown ends its dialog, as on Windows (Mono would leave its owner disabled).</summary>
        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing AndAlso Modal Then DialogResult = DialogResult.Cancel
            MyBase.Dispose(disposing)
        End Sub
    End Class

    ''' <summary>Message boxes, shown by the Windows Forms MessageBox.</summary>
    Public NotInheritable Class XtraMessageBox
        Private Sub New()
        End Sub

        ''' <summary>
        ''' AllowHtmlText is stored, but every Show overload passes the text unchanged to the
        ''' Windows Forms MessageBox, so markup appears literally. In DevExpress, this setting turns
        ''' on HTML formatting of the message.
        ''' </summary>
        Public Shared Property AllowHtmlText As Boolean

        Public Shared Function Show(text As String, caption As String) As DialogResult
            Return MessageBox.Show(text, caption)
        End Function

        Public Shared Function Show(text As String, caption As String, buttons As MessageBoxButtons) As DialogResult
            Return MessageBox.Show(text, caption, buttons)
        End Function

        Public Shared Function Show(text As String, caption As String, buttons As MessageBoxButtons, icon As MessageBoxIcon) As DialogResult
            Return MessageBox.Show(text, caption, buttons, icon)
        End Function

        Public Shared Function Show(owner As IWin32Window, text As String, caption As String) As DialogResult
            Return MessageBox.Show(owner, text, caption)
        End Function

        Public Shared Function Show(owner As IWin32Window, text As String, caption As String, buttons As MessageBoxButtons, icon As MessageBoxIcon) As DialogResult
            Return MessageBox.Show(owner, text, caption, buttons, icon)
        End Function
    End Class

    ''' <summary>
    ''' Only append and remove buttons exist here, shown as "+" and "-". DevExpress's DataNavigator
    ''' also has buttons to move between records and to edit, end and cancel edits.
    ''' </summary>
    Public Enum NavigatorButtonType
        Append = 6
        Remove = 7
    End Enum

    ''' <summary>A button of a DataNavigator.</summary>
    Public Class NavigatorButton
        Private _visible As Boolean = True
        Private _hint As String = ""

        Friend Sub New(buttonType As NavigatorButtonType)
            Me.ButtonType = buttonType
        End Sub

        Friend Event Changed As EventHandler

        Public ReadOnly Property ButtonType As NavigatorButtonType

        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(value As Boolean)
                _visible = value
                RaiseEvent Changed(Me, EventArgs.Empty)
            End Set
        End Property

        Public Property Hint As String
            Get
                Return _hint
            End Get
            Set(value As String)
                _hint = value
                RaiseEvent Changed(Me, EventArgs.Empty)
            End Set
        End Property
    End Class

    Public Class NavigatorButtonCollection
        Inherits System.Collections.ObjectModel.Collection(Of NavigatorButton)
    End Class

    Public Class NavigatorButtons
        Public ReadOnly Property ButtonCollection As New NavigatorButtonCollection
    End Class

    ''' <summary>
    ''' Buttons that append or remove rows of DataSource, through the form's
    ''' CurrencyManager for that source (the one a bound grid shares).
    ''' </summary>
    Public Class DataNavigator
        Inherits Control

        Private ReadOnly _panel As New FlowLayoutPanel With {.WrapContents = False}
        Private ReadOnly _tips As New ToolTip

        Public Sub New()
            Controls.Add(_panel)
            _panel.Bounds = ClientRectangle
            For Each t As NavigatorButtonType In [Enum].GetValues(GetType(NavigatorButtonType))
                Dim nb As New NavigatorButton(t)
                Buttons.ButtonCollection.Add(nb)
                AddHandler nb.Changed, Sub() BuildButtons()
            Next
            BuildButtons()
        End Sub

        Protected Overrides ReadOnly Property DefaultSize As Size
            Get
                Return New Size(240, 26)
            End Get
        End Property

        Protected Overrides Sub OnResize(e As EventArgs)
            MyBase.OnResize(e)
            _panel.Bounds = ClientRectangle
        End Sub

        Public ReadOnly Property Buttons As New NavigatorButtons
        ''' <summary>
        ''' ShowToolTips is never read: BuildButtons sets a tip for any visible button whose Hint is
        ''' not empty. DevExpress shows navigator hints only when ShowToolTips is True.
        ''' </summary>
        Public Property ShowToolTips As Boolean
        Public Property StyleController As IStyleController

        Public Property DataSource As Object

        Private Sub BuildButtons()
            _panel.Controls.Clear()
            For Each nb As NavigatorButton In Buttons.ButtonCollection
                If Not nb.Visible Then Continue For
                Dim b As New Button With {.Text = If(nb.ButtonType = NavigatorButtonType.Append, "+", "-"), .AutoSize = True, .Margin = New Padding(1)}
                Dim kind As NavigatorButtonType = nb.ButtonType
                AddHandler b.Click, Sub() DoAction(kind)
                If Not String.IsNullOrEmpty(nb.Hint) Then _tips.SetToolTip(b, nb.Hint)
                _panel.Controls.Add(b)
            Next
        End Sub

        Private Function Manager() As CurrencyManager
            If DataSource Is Nothing OrElse FindForm() Is Nothing Then Return Nothing
            Return TryCast(FindForm().BindingContext(DataSource), CurrencyManager)
        End Function

        ''' <summary>Does what a button of the given type does.</summary>
        Private Sub DoAction(kind As NavigatorButtonType)
            Dim cm As CurrencyManager = Manager()
            If cm Is Nothing Then Return
            If kind = NavigatorButtonType.Append Then
                cm.AddNew()
                cm.EndCurrentEdit()
            ElseIf cm.Count > 0 AndAlso cm.Position >= 0 Then
                cm.RemoveAt(cm.Position)
            End If
        End Sub
    End Class

End Namespace

Namespace DevExpress.XtraEditors.DXErrorProvider

    ''' <summary>Shows error icons next to controls, through the Windows Forms ErrorProvider.</summary>
    Public Class DXErrorProvider
        Inherits ErrorProvider
        Implements ISupportInitialize

        Public Sub New(container As IContainer)
            MyBase.New(container)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
