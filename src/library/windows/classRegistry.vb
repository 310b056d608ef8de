' Reads, writes and deletes Windows registry keys and values through shared functions that take a
' path string such as "HKEY_CURRENT_USER\Software\X". normalizeRegistryPath splits that path into
' trimmed segments, openBaseKey maps the first segment to a hive, and openKey joins the remaining
' segments into a subkey path. Most public methods go through openKey; deleteKey opens the parent
' key itself. Value reads go through getValue and return Nothing, or 0 for DWORD, when the key,
' the value or the expected data type is missing. Value writes go through setValue, which creates
' the key if needed, deletes any old value first and reads the new value back to confirm it.
Option Compare Text
Option Explicit On
Option Strict On


Namespace library.windows
    ''' <summary>
    ''' Holds no state, since every member is Shared, so each call opens the keys it needs afresh.
    ''' </summary>
    Public Class classRegistry

#Region "private methods"

        ''' <summary>
        ''' Splits a path into its non-empty, trimmed segments, with backslash and forward slash
        ''' both acting as separators. A leading "Arbeitsplatz" segment is dropped only when it is
        ''' the very first raw segment with no surrounding spaces, because the check runs before
        ''' trimming. Example: "Arbeitsplatz/HKEY_CURRENT_USER\\ Software \" gives
        ''' {"HKEY_CURRENT_USER", "Software"}. When no segment remains, as for "" or "\\", the
        ''' result is Nothing rather than an empty array. A Nothing path throws on Replace.
        ''' </summary>
        Private Shared Function normalizeRegistryPath(ByVal sRegistryPath As String) As String()
            Dim retValue() As String = Nothing
            Dim ubTextCounterFieldChar As Byte
            Dim ubCounterTextFields As Byte
            Dim ubCounterStringStart As Byte

            sRegistryPath = sRegistryPath.Replace("/", "\")
            Dim arrsRegistryPath() As String = sRegistryPath.Split(CChar("\"))
            ubCounterStringStart = 0
            If arrsRegistryPath(0).Equals("Arbeitsplatz", StringComparison.CurrentCultureIgnoreCase) Then
                ubCounterStringStart = 1
            End If
            ' The Byte counters limit the input to 256 raw segments; CByte raises an
            ' OverflowException for a longer split.
            For ubCounterTextFields = ubCounterStringStart To CByte(arrsRegistryPath.Length - 1)
                arrsRegistryPath(ubCounterTextFields) = arrsRegistryPath(ubCounterTextFields).Trim
                If arrsRegistryPath(ubCounterTextFields).Length > 0 Then
                    ' The result grows by one slot per kept segment: the first kept segment
                    ' creates a one-element array, and each later one uses ReDim Preserve to add
                    ' the next index.
                    If retValue Is Nothing Then
                        ubTextCounterFieldChar = 0
                        ReDim retValue(ubTextCounterFieldChar)
                    Else
                        ubTextCounterFieldChar = CByte(retValue.Length)
                        ReDim Preserve retValue(ubTextCounterFieldChar)
                    End If
                    retValue(ubTextCounterFieldChar) = arrsRegistryPath(ubCounterTextFields)
                End If
            Next ubCounterTextFields
            Return retValue
        End Function

#End Region

#Region "methods for registry keys"

        ''' <summary>
        ''' Opens the key read-only and closes it again, so only existence is reported. Missing
        ''' keys, unknown hives and empty paths give False.
        ''' </summary>
        Public Shared Function existsKey(ByVal sRegistryPath As String) As Boolean
            Dim retValue As Boolean = False

            Dim objKey As Microsoft.Win32.RegistryKey = openKey(sRegistryPath)

            If Not objKey Is Nothing Then retValue = True : objKey.Close()
            Return retValue
        End Function

        ''' <summary>
        ''' Returns True both when the key already existed and when openKey had to create it; the
        ''' opened key is not closed here. A hive-only path gives True without creating anything.
        ''' </summary>
        Public Shared Function createKey(ByVal sRegistryPath As String) As Boolean
            Dim retValue As Boolean = False

            If Not openKey(sRegistryPath, True, True) Is Nothing Then retValue = True
            Return retValue
        End Function

        ''' <summary>
        ''' Maps the first normalized segment to one of the six predefined hive keys. The match
        ''' ignores case, through ToUpper and also through Option Compare Text. Only the full names
        ''' are recognised, so abbreviated hive names, an unknown first segment or an empty path
        ''' give Nothing.
        ''' </summary>
        Private Shared Function openBaseKey(ByVal sRegistryPath As String) As Microsoft.Win32.RegistryKey
            Dim retValue As Microsoft.Win32.RegistryKey = Nothing
            Dim arrsRegistryPath() As String

            arrsRegistryPath = normalizeRegistryPath(sRegistryPath)
            If Not arrsRegistryPath Is Nothing AndAlso arrsRegistryPath.Length > 0 Then
                Select Case arrsRegistryPath(0).ToUpper
                    Case "HKEY_CLASSES_ROOT"
                        retValue = Microsoft.Win32.Registry.ClassesRoot
                    Case "HKEY_CURRENT_CONFIG"
                        retValue = Microsoft.Win32.Registry.CurrentConfig
                    Case "HKEY_CURRENT_USER"
                        retValue = Microsoft.Win32.Registry.CurrentUser
                    Case "HKEY_LOCAL_MACHINE"
                        retValue = Microsoft.Win32.Registry.LocalMachine
                    Case "HKEY_PERFORMANCE_DATA"
                        retValue = Microsoft.Win32.Registry.PerformanceData
                    Case "HKEY_USERS"
                        retValue = Microsoft.Win32.Registry.Users
                End Select
            End If
            Return retValue
        End Function

        ''' <summary>
        ''' Returns the hive itself when the path has only one segment; otherwise it returns the
        ''' subkey opened with the requested access, and that key stays open for the caller.
        ''' bForceCreatingKey matters only when the subkey is missing: CreateSubKey then builds
        ''' every missing level and returns the key opened for writing. Without that flag, a missing
        ''' subkey yields Nothing.
        ''' </summary>
        Public Shared Function openKey(ByVal sRegistryPath As String, _
                                       Optional ByVal bWritableAccess As Boolean = False, _
                                       Optional ByVal bForceCreatingKey As Boolean = False) As Microsoft.Win32.RegistryKey
            Dim retValue As Microsoft.Win32.RegistryKey = Nothing
            Dim arrsRegistryPath() As String
            Dim objBaseKey As Microsoft.Win32.RegistryKey
            Dim ubCounterTextFields As Byte
            Dim sSubKey As String

            arrsRegistryPath = normalizeRegistryPath(sRegistryPath)
            If Not arrsRegistryPath Is Nothing AndAlso arrsRegistryPath.Length > 0 Then
                ' openBaseKey normalizes the raw path a second time instead of taking the array,
                ' so both calls see the same segments.
                objBaseKey = openBaseKey(sRegistryPath)
                If Not objBaseKey Is Nothing Then
                    If arrsRegistryPath.Length > 1 Then
                        sSubKey = ""
                        ' Rejoins segments 1..n-1 with single backslashes. For example,
                        ' {"HKEY_CURRENT_USER", "Software", "X"} gives "Software\X", which also
                        ' drops any doubled or trailing separators from the input.
                        For ubCounterTextFields = 1 To CByte(arrsRegistryPath.Length - 1)
                            If sSubKey <> "" Then sSubKey &= "\"
                            sSubKey &= arrsRegistryPath(ubCounterTextFields)
                        Next ubCounterTextFields
                        retValue = objBaseKey.OpenSubKey(sSubKey, bWritableAccess)
                        If retValue Is Nothing Then
                            If bForceCreatingKey Then
                                retValue = objBaseKey.CreateSubKey(sSubKey)
                            End If
                        End If
                    Else
                        retValue = objBaseKey
                    End If
                End If
            End If
            Return retValue
        End Function

        ''' <summary>
        ''' Deletes only the last segment of the path, by opening the parent writable and removing
        ''' the leaf from it. Returns True when the leaf is gone afterwards or did not exist.
        ''' Returns False for a hive-only path, an unknown hive or a missing parent. DeleteSubKey
        ''' throws InvalidOperationException when the leaf still has subkeys, so keys with children
        ''' cannot be removed this way.
        ''' </summary>
        Public Shared Function deleteKey(ByVal sRegistryPath As String) As Boolean
            Dim retValue As Boolean = False
            Dim arrsRegistryPath() As String
            Dim objBaseKey As Microsoft.Win32.RegistryKey
            Dim objSubKeyBaseKey As Microsoft.Win32.RegistryKey
            Dim sSubKey As String
            Dim ubCounterTextFields As Byte

            arrsRegistryPath = normalizeRegistryPath(sRegistryPath)
            If Not arrsRegistryPath Is Nothing AndAlso arrsRegistryPath.Length > 0 Then
                objBaseKey = openBaseKey(sRegistryPath)
                If Not objBaseKey Is Nothing AndAlso arrsRegistryPath.Length > 1 Then
                    sSubKey = ""
                    ' Builds the parent path from segments 1..n-2. Example:
                    ' "HKEY_CURRENT_USER\Software\A\B" gives parent "Software\A" and leaf "B". For
                    ' a two-segment path the loop runs no times, and the parent is opened with an
                    ' empty name relative to the hive.
                    For ubCounterTextFields = 1 To CByte(arrsRegistryPath.Length - 2)
                        If sSubKey <> "" Then sSubKey &= "\"
                        sSubKey &= arrsRegistryPath(ubCounterTextFields)
                    Next ubCounterTextFields
                    objSubKeyBaseKey = objBaseKey.OpenSubKey(sSubKey, True)
                    If Not objSubKeyBaseKey Is Nothing Then
                        sSubKey = arrsRegistryPath(arrsRegistryPath.Length - 1)
                        If objSubKeyBaseKey.OpenSubKey(sSubKey) IsNot Nothing Then
                            objSubKeyBaseKey.DeleteSubKey(sSubKey)
                            ' Re-opening the leaf after the delete confirms the removal before
                            ' True is returned.
                            If objSubKeyBaseKey.OpenSubKey(sSubKey) Is Nothing Then
                                retValue = True
                            End If
                        Else
                            retValue = True
                        End If
                    End If
                End If
            End If
            Return retValue
        End Function

#End Region

#Region "methods for registry values"

        ''' <summary>
        ''' True whenever the key opens read-only and the named value holds data of any type; the
        ''' type that the get methods expect is not checked.
        ''' </summary>
        Public Shared Function existsValue(ByVal sRegistryPath As String, ByVal sName As String) As Boolean
            Dim retValue As Boolean = False

            If Not getValue(sRegistryPath, sName) Is Nothing Then retValue = True
            Return retValue
        End Function

        ''' <summary>
        ''' Reads through a read-only openKey call and does not close the key. A missing key or a
        ''' missing value gives Nothing. RegistryKey.GetValue expands environment variables in
        ''' expandable strings, so such values arrive as a plain String.
        ''' </summary>
        Private Shared Function getValue(ByVal sRegistryPath As String, ByVal sName As String) As Object
            Dim retValue As Object = Nothing
            Dim objRegistryKey As Microsoft.Win32.RegistryKey

            objRegistryKey = classRegistry.openKey(sRegistryPath)
            If Not objRegistryKey Is Nothing Then
                retValue = objRegistryKey.GetValue(sName)
            End If
            Return retValue
        End Function

