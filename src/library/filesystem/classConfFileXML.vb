' Keeps a tree of named option groups in memory and saves it to, or loads it from, one XML file
' through XmlSerializer. classConfFileXML owns the file location and a root
' classBaseOptionContainer. Each get or set takes a path such as "group>sub>key", which the root
' splits one part at a time and hands down through nested classOptionGroup objects until the last
' part names a classOption. Every value is held as text and converted on access. Changes stay in
' memory until writeXMLfile runs, and readXMLfile replaces the whole tree, so reading belongs
' before setting.
Option Compare Text
Imports System
Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO
Imports System.Globalization
Namespace library.filesystem
Public Class classConfFileXML
    ''' <summary>
    ''' Supplies only sFilePosition, the location that both XML methods open.
    ''' </summary>
    Private _objFile As classFile
    ''' <summary>
    ''' Root of the option tree. It starts empty with each new instance, and a successful
    ''' readXMLfile replaces it wholesale.
    ''' </summary>
    Private _objBaseOptionContainer As classBaseOptionContainer

    ''' <summary>
    ''' Nothing is read here, so a new object starts with an empty tree and isReaded False until
    ''' readXMLfile succeeds.
    ''' </summary>
    Public Sub New(ByVal sFileposition As String)

        Me._objFile = New classFile(sFileposition)
        Me._objBaseOptionContainer = New classBaseOptionContainer()

    End Sub

    ''' <summary>
    ''' Same as the other constructor, but classFile receives the base path and the file name
    ''' separately.
    ''' </summary>
    Public Sub New(ByVal sBasePath As String, ByVal sFilename As String)

        Me._objFile = New classFile(sBasePath, sFilename)
        Me._objBaseOptionContainer = New classBaseOptionContainer()

    End Sub

    ''' <summary>
    ''' Writes the whole tree to the file and reports success as True. Any exception from creating
    ''' the serializer, opening the file or serializing is caught and turned into False.
    ''' </summary>
    Public Function createXMLfile() As Boolean

        Dim bReturn As Boolean = True

        Try

            ' XMLSerializer erstellen
            Dim objXMLSerializer As New XmlSerializer(GetType(classBaseOptionContainer))

            ' FileStream erstellen
            Dim objFileStream As New FileStream(Me._objFile.sFilePosition, FileMode.Create)

            ' FileMode.Create has already created or emptied the file at this point. If Serialize
            ' throws, the file is left truncated or partly written while the method returns False,
            ' and the stream is closed before the outer Catch runs.
            Try
                ' XML in die Datei schreiben
                objXMLSerializer.Serialize(objFileStream, Me._objBaseOptionContainer)
            Finally
                ' Die Datei schließen
                objFileStream.Close()
            End Try

        Catch objException As Exception
            ' The exception itself is discarded, so callers only learn that the write failed.
            bReturn = False
        End Try

        Return bReturn

    End Function

    ''' <summary>
    ''' Saving and creating the file are the same operation: the file is always rewritten from the
    ''' in-memory tree.
    ''' </summary>
    Public Function writeXMLfile() As Boolean
        Return Me.createXMLfile()
    End Function

    ''' <summary>
    ''' Loads the file and replaces the in-memory tree only when deserialization succeeds. A missing
    ''' file (FileMode.Open does not create one) or malformed XML returns False and leaves the old
    ''' tree untouched. A successful read drops any setter changes made since the last write.
    ''' </summary>
    Public Function readXMLfile() As Boolean

        Dim bReturn As Boolean = True

        Try

            ' XMLSerializer erstellen
            Dim objXMLSerializer As New XmlSerializer(GetType(classBaseOptionContainer))

            ' FileStream erstellen
            Dim objFileStream As New FileStream(Me._objFile.sFilePosition, FileMode.Open)

            ' Deserialize completes before the assignment, so a throw leaves
            ' _objBaseOptionContainer exactly as it was.
            Try
                ' The real conft file readed
                Me._objBaseOptionContainer = CType(objXMLSerializer.Deserialize(objFileStream), classBaseOptionContainer)
            Finally
                ' Die Datei schließen
                objFileStream.Close()
            End Try

            ' cleaning
            objFileStream = Nothing
            objXMLSerializer = Nothing


        Catch objException As Exception
            ' As in createXMLfile, the exception details are not kept.
            bReturn = False
        End Try

        Return bReturn

    End Function

