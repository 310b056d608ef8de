#Region "Option Statements"

Option Strict On
Option Explicit On
Option Infer Off

#End Region

#Region "Imports statements"

Imports daldatro.library.math.classMath

#End Region

Namespace library.crypto

    '@Description("klassemgr") _
    '@ModuleType("private") _
    '@StartupClass("0") _
    '@BetaClass("0") _
    '@InternalVisible("0") _
    Public Class classBunchOfKeys

#Region "Constants"
#End Region

#Region "Variables"

        ''' <summary>
        ''' Ids are UShort values handed out from 1 upward; the id getters and convertHexIDtoDecID
        ''' use 0 to mean "no id", so a lookup of 0 finds nothing unless a key was stored under 0.
        ''' </summary>
        Protected _dicKeys As Dictionary(Of UShort, classKey)

#End Region

#Region "Constructor"

        '@Description("Constructor") _
        '@FunctionType("constructor") _
        '@IsOverloaded("0") _
        Public Sub New()

            ' initials vars
            _dicKeys = New Dictionary(Of UShort, classKey)
        End Sub

#End Region

#Region "Destructor"
#End Region

#Region "Private subs"

        '@Description("Converts a decimal id to a hexadecimal one.") _
        '@FunctionType("private") _
        '@IsOverloaded("0") _
        Protected Shared Function convertDecIDtoHexID(ushDecID As UShort) As String

            convertDecIDtoHexID = convertNumberingSystem(CStr(ushDecID), enumMathNotationPositionalSystems.mnps10_decimal, enumMathNotationPositionalSystems.mnps16_hexadecimal, 0)
        End Function

        '@Description("Converts a hexadecimal id to a decimal one.") _
        '@FunctionType("private") _
        '@IsOverloaded("0") _
        Protected Shared Function convertHexIDtoDecID(sHexID As String) As UShort

            Dim ushDecID As UShort
            Dim sDecID As String

            ' build return value
            sDecID = convertNumberingSystem(sHexID, enumMathNotationPositionalSystems.mnps16_hexadecimal, enumMathNotationPositionalSystems.mnps10_decimal, 0)
            ' A converted value that CUShort cannot take, such as an empty string or a number
            ' above 65535, becomes 0 instead of raising an error.
            Try
                ushDecID = CUShort(sDecID)

            Catch ex As Exception
                ushDecID = 0
            End Try

            ' set return value
            convertHexIDtoDecID = ushDecID
        End Function

        '@Description("Searched for a free key id.") _
        '@FunctionType("private") _
        '@IsOverloaded("0") _
        Protected Function getNextID() As UShort

            ' Returns the lowest id not yet in use, counting from 1, so gaps are filled before
            ' higher ids; for ids {1, 2, 4} the result is 3.
            Dim uReturnValue As UShort

            uReturnValue = 0
            For i As UShort = 1 To &HFFFF
                If Not _dicKeys.ContainsKey(i) Then
                    uReturnValue = i
                    Exit For
                End If
            Next

            ' return value
            getNextID = uReturnValue
        End Function

#End Region

