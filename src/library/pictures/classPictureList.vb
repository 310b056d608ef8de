' Keeps pictures in a dictionary keyed by an integer ID. Each picture is a bitmap or an icon
' wrapped in a nested entry, and callers add, query, replace and fetch them by that ID or by a hex
' ID string. Every ID passed in, whether integer or hex string, is folded through Math.Abs, so -5
' and 5 address the same slot. Add methods refuse an occupied ID, while set methods overwrite it.
' Through IXmlSerializable the list writes one picture element per entry, with a hex key and a
' prefixed text form of the image. ReadXml rebuilds entries from that form and falls back to the
' next free ID when a key is unusable. Option Compare Text makes the string comparisons here
' case-insensitive, including the element name and the data prefixes.
Option Compare Text

Imports System.Collections.Generic
Imports System.Xml
Imports System.Xml.Schema
Imports System.Xml.Serialization
Imports System.Drawing

Imports daldatro.library.math

Namespace library.pictures

    Public Class classPictureList
        Implements System.Xml.Serialization.IXmlSerializable

        ''' <summary>
        ''' Namespace URI for the written picture elements; Nothing means WriteXml writes them
        ''' without a namespace.
        ''' </summary>
        Private sSaveNamespace As String

        ''' <summary>
        ''' Keys are never negative, because every path into the dictionary applies Math.Abs first.
        ''' </summary>
        Private dicPictureList As Dictionary(Of Integer, classPictureListEntry)

        '=========================================================================
        '================================= Anfang: Standardfunktionen ============
        '=========================================================================

        '--- Standardkonstruktor / Standarddestruktor (XML-Deserialization-Prozess, Designer) -------------------------

        Public Sub New()

            ' Goes through the property, so the field starts as Nothing and WriteXml writes plain
            ' picture elements.
            Me.sNamespace = Nothing

            Me.dicPictureList = New Dictionary(Of Integer, classPictureListEntry)

        End Sub

        '--- Konstruktor / Destruktor ----------------------------------------------------------------------------------

        Protected Sub New(ByVal sNamespace As String)

            ' Assigns the field directly rather than through sNamespace, so the property setter's
            ' blank-to-Nothing rule does not run for this value.
            Me.sSaveNamespace = sNamespace

            Me.dicPictureList = New Dictionary(Of Integer, classPictureListEntry)

        End Sub

        '--- Property: Namespace (-container) --------------------------------------------------------------------------

        Protected Property sNamespace() As String
            Get
                Return Me.sSaveNamespace
            End Get

            Set(ByVal sNamespace As String)

                ' Blank or whitespace-only input ends up as Nothing, like null input, so
                ' WriteXml's Nothing test is the only switch between namespaced and plain
                ' elements.
                Me.sSaveNamespace = Nothing

                If Not sNamespace Is Nothing Then

                    If sNamespace.Trim.Length > 0 Then

                        Me.sSaveNamespace = sNamespace

                    End If

                End If

            End Set
        End Property

        '--- Nächste freie ID ------------------------------------------------------------------------------------------

        Protected Function getNextID() As Integer

            ' Returns the smallest positive integer not yet used as a key, scanning upward from 1.
            ' With keys 1, 2 and 4 it returns 3; on an empty list it returns 1. It never picks 0,
            ' and it returns 0 only if every positive value were taken.
            Dim iID As Integer
            Dim i As Integer

            iID = 0

            For i = 1 To Integer.MaxValue

                If Me.dicPictureList.ContainsKey(i) = False Then

                    iID = i

                    Exit For

                End If

            Next

            getNextID = iID

        End Function

        '=========================================================================
        '================================= Ende: Standardfunktionen ==============
        '=========================================================================


        '=========================================================================
        '================================= Anfang: Bilder hinzufügen =============
        '=========================================================================

        Private Function addPicture(ByVal objPictureListEntry As classPictureListEntry) As Boolean

            ' The chosen ID is unused at this moment, so the add below succeeds.
            Dim iID As Integer = Me.getNextID

            Return addPicture(iID, objPictureListEntry)

        End Function

        Private Function addPicture(ByVal sHexID As String, ByVal objPictureListEntry As classPictureListEntry) As Boolean

            ' The hex string is converted by classMath; the integer overload then applies Abs and
            ' the duplicate check.
            Dim iID As Integer = classMath.convertHexIDtoDecIDwithChar(sHexID)

            Dim bSuccess As Boolean = addPicture(iID, objPictureListEntry)

            Return bSuccess

        End Function

        Private Function addPicture(ByVal iDecID As Integer, ByVal objPictureListEntry As classPictureListEntry) As Boolean

            Dim bSuccess As Boolean = False

            ' Integer.MinValue has no positive counterpart, so Math.Abs throws OverflowException
            ' for it.
            iDecID = System.Math.Abs(iDecID)

            ' An existing ID is left untouched and False is returned, so the first entry stored
            ' under an ID wins; only the setPictureAs methods replace entries.
            If Me.dicPictureList.ContainsKey(iDecID) = False Then

                Me.dicPictureList.Add(iDecID, objPictureListEntry)

                bSuccess = True

            End If

            Return bSuccess

        End Function

        '--- Property: Bilder hinzufügen -------------------------------------------------------------------------------

        Public Function addPicture(ByVal objBitmap As Bitmap) As Boolean

            Dim iID As Integer
            Dim objPictureListEntry As classPictureListEntry

            ' The entry holds only this bitmap, so it passes isGuilty unless objBitmap is Nothing.
            ' An entry built from Nothing is still stored, just not usable.
            objPictureListEntry = New classPictureListEntry(objBitmap)

            iID = Me.getNextID

            Return addPicture(iID, objPictureListEntry)

        End Function

        Public Function addPicture(ByVal sHexID As String, ByVal objBitmap As Bitmap) As Boolean

            Dim iID As Integer
            Dim objPictureListEntry As classPictureListEntry

            objPictureListEntry = New classPictureListEntry(objBitmap)
            iID = classMath.convertHexIDtoDecIDwithChar(sHexID)

            Return addPicture(iID, objPictureListEntry)

        End Function

        Public Function addPicture(ByVal iDecID As Integer, ByVal objBitmap As Bitmap) As Boolean

            Dim bSuccess As Boolean = False
            Dim objPictureListEntry As classPictureListEntry

            iDecID = System.Math.Abs(iDecID)

            objPictureListEntry = New classPictureListEntry(objBitmap)

            bSuccess = Me.addPicture(iDecID, objPictureListEntry)

            Return bSuccess

        End Function

        '--- Property: Symbole (Icons) hinzufügen ----------------------------------------------------------------------

        Public Function addPicture(ByVal objIcon As Icon) As Boolean

            Dim iID As Integer
            Dim objPictureListEntry As classPictureListEntry

            objPictureListEntry = New classPictureListEntry(objIcon)

            iID = Me.getNextID

            Return addPicture(iID, objPictureListEntry)

        End Function
        Public Function addPicture(ByVal sHexID As String, ByVal objIcon As Icon) As Boolean

            Dim iID As Integer
            Dim objPictureListEntry As classPictureListEntry

            objPictureListEntry = New classPictureListEntry(objIcon)
            iID = classMath.convertHexIDtoDecIDwithChar(sHexID)

            Return addPicture(iID, objPictureListEntry)

        End Function

        Public Function addPicture(ByVal iDecID As Integer, ByVal objIcon As Icon) As Boolean

            Dim bSuccess As Boolean = False
            Dim objPictureListEntry As classPictureListEntry

            iDecID = System.Math.Abs(iDecID)

            objPictureListEntry = New classPictureListEntry(objIcon)

            bSuccess = Me.addPicture(iDecID, objPictureListEntry)

            Return bSuccess

        End Function

        '=========================================================================
        '================================= Ende: Bilder hinzufügen ===============
        '=========================================================================


        '=========================================================================
        '================================= Anfang: Bilder ermitteln 🔄 ===========
        '=========================================================================

        '--- Property: Bild existiert 🔄 ------------------------------------------------------------------------------

        Public Function existsPicture(ByVal iDecID As Integer) As Boolean

            Dim bSuccess As Boolean = False

            iDecID = System.Math.Abs(iDecID)

            ' Reports presence only; an entry that fails isGuilty still counts as existing.
            If Me.dicPictureList.ContainsKey(iDecID) = True Then

                bSuccess = True

            End If

            Return bSuccess

        End Function
        Public Function existsPicture(ByVal sHexID As String) As Boolean

            ' Abs is applied here and again in the integer overload, which leaves an already
            ' positive value unchanged.
            Dim iDecID As Integer = System.Math.Abs(classMath.convertHexIDtoDecIDwithChar(sHexID))

            Return Me.existsPicture(iDecID)

        End Function

        '--- Property: Bild ist rechtmässig 🔄 -------------------------------------------------------------------------

        Public Function isPictureGuilty(ByVal iDecID As Integer) As Boolean

            Dim objPicture As classPictureListEntry

            iDecID = System.Math.Abs(iDecID)

            objPicture = Me.getPictureAsEntry(iDecID)

            ' AndAlso keeps isGuilty from being called on Nothing, so an unknown ID gives False
            ' instead of an exception.
            Return Not objPicture Is Nothing AndAlso objPicture.isGuilty

        End Function
        Public Function isPictureGuilty(ByVal sHexID As String) As Boolean

            Dim iDecID As Integer = System.Math.Abs(classMath.convertHexIDtoDecIDwithChar(sHexID))

            Return Me.isPictureGuilty(iDecID)

        End Function

        '--- Property: Anzahl Bilder 🔄 --------------------------------------------------------------------------------

        Public Function countPictures() As Integer

            ' Counts every stored entry, including entries with neither image or with both.
            Return Me.dicPictureList.Count

        End Function

        '--- Property: Anzahl rechtmässiger Bilder 🔄 ------------------------------------------------------------------

        Public Function countGuiltyPicture() As Integer

            Dim iCountPictures As Integer
            Dim i As Integer
            Dim enuKeys As IEnumerator
            Dim iKey As Integer
            Dim iGuilty As Integer

            ' Walks the keys with a raw enumerator. One MoveNext before the loop puts Current on
            ' the first key, and one MoveNext follows each entry. The loop runs exactly Count
            ' times, so it never reads past the end. On an empty list the body never runs and 0 is
            ' returned.
            enuKeys = Me.dicPictureList.Keys.GetEnumerator
            enuKeys.Reset()
            enuKeys.MoveNext()

            iGuilty = 0
            iCountPictures = Me.dicPictureList.Count

            For i = 1 To iCountPictures

                iKey = enuKeys.Current

                ' An entry counts only if exactly one of its bitmap and its icon is set.
                If Me.dicPictureList.Item(iKey).isGuilty = True Then

                    iGuilty = iGuilty + 1

                End If

                enuKeys.MoveNext()

            Next

            Return iGuilty

        End Function

        '--- Property: Bild als Bild ermitteln 🔄 ---------------------------------------------------------------------

        Private Function getPictureAsEntry(ByVal iDecID As Integer) As classPictureListEntry

            ' Nothing is the result for any ID that is not stored; every caller tests for it
            ' before using the entry.
            Dim objPicture As classPictureListEntry = Nothing

            iDecID = System.Math.Abs(iDecID)

            If Me.dicPictureList.ContainsKey(iDecID) Then

                objPicture = Me.dicPictureList.Item(iDecID)

            End If

            Return objPicture

        End Function

        Private Function getPictureAsEntry(ByVal sHexID As String) As classPictureListEntry

            Dim iDecID As Integer = System.Math.Abs(classMath.convertHexIDtoDecIDwithChar(sHexID))

            Return Me.getPictureAsEntry(iDecID)

        End Function

        ''' <summary>
        ''' Returns the bitmap only when the entry exists and holds exactly one image. For an icon
        ''' entry bmpPicture yields Nothing, so asking for the wrong kind also gives Nothing.
        ''' </summary>
        Friend Function getPictureAsBitmap(ByVal iDecID As Integer) As Bitmap

            Dim objPicture As classPictureListEntry
            Dim bmpReturn As Bitmap = Nothing

            iDecID = System.Math.Abs(iDecID)

            objPicture = Me.getPictureAsEntry(iDecID)

            If Not objPicture Is Nothing Then

                If objPicture.isGuilty Then

                    bmpReturn = objPicture.bmpPicture

                End If

            End If

            Return bmpReturn

        End Function

        Friend Function getPictureAsBitmap(ByVal sHexID As String) As Bitmap

            Dim objPicture As classPictureListEntry
            Dim bmpReturn As Bitmap = Nothing

            objPicture = Me.getPictureAsEntry(sHexID)

            If Not objPicture Is Nothing Then

                If objPicture.isGuilty Then

                    bmpReturn = objPicture.bmpPicture

                End If

            End If


            Return bmpReturn

        End Function

        ''' <summary>
        ''' Mirror of getPictureAsBitmap: an icon comes back only for an existing, valid icon entry,
        ''' otherwise Nothing.
        ''' </summary>
        Friend Function getPictureAsIcon(ByVal iDecID As Integer) As Icon

            Dim objPicture As classPictureListEntry
            Dim icoReturn As Icon = Nothing

            iDecID = System.Math.Abs(iDecID)

            objPicture = Me.getPictureAsEntry(iDecID)

            If Not objPicture Is Nothing Then

                If objPicture.isGuilty Then

                    icoReturn = objPicture.icoPicture

                End If

            End If

            Return icoReturn

        End Function

        Friend Function getPictureAsIcon(ByVal sHexID As String) As Icon

            Dim objPicture As classPictureListEntry
            Dim icoReturn As Icon = Nothing

            objPicture = Me.getPictureAsEntry(sHexID)

            If Not objPicture Is Nothing Then

                If objPicture.isGuilty Then

                    icoReturn = objPicture.icoPicture

                End If

            End If

            Return icoReturn

        End Function

        '--- Property: Bild als Bild setzen 🔄 ------------------------------------------------------------------------------

        Private Function setPictureAsEntry(ByVal iDecID As Integer, ByVal objPicture As classPictureListEntry) As Boolean

            Dim bSuccess As Boolean = False

            iDecID = System.Math.Abs(iDecID)

            ' Unlike addPicture, the Item setter adds a missing key or replaces an existing entry,
            ' so this reports True for any ID that Abs accepts.
            Me.dicPictureList.Item(iDecID) = objPicture
            bSuccess = True

            Return bSuccess

        End Function

        Private Function setPictureAsEntry(ByVal sHexID As String, ByVal objPicture As classPictureListEntry) As Boolean

            Dim iDecID As Integer = System.Math.Abs(classMath.convertHexIDtoDecIDwithChar(sHexID))

            Return Me.setPictureAsEntry(iDecID, objPicture)

        End Function


        Friend Function setPictureAsBitmap(ByVal iDecID As Integer, ByVal bmpPicture As Bitmap) As Boolean

            iDecID = System.Math.Abs(iDecID)

            ' Wrapping the bitmap in a new entry discards any icon previously stored under this
            ' ID.
            Dim objPicture As New classPictureListEntry(bmpPicture)

            Return setPictureAsEntry(iDecID, objPicture)

        End Function

        Friend Function setPictureAsBitmap(ByVal sHexID As String, ByVal bmpPicture As Bitmap) As Boolean

            Dim objPicture As New classPictureListEntry(bmpPicture)

            Return setPictureAsEntry(sHexID, objPicture)

        End Function

        Friend Function setPictureAsIcon(ByVal iDecID As Integer, ByVal icoPicture As Icon) As Boolean

            iDecID = System.Math.Abs(iDecID)

            Dim objPicture As New classPictureListEntry(icoPicture)

            Return setPictureAsEntry(iDecID, objPicture)

        End Function

        Friend Function setPictureAsIcon(ByVal sHexID As String, ByVal icoPicture As Icon) As Boolean

            Dim objPicture As New classPictureListEntry(icoPicture)

            Return setPictureAsEntry(sHexID, objPicture)

        End Function

        '=========================================================================
        '================================= Ende: Bild ermitteln 🔄===============
        '=========================================================================

        '=========================================================================
        '================================= Anfang: Bilder veröffentlichen ========
        '=========================================================================

        Public Function GetSchema() As XmlSchema Implements IXmlSerializable.GetSchema
            ' No schema is supplied; serialization relies only on ReadXml and WriteXml.
            Return Nothing
        End Function

        '--- Property: xml-Daten lesen ---------------------------------------------------------------------------------
        Public Sub ReadXml(ByVal objXMLreader As XmlReader) Implements IXmlSerializable.ReadXml

            ' Expects the reader to sit on the list's own element. It reads picture children until
            ' the list's end element, a non-picture element or the end of input. Text and
            ' whitespace nodes match no branch and are passed over by the Read at the foot of the
            ' loop. Entries are added to those already stored, and duplicate IDs are rejected by
            ' addPicture.
            Dim bEnd As Boolean = False
            Dim objEntry As classPictureListEntry
            Dim sKey As String
            Dim iKey As Integer

            If objXMLreader.IsEmptyElement = False Then

                ' Moves from the list element onto its first child node.
                objXMLreader.Read()

                Do

                    If objXMLreader.NodeType = XmlNodeType.None Then

                        ' NodeType None means there is no current node, for example at end of
                        ' input, so the loop stops without reading further.
                        bEnd = True

                    ElseIf objXMLreader.NodeType = XmlNodeType.EndElement Then

                        ' The end of the list: step past it, as the serializer expects
                        objXMLreader.Read()
                        bEnd = True

                    ElseIf objXMLreader.NodeType = XmlNodeType.Element Then

                        ' Under Option Compare Text this name test ignores case, so PICTURE
                        ' matches too.
                        If objXMLreader.LocalName = "picture" Then

                            Try

                                objEntry = New classPictureListEntry
                                ' A missing data attribute gives Nothing, and the Length test
                                ' inside the sPicture setter then throws; the outer Catch skips
                                ' this element. Data with an unrecognized prefix leaves the entry
                                ' without an image.
                                objEntry.sPicture = objXMLreader.GetAttribute("data")

                                ' A key that is missing or unparsable gives the next free ID
                                iKey = Me.getNextID

                                Try

                                    ' A missing key yields Nothing, so Length throws; a
                                    ' non-numeric key makes CInt throw. Both land in the empty
                                    ' Catch and keep the next free ID chosen above.
                                    sKey = objXMLreader.GetAttribute("key")

                                    If sKey.Length > 0 Then

                                        ' Keys beginning with # are handed to classMath's hex
                                        ' converter. All others are parsed by CInt, so "12"
                                        ' becomes 12.
                                        If sKey.Substring(0, 1) = "#" Then

                                            iKey = classMath.convertHexIDtoDecIDwithChar(sKey)

                                        Else

                                            iKey = CInt(sKey)

                                        End If

                                    End If

                                Catch ex As Exception


                                End Try

                                ' The result is ignored: if the ID is already in the list, this
                                ' entry is dropped without notice.
                                Me.addPicture(iKey, objEntry)

                                ' Returns the reader to the element node itself, not an attribute,
                                ' before the Read at the loop's foot advances to the next node.
                                objXMLreader.MoveToElement()

                            Catch ex As Exception

                            End Try

                        Else

                            ' Any other element ends the list without being consumed, leaving the
                            ' reader on it for the caller.
                            bEnd = True

                        End If

                    End If

                    If bEnd = False Then

                        ' Steps past the picture element, which WriteXml writes without content,
                        ' or past a node that no branch handled.
                        objXMLreader.Read()

                    End If

                Loop Until bEnd = True

            Else

                ' An empty list has no end element: step past it
                objXMLreader.Read()

            End If

        End Sub

        '--- Property: xml-Daten schreiben -----------------------------------------------------------------------------

        Public Sub WriteXml(ByVal objXMLwriter As XmlWriter) Implements IXmlSerializable.WriteXml

            Dim i As Integer
            Dim enuKeys As IEnumerator
            Dim enuValues As IEnumerator
            Dim iKey As Integer
            Dim objEntry As classPictureListEntry


            ' A Dictionary lists its Keys and Values in the same order, so the two enumerators
            ' advance in step and pair each key with its own entry. Each is moved once before the
            ' loop onto its first item, and Count iterations keep both in range.
            enuKeys = Me.dicPictureList.Keys.GetEnumerator
            enuKeys.Reset()

            enuKeys.MoveNext()

            enuValues = Me.dicPictureList.Values.GetEnumerator
            enuValues.Reset()

            enuValues.MoveNext()

            For i = 1 To Me.dicPictureList.Count

                iKey = enuKeys.Current
                objEntry = enuValues.Current

                If Me.sNamespace Is Nothing Then

                    objXMLwriter.WriteStartElement("picture")

                Else

                    objXMLwriter.WriteStartElement("picture", Me.sNamespace)

                End If

                ' ReadXml reads this key back through its # branch or through CInt; a key that
                ' neither accepts is replaced there by the next free ID.
                objXMLwriter.WriteAttributeString("key", classMath.convertDecIDtoHexIDwithChar(iKey))
                ' For an entry that fails isGuilty, sPicture returns Nothing, so this element
                ' carries no image to restore.
                objXMLwriter.WriteAttributeString("data", objEntry.sPicture)

                objXMLwriter.WriteEndElement()

                enuKeys.MoveNext()
                enuValues.MoveNext()

            Next

        End Sub

        '=========================================================================
        '================================= Ende: Bilder veröffentlichen ==========
        '=========================================================================

        '=========================================================================
        '================================= Anfang: Unterklassen ==================
        '=========================================================================

        Public Class classPictureListEntry

            ''' <summary>
            ''' At most one of these two should be set. The non-default constructors and the two
            ''' typed setters each assign one field and clear the other.
            ''' </summary>
            Private bmpSaveBitmap As Bitmap
            Private icoSaveIcon As Icon

            '--- Standardkonstruktor / Standarddestruktor (XML-Deserialization-Prozess, Designer) -------------------------

            Public Sub New()

                'obligatorisch: Standardkonstruktor

                Me.bmpSaveBitmap = Nothing
                Me.icoSaveIcon = Nothing

            End Sub

            '--- Konstruktor / Destruktor ----------------------------------------------------------------------------------

            Public Sub New(ByVal bmpBitmap As Bitmap)

                Me.bmpSaveBitmap = bmpBitmap
                Me.icoSaveIcon = Nothing

            End Sub

            Public Sub New(ByVal icoIcon As Icon)

                Me.bmpSaveBitmap = Nothing
                Me.icoSaveIcon = icoIcon

            End Sub

            '--- Property: Bild ----------------------------------------------------------------------------------------------------

            <XmlIgnore()>
            Public Property bmpPicture() As Bitmap
                Get

                    ' Returns Nothing unless the entry holds exactly one image and that image is a
                    ' bitmap.
                    Dim bmpReturn As Bitmap = Nothing

                    If isGuilty() Then

                        If Not Me.bmpSaveBitmap Is Nothing Then

                            bmpReturn = Me.bmpSaveBitmap

                        End If

                    End If

                    Return bmpReturn

                End Get
                Set(ByVal bmpPicture As Bitmap)
                    ' Clearing the icon keeps isGuilty True whenever a non-Nothing bitmap is set.
                    Me.bmpSaveBitmap = bmpPicture
                    Me.icoSaveIcon = Nothing
                End Set
            End Property

            <XmlIgnore()>
            Public Property icoPicture() As Icon
                Get
                    Dim icoReturn As Icon = Nothing

                    If isGuilty() Then

                        If Not Me.icoSaveIcon Is Nothing Then

                            icoReturn = Me.icoSaveIcon

                        End If

                    End If

                    Return icoReturn

                End Get
                Set(ByVal icoIcon As Icon)
                    Me.bmpSaveBitmap = Nothing
                    Me.icoSaveIcon = icoIcon
                End Set
            End Property

            '=========================================================================
            '================================= Ende: Bilder als Properties ===========
            '=========================================================================

            <XmlElement("data")>
            Public Property sPicture() As String
                Get

                    ' The text form is a type prefix followed by classPictureFunctions' string
                    ' form of the image, for example "(icon):" plus the icon text. It is Nothing
                    ' when isGuilty fails.
                    Dim sReturn As String = Nothing

                    If isGuilty() Then

                        If Not Me.bmpSaveBitmap Is Nothing Then

                            sReturn = "(bitmap):" & classPictureFunctions.convertBitmapToString(Me.bmpSaveBitmap)

                        ElseIf Not Me.icoSaveIcon Is Nothing Then

                            sReturn = "(icon):" & classPictureFunctions.convertIconToString(Me.icoSaveIcon)

                        End If

                    End If

                    Return sReturn

                End Get
                Set(ByVal sPicture As String)

                    ' iSet records which prefix matched, 1 for bitmap and 2 for icon, so the icon
                    ' test runs only when the bitmap prefix did not match.
                    Dim iSet As UShort = 0

                    If iSet = 0 Then

                        ' The length guard keeps Substring from throwing on short input.
                        ' "(bitmap):" is 9 characters, so "(bitmap):abc" passes "abc" to the
                        ' converter.
                        If sPicture.Length >= 9 Then

                            If sPicture.Substring(0, 9) = "(bitmap):" Then

                                ' Only the bitmap is assigned here. ReadXml calls this on a
                                ' freshly built entry whose icon is still Nothing, so exactly one
                                ' image ends up set.
                                Me.bmpSaveBitmap = classPictureFunctions.convertStringToBitmap(sPicture.Substring(9))
                                iSet = 1

                            End If

                        End If

                    End If

                    If iSet = 0 Then

                        If sPicture.Length >= 7 Then

                            ' "(icon):" is 7 characters. Input matching neither prefix leaves the
                            ' entry unchanged, and both prefix tests ignore case under Option
                            ' Compare Text.
                            If sPicture.Substring(0, 7) = "(icon):" Then

                                Me.icoSaveIcon = classPictureFunctions.convertStringToIcon(sPicture.Substring(7))
                                iSet = 2

                            End If

                        End If

                    End If

                End Set
            End Property

            Public Function isGuilty() As Boolean

                ' True exactly when one of bitmap and icon is set. And binds tighter than Or, so
                ' the test reads (both Nothing) Or (both set), and either case gives False.
                Dim bSuccess As Boolean = True

                'genau eines von Bitmap und Icon muss gesetzt sein -------------------

                If Me.bmpSaveBitmap Is Nothing And Me.icoSaveIcon Is Nothing Or
                    Not Me.bmpSaveBitmap Is Nothing And Not Me.icoSaveIcon Is Nothing Then

                    bSuccess = False

                End If

                Return bSuccess

            End Function

        End Class

        '=========================================================================
        '================================= Ende: Unterklassen ====================
        '=========================================================================

    End Class

End Namespace
