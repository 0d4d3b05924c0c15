Namespace DALVETO
''' <summary>
''' Edits the budget, timeline, RAG status and notes of the loaded project's properties. OK writes
''' the edits into thisProperties, which the caller puts back into the properties collection.
''' </summary>
Partial Public Class frmProjectProperties

    Public thisProperties As ProjectProperties

    Public Sub New(ByVal aProperties As ProjectProperties)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        thisProperties = aProperties
        cmbCurrency.Items.AddRange([Enum].GetNames(GetType(BudgetCurrency)))
        cmbTimeUnit.Items.AddRange([Enum].GetNames(GetType(TimeUnit)))
        cmbRAG.Items.AddRange([Enum].GetNames(GetType(RAG)))

        Me.Text = "Projekteigenschaften - " & thisProperties.projectReference & " - " & thisProperties.projectName
        numBudget.Value = thisProperties.aBudget.allocated
        cmbCurrency.SelectedItem = [Enum].GetName(GetType(BudgetCurrency), thisProperties.aBudget.currency)
        numTimeline.Value = thisProperties.aTimeline.allocated
        cmbTimeUnit.SelectedItem = [Enum].GetName(GetType(TimeUnit), thisProperties.aTimeline.timeUnit)
        cmbRAG.SelectedItem = [Enum].GetName(GetType(RAG), thisProperties.projectRAG)
        If thisProperties.notes IsNot Nothing Then txtNotes.Lines = thisProperties.notes
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        thisProperties.aBudget.allocated = numBudget.Value
        thisProperties.aBudget.currency = [Enum].Parse(GetType(BudgetCurrency), cmbCurrency.Text)
        ' What remains is what was allocated less what was used.
        thisProperties.aBudget.remaining = thisProperties.aBudget.allocated - thisProperties.aBudget.used
        thisProperties.aTimeline.allocated = numTimeline.Value
        thisProperties.aTimeline.timeUnit = [Enum].Parse(GetType(TimeUnit), cmbTimeUnit.Text)
        thisProperties.aTimeline.remaining = thisProperties.aTimeline.allocated - thisProperties.aTimeline.used
        thisProperties.projectRAG = [Enum].Parse(GetType(RAG), cmbRAG.Text)
        thisProperties.notes = txtNotes.Lines
        thisProperties.lastUpdate = Date.Now
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub
End Class
End Namespace
