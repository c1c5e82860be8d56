' Stand-in for DevExpress WinForms controls (DevExpress.XtraEditors and its Controls and Repository
' namespaces), built on Windows Forms: each editor hosts the Windows Forms control that does its job.
Imports DevExpress.Utils
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Repository

Namespace DevExpress.XtraEditors.Controls

    Public Enum BorderStyles
        [Default]
        NoBorder
    End Enum

    Public Enum TextEditStyles
        Standard
        DisableTextEditor
        HideTextEditor
    End Enum

    Public Enum ButtonPredefines
        Combo
    End Enum

    Public Enum PictureSizeMode
        Clip
        Zoom
    End Enum

    Public Class EditorButton
        ''' <summary>
        ''' The kind is ignored and nothing is kept; in DevExpress the button stores it in its Kind
        ''' property, which decides the glyph drawn on the button.
        ''' </summary>
        Public Sub New(kind As ButtonPredefines)
        End Sub
    End Class

    Public Class RadioGroupItem
        Public Sub New(value As Object, description As String)
            Me.Value = value
            Me.Description = description
        End Sub

        Public Property Value As Object
        Public Property Description As String
    End Class

End Namespace

Namespace DevExpress.XtraEditors.Repository

    ''' <summary>Editor settings; an editor's Properties, or an editor shown inside a bar.</summary>
    Public Class RepositoryItem
        Inherits Component
        Implements ISupportInitialize

        Public Property Name As String = String.Empty
        Public ReadOnly Property Appearance As New AppearanceObject()
        Public ReadOnly Property Buttons As New List(Of EditorButton)
        Public Property AutoHeight As Boolean = True
        Public Property [ReadOnly] As Boolean
        Public Property BorderStyle As BorderStyles

        ''' <summary>
        ''' Empty in this stub, as is EndInit; in DevExpress, BeginInit and EndInit bracket
        ''' initialization so that property changes are held back until EndInit.
        ''' </summary>
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class RepositoryItemComboBox
        Inherits RepositoryItem

        Public ReadOnly Property Items As New ComboBoxItemCollection()
        ''' <summary>
        ''' Nothing reads this here. ComboBoxEdit always uses a DropDownList, so text can't be typed
        ''' even with Standard. In DevExpress, Standard lets the user type any text.
        ''' </summary>
        Public Property TextEditStyle As TextEditStyles = TextEditStyles.Standard
        Public Property PopupFormMinSize As Size

        Public Event SelectedIndexChanged As EventHandler

        Friend Sub RaiseSelectedIndexChanged(sender As Object)
            RaiseEvent SelectedIndexChanged(sender, EventArgs.Empty)
        End Sub
    End Class

    ''' <summary>The list of a combo box; owners refill their drop-down when it changes.</summary>
    Public Class ComboBoxItemCollection
        Inherits System.Collections.ObjectModel.Collection(Of Object)

        Friend Event Changed As EventHandler

        Public Sub AddRange(newItems As Object())
            For Each entry In newItems
                Items.Add(entry)
            Next
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, entry As Object)
            MyBase.InsertItem(index, entry)
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub

        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub
    End Class

    Public Class RepositoryItemProgressBar
        Inherits RepositoryItem

        Public Property Minimum As Integer = 0
        Public Property Maximum As Integer = 100
        Public Property PercentView As Boolean
        Public Property ShowTitle As Boolean
    End Class

    Public Class RepositoryItemCheckEdit
        Inherits RepositoryItem

        Private ReadOnly _box As CheckBox

        Friend Sub New(box As CheckBox)
            _box = box
            AddHandler Appearance.Changed, Sub() Appearance.ApplyTo(_box)
        End Sub

        Public Property Caption As String
            Get
                Return _box.Text
            End Get
            Set(value As String)
                _box.Text = value
            End Set
        End Property

        Public Property AutoWidth As Boolean
    End Class

    Public Class RepositoryItemTextEdit
        Inherits RepositoryItem

        Public Property NullValuePrompt As String = String.Empty
    End Class

    Public Class RepositoryItemSpinEdit
        Inherits RepositoryItem

        Private ReadOnly _spin As NumericUpDown

        Friend Sub New(spin As NumericUpDown)
            _spin = spin
        End Sub

        ''' <summary>
        ''' This goes straight onto the NumericUpDown, whose range starts at Decimal.MinValue to
        ''' Decimal.MaxValue. In DevExpress, a MinValue and MaxValue of both 0 means no limit. Here,
        ''' setting both to 0 pins every value to 0.
        ''' </summary>
        Public Property MinValue As Decimal
            Get
                Return _spin.Minimum
            End Get
            Set(value As Decimal)
                _spin.Minimum = value
            End Set
        End Property

        Public Property MaxValue As Decimal
            Get
                Return _spin.Maximum
            End Get
            Set(value As Decimal)
                _spin.Maximum = value
            End Set
        End Property

        Public Property Increment As Decimal
            Get
                Return _spin.Increment
            End Get
            Set(value As Decimal)
                _spin.Increment = value
            End Set
        End Property

        Public Property IsFloatValue As Boolean
            Get
                Return _spin.DecimalPlaces > 0
            End Get
            Set(value As Boolean)
                ' True always gives exactly two decimal places in this stub; in DevExpress,
                ' IsFloatValue only allows fractional values and does not fix how many digits they
                ' have.
                _spin.DecimalPlaces = If(value, 2, 0)
            End Set
        End Property
    End Class

    Public Class RepositoryItemTrackBar
        Inherits RepositoryItem

        Private ReadOnly _bar As TrackBar

        Friend Sub New(bar As TrackBar)
            _bar = bar
        End Sub

        Public Property Minimum As Integer
            Get
                Return _bar.Minimum
            End Get
            Set(value As Integer)
                _bar.Minimum = value
            End Set
        End Property

        Public Property Maximum As Integer
            Get
                Return _bar.Maximum
            End Get
            Set(value As Integer)
                _bar.Maximum = value
            End Set
        End Property

        Public Property TickFrequency As Integer
            Get
                Return _bar.TickFrequency
            End Get
            Set(value As Integer)
                _bar.TickFrequency = value
            End Set
        End Property

        Public Property TickStyle As TickStyle
            Get
                Return _bar.TickStyle
            End Get
            Set(value As TickStyle)
                _bar.TickStyle = value
            End Set
        End Property

        ''' <summary>
        ''' Only stored; nothing draws labels in this stub, whereas DevExpress draws value labels at
        ''' the ticks when this is true.
        ''' </summary>
        Public Property ShowLabels As Boolean
    End Class

    Public Class RepositoryItemColorPickEdit
        Inherits RepositoryItem

        Public Property ShowCustomColors As Boolean = True
    End Class

    Public Class RepositoryItemPictureEdit
        Inherits RepositoryItem

        Private ReadOnly _owner As PictureEdit

        Friend Sub New(owner As PictureEdit)
            _owner = owner
            AddHandler Appearance.Changed, Sub() Appearance.ApplyTo(_owner)
        End Sub

        Public Property NullText As String
            Get
                Return _owner.NullTextValue
            End Get
            Set(value As String)
                _owner.NullTextValue = value
                _owner.Invalidate(True)
            End Set
        End Property

        ''' <summary>
        ''' This is read only when Image is set, so changing SizeMode afterwards leaves the shown
        ''' image as it was; DevExpress applies a new SizeMode at once.
        ''' </summary>
        Public Property SizeMode As PictureSizeMode = PictureSizeMode.Clip
        ''' <summary>
        ''' Never read, so no context menu appears; DevExpress shows its image menu on right-click
        ''' when this is true.
        ''' </summary>
        Public Property ShowMenu As Boolean
    End Class

    Public Class RepositoryItemRadioGroup
        Inherits RepositoryItem

        Private ReadOnly _owner As RadioGroup
        Private _columns As Integer

        Friend Sub New(owner As RadioGroup)
            _owner = owner
            AddHandler Appearance.Changed, Sub() Appearance.ApplyTo(_owner)
        End Sub

        Public ReadOnly Property Items As New RadioGroupItemCollection(Me)

        Public Property Columns As Integer
            Get
                Return _columns
            End Get
            Set(value As Integer)
                _columns = value
                _owner.BuildButtons()
            End Set
        End Property

        Friend Sub ItemsChanged()
            _owner.BuildButtons()
        End Sub
    End Class

    Public Class RadioGroupItemCollection
        Inherits List(Of RadioGroupItem)

        Private ReadOnly _owner As RepositoryItemRadioGroup

        Friend Sub New(owner As RepositoryItemRadioGroup)
            _owner = owner
        End Sub

        Public Overloads Sub AddRange(newItems As RadioGroupItem())
            MyBase.AddRange(newItems)
            _owner.ItemsChanged()
        End Sub
    End Class

End Namespace

Namespace DevExpress.XtraEditors

    Public Enum LabelAutoSizeMode
        [Default]
        None
        Vertical
    End Enum

    ''' <summary>Base of the editors: tooltips from a SuperTip, and a hosted Windows Forms control.</summary>
    Public Class BaseControl
        Inherits Control

        Private _superTip As SuperToolTip

        Public Sub New()
            SetStyle(ControlStyles.SupportsTransparentBackColor, True)
        End Sub

        Public Property ToolTipController As ToolTipController

        Public Property SuperTip As SuperToolTip
            Get
                Return _superTip
            End Get
            Set(value As SuperToolTip)
                _superTip = value
                ToolTipController.SetTip(Me, If(value Is Nothing, String.Empty, value.ToText()), ToolTipController)
            End Set
        End Property

        ''' <summary>Fills this control with the Windows Forms control that does the work.</summary>
        Protected Sub Host(inner As Control)
            inner.Dock = DockStyle.Fill
            Controls.Add(inner)
            AddHandler inner.MouseUp, Sub(s, e) OnMouseUp(e)
        End Sub

        Public Overrides Function GetPreferredSize(proposedSize As Size) As Size
            If Controls.Count = 0 Then Return MyBase.GetPreferredSize(proposedSize)
            Dim inner = Controls(0).GetPreferredSize(proposedSize)
            Return New Size(inner.Width + Padding.Horizontal, inner.Height + Padding.Vertical)
        End Function
    End Class

    ''' <summary>A text label that sizes itself by AutoSizeMode and wraps, trims and aligns by its appearance.</summary>
    Public Class LabelControl
        Inherits BaseControl

        Private _autoSizeMode As LabelAutoSizeMode = LabelAutoSizeMode.Default

        Public Sub New()
            SetStyle(ControlStyles.SupportsTransparentBackColor Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint, True)
            BackColor = Color.Transparent
            AddHandler Appearance.Changed, Sub()
                                               Appearance.ApplyTo(Me)
                                               UpdateAutoSize()
                                               Invalidate()
                                           End Sub
        End Sub

        Public ReadOnly Property Appearance As New AppearanceObject()

        Public Property AutoSizeMode As LabelAutoSizeMode
            Get
                Return _autoSizeMode
            End Get
            Set(value As LabelAutoSizeMode)
                _autoSizeMode = value
                UpdateAutoSize()
            End Set
        End Property

        Private ReadOnly Property Wraps As Boolean
            Get
                If Appearance.TextOptions.WordWrap = WordWrap.NoWrap Then Return False
                Return _autoSizeMode = LabelAutoSizeMode.Vertical OrElse Appearance.TextOptions.WordWrap = WordWrap.Wrap
            End Get
        End Property

        Private ReadOnly Property TextFlags As TextFormatFlags
            Get
                Dim flags = TextFormatFlags.NoPrefix
                If Wraps Then flags = flags Or TextFormatFlags.WordBreak
                If Appearance.TextOptions.Trimming = Trimming.EllipsisCharacter Then flags = flags Or TextFormatFlags.EndEllipsis
                If Appearance.TextOptions.VAlignment = VertAlignment.Center Then flags = flags Or TextFormatFlags.VerticalCenter
                Return flags
            End Get
        End Property

        Public Overrides Function GetPreferredSize(proposedSize As Size) As Size
            Dim widthLimit = If(_autoSizeMode = LabelAutoSizeMode.Vertical OrElse (Wraps AndAlso proposedSize.Width > 0),
                                Math.Max(1, If(proposedSize.Width > 0, proposedSize.Width, Width) - Padding.Horizontal), Integer.MaxValue)
            Dim measured = TextRenderer.MeasureText(If(Text.Length = 0, " ", Text), Font, New Size(widthLimit, Integer.MaxValue), TextFlags)
            Return New Size(measured.Width + Padding.Horizontal, measured.Height + Padding.Vertical)
        End Function

        Private Sub UpdateAutoSize()
            Select Case _autoSizeMode
                Case LabelAutoSizeMode.Default
                    If Dock = DockStyle.Fill Then Return
                    Size = GetPreferredSize(Size.Empty)
                Case LabelAutoSizeMode.Vertical
                    If Width > 0 AndAlso Dock <> DockStyle.Fill Then Height = GetPreferredSize(New Size(Width, 0)).Height
            End Select
        End Sub

        Protected Overrides ReadOnly Property DefaultSize As Size
            Get
                Return New Size(60, 16)
            End Get
        End Property

        Protected Overrides Sub OnTextChanged(e As EventArgs)
            MyBase.OnTextChanged(e)
            UpdateAutoSize()
            Invalidate()
        End Sub

        Protected Overrides Sub OnFontChanged(e As EventArgs)
            MyBase.OnFontChanged(e)
            UpdateAutoSize()
        End Sub

        Protected Overrides Sub OnSizeChanged(e As EventArgs)
            MyBase.OnSizeChanged(e)
            If _autoSizeMode = LabelAutoSizeMode.Vertical Then UpdateAutoSize()
        End Sub

        Protected Overrides Sub OnPaddingChanged(e As EventArgs)
            MyBase.OnPaddingChanged(e)
            UpdateAutoSize()
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Dim area = New Rectangle(Padding.Left, Padding.Top, Width - Padding.Horizontal, Height - Padding.Vertical)
            TextRenderer.DrawText(e.Graphics, Text, Font, area, If(Enabled, ForeColor, SystemColors.GrayText), TextFlags)
        End Sub
    End Class

    ''' <summary>A label whose &lt;href=...&gt;...&lt;/href&gt; part is shown and clicked as a link.</summary>
    Public Class HyperlinkLabelControl
        Inherits BaseControl

        Private ReadOnly _link As New LinkLabel() With {.AutoSize = False}

        Public Sub New()
            Host(_link)
            AddHandler Appearance.Changed, Sub() Appearance.ApplyTo(_link)
            ' The event args carry nothing from the href; in DevExpress,
            ' HyperlinkClickEventArgs.Link holds the href value of the clicked link.
            AddHandler _link.LinkClicked, Sub() RaiseEvent HyperlinkClick(Me, New HyperlinkClickEventArgs())
        End Sub

        Public ReadOnly Property Appearance As New AppearanceObject()

        Public Event HyperlinkClick As EventHandler(Of HyperlinkClickEventArgs)

        Protected Overrides Sub OnTextChanged(e As EventArgs)
            MyBase.OnTextChanged(e)
            Dim match = System.Text.RegularExpressions.Regex.Match(Text, "<href=([^>]*)>(.*?)</href>")
            If match.Success Then
                _link.Text = Text.Substring(0, match.Index) & match.Groups(2).Value & Text.Substring(match.Index + match.Length)
                _link.LinkArea = New LinkArea(match.Index, match.Groups(2).Value.Length)
            Else
                _link.Text = Text
                _link.LinkArea = New LinkArea(0, 0)
            End If
            Height = GetPreferredSize(New Size(Width, 0)).Height
        End Sub

        Public Overrides Function GetPreferredSize(proposedSize As Size) As Size
            Dim measured = TextRenderer.MeasureText(_link.Text & " ", _link.Font, New Size(Math.Max(1, proposedSize.Width), Integer.MaxValue), TextFormatFlags.WordBreak)
            Return New Size(measured.Width + Padding.Horizontal, measured.Height + Padding.Vertical + 2)
        End Function
    End Class

    Public Class CheckEdit
        Inherits BaseControl

        Private ReadOnly _box As New CheckBox() With {.AutoSize = False, .TextAlign = ContentAlignment.MiddleLeft}

        Public Sub New()
            Properties = New RepositoryItemCheckEdit(_box)
            Host(_box)
            AddHandler _box.CheckedChanged, Sub() RaiseEvent CheckedChanged(Me, EventArgs.Empty)
        End Sub

        Public ReadOnly Property Properties As RepositoryItemCheckEdit

        Public Event CheckedChanged As EventHandler

        Public Property Checked As Boolean
            Get
                Return _box.Checked
            End Get
            Set(value As Boolean)
                _box.Checked = value
            End Set
        End Property

        ''' <summary>With AutoWidth the caption keeps one line; else it wraps at the width given.</summary>
        Public Overrides Function GetPreferredSize(proposedSize As Size) As Size
            Dim textWidth = If(Properties.AutoWidth, Integer.MaxValue, Math.Max(1, If(proposedSize.Width > 0, proposedSize.Width, Width) - 24))
            Dim measured = TextRenderer.MeasureText(_box.Text & " ", _box.Font, New Size(textWidth, Integer.MaxValue), TextFormatFlags.WordBreak)
            Return New Size(measured.Width + 24, Math.Max(22, measured.Height + 6))
        End Function

        Protected Overrides ReadOnly Property DefaultSize As Size
            Get
                Return New Size(120, 22)
            End Get
        End Property
    End Class

    ''' <summary>A one-line text box; EditValue is its text.</summary>
    Public Class TextEdit
        Inherits BaseControl

        Protected ReadOnly Box As New TextBox()
        Private ReadOnly _properties As RepositoryItemTextEdit

        Public Sub New()
            Me.New(New RepositoryItemTextEdit())
        End Sub

        Protected Sub New(properties As RepositoryItemTextEdit)
            _properties = properties
            Host(Box)
            AddHandler Box.TextChanged, Sub()
                                            OnTextChanged(EventArgs.Empty)
                                            RaiseEvent EditValueChanged(Me, EventArgs.Empty)
                                        End Sub
            AddHandler Box.Enter, Sub() ShowPrompt(False)
            AddHandler Box.Leave, Sub() ShowPrompt(True)
        End Sub

        Public ReadOnly Property Properties As RepositoryItemTextEdit
            Get
                Return _properties
            End Get
        End Property

        Public Event EditValueChanged As EventHandler

        Public Overrides Property Text As String
            Get
                Return Box.Text
            End Get
            Set(value As String)
                Box.Text = value
            End Set
        End Property

        Public Property EditValue As Object
            Get
                Return Box.Text
            End Get
            Set(value As Object)
                Box.Text = If(value Is Nothing, String.Empty, value.ToString())
            End Set
        End Property

        ''' <summary>The prompt shows as the tooltip of an empty box that does not have the focus.</summary>
        Private Sub ShowPrompt(show As Boolean)
            ' DevExpress paints the prompt as grey text inside the empty editor; here it only ever
            ' appears as a tooltip.
            If Not String.IsNullOrEmpty(_properties.NullValuePrompt) Then
                ToolTipController.SetTip(Box, If(show AndAlso Box.TextLength = 0, _properties.NullValuePrompt, String.Empty), ToolTipController)
            End If
        End Sub

        Public Overrides Function GetPreferredSize(proposedSize As Size) As Size
            Return New Size(Math.Max(Width, 60), Box.PreferredHeight)
        End Function

        Protected Overrides ReadOnly Property DefaultSize As Size
            Get
                Return New Size(120, 22)
            End Get
        End Property
    End Class

    ''' <summary>A drop-down list; with DisableTextEditor the user can only choose from its items.</summary>
    Public Class ComboBoxEdit
        Inherits BaseControl

        Private ReadOnly _combo As New ComboBox() With {.DropDownStyle = ComboBoxStyle.DropDownList, .DrawMode = DrawMode.OwnerDrawFixed}

        Public Sub New()
            Me.New(New RepositoryItemComboBox())
        End Sub

        ''' <summary>An editor for the given settings, as a bar shows its repository item.</summary>
        Friend Sub New(settings As RepositoryItemComboBox)
            Properties = settings
            Host(_combo)
            RefillItems()
            AddHandler _combo.DrawItem, AddressOf DrawListItem
            AddHandler _combo.SizeChanged, Sub() _combo.DropDownWidth = Math.Max(_combo.Width, Properties.PopupFormMinSize.Width)
            AddHandler Properties.Items.Changed, Sub() RefillItems()
            AddHandler _combo.SelectedIndexChanged, Sub()
                                                       RaiseEvent SelectedIndexChanged(Me, EventArgs.Empty)
                                                       Properties.RaiseSelectedIndexChanged(Me)
                                                   End Sub
        End Sub

        Public ReadOnly Property Properties As RepositoryItemComboBox

        Public Event SelectedIndexChanged As EventHandler

        Private Sub RefillItems()
            _combo.BeginUpdate()
            _combo.Items.Clear()
            _combo.Items.AddRange(Properties.Items.ToArray())
            _combo.EndUpdate()
        End Sub

        ''' <summary>
        ''' Draws each entry with TextRenderer: Mono's own drop-down list leaves Japanese text out.
        ''' </summary>
        Private Sub DrawListItem(sender As Object, e As DrawItemEventArgs)
            e.DrawBackground()
            If e.Index >= 0 Then
                Dim selected = (e.State And DrawItemState.Selected) = DrawItemState.Selected
                TextRenderer.DrawText(e.Graphics, _combo.GetItemText(_combo.Items(e.Index)), e.Font, e.Bounds,
                                      If(selected, SystemColors.HighlightText, _combo.ForeColor), TextFormatFlags.Left Or TextFormatFlags.VerticalCenter Or TextFormatFlags.NoPrefix)
            End If
            e.DrawFocusRectangle()
        End Sub

        Friend Sub CloseDropDown()
            _combo.DroppedDown = False
        End Sub

        Public Property SelectedIndex As Integer
            Get
                Return _combo.SelectedIndex
            End Get
            Set(value As Integer)
                If _combo.Items.Count <> Properties.Items.Count Then RefillItems()
                _combo.SelectedIndex = value
            End Set
        End Property

        Public Property SelectedItem As Object
            Get
                Return _combo.SelectedItem
            End Get
            Set(value As Object)
                _combo.SelectedItem = value
            End Set
        End Property

        Public Overrides Function GetPreferredSize(proposedSize As Size) As Size
            Return New Size(Math.Max(Width, 60), _combo.PreferredSize.Height)
        End Function

        Protected Overrides ReadOnly Property DefaultSize As Size
            Get
                Return New Size(120, 22)
            End Get
        End Property
    End Class

    ''' <summary>A number box; Value is kept within MinValue and MaxValue.</summary>
    Public Class SpinEdit
        Inherits BaseControl

        Private ReadOnly _spin As New SpinBox() With {.Minimum = Decimal.MinValue, .Maximum = Decimal.MaxValue}

        ''' <summary>
        ''' Mono's box marks the text it shows as "changing" until a change event clears the mark; showing
        ''' a text that is already there left the mark set, so the next typing was not taken as an edit.
        ''' </summary>
        Private Class SpinBox
            Inherits NumericUpDown

            Protected Overrides Sub UpdateEditText()
                MyBase.UpdateEditText()
                ChangingText = False
            End Sub
        End Class

        Public Sub New()
            Properties = New RepositoryItemSpinEdit(_spin)
            Host(_spin)
            AddHandler _spin.ValueChanged, Sub() RaiseEvent EditValueChanged(Me, EventArgs.Empty)
        End Sub

        Public ReadOnly Property Properties As RepositoryItemSpinEdit

        Public Event EditValueChanged As EventHandler

        Public Property Value As Decimal
            Get
                Return _spin.Value
            End Get
            Set(value As Decimal)
                _spin.Value = Math.Max(_spin.Minimum, Math.Min(_spin.Maximum, value))
            End Set
        End Property

        Public Property EditValue As Object
            Get
                Return _spin.Value
            End Get
            Set(value As Object)
                Me.Value = Convert.ToDecimal(value)
            End Set
        End Property

        Public Overrides Function GetPreferredSize(proposedSize As Size) As Size
            Return New Size(Math.Max(Width, 60), _spin.PreferredHeight)
        End Function

        Protected Overrides ReadOnly Property DefaultSize As Size
            Get
                Return New Size(100, 22)
            End Get
        End Property
    End Class

    Public Class TrackBarControl
        Inherits BaseControl
        Implements ISupportInitialize

        Private ReadOnly _bar As New TrackBar() With {.AutoSize = False}

        Public Sub New()
            Properties = New RepositoryItemTrackBar(_bar)
            Host(_bar)
            AddHandler _bar.ValueChanged, Sub() RaiseEvent EditValueChanged(Me, EventArgs.Empty)
        End Sub

        Public ReadOnly Property Properties As RepositoryItemTrackBar

        Public Event EditValueChanged As EventHandler

        Public Property Value As Integer
            Get
                Return _bar.Value
            End Get
            Set(value As Integer)
                _bar.Value = Math.Max(_bar.Minimum, Math.Min(_bar.Maximum, value))
            End Set
        End Property

        Public Overrides Function GetPreferredSize(proposedSize As Size) As Size
            Return New Size(Math.Max(Width, 60), Math.Max(MinimumSize.Height, 32))
        End Function

        Protected Overrides ReadOnly Property DefaultSize As Size
            Get
                Return New Size(120, 32)
            End Get
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>A colour swatch; clicking it opens the colour dialog.</summary>
    Public Class ColorPickEdit
        Inherits BaseControl

        Private ReadOnly _swatch As New Button() With {.FlatStyle = FlatStyle.Flat, .Text = String.Empty}
        Private _color As Color = Color.Black

        Public Sub New()
            Properties = New RepositoryItemColorPickEdit()
            Host(_swatch)
            _swatch.BackColor = _color
            AddHandler _swatch.Click, Sub() PickColor()
        End Sub

        Public ReadOnly Property Properties As RepositoryItemColorPickEdit

        Public Event EditValueChanged As EventHandler

        Public Property Color As Color
            Get
                Return _color
            End Get
            Set(value As Color)
                If value = _color Then Return
                _color = value
                _swatch.BackColor = value
                _swatch.Text = ColorTranslator.ToHtml(value)
                _swatch.ForeColor = If(value.GetBrightness() > 0.5F, Color.Black, Color.White)
                RaiseEvent EditValueChanged(Me, EventArgs.Empty)
            End Set
        End Property

        ''' <summary>
        ''' A Windows Forms ColorDialog opens on each click; DevExpress's ColorPickEdit opens a
        ''' drop-down colour palette instead.
        ''' </summary>
        Private Sub PickColor()
            Using dialog As New ColorDialog() With {.Color = _color, .FullOpen = Properties.ShowCustomColors}
                If dialog.ShowDialog(FindForm()) = DialogResult.OK Then Color = dialog.Color
            End Using
        End Sub

        Public Overrides Function GetPreferredSize(proposedSize As Size) As Size
            Return New Size(Math.Max(Width, 60), 24)
        End Function

        Protected Overrides ReadOnly Property DefaultSize As Size
            Get
                Return New Size(100, 24)
            End Get
        End Property
    End Class

    ''' <summary>Shows an image scaled by SizeMode, or the null text while it has none.</summary>
    Public Class PictureEdit
        Inherits BaseControl

        Private ReadOnly _box As New PictureBox()
        Friend NullTextValue As String = String.Empty
        Private _svgImage As Svg.SvgImage

        Public Sub New()
            Properties = New RepositoryItemPictureEdit(Me)
            Host(_box)
            AddHandler _box.Paint, AddressOf PaintNullText
            AddHandler _box.Resize, Sub() _box.Invalidate()
        End Sub

        Public ReadOnly Property Properties As RepositoryItemPictureEdit

        Public Property Image As Image
            Get
                Return _box.Image
            End Get
            Set(value As Image)
                _box.SizeMode = If(Properties.SizeMode = PictureSizeMode.Zoom, PictureBoxSizeMode.Zoom, PictureBoxSizeMode.Normal)
                _box.Image = value
                _box.Invalidate()
            End Set
        End Property

        Public Property SvgImage As Svg.SvgImage
            Get
                Return _svgImage
            End Get
            Set(value As Svg.SvgImage)
                _svgImage = value
                Image = If(value Is Nothing, Nothing, value.Render(Size))
            End Set
        End Property

        Private Sub PaintNullText(sender As Object, e As PaintEventArgs)
            If _box.Image IsNot Nothing OrElse String.IsNullOrEmpty(NullTextValue) Then Return
            TextRenderer.DrawText(e.Graphics, NullTextValue, Font, _box.ClientRectangle, SystemColors.GrayText,
                                  TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.WordBreak)
        End Sub
    End Class

    ''' <summary>Radio buttons for its items, laid out in Columns; EditValue is the chosen item's value.</summary>
    Public Class RadioGroup
        Inherits BaseControl

        Private ReadOnly _buttons As New List(Of RadioButton)
        Private _selectedIndex As Integer = -1
        Private _pendingValue As Object

        Public Sub New()
            Properties = New RepositoryItemRadioGroup(Me)
        End Sub

        Public ReadOnly Property Properties As RepositoryItemRadioGroup

        Public Event SelectedIndexChanged As EventHandler

        Public Property AutoSizeInLayoutControl As Boolean

        Friend Sub BuildButtons()
            For Each b In _buttons
                Controls.Remove(b)
                b.Dispose()
            Next
            _buttons.Clear()
            For Each item In Properties.Items
                Dim button As New RadioButton() With {.Text = item.Description, .AutoSize = False}
                AddHandler button.CheckedChanged, Sub(s, e) If DirectCast(s, RadioButton).Checked Then SelectedIndex = _buttons.IndexOf(DirectCast(s, RadioButton))
                AddHandler button.MouseUp, Sub(s, e) OnMouseUp(e)
                _buttons.Add(button)
                Controls.Add(button)
            Next
            If _pendingValue IsNot Nothing Then EditValue = _pendingValue
            ArrangeButtons()
        End Sub

        Private Sub ArrangeButtons()
            If _buttons.Count = 0 Then Return
            Dim columns = If(Properties.Columns > 0, Properties.Columns, 1)
            Dim rows = CInt(Math.Ceiling(_buttons.Count / CDbl(columns)))
            Dim cellWidth = Math.Max(1, ClientSize.Width \ columns)
            Dim cellHeight = Math.Max(1, ClientSize.Height \ rows)
            For i = 0 To _buttons.Count - 1
                _buttons(i).Bounds = New Rectangle((i Mod columns) * cellWidth, (i \ columns) * cellHeight, cellWidth, cellHeight)
            Next
        End Sub

        Protected Overrides Sub OnResize(e As EventArgs)
            MyBase.OnResize(e)
            ArrangeButtons()
        End Sub

        Public Property SelectedIndex As Integer
            Get
                Return _selectedIndex
            End Get
            Set(value As Integer)
                If value = _selectedIndex Then Return
                _selectedIndex = value
                For i = 0 To _buttons.Count - 1
                    _buttons(i).Checked = (i = value)
                Next
                RaiseEvent SelectedIndexChanged(Me, EventArgs.Empty)
            End Set
        End Property

        Public Property EditValue As Object
            Get
                If _selectedIndex < 0 OrElse _selectedIndex >= Properties.Items.Count Then Return _pendingValue
                Return Properties.Items(_selectedIndex).Value
            End Get
            Set(value As Object)
                _pendingValue = value
                SelectedIndex = Properties.Items.FindIndex(Function(i) Object.Equals(i.Value, value) OrElse (value IsNot Nothing AndAlso i.Value IsNot Nothing AndAlso i.Value.ToString() = value.ToString()))
            End Set
        End Property
    End Class

    ''' <summary>A container panel with an optional border.</summary>
    Public Class PanelControl
        Inherits Panel
        Implements ISupportInitialize

        Private _borderStyle As BorderStyles

        Public Shadows Property BorderStyle As BorderStyles
            Get
                Return _borderStyle
            End Get
            Set(value As BorderStyles)
                _borderStyle = value
                MyBase.BorderStyle = If(value = BorderStyles.NoBorder, System.Windows.Forms.BorderStyle.None, System.Windows.Forms.BorderStyle.FixedSingle)
            End Set
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>A push button; it can be a form's AcceptButton or CancelButton.</summary>
    Public Class SimpleButton
        Inherits BaseControl
        Implements IButtonControl

        Private ReadOnly _button As New Button() With {.TextImageRelation = TextImageRelation.ImageBeforeText}

        Public Sub New()
            Host(_button)
            _button.Dock = DockStyle.None
            AddHandler Appearance.Changed, Sub() Appearance.ApplyTo(_button)
            AddHandler _button.Click, Sub() OnClick(EventArgs.Empty)
        End Sub

        Public ReadOnly Property Appearance As New AppearanceObject()
        Public ReadOnly Property ImageOptions As New ImageCollectionImageOptions()
        Public Property DialogResult As DialogResult Implements IButtonControl.DialogResult

        Public Overrides Property Text As String
            Get
                Return _button.Text
            End Get
            Set(value As String)
                _button.Text = value
            End Set
        End Property

        Protected Overrides Sub OnClick(e As EventArgs)
            If DialogResult <> DialogResult.None AndAlso FindForm() IsNot Nothing Then FindForm().DialogResult = DialogResult
            MyBase.OnClick(e)
        End Sub

        Protected Overrides Sub OnCreateControl()
            MyBase.OnCreateControl()
            _button.Image = ImageOptions.Render()
        End Sub

        Public Sub NotifyDefault(value As Boolean) Implements IButtonControl.NotifyDefault
            _button.NotifyDefault(value)
        End Sub

        Public Sub PerformClick() Implements IButtonControl.PerformClick
            OnClick(EventArgs.Empty)
        End Sub

        ' Padding spaces the text inside the button, so the button still fills the whole control.
        Protected Overrides Sub OnLayout(levent As LayoutEventArgs)
            MyBase.OnLayout(levent)
            _button.Bounds = ClientRectangle
        End Sub

        Protected Overrides Sub OnPaddingChanged(e As EventArgs)
            MyBase.OnPaddingChanged(e)
            _button.Padding = Padding
        End Sub

        Public Overrides Function GetPreferredSize(proposedSize As Size) As Size
            Dim best = CalcBestSize()
            Return New Size(Math.Max(best.Width, MinimumSize.Width), Math.Max(best.Height, MinimumSize.Height))
        End Function

        Public Function CalcBestSize() As Size
            Dim textSize = TextRenderer.MeasureText(Text, _button.Font)
            Dim imageWidth = If(ImageOptions.SvgImage IsNot Nothing, ImageOptions.SvgImageSize.Width + 6, 0)
            Return New Size(textSize.Width + imageWidth + Padding.Horizontal + 8, textSize.Height + Padding.Vertical + 8)
        End Function

        Protected Overrides ReadOnly Property DefaultSize As Size
            Get
                Return New Size(90, 28)
            End Get
        End Property
    End Class

    ''' <summary>The program's forms; carries DeviceDpi and DpiChanged, which Mono's Form lacks.</summary>
    Public Class XtraForm
        Inherits Form

        ''' <summary>
        ''' Never raised in this stub, so handlers don't run when the DPI changes.
        ''' </summary>
        Public Event DpiChanged(sender As Object, e As DpiChangedEventArgs)

        Public ReadOnly Property DeviceDpi As Integer
            Get
                Using g = CreateGraphics()
                    Return CInt(Math.Round(g.DpiX))
                End Using
            End Get
        End Property
    End Class

    ''' <summary>A modal message box that returns the user's answer.</summary>
    Public NotInheritable Class XtraMessageBox
        Private Sub New()
        End Sub

        Public Shared Function Show(owner As IWin32Window, text As String, caption As String, buttons As MessageBoxButtons, icon As MessageBoxIcon) As DialogResult
            Return MessageBox.Show(owner, text, caption, buttons, icon)
        End Function

        Public Shared Function Show(owner As IWin32Window, text As String, caption As String, buttons As MessageBoxButtons, icon As MessageBoxIcon, defaultButton As MessageBoxDefaultButton) As DialogResult
            Return MessageBox.Show(owner, text, caption, buttons, icon, defaultButton)
        End Function
    End Class

    ''' <summary>Asks for one line of text; returns it, or Nothing when cancelled.</summary>
    Public NotInheritable Class XtraInputBox
        Private Sub New()
        End Sub

        Public Shared Function Show(owner As IWin32Window, prompt As String, caption As String, defaultResponse As String) As String
            Using dialog As New Form() With {.Text = caption, .FormBorderStyle = FormBorderStyle.FixedDialog, .StartPosition = FormStartPosition.CenterParent,
                                             .MinimizeBox = False, .MaximizeBox = False, .ShowInTaskbar = False, .ClientSize = New Size(380, 120)}
                Dim label As New Label() With {.Text = prompt, .Location = New Point(12, 12), .Size = New Size(356, 20)}
                Dim input As New TextBox() With {.Text = defaultResponse, .Location = New Point(12, 38), .Size = New Size(356, 24)}
                Dim ok As New Button() With {.Text = "OK", .DialogResult = DialogResult.OK, .Location = New Point(196, 80), .Size = New Size(80, 28)}
                Dim cancel As New Button() With {.Text = "キャンセル", .DialogResult = DialogResult.Cancel, .Location = New Point(284, 80), .Size = New Size(84, 28)}
                dialog.Controls.AddRange({label, input, ok, cancel})
                dialog.AcceptButton = ok
                dialog.CancelButton = cancel
                Return If(dialog.ShowDialog(owner) = DialogResult.OK, input.Text, Nothing)
            End Using
        End Function
    End Class

End Namespace
