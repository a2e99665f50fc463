' Stand-in for the WScript.Shell object of the Windows Script Host, which doesn't exist off Windows.
' The .vbproj compiles it into the program off Windows only; CreateObject("WScript.Shell") finds it by
' its ProgId. A shortcut here is the stand-in's own plain text file of four lines: TargetPath,
' Arguments, WorkingDirectory and Description. Windows' binary .lnk format is not read or written.
Imports System.IO
Imports System.Runtime.InteropServices

<ProgId("WScript.Shell")>
Public Class WScriptShell
    Public Function CreateShortcut(path As String) As WshShortcut
        Return New WshShortcut(path)
    End Function
End Class

Public Class WshShortcut
    Private ReadOnly path As String
    Public Property TargetPath As String = ""
    Public Property Arguments As String = ""
    Public Property WorkingDirectory As String = ""
    Public Property Description As String = ""

    Public Sub New(path As String)
        Me.path = path
        If Not File.Exists(path) Then Return
        Dim lines As String() = File.ReadAllLines(path)
        ReDim Preserve lines(3)
        TargetPath = lines(0) & ""
        Arguments = lines(1) & ""
        WorkingDirectory = lines(2) & ""
        Description = lines(3) & ""
    End Sub

    Public Sub Save()
        File.WriteAllLines(path, {TargetPath, Arguments & "", WorkingDirectory, Description})
    End Sub
End Class
