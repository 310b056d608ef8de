Option Compare Text

#Region "Imports"

Imports System.IO
Imports System.Text
Imports System.Xml
Imports System.Xml.Serialization

Imports daldatro.library.application
Imports daldatro.library.crypto
Imports daldatro.library.filesystem
Imports daldatro.library.math
Imports daldatro.library.pictures
Imports daldatro.library.web.classBrowserSupport

#End Region

Namespace tortefen.dataloading

    ''' <summary>This container allows transferring important information's to the clients</summary>
    Public Class classSmallTransferDataHandler

#Region "objects"

        ''' <summary>The current code is stored in this string</summary>
        Protected sCode As String

        ''' <summary>The date of the transfer is stored in this field</summary>
        Protected dtDate As Date

        ''' <summary>All data which should be transferred are stored here</summary>
        Protected objContent As classTransferData

        ''' <summary>This file can be used for storing the transfer configuration</summary>
        Protected objConfFileXML As classConfFileXML

        ''' <summary>This variable indicates, if the data are provided for a test or a live application</summary>
        Protected objApplicationMode As enumApplicationModes

#End Region

#Region "constructors"

        ''' <summary>Creates a new handler for the current date and the given ID</summary>
        Public Sub New(ByVal iID As Integer, ByVal sContent As String, ByVal objApplicationMode As enumApplicationModes)
            ' Takes the transfer date from the clock and derives the code from that date and iID.
            ' generateCode ignores the time of day and keeps only the year modulo 6, so two
            ' handlers for the same ID on the same day get the same code, and so do dates six
            ' years apart.
            Me.objApplicationMode = objApplicationMode
            dtDate = Now
            sCode = generateCode(dtDate, iID)
            objConfFileXML = Nothing
            objContent = Nothing

            ' Content is optional. With Nothing the handler carries no data and ContentAsString
            ' returns Nothing. With text, the container is created before parsing and is kept even
            ' when parsing fails; in that case all its blocks are Nothing, not the empty blocks
            ' the parameterless constructor creates.
            If Not sContent Is Nothing Then
                objContent = New classTransferData()
                ' The Nothing test above is what keeps Encoding.GetBytes inside
                ' deserializeFromXMLstring from receiving Nothing, which would throw before that
                ' method reaches its Try block. The Boolean result is not kept, so a caller can
                ' only tell a failed parse from the blocks of ContentAsObject being Nothing.
                objContent.deserializeFromXMLstring(sContent)
            End If
        End Sub

        ''' <summary>Creates a new handler for the current date and the given ID with a configuration file</summary>
        Public Sub New(ByVal iID As Integer, ByVal objConfFileXML As classConfFileXML, ByVal sContent As String, _
                       ByVal objApplicationMode As enumApplicationModes)
            ' Same steps as the constructor without a configuration object, except that the
            ' supplied configuration object is stored instead of Nothing. The code still comes
            ' from the current date and iID.
            Me.objApplicationMode = objApplicationMode
            dtDate = Now
            sCode = generateCode(dtDate, iID)
            Me.objConfFileXML = objConfFileXML
            objContent = Nothing

            If Not sContent Is Nothing Then
                objContent = New classTransferData()
                objContent.deserializeFromXMLstring(sContent)
            End If
        End Sub

        ''' <summary>Creates a new handler for the current date with an existing code</summary>
        Public Sub New(ByVal sCode As String, ByVal sContent As String, ByVal objApplicationMode As enumApplicationModes)
            ' The code is stored exactly as given, not generated, so it need not follow the format
            ' that generateCode produces. The date is still the clock time, and only TransferDate
            ' reflects it.
            Me.objApplicationMode = objApplicationMode
            dtDate = Now
            Me.sCode = sCode
            objConfFileXML = Nothing
            objContent = Nothing

            If Not sContent Is Nothing Then
                objContent = New classTransferData()
                objContent.deserializeFromXMLstring(sContent)
            End If
        End Sub

        ''' <summary>Creates a new handler for the current date with an existing code and a configuration file</summary>
        Public Sub New(ByVal sCode As String, ByVal objConfFileXML As classConfFileXML, ByVal sContent As String, _
                       ByVal objApplicationMode As enumApplicationModes)
            ' The given code and configuration object are stored as they are. Only the date comes
            ' from the clock.
            Me.objApplicationMode = objApplicationMode
            dtDate = Now
            Me.sCode = sCode
            Me.objConfFileXML = objConfFileXML
            objContent = Nothing

            If Not sContent Is Nothing Then
                objContent = New classTransferData()
                objContent.deserializeFromXMLstring(sContent)
            End If
        End Sub

        ''' <summary>Creates a new handler for the given date and ID with a configuration file</summary>
        Public Sub New(ByVal dtDate As DateTime, ByVal iID As Integer, ByVal objConfFileXML As classConfFileXML, _
                       ByVal sContent As String, ByVal objApplicationMode As enumApplicationModes)
            ' The caller's date replaces the clock, so an earlier transfer's code can be rebuilt:
            ' the same day, month, year modulo 6 and iID give the same code again. If
            ' DateTime.MinValue is passed, generateCode uses the clock for the code, but dtDate
            ' itself keeps MinValue.
            Me.objApplicationMode = objApplicationMode
            Me.dtDate = dtDate
            sCode = generateCode(Me.dtDate, iID)
            Me.objConfFileXML = objConfFileXML
            objContent = Nothing

            If Not sContent Is Nothing Then
                objContent = New classTransferData()
                objContent.deserializeFromXMLstring(sContent)
            End If
        End Sub

        ''' <summary>Creates a new handler for the given date with an existing code</summary>
        Public Sub New(ByVal dtDate As DateTime, ByVal sCode As String, ByVal sContent As String, _
                       ByVal objApplicationMode As enumApplicationModes)
            ' Both the date and the code come from the caller and are stored without any check
            ' that the code matches the date.
            Me.objApplicationMode = objApplicationMode
            Me.dtDate = dtDate
            Me.sCode = sCode
            objConfFileXML = Nothing
            objContent = Nothing

            If Not sContent Is Nothing Then
                objContent = New classTransferData()
                objContent.deserializeFromXMLstring(sContent)
            End If
        End Sub

        ''' <summary>Creates a new handler for the given date with an existing code and a configuration file</summary>
        Public Sub New(ByVal dtDate As DateTime, ByVal sCode As String, ByVal objConfFileXML As classConfFileXML, _
                       ByVal sContent As String, ByVal objApplicationMode As enumApplicationModes)
            ' Like the previous overload, this neither reads the clock nor generates a code. All
            ' five values are stored as passed.
            Me.objApplicationMode = objApplicationMode
            Me.dtDate = dtDate
            Me.sCode = sCode
            Me.objConfFileXML = objConfFileXML
            objContent = Nothing

            If Not sContent Is Nothing Then
                objContent = New classTransferData()
                objContent.deserializeFromXMLstring(sContent)
            End If
        End Sub

#End Region

#Region "methods"

        ''' <summary>Calculates the checksum of the serialized content</summary>
        Public Function getChecksumOfContent() As String
            ' Serializes the content afresh on each call and passes the text, with False, to
            ' classHashfunctions.generateSHA1hash. Anything that changes the serialized text
            ' changes the checksum, including edits made through ContentAsObject and the
            ' indentation settings in serializeToXMLstring. Without content, Nothing is passed on.
            Return classHashfunctions.generateSHA1hash(ContentAsString, False)
        End Function

        ''' <summary>Generates the transfer code from the date and the ID</summary>
        Protected Shared Function generateCode(ByVal dtDate As DateTime, ByVal iID As Integer) As String
            ' Use the current date if no date is given
            If dtDate = DateTime.MinValue Then
                dtDate = Now
            End If

            ' Packs the date into one integer. The day (1 to 31) fills the lowest 8 bits, the
            ' month is multiplied by 256 and Year Mod 6 by 4096; since 12*256 = 3072 < 4096 and
            ' 5*4096 = 20480 < 65536, the fields never overlap. iID is then added in steps of
            ' 65536. Example: day 15, month 3, a year with Year Mod 6 = 1 and iID 2 give 15 + 768
            ' + 4096 = 4879, plus 131072 = 135951; that decimal text goes to
            ' classMath.convertNumberingSystem with 10, 16 and 8. An iID of 32768 or more makes
            ' the outer CInt throw OverflowException, and a negative iID gives a negative number.
            Return classMath.convertNumberingSystem(CStr(CInt(CInt(dtDate.Day + dtDate.Month * 256.0 + (dtDate.Year Mod 6) * 4096.0) + iID * 65536.0)), 10, 16, 8)
        End Function

        ''' <summary>Generates the transfer code from the date of the transfer and the ID</summary>
        Public Function generateCode(ByVal iID As Integer) As String
            ' Uses the handler's own transfer date, so the codes for other IDs belong to the same
            ' day as Code. The Shared overload still uses the clock when the stored date is
            ' DateTime.MinValue.
            Return generateCode(dtDate, iID)
        End Function

#End Region

#Region "properties"

        ''' <summary>
        ''' Returns the date fixed in the constructor. For the overloads that read the clock, this
        ''' includes the time of construction and not only the day.
        ''' </summary>
        Public ReadOnly Property TransferDate() As DateTime
            Get
                Return dtDate
            End Get
        End Property

        ''' <summary>
        ''' Set once in the constructor, either generated or given, and never recomputed, even when
        ''' the content changes through ContentAsObject.
        ''' </summary>
        Public ReadOnly Property Code() As String
            Get
                Return sCode
            End Get
        End Property

        ''' <summary>
        ''' Serializes on every read, so the text always reflects the current state of the content
        ''' object. Without content it returns Nothing, not an empty string.
        ''' </summary>
        Public ReadOnly Property ContentAsString() As String
            Get
                Dim sReturn As String

                If objContent Is Nothing Then
                    sReturn = Nothing
                Else
                    sReturn = objContent.serializeToXMLstring()
                End If

                Return sReturn
            End Get
        End Property

        ''' <summary>
        ''' Returns the stored instance itself, so changes made through it alter what
        ''' ContentAsString and getChecksumOfContent produce afterwards.
        ''' </summary>
        Public ReadOnly Property ContentAsObject() As classTransferData
            Get
                Return objContent
            End Get
        End Property

#End Region

#Region "classTransferData"

        ''' <summary>
        ''' The document's root class. It serializes as the root element transferDate, with each of
        ''' the six blocks as a child element in the namespace that constNamespaceTransferData also
        ''' holds. XmlSerializer needs the parameterless constructor below to rebuild it.
        ''' </summary>
        <XmlRoot("transferDate", Namespace:="urn:daldatro_TransferData")> _
        Public Class classTransferData

#Region "Constants"

            ''' <summary>
            ''' Every serializer in this class and in classFolderInHierarchy binds this namespace to
            ''' the raoTD prefix, so output uses that prefix instead of one the serializer would
            ''' generate.
            ''' </summary>
            Const constNamespaceTransferData As String = "urn:daldatro_TransferData"

#End Region

#Region "Objects"

            ''' <summary>All basic information for the current client and server version will be stored here</summary>
            <XmlElement("information", Namespace:="urn:daldatro_TransferData")> _
            Public objInformationBlock As classInformationBlock

            ''' <summary>The list of pictures which are specific for this deal</summary>
            <XmlElement("pictureList", Namespace:="urn:daldatro_TransferData")> _
            Public objPictureList As classMyPictureList

            ''' <summary>Information about the advertising on the desktop as marquee</summary>
            <XmlElement("advertising", Namespace:="urn:daldatro_TransferData")> _
            Public objAdvertisingBlock As classAdvertisingBlock

            ''' <summary>Only predefined links are allowed</summary>
            <XmlElement("predefinedLinks", Namespace:="urn:daldatro_TransferData")> _
            Public objPredefinedLinkList As classLinkList

            ''' <summary>Only available modules can be installed by the user</summary>
            <XmlElement("availablemodules", Namespace:="urn:daldatro_TransferData")> _
            Public objAvailableModuleList As classAvailableModuleList

            ''' <summary>This standard hierarchy may be imported to the desktop</summary>
            <XmlElement("standardhierarchy", Namespace:="urn:daldatro_TransferData")> _
            Public objStandardHierarchy As classFolderInHierarchy

#End Region

            ''' <summary>Initializes a new data container and containing ALL blocks inside</summary>
            Public Sub New()
                ' Every block starts as an empty instance, so a new container serializes all six
                ' elements. XmlSerializer also runs this constructor for the temporary object it
                ' builds when parsing, so a block whose element is missing from the XML keeps the
                ' empty instance created here.
                objInformationBlock = New classInformationBlock()
                objPictureList = New classMyPictureList()
                objAdvertisingBlock = New classAdvertisingBlock()
                objPredefinedLinkList = New classLinkList()
                objAvailableModuleList = New classAvailableModuleList()
                objStandardHierarchy = New classFolderInHierarchy()
            End Sub

#Region "XML data"

            ''' <summary>Serializes the object to a XML data string</summary>
            Public Function serializeToXMLstring() As String
                ' Writes the whole container through an XmlSerializer into a memory stream and
                ' decodes the written bytes as UTF-8. An exception from Serialize is caught and
                ' ignored, so the returned text then holds only what was written before the
                ' failure, possibly nothing at all.
                Dim objXmlSerializer As XmlSerializer = Nothing
                Dim objXmlNameSpace As XmlSerializerNamespaces = Nothing
                Dim objMemoryStream As MemoryStream = Nothing
                Dim objXmlTextWriter As XmlTextWriter = Nothing

                ' Create the serializer instance
                objXmlSerializer = New XmlSerializer(GetType(classTransferData))

                ' Provide a name based XmlSerializerNamespaces to the
                ' serializer instance.
                objXmlNameSpace = New XmlSerializerNamespaces()
                ' With these three mappings the root element declares the prefixes xsi, xsd and
                ' raoTD, and elements of the transfer namespace are written as raoTD elements.
                objXmlNameSpace.Add("xsi", "http://www.w3.org/2001/XMLSchema-instance")
                objXmlNameSpace.Add("xsd", "http://www.w3.org/2001/XMLSchema")
                objXmlNameSpace.Add("raoTD", constNamespaceTransferData)

                ' Create the memory stream instance
                objMemoryStream = New MemoryStream()

                ' Create the XmlTextWriter instance
                objXmlTextWriter = New XmlTextWriter(objMemoryStream, New UTF8Encoding(False))
                ' The writer uses UTF8Encoding(False), so no byte order mark is written and the
                ' decoded string does not begin with one; the file variant uses Encoding.UTF8
                ' instead.
                objXmlTextWriter.Formatting = Formatting.None
                ' Only this later setting takes effect: the text is indented by one space per
                ' level. Because ContentAsString feeds getChecksumOfContent, changing the
                ' indentation changes every checksum.
                objXmlTextWriter.Formatting = Formatting.Indented
                objXmlTextWriter.IndentChar = CChar(" ")
                objXmlTextWriter.Indentation = 1

                Try
                    ' Serialize the content, the
                    ' serializer will use the XmlTextWriter.
                    objXmlSerializer.Serialize(objXmlTextWriter, Me, objXmlNameSpace)
                Catch ex As Exception
                End Try

                ' Don't forget to flush the serialized content to 
                ' its store, once serialization has occurred.
                objXmlTextWriter.Flush()

                ' Convert the written part of the memory stream to a string
                Return Encoding.UTF8.GetString(objMemoryStream.ToArray())
            End Function

            ''' <summary>Serializes the object to a specific XML file</summary>
            Public Function serializeToXMLfile(ByVal sBasePath As String, _
                                               ByVal sFilename As String) As Boolean
                ' Joins a base directory and a file name, then delegates to the single-path
                ' overload. A Nothing base falls back to
                ' classAssemblyAttributeInfo.getAppPath(Nothing), and the base goes through
                ' classPath.normalizePathInWindowsStyle with True before sFilename is appended
                ' unchanged. A Nothing file name returns False without writing anything.
                Dim bIsSaved As Boolean = False

                ' Normalize the files path
                If sBasePath Is Nothing Then
                    sBasePath = classAssemblyAttributeInfo.getAppPath(Nothing)
                End If

                If Not sFilename Is Nothing Then
                    ' Create the storage
                    bIsSaved = serializeToXMLfile( _
                        classPath.normalizePathInWindowsStyle(sBasePath, True) + sFilename)
                End If

                ' Give back the success state
                Return bIsSaved
            End Function

            ''' <summary>Serializes the object to a specific XML file</summary>
            Public Function serializeToXMLfile(ByVal sFileposition As String) As Boolean
                ' The writer is created outside the Try, so a path that cannot be opened raises
                ' its exception to the caller instead of producing False. Only errors during
                ' serialization are caught; they give False.
                Dim bIsSaved As Boolean = False
                Dim objXmlSerializer As XmlSerializer = Nothing
                Dim objXmlNameSpace As XmlSerializerNamespaces = Nothing
                Dim objXmlTextWriter As XmlTextWriter = Nothing

                ' Create the serializer instance
                objXmlSerializer = New XmlSerializer(GetType(classTransferData))

                ' Provide a name based XmlSerializerNamespaces to the
                ' serializer instance.
                objXmlNameSpace = New XmlSerializerNamespaces()
                objXmlNameSpace.Add("xsi", "http://www.w3.org/2001/XMLSchema-instance")
                objXmlNameSpace.Add("xsd", "http://www.w3.org/2001/XMLSchema")
                objXmlNameSpace.Add("raoTD", constNamespaceTransferData)

                ' Create the xml writer
                objXmlTextWriter = New XmlTextWriter(sFileposition, Encoding.UTF8)
                ' Encoding.UTF8 writes a byte order mark at the start of the file, unlike the
                ' string variant. The file uses the same one-space indentation.
                objXmlTextWriter.Formatting = Formatting.Indented
                objXmlTextWriter.IndentChar = CChar(" ")
                objXmlTextWriter.Indentation = 1

                Try
                    ' Serialize the content, the
                    ' serializer will use the XmlTextWriter.
                    objXmlSerializer.Serialize(objXmlTextWriter, Me, objXmlNameSpace)

                    ' Close the filestream
                    objXmlTextWriter.Close()

                    ' Finally collect the informations
                    bIsSaved = True
                Catch ex As Exception
                End Try

                ' Give back the success state
                Return bIsSaved
            End Function

            ''' <summary>Deserializes the object from a specific XML string</summary>
            Public Function deserializeFromXMLstring(ByVal sSerializedObject As String) As Boolean
                ' Clears all six blocks first, so a False result always leaves them Nothing, never
                ' the old data or the constructor's empty blocks. Empty text returns False without
                ' parsing. Malformed XML or a different root element makes Deserialize throw
                ' inside the Try, which also returns False. sSerializedObject must not be Nothing,
                ' because GetBytes runs before the Try.
                Dim bIsLoaded As Boolean = False

                ' Reset the blocks to default settings
                objInformationBlock = Nothing
                objPictureList = Nothing
                objAdvertisingBlock = Nothing
                objPredefinedLinkList = Nothing
                objAvailableModuleList = Nothing
                objStandardHierarchy = Nothing

                Dim objTransferData As classTransferData
                Dim objXmlSerializer As XmlSerializer = Nothing
                Dim objMemoryStream As MemoryStream = Nothing
                Dim sCodingBase As Encoding
                Dim arrbContent() As Byte

                ' Create the serializer instance
                objXmlSerializer = New XmlSerializer(GetType(classTransferData))

                ' Create the memory stream instance
                objMemoryStream = New MemoryStream()

                ' Write the utf8 encoded string inside the memory stream
                sCodingBase = Encoding.UTF8
                ' Encoding the text as UTF-8 matches the bytes that serializeToXMLstring decodes,
                ' so a string from ContentAsString parses back here.
                arrbContent = sCodingBase.GetBytes(sSerializedObject)
                objMemoryStream.Write(arrbContent, 0, arrbContent.Length)

                ' Start right at the beginning of the stream
                objMemoryStream.Seek(0, SeekOrigin.Begin)

                ' Flush the stream
                objMemoryStream.Flush()

                ' Read the clients sended information
                Try
                    ' Read the memory content. If this content is not valid, the
                    ' output is Nothing.
                    If objMemoryStream.Length > 0 Then
                        ' Deserialize needs the stream rewound to position 0 first, or it would
                        ' find no data after the Write. It builds a temporary container through
                        ' the parameterless constructor; its blocks are copied into this instance
                        ' because a method cannot replace Me.
                        objTransferData = CType(objXmlSerializer.Deserialize(objMemoryStream), classTransferData)

                        If Not objTransferData Is Nothing Then
                            ' Collect the information's and return them to the caller
                            objInformationBlock = objTransferData.objInformationBlock
                            objAdvertisingBlock = objTransferData.objAdvertisingBlock
                            objPredefinedLinkList = objTransferData.objPredefinedLinkList
                            objAvailableModuleList = objTransferData.objAvailableModuleList
                            objStandardHierarchy = objTransferData.objStandardHierarchy
                            objPictureList = objTransferData.objPictureList

                            bIsLoaded = True
                        Else
                            ' Return the default settings
                        End If
                    Else
                        ' Return the default settings
                    End If
                Catch ex As Exception
                    ' Return the default settings
                End Try

                ' Give back the success state
                Return bIsLoaded
            End Function

            ''' <summary>Deserializes the object from a specific XML file</summary>
            Public Function deserializeFromXMLfile(ByVal sBasePath As String, _
                                                   ByVal sFilename As String) As Boolean
                ' Mirrors the two-argument serializeToXMLfile: same base-path fallback and
                ' joining. A Nothing file name returns False before the other overload runs, so in
                ' that case the current blocks are left untouched.
                Dim bIsLoaded As Boolean = False

                ' Normalize the files path
                If sBasePath Is Nothing Then sBasePath = classAssemblyAttributeInfo.getAppPath(Nothing)

                If Not sFilename Is Nothing Then
                    bIsLoaded = _
                        deserializeFromXMLfile( _
                            classPath.normalizePathInWindowsStyle(sBasePath, True) + sFilename)
                End If

                ' Give back the success state
                Return bIsLoaded
            End Function

            ''' <summary>Deserializes the object from a specific XML file</summary>
            Public Function deserializeFromXMLfile(ByVal sFileposition As String) As Boolean
                ' Same reset-then-copy pattern as deserializeFromXMLstring, but read from a file.
                ' The reader is built outside the Try and closed after it, so Close runs whether
                ' parsing succeeded or was caught as a failure.
                Dim bIsLoaded As Boolean = False
                Dim objTransferData As classTransferData
                Dim objXmlSerializer As XmlSerializer = Nothing
                Dim objTextReader As XmlTextReader = Nothing

                ' Reset the blocks to default settings
                objInformationBlock = Nothing
                objPictureList = Nothing
                objAdvertisingBlock = Nothing
                objPredefinedLinkList = Nothing
                objAvailableModuleList = Nothing
                objStandardHierarchy = Nothing

                ' Create the serializer instance
                objXmlSerializer = New XmlSerializer(GetType(classTransferData))

                ' Create the XmlTextReader instance
                objTextReader = New XmlTextReader(sFileposition)
                ' With XmlResolver set to Nothing, the reader does not resolve external resources
                ' such as DTDs or entity files named in the document.
                objTextReader.XmlResolver = Nothing

                ' Read the clients sended information
                Try
                    ' Read the text file. If the file is not valid, the
                    ' output is nothing.
                    objTransferData = CType(objXmlSerializer.Deserialize(objTextReader), classTransferData)

                    If Not objTransferData Is Nothing Then
                        ' Collect the information's and return them to the caller
                        objInformationBlock = objTransferData.objInformationBlock
                        objAdvertisingBlock = objTransferData.objAdvertisingBlock
                        objPredefinedLinkList = objTransferData.objPredefinedLinkList
                        objAvailableModuleList = objTransferData.objAvailableModuleList
                        objStandardHierarchy = objTransferData.objStandardHierarchy
                        objPictureList = objTransferData.objPictureList

                        bIsLoaded = True
                    Else
                        ' Return the default settings
                    End If
                Catch ex As Exception
                    ' Return the default settings
                End Try
                objTextReader.Close()

                ' Give back the success state
                Return bIsLoaded
            End Function

#End Region

#Region "classInformationBlock"

            ''' <summary>
            ''' Holds five program versions as classProgramVersion objects. Since the fields are
            ''' private, XmlSerializer sees each one only through a string property written as an
            ''' attribute.
            ''' </summary>
            Public Class classInformationBlock

