' Stand-in for DevExpress WinForms controls (DevExpress.Utils, DevExpress.Data), built on Windows Forms.
Namespace DevExpress.Utils

    ''' <summary>
    ''' There is no False member, unlike the DevExpress DefaultBoolean, which also offers False.
    ''' </summary>
    Public Enum DefaultBoolean
        [True]
        [Default]
    End Enum

    Public Enum WordWrap
        [Default]
        Wrap
        NoWrap
    End Enum

    Public Enum VertAlignment
        [Default]
        Center
    End Enum

    Public Enum Trimming
        [Default]
        EllipsisCharacter
    End Enum

    Public Enum ToolTipType
        [Default]
        SuperTip
    End Enum

    Public Enum SvgImageColorizationMode
        [Default]
    End Enum

    Public Class AppearanceOptions
        Private ReadOnly _owner As AppearanceObject
        Private _useFont, _useForeColor, _useBackColor, _useTextOptions As Boolean

        Friend Sub New(owner As AppearanceObject)
            _owner = owner
        End Sub

        ''' <summary>Setting a font or colour turns its use on, as assigning it means to use it.</summary>
        Friend Sub SetUse(Optional font As Boolean = False, Optional foreColor As Boolean = False, Optional backColor As Boolean = False)
            _useFont = _useFont OrElse font
            _useForeColor = _useForeColor OrElse foreColor
            _useBackColor = _useBackColor OrElse backColor
            _owner.RaiseChanged()
        End Sub

        Public Property UseFont As Boolean
            Get
                Return _useFont
            End Get
            Set(value As Boolean)
                _useFont = value : _owner.RaiseChanged()
            End Set
        End Property

        Public Property UseForeColor As Boolean
            Get
                Return _useForeColor
            End Get
            Set(value As Boolean)
                _useForeColor = value : _owner.RaiseChanged()
            End Set
        End Property

        Public Property UseBackColor As Boolean
            Get
                Return _useBackColor
            End Get
            Set(value As Boolean)
                _useBackColor = value : _owner.RaiseChanged()
            End Set
        End Property

        Public Property UseTextOptions As Boolean
            Get
                Return _useTextOptions
            End Get
            Set(value As Boolean)
                _useTextOptions = value : _owner.RaiseChanged()
            End Set
        End Property
    End Class

    Public Class TextOptions
        Private ReadOnly _owner As AppearanceObject
        Private _wordWrap As WordWrap

        Friend Sub New(owner As AppearanceObject)
            _owner = owner
        End Sub

        Public Property WordWrap As WordWrap
            Get
                Return _wordWrap
            End Get
            Set(value As WordWrap)
                _wordWrap = value : _owner.RaiseChanged()
            End Set
        End Property

        Public Property VAlignment As VertAlignment
        Public Property Trimming As Trimming
    End Class

    ''' <summary>Colours and font of a control part; owners apply them when Changed is raised.</summary>
    Public Class AppearanceObject
        Private _font As Font
        Private _foreColor As Color = Color.Empty
        Private _backColor As Color = Color.Empty

        Public Sub New()
            Options = New AppearanceOptions(Me)
            TextOptions = New TextOptions(Me)
        End Sub

        Friend Event Changed As EventHandler

        Public ReadOnly Property Options As AppearanceOptions
        Public ReadOnly Property TextOptions As TextOptions

        Public Property Font As Font
            Get
                Return If(_font, Control.DefaultFont)
            End Get
            Set(value As Font)
                _font = value
                Options.SetUse(font:=True)
            End Set
        End Property

        Public Property ForeColor As Color
            Get
                Return _foreColor
            End Get
            Set(value As Color)
                _foreColor = value
                Options.SetUse(foreColor:=True)
            End Set
        End Property

        Public Property BackColor As Color
            Get
                Return _backColor
            End Get
            Set(value As Color)
                _backColor = value
                Options.SetUse(backColor:=True)
            End Set
        End Property

        Friend Sub RaiseChanged()
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub

        ''' <summary>Puts the used font and colours on a Windows Forms control.</summary>
        Friend Sub ApplyTo(target As Control)
            If Options.UseFont AndAlso _font IsNot Nothing Then target.Font = _font
            If Options.UseForeColor AndAlso Not _foreColor.IsEmpty Then target.ForeColor = _foreColor
            If Options.UseBackColor AndAlso Not _backColor.IsEmpty Then target.BackColor = _backColor
        End Sub
    End Class

    Public Class ToolTipItem
        Public Property Text As String = String.Empty
    End Class

    Public Class ToolTipTitleItem
        Inherits ToolTipItem
    End Class

    ''' <summary>A title and text shown together as a control's tooltip.</summary>
    Public Class SuperToolTip
        Public ReadOnly Property Items As New List(Of ToolTipItem)

        Friend Function ToText() As String
            Return String.Join(Environment.NewLine, Items.Select(Function(i) i.Text))
        End Function
    End Class

    ''' <summary>Delays of the tooltips shown for the controls that name this controller.</summary>
    Public Class ToolTipController
        Inherits Component

        Public Sub New(container As IContainer)
            container.Add(Me)
        End Sub

        Public Property AutoPopDelay As Integer = 5000
        Public Property InitialDelay As Integer = 500
        Public Property ReshowDelay As Integer = 100
        ''' <summary>
        ''' Rounded, ShowBeak and ToolTipType are stored only: SetTip copies just the three delays,
        ''' so tips appear as plain Windows Forms ToolTips, unlike DevExpress, where these change
        ''' the tooltip's shape and kind.
        ''' </summary>
        Public Property Rounded As Boolean
        Public Property ShowBeak As Boolean
        Public Property ToolTipType As ToolTipType

        ''' <summary>Shows a tooltip text for a control, with this controller's delays.</summary>
        Friend Shared Sub SetTip(target As Control, text As String, controller As ToolTipController)
            Dim tip As ToolTip = Nothing
            If Not Tips.TryGetValue(target, tip) Then
                tip = New ToolTip()
                Tips(target) = tip
                AddHandler target.Disposed, Sub() Tips.Remove(target)
            End If
            If controller IsNot Nothing Then
                tip.AutoPopDelay = controller.AutoPopDelay
                tip.InitialDelay = controller.InitialDelay
                tip.ReshowDelay = controller.ReshowDelay
            End If
            tip.SetToolTip(target, text)
            For Each child As Control In target.Controls
                tip.SetToolTip(child, text)
            Next
        End Sub

        Private Shared ReadOnly Tips As New Dictionary(Of Control, ToolTip)
    End Class

    Public Class ImageCollectionImageOptions
        Public Property SvgImage As Svg.SvgImage
        Public Property SvgImageSize As Size = New Size(16, 16)
        Public Property SvgImageColorizationMode As SvgImageColorizationMode
        Public Property ImageToTextIndent As Integer = -1

        ''' <summary>The SVG image drawn at SvgImageSize, or Nothing without one.</summary>
        Friend Function Render() As Image
            If SvgImage Is Nothing Then Return Nothing
            Return SvgImage.Render(SvgImageSize)
        End Function
    End Class

    Public Class HyperlinkClickEventArgs
        Inherits EventArgs
    End Class

    ''' <summary>
    ''' There is no Handled property, unlike the DevExpress DXMouseEventArgs, where setting Handled
    ''' stops the control's own processing of the mouse event.
    ''' </summary>
    Public Class DXMouseEventArgs
        Inherits MouseEventArgs

        Public Sub New(buttons As MouseButtons, clicks As Integer, x As Integer, y As Integer, delta As Integer)
            MyBase.New(buttons, clicks, x, y, delta)
        End Sub
    End Class

End Namespace

Namespace DevExpress.Utils.Svg

    ''' <summary>
    ''' A vector image. Drawing SVG is the renderer's work and is not rebuilt here: the image is
    ''' rendered as a blank, transparent picture of the requested size.
    ''' </summary>
    Public Class SvgImage
        Friend Function Render(size As Size) As Image
            Return New Bitmap(Math.Max(1, size.Width), Math.Max(1, size.Height))
        End Function
    End Class

End Namespace

Namespace DevExpress.Data

    Public Class SelectionChangedEventArgs
        Inherits EventArgs
    End Class

End Namespace
