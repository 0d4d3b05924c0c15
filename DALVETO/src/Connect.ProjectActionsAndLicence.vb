Imports System.IO
Imports System.Xml.Serialization
Imports Mindjet.MindManager.Interop

Namespace DALVETO
Partial Public Class Connect

    ''' <summary>
    ''' The resource folder every AppPath file is read from and myProjects.xml / Properties.xml are
    ''' written to. It is the folder of the Record and Report groups, and it ends in a backslash.
    ''' </summary>
    Public Shared Function path() As String
        Return Mm6VisualProjectMapsPMI.ribbonGroupRecord.path()
    End Function

#Region "Control strips on topics"
    ' Each attaches its control-strip type to a topic as the maps are built, so the strip shows
    ' on that topic and its command runs on it.
    Public Shared Sub addControlStrip(ByVal aTopic As Topic)
        aTopic.AddControlStrip(ogcHelp)
    End Sub

    Public Shared Sub addControlStripCentral(ByVal aTopic As Topic)
        aTopic.AddControlStrip(centralCS)
    End Sub

    Public Shared Sub addTeamMember(ByVal aTopic As Topic)
        aTopic.AddControlStrip(csTeamMember)
    End Sub

    Public Shared Sub showComPane(ByVal aTopic As Topic)
        aTopic.AddControlStrip(csComPane)
    End Sub

    Public Shared Sub centralComTopic(ByVal aTopic As Topic)
        aTopic.AddControlStrip(csAddComTopic)
    End Sub

    Public Shared Sub addStage(ByVal aTopic As Topic)
        aTopic.AddControlStrip(csAddStage)
    End Sub

    Public Shared Sub addTask(ByVal aTopic As Topic)
        aTopic.AddControlStrip(csTask)
    End Sub

    Public Shared Sub jobDescriptionCS(ByVal aTopic As Topic)
        aTopic.AddControlStrip(csJobDescription)
    End Sub
#End Region

#Region "Project lists"
    ''' <summary>Fills myProjects from myProjects.xml.</summary>
    Public Shared Sub loadMyProjects()
        Dim MyProjectsFile As New System.IO.StreamReader(path() & "myProjects.xml")
        Dim serial As New XmlSerializer(GetType(P2DALVETOProjects))
        myProjects = serial.Deserialize(MyProjectsFile)
        MyProjectsFile.Close()
    End Sub

    ''' <summary>Fills propertiesCollection from Properties.xml.</summary>
    Public Shared Sub loadProperties()
        Dim MyPropertiesFile As New System.IO.StreamReader(path() & "Properties.xml")
        Dim serial As New XmlSerializer(GetType(ProjectsProperties))
        propertiesCollection = serial.Deserialize(MyPropertiesFile)
        MyPropertiesFile.Close()
    End Sub

    ''' <summary>Writes propertiesCollection back to Properties.xml.</summary>
    Public Shared Sub saveProperties()
        Dim MyPropertiesStreamW As New System.IO.StreamWriter(path() & "Properties.xml")
        Dim serial As New XmlSerializer(GetType(ProjectsProperties))
        serial.Serialize(MyPropertiesStreamW, propertiesCollection)
        MyPropertiesStreamW.Close()
    End Sub
#End Region

#Region "Guidance version"
    ''' <summary>
    ''' True when the guidance folder holds a newer guidance version (its version.txt) than the one
    ''' this add-in was built for.
    ''' </summary>
    Public Shared Function checkVersion() As Boolean
        Dim versionFile As String = path() & "HTML Guidance Files\version.txt"
        If Not File.Exists(versionFile) Then Return False
        Return New Version(File.ReadAllText(versionFile).Trim()) > GetType(Connect).Assembly.GetName().Version
    End Function

    ''' <summary>Shows the form that tells of the newer guidance.</summary>
    Public Shared Sub dispVerFrm()
        Dim verForm As New frmVersion
        verForm.ShowDialog()
        verForm.Dispose()
    End Sub
#End Region

#Region "Project actions"
    ''' <summary>Creates the command the stage control strip runs.</summary>
    Private Sub addProjectActions()
        createStageActionCommand = applicationObject.Commands.Add("DALVETO.Connect", "createStageActionCommand")
    End Sub

    Private Sub removeProjectActions()
        Marshal.ReleaseComObject(createStageActionCommand)
        createStageActionCommand = Nothing
    End Sub
#End Region

#Region "Licence"
    ''' <summary>No licence code is known to this add-in, so none is ever accepted.</summary>
    Private Function checkLicenseKey() As Boolean
        Return False
    End Function

    ''' <summary>Shows the trial reminder; True only when it answers Yes (a licence was entered).</summary>
    Private Function showTrialReminder() As Boolean
        Return trialExpire.ShowDialog() = DialogResult.Yes
    End Function
#End Region

End Class
End Namespace