#Region "objects"

                Private objClientVersion As classProgramVersion
                Private objServerVersion As classProgramVersion
                Private objRecentClientVersionOverall As classProgramVersion
                Private objRecentClientVersionSecurity As classProgramVersion
                Private objRecentUpdaterVersion As classProgramVersion

#End Region

#Region "constructors"

                ''' <summary>
                ''' All versions start as Nothing, which every string getter reports as empty text.
                ''' XmlSerializer uses this constructor before it applies the attributes.
                ''' </summary>
                Public Sub New()
                    objClientVersion = Nothing
                    objServerVersion = Nothing
                    objRecentClientVersionOverall = Nothing
                    objRecentClientVersionSecurity = Nothing
                    objRecentUpdaterVersion = Nothing
                End Sub

                ''' <summary>
                ''' Assigns through the string properties, so each text, even Nothing, is handed to
                ''' New classProgramVersion instead of being stored as text.
                ''' </summary>
                Public Sub New(ByVal sClientVersion As String, ByVal sServerVersion As String)
                    Me.sClientVersion = sClientVersion
                    Me.sServerVersion = sServerVersion
                    objRecentClientVersionOverall = Nothing
                    objRecentClientVersionSecurity = Nothing
                    objRecentUpdaterVersion = Nothing
                End Sub

                ''' <summary>
                ''' Stores the passed version objects themselves, so later changes to those objects
                ''' show through this block.
                ''' </summary>
                Public Sub New(ByVal objClientVersion As classProgramVersion, ByVal objServerVersion As classProgramVersion)
                    Me.objClientVersion = objClientVersion
                    Me.objServerVersion = objServerVersion
                    objRecentClientVersionOverall = Nothing
                    objRecentClientVersionSecurity = Nothing
                    objRecentUpdaterVersion = Nothing
                End Sub

                Public Sub New(ByVal sClientVersion As String, ByVal sServerVersion As String, _
                               ByVal objRecentClientVersionOverall As classProgramVersion, _
                               ByVal objRecentClientVersionSecurity As classProgramVersion)
                    ' This overload does not assign the updater version, which stays Nothing.
                    Me.sClientVersion = sClientVersion
                    Me.sServerVersion = sServerVersion
                    Me.objRecentClientVersionOverall = objRecentClientVersionOverall
                    Me.objRecentClientVersionSecurity = objRecentClientVersionSecurity
                End Sub

                ''' <summary>
                ''' Object form of the four-argument overload. The updater version is not assigned
                ''' here either, so its getter yields empty text.
                ''' </summary>
                Public Sub New(ByVal objClientVersion As classProgramVersion, ByVal objServerVersion As classProgramVersion, _
                               ByVal objRecentClientVersionOverall As classProgramVersion, _
                               ByVal objRecentClientVersionSecurity As classProgramVersion)
                    Me.objClientVersion = objClientVersion
                    Me.objServerVersion = objServerVersion
                    Me.objRecentClientVersionOverall = objRecentClientVersionOverall
                    Me.objRecentClientVersionSecurity = objRecentClientVersionSecurity
                End Sub

                ''' <summary>
                ''' Together with the next overload, one of the only two constructors that set all
                ''' five versions; this one parses the first two from text through the properties.
                ''' </summary>
                Public Sub New(ByVal sClientVersion As String, ByVal sServerVersion As String, _
                               ByVal objRecentClientVersionOverall As classProgramVersion, _
                               ByVal objRecentClientVersionSecurity As classProgramVersion, _
                               ByVal objRecentUpdaterVersion As classProgramVersion)
                    Me.sClientVersion = sClientVersion
                    Me.sServerVersion = sServerVersion
                    Me.objRecentClientVersionOverall = objRecentClientVersionOverall
                    Me.objRecentClientVersionSecurity = objRecentClientVersionSecurity
                    Me.objRecentUpdaterVersion = objRecentUpdaterVersion
                End Sub

                ''' <summary>
                ''' Stores all five version objects by reference, without converting them through
                ''' text.
                ''' </summary>
                Public Sub New(ByVal objClientVersion As classProgramVersion, ByVal objServerVersion As classProgramVersion, _
                               ByVal objRecentClientVersionOverall As classProgramVersion, _
                               ByVal objRecentClientVersionSecurity As classProgramVersion, _
                               ByVal objRecentUpdaterVersion As classProgramVersion)
                    Me.objClientVersion = objClientVersion
                    Me.objServerVersion = objServerVersion
                    Me.objRecentClientVersionOverall = objRecentClientVersionOverall
                    Me.objRecentClientVersionSecurity = objRecentClientVersionSecurity
                    Me.objRecentUpdaterVersion = objRecentUpdaterVersion
                End Sub

#End Region

#Region "properties"

                ''' <summary>
                ''' Converts between the stored object and the clientVersion attribute. Nothing
                ''' reads as empty text, and every write, including XmlSerializer applying an
                ''' attribute, builds a fresh classProgramVersion. A field whose attribute appears
                ''' in the XML is therefore never Nothing after parsing; an attribute missing from
                ''' the XML leaves it as the constructor set it.
                ''' </summary>
                <XmlAttribute("clientVersion")> _
                Public Property sClientVersion() As String
                    Get
                        Dim sReturn As String

                        If objClientVersion Is Nothing Then
                            sReturn = ""
                        Else
                            sReturn = objClientVersion.ToString()
                        End If

                        Return sReturn
                    End Get
                    Set(ByVal Value As String)
                        objClientVersion = New classProgramVersion(Value)
                    End Set
                End Property

                ''' <summary>
                ''' Same text conversion as sClientVersion, applied to the server version and the
                ''' serverVersion attribute.
                ''' </summary>
                <XmlAttribute("serverVersion")> _
                Public Property sServerVersion() As String
                    Get
                        Dim sReturn As String

                        If objServerVersion Is Nothing Then
                            sReturn = ""
                        Else
                            sReturn = objServerVersion.ToString()
                        End If

                        Return sReturn
                    End Get
                    Set(ByVal Value As String)
                        objServerVersion = New classProgramVersion(Value)
                    End Set
                End Property

                ''' <summary>
                ''' Same text conversion for the recentClientVersionOverall attribute; empty text
                ''' while the field is Nothing.
                ''' </summary>
                <XmlAttribute("recentClientVersionOverall")> _
                Public Property sRecentClientVersionOverall() As String
                    Get
                        Dim sReturn As String

                        If objRecentClientVersionOverall Is Nothing Then
                            sReturn = ""
                        Else
                            sReturn = objRecentClientVersionOverall.ToString()
                        End If

                        Return sReturn
                    End Get
                    Set(ByVal Value As String)
                        objRecentClientVersionOverall = New classProgramVersion(Value)
                    End Set
                End Property

                ''' <summary>
                ''' Same text conversion for the recentClientVersionSecurity attribute.
                ''' </summary>
                <XmlAttribute("recentClientVersionSecurity")> _
                Public Property sRecentClientVersionSecurity() As String
                    Get
                        Dim sReturn As String

                        If objRecentClientVersionSecurity Is Nothing Then
                            sReturn = ""
                        Else
                            sReturn = objRecentClientVersionSecurity.ToString()
                        End If

                        Return sReturn
                    End Get
                    Set(ByVal Value As String)
                        objRecentClientVersionSecurity = New classProgramVersion(Value)
                    End Set
                End Property

                ''' <summary>
                ''' Same text conversion for the recentUpdaterVersion attribute. This field stays
                ''' Nothing under every constructor except the two five-argument ones, so it usually
                ''' serializes as empty text.
                ''' </summary>
                <XmlAttribute("recentUpdaterVersion")> _
                Public Property sRecentUpdaterVersion() As String
                    Get
                        Dim sReturn As String

                        If objRecentUpdaterVersion Is Nothing Then
                            sReturn = ""
                        Else
                            sReturn = objRecentUpdaterVersion.ToString()
                        End If

                        Return sReturn
                    End Get
                    Set(ByVal Value As String)
                        objRecentUpdaterVersion = New classProgramVersion(Value)
                    End Set
                End Property

#End Region

            End Class

#End Region

#Region "classAdvertisingBlock"

            ''' <summary>
            ''' Holds advertising texts as an array of entries, each with an optional validity
            ''' window and an optional picture ID. Entries are only appended, through the public
            ''' addEntry overloads, and no member here removes or reorders them.
            ''' </summary>
            Public Class classAdvertisingBlock

#Region "classAdvertisingBlockEntry"

                ''' <summary>
                ''' One text with optional begin and end dates and an optional picture ID;
                ''' DateTime.MinValue marks a missing date and -1 a missing picture. The public
                ''' properties return the private values only while isGuilty holds, so an invalid
                ''' entry reads, and serializes, as MinValue dates, no text and picture ID -1.
                ''' </summary>
                Public Class classAdvertisingBlockEntry

#Region "objects"

                    Private dtSaveValidityBegin, dtSaveValidityEnd As DateTime
                    Private sSaveCode As String
                    Private iSavePictureID As Integer

#End Region

#Region "constructors"

                    ''' <summary>
                    ''' Parameterless form that XmlSerializer requires. With no text, the entry
                    ''' fails isGuilty until sText receives non-blank text.
                    ''' </summary>
                    Public Sub New()
                        dtSaveValidityBegin = DateTime.MinValue
                        dtSaveValidityEnd = DateTime.MinValue
                        sSaveCode = Nothing
                        iSavePictureID = -1
                    End Sub

                    ''' <summary>
                    ''' Math.Abs makes a negative picture ID positive, so -7 is stored as 7.
                    ''' Integer.MinValue has no positive counterpart and makes Math.Abs throw
                    ''' OverflowException.
                    ''' </summary>
                    Public Sub New(ByVal dtValidityBegin As DateTime, ByVal dtValidityEnd As DateTime, _
                                   ByVal sText As String, ByVal iDecPictureID As Integer)
                        dtSaveValidityBegin = dtValidityBegin
                        dtSaveValidityEnd = dtValidityEnd
                        sSaveCode = sText
                        iSavePictureID = Math.Abs(iDecPictureID)
                    End Sub

                    ''' <summary>
                    ''' The text picture ID is turned into a number by
                    ''' classMath.convertHexIDtoDecIDwithChar, then goes through the same Math.Abs
                    ''' step as the integer overload.
                    ''' </summary>
                    Public Sub New(ByVal dtValidityBegin As DateTime, ByVal dtValidityEnd As DateTime, _
                                   ByVal sText As String, ByVal sHexPictureID As String)
                        Dim iDecPictureID As Integer = classMath.convertHexIDtoDecIDwithChar(sHexPictureID)

                        dtSaveValidityBegin = dtValidityBegin
                        dtSaveValidityEnd = dtValidityEnd
                        sSaveCode = sText
                        iSavePictureID = Math.Abs(iDecPictureID)
                    End Sub

                    ''' <summary>
                    ''' Without a picture argument the ID stays -1, which iPictureID reports
                    ''' unchanged.
                    ''' </summary>
                    Public Sub New(ByVal dtValidityBegin As DateTime, ByVal dtValidityEnd As DateTime, _
                                   ByVal sText As String)
                        dtSaveValidityBegin = dtValidityBegin
                        dtSaveValidityEnd = dtValidityEnd
                        sSaveCode = sText
                        iSavePictureID = -1
                    End Sub

                    ''' <summary>
                    ''' Only an end date is given. The begin stays MinValue, so isGuilty skips its
                    ''' date-order test for this entry.
                    ''' </summary>
                    Public Sub New(ByVal dtValidityEnd As DateTime, ByVal sText As String, _
                                   ByVal iDecPictureID As Integer)
                        dtSaveValidityBegin = DateTime.MinValue
                        dtSaveValidityEnd = dtValidityEnd
                        sSaveCode = sText
                        iSavePictureID = Math.Abs(iDecPictureID)
                    End Sub

                    ''' <summary>
                    ''' Text picture ID form of the end-date-only overload; the ID is converted by
                    ''' classMath before Math.Abs.
                    ''' </summary>
                    Public Sub New(ByVal dtValidityEnd As DateTime, ByVal sText As String, _
                                   ByVal sHexPictureID As String)
                        Dim iDecPictureID As Integer = classMath.convertHexIDtoDecIDwithChar(sHexPictureID)

                        dtSaveValidityBegin = DateTime.MinValue
                        dtSaveValidityEnd = dtValidityEnd
                        sSaveCode = sText
                        iSavePictureID = Math.Abs(iDecPictureID)
                    End Sub

                    ''' <summary>
                    ''' End date and text only; begin stays MinValue and the picture ID -1.
                    ''' </summary>
                    Public Sub New(ByVal dtValidityEnd As DateTime, ByVal sText As String)
                        dtSaveValidityBegin = DateTime.MinValue
                        dtSaveValidityEnd = dtValidityEnd
                        sSaveCode = sText
                        iSavePictureID = -1
                    End Sub

                    ''' <summary>
                    ''' No dates at all, so the date-order test in isGuilty never applies; the
                    ''' picture ID is made non-negative by Math.Abs.
                    ''' </summary>
                    Public Sub New(ByVal sText As String, ByVal iDecPictureID As Integer)
                        dtSaveValidityBegin = DateTime.MinValue
                        dtSaveValidityEnd = DateTime.MinValue
                        sSaveCode = sText
                        iSavePictureID = Math.Abs(iDecPictureID)
                    End Sub

                    ''' <summary>
                    ''' No dates; the text picture ID is converted by classMath before Math.Abs.
                    ''' </summary>
                    Public Sub New(ByVal sText As String, ByVal sHexPictureID As String)
                        Dim iDecPictureID As Integer = classMath.convertHexIDtoDecIDwithChar(sHexPictureID)

                        dtSaveValidityBegin = DateTime.MinValue
                        dtSaveValidityEnd = DateTime.MinValue
                        sSaveCode = sText
                        iSavePictureID = Math.Abs(iDecPictureID)
                    End Sub

                    ''' <summary>
                    ''' Text only. The entry is valid as soon as the text is not blank.
                    ''' </summary>
                    Public Sub New(ByVal sText As String)
                        dtSaveValidityBegin = DateTime.MinValue
                        dtSaveValidityEnd = DateTime.MinValue
                        sSaveCode = sText
                        iSavePictureID = -1
                    End Sub

#End Region

#Region "properties"

                    ''' <summary>
                    ''' Written as the validityBegin attribute. The stored date is returned only
                    ''' while isGuilty holds, so an entry without text serializes MinValue here even
                    ''' when a date was set. The setter stores any value without checking it against
                    ''' the end date.
                    ''' </summary>
                    <XmlAttribute("validityBegin")> _
                    Public Property dtValidityBegin() As DateTime
                        Get
                            Dim objReturn As DateTime = DateTime.MinValue

                            If isGuilty() = True Then
                                objReturn = dtSaveValidityBegin
                            End If

                            Return objReturn
                        End Get
                        Set(ByVal Value As DateTime)
                            dtSaveValidityBegin = Value
                        End Set
                    End Property

                    ''' <summary>
                    ''' Same gating as dtValidityBegin, for the validityEnd attribute.
                    ''' </summary>
                    <XmlAttribute("validityEnd")> _
                    Public Property dtValidityEnd() As DateTime
                        Get
                            Dim objReturn As DateTime = DateTime.MinValue

                            If isGuilty() = True Then
                                objReturn = dtSaveValidityEnd
                            End If

                            Return objReturn
                        End Get
                        Set(ByVal Value As DateTime)
                            dtSaveValidityEnd = Value
                        End Set
                    End Property

                    ''' <summary>
                    ''' Serialized as a child element named text rather than an attribute. For an
                    ''' invalid entry the getter returns Nothing, and XmlSerializer then writes no
                    ''' text element at all.
                    ''' </summary>
                    <XmlElement("text")> _
                    Public Property sText() As String
                        Get
                            Dim objReturn As String = Nothing

                            If isGuilty() = True Then
                                objReturn = sSaveCode
                            End If

                            Return objReturn
                        End Get
                        Set(ByVal Value As String)
                            sSaveCode = Value
                        End Set
                    End Property

                    ''' <summary>
                    ''' Reads -1 unless the entry is valid and the stored ID is above zero, so 0 and
                    ''' any negative value given to the setter both come back as -1. The setter has
                    ''' no Math.Abs step, unlike the constructors.
                    ''' </summary>
                    <XmlAttribute("pictureID")> _
                    Public Property iPictureID() As Integer
                        Get
                            Dim objReturn As Integer = -1

                            If isGuilty() = True Then
                                If iSavePictureID > 0 Then
                                    objReturn = iSavePictureID
                                End If
                            End If

                            Return objReturn
                        End Get
                        Set(ByVal Value As Integer)
                            iSavePictureID = Value
                        End Set
                    End Property

#End Region

#Region "methods"

                    ''' <summary>
                    ''' Valid when the text has non-blank content and, if both dates are set, the
                    ''' begin is not after the end. Example: a begin on the 10th and an end on the
                    ''' 5th of the same month fails; either date alone, or equal dates, pass. The
                    ''' dates are compared only with each other, never with the current time, and
                    ''' the picture ID plays no part.
                    ''' </summary>
                    Public Function isGuilty() As Boolean
                        Dim bReturn As Boolean = True

                        If bReturn = True Then
                            If sSaveCode Is Nothing Then
                                bReturn = False
                            Else
                                If sSaveCode.Trim() = "" Then
                                    bReturn = False
                                End If
                            End If
                        End If

                        ' Not applies to each comparison and And evaluates both sides, so the
                        ' order test runs only when neither date is DateTime.MinValue.
                        If Not dtSaveValidityBegin = DateTime.MinValue And Not dtSaveValidityEnd = DateTime.MinValue Then
                            If dtSaveValidityBegin > dtSaveValidityEnd Then
                                bReturn = False
                            End If
                        End If

                        Return bReturn
                    End Function

#End Region

                End Class

#End Region

#Region "objects"

                ''' <summary>
                ''' XmlArray writes an advertisementList element with one advertisementRule child
                ''' per entry. Nothing means no entries; the private addEntry creates the array on
                ''' first use.
                ''' </summary>
                <XmlArrayItem("advertisementRule"), XmlArray("advertisementList")> _
                Public arrobjEntries As classAdvertisingBlockEntry()

#End Region

#Region "constructors"

                ''' <summary>
                ''' Starts with no array at all rather than an empty one, so code reading
                ''' arrobjEntries must check for Nothing.
                ''' </summary>
                Public Sub New()
                    arrobjEntries = Nothing
                End Sub

#End Region

