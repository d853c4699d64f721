' Wraps file and folder chores: reading and writing whole text files, reading leading or trailing
' bytes, listing files under a folder, copying and deleting, and asking Windows for its standard
' folders through kernel32 and shell32 calls. Each public method first calls ClearLastError, and
' those with a Try record a caught error through SetLastError. Nested calls such as GetFileSize
' inside GetFileString reset that state too, so LastErrorNumber reflects the last inner call.
' GetFileString stores the encoding it detected in a field that WriteBytesToFile reuses on
' request. That pairing only works when a successful read comes before the write. The archive and
' executable checks compare leading bytes from GetFirstBytesFromFile with fixed strings.
Imports System.Runtime.InteropServices
Imports System.IO
Imports System.Text

Namespace SearchAndReplace
Class FileUtilities

    ''' <summary>
    ''' Shell folder numbers for the CSIDL argument of GetSpecialPath, which hands them to
    ''' SHGetSpecialFolderLocation as nFolder.
    ''' </summary>
    Const CSIDL_DESKTOP As Short = 0
    Const CSIDL_PROGRAMS As Short = 2
    Const CSIDL_CONTROLS As Short = 3
    Const CSIDL_PRINTERS As Short = 4
    Const CSIDL_PERSONAL As Short = 5
    Const CSIDL_FAVORITES As Short = 6
    Const CSIDL_STARTUP As Short = 7
    Const CSIDL_RECENT As Short = 8
    Const CSIDL_SENDTO As Short = 9
    Const CSIDL_BITBUCKET As Short = 10
    Const CSIDL_STARTMENU As Short = 11
    Const CSIDL_DESKTOPDIRECTORY As Short = 16
    Const CSIDL_DRIVES As Short = 17
    Const CSIDL_NETWORK As Short = 18
    Const CSIDL_NETHOOD As Short = 19
    Const CSIDL_FONTS As Short = 20
    Const CSIDL_TEMPLATES As Short = 21

    ''' <summary>
    ''' NOERROR is the success value GetSpecialPath checks the shell call's result against.
    ''' </summary>
    Const NOERROR As Short = 0
    Const ERROR_SUCCESS As Short = 0
    Const SE_ERR_NOASSOC As Short = 31

    ''' <summary>
    ''' Year first with zero-padded fields, so two times formatted this way order correctly as plain
    ''' strings, which DeleteOldFile relies on.
    ''' </summary>
    Const cDateFormat As String = "yyyy-MM-dd HH.mm.ss"
    ''' <summary>
    ''' Error state of the most recent call: reset by ClearLastError at the start of each public
    ''' method and filled by SetLastError when one catches an error.
    ''' </summary>
    Private m_strLastErrorDescription As String
    Private m_intLastErrorNumber As Integer
    ''' <summary>
    ''' Encoding chosen by the last successful GetFileString; it stays Nothing until then, so
    ''' WriteBytesToFile with blnUseLastEncoding before any read throws inside its Try and returns
    ''' False.
    ''' </summary>
    Private m_encEncoding As System.Text.Encoding

    Public ReadOnly Property LastErrorDescription() As String
        Get
            LastErrorDescription = m_strLastErrorDescription
        End Get
    End Property
    Public ReadOnly Property LastErrorNumber() As Integer
        Get
            LastErrorNumber = m_intLastErrorNumber
        End Get
    End Property
    Public ReadOnly Property TextFileEncoding() As System.Text.Encoding
        Get
            TextFileEncoding = m_encEncoding
        End Get
    End Property

    ''' <summary>
    ''' Resets to number 0 and an empty description; every caller in this class ignores the Boolean
    ''' it returns.
    ''' </summary>
    Private Function ClearLastError() As Boolean

        'No error
        Try
            m_intLastErrorNumber = 0
            m_strLastErrorDescription = ""
            ClearLastError = True
        Catch
            ClearLastError = False
        End Try
    End Function

    Private Function SetLastError(ByVal p_intLastErrorNumber As Integer, ByVal p_strLastErrorDescription As String) As Boolean

        Try
            m_intLastErrorNumber = p_intLastErrorNumber
            m_strLastErrorDescription = p_strLastErrorDescription
            SetLastError = True
        Catch
            SetLastError = False
        End Try
    End Function

    ''' <summary>
    ''' Copies Number and Description from the VB Err object, which holds the caught exception while
    ''' a Catch block runs; every caller passes Err from inside its Catch.
    ''' </summary>
    Private Function SetLastError(ByRef p_Err As ErrObject) As Boolean

        Try
            m_intLastErrorNumber = p_Err.Number
            m_strLastErrorDescription = p_Err.Description
            SetLastError = True
        Catch
            SetLastError = False
        End Try
    End Function

    ''' <summary>
    ''' ANSI entry points: each call writes into a String already padded with spaces and returns the
    ''' count of characters written, which the wrappers below use with Left to cut the padding; a
    ''' return of 0 on failure yields an empty string.
    ''' </summary>
    Private Declare Function GetWindowsDirectory Lib "kernel32" _
       Alias "GetWindowsDirectoryA" _
       (ByVal lpBuffer As String, _
       ByVal nSize As Integer) As Integer
    Private Declare Function GetSystemDirectory Lib "kernel32" _
Alias "GetSystemDirectoryA" _
(ByVal lpBuffer As String, _
ByVal nSize As Integer) As Integer
    ''' <summary>
    ''' Unlike the two directory calls above, the buffer length comes before the buffer here.
    ''' </summary>
    Private Declare Function GetTempPath Lib "kernel32" _
       Alias "GetTempPathA" _
       (ByVal nBufferLength As Integer, _
       ByVal lpBuffer As String) As Integer
    Private Declare Function GetShortPathName Lib "kernel32" _
       Alias "GetShortPathNameA" _
       (ByVal lpszLongPath As String, _
        ByVal lpszShortPath As String, _
        ByVal cchBuffer As Integer) _
        As Integer
    Private Declare Function GetLongPathName Lib "kernel32" _
       Alias "GetLongPathNameA" _
       (ByVal lpszShortPath As String, _
        ByVal lpszLongPath As String, _
        ByVal cchBuffer As Integer) _
        As Integer
    Private Declare Function GetFullPathName Lib "kernel32" _
      Alias "GetFullPathNameA" _
      (ByVal lpFileName As String, _
       ByVal nBufferLength As Integer, _
       ByVal lpBuffer As String, _
       ByVal lpFilePart As String) As Integer
    ''' <summary>
    ''' Writes a null-terminated path but does not return its length, so GetSpecialPath cuts at the
    ''' first Chr(0) instead.
    ''' </summary>
    Private Declare Function SHGetPathFromIDList Lib "shell32.dll" _
       Alias "SHGetPathFromIDListA" _
       (ByVal pidl As IntPtr, _
       ByVal pszPath As String) As Integer
    ''' <summary>
    ''' Returns 0 on success and hands back an item-ID list pointer through pidl, which
    ''' SHGetPathFromIDList then turns into a path.
    ''' </summary>
    Private Declare Function SHGetSpecialFolderLocation Lib "shell32.dll" _
       (ByVal hWndOwner As Integer, _
       ByVal nFolder As Integer, _
       ByRef pidl As IntPtr) As Integer


    ''' <summary>
    ''' 260 characters is the classic maximum path length. With no Try here, a path that does not
    ''' exist makes the API return 0 and the result "", with no error recorded.
    ''' </summary>
    Public Function GetLongPath _
       (ByVal strShort As String) As String
        ClearLastError()
        Dim intSize As Integer
        Dim strLong As String
        strLong = Space(260)
        intSize = GetLongPathName _
          (strShort, strLong, Len(strLong))
        strLong = Left(strLong, intSize)
        GetLongPath = strLong
    End Function
    ''' <summary>
    ''' Same pattern as GetLongPath in the other direction; strShort here is the long path passed
    ''' in.
    ''' </summary>
    Public Function GetShortPath _
       (ByVal strShort As String) As String
        ClearLastError()
        Dim intSize As Integer
        Dim strShortPath As String
        strShortPath = Space(260)
        intSize = GetShortPathName _
          (strShort, strShortPath, Len(strShortPath))
        strShortPath = Left(strShortPath, intSize)
        GetShortPath = strShortPath
    End Function
    ''' <summary>
    ''' DirectoryInfo.Exists gives False rather than throwing for a missing folder, so the Catch
    ''' only handles a path the constructor rejects, such as Nothing or one with illegal characters.
    ''' </summary>
    Public Function CheckDirExists _
       (ByVal strPath As String) As Boolean
        Try
            ClearLastError()
            Dim info As New DirectoryInfo(strPath)
            CheckDirExists = info.Exists
        Catch
            SetLastError(Err)
            CheckDirExists = False
        End Try
    End Function
    ''' <summary>
    ''' The result is upper-cased, so callers comparing it with other paths should compare in upper
    ''' case too.
    ''' </summary>
    Public Function GetWindowsDir() As String
        ClearLastError()
        Dim intRetval As Integer, strBuffer As String
        strBuffer = Space(260)
        intRetval = GetWindowsDirectory _
          (strBuffer, Len(strBuffer))
        strBuffer = UCase(Left(strBuffer, intRetval))
        GetWindowsDir = strBuffer
    End Function
    Public Function GetWindowsSystemDir() As String
        ClearLastError()
        Dim intRetval As Integer, strBuffer As String
        strBuffer = Space(260)
        intRetval = GetSystemDirectory _
          (strBuffer, Len(strBuffer))
        strBuffer = UCase(Left(strBuffer, intRetval))
        GetWindowsSystemDir = strBuffer
    End Function
    ''' <summary>
    ''' GetTempPath returns its path with a trailing backslash, unlike the Windows and system
    ''' directory calls; it is upper-cased the same way.
    ''' </summary>
    Public Function GetTempDir() As String
        ClearLastError()
        Dim intRetval As Integer, strBuffer As String
        strBuffer = Space(260)
        intRetval = GetTempPath _
          (Len(strBuffer), strBuffer)
        strBuffer = UCase(Left(strBuffer, intRetval))
        GetTempDir = strBuffer
    End Function
    ''' <summary>
    ''' Turns a CSIDL number into a file-system path in two steps: SHGetSpecialFolderLocation yields
    ''' an item-ID list, then SHGetPathFromIDList writes its path into a 512-character buffer. A
    ''' non-zero result from the first step gives "".
    ''' </summary>
    Public Function GetSpecialPath(ByRef CSIDL As Integer) As String
        ClearLastError()
        Dim intRetval As Integer, strBuffer As String
        Dim pidl As IntPtr
        intRetval = SHGetSpecialFolderLocation(100, CSIDL, pidl)
        If intRetval = NOERROR Then
            strBuffer = Space(512)
            intRetval = SHGetPathFromIDList(pidl, strBuffer)
            GetSpecialPath = Left(strBuffer, InStr(strBuffer, _
              Chr(0)) - 1)
        Else
            GetSpecialPath = ""
        End If
    End Function

    Public Function GetFileString(ByVal strFileName As String) As String
        Dim bytes() As Byte
        Dim tmpEncoding As System.Text.Encoding = System.Text.Encoding.Default
        Dim FS As FileStream
        Try
            ClearLastError()
            'Need to handle UTF-8 and UTF-16
            ReDim bytes(GetFileSize(strFileName) - 1)
            ' This constructor opens with read and write access, so the file must be writable as
            ' well as readable for the read to succeed.
            FS = New FileStream(strFileName, FileMode.Open)
            FS.Read(bytes, 0, GetFileSize(strFileName))
            FS.Close()
            ' Bytes EF BB BF mean UTF-8 and FF FE means UTF-16; anything else falls back to the
            ' ANSI code page. The decoded text keeps the byte-order mark as its first character,
            ' so writing it back with the same encoding writes the mark again. A UTF-16 file must
            ' also end in a zero byte, the high byte of its last character. And does not
            ' short-circuit, so a file under three bytes indexes past the array, lands in the
            ' Catch and returns "" with the last error set.
            If bytes(0) = &HEF And bytes(1) = &HBB And bytes(2) = &HBF Then
                tmpEncoding = System.Text.Encoding.UTF8
            ElseIf bytes(0) = &HFF And bytes(1) = &HFE And bytes(bytes.Length - 1) = &H0 Then
                tmpEncoding = System.Text.Encoding.Unicode
            End If
            ' Stored only on this success path, for a later WriteBytesToFile call with
            ' blnUseLastEncoding set to True.
            m_encEncoding = tmpEncoding
            GetFileString = tmpEncoding.GetString(bytes)
        Catch
            SetLastError(Err)
            ' FS is still Nothing when the failure came before the stream opened, as with a
            ' missing file or an empty one whose array has no bytes.
            If Not FS Is Nothing Then FS.Close()
            GetFileString = ""
        End Try
    End Function

    ''' <summary>
    ''' FileMode.Create makes a new file or truncates an existing one, so afterwards it holds
    ''' exactly the encoded text. By default the ANSI code page encodes and replaces characters
    ''' outside it. Pass True after GetFileString to write back in the file's own detected encoding.
    ''' </summary>
    Public Function WriteBytesToFile(ByVal strFileName As String, ByVal strDataString As String, Optional ByVal blnUseLastEncoding As Boolean = False) As Boolean
        Dim bytes() As Byte
        Dim tmpEncoding As System.Text.Encoding = System.Text.Encoding.Default
        Dim FS As FileStream

        Try
            ClearLastError()
            If blnUseLastEncoding Then tmpEncoding = m_encEncoding

            bytes = tmpEncoding.GetBytes(strDataString)
            FS = File.Open(strFileName, FileMode.Create, FileAccess.Write)
            FS.Write(bytes, 0, bytes.Length)
            FS.Close()

            WriteBytesToFile = True
        Catch
            SetLastError(Err)
            ' Close is guarded because FS is Nothing when File.Open itself failed.
            Try
                FS.Close()
            Catch
            End Try
            WriteBytesToFile = False
        End Try
    End Function

    ''' <summary>
    ''' Decodes the last intN bytes with the ANSI code page. If intN exceeds the file size the
    ''' position goes negative, the seek throws and "" is returned.
    ''' </summary>
    Public Function GetLastBytesFromFile(ByVal strFileName As String, ByVal intN As Integer) As String
        ' intN of 0 gives an empty array and returns "", while a negative intN makes this
        ' declaration throw before the Try, so the exception reaches the caller.
        Dim bytes(intN - 1) As Byte
        Dim tmpEncoding As System.Text.Encoding = System.Text.Encoding.Default
        Dim bytesRead As Integer
        Dim FS As FileStream
        Try
            ClearLastError()
            FS = File.Open(strFileName, FileMode.Open, FileAccess.Read)
            ' Starts at size minus intN: a 100-byte file with intN = 10 starts at position 90 and
            ' reads bytes 90 to 99.
            FS.Position = GetFileSize(strFileName) - intN
            bytesRead = FS.Read(bytes, 0, intN)
            FS.Close()
            GetLastBytesFromFile = tmpEncoding.GetString(bytes)
        Catch
            SetLastError(Err)
            Try
                FS.Close()
            Catch
            End Try
            GetLastBytesFromFile = ""
        End Try
    End Function
    ''' <summary>
    ''' If the file is shorter than intN the unread bytes stay zero, so the string ends in NULs and
    ''' a header comparison fails.
    ''' </summary>
    Public Function GetFirstBytesFromFile(ByVal strFileName As String, ByVal intN As Integer) As String
        ' As in GetLastBytesFromFile, a negative intN throws here, outside the Try.
        Dim bytes(intN - 1) As Byte
        Dim tmpEncoding As System.Text.Encoding = System.Text.Encoding.Default
        Dim bytesRead As Integer
        Dim FS As FileStream
        Try
            ClearLastError()
            FS = File.Open(strFileName, FileMode.Open, FileAccess.Read)
            bytesRead = FS.Read(bytes, 0, intN)
            FS.Close()
            ' The signature checks below cut these strings by character count, which equals byte
            ' count only when the ANSI code page is single-byte.
            GetFirstBytesFromFile = tmpEncoding.GetString(bytes)
        Catch
            SetLastError(Err)
            If Not FS Is Nothing Then FS.Close()
            GetFirstBytesFromFile = ""
        End Try

    End Function

    ''' <summary>
    ''' Returns the length as Integer, with -1 marking failure. A missing file fails, and so does a
    ''' length above Integer.MaxValue, where CInt overflows. GetFileString and GetLastBytesFromFile
    ''' size their reads from this value.
    ''' </summary>
    Public Function GetFileSize(ByVal strPath As String) As Integer

        Dim FI As FileInfo
        Try
            ClearLastError()
            FI = New FileInfo(strPath)
            GetFileSize = CInt(FI.Length)
        Catch
            SetLastError(Err)
            GetFileSize = -1
        End Try
    End Function

    ''' <summary>
    ''' For a missing file FileInfo reports its fixed earliest file time instead of throwing, so the
    ''' result is a very old stamp rather than "".
    ''' </summary>
    Public Function GetFileModDate(ByVal strPath As String) As String

        Dim FI As FileInfo
        Try
            ClearLastError()
            FI = New FileInfo(strPath)
            GetFileModDate = Format(FI.LastWriteTime, cDateFormat)
        Catch
            SetLastError(Err)
            GetFileModDate = ""
        End Try
    End Function
    ''' <summary>
    ''' Same as GetFileModDate but for the last access time, with the same very old stamp for a
    ''' missing file.
    ''' </summary>
    Public Function GetFileAccessedDate(ByVal strPath As String) As String

        Dim FI As FileInfo
        Try
            ClearLastError()
            FI = New FileInfo(strPath)
            GetFileAccessedDate = Format(FI.LastAccessTime, cDateFormat)
        Catch
            SetLastError(Err)
            GetFileAccessedDate = ""
        End Try
    End Function

    ''' <summary>
    ''' Recurses depth first into every subfolder before adding the folder's own files. Full paths
    ''' serve as both key and value, so the SortedList comes back ordered by path under the default
    ''' comparer. Add throws on a duplicate key, but distinct folders cannot produce the same path.
    ''' A path that is not an existing folder, whether a file or nothing at all, comes back as a
    ''' one-item list. On failure it shows a message box and returns Nothing.
    ''' </summary>
    Public Function GetAllFileName(ByRef strPath As String) As SortedList

        Dim i As Integer
        Dim j As Integer
        Dim strTemp As String
        Dim lstAllFiles As SortedList
        Dim strFiles() As String
        Dim strFilesInDir() As String
        Dim strDirs() As String
        Dim lstFilesInDir As SortedList
        Try
            ClearLastError()
            lstAllFiles = New SortedList
            If Directory.Exists(strPath) Then
                ' get all subdirectories
                strDirs = Directory.GetDirectories(strPath)
                ' then add files in those dirs
                For Each strTemp In strDirs
                    ' The extra parentheses pass a copy to the ByRef parameter, so the recursive
                    ' call cannot change the loop variable.
                    lstFilesInDir = GetAllFileName((strTemp))
                    ' A subfolder that could not be listed has shown its message and is left out.
                    If Not lstFilesInDir Is Nothing Then
                        For j = 0 To lstFilesInDir.Count - 1
                            ' In the subfolder list key and value are the same path, so GetByIndex
                            ' serves for both.
                            lstAllFiles.Add(lstFilesInDir.GetByIndex(j), lstFilesInDir.GetByIndex(j))
                        Next
                    End If
                Next
                ' get all files
                strFiles = Directory.GetFiles(strPath)
                ' and add the files
                For Each strTemp In strFiles
                    lstAllFiles.Add(strTemp, strTemp)
                Next
            Else  ' not a directory, then don't waste my time.
                lstAllFiles.Add(strPath, strPath)
            End If
            GetAllFileName = lstAllFiles
        Catch
            SetLastError(Err)
            MsgBox(Me.GetType.FullName() & ".GetAllFileName: " & Err.Number & ", " & Err.Description)
        End Try
    End Function

    ''' <summary>
    ''' An existing read-only destination is cleared first because CopyTo with overwrite fails on a
    ''' read-only target. Failure to clear it is ignored, so CopyTo reports the error instead.
    ''' </summary>
    Public Function CopyFile(ByVal strSFile As String, ByVal strDFile As String) As Boolean
        Try
            ClearLastError()
            Dim s As FileInfo
            Dim d As FileInfo
            s = New FileInfo(strSFile)
            d = New FileInfo(strDFile)
            Try
                If d.Exists Then
                    If (d.Attributes And FileAttributes.ReadOnly) = FileAttributes.ReadOnly Then
                        d.Attributes = d.Attributes And Not FileAttributes.ReadOnly
                    End If
                End If
            Catch
            End Try
            ' The second argument allows CopyTo to overwrite an existing destination.
            d = s.CopyTo(strDFile, True)
            CopyFile = True
        Catch
            SetLastError(Err)
            CopyFile = False
        End Try
    End Function

    ''' <summary>
    ''' Scans only the folder's own files, not subfolders, and returns just the name without the
    ''' folder. The strict test keeps the first of equal sizes: lengths 5, 9, 9 give the first
    ''' 9-byte file. With no files, or only empty ones, strLargest is never set and the result is
    ''' Nothing, not "".
    ''' </summary>
    Public Function FindLargestFile(ByRef strFolder As String) As String
        Try
            ClearLastError()
            Dim di As DirectoryInfo
            Dim fi() As FileInfo
            Dim i As FileInfo
            Dim lngSize As Long
            Dim strLargest As String
            di = New DirectoryInfo(strFolder)
            fi = di.GetFiles
            lngSize = 0
            For Each i In fi
                If lngSize < i.Length Then
                    strLargest = i.Name
                    lngSize = i.Length
                End If
            Next
            FindLargestFile = strLargest
        Catch
            SetLastError(Err)
            FindLargestFile = ""
        End Try
    End Function

    ''' <summary>
    ''' FileInfo.Delete fails on a read-only file, so the flag is cleared first. A missing file
    ''' throws when Attributes is read, and the method returns False.
    ''' </summary>
    Public Function DeleteFile(ByRef strPath As String) As Boolean
        Try
            ClearLastError()
            Dim fiFile As FileInfo
            fiFile = New FileInfo(strPath)
            If (fiFile.Attributes And FileAttributes.ReadOnly) = FileAttributes.ReadOnly Then
                fiFile.Attributes = fiFile.Attributes And Not FileAttributes.ReadOnly
            End If
            fiFile.Delete()
            DeleteFile = True
        Catch
            SetLastError(Err)
            DeleteFile = False
        End Try
    End Function

    ''' <summary>
    ''' Deletes only when both the modified and the accessed time are older than intDaysOld days.
    ''' </summary>
    Public Function DeleteOldFile(ByVal strPath As String, ByVal intDaysOld As Integer) As Boolean
        Dim strDate As String

        Try
            ClearLastError()
            Dim fiFile As FileInfo
            ' OA dates count one day as 1.0, so intDaysOld = 7 moves the cutoff back seven days.
            strDate = Format(DateTime.FromOADate(Now().ToOADate() - intDaysOld), cDateFormat)
            ' Both sides are strings in cDateFormat, so the less-than test orders them as times. A
            ' date method that fails returns "", which sorts before any stamp, so that file counts
            ' as old and goes to DeleteFile, where a missing file then returns False.
            If GetFileModDate(strPath) < strDate And _
                    GetFileAccessedDate(strPath) < strDate Then
                fiFile = New FileInfo(strPath)
                DeleteOldFile = DeleteFile(strPath)
            Else
                DeleteOldFile = False
            End If
        Catch
            SetLastError(Err)
            DeleteOldFile = False
        End Try
    End Function

    ''' <summary>
    ''' GetFirstBytesFromFile handles its own read errors and returns "", which just fails the
    ''' comparisons. An unreadable file therefore gives False with the error recorded by that call,
    ''' not by this method's Catch.
    ''' </summary>
    Public Function IsRealZipFile(ByVal strFileName As String) As Boolean
        Dim strFC As String
        Dim strFC2 As String
        Dim strTemp As String

        Try
            ClearLastError()
            strFC2 = "PK" & Chr(3) & Chr(4)
            strFC = "~S" & Chr(150) & "F" & Chr(16) & Chr(0) & _
              Chr(150) & "F" & Chr(16) & Chr(0) & Chr(150) & _
          "F" & Chr(16) & Chr(0) & Chr(150) & "F" & Chr(16) & Chr(0) & _
          Chr(23) & "F" & Chr(16) & Chr(0) & Chr(18) & "@" & Chr(22) & _
          Chr(0) & Chr(151) & "F" & Chr(16) & Chr(0) & _
          Chr(17) & "Z" & Chr(18) & Chr(0) & Chr(151) & _
          "F" & Chr(16) & Chr(0) & _
            "Rich" & Chr(150) & "F"
            strTemp = GetFirstBytesFromFile(strFileName, 4)

            Select Case strTemp
                Case strFC2
                    IsRealZipFile = True
                    Exit Function
                Case Else
                    IsRealZipFile = False
                    ' Reading 174 bytes and keeping the right 44 compares characters 131 to 174,
                    ' since 174 minus 44 is 130.
                    strTemp = _
                      Right(GetFirstBytesFromFile(strFileName, _
                      174), 44)
                    If strTemp = strFC Then
                        IsRealZipFile = True
                        Exit Function
                    End If
            End Select
        Catch
            SetLastError(Err)
            MsgBox("Unable to read " & strFileName & ".", MsgBoxStyle.Critical, "Error reading file")
            IsRealZipFile = False
        End Try
    End Function
    ''' <summary>
    ''' True only when the first four bytes read as the text in strFC.
    ''' </summary>
    Public Function IsRealRarFile(ByVal strFileName As String) As Boolean
        Dim strFC As String
        Dim strTemp As String

        Try
            ClearLastError()
            strFC = "Rar!"
            strTemp = GetFirstBytesFromFile(strFileName, 4)

            Select Case strTemp
                Case strFC
                    IsRealRarFile = True
                    Exit Function
                Case Else
                    IsRealRarFile = False
            End Select
        Catch
            SetLastError(Err)
            MsgBox("Unable to read " & strFileName & ".", MsgBoxStyle.Critical, "Error reading file")
            IsRealRarFile = False
        End Try
    End Function
    Public Function IsRealAceFile(ByVal strFileName As String) As Boolean
        Dim strFC As String
        Dim strTemp As String

        Try
            ClearLastError()
            strFC = "**ACE**"
            ' Reading 14 bytes and keeping the right seven compares characters 8 to 14, since 14
            ' minus 7 is 7.
            strTemp = GetFirstBytesFromFile(strFileName, 14)
            strTemp = Right(strTemp, 7)

            Select Case strTemp
                Case strFC
                    IsRealAceFile = True
                    Exit Function
                Case Else
                    IsRealAceFile = False
            End Select
        Catch
            SetLastError(Err)
            MsgBox("Unable to read " & strFileName & ".", MsgBoxStyle.Critical, "Error reading file")
            IsRealAceFile = False
        End Try
    End Function

    ''' <summary>
    ''' Needs all 14 leading bytes to equal strFC; any single differing byte gives False.
    ''' </summary>
    Public Function IsRealEXEFile(ByVal strFileName As String) As Boolean
        Dim strTemp As String
        Dim strFC As String

        Try
            ClearLastError()
            strFC = "MZ" & _
                    Chr(144) & _
                    vbNullChar & _
                    Chr(3) & _
                    vbNullChar & _
                    vbNullChar & _
                    vbNullChar & _
                    Chr(4) & _
                    vbNullChar & _
                    vbNullChar & _
                    vbNullChar & _
                    Chr(255) & _
                    Chr(255) & _
                    vbNullChar
            strTemp = GetFirstBytesFromFile(strFileName, 14)

            Select Case strTemp
                Case strFC
                    IsRealEXEFile = True
                    Exit Function
                Case Else
                    IsRealEXEFile = False
            End Select
        Catch
            SetLastError(Err)
            MsgBox("Unable to read " & strFileName & ".", MsgBoxStyle.Critical, "Error reading file")
            IsRealEXEFile = False
        End Try
    End Function

    ''' <summary>
    ''' Removes the folder and everything beneath it in one call. Directory.Delete fails on a
    ''' read-only file inside, unlike DeleteFile, which clears that flag. Whatever was deleted
    ''' before the failure stays deleted, and False is returned.
    ''' </summary>
    Public Function Deltree(ByVal strPath As String) As Boolean
        Try
            ClearLastError()
            System.IO.Directory.Delete(strPath, True)
            Deltree = True
        Catch
            SetLastError(Err)
            Deltree = False
        End Try
    End Function

End Class
End Namespace
