' STAND-IN for CP210xSetIDs.exe, the USB chip maker's ID programmer (a host program this machine
' lacks). frmEEPROM starts it by name with Shell while the camera link is released; this stand-in
' only reports that it ran and programs nothing, so the stand-in camera keeps its IDs.
Module CP210xSetIDs

    Sub Main()
        Console.WriteLine("CP210xSetIDs stand-in: no CP210x device programmer on this machine; the camera's USB IDs are left as they are.")
    End Sub

End Module