#Region "properties"

                ''' <summary>
                ''' Appends by growing the array by one slot with ReDim Preserve and returns the
                ''' slot used: 0 for the first entry, otherwise the count before adding. A list of 3
                ''' returns 3 and then holds 4. The array only grows while it holds fewer than 255
                ''' entries.
                ''' </summary>
                Private Function addEntry(ByVal objAdvertisingBlockEntry As classAdvertisingBlockEntry) As Byte
                    Dim bReturn As Byte = 0

                    If arrobjEntries Is Nothing Then
                        ' ReDim with upper bound 0 creates a one-element array for the first
                        ' entry.
                        ReDim arrobjEntries(bReturn)
                    Else
                        bReturn = arrobjEntries.Length

                        If bReturn >= Byte.MaxValue Then
                            bReturn = Byte.MaxValue
                        Else
                            ReDim Preserve arrobjEntries(bReturn)
                        End If
                    End If

                    arrobjEntries(bReturn) = objAdvertisingBlockEntry

                    Return bReturn
                End Function

                ''' <summary>
                ''' Each public addEntry overload builds an entry with the matching constructor and
                ''' appends it through the private addEntry, returning the slot index. No overload
                ''' checks isGuilty, so entries without text are stored as well.
                ''' </summary>
                Public Function addEntry(ByVal dtValidityBegin As DateTime, ByVal dtValidityEnd As DateTime, _
                                         ByVal sText As String, ByVal iDecPictureID As Integer) As Byte
                    Dim objEntry As New classAdvertisingBlockEntry(dtValidityBegin, dtValidityEnd, _
                                                                   sText, iDecPictureID)

                    Return addEntry(objEntry)
                End Function

                ''' <summary>
                ''' The text picture ID is converted inside the entry constructor, not here.
                ''' </summary>
                Public Function addEntry(ByVal dtValidityBegin As DateTime, ByVal dtValidityEnd As DateTime, _
                                         ByVal sText As String, ByVal sHexPictureID As String) As Byte
                    Dim objEntry As New classAdvertisingBlockEntry(dtValidityBegin, dtValidityEnd, _
                                                                   sText, sHexPictureID)

                    Return addEntry(objEntry)
                End Function

                ''' <summary>
                ''' No picture, so the stored entry keeps picture ID -1.
                ''' </summary>
                Public Function addEntry(ByVal dtValidityBegin As DateTime, ByVal dtValidityEnd As DateTime, _
                             ByVal sText As String) As Byte
                    Dim objEntry As New classAdvertisingBlockEntry(dtValidityBegin, dtValidityEnd, _
                                                                   sText)

                    Return addEntry(objEntry)
                End Function

                ''' <summary>
                ''' Only an end date; the entry's begin stays MinValue.
                ''' </summary>
                Public Function addEntry(ByVal dtValidityEnd As DateTime, ByVal sText As String, _
                                         ByVal iDecPictureID As Integer) As Byte
                    Dim objEntry As New classAdvertisingBlockEntry(dtValidityEnd, sText, _
                                                                   iDecPictureID)

                    Return addEntry(objEntry)
                End Function

                ''' <summary>
                ''' End date with a text picture ID converted by the entry constructor.
                ''' </summary>
                Public Function addEntry(ByVal dtValidityEnd As DateTime, ByVal sText As String, _
                                         ByVal sHexPictureID As String) As Byte
                    Dim objEntry As New classAdvertisingBlockEntry(dtValidityEnd, sText, _
                                                                   sHexPictureID)

                    Return addEntry(objEntry)
                End Function

                ''' <summary>
                ''' End date and text only.
                ''' </summary>
                Public Function addEntry(ByVal dtValidityEnd As DateTime, ByVal sText As String) As Byte
                    Dim objEntry As New classAdvertisingBlockEntry(dtValidityEnd, sText)

                    Return addEntry(objEntry)
                End Function

                ''' <summary>
                ''' No dates; the picture ID is made non-negative by the entry constructor.
                ''' </summary>
                Public Function addEntry(ByVal sText As String, ByVal iDecPictureID As Integer) As Byte
                    Dim objEntry As New classAdvertisingBlockEntry(sText, iDecPictureID)

                    Return addEntry(objEntry)
                End Function

                ''' <summary>
                ''' No dates; the picture ID text is converted by the entry constructor.
                ''' </summary>
                Public Function addEntry(ByVal sText As String, ByVal sHexPictureID As String) As Byte
                    Dim objEntry As New classAdvertisingBlockEntry(sText, sHexPictureID)

                    Return addEntry(objEntry)
                End Function

                ''' <summary>
                ''' Text only; an empty or blank text still gets a slot but fails isGuilty.
                ''' </summary>
                Public Function addEntry(ByVal sText As String) As Byte
                    Dim objEntry As New classAdvertisingBlockEntry(sText)

                    Return addEntry(objEntry)
                End Function

#End Region

            End Class

#End Region

#Region "classLinkList"

            ''' <summary>
            ''' Holds the predefined links as an array of entries, each with a numeric ID, label,
            ''' URL, optional alternative text and symbol ID, an active flag and a set of
            ''' preselected browsers. Lookups find entries by ID, and isGuilty also requires the IDs
            ''' to be unique.
            ''' </summary>
            Public Class classLinkList

#Region "classLinkListEntry"

                ''' <summary>
                ''' IDs are kept as integers with -1 meaning unset, and reach XML as text through
                ''' sHexID and sHexSymbolID; XmlIgnore hides the integer properties. Most getters
                ''' return defaults while isGuilty fails, which also controls what gets serialized.
                ''' </summary>
                Public Class classLinkListEntry

#Region "objects"

                    Protected iSaveID As Integer
                    Protected sSaveLabel As String
                    Protected sSaveURL As String
                    Protected arrobjSaveBrowserPreselection() As enumBrowserType
                    Protected sSaveAlternativeText As String
                    Protected iSaveSymbolID As Integer
                    Protected bSaveActive As Boolean

#End Region

#Region "constructors"

                    ''' <summary>
                    ''' A new entry is active and has no ID, label, URL or symbol, so it fails
                    ''' isGuilty until ID, label and URL are set.
                    ''' </summary>
                    Public Sub New()
                        iSaveID = -1
                        sSaveLabel = Nothing
                        sSaveURL = Nothing
                        arrobjSaveBrowserPreselection = Nothing
                        sSaveAlternativeText = Nothing
                        iSaveSymbolID = -1
                        bSaveActive = True
                    End Sub

                    ''' <summary>
                    ''' Math.Abs turns negative IDs positive, so -5 becomes 5 and no constructor can
                    ''' store the -1 unset marker for ID or symbol. Integer.MinValue makes Math.Abs
                    ''' throw OverflowException.
                    ''' </summary>
                    Public Sub New(ByVal iDecID As Integer, ByVal sLabel As String, ByVal sURL As String, _
                                   ByVal sAlternativeText As String, ByVal iDecSymbolID As Integer)
                        iSaveID = Math.Abs(iDecID)
                        sSaveLabel = sLabel
                        sSaveURL = sURL
                        arrobjSaveBrowserPreselection = Nothing
                        sSaveAlternativeText = sAlternativeText
                        iSaveSymbolID = Math.Abs(iDecSymbolID)
                        bSaveActive = True
                    End Sub

                    ''' <summary>
                    ''' The text ID is converted by classMath.convertHexIDtoDecIDwithChar before
                    ''' Math.Abs, so the numeric result, not the text, decides the stored ID.
                    ''' </summary>
                    Public Sub New(ByVal sHexID As String, ByVal sLabel As String, ByVal sURL As String, _
                                   ByVal sAlternativeText As String, ByVal iDecSymbolID As Integer)
                        Dim iDecID As Integer = classMath.convertHexIDtoDecIDwithChar(sHexID)

                        iSaveID = Math.Abs(iDecID)
                        sSaveLabel = sLabel
                        sSaveURL = sURL
                        arrobjSaveBrowserPreselection = Nothing
                        sSaveAlternativeText = sAlternativeText
                        iSaveSymbolID = Math.Abs(iDecSymbolID)
                        bSaveActive = True
                    End Sub

                    ''' <summary>
                    ''' Numeric ID with a text symbol ID converted by classMath, then made
                    ''' non-negative.
                    ''' </summary>
                    Public Sub New(ByVal iDecID As Integer, ByVal sLabel As String, ByVal sURL As String, _
                                   ByVal sAlternativeText As String, ByVal sHexSymbolID As String)
                        Dim iDecSymbolID As Integer = classMath.convertHexIDtoDecIDwithChar(sHexSymbolID)

                        iSaveID = Math.Abs(iDecID)
                        sSaveLabel = sLabel
                        sSaveURL = sURL
                        arrobjSaveBrowserPreselection = Nothing
                        sSaveAlternativeText = sAlternativeText
                        iSaveSymbolID = Math.Abs(iDecSymbolID)
                        bSaveActive = True
                    End Sub

                    ''' <summary>
                    ''' Both IDs arrive as text and are converted by classMath before Math.Abs.
                    ''' </summary>
                    Public Sub New(ByVal sHexID As String, ByVal sLabel As String, ByVal sURL As String, _
                                   ByVal sAlternativeText As String, ByVal sHexSymbolID As String)
                        Dim iDecID As Integer = classMath.convertHexIDtoDecIDwithChar(sHexID)
                        Dim iDecSymbolID As Integer = classMath.convertHexIDtoDecIDwithChar(sHexSymbolID)

                        iSaveID = Math.Abs(iDecID)
                        sSaveLabel = sLabel
                        sSaveURL = sURL
                        arrobjSaveBrowserPreselection = Nothing
                        sSaveAlternativeText = sAlternativeText
                        iSaveSymbolID = Math.Abs(iDecSymbolID)
                        bSaveActive = True
                    End Sub

                    ''' <summary>
                    ''' Without a symbol the symbol ID stays -1, which sHexSymbolID writes as empty
                    ''' text.
                    ''' </summary>
                    Public Sub New(ByVal iDecID As Integer, ByVal sLabel As String, ByVal sURL As String, _
                                   ByVal sAlternativeText As String)
                        iSaveID = Math.Abs(iDecID)
                        sSaveLabel = sLabel
                        sSaveURL = sURL
                        arrobjSaveBrowserPreselection = Nothing
                        sSaveAlternativeText = sAlternativeText
                        iSaveSymbolID = -1
                        bSaveActive = True
                    End Sub

                    ''' <summary>
                    ''' Text ID converted by classMath; the symbol stays -1.
                    ''' </summary>
                    Public Sub New(ByVal sHexID As String, ByVal sLabel As String, ByVal sURL As String, _
                                   ByVal sAlternativeText As String)
                        Dim iDecID As Integer = classMath.convertHexIDtoDecIDwithChar(sHexID)

                        iSaveID = Math.Abs(iDecID)
                        sSaveLabel = sLabel
                        sSaveURL = sURL
                        arrobjSaveBrowserPreselection = Nothing
                        sSaveAlternativeText = sAlternativeText
                        iSaveSymbolID = -1
                        bSaveActive = True
                    End Sub

                    ''' <summary>
                    ''' The bActive argument replaces the default True; everything else matches the
                    ''' five-argument integer form.
                    ''' </summary>
                    Public Sub New(ByVal iDecID As Integer, ByVal sLabel As String, ByVal sURL As String, _
                                   ByVal sAlternativeText As String, ByVal iDecSymbolID As Integer, _
                                   ByVal bActive As Boolean)
                        iSaveID = Math.Abs(iDecID)
                        sSaveLabel = sLabel
                        sSaveURL = sURL
                        arrobjSaveBrowserPreselection = Nothing
                        sSaveAlternativeText = sAlternativeText
                        iSaveSymbolID = Math.Abs(iDecSymbolID)
                        bSaveActive = bActive
                    End Sub

                    ''' <summary>
                    ''' Text ID converted by classMath, explicit active flag.
                    ''' </summary>
                    Public Sub New(ByVal sHexID As String, ByVal sLabel As String, ByVal sURL As String, _
                                   ByVal sAlternativeText As String, ByVal iDecSymbolID As Integer, _
                                   ByVal bActive As Boolean)
                        Dim iDecID As Integer = classMath.convertHexIDtoDecIDwithChar(sHexID)

                        iSaveID = Math.Abs(iDecID)
                        sSaveLabel = sLabel
                        sSaveURL = sURL
                        arrobjSaveBrowserPreselection = Nothing
                        sSaveAlternativeText = sAlternativeText
                        iSaveSymbolID = Math.Abs(iDecSymbolID)
                        bSaveActive = bActive
                    End Sub

                    ''' <summary>
                    ''' Text symbol ID converted by classMath, explicit active flag.
                    ''' </summary>
                    Public Sub New(ByVal iDecID As Integer, ByVal sLabel As String, ByVal sURL As String, _
                                   ByVal sAlternativeText As String, ByVal sHexSymbolID As String, _
                                   ByVal bActive As Boolean)
                        Dim iDecSymbolID As Integer = classMath.convertHexIDtoDecIDwithChar(sHexSymbolID)

                        iSaveID = Math.Abs(iDecID)
                        sSaveLabel = sLabel
                        sSaveURL = sURL
                        arrobjSaveBrowserPreselection = Nothing
                        sSaveAlternativeText = sAlternativeText
                        iSaveSymbolID = Math.Abs(iDecSymbolID)
                        bSaveActive = bActive
                    End Sub

                    ''' <summary>
                    ''' Both IDs converted from text, explicit active flag.
                    ''' </summary>
                    Public Sub New(ByVal sHexID As String, ByVal sLabel As String, ByVal sURL As String, _
                                   ByVal sAlternativeText As String, ByVal sHexSymbolID As String, _
                                   ByVal bActive As Boolean)
                        Dim iDecID As Integer = classMath.convertHexIDtoDecIDwithChar(sHexID)
                        Dim iDecSymbolID As Integer = classMath.convertHexIDtoDecIDwithChar(sHexSymbolID)

                        iSaveID = Math.Abs(iDecID)
                        sSaveLabel = sLabel
                        sSaveURL = sURL
                        arrobjSaveBrowserPreselection = Nothing
                        sSaveAlternativeText = sAlternativeText
                        iSaveSymbolID = Math.Abs(iDecSymbolID)
                        bSaveActive = bActive
                    End Sub

                    ''' <summary>
                    ''' No symbol (-1) with an explicit active flag.
                    ''' </summary>
                    Public Sub New(ByVal iDecID As Integer, ByVal sLabel As String, ByVal sURL As String, _
                                   ByVal sAlternativeText As String, ByVal bActive As Boolean)
                        iSaveID = Math.Abs(iDecID)
                        sSaveLabel = sLabel
                        sSaveURL = sURL
                        arrobjSaveBrowserPreselection = Nothing
                        sSaveAlternativeText = sAlternativeText
                        iSaveSymbolID = -1
                        bSaveActive = bActive
                    End Sub

                    ''' <summary>
                    ''' Text ID converted by classMath, no symbol, explicit active flag.
                    ''' </summary>
                    Public Sub New(ByVal sHexID As String, ByVal sLabel As String, ByVal sURL As String, _
                                   ByVal sAlternativeText As String, ByVal bActive As Boolean)
                        Dim iDecID As Integer = classMath.convertHexIDtoDecIDwithChar(sHexID)

                        iSaveID = Math.Abs(iDecID)
                        sSaveLabel = sLabel
                        sSaveURL = sURL
                        arrobjSaveBrowserPreselection = Nothing
                        sSaveAlternativeText = sAlternativeText
                        iSaveSymbolID = -1
                        bSaveActive = bActive
                    End Sub

#End Region

#Region "properties"

                    ''' <summary>
                    ''' Hidden from XML. Gives -1 for an invalid entry, and that is the value the
                    ''' classLinkList lookups compare against, so searching for -1 finds the first
                    ''' invalid entry.
                    ''' </summary>
                    <XmlIgnore()> _
                    Public Property iDecID() As Integer
                        Get
                            Dim iReturn As Integer = -1

                            If isGuilty() = True Then
                                iReturn = iSaveID
                            End If

                            Return iReturn
                        End Get
                        Set(ByVal Value As Integer)
                            iSaveID = Value
                        End Set
                    End Property

                    ''' <summary>
                    ''' Carries the ID in the id attribute. The getter returns the text -1 for an
                    ''' invalid entry and otherwise classMath.convertDecIDtoHexIDwithChar of the
                    ''' stored ID.
                    ''' </summary>
                    <XmlAttribute("id")> _
                    Public Property sHexID() As String
                        Get
                            Dim objReturn As String = CStr(-1)

                            If isGuilty() = True Then
                                objReturn = classMath.convertDecIDtoHexIDwithChar(iSaveID)
                            End If

                            Return objReturn
                        End Get
                        Set(ByVal Value As String)
                            ' The ID is reset to -1 before parsing, so rejected text leaves the
                            ' entry without an ID. Text of one character or less is ignored, even
                            ' a digit such as 5. Text starting with # goes to
                            ' classMath.convertHexIDtoDecIDwithChar with the # included, and
                            ' anything else must be decimal for CInt, so 12 gives 12 and -1 gives
                            ' -1. Nothing, or text CInt cannot read, throws inside the Try and is
                            ' swallowed, leaving -1.
                            iSaveID = -1

                            Try
                                Dim sValue As String

                                sValue = Value

                                If sValue.Length > 1 Then
                                    If sValue.Substring(0, 1) = "#" Then
                                        Dim iValue As Integer

                                        iValue = classMath.convertHexIDtoDecIDwithChar(sValue)

                                        iSaveID = iValue
                                    Else
                                        iSaveID = CInt(sValue)
                                    End If
                                End If
                            Catch
                            End Try
                        End Set
                    End Property

                    ''' <summary>
                    ''' Returns Nothing for an invalid entry, so XmlSerializer leaves the label
                    ''' attribute out; the setter stores any value, blank included.
                    ''' </summary>
                    <XmlAttribute("label")> _
                    Public Property sLabel() As String
                        Get
                            Dim objReturn As String = Nothing

                            If isGuilty() = True Then
                                objReturn = sSaveLabel
                            End If

                            Return objReturn
                        End Get
                        Set(ByVal Value As String)
                            sSaveLabel = Value
                        End Set
                    End Property

                    ''' <summary>
                    ''' Written as the href attribute and gated like the label; a blank URL makes
                    ''' the whole entry invalid.
                    ''' </summary>
                    <XmlAttribute("href")> _
                    Public Property sURL() As String
                        Get
                            Dim sReturn As String = Nothing

                            If isGuilty() = True Then
                                sReturn = sSaveURL
                            End If

                            Return sReturn
                        End Get
                        Set(ByVal Value As String)
                            sSaveURL = Value
                        End Set
                    End Property

                    ''' <summary>
                    ''' Joins the stored browser values as their numeric text separated by +, for
                    ''' example 2+5. An entry with no selection gives empty text, which still writes
                    ''' the attribute, while an invalid entry gives Nothing and no attribute.
                    ''' </summary>
                    <XmlAttribute("browserPreselection")> _
                    Public Property sBrowserPreselection() As String
                        Get
                            Dim sReturn As String = Nothing

                            If isGuilty() = True Then
                                Dim sPreselection As String = ""
                                Dim iBrowser As Integer

                                If Not arrobjSaveBrowserPreselection Is Nothing Then
                                    For iBrowser = 1 To arrobjSaveBrowserPreselection.Length
                                        ' Combine the elements together
                                        If sPreselection.Length > 0 Then sPreselection &= "+"
                                        sPreselection &= CStr(arrobjSaveBrowserPreselection(iBrowser - 1))
                                    Next
                                End If

                                sReturn = sPreselection
                            End If

                            Return sReturn
                        End Get
                        Set(ByVal Value As String)
                            ' Rebuilds the selection from scratch on every assignment. Each
                            ' +-separated part is read with CByte; empty parts, parts CByte
                            ' rejects, brwstUnknown and repeats are dropped. Example: 2+2++3 keeps
                            ' the two values 2 and 3, provided neither equals brwstUnknown. Empty
                            ' text yields one empty part, so the array stays Nothing. Value must
                            ' not be Nothing, because Split runs outside any Try.
                            arrobjSaveBrowserPreselection = Nothing

                            Dim iArrayLength As Integer
                            Dim i, j As Integer
                            Dim bSaveBrowser As Byte
                            Dim sPreselection() As String
                            Dim objBrowser As enumBrowserType
                            Dim bAdd As Boolean

                            sPreselection = Value.Split(CChar("+"))

                            iArrayLength = sPreselection.Length

                            For i = 1 To iArrayLength
                                Try
                                    If sPreselection(i - 1).Length = 0 Then
                                        objBrowser = enumBrowserType.brwstUnknown
                                    Else
                                        ' CType does not check that the number is a defined member
                                        ' of enumBrowserType, so any value from 0 to 255 is kept
                                        ' unless it equals brwstUnknown; 300 overflows CByte and
                                        ' is dropped.
                                        objBrowser = CType(CByte(sPreselection(i - 1)), enumBrowserType)
                                    End If
                                Catch
                                    objBrowser = enumBrowserType.brwstUnknown
                                End Try

                                If Not (objBrowser = enumBrowserType.brwstUnknown Or objBrowser = enumBrowserType.brwstUnknown) Then
                                    bAdd = True

                                    If arrobjSaveBrowserPreselection Is Nothing Then
                                        bSaveBrowser = 0

                                        ReDim arrobjSaveBrowserPreselection(bSaveBrowser)
                                    Else
                                        bAdd = True

                                        ' Linear check against the values kept so far. A repeat
                                        ' clears bAdd, which skips both the growth and the
                                        ' assignment below.
                                        For j = 1 To arrobjSaveBrowserPreselection.Length
                                            ' Is the browser yet registered?
                                            If arrobjSaveBrowserPreselection(j - 1) = objBrowser Then bAdd = False

                                            If bAdd = False Then Exit For
                                        Next

                                        If bAdd = True Then
                                            bSaveBrowser = arrobjSaveBrowserPreselection.Length

                                            ReDim Preserve arrobjSaveBrowserPreselection(bSaveBrowser)
                                        End If
                                    End If

                                    If bAdd = True Then arrobjSaveBrowserPreselection(bSaveBrowser) = objBrowser
                                End If
                            Next
                        End Set
                    End Property

                    ''' <summary>
                    ''' Returns the stored array itself, not a copy, and is not gated by isGuilty,
                    ''' so it also works on an invalid entry. Nothing means no browser is selected.
                    ''' </summary>
                    <XmlIgnore()> _
                    Public ReadOnly Property arrobjBrowserPreselection() As enumBrowserType()
                        Get
                            Return arrobjSaveBrowserPreselection
                        End Get
                    End Property

                    ''' <summary>
                    ''' Alternative text under the alt attribute, gated by isGuilty like the label.
                    ''' </summary>
                    <XmlAttribute("alt")> _
                    Public Property sAlternateText() As String
                        Get
                            Dim objReturn As String = Nothing

                            If isGuilty() = True Then
                                objReturn = sSaveAlternativeText
                            End If

                            Return objReturn
                        End Get
                        Set(ByVal Value As String)
                            sSaveAlternativeText = Value
                        End Set
                    End Property

                    ''' <summary>
                    ''' Hidden from XML; -1 means no symbol. A symbol ID of 0 is returned as 0 here,
                    ''' unlike the folder class, where 0 reads as -1.
                    ''' </summary>
                    <XmlIgnore()> _
                    Public Property iDecSymbolID() As Integer
                        Get
                            Dim iReturn As Integer = -1

                            If isGuilty() = True Then
                                If iSaveSymbolID >= 0 Then
                                    iReturn = iSaveSymbolID
                                End If
                            End If

                            Return iReturn
                        End Get
                        Set(ByVal Value As Integer)
                            iSaveSymbolID = Value
                        End Set
                    End Property

                    ''' <summary>
                    ''' A missing symbol is written as an empty attribute. When read back, the
                    ''' setter keeps -1, because text of one character or less is ignored.
                    ''' </summary>
                    <XmlAttribute("symbolID")> _
                    Public Property sHexSymbolID() As String
                        Get
                            Dim sReturn As String = ""

                            If isGuilty() = True Then
                                If iSaveSymbolID >= 0 Then
                                    sReturn = classMath.convertDecIDtoHexIDwithChar(iSaveSymbolID)
                                End If
                            End If

                            Return sReturn
                        End Get
                        Set(ByVal Value As String)
                            ' Same parsing rules as the sHexID setter: reset to -1, at least two
                            ' characters, # text to classMath, otherwise CInt, failures swallowed.
                            iSaveSymbolID = -1

                            Try
                                Dim sValue As String

                                sValue = Value

                                If sValue.Length > 1 Then
                                    If sValue.Substring(0, 1) = "#" Then
                                        Dim iValue As Integer

                                        iValue = classMath.convertHexIDtoDecIDwithChar(sValue)

                                        iSaveSymbolID = iValue
                                    Else
                                        iSaveSymbolID = CInt(sValue)
                                    End If
                                End If
                            Catch
                            End Try
                        End Set
                    End Property

                    ''' <summary>
                    ''' An invalid entry reads as inactive even when bSaveActive is True, so a link
                    ''' missing its label or URL serializes as active false.
                    ''' </summary>
                    <XmlAttribute("active")> _
                    Public Property bActive() As Boolean
                        Get
                            Dim bReturn As Boolean = False

                            If isGuilty() = True Then
                                bReturn = bSaveActive
                            End If

                            Return bReturn
                        End Get
                        Set(ByVal Value As Boolean)
                            bSaveActive = Value
                        End Set
                    End Property

