' Joins a Char array into one string, inserting the delimiter between characters once the result
' is non-empty.
Option Compare Text

Namespace library.general
Public Class classSimpleArrays
    Public Shared Function fusionToString(ByVal arrchList() As Char, Optional ByVal sDelimiter As String = "") As String
        Dim chCurr As Char

        fusionToString = ""
        For Each chCurr In arrchList
            If fusionToString <> "" Then fusionToString &= sDelimiter
            fusionToString &= chCurr
        Next
    End Function
End Class
End Namespace
