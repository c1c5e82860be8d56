' Stand-in for DevExpress WinForms controls (DevExpress.XtraBars), built on Windows Forms: the bar
' manager builds a MenuStrip, ToolStrips and a StatusStrip from its bars, and each bar item shows as a
' ToolStripItem in every place it is linked.
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Repository

Namespace DevExpress.XtraBars

    Public Enum BarDockStyle
        None
        Top
        Bottom
    End Enum

    Public Enum BarCanDockStyle
        Floating = 1
        Left = 2
        Top = 4
        Right = 8
        Bottom = 16
        All = 31
    End Enum

    Public Enum BarItemLinkAlignment
        [Default]
        Right
    End Enum

    Public Enum BarItemPaintStyle
        Standard
        CaptionGlyph
    End Enum

    Public Enum BarStaticItemSize
        Content
        Spring
    End Enum

    Public Class BarShortcut
        Public Sub New(key As Keys)
            Me.Key = key
        End Sub

        Friend ReadOnly Property Key As Keys
    End Class

    Public Class BarAppearances
        Public ReadOnly Property Bar As New AppearanceObject()
        Public ReadOnly Property MainMenu As New AppearanceObject()
        Public ReadOnly Property StatusBar As New AppearanceObject()
    End Class

    Public Class BarProperties
        Public Property BarItemHorzIndent As Integer
    End Class

    ''' <summary>Fonts of the bars a manager builds.</summary>
    Public Class BarAndDockingController
        Inherits Component
        Implements ISupportInitialize

        Public Sub New(container As IContainer)
            container.Add(Me)
        End Sub

        Public ReadOnly Property AppearancesBar As New BarAppearances()
        Public ReadOnly Property PropertiesBar As New BarProperties()

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class LinkPersistInfo
        Public Sub New(item As BarItem, Optional beginGroup As Boolean = False)
            Me.Item = item
            Me.BeginGroup = beginGroup
        End Sub

        Public ReadOnly Property Item As BarItem
        Friend ReadOnly Property BeginGroup As Boolean
    End Class

    ''' <summary>One place where an item shows: its ToolStripItem.</summary>
    Public Class BarItemLink
        Friend Sub New(item As BarItem, view As ToolStripItem)
            Me.Item = item
            Me.View = view
        End Sub

        Public ReadOnly Property Item As BarItem
        Friend ReadOnly Property View As ToolStripItem

        ''' <summary>Closes the link's in-place editor and gives the focus back to the form.</summary>
        Public Sub CloseEditor()
            Dim host = TryCast(View, ToolStripControlHost)
            If host Is Nothing Then Return
            Dim combo = TryCast(host.Control, ComboBoxEdit)
            If combo IsNot Nothing Then combo.CloseDropDown()
            Dim form = host.Control.FindForm()
            If form IsNot Nothing AndAlso host.Control.ContainsFocus Then form.ActiveControl = Nothing
        End Sub
    End Class

    Public Class ItemClickEventArgs
        Inherits EventArgs

        Public Sub New(item As BarItem, link As BarItemLink)
            Me.Item = item
            Me.Link = link
        End Sub

        Public ReadOnly Property Item As BarItem
        Public ReadOnly Property Link As BarItemLink
    End Class

    Public Delegate Sub ItemClickEventHandler(sender As Object, e As ItemClickEventArgs)

    Public Class HighlightedLinkChangedEventArgs
        Inherits EventArgs

        Public Sub New(link As BarItemLink)
            Me.Link = link
        End Sub

        Public ReadOnly Property Link As BarItemLink
    End Class

    Public Class BarItemAppearances
        Public ReadOnly Property Normal As New AppearanceObject()
        Public ReadOnly Property Hovered As New AppearanceObject()
        Public ReadOnly Property Pressed As New AppearanceObject()
        Public ReadOnly Property Disabled As New AppearanceObject()
    End Class

    ''' <summary>
    ''' A command shown in menus, bars and popup menus. It stays one item wherever it is linked: a
    ''' change of caption, state or looks shows in every link, and a click anywhere raises ItemClick.
    ''' </summary>
    Public MustInherit Class BarItem
        Inherits Component

        Private _caption As String = String.Empty
        Private _enabled As Boolean = True
        Private _hint As String = String.Empty
        Private _superTip As SuperToolTip
        Friend ReadOnly Links As New List(Of BarItemLink)

        Public Sub New()
            AddHandler ItemAppearance.Normal.Changed, Sub() RefreshLinks()
        End Sub

        Public Property Name As String = String.Empty
        Public Property Id As Integer
        Public Property Alignment As BarItemLinkAlignment
        Public Property PaintStyle As BarItemPaintStyle
        Public Property ItemShortcut As BarShortcut
        Public ReadOnly Property ImageOptions As New ImageCollectionImageOptions()
        Public ReadOnly Property ItemAppearance As New BarItemAppearances()
        Public Property Manager As BarManager

        Public Event ItemClick As ItemClickEventHandler

        Public Property Caption As String
            Get
                Return _caption
            End Get
            Set(value As String)
                _caption = If(value, String.Empty)
                RefreshLinks()
            End Set
        End Property

        Public Property Enabled As Boolean
            Get
                Return _enabled
            End Get
            Set(value As Boolean)
                _enabled = value
                RefreshLinks()
            End Set
        End Property

        Public Property Hint As String
            Get
                Return _hint
            End Get
            Set(value As String)
                _hint = If(value, String.Empty)
                RefreshLinks()
            End Set
        End Property

        Public Property SuperTip As SuperToolTip
            Get
                Return _superTip
            End Get
            Set(value As SuperToolTip)
                _superTip = value
                RefreshLinks()
            End Set
        End Property

        ''' <summary>Makes the ToolStripItem that shows this item in a menu or on a bar.</summary>
        Protected MustOverride Function CreateView(inMenu As Boolean, onStatusBar As Boolean) As ToolStripItem

        Friend Function CreateLink(inMenu As Boolean, onStatusBar As Boolean) As BarItemLink
            Dim view = CreateView(inMenu, onStatusBar)
            Dim link As New BarItemLink(Me, view)
            Links.Add(link)
            AddHandler view.Click, Sub() OnLinkClicked(link)
            AddHandler view.MouseEnter, Sub()
                                            ApplyLooks(view, ItemAppearance.Hovered)
                                            If Manager IsNot Nothing Then Manager.SetHighlightedLink(link)
                                        End Sub
            AddHandler view.MouseLeave, Sub()
                                            ApplyLooks(view, Nothing)
                                            If Manager IsNot Nothing Then Manager.SetHighlightedLink(Nothing)
                                        End Sub
            UpdateView(view)
            Return link
        End Function

        Protected Overridable Sub OnLinkClicked(link As BarItemLink)
            PerformClick(link)
        End Sub

        Friend Sub PerformClick(link As BarItemLink)
            If Not _enabled Then Return
            RaiseEvent ItemClick(Me, New ItemClickEventArgs(Me, If(link, Links.FirstOrDefault())))
        End Sub

        Protected Sub RefreshLinks()
            For Each link In Links
                UpdateView(link.View)
            Next
        End Sub

        Protected Overridable Sub UpdateView(view As ToolStripItem)
            If Not TypeOf view Is ToolStripControlHost Then view.Text = _caption
            view.Enabled = _enabled
            ' A SuperTip becomes plain tooltip text in this stub, and the manager's
            ' ToolTipController is never used. DevExpress shows a formatted super tip instead.
            view.ToolTipText = If(_superTip IsNot Nothing, _superTip.ToText(), _hint)
            If view.Image Is Nothing AndAlso Not TypeOf view Is ToolStripControlHost Then view.Image = ImageOptions.Render()
            Dim menuItem = TryCast(view, ToolStripMenuItem)
            If menuItem IsNot Nothing AndAlso ItemShortcut IsNot Nothing Then
                menuItem.ShortcutKeyDisplayString = New KeysConverter().ConvertToString(ItemShortcut.Key)
            End If
            ApplyLooks(view, Nothing)
        End Sub

        ''' <summary>Puts the normal looks on a link, with the given state's looks over them.</summary>
        Private Sub ApplyLooks(view As ToolStripItem, state As AppearanceObject)
            Dim normal = ItemAppearance.Normal
            If normal.Options.UseFont Then view.Font = normal.Font
            If normal.Options.UseForeColor Then view.ForeColor = normal.ForeColor Else view.ForeColor = SystemColors.ControlText
            If state IsNot Nothing AndAlso state.Options.UseFont Then view.Font = state.Font
            If state IsNot Nothing AndAlso state.Options.UseForeColor Then view.ForeColor = state.ForeColor
        End Sub
    End Class

    Public Class BarButtonItem
        Inherits BarItem

        Protected Overrides Function CreateView(inMenu As Boolean, onStatusBar As Boolean) As ToolStripItem
            If inMenu Then Return New ToolStripMenuItem()
            Return New ToolStripButton() With {.DisplayStyle = If(PaintStyle = BarItemPaintStyle.CaptionGlyph OrElse onStatusBar, ToolStripItemDisplayStyle.ImageAndText, ToolStripItemDisplayStyle.Text)}
        End Function
    End Class

    ''' <summary>A checkable item; items that share a GroupIndex act as one choice.</summary>
    Public Class BarCheckItem
        Inherits BarItem

        Private _checked As Boolean

        Public Property GroupIndex As Integer

        Public Property Checked As Boolean
            Get
                Return _checked
            End Get
            Set(value As Boolean)
                _checked = value
                If value AndAlso GroupIndex <> 0 AndAlso Manager IsNot Nothing Then
                    For Each other In Manager.Items.OfType(Of BarCheckItem)().Where(Function(i) i IsNot Me AndAlso i.GroupIndex = GroupIndex AndAlso i.Checked)
                        other.Checked = False
                    Next
                End If
                RefreshLinks()
            End Set
        End Property

        Protected Overrides Sub OnLinkClicked(link As BarItemLink)
            If Not Enabled Then Return
            Checked = If(GroupIndex <> 0, True, Not _checked)
            MyBase.OnLinkClicked(link)
        End Sub

        Protected Overrides Function CreateView(inMenu As Boolean, onStatusBar As Boolean) As ToolStripItem
            If inMenu Then Return New ToolStripMenuItem()
            Return New ToolStripButton()
        End Function

        Protected Overrides Sub UpdateView(view As ToolStripItem)
            MyBase.UpdateView(view)
            If TypeOf view Is ToolStripMenuItem Then DirectCast(view, ToolStripMenuItem).Checked = _checked
            If TypeOf view Is ToolStripButton Then DirectCast(view, ToolStripButton).Checked = _checked
        End Sub
    End Class

    ''' <summary>A caption; with AutoSize Spring it fills the free width of the status bar.</summary>
    Public Class BarStaticItem
        Inherits BarItem

        Public Property AutoSize As BarStaticItemSize = BarStaticItemSize.Content
        Public Property Border As BorderStyles

        Protected Overrides Function CreateView(inMenu As Boolean, onStatusBar As Boolean) As ToolStripItem
            If onStatusBar Then
                ' A spring label starts narrow so that it shrinks as well as grows with the free width.
                Dim spring = (AutoSize = BarStaticItemSize.Spring)
                Return New ToolStripStatusLabel() With {.Spring = spring, .AutoSize = Not spring, .Width = 40, .TextAlign = ContentAlignment.MiddleLeft}
            End If
            Return New ToolStripLabel()
        End Function

        Protected Overrides Sub UpdateView(view As ToolStripItem)
            MyBase.UpdateView(view)
            ' A BarStaticItem never shows an image in this stub. In DevExpress a static item can
            ' show its glyph through ImageOptions.
            view.Image = Nothing
        End Sub
    End Class

    ''' <summary>A menu whose links open as its drop-down.</summary>
    Public Class BarSubItem
        Inherits BarItem

        Public ReadOnly Property LinksPersistInfo As New List(Of LinkPersistInfo)

        Protected Overrides Function CreateView(inMenu As Boolean, onStatusBar As Boolean) As ToolStripItem
            Dim menu As New ToolStripMenuItem()
            BarManager.FillLinks(menu.DropDownItems, LinksPersistInfo, True, False)
            Return menu
        End Function

        Protected Overrides Sub UpdateView(view As ToolStripItem)
            MyBase.UpdateView(view)
            ' A BarSubItem never shows an image in this stub. In DevExpress a sub-menu item can
            ' show its glyph.
            view.Image = Nothing
        End Sub
    End Class

    ''' <summary>An editor on a bar: a drop-down list or a progress bar, showing EditValue.</summary>
    Public Class BarEditItem
        Inherits BarItem

        Private _editValue As Object

        Public Property Edit As RepositoryItem
        Public Property EditWidth As Integer = 100

        Public Property EditValue As Object
            Get
                Return _editValue
            End Get
            Set(value As Object)
                _editValue = value
                RefreshLinks()
            End Set
        End Property

        Protected Overrides Function CreateView(inMenu As Boolean, onStatusBar As Boolean) As ToolStripItem
            Dim comboSettings = TryCast(Edit, RepositoryItemComboBox)
            If comboSettings IsNot Nothing Then
                Dim combo As New ComboBoxEdit(comboSettings)
                AddHandler comboSettings.SelectedIndexChanged, Sub(s, e) If s Is combo Then _editValue = combo.SelectedItem
                Return New ToolStripControlHost(combo) With {.AutoSize = False}
            End If
            Dim progress = TryCast(Edit, RepositoryItemProgressBar)
            If progress IsNot Nothing Then
                Return New ToolStripProgressBar() With {.Minimum = progress.Minimum, .Maximum = progress.Maximum, .AutoSize = False}
            End If
            ' Any repository item other than a combo box or a progress bar gives an empty label in
            ' this stub. DevExpress shows an in-place editor for any kind of RepositoryItem.
            Return New ToolStripLabel()
        End Function

        Protected Overrides Sub UpdateView(view As ToolStripItem)
            MyBase.UpdateView(view)
            view.Width = EditWidth
            Dim host = TryCast(view, ToolStripControlHost)
            Dim combo = If(host Is Nothing, Nothing, TryCast(host.Control, ComboBoxEdit))
            If combo IsNot Nothing AndAlso Not Object.Equals(combo.SelectedItem, _editValue) Then combo.SelectedItem = _editValue
            Dim bar = TryCast(view, ToolStripProgressBar)
            If bar IsNot Nothing Then
                Dim number As Integer
                If _editValue IsNot Nothing AndAlso Integer.TryParse(_editValue.ToString(), number) Then
                    bar.Value = Math.Max(bar.Minimum, Math.Min(bar.Maximum, number))
                End If
            End If
        End Sub
    End Class

    ''' <summary>
    ''' This stub never reads any of these options. In DevExpress, UseWholeRow stretches a bar
    ''' across its row and MultiLine wraps its links onto more lines.
    ''' </summary>
    Public Class BarOptions
        Public Property AllowQuickCustomization As Boolean = True
        Public Property DisableClose As Boolean
        Public Property DisableCustomization As Boolean
        Public Property DrawDragBorder As Boolean = True
        Public Property MultiLine As Boolean
        Public Property UseWholeRow As Boolean
    End Class

    ''' <summary>A menu bar, toolbar or status bar: the links it shows and where it docks.</summary>
    Public Class Bar
        Public Property BarName As String = String.Empty
        Public Property Text As String = String.Empty
        Public Property DockStyle As BarDockStyle = BarDockStyle.Top
        Public Property CanDockStyle As BarCanDockStyle = BarCanDockStyle.All
        Public Property DockRow As Integer
        Public Property DockCol As Integer
        Public ReadOnly Property LinksPersistInfo As New List(Of LinkPersistInfo)
        Public ReadOnly Property OptionsBar As New BarOptions()
    End Class

    ''' <summary>The strip of bars docked at one edge of the form.</summary>
    Public Class BarDockControl
        Inherits Control

        Friend ReadOnly Strips As New List(Of ToolStrip)

        ''' <summary>Gives spring labels the width that the other items leave free.</summary>
        Friend Shared Sub FitSpringLabels(strip As ToolStrip)
            Dim springs = strip.Items.OfType(Of ToolStripStatusLabel)().Where(Function(l) l.Spring).ToList()
            If springs.Count = 0 Then Return
            Dim used = strip.Items.Cast(Of ToolStripItem)().Where(Function(i) Not springs.Contains(TryCast(i, ToolStripStatusLabel))).Sum(Function(i) i.Width + i.Margin.Horizontal)
            Dim free = strip.DisplayRectangle.Width - used - springs.Sum(Function(l) l.Margin.Horizontal) - 2
            For Each label In springs
                Dim width = Math.Max(40, free \ springs.Count)
                If label.Width <> width Then label.Width = width
            Next
        End Sub

        Public Property Manager As BarManager

        Protected Overrides Sub OnLayout(levent As LayoutEventArgs)
            MyBase.OnLayout(levent)
            Dim y = 0
            For Each strip In Strips
                Dim h = strip.Padding.Vertical + 6 + If(strip.Items.Count = 0, 0, strip.Items.Cast(Of ToolStripItem)().Max(Function(i) i.GetPreferredSize(Size.Empty).Height))
                strip.SetBounds(0, y, Width, h)
                FitSpringLabels(strip)
                y += h
            Next
            If Dock = DockStyle.Top OrElse Dock = DockStyle.Bottom Then Height = y
        End Sub
    End Class

    ''' <summary>
    ''' Builds each bar in its dock control once initialised, raises the items' clicks from their
    ''' links and shortcut keys, and reports the link under the pointer.
    ''' </summary>
    Public Class BarManager
        Inherits Component
        Implements ISupportInitialize

        Private _highlighted As BarItemLink
        Private _form As Control

        Public Sub New(container As IContainer)
            container.Add(Me)
        End Sub

        Public ReadOnly Property Bars As New List(Of Bar)
        Public ReadOnly Property Items As New BarItemCollection(Me)
        Public ReadOnly Property DockControls As New List(Of BarDockControl)
        Public ReadOnly Property RepositoryItems As New List(Of RepositoryItem)
        Public Property MainMenu As Bar
        Public Property StatusBar As Bar
        Public Property Controller As BarAndDockingController
        Public Property ToolTipController As ToolTipController
        Public Property MaxItemId As Integer

        Public Event HighlightedLinkChanged(sender As Object, e As HighlightedLinkChangedEventArgs)

        Public Property Form As Control
            Get
                Return _form
            End Get
            Set(value As Control)
                _form = value
                If value IsNot Nothing Then Application.AddMessageFilter(New ShortcutFilter(Me))
            End Set
        End Property

        ''' <summary>The link whose editor is open (it holds the focus), else Nothing.</summary>
        Public ReadOnly Property ActiveEditItemLink As BarItemLink
            Get
                For Each item In Items.OfType(Of BarEditItem)()
                    For Each link In item.Links
                        Dim host = TryCast(link.View, ToolStripControlHost)
                        If host IsNot Nothing AndAlso host.Control.ContainsFocus Then Return link
                    Next
                Next
                Return Nothing
            End Get
        End Property

        Friend Sub SetHighlightedLink(link As BarItemLink)
            If link Is _highlighted Then Return
            _highlighted = link
            RaiseEvent HighlightedLinkChanged(Me, New HighlightedLinkChangedEventArgs(link))
        End Sub

        ''' <summary>Clicks the item whose shortcut is pressed in a control of the manager's form.</summary>
        Private Class ShortcutFilter
            Implements IMessageFilter

            Private Const WmKeyDown As Integer = &H100
            Private Const WmSysKeyDown As Integer = &H104
            Private ReadOnly _manager As BarManager

            Public Sub New(manager As BarManager)
                _manager = manager
            End Sub

            Public Function PreFilterMessage(ByRef m As Message) As Boolean Implements IMessageFilter.PreFilterMessage
                If m.Msg <> WmKeyDown AndAlso m.Msg <> WmSysKeyDown Then Return False
                Dim target = Control.FromChildHandle(m.HWnd)
                Dim form = _manager._form
                If form Is Nothing Then Return False
                ' A key with no focused window (no window manager gave the focus back) goes to the
                ' form unless another form is active.
                Dim active = System.Windows.Forms.Form.ActiveForm
                Dim inForm = If(target IsNot Nothing, target.FindForm() Is form, active Is Nothing OrElse active Is form)
                If Not inForm Then Return False
                Dim pressed = CType(m.WParam.ToInt32() And &HFFFF, Keys) Or Control.ModifierKeys
                Dim item = _manager.Items.FirstOrDefault(Function(i) i.ItemShortcut IsNot Nothing AndAlso i.ItemShortcut.Key = pressed)
                If item Is Nothing Then Return False
                item.PerformClick(Nothing)
                Return True
            End Function
        End Class

        ''' <summary>Adds a view of each linked item, with a separator before each group.</summary>
        Friend Shared Sub FillLinks(target As ToolStripItemCollection, links As List(Of LinkPersistInfo), inMenu As Boolean, onStatusBar As Boolean)
            ' A strip lays out its right-aligned items from the right edge, so they are added in
            ' reverse to keep their order.
            Dim rightItems As New List(Of ToolStripItem)
            For Each info In links
                Dim toRight = Not inMenu AndAlso Not onStatusBar AndAlso info.Item.Alignment = BarItemLinkAlignment.Right
                Dim views As New List(Of ToolStripItem)
                If info.BeginGroup AndAlso (target.Count > 0 OrElse rightItems.Count > 0) Then views.Add(New ToolStripSeparator())
                views.Add(info.Item.CreateLink(inMenu, onStatusBar).View)
                If toRight Then rightItems.AddRange(views) Else views.ForEach(Sub(v) target.Add(v))
            Next
            For i = rightItems.Count - 1 To 0 Step -1
                rightItems(i).Alignment = ToolStripItemAlignment.Right
                target.Add(rightItems(i))
            Next
        End Sub

        Private Function BuildStrip(bar As Bar) As ToolStrip
            Dim strip As ToolStrip
            Dim looks As AppearanceObject = Nothing
            If bar Is MainMenu Then
                strip = New MenuStrip()
                If Controller IsNot Nothing Then looks = Controller.AppearancesBar.MainMenu
            ElseIf bar Is StatusBar Then
                strip = New StatusStrip() With {.SizingGrip = False}
                If Controller IsNot Nothing Then looks = Controller.AppearancesBar.StatusBar
            Else
                strip = New ToolStrip() With {.GripStyle = ToolStripGripStyle.Hidden}
                If Controller IsNot Nothing Then looks = Controller.AppearancesBar.Bar
            End If
            strip.Dock = DockStyle.None
            If bar Is StatusBar Then AddHandler strip.Layout, Sub() BarDockControl.FitSpringLabels(strip)
            strip.Text = bar.Text
            If looks IsNot Nothing AndAlso looks.Options.UseFont Then strip.Font = looks.Font
            FillLinks(strip.Items, bar.LinksPersistInfo, False, bar Is StatusBar)
            Return strip
        End Function

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            For Each dockControl In DockControls
                Dim side = If(dockControl.Dock = DockStyle.Bottom, BarDockStyle.Bottom, If(dockControl.Dock = DockStyle.Top, BarDockStyle.Top, BarDockStyle.None))
                ' Bars docked left or right, and floating bars, are never built in this stub,
                ' because only dock controls on the top or bottom edge are handled. DevExpress can
                ' dock bars at all four edges and can also float them.
                If side = BarDockStyle.None Then Continue For
                ' DockCol is ignored here: every bar gets a strip of its own, stacked by DockRow.
                ' In DevExpress, bars that share a DockRow are placed side by side in that row.
                For Each bar In Bars.Where(Function(b) b.DockStyle = side).OrderBy(Function(b) b.DockRow)
                    Dim strip = BuildStrip(bar)
                    dockControl.Strips.Add(strip)
                    dockControl.Controls.Add(strip)
                    Dim asForm = TryCast(_form, System.Windows.Forms.Form)
                    If bar Is MainMenu AndAlso asForm IsNot Nothing Then asForm.MainMenuStrip = DirectCast(strip, MenuStrip)
                Next
                dockControl.PerformLayout()
            Next
        End Sub
    End Class

    Public Class BarItemCollection
        Inherits List(Of BarItem)

        Private ReadOnly _manager As BarManager

        Friend Sub New(manager As BarManager)
            _manager = manager
        End Sub

        ''' <summary>
        ''' Only this AddRange sets each item's Manager in this stub. An item added with the
        ''' inherited Add keeps Manager as Nothing, so its check group and highlight reports do
        ''' nothing. In DevExpress, an item added to Items in any way belongs to that manager.
        ''' </summary>
        Public Overloads Sub AddRange(newItems As BarItem())
            For Each entry In newItems
                entry.Manager = _manager
                Add(entry)
            Next
        End Sub
    End Class

    ''' <summary>A context menu of linked items, opened at a screen point.</summary>
    Public Class PopupMenu
        Inherits Component
        Implements ISupportInitialize

        Private _menu As ContextMenuStrip

        Public Sub New(container As IContainer)
            container.Add(Me)
        End Sub

        Public Property Name As String = String.Empty
        Public Property Manager As BarManager
        Public ReadOnly Property LinksPersistInfo As New List(Of LinkPersistInfo)

        Public Event BeforePopup As CancelEventHandler

        Public Sub ShowPopup(screenPoint As Point)
            Dim args As New CancelEventArgs()
            RaiseEvent BeforePopup(Me, args)
            If args.Cancel Then Return
            ' The context menu is built on the first ShowPopup and is kept afterwards, so links
            ' added to LinksPersistInfo after that never show in this stub. DevExpress shows the
            ' menu's current links each time it opens.
            If _menu Is Nothing Then
                _menu = New ContextMenuStrip()
                BarManager.FillLinks(_menu.Items, LinksPersistInfo, True, False)
            End If
            _menu.Show(screenPoint)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
