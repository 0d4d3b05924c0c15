Imports Mindjet.MindManager.Interop

Namespace DALVETO.Mm6VisualProjectMapsPMI

''' <summary>
''' Builds the "Erzeugen" group of seven creation commands on the DALVETO Management tab and forwards
''' each button click to a shared member of Connect.
''' </summary>
Class ribbonGroupCreate
  Implements IDisposable

#Region "Private Member Variables"
  ''' <summary>
  ''' Holds the same Application object the caller passed in, not a copy, and Dispose releases it.
  ''' </summary>
  Private m_app As Application
  ''' <summary>
  ''' Each field name is also the name passed to Commands.Add and the prefix of its _UpdateState and
  ''' _Click handlers below. Rename all of them together.
  ''' </summary>
  Private WithEvents prjMemberCom As Command
  Private WithEvents prjPbsCom As Command
  Private WithEvents prjProdDescCom As Command
  Private WithEvents prjStageCom As Command
  Private WithEvents prjStagePlanCom As Command
  Private WithEvents prjTaskCom As Command
  Private WithEvents prjWorkPackCom As Command
  ''' <summary>
  ''' Field initializers run before the body of New, so AppPath is already set when the icon paths
  ''' are built. The folder from path() ends in a backslash.
  ''' </summary>
  Private AppPath As String = Connect.path()
  ' Flag to record the project has been loaded
  Public Shared projectLoaded As Boolean
#End Region

#Region "ribbonGroupCreate"
  Public Sub New(ByVal app As Application)
    Try

      ' Set connection variables
      m_app = app

      Dim ribbon As ribbonTab
      Dim grp As RibbonGroup

      ' This tab caption and urn match the ones in ribbonGroupFile, so both groups ask for the
      ' same tab. Keep the two strings identical in both classes.
      ribbon = Ribbons.CreateRibbon(m_app, "DALVETO Management", "urn:mindjet.mindmanager.ribbon.7.DALVETOManagement")
      ' This group urn ends in .Create, which keeps it apart from the .FileCommands group urn in
      ' ribbonGroupFile.
      grp = Ribbons.CreateGroupTab(ribbon, "Erzeugen", "urn:mindjet.mindmanager.ribbon.7.DALVETOManagement.Create")

      ' Create Project Member Command
      ' --------------------------------------
      Me.prjMemberCom = m_app.Commands.Add("DALVETO.Connect", "prjMemberCom") ' Script ID + Function Name 
      ' Unused (and required) attributes, but don't leave blank
      ' --------------------------------------------------	
      Me.prjMemberCom.LargeImagePath = AppPath + "\menu icons\Resource2.ico"
      Me.prjMemberCom.BasicCommand = True
      ' The text before vbLf and the text after it form two separate parts of the tooltip.
      Me.prjMemberCom.ToolTip = "Erzeugen Sie ein neue  Team-Mitglied" + vbLf + "Erzeugen Team-Mitglied"
      Me.prjMemberCom.Caption = "Projektmitglied"

      ' Add button to the group
      ' -----------------------------
      grp.GroupControls.AddButton(prjMemberCom, 0)


      ' Create Project PBS Command
      ' --------------------------------------
      Me.prjPbsCom = m_app.Commands.Add("DALVETO.Connect", "prjPbsCom") ' Script ID + Function Name 
      ' Unused (and required) attributes, but don't leave blank
      ' ----------------------------------------------------
      Me.prjPbsCom.ImagePath = AppPath + "\menu icons\PBS.ico"
      Me.prjPbsCom.BasicCommand = True

      Me.prjPbsCom.ToolTip = "Erzeugen Sie einen Produktstrukturplan(PSP)" + vbLf + "Erzeugen  PSP"
      Me.prjPbsCom.Caption = "P.S.P."

      ' Add button to the group
      ' -----------------------------
      grp.GroupControls.AddButton(prjPbsCom, 0)


      ' Create Product Description Command
      ' --------------------------------------
      Me.prjProdDescCom = m_app.Commands.Add("DALVETO.Connect", "prjProdDescCom") ' Script ID + Function Name 
      ' Unused (and required) attributes, but don't leave blank
      ' --------------------------------------------------
      Me.prjProdDescCom.ImagePath = AppPath + "\menu icons\ProdDesc.ico"
      Me.prjProdDescCom.BasicCommand = True
      Me.prjProdDescCom.ToolTip = "Erzeugen Sie eine neue Produktbeschreibung" + vbLf + "Erzeugen Produkt-Beschreibung"
      Me.prjProdDescCom.Caption = "Prod. Besch." ' Button text

      ' Add button to the group 
      ' -----------------------------
      grp.GroupControls.AddButton(prjProdDescCom, 0)


      ' Create Project Stage Command
      ' --------------------------------------
      Me.prjStageCom = m_app.Commands.Add("DALVETO.Connect", "prjStageCom") ' Script ID + Function Name 
      ' Unused (and required) attributes, but don't leave blank
      ' --------------------------------------
      Me.prjStageCom.ImagePath = AppPath + "\menu icons\Stage.ico"
      Me.prjStageCom.BasicCommand = True
      Me.prjStageCom.ToolTip = "Erzeugen Sie ein neue Projekt Phasen" + vbLf + "Erzeugen Phasen"
      Me.prjStageCom.Caption = "Phasen"

      ' Add button to the group
      ' ----------------------------- 
      grp.GroupControls.AddButton(prjStageCom, 0)


      ' Create Project Stage Plan Command
      ' --------------------------------------
      Me.prjStagePlanCom = m_app.Commands.Add("DALVETO.Connect", "prjStagePlanCom") ' Script ID + Function Name 
      ' Unused (and required) attributes, but don't leave blank
      ' --------------------------------------
      Me.prjStagePlanCom.ImagePath = AppPath + "\menu icons\StagePlan.ico"
      Me.prjStagePlanCom.BasicCommand = True
      Me.prjStagePlanCom.ToolTip = "Erzeugen Sie einen Phasenplan für eine bestehende Projektphase" + vbLf + "Erzeugen Phasenplan"
      Me.prjStagePlanCom.Caption = "Phasenplan"

      ' Add button to the group
      ' ----------------------------- 
      grp.GroupControls.AddButton(prjStagePlanCom, 0)


      ' Create Project Task Command
      ' --------------------------------------
      Me.prjTaskCom = m_app.Commands.Add("DALVETO.Connect", "prjTaskCom") ' Script ID + Function Name 
      ' Unused (and required) attributes, but don't leave blank
      ' --------------------------------------
      Me.prjTaskCom.ImagePath = AppPath + "\menu icons\task.ico"
      Me.prjTaskCom.BasicCommand = True
      Me.prjTaskCom.ToolTip = "Erzeugen Sie eine neue Aufgabe für eine bestehende Projektphase" + vbLf + "Erzeugen Aufgabe"
      Me.prjTaskCom.Caption = "Aufgabe"

      ' Add button to the group
      ' ----------------------------- 
      grp.GroupControls.AddButton(prjTaskCom, 0)


      ' Create Project WorkPackage Command
      ' --------------------------------------
      Me.prjWorkPackCom = m_app.Commands.Add("DALVETO.Connect", "prjWorkPackCom") ' Script ID + Function Name 
      ' Unused (and required) attributes, but don't leave blank
      ' --------------------------------------
      Me.prjWorkPackCom.ImagePath = AppPath + "\menu icons\WorkPackage.ico"
      Me.prjWorkPackCom.BasicCommand = True
      Me.prjWorkPackCom.ToolTip = "Erzeugen Sie ein neues Arbeitspaket für eine bestehende Projektaufgabe" + vbLf + "Erzeugen Arbeitspaket"
      Me.prjWorkPackCom.Caption = "Arbeitspaket"

      ' Add button to the group
      ' ----------------------------- 
      grp.GroupControls.AddButton(prjWorkPackCom, 0)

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

#Region "prjMemberCom State"
  ''' <summary>
  ''' Each state query reports the command as enabled and unchecked, whatever map is active. The
  ''' same pattern repeats for the other six commands.
  ''' </summary>
  Public Sub prjMemberCom_UpdateState(ByRef pEnabled As Boolean, ByRef pChecked As Boolean) Handles prjMemberCom.UpdateState
    Try
      pChecked = False
      pEnabled = True
    Catch ex As Exception
      HandleError(ex)
    End Try
  End Sub
#End Region


#Region "prjPbsCom State"
  Public Sub prjPbsCom_UpdateState(ByRef pEnabled As Boolean, ByRef pChecked As Boolean) Handles prjPbsCom.UpdateState
    Try
      pChecked = False
      pEnabled = True
    Catch ex As Exception
      HandleError(ex)
    End Try
  End Sub
#End Region


#Region "prjProdDescCom State"
  Public Sub prjProdDescCom_UpdateState(ByRef pEnabled As Boolean, ByRef pChecked As Boolean) Handles prjProdDescCom.UpdateState
    Try
      pChecked = False
      pEnabled = True
    Catch ex As Exception
      HandleError(ex)
    End Try
  End Sub
#End Region


#Region "prjStageCom State"
  Public Sub prjStageCom_UpdateState(ByRef pEnabled As Boolean, ByRef pChecked As Boolean) Handles prjStageCom.UpdateState
    Try
      pChecked = False
      pEnabled = True
    Catch ex As Exception
      HandleError(ex)
    End Try
  End Sub
#End Region


#Region "prjStagePlanCom State"
  Public Sub prjStagePlanCom_UpdateState(ByRef pEnabled As Boolean, ByRef pChecked As Boolean) Handles prjStagePlanCom.UpdateState
    Try
      pChecked = False
      pEnabled = True
    Catch ex As Exception
      HandleError(ex)
    End Try
  End Sub
#End Region


#Region "prjTaskCom State"
  Public Sub prjTaskCom_UpdateState(ByRef pEnabled As Boolean, ByRef pChecked As Boolean) Handles prjTaskCom.UpdateState
    Try
      pChecked = False
      pEnabled = True
    Catch ex As Exception
      HandleError(ex)
    End Try
  End Sub
#End Region


#Region "prjWorkPackCom State"
  Public Sub prjWorkPackCom_UpdateState(ByRef pEnabled As Boolean, ByRef pChecked As Boolean) Handles prjWorkPackCom.UpdateState
    Try
      pChecked = False
      pEnabled = True
    Catch ex As Exception
      HandleError(ex)
    End Try
  End Sub
#End Region


#Region "prjMemberCom Click"
  ''' <summary>
  ''' There is no Try here, so an exception from Connect propagates to whoever raised the click.
  ''' </summary>
  Public Sub prjMemberCom_Click() Handles prjMemberCom.Execute
    Connect.addProjectMemberActionCommand_Click()
  End Sub
