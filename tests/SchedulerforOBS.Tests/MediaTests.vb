''' <summary>Adding, listing, retiming and refreshing entries whose lengths come from their media.</summary>
Public Class MediaTests
    Inherits UiTest

    ''' <summary>
    ''' Midnight tomorrow; each test places its entries at hours of this day, ahead of the present.
    ''' </summary>
    Private Shared ReadOnly Day As Date = Today.AddDays(1)

    ''' <summary>A folder of three WAV files of 2, 3 and 4 seconds and a text file.</summary>
    Private Shared Function Clips() As String
        Dim folder As String = Directory.CreateDirectory("clips").FullName
        ' Written out of name order (b, then c, then a), so ordering by name differs from the
        ' order of writing.
        Wav("clips/b.wav", 3) : Wav("clips/c.wav", 4) : Wav("clips/a.wav", 2)
        ' A file that is not media: it must stay out of the lists, and the sums below count only 2
        ' + 3 + 4 = 9 seconds.
        File.WriteAllText("clips/notes.txt", "not media")
        Return folder
    End Function

    Private Shared Function Names(files As IEnumerable) As String()
        ' Strips the folder from each path and keeps the order in which the files come.
        Return files.Cast(Of String).Select(Function(f) Path.GetFileName(f)).ToArray()
    End Function

    <Fact>
    Public Sub AddFileTakesItsDurationRefusesBadInputAndSaves()
        Dim clip As String = Wav("clip.wav", 3)
        File.WriteAllText("notes.txt", "not media")
        ' One entry already holds 10:00:00 to 10:00:10 on the test day.
        Dim main As Form1 = Open(Entry("other", Day.AddHours(10), 10))
        main.Button2.Enabled = True ' as connecting does
        Dim stopTime As Date
        ' Queued steps run in the order windows open: this one in the add dialog that Button2
        ' opens at the end, and each Button1 inside it opens a file picker that takes the next
        ' queued Pick, first the text file, then the clip.
        Steps.Enqueue(Sub(window)
                          Dim add As OpenFile = window
                          ' With no file, Add gives the first "Please select video file"; after
                          ' the text file is picked, the second Add gives the second.
                          add.Button2.PerformClick()
                          add.Button1.PerformClick()
                          add.Button2.PerformClick()
                          add.Button1.PerformClick()
                          ' Each start overlaps the existing entry: 10:00:05 and 10:00:00 begin
                          ' inside it, and 09:59:58 plus the clip's 3 seconds ends at 10:00:01,
                          ' inside it; each gives "Check date and time".
                          For Each refused In {5, 0, -2}
                              add.DateTimePicker1.Value = Day.AddHours(10).AddSeconds(refused)
                              add.Button2.PerformClick()
                          Next
                          ' Starting exactly at the other entry's end is accepted.
                          add.DateTimePicker1.Value = Day.AddHours(10).AddSeconds(10)
                          stopTime = add.DateTimePicker2.Value
                          add.Button2.PerformClick()
                      End Sub)
        Steps.Enqueue(Pick(Path.GetFullPath("notes.txt")))
        Steps.Enqueue(Pick(clip))
        main.Button2.PerformClick()

        Assert.Equal({"Please select video file", "Please select video file", "Check date and time", "Check date and time", "Check date and time"}, Messages)
        ' The stop is the start plus the WAV's 3 seconds: 10:00:10 + 3 = 10:00:13.
        Assert.Equal(Day.AddHours(10).AddSeconds(13), stopTime)
        ' Index 1, as index 0 is the entry opened with the form.
        Dim saved As lista = readdata()(1)
        Assert.Equal(clip, saved.file)
        ' A single file is saved as type 1; the folder entries below take types 2 to 5.
        Assert.Equal(1, saved.typeelement)
        Assert.Equal(Day.AddHours(10).AddSeconds(10), saved.starttime)
        Assert.Equal(stopTime, saved.endtime)
        ' The grid's cell 3 shows the entry's file path.
        Assert.Equal(clip, main.DataGridView1.Rows(1).Cells(3).Value)
    End Sub

    <Fact>
    Public Sub AddSourceChainsFromTheLastEntrysEndWithItsMilliseconds()
        Dim clip As String = Wav("clip.wav", 3)
        Dim main As Form1 = Open(Entry(clip, Day.AddHours(10), 1))
        main.Button2.Enabled = True ' as connecting does
        ' Confirms the recalculation dialog that Button3 opens, before any entry is added.
        Steps.Enqueue(Sub(window) CType(window, RecalculateTime).Button1.PerformClick())
        main.Button3.PerformClick()
        Steps.Enqueue(Sub(window)
                          Dim add As OpenFile = window
                          add.Button1.PerformClick()
                          ' No start is set, so the new entry's start must come from the last
                          ' entry's end; the check below compares them exactly, milliseconds
                          ' included.
                          add.Button2.PerformClick()
                      End Sub)
        Steps.Enqueue(Pick(clip))
        main.Button2.PerformClick()

        ' No message means the chained start passed the overlap check.
        Assert.Empty(Messages)
        Assert.Equal(2, readdata().Count)
        Assert.Equal(CType(videofile(0), lista).endtime, CType(videofile(1), lista).starttime)
    End Sub

    <Fact>
    Public Sub FolderSortModesOrderTheMediaFilesAndSumTheirDurations()
        Dim folder As String = Clips()
        Dim add As New OpenFile
        add.Show()
        add.DateTimePicker1.Value = Day.AddHours(10)
        Steps.Enqueue(Pick(folder))
        ' Button4 opens the folder picker, which takes the queued folder; its path then shows in
        ' Label2.
        add.Button4.PerformClick()
        Assert.Equal(folder, add.Label2.Text)

        Dim sorted As String() = {"a.wav", "b.wav", "c.wav"}
        ' Modes 0 and 4 list names ascending, 1 and 5 descending, and 2 and 6 some order of the
        ' same three files; mode 3 is tried last with a shorter span.
        For Each mode In {0, 1, 2, 4, 5, 6}
            add.ComboBox1.SelectedIndex = mode
            Dim listed As String() = Names(add.folderlistfile)
            Select Case mode
                Case 0, 4 : Assert.Equal(sorted, listed)
                Case 1, 5 : Assert.Equal(sorted.Reverse(), listed)
                Case Else : Assert.Equal(sorted, listed.OrderBy(Function(n) n))
            End Select
            ' Every mode sums the three media files, 2 + 3 + 4 = 9 seconds, so the stop is
            ' 10:00:09.
            Assert.Equal("Duration:00:00:09", add.Label5.Text)
            Assert.Equal(Day.AddHours(10).AddSeconds(9), add.DateTimePicker2.Value)
        Next

        ' With the stop one second after the start, mode 3 keeps a single file.
        add.DateTimePicker2.Value = Day.AddHours(10).AddSeconds(1)
        add.ComboBox1.SelectedIndex = 3
        Assert.Single(add.folderlistfile)
    End Sub

    <Fact>
    Public Sub AddFolderSavesItsTypeAndFileList()
        Dim folder As String = Clips()
        Dim main As Form1 = Open(Entry("first", Day.AddHours(9), 60))
        main.Button2.Enabled = True ' as connecting does
        ' Each pass adds one folder entry after "first", with the folder picked in the add dialog
        ' and the mode chosen before Add.
        For Each mode In {0, 4, 5, 6}
            Steps.Enqueue(Sub(window)
                              Dim add As OpenFile = window
                              add.Button4.PerformClick()
                              add.ComboBox1.SelectedIndex = mode
                              add.Button2.PerformClick()
                          End Sub)
            Steps.Enqueue(Pick(folder))
            main.Button2.PerformClick()
        Next

        Dim saved As lista() = readdata().Cast(Of lista).Skip(1).ToArray()
        ' Modes 0, 4, 5 and 6 are saved as types 2, 3, 4 and 5, and each entry spans the folder's
        ' 9 seconds.
        Assert.Equal({2, 3, 4, 5}, saved.Select(Function(e) e.typeelement))
        Assert.All(saved, Sub(e) Assert.Equal(folder, e.file))
        Assert.All(saved, Sub(e) Assert.Equal(9, (e.endtime - e.starttime).TotalSeconds))
        ' The saved lists keep the mode's order: mode 4 ascending, mode 5 descending; mode 6 is
        ' checked only for holding three files.
        Assert.Equal({"a.wav", "b.wav", "c.wav"}, Names(saved(1).getfolderfiles))
        Assert.Equal({"c.wav", "b.wav", "a.wav"}, Names(saved(2).getfolderfiles))
        Assert.Equal(3, saved(3).getfolderfiles.Count)
    End Sub

    <Fact>
    Public Sub ShowFilesListsEachFileWithItsDuration()
        Dim add As New OpenFile
        add.Show()
        Steps.Enqueue(Pick(Clips()))
        add.Button4.PerformClick()
        Dim rows As String() = Nothing
        Steps.Enqueue(Sub(window)
                          Dim list As FileWindow = window
                          rows = list.DataGridView1.Rows.Cast(Of DataGridViewRow).Select(Function(r) Path.GetFileName(CStr(r.Cells(0).Value)) & " " & CStr(r.Cells(1).Value)).ToArray()
                      End Sub)
        ' Button5 opens the list window read by the step above: one row per media file in name
        ' order, its path and its length as hh:mm:ss, with no row for the text file.
        add.Button5.PerformClick()
        Assert.Equal({"a.wav 00:00:02", "b.wav 00:00:03", "c.wav 00:00:04"}, rows)
    End Sub

    <Fact>
    Public Sub RecalculateLaysEntriesBackToBackFromThePickedTime()
        Dim folder As String = Clips()
        Dim clip As String = Wav("clip.wav", 5)
        ' A 5-second clip at 08:00, a folder entry at 09:00 whose list holds 2- and 4-second WAVs
        ' and the text file, and the clip two days on; each is stored as 1 second long.
        Dim main As Form1 = Open(Entry(clip, Day.AddHours(8), 1), Entry(folder, Day.AddHours(9), 1, 2, {folder & "/a.wav", folder & "/notes.txt", folder & "/c.wav"}),
                                 Entry(clip, Day.AddDays(2), 1))
        ' A nonzero mode on the folder entry, which the first recalculation must set back to 0.
        CType(videofile(1), lista).mode = 1
        Dim recalculate = Sub(start As Date)
                              Steps.Enqueue(Sub(window)
                                                Dim dialog As RecalculateTime = window
                                                dialog.DateTimePicker1.Value = start
                                                dialog.Button1.PerformClick()
                                            End Sub)
                              main.Button3.PerformClick()
                          End Sub

        ' Filtering the grid to the test day leaves the entry two days on out of the first
        ' recalculation.
        main.DateTimePicker1.Value = Day
        main.CheckBox1.Checked = True
        ' From 12:00 the clip takes its real 5 seconds, then the folder takes 2 + 4 = 6 seconds,
        ' the text file adding none; the filtered-out entry keeps its times.
        recalculate(Day.AddHours(12))
        Dim saved As lista() = readdata().Cast(Of lista).ToArray()
        Assert.Equal({Day.AddHours(12), Day.AddHours(12).AddSeconds(5), Day.AddDays(2)}, saved.Select(Function(e) e.starttime))
        Assert.Equal({Day.AddHours(12).AddSeconds(5), Day.AddHours(12).AddSeconds(11), Day.AddDays(2).AddSeconds(1)}, saved.Select(Function(e) e.endtime))
        Assert.Equal(0, CType(videofile(1), lista).mode)

        main.CheckBox1.Checked = False
        ' Unfiltered, all three are laid out from 10:00: 10:00:00 to 10:00:05, 10:00:05 to
        ' 10:00:11, then 10:00:11 to 10:00:16.
        recalculate(Day.AddHours(10))
        saved = readdata().Cast(Of lista).ToArray()
        Assert.Equal({Day.AddHours(10), Day.AddHours(10).AddSeconds(5), Day.AddHours(10).AddSeconds(11)}, saved.Select(Function(e) e.starttime))
        Assert.Equal(Day.AddHours(10).AddSeconds(16), saved(2).endtime)
    End Sub

    <Fact>
    Public Sub RefreshFollowsFilesAddedToOrRemovedFromAutoRefreshFolders()
        ' started holds the entry already on air; grows and shrinks gain and lose a file after
        ' Open.
        For Each folder In {"started", "grows", "shrinks"}
            Directory.CreateDirectory(folder)
        Next
        Dim start As Date = Day.AddHours(10)
        ' One entry has been on air since an hour ago; folders at 10:00:00 and 10:00:05 are each
        ' stored as 5 seconds; a plain entry sits at 10:00:10; a folder that is never created sits
        ' at 10:01:10.
        Dim main As Form1 = Open(Entry(Path.GetFullPath("started"), Now.AddHours(-1), 7200, 5, {Wav("started/x.wav", 1)}),
                                 Entry(Path.GetFullPath("grows"), start, 5, 3, {Wav("grows/a.wav", 2), Wav("grows/b.wav", 3)}),
                                 Entry(Path.GetFullPath("shrinks"), start.AddSeconds(5), 5, 4, {Wav("shrinks/d.wav", 2), Wav("shrinks/e.wav", 3)}),
                                 Entry("after", start.AddSeconds(10), 60), Entry(Path.GetFullPath("gone"), start.AddSeconds(70), 5, 3, {"x.wav"}))
        ' Changes after Open: started gains y.wav, grows gains the 4-second c.wav, and shrinks
        ' loses its 3-second e.wav.
        Wav("started/y.wav", 1)
        Wav("grows/c.wav", 4)
        File.Delete("shrinks/e.wav")

        ' The plain entry's start as its grid row shows it, time then date, once it has moved to
        ' 10:00:11.
        Dim shown As String = start.AddSeconds(11).ToLongTimeString & " " & start.ToShortDateString
        ' Nothing in the test asks for a refresh, so this waits for the program's own to move that
        ' row.
        Assert.True(WaitFor(Function() main.DataGridView1.Rows(3).Cells(1).Value = shown, 80))
        Dim saved As lista() = readdata().Cast(Of lista).ToArray()
        ' The entry on air keeps its one file, though y.wav was added.
        Assert.Equal({"x.wav"}, Names(saved(0).getfolderfiles))
        Assert.Equal({"a.wav", "b.wav", "c.wav"}, Names(saved(1).getfolderfiles))
        Assert.Equal({"d.wav"}, Names(saved(2).getfolderfiles))
        ' The missing folder keeps its list.
        Assert.Equal({"x.wav"}, Names(saved(4).getfolderfiles))
        ' grows runs 2 + 3 + 4 = 9 s to 10:00:09; shrinks, now d.wav alone, runs 10:00:09 to
        ' 10:00:11; the plain entry keeps its 60 s to 10:01:11; the missing folder keeps its 5 s
        ' to 10:01:16.
        Assert.Equal({start.AddSeconds(9), start.AddSeconds(11), start.AddSeconds(71), start.AddSeconds(76)}, saved.Skip(1).Select(Function(e) e.endtime))
        Assert.Equal(start.AddSeconds(9), saved(2).starttime)
    End Sub
End Class
