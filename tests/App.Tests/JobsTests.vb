Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports DALVETO
Imports Mindjet.MindManager.Interop
Imports MindManagerHost
Imports Xunit

''' <summary>
''' The jobs run from the host's commands and control strips on projects built from the
''' shipped data folder. A document handed to Process.Start goes to xdg-open: a recording one,
''' first on PATH, lists the files the jobs open.
''' </summary>
Public Class JobsTests

    ''' <summary>Every MsgBox shown, as "caption: text".</summary>
    Private Shared ReadOnly Messages As New List(Of String)
    ''' <summary>
    ''' Handler for the next form that is not a message box; Run and RunStrip set it only around one
    ''' command click, and WithHost's Finally clears it again, so a handler left over from one
    ''' command cannot answer another command's dialogs.
    ''' </summary>
    Private Shared answer As Action(Of Form)
    ''' <summary>The project date picked on creation.</summary>
    Private Shared ReadOnly Picked As New Date(2020, 2, 3)

    ''' <summary>
    ''' Called for each form that DialogAnswerer sees. Message boxes are only recorded and never
    ''' reach answer. Their text comes from the private field msgbox_text through reflection. Any
    ''' other form goes to answer if one is set, and is otherwise left alone.
    ''' </summary>
    Private Shared Sub AnswerForm(ByVal f As Form)
        If f.GetType().Name = "MessageBoxForm" Then
            Dim text As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
            ' If the field is not found, the entry is the caption followed by ": " and nothing
            ' else.
            Messages.Add(f.Text & ": " & If(text Is Nothing, "", CStr(text.GetValue(f))))
        ElseIf answer IsNot Nothing Then
            answer(f)
        End If
    End Sub

    ''' <summary>
    ''' Runs a test body through Ui.Run against a freshly connected host. Messages is cleared first,
    ''' so the counts a test asserts cover only its own run. The host is disconnected in Finally
    ''' even when an assertion throws, and the answerer is disposed only after that.
    ''' </summary>
    Private Shared Sub WithHost(ByVal body As Action(Of AddinHost))
        Ui.Run(Sub()
                   Messages.Clear()
                   Using dialogs As New DialogAnswerer(AddressOf AnswerForm)
                       Dim host As AddinHost = AddinFixture.Connect(dialogs)
                       Try
                           body(host)
                       Finally
                           ' The handler is dropped before Disconnect, so forms shown while
                           ' disconnecting are not answered by a test's handler.
                           answer = Nothing
                           host.Disconnect()
                       End Try
                   End Using
               End Sub)
    End Sub

    Private Shared Sub SetText(ByVal f As Form, ByVal name As String, ByVal text As String)
        ' Find searches nested containers too and takes the first match; a missing name throws on
        ' index 0 and fails the test.
        f.Controls.Find(name, True)(0).Text = text
    End Sub

    Private Shared Sub Check(ByVal f As Form, ByVal name As String)
        ' Checking one RadioButton unchecks its siblings in the same container, which is how the
        ' Word-or-map choice is made.
        CType(f.Controls.Find(name, True)(0), RadioButton).Checked = True
    End Sub

    ''' <summary>Runs a command with answer handling the dialog it shows.</summary>
    Private Shared Sub Run(ByVal host As AddinHost, ByVal command As String, Optional ByVal dialog As Action(Of Form) = Nothing)
        ' The handler must be in place before Click, because the command shows its dialog modally
        ' inside the click and returns only after the dialog closes.
        answer = dialog
        host.App.Commands(command).Click()
        answer = Nothing
    End Sub

    ''' <summary>Runs a control strip's command on a topic, selected in its map as the user would.</summary>
    Private Shared Sub RunStrip(ByVal host As AddinHost, ByVal strip As String, ByVal topic As Topic, Optional ByVal dialog As Action(Of Form) = Nothing)
        ' The strip command acts on the selection of the active document. The map is therefore
        ' activated before the topic is selected, and the strip must be attached to that topic.
        Assert.Contains(strip, topic.ControlStrips)
        topic.Document.Activate()
        topic.IsSelected = True
        answer = dialog
        host.App.ControlStripTypeRegistry(strip).Command.Click()
        answer = Nothing
    End Sub

    ''' <summary>Creates project ref - Job through the Project group's New button; returns its folder.</summary>
    Private Shared Function CreateProject(ByVal host As AddinHost, ByVal ref As String, ByVal word As Boolean) As String
        ' CreateDirectory returns the existing folder when there is one, so every project a test
        ' creates lands under the same Jobs folder, as L1 and L2 do.
        Dim save As String = Directory.CreateDirectory(Path.Combine(AddinFixture.ProgramFiles, "Jobs")).FullName
        Run(host, "newPrjCom", Sub(f)
                                   ' newPrjCom can show other forms as well; only the project form
                                   ' is filled in, and the others get no answer.
                                   If TypeOf f Is frmProjectControl Then
                                       SetText(f, "txtProjectNumber", ref) : SetText(f, "txtProjectName", "Job") : SetText(f, "txtAuthor", "Tester") : SetText(f, "txtSaveLocation", save)
                                       CType(f.Controls.Find("creationDate", True)(0), DateTimePicker).Value = Picked
                                       ' word True picks RadioButton1 (documents); False picks
                                       ' RadioButton2 (maps).
                                       Check(f, If(word, "RadioButton1", "RadioButton2"))
                                       DialogAnswerer.Click(f, "btnCreateProject")
                                   End If
                               End Sub)
        ' Progress forms still open after creation are closed here. ToList snapshots them first,
        ' because closing a form changes OpenForms while it is being enumerated.
        For Each p As Form In System.Windows.Forms.Application.OpenForms.OfType(Of frmProgress)().ToList()
            p.Close()
        Next
        ' Connect.projectLoaded is the shared flag that the jobs check before they run.
        Assert.True(Connect.projectLoaded)
        ' For ref "M1" the folder is Jobs\M1 - Job.
        Return Path.Combine(save, ref & " - Job")
    End Function

    Private Shared Function Map(ByVal host As AddinHost, ByVal dir As String, ByVal name As String) As Document
        ' The file name is built from the folder's own name. For folder "M1 - Job" and name
        ' "Projekttagebuch", this opens "M1 - Job - Projekttagebuch.mmap" inside that folder.
        Return host.App.Documents.Open(Path.Combine(dir, Path.GetFileName(dir) & " - " & name & ".mmap"))
    End Function

    Private Shared Function Child(ByVal t As Topic, ByVal text As String) As Topic
        ' Single throws on zero or on several matches, so it also asserts that the text is unique
        ' among the direct children.
        Return t.SubTopics.Cast(Of Topic)().Single(Function(s) s.Text = text)
    End Function

    Private Shared Function Texts(ByVal t As Topic) As String()
        ' Only the direct children are returned, in map order, so array comparisons check order as
        ' well as content.
        Return t.SubTopics.Cast(Of Topic)().Select(Function(s) s.Text).ToArray()
    End Function

    Private Shared Sub AddStage(ByVal host As AddinHost, ByVal stage As String)
        ' There is no form-type check, so whatever form prjStageCom shows is filled: the name goes
        ' into TextBox1 and Button1 confirms.
        Run(host, "prjStageCom", Sub(f)
                                     SetText(f, "TextBox1", stage)
                                     DialogAnswerer.Click(f, "Button1")
                                 End Sub)
    End Sub

    ''' <summary>Answers a report or stage dialog: stage (if any), reference, Word or map, OK.</summary>
    Private Shared Function Fill(ByVal ref As String, ByVal word As Boolean, Optional ByVal stage As String = Nothing) As Action(Of Form)
        ' The steps run in order: the stage is picked in the combo box (it must already be one of
        ' its items), then the reference is typed, the Word or map option is checked, and Button1
        ' confirms. Without a stage, the combo box is left as the dialog set it.
        Return Sub(f)
                   If stage IsNot Nothing Then CType(f.Controls.Find("ComboBox1", True)(0), ComboBox).SelectedItem = stage
                   SetText(f, "TextBox1", ref)
                   Check(f, If(word, "RadioButton1", "RadioButton2"))
                   DialogAnswerer.Click(f, "Button1")
               End Sub
    End Function

    ''' <summary>The one file under dir whose name ends in "- ref.ext", and the documentation topic linking it.</summary>
    Private Shared Sub AssertFiledAndLinked(ByVal host As AddinHost, ByVal dir As String, ByVal ref As String, ByVal ext As String)
        ' The pattern for ref "SP1" and ".mmap" is "* - SP1.mmap", searched through all
        ' subfolders. Single fails if the job wrote no such file, or wrote it twice.
        Dim file As String = Directory.GetFiles(dir, "* - " & ref & ext, SearchOption.AllDirectories).Single()
        Dim doku As Document = Map(host, dir, "Projekt Dokumentation Schablone")
        Assert.Contains(doku.CentralTopic.AllSubTopics.Cast(Of Topic)(),
                        Function(t) t.Hyperlink IsNot Nothing AndAlso t.Hyperlink.Address.EndsWith(Path.GetFileName(file)))
        ' A filed map must also carry the reference in its central topic; a Word document must
        ' have been handed to the recording opener.
        If ext = ".mmap" Then Assert.Contains(ref, host.App.Documents.Open(file).CentralTopic.Text)
        If ext = ".doc" Then AddinFixture.AssertOpened(file)
    End Sub

    ''' <summary>Every link of the documentation map leads to a file the jobs wrote.</summary>
    Private Shared Sub AssertLinksResolve(ByVal host As AddinHost, ByVal dir As String)
        ' Addresses are folder-relative with backslashes. A leading backslash is trimmed and
        ' separators are swapped for the platform's, so an address such as "\Project File\x.mmap"
        ' is looked up as dir/Project File/x.mmap. Unresolved addresses are what the assertion
        ' lists on failure.
        Assert.Empty(Map(host, dir, "Projekt Dokumentation Schablone").CentralTopic.AllSubTopics.Cast(Of Topic)().Where(Function(t) t.Hyperlink IsNot Nothing AndAlso
                     Not File.Exists(Path.Combine(dir, t.Hyperlink.Address.TrimStart("\"c).Replace("\"c, Path.DirectorySeparatorChar)))).Select(Function(t) t.Hyperlink.Address))
    End Sub

    <Fact>
    Public Sub CreateProject_Map_BuildsDashboardsWhoseStripsReachTheirPages()
        WithHost(Sub(host)
                     ' False makes this a map project.
                     Dim dir As String = CreateProject(host, "M1", False)
                     For Each name As String In {"Projekt Management Schablone", "Projekt Organisationsstruktur Schablone", "Projekt Kommunikation Schablone", "Projekttagebuch"}
                         Assert.True(File.Exists(Path.Combine(dir, "M1 - Job - " & name & ".mmap")), name)
                     Next
                     Assert.True(File.Exists(Path.Combine(dir, "Quality File", "M1 - Job - Qualitätsprotokoll.xls")))
                     ' The mandate map's central topic has two lines joined by CRLF: the title,
                     ' then "M1 - Job".
                     Assert.Equal("Projektmandat" & vbCrLf & "M1 - Job", host.App.Documents.Open(Path.Combine(dir, "Project File", "M1 - Job - Projektmandat.mmap")).CentralTopic.Text)
                     Dim doku As Document = Map(host, dir, "Projekt Dokumentation Schablone")
                     Assert.Equal({"Projektablage-Ausgangsbasis", "Project Files", "Quality Files", "Stage Files"}, Texts(doku.CentralTopic))
                     ' The creation date is stored as Picked.ToString(), so the comparison depends
                     ' on the same culture formatting on both sides.
                     Assert.Equal(Picked.ToString(), doku.CentralTopic.DataContainer.CustomProperties.GetCustomPropertyValue("created on"))
                     Assert.Contains("addStage", Map(host, dir, "Projekt Ausführung Schablone").CentralTopic.ControlStrips)
                     AssertLinksResolve(host, dir)

                     ' The guidance strip on each labelled process topic shows its page: "Planung: PL3" shows PL-3.
                     Dim mgmt As Document = Map(host, dir, "Projekt Management Schablone")
                     ' Exactly one task pane is expected. Its browser is reached by turning the
                     ' pane's window handle into a WinForms control and searching it by name.
                     Dim pane As TaskPane = host.App.TaskPanes.Cast(Of TaskPane)().Single()
                     Dim page As System.Windows.Forms.Control = System.Windows.Forms.Control.FromHandle(New IntPtr(pane.Hwnd)).Controls.Find("AxWebBrowser1", True)(0)
                     Dim labelled As List(Of Topic) = mgmt.CentralTopic.AllSubTopics.Cast(Of Topic)().Where(Function(t) t.TextLabels.Count > 0).ToList()
                     ' The management map must carry 53 labelled topics; each one is checked
                     ' below.
                     Assert.Equal(53, labelled.Count)
                     For Each t As Topic In labelled
                         ' A label "Planung: PL3" is split at the colon, and the trimmed second
                         ' part gives the code "PL3".
                         Dim code As String = t.TextLabels.Cast(Of String)().First().Split(":"c)(1).Trim()
                         RunStrip(host, "c:\", t)
                         ' Codes longer than two characters get a hyphen after the second, so
                         ' "PL3" becomes "PL-3". The page text must start with it and not continue
                         ' with a hyphen or digit, so "PL-31" does not pass for "PL-3".
                         Assert.Matches("^" & If(code.Length > 2, code.Insert(2, "-"), code) & "(?![-0-9])", page.Controls(0).Text)
                     Next
                     Assert.True(pane.Visible)

                     ' The navigator strip opens the next dashboard on each OK, first the budget file.
                     RunStrip(host, "centralTopic", mgmt.CentralTopic)
                     AddinFixture.AssertOpened(Path.Combine(dir, "M1 - Job - Projektbudget Schablone.xls"))
                     ' The second click opens the communication dashboard in the host.
                     RunStrip(host, "centralTopic", mgmt.CentralTopic)
                     Assert.Equal("M1 - Job - Projekt Kommunikation Schablone.mmap", host.App.ActiveDocument.Name)
                     ' The single message is the one shown when the project was created.
                     Assert.Single(Messages)
                 End Sub)
    End Sub

    <Fact>
    Public Sub CreateGroup_StagesAndTheirDocuments_AreFiledAndLinked()
        WithHost(Sub(host)
                     Dim dir As String = CreateProject(host, "C1", False)
                     ' Closes every map the creation opened; ToList snapshots the collection
                     ' because each Close removes an entry from it.
                     host.App.Documents.Cast(Of Document)().ToList().ForEach(Sub(d) d.Close())
                     AddStage(host, "Phase1")
                     ' Adding a stage creates its own folder under Stage File, with a
                     ' Correspondence subfolder.
                     Assert.True(Directory.Exists(Path.Combine(dir, "Stage File", "Phase1", "Correspondence")))
                     Assert.StartsWith("Phase1 - Projekttagebuch", host.App.Documents.Open(Path.Combine(dir, "Stage File", "Phase1", "Phase1 - Projekttagebuch.mmap")).CentralTopic.Text)
                     Dim doku As Document = Map(host, dir, "Projekt Dokumentation Schablone")
                     ' The stage is linked under Stage Files, in its own branch with two entries
                     ' in this order.
                     Assert.Equal({"Phase1 - Organisationsstruktur", "Phase1 - Projekttagebuch"}, Texts(Child(Child(doku.CentralTopic, "Stage Files"), "Phase1")))

                     ' A stage name already used is refused.
                     AddStage(host, "Phase1")
                     Assert.Contains(Messages, Function(m) m.Contains("existiert bereits"))
                     Assert.Single(Map(host, dir, "Projekt Ausführung Schablone").CentralTopic.SubTopics.Cast(Of Topic)(), Function(t) t.Text = "Phase1")

                     Run(host, "prjStagePlanCom", Fill("SP1", False, "Phase1"))
                     AssertFiledAndLinked(host, dir, "SP1", ".mmap")
                     Run(host, "prjWorkPackCom", Fill("WP1", False, "Phase1"))
                     AssertFiledAndLinked(host, dir, "WP1", ".mmap")
                     Run(host, "prjPbsCom", Fill("PB1", False, "Phase1"))
                     AssertFiledAndLinked(host, dir, "PB1", ".mmap")
                     ' The product description asks for no stage, so Fill is given none.
                     Run(host, "prjProdDescCom", Fill("PD1", False))
                     AssertFiledAndLinked(host, dir, "PD1", ".mmap")

                     ' Task: the task strip on the stage adds a numbered task under it.
                     Dim exec As Document = Map(host, dir, "Projekt Ausführung Schablone")
                     Dim stage As Topic = Child(exec.CentralTopic, "Phase1")
                     RunStrip(host, "task", stage, Sub(f)
                                                       SetText(f, "txtName", "Plan")
                                                       DialogAnswerer.Click(f, "btnCreate")
                                                   End Sub)
                     ' The task text is the stage name, a dot, the running number, then " - " and
                     ' the typed name: "Phase1.1 - Plan".
                     Assert.Equal({"Phase1.1 - Plan"}, Texts(stage))
                     ' With no dialog to answer, prjTaskCom only brings the execution map forward.
                     Run(host, "prjTaskCom")
                     Assert.Same(exec, host.App.ActiveDocument)

                     ' Member: opens the organisation map; its team-member strip adds a member with a job-description strip.
                     Run(host, "prjMemberCom")
                     Dim org As Document = host.App.ActiveDocument
                     Assert.EndsWith("Projekt Organisationsstruktur Schablone.mmap", org.FullName)
                     Dim manager As Topic = Child(org.CentralTopic, "Projektmanager")
                     RunStrip(host, "teamMember", manager, Sub(f)
                                                               SetText(f, "txtName", "Anna")
                                                               DialogAnswerer.Click(f, "btnCreate")
                                                           End Sub)
                     ' The new member is taken to be the manager's first subtopic.
                     Dim member As Topic = manager.SubTopics(0)
                     RunStrip(host, "jobDescription", member)
                     ' The role file is named from the member topic's text after its first five
                     ' characters.
                     Assert.True(File.Exists(Path.Combine(dir, "Project File", "C1 - Job - Rollenbeschreibung - " & member.Text.Substring(5) & ".mmap")))
                     Assert.NotNull(member.Hyperlink)

                     AssertLinksResolve(host, dir)
                     Dim komm As Topic = Map(host, dir, "Projekt Kommunikation Schablone").CentralTopic
                     ' Only success is checked here, through the message count at the end.
                     RunStrip(host, "compane", Child(komm, "Interessent 1"))
                     ' The central topic's strip adds the next stakeholder, with its pane strip.
                     RunStrip(host, "addcomtopic", komm)
                     ' The new stakeholder is numbered one past the existing ones, and it carries
                     ' the pane strip just like the first.
                     Assert.Contains("compane", Child(komm, "Interessent 5").ControlStrips)
                     ' No message besides the project's creation and the refused stage.
                     Assert.Equal(2, Messages.Count)
                 End Sub)
    End Sub

    <Fact>
    Public Sub AuthorisationsAndReports_Word_FileDocumentsAndLinkThem()
        WithHost(Sub(host)
                     ' True makes this a Word project, so the jobs below file .doc documents.
                     Dim dir As String = CreateProject(host, "W1", True)
                     host.App.Documents.Cast(Of Document)().ToList().ForEach(Sub(d) d.Close())
                     AddStage(host, "Phase1")
                     ' These jobs take only a reference; the next group also needs the stage.
                     For Each job As String() In {New String() {"authStartCom", "AS1"}, New String() {"authInitCom", "AI1"}, New String() {"authCloseCom", "AC1"},
                                                  New String() {"repFollowCom", "RF1"}, New String() {"repOffSpecCom", "RO1"}}
                         Run(host, job(0), Fill(job(1), True))
                         AssertFiledAndLinked(host, dir, job(1), ".doc")
                     Next
                     For Each job As String() In {New String() {"authExcCom", "SE1"}, New String() {"authContCom", "SC1"}, New String() {"repCheckCom", "RC1"},
                                                  New String() {"repEndStageCom", "RE1"}, New String() {"repExcCom", "RX1"}, New String() {"repHighCom", "RH1"}}
                         Run(host, job(0), Fill(job(1), True, "Phase1"))
                         AssertFiledAndLinked(host, dir, job(1), ".doc")
                     Next
                     ' None of the eleven jobs may report a failure or a load problem.
                     Assert.DoesNotContain(Messages, Function(m) m.Contains("fehlgeschlagen") OrElse m.Contains("geladen"))
                     AssertLinksResolve(host, dir)

                     ' A reference with a character the form refuses loses it (and says so).
                     Run(host, "repFollowCom", Fill("R-", True))
                     Assert.Contains(Messages, Function(m) m.Contains("Ungültige Charakter"))
                     AssertFiledAndLinked(host, dir, "R", ".doc")
                     ' Inside the reference, only the refused character goes.
                     Run(host, "authContCom", Fill("S#2", True, "Phase1"))
                     AssertFiledAndLinked(host, dir, "S2", ".doc")

                     ' A stage topic added by hand has no stage folder: the copy fails, is reported, and nothing is linked or opened.
                     Map(host, dir, "Projekt Ausführung Schablone").CentralTopic.AddSubTopic("Phase2")
                     Run(host, "authContCom", Fill("SC2", True, "Phase2"))
                     Assert.Contains(Messages, Function(m) m.Contains("nicht in der Lage"))
                     ' The failed copy must leave no dangling link behind.
                     AssertLinksResolve(host, dir)
                 End Sub)
    End Sub

    <Fact>
    Public Sub RecordGroupAndEndProject_OpenTheProjectsLogs()
        WithHost(Sub(host)
                     Dim dir As String = CreateProject(host, "L1", True)
                     host.App.Documents.Cast(Of Document)().ToList().ForEach(Sub(d) d.Close())
                     ' Each entry is a command, the subfolder its log lives in, and the log's
                     ' file-name suffix.
                     For Each job As String() In {New String() {"recRiskCom", "Project File", "Risikoprotokoll.doc"}, New String() {"recChangeCom", "Quality File", "Protokoll der Änderungsanträge.doc"},
                                                  New String() {"recIssueCom", "Quality File", "Liste der offenen Punkte.doc"}, New String() {"recQualityCom", "Quality File", "Qualitätsprotokoll.doc"},
                                                  New String() {"recProdCom", "Quality File", "Produktcheckliste.doc"}, New String() {"recLessonCom", "Project File", "Erfahrungsprotokoll.doc"},
                                                  New String() {"repEndProjCom", "Project File", "Projektabschlussbericht.doc"}}
                         ' Cleared on each pass, so each command's messages are judged on their
                         ' own.
                         Messages.Clear()
                         Run(host, job(0))
                         ' The expected path is dir, then the subfolder, then "L1 - Job - " with
                         ' the suffix, for example Project File\L1 - Job - Risikoprotokoll.doc.
                         AddinFixture.AssertOpened(Path.Combine(dir, job(1), "L1 - Job - " & job(2)))
                         Assert.DoesNotContain(Messages, Function(m) m.Contains("geladen") OrElse m.Contains("Cannot find"))
                     Next
                     ' In a Word project, every log is opened outside the host, so no map is left
                     ' open.
                     Assert.Equal(0, host.App.Documents.Count)

                     ' In a map project the lesson log and end report are maps, opened in the host.
                     CreateProject(host, "L2", False)
                     host.App.Documents.Cast(Of Document)().ToList().ForEach(Sub(d) d.Close())
                     Run(host, "recLessonCom")
                     Assert.Equal("L2 - Job - Erfahrungsprotokoll.mmap", host.App.ActiveDocument.Name)
                     Run(host, "repEndProjCom")
                     Assert.Equal("L2 - Job - Projektabschlussbericht.mmap", host.App.ActiveDocument.Name)

                     ' Close: the project is unloaded and its maps closed.
                     Run(host, "closeProjectCommand")
                     Assert.False(Connect.projectLoaded)
                     Assert.Equal(0, host.App.Documents.Count)
                 End Sub)
    End Sub

    <Fact>
    Public Sub RagStatusReport_SavesAMapWithABranchPerChosenProject()
        WithHost(Sub(host)
                     Dim dir As String = CreateProject(host, "G1", False)
                     host.App.Documents.Cast(Of Document)().ToList().ForEach(Sub(d) d.Close())
                     ' A window of the host, disabled while the dialog is modal.
                     Dim window As New Form()
                     window.Show()
                     ' Two kinds of form appear. The RAG form gets the project ticked and
                     ' confirmed. Any other form is the folder dialog's form, whose private owner
                     ' field holds the FolderBrowserDialog whose path is set.
                     Run(host, "CreateRAGCom", Sub(f)
                                                   If TypeOf f Is frmRAG Then
                                                       Dim list As CheckedListBox = CType(f.Controls.Find("lstProjekt", True)(0), CheckedListBox)
                                                       ' IndexOf gives -1 when "G1 - Job" is not listed,
                                                       ' and SetItemChecked then throws, so the project
                                                       ' must be on offer.
                                                       list.SetItemChecked(list.Items.IndexOf("G1 - Job"), True)
                                                       DialogAnswerer.Click(f, "Button1")
                                                   Else
                                                       ' Mono's folder dialog form: the user picks the project folder.
                                                       Dim fbd As Object = f.GetType().GetField("owner", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)
                                                       CType(fbd, FolderBrowserDialog).SelectedPath = dir
                                                   End If
                                               End Sub)
                     ' OK ends the dialog: the host's window takes clicks again.
                     Assert.True(window.Enabled)
                     window.Close()
                     ' The date part is day-month-year without leading zeros: day 5 of month 7
                     ' gives "5-7-" followed by the year.
                     Dim saved As String = Path.Combine(dir, "Ampel Schablone - G1 - " & Date.Today.Day & "-" & Date.Today.Month & "-" & Date.Today.Year & ".mmap")
                     ' One project was ticked, so the saved map must have exactly one branch.
                     Dim branch As Topic = host.App.Documents.Open(saved).CentralTopic.SubTopics.Cast(Of Topic)().Single()
                     Assert.Equal("Job", branch.Text)
                     ' The overall status topic must carry exactly one icon, the status mark.
                     Assert.Equal(1, Child(branch, "Überall Status").Icons.Count)
                 End Sub)
    End Sub

    <Fact>
    Public Sub GuidanceIndexAndHelp_OpenShippedFiles()
        WithHost(Sub(host)
                     ' Both commands hand shipped files under AddinFixture.Resource to the
                     ' external opener.
                     Run(host, "viewOGCCom")
                     AddinFixture.AssertOpened(Path.Combine(AddinFixture.Resource, "HTML Guidance Files", "index.htm"))
                     Run(host, "helpCom")
                     AddinFixture.AssertOpened(Path.Combine(AddinFixture.Resource, "VPMp2 Help", "VPMp2-Help.chm"))
                 End Sub)
    End Sub

    <Fact>
    Public Sub Jobs_RefuseWithoutProjectOrWithDocumentsOpen()
        WithHost(Sub(host)
                     ' Forcing the flag off makes the job commands refuse before they show any
                     ' dialog.
                     Connect.projectLoaded = False
                     For Each command As String In {"recRiskCom", "repCheckCom", "prjStageCom", "authStartCom", "prjProdDescCom"}
                         Run(host, command)
                     Next
                     ' Each of the five commands must refuse with its own message.
                     Assert.Equal(5, Messages.Where(Function(m) m.Contains("kein Projekt geladen")).Count())

                     Messages.Clear()
                     ' One open document is enough to block the project-level commands, even with
                     ' no project loaded.
                     host.App.Documents.Add()
                     Dim shown As New List(Of Form)
                     For Each command As String In {"newPrjCom", "importPrjCom", "deletePrjCom"}
                         ' Any non-message form shown lands in shown; the test requires that none
                         ' appears.
                         Run(host, command, AddressOf shown.Add)
                     Next
                     Assert.Empty(shown)
                     ' Each of the three commands must warn once about the open documents.
                     Assert.Equal(3, Messages.Where(Function(m) m.Contains("offene Dokumente")).Count())
                 End Sub)
    End Sub

End Class