#Region "get methods for registry values"

#Region "string"

        ''' <summary>
        ''' Accepts string and multi-string values; every other stored type gives Nothing. A
        ''' multi-string is joined with CrLf, but the separator is added only once the result is
        ''' non-empty, so leading empty entries vanish: {"", "a", "", "b"} gives "a" &amp; CrLf
        ''' &amp; CrLf &amp; "b".
        ''' </summary>
        Public Shared Function getStringValue(ByVal sRegistryPath As String, ByVal sName As String) As String
            Dim retValue As String = Nothing
            Dim objRegistryValue As Object
            Dim strValueType As String
            Dim arrsValue() As String
            Dim i As Integer

            objRegistryValue = getValue(sRegistryPath, sName)
            If Not objRegistryValue Is Nothing Then
                ' Types are compared by their full name as a string. Option Compare Text already
                ' makes this comparison ignore case, so the ToLower calls do not change the
                ' outcome.
                strValueType = objRegistryValue.GetType.ToString
                If strValueType.ToLower = "System.String".ToLower Then
                    retValue = CStr(objRegistryValue)
                ElseIf strValueType.ToLower = "System.String[]".ToLower Then
                    arrsValue = CType(objRegistryValue, String())
                    retValue = ""
                    For i = 0 To arrsValue.Length - 1
                        If retValue <> "" Then retValue &= ControlChars.CrLf
                        retValue &= arrsValue(i)
                    Next i
                End If
            End If
            Return retValue
        End Function

        ''' <summary>
        ''' A multi-string comes back as stored. A plain string comes back as a one-element array,
        ''' except on the Win32Windows platform, where it is split at CrLf. This mirrors
        ''' setStringArrayValue storing CrLf-joined text there.
        ''' </summary>
        Public Shared Function getStringArrayValue(ByVal sRegistryPath As String, ByVal sName As String) As String()
            Dim retValue() As String = Nothing
            Dim objRegistryValue As Object
            Dim strValueType As String
            Dim sValue As String

            objRegistryValue = getValue(sRegistryPath, sName)
            If Not objRegistryValue Is Nothing Then
                strValueType = objRegistryValue.GetType.ToString
                If strValueType.ToLower = "System.String".ToLower Then
                    sValue = CStr(objRegistryValue)
                    If Environment.OSVersion.Platform = PlatformID.Win32Windows Then
                        ' StringSplitOptions.None keeps empty pieces, so "a" & CrLf & CrLf gives
                        ' {"a", "", ""}.
                        retValue = sValue.Split(New String() {ControlChars.CrLf}, StringSplitOptions.None)
                    Else
                        ReDim retValue(0)
                        retValue(0) = sValue
                    End If
                ElseIf strValueType.ToLower = "System.String[]".ToLower Then
                    retValue = CType(objRegistryValue, String())
                End If
            End If
            Return retValue
        End Function

#End Region

#Region "binary"

        ''' <summary>
        ''' Returns the stored byte array only when the value really holds a Byte[]; other types and
        ''' missing values give Nothing.
        ''' </summary>
        Public Shared Function getBinaryValue(ByVal sRegistryPath As String, _
                                              ByVal sName As String) As Byte()
            Dim retValue() As Byte = Nothing
            Dim objRegistryValue As Object

            objRegistryValue = getValue(sRegistryPath, sName)
            If Not objRegistryValue Is Nothing AndAlso _
                   objRegistryValue.GetType.ToString.ToLower = "System.Byte[]".ToLower Then
                retValue = CType(objRegistryValue, Byte())
            End If
            Return retValue
        End Function

        ''' <summary>
        ''' Renders the bytes as one string. ASCII maps each byte with Chr and concatenates the
        ''' results without separators. Every other format puts "#" between the per-byte pieces;
        ''' decimal for {7, 200} gives "7#200". An empty or missing byte array gives Nothing, and a
        ''' format outside the enum leaves the result as "".
        ''' </summary>
        Public Shared Function getBinaryValue(ByVal sRegistryPath As String, _
                                              ByVal sName As String, _
                                              ByVal objFormat As enumStringFormatBinaryData) As String
            Dim retValue As String = Nothing
            Dim arrbyValue() As Byte
            Dim i As Integer

            arrbyValue = getBinaryValue(sRegistryPath, sName)
            If Not arrbyValue Is Nothing AndAlso arrbyValue.Length > 0 Then
                retValue = ""
                For i = 0 To arrbyValue.Length - 1
                    Select Case objFormat
                        Case enumStringFormatBinaryData.sfbdASCII
                            retValue &= Chr(arrbyValue(i))
                        Case enumStringFormatBinaryData.sfbdBinary
                            If retValue <> "" Then retValue &= "#"
                            retValue &= daldatro.library.math.classMath.convertNumberingSystem(arrbyValue(i), 2, 8)
                        Case enumStringFormatBinaryData.sfbdDecimal
                            If retValue <> "" Then retValue &= "#"
                            retValue &= CStr(arrbyValue(i))
                        Case enumStringFormatBinaryData.sfbdOctal
                            If retValue <> "" Then retValue &= "#"
                            retValue &= daldatro.library.math.classMath.convertNumberingSystem(arrbyValue(i), 8, 3)
                        Case enumStringFormatBinaryData.sfbdHexadecimal
                            If retValue <> "" Then retValue &= "#"
                            retValue &= daldatro.library.math.classMath.convertNumberingSystem(arrbyValue(i), 16, 2)
                    End Select
                Next i
            End If
            Return retValue
        End Function

        ''' <summary>
        ''' Uses the same conversions as the string overload, but gives one array element per byte
        ''' and no "#" separators. An unknown format leaves the elements as Nothing. A missing or
        ''' empty byte array gives Nothing.
        ''' </summary>
        Public Shared Function getBinaryValue(ByVal sRegistryPath As String, _
                                              ByVal sName As String, _
                                              ByVal objFormat As enumStringArrayFormatBinaryData) As String()
            Dim retValue() As String = Nothing
            Dim arrbyValue() As Byte
            Dim i As Integer

            arrbyValue = getBinaryValue(sRegistryPath, sName)
            If Not arrbyValue Is Nothing AndAlso arrbyValue.Length > 0 Then
                ReDim retValue(arrbyValue.Length - 1)
                For i = 0 To arrbyValue.Length - 1
                    Select Case objFormat
                        Case enumStringArrayFormatBinaryData.safbdASCII
                            retValue(i) = Chr(arrbyValue(i))
                        Case enumStringArrayFormatBinaryData.safbdBinary
                            retValue(i) = daldatro.library.math.classMath.convertNumberingSystem(arrbyValue(i), 2, 8)
                        Case enumStringArrayFormatBinaryData.safbdDecimal
                            retValue(i) = CStr(arrbyValue(i))
                        Case enumStringArrayFormatBinaryData.safbdOctal
                            retValue(i) = daldatro.library.math.classMath.convertNumberingSystem(arrbyValue(i), 8, 3)
                        Case enumStringArrayFormatBinaryData.safbdHexadecimal
                            retValue(i) = daldatro.library.math.classMath.convertNumberingSystem(arrbyValue(i), 16, 2)
                    End Select
                Next i
            End If
            Return retValue
        End Function

