Imports System.IO
Imports Mindjet.MindManager
Imports Mindjet.MindManager.Interop

Namespace DALVETO
Partial Public Class frmProjectControl
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Dispose releases this container only when it has been assigned.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' No code shown here reads or writes this field.
    ''' </summary>
    Dim prjOver As String


    'benötigte Fenster  deklarieren  


    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblAuthorName As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents ProjectSaveLocationDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents txtProjectNumber As System.Windows.Forms.TextBox
    Friend WithEvents txtProjectName As System.Windows.Forms.TextBox
    Friend WithEvents txtAuthor As System.Windows.Forms.TextBox
    Friend WithEvents btnCreateProject As System.Windows.Forms.Button
    Friend WithEvents txtSaveLocation As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents txtOverview As System.Windows.Forms.TextBox
    Friend WithEvents creationDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents FolderBrowserDialog2 As System.Windows.Forms.FolderBrowserDialog

    ' Felder 
    Public Shared prjName, prjRef, prjSave As String
    ''' <summary>
    ''' This field and the four Interop fields below it are not used by any code shown in this
    ''' class.
    ''' </summary>
    Private prjDate As Date
    Private DashboardLayout As Boolean
    Private progBar1 As frmProgress
    Private Doc As Mindjet.MindManager.Interop.Document
    Private TemplateDoc As Mindjet.MindManager.Interop.Document
    Private SourceDoc As Mindjet.MindManager.Interop.Document
    Private Topic As Mindjet.MindManager.Interop.Topic
    Private bT As New BusinessTopic.Test
    ''' <summary>
    ''' Shared fields, like prjName, prjRef and prjSave above, hold one value for the whole
    ''' application, not one per form.
    ''' </summary>
    Public Shared wordFlag As Boolean
    'Constructor
    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' The designer fills this picker with a fixed date, so the constructor replaces it with
        ' today's date once the controls exist.
        creationDate.Value = Date.Today.ToShortDateString
    End Sub
    '  Dispose Methode

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Owned components are released only on an explicit Dispose call, not when the runtime
        ' finalizes the form.
        If disposing Then
            ' Komponenten aufräumen
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base form's cleanup runs on both paths, whether or not disposing is True.
        MyBase.Dispose(disposing)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmProjectControl))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblAuthorName = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtProjectNumber = New System.Windows.Forms.TextBox()
        Me.txtProjectName = New System.Windows.Forms.TextBox()
        Me.txtAuthor = New System.Windows.Forms.TextBox()
        Me.txtOverview = New System.Windows.Forms.TextBox()
        Me.creationDate = New System.Windows.Forms.DateTimePicker()
        Me.txtSaveLocation = New System.Windows.Forms.TextBox()
        Me.btnBrowse = New System.Windows.Forms.Button()
        Me.btnCreateProject = New System.Windows.Forms.Button()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.ProjectSaveLocationDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.FolderBrowserDialog2 = New System.Windows.Forms.FolderBrowserDialog()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(92, 17)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Projektnummer"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(12, 52)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(88, 17)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Projektname"
        '
        'lblAuthorName
        '
        Me.lblAuthorName.Location = New System.Drawing.Point(12, 93)
        Me.lblAuthorName.Name = "lblAuthorName"
        Me.lblAuthorName.Size = New System.Drawing.Size(105, 17)
        Me.lblAuthorName.TabIndex = 0
        Me.lblAuthorName.Text = "Autor"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(12, 171)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(92, 17)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Projektübersicht"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(12, 135)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(125, 17)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Erstellungsdatume"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(10, 243)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(127, 17)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Speicherort " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'txtProjectNumber
        '
        Me.txtProjectNumber.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtProjectNumber.Location = New System.Drawing.Point(129, 12)
        Me.txtProjectNumber.Name = "txtProjectNumber"
        Me.txtProjectNumber.Size = New System.Drawing.Size(182, 20)
        Me.txtProjectNumber.TabIndex = 1
        Me.txtProjectNumber.Text = "Erforderlich"
        '
        'txtProjectName
        '
        Me.txtProjectName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtProjectName.Location = New System.Drawing.Point(129, 49)
        Me.txtProjectName.Name = "txtProjectName"
        Me.txtProjectName.Size = New System.Drawing.Size(183, 20)
        Me.txtProjectName.TabIndex = 2
        Me.txtProjectName.Text = "Erforderlich"
        '
        'txtAuthor
        '
        Me.txtAuthor.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAuthor.Location = New System.Drawing.Point(129, 90)
        Me.txtAuthor.Name = "txtAuthor"
        Me.txtAuthor.Size = New System.Drawing.Size(183, 20)
        Me.txtAuthor.TabIndex = 3
        Me.txtAuthor.Text = "Erforderlich"
        '
        'txtOverview
        '
        Me.txtOverview.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtOverview.Location = New System.Drawing.Point(12, 187)
        Me.txtOverview.Multiline = True
        Me.txtOverview.Name = "txtOverview"
        Me.txtOverview.Size = New System.Drawing.Size(299, 42)
        Me.txtOverview.TabIndex = 5
        '
        'creationDate
        '
        Me.creationDate.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.creationDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.creationDate.Location = New System.Drawing.Point(143, 133)
        Me.creationDate.Name = "creationDate"
        Me.creationDate.Size = New System.Drawing.Size(169, 20)
        Me.creationDate.TabIndex = 4
        Me.creationDate.Value = New Date(2006, 10, 4, 0, 0, 0, 0)
        '
        'txtSaveLocation
        '
        Me.txtSaveLocation.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSaveLocation.Location = New System.Drawing.Point(12, 259)
        Me.txtSaveLocation.Name = "txtSaveLocation"
        Me.txtSaveLocation.Size = New System.Drawing.Size(270, 20)
        Me.txtSaveLocation.TabIndex = 0
        '
        'btnBrowse
        '
        Me.btnBrowse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBrowse.Location = New System.Drawing.Point(288, 259)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(23, 23)
        Me.btnBrowse.TabIndex = 6
        Me.btnBrowse.Text = "..."
        '
        'btnCreateProject
        '
        Me.btnCreateProject.Location = New System.Drawing.Point(13, 365)
        Me.btnCreateProject.Name = "btnCreateProject"
        Me.btnCreateProject.Size = New System.Drawing.Size(212, 23)
        Me.btnCreateProject.TabIndex = 10
        Me.btnCreateProject.Text = "Projekt erstellen"
        '
        'FolderBrowserDialog1
        '
        Me.FolderBrowserDialog1.Description = " ""Wählen Sie den Zielordner für Ihr Projekt."""
        '
        'ProjectSaveLocationDialog1
        '
        '
        'OpenFileDialog1
        '
        '
        'FolderBrowserDialog2
        '
        Me.FolderBrowserDialog2.Description = "Bitte wählen Sie den Speicherort für die archivierten Projekte.."
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.RadioButton2)
        Me.GroupBox1.Controls.Add(Me.RadioButton1)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 297)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(212, 62)
        Me.GroupBox1.TabIndex = 7
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Stil  der Grundlagen Dokumentenschablone "
        '
        'RadioButton2
        '
        Me.RadioButton2.AutoSize = True
        Me.RadioButton2.Checked = True
        Me.RadioButton2.Location = New System.Drawing.Point(117, 29)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(67, 17)
        Me.RadioButton2.TabIndex = 9
        Me.RadioButton2.TabStop = True
        Me.RadioButton2.Text = "MM Map"
        Me.RadioButton2.UseVisualStyleBackColor = True
        '
        'RadioButton1
        '
        Me.RadioButton1.AutoSize = True
        Me.RadioButton1.Location = New System.Drawing.Point(22, 29)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(70, 17)
        Me.RadioButton1.TabIndex = 8
        Me.RadioButton1.Text = "MS Word"
        Me.RadioButton1.UseVisualStyleBackColor = True
        '
        'frmProjectControl
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ClientSize = New System.Drawing.Size(324, 403)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.txtProjectNumber)
        Me.Controls.Add(Me.txtProjectName)
        Me.Controls.Add(Me.txtAuthor)
        Me.Controls.Add(Me.creationDate)
        Me.Controls.Add(Me.txtOverview)
        Me.Controls.Add(Me.btnBrowse)
        Me.Controls.Add(Me.txtSaveLocation)
        Me.Controls.Add(Me.btnCreateProject)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lblAuthorName)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.Location = New System.Drawing.Point(13, 456)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmProjectControl"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Neues Projekt erzeugen"
        Me.TopMost = True
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    ''' <summary>
    ''' The getter builds a path from three shared values, but the setter stores only the folder
    ''' part, so two of them must be assigned elsewhere.
    ''' </summary>
    Public Property saveLocation() As String
        Get
            ' The parts are joined without separators. For example, "C:\P\" + "12" + "Alpha" gives
            ' "C:\P\12Alpha".
            Return prjSave + prjRef + prjName
        End Get
        Set(ByVal Value As String)
            ' prjSave is shared, so this assignment changes the value that every instance's
            ' saveLocation returns.
            prjSave = Value
        End Set
    End Property

    'TextZeichentest (alphanummerisch)
    Private Sub txtProjectNumber_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtProjectNumber.TextChanged
        ' Only ASCII letters, digits, space and underscore pass, so umlauts such as "ä" are
        ' stripped. The default text "Erforderlich" passes because it is all letters.
        Dim regex As New System.Text.RegularExpressions.Regex("^[a-zA-Z0-9 _]+$")
        ' For example, typing "Ab-1" fails the pattern and is cleaned to "Ab1". The nested
        ' TextChanged call then sets the caption to "Projekt - Ab1".
        If regex.IsMatch(txtProjectNumber.Text) Then
            ' The caption follows whichever of the two boxes changed last.
            Me.Text = "Projekt - " & txtProjectNumber.Text
        Else
            ' An empty box fails the pattern, which needs at least one character, but this guard
            ' stops any trimming or message.
            If (txtProjectNumber.Text.Length > 0) Then
                ' Removes every character outside the allowed set, wherever it was entered.
                ' Setting Text raises TextChanged again, and the check repeats on the
                ' cleaned text.
                txtProjectNumber.Text = System.Text.RegularExpressions.Regex.Replace(txtProjectNumber.Text, "[^a-zA-Z0-9 _]", "")
                ' The message appears only after the nested TextChanged call has already handled
                ' the cleaned text.
                MsgBox("Unzulässiges Zeichen.", , "DALVETO Fehler")
            End If
        End If
    End Sub

    'Zweites Textfeld Alphanummerisch
    Private Sub txtProjectName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtProjectName.TextChanged
        ' This handler keeps the same rules as the project number handler, applied to the name
        ' box.
        Dim regex As New System.Text.RegularExpressions.Regex("^[a-zA-Z0-9 _]+$")
        If regex.IsMatch(txtProjectName.Text) Then
            Me.Text = "Projekt - " & txtProjectName.Text
        Else
            If (txtProjectName.Text.Length > 0) Then
                txtProjectName.Text = System.Text.RegularExpressions.Regex.Replace(txtProjectName.Text, "[^a-zA-Z0-9 _]", "")
                MsgBox("Unzulässiges Zeichen.", , "DALVETO Fehler")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns 1 if the user keeps the existing folder, 2 if they agree to replace it, and 3 if no
    ''' folder is named "number - name". If listing the subfolders throws, ow keeps its default of
    ''' 0.
    ''' </summary>
    Private Function overwriteFile(ByVal folderPath As String) As Integer
        Dim ow, Res As Integer
        Dim diOver As DirectoryInfo
        ' The folder name has the form "number - name", for example "12 - Alpha".
        Dim folderName As String = txtProjectNumber.Text & " - " & txtProjectName.Text

        ' A missing or unreadable folder makes GetDirectories throw, which the Catch block below
        ' handles.
        Dim dir As New DirectoryInfo(folderPath & "\")

        Try
            For Each diOver In dir.GetDirectories()
                ' Only the first matching subfolder triggers the prompt, since both answers return
                ' at once.
                If diOver.Name = folderName Then
                    ' MsgBox returns a MsgBoxResult, and it is stored as an Integer so it can be
                    ' compared with the Yes and No values.
                    Res = MsgBox("" & folderName & " bereits vorhanden. " & Chr(13) & Chr(10) & _
                    "Wollen Sie es ersetzen?", MsgBoxStyle.YesNo, "Projekt bereits vorhanden")
                    If Res = MsgBoxResult.No Then ow = 1 : Return ow
                    If Res = MsgBoxResult.Yes Then ow = 2 : Return ow
                End If
            Next
            ' This line is reached only when the loop finishes without finding a subfolder with a
            ' matching name.
            ow = 3
        Catch e As Exception
            ' The message shows the full exception text, including its stack trace.
            MsgBox("Die Ordner können nicht aufgeführt sein " & folderName & ":" & e.ToString())
        End Try

        Return ow
    End Function


End Class
End Namespace
