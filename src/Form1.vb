''' <summary>
''' Main form whose button shows Dialog1, then runs the registry cleaning and then the shortcut
''' cleaning.
''' </summary>
Public Class Form1

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dialog1.Show()
        registrycleaner()
        shortcutcleaner()
    End Sub
End Class
