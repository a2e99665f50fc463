Imports System.IO
Imports Microsoft.Win32
Imports Xunit

''' <summary>
''' Checks, through a click on Form1's button, how the cleaning rewrites Internet Explorer search
''' scopes, search and start pages, and browser open commands in both the local machine and current
''' user hives. The constructor points the environment folders at new temporary ones before each
''' test. Each test plants registry state, clicks the button and reads the registry back. The second
''' test also compares Module1's counters across two clicks.
''' </summary>
Public Class BrowserSettingsTests
    ''' <summary>
    ''' Scope key that the cleaning should leave as the only scope and as DefaultScope.
    ''' </summary>
    Const Google = "{67C334C0-408D-4E6D-B5A7-0ADD6AFFA252}"
    Const ScopesKey = "Software\Microsoft\Internet Explorer\SearchScopes"
    Const MainKey = "Software\Microsoft\Internet Explorer\Main"
    ''' <summary>
    ''' Setup and assertions run once per hive, so both hives must end up cleaned.
    ''' </summary>
    ReadOnly Hives As RegistryKey() = {Registry.LocalMachine, Registry.CurrentUser}

    Public Sub New()
        ' xUnit builds a new instance for every test, so each test gets new folders.
        PointFolders()
    End Sub

    <Fact>
    Public Sub ButtonReplacesForeignScopeAndPagesInBothHives()
        For Each hive In Hives
            ' A foreign scope GUID that the cleaning is expected to delete.
            Using scope = hive.CreateSubKey(ScopesKey & "\{11111111-2222-3333-4444-555555555555}")
                scope.SetValue("URL", "http://search.example/?q={searchTerms}")
            End Using
            Using main = hive.CreateSubKey(MainKey)
                main.SetValue("Start Page", "http://start.example")
            End Using
        Next
        Dim chrome = SystemDrive & "\Program Files\Google\Chrome\Application\chrome.exe"
        Dim ie86 = SystemDrive & "\program files (x86)\Internet Explorer\iexplore.exe"
        For Each browser In {chrome, ie86}
            ' Backslashes become slashes so the path still splits into folders off Windows;
            ' SystemDrive is a temporary folder here.
            Directory.CreateDirectory(Path.GetDirectoryName(browser.Replace("\", "/")))
            File.WriteAllText(browser.Replace("\", "/"), "")
        Next

        ClickClean()

        For Each hive In Hives
            Using scopes = hive.OpenSubKey(ScopesKey)
                ' Only the Google scope may remain, whatever the case of its name.
                Assert.Equal({Google}, scopes.GetSubKeyNames(), StringComparer.OrdinalIgnoreCase)
                Assert.Equal(Google, scopes.GetValue("DefaultScope"))
                Using scope = scopes.OpenSubKey(Google)
                    Assert.Equal("Google", scope.GetValue("DisplayName"))
                    Assert.StartsWith("http://www.google.com/search?q={searchTerms}", scope.GetValue("URL"))
                End Using
            End Using
            Using main = hive.OpenSubKey(MainKey)
                For Each name In {"Search Page", "Search Bar", "Start Page", "Start Page Redirect Cache"}
                    Assert.Equal("http://www.google.com", main.GetValue(name))
                Next
            End Using
        Next
        Using clients = Registry.LocalMachine.OpenSubKey("SOFTWARE\Clients\StartMenuInternet")
            Assert.Equal(chrome, clients.OpenSubKey("Google Chrome\shell\open\command").GetValue(""))
            Assert.Equal(ie86, clients.OpenSubKey("Iexplore.exe\shell\open\command").GetValue(""))
        End Using
        ' After the click the form must no longer stay on top.
        Assert.False(Global.WindowsApplication1.My.MyProject.Forms.Form1.TopMost)
        Assert.NotNull(Global.WindowsApplication1.My.MyProject.Forms.Dialog1.PictureBox1.Image)
    End Sub

    <Fact>
    Public Sub MissingScopesKeyLowersDelcountOnly()
        For Each hive In Hives
            ' The first click runs with the scopes key present and sets the baseline counters.
            hive.CreateSubKey(ScopesKey).Close()
        Next
        ClickClean()
        Dim delcount = Module1.delcount, makecount = Module1.makecount
        For Each hive In Hives
            ' The key is removed so the next click takes the missing-key path.
            hive.DeleteSubKeyTree(ScopesKey)
        Next

        ClickClean()

        ' CInt converts the counters, whatever type they hold, so they compare as numbers.
        Assert.True(CInt(Module1.delcount) < CInt(delcount))
        Assert.Equal(makecount, Module1.makecount)
        For Each hive In Hives
            ' The missing key is recreated, with Google as the default scope.
            Assert.Equal(Google, hive.OpenSubKey(ScopesKey).GetValue("DefaultScope"))
        Next
    End Sub
End Class
