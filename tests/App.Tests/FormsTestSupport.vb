Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports System.Xml.Serialization
Imports DALVETO

''' <summary>
''' Drives the modal dialogs of the forms tests. Each new modal form goes once to the answer
''' function; a form it does not take (message boxes, the trial reminder) is closed with OK. The
''' answer acts through Later, after the tick, so the dialogs its action opens are driven in turn.
''' </summary>
Friend Class FormsDriver
    Implements IDisposable

    ''' <summary>The texts of the message boxes shown.</summary>
    Public ReadOnly Messages As New List(Of String)
    Private ReadOnly handled As New HashSet(Of Form)
    Private ReadOnly answer As Func(Of Form, Boolean)
    Private WithEvents timer As New System.Windows.Forms.Timer With {.Interval = 100}

    Public Sub New(ByVal answer As Func(Of Form, Boolean))
        Me.answer = answer
        timer.Start()
    End Sub

    Private Sub timer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles timer.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If f.Visible AndAlso f.Modal AndAlso handled.Add(f) Then
                Dim text As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                If text IsNot Nothing Then Messages.Add(CStr(text.GetValue(f)))
                If Not answer(f) Then f.DialogResult = DialogResult.OK
            End If
        Next
    End Sub

    ''' <summary>Runs an action on the form once the current tick has ended.</summary>
    Public Shared Sub Later(ByVal f As Form, ByVal action As Action)
        f.BeginInvoke(action)
    End Sub

    Public Shared Function Find(Of T As System.Windows.Forms.Control)(ByVal f As Form, ByVal name As String) As T
        Return CType(f.Controls.Find(name, True)(0), T)
    End Function

    ''' <summary>Selects the list entry "reference - name" as the user would.</summary>
    Public Shared Sub Pick(ByVal f As Form, ByVal entry As String)
        Dim list As ListBox = Find(Of ListBox)(f, "lstProject")
        list.SelectedIndex = list.Items.IndexOf(entry)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        timer.Stop()
        timer.Dispose()
    End Sub
End Class

''' <summary>Project folders as Create leaves them, for the forms tests.</summary>
Friend Module FormsProjects
    Public ReadOnly SaveDir As String = Path.Combine(AddinFixture.ProgramFiles, "FormsProjects")

    ''' <summary>
    ''' Makes the folder "ref - name" with its management map and a file, and with register adds it
    ''' to myProjects.xml and Properties.xml as Create does. Returns the folder.
    ''' </summary>
    Public Function MakeProject(ByVal ref As String, ByVal name As String, Optional ByVal register As Boolean = True) As String
        Dim folder As String = Path.Combine(SaveDir, ref & " - " & name)
        Directory.CreateDirectory(Path.Combine(folder, "Project File"))
        File.WriteAllText(Path.Combine(folder, "Project File", "notes.txt"), ref)
        File.WriteAllText(Path.Combine(folder, ref & " - " & name & " - Projekt Management Schablone.mmap"), "")
        If register Then
            Dim projects As New P2DALVETOProjects
            Dim props As New ProjectsProperties
            If File.Exists(Connect.path() & "myProjects.xml") Then Connect.loadMyProjects() : projects = Connect.myProjects
            If File.Exists(Connect.path() & "Properties.xml") Then Connect.loadProperties() : props = Connect.propertiesCollection
            projects.addProject(New P2DALVETOProject(ref, name, SaveDir), projects.P2DALVETOProject)
            props.addProject(New ProjectProperties(ref, name, SaveDir, "Tester"), props.propertiesCollection)
            Using w As New StreamWriter(Connect.path() & "myProjects.xml")
                Call New XmlSerializer(GetType(P2DALVETOProjects)).Serialize(w, projects)
            End Using
            Connect.propertiesCollection = props
            Connect.saveProperties()
        End If
        Return folder
    End Function

    ''' <summary>The references in myProjects.xml and in Properties.xml, as the add-in reads them.</summary>
    Public Function Listed() As Tuple(Of String(), String())
        Connect.loadMyProjects()
        Connect.loadProperties()
        Return Tuple.Create(If(Connect.myProjects.P2DALVETOProject, New P2DALVETOProject() {}).Select(Function(p) p.projectReference).ToArray(),
                            If(Connect.propertiesCollection.propertiesCollection, New ProjectProperties() {}).Select(Function(p) p.projectReference).ToArray())
    End Function
End Module