#End Region


#Region "prjPbsCom Click"
  Public Sub prjPbsCom_Click() Handles prjPbsCom.Execute
    Connect.createPBSActionCommand_Click()
  End Sub
#End Region

  
#Region "prjProdDescCom Click"
  Public Sub prjProdDescCom_Click() Handles prjProdDescCom.Execute
    Connect.createProductDescriptionActionCommand_Click()
  End Sub
#End Region


#Region "prjStageCom Click"
  Public Sub prjStageCom_Click() Handles prjStageCom.Execute
    Connect.createStageActionCommand_Click()
  End Sub
#End Region


#Region "prjStagePlanCom Click"
  Public Sub prjStagePlanCom_Click() Handles prjStagePlanCom.Execute
    Connect.createStagePlanActionCommand_Click()
  End Sub
#End Region


#Region "prjTaskCom Click"
  Public Sub prjTaskCom_Click() Handles prjTaskCom.Execute
    Connect.createTaskActionCommand_Click()
  End Sub
#End Region


#Region "prjWorkPackCom Click"
  Public Sub prjWorkPackCom_Click() Handles prjWorkPackCom.Execute
    Connect.createWorkPackageActionCommand_Click()
  End Sub
#End Region

#Region "Dispose"
  ''' <summary>
  ''' Releases each command wrapper first and the application last, because the commands were
  ''' obtained through m_app.Commands. After this call none of these fields may be used again.
  ''' </summary>
  Public Sub Dispose() Implements IDisposable.Dispose
    Marshal.ReleaseComObject(Me.prjMemberCom)
    Marshal.ReleaseComObject(Me.prjPbsCom)
    Marshal.ReleaseComObject(Me.prjProdDescCom)
    Marshal.ReleaseComObject(Me.prjStageCom)
    Marshal.ReleaseComObject(Me.prjStagePlanCom)
    Marshal.ReleaseComObject(Me.prjTaskCom)
    Marshal.ReleaseComObject(Me.prjWorkPackCom)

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
