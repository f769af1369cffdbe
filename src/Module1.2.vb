Module Module1
    Public CurrentVersion As String = "1.3.0"
    ''' <summary>
    ''' Module-level, so reset each launch; set True after prompting once.
    ''' </summary>
    Public AlreadyAskedToConnect As Boolean = False
    Public AlreadyAskedToUpdate As Boolean = False

End Module
