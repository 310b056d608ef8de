' Lays out queued text blocks onto printed pages from a PrintPage event. Callers queue blocks with
' addTextblock, then call printTextBlock repeatedly inside each PrintPage handler while it returns
' False. A True result ends the page, and HasMorePages on the event args tells whether another
' page follows. Between calls and across pages the instance keeps the block index, whether that
' block is half printed, its remaining text and the vertical pen position. Nothing resets the
' index or page number, so an instance prints its queue once. beginNewPage draws the frame, title,
' timestamp and page number each time a page starts.
Option Compare Text

Imports System
Imports System.Drawing
Imports System.Drawing.Graphics
Imports System.Drawing.Printing
Imports System.Text
Imports Microsoft.VisualBasic

Namespace library.printing

    Public Class classPrintDocument

        ''' <summary>
        ''' Gap in page units between the margin lines and the body text: kept below the top line
        ''' and kept free above the bottom line.
        ''' </summary>
        Private ushSpaceBetweenBorderAndText As UInt16 = 20
        ''' <summary>
        ''' Gap between the frame lines and the header and footer text drawn outside them.
        ''' </summary>
        Private ushSpaceBetweenLineAndText As UInt16 = 2
        ''' <summary>
        ''' Subtracted from the page width when deciding where a line wraps. With a page 850 wide
        ''' and block margins of 50 and 50, a line breaks once it measures more than 500.
        ''' </summary>
        Private ushThreshold As UInt16 = 250

        Private objBaseFont As Font
        Private sTitle As String

        ''' <summary>
        ''' Blocks in the order they were added; ushCurrentIDofTextblock indexes the one being
        ''' printed and only grows.
        ''' </summary>
        Private arrobjTextBlocks() As structTextBlock
        Private ushCurrentIDofTextblock As UInt16
        ''' <summary>
        ''' True while a block has started but text remains for a later page; it makes the next
        ''' printTextBlock call start a new page.
        ''' </summary>
        Private bCurrentTextblockInProcess As Boolean
        Private bCurrentTextblockEmpty As Boolean

        ''' <summary>
        ''' The part of the current block not yet drawn; characters are removed from its front as
        ''' they are placed on lines.
        ''' </summary>
        Private objTextToPrint As StringBuilder
        Private sglX As Single
        ''' <summary>
        ''' sglX is the left edge of the current block's lines. sglY is the top of the next line and
        ''' carries over from block to block on a page.
        ''' </summary>
        Private sglY As Single

        ''' <summary>
        ''' Zero until the first page is begun, which is how printTextBlock knows to draw the first
        ''' page's frame.
        ''' </summary>
        Private iPageNumber As Integer

        Public Sub New(ByVal sTitle As String, ByVal objBaseFont As Font)

            Me.sTitle = sTitle
            Me.objBaseFont = objBaseFont

            Me.arrobjTextBlocks = Nothing
            Me.ushCurrentIDofTextblock = 0
            Me.bCurrentTextblockInProcess = False

            Me.bCurrentTextblockEmpty = True

            Me.sglX = 0
            Me.sglY = 0

            Me.iPageNumber = 0

        End Sub

        Public Sub addTextblock(ByVal sText As String, ByVal objFont As Font,
                                ByVal iMarginTop As Integer, ByVal iMarginBottom As Integer,
                                ByVal iMarginLeft As Integer, ByVal iMarginRight As Integer)

            'Anmeldung: Textblock

            Dim i As Integer
            Dim objTextblock As New structTextBlock

            objTextblock.sText = sText
            objTextblock.objFont = objFont
            objTextblock.iMarginTop = iMarginTop
            objTextblock.iMarginBottom = iMarginBottom
            objTextblock.iMarginLeft = iMarginLeft
            objTextblock.iMarginRight = iMarginRight

            'Array erweitern
            i = -1

            If arrobjTextBlocks Is Nothing Then

                i = 0
                ReDim arrobjTextBlocks(i)

            Else

                ' Grows the array by one slot per call, copying it with ReDim Preserve. Once it
                ' holds 65536 blocks, the most the UInt16 index can reach, i stays -1 and the
                ' block is dropped without notice.
                If arrobjTextBlocks.Length <= 65535 Then

                    i = arrobjTextBlocks.Length

                    ReDim Preserve arrobjTextBlocks(i)

                End If

            End If

            'Fehlerfall: Array Obergrenze überschritten?

            If i >= 0 Then

                arrobjTextBlocks(i) = objTextblock

            End If

        End Sub

        '=========================================================================
        '================================= Anfang: Properties ====================
        '=========================================================================

        Public Property SpaceBetweenBorderAndText() As UInt16
            Get
                Return ushSpaceBetweenBorderAndText
            End Get
            Set(ByVal ushValue As UInt16)
                ushSpaceBetweenBorderAndText = ushValue
            End Set
        End Property

        Public Property SpaceBetweenLineAndText() As UInt16
            Get
                Return ushSpaceBetweenLineAndText
            End Get
            Set(ByVal ushValue As UInt16)
                ushSpaceBetweenLineAndText = ushValue
            End Set
        End Property

        Public Property Threshold() As UInt16
            Get
                Return ushThreshold
            End Get
            Set(ByVal ushValue As UInt16)
                ushThreshold = ushValue
            End Set
        End Property

        Public ReadOnly Property CurrentIDofTextblock() As UInt16
            Get
                Return ushCurrentIDofTextblock
            End Get
        End Property

        Public ReadOnly Property CurrentTextblockInProcess() As Boolean
            Get
                Return bCurrentTextblockInProcess
            End Get
        End Property

        Public ReadOnly Property CurrentTextblockEmpty() As Boolean
            Get
                Return bCurrentTextblockEmpty
            End Get
        End Property

        '=========================================================================
        '================================= Publics ===============================
        '=========================================================================


        Public Function printTextBlock(ByRef objE As PrintPageEventArgs) As Boolean

            Dim bPageEnd As Boolean = False

            Dim bMoreTextblocks As Boolean

            'Start-Abfrage
            If Me.iPageNumber = 0 Or Me.bCurrentTextblockInProcess = True Then

                ' Runs on the very first call and whenever the previous call left a block
                ' unfinished; otherwise the next block continues below the previous one on the
                ' same page.
                Me.beginNewPage(objE)

            End If

            bCurrentTextblockEmpty = True

            Dim sText As String
            Dim objTextblock As structTextBlock
            Dim sglTextheight As Single

            Dim objTextToPrintCurrently As System.Text.StringBuilder
            Dim bLoopBreak As Boolean
            Dim sTextCurrentlyPrinting As String
            Dim sStringPreCheck As String

            'nächste nichtleeren Textblock suchen

            objTextblock = New structTextBlock

            If Not Me.arrobjTextBlocks Is Nothing Then

                ' Any index inside the array counts as found. Once the index has passed the last
                ' block, it is raised once more and the loop ends with bCurrentTextblockEmpty
                ' still True, so this call returns True as page end. With three blocks and index
                ' 3, the index becomes 4. If no block was ever added, the flag stays True.
                Do

                    Me.bCurrentTextblockEmpty = True
                    objTextblock = New structTextBlock

                    If Not Me.arrobjTextBlocks Is Nothing AndAlso Me.arrobjTextBlocks.Length > Me.ushCurrentIDofTextblock Then

                        Me.bCurrentTextblockEmpty = False
                        objTextblock = Me.arrobjTextBlocks(Me.ushCurrentIDofTextblock)

                    End If

                    If Me.bCurrentTextblockEmpty = True Then

                        If Me.ushCurrentIDofTextblock < UInt16.MaxValue Then Me.ushCurrentIDofTextblock += 1

                    End If

                Loop Until Me.bCurrentTextblockEmpty = False Or
                            Me.ushCurrentIDofTextblock = UInt16.MaxValue Or
                             Me.ushCurrentIDofTextblock >= Me.arrobjTextBlocks.Length

            End If


            'ggf. Initialisation

            If Me.bCurrentTextblockEmpty = False Then

                If Me.bCurrentTextblockInProcess = False Then

                    ' The trailing space makes the last character a break character, so the final
                    ' word is measured and captured in sTextCurrentlyPrinting before the text runs
                    ' out. Line endings become a single LF, which the loop below treats as a
                    ' forced line break.
                    sText = objTextblock.sText & " "

                    sText = sText.Replace(vbCrLf, vbLf)
                    sText = sText.Replace(vbCr, "")

                    Me.objTextToPrint = New StringBuilder(sText)

                    Me.sglX = objE.MarginBounds.Left + objTextblock.iMarginLeft

                    ' The top margin is added only when a block starts, not when it resumes on a
                    ' new page.
                    Me.sglY += objTextblock.iMarginTop

                Else

                    If Me.objTextToPrint Is Nothing Then

                        ' Raises error 9001 rather than continuing a block that has no remaining
                        ' text.
                        Err.Raise(9001, "Me.objTextToPrint", "Objekt ist undefiniert")

                    End If

                End If

                bMoreTextblocks = False

                objTextToPrintCurrently = New StringBuilder
                ' Line height comes from the block's own font, not the base font.
                sglTextheight = objTextblock.objFont.GetHeight(objE.Graphics)

                ' A new block without room for its first line on this page starts on the next page
                If Me.bCurrentTextblockInProcess = False AndAlso Me.sglY + sglTextheight > objE.MarginBounds.Bottom - ushSpaceBetweenBorderAndText Then
                    Me.bCurrentTextblockInProcess = True
                    objE.HasMorePages = True
                    Return True
                End If

                'Beim Aufruf der Funktion wird für den Textblock immer mindestens eine Zeile ausgegeben
                Me.bCurrentTextblockInProcess = True

                ' Moves characters one at a time from the remaining text onto the current line.
                ' After each space, slash or backslash the line is measured. A line wider than the
                ' page width minus the block's margins and Threshold is drawn including the word
                ' that crossed the limit. A run without any break character is never split.
                Do

                    bLoopBreak = False

                    ' Snapshot taken before this step's character, so a line ended by an LF is
                    ' drawn without the LF.
                    sTextCurrentlyPrinting = objTextToPrintCurrently.ToString

                    If Me.objTextToPrint.Length >= 1 Then

                        sStringPreCheck = Me.objTextToPrint.Chars(0)

                        If sStringPreCheck = vbLf Then

                            bLoopBreak = True
                            Me.objTextToPrint = Me.objTextToPrint.Remove(0, 1)

                        End If

                    End If


                    If Me.objTextToPrint.Length > 1 Then

                        sStringPreCheck = Me.objTextToPrint.Chars(0) & Me.objTextToPrint.Chars(1)

                        If sStringPreCheck = vbCrLf Then

                            bLoopBreak = True
                            Me.objTextToPrint = Me.objTextToPrint.Remove(0, 2)

                        End If

                    End If

                    If bLoopBreak = False Then

                        If Me.objTextToPrint.Length > 0 Then

                            objTextToPrintCurrently.Append(Me.objTextToPrint.Chars(0))
                            Me.objTextToPrint = Me.objTextToPrint.Remove(0, 1)

                            sStringPreCheck = " /\"

                            If sStringPreCheck.IndexOf(objTextToPrintCurrently.Chars(objTextToPrintCurrently.Length - 1)) >= 0 Then

                                sTextCurrentlyPrinting = objTextToPrintCurrently.ToString

                                If objE.Graphics.MeasureString(sTextCurrentlyPrinting, objTextblock.objFont).Width >
                                    objE.PageBounds.Width - objTextblock.iMarginLeft - objTextblock.iMarginRight - Me.ushThreshold Then

                                    bLoopBreak = True

                                End If

                            End If

                        End If

                    End If

                    ' Running out of text forces the last partial line out; because of the
                    ' trailing space, it already holds the final word.
                    If Me.objTextToPrint.Length <= 0 Then

                        bLoopBreak = True

                    End If

                    If bLoopBreak = True Then

                        objE.Graphics.DrawString(sTextCurrentlyPrinting, objTextblock.objFont, Brushes.Black, Me.sglX, Me.sglY)

                        Me.sglY += sglTextheight
                        objTextToPrintCurrently = New StringBuilder

                    End If

                    ' Checks whether one more line of this font still fits above the bottom margin
                    ' line less the border gap; if not, drawing stops for this call.
                    If Me.sglY + sglTextheight > objE.MarginBounds.Bottom - ushSpaceBetweenBorderAndText Then

                        bMoreTextblocks = True

                        If Me.objTextToPrint.Length > 0 Then

                            ' HasMorePages is touched only when the page fills. A block that ends
                            ' exactly there reports no more pages; a following block then finds
                            ' no room for its first line and asks for the next page.
                            objE.HasMorePages = True

                        Else

                            objE.HasMorePages = False

                        End If
                    End If


                Loop Until Me.objTextToPrint.Length <= 0 Or bMoreTextblocks = True

                ' A finished block adds its bottom margin and moves to the next index. An
                ' unfinished one keeps bCurrentTextblockInProcess True, so the next call opens a
                ' new page and resumes from the remaining text.
                If Me.objTextToPrint.Length = 0 Then

                    Me.sglY += objTextblock.iMarginBottom

                    Me.ushCurrentIDofTextblock += 1
                    Me.bCurrentTextblockInProcess = False

                Else

                    bPageEnd = True

                End If

            Else

                bPageEnd = True

            End If

            ' True tells the caller to stop for this page: the page filled, no block remained, or
            ' the next block did not fit.
            Return bPageEnd

        End Function

        Public Sub beginNewPage(ByRef objE As PrintPageEventArgs)

            Dim sText As String
            Dim sglTextheight As Single

            ' Every call counts a page, so calling this directly also advances the number printed
            ' on later pages. Body text then starts SpaceBetweenBorderAndText below the top margin
            ' line.
            iPageNumber += 1

            'Grunddaten ermitteln
            Me.sglY = objE.MarginBounds.Top + ushSpaceBetweenBorderAndText

            sglTextheight = Me.objBaseFont.GetHeight(objE.Graphics)

            'Rahmen zeichnen
            objE.Graphics.DrawLine(Pens.Black, objE.MarginBounds.Left, objE.MarginBounds.Top, objE.MarginBounds.Right, objE.MarginBounds.Top)

            If Not Me.sTitle Is Nothing Then

                ' The title sits above the top line, raised by one base-font line height plus
                ' SpaceBetweenLineAndText.
                objE.Graphics.DrawString(Me.sTitle, Me.objBaseFont, Brushes.Black, CSng(objE.MarginBounds.Left), CSng(objE.MarginBounds.Top - sglTextheight - ushSpaceBetweenLineAndText))

            End If

            ' Date and time are read as each page begins, so pages can show different times. The
            ' text is right-aligned by subtracting its measured width.
            sText = Now.ToShortDateString & " " & Now.ToLongTimeString
            objE.Graphics.DrawString(sText, Me.objBaseFont, Brushes.Black, CSng(objE.MarginBounds.Right - objE.Graphics.MeasureString(sText, Me.objBaseFont).Width + 3), CSng(objE.MarginBounds.Top - sglTextheight - ushSpaceBetweenLineAndText))

            objE.Graphics.DrawLine(Pens.Black, objE.MarginBounds.Left, objE.MarginBounds.Bottom, objE.MarginBounds.Right, objE.MarginBounds.Bottom)

            sText = "Seite " & iPageNumber
            ' The page label goes below the bottom line, right-aligned like the timestamp.
            objE.Graphics.DrawString(sText, Me.objBaseFont, Brushes.Black, CSng(objE.MarginBounds.Right - objE.Graphics.MeasureString(sText, Me.objBaseFont).Width + 3), CSng(objE.MarginBounds.Bottom + ushSpaceBetweenLineAndText))

        End Sub

        ''' <summary>
        ''' Settings for one block, with margins in page units. The top margin is added before the
        ''' block and the bottom margin after it. The left margin shifts X, and left plus right
        ''' narrow the wrap width.
        ''' </summary>
        Private Structure structTextBlock
            Public sText As String
            Public objFont As Font

            Public iMarginTop As Integer
            Public iMarginBottom As Integer
            Public iMarginLeft As Integer
            Public iMarginRight As Integer
        End Structure

    End Class

End Namespace
