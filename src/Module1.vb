' Holds globals: the version string the about form displays, and two screen-size integers.
Partial Module Module1

    Public CurrentVersion As String = "1.1"

    Public in_client_screen_width As Integer
    Public in_client_screen_height As Integer

End Module