#End Region

#Region "methods"

                    ''' <summary>
                    ''' Requires a non-negative ID and a label and a URL that are not blank after
                    ''' Trim. Alternative text, symbol, browsers and the active flag are not
                    ''' checked. Every gated getter calls this, so each property read repeats the
                    ''' tests.
                    ''' </summary>
                    Public Function isGuilty() As Boolean
                        Dim bReturn As Boolean = True

                        If bReturn = True Then
                            If iSaveID < 0 Then
                                bReturn = False
                            End If
                        End If

                        If bReturn = True Then
                            If sSaveLabel Is Nothing Then
                                bReturn = False
                            Else
                                If sSaveLabel.Trim() = "" Then
                                    bReturn = False
                                End If
                            End If
                        End If

                        If bReturn = True Then
                            If sSaveURL Is Nothing Then
                                bReturn = False
                            Else
                                If sSaveURL.Trim() = "" Then
                                    bReturn = False
                                End If
                            End If
                        End If

                        Return bReturn
                    End Function

                    ''' <summary>
                    ''' Gives the same result as the iDecID getter, because isGuilty already
                    ''' requires a non-negative ID.
                    ''' </summary>
                    Public Function getDecID() As Integer
                        Dim iReturn As Integer = -1

                        If isGuilty() = True Then
                            If iSaveID >= 0 Then
                                iReturn = iSaveID
                            End If
                        End If

                        Return iReturn
                    End Function

                    ''' <summary>
                    ''' Returns Nothing for an invalid entry, not the text -1 that the sHexID getter
                    ''' uses.
                    ''' </summary>
                    Public Function getHexID() As String
                        Dim sReturn As String = Nothing

                        If isGuilty() = True Then
                            If iSaveID >= 0 Then
                                sReturn = classMath.convertDecIDtoHexIDwithChar(iSaveID)
                            End If
                        End If

                        Return sReturn
                    End Function

                    ''' <summary>
                    ''' Returns the symbol only for a valid entry with a symbol of 0 or more;
                    ''' otherwise -1.
                    ''' </summary>
                    Public Function getDecSymbolID() As Integer
                        Dim iReturn As Integer = -1

                        If isGuilty() = True Then
                            If iSaveSymbolID >= 0 Then
                                iReturn = iSaveSymbolID
                            End If
                        End If

                        Return iReturn
                    End Function

                    ''' <summary>
                    ''' Nothing when the entry is invalid or has no symbol, where sHexSymbolID would
                    ''' give empty text.
                    ''' </summary>
                    Public Function getHexSymbolID() As String
                        Dim sReturn As String = Nothing

                        If isGuilty() = True Then
                            If iSaveSymbolID >= 0 Then
                                sReturn = classMath.convertDecIDtoHexIDwithChar(iSaveSymbolID)
                            End If
                        End If

                        Return sReturn
                    End Function

#End Region

                End Class

#End Region

#Region "objects"

                ''' <summary>
                ''' Written as a linkList element with one link child per entry; Nothing until the
                ''' first entry is added.
                ''' </summary>
                <XmlArrayItem("link"), XmlArray("linkList")> _
                Public arrobjEntries As classLinkListEntry()

#End Region

#Region "constructors"

                Public Sub New()
                    arrobjEntries = Nothing
                End Sub

#End Region

#Region "properties"

                ''' <summary>
                ''' Same append-and-return-index logic as the advertising list, capped by the
                ''' 255-entry limit. Because it is Protected, outside code adds links only through
                ''' the public overloads below.
                ''' </summary>
                Protected Function addEntry(ByVal objLinkListEntry As classLinkListEntry) As Byte
                    Dim bReturn As Byte = 0

                    If arrobjEntries Is Nothing Then
                        ReDim arrobjEntries(bReturn)
                    Else
                        bReturn = arrobjEntries.Length

                        If bReturn >= Byte.MaxValue Then
                            bReturn = Byte.MaxValue
                        Else
                            ReDim Preserve arrobjEntries(bReturn)
                        End If
                    End If

                    arrobjEntries(bReturn) = objLinkListEntry

                    Return bReturn
                End Function

                ''' <summary>
                ''' The public overloads match the entry constructors one to one and return the slot
                ''' index. None rejects an ID that is already present, so duplicates only show up
                ''' through isGuilty.
                ''' </summary>
                Public Function addEntry(ByVal iDecID As Integer, ByVal sLabel As String, ByVal sURL As String, _
                                         ByVal sAlternativeText As String, ByVal iDecSymbolID As Integer) As Byte
                    Dim objEntry As New classLinkListEntry(iDecID, sLabel, sURL, sAlternativeText, iDecSymbolID)

                    Return addEntry(objEntry)
                End Function

                ''' <summary>
                ''' Text ID form; conversion happens in the entry constructor.
                ''' </summary>
                Public Function addEntry(ByVal sHexID As String, ByVal sLabel As String, ByVal sURL As String, _
                                         ByVal sAlternativeText As String, ByVal iDecSymbolID As Integer) As Byte
                    Dim objEntry As New classLinkListEntry(sHexID, sLabel, sURL, sAlternativeText, iDecSymbolID)

                    Return addEntry(objEntry)
                End Function

                ''' <summary>
                ''' Text symbol ID form; conversion happens in the entry constructor.
                ''' </summary>
                Public Function addEntry(ByVal iDecID As Integer, ByVal sLabel As String, ByVal sURL As String, _
                                         ByVal sAlternativeText As String, ByVal sHexSymbolID As String) As Byte
                    Dim objEntry As New classLinkListEntry(iDecID, sLabel, sURL, sAlternativeText, sHexSymbolID)

                    Return addEntry(objEntry)
                End Function

                ''' <summary>
                ''' Both IDs as text.
                ''' </summary>
                Public Function addEntry(ByVal sHexID As String, ByVal sLabel As String, ByVal sURL As String, _
                                         ByVal sAlternativeText As String, ByVal sHexSymbolID As String) As Byte
                    Dim objEntry As New classLinkListEntry(sHexID, sLabel, sURL, sAlternativeText, sHexSymbolID)

                    Return addEntry(objEntry)
                End Function

                ''' <summary>
                ''' No symbol; the entry keeps -1.
                ''' </summary>
                Public Function addEntry(ByVal iDecID As Integer, ByVal sLabel As String, ByVal sURL As String, _
                                         ByVal sAlternativeText As String) As Byte
                    Dim objEntry As New classLinkListEntry(iDecID, sLabel, sURL, sAlternativeText)

                    Return addEntry(objEntry)
                End Function

                ''' <summary>
                ''' Text ID, no symbol.
                ''' </summary>
                Public Function addEntry(ByVal sHexID As String, ByVal sLabel As String, ByVal sURL As String, _
                                         ByVal sAlternativeText As String) As Byte
                    Dim objEntry As New classLinkListEntry(sHexID, sLabel, sURL, sAlternativeText)

                    Return addEntry(objEntry)
                End Function

                ''' <summary>
                ''' Explicit active flag instead of the default True.
                ''' </summary>
                Public Function addEntry(ByVal iDecID As Integer, ByVal sLabel As String, ByVal sURL As String, _
                                         ByVal sAlternativeText As String, ByVal iDecSymbolID As Integer, _
                                         ByVal bActive As Boolean) As Byte
                    Dim objEntry As New classLinkListEntry(iDecID, sLabel, sURL, sAlternativeText, iDecSymbolID, bActive)

                    Return addEntry(objEntry)
                End Function

                ''' <summary>
                ''' Text ID with explicit active flag.
                ''' </summary>
                Public Function addEntry(ByVal sHexID As String, ByVal sLabel As String, ByVal sURL As String, _
                                         ByVal sAlternativeText As String, ByVal iDecSymbolID As Integer, _
                                         ByVal bActive As Boolean) As Byte
                    Dim objEntry As New classLinkListEntry(sHexID, sLabel, sURL, sAlternativeText, iDecSymbolID, bActive)

                    Return addEntry(objEntry)
                End Function

                ''' <summary>
                ''' Text symbol ID with explicit active flag.
                ''' </summary>
                Public Function addEntry(ByVal iDecID As Integer, ByVal sLabel As String, ByVal sURL As String, _
                                         ByVal sAlternativeText As String, ByVal sHexSymbolID As String, _
                                         ByVal bActive As Boolean) As Byte
                    Dim objEntry As New classLinkListEntry(iDecID, sLabel, sURL, sAlternativeText, sHexSymbolID, bActive)

                    Return addEntry(objEntry)
                End Function

                ''' <summary>
                ''' Both IDs as text with explicit active flag.
                ''' </summary>
                Public Function addEntry(ByVal sHexID As String, ByVal sLabel As String, ByVal sURL As String, _
                                         ByVal sAlternativeText As String, ByVal sHexSymbolID As String, _
                                         ByVal bActive As Boolean) As Byte
                    Dim objEntry As New classLinkListEntry(sHexID, sLabel, sURL, sAlternativeText, sHexSymbolID, bActive)

                    Return addEntry(objEntry)
                End Function

                ''' <summary>
                ''' No symbol, explicit active flag.
                ''' </summary>
                Public Function addEntry(ByVal iDecID As Integer, ByVal sLabel As String, ByVal sURL As String, _
                                         ByVal sAlternativeText As String, ByVal bActive As Boolean) As Byte
                    Dim objEntry As New classLinkListEntry(iDecID, sLabel, sURL, sAlternativeText, bActive)

                    Return addEntry(objEntry)
                End Function

                ''' <summary>
                ''' Text ID, no symbol, explicit active flag.
                ''' </summary>
                Public Function addEntry(ByVal sHexID As String, ByVal sLabel As String, ByVal sURL As String, _
                                         ByVal sAlternativeText As String, ByVal bActive As Boolean) As Byte
                    Dim objEntry As New classLinkListEntry(sHexID, sLabel, sURL, sAlternativeText, bActive)

                    Return addEntry(objEntry)
                End Function

                ''' <summary>
                ''' Converts the text ID with classMath and looks up the entry by the resulting
                ''' number.
                ''' </summary>
                Public Sub addPreselectedBrowser(ByVal sHexID As String, ByVal objBrowser As enumBrowserType)
                    Dim iDecID As Integer

                    iDecID = classMath.convertHexIDtoDecIDwithChar(sHexID)

                    addPreselectedBrowser(iDecID, objBrowser)
                End Sub

                ''' <summary>
                ''' Finds the first entry whose iDecID matches and appends the browser through
                ''' sBrowserPreselection, so the setter re-parses the joined text and drops repeats
                ''' and brwstUnknown. Example: with 2 stored, adding 5 gives 2+5, and adding 2 again
                ''' leaves 2. An unknown ID or an empty list changes nothing. For an invalid entry
                ''' the getter returns Nothing, so the new browser replaces the selection instead of
                ''' extending it.
                ''' </summary>
                Public Sub addPreselectedBrowser(ByVal iDecID As Integer, ByVal objBrowser As enumBrowserType)
                    If Not arrobjEntries Is Nothing Then
                        Dim i As Integer

                        For i = 1 To arrobjEntries.Length
                            If arrobjEntries(i - 1).iDecID = iDecID Then
                                Dim iIndex As Integer = i - 1

                                If arrobjEntries.Length > iIndex Then
                                    If arrobjEntries(iIndex).sBrowserPreselection Is Nothing Then
                                        arrobjEntries(iIndex).sBrowserPreselection = CStr(objBrowser)
                                    Else
                                        If arrobjEntries(iIndex).sBrowserPreselection.Length = 0 Then
                                            arrobjEntries(iIndex).sBrowserPreselection = CStr(objBrowser)
                                        Else
                                            arrobjEntries(iIndex).sBrowserPreselection &= ("+" & CStr(objBrowser))
                                        End If
                                    End If
                                End If

                                Exit For
                            End If
                        Next
                    End If
                End Sub

                ''' <summary>
                ''' Converts the text ID with classMath before the numeric check.
                ''' </summary>
                Public Function isBrowserPreselected(ByVal sHexID As String, ByVal objBrowser As enumBrowserType) As Boolean
                    Dim iDecID As Integer

                    iDecID = classMath.convertHexIDtoDecIDwithChar(sHexID)

                    Return isBrowserPreselected(iDecID, objBrowser)
                End Function

                ''' <summary>
                ''' Only the first entry with the ID is examined. The result is False when the list
                ''' is empty, the ID is missing or the browser is not in that entry's array.
                ''' </summary>
                Public Function isBrowserPreselected(ByVal iDecID As Integer, ByVal objBrowser As enumBrowserType) As Boolean
                    Dim bReturn As Boolean = False

                    If Not arrobjEntries Is Nothing Then
                        Dim i As Integer

                        For i = 1 To arrobjEntries.Length
                            If arrobjEntries(i - 1).iDecID = iDecID Then
                                Dim j As Integer

                                With arrobjEntries(i - 1)
                                    If Not .arrobjBrowserPreselection Is Nothing Then
                                        For j = 1 To .arrobjBrowserPreselection.Length
                                            If .arrobjBrowserPreselection(j - 1) = objBrowser Then
                                                bReturn = True

                                                ' This Exit For ends only the inner loop; the Exit
                                                ' For after End With then ends the search over
                                                ' entries.
                                                Exit For
                                            End If
                                        Next
                                    End If
                                End With

                                Exit For
                            End If
                        Next
                    End If

                    Return bReturn
                End Function

                ''' <summary>
                ''' Converts the text ID with classMath before the lookup.
                ''' </summary>
                Public Function getPreselectedBrowser(ByVal sHexID As String) As enumBrowserType()
                    Dim iDecID As Integer

                    iDecID = classMath.convertHexIDtoDecIDwithChar(sHexID)

                    Return getPreselectedBrowser(iDecID)
                End Function

                ''' <summary>
                ''' Returns the entry's own array, so changing its elements changes the entry.
                ''' Nothing when no entry has the ID or the entry has no selection.
                ''' </summary>
                Public Function getPreselectedBrowser(ByVal iDecID As Integer) As enumBrowserType()
                    Dim objReturn As enumBrowserType() = Nothing

                    If Not arrobjEntries Is Nothing Then
                        Dim i As Integer

                        For i = 1 To arrobjEntries.Length
                            If arrobjEntries(i - 1).iDecID = iDecID Then
                                objReturn = arrobjEntries(i - 1).arrobjBrowserPreselection

                                Exit For
                            End If
                        Next
                    End If

                    Return objReturn
                End Function

                ''' <summary>
                ''' Checks in two passes: every entry must pass its own isGuilty, then every pair is
                ''' compared by iDecID and any repeat fails the list. Example: IDs 4, 7, 4 fail at
                ''' the pair formed by the first and third entries. A list with no array counts as
                ''' valid. The Byte counters fit the 255-entry ceiling that addEntry keeps.
                ''' </summary>
                Public Function isGuilty() As Boolean
                    Dim bReturn As Boolean = True
                    Dim i, j As Byte

                    If Not arrobjEntries Is Nothing Then
                        For i = 1 To arrobjEntries.Length
                            If arrobjEntries(i - 1).isGuilty() = False Then
                                bReturn = False

                                Exit For
                            End If
                        Next
                    End If

                    If Not arrobjEntries Is Nothing Then
                        For i = 1 To arrobjEntries.Length
                            ' The If skips the last entry, which has no later partner. The inner
                            ' Exit For ends only the inner loop; the outer one stops at the
                            ' following test.
                            If i < arrobjEntries.Length Then
                                For j = CByte(i + 1) To arrobjEntries.Length
                                    If arrobjEntries(i - 1).iDecID = arrobjEntries(j - 1).iDecID Then
                                        bReturn = False

                                        Exit For
                                    End If
                                Next
                            End If

                            If bReturn = False Then Exit For
                        Next
                    End If

                    Return bReturn
                End Function

                ''' <summary>
                ''' Returns 0 when the array is Nothing, whereas
                ''' classAvailableModuleList.countEntries returns -1 in that case.
                ''' </summary>
                Public Function countEntries() As Byte
                    Dim iReturn As Byte = 0

                    If Not arrobjEntries Is Nothing Then
                        iReturn = arrobjEntries.Length
                    End If

                    Return iReturn
                End Function

#End Region

            End Class

#End Region

#Region "classAvailableModuleList"

            ''' <summary>
            ''' Same layout as classLinkList, applied to modules and without URLs or browser
            ''' preselection: an array of entries with numeric IDs, labels, alternative text, symbol
            ''' IDs and an active flag, checked for completeness and unique IDs.
            ''' </summary>
            Public Class classAvailableModuleList

#Region "classAvailableModuleListEntry"

                ''' <summary>
                ''' One module slot. It uses the same -1 unset convention and the same text ID
                ''' properties for XML as the link entry, and its getters are gated by isGuilty in
                ''' the same way.
                ''' </summary>
                Public Class classAvailableModuleListEntry

#Region "objects"

                    Protected iSaveID As Integer
                    Protected sSaveLabel As String
                    Protected sSaveAlternativeText As String
                    Protected iSaveSymbolID As Integer
                    Protected bSaveActive As Boolean

#End Region

#Region "constructors"

                    ''' <summary>
                    ''' A new entry is active, has no ID or label, and fails isGuilty until both are
                    ''' set.
                    ''' </summary>
                    Public Sub New()
                        iSaveID = -1
                        sSaveLabel = Nothing
                        sSaveAlternativeText = Nothing
                        iSaveSymbolID = -1
                        bSaveActive = True
                    End Sub

                    ''' <summary>
                    ''' Math.Abs makes both IDs non-negative, so the constructors cannot store -1;
                    ''' Integer.MinValue makes it throw OverflowException.
                    ''' </summary>
                    Public Sub New(ByVal iDecID As Integer, ByVal sLabel As String, ByVal sAlternativeText As String, _
                                   ByVal iDecSymbolID As Integer)
                        iSaveID = Math.Abs(iDecID)
                        sSaveLabel = sLabel
                        sSaveAlternativeText = sAlternativeText
                        iSaveSymbolID = Math.Abs(iDecSymbolID)
                        bSaveActive = True
                    End Sub

                    ''' <summary>
                    ''' Text ID converted by classMath.convertHexIDtoDecIDwithChar before Math.Abs.
                    ''' </summary>
                    Public Sub New(ByVal sHexID As String, ByVal sLabel As String, ByVal sAlternativeText As String, _
                                   ByVal iDecSymbolID As Integer)
                        Dim iDecID As Integer = classMath.convertHexIDtoDecIDwithChar(sHexID)

                        iSaveID = Math.Abs(iDecID)
                        sSaveLabel = sLabel
                        sSaveAlternativeText = sAlternativeText
                        iSaveSymbolID = Math.Abs(iDecSymbolID)
                        bSaveActive = True
                    End Sub

                    ''' <summary>
                    ''' Text symbol ID converted by classMath before Math.Abs.
                    ''' </summary>
                    Public Sub New(ByVal iDecID As Integer, ByVal sLabel As String, ByVal sAlternativeText As String, _
                                   ByVal sHexSymbolID As String)
                        Dim iDecSymbolID As Integer = classMath.convertHexIDtoDecIDwithChar(sHexSymbolID)

                        iSaveID = Math.Abs(iDecID)
                        sSaveLabel = sLabel
                        sSaveAlternativeText = sAlternativeText
                        iSaveSymbolID = Math.Abs(iDecSymbolID)
                        bSaveActive = True
                    End Sub

                    ''' <summary>
                    ''' Both IDs converted from text.
                    ''' </summary>
                    Public Sub New(ByVal sHexID As String, ByVal sLabel As String, ByVal sAlternativeText As String, _
                                   ByVal sHexSymbolID As String)
                        Dim iDecID As Integer = classMath.convertHexIDtoDecIDwithChar(sHexID)
                        Dim iDecSymbolID As Integer = classMath.convertHexIDtoDecIDwithChar(sHexSymbolID)

                        iSaveID = Math.Abs(iDecID)
                        sSaveLabel = sLabel
                        sSaveAlternativeText = sAlternativeText
                        iSaveSymbolID = Math.Abs(iDecSymbolID)
                        bSaveActive = True
                    End Sub

                    ''' <summary>
                    ''' Without a symbol the symbol ID stays -1.
                    ''' </summary>
                    Public Sub New(ByVal iDecID As Integer, ByVal sLabel As String, ByVal sAlternativeText As String)
                        iSaveID = Math.Abs(iDecID)
                        sSaveLabel = sLabel
                        sSaveAlternativeText = sAlternativeText
                        iSaveSymbolID = -1
                        bSaveActive = True
                    End Sub

                    ''' <summary>
                    ''' Text ID converted by classMath; no symbol.
                    ''' </summary>
                    Public Sub New(ByVal sHexID As String, ByVal sLabel As String, ByVal sAlternativeText As String)
                        Dim iDecID As Integer = classMath.convertHexIDtoDecIDwithChar(sHexID)

                        iSaveID = Math.Abs(iDecID)
                        sSaveLabel = sLabel
                        sSaveAlternativeText = sAlternativeText
                        iSaveSymbolID = -1
                        bSaveActive = True
                    End Sub

                    ''' <summary>
                    ''' The bActive argument replaces the default True.
                    ''' </summary>
                    Public Sub New(ByVal iDecID As Integer, ByVal sLabel As String, ByVal sAlternativeText As String, _
                                   ByVal iDecSymbolID As Integer, ByVal bActive As Boolean)
                        iSaveID = Math.Abs(iDecID)
                        sSaveLabel = sLabel
                        sSaveAlternativeText = sAlternativeText
                        iSaveSymbolID = Math.Abs(iDecSymbolID)
                        bSaveActive = bActive
                    End Sub

                    ''' <summary>
                    ''' Text ID with an explicit active flag.
                    ''' </summary>
                    Public Sub New(ByVal sHexID As String, ByVal sLabel As String, ByVal sAlternativeText As String, _
                                   ByVal iDecSymbolID As Integer, ByVal bActive As Boolean)
                        Dim iDecID As Integer = classMath.convertHexIDtoDecIDwithChar(sHexID)

                        iSaveID = Math.Abs(iDecID)
                        sSaveLabel = sLabel
                        sSaveAlternativeText = sAlternativeText
                        iSaveSymbolID = Math.Abs(iDecSymbolID)
                        bSaveActive = bActive
                    End Sub

                    ''' <summary>
                    ''' Text symbol ID with an explicit active flag.
                    ''' </summary>
                    Public Sub New(ByVal iDecID As Integer, ByVal sLabel As String, ByVal sAlternativeText As String, _
                                   ByVal sHexSymbolID As String, ByVal bActive As Boolean)
                        Dim iDecSymbolID As Integer = classMath.convertHexIDtoDecIDwithChar(sHexSymbolID)

                        iSaveID = Math.Abs(iDecID)
                        sSaveLabel = sLabel
                        sSaveAlternativeText = sAlternativeText
                        iSaveSymbolID = Math.Abs(iDecSymbolID)
                        bSaveActive = bActive
                    End Sub

                    ''' <summary>
                    ''' Both IDs as text with an explicit active flag.
                    ''' </summary>
                    Public Sub New(ByVal sHexID As String, ByVal sLabel As String, ByVal sAlternativeText As String, _
                                   ByVal sHexSymbolID As String, ByVal bActive As Boolean)
                        Dim iDecID As Integer = classMath.convertHexIDtoDecIDwithChar(sHexID)
                        Dim iDecSymbolID As Integer = classMath.convertHexIDtoDecIDwithChar(sHexSymbolID)

                        iSaveID = Math.Abs(iDecID)
                        sSaveLabel = sLabel
                        sSaveAlternativeText = sAlternativeText
                        iSaveSymbolID = Math.Abs(iDecSymbolID)
                        bSaveActive = bActive
                    End Sub

                    ''' <summary>
                    ''' No symbol, explicit active flag.
                    ''' </summary>
                    Public Sub New(ByVal iDecID As Integer, ByVal sLabel As String, ByVal sAlternativeText As String, _
                                   ByVal bActive As Boolean)
                        iSaveID = Math.Abs(iDecID)
                        sSaveLabel = sLabel
                        sSaveAlternativeText = sAlternativeText
                        iSaveSymbolID = -1
                        bSaveActive = bActive
                    End Sub

                    ''' <summary>
                    ''' Text ID, no symbol, explicit active flag.
                    ''' </summary>
                    Public Sub New(ByVal sHexID As String, ByVal sLabel As String, ByVal sAlternativeText As String, _
                                   ByVal bActive As Boolean)
                        Dim iDecID As Integer = classMath.convertHexIDtoDecIDwithChar(sHexID)

                        iSaveID = Math.Abs(iDecID)
                        sSaveLabel = sLabel
                        sSaveAlternativeText = sAlternativeText
                        iSaveSymbolID = -1
                        bSaveActive = bActive
                    End Sub

