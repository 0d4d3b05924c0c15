' Builds a project's mind-map structure through shared form fields: Topic is a cursor that
' AddSubTopic moves down and ParentTopic moves back up, and Doc holds the open map. The branch
' builders assume a caller has already set Topic on an open map, and they must leave the cursor
' where they found it so later branches attach at the right level. The dashboard methods open a
' map, call bT.run with the project values, add and style topics, save, close, and then clear
' Topic and Doc. Each file path is built from prjSave, prjRef and prjName.
Imports System.Windows.Forms
Imports System.IO
Namespace DALVETO
Partial Public Class frmProjectControl
    Inherits System.Windows.Forms.Form

    'funciton for organisation and stage
    Sub createQualityBranch()

        ' Topic must already point at the parent of the new "Quality Files" branch. Each document
        ' item below is added under it, and then the cursor returns with ParentTopic, so every
        ' item becomes a sibling rather than a child of the previous one.
        Topic = Topic.AddSubTopic("Quality Files")
        Topic.FillColor.SetARGB(255, 239, 65, 56)
        Topic.Shape.SetTypes(6, 1, 1)

        ' The link is relative and includes a space before the extension. With prjRef "P1" and
        ' prjName "X", it reads "\Quality File\P1 - X - Konfigurationsmanagement Plan .doc", so
        ' editing this text changes which file the link points to.
        Topic = Topic.AddSubTopic("Konfigurationsmanagement Plan ")

        ' When wordFlag is set, every item links a .doc file. Otherwise the extension depends on
        ' the item: .mmap for the two plans and Arbeitspaket, and .xls for the lists, logs and
        ' checklist.
        If wordFlag Then
            Topic.CreateHyperlink("\Quality File\" & prjRef & " - " & prjName & " - Konfigurationsmanagement Plan .doc")
        Else
            Topic.CreateHyperlink("\Quality File\" & prjRef & " - " & prjName & " - Konfigurationsmanagement Plan .mmap")
        End If

        Topic.Shape.SetTypes(1, 1, 1)
        Call Connect.addControlStrip(Topic)

        ' Steps back to "Quality Files" so the next AddSubTopic creates a sibling.
        Topic = Topic.ParentTopic

        Topic = Topic.AddSubTopic("Projektqualitätsplan")

        If wordFlag Then
            Topic.CreateHyperlink("\Quality File\" & prjRef & " - " & prjName & " - Projektqualitätsplan.doc")
        Else
            Topic.CreateHyperlink("\Quality File\" & prjRef & " - " & prjName & " - Projektqualitätsplan.mmap")
        End If

        Topic.Shape.SetTypes(1, 1, 1)
        Call Connect.addControlStrip(Topic)

        Topic = Topic.ParentTopic

        Topic = Topic.AddSubTopic("Liste der offenen Punkte")

        If wordFlag Then
            Topic.CreateHyperlink("\Quality File\" & prjRef & " - " & prjName & " - Liste der offenen Punkte.doc")
        Else
            Topic.CreateHyperlink("\Quality File\" & prjRef & " - " & prjName & " - Liste der offenen Punkte.xls")
        End If

        Topic.Shape.SetTypes(1, 1, 1)
        Call Connect.addControlStrip(Topic)

        Topic = Topic.ParentTopic

        Topic = Topic.AddSubTopic("Qualitätsprotokoll")

        If wordFlag Then
            Topic.CreateHyperlink("\Quality File\" & prjRef & " - " & prjName & " - Qualitätsprotokoll.doc")
        Else
            Topic.CreateHyperlink("\Quality File\" & prjRef & " - " & prjName & " - Qualitätsprotokoll.xls")
        End If

        Topic.Shape.SetTypes(1, 1, 1)
        Call Connect.addControlStrip(Topic)

        Topic = Topic.ParentTopic

        Topic = Topic.AddSubTopic("Protokoll der Änderungsanträge")

        If wordFlag Then
            Topic.CreateHyperlink("\Quality File\" & prjRef & " - " & prjName & " - Protokoll der Änderungsanträge.doc")
        Else
            Topic.CreateHyperlink("\Quality File\" & prjRef & " - " & prjName & " - Protokoll der Änderungsanträge.xls")
        End If

        Topic.Shape.SetTypes(1, 1, 1)
        Call Connect.addControlStrip(Topic)

        Topic = Topic.ParentTopic

        Topic = Topic.AddSubTopic("Produktcheckliste")

        If wordFlag Then
            Topic.CreateHyperlink("\Quality File\" & prjRef & " - " & prjName & " - Produktcheckliste.doc")
        Else
            Topic.CreateHyperlink("\Quality File\" & prjRef & " - " & prjName & " - Produktcheckliste.xls")
        End If

        Topic.Shape.SetTypes(1, 1, 1)
        Call Connect.addControlStrip(Topic)

        Topic = Topic.ParentTopic

        Topic = Topic.AddSubTopic("Arbeitspaket")

        If wordFlag Then
            Topic.CreateHyperlink("\Quality File\" & prjRef & " - " & prjName & " - Arbeitspaket.doc")
        Else
            Topic.CreateHyperlink("\Quality File\" & prjRef & " - " & prjName & " - Arbeitspaket.mmap")
        End If

        Topic.Shape.SetTypes(1, 1, 1)
        Call Connect.addControlStrip(Topic)

        ' Two steps up: the first leaves the last item, the second leaves "Quality Files". The
        ' cursor ends on the topic it started from.
        Topic = Topic.ParentTopic
        Topic = Topic.ParentTopic

    End Sub

    Sub createStageBranch()

        ' Adds an empty header and returns straight to the parent, so the cursor's net position
        ' does not change.
        Topic = Topic.AddSubTopic("Stage Files")
        Topic.FillColor.SetARGB(255, 239, 65, 56)
        Topic.Shape.SetTypes(6, 1, 1)

        Topic = Topic.ParentTopic

    End Sub

    Private Sub Create_Organisation_Dashboard()

        ' Opens a map that must already exist in the project folder, at "<prjSave>\<ref> -
        ' <name>\<ref> - <name> - Projekt Organisationsstruktur Schablone.mmap". Here bT.run is
        ' called before the cursor is set, unlike in the communication dashboard.
        Doc = Connect.applicationObject.Documents.Open(prjSave & "\" & prjRef & " - " & prjName & "\" & prjRef & " - " & prjName & " - Projekt Organisationsstruktur Schablone.mmap")
        Call bT.run(Doc, prjName, prjRef, txtAuthor.Text, prjDate)

        Topic = Doc.CentralTopic

        'add mindstep pane
        Call Connect.addControlStripCentral(Topic)

        'set color
        Topic.FillColor.SetARGB(126, 255, 255, 153)
        ' Overwrites the central topic's text after the control strip and the semi-transparent
        ' fill (alpha 126) are applied.
        Topic.Text = "Schablone für Organisationsstruktur "

        'Lenkungsauschuss
        Topic = Topic.AddSubTopic("Lenkungsauschuss")
        ' The cursor stays on "Lenkungsauschuss" while the next three roles are nested beneath it.
        Topic.FillColor.SetARGB(255, 239, 65, 56)
        Topic.Shape.SetTypes(6, 1, 1)
        Call Connect.addControlStrip(Topic)

        'Projektauftraggeber
        Topic = Topic.AddSubTopic("Projektauftraggeber")
        Topic.FillColor.SetARGB(255, 239, 65, 56)
        ' The nested roles use shape type 4, while the top-level branches in this method use 6.
        Topic.Shape.SetTypes(4, 1, 1)
        Call Connect.addControlStrip(Topic)
        ' Each role gets both a control strip and addTeamMember.
        Call Connect.addTeamMember(Topic)

        Topic = Topic.ParentTopic

        'Kundenvertreter
        Topic = Topic.AddSubTopic("Kundenvertreter")
        Topic.FillColor.SetARGB(255, 239, 65, 56)
        Topic.Shape.SetTypes(4, 1, 1)
        Call Connect.addControlStrip(Topic)
        Call Connect.addTeamMember(Topic)

        Topic = Topic.ParentTopic

        'Lieferantenvertreter
        Topic = Topic.AddSubTopic("Lieferantenvertreter")
        Topic.FillColor.SetARGB(255, 239, 65, 56)
        Topic.Shape.SetTypes(4, 1, 1)
        Call Connect.addControlStrip(Topic)
        Call Connect.addTeamMember(Topic)

        Topic = Topic.ParentTopic
        ' Two steps up are needed: the first leaves "Lieferantenvertreter" and the second leaves
        ' the board, so "Projektmanager" becomes a sibling of the board under the central topic.
        Topic = Topic.ParentTopic

        'Projektmanager
        Topic = Topic.AddSubTopic("Projektmanager")
        Topic.FillColor.SetARGB(255, 239, 65, 56)
        Topic.Shape.SetTypes(6, 1, 1)
        Call Connect.addControlStrip(Topic)
        Call Connect.addTeamMember(Topic)

        Topic = Topic.ParentTopic

        'Team
        Topic = Topic.AddSubTopic("Team" & vbCrLf & "Manager(s)")
        ' vbCrLf puts "Manager(s)" on a second line of the topic text.
        Topic.FillColor.SetARGB(255, 239, 65, 56)
        Topic.Shape.SetTypes(6, 1, 1)
        Call Connect.addControlStrip(Topic)
        Call Connect.addTeamMember(Topic)

        Topic = Topic.ParentTopic

        'Konfigurationsadministrator
        Topic = Topic.AddSubTopic("Konfigurationsadministrator")
        Topic.FillColor.SetARGB(255, 239, 65, 56)
        Topic.Shape.SetTypes(6, 1, 1)
        Call Connect.addControlStrip(Topic)
        Call Connect.addTeamMember(Topic)

        Topic = Topic.ParentTopic

        'project support
        Topic = Topic.AddSubTopic("Projektunterstützung")
        Topic.FillColor.SetARGB(255, 239, 65, 56)
        Topic.Shape.SetTypes(6, 1, 1)
        Call Connect.addControlStrip(Topic)
        Call Connect.addTeamMember(Topic)

        Topic = Topic.ParentTopic

        'project assurance
        Topic = Topic.AddSubTopic("Projektsicherung")
        Topic.FillColor.SetARGB(255, 239, 65, 56)
        Topic.Shape.SetTypes(6, 1, 1)
        Call Connect.addControlStrip(Topic)
        Call Connect.addTeamMember(Topic)

        Topic = Topic.ParentTopic

        ' Save writes back to the file that was opened. The fields are then set to Nothing so that
        ' no later method reuses a cursor from a closed map.
        Doc.Save()
        Doc.Close()
        Topic = Nothing
        Doc = Nothing

    End Sub

    Private Sub Create_Communication_Dashboard()

        Doc = Connect.applicationObject.Documents.Open(prjSave & "\" & prjRef & " - " & prjName & "\" & prjRef & " - " & prjName & " - Projekt Kommunikation Schablone.mmap")

        Topic = Doc.CentralTopic
        ' Topic is taken from CentralTopic before bT.run here, which is the reverse of the order
        ' used for the organisation dashboard.
        Call bT.run(Doc, prjName, prjRef, txtAuthor.Text, prjDate)

        'add mindstep pane
        Call Connect.addControlStripCentral(Topic)

        'set color
        Topic.FillColor.SetARGB(126, 255, 255, 153)
        ' Sets the text through Doc.CentralTopic, which is the same topic Topic still holds at
        ' this point.
        Doc.CentralTopic.Text = "Kommunikation Schablone"

        ' centralComTopic runs on the central topic before any stakeholder exists. showComPane is
        ' then called on each stakeholder right after it is created, before styling.
        Call Connect.centralComTopic(Topic)
        Topic = Topic.AddSubTopic("Interessent 1")
        Call Connect.showComPane(Topic)
        Topic.FillColor.SetARGB(255, 239, 65, 56)
        Topic.Shape.SetTypes(6, 1, 1)

        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Interessent 2")

        Call Connect.showComPane(Topic)
        Topic.FillColor.SetARGB(255, 239, 65, 56)
        Topic.Shape.SetTypes(6, 1, 1)

        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Interessent 3")

        Call Connect.showComPane(Topic)
        Topic.FillColor.SetARGB(255, 239, 65, 56)
        Topic.Shape.SetTypes(6, 1, 1)

        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Interessent 4")

        Call Connect.showComPane(Topic)
        Topic.FillColor.SetARGB(255, 239, 65, 56)
        Topic.Shape.SetTypes(6, 1, 1)

        Topic = Topic.ParentTopic

        Doc.Save()
        Doc.Close()

        Topic = Nothing
        Doc = Nothing

    End Sub

    Private Sub Create_Execution_Dashboard()

        ' Starts from the shared template under Connect.path() and writes the result with SaveAs
        ' into the project folder as "Projekt Ausführung Schablone.mmap".
        Doc = Connect.applicationObject.Documents.Open(Connect.path() & "Map Templates\Project Dashboard (Template).mmap")
        Topic = Doc.CentralTopic
        Call Connect.addControlStripCentral(Topic)
        ' addStage acts on the central topic before the fill and bT.run.
        Call Connect.addStage(Topic)

        'set color
        Topic.FillColor.SetARGB(126, 255, 255, 153)
        Call bT.run(Doc, prjName, prjRef, txtAuthor.Text, prjDate)

        'rename stage
        Topic.Text = "Ausführung Schablone"

        Doc.SaveAs(prjSave & "\" & prjRef & " - " & prjName & "\" & prjRef & " - " & prjName & " - Projekt Ausführung Schablone.mmap")
        Doc.Close()
        Topic = Nothing
        Doc = Nothing

    End Sub

    Private Sub Create_Budget_Dashboard()

    End Sub

    Private Sub CreateDailyLog()

        Doc = Connect.applicationObject.Documents.Open(Connect.path() & "Map Templates\Project Dashboard (Template).mmap")

        'add mindstep pane
        Topic = Doc.Selection.PrimaryTopic
        Call bT.run(Doc, prjName, prjRef, txtAuthor.Text, prjDate)
        Call Connect.addControlStripCentral(Topic)
        Topic.FillColor.SetARGB(126, 255, 255, 153)

        Topic = Topic.AddSubTopic("Besprechungen")
        Topic.FillColor.SetARGB(255, 239, 65, 56)
        ' All log branches use a second shape argument of 8, where the other methods use 1.
        Topic.Shape.SetTypes(6, 8, 1)

        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Schriftverkehr")
        Topic.FillColor.SetARGB(255, 239, 65, 56)
        Topic.Shape.SetTypes(6, 8, 1)

        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Beobachtungen")
        Topic.FillColor.SetARGB(255, 239, 65, 56)
        Topic.Shape.SetTypes(6, 8, 1)

        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Ereignisse")
        Topic.FillColor.SetARGB(255, 239, 65, 56)
        Topic.Shape.SetTypes(6, 8, 1)

        Topic = Topic.ParentTopic
        ' The last branch does not step back to its parent, because the cursor is cleared after
        ' saving.
        Topic = Topic.AddSubTopic("Kommentare")
        Topic.FillColor.SetARGB(255, 239, 65, 56)
        Topic.Shape.SetTypes(6, 8, 1)

        Doc.CentralTopic.Text = "Projekttagebuch"
        ' The map is saved under the project folder as "<ref> - <name> - Projekttagebuch.mmap".
        Doc.SaveAs(prjSave & "\" & prjRef & " - " & prjName & "\" & prjRef & " - " & prjName & " - Projekttagebuch.mmap")
        Doc.Close()
        Topic = Nothing
        Doc = Nothing

    End Sub

End Class
End Namespace
