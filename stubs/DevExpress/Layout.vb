' Stand-in for DevExpress WinForms controls (DevExpress.XtraLayout and DevExpress.XtraTab), built on
' Windows Forms: a layout control places its items' controls in the rows and columns of their groups,
' each captioned group inside a GroupBox; the tab control is a TabControl.
Imports DevExpress.Utils
Imports DevExpress.XtraLayout.Utils

Namespace DevExpress.XtraLayout.Utils

    Public Enum LayoutMode
        Regular
        Table
    End Enum

    Public Enum LayoutVisibility
        Always
        Never
        OnlyInCustomization
    End Enum

    Public Structure Padding
        Public Sub New(left As Integer, right As Integer, top As Integer, bottom As Integer)
            Me.Left = left
            Me.Right = right
            Me.Top = top
            Me.Bottom = bottom
        End Sub

        Public Property Left As Integer
        Public Property Right As Integer
        Public Property Top As Integer
        Public Property Bottom As Integer
    End Structure

End Namespace

Namespace DevExpress.XtraLayout

    Public Class ColumnDefinition
        Public Property SizeType As SizeType = SizeType.Percent
        Public Property Width As Double = 100
    End Class

    Public Class RowDefinition
        Public Property SizeType As SizeType = SizeType.AutoSize
        Public Property Height As Double = 24
        Public Property Visible As Boolean = True
    End Class

    Public Class OptionsTableLayoutGroup
        Public ReadOnly Property ColumnDefinitions As New List(Of ColumnDefinition)
        Public ReadOnly Property RowDefinitions As New List(Of RowDefinition)
        Public Property ShrinkEmptyAutoSizeDefinition As DefaultBoolean = DefaultBoolean.Default
        Public Property AutoSizeDefaultDefinitionLength As Integer = 20
    End Class

    Public Class OptionsTableLayoutItem
        Public Property RowIndex As Integer
        Public Property ColumnIndex As Integer
        Public Property ColumnSpan As Integer = 1
    End Class

    ''' <summary>An item of a layout group: it measures its height and places itself in a cell.</summary>
    Public MustInherit Class BaseLayoutItem
        Inherits Component
        Implements ISupportInitialize

        Protected Const Spacing As Integer = 2
        Private _visibility As LayoutVisibility = LayoutVisibility.Always
        Private _text As String = String.Empty

        Public Property Name As String = String.Empty
        Public Property TextVisible As Boolean = True
        Public Property Size As Size = New Size(100, 10)
        Public ReadOnly Property OptionsTableLayoutItem As New OptionsTableLayoutItem()
        Friend Property ParentGroup As LayoutControlGroup

        Public Property Text As String
            Get
                Return _text
            End Get
            Set(value As String)
                _text = If(value, String.Empty)
                RequestLayout()
            End Set
        End Property

        Public Property Visibility As LayoutVisibility
            Get
                Return _visibility
            End Get
            Set(value As LayoutVisibility)
                _visibility = value
                RequestLayout()
            End Set
        End Property

        Friend ReadOnly Property IsShown As Boolean
            Get
                ' Items set to OnlyInCustomization are hidden just like Never ones, because this
                ' stub has no customization mode, unlike DevExpress, where such items appear in
                ' the customization form.
                Return _visibility = LayoutVisibility.Always
            End Get
        End Property

        Friend Overridable Function OwnerControl() As LayoutControl
            Return If(ParentGroup Is Nothing, Nothing, ParentGroup.OwnerControl())
        End Function

        Protected Sub RequestLayout()
            Dim owner = OwnerControl()
            If owner IsNot Nothing Then owner.RequestLayout()
        End Sub

        Friend MustOverride Function MeasureHeight(width As Integer) As Integer
        Friend MustOverride Sub Place(host As Control, bounds As Rectangle)
        Friend MustOverride Sub HideItem()

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>A control, with its text as a caption on the left when TextVisible.</summary>
    Public Class LayoutControlItem
        Inherits BaseLayoutItem

        Private _control As Control
        Private _caption As Label

        Public Property Control As Control
            Get
                Return _control
            End Get
            Set(value As Control)
                _control = value
                RequestLayout()
            End Set
        End Property

        Private Function CaptionWidth() As Integer
            If Not TextVisible OrElse Text.Length = 0 OrElse _control Is Nothing Then Return 0
            If _caption Is Nothing Then _caption = New Label() With {.AutoSize = False, .TextAlign = ContentAlignment.MiddleLeft}
            _caption.Text = Text
            _caption.Font = _control.Font
            Return TextRenderer.MeasureText(Text, _caption.Font).Width + 8
        End Function

        Friend Overrides Function MeasureHeight(width As Integer) As Integer
            If _control Is Nothing Then Return 0
            Dim controlWidth = Math.Max(1, width - CaptionWidth() - 2 * Spacing)
            Dim height = _control.GetPreferredSize(New Size(controlWidth, 0)).Height
            If _control.MinimumSize.Height > 0 Then height = Math.Max(height, _control.MinimumSize.Height)
            If _control.MaximumSize.Height > 0 Then height = Math.Min(height, _control.MaximumSize.Height)
            Return height + 2 * Spacing
        End Function

        Friend Overrides Sub Place(host As Control, bounds As Rectangle)
            If _control Is Nothing Then Return
            Dim captionW = CaptionWidth()
            If _caption IsNot Nothing Then
                _caption.Visible = captionW > 0
                If captionW > 0 Then
                    If _caption.Parent IsNot host Then host.Controls.Add(_caption)
                    _caption.Bounds = New Rectangle(bounds.X + Spacing, bounds.Y + Spacing, captionW, bounds.Height - 2 * Spacing)
                End If
            End If
            If _control.Parent IsNot host Then host.Controls.Add(_control)
            _control.Dock = DockStyle.None
            _control.AutoSize = False ' the item gives the size; an auto-sized panel would shrink back
            _control.Bounds = New Rectangle(bounds.X + Spacing + captionW, bounds.Y + Spacing,
                                            Math.Max(1, bounds.Width - captionW - 2 * Spacing), Math.Max(1, bounds.Height - 2 * Spacing))
            _control.Visible = True
        End Sub

        Friend Overrides Sub HideItem()
            If _control IsNot Nothing Then _control.Visible = False
            If _caption IsNot Nothing Then _caption.Visible = False
        End Sub
    End Class

    Public Class EmptySpaceItem
        Inherits BaseLayoutItem

        Public Property AllowHotTrack As Boolean

        Friend Overrides Function MeasureHeight(width As Integer) As Integer
            Return Size.Height
        End Function

        Friend Overrides Sub Place(host As Control, bounds As Rectangle)
        End Sub

        Friend Overrides Sub HideItem()
        End Sub
    End Class

    Public Class LayoutItemCollection
        Inherits List(Of BaseLayoutItem)

        Private ReadOnly _owner As LayoutControlGroup

        Friend Sub New(owner As LayoutControlGroup)
            _owner = owner
        End Sub

        Public Overloads Sub AddRange(newItems As BaseLayoutItem())
            For Each entry In newItems
                entry.ParentGroup = _owner
                Add(entry)
            Next
        End Sub
    End Class

    ''' <summary>
    ''' A group of items in rows (one per item, or the rows and columns of its table definitions),
    ''' inside a captioned GroupBox when both its text and its borders are shown.
    ''' </summary>
    Public Class LayoutControlGroup
        Inherits BaseLayoutItem

        Private _frame As GroupBox
        Friend Owner As LayoutControl

        Public Sub New()
            Items = New LayoutItemCollection(Me)
        End Sub

        Public ReadOnly Property Items As LayoutItemCollection
        Public Property LayoutMode As LayoutMode = LayoutMode.Regular
        Public ReadOnly Property OptionsTableLayoutGroup As New OptionsTableLayoutGroup()
        Public ReadOnly Property AppearanceGroup As New AppearanceObject()
        Public Property GroupBordersVisible As Boolean = True
        ''' <summary>
        ''' Stored only: no expand button is drawn on the GroupBox caption and the group cannot
        ''' collapse, unlike DevExpress, where True shows such a button.
        ''' </summary>
        Public Property ExpandButtonVisible As Boolean
        Public Property EnableIndentsWithoutBorders As DefaultBoolean
        Public Property Padding As New Utils.Padding(4, 4, 4, 4)

        Friend Overrides Function OwnerControl() As LayoutControl
            Return If(Owner, MyBase.OwnerControl())
        End Function

        Private ReadOnly Property ShowsFrame As Boolean
            Get
                Return TextVisible AndAlso GroupBordersVisible
            End Get
        End Property

        Private Function CaptionHeight() As Integer
            Return If(ShowsFrame, CaptionFont().Height + 6, 0)
        End Function

        Private Function CaptionFont() As Font
            Return If(AppearanceGroup.Options.UseFont, AppearanceGroup.Font, Control.DefaultFont)
        End Function

        Private Function FrameInset() As Integer
            Return If(ShowsFrame, 4, 0)
        End Function

        ''' <summary>Each shown item with its row, column and column span.</summary>
        Private Function Cells() As List(Of (Item As BaseLayoutItem, Row As Integer, Column As Integer, Span As Integer))
            Dim result As New List(Of (BaseLayoutItem, Integer, Integer, Integer))
            Dim isTable = LayoutMode = LayoutMode.Table AndAlso OptionsTableLayoutGroup.RowDefinitions.Count > 0
            For i = 0 To Items.Count - 1
                Dim options = Items(i).OptionsTableLayoutItem
                If isTable Then
                    result.Add((Items(i), options.RowIndex, Math.Max(0, options.ColumnIndex), Math.Max(1, options.ColumnSpan)))
                Else
                    result.Add((Items(i), i, 0, 1))
                End If
            Next
            Return result
        End Function

        Private Function ColumnWidths(width As Integer) As Integer()
            Dim defs = OptionsTableLayoutGroup.ColumnDefinitions
            If LayoutMode <> LayoutMode.Table OrElse defs.Count = 0 Then Return {width}
            Dim fixedTotal = defs.Where(Function(d) d.SizeType = SizeType.Absolute).Sum(Function(d) d.Width)
            ' Every column that is not Absolute, AutoSize ones included, shares the leftover width
            ' in proportion to its Width as if it were Percent, unlike DevExpress, which sizes
            ' AutoSize columns to their content. Example: an Absolute 100 column and two Percent
            ' 50 columns in 500 pixels get 100, 200 and 200.
            Dim percentTotal = Math.Max(1.0, defs.Where(Function(d) d.SizeType <> SizeType.Absolute).Sum(Function(d) d.Width))
            Dim rest = Math.Max(0.0, width - fixedTotal)
            Return defs.Select(Function(d) CInt(If(d.SizeType = SizeType.Absolute, d.Width, rest * d.Width / percentTotal))).ToArray()
        End Function

        ''' <summary>Row heights for the given content width; percent rows share what is left of fillHeight.</summary>
        Private Function RowHeights(width As Integer, fillHeight As Integer) As Integer()
            Dim cols = ColumnWidths(width)
            Dim cellList = Cells()
            Dim defs = OptionsTableLayoutGroup.RowDefinitions
            Dim rowCount = Math.Max(If(cellList.Count = 0, 0, cellList.Max(Function(c) c.Row) + 1), If(LayoutMode = LayoutMode.Table, defs.Count, 0))
            Dim heights(rowCount - 1) As Integer
            Dim percentRows As New List(Of Integer)
            For r = 0 To rowCount - 1
                Dim def = If(LayoutMode = LayoutMode.Table AndAlso r < defs.Count, defs(r), Nothing)
                If def IsNot Nothing AndAlso Not def.Visible Then Continue For
                If def IsNot Nothing AndAlso def.SizeType = SizeType.Percent AndAlso fillHeight >= 0 Then percentRows.Add(r) : Continue For
                If def IsNot Nothing AndAlso def.SizeType = SizeType.Absolute Then heights(r) = CInt(def.Height) : Continue For
                For Each cell In cellList.Where(Function(c) c.Row = r AndAlso c.Item.IsShown)
                    Dim cellWidth = cols.Skip(cell.Column).Take(cell.Span).Sum()
                    heights(r) = Math.Max(heights(r), cell.Item.MeasureHeight(cellWidth))
                Next
            Next
            If percentRows.Count > 0 Then
                Dim share = Math.Max(0, fillHeight - heights.Sum()) \ percentRows.Count
                For Each r In percentRows
                    heights(r) = share
                Next
            End If
            Return heights
        End Function

        Friend Overrides Function MeasureHeight(width As Integer) As Integer
            Dim innerWidth = width - Padding.Left - Padding.Right - 2 * FrameInset()
            Return RowHeights(innerWidth, -1).Sum() + Padding.Top + Padding.Bottom + CaptionHeight() + FrameInset()
        End Function

        Friend Overrides Sub Place(host As Control, bounds As Rectangle)
            Dim container = host
            Dim content = bounds
            If ShowsFrame Then
                If _frame Is Nothing Then _frame = New GroupBox()
                _frame.Text = Text
                _frame.Font = CaptionFont()
                If _frame.Parent IsNot host Then host.Controls.Add(_frame)
                _frame.Bounds = bounds
                _frame.Visible = True
                container = _frame
                content = New Rectangle(FrameInset(), CaptionHeight(), bounds.Width - 2 * FrameInset(), bounds.Height - CaptionHeight() - FrameInset())
            End If
            content = New Rectangle(content.X + Padding.Left, content.Y + Padding.Top,
                                    Math.Max(0, content.Width - Padding.Left - Padding.Right), Math.Max(0, content.Height - Padding.Top - Padding.Bottom))

            Dim cols = ColumnWidths(content.Width)
            Dim heights = RowHeights(content.Width, content.Height)
            For Each cell In Cells()
                If Not cell.Item.IsShown OrElse cell.Row >= heights.Length OrElse heights(cell.Row) <= 0 Then
                    cell.Item.HideItem()
                    Continue For
                End If
                Dim x = content.X + cols.Take(cell.Column).Sum()
                Dim y = content.Y + heights.Take(cell.Row).Sum()
                cell.Item.Place(container, New Rectangle(x, y, cols.Skip(cell.Column).Take(cell.Span).Sum(), heights(cell.Row)))
            Next
        End Sub

        Friend Overrides Sub HideItem()
            If _frame IsNot Nothing Then _frame.Visible = False
            For Each item In Items
                item.HideItem()
            Next
        End Sub
    End Class

    ''' <summary>Arranges the items of its Root group over its client area, again after each EndUpdate.</summary>
    Public Class LayoutControl
        Inherits Control
        Implements ISupportInitialize

        ''' <summary>
        ''' This stays Nothing until a group is assigned, unlike DevExpress, whose LayoutControl
        ''' creates its own root group; while it is Nothing, OnLayout places nothing.
        ''' </summary>
        Private _root As LayoutControlGroup
        Private _updateDepth As Integer
        Private _layoutQueued As Boolean

        Public Property Root As LayoutControlGroup
            Get
                Return _root
            End Get
            Set(value As LayoutControlGroup)
                _root = value
                If value IsNot Nothing Then value.Owner = Me
            End Set
        End Property

        Public Property ToolTipController As ToolTipController

        Public Sub BeginUpdate()
            _updateDepth += 1
        End Sub

        Public Sub EndUpdate()
            _updateDepth = Math.Max(0, _updateDepth - 1)
            If _updateDepth = 0 Then PerformLayout()
        End Sub

        ''' <summary>Arranges again once the current event has finished, so that later changes count too.</summary>
        Friend Sub RequestLayout()
            If _updateDepth > 0 OrElse _layoutQueued OrElse Not IsHandleCreated Then Return
            _layoutQueued = True
            BeginInvoke(New MethodInvoker(Sub()
                                              _layoutQueued = False
                                              PerformLayout()
                                          End Sub))
        End Sub

        Protected Overrides Sub OnControlAdded(e As ControlEventArgs)
            MyBase.OnControlAdded(e)
            AddHandler e.Control.TextChanged, Sub() RequestLayout()
        End Sub

        Protected Overrides Sub OnLayout(levent As LayoutEventArgs)
            MyBase.OnLayout(levent)
            If _updateDepth > 0 OrElse _root Is Nothing OrElse ClientSize.Width <= 0 Then Return
            SuspendLayout()
            _root.Place(Me, ClientRectangle)
            ResumeLayout(False)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            BeginUpdate()
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            EndUpdate()
        End Sub
    End Class

End Namespace

Namespace DevExpress.XtraTab

    Public Class XtraTabPage
        Inherits TabPage
    End Class

    Public Class XtraTabControl
        Inherits TabControl
        Implements ISupportInitialize

        Public Property SelectedTabPage As XtraTabPage
            Get
                Return TryCast(SelectedTab, XtraTabPage)
            End Get
            Set(value As XtraTabPage)
                SelectedTab = value
            End Set
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
