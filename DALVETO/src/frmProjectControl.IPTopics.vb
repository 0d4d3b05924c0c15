' Builds a fixed six-step planning branch in a MindManager map by walking the form's shared Topic
' field down with AddSubTopic and back up with ParentTopic. One step-root topic is added under
' whatever Topic points to on entry, and six numbered step topics are added beneath it. Each step
' holds input, update and output groups (Eingänge, Aktualisieren, Ausgänge) whose leaf topics link
' to project documents; IP3 has no output group and IP6 has no update group. The wordFlag field
' picks .doc links or .mmap/.xls links, and prjRef and prjName go into every linked file name.
' Each step is collapsed once built, and the last two ParentTopic moves leave Topic where it
' started.
Imports Mindjet.MindManager.Interop

Namespace DALVETO
Partial Public Class frmProjectControl
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Works entirely through the shared Topic field, which must already reference the parent
    ''' topic. If it is Nothing, the first AddSubTopic throws a NullReferenceException and nothing
    ''' is added. The tree is four levels deep below the entry topic: step root, numbered step,
    ''' group, document leaf. Every descending AddSubTopic is matched by exactly one ParentTopic
    ''' before the next sibling is added. If a line is added or removed without its counterpart,
    ''' every later topic lands under the wrong parent and Topic no longer returns to its entry
    ''' value.
    ''' </summary>
    Private Sub Create_IP_Topics()
        ' Topic now points at the step root, one level below the entry topic. The code returns to
        ' this level after each numbered step so that IP1 to IP6 become siblings.
        Topic = Topic.AddSubTopic("Beginn ein Projekt")
        ' addControlStrip is called for the step root, the six numbered steps, most linked
        ' document leaves and the Kommunikationsplan topics. It is not called for the group
        ' topics, the unlinked topics, or the two template-linked Projekt Organisationsstruktur
        ' topics.
        Connect.addControlStrip(Topic)
        ' Alpha 255 makes the step root fully opaque. The six numbered steps below use alpha 81,
        ' so their fill is much lighter than this one.
        Topic.FillColor.SetARGB(255, 239, 65, 56)
        ' Shapes follow a fixed scheme by level: sunbeam only for this root, funnel bottle for the
        ' six steps, oval bullet for the groups, and rectangle for the leaves. Every SetTypes call
        ' in this method passes the same ellipse floating shape and rounded-bubble callout.
        Topic.Shape.SetTypes(MmStandardTopicShape.mmSunbeamShape, MmFloatingTopicShape.mmEllipseTopic, MmCalloutTopicShape.mmCalloutRoundedBubble)
        ' The labels are literal strings: "Beginn: IP" here and "Beginn: IP1" to "Beginn: IP6" on
        ' the steps. Renumbering a step means editing its label by hand.
        Topic.TextLabels.AddTextLabel("Beginn: IP", True)
        Topic = Topic.AddSubTopic("Qualität planen")
        Connect.addControlStrip(Topic)
        Topic.FillColor.SetARGB(81, 246, 212, 203)
        Topic.Shape.SetTypes(MmStandardTopicShape.mmFunnelBottleShape, MmFloatingTopicShape.mmEllipseTopic, MmCalloutTopicShape.mmCalloutRoundedBubble)
        Topic.TextLabels.AddTextLabel("Beginn: IP1", True)
        ' The group level. The same stock icon marks each kind of group in every step: 37 on
        ' Eingänge, 57 on Aktualisieren and 65 on Ausgänge.
        Topic = Topic.AddSubTopic("Eingänge")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmOvalBulletShape, MmFloatingTopicShape.mmEllipseTopic, MmCalloutTopicShape.mmCalloutRoundedBubble)
        Topic.Icons(False).AddStockIcon(MmStockIcon.mmStockIcon37, True)
        ' The first document leaf, at depth four. Topic stays here only until its link, shape and
        ' icon are set, then climbs back to the group.
        Topic = Topic.AddSubTopic("Projektbeschreibung")
        If wordFlag = True Then
            ' With prjRef "P7" and prjName "Alpha", this builds "\Project File\P7 - Alpha -
            ' Projektbeschreibung.doc". Hyperlink.Absolute is set to True only after the link
            ' exists, so the order of these two lines matters.
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - " & "Projektbeschreibung" & ".doc")
            Topic.Hyperlink.Absolute = True
        Else
            ' The .mmap branch never touches Hyperlink.Absolute; only the .doc branches and the
            ' .xls branches set it in this method.
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - " & "Projektbeschreibung" & ".mmap")
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmRectangleShape, MmFloatingTopicShape.mmEllipseTopic, MmCalloutTopicShape.mmCalloutRoundedBubble)
        ' Icon 67 is used on leaves linked to a project document. Icon 8 is used on template links
        ' and on Risikoprotokoll. Icon 70 is used on leaves that have no link.
        Topic.Icons(False).AddStockIcon(MmStockIcon.mmStockIcon67, True)
        Connect.addControlStrip(Topic)
        ' Climbing one level back to Eingänge makes the next AddSubTopic a sibling rather than a
        ' child of Projektbeschreibung.
        Topic = Topic.ParentTopic
        ' This leaf has no hyperlink and no control strip, only a shape and icon 70. The same
        ' pattern applies to Projektsteuerung and Projekttoleranzen.
        Topic = Topic.AddSubTopic("Qualität Standards")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmRectangleShape, MmFloatingTopicShape.mmEllipseTopic, MmCalloutTopicShape.mmCalloutRoundedBubble)
        Topic.Icons(False).AddStockIcon(MmStockIcon.mmStockIcon70, True)
        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Projektlösungsansatz")
        If wordFlag = True Then
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - " & "Projektlösungsansatz" & ".doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - " & "Projektlösungsansatz" & ".mmap")
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmRectangleShape, MmFloatingTopicShape.mmEllipseTopic, MmCalloutTopicShape.mmCalloutRoundedBubble)
        Topic.Icons(False).AddStockIcon(MmStockIcon.mmStockIcon67, True)
        Connect.addControlStrip(Topic)
        ' Two climbs in a row leave the last input leaf, pass Eingänge and reach IP1, so that
        ' Aktualisieren becomes the next group of this step.
        Topic = Topic.ParentTopic
        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Aktualisieren")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmOvalBulletShape, MmFloatingTopicShape.mmEllipseTopic, MmCalloutTopicShape.mmCalloutRoundedBubble)
        Topic.Icons(False).AddStockIcon(MmStockIcon.mmStockIcon57, True)
        ' Chr(13) & Chr(10) puts a carriage return and line feed into the topic text, so the title
        ' shows on two lines. The same technique is used in later step names.
        Topic = Topic.AddSubTopic("Projekt Management Team" & Chr(13) & Chr(10) & "Struktur & Rollenbeschreibung")
        ' This template link has no folder prefix and no wordFlag branch, so it never changes with
        ' the Word setting. For "P7" and "Alpha" it is "P7 - Alpha - Projekt Organisationsstruktur
        ' Schablone.mmap". Hyperlink.Absolute is not set for it.
        Topic.CreateHyperlink(prjRef & " - " & prjName & " - " & "Projekt Organisationsstruktur Schablone.mmap")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmRectangleShape, MmFloatingTopicShape.mmEllipseTopic, MmCalloutTopicShape.mmCalloutRoundedBubble)
        ' No addControlStrip call follows for this template-linked leaf, unlike the document
        ' leaves around it.
        Topic.Icons(False).AddStockIcon(MmStockIcon.mmStockIcon8, True)
        Topic = Topic.ParentTopic
        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Ausgänge")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmOvalBulletShape, MmFloatingTopicShape.mmEllipseTopic, MmCalloutTopicShape.mmCalloutRoundedBubble)
        Topic.Icons(False).AddStockIcon(MmStockIcon.mmStockIcon65, True)
        ' The topic text starts with a space, but the file name on the following lines is built
        ' from a separate literal without it. Changing one string does not change the other.
        Topic = Topic.AddSubTopic(" Projektqualitätsplan")
        If wordFlag = True Then
            ' Four document names are placed under "\Quality File\": Projektqualitätsplan,
            ' Qualitätsprotokoll, Konfigurationsmanagement Plan and Liste der offenen Punkte.
            ' Every other document link in this method uses "\Project File\".
            Topic.CreateHyperlink("\Quality File\" & prjRef & " - " & prjName & " - " & "Projektqualitätsplan" & ".doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Quality File\" & prjRef & " - " & prjName & " - " & "Projektqualitätsplan" & ".mmap")
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmRectangleShape, MmFloatingTopicShape.mmEllipseTopic, MmCalloutTopicShape.mmCalloutRoundedBubble)
        Topic.Icons(False).AddStockIcon(MmStockIcon.mmStockIcon67, True)
        Connect.addControlStrip(Topic)
        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Qualitätsprotokoll")
        If wordFlag = True Then
            Topic.CreateHyperlink("\Quality File\" & prjRef & " - " & prjName & " - " & "Qualitätsprotokoll" & ".doc")
            Topic.Hyperlink.Absolute = True
        Else
            ' This is one of the branches where the non-Word choice is .xls, and Absolute is set
            ' in both branches. The same holds for Risikoprotokoll and Liste der offenen Punkte.
            Topic.CreateHyperlink("\Quality File\" & prjRef & " - " & prjName & " - " & "Qualitätsprotokoll" & ".xls")
            Topic.Hyperlink.Absolute = True
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmRectangleShape, MmFloatingTopicShape.mmEllipseTopic, MmCalloutTopicShape.mmCalloutRoundedBubble)
        Topic.Icons(False).AddStockIcon(MmStockIcon.mmStockIcon67, True)
        Connect.addControlStrip(Topic)
        Topic = Topic.ParentTopic
        ' After the last output leaf, two climbs reach IP1. The step is collapsed only after all
        ' its groups exist.
        Topic = Topic.ParentTopic
        ' Collapsing is applied to each numbered step but never to the step root or the groups. A
        ' step therefore shows closed while its parent stays open.
        Topic.Collapsed() = True
        ' Back at the step root, so IP2 is added as the next sibling of IP1.
        Topic = Topic.ParentTopic
        ' IP2 repeats IP1's fill, shape, control strip and label pattern. Its inputs are
        ' Projektlösungsansatz, Projektbeschreibung and Projektqualitätsplan, each built with the
        ' same wordFlag branch.
        Topic = Topic.AddSubTopic("Projekt planen")
        Connect.addControlStrip(Topic)
        Topic.FillColor.SetARGB(81, 246, 212, 203)
        Topic.Shape.SetTypes(MmStandardTopicShape.mmFunnelBottleShape, MmFloatingTopicShape.mmEllipseTopic, MmCalloutTopicShape.mmCalloutRoundedBubble)
        Topic.TextLabels.AddTextLabel("Beginn: IP2", True)
        Topic = Topic.AddSubTopic("Eingänge")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmOvalBulletShape, MmFloatingTopicShape.mmEllipseTopic, MmCalloutTopicShape.mmCalloutRoundedBubble)
        Topic.Icons(False).AddStockIcon(MmStockIcon.mmStockIcon37, True)
        Topic = Topic.AddSubTopic("Projektlösungsansatz")
        If wordFlag = True Then
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - " & "Projektlösungsansatz" & ".doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - " & "Projektlösungsansatz" & ".mmap")
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmRectangleShape, MmFloatingTopicShape.mmEllipseTopic, MmCalloutTopicShape.mmCalloutRoundedBubble)
        Topic.Icons(False).AddStockIcon(MmStockIcon.mmStockIcon67, True)
        Connect.addControlStrip(Topic)
        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Projektbeschreibung")
        If wordFlag = True Then
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - " & "Projektbeschreibung" & ".doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - " & "Projektbeschreibung" & ".mmap")
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmRectangleShape, MmFloatingTopicShape.mmEllipseTopic, MmCalloutTopicShape.mmCalloutRoundedBubble)
        Topic.Icons(False).AddStockIcon(MmStockIcon.mmStockIcon67, True)
        Connect.addControlStrip(Topic)
        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Projektqualitätsplan")
        If wordFlag = True Then
            Topic.CreateHyperlink("\Quality File\" & prjRef & " - " & prjName & " - " & "Projektqualitätsplan" & ".doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Quality File\" & prjRef & " - " & prjName & " - " & "Projektqualitätsplan" & ".mmap")
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmRectangleShape, MmFloatingTopicShape.mmEllipseTopic, MmCalloutTopicShape.mmCalloutRoundedBubble)
        Topic.Icons(False).AddStockIcon(MmStockIcon.mmStockIcon67, True)
        Connect.addControlStrip(Topic)
        Topic = Topic.ParentTopic
        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Aktualisieren")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmOvalBulletShape, MmFloatingTopicShape.mmEllipseTopic, MmCalloutTopicShape.mmCalloutRoundedBubble)
        Topic.Icons(False).AddStockIcon(MmStockIcon.mmStockIcon57, True)
        ' Risikoprotokoll sits under "\Project File\" and falls back to .xls. Unlike other
        ' document leaves it carries icon 8.
        Topic = Topic.AddSubTopic("Risikoprotokoll")
        If wordFlag = True Then
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - " & "Risikoprotokoll" & ".doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - " & "Risikoprotokoll" & ".xls")
            Topic.Hyperlink.Absolute = True
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmRectangleShape, MmFloatingTopicShape.mmEllipseTopic, MmCalloutTopicShape.mmCalloutRoundedBubble)
        Topic.Icons(False).AddStockIcon(MmStockIcon.mmStockIcon8, True)
        Connect.addControlStrip(Topic)
        Topic = Topic.ParentTopic
        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Ausgänge")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmOvalBulletShape, MmFloatingTopicShape.mmEllipseTopic, MmCalloutTopicShape.mmCalloutRoundedBubble)
        Topic.Icons(False).AddStockIcon(MmStockIcon.mmStockIcon65, True)
        ' IP2's only output is Projektplan. The two following climbs pass Ausgänge and reach IP2
        ' for collapsing.
        Topic = Topic.AddSubTopic("Projektplan")
        If wordFlag = True Then
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - " & "Projektplan" & ".doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - " & "Projektplan" & ".mmap")
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmRectangleShape, MmFloatingTopicShape.mmEllipseTopic, MmCalloutTopicShape.mmCalloutRoundedBubble)
        Topic.Icons(False).AddStockIcon(MmStockIcon.mmStockIcon67, True)
        Connect.addControlStrip(Topic)
        Topic = Topic.ParentTopic
        Topic = Topic.ParentTopic
        Topic.Collapsed() = True
        Topic = Topic.ParentTopic
        ' IP3 has only Eingänge and Aktualisieren. It is collapsed straight after its update
        ' group, with no Ausgänge added.
        Topic = Topic.AddSubTopic("Business Case und" & Chr(13) & Chr(10) & "Risiken verfeinern")
        Connect.addControlStrip(Topic)
        Topic.FillColor.SetARGB(81, 246, 212, 203)
        Topic.Shape.SetTypes(MmStandardTopicShape.mmFunnelBottleShape, MmFloatingTopicShape.mmEllipseTopic, MmCalloutTopicShape.mmCalloutRoundedBubble)
        Topic.TextLabels.AddTextLabel("Beginn: IP3", True)
        Topic = Topic.AddSubTopic("Eingänge")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmOvalBulletShape, MmFloatingTopicShape.mmEllipseTopic, MmCalloutTopicShape.mmCalloutRoundedBubble)
        Topic.Icons(False).AddStockIcon(MmStockIcon.mmStockIcon37, True)
        Topic = Topic.AddSubTopic("Projektlösungsansatz")
        If wordFlag = True Then
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - " & "Projektlösungsansatz" & ".doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - " & "Projektlösungsansatz" & ".mmap")
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmRectangleShape, MmFloatingTopicShape.mmEllipseTopic, MmCalloutTopicShape.mmCalloutRoundedBubble)
        Topic.Icons(False).AddStockIcon(MmStockIcon.mmStockIcon67, True)
        Connect.addControlStrip(Topic)
        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Projektbeschreibung")
        If wordFlag = True Then
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - " & "Projektbeschreibung" & ".doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - " & "Projektbeschreibung" & ".mmap")
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmRectangleShape, MmFloatingTopicShape.mmEllipseTopic, MmCalloutTopicShape.mmCalloutRoundedBubble)
        Topic.Icons(False).AddStockIcon(MmStockIcon.mmStockIcon67, True)
        Connect.addControlStrip(Topic)
        Topic = Topic.ParentTopic
        Topic = Topic.ParentTopic
        ' IP3's update group holds Risikoprotokoll, Projektplan and Business Case, each linked
        ' with the same folder and extension rules as its earlier copies.
        Topic = Topic.AddSubTopic("Aktualisieren")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmOvalBulletShape, MmFloatingTopicShape.mmEllipseTopic, MmCalloutTopicShape.mmCalloutRoundedBubble)
        Topic.Icons(False).AddStockIcon(MmStockIcon.mmStockIcon57, True)
        Topic = Topic.AddSubTopic("Risikoprotokoll")
        If wordFlag = True Then
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - " & "Risikoprotokoll" & ".doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - " & "Risikoprotokoll" & ".xls")
            Topic.Hyperlink.Absolute = True
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmRectangleShape, MmFloatingTopicShape.mmEllipseTopic, MmCalloutTopicShape.mmCalloutRoundedBubble)
        Topic.Icons(False).AddStockIcon(MmStockIcon.mmStockIcon8, True)
        Connect.addControlStrip(Topic)
        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Projektplan")
        If wordFlag = True Then
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - " & "Projektplan" & ".doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - " & "Projektplan" & ".mmap")
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmRectangleShape, MmFloatingTopicShape.mmEllipseTopic, MmCalloutTopicShape.mmCalloutRoundedBubble)
        Topic.Icons(False).AddStockIcon(MmStockIcon.mmStockIcon67, True)
        Connect.addControlStrip(Topic)
        Topic = Topic.ParentTopic
        ' For "P7" and "Alpha", the Word branch links "\Project File\P7 - Alpha - Business
        ' Case.doc". The name contains a space, which is copied into the file name as written.
        Topic = Topic.AddSubTopic("Business Case")
        If wordFlag = True Then
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - " & "Business Case" & ".doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - " & "Business Case" & ".mmap")
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmRectangleShape, MmFloatingTopicShape.mmEllipseTopic, MmCalloutTopicShape.mmCalloutRoundedBubble)
        Topic.Icons(False).AddStockIcon(MmStockIcon.mmStockIcon67, True)
        Connect.addControlStrip(Topic)
        ' With no output group, these climbs start from the update group's last leaf rather than
        ' from Ausgänge, so the same two-step climb still lands on IP3.
        Topic = Topic.ParentTopic
        Topic = Topic.ParentTopic
        Topic.Collapsed() = True
        Topic = Topic.ParentTopic
        ' IP4 takes one input, Projektqualitätsplan. Its update group adds Risikoprotokoll,
        ' Projektplan and a Rollenbeschreibung template leaf.
        Topic = Topic.AddSubTopic("Projektsteuerungsmittel" & Chr(13) & Chr(10) & "einrichten")
        Connect.addControlStrip(Topic)
        Topic.FillColor.SetARGB(81, 246, 212, 203)
        Topic.Shape.SetTypes(MmStandardTopicShape.mmFunnelBottleShape, MmFloatingTopicShape.mmEllipseTopic, MmCalloutTopicShape.mmCalloutRoundedBubble)
        Topic.TextLabels.AddTextLabel("Beginn: IP4", True)
        Topic = Topic.AddSubTopic("Eingänge")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmOvalBulletShape, MmFloatingTopicShape.mmEllipseTopic, MmCalloutTopicShape.mmCalloutRoundedBubble)
        Topic.Icons(False).AddStockIcon(MmStockIcon.mmStockIcon37, True)
        Topic = Topic.AddSubTopic("Projektqualitätsplan")
        If wordFlag = True Then
            Topic.CreateHyperlink("\Quality File\" & prjRef & " - " & prjName & " - " & "Projektqualitätsplan" & ".doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Quality File\" & prjRef & " - " & prjName & " - " & "Projektqualitätsplan" & ".mmap")
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmRectangleShape, MmFloatingTopicShape.mmEllipseTopic, MmCalloutTopicShape.mmCalloutRoundedBubble)
        Topic.Icons(False).AddStockIcon(MmStockIcon.mmStockIcon67, True)
        Connect.addControlStrip(Topic)
        Topic = Topic.ParentTopic
        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Aktualisieren")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmOvalBulletShape, MmFloatingTopicShape.mmEllipseTopic, MmCalloutTopicShape.mmCalloutRoundedBubble)
        Topic.Icons(False).AddStockIcon(MmStockIcon.mmStockIcon57, True)
        Topic = Topic.AddSubTopic("Risikoprotokoll")
        If wordFlag = True Then
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - " & "Risikoprotokoll" & ".doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - " & "Risikoprotokoll" & ".xls")
            Topic.Hyperlink.Absolute = True
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmRectangleShape, MmFloatingTopicShape.mmEllipseTopic, MmCalloutTopicShape.mmCalloutRoundedBubble)
        Topic.Icons(False).AddStockIcon(MmStockIcon.mmStockIcon8, True)
        Connect.addControlStrip(Topic)
        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Projektplan")
        If wordFlag = True Then
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - " & "Projektplan" & ".doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - " & "Projektplan" & ".mmap")
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmRectangleShape, MmFloatingTopicShape.mmEllipseTopic, MmCalloutTopicShape.mmCalloutRoundedBubble)
        Topic.Icons(False).AddStockIcon(MmStockIcon.mmStockIcon67, True)
        Connect.addControlStrip(Topic)
        Topic = Topic.ParentTopic
        ' Links to the same Organisationsstruktur template file as the two-line Projekt Management
        ' Team topics. No control strip is added here either.
        Topic = Topic.AddSubTopic("Rollenbeschreibung")
        Topic.CreateHyperlink(prjRef & " - " & prjName & " - " & "Projekt Organisationsstruktur Schablone.mmap")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmRectangleShape, MmFloatingTopicShape.mmEllipseTopic, MmCalloutTopicShape.mmCalloutRoundedBubble)
        Topic.Icons(False).AddStockIcon(MmStockIcon.mmStockIcon8, True)
        Topic = Topic.ParentTopic
        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Ausgänge")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmOvalBulletShape, MmFloatingTopicShape.mmEllipseTopic, MmCalloutTopicShape.mmCalloutRoundedBubble)
        Topic.Icons(False).AddStockIcon(MmStockIcon.mmStockIcon65, True)
        ' Like the other template links, Kommunikationsplan has no folder and no wordFlag branch.
        ' It does receive a control strip, unlike the Organisationsstruktur template leaves.
        Topic = Topic.AddSubTopic("Kommunikationsplan")
        Topic.CreateHyperlink(prjRef & " - " & prjName & " - " & "Projekt Kommunikation Schablone.mmap")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmRectangleShape, MmFloatingTopicShape.mmEllipseTopic, MmCalloutTopicShape.mmCalloutRoundedBubble)
        Topic.Icons(False).AddStockIcon(MmStockIcon.mmStockIcon8, True)
        Connect.addControlStrip(Topic)
        Topic = Topic.ParentTopic
        ' Projektsteuerung is a placeholder with no link. After it, two climbs return to IP4 for
        ' collapsing.
        Topic = Topic.AddSubTopic("Projektsteuerung")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmRectangleShape, MmFloatingTopicShape.mmEllipseTopic, MmCalloutTopicShape.mmCalloutRoundedBubble)
        Topic.Icons(False).AddStockIcon(MmStockIcon.mmStockIcon70, True)
        Topic = Topic.ParentTopic
        Topic = Topic.ParentTopic
        Topic.Collapsed() = True
        Topic = Topic.ParentTopic
        ' IP5 follows the full three-group layout. Projektplan is its input, and
        ' Projektqualitätsplan and Konfigurationsmanagement Plan are its updates.
        Topic = Topic.AddSubTopic("Projektablage" & Chr(13) & Chr(10) & "einrichten")
        Connect.addControlStrip(Topic)
        Topic.FillColor.SetARGB(81, 246, 212, 203)
        Topic.Shape.SetTypes(MmStandardTopicShape.mmFunnelBottleShape, MmFloatingTopicShape.mmEllipseTopic, MmCalloutTopicShape.mmCalloutRoundedBubble)
        Topic.TextLabels.AddTextLabel("Beginn: IP5", True)
        Topic = Topic.AddSubTopic("Eingänge")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmOvalBulletShape, MmFloatingTopicShape.mmEllipseTopic, MmCalloutTopicShape.mmCalloutRoundedBubble)
        Topic.Icons(False).AddStockIcon(MmStockIcon.mmStockIcon37, True)
        Topic = Topic.AddSubTopic("Projektplan")
        If wordFlag = True Then
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - " & "Projektplan" & ".doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - " & "Projektplan" & ".mmap")
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmRectangleShape, MmFloatingTopicShape.mmEllipseTopic, MmCalloutTopicShape.mmCalloutRoundedBubble)
        Topic.Icons(False).AddStockIcon(MmStockIcon.mmStockIcon67, True)
        Connect.addControlStrip(Topic)
        Topic = Topic.ParentTopic
        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Aktualisieren")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmOvalBulletShape, MmFloatingTopicShape.mmEllipseTopic, MmCalloutTopicShape.mmCalloutRoundedBubble)
        Topic.Icons(False).AddStockIcon(MmStockIcon.mmStockIcon57, True)
        Topic = Topic.AddSubTopic("Projektqualitätsplan")
        If wordFlag = True Then
            Topic.CreateHyperlink("\Quality File\" & prjRef & " - " & prjName & " - " & "Projektqualitätsplan" & ".doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Quality File\" & prjRef & " - " & prjName & " - " & "Projektqualitätsplan" & ".mmap")
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmRectangleShape, MmFloatingTopicShape.mmEllipseTopic, MmCalloutTopicShape.mmCalloutRoundedBubble)
        Topic.Icons(False).AddStockIcon(MmStockIcon.mmStockIcon67, True)
        Connect.addControlStrip(Topic)
        Topic = Topic.ParentTopic
        ' The topic text ends in a space, and the same string builds the file name. For "P7" and
        ' "Alpha" the Word link is therefore "\Quality File\P7 - Alpha - Konfigurationsmanagement
        ' Plan .doc", with a space before the extension.
        Topic = Topic.AddSubTopic("Konfigurationsmanagement Plan ")
        If wordFlag = True Then
            Topic.CreateHyperlink("\Quality File\" & prjRef & " - " & prjName & " - " & "Konfigurationsmanagement Plan " & ".doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Quality File\" & prjRef & " - " & prjName & " - " & "Konfigurationsmanagement Plan " & ".mmap")
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmRectangleShape, MmFloatingTopicShape.mmEllipseTopic, MmCalloutTopicShape.mmCalloutRoundedBubble)
        Topic.Icons(False).AddStockIcon(MmStockIcon.mmStockIcon67, True)
        Connect.addControlStrip(Topic)
        Topic = Topic.ParentTopic
        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Ausgänge")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmOvalBulletShape, MmFloatingTopicShape.mmEllipseTopic, MmCalloutTopicShape.mmCalloutRoundedBubble)
        Topic.Icons(False).AddStockIcon(MmStockIcon.mmStockIcon65, True)
        ' Liste der offenen Punkte goes under "\Quality File\" with .xls as its non-Word fallback.
        ' Erfahrungsprotokoll, next, goes under "\Project File\" with .mmap.
        Topic = Topic.AddSubTopic("Liste der offenen Punkte")
        If wordFlag = True Then
            Topic.CreateHyperlink("\Quality File\" & prjRef & " - " & prjName & " - " & "Liste der offenen Punkte" & ".doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Quality File\" & prjRef & " - " & prjName & " - " & "Liste der offenen Punkte" & ".xls")
            Topic.Hyperlink.Absolute = True
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmRectangleShape, MmFloatingTopicShape.mmEllipseTopic, MmCalloutTopicShape.mmCalloutRoundedBubble)
        Topic.Icons(False).AddStockIcon(MmStockIcon.mmStockIcon67, True)
        Connect.addControlStrip(Topic)
        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Erfahrungsprotokoll")
        If wordFlag = True Then
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - " & "Erfahrungsprotokoll" & ".doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - " & "Erfahrungsprotokoll" & ".mmap")
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmRectangleShape, MmFloatingTopicShape.mmEllipseTopic, MmCalloutTopicShape.mmCalloutRoundedBubble)
        Topic.Icons(False).AddStockIcon(MmStockIcon.mmStockIcon67, True)
        Connect.addControlStrip(Topic)
        Topic = Topic.ParentTopic
        Topic = Topic.ParentTopic
        ' IP5 is collapsed after its two output leaves. The climb at the next line returns to the
        ' step root for IP6.
        Topic.Collapsed() = True
        Topic = Topic.ParentTopic
        ' IP6 has no update group. All ten of its inputs sit under one Eingänge group, followed by
        ' a single output.
        Topic = Topic.AddSubTopic("PID" & Chr(13) & Chr(10) & "zusammenstellen")
        Connect.addControlStrip(Topic)
        Topic.FillColor.SetARGB(81, 246, 212, 203)
        Topic.Shape.SetTypes(MmStandardTopicShape.mmFunnelBottleShape, MmFloatingTopicShape.mmEllipseTopic, MmCalloutTopicShape.mmCalloutRoundedBubble)
        Topic.TextLabels.AddTextLabel("Beginn: IP6", True)
        Topic = Topic.AddSubTopic("Eingänge")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmOvalBulletShape, MmFloatingTopicShape.mmEllipseTopic, MmCalloutTopicShape.mmCalloutRoundedBubble)
        Topic.Icons(False).AddStockIcon(MmStockIcon.mmStockIcon37, True)
        Topic = Topic.AddSubTopic("Projektbeschreibung")
        If wordFlag = True Then
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - " & "Projektbeschreibung" & ".doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - " & "Projektbeschreibung" & ".mmap")
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmRectangleShape, MmFloatingTopicShape.mmEllipseTopic, MmCalloutTopicShape.mmCalloutRoundedBubble)
        Topic.Icons(False).AddStockIcon(MmStockIcon.mmStockIcon67, True)
        Connect.addControlStrip(Topic)
        Topic = Topic.ParentTopic
        ' The same two-line title and template link appear in IP1's update group. These are
        ' separate topics, so changing one does not affect the other.
        Topic = Topic.AddSubTopic("Projekt Management Team" & Chr(13) & Chr(10) & "Struktur & Rollenbeschreibung")
        Topic.CreateHyperlink(prjRef & " - " & prjName & " - " & "Projekt Organisationsstruktur Schablone.mmap")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmRectangleShape, MmFloatingTopicShape.mmEllipseTopic, MmCalloutTopicShape.mmCalloutRoundedBubble)
        Topic.Icons(False).AddStockIcon(MmStockIcon.mmStockIcon8, True)
        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Projektlösungsansatz")
        If wordFlag = True Then
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - " & "Projektlösungsansatz" & ".doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - " & "Projektlösungsansatz" & ".mmap")
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmRectangleShape, MmFloatingTopicShape.mmEllipseTopic, MmCalloutTopicShape.mmCalloutRoundedBubble)
        Topic.Icons(False).AddStockIcon(MmStockIcon.mmStockIcon67, True)
        Connect.addControlStrip(Topic)
        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Projektqualitätsplan")
        If wordFlag = True Then
            Topic.CreateHyperlink("\Quality File\" & prjRef & " - " & prjName & " - " & "Projektqualitätsplan" & ".doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Quality File\" & prjRef & " - " & prjName & " - " & "Projektqualitätsplan" & ".mmap")
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmRectangleShape, MmFloatingTopicShape.mmEllipseTopic, MmCalloutTopicShape.mmCalloutRoundedBubble)
        Topic.Icons(False).AddStockIcon(MmStockIcon.mmStockIcon67, True)
        Connect.addControlStrip(Topic)
        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Projektplan")
        If wordFlag = True Then
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - " & "Projektplan" & ".doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - " & "Projektplan" & ".mmap")
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmRectangleShape, MmFloatingTopicShape.mmEllipseTopic, MmCalloutTopicShape.mmCalloutRoundedBubble)
        Topic.Icons(False).AddStockIcon(MmStockIcon.mmStockIcon67, True)
        Connect.addControlStrip(Topic)
        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Business Case")
        If wordFlag = True Then
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - " & "Business Case" & ".doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - " & "Business Case" & ".mmap")
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmRectangleShape, MmFloatingTopicShape.mmEllipseTopic, MmCalloutTopicShape.mmCalloutRoundedBubble)
        Topic.Icons(False).AddStockIcon(MmStockIcon.mmStockIcon67, True)
        Connect.addControlStrip(Topic)
        Topic = Topic.ParentTopic
        ' Risikoprotokoll here repeats the IP2 to IP4 copies exactly, including the .xls fallback
        ' with Absolute set in both branches.
        Topic = Topic.AddSubTopic("Risikoprotokoll")
        If wordFlag = True Then
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - " & "Risikoprotokoll" & ".doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - " & "Risikoprotokoll" & ".xls")
            Topic.Hyperlink.Absolute = True
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmRectangleShape, MmFloatingTopicShape.mmEllipseTopic, MmCalloutTopicShape.mmCalloutRoundedBubble)
        Topic.Icons(False).AddStockIcon(MmStockIcon.mmStockIcon8, True)
        Connect.addControlStrip(Topic)
        Topic = Topic.ParentTopic
        ' Projektsteuerung and Projekttoleranzen are the unlinked inputs of this step, marked with
        ' icon 70.
        Topic = Topic.AddSubTopic("Projektsteuerung")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmRectangleShape, MmFloatingTopicShape.mmEllipseTopic, MmCalloutTopicShape.mmCalloutRoundedBubble)
        Topic.Icons(False).AddStockIcon(MmStockIcon.mmStockIcon70, True)
        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Kommunikationsplan")
        ' Here addControlStrip runs before CreateHyperlink, the reverse of the order used for the
        ' other linked leaves in this method.
        Connect.addControlStrip(Topic)
        Topic.CreateHyperlink(prjRef & " - " & prjName & " - " & "Projekt Kommunikation Schablone.mmap")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmRectangleShape, MmFloatingTopicShape.mmEllipseTopic, MmCalloutTopicShape.mmCalloutRoundedBubble)
        Topic.Icons(False).AddStockIcon(MmStockIcon.mmStockIcon8, True)
        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Projekttoleranzen")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmRectangleShape, MmFloatingTopicShape.mmEllipseTopic, MmCalloutTopicShape.mmCalloutRoundedBubble)
        Topic.Icons(False).AddStockIcon(MmStockIcon.mmStockIcon70, True)
        Topic = Topic.ParentTopic
        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Ausgänge")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmOvalBulletShape, MmFloatingTopicShape.mmEllipseTopic, MmCalloutTopicShape.mmCalloutRoundedBubble)
        Topic.Icons(False).AddStockIcon(MmStockIcon.mmStockIcon65, True)
        ' Projektvorbereitungsphasenplan is the only output of IP6 and the last leaf this method
        ' creates.
        Topic = Topic.AddSubTopic("Projektvorbereitungsphasenplan")
        If wordFlag = True Then
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - " & "Projektvorbereitungsphasenplan" & ".doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - " & "Projektvorbereitungsphasenplan" & ".mmap")
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmRectangleShape, MmFloatingTopicShape.mmEllipseTopic, MmCalloutTopicShape.mmCalloutRoundedBubble)
        Topic.Icons(False).AddStockIcon(MmStockIcon.mmStockIcon67, True)
        Connect.addControlStrip(Topic)
        Topic = Topic.ParentTopic
        Topic = Topic.ParentTopic
        ' Collapses IP6, the last numbered step. The step root above it is left expanded.
        Topic.Collapsed() = True
        ' The first climb reaches the step root. The second returns Topic to the topic it pointed
        ' to on entry, so a caller can add further siblings of the step root from the same spot.
        Topic = Topic.ParentTopic
        Topic = Topic.ParentTopic
    End Sub

End Class
End Namespace
