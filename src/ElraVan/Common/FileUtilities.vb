' Wraps the program's file-system chores: spotting archive and executable files by their leading
' bytes, reading and writing text in a chosen encoding, reading sizes and dates, and copying,
' deleting and walking files and folders. It also resolves Windows paths through kernel32 and
' shell32 calls. Most instance methods start with ClearLastError and, rather than throwing, pass
' caught exceptions to SetLastError and return a sentinel such as an empty string, False, -1 or
' Date.MinValue, so callers read LastError or LastErrorDescription after each call. That error
' state is per instance, so a nested call such as DeleteOldFile calling GetFileModDateAsDate
' clears and refills it, and only the latest outcome survives. The Shared members never touch it.
Option Strict On

Imports System.Text.RegularExpressions

Namespace ElraVan.Common
Friend Class FileUtilities

#Region " Private Declarations"
	''' <summary>
	''' Encoding returned by TextFileEncoding and used by WriteBytesToFile only when its
	''' p_blnUseLastEncoding argument is True.
	''' </summary>
	Private m_encEncoding As Text.Encoding

	''' <summary>
	''' Compared against the result of SHGetSpecialFolderLocation in GetSpecialPath to detect
	''' success.
	''' </summary>
	Private Const NOERROR As Short = 0
	Private Const ERROR_SUCCESS As Short = 0
	Private Const SE_ERR_NOASSOC As Short = 31
	''' <summary>
	''' Pattern for GetFileModDate and GetFileAccessedDate; the time part comes out like 14.05.09,
	''' with dots rather than colons, so the text can sit inside a Windows file name.
	''' </summary>
	Private Const cDateFormat As String = "yyyy-MM-dd HH.mm.ss"
#End Region

