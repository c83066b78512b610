' Draws a Label whose background is a filled shape, with each of the four corners rounded by its
' own radius. The constructor makes the inherited background transparent. OnPaintBackground then
' fills a path built from the radius properties, using the color from the shadowing BackColor,
' which falls back to the parent's color when none is set. Each property setter calls Invalidate,
' so changes repaint at once.
Imports System
Imports System.ComponentModel
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms

Public Class SetLabelRadius
    Inherits Label

    Public Sub New()
        ' Only the base Label's background becomes Transparent. The visible fill comes from the
        ' shadowing BackColor below, which is kept separately in _BackColor.
        MyBase.BackColor = Color.Transparent
        MyBase.BorderStyle = BorderStyle.None
    End Sub

    ''' <summary>
    ''' 背景を描画する
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal pevent As PaintEventArgs)
        ' The base call paints the transparent background first, so the areas cut off by the
        ' rounded corners show what lies behind the label.
        MyBase.OnPaintBackground(pevent)

        '描画に適したサイズを求める(1px 小さくする)
        Dim rect As Rectangle = ClientRectangle
        ' Width and height shrink by one so the arcs end on the last visible pixel instead of one
        ' past it. A label one pixel wide or tall drops to 0 here and sets isZero.
        rect.Width -= 1
        rect.Height -= 1

        '角の丸みを 0 にするかどうか
        Dim isZero As Boolean = rect.Width <= 0 OrElse rect.Height <= 0

        Using path As New GraphicsPath()
            ' Corners are visited clockwise from top right, and the path joins consecutive pieces
            ' with straight edges. A corner whose radius is 0 or less adds a zero-length line at
            ' the exact client corner, so it stays square.
            path.StartFigure()

            '描画サイズがあり、角の丸みが 0 より大きければ角を丸める
            '右上
            If RadiusTopRight > 0 AndAlso isZero = False Then
                ' The radius is clamped to the drawable size and used as the arc's bounding box.
                ' On a 100 by 30 rect, radius 20 gives a 20 by 20 box, while radius 50 gives a 50
                ' by 30 box and an elliptical corner.
                Dim w As Integer = If(RadiusTopRight > rect.Width, rect.Width, RadiusTopRight)
                Dim h As Integer = If(RadiusTopRight > rect.Height, rect.Height, RadiusTopRight)
                path.AddArc(rect.Right - w, rect.Top, w, h, 270, 90)
            Else
                path.AddLine(ClientRectangle.Right, ClientRectangle.Top, ClientRectangle.Right, ClientRectangle.Top)
            End If

            '右下
            If RadiusBottomRight > 0 AndAlso isZero = False Then
                Dim w As Integer = If(RadiusBottomRight > rect.Width, rect.Width, RadiusBottomRight)
                Dim h As Integer = If(RadiusBottomRight > rect.Height, rect.Height, RadiusBottomRight)
                path.AddArc(rect.Right - w, rect.Bottom - h, w, h, 0, 90)
            Else
                path.AddLine(ClientRectangle.Right, ClientRectangle.Bottom, ClientRectangle.Right, ClientRectangle.Bottom)
            End If

            '左下
            If RadiusBottomLeft > 0 AndAlso isZero = False Then
                Dim w As Integer = If(RadiusBottomLeft > rect.Width, rect.Width, RadiusBottomLeft)
                Dim h As Integer = If(RadiusBottomLeft > rect.Height, rect.Height, RadiusBottomLeft)
                path.AddArc(rect.Left, rect.Bottom - h, w, h, 90, 90)
            Else
                path.AddLine(ClientRectangle.Left, ClientRectangle.Bottom, ClientRectangle.Left, ClientRectangle.Bottom)
            End If

            '左上
            If RadiusTopLeft > 0 AndAlso isZero = False Then
                Dim w As Integer = If(RadiusTopLeft > rect.Width, rect.Width, RadiusTopLeft)
                Dim h As Integer = If(RadiusTopLeft > rect.Height, rect.Height, RadiusTopLeft)
                path.AddArc(rect.Left, rect.Top, w, h, 180, 90)
            Else
                path.AddLine(ClientRectangle.Left, ClientRectangle.Top, ClientRectangle.Left, ClientRectangle.Top)
            End If

            path.CloseFigure()

            '背景色で塗りつぶす
            If Not isZero Then
                ' Anti-aliasing is on only for the fill and is reset afterwards, because the same
                ' Graphics is used by the label's later painting.
                pevent.Graphics.SmoothingMode = SmoothingMode.AntiAlias
            End If
            Using myBrush As New SolidBrush(BackColor)
                pevent.Graphics.FillPath(myBrush, path)
            End Using
            If Not isZero Then
                pevent.Graphics.SmoothingMode = SmoothingMode.Default
            End If
        End Using
    End Sub

    Private _BackColor As Color
    ''' <summary>
    ''' コントロールの背景色を取得または設定します。
    ''' </summary>
    Public Overloads Property BackColor() As Color
        Get
            ' Color.Empty means no explicit color. Otherwise the parent's current color is used,
            ' and DefaultBackColor covers a label with no parent yet.
            If _BackColor <> Color.Empty Then
                Return _BackColor
            ElseIf Parent IsNot Nothing Then
                Return Parent.BackColor
            Else
                Return DefaultBackColor
            End If
        End Get
        Set(ByVal value As Color)
            _BackColor = value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' コントロールの背景色を規定値にリセットします。
    ''' </summary>
    Public Overrides Sub ResetBackColor()
        BackColor = Color.Empty
    End Sub

    ''' <summary>
    ''' コントロールの背景色をデザイナのコードに出力するかどうかを取得します。
    ''' </summary>
    ''' <returns></returns>
    Private Function ShouldSerializeBackColor() As Boolean
        ' WinForms designers look for ShouldSerialize plus the property name, so the color goes
        ' into designer code only when it was set explicitly.
        Return _BackColor <> Color.Empty
    End Function

    ''' <summary>
    ''' Zero, the default, and any negative value leave the corner square, because the paint code
    ''' rounds only for values above 0.
    ''' </summary>
    Private _RadiusTopLeft As Integer
    ''' <summary>
    ''' コントロールの左上の角の半径を取得または設定します。
    ''' </summary>
    <Category("表示"), Description("コントロールの左上の角の半径を取得または設定します。"), DefaultValue(CType(0, Integer))> _
    Public Property RadiusTopLeft() As Integer
        Get
            Return _RadiusTopLeft
        End Get
        Set(ByVal value As Integer)
            _RadiusTopLeft = value
            Invalidate()
        End Set
    End Property

    Private _RadiusTopRight As Integer
    ''' <summary>
    ''' コントロールの右上の角の半径を取得または設定します。
    ''' </summary>
    <Category("表示"), Description("コントロールの右上の角の半径を取得または設定します。"), DefaultValue(CType(0, Integer))> _
    Public Property RadiusTopRight() As Integer
        Get
            Return _RadiusTopRight
        End Get
        Set(ByVal value As Integer)
            _RadiusTopRight = value
            Invalidate()
        End Set
    End Property

    Private _RadiusBottomLeft As Integer
    ''' <summary>
    ''' コントロールの左下の角の半径を取得または設定します。
    ''' </summary>
    <Category("表示"), Description("コントロールの左下の角の半径を取得または設定します。"), DefaultValue(CType(0, Integer))> _
    Public Property RadiusBottomLeft() As Integer
        Get
            Return _RadiusBottomLeft
        End Get
        Set(ByVal value As Integer)
            _RadiusBottomLeft = value
            Invalidate()
        End Set
    End Property

    Private _RadiusBottomRight As Integer
    ''' <summary>
    ''' コントロールの右下の角の半径を取得または設定します。
    ''' </summary>
    <Category("表示"), Description("コントロールの右下の角の半径を取得または設定します。"), DefaultValue(CType(0, Integer))> _
    Public Property RadiusBottomRight() As Integer
        Get
            Return _RadiusBottomRight
        End Get
        Set(ByVal value As Integer)
            _RadiusBottomRight = value
            Invalidate()
        End Set
    End Property

End Class
