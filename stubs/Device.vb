' Stand-in for the phone's power-off, a call into a Windows DLL that can't be had here:
' it reports the request and ends the program, as the device going off would.
Public Module Device
    Public Sub PowerOff()
        Console.WriteLine("Power off: the device shuts down")
        Application.Exit()
    End Sub
End Module
