' A panel control that paints a slide-to-act strip. Each paint composes the background bitmap, an
' optional hint text and the slider bitmap at ButtonPos into an off-screen bitmap, then copies
' that bitmap to the screen in one draw. OnResize keeps the control at the background's 404 by 77
' pixels, and releasing the mouse clears Moving and enables SnapBackTimer.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports OpenNETCF
Imports OpenNETCF.Drawing.Imaging


Partial Public Class Slider
    Inherits Panel
    Private AppDir As String
    Private WithEvents SnapBackTimer As Timer
    Private Const BACKGROUNDIMAGE As String = "\gfx\background.bmp"
    Private Const SLIDERIMAGE As String = "\gfx\slider.bmp"
    Private Const LEFTLIMIT As Integer = 3
    Private Const TOPLIMIT As Integer = 1
    Private Const BUTTONWIDTH As Integer = 95
    Private Const BUTTONHEIGHT As Integer = 75
    Private Const BACKWIDTH As Integer = 404
    Private Const BACKHEIGHT As Integer = 77
    Private Const SLIDEBACKSTRIDE As Integer = 64
    Private Const FONTSIZE As Integer = 10
    Private ButtonPos As Rectangle
    Private bmpBackground As Bitmap
    Private bmpSlider As Bitmap
    Public Event EndOfSlider()
    Private strSlideText As String
    Private Moving As Boolean
    Private StartPos As Point

    Public Property SlideText() As String
        Get
            Return strSlideText
        End Get
        Set(ByVal Value As String)
            ' Values of 24 or more characters become their first 21 characters plus "...", so the
            ' stored text never exceeds 24 characters; a Nothing value fails at Length.
            If Value.Length >= 24 Then
                strSlideText = Value.Substring(0, 21) & "..."
            Else
                strSlideText = Value
            End If
        End Set
    End Property

    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        ' don't call base.OnPaintBackground(e) since it
        ' internally double buffers the control which
        ' causes flicker
    End Sub

    Protected Overrides Sub OnResize(ByVal e As EventArgs)
        'Lock in the Width/Height of the control to prevent .NET from visualy scaling the image on screen size change.
        If Width <> BACKWIDTH Then Width = BACKWIDTH
        If Height <> BACKHEIGHT Then Height = BACKHEIGHT
        MyBase.OnResize(e)
    End Sub

    Private Sub Slider_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint

        ' Composing off-screen and drawing once, together with the empty OnPaintBackground, keeps
        ' partial frames off the screen.
        Dim b As New Bitmap(Width, Height)
        Dim g As Graphics = Graphics.FromImage(b)
        g.DrawImage(bmpBackground, 0, 0)

        ' The hint is drawn only while the button sits at or left of LEFTLIMIT.
        If ButtonPos.X <= LEFTLIMIT Then
            Dim fntHint As New Font(FontFamily.GenericSerif, FONTSIZE, FontStyle.Regular)
            Dim brushHint As New SolidBrush(Color.DimGray)
            Dim strSize As SizeF = g.MeasureString(SlideText, fntHint)
            ' The text is centred in the area right of the button: with Width 404, the centre is
            ' (404 + 95) / 2 = 249.5, less half the measured width.
            g.DrawString(SlideText, fntHint, _
                    brushHint, (Width + BUTTONWIDTH) / 2 - CInt(strSize.Width / 2), (Height / 2 - CInt(strSize.Height / 2)))
            fntHint.Dispose()
            brushHint.Dispose()
        End If

        g.DrawImage(bmpSlider, ButtonPos.X, ButtonPos.Y)
        e.Graphics.DrawImage(b, 0, 0)
        g.Dispose()
        b.Dispose()

    End Sub

    Private Sub Slider_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        Moving = False
        ' Enabling the timer here means it starts only after a mouse release.
        SnapBackTimer.Enabled = True
    End Sub

End Class
