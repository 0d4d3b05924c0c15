Namespace DALVETO
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTask
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lblStartDate As System.Windows.Forms.Label
    Friend WithEvents lblPriority As System.Windows.Forms.Label
    Friend WithEvents lblDuration As System.Windows.Forms.Label
    Friend WithEvents lblResources As System.Windows.Forms.Label
    Friend WithEvents cmbPriority As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmbComplete As System.Windows.Forms.ComboBox
    Friend WithEvents numDuration As System.Windows.Forms.NumericUpDown
    Friend WithEvents cmbDuration As System.Windows.Forms.ComboBox
    Friend WithEvents txtResources As System.Windows.Forms.TextBox
    Friend WithEvents btnCreate As System.Windows.Forms.Button
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents startDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents lblDueDate As System.Windows.Forms.Label
    Friend WithEvents dueDate As System.Windows.Forms.DateTimePicker

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTask))
        Me.lblStartDate = New System.Windows.Forms.Label
        Me.lblDueDate = New System.Windows.Forms.Label
        Me.lblPriority = New System.Windows.Forms.Label
        Me.lblDuration = New System.Windows.Forms.Label
        Me.lblResources = New System.Windows.Forms.Label
        Me.startDate = New System.Windows.Forms.DateTimePicker
        Me.dueDate = New System.Windows.Forms.DateTimePicker
        Me.cmbPriority = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmbComplete = New System.Windows.Forms.ComboBox
        Me.numDuration = New System.Windows.Forms.NumericUpDown
        Me.cmbDuration = New System.Windows.Forms.ComboBox
        Me.txtResources = New System.Windows.Forms.TextBox
        Me.btnCreate = New System.Windows.Forms.Button
        Me.lblName = New System.Windows.Forms.Label
        Me.txtName = New System.Windows.Forms.TextBox
        Me.btnCancel = New System.Windows.Forms.Button
        CType(Me.numDuration, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblStartDate
        '
        Me.lblStartDate.Location = New System.Drawing.Point(4, 64)
        Me.lblStartDate.Name = "lblStartDate"
        Me.lblStartDate.Size = New System.Drawing.Size(99, 16)
        Me.lblStartDate.TabIndex = 19
        Me.lblStartDate.Text = "Start Datum" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'lblDueDate
        '
        Me.lblDueDate.Location = New System.Drawing.Point(4, 88)
        Me.lblDueDate.Name = "lblDueDate"
        Me.lblDueDate.Size = New System.Drawing.Size(87, 16)
        Me.lblDueDate.TabIndex = 20
        Me.lblDueDate.Text = "Fälligkeitsdatum" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'lblPriority
        '
        Me.lblPriority.Location = New System.Drawing.Point(4, 39)
        Me.lblPriority.Name = "lblPriority"
        Me.lblPriority.Size = New System.Drawing.Size(56, 16)
        Me.lblPriority.TabIndex = 18
        Me.lblPriority.Text = "Priorität" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'lblDuration
        '
        Me.lblDuration.Location = New System.Drawing.Point(4, 135)
        Me.lblDuration.Name = "lblDuration"
        Me.lblDuration.Size = New System.Drawing.Size(48, 16)
        Me.lblDuration.TabIndex = 22
        Me.lblDuration.Text = "Dauer"
        '
        'lblResources
        '
        Me.lblResources.Location = New System.Drawing.Point(4, 159)
        Me.lblResources.Name = "lblResources"
        Me.lblResources.Size = New System.Drawing.Size(64, 16)
        Me.lblResources.TabIndex = 23
        Me.lblResources.Text = "Ressourcen" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'startDate
        '
        Me.startDate.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
         Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.startDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.startDate.Location = New System.Drawing.Point(125, 60)
        Me.startDate.Name = "startDate"
        Me.startDate.ShowCheckBox = True
        Me.startDate.Size = New System.Drawing.Size(215, 20)
        Me.startDate.TabIndex = 3
        Me.startDate.Value = New Date(2006, 10, 4, 0, 0, 0, 0)
        '
        'dueDate
        '
        Me.dueDate.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
         Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dueDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dueDate.Location = New System.Drawing.Point(125, 84)
        Me.dueDate.Name = "dueDate"
        Me.dueDate.ShowCheckBox = True
        Me.dueDate.Size = New System.Drawing.Size(215, 20)
        Me.dueDate.TabIndex = 4
        Me.dueDate.Value = New Date(2006, 10, 4, 13, 25, 55, 812)
        '
        'cmbPriority
        '
        Me.cmbPriority.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
         Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbPriority.Items.AddRange(New Object() {"None", "Priority 1", "Priority 2", "Priority 3", "Priority 4", "Priority 5", "Priority 6", "Priority 7", "Priority 8", "Priority 9", "Priority 10"})
        Me.cmbPriority.Location = New System.Drawing.Point(125, 36)
        Me.cmbPriority.Name = "cmbPriority"
        Me.cmbPriority.Size = New System.Drawing.Size(215, 21)
        Me.cmbPriority.TabIndex = 2
        Me.cmbPriority.Text = "-None-"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(4, 111)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(99, 16)
        Me.Label1.TabIndex = 21
        Me.Label1.Text = "Vervollständigt"
        '
        'cmbComplete
        '
        Me.cmbComplete.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
         Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbComplete.Items.AddRange(New Object() {"None", "0%", "10%", "20%", "30%", "40%", "50%", "60%", "70%", "80%", "90%", "100%"})
        Me.cmbComplete.Location = New System.Drawing.Point(125, 108)
        Me.cmbComplete.Name = "cmbComplete"
        Me.cmbComplete.Size = New System.Drawing.Size(215, 21)
        Me.cmbComplete.TabIndex = 5
        Me.cmbComplete.Text = "-None-"
        '
        'numDuration
        '
        Me.numDuration.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
         Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.numDuration.Location = New System.Drawing.Point(125, 132)
        Me.numDuration.Name = "numDuration"
        Me.numDuration.Size = New System.Drawing.Size(135, 20)
        Me.numDuration.TabIndex = 6
        '
        'cmbDuration
        '
        Me.cmbDuration.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbDuration.Items.AddRange(New Object() {"hour(s)", "day(s)", "week(s)", "months(s)"})
        Me.cmbDuration.Location = New System.Drawing.Point(260, 132)
        Me.cmbDuration.Name = "cmbDuration"
        Me.cmbDuration.Size = New System.Drawing.Size(80, 21)
        Me.cmbDuration.TabIndex = 7
        Me.cmbDuration.Text = "hour(s)"
        '
        'txtResources
        '
        Me.txtResources.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
         Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtResources.Location = New System.Drawing.Point(125, 156)
        Me.txtResources.Name = "txtResources"
        Me.txtResources.Size = New System.Drawing.Size(215, 20)
        Me.txtResources.TabIndex = 8
        '
        'btnCreate
        '
        Me.btnCreate.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnCreate.Location = New System.Drawing.Point(85, 182)
        Me.btnCreate.Name = "btnCreate"
        Me.btnCreate.Size = New System.Drawing.Size(75, 23)
        Me.btnCreate.TabIndex = 10
        Me.btnCreate.Text = "Erstellen"
        '
        'lblName
        '
        Me.lblName.Location = New System.Drawing.Point(4, 15)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(40, 16)
        Me.lblName.TabIndex = 17
        Me.lblName.Text = "Name"
        '
        'txtName
        '
        Me.txtName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
         Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtName.Location = New System.Drawing.Point(125, 12)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(215, 20)
        Me.txtName.TabIndex = 1
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(165, 182)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 9
        Me.btnCancel.Text = "Schließen"
        '
        'frmTask
        '
        Me.AcceptButton = Me.btnCreate
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ClientSize = New System.Drawing.Size(352, 212)
        Me.Controls.Add(Me.txtName)
        Me.Controls.Add(Me.txtResources)
        Me.Controls.Add(Me.cmbPriority)
        Me.Controls.Add(Me.startDate)
        Me.Controls.Add(Me.dueDate)
        Me.Controls.Add(Me.cmbComplete)
        Me.Controls.Add(Me.numDuration)
        Me.Controls.Add(Me.cmbDuration)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnCreate)
        Me.Controls.Add(Me.lblName)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblResources)
        Me.Controls.Add(Me.lblDuration)
        Me.Controls.Add(Me.lblPriority)
        Me.Controls.Add(Me.lblDueDate)
        Me.Controls.Add(Me.lblStartDate)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmTask"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Erzeugen Sie neue Aufgabe"
        Me.TopMost = True
        CType(Me.numDuration, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
End Namespace
