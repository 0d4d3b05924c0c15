Namespace DALVETO
''' <summary>
''' The add-in releases every host object it holds through Marshal.ReleaseComObject. A host object
''' that is not a COM object (or Nothing) has no wrapper to release, so it is passed over, and
''' teardown runs to the end.
''' </summary>
Friend Class Marshal
    Public Shared Function ReleaseComObject(ByVal o As Object) As Integer
        If o Is Nothing OrElse Not System.Runtime.InteropServices.Marshal.IsComObject(o) Then Return 0
        Return System.Runtime.InteropServices.Marshal.ReleaseComObject(o)
    End Function
End Class
End Namespace