#End Region

#Region "dword"

        ''' <summary>
        ''' Returns 0 (Integer = Nothing) when the value is missing or is not an Int32, so a stored
        ''' 0 cannot be told apart from a missing value; existsValue answers that question. QWORD
        ''' values arrive as Int64 and therefore also give 0.
        ''' </summary>
        Public Shared Function getDWordValue(ByVal sRegistryPath As String, ByVal sName As String) As Integer
            Dim retValue As Integer = Nothing
            Dim objRegistryValue As Object

            objRegistryValue = getValue(sRegistryPath, sName)
            If Not objRegistryValue Is Nothing AndAlso _
                   objRegistryValue.GetType.ToString.ToLower = "System.Int32".ToLower Then
                retValue = CInt(objRegistryValue)
            End If
            Return retValue
        End Function

#End Region

#End Region

        ''' <summary>
        ''' Central writer, and its order of steps matters. It opens or creates the key writable,
        ''' deletes any existing value and checks that it is gone, then writes the new value. The
        ''' write happens only if the .NET type of objValue fits objKindOfValue: String with String
        ''' or ExpandString, String[] with MultiString, Byte[] with Binary, and Int32 with DWord.
        ''' Finally it reads the value back. A Nothing objValue stops after the delete and returns
        ''' True, so passing Nothing removes the value. A type/kind mismatch returns False after the
        ''' old value has already been deleted.
        ''' </summary>
        Private Shared Function setValue(ByVal sRegistryPath As String, _
                                         ByVal sName As String, _
                                         ByVal objValue As Object, _
                                         ByVal objKindOfValue As Microsoft.Win32.RegistryValueKind) As Boolean
            Dim retValue As Boolean = False
            Dim objRegistryKey As Microsoft.Win32.RegistryKey
            Dim strValueType As String

            objRegistryKey = classRegistry.openKey(sRegistryPath, True, True)
            ' Starts at True so that a missing key or a missing value falls through to the write
            ' step; the second block resets it before deciding.
            retValue = True
            If Not objRegistryKey Is Nothing AndAlso Not objRegistryKey.GetValue(sName) Is Nothing Then
                objRegistryKey.DeleteValue(sName)
                If Not objRegistryKey.GetValue(sName) Is Nothing Then
                    retValue = False
                End If
            End If
            If retValue Then
                retValue = False
                If Not objRegistryKey Is Nothing Then
                    If objValue Is Nothing Then
                        retValue = True
                    Else
                        strValueType = objValue.GetType.ToString
                        If strValueType.ToLower = "System.String".ToLower Then
                            If objKindOfValue = Microsoft.Win32.RegistryValueKind.String Or _
                                   objKindOfValue = Microsoft.Win32.RegistryValueKind.ExpandString Then
                                objRegistryKey.SetValue(sName, objValue, objKindOfValue)
                                retValue = True
                            End If
                        ElseIf strValueType.ToLower = "System.String[]".ToLower Then
                            If objKindOfValue = Microsoft.Win32.RegistryValueKind.MultiString Then
                                objRegistryKey.SetValue(sName, objValue, objKindOfValue)
                                retValue = True
                            End If
                        ElseIf strValueType.ToLower = "System.Byte[]".ToLower Then
                            If objKindOfValue = Microsoft.Win32.RegistryValueKind.Binary Then
                                objRegistryKey.SetValue(sName, objValue, objKindOfValue)
                                retValue = True
                            End If
                        ElseIf strValueType.ToLower = "System.Integer".ToLower Or _
                                   strValueType.ToLower = "System.Int32".ToLower Then
                            If objKindOfValue = Microsoft.Win32.RegistryValueKind.DWord Then
                                objRegistryKey.SetValue(sName, objValue, objKindOfValue)
                                retValue = True
                            End If
                        End If
                        If retValue Then
                            ' Reading the value back confirms that SetValue took effect before
                            ' True is returned.
                            If objRegistryKey.GetValue(sName) Is Nothing Then retValue = False
                        End If
                    End If
                End If
            End If
            Return retValue
        End Function

