Namespace DALVETO
''' <summary>
''' Copies a project's folder for the archive command (Connect.archiveProjectCommand_Click), which
''' runs CopyFolder on its thrdCopyFiles thread.
''' </summary>
Public Class CopyFiles
    Public sourcePath, destinationPath As String
    ''' <summary>The error that stopped the last copy, or Nothing.</summary>
    Public copyError As Exception

    Public Sub CopyFolder()
        copyError = Nothing
        Try
            My.Computer.FileSystem.CopyDirectory(sourcePath, destinationPath)
        Catch ex As Exception
            ' An exception must not leave the thread; the command reads it once the thread ends.
            copyError = ex
        End Try
    End Sub
End Class
End Namespace
