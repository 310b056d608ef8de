' Turns a set of channel fields and a list of entries into an RSS 2.0 or Atom 1.0 XML document,
' which is either saved to a path or returned as a string. A caller fills the feed through the
' properties, setManagingEditor, setWebmaster, addSkipDay and addItem. It then calls a build
' overload with version 2 for RSS or 1 for Atom. Each build first runs the matching check, which
' collects numbered German messages from the feed and from every item, and hands them to
' analyseErrors before any XML is made. The outer class writes the feed-level elements, and each
' nested classNewsfeedItem creates its own item or entry element in the same XmlDocument. An Atom
' build also moves apart item times that are exactly equal.
Option Compare Text

Imports System.Xml
Imports daldatro.library.application

Namespace library.filesystem
''' <summary>
''' Holds the channel fields and the item list between calls, and nothing is reset after a build.
''' One instance can be built many times and in both formats, but an Atom build may change the times
''' of the items it holds.
''' </summary>
Public Class classNewsfeedBuilder

   ''' <summary>
   ''' Every Atom element is created in this namespace, and so is the self link inside the RSS
   ''' channel. The plain RSS elements have no namespace.
   ''' </summary>
   Private Const conNamespaceAtom As String = "http://www.w3.org/2005/Atom"

   ''' <summary>
   ''' Feed fields start as Nothing. The checks treat Nothing as missing, and the builders write the
   ''' text (undefiniert) in its place. An empty string counts as present.
   ''' </summary>
   Private _sTitle As String = Nothing
   Private _uriLink As Uri = Nothing
   Private _sDescription As String = Nothing
   Private _sLanguage As String = Nothing
   Private _sCopyright As String = Nothing
   ''' <summary>
   ''' The label and address of each contact pair are only written together, by setManagingEditor or
   ''' setWebmaster, so both are Nothing or both are set.
   ''' </summary>
   Private _sManagingEditorLabel As String = Nothing
   Private _sManagingEditorMailAddress As String = Nothing
   Private _sWebmasterLabel As String = Nothing
   Private _sWebmasterMailAddress As String = Nothing
   ''' <summary>
   ''' Keyed by weekday number 1 to 7, with the English day name as value. Within this class,
   ''' addSkipDay is the only method that writes to it.
   ''' </summary>
   Private _dicbysSkipDays As Dictionary(Of Byte, String) = New Dictionary(Of Byte, String)
   ''' <summary>
   ''' Items are kept in the order they were added. The Atom check sorts indexes into this list and
   ''' rewrites the updated values of its elements.
   ''' </summary>
   Private _lstobjItems As List(Of classNewsfeedItem) = New List(Of classNewsfeedItem)

   Public Sub New()
   End Sub

   ''' <summary>
   ''' A title left as Nothing makes both the RSS and the Atom check report code 1110.
   ''' </summary>
   Public Property title As String
      Get
         Dim sReturn As String = Nothing
         
         If Not _sTitle Is Nothing Then sReturn = _sTitle
         Return sReturn
      End Get
      Set(ByVal sValue As String)
         _sTitle = sValue
      End Set
   End Property

   ''' <summary>
   ''' Written as the channel link for RSS and as the href of the alternate link for Atom. A missing
   ''' link gives code 1120 in both checks.
   ''' </summary>
   Public Property link As Uri
      Get
         Dim uriReturn As Uri = Nothing
         
         If Not _uriLink Is Nothing Then uriReturn = _uriLink
         Return uriReturn
      End Get
      Set(ByVal uriValue As Uri)
         _uriLink = uriValue
      End Set
   End Property

   ''' <summary>
   ''' Only the RSS check requires the description (code 1130). The Atom output does not write it at
   ''' all.
   ''' </summary>
   Public Property description As String
      Get
         Dim sReturn As String = Nothing
         
         If Not _sDescription Is Nothing Then sReturn = _sDescription
         Return sReturn
      End Get
      Set(ByVal sValue As String)
         _sDescription = sValue
      End Set
   End Property

   ''' <summary>
   ''' RSS writes the value as given. Atom keeps only the part before the hyphen, so de-AT becomes
   ''' de. When no language is set, Atom falls back to de.
   ''' </summary>
   Public Property language As String
      Get
         Dim sReturn As String = Nothing
         
         If Not _sLanguage Is Nothing Then sReturn = _sLanguage
         Return sReturn
      End Get
      Set(ByVal sValue As String)
         _sLanguage = sValue
      End Set
   End Property

   Public Property copyright As String
      Get
         Dim sReturn As String = Nothing
         
         If Not _sCopyright Is Nothing Then sReturn = _sCopyright
         Return sReturn
      End Get
      Set(ByVal sValue As String)
         _sCopyright = sValue
      End Set
   End Property

   Public ReadOnly Property managingEditorLabel As String
      Get
         Dim sReturn As String = Nothing
         
         If Not _sManagingEditorLabel Is Nothing Then sReturn = _sManagingEditorLabel
         Return sReturn
      End Get
   End Property

   Public ReadOnly Property managingEditorMailAddress As String
      Get
         Dim sReturn As String = Nothing
         
         If Not _sManagingEditorMailAddress Is Nothing Then sReturn = _sManagingEditorMailAddress
         Return sReturn
      End Get
   End Property

   ''' <summary>
   ''' If either argument is Nothing, or the pattern rejects the address, the previous pair stays
   ''' unchanged and no signal is given. The pattern needs a local part, an @, a domain and a final
   ''' dot followed by 2 to 6 letters. An address with no dot after the @ is therefore ignored.
   ''' </summary>
   Public Sub setManagingEditor(ByVal sLabel As String, ByVal sMailAddress As String)
      If Not sLabel Is Nothing AndAlso Not sMailAddress Is Nothing Then
         If Text.RegularExpressions.Regex.Match(sMailAddress, "^[A-Z0-9._%+-]+@[A-Z0-9.-]+\.[A-Z]{2,6}$", Text.RegularExpressions.RegexOptions.IgnoreCase).Success Then
            _sManagingEditorLabel = sLabel
            _sManagingEditorMailAddress = sMailAddress
         End If
      End If
   End Sub

   Public ReadOnly Property webmasterLabel As String
      Get
         Dim sReturn As String = Nothing
         
         If Not _sWebmasterLabel Is Nothing Then sReturn = _sWebmasterLabel
         Return sReturn
      End Get
   End Property

   Public ReadOnly Property webmasterMailAddress As String
      Get
         Dim sReturn As String = Nothing
         
         If Not _sWebmasterMailAddress Is Nothing Then sReturn = _sWebmasterMailAddress
         Return sReturn
      End Get
   End Property

   ''' <summary>
   ''' Follows the same rules as setManagingEditor. This pair feeds only the RSS webMaster element
   ''' and the RSS check code 1171.
   ''' </summary>
   Public Sub setWebmaster(ByVal sLabel As String, ByVal sMailAddress As String)
      If Not sLabel Is Nothing AndAlso Not sMailAddress Is Nothing Then
         If Text.RegularExpressions.Regex.Match(sMailAddress, "^[A-Z0-9._%+-]+@[A-Z0-9.-]+\.[A-Z]{2,6}$", Text.RegularExpressions.RegexOptions.IgnoreCase).Success Then
            _sWebmasterLabel = sLabel
            _sWebmasterMailAddress = sMailAddress
         End If
      End If
   End Sub

   ''' <summary>
   ''' Returns the live dictionary. Entries added through it skip the 1-to-7 range check and the
   ''' duplicate check of addSkipDay, and they still appear in the RSS output.
   ''' </summary>
   Public ReadOnly Property skipDays As Dictionary(Of Byte, String)
      Get
         Dim dicReturn As Dictionary(Of Byte, String)
         
         If Not _dicbysSkipDays Is Nothing Then
            dicReturn = _dicbysSkipDays
         Else
            dicReturn = New Dictionary(Of Byte, String)
         End If
         Return dicReturn
      End Get
   End Property

   ''' <summary>
   ''' Maps 1 to Monday through 6 to Saturday, and 7 reaches the final Else as Sunday. Numbers
   ''' outside 1 to 7, including 0, are ignored without error.
   ''' </summary>
   Public Sub addSkipDay(ByVal byWeekdayNumber As Byte)
      Dim sWeekday As String
      
      If byWeekdayNumber >= 1 And byWeekdayNumber <= 7 Then
         If byWeekdayNumber = 1 Then
            sWeekday = "Monday"
         ElseIf byWeekdayNumber = 2 Then
            sWeekday = "Tuesday"
         ElseIf byWeekdayNumber = 3 Then
            sWeekday = "Wednesday"
         ElseIf byWeekdayNumber = 4 Then
            sWeekday = "Thursday"
         ElseIf byWeekdayNumber = 5 Then
            sWeekday = "Friday"
         ElseIf byWeekdayNumber = 6 Then
            sWeekday = "Saturday"
         Else
            sWeekday = "Sunday"
         End If
         ' Dictionary.Add throws on a key that already exists, so adding the same weekday twice is
         ' turned into a no-op.
         If Not _dicbysSkipDays.ContainsKey(byWeekdayNumber) Then
            _dicbysSkipDays.Add(byWeekdayNumber, sWeekday)
         End If
      End If
   End Sub

   Public ReadOnly Property items As List(Of classNewsfeedItem)
      Get
         Dim lstReturn As List(Of classNewsfeedItem)
         
         If Not _dicbysSkipDays Is Nothing Then
            lstReturn = _lstobjItems
         Else
            lstReturn = New List(Of classNewsfeedItem)
         End If
         Return lstReturn
      End Get
   End Property

   Public ReadOnly Property countItems As Integer
      Get
         Dim iReturn As Integer = 0
         
         If Not _lstobjItems Is Nothing Then iReturn = _lstobjItems.Count
         Return iReturn
      End Get
   End Property

   ''' <summary>
   ''' Nothing is ignored. Contains relies on the default equality of classNewsfeedItem, which does
   ''' not override Equals. So the same instance is kept only once, but two separate items with
   ''' equal fields are both kept.
   ''' </summary>
   Public Sub addItem(ByVal objItem As classNewsfeedItem)
      If Not objItem Is Nothing Then
         If Not _lstobjItems.Contains(objItem) Then
            _lstobjItems.Add(objItem)
         End If
      End If
   End Sub

   Public Sub buildRSSfeed(ByVal sPath As String, ByVal sFilename As String, ByVal sglVersion As Single)
      Dim sFileposition As String
      
      ' The folder is passed through classPath.normalizePathInWindowsStyle with True and then
      ' joined directly to the file name, with nothing added between them.
      sFileposition = classPath.normalizePathInWindowsStyle(sPath, True) & sFilename
      buildRSSfeed(sFileposition, sglVersion)
   End Sub

   Public Sub buildRSSfeed(ByVal sFileposition As String, ByVal sglVersion As Single)
      Dim xmlDoc As XmlDocument
      
      xmlDoc = buildRSSfeedDocumentContent(sglVersion)
      ' When the build is stopped, the document is Nothing. No file is written, an existing file
      ' is left as it was, and no error is raised.
      If Not xmlDoc Is Nothing Then xmlDoc.Save(sFileposition)
   End Sub

   Public Function buildRSSfeed(ByVal sglVersion As Single) As String
      Dim sReturn As String
      Dim xmlDoc As XmlDocument
      
      xmlDoc = buildRSSfeedDocumentContent(sglVersion)
      sReturn = ""
      ' Gives an empty string for a stopped build. Otherwise it returns the whole document as one
      ' string, including the XML declaration.
      If Not xmlDoc Is Nothing Then sReturn = xmlDoc.OuterXml
      Return sReturn
   End Function

   ''' <summary>
   ''' Maps error codes to German messages. Any version other than 2 yields only 9001, and both the
   ''' feed fields and the items are then skipped.
   ''' </summary>
   Private Function checkRSSfeedDocumentContent(ByVal sglVersion As Single) As Dictionary(Of Short, String)
      Dim dicReturn As Dictionary(Of Short, String) = New Dictionary(Of Short, String)
      
      If sglVersion <> 2 Then
         dicReturn.Add(9001, "Es werden nicht alle Versionen für RSS-Feeds unterstützt")
      Else
         ' The ElseIf chain stops at the first missing feed field, so at most one feed-level code
         ' is reported per call. With title and link both missing, only 1110 appears.
         If sglVersion = 2 Then
            If _sTitle Is Nothing Then
               dicReturn.Add(1110, "Der Titel fehlt im Feed selbst!")
            ElseIf _uriLink Is Nothing Then
               dicReturn.Add(1120, "Die Verlinkung fehlt im Feed selbst!")
            ElseIf _sDescription Is Nothing Then
               dicReturn.Add(1130, "Der Beschreibung fehlt im Feed selbst!")
            ElseIf _sLanguage Is Nothing Then
               dicReturn.Add(1140, "Die Sprachangabe fehlt im Feed selbst!")
            ElseIf _sCopyright Is Nothing Then
               dicReturn.Add(1150, "Der Hinweis zum Copyright fehlt im Feed selbst!")
            ElseIf _sManagingEditorMailAddress Is Nothing Then
               dicReturn.Add(1161, "Die E-Mail-Adresse zum inhaltlich Verantwortlichen fehlt im Feed selbst!")
            ElseIf _sWebmasterMailAddress Is Nothing Then
               dicReturn.Add(1171, "Die E-Mail-Adresse zum technisch Verantwortlichen fehlt im Feed selbst!")
            End If
         End If
         ' An empty item list is not Nothing, so it passes here without a 2101 entry.
         If _lstobjItems Is Nothing Then
            dicReturn.Add(2101, "Es wurde kein Eintrag im Feed definiert")
         Else
            For Each objItem As classNewsfeedItem In _lstobjItems
               ' Item codes share one key space with each other. If two items both lack a summary,
               ' only one 1220 entry is kept, with the first item's message.
               For Each eError As KeyValuePair(Of Short, String) In objItem.checkItemForRSSfeed(sglVersion)
                  If Not dicReturn.ContainsKey(eError.Key) Then dicReturn.Add(eError.Key, eError.Value)
               Next
            Next
         End If
      End If
      Return dicReturn
   End Function

   ''' <summary>
   ''' Returns Nothing when analyseErrors signals a stop. Otherwise it returns an rss root holding
   ''' one channel: the channel fields in a fixed order, then one item element per entry in list
   ''' order.
   ''' </summary>
   Private Function buildRSSfeedDocumentContent(ByVal sglVersion As Single) As XmlDocument
      Dim xmlDoc As XmlDocument = Nothing
      ' Now is read once, so lastBuildDate shows the moment the build began.
      Dim dtNow As Date = Now
      Dim xmlNamespace As XmlNamespaceManager
      Dim xmlRoot, xmlPresentation As XmlElement
      Dim xmlCurrent, xmlLink As XmlElement
      Dim dicshsErrors As Dictionary(Of Short, String)
      Dim dtLocalUpdate As Date
      Dim xmlDecl As XmlDeclaration
      
      dicshsErrors = checkRSSfeedDocumentContent(sglVersion)
      ' The build goes ahead whenever analyseErrors returns False, even when feed fields or item
      ' fields are missing.
      If Not analyseErrors("RSS", dicshsErrors) Then
         xmlDoc = New XmlDocument
         xmlDecl = xmlDoc.CreateXmlDeclaration("1.0","UTF-8",Nothing)
         ' The document has no element yet, so the reference node is Nothing. The declaration
         ' therefore becomes the first child, ahead of the rss root appended below.
         xmlDoc.InsertBefore(xmlDecl, xmlDoc.DocumentElement)
         xmlNamespace = New XmlNamespaceManager(xmlDoc.NameTable)
         ' Whenever the check has passed, sglVersion is 2 here, because any other value produced
         ' 9001 and stopped the build.
         If sglVersion = 2 Then
            With xmlDoc
               xmlNamespace.AddNamespace("atom", conNamespaceAtom)

               xmlRoot = xmlDoc.CreateElement("rss")
               ' The attribute is the fixed text 2.0, which matches the only sglVersion the check
               ' accepts.
               xmlRoot.SetAttribute("version", "2.0")
               .AppendChild(xmlRoot)

               xmlPresentation = .CreateElement("channel")
               xmlRoot.AppendChild(xmlPresentation)

               ' Missing fields still produce an element with the text (undefiniert), because
               ' missing-field codes do not stop the build.
               xmlCurrent = .CreateElement("title")
               If _sTitle Is Nothing Then
                  xmlCurrent.InnerText = "(undefiniert)"
               Else
                  xmlCurrent.InnerText = _sTitle
               End If
               xmlPresentation.AppendChild(xmlCurrent)

               xmlCurrent = .CreateElement("link")
               If _uriLink Is Nothing Then
                  xmlCurrent.InnerText = "(undefiniert)"
               Else
                  xmlCurrent.InnerText = _uriLink.ToString
               End If
               xmlPresentation.AppendChild(xmlCurrent)

               xmlCurrent = .CreateElement("description")
               If _sDescription Is Nothing Then
                  xmlCurrent.InnerText = "(undefiniert)"
               Else
                  xmlCurrent.InnerText = _sDescription
               End If
               xmlPresentation.AppendChild(xmlCurrent)

               xmlCurrent = .CreateElement("language")
               If _sLanguage Is Nothing Then
                  xmlCurrent.InnerText = "(undefiniert)"
               Else
                  xmlCurrent.InnerText = _sLanguage
               End If
               xmlPresentation.AppendChild(xmlCurrent)

               xmlCurrent = .CreateElement("copyright")
               If _sCopyright Is Nothing Then
                  xmlCurrent.InnerText = "(undefiniert)"
               Else
                  xmlCurrent.InnerText = "© copyright by " & _sCopyright
               End If
               xmlPresentation.AppendChild(xmlCurrent)

               xmlCurrent = .CreateElement("lastBuildDate")
               ' Now is treated as local time and converted to UTC. Format R gives the RFC 1123
               ' form, which ends in GMT.
               dtLocalUpdate = TimeZone.CurrentTimeZone.ToUniversalTime(dtNow)
               xmlCurrent.InnerText = dtLocalUpdate.ToString("R")
               xmlPresentation.AppendChild(xmlCurrent)

               xmlCurrent = .CreateElement("generator")
               ' The generator text is the result of classAssemblyAttributeInfo.getTitle, then the
               ' word Version, then getVersionString. Both calls pass Nothing.
               xmlCurrent.InnerText = classAssemblyAttributeInfo.getTitle(Nothing) & ", Version " & classAssemblyAttributeInfo.getVersionString(Nothing)
               xmlPresentation.AppendChild(xmlCurrent)

               xmlCurrent = .CreateElement("managingEditor")
               If _sManagingEditorMailAddress Is Nothing Then
                  xmlCurrent.InnerText = "(undefiniert)"
               Else
                  ' Written as the address followed by the label in parentheses. Because both are
                  ' set together, the label is present whenever the address is.
                  xmlCurrent.InnerText = _sManagingEditorMailAddress & " (" & _sManagingEditorLabel & ")"
               End If
               xmlPresentation.AppendChild(xmlCurrent)

               xmlCurrent = .CreateElement("webMaster")
               If _sWebmasterMailAddress Is Nothing Then
                  xmlCurrent.InnerText = "(undefiniert)"
               Else
                  xmlCurrent.InnerText = _sWebmasterMailAddress & " (" & _sWebmasterLabel & ")"
               End If
               xmlPresentation.AppendChild(xmlCurrent)

               xmlCurrent = .CreateElement("skipDays")
               ' The skipDays element is appended even when no day was added, which leaves it
               ' empty. The days are written in the dictionary's enumeration order, not sorted by
               ' number.
               If Not _dicbysSkipDays Is Nothing Then
                  For Each ePair As KeyValuePair(Of Byte, String) In _dicbysSkipDays
                     xmlLink = .CreateElement("day")
                     xmlLink.InnerText = ePair.Value
                     xmlCurrent.AppendChild(xmlLink)
                  Next
               End If
               xmlPresentation.AppendChild(xmlCurrent)

               ' The element has the Atom namespace but no prefix, so it serialises as a link
               ' element with its own default namespace declaration inside the RSS channel.
               xmlCurrent = .CreateElement("link",conNamespaceAtom)
               xmlCurrent.SetAttribute("rel", "self")
               xmlCurrent.SetAttribute("type", "application/rss+xml")
               xmlCurrent.SetAttribute("href", "(URL:feedself)")
               xmlPresentation.AppendChild(xmlCurrent)

               ' Each item element is created by this same XmlDocument, which AppendChild
               ' requires. An element from another document would raise an exception there.
               If Not _lstobjItems Is Nothing Then
                  For Each objItem As classNewsfeedItem In _lstobjItems
                     xmlCurrent = objItem.buildItemCodeForRSSfeed(xmlDoc, sglVersion)
                     xmlPresentation.AppendChild(xmlCurrent)
                  Next
               End If

            End With
         End If
      End If
      Return xmlDoc
   End Function

   ''' <summary>
   ''' Joins the path the same way as the RSS overload, then saves the Atom document.
   ''' </summary>
   Public Sub buildATOMfeed(ByVal sPath As String, ByVal sFilename As String, ByVal sglVersion As Single)
      Dim sFileposition As String
      
      sFileposition = classPath.normalizePathInWindowsStyle(sPath, True) & sFilename
      buildATOMfeed(sFileposition, sglVersion)
   End Sub

   Public Sub buildATOMfeed(ByVal sFileposition As String, ByVal sglVersion As Single)
      Dim xmlDoc As XmlDocument
      
      xmlDoc = buildATOMfeedDocumentContent(sglVersion)
      ' The file is written only when a document was built. A stopped build writes nothing.
      If Not xmlDoc Is Nothing Then xmlDoc.Save(sFileposition)
   End Sub

   ''' <summary>
   ''' Gives an empty string for a stopped build, and otherwise the full document text.
   ''' </summary>
   Public Function buildATOMfeed(ByVal sglVersion As Single) As String
      Dim sReturn As String
      Dim xmlDoc As XmlDocument
      
      xmlDoc = buildATOMfeedDocumentContent(sglVersion)
      sReturn = ""
      If Not xmlDoc Is Nothing Then sReturn = xmlDoc.OuterXml
      Return sReturn
   End Function

   ''' <summary>
   ''' Besides collecting codes, this check rewrites item times. Any version other than 1 yields
   ''' only 9001 and leaves every item unchanged.
   ''' </summary>
   Private Function checkATOMfeedDocumentContent(ByVal sglVersion As Single) As Dictionary(Of Short, String)
      Dim dicReturn As Dictionary(Of Short, String) = New Dictionary(Of Short, String)
      Dim iLastPairIndex, iIndex, iLaterIndex, iID, iIDnext, iIDover As Short
      Dim lstiIDSort As List(Of Short)

      If sglVersion <> 1 Then
         dicReturn.Add(9001, "Es werden nicht alle Versionen für ATOM-Feeds unterstützt")
      Else
         If sglVersion = 1 Then
            If _sTitle Is Nothing Then
               dicReturn.Add(1110, "Der Titel fehlt im Feed selbst!")
            ElseIf _uriLink Is Nothing Then
               dicReturn.Add(1120, "Die Verlinkung fehlt im Feed selbst!")
            ElseIf _sCopyright Is Nothing Then
               dicReturn.Add(1150, "Der Hinweis zum Copyright fehlt im Feed selbst!")
            ElseIf _sManagingEditorMailAddress Is Nothing Then
               dicReturn.Add(1161, "Die E-Mail-Adresse zum inhaltlich Verantwortlichen fehlt im Feed selbst!")
            ElseIf _sManagingEditorLabel Is Nothing Then
               dicReturn.Add(1162, "Die Bezeichnung zum inhaltlich Verantwortlichen fehlt im Feed selbst!")
            End If
         End If
         If _lstobjItems Is Nothing Then
            dicReturn.Add(2101, "Es wurde kein Eintrag im Feed definiert")
         Else
            For Each objItem As classNewsfeedItem In _lstobjItems
               ' Items are checked before any time is adjusted, so an item without a time still
               ' reports 1230.
               For Each eError As KeyValuePair(Of Short, String) In objItem.checkItemForATOMfeed(sglVersion)
                  If Not dicReturn.ContainsKey(eError.Key) Then dicReturn.Add(eError.Key, eError.Value)
               Next
            Next
            ' The sorted list holds zero-based indexes into the item list, oldest time first. When
            ' two neighbours in that order carry the same updated time, the later one is moved one
            ' second on. For example, two items both at 12:00:00 become 12:00:00 and 12:00:01.
            ' Items without a time keep it, so they are written with the build time.
            ' This rewrites the items' own updated values, so building an Atom feed changes the
            ' items it is given. The order is taken once before any change and is not sorted
            ' again.
            lstiIDSort = getTimeSortedItemIDs
            ' With zero or one item this value is negative, so the loop below never runs.
            iLastPairIndex = lstiIDSort.Count - 2
            For iIndex = 0 To iLastPairIndex
               iID = lstiIDSort(iIndex)
               iIDnext = lstiIDSort(iIndex + 1)
               ' Items without a time hold Date's Nothing value and are skipped by the second
               ' condition. Equality compares the full value, so two times in the same second with
               ' different fractions are not moved.
               If _lstobjItems(iID).updated = _lstobjItems(iIDnext).updated AndAlso _lstobjItems(iID).updated <> Nothing Then
                  _lstobjItems(iIDnext).updated = _lstobjItems(iID).updated.AddSeconds(1)
                  ' Example with a, b and c all at 12:00:00, sorted in that order. At index 0, b
                  ' becomes 12:00:01 and c is raised to 12:00:01. At index 1, c equals b and
                  ' becomes 12:00:02. The guard skips the inner loop only when the moved item is
                  ' the last in the order.
                  If iIndex + 2 <= iLastPairIndex + 1 Then
                     For iLaterIndex = iIndex + 2 To iLastPairIndex + 1
                        iIDover = lstiIDSort(iLaterIndex)
                        ' Raising later items to the moved time keeps the order taken earlier
                        ' valid without sorting again, since none of them can fall below the item
                        ' just moved.
                        If _lstobjItems(iIDover).updated < _lstobjItems(iIDnext).updated Then
                           _lstobjItems(iIDover).updated = _lstobjItems(iIDnext).updated
                        End If
                     Next
                  End If
               End If
            Next
         End If
      End If
      Return dicReturn
   End Function

   ''' <summary>
   ''' Returns Nothing for a stopped build. Otherwise it returns a feed root in the Atom namespace,
   ''' holding the feed fields and then one entry per item in list order.
   ''' </summary>
   Private Function buildATOMfeedDocumentContent(ByVal sglVersion As Single) As XmlDocument
      Dim xmlDoc As XmlDocument = Nothing
      Dim dtNow As Date = Now
      Dim xmlNamespace As XmlNamespaceManager
      Dim xmlRoot As XmlElement
      Dim xmlCurrent, xmlAuthorName, xmlAuthorEmail As XmlElement
      Dim dicshsErrors As Dictionary(Of Short, String)
      Dim sLocalLanguage As String
      Dim dtLocalUpdate As Date
      Dim xmlDecl As XmlDeclaration
      
      ' The check must come first, because it also adjusts the item times that the entries write
      ' below.
      dicshsErrors = checkATOMfeedDocumentContent(sglVersion)
      If Not analyseErrors("ATOM", dicshsErrors) Then
         xmlDoc = New XmlDocument
         xmlDecl = xmlDoc.CreateXmlDeclaration("1.0","UTF-8",Nothing)
         xmlDoc.InsertBefore(xmlDecl, xmlDoc.DocumentElement)
         xmlNamespace = New XmlNamespaceManager(xmlDoc.NameTable)
         If sglVersion = 1 Then
            With xmlDoc
               xmlNamespace.AddNamespace("atom", conNamespaceAtom)

               xmlRoot = xmlDoc.CreateElement("feed", conNamespaceAtom)
               ' The regex keeps the letters before a hyphen and drops the next part. So en-US
               ' becomes en, and zh-Hant-TW becomes zh-TW, because only the first hyphenated pair
               ' matches.
               sLocalLanguage = "de"
               If Not _sLanguage Is Nothing Then
                  sLocalLanguage = _sLanguage
                  sLocalLanguage = Text.RegularExpressions.Regex.Replace(sLocalLanguage, "([A-Z]+)-[A-Z]+", "$1", Text.RegularExpressions.RegexOptions.IgnoreCase)
               End If
               xmlRoot.SetAttribute("xml:lang", sLocalLanguage)
               .AppendChild(xmlRoot)

               xmlCurrent = .CreateElement("title", conNamespaceAtom)
               xmlCurrent.SetAttribute("type", "text")
               If _sTitle Is Nothing Then
                  xmlCurrent.InnerText = "(undefiniert)"
               Else
                  xmlCurrent.InnerText = _sTitle
               End If
               xmlRoot.AppendChild(xmlCurrent)

               xmlCurrent = .CreateElement("id", conNamespaceAtom)
               xmlCurrent.InnerText = "(URL:feedself)"
               xmlRoot.AppendChild(xmlCurrent)

               xmlCurrent = .CreateElement("link", conNamespaceAtom)
               xmlCurrent.SetAttribute("rel", "alternate")
               xmlCurrent.SetAttribute("type", "text/html")
               If _uriLink Is Nothing Then
                  xmlCurrent.SetAttribute("href", "(undefiniert)")
               Else
                  xmlCurrent.SetAttribute("href", _uriLink.ToString)
               End If
               xmlRoot.AppendChild(xmlCurrent)

               xmlCurrent = .CreateElement("link", conNamespaceAtom)
               xmlCurrent.SetAttribute("rel", "self")
               xmlCurrent.SetAttribute("type", "application/atom+xml")
               xmlCurrent.SetAttribute("href", "(URL:feedself)")
               xmlRoot.AppendChild(xmlCurrent)

               xmlCurrent = .CreateElement("updated", conNamespaceAtom)
               dtLocalUpdate = TimeZone.CurrentTimeZone.ToUniversalTime(dtNow)
               ' Built by hand as date, T, time and Z. This gives the UTC time to the second, with
               ' no fraction.
               xmlCurrent.InnerText = dtLocalUpdate.ToString("yyyy-MM-dd") & "T" & dtLocalUpdate.ToString("HH:mm:ss") & "Z"
               xmlRoot.AppendChild(xmlCurrent)

               xmlCurrent = .CreateElement("rights", conNamespaceAtom)
               xmlCurrent.SetAttribute("type", "text")
               If _sCopyright Is Nothing Then
                  xmlCurrent.InnerText = "(undefiniert)"
               Else
                  xmlCurrent.InnerText = "© copyright by " & _sCopyright
               End If
               xmlRoot.AppendChild(xmlCurrent)

               xmlCurrent = .CreateElement("generator", conNamespaceAtom)
               ' Unlike RSS, the version goes into an attribute and the title becomes the element
               ' text.
               xmlCurrent.SetAttribute("version", classAssemblyAttributeInfo.getVersionString(Nothing))
               xmlCurrent.InnerText = classAssemblyAttributeInfo.getTitle(Nothing)
               xmlRoot.AppendChild(xmlCurrent)

               xmlAuthorName = .CreateElement("name", conNamespaceAtom)
               xmlAuthorEmail = .CreateElement("email", conNamespaceAtom)
               ' Only the address is tested here. Whenever it is set, the label is set too,
               ' because both come from setManagingEditor.
               If _sManagingEditorMailAddress Is Nothing Then
                  xmlAuthorName.InnerText = "(undefiniert)"
                  xmlAuthorEmail.InnerText = "(undefiniert)"
               Else
                  xmlAuthorName.InnerText = _sManagingEditorLabel
                  xmlAuthorEmail.InnerText = _sManagingEditorMailAddress
               End If
               xmlCurrent = .CreateElement("author", conNamespaceAtom)
               xmlCurrent.AppendChild(xmlAuthorName)
               xmlCurrent.AppendChild(xmlAuthorEmail)
               xmlRoot.AppendChild(xmlCurrent)

               ' Entries come from the same XmlDocument so that they can be appended to the root.
               If Not _lstobjItems Is Nothing Then
                  For Each objItem As classNewsfeedItem In _lstobjItems
                     xmlCurrent = objItem.buildItemCodeForATOMfeed(xmlDoc, sglVersion)
                     xmlRoot.AppendChild(xmlCurrent)
                  Next
               End If

            End With
         End If
      End If
      Return xmlDoc
   End Function

   ''' <summary>
   ''' Returns True only when code 9001 is in the list. Every other code, including all
   ''' missing-field codes, lets the build go on. sKey holds the Short key as text so that the
   ''' patterns can be matched against it.
   ''' </summary>
   Private Function analyseErrors(ByVal sTypeLabel As String, ByVal dicshsErrorList As Dictionary(Of Short, String)) As Boolean
      Dim sError As String
      Dim bRecall As Boolean = False
      Dim sKey As String

      For Each eError As KeyValuePair(Of Short, String) In dicshsErrorList
         sError = eError.Value & " [" & eError.Key & "] {create " & sTypeLabel & "-Feed}"

         sKey = eError.Key
         If Not Text.RegularExpressions.Regex.Match(sKey, "(1130|1140|1150|1161|1162|1171)").Success Then
            If Text.RegularExpressions.Regex.Match(sKey, "(9001)").Success Then
               bRecall = True
               Exit For
            End If
         End If
      Next
      Return bRecall
   End Function

   ''' <summary>
   ''' Returns zero-based indexes into the item list, sorted by time to the second. For example,
   ''' items at positions 0 and 1 with times 12:00:05 and 12:00:03 on the same day give the order 1,
   ''' 0.
   ''' </summary>
   Private Function getTimeSortedItemIDs() As List(Of Short)
      Dim lstReturn As List(Of Short) = New List(Of Short)

      Dim iID As Short = 0
      Dim objIDsSorted As SortedDictionary(Of String, Short) = New SortedDictionary(Of String,Short)
      For Each objItem As classNewsfeedItem In _lstobjItems
         iID = iID + 1
         Dim dtUpdate As Date = objItem.updated
         ' An item without a time is sorted at the current time, which is read again for each
         ' item.
         If dtUpdate = Nothing Then dtUpdate = Now
         ' The key is the time as yyyyMMddHHmmss, a hyphen and the one-based position in five
         ' digits, such as -00002. The suffix keeps keys unique, so Add does not collide for items
         ' in the same second, and ties keep their list order.
         objIDsSorted.Add(dtUpdate.ToString("yyyyMMddHHmmss") & "-" & iID.ToString("00000"),iID - 1)
      Next
      For Each objItemID As KeyValuePair(Of String,Short) In objIDsSorted
         lstReturn.Add(objItemID.Value)
      Next
      Return lstReturn
   End Function

   ''' <summary>
   ''' One entry of the feed. It keeps its own fields and writes its RSS item or Atom entry element
   ''' into a document supplied by the builder.
   ''' </summary>
   Public Class classNewsfeedItem

      Private _sTitle As String
      Private _sSummary As String
      Private _dtUpdated As Date
      Private _uriLink As Uri
      Private _bPermanentLink As Boolean
      ''' <summary>
      ''' Keyed by an integer the caller chooses. Atom writes each key as a term, while RSS writes
      ''' only the labels.
      ''' </summary>
      Private _dicisCategories As Dictionary(Of Int32, String)

      ''' <summary>
      ''' Every other constructor passes through this one and fills the missing parts with Nothing.
      ''' A missing time becomes Date's Nothing value, which the checks and the builders treat as
      ''' having no time.
      ''' </summary>
      Public Sub New(ByVal sTitle As String, ByVal sSummary As String, ByVal dtUpdated As Date, ByVal uriLink As Uri, Optional ByVal bPermanentLink As Boolean = False)
         _sTitle = sTitle
         _sSummary = sSummary
         _dtUpdated = dtUpdated
         _uriLink = uriLink
         _bPermanentLink = bPermanentLink
         _dicisCategories = New Dictionary(Of Integer, String)
      End Sub

      Public Sub New(ByVal sTitle As String, ByVal dtUpdated As Date, ByVal uriLink As Uri, Optional ByVal bPermanentLink As Boolean = False)
         Me.New(sTitle, Nothing, dtUpdated, uriLink, bPermanentLink)
      End Sub

      Public Sub New(ByVal sTitle As String, ByVal sSummary As String, ByVal dtUpdated As Date)
         Me.New(sTitle, sSummary, dtUpdated, Nothing, False)
      End Sub

      Public Sub New(ByVal sTitle As String, ByVal dtUpdated As Date)
         Me.New(sTitle, Nothing, dtUpdated, Nothing, False)
      End Sub

      Public Sub New(ByVal sTitle As String, ByVal sSummary As String, ByVal uriLink As Uri, Optional ByVal bPermanentLink As Boolean = False)
         Me.New(sTitle, sSummary, Nothing, uriLink, bPermanentLink)
      End Sub

      Public Sub New(ByVal sTitle As String, ByVal uriLink As Uri, Optional ByVal bPermanentLink As Boolean = False)
         Me.New(sTitle, Nothing, Nothing, uriLink, bPermanentLink)
      End Sub

      Public Sub New(ByVal sTitle As String, ByVal sSummary As String)
         Me.New(sTitle, sSummary, Nothing, Nothing, False)
      End Sub

      Public Sub New(ByVal sTitle As String)
         Me.New(sTitle, Nothing, Nothing, Nothing, False)
      End Sub

      Public ReadOnly Property title As String
         Get
            Dim sReturn As String = Nothing
            
            If Not _sTitle Is Nothing Then sReturn = _sTitle
            Return sReturn
         End Get
      End Property

      Public ReadOnly Property summary As String
         Get
            Dim sReturn As String = Nothing
            
            If Not _sSummary Is Nothing Then sReturn = _sSummary
            Return sReturn
         End Get
      End Property

      Public ReadOnly Property link As Uri
         Get
            Dim uriReturn As Uri = Nothing
            
            If Not _uriLink Is Nothing Then uriReturn = _uriLink
            Return uriReturn
         End Get
      End Property

      ''' <summary>
      ''' Reports False whenever there is no link, whatever value was passed to the constructor.
      ''' </summary>
      Public ReadOnly Property permanentLink As Boolean
         Get
            Dim bReturn As Boolean = False
            
            If Not _uriLink Is Nothing Then bReturn = _bPermanentLink
            Return bReturn
         End Get
      End Property

      ''' <summary>
      ''' The setter ignores Date's Nothing value, so a time cannot be cleared once it is set. The
      ''' Atom check writes its adjusted times through this setter.
      ''' </summary>
      Public Property updated As Date
         Get
            Dim dtReturn As Date = Nothing
            
            If _dtUpdated <> Nothing Then dtReturn = _dtUpdated
            Return dtReturn
         End Get
         Set(ByVal dtValue As Date)
            If dtValue <> Nothing Then _dtUpdated = dtValue
         End Set
      End Property

      ''' <summary>
      ''' Returns the live dictionary, so changes made through it appear in later builds without
      ''' passing the checks in addCategory.
      ''' </summary>
      Public ReadOnly Property categories As Dictionary(Of Integer, String)
         Get
            Dim dicReturn As Dictionary(Of Integer, String)
            
            If Not _dicisCategories Is Nothing Then
               dicReturn = _dicisCategories
            Else
               dicReturn = New Dictionary(Of Integer, String)
            End If
            Return dicReturn
         End Get
      End Property

      ''' <summary>
      ''' A label of Nothing, or a key that is already present, is ignored. The first label given
      ''' for a key is kept.
      ''' </summary>
      Public Sub addCategory(ByVal iCategoryKey As Integer, ByVal sCategoryLabel As String)
         If Not sCategoryLabel Is Nothing AndAlso Not _dicisCategories.ContainsKey(iCategoryKey) Then
            _dicisCategories.Add(iCategoryKey, sCategoryLabel)
         End If
      End Sub

      ''' <summary>
      ''' Reports only the first missing field among title, summary and link. The time is not
      ''' required for RSS.
      ''' </summary>
      Friend Function checkItemForRSSfeed(ByVal sglVersion As Single) As Dictionary(Of Short, String)
         Dim dicReturn As Dictionary(Of Short, String) = New Dictionary(Of Short, String)

         If sglVersion <> 2 Then
            dicReturn.Add(9001, "Es werden nicht alle Versionen für RSS-Feeds unterstützt!")
         ElseIf sglVersion = 2 Then
            If _sTitle Is Nothing Then
               dicReturn.Add(1210, "Der Titel fehlt im Eintrag!")
            ElseIf _sSummary Is Nothing Then
               dicReturn.Add(1220, "Die Beschreibung (Zusammenfassung) fehlt im Eintrag!")
            ElseIf _uriLink Is Nothing Then
               dicReturn.Add(1240, "Die Verlinkung fehlt im Eintrag!")
            End If
         End If
         Return dicReturn
      End Function

      ''' <summary>
      ''' Works like the RSS check but also requires a time (code 1230) before the link, and it
      ''' accepts only version 1.
      ''' </summary>
      Friend Function checkItemForATOMfeed(ByVal sglVersion As Single) As Dictionary(Of Short, String)
         Dim dicReturn As Dictionary(Of Short, String) = New Dictionary(Of Short, String)

         If sglVersion <> 1 Then
            dicReturn.Add(9001, "Es werden nicht alle Versionen für ATOM-Feeds unterstützt!")
         ElseIf sglVersion = 1 Then
            If _sTitle Is Nothing Then
               dicReturn.Add(1210, "Der Titel fehlt im Eintrag!")
            ElseIf _sSummary Is Nothing Then
               dicReturn.Add(1220, "Die Zusammenfassung (Beschreibung) fehlt im Eintrag!")
            ElseIf _dtUpdated = Nothing Then
               dicReturn.Add(1230, "Das Änderungsdatum fehlt im Eintrag!")
            ElseIf _uriLink Is Nothing Then
               dicReturn.Add(1240, "Die Verlinkung fehlt im Eintrag!")
            End If
         End If
         Return dicReturn
      End Function

      ''' <summary>
      ''' Any version other than 2 raises error 9001 through Err.Raise. Otherwise it returns an item
      ''' element that is not yet attached, and the caller must append it.
      ''' </summary>
      Friend Function buildItemCodeForRSSfeed(ByRef objXMLdocument As XmlDocument, ByVal sglVersion As Single) As XmlElement
         Dim xmlSub As XmlElement
         Dim sCategories As String
         
         Dim xmlItem As XmlElement = Nothing

         If sglVersion <> 2 Then
            Err.Raise(9001, , "Es werden nur folgende Versionen für RSS-Feeds unterstützt: 2.0")
         ElseIf sglVersion = 2 Then
            With objXMLdocument
               xmlItem = objXMLdocument.CreateElement("item")
               xmlSub = .CreateElement("title")
               If _sTitle Is Nothing Then
                  xmlSub.InnerText = "(undefiniert)"
               Else
                  xmlSub.InnerText = _sTitle
               End If
               xmlItem.AppendChild(xmlSub)

               xmlSub = .CreateElement("description")
               If _sSummary Is Nothing Then
                  xmlSub.InnerText = "(undefiniert)"
               Else
                  xmlSub.InnerText = _sSummary
               End If
               xmlItem.AppendChild(xmlSub)

               xmlSub = .CreateElement("link")
               If _uriLink Is Nothing Then
                  xmlSub.InnerText = "(undefiniert)"
               Else
                  xmlSub.InnerText = _uriLink.ToString
               End If
               xmlItem.AppendChild(xmlSub)

               ' The guid repeats the link text. The isPermaLink attribute is written only when
               ' there is a link.
               xmlSub = .CreateElement("guid")
               If _uriLink Is Nothing Then
                  xmlSub.InnerText = "(undefiniert)"
               Else
                  xmlSub.InnerText = _uriLink.ToString
                  If _bPermanentLink Then
                     xmlSub.SetAttribute("isPermaLink", "true")
                  Else
                     xmlSub.SetAttribute("isPermaLink", "false")
                  End If
               End If
               xmlItem.AppendChild(xmlSub)

               ' All labels are joined with a comma and a space into one category element, so the
               ' labels News and Sport give News, Sport. With no categories, the element is left
               ' out.
               Dim enuCategory As Dictionary(Of Integer,String).Enumerator = _dicisCategories.GetEnumerator()
               sCategories = ""
               While enuCategory.MoveNext
                  If sCategories <> "" Then sCategories = sCategories & ", "
                  sCategories = sCategories & enuCategory.Current.Value
               End While
               If sCategories <> "" Then
                  xmlSub = .CreateElement("category")
                  xmlSub.InnerText = sCategories
                  xmlItem.AppendChild(xmlSub)
               End If

            End With
         End If

         Return xmlItem
      End Function

      ''' <summary>
      ''' Any version other than 1 raises error 9001. Otherwise it returns an entry element that is
      ''' not yet attached, for the caller to append.
      ''' </summary>
      Friend Function buildItemCodeForATOMfeed(ByRef objXMLdocument As XmlDocument, ByVal sglVersion As Single) As XmlElement
         Dim xmlSub As XmlElement
         Dim dtLocalUpdate As Date
         Dim objTimeZone As TimeZone
         Dim eCategory As KeyValuePair(Of Integer, String)
         
         Dim xmlItem As XmlElement = Nothing

         If sglVersion <> 1 Then
            Err.Raise(9001, , "Es werden nur folgende Versionen für ATOM-Feeds unterstützt: 1.0")
         ElseIf sglVersion = 1 Then
            With objXMLdocument
               xmlItem = objXMLdocument.CreateElement("entry",conNamespaceAtom)
               xmlSub = .CreateElement("title",conNamespaceAtom)
               If _sTitle Is Nothing Then
                  xmlSub.InnerText = "(undefiniert)"
               Else
                  xmlSub.InnerText = _sTitle
               End If
               xmlItem.AppendChild(xmlSub)

               xmlSub = .CreateElement("summary",conNamespaceAtom)
               If _sSummary Is Nothing Then
                  xmlSub.InnerText = "(undefiniert)"
               Else
                  xmlSub.InnerText = _sSummary
               End If
               xmlItem.AppendChild(xmlSub)

               xmlSub = .CreateElement("updated",conNamespaceAtom)
               objTimeZone = TimeZone.CurrentTimeZone
               ' A missing time falls back to the current time. The value is treated as local
               ' time, converted to UTC and written to the second, in the same form as the feed's
               ' updated element.
               If _dtUpdated = Nothing Then
                  dtLocalUpdate = objTimeZone.ToUniversalTime(Now)
               Else
                  dtLocalUpdate = objTimeZone.ToUniversalTime(_dtUpdated)
               End If
               xmlSub.InnerText = dtLocalUpdate.ToString("yyyy-MM-dd") & "T" & dtLocalUpdate.ToString("HH:mm:ss") & "Z"
               xmlItem.AppendChild(xmlSub)

               xmlSub = .CreateElement("link",conNamespaceAtom)
               xmlSub.SetAttribute("rel","alternate")
               xmlSub.SetAttribute("type","text/html")
               If _uriLink Is Nothing Then
                  xmlSub.SetAttribute("href","(undefiniert)")
               Else
                  xmlSub.SetAttribute("href",_uriLink.ToString)
               End If
               xmlItem.AppendChild(xmlSub)

               ' The entry id is the link text, so two entries with the same link share one id.
               ' Without a link, the id is (undefiniert).
               xmlSub = .CreateElement("id",conNamespaceAtom)
               If _uriLink Is Nothing Then
                  xmlSub.InnerText = "(undefiniert)"
               Else
                  xmlSub.InnerText = _uriLink.ToString
               End If
               xmlItem.AppendChild(xmlSub)

               ' Writes one category element per entry in the dictionary, with the key as text in
               ' term and the value in label. For example, key 7 with Sport gives term 7 and label
               ' Sport.
               For Each eCategory In _dicisCategories
                  xmlSub = .CreateElement("category",conNamespaceAtom)
                  xmlSub.SetAttribute("term",CStr(eCategory.Key))
                  xmlSub.SetAttribute("label",eCategory.Value)
                  xmlItem.AppendChild(xmlSub)
               Next

            End With
         End If

         Return xmlItem
      End Function

   End Class

End Class
End Namespace