#Region "set methods for registry values"

#Region "string"

        ''' <summary>
        ''' A Nothing string deletes the value and still returns True, through setValue.
        ''' </summary>
        Public Shared Function setStringValue(ByVal sRegistryPath As String, _
                                              ByVal sName As String, _
                                              ByVal sValue As String) As Boolean
            Dim retValue As Boolean = False

            retValue = setValue(sRegistryPath, sName, sValue, Microsoft.Win32.RegistryValueKind.String)
            Return retValue
        End Function

        ''' <summary>
        ''' Stores the value as REG_EXPAND_SZ; getStringValue later receives it already expanded,
        ''' because GetValue expands by default.
        ''' </summary>
        Public Shared Function setExpandStringValue(ByVal sRegistryPath As String, _
                                                    ByVal sName As String, _
                                                    ByVal sValue As String) As Boolean
            Dim retValue As Boolean = False

            retValue = setValue(sRegistryPath, sName, sValue, Microsoft.Win32.RegistryValueKind.ExpandString)
            Return retValue
        End Function

        ''' <summary>
        ''' On the Win32Windows platform the entries are stored as one CrLf-joined REG_SZ; elsewhere
        ''' a real MultiString is written. Leading empty entries are lost in the join, as in
        ''' getStringValue. A Nothing array writes "" on Win32Windows but deletes the value
        ''' elsewhere.
        ''' </summary>
        Public Shared Function setStringArrayValue(ByVal sRegistryPath As String, _
                                                   ByVal sName As String, _
                                                   ByVal arrsValue() As String) As Boolean
            Dim retValue As Boolean = False
            Dim i As Integer
            Dim sValue As String

            If Environment.OSVersion.Platform = PlatformID.Win32Windows Then
                sValue = ""
                If Not arrsValue Is Nothing Then
                    For i = 0 To arrsValue.Length - 1
                        If sValue <> "" Then sValue &= ControlChars.CrLf
                        sValue &= arrsValue(i)
                    Next i
                End If
                retValue = setValue(sRegistryPath, sName, sValue, Microsoft.Win32.RegistryValueKind.String)
            Else
                retValue = setValue(sRegistryPath, _
                                    sName, _
                                    arrsValue, _
                                    Microsoft.Win32.RegistryValueKind.MultiString)
            End If
            Return retValue
        End Function

        ''' <summary>
        ''' Treats the text as lines: CrLf is first turned into Lf and the text is then split on Lf,
        ''' so "a" &amp; CrLf &amp; "b" &amp; Lf &amp; "c" gives {"a", "b", "c"}. A lone CR stays
        ''' inside its line. Nothing is passed on unchanged.
        ''' </summary>
        Public Shared Function setStringArrayValue(ByVal sRegistryPath As String, _
                                                   ByVal sName As String, _
                                                   ByVal sValue As String) As Boolean
            Dim arrsValue() As String

            If sValue Is Nothing Then
                arrsValue = Nothing
            Else
                sValue = sValue.Replace(ControlChars.CrLf, ControlChars.Lf)
                arrsValue = sValue.Split(ControlChars.Lf)
            End If
            Return setStringArrayValue(sRegistryPath, sName, arrsValue)
        End Function