#Region "setOption"
    ''' <summary>
    ''' Setters change only the in-memory tree, creating missing groups and the option on the way.
    ''' The path needs at least a group and a key, such as "group&gt;key"; otherwise nothing is
    ''' stored and False comes back. writeXMLfile must follow to persist the change.
    ''' </summary>
    Public Function setOptionAsString(ByVal sPath As String, ByVal sValue As String) As Boolean

        Return Me._objBaseOptionContainer.setOptionAsString(sPath, sValue)

    End Function

    ''' <summary>
    ''' Stored as the text "True" or "False" through classOption.bValue.
    ''' </summary>
    Public Function setOptionAsBoolean(ByVal sPath As String, ByVal bValue As Boolean) As Boolean

        Return Me._objBaseOptionContainer.setOptionAsBoolean(sPath, bValue)

    End Function

    ''' <summary>
    ''' Stored as the Integer's text through classOption.iValue.
    ''' </summary>
    Public Function setOptionAsInteger(ByVal sPath As String, ByVal iValue As Integer) As Boolean

        Return Me._objBaseOptionContainer.setOptionAsInteger(sPath, iValue)

    End Function

    ''' <summary>
    ''' Stored through Double.ToString under the current culture, so the decimal separator in the
    ''' file follows that culture.
    ''' </summary>
    Public Function setOptionAsDouble(ByVal sPath As String, ByVal dblValue As Double) As Boolean

        Return Me._objBaseOptionContainer.setOptionAsDouble(sPath, dblValue)

    End Function

    ''' <summary>
    ''' Stored as the Long's text through classOption.lValue.
    ''' </summary>
    Public Function setOptionAsLong(ByVal sPath As String, ByVal lValue As Long) As Boolean

        Return Me._objBaseOptionContainer.setOptionAsLong(sPath, lValue)

    End Function

    ''' <summary>
    ''' Stored in the "u" universal sortable format through classOption.dtValue.
    ''' </summary>
    Public Function setOptionAsDate(ByVal sPath As String, ByVal dtValue As System.DateTime) As Boolean

        Return Me._objBaseOptionContainer.setOptionAsDate(sPath, dtValue)

    End Function
#End Region

#Region "getOption"
    ''' <summary>
    ''' Two-argument getters return whether the option was found and put the value into the ByRef
    ''' argument. On a miss the argument gets the type's default, "" here. Lookups never create
    ''' groups or options.
    ''' </summary>
    Public Function getOptionAsString(ByVal sPath As String, ByRef sValue As String) As Boolean

        Return Me._objBaseOptionContainer.getOptionAsString(sPath, sValue)

    End Function

    ''' <summary>
    ''' Returns only the value, so a missing option and one stored as "" look the same; the ByRef
    ''' overload tells them apart.
    ''' </summary>
    Public Function getOptionAsString(ByVal sPath As String) As String

        Return Me._objBaseOptionContainer.getOptionAsString(sPath)

    End Function

    ''' <summary>
    ''' A found option whose text does not convert to Boolean still returns True, with bValue False.
    ''' </summary>
    Public Function getOptionAsBoolean(ByVal sPath As String, ByRef bValue As Boolean) As Boolean

        Return Me._objBaseOptionContainer.getOptionAsBoolean(sPath, bValue)

    End Function

    ''' <summary>
    ''' False both for a missing option and for a stored False.
    ''' </summary>
    Public Function getOptionAsBoolean(ByVal sPath As String) As Boolean

        Return Me._objBaseOptionContainer.getOptionAsBoolean(sPath)

    End Function

    ''' <summary>
    ''' Returns True with 0 when the option exists but its text is not a valid Integer.
    ''' </summary>
    Public Function getOptionAsInteger(ByVal sPath As String, ByRef iValue As Integer) As Boolean

        Return Me._objBaseOptionContainer.getOptionAsInteger(sPath, iValue)

    End Function

    Public Function getOptionAsInteger(ByVal sPath As String) As Integer

        Return Me._objBaseOptionContainer.getOptionAsInteger(sPath)

    End Function

    ''' <summary>
    ''' Returns True with 0 when the option exists but its text does not parse as a Double under the
    ''' current culture.
    ''' </summary>
    Public Function getOptionAsDouble(ByVal sPath As String, ByRef dblValue As Double) As Boolean

        Return Me._objBaseOptionContainer.getOptionAsDouble(sPath, dblValue)

    End Function

    Public Function getOptionAsDouble(ByVal sPath As String) As Double

        Return Me._objBaseOptionContainer.getOptionAsDouble(sPath)

    End Function

    ''' <summary>
    ''' Returns True with 0 when the stored text is not a valid Long.
    ''' </summary>
    Public Function getOptionAsLong(ByVal sPath As String, ByRef lValue As Long) As Boolean

        Return Me._objBaseOptionContainer.getOptionAsLong(sPath, lValue)

    End Function

    Public Function getOptionAsLong(ByVal sPath As String) As Long

        Return Me._objBaseOptionContainer.getOptionAsLong(sPath)

    End Function

    ''' <summary>
    ''' On a miss, or when the text does not parse, dtValue is DateTime.MinValue.
    ''' </summary>
    Public Function getOptionAsDate(ByVal sPath As String, ByRef dtValue As System.DateTime) As Boolean

        Return Me._objBaseOptionContainer.getOptionAsDate(sPath, dtValue)

    End Function

    Public Function getOptionAsDate(ByVal sPath As String) As System.DateTime

        Return Me._objBaseOptionContainer.getOptionAsDate(sPath)

    End Function
#End Region

    ''' <summary>
    ''' False only while the group array is exactly the one-Nothing marker left by the constructor,
    ''' or while there is no group at all, as after reading a file without groups.
    ''' It turns True as soon as any group exists, whether that group came from readXMLfile or from
    ''' a setter.
    ''' </summary>
    Public ReadOnly Property isReaded() As Boolean
        Get

            ' Options can live only inside groups, because the root has no option array and
            ' setters need at least two path parts. No groups therefore means no options at all.
            Dim bReturn As Boolean = True

            If Me._objBaseOptionContainer._arrobjOptionGroups Is Nothing OrElse Me._objBaseOptionContainer._arrobjOptionGroups.Length = 0 Then
                bReturn = False
            ElseIf Me._objBaseOptionContainer._arrobjOptionGroups.Length = 1 Then
                If Me._objBaseOptionContainer._arrobjOptionGroups(0) Is Nothing Then
                    bReturn = False

                End If
            End If

            Return bReturn

        End Get
    End Property

#Region "classBaseOptionContainer"
    ''' <summary>
    ''' Root of the tree and base of classOptionGroup. It serializes as a confFileXML element, with
    ''' groups as repeated optionGroup children. Routing here only ever selects a group. Because the
    ''' group array is typed classOptionGroup, calls through it reach classOptionGroup's own setters
    ''' and overridden getters, which handle the final key.
    ''' </summary>
    <XmlRoot("confFileXML")> Public Class classBaseOptionContainer
        ''' <summary>
        ''' Must stay public for XmlSerializer to write and read it. Each non-Nothing entry is one
        ''' subgroup, found by key.
        ''' </summary>
        <XmlElement("optionGroup")> Public _arrobjOptionGroups() As classOptionGroup

#Region "constructor"
        ''' <summary>
        ''' Starts with a one-slot array holding Nothing, which addOptionGroup and isReaded treat as
        ''' empty. XmlSerializer uses this parameterless constructor before filling the fields from
        ''' the file.
        ''' </summary>
        Public Sub New()
            ReDim Me._arrobjOptionGroups(0)
            Me._arrobjOptionGroups(0) = Nothing
        End Sub
#End Region

