' Adds a team member as a branch to the project's organisation-structure map in MindManager. The
' create handler opens the map, refuses a missing or central selection, then hangs an
' ellipse-shaped member topic under the selected topic with one capsule-shaped child per detail
' field. The topic field acts as a cursor that steps into each child and back out, and the inputs
' are cleared so the next member can be entered.
Option Explicit On 

Imports Mindjet.MindManager.Interop
Imports DALVETO.Connect
Namespace DALVETO
Partial Public Class frmTeamMember

    Private topic As Mindjet.MindManager.Interop.Topic
    Private doc As Mindjet.MindManager.Interop.Document

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub btnCreate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCreate.Click

        ' Opens the dashboard by path pattern, e.g. saveLocation "C:\Maps", reference "P1", name
        ' "Alpha" gives "C:\Maps\P1 - Alpha\P1 - Alpha - Projekt Organisationsstruktur Schablone.mmap".
        doc = applicationObject.Documents.Open(myProject.saveLocation & "\" & myProject.projectReference & " - " & myProject.projectName & "\" & myProject.projectReference & " - " & myProject.projectName & " - Projekt Organisationsstruktur Schablone.mmap")
        ' The selection is read from the active document; without a selected topic there is no
        ' parent for the new member, so nothing is added.
        If applicationObject.ActiveDocument.Selection.PrimaryTopic Is Nothing Then
            MsgBox("Bitte wählen Sie ein anderes Thema aus der Schablone, um ein Team-Mitglied hinzufügen", , "DALVETO Benachrichtigung")
            Exit Sub
        End If

        If doc.CentralTopic.IsSelected = True Then
            MsgBox("Team-Mitglied lassen sich nicht zum Zentralthema einer Schablone zuordnen" & vbCrLf & "Bitte wählen Sie ein anderes Thema aus der Schablone, um ein Team-Mitglied hinzufügen", , "DALVETO Benachrichtigung")
            Exit Sub
        End If

        topic = doc.Selection.PrimaryTopic
        ' From here the topic field holds the new member topic, named from the label text plus the
        ' entered name, and jobDescriptionCS receives it before it is styled.
        topic = topic.AddSubTopic(lblName.Text & " " & txtName.Text)
        jobDescriptionCS(topic)
        ' The first value is the alpha channel, so the fill is partly transparent.
        topic.FillColor.SetARGB(81, 246, 212, 203)
        topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeEllipse)

        topic = topic.AddSubTopic(lblPosition.Text & " " & txtPosition.Text)

        topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeCapsule)
        ' Stepping back to the member topic makes the next detail a sibling; without this, each
        ' detail would nest under the previous one.
        topic = topic.ParentTopic

        topic = topic.AddSubTopic(lblTel.Text & " " & txtTel.Text)

        topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeCapsule)
        topic = topic.ParentTopic

        topic = topic.AddSubTopic(lblMob.Text & " " & txtMob.Text)

        topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeCapsule)
        topic = topic.ParentTopic

        topic = topic.AddSubTopic(lblEmail.Text & " " & txtEmail.Text)
        ' The link is built from the raw entered text, so an empty box still yields a bare mailto
        ' link.
        topic.CreateHyperlink("mailto:" & txtEmail.Text)

        topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeCapsule)
        topic = topic.ParentTopic

        topic = topic.AddSubTopic(lblLocation.Text & " " & txtLocation.Text)

        topic.Shape.SetTypes(MmStandardTopicShape.mmStandardTopicShapeCapsule)
        topic = topic.ParentTopic
        txtName.Text = ""
        txtTel.Text = ""
        txtMob.Text = ""
        txtEmail.Text = ""
        txtPosition.Text = ""

        txtLocation.Text = ""

        topic = Nothing

    End Sub
End Class
End Namespace
