Imports System.IO

<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs the cleaning as the program does: Form1 shown, its button clicked. Every click also runs the
''' shortcut job, so the folders it reads always point under a new temporary folder.
''' </summary>
Module Cleaning
    ' Module1 reads SystemDrive once, when it is first used.
    ReadOnly Property SystemDrive As String = NewFolder()

    Function NewFolder() As String
        Dim folder = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(folder)
        Return folder
    End Function

    ''' <summary>Points appdata, userprofile, public and programdata at folders under a new one, which it returns.</summary>
    Function PointFolders() As String
        Environment.SetEnvironmentVariable("SystemDrive", SystemDrive)
        Environment.SetEnvironmentVariable("HomeDrive", NewFolder())
        Dim root = NewFolder()
        For Each name In {"appdata", "userprofile", "public", "programdata"}
            Environment.SetEnvironmentVariable(name, Path.Combine(root, name))
        Next
        Return root
    End Function

    Sub ClickClean()
        Dim form = Global.WindowsApplication1.My.MyProject.Forms.Form1
        form.Show()
        form.Button1.PerformClick()
    End Sub
End Module