#End Region

#Region "binary"

        ''' <summary>
        ''' Writes the bytes as REG_BINARY; Nothing deletes the existing value and returns True.
        ''' </summary>
        Public Shared Function setBinaryValue(ByVal sRegistryPath As String, _
                                              ByVal sName As String, _
                                              ByVal arrbyValue() As Byte) As Boolean
            Return setValue(sRegistryPath, sName, arrbyValue, Microsoft.Win32.RegistryValueKind.Binary)
        End Function

        ''' <summary>
        ''' Parses the same text layout that the string overload of getBinaryValue produces: ASCII
        ''' text is split into single characters, and every other format is split on "#". A Nothing
        ''' sValue throws on .Length or .Split. An empty ASCII string yields an empty array, which
        ''' the next overload turns into Nothing and so into a delete.
        ''' </summary>
        Public Shared Function setBinaryValue(ByVal sRegistryPath As String, _
                                              ByVal sName As String, _
                                              ByVal sValue As String, _
                                              ByVal objFormat As enumStringFormatBinaryData) As Boolean
            Dim ubCounter As Integer
            Dim arrsValue() As String

            Select Case objFormat
                Case enumStringFormatBinaryData.sfbdASCII
                    ReDim arrsValue(sValue.Length - 1)
                    For ubCounter = 0 To sValue.Length - 1
                        arrsValue(ubCounter) = sValue.Substring(ubCounter, 1)
                    Next ubCounter
                Case Else
                    arrsValue = sValue.Split(CChar("#"))
            End Select
            ' The CType between the two enums works because both define the same five members with
            ' the values 1 to 5.
            Return setBinaryValue(sRegistryPath, sName, arrsValue, CType(objFormat, enumStringArrayFormatBinaryData))
        End Function

        ''' <summary>
        ''' Converts each string to one byte and writes the array as REG_BINARY. The first element
        ''' that fails sets the whole array to Nothing and stops the loop. A failure is an exception
        ''' in the ASCII or decimal case, or a result below 0 or above 255 in the base cases.
        ''' Because setValue treats Nothing as deletion, a failed conversion removes the existing
        ''' value and returns True. A Nothing or empty input array does the same.
        ''' </summary>
        Public Shared Function setBinaryValue(ByVal sRegistryPath As String, _
                                              ByVal sName As String, _
                                              ByVal arrsValue() As String, _
                                              ByVal objFormat As enumStringArrayFormatBinaryData) As Boolean
            Dim ubCounter As Integer
            Dim arrbyValue() As Byte = Nothing
            Dim iValue As Integer

            If Not arrsValue Is Nothing AndAlso _
                   arrsValue.Length > 0 Then
                ReDim arrbyValue(arrsValue.Length - 1)
                For ubCounter = 0 To arrsValue.Length - 1
                    Select Case objFormat
                        Case enumStringArrayFormatBinaryData.safbdASCII
                            Try
                                ' Only the first character of each element counts. Asc throws on
                                ' an empty string and CByte throws on codes above 255; both cases
                                ' land in the Catch.
                                arrbyValue(ubCounter) = CByte(Asc(arrsValue(ubCounter)))
                            Catch objExp As Exception
                                arrbyValue = Nothing
                                Exit For
                            End Try
                        Case enumStringArrayFormatBinaryData.safbdBinary
                            ' The Integer result is checked against 0..255 before CByte, so an
                            ' out-of-range number aborts without an exception.
                            iValue = daldatro.library.math.classMath.convertNumberingSystem(arrsValue(ubCounter), 2)
                            If iValue < 0 Then
                                arrbyValue = Nothing
                                Exit For
                            ElseIf iValue > 255 Then
                                arrbyValue = Nothing
                                Exit For
                            Else
                                arrbyValue(ubCounter) = CByte(iValue)
                            End If
                        Case enumStringArrayFormatBinaryData.safbdDecimal
                            Try
                                ' CInt parses and rounds, so "12.6" becomes 13, while "300"
                                ' overflows CByte and aborts the conversion.
                                arrbyValue(ubCounter) = CByte(CInt(arrsValue(ubCounter)))
                            Catch objExp As Exception
                                arrbyValue = Nothing
                                Exit For
                            End Try
                        Case enumStringArrayFormatBinaryData.safbdOctal
                            iValue = daldatro.library.math.classMath.convertNumberingSystem(arrsValue(ubCounter), 8)
                            If iValue < 0 Then
                                arrbyValue = Nothing
                                Exit For
                            ElseIf iValue > 255 Then
                                arrbyValue = Nothing
                                Exit For
                            Else
                                arrbyValue(ubCounter) = CByte(iValue)
                            End If
                        Case enumStringArrayFormatBinaryData.safbdHexadecimal
                            iValue = daldatro.library.math.classMath.convertNumberingSystem(arrsValue(ubCounter), 16)
                            If iValue < 0 Then
                                arrbyValue = Nothing
                                Exit For
                            ElseIf iValue > 255 Then
                                arrbyValue = Nothing
                                Exit For
                            Else
                                arrbyValue(ubCounter) = CByte(iValue)
                            End If
                    End Select
                Next ubCounter
            End If
            Return setValue(sRegistryPath, sName, arrbyValue, Microsoft.Win32.RegistryValueKind.Binary)
        End Function

