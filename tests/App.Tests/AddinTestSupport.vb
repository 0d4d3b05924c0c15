Imports System.Collections.Concurrent
Imports System.IO
Imports System.Threading
Imports System.Windows.Forms
Imports MindManagerHost
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>Runs all add-in work on one long-lived UI thread, as the host does.</summary>
Friend Module Ui
    Private ReadOnly work As New BlockingCollection(Of Action)
    Private ReadOnly uiThread As Thread = StartThread()

    Private Function StartThread() As Thread
        Dim t As New Thread(Sub()
                                For Each a As Action In work.GetConsumingEnumerable()
                                    a()
                                Next
                            End Sub)
        t.IsBackground = True
        t.SetApartmentState(ApartmentState.STA)
        t.Start()
        Return t
    End Function

    Public Sub Run(ByVal action As Action)
        Dim err As Exception = Nothing
        Dim done As New ManualResetEventSlim
        work.Add(Sub()
                     Try
                         action()
                     Catch ex As Exception
                         err = ex
                     Finally
                         done.Set()
                     End Try
                 End Sub)
        If Not done.Wait(TimeSpan.FromSeconds(30)) Then Throw New TimeoutException("UI work did not finish: a dialog was left open")
        If err IsNot Nothing Then Throw New Exception(err.ToString(), err)
    End Sub
End Module

''' <summary>
''' Answers the modal dialogs the add-in shows while it is alive: every visible modal form is
''' handed once to the answer function, and closed with OK when that function leaves it open.
''' </summary>
Friend Class DialogAnswerer
    Implements IDisposable

    Public ReadOnly Shown As New List(Of String)
    Private ReadOnly handled As New HashSet(Of Form)
    Private ReadOnly answerWith As Action(Of Form)
    Private WithEvents timer As New System.Windows.Forms.Timer With {.Interval = 100}

    Public Sub New(Optional ByVal answer As Action(Of Form) = Nothing)
        Me.answerWith = answer
        timer.Start()
    End Sub

    Public Function Saw(ByVal formName As String) As Boolean
        Return Shown.Any(Function(s) s.StartsWith(formName & ":"))
    End Function

    Private Sub timer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles timer.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If f.Visible AndAlso f.Modal AndAlso Not handled.Contains(f) Then
                handled.Add(f)
                Shown.Add(f.GetType().Name & ": " & f.Text)
                ' Answered from the message loop, not from inside Tick: a dialog the answer opens
                ' runs its own loop, and the timer does not tick again while Tick is running.
                Dim form As Form = f
                form.BeginInvoke(New MethodInvoker(Sub() Answer(form)))
            End If
        Next
    End Sub

    Private Sub Answer(ByVal f As Form)
        If answerWith IsNot Nothing Then answerWith(f)
        If f.Visible AndAlso f.DialogResult = DialogResult.None Then f.DialogResult = DialogResult.OK
    End Sub

    ''' <summary>Clicks a named button of a form, as the user would.</summary>
    Public Shared Sub Click(ByVal f As Form, ByVal buttonName As String)
        CType(f.Controls.Find(buttonName, True)(0), Button).PerformClick()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        timer.Stop()
        timer.Dispose()
    End Sub
End Class

''' <summary>A stand-in host with the add-in's resource folder under a temporary ProgramFiles.</summary>
Friend Class AddinFixture
    Public Shared ReadOnly ProgramFiles As String = MakeProgramFiles()
    Public Shared ReadOnly Resource As String = Path.Combine(ProgramFiles, "FenviLin", "Visual Project Maps Prince 2_MM8", "Resource")
    ''' <summary>What the add-in hands to xdg-open; nothing a test opens reaches a viewer or the network.</summary>
    Public Shared ReadOnly Opened As String = RecordingOpener()

    Private Shared Function MakeProgramFiles() As String
        Dim dir As String = Path.Combine(Path.GetTempPath(), "addin-tests-" & Guid.NewGuid().ToString("N"))
        ' The add-in's data folder, as the build lays it beside the add-in. Overwriting: under
        ' MONO_IOMAP the icon folders "Menu Icons" and "menu icons" may meet (both hold task.ico).
        FileIO.FileSystem.CopyDirectory(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "FenviLin"), Path.Combine(dir, "FenviLin"), True)
        Environment.SetEnvironmentVariable("ProgramFiles", dir)
        Return dir
    End Function

    ''' <summary>Puts an xdg-open first on PATH that appends the file it is handed to a list; returns the list.</summary>
    Private Shared Function RecordingOpener() As String
        Dim dir As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "opener-" & Guid.NewGuid().ToString("N"))).FullName
        File.WriteAllText(Path.Combine(dir, "xdg-open"), "#!/bin/sh" & vbLf & "echo ""$1"" >> """ & dir & "/opened""" & vbLf)
        System.Diagnostics.Process.Start("chmod", "+x """ & dir & "/xdg-open""").WaitForExit()
        Environment.SetEnvironmentVariable("PATH", dir & ":" & Environment.GetEnvironmentVariable("PATH"))
        Return Path.Combine(dir, "opened")
    End Function

    ''' <summary>Waits (up to 5 s) for the recording opener to be handed the file.</summary>
    Public Shared Sub AssertOpened(ByVal name As String)
        For i As Integer = 1 To 100
            If File.Exists(Opened) AndAlso File.ReadAllLines(Opened).Contains(name) Then Return
            Threading.Thread.Sleep(50)
        Next
        Assert.Contains(name, If(File.Exists(Opened), File.ReadAllLines(Opened), {}))
    End Sub

    ''' <summary>Connects the add-in in a new host while dialogs answers the trial reminder.</summary>
    Public Shared Function Connect(ByVal dialogs As DialogAnswerer) As AddinHost
        Dim host As New AddinHost()
        host.Connect()
        Return host
    End Function
End Class
