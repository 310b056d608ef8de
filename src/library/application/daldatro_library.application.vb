Option Compare Text

Imports System.Text.RegularExpressions

#Region "Generell parameter analysis"
Namespace library.application
''' <summary>
''' Class for handling the parameters with which an application has been called
''' </summary>
Public MustInherit Class classParametersOfApplicationBase

#Region "Class internal variables"

    ''' <summary>
    ''' Dictionary for the options which can be handled in the correct call
    ''' </summary>
    Protected _dicsbHandlingOptions As Dictionary(Of String, Boolean)

    ''' <summary>
    ''' Stores the rules how the parameters must look for calling the application
    ''' </summary>
    Protected _dicssCheckRules As Dictionary(Of String, classCheckRule)
    Protected _sCurrentCheckRuleKey As String
    Protected objCurrentCheckRuleValue As classCheckRule

    ''' <summary>
    ''' Variable which stores the parameter string (e.g. gets filled with the parameter
    ''' string at class initializing)
    ''' </summary>
    Protected _sParameterString As String

    ''' <summary>
    ''' To store the application mode
    ''' </summary>
    Protected _objApplicationMode As enumApplicationModes

    ''' <summary>
    ''' To store the debug mode
    ''' </summary>
    Protected _objDebugMode As enumDebugModes

    ''' <summary>
    ''' Stores the command for the analysed call
    ''' </summary>
    Protected _sCommand As String
    Protected bCommandDirectDefined As Boolean

    ''' <summary>
    ''' Stores the options for the analysed call
    ''' </summary>
    Protected _dicssOptions As Dictionary(Of String, String)

#End Region

#Region "Internal class for storing check rule informations"

    ''' <summary>
    ''' Class wich contains check rule and number of options
    ''' </summary>
    Protected Class classCheckRule

        ''' <summary>
        ''' Private variable for rule pattern
        ''' </summary>
        Private _sRule As String

        ''' <summary>
        ''' Private variable to store option count
        ''' </summary>
        Private _byOptionCount As Byte

        ''' <summary>
        ''' Constructor which sets option count to 0
        ''' </summary>
        ''' <param name="sRule">The raw rule to analyse the parameter call</param>
        Public Sub New(ByVal sRule As String)
            _sRule = sRule
            _byOptionCount = 0
        End Sub

        ''' <summary>
        ''' Property for the rule string
        ''' </summary>
        ''' <value>The value to set the rule string to</value>
        ''' <returns>The rule string</returns>
        Public Property Rule() As String
            Get
                Return _sRule
            End Get
            Set(sRule As String)
                _sRule = sRule
            End Set
        End Property

        ''' <summary>
        ''' Property of the number of options for this rule
        ''' </summary>
        ''' <returns>The number of options</returns>
        Public ReadOnly Property OptionCount() As Byte
            Get
                Return _byOptionCount
            End Get
        End Property

        ''' <summary>
        ''' Sub to increment the number of options. Must be called after the rule attribute is set
        ''' </summary>
        Public Sub incrementOptionCount()
            If _byOptionCount < 255 Then
                _byOptionCount += 1
            End If
        End Sub
    End Class

#End Region

