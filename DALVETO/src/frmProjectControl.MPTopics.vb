' Adds a fixed product-delivery branch of topics to a MindManager map under whatever the shared
' Topic field points to on entry. Create_MP_Topics walks the tree by reassigning that one Topic
' variable: it goes down with AddSubTopic and back up with ParentTopic, so every climb must match
' the depth it descended, or later topics land under the wrong parent. The branch has an oval root
' with three S-curve children, each holding input and output groups, and MP1 and MP2 also have an
' update group. Hyperlink names are built from prjRef and prjName, and wordFlag picks .doc or .xls
' for the protocol links. When it returns, Topic points at the same topic it held on entry.
Option Strict Off
Option Explicit On


Namespace DALVETO
Partial Public Class frmProjectControl
	Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Expects Topic to hold a valid parent topic before the call. Every node is created relative
    ''' to the current value of Topic, so the statement order is the tree shape.
    ''' </summary>
    Private Sub Create_MP_Topics()
        'Delivery Package Management

        Topic = Topic.AddSubTopic("Managen der Produktlieferung")


        Call Connect.addControlStrip(Topic)

        ' The arguments are alpha, red, green and blue, so 255 gives the root an opaque fill.
        Topic.FillColor.SetARGB(CByte(255), CByte(239), CByte(65), CByte(56))
        Topic.Shape.SetTypes(Mindjet.MindManager.Interop.MmStandardTopicShape.mmShapeOval)
        Topic.TextLabels.AddTextLabel("Managen der Produkt: MP")

        ' Chr(13) & Chr(10) puts a line break inside the topic text, so the label shows on two
        ' lines.
        Topic = Topic.AddSubTopic("Arbeitspaket" & Chr(13) & Chr(10) & "annehmen")  'vbcrlf

        Call Connect.addControlStrip(Topic)

        ' Alpha 81 gives the three stage topics a partly transparent fill, unlike the opaque root.
        Topic.FillColor.SetARGB(CByte(81), CByte(246), CByte(212), CByte(203))
        Topic.Shape.SetTypes(Mindjet.MindManager.Interop.MmStandardTopicShape.mmShapeSCurve)
        Topic.TextLabels.AddTextLabel("Managen der Produkt: MP1")

        ' Eingänge is a child of MP1, and its own children are the inputs of this stage.
        Topic = Topic.AddSubTopic("Eingänge")
        Topic.Shape.SetTypes(Mindjet.MindManager.Interop.MmStandardTopicShape.mmShapeTrapezoid1)
        Topic.Icons.AddStockIcon(Mindjet.MindManager.Interop.MmStockIcon.mmIconExclamationMark)

        Topic = Topic.AddSubTopic("Arbeitspaket")

        Call Connect.addControlStrip(Topic)
        ' This link is relative and never sets Absolute. For example, prjRef "P1" and prjName
        ' "Demo" give "P1 - Demo - Projekt Dokumentation Schablone.mmap".
        Topic.CreateHyperlink(prjRef & " - " & prjName & " - Projekt Dokumentation Schablone.mmap")
        Topic.Shape.SetTypes(Mindjet.MindManager.Interop.MmStandardTopicShape.mmShapeRectangle)
        ' The icon is chosen by casting a raw number to the enum rather than by a named member;
        ' the same value is reused on every document leaf.
        Topic.Icons.AddStockIcon(CType(8, Mindjet.MindManager.Interop.MmStockIcon))


        ' Two climbs, from the Arbeitspaket leaf to Eingänge and then to MP1, so that
        ' Aktualisieren becomes a sibling of Eingänge.
        Topic = Topic.ParentTopic
        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Aktualisieren")
        Topic.Shape.SetTypes(Mindjet.MindManager.Interop.MmStandardTopicShape.mmShapeTrapezoid1)
        Topic.Icons.AddStockIcon(CType(57, Mindjet.MindManager.Interop.MmStockIcon))

        Topic = Topic.AddSubTopic("Team Plan")
        Topic.CreateHyperlink(prjRef & " - " & prjName & " - Projekt Dokumentation Schablone.mmap")
        Topic.Shape.SetTypes(Mindjet.MindManager.Interop.MmStandardTopicShape.mmShapeRectangle)
        Topic.Icons.AddStockIcon(CType(8, Mindjet.MindManager.Interop.MmStockIcon))

        ' One climb back to Aktualisieren, so Risikoprotokoll is a sibling of Team Plan.
        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Risikoprotokoll")

        ' Only the extension differs between the two paths; both paths use a path that starts with
        ' a backslash and mark the link absolute.
        If wordFlag Then
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - Risikoprotokoll.doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - Risikoprotokoll.xls")
            Topic.Hyperlink.Absolute = True
        End If

        Topic.Shape.SetTypes(Mindjet.MindManager.Interop.MmStandardTopicShape.mmShapeRectangle)
        Topic.Icons.AddStockIcon(CType(8, Mindjet.MindManager.Interop.MmStockIcon))

        Call Connect.addControlStrip(Topic)

        ' Back to Aktualisieren before adding Qualitätsprotokoll as its next child.
        Topic = Topic.ParentTopic

        Topic = Topic.AddSubTopic("Qualitätsprotokoll")

        If wordFlag Then
            Topic.CreateHyperlink("\Quality File\" & prjRef & " - " & prjName & " - Qualitätsprotokoll.doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Quality File\" & prjRef & " - " & prjName & " - Qualitätsprotokoll.xls")
            Topic.Hyperlink.Absolute = True
        End If


        Topic.Shape.SetTypes(Mindjet.MindManager.Interop.MmStandardTopicShape.mmShapeRectangle)
        Topic.Icons.AddStockIcon(Mindjet.MindManager.Interop.MmStockIcon.mmIconQuestionMark)

        Call Connect.addControlStrip(Topic)

        ' Two climbs, from Qualitätsprotokoll to Aktualisieren and then to MP1, so Ausgänge is
        ' added directly under MP1.
        Topic = Topic.ParentTopic
        Topic = Topic.ParentTopic

        Topic = Topic.AddSubTopic("Ausgänge")
        Topic.Shape.SetTypes(Mindjet.MindManager.Interop.MmStandardTopicShape.mmShapeTrapezoid1)


        Topic.Icons.AddStockIcon(Mindjet.MindManager.Interop.MmStockIcon.mmIconArrowRight)

        Topic = Topic.AddSubTopic("Freigabe" & Chr(13) & Chr(10) & "Arbeitspaket")
        Topic.CreateHyperlink(prjRef & " - " & prjName & " - Projekt Dokumentation Schablone.mmap")
        Topic.Shape.SetTypes(Mindjet.MindManager.Interop.MmStandardTopicShape.mmShapeRectangle)
        Topic.Icons.AddStockIcon(CType(8, Mindjet.MindManager.Interop.MmStockIcon))
        ' Climbs to Ausgänge, then to MP1, which is collapsed; a third climb returns to the branch
        ' root so MP2 becomes a sibling of MP1.
        Topic = Topic.ParentTopic
        Topic = Topic.ParentTopic
        Topic.Collapsed = True
        Topic = Topic.ParentTopic

        '1:n  MP2


        Topic = Topic.AddSubTopic("Arbeitspkaet" & Chr(13) & Chr(10) & "ausführen")

        Call Connect.addControlStrip(Topic)

        Topic.FillColor.SetARGB(CByte(81), CByte(246), CByte(212), CByte(203))
        Topic.Shape.SetTypes(Mindjet.MindManager.Interop.MmStandardTopicShape.mmShapeSCurve)
        Topic.TextLabels.AddTextLabel("Managen der Produkt: MP2")

        Topic = Topic.AddSubTopic("Eingänge")
        Topic.Shape.SetTypes(Mindjet.MindManager.Interop.MmStandardTopicShape.mmShapeTrapezoid1)
        Topic.Icons.AddStockIcon(Mindjet.MindManager.Interop.MmStockIcon.mmIconExclamationMark)

        Topic = Topic.AddSubTopic("Freigabe" & Chr(13) & Chr(10) & "Arbeitspaket")
        Topic.CreateHyperlink(prjRef & " - " & prjName & " - Projekt Dokumentation Schablone.mmap")
        Topic.Shape.SetTypes(Mindjet.MindManager.Interop.MmStandardTopicShape.mmShapeRectangle)
        Topic.Icons.AddStockIcon(CType(8, Mindjet.MindManager.Interop.MmStockIcon))

        ' Back to MP2 after the single input leaf, so the update group sits beside Eingänge.
        Topic = Topic.ParentTopic
        Topic = Topic.ParentTopic

        Topic = Topic.AddSubTopic("Aktualisieren")
        Topic.Shape.SetTypes(Mindjet.MindManager.Interop.MmStandardTopicShape.mmShapeTrapezoid1)
        Topic.Icons.AddStockIcon(CType(57, Mindjet.MindManager.Interop.MmStockIcon))


        Topic = Topic.AddSubTopic("Team Plan")
        Topic.CreateHyperlink(prjRef & " - " & prjName & " - Projekt Dokumentation Schablone.mmap")
        Topic.Shape.SetTypes(Mindjet.MindManager.Interop.MmStandardTopicShape.mmShapeRectangle)
        Topic.Icons.AddStockIcon(CType(8, Mindjet.MindManager.Interop.MmStockIcon))

        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Qualitätsprotokoll")

        If wordFlag Then
            Topic.CreateHyperlink("\Quality File\" & prjRef & " - " & prjName & " - Qualitätsprotokoll.doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Quality File\" & prjRef & " - " & prjName & " - Qualitätsprotokoll.xls")
            Topic.Hyperlink.Absolute = True
        End If

        Topic.Shape.SetTypes(Mindjet.MindManager.Interop.MmStandardTopicShape.mmShapeRectangle)
        Topic.Icons.AddStockIcon(Mindjet.MindManager.Interop.MmStockIcon.mmIconQuestionMark)

        Call Connect.addControlStrip(Topic)

        ' Climbs from Qualitätsprotokoll through Aktualisieren to MP2.
        Topic = Topic.ParentTopic
        Topic = Topic.ParentTopic

        Topic = Topic.AddSubTopic("Ausgänge")
        Topic.Shape.SetTypes(Mindjet.MindManager.Interop.MmStandardTopicShape.mmShapeTrapezoid1)
        Topic.Icons.AddStockIcon(Mindjet.MindManager.Interop.MmStockIcon.mmIconArrowRight)

        ' Of the output leaves, only this one gets a control strip.
        Topic = Topic.AddSubTopic("Checkpoint Berichte")
        Call Connect.addControlStrip(Topic)
        Topic.CreateHyperlink(prjRef & " - " & prjName & " - Projekt Dokumentation Schablone.mmap")
        Topic.Shape.SetTypes(Mindjet.MindManager.Interop.MmStandardTopicShape.mmShapeRectangle)
        Topic.Icons.AddStockIcon(CType(8, Mindjet.MindManager.Interop.MmStockIcon))

        ' Back to Ausgänge so the next leaf is a sibling of Checkpoint Berichte rather than its
        ' child.
        Topic = Topic.ParentTopic

        Topic = Topic.AddSubTopic("Fertiggestellt" & Chr(13) & Chr(10) & "Arbeitspaket")
        Topic.CreateHyperlink(prjRef & " - " & prjName & " - Projekt Dokumentation Schablone.mmap")
        Topic.Shape.SetTypes(Mindjet.MindManager.Interop.MmStandardTopicShape.mmShapeRectangle)
        Topic.Icons.AddStockIcon(CType(8, Mindjet.MindManager.Interop.MmStockIcon))
        ' Same pattern as MP1: up to MP2, collapse it, then up to the branch root for MP3.
        Topic = Topic.ParentTopic
        Topic = Topic.ParentTopic
        Topic.Collapsed = True
        Topic = Topic.ParentTopic

        '1:n  MP3


        Topic = Topic.AddSubTopic("Arbeitspaket" & Chr(13) & Chr(10) & "abliefern")

        Call Connect.addControlStrip(Topic)

        Topic.FillColor.SetARGB(CByte(81), CByte(246), CByte(212), CByte(203))


        Topic.Shape.SetTypes(Mindjet.MindManager.Interop.MmStandardTopicShape.mmShapeSCurve)
        Topic.TextLabels.AddTextLabel("Managen der Produkt: MP3")
        Topic = Topic.AddSubTopic("Eingänge")
        Topic.Shape.SetTypes(Mindjet.MindManager.Interop.MmStandardTopicShape.mmShapeTrapezoid1)
        Topic.Icons.AddStockIcon(Mindjet.MindManager.Interop.MmStockIcon.mmIconExclamationMark)

        Topic = Topic.AddSubTopic("Fertiggestellt" & Chr(13) & Chr(10) & "Arbeitspaket")
        Topic.CreateHyperlink(prjRef & " - " & prjName & " - Projekt Dokumentation Schablone.mmap")
        Topic.Shape.SetTypes(Mindjet.MindManager.Interop.MmStandardTopicShape.mmShapeRectangle)
        Topic.Icons.AddStockIcon(CType(8, Mindjet.MindManager.Interop.MmStockIcon))

        ' One climb to Eingänge, so Qualitätsprotokoll is a sibling of the input leaf.
        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Qualitätsprotokoll")

        If wordFlag Then
            Topic.CreateHyperlink("\Quality File\" & prjRef & " - " & prjName & " - Qualitätsprotokoll.doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Quality File\" & prjRef & " - " & prjName & " - Qualitätsprotokoll.xls")
            Topic.Hyperlink.Absolute = True
        End If

        Topic.Shape.SetTypes(Mindjet.MindManager.Interop.MmStandardTopicShape.mmShapeRectangle)
        Topic.Icons.AddStockIcon(Mindjet.MindManager.Interop.MmStockIcon.mmIconQuestionMark)

        Call Connect.addControlStrip(Topic)

        ' Climbs from Qualitätsprotokoll to Eingänge and then to MP3.
        Topic = Topic.ParentTopic
        Topic = Topic.ParentTopic

        Topic = Topic.AddSubTopic("Ausgänge")
        Topic.Shape.SetTypes(Mindjet.MindManager.Interop.MmStandardTopicShape.mmShapeTrapezoid1)
        Topic.Icons.AddStockIcon(Mindjet.MindManager.Interop.MmStockIcon.mmIconArrowRight)

        Topic = Topic.AddSubTopic("Genehmigt " & Chr(13) & Chr(10) & "Arbeitspaket")
        Topic.CreateHyperlink(prjRef & " - " & prjName & " - Projekt Dokumentation Schablone.mmap")
        Topic.Shape.SetTypes(Mindjet.MindManager.Interop.MmStandardTopicShape.mmShapeRectangle)
        Topic.Icons.AddStockIcon(CType(8, Mindjet.MindManager.Interop.MmStockIcon))
        ' Climbs from the output leaf to Ausgänge and then to MP3, which is collapsed like the
        ' other stages.
        Topic = Topic.ParentTopic
        Topic = Topic.ParentTopic
        Topic.Collapsed = True

        ' The last two climbs go from MP3 to the branch root and then to the caller's original
        ' topic, so a caller can add the next branch beside this one.
        Topic = Topic.ParentTopic
        Topic = Topic.ParentTopic

    End Sub
End Class
End Namespace
