' Creates one stage file for a project from a stage chosen in a combo box and a reference typed
' into a text box. The combo box lists the top-level topics of the project's execution map, and
' the kind of file is fixed when the form is built through a stageEnum value. Button1 checks both
' inputs and then calls the one of nine routines that matches that value. Each routine copies a
' Word or map template, chosen by RadioButton1, into the stage's folder under the project save
' location, asking before it overwrites, and adds a linked topic under the matching stage in the
' project documentation map. The Word copy is then started through the shell, while the map copy
' is opened, retitled and saved; all routines read the same Connect.myProject settings and reuse
' the doc, aMap, topic and topic2 fields.
Imports Mindjet.MindManager.Interop
Imports System.IO
Imports System.Text.RegularExpressions
Namespace DALVETO
''' <summary>
''' When the form is shown with ShowDialog, the caller learns the outcome from DialogResult: OK
''' after Button1 has run a routine, Cancel after Button2.
''' </summary>
Public Class frmStagePicker

#Region " Windows Form Designer generated code "


    'Variables
    Private enumValue As stageEnum
    ''' <summary>
    ''' Holds the project documentation map opened by the routine that ran last; it is opened again
    ''' on every run and is not closed after it is saved.
    ''' </summary>
    Private doc As Document
    ''' <summary>
    ''' Holds the freshly copied stage map in the map branches, so its central topic can be retitled
    ''' and the map saved after the documentation map has been updated.
    ''' </summary>
    Private aMap As Document
    ''' <summary>
    ''' Loop variable of the outer For Each over the documentation map's main branches; because it
    ''' is a field, it keeps the last topic visited after the loop ends.
    ''' </summary>
    Private topic As Topic
    ''' <summary>
    ''' Loop variable over the stage topics under "Stage Files". Inside a match it is replaced by
    ''' the new child topic, and the loop is left straight after, so the replaced value is never
    ''' used to step on.
    ''' </summary>
    Private topic2 As Topic
    Private hLink As Hyperlink
    ''' <summary>
    ''' Number of direct children of the execution map's central topic, read in the constructor; the
    ''' combo box gets one entry per child.
    ''' </summary>
    Private stageCount As Integer
    ''' <summary>
    ''' Enumerator over the execution map's stage topics, stepped with MoveNext in the constructor.
    ''' </summary>
    Private topicEnum As IEnumerator
    ''' <summary>
    ''' Stage topic currently being read while the constructor fills the combo box.
    ''' </summary>
    Private tempTopic As Topic
    ''' <summary>
    ''' Execution map whose central topic's children are the stage names; it is either a document
    ''' the application already had open or one the constructor opens, reads and closes again.
    ''' </summary>
    Private exDash As Document

    'Enums
    Public Enum stageEnum
        ''' <summary>
        ''' Values start at 1, so the default value 0 of stageEnum names no member and would make
        ''' Button1_Click's Select Case call none of the routines.
        ''' </summary>
        checkpoint = 1
        endStage = 2
        exception = 3
        highlight = 4
        stagePlan = 5
        workPackage = 6
        PBS = 7
        continuationAuthorisation = 8
        exceptionAuthorisation = 9
    End Enum

    'New function takes and enum as an argument when it is called
    Public Sub New(ByVal anEnumerator As stageEnum)
        ' InitializeComponent must run before the loop below, because that loop adds items to
        ' ComboBox1; enumValue is only stored here and read later by Button1_Click.
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        enumValue = anEnumerator
        ' isOpen records whether the execution map was already open in the application, so that
        ' the constructor closes only a document it opened itself and leaves a window the user had
        ' open in place.
        Dim isOpen As Boolean = False
        ' The comparison is exact and case-sensitive on the whole path: with mapPathPrefix X the
        ' open document must have the FullName "X - Projekt Ausführung Schablone.mmap". Any other
        ' spelling of the same file counts as not open, so the file is opened a second time and
        ' closed at the end.
        For Each tempDoc As Document In Connect.applicationObject.AllDocuments
            If tempDoc.FullName.Equals(Connect.myProject.mapPathPrefix & " - Projekt Ausführung Schablone.mmap") Then
                exDash = tempDoc
                isOpen = True
                ' The scan stops at the first matching document.
                Exit For
            End If
        Next
        If Not isOpen Then
            exDash = Connect.applicationObject.Documents.Open(Connect.myProject.mapPathPrefix & " - Projekt Ausführung Schablone.mmap")
        End If
        'find number of stages
        stageCount = exDash.CentralTopic.SubTopics.Count
        Dim stagePicks(stageCount) As String
        topicEnum = exDash.CentralTopic.SubTopics.GetEnumerator()
        ' When the central topic has no children, MoveNext returns False at once and the combo box
        ' stays empty, so Button1 can only keep asking for a stage.
        While topicEnum.MoveNext()
            ' DirectCast requires each enumerated item to be a Topic, and this cast sits outside
            ' the Try below.
            tempTopic = DirectCast(topicEnum.Current, Topic)
            Try
                ' A failure while adding one stage shows the error box but does not stop the loop,
                ' so the remaining stages are still listed.
                ComboBox1.Items.Add(tempTopic.Text)
            Catch ex As Exception
                MsgBox("Wir entschuldigen uns, hat es ein Fehler gewesen und DALVETO ist nicht in der Lage, diese Aufgabe für.", MsgBoxStyle.OkOnly, "DALVETO Fehler")
            End Try
        End While
        ' By this point every stage title has been copied into the combo box as plain text, so the
        ' list stays usable after a map that was opened here is closed.
        If Not isOpen Then
            exDash.Close()
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Creates the continuation-authorisation file for the chosen stage and reference, as a Word
    ''' document when RadioButton1 is checked and as a map otherwise. Both branches build the target
    ''' path, copy the template without overwrite or, after a Yes, with overwrite, and then add a
    ''' linked topic to the documentation map. Every early Exit Sub leaves the documentation map
    ''' unopened and unchanged.
    ''' </summary>
    Public Sub continuationAuthorisation()
        Dim exException As Exception
        Dim exCreated As Exception
        ' The radio button is read when Button1 is clicked, not when the form is built, so the
        ' user can switch between Word and map until then.
        If RadioButton1.Checked Then
            Try
                ' Target path traced with save location S, reference P7, project Bridge, stage
                ' "Stage 2" and text "04": S\P7 - Bridge\Stage File\Stage 2\P7 - Bridge -
                ' Autorisierung der Fortsetzung - 04.doc. The same expression is built again for
                ' the copy, the link and the shell start, so a change to the name has to be made
                ' in every one of them.
                Dim doesExist As String = Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Stage File\" & ComboBox1.SelectedItem & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Autorisierung der Fortsetzung - " & TextBox1.Text & ".doc"
                ' Checking first lets the routine ask the user instead of leaving File.Copy to
                ' fail on an existing target.
                If Not File.Exists(doesExist) Then
                    ' Connect.path() is joined to "Word Templates" with no separator in between,
                    ' so its value has to end in a backslash for the template to be found inside
                    ' that folder.
                    Dim myDoc As String = Connect.path() & "Word Templates\Continuation Authorisation (Template).doc"
                    Dim myFile As String = Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Stage File\" & ComboBox1.SelectedItem & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Autorisierung der Fortsetzung - " & TextBox1.Text & ".doc"
                    ' With overwrite set to False, File.Copy throws when the target already
                    ' exists, so an existing file is never replaced on this path.
                    File.Copy(myDoc, myFile, False)
                Else
                    ' Only a Yes answer leads to the overwriting copy; any other result of the
                    ' YesNo box ends the routine with nothing changed.
                    If MsgBox("Ein Dokument mit diesem Namen existiert bereits." & vbCrLf & "Möchten Sie sie überschreiben?", MsgBoxStyle.YesNo, "DALVETO Benachrichtigung") = MsgBoxResult.Yes Then
                        Try
                            Dim myDoc As String = Connect.path() & "Word Templates\Continuation Authorisation (Template).doc"
                            Dim myFile As String = Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Stage File\" & ComboBox1.SelectedItem & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Autorisierung der Fortsetzung - " & TextBox1.Text & ".doc"
                            ' Overwriting replaces the earlier file with a fresh template copy, so
                            ' everything written into that file before is lost.
                            File.Copy(myDoc, myFile, True)
                        Catch
                            ' The inner Catch takes every failure of the overwriting copy, for
                            ' example a target that another program holds open, and ends the
                            ' routine after its own message, so the outer error box does not
                            ' appear as well.
                            MsgBox("DALVETO nicht erzeugen kann das Dokument," & vbCrLf & "Dies ist wahrscheinlich, weil das Schablone zu überschreiben Sie ist offen", MsgBoxStyle.Exclamation, "DALVETO Benachrichtigung")
                            Exit Sub
                        End Try
                    Else
                        ' Declining ends the routine before the documentation map is opened, so
                        ' the existing file gets no second link topic.
                        Exit Sub
                    End If
                End If
            Catch ex As Exception
                ' An exception from the first copy is caught here, for example a missing template
                ' or a missing stage folder. A message is shown and the routine ends without
                ' adding a link topic or starting a file.
                exException = ex
                MsgBox("Wir entschuldigen uns, hat es ein Fehler gewesen und DALVETO ist nicht in der Lage, diese Aufgabe für.", MsgBoxStyle.OkOnly, "DALVETO Fehler")
                Exit Sub
            End Try

            ' The documentation map path uses the same mapPathPrefix as the execution map read in
            ' the constructor, with a different fixed suffix.
            doc = Connect.applicationObject.Documents.Open(Connect.myProject.mapPathPrefix & " - Projekt Dokumentation Schablone.mmap")
            ' Only a top-level topic whose text is exactly "Stage Files" is searched; if there is
            ' none, no link is added, but the map is still saved and the file is still started.
            For Each topic In doc.CentralTopic.SubTopics
                If topic.Text = "Stage Files" Then
                    For Each topic2 In topic.SubTopics
                        ' A stage matches when its title equals the combo box entry, which was
                        ' read from the execution map, so both maps have to use identical stage
                        ' titles for a link to be added.
                        If topic2.Text = ComboBox1.SelectedItem Then
                            ' With stage "Stage 2" and text "04" the new child is titled "Stage 2
                            ' - 04 - Autorisierung der Fortsetzung". Every run that gets this far
                            ' adds one more child, so writing the same file again after a Yes
                            ' leaves two topics with that title.
                            topic2 = topic2.AddSubTopic(ComboBox1.SelectedItem & " - " & TextBox1.Text & " - Autorisierung der Fortsetzung")
                            ' The link path begins at "\Stage File" and leaves out the save
                            ' location and project folder that the copy target starts with.
                            topic2.CreateHyperlink("\Stage File\" & ComboBox1.SelectedItem & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Autorisierung der Fortsetzung - " & TextBox1.Text & ".doc")
                            ' Each of the three shape kinds of the new topic is set from the
                            ' number 1 cast to that kind's enum.
                            topic2.Shape.SetTypes(CType(1, MmStandardTopicShape), CType(1, MmFloatingTopicShape), CType(1, MmCalloutTopicShape))
                            ' Leaving here stops at the first stage with the selected title, so a
                            ' later stage with the same title gets no link.
                            Exit For
                        End If
                    Next
                    ' The outer loop also ends at the first "Stage Files" branch, whether or not a
                    ' stage in it matched.
                    Exit For
                End If
            Next
            ' The map is saved before the file is started, so the new link is already on disk when
            ' the Word document opens.
            doc.Save()
            ' Process.Start passes the .doc path to the shell, which opens it in the program
            ' registered for that file type; an error from this call is not caught inside the
            ' routine and goes to the caller.
            Process.Start(Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Stage File\" & ComboBox1.SelectedItem & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Autorisierung der Fortsetzung - " & TextBox1.Text & ".doc")
        Else
            Try
                ' Map target with the same sample values: S\P7 - Bridge\Stage File\Stage 2\P7 -
                ' Bridge - Autorisierung der Fortsetzung - 04.mmap. The Word and map names differ
                ' only in their extension, so one of each can exist side by side without an
                ' overwrite question.
                Dim doesExist As String = Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Stage File\" & ComboBox1.SelectedItem & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Autorisierung der Fortsetzung - " & TextBox1.Text & ".mmap"
                If Not File.Exists(doesExist) Then
                    ' The map template comes from the "Map Templates" folder under Connect.path(),
                    ' beside the Word templates.
                    Dim myDoc As String = Connect.path() & "Map Templates\Continuation Authorisation (Template).mmap"
                    Dim myFile As String = Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Stage File\" & ComboBox1.SelectedItem & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Autorisierung der Fortsetzung - " & TextBox1.Text & ".mmap"
                    File.Copy(myDoc, myFile, False)
                Else
                    ' The question text differs from the Word branch, but Yes and No are handled
                    ' the same way.
                    If MsgBox("Eine Schablone mit diesem Namen existiert bereits." & vbCrLf & "Möchten Sie sie überschreiben?", MsgBoxStyle.YesNo, "DALVETO Benachrichtigung") = MsgBoxResult.Yes Then
                        Try
                            Dim myDoc As String = Connect.path() & "Map Templates\Continuation Authorisation (Template).mmap"
                            Dim myFile As String = Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Stage File\" & ComboBox1.SelectedItem & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Autorisierung der Fortsetzung - " & TextBox1.Text & ".mmap"
                            File.Copy(myDoc, myFile, True)
                        Catch
                            MsgBox("DALVETO nicht erzeugen kann die Schablone," & vbCrLf & "Dies ist wahrscheinlich, weil das Schablone zu überschreiben Sie ist offen", MsgBoxStyle.Exclamation, "DALVETO Benachrichtigung")
                            Exit Sub
                        End Try
                    Else
                        Exit Sub
                    End If
                End If
            Catch ex As Exception
                ' As in the Word branch, a failed first copy shows a message here, and the routine
                ' ends without opening a map.
                exCreated = ex
                MsgBox("Wir entschuldigen uns, hat es ein Fehler gewesen und DALVETO ist nicht in der Lage, diese Aufgabe für.", MsgBoxStyle.OkOnly, "DALVETO Fehler")
                Exit Sub
            End Try
            'The create prints values to the document & adds a stage in the doc to reflect the new stage
            'Open files

            aMap = Connect.applicationObject.Documents.Open(Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Stage File\" & ComboBox1.SelectedItem & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Autorisierung der Fortsetzung - " & TextBox1.Text & ".mmap", , True)
            ' The copy is retitled so it no longer shows the template's own title: with the sample
            ' values it reads "Autorisierung der Fortsetzung - Stage 2 - 04", a line break, then
            ' "P7 - Bridge".
            aMap.CentralTopic.Text = "Autorisierung der Fortsetzung - " & ComboBox1.SelectedItem & " - " & TextBox1.Text & vbCrLf & Connect.myProject.projectReference & " - " & Connect.myProject.projectName
            ' The documentation map is opened after the stage map; the Activate that follows
            ' switches back to the stage map, so the user ends up looking at the new file rather
            ' than the documentation map.
            doc = Connect.applicationObject.Documents.Open(Connect.myProject.mapPathPrefix & " - Projekt Dokumentation Schablone.mmap")
            'add the stage topic to the project documentation doc
            aMap.Activate()
            ' The search follows the same rules as the Word branch: the first "Stage Files" topic,
            ' then the first stage whose title equals the selection.
            For Each topic In doc.CentralTopic.SubTopics
                If topic.Text = "Stage Files" Then
                    For Each topic2 In topic.SubTopics
                        If topic2.Text = ComboBox1.SelectedItem Then
                            topic2 = topic2.AddSubTopic(ComboBox1.SelectedItem & " - " & TextBox1.Text & " - Continuation Authorisation")
                            ' This child links to the .mmap copy; a .doc for the same stage and
                            ' reference, if one was made, keeps its own separate topic.
                            topic2.CreateHyperlink("\Stage File\" & ComboBox1.SelectedItem & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Autorisierung der Fortsetzung - " & TextBox1.Text & ".mmap")
                            topic2.Shape.SetTypes(CType(1, MmStandardTopicShape), CType(1, MmFloatingTopicShape), CType(1, MmCalloutTopicShape))
                            Exit For
                        End If
                    Next
                    Exit For
                End If
            Next
            ' Both maps are saved: the documentation map for its new link, and the stage map for
            ' its new central title, which would otherwise exist only in the open window.
            doc.Save()
            aMap.Save()
        End If
    End Sub

    ''' <summary>
    ''' Creates an exception-authorisation file for the chosen stage with the same steps as
    ''' continuationAuthorisation, using the Exception Authorisation templates and the name part
    ''' "Ausnahmeplan Autorisierung ", which ends in a space. Because " - " follows that space, file
    ''' names carry two spaces at that point, and the existence check, copy, link and shell start
    ''' only agree while every copy of the string keeps them.
    ''' </summary>
    Public Sub exceptionAuthorisation()

        Dim exException As Exception
        Dim exCreated As Exception
        ' RadioButton1 checked selects the Word document; otherwise the routine builds a map copy
        ' in the Else branch.
        If RadioButton1.Checked Then
            Try
                ' Sample with stage "Phase A" and text "X1": S\P7 - Bridge\Stage File\Phase A\P7 -
                ' Bridge - Ausnahmeplan Autorisierung  - X1.doc, with both spaces kept.
                Dim doesExist As String = Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Stage File\" & ComboBox1.SelectedItem & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Ausnahmeplan Autorisierung  - " & TextBox1.Text & ".doc"
                ' File.Exists returns False rather than an error for a path it cannot check, such
                ' as one holding a character not allowed in paths; the copy below then fails and
                ' the outer Catch reports it.
                If Not File.Exists(doesExist) Then
                    Dim myDoc As String = Connect.path() & "Word Templates\Exception Authorisation (Template).doc"
                    Dim myFile As String = Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Stage File\" & ComboBox1.SelectedItem & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Ausnahmeplan Autorisierung  - " & TextBox1.Text & ".doc"
                    ' The stage folder named by the combo selection is not created here; the copy
                    ' needs it to exist already.
                    File.Copy(myDoc, myFile, False)
                Else
                    ' A Yes is the only way to the overwriting copy, which replaces the earlier
                    ' file with a blank template copy.
                    If MsgBox("Ein Dokument mit diesem Namen existiert bereits." & vbCrLf & "Möchten Sie sie überschreiben?", MsgBoxStyle.YesNo, "DALVETO Benachrichtigung") = MsgBoxResult.Yes Then
                        Try
                            Dim myDoc As String = Connect.path() & "Word Templates\Exception Authorisation (Template).doc"
                            Dim myFile As String = Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Stage File\" & ComboBox1.SelectedItem & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Ausnahmeplan Autorisierung  - " & TextBox1.Text & ".doc"
                            File.Copy(myDoc, myFile, True)
                        Catch
                            ' Because the failure is handled here and the routine exits, it never
                            ' reaches the outer Catch, and only one message box appears for it.
                            MsgBox("DALVETO nicht erzeugen kann das Dokument," & vbCrLf & "Dies ist wahrscheinlich, weil das Schablone zu überschreiben Sie ist offen", MsgBoxStyle.Exclamation, "DALVETO Benachrichtigung")
                            Exit Sub
                        End Try
                    Else
                        ' Declining leaves both the existing file and the documentation map as
                        ' they were.
                        Exit Sub
                    End If
                End If
            Catch ex As Exception
                ' A failure of the first copy shows a message, and the routine ends without
                ' linking or starting the file.
                exException = ex
                MsgBox("Wir entschuldigen uns, hat es ein Fehler gewesen und DALVETO ist nicht in der Lage, diese Aufgabe für.", MsgBoxStyle.OkOnly, "DALVETO Fehler")
                Exit Sub
            End Try

            ' This point is reached only after a copy has succeeded; every failure and every No
            ' above has already left the routine.
            doc = Connect.applicationObject.Documents.Open(Connect.myProject.mapPathPrefix & " - Projekt Dokumentation Schablone.mmap")
            For Each topic In doc.CentralTopic.SubTopics
                ' Topic texts are compared as whole strings, so a branch whose title carries an
                ' extra space is not found.
                If topic.Text = "Stage Files" Then
                    For Each topic2 In topic.SubTopics
                        ' SelectedItem is an Object holding the title string added in the
                        ' constructor, so the stage title from the execution map is compared with
                        ' each title in the documentation map.
                        If topic2.Text = ComboBox1.SelectedItem Then
                            ' With the sample values the new child is titled "Phase A - X1 -
                            ' Ausnahmeplan Autorisierung ", trailing space included.
                            topic2 = topic2.AddSubTopic(ComboBox1.SelectedItem & " - " & TextBox1.Text & " - Ausnahmeplan Autorisierung ")
                            ' The link text is the copy target with its leading save-location and
                            ' project-folder part removed.
                            topic2.CreateHyperlink("\Stage File\" & ComboBox1.SelectedItem & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Ausnahmeplan Autorisierung  - " & TextBox1.Text & ".doc")
                            topic2.Shape.SetTypes(CType(1, MmStandardTopicShape), CType(1, MmFloatingTopicShape), CType(1, MmCalloutTopicShape))
                            Exit For
                        End If
                    Next
                    Exit For
                End If
            Next
            ' The documentation map is written back even when no stage matched, in which case it
            ' is saved unchanged.
            doc.Save()
            ' Starting the document comes last, so the user sees it only after the link has been
            ' stored.
            Process.Start(Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Stage File\" & ComboBox1.SelectedItem & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Ausnahmeplan Autorisierung  - " & TextBox1.Text & ".doc")
        Else
            Try
                ' Map sample: S\P7 - Bridge\Stage File\Phase A\P7 - Bridge - Ausnahmeplan
                ' Autorisierung  - X1.mmap.
                Dim doesExist As String = Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Stage File\" & ComboBox1.SelectedItem & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Ausnahmeplan Autorisierung  - " & TextBox1.Text & ".mmap"
                If Not File.Exists(doesExist) Then
                    Dim myDoc As String = Connect.path() & "Map Templates\Exception Authorisation (Template).mmap"
                    Dim myFile As String = Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Stage File\" & ComboBox1.SelectedItem & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Ausnahmeplan Autorisierung  - " & TextBox1.Text & ".mmap"
                    ' The map copy has to exist before the Open further down, which reads it from
                    ' this same path.
                    File.Copy(myDoc, myFile, False)
                Else
                    ' No ends the routine before any map is opened, so the existing .mmap stays
                    ' closed and unchanged.
                    If MsgBox("Eine Schablone mit diesem Namen existiert bereits." & vbCrLf & "Möchten Sie sie überschreiben?", MsgBoxStyle.YesNo, "DALVETO Benachrichtigung") = MsgBoxResult.Yes Then
                        Try
                            Dim myDoc As String = Connect.path() & "Map Templates\Exception Authorisation (Template).mmap"
                            Dim myFile As String = Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Stage File\" & ComboBox1.SelectedItem & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Ausnahmeplan Autorisierung  - " & TextBox1.Text & ".mmap"
                            ' Overwriting puts a fresh template in place, and its central title is
                            ' set again below.
                            File.Copy(myDoc, myFile, True)
                        Catch
                            MsgBox("DALVETO nicht erzeugen kann die Schablone," & vbCrLf & "Dies ist wahrscheinlich, weil das Schablone zu überschreiben Sie ist offen", MsgBoxStyle.Exclamation, "DALVETO Benachrichtigung")
                            Exit Sub
                        End Try
                    Else
                        Exit Sub
                    End If
                End If
            Catch ex As Exception
                exCreated = ex
                MsgBox("Wir entschuldigen uns, hat es ein Fehler gewesen und DALVETO ist nicht in der Lage, diese Aufgabe für.", MsgBoxStyle.OkOnly, "DALVETO Fehler")
                Exit Sub
            End Try
            'The create prints values to the document & adds a stage in the doc to reflect the new stage
            'Open files

            aMap = Connect.applicationObject.Documents.Open(Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Stage File\" & ComboBox1.SelectedItem & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Ausnahmeplan Autorisierung  - " & TextBox1.Text & ".mmap", , True)
            ' The new title puts the kind of file first: "Ausnahmeplan Autorisierung  - Phase A -
            ' X1" on the first line and "P7 - Bridge" on the second.
            aMap.CentralTopic.Text = "Ausnahmeplan Autorisierung  - " & ComboBox1.SelectedItem & " - " & TextBox1.Text & vbCrLf & Connect.myProject.projectReference & " - " & Connect.myProject.projectName
            ' The documentation map is opened again on every run, and this document object is then
            ' searched and saved below.
            doc = Connect.applicationObject.Documents.Open(Connect.myProject.mapPathPrefix & " - Projekt Dokumentation Schablone.mmap")
            'add the stage topic to the project documentation doc
            aMap.Activate()
            ' Only the first "Stage Files" topic and the first matching stage are used, as in the
            ' Word branch.
            For Each topic In doc.CentralTopic.SubTopics
                If topic.Text = "Stage Files" Then
                    For Each topic2 In topic.SubTopics
                        If topic2.Text = ComboBox1.SelectedItem Then
                            topic2 = topic2.AddSubTopic(ComboBox1.SelectedItem & " - " & TextBox1.Text & " - Ausnahmeplan Autorisierung ")
                            ' The link targets the .mmap, and the Word branch uses the same title
                            ' for its topic, so a Word and a map file for one stage and reference
                            ' appear as two children with the same title, told apart only by their
                            ' link targets.
                            topic2.CreateHyperlink("\Stage File\" & ComboBox1.SelectedItem & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Ausnahmeplan Autorisierung  - " & TextBox1.Text & ".mmap")
                            topic2.Shape.SetTypes(CType(1, MmStandardTopicShape), CType(1, MmFloatingTopicShape), CType(1, MmCalloutTopicShape))
                            Exit For
                        End If
                    Next
                    Exit For
                End If
            Next
            ' The documentation map is saved before the stage map, so the link is stored even if
            ' the second save fails.
            doc.Save()
            ' Without this save the central title set above would exist only in the open window.
            aMap.Save()
        End If
    End Sub

    ''' <summary>
    ''' Creates a highlight-report file for a stage from the Highlight Report templates, with
    ''' "Projektstatusbericht" as the name part; the steps match the other routines, so a change to
    ''' the shared path or linking logic has to be repeated in each of them.
    ''' </summary>
    Public Sub highlight()
        Dim exException As Exception
        Dim exCreated As Exception
        If RadioButton1.Checked Then
            Try
                ' Sample with stage "Stage 3" and text "W12": S\P7 - Bridge\Stage File\Stage 3\P7
                ' - Bridge - Projektstatusbericht - W12.doc.
                Dim doesExist As String = Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Stage File\" & ComboBox1.SelectedItem & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Projektstatusbericht - " & TextBox1.Text & ".doc"
                If Not File.Exists(doesExist) Then
                    ' The template file keeps its own fixed wording, separate from the name part
                    ' used for the created file.
                    Dim myDoc As String = Connect.path() & "Word Templates\Highlight Report (Template).doc"
                    Dim myFile As String = Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Stage File\" & ComboBox1.SelectedItem & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Projektstatusbericht - " & TextBox1.Text & ".doc"
                    ' With overwrite set to False the copy never replaces a file, so an existing
                    ' target can only be replaced through the Yes answer below.
                    File.Copy(myDoc, myFile, False)
                Else
                    ' The question is asked once per click, and every later step depends on its
                    ' answer.
                    If MsgBox("Ein Dokument mit diesem Namen existiert bereits." & vbCrLf & "Möchten Sie sie überschreiben?", MsgBoxStyle.YesNo, "DALVETO Benachrichtigung") = MsgBoxResult.Yes Then
                        Try
                            Dim myDoc As String = Connect.path() & "Word Templates\Highlight Report (Template).doc"
                            Dim myFile As String = Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Stage File\" & ComboBox1.SelectedItem & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Projektstatusbericht - " & TextBox1.Text & ".doc"
                            File.Copy(myDoc, myFile, True)
                        Catch
                            ' This message is worded differently from the other routines' but
                            ' serves the same end: report the failed overwrite, then leave without
                            ' linking.
                            MsgBox("DALVETO nicht erstellen kann das Dokument," & vbCrLf & "Dies ist wahrscheinlich, weil das Dokument zu überschreiben Sie ist offen", MsgBoxStyle.Exclamation, "DALVETO Benachrichtigung")
                            Exit Sub
                        End Try
                    Else
                        Exit Sub
                    End If
                End If
            Catch ex As Exception
                ' A failed first copy shows a message here, and the routine ends without linking
                ' or starting the file.
                exException = ex
                MsgBox("Wir entschuldigen uns, hat es ein Fehler gewesen und DALVETO ist nicht in der Lage, diese Aufgabe für.", MsgBoxStyle.OkOnly, "DALVETO Fehler")
                Exit Sub
            End Try

            ' From here on the copy exists, and the rest of the branch records it in the
            ' documentation map.
            doc = Connect.applicationObject.Documents.Open(Connect.myProject.mapPathPrefix & " - Projekt Dokumentation Schablone.mmap")
            For Each topic In doc.CentralTopic.SubTopics
                If topic.Text = "Stage Files" Then
                    For Each topic2 In topic.SubTopics
                        ' When the selected stage is missing from the documentation map, no topic
                        ' is added, yet the copied file stays in place and is still started.
                        If topic2.Text = ComboBox1.SelectedItem Then
                            ' Sample title: "Stage 3 - W12 - Projektstatusbericht".
                            topic2 = topic2.AddSubTopic(ComboBox1.SelectedItem & " - " & TextBox1.Text & " - Projektstatusbericht")
                            topic2.CreateHyperlink("\Stage File\" & ComboBox1.SelectedItem & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Projektstatusbericht - " & TextBox1.Text & ".doc")
                            topic2.Shape.SetTypes(CType(1, MmStandardTopicShape), CType(1, MmFloatingTopicShape), CType(1, MmCalloutTopicShape))
                            Exit For
                        End If
                    Next
                    Exit For
                End If
            Next
            doc.Save()
            Process.Start(Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Stage File\" & ComboBox1.SelectedItem & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Projektstatusbericht - " & TextBox1.Text & ".doc")
        Else
            Try
                ' Map sample: S\P7 - Bridge\Stage File\Stage 3\P7 - Bridge - Projektstatusbericht
                ' - W12.mmap.
                Dim doesExist As String = Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Stage File\" & ComboBox1.SelectedItem & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Projektstatusbericht - " & TextBox1.Text & ".mmap"
                If Not File.Exists(doesExist) Then
                    Dim myDoc As String = Connect.path() & "Map Templates\Highlight Report (Template).mmap"
                    Dim myFile As String = Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Stage File\" & ComboBox1.SelectedItem & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Projektstatusbericht - " & TextBox1.Text & ".mmap"
                    File.Copy(myDoc, myFile, False)
                Else
                    If MsgBox("Eine Schablone mit diesem Namen existiert bereits." & vbCrLf & "Möchten Sie sie überschreiben?", MsgBoxStyle.YesNo, "DALVETO Benachrichtigung") = MsgBoxResult.Yes Then
                        Try
                            Dim myDoc As String = Connect.path() & "Map Templates\Highlight Report (Template).mmap"
                            Dim myFile As String = Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Stage File\" & ComboBox1.SelectedItem & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Projektstatusbericht - " & TextBox1.Text & ".mmap"
                            File.Copy(myDoc, myFile, True)
                        Catch
                            MsgBox("DALVETO nicht erzeugen kann die Schablone," & vbCrLf & "Dies ist wahrscheinlich, weil das Schablone zu überschreiben Sie ist offen", MsgBoxStyle.Exclamation, "DALVETO Benachrichtigung")
                            Exit Sub
                        End Try
                    Else
                        Exit Sub
                    End If
                End If
            Catch ex As Exception
                exCreated = ex
                MsgBox("Wir entschuldigen uns, hat es ein Fehler gewesen und DALVETO ist nicht in der Lage, diese Aufgabe für.", MsgBoxStyle.OkOnly, "DALVETO Fehler")
                Exit Sub
            End Try
            'The create prints values to the document & adds a stage in the doc to reflect the new stage
            'Open files

            aMap = Connect.applicationObject.Documents.Open(Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Stage File\" & ComboBox1.SelectedItem & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Projektstatusbericht - " & TextBox1.Text & ".mmap", , True)
            ' Sample central title: "Projektstatusbericht - Stage 3 - W12", a line break, then "P7
            ' - Bridge".
            aMap.CentralTopic.Text = "Projektstatusbericht - " & ComboBox1.SelectedItem & " - " & TextBox1.Text & vbCrLf & Connect.myProject.projectReference & " - " & Connect.myProject.projectName
            doc = Connect.applicationObject.Documents.Open(Connect.myProject.mapPathPrefix & " - Projekt Dokumentation Schablone.mmap")
            'add the stage topic to the project documentation doc
            aMap.Activate()
            For Each topic In doc.CentralTopic.SubTopics
                If topic.Text = "Stage Files" Then
                    For Each topic2 In topic.SubTopics
                        If topic2.Text = ComboBox1.SelectedItem Then
                            topic2 = topic2.AddSubTopic(ComboBox1.SelectedItem & " - " & TextBox1.Text & " - Projektstatusbericht")
                            ' As in the Word branch the link drops the save location and project
                            ' folder, leaving \Stage File\Stage 3\P7 - Bridge -
                            ' Projektstatusbericht - W12.mmap.
                            topic2.CreateHyperlink("\Stage File\" & ComboBox1.SelectedItem & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Projektstatusbericht - " & TextBox1.Text & ".mmap")
                            topic2.Shape.SetTypes(CType(1, MmStandardTopicShape), CType(1, MmFloatingTopicShape), CType(1, MmCalloutTopicShape))
                            Exit For
                        End If
                    Next
                    Exit For
                End If
            Next
            doc.Save()
            aMap.Save()
        End If
    End Sub

    ''' <summary>
    ''' Creates a checkpoint-report file for the chosen stage from the Checkpoint Report templates;
    ''' here the name part used in file names and titles has the same wording as the template files.
    ''' </summary>
    Public Sub checkpoint()
        Dim exException As Exception
        Dim exCreated As Exception
        If RadioButton1.Checked Then
            Try
                ' Sample with stage "Stage 1" and text "CP 3", where the space is allowed by the
                ' text filter: S\P7 - Bridge\Stage File\Stage 1\P7 - Bridge - Checkpoint Report -
                ' CP 3.doc.
                Dim doesExist As String = Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Stage File\" & ComboBox1.SelectedItem & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Checkpoint Report - " & TextBox1.Text & ".doc"
                If Not File.Exists(doesExist) Then
                    Dim myDoc As String = Connect.path() & "Word Templates\Checkpoint Report (Template).doc"
                    Dim myFile As String = Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Stage File\" & ComboBox1.SelectedItem & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Checkpoint Report - " & TextBox1.Text & ".doc"
                    File.Copy(myDoc, myFile, False)
                Else
                    If MsgBox("Ein Dokument mit diesem Namen existiert bereits." & vbCrLf & "Möchten Sie sie überschreiben?", MsgBoxStyle.YesNo, "DALVETO Benachrichtigung") = MsgBoxResult.Yes Then
                        Try
                            Dim myDoc As String = Connect.path() & "Word Templates\Checkpoint Report (Template).doc"
                            Dim myFile As String = Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Stage File\" & ComboBox1.SelectedItem & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Checkpoint Report - " & TextBox1.Text & ".doc"
                            File.Copy(myDoc, myFile, True)
                        Catch
                            MsgBox("DALVETO nicht erzeugen kann das Dokument," & vbCrLf & "Dies ist wahrscheinlich, weil das Schablone zu überschreiben Sie ist offen", MsgBoxStyle.Exclamation, "DALVETO Benachrichtigung")
                            Exit Sub
                        End Try
                    Else
                        Exit Sub
                    End If
                End If
            Catch ex As Exception
                ' A failed first copy shows a message here, and the routine ends without linking
                ' or starting the file.
                exException = ex
                MsgBox("Wir entschuldigen uns, hat es ein Fehler gewesen und DALVETO ist nicht in der Lage, diese Aufgabe für.", MsgBoxStyle.OkOnly, "DALVETO Fehler")
                Exit Sub
            End Try

            ' Because the documentation map is opened only now, a run that stopped above leaves it
            ' unopened.
            doc = Connect.applicationObject.Documents.Open(Connect.myProject.mapPathPrefix & " - Projekt Dokumentation Schablone.mmap")
            For Each topic In doc.CentralTopic.SubTopics
                If topic.Text = "Stage Files" Then
                    For Each topic2 In topic.SubTopics
                        ' Every successful run for this stage adds a child here, including runs
                        ' that overwrote an earlier file, so the stage topic collects one child
                        ' per run.
                        If topic2.Text = ComboBox1.SelectedItem Then
                            ' Sample title: "Stage 1 - CP 3 - Checkpoint Report".
                            topic2 = topic2.AddSubTopic(ComboBox1.SelectedItem & " - " & TextBox1.Text & " - Checkpoint Report")
                            topic2.CreateHyperlink("\Stage File\" & ComboBox1.SelectedItem & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Checkpoint Report - " & TextBox1.Text & ".doc")
                            ' The shape settings are applied to the new child only; the stage
                            ' topic itself is not changed.
                            topic2.Shape.SetTypes(CType(1, MmStandardTopicShape), CType(1, MmFloatingTopicShape), CType(1, MmCalloutTopicShape))
                            Exit For
                        End If
                    Next
                    Exit For
                End If
            Next
            doc.Save()
            Process.Start(Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Stage File\" & ComboBox1.SelectedItem & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Checkpoint Report - " & TextBox1.Text & ".doc")
        Else
            Try
                Dim doesExist As String = Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Stage File\" & ComboBox1.SelectedItem & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Checkpoint Report - " & TextBox1.Text & ".mmap"
                ' File.Exists also returns False when the folder cannot be read; the
                ' non-overwriting copy then raises the error that the outer Catch reports.
                If Not File.Exists(doesExist) Then
                    Dim myDoc As String = Connect.path() & "Map Templates\Checkpoint Report (Template).mmap"
                    Dim myFile As String = Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Stage File\" & ComboBox1.SelectedItem & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Checkpoint Report - " & TextBox1.Text & ".mmap"
                    File.Copy(myDoc, myFile, False)
                Else
                    If MsgBox("Eine Schablone mit diesem Namen existiert bereits." & vbCrLf & "Möchten Sie sie überschreiben?", MsgBoxStyle.YesNo, "DALVETO Benachrichtigung") = MsgBoxResult.Yes Then
                        Try
                            Dim myDoc As String = Connect.path() & "Map Templates\Checkpoint Report (Template).mmap"
                            Dim myFile As String = Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Stage File\" & ComboBox1.SelectedItem & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Checkpoint Report - " & TextBox1.Text & ".mmap"
                            File.Copy(myDoc, myFile, True)
                        Catch
                            MsgBox("DALVETO nicht erzeugen kann die Schablone," & vbCrLf & "Dies ist wahrscheinlich, weil das Schablone zu überschreiben Sie ist offen", MsgBoxStyle.Exclamation, "DALVETO Benachrichtigung")
                            Exit Sub
                        End Try
                    Else
                        Exit Sub
                    End If
                End If
            Catch ex As Exception
                exCreated = ex
                MsgBox("Wir entschuldigen uns, hat es ein Fehler gewesen und DALVETO ist nicht in der Lage, diese Aufgabe für.", MsgBoxStyle.OkOnly, "DALVETO Fehler")
                Exit Sub
            End Try
            'The create prints values to the document & adds a stage in the doc to reflect the new stage
            'Open files

            aMap = Connect.applicationObject.Documents.Open(Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Stage File\" & ComboBox1.SelectedItem & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Checkpoint Report - " & TextBox1.Text & ".mmap", , True)
            ' Sample central title: "Checkpoint Report - Stage 1 - CP 3" over "P7 - Bridge".
            aMap.CentralTopic.Text = "Checkpoint Report - " & ComboBox1.SelectedItem & " - " & TextBox1.Text & vbCrLf & Connect.myProject.projectReference & " - " & Connect.myProject.projectName
            doc = Connect.applicationObject.Documents.Open(Connect.myProject.mapPathPrefix & " - Projekt Dokumentation Schablone.mmap")
            'add the stage topic to the project documentation doc
            aMap.Activate()
            For Each topic In doc.CentralTopic.SubTopics
                If topic.Text = "Stage Files" Then
                    For Each topic2 In topic.SubTopics
                        If topic2.Text = ComboBox1.SelectedItem Then
                            topic2 = topic2.AddSubTopic(ComboBox1.SelectedItem & " - " & TextBox1.Text & " - Checkpoint Report")
                            topic2.CreateHyperlink("\Stage File\" & ComboBox1.SelectedItem & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Checkpoint Report - " & TextBox1.Text & ".mmap")
                            topic2.Shape.SetTypes(CType(1, MmStandardTopicShape), CType(1, MmFloatingTopicShape), CType(1, MmCalloutTopicShape))
                            Exit For
                        End If
                    Next
                    Exit For
                End If
            Next
            doc.Save()
            aMap.Save()
        End If
    End Sub

    ''' <summary>
    ''' Creates an end-stage report from the End Stage Report templates, named with
    ''' "Phasenabschlussbericht", with the same flow and early exits as the other eight routines.
    ''' </summary>
    Public Sub endStage()
        Dim exException As Exception
        Dim exCreated As Exception
        If RadioButton1.Checked Then
            Try
                ' Sample with stage "Stage 4" and text "Final": S\P7 - Bridge\Stage File\Stage
                ' 4\P7 - Bridge - Phasenabschlussbericht - Final.doc.
                Dim doesExist As String = Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Stage File\" & ComboBox1.SelectedItem & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Phasenabschlussbericht - " & TextBox1.Text & ".doc"
                If Not File.Exists(doesExist) Then
                    Dim myDoc As String = Connect.path() & "Word Templates\End Stage Report (Template).doc"
                    Dim myFile As String = Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Stage File\" & ComboBox1.SelectedItem & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Phasenabschlussbericht - " & TextBox1.Text & ".doc"
                    File.Copy(myDoc, myFile, False)
                Else
                    If MsgBox("Ein Dokument mit diesem Namen existiert bereits." & vbCrLf & "Möchten Sie sie überschreiben?", MsgBoxStyle.YesNo, "DALVETO Benachrichtigung") = MsgBoxResult.Yes Then
                        Try
                            Dim myDoc As String = Connect.path() & "Word Templates\End Stage Report (Template).doc"
                            Dim myFile As String = Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Stage File\" & ComboBox1.SelectedItem & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Phasenabschlussbericht - " & TextBox1.Text & ".doc"
                            File.Copy(myDoc, myFile, True)
                        Catch
                            MsgBox("DALVETO nicht erzeugen kann das Dokument," & vbCrLf & "Dies ist wahrscheinlich, weil das Schablone zu überschreiben Sie ist offen", MsgBoxStyle.Exclamation, "DALVETO Benachrichtigung")
                            Exit Sub
                        End Try
                    Else
                        Exit Sub
                    End If
                End If
            Catch ex As Exception
                ' A failed first copy shows a message here, and the routine ends without linking
                ' or starting the file.
                exException = ex
                MsgBox("Wir entschuldigen uns, hat es ein Fehler gewesen und DALVETO ist nicht in der Lage, diese Aufgabe für.", MsgBoxStyle.OkOnly, "DALVETO Fehler")
                Exit Sub
            End Try

            doc = Connect.applicationObject.Documents.Open(Connect.myProject.mapPathPrefix & " - Projekt Dokumentation Schablone.mmap")
            For Each topic In doc.CentralTopic.SubTopics
                If topic.Text = "Stage Files" Then
                    For Each topic2 In topic.SubTopics
                        If topic2.Text = ComboBox1.SelectedItem Then
                            ' Sample title: "Stage 4 - Final - Phasenabschlussbericht".
                            topic2 = topic2.AddSubTopic(ComboBox1.SelectedItem & " - " & TextBox1.Text & " - Phasenabschlussbericht")
                            topic2.CreateHyperlink("\Stage File\" & ComboBox1.SelectedItem & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Phasenabschlussbericht - " & TextBox1.Text & ".doc")
                            topic2.Shape.SetTypes(CType(1, MmStandardTopicShape), CType(1, MmFloatingTopicShape), CType(1, MmCalloutTopicShape))
                            Exit For
                        End If
                    Next
                    Exit For
                End If
            Next
            doc.Save()
            Process.Start(Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Stage File\" & ComboBox1.SelectedItem & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Phasenabschlussbericht - " & TextBox1.Text & ".doc")
        Else
            Try
                ' Map sample: S\P7 - Bridge\Stage File\Stage 4\P7 - Bridge -
                ' Phasenabschlussbericht - Final.mmap.
                Dim doesExist As String = Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Stage File\" & ComboBox1.SelectedItem & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Phasenabschlussbericht - " & TextBox1.Text & ".mmap"
                If Not File.Exists(doesExist) Then
                    Dim myDoc As String = Connect.path() & "Map Templates\End Stage Report (Template).mmap"
                    Dim myFile As String = Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Stage File\" & ComboBox1.SelectedItem & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Phasenabschlussbericht - " & TextBox1.Text & ".mmap"
                    File.Copy(myDoc, myFile, False)
                Else
                    If MsgBox("Eine Schablone mit diesem Namen existiert bereits." & vbCrLf & "Möchten Sie sie überschreiben?", MsgBoxStyle.YesNo, "DALVETO Benachrichtigung") = MsgBoxResult.Yes Then
                        Try
                            Dim myDoc As String = Connect.path() & "Map Templates\End Stage Report (Template).mmap"
                            Dim myFile As String = Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Stage File\" & ComboBox1.SelectedItem & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Phasenabschlussbericht - " & TextBox1.Text & ".mmap"
                            File.Copy(myDoc, myFile, True)
                        Catch
                            MsgBox("DALVETO nicht erzeugen kann die Schablone," & vbCrLf & "Dies ist wahrscheinlich, weil das Schablone zu überschreiben Sie ist offen", MsgBoxStyle.Exclamation, "DALVETO Benachrichtigung")
                            Exit Sub
                        End Try
                    Else
                        Exit Sub
                    End If
                End If
            Catch ex As Exception
                exCreated = ex
                MsgBox("Wir entschuldigen uns, hat es ein Fehler gewesen und DALVETO ist nicht in der Lage, diese Aufgabe für.", MsgBoxStyle.OkOnly, "DALVETO Fehler")
                Exit Sub
            End Try
            'The create prints values to the document & adds a stage in the doc to reflect the new stage
            'Open files

            aMap = Connect.applicationObject.Documents.Open(Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Stage File\" & ComboBox1.SelectedItem & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Phasenabschlussbericht - " & TextBox1.Text & ".mmap", , True)
            ' Sample central title: "Phasenabschlussbericht - Stage 4 - Final" over "P7 - Bridge".
            aMap.CentralTopic.Text = "Phasenabschlussbericht - " & ComboBox1.SelectedItem & " - " & TextBox1.Text & vbCrLf & Connect.myProject.projectReference & " - " & Connect.myProject.projectName
            doc = Connect.applicationObject.Documents.Open(Connect.myProject.mapPathPrefix & " - Projekt Dokumentation Schablone.mmap")
            'add the stage topic to the project documentation doc
            aMap.Activate()
            For Each topic In doc.CentralTopic.SubTopics
                If topic.Text = "Stage Files" Then
                    For Each topic2 In topic.SubTopics
                        If topic2.Text = ComboBox1.SelectedItem Then
                            topic2 = topic2.AddSubTopic(ComboBox1.SelectedItem & " - " & TextBox1.Text & " - Phasenabschlussbericht")
                            topic2.CreateHyperlink("\Stage File\" & ComboBox1.SelectedItem & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Phasenabschlussbericht - " & TextBox1.Text & ".mmap")
                            topic2.Shape.SetTypes(CType(1, MmStandardTopicShape), CType(1, MmFloatingTopicShape), CType(1, MmCalloutTopicShape))
                            Exit For
                        End If
                    Next
                    Exit For
                End If
            Next
            doc.Save()
            ' The stage map is saved after its retitling even when no link was added above, so the
            ' copy always carries the new title.
            aMap.Save()
        End If
    End Sub

    ''' <summary>
    ''' Creates an exception-report file for the chosen stage from the Exception Report templates,
    ''' with "Ausnahmebericht" as the name part in file names, link titles and the map title.
    ''' </summary>
    Public Sub exception()
        Dim exException As Exception
        Dim exCreated As Exception
        If RadioButton1.Checked Then
            Try
                ' Sample with stage "Stage 2" and text "E_7", where the underscore passes the text
                ' filter: S\P7 - Bridge\Stage File\Stage 2\P7 - Bridge - Ausnahmebericht -
                ' E_7.doc.
                Dim doesExist As String = Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Stage File\" & ComboBox1.SelectedItem & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Ausnahmebericht - " & TextBox1.Text & ".doc"
                If Not File.Exists(doesExist) Then
                    Dim myDoc As String = Connect.path() & "Word Templates\Exception Report (Template).doc"
                    Dim myFile As String = Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Stage File\" & ComboBox1.SelectedItem & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Ausnahmebericht - " & TextBox1.Text & ".doc"
                    File.Copy(myDoc, myFile, False)
                Else
                    If MsgBox("Ein Dokument mit diesem Namen existiert bereits." & vbCrLf & "Möchten Sie sie überschreiben?", MsgBoxStyle.YesNo, "DALVETO Benachrichtigung") = MsgBoxResult.Yes Then
                        Try
                            Dim myDoc As String = Connect.path() & "Word Templates\Exception Report (Template).doc"
                            Dim myFile As String = Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Stage File\" & ComboBox1.SelectedItem & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Ausnahmebericht - " & TextBox1.Text & ".doc"
                            File.Copy(myDoc, myFile, True)
                        Catch
                            MsgBox("DALVETO nicht erzeugen kann das Dokument," & vbCrLf & "Dies ist wahrscheinlich, weil das Schablone zu überschreiben Sie ist offen", MsgBoxStyle.Exclamation, "DALVETO Benachrichtigung")
                            Exit Sub
                        End Try
                    Else
                        Exit Sub
                    End If
                End If
            Catch ex As Exception
                ' A failed first copy shows a message here, and the routine ends without linking
                ' or starting the file.
                exException = ex
                MsgBox("Wir entschuldigen uns, hat es ein Fehler gewesen und DALVETO ist nicht in der Lage, diese Aufgabe für.", MsgBoxStyle.OkOnly, "DALVETO Fehler")
                Exit Sub
            End Try

            doc = Connect.applicationObject.Documents.Open(Connect.myProject.mapPathPrefix & " - Projekt Dokumentation Schablone.mmap")
            For Each topic In doc.CentralTopic.SubTopics
                If topic.Text = "Stage Files" Then
                    For Each topic2 In topic.SubTopics
                        If topic2.Text = ComboBox1.SelectedItem Then
                            ' Sample title: "Stage 2 - E_7 - Ausnahmebericht".
                            topic2 = topic2.AddSubTopic(ComboBox1.SelectedItem & " - " & TextBox1.Text & " - Ausnahmebericht")
                            topic2.CreateHyperlink("\Stage File\" & ComboBox1.SelectedItem & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Ausnahmebericht - " & TextBox1.Text & ".doc")
                            topic2.Shape.SetTypes(CType(1, MmStandardTopicShape), CType(1, MmFloatingTopicShape), CType(1, MmCalloutTopicShape))
                            Exit For
                        End If
                    Next
                    Exit For
                End If
            Next
            doc.Save()
            Process.Start(Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Stage File\" & ComboBox1.SelectedItem & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Ausnahmebericht - " & TextBox1.Text & ".doc")
        Else
            Try
                ' Map sample: S\P7 - Bridge\Stage File\Stage 2\P7 - Bridge - Ausnahmebericht -
                ' E_7.mmap.
                Dim doesExist As String = Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Stage File\" & ComboBox1.SelectedItem & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Ausnahmebericht - " & TextBox1.Text & ".mmap"
                If Not File.Exists(doesExist) Then
                    Dim myDoc As String = Connect.path() & "Map Templates\Exception Report (Template).mmap"
                    Dim myFile As String = Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Stage File\" & ComboBox1.SelectedItem & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Ausnahmebericht - " & TextBox1.Text & ".mmap"
                    ' For a new reference this non-overwriting copy is the normal path; an
                    ' existing name always goes through the question below instead.
                    File.Copy(myDoc, myFile, False)
                Else
                    If MsgBox("Eine Schablone mit diesem Namen existiert bereits." & vbCrLf & "Möchten Sie sie überschreiben?", MsgBoxStyle.YesNo, "DALVETO Benachrichtigung") = MsgBoxResult.Yes Then
                        Try
                            Dim myDoc As String = Connect.path() & "Map Templates\Exception Report (Template).mmap"
                            Dim myFile As String = Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Stage File\" & ComboBox1.SelectedItem & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Ausnahmebericht - " & TextBox1.Text & ".mmap"
                            File.Copy(myDoc, myFile, True)
                        Catch
                            MsgBox("DALVETO nicht erzeugen kann die Schablone," & vbCrLf & "Dies ist wahrscheinlich, weil das Schablone zu überschreiben Sie ist offen", MsgBoxStyle.Exclamation, "DALVETO Benachrichtigung")
                            Exit Sub
                        End Try
                    Else
                        Exit Sub
                    End If
                End If
            Catch ex As Exception
                exCreated = ex
                MsgBox("Wir entschuldigen uns, hat es ein Fehler gewesen und DALVETO ist nicht in der Lage, diese Aufgabe für.", MsgBoxStyle.OkOnly, "DALVETO Fehler")
                Exit Sub
            End Try
            'The create prints values to the document & adds a stage in the doc to reflect the new stage
            'Open files

            aMap = Connect.applicationObject.Documents.Open(Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Stage File\" & ComboBox1.SelectedItem & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Ausnahmebericht - " & TextBox1.Text & ".mmap", , True)
            ' Sample central title: "Ausnahmebericht - Stage 2 - E_7" over "P7 - Bridge".
            aMap.CentralTopic.Text = "Ausnahmebericht - " & ComboBox1.SelectedItem & " - " & TextBox1.Text & vbCrLf & Connect.myProject.projectReference & " - " & Connect.myProject.projectName
            doc = Connect.applicationObject.Documents.Open(Connect.myProject.mapPathPrefix & " - Projekt Dokumentation Schablone.mmap")
            'add the stage topic to the project documentation doc
            aMap.Activate()
            For Each topic In doc.CentralTopic.SubTopics
                If topic.Text = "Stage Files" Then
                    For Each topic2 In topic.SubTopics
                        If topic2.Text = ComboBox1.SelectedItem Then
                            topic2 = topic2.AddSubTopic(ComboBox1.SelectedItem & " - " & TextBox1.Text & " - Ausnahmebericht")
                            topic2.CreateHyperlink("\Stage File\" & ComboBox1.SelectedItem & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Ausnahmebericht - " & TextBox1.Text & ".mmap")
                            topic2.Shape.SetTypes(CType(1, MmStandardTopicShape), CType(1, MmFloatingTopicShape), CType(1, MmCalloutTopicShape))
                            Exit For
                        End If
                    Next
                    Exit For
                End If
            Next
            doc.Save()
            aMap.Save()
        End If
    End Sub

    ''' <summary>
    ''' Creates a work-package file from the Work Package templates, naming the created files and
    ''' topics with "Arbeitspaket".
    ''' </summary>
    Public Sub workPackage()
        Dim exException As Exception
        Dim exCreated As Exception
        If RadioButton1.Checked Then
            Try
                ' Sample with stage "Stage 5" and text "WP01": S\P7 - Bridge\Stage File\Stage 5\P7
                ' - Bridge - Arbeitspaket - WP01.doc.
                Dim doesExist As String = Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Stage File\" & ComboBox1.SelectedItem & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Arbeitspaket - " & TextBox1.Text & ".doc"
                If Not File.Exists(doesExist) Then
                    Dim myDoc As String = Connect.path() & "Word Templates\Work Package (Template).doc"
                    Dim myFile As String = Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Stage File\" & ComboBox1.SelectedItem & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Arbeitspaket - " & TextBox1.Text & ".doc"
                    File.Copy(myDoc, myFile, False)
                Else
                    If MsgBox("Ein Dokument mit diesem Namen existiert bereits." & vbCrLf & "Möchten Sie sie überschreiben?", MsgBoxStyle.YesNo, "DALVETO Benachrichtigung") = MsgBoxResult.Yes Then
                        Try
                            Dim myDoc As String = Connect.path() & "Word Templates\Work Package (Template).doc"
                            Dim myFile As String = Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Stage File\" & ComboBox1.SelectedItem & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Arbeitspaket - " & TextBox1.Text & ".doc"
                            File.Copy(myDoc, myFile, True)
                        Catch
                            MsgBox("DALVETO nicht erzeugen kann das Dokument," & vbCrLf & "Dies ist wahrscheinlich, weil das Schablone zu überschreiben Sie ist offen", MsgBoxStyle.Exclamation, "DALVETO Benachrichtigung")
                            Exit Sub
                        End Try
                    Else
                        Exit Sub
                    End If
                End If
            Catch ex As Exception
                ' A failed first copy shows a message here, and the routine ends without linking
                ' or starting the file.
                exException = ex
                MsgBox("Wir entschuldigen uns, hat es ein Fehler gewesen und DALVETO ist nicht in der Lage, diese Aufgabe für.", MsgBoxStyle.OkOnly, "DALVETO Fehler")
                Exit Sub
            End Try

            doc = Connect.applicationObject.Documents.Open(Connect.myProject.mapPathPrefix & " - Projekt Dokumentation Schablone.mmap")
            For Each topic In doc.CentralTopic.SubTopics
                If topic.Text = "Stage Files" Then
                    For Each topic2 In topic.SubTopics
                        If topic2.Text = ComboBox1.SelectedItem Then
                            ' Sample title: "Stage 5 - WP01 - Arbeitspaket".
                            topic2 = topic2.AddSubTopic(ComboBox1.SelectedItem & " - " & TextBox1.Text & " - Arbeitspaket")
                            topic2.CreateHyperlink("\Stage File\" & ComboBox1.SelectedItem & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Arbeitspaket - " & TextBox1.Text & ".doc")
                            topic2.Shape.SetTypes(CType(1, MmStandardTopicShape), CType(1, MmFloatingTopicShape), CType(1, MmCalloutTopicShape))
                            Exit For
                        End If
                    Next
                    Exit For
                End If
            Next
            doc.Save()
            Process.Start(Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Stage File\" & ComboBox1.SelectedItem & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Arbeitspaket - " & TextBox1.Text & ".doc")
        Else
            Try
                ' Map sample: S\P7 - Bridge\Stage File\Stage 5\P7 - Bridge - Arbeitspaket -
                ' WP01.mmap.
                Dim doesExist As String = Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Stage File\" & ComboBox1.SelectedItem & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Arbeitspaket - " & TextBox1.Text & ".mmap"
                If Not File.Exists(doesExist) Then
                    Dim myDoc As String = Connect.path() & "Map Templates\Work Package (Template).mmap"
                    Dim myFile As String = Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Stage File\" & ComboBox1.SelectedItem & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Arbeitspaket - " & TextBox1.Text & ".mmap"
                    File.Copy(myDoc, myFile, False)
                Else
                    If MsgBox("Eine Schablone mit diesem Namen existiert bereits." & vbCrLf & "Möchten Sie sie überschreiben?", MsgBoxStyle.YesNo, "DALVETO Benachrichtigung") = MsgBoxResult.Yes Then
                        Try
                            Dim myDoc As String = Connect.path() & "Map Templates\Work Package (Template).mmap"
                            Dim myFile As String = Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Stage File\" & ComboBox1.SelectedItem & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Arbeitspaket - " & TextBox1.Text & ".mmap"
                            File.Copy(myDoc, myFile, True)
                        Catch
                            MsgBox("DALVETO nicht erzeugen kann die Schablone," & vbCrLf & "Dies ist wahrscheinlich, weil das Schablone zu überschreiben Sie ist offen", MsgBoxStyle.Exclamation, "DALVETO Benachrichtigung")
                            Exit Sub
                        End Try
                    Else
                        Exit Sub
                    End If
                End If
            Catch ex As Exception
                exCreated = ex
                MsgBox("Wir entschuldigen uns, hat es ein Fehler gewesen und DALVETO ist nicht in der Lage, diese Aufgabe für.", MsgBoxStyle.OkOnly, "DALVETO Fehler")
                Exit Sub
            End Try
            'The create prints values to the document & adds a stage in the doc to reflect the new stage
            'Open files

            aMap = Connect.applicationObject.Documents.Open(Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Stage File\" & ComboBox1.SelectedItem & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Arbeitspaket - " & TextBox1.Text & ".mmap", , True)
            ' Sample central title: "Arbeitspaket - Stage 5 - WP01" over "P7 - Bridge".
            aMap.CentralTopic.Text = "Arbeitspaket - " & ComboBox1.SelectedItem & " - " & TextBox1.Text & vbCrLf & Connect.myProject.projectReference & " - " & Connect.myProject.projectName
            doc = Connect.applicationObject.Documents.Open(Connect.myProject.mapPathPrefix & " - Projekt Dokumentation Schablone.mmap")
            'add the stage topic to the project documentation doc
            aMap.Activate()
            For Each topic In doc.CentralTopic.SubTopics
                If topic.Text = "Stage Files" Then
                    For Each topic2 In topic.SubTopics
                        If topic2.Text = ComboBox1.SelectedItem Then
                            topic2 = topic2.AddSubTopic(ComboBox1.SelectedItem & " - " & TextBox1.Text & " - Arbeitspaket")
                            topic2.CreateHyperlink("\Stage File\" & ComboBox1.SelectedItem & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Arbeitspaket - " & TextBox1.Text & ".mmap")
                            topic2.Shape.SetTypes(CType(1, MmStandardTopicShape), CType(1, MmFloatingTopicShape), CType(1, MmCalloutTopicShape))
                            Exit For
                        End If
                    Next
                    Exit For
                End If
            Next
            doc.Save()
            ' After both saves the stage map remains the active document, with the documentation
            ' map still open behind it.
            aMap.Save()
        End If
    End Sub

    ''' <summary>
    ''' Creates a stage-plan file from the Stage Plan templates, naming the created files and topics
    ''' with "Phasenplan".
    ''' </summary>
    Public Sub stagePlan()
        Dim exException As Exception
        Dim exCreated As Exception
        If RadioButton1.Checked Then
            Try
                ' Sample with stage "Stage 6" and text "Rev 2": S\P7 - Bridge\Stage File\Stage
                ' 6\P7 - Bridge - Phasenplan - Rev 2.doc.
                Dim doesExist As String = Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Stage File\" & ComboBox1.SelectedItem & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Phasenplan - " & TextBox1.Text & ".doc"
                If Not File.Exists(doesExist) Then
                    Dim myDoc As String = Connect.path() & "Word Templates\Stage Plan (Template).doc"
                    Dim myFile As String = Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Stage File\" & ComboBox1.SelectedItem & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Phasenplan - " & TextBox1.Text & ".doc"
                    File.Copy(myDoc, myFile, False)
                Else
                    If MsgBox("Ein Dokument mit diesem Namen existiert bereits." & vbCrLf & "Möchten Sie sie überschreiben?", MsgBoxStyle.YesNo, "DALVETO Benachrichtigung") = MsgBoxResult.Yes Then
                        Try
                            Dim myDoc As String = Connect.path() & "Word Templates\Stage Plan (Template).doc"
                            Dim myFile As String = Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Stage File\" & ComboBox1.SelectedItem & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Phasenplan - " & TextBox1.Text & ".doc"
                            File.Copy(myDoc, myFile, True)
                        Catch
                            MsgBox("DALVETO nicht erzeugen kann das Dokument," & vbCrLf & "Dies ist wahrscheinlich, weil das Schablone zu überschreiben Sie ist offen", MsgBoxStyle.Exclamation, "DALVETO Benachrichtigung")
                            Exit Sub
                        End Try
                    Else
                        Exit Sub
                    End If
                End If
            Catch ex As Exception
                ' A failed first copy shows a message here, and the routine ends without linking
                ' or starting the file.
                exException = ex
                MsgBox("Wir entschuldigen uns, hat es ein Fehler gewesen und DALVETO ist nicht in der Lage, diese Aufgabe für.", MsgBoxStyle.OkOnly, "DALVETO Fehler")
                Exit Sub
            End Try

            doc = Connect.applicationObject.Documents.Open(Connect.myProject.mapPathPrefix & " - Projekt Dokumentation Schablone.mmap")
            For Each topic In doc.CentralTopic.SubTopics
                If topic.Text = "Stage Files" Then
                    For Each topic2 In topic.SubTopics
                        If topic2.Text = ComboBox1.SelectedItem Then
                            ' Sample title: "Stage 6 - Rev 2 - Phasenplan".
                            topic2 = topic2.AddSubTopic(ComboBox1.SelectedItem & " - " & TextBox1.Text & " - Phasenplan")
                            topic2.CreateHyperlink("\Stage File\" & ComboBox1.SelectedItem & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Phasenplan - " & TextBox1.Text & ".doc")
                            topic2.Shape.SetTypes(CType(1, MmStandardTopicShape), CType(1, MmFloatingTopicShape), CType(1, MmCalloutTopicShape))
                            Exit For
                        End If
                    Next
                    Exit For
                End If
            Next
            doc.Save()
            ' The document started here is the one just copied or overwritten, so after a Yes the
            ' user opens a blank template copy, not the earlier content.
            Process.Start(Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Stage File\" & ComboBox1.SelectedItem & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Phasenplan - " & TextBox1.Text & ".doc")
        Else
            Try
                ' Map sample: S\P7 - Bridge\Stage File\Stage 6\P7 - Bridge - Phasenplan - Rev
                ' 2.mmap.
                Dim doesExist As String = Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Stage File\" & ComboBox1.SelectedItem & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Phasenplan - " & TextBox1.Text & ".mmap"
                If Not File.Exists(doesExist) Then
                    Dim myDoc As String = Connect.path() & "Map Templates\Stage Plan (Template).mmap"
                    Dim myFile As String = Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Stage File\" & ComboBox1.SelectedItem & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Phasenplan - " & TextBox1.Text & ".mmap"
                    File.Copy(myDoc, myFile, False)
                Else
                    If MsgBox("Eine Schablone mit diesem Namen existiert bereits." & vbCrLf & "Möchten Sie sie überschreiben?", MsgBoxStyle.YesNo, "DALVETO Benachrichtigung") = MsgBoxResult.Yes Then
                        Try
                            Dim myDoc As String = Connect.path() & "Map Templates\Stage Plan (Template).mmap"
                            Dim myFile As String = Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Stage File\" & ComboBox1.SelectedItem & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Phasenplan - " & TextBox1.Text & ".mmap"
                            File.Copy(myDoc, myFile, True)
                        Catch
                            MsgBox("DALVETO nicht erzeugen kann die Schablone," & vbCrLf & "Dies ist wahrscheinlich, weil das Schablone zu überschreiben Sie ist offen", MsgBoxStyle.Exclamation, "DALVETO Benachrichtigung")
                            Exit Sub
                        End Try
                    Else
                        ' No keeps the existing map as it is, adds no topic and shows no further
                        ' message.
                        Exit Sub
                    End If
                End If
            Catch ex As Exception
                exCreated = ex
                MsgBox("Wir entschuldigen uns, hat es ein Fehler gewesen und DALVETO ist nicht in der Lage, diese Aufgabe für.", MsgBoxStyle.OkOnly, "DALVETO Fehler")
                Exit Sub
            End Try
            'The create prints values to the document & adds a stage in the doc to reflect the new stage
            'Open files

            aMap = Connect.applicationObject.Documents.Open(Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Stage File\" & ComboBox1.SelectedItem & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Phasenplan - " & TextBox1.Text & ".mmap", , True)
            ' Sample central title: "Phasenplan - Stage 6 - Rev 2" over "P7 - Bridge".
            aMap.CentralTopic.Text = "Phasenplan - " & ComboBox1.SelectedItem & " - " & TextBox1.Text & vbCrLf & Connect.myProject.projectReference & " - " & Connect.myProject.projectName
            doc = Connect.applicationObject.Documents.Open(Connect.myProject.mapPathPrefix & " - Projekt Dokumentation Schablone.mmap")
            'add the stage topic to the project documentation doc
            aMap.Activate()
            For Each topic In doc.CentralTopic.SubTopics
                If topic.Text = "Stage Files" Then
                    For Each topic2 In topic.SubTopics
                        If topic2.Text = ComboBox1.SelectedItem Then
                            topic2 = topic2.AddSubTopic(ComboBox1.SelectedItem & " - " & TextBox1.Text & " - Phasenplan")
                            topic2.CreateHyperlink("\Stage File\" & ComboBox1.SelectedItem & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Phasenplan - " & TextBox1.Text & ".mmap")
                            topic2.Shape.SetTypes(CType(1, MmStandardTopicShape), CType(1, MmFloatingTopicShape), CType(1, MmCalloutTopicShape))
                            Exit For
                        End If
                    Next
                    Exit For
                End If
            Next
            doc.Save()
            aMap.Save()
        End If
    End Sub

    ''' <summary>
    ''' Creates the file reached through stageEnum.PBS from the PBS templates; its file names, link
    ''' titles and map title use the name part "PSP" instead.
    ''' </summary>
    Public Sub PBS()
        Dim exException As Exception
        Dim exCreated As Exception
        If RadioButton1.Checked Then
            Try
                ' Sample with stage "Stage 1" and text "A": S\P7 - Bridge\Stage File\Stage 1\P7 -
                ' Bridge - PSP - A.doc.
                Dim doesExist As String = Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Stage File\" & ComboBox1.SelectedItem & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - PSP - " & TextBox1.Text & ".doc"
                If Not File.Exists(doesExist) Then
                    Dim myDoc As String = Connect.path() & "Word Templates\PBS (Template).doc"
                    Dim myFile As String = Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Stage File\" & ComboBox1.SelectedItem & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - PSP - " & TextBox1.Text & ".doc"
                    File.Copy(myDoc, myFile, False)
                Else
                    If MsgBox("Ein Dokument mit diesem Namen existiert bereits." & vbCrLf & "Möchten Sie sie überschreiben?", MsgBoxStyle.YesNo, "DALVETO Benachrichtigung") = MsgBoxResult.Yes Then
                        Try
                            Dim myDoc As String = Connect.path() & "Word Templates\PBS (Template).doc"
                            Dim myFile As String = Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Stage File\" & ComboBox1.SelectedItem & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - PSP - " & TextBox1.Text & ".doc"
                            File.Copy(myDoc, myFile, True)
                        Catch
                            MsgBox("DALVETO nicht erzeugen kann das Dokument," & vbCrLf & "Dies ist wahrscheinlich, weil das Schablone zu überschreiben Sie ist offen", MsgBoxStyle.Exclamation, "DALVETO Benachrichtigung")
                            Exit Sub
                        End Try
                    Else
                        Exit Sub
                    End If
                End If
            Catch ex As Exception
                ' A failed first copy shows a message here, and the routine ends without linking
                ' or starting the file.
                exException = ex
                MsgBox("Wir entschuldigen uns, hat es ein Fehler gewesen und DALVETO ist nicht in der Lage, diese Aufgabe für.", MsgBoxStyle.OkOnly, "DALVETO Fehler")
                Exit Sub
            End Try

            doc = Connect.applicationObject.Documents.Open(Connect.myProject.mapPathPrefix & " - Projekt Dokumentation Schablone.mmap")
            For Each topic In doc.CentralTopic.SubTopics
                If topic.Text = "Stage Files" Then
                    For Each topic2 In topic.SubTopics
                        If topic2.Text = ComboBox1.SelectedItem Then
                            ' Sample title: "Stage 1 - A - PSP".
                            topic2 = topic2.AddSubTopic(ComboBox1.SelectedItem & " - " & TextBox1.Text & " - PSP")
                            topic2.CreateHyperlink("\Stage File\" & ComboBox1.SelectedItem & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - PSP - " & TextBox1.Text & ".doc")
                            topic2.Shape.SetTypes(CType(1, MmStandardTopicShape), CType(1, MmFloatingTopicShape), CType(1, MmCalloutTopicShape))
                            Exit For
                        End If
                    Next
                    Exit For
                End If
            Next
            doc.Save()
            ' Process.Start takes the whole path, spaces included, as a single file name, so no
            ' quoting is needed.
            Process.Start(Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Stage File\" & ComboBox1.SelectedItem & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - PSP - " & TextBox1.Text & ".doc")
        Else
            Try
                Dim doesExist As String = Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Stage File\" & ComboBox1.SelectedItem & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - PSP - " & TextBox1.Text & ".mmap"
                If Not File.Exists(doesExist) Then
                    ' The template files keep "PBS" in their names while the created files use
                    ' "PSP", so searching the stage folders for one name does not find the other.
                    Dim myDoc As String = Connect.path() & "Map Templates\PBS (Template).mmap"
                    Dim myFile As String = Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Stage File\" & ComboBox1.SelectedItem & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - PSP - " & TextBox1.Text & ".mmap"
                    File.Copy(myDoc, myFile, False)
                Else
                    If MsgBox("Eine Schablone mit diesem Namen existiert bereits." & vbCrLf & "Möchten Sie sie überschreiben?", MsgBoxStyle.YesNo, "DALVETO Benachrichtigung") = MsgBoxResult.Yes Then
                        Try
                            Dim myDoc As String = Connect.path() & "Map Templates\PBS (Template).mmap"
                            Dim myFile As String = Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Stage File\" & ComboBox1.SelectedItem & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - PSP - " & TextBox1.Text & ".mmap"
                            File.Copy(myDoc, myFile, True)
                        Catch
                            MsgBox("DALVETO nicht erzeugen kann die Schablone," & vbCrLf & "Dies ist wahrscheinlich, weil das Schablone zu überschreiben Sie ist offen", MsgBoxStyle.Exclamation, "DALVETO Benachrichtigung")
                            Exit Sub
                        End Try
                    Else
                        Exit Sub
                    End If
                End If
            Catch ex As Exception
                exCreated = ex
                MsgBox("Wir entschuldigen uns, hat es ein Fehler gewesen und DALVETO ist nicht in der Lage, diese Aufgabe für.", MsgBoxStyle.OkOnly, "DALVETO Fehler")
                Exit Sub
            End Try
            'The create prints values to the document & adds a stage in the doc to reflect the new stage
            'Open files

            aMap = Connect.applicationObject.Documents.Open(Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Stage File\" & ComboBox1.SelectedItem & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - PSP - " & TextBox1.Text & ".mmap", , True)
            ' Sample central title: "PSP - Stage 1 - A" over "P7 - Bridge".
            aMap.CentralTopic.Text = "PSP - " & ComboBox1.SelectedItem & " - " & TextBox1.Text & vbCrLf & Connect.myProject.projectReference & " - " & Connect.myProject.projectName
            doc = Connect.applicationObject.Documents.Open(Connect.myProject.mapPathPrefix & " - Projekt Dokumentation Schablone.mmap")
            'add the stage topic to the project documentation doc
            aMap.Activate()
            For Each topic In doc.CentralTopic.SubTopics
                If topic.Text = "Stage Files" Then
                    For Each topic2 In topic.SubTopics
                        If topic2.Text = ComboBox1.SelectedItem Then
                            topic2 = topic2.AddSubTopic(ComboBox1.SelectedItem & " - " & TextBox1.Text & " - PSP")
                            topic2.CreateHyperlink("\Stage File\" & ComboBox1.SelectedItem & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - PSP - " & TextBox1.Text & ".mmap")
                            topic2.Shape.SetTypes(CType(1, MmStandardTopicShape), CType(1, MmFloatingTopicShape), CType(1, MmCalloutTopicShape))
                            Exit For
                        End If
                    Next
                    Exit For
                End If
            Next
            doc.Save()
            ' After both saves the new map stays open and active, and the documentation map stays
            ' open behind it.
            aMap.Save()
        End If
    End Sub


    ''' <summary>
    ''' Cancelling runs none of the nine routines, so nothing is copied or linked; any execution map
    ''' the constructor opened has already been closed again.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Checks the stage choice and the reference, then runs the routine for the stageEnum value
    ''' stored by the constructor.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        'combo box selection errors
        If ComboBox1.SelectedIndex < 0 Or ComboBox1.SelectedIndex > ComboBox1.Items.Count Then
            ' SelectedIndex is -1 when nothing is chosen, which also happens when the execution
            ' map had no stages and the list is empty.
            MsgBox("Bitte wählen Sie eine Phase", MsgBoxStyle.OkOnly, "DALVETO Benachrichtigung")
            ' Focus goes back to the field that failed and DialogResult stays unset, so the form
            ' stays open for another try.
            ComboBox1.Focus()
        ElseIf TextBox1.Text.Length < 1 Then
            ' Only emptiness is checked here, since TextBox1_TextChanged already limits which
            ' characters can be typed; a text made only of spaces passes both checks.
            MsgBox("Bitte geben Sie eine Referenznummer.", MsgBoxStyle.OkOnly, "DALVETO Benachrichtigung")
            TextBox1.Focus()
        Else
            ' Each value from 1 to 9 has its own case and runs exactly one routine; a value
            ' outside that range, such as 0, runs none, and the click still ends with OK.
            Select Case enumValue
                Case stageEnum.checkpoint
                    checkpoint()
                Case stageEnum.endStage
                    endStage()
                Case stageEnum.exception
                    exception()
                Case stageEnum.highlight
                    highlight()
                Case stageEnum.stagePlan
                    stagePlan()
                Case stageEnum.workPackage
                    workPackage()
                Case stageEnum.PBS
                    PBS()
                Case stageEnum.continuationAuthorisation
                    continuationAuthorisation()
                Case stageEnum.exceptionAuthorisation
                    exceptionAuthorisation()
            End Select
            ' This runs after whichever routine was called, including one that returned early
            ' because the user declined to overwrite or a copy failed. In those cases
            ' the caller also sees OK. Setting DialogResult on a modally shown form closes it.
            DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub

    ''' <summary>
    ''' Filters the reference text, which later becomes part of file names, link paths and topic
    ''' titles.
    ''' </summary>
    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
        ' The pattern allows only ASCII letters, digits, space and underscore, and + needs at
        ' least one of them, so an empty box fails the match and falls to the length test below;
        ' letters such as ä count as invalid.
        Dim rgx As New Regex("^[a-zA-Z0-9 _]+$") 'letters & numbers
        ' Text that matches takes the empty branch and is left exactly as typed.
        If rgx.IsMatch(TextBox1.Text) Then
            'If an invalid character is entered, don't allow it & delete any undesired characters
        ElseIf TextBox1.Text.Length > 0 Then
            ' Setting Text raises TextChanged again, so this handler runs once more on the cleaned
            ' text. Every character outside the allowed set is removed wherever it stands, and one
            ' message is shown. With "ab#cd", only "#" is removed, which leaves "abcd".
            TextBox1.Text = Regex.Replace(TextBox1.Text, "[^a-zA-Z0-9 _]", "")
            ' The box appears after the text is already cleaned; with a pasted "Q3/01" the user
            ' sees "Q301" behind it. Removing / and \ keeps the reference from adding folder
            ' levels to the paths built from it later.
            MsgBox("Ungültig Charakter", MsgBoxStyle.OkOnly, "DALVETO Benachrichtigung")
        End If
    End Sub
End Class
End Namespace
