''' <summary>The start and the schedule's own editing: moving, deleting and filtering by date.</summary>
Public Class ScheduleTests
    Inherits UiTest

    ''' <summary>
    ''' Midnight at the start of tomorrow, computed once and shared by every test; each entry's
    ''' times are offsets from it.
    ''' </summary>
    Private Shared ReadOnly Day As Date = Today.AddDays(1)

    <Fact>
    Public Sub StartRestoresSettingsAndSchedule()
        ' The keys are in the same order as the text boxes listed below, so index i pairs a key
        ' with its box (adresip with TextBox1, pass with TextBox8).
        Dim keys As String() = {"adresip", "port", "sc1", "sc2", "sc3", "ms1", "ms2", "pass"}
        For Each key In keys
            SaveSetting("VallaRix", "Scheduler for OBS", key, "saved " & key)
        Next
        ' The path is relative, so the folder is created inside this test's own current directory.
        Dim folder As String = Directory.CreateDirectory("clips").FullName
        Dim main As Form1 = Open(Entry(Wav("a.wav", 1), Day.AddHours(10), 60),
                                 Entry(folder, Day.AddHours(11), 90, 3, {"one.wav", "two.wav"}))

        Dim fields As TextBox() = {main.TextBox1, main.TextBox2, main.TextBox3, main.TextBox6, main.TextBox7, main.TextBox4, main.TextBox5, main.TextBox8}
        Assert.Equal(keys.Select(Function(key) "saved " & key), fields.Select(Function(field) field.Text))
        Assert.Equal(2, main.DataGridView1.RowCount)
        Assert.Equal(folder, main.DataGridView1.Rows(1).Cells(3).Value)
        ' Cells(1) shows the start as the long time, a space, then the short date.
        Assert.Equal(Day.AddHours(11).ToLongTimeString & " " & Day.ToShortDateString, main.DataGridView1.Rows(1).Cells(1).Value)
        ' Index 1 is the folder entry, read back from data.txt at start-up.
        Dim loaded As lista = videofile(1)
        Assert.Equal(3, loaded.typeelement)
        Assert.Equal({"one.wav", "two.wav"}, loaded.getfolderfiles.Cast(Of String))
        ' WaitFor pumps messages for up to ten seconds, because the label does not have to be set
        ' when Open returns.
        Assert.True(WaitFor(Function() main.Label7.Text.EndsWith(Now.ToLongDateString)))
    End Sub

    <Fact>
    Public Sub ReadKeepsFolderTypeAtLeastTwoAndReadsEmptyLists()
        Dim folder As String = Directory.CreateDirectory("clips").FullName
        ' The lines hold the path, type 1, a folder count of 0, the start and the end; reading it
        ' must raise the folder's type to 2 and give an empty file list.
        File.WriteAllLines("data.txt", {folder, "1", "0", Day.ToString(), Day.AddHours(1).ToString()})
        Dim entry As lista = readdata()(0)
        Assert.Equal(2, entry.typeelement)
        Assert.Empty(entry.getfolderfiles)
        Assert.Equal(Day.AddHours(1), entry.endtime)
    End Sub

    <Fact>
    Public Sub MoveUpAndDownSwapNeighboursBackToBackAndSave()
        Dim main As Form1 = Open(Entry("A", Day.AddHours(10), 600), Entry("B", Day.AddHours(10).AddMinutes(15), 1200))

        ' Moving the first row up leaves the order as it was.
        main.DataGridView1.CurrentCell = main.DataGridView1.Rows(0).Cells(1)
        main.Button4.PerformClick()
        Assert.Equal({"A", "B"}, readdata().Cast(Of lista).Select(Function(e) e.file))

        ' B moves above A and takes A's start of 10:00, running its 1200 s to 10:20. A (600 s)
        ' follows at 10:20–10:30, so the five-minute gap is dropped.
        main.DataGridView1.CurrentCell = main.DataGridView1.Rows(1).Cells(1)
        main.Button4.PerformClick()
        Dim saved As lista() = readdata().Cast(Of lista).ToArray()
        Assert.Equal({"B", "A"}, saved.Select(Function(e) e.file))
        Assert.Equal({Day.AddHours(10), Day.AddHours(10).AddMinutes(20)}, saved.Select(Function(e) e.starttime))
        Assert.Equal({Day.AddHours(10).AddMinutes(20), Day.AddHours(10).AddMinutes(30)}, saved.Select(Function(e) e.endtime))

        ' B moves back down: A runs 10:00–10:10 and B runs 10:10–10:30, and the grid is refreshed
        ' to match.
        main.DataGridView1.CurrentCell = main.DataGridView1.Rows(0).Cells(1)
        main.Button5.PerformClick()
        saved = readdata().Cast(Of lista).ToArray()
        Assert.Equal({"A", "B"}, saved.Select(Function(e) e.file))
        Assert.Equal({Day.AddHours(10), Day.AddHours(10).AddMinutes(10)}, saved.Select(Function(e) e.starttime))
        Assert.Equal({Day.AddHours(10).AddMinutes(10), Day.AddHours(10).AddMinutes(30)}, saved.Select(Function(e) e.endtime))
        Assert.Equal("B", main.DataGridView1.Rows(1).Cells(3).Value)

        ' Moving the last row down leaves the order as it was.
        main.DataGridView1.CurrentCell = main.DataGridView1.Rows(1).Cells(1)
        main.Button5.PerformClick()
        Assert.Equal({"A", "B"}, readdata().Cast(Of lista).Select(Function(e) e.file))
    End Sub

    <Fact>
    Public Sub DeleteRemovesTheSelectedEntryAndSaves()
        Dim main As Form1 = Open(Entry("A", Day.AddHours(10), 60), Entry("B", Day.AddHours(11), 60), Entry("C", Day.AddHours(12), 60))
        main.DataGridView1.CurrentCell = main.DataGridView1.Rows(1).Cells(1)
        main.Button6.PerformClick()
        Assert.Equal({"A", "C"}, readdata().Cast(Of lista).Select(Function(e) e.file))
        Assert.Equal(2, main.DataGridView1.RowCount)
    End Sub

    <Fact>
    Public Sub DateFilterShowsEntriesThatStartOrEndOnThePickedDay()
        ' Ranges: before runs 23:00–23:01 of the previous day; across runs 23:30 to 00:30 on Day;
        ' on runs 12:00–12:01; after starts at the next midnight.
        Dim main As Form1 = Open(Entry("before", Day.AddHours(-1), 60), Entry("across", Day.AddMinutes(-30), 3600),
                                 Entry("on", Day.AddHours(12), 60), Entry("after", Day.AddDays(1), 60))
        main.DateTimePicker1.Value = Day
        main.CheckBox1.Checked = True
        Assert.Equal({"across", "on"}, main.DataGridView1.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells(3).Value))
        ' Shown rows are numbered from 1, not by their position in the whole schedule.
        Assert.Equal({1, 2}, main.DataGridView1.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells(4).Value))
        main.CheckBox1.Checked = False
        Assert.Equal(4, main.DataGridView1.RowCount)
    End Sub
End Class
