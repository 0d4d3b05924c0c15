Imports System
Imports System.ComponentModel

Imports Mindjet.MindManager.Interop

Namespace DALVETO
Public Class BusinessTopic

    Public Class Test

        ''' <summary>
        ''' These are Shared, so they hold the values of the latest run or addTopic call. SetTask
        ''' reads them, which means they must be set before AssignTopic.
        ''' </summary>
        Public Shared projectName As String
        Public Shared projectReference As String
        Public Shared createdBy As String
        Public Shared createdOn As DateTime

        Public Sub run(ByVal aDoc As Document, ByVal aProjectName As String, ByVal aProjectReference As String, _
                       ByVal aCreatedBy As String, ByVal aCreatedOn As DateTime)

            Dim doc As Document
            doc = aDoc
            projectName = aProjectName
            projectReference = aProjectReference
            createdBy = aCreatedBy
            createdOn = aCreatedOn

            Try
                ' Connect, AssignTopic and Disconnect must run in this order; AssignTopic needs
                ' the registered type, and Disconnect unregisters it, so "Task" exists only for
                ' the length of this call.
                Dim startupArgs As New DemonstrateBusinessTopics
                startupArgs.Connect(Connect.applicationObject)
                startupArgs.AssignTopic(doc)
                startupArgs.Disconnect(Connect.applicationObject)
            Catch ex As Exception
                ' The error is written as a subtopic of the active document's central topic, which
                ' need not be aDoc.
                Dim s As String = "Error: " & ex.Message & vbCrLf & If(ex.InnerException IsNot Nothing, ex.InnerException.ToString, "")
                Connect.applicationObject.ActiveDocument.CentralTopic.AddSubTopic(s)
            End Try
        End Sub

        Public Sub addTopic(ByVal aDoc As Document, _
               ByVal aTopic As Topic, _
               ByVal aProjectName As String, ByVal aProjectReference As String, _
               ByVal aCreatedBy As String, ByVal aCreatedOn As DateTime)

            projectName = aProjectName
            projectReference = aProjectReference
            createdBy = aCreatedBy
            createdOn = aCreatedOn

            Try
                Dim startupArgs As New DemonstrateBusinessSubTopics(aTopic)
                startupArgs.Connect(Connect.applicationObject)
                startupArgs.AssignTopic(aDoc)
                startupArgs.Disconnect(Connect.applicationObject)
            Catch ex As Exception
                ' Unlike run, errors here go to a message box, so the map is left untouched.
                MsgBox("Error: " & ex.Message & vbCrLf & If(ex.InnerException IsNot Nothing, ex.InnerException.ToString, ""))
            End Try
        End Sub
    End Class


    Public Class DemonstrateBusinessTopics


        Public Shared TASK_URI As String = "http://Sample.com/Task"
        Public Shared m_task As BusinessType
        Public WithEvents transaction As Transaction

        'new property definitions
        Public Shared definitions As CustomPropertiesDefinition
        Private group As CustomPropertyGroupDefinition
        Private topic As Topic


        Public Sub Connect(ByVal app As Application)
            Dim btr As BusinessTypeRegistry
            btr = app.BusinessTypeRegistry

            Try
                m_task = btr.RegisterBusinessType(TASK_URI, "")
                m_task.ToolTip = "Task"

                ' add custom property definitions
                AddCustomProperties()

            Catch e As Exception
                ' Any other error is rethrown. On this message, the stale type is removed and
                ' registered again, so the property definitions are rebuilt from scratch.
                If e.Message.IndexOf("Business type already registered") > 0 Then
                    btr.UnRegisterBusinessType(TASK_URI)
                    m_task = btr.RegisterBusinessType(TASK_URI, "")
                    m_task.ToolTip = "Task"
                    AddCustomProperties()
                Else
                    Throw
                End If
            End Try
        End Sub


        Private Sub AddCustomProperties()

            ' SetTask.Execute asserts this container type on the tagged topic.
            m_task.DataContainerType = MmDataContainerType.mmDataContainerCustomProperties

            'create new property definitions
            definitions = m_task.DataContainerDefinition.CustomPropertiesDefinition

            Dim def As CustomPropertyDefinition

            ' The first argument is the key that SetTask passes to SetCustomPropertyValue, so both
            ' must match exactly. The second is the label shown to the user.
            def = definitions.CustomPropertyDefinitionCollection.AddCustomPropertyDefinition("project name", "Projektname")
            def.Basic = True

            def = definitions.CustomPropertyDefinitionCollection.AddCustomPropertyDefinition("project reference", "Projekt Referenz")
            def.Basic = True

            def = definitions.CustomPropertyDefinitionCollection.AddCustomPropertyDefinition("created by", "Erzeugt von")
            def.Basic = True

            ' "created on" holds text, because SetTask writes DateTime.ToString, whose format
            ' follows the current culture.
            def = definitions.CustomPropertyDefinitionCollection.AddCustomPropertyDefinition("created on", "Erzeugt am")
            def.Basic = True
            def.ReadOnly = False

        End Sub


        Public Sub Disconnect(ByVal app As Application)

            ' definitions is Shared and was set by AddCustomProperties.
            Marshal.ReleaseComObject(definitions)
            definitions = Nothing

            transaction = Nothing
            ' Both classes use the same TASK_URI, so this also removes a type registered by the
            ' other class.
            app.BusinessTypeRegistry.UnRegisterBusinessType(TASK_URI)
            m_task = Nothing

        End Sub


        Public Sub AssignTopic(ByVal doc As Document)

            ' The central topic is the target. Its Document supplies the transaction, whose name
            ' "DALVETO p2" is the undo label.
            topic = doc.CentralTopic

            'Create new transaction
            transaction = topic.Document.NewTransaction("DALVETO p2")
            transaction.Start()

        End Sub

        Public Sub AssignToTopic(ByRef topic As Topic)


            'Create new transaction
            transaction = topic.Document.NewTransaction("DALVETO p2")
            transaction.Start()

        End Sub


        Public Sub transaction_execute(ByVal doc As Document) Handles transaction.Execute

            ' we assume the local variable topic is set to the central topic of the document

            doc.CentralTopic.Text = "Projekt Management Schablone"
            topic = doc.CentralTopic

            Dim task As New SetTask(topic)

            task.Execute(doc)

        End Sub

        Class SetTask

            ''' <summary>
            ''' Only the GUID is kept, so the topic is looked up again in whatever document Execute
            ''' receives.
            ''' </summary>
            Private m_guid As String

            ' the topic, that is passed, has to be a resolved one, i.e. not the central topic of the newly created document
            ' but the real one from the (hidden) document template
            ' it can be in any temporary state

            Public Sub New(ByVal topic As Topic)
                m_guid = topic.Guid
            End Sub


            Public Sub Execute(ByVal doc As Document)

                ' ensure the topic can be found in the right range
                Dim real_topic As Topic = doc.Range(MmRange.mmRangeAllTopics, True).FindByGuid(m_guid)

                ' check if the resolved topic is valid
                If real_topic Is Nothing Then
                    ' If the GUID is not found, nothing is written and no error is raised.
                    Exit Sub
                End If

                ' set the business type to Task
                real_topic.BusinessTopic.BusinessTypeUri = DemonstrateBusinessTopics.TASK_URI

                ' we want to access custom properties
                Trace.Assert(real_topic.DataContainer.DataContainerType = MmDataContainerType.mmDataContainerCustomProperties)

                ' get the temporary state of the topic's properties
                real_topic.DataContainer.CustomProperties.SetCustomPropertyValue("project name", BusinessTopic.Test.projectName)
                real_topic.DataContainer.CustomProperties.SetCustomPropertyValue("project reference", BusinessTopic.Test.projectReference)
                real_topic.DataContainer.CustomProperties.SetCustomPropertyValue("created by", BusinessTopic.Test.createdBy)
                real_topic.DataContainer.CustomProperties.SetCustomPropertyValue("created on", BusinessTopic.Test.createdOn.ToString)

            End Sub

        End Class

    End Class

    Public Class DemonstrateBusinessSubTopics


        ''' <summary>
        ''' This is the same URI as in DemonstrateBusinessTopics, so the two classes register and
        ''' remove one shared type.
        ''' </summary>
        Public Shared TASK_URI As String = "http://Sample.com/Task"
        Public Shared m_task As BusinessType
        Public WithEvents transaction As Transaction

        'new property definitions
        Public Shared definitions As CustomPropertiesDefinition
        Private group As CustomPropertyGroupDefinition
        Private topic As Topic


        Public Sub New(ByVal aTopic As Topic)

            ' The topic is fixed here, so AssignTopic and transaction_execute act on this subtopic
            ' and not on the central topic.
            topic = aTopic

        End Sub


        Public Sub Connect(ByVal app As Application)
            Dim btr As BusinessTypeRegistry
            btr = app.BusinessTypeRegistry

            Try
                m_task = btr.RegisterBusinessType(TASK_URI, "")
                m_task.ToolTip = "Task"

                ' add custom property definitions
                AddCustomProperties()

            Catch e As Exception
                If e.Message.IndexOf("Business type already registered") > 0 Then
                    btr.UnRegisterBusinessType(TASK_URI)
                    m_task = btr.RegisterBusinessType(TASK_URI, "")
                    m_task.ToolTip = "Task"
                    AddCustomProperties()
                Else
                    Throw
                End If
            End Try
        End Sub


        Private Sub AddCustomProperties()

            m_task.DataContainerType = MmDataContainerType.mmDataContainerCustomProperties

            'create new property definitions
            definitions = m_task.DataContainerDefinition.CustomPropertiesDefinition

            Dim def As CustomPropertyDefinition

            def = definitions.CustomPropertyDefinitionCollection.AddCustomPropertyDefinition("project name", "Projektname")
            def.Basic = True

            def = definitions.CustomPropertyDefinitionCollection.AddCustomPropertyDefinition("project reference", "Projekt Referenz")
            def.Basic = True

            def = definitions.CustomPropertyDefinitionCollection.AddCustomPropertyDefinition("created by", "Erzeugt von")
            def.Basic = True

            def = definitions.CustomPropertyDefinitionCollection.AddCustomPropertyDefinition("created on", "Erzeugt am")
            def.Basic = True
            def.ReadOnly = False

        End Sub


        Public Sub Disconnect(ByVal app As Application)

            Marshal.ReleaseComObject(definitions)
            definitions = Nothing

            transaction = Nothing
            app.BusinessTypeRegistry.UnRegisterBusinessType(TASK_URI)
            m_task = Nothing

        End Sub


        ''' <summary>
        ''' The doc parameter is not used; the transaction comes from the stored topic's own
        ''' document.
        ''' </summary>
        Public Sub AssignTopic(ByVal doc As Document)

            'Create new transaction
            transaction = topic.Document.NewTransaction("DALVETO p2")
            transaction.Start()

        End Sub


        Public Sub transaction_execute(ByVal doc As Document) Handles transaction.Execute

            Dim task As New SetTask(topic)

            task.Execute(doc)

        End Sub

        Class SetTask

            Private m_guid As String

            ' the topic, that is passed, has to be a resolved one, i.e. not the central topic of the newly created document
            ' but the real one from the (hidden) document template
            ' it can be in any temporary state

            Public Sub New(ByVal topic As Topic)
                m_guid = topic.Guid
            End Sub


            Public Sub Execute(ByVal doc As Document)

                ' ensure the topic can be found in the right range
                Dim real_topic As Topic = doc.Range(MmRange.mmRangeAllTopics, True).FindByGuid(m_guid)

                ' check if the resolved topic is valid
                If real_topic Is Nothing Then
                    ' If the subtopic is not in doc, the call ends quietly and no values are set.
                    Exit Sub
                End If

                ' set the business type to Task
                real_topic.BusinessTopic.BusinessTypeUri = DemonstrateBusinessSubTopics.TASK_URI

                ' we want to access custom properties
                Trace.Assert(real_topic.DataContainer.DataContainerType = MmDataContainerType.mmDataContainerCustomProperties)

                ' get the temporary state of the topic's properties
                real_topic.DataContainer.CustomProperties.SetCustomPropertyValue("project name", BusinessTopic.Test.projectName)
                real_topic.DataContainer.CustomProperties.SetCustomPropertyValue("project reference", BusinessTopic.Test.projectReference)
                real_topic.DataContainer.CustomProperties.SetCustomPropertyValue("created by", BusinessTopic.Test.createdBy)
                ' The date is stored as culture-dependent text, the same as for the central topic.
                real_topic.DataContainer.CustomProperties.SetCustomPropertyValue("created on", BusinessTopic.Test.createdOn.ToString)

            End Sub

        End Class

    End Class

End Class
End Namespace
