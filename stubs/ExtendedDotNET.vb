' Stands in for the third-party extended panel control (ExtendedDotNET.Controls.Panels.Panel), which can't be had.
' A plain Panel that paints its gradient background, optional caption band and border.
Imports System.Drawing.Drawing2D

Namespace ExtendedDotNET.Controls

    Public Enum BorderStyle As Integer
        [System] = 0
        Flat = 1
        Etched = 2
        Office2003 = 3
        Rounded = 4
        StyleRoundCorners = 5
        VisualStudio2003 = 6
    End Enum

End Namespace

Namespace ExtendedDotNET.Controls.Panels

    Public Class Panel
        Inherits System.Windows.Forms.Panel

        Private _border As Boolean = True
        Private _borderColor As Color = Color.Gray
        Private _borderWidth As Integer = 1
        Private _caption As Boolean = False
        Private _captionBeginColor As Color = Color.White
        Private _captionEndColor As Color = Color.LightGray
        Private _captionTextColor As Color = Color.Black
        Private _captionGradientDirection As LinearGradientMode = LinearGradientMode.Horizontal
        Private _gradientDirection As LinearGradientMode = LinearGradientMode.Horizontal
        Private _captionHeight As Integer = 24
        Private _captionText As String = ""
        Private _captionTextAlignment As StringAlignment = StringAlignment.Near
        Private _gradientStart As Color = Color.Empty
        Private _gradientEnd As Color = Color.Empty
        Private _iconVisible As Boolean = False
        Private _panelIcon As Image = Nothing
        Private _style As ExtendedDotNET.Controls.BorderStyle = ExtendedDotNET.Controls.BorderStyle.System
        Private _textAntialias As Boolean = True

        Public Sub New()
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.UserPaint, True)
        End Sub

        Public Property Border As Boolean
            Get
                Return _border
            End Get
            Set(value As Boolean)
                _border = value : Invalidate()
            End Set
        End Property

        Public Property BorderColor As Color
            Get
                Return _borderColor
            End Get
            Set(value As Color)
                _borderColor = value : Invalidate()
            End Set
        End Property

        Public Property BorderWidth As Integer
            Get
                Return _borderWidth
            End Get
            Set(value As Integer)
                _borderWidth = value : Invalidate()
            End Set
        End Property

        Public Property Caption As Boolean
            Get
                Return _caption
            End Get
            Set(value As Boolean)
                _caption = value : Invalidate()
            End Set
        End Property

        Public Property CaptionBeginColor As Color
            Get
                Return _captionBeginColor
            End Get
            Set(value As Color)
                _captionBeginColor = value : Invalidate()
            End Set
        End Property

        Public Property CaptionEndColor As Color
            Get
                Return _captionEndColor
            End Get
            Set(value As Color)
                _captionEndColor = value : Invalidate()
            End Set
        End Property

        Public Property CaptionTextColor As Color
            Get
                Return _captionTextColor
            End Get
            Set(value As Color)
                _captionTextColor = value : Invalidate()
            End Set
        End Property

        Public Property CaptionGradientDirection As LinearGradientMode
            Get
                Return _captionGradientDirection
            End Get
            Set(value As LinearGradientMode)
                _captionGradientDirection = value : Invalidate()
            End Set
        End Property

        Public Property GradientDirection As LinearGradientMode
            Get
                Return _gradientDirection
            End Get
            Set(value As LinearGradientMode)
                _gradientDirection = value : Invalidate()
            End Set
        End Property

        Public Property CaptionHeight As Integer
            Get
                Return _captionHeight
            End Get
            Set(value As Integer)
                _captionHeight = value : Invalidate()
            End Set
        End Property

        Public Property CaptionText As String
            Get
                Return _captionText
            End Get
            Set(value As String)
                _captionText = If(value, "") : Invalidate()
            End Set
        End Property

        Public Property CaptionTextAlignment As StringAlignment
            Get
                Return _captionTextAlignment
            End Get
            Set(value As StringAlignment)
                _captionTextAlignment = value : Invalidate()
            End Set
        End Property

        Public Property GradientStart As Color
            Get
                Return _gradientStart
            End Get
            Set(value As Color)
                _gradientStart = value : Invalidate()
            End Set
        End Property

        Public Property GradientEnd As Color
            Get
                Return _gradientEnd
            End Get
            Set(value As Color)
                _gradientEnd = value : Invalidate()
            End Set
        End Property

        Public Property IconVisible As Boolean
            Get
                Return _iconVisible
            End Get
            Set(value As Boolean)
                _iconVisible = value : Invalidate()
            End Set
        End Property

        Public Property PanelIcon As Image
            Get
                Return _panelIcon
            End Get
            Set(value As Image)
                _panelIcon = value : Invalidate()
            End Set
        End Property

        Public Property Style As ExtendedDotNET.Controls.BorderStyle
            Get
                Return _style
            End Get
            Set(value As ExtendedDotNET.Controls.BorderStyle)
                _style = value : Invalidate()
            End Set
        End Property

        Public Property TextAntialias As Boolean
            Get
                Return _textAntialias
            End Get
            Set(value As Boolean)
                _textAntialias = value : Invalidate()
            End Set
        End Property

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Dim g As Graphics = e.Graphics
            Dim r As Rectangle = ClientRectangle
            If r.Width <= 0 OrElse r.Height <= 0 Then Return

            If Not _gradientStart.IsEmpty AndAlso Not _gradientEnd.IsEmpty Then
                Using b As New LinearGradientBrush(r, _gradientStart, _gradientEnd, _gradientDirection)
                    g.FillRectangle(b, r)
                End Using
            End If

            If _caption AndAlso _captionHeight > 0 Then
                Dim cr As New Rectangle(0, 0, r.Width, Math.Min(_captionHeight, r.Height))
                Using b As New LinearGradientBrush(cr, _captionBeginColor, _captionEndColor, _captionGradientDirection)
                    g.FillRectangle(b, cr)
                End Using
                Dim textLeft As Integer = 4
                If _iconVisible AndAlso _panelIcon IsNot Nothing Then
                    Dim iconSize As Integer = Math.Max(cr.Height - 4, 1)
                    g.DrawImage(_panelIcon, 2, 2, iconSize, iconSize)
                    textLeft += iconSize + 2
                End If
                g.TextRenderingHint = If(_textAntialias, System.Drawing.Text.TextRenderingHint.AntiAlias, System.Drawing.Text.TextRenderingHint.SystemDefault)
                Using sf As New StringFormat With {.Alignment = _captionTextAlignment, .LineAlignment = StringAlignment.Center, .Trimming = StringTrimming.EllipsisCharacter, .FormatFlags = StringFormatFlags.NoWrap}
                    Using tb As New SolidBrush(_captionTextColor)
                        g.DrawString(_captionText, Font, tb, New RectangleF(textLeft, 0, Math.Max(cr.Width - textLeft - 4, 1), cr.Height), sf)
                    End Using
                End Using
            End If

            If _border AndAlso _borderWidth > 0 Then
                Using p As New Pen(_borderColor, _borderWidth)
                    p.Alignment = PenAlignment.Inset
                    g.DrawRectangle(p, 0, 0, r.Width - 1, r.Height - 1)
                End Using
            End If

            MyBase.OnPaint(e)
        End Sub
    End Class

End Namespace