#Region "Public subs"

        '@Description("Adds key.") _
        '@FunctionType("public") _
        '@IsOverloaded("0") _
        Public Overridable Function addKey(sKey As String) As Boolean

            Dim uNextID As UShort

            uNextID = getNextID()
            addKey = addKey(uNextID, sKey)
        End Function

        '@Description("Adds key.") _
        '@FunctionType("public") _
        '@IsOverloaded("0") _
        Public Overridable Function addKey(sHexID As String, sKey As String) As Boolean

            Dim uDecID As UShort

            ' A hex id that does not convert arrives here as 0.
            uDecID = convertHexIDtoDecID(sHexID)
            addKey = addKey(uDecID, sKey)
        End Function

        '@Description("Adds key.") _
        '@FunctionType("public") _
        '@IsOverloaded("0") _
        Public Overridable Function addKey(ushDecID As UShort, sKey As String) As Boolean

            Dim bReturnValue As Boolean
            Dim oNewkey As classKey

            ' initials vars
            bReturnValue = False

            ' checks existence
            If Not _dicKeys.ContainsKey(ushDecID) Then

                ' create and add the new key
                oNewkey = New classKey(sKey)
                ' Dictionary.Add throws on a duplicate id; the ContainsKey check turns that into a
                ' False result and leaves the existing key unchanged.
                _dicKeys.Add(ushDecID, oNewkey)
                bReturnValue = True
            End If

            ' set return value
            addKey = bReturnValue
        End Function

        '@Description("Checks key by a given deciaml id.") _
        '@FunctionType("public") _
        '@IsOverloaded("0") _
        Public Overloads Function existsKey(ushDecID As UShort) As Boolean

            Dim bReturnValue As Boolean

            ' initials vars
            bReturnValue = False

            ' check key
            If _dicKeys.ContainsKey(ushDecID) Then

                bReturnValue = True
            End If

            ' set return value
            existsKey = bReturnValue
        End Function

        '@Description("Checks key by a given hexadeciaml id.") _
        '@FunctionType("public") _
        '@IsOverloaded("0") _
        Public Overloads Function existsKey(sKeyID As String) As Boolean

            Dim ushDecID As UShort

            ' build decimal id
            ushDecID = convertHexIDtoDecID(sKeyID)
            ' A hex id that does not convert is looked up as 0.
            existsKey = existsKey(ushDecID)
        End Function

        '@Description("Checks whether a key is guilty.") _
        '@FunctionType("public") _
        '@IsOverloaded("0") _
        Public Overloads Function isKeyGuilty(ushDecID As UShort) As Boolean

            ' The id must exist, because the dictionary indexer throws KeyNotFoundException for an
            ' unknown id rather than returning False.
            Dim bReturnValue As Boolean

            ' initials vars
            bReturnValue = False

            ' checks key
            If _dicKeys(ushDecID).isKeyGuilty Then

                bReturnValue = True
            End If

            ' set return value
            isKeyGuilty = bReturnValue
        End Function

        '@Description("Checks whether a key is guilty.") _
        '@FunctionType("public") _
        '@IsOverloaded("0") _
        Public Overloads Function isKeyGuilty(sHexID As String) As Boolean

            Dim ushDecID As UShort

            ' build decimal id
            ushDecID = convertHexIDtoDecID(sHexID)
            isKeyGuilty = isKeyGuilty(ushDecID)
        End Function

        '@Description("Gets a decimal id by a given position") _
        '@FunctionType("public") _
        '@IsOverloaded("0") _
        Public Function getDecID(ushPosition As UShort) As UInt16

            ' The position is 1-based over the order the key enumerator yields. Positions 0 and 1
            ' both give the first id, and a position above the count, or an empty set, gives 0.
            ' Example: ids enumerated as 3, 7, 9 give 7 for position 2 and 0 for position 4.
            Dim uReturnValue As UShort
            Dim enumerator As System.Collections.IEnumerator

            ' invalidate return values
            uReturnValue = 0

            ' initialize enumerator (reset + move to first element)
            enumerator = _dicKeys.Keys.GetEnumerator()
            ' The enumerator is held as the non-generic IEnumerator, so it is boxed once and every
            ' MoveNext advances that same boxed copy through the loop.
            enumerator.Reset()
            ' This places the enumerator on the first id before the loop reads Current; on an
            ' empty set the loop below never runs.
            enumerator.MoveNext()

            ' check position
            For i As UShort = 1 To CUShort(_dicKeys.Count)

                ' check position
                If i >= ushPosition Then

                    ' Current is typed as Object here, so CUShort unboxes the id.
                    uReturnValue = CUShort(enumerator.Current)
                    Exit For
                End If

                ' get next entry
                enumerator.MoveNext()
            Next

            ' set return value
            getDecID = uReturnValue
        End Function

        '@Description("Gets a hexadecimal id by a given position") _
        '@FunctionType("public") _
        '@IsOverloaded("0") _
        Public Function getHexID(ushPosition As UShort) As String

            ' Returns Nothing rather than a hex string when the position holds no id.
            Dim sReturnValue As String
            Dim ushDecID As UShort

            ' initilizes return value
            sReturnValue = Nothing

            ' gets decimal id
            ushDecID = getDecID(ushPosition)

            ' set return value
            If ushDecID > 0 Then : sReturnValue = convertNumberingSystem(CStr(ushDecID), enumMathNotationPositionalSystems.mnps10_decimal, enumMathNotationPositionalSystems.mnps16_hexadecimal, 0) : End If
            getHexID = sReturnValue
        End Function

        '@Description("Gets a decimal id by a given guilty position") _
        '@FunctionType("public") _
        '@IsOverloaded("0") _
        Public Function getGuiltyDecID(ushPosition As UShort) As UInt16

            ' Only keys with non-blank text are counted, and the id where that count reaches the
            ' position is returned. Example: 3 (text), 7 (blank), 9 (text) give 9 for position 2.
            ' Position 0 returns the first id whether blank or not, because 0 >= 0 already holds
            ' on the first pass.
            Dim uReturnValue As UShort
            Dim enumerator As System.Collections.IEnumerator
            Dim uCounter, uKeyID As UShort

            ' invalidate return values
            uReturnValue = 0

            ' initialize enumerator (reset + move to first element)
            enumerator = _dicKeys.Keys.GetEnumerator()
            enumerator.Reset()
            enumerator.MoveNext()

            ' check guilty record
            uCounter = 0
            For i As UShort = 1 To CUShort(_dicKeys.Count)

                ' get key-id
                uKeyID = CUShort(enumerator.Current)

                ' checks if key is guilty
                If _dicKeys(uKeyID).isKeyGuilty Then
                    uCounter += 1US
                End If

                ' check position
                If uCounter >= ushPosition Then

                    uReturnValue = uKeyID
                    Exit For
                End If

                ' get next entry
                enumerator.MoveNext()
            Next

            ' set return value
            getGuiltyDecID = uReturnValue
        End Function

        '@Description("Gets a hexadecimal id by a given guilty position") _
        '@FunctionType("public") _
        '@IsOverloaded("0") _
        Public Function getGuiltyHexID(ushPosition As UShort) As String

            Dim sReturnValue As String
            Dim ushDecID As UShort

            ' initilizes return value
            sReturnValue = Nothing

            ' gets decimal id
            ushDecID = getGuiltyDecID(ushPosition)

            ' set return value
            If ushDecID > 0 Then : sReturnValue = convertNumberingSystem(CStr(ushDecID), enumMathNotationPositionalSystems.mnps10_decimal, enumMathNotationPositionalSystems.mnps16_hexadecimal, 0) : End If
            getGuiltyHexID = sReturnValue
        End Function

        '@Description("Gets Decimal-ID randomized.") _
        '@FunctionType("public") _
        '@IsOverloaded("0") _
        Public Function getDecIDRandomized() As UInt16

            Dim uReturnValue As UShort
            Dim iCounter As Integer
            ' A new Random is seeded from the current tick count on every call, so two calls that
            ' read the same DateTime.Now ticks pick the same position.
            Dim oRandomClass As Random

            ' invalidate counter
            iCounter = -1

            ' create a random class
            oRandomClass = New Random(CInt(DateTime.Now.Ticks Mod Integer.MaxValue))

            ' get a key
            Do
                ' The upper bound of Random.Next is exclusive, hence countKeys + 1, which gives
                ' positions 1 to countKeys with equal weight.
                iCounter = oRandomClass.Next(1, countKeys + 1)
                uReturnValue = getDecID(CUShort(iCounter))
                ' iCounter is 1 or more, or 0 after this line, so the loop condition never holds
                ' and the body runs exactly once. On an empty set Random.Next(1, 1) returns 1 and
                ' getDecID(1) returns 0.
                If uReturnValue <= 0 Then iCounter = 0
            Loop While iCounter < 0

            ' set return value
            getDecIDRandomized = uReturnValue
        End Function

        '@Description("Gets Hexadecimal-ID randomized.") _
        '@FunctionType("public") _
        '@IsOverloaded("0") _
        Public Function getHexIDRandomized() As String

            Dim sReturnValue As String
            Dim uDecID As UShort

            ' initilizes return value
            sReturnValue = Nothing

            ' gets key decimal ID
            uDecID = getDecIDRandomized()

            ' set return value
            If uDecID > 0 Then : sReturnValue = convertNumberingSystem(CStr(uDecID), enumMathNotationPositionalSystems.mnps10_decimal, enumMathNotationPositionalSystems.mnps16_hexadecimal, 0) : End If
            getHexIDRandomized = sReturnValue
        End Function

        '@Description("Gets guilty Decimal-ID randomized.") _
        '@FunctionType("public") _
        '@IsOverloaded("0") _
        Public Function getGuiltyDecIDRandomized() As UInt16

            ' This works the same way but draws only among non-blank keys. With no such key,
            ' countGuiltyKeys is 0, position 1 is drawn, and getGuiltyDecID(1) returns 0.
            Dim uReturnValue As UShort
            Dim iCounter As Integer
            Dim oRandomClass As Random

            ' invalidate counter
            iCounter = -1

            ' create a random class
            oRandomClass = New Random(CInt(DateTime.Now.Ticks Mod Integer.MaxValue))

            ' get a key
            Do
                iCounter = oRandomClass.Next(1, countGuiltyKeys + 1)
                uReturnValue = getGuiltyDecID(CUShort(iCounter))
                If uReturnValue <= 0 Then iCounter = 0
            Loop While iCounter < 0

            ' set return value
            getGuiltyDecIDRandomized = uReturnValue
        End Function

        '@Description("Gets guilty Hexadecimal-ID randomized.") _
        '@FunctionType("public") _
        '@IsOverloaded("0") _
        Public Function getGuiltyHexIDRandomized() As String

            Dim sReturnValue As String
            Dim uDecID As UShort

            ' initilizes return value
            sReturnValue = Nothing

            ' gets key decimal ID
            uDecID = getGuiltyDecIDRandomized()

            ' set return value
            If uDecID > 0 Then : sReturnValue = convertNumberingSystem(CStr(uDecID), enumMathNotationPositionalSystems.mnps10_decimal, enumMathNotationPositionalSystems.mnps16_hexadecimal, 0) : End If
            getGuiltyHexIDRandomized = sReturnValue
        End Function

        '@Description("Returns dictionary items count") _
        '@FunctionType("public") _
        '@IsOverloaded("0") _
        Public Function countKeys() As UShort

            ' set return value (without handling errors) 
            countKeys = CUShort(_dicKeys.Count)
        End Function

        '@Description("Returns guilty keys count") _
        '@FunctionType("public") _
        '@IsOverloaded("0") _
        Public Function countGuiltyKeys() As UShort

            ' Counts the keys whose text has at least one non-whitespace character, walking the
            ' enumerator the same way as getGuiltyDecID.
            Dim uCounter, uKeyID As UShort
            Dim enumerator As System.Collections.IEnumerator

            ' initialize enumerator (reset + move to first element)
            enumerator = _dicKeys.Keys.GetEnumerator()
            enumerator.Reset()
            enumerator.MoveNext()

            ' start the loop
            uCounter = 0
            For i As UShort = 1 To CUShort(_dicKeys.Count)

                ' get key-id
                uKeyID = CUShort(enumerator.Current)

                ' checks if key is guilty
                If _dicKeys(uKeyID).isKeyGuilty Then
                    uCounter += 1US
                End If

                ' get next entry
                enumerator.MoveNext()
            Next

            ' set return value
            countGuiltyKeys = uCounter
        End Function

        '@Description("Gets a key by a given id.") _
        '@FunctionType("public") _
        '@IsOverloaded("0") _
        Public Overloads Function getKey(ushDecID As UShort) As String

            ' Returns Nothing for an unknown id, which looks the same as a key whose text is
            ' Nothing.
            Dim sReturnValue As String

            ' initilizes return value
            sReturnValue = Nothing

            ' check existence
            If _dicKeys.ContainsKey(ushDecID) Then

                ' gets key content
                sReturnValue = _dicKeys(ushDecID).Key
            End If

            ' set return value
            getKey = sReturnValue
        End Function

        '@Description("Gets a key by a given id.") _
        '@FunctionType("public") _
        '@IsOverloaded("0") _
        Public Overloads Function getKey(sHexID As String) As String

            Dim ushDecID As UShort

            ushDecID = convertHexIDtoDecID(sHexID)
            getKey = getKey(ushDecID)
        End Function

        '@Description("Sets a key by a given id.") _
        '@FunctionType("public") _
        '@IsOverloaded("0") _
        Public Overloads Function setKey(ushDecID As UShort, sKey As String) As Boolean

            ' Only replaces the text of an existing id; an unknown id returns False and adds
            ' nothing.
            Dim bReturnValue As Boolean

            ' initilizes return value
            bReturnValue = False

            ' check existence
            If _dicKeys.ContainsKey(ushDecID) Then

                ' sets key content
                _dicKeys(ushDecID).Key = sKey
                bReturnValue = True
            End If

            ' set return value
            setKey = bReturnValue
        End Function

        '@Description("Sets a key by a given id.") _
        '@FunctionType("public") _
        '@IsOverloaded("0") _
        Public Overloads Function setKey(sHexID As String, sKey As String) As Boolean

            Dim ushDecID As UShort

            ushDecID = convertHexIDtoDecID(sHexID)
            setKey = setKey(ushDecID, sKey)
        End Function

