Option Strict On

Imports System.Text.RegularExpressions

Namespace ElraVan.Common
Friend Class StringUtilities

	''' <summary>
	''' True when the name of the file, without its folder, fits the mask, where * stands for any
	''' run of characters and ? for exactly one. Masks compare without case unless
	''' p_blnCaseSensitive is set.
	''' </summary>
	Public Shared Function MatchesFileMask(ByVal p_strFileName As String, ByVal p_strMask As String, Optional ByVal p_blnCaseSensitive As Boolean = False) As Boolean
		Dim strPattern As String = "^" & Regex.Escape(p_strMask).Replace("\*", ".*").Replace("\?", ".") & "$"
		Dim enOptions As RegexOptions = If(p_blnCaseSensitive, RegexOptions.None, RegexOptions.IgnoreCase)
		Return Regex.IsMatch(System.IO.Path.GetFileName(p_strFileName), strPattern, enOptions)
	End Function

	''' <summary>
	''' Replaces every occurrence of p_strFind; p_blnIgnoreCase compares without case.
	''' </summary>
	Public Shared Function ReplaceString(ByVal p_strText As String, ByVal p_strFind As String, ByVal p_strReplacement As String, ByVal p_blnIgnoreCase As Boolean) As String
		Return Replace(p_strText, p_strFind, p_strReplacement, 1, -1, If(p_blnIgnoreCase, CompareMethod.Text, CompareMethod.Binary))
	End Function

	''' <summary>
	''' Replaces each span from p_strStart through the next p_strEnd, both markers included, by
	''' p_strNew. Text without both markers, or an empty marker, leaves the text as it was.
	''' </summary>
	Public Shared Function ReplaceStringBetween(ByVal p_strText As String, ByVal p_strStart As String, ByVal p_strEnd As String, ByVal p_strNew As String) As String
		If String.IsNullOrEmpty(p_strStart) OrElse String.IsNullOrEmpty(p_strEnd) Then Return p_strText

		Dim sbResult As New System.Text.StringBuilder
		Dim intPos As Integer = 0
		Do
			Dim intStart As Integer = p_strText.IndexOf(p_strStart, intPos, StringComparison.Ordinal)
			If intStart < 0 Then Exit Do
			Dim intEnd As Integer = p_strText.IndexOf(p_strEnd, intStart + p_strStart.Length, StringComparison.Ordinal)
			If intEnd < 0 Then Exit Do
			sbResult.Append(p_strText, intPos, intStart - intPos).Append(p_strNew)
			intPos = intEnd + p_strEnd.Length
		Loop
		Return sbResult.Append(p_strText, intPos, p_strText.Length - intPos).ToString()
	End Function

End Class
End Namespace
