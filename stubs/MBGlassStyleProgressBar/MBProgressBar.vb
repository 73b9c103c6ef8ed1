' Stand-in for the third-party MBGlassStyleProgressBar control, which no package registry serves.
' It holds only what the launcher uses: a bar that fills Value percent of its width in Color over
' BackgroundColor, with a HighlightColor band along its upper half.
Imports System.Drawing
Imports System.Windows.Forms

Namespace MBGlassStyleProgressBar

    Public Class MBProgressBar
        Inherits Control

        Private _Value As Integer = 0
        Private _Color As Color = Color.FromArgb(255, 102, 0)
        Private _BackgroundColor As Color = Color.FromArgb(201, 201, 201)
        Private _HighlightColor As Color = Color.White

        Public Sub New()
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or
                     ControlStyles.ResizeRedraw Or ControlStyles.UserPaint Or
                     ControlStyles.SupportsTransparentBackColor, True)
            Size = New Size(200, 12)
        End Sub

        ''' <summary>The share of the bar that is filled, from 0 to 100; other values are clipped.</summary>
        Public Property Value As Integer
            Get
                Return _Value
            End Get
            Set(value As Integer)
                _Value = Math.Max(0, Math.Min(100, value))
                ' The launcher also sets Value from its background worker.
                If InvokeRequired Then BeginInvoke(New MethodInvoker(AddressOf Invalidate)) Else Invalidate()
            End Set
        End Property

        Public Property Color As Color
            Get
                Return _Color
            End Get
            Set(value As Color)
                _Color = value
                Invalidate()
            End Set
        End Property

        Public Property BackgroundColor As Color
            Get
                Return _BackgroundColor
            End Get
            Set(value As Color)
                _BackgroundColor = value
                Invalidate()
            End Set
        End Property

        Public Property HighlightColor As Color
            Get
                Return _HighlightColor
            End Get
            Set(value As Color)
                _HighlightColor = value
                Invalidate()
            End Set
        End Property

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim all As Rectangle = ClientRectangle
            Using back As New SolidBrush(_BackgroundColor)
                e.Graphics.FillRectangle(back, all)
            End Using
            Dim filled As New Rectangle(all.X, all.Y, all.Width * _Value \ 100, all.Height)
            If filled.Width <= 0 Then Exit Sub
            Using front As New SolidBrush(_Color)
                e.Graphics.FillRectangle(front, filled)
            End Using
            Using shine As New SolidBrush(Color.FromArgb(96, _HighlightColor))
                e.Graphics.FillRectangle(shine, New Rectangle(filled.X, filled.Y, filled.Width, filled.Height \ 2))
            End Using
        End Sub

    End Class

End Namespace
