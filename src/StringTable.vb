' Stand-in for the program's hidden strings. The program keeps its table and column names, page
' markers, addresses and messages in an encoded table that is not decoded here: jv returns the id
' itself as text, so every name built from it is distinct and stable, but messages show ids and
' addresses are not real ones.
Module StringTable

    Public Function jv(ByVal id As Integer) As String
        Return CStr(id)
    End Function

End Module
