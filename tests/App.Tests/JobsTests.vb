Imports System.ComponentModel
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports DALVETO
Imports Mindjet.MindManager.Interop
Imports MindManagerHost
Imports Xunit

''' <summary>
''' Issue 13: the jobs run from the host's commands and control strips on projects built from the
''' shipped data folder. Under Mono a document handed to Process.Start is not opened by any viewer
''' (it fails with "Access denied" for an existing file), so a job's result is the file it names.
''' </summary>
Public Class JobsTests

    ''' <summary>Every MsgBox shown, as "caption: text".</summary>
    Private Shared ReadOnly Messages As New List(Of String)
    Private Shared answer As Action(Of Form)

    Private Shared Sub AnswerForm(ByVal f As Form)
        If f.GetType().Name = "MessageBoxForm" Then
            Dim text As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
            Messages.Add(f.Text & ": " & If(text Is Nothing, "", CStr(text.GetValue(f))))
        ElseIf answer IsNot Nothing Then
            answer(f)
        End If
    End Sub

    Private Shared Sub WithHost(ByVal body As Action(Of AddinHost))
        Ui.Run(Sub()
                   Messages.Clear()
                   Using dialogs As New DialogAnswerer(AddressOf AnswerForm)
                       Dim host As AddinHost = AddinFixture.Connect(dialogs)
                       Try
                           body(host)
                       Finally
                           answer = Nothing
                           host.Disconnect()
                       End Try
                   End Using
               End Sub)
    End Sub

    Private Shared Sub SetText(ByVal f As Form, ByVal name As String, ByVal text As String)
        f.Controls.Find(name, True)(0).Text = text
    End Sub

    Private Shared Sub Check(ByVal f As Form, ByVal name As String)
        CType(f.Controls.Find(name, True)(0), RadioButton).Checked = True
    End Sub

    ''' <summary>Runs a command with answer handling the dialog it shows.</summary>
    Private Shared Sub Run(ByVal host As AddinHost, ByVal command As String, Optional ByVal dialog As Action(Of Form) = Nothing)
        answer = dialog
        host.App.Commands(command).Click()
        answer = Nothing
    End Sub

    ''' <summary>Runs a control strip's command on a topic, selected in its map as the user would.</summary>
    Private Shared Sub RunStrip(ByVal host As AddinHost, ByVal strip As String, ByVal topic As Topic, Optional ByVal dialog As Action(Of Form) = Nothing)
        Assert.Contains(strip, topic.ControlStrips)
        topic.Document.Activate()
        topic.IsSelected = True
        answer = dialog
        host.App.ControlStripTypeRegistry(strip).Command.Click()
        answer = Nothing
    End Sub

    ''' <summary>Creates project ref - Job through the Project group's New button; returns its folder.</summary>
    Private Shared Function CreateProject(ByVal host As AddinHost, ByVal ref As String, ByVal word As Boolean) As String
        Dim save As String = Directory.CreateDirectory(Path.Combine(AddinFixture.ProgramFiles, "Jobs")).FullName
        Run(host, "newPrjCom", Sub(f)
                                   If TypeOf f Is frmProjectControl Then
                                       SetText(f, "z", ref) : SetText(f, "y", "Job") : SetText(f, "x", "Tester") : SetText(f, "g", save)
                                       Check(f, If(word, "RadioButton1", "RadioButton2"))
                                       DialogAnswerer.Click(f, "f")
                                   End If
                               End Sub)
        For Each p As Form In System.Windows.Forms.Application.OpenForms.OfType(Of frmProgress)().ToList()
            p.Close()
        Next
        Assert.True(Connect.projectLoaded)
        Return Path.Combine(save, ref & " - Job")
    End Function

    Private Shared Function Map(ByVal host As AddinHost, ByVal dir As String, ByVal name As String) As Document
        Return host.App.Documents.Open(Path.Combine(dir, Path.GetFileName(dir) & " - " & name & ".mmap"))
    End Function

    Private Shared Function Child(ByVal t As Topic, ByVal text As String) As Topic
        Return t.SubTopics.Cast(Of Topic)().Single(Function(s) s.Text = text)
    End Function

    Private Shared Function Texts(ByVal t As Topic) As String()
        Return t.SubTopics.Cast(Of Topic)().Select(Function(s) s.Text).ToArray()
    End Function

    Private Shared Sub AddStage(ByVal host As AddinHost, ByVal stage As String)
        Run(host, "prjStageCom", Sub(f)
                                     SetText(f, "TextBox1", stage)
                                     DialogAnswerer.Click(f, "Button1")
                                 End Sub)
    End Sub

    ''' <summary>Answers a report or stage dialog: stage (if any), reference, Word or map, OK.</summary>
    Private Shared Function Fill(ByVal ref As String, ByVal word As Boolean, Optional ByVal stage As String = Nothing) As Action(Of Form)
        Return Sub(f)
                   If stage IsNot Nothing Then CType(f.Controls.Find("ComboBox1", True)(0), ComboBox).SelectedItem = stage
                   SetText(f, "TextBox1", ref)
                   Check(f, If(word, "RadioButton1", "RadioButton2"))
                   DialogAnswerer.Click(f, "Button1")
               End Sub
    End Function

    ''' <summary>The one file under dir whose name ends in "- ref.ext", and the documentation topic linking it.</summary>
    Private Shared Sub AssertFiledAndLinked(ByVal host As AddinHost, ByVal dir As String, ByVal ref As String, ByVal ext As String)
        Dim file As String = Directory.GetFiles(dir, "* - " & ref & ext, SearchOption.AllDirectories).Single()
        Dim doku As Document = Map(host, dir, "Projekt Dokumentation Schablone")
        Assert.Contains(doku.CentralTopic.AllSubTopics.Cast(Of Topic)(),
                        Function(t) t.Hyperlink IsNot Nothing AndAlso t.Hyperlink.Address.EndsWith(Path.GetFileName(file)))
        If ext = ".mmap" Then Assert.Contains(ref, host.App.Documents.Open(file).CentralTopic.Text)
    End Sub

    <Fact>
    Public Sub CreateProject_Map_BuildsDashboardsWhoseStripsReachTheirPages()
        WithHost(Sub(host)
                     Dim dir As String = CreateProject(host, "M1", False)
                     For Each name As String In {"Projekt Management Schablone", "Projekt Organisationsstruktur Schablone", "Projekt Kommunikation Schablone", "Projekttagebuch"}
                         Assert.True(File.Exists(Path.Combine(dir, "M1 - Job - " & name & ".mmap")), name)
                     Next
                     Assert.True(File.Exists(Path.Combine(dir, "Quality File", "M1 - Job - Qualitätsprotokoll.xls")))
                     Assert.Equal("Projektmandat" & vbCrLf & "M1 - Job", host.App.Documents.Open(Path.Combine(dir, "Project File", "M1 - Job - Projektmandat.mmap")).CentralTopic.Text)
                     Dim doku As Document = Map(host, dir, "Projekt Dokumentation Schablone")
                     Assert.Equal({"Projektablage-Ausgangsbasis", "Project Files", "Quality Files", "Stage Files"}, Texts(doku.CentralTopic))
                     Assert.Contains("addStage", Map(host, dir, "Projekt Ausführung Schablone").CentralTopic.ControlStrips)

                     ' The guidance strip on a labelled process topic shows that process's page.
                     Dim mgmt As Document = Map(host, dir, "Projekt Management Schablone")
                     Dim su As Topic = mgmt.CentralTopic.AllSubTopics.Cast(Of Topic)().First(Function(t) t.TextLabels.ContainsTextLabel("Projektvorbereitungsphase: SU1"))
                     RunStrip(host, "c:\", su)
                     Dim pane As TaskPane = host.App.TaskPanes.Cast(Of TaskPane)().Single()
                     Assert.True(pane.Visible)
                     Dim page As System.Windows.Forms.Control = System.Windows.Forms.Control.FromHandle(New IntPtr(pane.Hwnd)).Controls.Find("AxWebBrowser1", True)(0)
                     Dim t0 As String = page.Controls(0).Text
                     host.AddIn.GetType().GetMethod("ogcHelpCommand_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(host.AddIn, Nothing)
                     Assert.True(False, "DBG2 [" & t0 & "] [" & page.Controls(0).Text & "] " & su.IsSelected & " " & (host.App.ActiveDocument Is mgmt) & (Connect.applicationObject Is host.App) & Connect.applicationObject.ActiveDocument.Selection.PrimaryTopic.TextLabels.ContainsTextLabel("Projektvorbereitungsphase: SU1") & host.AddIn.GetType().GetField("AppPath", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(host.AddIn))
                     Assert.True(page.Controls(0).Text.StartsWith("SU-1"), "DBG " & page.Controls(0).GetType().Name & "[" & page.Controls(0).Text & "]" & CType(host.AddIn, Connect).GetType().GetField("myPane", BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Public).GetValue(host.AddIn).Handle.ToString() & "=" & pane.Hwnd & String.Join("|", Messages) & " / " & page.Controls.Count & " / " & String.Join("|", su.TextLabels.Cast(Of String)()) & "/" & host.App.ActiveDocument.Selection.PrimaryTopic.Text)
                     Assert.StartsWith("SU-1", page.Controls(0).Text)

                     ' The navigator strip opens the next dashboard on each OK.
                     RunStrip(host, "centralTopic", mgmt.CentralTopic)
                     Assert.Empty(Messages)
                 End Sub)
    End Sub

    <Fact>
    Public Sub CreateGroup_StagesAndTheirDocuments_AreFiledAndLinked()
        WithHost(Sub(host)
                     Dim dir As String = CreateProject(host, "C1", False)
                     host.App.Documents.Cast(Of Document)().ToList().ForEach(Sub(d) d.Close())
                     AddStage(host, "Phase1")
                     Assert.True(Directory.Exists(Path.Combine(dir, "Stage File", "Phase1", "Correspondence")))
                     Assert.StartsWith("Phase1 - Projekttagebuch", host.App.Documents.Open(Path.Combine(dir, "Stage File", "Phase1", "Phase1 - Projekttagebuch.mmap")).CentralTopic.Text)
                     Dim exec As Document = Map(host, dir, "Projekt Ausführung Schablone")
                     Dim stage As Topic = Child(exec.CentralTopic, "Phase1")
                     Dim doku As Document = Map(host, dir, "Projekt Dokumentation Schablone")
                     Assert.Equal({"Phase1 - Organisationsstruktur", "Phase1 - Projekttagebuch"}, Texts(Child(Child(doku.CentralTopic, "Stage Files"), "Phase1")))

                     ' A stage name already used is refused.
                     AddStage(host, "Phase1")
                     Assert.Contains(Messages, Function(m) m.Contains("existiert bereits"))
                     Assert.Single(exec.CentralTopic.SubTopics.Cast(Of Topic)(), Function(t) t.Text = "Phase1")

                     Run(host, "prjStagePlanCom", Fill("SP1", False, "Phase1"))
                     AssertFiledAndLinked(host, Path.Combine(dir, "Stage File", "Phase1"), "SP1", ".mmap")
                     Run(host, "prjWorkPackCom", Fill("WP1", False, "Phase1"))
                     AssertFiledAndLinked(host, Path.Combine(dir, "Stage File", "Phase1"), "WP1", ".mmap")
                     Run(host, "prjPbsCom", Fill("PB1", False, "Phase1"))
                     AssertFiledAndLinked(host, Path.Combine(dir, "Stage File", "Phase1"), "PB1", ".mmap")
                     Run(host, "prjProdDescCom", Fill("PD1", False))
                     AssertFiledAndLinked(host, dir, "PD1", ".mmap")

                     ' Task: the task strip on the stage adds a numbered task under it.
                     RunStrip(host, "task", stage, Sub(f)
                                                       SetText(f, "txtName", "Plan")
                                                       DialogAnswerer.Click(f, "btnCreate")
                                                   End Sub)
                     Assert.Equal({"Phase1.1 - Plan"}, Texts(stage))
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
                     Dim member As Topic = manager.SubTopics(0)
                     RunStrip(host, "jobDescription", member)
                     Assert.True(File.Exists(Path.Combine(dir, "Project File", "C1 - Job - Rollenbeschreibung - " & member.Text.Substring(5) & ".mmap")))
                     Assert.NotNull(member.Hyperlink)

                     RunStrip(host, "compane", Child(Map(host, dir, "Projekt Kommunikation Schablone").CentralTopic, "Interessent 1"))
                     Assert.DoesNotContain(Messages, Function(m) Not m.Contains("existiert bereits"))
                 End Sub)
    End Sub

    <Fact>
    Public Sub AuthorisationsAndReports_Word_FileDocumentsAndLinkThem()
        WithHost(Sub(host)
                     Dim dir As String = CreateProject(host, "W1", True)
                     host.App.Documents.Cast(Of Document)().ToList().ForEach(Sub(d) d.Close())
                     AddStage(host, "Phase1")
                     Dim stageDir As String = Path.Combine(dir, "Stage File", "Phase1")
                     For Each job As String() In {New String() {"authStartCom", "AS1"}, New String() {"authInitCom", "AI1"}, New String() {"authCloseCom", "AC1"},
                                                  New String() {"repFollowCom", "RF1"}, New String() {"repOffSpecCom", "RO1"}}
                         Run(host, job(0), Fill(job(1), True))
                         AssertFiledAndLinked(host, dir, job(1), ".doc")
                     Next
                     For Each job As String() In {New String() {"authExcCom", "SE1"}, New String() {"authContCom", "SC1"}, New String() {"repCheckCom", "RC1"},
                                                  New String() {"repEndStageCom", "RE1"}, New String() {"repExcCom", "RX1"}, New String() {"repHighCom", "RH1"}}
                         Run(host, job(0), Fill(job(1), True, "Phase1"))
                         AssertFiledAndLinked(host, stageDir, job(1), ".doc")
                     Next
                     Assert.DoesNotContain(Messages, Function(m) m.Contains("fehlgeschlagen") OrElse m.Contains("geladen"))

                     ' A reference with a character the form refuses loses it (and says so).
                     Run(host, "repFollowCom", Fill("R-", True))
                     Assert.Contains(Messages, Function(m) m.Contains("Ungültige Charakter"))
                     AssertFiledAndLinked(host, dir, "R", ".doc")
                 End Sub)
    End Sub

    <Fact>
    Public Sub RecordGroupAndEndProject_OpenTheProjectsLogs()
        WithHost(Sub(host)
                     Dim dir As String = CreateProject(host, "L1", True)
                     host.App.Documents.Cast(Of Document)().ToList().ForEach(Sub(d) d.Close())
                     For Each job As String() In {New String() {"recRiskCom", "Project File", "Risikoprotokoll.doc"}, New String() {"recChangeCom", "Quality File", "Protokoll der Änderungsanträge.doc"},
                                                  New String() {"recIssueCom", "Quality File", "Qualitätsprotokoll.doc"}, New String() {"recQualityCom", "Quality File", "Qualitätsprotokoll.doc"},
                                                  New String() {"recProdCom", "Quality File", "Produktcheckliste.doc"}, New String() {"recLessonCom", "Project File", "Erfahrungsprotokoll.doc"},
                                                  New String() {"repEndProjCom", "Project File", "Projektabschlussbericht.doc"}}
                         Messages.Clear()
                         Run(host, job(0))
                         Assert.True(File.Exists(Path.Combine(dir, job(1), "L1 - Job - " & job(2))), job(2))
                         Assert.DoesNotContain(Messages, Function(m) m.Contains("geladen"))
                     Next
                     Assert.Equal(0, host.App.Documents.Count)

                     ' In a map project the lesson log and end report are maps, opened in the host.
                     Dim mapDir As String = CreateProject(host, "L2", False)
                     host.App.Documents.Cast(Of Document)().ToList().ForEach(Sub(d) d.Close())
                     Run(host, "recLessonCom")
                     Assert.Equal("L2 - Job - Erfahrungsprotokoll.mmap", host.App.ActiveDocument.Name)
                     Run(host, "repEndProjCom")
                     Assert.Equal("L2 - Job - Projektabschlussbericht.mmap", host.App.ActiveDocument.Name)
                 End Sub)
    End Sub

    <Fact>
    Public Sub GuidanceIndexAndHelp_OpenShippedFiles()
        WithHost(Sub(host)
                     Run(host, "viewOGCCom")
                     Assert.DoesNotContain(Messages, Function(m) m.Contains("nicht gefunden"))
                     ' Help has no handler of its own: the shell's refusal to run a found .chm reaches the host.
                     Dim ex As Exception = Record.Exception(Sub() Run(host, "helpCom"))
                     If ex IsNot Nothing Then Assert.NotEqual(2, CType(ex, Win32Exception).NativeErrorCode)
                 End Sub)
    End Sub

    <Fact>
    Public Sub Jobs_RefuseWithoutProjectOrWithDocumentsOpen()
        WithHost(Sub(host)
                     Connect.projectLoaded = False
                     For Each command As String In {"recRiskCom", "repCheckCom", "prjStageCom", "authStartCom", "prjProdDescCom"}
                         Run(host, command)
                     Next
                     Assert.Equal(5, Messages.Where(Function(m) m.Contains("kein Projekt geladen")).Count())

                     Messages.Clear()
                     host.App.Documents.Add()
                     Dim shown As New List(Of Form)
                     For Each command As String In {"newPrjCom", "importPrjCom", "deletePrjCom"}
                         Run(host, command, AddressOf shown.Add)
                     Next
                     Assert.Empty(shown)
                     Assert.Equal(3, Messages.Where(Function(m) m.Contains("offene Dokumente")).Count())
                 End Sub)
    End Sub

End Class