#Region "functions"
        ''' <summary>
        ''' Turns a path into its trimmed, non-empty parts and returns Nothing when none remain, as
        ''' for "" or " &gt; ". A backslash directly before a "&gt;" keeps that "&gt;" inside the
        ''' name. Example "a\&gt;b &gt; c": Split gives "a\", "b ", " c"; the first part ends in "\"
        ''' and is merged into the next as "a&gt;b ", then blanked; trimming and dropping blanks
        ''' yields "a&gt;b" and "c". The Byte counters limit a path to 256 split parts, and more
        ''' raise an OverflowException.
        ''' </summary>
        Protected Shared Function splitPath(ByVal sPath As String) As String()

            Dim arrsReturn() As String = Nothing
            Dim iOffset As Byte

            ' Splite den sPath in alle Einzelteile
            Dim arrsPath() As String = sPath.Split(CChar(">"))

            ' Entferne alle maskierten ">", damit Namen auch ein ">" enthalten können
            For i As Byte = 0 To CByte(arrsPath.Length - 1)
                ' The "\" must be the last character before the ">", and it is checked before
                ' trimming, so "a\ >b" stays two parts. The last part is excluded because nothing
                ' follows it. Chained escapes work because the merged text is examined again on
                ' the next pass: "a\>b\>c" becomes the single part "a>b>c".
                If (arrsPath(i).Length >= 1) AndAlso (arrsPath(i).Substring(arrsPath(i).Length - 1, 1) = "\") AndAlso (i <> arrsPath.Length - 1) Then
                    arrsPath(i + 1) = arrsPath(i).Substring(0, arrsPath(i).Length - 1) & ">" & arrsPath(i + 1)
                    ' The part is blanked rather than removed so the indexes stay aligned; the
                    ' empty-part filter below drops it.
                    arrsPath(i) = ""
                End If
            Next i

            ' Trimme alle Strings, denn manchal ist ein Leerzeichen vor < oder hiner > und den Pfad findet man dann nicht
            For i As Byte = 0 To CByte(arrsPath.Length - 1)
                ' Trimming lets "group > key" match the keys "group" and "key".
                arrsPath(i) = arrsPath(i).Trim()
            Next i

            ' Alle kpmplet leeren rausnehmen ...
            For i As Byte = 0 To CByte(arrsPath.Length - 1)
                ' The result grows one slot at a time, and iOffset is the new last index.
                If arrsPath(i).Length > 0 Then
                    If arrsReturn Is Nothing Then
                        iOffset = 0
                        ReDim arrsReturn(iOffset)
                    Else
                        iOffset = CByte(arrsReturn.Length)
                        ReDim Preserve arrsReturn(iOffset)
                    End If
                    arrsReturn(iOffset) = arrsPath(i)
                End If
            Next i

            Return arrsReturn

        End Function

        ''' <summary>
        ''' Splits off the first part and rebuilds the remainder as a path. sFirstPartOfPath is
        ''' Nothing only when the path has no parts. sRestOfPath is Nothing when there is at most
        ''' one part, so callers tell "leaf key" from "descend further" by sRestOfPath alone.
        ''' Example: "g &gt; s &gt; k" gives "g" and "s&gt;k".
        ''' </summary>
        Protected Shared Sub extractFirstPartOfPath(ByVal sPath As String, ByRef sFirstPartOfPath As String, ByRef sRestOfPath As String)

            ' Set default values
            sFirstPartOfPath = Nothing
            sRestOfPath = Nothing

            Dim arrsPath() As String = classBaseOptionContainer.splitPath(sPath)

            If Not (arrsPath Is Nothing) Then
                ' Enthält der Pfad nur ein <key> ? Wenn ja kann man diesen nicht teilen
                sFirstPartOfPath = arrsPath(0)
                If arrsPath.Length > 1 Then
                    sRestOfPath = ""
                    For i As Byte = 1 To CByte(arrsPath.Length - 1)
                        If sRestOfPath <> "" Then
                            sRestOfPath = sRestOfPath & ">"
                        End If
                        ' Re-escaping is needed because the remainder is split again at the next
                        ' level. For "x>a\>b", the part "a>b" travels on as "a\>b"; without the
                        ' Replace it would come back as "a" and "b", one level too deep.
                        sRestOfPath = sRestOfPath & arrsPath(i).Replace(">", "\>")
                    Next i
                End If
            End If

        End Sub

        ''' <summary>
        ''' Returns the index of the first group whose key equals sKey ignoring case under the
        ''' current culture, or -1. Nothing slots, such as the constructor's marker, are skipped.
        ''' "Main" and "MAIN" therefore address the same group.
        ''' </summary>
        Protected Function getOptionGroupID(ByVal sKey As String) As Integer

            Dim iReturn As Integer = -1

            If Not (Me._arrobjOptionGroups Is Nothing) Then
                For i As Integer = 0 To Me._arrobjOptionGroups.Length - 1
                    If Not (Me._arrobjOptionGroups(i) Is Nothing) Then
                        If Me._arrobjOptionGroups(i)._sKey.Equals(sKey, StringComparison.CurrentCultureIgnoreCase) = True Then
                            iReturn = i
                            Exit For
                        End If
                    End If
                Next i
            End If

            Return iReturn

        End Function

        ''' <summary>
        ''' True when getOptionGroupID finds the key.
        ''' </summary>
        Protected Function existsOptionGroup(ByVal sKey As String) As Boolean

            Dim bReturn As Boolean = False

            If Me.getOptionGroupID(sKey) >= 0 Then
                bReturn = True
            End If

            Return bReturn

        End Function

        ''' <summary>
        ''' Returns the new group's index, or the existing group's index negated when the key is
        ''' already present. An existing group at index 0 thus returns 0, like a fresh slot. The
        ''' setters here call it only after getOptionGroupID returned -1, so they always receive a
        ''' fresh, non-negative index.
        ''' </summary>
        Protected Function addOptionGroup(ByVal sKey As String) As Integer

            Dim iReturn As Integer
            Dim iLen As Integer

            ' Bereits vorhanden ? Dann entsprechend mit dem Key - davor zurckgeben 
            iReturn = Me.getOptionGroupID(sKey)
            If iReturn >= 0 Then

                iReturn = (-1 * iReturn)

            Else

                ' Ein Key kann nicht unter einem Path requested werden
                ' Den neuen Key hinzufgen
                If Me._arrobjOptionGroups Is Nothing OrElse Me._arrobjOptionGroups.Length = 0 OrElse Me._arrobjOptionGroups(0) Is Nothing Then
                    ' A lone Nothing in slot 0 is the empty marker the constructor leaves, so the
                    ' first group takes that slot instead of growing the array to two. A file
                    ' without groups leaves no array at all, and the first group takes slot 0 too.
                    iLen = 0
                Else
                    iLen = Me._arrobjOptionGroups.Length
                End If
                ' With iLen 0 this rebuilds a one-slot array over the marker; otherwise it appends
                ' one slot at the end, so earlier indexes stay valid.
                ReDim Preserve Me._arrobjOptionGroups(iLen)
                Me._arrobjOptionGroups(iLen) = New classOptionGroup()
                ' The key keeps the caller's casing, which is what the file shows; later lookups
                ' ignore case.
                Me._arrobjOptionGroups(iLen)._sKey = sKey

                iReturn = iLen

            End If

            Return iReturn

        End Function

#Region "setOption"
        ''' <summary>
        ''' Routes a path through the root. The first part picks or creates a top-level group, and
        ''' the rest goes to that group. A single-part path returns False and stores nothing, since
        ''' the root holds no options of its own. The ByRef value parameters are only read along the
        ''' way.
        ''' </summary>
        Public Function setOptionAsString(ByVal sPath As String, ByRef sValue As String) As Boolean

            Dim sNextKey As String = ""
            Dim sRestOfPath As String = ""
            Dim bReturn As Boolean = False

            ' Next Path
            classBaseOptionContainer.extractFirstPartOfPath(sPath, sNextKey, sRestOfPath)

            ' Both parts must be present. A Nothing sNextKey means an empty path; a Nothing
            ' sRestOfPath means a single part.
            If (Not (sNextKey Is Nothing)) AndAlso (Not (sRestOfPath Is Nothing)) Then
                ' Schaue ob die NextKey bereits in diesem Container existiert
                Dim iNextKeyID As Integer = getOptionGroupID(sNextKey)

                ' Ein Key kann nicht unter einem Path requested werden
                If iNextKeyID < 0 Then iNextKeyID = Me.addOptionGroup(sNextKey)

                ' iNextKeyID cannot be negative here, because addOptionGroup is reached only for
                ' an absent key.
                If iNextKeyID >= 0 Then bReturn = Me._arrobjOptionGroups(iNextKeyID).setOptionAsString(sRestOfPath, sValue)
            End If

            Return bReturn

        End Function

        ''' <summary>
        ''' Same routing as setOptionAsString, ending in classOptionGroup.setOptionAsBoolean.
        ''' </summary>
        Public Function setOptionAsBoolean(ByVal sPath As String, ByRef bValue As Boolean) As Boolean

            Dim sNextKey As String = ""
            Dim sRestOfPath As String = ""
            Dim bReturn As Boolean = False

            ' Next Path
            classBaseOptionContainer.extractFirstPartOfPath(sPath, sNextKey, sRestOfPath)

            If (Not (sNextKey Is Nothing)) AndAlso (Not (sRestOfPath Is Nothing)) Then
                ' Schaue ob die NextKey bereits in diesem Container existiert
                Dim iNextKeyID As Integer = getOptionGroupID(sNextKey)

                ' Ein Key kann nicht unter einem Path requested werden
                If iNextKeyID < 0 Then iNextKeyID = Me.addOptionGroup(sNextKey)

                If iNextKeyID >= 0 Then bReturn = Me._arrobjOptionGroups(iNextKeyID).setOptionAsBoolean(sRestOfPath, bValue)
            End If

            Return bReturn

        End Function

        ''' <summary>
        ''' Same routing, ending in classOptionGroup.setOptionAsInteger.
        ''' </summary>
        Public Function setOptionAsInteger(ByVal sPath As String, ByRef iValue As Integer) As Boolean

            Dim sNextKey As String = ""
            Dim sRestOfPath As String = ""
            Dim bReturn As Boolean = False

            ' Next Path
            classBaseOptionContainer.extractFirstPartOfPath(sPath, sNextKey, sRestOfPath)

            If (Not (sNextKey Is Nothing)) AndAlso (Not (sRestOfPath Is Nothing)) Then
                ' Schaue ob die NextKey bereits in diesem Container existiert
                Dim iNextKeyID As Integer = getOptionGroupID(sNextKey)

                ' Ein Key kann nicht unter einem Path requested werden
                If iNextKeyID < 0 Then iNextKeyID = Me.addOptionGroup(sNextKey)

                If iNextKeyID >= 0 Then bReturn = Me._arrobjOptionGroups(iNextKeyID).setOptionAsInteger(sRestOfPath, iValue)
            End If

            Return bReturn

        End Function

        ''' <summary>
        ''' Same routing, ending in classOptionGroup.setOptionAsDouble.
        ''' </summary>
        Public Function setOptionAsDouble(ByVal sPath As String, ByRef dblValue As Double) As Boolean

            Dim sNextKey As String = ""
            Dim sRestOfPath As String = ""
            Dim bReturn As Boolean = False

            ' Next Path
            classBaseOptionContainer.extractFirstPartOfPath(sPath, sNextKey, sRestOfPath)

            If (Not (sNextKey Is Nothing)) AndAlso (Not (sRestOfPath Is Nothing)) Then
                ' Schaue ob die NextKey bereits in diesem Container existiert
                Dim iNextKeyID As Integer = getOptionGroupID(sNextKey)

                ' Ein Key kann nicht unter einem Path requested werden
                If iNextKeyID < 0 Then iNextKeyID = Me.addOptionGroup(sNextKey)

                If iNextKeyID >= 0 Then bReturn = Me._arrobjOptionGroups(iNextKeyID).setOptionAsDouble(sRestOfPath, dblValue)
            End If

            Return bReturn

        End Function

        ''' <summary>
        ''' Same routing, ending in classOptionGroup.setOptionAsLong.
        ''' </summary>
        Public Function setOptionAsLong(ByVal sPath As String, ByRef lValue As Long) As Boolean

            Dim sNextKey As String = ""
            Dim sRestOfPath As String = ""
            Dim bReturn As Boolean = False

            ' Next Path
            classBaseOptionContainer.extractFirstPartOfPath(sPath, sNextKey, sRestOfPath)

            If (Not (sNextKey Is Nothing)) AndAlso (Not (sRestOfPath Is Nothing)) Then
                ' Schaue ob die NextKey bereits in diesem Container existiert
                Dim iNextKeyID As Integer = getOptionGroupID(sNextKey)

                ' Ein Key kann nicht unter einem Path requested werden
                If iNextKeyID < 0 Then iNextKeyID = Me.addOptionGroup(sNextKey)

                If iNextKeyID >= 0 Then bReturn = Me._arrobjOptionGroups(iNextKeyID).setOptionAsLong(sRestOfPath, lValue)
            End If

            Return bReturn

        End Function

        ''' <summary>
        ''' Same routing, ending in classOptionGroup.setOptionAsDate.
        ''' </summary>
        Public Function setOptionAsDate(ByVal sPath As String, ByRef dtValue As System.DateTime) As Boolean

            Dim sNextKey As String = ""
            Dim sRestOfPath As String = ""
            Dim bReturn As Boolean = False

            ' Next Path
            classBaseOptionContainer.extractFirstPartOfPath(sPath, sNextKey, sRestOfPath)

            If (Not (sNextKey Is Nothing)) AndAlso (Not (sRestOfPath Is Nothing)) Then
                ' Schaue ob die NextKey bereits in diesem Container existiert
                Dim iNextKeyID As Integer = getOptionGroupID(sNextKey)

                ' Ein Key kann nicht unter einem Path requested werden
                If iNextKeyID < 0 Then iNextKeyID = Me.addOptionGroup(sNextKey)

                If iNextKeyID >= 0 Then bReturn = Me._arrobjOptionGroups(iNextKeyID).setOptionAsDate(sRestOfPath, dtValue)
            End If

            Return bReturn

        End Function
#End Region

#Region "getOption"
        ''' <summary>
        ''' Follows the setters' routing but never creates anything. A missing group, or a path with
        ''' fewer than two parts, yields False with sValue "". It is Overridable so that a call on a
        ''' group reaches classOptionGroup's version, which handles the last part.
        ''' </summary>
        Public Overridable Function getOptionAsString(ByVal sPath As String, ByRef sValue As String) As Boolean

            ' Default value
            Dim bReturn As Boolean = False
            ' The default is set first, so the caller receives "" on every False path.
            sValue = ""

            ' Next Path
            Dim sNextKey As String = ""
            Dim sRestOfPath As String = ""

            classBaseOptionContainer.extractFirstPartOfPath(sPath, sNextKey, sRestOfPath)

            If (Not (sNextKey Is Nothing)) AndAlso (Not (sRestOfPath Is Nothing)) Then
                Dim iNextKeyID As Integer = getOptionGroupID(sNextKey)
                ' The call is virtual and lands in classOptionGroup.getOptionAsString, which comes
                ' back here through MyBase for deeper paths.
                If iNextKeyID >= 0 Then bReturn = Me._arrobjOptionGroups(iNextKeyID).getOptionAsString(sRestOfPath, sValue)
            End If

            Return bReturn

        End Function

        ''' <summary>
        ''' Wraps the ByRef overload and discards its success flag, so "" means either missing or
        ''' stored as empty.
        ''' </summary>
        Public Function getOptionAsString(ByVal sPath As String) As String

            ' Default value
            Dim sReturn As String = ""
            getOptionAsString(sPath, sReturn)

            Return sReturn

        End Function

        ''' <summary>
        ''' Same lookup as getOptionAsString, with False as the miss value.
        ''' </summary>
        Public Overridable Function getOptionAsBoolean(ByVal sPath As String, ByRef bValue As Boolean) As Boolean

            ' Default value
            Dim bReturn As Boolean = False
            bValue = False

            ' Next Path
            Dim sNextKey As String = ""
            Dim sRestOfPath As String = ""

            classBaseOptionContainer.extractFirstPartOfPath(sPath, sNextKey, sRestOfPath)

            If (Not (sNextKey Is Nothing)) AndAlso (Not (sRestOfPath Is Nothing)) Then
                Dim iNextKeyID As Integer = getOptionGroupID(sNextKey)
                If iNextKeyID >= 0 Then bReturn = Me._arrobjOptionGroups(iNextKeyID).getOptionAsBoolean(sRestOfPath, bValue)
            End If

            Return bReturn

        End Function

        Public Function getOptionAsBoolean(ByVal sPath As String) As Boolean

            ' Default value
            Dim bReturn As Boolean = False
            getOptionAsBoolean(sPath, bReturn)

            Return bReturn

        End Function

        ''' <summary>
        ''' Same lookup, with 0 on a miss.
        ''' </summary>
        Public Overridable Function getOptionAsInteger(ByVal sPath As String, ByRef iValue As Integer) As Boolean

            ' Default value
            Dim bReturn As Boolean = False
            iValue = 0

            ' Next Path
            Dim sNextKey As String = ""
            Dim sRestOfPath As String = ""

            classBaseOptionContainer.extractFirstPartOfPath(sPath, sNextKey, sRestOfPath)

            If (Not (sNextKey Is Nothing)) AndAlso (Not (sRestOfPath Is Nothing)) Then
                Dim iNextKeyID As Integer = getOptionGroupID(sNextKey)
                If iNextKeyID >= 0 Then bReturn = Me._arrobjOptionGroups(iNextKeyID).getOptionAsInteger(sRestOfPath, iValue)
            End If

            Return bReturn

        End Function

        Public Function getOptionAsInteger(ByVal sPath As String) As Integer

            ' Default value
            Dim iReturn As Integer = 0
            getOptionAsInteger(sPath, iReturn)

            Return iReturn

        End Function

        ''' <summary>
        ''' Same lookup, with 0 on a miss.
        ''' </summary>
        Public Overridable Function getOptionAsDouble(ByVal sPath As String, ByRef dblValue As Double) As Boolean

            ' Default value
            Dim bReturn As Boolean = False
            dblValue = 0

            ' Next Path
            Dim sNextKey As String = ""
            Dim sRestOfPath As String = ""

            classBaseOptionContainer.extractFirstPartOfPath(sPath, sNextKey, sRestOfPath)

            If (Not (sNextKey Is Nothing)) AndAlso (Not (sRestOfPath Is Nothing)) Then
                Dim iNextKeyID As Integer = getOptionGroupID(sNextKey)
                If iNextKeyID >= 0 Then bReturn = Me._arrobjOptionGroups(iNextKeyID).getOptionAsDouble(sRestOfPath, dblValue)
            End If

            Return bReturn

        End Function

        Public Function getOptionAsDouble(ByVal sPath As String) As Double

            ' Default value
            Dim dblReturn As Double = 0.0
            getOptionAsDouble(sPath, dblReturn)

            Return dblReturn

        End Function

        ''' <summary>
        ''' Same lookup, with 0 on a miss.
        ''' </summary>
        Public Overridable Function getOptionAsLong(ByVal sPath As String, ByRef lValue As Long) As Boolean

            ' Default value
            Dim bReturn As Boolean = False
            lValue = 0

            ' Next Path
            Dim sNextKey As String = ""
            Dim sRestOfPath As String = ""

            classBaseOptionContainer.extractFirstPartOfPath(sPath, sNextKey, sRestOfPath)

            If (Not (sNextKey Is Nothing)) AndAlso (Not (sRestOfPath Is Nothing)) Then
                Dim iNextKeyID As Integer = getOptionGroupID(sNextKey)
                If iNextKeyID >= 0 Then bReturn = Me._arrobjOptionGroups(iNextKeyID).getOptionAsLong(sRestOfPath, lValue)
            End If

            Return bReturn

        End Function

        Public Function getOptionAsLong(ByVal sPath As String) As Long

            ' Default value
            Dim lReturn As Long = 0
            getOptionAsLong(sPath, lReturn)

            Return lReturn

        End Function

        ''' <summary>
        ''' Same lookup, with DateTime.MinValue on a miss. That is also what a failed date
        ''' conversion yields, so only the Boolean result separates the two cases.
        ''' </summary>
        Public Overridable Function getOptionAsDate(ByVal sPath As String, ByRef dtValue As System.DateTime) As Boolean

            ' Default value
            Dim bReturn As Boolean = False
            dtValue = System.DateTime.MinValue

            ' Next Path
            Dim sNextKey As String = ""
            Dim sRestOfPath As String = ""

            classBaseOptionContainer.extractFirstPartOfPath(sPath, sNextKey, sRestOfPath)

            If (Not (sNextKey Is Nothing)) AndAlso (Not (sRestOfPath Is Nothing)) Then
                Dim iNextKeyID As Integer = getOptionGroupID(sNextKey)
                If iNextKeyID >= 0 Then bReturn = Me._arrobjOptionGroups(iNextKeyID).getOptionAsDate(sRestOfPath, dtValue)
            End If

            Return bReturn

        End Function

        Public Function getOptionAsDate(ByVal sPath As String) As System.DateTime

            ' Default value
            Dim dtReturn As System.DateTime = System.DateTime.MinValue
            getOptionAsDate(sPath, dtReturn)

            Return dtReturn

        End Function
#End Region

#End Region

    End Class
#End Region

#Region "classOptionGroup"
    ''' <summary>
    ''' A group is itself a container: it inherits a subgroup array and adds its own options. One
    ''' level can therefore hold an option and a subgroup with the same key, kept in separate
    ''' arrays. It serializes as an optionGroup element with a key attribute, containing option
    ''' elements and nested optionGroup elements.
    ''' </summary>
    Public Class classOptionGroup
        Inherits classBaseOptionContainer
        ''' <summary>
        ''' Compared ignoring case by getOptionGroupID. It stays "" until addOptionGroup sets it or
        ''' the file supplies it.
        ''' </summary>
        <XmlAttribute("key", DataType:="string")> Public _sKey As String
        <XmlElement("option")> Public _arrobjOptions() As classOption

#Region "constructor"
        ''' <summary>
        ''' Both arrays start with the Nothing marker, so addOption and addOptionGroup fill slot 0
        ''' first.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me._sKey = ""
            ReDim Me._arrobjOptions(0)
            Me._arrobjOptions(0) = Nothing
        End Sub
#End Region

#Region "functions"
        ''' <summary>
        ''' Same search as getOptionGroupID, but over this group's options only.
        ''' </summary>
        Private Function getOptionID(ByVal sKey As String) As Integer

            Dim iReturn As Integer = -1

            If Not (Me._arrobjOptions Is Nothing) Then
                For i As Integer = 0 To Me._arrobjOptions.Length - 1
                    If Not (Me._arrobjOptions(i) Is Nothing) Then
                        If Me._arrobjOptions(i).sKey.Equals(sKey, StringComparison.CurrentCultureIgnoreCase) = True Then
                            iReturn = i
                            Exit For
                        End If
                    End If
                Next i
            End If

            Return iReturn

        End Function

        ''' <summary>
        ''' True when getOptionID finds the key.
        ''' </summary>
        Private Function existsOption(ByVal sKey As String) As Boolean

            Dim bReturn As Boolean = False

            If Not (Me.getOptionID(sKey) < 0) Then bReturn = True

            Return bReturn

        End Function

        ''' <summary>
        ''' Same contract as addOptionGroup: the new index, or the existing index negated, which is
        ''' 0 for an existing option in slot 0. The result is returned by assigning to the function
        ''' name.
        ''' </summary>
        Private Function addOption(ByVal sKey As String) As Integer

            Dim iID As Integer
            Dim iLen As Integer

            ' Bereits vorhanden ? Wenn ja, negative Rückgabe mit negativer ID
            iID = Me.getOptionID(sKey)
            If iID >= 0 Then
                addOption = (-1 * iID)
            Else

                ' Ein Key kann nicht unter einem Path requested werden
                ' Den neuen Key hinzufügen
                If Me._arrobjOptions Is Nothing OrElse Me._arrobjOptions.Length = 0 OrElse Me._arrobjOptions(0) Is Nothing Then
                    iLen = 0
                Else
                    iLen = Me._arrobjOptions.Length
                End If
                ReDim Preserve Me._arrobjOptions(iLen)
                ' classOption(sKey) starts with an empty value text, which the calling setter
                ' overwrites right away.
                Me._arrobjOptions(iLen) = New classOption(sKey)

                addOption = iLen

            End If

        End Function

#Region "setOption"
        ''' <summary>
        ''' Handles the part of a path below this group. With more than one part left, the first
        ''' part names a subgroup: the full sPath goes to the inherited routing, which finds or
        ''' creates that subgroup in this group's own array. With one part left, that part is an
        ''' option key here, created if absent and overwritten otherwise. Example: root
        ''' "a&gt;b&gt;c" hands group a "b&gt;c", which creates subgroup b, which stores option c.
        ''' </summary>
        Public Function setOptionAsString(ByVal sPath As String, ByRef sValue As String) As Boolean

            Dim sNextKey As String = ""
            Dim sRestOfPath As String = ""
            Dim bReturn As Boolean = False

            ' Next Path
            classBaseOptionContainer.extractFirstPartOfPath(sPath, sNextKey, sRestOfPath)

            If Not (sNextKey Is Nothing) Then
                If Not (sRestOfPath Is Nothing) Then
                    ' sPath, not sRestOfPath, is passed on because the base method splits off the
                    ' subgroup key itself.
                    bReturn = MyBase.setOptionAsString(sPath, sValue)
                Else
                    ' Ein Key kann nicht unter einem Path requested werden
                    ' Schaue ob die NextKey bereits in diesem Container existiert
                    Dim iNextKeyID As Integer = Me.getOptionID(sNextKey)
                    ' getOptionID just returned -1, so addOption returns the new, non-negative
                    ' index.
                    If iNextKeyID < 0 Then iNextKeyID = Me.addOption(sNextKey)
                    If iNextKeyID >= 0 Then
                        Me._arrobjOptions(iNextKeyID).sValue = sValue
                        ' A non-empty one-part path therefore always succeeds.
                        bReturn = True
                    End If
                End If
            End If

            Return bReturn

        End Function

        ''' <summary>
        ''' Same routing; the leaf is written through classOption.bValue, which stores "True" or
        ''' "False".
        ''' </summary>
        Public Function setOptionAsBoolean(ByVal sPath As String, ByRef bValue As Boolean) As Boolean

            Dim sNextKey As String = ""
            Dim sRestOfPath As String = ""
            Dim bReturn As Boolean = False

            ' Next Path
            classBaseOptionContainer.extractFirstPartOfPath(sPath, sNextKey, sRestOfPath)

            If Not (sNextKey Is Nothing) Then
                If Not (sRestOfPath Is Nothing) Then
                    bReturn = MyBase.setOptionAsBoolean(sPath, bValue)
                Else
                    ' Ein Key kann nicht unter einem Path requested werden
                    ' Schaue ob die NextKey bereits in diesem Container existiert
                    Dim iNextKeyID As Integer = Me.getOptionID(sNextKey)
                    If iNextKeyID < 0 Then iNextKeyID = Me.addOption(sNextKey)
                    If iNextKeyID >= 0 Then
                        Me._arrobjOptions(iNextKeyID).bValue = bValue
                        bReturn = True
                    End If
                End If
            End If

            Return bReturn

        End Function

        ''' <summary>
        ''' Same routing; the leaf is written through classOption.iValue.
        ''' </summary>
        Public Function setOptionAsInteger(ByVal sPath As String, ByRef iValue As Integer) As Boolean

            Dim sNextKey As String = ""
            Dim sRestOfPath As String = ""
            Dim bReturn As Boolean = False

            ' Next Path
            classBaseOptionContainer.extractFirstPartOfPath(sPath, sNextKey, sRestOfPath)

            If Not (sNextKey Is Nothing) Then
                If Not (sRestOfPath Is Nothing) Then
                    bReturn = MyBase.setOptionAsInteger(sPath, iValue)
                Else
                    ' Ein Key kann nicht unter einem Path requested werden
                    ' Schaue ob die NextKey bereits in diesem Container existiert
                    Dim iNextKeyID As Integer = Me.getOptionID(sNextKey)
                    If iNextKeyID < 0 Then iNextKeyID = Me.addOption(sNextKey)
                    If iNextKeyID >= 0 Then
                        Me._arrobjOptions(iNextKeyID).iValue = iValue
                        bReturn = True
                    End If
                End If
            End If

            Return bReturn

        End Function

        ''' <summary>
        ''' Same routing; the leaf is written through classOption.dblValue, whose text follows the
        ''' current culture.
        ''' </summary>
        Public Function setOptionAsDouble(ByVal sPath As String, ByRef dblValue As Double) As Boolean

            Dim sNextKey As String = ""
            Dim sRestOfPath As String = ""
            Dim bReturn As Boolean = False

            ' Next Path
            classBaseOptionContainer.extractFirstPartOfPath(sPath, sNextKey, sRestOfPath)

            If Not (sNextKey Is Nothing) Then
                If Not (sRestOfPath Is Nothing) Then
                    bReturn = MyBase.setOptionAsDouble(sPath, dblValue)
                Else
                    ' Ein Key kann nicht unter einem Path requested werden
                    ' Schaue ob die NextKey bereits in diesem Container existiert
                    Dim iNextKeyID As Integer = Me.getOptionID(sNextKey)
                    If iNextKeyID < 0 Then iNextKeyID = Me.addOption(sNextKey)
                    If iNextKeyID >= 0 Then
                        Me._arrobjOptions(iNextKeyID).dblValue = dblValue
                        bReturn = True
                    End If
                End If
            End If

            Return bReturn

        End Function

        ''' <summary>
        ''' Same routing; the leaf is written through classOption.lValue.
        ''' </summary>
        Public Function setOptionAsLong(ByVal sPath As String, ByRef lValue As Long) As Boolean

            Dim sNextKey As String = ""
            Dim sRestOfPath As String = ""
            Dim bReturn As Boolean = False

            ' Next Path
            classBaseOptionContainer.extractFirstPartOfPath(sPath, sNextKey, sRestOfPath)

            If Not (sNextKey Is Nothing) Then
                If Not (sRestOfPath Is Nothing) Then
                    bReturn = MyBase.setOptionAsLong(sPath, lValue)
                Else
                    ' Ein Key kann nicht unter einem Path requested werden
                    ' Schaue ob die NextKey bereits in diesem Container existiert
                    Dim iNextKeyID As Integer = Me.getOptionID(sNextKey)
                    If iNextKeyID < 0 Then iNextKeyID = Me.addOption(sNextKey)
                    If iNextKeyID >= 0 Then
                        Me._arrobjOptions(iNextKeyID).lValue = lValue
                        bReturn = True
                    End If
                End If
            End If

            Return bReturn

        End Function

        ''' <summary>
        ''' Same routing; the leaf is written through classOption.dtValue in the "u" format.
        ''' </summary>
        Public Function setOptionAsDate(ByVal sPath As String, ByRef dtValue As System.DateTime) As Boolean

            Dim sNextKey As String = ""
            Dim sRestOfPath As String = ""
            Dim bReturn As Boolean = False

            ' Next Path
            classBaseOptionContainer.extractFirstPartOfPath(sPath, sNextKey, sRestOfPath)

            If Not (sNextKey Is Nothing) Then
                If Not (sRestOfPath Is Nothing) Then
                    bReturn = MyBase.setOptionAsDate(sPath, dtValue)
                Else
                    ' Ein Key kann nicht unter einem Path requested werden
                    ' Schaue ob die NextKey bereits in diesem Container existiert
                    Dim iNextKeyID As Integer = Me.getOptionID(sNextKey)
                    If iNextKeyID < 0 Then iNextKeyID = Me.addOption(sNextKey)
                    If iNextKeyID >= 0 Then
                        Me._arrobjOptions(iNextKeyID).dtValue = dtValue
                        bReturn = True
                    End If
                End If
            End If

            Return bReturn

        End Function
#End Region

#Region "getOption"
        ''' <summary>
        ''' Overrides the base lookup for the last part. With more parts left it defers to the
        ''' inherited routing for subgroups; otherwise it reads the option from this group. True
        ''' means the option exists, and strings need no conversion.
        ''' </summary>
        Public Overrides Function getOptionAsString(ByVal sPath As String, ByRef sValue As String) As Boolean

            ' Default value
            Dim bReturn As Boolean = False
            sValue = ""

            ' Next Path
            Dim sNextKey As String = ""
            Dim sRestOfPath As String = ""

            classBaseOptionContainer.extractFirstPartOfPath(sPath, sNextKey, sRestOfPath)

            If Not (sNextKey Is Nothing) Then
                If Not (sRestOfPath Is Nothing) Then
                    ' MyBase calls the base version directly, which then calls back into the next
                    ' subgroup's override.
                    bReturn = MyBase.getOptionAsString(sPath, sValue)
                Else
                    Dim iNextKeyID As Integer = Me.getOptionID(sNextKey)
                    If iNextKeyID >= 0 Then
                        sValue = Me._arrobjOptions(iNextKeyID).sValue
                        bReturn = True
                    End If
                End If
            End If

            Return bReturn

        End Function

        ''' <summary>
        ''' True whenever the option exists, even if its text does not convert; bValue is then
        ''' False.
        ''' </summary>
        Public Overrides Function getOptionAsBoolean(ByVal sPath As String, ByRef bValue As Boolean) As Boolean

            ' Default value
            Dim bReturn As Boolean = False
            bValue = False

            ' Next Path
            Dim sNextKey As String = ""
            Dim sRestOfPath As String = ""

            classBaseOptionContainer.extractFirstPartOfPath(sPath, sNextKey, sRestOfPath)

            If Not (sNextKey Is Nothing) Then
                If Not (sRestOfPath Is Nothing) Then
                    bReturn = MyBase.getOptionAsBoolean(sPath, bValue)
                Else
                    Dim iNextKeyID As Integer = Me.getOptionID(sNextKey)
                    If iNextKeyID >= 0 Then
                        bValue = Me._arrobjOptions(iNextKeyID).bValue
                        bReturn = True
                    End If
                End If
            End If

            Return bReturn

        End Function

        ''' <summary>
        ''' True whenever the option exists; iValue is 0 when the text is not a valid Integer.
        ''' </summary>
        Public Overrides Function getOptionAsInteger(ByVal sPath As String, ByRef iValue As Integer) As Boolean

            ' Default value
            Dim bReturn As Boolean = False
            iValue = 0

            ' Next Path
            Dim sNextKey As String = ""
            Dim sRestOfPath As String = ""

            classBaseOptionContainer.extractFirstPartOfPath(sPath, sNextKey, sRestOfPath)

            If Not (sNextKey Is Nothing) Then
                If Not (sRestOfPath Is Nothing) Then
                    bReturn = MyBase.getOptionAsInteger(sPath, iValue)
                Else
                    Dim iNextKeyID As Integer = Me.getOptionID(sNextKey)
                    If iNextKeyID >= 0 Then
                        iValue = Me._arrobjOptions(iNextKeyID).iValue
                        bReturn = True
                    End If
                End If
            End If

            Return bReturn

        End Function

        ''' <summary>
        ''' True whenever the option exists; dblValue is 0 when the text does not parse.
        ''' </summary>
        Public Overrides Function getOptionAsDouble(ByVal sPath As String, ByRef dblValue As Double) As Boolean

            ' Default value
            Dim bReturn As Boolean = False
            dblValue = 0

            ' Next Path
            Dim sNextKey As String = ""
            Dim sRestOfPath As String = ""

            classBaseOptionContainer.extractFirstPartOfPath(sPath, sNextKey, sRestOfPath)

            If Not (sNextKey Is Nothing) Then
                If Not (sRestOfPath Is Nothing) Then
                    bReturn = MyBase.getOptionAsDouble(sPath, dblValue)
                Else
                    Dim iNextKeyID As Integer = Me.getOptionID(sNextKey)
                    If iNextKeyID >= 0 Then
                        dblValue = Me._arrobjOptions(iNextKeyID).dblValue
                        bReturn = True
                    End If
                End If
            End If

            Return bReturn

        End Function

        ''' <summary>
        ''' True whenever the option exists; lValue is 0 when the text is not a valid Long.
        ''' </summary>
        Public Overrides Function getOptionAsLong(ByVal sPath As String, ByRef lValue As Long) As Boolean

            ' Default value
            Dim bReturn As Boolean = False
            lValue = 0

            ' Next Path
            Dim sNextKey As String = ""
            Dim sRestOfPath As String = ""

            classBaseOptionContainer.extractFirstPartOfPath(sPath, sNextKey, sRestOfPath)

            If Not (sNextKey Is Nothing) Then
                If Not (sRestOfPath Is Nothing) Then
                    bReturn = MyBase.getOptionAsLong(sPath, lValue)
                Else
                    Dim iNextKeyID As Integer = Me.getOptionID(sNextKey)
                    If iNextKeyID >= 0 Then
                        lValue = Me._arrobjOptions(iNextKeyID).lValue
                        bReturn = True
                    End If
                End If
            End If

            Return bReturn

        End Function

        ''' <summary>
        ''' True whenever the option exists; dtValue is MinValue when the text does not parse.
        ''' </summary>
        Public Overrides Function getOptionAsDate(ByVal sPath As String, ByRef dtValue As System.DateTime) As Boolean

            ' Default value
            Dim bReturn As Boolean = False
            dtValue = System.DateTime.MinValue

            ' Next Path
            Dim sNextKey As String = ""
            Dim sRestOfPath As String = ""

            classBaseOptionContainer.extractFirstPartOfPath(sPath, sNextKey, sRestOfPath)

            If Not (sNextKey Is Nothing) Then
                If Not (sRestOfPath Is Nothing) Then
                    bReturn = MyBase.getOptionAsDate(sPath, dtValue)
                Else
                    Dim iNextKeyID As Integer = Me.getOptionID(sNextKey)
                    If iNextKeyID >= 0 Then
                        dtValue = Me._arrobjOptions(iNextKeyID).dtValue
                        bReturn = True
                    End If
                End If
            End If

            Return bReturn

        End Function
#End Region

#End Region

    End Class
#End Region

#Region "classOption"
    ''' <summary>
    ''' One key/value pair. Only sKey and sValue are serialized, as the key and value attributes,
    ''' and each typed property converts to or from sValue on every access.
    ''' </summary>
    Public Class classOption
        <XmlAttribute("key", DataType:="string")> Public sKey As String
        <XmlAttribute("value", DataType:="string")> Public sValue As String

        ''' <summary>
        ''' Parameterless constructor used by XmlSerializer when reading option elements.
        ''' </summary>
        Public Sub New()
            Me.sKey = ""
            Me.sValue = ""
        End Sub

        Public Sub New(ByVal sKey As String)
            Me.sKey = sKey
            Me.sValue = ""
        End Sub

        <System.Xml.Serialization.XmlIgnore()> _
        Public Property bValue() As Boolean
            Get
                Try
                    ' CBool accepts "True" or "False" in any case, and numeric text where nonzero
                    ' is True. Anything else, including "", throws and falls back to False.
                    Return CBool(Me.sValue)
                Catch ex As Exception
                    Return False
                End Try
            End Get
            Set(ByVal value As Boolean)
                ' Writes "True" or "False".
                Me.sValue = value.ToString
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnore()> _
        Public Property iValue() As Integer
            Get
                Try
                    ' Text that does not convert, or that is out of Integer range, falls back to
                    ' 0.
                    Return CInt(Me.sValue)
                Catch ex As Exception
                    Return 0
                End Try
            End Get
            Set(ByVal value As Integer)
                Me.sValue = value.ToString
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnore()> _
        Public Property dblValue() As Double
            Get
                Try
                    ' Both CDbl and the setter's ToString use the current culture, so a value
                    ' written under one culture's decimal separator may read back differently
                    ' under another.
                    Return CDbl(Me.sValue)
                Catch ex As Exception
                    Return 0.0
                End Try
            End Get
            Set(ByVal value As Double)
                Me.sValue = value.ToString
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnore()> _
        Public Property lValue() As Long
            Get
                Try
                    ' Text that does not convert, or that is out of Long range, falls back to 0.
                    Return CLng(Me.sValue)
                Catch ex As Exception
                    Return 0
                End Try
            End Get
            Set(ByVal value As Long)
                Me.sValue = value.ToString
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnore()> _
        Public Property dtValue() As System.DateTime
            Get
                Try
                    ' Parsing uses a fixed culture regardless of the machine's. With
                    ' AdjustToUniversal, text ending in the Z that the setter writes is read as
                    ' UTC and returned with that clock time.
                    Dim cultureInfo As New CultureInfo("de-DE", True)
                    Return System.DateTime.Parse(Me.sValue, cultureInfo, System.Globalization.DateTimeStyles.AdjustToUniversal)
                Catch ex As Exception
                    ' Empty or unparsable text yields MinValue.
                    Return System.DateTime.MinValue
                End Try
            End Get
            Set(ByVal value As System.DateTime)
                ' The "u" format writes the value's clock time unchanged, followed by Z, with no
                ' zone conversion. A local time is therefore stored as if it were UTC and read
                ' back with the same clock time, marked UTC.
                Me.sValue = value.ToString("u")
            End Set
        End Property

    End Class
#End Region

End Class
End Namespace
