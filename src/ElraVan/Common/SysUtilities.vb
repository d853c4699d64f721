Option Strict On

Namespace ElraVan.Common
Friend Class SysUtilities

	''' <summary>
	''' Moves the form to the middle of the working area of the screen it is on.
	''' </summary>
	Public Shared Sub CenterForm(ByVal p_Form As Form)
		Dim rectArea As Rectangle = Screen.FromControl(p_Form).WorkingArea
		p_Form.Location = New Point(rectArea.Left + (rectArea.Width - p_Form.Width) \ 2, rectArea.Top + (rectArea.Height - p_Form.Height) \ 2)
	End Sub

End Class
End Namespace
