Imports Mindjet.MindManager.Interop
Imports Mindjet.MindManager.Interop.MmStandardTopicShape
Imports Mindjet.MindManager.Interop.MmFloatingTopicShape
Imports Mindjet.MindManager.Interop.MmCalloutTopicShape

Namespace DALVETO
Public Class frmReportMap
    ''' <summary>
    ''' Set once in the constructor. It picks the prompt and title and decides which routine OK
    ''' runs.
    ''' </summary>
    Private report As reportEnum
    ''' <summary>
    ''' Members carry explicit, non-contiguous values. Within this form only the member matters, in
    ''' the constructor and in Button1_Click. A new member needs a Case in both places and a routine
    ''' of its own.
    ''' </summary>
    Enum reportEnum
        followUpActionsReport = 4
        closureAuthorisation = 6
        initiationAuthorisation = 9
        projectAuthorisation = 10
        productDescription = 14
        offSpecReport = 17
    End Enum
    ''' <summary>
    ''' Holds the newly created map in the map branch; the .doc branch never sets it.
    ''' </summary>
    Private doc As Mindjet.MindManager.Interop.Document
    ''' <summary>
    ''' The project's documentation map, opened from mapPathPrefix in every routine. Its top-level
    ''' topics are searched for the folder topic.
    ''' </summary>
    Private aMap As Mindjet.MindManager.Interop.Document
    ''' <summary>
    ''' Serves as the For Each control variable and is then reassigned to the added subtopic.
    ''' Reassigning it does not disturb the enumeration, which runs only over the central topic's
    ''' direct subtopics, so the new child is never visited.
    ''' </summary>
    Private topic As Mindjet.MindManager.Interop.Topic
    Private topic2 As Mindjet.MindManager.Interop.Topic
    Private hLink As Mindjet.MindManager.Interop.Hyperlink
    ''' <summary>
    ''' A report value not covered by the Select leaves Label1 and the form title blank, since the
    ''' designer sets text for neither.
    ''' </summary>
    Sub New(ByVal aReport As reportEnum)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        report = aReport
        ' Add any initialization after the InitializeComponent() call.
        Select Case report

            'If this is the follow on actions report
            Case reportEnum.followUpActionsReport
                Me.Label1.Text = "Bitte fügen Sie die Verweisnummer fur die Bericht des  Folgeaktivitäten"
                Me.Text = "Bericht zur Empfehlung der Folgeaktivitäten"

                'If this is the Project Closure Authorisation
            Case reportEnum.closureAuthorisation
                Me.Label1.Text = "Bitte fügen Sie die Verweisnummer fur die Freigabe des Projektabschlusses"
                Me.Text = "Projektabschlusses Autorisierung"

                'If this is the Project Initiation Authorisation
            Case reportEnum.initiationAuthorisation
                Me.Label1.Text = "Bitte fügen Sie die Verweisnummer fur die Freigabe des Projektinitiierung"
                Me.Text = "Projektinitiierung Autorisierung"

                'If this is the project start Authorisation
            Case reportEnum.projectAuthorisation
                Me.Label1.Text = "Bitte fügen Sie die Verweisnummer für die Freigabe des Projektstarts ein"
                Me.Text = "Projektstart"

                'If this is the product description
            Case reportEnum.productDescription
                Me.Label1.Text = "Bitte fügen Sie die Verweisnummer für die Produktbeschreibung ein!"
                Me.Text = "Produktbeschreibung"

                'if this is an off spec report
            Case reportEnum.offSpecReport
                Me.Label1.Text = "Bitte fügen Sie die Verweisnummer fur die Bericht über Spezifikationsabweichungen ein"
                Me.Text = "Bericht über Spezifikationsabweichungen"
        End Select
    End Sub
    
    ''' <summary>
    ''' Creates the follow-up actions report in the project's Project File folder. Depending on the
    ''' radio button, this is a .doc copy opened with its associated program or a map retitled with
    ''' the reference. Afterwards a linked topic is added under Project Files in the documentation
    ''' map. Every path built here must match across the Exists check, both copies, the open,
    ''' SaveAs, the hyperlink and Process.Start; a change in one place alone breaks the link or the
    ''' overwrite check. Example: saveLocation C:\Projekte, reference P01, name Bau and input R7
    ''' give C:\Projekte\P01 - Bau\Project File\P01 - Bau - Bericht zur Empfehlung der
    ''' Folgeaktivitäten - R7.doc.
    ''' </summary>
    Public Sub followUpActionsReport()
        'If MS Word is the checked item
        If Me.RadioButton1.Checked = True Then
            'Create a follow-on actions report word document
            Try
                'If the reference number isn't being used
                If System.IO.File.Exists(Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Project File\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Bericht zur Empfehlung der Folgeaktivitäten - " & Me.TextBox1.Text & ".doc") = False Then
                    ' Overwrite is False, so if a file appears between the Exists test and this
                    ' call, it raises an exception that lands in the outer Catch. Connect.path()
                    ' is joined with no separator and has to end in a backslash. File.Copy creates
                    ' no folders, so the project folder and its Project File subfolder must
                    ' already exist; a missing folder or template also ends in the outer Catch.
                    System.IO.File.Copy(Connect.path() & "Word Templates\Follow on Actions Report (Template).doc", Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Project File\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Bericht zur Empfehlung der Folgeaktivitäten - " & Me.TextBox1.Text & ".doc", False)

                    'Otherwise the document already exists
                Else
                    'If they select to overwrite
                    If MsgBox("Eine Schablone mit diesem Namen existiert bereits." & vbCrLf & _
                   "Möchten Sie sie überschreiben?", vbYesNo, "DALVETO Benachrichtigung") = MsgBoxResult.Yes Then

                        'Try to create the report
                        Try
                            'copy a new version over the top
                            System.IO.File.Copy(Connect.path() & "Word Templates\Follow on Actions Report (Template).doc", Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Project File\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Bericht zur Empfehlung der Folgeaktivitäten - " & Me.TextBox1.Text & ".doc", True)

                        Catch

                            'If it is open, give warning
                            MsgBox("Zugriff verweigert: Stellen Sie sicher, Dokument nicht geöffnet ist", , "DALVETO Benachrichtigung")
                            ' Any exception from the overwrite copy, not only a locked file, ends
                            ' here with the access message. The routine returns before the
                            ' documentation map is touched, yet Button1_Click still marks the
                            ' dialog OK.
                            Exit Sub
                        End Try
                        'clicked no
                    Else
                        ' Answering No keeps the existing file and adds no second topic to the
                        ' documentation map.
                        Exit Sub
                    End If
                End If

                'Otherwise the action failed
            Catch ex As Exception
                ' Reached for errors from the Exists test or the first copy, such as a missing
                ' template, a missing folder or a name the file system rejects. The documentation
                ' map has not been opened at this point.
                MsgBox("Vorgang fehlgeschlagen", , "DALVETO Benachrichtigung")
                Exit Sub
            End Try

            'Open the project documentation template and create an appropriate topic with a link
            aMap = Connect.applicationObject.Documents.Open(Connect.myProject.mapPathPrefix & " - Projekt Dokumentation Schablone.mmap", , False)

            ' Only direct subtopics of the central topic are searched, and the text must equal
            ' Project Files. With no match, no topic is added, but the map is still saved and the
            ' document still opened. Exit For means only the first match gets the link.
            For Each topic In aMap.CentralTopic.SubTopics

                'If this is the project files folder
                If topic.Text = "Project Files" Then

                    'Add a linked topic
                    topic = topic.AddSubTopic(Me.TextBox1.Text & " - Bericht zur Empfehlung der Folgeaktivitäten")
                    ' The hyperlink leaves out saveLocation and the project folder and starts at
                    ' \Project File\. The rest of the name must match the copied file exactly.
                    topic.CreateHyperlink("\Project File\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Bericht zur Empfehlung der Folgeaktivitäten - " & Me.TextBox1.Text & ".doc")
                    ' The three values come from the shape enumerations imported at the top of the
                    ' file, one for each topic kind.
                    topic.Shape.SetTypes(mmShapeStandardTopic, mmFloatingTopic, mmCalloutTopic)
                    Exit For
                End If
            Next

            'Save the project doc, then open the MS Word doc
            aMap.Save()
            ' Opens the copied .doc with the program associated with its extension. This call and
            ' the map steps above sit outside any Try, so an error here leaves Button1_Click
            ' before DialogResult is set.
            Process.Start(Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Project File\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Bericht zur Empfehlung der Folgeaktivitäten - " & Me.TextBox1.Text & ".doc")
        Else
            'Create a follow on actions report map
            Try
                'If the reference number isn't being used
                If System.IO.File.Exists(Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Project File\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Bericht zur Empfehlung der Folgeaktivitäten - " & Me.TextBox1.Text & ".mmap") = False Then
                    System.IO.File.Copy(Connect.path() & "Map Templates\Follow on Actions Report (Template).mmap", Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Project File\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Bericht zur Empfehlung der Folgeaktivitäten - " & Me.TextBox1.Text & ".mmap", False)

                    'Otherwise the document already exists
                Else
                    'If they select to overwrite
                    If MsgBox("Eine Schablone mit diesem Namen existiert bereits." & vbCrLf & _
                   "Möchten Sie sie überschreiben?", vbYesNo, "DALVETO Benachrichtigung") = MsgBoxResult.Yes Then

                        'Try to create the report
                        Try
                            'copy a new version over the top
                            System.IO.File.Copy(Connect.path() & "Map Templates\Follow on Actions Report (Template).mmap", Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Project File\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Bericht zur Empfehlung der Folgeaktivitäten - " & Me.TextBox1.Text & ".mmap", True)

                        Catch

                            'If it is open, give warning
                            MsgBox("Zugriff verweigert: Stellen Sie sicher, Dokument nicht geöffnet ist", , "DALVETO Benachrichtigung")
                            Exit Sub
                        End Try
                        'clicked no
                    Else
                        Exit Sub
                    End If
                End If

                'Otherwise the action failed
            Catch ex As Exception
                MsgBox("Vorgang fehlgeschlagen", , "DALVETO Benachrichtigung")
                Exit Sub
            End Try
            'Open the new map
            doc = Connect.applicationObject.Documents.Open(Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Project File\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Bericht zur Empfehlung der Folgeaktivitäten - " & Me.TextBox1.Text & ".mmap", , True)

            'Change the header topic to append project reference for varibility
            doc.CentralTopic.Text = "Bericht zur Empfehlung der Folgeaktivitäten - " & Me.TextBox1.Text & vbCrLf & Connect.myProject.projectReference & " - " & Connect.myProject.projectName
            ' Writes the retitled map back over the file just copied, at the same path. The
            ' hyperlink added below points to this file.
            doc.SaveAs(Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Project File\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Bericht zur Empfehlung der Folgeaktivitäten - " & Me.TextBox1.Text & ".mmap", False)

            'Open the project documentation template and create an appropriate topic with a link
            aMap = Connect.applicationObject.Documents.Open(Connect.myProject.mapPathPrefix & " - Projekt Dokumentation Schablone.mmap", , False)

            For Each topic In aMap.CentralTopic.SubTopics

                'If this is the project files folder
                If topic.Text = "Project Files" Then

                    'Add a linked topic
                    topic = topic.AddSubTopic(Me.TextBox1.Text & " - Bericht zur Empfehlung der Folgeaktivitäten")
                    topic.CreateHyperlink("\Project File\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Bericht zur Empfehlung der Folgeaktivitäten - " & Me.TextBox1.Text & ".mmap")
                    topic.Shape.SetTypes(mmShapeStandardTopic, mmFloatingTopic, mmCalloutTopic)
                    Exit For
                End If
            Next

            ' Saved even when no Project Files topic was found; in that case the map is unchanged.
            aMap.Save()
        End If

    End Sub
    ''' <summary>
    ''' Closure authorisation, filed under Project File. Unlike followUpActionsReport, the topic
    ''' text puts the reference after the report name, and the loops have no Exit For.
    ''' </summary>
    Public Sub closureAuthorisation()
        'If MS Word is the checked item
        If Me.RadioButton1.Checked = True Then
            'Create a closure authorisation word document
            Try
                'If the reference number isn't being used
                If System.IO.File.Exists(Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Project File\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Autorisierung des Projektabschlusses - " & Me.TextBox1.Text & ".doc") = False Then
                    System.IO.File.Copy(Connect.path() & "Word Templates\Closure Authorisation (Template).doc", Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Project File\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Autorisierung des Projektabschlusses - " & Me.TextBox1.Text & ".doc", False)

                    'Otherwise the document already exists
                Else
                    'If they select to overwrite
                    If MsgBox("Eine Schablone mit diesem Namen existiert bereits." & vbCrLf & _
                   "Möchten Sie sie überschreiben?", vbYesNo, "DALVETO Benachrichtigung") = MsgBoxResult.Yes Then

                        'Try to create the report
                        Try
                            'copy a new version over the top
                            System.IO.File.Copy(Connect.path() & "Word Templates\Closure Authorisation (Template).doc", Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Project File\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Autorisierung des Projektabschlusses - " & Me.TextBox1.Text & ".doc", True)

                        Catch

                            'If it is open, give warning
                            MsgBox("Zugriff verweigert: Stellen Sie sicher, Dokument nicht geöffnet ist", , "DALVETO Benachrichtigung")
                            Exit Sub
                        End Try
                        'clicked no
                    Else
                        Exit Sub
                    End If
                End If

                'Otherwise the action failed
            Catch ex As Exception
                MsgBox("Vorgang fehlgeschlagen", , "DALVETO Benachrichtigung")
                Exit Sub
            End Try

            'Open the project documentation template and create an appropriate topic with a link
            aMap = Connect.applicationObject.Documents.Open(Connect.myProject.mapPathPrefix & " - Projekt Dokumentation Schablone.mmap", , False)

            ' There is no Exit For here, so each top-level topic whose text is Project Files gets
            ' its own linked subtopic. The new children sit one level lower and are not part of
            ' this enumeration.
            For Each topic In aMap.CentralTopic.SubTopics

                'If this is the project files folder
                If topic.Text = "Project Files" Then

                    'Add a linked topic
                    topic = topic.AddSubTopic("Autorisierung des Projektabschlusses - " & Me.TextBox1.Text)
                    topic.CreateHyperlink("\Project File\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Autorisierung des Projektabschlusses - " & Me.TextBox1.Text & ".doc")
                    topic.Shape.SetTypes(mmShapeStandardTopic, mmFloatingTopic, mmCalloutTopic)
                End If
            Next

            'Save the project doc, then open the MS Word doc
            aMap.Save()
            Process.Start(Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Project File\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Autorisierung des Projektabschlusses - " & Me.TextBox1.Text & ".doc")
        Else
            'Create a Project Closure Authorisation Map
            Try
                'If the reference number isn't being used
                If System.IO.File.Exists(Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Project File\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Autorisierung des Projektabschlusses - " & Me.TextBox1.Text & ".mmap") = False Then
                    System.IO.File.Copy(Connect.path() & "Map Templates\Closure Authorisation (Template).mmap", Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Project File\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Autorisierung des Projektabschlusses - " & Me.TextBox1.Text & ".mmap", False)

                    'Otherwise the document already exists
                Else
                    'If they select to overwrite
                    If MsgBox("Eine Schablone mit diesem Namen existiert bereits." & vbCrLf & _
                   "Möchten Sie sie überschreiben?", vbYesNo, "DALVETO Benachrichtigung") = MsgBoxResult.Yes Then

                        'Try to create the report
                        Try
                            'copy a new version over the top
                            System.IO.File.Copy(Connect.path() & "Map Templates\Closure Authorisation (Template).mmap", Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Project File\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Autorisierung des Projektabschlusses - " & Me.TextBox1.Text & ".mmap", True)

                        Catch

                            'If it is open, give warning
                            MsgBox("Zugriff verweigert: Stellen Sie sicher, Dokument nicht geöffnet ist", , "DALVETO Benachrichtigung")
                            Exit Sub
                        End Try
                        'clicked no
                    Else
                        Exit Sub
                    End If
                End If

                'Otherwise the action failed
            Catch ex As Exception
                MsgBox("Vorgang fehlgeschlagen", , "DALVETO Benachrichtigung")
                Exit Sub
            End Try

            ' True = True evaluates to True, the same value the other routines pass here.
            doc = Connect.applicationObject.Documents.Open(Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Project File\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Autorisierung des Projektabschlusses - " & Me.TextBox1.Text & ".mmap", , True = True)

            'Change the header topic to append project reference for varibility
            doc.CentralTopic.Text = "Autorisierung des Projektabschlusses - " & Me.TextBox1.Text & vbCrLf & Connect.myProject.projectReference & " - " & Connect.myProject.projectName
            doc.SaveAs(Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Project File\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Autorisierung des Projektabschlusses - " & Me.TextBox1.Text & ".mmap", False)

            'Open the project documentation template and create an appropriate topic with a link
            aMap = Connect.applicationObject.Documents.Open(Connect.myProject.mapPathPrefix & " - Projekt Dokumentation Schablone.mmap", , False)

            'Activate doc so that it inherits the style of the map
            doc.Activate()

            For Each topic In aMap.CentralTopic.SubTopics

                'If this is the project files folder
                If topic.Text = "Project Files" Then

                    'Add a linked topic
                    topic = topic.AddSubTopic("Autorisierung des Projektabschlusses - " & Me.TextBox1.Text)
                    topic.CreateHyperlink("\Project File\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Autorisierung des Projektabschlusses - " & Me.TextBox1.Text & ".mmap")
                    topic.Shape.SetTypes(mmShapeStandardTopic, mmFloatingTopic, mmCalloutTopic)
                End If
            Next

            'Save the project doc
            aMap.Save()
        End If

    End Sub

    ''' <summary>
    ''' Initiation authorisation, filed under Project File. The reference follows the report name in
    ''' the topic text, and each Project Files topic at the top level gets a link.
    ''' </summary>
    Public Sub initiationAuthorisation()
        'If MS Word is the checked item
        If Me.RadioButton1.Checked = True Then
            'Create an initiation authorisation word document
            Try
                'If the reference number isn't being used
                If System.IO.File.Exists(Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Project File\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Autorisierung Projektinitiierung - " & Me.TextBox1.Text & ".doc") = False Then
                    System.IO.File.Copy(Connect.path() & "Word Templates\Initiation Authorisation (Template).doc", Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Project File\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Autorisierung Projektinitiierung - " & Me.TextBox1.Text & ".doc", False)

                    'Otherwise the document already exists
                Else
                    'If they select to overwrite
                    If MsgBox("Eine Schablone mit diesem Namen existiert bereits." & vbCrLf & _
                   "Möchten Sie sie überschreiben?", vbYesNo, "DALVETO Benachrichtigung") = MsgBoxResult.Yes Then

                        'Try to create the report
                        Try
                            'copy a new version over the top
                            System.IO.File.Copy(Connect.path() & "Word Templates\Initiation Authorisation (Template).doc", Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Project File\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Autorisierung Projektinitiierung - " & Me.TextBox1.Text & ".doc", True)

                        Catch

                            'If it is open, give warning
                            MsgBox("Zugriff verweigert: Stellen Sie sicher, Dokument nicht geöffnet ist", , "DALVETO Benachrichtigung")
                            Exit Sub
                        End Try
                        'clicked no
                    Else
                        Exit Sub
                    End If
                End If

                'Otherwise the action failed
            Catch ex As Exception
                MsgBox("Vorgang fehlgeschlagen", , "DALVETO Benachrichtigung")
                Exit Sub
            End Try

            'Open the project documentation template and create an appropriate topic with a link
            aMap = Connect.applicationObject.Documents.Open(Connect.myProject.mapPathPrefix & " - Projekt Dokumentation Schablone.mmap", , False)

            For Each topic In aMap.CentralTopic.SubTopics

                'If this is the project files folder
                If topic.Text = "Project Files" Then

                    'Add a linked topic
                    topic = topic.AddSubTopic("Autorisierung Projektinitiierung - " & Me.TextBox1.Text)
                    topic.CreateHyperlink("\Project File\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Autorisierung Projektinitiierung - " & Me.TextBox1.Text & ".doc")
                    topic.Shape.SetTypes(mmShapeStandardTopic, mmFloatingTopic, mmCalloutTopic)
                End If
            Next

            'Save the project doc, then open the MS Word doc
            aMap.Save()
            Process.Start(Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Project File\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Autorisierung Projektinitiierung - " & Me.TextBox1.Text & ".doc")
        Else
            'Create an Initiation Authorisation Map
            Try
                'If the reference number isn't being used
                If System.IO.File.Exists(Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Project File\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Autorisierung Projektinitiierung - " & Me.TextBox1.Text & ".mmap") = False Then
                    System.IO.File.Copy(Connect.path() & "Map Templates\Initiation Authorisation (Template).mmap", Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Project File\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Autorisierung Projektinitiierung - " & Me.TextBox1.Text & ".mmap", False)

                    'Otherwise the document already exists
                Else
                    'If they select to overwrite
                    If MsgBox("Eine Schablone mit diesem Namen existiert bereits." & vbCrLf & _
                   "Möchten Sie sie überschreiben?", vbYesNo, "DALVETO Benachrichtigung") = MsgBoxResult.Yes Then

                        'Try to create the report
                        Try
                            'copy a new version over the top
                            System.IO.File.Copy(Connect.path() & "Map Templates\Initiation Authorisation (Template).mmap", Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Project File\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Autorisierung Projektinitiierung - " & Me.TextBox1.Text & ".mmap", True)

                        Catch

                            'If it is open, give warning
                            MsgBox("Zugriff verweigert: Stellen Sie sicher, Dokument nicht geöffnet ist", , "DALVETO Benachrichtigung")
                            Exit Sub
                        End Try
                        'clicked no
                    Else
                        Exit Sub
                    End If
                End If

                'Otherwise the action failed
            Catch ex As Exception
                MsgBox("Vorgang fehlgeschlagen", , "DALVETO Benachrichtigung")
                Exit Sub
            End Try


            doc = Connect.applicationObject.Documents.Open(Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Project File\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Autorisierung Projektinitiierung - " & Me.TextBox1.Text & ".mmap", , True)
            'Change the header topic to append project reference for varibility
            doc.CentralTopic.Text = "Autorisierung Projektinitiierung - " & Me.TextBox1.Text & vbCrLf & Connect.myProject.projectReference & " - " & Connect.myProject.projectName
            doc.SaveAs(Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Project File\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Autorisierung Projektinitiierung - " & Me.TextBox1.Text & ".mmap", False)

            'Open the project documentation template and create an appropriate topic with a link
            aMap = Connect.applicationObject.Documents.Open(Connect.myProject.mapPathPrefix & " - Projekt Dokumentation Schablone.mmap", , False)

            'Make sure the map has the currect style
            doc.Activate()

            For Each topic In aMap.CentralTopic.SubTopics

                'If this is the project files folder
                If topic.Text = "Project Files" Then

                    'Add a linked topic
                    topic = topic.AddSubTopic("Autorisierung Projektinitiierung - " & Me.TextBox1.Text)
                    topic.CreateHyperlink("\Project File\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Autorisierung Projektinitiierung - " & Me.TextBox1.Text & ".mmap")
                    topic.Shape.SetTypes(mmShapeStandardTopic, mmFloatingTopic, mmCalloutTopic)
                End If
            Next

            'Save the project doc
            aMap.Save()
        End If

    End Sub
    ''' <summary>
    ''' File names here use Autorisierung Projektabschluss. closureAuthorisation uses the different
    ''' text Autorisierung des Projektabschlusses, so the two kinds never share a path or trigger
    ''' each other's overwrite prompt. The topic text puts the reference after the report name, and
    ''' the loops have no Exit For.
    ''' </summary>
    Public Sub projectAuthorisation()
        'If MS Word is the checked item
        If Me.RadioButton1.Checked = True Then
            'Create a project authorisation word document
            Try
                'If the reference number isn't being used
                If System.IO.File.Exists(Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Project File\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Autorisierung Projektabschluss - " & Me.TextBox1.Text & ".doc") = False Then
                    System.IO.File.Copy(Connect.path() & "Word Templates\Project Authorisation (Template).doc", Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Project File\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Autorisierung Projektabschluss - " & Me.TextBox1.Text & ".doc", False)

                    'Otherwise the document already exists
                Else
                    'If they select to overwrite
                    If MsgBox("Eine Schablone mit diesem Namen existiert bereits." & vbCrLf & _
                   "Möchten Sie sie überschreiben?", vbYesNo, "DALVETO Benachrichtigung") = MsgBoxResult.Yes Then

                        'Try to create the report
                        Try
                            'copy a new version over the top
                            System.IO.File.Copy(Connect.path() & "Word Templates\Project Authorisation (Template).doc", Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Project File\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Autorisierung Projektabschluss - " & Me.TextBox1.Text & ".doc", True)

                        Catch

                            'If it is open, give warning
                            MsgBox("Zugriff verweigert: Stellen Sie sicher, Dokument nicht geöffnet ist", , "DALVETO Benachrichtigung")
                            Exit Sub
                        End Try
                        'clicked no
                    Else
                        Exit Sub
                    End If
                End If

                'Otherwise the action failed
            Catch ex As Exception
                MsgBox("Vorgang fehlgeschlagen", , "DALVETO Benachrichtigung")
                Exit Sub
            End Try
            Me.Label1.Text = "Bitte einfügen Sie eine Referenz-Nummer"
            Me.Text = "Autorisierung Projektabschluss"

            'Open the project documentation template and create an appropriate topic with a link
            aMap = Connect.applicationObject.Documents.Open(Connect.myProject.mapPathPrefix & " - Projekt Dokumentation Schablone.mmap", , False)

            For Each topic In aMap.CentralTopic.SubTopics

                'If this is the project files folder
                If topic.Text = "Project Files" Then

                    'Add a linked topic
                    topic = topic.AddSubTopic("Autorisierung Projektabschluss - " & Me.TextBox1.Text)
                    topic.CreateHyperlink("\Project File\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Autorisierung Projektabschluss - " & Me.TextBox1.Text & ".doc")
                    topic.Shape.SetTypes(mmShapeStandardTopic, mmFloatingTopic, mmCalloutTopic)
                End If
            Next

            'Save the project doc, then open the MS Word doc
            aMap.Save()
            Process.Start(Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Project File\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Autorisierung Projektabschluss - " & Me.TextBox1.Text & ".doc")
        Else
            'Create a project authorisation map
            Try
                'If the reference number isn't being used
                If System.IO.File.Exists(Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Project File\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Autorisierung Projektabschluss - " & Me.TextBox1.Text & ".mmap") = False Then
                    System.IO.File.Copy(Connect.path() & "Map Templates\Project Authorisation (Template).mmap", Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Project File\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Autorisierung Projektabschluss - " & Me.TextBox1.Text & ".mmap", False)

                    'Otherwise the document already exists
                Else
                    'If they select to overwrite
                    If MsgBox("Eine Schablone mit diesem Namen existiert bereits." & vbCrLf & _
                   "Möchten Sie sie überschreiben?", vbYesNo, "DALVETO Benachrichtigung") = MsgBoxResult.Yes Then

                        'Try to create the report
                        Try
                            'copy a new version over the top
                            System.IO.File.Copy(Connect.path() & "Map Templates\Project Authorisation (Template).mmap", Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Project File\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Autorisierung Projektabschluss - " & Me.TextBox1.Text & ".mmap", True)

                        Catch

                            'If it is open, give warning
                            MsgBox("Zugriff verweigert: Stellen Sie sicher, Dokument nicht geöffnet ist", , "DALVETO Benachrichtigung")
                            Exit Sub
                        End Try
                        'clicked no
                    Else
                        Exit Sub
                    End If
                End If

                'Otherwise the action failed
            Catch ex As Exception
                MsgBox("Vorgang fehlgeschlagen", , "DALVETO Benachrichtigung")
                Exit Sub
            End Try
            Me.Label1.Text = "Bitte einfügen Sie eine Referenz-Nummer"
            Me.Text = "Autorisierung Projektabschluss"

            doc = Connect.applicationObject.Documents.Open(Connect.path() & "Map Templates\Project Authorisation (Template).mmap", , True)

            'Change the header topic to append project reference for varibility
            doc.CentralTopic.Text = "Autorisierung Projektabschluss - " & Me.TextBox1.Text & vbCrLf & Connect.myProject.projectReference & " - " & Connect.myProject.projectName
            doc.SaveAs(Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Project File\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Autorisierung Projektabschluss - " & Me.TextBox1.Text & ".mmap", False)

            'Open the project documentation template and create an appropriate topic with a link
            aMap = Connect.applicationObject.Documents.Open(Connect.myProject.mapPathPrefix & " - Projekt Dokumentation Schablone.mmap", , False)

            'Activate the docuemnt so that the styles match
            doc.Activate()

            For Each topic In aMap.CentralTopic.SubTopics

                'If this is the project files folder
                If topic.Text = "Project Files" Then

                    'Add a linked topic
                    topic = topic.AddSubTopic("Autorisierung Projektabschluss - " & Me.TextBox1.Text)
                    topic.CreateHyperlink("\Project File\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Autorisierung Projektabschluss - " & Me.TextBox1.Text & ".mmap")
                    topic.Shape.SetTypes(mmShapeStandardTopic, mmFloatingTopic, mmCalloutTopic)
                End If
            Next

            'Save the project doc
            aMap.Save()
        End If

    End Sub
    ''' <summary>
    ''' Files go to the Quality File folder and the link goes under the Quality Files topic. The
    ''' folder name is singular and the topic name plural, and both must match what already exists
    ''' in the project.
    ''' </summary>
    Public Sub productDescription()
        'If MS Word is the checked item
        If Me.RadioButton1.Checked = True Then
            'Create a product description word document
            Try
                'If the reference number isn't being used
                If System.IO.File.Exists(Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Quality File\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Produktbeschreibung - " & Me.TextBox1.Text & ".doc") = False Then
                    ' A missing Quality File folder makes this copy fail into the outer Catch.
                    System.IO.File.Copy(Connect.path() & "Word Templates\Product Description (Template).doc", Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Quality File\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Produktbeschreibung - " & Me.TextBox1.Text & ".doc", False)

                    'Otherwise the document already exists
                Else
                    'If they select to overwrite
                    If MsgBox("Eine Schablone mit diesem Namen existiert bereits." & vbCrLf & _
                   "Möchten Sie sie überschreiben?", vbYesNo, "DALVETO Benachrichtigung") = MsgBoxResult.Yes Then

                        'Try to create the report
                        Try
                            'copy a new version over the top
                            System.IO.File.Copy(Connect.path() & "Word Templates\Product Description (Template).doc", Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Quality File\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Produktbeschreibung - " & Me.TextBox1.Text & ".doc", True)

                        Catch

                            'If it is open, give warning
                            MsgBox("Zugriff verweigert: Stellen Sie sicher, Dokument nicht geöffnet ist", , "DALVETO Benachrichtigung")
                            Exit Sub
                        End Try
                        'clicked no
                    Else
                        Exit Sub
                    End If
                End If

                'Otherwise the action failed
            Catch ex As Exception
                MsgBox("Vorgang fehlgeschlagen", , "DALVETO Benachrichtigung")
                Exit Sub
            End Try
            Me.Label1.Text = "Bitte einfügen Sie eine Referenz-Nummer"
            Me.Text = "Produktbeschreibung"

            'Open the project documentation template and create an appropriate topic with a link
            aMap = Connect.applicationObject.Documents.Open(Connect.myProject.mapPathPrefix & " - Projekt Dokumentation Schablone.mmap", , False)

            ' Searches for Quality Files instead of Project Files. There is no Exit For, so every
            ' matching top-level topic gets a link.
            For Each topic In aMap.CentralTopic.SubTopics

                'If this is the quality files folder
                If topic.Text = "Quality Files" Then

                    'Add a linked topic
                    topic = topic.AddSubTopic("Produktbeschreibung - " & Me.TextBox1.Text)
                    topic.CreateHyperlink("\Quality File\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Produktbeschreibung - " & Me.TextBox1.Text & ".doc")
                    topic.Shape.SetTypes(mmShapeStandardTopic, mmFloatingTopic, mmCalloutTopic)
                End If
            Next

            'Save the project doc, then open the MS Word doc
            aMap.Save()
            Process.Start(Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Quality File\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Produktbeschreibung - " & Me.TextBox1.Text & ".doc")
        Else
            'Create a product description map
            Try
                'If the reference number isn't being used
                If System.IO.File.Exists(Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Quality File\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Produktbeschreibung - " & Me.TextBox1.Text & ".mmap") = False Then
                    System.IO.File.Copy(Connect.path() & "Map Templates\Product Description (Template).mmap", Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Quality File\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Produktbeschreibung - " & Me.TextBox1.Text & ".mmap", False)

                    'Otherwise the document already exists
                Else
                    'If they select to overwrite
                    If MsgBox("Eine Schablone mit diesem Namen existiert bereits." & vbCrLf & _
                   "Möchten Sie sie überschreiben?", vbYesNo, "DALVETO Benachrichtigung") = MsgBoxResult.Yes Then

                        'Try to create the report
                        Try
                            'copy a new version over the top
                            System.IO.File.Copy(Connect.path() & "Map Templates\Product Description (Template).mmap", Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Quality File\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Produktbeschreibung - " & Me.TextBox1.Text & ".mmap", True)

                        Catch

                            'If it is open, give warning
                            MsgBox("Zugriff verweigert: Stellen Sie sicher, Dokument nicht geöffnet ist", , "DALVETO Benachrichtigung")
                            Exit Sub
                        End Try
                        'clicked no
                    Else
                        Exit Sub
                    End If
                End If

                'Otherwise the action failed
            Catch ex As Exception
                MsgBox("Vorgang fehlgeschlagen", , "DALVETO Benachrichtigung")
                Exit Sub
            End Try
            Me.Label1.Text = "Bitte einfügen Sie eine Referenz-Nummer"
            Me.Text = "Produktbeschreibung"

            doc = Connect.applicationObject.Documents.Open(Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Quality File\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Produktbeschreibung - " & Me.TextBox1.Text & ".mmap", , True)

            'Change the header topic to append project reference for varibility
            doc.CentralTopic.Text = "Produktbeschreibung - " & Me.TextBox1.Text & vbCrLf & Connect.myProject.projectReference & " - " & Connect.myProject.projectName
            doc.SaveAs(Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Quality File\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Produktbeschreibung - " & Me.TextBox1.Text & ".mmap", False)

            'Open the project documentation template and create an appropriate topic with a link
            aMap = Connect.applicationObject.Documents.Open(Connect.myProject.mapPathPrefix & " - Projekt Dokumentation Schablone.mmap", , False)

            'Activate doc first to style it the same as the map
            doc.Activate()

            For Each topic In aMap.CentralTopic.SubTopics

                'If this is the quality files folder
                If topic.Text = "Quality Files" Then

                    'Add a linked topic
                    topic = topic.AddSubTopic("Produktbeschreibung - " & Me.TextBox1.Text)
                    topic.CreateHyperlink("\Quality File\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Produktbeschreibung - " & Me.TextBox1.Text & ".mmap")
                    topic.Shape.SetTypes(mmShapeStandardTopic, mmFloatingTopic, mmCalloutTopic)
                End If
            Next

            'Save the project doc
            aMap.Save()
        End If

    End Sub
    ''' <summary>
    ''' Off-spec report, filed under Quality File. As in followUpActionsReport, the topic text puts
    ''' the reference first and each loop stops at the first Quality Files topic.
    ''' </summary>
    Public Sub offSpecReport()
        'If MS Word is the checked item
        If Me.RadioButton1.Checked = True Then
            'Create an off-spec report word document
            Try
                'If the reference number isn't being used
                If System.IO.File.Exists(Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Quality File\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Bericht über Spezifikationsabweichungen - " & Me.TextBox1.Text & ".doc") = False Then
                    System.IO.File.Copy(Connect.path() & "Word Templates\Off-Spec Report (Template).doc", Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Quality File\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Bericht über Spezifikationsabweichungen - " & Me.TextBox1.Text & ".doc", False)

                    'Otherwise the document already exists
                Else
                    'If they select to overwrite
                    If MsgBox("Eine Schablone mit diesem Namen existiert bereits." & vbCrLf & _
                   "Möchten Sie sie überschreiben?", vbYesNo, "DALVETO Benachrichtigung") = MsgBoxResult.Yes Then

                        'Try to create the report
                        Try
                            'copy a new version over the top
                            System.IO.File.Copy(Connect.path() & "Word Templates\Off-Spec Report (Template).doc", Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Quality File\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Bericht über Spezifikationsabweichungen - " & Me.TextBox1.Text & ".doc", True)

                        Catch

                            'If it is open, give warning
                            MsgBox("Zugriff verweigert: Stellen Sie sicher, Dokument nicht geöffnet ist", , "DALVETO Benachrichtigung")
                            Exit Sub
                        End Try
                        'clicked no
                    Else
                        Exit Sub
                    End If
                End If

                'Otherwise the action failed
            Catch ex As Exception
                MsgBox("Vorgang fehlgeschlagen", , "DALVETO Benachrichtigung")
                Exit Sub
            End Try

            'Open the project documentation template and create an appropriate topic with a link
            aMap = Connect.applicationObject.Documents.Open(Connect.myProject.mapPathPrefix & " - Projekt Dokumentation Schablone.mmap", , False)

            For Each topic In aMap.CentralTopic.SubTopics

                'If this is the quality files folder
                If topic.Text = "Quality Files" Then

                    'Add a linked topic
                    topic = topic.AddSubTopic(Me.TextBox1.Text & " - Bericht über Spezifikationsabweichungen")
                    topic.CreateHyperlink("\Quality File\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Bericht über Spezifikationsabweichungen - " & Me.TextBox1.Text & ".doc")
                    topic.Shape.SetTypes(mmShapeStandardTopic, mmFloatingTopic, mmCalloutTopic)
                    Exit For
                End If
            Next

            'Save the project doc, then open the MS Word doc
            aMap.Save()
            Process.Start(Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Quality File\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Bericht über Spezifikationsabweichungen - " & Me.TextBox1.Text & ".doc")
        Else
            'Create an off-spec report map
            Try
                'If the reference number isn't being used
                If System.IO.File.Exists(Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Quality File\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Bericht über Spezifikationsabweichungen - " & Me.TextBox1.Text & ".mmap") = False Then
                    System.IO.File.Copy(Connect.path() & "Map Templates\Off-Spec Report (Template).mmap", Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Quality File\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Bericht über Spezifikationsabweichungen - " & Me.TextBox1.Text & ".mmap", False)

                    'Otherwise the document already exists
                Else
                    'If they select to overwrite
                    If MsgBox("Eine Schablone mit diesem Namen existiert bereits." & vbCrLf & _
                   "Möchten Sie sie überschreiben?", vbYesNo, "DALVETO Benachrichtigung") = MsgBoxResult.Yes Then

                        'Try to create the report
                        Try
                            'copy a new version over the top
                            System.IO.File.Copy(Connect.path() & "Map Templates\Off-Spec Report (Template).mmap", Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Quality File\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Bericht über Spezifikationsabweichungen - " & Me.TextBox1.Text & ".mmap", True)

                        Catch

                            'If it is open, give warning
                            MsgBox("Zugriff verweigert: Stellen Sie sicher, Dokument nicht geöffnet ist", , "DALVETO Benachrichtigung")
                            Exit Sub
                        End Try
                        'clicked no
                    Else
                        Exit Sub
                    End If
                End If

                'Otherwise the action failed
            Catch ex As Exception
                MsgBox("Vorgang fehlgeschlagen", , "DALVETO Benachrichtigung")
                Exit Sub
            End Try

            ' Opens the copy just made. Its central topic gets two lines: the report name with the
            ' reference, then the project reference and name. For example, "Bericht über
            ' Spezifikationsabweichungen - R7" appears above "P01 - Bau".
            doc = Connect.applicationObject.Documents.Open(Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Quality File\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Bericht über Spezifikationsabweichungen - " & Me.TextBox1.Text & ".mmap", , True)
            'Change the header topic to append project reference for varibility
            doc.CentralTopic.Text = "Bericht über Spezifikationsabweichungen - " & Me.TextBox1.Text & vbCrLf & Connect.myProject.projectReference & " - " & Connect.myProject.projectName
            doc.SaveAs(Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\Quality File\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Bericht über Spezifikationsabweichungen - " & Me.TextBox1.Text & ".mmap", False)

            'Open the project documentation template and create an appropriate topic with a link
            aMap = Connect.applicationObject.Documents.Open(Connect.myProject.mapPathPrefix & " - Projekt Dokumentation Schablone.mmap", , False)

            'Activate doc so the styles match the map
            doc.Activate()

            For Each topic In aMap.CentralTopic.SubTopics

                'If this is the quality files folder
                If topic.Text = "Quality Files" Then

                    'Add a linked topic
                    topic = topic.AddSubTopic(Me.TextBox1.Text & " - Bericht über Spezifikationsabweichungen")
                    topic.CreateHyperlink("\Quality File\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & " - Bericht über Spezifikationsabweichungen - " & Me.TextBox1.Text & ".mmap")
                    topic.Shape.SetTypes(mmShapeStandardTopic, mmFloatingTopic, mmCalloutTopic)
                    Exit For
                End If
            Next

            'Save the project doc
            aMap.Save()
        End If

    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Dispatches on the value fixed in the constructor. A value not listed here runs nothing,
        ' but the form still ends with OK.
        Select Case report

            'If this is the follow on actions report
            Case reportEnum.followUpActionsReport
                ' Each routine reads RadioButton1 to choose the .doc branch and otherwise builds a
                ' map. RadioButton2 starts checked, so the map branch is the default.
                Call followUpActionsReport()

                'If this is the Project Closure Authorisation
            Case reportEnum.closureAuthorisation
                Call closureAuthorisation()

                'If this is the Project Initiation Authorisation
            Case reportEnum.initiationAuthorisation
                Call initiationAuthorisation()

                'If this is the project start Authorisation
            Case reportEnum.projectAuthorisation
                Call projectAuthorisation()

                'If this is the product description
            Case reportEnum.productDescription
                Call productDescription()

                'if this is an off spec report
            Case reportEnum.offSpecReport
                Call offSpecReport()
        End Select

        ' This runs after every routine, including those that returned early after a failed copy
        ' or a No answer. The dialog therefore closes with OK whenever the routine returns, and
        ' the result does not tell the caller whether a document was made. An exception from an
        ' unguarded step skips this line, so the form is not marked OK.
        Me.DialogResult = DialogResult.OK
    End Sub
    ''' <summary>
    ''' Limits the reference number to letters A to Z in either case, digits, space and underscore.
    ''' The reference becomes part of file names, hyperlinks and topic text, and this handler is the
    ''' only check on it in this form. When the text fails the pattern, every character outside the
    ''' set is removed and a message is shown. Setting Text raises TextChanged again, and that nested
    ''' run sees the cleaned text, so typing "R7-" leaves "R7" with one message. An empty box matches
    ''' neither branch and is accepted, so OK can run with an empty reference.
    ''' </summary>
    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
        Dim regexObj As New System.Text.RegularExpressions.Regex("^[a-zA-Z0-9 _]+$")

        ' The + needs at least one character, so an empty string fails this test and falls through
        ' to the length check.
        If regexObj.IsMatch(Me.TextBox1.Text) Then

        ElseIf Me.TextBox1.Text.Length > 0 Then
            ' Removes every character outside the allowed set, wherever it was entered.
            Me.TextBox1.Text = System.Text.RegularExpressions.Regex.Replace(Me.TextBox1.Text, "[^a-zA-Z0-9 _]", "")
            MsgBox("Ungültige Charakter", , "DALVETO Benachrichtigung")
        End If
    End Sub
End Class
End Namespace
