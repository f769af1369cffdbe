' Stand-in for the update package (velraLin.cab) and the phone's installer that opens it, both
' on the device: the stand-in web service sends this program as the package, and Form1 runs it.
Module Package

    Sub Main()
        Console.WriteLine("velraLin update installed.")
    End Sub

End Module
