Imports daldatro.library.application

Namespace library.crypto
    ''' <summary>
    ''' class for handling plus keys
    ''' plus keys have a version (start and end version) for watchdog to show up a warning if the program version is not within these plus key versions
    ''' </summary>
    ''' <remarks></remarks>
    Public Class classBunchOfKeysPlus
        Inherits classBunchOfKeys

        '<private>
        Protected _dicobjKeys As New Dictionary(Of UInt16, classKeyPlus)
        '</private>

        ''' <summary>
        ''' get next possible id
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Protected Function getNextID() As UInt16
            Dim ushRet As UInt16

            ushRet = 0
            For ushID As UInt16 = 1 To UInt16.MaxValue
                If Not Me._dicobjKeys.ContainsKey(ushID) Then
                    ushRet = ushID
                    Exit For
                End If
            Next

            Return (ushRet)
        End Function

        ''' <summary>
        ''' adds a new key, ID is the next possible one
        ''' </summary>
        ''' <param name="sKey">key</param>
        ''' <returns>successful?</returns>
        ''' <remarks></remarks>
        Public Overloads Overrides Function addKey(ByVal sKey As String) As Boolean
            Dim ushDecID As UInt16

            ushDecID = Me.getNextID
            Return (Me.addKey(ushDecID, sKey, Nothing, Nothing))
        End Function

        ''' <summary>
        ''' adds a new key with hex id
        ''' </summary>
        ''' <param name="sHexID">hex id</param>
        ''' <param name="sKey">key</param>
        ''' <returns>successful?</returns>
        ''' <remarks></remarks>
        Public Overloads Overrides Function addKey(ByVal sHexID As String, ByVal sKey As String) As Boolean
            Dim ushDecID As UInt16

            ushDecID = classBunchOfKeysPlus.convertHexIDtoDecID(sHexID)
            Return (Me.addKey(ushDecID, sKey, Nothing, Nothing))
        End Function

        ''' <summary>
        ''' adds a new key with certain id
        ''' </summary>
        ''' <param name="ushDecID">id as dec</param>
        ''' <param name="sKey">key</param>
        ''' <returns>successful?</returns>
        ''' <remarks></remarks>
        Public Overloads Overrides Function addKey(ByVal ushDecID As UInt16, ByVal sKey As String) As Boolean
            Return (Me.addKey(ushDecID, sKey, Nothing, Nothing))
        End Function

        ''' <summary>
        ''' adds a key next possible id
        ''' </summary>
        ''' <param name="sKey"></param>
        ''' <param name="objLastGuiltyVersion"></param>
        ''' <returns></returns>
        ''' <remarks>for backward usability</remarks>
        Public Overloads Function addKey(ByVal sKey As String, ByVal objLastGuiltyVersion As classProgramVersion) As Boolean
            Return (Me.addKey(Me.getNextID, sKey, Nothing, objLastGuiltyVersion))
        End Function

        ''' <summary>
        ''' adds a key with given hex id
        ''' </summary>
        ''' <param name="sHexID"></param>
        ''' <param name="sKey"></param>
        ''' <param name="objLastGuiltyVersion"></param>
        ''' <returns></returns>
        ''' <remarks>for backward usability</remarks>
        Public Overloads Function addKey(ByVal sHexID As String, ByVal sKey As String, ByVal objLastGuiltyVersion As classProgramVersion) As Boolean
            Return (Me.addKey(classBunchOfKeysPlus.convertHexIDtoDecID(sHexID), sKey, Nothing, objLastGuiltyVersion))
        End Function

        ''' <summary>
        ''' adds a key with certain id
        ''' </summary>
        ''' <param name="ushDecID"></param>
        ''' <param name="sKey"></param>
        ''' <param name="objLastGuiltyVersion"></param>
        ''' <returns></returns>
        ''' <remarks>for backward usability</remarks>
        Public Overloads Function addKey(ByVal ushDecID As UInt16, ByVal sKey As String, ByVal objLastGuiltyVersion As classProgramVersion) As Boolean
            Dim bolRet As Boolean

            bolRet = False
            If Not Me._dicobjKeys.ContainsKey(ushDecID) Then
                Dim objKey = New classKeyPlus(sKey, Nothing, objLastGuiltyVersion)
                Me._dicobjKeys.Add(ushDecID, objKey)
                bolRet = True
            End If

            Return (bolRet)
        End Function

        ''' <summary>
        ''' adds a key with next possible id
        ''' </summary>
        ''' <param name="sKey">key</param>
        ''' <param name="objFirstGuiltyVersion">first version for </param>
        ''' <param name="objLastGuiltyVersion"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overloads Function addKey(ByVal sKey As String, ByVal objFirstGuiltyVersion As classProgramVersion, ByVal objLastGuiltyVersion As classProgramVersion) As Boolean
            Return (Me.addKey(Me.getNextID, sKey, objFirstGuiltyVersion, objLastGuiltyVersion))
        End Function

        Public Overloads Function addKey(ByVal sHexID As String, ByVal sKey As String, ByVal objFirstGuiltyVersion As classProgramVersion, ByVal objLastGuiltyVersion As classProgramVersion) As Boolean
            Return (Me.addKey(classBunchOfKeysPlus.convertHexIDtoDecID(sHexID), sKey, objFirstGuiltyVersion, objLastGuiltyVersion))
        End Function

        Public Overloads Function addKey(ByVal ushDecID As UInt16, ByVal sKey As String, ByVal objFirstGuiltyVersion As classProgramVersion, ByVal objLastGuiltyVersion As classProgramVersion) As Boolean
            Dim bolRet As Boolean


            bolRet = False
            If Not Me._dicobjKeys.ContainsKey(ushDecID) Then
                Dim objKey As New classKeyPlus(sKey, objFirstGuiltyVersion, objLastGuiltyVersion)
                Me._dicobjKeys.Add(ushDecID, objKey)
                bolRet = True
            End If

            Return (bolRet)
        End Function

        ''' <summary>
        ''' checks if key with given id exists
        ''' </summary>
        ''' <param name="ushDecID">id of key as dec</param>
        ''' <returns>yes or no</returns>
        ''' <remarks></remarks>
        Public Overloads Function existsKey(ByVal ushDecID As UInt16) As Boolean
            Dim bolRet As Boolean

            bolRet = False
            If Me._dicobjKeys.ContainsKey(ushDecID) Then
                bolRet = True
            End If

            Return (bolRet)
        End Function

        ''' <summary>
        ''' checks if key with given id exists
        ''' </summary>
        ''' <param name="sHexID">id of key as hex</param>
        ''' <returns>yes or no</returns>
        ''' <remarks></remarks>
        Public Overloads Function existsKey(ByVal sHexID As String) As Boolean
            Return (Me.existsKey(classBunchOfKeysPlus.convertHexIDtoDecID(sHexID)))
        End Function

        ''' <summary>
        ''' is key guilty in currently running program version?
        ''' </summary>
        ''' <param name="ushDecID">id of keyplus as dec</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overloads Function isKeyGuilty(ByVal ushDecID As UInt16) As Boolean
            Dim bolRet As Boolean

            bolRet = False
            If Me._dicobjKeys.ContainsKey(ushDecID) AndAlso Me._dicobjKeys.Item(ushDecID).isKeyGuilty Then
                bolRet = True
            End If

            Return (bolRet)
        End Function

        ''' <summary>
        ''' is key guilty in currently running program version?
        ''' </summary>
        ''' <param name="sHexID"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overloads Function isKeyGuilty(ByVal sHexID As String) As Boolean
            Return (Me.isKeyGuilty(classBunchOfKeysPlus.convertHexIDtoDecID(sHexID)))
        End Function

        ''' <summary>
        ''' is key guilty for given program version?
        ''' </summary>
        ''' <param name="ushDecID"></param>
        ''' <param name="sProgramVersion"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overloads Function isKeyGuilty(ByVal ushDecID As UInt16, ByVal sProgramVersion As String) As Boolean
            Dim bolRet As Boolean

            bolRet = False
            If Me._dicobjKeys.ContainsKey(ushDecID) AndAlso Me._dicobjKeys.Item(ushDecID).isKeyGuilty(sProgramVersion) Then
                bolRet = True
            End If

            Return (bolRet)
        End Function

        ''' <summary>
        ''' is key guilty for given program verision?
        ''' </summary>
        ''' <param name="sHexID"></param>
        ''' <param name="sProgramVersion"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overloads Function isKeyGuilty(ByVal sHexID As String, ByVal sProgramVersion As String) As Boolean
            Return (Me.isKeyGuilty(classBunchOfKeysPlus.convertHexIDtoDecID(sHexID), sProgramVersion))
        End Function

        ''' <summary>
        ''' is key guilty for given program version?
        ''' </summary>
        ''' <param name="ushDecID"></param>
        ''' <param name="objProgramVersion"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overloads Function isKeyGuilty(ByVal ushDecID As UInt16, ByVal objProgramVersion As classProgramVersion) As Boolean
            Dim bolRet As Boolean

            bolRet = False
            If Me._dicobjKeys.ContainsKey(ushDecID) AndAlso Me._dicobjKeys.Item(ushDecID).isKeyGuilty(objProgramVersion) Then
                bolRet = True
            End If

            Return (bolRet)
        End Function

        ''' <summary>
        ''' is key guilty for given program verision?
        ''' </summary>
        ''' <param name="sHexID"></param>
        ''' <param name="objProgramVersion"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overloads Function isKeyGuilty(ByVal sHexID As String, ByVal objProgramVersion As classProgramVersion) As Boolean
            Return (Me.isKeyGuilty(classBunchOfKeysPlus.convertHexIDtoDecID(sHexID), objProgramVersion))
        End Function

        ''' <summary>
        ''' get id as dec of certain key - e.g. for display purposes
        ''' </summary>
        ''' <param name="ushPosition">position - if you have 100 keys in here, position can be from 1 to 100</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function getDecID(ByVal ushPosition As UInt16) As UInt16
            Dim ushRet As UInt16
            Dim enumKeys As IEnumerator
            Dim ushID As UInt16
            Dim ushDecID As UInt16

            ushRet = 0
            enumKeys = Me._dicobjKeys.Keys.GetEnumerator
            enumKeys.Reset()
            enumKeys.MoveNext()
            For ushID = 1 To Me._dicobjKeys.Count
                If ushID >= ushPosition Then
                    ushDecID = enumKeys.Current
                    ushRet = ushDecID
                    Exit For
                End If
                enumKeys.MoveNext()
            Next

            Return (ushRet)
        End Function

        ''' <summary>
        ''' get id as hex of certain key - e.g. for display purposes
        ''' </summary>
        ''' <param name="ushPosition">position - if you have 100 keys in here, position can be from 1 to 100</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function getHexID(ByVal ushPosition As UInt16) As String
            Dim sRet As String
            Dim ushDecID As UInt16

            sRet = Nothing
            ushDecID = Me.getDecID(ushPosition)
            If ushDecID > 0 Then
                sRet = convertDecIDtoHexID(ushDecID)
            End If

            Return (sRet)
        End Function

        ''' <summary>
        ''' return decid of keyplus which is guilty
        ''' </summary>
        ''' <param name="ushPosition">position of nth guilty key</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function getGuiltyDecID(ByVal ushPosition As UInt16) As UInt16
            Dim ushRet As UInt16
            Dim enumKeys As IEnumerator
            Dim ushID As UInt16
            Dim ushDecID As UInt16
            Dim ushGuiltyKeysFound As UInt16

            ushRet = 0
            enumKeys = Me._dicobjKeys.Keys.GetEnumerator
            enumKeys.Reset()
            enumKeys.MoveNext()
            ushGuiltyKeysFound = 0
            For ushID = 1 To Me._dicobjKeys.Count
                ushDecID = enumKeys.Current
                If Me._dicobjKeys.Item(ushDecID).isKeyGuilty Then
                    ushGuiltyKeysFound = ushGuiltyKeysFound + 1
                End If
                If ushGuiltyKeysFound >= ushPosition Then
                    ushRet = ushDecID
                    Exit For
                End If
                enumKeys.MoveNext()
            Next

            Return (ushRet)
        End Function

        ''' <summary>
        ''' return hexid of keyplus which is guilty
        ''' </summary>
        ''' <param name="ushPosition">position of nth guilty key</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function getGuiltyHexID(ByVal ushPosition As UInt16) As String
            Dim sRet As String
            Dim ushDecID As UInt16

            sRet = Nothing
            ushDecID = Me.getGuiltyDecID(ushPosition)
            If ushDecID > 0 Then
                sRet = convertDecIDtoHexID(ushDecID)
            End If

            Return (sRet)
        End Function

        ''' <summary>
        ''' return decid of keyplus which is guilty
        ''' </summary>
        ''' <param name="ushPosition">position of nth guilty key</param>
        ''' <param name="sProgramVersion">program version to check</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function getGuiltyDecID(ByVal ushPosition As UInt16, ByVal sProgramVersion As String) As UInt16
            Dim ushRet As UInt16
            Dim enumKeys As IEnumerator
            Dim ushID As UInt16
            Dim ushDecID As UInt16
            Dim ushGuiltyKeysFound As UInt16

            ushRet = 0
            enumKeys = Me._dicobjKeys.Keys.GetEnumerator
            enumKeys.Reset()
            enumKeys.MoveNext()
            ushGuiltyKeysFound = 0
            For ushID = 1 To Me._dicobjKeys.Count
                ushDecID = enumKeys.Current
                If Me._dicobjKeys.Item(ushDecID).isKeyGuilty(sProgramVersion) Then
                    ushGuiltyKeysFound = ushGuiltyKeysFound + 1
                End If
                If ushGuiltyKeysFound >= ushPosition Then
                    ushRet = ushDecID
                    Exit For
                End If
                enumKeys.MoveNext()
            Next

            Return (ushRet)
        End Function

        ''' <summary>
        ''' return hexid of keyplus which is guilty
        ''' </summary>
        ''' <param name="ushPosition">position of nth guilty key</param>
        ''' <param name="sProgramVersion">program version to check</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function getGuiltyHexID(ByVal ushPosition As UInt16, ByVal sProgramVersion As String) As String
            Dim sRet As String
            Dim ushDecID As UInt16

            sRet = Nothing
            ushDecID = Me.getGuiltyDecID(ushPosition, sProgramVersion)
            If ushDecID > 0 Then
                sRet = convertDecIDtoHexID(ushDecID)
            End If

            Return (sRet)
        End Function

        ''' <summary>
        ''' return decid of keyplus which is guilty
        ''' </summary>
        ''' <param name="ushPosition">position of nth guilty key</param>
        ''' <param name="objProgramVersion">program version to check</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function getGuiltyDecID(ByVal ushPosition As UInt16, ByVal objProgramVersion As classProgramVersion) As UInt16
            Dim ushRet As UInt16
            Dim enumKeys As IEnumerator
            Dim ushID As UInt16
            Dim ushDecID As UInt16
            Dim ushGuiltyKeysFound As UInt16

            ushRet = 0
            enumKeys = Me._dicobjKeys.Keys.GetEnumerator
            enumKeys.Reset()
            enumKeys.MoveNext()
            ushGuiltyKeysFound = 0
            For ushID = 1 To Me._dicobjKeys.Count
                ushDecID = enumKeys.Current
                If Me._dicobjKeys.Item(ushDecID).isKeyGuilty(objProgramVersion) Then
                    ushGuiltyKeysFound = ushGuiltyKeysFound + 1
                End If
                If ushGuiltyKeysFound >= ushPosition Then
                    ushRet = ushDecID
                    Exit For
                End If
                enumKeys.MoveNext()
            Next

            Return (ushRet)
        End Function

        ''' <summary>
        ''' return hexid of keyplus which is guilty
        ''' </summary>
        ''' <param name="ushPosition">position of nth guilty key</param>
        ''' <param name="objProgramVersion">program version to check</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function getGuiltyHexID(ByVal ushPosition As UInt16, ByVal objProgramVersion As classProgramVersion) As String
            Dim sRet As String
            Dim ushDecID As UInt16

            sRet = Nothing
            ushDecID = Me.getGuiltyDecID(ushPosition, objProgramVersion)
            If ushDecID > 0 Then
                sRet = convertDecIDtoHexID(ushDecID)
            End If

            Return (sRet)
        End Function

        ''' <summary>
        ''' get random decid
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function getDecIDRandomized() As UInt16
            Dim objRND As Random
            Dim iPosition As Integer
            Dim ushDecID As UInt16

            objRND = New Random(CType(Date.Now.Ticks Mod Integer.MaxValue, Integer))
            Do
                iPosition = objRND.Next(1, CType(Me.countKeys, Integer) + 1)
                ushDecID = Me.getDecID(CType(iPosition, UInt16))
                If ushDecID <= 0 Then
                    iPosition = 0
                End If
            Loop While iPosition < 0

            Return (ushDecID)
        End Function

        ''' <summary>
        ''' get random hexid
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function getHexIDRandomized() As String
            Dim sRet As String
            Dim ushDecID As UInt16

            sRet = Nothing
            ushDecID = Me.getDecIDRandomized
            If ushDecID > 0 Then
                sRet = convertDecIDtoHexID(ushDecID)
            End If

            Return (sRet)
        End Function

        ''' <summary>
        ''' get random decid which is guilty
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function getGuiltyDecIDRandomized() As UInt16
            Dim objRND As Random
            Dim iPosition As Integer
            Dim ushDecID As UInt16

            objRND = New Random(CType(Date.Now.Ticks Mod Integer.MaxValue, Integer))
            Do
                iPosition = objRND.Next(1, CType(Me.countGuiltyKeys, Integer) + 1)
                ushDecID = Me.getGuiltyDecID(CType(iPosition, UInt16))
                If ushDecID <= 0 Then
                    iPosition = 0
                End If
            Loop While iPosition < 0

            Return (ushDecID)
        End Function

        ''' <summary>
        ''' get random hex id which is guilty
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function getGuiltyHexIDRandomized() As String
            Dim sRet As String
            Dim ushDecID As UInt16

            sRet = Nothing
            ushDecID = Me.getGuiltyDecIDRandomized
            If ushDecID > 0 Then
                sRet = convertDecIDtoHexID(ushDecID)
            End If

            Return (sRet)
        End Function

        ''' <summary>
        ''' get random decid which is guilty
        ''' </summary>
        ''' <param name="sProgramVersion"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function getGuiltyDecIDRandomized(ByVal sProgramVersion As String) As UInt16
            Dim objRND As Random
            Dim iPosition As Integer
            Dim ushDecID As UInt16

            objRND = New Random(CType(Date.Now.Ticks Mod Integer.MaxValue, Integer))
            Do
                iPosition = objRND.Next(1, CType(Me.countGuiltyKeys(sProgramVersion), Integer) + 1)
                ushDecID = Me.getGuiltyDecID(CType(iPosition, UInt16), sProgramVersion)
                If ushDecID <= 0 Then
                    iPosition = 0
                End If
            Loop While iPosition < 0

            Return (ushDecID)
        End Function

        ''' <summary>
        ''' get random hex id which is guilty
        ''' </summary>
        ''' <param name="sProgramVersion"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function getGuiltyHexIDRandomized(ByVal sProgramVersion As String) As String
            Dim sRet As String
            Dim ushDecID As UInt16

            sRet = Nothing
            ushDecID = Me.getGuiltyDecIDRandomized(sProgramVersion)
            If ushDecID > 0 Then
                sRet = convertDecIDtoHexID(ushDecID)
            End If

            Return (sRet)
        End Function

        ''' <summary>
        ''' get random decid which is guilty
        ''' </summary>
        ''' <param name="objProgramVersion"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function getGuiltyDecIDRandomized(ByVal objProgramVersion As classProgramVersion) As UInt16
            Dim objRND As Random
            Dim iPosition As Integer
            Dim ushDecID As UInt16

            objRND = New Random(CType(Date.Now.Ticks Mod Integer.MaxValue, Integer))
            Do
                iPosition = objRND.Next(1, CType(Me.countGuiltyKeys(objProgramVersion), Integer) + 1)
                ushDecID = Me.getGuiltyDecID(CType(iPosition, UInt16), objProgramVersion)
                If ushDecID <= 0 Then
                    iPosition = 0
                End If
            Loop While iPosition < 0

            Return (ushDecID)
        End Function

        ''' <summary>
        ''' get random hex id which is guilty
        ''' </summary>
        ''' <param name="objProgramVersion"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function getGuiltyHexIDRandomized(ByVal objProgramVersion As classProgramVersion) As String
            Dim sRet As String
            Dim ushDecID As UInt16

            sRet = Nothing
            ushDecID = Me.getGuiltyDecIDRandomized(objProgramVersion)
            If ushDecID > 0 Then
                sRet = convertDecIDtoHexID(ushDecID)
            End If

            Return (sRet)
        End Function

        ''' <summary>
        ''' how many keys are there?
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function countKeys() As UInt16
            Return (CType(Me._dicobjKeys.Count, UInt16))
        End Function

        ''' <summary>
        ''' how many of the existing keys are guilty?
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function countGuiltyKeys() As UInt16
            Dim enumKeys As IEnumerator
            Dim ushID As UInt16
            Dim ushDecID As UInt16
            Dim ushGuiltyKeys As UInt16

            enumKeys = Me._dicobjKeys.Keys.GetEnumerator
            enumKeys.Reset()
            enumKeys.MoveNext()
            ushGuiltyKeys = 0
            For ushID = 1 To Me._dicobjKeys.Count
                ushDecID = enumKeys.Current
                If Me._dicobjKeys.Item(ushDecID).isKeyGuilty Then
                    ushGuiltyKeys = ushGuiltyKeys + 1
                End If
                enumKeys.MoveNext()
            Next

            Return (ushGuiltyKeys)
        End Function

        ''' <summary>
        ''' how many of the existing keys are guilty?
        ''' </summary>
        ''' <param name="sProgramVersion">program version to check</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function countGuiltyKeys(ByVal sProgramVersion As String) As UInt16
            Dim enumKeys As IEnumerator
            Dim ushID As UInt16
            Dim ushDecID As UInt16
            Dim ushGuiltyKeys As UInt16

            enumKeys = Me._dicobjKeys.Keys.GetEnumerator
            enumKeys.Reset()
            enumKeys.MoveNext()
            ushGuiltyKeys = 0
            For ushID = 1 To Me._dicobjKeys.Count
                ushDecID = enumKeys.Current
                If Me._dicobjKeys.Item(ushDecID).isKeyGuilty(sProgramVersion) Then
                    ushGuiltyKeys = ushGuiltyKeys + 1
                End If
                enumKeys.MoveNext()
            Next

            Return (ushGuiltyKeys)
        End Function

        ''' <summary>
        ''' how many of the existing keys are guilty?
        ''' </summary>
        ''' <param name="objProgramVersion">program version to check</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function countGuiltyKeys(ByVal objProgramVersion As classProgramVersion) As UInt16
            Dim enumKeys As IEnumerator
            Dim ushID As UInt16
            Dim ushDecID As UInt16
            Dim ushGuiltyKeys As UInt16

            enumKeys = Me._dicobjKeys.Keys.GetEnumerator
            enumKeys.Reset()
            enumKeys.MoveNext()
            ushGuiltyKeys = 0
            For ushID = 1 To Me._dicobjKeys.Count
                ushDecID = enumKeys.Current
                If Me._dicobjKeys.Item(ushDecID).isKeyGuilty(objProgramVersion) Then
                    ushGuiltyKeys = ushGuiltyKeys + 1
                End If
                enumKeys.MoveNext()
            Next

            Return (ushGuiltyKeys)
        End Function

        ''' <summary>
        ''' get a key from id - if key doesn't exist, nothing is returned
        ''' </summary>
        ''' <param name="ushDecID">id of key</param>
        ''' <returns>key</returns>
        ''' <remarks></remarks>
        Public Overloads Function getKey(ByVal ushDecID As UInt16) As String
            Dim sRet As String = Nothing

            If Me._dicobjKeys.ContainsKey(ushDecID) Then
                sRet = Me._dicobjKeys.Item(ushDecID).Key
            End If

            Return (sRet)
        End Function

        ''' <summary>
        ''' get a key from id - if key doesn't exist, nothing is returned
        ''' </summary>
        ''' <param name="sHexID">id of key as hex</param>
        ''' <returns>key</returns>
        ''' <remarks></remarks>
        Public Overloads Function getKey(ByVal sHexID As String) As String
            Return (Me.getKey(classBunchOfKeysPlus.convertHexIDtoDecID(sHexID)))
        End Function

        ''' <summary>
        ''' set a new key - doesn't work if there is not already a key with given id; returns success?
        ''' </summary>
        ''' <param name="ushDecID">id of key</param>
        ''' <param name="sKey">new key</param>
        ''' <returns>success?</returns>
        ''' <remarks></remarks>
        Public Overloads Function setKey(ByVal ushDecID As UInt16, ByVal sKey As String) As Boolean
            Dim bolRet As Boolean

            bolRet = False

            If Me._dicobjKeys.ContainsKey(ushDecID) Then
                Me._dicobjKeys.Item(ushDecID).Key = sKey
                bolRet = True
            End If

            Return (bolRet)
        End Function

        ''' <summary>
        ''' set a new key - doesn't work if there is not already a key with given id; returns success?
        ''' </summary>
        ''' <param name="sHexID">id of key</param>
        ''' <param name="sKey">new key</param>
        ''' <returns>success?</returns>
        ''' <remarks></remarks>
        Public Overloads Function setKey(ByVal sHexID As String, ByVal sKey As String) As Boolean
            Return (Me.setKey(classBunchOfKeysPlus.convertHexIDtoDecID(sHexID), sKey))
        End Function

        ''' <summary>
        ''' get first guilty version for key (when was this key added?)
        ''' </summary>
        ''' <param name="ushDecID">id of key</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function getFirstGuiltyVersion(ByVal ushDecID As UInt16) As classProgramVersion
            Dim objRet As classProgramVersion = Nothing

            If Me._dicobjKeys.ContainsKey(ushDecID) Then
                objRet = Me._dicobjKeys.Item(ushDecID).firstGuiltyVersion
            End If

            Return (objRet)
        End Function

        ''' <summary>
        ''' get first guilty version for key (when was this key added?)
        ''' </summary>
        ''' <param name="sHexID">id of key as hex</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function getFirstGuiltyVersion(ByVal sHexID As String) As classProgramVersion
            Return (Me.getFirstGuiltyVersion(classBunchOfKeysPlus.convertHexIDtoDecID(sHexID)))
        End Function

        ''' <summary>
        ''' set first guilty version for key (when was this key added?)
        ''' </summary>
        ''' <param name="ushDecID">id of key</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function setFirstGuiltyVersion(ByVal ushDecID As UInt16, ByVal objFirstGuiltyVersion As classProgramVersion) As Boolean
            Dim bolRet As Boolean

            bolRet = False

            If Me._dicobjKeys.ContainsKey(ushDecID) Then
                Me._dicobjKeys.Item(ushDecID).firstGuiltyVersion = objFirstGuiltyVersion
                bolRet = True
            End If

            Return (bolRet)
        End Function

        ''' <summary>
        ''' set first guilty version for key (when was this key added?)
        ''' </summary>
        ''' <param name="sHexID">id of key as hex</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function setFirstGuiltyVersion(ByVal sHexID As String, ByVal objFirstGuiltyVersion As classProgramVersion) As Boolean
            Return (Me.setFirstGuiltyVersion(classBunchOfKeysPlus.convertHexIDtoDecID(sHexID), objFirstGuiltyVersion))
        End Function

        ''' <summary>
        ''' get last guilty version for key (when is this key invalid?)
        ''' </summary>
        ''' <param name="ushDecID">id of key</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function getLastGuiltyVersion(ByVal ushDecID As UInt16) As classProgramVersion
            Dim objRet As classProgramVersion = Nothing

            If Me._dicobjKeys.ContainsKey(ushDecID) Then
                objRet = Me._dicobjKeys.Item(ushDecID).lastGuiltyVersion
            End If

            Return (objRet)
        End Function

        ''' <summary>
        ''' get last guilty version for key (when is this key invalid?)
        ''' </summary>
        ''' <param name="sHexID">id of key as hex</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function getLastGuiltyVersion(ByVal sHexID As String) As classProgramVersion
            Return (Me.getLastGuiltyVersion(classBunchOfKeysPlus.convertHexIDtoDecID(sHexID)))
        End Function

        ''' <summary>
        ''' set last guilty version for key (when is this key invalid?)
        ''' </summary>
        ''' <param name="ushDecID">id of key</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function setLastGuiltyVersion(ByVal ushDecID As UInt16, ByVal objLastGuiltyVersion As classProgramVersion) As Boolean
            Dim bolRet As Boolean

            bolRet = False

            If Me._dicobjKeys.ContainsKey(ushDecID) Then
                Me._dicobjKeys.Item(ushDecID).lastGuiltyVersion = objLastGuiltyVersion
                bolRet = True
            End If

            Return (bolRet)
        End Function

        ''' <summary>
        ''' set last guilty version for key (when is this key invalid?)
        ''' </summary>
        ''' <param name="sHexID">id of key as hex</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function setLastGuiltyVersion(ByVal sHexID As String, ByVal objLastGuiltyVersion As classProgramVersion) As Boolean
            Return (Me.setLastGuiltyVersion(classBunchOfKeysPlus.convertHexIDtoDecID(sHexID), objLastGuiltyVersion))
        End Function

        '<protClass>
        Protected Class classKeyPlus
            Inherits classBunchOfKeys.classKey

            Private _objFirstGuiltyVersion As classProgramVersion
            Private _objLastGuiltyVersion As classProgramVersion

            Public Sub New(ByVal sKey As String)
                MyBase.New(sKey)

                Me._objFirstGuiltyVersion = Nothing
                Me._objLastGuiltyVersion = Nothing
            End Sub

            Public Sub New(ByVal sKey As String, ByVal objLastGuiltyVersion As classProgramVersion)
                MyBase.New(sKey)

                Me._objFirstGuiltyVersion = Nothing
                Me._objLastGuiltyVersion = objLastGuiltyVersion
            End Sub

            Public Sub New(ByVal sKey As String, ByVal objFirstGuiltyVersion As classProgramVersion, ByVal objLastGuiltyVersion As classProgramVersion)
                MyBase.New(sKey)

                Me._objFirstGuiltyVersion = objFirstGuiltyVersion
                Me._objLastGuiltyVersion = objLastGuiltyVersion
            End Sub

            Public Property firstGuiltyVersion() As classProgramVersion
                Get
                    Return (Me._objFirstGuiltyVersion)
                End Get
                Set(ByVal value As classProgramVersion)
                    Me._objFirstGuiltyVersion = value
                End Set
            End Property

            Public Property lastGuiltyVersion() As classProgramVersion
                Get
                    Return (Me._objLastGuiltyVersion)
                End Get
                Set(ByVal value As classProgramVersion)
                    Me._objLastGuiltyVersion = value
                End Set
            End Property

            Public Overrides Function isKeyGuilty() As Boolean
                Return (Me.isKeyGuilty(classAssemblyAttributeInfo.getVersionString(Nothing)))
            End Function

            Public Overloads Function isKeyGuilty(ByVal sProgramVersion As String) As Boolean
                Dim objProgramVersion As New classProgramVersion(sProgramVersion)

                Return (Me.isKeyGuilty(objProgramVersion))
            End Function

            Public Overloads Function isKeyGuilty(ByVal objProgramVersion As classProgramVersion) As Boolean
                Dim bolRet As Boolean

                bolRet = False
                If Me._sKey.Trim.Length > 0 Then
                    bolRet = True

                    If Me._objFirstGuiltyVersion IsNot Nothing Then
                        If Not (objProgramVersion >= Me._objFirstGuiltyVersion) Then
                            bolRet = False
                        End If
                    End If
                    If Me._objLastGuiltyVersion IsNot Nothing Then
                        If Not (objProgramVersion <= Me._objLastGuiltyVersion) Then
                            bolRet = False
                        End If
                    End If
                End If

                Return (bolRet)
            End Function
        End Class
        '</protClass>
    End Class
End Namespace
