' Adds a numbered task under the selected topic of the active MindManager map. On Create, the form
' opens the project's execution template map, whose path comes from the Connect.myProject fields.
' It then adds a subtopic to the selected topic and copies priority, dates, completion, duration
' and resources from the form controls into that subtopic's Task. If nothing is selected, it opens
' the same map, focuses its central topic and asks the user to pick a stage. After a task is
' added, the inputs are reset so that further tasks can be entered.
Imports Mindjet.MindManager.Interop
Imports System.IO
Imports Microsoft.Win32
Imports Scripting
Namespace DALVETO
Public Class frmTask
    ''' <summary>
    ''' Set only in the no-selection branch, where the returned map's central topic is focused.
    ''' </summary>
    Dim doc As Document
    Dim currentTopic As Topic
    ''' <summary>
    ''' One more than the selected topic's existing subtopic count, so a stage with 2 subtopics gets
    ''' task number 3.
    ''' </summary>
    Dim taskNumber As Integer = 0

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' Both pickers start at today; the short date string is converted back to a date when
        ' assigned to Value.
        startDate.Value = System.DateTime.Today.ToShortDateString
        dueDate.Value = System.DateTime.Today.ToShortDateString
    End Sub

    Private Sub btnCreate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCreate.Click
        Try
            ' A primary selected topic in the active map is required; without one, the Else branch
            ' runs instead.
            If Not Connect.applicationObject.ActiveDocument.Selection.PrimaryTopic Is Nothing Then
                ' Builds saveLocation\reference - name\reference - name - Projekt Ausführung
                ' Schablone.mmap and opens it, passing an empty string and True as the other two
                ' arguments.
                Connect.applicationObject.Documents.Open(Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\" & Connect.myProject.projectReference & " - " & _
                                  Connect.myProject.projectName & " - " & "Projekt Ausführung Schablone.mmap", "", True)
                currentTopic = Connect.applicationObject.ActiveDocument.Selection.PrimaryTopic
                taskNumber = currentTopic.AllSubTopics.Count + 1
                ' The title is built from the selection's text, the number and the entered name,
                ' for example "2" with 2 existing subtopics and name "Design" gives "2.3 -
                ' Design". The returned child replaces currentTopic, so every later setting
                ' applies to the new task, not the stage.
                currentTopic = currentTopic.AddSubTopic(Connect.applicationObject.ActiveDocument.Selection.PrimaryTopic.Text & "." & taskNumber.ToString & " - " & txtName.Text)
                currentTopic.FillColor.SetARGB(81, 246, 212, 203)
                currentTopic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeRectangle, MmFloatingTopicShape.mmFloatingTopicShapeRectangle, MmCalloutTopicShape.mmCalloutTopicShapeRoundedRectangle)
                ' Indexes 1 to 9 map to priorities 1 to 9; index 0 or any other index leaves the
                ' priority unset.
                If cmbPriority.SelectedIndex = 1 Then
                    currentTopic.Task.Priority = MmTaskPriority.mmTaskPriority1
                End If
                If cmbPriority.SelectedIndex = 2 Then
                    currentTopic.Task.Priority = MmTaskPriority.mmTaskPriority2
                End If
                If cmbPriority.SelectedIndex = 3 Then
                    currentTopic.Task.Priority = MmTaskPriority.mmTaskPriority3
                End If
                If cmbPriority.SelectedIndex = 4 Then
                    currentTopic.Task.Priority = MmTaskPriority.mmTaskPriority4
                End If
                If cmbPriority.SelectedIndex = 5 Then
                    currentTopic.Task.Priority = MmTaskPriority.mmTaskPriority5
                End If
                If cmbPriority.SelectedIndex = 6 Then
                    currentTopic.Task.Priority = MmTaskPriority.mmTaskPriority6
                End If
                If cmbPriority.SelectedIndex = 7 Then
                    currentTopic.Task.Priority = MmTaskPriority.mmTaskPriority7
                End If
                If cmbPriority.SelectedIndex = 8 Then
                    currentTopic.Task.Priority = MmTaskPriority.mmTaskPriority8
                End If
                If cmbPriority.SelectedIndex = 9 Then
                    currentTopic.Task.Priority = MmTaskPriority.mmTaskPriority9
                End If
                currentTopic.Task.StartDate = startDate.Value
                currentTopic.Task.DueDate = dueDate.Value
                ' Index 0 is skipped; any other item has its percent sign trimmed before
                ' conversion, so "50%" sets 50.
                If cmbComplete.SelectedIndex > 0 Then
                    currentTopic.Task.Complete = CInt(CStr(cmbComplete.SelectedItem).Trim("%"c))
                End If
                ' The unit is chosen by the item's text, and an item matching none of the four
                ' cases sets no duration. Convert.ToInt32 rounds the spinner's decimal value,
                ' halves to even.
                Select Case CStr(cmbDuration.SelectedItem)
                    Case "hour(s)"
                        currentTopic.Task.DurationUnit = MmDurationUnit.mmDurationUnitElapsedHour
                        currentTopic.Task.SetDuration(MmDurationUnit.mmDurationUnitElapsedHour, Convert.ToInt32(numDuration.Value))
                    Case "day(s)"
                        currentTopic.Task.DurationUnit = MmDurationUnit.mmDurationUnitElapsedDay
                        currentTopic.Task.SetDuration(MmDurationUnit.mmDurationUnitElapsedDay, Convert.ToInt32(numDuration.Value))
                    Case "week(s)"
                        currentTopic.Task.DurationUnit = MmDurationUnit.mmDurationUnitElapsedWeek
                        currentTopic.Task.SetDuration(MmDurationUnit.mmDurationUnitElapsedWeek, Convert.ToInt32(numDuration.Value))
                    Case "months(s)"
                        currentTopic.Task.DurationUnit = MmDurationUnit.mmDurationUnitMonth
                        currentTopic.Task.SetDuration(MmDurationUnit.mmDurationUnitMonth, Convert.ToInt32(numDuration.Value))
                End Select
                currentTopic.Task.Resources = txtResources.Text
                ' Drops the reference and restores the defaults, so the next click starts from a
                ' clean form.
                currentTopic = Nothing
                txtName.Text = ""
                cmbPriority.Text = "-None-"
                startDate.ResetText()
                dueDate.ResetText()
                cmbComplete.Text = "-None-"
                numDuration.Text = "0"
                cmbDuration.Text = "hour(s)"
                txtResources.ResetText()
            Else
                doc = Connect.applicationObject.Documents.Open(Connect.myProject.saveLocation & "\" & Connect.myProject.projectReference & " - " & Connect.myProject.projectName & "\" & Connect.myProject.projectReference & " - " & _
                                  Connect.myProject.projectName & " - " & "Projekt Ausführung Schablone.mmap", "", True)
                doc.CentralTopic.Focus()
                MsgBox("Please select as stage to add a task to.", , "DALVETO Notification")
            End If
        Catch Exc As Exception
            ' Any failure, such as a missing map file, is only reported; settings already applied
            ' to a new topic remain.
            MsgBox("The task could not be created: " & Exc.Message, MsgBoxStyle.Exclamation, "DALVETO Notification")
        End Try
    End Sub
End Class
End Namespace
