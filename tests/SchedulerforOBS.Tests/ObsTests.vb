''' <summary>Connecting, playing and resuming: the program commands the stand-in OBS that each test starts.</summary>
Public Class ObsTests
    Inherits UiTest

    ''' <summary>The next whole second at least two seconds ahead, so that a tick falls inside it.</summary>
    Private Shared Function Soon() As Date
        ' At 12:00:07.4 the ceiling gives 8 seconds, and adding 2 gives 12:00:10; at exactly
        ' 12:00:07 it gives 12:00:09.
        Return Now.Date.AddSeconds(Math.Ceiling(Now.TimeOfDay.TotalSeconds) + 2)
    End Function

    ''' <summary>
    ''' True when the status reads "Playing 00:00:0", any one character, " / " and the given length,
    ''' and the row is green; the pattern fits positions under ten seconds.
    ''' </summary>
    Private Function Progress(main As Form1, row As Integer, length As String) As Boolean
        Dim status As String = main.DataGridView1.Rows(row).Cells(0).Value
        Return status Like "Playing 00:00:0? / " & length AndAlso main.DataGridView1.Rows(row).DefaultCellStyle.BackColor = Color.Green
    End Function

    <Fact>
    Public Sub ConnectRefusesAWrongPasswordSavesTheFieldsAndDisconnects()
        StartObs("secret")
        Dim main As Form1 = Open()
        Assert.ThrowsAny(Of Exception)(Sub() Connect(main, "wrong"))
        Assert.False(main.Button2.Enabled)

        Connect(main, "secret")
        Assert.Equal({"System connected"}, Messages)
        Assert.True(main.Button2.Enabled)
        Assert.Equal("Disconnect", main.Button1.Text)
        ' A good connect stores the port, the second media source's name and the password in the
        ' program's settings.
        Assert.Equal(CStr(ObsPort), GetSetting("VallaRix", "Scheduler for OBS", "port"))
        Assert.Equal("Media2", GetSetting("VallaRix", "Scheduler for OBS", "ms2"))
        Assert.Equal("secret", GetSetting("VallaRix", "Scheduler for OBS", "pass"))

        main.Button1.PerformClick()
        ' The stub raises Disconnected on the thread pool, so the message has to be awaited.
        Assert.True(WaitFor(Function() Messages.Contains("OBS disconnected")))
        Assert.Equal("Connect", main.Button1.Text)
    End Sub

    <Fact>
    Public Sub EntriesGoLiveInAlternatingSourcesAndScenesWithTheirProgress()
        StartObs()
        Dim start As Date = Soon()
        Dim first As String = Wav("first.wav", 3)
        Dim second As String = Wav("second.wav", 1)
        Dim main As Form1 = Open(Entry(first, start, 3), Entry(second, start.AddSeconds(3), 1))
        Connect(main)

        Assert.True(WaitFor(Function() Progress(main, 0, "00:00:03")))
        Assert.True(WaitFor(Function() Told().Contains("Scene: Scene2")))
        ' Entries alternate between Media1 with Scene1 and Media2 with Scene2; media-end lines are
        ' dropped, so only loads and switches are compared in order.
        Assert.Equal({"Loaded Media1: " & first & " (00:00:03)", "Scene: Scene1", "Loaded Media2: " & second & " (00:00:01)", "Scene: Scene2"},
                     Told().Where(Function(line) Not line.StartsWith("Media ended")))
    End Sub

    <Fact>
    Public Sub FolderEntryAirsEachFileInTurnThenTheStopSceneGoesLive()
        StartObs()
        Dim folder As String = Directory.CreateDirectory("clips").FullName
        Dim files As String() = {Wav("clips/one.wav", 1), Wav("clips/two.wav", 1)}
        ' A 2-second folder entry of two 1-second files.
        Dim main As Form1 = Open(Entry(folder, Soon(), 2, 2, files))
        Connect(main)

        Assert.True(WaitFor(Function() Told().Contains("Scene: Stop")))
        ' Each file gets the next source and scene, each load comes after the previous file's end,
        ' and the Stop scene follows the last.
        Assert.Equal({"Loaded Media1: " & files(0) & " (00:00:01)", "Scene: Scene1", "Media ended: Media1",
                      "Loaded Media2: " & files(1) & " (00:00:01)", "Scene: Scene2", "Media ended: Media2", "Scene: Stop"}, Told())
    End Sub

    <Fact>
    Public Sub DeletingAnEarlierEntryKeepsFollowingTheEntryOnAir()
        StartObs()
        Dim folder As String = Directory.CreateDirectory("clips").FullName
        Dim files As String() = {Wav("clips/one.wav", 2), Wav("clips/two.wav", 1)}
        ' The folder entry sits between one from yesterday and one from tomorrow.
        Dim main As Form1 = Open(Entry("earlier", Now.AddDays(-1), 60), Entry(folder, Soon(), 3, 2, files), Entry("later", Now.AddDays(1), 60))
        Connect(main)
        Assert.True(WaitFor(Function() Told().Contains("Scene: Scene1")))

        ' Deletes row 0, yesterday's entry, while the folder's first file is on air; the second
        ' file must still follow in Scene2.
        main.DataGridView1.CurrentCell = main.DataGridView1.Rows(0).Cells(1)
        main.Button6.PerformClick()
        Assert.True(WaitFor(Function() Told().Contains("Scene: Scene2")))
    End Sub

    <Fact>
    Public Sub ConnectResumesTheEntryThatObsPlaysAndFollowsItsEnd()
        StartObs()
        Dim clip As String = Wav("clip.wav", 3)
        Dim obs As New OBSWebsocketDotNet.OBSWebsocket
        obs.Connect("ws://127.0.0.1:" & ObsPort, "")
        Dim media As OBSWebsocketDotNet.MediaSourceSettings = obs.GetMediaSourceSettings("Media1")
        media.Media.LocalFile = clip
        obs.SetMediaSourceSettings(media)
        obs.SetCurrentScene("Scene1")
        ' The entry began one second ago and runs 4 seconds, so it is on air when the program
        ' connects.
        Dim main As Form1 = Open(Entry(clip, Now.AddSeconds(-1), 4))
        Connect(main)

        Assert.Equal({"System connected", "System found file on list, checking status"}, Messages)
        Assert.Equal(1, CType(videofile(0), lista).statusfile)
        Assert.True(WaitFor(Function() Progress(main, 0, "00:00:03")))
        Assert.True(WaitFor(Function() Told().Last() = "Scene: Stop"))
    End Sub

    <Fact>
    Public Sub ProgressShowsOnTheEntrysOwnRowWhenFilteredByDate()
        StartObs()
        Dim start As Date = Soon()
        Dim clip As String = Wav("clip.wav", 2)
        ' The entry on the filter date is second in the stored list but the only row shown.
        Dim main As Form1 = Open(Entry(clip, start.AddDays(1), 2), Entry(clip, start, 2))
        main.DateTimePicker1.Value = start
        main.CheckBox1.Checked = True
        Connect(main)

        Assert.True(WaitFor(Function() Progress(main, 0, "00:00:02")))
        ' Cell 4 holds 1, the entry's place in the list given to Open, while the grid shows the
        ' entry in row 0.
        Assert.Equal(1, main.DataGridView1.Rows(0).Cells(4).Value)
    End Sub
End Class
