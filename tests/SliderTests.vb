''' <summary>
''' Drives Slider through reflection: Field reads a private field, Raise calls a protected
''' On&lt;name&gt; handler with a press at (x, 10), x defaulting to 10, and Colours paints onto a
''' 404 by 77 bitmap and counts distinct pixel colours. Tests require a mid-drag picture of two
''' colours; an early release starting _SnapBackTimer, which after five ticks is off, with
''' ButtonPos.X back at 3, no EndOfSlider and more colours; a 24-character SlideText cut to 21 plus
''' "..."; any Size forced to 404 by 77; ButtonPos.X held within 3 to 306; and one EndOfSlider
''' despite repeated moves past the end, writing "Power off" through MainForm.
''' </summary>
Public Class SliderTests
    Const Hidden = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance

    Shared Function Field(ByVal o As Object, ByVal name As String) As Object
        Return o.GetType().GetField(name, Hidden).GetValue(o)
    End Function

    Shared Sub Raise(ByVal o As Object, ByVal name As String, Optional ByVal x As Integer = 10)
        o.GetType().GetMethod("On" & name, Hidden).Invoke(o, {New MouseEventArgs(MouseButtons.Left, 1, x, 10, 0)})
    End Sub

    Shared Function Colours(ByVal s As Slider) As Integer
        Dim b As New Bitmap(404, 77), seen As New HashSet(Of Color)
        s.GetType().GetMethod("OnPaint", Hidden).Invoke(s, {New PaintEventArgs(Graphics.FromImage(b), s.ClientRectangle)})
        For i = 0 To 404 * 77 - 1
            seen.Add(b.GetPixel(i Mod 404, i \ 404))
        Next
        Return seen.Count
    End Function

    <Fact>
    Public Sub EarlyReleaseSlidesBackAndHintShowsAtRestOnly()
        Dim s As New Slider With {.SlideText = "Slide"}, ended = False, timer = Field(s, "_SnapBackTimer")
        AddHandler s.EndOfSlider, Sub() ended = True
        Raise(s, "MouseDown")
        Raise(s, "MouseMove", 200)
        Assert.Equal(2, Colours(s))
        Raise(s, "MouseUp")
        Assert.True(timer.Enabled)
        For i = 1 To 5
            Raise(timer, "Tick")
        Next
        Assert.False(ended Or timer.Enabled)
        Assert.Equal(3, Field(s, "ButtonPos").X)
        Assert.True(Colours(s) > 2)
    End Sub

    <Fact>
    Public Sub SlideTextAndSizeRules()
        Dim s As New Slider With {.SlideText = "123456789012345678901234", .Size = New Size(9, 9)}
        Assert.Equal("123456789012345678901...", s.SlideText)
        Assert.Equal(New Size(404, 77), s.Size)
    End Sub

    <Fact>
    Public Sub DragStaysInTheTrackAndEndsOnce()
        Dim s As New Slider, ends = 0
        AddHandler s.EndOfSlider, Sub() ends += 1
        Raise(s, "MouseDown", 200)
        Raise(s, "MouseMove", 400)
        Raise(s, "MouseDown")
        Raise(s, "MouseMove", -50)
        Assert.Equal(3, Field(s, "ButtonPos").X)
        Raise(s, "MouseMove", 1000)
        Raise(s, "MouseMove", 1000)
        Assert.Equal(306, Field(s, "ButtonPos").X)
        Assert.Equal(1, ends)
    End Sub

    <Fact>
    Public Sub SlideToTheEndPowersOff()
        Dim output As New IO.StringWriter, s = New MainForm().Controls(0)
        Console.SetOut(output)
        Raise(s, "MouseDown")
        Raise(s, "MouseMove", 1000)
        Assert.Contains("Power off", output.ToString())
    End Sub
End Class
