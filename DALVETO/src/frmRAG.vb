' Builds a MindManager map that summarises the status of the projects the user ticks in a
' checklist. The constructor fills lstProjekt from the shared array
' Connect.propertiesCollection.propertiesCollection, one line per entry in array order. The
' generate handler relies on that order when it maps each checked list position back to an array
' index. For every checked project it adds a branch under the central topic holding overall
' status, budget, time, last update and notes, and marks status topics with a stock icon chosen
' from the RAG value. The map is then saved to a folder the user picks and the form closes, while
' the second button cancels.
Imports DALVETO.BusinessTopic
Imports Microsoft.VisualBasic
Namespace DALVETO
''' <summary>
''' The form keeps no fields of its own and reads all project data through the shared Connect
''' members; DialogResult is set explicitly only on the cancel path and after a constructor error.
''' </summary>
Public Class frmRAG

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Dim item As ProjectProperties
        Try
            ' An array with zero entries skips filling and shows a hint instead, leaving the list
            ' empty; the generate button then builds a map holding only the central topic.
            If Connect.propertiesCollection.propertiesCollection.Length > 0 Then
                For Each item In Connect.propertiesCollection.propertiesCollection
                    ' Each line joins reference and name with " - ", so reference P-01 and name
                    ' Alpha give "P-01 - Alpha"; the list position equals the array index, which
                    ' Button1_Click depends on.
                    lstProjekt.items.add(item.projectReference & " - " & item.projectName)

                Next
            Else
                MsgBox("Sie haben derzeit kein Projekt erzeugt." & Chr(13) & "Bitte erzeugen Sie ein erstes Projekt", MsgBoxStyle.OkOnly, "DALVETO Benachrichtigung")
            End If
        Catch ex0 As Exception
            ' Any failure while reading the collection is reported with its stack trace, and
            ' DialogResult is reset to None.
            MsgBox(ex0.Message & ControlChars.CrLf & ex0.StackTrace, MsgBoxStyle.OkOnly, "DALVETO Fehler")
            Me.DialogResult = Windows.Forms.DialogResult.None
        End Try


    End Sub

    ''' <summary>
    ''' Asks for a target folder, then builds one branch per checked project in a new map and saves
    ''' it there; all project values are read from the shared array through the checked list
    ''' positions.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim fbd As New FolderBrowserDialog

        fbd.description = "Bitte wählen Sie den Ordner auf Ihre Ampel Schablone zu retten."

        If fbd.ShowDialog = DialogResult.OK Then
            ' The document is created only after the folder is confirmed, so dismissing the folder
            ' dialog opens no new map.
            Dim mydoc As Mindjet.MindManager.Interop.Document = Connect.applicationObject.Documents.Add
            Dim currentTopic As Mindjet.MindManager.Interop.Topic
            Dim newTopic As Mindjet.MindManager.Interop.Topic
            Dim ampelTemplate As New Test
            mydoc.Background.RemoveImage()

            Dim itemText As String
            Dim CurrCode As String
            Dim UnitCode As String
            Dim myNote As String
            Dim i As Integer


            ' CheckedIndices turns the i-th ticked entry into its list position, which is also the
            ' array index; with entries 0 and 2 ticked the loop runs twice, reading index 0 and
            ' then index 2.
            For i = 0 To lstProjekt.CheckedItems.Count - 1
                currentTopic = mydoc.CentralTopic
                currentTopic.SubTopicsLayout.CentralTopicGrowthDirection = Mindjet.MindManager.Interop.MmCentralTopicGrowthDirection.mmCentralTopicGrowthBalanced

                ' The project branch has no shape so it shows as a plain label, while every topic
                ' below it gets a rectangle.
                newTopic = mydoc.CentralTopic.AddBalancedSubTopic("")
                newTopic.Shape.SetTypes(Mindjet.MindManager.Interop.MmStandardTopicShape.mmShapeAbsent, Mindjet.MindManager.Interop.MmFloatingTopicShape.mmFloatingTextOnly, Mindjet.MindManager.Interop.MmCalloutTopicShape.mmCalloutRectangle)
                newTopic.Text = Connect.propertiesCollection.propertiesCollection(lstProjekt.CheckedIndices(i)).projectName

                ' Passes the document, the new branch and the project's name, reference, author
                ' and creation date to ampelTemplate.
                ampelTemplate.addTopic(mydoc, newTopic, Connect.propertiesCollection.propertiesCollection(lstProjekt.CheckedIndices(i)).projectName, Connect.propertiesCollection.propertiesCollection(lstProjekt.CheckedIndices(i)).projectReference, Connect.propertiesCollection.propertiesCollection(lstProjekt.CheckedIndices(i)).author, Connect.propertiesCollection.propertiesCollection(lstProjekt.CheckedIndices(i)).creationDate)


                currentTopic = newTopic.AddSubTopic("Überall Status")
                currentTopic.Shape.SetTypes(Mindjet.MindManager.Interop.MmStandardTopicShape.mmShapeRectangle, Mindjet.MindManager.Interop.MmFloatingTopicShape.mmFloatingTextOnly, Mindjet.MindManager.Interop.MmCalloutTopicShape.mmCalloutRectangle)


                ' Only red, amber and green add an icon, so any other RAG value leaves the topic
                ' without one; the same three-way mapping is repeated for budget and time so all
                ' status topics use matching icons.
                Select Case Connect.propertiesCollection.propertiesCollection(lstProjekt.CheckedIndices(i)).projectRAG
                    Case RAG.red
                        currentTopic.UserIcons.AddStockIcon(Mindjet.MindManager.Interop.MmStockIcon.mmIconStock17, 1)
                    Case RAG.amber
                        currentTopic.UserIcons.AddStockIcon(Mindjet.MindManager.Interop.MmStockIcon.mmIconStock21, 1)
                    Case RAG.green
                        currentTopic.UserIcons.AddStockIcon(Mindjet.MindManager.Interop.MmStockIcon.mmIconStock19, 1)
                End Select

                itemText = ""
                CurrCode = ""
                ' Translates the budget currency into its code; at most one test can match, and a
                ' currency not listed here leaves CurrCode empty so the heading reads "Budget ()".
                If Connect.propertiesCollection.propertiesCollection(lstProjekt.CheckedIndices(i)).aBudget.currency = BudgetCurrency.AED Then
                    CurrCode = "AED"
                End If
                If Connect.propertiesCollection.propertiesCollection(lstProjekt.CheckedIndices(i)).aBudget.currency = BudgetCurrency.AUD Then
                    CurrCode = "AUD"
                End If
                If Connect.propertiesCollection.propertiesCollection(lstProjekt.CheckedIndices(i)).aBudget.currency = BudgetCurrency.CAD Then
                    CurrCode = "CAD"
                End If
                If Connect.propertiesCollection.propertiesCollection(lstProjekt.CheckedIndices(i)).aBudget.currency = BudgetCurrency.CHF Then
                    CurrCode = "CHF"
                End If
                If Connect.propertiesCollection.propertiesCollection(lstProjekt.CheckedIndices(i)).aBudget.currency = BudgetCurrency.CZK Then
                    CurrCode = "CZK"
                End If
                If Connect.propertiesCollection.propertiesCollection(lstProjekt.CheckedIndices(i)).aBudget.currency = BudgetCurrency.DKK Then
                    CurrCode = "DKK"
                End If
                If Connect.propertiesCollection.propertiesCollection(lstProjekt.CheckedIndices(i)).aBudget.currency = BudgetCurrency.EUR Then
                    CurrCode = "EUR"
                End If
                If Connect.propertiesCollection.propertiesCollection(lstProjekt.CheckedIndices(i)).aBudget.currency = BudgetCurrency.GBP Then
                    CurrCode = "GBP"
                End If
                If Connect.propertiesCollection.propertiesCollection(lstProjekt.CheckedIndices(i)).aBudget.currency = BudgetCurrency.ISK Then
                    CurrCode = "ISK"
                End If
                If Connect.propertiesCollection.propertiesCollection(lstProjekt.CheckedIndices(i)).aBudget.currency = BudgetCurrency.RUB Then
                    CurrCode = "RUB"
                End If
                If Connect.propertiesCollection.propertiesCollection(lstProjekt.CheckedIndices(i)).aBudget.currency = BudgetCurrency.SAR Then
                    CurrCode = "SAR"
                End If
                If Connect.propertiesCollection.propertiesCollection(lstProjekt.CheckedIndices(i)).aBudget.currency = BudgetCurrency.SEK Then
                    CurrCode = "SEK"
                End If
                If Connect.propertiesCollection.propertiesCollection(lstProjekt.CheckedIndices(i)).aBudget.currency = BudgetCurrency.USD Then
                    CurrCode = "USD"
                End If
                If Connect.propertiesCollection.propertiesCollection(lstProjekt.CheckedIndices(i)).aBudget.currency = BudgetCurrency.ZAR Then
                    CurrCode = "ZAR"
                End If

                itemText = "Budget (" & CurrCode & ")"
                currentTopic = newTopic.AddSubTopic(itemText)
                currentTopic.Shape.SetTypes(Mindjet.MindManager.Interop.MmStandardTopicShape.mmShapeRectangle, Mindjet.MindManager.Interop.MmFloatingTopicShape.mmFloatingTextOnly, Mindjet.MindManager.Interop.MmCalloutTopicShape.mmCalloutRectangle)

                ' Horizontal growth lays the three budget figures out beside the budget heading.
                currentTopic.SubTopicsLayout.TopicGrowthDirection = Mindjet.MindManager.Interop.MmTopicGrowthDirection.mmTopicGrowthHorz

                ' Each figure is added as a child and the cursor then steps back with ParentTopic,
                ' so the next figure becomes a sibling instead of a grandchild; an allocated value
                ' of 1000 yields "Zugeteilte = 1000" under the budget heading.
                currentTopic = currentTopic.AddSubTopic("Zugeteilte = " & Connect.propertiesCollection.propertiesCollection(lstProjekt.CheckedIndices(i)).aBudget.allocated)
                currentTopic.Shape.SetTypes(Mindjet.MindManager.Interop.MmStandardTopicShape.mmShapeRectangle, Mindjet.MindManager.Interop.MmFloatingTopicShape.mmFloatingTextOnly, Mindjet.MindManager.Interop.MmCalloutTopicShape.mmCalloutRectangle)
                currentTopic = currentTopic.ParentTopic
                currentTopic = currentTopic.AddSubTopic("Gebraucht = " & Connect.propertiesCollection.propertiesCollection(lstProjekt.CheckedIndices(i)).aBudget.used)
                currentTopic.Shape.SetTypes(Mindjet.MindManager.Interop.MmStandardTopicShape.mmShapeRectangle, Mindjet.MindManager.Interop.MmFloatingTopicShape.mmFloatingTextOnly, Mindjet.MindManager.Interop.MmCalloutTopicShape.mmCalloutRectangle)
                currentTopic = currentTopic.ParentTopic
                currentTopic = currentTopic.AddSubTopic("Verbleibende = " & Connect.propertiesCollection.propertiesCollection(lstProjekt.CheckedIndices(i)).aBudget.remaining)
                currentTopic.Shape.SetTypes(Mindjet.MindManager.Interop.MmStandardTopicShape.mmShapeRectangle, Mindjet.MindManager.Interop.MmFloatingTopicShape.mmFloatingTextOnly, Mindjet.MindManager.Interop.MmCalloutTopicShape.mmCalloutRectangle)
                ' After this last step back, currentTopic is again the budget heading, so the RAG
                ' icon below lands on the heading and not on a figure.
                currentTopic = currentTopic.ParentTopic

                Select Case Connect.propertiesCollection.propertiesCollection(lstProjekt.CheckedIndices(i)).aBudget.budgetRAG
                    Case RAG.red
                        currentTopic.UserIcons.AddStockIcon(Mindjet.MindManager.Interop.MmStockIcon.mmIconStock17, 1)
                    Case RAG.amber
                        currentTopic.UserIcons.AddStockIcon(Mindjet.MindManager.Interop.MmStockIcon.mmIconStock21, 1)
                    Case RAG.green
                        currentTopic.UserIcons.AddStockIcon(Mindjet.MindManager.Interop.MmStockIcon.mmIconStock19, 1)
                End Select

                UnitCode = ""
                ' Translates the timeline unit into a label; an unit not listed here leaves
                ' UnitCode empty and the heading reads "Time ()".
                If Connect.propertiesCollection.propertiesCollection(lstProjekt.CheckedIndices(i)).aTimeline.timeUnit = TimeUnit.hours Then
                    UnitCode = "Hour(s)"
                End If
                If Connect.propertiesCollection.propertiesCollection(lstProjekt.CheckedIndices(i)).aTimeline.timeUnit = TimeUnit.days Then
                    UnitCode = "Day(s)"
                End If
                If Connect.propertiesCollection.propertiesCollection(lstProjekt.CheckedIndices(i)).aTimeline.timeUnit = TimeUnit.weeks Then
                    UnitCode = "Week(s)"
                End If
                If Connect.propertiesCollection.propertiesCollection(lstProjekt.CheckedIndices(i)).aTimeline.timeUnit = TimeUnit.months Then
                    UnitCode = "Month(s)"
                End If
                If Connect.propertiesCollection.propertiesCollection(lstProjekt.CheckedIndices(i)).aTimeline.timeUnit = TimeUnit.years Then
                    UnitCode = "Year(s)"
                End If

                itemText = "Time (" & UnitCode & ")"
                currentTopic = newTopic.AddSubTopic(itemText)
                currentTopic.Shape.SetTypes(Mindjet.MindManager.Interop.MmStandardTopicShape.mmShapeRectangle, Mindjet.MindManager.Interop.MmFloatingTopicShape.mmFloatingTextOnly, Mindjet.MindManager.Interop.MmCalloutTopicShape.mmCalloutRectangle)

                currentTopic.SubTopicsLayout.TopicGrowthDirection = Mindjet.MindManager.Interop.MmTopicGrowthDirection.mmTopicGrowthHorz

                ' Same add-then-step-back pattern as the budget figures, keeping the allocated,
                ' used and remaining times as siblings.
                currentTopic = currentTopic.AddSubTopic("Zugeteilte = " & Connect.propertiesCollection.propertiesCollection(lstProjekt.CheckedIndices(i)).aTimeline.allocated)
                currentTopic.Shape.SetTypes(Mindjet.MindManager.Interop.MmStandardTopicShape.mmShapeRectangle, Mindjet.MindManager.Interop.MmFloatingTopicShape.mmFloatingTextOnly, Mindjet.MindManager.Interop.MmCalloutTopicShape.mmCalloutRectangle)
                currentTopic = currentTopic.ParentTopic
                currentTopic = currentTopic.AddSubTopic("Gebraucht = " & Connect.propertiesCollection.propertiesCollection(lstProjekt.CheckedIndices(i)).aTimeline.used)
                currentTopic.Shape.SetTypes(Mindjet.MindManager.Interop.MmStandardTopicShape.mmShapeRectangle, Mindjet.MindManager.Interop.MmFloatingTopicShape.mmFloatingTextOnly, Mindjet.MindManager.Interop.MmCalloutTopicShape.mmCalloutRectangle)
                currentTopic = currentTopic.ParentTopic
                currentTopic = currentTopic.AddSubTopic("Verbleibende = " & Connect.propertiesCollection.propertiesCollection(lstProjekt.CheckedIndices(i)).aTimeline.remaining)
                currentTopic.Shape.SetTypes(Mindjet.MindManager.Interop.MmStandardTopicShape.mmShapeRectangle, Mindjet.MindManager.Interop.MmFloatingTopicShape.mmFloatingTextOnly, Mindjet.MindManager.Interop.MmCalloutTopicShape.mmCalloutRectangle)
                ' currentTopic is back on the time heading, which receives the timeline RAG icon.
                currentTopic = currentTopic.ParentTopic

                Select Case Connect.propertiesCollection.propertiesCollection(lstProjekt.CheckedIndices(i)).aTimeline.timelineRAG
                    Case RAG.red
                        currentTopic.UserIcons.AddStockIcon(Mindjet.MindManager.Interop.MmStockIcon.mmIconStock17, 1)
                    Case RAG.amber
                        currentTopic.UserIcons.AddStockIcon(Mindjet.MindManager.Interop.MmStockIcon.mmIconStock21, 1)
                    Case RAG.green
                        currentTopic.UserIcons.AddStockIcon(Mindjet.MindManager.Interop.MmStockIcon.mmIconStock19, 1)
                End Select

                ' lastUpdate is joined with the default string conversion of its type.
                currentTopic = newTopic.AddSubTopic("Letztes Update - " & Connect.propertiesCollection.propertiesCollection(lstProjekt.CheckedIndices(i)).lastUpdate)
                currentTopic.Shape.SetTypes(Mindjet.MindManager.Interop.MmStandardTopicShape.mmShapeRectangle, Mindjet.MindManager.Interop.MmFloatingTopicShape.mmFloatingTextOnly, Mindjet.MindManager.Interop.MmCalloutTopicShape.mmCalloutRectangle)

                currentTopic = newTopic.AddSubTopic("Notes")
                currentTopic.Shape.SetTypes(Mindjet.MindManager.Interop.MmStandardTopicShape.mmShapeRectangle, Mindjet.MindManager.Interop.MmFloatingTopicShape.mmFloatingTextOnly, Mindjet.MindManager.Interop.MmCalloutTopicShape.mmCalloutRectangle)
                ' Each note is appended with a newline, so three notes give three lines ending in
                ' a line break; an exception while enumerating the notes is swallowed, keeping
                ' whatever was already appended, and Commit still runs.
                Try
                    For Each myNote In Connect.propertiesCollection.propertiesCollection(lstProjekt.CheckedIndices(i)).notes
                        currentTopic.Notes.Text = currentTopic.Notes.Text & myNote & ControlChars.NewLine
                    Next myNote
                Catch ex0 As Exception
                End Try
                ' Commit stores the accumulated note text on the topic; it runs even when no note
                ' was added.
                currentTopic.Notes.Commit()


            Next

            ' The central topic title is set after the loop and carries the current date and time
            ' on a second line.
            mydoc.CentralTopic.Text = "Ampel Schablone" & ControlChars.NewLine & Date.Now
            mydoc.Activate()
            mydoc.Zoom(1)

            Try
                ' The file name takes its reference from Connect.projectProperties, not from any
                ' checked project, followed by day, month and year without padding, so day 5 of
                ' month 3 gives "5-3-" then the year; a failed save only shows its message and
                ' leaves the map open.
                mydoc.SaveAs(fbd.SelectedPath & "\Ampel Schablone - " & Connect.projectProperties.projectReference & " - " & Date.Today.Day & "-" & Date.Today.Month & "-" & Date.Today.Year & ".mmap", False)
            Catch ex0 As Exception
                MsgBox(ex0.Message, MsgBoxStyle.OkOnly, "DALVETO Fehler")
            End Try
            ' Closing ends the dialog once the map has been built, whether or not the save
            ' worked; the caller disposes it after ShowDialog returns.
            Me.Close()
        Else
            ' Dismissing the folder dialog returns without building anything and leaves the form
            ' open, so the user can change the selection or cancel.
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Sets DialogResult to Cancel before closing so the caller can tell that no map was produced
    ''' through this button.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel

        Me.close()
    End Sub
End Class
End Namespace
