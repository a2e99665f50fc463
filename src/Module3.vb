' Scans a fixed set of desktop, Quick Launch and Start Menu folders, including their subfolders,
' for .lnk shortcuts whose arguments mention a web address, and saves each match with its target
' kept and its arguments cleared. shortcutcleaner sets the shared dirpath field before each
' cleanfolder call, and cleanfolder hands each shortcut to GetTarget, which fills shared fields
' and calls find, which calls Createlnk. Data moves through module fields, so these steps must run
' in this order, one shortcut at a time.
Option Compare Text
Imports System.IO
Imports System.Security
Imports System.Security.Permissions
Imports System.Security.AccessControl
Imports Microsoft.Win32.Registry
Module Module3
    Dim di As DirectoryInfo
    Dim dirpath As String
    Dim lnkfiles As FileInfo()
    Dim lnkcount As Integer
    Dim lnkfile As FileInfo
    Dim files As New List(Of String)
    Dim filePath As String
    Dim file As String
    Dim link As String
    Dim filename As String
    Dim path1 As String
    Dim searchpattern As String
    Dim foundlist As New List(Of String)
    Dim Getargument As String
    Dim destination As String
    Dim GetTargetpath As String
    Dim getstartin As String
    Dim getcomments As String
    Dim foundcount As String
    ''' <summary>
    ''' Resets the counter, so numbering restarts at 1, while foundlist itself keeps entries from
    ''' earlier runs.
    ''' </summary>
    Public Sub shortcutcleaner()
        foundcount = 0
        dirpath = Environment.GetEnvironmentVariable("appdata") & "\Microsoft\Internet Explorer\Quick Launch\"
        cleanfolder()
        dirpath = Environment.GetEnvironmentVariable("userprofile") & "\desktop\"
        cleanfolder()
        dirpath = Environment.GetEnvironmentVariable("public") & "\desktop\"
        cleanfolder()
        dirpath = Environment.GetEnvironmentVariable("programdata") & "\Microsoft\Windows\Start Menu\"
        cleanfolder()
        dirpath = Environment.GetEnvironmentVariable("programdata") & "\Microsoft\Windows\Start Menu\"
        cleanfolder()
        dirpath = Environment.GetEnvironmentVariable("programdata") & "\Start Menu\"
        cleanfolder()
        dirpath = Environment.GetEnvironmentVariable("appdata") & "\Microsoft\Windows\Start Menu\Programs\"
        cleanfolder()
        ' The tick is shown only after every folder has been scanned, and a failure to set it is
        ' ignored.
        Try
            Dialog1.PictureBox4.Image = My.Resources.tick  'tick icon
        Catch ex As Exception
        End Try
    End Sub
    Public Function cleanfolder()
        Try
            Dim folder As New DirectoryInfo(dirpath)
            searchpattern = "*.lnk"
            ' AllDirectories also takes in shortcuts in every subfolder, such as the Programs
            ' folders under Start Menu.
            lnkfiles = folder.GetFiles(searchpattern, SearchOption.AllDirectories)
            lnkcount = lnkfiles.Length
        Catch ex As Exception
            ' A missing folder has no shortcuts; the previous folder's are not checked again.
            lnkcount = 0
        End Try
        Try
            If lnkcount > 0 Then
                ' An exception escaping here ends the loop for the rest of this folder, but
                ' GetTarget and find trap their own errors.
                For Each lnkfile In lnkfiles
                    filePath = lnkfile.DirectoryName
                    filename = lnkfile.FullName
                    path1 = lnkfile.DirectoryName & "\"
                    ' Every shortcut seen is recorded here, matched or not, and the list is never
                    ' cleared.
                    files.Add(lnkfile.FullName)
                    GetTarget(filename)
                Next
            End If
        Catch ex As Exception
        End Try
    End Function
    Public Function GetTarget(ByVal strPath As String) As String
        'This function returns the target path of the link

        On Error GoTo err_GetTarget

        Dim linkTarget As String = ""
        Dim commandline As String
        Dim oShell As Object
        Dim oShortcut As Object

        oShell = CreateObject("WScript.Shell")
        oShortcut = oShell.CreateShortcut(strPath)

        linkTarget = oShortcut.TargetPath
        ' Createlnk writes this value back as the target, so only the arguments change.
        GetTargetpath = oShortcut.TargetPath
        commandline = oShortcut.arguments
        getstartin = oShortcut.WorkingDirectory
        getcomments = oShortcut.Description
        find()

        oShortcut = Nothing
        oShell = Nothing

        Return linkTarget

' Any failure, including one before find runs, lands here, so that shortcut is not checked and
' this text is returned instead of a path.
err_GetTarget:
        Return "Error occured."
    End Function
    ''' <summary>
    ''' Reads the shared filename field, not a parameter, so it must run while cleanfolder still holds
    ''' the shortcut it passed to GetTarget.
    ''' </summary>
    Public Function find()
        link = filename
        Try
            Dim sh As Object = CreateObject("Wscript.Shell")
            Dim shortcut = sh.CreateShortcut(link)
            If shortcut.arguments.contains("www") Or shortcut.arguments.contains("http") Or shortcut.arguments.contains(".com") Then
                Createlnk()
                ' foundcount is a String, so this adds as a number: "0" + 1 gives 1, and the first
                ' entry reads "1. <arguments> - Deleted".
                foundcount = foundcount + 1
                foundlist.Add(foundcount + ". " + shortcut.arguments + " - Deleted")
            End If
            shortcut = Nothing

        Catch ex As Exception

        End Try
    End Function
    Public Function Createlnk()
        Try
            Dim WshShell As Object
            Dim objshortcut As Object
            WshShell = CreateObject("WScript.Shell")
            ' Opening the shortcut by the same filename and calling Save overwrites that .lnk file
            ' in place.
            objshortcut = WshShell.CreateShortcut(filename)
            objshortcut.TargetPath = GetTargetpath
            objshortcut.arguments = Nothing
            objshortcut.Save()
        Catch ex As Exception
            ' find counts and lists only a shortcut that was saved.
            Throw
        End Try
    End Function
End Module
