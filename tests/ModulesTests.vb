Imports System.ComponentModel
Imports System.IO
Imports System.Reflection
Imports daldatro.tortefen.modules

Public Class ModulesTests

    ''' <summary>
    ''' Calls the protected OnKeyPress through reflection with a carriage return, which acts like
    ''' pressing Enter in the box without a keyboard.
    ''' </summary>
    Private Shared Sub pressEnter(txtBox As TextBox)
        GetType(TextBox).GetMethod("OnKeyPress", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(txtBox, {New KeyPressEventArgs(ControlChars.Cr)})
    End Sub

    <Fact>
    Public Sub TheKLUSearchFormSearchesLongTextsWarnsOnShortOnesAndCloses()
        Dim bWarningAtStart, bWarningAfterLongText, bWarningAfterShortText As Boolean
        Dim iGrowth, iGrowthAfterSecondEnter As Integer
        Dim objBrowserError As Exception = Nothing
        Dim bCloseButtonHasSymbol As Boolean
        ' The form is driven from timer ticks while startThread runs, and the captured values are
        ' asserted only after it has returned.
        Dim objTimer As New Timer With {.Interval = 100}
        AddHandler objTimer.Tick,
            Sub()
                Dim frmSearch As frmModuleKLUsearchform = Application.OpenForms.OfType(Of frmModuleKLUsearchform)().FirstOrDefault()
                If frmSearch Is Nothing OrElse Not frmSearch.Visible Then Return
                ' Stopped at the first tick that finds the form visible, so the checks run exactly
                ' once.
                objTimer.Stop()
                Dim iHeight As Integer = frmSearch.Height
                bWarningAtStart = frmSearch.tbllpWarningLayout.Visible

                frmSearch.txtNewsSearch.Text = "Kaufvertrag"
                ' Opening the search in a browser may throw here; the exception is kept and
                ' checked after the module ends.
                Try
                    frmSearch.btnNewsSearch.PerformClick()
                Catch ex As Win32Exception
                    ' Mono 6.8 cannot start a URL (README)
                    objBrowserError = ex
                End Try
                bWarningAfterLongText = frmSearch.tbllpWarningLayout.Visible

                ' Two letters between blanks count as a short text: the warning appears and the
                ' form grows by 50 pixels, and a second Enter must not grow it further.
                frmSearch.txtNewsSearch.Text = " ab "
                pressEnter(frmSearch.txtNewsSearch)
                bWarningAfterShortText = frmSearch.tbllpWarningLayout.Visible
                iGrowth = frmSearch.Height - iHeight
                pressEnter(frmSearch.txtNewsSearch)
                iGrowthAfterSecondEnter = frmSearch.Height - iHeight

                ' Nested controls are searched too, so the close button is found wherever it sits.
                Dim btnClose As Button = CType(frmSearch.Controls.Find("btnCloseForm", True)(0), Button)
                bCloseButtonHasSymbol = btnClose.BackgroundImage IsNot Nothing
                btnClose.PerformClick()
            End Sub
        objTimer.Start()

        Dim objModule As New classModuleThread("#F0103")
        objModule.startThread()
        objTimer.Dispose()

        Assert.Equal("#F0103", objModule.getKey())
        Assert.False(bWarningAtStart)
        Assert.False(bWarningAfterLongText)
        ' A browser error is tolerated only when it comes from the browser-opening method.
        Assert.True(objBrowserError Is Nothing OrElse objBrowserError.StackTrace.Contains("classBrowserSupport.openBrowser"))
        Assert.True(bWarningAfterShortText)
        Assert.Equal(50, iGrowth)
        Assert.Equal(50, iGrowthAfterSecondEnter)
        Assert.True(bCloseButtonHasSymbol)
        Assert.Empty(Application.OpenForms.OfType(Of frmModuleKLUsearchform)())
    End Sub

    <Fact>
    Public Sub TheCalculatorModuleStartsTheCalculator()
        Dim sStarted As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "calc.exe.started")
        File.Delete(sStarted)
        ' The stubs/calc folder goes first on PATH, joined with ':' as on Unix, so the module
        ' finds that calc, which leaves the marker file.
        Environment.SetEnvironmentVariable("PATH", Path.Combine(RepositoryRoot, "stubs", "calc") & ":" & Environment.GetEnvironmentVariable("PATH"))

        Call New classModuleThread("#F0201").startThread()

        ' Polls for up to 50 × 100 ms.
        For i As Integer = 1 To 50
            If File.Exists(sStarted) Then Exit For
            Threading.Thread.Sleep(100)
        Next
        Assert.True(File.Exists(sStarted))
    End Sub

End Class
