Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Reflection

Public Class PrintingTests

    ''' <summary>Prints the document as the program does, into page images instead of a printer.</summary>
    Private Shared Function printToImages(objDocument As PrintDocument) As Bitmap()
        Dim objController As New PreviewPrintController()
        objDocument.PrintController = objController
        objDocument.Print()
        Return objController.GetPreviewPageInfo().Select(Function(p) CType(p.Image, Bitmap)).ToArray()
    End Function

    ''' <summary>A document class that the program keeps private, made as its print link makes it.</summary>
    Private Shared Function newDocument(sClass As String, ParamArray arrobjArguments() As Object) As PrintDocument
        Dim objType As Type = GetType(frmSetupDialog).Assembly.GetType(sClass, True)
        Dim objDocument As PrintDocument = CType(Activator.CreateInstance(objType, BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic, Nothing, arrobjArguments, Nothing), PrintDocument)
        Dim objHandler As MethodInfo = objType.GetMethod("doPagePrinting")
        AddHandler objDocument.PrintPage, CType([Delegate].CreateDelegate(GetType(PrintPageEventHandler), objDocument, objHandler), PrintPageEventHandler)
        Return objDocument
    End Function

    Private Shared Function hasInk(objPage As Bitmap, iFromY As Integer) As Boolean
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
        Assert.All(arrobjPages, Sub(p) Assert.True(hasInk(p, 150)))
    End Sub

    <Fact>
    Public Sub ThePortHelpPagePrintsOnOnePage()
        Using frmHelp As New frmHelpPageSimple(frmHelpPageSimple.enumHelpPageContents.hpcPortSelection)
            frmHelp.Show()
            Dim objPage As Bitmap = Assert.Single(printToImages(newDocument("daldatro.frmHelpPageSimple+classTextDocument", frmHelp)))
            Assert.True(hasInk(objPage, 150))
        End Using
    End Sub

End Class
