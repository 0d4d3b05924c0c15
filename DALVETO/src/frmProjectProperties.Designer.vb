Namespace DALVETO
Partial Public Class frmProjectProperties
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lblBudget As System.Windows.Forms.Label
    Friend WithEvents numBudget As System.Windows.Forms.NumericUpDown
    Friend WithEvents cmbCurrency As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents lblTimeline As System.Windows.Forms.Label
    Friend WithEvents numTimeline As System.Windows.Forms.NumericUpDown
    Friend WithEvents cmbTimeUnit As System.Windows.Forms.ComboBox
    Friend WithEvents lblRAG As System.Windows.Forms.Label
    Friend WithEvents cmbRAG As System.Windows.Forms.ComboBox
    Friend WithEvents lblNotes As System.Windows.Forms.Label
    Friend WithEvents txtNotes As System.Windows.Forms.TextBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.lblBudget = New System.Windows.Forms.Label
        Me.numBudget = New System.Windows.Forms.NumericUpDown
        Me.cmbCurrency = New System.Windows.Forms.ComboBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.lblTimeline = New System.Windows.Forms.Label
        Me.numTimeline = New System.Windows.Forms.NumericUpDown
        Me.cmbTimeUnit = New System.Windows.Forms.ComboBox
        Me.lblRAG = New System.Windows.Forms.Label
        Me.cmbRAG = New System.Windows.Forms.ComboBox
        Me.lblNotes = New System.Windows.Forms.Label
        Me.txtNotes = New System.Windows.Forms.TextBox
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.numBudget, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numTimeline, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lblBudget)
        Me.GroupBox1.Controls.Add(Me.numBudget)
        Me.GroupBox1.Controls.Add(Me.cmbCurrency)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(330, 50)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Budget"
        '
        'lblBudget
        '
        Me.lblBudget.Location = New System.Drawing.Point(8, 22)
        Me.lblBudget.Name = "lblBudget"
        Me.lblBudget.Size = New System.Drawing.Size(80, 16)
        Me.lblBudget.TabIndex = 0
        Me.lblBudget.Text = "Zugeteilte"
        '
        'numBudget
        '
        Me.numBudget.Location = New System.Drawing.Point(94, 20)
        Me.numBudget.Maximum = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.numBudget.Name = "numBudget"
        Me.numBudget.Size = New System.Drawing.Size(120, 20)
        Me.numBudget.TabIndex = 1
        '
        'cmbCurrency
        '
        Me.cmbCurrency.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCurrency.Location = New System.Drawing.Point(222, 20)
        Me.cmbCurrency.Name = "cmbCurrency"
        Me.cmbCurrency.Size = New System.Drawing.Size(100, 21)
        Me.cmbCurrency.TabIndex = 2
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.lblTimeline)
        Me.GroupBox2.Controls.Add(Me.numTimeline)
        Me.GroupBox2.Controls.Add(Me.cmbTimeUnit)
        Me.GroupBox2.Location = New System.Drawing.Point(8, 64)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(330, 50)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Zeitplan"
        '
        'lblTimeline
        '
        Me.lblTimeline.Location = New System.Drawing.Point(8, 22)
        Me.lblTimeline.Name = "lblTimeline"
        Me.lblTimeline.Size = New System.Drawing.Size(80, 16)
        Me.lblTimeline.TabIndex = 0
        Me.lblTimeline.Text = "Zugeteilte"
        '
        'numTimeline
        '
        Me.numTimeline.Location = New System.Drawing.Point(94, 20)
        Me.numTimeline.Maximum = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.numTimeline.Name = "numTimeline"
        Me.numTimeline.Size = New System.Drawing.Size(120, 20)
        Me.numTimeline.TabIndex = 1
        '
        'cmbTimeUnit
        '
        Me.cmbTimeUnit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTimeUnit.Location = New System.Drawing.Point(222, 20)
        Me.cmbTimeUnit.Name = "cmbTimeUnit"
        Me.cmbTimeUnit.Size = New System.Drawing.Size(100, 21)
        Me.cmbTimeUnit.TabIndex = 2
        '
        'lblRAG
        '
        Me.lblRAG.Location = New System.Drawing.Point(16, 126)
        Me.lblRAG.Name = "lblRAG"
        Me.lblRAG.Size = New System.Drawing.Size(80, 16)
        Me.lblRAG.TabIndex = 2
        Me.lblRAG.Text = "Ampel Status"
        '
        'cmbRAG
        '
        Me.cmbRAG.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbRAG.Location = New System.Drawing.Point(102, 122)
        Me.cmbRAG.Name = "cmbRAG"
        Me.cmbRAG.Size = New System.Drawing.Size(120, 21)
        Me.cmbRAG.TabIndex = 3
        '
        'lblNotes
        '
        Me.lblNotes.Location = New System.Drawing.Point(16, 152)
        Me.lblNotes.Name = "lblNotes"
        Me.lblNotes.Size = New System.Drawing.Size(80, 16)
        Me.lblNotes.TabIndex = 4
        Me.lblNotes.Text = "Notizen"
        '
        'txtNotes
        '
        Me.txtNotes.Location = New System.Drawing.Point(8, 170)
        Me.txtNotes.Multiline = True
        Me.txtNotes.Name = "txtNotes"
        Me.txtNotes.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtNotes.Size = New System.Drawing.Size(330, 90)
        Me.txtNotes.TabIndex = 5
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(182, 268)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 6
        Me.btnOK.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(263, 268)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 7
        Me.btnCancel.Text = "Abbrechen"
        '
        'frmProjectProperties
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.Azure
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(346, 299)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.txtNotes)
        Me.Controls.Add(Me.lblNotes)
        Me.Controls.Add(Me.cmbRAG)
        Me.Controls.Add(Me.lblRAG)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmProjectProperties"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Projekteigenschaften"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.numBudget, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numTimeline, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

#End Region

End Class
End Namespace
