''' <summary>
''' Starts the program through its entry point and the About menu, then checks the window's title,
''' default masks and monthly setting.
''' </summary>
Public Class StartTests
    Inherits FormTest

    <Fact>
    Public Sub Main_ShowsSplashThenMainWindow_AndFileExitEndsTheProgram()
        ' Main blocks until its window closes, so a timer finds the new main window (not the
        ' fixture's F), records whether the splash is disposed by then, and clicks File Exit.
        Dim objMain As SearchAndReplace.frmMain = Nothing
        Dim blnSplashClosed As Boolean
        Using objTimer As New Timer With {.Interval = 50}
            AddHandler objTimer.Tick,
                Sub()
                    objMain = System.Windows.Forms.Application.OpenForms.OfType(Of SearchAndReplace.frmMain)().FirstOrDefault(Function(objForm) objForm IsNot F)
                    If objMain Is Nothing Then Exit Sub
                    objTimer.Stop()
                    blnSplashClosed = SearchAndReplace.Common.SP.IsDisposed
                    objMain.mnuFileExit.PerformClick()
                End Sub
            objTimer.Start()
            SearchAndReplace.Common.Main()
        End Using

        Assert.True(blnSplashClosed)
        Assert.Equal("Search And Replace", objMain.Text)
        Assert.Equal({"*.html", "*.txt"}, objMain.lstMasks.Items.Cast(Of String)())
        ' The setting is off because FormTest stored "N".
        Assert.False(objMain.mnuUpdateMonthly.Checked)
        Assert.True(objMain.IsDisposed)
    End Sub

    <Fact>
    Public Sub HelpAbout_ShowsNameAndVersion()
        Dim strText As String = MessageDuring(AddressOf F.mnuHelpAbout.PerformClick)
        Assert.Contains("Search And Replace", strText)
        Assert.Contains(GetType(SearchAndReplace.Application).Assembly.GetName().Version.ToString(), strText)
    End Sub

End Class
