' Keeps two public Boolean flags as shared module state, both starting False.
Partial Module Module1
    Public AlreadyAskedToConnect As Boolean = False
    Public AlreadyAskedToUpdate As Boolean = False

End Module
