Namespace library.application
''' <summary>
''' Version with a one-byte major and minor part (0 to 255) and a 32-bit revision and build.
''' Instances compare part by part in the order major, minor, revision, build.
''' </summary>
Public Class classProgramVersion
    Private _byMajorVersion As Byte
    Private _byMinorVersion As Byte
    Private _uintRevision As UInt32
    Private _uintBuild As UInt32

    Public Sub New(ByVal byMajorVersion As Byte, ByVal byMinorVersion As Byte, ByVal uintRevision As UInt32, ByVal uintBuild As UInt32)
        _byMajorVersion = byMajorVersion
        _byMinorVersion = byMinorVersion
        _uintRevision = uintRevision
        _uintBuild = uintBuild
    End Sub

    ''' <summary>
    ''' sVersionComplete must not be Nothing, because the split runs outside the Try and would
    ''' throw. A text that does not parse leaves the version at 0.0.0.0.
    ''' </summary>
    Public Sub New(ByVal sVersionComplete As String)
        convertVersionString(sVersionComplete, _byMajorVersion, _byMinorVersion, _uintRevision, _uintBuild)
    End Sub

    Private Shared Sub convertVersionString(ByVal sVersionComplete As String, ByRef byMajorVersion As Byte, ByRef byMinorVersion As Byte, ByRef uintRevision As UInt32, ByRef uintBuild As UInt32)
        Dim sVersions() As String

        'reset version numbers
        byMajorVersion = 0
        byMinorVersion = 0
        uintRevision = 0
        uintBuild = 0

        'split version numbers
        sVersions = sVersionComplete.Split(CChar("."))

        'check for allowed array length
        If sVersions.Length > 1 And sVersions.Length <= 4 Then
            Try
                If sVersions.Length >= 2 Then
                    'get major and minor version
                    byMajorVersion = CByte(sVersions(0))
                    byMinorVersion = CByte(sVersions(1))

                    ' With three parts the third is the Revision, as in a four-part text: "1.2.3"
                    ' becomes Major 1, Minor 2, Revision 3, Build 0.
                    If sVersions.Length = 3 Then
                        'lese, falls bekannt, die Revision- und Build-Nummer
                        uintRevision = CUInt(sVersions(2))

                    ElseIf sVersions.Length = 4 Then
                        'lese, falls bekannt, die Revision- und Build-Nummer
                        uintRevision = CUInt(sVersions(2))
                        uintBuild = CUInt(sVersions(3))
                    End If
                End If

            Catch
                byMajorVersion = 0
                byMinorVersion = 0
                uintRevision = 0
                uintBuild = 0
            End Try
        End If
    End Sub

    ''' <summary>
    ''' the number stands for the old DAO structure in VB
    ''' and represents a version structure until the first
    ''' dot.
    ''' higher versions than 5 are not liquid
    ''' </summary>
    Public ReadOnly Property MajorVersion() As Byte
        Get
            Return _byMajorVersion
        End Get
    End Property


    ''' <summary>
    ''' the number stands for the old DAO structure in VB
    ''' and represents a version structure after the first
    ''' dot.
    ''' higher versions than 5 are not liquid
    ''' </summary>
    Public ReadOnly Property MinorVersion() As Byte
        Get
            Return _byMinorVersion
        End Get
    End Property

    ''' <summary>
    ''' is used to indicate changes which belongs
    ''' together and want to conclude in a version
    ''' like bug fixing releases etc
    ''' </summary>
    Public ReadOnly Property Revision() As UInt32
        Get
            Return _uintRevision
        End Get
    End Property

    ''' <summary>
    ''' technical modifications which should used
    ''' in case management and controlling software versions
    ''' </summary>
    Public ReadOnly Property Build() As UInt32
        Get
            Return _uintBuild
        End Get
    End Property

    'overloading common operators
    Public Shared Operator >(ByVal objValue1 As classProgramVersion, ByVal objValue2 As classProgramVersion) As Boolean
        Dim bResult As Boolean = False

        If objValue1.MajorVersion > objValue2.MajorVersion Then
            'major version of first instance is higher than of the second instance
            bResult = True

        ElseIf objValue1.MajorVersion = objValue2.MajorVersion Then
            'check minor version
            If objValue1.MinorVersion > objValue2.MinorVersion Then
                'minor version of the first instance is higher than of the second instance
                bResult = True
            ElseIf objValue1.MinorVersion = objValue2.MinorVersion Then
                'check revision
                If objValue1.Revision > objValue2.Revision Then
                    'revision of the first instance is higher than of the second instance
                    bResult = True
                ElseIf objValue1.Revision = objValue2.Revision Then
                    'check build
                    If objValue1.Build > objValue2.Build Then
                        'build of the first instance is higher than of the second instance
                        bResult = True
                    End If
                End If
            End If
        End If

        Return bResult
    End Operator

    Public Shared Operator <(ByVal objValue1 As classProgramVersion, ByVal objValue2 As classProgramVersion) As Boolean
        Dim bResult As Boolean = False

        If objValue1.MajorVersion < objValue2.MajorVersion Then
            'major version of first instance is lower than of the second instance
            bResult = True

        ElseIf objValue1.MajorVersion = objValue2.MajorVersion Then
            'check minor version
            If objValue1.MinorVersion < objValue2.MinorVersion Then
                'minor version of the first instance is lower than of the second instance
                bResult = True
            ElseIf objValue1.MinorVersion = objValue2.MinorVersion Then
                'check revision
                If objValue1.Revision < objValue2.Revision Then
                    'revision of the first instance is lower than of the second instance
                    bResult = True
                ElseIf objValue1.Revision = objValue2.Revision Then
                    'check build
                    If objValue1.Build < objValue2.Build Then
                        'build of the first instance is lower than of the second instance
                        bResult = True
                    End If
                End If
            End If
        End If

        Return bResult
    End Operator

    ''' <summary>
    ''' Because = is overloaded, test for Nothing with Is; "v = Nothing" calls this operator and
    ''' throws on the property access.
    ''' </summary>
    Public Shared Operator =(ByVal objValue1 As classProgramVersion, ByVal objValue2 As classProgramVersion) As Boolean
        Dim bResult As Boolean = False

        If (objValue1.MajorVersion = objValue2.MajorVersion) AndAlso (objValue1.MinorVersion = objValue2.MinorVersion) AndAlso (objValue1.Revision = objValue2.Revision) AndAlso (objValue1.Build = objValue2.Build) Then
            'version is equal to each other
            bResult = True
        End If

        Return bResult
    End Operator

    Public Shared Operator <>(ByVal objValue1 As classProgramVersion, ByVal objValue2 As classProgramVersion) As Boolean
        Dim bResult As Boolean = True

        If (objValue1.MajorVersion = objValue2.MajorVersion) AndAlso (objValue1.MinorVersion = objValue2.MinorVersion) AndAlso (objValue1.Revision = objValue2.Revision) AndAlso (objValue1.Build = objValue2.Build) Then
            'version is equal to each other
            bResult = False
        End If
        Return bResult
    End Operator

    ''' <summary>
    ''' Built from &gt; and =, so both operands must be set, as they must for those operators.
    ''' </summary>
    Public Shared Operator >=(ByVal objValue1 As classProgramVersion, ByVal objValue2 As classProgramVersion) As Boolean
        Dim bResult As Boolean = False

        'first value higher than the second
        If objValue1 > objValue2 Then bResult = True
        'values are equal to each other
        If objValue1 = objValue2 Then bResult = True

        Return bResult
    End Operator

    Public Shared Operator <=(ByVal objValue1 As classProgramVersion, ByVal objValue2 As classProgramVersion) As Boolean
        Dim bResult As Boolean = False

        'first value lower than the second
        If objValue1 < objValue2 Then bResult = True
        'values are equal to each other
        If objValue1 = objValue2 Then bResult = True

        Return bResult
    End Operator

    ''' <summary>
    ''' An all-zero version counts as False, and a rejected or fully failed parse yields exactly
    ''' that.
    ''' </summary>
    Public Shared Operator IsTrue(ByVal objValue As classProgramVersion) As Boolean
        Dim bResult As Boolean = True
        If (objValue.MajorVersion = 0) AndAlso (objValue.MinorVersion = 0) AndAlso (objValue.Revision = 0) AndAlso (objValue.Build = 0) Then bResult = False

        Return bResult
    End Operator

    ''' <summary>
    ''' Must stay the exact opposite of IsTrue.
    ''' </summary>
    Public Shared Operator IsFalse(ByVal objValue As classProgramVersion) As Boolean
        Dim bResult As Boolean = False
        If (objValue.MajorVersion = 0) AndAlso (objValue.MinorVersion = 0) AndAlso (objValue.Revision = 0) AndAlso (objValue.Build = 0) Then bResult = True

        Return bResult
    End Operator

    Public Overloads Overrides Function ToString() As String
        Return ToString(4)
    End Function

    Public Overloads Function ToString(ByVal iCountDigits As Byte) As String
        Dim sResult As String = ""
        'check boarders
        If iCountDigits < 2 Or iCountDigits > 4 Then iCountDigits = 4
        If iCountDigits >= 2 Then
            sResult = _byMajorVersion & ("."c) & _byMinorVersion

            If iCountDigits = 3 Then
                sResult &= "." & Revision
            ElseIf iCountDigits = 4 Then
                sResult &= "." & Revision & "." & _uintBuild
            End If

        End If

        Return sResult
    End Function

    ''' <summary>
    ''' enables to reduce the objectinformation
    ''' to MajorVersion and MinorVersion information
    ''' </summary>
    Public Sub reduceToMajorAndMinorVersion()
        _uintRevision = 0
        _uintBuild = 0
    End Sub
End Class
End Namespace
