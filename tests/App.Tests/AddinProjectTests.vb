Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports DALVETO
Imports Mindjet.MindManager.Interop
Imports MindManagerHost
Imports Xunit

''' <summary>The Project buttons, dashboard strips, project lists and the licence check.</summary>
Public Class AddinProjectTests

    ''' <summary>Answers a licence or expiry form the way a user with a made-up code would.</summary>
    Friend Shared Sub EnterLicenceCode(ByVal f As Form)
        ' Forms other than the licence and expiry forms pass through untouched, so this can be
        ' called on every dialog the answerer hands over.
        If TypeOf f Is frmLicense OrElse TypeOf f Is frmExpire Then
            ' AllControls descends into nested containers, so text boxes inside panels or group
            ' boxes are filled too, and every one of them gets the same code.
            For Each box As TextBox In AllControls(f).OfType(Of TextBox)()
                box.Text = "ABCD-1234-EFGH-5678"
            Next
            ' Accepts through the form's default button, as pressing Enter would; a form without
            ' one is only filled in.
            If f.AcceptButton IsNot Nothing Then f.AcceptButton.PerformClick()
            ' A form still visible after accepting has refused the code; setting Cancel ends its
            ' modal loop, and because the DialogResult is no longer None the answerer's fallback
            ' does not turn it into OK.
            If f.Visible Then f.DialogResult = DialogResult.Cancel
        End If
    End Sub

    ''' <summary>
    ''' Flattens the control tree depth first, with each child followed by all of its descendants
    ''' and the starting control left out. For a form holding a panel with one text box inside, it
    ''' yields the panel and then the text box.
    ''' </summary>
    Private Shared Function AllControls(ByVal c As System.Windows.Forms.Control) As IEnumerable(Of System.Windows.Forms.Control)
        Return c.Controls.Cast(Of System.Windows.Forms.Control)().SelectMany(Function(k) {k}.Concat(AllControls(k)))
    End Function

    ''' <summary>
    ''' Single on the tabs requires the add-in to have made exactly one ribbon tab, and Single on
    ''' the groups requires exactly one group captioned "Projekt"; either mismatch throws and fails
    ''' the test.
    ''' </summary>
    Private Shared Function ProjectButton(ByVal host As AddinHost, ByVal caption As String) As Command
        Dim group As RibbonGroup = host.App.Ribbon.Tabs.Cast(Of RibbonTab)().Single().Groups.Cast(Of RibbonGroup)().Single(Function(g) g.Caption = "Projekt")
        ' A missing or duplicated caption throws here rather than clicking the wrong command.
        Return group.GroupControls.Cast(Of Command)().Single(Function(c) c.Caption = caption)
    End Function

    <Fact>
    Public Sub NewProject_IsWrittenToBothLists_WhichLoadReadsBack()
        ' CreateDirectory also returns a folder that already exists, and the folder lies under the
        ' fixture's ProgramFiles in the temp path.
        Dim saveDir As String = Directory.CreateDirectory(Path.Combine(AddinFixture.ProgramFiles, "Projects")).FullName
        ' The forms, the answerer's timer and the add-in all live on the one STA thread that
        ' Ui.Run uses.
        Ui.Run(Sub()
                   Dim shown As Form = Nothing
                   ' Only the project creation form is filled in; every other dialog falls through
                   ' to the answerer's default OK.
                   Dim fill As Action(Of Form) =
                       Sub(f As Form)
                           If TypeOf f Is frmProjectControl Then
                               ' The form is kept so the test can check after the click that it
                               ' was disposed.
                               shown = f
                               f.Controls.Find("txtProjectNumber", True)(0).Text = "P01"
                               f.Controls.Find("txtProjectName", True)(0).Text = "Alpha"
                               f.Controls.Find("txtAuthor", True)(0).Text = "Tester"
                               f.Controls.Find("txtSaveLocation", True)(0).Text = saveDir
                               DialogAnswerer.Click(f, "btnCreateProject")
                           End If
                       End Sub
                   Using dialogs As New DialogAnswerer(fill)
                       Dim host As AddinHost = AddinFixture.Connect(dialogs)
                       Try
                           ' Click returns only after the creation dialog and the dialogs it
                           ' opened have been answered, because the answerer acts from whichever
                           ' modal loop is running.
                           ProjectButton(host, "Erzeugen").Click()
                           ' Disposed on this thread once its dialog returned, not later by the finaliser.
                           Assert.True(shown.IsDisposed)
                           ' ToList takes a snapshot first, because Close removes each form from
                           ' OpenForms during the loop.
                           For Each f As Form In System.Windows.Forms.Application.OpenForms.OfType(Of frmProgress)().ToList()
                               f.Close()
                           Next

                           ' Clearing the cached list makes loadMyProjects read the file, so the
                           ' asserts check what was written rather than what is held in memory.
                           Connect.myProjects = Nothing
                           Connect.loadMyProjects()
                           ' Single also proves that P01 was written once and not duplicated.
                           Dim project As P2DALVETOProject = Connect.myProjects.P2DALVETOProject.Single(Function(p) p.projectReference = "P01")
                           Assert.Equal("Alpha", project.projectName)
                           Assert.Equal(saveDir, project.saveLocation)

                           ' Same reset for the properties, so the author is read back from the
                           ' properties file.
                           Connect.propertiesCollection = Nothing
                           Connect.loadProperties()
                           Dim props As ProjectProperties = Connect.propertiesCollection.propertiesCollection.Single(Function(p) p.projectReference = "P01")
                           Assert.Equal("Tester", props.author)
                           ' Change two values, save, clear and reload: the values must survive a
                           ' round trip through the file.
                           props.aBudget.allocated = 1234
                           props.aTimeline.timeUnit = TimeUnit.weeks
                           Connect.saveProperties()
                           Connect.propertiesCollection = Nothing
                           Connect.loadProperties()
                           props = Connect.propertiesCollection.propertiesCollection.Single(Function(p) p.projectReference = "P01")
                           Assert.Equal(1234L, props.aBudget.allocated)
                           ' timeUnit is held as an integer, so the enum is converted before
                           ' comparing.
                           Assert.Equal(CInt(TimeUnit.weeks), props.aTimeline.timeUnit)
                       Finally
                           ' Disconnecting in Finally means a failed assert does not leave the
                           ' add-in connected for the next test on the shared UI thread.
                           host.Disconnect()
                       End Try
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub OrganisationDashboard_AttachesControlStripsToItsTopics()
        Dim saveDir As String = Directory.CreateDirectory(Path.Combine(AddinFixture.ProgramFiles, "Dashboards")).FullName
        Ui.Run(Sub()
                   Using dialogs As New DialogAnswerer()
                       Dim host As AddinHost = AddinFixture.Connect(dialogs)
                       Try
                           ' Set as the form would hold them before building the dashboard; the
                           ' map path below is composed from the same three values, e.g. saveDir,
                           ' "P02 - Beta", "P02 - Beta - Projekt Organisationsstruktur
                           ' Schablone.mmap".
                           frmProjectControl.prjSave = saveDir
                           frmProjectControl.prjRef = "P02"
                           frmProjectControl.prjName = "Beta"
                           Dim mapFile As String = Path.Combine(saveDir, "P02 - Beta", "P02 - Beta - Projekt Organisationsstruktur Schablone.mmap")
                           ' SaveAs needs the project folder to exist first.
                           Directory.CreateDirectory(Path.GetDirectoryName(mapFile))
                           ' The copy of the project's map template the dashboard is built in.
                           Dim copy As Document = host.App.Documents.Add()
                           copy.SaveAs(mapFile)
                           copy.Close()

                           Dim form As New frmProjectControl
                           ' The dashboard builder is a private parameterless instance method, so
                           ' it is reached by reflection; an exception inside it arrives wrapped
                           ' in a TargetInvocationException.
                           GetType(frmProjectControl).GetMethod("Create_Organisation_Dashboard", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(form, Nothing)
                           form.Dispose()
                           ' Closing every open document before the Open below makes the
                           ' assertions look at the map reopened from mapFile.
                           For Each d As Document In host.App.AllDocuments
                               d.Close()
                           Next

                           Dim map As Document = host.App.Documents.Open(mapFile)
                           Assert.Contains("centralTopic", map.CentralTopic.ControlStrips)
                           ' The business topic transaction stamped the central topic with the project.
                           Assert.Equal("P02", map.CentralTopic.DataContainer.CustomProperties.GetCustomPropertyValue("project reference"))
                           ' FindTopic finds the sponsor topic by its text, and its Guid is then
                           ' looked up across all topics of the map.
                           Dim sponsor As Topic = map.Range(MmRange.mmRangeAllTopics).FindByGuid(FindTopic(map.CentralTopic, "Projektauftraggeber").Guid)
                           ' Compares the whole sequence, so the sponsor must carry exactly these
                           ' two strips in this order.
                           Assert.Equal({"c:\", "teamMember"}, sponsor.ControlStrips)
                           map.Close()
                       Finally
                           host.Disconnect()
                       End Try
                   End Using
               End Sub)
    End Sub

    ''' <summary>
    ''' Depth-first, parent before children; returns the first topic whose text matches, or Nothing.
    ''' For a central topic with subtopics A and B, it checks the centre, then A and A's subtopics,
    ''' then B.
    ''' </summary>
    Private Shared Function FindTopic(ByVal t As Topic, ByVal text As String) As Topic
        If t.Text = text Then Return t
        For Each s As Topic In t.SubTopics
            Dim found As Topic = FindTopic(s, text)
            If found IsNot Nothing Then Return found
        Next
        Return Nothing
    End Function

    <Fact>
    Public Sub TrialReminder_IsShownInsideTrial_AndItsShopButtonOpensTheShopAndLoadsTheAddin()
        Ui.Run(Sub()
                   ' Set by the answer, which runs on the UI thread while Connect is still showing
                   ' the reminder.
                   Dim closed As Boolean = False
                   Dim answer As Action(Of Form) =
                       Sub(f As Form)
                           If TypeOf f Is frmTrialCount Then
                               ' The reminder's shop button.
                               DialogAnswerer.Click(f, "Button2")
                               ' Records whether that button closed the reminder with OK itself,
                               ' rather than the answerer's fallback doing so.
                               closed = f.DialogResult = DialogResult.OK
                           End If
                       End Sub
                   Using dialogs As New DialogAnswerer(answer)
                       Dim host As AddinHost = AddinFixture.Connect(dialogs)
                       Try
                           ' Shown holds "TypeName: caption" entries, so the prefix with its colon
                           ' counts reminders only; exactly one must appear.
                           Assert.Equal(1, dialogs.Shown.Where(Function(s) s.StartsWith("frmTrialCount:")).Count())
                           ' The shop's page goes to the recording opener; nothing reaches the network.
                           AddinFixture.AssertOpened("http://www.vendor-shop.example/visual_project_maps_purchase.html")
                           Assert.True(closed)
                           ' A single ribbon tab shows the add-in went on to load after the
                           ' reminder closed.
                           Assert.Equal(1, host.App.Ribbon.Tabs.Count)
                       Finally
                           host.Disconnect()
                       End Try
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub AnyLicenceCode_IsRefused()
        Ui.Run(Sub()
                   Dim reminderStayedOpen As Boolean = False
                   Dim answer As Action(Of Form) =
                       Sub(f As Form)
                           ' Runs on every dialog: it fills and accepts the licence form when that
                           ' one is shown and ignores the rest.
                           EnterLicenceCode(f)
                           If TypeOf f Is frmTrialCount Then
                               ' "Lizenzcode eingeben" opens the licence form; only a Yes there closes the reminder.
                               DialogAnswerer.Click(f, "Button3")
                               ' True only if the reminder is still visible after the licence
                               ' attempt and was not answered with Yes.
                               reminderStayedOpen = f.Visible AndAlso f.DialogResult <> DialogResult.Yes
                               ' Leaves the reminder; should it still stay open, Answer closes it
                               ' with OK afterwards.
                               DialogAnswerer.Click(f, "Button1")
                           End If
                       End Sub
                   Using dialogs As New DialogAnswerer(answer)
                       Dim host As AddinHost = AddinFixture.Connect(dialogs)
                       Try
                           ' Saw matches the "frmLicense:" prefix in Shown, proving the licence
                           ' form was actually offered.
                           Assert.True(dialogs.Saw("frmLicense"))
                           Assert.True(reminderStayedOpen)
                           ' The add-in's private instance field key is read by reflection; False
                           ' means the made-up code was not accepted.
                           Assert.False(CBool(GetType(Connect).GetField("key", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(host.AddIn)))
                       Finally
                           host.Disconnect()
                       End Try
                   End Using
               End Sub)
    End Sub

End Class
