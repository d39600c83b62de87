''' <summary>
''' Sizes itself to its one Slider and, once that slider raises EndOfSlider, calls Device.PowerOff
''' to shut down.
''' </summary>
Public Class MainForm
    Inherits Form
    Private WithEvents ShutdownSlider As New Slider With {.SlideText = "Slide to shut down"}

    Public Sub New()
        ClientSize = ShutdownSlider.Size
        Controls.Add(ShutdownSlider)
    End Sub

    Private Sub ShutdownSlider_EndOfSlider() Handles ShutdownSlider.EndOfSlider
        Device.PowerOff()
    End Sub
End Class
