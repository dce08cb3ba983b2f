''' <summary>
''' A line of text that scrolls without end, with a shadow, over a back colour that may be
''' transparent. Once the text has left on one side it comes in again from the other.
''' </summary>
Public Class Ticker
    Inherits Control

    Public Enum Direction
        Left
        Right
    End Enum

    Private WithEvents Scroll_Timer As New Timer With {.Interval = 30}
    ''' <summary>
    ''' Where the text starts, in pixels from the control's left edge.
    ''' </summary>
    Private Text_X As Single = 0
    ''' <summary>
    ''' The text's width as last painted.
    ''' </summary>
    Private Text_Width As Single = 0

    Public Property ScrollLeftToRight As Direction = Direction.Left
    ''' <summary>
    ''' A quarter pixel a step for each unit, at a step every 30 ms.
    ''' </summary>
    Public Property ScrollSpeed As Integer = 5
    Public Property ShadowColor As Color = Color.White
    Public Property ShadowPositionX As Integer = 0
    Public Property ShadowPositionY As Integer = 0

    Public Property MarqueeText As String
        Get
            Return Text
        End Get
        Set(value As String)
            Text = value
        End Set
    End Property

    Public Sub New()
        SetStyle(ControlStyles.SupportsTransparentBackColor Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint, True)
        Scroll_Timer.Start()
    End Sub

    Private Sub Scroll_Timer_Tick(sender As Object, e As EventArgs) Handles Scroll_Timer.Tick
        If ScrollLeftToRight = Direction.Right Then
            Text_X += ScrollSpeed / 4.0F
            If Text_X > Width Then Text_X = -Text_Width
        Else
            Text_X -= ScrollSpeed / 4.0F
            If Text_X < -Text_Width Then Text_X = Width
        End If
        Invalidate()
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        Dim Text_Size As SizeF = e.Graphics.MeasureString(Text, Font)
        Text_Width = Text_Size.Width
        Dim Text_Y As Single = (Height - Text_Size.Height) / 2
        Using Shadow As New SolidBrush(ShadowColor), Fore As New SolidBrush(ForeColor)
            e.Graphics.DrawString(Text, Font, Shadow, Text_X + ShadowPositionX, Text_Y + ShadowPositionY)
            e.Graphics.DrawString(Text, Font, Fore, Text_X, Text_Y)
        End Using
    End Sub

    Protected Overrides Sub Dispose(disposing As Boolean)
        If disposing Then Scroll_Timer.Dispose()
        MyBase.Dispose(disposing)
    End Sub

End Class
