Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Base of the tests: each runs in a folder of its own as current directory, since data.txt is
''' relative. It answers the modal windows that the program opens as a user would: message boxes
''' are closed and their texts kept, other windows get the next of the steps that a test queued, and are closed after it
''' unless it closed them.
''' </summary>
Public MustInherit Class UiTest
    Implements IDisposable

    Protected ReadOnly Messages As New List(Of String)
    Protected ReadOnly Steps As New Queue(Of Action(Of Form))
    Protected ReadOnly ObsLog As New List(Of String)
    Protected ObsPort As Integer
    Private ReadOnly errors As New List(Of Exception)
    Private ReadOnly seen As New HashSet(Of Form)
    Private ReadOnly watcher As New Timer With {.Interval = 50}
    Private obs As Process

    Protected Sub New()
        Dim folder As String = Path.Combine(Path.GetTempPath(), "scheduler-test-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Directory.SetCurrentDirectory(folder)
        AddHandler Application.ThreadException, AddressOf OnError
        AddHandler watcher.Tick, AddressOf Watch
        watcher.Start()
    End Sub

    Private Sub OnError(sender As Object, e As Threading.ThreadExceptionEventArgs)
        errors.Add(e.Exception)
    End Sub

    Private Sub Watch(sender As Object, e As EventArgs)
        For Each window In Application.OpenForms.OfType(Of Form).ToList()
            If Not window.Modal OrElse Not window.Visible OrElse Not seen.Add(window) Then Continue For
            If window.GetType().Name = "MessageBoxForm" Then
                SyncLock Messages
                    Messages.Add(Field(window, "msgbox_text"))
                End SyncLock
                window.BeginInvoke(New Action(AddressOf window.Close))
            ElseIf Steps.Count > 0 Then
                Dim answer As Action(Of Form) = Steps.Dequeue()
                window.BeginInvoke(Sub()
                                       Try
                                           answer(window)
                                       Catch ex As Exception
                                           errors.Add(ex)
                                       End Try
                                       If window.DialogResult = DialogResult.None Then window.Close()
                                   End Sub)
            End If
        Next
    End Sub

    ''' <summary>A step that picks path in Mono's file or folder dialog and confirms it.</summary>
    Protected Shared Function Pick(path As String) As Action(Of Form)
        Return Sub(window)
                   Dim dialog As Object = Field(window, "owner")
                   If TypeOf dialog Is FolderBrowserDialog Then
                       dialog.SelectedPath = path
                       Field(dialog, "okButton").PerformClick()
                   Else
                       Field(dialog, "fileNameComboBox").Text = path
                       Field(dialog, "openSaveButton").PerformClick()
                   End If
               End Sub
    End Function

    Private Shared Function Field(target As Object, name As String) As Object
        Dim type As Type = target.GetType()
        Do Until type.GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic) IsNot Nothing
            type = type.BaseType
        Loop
        Return type.GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(target)
    End Function

    ''' <summary>Pumps the message loop until the condition holds; False after the time is up.</summary>
    Protected Shared Function WaitFor(condition As Func(Of Boolean), Optional seconds As Double = 10) As Boolean
        Dim until As Date = Now.AddSeconds(seconds)
        Do Until condition()
            If Now > until Then Return False
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        Return True
    End Function

    ''' <summary>A silent 8 kHz WAV file of the given length.</summary>
    Protected Shared Function Wav(name As String, seconds As Integer) As String
        Dim samples As Integer = 8000 * seconds
        Using w As New BinaryWriter(File.Create(name))
            w.Write("RIFF".ToCharArray()) : w.Write(36 + samples) : w.Write("WAVEfmt ".ToCharArray()) : w.Write(16)
            w.Write(CShort(1)) : w.Write(CShort(1)) : w.Write(8000) : w.Write(8000) : w.Write(CShort(1)) : w.Write(CShort(8))
            w.Write("data".ToCharArray()) : w.Write(samples) : w.Write(Enumerable.Repeat(CByte(128), samples).ToArray())
        End Using
        Return Path.GetFullPath(name)
    End Function

    Protected Shared Function Entry(file As String, start As Date, seconds As Double, Optional type As Integer = 1, Optional files As String() = Nothing) As lista
        Dim item As New lista With {.file = file, .starttime = start, .endtime = start.AddSeconds(seconds), .typeelement = type}
        For Each name In If(files, {})
            item.addfolderfile = name
        Next
        Return item
    End Function

    ''' <summary>Writes the entries as data.txt and starts the main window on it.</summary>
    Protected Shared Function Open(ParamArray entries As lista()) As Form1
        If entries.Length > 0 Then savedata(New ArrayList(entries))
        Dim main As New Form1
        Dim shown As Boolean
        AddHandler main.Shown, Sub() shown = True
        main.Show()
        WaitFor(Function() shown)
        Return main
    End Function

    ''' <summary>Starts the stand-in OBS on a free loopback port; it prints what it is told to do.</summary>
    Protected Sub StartObs(Optional password As String = "")
        Dim probe As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        probe.Start()
        ObsPort = CType(probe.LocalEndpoint, Net.IPEndPoint).Port
        probe.Stop()
        Dim bin As New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        Dim dll As String = Path.Combine(bin.Parent.Parent.Parent.Parent.Parent.FullName, "stubs", "ObsStandIn", "bin", bin.Parent.Name, "net10.0", "ObsStandIn.dll")
        obs = New Process With {.StartInfo = New ProcessStartInfo("dotnet", """" & dll & """ " & ObsPort & " " & password) With {.UseShellExecute = False, .RedirectStandardOutput = True}}
        AddHandler obs.OutputDataReceived, Sub(sender, e)
                                               SyncLock ObsLog
                                                   If e.Data IsNot Nothing Then ObsLog.Add(e.Data)
                                               End SyncLock
                                           End Sub
        obs.Start()
        obs.BeginOutputReadLine()
        Assert.True(WaitFor(Function() ObsLog.Count > 0))
    End Sub

    ''' <summary>Fills the OBS fields as a user does and presses Connect.</summary>
    Protected Sub Connect(main As Form1, Optional password As String = "")
        main.TextBox1.Text = "127.0.0.1"
        main.TextBox2.Text = ObsPort
        main.TextBox8.Text = password
        main.TextBox3.Text = "Scene1"
        main.TextBox4.Text = "Media1"
        main.TextBox6.Text = "Scene2"
        main.TextBox5.Text = "Media2"
        main.TextBox7.Text = "Stop"
        main.Button1.PerformClick()
    End Sub

    ''' <summary>What the stand-in OBS was told, without its first line.</summary>
    Protected Function Told() As String()
        SyncLock ObsLog
            Return ObsLog.Skip(1).ToArray()
        End SyncLock
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If obs IsNot Nothing Then
            ' The main window reports the lost connection before it closes, as it does for a user.
            obs.Kill()
            WaitFor(Function() Application.OpenForms.OfType(Of Form1).All(Function(main) main.Button1.Tag = "0"))
        End If
        For Each window In Application.OpenForms.OfType(Of Form).ToList()
            window.Close()
        Next
        watcher.Dispose()
        RemoveHandler Application.ThreadException, AddressOf OnError
        Assert.Empty(errors)
    End Sub
End Class
