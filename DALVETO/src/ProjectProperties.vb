' Holds the stored details of a project (identity, save location, author, dates, a RAG value,
' budget and timeline) and derives its folder paths from saveLocation, projectReference and
' projectName. The lookups in ProjectsProperties and one comparer use mapPathPrefix as the key, so
' entries with the same location, reference and name count as the same project. ProjectsProperties
' grows and shrinks a plain array passed ByRef, so the caller's variable is replaced by a new
' array on each add or delete. Budget and Timeline keep Long amounts and integer codes matching
' the BudgetCurrency and TimeUnit enums.
Namespace DALVETO
Public Class ProjectProperties
    Implements IComparable
    'eigentliche informationen zu einem project

    'eindeutige nummer oder kennung für ein projekt
    Public projectReference As String = ""
    Public projectName As String = ""
    Public saveLocation As String = ""
    Public author As String = ""
    ''' <summary>
    ''' Starts as Nothing, because no initialiser or constructor creates the array.
    ''' </summary>
    Public notes() As String
    ''' <summary>
    ''' Each date is taken from Date.Now when the object is created, so the three dates can differ
    ''' by a few ticks.
    ''' </summary>
    Public creationDate As Date = Date.Now
    Public lastUpdate As Date = Date.Now
    Public lastAccess As Date = Date.Now
    Public projectRAG As RAG = RAG.green
    Public aBudget As New Budget
    Public aTimeline As New Timeline

    ''' <summary>
    ''' Leaves the initialiser values: empty strings, current dates, RAG.green, a new Budget and
    ''' Timeline, and notes as Nothing.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Sets the dates, RAG, budget and timeline again to the same values the initialisers give, so
    ''' both constructors start a project alike apart from the four strings.
    ''' </summary>
    Public Sub New(ByVal prjRef As String, ByVal prjName As String, ByVal prjSavLoc As String, ByVal anAuthor As String)
        projectReference = prjRef
        projectName = prjName
        saveLocation = prjSavLoc
        Try
            author = anAuthor
        Catch ex As Exception
            author = ""
        End Try
        Me.creationDate = Date.Now
        Me.lastUpdate = Date.Now
        Me.lastAccess = Date.Now
        Me.projectRAG = RAG.green
        Me.aBudget = New Budget
        Me.aTimeline = New Timeline
    End Sub

    ''' <summary>
    ''' Compares the two mapPathPrefix strings with String.Equals, which is ordinal and
    ''' case-sensitive, so "alpha" and "Alpha" differ.
    ''' </summary>
    Public Function pathEquals(ByVal objA As Object, ByVal objB As Object) As Boolean
        Dim colPrefixA, colPrefixB As String

        If Not (TypeOf objA Is ProjectProperties Or TypeOf objB Is ProjectProperties) Then
            Throw New ArgumentException("Die Objekte zu vergleichen muss vom Typ 'Projekteigenschaften'")
        Else
            colPrefixA = DirectCast(objA, ProjectProperties).mapPathPrefix
            colPrefixB = DirectCast(objB, ProjectProperties).mapPathPrefix
            If colPrefixA.Equals(colPrefixB) Then
                pathEquals = True
            Else
                pathEquals = False
            End If
        End If


    End Function

    ''' <summary>
    ''' Project folder plus a last segment with the same name and no trailing backslash. For
    ''' example, saveLocation "C:\P", reference "17" and name "Alpha" give "C:\P\17 - Alpha\17 -
    ''' Alpha".
    ''' </summary>
    Public ReadOnly Property mapPathPrefix() As String
        Get
            Return Me.saveLocation + "\" + Me.projectReference + " - " + Me.projectName _
            + "\" + Me.projectReference + " - " + Me.projectName
        End Get
    End Property

    ''' <summary>
    ''' Adds "Stage File\" to the project folder. With the values above the result is "C:\P\17 -
    ''' Alpha\Stage File\".
    ''' </summary>
    Public ReadOnly Property getProjectStagesFolder() As String
        Get
            Return saveLocation + "\" + projectReference + " - " + projectName + "\" + "Stage File\"

        End Get
    End Property

    ''' <summary>
    ''' Ends with a backslash, so callers can append a file name directly.
    ''' </summary>
    Public ReadOnly Property getProjectPath() As String
        Get
            'returns Projektpfad

            Return saveLocation + "\" + projectReference + " - " + projectName + "\"

        End Get
    End Property

    ''' <summary>
    ''' Orders by projectName alone with culture-sensitive, case-sensitive String.Compare. Two
    ''' projects with the same name but different references compare as equal, and a Nothing name
    ''' sorts first.
    ''' </summary>
    Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
        If Not (TypeOf obj Is ProjectProperties) Then
            Throw New ArgumentException("Das Objekt muss vom Typ ‘Projekteigenschaften sein‘")
        End If
        Dim project As ProjectProperties = CType(obj, ProjectProperties)
        Return String.Compare(projectName, project.projectName)
    End Function

End Class


''' <summary>
''' Orders by projectReference using culture-sensitive String.CompareTo, after casting both
''' arguments to ProjectProperties.
''' </summary>
Class oldProjectComparer
    Implements System.Collections.IComparer

    Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
        Dim objA, objB As String

        If Not (TypeOf x Is ProjectProperties Or TypeOf y Is P2DALVETOProject) Then
            Throw New ArgumentException("Vergleich nur von Objekten mit dem Typ  ‘Projekteigenschaften’")
        Else
            objA = DirectCast(x, ProjectProperties).projectReference
            objB = DirectCast(y, ProjectProperties).projectReference
            Compare = objA.ToString.CompareTo(objB.ToString)
        End If
    End Function

End Class

''' <summary>
''' Orders by the whole mapPathPrefix, not by the reference alone. Because that string begins with
''' saveLocation, projects under the same save location sort next to each other.
''' </summary>
Class ProjectReferenceComparer
    'Vergleicht zwei Projekteigenschaften
    Implements System.Collections.IComparer

    Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
        Dim objA, objB As String

        If Not (TypeOf x Is ProjectProperties Or TypeOf y Is ProjectProperties) Then
            Throw New ArgumentException("Vergleich nur von Objekten mit dem Typ  ‘Projekteigenschaften’")
        Else
            objA = DirectCast(x, ProjectProperties).mapPathPrefix
            objB = DirectCast(y, ProjectProperties).mapPathPrefix
            Compare = objA.ToString.CompareTo(objB.ToString)
        End If
    End Function
End Class

Public Class Budget
    Public currency As Integer = 0 '0 = none, 1 = e = 2 = $ 
    ''' <summary>
    ''' allocated, used and remaining are set independently, and nothing here keeps remaining equal
    ''' to allocated minus used.
    ''' </summary>
    Public allocated As Long = 0
    Public used As Long = 0
    Public remaining As Long = 0
    Public budgetRAG As RAG = RAG.green
End Class

Public Class Timeline
    Public timeUnit As Integer = 0   '0=none, 1 = h, 2 = d, 3 = w, 4 = m, 5 = q, 6 = y
    Public allocated As Long = 0
    Public used As Long = 0
    Public remaining As Long = 0
    Public timelineRAG As RAG = RAG.green
End Class

''' <summary>Values of Budget.currency: 0 = none, 1 = euro, 2 = dollar, then the other codes.</summary>
Public Enum BudgetCurrency
    none = 0
    EUR = 1
    USD = 2
    AED = 3
    AUD = 4
    CAD = 5
    CHF = 6
    CZK = 7
    DKK = 8
    GBP = 9
    ISK = 10
    RUB = 11
    SAR = 12
    SEK = 13
    ZAR = 14
