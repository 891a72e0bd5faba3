' Stand-in for the program's hidden string table, whose data is not in the repository: every
' entry reads as its own number.
Module StringTable

    Public Function wl(ByVal id As Integer) As String
        Return id.ToString()
    End Function

    Public Function GetString(ByVal id As Integer) As String
        Return wl(id)
    End Function

End Module
