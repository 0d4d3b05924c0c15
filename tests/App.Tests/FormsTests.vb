Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports DALVETO
Imports Mindjet.MindManager.Interop
Imports MindManagerHost
Imports Xunit

''' <summary>The jobs of the add-in's project forms, raised as the host raises the commands.</summary>
Public Class FormsTests

    ''' <summary>
    ''' Single requires exactly one ribbon tab, one "Projekt" group and one command with the
    ''' caption; anything else throws.
    ''' </summary>
    Private Shared Function ProjectButton(ByVal host As AddinHost, ByVal caption As String) As Command
        Dim group As RibbonGroup = host.App.Ribbon.Tabs.Cast(Of RibbonTab)().Single().Groups.Cast(Of RibbonGroup)().Single(Function(g) g.Caption = "Projekt")
        Return group.GroupControls.Cast(Of Command)().Single(Function(c) c.Caption = caption)
    End Function

    ''' <summary>Connects the add-in while driver answers the dialogs, runs the job, disconnects.</summary>
    Private Shared Sub WithAddin(ByVal answer As Func(Of Form, Boolean), ByVal job As Action(Of AddinHost, FormsDriver))
        ' The driver exists before the add-in connects, so dialogs shown while connecting, such as
        ' the trial reminder, are closed with OK when the answer returns False for them.
        Ui.Run(Sub()
                   Using driver As New FormsDriver(answer)
                       ' Connect does nothing with its argument; here the FormsDriver does all the
                       ' answering.
                       Dim host As AddinHost = AddinFixture.Connect(Nothing)
                       Try
                           ' An exception from the job passes through the Finally, which still
                           ' disconnects, and then through Ui.Run to the test.
                           job(host, driver)
                       Finally
                           host.Disconnect()
                       End Try
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub OpenProject_ListsTheProjects_AndOpensTheChosenOnesMap()
        ' Filled by the answer on the UI thread while the open form is shown, then checked once
        ' Click returns.
        Dim shown As String() = Nothing, listed As String() = Nothing
        WithAddin(Function(f)
                      If Not TypeOf f Is frmOpenProject Then Return False
                      ' What the form lists, as "reference - name" strings.
                      shown = FormsDriver.Find(Of ListBox)(f, "lstProject").Items.Cast(Of String)().ToArray()
                      ' The add-in's loaded list at the moment the form is up; comparing the two
                      ' below checks that the form shows every project, in the same order.
                      listed = Connect.myProjects.P2DALVETOProject.Select(Function(p) p.projectReference & " - " & p.projectName).ToArray()
                      ' Pick selects by exact text; IndexOf gives -1 for an entry that is missing,
                      ' which clears the selection.
                      FormsDriver.Pick(f, "F01 - Open")
                      ' Clicking after the tick lets a later tick pick up any dialog the click
                      ' opens; returning True stops the driver from closing the form with OK.
                      FormsDriver.Later(f, Sub() DialogAnswerer.Click(f, "Button1"))
                      Return True
                  End Function,
                  Sub(host, driver)
                      ' Registered in both XML files before the click, so the form finds it.
                      MakeProject("F01", "Open")
                      ProjectButton(host, "Öffnen").Click()

                      Assert.Contains("F01 - Open", shown)
                      Assert.Equal(listed, shown)
                      Assert.EndsWith("F01 - Open - Projekt Management Schablone.mmap", host.App.ActiveDocument.FullName)
                      Assert.True(Connect.projectLoaded)
                      Assert.Equal("F01", Connect.myProject.projectReference)
                      Assert.Equal("F01", Connect.projectProperties.projectReference)
                      ' Connect's state is shared by every test in the process, so the flag is
                      ' reset for the tests that follow.
                      Connect.projectLoaded = False
                  End Sub)
    End Sub

    <Fact>
    Public Sub ImportProject_AddsTheFolderToBothLists_AndRefusesItOnceListed()
        ' The folder exists on disk but is in neither list, which is what an import starts from.
        Dim folder As String = MakeProject("F02", "Import", register:=False)
        ' Holds the DialogResult after each click of Button1, one entry per import.
        Dim answers As New List(Of DialogResult)
        WithAddin(Function(f)
                      If Not TypeOf f Is frmImportProject Then Return False
                      FormsDriver.Find(Of TextBox)(f, "TextBox1").Text = folder
                      FormsDriver.Later(f, Sub()
                                               DialogAnswerer.Click(f, "Button1")
                                               ' Records whether the form accepted the folder (OK)
                                               ' or refused it and stayed open (None).
                                               answers.Add(f.DialogResult)
                                               ' A refused folder leaves the form open: the user cancels.
                                               If f.DialogResult = DialogResult.None Then f.DialogResult = DialogResult.Cancel
                                           End Sub)
                      Return True
                  End Function,
                  Sub(host, driver)
                      ProjectButton(host, "Importieren").Click()
                      Dim lists = Listed()
                      Assert.Contains("F02", lists.Item1)
                      Assert.Contains("F02", lists.Item2)
                      ' saveLocation is the parent save folder, not the project folder itself.
                      Assert.Equal(FormsProjects.SaveDir, Connect.myProjects.P2DALVETOProject.Single(Function(p) p.projectReference = "F02").saveLocation)
                      Assert.Equal("Import", Connect.propertiesCollection.propertiesCollection.Single(Function(p) p.projectReference = "F02").projectName)

                      ' A second import of the same folder must be refused, so the answers read
                      ' "OK None".
                      ProjectButton(host, "Importieren").Click()
                      Assert.Equal("OK None", String.Join(" ", answers))
                      ' The driver collects message box texts from their private msgbox_text
                      ' field; the refusal text contains "bereits".
                      Assert.Contains(driver.Messages, Function(m) m.Contains("bereits"))
                      lists = Listed()
                      ' Assert.Single with a value checks that exactly one F02 remains in each
                      ' list, so the refused import added no duplicate.
                      Assert.Single(lists.Item1, "F02")
                      Assert.Single(lists.Item2, "F02")
                  End Sub)
    End Sub

    <Fact>
    Public Sub DeleteProject_RemovesItFromBothLists_AndKeepsItsFolder()
        ' Captured by the answer, and reassigned below so the same answer picks F04 on the second
        ' run.
        Dim entry As String = "F03 - Delete"
        WithAddin(Function(f)
                      If Not TypeOf f Is frmDeleteProject Then Return False
                      FormsDriver.Pick(f, entry)
                      FormsDriver.Later(f, Sub() DialogAnswerer.Click(f, "Button1"))
                      Return True
                  End Function,
                  Sub(host, driver)
                      ' A second project proves that only the chosen entry is removed.
                      MakeProject("F03a", "Stays")
                      Dim folder As String = MakeProject("F03", "Delete")
                      ProjectButton(host, "Löschen").Click()

                      Dim lists = Listed()
                      Assert.DoesNotContain("F03", lists.Item1)
                      Assert.DoesNotContain("F03", lists.Item2)
                      Assert.Contains("F03a", lists.Item1)
                      Assert.Contains("F03a", lists.Item2)
                      ' Deleting drops the project from the lists but leaves its folder on disk.
                      Assert.True(Directory.Exists(folder))

                      ' A listed project without a properties entry leaves the other projects' entries alone.
                      entry = "F04 - Bare"
                      MakeProject("F04", "Bare")
                      ' Removes the last entry of the properties collection, the one for F04 if
                      ' addProject appended it, and saves that state, so F04 is listed in
                      ' myProjects.xml only.
                      Connect.propertiesCollection.deleteProject(Connect.propertiesCollection.propertiesCollection.Length - 1, Connect.propertiesCollection.propertiesCollection)
                      Connect.saveProperties()
                      ProjectButton(host, "Löschen").Click()
                      lists = Listed()
                      Assert.DoesNotContain("F04", lists.Item1)
                      ' The other project's properties entry must survive the delete of an entry
                      ' that has none.
                      Assert.Contains("F03a", lists.Item2)
                  End Sub)
    End Sub

    <Fact>
    Public Sub ArchiveProject_CopiesItsFolderToTheDestination_AndDropsItFromTheLists()
        Dim archive As String = Directory.CreateDirectory(Path.Combine(AddinFixture.ProgramFiles, "FormsArchive")).FullName
        ' Stays Nothing until the job sets it before running the command; until then the answer
        ' closes any other dialog with OK.
        Dim connectAddIn As Object = Nothing
        WithAddin(Function(f)
                      ' The project chooser; OK is set directly instead of clicking a button.
                      If TypeOf f Is frmOpenProject Then
                          FormsDriver.Pick(f, "F04 - Archive")
                          f.DialogResult = DialogResult.OK
                          Return True
                      End If
                      ' Message boxes get the driver's default OK.
                      If connectAddIn Is Nothing OrElse f.GetType().Name = "MessageBoxForm" Then Return False
                      ' The folder browser the command opens: the user picks the archive folder.
                      Dim browser As FolderBrowserDialog = connectAddIn.GetType().GetProperty("FolderBrowserDialog2", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(connectAddIn)
                      If browser IsNot Nothing Then browser.SelectedPath = archive & Path.DirectorySeparatorChar
                      Return False
                  End Function,
                  Sub(host, driver)
                      connectAddIn = host.AddIn
                      MakeProject("F04", "Archive")
                      ' Raised by command name, as the host would, not through a ribbon button.
                      host.App.Commands("archiveProjectCommand").Click()

                      ' The notes file holds the reference, so finding "F04" proves the folder was
                      ' copied with its subfolder.
                      Assert.Equal("F04", File.ReadAllText(Path.Combine(archive, "F04 - Archive", "Project File", "notes.txt")))
                      Dim lists = Listed()
                      Assert.DoesNotContain("F04", lists.Item1)
                      Assert.DoesNotContain("F04", lists.Item2)
                  End Sub)
    End Sub

    <Fact>
    Public Sub ProjectProperties_EditsAreSavedToPropertiesXml()
        WithAddin(Function(f)
                      If Not TypeOf f Is frmProjectProperties Then Return False
                      FormsDriver.Find(Of NumericUpDown)(f, "numBudget").Value = 5000
                      FormsDriver.Find(Of ComboBox)(f, "cmbCurrency").SelectedItem = "CHF"
                      FormsDriver.Find(Of NumericUpDown)(f, "numTimeline").Value = 12
                      FormsDriver.Find(Of ComboBox)(f, "cmbTimeUnit").SelectedItem = "weeks"
                      FormsDriver.Find(Of ComboBox)(f, "cmbRAG").SelectedItem = "amber"
                      ' Two lines joined by CRLF are expected back as a two-element notes array.
                      FormsDriver.Find(Of TextBox)(f, "txtNotes").Text = "erste" & vbCrLf & "zweite"
                      ' OK is clicked after the tick, so any message box it raises is still
                      ' driven.
                      FormsDriver.Later(f, Sub() DialogAnswerer.Click(f, "btnOK"))
                      Return True
                  End Function,
                  Sub(host, driver)
                      MakeProject("F05", "Props")
                      ' What opening the project sets.
                      Connect.projectLoaded = True
                      ' In-memory properties as opening the project would set them; the form's
                      ' edits must reach the F05 entry of Properties.xml.
                      Connect.projectProperties = New ProjectProperties("F05", "Props", FormsProjects.SaveDir, "Tester")
                      Try
                          ProjectButton(host, "Eigenschaften").Click()
                      Finally
                          ' Reset in Finally so a failing click does not leave a project marked as
                          ' loaded for later tests.
                          Connect.projectLoaded = False
                      End Try

                      ' Reloading reads what was saved, not the form's in-memory object.
                      Connect.loadProperties()
                      Dim saved As ProjectProperties = Connect.propertiesCollection.propertiesCollection.Single(Function(p) p.projectReference = "F05")
                      Assert.Equal(5000L, saved.aBudget.allocated)
                      ' Currency and time unit are stored as integers, hence the conversions.
                      Assert.Equal(CInt(BudgetCurrency.CHF), saved.aBudget.currency)
                      Assert.Equal(12L, saved.aTimeline.allocated)
                      Assert.Equal(CInt(TimeUnit.weeks), saved.aTimeline.timeUnit)
                      Assert.Equal(RAG.amber, saved.projectRAG)
                      Assert.Equal({"erste", "zweite"}, saved.notes)
                  End Sub)
    End Sub

    <Fact>
    Public Sub GuidancePane_ShowsTheGuidancePageOfTheSelectedTopic()
        Dim guidance As String = Directory.CreateDirectory(Path.Combine(AddinFixture.Resource, "HTML Guidance Files")).FullName
        ' The page holds markup and an entity, so the assertions below can check that the pane
        ' shows rendered text.
        File.WriteAllText(Path.Combine(guidance, "SU.htm"), "<html><head><title>SU</title></head><body><h1>Projektvorbereitung</h1><p>Guidance &amp; text</p></body></html>")
        WithAddin(Function(f) False,
                  Sub(host, driver)
                      Dim topic As Topic = host.App.Documents.Add().CentralTopic.AddSubTopic("Vorbereitung")
                      ' The label ends in the code SU, matching the SU.htm just written; the
                      ' assertions show that the pane loaded that file.
                      topic.TextLabels.AddTextLabel("Projektvorbereitungsphase: SU")
                      topic.IsSelected = True
                      host.App.Commands("ogcHelpCommand").Click()

                      ' The pane taken is the last one in the host's collection.
                      Dim pane As TaskPane = host.App.TaskPanes.Cast(Of TaskPane)().Last()
                      Assert.True(pane.Visible)
                      ' The pane exposes only a window handle, which is turned back into the form
                      ' that hosts it.
                      Dim paneForm As Form = CType(System.Windows.Forms.Control.FromHandle(New IntPtr(pane.Hwnd)), Form)
                      ' The browser control shows the page text in a single TextBox.
                      Dim page As TextBox = paneForm.Controls.Find("AxWebBrowser1", True)(0).Controls.OfType(Of TextBox)().Single()
                      ' The text is rendered: the heading text is present, &amp; appears as &, and
                      ' no tag remains.
                      Assert.Contains("Projektvorbereitung", page.Text)
                      Assert.Contains("Guidance & text", page.Text)
                      Assert.DoesNotContain("<", page.Text)

                      ' A topic text as the organisation map writes it shows its page.
                      topic.ParentTopic.AddSubTopic("Projektmanager").IsSelected = True
                      ' The same page TextBox is reused, so it must show the new topic's page
                      ' after the second click.
                      host.App.Commands("ogcHelpCommand").Click()
                      Assert.StartsWith("project manager", page.Text)
                  End Sub)
    End Sub

End Class
