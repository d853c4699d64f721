Imports System.Net

''' <summary>
''' Checks the update menu items against a local server; FormTest keeps the registry values and puts
''' them back afterwards.
''' </summary>
Public Class UpdateTests
    Inherits FormTest

    Private Shared ReadOnly Running As Version = GetType(SearchAndReplace.Application).Assembly.GetName().Version
    Private Shared ReadOnly Newer As String = New Version(Running.Major + 1, 0).ToString()

    ''' <summary>Serves one version on loopback at the address of the VersionCheckUrl setting.</summary>
    Private Class VersionServer
        Implements IDisposable
        Private ReadOnly m_objListener As New HttpListener
        Public Requests As Integer

        Public Sub New(ByVal strVersion As String)
            Dim strUrl As String = System.Configuration.ConfigurationManager.AppSettings("VersionCheckUrl")
            ' The listener prefix is the setting's address cut after its last slash, since a
            ' prefix must end in one.
            m_objListener.Prefixes.Add(strUrl.Substring(0, strUrl.LastIndexOf("/"c) + 1))
            m_objListener.Start()
            Dim objThread As New Threading.Thread(
                Sub()
                    Try
                        Do
                            ' Each request is answered with the version as plain text, and is
                            ' counted only after the response is closed.
                            Dim objContext As HttpListenerContext = m_objListener.GetContext()
                            Dim bytVersion As Byte() = Text.Encoding.ASCII.GetBytes(strVersion)
                            objContext.Response.OutputStream.Write(bytVersion, 0, bytVersion.Length)
                            objContext.Response.Close()
                            Threading.Interlocked.Increment(Requests)
                        Loop
                    Catch
                    End Try
                End Sub)
            ' A background thread does not keep the test process alive.
            objThread.IsBackground = True
            objThread.Start()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            m_objListener.Close()
        End Sub
    End Class

    <Fact>
    Public Sub CheckNow_SaysNewerVersion_UpToDate_OrCouldNotCheck()
        Using New VersionServer(Newer)
            Assert.Contains(Newer, MessageDuring(AddressOf F.mnuCheckForUpdates.PerformClick))
        End Using
        Using New VersionServer(Running.ToString())
            Assert.Contains("up to date", MessageDuring(AddressOf F.mnuCheckForUpdates.PerformClick))
        End Using
        ' With no server listening the download fails, and the explicit check reports it.
        Assert.Contains("Could not check", MessageDuring(AddressOf F.mnuCheckForUpdates.PerformClick))
    End Sub

    <Fact>
    Public Sub Monthly_TogglesAndStoresTheMark_AndOnlyNTurnsItOff()
        SetValue("CheckForUpdates", Nothing)
        Reopen()
        ' Without a stored value the monthly check shows as on.
        Assert.True(F.mnuUpdateMonthly.Checked)
        F.mnuUpdateMonthly.PerformClick()
        Assert.Equal("N", Microsoft.Win32.Registry.GetValue(Key, "CheckForUpdates", Nothing))
        Reopen()
        Assert.False(F.mnuUpdateMonthly.Checked)
        F.mnuUpdateMonthly.PerformClick()
        Assert.Equal("Y", Microsoft.Win32.Registry.GetValue(Key, "CheckForUpdates", Nothing))
        Reopen()
        Assert.True(F.mnuUpdateMonthly.Checked)

        ' A lowercase n also turns the check off.
        SetValue("CheckForUpdates", "n")
        Reopen()
        Assert.False(F.mnuUpdateMonthly.Checked)
    End Sub

    <Fact>
    Public Sub ScheduledCheck_RunsAtMostMonthly_AndSpeaksOnlyOfANewerVersion()
        SetValue("CheckForUpdates", "Y")
        SetValue("LastVersionCheck", Nothing)
        Using objServer As New VersionServer(Running.ToString())
            Dim strText As String = MessageDuring(
                Sub()
                    ' Activating the window starts the scheduled check, since it is on and no last
                    ' check is stored.
                    Raise(F, "OnActivated", EventArgs.Empty)
                    PumpUntil(Function() objServer.Requests = 1, 10)
                    ' The extra half second gives any message box time to open.
                    PumpUntil(Function() False, 0.5)
                End Sub)
            Assert.Equal(1, objServer.Requests)
            ' The server gives the running version, so the quiet check shows no message but stores
            ' today's date.
            Assert.Null(strText)
            Assert.Equal(Today.ToString("yyyy-MM-dd"), Microsoft.Win32.Registry.GetValue(Key, "LastVersionCheck", Nothing))

            Reopen()
            ' The last check is now today, so activating a new window asks the server nothing.
            Raise(F, "OnActivated", EventArgs.Empty)
            PumpUntil(Function() False, 0.5)
            Assert.Equal(1, objServer.Requests)
        End Using

        ' Exactly one month ago is not later than Today.AddMonths(-1), so the check runs again and
        ' reports the newer version.
        SetValue("LastVersionCheck", Today.AddMonths(-1).ToString("yyyy-MM-dd"))
        Using New VersionServer(Newer)
            Assert.Contains(Newer, MessageDuring(
                Sub()
                    Reopen()
                    Raise(F, "OnActivated", EventArgs.Empty)
                    PumpUntil(Function() System.Windows.Forms.Application.OpenForms.OfType(Of Form)().Any(Function(objForm) objForm.GetType().Name = "MessageBoxForm"), 10)
                    PumpUntil(Function() False, 0.5)
                End Sub))
        End Using
    End Sub

End Class
