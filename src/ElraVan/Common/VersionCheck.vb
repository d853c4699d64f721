Option Strict On

Namespace ElraVan.Common
''' <summary>
''' Asks the update server, whose address is the VersionCheckUrl app setting, for the latest version
''' of this program; the server answers with that version as plain text. The monthly setting is the
''' CheckForUpdates value (Y/N) that the main window reads and writes too.
''' </summary>
Friend Class VersionCheck

	Private ReadOnly m_strKey As String = "HKEY_LOCAL_MACHINE\SOFTWARE\ElraVan\" & Replace(System.Reflection.Assembly.GetExecutingAssembly().GetName().Name, " ", "")
	Private ReadOnly m_objRegistry As New RegUtilities

	''' <summary>
	''' Says when a newer version is out. Only when p_blnAsked is set does it also say that this
	''' version is up to date, or that the server could not be asked.
	''' </summary>
	Public Sub CheckNewVersion(Optional ByVal p_blnAsked As Boolean = True)
		Dim objLatest As Version
		Try
			Using objClient As New System.Net.WebClient
				objLatest = New Version(Trim(objClient.DownloadString(System.Configuration.ConfigurationManager.AppSettings("VersionCheckUrl"))))
			End Using
		Catch ex As Exception
			If p_blnAsked Then MsgBox("Could not check for a new version (" & ex.Message & ").", MsgBoxStyle.Exclamation)
			Exit Sub
		End Try

		If objLatest > System.Reflection.Assembly.GetExecutingAssembly().GetName().Version Then
			MsgBox("Version " & objLatest.ToString() & " is available.", MsgBoxStyle.Information)
		ElseIf p_blnAsked Then
			MsgBox("This version is up to date.", MsgBoxStyle.Information)
		End If
	End Sub

	''' <summary>
	''' Checks quietly when the monthly setting is on and the last check, kept in LastVersionCheck,
	''' is a month old or more.
	''' </summary>
	Public Sub ScheduleCheckNewVersion()
		If Not GetMonthlyVersionCheck(True) Then Exit Sub
		Dim strLast As String = CStr(m_objRegistry.GetKeyValue(m_strKey, "LastVersionCheck", ""))
		If IsDate(strLast) AndAlso CDate(strLast) > Today.AddMonths(-1) Then Exit Sub

		m_objRegistry.SetKeyValue(m_strKey, "LastVersionCheck", Today.ToString("yyyy-MM-dd"))
		CheckNewVersion(False)
	End Sub

	''' <summary>
	''' Only a stored "N" turns the check off; without a stored value p_blnDefault is returned.
	''' </summary>
	Public Function GetMonthlyVersionCheck(ByVal p_blnDefault As Boolean) As Boolean
		Dim strValue As String = UCase(CStr(m_objRegistry.GetKeyValue(m_strKey, "CheckForUpdates", "")))
		If strValue = "" Then Return p_blnDefault
		Return strValue <> "N"
	End Function

	Public Sub SetMonthlyVersionCheck(ByVal p_blnCheck As Boolean)
		m_objRegistry.SetKeyValue(m_strKey, "CheckForUpdates", If(p_blnCheck, "Y", "N"))
	End Sub

End Class
End Namespace
