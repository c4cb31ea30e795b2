' Stand-in for the commercial TD.SandBar toolbar and menu controls (the items of bars and menus); called members only.

Namespace TD.SandBar

    ''' <summary>
    ''' An item of a toolbar, menu bar or menu. Each item keeps a Windows Forms twin (Item) that is what the user sees
    ''' and clicks, so a property set at any time, also after the menu is built, shows at once. BeginGroup puts a
    ''' separator before the twin.
    ''' </summary>
    Public MustInherit Class ToolbarItemBase
        Inherits System.ComponentModel.Component

        Friend ReadOnly Item As ToolStripItem
        Friend Separator As ToolStripSeparator
        ''' <summary>
        ''' The toolbar whose Buttons hold this item; Nothing for the items of a menu.
        ''' </summary>
        Friend Owner As ToolBar
        Private mIcon As Icon
        Private mVisible As Boolean = True
        Private mEnabled As Boolean = True
        Private mBeginGroup As Boolean

        Protected Sub New(ByVal item As ToolStripItem)
            Me.Item = item
        End Sub

        Public Property Text() As String
            Get
                Return Me.Item.Text
            End Get
            Set(ByVal value As String)
                Me.Item.Text = value
            End Set
        End Property

        Public Property ToolTipText() As String
            Get
                Return Me.Item.ToolTipText
            End Get
            Set(ByVal value As String)
                Me.Item.ToolTipText = value
            End Set
        End Property

        Public Property Icon() As Icon
            Get
                Return Me.mIcon
            End Get
            Set(ByVal value As Icon)
                Me.mIcon = value
                If IsNothing(value) Then
                    Me.Item.Image = Nothing
                Else
                    Me.Item.Image = value.ToBitmap()
                End If
            End Set
        End Property

        ''' <summary>
        ''' Kept only; the picture shown is the Icon.
        ''' </summary>
        Public Property ImageIndex() As Integer = -1

        ''' <summary>
        ''' Kept here rather than read from the twin, whose Visible is False while its menu is closed.
        ''' </summary>
        Public Property Visible() As Boolean
            Get
                Return Me.mVisible
            End Get
            Set(ByVal value As Boolean)
                Me.mVisible = value
                Me.Item.Visible = value
                If Not IsNothing(Me.Separator) Then Me.Separator.Visible = value And Me.mBeginGroup
            End Set
        End Property

        ''' <summary>
        ''' Kept here rather than read from the twin, whose Enabled also follows its owner.
        ''' </summary>
        Public Property Enabled() As Boolean
            Get
                Return Me.mEnabled
            End Get
            Set(ByVal value As Boolean)
                Me.mEnabled = value
                Me.Item.Enabled = value
            End Set
        End Property

        Public Property BeginGroup() As Boolean
            Get
                Return Me.mBeginGroup
            End Get
            Set(ByVal value As Boolean)
                Me.mBeginGroup = value
                If value And IsNothing(Me.Separator) Then
                    Me.Separator = New ToolStripSeparator
                    ' Already on a bar or menu: the separator goes just before the twin.
                    If Not IsNothing(Me.Item.Owner) Then
                        Me.Item.Owner.Items.Insert(Me.Item.Owner.Items.IndexOf(Me.Item), Me.Separator)
                    End If
                End If
                If Not IsNothing(Me.Separator) Then Me.Separator.Visible = value And Me.mVisible
            End Set
        End Property
    End Class

    ''' <summary>
    ''' The Buttons of a bar or the MenuItems of a menu. Adding an item adds its twin (after its separator) to the
    ''' ToolStrip items it was made for.
    ''' </summary>
    Public Class ItemCollection(Of T As ToolbarItemBase)
        Inherits System.Collections.ObjectModel.Collection(Of T)

        Private ReadOnly Owner As ToolBar
        Private ReadOnly Target As ToolStripItemCollection

        Friend Sub New(ByVal owner As ToolBar, ByVal target As ToolStripItemCollection)
            Me.Owner = owner
            Me.Target = target
        End Sub

        Public Sub AddRange(ByVal items() As T)
            For Each item As T In items
                Me.Add(item)
            Next
        End Sub

        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As T)
            MyBase.InsertItem(index, item)
            item.Owner = Me.Owner
            If Not IsNothing(item.Separator) Then Me.Target.Add(item.Separator)
            Me.Target.Add(item.Item)
        End Sub
    End Class

    ''' <summary>
    ''' A menu command (a ToolStripMenuItem). A click raises Activate with the item as sender; an item with a submenu
    ''' only opens it.
    ''' </summary>
    Public Class MenuButtonItem
        Inherits ToolbarItemBase

        Public Event Activate As EventHandler
        Private ReadOnly mMenuItems As ItemCollection(Of MenuButtonItem)
        Private mShortcut As Shortcut = Shortcut.None

        Public Sub New()
            MyBase.New(New ToolStripMenuItem)
            Me.mMenuItems = New ItemCollection(Of MenuButtonItem)(Nothing, Me.MenuItem.DropDownItems)
            AddHandler Me.Item.Click, AddressOf Me.Item_Click
        End Sub

        Private ReadOnly Property MenuItem() As ToolStripMenuItem
            Get
                Return CType(Me.Item, ToolStripMenuItem)
            End Get
        End Property

        Public ReadOnly Property MenuItems() As ItemCollection(Of MenuButtonItem)
            Get
                Return Me.mMenuItems
            End Get
        End Property

        Public Property Checked() As Boolean
            Get
                Return Me.MenuItem.Checked
            End Get
            Set(ByVal value As Boolean)
                Me.MenuItem.Checked = value
            End Set
        End Property

        ''' <summary>
        ''' The Shortcut values are the Keys combinations they name.
        ''' </summary>
        Public Property Shortcut() As Shortcut
            Get
                Return Me.mShortcut
            End Get
            Set(ByVal value As Shortcut)
                Me.mShortcut = value
                Me.MenuItem.ShortcutKeys = CType(value, Keys)
                ' Mono's menus take note of a shortcut only when the item is added with it, so an item already in a
                ' menu is put in again at its place.
                If Not IsNothing(Me.Item.Owner) Then Me.Item.Owner.Items.Insert(Me.Item.Owner.Items.IndexOf(Me.Item), Me.Item)
            End Set
        End Property

        ''' <summary>
        ''' Raises Activate when the item is enabled; also used by the toolbar buttons whose BuddyMenu this is.
        ''' </summary>
        Friend Sub PerformActivate()
            If Me.Enabled Then RaiseEvent Activate(Me, EventArgs.Empty)
        End Sub

        Private Sub Item_Click(ByVal sender As Object, ByVal e As EventArgs)
            If Me.MenuItems.Count = 0 Then Me.PerformActivate()
        End Sub
    End Class

    ''' <summary>
    ''' A top menu of a MenuBar (a ToolStripMenuItem with a drop-down). Show pops its menu up anywhere, also when the
    ''' item is hidden on the bar. BeforePopup is raised each time before the menu opens.
    ''' </summary>
    Public Class MenuBarItem
        Inherits ToolbarItemBase

        Public Event BeforePopup(ByVal sender As Object, ByVal e As MenuPopupEventArgs)
        Private ReadOnly mMenuItems As ItemCollection(Of MenuButtonItem)

        Public Sub New()
            MyBase.New(New ToolStripMenuItem)
            Me.mMenuItems = New ItemCollection(Of MenuButtonItem)(Nothing, Me.DropDown.Items)
            AddHandler Me.DropDown.Opening, AddressOf Me.DropDown_Opening
            AddHandler Me.DropDown.Closed, AddressOf Me.DropDown_Closed
        End Sub

        Private ReadOnly Property DropDown() As ToolStripDropDown
            Get
                Return CType(Me.Item, ToolStripMenuItem).DropDown
            End Get
        End Property

        Public ReadOnly Property MenuItems() As ItemCollection(Of MenuButtonItem)
            Get
                Return Me.mMenuItems
            End Get
        End Property

        ''' <summary>
        ''' Pops the menu up at point, in control's coordinates.
        ''' </summary>
        Public Sub Show(ByVal control As Control, ByVal point As Point)
            ' Shown on its own, like a context menu: Mono fails to paint a menu whose item is not on a shown bar.
            Me.DropDown.OwnerItem = Nothing
            Me.DropDown.Show(control, point)
        End Sub

        Private Sub DropDown_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
            RaiseEvent BeforePopup(Me, New MenuPopupEventArgs)
        End Sub

        Private Sub DropDown_Closed(ByVal sender As Object, ByVal e As ToolStripDropDownClosedEventArgs)
            Me.DropDown.OwnerItem = Me.Item
        End Sub
    End Class

    ''' <summary>
    ''' A menu kept on the menu bar only to be popped up with Show; it never shows on the bar.
    ''' </summary>
    Public Class ContextMenuBarItem
        Inherits MenuBarItem

        Public Sub New()
            MyBase.New()
            Me.Visible = False
        End Sub
    End Class

    ''' <summary>
    ''' A toolbar button that drops a menu down (a ToolStripDropDownButton).
    ''' </summary>
    Public Class DropDownMenuItem
        Inherits ToolbarItemBase

        Private ReadOnly mMenuItems As ItemCollection(Of MenuButtonItem)

        Public Sub New()
            MyBase.New(New ToolStripDropDownButton)
            Me.mMenuItems = New ItemCollection(Of MenuButtonItem)(Nothing, CType(Me.Item, ToolStripDropDownButton).DropDownItems)
        End Sub

        Public ReadOnly Property MenuItems() As ItemCollection(Of MenuButtonItem)
            Get
                Return Me.mMenuItems
            End Get
        End Property

        Public Property MenuImageList() As ImageList
    End Class

    ''' <summary>
    ''' A toolbar button (a ToolStripButton). A click raises its BuddyMenu's Activate, then its toolbar's ButtonClick.
    ''' </summary>
    Public Class ButtonItem
        Inherits ToolbarItemBase

        Public Property BuddyMenu() As MenuButtonItem
        Public Property IconSize() As Size

        Public Sub New()
            MyBase.New(New ToolStripButton)
            AddHandler Me.Item.Click, AddressOf Me.Item_Click
        End Sub

        Private Sub Item_Click(ByVal sender As Object, ByVal e As EventArgs)
            If Not IsNothing(Me.BuddyMenu) Then Me.BuddyMenu.PerformActivate()
            If Not IsNothing(Me.Owner) Then Me.Owner.OnButtonClick(Me)
        End Sub
    End Class

    ''' <summary>
    ''' A combo box on a bar (a ToolStripComboBox); ComboBox is the real box inside it.
    ''' </summary>
    Public Class ComboBoxItem
        Inherits ToolbarItemBase

        Public Event Enter As EventHandler
        Private ReadOnly mPadding As New ItemPadding
        Private mDefaultText As String = ""

        Public Sub New()
            MyBase.New(New ToolStripComboBox)
            AddHandler Me.ComboBox.Enter, AddressOf Me.ComboBox_Enter
        End Sub

        Public ReadOnly Property ComboBox() As ComboBox
            Get
                Return CType(Me.Item, ToolStripComboBox).ComboBox
            End Get
        End Property

        Public Property ControlText() As String
            Get
                Return Me.ComboBox.Text
            End Get
            Set(ByVal value As String)
                Me.ComboBox.Text = value
            End Set
        End Property

        Public Property ControlWidth() As Integer
            Get
                Return Me.Item.Width
            End Get
            Set(ByVal value As Integer)
                Me.Item.Width = value
            End Set
        End Property

        ''' <summary>
        ''' The text the box shows while nothing else was put in it.
        ''' </summary>
        Public Property DefaultText() As String
            Get
                Return Me.mDefaultText
            End Get
            Set(ByVal value As String)
                Me.mDefaultText = value
                If Me.ControlText = "" Then Me.ControlText = value
            End Set
        End Property

        Public ReadOnly Property Items() As ComboBox.ObjectCollection
            Get
                Return Me.ComboBox.Items
            End Get
        End Property

        Public ReadOnly Property Padding() As ItemPadding
            Get
                Return Me.mPadding
            End Get
        End Property

        Private Sub ComboBox_Enter(ByVal sender As Object, ByVal e As EventArgs)
            RaiseEvent Enter(Me, e)
        End Sub
    End Class

    ''' <summary>
    ''' The space kept around an item; a class so its sides can be set one by one.
    ''' </summary>
    Public Class ItemPadding
        Public Left As Integer
        Public Right As Integer
        Public Top As Integer
        Public Bottom As Integer
    End Class

    Public Class ToolBarItemEventArgs
        Inherits EventArgs

        Private ReadOnly mItem As ToolbarItemBase

        Public Sub New(ByVal item As ToolbarItemBase)
            Me.mItem = item
        End Sub

        Public ReadOnly Property Item() As ToolbarItemBase
            Get
                Return Me.mItem
            End Get
        End Property
    End Class

    Public Class MenuPopupEventArgs
        Inherits EventArgs
    End Class

End Namespace
