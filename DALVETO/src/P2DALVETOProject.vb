' Holds a project's reference, name and save location and derives its folders from them. Every
' path starts with saveLocation and a folder named "reference - name". Instances sort by name
' only.
Imports System
Imports Microsoft.VisualBasic

Namespace DALVETO
Public Class P2DALVETOProject : Implements IComparable
    ''' <summary>
    ''' The fields start as empty strings, so a default instance builds paths without concatenating
    ''' Nothing.
    ''' </summary>
    Public projectReference As String = ""
    Public projectName As String = ""
    Public saveLocation As String = ""

    ' a constructor
    Public Sub New()

    End Sub

    ' a constructor
    Public Sub New(ByVal prjRef As String, ByVal prjName As String, ByVal prjSavLoc As String)
        projectReference = prjRef
        projectName = prjName
        saveLocation = prjSavLoc
    End Sub


    ' a read only property snippet
    Public ReadOnly Property mapPathPrefix() As String
        Get
            ' With saveLocation "D:\Maps", reference "P01" and name "Alpha", this gives
            ' "D:\Maps\P01 - Alpha\P01 - Alpha".
            mapPathPrefix = saveLocation & "\" & projectReference & " - " & projectName & "\" & projectReference & " - " & projectName
        End Get
    End Property

    ' another read only property snippet
    Public ReadOnly Property getProjectStagesFolder() As String
        Get
            ' The same project folder plus "Stage File\", for example "D:\Maps\P01 - Alpha\Stage
            ' File\".
            getProjectStagesFolder = saveLocation & "\" & projectReference & " - " & projectName & "\" & "Stage File" & "\"
        End Get
    End Property


    ' another read only property snippet
    Public ReadOnly Property getProjectPath() As String
        Get
            getProjectPath = saveLocation & "\" & projectReference & " - " & projectName & "\"
        End Get
    End Property

    ''' <summary>
    ''' Only projectName is compared, so two projects with the same name compare as equal whatever
    ''' their reference. Nothing or any other type fails the TypeOf check and throws
    ''' ArgumentException.
    ''' </summary>
    Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
        If Not TypeOf obj Is P2DALVETOProject Then Throw New ArgumentException("Der Objekt muss vom Typ ‘P2DALVETOProjekt ")
        Dim other As P2DALVETOProject = obj
        Return String.Compare(Me.projectName, other.projectName)
    End Function


End Class
End Namespace
