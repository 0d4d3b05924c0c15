' Builds the project's documentation-template mind map and saves it. The map is opened from the
' project folder, its central topic is relabelled and coloured, and then branch builders are
' called one after another, each adding a branch of linked subtopics. Every builder uses the
' shared Topic field as a cursor: it starts on the central topic, descends with AddSubTopic,
' returns to the branch with ParentTopic before each sibling, and must end back on the central
' topic for the next builder. The project branch links to .doc files when wordFlag is set, and
' otherwise mostly to .mmap files.
#Region "Imports"

Imports Mindjet.MindManager.Interop
Imports System.Windows.Forms

#End Region

Namespace DALVETO
Partial Public Class frmProjectControl
    Inherits System.Windows.Forms.Form

#Region " Vars "

    'Validatet ob ein Word Dokument erstellt werden soll.

#End Region

#Region " Documentation Erstellung "

    ''' <summary>
    ''' Opens the map at prjSave\&lt;prjRef&gt; - &lt;prjName&gt;\&lt;prjRef&gt; - &lt;prjName&gt; -
    ''' Projekt Dokumentation Schablone.mmap, adds the branches, then saves and closes it. Doc and
    ''' Topic are class-level state, so nothing else should use them while this runs.
    ''' </summary>
    Private Sub Create_Documentation_Dashboard()

        '*******************************************
        'Create DALVETO Schablone
        '*******************************************

        Doc = Connect.applicationObject.Documents(False).Open(prjSave & "\" & prjRef & " - " & prjName & "\" & prjRef & " - " & prjName & " - Projekt Dokumentation Schablone.mmap", "", False)

        ' Gets the freshly opened map along with the project name, reference, the author typed on
        ' this form and the project date. It runs before the central topic is read and relabelled
        ' below.
        bT.run(Doc, prjName, prjRef, Me.txtAuthor.Text, prjDate)

        ' From here on, Topic must point at the central topic whenever a branch builder is called;
        ' each builder adds its branch as a child of whatever Topic holds.
        Topic = Doc.CentralTopic
        ' The central topic gets addControlStripCentral, while the leaf topics in the branches get
        ' addControlStrip.
        Connect.addControlStripCentral(Topic)
        ' Replaces whatever label the opened file had on its central topic.
        Topic.Text = "Dokumentation Schablone"

        ' Alpha &H7E (126 of 255) makes this fill partly transparent, unlike the branch headers,
        ' which use the fully opaque &HFF.
        Topic.FillColor.SetARGB(&H7E, &HFF, &HFF, &H99)

        '*******************************************
        'Create  "Projektablage-Ausgangsbasis"
        '*******************************************

        progBar1.Text = "Erzeugen von Dokumentation Schablone:  Schablone Thema"
        ' The progress values are fixed at 32 through 35, one per branch. Adding or reordering a
        ' branch means renumbering them and the label text by hand.
        progBar1.ProgressBar1.Value = 32
        ' Each builder below depends on the previous one leaving Topic on the central topic. If
        ' one exits early or skips its final ParentTopic climbs, every later branch is nested
        ' under the wrong node.
        createRootBranch()

        progBar1.Text = "Erzeugen von Dokumentation Schablone: Projekt Thema"
        progBar1.ProgressBar1.Value = 33
        createProjectBranch()


        progBar1.Text = "Erzeugen von Dokumentation Schablone: Qualität Thema"
        progBar1.ProgressBar1.Value = 34
        createQualityBranch()

        progBar1.Text = "Erzeugen von Dokumentation Schablone: Phase Thema"
        progBar1.ProgressBar1.Value = 35
        createStageBranch()
        ' Saves to the file that was opened above. The close and the reset of both fields follow
        ' only after the save, so no later code can reach the closed map through Doc or Topic.
        Doc.Save()

        Doc.Close()
        Topic = Nothing
        Doc = Nothing

    End Sub

    ''' <summary>
    ''' Adds the "Projektablage-Ausgangsbasis" branch under the current Topic, with six rectangular
    ''' leaves, each hyperlinked to a sibling project map by file name only. Topic must be on the
    ''' central topic on entry and is left there on exit.
    ''' </summary>
    Public Sub createRootBranch()

        '*******************************************
        'Create  "Projektablage-Ausgangsbasis"
        '*******************************************
        Topic = Topic.AddSubTopic("Projektablage-Ausgangsbasis")
        ' Alpha &HFF is fully opaque, over RGB EF 41 38. The "Project Files" branch uses the
        ' same fill, so change both to keep them matching.
        Topic.FillColor.SetARGB(&HFF, &HEF, &H41, &H38)
        ' The ellipse shape marks branch headers; every leaf below is set to a rectangle instead.
        Topic.Shape.SetTypes(MmStandardTopicShape.mmShapeEllipse, MmFloatingTopicShape.mmShapeRound, MmCalloutTopicShape.mmCalloutRound)


        '*******************************************
        'Create Subthema "Projekttagebuch"
        '*******************************************

        Topic = Topic.AddSubTopic("Projekttagebuch")
        ' Link targets carry no folder part. For example, prjRef "P1" and prjName "Alpha" give "P1
        ' - Alpha - Projekttagebuch.mmap", so the target resolves next to this map file.
        Topic.CreateHyperlink(prjRef & " - " & prjName & " - Projekttagebuch.mmap")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmShapeRectangle, MmFloatingTopicShape.mmShapeRound, MmCalloutTopicShape.mmCalloutRound)
        ' Each leaf is finished in the same order: link, then shape, then control strip. Any new
        ' leaf should follow that order to match its siblings.
        Connect.addControlStrip(Topic)

        '*******************************************
        'Create Subthema "Management Schablone"
        '*******************************************
        Topic = Topic.ParentTopic
        ' The ParentTopic step just before this moved the cursor from the previous leaf back to
        ' the branch header. Without it, this topic would be nested under "Projekttagebuch"
        ' instead of beside it.
        Topic = Topic.AddSubTopic("Management Schablone")
        Topic.CreateHyperlink(prjRef & " - " & prjName & " - Projekt Management Schablone.mmap")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmShapeRectangle, MmFloatingTopicShape.mmShapeRound, MmCalloutTopicShape.mmCalloutRound)
        Connect.addControlStrip(Topic)

        '*******************************************
        'Create Subthema "Dokumentation Schablone"
        '*******************************************
        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Dokumentation Schablone")
        ' This target name matches the file that Create_Documentation_Dashboard opened, so this
        ' leaf links to the map it sits in.
        Topic.CreateHyperlink(prjRef & " - " & prjName & " - Projekt Dokumentation Schablone.mmap")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmShapeRectangle, MmFloatingTopicShape.mmShapeRound, MmCalloutTopicShape.mmCalloutRound)
        Connect.addControlStrip(Topic)

        '*******************************************
        'Create Subthema "Schablone für Organisationsstruktur "
        '*******************************************
        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Schablone für Organisationsstruktur ")
        Topic.CreateHyperlink(prjRef & " - " & prjName & " - Projekt Organisationsstruktur Schablone.mmap")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmShapeRectangle, MmFloatingTopicShape.mmShapeRound, MmCalloutTopicShape.mmCalloutRound)
        Connect.addControlStrip(Topic)

        '*******************************************
        'Create Subthema "Kommunikation Schablone"
        '*******************************************
        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Kommunikation Schablone")
        Topic.CreateHyperlink(prjRef & " - " & prjName & " - Projekt Kommunikation Schablone.mmap")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmShapeRectangle, MmFloatingTopicShape.mmShapeRound, MmCalloutTopicShape.mmCalloutRound)
        Connect.addControlStrip(Topic)

        '************************************************
        'Create Subthema "Ausführung Schablone"
        '************************************************
        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Ausführung Schablone")
        Topic.CreateHyperlink(prjRef & " - " & prjName & " - Projekt Ausführung Schablone.mmap")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmShapeRectangle, MmFloatingTopicShape.mmShapeRound, MmCalloutTopicShape.mmCalloutRound)
        Connect.addControlStrip(Topic)

        ' Two climbs take the cursor from the last leaf back to the branch header and then to the
        ' central topic, which is the state the next builder needs.
        Topic = Topic.ParentTopic
        Topic = Topic.ParentTopic

    End Sub

    ''' <summary>
    ''' Adds the "Project Files" branch under the current Topic with eleven document leaves. Each
    ''' leaf links into the "\Project File\" subfolder, and its extension is picked per leaf from
    ''' wordFlag. Like createRootBranch, it needs Topic on the central topic on entry and returns it
    ''' there.
    ''' </summary>
    Public Sub createProjectBranch()

        '********************************************
        'Create Subthema "Project Files"
        '********************************************

        Topic = Topic.AddSubTopic("Project Files")
        Topic.FillColor.SetARGB(&HFF, &HEF, &H41, &H38)
        ' The same header shape as the root branch, so both top-level branches look alike.
        Topic.Shape.SetTypes(MmStandardTopicShape.mmShapeEllipse, MmFloatingTopicShape.mmShapeRound, MmCalloutTopicShape.mmCalloutRound)


        '********************************************
        'Create Subthema "Business Case"
        '********************************************

        Topic = Topic.AddSubTopic("Business Case")
        ' wordFlag is read again for every leaf, and each branch picks the extension. For example,
        ' with wordFlag True, prjRef "P1" and prjName "Alpha", the target is "\Project File\P1 -
        ' Alpha - Business Case.doc"; with it False, the name is the same but ends in ".mmap".
        If wordFlag Then
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - Business Case.doc")
        Else
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - Business Case.mmap")
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmShapeRectangle, MmFloatingTopicShape.mmShapeRound, MmCalloutTopicShape.mmCalloutRound)
        ' After this the cursor is on the "Business Case" leaf, so each following block first
        ' climbs one level before adding its sibling.
        Connect.addControlStrip(Topic)

        '********************************************
        'Create Subthema "Projektbeschreibung "
        '********************************************
        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Projektbeschreibung")
        If wordFlag Then
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - Projektbeschreibung.doc")
        Else
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - Projektbeschreibung.mmap")
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmShapeRectangle, MmFloatingTopicShape.mmShapeRound, MmCalloutTopicShape.mmCalloutRound)
        Connect.addControlStrip(Topic)

        '********************************************
        'Create Subthema "Projektmandat"
        '********************************************
        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Projektmandat")
        If wordFlag Then
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - Projektmandat.doc")
        Else
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - Projektmandat.mmap")
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmShapeRectangle, MmFloatingTopicShape.mmShapeRound, MmCalloutTopicShape.mmCalloutRound)
        Connect.addControlStrip(Topic)

        '********************************************
        'Create Subthema "Projektlösungsansatz "
        '********************************************
        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Projektlösungsansatz")
        If wordFlag Then
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - Projektlösungsansatz.doc")
        Else
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - Projektlösungsansatz.mmap")
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmShapeRectangle, MmFloatingTopicShape.mmShapeRound, MmCalloutTopicShape.mmCalloutRound)
        Connect.addControlStrip(Topic)

        '********************************************
        'Create Subthema "Projektvorbereitungsphasenplan "
        '********************************************
        Topic = Topic.ParentTopic
        ' The label and the file name share the same word here, so renaming one without the other
        ' separates the visible topic from its target file.
        Topic = Topic.AddSubTopic("Projektvorbereitungsphasenplan")
        If wordFlag Then
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - Projektvorbereitungsphasenplan.doc")
        Else
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - Projektvorbereitungsphasenplan.mmap")
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmShapeRectangle, MmFloatingTopicShape.mmShapeRound, MmCalloutTopicShape.mmCalloutRound)
        Connect.addControlStrip(Topic)

        '********************************************
        'Create Subthema "Projektplan "
        '********************************************
        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Projektplan")
        If wordFlag Then
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - Projektplan.doc")
        Else
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - Projektplan.mmap")
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmShapeRectangle, MmFloatingTopicShape.mmShapeRound, MmCalloutTopicShape.mmCalloutRound)
        Connect.addControlStrip(Topic)

        '********************************************
        'Create Subthema "Erfahrungsprotokoll"
        '********************************************
        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Erfahrungsprotokoll")
        If wordFlag Then
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - Erfahrungsprotokoll.doc")
        Else
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - Erfahrungsprotokoll.mmap")
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmShapeRectangle, MmFloatingTopicShape.mmShapeRound, MmCalloutTopicShape.mmCalloutRound)
        Connect.addControlStrip(Topic)

        '********************************************
        'Create Subthema "Risikoprotokoll"
        '********************************************
        Topic = Topic.ParentTopic
        ' Only this leaf departs from the .doc/.mmap pair, so a loop or helper that builds these
        ' leaves would need a per-leaf extension for the non-Word case.
        Topic = Topic.AddSubTopic("Risikoprotokoll")
        If wordFlag Then
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - Risikoprotokoll.doc")
        Else
            ' Here the non-Word link is an .xls, unlike the .mmap siblings.
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - Risikoprotokoll.xls")
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmShapeRectangle, MmFloatingTopicShape.mmShapeRound, MmCalloutTopicShape.mmCalloutRound)
        Connect.addControlStrip(Topic)

        '********************************************
        'Create Subthema "Erfahrungsbericht"
        '********************************************
        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Erfahrungsbericht")
        If wordFlag Then
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - Erfahrungsbericht.doc")
        Else
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - Erfahrungsbericht.mmap")
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmShapeRectangle, MmFloatingTopicShape.mmShapeRound, MmCalloutTopicShape.mmCalloutRound)
        Connect.addControlStrip(Topic)

        '********************************************
        'Create Subthema "Projektrevisionsplan Plan"
        '********************************************
        Topic = Topic.ParentTopic
        ' The visible label ends in " Plan", but the file name in both branches below omits it.
        ' Label and link target must be edited separately.
        Topic = Topic.AddSubTopic("Projektrevisionsplan Plan")
        If wordFlag Then
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - Projektrevisionsplan.doc")
        Else
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - Projektrevisionsplan.mmap")
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmShapeRectangle, MmFloatingTopicShape.mmShapeRound, MmCalloutTopicShape.mmCalloutRound)
        Connect.addControlStrip(Topic)

        '********************************************
        'Create Subthema "Projektabschlussbericht"
        '********************************************
        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Projektabschlussbericht")
        If wordFlag Then
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - Projektabschlussbericht.doc")
        Else
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - Projektabschlussbericht.mmap")
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmShapeRectangle, MmFloatingTopicShape.mmShapeRound, MmCalloutTopicShape.mmCalloutRound)
        Connect.addControlStrip(Topic)

        '********************************************
        'Create Subthema "Bericht zur Empfehlung der Folgeaktivitäten"
        '********************************************
        Topic = Topic.ParentTopic
        ' vbCrLf splits the label across two lines in the map. The link targets below use the same
        ' words on one line with no line break.
        Topic = Topic.AddSubTopic("Bericht zur Empfehlung " & vbCrLf & "der Folgeaktivitäten")
        If wordFlag Then
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - Bericht zur Empfehlung der Folgeaktivitäten.doc")
        Else
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - Bericht zur Empfehlung der Folgeaktivitäten.mmap")
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmShapeRectangle, MmFloatingTopicShape.mmShapeRound, MmCalloutTopicShape.mmCalloutRound)
        ' The last leaf in the branch; the climbs that follow rely on the cursor being one level
        ' below "Project Files".
        Connect.addControlStrip(Topic)

        ' Two steps up go from the last leaf, past "Project Files", back to the central topic,
        ' which is where the caller expects Topic.
        Topic = Topic.ParentTopic
        Topic = Topic.ParentTopic

    End Sub

#End Region

End Class
End Namespace
