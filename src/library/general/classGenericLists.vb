' Collection helpers built on List and Dictionary: overloads that join a list's items or a
' dictionary's values into one delimited string, methods that split text by a regular expression
' into a list or a key-value dictionary, and a copy of a string dictionary. The join overloads
' return an empty string for Nothing. The split methods replace the ByRef collection passed in
' with a new one instead of adding to it.
Option Compare Text

Imports System.Text.RegularExpressions

Namespace library.general
Public Class classGenericLists
    Public Shared Function fusionToString(ByVal lstsList As List(Of String), Optional ByVal sDelimiter As String = "") As String
        Dim sCurrent As String

        fusionToString = ""
        If lstsList IsNot Nothing Then
            For Each sCurrent In lstsList
                ' The delimiter is added only after non-empty text, so leading empty strings get
                ' none: "", "a" with "," give "a".
                If fusionToString <> "" Then fusionToString &= sDelimiter
                fusionToString &= sCurrent
            Next
        End If
    End Function

    Public Shared Function fusionToString(ByVal lstbyList As List(Of Byte), Optional ByVal sDelimiter As String = "") As String
        Dim bCurrent As Byte

        fusionToString = ""
        If lstbyList IsNot Nothing Then
            For Each bCurrent In lstbyList
                If fusionToString <> "" Then fusionToString &= sDelimiter
                ' Numbers are appended as their decimal text; for example {1, 20} with "-" gives
                ' "1-20".
                fusionToString &= bCurrent
            Next
        End If
    End Function

    Public Shared Function fusionToString(ByVal lstshList As List(Of Int16), Optional ByVal sDelimiter As String = "") As String
        Dim shCurrent As Int16

        fusionToString = ""
        If lstshList IsNot Nothing Then
            For Each shCurrent In lstshList
                If fusionToString <> "" Then fusionToString &= sDelimiter
                fusionToString &= shCurrent
            Next
        End If
    End Function

    Public Shared Function fusionToString(ByVal lstiList As List(Of Integer), Optional ByVal sDelimiter As String = "") As String
        Dim iCurrent As Integer

        fusionToString = ""
        If lstiList IsNot Nothing Then
            For Each iCurrent In lstiList
                If fusionToString <> "" Then fusionToString &= sDelimiter
                fusionToString &= iCurrent
            Next
        End If
    End Function

    Public Shared Function fusionToString(ByVal dicisList As Dictionary(Of Integer, String), Optional ByVal sDelimiter As String = "") As String
        Dim cisCurrent As KeyValuePair(Of Integer, String)

        fusionToString = ""
        If dicisList IsNot Nothing Then
            For Each cisCurrent In dicisList
                If fusionToString <> "" Then fusionToString &= sDelimiter
                ' Only the values are joined, in the dictionary's enumeration order; the keys are
                ' ignored.
                fusionToString &= cisCurrent.Value
            Next
        End If
    End Function

    Public Shared Sub splitToDictionary(ByRef dicssObject As Dictionary(Of String, String), _
                                        ByVal sText As String, _
                                        ByVal objRegex1 As Regex, _
                                        ByVal objRegex2 As Regex)
        Dim mtchCurrent As Match
        Dim sCurrent As String

        dicssObject = New Dictionary(Of String, String)
        ' objRegex1 cuts the text into pieces, and objRegex2 must define the named groups key and
        ' value for each piece. For example, "a=1;b=2;a=3" split on ";" with
        ' (?<key>\w+)=(?<value>\w+) gives a=1 and b=2.
        For Each sCurrent In objRegex1.Split(sText)
            mtchCurrent = objRegex2.Match(sCurrent)
            ' The first value seen for a key is kept and later duplicates are dropped. A piece
            ' that objRegex2 does not match gives an empty key and value. Keys are compared with
            ' the dictionary's default case-sensitive comparer, not by Option Compare Text.
            If Not dicssObject.ContainsKey(mtchCurrent.Groups("key").Value) Then
                dicssObject.Add(mtchCurrent.Groups("key").Value, mtchCurrent.Groups("value").Value)
            End If
        Next
    End Sub

    Public Shared Sub splitToList(ByRef dicssObject As List(Of String), _
                                  ByVal sText As String, _
                                  ByVal objRegex1 As Regex)
        Dim sCurrent As String

        dicssObject = New List(Of String)
        ' Every piece from Regex.Split is kept, including empty pieces from adjacent or edge
        ' matches and any text captured by groups in objRegex1.
        For Each sCurrent In objRegex1.Split(sText)
            dicssObject.Add(sCurrent)
        Next
    End Sub

    Public Shared Function cloneDictionary(ByVal dicssBaseObject As Dictionary(Of String, String)) As Dictionary(Of String, String)
        Dim cssCurrent As KeyValuePair(Of String, String)

        ' A new dictionary with the default comparer receives every pair. Strings are immutable,
        ' so changing the copy's entries leaves the source unchanged.
        cloneDictionary = New Dictionary(Of String, String)
        For Each cssCurrent In dicssBaseObject
            cloneDictionary.Add(cssCurrent.Key, cssCurrent.Value)
        Next
    End Function
End Class
End Namespace
