Imports System.IO
Imports Xunit

''' <summary>
''' Checks that the click clears shortcut arguments holding web addresses and keeps all other
''' arguments. The shortcuts are built through WScript.Shell in the folders that PointFolders sets
''' up. Root is a new folder for each test instance.
''' </summary>
Public Class ShortcutTests
    ReadOnly Root As String = PointFolders()

    ''' <summary>
    ''' Fixed target, folder and description let AssertShortcut show that only the arguments
    ''' changed.
    ''' </summary>
    Private Function MakeShortcut(folder As String, arguments As String) As String
        Directory.CreateDirectory(Path.Combine(Root, folder))
        Dim link = Path.Combine(Root, folder, "app.lnk")
        Dim shortcut = CreateObject("WScript.Shell").CreateShortcut(link)
        shortcut.TargetPath = "C:\Apps\app.exe"
        shortcut.Arguments = arguments
        shortcut.WorkingDirectory = "C:\Apps"
        shortcut.Description = "App"
        shortcut.Save()
        Return link
    End Function

    Private Sub AssertShortcut(link As String, arguments As String)
        Dim shortcut = CreateObject("WScript.Shell").CreateShortcut(link)
        Assert.Equal("C:\Apps\app.exe", shortcut.TargetPath)
        Assert.Equal(arguments, shortcut.Arguments)
        Assert.Equal("C:\Apps", shortcut.WorkingDirectory)
        Assert.Equal("App", shortcut.Description)
    End Sub

    <Fact>
    Public Sub ButtonStripsWebAddressesOnly()
        ' Quick Launch exists only in this test; the second test runs without it.
        Directory.CreateDirectory(Path.Combine(Root, "appdata", "Microsoft", "Internet Explorer", "Quick Launch"))
        Dim desktop = MakeShortcut(Path.Combine("userprofile", "desktop"), "http://ads.example")
        Dim startMenu = MakeShortcut(Path.Combine("programdata", "Microsoft", "Windows", "Start Menu", "Programs", "Tools"), "www.ads.example")
        ' Has no web address, so it must survive the click.
        Dim plain = MakeShortcut(Path.Combine("public", "desktop"), "--profile work")

        ClickClean()

        AssertShortcut(desktop, "")
        AssertShortcut(startMenu, "")
        AssertShortcut(plain, "--profile work")
        Assert.NotNull(Global.WindowsApplication1.My.MyProject.Forms.Dialog1.PictureBox4.Image)
    End Sub

    <Fact>
    Public Sub MissingQuickLaunchDoesNotStopLaterFolders()
        ' Has no scheme and no www, yet it is still expected to be stripped.
        Dim desktop = MakeShortcut(Path.Combine("userprofile", "desktop"), "search.com")

        ClickClean()

        AssertShortcut(desktop, "")
    End Sub
End Class
