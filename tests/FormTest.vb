Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Each test gets a main window as Application creates it, shown under the display, and a new
''' folder. The registry values that the program writes are kept and put back afterwards; monthly
''' checks stay off unless a test turns them on.
''' </summary>
Public MustInherit Class FormTest
    Implements IDisposable

    Protected Const Key As String = "HKEY_LOCAL_MACHINE\SOFTWARE\ElraVan\SearchAndReplace"
    Private ReadOnly m_objSaved As New Dictionary(Of String, Object)
    Protected ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
    Friend F As SearchAndReplace.frmMain

    Protected Sub New()
        For Each strName In {"CheckForUpdates", "LastVersionCheck"}
            m_objSaved(strName) = Microsoft.Win32.Registry.GetValue(Key, strName, Nothing)
        Next
        SetValue("CheckForUpdates", "N")
        Directory.CreateDirectory(Folder)
        Reopen()
    End Sub

    ''' <summary>Closes the main window, if one is open, and opens a new one.</summary>
    Protected Sub Reopen()
        If F IsNot Nothing Then F.Close()
        F = New SearchAndReplace.frmMain(New SearchAndReplace.Application)
        F.Show()
    End Sub

    Protected Shared Sub SetValue(ByVal strName As String, ByVal objValue As Object)
        If objValue Is Nothing Then
            Using objKey = Microsoft.Win32.Registry.LocalMachine.CreateSubKey(Key.Substring(Key.IndexOf("\"c) + 1))
                objKey.DeleteValue(strName, False)
            End Using
        Else
            Microsoft.Win32.Registry.SetValue(Key, strName, objValue)
        End If
    End Sub

    Protected Function WriteFile(ByVal strName As String, ByVal strText As String) As String
        Dim strPath As String = Path.Combine(Folder, strName)
        Directory.CreateDirectory(Path.GetDirectoryName(strPath))
        File.WriteAllText(strPath, strText, New Text.UTF8Encoding(False))
        Return strPath
    End Function

    Protected Function ReadFile(ByVal strName As String) As String
        Return File.ReadAllText(Path.Combine(Folder, strName))
    End Function

    ''' <summary>Replaces strFrom by strTo in the folder, in simple mode, and returns the status bar.</summary>
    Protected Function Run(ByVal strFrom As String, ByVal strTo As String) As String
        F.txtPath.Text = Folder
        F.txtFrom.Text = strFrom
        F.txtTo.Text = strTo
        F.cmdExecute.PerformClick()
        Return F.sbInfo.Panels(0).Text
    End Function

    ''' <summary>Raises an event of a control the way the framework does.</summary>
    Protected Shared Sub Raise(ByVal objControl As Control, ByVal strMethod As String, ByVal objArgs As EventArgs)
        objControl.GetType().GetMethod(strMethod, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {objArgs.GetType()}, Nothing).Invoke(objControl, {objArgs})
    End Sub

    ''' <summary>
    ''' Runs the action while a timer closes the first message box that opens, on any thread, and
    ''' returns its text, or Nothing when none opened.
    ''' </summary>
    Protected Shared Function MessageDuring(ByVal objAction As Action) As String
        Dim strText As String = Nothing
        Using objTimer As New Timer With {.Interval = 50}
            AddHandler objTimer.Tick,
                Sub()
                    For Each objForm As Form In System.Windows.Forms.Application.OpenForms
                        If objForm.GetType().Name = "MessageBoxForm" Then
                            objTimer.Stop()
                            strText = CStr(objForm.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(objForm))
                            objForm.BeginInvoke(New MethodInvoker(AddressOf objForm.Close))
                            Exit For
                        End If
                    Next
                End Sub
            objTimer.Start()
            objAction()
        End Using
        Return strText
    End Function

    ''' <summary>Handles the window's messages until the condition holds or the seconds are over.</summary>
    Protected Shared Sub PumpUntil(ByVal objCondition As Func(Of Boolean), ByVal dblSeconds As Double)
        Dim datEnd As Date = Now.AddSeconds(dblSeconds)
        Do Until objCondition() OrElse Now > datEnd
            System.Windows.Forms.Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        F.Close()
        For Each objPair In m_objSaved
            SetValue(objPair.Key, objPair.Value)
        Next
        Directory.Delete(Folder, True)
    End Sub

End Class
