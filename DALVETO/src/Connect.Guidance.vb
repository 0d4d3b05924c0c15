Imports System
Imports System.Windows.Forms
Imports Extensibility
Imports System.Runtime.InteropServices
Imports System.Resources
Imports Microsoft.VisualBasic
Imports AxSHDocVw


Namespace DALVETO
	Partial Public Class Connect

#Region "Add-in Event Processing"
		''' <summary>
		''' Handles the guidance help command. It either shows the version notice or opens the
		''' guidance pane, then picks one page for the selected topic. The choice walks a single
		''' If/ElseIf chain where the first condition that holds wins, so the order of the branches
		''' is part of the mapping. When no branch matches, myPane.browser is not assigned at all.
		''' </summary>
		Private Sub ogcHelpCommand_Click() Handles ogcHelpCommand.Execute

            ' dalvetoVer is not declared in this method, so the value checkVersion returns stays set
            ' for the rest of Connect after this handler ends.
            dalvetoVer = False
            dalvetoVer = checkVersion()
            ' A True result shows the version form and leaves the method without touching the pane
            ' or reading the selection.
            If dalvetoVer = True Then
                ' dispVerFrm shows frmVersion modally and then disposes it, so the handler waits
                ' here until the user closes the form. Nothing in this handler changes
                ' version.txt. While that file stays newer, every click shows the form again and
                ' the pane is never opened.
                Call dispVerFrm()
            Else
                ' The pane is activated and made visible before any page is chosen, so it opens
                ' even when the topic matches none of the branches below.
                OGCPane.Activate()
                ' OGCPane is used here without a Nothing check, so it has to exist before this
                ' command first runs.
                OGCPane.Visible = True
                ' TabVisible is set to False on every click, not only the first.
                OGCPane.TabVisible = False
                dalvetoVer = False
                ' version.txt is read a second time here. The outer branch is only taken when the
                ' first read gave False, so this stores False again unless the file changed
                ' between the two reads.
                dalvetoVer = checkVersion()


                ' Process labels are tested before the topic text, so a labelled topic never
                ' reaches the text branches, even if its text is also listed below. Within a
                ' process, the bare code is tested before its numbered steps, and the processes
                ' come in this fixed order. A topic carrying several labels therefore gets the
                ' page of the first one listed here. Every condition reads
                ' applicationObject.ActiveDocument.Selection.PrimaryTopic again, since nothing is
                ' cached, so a topic that matches nothing costs one interop read per branch.
                If applicationObject.ActiveDocument.Selection.PrimaryTopic.TextLabels.ContainsTextLabel("Projektvorbereitungsphase: SU") Then
                    ' Label pages follow one naming rule: the bare code maps to CODE.htm and
                    ' numbered step n maps to CODE-n.htm. For example, "Planung: PL3" gives
                    ' AppPath & "HTML Guidance Files\PL-3.htm". AppPath is joined with no
                    ' separator added, so it has to end with a backslash. A new label needs both a
                    ' branch here and a file of that exact name in the folder.
                    myPane.browser = AppPath & "HTML Guidance Files\SU.htm"
                ElseIf applicationObject.ActiveDocument.Selection.PrimaryTopic.TextLabels.ContainsTextLabel("Projektvorbereitungsphase: SU1") Then
                    ' Each label branch passes its whole string, with the phase name and colon
                    ' included. Renaming a phase in the maps therefore means changing every string
                    ' of that group here.
                    myPane.browser = AppPath & "HTML Guidance Files\SU-1.htm"
                ElseIf applicationObject.ActiveDocument.Selection.PrimaryTopic.TextLabels.ContainsTextLabel("Projektvorbereitungsphase: SU2") Then
                    myPane.browser = AppPath & "HTML Guidance Files\SU-2.htm"
                ElseIf applicationObject.ActiveDocument.Selection.PrimaryTopic.TextLabels.ContainsTextLabel("Projektvorbereitungsphase: SU3") Then
                    ' For a topic labelled "Projektvorbereitungsphase: SU3", the SU, SU1 and SU2
                    ' checks run first, so this is the fourth condition evaluated. It yields
                    ' AppPath & "HTML Guidance Files\SU-3.htm".
                    myPane.browser = AppPath & "HTML Guidance Files\SU-3.htm"
                ElseIf applicationObject.ActiveDocument.Selection.PrimaryTopic.TextLabels.ContainsTextLabel("Projektvorbereitungsphase: SU4") Then
                    myPane.browser = AppPath & "HTML Guidance Files\SU-4.htm"
                ElseIf applicationObject.ActiveDocument.Selection.PrimaryTopic.TextLabels.ContainsTextLabel("Projektvorbereitungsphase: SU5") Then
                    myPane.browser = AppPath & "HTML Guidance Files\SU-5.htm"
                ElseIf applicationObject.ActiveDocument.Selection.PrimaryTopic.TextLabels.ContainsTextLabel("Projektvorbereitungsphase: SU6") Then
                    ' SU6 is the last step of this group. A higher step number has no branch here.
                    myPane.browser = AppPath & "HTML Guidance Files\SU-6.htm"

                ElseIf applicationObject.ActiveDocument.Selection.PrimaryTopic.TextLabels.ContainsTextLabel("Beginn: IP") Then
                    ' The IP group puts its own phase name "Beginn" before the colon but keeps the
                    ' same CODE / CODE-n file naming, so it needs IP.htm and IP-1.htm to IP-6.htm.
                    myPane.browser = AppPath & "HTML Guidance Files\IP.htm"
                ElseIf applicationObject.ActiveDocument.Selection.PrimaryTopic.TextLabels.ContainsTextLabel("Beginn: IP1") Then
                    myPane.browser = AppPath & "HTML Guidance Files\IP-1.htm"
                ElseIf applicationObject.ActiveDocument.Selection.PrimaryTopic.TextLabels.ContainsTextLabel("Beginn: IP2") Then
                    myPane.browser = AppPath & "HTML Guidance Files\IP-2.htm"
                ElseIf applicationObject.ActiveDocument.Selection.PrimaryTopic.TextLabels.ContainsTextLabel("Beginn: IP3") Then
                    myPane.browser = AppPath & "HTML Guidance Files\IP-3.htm"
                ElseIf applicationObject.ActiveDocument.Selection.PrimaryTopic.TextLabels.ContainsTextLabel("Beginn: IP4") Then
                    myPane.browser = AppPath & "HTML Guidance Files\IP-4.htm"
                ElseIf applicationObject.ActiveDocument.Selection.PrimaryTopic.TextLabels.ContainsTextLabel("Beginn: IP5") Then
                    myPane.browser = AppPath & "HTML Guidance Files\IP-5.htm"
                ElseIf applicationObject.ActiveDocument.Selection.PrimaryTopic.TextLabels.ContainsTextLabel("Beginn: IP6") Then
                    myPane.browser = AppPath & "HTML Guidance Files\IP-6.htm"


                ElseIf applicationObject.ActiveDocument.Selection.PrimaryTopic.TextLabels.ContainsTextLabel("Lenken: DP") Then
                    ' DP has only five numbered steps, so it needs DP.htm and DP-1.htm to
                    ' DP-5.htm.
                    myPane.browser = AppPath & "HTML Guidance Files\DP.htm"
                ElseIf applicationObject.ActiveDocument.Selection.PrimaryTopic.TextLabels.ContainsTextLabel("Lenken: DP1") Then
                    myPane.browser = AppPath & "HTML Guidance Files\DP-1.htm"
                ElseIf applicationObject.ActiveDocument.Selection.PrimaryTopic.TextLabels.ContainsTextLabel("Lenken: DP2") Then
                    myPane.browser = AppPath & "HTML Guidance Files\DP-2.htm"
                ElseIf applicationObject.ActiveDocument.Selection.PrimaryTopic.TextLabels.ContainsTextLabel("Lenken: DP3") Then
                    myPane.browser = AppPath & "HTML Guidance Files\DP-3.htm"
                ElseIf applicationObject.ActiveDocument.Selection.PrimaryTopic.TextLabels.ContainsTextLabel("Lenken: DP4") Then
                    myPane.browser = AppPath & "HTML Guidance Files\DP-4.htm"
                ElseIf applicationObject.ActiveDocument.Selection.PrimaryTopic.TextLabels.ContainsTextLabel("Lenken: DP5") Then
                    ' No branch names DP6. A topic with such a label gets no label page here and
                    ' goes on to the text checks below.
                    myPane.browser = AppPath & "HTML Guidance Files\DP-5.htm"

                ElseIf applicationObject.ActiveDocument.Selection.PrimaryTopic.TextLabels.ContainsTextLabel("Planung: PL") Then
                    ' PL has seven numbered steps under the prefix "Planung:", which is the most
                    ' of any group except CS.
                    myPane.browser = AppPath & "HTML Guidance Files\PL.htm"
                ElseIf applicationObject.ActiveDocument.Selection.PrimaryTopic.TextLabels.ContainsTextLabel("Planung: PL1") Then
                    myPane.browser = AppPath & "HTML Guidance Files\PL-1.htm"
                ElseIf applicationObject.ActiveDocument.Selection.PrimaryTopic.TextLabels.ContainsTextLabel("Planung: PL2") Then
                    myPane.browser = AppPath & "HTML Guidance Files\PL-2.htm"
                ElseIf applicationObject.ActiveDocument.Selection.PrimaryTopic.TextLabels.ContainsTextLabel("Planung: PL3") Then
                    myPane.browser = AppPath & "HTML Guidance Files\PL-3.htm"
                ElseIf applicationObject.ActiveDocument.Selection.PrimaryTopic.TextLabels.ContainsTextLabel("Planung: PL4") Then
                    myPane.browser = AppPath & "HTML Guidance Files\PL-4.htm"
                ElseIf applicationObject.ActiveDocument.Selection.PrimaryTopic.TextLabels.ContainsTextLabel("Planung: PL5") Then
                    myPane.browser = AppPath & "HTML Guidance Files\PL-5.htm"
                ElseIf applicationObject.ActiveDocument.Selection.PrimaryTopic.TextLabels.ContainsTextLabel("Planung: PL6") Then
                    myPane.browser = AppPath & "HTML Guidance Files\PL-6.htm"
                ElseIf applicationObject.ActiveDocument.Selection.PrimaryTopic.TextLabels.ContainsTextLabel("Planung: PL7") Then
                    ' PL7 is the highest PL step, so PL-7.htm is the last file this group needs in
                    ' the folder.
                    myPane.browser = AppPath & "HTML Guidance Files\PL-7.htm"


                ElseIf applicationObject.ActiveDocument.Selection.PrimaryTopic.TextLabels.ContainsTextLabel("Kontrolle: CS") Then
                    ' CS has nine numbered steps, the most of any group. It needs CS.htm plus
                    ' CS-1.htm to CS-9.htm.
                    myPane.browser = AppPath & "HTML Guidance Files\CS.htm"
                ElseIf applicationObject.ActiveDocument.Selection.PrimaryTopic.TextLabels.ContainsTextLabel("Kontrolle: CS1") Then
                    myPane.browser = AppPath & "HTML Guidance Files\CS-1.htm"
                ElseIf applicationObject.ActiveDocument.Selection.PrimaryTopic.TextLabels.ContainsTextLabel("Kontrolle: CS2") Then
                    myPane.browser = AppPath & "HTML Guidance Files\CS-2.htm"
                ElseIf applicationObject.ActiveDocument.Selection.PrimaryTopic.TextLabels.ContainsTextLabel("Kontrolle: CS3") Then
                    myPane.browser = AppPath & "HTML Guidance Files\CS-3.htm"
                ElseIf applicationObject.ActiveDocument.Selection.PrimaryTopic.TextLabels.ContainsTextLabel("Kontrolle: CS4") Then
                    myPane.browser = AppPath & "HTML Guidance Files\CS-4.htm"
                ElseIf applicationObject.ActiveDocument.Selection.PrimaryTopic.TextLabels.ContainsTextLabel("Kontrolle: CS5") Then
                    myPane.browser = AppPath & "HTML Guidance Files\CS-5.htm"
                ElseIf applicationObject.ActiveDocument.Selection.PrimaryTopic.TextLabels.ContainsTextLabel("Kontrolle: CS6") Then
                    myPane.browser = AppPath & "HTML Guidance Files\CS-6.htm"
                ElseIf applicationObject.ActiveDocument.Selection.PrimaryTopic.TextLabels.ContainsTextLabel("Kontrolle: CS7") Then
                    myPane.browser = AppPath & "HTML Guidance Files\CS-7.htm"
                ElseIf applicationObject.ActiveDocument.Selection.PrimaryTopic.TextLabels.ContainsTextLabel("Kontrolle: CS8") Then
                    myPane.browser = AppPath & "HTML Guidance Files\CS-8.htm"
                ElseIf applicationObject.ActiveDocument.Selection.PrimaryTopic.TextLabels.ContainsTextLabel("Kontrolle: CS9") Then
                    ' Step numbers in every group have one digit. A two-digit step such as CS10
                    ' has no branch of its own.
                    myPane.browser = AppPath & "HTML Guidance Files\CS-9.htm"


                ElseIf applicationObject.ActiveDocument.Selection.PrimaryTopic.TextLabels.ContainsTextLabel("Steuern der Phasenübergänge: SB") Then
                    ' SB, SB1 to SB4 are tested under the prefix "Steuern der Phasenübergänge:".
                    myPane.browser = AppPath & "HTML Guidance Files\SB.htm"
                ElseIf applicationObject.ActiveDocument.Selection.PrimaryTopic.TextLabels.ContainsTextLabel("Steuern der Phasenübergänge: SB1") Then
                    myPane.browser = AppPath & "HTML Guidance Files\SB-1.htm"
                ElseIf applicationObject.ActiveDocument.Selection.PrimaryTopic.TextLabels.ContainsTextLabel("Steuern der Phasenübergänge: SB2") Then
                    myPane.browser = AppPath & "HTML Guidance Files\SB-2.htm"
                ElseIf applicationObject.ActiveDocument.Selection.PrimaryTopic.TextLabels.ContainsTextLabel("Steuern der Phasenübergänge: SB3") Then
                    myPane.browser = AppPath & "HTML Guidance Files\SB-3.htm"
                ElseIf applicationObject.ActiveDocument.Selection.PrimaryTopic.TextLabels.ContainsTextLabel("Steuern der Phasenübergänge: SB4") Then
                    myPane.browser = AppPath & "HTML Guidance Files\SB-4.htm"
                ElseIf applicationObject.ActiveDocument.Selection.PrimaryTopic.TextLabels.ContainsTextLabel("Steuern der Phase: SB5") Then
                    ' SB5 and SB6 are tested under the prefix "Steuern der Phase:", not the prefix
                    ' used for SB to SB4. The labels in the maps have to read exactly this way for
                    ' SB-5.htm and SB-6.htm to open.
                    myPane.browser = AppPath & "HTML Guidance Files\SB-5.htm"
                ElseIf applicationObject.ActiveDocument.Selection.PrimaryTopic.TextLabels.ContainsTextLabel("Steuern der Phase: SB6") Then
                    myPane.browser = AppPath & "HTML Guidance Files\SB-6.htm"


                ElseIf applicationObject.ActiveDocument.Selection.PrimaryTopic.TextLabels.ContainsTextLabel("Managen der Produkt: MP") Then
                    ' MP has three numbered steps, MP-1.htm to MP-3.htm, under the prefix "Managen
                    ' der Produkt:".
                    myPane.browser = AppPath & "HTML Guidance Files\MP.htm"
                ElseIf applicationObject.ActiveDocument.Selection.PrimaryTopic.TextLabels.ContainsTextLabel("Managen der Produkt: MP1") Then
                    myPane.browser = AppPath & "HTML Guidance Files\MP-1.htm"
                ElseIf applicationObject.ActiveDocument.Selection.PrimaryTopic.TextLabels.ContainsTextLabel("Managen der Produkt: MP2") Then
                    myPane.browser = AppPath & "HTML Guidance Files\MP-2.htm"
                ElseIf applicationObject.ActiveDocument.Selection.PrimaryTopic.TextLabels.ContainsTextLabel("Managen der Produkt: MP3") Then
                    myPane.browser = AppPath & "HTML Guidance Files\MP-3.htm"

                ElseIf applicationObject.ActiveDocument.Selection.PrimaryTopic.TextLabels.ContainsTextLabel("Projekt abschliessen: CP") Then
                    myPane.browser = AppPath & "HTML Guidance Files\CP.htm"
                ElseIf applicationObject.ActiveDocument.Selection.PrimaryTopic.TextLabels.ContainsTextLabel("Projekt abschliessen: CP1") Then
                    myPane.browser = AppPath & "HTML Guidance Files\CP-1.htm"
                ElseIf applicationObject.ActiveDocument.Selection.PrimaryTopic.TextLabels.ContainsTextLabel("Folgeaktionen identifzieren: CP2") Then
                    ' CP and CP1 share the prefix "Projekt abschliessen:". CP2 here and CP3 below
                    ' each carry a prefix of their own. The file names still follow the CP-n rule.
                    myPane.browser = AppPath & "HTML Guidance Files\CP-2.htm"
                ElseIf applicationObject.ActiveDocument.Selection.PrimaryTopic.TextLabels.ContainsTextLabel("Projekt bewerten: CP3") Then
                    myPane.browser = AppPath & "HTML Guidance Files\CP-3.htm"


                ElseIf applicationObject.ActiveDocument.Selection.PrimaryTopic.Text.Equals("Acceptance Criteria") Then
                    ' From here on, the topic's text decides. Equals compares ordinally and
                    ' case-sensitively, so "acceptance criteria", or the same text with a trailing
                    ' space, reaches no branch. Only the two checks that call Trim first accept
                    ' extra outer whitespace.
                    myPane.browser = AppPath & "HTML Guidance Files\acceptance criteria.htm"

                ElseIf applicationObject.ActiveDocument.Selection.PrimaryTopic.Text.Equals("Business Case") Then
                    myPane.browser = AppPath & "HTML Guidance Files\business case.htm"

                ElseIf applicationObject.ActiveDocument.Selection.PrimaryTopic.Text.Equals("Checkpoint Berichte") Or applicationObject.ActiveDocument.Selection.PrimaryTopic.Text.Equals("Kontrolle Bericht") Then
                    ' Or always evaluates both sides, so this condition reads the topic text twice
                    ' even when the first text matches. Either text opens the same page.
                    myPane.browser = AppPath & "HTML Guidance Files\checkpoint report.htm"

                ElseIf applicationObject.ActiveDocument.Selection.PrimaryTopic.Text.Equals("Kommunikationsplan") Then
                    ' Topic texts are mostly German while page names are English. The file a
                    ' branch opens cannot be derived from its text, so each pair has to be written
                    ' out in full.
                    myPane.browser = AppPath & "HTML Guidance Files\communication plan.htm"

                ElseIf applicationObject.ActiveDocument.Selection.PrimaryTopic.Text.Equals("Configuration Item Records") Then
                    myPane.browser = AppPath & "HTML Guidance Files\configuration item record.htm"

                ElseIf applicationObject.ActiveDocument.Selection.PrimaryTopic.Text.Equals("Konfigurationsadministrator") Then
                    myPane.browser = AppPath & "HTML Guidance Files\configuration librarian.htm"

                ElseIf applicationObject.ActiveDocument.Selection.PrimaryTopic.Text.Trim().Equals("Konfigurationsmanagement Plan") Then
                    ' Trim strips leading and trailing whitespace before the exact compare, so
                    ' "Konfigurationsmanagement Plan " with a trailing space still opens this
                    ' page. Spaces inside the text must still match exactly.
                    myPane.browser = AppPath & "HTML Guidance Files\configuration management plan.htm"

                ElseIf applicationObject.ActiveDocument.Selection.PrimaryTopic.Text.Equals("Contents") Then
                    myPane.browser = AppPath & "HTML Guidance Files\contents.htm"

                ElseIf applicationObject.ActiveDocument.Selection.PrimaryTopic.Text.Equals("Customers Quality Expectations") Then
                    myPane.browser = AppPath & "HTML Guidance Files\customers quality expectations.htm"

                ElseIf applicationObject.ActiveDocument.Selection.PrimaryTopic.Text.Equals("Projekttagebuch") Then
                    myPane.browser = AppPath & "HTML Guidance Files\daily log.htm"

                ElseIf applicationObject.ActiveDocument.Selection.PrimaryTopic.Text.Equals("Projektabschlussbericht") Then
                    myPane.browser = AppPath & "HTML Guidance Files\end project report.htm"

                ElseIf applicationObject.ActiveDocument.Selection.PrimaryTopic.Text.Equals("Phasenabschlussbericht") Then
                    ' "Projektabschlussbericht" and "Phasenabschlussbericht" share their ending.
                    ' Each Equals check matches its full text, so they open different pages.
                    myPane.browser = AppPath & "HTML Guidance Files\end stage report.htm"

                ElseIf applicationObject.ActiveDocument.Selection.PrimaryTopic.Text.Equals("Ausnahmeplan") Then
                    myPane.browser = AppPath & "HTML Guidance Files\exception plan.htm"

                ElseIf applicationObject.ActiveDocument.Selection.PrimaryTopic.Text.Equals("Ausnahmebericht") Then
                    myPane.browser = AppPath & "HTML Guidance Files\exception report.htm"

                ElseIf applicationObject.ActiveDocument.Selection.PrimaryTopic.Text.Equals("Projektauftraggeber") Then
                    myPane.browser = AppPath & "HTML Guidance Files\executive.htm"

                ElseIf applicationObject.ActiveDocument.Selection.PrimaryTopic.Text.Equals("Empfehlung der Folgeaktivitäten") Then
                    ' This page is reached by two branches: this exact text and the StartsWith
                    ' test just below.
                    myPane.browser = AppPath & "HTML Guidance Files\follow-on action recommendations.htm"

                ElseIf applicationObject.ActiveDocument.Selection.PrimaryTopic.Text.StartsWith("Bericht zur Empfehlung") Then
                    ' StartsWith accepts any text that begins with "Bericht zur Empfehlung", for
                    ' example "Bericht zur Empfehlung der Folgeaktionen". Unlike Equals,
                    ' StartsWith with a plain string argument compares under the current culture,
                    ' though it is still case-sensitive.
                    myPane.browser = AppPath & "HTML Guidance Files\follow-on action recommendations.htm"

                ElseIf applicationObject.ActiveDocument.Selection.PrimaryTopic.Text.Equals("Glossary") Then
                    myPane.browser = AppPath & "HTML Guidance Files\glossary.htm"

                ElseIf applicationObject.ActiveDocument.Selection.PrimaryTopic.Text.Equals("Highlight Bericht") Then
                    myPane.browser = AppPath & "HTML Guidance Files\highlight report.htm"

                ElseIf applicationObject.ActiveDocument.Selection.PrimaryTopic.Text.Equals("Index") Then
                    myPane.browser = AppPath & "HTML Guidance Files\index.htm"

                ElseIf applicationObject.ActiveDocument.Selection.PrimaryTopic.Text.Equals("Liste der offenen Punkte") Then
                    myPane.browser = AppPath & "HTML Guidance Files\issue log.htm"

                ElseIf applicationObject.ActiveDocument.Selection.PrimaryTopic.Text.Equals("Erfahrungsprotokoll") Then
                    myPane.browser = AppPath & "HTML Guidance Files\lessons learned log.htm"

                ElseIf applicationObject.ActiveDocument.Selection.PrimaryTopic.Text.Equals("Erfahrungsbericht") Then
                    myPane.browser = AppPath & "HTML Guidance Files\lessons learned report.htm"

                ElseIf applicationObject.ActiveDocument.Selection.PrimaryTopic.Text.Equals("Off-Specification") Then
                    myPane.browser = AppPath & "HTML Guidance Files\off-specification.htm"

                ElseIf applicationObject.ActiveDocument.Selection.PrimaryTopic.Text.Equals("Projektrevisionsplan Plan") Then
                    ' The same page has a second branch further down, with the text
                    ' "Projektrevsionsplan". The two texts differ, so neither branch shadows the
                    ' other.
                    myPane.browser = AppPath & "HTML Guidance Files\post-project review plan.htm"

                ElseIf applicationObject.ActiveDocument.Selection.PrimaryTopic.Text.Equals("Product Breakdown Structure") Then
                    myPane.browser = AppPath & "HTML Guidance Files\product breakdown structure.htm"

                ElseIf applicationObject.ActiveDocument.Selection.PrimaryTopic.Text.Equals("Produktcheckliste") Then
                    myPane.browser = AppPath & "HTML Guidance Files\product checklist.htm"

                ElseIf applicationObject.ActiveDocument.Selection.PrimaryTopic.Text.Equals("Product Description Outlines") Then
                    myPane.browser = AppPath & "HTML Guidance Files\product description outlines.htm"

                ElseIf applicationObject.ActiveDocument.Selection.PrimaryTopic.Text.Equals("Product Description") Then
                    ' "Product Description Outlines" is tested before "Product Description". With
                    ' Equals, the order between them does not change the result, but it would if
                    ' either used StartsWith.
                    myPane.browser = AppPath & "HTML Guidance Files\product description.htm"

                ElseIf applicationObject.ActiveDocument.Selection.PrimaryTopic.Text.Equals("Product Flow Diagram") Then
                    myPane.browser = AppPath & "HTML Guidance Files\product flow diagram.htm"

                ElseIf applicationObject.ActiveDocument.Selection.PrimaryTopic.Text.Equals("Produktstatusauskunft") Then
                    myPane.browser = AppPath & "HTML Guidance Files\product status account.htm"


                ElseIf applicationObject.ActiveDocument.Selection.PrimaryTopic.Text.Equals("Projektlösungsansatz") Then
                    myPane.browser = AppPath & "HTML Guidance Files\project approach.htm"

                ElseIf applicationObject.ActiveDocument.Selection.PrimaryTopic.Text.Equals("Projektbeschreibung") Then
                    myPane.browser = AppPath & "HTML Guidance Files\project brief.htm"

                ElseIf applicationObject.ActiveDocument.Selection.PrimaryTopic.Text.Equals("Projektvorbereitungsphasenplan") Then
                    ' The text "Projektvorbereitungsphasenplan" opens the project initiation
                    ' document page, not a page named after the text.
                    myPane.browser = AppPath & "HTML Guidance Files\project initiation document.htm"

                ElseIf applicationObject.ActiveDocument.Selection.PrimaryTopic.Text.Equals("Project Issue") Then
                    myPane.browser = AppPath & "HTML Guidance Files\project issue.htm"

                ElseIf applicationObject.ActiveDocument.Selection.PrimaryTopic.Text.Equals("Project Management Team Roles") Then
                    myPane.browser = AppPath & "HTML Guidance Files\project management team roles.htm"

                ElseIf applicationObject.ActiveDocument.Selection.PrimaryTopic.Text.Equals("Projektmandat") Then
                    myPane.browser = AppPath & "HTML Guidance Files\project mandate.htm"

                ElseIf applicationObject.ActiveDocument.Selection.PrimaryTopic.Text.Equals("Projektplan") Then
                    myPane.browser = AppPath & "HTML Guidance Files\project plan.htm"

                ElseIf applicationObject.ActiveDocument.Selection.PrimaryTopic.Text.Trim().Equals("Projektqualitätsplan") Then
                    ' Like the configuration management plan check, this compares the trimmed
                    ' text. Surrounding whitespace is ignored for this topic, while its neighbours
                    ' still need an exact match.
                    myPane.browser = AppPath & "HTML Guidance Files\project quality plan.htm"

                ElseIf applicationObject.ActiveDocument.Selection.PrimaryTopic.Text.Equals("Project Support Office") Then
                    myPane.browser = AppPath & "HTML Guidance Files\project support office.htm"

                ElseIf applicationObject.ActiveDocument.Selection.PrimaryTopic.Text.Equals("Qualitätsprotokoll") Then
                    myPane.browser = AppPath & "HTML Guidance Files\quality log.htm"

                ElseIf applicationObject.ActiveDocument.Selection.PrimaryTopic.Text.Equals("Protokoll der Änderungsanträge") Then
                    myPane.browser = AppPath & "HTML Guidance Files\request for change.htm"

                ElseIf applicationObject.ActiveDocument.Selection.PrimaryTopic.Text.Equals("Risk Categories") Then
                    myPane.browser = AppPath & "HTML Guidance Files\risk categories.htm"

                ElseIf applicationObject.ActiveDocument.Selection.PrimaryTopic.Text.Equals("Risikoprotokoll") Then
                    myPane.browser = AppPath & "HTML Guidance Files\risk log.htm"

                ElseIf applicationObject.ActiveDocument.Selection.PrimaryTopic.Text.Equals("Phasenplan") Then
                    ' "Phasenplan" and "Projektplan" above are both exact matches, so neither
                    ' catches the other even though both end in "plan".
                    myPane.browser = AppPath & "HTML Guidance Files\stage plan.htm"

                ElseIf applicationObject.ActiveDocument.Selection.PrimaryTopic.Text.StartsWith("Team") And applicationObject.ActiveDocument.Selection.PrimaryTopic.Text.EndsWith("Manager(s)") Then
                    ' StartsWith and EndsWith must both hold, and And evaluates both sides, so the
                    ' text is read twice. "Team Manager(s)" and "Teams Manager(s)" match, while
                    ' "Team Manager" without "(s)" does not.
                    myPane.browser = AppPath & "HTML Guidance Files\team manager.htm"

                ElseIf applicationObject.ActiveDocument.Selection.PrimaryTopic.Text.Equals("Arbeitspaket") Then
                    myPane.browser = AppPath & "HTML Guidance Files\work package.htm"


                ElseIf applicationObject.ActiveDocument.Selection.PrimaryTopic.Text.Equals("Projektrevsionsplan") Then
                    ' This is the second branch to the post-project review plan page. As a later
                    ' branch, it only runs when every check above has failed.
                    myPane.browser = AppPath & "HTML Guidance Files\post-project review plan.htm"

                ElseIf applicationObject.ActiveDocument.Selection.PrimaryTopic.Text.Equals("Projektsicherung") Then
                    myPane.browser = AppPath & "HTML Guidance Files\project assurance.htm"

                ElseIf applicationObject.ActiveDocument.Selection.PrimaryTopic.Text.Equals("Lenkungsauschuss") Then
                    ' Here the topic text "Lenkungsauschuss" and the file name
                    ' "Lenkungsausschuss.htm" are spelled differently. Unlike most pages, this
                    ' file has a German name. Both strings have to stay exactly as written for the
                    ' page to open.
                    myPane.browser = AppPath & "HTML Guidance Files\Lenkungsausschuss.htm"

                ElseIf applicationObject.ActiveDocument.Selection.PrimaryTopic.Text.Equals("Projektmanager") Then
                    ' "Projektmanager" does not start with "Team", so the Team branch above never
                    ' takes this topic.
                    myPane.browser = AppPath & "HTML Guidance Files\project manager.htm"

                ElseIf applicationObject.ActiveDocument.Selection.PrimaryTopic.Text.Equals("Projektunterstützung") Then
                    myPane.browser = AppPath & "HTML Guidance Files\project support.htm"

                ElseIf applicationObject.ActiveDocument.Selection.PrimaryTopic.Text.Equals("Lieferantenvertreter") Then
                    ' "Lieferantenvertreter" and "Kundenvertreter" below open the senior supplier
                    ' and senior user pages.
                    myPane.browser = AppPath & "HTML Guidance Files\senior supplier.htm"

                ElseIf applicationObject.ActiveDocument.Selection.PrimaryTopic.Text.Equals("Kundenvertreter") Then
                    ' This is the last branch. A new text topic goes in as another ElseIf before
                    ' End If. Because most checks are exact, its position among them only matters
                    ' next to the StartsWith and EndsWith branches.
                    myPane.browser = AppPath & "HTML Guidance Files\senior user.htm"


                End If


            End If
        End Sub

#End Region
	End Class
End Namespace
