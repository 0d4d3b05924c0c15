' Builds a fixed branch of topics in a MindManager map for controlling phase transitions, and
' hangs it under whatever topic the shared Topic field references when Create_SB_Topics is called.
' The method uses that single field as a cursor. Each AddSubTopic moves it down onto the new
' child, and each ParentTopic moves it back up one level. The calls are balanced, so the cursor
' ends where it started. Under one top topic it adds six step topics, each with triangle-shaped
' group topics and rounded-rectangle leaf topics that link to project documents named from prjRef
' and prjName. The wordFlag field chooses between Word documents and map or spreadsheet files for
' most of those links, and Connect.addControlStrip is called on many of the created topics.
Imports System.Math

Imports System.Runtime.InteropServices.Marshal

Imports Mindjet.MindManager.Interop
Imports System.IO

Namespace DALVETO
Partial Public Class frmProjectControl
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Depth below is counted from the topic Topic references on entry, which is depth 0. The top
    ''' topic is depth 1, each step topic depth 2, each Eingänge, Aktualisieren or Ausgänge group
    ''' depth 3, and each document leaf depth 4. Every AddSubTopic adds one level and every
    ''' ParentTopic removes one. When editing, each added or removed child needs its matching
    ''' ParentTopic, or every later branch lands under the wrong parent. The method reads prjRef,
    ''' prjName and wordFlag but sets none of them.
    ''' </summary>
    Private Sub Create_SB_Topics()
        ' Depth 1: the top topic of the branch. Topic now references it, so the step topics below
        ' become its children. The vbNewLine splits the title over two lines in the map.
        Topic = Topic.AddSubTopic("Steuern der" & vbNewLine & "Phasenübergänge")
        Connect.addControlStrip(Topic)
        ' SetARGB takes alpha first. 255 makes the top topic's fill fully opaque, while each step
        ' topic below uses alpha 81 of 255 with the colour 246, 212, 203, giving a lighter, partly
        ' transparent fill.
        Topic.FillColor.SetARGB(255, 239, 65, 56)
        ' Across this method only the first argument varies between topic kinds. Fish is used for
        ' the top topic, circle for the six step topics, triangle for the group topics and rounded
        ' rectangle for the document leaves. The floating and callout shapes are the same
        ' rectangle values everywhere.
        Topic.Shape.SetTypes(MmStandardTopicShape.mmFishShape, MmFloatingTopicShape.mmRectangleShape, MmCalloutTopicShape.mmRectangleCallout)
        ' Each step topic below gets its own text label, ending in SB1 through SB6, while this top
        ' topic carries the bare SB code.
        Topic.TextLabels.AddTextLabel("Steuern der Phasenübergänge: SB", True)

        ' Depth 2: the first step topic. It stays expanded while its groups are built and is
        ' collapsed only after its last group is finished.
        Topic = Topic.AddSubTopic("Phase planen")
        Connect.addControlStrip(Topic)
        ' Same partly transparent fill that every later step topic repeats; only the top topic
        ' uses the opaque colour.
        Topic.FillColor.SetARGB(81, 246, 212, 203)
        Topic.Shape.SetTypes(MmStandardTopicShape.mmCircleShape, MmFloatingTopicShape.mmRectangleShape, MmCalloutTopicShape.mmRectangleCallout)
        Topic.TextLabels.AddTextLabel("Steuern der Phasenübergänge: SB1", True)

        ' Depth 3: the Eingänge group. Group topics in every step share the triangle shape and get
        ' one icon per kind: leave-behind here, refresh for Aktualisieren and enter for Ausgänge.
        Topic = Topic.AddSubTopic("Eingänge")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmTriangleShape, MmFloatingTopicShape.mmRectangleShape, MmCalloutTopicShape.mmRectangleCallout)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconLeaveBehind, True)

        ' Depth 4: a leaf with neither hyperlink nor control strip. The ParentTopic call right
        ' after it returns the cursor to Eingänge, so the next leaf becomes its sibling rather
        ' than its child.
        Topic = Topic.AddSubTopic("Benachrichtigung Phasenende")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmRoundedRectangleShape, MmFloatingTopicShape.mmRectangleShape, MmCalloutTopicShape.mmRectangleCallout)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconTeam, True)

        Topic = Topic.ParentTopic

        ' Template-map leaves like this one are linked without a folder prefix and without a
        ' wordFlag branch, so their target is the same whichever document format is chosen.
        Topic = Topic.AddSubTopic("Phasenplan")
        Connect.addControlStrip(Topic)
        ' Example: with prjRef = "P1" and prjName = "Alpha", the link target is "P1 - Alpha -
        ' Projekt Dokumentation Schablone.mmap".
        Topic.CreateHyperlink(prjRef & " - " & prjName & " - Projekt Dokumentation Schablone.mmap")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmRoundedRectangleShape, MmFloatingTopicShape.mmRectangleShape, MmCalloutTopicShape.mmRectangleCallout)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconHyperlink, True)

        Topic = Topic.ParentTopic

        ' Document leaves from here on follow one order: create the child, link it, set its shape,
        ' add an icon, call Connect.addControlStrip, then climb back to the group with
        ' ParentTopic.
        Topic = Topic.AddSubTopic("Projektvorbereitungsphasenplan")
        ' wordFlag switches the link to a Word file in the Project File folder. With prjRef = "P1"
        ' and prjName = "Alpha", the target is "\Project File\P1 - Alpha -
        ' Projektvorbereitungsphasenplan.doc".
        If wordFlag Then
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - Projektvorbereitungsphasenplan.doc")
            ' Absolute is set on the link CreateHyperlink has just made. For map targets the else
            ' branch leaves this property untouched, while the spreadsheet-based leaves further
            ' down set it in both branches.
            Topic.Hyperlink.Absolute = True
        Else
            ' Without wordFlag the same folder and file name are kept and only the extension
            ' changes, pointing at a MindManager map instead of a Word document.
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - Projektvorbereitungsphasenplan.mmap")
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmRoundedRectangleShape, MmFloatingTopicShape.mmRectangleShape, MmCalloutTopicShape.mmRectangleCallout)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconHour, True)
        Connect.addControlStrip(Topic)
        Topic = Topic.ParentTopic

        Topic = Topic.AddSubTopic("Projektplan")
        If wordFlag Then
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - Projektplan.doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - Projektplan.mmap")
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmRoundedRectangleShape, MmFloatingTopicShape.mmRectangleShape, MmCalloutTopicShape.mmRectangleCallout)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconHour, True)
        Connect.addControlStrip(Topic)
        Topic = Topic.ParentTopic

        ' This leaf, and each Risikoprotokoll and Qualitätsprotokoll leaf, switches between .doc
        ' and .xls rather than .mmap, and sets Absolute whichever branch runs.
        Topic = Topic.AddSubTopic("Liste der offenen Punkte")
        If wordFlag Then
            Topic.CreateHyperlink("\Quality File\" & prjRef & " - " & prjName & " - Liste der offenen Punkte.doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Quality File\" & prjRef & " - " & prjName & " - Liste der offenen Punkte.xls")
            Topic.Hyperlink.Absolute = True
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmRoundedRectangleShape, MmFloatingTopicShape.mmRectangleShape, MmCalloutTopicShape.mmRectangleCallout)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconHour, True)
        Connect.addControlStrip(Topic)
        Topic = Topic.ParentTopic

        Topic = Topic.AddSubTopic("Risikoprotokoll")
        If wordFlag Then
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - Risikoprotokoll.doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - Risikoprotokoll.xls")
            Topic.Hyperlink.Absolute = True
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmRoundedRectangleShape, MmFloatingTopicShape.mmRectangleShape, MmCalloutTopicShape.mmRectangleCallout)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconHyperlink, True)
        Connect.addControlStrip(Topic)
        Topic = Topic.ParentTopic
        ' Two climbs: the first from the Risikoprotokoll leaf at depth 4 to Eingänge at depth 3,
        ' the second from Eingänge to the step topic at depth 2. The next AddSubTopic therefore
        ' creates a sibling group of Eingänge.
        Topic = Topic.ParentTopic

        ' Depth 3: the Aktualisieren group of the first step, holding the documents this step
        ' updates.
        Topic = Topic.AddSubTopic("Aktualisieren")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmTriangleShape, MmFloatingTopicShape.mmRectangleShape, MmCalloutTopicShape.mmRectangleCallout)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconRefresh, True)

        ' Quality documents are linked under the Quality File folder, while project documents such
        ' as the Risikoprotokoll leaf below are linked under Project File.
        Topic = Topic.AddSubTopic("Qualitätsprotokoll")
        If wordFlag Then
            Topic.CreateHyperlink("\Quality File\\" & prjRef & " - " & prjName & " - Qualitätsprotokoll.doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Quality File\\" & prjRef & " - " & prjName & " - Qualitätsprotokoll.xls")
            Topic.Hyperlink.Absolute = True
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmRoundedRectangleShape, MmFloatingTopicShape.mmRectangleShape, MmCalloutTopicShape.mmRectangleCallout)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconHour, True)
        Connect.addControlStrip(Topic)
        Topic = Topic.ParentTopic

        Topic = Topic.AddSubTopic("Risikoprotokoll")
        If wordFlag Then
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - Risikoprotokoll.doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - Risikoprotokoll.xls")
            Topic.Hyperlink.Absolute = True
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmRoundedRectangleShape, MmFloatingTopicShape.mmRectangleShape, MmCalloutTopicShape.mmRectangleCallout)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconHyperlink, True)
        Topic = Topic.ParentTopic

        ' The vbNewLine splits this leaf's title over two lines, as with the top topic.
        Topic = Topic.AddSubTopic("Projekt Management" & vbNewLine & "TeamStruktur")
        ' Example: with prjRef = "P1" and prjName = "Alpha", the target is "\P1 - Alpha - Projekt
        ' Organisationsstruktur Schablone.mmap".
        Topic.CreateHyperlink("\" & prjRef & " - " & prjName & " - Projekt Organisationsstruktur Schablone.mmap")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmRoundedRectangleShape, MmFloatingTopicShape.mmRectangleShape, MmCalloutTopicShape.mmRectangleCallout)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconHyperlink, True)
        Topic = Topic.ParentTopic
        ' Back to depth 2, so Ausgänge becomes the third group of the first step.
        Topic = Topic.ParentTopic

        ' Depth 3: the Ausgänge group. Only the first, fifth and sixth steps get one; the second,
        ' third and fourth steps end after their Aktualisieren group.
        Topic = Topic.AddSubTopic("Ausgänge")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmTriangleShape, MmFloatingTopicShape.mmRectangleShape, MmCalloutTopicShape.mmRectangleCallout)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconEnter, True)

        Topic = Topic.AddSubTopic("Nächster Phasenplan")
        Topic.CreateHyperlink(prjRef & " - " & prjName & " - Projekt Dokumentation Schablone.mmap")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmRoundedRectangleShape, MmFloatingTopicShape.mmRectangleShape, MmCalloutTopicShape.mmRectangleCallout)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconTeam, True)
        Topic = Topic.ParentTopic
        ' Climbs from Ausgänge back to the first step topic so it can be collapsed.
        Topic = Topic.ParentTopic
        ' Collapsing happens only after all of the step's groups and leaves exist, so the finished
        ' step appears folded in the map.
        Topic.Collapsed = True
        ' Back to depth 1, the top topic, so the next step topic is added as a sibling of the
        ' first.
        Topic = Topic.ParentTopic

        ' Depth 2: the second step topic, set up like the first with a control strip, the alpha-81
        ' fill, a circle shape and its own label.
        Topic = Topic.AddSubTopic("Projektplan aktualisieren")
        Connect.addControlStrip(Topic)
        Topic.FillColor.SetARGB(81, 246, 212, 203)
        Topic.Shape.SetTypes(MmStandardTopicShape.mmCircleShape, MmFloatingTopicShape.mmRectangleShape, MmCalloutTopicShape.mmRectangleCallout)
        Topic.TextLabels.AddTextLabel("Steuern der Phasenübergänge: SB2", True)

        ' Depth 3: this step's Eingänge group, holding two template leaves and no document leaves.
        Topic = Topic.AddSubTopic("Eingänge")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmTriangleShape, MmFloatingTopicShape.mmRectangleShape, MmCalloutTopicShape.mmRectangleCallout)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconLeaveBehind, True)

        ' Example: with prjRef = "P1" and prjName = "Alpha", this leaf links to "P1 - Alpha -
        ' Projekt Dokumentation Schablone.mmap", the same target as the other template leaves that
        ' have no folder prefix.
        Topic = Topic.AddSubTopic("Aktuelle Phasenplan")
        Topic.CreateHyperlink(prjRef & " - " & prjName & " - Projekt Dokumentation Schablone.mmap")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmRoundedRectangleShape, MmFloatingTopicShape.mmRectangleShape, MmCalloutTopicShape.mmRectangleCallout)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconHyperlink, True)
        Topic = Topic.ParentTopic

        Topic = Topic.AddSubTopic("Nächster Phasenplan" & vbNewLine & "or Ausnahmeplan")
        Topic.CreateHyperlink(prjRef & " - " & prjName & " - Projekt Dokumentation Schablone.mmap")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmRoundedRectangleShape, MmFloatingTopicShape.mmRectangleShape, MmCalloutTopicShape.mmRectangleCallout)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconHyperlink, True)
        Topic = Topic.ParentTopic
        ' From Eingänge back to the second step, so Aktualisieren is added as its second group.
        Topic = Topic.ParentTopic

        ' Depth 3: the second step's Aktualisieren group, with five document leaves.
        Topic = Topic.AddSubTopic("Aktualisieren")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmTriangleShape, MmFloatingTopicShape.mmRectangleShape, MmCalloutTopicShape.mmRectangleCallout)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconRefresh, True)

        Topic = Topic.AddSubTopic("Projektlösungsansatz")
        If wordFlag Then
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - Projektlösungsansatz.doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - Projektlösungsansatz.mmap")
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmRoundedRectangleShape, MmFloatingTopicShape.mmRectangleShape, MmCalloutTopicShape.mmRectangleCallout)
        Connect.addControlStrip(Topic)
        Topic = Topic.ParentTopic

        Topic = Topic.AddSubTopic("Liste der offenen Punkte")
        If wordFlag Then
            Topic.CreateHyperlink("\Quality File\\" & prjRef & " - " & prjName & " - Liste der offenen Punkte.doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Quality File\\" & prjRef & " - " & prjName & " - Liste der offenen Punkte.xls")
            Topic.Hyperlink.Absolute = True
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmRoundedRectangleShape, MmFloatingTopicShape.mmRectangleShape, MmCalloutTopicShape.mmRectangleCallout)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconHour, True)
        Connect.addControlStrip(Topic)
        Topic = Topic.ParentTopic

        Topic = Topic.AddSubTopic("Projektqualitätsplan")
        If wordFlag Then
            Topic.CreateHyperlink("\Quality File\\" & prjRef & " - " & prjName & " - Projektqualitätsplan.doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Quality File\\" & prjRef & " - " & prjName & " - Projektqualitätsplan.mmap")
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmRoundedRectangleShape, MmFloatingTopicShape.mmRectangleShape, MmCalloutTopicShape.mmRectangleCallout)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconHour, True)
        Connect.addControlStrip(Topic)
        Topic = Topic.ParentTopic

        Topic = Topic.AddSubTopic("Projektplan")
        If wordFlag Then
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - Projektplan.doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - Projektplan.mmap")
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmRoundedRectangleShape, MmFloatingTopicShape.mmRectangleShape, MmCalloutTopicShape.mmRectangleCallout)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconHour, True)
        Connect.addControlStrip(Topic)
        Topic = Topic.ParentTopic

        Topic = Topic.AddSubTopic("Risikoprotokoll")
        If wordFlag Then
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - Risikoprotokoll.doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - Risikoprotokoll.xls")
            Topic.Hyperlink.Absolute = True
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmRoundedRectangleShape, MmFloatingTopicShape.mmRectangleShape, MmCalloutTopicShape.mmRectangleCallout)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconHyperlink, True)
        Connect.addControlStrip(Topic)
        Topic = Topic.ParentTopic
        ' Leaf to group, then group to step. The second step has no Ausgänge group, so it is
        ' collapsed straight after Aktualisieren.
        Topic = Topic.ParentTopic
        Topic.Collapsed = True
        ' Depth 1 again, ready for the third step topic.
        Topic = Topic.ParentTopic

        ' Depth 2: the third step topic. Its Eingänge group holds a single leaf before the cursor
        ' returns to the step.
        Topic = Topic.AddSubTopic("Business Case aktualisieren")
        Connect.addControlStrip(Topic)
        Topic.FillColor.SetARGB(81, 246, 212, 203)
        Topic.Shape.SetTypes(MmStandardTopicShape.mmCircleShape, MmFloatingTopicShape.mmRectangleShape, MmCalloutTopicShape.mmRectangleCallout)
        Topic.TextLabels.AddTextLabel("Steuern der Phasenübergänge: SB3", True)

        Topic = Topic.AddSubTopic("Eingänge")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmTriangleShape, MmFloatingTopicShape.mmRectangleShape, MmCalloutTopicShape.mmRectangleCallout)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconLeaveBehind, True)

        Topic = Topic.AddSubTopic("Projektplan")
        If wordFlag Then
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - Projektplan.doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - Projektplan.mmap")
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmRoundedRectangleShape, MmFloatingTopicShape.mmRectangleShape, MmCalloutTopicShape.mmRectangleCallout)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconHour, True)
        Connect.addControlStrip(Topic)
        Topic = Topic.ParentTopic
        ' Two climbs from the only Eingänge leaf: first to the group, then to the third step
        ' topic.
        Topic = Topic.ParentTopic

        Topic = Topic.AddSubTopic("Aktualisieren")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmTriangleShape, MmFloatingTopicShape.mmRectangleShape, MmCalloutTopicShape.mmRectangleCallout)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconRefresh, True)

        Topic = Topic.AddSubTopic("Liste der offenen Punkte")
        If wordFlag Then
            Topic.CreateHyperlink("\Quality File\\" & prjRef & " - " & prjName & " - Liste der offenen Punkte.doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Quality File\\" & prjRef & " - " & prjName & " - Liste der offenen Punkte.xls")
            Topic.Hyperlink.Absolute = True
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmRoundedRectangleShape, MmFloatingTopicShape.mmRectangleShape, MmCalloutTopicShape.mmRectangleCallout)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconHour, True)
        Connect.addControlStrip(Topic)
        Topic = Topic.ParentTopic

        Topic = Topic.AddSubTopic("Risikoprotokoll")
        If wordFlag Then
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - Risikoprotokoll.doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - Risikoprotokoll.xls")
            Topic.Hyperlink.Absolute = True
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmRoundedRectangleShape, MmFloatingTopicShape.mmRectangleShape, MmCalloutTopicShape.mmRectangleCallout)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconHyperlink, True)
        Connect.addControlStrip(Topic)
        Topic = Topic.ParentTopic

        ' Business Case switches between .doc and .mmap, so as with the other map targets its
        ' Absolute flag is set only in the Word branch.
        Topic = Topic.AddSubTopic("Business Case")
        If wordFlag Then
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - Business Case.doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - Business Case.mmap")
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmRoundedRectangleShape, MmFloatingTopicShape.mmRectangleShape, MmCalloutTopicShape.mmRectangleCallout)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconHour, True)
        Connect.addControlStrip(Topic)
        Topic = Topic.ParentTopic
        Topic = Topic.ParentTopic
        Topic.Collapsed = True
        ' Depth 1: the top topic, which becomes the parent of the fourth step.
        Topic = Topic.ParentTopic

        ' Depth 2: the fourth step topic, with Eingänge and Aktualisieren groups and no Ausgänge.
        Topic = Topic.AddSubTopic("Risikoprotokoll aktualisieren")
        Connect.addControlStrip(Topic)
        Topic.FillColor.SetARGB(81, 246, 212, 203)
        Topic.Shape.SetTypes(MmStandardTopicShape.mmCircleShape, MmFloatingTopicShape.mmRectangleShape, MmCalloutTopicShape.mmRectangleCallout)
        Topic.TextLabels.AddTextLabel("Steuern der Phasenübergänge: SB4", True)

        Topic = Topic.AddSubTopic("Eingänge")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmTriangleShape, MmFloatingTopicShape.mmRectangleShape, MmCalloutTopicShape.mmRectangleCallout)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconLeaveBehind, True)

        Topic = Topic.AddSubTopic("Business Case")
        If wordFlag Then
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - Business Case.doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - Business Case.mmap")
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmRoundedRectangleShape, MmFloatingTopicShape.mmRectangleShape, MmCalloutTopicShape.mmRectangleCallout)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconHour, True)
        Connect.addControlStrip(Topic)
        Topic = Topic.ParentTopic

        Topic = Topic.AddSubTopic("Projektplan")
        If wordFlag Then
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - Projektplan.doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - Projektplan.mmap")
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmRoundedRectangleShape, MmFloatingTopicShape.mmRectangleShape, MmCalloutTopicShape.mmRectangleCallout)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconHour, True)
        Connect.addControlStrip(Topic)
        Topic = Topic.ParentTopic

        ' A template leaf under Eingänge. The two ParentTopic calls after it leave the Eingänge
        ' group and return to the fourth step.
        Topic = Topic.AddSubTopic("Phasenplan" & vbNewLine & "or Ausnahmeplan")
        Topic.CreateHyperlink(prjRef & " - " & prjName & " - Projekt Dokumentation Schablone.mmap")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmRoundedRectangleShape, MmFloatingTopicShape.mmRectangleShape, MmCalloutTopicShape.mmRectangleCallout)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconHyperlink, True)
        Topic = Topic.ParentTopic
        ' The fourth step topic is the cursor again, so Aktualisieren becomes its second group.
        Topic = Topic.ParentTopic

        Topic = Topic.AddSubTopic("Aktualisieren")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmTriangleShape, MmFloatingTopicShape.mmRectangleShape, MmCalloutTopicShape.mmRectangleCallout)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconRefresh, True)

        Topic = Topic.AddSubTopic("Liste der offenen Punkte")
        If wordFlag Then
            Topic.CreateHyperlink("\Quality File\\" & prjRef & " - " & prjName & " - Liste der offenen Punkte.doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Quality File\\" & prjRef & " - " & prjName & " - Liste der offenen Punkte.xls")
            Topic.Hyperlink.Absolute = True
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmRoundedRectangleShape, MmFloatingTopicShape.mmRectangleShape, MmCalloutTopicShape.mmRectangleCallout)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconHour, True)
        Connect.addControlStrip(Topic)
        Topic = Topic.ParentTopic

        Topic = Topic.AddSubTopic("Risikoprotokoll")
        If wordFlag Then
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - Risikoprotokoll.doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - Risikoprotokoll.xls")
            Topic.Hyperlink.Absolute = True
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmRoundedRectangleShape, MmFloatingTopicShape.mmRectangleShape, MmCalloutTopicShape.mmRectangleCallout)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconHyperlink, True)
        Connect.addControlStrip(Topic)
        Topic = Topic.ParentTopic
        Topic = Topic.ParentTopic
        Topic.Collapsed = True
        ' The fourth step is collapsed and left, and the cursor is back on the top topic.
        Topic = Topic.ParentTopic

        ' Depth 2: the fifth step topic. Its Eingänge group gets five leaves, and its
        ' Aktualisieren and Ausgänge groups get three each.
        Topic = Topic.AddSubTopic("Über Phasenabschluss berichten")
        Connect.addControlStrip(Topic)
        Topic.FillColor.SetARGB(81, 246, 212, 203)
        Topic.Shape.SetTypes(MmStandardTopicShape.mmCircleShape, MmFloatingTopicShape.mmRectangleShape, MmCalloutTopicShape.mmRectangleCallout)
        Topic.TextLabels.AddTextLabel("Steuern der Phase: SB5", True)

        Topic = Topic.AddSubTopic("Eingänge")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmTriangleShape, MmFloatingTopicShape.mmRectangleShape, MmCalloutTopicShape.mmRectangleCallout)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconLeaveBehind, True)

        Topic = Topic.AddSubTopic("Aktuelle Phasenplan")
        Topic.CreateHyperlink(prjRef & " - " & prjName & " - Projekt Dokumentation Schablone.mmap")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmRoundedRectangleShape, MmFloatingTopicShape.mmRectangleShape, MmCalloutTopicShape.mmRectangleCallout)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconHyperlink, True)
        Topic = Topic.ParentTopic

        Topic = Topic.AddSubTopic("Business Case")
        If wordFlag Then
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - Business Case.doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - Business Case.mmap")
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmRoundedRectangleShape, MmFloatingTopicShape.mmRectangleShape, MmCalloutTopicShape.mmRectangleCallout)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconHour, True)
        Connect.addControlStrip(Topic)
        Topic = Topic.ParentTopic

        Topic = Topic.AddSubTopic("Liste der offenen Punkte")
        If wordFlag Then
            Topic.CreateHyperlink("\Quality File\\" & prjRef & " - " & prjName & " - Liste der offenen Punkte.doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Quality File\\" & prjRef & " - " & prjName & " - Liste der offenen Punkte.xls")
            Topic.Hyperlink.Absolute = True
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmRoundedRectangleShape, MmFloatingTopicShape.mmRectangleShape, MmCalloutTopicShape.mmRectangleCallout)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconHour, True)
        Connect.addControlStrip(Topic)
        Topic = Topic.ParentTopic

        Topic = Topic.AddSubTopic("Risikoprotokoll")
        If wordFlag Then
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - Risikoprotokoll.doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - Risikoprotokoll.xls")
            Topic.Hyperlink.Absolute = True
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmRoundedRectangleShape, MmFloatingTopicShape.mmRectangleShape, MmCalloutTopicShape.mmRectangleCallout)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconHyperlink, True)
        Connect.addControlStrip(Topic)
        Topic = Topic.ParentTopic

        Topic = Topic.AddSubTopic("Qualitätsprotokoll")
        If wordFlag Then
            Topic.CreateHyperlink("\Quality File\\" & prjRef & " - " & prjName & " - Qualitätsprotokoll.doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Quality File\\" & prjRef & " - " & prjName & " - Qualitätsprotokoll.xls")
            Topic.Hyperlink.Absolute = True
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmRoundedRectangleShape, MmFloatingTopicShape.mmRectangleShape, MmCalloutTopicShape.mmRectangleCallout)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconHour, True)
        Connect.addControlStrip(Topic)
        Topic = Topic.ParentTopic
        Topic = Topic.ParentTopic

        Topic = Topic.AddSubTopic("Aktualisieren")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmTriangleShape, MmFloatingTopicShape.mmRectangleShape, MmCalloutTopicShape.mmRectangleCallout)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconRefresh, True)

        ' Here Connect.addControlStrip is called before the link is created, whereas document
        ' leaves call it last; this method uses both orders.
        Topic = Topic.AddSubTopic("Kommunikationsplan")
        Connect.addControlStrip(Topic)
        Topic.CreateHyperlink("\" & prjRef & " - " & prjName & " - Projekt Kommunikation Schablone.mmap")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmRoundedRectangleShape, MmFloatingTopicShape.mmRectangleShape, MmCalloutTopicShape.mmRectangleCallout)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconHyperlink, True)
        Topic = Topic.ParentTopic

        Topic = Topic.AddSubTopic("Erfahrungsbericht")
        Connect.addControlStrip(Topic)
        Topic.CreateHyperlink(prjRef & " - " & prjName & " - Projekt Dokumentation Schablone.mmap")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmRoundedRectangleShape, MmFloatingTopicShape.mmRectangleShape, MmCalloutTopicShape.mmRectangleCallout)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconHyperlink, True)
        Topic = Topic.ParentTopic

        ' This leaf links to the same template map as Erfahrungsbericht above, but it shows two
        ' icons.
        Topic = Topic.AddSubTopic("Produktstatusauskunft")
        Connect.addControlStrip(Topic)
        Topic.CreateHyperlink(prjRef & " - " & prjName & " - Projekt Dokumentation Schablone.mmap")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmRoundedRectangleShape, MmFloatingTopicShape.mmRectangleShape, MmCalloutTopicShape.mmRectangleCallout)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconHour, True)
        ' A second stock icon on the same topic, so this leaf carries both the hour and the
        ' hyperlink icons.
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconHyperlink, True)
        Topic = Topic.ParentTopic
        ' Leaves Aktualisieren for the fifth step, so Ausgänge becomes its third group.
        Topic = Topic.ParentTopic

        Topic = Topic.AddSubTopic("Ausgänge")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmTriangleShape, MmFloatingTopicShape.mmRectangleShape, MmCalloutTopicShape.mmRectangleCallout)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconEnter, True)

        Topic = Topic.AddSubTopic("Nächster Phasenplan" & vbNewLine & "or Ausnahmeplan")
        Topic.CreateHyperlink(prjRef & " - " & prjName & " - Projekt Dokumentation Schablone.mmap")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmRoundedRectangleShape, MmFloatingTopicShape.mmRectangleShape, MmCalloutTopicShape.mmRectangleCallout)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconTeam, True)
        Topic = Topic.ParentTopic

        ' This leaf sets only its two-line title, shape and team icon; it gets no hyperlink and no
        ' control strip.
        Topic = Topic.AddSubTopic("Anfordern für" & vbNewLine & "Genehmigung für beginnen")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmRoundedRectangleShape, MmFloatingTopicShape.mmRectangleShape, MmCalloutTopicShape.mmRectangleCallout)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconTeam, True)
        Topic = Topic.ParentTopic

        Topic = Topic.AddSubTopic("Phasenabschlussbericht")
        Connect.addControlStrip(Topic)
        Topic.CreateHyperlink(prjRef & " - " & prjName & " - Projekt Dokumentation Schablone.mmap")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmRoundedRectangleShape, MmFloatingTopicShape.mmRectangleShape, MmCalloutTopicShape.mmRectangleCallout)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconHyperlink, True)

        ' The cursor stays on Phasenabschlussbericht until here. This climb and the next return it
        ' through Ausgänge to the fifth step, which is then collapsed before the final climb to
        ' the top topic.
        Topic = Topic.ParentTopic
        Topic = Topic.ParentTopic
        Topic.Collapsed = True
        Topic = Topic.ParentTopic

        ' Depth 2: the sixth and last step topic. Its Eingänge group has seven leaves, more than
        ' any other group in the branch.
        Topic = Topic.AddSubTopic("Ausnahmeplan herstellen")
        Connect.addControlStrip(Topic)
        Topic.FillColor.SetARGB(81, 246, 212, 203)
        Topic.Shape.SetTypes(MmStandardTopicShape.mmCircleShape, MmFloatingTopicShape.mmRectangleShape, MmCalloutTopicShape.mmRectangleCallout)
        Topic.TextLabels.AddTextLabel("Steuern der Phase: SB6", True)

        Topic = Topic.AddSubTopic("Eingänge")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmTriangleShape, MmFloatingTopicShape.mmRectangleShape, MmCalloutTopicShape.mmRectangleCallout)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconLeaveBehind, True)

        Topic = Topic.AddSubTopic("Aktuelle Phasenplan")
        Topic.CreateHyperlink(prjRef & " - " & prjName & " - Projekt Dokumentation Schablone.mmap")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmRoundedRectangleShape, MmFloatingTopicShape.mmRectangleShape, MmCalloutTopicShape.mmRectangleCallout)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconHyperlink, True)
        Topic = Topic.ParentTopic

        ' Ausnahmeplan appears here under Eingänge and again under Ausgänge. Each is a separate
        ' topic linking to the same template map.
        Topic = Topic.AddSubTopic("Ausnahmeplan")
        Connect.addControlStrip(Topic)
        Topic.CreateHyperlink(prjRef & " - " & prjName & " - Projekt Dokumentation Schablone.mmap")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmRoundedRectangleShape, MmFloatingTopicShape.mmRectangleShape, MmCalloutTopicShape.mmRectangleCallout)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconHyperlink, True)
        Topic = Topic.ParentTopic

        Topic = Topic.AddSubTopic("Liste der offenen Punkte")
        If wordFlag Then
            Topic.CreateHyperlink("\Quality File\\" & prjRef & " - " & prjName & " - Liste der offenen Punkte.doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Quality File\\" & prjRef & " - " & prjName & " - Liste der offenen Punkte.xls")
            Topic.Hyperlink.Absolute = True
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmRoundedRectangleShape, MmFloatingTopicShape.mmRectangleShape, MmCalloutTopicShape.mmRectangleCallout)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconHour, True)
        Connect.addControlStrip(Topic)
        Topic = Topic.ParentTopic

        Topic = Topic.AddSubTopic("Risikoprotokoll")
        If wordFlag Then
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - Risikoprotokoll.doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - Risikoprotokoll.xls")
            Topic.Hyperlink.Absolute = True
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmRoundedRectangleShape, MmFloatingTopicShape.mmRectangleShape, MmCalloutTopicShape.mmRectangleCallout)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconHyperlink, True)
        Connect.addControlStrip(Topic)
        Topic = Topic.ParentTopic

        Topic = Topic.AddSubTopic("Projektplan")
        If wordFlag Then
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - Projektplan.doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - Projektplan.mmap")
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmRoundedRectangleShape, MmFloatingTopicShape.mmRectangleShape, MmCalloutTopicShape.mmRectangleCallout)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconHour, True)
        Connect.addControlStrip(Topic)
        Topic = Topic.ParentTopic

        Topic = Topic.AddSubTopic("Projektvorbereitungsphasenplan")
        If wordFlag Then
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - Projektvorbereitungsphasenplan.doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - Projektvorbereitungsphasenplan.mmap")
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmRoundedRectangleShape, MmFloatingTopicShape.mmRectangleShape, MmCalloutTopicShape.mmRectangleCallout)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconHour, True)
        Connect.addControlStrip(Topic)
        Topic = Topic.ParentTopic

        ' A leaf without a hyperlink. The two climbs after it end the Eingänge group and return to
        ' the sixth step.
        Topic = Topic.AddSubTopic("Ausnahmeplan anfordern")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmRoundedRectangleShape, MmFloatingTopicShape.mmRectangleShape, MmCalloutTopicShape.mmRectangleCallout)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconTeam, True)
        Topic = Topic.ParentTopic
        Topic = Topic.ParentTopic

        Topic = Topic.AddSubTopic("Aktualisieren")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmTriangleShape, MmFloatingTopicShape.mmRectangleShape, MmCalloutTopicShape.mmRectangleCallout)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconRefresh, True)

        Topic = Topic.AddSubTopic("Qualitätsprotokoll")
        If wordFlag Then
            Topic.CreateHyperlink("\Quality File\\" & prjRef & " - " & prjName & " - Qualitätsprotokoll.doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Quality File\\" & prjRef & " - " & prjName & " - Qualitätsprotokoll.xls")
            Topic.Hyperlink.Absolute = True
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmRoundedRectangleShape, MmFloatingTopicShape.mmRectangleShape, MmCalloutTopicShape.mmRectangleCallout)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconHour, True)
        Connect.addControlStrip(Topic)
        Topic = Topic.ParentTopic

        ' Same two-line title and organisation template link as the leaf under the first step's
        ' Aktualisieren group.
        Topic = Topic.AddSubTopic("Projekt Management" & vbNewLine & "TeamStruktur")
        Topic.CreateHyperlink("\" & prjRef & " - " & prjName & " - Projekt Organisationsstruktur Schablone.mmap")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmRoundedRectangleShape, MmFloatingTopicShape.mmRectangleShape, MmCalloutTopicShape.mmRectangleCallout)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconHyperlink, True)
        Topic = Topic.ParentTopic
        Topic = Topic.ParentTopic

        Topic = Topic.AddSubTopic("Ausgänge")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmTriangleShape, MmFloatingTopicShape.mmRectangleShape, MmCalloutTopicShape.mmRectangleCallout)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconEnter, True)

        ' The only leaf of the last Ausgänge group, linked to the documentation template like the
        ' Eingänge leaf of the same name.
        Topic = Topic.AddSubTopic("Ausnahmeplan")
        Connect.addControlStrip(Topic)
        Topic.CreateHyperlink(prjRef & " - " & prjName & " - Projekt Dokumentation Schablone.mmap")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmRoundedRectangleShape, MmFloatingTopicShape.mmRectangleShape, MmCalloutTopicShape.mmRectangleCallout)
        Topic.Icons.AddStockIcon(MmStockIcon.mmIconTeam, True)
        Topic = Topic.ParentTopic
        ' From Ausgänge back to the sixth step topic, which is collapsed like every other step.
        Topic = Topic.ParentTopic
        Topic.Collapsed = True
        ' Depth 1: the top topic. It is never collapsed, so its six step topics stay visible.
        Topic = Topic.ParentTopic
        ' Depth 0: the final climb returns Topic to the topic it referenced on entry, so a caller
        ' can keep adding topics there right after this call.
        Topic = Topic.ParentTopic


    End Sub

End Class
End Namespace