#Region "Private Methods"
	''' <summary>
	''' Resets all four error fields, including m_strInformation, so Information and LastError only
	''' ever describe the most recent call that cleared them.
	''' </summary>
	Private Function ClearLastError() As Boolean
		Try
			m_LastError = Nothing
			m_intLastErrorNumber = 0
			m_strLastErrorDescription = String.Empty
			m_strInformation = String.Empty
			Return True
		Catch ex As Exception
			Return False
		End Try
	End Function

	''' <summary>
	''' Sets the error number to -1 for every exception and leaves m_strInformation as it was; if
	''' p_Ex is Nothing, reading Message throws, which is caught and yields False after m_LastError
	''' was already set.
	''' </summary>
	Private Function SetLastError(ByVal p_Ex As Exception) As Boolean
		Try
			m_LastError = p_Ex
			m_intLastErrorNumber = -1 ' Generic error
			m_strLastErrorDescription = p_Ex.Message
			Return True
		Catch ex As Exception
			Return False
		End Try
	End Function

#Region "NativeMethods"

	''' <summary>
	''' Holds the ANSI ("A") Win32 entry points; callers hand in a space-filled string as the buffer
	''' the API writes into and use the returned character count to cut it down.
	''' </summary>
	Private MustInherit Class NativeMethods
		Public Declare Function GetWindowsDirectory Lib "kernel32" Alias "GetWindowsDirectoryA" (ByVal lpBuffer As String, ByVal nSize As Integer) As Integer
		Public Declare Function GetShortPathName Lib "kernel32" Alias "GetShortPathNameA" (ByVal lpszLongPath As String, ByVal lpszShortPath As String, ByVal cchBuffer As Integer) As Integer
		Public Declare Function GetLongPathName Lib "kernel32" Alias "GetLongPathNameA" (ByVal lpszShortPath As String, ByVal lpszLongPath As String, ByVal cchBuffer As Integer) As Integer
		Public Declare Function GetFullPathName Lib "kernel32" Alias "GetFullPathNameA" (ByVal lpFileName As String, ByVal nBufferLength As Integer, ByVal lpBuffer As String, ByVal lpFilePart As String) As Integer
		Public Declare Function SHGetPathFromIDList Lib "shell32.dll" Alias "SHGetPathFromIDListA" (ByVal pidl As IntPtr, ByVal pszPath As String) As Integer
		Public Declare Function SHGetSpecialFolderLocation Lib "shell32.dll" Alias "SHGetSpecialFolderLocation" (ByVal hWndOwner As Integer, ByVal nFolder As Integer, ByRef pidl As IntPtr) As Integer
	End Class

#End Region

#End Region

#Region "Enums"
	''' <summary>
	''' Each value is passed unchanged as the nFolder argument of SHGetSpecialFolderLocation in
	''' GetSpecialPath, so any added member must be a folder number the shell accepts.
	''' </summary>
	Enum SpecialFolders As Short
		WindowsDesktop = &H0
		Programs = &H2
		ControlPanel = &H3
		Printers = &H4
		MyPersonalDocuments = &H5
		Favorites = &H6
		StartupProgramGroup = &H7
		RecentFolder = &H8
		SendTo = &H9
		RecycleBin = &HA
		StartMenu = &HB
		DesktopDirectory = &H10
		MyComputer = &H11
		NetworkNeighborhoodVirtual = &H12
		NetworkNeighborhood = &H13
		Fonts = &H14
		DocumentTemplates = &H15
	End Enum
#End Region

#Region "Properties"
	''' <summary>
	''' Filled from the exception message by SetLastError and emptied by ClearLastError.
	''' </summary>
	Private m_strLastErrorDescription As String
	Public ReadOnly Property LastErrorDescription() As String
		Get
			Return m_strLastErrorDescription
		End Get
	End Property

	''' <summary>
	''' Holds -1 after any recorded exception and 0 after ClearLastError; no other value is ever
	''' stored.
	''' </summary>
	Private m_intLastErrorNumber As Integer
	<Obsolete("Don't use this!")> _
	Public ReadOnly Property LastErrorNumber() As Integer
		Get
			Return m_intLastErrorNumber
		End Get
	End Property

	''' <summary>
	''' Short reason text set by DeleteFile ("No match", "read only") and DeleteOldFile ("modified
	''' …", "accessed …") when they return False without an exception.
	''' </summary>
	Private m_strInformation As String

	''' <summary>
	''' Exception from the last failing call, or Nothing once a later call has cleared it.
	''' </summary>
	Private m_LastError As Exception
	Public ReadOnly Property LastError() As Exception
		Get
			Return m_LastError
		End Get
	End Property

	Public ReadOnly Property Information() As String
		Get
			Return m_strInformation
		End Get
	End Property

	Public ReadOnly Property TextFileEncoding() As Text.Encoding
		Get
			Return m_encEncoding
		End Get
	End Property
#End Region

#Region "Public Methods"
#Region "File Names"
	''' <summary>
	''' The API returns the number of characters written into the 260-character buffer and Left
	''' keeps just those; a failing call returns 0, giving an empty string without setting
	''' LastError.
	''' </summary>
	Public Function GetLongPath(ByVal p_strShort As String) As String
		ClearLastError()

		Dim strPath As String = Space(260)
		Dim intReturn As Integer = NativeMethods.GetLongPathName(p_strShort, strPath, Len(strPath))
		strPath = Left(strPath, intReturn)
		Return strPath
	End Function

	''' <summary>
	''' Same buffer scheme as GetLongPath; an empty result means the call failed and LastError stays
	''' clear.
	''' </summary>
	Public Function GetShortPath(ByVal p_strLong As String) As String
		ClearLastError()

		Dim strPath As String = Space(260)
		Dim intReturn As Integer = NativeMethods.GetShortPathName(p_strLong, strPath, Len(strPath))
		strPath = Left(strPath, intReturn)
		Return strPath
	End Function

	''' <summary>
	''' Checks the first 4 bytes and determines if the file is a real zip.
	''' It returns false for valid zip files with zero length.
	''' </summary>
	Public Function IsRealZipFile(ByVal p_strFileName As String) As Boolean
		Try
			ClearLastError()

			' Check for Normal ZIP file.
			Const cstrZipHeader As String = "PK" & ChrW(&H3) & ChrW(&H4)

			' Check for MIME ZIP file.
			Dim cstrZipMimeHeader As String = "~S" & _
			 Chr(&H96) & "F" & ChrW(&H10) & ChrW(&H0) & _
			 Chr(&H96) & "F" & ChrW(&H10) & ChrW(&H0) & _
			 Chr(&H96) & "F" & ChrW(&H10) & ChrW(&H0) & _
			 Chr(&H96) & "F" & ChrW(&H10) & ChrW(&H0) & _
			 ChrW(&H17) & "F" & ChrW(&H10) & ChrW(&H0) & ChrW(&H12) & "@" & ChrW(&H16) & ChrW(&H0) & _
			 Chr(&H97) & "F" & ChrW(&H10) & ChrW(&H0) & ChrW(&H11) & "Z" & ChrW(&H12) & ChrW(&H0) & _
			 Chr(&H97) & "F" & ChrW(&H10) & ChrW(&H0) & _
			 "Rich" & Chr(&H96) & "F"

			' A 4-character match on the normal header settles it; otherwise the file is reread
			' and characters 130 through 173 (174 minus 44) are compared with the MIME header. A
			' missing file makes GetFirstBytesFromFile return an empty string and record the
			' error, so the result is False without the message box.
			Dim strZipCheck As String = GetFirstBytesFromFile(p_strFileName, 4)
			Select Case strZipCheck
				Case cstrZipHeader
					Return True
				Case Else
					' A file shorter than 174 bytes still yields 174 characters, the missing ones
					' being null characters from the zero-filled buffer, so it cannot match.
					strZipCheck = GetFirstBytesFromFile(p_strFileName, 174)
					strZipCheck = Right(strZipCheck, 44)
					Select Case strZipCheck
						Case cstrZipMimeHeader
							Return True
					End Select
			End Select
		Catch exError As Exception
			SetLastError(exError)
			' MsgBox opens a modal dialog, so a failure here blocks the calling thread until the
			' user dismisses it.
			MsgBox("Unable to read " & p_strFileName & ".", MsgBoxStyle.Critical, "Error reading file")
		End Try
		Return False
	End Function

	Public Function IsRealRarFile(ByVal p_strFileName As String) As Boolean
		Try
			ClearLastError()

			' Check for Rar file.
			Const cstrRarHeader As String = "Rar!"

			' The first four characters must equal "Rar!" exactly; a shorter file is padded with
			' null characters and fails.
			Dim strRarCheck As String = GetFirstBytesFromFile(p_strFileName, 4)
			Select Case strRarCheck
				Case cstrRarHeader
					Return True
				Case Else
					Return False
			End Select
		Catch exError As Exception
			SetLastError(exError)
			MsgBox("Unable to read " & p_strFileName & ".", MsgBoxStyle.Critical, "Error reading file")
		End Try
		Return False
	End Function

	Public Function IsRealAceFile(ByVal p_strFileName As String) As Boolean
		Try
			ClearLastError()

			' Check for ACE file.
			Const cstrAceHeader As String = "**ACE**"

			' Reads 14 characters and keeps the last 7, so characters 7 through 13 (counting from
			' 0) must read "**ACE**".
			Dim strAceCheck As String = GetFirstBytesFromFile(p_strFileName, 14)
			strAceCheck = Right(strAceCheck, 7)
			Select Case strAceCheck
				Case cstrAceHeader
					Return True
				Case Else
					Return False
			End Select
		Catch exError As Exception
			SetLastError(exError)
			MsgBox("Unable to read " & p_strFileName & ".", MsgBoxStyle.Critical, "Error reading file")
		End Try
		Return False
	End Function

	Public Function IsRealEXEFile(ByVal p_strFileName As String) As Boolean
		Try
			ClearLastError()

			' Check for Win32 EXE file.
			Dim cstrEXEHeader As String = "MZ" & Chr(&H90) &
			Chr(&H0) & Chr(&H3) & Chr(&H0) & Chr(&H0) & Chr(&H0) &
			Chr(&H4) & Chr(&H0) & Chr(&H0) & Chr(&H0) & Chr(&HFF) &
			Chr(&HFF) & Chr(&H0)

			' The constant above is exactly 15 characters long, matching the 15 read here;
			' changing one length without the other makes every comparison fail.
			Dim strEXECheck As String = GetFirstBytesFromFile(p_strFileName, 15)
			Select Case strEXECheck
				Case cstrEXEHeader
					Return True
				Case Else
					Return False
			End Select
		Catch exError As Exception
			SetLastError(exError)
			MsgBox("Unable to read " & p_strFileName & ".", MsgBoxStyle.Critical, "Error reading file")
		End Try
		Return False
	End Function

#End Region

#Region "Windows and TEMP Directories"
	''' <summary>
	''' Same buffer scheme as GetLongPath; the path is upper-cased, so callers comparing against it
	''' should compare in upper case too.
	''' </summary>
	Public Function GetWindowsDir() As String
		ClearLastError()

		Dim strPath As String = Space(260)
		Dim intReturn As Integer = NativeMethods.GetWindowsDirectory(strPath, Len(strPath))

		strPath = UCase(Left(strPath, intReturn))
		GetWindowsDir = strPath
	End Function

	Public Shared Function GetWindowsSystemDir() As String
		Return Environment.SystemDirectory
	End Function

	Public Shared Function GetTempDir() As String
		Return IO.Path.GetTempPath()
	End Function
#End Region

#Region "Get Microsoft Folder Location"
	''' <summary>
	''' A failing first shell call returns an empty string without setting LastError.
	''' </summary>
	Public Function GetSpecialPath(ByVal p_intCSIDL As SpecialFolders) As String
		ClearLastError()

		Dim strPath As String
		Dim pidl As IntPtr
		Dim fResult As Integer

		fResult = NativeMethods.SHGetSpecialFolderLocation(100, p_intCSIDL, pidl)
		If fResult = NOERROR Then
			strPath = Space(512)
			fResult = NativeMethods.SHGetPathFromIDList(pidl, strPath)
			' Keeps the text before the first null character that SHGetPathFromIDList writes into
			' the 512-character buffer.
			Return Left(strPath, InStr(strPath, vbNullChar, CompareMethod.Binary) - 1)
		Else
			Return String.Empty
		End If
	End Function
#End Region

#Region "Get Text File Encoding"
	''' <summary>
	''' Unlike most methods here it never calls ClearLastError, so an earlier error stays visible
	''' unless this call records a new one; Nothing comes back when the file cannot be opened.
	''' </summary>
	Public Function GetFileEncoding(ByVal p_strFileName As String) As System.Text.Encoding
		Dim streamFile As System.IO.FileStream = Nothing
		Try
			streamFile = New System.IO.FileStream(p_strFileName, System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.Read)

			Dim pbytFirstBytes(4) As Byte
			streamFile.Read(pbytFirstBytes, 0, 4)
			' The shared Encoding.UTF8 and Encoding.Unicode instances are returned on purpose:
			' GetFileString's two-argument overload recognizes them by reference with Is and skips
			' their mark bytes.
			If pbytFirstBytes(0) = &HEF AndAlso pbytFirstBytes(1) = &HBB AndAlso pbytFirstBytes(2) = &HBF Then
				Return System.Text.Encoding.UTF8
			ElseIf pbytFirstBytes(0) = &HFF AndAlso pbytFirstBytes(1) = &HFE Then
				Return System.Text.Encoding.Unicode
			Else
				' Where the default is UTF-8, which carries a mark, a file without one reads and
				' writes as UTF-8 without a mark, so GetFileString skips nothing of it.
				Return If(System.Text.Encoding.Default.CodePage = 65001, New System.Text.UTF8Encoding(False), System.Text.Encoding.Default)
			End If

		Catch ex As Exception
			SetLastError(ex)
			Return Nothing
		Finally
			Try : If Not streamFile Is Nothing Then : streamFile.Close() : streamFile.Dispose() : End If : Catch : End Try
		End Try
	End Function
#End Region

#Region "Text Files"
	''' <summary>
	''' File.OpenText reads UTF-8 and, by default, honours a byte-order mark, so a marked UTF-16
	''' file is still decoded correctly and the mark is dropped.
	''' </summary>
	Public Function GetFileString(ByVal p_strFileName As String) As String
		Dim streamReader As System.IO.StreamReader = Nothing
		Try
			ClearLastError()

			streamReader = System.IO.File.OpenText(p_strFileName)
			Dim strFile As String = streamReader.ReadToEnd
			Return strFile
		Catch ex As Exception
			SetLastError(ex)
			Return String.Empty
		Finally
			Try : If Not streamReader Is Nothing Then : streamReader.Close() : streamReader.Dispose() : End If : Catch : End Try
		End Try
	End Function

	Public Function GetFileString(ByVal p_strFileName As String, ByVal p_Encoding As System.Text.Encoding) As String
		Dim streamFile As System.IO.FileStream = Nothing
		Try
			ClearLastError()

			streamFile = New System.IO.FileStream(p_strFileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)

			Dim binreader As New System.IO.BinaryReader(streamFile)
			Dim intX As Integer = 0
			' The test is by reference, so only the shared UTF8 and Unicode instances skip bytes;
			' an equal but separate encoding object skips nothing and its mark is decoded into the
			' text.
			If p_Encoding Is System.Text.Encoding.Unicode Then
				intX = 2
			ElseIf p_Encoding Is System.Text.Encoding.UTF8 Then
				intX = 3
			End If

			' Skip past preceding bytes from Unicode and UTF-8 files
			binreader.ReadBytes(intX)

			' The length comes from GetFileSize on the path, not from the stream; for a 10-byte
			' UTF-8 file 3 bytes are skipped and the remaining 7 read. GetFileSize also clears the
			' error state in passing.
			Dim pbytBytes() As Byte = binreader.ReadBytes(CInt(GetFileSize(p_strFileName) - intX))
			Return p_Encoding.GetString(pbytBytes)
		Catch ex As Exception
			SetLastError(ex)
			Return String.Empty
		Finally
			Try : If Not streamFile Is Nothing Then : streamFile.Close() : streamFile.Dispose() : End If : Catch : End Try
		End Try
	End Function
#End Region

#Region "Binary Files"
#Region "GetLastBytesFromFile"
	''' <summary>
	''' The position is the file size minus p_intN; a 100-byte file with p_intN of 10 starts at byte
	''' 90 and reads bytes 90 to 99.
	''' </summary>
	Public Function GetLastBytesFromFile(ByVal p_strFileName As String, ByVal p_intN As Integer) As String
		Dim streamFile As System.IO.FileStream = Nothing
		Dim pbytBytes(p_intN - 1) As Byte
		Dim Encoding As System.Text.Encoding = System.Text.Encoding.Default
		Try
			ClearLastError()

			streamFile = System.IO.File.Open(p_strFileName, System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.Read)
			streamFile.Position = GetFileSize(p_strFileName) - p_intN

			streamFile.Read(pbytBytes, 0, p_intN)
			Return Encoding.GetString(pbytBytes)
		Catch ex As Exception
			SetLastError(ex)
			Return String.Empty
		Finally
			Try : If Not streamFile Is Nothing Then : streamFile.Close() : streamFile.Dispose() : End If : Catch : End Try
		End Try
	End Function
#End Region

#Region "GetFirstBytesFromFile"
	''' <summary>
	''' The buffer is zero-filled and fully decoded whatever Read returns, so asking for 4 bytes
	''' from a 2-byte file yields 4 characters, the last two null; the header checks rely on this
	''' fixed length.
	''' </summary>
	Public Function GetFirstBytesFromFile(ByVal p_strFileName As String, ByVal p_intN As Integer) As String
		Dim streamFile As System.IO.FileStream = Nothing
		Dim pbytBytes(p_intN - 1) As Byte
		Dim Encoding As System.Text.Encoding = System.Text.Encoding.Default
		Try
			ClearLastError()

			streamFile = System.IO.File.Open(p_strFileName, System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.Read)
			streamFile.Read(pbytBytes, 0, p_intN)
			Return Encoding.GetString(pbytBytes)
		Catch ex As Exception
			SetLastError(ex)
			Return String.Empty
		Finally
			Try : If Not streamFile Is Nothing Then : streamFile.Close() : End If : Catch : End Try
		End Try
	End Function
#End Region
#End Region

#Region "Properties"
	''' <summary>
	''' Returns -1 when the file is missing or unreadable, since FileInfo.Length throws in that
	''' case.
	''' </summary>
	Public Function GetFileSize(ByVal p_strPath As String) As Long
		Try
			ClearLastError()

			Dim fiFileInfo As New System.IO.FileInfo(p_strPath)
			Return fiFileInfo.Length
		Catch ex As Exception
			SetLastError(ex)
			Return -1
		End Try
	End Function

	Public Function GetFileModDate(ByVal p_strPath As String) As String
		Try
			ClearLastError()

			Dim fiFileInfo As New System.IO.FileInfo(p_strPath)
			Return Format(fiFileInfo.LastWriteTime, cDateFormat)
		Catch ex As Exception
			SetLastError(ex)
			Return String.Empty
		End Try
	End Function

	Public Function GetFileModDateAsDate(ByVal p_strPath As String) As Date
		Try
			ClearLastError()

			Dim fiFileInfo As New System.IO.FileInfo(p_strPath)
			Return fiFileInfo.LastWriteTime
		Catch ex As Exception
			SetLastError(ex)
			Return Date.MinValue
		End Try
	End Function

	Public Function GetFileAccessedDate(ByVal p_strPath As String) As String
		Try
			ClearLastError()

			Dim fiFileInfo As New System.IO.FileInfo(p_strPath)
			Return Format(fiFileInfo.LastAccessTime, cDateFormat)
		Catch ex As Exception
			SetLastError(ex)
			' vbNullString is Nothing, unlike the String.Empty from GetFileModDate; VB's = ""
			' comparison treats both as empty.
			Return vbNullString
		End Try
	End Function

	Public Function GetFileAccessedDateAsDate(ByVal p_strPath As String) As Date
		Try
			ClearLastError()

			Dim fiFileInfo As New System.IO.FileInfo(p_strPath)
			Return fiFileInfo.LastAccessTime
		Catch ex As Exception
			SetLastError(ex)
			Return Date.MinValue
		End Try
	End Function
#End Region

#Region "Etc"
	''' <summary>
	''' The read-only flag is cleared first because CopyTo cannot overwrite a read-only destination;
	''' a failure to clear it is ignored and the copy itself then reports the error.
	''' </summary>
	Public Function CopyFile(ByVal p_strSourceFileName As String, ByVal p_strDestinationFileName As String) As Boolean
		Try
			ClearLastError()

			With New System.IO.FileInfo(p_strSourceFileName)
				Dim dest As New System.IO.FileInfo(p_strDestinationFileName)
				Try
					If dest.Exists AndAlso (dest.Attributes And System.IO.FileAttributes.ReadOnly) = System.IO.FileAttributes.ReadOnly Then
						dest.Attributes = dest.Attributes And Not System.IO.FileAttributes.ReadOnly
					End If
				Catch
				End Try
				dest = .CopyTo(p_strDestinationFileName, True)
				Return True
			End With
		Catch ex As Exception
			SetLastError(ex)
			Return False
		End Try
	End Function

	''' <summary>
	''' Scans only the folder's top level and returns the bare file name. The strict &lt; keeps the
	''' first file on ties and never picks a zero-length file, so a folder of empty files returns an
	''' empty string.
	''' </summary>
	Public Function FindLargestFile(ByVal p_strFolder As String) As String
		Dim result As String = String.Empty
		Try
			ClearLastError()

			Dim di As New System.IO.DirectoryInfo(p_strFolder)
			Dim fis As IO.FileInfo() = di.GetFiles()
			Dim largestLen As Long = 0

			For Each fi As IO.FileInfo In fis
				If largestLen < fi.Length Then
					result = fi.Name
					largestLen = fi.Length
				End If
			Next
			Return result
		Catch ex As Exception
			SetLastError(ex)
			Return String.Empty
		End Try
	End Function

	''' <summary>
	''' An empty mask skips the regular-expression test in the four-argument overload.
	''' </summary>
	Public Function DeleteFile(ByVal p_strFileName As String, ByVal p_blnTestMode As Boolean, ByVal p_blnKeepReadOnly As Boolean) As Boolean
		Return DeleteFile(p_strFileName, String.Empty, p_blnTestMode, p_blnKeepReadOnly)
	End Function

	''' <summary>
	''' Checks run in this order: blank or root path, mask, then the keep-read-only rule. In test
	''' mode the method returns True without deleting, so it reports what would have been deleted.
	''' </summary>
	Public Function DeleteFile(ByVal p_strFileName As String, ByVal p_strFileMask As String, ByVal p_blnTestMode As Boolean, ByVal p_blnKeepReadOnly As Boolean) As Boolean
		Try
			ClearLastError()

			If Trim(p_strFileName) = String.Empty Or Trim(p_strFileName) = "\" Or Trim(p_strFileName) = "/" Then
				MsgBox("Illegal File: " & p_strFileName)
				Return False
			End If

			'Test file mask against file name. Do not delete if the file doesn't match the file mask.
			If Not String.IsNullOrEmpty(p_strFileMask) Then
				' The pattern is tested against the whole path as passed and matches anywhere
				' unless anchored; for example "\.tmp$" matches any path ending in .tmp.
				With New Regex(p_strFileMask)
					If Not .IsMatch(p_strFileName) Then
						m_strInformation = "No match"
						Return False
					End If
				End With
			End If

			With New IO.FileInfo(p_strFileName)
				If p_blnKeepReadOnly AndAlso (.Attributes And IO.FileAttributes.ReadOnly) = IO.FileAttributes.ReadOnly Then
					m_strInformation = "read only"
					Return False
				End If
				If Not p_blnTestMode Then
					If (.Attributes And IO.FileAttributes.ReadOnly) = IO.FileAttributes.ReadOnly Then
						'Remove read-only attribute
						.Attributes = .Attributes And Not IO.FileAttributes.ReadOnly
					End If
					.Delete()
				End If
			End With

			Return True

		Catch ex As Exception
			SetLastError(ex)
			Return False
		End Try
	End Function

	''' <summary>
	''' With p_intDaysOld of 30 the cut-off is 30 days before now, and a file written or (unless
	''' ignored) read after it is kept.
	''' </summary>
	Public Function DeleteOldFile(ByVal p_strFileName As String, ByVal p_strFileMask As String, ByVal p_intDaysOld As Integer, ByVal p_blnIgnoreLastAccessed As Boolean, ByVal p_blnTestMode As Boolean, ByVal p_blnKeepReadOnly As Boolean) As Boolean
		Try
			ClearLastError()

			Dim dateCompare As Date = DateAdd(DateInterval.Day, -p_intDaysOld, Now)

			Dim dateModified As Date = GetFileModDateAsDate(p_strFileName)
			Dim dateAccessed As Date = GetFileAccessedDateAsDate(p_strFileName)

			'If either modified or lastaccessed dates are less than p_intDaysOld, do not delete.
			If dateModified > dateCompare Then
				m_strInformation = "modified " & CStr(dateModified)
				Return False
			End If
			If Not p_blnIgnoreLastAccessed AndAlso dateAccessed > dateCompare Then
				m_strInformation = "accessed " & CStr(dateAccessed)
				Return False
			End If

			Return DeleteFile(p_strFileName, p_strFileMask, p_blnTestMode, p_blnKeepReadOnly)
		Catch ex As Exception
			SetLastError(ex)
			Return False
		End Try
	End Function

	Public Function Deltree(ByVal p_strPath As String) As Boolean
		Try
			ClearLastError()

			'Conditions to avoid disaster.
			If Trim(p_strPath) = String.Empty Or Trim(p_strPath) = "\" Or Trim(p_strPath) = "/" Then
				' Thrown only to reach the Catch below, so the caller gets False with this message
				' in LastErrorDescription.
				Throw New ArgumentException("Error in FileUtilities.Deltree. Illegal Dir: " & p_strPath)
			End If

			System.IO.Directory.Delete(p_strPath, True)
			Return True

		Catch ex As Exception
			SetLastError(ex)
			Return False
		End Try
	End Function

	''' <summary>
	''' Never touches the error state. For "C:\a\b\", the search starts one character before the
	''' end, so the trailing backslash is skipped and the parent is "C:\a\", whose parent "C:\"
	''' exists. The tree is then built from the top down. A path with no backslash has an empty
	''' parent and is created directly.
	''' </summary>
	Public Function CreateTree(ByVal p_strPath As String) As Boolean
		Try
			If String.IsNullOrEmpty(p_strPath) Then Return True
			Dim strUpTreeStructure As String = Left(p_strPath, InStrRev(p_strPath, "\", Len(p_strPath) - 1))
			If Not String.IsNullOrEmpty(strUpTreeStructure) AndAlso Not System.IO.Directory.Exists(strUpTreeStructure) AndAlso Not CreateTree(strUpTreeStructure) Then Return False
			System.IO.Directory.CreateDirectory(p_strPath)
			Return True
		Catch
			Return False
		End Try
	End Function

	''' <summary>
	''' FileMode.Create replaces any existing file, and GetBytes writes no byte-order mark whichever
	''' encoding is used.
	''' </summary>
	Public Function WriteBytesToFile(ByVal p_strFileName As String, ByVal p_strDataString As String, Optional ByVal p_blnUseLastEncoding As Boolean = False) As Boolean
		Dim streamFile As System.IO.FileStream = Nothing
		Dim Encoding As System.Text.Encoding = System.Text.Encoding.Default
		Try
			ClearLastError()

			If p_blnUseLastEncoding Then
				Encoding = m_encEncoding
			End If

			Dim pbytBytes() As Byte = Encoding.GetBytes(p_strDataString)
			streamFile = System.IO.File.Open(p_strFileName, System.IO.FileMode.Create, System.IO.FileAccess.Write)
			streamFile.Write(pbytBytes, 0, pbytBytes.Length)
			streamFile.Close()
			Return True
		Catch ex As Exception
			SetLastError(ex)
			Try : If Not streamFile Is Nothing Then : streamFile.Close() : End If : Catch : End Try
			Return False
		End Try
	End Function

	''' <summary>
	''' StreamWriter writes the encoding's preamble, so Encoding.UTF8 gives a file with a mark while
	''' New UTF8Encoding(False) gives one without; a Nothing encoding fails and returns False.
	''' </summary>
	Public Function WriteFileString(ByVal p_strFileName As String, ByVal p_strDataString As String, ByVal p_Encoding As System.Text.Encoding) As Boolean
		Dim streamFile As System.IO.StreamWriter = Nothing

		Try
			ClearLastError()

			streamFile = New System.IO.StreamWriter(p_strFileName, False, p_Encoding)
			streamFile.Write(p_strDataString)
			streamFile.Close()

			Return True
		Catch ex As Exception
			SetLastError(ex)
			Try : If Not streamFile Is Nothing Then : streamFile.Close() : End If : Catch : End Try
			Return False
		End Try
	End Function

	''' <summary>
	''' Recurses with no Try, so an unreadable folder throws to the caller. Subfolder files are
	''' added before this folder's own files, with the full path as both key and value. A path that
	''' is not a directory comes back as the only entry, even if nothing exists there.
	''' </summary>
	Public Shared Function GetAllFileNames(ByVal p_strPath As String) As System.Collections.Generic.SortedList(Of String, String)
		Dim lstFiles As New System.Collections.Generic.SortedList(Of String, String)
		If IO.Directory.Exists(p_strPath) Then
			Dim strDirName As String
			Dim strFileName As String
			Dim intX As Integer
			Dim lst As System.Collections.Generic.SortedList(Of String, String)
			For Each strDirName In IO.Directory.GetDirectories(p_strPath)
				lst = GetAllFileNames(strDirName)
				For intX = 0 To lst.Values.Count - 1
					lstFiles.Add(lst.Values(intX), lst.Values(intX))
				Next
			Next

			For Each strFileName In IO.Directory.GetFiles(p_strPath)
				lstFiles.Add(strFileName, strFileName)
			Next
		Else
			lstFiles.Add(p_strPath, p_strPath)
		End If
		Return lstFiles
	End Function

	''' <summary>
	''' Compares in 512 KiB chunks and stops when the second file's read returns 0; exceptions are
	''' rethrown, not recorded. For files of 1,000,000 and 1,000,001 bytes, the second chunks read
	''' 475,712 and 475,713 bytes, so the counts differ and it returns False.
	''' </summary>
	Public Shared Function AreFilesExactDuplicates(ByVal p_strFile1 As String, ByVal p_strFile2 As String) As Boolean
		Dim streamFile1 As System.IO.FileStream = Nothing
		Dim streamFile2 As System.IO.FileStream = Nothing
		Dim pbytBytes1(512 * 1024) As Byte
		Dim pbytBytes2(512 * 1024) As Byte
		Dim intReads1 As Integer
		Dim intReads As Integer
		Dim intX As Integer
		Try
			streamFile1 = System.IO.File.Open(p_strFile1, System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.Read)
			streamFile2 = System.IO.File.Open(p_strFile2, System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.Read)

			intReads = 1
			Do While intReads > 0
				intReads1 = streamFile1.Read(pbytBytes1, 0, 512 * 1024)
				intReads = streamFile2.Read(pbytBytes2, 0, 512 * 1024)
				If intReads1 <> intReads Then
					streamFile1.Close()
					streamFile2.Close()
					Return False
				End If
				For intX = 0 To intReads
					If pbytBytes1(intX) <> pbytBytes2(intX) Then
						streamFile1.Close()
						streamFile2.Close()
						Return False
					End If
				Next
			Loop
			streamFile1.Close()
			streamFile2.Close()
			Return True
		Catch ex As Exception
			' Either stream may still be Nothing if an Open failed; each close is wrapped so that
			' Throw rethrows the original exception.
			Try : streamFile1.Close() : Catch : End Try
			Try : streamFile2.Close() : Catch : End Try
			Throw
		End Try
	End Function

	''' <summary>
	''' Directory.Exists returns False rather than throwing for a bad or inaccessible path, and the
	''' earlier error state is not cleared here.
	''' </summary>
	Public Function CheckDirExists(ByVal p_strPath As String) As Boolean
		Try
			Return System.IO.Directory.Exists(p_strPath)
		Catch ex As Exception
			SetLastError(ex)
			Return False
		End Try
	End Function
#End Region
#End Region
End Class
End Namespace
