Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Reflection

Public Class PrintingTests

    ''' <summary>Prints the document as the program does, into page images instead of a printer.</summary>
    Private Shared Function printToImages(objDocument As PrintDocument) As Bitmap()
        ' The preview controller renders each page into an image in memory, and the images are
        ' collected after Print returns.
        Dim objController As New PreviewPrintController()
        objDocument.PrintController = objController
        objDocument.Print()
        Return objController.GetPreviewPageInfo().Select(Function(p) CType(p.Image, Bitmap)).ToArray()
    End Function

    ''' <summary>A document class that the program keeps private, made as its print link makes it.</summary>
    Private Shared Function newDocument(sClass As String, ParamArray arrobjArguments() As Object) As PrintDocument
        ' Nested classes are named with '+'; True makes a wrong name throw instead of returning
        ' Nothing.
        Dim objType As Type = GetType(frmSetupDialog).Assembly.GetType(sClass, True)
        ' NonPublic is included so a non-public constructor is found; arrobjArguments must match
        ' its parameters.
        Dim objDocument As PrintDocument = CType(Activator.CreateInstance(objType, BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic, Nothing, arrobjArguments, Nothing), PrintDocument)
        Dim objHandler As MethodInfo = objType.GetMethod("doPagePrinting")
        ' doPagePrinting is bound to this instance as the PrintPage handler; without it nothing
        ' would be drawn on the pages.
        AddHandler objDocument.PrintPage, CType([Delegate].CreateDelegate(GetType(PrintPageEventHandler), objDocument, objHandler), PrintPageEventHandler)
        Return objDocument
    End Function

    Private Shared Function hasInk(objPage As Bitmap, iFromY As Integer) As Boolean
        ' Samples every second pixel in each direction from row iFromY down; any pixel darker than
        ' half brightness counts as ink.
        For y As Integer = iFromY To objPage.Height - 1 Step 2
            For x As Integer = 0 To objPage.Width - 1 Step 2
                If objPage.GetPixel(x, y).GetBrightness() < 0.5 Then Return True
            Next
        Next
        Return False
    End Function

    <Fact>
    Public Sub TheLicenceTextPrintsOverSeveralPages()
        Dim arrobjPages() As Bitmap = printToImages(newDocument("daldatro.tortefen.methodes.classMethodesPool+classLicenceTextDocument", "Lizenzvereinbarung zu ra-connect"))
        Assert.True(arrobjPages.Length > 1)
        ' Every page, not just the first, must carry ink below its top 150 rows.
        Assert.All(arrobjPages, Sub(p) Assert.True(hasInk(p, 150)))
    End Sub

    ''' <summary>Lines as one-line blocks, printed as the help page prints its blocks; lstiFirstBlocks gets the first block of each page.</summary>
    Private Shared Function blockDocument(arrsLines() As String, lstiFirstBlocks As List(Of Integer)) As PrintDocument
        Dim objFont As New Font("Arial", 10)
        Dim objPrint As New daldatro.library.printing.classPrintDocument("Zeilen", objFont)
        For Each sLine As String In arrsLines
            objPrint.addTextblock(sLine, objFont, 0, 0, 0, 0)
        Next
        Dim objDocument As New PrintDocument()
        AddHandler objDocument.PrintPage, Sub(sender As Object, e As PrintPageEventArgs)
                                              ' The block ID current at the start of a page is
                                              ' recorded as that page's first block; the handler
                                              ' then calls printTextBlock until it returns True.
                                              lstiFirstBlocks.Add(objPrint.CurrentIDofTextblock)
                                              Do Until objPrint.printTextBlock(e) = True
                                              Loop
                                          End Sub
        Return objDocument
    End Function

    <Fact>
    Public Sub ABlockThatMeetsTheEndOfAPageStartsWholeOnTheNext()
        ' 80 lines are more than one page holds, so a block reaches the end of the first page.
        Dim arrsLines() As String = Enumerable.Range(1, 80).Select(Function(i) "Zeile " & i).ToArray()
        Dim lstiFirstBlocks As New List(Of Integer)
        ' lstiFirstBlocks(1) is the first block of page two; below it serves as the number of
        ' lines to skip, which treats block IDs as zero-based line indexes.
        Dim objSecondPage As Bitmap = printToImages(blockDocument(arrsLines, lstiFirstBlocks))(1)
        ' the same lines from that block on, printed from a first page
        Dim objFirstPage As Bitmap = printToImages(blockDocument(arrsLines.Skip(lstiFirstBlocks(1)).ToArray(), New List(Of Integer)))(0)

        ' between the line below the header and the line above the footer both pages are alike
        For y As Integer = objFirstPage.Height \ 10 To objFirstPage.Height * 9 \ 10
            ' Every pixel of each row from a tenth to nine tenths of the page height is compared.
            For x As Integer = 0 To objFirstPage.Width - 1
                Assert.True(objFirstPage.GetPixel(x, y) = objSecondPage.GetPixel(x, y), "differs at " & x & "," & y)
            Next
        Next
    End Sub

    <Fact>
    Public Sub ThePortHelpPagePrintsOnOnePage()
        Using frmHelp As New frmHelpPageSimple(frmHelpPageSimple.enumHelpPageContents.hpcPortSelection)
            frmHelp.Show()
            ' The document class is built from the shown form, and the help page must fit on
            ' exactly one page with ink below the top 150 rows.
            Dim objPage As Bitmap = Assert.Single(printToImages(newDocument("daldatro.frmHelpPageSimple+classTextDocument", frmHelp)))
            Assert.True(hasInk(objPage, 150))
        End Using
    End Sub

End Class
