' Builds a new project's document set by copying template files from the folder returned by
' Connect.path() into a project folder named from prjSave, prjRef and prjName, working through a
' fixed sequence of stages. RadioButton1 picks the format: when it is checked, the stages copy
' Word .doc files. Otherwise the logs and the budget copy Excel .xls files, and the later
' documents are opened as MindManager maps, retitled and saved under the project name. The shared
' Doc field carries each opened map from Open through SaveAs to Close. progBar1 is updated before
' each stage, so the user sees which document is being produced. The project folder and its
' Quality File and Project File subfolders must already exist, because File.Copy creates no
' directories.
Imports System.IO
Imports Mindjet.MindManager.Interop
Imports System.IO.File
Namespace DALVETO
Partial Public Class frmProjectControl
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs every stage in a fixed order with no error handling, so an exception from any copy or
    ''' map call ends the method there. Files from earlier stages stay on disk, and the progress bar
    ''' keeps showing the stage that failed. Running it again is possible because each File.Copy
    ''' passes overwrite True and replaces the files left by an earlier run.
    ''' </summary>
    Sub createProjectDocuments()


        ' The stage text is set before the stage's work, and the stage numbers climb from 1 here
        ' to 21 at the end. After a failure the label therefore names the document that was not
        ' finished.
        progBar1.Text = "Erzeugen von Projekt-Schablone"
        ' The five map copies below run whatever RadioButton1 says, and they land in the project
        ' root rather than a subfolder. Connect.path() is joined to the file name with no
        ' separator, so it has to end in a backslash. For example, prjSave D:\Work, prjRef P01 and
        ' prjName Alpha give D:\Work\P01 - Alpha\P01 - Alpha - Projekt Management Schablone.mmap.
        ' The last four copies all read the same TemplateMap.mmap source.
        progBar1.ProgressBar1.Value = 1
        ' Project Management/Project Documents/Project Management Template
        File.Copy(Connect.path() & "MdashTemplate.mmap", prjSave & "\" & prjRef & " - " & prjName & "\" & prjRef & " - " & prjName & " - Projekt Management Schablone.mmap", True)

        ' Project Management/Project Documents/Project Documentation Template
        File.Copy(Connect.path() & "TemplateMap.mmap", prjSave & "\" & prjRef & " - " & prjName & "\" & prjRef & " - " & prjName & " - Projekt Dokumentation Schablone.mmap", True)

        ' Project Management/Project Documents/PMT Template
        File.Copy(Connect.path() & "TemplateMap.mmap", prjSave & "\" & prjRef & " - " & prjName & "\" & prjRef & " - " & prjName & " - Projekt Organisationsstruktur Schablone.mmap", True)

        ' Project Management/Project Documents/Mobilisation Template
        File.Copy(Connect.path() & "TemplateMap.mmap", prjSave & "\" & prjRef & " - " & prjName & "\" & prjRef & " - " & prjName & " - Projekt Ausführung Schablone.mmap", True)

        ' Project Management/Project Documents/Communications Template
        File.Copy(Connect.path() & "TemplateMap.mmap", prjSave & "\" & prjRef & " - " & prjName & "\" & prjRef & " - " & prjName & " - Projekt Kommunikation Schablone.mmap", True)

        ' Stage 2 copies the logs, the checklist and the budget. The Issue, Quality and Change
        ' Request logs and the Product Checklist go into Quality File, the Risk Log into Project
        ' File and the budget into the project root.
        progBar1.Text = "Erzeugen von Projektdetails"
        progBar1.ProgressBar1.Value = 2
        ' Project Management/Quality File/Issue Log
        If RadioButton1.Checked = True Then
            ' Checked means Word, so the .doc from Word Templates is copied byte for byte. Only
            ' the target name carries the project reference, ending here in Liste der offenen
            ' Punkte.
            File.Copy(Connect.path() & "Word Templates\Issue Log (Template).doc", prjSave & "\" & prjRef & " - " & prjName & "\Quality File\" & prjRef & " - " & prjName & " - Liste der offenen Punkte.doc", True)
        Else
            ' Unchecked means Excel, so the same log comes from Excel Templates as an .xls. The
            ' target name matches the Word one apart from the extension, and only one of the two
            ' formats is created per run.
            File.Copy(Connect.path() & "Excel Templates\Issue Log (Template).xls", prjSave & "\" & prjRef & " - " & prjName & "\Quality File\" & prjRef & " - " & prjName & " - Liste der offenen Punkte.xls", True)
        End If

        ' Project Management/Quality File/Quality Log
        If RadioButton1.Checked = True Then
            ' The quality log follows the same Word or Excel choice, with the same target name in
            ' both branches apart from the extension.
            File.Copy(Connect.path() & "Word Templates\Quality Log (Template).doc", prjSave & "\" & prjRef & " - " & prjName & "\Quality File\" & prjRef & " - " & prjName & " - Qualitätsprotokoll.doc", True)
        Else
            File.Copy(Connect.path() & "Excel Templates\Quality Log (Template).xls", prjSave & "\" & prjRef & " - " & prjName & "\Quality File\" & prjRef & " - " & prjName & " - Qualitätsprotokoll.xls", True)
        End If

        ' Project Management/Quality File/Change Request Log
        If RadioButton1.Checked = True Then
            ' The change request log goes into Quality File in both formats.
            File.Copy(Connect.path() & "Word Templates\Request for Change Log (Template).doc", prjSave & "\" & prjRef & " - " & prjName & "\Quality File\" & prjRef & " - " & prjName & " - Protokoll der Änderungsanträge.doc", True)
        Else
            File.Copy(Connect.path() & "Excel Templates\Request for Change Log (Template).xls", prjSave & "\" & prjRef & " - " & prjName & "\Quality File\" & prjRef & " - " & prjName & " - Protokoll der Änderungsanträge.xls", True)
        End If

        ' Project Management/Project File/Risk Log
        If RadioButton1.Checked = True Then
            ' Unlike the three logs above, the Risk Log is placed in Project File rather than
            ' Quality File.
            File.Copy(Connect.path() & "Word Templates\Risk Log (Template).doc", prjSave & "\" & prjRef & " - " & prjName & "\Project File\" & prjRef & " - " & prjName & " - Risikoprotokoll.doc", True)
        Else
            File.Copy(Connect.path() & "Excel Templates\Risk Log (Template).xls", prjSave & "\" & prjRef & " - " & prjName & "\Project File\" & prjRef & " - " & prjName & " - Risikoprotokoll.xls", True)
        End If

        ' Project Management/Quality File/Product Checklist
        If RadioButton1.Checked = True Then
            ' The Product Checklist returns to Quality File, again in the format RadioButton1
            ' selects.
            File.Copy(Connect.path() & "Word Templates\Product Checklist (Template).doc", prjSave & "\" & prjRef & " - " & prjName & "\Quality File\" & prjRef & " - " & prjName & " - Produktcheckliste.doc", True)
        Else
            File.Copy(Connect.path() & "Excel Templates\Product Checklist (Template).xls", prjSave & "\" & prjRef & " - " & prjName & "\Quality File\" & prjRef & " - " & prjName & " - Produktcheckliste.xls", True)
        End If

        ' Project Management/Project File/Project Budget Dashboard
        If RadioButton1.Checked = True Then

            ' Only the Word path asks a question here. The budget dashboard gets a Yes/No prompt,
            ' and any answer other than Yes falls through to the Excel copy. With RadioButton1
            ' unchecked there is no prompt and the Excel version is always used.
            If MsgBox("Möchten Sie ein zugrunde liegendes Word-Dokument  für den Projektbudget Schablone verwenden? Wählen Sie Nein, um ein Excel-Format einzusetzen.", MsgBoxStyle.YesNo, "DALVETO Word oder Excel Projektbudget Schablone") = MsgBoxResult.Yes Then

                ' The Word source file is named Project Budget Dashboard, while both Excel
                ' branches read Budget Dashboard. The target sits in the project root, not in a
                ' subfolder.
                File.Copy(Connect.path() & "Word Templates\Project Budget Dashboard (Template).doc", prjSave & "\" & prjRef & " - " & prjName & "\" & prjRef & " - " & prjName & " - Projektbudget Schablone.doc", True)
            Else
                File.Copy(Connect.path() & "Excel Templates\Budget Dashboard (Template).xls", prjSave & "\" & prjRef & " - " & prjName & "\" & prjRef & " - " & prjName & " - Projektbudget Schablone.xls", True)
            End If

        Else
            ' This is the same copy as the No answer above, so both Excel routes produce an
            ' identical .xls name in the project root.
            File.Copy(Connect.path() & "Excel Templates\Budget Dashboard (Template).xls", prjSave & "\" & prjRef & " - " & prjName & "\" & prjRef & " - " & prjName & " - Projektbudget Schablone.xls", True)
        End If

        ' From stage 3 on, the unchecked branch no longer copies Excel files. Each document is
        ' built from a MindManager map template instead.
        progBar1.Text = "Erzeugen von Projektmandat"
        progBar1.ProgressBar1.Value = 3
        ' Mandate
        If RadioButton1.Checked = True Then
            ' The Word mandate is copied unchanged into Project File.
            File.Copy(Connect.path() & "Word Templates\Project Mandate (Template).doc", prjSave & "\" & prjRef & " - " & prjName & "\Project File\" & prjRef & " - " & prjName & " - Projektmandat.doc", True)
        Else
            ' Open loads the map template through the host application held in
            ' Connect.applicationObject and stores it in the shared Doc field, replacing whatever
            ' Doc held before. This path inserts its own backslash before Map Templates.
            Doc = Connect.applicationObject.Documents.Open(Connect.path() & "\Map Templates\Project Mandate (Template).mmap")
            ' The central topic becomes a two-line title: the document name, a line break, then
            ' the reference and name. For P01 and Alpha it reads Projektmandat, with P01 - Alpha
            ' on the next line.
            Doc.CentralTopic.Text = "Projektmandat" & vbCrLf & prjRef & " - " & prjName
            ' SaveAs writes the retitled map into Project File under the project-specific name, so
            ' the result is a new file alongside the other project documents.
            Doc.SaveAs(prjSave & "\" & prjRef & " - " & prjName & "\Project File\" & prjRef & " - " & prjName & " - Projektmandat.mmap")
            ' Close follows SaveAs so the retitled map is written before it is released. Closing
            ' it before the next Open keeps a single template map open at a time while the stages
            ' succeed.
            Doc.Close()
        End If

        ' Business Case
        progBar1.Text = "Erzeugen von Business Case"
        ' In stage 4, Business Case stays in English both in the central topic and in the file
        ' name.
        progBar1.ProgressBar1.Value = 4
        ' Each remaining stage repeats the pattern of stage 3: a Word copy when checked, otherwise
        ' Open, retitle, SaveAs and Close on Doc.
        If RadioButton1.Checked = True Then
            File.Copy(Connect.path() & "Word Templates\Business Case (Template).doc", prjSave & "\" & prjRef & " - " & prjName & "\Project File\" & prjRef & " - " & prjName & " - Business Case.doc", True)
        Else
            ' The map is reopened from its own template, so nothing from the mandate map carries
            ' over.
            Doc = Connect.applicationObject.Documents.Open(Connect.path() & "\Map Templates\Business Case (Template).mmap")
            Doc.CentralTopic.Text = "Business Case" & vbCrLf & prjRef & " - " & prjName
            Doc.SaveAs(prjSave & "\" & prjRef & " - " & prjName & "\Project File\" & prjRef & " - " & prjName & " - Business Case.mmap")
            Doc.Close()
        End If

        ' Quality File/Configuration Management Plan
        progBar1.Text = "Erzeugen von Konfigurationsmanagement Plan "
        ' Stage 5 is the only map stage before stage 15 whose output goes into Quality File rather
        ' than Project File.
        progBar1.ProgressBar1.Value = 5
        If RadioButton1.Checked = True Then
            File.Copy(Connect.path() & "Word Templates\Configuration Management Plan (Template).doc", prjSave & "\" & prjRef & " - " & prjName & "\Quality File\" & prjRef & " - " & prjName & " - Konfigurationsmanagement Plan .doc", True)
        Else
            ' The central topic title and the saved file name use the same text, so the map's
            ' heading matches its file name.
            Doc = Connect.applicationObject.Documents.Open(Connect.path() & "\Map Templates\Configuration Management Plan (Template).mmap")
            Doc.CentralTopic.Text = "Konfigurationsmanagement Plan " & vbCrLf & prjRef & " - " & prjName
            Doc.SaveAs(prjSave & "\" & prjRef & " - " & prjName & "\Quality File\" & prjRef & " - " & prjName & " - Konfigurationsmanagement Plan .mmap")
            Doc.Close()
        End If

        ' Project End Report
        progBar1.Text = "Erzeugen von Projektabschlussberich"
        ' Stage 6 produces the end project report in Project File.
        progBar1.ProgressBar1.Value = 6
        If RadioButton1.Checked = True Then
            File.Copy(Connect.path() & "Word Templates\End Project Report (Template).doc", prjSave & "\" & prjRef & " - " & prjName & "\Project File\" & prjRef & " - " & prjName & " - Projektabschlussbericht.doc", True)
        Else
            ' The retitle and save steps below only change the central topic and the file
            ' location. The rest of the template's content is saved as it was opened.
            Doc = Connect.applicationObject.Documents.Open(Connect.path() & "\Map Templates\End Project Report (Template).mmap")
            Doc.CentralTopic.Text = "Projektabschlussbericht" & vbCrLf & prjRef & " - " & prjName
            Doc.SaveAs(prjSave & "\" & prjRef & " - " & prjName & "\Project File\" & prjRef & " - " & prjName & " - Projektabschlussbericht.mmap")
            Doc.Close()
        End If

        ' Follow on Actions Report
        progBar1.Text = "Erzeugen von Bericht zur Empfehlung der Folgeaktivitäten"
        ' Stage 7 writes the follow-on actions report. Its long German title is used both as the
        ' central topic and in the file name.
        progBar1.ProgressBar1.Value = 7
        If RadioButton1.Checked = True Then
            File.Copy(Connect.path() & "Word Templates\Follow on Actions Report (Template).doc", prjSave & "\" & prjRef & " - " & prjName & "\Project File\" & prjRef & " - " & prjName & " - Bericht zur Empfehlung der Folgeaktivitäten.doc", True)
        Else
            Doc = Connect.applicationObject.Documents.Open(Connect.path() & "\Map Templates\Follow on Actions Report (Template).mmap")
            Doc.CentralTopic.Text = "Bericht zur Empfehlung der Folgeaktivitäten" & vbCrLf & prjRef & " - " & prjName
            Doc.SaveAs(prjSave & "\" & prjRef & " - " & prjName & "\Project File\" & prjRef & " - " & prjName & " - Bericht zur Empfehlung der Folgeaktivitäten.mmap")
            Doc.Close()
        End If

        ' Lessons Learned Log
        progBar1.Text = "Erzeugen von Erfahrungsprotokoll"
        ' Stage 8 handles the lessons learned log. It is a log, but unlike the stage 2 logs its
        ' unchecked branch builds a map rather than copying an Excel file.
        progBar1.ProgressBar1.Value = 8
        If RadioButton1.Checked = True Then
            File.Copy(Connect.path() & "Word Templates\Lessons Learned Log (Template).doc", prjSave & "\" & prjRef & " - " & prjName & "\Project File\" & prjRef & " - " & prjName & " - Erfahrungsprotokoll.doc", True)
        Else
            Doc = Connect.applicationObject.Documents.Open(Connect.path() & "\Map Templates\Lessons Learned Log (Template).mmap")
            Doc.CentralTopic.Text = "Erfahrungsprotokoll" & vbCrLf & prjRef & " - " & prjName
            Doc.SaveAs(prjSave & "\" & prjRef & " - " & prjName & "\Project File\" & prjRef & " - " & prjName & " - Erfahrungsprotokoll.mmap")
            Doc.Close()
        End If

        ' Lessons Learned Report
        progBar1.Text = "Erzeugen von Erfahrungsbericht"
        ' Stage 9 writes the lessons learned report next to the log in Project File.
        progBar1.ProgressBar1.Value = 9
        If RadioButton1.Checked = True Then
            File.Copy(Connect.path() & "Word Templates\Lessons Learned Report (Template).doc", prjSave & "\" & prjRef & " - " & prjName & "\Project File\" & prjRef & " - " & prjName & " - Erfahrungsbericht.doc", True)
        Else
            Doc = Connect.applicationObject.Documents.Open(Connect.path() & "\Map Templates\Lessons Learned Report (Template).mmap")
            Doc.CentralTopic.Text = "Erfahrungsbericht" & vbCrLf & prjRef & " - " & prjName
            Doc.SaveAs(prjSave & "\" & prjRef & " - " & prjName & "\Project File\" & prjRef & " - " & prjName & " - Erfahrungsbericht.mmap")
            Doc.Close()
        End If

        ' Post Project Review Plan
        progBar1.Text = "Erzeugen von Projektrevisionsplan"
        ' Stage 10 creates the post project review plan from its own Word or map template.
        progBar1.ProgressBar1.Value = 10
        If RadioButton1.Checked = True Then
            File.Copy(Connect.path() & "Word Templates\Post Project Review (Template).doc", prjSave & "\" & prjRef & " - " & prjName & "\Project File\" & prjRef & " - " & prjName & " - Projektrevisionsplan.doc", True)
        Else
            Doc = Connect.applicationObject.Documents.Open(Connect.path() & "\Map Templates\Post Project Review (Template).mmap")
            Doc.CentralTopic.Text = "Projektrevisionsplan" & vbCrLf & prjRef & " - " & prjName
            Doc.SaveAs(prjSave & "\" & prjRef & " - " & prjName & "\Project File\" & prjRef & " - " & prjName & " - Projektrevisionsplan.mmap")
            Doc.Close()
        End If

        ' Project Approach
        progBar1.Text = "Erzeugen von Projektlösungsansatz"
        ' Stage 11 creates the project approach document in Project File.
        progBar1.ProgressBar1.Value = 11
        If RadioButton1.Checked = True Then
            File.Copy(Connect.path() & "Word Templates\Project Approach (Template).doc", prjSave & "\" & prjRef & " - " & prjName & "\Project File\" & prjRef & " - " & prjName & " - Projektlösungsansatz.doc", True)
        Else
            Doc = Connect.applicationObject.Documents.Open(Connect.path() & "\Map Templates\Project Approach (Template).mmap")
            Doc.CentralTopic.Text = "Projektlösungsansatz" & vbCrLf & prjRef & " - " & prjName
            Doc.SaveAs(prjSave & "\" & prjRef & " - " & prjName & "\Project File\" & prjRef & " - " & prjName & " - Projektlösungsansatz.mmap")
            Doc.Close()
        End If

        ' Project Brief
        progBar1.Text = "Erzeugen von Projektbeschreibung"
        ' Stage 12 creates the project brief in Project File.
        progBar1.ProgressBar1.Value = 12
        If RadioButton1.Checked = True Then
            File.Copy(Connect.path() & "Word Templates\Project Brief (Template).doc", prjSave & "\" & prjRef & " - " & prjName & "\Project File\" & prjRef & " - " & prjName & " - Projektbeschreibung.doc", True)
        Else
            Doc = Connect.applicationObject.Documents.Open(Connect.path() & "\Map Templates\Project Brief (Template).mmap")
            Doc.CentralTopic.Text = "Projektbeschreibung" & vbCrLf & prjRef & " - " & prjName
            Doc.SaveAs(prjSave & "\" & prjRef & " - " & prjName & "\Project File\" & prjRef & " - " & prjName & " - Projektbeschreibung.mmap")
            Doc.Close()
        End If

        ' Project Initiation Document
        progBar1.Text = "Erzeugen von Projektvorbereitungsphasenplan"
        ' Stage 13 creates the project initiation document in Project File.
        progBar1.ProgressBar1.Value = 13
        If RadioButton1.Checked = True Then
            File.Copy(Connect.path() & "Word Templates\Project Initiation Document (Template).doc", prjSave & "\" & prjRef & " - " & prjName & "\Project File\" & prjRef & " - " & prjName & " - Projektvorbereitungsphasenplan.doc", True)
        Else
            Doc = Connect.applicationObject.Documents.Open(Connect.path() & "\Map Templates\Project Initiation Document (Template).mmap")
            Doc.CentralTopic.Text = "Projektvorbereitungsphasenplan" & vbCrLf & prjRef & " - " & prjName
            Doc.SaveAs(prjSave & "\" & prjRef & " - " & prjName & "\Project File\" & prjRef & " - " & prjName & " - Projektvorbereitungsphasenplan.mmap")
            Doc.Close()
        End If

        ' Project Plan
        progBar1.Text = "Erzeugen von Projektplan"
        ' Stage 14 creates the project plan in Project File.
        progBar1.ProgressBar1.Value = 14
        If RadioButton1.Checked = True Then
            File.Copy(Connect.path() & "Word Templates\Project Plan (Template).doc", prjSave & "\" & prjRef & " - " & prjName & "\Project File\" & prjRef & " - " & prjName & " - Projektplan.doc", True)
        Else
            Doc = Connect.applicationObject.Documents.Open(Connect.path() & "\Map Templates\Project Plan (Template).mmap")
            Doc.CentralTopic.Text = "Projektplan" & vbCrLf & prjRef & " - " & prjName
            Doc.SaveAs(prjSave & "\" & prjRef & " - " & prjName & "\Project File\" & prjRef & " - " & prjName & " - Projektplan.mmap")
            Doc.Close()
        End If

        'Quality File / Quality Plan
        progBar1.Text = "Erzeugen von Projektqualitätsplan"
        ' The quality plan goes into Quality File, unlike the Project File stages around it.
        progBar1.ProgressBar1.Value = 15
        If RadioButton1.Checked = True Then
            File.Copy(Connect.path() & "Word Templates\Quality Plan (Template).doc", prjSave & "\" & prjRef & " - " & prjName & "\Quality File\" & prjRef & " - " & prjName & " - Projektqualitätsplan.doc", True)
        Else
            ' The map branch saves to Quality File too, so both formats end up in the same
            ' subfolder.
            Doc = Connect.applicationObject.Documents.Open(Connect.path() & "\Map Templates\Quality Plan (Template).mmap")
            Doc.CentralTopic.Text = "Projektqualitätsplan" & vbCrLf & prjRef & " - " & prjName
            Doc.SaveAs(prjSave & "\" & prjRef & " - " & prjName & "\Quality File\" & prjRef & " - " & prjName & " - Projektqualitätsplan.mmap")
            Doc.Close()
        End If

        'Project File / Off-Spec Report
        progBar1.Text = "Erzeugen von Bericht über Spezifikationsabweichungen Schablone"
        ' Stage 16 creates the off-spec report. The title and file name are built from the same
        ' text in both branches.
        progBar1.ProgressBar1.Value = 16
        If RadioButton1.Checked = True Then
            File.Copy(Connect.path() & "Word Templates\Off-Spec Report (Template).doc", prjSave & "\" & prjRef & " - " & prjName & "\Project File\" & prjRef & " - " & prjName & " - Bericht über Spezifikationsabweichungen .doc", True)
        Else
            Doc = Connect.applicationObject.Documents.Open(Connect.path() & "\Map Templates\Off-Spec Report (Template).mmap")
            Doc.CentralTopic.Text = "Bericht über Spezifikationsabweichungen " & vbCrLf & prjRef & " - " & prjName
            Doc.SaveAs(prjSave & "\" & prjRef & " - " & prjName & "\Project File\" & prjRef & " - " & prjName & " - Bericht über Spezifikationsabweichungen .mmap")
            Doc.Close()
        End If

        'Quality File / Quality Review
        progBar1.Text = "Erzeugen von Arbeitspaket Schablone"
        ' The Quality Review templates are saved under the Arbeitspaket name in Quality File, in
        ' either format.
        progBar1.ProgressBar1.Value = 17
        If RadioButton1.Checked = True Then
            File.Copy(Connect.path() & "Word Templates\Quality Review (Template).doc", prjSave & "\" & prjRef & " - " & prjName & "\Quality File\" & prjRef & " - " & prjName & " - Arbeitspaket.doc", True)
        Else
            Doc = Connect.applicationObject.Documents.Open(Connect.path() & "\Map Templates\Quality Review (Template).mmap")
            Doc.CentralTopic.Text = "Arbeitspaket" & vbCrLf & prjRef & " - " & prjName
            Doc.SaveAs(prjSave & "\" & prjRef & " - " & prjName & "\Quality File\" & prjRef & " - " & prjName & " - Arbeitspaket.mmap")
            Doc.Close()
        End If

        'Project File / PBS
        progBar1.Text = "Erzeugen von PSP-Schablone"
        ' Stage 18 writes the PBS template under the PSP name in Project File.
        progBar1.ProgressBar1.Value = 18
        If RadioButton1.Checked = True Then
            File.Copy(Connect.path() & "Word Templates\PBS (Template).doc", prjSave & "\" & prjRef & " - " & prjName & "\Project File\" & prjRef & " - " & prjName & " - PSP.doc", True)
        Else
            Doc = Connect.applicationObject.Documents.Open(Connect.path() & "\Map Templates\PBS (Template).mmap")
            Doc.CentralTopic.Text = "PSP" & vbCrLf & prjRef & " - " & prjName
            Doc.SaveAs(prjSave & "\" & prjRef & " - " & prjName & "\Project File\" & prjRef & " - " & prjName & " - PSP.mmap")
            Doc.Close()
        End If

        'Project File / Closure Authorisation
        progBar1.Text = "Erzeugen von Schablone für Projektabschluss"
        ' Stage 19 copies the closure authorisation template into Project File on the Word path.
        progBar1.ProgressBar1.Value = 19
        If RadioButton1.Checked = True Then
            File.Copy(Connect.path() & "Word Templates\Closure Authorisation (Template).doc", prjSave & "\" & prjRef & " - " & prjName & "\Project File\" & prjRef & " - " & prjName & " - Autorisierung des Projektabschlusses.doc", True)
        Else
            Doc = Connect.applicationObject.Documents.Open(Connect.path() & "\Map Templates\PBS (Template).mmap")
            Doc.CentralTopic.Text = "Projektabschlusses" & vbCrLf & prjRef & " - " & prjName
            Doc.SaveAs(prjSave & "\" & prjRef & " - " & prjName & "\Project File\" & prjRef & " - " & prjName & " - Projektabschlusses.mmap")
            Doc.Close()
        End If

        'Project File / Initiation Authorisation
        progBar1.Text = "Erzeugen von Schablone für Projektinitiierung"
        ' Stage 20 copies the initiation authorisation template into Project File on the Word
        ' path.
        progBar1.ProgressBar1.Value = 20
        If RadioButton1.Checked = True Then
            File.Copy(Connect.path() & "Word Templates\Initiation Authorisation (Template).doc", prjSave & "\" & prjRef & " - " & prjName & "\Project File\" & prjRef & " - " & prjName & " - Autorisierung Projektinitiierung.doc", True)
        Else
            Doc = Connect.applicationObject.Documents.Open(Connect.path() & "\Map Templates\PBS (Template).mmap")
            Doc.CentralTopic.Text = "Ausnahmeplan" & vbCrLf & prjRef & " - " & prjName
            Doc.SaveAs(prjSave & "\" & prjRef & " - " & prjName & "\Project File\" & prjRef & " - " & prjName & " - Projektinitiierung.mmap")
            Doc.Close()
        End If

        'Project File / End Project Authorisation
        progBar1.Text = "Erzeugen von Schablone für Projektabschluss"
        ' Stage 21 is the last stage and leaves the progress bar at 21.
        progBar1.ProgressBar1.Value = 21
        If RadioButton1.Checked = True Then
            File.Copy(Connect.path() & "Word Templates\End Project Authorisation (Template).doc", prjSave & "\" & prjRef & " - " & prjName & "\Project File\" & prjRef & " - " & prjName & " - Autorisierung Projektabschluss.doc", True)
        Else
            Doc = Connect.applicationObject.Documents.Open(Connect.path() & "\Map Templates\PBS (Template).mmap")
            Doc.CentralTopic.Text = "Projektabschluss" & vbCrLf & prjRef & " - " & prjName
            Doc.SaveAs(prjSave & "\" & prjRef & " - " & prjName & "\Project File\" & prjRef & " - " & prjName & " - Projektabschluss.mmap")
            Doc.Close()
        End If

        ' Releases the shared Doc reference once the last stage has finished. On the Word path Doc
        ' was not assigned in this method, so this only clears whatever it held before.
        Doc = Nothing

    End Sub

End Class
End Namespace
