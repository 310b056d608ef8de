' Keeps a fixed-size ring log in the registry. Each slot is a string value named "entry" plus the
' zero-based slot number in hexadecimal, a "lastEntryID" value points at the newest slot, and a
' "header" value marks the log as initialized. addLine writes one slot past the newest and wraps
' through checkID so IDs stay between 1 and the slot count, and getLine maps a relative position
' back to a slot the same way. initLog either wipes the values or repairs them, then makes sure
' every slot exists. Option Compare Text makes every = and <> string test in this file
' case-insensitive. classWindows checks the OS family and verifies a password through LogonUserA
' or, on Win9x-based systems, WNetVerifyPasswordA.
Option Compare Text

Imports System.Runtime.InteropServices

Namespace library.windows
''' <summary>
''' Each instance is bound to one registry key and slot count and caches nothing, so every call
''' reads and writes the registry directly.
''' </summary>
Public Class classRegistryLog
#Region "Constants"
  Private Const constLogVersion As Integer = 1
  Private Const constSoftwarePathUser As String = "HKEY_CURRENT_USER\Software\daldatro"

  ''' <summary>
  ''' Reserved value names that initLog keeps; every other name under the key must parse as an entry
  ''' or it is deleted.
  ''' </summary>
  Private Const constPathLastEntryID As String = "lastEntryID"
  Private Const constPathHeader As String = "header"
  ''' <summary>
  ''' Digit count passed when a slot ID is written as a hexadecimal name or into lastEntryID.
  ''' </summary>
  Private Const constEntryValuesNecessaryDigits As Integer = 3
#End Region

#Region "Variables"
  ''' <summary>
  ''' Number of slots; valid slot IDs run from 1 to this value.
  ''' </summary>
  Private ushCountEntriesInLog As UShort
  ''' <summary>
  ''' Registry key holding the header, the pointer and all slot values.
  ''' </summary>
  Private sBaseRegistryPath As String
#End Region

#Region "Constructors"
  Public Sub New(ByVal sBaseRegistryPath As String, ByVal ushCountEntriesInLog As UShort)
    Me.sBaseRegistryPath = sBaseRegistryPath
    Me.ushCountEntriesInLog = ushCountEntriesInLog
  End Sub
  Public Sub New(ByVal ushCountEntriesInLog As UShort)
    ' Default location is HKEY_CURRENT_USER\Software\daldatro\<assembly title>\log.
    Me.New(constSoftwarePathUser & "\" & daldatro.library.application.classAssemblyAttributeInfo.getTitle(Nothing) & "\log", ushCountEntriesInLog)
  End Sub
#End Region

#Region "Private Methods"
  ''' <summary>
  ''' Wraps an ID into 1..slot count in place by adding or subtracting the slot count until neither
  ''' test fires; with 100 slots, 0 becomes 100 and 250 becomes 150 and then 50. The flag is False
  ''' after any adjustment, so the loop repeats only after a change.
  ''' </summary>
  Private Sub checkID(ByRef ushID As UShort)
    Dim bNotFinishedCheck As Boolean

    Do
      bNotFinishedCheck = True
      If ushID < 1 Then
        bNotFinishedCheck = False
        ushID = ushCountEntriesInLog + ushID
      ElseIf ushID > ushCountEntriesInLog Then
        bNotFinishedCheck = False
        ushID = ushID - ushCountEntriesInLog
      End If
    Loop While Not bNotFinishedCheck
  End Sub
  Private Function convertIDtoValueName(ByVal ushID As UShort) As String
    Return convertIDtoValueName(ushID, True)
  End Function
  ''' <summary>
  ''' The one-based ID minus 1 is converted from base 10 to base 16 with 3 digits requested and
  ''' appended to "entry". Passing False skips wrapping; initLog and getIDofLastEntry do this for
  ''' IDs they already hold in range or that lie above the slot count.
  ''' </summary>
  Private Function convertIDtoValueName(ByVal ushID As UShort, ByVal bPreventUnguiltyIDs As Boolean) As String
    If bPreventUnguiltyIDs Then checkID(ushID)
    Return "entry" & daldatro.library.math.classMath.convertNumberingSystem(ushID - 1, 10, 16, constEntryValuesNecessaryDigits)
  End Function
  Private Function convertValueNameToID(ByVal sValueName As String) As UShort
    Return convertValueNameToID(sValueName, True)
  End Function
  ''' <summary>
  ''' Reverse of convertIDtoValueName: a name of 6 or more characters beginning with "entry" in any
  ''' case has its hex tail converted to decimal and raised by 1. Other names, a result starting
  ''' with "ERR:" or a failing conversion yield 0, which callers treat as "not an entry". With the
  ''' flag set, IDs above the slot count also become 0 instead of wrapping.
  ''' </summary>
  Private Function convertValueNameToID(ByVal sValueName As String, ByVal bPreventUnguiltyIDs As Boolean) As UShort
    Dim sHex As String
    Dim ushID As UShort

    If sValueName.Length >= 6 Then
      sValueName = sValueName.Trim
      sValueName = sValueName.ToLower
      'Is the value name an entry?
      If sValueName.Substring(0, 5) = "entry" Then
        sHex = daldatro.library.math.classMath.convertNumberingSystem(sValueName.Substring(5), 16, 10, 4)
        If sHex.Substring(0, 4) <> "ERR:" Then
          Try
            ushID = CUShort(sHex)
            ushID = ushID + 1
          Catch ex As Exception
            ushID = 0
          End Try
        End If
      End If
    End If
    If bPreventUnguiltyIDs Then
      If ushID > ushCountEntriesInLog Then ushID = 0
    End If
    Return ushID
  End Function
  Private Function getIDofLastEntry() As UShort
    Return getIDofLastEntry(True)
  End Function
  ''' <summary>
  ''' Reads lastEntryID, then walks backwards from it to the newest slot that exists and is not
  ''' empty, wrapping below 1 at the slot count (flag set) or at the highest entry ID present (flag
  ''' clear). A missing or unparseable pointer, one above the slot count with the flag set, or a
  ''' ring with no filled slot returns the slot count, so the next addLine writes slot 1.
  ''' </summary>
  Private Function getIDofLastEntry(ByVal bPreventUnguiltyIDs As Boolean) As UShort
    Dim ushIDresult As UShort = ushCountEntriesInLog
    Dim sIDinHex As String
    Dim i As Integer
    Dim ushPos As UShort
    Dim bNotFinishedCheck As Boolean
    Dim ushTemp As UShort = 0

    'First way to get the latest id:
    sIDinHex = classRegistry.getStringValue(sBaseRegistryPath, constPathLastEntryID)
    ' The pointer is stored zero-based in hex; converting it to decimal and adding 1 gives the
    ' one-based ID, and any failure leaves 0.
    sIDinHex = daldatro.library.math.classMath.convertNumberingSystem(sIDinHex, 16, 10, 4)
    If sIDinHex.Substring(0, 4) <> "ERR:" Then
      Try
        ushTemp = CUShort(sIDinHex)
        ushTemp = ushTemp + 1
      Catch ex As Exception
        ushTemp = 0
      End Try
    End If

    'Check Temp
    If ushTemp > 0 Then
      If bPreventUnguiltyIDs Then
        If ushTemp > ushCountEntriesInLog Then ushTemp = 0
      End If
      If ushTemp > 0 Then
        Dim iID As Integer
        Dim iUnguiltyPos As Integer
        Dim ushMaxID As UShort

        iID = ushTemp

        If bPreventUnguiltyIDs Then
          ' Lower bound of the walk: the loop stops before i reaches it, so exactly one ring's
          ' worth of positions is tried. Example with 100 slots and a stored ID of 5: slots 5 down
          ' to 1, then 100 down to 6.
          iUnguiltyPos = iID - ushCountEntriesInLog
        Else
          ushMaxID = getMaxIDofEntry(False)
          iUnguiltyPos = iID - ushMaxID
        End If

        i = iID
        Do
          bNotFinishedCheck = True

          ' Non-positive positions wrap to the end of the ring, e.g. i = 0 with 100 slots checks
          ' slot 100.
          If i <= 0 Then
            If bPreventUnguiltyIDs Then
              ushPos = i + ushCountEntriesInLog
            Else
              ushPos = i + ushMaxID
            End If
          Else
            ushPos = i
          End If

          If Not classRegistry.existsValue(sBaseRegistryPath, convertIDtoValueName(ushPos, False)) Then
            bNotFinishedCheck = False
          End If

          If classRegistry.getStringValue(sBaseRegistryPath, convertIDtoValueName(ushPos, False)) = "" Then
            bNotFinishedCheck = False
          End If

          If Not bNotFinishedCheck Then i -= 1 'Decrement
        Loop While i > iUnguiltyPos And Not bNotFinishedCheck
        ' ushPos is the slot of the last test, which is the filled one when the flag says found.
        If bNotFinishedCheck Then
          ushIDresult = ushPos
        Else
          ushIDresult = 0
        End If
      End If
    End If

    If ushIDresult > 0 Then
      Return ushIDresult
    Else
      Return ushCountEntriesInLog
    End If
  End Function
  ''' <summary>
  ''' Wraps first, then stores the ID zero-based in hex, the form getIDofLastEntry reads back.
  ''' </summary>
  Private Sub setIDofLastEntry(ByVal ushID As UShort)
    Dim sIDinHex As String

    checkID(ushID)
    If ushID > 0 Then
      sIDinHex = daldatro.library.math.classMath.convertNumberingSystem(ushID - 1, 10, 16, constEntryValuesNecessaryDigits)
      classRegistry.setStringValue(sBaseRegistryPath, constPathLastEntryID, sIDinHex)
    End If
  End Sub
  Private Function getMaxIDofEntry() As UShort
    Return getMaxIDofEntry(True)
  End Function
  ''' <summary>
  ''' Highest ID among all entry names, parsed without the cap so leftovers above the slot count are
  ''' seen; header, lastEntryID and unparseable names count as 0. With the flag set, a maximum above
  ''' the slot count is reported as 0 rather than capped.
  ''' </summary>
  Private Function getMaxIDofEntry(ByVal bPreventUnguiltyIDs As Boolean) As UShort
    Dim ushMaxID As UShort = 0
    Dim i As Integer
    Dim sValueList() As String = classRegistry.getValueList(sBaseRegistryPath)
    Dim ushTemp As UShort

    If sValueList IsNot Nothing Then
      ushMaxID = 0
      For i = 0 To sValueList.Length - 1
        ushTemp = convertValueNameToID(sValueList(i), False)
        If ushMaxID < ushTemp Then
          ushMaxID = ushTemp
        End If
      Next i
    End If

    If bPreventUnguiltyIDs Then
      If ushMaxID > ushCountEntriesInLog Then ushMaxID = 0
    End If

    Return ushMaxID
  End Function
#End Region

#Region "Public Methods"
  Public Function existsBasePath() As Boolean
    Dim bExists As Boolean = False

    If classRegistry.existsKey(sBaseRegistryPath) Then
      bExists = True
    End If
    Return bExists
  End Function
  Public Sub initLog()
    initLog(False)
  End Sub
  ''' <summary>
  ''' Creates the key if needed and removes its subkeys. With bResetData every value goes and the
  ''' pointer is set to the slot count, so the first added line lands in slot 1. Otherwise values
  ''' are repaired in order: trim names, normalize spellings, drop non-entries, collect filled slots
  ''' newest first, move them to consecutive slots ending at the newest, and drop entries outside
  ''' the slot range. In both cases every slot is finally created with an empty string if absent.
  ''' </summary>
  Private Sub initLog(ByVal bResetData As Boolean)
    Dim i As Integer
    Dim sSubKey() As String
    Dim sValue() As String
    Dim ushID As UShort
    Dim iID As Integer
    Dim sKeyName As String
    Dim sTemp As String
    Dim ushOldID As UShort
    Dim ushMaxID As UShort
    Dim j As Integer
    Dim iPos As Integer
    Dim iUnguiltyPos As Integer
    Dim bFound As Boolean
    Dim bNotFinishedCheck As Boolean
    ' IDs of filled slots found by the backward walk, newest first, at most one per slot.
    Dim aExistingValueKeys(ushCountEntriesInLog - 1) As UShort
    Dim ushCount As UShort

    Dim ushIDofLastEntry As UShort

    If Not existsBasePath() Then
      classRegistry.createKey(sBaseRegistryPath)
    End If

    If existsBasePath() Then
      sSubKey = classRegistry.getSubKeyList(sBaseRegistryPath)
      If sSubKey IsNot Nothing Then
        For i = 0 To sSubKey.Length - 1
          classRegistry.deleteKey(sBaseRegistryPath & "/" & sSubKey(i))
        Next i
      End If

      If bResetData Then
        sValue = classRegistry.getValueList(sBaseRegistryPath)

        If sValue IsNot Nothing Then
          For i = 0 To sValue.Length - 1
            classRegistry.deleteValue(sBaseRegistryPath, sValue(i))
          Next i
        End If

        setIDofLastEntry(ushCountEntriesInLog)
      Else
        sValue = classRegistry.getValueList(sBaseRegistryPath)
        If sValue IsNot Nothing Then

          'Verify valuenames. Do they have spaces before or after the characters? If they have them, delete them.
          For i = 0 To sValue.Length - 1
            ' Copy under the trimmed name before deleting the padded one, and update the list so
            ' the later passes see the new name.
            If sValue(i).Trim <> sValue(i) Then
              classRegistry.setStringValue(sBaseRegistryPath, sValue(i).Trim, classRegistry.getStringValue(sBaseRegistryPath, sValue(i)))
              classRegistry.deleteValue(sBaseRegistryPath, sValue(i))
              sValue(i) = sValue(i).Trim
            End If
          Next i

          'Correct Keynames
          For i = 0 To sValue.Length - 1
            sKeyName = ""
            ' header and lastEntryID match here in any letter case and are re-spelled exactly;
            ' entry names are rebuilt from their parsed ID, which normalizes case and hex digits.
            If sValue(i) = constPathHeader Then
              sKeyName = constPathHeader
            ElseIf sValue(i) = constPathLastEntryID Then
              sKeyName = constPathLastEntryID
            ElseIf sValue(i).Length > 6 Then
              If sValue(i).Substring(0, 5) = "entry" Then
                ushID = convertValueNameToID(sValue(i), False)

                sKeyName = convertIDtoValueName(ushID, False)
              End If
            End If

            If sKeyName <> "" Then
              ' Equals compares exactly, unlike = under Option Compare Text, so a name differing
              ' only in case is still rewritten. The old value is deleted before the new name is
              ' written, so such a rename does not remove what it just wrote.
              If Not sValue(i).Equals(sKeyName) Then
                sTemp = classRegistry.getStringValue(sBaseRegistryPath, sValue(i))
                classRegistry.deleteValue(sBaseRegistryPath, sValue(i))
                classRegistry.setStringValue(sBaseRegistryPath, sKeyName, sTemp)
                sValue(i) = sKeyName
              End If
            End If
          Next i

          'No entries besides constPath* may exist without a proper format.
          For i = 0 To sValue.Length - 1
            If sValue(i) <> constPathHeader Then 'No header
              If sValue(i) <> constPathLastEntryID Then 'No lastEntry
                ' Uncapped parse, so entries above the slot count survive this pass and can still
                ' be collected below.
                ushID = convertValueNameToID(sValue(i), False)

                If ushID = 0 Then classRegistry.deleteValue(sBaseRegistryPath, sValue(i))
              End If
            End If
          Next i

          'Get the last ID
          ushIDofLastEntry = getIDofLastEntry(True)

          'Try to select all valid values before the lastEntryID and those entries with lower values.
          ushCount = 0
          ' The walk wraps at the highest entry ID present rather than at the slot count, so
          ' filled slots from a larger log are still collected.
          ushMaxID = getMaxIDofEntry(False)

          ' Example: 3 slots, filled slots 1 to 5 and newest slot 2 give a bound of 2 - 5 = -3;
          ' positions 2, 1, 0 map to slots 2, 1, 5, and collection stops after three.
          iUnguiltyPos = CInt(ushIDofLastEntry) - ushMaxID
          iPos = ushIDofLastEntry
          Do
            bNotFinishedCheck = True

            If iPos <= 0 Then
              ushOldID = iPos + ushMaxID
            Else
              ushOldID = iPos
            End If

            If Not classRegistry.existsValue(sBaseRegistryPath, convertIDtoValueName(ushOldID, False)) Then
              bNotFinishedCheck = False
            End If

            If classRegistry.getStringValue(sBaseRegistryPath, convertIDtoValueName(ushOldID, False)) = "" Then
              bNotFinishedCheck = False
            End If

            If bNotFinishedCheck Then
              If ushCount < ushCountEntriesInLog Then
                aExistingValueKeys(ushCount) = ushOldID
                ushCount += 1
              End If
            End If

            iPos -= 1
          Loop Until iPos <= iUnguiltyPos Or ushCount >= ushCountEntriesInLog

          'Update last entry id
          ushIDofLastEntry = getIDofLastEntry()

          ' The i-th newest entry belongs at the newest ID minus i, wrapped at the slot count.
          ' Misplaced entries are first parked under an "x"-prefixed name and only moved to their
          ' target in the next loop, so no move overwrites a slot whose content has not been
          ' parked yet. In the example above slot 5 goes to slot 3 while slots 2 and 1 stay.
          For i = 0 To aExistingValueKeys.Length - 1
            'Determine the id with start into the past
            iID = ushIDofLastEntry - i

            If iID <= 0 Then iID += ushCountEntriesInLog

            If aExistingValueKeys(i) <> iID Then
              sTemp = classRegistry.getStringValue(sBaseRegistryPath, convertIDtoValueName(aExistingValueKeys(i), False))
              classRegistry.setStringValue(sBaseRegistryPath, "x" & convertIDtoValueName(iID, False), sTemp)
              classRegistry.deleteValue(sBaseRegistryPath, convertIDtoValueName(aExistingValueKeys(i), False))
            End If
          Next i

          ' Second phase: each parked value is copied to its target slot and the parked name
          ' removed.
          For i = 0 To aExistingValueKeys.Length - 1
            'Determine the id with start into the past
            iID = ushIDofLastEntry - i

            If iID <= 0 Then iID += ushCountEntriesInLog

            If classRegistry.existsValue(sBaseRegistryPath, "x" & convertIDtoValueName(iID, False)) Then
              sTemp = classRegistry.getStringValue(sBaseRegistryPath, "x" & convertIDtoValueName(iID, False))
              classRegistry.setStringValue(sBaseRegistryPath, convertIDtoValueName(iID, False), sTemp)
              classRegistry.deleteValue(sBaseRegistryPath, "x" & convertIDtoValueName(iID, False))
            End If
          Next i

          ' Rewrites the pointer in its canonical hex form.
          setIDofLastEntry(ushIDofLastEntry)

          'Delete unguilty entries
          For i = 0 To sValue.Length - 1
            If sValue(i) <> constPathHeader Then
              If sValue(i) <> constPathLastEntryID Then
                ' Capped parse: IDs above the slot count come back as 0 and are deleted.
                ushID = convertValueNameToID(sValue(i))
                If ushID = 0 Then
                  classRegistry.deleteValue(sBaseRegistryPath, sValue(i))
                Else
                  ' Otherwise the entry stays only if its ID is one of the slot IDs counted back
                  ' from the newest, wrapping below 1.
                  bFound = False
                  For j = 0 To aExistingValueKeys.Length - 1
                    iID = ushIDofLastEntry - j

                    If iID <= 0 Then iID += ushCountEntriesInLog

                    If ushID = iID Then
                      bFound = True
                      Exit For
                    End If
                  Next j
                  If Not bFound Then
                    classRegistry.deleteValue(sBaseRegistryPath, sValue(i))
                  End If
                End If
              End If
            End If
          Next i
        End If
      End If

      ' i runs from 0 and is wrapped by convertIDtoValueName, so 0 stands for the last slot; with
      ' 3 slots the IDs 3, 1 and 2 are ensured.
      For i = 0 To ushCountEntriesInLog - 1
        If Not classRegistry.existsValue(sBaseRegistryPath, convertIDtoValueName(i)) Then
          classRegistry.setStringValue(sBaseRegistryPath, convertIDtoValueName(i), "")
        End If
      Next i
    End If
  End Sub
  ''' <summary>
  ''' Also removes the header, so the next addLine resets the log.
  ''' </summary>
  Public Sub delete()
    initLog(True)
  End Sub
  ''' <summary>
  ''' Same as delete plus a new header, which addLine must find to skip its own reset.
  ''' </summary>
  Public Sub reset()
    initLog(True)
    setHeader()
  End Sub
  ''' <summary>
  ''' Stored as the number between angle brackets at the start of each line; getLineWithSpaces turns
  ''' it into line breaks before and/or after.
  ''' </summary>
  Public Enum enumRegistryLogLineStyles
    rlltSimpleLine = 0
    rlltLineWithSpaceBefore = 1
    rlltLineWithSpaceAfterThat = 2
    rlltLineWithSpaceBeforeAndAfterThat = 3
  End Enum
  ''' <summary>
  ''' Writes "&lt;style&gt; (dd.MM.yyyy HH:mm:ss) [priority] message". A log without a header is
  ''' reset first, which discards its lines. The line goes one slot past the newest, and the pointer
  ''' moves only after the write.
  ''' </summary>
  Public Function addLine(ByVal byPriority As Byte,
                          ByVal sMessage As String,
                          Optional ByVal byLevel As Byte = 1,
                          Optional ByVal iLineStyle As enumRegistryLogLineStyles = enumRegistryLogLineStyles.rlltSimpleLine) As Byte
    Dim i As Byte
    Dim j As Byte
    Dim sLine As String
    Dim ushID As UShort

    'First check the log.
    If getHeader() Is Nothing Then reset()

    If i = 0 Then
      sLine = ""

      sLine = "<" & iLineStyle & "> " & sLine

      'Create entry time
      If byLevel > 1 Then
        ' Levels above 1 get level-1 dashes before "> ", e.g. level 3 gives "--> message".
        sMessage = "> " & sMessage

        For j = 2 To byLevel
          sMessage = "-" & sMessage
        Next j
      End If

      ' Priority has at least two digits, e.g. 5 becomes "05".
      sMessage = "(" & Format(Now, "dd.MM.yyyy HH:mm:ss") & ") [" & Format(byPriority, "00") & "] " & sMessage

      sLine &= sMessage

      ' This may exceed the slot count; setLineInLog and setIDofLastEntry both wrap it, so after
      ' slot 100 of 100 the line goes to slot 1.
      ushID = getIDofLastEntry + 1

      setLineInLog(ushID, sLine)

      setIDofLastEntry(ushID)
    End If

    Return i
  End Function
  ''' <summary>
  ''' Positions are relative to the ring: 1 (and 0) is the oldest slot, the one after the newest,
  ''' and the slot count is the newest; negative values count back from the newest. Example with 100
  ''' slots and newest 5: 1 reads slot 6, 100 and -1 read slot 5, -2 reads slot 4. An empty slot
  ''' gives Nothing; otherwise the text after the style bracket is returned trimmed.
  ''' </summary>
  Public Function getLine(ByVal iVID As Integer,
                          ByRef iLineStyle As enumRegistryLogLineStyles) As String
    Dim ushID As UShort
    Dim sLine As String = Nothing
    Dim iPos As Integer
    Dim iPos2 As Integer

    ' Shifts non-positive positions by one so -1 lands on the newest slot and 0 on the oldest.
    If iVID <= 0 Then iVID += 1

    ' Wrapped within the slots before it is stored, as the sum may be below 1
    ushID = CUShort((getIDofLastEntry() + iVID - 1 + ushCountEntriesInLog) Mod ushCountEntriesInLog + 1)

    checkID(ushID)

    sLine = getLineInLog(ushID)
    If sLine IsNot Nothing Then
      iPos = sLine.IndexOf("<")
      If iPos >= 0 Then
        iPos2 = sLine.IndexOf(">", iPos + 1)
        If iPos2 >= 0 Then
          Try
            ' A non-numeric style falls back to a simple line; a line without the bracket pair is
            ' returned whole with iLineStyle unchanged.
            iLineStyle = CInt(sLine.Substring(iPos + 1, iPos2 - (iPos + 1)))
          Catch ex As Exception
            iLineStyle = enumRegistryLogLineStyles.rlltSimpleLine
          End Try
          sLine = sLine.Substring(iPos2 + 1)
          sLine = sLine.Trim
        End If
      End If
    End If

    Return sLine
  End Function
  Public Function getLine(ByVal iVID As Integer) As String
    ' The style comes back through a temporary copy and is dropped.
    Return getLine(iVID, enumRegistryLogLineStyles.rlltSimpleLine)
  End Function
  Public Function getLineWithSpaces(ByVal iVID As Integer) As String
    Dim sLine As String
    Dim iStyle As enumRegistryLogLineStyles = enumRegistryLogLineStyles.rlltSimpleLine

    sLine = getLine(iVID, iStyle)
    If sLine IsNot Nothing Then
      ' Styles 1 and 3 get a line break before, styles 2 and 3 one after.
      If iStyle = enumRegistryLogLineStyles.rlltLineWithSpaceBefore Or
        iStyle = enumRegistryLogLineStyles.rlltLineWithSpaceBeforeAndAfterThat Then

        sLine = vbNewLine & sLine
      End If

      If iStyle = enumRegistryLogLineStyles.rlltLineWithSpaceAfterThat Or
        iStyle = enumRegistryLogLineStyles.rlltLineWithSpaceBeforeAndAfterThat Then

        sLine &= vbNewLine
      End If
    End If

    Return sLine
  End Function
  ''' <summary>
  ''' Nothing when the header value is missing, which addLine takes as an uninitialized log.
  ''' </summary>
  Public Function getHeader() As String
    Dim sHeader As String = Nothing

    If classRegistry.existsValue(sBaseRegistryPath, constPathHeader) Then
      sHeader = classRegistry.getStringValue(sBaseRegistryPath, constPathHeader)
    End If

    Return sHeader
  End Function
#End Region

#Region "Private Methods"
  Private Sub setHeader()
    Dim sHeader As String

    ' Version 1 with one decimal; the comma replacement keeps "1.0" under cultures that format it
    ' as "1,0".
    sHeader = "{logfile " & Format(1, "0.0").Replace(",", ".") &
      " <" & daldatro.library.application.classAssemblyAttributeInfo.getCopyright(Nothing) & ">}"

    classRegistry.setStringValue(sBaseRegistryPath, constPathHeader, sHeader)
  End Sub
  ''' <summary>
  ''' Returns the slot count, not the number of filled slots.
  ''' </summary>
  Public Function countLines() As UShort
    Return ushCountEntriesInLog
  End Function
  ''' <summary>
  ''' Wraps the ID and returns Nothing for a missing or whitespace-only slot, so empty slots read as
  ''' absent.
  ''' </summary>
  Private Function getLineInLog(ByVal ushID As UShort) As String
    Dim sLine As String = Nothing

    checkID(ushID)

    If classRegistry.existsValue(sBaseRegistryPath, convertIDtoValueName(ushID)) Then
      sLine = classRegistry.getStringValue(sBaseRegistryPath, convertIDtoValueName(ushID))
      If sLine.Trim = "" Then sLine = Nothing
    End If

    Return sLine
  End Function
  ''' <summary>
  ''' Wraps the ID, so IDs past the slot count continue at the start of the ring.
  ''' </summary>
  Private Sub setLineInLog(ByVal ushID As UShort, ByVal sText As String)
    checkID(ushID)

    classRegistry.setStringValue(sBaseRegistryPath, convertIDtoValueName(ushID), sText)
  End Sub
#End Region
End Class
Public Class classWindows
#Region "Module constants"
  ''' <summary>
  ''' LogonUser arguments for the default logon provider and the network logon type.
  ''' </summary>
  Private Const WinLogon32_Provider_Default As Integer = &H0
  Private Const WinLogon32_LogOn_Network As Integer = &H3
#End Region

#Region "Module DLL functions"
  <DllImport("Kernel32", CharSet:=CharSet.Ansi, EntryPoint:="CloseHandle", ExactSpelling:=True, SetLastError:=True)>
  Private Shared Function CloseHandle(ByVal hObject As System.IntPtr) As System.Int32
  End Function

  <DllImport("advapi32.dll", CharSet:=CharSet.Ansi, EntryPoint:="LogonUserA", ExactSpelling:=True, SetLastError:=True)>
  Private Shared Function LogonUserA(ByVal lpszUsername As String,
            ByVal lpszDomain As String,
            ByVal lpszPassword As String,
            ByVal dwLogonType As System.Int32,
            ByVal dwLogonProvider As System.Int32,
            ByRef phToken As System.IntPtr) As System.Int32
  End Function

  <DllImport("mpr.dll", CharSet:=CharSet.Ansi, EntryPoint:="WNetVerifyPasswordA", ExactSpelling:=True, SetLastError:=True)>
  Private Shared Function WNetVerifyPasswordA(ByVal lpszPassword As String,
            ByRef pfMatch As System.Int32) As System.Int32
  End Function
#End Region

#Region "Public methods"
  Public Shared Function getUsername() As String
    Return System.Environment.UserName
  End Function
  Public Shared Function isSystemWin9xbased() As Boolean
    ' Win32Windows is the Win9x platform family.
    If System.Environment.OSVersion.Platform = PlatformID.Win32Windows Then
      Return True
    Else
      Return False
    End If
  End Function
  Public Shared Function isSystemWinNTbased() As Boolean
    If System.Environment.OSVersion.Platform = PlatformID.Win32NT Then
      Return True
    Else
      Return False
    End If
  End Function
  ''' <summary>
  ''' On NT-based systems a network logon is tried with user, domain and password, its token handle
  ''' is closed, and a nonzero result means the credentials were accepted. Elsewhere only the
  ''' password is checked with WNetVerifyPasswordA, and the result is True only when that call
  ''' returns 0 and reports a match; user name and domain are not used there.
  ''' </summary>
  Public Shared Function verifyWindowsLogin(ByVal sUsername As String,
                                            ByVal sPassword As String,
                                            Optional ByVal sDomain As String = "") As Boolean
    Dim lToken As System.IntPtr
    Dim lResult As System.Int32
    Dim iPasswordCorrect As System.Int32
    Dim bRetVal As Boolean

    If isSystemWinNTbased() Then
      lResult = LogonUserA(sUsername, sDomain, sPassword, WinLogon32_LogOn_Network, WinLogon32_Provider_Default, lToken)
      Call CloseHandle(lToken)

      If lResult Then
        bRetVal = True
      Else
        bRetVal = False
      End If
    Else
      lResult = WNetVerifyPasswordA(sPassword, iPasswordCorrect)

      If lResult = 0 Then
        bRetVal = iPasswordCorrect
      End If
    End If

    Return bRetVal
  End Function
#End Region
End Class
End Namespace