#End Region

#Region "dword"

        ''' <summary>
        ''' The Integer is boxed as System.Int32, which setValue pairs with DWord.
        ''' </summary>
        Public Shared Function setDWordValue(ByVal sRegistryPath As String, _
                                             ByVal sName As String, _
                                             ByVal iValue As Integer) As Boolean
            Return setValue(sRegistryPath, sName, iValue, Microsoft.Win32.RegistryValueKind.DWord)
        End Function

#End Region

#End Region

        ''' <summary>
        ''' Opens the key writable without creating it. A missing key gives False and a missing
        ''' value gives True. A deleted value gives True only once a re-read finds it gone.
        ''' </summary>
        Public Shared Function deleteValue(ByVal sRegistryPath As String, ByVal sName As String) As Boolean
            Dim retValue As Boolean = False
            Dim objRegistryKey As Microsoft.Win32.RegistryKey

            objRegistryKey = classRegistry.openKey(sRegistryPath, True)
            If Not objRegistryKey Is Nothing Then
                If Not objRegistryKey.GetValue(sName) Is Nothing Then
                    objRegistryKey.DeleteValue(sName)
                    If objRegistryKey.GetValue(sName) Is Nothing Then retValue = True
                Else
                    retValue = True
                End If
            End If
            Return retValue
        End Function

#End Region

#Region "useful methods"

        ''' <summary>
        ''' Returns Nothing, not an empty array, when the key does not exist. existsKey opens and
        ''' closes the key, and the key is then opened a second time for the listing and left open.
        ''' </summary>
        Public Shared Function getSubKeyList(ByVal sRegistryPath As String) As String()
            Dim arrsRetValue() As String = Nothing

            If existsKey(sRegistryPath) Then
                arrsRetValue = openKey(sRegistryPath).GetSubKeyNames
            End If
            Return arrsRetValue
        End Function

        ''' <summary>
        ''' Uses the same two-step open as getSubKeyList and also returns Nothing for a missing key.
        ''' </summary>
        Public Shared Function getValueList(ByVal sRegistryPath As String) As String()
            Dim retValue() As String = Nothing

            If existsKey(sRegistryPath) Then
                retValue = classRegistry.openKey(sRegistryPath).GetValueNames
            End If
            Return retValue
        End Function

#End Region

#Region "public enums"

        ''' <summary>
        ''' Formats for the single-string binary overloads. Its numbering must stay equal to
        ''' enumStringArrayFormatBinaryData, because setBinaryValue casts one enum to the other.
        ''' </summary>
        Public Enum enumStringFormatBinaryData As Integer
            sfbdASCII = 1
            sfbdBinary = 2
            sfbdDecimal = 3
            sfbdOctal = 4
            sfbdHexadecimal = 5
        End Enum

        ''' <summary>
        ''' Array counterpart of enumStringFormatBinaryData, with the same values 1 to 5.
        ''' </summary>
        Public Enum enumStringArrayFormatBinaryData As Integer
            safbdASCII = 1
            safbdBinary = 2
            safbdDecimal = 3
            safbdOctal = 4
            safbdHexadecimal = 5
        End Enum

#End Region

    End Class

End Namespace
