' Small replacement for Shell32, the Windows shell's COM library, with only what the main window
' calls. BrowseForFolder shows the Windows Forms folder browser. Explore is a plain stand-in for the
' Windows Explorer, a host program: it writes the folder to standard output and hands it to the
' desktop's opener where there is one.

Namespace Global.Shell32

    Public Class FolderItem
        Public Path As String
    End Class

    Public Class Folder
        Public Self As FolderItem
    End Class

    Public Class ShellClass

        ''' <summary>
        ''' Returns the chosen folder, or Nothing when the user cancels.
        ''' </summary>
        Public Function BrowseForFolder(ByVal Hwnd As Integer, ByVal Title As String, ByVal Options As Integer) As Folder
            Using VpDialog As New FolderBrowserDialog
                VpDialog.Description = Title
                If VpDialog.ShowDialog() <> DialogResult.OK Then Return Nothing
                Return New Folder With {.Self = New FolderItem With {.Path = VpDialog.SelectedPath}}
            End Using
        End Function

        Public Sub Explore(ByVal vDir As Object)
            Console.WriteLine("Explore " & CStr(vDir))
            If IO.File.Exists("/usr/bin/xdg-open") Then Diagnostics.Process.Start("/usr/bin/xdg-open", """" & CStr(vDir) & """")
        End Sub

    End Class

End Namespace
