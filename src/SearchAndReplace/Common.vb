' Shows the splash form, processes pending messages so it paints, then calls ShowMain.
Namespace SearchAndReplace
Module Common

    Public SP As frmSplash

    Sub Main()

	SP = New frmSplash
	SP.Show()
	System.Windows.Forms.Application.DoEvents()
	Dim A As New Application
	A.ShowMain()

    End Sub


End Module
End Namespace
