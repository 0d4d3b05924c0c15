Imports Mindjet.MindManager.Interop

Namespace DALVETO
Partial Public Class frmProjectControl
    Inherits System.Windows.Forms.Form

#Region "Create CS Topics"

    ''' <summary>
    ''' Builds the "Steuern einer Phase" branch under the topic held in the Topic field. The branch
    ''' has one root topic and nine control steps labelled CS1 to CS9. Each step has an Eingänge
    ''' section, an Aktualisieren section and an Ausgänge section, and each section holds document
    ''' topics. Topic is used as a moving cursor rather than a local variable: every AddSubTopic
    ''' moves it one level down and every ParentTopic one level up. prjRef, prjName and wordFlag
    ''' must be set before the call, because every link name is built from them when its topic is
    ''' created. If Topic is Nothing on entry, the first AddSubTopic throws. If an interop call
    ''' throws part-way, the topics already added stay in the map and Topic is left at whatever
    ''' depth it had reached. Each call adds a new branch and nothing here looks for one already
    ''' present, so calling twice gives two branches.
    ''' </summary>
    Private Sub Create_CS_Topics()


        'Create Mindmap topics for cs
        Topic = Topic.AddSubTopic("Steuern einer Phase")
        ' Connect.addControlStrip is called on the root, on every step and on some document
        ' topics. Section topics never get it. In some blocks it runs before the hyperlink and
        ' styling, and in others after them.
        Connect.addControlStrip(Topic)
        ' The root is the only topic filled at alpha 255. Every step uses alpha 81, about 32
        ' percent opacity (81 / 255 ≈ 0.32), so the steps read lighter than the root.
        Topic.FillColor.SetARGB(255, 239, 65, 56)
        ' SetTypes takes a shape for standard, floating and callout use. Only the first applies to
        ' a subtopic like this one; the other two are passed because the call needs all three. The
        ' shape tells the level: rounded rectangle for the root, Funnel for steps, Parallelogram
        ' for sections, Bubble for documents.
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeRoundedRectangle, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        ' Steps carry text labels "Kontrolle: CS1" to "Kontrolle: CS9" in the order they are
        ' added, so the label number and the sibling order agree. Inserting a step in the middle
        ' means renumbering the later labels.
        Topic.TextLabels.AddTextLabel("Kontrolle: CS", True)

        ' First control step, CS1. Two-line titles use vbCrLf, so the topic text itself contains a
        ' line break, and any lookup by title must include it.
        Topic = Topic.AddSubTopic("Arbeitspaket" & vbCrLf & "freigeben")
        ' The cursor now sits two levels below the topic that was current on entry: entry, then
        ' the "Steuern einer Phase" root, then this step. Every step block starts from the root at
        ' this same depth. That is why each step ends by climbing back to the root. If a step's
        ' climb is one short or one long, the next step lands inside the previous one or beside
        ' the root.
        Connect.addControlStrip(Topic)
        ' Every step uses the same alpha-81 fill and Funnel shape, so only the title and label
        ' tell the nine steps apart.
        Topic.FillColor.SetARGB(81, 246, 212, 203)
        ' Only the step blocks use Funnel. Together with the alpha-81 fill and the text label, it
        ' is what sets a step apart from sections and documents. If the shape is changed in this
        ' block alone, CS1 no longer looks like the other eight steps, because each of the nine
        ' blocks passes its own copy of these arguments.
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeFunnel, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        ' The label is written out as a literal, not built from a counter. The digit here, the
        ' step's position among the root's children and the CS number in the block comments must
        ' therefore be kept in line by hand. The root carries the shorter label "Kontrolle: CS"
        ' with no digit.
        Topic.TextLabels.AddTextLabel("Kontrolle: CS1", True)

        ' Input section. The CircleC icon marks Eingänge in every step, just as ArrowRight marks
        ' Aktualisieren and CalloutCloud marks Ausgänge.
        Topic = Topic.AddSubTopic("Eingänge")
        ' Sections get a Parallelogram shape but no fill colour, no text label, no hyperlink and
        ' no control strip. The only per-section difference the code sets is the title and the
        ' stock icon. Sections therefore look alike apart from that icon.
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeParallelogram, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        ' Every AddStockIcon call in the method passes True as its second argument, for sections
        ' and documents alike. No call removes an icon, so each topic ends with exactly the icons
        ' its block adds.
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconCircleC, True)

        ' The first document of a section is added directly under the section. Each later sibling
        ' needs a ParentTopic first.
        Topic = Topic.AddSubTopic("Genehmigung für beginnen")
        ' Cursor depth here is four below the entry topic: root, CS1, Eingänge, then this
        ' document. Bubble is the document shape at every depth-four topic in the branch. This
        ' topic has no hyperlink, so it only labels an input and opens nothing.
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeBubble, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        ' ShadowedArrow sits on most unlinked documents, but also on a few linked ones: CS4's
        ' Phasenstatus input, Genehmigt Arbeitspaket, and the outputs of CS7, CS8 and CS9. The
        ' icon alone therefore does not tell whether a topic opens a file.
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconShadowedArrow, True)

        ' Step back to the Eingänge section before adding the next document. Without this, the
        ' next document would become a child of the previous document instead of its sibling.
        Topic = Topic.ParentTopic
        ' AddSubTopic returns the new child and Topic is reassigned to it. The link, shape and
        ' icon calls that follow therefore all go to this new document, not to Eingänge. If the
        ' assignment is dropped and AddSubTopic is called as a statement, the styling lands on the
        ' section instead.
        Topic = Topic.AddSubTopic("Produktbeschreibung" & vbCrLf & "oder Konfigurationsdokumentation")
        ' Links to the project documentation template map. Unlike the register links, this name
        ' has no folder prefix and Absolute is not set here. With prjRef "P-01" and prjName
        ' "Alpha" the name is "P-01 - Alpha - Projekt Dokumentation Schablone.mmap". Many document
        ' topics in the branch point at this same map, so renaming it means changing every such
        ' line.
        Topic.CreateHyperlink(prjRef & " - " & prjName & " - Projekt Dokumentation Schablone.mmap")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeBubble, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        ' Note marks most documents linked to the documentation template map: 22 of them across
        ' the nine steps, against 9 template-map links that carry ShadowedArrow. The same Note
        ' icon also marks the Risikoprotokoll and Produktcheckliste register links.
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconNote, True)

        Topic = Topic.ParentTopic
        ' An unlinked input with the same title as the last of CS5's six outputs. The two are
        ' separate topics in different steps, each built by its own block, so changing one leaves
        ' the other as it is.
        Topic = Topic.AddSubTopic("Arbeit auslösen")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeBubble, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconShadowedArrow, True)

        ' Two steps up, from document to section to step, so the next section is added beside
        ' Eingänge rather than inside it.
        Topic = Topic.ParentTopic
        Topic = Topic.ParentTopic

        ' Update section of CS1. It is reached by AddSubTopic from the step, so it sits at section
        ' depth.
        Topic = Topic.AddSubTopic("Aktualisieren")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeParallelogram, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconArrowRight, True)

        ' This second CS1 section starts directly under Aktualisieren, with no ParentTopic first,
        ' because the cursor is still on the freshly added section. Like the other template-map
        ' links, its name does not depend on the topic title. The line break in the title plays no
        ' part in the link.
        Topic = Topic.AddSubTopic("Phase/Ausnahme" & vbCrLf & "Plan")
        Topic.CreateHyperlink(prjRef & " - " & prjName & " - Projekt Dokumentation Schablone.mmap")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeBubble, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconNote, True)

        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Produktstatusauskunft")
        ' Not every template-map document gets a control strip. In CS1, Produktstatusauskunft and
        ' the Arbeitspaket output get one, while Produktbeschreibung and Phase/Ausnahme Plan do
        ' not. Whether a strip is added is decided per block, not by the kind of link.
        Connect.addControlStrip(Topic)
        Topic.CreateHyperlink(prjRef & " - " & prjName & " - Projekt Dokumentation Schablone.mmap")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeBubble, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconNote, True)

        Topic = Topic.ParentTopic
        ' Register topics follow one pattern: the wordFlag branch for the link, then Bubble shape,
        ' icon and addControlStrip. The same register appears under several steps. Each occurrence
        ' is its own topic with its own link to the same file name, so a change to a name or path
        ' must be repeated in every block.
        Topic = Topic.AddSubTopic("Risikoprotokoll")
        ' wordFlag picks the file type for every register link: .doc when set, .xls otherwise.
        ' Both branches use the same folder and name stem, so only the extension differs, and both
        ' set Absolute.
        If wordFlag Then
            ' Worked example: with prjRef "P-01" and prjName "Alpha" this gives "\Project
            ' File\P-01 - Alpha - Risikoprotokoll.doc". The leading backslash makes it a rooted
            ' path, not one relative to the map. Absolute = True marks the link as absolute. The
            ' link only opens something if a file with exactly this name, umlauts and spaces
            ' included, exists at that path.
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - " & _
                                  "Risikoprotokoll.doc")
            ' Absolute is set through Topic.Hyperlink after CreateHyperlink, so that it applies to
            ' the link this block has just created. Moving the assignment above CreateHyperlink
            ' would separate it from that link.
            Topic.Hyperlink.Absolute = True
        Else
            ' Excel branch. With prjRef "P-01" and prjName "Alpha" the name is "\Project File\P-01
            ' - Alpha - Risikoprotokoll.xls". It differs from the Word name only in the last three
            ' letters.
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - " & _
                                  "Risikoprotokoll.xls")
            ' Both branches of every register block set Absolute. For the registers, the link mode
            ' therefore does not depend on wordFlag. Only Business Case, Projektplan and
            ' Projektvorbereitungsphasenplan leave Absolute unset in their non-Word branch.
            Topic.Hyperlink.Absolute = True
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeBubble, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconNote, True)
        Connect.addControlStrip(Topic)

        Topic = Topic.ParentTopic
        ' Quality registers sit in "\Quality File\" and project documents in "\Project File\". The
        ' folder is spelled out in each block, so moving a document between folders means editing
        ' every block that links it.
        Topic = Topic.AddSubTopic("Qualitätsprotokoll")
        ' wordFlag is read again for every register rather than once at the top. The method itself
        ' never assigns it, so all registers added in one call get the same extension. A change to
        ' wordFlag takes effect only on the next call.
        If wordFlag Then
            ' Worked example for the quality folder: prjRef "P-01" and prjName "Alpha" give
            ' "\Quality File\P-01 - Alpha - Qualitätsprotokoll.doc". The umlaut is part of the
            ' file name and must match the file on disk exactly.
            Topic.CreateHyperlink("\Quality File\" & prjRef & " - " & prjName & " - " & _
                                  "Qualitätsprotokoll.doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Quality File\" & prjRef & " - " & prjName & " - " & _
                                  "Qualitätsprotokoll.xls")
            Topic.Hyperlink.Absolute = True
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeBubble, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        ' The icon depends on the register, not on its folder. Qualitätsprotokoll, Liste der
        ' offenen Punkte, Business Case, Projektplan and Projektvorbereitungsphasenplan take
        ' Rosette. Risikoprotokoll and Produktcheckliste take Note.
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconRosette, True)
        Connect.addControlStrip(Topic)

        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Produktcheckliste")
        If wordFlag Then
            Topic.CreateHyperlink("\Quality File\" & prjRef & " - " & prjName & " - " & _
                                  "Produktcheckliste.doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Quality File\" & prjRef & " - " & prjName & " - " & _
                                  "Produktcheckliste.xls")
            Topic.Hyperlink.Absolute = True
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeBubble, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconNote, True)
        Connect.addControlStrip(Topic)

        Topic = Topic.ParentTopic
        ' Liste der offenen Punkte is built eight times: in the update sections of CS1, CS2, CS3,
        ' CS4, CS7 and CS8, and among the inputs of CS5 and CS6. Each occurrence creates its own
        ' link with the same name, so renaming the register means editing all eight blocks.
        Topic = Topic.AddSubTopic("Liste der offenen Punkte")
        If wordFlag Then
            ' The spaces inside the register name are kept as they are. The Word form for prjRef
            ' "P-01" and prjName "Alpha" is "\Quality File\P-01 - Alpha - Liste der offenen
            ' Punkte.doc", with five words after the last separator.
            Topic.CreateHyperlink("\Quality File\" & prjRef & " - " & prjName & " - " & _
                                  "Liste der offenen Punkte.doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Quality File\" & prjRef & " - " & prjName & " - " & _
                                  "Liste der offenen Punkte.xls")
            Topic.Hyperlink.Absolute = True
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeBubble, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconRosette, True)
        ' This is the sixth and last document under CS1's Aktualisieren, after Phase/Ausnahme
        ' Plan, Produktstatusauskunft, Risikoprotokoll, Qualitätsprotokoll and Produktcheckliste.
        ' Their order among the section's children is simply the order of the blocks.
        Connect.addControlStrip(Topic)


        ' Two steps up, from the last update document to the step, ready for the Ausgänge section.
        Topic = Topic.ParentTopic
        Topic = Topic.ParentTopic

        ' Output section of CS1. It is added last, so it follows Eingänge and Aktualisieren among
        ' the step's children.
        Topic = Topic.AddSubTopic("Ausgänge")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeParallelogram, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconCalloutCloud, True)

        ' The single output of CS1, linked to the documentation template map.
        Topic = Topic.AddSubTopic("Arbeitspaket")
        ' The output's title "Arbeitspaket" is also the start of the CS1 step title. The step
        ' title goes on with a line break and "freigeben", so the two topic texts are not equal,
        ' and a lookup by exact title finds each separately.
        Connect.addControlStrip(Topic)
        Topic.CreateHyperlink(prjRef & " - " & prjName & " - Projekt Dokumentation Schablone.mmap")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeBubble, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        ' This CS1 output carries Note. CS9's linked output "Arbeitspaket Status" carries
        ' ShadowedArrow, even though both link the documentation template map.
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconNote, True)

        ' Closing sequence for a step: document to section, section to step, collapse the step,
        ' then step to root. Collapsed is set after the sections exist, so the finished step is
        ' folded with its content. The last ParentTopic puts the cursor on the root, so the next
        ' step becomes a sibling of this one. All nine steps end with these same four moves.
        Topic = Topic.ParentTopic
        Topic = Topic.ParentTopic
        ' Collapsed is set only on steps. The root, the sections and the documents are never
        ' collapsed by this method. After a full run the root shows its nine steps folded, each
        ' still holding all of its sections and documents.
        Topic.Collapsed = True
        Topic = Topic.ParentTopic

        ' Second control step, CS2. It repeats the CS1 layout: step topic, Eingänge,
        ' Aktualisieren, Ausgänge, each section one AddSubTopic below the step.
        Topic = Topic.AddSubTopic("Fortschrit überwachen")
        Connect.addControlStrip(Topic)
        Topic.FillColor.SetARGB(81, 246, 212, 203)
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeFunnel, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        ' The digit 2 matches this step being the second child added to the root. The root already
        ' has CS1, which was collapsed and left before this AddSubTopic.
        Topic.TextLabels.AddTextLabel("Kontrolle: CS2", True)

        ' Each step's first section is added straight from the step with AddSubTopic and no
        ' ParentTopic, because the cursor is already on the new step and the step has no children
        ' yet.
        Topic = Topic.AddSubTopic("Eingänge")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeParallelogram, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconCircleC, True)

        ' CS2's first input gets a control strip before its template-map link, then Bubble and
        ' Note. Its title contains no line break.
        Topic = Topic.AddSubTopic("Kontrolle Bericht")
        Connect.addControlStrip(Topic)
        Topic.CreateHyperlink(prjRef & " - " & prjName & " - Projekt Dokumentation Schablone.mmap")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeBubble, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconNote, True)

        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Qualitätsprotokoll")
        If wordFlag Then
            Topic.CreateHyperlink("\Quality File\" & prjRef & " - " & prjName & " - " & _
                                  "Qualitätsprotokoll.doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Quality File\" & prjRef & " - " & prjName & " - " & _
                                  "Qualitätsprotokoll.xls")
            Topic.Hyperlink.Absolute = True
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeBubble, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconRosette, True)
        Connect.addControlStrip(Topic)

        Topic = Topic.ParentTopic
        ' This title, with its line break, is the same text as CS9's output. Both link the
        ' documentation template map, but this input carries Note and the CS9 output carries
        ' ShadowedArrow.
        Topic = Topic.AddSubTopic("Arbeitspaket" & vbCrLf & "Status")
        Topic.CreateHyperlink(prjRef & " - " & prjName & " - Projekt Dokumentation Schablone.mmap")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeBubble, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconNote, True)

        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Team Plan")
        Topic.CreateHyperlink(prjRef & " - " & prjName & " - Projekt Dokumentation Schablone.mmap")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeBubble, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        ' Team Plan is the fourth and last CS2 input. After it, two ParentTopic calls take the
        ' cursor from depth four to the step at depth two.
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconNote, True)


        Topic = Topic.ParentTopic
        Topic = Topic.ParentTopic

        Topic = Topic.AddSubTopic("Aktualisieren")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeParallelogram, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconArrowRight, True)

        Topic = Topic.AddSubTopic("Liste der offenen Punkte")
        If wordFlag Then
            Topic.CreateHyperlink("\Quality File\" & prjRef & " - " & prjName & " - " & _
                                  "Liste der offenen Punkte.doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Quality File\" & prjRef & " - " & prjName & " - " & _
                                  "Liste der offenen Punkte.xls")
            Topic.Hyperlink.Absolute = True
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeBubble, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconRosette, True)
        Connect.addControlStrip(Topic)

        Topic = Topic.ParentTopic
        ' Phasenplan is built in CS2, CS3, CS5, CS6, CS7 and CS8. In each of these six blocks it
        ' gets a control strip before its link to the documentation template map, then Bubble and
        ' Note.
        Topic = Topic.AddSubTopic("Phasenplan")
        Connect.addControlStrip(Topic)
        Topic.CreateHyperlink(prjRef & " - " & prjName & " - Projekt Dokumentation Schablone.mmap")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeBubble, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconNote, True)

        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Produktcheckliste")
        If wordFlag Then
            Topic.CreateHyperlink("\Quality File\" & prjRef & " - " & prjName & " - " & _
                                  "Produktcheckliste.doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Quality File\" & prjRef & " - " & prjName & " - " & _
                                  "Produktcheckliste.xls")
            Topic.Hyperlink.Absolute = True
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeBubble, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconNote, True)
        Connect.addControlStrip(Topic)

        Topic = Topic.ParentTopic
        ' Produktstatusauskunft is built in CS1, CS2, CS5, CS7 and CS9, each time with a control
        ' strip, the template-map link and Note. These five copies are separate topics that must
        ' be kept alike by hand.
        Topic = Topic.AddSubTopic("Produktstatusauskunft")
        Connect.addControlStrip(Topic)
        Topic.CreateHyperlink(prjRef & " - " & prjName & " - Projekt Dokumentation Schablone.mmap")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeBubble, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconNote, True)

        Topic = Topic.ParentTopic
        Topic = Topic.ParentTopic

        Topic = Topic.AddSubTopic("Ausgänge")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeParallelogram, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconCalloutCloud, True)

        ' Output topics without a hyperlink get only the Bubble shape and the ShadowedArrow icon,
        ' so clicking them opens nothing.
        Topic = Topic.AddSubTopic("Phasenstatus")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeBubble, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconShadowedArrow, True)

        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Produkt Status" & vbCrLf & "Account")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeBubble, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        ' This is the second and last CS2 output. Neither CS2 output is linked or gets a control
        ' strip.
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconShadowedArrow, True)

        Topic = Topic.ParentTopic
        Topic = Topic.ParentTopic
        Topic.Collapsed = True
        Topic = Topic.ParentTopic

        ' Third control step, CS3. Its inputs mix template-map links with Project File documents
        ' that follow the wordFlag rule.
        Topic = Topic.AddSubTopic("Offenen Punkt" & vbCrLf & "aufnehmen")
        Connect.addControlStrip(Topic)
        Topic.FillColor.SetARGB(81, 246, 212, 203)
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeFunnel, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        ' The label digit 3 follows from CS3 being the third child added to the root, after CS1
        ' and CS2 have each been closed with the four-move climb.
        Topic.TextLabels.AddTextLabel("Kontrolle: CS3", True)

        Topic = Topic.AddSubTopic("Eingänge")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeParallelogram, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconCircleC, True)

        ' In Word mode the Business Case is a .doc in "\Project File\". Otherwise the link points
        ' at a .mmap with the same stem, not an .xls. Only the .doc branch sets Absolute; the
        ' .mmap link keeps whatever CreateHyperlink gave it. Projektplan and
        ' Projektvorbereitungsphasenplan follow the same rule.
        Topic = Topic.AddSubTopic("Business Case")
        If wordFlag Then
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - " & _
                                  "Business Case.doc")
            Topic.Hyperlink.Absolute = True
        Else
            ' Non-Word branch. With prjRef "P-01" and prjName "Alpha" it gives "\Project File\P-01
            ' - Alpha - Business Case.mmap". The folder prefix and its leading backslash stay, but
            ' Hyperlink.Absolute is not assigned.
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - " & _
                                  "Business Case.mmap")
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeBubble, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        ' The Rosette icon and the control strip are added after the If block, so both wordFlag
        ' branches end with the same icon and strip. Only the link name and the Absolute
        ' assignment depend on the flag.
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconRosette, True)
        Connect.addControlStrip(Topic)

        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Phasenplan")
        Connect.addControlStrip(Topic)
        Topic.CreateHyperlink(prjRef & " - " & prjName & " - Projekt Dokumentation Schablone.mmap")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeBubble, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconNote, True)

        Topic = Topic.ParentTopic
        ' Projektplan follows the Business Case rule: .doc with Absolute in Word mode, .mmap
        ' without it otherwise. It is an input in CS3, CS5, CS7 and CS8, four separate blocks with
        ' identical calls.
        Topic = Topic.AddSubTopic("Projektplan")
        If wordFlag Then
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - " & _
                                  "Projektplan.doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - " & _
                                  "Projektplan.mmap")
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeBubble, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconRosette, True)
        Connect.addControlStrip(Topic)

        Topic = Topic.ParentTopic
        Topic = Topic.ParentTopic

        Topic = Topic.AddSubTopic("Aktualisieren")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeParallelogram, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconArrowRight, True)

        Topic = Topic.AddSubTopic("Liste der offenen Punkte")
        If wordFlag Then
            Topic.CreateHyperlink("\Quality File\" & prjRef & " - " & prjName & " - " & _
                                  "Liste der offenen Punkte.doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Quality File\" & prjRef & " - " & prjName & " - " & _
                                  "Liste der offenen Punkte.xls")
            Topic.Hyperlink.Absolute = True
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeBubble, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconRosette, True)
        Connect.addControlStrip(Topic)

        ' CS3 has no Ausgänge section. From its single update document the cursor climbs to the
        ' step, the step is collapsed, and the cursor returns to the root. CS3 therefore has only
        ' two sections.
        Topic = Topic.ParentTopic
        Topic = Topic.ParentTopic
        Topic.Collapsed = True
        Topic = Topic.ParentTopic

        ' Fourth control step, CS4. It has one input and two update registers, and no Ausgänge
        ' section: after the update block the step is closed directly.
        Topic = Topic.AddSubTopic("Offenen Punkt" & vbCrLf & "prüfen")
        Connect.addControlStrip(Topic)
        Topic.FillColor.SetARGB(81, 246, 212, 203)
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeFunnel, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        Topic.TextLabels.AddTextLabel("Kontrolle: CS4", True)

        Topic = Topic.AddSubTopic("Eingänge")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeParallelogram, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconCircleC, True)

        ' This Phasenstatus topic links to the template map. The other Phasenstatus document
        ' topics in the branch carry no link.
        Topic = Topic.AddSubTopic("Phasenstatus")
        Topic.CreateHyperlink(prjRef & " - " & prjName & " - Projekt Dokumentation Schablone.mmap")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeBubble, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconShadowedArrow, True)

        ' Depth trace: Phasenstatus is at four, this line brings the cursor to Eingänge at three,
        ' and the next line to CS4 at two. Aktualisieren then becomes CS4's second child.
        Topic = Topic.ParentTopic
        Topic = Topic.ParentTopic

        Topic = Topic.AddSubTopic("Aktualisieren")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeParallelogram, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconArrowRight, True)

        Topic = Topic.AddSubTopic("Liste der offenen Punkte")
        If wordFlag Then
            Topic.CreateHyperlink("\Quality File\" & prjRef & " - " & prjName & " - " & _
                                  "Liste der offenen Punkte.doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Quality File\" & prjRef & " - " & prjName & " - " & _
                                  "Liste der offenen Punkte.xls")
            Topic.Hyperlink.Absolute = True
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeBubble, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconRosette, True)
        Connect.addControlStrip(Topic)

        Topic = Topic.ParentTopic
        ' Risikoprotokoll is built six times, in CS1, CS4, CS5, CS6, CS7 and CS8. Every copy uses
        ' the "\Project File\" folder, the .doc/.xls split with Absolute in both branches, and the
        ' Note icon.
        Topic = Topic.AddSubTopic("Risikoprotokoll")
        If wordFlag Then
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - " & _
                                  "Risikoprotokoll.doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - " & _
                                  "Risikoprotokoll.xls")
            Topic.Hyperlink.Absolute = True
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeBubble, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconNote, True)
        Connect.addControlStrip(Topic)

        ' CS4 closes straight after Aktualisieren. The closing still uses the usual two steps up,
        ' the collapse and the step to the root, because the cursor is on a depth-four document
        ' here, just as it is after an Ausgänge section.
        Topic = Topic.ParentTopic
        Topic = Topic.ParentTopic
        Topic.Collapsed = True
        Topic = Topic.ParentTopic

        ' Fifth control step, CS5. The step has the same title as the Phasenstatus document
        ' topics, so a lookup by title alone finds more than one topic.
        Topic = Topic.AddSubTopic("Phasenstatus")
        Connect.addControlStrip(Topic)
        Topic.FillColor.SetARGB(81, 246, 212, 203)
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeFunnel, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        Topic.TextLabels.AddTextLabel("Kontrolle: CS5", True)

        Topic = Topic.AddSubTopic("Eingänge")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeParallelogram, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconCircleC, True)

        ' CS5's first input is added directly under Eingänge. The eight that follow each need a
        ' ParentTopic first. That gives nine inputs, the same number as CS6's Eingänge section.
        Topic = Topic.AddSubTopic("Liste der offenen Punkte")
        If wordFlag Then
            Topic.CreateHyperlink("\Quality File\" & prjRef & " - " & prjName & " - " & _
                                  "Liste der offenen Punkte.doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Quality File\" & prjRef & " - " & prjName & " - " & _
                                  "Liste der offenen Punkte.xls")
            Topic.Hyperlink.Absolute = True
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeBubble, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconRosette, True)
        Connect.addControlStrip(Topic)

        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Risikoprotokoll")
        If wordFlag Then
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - " & _
                                  "Risikoprotokoll.doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - " & _
                                  "Risikoprotokoll.xls")
            Topic.Hyperlink.Absolute = True
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeBubble, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconNote, True)
        Connect.addControlStrip(Topic)

        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Projektplan")
        If wordFlag Then
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - " & _
                                  "Projektplan.doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - " & _
                                  "Projektplan.mmap")
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeBubble, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconRosette, True)
        Connect.addControlStrip(Topic)

        Topic = Topic.ParentTopic
        ' Produktcheckliste is built in CS1 and CS2 as an update document and in CS5 and CS6 as an
        ' input. All four use "\Quality File\", the .doc/.xls split with Absolute in both
        ' branches, Note, and a control strip added last.
        Topic = Topic.AddSubTopic("Produktcheckliste")
        If wordFlag Then
            Topic.CreateHyperlink("\Quality File\" & prjRef & " - " & prjName & " - " & _
                                  "Produktcheckliste.doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Quality File\" & prjRef & " - " & prjName & " - " & _
                                  "Produktcheckliste.xls")
            Topic.Hyperlink.Absolute = True
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeBubble, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconNote, True)
        Connect.addControlStrip(Topic)

        Topic = Topic.ParentTopic
        ' Qualitätsprotokoll is built in CS1, CS2, CS5, CS6 and CS9. Each copy has the same
        ' quality-folder link, Rosette icon and trailing control strip, so a change to its name or
        ' folder must be made five times.
        Topic = Topic.AddSubTopic("Qualitätsprotokoll")
        If wordFlag Then
            Topic.CreateHyperlink("\Quality File\" & prjRef & " - " & prjName & " - " & _
                                  "Qualitätsprotokoll.doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Quality File\" & prjRef & " - " & prjName & " - " & _
                                  "Qualitätsprotokoll.xls")
            Topic.Hyperlink.Absolute = True
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeBubble, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconRosette, True)
        Connect.addControlStrip(Topic)

        Topic = Topic.ParentTopic
        ' Business Case is an input in CS3, CS5, CS7 and CS8. Every copy has the .doc link with
        ' Absolute in Word mode and the .mmap link without Absolute otherwise.
        Topic = Topic.AddSubTopic("Business Case")
        If wordFlag Then
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - " & _
                                  "Business Case.doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - " & _
                                  "Business Case.mmap")
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeBubble, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconRosette, True)
        Connect.addControlStrip(Topic)

        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Produktstatusauskunft")
        Connect.addControlStrip(Topic)
        Topic.CreateHyperlink(prjRef & " - " & prjName & " - Projekt Dokumentation Schablone.mmap")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeBubble, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconNote, True)

        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Phasenplan")
        Connect.addControlStrip(Topic)
        Topic.CreateHyperlink(prjRef & " - " & prjName & " - Projekt Dokumentation Schablone.mmap")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeBubble, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconNote, True)

        Topic = Topic.ParentTopic
        ' This input is titled "Konzessionen" and links the documentation template map with Note.
        ' The CS7 and CS8 outputs titled "Konzession" are separate topics with different text, so
        ' an exact title lookup does not match across them.
        Topic = Topic.AddSubTopic("Konzessionen")
        Topic.CreateHyperlink(prjRef & " - " & prjName & " - Projekt Dokumentation Schablone.mmap")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeBubble, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconNote, True)

        ' CS5 has no Aktualisieren section. The two ParentTopic calls lead from the last input
        ' straight back to the step, and Ausgänge becomes the step's second child.
        Topic = Topic.ParentTopic
        Topic = Topic.ParentTopic

        Topic = Topic.AddSubTopic("Ausgänge")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeParallelogram, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconCalloutCloud, True)

        ' CS5 has six output topics, and none of them is linked to a file.
        Topic = Topic.AddSubTopic("Plan Abweichung")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeBubble, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconShadowedArrow, True)

        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Toleranz Bedrohungt")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeBubble, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconShadowedArrow, True)

        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Phasenstatus")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeBubble, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconShadowedArrow, True)

        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Phase Ende" & vbCrLf & "Benachrichtigung")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeBubble, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconShadowedArrow, True)

        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Auslösen für" & vbCrLf & "Projekt Ende")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeBubble, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconShadowedArrow, True)

        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Arbeit auslösen")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeBubble, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        ' This is the last of CS5's six outputs. Its title matches the unlinked CS1 input "Arbeit
        ' auslösen", and both carry ShadowedArrow.
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconShadowedArrow, True)

        Topic = Topic.ParentTopic
        Topic = Topic.ParentTopic
        Topic.Collapsed = True
        Topic = Topic.ParentTopic

        ' Sixth control step, CS6.
        Topic = Topic.AddSubTopic("Über Projektstatus berichten")
        ' CS6 has the same section layout as CS5: Eingänge and Ausgänge only, with nine inputs and
        ' two outputs. Its step block is otherwise identical to the other steps apart from title
        ' and label.
        Connect.addControlStrip(Topic)
        Topic.FillColor.SetARGB(81, 246, 212, 203)
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeFunnel, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        Topic.TextLabels.AddTextLabel("Kontrolle: CS6", True)

        Topic = Topic.AddSubTopic("Eingänge")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeParallelogram, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconCircleC, True)

        Topic = Topic.AddSubTopic("Phasenplan")
        Connect.addControlStrip(Topic)
        Topic.CreateHyperlink(prjRef & " - " & prjName & " - Projekt Dokumentation Schablone.mmap")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeBubble, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconNote, True)

        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Produktcheckliste")
        If wordFlag Then
            Topic.CreateHyperlink("\Quality File\" & prjRef & " - " & prjName & " - " & _
                                  "Produktcheckliste.doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Quality File\" & prjRef & " - " & prjName & " - " & _
                                  "Produktcheckliste.xls")
            Topic.Hyperlink.Absolute = True
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeBubble, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconNote, True)
        Connect.addControlStrip(Topic)

        Topic = Topic.ParentTopic
        ' The title starts with "Zurück" and a line break. It links the documentation template
        ' map, not a register file, so it has no folder prefix and no Absolute.
        Topic = Topic.AddSubTopic("Zurück" & vbCrLf & "Projektstatusbericht")
        Topic.CreateHyperlink(prjRef & " - " & prjName & " - Projekt Dokumentation Schablone.mmap")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeBubble, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconNote, True)

        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Checkpoint Berichte")
        Connect.addControlStrip(Topic)
        Topic.CreateHyperlink(prjRef & " - " & prjName & " - Projekt Dokumentation Schablone.mmap")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeBubble, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconNote, True)

        Topic = Topic.ParentTopic
        ' An unlinked input with ShadowedArrow and no control strip. This is the same pattern as
        ' the unlinked output topics, so being in Eingänge does not change how an unlinked
        ' document is styled.
        Topic = Topic.AddSubTopic("Phasenstatus")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeBubble, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconShadowedArrow, True)

        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Risikoprotokoll")
        If wordFlag Then
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - " & _
                                  "Risikoprotokoll.doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - " & _
                                  "Risikoprotokoll.xls")
            Topic.Hyperlink.Absolute = True
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeBubble, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconNote, True)
        Connect.addControlStrip(Topic)

        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Liste der offenen Punkte")
        If wordFlag Then
            Topic.CreateHyperlink("\Quality File\" & prjRef & " - " & prjName & " - " & _
                                  "Liste der offenen Punkte.doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Quality File\" & prjRef & " - " & prjName & " - " & _
                                  "Liste der offenen Punkte.xls")
            Topic.Hyperlink.Absolute = True
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeBubble, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconRosette, True)
        Connect.addControlStrip(Topic)

        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Qualitätsprotokoll")
        If wordFlag Then
            Topic.CreateHyperlink("\Quality File\" & prjRef & " - " & prjName & " - " & _
                                  "Qualitätsprotokoll.doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Quality File\" & prjRef & " - " & prjName & " - " & _
                                  "Qualitätsprotokoll.xls")
            Topic.Hyperlink.Absolute = True
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeBubble, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconRosette, True)
        Connect.addControlStrip(Topic)

        Topic = Topic.ParentTopic
        ' The communication plan links to a second template map, "Projekt Kommunikation
        ' Schablone.mmap", built from the same prjRef and prjName stem. The output to interested
        ' parties below links to the same map.
        Topic = Topic.AddSubTopic("Kommunikationsplan")
        ' Worked example: prjRef "P-01" and prjName "Alpha" give "P-01 - Alpha - Projekt
        ' Kommunikation Schablone.mmap". Like the documentation template link, it has no folder
        ' prefix and no Absolute assignment.
        Topic.CreateHyperlink(prjRef & " - " & prjName & " - " & _
                              "Projekt Kommunikation Schablone.mmap")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeBubble, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconNote, True)
        ' The control strip is added last here, as in the register blocks, although the link goes
        ' to a template map. The position of addControlStrip within a block is not tied to the
        ' kind of link.
        Connect.addControlStrip(Topic)

        ' CS6, like CS5, skips Aktualisieren. These two climbs lead from Kommunikationsplan to the
        ' step, and Ausgänge is added on the very next line.
        Topic = Topic.ParentTopic
        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Ausgänge")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeParallelogram, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconCalloutCloud, True)

        Topic = Topic.AddSubTopic("Highlight Bericht")
        ' This is the first of CS6's two outputs: a template-map link with Note and no control
        ' strip. Neither CS6 output gets a strip.
        Topic.CreateHyperlink(prjRef & " - " & prjName & " - Projekt Dokumentation Schablone.mmap")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeBubble, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconNote, True)

        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Mitteilung an" & vbCrLf & "interessierte Parteien")
        ' This is the second link to the communication template map in CS6 and the only one in an
        ' output section. The name is built the same way as for Kommunikationsplan, so both point
        ' at the same file name.
        Topic.CreateHyperlink(prjRef & " - " & prjName & " - " & _
                               "Projekt Kommunikation Schablone.mmap")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeBubble, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        ' This topic gets two icons, Rosette and Note. Each AddStockIcon call adds one icon.
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconRosette, True)
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconNote, True)

        Topic = Topic.ParentTopic
        Topic = Topic.ParentTopic
        Topic.Collapsed = True
        Topic = Topic.ParentTopic

        ' Seventh control step, CS7.
        Topic = Topic.AddSubTopic("Korrekturmassnahmen" & vbCrLf & "einleiten")
        Connect.addControlStrip(Topic)
        Topic.FillColor.SetARGB(81, 246, 212, 203)
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeFunnel, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        Topic.TextLabels.AddTextLabel("Kontrolle: CS7", True)

        Topic = Topic.AddSubTopic("Eingänge")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeParallelogram, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconCircleC, True)

        ' Both CS7 and CS8 begin with this unlinked input, styled like the unlinked outputs. Each
        ' copy is built by its own block.
        Topic = Topic.AddSubTopic("Toleranz Bedrohung")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeBubble, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconShadowedArrow, True)

        Topic = Topic.ParentTopic
        ' Projektvorbereitungsphasenplan is built only in CS7 and CS8. Both copies use the
        ' .doc/.mmap split and the Rosette icon, and set Absolute only in the Word branch.
        Topic = Topic.AddSubTopic("Projektvorbereitungsphasenplan")
        If wordFlag Then
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - " & _
                                  "Projektvorbereitungsphasenplan.doc")
            Topic.Hyperlink.Absolute = True
        Else
            ' With prjRef "P-01" and prjName "Alpha" this gives "\Project File\P-01 - Alpha -
            ' Projektvorbereitungsphasenplan.mmap". Hyperlink.Absolute is not assigned in this
            ' branch.
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - " & _
                                  "Projektvorbereitungsphasenplan.mmap")
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeBubble, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconRosette, True)
        Connect.addControlStrip(Topic)

        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Business Case")
        If wordFlag Then
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - " & _
                                  "Business Case.doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - " & _
                                  "Business Case.mmap")
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeBubble, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconRosette, True)
        Connect.addControlStrip(Topic)

        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Phasenplan")
        Connect.addControlStrip(Topic)
        Topic.CreateHyperlink(prjRef & " - " & prjName & " - Projekt Dokumentation Schablone.mmap")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeBubble, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconNote, True)

        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Projektplan")
        If wordFlag Then
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - " & _
                                  "Projektplan.doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - " & _
                                  "Projektplan.mmap")
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeBubble, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconRosette, True)
        Connect.addControlStrip(Topic)

        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Risikoprotokoll")
        If wordFlag Then
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - " & _
                                  "Risikoprotokoll.doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - " & _
                                  "Risikoprotokoll.xls")
            Topic.Hyperlink.Absolute = True
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeBubble, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconNote, True)
        Connect.addControlStrip(Topic)

        Topic = Topic.ParentTopic
        ' Only CS7 has this input. Its control strip comes before the template-map link, as with
        ' the Phasenplan and Produktstatusauskunft blocks.
        Topic = Topic.AddSubTopic("Ausnahmeplan")
        Connect.addControlStrip(Topic)
        Topic.CreateHyperlink(prjRef & " - " & prjName & " - Projekt Dokumentation Schablone.mmap")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeBubble, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconNote, True)

        Topic = Topic.ParentTopic
        ' Decision topic with no link. It only marks an input that arrives from outside the
        ' document set.
        Topic = Topic.AddSubTopic("Lenkungsauschuss" & vbCrLf & "Entscheidung")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeBubble, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconShadowedArrow, True)

        Topic = Topic.ParentTopic
        Topic = Topic.ParentTopic

        ' CS7 has an Aktualisieren section again, unlike CS5 and CS6. It becomes the step's second
        ' child, after Eingänge.
        Topic = Topic.AddSubTopic("Aktualisieren")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeParallelogram, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconArrowRight, True)

        Topic = Topic.AddSubTopic("Liste der offenen Punkte")
        If wordFlag Then
            Topic.CreateHyperlink("\Quality File\" & prjRef & " - " & prjName & " - " & _
                                  "Liste der offenen Punkte.doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Quality File\" & prjRef & " - " & prjName & " - " & _
                                  "Liste der offenen Punkte.xls")
            Topic.Hyperlink.Absolute = True
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeBubble, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconRosette, True)
        Connect.addControlStrip(Topic)

        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Produktstatusauskunft")
        Connect.addControlStrip(Topic)
        Topic.CreateHyperlink(prjRef & " - " & prjName & " - Projekt Dokumentation Schablone.mmap")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeBubble, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconNote, True)

        Topic = Topic.ParentTopic
        Topic = Topic.ParentTopic

        Topic = Topic.AddSubTopic("Ausgänge")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeParallelogram, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconCalloutCloud, True)

        ' CS7 and CS8 share these three outputs. Each one is linked to the template map even
        ' though it carries the ShadowedArrow icon.
        Topic = Topic.AddSubTopic("Auslösen von" & vbCrLf & "verfrüht Projektabschlusses")
        ' None of the three CS7 outputs gets a control strip. Each links the documentation
        ' template map, and the line break in the title plays no part in the link name.
        Topic.CreateHyperlink(prjRef & " - " & prjName & " - Projekt Dokumentation Schablone.mmap")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeBubble, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconShadowedArrow, True)

        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Ausnahmeplan" & vbCrLf & "anfordern")
        Topic.CreateHyperlink(prjRef & " - " & prjName & " - Projekt Dokumentation Schablone.mmap")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeBubble, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconShadowedArrow, True)

        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Konzession")
        Topic.CreateHyperlink(prjRef & " - " & prjName & " - Projekt Dokumentation Schablone.mmap")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeBubble, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconShadowedArrow, True)

        Topic = Topic.ParentTopic
        Topic = Topic.ParentTopic
        Topic.Collapsed = True
        Topic = Topic.ParentTopic

        ' Eighth control step, CS8. Its inputs match CS7 without Ausnahmeplan, its update section
        ' holds only Liste der offenen Punkte, and its outputs are the same.
        Topic = Topic.AddSubTopic("Offene Punkte" & vbCrLf & "eskalieren")
        Connect.addControlStrip(Topic)
        Topic.FillColor.SetARGB(81, 246, 212, 203)
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeFunnel, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        ' The digit 8 matches this being the eighth child of the root. The CS7 block before it
        ' closed with the same four moves as every other step.
        Topic.TextLabels.AddTextLabel("Kontrolle: CS8", True)

        Topic = Topic.AddSubTopic("Eingänge")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeParallelogram, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconCircleC, True)

        Topic = Topic.AddSubTopic("Toleranz Bedrohung")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeBubble, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconShadowedArrow, True)

        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Projektvorbereitungsphasenplan")
        If wordFlag Then
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - " & _
                                  "Projektvorbereitungsphasenplan.doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - " & _
                                  "Projektvorbereitungsphasenplan.mmap")
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeBubble, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconRosette, True)
        Connect.addControlStrip(Topic)

        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Business Case")
        If wordFlag Then
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - " & _
                                  "Business Case.doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - " & _
                                  "Business Case.mmap")
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeBubble, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconRosette, True)
        Connect.addControlStrip(Topic)

        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Phasenplan")
        Connect.addControlStrip(Topic)
        Topic.CreateHyperlink(prjRef & " - " & prjName & " - Projekt Dokumentation Schablone.mmap")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeBubble, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconNote, True)

        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Projektplan")
        If wordFlag Then
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - " & _
                                  "Projektplan.doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - " & _
                                  "Projektplan.mmap")
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeBubble, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconRosette, True)
        Connect.addControlStrip(Topic)

        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Risikoprotokoll")
        If wordFlag Then
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - " & _
                                  "Risikoprotokoll.doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Project File\" & prjRef & " - " & prjName & " - " & _
                                  "Risikoprotokoll.xls")
            Topic.Hyperlink.Absolute = True
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeBubble, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconNote, True)
        Connect.addControlStrip(Topic)

        Topic = Topic.ParentTopic
        ' This is the same unlinked decision topic as in CS7, built again from scratch, and the
        ' last of CS8's seven inputs.
        Topic = Topic.AddSubTopic("Lenkungsauschuss" & vbCrLf & "Entscheidung")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeBubble, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconShadowedArrow, True)
        ' This line and the one two lines below make the usual two-step climb from document to
        ' step. The blank line between them does not change the count.
        Topic = Topic.ParentTopic

        Topic = Topic.ParentTopic

        Topic = Topic.AddSubTopic("Aktualisieren")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeParallelogram, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconArrowRight, True)

        ' CS8's update section holds only this document, added directly under Aktualisieren. The
        ' two ParentTopic calls that follow take the cursor back to the step for Ausgänge.
        Topic = Topic.AddSubTopic("Liste der offenen Punkte")
        If wordFlag Then
            Topic.CreateHyperlink("\Quality File\" & prjRef & " - " & prjName & " - " & _
                                  "Liste der offenen Punkte.doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Quality File\" & prjRef & " - " & prjName & " - " & _
                                  "Liste der offenen Punkte.xls")
            Topic.Hyperlink.Absolute = True
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeBubble, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconRosette, True)
        Connect.addControlStrip(Topic)

        Topic = Topic.ParentTopic
        Topic = Topic.ParentTopic

        Topic = Topic.AddSubTopic("Ausgänge")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeParallelogram, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconCalloutCloud, True)

        ' These are the same three outputs as CS7, with the same titles, links and icons and again
        ' no control strips. Changing any title or link in one set means making the same change in
        ' the other.
        Topic = Topic.AddSubTopic("Auslösen von" & vbCrLf & "verfrüht Projektabschlusses")
        Topic.CreateHyperlink(prjRef & " - " & prjName & " - Projekt Dokumentation Schablone.mmap")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeBubble, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconShadowedArrow, True)

        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Ausnahmeplan" & vbCrLf & "anfordern")
        Topic.CreateHyperlink(prjRef & " - " & prjName & " - Projekt Dokumentation Schablone.mmap")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeBubble, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconShadowedArrow, True)

        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Konzession")
        Topic.CreateHyperlink(prjRef & " - " & prjName & " - Projekt Dokumentation Schablone.mmap")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeBubble, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconShadowedArrow, True)

        Topic = Topic.ParentTopic
        Topic = Topic.ParentTopic
        Topic.Collapsed = True
        Topic = Topic.ParentTopic

        ' Ninth and last control step, CS9. The title continues over two source lines but contains
        ' a single vbCrLf.
        Topic = Topic.AddSubTopic("Abgeschlossenes Arbeitspaket" & vbCrLf & _
                                  "entgegennehmen")
        Connect.addControlStrip(Topic)
        Topic.FillColor.SetARGB(81, 246, 212, 203)
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeFunnel, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        ' This is the last label digit. The root's "Kontrolle: CS" plus these nine step labels
        ' make ten text labels added by one call of the method.
        Topic.TextLabels.AddTextLabel("Kontrolle: CS9", True)

        Topic = Topic.AddSubTopic("Eingänge")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeParallelogram, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconCircleC, True)

        ' CS9's single input is a register, added directly under Eingänge, so no ParentTopic comes
        ' before it.
        Topic = Topic.AddSubTopic("Qualitätsprotokoll")
        If wordFlag Then
            Topic.CreateHyperlink("\Quality File\" & prjRef & " - " & prjName & " - " & _
                                  "Qualitätsprotokoll.doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Quality File\" & prjRef & " - " & prjName & " - " & _
                                  "Qualitätsprotokoll.xls")
            Topic.Hyperlink.Absolute = True
        End If
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeBubble, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconRosette, True)
        Connect.addControlStrip(Topic)

        Topic = Topic.ParentTopic
        Topic = Topic.ParentTopic
        ' CS9 adds a Zulassungen section between Eingänge and Aktualisieren, marked with the User
        ' icon. It is reached by two steps up from the input document, like any other section.
        Topic = Topic.AddSubTopic("Zulassungen")
        ' Zulassungen uses the same Parallelogram as the other sections. Only its title and the
        ' User icon set it apart from Eingänge, Aktualisieren and Ausgänge.
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeParallelogram, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconUser, True)

        ' The title has a space before its line break, so the topic text is "Genehmigt " followed
        ' by CRLF and "Arbeitspaket". An exact match on this title must include that space.
        Topic = Topic.AddSubTopic("Genehmigt " & vbCrLf & "Arbeitspaket")
        Topic.CreateHyperlink(prjRef & " - " & prjName & " - Projekt Dokumentation Schablone.mmap")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeBubble, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconShadowedArrow, True)

        ' Two steps up: from the approval document to Zulassungen, then to CS9. Aktualisieren
        ' therefore becomes CS9's third child, after Eingänge and Zulassungen.
        Topic = Topic.ParentTopic
        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Aktualisieren")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeParallelogram, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconArrowRight, True)

        Topic = Topic.AddSubTopic("Produktstatusauskunft")
        Connect.addControlStrip(Topic)
        Topic.CreateHyperlink(prjRef & " - " & prjName & " - Projekt Dokumentation Schablone.mmap")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeBubble, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconNote, True)

        Topic = Topic.ParentTopic
        Topic = Topic.ParentTopic
        ' Ausgänge becomes CS9's fourth and last child. CS9 is the only step with four sections.
        Topic = Topic.AddSubTopic("Ausgänge")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeParallelogram, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                        MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconCalloutCloud, True)

        Topic = Topic.AddSubTopic("Arbeitspaket" & vbCrLf & "Status")
        Topic.CreateHyperlink(prjRef & " - " & prjName & " - Projekt Dokumentation Schablone.mmap")
        Topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeBubble, _
                                                        MmFloatingTopicShape.mmFloatingTopicShapeSimple, _
                                                         MmCalloutTopicShape.mmCalloutTopicShapeSimple)
        ' CS9's single output links the documentation template map but carries ShadowedArrow and
        ' gets no control strip.
        Topic.Icons.AddStockIcon(MmStockIcon.mmStockIconShadowedArrow, True)

        ' Closing of CS9. After the collapse, the next line moves to the root and the last line
        ' moves one level further, back to the entry topic.
        Topic = Topic.ParentTopic
        Topic = Topic.ParentTopic
        Topic.Collapsed = True
        Topic = Topic.ParentTopic
        ' This second step up, from the root topic to the topic that was current on entry,
        ' balances the first AddSubTopic. With it the method's net cursor movement is zero.
        ' Without it the caller would be left on the "Steuern einer Phase" topic.
        Topic = Topic.ParentTopic
    End Sub

#End Region

End Class
End Namespace