#Region "Constructor and its subfunctions"

    ''' <summary>
    ''' This class must be inherited. So constructor can not be Private
    ''' </summary>
    Public Sub New()
        initClassVariables()
        normalizePatterns()
        _sParameterString = getParameterString()

        If areGuilty() Then
            analyseParameters()
        End If
    End Sub

    ''' <summary>
    ''' Inits the class variables
    ''' </summary>
    Protected Overridable Sub initClassVariables()

        'Init dictionary _dicsbHandlingOptions
        _dicsbHandlingOptions = New Dictionary(Of String, Boolean)
        _dicsbHandlingOptions.Item("casesensitive") = False            'Look for upper and lower cases?
        _dicsbHandlingOptions.Item("noTestOrRealMode") = False            'Disable "test" and "real" modes?
        _dicsbHandlingOptions.Item("noDebugMode") = False            'Disable the "debug" mode?
        _dicsbHandlingOptions.Item("noDebugModeSimple") = False            'Disable the "debug=simple" mode?
        _dicsbHandlingOptions.Item("noDebugModeNormal") = False            'Disable the "debug=normal" mode?
        _dicsbHandlingOptions.Item("noDebugModeExtended") = False            'Disable the "debug=extended" mode?
        _dicsbHandlingOptions.Item("noDebugModeComplete") = False            'Disable the "debug=complete" mode?

        'Init dictionary _dicssCheckRules
        _dicssCheckRules = New Dictionary(Of String, classCheckRule)
        _dicssCheckRules.Add("(default)", New classCheckRule("<c> "))            'Default rule: Only command

        'Init other variables
        _objApplicationMode = enumApplicationModes.appmNormal
        _objDebugMode = enumDebugModes.debmNone
        _sCommand = Nothing
        bCommandDirectDefined = False

    End Sub

    ''' <summary>
    ''' normalize the check rules.
    ''' </summary>
    Protected Sub normalizePatterns()
        Dim sPattern As String
        Dim sRestPattern As String, objRegexMatch As Match
        Dim objRegexSearchOptions As RegexOptions = RegexOptions.None
        Dim dicssNewCheckRules As Dictionary(Of String, classCheckRule)
        Dim objCurrentDicElement As KeyValuePair(Of String, classCheckRule)
        Dim objCurrentRuleValue As classCheckRule
        Dim objCurrentNewRuleValue As classCheckRule

        'Determine the regex options for searching for pattern matching
        If Not _dicsbHandlingOptions("casesensitive") Then
            objRegexSearchOptions += RegexOptions.IgnoreCase
        End If

        'Now loop the check rules to analyse the patterns and normalize them into regex patterns
        dicssNewCheckRules = New Dictionary(Of String, classCheckRule)

        For Each objCurrentDicElement In _dicssCheckRules

            objCurrentRuleValue = objCurrentDicElement.Value

            'First check for white spaces between the check groups and remove them
            objCurrentRuleValue.Rule = Regex.Replace(objCurrentRuleValue.Rule, "\>[ ]+\<", "><")
            objCurrentRuleValue.Rule = Regex.Replace(objCurrentRuleValue.Rule, "\>[ ]*\|[ ]*\<", "|||")        'If somebody wants a "|" as characters in the pattern he needs to use "&lt;" instead of "|"

            'Now loop the check groups and translate them into regex (raw) patterns
            objCurrentNewRuleValue = New classCheckRule("")

            Do
                'Search for the first first check group in the pattern
                objRegexMatch = Regex.Match(objCurrentRuleValue.Rule, "^\<\[(?<type>[c|o])\](?<pattern>[^\>]+)\>(?<multiplier>[\*\+\?])?", objRegexSearchOptions)

                If objRegexMatch.Success Then

                    If objRegexMatch.Groups("type").Value.ToLower = "c" Then
                        'The found pattern is of type "c" which indicates that it contains the command name
                        sPattern = objRegexMatch.Groups("pattern").Value
                        objCurrentNewRuleValue.Rule &= "(?<command>" & sPattern & ")"            'Append the regex pattern as extracted command pattern

                        'Alternatively check for handling options test and real and expand the pattern matching
                        If Not _dicsbHandlingOptions("noTestOrRealMode") Then
                            sPattern = " (test|real)"
                            objCurrentNewRuleValue.Rule &= "(?<execmode2>" & sPattern & ")?"            'Append the option for "test" and "real" mode parameter to the command
                        End If
                    Else
                        'All other patterns indicate an option call
                        objCurrentNewRuleValue.incrementOptionCount()
                        sPattern = objRegexMatch.Groups("pattern").Value
                        sPattern = sPattern.Replace("|||", "|")        'Extract in-pattern "|" characters
                        sPattern = sPattern.Replace("&lt;", "<")        'Extract in-pattern "<" characters
                        sPattern = sPattern.Replace("&gt;", ">")        'Extract in-pattern ">" characters
                        objCurrentNewRuleValue.Rule &= "(?<option" & objCurrentNewRuleValue.OptionCount & ">" & sPattern & ")" & objRegexMatch.Groups("multiplier").Value        'Append the regex pattern as extracted option pattern
                    End If

                    'Remove the first check group from the pattern
                    objCurrentRuleValue.Rule = objCurrentRuleValue.Rule.Substring(objRegexMatch.Groups(0).Value.Length)

                End If

            Loop While objRegexMatch.Success

            'So all regex pattern generated (hopefully), no add the default option handling to the commands
            sRestPattern = ""
            If Not _dicsbHandlingOptions("noTestOrRealMode") Then
                sPattern = "-execmode=(test|real)"
                If objCurrentNewRuleValue.Rule.Length > 0 Then
                    sPattern = " " & sPattern
                Else
                    sPattern = "(^| )" & sPattern
                End If
                sRestPattern &= "|(?<execmode>" & sPattern & ")"
            End If
            If Not _dicsbHandlingOptions("noDebugMode") Then
                sPattern = "none"
                If Not _dicsbHandlingOptions("noDebugModeSimple") Then
                    sPattern &= "|simple"
                End If
                If Not _dicsbHandlingOptions("noDebugModeNormal") Then
                    sPattern &= "|normal"
                End If
                If Not _dicsbHandlingOptions("noDebugModeExtended") Then
                    sPattern &= "|extended"
                End If
                If Not _dicsbHandlingOptions("noDebugModeComplete") Then
                    sPattern &= "|complete"
                End If
                ' As the first parameter the option has no space before it
                sPattern = "-debug(=(" & sPattern & "))"
                If objCurrentNewRuleValue.Rule.Length > 0 Then
                    sPattern = " " & sPattern
                Else
                    sPattern = "(^| )" & sPattern
                End If
                sRestPattern &= "|(?<debugmode>" & sPattern & ")"
            End If
            sRestPattern = Regex.Replace(sRestPattern, "^\|", "")
            objCurrentNewRuleValue.Rule &= "(" & sRestPattern & ")*"

            'Now replace in all option patterns the options names and convert to regular capture groups
            objCurrentNewRuleValue.Rule = Regex.Replace(objCurrentNewRuleValue.Rule, "\{([^\}]+)\}", "?<$1>")

            'Add "start" and end marker
            objCurrentNewRuleValue.Rule = "^" & objCurrentNewRuleValue.Rule & "$"

            ' add rule to list
            dicssNewCheckRules.Add(objCurrentDicElement.Key, objCurrentNewRuleValue)

        Next

        'Write the new rules to the global dictionary
        _dicssCheckRules = dicssNewCheckRules

    End Sub

#End Region

    ''' <summary>
    ''' Loops the rules and test which rule applies for the given parameters
    ''' </summary>
    ''' <returns>True if one rule applies the parameters, false if not</returns>
    Protected Function areGuilty() As Boolean
        Dim bReturnValue As Boolean = False
        Dim objRegexMatchStyle As RegexOptions = RegexOptions.None
        Dim objCurrentDicElement As KeyValuePair(Of String, classCheckRule)

        If Not _dicsbHandlingOptions("casesensitive") Then objRegexMatchStyle += RegexOptions.IgnoreCase

        _sCurrentCheckRuleKey = Nothing
        objCurrentCheckRuleValue = Nothing

        For Each objCurrentDicElement In _dicssCheckRules
            If Regex.Match(_sParameterString, objCurrentDicElement.Value.Rule, objRegexMatchStyle).Success Then
                bReturnValue = True
                _sCurrentCheckRuleKey = objCurrentDicElement.Key
                objCurrentCheckRuleValue = objCurrentDicElement.Value
                Exit For
            End If
        Next

        Return bReturnValue

    End Function

    ''' <summary>
    ''' Analyse the parameters
    ''' </summary>
    Protected Overridable Sub analyseParameters()
        Dim iOptionNumber As Byte, sExecModeExpression As String
        Dim objRegexMatchStyle As RegexOptions = RegexOptions.None
        Dim objMatch As Match

        'Determine the regex options for searching for pattern matching
        If Not _dicsbHandlingOptions("casesensitive") Then
            objRegexMatchStyle += RegexOptions.IgnoreCase
        End If

        'Set the default application mode (someone can call on mode explicitely, so we assume that this is the default value, too)
        If _dicsbHandlingOptions("noTestOrRealMode") Then
            _objApplicationMode = enumApplicationModes.appmNormal
        Else
            _objApplicationMode = enumApplicationModes.appmRealMode
        End If

        'Set the default debug mode (someone can call on debugging explicitely, so we assume that this is the default value, too)
        _objDebugMode = enumDebugModes.debmNone

        'Look for the matching check rules
        objMatch = Regex.Match(_sParameterString, objCurrentCheckRuleValue.Rule, objRegexMatchStyle)

        If objMatch.Success Then

            'Get command
            If objMatch.Groups("command").Success Then
                _sCommand = _sCurrentCheckRuleKey
            End If

            'Get options
            With objMatch
                _dicssOptions = New Dictionary(Of String, String)
                For iOptionNumber = 1 To objCurrentCheckRuleValue.OptionCount
                    If .Groups("option" & iOptionNumber).Success Then
                        _dicssOptions.Add("option" & iOptionNumber, .Groups("option" & iOptionNumber).Value)
                    End If
                Next
            End With

            ' Get application mode
            If objMatch.Groups("execmode").Success Then
                sExecModeExpression = objMatch.Groups("execmode").Value
                If Regex.Match(sExecModeExpression, "^[ ]?-execmode=test$", objRegexMatchStyle).Success Then
                    _objApplicationMode = enumApplicationModes.appmTestMode
                ElseIf Regex.Match(sExecModeExpression, "^[ ]?-execmode=real$", objRegexMatchStyle).Success Then
                    _objApplicationMode = enumApplicationModes.appmRealMode
                End If
            End If
            If objMatch.Groups("execmode2").Success Then
                sExecModeExpression = objMatch.Groups("execmode2").Value
                If Regex.Match(sExecModeExpression, "^ test$", objRegexMatchStyle).Success Then
                    _objApplicationMode = enumApplicationModes.appmTestMode
                ElseIf Regex.Match(sExecModeExpression, "^ real$", objRegexMatchStyle).Success Then
                    _objApplicationMode = enumApplicationModes.appmRealMode
                End If
            End If

            ' Get debug mode
            If objMatch.Groups("debugmode").Success Then
                sExecModeExpression = objMatch.Groups("debugmode").Value
                If Regex.Match(sExecModeExpression, "^[ ]?-debug=none$", objRegexMatchStyle).Success Then
                    _objDebugMode = enumDebugModes.debmNone
                ElseIf Regex.Match(sExecModeExpression, "^[ ]?-debug=simple$", objRegexMatchStyle).Success Then
                    _objDebugMode = enumDebugModes.debmSimple
                ElseIf Regex.Match(sExecModeExpression, "^[ ]?-debug=normal$", objRegexMatchStyle).Success Then
                    _objDebugMode = enumDebugModes.debmNormal
                ElseIf Regex.Match(sExecModeExpression, "^[ ]?-debug=complete$", objRegexMatchStyle).Success Then
                    _objDebugMode = enumDebugModes.debmComplete
                ElseIf Regex.Match(sExecModeExpression, "^[ ]?-debug=extended$", objRegexMatchStyle).Success Then
                    _objDebugMode = enumDebugModes.debmExtended
                End If
            End If

        End If

    End Sub

