' Stand-in for the commercial DotNetBar library's CircularProgress, which no registry here serves:
' only the members that Form27 uses. It draws spokes in ProgressColor that turn while IsRunning is True.
Namespace DevComponents.DotNetBar
    ''' <summary>
    ''' Draws twelve spokes whose rotation advances one step per 100 ms timer tick, and only while
    ''' IsRunning is True. The timer starts once the window handle exists. While running, spoke
    ''' alpha rises from 40 at index 0 to 255 at index 11; when stopped, every spoke is solid.
    ''' BackgroundStyle, SpokeBorderDark and Style are stored but never affect drawing in this stub.
    ''' </summary>
    Public Enum eCornerType
        Square
    End Enum

    Public Enum eDotNetBarStyle
        [Default]
    End Enum

    Public Class ElementStyle
        Public Property CornerType As eCornerType
    End Class
End Namespace

Namespace DevComponents.DotNetBar.Controls
    Public Class CircularProgress
        Inherits Control

        Private Const SpokeCount As Integer = 12
        Private ReadOnly turnTimer As New Timer With {.Interval = 100}
        Private firstSpoke As Integer

        Public ReadOnly Property BackgroundStyle As New ElementStyle
        Public Property IsRunning As Boolean
        Public Property ProgressColor As Color = Color.Black
        Public Property ProgressText As String = ""
        Public Property ProgressTextVisible As Boolean
        Public Property SpokeBorderDark As Color
        Public Property Style As eDotNetBarStyle

        Public Sub New()
            SetStyle(ControlStyles.SupportsTransparentBackColor Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
            AddHandler turnTimer.Tick, AddressOf Turn
        End Sub

        ' While IsRunning is True, a timer on the control's own thread turns the spokes.
        Protected Overrides Sub OnHandleCreated(e As EventArgs)
            MyBase.OnHandleCreated(e)
            turnTimer.Start()
        End Sub

        Private Sub Turn(sender As Object, e As EventArgs)
            If IsRunning Then
                firstSpoke = (firstSpoke + 1) Mod SpokeCount
                Invalidate()
            End If
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Dim g = e.Graphics
            g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
            Dim centre As New PointF(Width / 2.0F, Height / 2.0F)
            Dim outer = Math.Min(Width, Height) * 0.45F
            For i = 0 To SpokeCount - 1
                Dim angle = (i + firstSpoke) * 2 * Math.PI / SpokeCount
                Dim dx = CSng(Math.Cos(angle)) * outer, dy = CSng(Math.Sin(angle)) * outer
                Dim alpha = If(IsRunning, 40 + 215 * i \ (SpokeCount - 1), 255)
                Using pen As New Pen(Color.FromArgb(alpha, ProgressColor), Math.Max(2.0F, outer / 10))
                    pen.StartCap = Drawing2D.LineCap.Round
                    pen.EndCap = Drawing2D.LineCap.Round
                    g.DrawLine(pen, centre.X + dx * 0.6F, centre.Y + dy * 0.6F, centre.X + dx, centre.Y + dy)
                End Using
            Next
            If ProgressTextVisible Then
                TextRenderer.DrawText(g, ProgressText, Font, ClientRectangle, ForeColor,
                                      TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.WordBreak)
            End If
            MyBase.OnPaint(e)
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then turnTimer.Dispose()
            MyBase.Dispose(disposing)
        End Sub
    End Class
End Namespace