End Enum

''' <summary>Values of Timeline.timeUnit.</summary>
Public Enum TimeUnit
    none = 0
    hours = 1
    days = 2
    weeks = 3
    months = 4
    ''' <summary>
    ''' Members keep the numeric codes stored in Timeline.timeUnit, and code 5 has no member, so a
    ''' stored 5 converts to an unnamed TimeUnit value.
    ''' </summary>
    years = 6
End Enum

Public Class ProjectsProperties
    ''' <summary>
    ''' The methods below act only on the array passed to them, which may or may not be this field.
    ''' </summary>
    Public propertiesCollection() As ProjectProperties

    ''' <summary>
    ''' Appends by copying into an array one element longer. A Nothing array becomes a one-element
    ''' array, and adding n projects this way copies O(n²) elements in all.
    ''' </summary>
    Public Sub addProject(ByVal aProject As ProjectProperties, ByRef projectCollection() As ProjectProperties)
        'if project collection does not exist
        If projectCollection Is Nothing Then
            ReDim Preserve projectCollection(0)
            projectCollection(projectCollection.Length - 1) = aProject
        Else
            ' For example, a length of 3 makes the new upper bound 3, giving four elements, and
            ' the project goes to index 3.
            ReDim Preserve projectCollection(projectCollection.Length) 'add at the end 
            projectCollection(projectCollection.Length - 1) = aProject
        End If

    End Sub

    ''' <summary>
    ''' Moves the last element into the gap and shrinks by one, so order is not kept: deleting index
    ''' 1 of [A, B, C] gives [A, C]. Deleting the only element leaves an empty array rather than
    ''' Nothing, and a negative index, such as -1 from a failed lookup, changes nothing.
    ''' </summary>
    Public Sub deleteProject(ByVal index As Integer, ByRef projectCollection() As ProjectProperties)
        If index >= 0 Then ' the project that was deleted has its properties at index 'i'
            projectCollection(index) = projectCollection(projectCollection.Length - 1)
            'now reduce the collection by the last index
            ReDim Preserve projectCollection(projectCollection.Length - 2)
        End If
    End Sub

    ''' <summary>
    ''' Linear scan where the first match wins. A miss shows a notice and returns -1. A Nothing
    ''' array makes For Each throw, which is caught and shown with its stack trace before the same
    ''' notice and -1.
    ''' </summary>
    Public Function findProjectFromP2DALVETO(ByVal aProject As P2DALVETOProject, ByRef projectCollection() As ProjectProperties) As Integer
        Dim counter As Integer = -1
        Try
            For Each aProjectProperty As ProjectProperties In projectCollection
                counter += 1
                If (aProjectProperty.mapPathPrefix.Equals(aProject.mapPathPrefix)) Then
                    Return counter
                End If
            Next
            MsgBox("Es sind keine Eigenschaften vorhanden.", MsgBoxStyle.OkOnly, "DALVETO Benachrichtigung")
        Catch ex As Exception
            MsgBox(ex.Message + vbNewLine + ex.StackTrace, MsgBoxStyle.OkOnly, "DALVETO Fehler")
            MsgBox("Es sind keine Eigenschaften vorhanden.", MsgBoxStyle.OkOnly, "DALVETO Benachrichtigung")
        End Try
        Return -1

    End Function
    ''' <summary>
    ''' Uses the same mapPathPrefix key as findProjectFromP2DALVETO.
    ''' </summary>
    Public Function findProjectFromProperties(ByVal aProject As ProjectProperties, ByRef projectCollection() As ProjectProperties) As Integer
        ' counter starts at -1 and is raised before each test, so it equals the index of the
        ' element being tested.
        Dim counter As Integer = -1

        Try
            For Each aProjectProperty As ProjectProperties In projectCollection
                counter += 1
                If (aProjectProperty.mapPathPrefix.Equals(aProject.mapPathPrefix)) Then
                    Return counter
                End If
            Next
            MsgBox("Es sind keine Eigenschaften vorhanden", MsgBoxStyle.OkOnly, "DALVETO Benachrichtigung")
        Catch ex As Exception
            MsgBox(ex.Message + vbNewLine + ex.StackTrace, MsgBoxStyle.OkOnly, "DALVETO Fehler")
            MsgBox("Es sind keine Eigenschaften vorhanden", MsgBoxStyle.OkOnly, "DALVETO Benachrichtigung")
        End Try
        Return -1

    End Function

End Class

End Namespace