#Region "Properties for getting the analysed data"

    ''' <summary>
    ''' Gets the command for the analysed parameter call
    ''' </summary>
    ''' <returns>The command name (or null if not defined)</returns>
    Public ReadOnly Property Command As String
        Get
            Dim sReturnValue As String = Nothing

            If _sCommand IsNot Nothing Then
                sReturnValue = _sCommand
            End If

            Return sReturnValue
        End Get
    End Property

    ''' <summary>
    ''' Returns if the defined command was directly defined by the parameters
    ''' </summary>
    ''' <returns>
    ''' True if the command was directly defined (e.g. a {command} name in check rule)
    ''' </returns>
    Public ReadOnly Property CommandDirectDefined As Boolean
        Get
            Return bCommandDirectDefined
        End Get
    End Property

    ''' <summary>
    ''' Gets the application mode
    ''' </summary>
    ''' <returns>The application mode</returns>
    Public ReadOnly Property ApplicationMode As enumApplicationModes
        Get
            Return _objApplicationMode
        End Get
    End Property

    ''' <summary>
    ''' Gets the debug mode
    ''' </summary>
    ''' <returns>The debug mode</returns>
    Public ReadOnly Property DebugMode As enumDebugModes
        Get
            Return _objDebugMode
        End Get
    End Property

