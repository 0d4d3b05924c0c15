' Provides array-based helpers for project objects: a comparer that orders projects by their
' projectReference string, and routines that append, remove and find entries in a project array.
' addProject and deleteProject take the array ByRef and resize it with ReDim Preserve, so the
' caller's variable receives the resized array. findProject matches entries by mapPathPrefix.
Namespace DALVETO
    ''' <summary>
    ''' Implementiert einen Comparer für die Projektreferenz
    ''' </summary>
    Friend Class P2DALVETOProjectProjectReferenceComparer
        Implements System.Collections.IComparer

        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
            Dim re As Integer
            If Not (TypeOf x Is P2DALVETOProject Or TypeOf y Is P2DALVETOProject) Then
                ' Falls eines der beiden Objekte sich als etwas anderes herausstellt
                Throw New ArgumentException("Die Objekte zu vergleichen muss vom Typ 'P2DALVETOProject'")
            End If
            Dim s1 As String = CType(x, P2DALVETOProject).projectReference
            Dim s2 As String = CType(y, P2DALVETOProject).projectReference
            ' Die beiden Sequenzen miteinander vergleichen
            re = (s1.ToString.CompareTo(s2.ToString))
            Compare = re
        End Function
    End Class
    Public Class P2DALVETOProjects

        Public P2DALVETOProject() As P2DALVETOProject

        Public Sub addProject(ByVal aProject As P2DALVETOProject, ByRef projectCollection() As P2DALVETOProject)

            If projectCollection Is Nothing Then
                ' A Nothing array becomes a one-element array with upper bound 0, so the project
                ' is stored at index 0.
                ReDim Preserve projectCollection(0)
                projectCollection(projectCollection.Length - 1) = aProject
            Else

                ' Using the current Length as the new upper bound grows the array by one; length 3
                ' becomes 4, and index 3 takes the project.
                ReDim Preserve projectCollection(projectCollection.Length)
                projectCollection(projectCollection.Length - 1) = aProject
            End If
        End Sub
        Public Sub deleteProject(ByVal index As Integer, ByRef projectCollection() As P2DALVETOProject)
            ' A negative index leaves the array unchanged.
            If index >= 0 Then
                ' The last element moves into the gap instead of shifting the rest, so order is
                ' not kept: deleting index 1 of A,B,C leaves A,C.
                projectCollection(index) = projectCollection(projectCollection.Length - 1)
                ReDim Preserve projectCollection(projectCollection.Length - 1 - 1)
            End If


        End Sub
        Public Function findProject(ByVal aProject As P2DALVETOProject, ByRef projectCollection As P2DALVETOProjects) As Integer

            Dim i As Integer
            If projectCollection.P2DALVETOProject IsNot Nothing Then
                i = -1
                Try

                    Dim ps As P2DALVETOProject

                    For Each ps In projectCollection.P2DALVETOProject
                        ' i starts at -1 and is raised before the test, so it holds the current
                        ' zero-based index.
                        i = i + 1
                        If ps.mapPathPrefix.Equals(aProject.mapPathPrefix) Then
                            ' Die Collection hat schon einen Eintrag mit achon umgewandelten Properties zu  dem zu prüfenden Thema 
                            Return i
                        End If

                    Next
                    Return -1

                Catch ex As Exception
                    ' Any exception during the scan is shown in message boxes, and the function
                    ' then returns -1.
                    MsgBox(ex.Message & vbCrLf & ex.StackTrace, , "DALVETO Fehler")

                    MsgBox("Es sind keine Eigenschaften vorhanden.", , "DALVETO Benachrichtigung")
                End Try

            End If
            Return -1
        End Function
    End Class

    '''<summary> Values that represent RAG status (red/amber/green) of a project.</summary>
    Public Enum RAG
        ''' <summary>
        ''' Values start at 1, so an uninitialised RAG (0) matches no named member.
        ''' </summary>
        red = 1
        amber = 2
        green = 3
    End Enum
End Namespace
