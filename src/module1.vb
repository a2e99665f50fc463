Option Compare Text
Option Explicit On
Module Module1
    Dim browserpath As String
    ''' <summary>
    ''' If SystemDrive is unset, the concatenation treats Nothing as an empty string, and the path
    ''' becomes rooted at the current drive.
    ''' </summary>
    Private IEpath As String = (Environment.GetEnvironmentVariable("SystemDrive") & "\program files\Internet Explorer\iexplore.exe")
    Private gcpath As String = (Environment.GetEnvironmentVariable("SystemDrive") & "\Program Files\Google\Chrome\Application\chrome.exe")
    Private FFpath As String = (Environment.GetEnvironmentVariable("SystemDrive") & "\Program Files\Mozilla Firefox\firefox.exe")
    ''' <summary>
    ''' The (x86) paths are the fallbacks used when the 64-bit location has no executable.
    ''' </summary>
    Private IEpath86 As String = (Environment.GetEnvironmentVariable("SystemDrive") & "\program files (x86)\Internet Explorer\iexplore.exe")
    Private gcpath86 As String = (Environment.GetEnvironmentVariable("SystemDrive") & "\Program Files (x86)\Google\Chrome\Application\chrome.exe")
    Private FFpath86 As String = (Environment.GetEnvironmentVariable("SystemDrive") & "\Program Files (x86)\Mozilla Firefox\firefox.exe")

    ''' <summary>
    ''' The counters are declared as String but hold numbers. Each "+ 1" converts the text to a
    ''' number and back, which works only because Option Strict is off.
    ''' </summary>
    Public delcount As String
    Public makecount As String
    ''' <summary>
    ''' Dialog1 always shows the tick once resetbrowsersettings returns, because resetbrowsersettings
    ''' swallows every exception. The tick does not mean every write succeeded.
    ''' </summary>
    Public Sub registrycleaner()
        Form1.TopMost = False
        resetbrowsersettings()
        Dialog1.PictureBox1.Image = My.Resources.tick
    End Sub
    ''' <summary>
    ''' Every step has its own Try with an empty Catch, so one failure, such as missing admin rights
    ''' for HKEY_LOCAL_MACHINE, never stops the later steps. A failure shows up only as a lower
    ''' delcount or makecount. The function never sets a return value.
    ''' </summary>
    Private Function resetbrowsersettings()
        ' Reset on every run, so the counts reflect only this pass.
        delcount = 0
        makecount = 0
        ' Shell does not wait by default, so taskkill may still be running when the registry edits
        ' start. Only Internet Explorer is closed here; Chrome and Firefox are left running.
        Shell("taskkill /F /IM iexplore.exe", AppWinStyle.Hide)
        Try
            ' DeleteSubKeyTree throws if the key is absent, so delcount rises only when a tree was
            ' really removed. Deleting first drops any extra search scopes, and the SetValue calls
            ' below recreate the key.
            My.Computer.Registry.LocalMachine.DeleteSubKeyTree("Software\Microsoft\Internet Explorer\searchScopes")
            delcount = delcount + 1
        Catch ex As Exception

        End Try
        Try
            ' This GUID must match the subkey name used for the Google scope below, or the default
            ' points at a scope that does not exist.
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\Software\Microsoft\Internet Explorer\SearchScopes", "DefaultScope", "{67C334C0-408D-4E6D-B5A7-0ADD6AFFA252}")
            makecount = makecount + 1
        Catch ex As Exception

        End Try
        Try
            ' The explicit DWord kind makes the integer stored as REG_DWORD. String values without
            ' a kind are stored as REG_SZ.
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\Software\Microsoft\Internet Explorer\SearchScopes", "DisplayQuickPick", 1, Microsoft.Win32.RegistryValueKind.DWord)
            makecount = makecount + 1
        Catch ex As Exception

        End Try
        Try
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\Software\Microsoft\Internet Explorer\SearchScopes", "DownloadRetries", 0, Microsoft.Win32.RegistryValueKind.DWord)
            makecount = makecount + 1
        Catch ex As Exception

        End Try
        Try
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\Software\Microsoft\Internet Explorer\SearchScopes", "DownloadUpdates", 1, Microsoft.Win32.RegistryValueKind.DWord)
            makecount = makecount + 1
        Catch ex As Exception

        End Try
        Try
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\Software\Microsoft\Internet Explorer\SearchScopes", "ShowSearchSuggestionsGlobal", 1, Microsoft.Win32.RegistryValueKind.DWord)
            makecount = makecount + 1
        Catch ex As Exception

        End Try
        Try
            ' This is a one-element array holding a single zero byte, written as REG_BINARY.
            Dim bytes As Byte() = {0}
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\Software\Microsoft\Internet Explorer\SearchScopes", "UpgradeTime", bytes, Microsoft.Win32.RegistryValueKind.Binary)
            makecount = makecount + 1
        Catch ex As Exception

        End Try
        Try
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\Software\Microsoft\Internet Explorer\SearchScopes", "Version", 2, Microsoft.Win32.RegistryValueKind.DWord)
            makecount = makecount + 1
        Catch ex As Exception

        End Try
        Try
            ' Registry.SetValue creates missing keys, so this write also creates the scope subkey
            ' after the delete above.
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\Software\Microsoft\Internet Explorer\SearchScopes\{67C334C0-408D-4E6D-B5A7-0ADD6AFFA252}", "DisplayName", "Google")
            makecount = makecount + 1
        Catch ex As Exception

        End Try
        Try
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\Software\Microsoft\Internet Explorer\SearchScopes\{67C334C0-408D-4E6D-B5A7-0ADD6AFFA252}", "FaviconPath", "http://www.google.com/favicon.ico")
            makecount = makecount + 1
        Catch ex As Exception

        End Try
        Try
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\Software\Microsoft\Internet Explorer\SearchScopes\{67C334C0-408D-4E6D-B5A7-0ADD6AFFA252}", "FaviconURL", "http://www.google.com/favicon.ico")
            makecount = makecount + 1
        Catch ex As Exception

        End Try
        Try
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\Software\Microsoft\Internet Explorer\SearchScopes\{67C334C0-408D-4E6D-B5A7-0ADD6AFFA252}", "OSDFileURL", "http://www.iegallery.com/en-us/AddOns/DownloadAddOn?resourceId=813")
            makecount = makecount + 1
        Catch ex As Exception

        End Try
        Try
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\Software\Microsoft\Internet Explorer\SearchScopes\{67C334C0-408D-4E6D-B5A7-0ADD6AFFA252}", "ShowSearchSuggestions", 1, Microsoft.Win32.RegistryValueKind.DWord)
            makecount = makecount + 1
        Catch ex As Exception

        End Try
        Try
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\Software\Microsoft\Internet Explorer\SearchScopes\{67C334C0-408D-4E6D-B5A7-0ADD6AFFA252}", "SuggestionsURL", "http://clients5.google.com/complete/search?q={searchTerms}&client=ie8&mw={ie:maxWidth}&sh={ie:sectionHeight}&rh={ie:rowHeight}&inputencoding={inputEncoding}&outputencoding={outputEncoding}")
            makecount = makecount + 1
        Catch ex As Exception

        End Try
        Try
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\Software\Microsoft\Internet Explorer\SearchScopes\{67C334C0-408D-4E6D-B5A7-0ADD6AFFA252}", "URL", "http://www.google.com/search?q={searchTerms}&sourceid=ie7&rls=com.microsoft:{language}:{referrer:source}&ie={inputEncoding?}&oe={outputEncoding?}")
            makecount = makecount + 1
        Catch ex As Exception

        End Try
        Try
            ' This repeats the same delete and rebuild for the current user. Per-user values are
            ' kept separate from the machine-wide ones.
            My.Computer.Registry.CurrentUser.DeleteSubKeyTree("Software\Microsoft\Internet Explorer\searchScopes")
            delcount = delcount + 1

        Catch ex As Exception

        End Try
        Try
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\Internet Explorer\SearchScopes", "DefaultScope", "{67C334C0-408D-4E6D-B5A7-0ADD6AFFA252}")
            makecount = makecount + 1
        Catch ex As Exception

        End Try
        Try
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\Internet Explorer\SearchScopes", "DisplayQuickPick", 1, Microsoft.Win32.RegistryValueKind.DWord)
            makecount = makecount + 1
        Catch ex As Exception

        End Try
        Try
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\Internet Explorer\SearchScopes", "DownloadRetries", 0, Microsoft.Win32.RegistryValueKind.DWord)
            makecount = makecount + 1
        Catch ex As Exception

        End Try
        Try
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\Internet Explorer\SearchScopes", "DownloadUpdates", 1, Microsoft.Win32.RegistryValueKind.DWord)
            makecount = makecount + 1
        Catch ex As Exception

        End Try
        Try
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\Internet Explorer\SearchScopes", "ShowSearchSuggestionsGlobal", 1, Microsoft.Win32.RegistryValueKind.DWord)
            makecount = makecount + 1
        Catch ex As Exception

        End Try
        Try
            Dim bytes As Byte() = {0}
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\Internet Explorer\SearchScopes", "UpgradeTime", bytes, Microsoft.Win32.RegistryValueKind.Binary)
            makecount = makecount + 1
        Catch ex As Exception

        End Try
        Try
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\Internet Explorer\SearchScopes", "Version", 2, Microsoft.Win32.RegistryValueKind.DWord)
            makecount = makecount + 1
        Catch ex As Exception

        End Try
        Try
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\Internet Explorer\SearchScopes\{67C334C0-408D-4E6D-B5A7-0ADD6AFFA252}", "DisplayName", "Google")
            makecount = makecount + 1
        Catch ex As Exception

        End Try
        Try
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\Internet Explorer\SearchScopes\{67C334C0-408D-4E6D-B5A7-0ADD6AFFA252}", "FaviconPath", "http://www.google.com/favicon.ico")
            makecount = makecount + 1
        Catch ex As Exception

        End Try
        Try
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\Internet Explorer\SearchScopes\{67C334C0-408D-4E6D-B5A7-0ADD6AFFA252}", "FaviconURL", "http://www.google.com/favicon.ico")
            makecount = makecount + 1
        Catch ex As Exception

        End Try
        Try
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\Internet Explorer\SearchScopes\{67C334C0-408D-4E6D-B5A7-0ADD6AFFA252}", "OSDFileURL", "http://www.iegallery.com/en-us/AddOns/DownloadAddOn?resourceId=813")
            makecount = makecount + 1
        Catch ex As Exception

        End Try
        Try
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\Internet Explorer\SearchScopes\{67C334C0-408D-4E6D-B5A7-0ADD6AFFA252}", "ShowSearchSuggestions", 1, Microsoft.Win32.RegistryValueKind.DWord)
            makecount = makecount + 1
        Catch ex As Exception

        End Try
        Try
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\Internet Explorer\SearchScopes\{67C334C0-408D-4E6D-B5A7-0ADD6AFFA252}", "SuggestionsURL", "http://clients5.google.com/complete/search?q={searchTerms}&client=ie8&mw={ie:maxWidth}&sh={ie:sectionHeight}&rh={ie:rowHeight}&inputencoding={inputEncoding}&outputencoding={outputEncoding}")
            makecount = makecount + 1
        Catch ex As Exception

        End Try
        Try
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\Internet Explorer\SearchScopes\{67C334C0-408D-4E6D-B5A7-0ADD6AFFA252}", "URL", "http://www.google.com/search?q={searchTerms}&sourceid=ie7&rls=com.microsoft:{language}:{referrer:source}&ie={inputEncoding?}&oe={outputEncoding?}")
            makecount = makecount + 1
        Catch ex As Exception

        End Try
        Try
            ' The search and start pages are written under both HKEY_LOCAL_MACHINE and
            ' HKEY_CURRENT_USER so that both copies agree.
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\Software\Microsoft\Internet Explorer\Main", "Search Page", "http://www.google.com")
            makecount = makecount + 1
        Catch ex As Exception

        End Try
        Try
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\Software\Microsoft\Internet Explorer\Main", "Search Bar", "http://www.google.com")
            makecount = makecount + 1
        Catch ex As Exception

        End Try
        Try
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\Software\Microsoft\Internet Explorer\Main", "Start Page", "http://www.google.com")
            makecount = makecount + 1
        Catch ex As Exception

        End Try
        Try
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\Software\Microsoft\Internet Explorer\Main", "Start Page Redirect Cache", "http://www.google.com")
            makecount = makecount + 1
        Catch ex As Exception

        End Try
        Try
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\Software\Microsoft\Internet Explorer\Main", "NewTabPageShow", 1, Microsoft.Win32.RegistryValueKind.DWord)
            makecount = makecount + 1
        Catch ex As Exception

        End Try
        Try
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\Internet Explorer\Main", "Search Page", "http://www.google.com")
            makecount = makecount + 1
        Catch ex As Exception

        End Try
        Try
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\Internet Explorer\Main", "Search Bar", "http://www.google.com")
            makecount = makecount + 1
        Catch ex As Exception

        End Try
        Try
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\Internet Explorer\Main", "Start Page", "http://www.google.com")
            makecount = makecount + 1
        Catch ex As Exception

        End Try
        Try
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\Internet Explorer\Main", "Start Page Redirect Cache", "http://www.google.com")
            makecount = makecount + 1
        Catch ex As Exception

        End Try
        Try
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\Internet Explorer\Main", "NewTabPageShow", 1, Microsoft.Win32.RegistryValueKind.DWord)
            makecount = makecount + 1
        Catch ex As Exception

        End Try
        Try
            ' The 64-bit path is tested first, then the x86 one. A browser found in neither gets
            ' no command.
            If My.Computer.FileSystem.FileExists(IEpath) Then
                ' browserpath is one shared module field. Each of the three browser blocks overwrites
                ' it before use, so the blocks must each assign it first.
                browserpath = IEpath
            ElseIf My.Computer.FileSystem.FileExists(IEpath86) Then
                browserpath = IEpath86
            Else
                Exit Try
            End If
            ' An empty value name sets the key's default value, which holds the launch command.
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Clients\StartMenuInternet\Iexplore.exe\shell\open\command", "", browserpath)
            makecount = makecount + 1

        Catch ex As Exception

        End Try
        Try
            If My.Computer.FileSystem.FileExists(gcpath) Then
                browserpath = gcpath
            ElseIf My.Computer.FileSystem.FileExists(gcpath86) Then
                browserpath = gcpath86
            Else
                Exit Try
            End If
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Clients\StartMenuInternet\Google Chrome\shell\open\command", "", browserpath)
            makecount = makecount + 1

        Catch ex As Exception

        End Try
        Try
            If My.Computer.FileSystem.FileExists(FFpath) Then
                browserpath = FFpath
            ElseIf My.Computer.FileSystem.FileExists(FFpath86) Then
                browserpath = FFpath86
            Else
                Exit Try
            End If
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Clients\StartMenuInternet\FIREFOX.EXE\shell\open\command", "", browserpath)
            makecount = makecount + 1

        Catch ex As Exception

        End Try
    End Function
End Module