#End Region

#Region "properties"

                    ''' <summary>
                    ''' Hidden from XML; -1 for an invalid entry, which is also what a duplicate
                    ''' test in the list compares.
                    ''' </summary>
                    <XmlIgnore()> _
                    Public Property iDecID() As Integer
                        Get
                            Dim iReturn As Integer = -1

                            If isGuilty() = True Then
                                iReturn = iSaveID
                            End If

                            Return iReturn
                        End Get
                        Set(ByVal Value As Integer)
                            iSaveID = Value
                        End Set
                    End Property

                    ''' <summary>
                    ''' The id attribute follows the link entry's rules: the text -1 for an invalid
                    ''' entry, otherwise classMath's conversion of the stored ID.
                    ''' </summary>
                    <XmlAttribute("id")> _
                    Public Property sHexID() As String
                        Get
                            Dim sReturn As String = CStr(-1)

                            If isGuilty() = True Then
                                sReturn = classMath.convertDecIDtoHexIDwithChar(iSaveID)
                            End If

                            Return sReturn
                        End Get
                        Set(ByVal Value As String)
                            ' Reset to -1 first. Text of one character or less is ignored, # text
                            ' goes to classMath and other text to CInt, and failures are
                            ' swallowed. Example: 42 gives 42, while 7 leaves -1.
                            iSaveID = -1

                            Try
                                Dim sValue As String

                                sValue = Value

                                If sValue.Length > 1 Then
                                    If sValue.Substring(0, 1) = "#" Then
                                        Dim iValue As Integer

                                        iValue = classMath.convertHexIDtoDecIDwithChar(sValue)

                                        iSaveID = iValue
                                    Else
                                        iSaveID = CInt(sValue)
                                    End If
                                End If
                            Catch
                            End Try
                        End Set
                    End Property

                    ''' <summary>
                    ''' Label attribute, Nothing and therefore omitted for an invalid entry.
                    ''' </summary>
                    <XmlAttribute("label")> _
                    Public Property sLabel() As String
                        Get
                            Dim objReturn As String = Nothing

                            If isGuilty() = True Then
                                objReturn = sSaveLabel
                            End If

                            Return objReturn
                        End Get
                        Set(ByVal Value As String)
                            sSaveLabel = Value
                        End Set
                    End Property

                    ''' <summary>
                    ''' Alternative text under the alt attribute, gated like the label.
                    ''' </summary>
                    <XmlAttribute("alt")> _
                    Public Property sAlternateText() As String
                        Get
                            Dim objReturn As String = Nothing

                            If isGuilty() = True Then
                                objReturn = sSaveAlternativeText
                            End If

                            Return objReturn
                        End Get
                        Set(ByVal Value As String)
                            sSaveAlternativeText = Value
                        End Set
                    End Property

                    ''' <summary>
                    ''' -1 for no symbol or an invalid entry; 0 is returned as 0.
                    ''' </summary>
                    <XmlIgnore()> _
                    Public Property iDecSymbolID() As Integer
                        Get
                            Dim iReturn As Integer = -1

                            If isGuilty() = True Then
                                If iSaveSymbolID >= 0 Then
                                    iReturn = iSaveSymbolID
                                End If
                            End If

                            Return iReturn
                        End Get
                        Set(ByVal Value As Integer)
                            iSaveSymbolID = Value
                        End Set
                    End Property

                    ''' <summary>
                    ''' Empty text when there is no symbol, which the setter reads back as -1.
                    ''' </summary>
                    <XmlAttribute("symbolID")> _
                    Public Property sHexSymbolID() As String
                        Get
                            Dim sReturn As String = ""

                            If isGuilty() = True Then
                                If iSaveSymbolID >= 0 Then
                                    sReturn = classMath.convertDecIDtoHexIDwithChar(iSaveSymbolID)
                                End If
                            End If

                            Return sReturn
                        End Get
                        Set(ByVal Value As String)
                            ' Same parsing rules as the module ID setter.
                            iSaveSymbolID = -1

                            Try
                                Dim sValue As String

                                sValue = Value

                                If sValue.Length > 1 Then
                                    If sValue.Substring(0, 1) = "#" Then
                                        Dim iValue As Integer

                                        iValue = classMath.convertHexIDtoDecIDwithChar(sValue)

                                        iSaveSymbolID = iValue
                                    Else
                                        iSaveSymbolID = CInt(sValue)
                                    End If
                                End If
                            Catch
                            End Try
                        End Set
                    End Property

                    ''' <summary>
                    ''' An invalid entry reads as inactive regardless of the stored flag.
                    ''' </summary>
                    <XmlAttribute("active")> _
                    Public Property bActive() As Boolean
                        Get
                            Dim bReturn As Boolean = False

                            If isGuilty() = True Then
                                bReturn = bSaveActive
                            End If

                            Return bReturn
                        End Get
                        Set(ByVal Value As Boolean)
                            bSaveActive = Value
                        End Set
                    End Property

#End Region

#Region "methods"

                    ''' <summary>
                    ''' Only a non-negative ID and a non-blank label are required; there is no URL
                    ''' to check, unlike the link entry.
                    ''' </summary>
                    Public Function isGuilty() As Boolean
                        Dim bReturn As Boolean = True

                        If bReturn = True Then
                            If iSaveID < 0 Then
                                bReturn = False
                            End If
                        End If

                        If bReturn = True Then
                            If sSaveLabel Is Nothing Then
                                bReturn = False
                            Else
                                If sSaveLabel.Trim() = "" Then
                                    bReturn = False
                                End If
                            End If
                        End If

                        Return bReturn
                    End Function

                    ''' <summary>
                    ''' Same result as the iDecID getter, since isGuilty already requires a
                    ''' non-negative ID.
                    ''' </summary>
                    Public Function getDecID() As Integer
                        Dim iReturn As Integer = -1

                        If isGuilty() = True Then
                            If iSaveID >= 0 Then
                                iReturn = iSaveID
                            End If
                        End If

                        Return iReturn
                    End Function

                    ''' <summary>
                    ''' Nothing for an invalid entry, not the text -1 of sHexID.
                    ''' </summary>
                    Public Function getHexID() As String
                        Dim sReturn As String = Nothing

                        If isGuilty() = True Then
                            If iSaveID >= 0 Then
                                sReturn = classMath.convertDecIDtoHexIDwithChar(iSaveID)
                            End If
                        End If

                        Return sReturn
                    End Function

                    ''' <summary>
                    ''' -1 unless the entry is valid and has a symbol of 0 or more.
                    ''' </summary>
                    Public Function getDecSymbolID() As Integer
                        Dim iReturn As Integer = -1

                        If isGuilty() = True Then
                            If iSaveSymbolID >= 0 Then
                                iReturn = iSaveSymbolID
                            End If
                        End If

                        Return iReturn
                    End Function

                    ''' <summary>
                    ''' Nothing when the entry is invalid or has no symbol.
                    ''' </summary>
                    Public Function getHexSymbolID() As String
                        Dim sReturn As String = Nothing

                        If isGuilty() = True Then
                            If iSaveSymbolID >= 0 Then
                                sReturn = classMath.convertDecIDtoHexIDwithChar(iSaveSymbolID)
                            End If
                        End If

                        Return sReturn
                    End Function

#End Region

                End Class

#End Region

#Region "objects"

                ''' <summary>
                ''' Written as a moduleList element with one module child per entry.
                ''' </summary>
                <XmlArrayItem("module"), XmlArray("moduleList")> _
                Public arrobjEntries As classAvailableModuleListEntry()

#End Region

#Region "constructors"

                Public Sub New()
                    arrobjEntries = Nothing
                End Sub

#End Region

#Region "properties"

                ''' <summary>
                ''' Same append logic as the other lists: grows by one slot while fewer than 255
                ''' entries are held and returns the slot index.
                ''' </summary>
                Protected Function addEntry(ByVal objProgramListEntry As classAvailableModuleListEntry) As Byte
                    Dim bReturn As Byte = 0

                    If arrobjEntries Is Nothing Then
                        ReDim arrobjEntries(bReturn)
                    Else
                        bReturn = arrobjEntries.Length

                        If bReturn >= Byte.MaxValue Then
                            bReturn = Byte.MaxValue
                        Else
                            ReDim Preserve arrobjEntries(bReturn)
                        End If
                    End If

                    arrobjEntries(bReturn) = objProgramListEntry

                    Return bReturn
                End Function

                ''' <summary>
                ''' The public overloads build an entry with the matching constructor and append it;
                ''' duplicates and invalid entries are accepted and only isGuilty reports them.
                ''' </summary>
                Public Function addEntry(ByVal iDecID As Integer, ByVal sLabel As String, ByVal sAlternativeText As String, _
                                         ByVal iDecSymbolID As Integer) As Byte
                    Dim objEntry As New classAvailableModuleListEntry(iDecID, sLabel, sAlternativeText, iDecSymbolID)

                    Return addEntry(objEntry)
                End Function

                ''' <summary>
                ''' Text ID form; conversion happens in the entry constructor.
                ''' </summary>
                Public Function addEntry(ByVal sHexID As String, ByVal sLabel As String, ByVal sAlternativeText As String, _
                                         ByVal iDecSymbolID As Integer) As Byte
                    Dim objEntry As New classAvailableModuleListEntry(sHexID, sLabel, sAlternativeText, iDecSymbolID)

                    Return addEntry(objEntry)
                End Function

                ''' <summary>
                ''' Text symbol ID form.
                ''' </summary>
                Public Function addEntry(ByVal iDecID As Integer, ByVal sLabel As String, ByVal sAlternativeText As String, _
                                         ByVal sHexSymbolID As String) As Byte
                    Dim objEntry As New classAvailableModuleListEntry(iDecID, sLabel, sAlternativeText, sHexSymbolID)

                    Return addEntry(objEntry)
                End Function

                ''' <summary>
                ''' Both IDs as text.
                ''' </summary>
                Public Function addEntry(ByVal sHexID As String, ByVal sLabel As String, ByVal sAlternativeText As String, _
                                         ByVal sHexSymbolID As String) As Byte
                    Dim objEntry As New classAvailableModuleListEntry(sHexID, sLabel, sAlternativeText, sHexSymbolID)

                    Return addEntry(objEntry)
                End Function

                ''' <summary>
                ''' No symbol; the entry keeps -1.
                ''' </summary>
                Public Function addEntry(ByVal iDecID As Integer, ByVal sLabel As String, ByVal sAlternativeText As String) As Byte
                    Dim objEntry As New classAvailableModuleListEntry(iDecID, sLabel, sAlternativeText)

                    Return addEntry(objEntry)
                End Function

                ''' <summary>
                ''' Text ID, no symbol.
                ''' </summary>
                Public Function addEntry(ByVal sHexID As String, ByVal sLabel As String, ByVal sAlternativeText As String) As Byte
                    Dim objEntry As New classAvailableModuleListEntry(sHexID, sLabel, sAlternativeText)

                    Return addEntry(objEntry)
                End Function

                ''' <summary>
                ''' Explicit active flag.
                ''' </summary>
                Public Function addEntry(ByVal iDecID As Integer, ByVal sLabel As String, ByVal sAlternativeText As String, _
                                         ByVal iDecSymbolID As Integer, ByVal bActive As Boolean) As Byte
                    Dim objEntry As New classAvailableModuleListEntry(iDecID, sLabel, sAlternativeText, iDecSymbolID, bActive)

                    Return addEntry(objEntry)
                End Function

                ''' <summary>
                ''' Text ID with explicit active flag.
                ''' </summary>
                Public Function addEntry(ByVal sHexID As String, ByVal sLabel As String, ByVal sAlternativeText As String, _
                                         ByVal iDecSymbolID As Integer, ByVal bActive As Boolean) As Byte
                    Dim objEntry As New classAvailableModuleListEntry(sHexID, sLabel, sAlternativeText, iDecSymbolID, bActive)

                    Return addEntry(objEntry)
                End Function

                ''' <summary>
                ''' Text symbol ID with explicit active flag.
                ''' </summary>
                Public Function addEntry(ByVal iDecID As Integer, ByVal sLabel As String, ByVal sAlternativeText As String, _
                                         ByVal sHexSymbolID As String, ByVal bActive As Boolean) As Byte
                    Dim objEntry As New classAvailableModuleListEntry(iDecID, sLabel, sAlternativeText, sHexSymbolID, bActive)

                    Return addEntry(objEntry)
                End Function

                ''' <summary>
                ''' Both IDs as text with explicit active flag.
                ''' </summary>
                Public Function addEntry(ByVal sHexID As String, ByVal sLabel As String, ByVal sAlternativeText As String, _
                                         ByVal sHexSymbolID As String, ByVal bActive As Boolean) As Byte
                    Dim objEntry As New classAvailableModuleListEntry(sHexID, sLabel, sAlternativeText, sHexSymbolID, bActive)

                    Return addEntry(objEntry)
                End Function

                ''' <summary>
                ''' No symbol, explicit active flag.
                ''' </summary>
                Public Function addEntry(ByVal iDecID As Integer, ByVal sLabel As String, ByVal sAlternativeText As String, _
                                         ByVal bActive As Boolean) As Byte
                    Dim objEntry As New classAvailableModuleListEntry(iDecID, sLabel, sAlternativeText, bActive)

                    Return addEntry(objEntry)
                End Function

                ''' <summary>
                ''' Text ID, no symbol, explicit active flag.
                ''' </summary>
                Public Function addEntry(ByVal sHexID As String, ByVal sLabel As String, ByVal sAlternativeText As String, _
                                         ByVal bActive As Boolean) As Byte
                    Dim objEntry As New classAvailableModuleListEntry(sHexID, sLabel, sAlternativeText, bActive)

                    Return addEntry(objEntry)
                End Function

                ''' <summary>
                ''' Same two passes as classLinkList.isGuilty: every entry must be valid, then no
                ''' two entries may share an iDecID. Example: IDs 3, 3 fail; 3, 8 pass if both
                ''' entries have labels.
                ''' </summary>
                Public Function isGuilty() As Boolean
                    Dim bReturn As Boolean = True
                    Dim i, j As Byte

                    If Not arrobjEntries Is Nothing Then
                        For i = 1 To arrobjEntries.Length
                            If arrobjEntries(i - 1).isGuilty() = False Then
                                bReturn = False

                                Exit For
                            End If
                        Next
                    End If

                    If Not arrobjEntries Is Nothing Then
                        For i = 1 To arrobjEntries.Length
                            If i < arrobjEntries.Length Then
                                For j = CByte(i + 1) To arrobjEntries.Length
                                    If arrobjEntries(i - 1).iDecID = arrobjEntries(j - 1).iDecID Then
                                        bReturn = False

                                        Exit For
                                    End If
                                Next
                            End If

                            If bReturn = False Then Exit For
                        Next
                    End If

                    Return bReturn
                End Function

                ''' <summary>
                ''' Returns -1 when the array is Nothing, unlike classLinkList.countEntries, which
                ''' returns 0; callers must treat -1 as no entries.
                ''' </summary>
                Public Function countEntries() As Integer
                    Dim iReturn As Integer = -1

                    If Not arrobjEntries Is Nothing Then
                        iReturn = arrobjEntries.Length
                    End If

                    Return iReturn
                End Function

#End Region

            End Class

#End Region

#Region "classFolderInHierarchy"

            ''' <summary>
            ''' A folder node with ID, parent ID, label, alternative text, symbol ID and active
            ''' flag, plus objFolderContent, an ordered array of content entries. Each entry points
            ''' to a separator, link or module by ID or embeds a child folder, which makes the
            ''' structure a tree. The lookup methods take bUseSubFolder to choose between this
            ''' folder's direct entries only and a depth-first search through child folders.
            ''' </summary>
            Public Class classFolderInHierarchy

