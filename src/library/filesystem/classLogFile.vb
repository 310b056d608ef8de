#Region "Option Statements"

Option Strict On
Option Explicit On
Option Infer Off

#End Region

#Region "Imports statements"

Imports daldatro.library.application
Imports daldatro.library.application.classAssemblyAttributeInfo

#End Region

Namespace library.filesystem

    '@Description("Reading and writing of text files.") _
    '@BetaClass("0") _
    '@ModuleType("public") _
    Public Class classLogFile

#Region "Constants"

        ''' <summary>
        ''' reset writes this into the header line as "1.0".
        ''' </summary>
        Const constFileVersion As Integer = 1

        '@Description("Logfile layouts") _
        '@ModuleType("public") _
        Public Enum enumLogFileLineStyles As Integer
            lfltSimpleLine = 0
            lfltLineWithSpaceBefore = 1
            lfltLineWithSpaceAfterThat = 2
            lfltLineWithSpaceBeforeAndAfterThat = 3
            lfltLineWithTwoSpacesBefore = 4
            lfltLineWithTwoSpaceBeforeAndOneSpaceAfterThat = 5
        End Enum

        '@Description("Logfile types") _
        '@ModuleType("public") _
        Public Enum enumLogFileTypes As Integer
            lftOnlyOneFile = 0
            lftYearlyFile = 1
            lftMonthlyFile = 2
            ''' <summary>
            ''' Values are compared for equality in generateFilepositionAutomatically, so a combined
            ''' value such as 3 gets a name with no date part, like lftOnlyOneFile.
            ''' </summary>
            lftDailyFile = 4
        End Enum

#End Region

#Region "Variables"

        ''' <summary>
        ''' Only one naming mode applies. A full file position wins over base path plus filename,
        ''' which wins over a name built automatically from the log file type.
        ''' </summary>
        Private _sFPgenerationFileposition As String = Nothing
        Private _sFPgenerationBasePath As String = Nothing
        Private _sFPgenerationFilename As String = Nothing
        Private _byFPgenerationLogFileType As enumLogFileTypes = enumLogFileTypes.lftOnlyOneFile

        Private _objTextfile As classTextFile
        Private _objEncoding As System.Text.Encoding

#End Region

#Region "Constructor"

        '@Description("Constructor") _
        '@FunctionType("constructor") _
        '@IsOverloaded("1") _
        Public Sub New(objEncoding As System.Text.Encoding, sFileposition As String)

            ' set file object attributes
            _objEncoding = objEncoding
            _sFPgenerationFileposition = sFileposition

            ' generate file-information automatical...
            generateFilepositionAutomatically()
        End Sub

        '@Description("Constructor") _
        '@FunctionType("constructor") _
        '@IsOverloaded("2") _
        Public Sub New(objEncoding As System.Text.Encoding, sBasePath As String, sFilename As String)

            ' set file object attributes
            _objEncoding = objEncoding
            _sFPgenerationBasePath = sBasePath
            _sFPgenerationFilename = sFilename

            ' generate file-information automatical...
            generateFilepositionAutomatically()
        End Sub

        '@Description("Constructor") _
        '@FunctionType("constructor") _
        '@IsOverloaded("3") _
        Public Sub New(objEncoding As System.Text.Encoding, byLogFileType As enumLogFileTypes, Optional sBasePath As String = Nothing)

            ' set file object attributes
            _objEncoding = objEncoding
            _sFPgenerationBasePath = sBasePath
            _byFPgenerationLogFileType = byLogFileType

            ' generate file-information automatical...
            generateFilepositionAutomatically()
        End Sub

        '@Description("Constructor") _
        '@FunctionType("constructor") _
        '@IsOverloaded("1") _
        Public Sub New(sFileposition As String)
            Me.New(System.Text.Encoding.UTF8, sFileposition)
        End Sub

        '@Description("Constructor") _
        '@FunctionType("constructor") _
        '@IsOverloaded("2") _
        Public Sub New(sBasePath As String, sFilename As String)
            Me.New(System.Text.Encoding.UTF8, sBasePath, sFilename)
        End Sub

        '@Description("Constructor") _
        '@FunctionType("constructor") _
        '@IsOverloaded("3") _
        Public Sub New(byLogFileType As enumLogFileTypes, Optional sBasePath As String = Nothing)
            Me.New(System.Text.Encoding.UTF8, byLogFileType, sBasePath)
        End Sub

#End Region

#Region "Destructor"
#End Region

#Region "Private subs"

        '@Description("Generates filename, basepath and filepath by intern components") _
        '@FunctionType("private") _
        '@IsOverloaded("0") _
        Private Sub generateFilepositionAutomatically()

            ' This runs before every read, write and property access, so a dated name is rebuilt
            ' each time. A daily log moves to the new day's file at the first call after midnight,
            ' without needing a new instance.
            If _sFPgenerationFileposition IsNot Nothing Then

                ' flie object constructed only by file position?
                _objTextfile = New classTextFile(_objEncoding, _sFPgenerationFileposition)

            ElseIf _sFPgenerationFilename IsNot Nothing Then

                ' The resolved application path is stored back in the field, so later calls reuse
                ' it.
                If _sFPgenerationBasePath Is Nothing Then

                    ' use the application basepath
                    _sFPgenerationBasePath = getAppPath(Nothing)
                End If

                ' flie object constructed not only by file position?
                _objTextfile = New classTextFile(_objEncoding, _sFPgenerationBasePath, _sFPgenerationFilename)

            Else

                ' set basepath
                If _sFPgenerationBasePath Is Nothing Then

                    ' use the application basepath
                    _sFPgenerationBasePath = getAppPath(Nothing)
                End If

                ' set the file name
                Dim sFilename As String
                ' The name is the application title, then "_" and a date part in yyyy (yearly),
                ' yyyyMM (monthly) or yyyyMMdd (daily) format, then ".log". lftOnlyOneFile gets no
                ' date part.
                sFilename = getTitle(Nothing)
                If _byFPgenerationLogFileType = enumLogFileTypes.lftYearlyFile Then

                    ' set yearly time related log file
                    sFilename = sFilename & "_" & Format(Now, "yyyy")

                ElseIf _byFPgenerationLogFileType = enumLogFileTypes.lftMonthlyFile Then

                    ' set monthly time related log file
                    sFilename = sFilename & "_" & Format(Now, "yyyyMM")

                ElseIf _byFPgenerationLogFileType = enumLogFileTypes.lftDailyFile Then

                    ' set daily time related log file
                    sFilename = sFilename & "_" & Format(Now, "yyyyMMdd")
                End If

                ' set extention
                sFilename = sFilename & ".log"

                ' set file object attributes
                _objTextfile = New classTextFile(_objEncoding, _sFPgenerationBasePath, sFilename)
            End If
        End Sub

#End Region

#Region "Public subs"

        '@Description("") _
        '@FunctionType("public") _
        '@IsOverloaded("2") _
        Public Function readFileContent(ByRef arrsFileContent() As String) As Byte

            ' set file object attributes
            generateFilepositionAutomatically()

            ' Result codes come from classTextFile: 0 when read, and 254 when the file is missing
            ' or an IOException occurs.
            readFileContent = _objTextfile.readFileContent(arrsFileContent)
        End Function

        '@Description("") _
        '@FunctionType("public") _
        '@IsOverloaded("3") _
        Public Function readFileContent(ByRef sFileContent As String) As Byte

            ' set file object attributes
            generateFilepositionAutomatically()

            readFileContent = _objTextfile.readFileContent(sFileContent)
        End Function

        '@Description("Deletes the file") _
        '@FunctionType("public") _
        '@IsOverloaded("0") _
        Public Sub delete()

            ' set file object attributes
            generateFilepositionAutomatically()

            ' Deletes only the file for the current name; for dated logs that is the current
            ' period's file.
            _objTextfile.deleteFile()
        End Sub

        '@Description("Resets log file by deleted and create it new.") _
        '@FunctionType("public") _
        '@IsOverloaded("0") _
        Public Function reset() As Byte

            ' set file object attributes
            generateFilepositionAutomatically()

            ' Replaces the whole file with a single header line. Format(1, "0.0") gives "1,0"
            ' under cultures with a decimal comma, and the Replace turns it into "1.0" everywhere.
            Dim sFileContent As String

            ' get file content
            sFileContent = "{logfile " & Format(constFileVersion, "0.0").Replace(",", ".") & " <" & getCopyright(Nothing) & ">}" & vbNewLine
            ' 0 when written, 254 on failure.
            reset = _objTextfile.writeFileContent(sFileContent)
        End Function

        '@Description("Add a line to the existing line infos.") _
        '@FunctionType("public") _
        '@IsOverloaded("0") _
        Public Function addLine(byPriority As Byte, sMessage As String, Optional byLevel As Byte = 1, Optional iLineStyle As enumLogFileLineStyles = enumLogFileLineStyles.lfltSimpleLine) As Byte

            Dim byReturnValue As Byte

            ' set file object attributes
            generateFilepositionAutomatically()

            ' reset log file if it not exists
            byReturnValue = 0
            ' ExistsFile refreshes from disk, so a log deleted in the meantime is recreated with
            ' its header before the line is added.
            If Not _objTextfile.ExistsFile Then

                ' recreate log file
                byReturnValue = reset()
            End If

            ' The line is appended only when the file already existed or the header write returned
            ' 0.
            If byReturnValue = 0 Then

                Dim i As Byte
                Dim sTmp As String

                ' checks line type
                sTmp = ""
                ' Styles 1 and 3 put one blank line before the entry, and styles 4 and 5 put two.
                ' Or does not short-circuit, but both sides are plain comparisons.
                If iLineStyle = enumLogFileLineStyles.lfltLineWithSpaceBefore Or iLineStyle = enumLogFileLineStyles.lfltLineWithSpaceBeforeAndAfterThat Then

                    sTmp = sTmp & vbNewLine

                ElseIf iLineStyle = enumLogFileLineStyles.lfltLineWithTwoSpacesBefore Or iLineStyle = enumLogFileLineStyles.lfltLineWithTwoSpaceBeforeAndOneSpaceAfterThat Then

                    sTmp = sTmp & vbNewLine & vbNewLine
                End If

                ' add ident-code
                If byLevel > 1 Then

                    ' Levels above 1 get one dash per extra level: level 2 gives "-> text" and
                    ' level 3 gives "--> text". Levels 0 and 1 get no prefix.
                    sMessage = "> " & sMessage
                    For i = 2 To byLevel

                        sMessage = "-" & sMessage
                    Next
                End If

                ' get message
                sMessage = "(" & Format(Now, "dd.MM.yyyy HH:mm:ss") & ") [" & Format(byPriority, "00") & "] " & sMessage
                ' Each entry looks like "(dd.MM.yyyy HH:mm:ss) [07] text". Priority 7 is padded to
                ' "07", while three-digit priorities stay three digits.
                sTmp = sTmp & sMessage & vbNewLine

                ' checks line type
                If iLineStyle = enumLogFileLineStyles.lfltLineWithSpaceAfterThat Or iLineStyle = enumLogFileLineStyles.lfltLineWithSpaceBeforeAndAfterThat Or iLineStyle = enumLogFileLineStyles.lfltLineWithTwoSpaceBeforeAndOneSpaceAfterThat Then

                    ' This adds a second line break after the entry's own one, leaving a blank
                    ' line after it for styles 2, 3 and 5.
                    sTmp = sTmp & vbNewLine
                End If

                ' write into file
                byReturnValue = _objTextfile.addSimpleTextOnFile(sTmp)
            End If

            ' sets return value
            addLine = byReturnValue
        End Function

        '@Description("Gets file path.") _
        '@FunctionType("public") _
        '@IsOverloaded("0") _
        Public ReadOnly Property sPath() As String
            Get

                ' set file object attributes
                generateFilepositionAutomatically()

                ' Each property call reruns the name generation, so for dated logs the returned
                ' value follows the current date.
                sPath = _objTextfile.sPath
            End Get
        End Property

        '@Description("Gets file name.") _
        '@FunctionType("public") _
        '@IsOverloaded("0") _
        Public ReadOnly Property sFileName() As String
            Get

                ' set file object attributes
                generateFilepositionAutomatically()

                sFileName = _objTextfile.sFileName
            End Get
        End Property

        '@Description("Gets file extention.") _
        '@FunctionType("public") _
        '@IsOverloaded("0") _
        Public ReadOnly Property sFileExtention() As String
            Get

                ' set file object attributes
                generateFilepositionAutomatically()

                sFileExtention = _objTextfile.sFileExtention
            End Get
        End Property

        '@Description("Gets file position.") _
        '@FunctionType("public") _
        '@IsOverloaded("0") _
        Public ReadOnly Property sFilePosition() As String
            Get

                ' set file object attributes
                generateFilepositionAutomatically()

                sFilePosition = _objTextfile.sFilePosition
            End Get
        End Property

#End Region

    End Class
End Namespace
