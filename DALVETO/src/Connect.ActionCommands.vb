' Command handlers for a MindManager add-in that work on the project held in shared state
' (projectLoaded, myProject, applicationObject). Each handler first checks projectLoaded and, when
' it is False, shows a German notice that no project is open. Several handlers only show a modal
' form (a stage picker or a report-map form) in a given mode and then dispose it. The log handlers
' build a path from myProject's save location, reference and name, open the .xls or .mmap if it
' exists and otherwise fall back to a .doc. The stage handler does the most work: it asks for a
' name, checks the planning map for duplicates, creates folders, copies and retitles two map
' templates, and records the stage in the planning and documentation maps. Every handler catches
' its own exceptions and shows the message with the stack trace.
Imports Extensibility
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports System.IO



Imports Mindjet
Imports Mindjet.MindManager.Interop



Namespace DALVETO
Partial Public Class Connect
    Implements IDTExtensibility2

    ''' <summary>
    ''' Shows the report-map form in its off-spec report mode. The handler disposes the form on
    ''' either dialog result, so anything the form does happens while it is shown.
    ''' </summary>
    Public Shared Sub offSpecReportCommand_Click()
        ' projectLoaded is shared state set outside these handlers. When it is False, no form is
        ' created and only the notice below appears.
        If projectLoaded Then
            Try
                Dim frm As New frmReportMap(frmReportMap.reportEnum.offSpecReport)
                If frm.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                    frm.Dispose()
                Else
                    frm.Dispose()
                End If
            Catch ex As Exception
                ' Exceptions from building or showing the form are reported with message and stack
                ' trace and are not rethrown, so the host application keeps running.
                MsgBox(ex.Message & vbNewLine & ex.StackTrace)
            End Try
        Else
            ' The notice says no project is currently loaded and asks the user to open or create
            ' one and try again. It is shown as an information box with only an OK button.
            MsgBox("Sie haben derzeit kein Projekt geladen. Bitte öffnen oder erstellen Sie ein Projekt und versuchen Sie es erneut.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "DALVETO Benachrichtigung")
        End If
    End Sub

    ''' <summary>
    ''' Opens the stage picker in PBS mode. The enum is reached through the namespace-qualified type
    ''' name because the local variable below has the same name as the form type.
    ''' </summary>
    Public Shared Sub createPBSActionCommand_Click()
        If projectLoaded Then
            Try
                Dim frmStagePicker As New frmStagePicker(DALVETO.frmStagePicker.stageEnum.PBS)
                ' Both dialog results lead to Dispose; the handler makes no other use of the
                ' result.
                If frmStagePicker.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                    frmStagePicker.Dispose()
                Else
                    frmStagePicker.Dispose()
                End If
            Catch ex As Exception

                MsgBox(ex.Message & vbNewLine & ex.StackTrace)

            End Try
        Else
            MsgBox("Sie haben derzeit kein Projekt geladen. Bitte öffnen oder erstellen Sie ein Projekt und versuchen Sie es erneut.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "DALVETO Benachrichtigung")
        End If
    End Sub

    ''' <summary>
    ''' Runs when the Execute event of createStageActionCommand fires. It creates a project stage
    ''' from the name typed into the add-stage form, in this order: duplicate check in the planning
    ''' map, folders, two maps copied from templates, then entries in the planning and documentation
    ''' maps. Nothing is rolled back, so if a later step throws, the folders, copies and saves
    ''' already made stay on disk.
    ''' </summary>
    Public Shared Sub createStageActionCommand_Click() Handles createStageActionCommand.Execute
        If projectLoaded Then

            Try
                Dim frm As New frmAddStage
                Dim stagePlanningTopic As MindManager.Interop.Topic
                Dim stagePlanningDoc As MindManager.Interop.Document
                Dim stageProjLog As MindManager.Interop.Document


                Dim stageItem As MindManager.Interop.Topic

                ' Cancelling the form ends the handler before any map is opened or any folder is
                ' created.
                If frm.ShowDialog() = System.Windows.Forms.DialogResult.OK Then

                    ' Open planning map
                    stagePlanningDoc = applicationObject.Documents.Open(myProject.mapPathPrefix & " - Projekt Ausführung Schablone.mmap", , True)

                    ' First check for existing stage
                    For Each stageItem In stagePlanningDoc.CentralTopic.SubTopics
                        ' Only direct subtopics of the planning map's central topic are compared,
                        ' each against the whole entered text. A match disposes the form and
                        ' leaves the handler before any folder or file is created.
                        If stageItem.Text = frm.TextBox1.Text Then
                            MsgBox("Eine Phase mit diesem Name existiert bereits." & vbNewLine & "Bitte versuchen Sie es erneut.")
                            frm.Dispose()
                            Exit Sub
                        End If
                    Next

                    ' Now that we know name isn't in use - create a stage dir
                    Directory.CreateDirectory(myProject.getProjectStagesFolder & frm.TextBox1.Text & "\")

                    ' Now create a correspondence folder
                    Directory.CreateDirectory(myProject.getProjectStagesFolder & frm.TextBox1.Text & "\Correspondence\")

                    ' Clears the loop variable. The planning document itself stays referenced,
                    ' because the new stage topic is added to it further down.
                    stageItem = Nothing
                Else
                    frm.Dispose()

                    Exit Sub
                End If

                '----------------------------------------------------------------------------------
                ' COPY ORG TEMPLATE AND SET ITS TITLE
                '----------------------------------------------------------------------------------
                Dim path1 As String = path() & "\Map Templates\Project Org Template.mmap"
                ' Target of the org-map copy. If getProjectStagesFolder returns S and the name is
                ' "Phase 1", this is S & "Phase 1\Phase 1 - Organisationsstruktur.mmap". That lies
                ' inside the folder created above, which must exist before the copy.
                Dim path2 As String = myProject.getProjectStagesFolder & frm.TextBox1.Text & "\" & frm.TextBox1.Text & " - Organisationsstruktur.mmap"
                ' Overwrite is True, so a map of the same name already in the stage folder is
                ' replaced by the template.
                System.IO.File.Copy(path1, path2, True)

                Dim stageFile As MindManager.Interop.Document
                Dim stageOrg As MindManager.Interop.Topic

                ' Reopens the copy just written, using the same path as path2, so the title is set
                ' on the stage's own map and not on the template.
                stageFile = applicationObject.Documents.Open(myProject.getProjectStagesFolder & frm.TextBox1.Text & "\" & frm.TextBox1.Text & " - Organisationsstruktur.mmap", , False)
                stageOrg = stageFile.CentralTopic

                ' The central topic gets two lines: the stage name with the map kind, then
                ' reference and project name. For example, "Phase 1 - Organisationsstruktur" over
                ' "P01 - Bau".
                stageOrg.Text = frm.TextBox1.Text & " - Organisationsstruktur" & vbNewLine & myProject.projectReference & " - " & myProject.projectName
                'Save the org
                stageFile.Save()

                '----------------------------------------------------------------------------------
                ' END
                '----------------------------------------------------------------------------------

                '----------------------------------------------------------------------------------
                ' COPY PROJ LOG TEMPLATE AND SET ITS TITLE
                '----------------------------------------------------------------------------------
                Dim path1S As String = path() & "\Map Templates\Stage Daily Log (Template).mmap"
                ' Follows the same pattern as the org map, using the daily-log template and the
                ' suffix " - Projekttagebuch".
                Dim path2S As String = myProject.getProjectStagesFolder & frm.TextBox1.Text & "\" & frm.TextBox1.Text & " - Projekttagebuch.mmap"
                System.IO.File.Copy(path1S, path2S, True)


                stageProjLog = applicationObject.Documents.Open(myProject.getProjectStagesFolder & frm.TextBox1.Text & "\" & frm.TextBox1.Text & " - Projekttagebuch.mmap", , False)
                ' stageOrg is reused for the log's central topic; from here on it no longer refers
                ' to the org map.
                stageOrg = stageProjLog.CentralTopic

                stageOrg.Text = frm.TextBox1.Text & " - Projekttagebuch" & vbNewLine & myProject.projectReference & " - " & myProject.projectName
                'Save the Proj log
                stageProjLog.Save()

                '----------------------------------------------------------------------------------
                ' END
                '----------------------------------------------------------------------------------

                'Add new stage
                stagePlanningTopic = stagePlanningDoc.CentralTopic
                ' The new stage becomes a direct subtopic of the planning map's central topic.
                ' That is the level the duplicate check scans on the next run.
                stagePlanningTopic = stagePlanningTopic.AddSubTopic(frm.TextBox1.Text)
                stagePlanningTopic.Text = frm.TextBox1.Text
                ' addTask receives the new stage topic before its colour and shape are set.
                addTask(stagePlanningTopic)
                ' Alpha 255 makes the fill opaque. The three shape types passed next set the
                ' topic's standard, floating and callout shapes.
                stagePlanningTopic.FillColor.SetARGB(255, 239, 65, 56)
                stagePlanningTopic.Shape.SetTypes( _
            MmStandardTopicShape.mmTopicShapeRoundedRectangle, _
            MmFloatingTopicShape.mmFloatingTopicShapeRoundedRectangle, _
            MmCalloutTopicShape.mmCalloutTopicShapeRectangle)

                ' The planning map is saved only after both stage maps have been copied, retitled
                ' and saved.
                stagePlanningDoc.Save()


                '#####################################################################
                ' Update Projekt Dokumentation Schablone
                '#####################################################################


                Dim dokMap As MindManager.Interop.Document

                ' Opens the project's documentation map, named from mapPathPrefix in the same way
                ' as the planning map.
                dokMap = applicationObject.Documents.Open(myProject.mapPathPrefix & " - Projekt Dokumentation Schablone.mmap", , False)

                For Each st As MindManager.Interop.Topic In dokMap.CentralTopic.SubTopics
                    ' Only a subtopic whose text is exactly "Stage Files" receives the new
                    ' stage; if none matches, nothing is added here but the map is still saved
                    ' below, and every matching subtopic gets its own copy.
                    If st.Text = "Stage Files" Then
                        ' st now refers to the new group topic named after the stage, placed as a
                        ' child of Stage Files.
                        st = st.AddSubTopic(frm.TextBox1.Text)
                        ' An alpha of 81 out of 255 leaves this fill partly transparent, unlike
                        ' the opaque stage topic in the planning map.
                        st.FillColor.SetARGB(81, 246, 212, 203)
                        st.Shape.SetTypes(MmStandardTopicShape.mmTopicShapeGroup, _
                                          MmFloatingTopicShape.mmFloatingTopicShapeRoundedRectangle, _
                                   MmCalloutTopicShape.mmCalloutTopicShapeRectangle)


                        ' st moves down to a child of the group topic, which carries the org-map
                        ' link.
                        st = st.AddSubTopic(frm.TextBox1.Text & " - Organisationsstruktur")
                        ' The link is a relative path string built from the stage name. It is
                        ' stored as given and not compared with the files copied above.
                        st.CreateHyperlink("\Stage File\" & frm.TextBox1.Text & "\" & frm.TextBox1.Text & " - Organisationsstruktur.mmap")

                        st.Shape.SetTypes(MmStandardTopicShape.mmTopicShapeOval, _
                                              MmFloatingTopicShape.mmFloatingTopicShapeRoundedRectangle, _
                                              MmCalloutTopicShape.mmCalloutTopicShapeRectangle)

                        ' Steps back up to the group topic so that the log link becomes a sibling
                        ' of the org link rather than its child.
                        st = st.ParentTopic
                        st = st.AddSubTopic(frm.TextBox1.Text & " - Projekttagebuch")
                        st.CreateHyperlink("\Stage File\" & frm.TextBox1.Text & "\" & frm.TextBox1.Text & " - Projekttagebuch.mmap")
                        st.Shape.SetTypes(MmStandardTopicShape.mmTopicShapeOval, _
                                             MmFloatingTopicShape.mmFloatingTopicShapeRoundedRectangle, _
                                             MmCalloutTopicShape.mmCalloutTopicShapeRectangle)
                    End If
                Next



                'Cleanup
                frm.Dispose()

                ' Saved whether or not any Stage Files topic was found. Every use of the entered
                ' name comes before the Dispose above, so new uses of frm belong above that call.
                dokMap.Save()

                ' Drops the references held in locals. This handler does not close the maps it
                ' opened.
                dokMap = Nothing
                stagePlanningTopic = Nothing
                stageFile = Nothing
                stageOrg = Nothing
                stagePlanningDoc = Nothing

            Catch ex As Exception
                ' Any step above that throws ends up here; work completed before the failure stays
                ' in place.
                MsgBox(ex.Message & vbNewLine & ex.StackTrace)

            End Try

        Else
            MsgBox("Sie haben derzeit kein Projekt geladen. Bitte öffnen oder erstellen Sie ein Projekt und versuchen Sie es erneut.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "DALVETO Benachrichtigung")
        End If
    End Sub
    ''' <summary>
    ''' Stage picker in stage-plan mode, with the same show-and-dispose pattern as the PBS handler.
    ''' </summary>
    Public Shared Sub createStagePlanActionCommand_Click()
        If projectLoaded Then
            Try
                Dim frmStagePicker As New frmStagePicker(DALVETO.frmStagePicker.stageEnum.stagePlan)
                If frmStagePicker.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                    frmStagePicker.Dispose()
                Else
                    frmStagePicker.Dispose()
                End If
            Catch ex As Exception

                MsgBox(ex.Message & vbNewLine & ex.StackTrace)

            End Try
        Else
            MsgBox("Sie haben derzeit kein Projekt geladen. Bitte öffnen oder erstellen Sie ein Projekt und versuchen Sie es erneut.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "DALVETO Benachrichtigung")
        End If
    End Sub

    ''' <summary>
    ''' Report-map form in product-description mode, shown and disposed as in the off-spec handler.
    ''' </summary>
    Public Shared Sub createProductDescriptionActionCommand_Click()
        If projectLoaded Then
            Try
                Dim frm As New frmReportMap(DALVETO.frmReportMap.reportEnum.productDescription)
                If frm.ShowDialog() = System.Windows.Forms.DialogResult.OK Then

                    frm.Dispose()

                Else
                    frm.Dispose()

                End If

            Catch ex As Exception
                MsgBox(ex.Message & vbNewLine & ex.StackTrace)
            End Try
        Else
            MsgBox("Sie haben derzeit kein Projekt geladen. Bitte öffnen oder erstellen Sie ein Projekt und versuchen Sie es erneut.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "DALVETO Benachrichtigung")
        End If
    End Sub
    ''' <summary>
    ''' Opens the project's execution-plan map from an explicit path. The path is saveLocation, then
    ''' a folder named "&lt;reference&gt; - &lt;name&gt;", then the file "&lt;reference&gt; -
    ''' &lt;name&gt; - Projekt Ausführung Schablone.mmap".
    ''' </summary>
    Public Shared Sub createTaskActionCommand_Click()
        If projectLoaded Then
            Try
                ' The returned document is kept only in this local variable; nothing else is done
                ' with it here.
                Dim dalvetoDoc As MindManager.Interop.Document = applicationObject.Documents.Open(myProject.saveLocation & "\" & myProject.projectReference & " - " & myProject.projectName & "\" & myProject.projectReference & " - " & myProject.projectName & " - Projekt Ausführung Schablone.mmap", , True)
            Catch ex As Exception
                MsgBox(ex.Message & vbNewLine & ex.StackTrace)

            End Try
        Else
            MsgBox("Sie haben derzeit kein Projekt geladen. Bitte öffnen oder erstellen Sie ein Projekt und versuchen Sie es erneut.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "DALVETO Benachrichtigung")
        End If
    End Sub

    ''' <summary>
    ''' Stage picker in work-package mode, with the same show-and-dispose pattern as the other
    ''' picker handlers.
    ''' </summary>
    Public Shared Sub createWorkPackageActionCommand_Click()
        If projectLoaded Then
            Try
                Dim frmStagePicker As New frmStagePicker(DALVETO.frmStagePicker.stageEnum.workPackage)
                If frmStagePicker.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                    frmStagePicker.Dispose()
                Else
                    frmStagePicker.Dispose()
                End If
            Catch ex As Exception

                MsgBox(ex.Message & vbNewLine & ex.StackTrace)

            End Try
        Else
            MsgBox("Sie haben derzeit kein Projekt geladen. Bitte öffnen oder erstellen Sie ein Projekt und versuchen Sie es erneut.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "DALVETO Benachrichtigung")
        End If
    End Sub
    ''' <summary>
    ''' Opens the change-request log in the project's Quality File folder: the .xls if it exists,
    ''' otherwise the .doc path.
    ''' </summary>
    Public Shared Sub recordChangeRequestActionCommand_Click()
        If projectLoaded Then

            Try


                ' Only the .xls is tested. The .doc branch is started without a check, so if
                ' neither file exists, Process.Start throws and the catch below reports it.
                If File.Exists(myProject.saveLocation & _
                               "\" & _
                               myProject.projectReference & _
                               " - " & _
                               myProject.projectName & _
                               "\Quality File\" & _
                               myProject.projectReference & _
                               " - " & _
                               myProject.projectName & _
                               " - Protokoll der Änderungsanträge.xls") Then
                    ' Process.Start opens the file with the program the desktop associates with its
                    ' extension.
                    Process.Start(myProject.saveLocation & _
                               "\" & _
                               myProject.projectReference & _
                               " - " & _
                               myProject.projectName & _
                               "\Quality File\" & _
                               myProject.projectReference & _
                               " - " & _
                               myProject.projectName & _
                               " - Protokoll der Änderungsanträge.xls")
                Else
                    ' Fallback path: same folder and base name, with the .doc extension in place
                    ' of .xls.
                    Process.Start(myProject.saveLocation & _
                               "\" & _
                               myProject.projectReference & _
                               " - " & _
                               myProject.projectName & _
                               "\Quality File\" & _
                               myProject.projectReference & _
                               " - " & _
                               myProject.projectName & _
                               " - Protokoll der Änderungsanträge.doc")
                End If

            Catch ex As Exception
                MsgBox(ex.Message & vbNewLine & ex.StackTrace)
            End Try
        Else
            MsgBox("Sie haben derzeit kein Projekt geladen. Bitte öffnen oder erstellen Sie ein Projekt und versuchen Sie es erneut.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "DALVETO Benachrichtigung")
        End If
    End Sub
    ''' <summary>
    ''' Opens the issue log, Liste der offenen Punkte (.xls, else .doc).
    ''' </summary>
    Public Shared Sub recordIssueActionCommand_Click()
        ' Same gate and path rule as the change-request handler, with the issue-log file name.
        If projectLoaded Then


            Try
                ' The path follows "<saveLocation>\<reference> - <name>\Quality File\<reference> -
                ' <name> - <log>". For example, saveLocation "C:\P", reference "P01" and name
                ' "Bau" give "C:\P\P01 - Bau\Quality File\P01 - Bau - Liste der offenen Punkte.xls".
                If File.Exists(myProject.saveLocation & _
                               "\" & _
                               myProject.projectReference & _
                               " - " & _
                               myProject.projectName & _
                               "\Quality File\" & _
                               myProject.projectReference & _
                               " - " & _
                               myProject.projectName & " - Liste der offenen Punkte.xls") Then
                    Process.Start(myProject.saveLocation & _
                           "\" & _
                           myProject.projectReference & _
                           " - " & _
                           myProject.projectName & _
                           "\Quality File\" & _
                           myProject.projectReference & _
                           " - " & _
                           myProject.projectName & " - Liste der offenen Punkte.xls")
                Else
                    ' Reached when the .xls is missing. The .doc is not checked first, so a
                    ' missing file shows up as an exception in the catch below.
                    Process.Start(myProject.saveLocation & _
                           "\" & _
                           myProject.projectReference & _
                           " - " & _
                           myProject.projectName & _
                           "\Quality File\" & _
                           myProject.projectReference & _
                           " - " & _
                           myProject.projectName & " - Liste der offenen Punkte.doc")
                End If


            Catch ex As Exception
                MsgBox(ex.Message & vbNewLine & ex.StackTrace)
            End Try
        Else
            MsgBox("Sie haben derzeit kein Projekt geladen. Bitte öffnen oder erstellen Sie ein Projekt und versuchen Sie es erneut.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "DALVETO Benachrichtigung")
        End If
    End Sub

    ''' <summary>
    ''' Opens the lessons-learned log from the Project File folder rather than Quality File. An
    ''' existing .mmap goes to the host application through applicationObject; otherwise the .doc
    ''' goes to the shell.
    ''' </summary>
    Public Shared Sub recordLessonLearnedActionCommand_Click()
        If projectLoaded Then
            Try

                If File.Exists(myProject.saveLocation & _
                                           "\" & _
                                           myProject.projectReference & _
                                           " - " & _
                                           myProject.projectName & _
                                           "\Project File\" & _
                                           myProject.projectReference & _
                                           " - " & _
                                           myProject.projectName & _
                                           " - Erfahrungsprotokoll.mmap") Then

                    ' Opened in the host application with True as the third argument, as the
                    ' planning map is in the stage handler.
                    applicationObject.Documents.Open(myProject.saveLocation & _
                                                     "\" & _
                                                     myProject.projectReference & _
                                                     " - " & _
                                                     myProject.projectName & _
                                                     "\Project File\" & _
                                                     myProject.projectReference & _
                                                     " - " & _
                                                     myProject.projectName & _
                                                     " - Erfahrungsprotokoll.mmap", , True)
                Else
                    ' Fallback when no .mmap exists; this path is not checked for existence before
                    ' starting.
                    Process.Start(myProject.saveLocation & _
                                          "\" & _
                                          myProject.projectReference & _
                                          " - " & _
                                          myProject.projectName & _
                                          "\Project File\" & _
                                          myProject.projectReference & _
                                          " - " & _
                                          myProject.projectName & _
                                          " - Erfahrungsprotokoll.doc")
                End If
            Catch ex As Exception
                MsgBox(ex.Message & vbNewLine & ex.StackTrace)
            End Try
        Else
            MsgBox("Sie haben derzeit kein Projekt geladen. Bitte öffnen oder erstellen Sie ein Projekt und versuchen Sie es erneut.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "DALVETO Benachrichtigung")
        End If
    End Sub
    ''' <summary>
    ''' Opens the product checklist in the Quality File folder, trying the .xls first and then the
    ''' .doc.
    ''' </summary>
    Public Shared Sub recordProductDetailsActionCommand_Click()
        If projectLoaded Then
            Try
                If File.Exists(myProject.saveLocation & _
                               "\" & _
                               myProject.projectReference & _
                               " - " & _
                               myProject.projectName & _
                               "\Quality File\" & _
                               myProject.projectReference & _
                               " - " & _
                               myProject.projectName & _
                               " - Produktcheckliste.xls") Then
                    Process.Start(myProject.saveLocation & _
                               "\" & _
                               myProject.projectReference & _
                               " - " & _
                               myProject.projectName & _
                               "\Quality File\" & _
                               myProject.projectReference & _
                               " - " & _
                               myProject.projectName & _
                               " - Produktcheckliste.xls")
                Else
                    ' Started without an existence check; a missing .doc surfaces in the catch
                    ' below.
                    Process.Start(myProject.saveLocation & _
                               "\" & _
                               myProject.projectReference & _
                               " - " & _
                               myProject.projectName & _
                               "\Quality File\" & _
                               myProject.projectReference & _
                               " - " & _
                               myProject.projectName & _
                               " - Produktcheckliste.doc")
                End If
            Catch ex As Exception
                MsgBox(ex.Message & vbNewLine & ex.StackTrace)
            End Try
        Else
            MsgBox("Sie haben derzeit kein Projekt geladen. Bitte öffnen oder erstellen Sie ein Projekt und versuchen Sie es erneut.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "DALVETO Benachrichtigung")
        End If
    End Sub
    ''' <summary>
    ''' Opens the quality log, Qualitätsprotokoll (.xls, else .doc).
    ''' </summary>
    Public Shared Sub recordQualityItemActionCommand_Click()
        ' Same path rule and .xls-then-.doc fallback as the issue log, with the file name ending "
        ' - Qualitätsprotokoll".
        If projectLoaded Then
            Try
                If File.Exists(myProject.saveLocation & _
                                          "\" & _
                                          myProject.projectReference & _
                                          " - " & _
                                          myProject.projectName & _
                                          "\Quality File\" & _
                                          myProject.projectReference & _
                                          " - " & _
                                          myProject.projectName & _
                                          " - Qualitätsprotokoll.xls") Then
                    Process.Start(myProject.saveLocation & _
                               "\" & _
                               myProject.projectReference & _
                               " - " & _
                               myProject.projectName & _
                               "\Quality File\" & _
                               myProject.projectReference & _
                               " - " & _
                               myProject.projectName & _
                               " - Qualitätsprotokoll.xls")
                Else
                    Process.Start(myProject.saveLocation & _
                               "\" & _
                               myProject.projectReference & _
                               " - " & _
                               myProject.projectName & _
                               "\Quality File\" & _
                               myProject.projectReference & _
                               " - " & _
                               myProject.projectName & _
                               " - Qualitätsprotokoll.doc")
                End If

            Catch ex As Exception
                ' Reports any failure, including a missing .doc, without rethrowing.
                MsgBox(ex.Message & vbNewLine & ex.StackTrace)
            End Try
        Else
            MsgBox("Sie haben derzeit kein Projekt geladen. Bitte öffnen oder erstellen Sie ein Projekt und versuchen Sie es erneut.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "DALVETO Benachrichtigung")
        End If
    End Sub



End Class
End Namespace
