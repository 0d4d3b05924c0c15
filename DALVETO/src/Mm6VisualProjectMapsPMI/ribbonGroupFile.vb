Imports Mindjet.MindManager.Interop

Namespace DALVETO.Mm6VisualProjectMapsPMI
''' <summary>
''' Builds the "Projekt" group of eight project-level commands on the DALVETO Management tab and
''' forwards each button click to a shared member of Connect.
''' </summary>
Class ribbonGroupFile
  Implements IDisposable

#Region "Private Member Variables"
  Private m_app As Application
  ''' <summary>
  ''' The fields are declared in a different order from the one New uses to create and add the
  ''' buttons. The button order follows New. Each field name is also its Commands.Add name and the
  ''' prefix of its handlers.
  ''' </summary>
  Private WithEvents newPrjCom As Command
  Private WithEvents openPrjCom As Command
  Private WithEvents importPrjCom As Command
  Private WithEvents deletePrjCom As Command
  Private WithEvents CreateRAGCom As Command
  Private WithEvents viewOGCCom As Command
  Private WithEvents projectPropertiesCom As Command
  Private WithEvents helpCom As Command

  ''' <summary>
  ''' The folder from path() ends in a backslash. File names appended below without a leading
  ''' separator, such as "Open Project.ico", therefore resolve directly inside the Resource folder.
  ''' </summary>
  Private AppPath As String = Connect.path()
  ' Flag to record the project has been loaded
  Public Shared projectLoaded As Boolean
#End Region

#Region "ribbonGroupFile"
  Public Sub New(ByVal app As Application)
    Try
      ' Set connection variables
      m_app = app

      Dim ribbon As ribbonTab
      Dim grp As RibbonGroup

      ' This tab caption and urn match the ones in ribbonGroupCreate, so both groups ask for the
      ' same tab. Keep the two strings identical in both classes.
      ribbon = Ribbons.CreateRibbon(m_app, "DALVETO Management", "urn:mindjet.mindmanager.ribbon.7.DALVETOManagement")
      ' This group urn ends in .FileCommands, which keeps it apart from the .Create group urn in
      ' ribbonGroupCreate.
      grp = Ribbons.CreateGroupTab(ribbon, "Projekt", "urn:mindjet.mindmanager.ribbon.7.DALVETOManagement.FileCommands")


      ' Create Open Project Command
      ' --------------------------------------
      Me.openPrjCom = m_app.Commands.Add("DALVETO.Connect", "openPrjCom") ' Script ID + Function Name 
      ' Unused (and required) attributes, but don't leave blank
      ' --------------------------------------------------
      Me.openPrjCom.LargeImagePath = AppPath + "Open Project.ico"
      ' Only openPrjCom and projectPropertiesCom in this group set LargeImagePath. The other
      ' commands set ImagePath.
      Me.openPrjCom.BasicCommand = True

      Me.openPrjCom.ToolTip = "Öffnen Sie ein bestehendes Visual Project" + vbLf + "Öffnen"
      Me.openPrjCom.Caption = "Öffnen"

      ' Add button to the group
      ' -----------------------------
      grp.GroupControls.AddButton(openPrjCom, 0)


      ' Create New Project Command
      ' --------------------------------------
      Me.newPrjCom = m_app.Commands.Add("DALVETO.Connect", "newPrjCom") ' Script ID + Function Name 
      ' Unused (and required) attributes, but don't leave blank
      ' --------------------------------------------------
      Me.newPrjCom.ImagePath = AppPath + "New Project.ico"
      Me.newPrjCom.BasicCommand = True

      Me.newPrjCom.ToolTip = "Erzeugen Sie ein neues Visuelle Projekte " + vbLf + "Erzeugen"
      Me.newPrjCom.Caption = "Erzeugen"

      ' Add button to the group
      ' -----------------------------
      grp.GroupControls.AddButton(newPrjCom, 0)


      ' Create Import Project Command
      ' --------------------------------------
      Me.importPrjCom = m_app.Commands.Add("DALVETO.Connect", "importPrjCom") ' Script ID + Function Name 
      ' Unused (and required) attributes, but don't leave blank
      ' --------------------------------------------------
      Me.importPrjCom.ImagePath = AppPath + "DALSAFEN Icon 32x32.ico"
      Me.importPrjCom.BasicCommand = True
      Me.importPrjCom.ToolTip = "Importieren Sie ein bestehendes Projekt in Ihr System oder Projektliste" + vbLf + "Importieren"
      Me.importPrjCom.Caption = "Importieren"

      ' Add button to the group
      ' -----------------------------
      grp.GroupControls.AddButton(importPrjCom, 0)


      ' Create Delete Project Command
      ' --------------------------------------
      Me.deletePrjCom = m_app.Commands.Add("DALVETO.Connect", "deletePrjCom") ' Script ID + Function Name 
      ' Unused (and required) attributes, but don't leave blank
      ' --------------------------------------------------
      Me.deletePrjCom.ImagePath = AppPath + "Delete.ico"
      Me.deletePrjCom.BasicCommand = True
      Me.deletePrjCom.ToolTip = "Löschen Sie ein vorhandenes Projekt aus Ihrem System oder Projektliste" + vbLf + "Löschen"
      Me.deletePrjCom.Caption = "Löschen"

      ' Add button to the group
      ' -----------------------------
      grp.GroupControls.AddButton(deletePrjCom, 0)


      ' Create Project Properties Command
      ' --------------------------------------
      Me.projectPropertiesCom = m_app.Commands.Add("DALVETO.Connect", "projectPropertiesCom") ' Script ID + Function Name 
      ' Unused (and required) attributes, but don't leave blank
      ' --------------------------------------------------
      Me.projectPropertiesCom.LargeImagePath = AppPath + "\menu icons\Information.ico"
      Me.projectPropertiesCom.BasicCommand = True
      Me.projectPropertiesCom.ToolTip = "Ansicht / Ändern der Projekteigenschaften" + vbLf + "Eigenschaften"
      Me.projectPropertiesCom.Caption = "Eigenschaften"

      ' Add button to the group
      ' -----------------------------
      grp.GroupControls.AddButton(projectPropertiesCom, 0)


      ' Create RAG template Command 
      ' --------------------------------------
      Me.CreateRAGCom = m_app.Commands.Add("DALVETO.Connect", "CreateRAGCom") ' Script ID + Function Name 
      ' Unused (and required) attributes, but don't leave blank
      ' --------------------------------------------------
      Me.CreateRAGCom.ImagePath = AppPath + "\menu icons\RAG.ico"
      Me.CreateRAGCom.BasicCommand = True

      Me.CreateRAGCom.ToolTip = "Erzeugen Ampel (Rot/Bernstein/Grün) Schablone" + vbLf + "Ampel"
      Me.CreateRAGCom.Caption = "Ampel"

      ' Add button to the group
      ' -----------------------------
      grp.GroupControls.AddButton(CreateRAGCom, 0)

      ' Create openPDF Command
      ' --------------------------------------
      Me.viewOGCCom = m_app.Commands.Add("DALVETO.Connect", "viewOGCCom") ' Script ID + Function Name 
      ' Unused (and required) attributes, but don't leave blank
      ' --------------------------------------------------
      Me.viewOGCCom.ImagePath = AppPath + "Prince2 Guidance.ico"
      Me.viewOGCCom.BasicCommand = True

      Me.viewOGCCom.ToolTip = "Ansicht von ‘Managing Successful Projects'" + vbLf + "MSP"
      Me.viewOGCCom.Caption = "MSP"

      ' Add button to the group
      ' -----------------------------
      grp.GroupControls.AddButton(viewOGCCom, 0)

      ' Create HelpMenu Command 
      ' --------------------------------------
      Me.helpCom = m_app.Commands.Add("DALVETO.Connect", "helpCom") ' Script ID + Function Name 
      ' Unused (and required) attributes, but don't leave blank
      ' --------------------------------------------------
      Me.helpCom.ImagePath = AppPath + "\menu icons\hlp.ico"
      Me.helpCom.BasicCommand = True

      Me.helpCom.ToolTip = "Ansicht Hilfe-Datei " + vbLf + "Hilfe"
      Me.helpCom.Caption = "Hilfe"

      ' Add button to the group
      ' -----------------------------
      grp.GroupControls.AddButton(helpCom, 0)

    Catch ex As Exception
      ' An exception stops the remaining commands from being created. It is shown to the user and
      ' swallowed, so the object still exists with the later command fields left as Nothing.
      MessageBox.Show(ex.Message & " " & ex.StackTrace)

    End Try
  End Sub

  '' Error handler
  Private Sub HandleError(ByVal ex As Exception)

    ' Only the UpdateState handlers call this. Errors in New and in the Click handlers do not
    ' reach it.
    MessageBox.Show("Error: " + ex.Message + ". Stack: " + ex.StackTrace)
  End Sub
#End Region

#Region "newPrjCom State"
  ''' <summary>
  ''' Each state query reports the command as enabled and unchecked, whatever project or map is
  ''' open. This applies to delete and properties as well.
  ''' </summary>
  Public Sub newPrjCom_UpdateState(ByRef pEnabled As Boolean, ByRef pChecked As Boolean) Handles newPrjCom.UpdateState
    Try
      pChecked = False
      pEnabled = True
    Catch ex As Exception
      HandleError(ex)
    End Try
  End Sub
#End Region


#Region "openPrjCom State"
  Public Sub openPrjCom_UpdateState(ByRef pEnabled As Boolean, ByRef pChecked As Boolean) Handles openPrjCom.UpdateState
    Try
      pChecked = False
      pEnabled = True
    Catch ex As Exception
      HandleError(ex)
    End Try
  End Sub
#End Region


#Region "importPrjCom State"
  Public Sub importPrjCom_UpdateState(ByRef pEnabled As Boolean, ByRef pChecked As Boolean) Handles importPrjCom.UpdateState
    Try
      pChecked = False
      pEnabled = True
    Catch ex As Exception
      HandleError(ex)
    End Try
  End Sub
#End Region


#Region "deletePrjCom State"
  Public Sub deletePrjCom_UpdateState(ByRef pEnabled As Boolean, ByRef pChecked As Boolean) Handles deletePrjCom.UpdateState
    Try
      pChecked = False
      pEnabled = True
    Catch ex As Exception
      HandleError(ex)
    End Try
  End Sub
#End Region


#Region "CreateRAG State"
  Public Sub CreateRAGCom_UpdateState(ByRef pEnabled As Boolean, ByRef pChecked As Boolean) Handles CreateRAGCom.UpdateState
    Try
      pChecked = False
      pEnabled = True
    Catch ex As Exception
      HandleError(ex)
    End Try
  End Sub
#End Region


#Region "viewOGCCom State"
  Public Sub viewOGCCom_UpdateState(ByRef pEnabled As Boolean, ByRef pChecked As Boolean) Handles viewOGCCom.UpdateState
    Try
      pChecked = False
      pEnabled = True
    Catch ex As Exception
      HandleError(ex)
    End Try
  End Sub
#End Region


#Region "projectPropertiesCom State"
  Public Sub projectPropertiesCom_UpdateState(ByRef pEnabled As Boolean, ByRef pChecked As Boolean) Handles projectPropertiesCom.UpdateState
    Try
      pChecked = False
      pEnabled = True
    Catch ex As Exception
      HandleError(ex)
    End Try
  End Sub
#End Region


#Region "helpCom State"
  Public Sub helpCom_UpdateState(ByRef pEnabled As Boolean, ByRef pChecked As Boolean) Handles helpCom.UpdateState
    Try
      pChecked = False
      pEnabled = True
    Catch ex As Exception
      HandleError(ex)
    End Try
  End Sub
#End Region


#Region "newPrjCom Click"
  Public Sub newPrjCom_Click() Handles newPrjCom.Execute
    ' There is no Try in these Click handlers, so an exception from Connect propagates to whoever
    ' raised the click.
    Connect.newProjectCommand_Click()
  End Sub
#End Region


#Region "openPrjCom Click"
  Public Sub openPrjCom_Click() Handles openPrjCom.Execute
    Connect.openProjectCommand_Click()
  End Sub
#End Region


#Region "importPrjCom Click"
  Public Sub importPrjCom_Click() Handles importPrjCom.Execute
    Connect.importProjectCommand_Click()
  End Sub
#End Region


#Region "deletePrjCom Click"
  Public Sub deletePrjCom_Click() Handles deletePrjCom.Execute
    Connect.deleteProjectCommand_Click()
  End Sub
#End Region


#Region "CreateRAG Click"
  Public Sub CreateRAGCom_Click() Handles CreateRAGCom.Execute
    ' The Connect member for this command is RAGCommand_Click, whose name differs from the command
    ' name.
    Connect.RAGCommand_Click()
  End Sub
#End Region


#Region "viewOGCCom Click"
  Public Sub viewOGCCom_Click() Handles viewOGCCom.Execute
    ' This button calls Connect.P2Command_Click rather than a member named after viewOGCCom.
    ' Search for that name when tracing it.
    Connect.P2Command_Click()
  End Sub
#End Region


#Region "projectPropertiesCom Click"
  Public Sub projectPropertiesCom_Click() Handles projectPropertiesCom.Execute
    Connect.propertiesCommand_Click()
  End Sub
#End Region

#Region "helpCom Click"
  Public Sub helpCom_Click() Handles helpCom.Execute
    ' The Connect member for this command is helpMenuCommand_Click.
    Connect.helpMenuCommand_Click()
  End Sub
#End Region

#Region "Dispose"
  ''' <summary>
  ''' Releases each command wrapper first and the application last, because the commands were
  ''' obtained through m_app.Commands. After this call none of these fields may be used again.
  ''' </summary>
  Public Sub Dispose() Implements IDisposable.Dispose
    Marshal.ReleaseComObject(Me.newPrjCom)
    Marshal.ReleaseComObject(Me.openPrjCom)
    Marshal.ReleaseComObject(Me.importPrjCom)
    Marshal.ReleaseComObject(Me.deletePrjCom)
    Marshal.ReleaseComObject(Me.CreateRAGCom)
    Marshal.ReleaseComObject(Me.viewOGCCom)
    Marshal.ReleaseComObject(Me.projectPropertiesCom)
    Marshal.ReleaseComObject(Me.helpCom)

    ' m_app is the reference the caller handed in, so this release also affects every other holder
    ' of that Application wrapper.
    Marshal.ReleaseComObject(m_app)
  End Sub
#End Region
  'Define path
  Public Shared Function path() As String ' Path to static file
    ' Specify the path on your computer to the supplied resources files
    Return (Environ("ProgramFiles") _
          + "\Northwind Mapping Ltd\Visual Project Maps Prince 2_MM8\Resource\")
  End Function

End Class
End Namespace