#Region "objects"

                ''' <summary>
                ''' Stored as integers with -1 as unset. XmlSerializer reaches them only through the
                ''' text ID properties, since the fields are Protected.
                ''' </summary>
                Protected iSaveID, iSaveParentID As Integer
                Protected sSaveLabel As String
                Protected sSaveAlternativeText As String
                Protected iSaveSymbolID As Integer
                ''' <summary>
                ''' The only public field of the folder, serialized as a content element with one
                ''' entry child per item; addEntryToContent appends to it and the lookups scan it in
                ''' order.
                ''' </summary>
                <XmlArrayItem("entry"), XmlArray("content")> _
                Public objFolderContent As classFolderInHierarchy.classContentOfFolderInHierarchy()
                Protected bSaveActive As Boolean

#End Region

#Region "ENUM"

                ''' <summary>
                ''' The values getEntryType returns. fihtUnknown (0) covers invalid entries and
                ''' entries with nothing set.
                ''' </summary>
                Public Enum enumFolderInHierarchyType As Integer
                    fihtUnknown = 0
                    fihtLink = 1
                    fihtModule = 2
                    fihtFolder = 3
                    fihtSeperator = 4
                End Enum

#End Region

#Region "classContentOfFolderInHierarchy"

                ''' <summary>
                ''' One slot in a folder: a separator, link or module ID, or a child folder in
                ''' objSubFolder, with -1 marking an unset ID. The kind and ID travel together as
                ''' one prefixed id attribute, and a child folder also travels as a nested subfolder
                ''' element.
                ''' </summary>
                Public Class classContentOfFolderInHierarchy

#Region "objects"

                    Protected iSaveSeperatorID As Integer
                    Protected iSaveLinkID As Integer
                    Protected iSaveModuleID As Integer
                    <XmlElement("subfolder")> _
                    Public objSubFolder As classFolderInHierarchy

#End Region

#Region "constructors"

                    ''' <summary>
                    ''' Starts with nothing set, which isGuilty accepts but getEntryType reports as
                    ''' fihtUnknown.
                    ''' </summary>
                    Public Sub New()
                        iSaveSeperatorID = -1
                        iSaveLinkID = -1
                        iSaveModuleID = -1
                        objSubFolder = Nothing
                    End Sub

#End Region

#Region "properties"

                    ''' <summary>
                    ''' Checks the kinds in a fixed order, separator, link, module, subfolder, and
                    ''' writes the first one set with its prefix, for example (link): followed by
                    ''' classMath's conversion of the link ID. Nothing is returned for an invalid or
                    ''' empty entry, so the attribute is left out.
                    ''' </summary>
                    <XmlAttribute("id")> _
                    Public Property sEntryID() As String
                        Get
                            Dim sReturn As String = Nothing
                            Dim sHex As String

                            If isGuilty() = True Then
                                If iSaveSeperatorID >= 0 Then
                                    sHex = classMath.convertDecIDtoHexIDwithChar(iSaveSeperatorID)

                                    sReturn = "(seperator):" & sHex
                                Else
                                    If iSaveLinkID >= 0 Then
                                        sHex = classMath.convertDecIDtoHexIDwithChar(iSaveLinkID)

                                        sReturn = "(link):" & sHex
                                    Else
                                        If iSaveModuleID >= 0 Then
                                            sHex = classMath.convertDecIDtoHexIDwithChar(iSaveModuleID)

                                            sReturn = "(module):" & sHex
                                        Else
                                            ' A child folder is written as (subfolder): followed
                                            ' by its sHexID, which is empty text when that folder
                                            ' fails its own isGuilty.
                                            If Not objSubFolder Is Nothing Then sReturn = "(subfolder):" & objSubFolder.sHexID
                                        End If
                                    End If
                                End If
                            End If

                            Return sReturn
                        End Get
                        Set(ByVal Value As String)
                            ' Clears every kind, objSubFolder included, before parsing, so
                            ' assigning the id always replaces the previous kind. XmlSerializer
                            ' reads attributes before child elements, so during parsing a
                            ' subfolder element is applied after this reset. Value must not be
                            ' Nothing, because its Length is read outside the Try blocks.
                            iSaveSeperatorID = -1
                            iSaveLinkID = -1
                            iSaveModuleID = -1
                            objSubFolder = Nothing

                            Dim sIdent As String
                            Dim bSuccess As Boolean

                            ' bSuccess starts False, so this block always runs; each later prefix
                            ' test runs only while no earlier prefix has matched.
                            If Not bSuccess = True Then
                                ' Is it a seperator
                                sIdent = "(seperator):"

                                ' The text must be longer than the prefix. With Option Compare
                                ' Text the prefix comparison ignores case, so (SEPERATOR):3 also
                                ' counts. A (subfolder): prefix matches none of the three tests
                                ' and leaves everything unset; the child folder then comes only
                                ' from objSubFolder.
                                If Value.Length > sIdent.Length Then
                                    If Value.Substring(0, sIdent.Length) = sIdent Then
                                        bSuccess = True

                                        Try
                                            Dim sCode As String

                                            sCode = Value.Substring(sIdent.Length)

                                            ' The part after the prefix follows the same rules as
                                            ' the ID setters. Text starting with # goes through
                                            ' classMath with the # included, and anything else
                                            ' must be a decimal for CInt, also a single digit.
                                            If sCode.Length > 0 Then
                                                If sCode.Substring(0, 1) = "#" Then
                                                    Dim iCode As Integer

                                                    iCode = classMath.convertHexIDtoDecIDwithChar(sCode)

                                                    iSaveSeperatorID = iCode
                                                Else
                                                    iSaveSeperatorID = CInt(sCode)
                                                End If
                                            End If
                                        Catch
                                        End Try
                                    End If
                                End If

                                If Not bSuccess = True Then
                                    ' Is a link
                                    sIdent = "(link):"

                                    ' Same parsing as for separators, with the result stored in
                                    ' the link ID.
                                    If Value.Length > sIdent.Length Then
                                        If Value.Substring(0, sIdent.Length) = sIdent Then
                                            bSuccess = True

                                            Try
                                                Dim sCode As String

                                                sCode = Value.Substring(sIdent.Length)

                                                If sCode.Length > 0 Then
                                                    If sCode.Substring(0, 1) = "#" Then
                                                        Dim iCode As Integer

                                                        iCode = classMath.convertHexIDtoDecIDwithChar(sCode)

                                                        iSaveLinkID = iCode
                                                    Else
                                                        iSaveLinkID = CInt(sCode)
                                                    End If
                                                End If
                                            Catch
                                            End Try
                                        End If
                                    End If
                                End If

                                If Not bSuccess = True Then
                                    ' Is a module
                                    sIdent = "(module):"

                                    ' Same parsing again for the module prefix; text matching no
                                    ' prefix leaves the entry empty.
                                    If Value.Length > sIdent.Length Then
                                        If Value.Substring(0, sIdent.Length) = sIdent Then
                                            bSuccess = True

                                            Try
                                                Dim sCode As String

                                                sCode = Value.Substring(sIdent.Length)

                                                If sCode.Length > 0 Then
                                                    If sCode.Substring(0, 1) = "#" Then
                                                        Dim iCode As Integer

                                                        iCode = classMath.convertHexIDtoDecIDwithChar(sCode)

                                                        iSaveModuleID = iCode
                                                    Else
                                                        iSaveModuleID = CInt(sCode)
                                                    End If
                                                End If
                                            Catch
                                            End Try
                                        End If
                                    End If
                                End If
                            End If
                        End Set
                    End Property

#End Region

#Region "methods"

                    ''' <summary>
                    ''' Fails only when two kinds are set at once. An ID counts as set here when it
                    ''' is above zero, and a subfolder when it is not Nothing. getEntryType and
                    ''' getDecID already treat 0 as set, so a link 0 together with a subfolder
                    ''' passes this test and then reads as a link.
                    ''' </summary>
                    Public Function isGuilty() As Boolean
                        Dim bReturn As Boolean = True

                        If bReturn = True Then
                            If iSaveSeperatorID > 0 Then
                                If iSaveLinkID > 0 Or iSaveModuleID > 0 Or Not objSubFolder Is Nothing Then
                                    bReturn = False
                                End If
                            Else
                                If iSaveLinkID > 0 Then
                                    If iSaveModuleID > 0 Or Not objSubFolder Is Nothing Or iSaveSeperatorID > 0 Then
                                        bReturn = False
                                    End If
                                Else
                                    If iSaveModuleID > 0 Then
                                        If iSaveLinkID > 0 Or Not objSubFolder Is Nothing Or iSaveSeperatorID > 0 Then
                                            bReturn = False
                                        End If
                                    Else
                                        If Not objSubFolder Is Nothing Then
                                            If iSaveLinkID > 0 Or iSaveModuleID > 0 Or iSaveSeperatorID > 0 Then
                                                bReturn = False
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If

                        Return bReturn
                    End Function

                    ''' <summary>
                    ''' Uses the same order as getEntryType. For a child folder it returns that
                    ''' folder's iDecID, which is -1 when the child fails its own isGuilty.
                    ''' </summary>
                    Public Function getDecID() As Integer
                        Dim iReturn As Integer = -1

                        If isGuilty() = True Then
                            If iSaveSeperatorID >= 0 Then
                                iReturn = iSaveSeperatorID
                            Else
                                If iSaveLinkID >= 0 Then
                                    iReturn = iSaveLinkID
                                Else
                                    If iSaveModuleID >= 0 Then
                                        iReturn = iSaveModuleID
                                    Else
                                        If Not objSubFolder Is Nothing Then
                                            iReturn = objSubFolder.iDecID
                                        End If
                                    End If
                                End If
                            End If
                        End If

                        Return iReturn
                    End Function

                    ''' <summary>
                    ''' Same order as getDecID. A child folder yields its sHexID, empty text when
                    ''' that folder is invalid.
                    ''' </summary>
                    Public Function getHexID() As String
                        Dim sReturn As String = Nothing

                        If isGuilty() = True Then
                            If iSaveSeperatorID >= 0 Then
                                sReturn = classMath.convertDecIDtoHexIDwithChar(iSaveSeperatorID)
                            Else
                                If iSaveLinkID >= 0 Then
                                    sReturn = classMath.convertDecIDtoHexIDwithChar(iSaveLinkID)
                                Else
                                    If iSaveModuleID >= 0 Then
                                        sReturn = classMath.convertDecIDtoHexIDwithChar(iSaveModuleID)
                                    Else
                                        If Not objSubFolder Is Nothing Then
                                            sReturn = objSubFolder.sHexID
                                        End If
                                    End If
                                End If
                            End If
                        End If

                        Return sReturn
                    End Function

                    ''' <summary>
                    ''' Only a subfolder entry has children. For it, this lists the getDecID of each
                    ''' entry in the child folder, one level deep; any other kind, or a child folder
                    ''' without content, gives Nothing.
                    ''' </summary>
                    Public Function getDecChildIDs() As Integer()
                        Dim arriReturn() As Integer = Nothing
                        Dim i As Integer

                        If Me.getEntryType() = classFolderInHierarchy.enumFolderInHierarchyType.fihtFolder Then
                            If Not objSubFolder Is Nothing AndAlso Not objSubFolder.objFolderContent Is Nothing Then
                                ReDim arriReturn(objSubFolder.objFolderContent.Length - 1)

                                For i = 1 To objSubFolder.objFolderContent.Length
                                    arriReturn(i - 1) = objSubFolder.objFolderContent(i - 1).getDecID()
                                Next
                            End If
                        End If

                        Return arriReturn
                    End Function

                    ''' <summary>
                    ''' Text counterpart of getDecChildIDs, built from each child entry's getHexID.
                    ''' </summary>
                    Public Function getHexChildIDs() As String()
                        Dim sReturn() As String = Nothing
                        Dim i As Integer

                        If Me.getEntryType() = classFolderInHierarchy.enumFolderInHierarchyType.fihtFolder Then
                            If Not objSubFolder Is Nothing AndAlso Not objSubFolder.objFolderContent Is Nothing Then
                                ReDim sReturn(objSubFolder.objFolderContent.Length - 1)

                                For i = 1 To objSubFolder.objFolderContent.Length
                                    sReturn(i - 1) = objSubFolder.objFolderContent(i - 1).getHexID()
                                Next
                            End If
                        End If

                        Return sReturn
                    End Function

                    ''' <summary>
                    ''' Reports fihtUnknown for an invalid or empty entry; otherwise the first set
                    ''' kind in the order separator, link, module, subfolder, with an ID of 0
                    ''' counting as set.
                    ''' </summary>
                    Public Function getEntryType() As classFolderInHierarchy.enumFolderInHierarchyType
                        Dim iReturn As Integer = 0

                        If isGuilty() = True Then
                            If iSaveSeperatorID >= 0 Then
                                iReturn = classFolderInHierarchy.enumFolderInHierarchyType.fihtSeperator
                            Else
                                If iSaveLinkID >= 0 Then
                                    iReturn = classFolderInHierarchy.enumFolderInHierarchyType.fihtLink
                                Else
                                    If iSaveModuleID >= 0 Then
                                        iReturn = classFolderInHierarchy.enumFolderInHierarchyType.fihtModule
                                    Else
                                        If Not objSubFolder Is Nothing Then
                                            iReturn = classFolderInHierarchy.enumFolderInHierarchyType.fihtFolder
                                        End If
                                    End If
                                End If
                            End If
                        End If

                        Return CType(iReturn, classFolderInHierarchy.enumFolderInHierarchyType)
                    End Function

#End Region

                End Class

#End Region

#Region "constructors"

                ''' <summary>
                ''' Parameterless form that XmlSerializer uses. The folder fails isGuilty until it
                ''' has an ID of 0 or more and a label.
                ''' </summary>
                Public Sub New()
                    iSaveID = -1
                    iSaveParentID = -1
                    sSaveLabel = Nothing
                    sSaveAlternativeText = Nothing
                    iSaveSymbolID = -1
                    objFolderContent = Nothing
                    bSaveActive = True
                End Sub

                ''' <summary>
                ''' The parent ID always starts at -1; only addSubfolderToContent or the parent ID
                ''' properties change it. Math.Abs makes the IDs non-negative and throws for
                ''' Integer.MinValue.
                ''' </summary>
                Public Sub New(ByVal iDecID As Integer, ByVal sLabel As String, _
                               ByVal sAlternativeText As String, ByVal iDecSymbolID As Integer)
                    iSaveID = Math.Abs(iDecID)
                    iSaveParentID = -1
                    sSaveLabel = sLabel
                    sSaveAlternativeText = sAlternativeText
                    iSaveSymbolID = Math.Abs(iDecSymbolID)
                    objFolderContent = Nothing
                    bSaveActive = True
                End Sub

                ''' <summary>
                ''' Text ID converted by classMath.convertHexIDtoDecIDwithChar before Math.Abs.
                ''' </summary>
                Public Sub New(ByVal sHexID As String, ByVal sLabel As String, _
                               ByVal sAlternativeText As String, ByVal iDecSymbolID As Integer)
                    Dim iDecID As Integer = classMath.convertHexIDtoDecIDwithChar(sHexID)

                    iSaveID = Math.Abs(iDecID)
                    iSaveParentID = -1
                    sSaveLabel = sLabel
                    sSaveAlternativeText = sAlternativeText
                    iSaveSymbolID = Math.Abs(iDecSymbolID)
                    objFolderContent = Nothing
                    bSaveActive = True
                End Sub

                ''' <summary>
                ''' Text symbol ID converted by classMath before Math.Abs.
                ''' </summary>
                Public Sub New(ByVal iDecID As Integer, ByVal sLabel As String, _
                               ByVal sAlternativeText As String, ByVal sHexSymbolID As String)
                    Dim iDecSymbolID As Integer = classMath.convertHexIDtoDecIDwithChar(sHexSymbolID)

                    iSaveID = Math.Abs(iDecID)
                    iSaveParentID = -1
                    sSaveLabel = sLabel
                    sSaveAlternativeText = sAlternativeText
                    iSaveSymbolID = Math.Abs(iDecSymbolID)
                    objFolderContent = Nothing
                    bSaveActive = True
                End Sub

                ''' <summary>
                ''' Both IDs converted from text.
                ''' </summary>
                Public Sub New(ByVal sHexID As String, ByVal sLabel As String, _
                               ByVal sAlternativeText As String, ByVal sHexSymbolID As String)
                    Dim iDecID As Integer = classMath.convertHexIDtoDecIDwithChar(sHexID)
                    Dim iDecSymbolID As Integer = classMath.convertHexIDtoDecIDwithChar(sHexSymbolID)

                    iSaveID = Math.Abs(iDecID)
                    iSaveParentID = -1
                    sSaveLabel = sLabel
                    sSaveAlternativeText = sAlternativeText
                    iSaveSymbolID = Math.Abs(iDecSymbolID)
                    objFolderContent = Nothing
                    bSaveActive = True
                End Sub

                ''' <summary>
                ''' Without a symbol the symbol ID stays -1.
                ''' </summary>
                Public Sub New(ByVal iDecID As Integer, ByVal sLabel As String, _
                               ByVal sAlternativeText As String)
                    iSaveID = Math.Abs(iDecID)
                    iSaveParentID = -1
                    sSaveLabel = sLabel
                    sSaveAlternativeText = sAlternativeText
                    iSaveSymbolID = -1
                    objFolderContent = Nothing
                    bSaveActive = True
                End Sub

                ''' <summary>
                ''' Text ID, no symbol.
                ''' </summary>
                Public Sub New(ByVal sHexID As String, ByVal sLabel As String, _
                               ByVal sAlternativeText As String)
                    Dim iDecID As Integer = classMath.convertHexIDtoDecIDwithChar(sHexID)

                    iSaveID = Math.Abs(iDecID)
                    iSaveParentID = -1
                    sSaveLabel = sLabel
                    sSaveAlternativeText = sAlternativeText
                    iSaveSymbolID = -1
                    objFolderContent = Nothing
                    bSaveActive = True
                End Sub

                ''' <summary>
                ''' The bActive argument replaces the default True.
                ''' </summary>
                Public Sub New(ByVal iDecID As Integer, ByVal sLabel As String, ByVal sAlternativeText As String, _
                               ByVal iDecSymbolID As Integer, ByVal bActive As Boolean)
                    iSaveID = Math.Abs(iDecID)
                    iSaveParentID = -1
                    sSaveLabel = sLabel
                    sSaveAlternativeText = sAlternativeText
                    iSaveSymbolID = Math.Abs(iDecSymbolID)
                    objFolderContent = Nothing
                    bSaveActive = bActive
                End Sub

                ''' <summary>
                ''' Text ID with explicit active flag.
                ''' </summary>
                Public Sub New(ByVal sHexID As String, ByVal sLabel As String, ByVal sAlternativeText As String, _
                               ByVal iDecSymbolID As Integer, ByVal bActive As Boolean)
                    Dim iDecID As Integer = classMath.convertHexIDtoDecIDwithChar(sHexID)

                    iSaveID = Math.Abs(iDecID)
                    iSaveParentID = -1
                    sSaveLabel = sLabel
                    sSaveAlternativeText = sAlternativeText
                    iSaveSymbolID = Math.Abs(iDecSymbolID)
                    objFolderContent = Nothing
                    bSaveActive = bActive
                End Sub

                ''' <summary>
                ''' Text symbol ID with explicit active flag.
                ''' </summary>
                Public Sub New(ByVal iDecID As Integer, ByVal sLabel As String, ByVal sAlternativeText As String, _
                               ByVal sHexSymbolID As String, ByVal bActive As Boolean)
                    Dim iDecSymbolID As Integer = classMath.convertHexIDtoDecIDwithChar(sHexSymbolID)

                    iSaveID = Math.Abs(iDecID)
                    iSaveParentID = -1
                    sSaveLabel = sLabel
                    sSaveAlternativeText = sAlternativeText
                    iSaveSymbolID = Math.Abs(iDecSymbolID)
                    objFolderContent = Nothing
                    bSaveActive = bActive
                End Sub

                ''' <summary>
                ''' Both IDs as text with explicit active flag.
                ''' </summary>
                Public Sub New(ByVal sHexID As String, ByVal sLabel As String, ByVal sAlternativeText As String, _
                               ByVal sHexSymbolID As String, ByVal bActive As Boolean)
                    Dim iDecID As Integer = classMath.convertHexIDtoDecIDwithChar(sHexID)
                    Dim iDecSymbolID As Integer = classMath.convertHexIDtoDecIDwithChar(sHexSymbolID)

                    iSaveID = Math.Abs(iDecID)
                    iSaveParentID = -1
                    sSaveLabel = sLabel
                    sSaveAlternativeText = sAlternativeText
                    iSaveSymbolID = Math.Abs(iDecSymbolID)
                    objFolderContent = Nothing
                    bSaveActive = bActive
                End Sub

                ''' <summary>
                ''' No symbol, explicit active flag.
                ''' </summary>
                Public Sub New(ByVal iDecID As Integer, ByVal sLabel As String, ByVal sAlternativeText As String, _
                               ByVal bActive As Boolean)
                    iSaveID = Math.Abs(iDecID)
                    iSaveParentID = -1
                    sSaveLabel = sLabel
                    sSaveAlternativeText = sAlternativeText
                    iSaveSymbolID = -1
                    objFolderContent = Nothing
                    bSaveActive = bActive
                End Sub

                ''' <summary>
                ''' Text ID, no symbol, explicit active flag.
                ''' </summary>
                Public Sub New(ByVal sHexID As String, ByVal sLabel As String, ByVal sAlternativeText As String, _
                               ByVal bActive As Boolean)
                    Dim iDecID As Integer = classMath.convertHexIDtoDecIDwithChar(sHexID)

                    iSaveID = Math.Abs(iDecID)
                    iSaveParentID = -1
                    sSaveLabel = sLabel
                    sSaveAlternativeText = sAlternativeText
                    iSaveSymbolID = -1
                    objFolderContent = Nothing
                    bSaveActive = bActive
                End Sub

#End Region