#End Region

#Region "Inner classes"

        '@Description("classKey generic container.") _
        '@ModuleType("protected") _
        Protected Class classKey

#Region "Variables"

            Protected _sKey As String

#End Region

#Region "Constructor"

            '@Description("Constructor") _
            '@FunctionType("constructor") _
            '@IsOverloaded("0") _
            Public Sub New(sKey As String)

                ' set key
                _sKey = sKey
            End Sub

#End Region

#Region "Destructor"
#End Region

#Region "Properties"

            '@Description("Sets or receives Key.") _
            '@FunctionType("public") _
            '@ModuleType("property") _
            '@PropertySynonym("Key") _
            '@PropertyMode("read-write") _
            Public Property Key() As String
                Set(Value As String)

                    _sKey = Value
                End Set
                Get

                    Key = _sKey
                End Get
            End Property

#End Region

#Region "Public subs"

            '@Description("Checks whether is key guilty.") _
            '@FunctionType("public") _
            '@IsOverloaded("0") _
            Public Overridable Function isKeyGuilty() As Boolean

                Dim bReturnValue As Boolean

                ' initials vars
                bReturnValue = False

                ' A key whose text is Nothing throws NullReferenceException here; empty or
                ' whitespace-only text counts as not guilty.
                If _sKey.Trim.Length > 0 Then

                    bReturnValue = True
                End If

                ' set return value
                isKeyGuilty = bReturnValue
            End Function

#End Region

#Region "Private subs"
#End Region

#Region "Inner classes"
#End Region

        End Class

#End Region

    End Class
End Namespace
