Imports System.Drawing.Drawing2D

''' <summary>
''' Panel that paints a rounded border of BorderColor, with corners of radius Edge.
''' </summary>
Public Class ShapedPanel
    Inherits Panel

    ''' <summary>
    ''' Defaults: a gray border with corners of radius 20 pixels.
    ''' </summary>
    Private _BorderColor As Color = Color.Gray
    Private _Edge As Integer = 20

    Public Sub New()
        ' Double buffering stops flicker, and ResizeRedraw repaints the whole panel on resize so
        ' the corners follow the new edges.
        Me.DoubleBuffered = True
        Me.ResizeRedraw = True
    End Sub

    Public Property BorderColor As Color
        Get
            Return _BorderColor
        End Get
        Set(value As Color)
            _BorderColor = value
            ' Setting either property repaints at once.
            Invalidate()
        End Set
    End Property

    Public Property Edge As Integer
        Get
            Return _Edge
        End Get
        Set(value As Integer)
            _Edge = value
            Invalidate()
        End Set
    End Property

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        ' d is the corner diameter: twice Edge, capped one below the smaller side and never under
        ' 1. Edge 20 on a 100 by 30 panel gives min(40, 29) = 29; Edge 0 gives 1.
        Dim d As Integer = Math.Max(1, Math.Min(_Edge * 2, Math.Min(Width, Height) - 1))
        ' Width - 1 and Height - 1 keep the one-pixel pen inside the client area.
        Dim r As New Rectangle(0, 0, Width - 1, Height - 1)
        Using path As New GraphicsPath, pen As New Pen(_BorderColor)
            path.AddArc(r.X, r.Y, d, d, 180, 90)
            path.AddArc(r.Right - d, r.Y, d, d, 270, 90)
            path.AddArc(r.Right - d, r.Bottom - d, d, d, 0, 90)
            path.AddArc(r.X, r.Bottom - d, d, d, 90, 90)
            path.CloseFigure()
            e.Graphics.SmoothingMode = SmoothingMode.AntiAlias
            e.Graphics.DrawPath(pen, path)
        End Using
    End Sub

End Class
