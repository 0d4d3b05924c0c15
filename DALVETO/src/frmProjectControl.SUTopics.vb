' Builds the preparation-phase branch of a MindManager map beneath whatever topic the shared Topic
' member points to when Create_SU_Topics is called. The method moves through the tree by
' reassigning Topic: each AddSubTopic moves it one level down and each ParentTopic moves it one
' level up, so every added level must be matched by the right number of ParentTopic calls. Under
' one phase topic it creates six step topics, labelled SU1 to SU6, each holding Eingänge,
' sometimes Aktualisieren, and Ausgänge groups with document topics beneath them. The shared
' values wordFlag, prjRef and prjName decide the file names and extensions of the hyperlinks. When
' the method returns, Topic is back on the topic it started from.
Imports Mindjet.MindManager.Interop
Imports System.IO
Namespace DALVETO
Partial Public Class frmProjectControl
    Inherits System.Windows.Forms.Form

#Region "Private methods"


#Region "Create structure uplift approvement topics"
    ' /***************
    ' Create topics for the  Uplift Approvement
    ' ***************/
    Private Sub Create_SU_Topics()
        '*************************
        ' - 1ste Topic "Projektvorbereitungsphase: SU"
        Topic = Topic.AddSubTopic("Projektvorbereitungsphase")
        ' Topic now refers to the new phase topic. All six step topics below are added as its
        ' children, and after each step is finished the code climbs back to it before adding the
        ' next one.
        Connect.addControlStrip(Topic)
        ' The phase topic gets a fully opaque fill (alpha 255), while each step topic below uses a
        ' different colour at alpha 81, so the two levels render differently.
        Topic.FillColor.SetARGB(255, 239, 65, 56)
        ' Shape types follow the role of a topic: 6 for the phase, 4 for each step, 8 for each
        ' group topic and 1 for each document topic. Changing the look of one role means changing
        ' every copy of it in this method.
        Topic.Shape.SetTypes(6, 1, 1)
        Topic.TextLabels.AddTextLabel("Projektvorbereitungsphase: SU", True)
        ' SU1, the first step, is created one level below the phase topic, and Topic moves down to
        ' it.
        Topic = Topic.AddSubTopic("Benennen Lenkungsausschuss")
        Connect.addControlStrip(Topic)
        Topic.FillColor.SetARGB(81, 246, 212, 203)
        Topic.Shape.SetTypes(4, 1, 1)
        ' The SU number in this label is the only place the step number is written. The steps
        ' appear in the order they are added, so reordering the blocks does not renumber the
        ' labels.
        Topic.TextLabels.AddTextLabel("Projektvorbereitungsphase: SU1", True)

        ' - Subtopic "Input"
        Topic = Topic.AddSubTopic("Eingänge")
        ' Every Eingänge group uses shape 8 with stock icon 37, every Aktualisieren group uses
        ' icon 57 and every Ausgänge group uses icon 65, so groups with the same role look alike
        ' across all steps.
        Topic.Shape.SetTypes(8, 1, 1)
        Topic.Icons.AddStockIcon(37, True)

        Topic = Topic.AddSubTopic("Projektmandat")
        Topic.Shape.SetTypes(1, 1, 1)
        Topic.Icons.AddStockIcon(67, True)
        ' wordFlag picks the file type of the linked document: .doc when it is set, otherwise
        ' .mmap. For example, prjRef P01 and prjName Alpha give the link Project File\P01 - Alpha
        ' - Projektmandat.doc.
        If wordFlag Then
            Topic.CreateHyperlink("Project File\" + prjRef + " - " + prjName + " - " + "Projektmandat.doc")
            ' Absolute is set only in the .doc branch. In the .mmap branch the hyperlink keeps
            ' whatever Absolute setting CreateHyperlink gave it.
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("Project File\" + prjRef + " - " + prjName + " - " + "Projektmandat.mmap")
        End If
        ' Each step topic and each topic linked to a generated project file is passed to
        ' Connect.addControlStrip. Topics without a link, and topics linking to a Schablone file,
        ' are not passed to it.
        Connect.addControlStrip(Topic)

        '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        ' zurück zum Hauptknoten
        Topic = Topic.ParentTopic
        ' These two ParentTopic calls climb from the document topic through Eingänge back to SU1.
        ' As a result, Aktualisieren becomes a sibling of Eingänge rather than its child.
        Topic = Topic.ParentTopic

        '###################################
        Topic = Topic.AddSubTopic("Aktualisieren")
        ' Aktualisieren gets its own Projektmandat topic, built like the one under Eingänge,
        ' rather than sharing that topic.
        Topic.Shape.SetTypes(8, 1, 1)
        Topic.Icons.AddStockIcon(57, True)

        Topic = Topic.AddSubTopic("Projektmandat")
        Topic.Shape.SetTypes(1, 1, 1)
        Topic.Icons.AddStockIcon(67, True)
        If wordFlag Then
            Topic.CreateHyperlink("\Project File\" + prjRef + " - " + prjName + " - " + "Projektmandat.doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Project File\" + prjRef + " - " + prjName + " - " + "Projektmandat.mmap")
        End If
        Connect.addControlStrip(Topic)

        ' zurück zum Hauptknoten
        Topic = Topic.ParentTopic
        ' Topic is back on SU1 here, so Ausgänge becomes the third group under the step.
        Topic = Topic.ParentTopic

        Topic = Topic.AddSubTopic("Ausgänge")
        Topic.Shape.SetTypes(8, 1, 1)
        Topic.Icons.AddStockIcon(65, True)


        ' vbCrLf splits the title across lines in the map, and any spaces next to the breaks stay
        ' in the topic text.
        Topic = Topic.AddSubTopic("Zustimmen Rollenbeschreibung " + vbCrLf + "für Projektauftraggeber" + vbCrLf + "& Projektmanager")
        Topic.Shape.SetTypes(1, 1, 1)
        Topic.Icons.AddStockIcon(70, True)

        '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        ' zurück zum Hauptknoten
        Topic = Topic.ParentTopic
        ' Only one ParentTopic call is made, so the approval topic and this one are siblings under
        ' Ausgänge.
        Topic = Topic.AddSubTopic("Berufen Projekt Exekutive" + vbCrLf + "& Projektmanager")
        Topic.Shape.SetTypes(1, 1, 1)
        Topic.Icons.AddStockIcon(8, True)


        ' zurück zum Hauptknoten
        Topic = Topic.ParentTopic
        Topic = Topic.ParentTopic
        ' After both ParentTopic calls Topic is SU1 again. Collapsing it hides its groups, and
        ' each later step is collapsed in the same way once it is built.
        Topic.Collapsed = True
        ' Moving up to the phase topic means SU2 is added as the next sibling of SU1.
        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Entwerfen " + vbCrLf + "Projektmanagementteam")
        Connect.addControlStrip(Topic)
        Topic.FillColor.SetARGB(81, 246, 212, 203)
        Topic.Shape.SetTypes(4, 1, 1)
        Topic.TextLabels.AddTextLabel("Projektvorbereitungsphase: SU2", True)
        ' - Subtopic "Input"
        Topic = Topic.AddSubTopic("Eingänge")
        Topic.Shape.SetTypes(8, 1, 1)
        Topic.Icons.AddStockIcon(37, True)

        ' SU2 repeats the approval topic from SU1's outputs as its input. It is a separate topic
        ' with no link and no control strip.
        Topic = Topic.AddSubTopic("Zustimmen Rollenbeschreibung" + vbCrLf + " für Projektauftraggeber " + vbCrLf + "& Projektmanager")
        Topic.Shape.SetTypes(1, 1, 1)
        Topic.Icons.AddStockIcon(70, True)

        '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        ' zurück zum Hauptknoten
        Topic = Topic.ParentTopic
        ' This topic is added under Eingänge after returning from the approval topic, so the two
        ' inputs sit side by side.
        Topic = Topic.AddSubTopic("Projektmandat")
        If wordFlag Then
            Topic.CreateHyperlink("\Project File\" + prjRef + " - " + prjName + " - " + "Projektmandat.doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Project File\" + prjRef + " - " + prjName + " - " + "Projektmandat.mmap")
        End If
        Topic.Shape.SetTypes(1, 1, 1)
        Topic.Icons.AddStockIcon(67, True)
        Connect.addControlStrip(Topic)

        ' zurück zum Hauptknoten
        Topic = Topic.ParentTopic
        Topic = Topic.ParentTopic

        Topic = Topic.AddSubTopic("Ausgänge")
        Topic.Shape.SetTypes(8, 1, 1)
        Topic.Icons.AddStockIcon(65, True)

        ' - Beispielthema "Project Team Structure"
        Topic = Topic.AddSubTopic("Struktur " + vbCrLf + "Projektmanagementteam")
        ' Template links have no Project File prefix, their Absolute setting is left alone, and
        ' wordFlag does not affect them, so each Schablone link in this method points to an .mmap
        ' file.
        Topic.CreateHyperlink(prjRef + " - " + prjName + " - " + "Projekt Organisationsstruktur Schablone.mmap")
        Topic.Shape.SetTypes(1, 1, 1)
        Topic.Icons.AddStockIcon(8, True)

        ' zurück zum Hauptknoten
        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Entwurf Rollenbeschreibung" + vbCrLf + "für die verbleibenden Team")
        Topic.CreateHyperlink(prjRef + " - " + prjName + " - " + "Projekt Organisationsstruktur Schablone.mmap")
        Topic.Shape.SetTypes(1, 1, 1)
        Topic.Icons.AddStockIcon(8, True)

        ' zurück zum Hauptknoten
        Topic = Topic.ParentTopic
        ' Climbing two levels reaches SU2, which is collapsed before moving up to the phase topic.
        Topic = Topic.ParentTopic
        Topic.Collapsed = True
        Topic = Topic.ParentTopic
        ' Subtopic "Create Project Team"
        Topic = Topic.AddSubTopic("Verpflichten" + vbCrLf + "Projektmanagementteam")
        ' SU3 is built like SU2: a control strip, a translucent fill, shape 4 and a label carrying
        ' its SU number.
        Connect.addControlStrip(Topic)
        Topic.FillColor.SetARGB(81, 246, 212, 203)
        Topic.Shape.SetTypes(4, 1, 1)
        Topic.TextLabels.AddTextLabel("Projektvorbereitungsphase: SU3", True)
        ' - Subtopic "Input"
        Topic = Topic.AddSubTopic("Eingänge")
        Topic.Shape.SetTypes(8, 1, 1)
        Topic.Icons.AddStockIcon(37, True)

        ' Both inputs and the output of SU3 link to the same Organisationsstruktur template that
        ' SU2's outputs use.
        Topic = Topic.AddSubTopic("Projekt Management" + vbCrLf + "TeamStruktur")
        Topic.Shape.SetTypes(1, 1, 1)
        Topic.CreateHyperlink(prjRef + " - " + prjName + " - " + "Projekt Organisationsstruktur Schablone.mmap")
        Topic.Icons.AddStockIcon(8, True)

        ' zurück zum Hauptknoten
        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Entwurf Rollenbeschreibung" + vbCrLf + "für die verbleibenden Team")
        Topic.CreateHyperlink(prjRef + " - " + prjName + " - " + "Projekt Organisationsstruktur Schablone.mmap")
        Topic.Shape.SetTypes(1, 1, 1)
        Topic.Icons.AddStockIcon(8, True)

        ' zurück zum Hauptknoten
        Topic = Topic.ParentTopic
        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Ausgänge")
        Topic.Shape.SetTypes(8, 1, 1)
        Topic.Icons.AddStockIcon(65, True)

        Topic = Topic.AddSubTopic("Vereinbarte Rollenbeschreibung")
        Topic.CreateHyperlink(prjRef + " - " + prjName + " - " + "Projekt Organisationsstruktur Schablone.mmap")
        Topic.Shape.SetTypes(1, 1, 1)
        Topic.Icons.AddStockIcon(8, True)

        ' zurück zum Hauptknoten
        Topic = Topic.ParentTopic
        Topic = Topic.ParentTopic
        ' Topic is SU3 here. It is collapsed, and the next line climbs to the phase topic for SU4.
        Topic.Collapsed = True

        ' Subtopic "SU4 Prepare Project Definition"
        Topic = Topic.ParentTopic
        ' SU4 is added as the fourth child of the phase topic. Its Ausgänge group holds three
        ' documents instead of one.
        Topic = Topic.AddSubTopic("Projektbeschreibung" + vbCrLf + "vorbereiten")
        Connect.addControlStrip(Topic)
        Topic.FillColor.SetARGB(81, 246, 212, 203)
        Topic.Shape.SetTypes(4, 1, 1)
        Topic.TextLabels.AddTextLabel("Projektvorbereitungsphase: SU4", True)
        ' - Subtopic "Input"
        Topic = Topic.AddSubTopic("Eingänge")
        Topic.Shape.SetTypes(8, 1, 1)
        Topic.Icons.AddStockIcon(37, True)

        ' - Thema "Project Charter", Hyperlink zu richtiger Datei
        Topic = Topic.AddSubTopic("Projektmandat")
        If wordFlag Then
            Topic.CreateHyperlink("\Project File\" + prjRef + " - " + prjName + " - " + "Projektmandat.doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Project File\" + prjRef + " - " + prjName + " - " + "Projektmandat.mmap")
        End If
        Topic.Shape.SetTypes(1, 1, 1)
        Topic.Icons.AddStockIcon(67, True)
        Connect.addControlStrip(Topic)

        ' zurück zum Hauptknoten
        Topic = Topic.ParentTopic
        Topic = Topic.ParentTopic

        Topic = Topic.AddSubTopic("Ausgänge")
        Topic.Shape.SetTypes(8, 1, 1)
        Topic.Icons.AddStockIcon(65, True)

        ' - Thema "Project Risk Log", Hyperlink zu richtiger Datei
        Topic = Topic.AddSubTopic("Risikoprotokoll")
        ' Risikoprotokoll switches between .doc and .xls instead of .mmap, and Absolute is set in
        ' both branches.
        Connect.addControlStrip(Topic)
        If wordFlag Then
            Topic.CreateHyperlink("\Project File\" + prjRef + " - " + prjName + " - " + "Risikoprotokoll.doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Project File\" + prjRef + " - " + prjName + " - " + "Risikoprotokoll.xls")
            Topic.Hyperlink.Absolute = True
        End If
        Topic.Shape.SetTypes(1, 1, 1)
        Topic.Icons.AddStockIcon(8, True)

        ' - Thema "Project Description", Hyperlink zu richtiger Datei
        Topic = Topic.ParentTopic
        ' Climbing one level from Risikoprotokoll back to Ausgänge makes Projektbeschreibung a
        ' further output of SU4.
        Topic = Topic.AddSubTopic("Projektbeschreibung")
        If wordFlag Then
            Topic.CreateHyperlink("\Project File\" + prjRef + " - " + prjName + " - " + "Projektbeschreibung.doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Project File\" + prjRef + " - " + prjName + " - " + "Projektbeschreibung.mmap")
        End If
        Topic.Shape.SetTypes(1, 1, 1)
        Topic.Icons.AddStockIcon(67, True)
        Connect.addControlStrip(Topic)

        ' zurück zum Hauptknoten
        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Projekttagebuch")
        Connect.addControlStrip(Topic)
        ' Projekttagebuch always links to an .mmap file without the Project File prefix, whatever
        ' the value of wordFlag.
        Topic.CreateHyperlink(prjRef + " - " + prjName + " - " + "Projekttagebuch.mmap")
        Topic.Shape.SetTypes(1, 1, 1)
        Topic.Icons.AddStockIcon(8, True)

        ' zurück zum Hauptknoten
        Topic = Topic.ParentTopic
        Topic = Topic.ParentTopic
        ' Topic is SU4 after the two climbs, and it is collapsed like the earlier steps.
        Topic.Collapsed = True

        Topic = Topic.ParentTopic
        ' Subtopic "Define Project Solution"
        Topic = Topic.AddSubTopic("Projektlösungsansatz" + vbCrLf + "definieren")
        ' SU5 takes SU4's outputs Risikoprotokoll and Projektbeschreibung as its inputs and
        ' produces Projektlösungsansatz, which SU6 then takes as an input.
        Connect.addControlStrip(Topic)
        Topic.FillColor.SetARGB(81, 246, 212, 203)
        Topic.Shape.SetTypes(4, 1, 1)
        Topic.TextLabels.AddTextLabel("Projektvorbereitungsphase: SU5", True)
        ' - Subtopic "Input"
        Topic = Topic.AddSubTopic("Eingänge")
        Topic.Shape.SetTypes(8, 1, 1)
        Topic.Icons.AddStockIcon(37, True)

        ' - Thema "Project Risk Log", Hyperlink zu richtiger Datei
        Topic = Topic.AddSubTopic("Risikoprotokoll")
        Connect.addControlStrip(Topic)
        If wordFlag Then
            Topic.CreateHyperlink("\Project File\" + prjRef + " - " + prjName + " - " + "Risikoprotokoll.doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Project File\" + prjRef + " - " + prjName + " - " + "Risikoprotokoll.xls")
            Topic.Hyperlink.Absolute = True
        End If
        Topic.Shape.SetTypes(1, 1, 1)
        Topic.Icons.AddStockIcon(8, True)

        ' - Thema "Project Description", Hyperlink zu richtiger Datei
        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Projektbeschreibung")
        If wordFlag Then
            Topic.CreateHyperlink("\Project File\" + prjRef + " - " + prjName + " - " + "Projektbeschreibung.doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Project File\" + prjRef + " - " + prjName + " - " + "Projektbeschreibung.mmap")
        End If
        Topic.Shape.SetTypes(1, 1, 1)
        Topic.Icons.AddStockIcon(67, True)
        Connect.addControlStrip(Topic)

        ' zurück zum Hauptknoten
        Topic = Topic.ParentTopic
        Topic = Topic.ParentTopic

        Topic = Topic.AddSubTopic("Ausgänge")
        Topic.Shape.SetTypes(8, 1, 1)
        Topic.Icons.AddStockIcon(65, True)

        ' - Thema "Project Solution Approach", Hyperlink zu richtiger Datei
        Topic = Topic.AddSubTopic("Projektlösungsansatz")
        ' The file name contains an umlaut, so the link text depends on how the target file is
        ' named on disk.
        If wordFlag Then
            Topic.CreateHyperlink("\Project File\" + prjRef + " - " + prjName + " - " + "Projektlösungsansatz.doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Project File\" + prjRef + " - " + prjName + " - " + "Projektlösungsansatz.mmap")
        End If
        Topic.Shape.SetTypes(1, 1, 1)
        Topic.Icons.AddStockIcon(67, True)
        Connect.addControlStrip(Topic)

        ' zurück zum Hauptknoten
        Topic = Topic.ParentTopic
        Topic = Topic.ParentTopic
        Topic.Collapsed = True

        Topic = Topic.ParentTopic
        ' Subtopic "Plan Initiation Phase"
        Topic = Topic.AddSubTopic("Initiierungsphase" + vbCrLf + "planen")
        Connect.addControlStrip(Topic)
        Topic.FillColor.SetARGB(81, 246, 212, 203)
        Topic.Shape.SetTypes(4, 1, 1)
        Topic.TextLabels.AddTextLabel("Projektvorbereitungsphase: SU6", True)
        ' - Subtopic "Input"
        Topic = Topic.AddSubTopic("Eingänge")
        Topic.Shape.SetTypes(8, 1, 1)
        Topic.Icons.AddStockIcon(37, True)

        ' - Thema "Project Solution Approach", Hyperlink zu richtiger Datei
        Topic = Topic.AddSubTopic("Projektlösungsansatz")
        ' This is the same link as SU5's output, rebuilt here as a new topic under SU6's Eingänge.
        If wordFlag Then
            Topic.CreateHyperlink("\Project File\" + prjRef + " - " + prjName + " - " + "Projektlösungsansatz.doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Project File\" + prjRef + " - " + prjName + " - " + "Projektlösungsansatz.mmap")
        End If
        Topic.Shape.SetTypes(1, 1, 1)
        Topic.Icons.AddStockIcon(67, True)
        Connect.addControlStrip(Topic)

        ' - Thema "Project Description", Hyperlink zu richtiger Datei
        Topic = Topic.ParentTopic
        Topic = Topic.AddSubTopic("Projektbeschreibung")
        If wordFlag Then
            Topic.CreateHyperlink("\Project File\" + prjRef + " - " + prjName + " - " + "Projektbeschreibung.doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Project File\" + prjRef + " - " + prjName + " - " + "Projektbeschreibung.mmap")
        End If
        Topic.Shape.SetTypes(1, 1, 1)
        Topic.Icons.AddStockIcon(67, True)
        Connect.addControlStrip(Topic)

        ' zurück zum Hauptknoten
        Topic = Topic.ParentTopic
        Topic = Topic.ParentTopic
        ' Only SU1 and SU6 get an Aktualisieren group. In SU6 it holds Risikoprotokoll, linked the
        ' same way as in SU4 and SU5.
        Topic = Topic.AddSubTopic("Aktualisieren")
        Topic.Shape.SetTypes(8, 1, 1)
        Topic.Icons.AddStockIcon(57, True)

        Topic = Topic.AddSubTopic("Risikoprotokoll")
        Connect.addControlStrip(Topic)
        If wordFlag Then
            Topic.CreateHyperlink("\Project File\" + prjRef + " - " + prjName + " - " + "Risikoprotokoll.doc")
            Topic.Hyperlink.Absolute = True
        Else
            Topic.CreateHyperlink("\Project File\" + prjRef + " - " + prjName + " - " + "Risikoprotokoll.xls")
            Topic.Hyperlink.Absolute = True
        End If
        Topic.Shape.SetTypes(1, 1, 1)
        Topic.Icons.AddStockIcon(8, True)

        ' zurück zum Hauptknoten
        Topic = Topic.ParentTopic
        Topic = Topic.ParentTopic

        ' Topic is back on SU6, so Ausgänge becomes the third group under this step.
        Topic = Topic.AddSubTopic("Ausgänge")
        Topic.Shape.SetTypes(8, 1, 1)
        Topic.Icons.AddStockIcon(65, True)

        ' - Beispielthema "Project Initiation Phase Planning"
        Topic = Topic.AddSubTopic("Projektinitiierung Phasenplan")
        ' This topic links to the Dokumentation template rather than the Organisationsstruktur
        ' template used by SU2 and SU3.
        Topic.CreateHyperlink(prjRef + " - " + prjName + " - " + "Projekt Dokumentation Schablone.mmap")
        Topic.Shape.SetTypes(1, 1, 1)
        Topic.Icons.AddStockIcon(8, True)

        ' zurück zum Hauptknoten
        Topic = Topic.ParentTopic
        Topic = Topic.ParentTopic
        ' SU6, the last step, is collapsed. The phase topic itself is never collapsed, so the six
        ' steps stay visible beneath it.
        Topic.Collapsed = True
        ' This moves up from SU6 to the phase topic.
        Topic = Topic.ParentTopic
        ' The final climb returns Topic to the topic it held on entry, so a caller can add further
        ' branches from there without adjusting Topic first.
        Topic = Topic.ParentTopic

    End Sub
#End Region

#End Region

End Class
End Namespace
