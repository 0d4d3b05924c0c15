Namespace DALVETO
''' <summary>
''' The add-in hands every document it writes or ships (.doc, .xls, .htm, .chm) to Process.Start.
''' Mono on Unix only runs executables there and refuses a document with "Access denied", so on
''' Unix the file, or the shop's web address, goes to the desktop's opener, xdg-open. A missing
''' file still throws, as System.Diagnostics.Process.Start does, so the callers' Catch reports it.
''' </summary>
Friend Class Process
    Public Shared Function Start(ByVal fileName As String) As System.Diagnostics.Process
        If Environment.OSVersion.Platform <> PlatformID.Unix Then Return System.Diagnostics.Process.Start(fileName)
        Dim isUrl As Boolean = fileName.StartsWith("http://") OrElse fileName.StartsWith("https://")
        If Not isUrl AndAlso Not System.IO.File.Exists(fileName) Then Throw New System.ComponentModel.Win32Exception(2)
        Return System.Diagnostics.Process.Start("xdg-open", """" & If(isUrl, fileName, System.IO.Path.GetFullPath(fileName)) & """")
    End Function
End Class
End Namespace
