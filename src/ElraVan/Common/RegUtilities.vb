Option Strict On

Namespace ElraVan.Common
Friend Class RegUtilities

	''' <summary>
	''' Reads a value under a full key path such as HKEY_LOCAL_MACHINE\SOFTWARE\ElraVan\App; a
	''' missing key or value, or one that cannot be read, gives p_objDefault.
	''' </summary>
	Public Function GetKeyValue(ByVal p_strKey As String, ByVal p_strValueName As String, ByVal p_objDefault As Object) As Object
		Try
			Dim objValue As Object = Microsoft.Win32.Registry.GetValue(p_strKey, p_strValueName, p_objDefault)
			Return If(objValue Is Nothing, p_objDefault, objValue)
		Catch ex As Exception
			Return p_objDefault
		End Try
	End Function

	''' <summary>
	''' Writes a value under a full key path, creating the key; False when it cannot be written.
	''' </summary>
	Public Function SetKeyValue(ByVal p_strKey As String, ByVal p_strValueName As String, ByVal p_objValue As Object) As Boolean
		Try
			Microsoft.Win32.Registry.SetValue(p_strKey, p_strValueName, p_objValue)
			Return True
		Catch ex As Exception
			Return False
		End Try
	End Function

End Class
End Namespace
