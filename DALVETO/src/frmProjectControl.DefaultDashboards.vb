' Builds the project's default MindManager maps in a fixed sequence, raising a shared progress
' dialog from 22 to 40 between steps. Create_Default_Dashboards is the driver; once all builders
' return it clears the class-level Doc, TemplateDoc and SourceDoc references and hides the pane.
' Create_Management_Dashboard opens the management map from the project folder into the shared Doc
' field, restyles its central topic, then calls the topic builders in order. Those builders run
' between Open and Save, while Doc holds the open map.
Imports Mindjet.MindManager.Interop
Namespace DALVETO
Partial Public Class frmProjectControl
    Inherits System.Windows.Forms.Form

    Private Sub Create_Default_Dashboards()
        'Fortschritrsanzeiger = 22
        progBar1.Text = "Erzeugen von Management Schablone"
        progBar1.ProgressBar1.Value = 22
        Create_Management_Dashboard()
        'Fortschritrsanzeiger = 31
        progBar1.Text = "Erzeugen von Dokumentation Schablone"
        progBar1.ProgressBar1.Value = 31
        Create_Documentation_Dashboard()
        progBar1.Text = "Erzeugen von Organisationsstruktur Schablone"
        progBar1.ProgressBar1.Value = 36
        Create_Organisation_Dashboard()
        progBar1.Text = "Erzeugen von Ausführung Schablone"
        progBar1.ProgressBar1.Value = 37
        Create_Execution_Dashboard()
        progBar1.Text = "Erzeugen von Kommunikation Schablone"
        progBar1.ProgressBar1.Value = 38
        Create_Communication_Dashboard()
        progBar1.Text = "Erzeugen von Projekttagebuch"
        progBar1.ProgressBar1.Value = 39
        CreateDailyLog()
        'Fortschritrsanzeiger = 40
        progBar1.Text = "Beendet"
        progBar1.ProgressBar1.Value = 40
        progBar1.Hide()

        ' Cleared only after every builder has finished, so any later code must open a document
        ' again before using these fields.
        Doc = Nothing
        TemplateDoc = Nothing
        SourceDoc = Nothing

        ' Hides both the pane's tab and the pane itself.
        Connect.OGCPane.TabVisible = False
        Connect.OGCPane.Visible = False
    End Sub
    Private Sub Create_Management_Dashboard()

        ' With prjRef "R" and prjName "N", this opens prjSave & "\R - N\R - N - Projekt Management
        ' Schablone.mmap", so the project subfolder and file must already exist.
        Doc = Connect.applicationObject.Documents(False).Open(prjSave & "\" & prjRef & " - " & prjName & "\" & prjRef & " - " & prjName & " - Projekt Management Schablone.mmap", "", False)

        bT.run(Doc, prjName, prjRef, txtAuthor.Text, prjDate)

        Topic = Doc.CentralTopic
        Connect.addControlStripCentral(Topic)
        ' An alpha of 126 out of 255 makes the light yellow fill partly transparent.
        Topic.FillColor.SetARGB(126, 255, 255, 153)
        Topic.Text = "Management Schablone"
        ' Deleting first means prjOver replaces any existing notes rather than being appended;
        ' Commit stores the inserted text on the topic.
        Topic.Notes.Delete()
        Topic.Notes.Insert(prjOver)
        Topic.Notes.Commit()

        ' These builders must run while Doc is still open, before Save below.
        Create_SU_Topics()
        'Fortschritrsanzeiger = 23
        progBar1.Text = "Erzeugen von Themenfelder der Projektvorbereitung"
        progBar1.ProgressBar1.Value = 23
        Create_IP_Topics()
        'Fortschritrsanzeiger = 24
        progBar1.Text = "Erzeugen von Themenfelder der Projektinitiierung"
        progBar1.ProgressBar1.Value = 24
        Create_DP_Topics()
        'Fortschritrsanzeiger = 25
        progBar1.Text = "Erzeugen von Leitung eines Projekts Themen"
        progBar1.ProgressBar1.Value = 25
        Create_PL_Topics()
        'Fortschritrsanzeiger = 26
        progBar1.Text = "Erzeugen von Themenfelder der Planung"
        progBar1.ProgressBar1.Value = 26
        Create_CS_Topics()
        'Fortschritrsanzeiger = 27
        progBar1.Text = "Erzeugen von Themenfelder der Phasensteuerung"
        progBar1.ProgressBar1.Value = 27
        Create_SB_Topics()
        'Fortschritrsanzeiger = 28
        progBar1.Text = "Erzeugen von Managen der Phase Grenze Themen"
        progBar1.ProgressBar1.Value = 28
        Create_MP_Topics()
        'Fortschritrsanzeiger = 29
        progBar1.Text = "Erzeugen von Managen der Produkt Übergabe Themen"
        progBar1.ProgressBar1.Value = 29
        Create_PC_Topics()
        'Fortschritrsanzeiger = 30
        progBar1.Text = "Erzeugen von Managen der Produkt Übergabe Themen"
        progBar1.ProgressBar1.Value = 30

        ' Saved before Close so the added topics persist; the references are released afterwards.
        Doc.Save()
        Doc.Close()
        Topic = Nothing
        Doc = Nothing
    End Sub
End Class
End Namespace
