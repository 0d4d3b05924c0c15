' Builds a fixed branch of a MindManager map for closing a project, hung beneath whatever topic
' the shared Topic field references when Create_PC_Topics is called. The single Topic field works
' as a cursor. Each AddSubTopic moves it down to the new child and each ParentTopic moves it back
' up, so the order of these calls fixes where every topic lands. The branch has one root with
' three stage topics, CP1, CP2 and CP3. Each stage holds input and output groups, and the last
' stage also has an update group. The leaves of these groups carry comment icons or links to
' project documents named from prjRef and prjName, with wordFlag choosing the extension for most
' links.
Imports Mindjet.MindManager.Interop

Namespace DALVETO
Partial Public Class frmProjectControl
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Topic must reference an existing topic on entry, because the first AddSubTopic is called on
    ''' it. prjRef, prjName and wordFlag must already hold their values, since they are read
    ''' straight into the hyperlink paths. Topic is left on that same entry topic at the end, so a
    ''' caller can keep adding siblings after this call.
    ''' </summary>
    Private Sub Create_PC_Topics()
        ' Root of the branch. The three stage topics are added as its children further down, each
        ' one after the cursor has climbed back up to this topic.
        Topic = Topic.AddSubTopic("Projekt abschliessen")
        Connect.addControlStrip(Topic)
        ' The first SetARGB argument is the alpha channel. 255 makes this root fully opaque, while
        ' the stage topics below use 81, so their lighter fill is partly transparent.
        Topic.FillColor.SetARGB(255, 239, 65, 56)
        ' Only the first shape argument changes across this method. It is a flat shape for this
        ' root, a standard shape for the stages, an up-fade for the input, output and update group
        ' headers, and no fill for the document and comment leaves.
        Topic.Shape.SetTypes(MmStandardTopicShape.mmFlatTopic, MmFloatingTopicShape.mmMindMapTopic, MmCalloutTopicShape.mmCalloutRaisedRectangle)
        Topic.TextLabels.AddTextLabel("Projekt abschliessen: CP", True)

        ' Stage one. vbCr & vbLf splits the title over two lines, and every multi-line title in
        ' this method uses the same pair. The cursor stays inside this stage until it returns to
        ' the root before CP2 is added.
        Topic = Topic.AddSubTopic("Projekt" & vbCr & vbLf & "auflösen")
        Connect.addControlStrip(Topic)
        Topic.FillColor.SetARGB(81, 246, 212, 203)
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopic, MmFloatingTopicShape.mmMindMapTopic, MmCalloutTopicShape.mmCalloutRaisedRectangle)
        Topic.TextLabels.AddTextLabel("Projekt abschliessen: CP1", True)
        ' Group header for the stage inputs. The next AddSubTopic goes down into it. Each input
        ' leaf below ends with one ParentTopic, so the next input becomes a sibling rather than a
        ' grandchild.
        Topic = Topic.AddSubTopic("Eingänge")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmUpFadeTopic, MmFloatingTopicShape.mmMindMapTopic, MmCalloutTopicShape.mmCalloutRaisedRectangle)
        Topic.Icons().AddStockIcon(MmStockIcon.mmGetIn, True)
        ' Document links follow one pattern: folder prefix, prjRef, " - ", prjName, " - ",
        ' document title, extension. With prjRef P1, prjName Alpha and wordFlag True, this gives
        ' \Project File\P1 - Alpha - Projektvorbereitungsphasenplan.doc. With wordFlag False the
        ' extension becomes .mmap.
        Topic = Topic.AddSubTopic("Projektvorbereitungsphasenplan")
        If wordFlag = True Then
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - " & "Projektvorbereitungsphasenplan.doc")
        Else
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - " & "Projektvorbereitungsphasenplan.mmap")
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmNoFill, MmFloatingTopicShape.mmMindMapTopic, MmCalloutTopicShape.mmCalloutRaisedRectangle)
        Topic.Icons().AddStockIcon(MmStockIcon.mmStockSchedule, True)
        Connect.addControlStrip(Topic)
        ' Climbing one level puts the cursor back on the Eingänge header before the next input is
        ' added.
        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Produktstatusauskunft")
        Connect.addControlStrip(Topic)
        ' Unlike the document links, this link has no folder prefix and does not depend on
        ' wordFlag. It always points at the .mmap template named from prjRef and prjName.
        Topic.CreateHyperlink(prjRef & " - " & prjName & " - " & "Projekt Dokumentation Schablone.mmap")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmNoFill, MmFloatingTopicShape.mmMindMapTopic, MmCalloutTopicShape.mmCalloutRaisedRectangle)
        Topic.Icons().AddStockIcon(MmStockIcon.mmStockReport, True)
        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Produkt Status" & vbCr & vbLf & "Account")
        ' Same template target as the Produktstatusauskunft leaf; the next leaf links to it as
        ' well.
        Topic.CreateHyperlink(prjRef & " - " & prjName & " - " & "Projekt Dokumentation Schablone.mmap")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmNoFill, MmFloatingTopicShape.mmMindMapTopic, MmCalloutTopicShape.mmCalloutRaisedRectangle)
        Topic.Icons().AddStockIcon(MmStockIcon.mmComment, True)
        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Konfiguration Management" & vbCr & vbLf & "Plan")
        Topic.CreateHyperlink(prjRef & " - " & prjName & " - " & "Projekt Dokumentation Schablone.mmap")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmNoFill, MmFloatingTopicShape.mmMindMapTopic, MmCalloutTopicShape.mmCalloutRaisedRectangle)
        Topic.Icons().AddStockIcon(MmStockIcon.mmStockReport, True)
        Topic = Topic.ParentTopic
        ' The Liste der offenen Punkte link reappears as an input in all three stages, each time
        ' under Quality File and built the same way.
        Topic = Topic.AddSubTopic("Liste der offenen Punkte")
        If wordFlag = True Then
            Topic.CreateHyperlink("\Quality File\" & prjRef & " - " & prjName & " - " & "Liste der offenen Punkte.doc")
        Else
            Topic.CreateHyperlink("\Quality File\" & prjRef & " - " & prjName & " - " & "Liste der offenen Punkte.xls")
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmNoFill, MmFloatingTopicShape.mmMindMapTopic, MmCalloutTopicShape.mmCalloutRaisedRectangle)
        Topic.Icons().AddStockIcon(MmStockIcon.mmStockSchedule, True)
        Connect.addControlStrip(Topic)
        Topic = Topic.ParentTopic
        ' Leaves without a hyperlink or control strip, like this one and the next, carry only a
        ' title, a shape and a comment icon.
        Topic = Topic.AddSubTopic("Auslösen von" & vbCr & vbLf & "verfrüht Projektabschlusses")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmNoFill, MmFloatingTopicShape.mmMindMapTopic, MmCalloutTopicShape.mmCalloutRaisedRectangle)
        Topic.Icons().AddStockIcon(MmStockIcon.mmComment, True)
        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Benachrichtigung der" & vbCr & vbLf & "Projektabschluss")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmNoFill, MmFloatingTopicShape.mmMindMapTopic, MmCalloutTopicShape.mmCalloutRaisedRectangle)
        Topic.Icons().AddStockIcon(MmStockIcon.mmComment, True)
        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Kommunikationsplan")
        Connect.addControlStrip(Topic)
        ' This template link starts with a bare backslash instead of a folder name. Like the other
        ' template links, it ignores wordFlag.
        Topic.CreateHyperlink("\" & prjRef & " - " & prjName & " - " & "Projekt Kommunikation Schablone.mmap")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmNoFill, MmFloatingTopicShape.mmMindMapTopic, MmCalloutTopicShape.mmCalloutRaisedRectangle)
        Topic.Icons().AddStockIcon(MmStockIcon.mmStockReport, True)
        Topic = Topic.ParentTopic
        ' The previous climb went from the last input leaf to Eingänge. This one returns to the
        ' stage topic, so Ausgänge becomes a sibling of Eingänge.
        Topic = Topic.ParentTopic
        ' Outputs of stage one are comment-only leaves, with no hyperlinks or control strips.
        Topic = Topic.AddSubTopic("Ausgänge")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmUpFadeTopic, MmFloatingTopicShape.mmMindMapTopic, MmCalloutTopicShape.mmCalloutRaisedRectangle)
        Topic.Icons().AddStockIcon(MmStockIcon.mmGlobalOut, True)
        Topic = Topic.AddSubTopic("Konfigurationsaudit")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmNoFill, MmFloatingTopicShape.mmMindMapTopic, MmCalloutTopicShape.mmCalloutRaisedRectangle)
        Topic.Icons().AddStockIcon(MmStockIcon.mmComment, True)
        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Kunde Akzeptanz")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmNoFill, MmFloatingTopicShape.mmMindMapTopic, MmCalloutTopicShape.mmCalloutRaisedRectangle)
        Topic.Icons().AddStockIcon(MmStockIcon.mmComment, True)
        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Akzeptanz seitens &" & vbCr & vbLf & "Nutzer und Wartung")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmNoFill, MmFloatingTopicShape.mmMindMapTopic, MmCalloutTopicShape.mmCalloutRaisedRectangle)
        Topic.Icons().AddStockIcon(MmStockIcon.mmComment, True)
        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Projektabschlusses" & vbCr & vbLf & "Empfehlung")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmNoFill, MmFloatingTopicShape.mmMindMapTopic, MmCalloutTopicShape.mmCalloutRaisedRectangle)
        Topic.Icons().AddStockIcon(MmStockIcon.mmComment, True)
        Topic = Topic.ParentTopic
        ' Two climbs, from the last output leaf to Ausgänge and then to the CP1 stage, so the
        ' collapse below applies to the stage itself.
        Topic = Topic.ParentTopic
        ' Collapses stage one so its groups start hidden. Only the three stage topics are
        ' collapsed; the root and the group headers stay expanded.
        Topic.Collapsed = True
        ' The cursor is back on the root, so the next AddSubTopic creates the CP2 stage as a
        ' sibling of CP1.
        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Identifizieren Follow-up" & vbCr & vbLf & " Maßnahmen")
        Connect.addControlStrip(Topic)
        Topic.FillColor.SetARGB(81, 246, 212, 203)
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopic, MmFloatingTopicShape.mmMindMapTopic, MmCalloutTopicShape.mmCalloutRaisedRectangle)
        Topic.TextLabels.AddTextLabel("Folgeaktionen identifzieren: CP2", True)
        ' Stage two reuses the same group layout, but every one of its input and output leaves
        ' links to a document chosen by wordFlag.
        Topic = Topic.AddSubTopic("Eingänge")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmUpFadeTopic, MmFloatingTopicShape.mmMindMapTopic, MmCalloutTopicShape.mmCalloutRaisedRectangle)
        Topic.Icons().AddStockIcon(MmStockIcon.mmGetIn, True)
        Topic = Topic.AddSubTopic("Liste der offenen Punkte")
        If wordFlag = True Then
            Topic.CreateHyperlink("\Quality File\" & prjRef & " - " & prjName & " - " & "Liste der offenen Punkte.doc")
        Else
            Topic.CreateHyperlink("\Quality File\" & prjRef & " - " & prjName & " - " & "Liste der offenen Punkte.xls")
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmNoFill, MmFloatingTopicShape.mmMindMapTopic, MmCalloutTopicShape.mmCalloutRaisedRectangle)
        Topic.Icons().AddStockIcon(MmStockIcon.mmStockSchedule, True)
        Connect.addControlStrip(Topic)
        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Business Case")
        If wordFlag = True Then
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - " & "Business Case.doc")
        Else
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - " & "Business Case.mmap")
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmNoFill, MmFloatingTopicShape.mmMindMapTopic, MmCalloutTopicShape.mmCalloutRaisedRectangle)
        Topic.Icons().AddStockIcon(MmStockIcon.mmStockSchedule, True)
        Connect.addControlStrip(Topic)
        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Risikoprotokoll")
        If wordFlag = True Then
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - " & "Risikoprotokoll.doc")
        Else
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - " & "Risikoprotokoll.xls")
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmNoFill, MmFloatingTopicShape.mmMindMapTopic, MmCalloutTopicShape.mmCalloutRaisedRectangle)
        Topic.Icons().AddStockIcon(MmStockIcon.mmStockReport, True)
        Connect.addControlStrip(Topic)
        Topic = Topic.ParentTopic
        ' The first climb leaves Risikoprotokoll and this one leaves Eingänge, putting the cursor
        ' on the CP2 stage before its outputs group is added.
        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Ausgänge")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmUpFadeTopic, MmFloatingTopicShape.mmMindMapTopic, MmCalloutTopicShape.mmCalloutRaisedRectangle)
        Topic.Icons().AddStockIcon(MmStockIcon.mmGlobalOut, True)
        ' The title here differs from the linked file, which is the Post Projekt Review document
        ' in the Project File folder.
        Topic = Topic.AddSubTopic("Projektrevisionsplan Plan")
        If wordFlag = True Then
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - " & "Post Projekt Review.doc")
        Else
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - " & "Post Projekt Review.mmap")
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmNoFill, MmFloatingTopicShape.mmMindMapTopic, MmCalloutTopicShape.mmCalloutRaisedRectangle)
        Topic.Icons().AddStockIcon(MmStockIcon.mmStockSchedule, True)
        Connect.addControlStrip(Topic)
        Connect.addControlStrip(Topic)
        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Empfehlung der Folgeaktivitäten")
        If wordFlag = True Then
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - " & "Bericht zur Empfehlung der Folgeaktivitäten.doc")
        Else
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - " & "Bericht zur Empfehlung der Folgeaktivitäten.mmap")
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmNoFill, MmFloatingTopicShape.mmMindMapTopic, MmCalloutTopicShape.mmCalloutRaisedRectangle)
        Topic.Icons().AddStockIcon(MmStockIcon.mmStockSchedule, True)
        Connect.addControlStrip(Topic)
        Connect.addControlStrip(Topic)
        Topic = Topic.ParentTopic
        ' The CP2 stage is reached after climbing from the last output leaf through Ausgänge, and
        ' it is the topic collapsed next.
        Topic = Topic.ParentTopic
        Topic.Collapsed = True
        ' Returns to the root, so the third stage becomes the last child of the root.
        Topic = Topic.ParentTopic
        ' Stage three has three groups instead of two: inputs, an update group and outputs, added
        ' in that order as children of this topic.
        Topic = Topic.AddSubTopic("Auswertung der" & vbCr & vbLf & "Projekt")
        Connect.addControlStrip(Topic)
        Topic.FillColor.SetARGB(81, 246, 212, 203)
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopic, MmFloatingTopicShape.mmMindMapTopic, MmCalloutTopicShape.mmCalloutRaisedRectangle)
        Topic.TextLabels.AddTextLabel("Projekt bewerten: CP3", True)
        ' Seven input leaves follow. Each ends with one climb, so the next leaf is added as
        ' another child of this Eingänge header.
        Topic = Topic.AddSubTopic("Eingänge")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmUpFadeTopic, MmFloatingTopicShape.mmMindMapTopic, MmCalloutTopicShape.mmCalloutRaisedRectangle)
        Topic.Icons().AddStockIcon(MmStockIcon.mmGetIn, True)
        Topic = Topic.AddSubTopic("Projektvorbereitungsphasenplan")
        If wordFlag = True Then
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - " & "Projektvorbereitungsphasenplan.doc")
        Else
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - " & "Projektvorbereitungsphasenplan.mmap")
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmNoFill, MmFloatingTopicShape.mmMindMapTopic, MmCalloutTopicShape.mmCalloutRaisedRectangle)
        Topic.Icons().AddStockIcon(MmStockIcon.mmStockSchedule, True)
        Connect.addControlStrip(Topic)
        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Liste der offenen Punkte")
        If wordFlag = True Then
            Topic.CreateHyperlink("\Quality File\" & prjRef & " - " & prjName & " - " & "Liste der offenen Punkte.doc")
        Else
            Topic.CreateHyperlink("\Quality File\" & prjRef & " - " & prjName & " - " & "Liste der offenen Punkte.xls")
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmNoFill, MmFloatingTopicShape.mmMindMapTopic, MmCalloutTopicShape.mmCalloutRaisedRectangle)
        Topic.Icons().AddStockIcon(MmStockIcon.mmStockSchedule, True)
        Connect.addControlStrip(Topic)
        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Risikoprotokoll")
        If wordFlag = True Then
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - " & "Risikoprotokoll.doc")
        Else
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - " & "Risikoprotokoll.xls")
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmNoFill, MmFloatingTopicShape.mmMindMapTopic, MmCalloutTopicShape.mmCalloutRaisedRectangle)
        Topic.Icons().AddStockIcon(MmStockIcon.mmStockReport, True)
        Connect.addControlStrip(Topic)
        Topic = Topic.ParentTopic
        ' Quality documents (this plan, the Qualitätsprotokoll and the Liste der offenen Punkte)
        ' go under the Quality File folder. The other wordFlag-dependent links use Project File.
        Topic = Topic.AddSubTopic("Projektqualitätsplan")
        If wordFlag = True Then
            Topic.CreateHyperlink("\Quality File\" & prjRef & " - " & prjName & " - " & "Projektqualitätsplan.doc")
        Else
            Topic.CreateHyperlink("\Quality File\" & prjRef & " - " & prjName & " - " & "Projektqualitätsplan.mmap")
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmNoFill, MmFloatingTopicShape.mmMindMapTopic, MmCalloutTopicShape.mmCalloutRaisedRectangle)
        Topic.Icons().AddStockIcon(MmStockIcon.mmStockSchedule, True)
        Connect.addControlStrip(Topic)
        Topic = Topic.ParentTopic
        ' With wordFlag False, Qualitätsprotokoll, Risikoprotokoll and Liste der offenen Punkte
        ' fall back to .xls, and every other wordFlag-dependent link falls back to .mmap. With
        ' wordFlag True all of them use .doc.
        Topic = Topic.AddSubTopic("Qualitätsprotokoll")
        If wordFlag = True Then
            Topic.CreateHyperlink("\Quality File\" & prjRef & " - " & prjName & " - " & "Qualitätsprotokoll.doc")
        Else
            Topic.CreateHyperlink("\Quality File\" & prjRef & " - " & prjName & " - " & "Qualitätsprotokoll.xls")
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmNoFill, MmFloatingTopicShape.mmMindMapTopic, MmCalloutTopicShape.mmCalloutRaisedRectangle)
        Topic.Icons().AddStockIcon(MmStockIcon.mmStockSchedule, True)
        Connect.addControlStrip(Topic)
        Topic = Topic.ParentTopic
        ' The same template leaf as in stage one, again with no folder prefix and no wordFlag
        ' branch.
        Topic = Topic.AddSubTopic("Produktstatusauskunft")
        Connect.addControlStrip(Topic)
        Topic.CreateHyperlink(prjRef & " - " & prjName & " - " & "Projekt Dokumentation Schablone.mmap")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmNoFill, MmFloatingTopicShape.mmMindMapTopic, MmCalloutTopicShape.mmCalloutRaisedRectangle)
        Topic.Icons().AddStockIcon(MmStockIcon.mmStockReport, True)
        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Erfahrungsprotokoll")
        If wordFlag = True Then
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - " & "Erfahrungsprotokoll.doc")
        Else
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - " & "Erfahrungsprotokoll.mmap")
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmNoFill, MmFloatingTopicShape.mmMindMapTopic, MmCalloutTopicShape.mmCalloutRaisedRectangle)
        Topic.Icons().AddStockIcon(MmStockIcon.mmStockSchedule, True)
        Connect.addControlStrip(Topic)
        Connect.addControlStrip(Topic)
        Topic = Topic.ParentTopic
        ' Back on the CP3 stage, so the update group becomes a sibling of Eingänge.
        Topic = Topic.ParentTopic
        ' The update group holds a single leaf, the Projektplan link. It is marked with the update
        ' icon instead of the input or output icons.
        Topic = Topic.AddSubTopic("Aktualisieren")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmUpFadeTopic, MmFloatingTopicShape.mmMindMapTopic, MmCalloutTopicShape.mmCalloutRaisedRectangle)
        Topic.Icons().AddStockIcon(MmStockIcon.mmUpdate, True)
        Topic = Topic.AddSubTopic("Projektplan")
        If wordFlag = True Then
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - " & "Projektplan.doc")
        Else
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - " & "Projektplan.mmap")
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmNoFill, MmFloatingTopicShape.mmMindMapTopic, MmCalloutTopicShape.mmCalloutRaisedRectangle)
        Topic.Icons().AddStockIcon(MmStockIcon.mmStockSchedule, True)
        Connect.addControlStrip(Topic)
        Topic = Topic.ParentTopic
        ' Two climbs, from the Projektplan leaf to Aktualisieren and then to the CP3 stage, before
        ' the outputs group is added.
        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Ausgänge")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmUpFadeTopic, MmFloatingTopicShape.mmMindMapTopic, MmCalloutTopicShape.mmCalloutRaisedRectangle)
        Topic.Icons().AddStockIcon(MmStockIcon.mmGlobalOut, True)
        ' Both stage-three outputs are report documents chosen by wordFlag, .doc or .mmap, in the
        ' Project File folder.
        Topic = Topic.AddSubTopic("Erfahrungsbericht")
        If wordFlag = True Then
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - " & "Erfahrungsbericht.doc")
        Else
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - " & "Erfahrungsbericht.mmap")
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmNoFill, MmFloatingTopicShape.mmMindMapTopic, MmCalloutTopicShape.mmCalloutRaisedRectangle)
        Topic.Icons().AddStockIcon(MmStockIcon.mmStockSchedule, True)
        Connect.addControlStrip(Topic)
        Connect.addControlStrip(Topic)
        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Projektabschlussbericht")
        If wordFlag = True Then
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - " & "Projektabschlussbericht.doc")
        Else
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - " & "Projektabschlussbericht.mmap")
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmNoFill, MmFloatingTopicShape.mmMindMapTopic, MmCalloutTopicShape.mmCalloutRaisedRectangle)
        Topic.Icons().AddStockIcon(MmStockIcon.mmStockSchedule, True)
        Connect.addControlStrip(Topic)
        Connect.addControlStrip(Topic)
        Topic = Topic.ParentTopic
        ' From the last output leaf through Ausgänge to the CP3 stage, which is collapsed next
        ' like the other two stages.
        Topic = Topic.ParentTopic
        Topic.Collapsed = True
        ' These two climbs go from the stage to the root and from the root to the entry topic.
        ' Every AddSubTopic in the method is matched by one ParentTopic, so Topic ends where it
        ' started.
        Topic = Topic.ParentTopic
        Topic = Topic.ParentTopic
    End Sub

End Class
End Namespace
