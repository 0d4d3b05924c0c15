Imports System.Windows.Forms
Imports DALVETO
Imports Microsoft.Win32
Imports Mindjet.MindManager.Interop
Imports Control = System.Windows.Forms.Control
Imports MindManagerHost
Imports Xunit

''' <summary>The add-in loads in the stand-in host, inside the trial only, and unloads.</summary>
Public Class AddinLoadTests

    <Fact>
    Public Sub InsideTrial_RegistersRibbonCommandsStripsAndTaskPane()
        Ui.Run(Sub()
                   ' Using disposes the dialog answerer when the test ends, even after a failed
                   ' assertion.
                   Using dialogs As New DialogAnswerer()
                       Dim host As AddinHost = AddinFixture.Connect(dialogs)
                       Try
                           Dim app As Mindjet.MindManager.Interop.Application = host.App
                           Dim tabs As List(Of RibbonTab) = app.Ribbon.Tabs.Cast(Of RibbonTab)().ToList()
                           ' Assert.Equal compares the sequences element by element, so exactly
                           ' one tab with this caption must exist.
                           Assert.Equal({"DALVETO Management"}, tabs.Select(Function(t) t.Caption))
                           Dim groups As List(Of RibbonGroup) = tabs(0).Groups.Cast(Of RibbonGroup)().ToList()
                           ' The group captions are checked in order as well as by value.
                           Assert.Equal({"Berichtt", "Projekt", "Erzeugen", "Freigeben", "Datensatz"}, groups.Select(Function(g) g.Caption))
                           ' The per-group control counts add up to 33.
                           Assert.Equal({7, 8, 7, 5, 6}, groups.Select(Function(g) g.GroupControls.Count))
                           ' 33 ribbon commands, 6 project commands, 7 strip commands and the stage command.
                           Assert.Equal(47, app.Commands.Count)
                           Dim strips As List(Of ControlStripType) = app.ControlStripTypeRegistry.Cast(Of ControlStripType)().ToList()
                           ' Every one of the eight strip types must have a command attached.
                           Assert.Equal(8, strips.Count)
                           Assert.All(strips, Sub(s) Assert.NotNull(s.Command))
                           ' Single throws unless exactly one task pane is registered.
                           Dim pane As TaskPane = app.TaskPanes.Cast(Of TaskPane)().Single()
                           Assert.False(pane.Visible)
                           ' Control.FromHandle returns Nothing for a handle that does not belong
                           ' to a WinForms control, so this assertion checks that the pane's
                           ' window is a Form.
                           Assert.IsAssignableFrom(Of Form)(Control.FromHandle(New IntPtr(pane.Hwnd)))
                       Finally
                           ' The Finally block disconnects the host even when an assertion above
                           ' fails, so no registrations remain for the next test.
                           host.Disconnect()
                       End Try
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub AfterTrial_WithoutLicence_RegistersNothing()
        Ui.Run(Sub()
                   ' An install 22 days back: the 21-day trial is over.
                   Registry.CurrentUser.CreateSubKey("Software\Talrira8").SetValue("jetCheck", Date.Now.AddDays(-22))
                   Try
                       ' The answerer calls this handler for each form it sees. On the expiry form
                       ' it clicks Button2 before the licence code step runs.
                       Dim answer As Action(Of Form) =
                           Sub(f As Form)
                               If TypeOf f Is frmExpire Then DialogAnswerer.Click(f, "Button2")
                               AddinProjectTests.EnterLicenceCode(f)
                           End Sub
                       Using dialogs As New DialogAnswerer(answer)
                           Dim host As AddinHost = AddinFixture.Connect(dialogs)
                           Assert.True(dialogs.Saw("frmExpire"))
                           AddinFixture.AssertOpened("http://www.vendor-shop.example/visual_project_maps_purchase.html")
                           ' After the trial has expired, the expiry dialog replaces the trial
                           ' counter.
                           Assert.False(dialogs.Saw("frmTrialCount"))
                           Assert.Equal(0, host.App.Ribbon.Tabs.Count)
                           Assert.Equal(0, host.App.Commands.Count)
                           Assert.Equal(0, host.App.ControlStripTypeRegistry.Count)
                           Assert.Equal(0, host.App.TaskPanes.Count)
                           ' With no licence, the shared application reference stays unset.
                           Assert.Null(Connect.applicationObject)
                           host.Disconnect()
                       End Using
                   Finally
                       ' The registry key is deleted even on failure, so later tests do not see
                       ' the expired install date.
                       Registry.CurrentUser.DeleteSubKeyTree("Software\Talrira8")
                   End Try
               End Sub)
    End Sub

    <Fact>
    Public Sub OnDisconnection_UnregistersControlStripsAndReleasesHost()
        Ui.Run(Sub()
                   Using dialogs As New DialogAnswerer()
                       Dim host As AddinHost = AddinFixture.Connect(dialogs)
                       Dim pane As TaskPane = host.App.TaskPanes.Cast(Of TaskPane)().Single()
                       ' The pane's form is captured before Disconnect so that its state can still
                       ' be checked afterwards.
                       Dim paneForm As Control = Control.FromHandle(New IntPtr(pane.Hwnd))
                       host.Disconnect()
                       Assert.Equal(0, host.App.ControlStripTypeRegistry.Count)
                       ' Disconnecting must dispose the pane's form as well as unregister the
                       ' control strips.
                       Assert.True(paneForm.IsDisposed)
                       Assert.Null(Connect.applicationObject)
                   End Using
               End Sub)
    End Sub

End Class
