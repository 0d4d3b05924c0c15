Imports System.IO
Imports Mindjet.MindManager
Imports Mindjet.MindManager.Interop

Namespace DALVETO
Partial Public Class frmProjectControl
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer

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
    Friend WithEvents z As System.Windows.Forms.TextBox
    Friend WithEvents y As System.Windows.Forms.TextBox
    Friend WithEvents x As System.Windows.Forms.TextBox
    Friend WithEvents f As System.Windows.Forms.Button
    Friend WithEvents g As System.Windows.Forms.TextBox
    Friend WithEvents h As System.Windows.Forms.Button
    Friend WithEvents i As System.Windows.Forms.TextBox
    Friend WithEvents j As System.Windows.Forms.DateTimePicker
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents FolderBrowserDialog2 As System.Windows.Forms.FolderBrowserDialog

    ' Felder 
    Public Shared prjName, prjRef, prjSave As String
    Private prjDate As Date
    Private DashboardLayout As Boolean
    Private progBar1 As frmProgress
    Private Doc As Mindjet.MindManager.Interop.Document
    Private TemplateDoc As Mindjet.MindManager.Interop.Document
    Private SourceDoc As Mindjet.MindManager.Interop.Document
    Private Topic As Mindjet.MindManager.Interop.Topic
    Private bT As New BusinessTopic.Test
    Public Shared wordFlag As Boolean
    'Constructor
    Public Sub New()
        MyBase.New()
        InitializeComponent()
        j.Value = Date.Today.ToShortDateString
    End Sub
    '  Dispose Methode

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            ' Komponenten aufräumen
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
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
        Me.z = New System.Windows.Forms.TextBox()
        Me.y = New System.Windows.Forms.TextBox()
        Me.x = New System.Windows.Forms.TextBox()
        Me.i = New System.Windows.Forms.TextBox()
        Me.j = New System.Windows.Forms.DateTimePicker()
        Me.g = New System.Windows.Forms.TextBox()
        Me.h = New System.Windows.Forms.Button()
        Me.f = New System.Windows.Forms.Button()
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
        'z
        '
        Me.z.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.z.Location = New System.Drawing.Point(129, 12)
        Me.z.Name = "z"
        Me.z.Size = New System.Drawing.Size(182, 20)
        Me.z.TabIndex = 1
        Me.z.Text = "Erforderlich"
        '
        'y
        '
        Me.y.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.y.Location = New System.Drawing.Point(129, 49)
        Me.y.Name = "y"
        Me.y.Size = New System.Drawing.Size(183, 20)
        Me.y.TabIndex = 2
        Me.y.Text = "Erforderlich"
        '
        'x
        '
        Me.x.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.x.Location = New System.Drawing.Point(129, 90)
        Me.x.Name = "x"
        Me.x.Size = New System.Drawing.Size(183, 20)
        Me.x.TabIndex = 3
        Me.x.Text = "Erforderlich"
        '
        'i
        '
        Me.i.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.i.Location = New System.Drawing.Point(12, 187)
        Me.i.Multiline = True
        Me.i.Name = "i"
        Me.i.Size = New System.Drawing.Size(299, 42)
        Me.i.TabIndex = 5
        '
        'j
        '
        Me.j.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.j.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.j.Location = New System.Drawing.Point(143, 133)
        Me.j.Name = "j"
        Me.j.Size = New System.Drawing.Size(169, 20)
        Me.j.TabIndex = 4
        Me.j.Value = New Date(2006, 10, 4, 0, 0, 0, 0)
        '
        'g
        '
        Me.g.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.g.Location = New System.Drawing.Point(12, 259)
        Me.g.Name = "g"
        Me.g.Size = New System.Drawing.Size(270, 20)
        Me.g.TabIndex = 0
        '
        'h
        '
        Me.h.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.h.Location = New System.Drawing.Point(288, 259)
        Me.h.Name = "h"
        Me.h.Size = New System.Drawing.Size(23, 23)
        Me.h.TabIndex = 6
        Me.h.Text = "..."
        '
        'f
        '
        Me.f.Location = New System.Drawing.Point(13, 365)
        Me.f.Name = "f"
        Me.f.Size = New System.Drawing.Size(212, 23)
        Me.f.TabIndex = 10
        Me.f.Text = "Projekt erstellen"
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
        Me.Controls.Add(Me.z)
        Me.Controls.Add(Me.y)
        Me.Controls.Add(Me.x)
        Me.Controls.Add(Me.j)
        Me.Controls.Add(Me.i)
        Me.Controls.Add(Me.h)
        Me.Controls.Add(Me.g)
        Me.Controls.Add(Me.f)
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

    Public Property saveLocation() As String
        Get
            ' The parts are joined without separators. For example, "C:\P\" + "12" + "Alpha" gives
            ' "C:\P\12Alpha".
            Return prjSave + prjRef + prjName
        End Get
        Set(ByVal Value As String)
            prjSave = Value
        End Set
    End Property

    'TextZeichentest (alphanummerisch)
    Private Sub a_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles z.TextChanged
        Dim regex As New System.Text.RegularExpressions.Regex("^[a-zA-Z0-9 _]+$")
        If regex.IsMatch(z.Text) Then
            ' The caption follows whichever of the two boxes changed last.
            Me.Text = "Projekt - " & z.Text
        Else
            ' An empty box fails the pattern, which needs at least one character, but this guard
            ' stops any trimming or message.
            If (z.Text.Length > 0) Then
                ' Removes every character outside the allowed set, wherever it was entered.
                ' Setting Text raises TextChanged again, and the check repeats on the
                ' cleaned text.
                z.Text = System.Text.RegularExpressions.Regex.Replace(z.Text, "[^a-zA-Z0-9 _]", "")
                MsgBox("Unzulässiges Zeichen.", , "DALVETO Fehler")
            End If
        End If
    End Sub

    'Zweites Textfeld Alphanummerisch
    Private Sub b_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles y.TextChanged
        Dim regex As New System.Text.RegularExpressions.Regex("^[a-zA-Z0-9 _]+$")
        If regex.IsMatch(y.Text) Then
            Me.Text = "Projekt - " & y.Text
        Else
            If (y.Text.Length > 0) Then
                y.Text = System.Text.RegularExpressions.Regex.Replace(y.Text, "[^a-zA-Z0-9 _]", "")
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
        Dim folderName As String = z.Text & " - " & y.Text

        Dim dir As New DirectoryInfo(folderPath & "\")

        Try
            For Each diOver In dir.GetDirectories()
                ' Only the first matching subfolder triggers the prompt, since both answers return
                ' at once.
                If diOver.Name = folderName Then
                    Res = MsgBox("" & folderName & " bereits vorhanden. " & Chr(13) & Chr(10) & _
                    "Wollen Sie es ersetzen?", MsgBoxStyle.YesNo, "Projekt bereits vorhanden")
                    If Res = MsgBoxResult.No Then ow = 1 : Return ow
                    If Res = MsgBoxResult.Yes Then ow = 2 : Return ow
                End If
            Next
            ow = 3
        Catch e As Exception
            MsgBox("Die Ordner können nicht aufgeführt sein " & folderName & ":" & e.ToString())
        End Try

        Return ow
    End Function


End Class
End Namespace
