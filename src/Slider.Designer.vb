Partial Public Class Slider
    Private Const RIGHTLIMIT As Integer = BACKWIDTH - BUTTONWIDTH - LEFTLIMIT

    Public Sub New()
        AppDir = AppDomain.CurrentDomain.BaseDirectory.TrimEnd("\"c, "/"c)
        bmpBackground = New Bitmap(IO.File.OpenRead(AppDir & BACKGROUNDIMAGE))
        bmpSlider = New Bitmap(IO.File.OpenRead(AppDir & SLIDERIMAGE))
        ButtonPos = New Rectangle(LEFTLIMIT, TOPLIMIT, BUTTONWIDTH, BUTTONHEIGHT)
        SnapBackTimer = New Timer()
        Size = New Size(BACKWIDTH, BACKHEIGHT)
    End Sub

    Private Sub Slider_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseDown
        If ButtonPos.Contains(e.X, e.Y) Then
            Moving = True
            StartPos = New Point(e.X - ButtonPos.X, e.Y)
        End If
    End Sub

    Private Sub Slider_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseMove
        If Not Moving Then Exit Sub
        ButtonPos.X = Math.Max(LEFTLIMIT, Math.Min(e.X - StartPos.X, RIGHTLIMIT))
        Invalidate()
        If ButtonPos.X = RIGHTLIMIT Then
            Moving = False
            RaiseEvent EndOfSlider()
        End If
    End Sub

    Private Sub SnapBackTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles SnapBackTimer.Tick
        ButtonPos.X = Math.Max(LEFTLIMIT, ButtonPos.X - SLIDEBACKSTRIDE)
        If ButtonPos.X = LEFTLIMIT Then SnapBackTimer.Enabled = False
        Invalidate()
    End Sub

End Class
