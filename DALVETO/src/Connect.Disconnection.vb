Option Strict Off
Option Explicit On

Imports Mindjet.MindManager.Interop
Imports Extensibility
Imports System.Runtime.InteropServices
Imports System.Xml.XPath
Imports AxSHDocVw

Namespace DALVETO
Partial Public Class Connect
	Implements Extensibility.IDTExtensibility2
    
    'tabs and their groups
    'Variables for ribbonFunctions class

    'top level variables (framework)

    'other forms


    ' Declare a public object variable for your application. 

	'// Declare ControlStripType objects
	' The other strip types are declared with the control-strip fields in Connect.vb.
	Public Shared ogcHelp As ControlStripType

	'ogc pane

    'ribbon commands


#Region "/* --- DISCONNECTION --- */"
    ' OnDisconnection - called when we are disconnected from the host.
    ' The most common reason for this method to be invoked is that the user 
    ' has unchecked the add-in in the Add-In manager. 
    Public Sub OnDisconnection(ByVal RemoveMode As Extensibility.ext_DisconnectMode, ByRef custom As System.Array) Implements Extensibility.IDTExtensibility2.OnDisconnection
        ' When flag is True the whole teardown is skipped, so forms, strip types, commands and
        ' ribbon groups all stay alive.
        If flag = True Then
            Exit Sub
        End If

        'remove forms

        myPane.Dispose()
        ' These Shared forms are disposed without a null check; one that was never created throws
        ' here and every later step is skipped.
        newProjectForm.Dispose()
        taskForm.Dispose()
        teamMemberForm.Dispose()
        commPane.Dispose()

        ' Every step that goes through applicationObject has to run before it is set to Nothing
        ' near the end of this method.
        applicationObject.ControlStripTypeRegistry.UnRegisterControlStripType("centralTopic")
		applicationObject.ControlStripTypeRegistry.UnRegisterControlStripType("c:\")
		applicationObject.ControlStripTypeRegistry.UnRegisterControlStripType("jobDescription")
		applicationObject.ControlStripTypeRegistry.UnRegisterControlStripType("task")
		applicationObject.ControlStripTypeRegistry.UnRegisterControlStripType("teamMember")
		applicationObject.ControlStripTypeRegistry.UnRegisterControlStripType("addcomtopic")
		applicationObject.ControlStripTypeRegistry.UnRegisterControlStripType("compane")
        applicationObject.ControlStripTypeRegistry.UnRegisterControlStripType("addStage")

        ' Marshal (DALVETO.Marshal) passes over Nothing and objects that are not COM objects.
        Marshal.ReleaseComObject(centralCS)
        Marshal.ReleaseComObject(csJobDescription)
        Marshal.ReleaseComObject(csTask)
        Marshal.ReleaseComObject(csTeamMember)
        Marshal.ReleaseComObject(csAddComTopic)
        Marshal.ReleaseComObject(csComPane)
        Marshal.ReleaseComObject(csAddStage)

        'release ribbon com objects
        Marshal.ReleaseComObject(dashNavCommand) '0
        ' The trailing numbers are kept in step with the releases below; archive comes before
        ' close here, unlike the field order.
        Marshal.ReleaseComObject(ogcHelpCommand) '1
        Marshal.ReleaseComObject(csJobDescriptionCommand) '2
        Marshal.ReleaseComObject(csTaskCommand) '3
        Marshal.ReleaseComObject(csTeamMemberCommand) '4
        Marshal.ReleaseComObject(csAddComTopicCommand) '5
        Marshal.ReleaseComObject(csComPaneCommand) '6
        Marshal.ReleaseComObject(openProjectCommand) '7
        Marshal.ReleaseComObject(newProjectCommand) '8
        Marshal.ReleaseComObject(importProjectCommand) '9
        Marshal.ReleaseComObject(deleteProjectCommand) '10
        Marshal.ReleaseComObject(archiveProjectCommand) '11
        Marshal.ReleaseComObject(closeProjectCommand) '12

        ' ogcHelp is released apart from the other strip types, after the commands.
        Marshal.ReleaseComObject(ogcHelp)
        ' The pane is released here and its Shared field is cleared only later, so nothing may
        ' touch OGCPane in between.
        Marshal.ReleaseComObject(OGCPane)

        'delete the doc_open and close events
        removeProjectActions()

        'Dispose the ribbon classes
        rGfile.Dispose()
        rGauth.Dispose()
        rGCreate.Dispose()
        rGReport.Dispose()
        rGRecord.Dispose()



        'nullify all objects
        OGCPane = Nothing
        ' applicationObject is Shared, so clearing it affects every Connect instance, not just
        ' this one.
        applicationObject = Nothing
        addInInstance = Nothing


        'garbage collection
        GC.Collect()
    End Sub
#End Region

End Class
End Namespace