#Region "properties"

                ''' <summary>
                ''' -1 when the folder fails isGuilty, which also happens when any of its content
                ''' entries fails its own check.
                ''' </summary>
                <XmlIgnore()> _
                Public Property iDecID() As Integer
                    Get
                        Dim iReturn As Integer = -1

                        If isGuilty() = True Then
                            iReturn = iSaveID
                        End If

                        Return iReturn
                    End Get
                    Set(ByVal Value As Integer)
                        iSaveID = Value
                    End Set
                End Property

                ''' <summary>
                ''' Empty text, not -1, for an invalid folder, so a content entry pointing to this
                ''' folder writes (subfolder): with nothing after it.
                ''' </summary>
                <XmlAttribute("id")> _
                Public Property sHexID() As String
                    Get
                        Dim sReturn As String = ""

                        If isGuilty() = True Then
                            sReturn = classMath.convertDecIDtoHexIDwithChar(iSaveID)
                        End If

                        Return sReturn
                    End Get
                    Set(ByVal Value As String)
                        ' Reset to -1 first; text of one character or less is ignored, # text goes
                        ' to classMath and other text to CInt, and failures are swallowed.
                        iSaveID = -1

                        Try
                            Dim sValue As String

                            sValue = Value

                            If sValue.Length > 1 Then
                                If sValue.Substring(0, 1) = "#" Then
                                    Dim iValue As Integer

                                    iValue = classMath.convertHexIDtoDecIDwithChar(sValue)

                                    iSaveID = iValue
                                Else
                                    iSaveID = CInt(sValue)
                                End If
                            End If
                        Catch
                        End Try
                    End Set
                End Property

                ''' <summary>
                ''' Hidden from XML; gated by isGuilty, so an invalid folder reports parent -1
                ''' whatever is stored.
                ''' </summary>
                <XmlIgnore()> _
                Public Property iDecParentID() As Integer
                    Get
                        Dim iReturn As Integer = -1

                        If isGuilty() = True Then
                            iReturn = iSaveParentID
                        End If

                        Return iReturn
                    End Get
                    Set(ByVal Value As Integer)
                        iSaveParentID = Value
                    End Set
                End Property

                ''' <summary>
                ''' If classMath's text for the parent ID starts with #ERR, the attribute is written
                ''' as empty text; text shorter than four characters is used as it is. Option
                ''' Compare Text makes the #ERR test ignore case.
                ''' </summary>
                <XmlAttribute("parentID")> _
                Public Property sHexParentID() As String
                    Get
                        Dim sReturn As String = ""

                        If isGuilty() = True Then
                            Dim sID As String

                            sID = classMath.convertDecIDtoHexIDwithChar(iSaveParentID)

                            If sID.Length >= 4 Then
                                If Not sID.Substring(0, 4) = "#ERR" Then
                                    sReturn = sID
                                End If
                            Else
                                sReturn = sID
                            End If
                        End If

                        Return sReturn
                    End Get
                    Set(ByVal Value As String)
                        ' Same parsing rules as the sHexID setter, applied to the parent ID.
                        iSaveParentID = -1

                        Try
                            Dim sValue As String

                            sValue = Value

                            If sValue.Length > 1 Then
                                If sValue.Substring(0, 1) = "#" Then
                                    Dim iValue As Integer

                                    iValue = classMath.convertHexIDtoDecIDwithChar(sValue)

                                    iSaveParentID = iValue
                                Else
                                    iSaveParentID = CInt(sValue)
                                End If
                            End If
                        Catch
                        End Try
                    End Set
                End Property

                ''' <summary>
                ''' Label attribute; Nothing for an invalid folder, so it is omitted.
                ''' </summary>
                <XmlAttribute("label")> _
                Public Property sLabel() As String
                    Get
                        Dim objReturn As String = Nothing

                        If isGuilty() = True Then
                            objReturn = sSaveLabel
                        End If

                        Return objReturn
                    End Get
                    Set(ByVal Value As String)
                        sSaveLabel = Value
                    End Set
                End Property

                ''' <summary>
                ''' Alternative text under the alt attribute, gated like the label.
                ''' </summary>
                <XmlAttribute("alt")> _
                Public Property sAlternateText() As String
                    Get
                        Dim objReturn As String = Nothing

                        If isGuilty() = True Then
                            objReturn = sSaveAlternativeText
                        End If

                        Return objReturn
                    End Get
                    Set(ByVal Value As String)
                        sSaveAlternativeText = Value
                    End Set
                End Property

                ''' <summary>
                ''' A symbol ID of 0 reads as -1 here, while sHexSymbolID below still converts 0;
                ''' the link and module entries return 0 in both places.
                ''' </summary>
                <XmlIgnore()> _
                Public Property iDecSymbolID() As Integer
                    Get
                        Dim iReturn As Integer = -1

                        If isGuilty() = True Then
                            If iSaveSymbolID > 0 Then
                                iReturn = iSaveSymbolID
                            End If
                        End If

                        Return iReturn
                    End Get
                    Set(ByVal Value As Integer)
                        iSaveSymbolID = Value
                    End Set
                End Property

                ''' <summary>
                ''' Empty text when no symbol is stored or the folder is invalid.
                ''' </summary>
                <XmlAttribute("symbolID")> _
                Public Property sHexSymbolID() As String
                    Get
                        Dim sReturn As String = ""

                        If isGuilty() = True Then
                            If iSaveSymbolID >= 0 Then
                                sReturn = classMath.convertDecIDtoHexIDwithChar(iSaveSymbolID)
                            End If
                        End If

                        Return sReturn
                    End Get
                    Set(ByVal Value As String)
                        ' Same parsing rules as the other ID setters, applied to the symbol.
                        iSaveSymbolID = -1

                        Try
                            Dim sValue As String

                            sValue = Value

                            If sValue.Length > 1 Then
                                If sValue.Substring(0, 1) = "#" Then
                                    Dim iValue As Integer

                                    iValue = classMath.convertHexIDtoDecIDwithChar(sValue)

                                    iSaveSymbolID = iValue
                                Else
                                    iSaveSymbolID = CInt(sValue)
                                End If
                            End If
                        Catch
                        End Try
                    End Set
                End Property

                ''' <summary>
                ''' An invalid folder reads as inactive regardless of the stored flag.
                ''' </summary>
                <XmlAttribute("active")> _
                Public Property bActive() As Boolean
                    Get
                        Dim bReturn As Boolean = False

                        If isGuilty() = True Then
                            bReturn = bSaveActive
                        End If

                        Return bReturn
                    End Get
                    Set(ByVal Value As Boolean)
                        bSaveActive = Value
                    End Set
                End Property

#End Region

#Region "methods"

                ''' <summary>
                ''' Appends only entries that are not Nothing and pass their own isGuilty; others
                ''' are dropped without any signal. The array grows by one slot with ReDim Preserve
                ''' while the new length stays at most 255, and the entry goes into the last slot.
                ''' </summary>
                Protected Function addEntryToContent(ByVal objContentEntry As classFolderInHierarchy.classContentOfFolderInHierarchy) As Byte
                    If Not objContentEntry Is Nothing Then
                        If objContentEntry.isGuilty() = True Then
                            Dim iLength As Integer = -1
                            Dim iBase As Byte

                            If objFolderContent Is Nothing Then
                                iLength = 1

                                ReDim objFolderContent(iLength - 1)

                                iBase = CByte(iLength)
                            Else
                                iLength = objFolderContent.Length + 1

                                If iLength <= Byte.MaxValue Then
                                    ReDim Preserve objFolderContent(iLength - 1)

                                    iBase = CByte(iLength)
                                End If
                            End If

                            If iLength >= 0 Then objFolderContent(iLength - 1) = objContentEntry
                        End If
                    End If
                End Function

                ''' <summary>
                ''' The ID is written in decimal after the prefix, so the setter reads it with CInt,
                ''' a one-digit ID such as 5 too.
                ''' </summary>
                Public Function addSeperatorToContent(ByVal iDecLinkID As Integer) As Byte
                    Dim objEntry As New classContentOfFolderInHierarchy()
                    Dim sSeperatorID As String

                    ' The number is joined as decimal text, so 5 becomes (seperator):5, which the
                    ' sEntryID setter reads back with CInt. A negative number gives a negative ID,
                    ' which still passes isGuilty but is reported by getEntryType as fihtUnknown.
                    sSeperatorID = "(seperator):" & iDecLinkID

                    objEntry.sEntryID = sSeperatorID

                    Return addEntryToContent(objEntry)
                End Function

                ''' <summary>
                ''' Converts the text ID with classMath and goes through the integer overload, so
                ''' the stored ID is the converted number written as decimal.
                ''' </summary>
                Public Function addSeperatorToContent(ByVal sHexLinkID As String) As Byte
                    Dim iDecLinkID As Integer

                    iDecLinkID = classMath.convertHexIDtoDecIDwithChar(sHexLinkID)

                    Return addSeperatorToContent(iDecLinkID)
                End Function

                Public Function addLinkToContent(ByVal iDecLinkID As Integer) As Byte
                    Dim objEntry As New classContentOfFolderInHierarchy()
                    Dim sLinkID As String

                    ' Same decimal prefix scheme as separators: 12 becomes (link):12.
                    sLinkID = "(link):" & iDecLinkID

                    objEntry.sEntryID = sLinkID

                    Return addEntryToContent(objEntry)
                End Function

                ''' <summary>
                ''' Converts the text link ID with classMath before the integer overload.
                ''' </summary>
                Public Function addLinkToContent(ByVal sHexLinkID As String) As Byte
                    Dim iDecLinkID As Integer

                    iDecLinkID = classMath.convertHexIDtoDecIDwithChar(sHexLinkID)

                    Return addLinkToContent(iDecLinkID)
                End Function

                Public Function addModuleToContent(ByVal iDecModuleID As Integer) As Byte
                    Dim objEntry As New classContentOfFolderInHierarchy()
                    Dim sModuleID As String

                    ' Same scheme for modules: 7 becomes (module):7.
                    sModuleID = "(module):" & iDecModuleID

                    objEntry.sEntryID = sModuleID

                    Return addEntryToContent(objEntry)
                End Function

                ''' <summary>
                ''' Converts the text module ID with classMath before the integer overload.
                ''' </summary>
                Public Function addModuleToContent(ByVal sHexModuleID As String) As Byte
                    Dim iDecModuleID As Integer

                    iDecModuleID = classMath.convertHexIDtoDecIDwithChar(sHexModuleID)

                    Return addModuleToContent(iDecModuleID)
                End Function

                ''' <summary>
                ''' Order matters: sEntryID is assigned first because its setter clears
                ''' objSubFolder, and the folder is attached afterwards. The setter does not parse
                ''' the (subfolder): text, so the kind comes only from objSubFolder. The child's
                ''' parent ID becomes this folder's iDecID, -1 if this folder is invalid at that
                ''' moment. objFolder must not be Nothing.
                ''' </summary>
                Public Function addSubfolderToContent(ByVal objFolder As classFolderInHierarchy) As Byte
                    Dim objEntry As New classContentOfFolderInHierarchy()

                    objEntry.sEntryID = "(subfolder):" & objFolder.sHexID
                    objFolder.iDecParentID = Me.iDecID
                    objEntry.objSubFolder = objFolder

                    Return addEntryToContent(objEntry)
                End Function

                ''' <summary>
                ''' Needs a non-negative ID, a non-blank label and every content entry passing its
                ''' own check. Content entries do not check their child folders, so an invalid child
                ''' folder only shows when its own properties are read.
                ''' </summary>
                Public Function isGuilty() As Boolean
                    Dim bReturn As Boolean = True

                    If bReturn = True Then
                        If iSaveID < 0 Then
                            bReturn = False
                        End If
                    End If

                    If bReturn = True Then
                        If sSaveLabel Is Nothing Then
                            bReturn = False
                        Else
                            If sSaveLabel.Trim() = "" Then
                                bReturn = False
                            End If
                        End If
                    End If

                    If Not objFolderContent Is Nothing Then
                        Dim i As Integer

                        For i = 1 To objFolderContent.Length
                            If objFolderContent(i - 1).isGuilty() = False Then
                                bReturn = False

                                Exit For
                            End If
                        Next
                    End If

                    Return bReturn
                End Function

                ''' <summary>
                ''' One value per content slot, in order, from each entry's getDecID: invalid
                ''' entries appear as -1 and child folders as their folder IDs.
                ''' </summary>
                Public Function getDecChildIDs() As Integer()
                    Dim arriReturn() As Integer = Nothing

                    If Not objFolderContent Is Nothing Then
                        Dim i As Integer

                        ReDim arriReturn(objFolderContent.Length - 1)

                        For i = 1 To objFolderContent.Length
                            arriReturn(i - 1) = objFolderContent(i - 1).getDecID()
                        Next
                    End If

                    Return arriReturn
                End Function

                ''' <summary>
                ''' Searches only this folder; the next overload explains the rules.
                ''' </summary>
                Public Function getDecChildIDs(ByVal iDecID As Integer) As Integer()
                    Return getDecChildIDs(iDecID, False)
                End Function

                ''' <summary>
                ''' Returns this folder's child IDs when its stored ID matches; otherwise, with
                ''' bUseSubFolder, searches child folders depth first and returns the first result
                ''' that is not Nothing. The stored ID is compared directly, so an invalid folder
                ''' can still match. A folder without content yields Nothing even on a match.
                ''' Example: root 1 holding folder 2 holding link 9; on the root, getDecChildIDs(2,
                ''' True) returns {9} and getDecChildIDs(2, False) returns Nothing.
                ''' </summary>
                Public Function getDecChildIDs(ByVal iDecID As Integer, ByVal bUseSubFolder As Boolean) As Integer()
                    Dim arriReturn() As Integer = Nothing

                    If Not objFolderContent Is Nothing Then
                        Dim i As Integer

                        ' Is the object the searched one?
                        If iSaveID = iDecID Then
                            arriReturn = getDecChildIDs()
                        Else
                            ' The object is not the searched one
                            If bUseSubFolder = True Then
                                For i = 1 To objFolderContent.Length
                                    ' Is the object a folder?
                                    If objFolderContent(i - 1).getEntryType() = classFolderInHierarchy.enumFolderInHierarchyType.fihtFolder Then
                                        arriReturn = objFolderContent(i - 1).objSubFolder.getDecChildIDs(iDecID, True)

                                        If Not arriReturn Is Nothing Then Exit For
                                    End If
                                Next
                            End If
                        End If
                    End If

                    Return arriReturn
                End Function

                ''' <summary>
                ''' Text form limited to this folder.
                ''' </summary>
                Public Function getDecChildIDs(ByVal sHexID As String) As Integer()
                    Return getDecChildIDs(sHexID, False)
                End Function

                ''' <summary>
                ''' Converts the text ID once with classMath, then passes the number to the integer
                ''' overload when descending into child folders.
                ''' </summary>
                Public Function getDecChildIDs(ByVal sHexID As String, ByVal bUseSubFolder As Boolean) As Integer()
                    Dim arriReturn() As Integer = Nothing

                    If Not objFolderContent Is Nothing Then
                        Dim i, iDecID As Integer

                        iDecID = classMath.convertHexIDtoDecIDwithChar(sHexID)

                        ' Is the object the searched one?
                        If iSaveID = iDecID Then
                            arriReturn = getDecChildIDs()
                        Else
                            ' The object is not the searched one
                            If bUseSubFolder = True Then
                                For i = 1 To objFolderContent.Length
                                    ' Is the object a folder?
                                    If objFolderContent(i - 1).getEntryType() = classFolderInHierarchy.enumFolderInHierarchyType.fihtFolder Then
                                        arriReturn = objFolderContent(i - 1).objSubFolder.getDecChildIDs(iDecID, True)

                                        If Not arriReturn Is Nothing Then Exit For
                                    End If
                                Next
                            End If
                        End If
                    End If

                    Return arriReturn
                End Function

                ''' <summary>
                ''' Text counterpart of getDecChildIDs(), built from each entry's getHexID; invalid
                ''' entries give Nothing in their slot.
                ''' </summary>
                Public Function getHexChildIDs() As String()
                    Dim sReturn() As String = Nothing

                    If Not objFolderContent Is Nothing Then
                        Dim i As Integer

                        ReDim sReturn(objFolderContent.Length - 1)

                        For i = 1 To objFolderContent.Length
                            sReturn(i - 1) = objFolderContent(i - 1).getHexID()
                        Next
                    End If

                    Return sReturn
                End Function

                ''' <summary>
                ''' Searches only this folder.
                ''' </summary>
                Public Function getHexChildIDs(ByVal iDecID As Integer) As String()
                    Return getHexChildIDs(iDecID, False)
                End Function

                ''' <summary>
                ''' Same search rules as the integer getDecChildIDs with bUseSubFolder, returning
                ''' text IDs instead.
                ''' </summary>
                Public Function getHexChildIDs(ByVal iDecID As Integer, ByVal bUseSubFolder As Boolean) As String()
                    Dim sReturn() As String = Nothing

                    If Not objFolderContent Is Nothing Then
                        Dim i As Integer

                        ' Is the object the searched one?
                        If iSaveID = iDecID Then
                            sReturn = getHexChildIDs()
                        Else
                            ' The object is not the searched one
                            If bUseSubFolder = True Then
                                For i = 1 To objFolderContent.Length
                                    ' Is the object a folder?
                                    If objFolderContent(i - 1).getEntryType() = classFolderInHierarchy.enumFolderInHierarchyType.fihtFolder Then
                                        sReturn = objFolderContent(i - 1).objSubFolder.getHexChildIDs(iDecID, True)

                                        If Not sReturn Is Nothing Then Exit For
                                    End If
                                Next
                            End If
                        End If
                    End If

                    Return sReturn
                End Function

                ''' <summary>
                ''' Text form limited to this folder.
                ''' </summary>
                Public Function getHexChildIDs(ByVal sHexID As String) As String()
                    Return getHexChildIDs(sHexID, False)
                End Function

                ''' <summary>
                ''' Converts the text ID with classMath, then searches child folders with the
                ''' numeric ID.
                ''' </summary>
                Public Function getHexChildIDs(ByVal sHexID As String, ByVal bUseSubFolder As Boolean) As String()
                    Dim sReturn() As String = Nothing

                    If Not objFolderContent Is Nothing Then
                        Dim i, iDecID As Integer

                        iDecID = classMath.convertHexIDtoDecIDwithChar(sHexID)

                        ' Is the object the searched one?
                        If iSaveID = iDecID Then
                            sReturn = getHexChildIDs()
                        Else
                            ' The object is not the searched one
                            If bUseSubFolder = True Then
                                For i = 1 To objFolderContent.Length
                                    ' Is the object a folder?
                                    If objFolderContent(i - 1).getEntryType() = classFolderInHierarchy.enumFolderInHierarchyType.fihtFolder Then
                                        sReturn = objFolderContent(i - 1).objSubFolder.getHexChildIDs(iDecID, True)

                                        If Not sReturn Is Nothing Then Exit For
                                    End If
                                Next
                            End If
                        End If
                    End If

                    Return sReturn
                End Function

                ''' <summary>
                ''' Looks only at this folder's direct entries.
                ''' </summary>
                Public Function getChildType(ByVal iDecID As Integer) As classFolderInHierarchy.enumFolderInHierarchyType
                    Return getChildType(iDecID, False)
                End Function

                ''' <summary>
                ''' First scans the direct entries for a matching getDecID and takes the first
                ''' match's type. Only if that yields fihtUnknown and bUseSubFolder is True does it
                ''' ask each child folder in order. IDs of different kinds can coincide, so with
                ''' link 5 listed before module 5 the answer is fihtLink.
                ''' </summary>
                Public Function getChildType(ByVal iDecID As Integer, ByVal bUseSubFolder As Boolean) As classFolderInHierarchy.enumFolderInHierarchyType
                    Dim objReturn As classFolderInHierarchy.enumFolderInHierarchyType = classFolderInHierarchy.enumFolderInHierarchyType.fihtUnknown

                    If Not objFolderContent Is Nothing Then
                        Dim i As Integer

                        For i = 1 To objFolderContent.Length
                            If objFolderContent(i - 1).getDecID() = iDecID Then
                                objReturn = objFolderContent(i - 1).getEntryType()

                                Exit For
                            End If
                        Next

                        If objReturn = classFolderInHierarchy.enumFolderInHierarchyType.fihtUnknown Then
                            If bUseSubFolder = True Then
                                For i = 1 To objFolderContent.Length
                                    ' Is the object a folder?
                                    If objFolderContent(i - 1).getEntryType() = classFolderInHierarchy.enumFolderInHierarchyType.fihtFolder Then
                                        objReturn = objFolderContent(i - 1).objSubFolder.getChildType(iDecID, True)

                                        If Not objReturn = classFolderInHierarchy.enumFolderInHierarchyType.fihtUnknown Then Exit For
                                    End If
                                Next
                            End If
                        End If
                    End If

                    Return objReturn
                End Function

                ''' <summary>
                ''' Text form limited to this folder.
                ''' </summary>
                Public Function getChildType(ByVal sHexID As String) As classFolderInHierarchy.enumFolderInHierarchyType
                    Return getChildType(sHexID, False)
                End Function

                ''' <summary>
                ''' Converts the text ID with classMath once; child folders are then searched with
                ''' the number.
                ''' </summary>
                Public Function getChildType(ByVal sHexID As String, ByVal bUseSubFolder As Boolean) As classFolderInHierarchy.enumFolderInHierarchyType
                    Dim objReturn As classFolderInHierarchy.enumFolderInHierarchyType = classFolderInHierarchy.enumFolderInHierarchyType.fihtUnknown

                    If Not objFolderContent Is Nothing Then
                        Dim i, iDecID As Integer

                        iDecID = classMath.convertHexIDtoDecIDwithChar(sHexID)

                        For i = 1 To objFolderContent.Length
                            If objFolderContent(i - 1).getDecID() = iDecID Then
                                objReturn = objFolderContent(i - 1).getEntryType()

                                Exit For
                            End If
                        Next

                        If objReturn = classFolderInHierarchy.enumFolderInHierarchyType.fihtUnknown Then
                            If bUseSubFolder = True Then
                                For i = 1 To objFolderContent.Length
                                    ' Is the object a folder?
                                    If objFolderContent(i - 1).getEntryType() = classFolderInHierarchy.enumFolderInHierarchyType.fihtFolder Then
                                        objReturn = objFolderContent(i - 1).objSubFolder.getChildType(iDecID, True)

                                        If Not objReturn = classFolderInHierarchy.enumFolderInHierarchyType.fihtUnknown Then Exit For
                                    End If
                                Next
                            End If
                        End If
                    End If

                    Return objReturn
                End Function

                ''' <summary>
                ''' Direct entries only.
                ''' </summary>
                Public Function isChildAseperator(ByVal iDecID As Integer) As Boolean
                    Return isChildAseperator(iDecID, False)
                End Function

                ''' <summary>
                ''' A thin test on getChildType, so the first-match rule and the depth-first search
                ''' apply unchanged.
                ''' </summary>
                Public Function isChildAseperator(ByVal iDecID As Integer, ByVal bUseSubFolder As Boolean) As Boolean
                    Dim bReturn As Boolean = False

                    If getChildType(iDecID, bUseSubFolder) = classFolderInHierarchy.enumFolderInHierarchyType.fihtSeperator Then
                        bReturn = True
                    End If

                    Return bReturn
                End Function

                ''' <summary>
                ''' Direct entries only, text ID.
                ''' </summary>
                Public Function isChildAseperator(ByVal sHexID As String) As Boolean
                    Return isChildAseperator(sHexID, False)
                End Function

                ''' <summary>
                ''' Text ID converted inside getChildType.
                ''' </summary>
                Public Function isChildAseperator(ByVal sHexID As String, ByVal bUseSubFolder As Boolean) As Boolean
                    Dim bReturn As Boolean = False

                    If getChildType(sHexID, bUseSubFolder) = classFolderInHierarchy.enumFolderInHierarchyType.fihtSeperator Then
                        bReturn = True
                    End If

                    Return bReturn
                End Function

                ''' <summary>
                ''' Direct entries only.
                ''' </summary>
                Public Function isChildAlink(ByVal iDecID As Integer) As Boolean
                    Return isChildAlink(iDecID, False)
                End Function

                ''' <summary>
                ''' True only when getChildType reports fihtLink for the first match found.
                ''' </summary>
                Public Function isChildAlink(ByVal iDecID As Integer, ByVal bUseSubFolder As Boolean) As Boolean
                    Dim bReturn As Boolean = False

                    If getChildType(iDecID, bUseSubFolder) = classFolderInHierarchy.enumFolderInHierarchyType.fihtLink Then
                        bReturn = True
                    End If

                    Return bReturn
                End Function

                ''' <summary>
                ''' Direct entries only, text ID.
                ''' </summary>
                Public Function isChildAlink(ByVal sHexID As String) As Boolean
                    Return isChildAlink(sHexID, False)
                End Function

                ''' <summary>
                ''' Text ID converted inside getChildType.
                ''' </summary>
                Public Function isChildAlink(ByVal sHexID As String, ByVal bUseSubFolder As Boolean) As Boolean
                    Dim bReturn As Boolean = False

                    If getChildType(sHexID, bUseSubFolder) = classFolderInHierarchy.enumFolderInHierarchyType.fihtLink Then
                        bReturn = True
                    End If

                    Return bReturn
                End Function

                ''' <summary>
                ''' Direct entries only.
                ''' </summary>
                Public Function isChildAmodule(ByVal iDecID As Integer) As Boolean
                    Return isChildAmodule(iDecID, False)
                End Function

                ''' <summary>
                ''' True only when getChildType reports fihtModule for the first match found.
                ''' </summary>
                Public Function isChildAmodule(ByVal iDecID As Integer, ByVal bUseSubFolder As Boolean) As Boolean
                    Dim bReturn As Boolean = False

                    If getChildType(iDecID, bUseSubFolder) = classFolderInHierarchy.enumFolderInHierarchyType.fihtModule Then
                        bReturn = True
                    End If

                    Return bReturn
                End Function

                ''' <summary>
                ''' Direct entries only, text ID.
                ''' </summary>
                Public Function isChildAmodule(ByVal sHexID As String) As Boolean
                    Return isChildAmodule(sHexID, False)
                End Function

                ''' <summary>
                ''' Text ID converted inside getChildType.
                ''' </summary>
                Public Function isChildAmodule(ByVal sHexID As String, ByVal bUseSubFolder As Boolean) As Boolean
                    Dim bReturn As Boolean = False

                    If getChildType(sHexID, bUseSubFolder) = classFolderInHierarchy.enumFolderInHierarchyType.fihtModule Then
                        bReturn = True
                    End If

                    Return bReturn
                End Function

                ''' <summary>
                ''' Direct entries only.
                ''' </summary>
                Public Function isChildAfolder(ByVal iDecID As Integer) As Boolean
                    Return isChildAfolder(iDecID, False)
                End Function

                ''' <summary>
                ''' True only when the first match found is a child folder.
                ''' </summary>
                Public Function isChildAfolder(ByVal iDecID As Integer, ByVal bUseSubFolder As Boolean) As Boolean
                    Dim bReturn As Boolean = False

                    If getChildType(iDecID, bUseSubFolder) = classFolderInHierarchy.enumFolderInHierarchyType.fihtFolder Then
                        bReturn = True
                    End If

                    Return bReturn
                End Function

                ''' <summary>
                ''' Direct entries only, text ID.
                ''' </summary>
                Public Function isChildAfolder(ByVal sHexID As String) As Boolean
                    Return isChildAfolder(sHexID, False)
                End Function

                ''' <summary>
                ''' Text ID converted inside getChildType.
                ''' </summary>
                Public Function isChildAfolder(ByVal sHexID As String, ByVal bUseSubFolder As Boolean) As Boolean
                    Dim bReturn As Boolean = False

                    If getChildType(sHexID, bUseSubFolder) = classFolderInHierarchy.enumFolderInHierarchyType.fihtFolder Then
                        bReturn = True
                    End If

                    Return bReturn
                End Function

                ''' <summary>
                ''' Direct entries only.
                ''' </summary>
                Public Function getSubFolder(ByVal iDecID As Integer) As classFolderInHierarchy
                    Return getSubFolder(iDecID, False)
                End Function

                ''' <summary>
                ''' Stops the direct scan at the first entry with the ID even if that entry is not a
                ''' folder. With link 5 listed before folder 5, the direct scan returns nothing, and
                ''' the depth-first search that follows under bUseSubFolder looks for 5 inside the
                ''' child folders, not at folder 5 itself. Returns the stored folder object, not a
                ''' copy.
                ''' </summary>
                Public Function getSubFolder(ByVal iDecID As Integer, ByVal bUseSubFolder As Boolean) As classFolderInHierarchy
                    Dim objReturn As classFolderInHierarchy = Nothing

                    If Not objFolderContent Is Nothing Then
                        Dim i As Integer

                        For i = 1 To objFolderContent.Length
                            If objFolderContent(i - 1).getDecID() = iDecID Then
                                If Not objFolderContent(i - 1).getEntryType() = classFolderInHierarchy.enumFolderInHierarchyType.fihtFolder Then
                                    Exit For
                                End If

                                objReturn = objFolderContent(i - 1).objSubFolder

                                Exit For
                            End If
                        Next

                        If objReturn Is Nothing Then
                            If bUseSubFolder = True Then
                                For i = 1 To objFolderContent.Length
                                    ' Is the object a folder?
                                    If objFolderContent(i - 1).getEntryType() = classFolderInHierarchy.enumFolderInHierarchyType.fihtFolder Then
                                        objReturn = objFolderContent(i - 1).objSubFolder.getSubFolder(iDecID, True)

                                        If Not objReturn Is Nothing Then Exit For
                                    End If
                                Next
                            End If
                        End If
                    End If

                    Return objReturn
                End Function

                ''' <summary>
                ''' Direct entries only, text ID.
                ''' </summary>
                Public Function getSubFolder(ByVal sHexID As String) As classFolderInHierarchy
                    Return getSubFolder(sHexID, False)
                End Function

                ''' <summary>
                ''' Converts the text ID with classMath once, then searches with the number.
                ''' </summary>
                Public Function getSubFolder(ByVal sHexID As String, ByVal bUseSubFolder As Boolean) As classFolderInHierarchy
                    Dim objReturn As classFolderInHierarchy = Nothing

                    If Not objFolderContent Is Nothing Then
                        Dim i, iDecID As Integer

                        iDecID = classMath.convertHexIDtoDecIDwithChar(sHexID)

                        For i = 1 To objFolderContent.Length
                            If objFolderContent(i - 1).getDecID() = iDecID Then
                                If Not objFolderContent(i - 1).getEntryType() = classFolderInHierarchy.enumFolderInHierarchyType.fihtFolder Then
                                    Exit For
                                End If

                                objReturn = objFolderContent(i - 1).objSubFolder

                                Exit For
                            End If
                        Next

                        If objReturn Is Nothing Then
                            If bUseSubFolder = True Then
                                For i = 1 To objFolderContent.Length
                                    ' Is the object a folder?
                                    If objFolderContent(i - 1).getEntryType() = classFolderInHierarchy.enumFolderInHierarchyType.fihtFolder Then
                                        objReturn = objFolderContent(i - 1).objSubFolder.getSubFolder(iDecID, True)

                                        If Not objReturn Is Nothing Then Exit For
                                    End If
                                Next
                            End If
                        End If
                    End If

                    Return objReturn
                End Function

                ''' <summary>
                ''' Direct entries only.
                ''' </summary>
                Public Function setSubFolder(ByVal iDecID As Integer, ByVal objFolder As classFolderInHierarchy) As Boolean
                    Return setSubFolder(iDecID, False, objFolder)
                End Function

                ''' <summary>
                ''' Replaces the child folder of the first matching direct folder entry, or of one
                ''' found depth first, and returns whether anything was replaced. The new folder's
                ''' parent ID is left as it is, unlike addSubfolderToContent. Passing Nothing
                ''' empties the entry, which getEntryType then reports as fihtUnknown.
                ''' </summary>
                Public Function setSubFolder(ByVal iDecID As Integer, ByVal bUseSubFolder As Boolean, ByVal objFolder As classFolderInHierarchy) As Boolean
                    Dim bReturn As Boolean = False

                    If Not objFolderContent Is Nothing Then
                        Dim i As Integer

                        For i = 1 To objFolderContent.Length
                            If objFolderContent(i - 1).getDecID() = iDecID Then
                                If Not objFolderContent(i - 1).getEntryType() = classFolderInHierarchy.enumFolderInHierarchyType.fihtFolder Then
                                    Exit For
                                End If

                                objFolderContent(i - 1).objSubFolder = objFolder
                                bReturn = True

                                Exit For
                            End If
                        Next

                        If Not bReturn = True Then
                            If bUseSubFolder = True Then
                                For i = 1 To objFolderContent.Length
                                    ' Is the object a folder?
                                    If objFolderContent(i - 1).getEntryType() = classFolderInHierarchy.enumFolderInHierarchyType.fihtFolder Then
                                        bReturn = objFolderContent(i - 1).objSubFolder.setSubFolder(iDecID, True, objFolder)

                                        If bReturn = True Then Exit For
                                    End If
                                Next
                            End If
                        End If
                    End If

                    Return bReturn
                End Function

                ''' <summary>
                ''' Direct entries only, text ID.
                ''' </summary>
                Public Function setSubFolder(ByVal sHexID As String, ByVal objFolder As classFolderInHierarchy) As Boolean
                    Return setSubFolder(sHexID, False, objFolder)
                End Function

                ''' <summary>
                ''' Converts the text ID with classMath once, then searches with the number.
                ''' </summary>
                Public Function setSubFolder(ByVal sHexID As String, ByVal bUseSubFolder As Boolean, ByVal objFolder As classFolderInHierarchy) As Boolean
                    Dim bReturn As Boolean = False

                    If Not objFolderContent Is Nothing Then
                        Dim i, iDecID As Integer

                        iDecID = classMath.convertHexIDtoDecIDwithChar(sHexID)

                        For i = 1 To objFolderContent.Length
                            If objFolderContent(i - 1).getDecID() = iDecID Then
                                If Not objFolderContent(i - 1).getEntryType() = classFolderInHierarchy.enumFolderInHierarchyType.fihtFolder Then
                                    Exit For
                                End If

                                objFolderContent(i - 1).objSubFolder = objFolder
                                bReturn = True

                                Exit For
                            End If
                        Next

                        If Not bReturn = True Then
                            If bUseSubFolder = True Then
                                For i = 1 To objFolderContent.Length
                                    ' Is the object a folder?
                                    If objFolderContent(i - 1).getEntryType() = classFolderInHierarchy.enumFolderInHierarchyType.fihtFolder Then
                                        bReturn = objFolderContent(i - 1).objSubFolder.setSubFolder(iDecID, True, objFolder)

                                        If bReturn = True Then Exit For
                                    End If
                                Next
                            End If
                        End If
                    End If

                    Return bReturn
                End Function

                ''' <summary>
                ''' Direct entries only.
                ''' </summary>
                Public Function existsChild(ByVal iDecID As Integer) As Boolean
                    Return existsChild(iDecID, False)
                End Function

                ''' <summary>
                ''' Checks all of this folder's direct child IDs without stopping at the first hit;
                ''' if none matched and bUseSubFolder is True, it asks each child folder in turn.
                ''' Direct child IDs include child folders' own IDs, so a folder counts as a child
                ''' of its parent.
                ''' </summary>
                Public Function existsChild(ByVal iDecID As Integer, ByVal bUseSubFolder As Boolean) As Boolean
                    Dim bReturn As Boolean = False
                    Dim arriChildIDs() As Integer = Me.getDecChildIDs()
                    Dim i As Byte

                    If Not arriChildIDs Is Nothing Then
                        For i = 1 To arriChildIDs.Length
                            If arriChildIDs(i - 1) = iDecID Then
                                bReturn = True
                            End If
                        Next
                    End If

                    ' Search in the subfolder ?
                    If bReturn = False And bUseSubFolder = True Then
                        ' Child folders are visited in content order, and the search stops at the
                        ' first one that reports the ID.
                        If Not objFolderContent Is Nothing Then
                            ' Search in the subfolder
                            For i = 1 To objFolderContent.Length
                                If objFolderContent(i - 1).getEntryType() = classFolderInHierarchy.enumFolderInHierarchyType.fihtFolder Then
                                    bReturn = objFolderContent(i - 1).objSubFolder.existsChild(iDecID, bUseSubFolder)

                                    If bReturn = True Then
                                        Exit For
                                    End If

                                End If
                            Next
                        End If
                    End If

                    Return bReturn
                End Function

                ''' <summary>
                ''' Direct entries only, text ID.
                ''' </summary>
                Public Function existsChild(ByVal sHexID As String) As Boolean
                    Return existsChild(sHexID, False)
                End Function

                ''' <summary>
                ''' Compares the given text with each child's getHexID as text, with no conversion,
                ''' so it matches only IDs written the way classMath formats them. Option Compare
                ''' Text makes the comparison ignore letter case.
                ''' </summary>
                Public Function existsChild(ByVal sHexID As String, ByVal bUseSubFolder As Boolean) As Boolean
                    Dim bReturn As Boolean = False
                    Dim arrstrChildIDs() As String = Me.getHexChildIDs()
                    Dim i As Byte

                    If Not arrstrChildIDs Is Nothing Then
                        For i = 1 To arrstrChildIDs.Length
                            If arrstrChildIDs(i - 1) = sHexID Then
                                bReturn = True
                            End If
                        Next
                    End If

                    ' Search in the subfolder ?
                    If bReturn = False And bUseSubFolder = True Then
                        If Not objFolderContent Is Nothing Then
                            ' Search in the subfolder
                            For i = 1 To objFolderContent.Length
                                If objFolderContent(i - 1).getEntryType() = classFolderInHierarchy.enumFolderInHierarchyType.fihtFolder Then
                                    bReturn = objFolderContent(i - 1).objSubFolder.existsChild(sHexID, bUseSubFolder)

                                    If bReturn = True Then Exit For
                                End If
                            Next
                        End If
                    End If

                    Return bReturn
                End Function

#Region "XML data"

                ''' <summary>Serializes the object to a XML data string</summary>
                Public Function serializeToXMLstring() As String
                    ' Serializes only this folder and its tree, with the folder as the root
                    ' element, through an ASCII writer into a memory stream, and decodes the bytes
                    ' as UTF-8. A serialization exception is caught and ignored.
                    Dim objXmlSerializer As XmlSerializer = Nothing
                    Dim objXmlNameSpace As XmlSerializerNamespaces = Nothing
                    Dim objMemoryStream As MemoryStream = Nothing
                    Dim objXmlTextWriter As XmlTextWriter = Nothing
                    Dim sReturn As String

                    ' Create the serializer instance
                    objXmlSerializer = New XmlSerializer(GetType(classFolderInHierarchy))

                    ' Provide a name based XmlSerializerNamespaces to the
                    ' serializer instance.
                    objXmlNameSpace = New XmlSerializerNamespaces()
                    objXmlNameSpace.Add("xsi", "http://www.w3.org/2001/XMLSchema-instance")
                    objXmlNameSpace.Add("xsd", "http://www.w3.org/2001/XMLSchema")
                    objXmlNameSpace.Add("raoTD", constNamespaceTransferData)

                    ' Create the memory stream instance
                    objMemoryStream = New MemoryStream()

                    ' Create the XmlTextWriter instance
                    objXmlTextWriter = New XmlTextWriter(objMemoryStream, Encoding.ASCII)
                    ' No indentation, so the folder is written without line breaks between
                    ' elements.
                    objXmlTextWriter.Formatting = Formatting.None

                    Try
                        ' Serialize the folder content, the
                        ' serializer will use the XmlTextWriter.
                        objXmlSerializer.Serialize(objXmlTextWriter, Me, objXmlNameSpace)
                    Catch ex As Exception
                    End Try

                    ' Don't forget to flush the serialized content to 
                    ' its store, once serialization has occurred.
                    objMemoryStream.Flush()
                    objMemoryStream.Seek(2, SeekOrigin.Begin)

                    ' Convert the written part of the memory stream to a string
                    sReturn = Encoding.UTF8.GetString(objMemoryStream.ToArray())

                    Return sReturn
                End Function

                ''' <summary>Serializes the object to a specific XML file</summary>
                Public Function serializeToXMLfile(ByVal sBasePath As String, _
                                                   ByVal sFilename As String) As Boolean
                    ' Same joining of base path and file name as the transfer container; a Nothing
                    ' file name returns False.
                    Dim bIsSaved As Boolean = False

                    ' Normalize the files path
                    If sBasePath Is Nothing Then sBasePath = classAssemblyAttributeInfo.getAppPath(Nothing)

                    If Not sFilename Is Nothing Then
                        ' Create the storage
                        bIsSaved = _
                            serializeToXMLfile( _
                                classPath.normalizePathInWindowsStyle(sBasePath, True) + sFilename)
                    End If

                    ' Give back the success state
                    Return bIsSaved
                End Function

                ''' <summary>Serializes the object to a specific XML file</summary>
                Public Function serializeToXMLfile(ByVal sFileposition As String) As Boolean
                    ' Same file-writing steps as classTransferData.serializeToXMLfile, with this
                    ' folder as the root object; an unopenable path throws to the caller.
                    Dim bIsSaved As Boolean = False
                    Dim objXmlSerializer As XmlSerializer = Nothing
                    Dim objXmlNameSpace As XmlSerializerNamespaces = Nothing
                    Dim objXmlTextWriter As XmlTextWriter = Nothing

                    ' Create the serializer instance
                    objXmlSerializer = New XmlSerializer(GetType(classFolderInHierarchy))

                    ' Provide a name based XmlSerializerNamespaces to the
                    ' serializer instance.
                    objXmlNameSpace = New XmlSerializerNamespaces()
                    objXmlNameSpace.Add("xsi", "http://www.w3.org/2001/XMLSchema-instance")
                    objXmlNameSpace.Add("xsd", "http://www.w3.org/2001/XMLSchema")
                    objXmlNameSpace.Add("raoTD", constNamespaceTransferData)

                    ' Create the xml writer
                    objXmlTextWriter = New XmlTextWriter(sFileposition, Encoding.UTF8)
                    objXmlTextWriter.Formatting = Formatting.Indented
                    objXmlTextWriter.IndentChar = CChar(" ")
                    objXmlTextWriter.Indentation = 1

                    Try
                        ' Serialize the folder content, the
                        ' serializer will use the XmlTextWriter.
                        objXmlSerializer.Serialize(objXmlTextWriter, Me, objXmlNameSpace)

                        ' Close the filestream
                        objXmlTextWriter.Close()

                        ' Finally collect the informations
                        bIsSaved = True
                    Catch ex As Exception
                    End Try

                    ' Give back the success state
                    Return bIsSaved
                End Function

                ''' <summary>Deserializes the object from a specific XML string</summary>
                Public Function deserializeFromXMLstring(ByVal sSerializedObject As String) As Boolean
                    ' Resets every stored value, with the active flag set to False instead of the
                    ' constructors' True, so a failed parse leaves an inactive folder without ID
                    ' or label. The text is encoded as ASCII, so characters outside ASCII arrive
                    ' as question marks. Nothing throws before the Try. On success the parsed
                    ' folder's fields are copied in and its content array is taken over as it is.
                    Dim bIsLoaded As Boolean = False

                    ' Set the values to the default settings
                    iSaveID = -1
                    iSaveParentID = -1
                    sSaveLabel = Nothing
                    sSaveAlternativeText = Nothing
                    iSaveSymbolID = -1
                    objFolderContent = Nothing
                    bSaveActive = False

                    Dim objTransferData As classFolderInHierarchy
                    Dim objXmlSerializer As XmlSerializer = Nothing
                    Dim objMemoryStream As MemoryStream = Nothing
                    Dim sCodingBase As Encoding
                    Dim arrbContent() As Byte

                    ' Create the serializer instance
                    objXmlSerializer = New XmlSerializer(GetType(classFolderInHierarchy))

                    ' Create the memory stream instance
                    objMemoryStream = New MemoryStream()

                    ' Write the ASCII encoded string inside the memory stream
                    sCodingBase = Encoding.ASCII
                    arrbContent = sCodingBase.GetBytes(sSerializedObject)
                    objMemoryStream.Write(arrbContent, 0, arrbContent.Length)

                    ' Start right at the beginning of the stream
                    objMemoryStream.Seek(0, SeekOrigin.Begin)

                    ' Read the clients sended information
                    Try
                        ' Read the memory content. If this content is not valid, the
                        ' output is Nothing.
                        objTransferData = CType(objXmlSerializer.Deserialize(objMemoryStream), classFolderInHierarchy)

                        If Not objTransferData Is Nothing Then
                            ' Collect the information's and return them to the caller
                            iSaveID = objTransferData.iSaveID
                            iSaveParentID = objTransferData.iSaveParentID
                            sSaveLabel = objTransferData.sSaveLabel
                            sSaveAlternativeText = objTransferData.sSaveAlternativeText
                            iSaveSymbolID = objTransferData.iSaveSymbolID
                            objFolderContent = objTransferData.objFolderContent
                            bSaveActive = objTransferData.bSaveActive

                            bIsLoaded = True
                        End If
                    Catch ex As Exception
                        ' Return the default settings
                    End Try

                    ' Give back the success state
                    Return bIsLoaded
                End Function

                ''' <summary>Deserializes the object from a specific XML file</summary>
                Public Function deserializeFromXMLfile(ByVal sBasePath As String, _
                                                       ByVal sFilename As String) As Boolean
                    ' Same path handling as the string-joining overloads elsewhere; a Nothing file
                    ' name returns False without resetting this folder.
                    Dim bIsLoaded As Boolean = False

                    ' Normalize the files path
                    If sBasePath Is Nothing Then sBasePath = classAssemblyAttributeInfo.getAppPath(Nothing)

                    If Not sFilename Is Nothing Then
                        bIsLoaded = _
                            deserializeFromXMLfile( _
                                classPath.normalizePathInWindowsStyle(sBasePath, True) + sFilename)
                    End If

                    ' Give back the success state
                    Return bIsLoaded
                End Function

                ''' <summary>Deserializes the object from a specific XML file</summary>
                Public Function deserializeFromXMLfile(ByVal sFileposition As String) As Boolean
                    ' Same reset-then-copy steps as deserializeFromXMLstring, reading from a file
                    ' instead of ASCII text.
                    Dim bIsLoaded As Boolean = False
                    Dim objTransferData As classFolderInHierarchy
                    Dim objXmlSerializer As XmlSerializer = Nothing
                    Dim objTextReader As XmlTextReader = Nothing

                    ' Set the values to the default settings
                    iSaveID = -1
                    iSaveParentID = -1
                    sSaveLabel = Nothing
                    sSaveAlternativeText = Nothing
                    iSaveSymbolID = -1
                    objFolderContent = Nothing
                    bSaveActive = False

                    ' Create the serializer instance
                    objXmlSerializer = New XmlSerializer(GetType(classFolderInHierarchy))

                    ' Create the XmlTextReader instance
                    objTextReader = New XmlTextReader(sFileposition)
                    ' With XmlResolver set to Nothing, the reader does not fetch external
                    ' resources named in the file.
                    objTextReader.XmlResolver = Nothing

                    ' Read the clients sended information
                    Try
                        ' Read the text file. If the file is not valid, the
                        ' output is nothing.
                        objTransferData = CType(objXmlSerializer.Deserialize(objTextReader), classFolderInHierarchy)

                        If Not objTransferData Is Nothing Then
                            ' Collect the information's and return them to the caller
                            iSaveID = objTransferData.iSaveID
                            iSaveParentID = objTransferData.iSaveParentID
                            sSaveLabel = objTransferData.sSaveLabel
                            sSaveAlternativeText = objTransferData.sSaveAlternativeText
                            iSaveSymbolID = objTransferData.iSaveSymbolID
                            objFolderContent = objTransferData.objFolderContent
                            bSaveActive = objTransferData.bSaveActive

                            bIsLoaded = True
                        End If
                    Catch ex As Exception
                        ' Return the default settings
                    End Try
                    ' Runs after both a successful parse and a caught failure, so the reader is
                    ' closed in either case.
                    objTextReader.Close()

                    ' Give back the success state
                    Return bIsLoaded
                End Function

#End Region

#End Region

            End Class

#End Region

#Region "classMyPictureList"

            ''' <summary>The picture list inside the transfer data namespace</summary>
            Public Class classMyPictureList
                Inherits classPictureList

                ''' <summary>
                ''' Supplies the parameterless constructor that XmlSerializer needs and passes the
                ''' base class the same namespace text that constNamespaceTransferData holds.
                ''' </summary>
                Public Sub New()
                    MyBase.New("urn:daldatro_TransferData")
                End Sub

            End Class

#End Region

        End Class

#End Region

    End Class

End Namespace