#End Region

#Region "Generell static functions"

    ''' <summary>
    ''' Function which reads the command line parameter which where used when calling
    ''' the application. Is the same parameter string as Environment.GetCommandLineArgs(),
    ''' but directly usable as string.
    ''' </summary>
    ''' <returns>Returns the complete parameter string (not including the system call itself)</returns>
    Private Shared Function getParameterString() As String
        Dim sReturnValue As String
        Dim oColEnumerator As IEnumerator
        Dim iCount As Byte

        oColEnumerator = Environment.GetCommandLineArgs.GetEnumerator()
        sReturnValue = ""
        iCount = 0

        While oColEnumerator.MoveNext()
            iCount += 1
            If iCount > 2 Then
                sReturnValue &= " "
            End If
            If iCount > 1 Then
                sReturnValue &= oColEnumerator.Current
            End If
        End While

        Return sReturnValue
    End Function

    ''' <summary>
    ''' Function for checking the parameters against a pattern and check if the parameters fit the pattern
    ''' </summary>
    ''' <param name="sParameterString">The parameters to check</param>
    ''' <param name="sPattern">The pattern to check the parameters against</param>
    ''' <param name="bCaseSensitive">Upper and lower case sensitive</param>
    ''' <returns>True if match</returns>
    Private Shared Function checkParameters(sParameterString As String, sPattern As String, bCaseSensitive As Boolean) As Boolean
        Dim bReturnValue As Boolean = False, objRegexMatchStyle As RegexOptions = RegexOptions.None

        If Not bCaseSensitive Then objRegexMatchStyle = RegexOptions.IgnoreCase

        If Regex.Match(sParameterString, sPattern, objRegexMatchStyle).Success Then
            bReturnValue = True
        End If

        Return bReturnValue
    End Function

    ''' <summary>
    ''' Extract the parameter which contains the application mode (test or real)
    ''' </summary>
    ''' <param name="sParameterString">The complete parameter string (must be without the prog id)</param>
    ''' <param name="bCaseSensitive">Look for upper and lower cases?</param>
    ''' <returns>The application mode</returns>
    Private Shared Function extractApplicationMode(sParameterString As String, bCaseSensitive As Boolean) As enumApplicationModes
        Dim objReturnValue As enumApplicationModes = enumApplicationModes.appmRealMode, sCheckPattern As String

        'Check if the parameters defines a test mode
        sCheckPattern = "^test( |$)"
        If checkParameters(sParameterString, sCheckPattern, bCaseSensitive) Then
            objReturnValue = enumApplicationModes.appmTestMode
        Else

            sCheckPattern = "(^| )-execmode=test( |$)"
            If checkParameters(sParameterString, sCheckPattern, bCaseSensitive) Then
                objReturnValue = enumApplicationModes.appmTestMode
            Else

                'Check if the parameters defines a real mode
                sCheckPattern = "^real( |$)"
                If checkParameters(sParameterString, sCheckPattern, bCaseSensitive) Then
                    objReturnValue = enumApplicationModes.appmRealMode

                Else

                    sCheckPattern = "(^| )-execmode=real( |$)"
                    If checkParameters(sParameterString, sCheckPattern, bCaseSensitive) Then
                        objReturnValue = enumApplicationModes.appmRealMode

                    End If
                End If
            End If
        End If

        'Return the result
        Return objReturnValue
    End Function

    ''' <summary>
    ''' Extract the parameter which contains the debug mode
    ''' </summary>
    ''' <param name="sParameterString">The complete parameter string (must be without the prog id)</param>
    ''' <param name="bCaseSensitive">Look for upper and lower cases?</param>
    ''' <returns>The debug mode</returns>
    Private Shared Function extractDebugMode(sParameterString As String, bCaseSensitive As Boolean) As enumDebugModes
        Dim objReturnValue As enumDebugModes = enumDebugModes.debmNone, sCheckPattern As String

        'Check if the parameters defines a debug mode
        sCheckPattern = "(^| )-debug( |$)"
        If checkParameters(sParameterString, sCheckPattern, bCaseSensitive) Then
            objReturnValue = enumDebugModes.debmNormal
        Else

            sCheckPattern = "(^| )-debug=simple( |$)"
            If checkParameters(sParameterString, sCheckPattern, bCaseSensitive) Then
                objReturnValue = enumDebugModes.debmSimple
            Else

                sCheckPattern = "(^| )-debug=normal( |$)"
                If checkParameters(sParameterString, sCheckPattern, bCaseSensitive) Then
                    objReturnValue = enumDebugModes.debmNormal

                Else

                    sCheckPattern = "(^| )-debug=extended( |$)"
                    If checkParameters(sParameterString, sCheckPattern, bCaseSensitive) Then
                        objReturnValue = enumDebugModes.debmExtended

                    Else

                        sCheckPattern = "(^| )-debug=complete( |$)"
                        If checkParameters(sParameterString, sCheckPattern, bCaseSensitive) Then
                            objReturnValue = enumDebugModes.debmComplete

                        End If
                    End If
                End If
            End If
        End If

        'Return the result
        Return objReturnValue
    End Function

    ''' <summary>
    ''' Function which tries to find out which application mode was used to call the application
    ''' </summary>
    ''' <param name="bCaseSensitive">Default: false: Words must match only on small letters, true: if words are must match exactly</param>
    ''' <returns>Returns the application mode (test or real)</returns>
    Public Shared Function getApplicationMode(Optional bCaseSensitive As Boolean = False) As enumApplicationModes
        Return extractApplicationMode(getParameterString(), bCaseSensitive)
    End Function

    ''' <summary>
    ''' Function for setting a label with the info in which application mode the program is running
    ''' </summary>
    ''' <param name="lbLabel">The label object to set</param>
    ''' <param name="objApplicationMode">The application mode</param>
    Public Shared Sub setApplicationModeLabel(ByRef lbLabel As System.Windows.Forms.Label, Optional objApplicationMode As enumApplicationModes = CType(-1, enumApplicationModes))

        If objApplicationMode < 0 Then objApplicationMode = getApplicationMode(False)

        If objApplicationMode = enumApplicationModes.appmRealMode Then

            lbLabel.Visible = True
            lbLabel.ForeColor = Color.FromArgb(0, 80, 160, 80)
            lbLabel.Text = "RealMode".ToUpper

        ElseIf objApplicationMode = enumApplicationModes.appmTestMode Then

            lbLabel.Visible = True
            lbLabel.ForeColor = Color.FromArgb(0, 160, 80, 80)
            lbLabel.Text = "TestMode".ToUpper

        Else

            lbLabel.Visible = False

        End If

    End Sub

    Public Shared Sub setApplicationModeLabel(ByRef tsslbLabel As System.Windows.Forms.ToolStripLabel, Optional objApplicationMode As enumApplicationModes = CType(-1, enumApplicationModes))

        If objApplicationMode < 0 Then objApplicationMode = getApplicationMode(False)

        If objApplicationMode = enumApplicationModes.appmRealMode Then

            tsslbLabel.Visible = True
            tsslbLabel.ForeColor = Color.FromArgb(0, 60, 120, 60)
            tsslbLabel.Text = "RealMode".ToUpper

        ElseIf objApplicationMode = enumApplicationModes.appmTestMode Then

            tsslbLabel.Visible = True
            tsslbLabel.ForeColor = Color.FromArgb(0, 160, 80, 80)
            tsslbLabel.Text = "TestMode".ToUpper

        Else

            tsslbLabel.Visible = False

        End If

    End Sub

    ''' <summary>
    ''' Function which tries to find out which debug mode was used to call the application
    ''' </summary>
    ''' <param name="bCaseSensitive">Default: false: Words must match only on small letters, true: if words are must match exactly</param>
    ''' <returns>Returns the debug mode (none, simple, normal or extended; default: none)</returns>
    Public Shared Function getDebugMode(Optional bCaseSensitive As Boolean = False) As enumDebugModes
        Return extractDebugMode(getParameterString(), bCaseSensitive)
    End Function

#End Region

End Class
End Namespace
#End Region
