Imports Mindjet.MindManager.Interop

Namespace DALVETO
Partial Public Class frmProjectControl
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the project-board branch under whatever Topic points to on entry. Topic is a shared
    ''' cursor: each AddSubTopic returns the new child, and assigning it moves the cursor down one
    ''' level, while each ParentTopic moves it up one. The climbs are balanced, so on return Topic
    ''' points at the same topic it had on entry. Adding or dropping a single ParentTopic anywhere
    ''' shifts every later section to the wrong level.
    ''' </summary>
    Private Sub Create_DP_Topics()

        ' Level 1 is the section topic. The five decision points DP1 to DP5 below it are siblings.
        ' Each holds groups at level 3 and document or message items at level 4.
        Topic = Topic.AddSubTopic("Lenken eines Projekts")
        ' Connect.addControlStrip gets whatever topic Topic holds at that moment. Each call must
        ' therefore come after the AddSubTopic that made its topic and before the next
        ' ParentTopic. Moved past a climb, it would be handed the parent instead.
        Call Connect.addControlStrip(Topic)
        ' Alpha 255 makes the section topic fully opaque, unlike the translucent decision points
        ' below it.
        Topic.FillColor.SetARGB(255, 239, 65, 56)
        ' SetTypes takes the standard shape first and the floating shape second. Every topic in
        ' this method pairs its standard shape with mmFloatingTopicEllipse. The standard shape
        ' marks the level: rounded rectangle for the section, bevel rectangle for decision points,
        ' parallelogram for groups and OneSide for items.
        Topic.Shape.SetTypes(MmStandardTopicShape.mmTopicShapeRoundedRectangle, MmFloatingTopicShape.mmFloatingTopicEllipse)
        ' Text labels number the decision points in creation order, DP1 to DP5, under the
        ' section's own "Lenken: DP".
        Topic.TextLabels.AddTextLabel("Lenken: DP", True)

        ' No climb comes before this AddSubTopic, so DP1 becomes the section's first child and
        ' Topic is now two levels below the entry topic. A useful check when editing: count each
        ' AddSubTopic as +1 and each ParentTopic as -1. The total must be +1, on the section, just
        ' before each decision point is added, and 0 when the method ends.
        Topic = Topic.AddSubTopic("Projektinitiierung freigeben")
        Call Connect.addControlStrip(Topic)
        ' Alpha 81 of 255 gives about 32% opacity. All five decision point topics use the same
        ' ARGB (81, 246, 212, 203), so a change here must be repeated at DP2 to DP5.
        Topic.FillColor.SetARGB(81, 246, 212, 203)
        Topic.Shape.SetTypes(MmStandardTopicShape.mmTopicShapeBevelRectangle, MmFloatingTopicShape.mmFloatingTopicEllipse)
        Topic.TextLabels.AddTextLabel("Lenken: DP1", True)

        ' Eingänge comes straight after its decision point's AddSubTopic with no climb in between,
        ' so it is added as that decision point's child. DP2 to DP5 open their first group the
        ' same way.
        Topic = Topic.AddSubTopic("Eingänge") ' Phase Eingangs Topic
        Topic.Shape.SetTypes(MmStandardTopicShape.mmTopicShapeParallelogram, MmFloatingTopicShape.mmFloatingTopicEllipse)
        ' Group icons tell the groups apart: incoming mail for Eingänge, a red triangle for
        ' Zulassungen and outgoing mail for Ausgänge. Items get a folder, a clipboard or a green
        ' arrow. Each green-arrow item in this method has neither a hyperlink nor an
        ' addControlStrip call, and each clipboard item has both.
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconIncomingMail)

        ' Topic is still the group here, so the first item is added without a climb and lands at
        ' level 4. Only the items after it need a ParentTopic first.
        Topic = Topic.AddSubTopic("Risikoprotokoll")
        ' wordFlag picks the file type. True links a .doc. False links an .xls for registers and
        ' lists, and an .mmap for the other documents. For prjRef "P01" and prjName "Alpha" the
        ' path is "\Project File\P01 - Alpha - Risikoprotokoll.doc".
        If wordFlag = True Then
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - Risikoprotokoll.doc")
            ' Absolute is set on the link that CreateHyperlink has just made, so it has to follow
            ' that call.
            Topic.Hyperlink.Absolute = True
        Else
            ' For Risikoprotokoll the non-Word branch falls back to .xls rather than .mmap. With
            ' prjRef "P01" and prjName "Alpha" this gives "\Project File\P01 - Alpha -
            ' Risikoprotokoll.xls".
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - Risikoprotokoll.xls")
            ' Both branches set Absolute for Risikoprotokoll. This differs from the .doc/.mmap
            ' items, where only the Word branch does. The second Risikoprotokoll under DP3 repeats
            ' this pair exactly.
            Topic.Hyperlink.Absolute = True
        End If

        ' SetTypes, AddStockIcon and CreateHyperlink all act on the topic Topic holds and never
        ' move the cursor. Only assignments from AddSubTopic or ParentTopic change the level.
        Topic.Shape.SetTypes(MmStandardTopicShape.mmTopicShapeOneSide, MmFloatingTopicShape.mmFloatingTopicEllipse)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconFolder)
        ' Not every item gets addControlStrip. The two organisation-template items below have
        ' none, while each clipboard item has one. A new item needs the call written in if it
        ' should carry a strip.
        Call Connect.addControlStrip(Topic)

        ' Each item follows the same pattern: step up to the group, then add the next item as its
        ' sibling. Every item leaves Topic on itself, so the next item always starts with one
        ' ParentTopic.
        Topic = Topic.ParentTopic
        ' Cursor trace: Risikoprotokoll at level 4 climbs to Eingänge at level 3. AddSubTopic then
        ' returns a new level 4 child that sits beside Risikoprotokoll.
        Topic = Topic.AddSubTopic("Rollenbeschreibung")
        ' Template links carry no folder prefix and are not marked Absolute. Several topics point
        ' at the same template map. For example, this topic and the team structure below both use
        ' "Projekt Organisationsstruktur Schablone.mmap".
        Topic.CreateHyperlink(prjRef & " - " & prjName & " - Projekt Organisationsstruktur Schablone.mmap")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmTopicShapeOneSide, MmFloatingTopicShape.mmFloatingTopicEllipse)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconFolder)
        ' The same step again makes the team-structure topic the third item added under DP1's
        ' Eingänge.
        Topic = Topic.ParentTopic
        ' vbCrLf splits the topic text onto two lines in the map.
        Topic = Topic.AddSubTopic("Projekt Management" & vbCrLf & "TeamStruktur")
        Topic.CreateHyperlink(prjRef & " - " & prjName & " - Projekt Organisationsstruktur Schablone.mmap")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmTopicShapeOneSide, MmFloatingTopicShape.mmFloatingTopicEllipse)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconFolder)

        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Projektlösungsansatz")
        ' Only the .doc branch sets Absolute here. The .mmap branch leaves Absolute as
        ' CreateHyperlink made it.
        If wordFlag = True Then
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - Projektlösungsansatz.doc")
            Topic.Hyperlink.Absolute = True
        Else
            ' The .mmap branch keeps the "\Project File\" prefix that template links lack. For P01
            ' and Alpha it yields "\Project File\P01 - Alpha - Projektlösungsansatz.mmap", not a
            ' bare file name.
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - Projektlösungsansatz.mmap")
        End If

        Topic.Shape.SetTypes(MmStandardTopicShape.mmTopicShapeOneSide, MmFloatingTopicShape.mmFloatingTopicEllipse)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconClipboard)
        ' Projektlösungsansatz is the last DP1 input, so its control strip is added before the two
        ' climbs that leave the group.
        Call Connect.addControlStrip(Topic)

        ' Two climbs go from the last item to its group and on to DP1, so the next group becomes a
        ' sibling of Eingänge.
        Topic = Topic.ParentTopic
        Topic = Topic.ParentTopic

        ' Topic is DP1 again here, so Zulassungen becomes DP1's second group at level 3.
        Topic = Topic.AddSubTopic("Zulassungen")  ' Zulassungen
        Topic.Shape.SetTypes(MmStandardTopicShape.mmTopicShapeParallelogram, MmFloatingTopicShape.mmFloatingTopicEllipse)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconTriangleRed)

        ' The first approval item is added straight under Zulassungen, with no climb, just as the
        ' first input was under Eingänge.
        Topic = Topic.AddSubTopic("Projektbeschreibung")
        If wordFlag = True Then
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - Projektbeschreibung.doc")
            Topic.Hyperlink.Absolute = True
        Else
            ' As with Projektlösungsansatz, only the Word branch sets Absolute.
            ' Projektvorbereitungsphasenplan, Projektplan and Business Case follow the same split
            ' further down.
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - Projektbeschreibung.mmap")
        End If

        Topic.Shape.SetTypes(MmStandardTopicShape.mmTopicShapeOneSide, MmFloatingTopicShape.mmFloatingTopicEllipse)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconClipboard)
        Call Connect.addControlStrip(Topic)

        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Projektinitiierung Phasenplan")
        ' "Projekt Dokumentation Schablone.mmap" is the shared template for most linked items from
        ' here through DP5. Each topic builds its own copy of the string, so renaming that file
        ' means changing every one of these CreateHyperlink calls.
        Topic.CreateHyperlink(prjRef & " - " & prjName & " - Projekt Dokumentation Schablone.mmap")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmTopicShapeOneSide, MmFloatingTopicShape.mmFloatingTopicEllipse)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconFolder)

        Topic = Topic.ParentTopic
        ' The first climb goes from Projektinitiierung Phasenplan to Zulassungen, and this one
        ' goes on to DP1, ready for DP1's third group.
        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Ausgänge") ' Phasen Output topic
        Topic.Shape.SetTypes(MmStandardTopicShape.mmTopicShapeParallelogram, MmFloatingTopicShape.mmFloatingTopicEllipse)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconOutgoingMail)

        ' Output items here carry no hyperlink. vbCrLf splits this text into
        ' "Projektvorbereitungsphase" and "Benachrichtigung".
        Topic = Topic.AddSubTopic("Projektvorbereitungsphase" & vbCrLf & "Benachrichtigung")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmTopicShapeOneSide, MmFloatingTopicShape.mmFloatingTopicEllipse)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconRightGreenPointingArrow)

        Topic = Topic.ParentTopic
        ' This second output becomes a sibling of the first after one climb. The same text
        ' "Genehmigung für beginnen" comes back as DP2's first output.
        Topic = Topic.AddSubTopic("Genehmigung für beginnen")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmTopicShapeOneSide, MmFloatingTopicShape.mmFloatingTopicEllipse)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconRightGreenPointingArrow)

        ' After two climbs Topic is DP1. It is collapsed only once all its children exist, so the
        ' map opens showing the decision points without their detail.
        Topic = Topic.ParentTopic
        Topic = Topic.ParentTopic
        Topic.Collapsed = True

        ' One more climb reaches "Lenken eines Projekts", which makes DP2 a sibling of DP1. DP3,
        ' DP4 and DP5 start with the same step.
        Topic = Topic.ParentTopic
        ' DP2 sits at level 2 beside DP1. Its own groups start again with Eingänge at level 3, so
        ' the group and item pattern of DP1 repeats from here.
        Topic = Topic.AddSubTopic("Projekt freigeben")
        Call Connect.addControlStrip(Topic)
        Topic.FillColor.SetARGB(81, 246, 212, 203)
        Topic.Shape.SetTypes(MmStandardTopicShape.mmTopicShapeBevelRectangle, MmFloatingTopicShape.mmFloatingTopicEllipse)
        Topic.TextLabels.AddTextLabel("Lenken: DP2", True)

        Topic = Topic.AddSubTopic("Eingänge")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmTopicShapeParallelogram, MmFloatingTopicShape.mmFloatingTopicEllipse)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconIncomingMail)

        ' DP2's Eingänge holds two items: this template-linked report and the request below it.
        Topic = Topic.AddSubTopic("Phasenabschlussbericht")
        ' Here addControlStrip runs before CreateHyperlink and the shape calls, while DP1's items
        ' make the call last. Both orders occur in this method for the same kind of item.
        Call Connect.addControlStrip(Topic)
        Topic.CreateHyperlink(prjRef & " - " & prjName & " - Projekt Dokumentation Schablone.mmap")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmTopicShapeOneSide, MmFloatingTopicShape.mmFloatingTopicEllipse)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconFolder)

        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Antrag auf Genehmigung" & vbCrLf & "zu beginnen")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmTopicShapeOneSide, MmFloatingTopicShape.mmFloatingTopicEllipse)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconRightGreenPointingArrow)

        Topic = Topic.ParentTopic
        ' From the request item, the first climb reaches DP2's Eingänge and this one reaches DP2.
        ' Zulassungen therefore becomes DP2's second group.
        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Zulassungen")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmTopicShapeParallelogram, MmFloatingTopicShape.mmFloatingTopicEllipse)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconTriangleRed)

        Topic = Topic.AddSubTopic("Nächster Phasenplan")
        Topic.CreateHyperlink(prjRef & " - " & prjName & " - Projekt Dokumentation Schablone.mmap")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmTopicShapeOneSide, MmFloatingTopicShape.mmFloatingTopicEllipse)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconFolder)

        Topic = Topic.ParentTopic
        ' Projektvorbereitungsphasenplan is linked from DP2's approvals, DP3's inputs and DP5's
        ' inputs. Each builds its own copy of the path, so a renamed document must be changed in
        ' all three places.
        Topic = Topic.AddSubTopic("Projektvorbereitungsphasenplan")
        If wordFlag = True Then
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - Projektvorbereitungsphasenplan.doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - Projektvorbereitungsphasenplan.mmap")
        End If

        Topic.Shape.SetTypes(MmStandardTopicShape.mmTopicShapeOneSide, MmFloatingTopicShape.mmFloatingTopicEllipse)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconClipboard)
        Call Connect.addControlStrip(Topic)

        Topic = Topic.ParentTopic
        Topic = Topic.ParentTopic
        ' The two climbs from Projektvorbereitungsphasenplan reach DP2, so Ausgänge is DP2's third
        ' group.
        Topic = Topic.AddSubTopic("Ausgänge")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmTopicShapeParallelogram, MmFloatingTopicShape.mmFloatingTopicEllipse)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconOutgoingMail)

        Topic = Topic.AddSubTopic("Genehmigung für beginnen")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmTopicShapeOneSide, MmFloatingTopicShape.mmFloatingTopicEllipse)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconRightGreenPointingArrow)

        Topic = Topic.ParentTopic
        ' Phasenplan is the only DP2 output with a link and a control strip. The two outputs
        ' beside it carry neither.
        Topic = Topic.AddSubTopic("Phasenplan")
        Call Connect.addControlStrip(Topic)
        Topic.CreateHyperlink(prjRef & " - " & prjName & " - Projekt Dokumentation Schablone.mmap")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmTopicShapeOneSide, MmFloatingTopicShape.mmFloatingTopicEllipse)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconFolder)

        Topic = Topic.ParentTopic
        ' Fortschrittsinformation also closes DP3's outputs further down, with the same shape and
        ' icon and no link.
        Topic = Topic.AddSubTopic("Fortschrittsinformation")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmTopicShapeOneSide, MmFloatingTopicShape.mmFloatingTopicEllipse)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconRightGreenPointingArrow)

        Topic = Topic.ParentTopic
        Topic = Topic.ParentTopic
        ' These two climbs go from Fortschrittsinformation through Ausgänge to DP2, so the
        ' collapse hits DP2 after all three of its groups exist.
        Topic.Collapsed = True

        ' This climb reaches the section, so DP3 is added as the third decision point beside DP1
        ' and DP2.
        Topic = Topic.ParentTopic
        ' The DP3 text spans two lines, "Phasen - oder" and "Ausnahmeplan freigeben".
        Topic = Topic.AddSubTopic("Phasen - oder" & vbCrLf & "Ausnahmeplan freigeben")
        Call Connect.addControlStrip(Topic)
        Topic.FillColor.SetARGB(81, 246, 212, 203)
        Topic.Shape.SetTypes(MmStandardTopicShape.mmTopicShapeBevelRectangle, MmFloatingTopicShape.mmFloatingTopicEllipse)
        Topic.TextLabels.AddTextLabel("Lenken: DP3", True)

        ' DP3 has no Zulassungen group, and neither has DP4. The two climbs after their inputs
        ' therefore lead straight on to Ausgänge.
        Topic = Topic.AddSubTopic("Eingänge")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmTopicShapeParallelogram, MmFloatingTopicShape.mmFloatingTopicEllipse)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconIncomingMail)


        ' DP3's Eingänge holds seven items, more than any other group in this method: six with
        ' links and one request without a link.
        Topic = Topic.AddSubTopic("Projektplan")
        If wordFlag = True Then
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - Projektplan.doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - Projektplan.mmap")
        End If

        Topic.Shape.SetTypes(MmStandardTopicShape.mmTopicShapeOneSide, MmFloatingTopicShape.mmFloatingTopicEllipse)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconClipboard)
        Call Connect.addControlStrip(Topic)

        Topic = Topic.ParentTopic
        ' Business Case follows the .doc/.mmap split. For P01 and Alpha the Word link is "\Project
        ' File\P01 - Alpha - Business Case.doc".
        Topic = Topic.AddSubTopic("Business Case")
        If wordFlag = True Then
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - Business Case.doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - Business Case.mmap")
        End If

        Topic.Shape.SetTypes(MmStandardTopicShape.mmTopicShapeOneSide, MmFloatingTopicShape.mmFloatingTopicEllipse)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconClipboard)
        Call Connect.addControlStrip(Topic)

        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Projektvorbereitungsphasenplan")
        If wordFlag = True Then
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - Projektvorbereitungsphasenplan.doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - Projektvorbereitungsphasenplan.mmap")
        End If

        Topic.Shape.SetTypes(MmStandardTopicShape.mmTopicShapeOneSide, MmFloatingTopicShape.mmFloatingTopicEllipse)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconClipboard)
        Call Connect.addControlStrip(Topic)

        Topic = Topic.ParentTopic
        ' This is the third topic linked to the organisation template, after Rollenbeschreibung
        ' and the team structure under DP1.
        Topic = Topic.AddSubTopic("Änderungen" & vbCrLf & "Projektmanagementteam")
        Topic.CreateHyperlink(prjRef & " - " & prjName & " - Projekt Organisationsstruktur Schablone.mmap")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmTopicShapeOneSide, MmFloatingTopicShape.mmFloatingTopicEllipse)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconFolder)

        Topic = Topic.ParentTopic
        ' Risikoprotokoll is added a second time, now under DP3's Eingänge. It builds the same
        ' path string as under DP1, so both topics point at the same file name.
        Topic = Topic.AddSubTopic("Risikoprotokoll")
        If wordFlag = True Then
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - Risikoprotokoll.doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - Risikoprotokoll.xls")
            Topic.Hyperlink.Absolute = True
        End If

        Topic.Shape.SetTypes(MmStandardTopicShape.mmTopicShapeOneSide, MmFloatingTopicShape.mmFloatingTopicEllipse)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconFolder)
        Call Connect.addControlStrip(Topic)

        ' Topic is back on DP3's Eingänge group. Phasenabschlussbericht and the request item below
        ' stay inputs of DP3.
        Topic = Topic.ParentTopic
        ' SetTypes runs on the group again with the same arguments it got at creation, so its
        ' shape stays a parallelogram. The cursor does not move.
        Topic.Shape.SetTypes(MmStandardTopicShape.mmTopicShapeParallelogram, MmFloatingTopicShape.mmFloatingTopicEllipse)
        ' The report gets addControlStrip before its link, matching DP2's Phasenabschlussbericht
        ' rather than the DP3 items above it.
        Topic = Topic.AddSubTopic("Phasenabschlussbericht")
        Call Connect.addControlStrip(Topic)
        Topic.CreateHyperlink(prjRef & " - " & prjName & " - Projekt Dokumentation Schablone.mmap")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmTopicShapeOneSide, MmFloatingTopicShape.mmFloatingTopicEllipse)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconFolder)

        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Antrag auf Genehmigung" & vbCrLf & "zu beginnen")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmTopicShapeOneSide, MmFloatingTopicShape.mmFloatingTopicEllipse)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconRightGreenPointingArrow)

        Topic = Topic.ParentTopic
        Topic = Topic.ParentTopic
        ' The two climbs from the request reach DP3. With no Zulassungen group, Ausgänge is DP3's
        ' second and last group.
        Topic = Topic.AddSubTopic("Ausgänge")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmTopicShapeParallelogram, MmFloatingTopicShape.mmFloatingTopicEllipse)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconOutgoingMail)

        ' This is DP3's first output, a level 4 child of Ausgänge without a link. Its text spans
        ' two lines.
        Topic = Topic.AddSubTopic("Genehmigung für beginnen" & vbCrLf & "oder auslösen Projektabschlusses")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmTopicShapeOneSide, MmFloatingTopicShape.mmFloatingTopicEllipse)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconRightGreenPointingArrow)

        Topic = Topic.ParentTopic
        ' The first line ends in a space before vbCrLf, so the text is "Phasen- oder " followed by
        ' "Ausnahmeplan".
        Topic = Topic.AddSubTopic("Phasen- oder " & vbCrLf & "Ausnahmeplan")
        Topic.CreateHyperlink(prjRef & " - " & prjName & " - Projekt Dokumentation Schablone.mmap")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmTopicShapeOneSide, MmFloatingTopicShape.mmFloatingTopicEllipse)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconFolder)

        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Fortschrittsinformation")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmTopicShapeOneSide, MmFloatingTopicShape.mmFloatingTopicEllipse)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconRightGreenPointingArrow)

        Topic = Topic.ParentTopic
        Topic = Topic.ParentTopic
        ' These two climbs go from Fortschrittsinformation through Ausgänge to DP3, which is
        ' collapsed once both of its groups are complete.
        Topic.Collapsed = True

        Topic = Topic.ParentTopic
        ' Climbing from DP3 to the section makes DP4 the fourth decision point.
        Topic = Topic.AddSubTopic("Ad-hoc Anweisungen geben")
        Call Connect.addControlStrip(Topic)
        Topic.FillColor.SetARGB(81, 246, 212, 203)
        Topic.Shape.SetTypes(MmStandardTopicShape.mmTopicShapeBevelRectangle, MmFloatingTopicShape.mmFloatingTopicEllipse)
        Topic.TextLabels.AddTextLabel("Lenken: DP4", True)

        Topic = Topic.AddSubTopic("Eingänge")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmTopicShapeParallelogram, MmFloatingTopicShape.mmFloatingTopicEllipse)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconIncomingMail)

        ' This is DP4's first input. Its addControlStrip call comes before the link, as with the
        ' Phasenabschlussbericht items.
        Topic = Topic.AddSubTopic("Highlight Bericht")
        Call Connect.addControlStrip(Topic)
        Topic.CreateHyperlink(prjRef & " - " & prjName & " - Projekt Dokumentation Schablone.mmap")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmTopicShapeOneSide, MmFloatingTopicShape.mmFloatingTopicEllipse)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconFolder)


        Topic = Topic.ParentTopic
        ' Ausnahmeplan gets a control strip, while the next input, Bitte um Rat, links to the same
        ' template without one.
        Topic = Topic.AddSubTopic("Ausnahmeplan")
        Call Connect.addControlStrip(Topic)
        Topic.CreateHyperlink(prjRef & " - " & prjName & " - Projekt Dokumentation Schablone.mmap")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmTopicShapeOneSide, MmFloatingTopicShape.mmFloatingTopicEllipse)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconFolder)

        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Bitte um Rat")
        Topic.CreateHyperlink(prjRef & " - " & prjName & " - Projekt Dokumentation Schablone.mmap")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmTopicShapeOneSide, MmFloatingTopicShape.mmFloatingTopicEllipse)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconFolder)

        Topic = Topic.ParentTopic
        ' Kommunikationsplan links to a third template, "Projekt Kommunikation Schablone.mmap".
        ' DP5's inputs use the same template again.
        Topic = Topic.AddSubTopic("Kommunikationsplan")
        Call Connect.addControlStrip(Topic)
        Topic.CreateHyperlink(prjRef & " - " & prjName & " - Projekt Kommunikation Schablone.mmap")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmTopicShapeOneSide, MmFloatingTopicShape.mmFloatingTopicEllipse)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconFolder)

        Topic = Topic.ParentTopic
        ' This is an item at level 4 under Eingänge, without a link. It is the fifth and last DP4
        ' input.
        Topic = Topic.AddSubTopic("Informationen aus" & vbCrLf & "Externe Quellen") ' Phasen Input topic
        Topic.Shape.SetTypes(MmStandardTopicShape.mmTopicShapeOneSide, MmFloatingTopicShape.mmFloatingTopicEllipse)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconRightGreenPointingArrow)

        Topic = Topic.ParentTopic
        Topic = Topic.ParentTopic
        ' The two climbs reach DP4, whose second and last group is Ausgänge, as with DP3.
        Topic = Topic.AddSubTopic("Ausgänge") ' Phasen Output topic
        Topic.Shape.SetTypes(MmStandardTopicShape.mmTopicShapeParallelogram, MmFloatingTopicShape.mmFloatingTopicEllipse)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconOutgoingMail)

        Topic = Topic.AddSubTopic("Corporate oder Programm" & vbCrLf & "Management Berichte")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmTopicShapeOneSide, MmFloatingTopicShape.mmFloatingTopicEllipse)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconRightGreenPointingArrow)

        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Lenkungsauschuss" & vbCrLf & "Leitlinien")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmTopicShapeOneSide, MmFloatingTopicShape.mmFloatingTopicEllipse)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconRightGreenPointingArrow)

        Topic = Topic.ParentTopic
        ' Among DP4's outputs, only this one and the open-items entry carry a link. The other
        ' three are plain green-arrow items.
        Topic = Topic.AddSubTopic("Ausnahmeplan anfordern")
        Topic.CreateHyperlink(prjRef & " - " & prjName & " - Projekt Dokumentation Schablone.mmap")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmTopicShapeOneSide, MmFloatingTopicShape.mmFloatingTopicEllipse)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconFolder)

        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Auslöser für" & vbCrLf & "verfrüht Projektabschlusses")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmTopicShapeOneSide, MmFloatingTopicShape.mmFloatingTopicEllipse)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconRightGreenPointingArrow)

        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Neuer offener Punkt")
        ' The open-items list links into "\Quality File\" instead of "\Project File\". Both
        ' branches set Absolute.
        If wordFlag = True Then
            Topic.CreateHyperlink("\Quality File\" & prjRef & " - " & prjName & " - Liste der offenen Punkte.doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Quality File\" & prjRef & " - " & prjName & " - Liste der offenen Punkte.xls")
            Topic.Hyperlink.Absolute = True
        End If

        Topic.Shape.SetTypes(MmStandardTopicShape.mmTopicShapeOneSide, MmFloatingTopicShape.mmFloatingTopicEllipse)
        ' The open-items entry gets no addControlStrip, unlike Risikoprotokoll, which also
        ' switches between .doc and .xls.
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconFolder)

        Topic = Topic.ParentTopic
        Topic = Topic.ParentTopic
        ' These two climbs go from the open-items entry through Ausgänge to DP4, which is
        ' collapsed like DP1 to DP3.
        Topic.Collapsed = True

        Topic = Topic.ParentTopic
        ' Like DP1 and DP2, DP5 gets Eingänge, Zulassungen and Ausgänge groups.
        Topic = Topic.AddSubTopic("Projektabschliss bestätigen")
        ' The climb just before this reached the section again, so DP5 is its fifth child.
        Call Connect.addControlStrip(Topic)
        Topic.FillColor.SetARGB(81, 246, 212, 203)
        Topic.Shape.SetTypes(MmStandardTopicShape.mmTopicShapeBevelRectangle, MmFloatingTopicShape.mmFloatingTopicEllipse)
        Topic.TextLabels.AddTextLabel("Lenken: DP5", True)

        Topic = Topic.AddSubTopic("Eingänge")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmTopicShapeParallelogram, MmFloatingTopicShape.mmFloatingTopicEllipse)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconIncomingMail)

        ' DP5's first input repeats the Projektvorbereitungsphasenplan path built under DP2 and
        ' DP3, with the same Absolute split.
        Topic = Topic.AddSubTopic("Projektvorbereitungsphasenplan")
        If wordFlag = True Then
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - Projektvorbereitungsphasenplan.doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - Projektvorbereitungsphasenplan.mmap")
        End If

        Topic.Shape.SetTypes(MmStandardTopicShape.mmTopicShapeOneSide, MmFloatingTopicShape.mmFloatingTopicEllipse)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconClipboard)
        Call Connect.addControlStrip(Topic)

        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Kommunikationsplan")
        ' As with DP4's Kommunikationsplan, the control strip comes before the link to the
        ' communication template.
        Call Connect.addControlStrip(Topic)
        Topic.CreateHyperlink(prjRef & " - " & prjName & " - Projekt Kommunikation Schablone.mmap")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmTopicShapeOneSide, MmFloatingTopicShape.mmFloatingTopicEllipse)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconFolder)

        Topic = Topic.ParentTopic
        ' The three inputs after Kommunikationsplan are plain items: a green arrow, no link and no
        ' control strip.
        Topic = Topic.AddSubTopic("Akzeptanz seitens " & vbCrLf & "Nutzer und Wartung")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmTopicShapeOneSide, MmFloatingTopicShape.mmFloatingTopicEllipse)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconRightGreenPointingArrow)

        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Kunde Akzeptanz")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmTopicShapeOneSide, MmFloatingTopicShape.mmFloatingTopicEllipse)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconRightGreenPointingArrow)

        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Projektabschlusses" & vbCrLf & "Empfehlung")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmTopicShapeOneSide, MmFloatingTopicShape.mmFloatingTopicEllipse)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconRightGreenPointingArrow)

        Topic = Topic.ParentTopic
        Topic = Topic.ParentTopic
        ' The two climbs from the last input reach DP5, so Zulassungen becomes its second group.
        Topic = Topic.AddSubTopic("Zulassungen")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmTopicShapeParallelogram, MmFloatingTopicShape.mmFloatingTopicEllipse)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconTriangleRed)

        ' Projektabschlussbericht is the first of four approval items, all linked to the
        ' documentation template. Here addControlStrip comes last, while the three items after it
        ' call it first.
        Topic = Topic.AddSubTopic("Projektabschlussbericht")
        Topic.CreateHyperlink(prjRef & " - " & prjName & " - Projekt Dokumentation Schablone.mmap")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmTopicShapeOneSide, MmFloatingTopicShape.mmFloatingTopicEllipse)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconFolder)
        Call Connect.addControlStrip(Topic)

        Topic = Topic.ParentTopic
        ' The text ends "Empfehlung " with a trailing space before vbCrLf, which is kept in the
        ' topic text.
        Topic = Topic.AddSubTopic("Bericht zur Empfehlung " & vbCrLf & "der Folgeaktivitäten")
        Call Connect.addControlStrip(Topic)
        Topic.CreateHyperlink(prjRef & " - " & prjName & " - Projekt Dokumentation Schablone.mmap")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmTopicShapeOneSide, MmFloatingTopicShape.mmFloatingTopicEllipse)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconFolder)

        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Projektrevsionsplan")
        Call Connect.addControlStrip(Topic)
        Topic.CreateHyperlink(prjRef & " - " & prjName & " - Projekt Dokumentation Schablone.mmap")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmTopicShapeOneSide, MmFloatingTopicShape.mmFloatingTopicEllipse)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconFolder)

        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Erfahrungsbericht")
        Call Connect.addControlStrip(Topic)
        Topic.CreateHyperlink(prjRef & " - " & prjName & " - Projekt Dokumentation Schablone.mmap")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmTopicShapeOneSide, MmFloatingTopicShape.mmFloatingTopicEllipse)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconFolder)

        Topic = Topic.ParentTopic
        Topic = Topic.ParentTopic
        ' The two climbs from Erfahrungsbericht reach DP5 for its third group.
        Topic = Topic.AddSubTopic("Ausgänge")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmTopicShapeParallelogram, MmFloatingTopicShape.mmFloatingTopicEllipse)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconOutgoingMail)

        ' This is the only DP5 output, without a link or control strip.
        Topic = Topic.AddSubTopic("Projektabschlusses Benachrichtigung")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmTopicShapeOneSide, MmFloatingTopicShape.mmFloatingTopicEllipse)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconRightGreenPointingArrow)

        Topic = Topic.ParentTopic
        Topic = Topic.ParentTopic
        ' The climbs from this single output go to Ausgänge and then to DP5, the last of the five
        ' decision points to be collapsed.
        Topic.Collapsed = True

        ' Climbs from DP5 to "Lenken eines Projekts" and then to the entry topic, which closes the
        ' first AddSubTopic of the method.
        Topic = Topic.ParentTopic
        Topic = Topic.ParentTopic

    End Sub


End Class
End Namespace
