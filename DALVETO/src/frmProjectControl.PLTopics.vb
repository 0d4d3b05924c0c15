' Builds the planning branch of a MindManager map beneath whatever topic the shared Topic field
' points to when Create_PL_Topics is called. The one method moves through the tree by reassigning
' Topic: each AddSubTopic moves it one level down and each ParentTopic moves it one level up, so
' the field acts as a cursor that the whole sequence depends on. Under a red pillow-shaped root it
' adds seven cloud-shaped stages labelled PL1 to PL7. Each stage holds circle-shaped input and
' output groups, and those groups hold diamond-shaped leaf topics. Leaves are linked to document
' names built from prjRef and prjName, with wordFlag choosing the file type. Each stage is
' collapsed once it is built, and the cursor ends back on the starting topic.
Imports Mindjet.MindManager.Interop
Imports System.Math
Imports System.IO

Namespace DALVETO
Partial Public Class frmProjectControl
    Inherits System.Windows.Forms.Form

#Region "Create Generic Topics"

    ''' <summary>
    ''' Topic must reference an existing topic in an open map, because the first line adds a child
    ''' to it directly. prjRef, prjName and wordFlag must be set before the call, since every link
    ''' is built from them. Topic ends on the same topic it started on: the method descends through
    ''' root, stage, group and leaf (four levels), and each branch climbs back by the same count,
    ''' ending with the two ParentTopic calls at the bottom. Adding an AddSubTopic without a
    ''' matching ParentTopic would shift every later stage under the wrong parent.
    ''' </summary>
    Private Sub Create_PL_Topics()

        ' Topic now points at the new root, and all later navigation is relative to it.
        Topic = Topic.AddSubTopic("Planung")
        Connect.addControlStrip(Topic)
        ' Alpha 255 gives a fully opaque fill. The stage topics below use alpha 81 over a pale
        ' colour, so the root stands out against them.
        Topic.FillColor.SetARGB(255, 239, 65, 56)
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardShapePillow, , )
        ' The stage labels below extend this prefix to PL1 through PL7.
        Topic.TextLabels.AddTextLabel("Planung: PL", True)

        ' First stage, one level below the root. Every stage gets the same fill, cloud shape,
        ' numbered label and control strip; the input and output group topics get neither a fill
        ' nor a control strip.
        Topic = Topic.AddSubTopic("Plan entwerfen")
        Connect.addControlStrip(Topic)
        Topic.FillColor.SetARGB(81, 246, 212, 203)
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardShapeCloud, , )
        Topic.TextLabels.AddTextLabel("Planung: PL1", True)

        ' Input group: a circle with the information icon. Output groups use the Abc icon, and
        ' this pairing repeats in every stage.
        Topic = Topic.AddSubTopic("Eingänge")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardShapeCircle, , )
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconInformation, True)

        ' The leaf is created before its link, so CreateHyperlink and the following calls act on
        ' the new leaf rather than on the group.
        Topic = Topic.AddSubTopic("Projektlösungsansatz")

        ' wordFlag picks the document format. With prjRef "P01" and prjName "Alpha", the link is
        ' "\Project File\P01 - Alpha - Projektlösungsansatz.doc" when the flag is True, and the
        ' same name ending in .mmap when it is False.
        If wordFlag = True Then
            Topic.CreateHyperlink("\Project File\" & _
                                  prjRef & " - " & prjName & _
                                  " - Projektlösungsansatz.doc")
            ' Absolute is set only in the .doc branch; the .mmap branch leaves the property as
            ' CreateHyperlink created it. The links that end in .xls further down set it in both
            ' branches.
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Project File\" & _
                                  prjRef & " - " & prjName & _
                                  " - Projektlösungsansatz.mmap")
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardShapeDiamond, , )
        ' Note2 marks each leaf whose link alternates between .doc and .mmap.
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconNote2, True)

        ' Linked document leaves receive the control strip after their shape and icon are set.
        Connect.addControlStrip(Topic)

        ' Step back up to Eingänge so the next leaf becomes a sibling of this one rather than its
        ' child.
        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Projektqualitätsplan")

        ' Same pattern as above, but under the \Quality File\ folder prefix.
        If wordFlag = True Then
            Topic.CreateHyperlink("\Quality File\" & _
                                  prjRef & " - " & prjName & _
                                  " - Projektqualitätsplan.doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Quality File\" & _
                                  prjRef & " - " & prjName & _
                                  " - Projektqualitätsplan.mmap")
        End If

        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardShapeDiamond, , )
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconNote2, True)
        Connect.addControlStrip(Topic)

        Topic = Topic.ParentTopic
        ' Project File document again, with the same .doc/.mmap switch and Absolute handling as
        ' the first leaf.
        Topic = Topic.AddSubTopic("Projektbeschreibung")

        If wordFlag = True Then
            Topic.CreateHyperlink("\Project File\" & _
                                  prjRef & " - " & prjName & _
                                  " - Projektbeschreibung.doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Project File\" & _
                                  prjRef & " - " & prjName & _
                                  " - Projektbeschreibung.mmap")
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardShapeDiamond, , )
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconNote2, True)
        Connect.addControlStrip(Topic)

        Topic = Topic.ParentTopic
        ' vbNewLine splits the title over two lines in the topic. This leaf has no hyperlink and
        ' no control strip.
        Topic = Topic.AddSubTopic("Corporate oder Programm" & vbNewLine & _
                                  "Planung Standards")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardShapeDiamond, , )
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconNote5, True)

        ' Two steps up, from the leaf to Eingänge and then to the stage, so Ausgänge is created as
        ' the stage's second child.
        Topic = Topic.ParentTopic
        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Ausgänge")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardShapeCircle, , )
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconAbc, True)

        ' This output leaf repeats the stage title and carries no link.
        Topic = Topic.AddSubTopic("Plan entwerfen")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardShapeDiamond, , )
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconNote5, True)

        Topic = Topic.ParentTopic
        Topic = Topic.ParentTopic
        ' The stage is collapsed only after all its children exist. At this point Topic points at
        ' the stage itself, which is the topic being collapsed.
        Topic.Collapsed = True

        ' Back to the root so the next stage becomes a sibling of PL1. Every later stage begins
        ' with this single step up.
        Topic = Topic.ParentTopic
        ' Second stage, PL2, with the same stage styling as PL1.
        Topic = Topic.AddSubTopic("Produkte definieren" & vbNewLine & _
                                  "und analysieren")
        Connect.addControlStrip(Topic)
        Topic.FillColor.SetARGB(81, 246, 212, 203)
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardShapeCloud, , )
        Topic.TextLabels.AddTextLabel("Planung: PL2", True)

        Topic = Topic.AddSubTopic("Eingänge")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardShapeCircle, , )
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconInformation, True)

        Topic = Topic.AddSubTopic("Plan entwerfen")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardShapeDiamond, , )
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconNote5, True)

        Topic = Topic.ParentTopic
        ' The same Quality File link as in PL1, repeated here as an input of this stage.
        Topic = Topic.AddSubTopic("Projektqualitätsplan")

        If wordFlag = True Then
            Topic.CreateHyperlink("\Quality File\" & _
                                  prjRef & " - " & prjName & _
                                  " - Projektqualitätsplan.doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Quality File\" & _
                                  prjRef & " - " & prjName & _
                                  " - Projektqualitätsplan.mmap")
        End If

        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardShapeDiamond, , )
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconNote2, True)
        Connect.addControlStrip(Topic)

        ' The leaf climbs to Eingänge and then to the stage, ready to add the output group.
        Topic = Topic.ParentTopic
        Topic = Topic.ParentTopic

        Topic = Topic.AddSubTopic("Ausgänge")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardShapeCircle, , )
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconAbc, True)

        ' Template-linked leaves use a bare name with no folder prefix and no wordFlag switch, for
        ' example "P01 - Alpha - Projekt Dokumentation Schablone.mmap". Absolute is not set on
        ' them.
        Topic = Topic.AddSubTopic("Produkt Breakdown Struktur")
        Topic.CreateHyperlink(prjRef & " - " & prjName & _
                              " - Projekt Dokumentation Schablone.mmap")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardShapeDiamond, , )
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconGreenPin, True)

        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Produktbeschreibung" & vbNewLine & _
                                  "oder Konfigurationsdokumentation")
        Topic.CreateHyperlink(prjRef & " - " & prjName & _
                              " - Projekt Dokumentation Schablone.mmap")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardShapeDiamond, , )
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconGreenPin, True)

        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Produktcheckliste")

        ' Here the False branch produces an .xls name instead of .mmap, and both branches set
        ' Absolute.
        If wordFlag = True Then
            Topic.CreateHyperlink("\Quality File\" & _
                              prjRef & " - " & prjName & _
                              " - Produktcheckliste.doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Quality File\" & _
                   prjRef & " - " & prjName & " - Produktcheckliste.xls")
            Topic.Hyperlink.Absolute = True
        End If

        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardShapeDiamond, , )
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconGreenPin, True)
        Connect.addControlStrip(Topic)

        Topic = Topic.ParentTopic
        ' Another leaf pointing at the same documentation template as the two above.
        Topic = Topic.AddSubTopic("Produktflussdiagramm")
        Topic.CreateHyperlink(prjRef & " - " & prjName & _
                              " - Projekt Dokumentation Schablone.mmap")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardShapeDiamond, , )
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconGreenPin, True)

        Topic = Topic.ParentTopic
        Topic = Topic.ParentTopic
        ' Topic is back on PL2 here, so PL2 is the topic collapsed.
        Topic.Collapsed = True

        Topic = Topic.ParentTopic
        ' Third stage, PL3. Its inputs repeat two PL2 outputs along with the same template link.
        Topic = Topic.AddSubTopic("Aktivitäten und Abhängigkeiten evaluieren")
        Connect.addControlStrip(Topic)
        Topic.FillColor.SetARGB(81, 246, 212, 203)
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardShapeCloud, , )
        Topic.TextLabels.AddTextLabel("Planung: PL3", True)

        Topic = Topic.AddSubTopic("Eingänge")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardShapeCircle, , )
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconInformation, True)

        Topic = Topic.AddSubTopic("Produktflussdiagramm")
        Topic.CreateHyperlink(prjRef & " - " & prjName & _
                              " - Projekt Dokumentation Schablone.mmap")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardShapeDiamond, , )
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconGreenPin, True)

        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Produktbeschreibung" & vbNewLine & _
                                  "oder Konfigurationsdokumentation")
        Topic.CreateHyperlink(prjRef & " - " & prjName & _
                              " - Projekt Dokumentation Schablone.mmap")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardShapeDiamond, , )
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconGreenPin, True)

        Topic = Topic.ParentTopic
        ' The risk log lives under \Project File\ as either .doc or .xls. The identical leaf
        ' appears again as an output of PL6.
        Topic = Topic.AddSubTopic("Risikoprotokoll")

        If wordFlag = True Then
            Topic.CreateHyperlink("\Project File\" & _
                                  prjRef & " - " & prjName & _
                                  " - Risikoprotokoll.doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Project File\" & _
                               prjRef & " - " & prjName & " - Risikoprotokoll.xls")
            Topic.Hyperlink.Absolute = True
        End If

        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardShapeDiamond, , )
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconGreenPin, True)
        Connect.addControlStrip(Topic)

        Topic = Topic.ParentTopic
        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Ausgänge")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardShapeCircle, , )
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconAbc, True)

        Topic = Topic.AddSubTopic("Liste der Aktivitäten")
        ' Execution-template links begin with a single backslash, unlike the
        ' documentation-template links, which have none: "\P01 - Alpha - Projekt Ausführung
        ' Schablone.mmap".
        Topic.CreateHyperlink("\" & prjRef & " - " & prjName & _
                              " - Projekt Ausführung Schablone.mmap")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardShapeDiamond, , )
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconGreenPin, True)

        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Aktivität Abhängigkeiten")
        Topic.CreateHyperlink("\" & prjRef & " - " & prjName & _
                              " - Projekt Ausführung Schablone.mmap")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardShapeDiamond, , )
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconGreenPin, True)

        ' Climb from the leaf through Ausgänge to PL3 before collapsing it.
        Topic = Topic.ParentTopic
        Topic = Topic.ParentTopic
        Topic.Collapsed = True

        Topic = Topic.ParentTopic
        ' Fourth stage, PL4, which has a single input and a single output.
        Topic = Topic.AddSubTopic("Aufwand schätzen")
        Connect.addControlStrip(Topic)
        Topic.FillColor.SetARGB(81, 246, 212, 203)
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardShapeCloud, , )
        Topic.TextLabels.AddTextLabel("Planung: PL4", True)

        Topic = Topic.AddSubTopic("Eingänge")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardShapeCircle, , )
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconInformation, True)

        ' This leaf has no hyperlink and no control strip.
        Topic = Topic.AddSubTopic("Alle Informationen Planung" & vbNewLine & _
                                  "so weit")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardShapeDiamond, , )
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconGreenPin, True)

        Topic = Topic.ParentTopic
        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Ausgänge")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardShapeCircle, , )
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconAbc, True)

        ' The output links to the execution template, like every PL5 leaf that follows.
        Topic = Topic.AddSubTopic("Aktivität Schätzungen")
        Topic.CreateHyperlink("\" & prjRef & " - " & prjName & _
                              " - Projekt Ausführung Schablone.mmap")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardShapeDiamond, , )
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconGreenPin, True)

        Topic = Topic.ParentTopic
        Topic = Topic.ParentTopic
        Topic.Collapsed = True

        Topic = Topic.ParentTopic
        ' Fifth stage, PL5. All three inputs and the one output link to the same execution
        ' template.
        Topic = Topic.AddSubTopic("Zeitplan erstellen")
        Connect.addControlStrip(Topic)
        Topic.FillColor.SetARGB(81, 246, 212, 203)
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardShapeCloud, , )
        Topic.TextLabels.AddTextLabel("Planung: PL5", True)

        Topic = Topic.AddSubTopic("Eingänge")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardShapeCircle, , )
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconInformation, True)

        Topic = Topic.AddSubTopic("Aktivität Schätzungen")
        Topic.CreateHyperlink("\" & prjRef & " - " & prjName & _
                              " - Projekt Ausführung Schablone.mmap")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardShapeDiamond, , )
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconGreenPin, True)

        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Aktivität Abhängigkeiten")
        Topic.CreateHyperlink("\" & prjRef & " - " & prjName & _
                              " - Projekt Ausführung Schablone.mmap")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardShapeDiamond, , )
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconGreenPin, True)

        Topic = Topic.ParentTopic
        ' This is the third sibling under Eingänge; each sibling is reached by one step up from
        ' the previous leaf.
        Topic = Topic.AddSubTopic("Ressource Verfügbarkeit")
        Topic.CreateHyperlink("\" & prjRef & " - " & prjName & _
                              " - Projekt Ausführung Schablone.mmap")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardShapeDiamond, , )
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconGreenPin, True)

        Topic = Topic.ParentTopic
        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Ausgänge")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardShapeCircle, , )
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconAbc, True)

        Topic = Topic.AddSubTopic("Zeitplan")
        Topic.CreateHyperlink("\" & prjRef & " - " & prjName & _
                              " - Projekt Ausführung Schablone.mmap")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardShapeDiamond, , )
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconGreenPin, True)

        Topic = Topic.ParentTopic
        Topic = Topic.ParentTopic
        Topic.Collapsed = True

        Topic = Topic.ParentTopic
        ' Sixth stage, PL6. Its output is the same risk-log leaf that PL3 produces.
        Topic = Topic.AddSubTopic("Risiken analysieren")
        Connect.addControlStrip(Topic)
        Topic.FillColor.SetARGB(81, 246, 212, 203)
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardShapeCloud, , )
        Topic.TextLabels.AddTextLabel("Planung: PL6", True)

        Topic = Topic.AddSubTopic("Eingänge")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardShapeCircle, , )
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconInformation, True)

        ' This leaf is linked to the documentation template but carries the Note5 icon and no
        ' control strip.
        Topic = Topic.AddSubTopic("Alle Informationen" & vbNewLine & _
                                  "die zuvor Geplante")
        Topic.CreateHyperlink(prjRef & " - " & prjName & _
                              " - Projekt Dokumentation Schablone.mmap")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardShapeDiamond, , )
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconNote5, True)

        Topic = Topic.ParentTopic
        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Ausgänge")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardShapeCircle, , )
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconAbc, True)

        Topic = Topic.AddSubTopic("Risikoprotokoll")

        ' Identical link logic to the PL3 risk log, so both leaves resolve to the same file name.
        If wordFlag = True Then
            Topic.CreateHyperlink("\Project File\" & _
                                  prjRef & " - " & prjName & _
                                  " - Risikoprotokoll.doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Project File\" & _
                               prjRef & " - " & prjName & " - Risikoprotokoll.xls")
            Topic.Hyperlink.Absolute = True
        End If

        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardShapeDiamond, , )
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconGreenPin, True)
        Connect.addControlStrip(Topic)

        Topic = Topic.ParentTopic
        Topic = Topic.ParentTopic
        ' Topic is on PL6 after the two steps up, so PL6 is the topic collapsed.
        Topic.Collapsed = True

        Topic = Topic.ParentTopic
        ' Seventh stage, PL7. Unlike the other stages it has a third group, Aktualisieren, between
        ' its inputs and outputs.
        Topic = Topic.AddSubTopic("Plan vervollständigen")
        Connect.addControlStrip(Topic)
        Topic.FillColor.SetARGB(81, 246, 212, 203)
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardShapeCloud, , )
        Topic.TextLabels.AddTextLabel("Planung: PL7", True)

        Topic = Topic.AddSubTopic("Eingänge")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardShapeCircle, , )
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconInformation, True)

        ' Links to the project plan document, which the output leaf below also uses.
        Topic = Topic.AddSubTopic("Beurteilung Plan")

        If wordFlag = True Then
            Topic.CreateHyperlink("\Project File\" & _
                                  prjRef & " - " & prjName & _
                                  " - Projektplan.doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Project File\" & _
                                  prjRef & " - " & prjName & _
                                  " - Projektplan.mmap")
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardShapeDiamond, , )
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconNote2, True)
        Connect.addControlStrip(Topic)

        Topic = Topic.ParentTopic
        Topic = Topic.ParentTopic
        ' The third group is created as a sibling of Eingänge after the two steps up and is marked
        ' with the reverse icon.
        Topic = Topic.AddSubTopic("Aktualisieren")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardShapeCircle, , )
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconReverse, True)

        ' Same .doc/.xls checklist link that PL2 produces as an output.
        Topic = Topic.AddSubTopic("Produktcheckliste")

        If wordFlag = True Then
            Topic.CreateHyperlink("\Quality File\" & _
                                  prjRef & " - " & prjName & _
                                  " - Produktcheckliste.doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Quality File\" & _
                  prjRef & " - " & prjName & " - Produktcheckliste.xls")
            Topic.Hyperlink.Absolute = True
        End If

        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardShapeDiamond, , )
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconGreenPin, True)
        Connect.addControlStrip(Topic)

        Topic = Topic.ParentTopic
        Topic = Topic.ParentTopic
        ' Again two steps up from the leaf, so Ausgänge becomes the stage's third child.
        Topic = Topic.AddSubTopic("Ausgänge")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardShapeCircle, , )
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconAbc, True)

        ' The second title line begins with a space, and that space is kept in the topic text.
        Topic = Topic.AddSubTopic("Für die Genehmigung" & vbNewLine & _
                                  " fertiggestellter Plan")

        If wordFlag = True Then
            ' Same target as the Beurteilung Plan input, so both leaves open the same project plan
            ' file.
            Topic.CreateHyperlink("\Project File\" & _
                                  prjRef & " - " & prjName & _
                                  " - Projektplan.doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Project File\" & _
                                  prjRef & " - " & prjName & _
                                  " - Projektplan.mmap")
        End If

        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardShapeDiamond, , )
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconNote2, True)
        Connect.addControlStrip(Topic)

        ' Climb from the leaf through Ausgänge to PL7, then collapse it.
        Topic = Topic.ParentTopic
        Topic = Topic.ParentTopic
        Topic.Collapsed = True

        ' Final climb: from the stage to the root, then from the root to the topic that was
        ' current on entry. This restores the cursor for whatever the caller does next.
        Topic = Topic.ParentTopic
        Topic = Topic.ParentTopic

    End Sub

#End Region

End Class
End Namespace
