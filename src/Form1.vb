' Schedules playback of a list of video entries in OBS through the OBSWebsocketDotNet client,
' switching between two scene and media-source pairs so the next item loads into the idle source
' before its scene goes live. Each entry in videofile is one file or a folder's file list with a
' start and end time, and grid cell 4 maps each row back to a list index. Timer1_Tick starts
' entries at their start second, obs_mediaend chains a folder's files, and the worker thread
' rescans folders each minute. statussceny and tmplayer carry the live pair and the entry on air
' between these paths.
Imports System.Threading
Imports System.IO
Imports OBSWebsocketDotNet

Public Class Form1
    ''' <summary>
    ''' Single websocket client shared by the connect button, the event handlers and the timer.
    ''' </summary>
    Dim obsw As OBSWebsocket = New OBSWebsocket()
    ''' <summary>
    ''' Which pair is live: 0 before anything has started, 1 when the scene in TextBox3 with media
    ''' source TextBox4 is on air, 2 when the scene in TextBox6 with source TextBox5 is. Starting an
    ''' entry or chaining a folder file loads the other pair, then flips this value.
    ''' </summary>
    Dim statussceny As Integer = 0
    ''' <summary>
    ''' List index of the entry on air, read by obs_mediaend to find the folder to continue. It
    ''' stays -1 until an entry starts or obs_connected finds one already playing.
    ''' </summary>
    Dim tmplayer As Integer = -1
    ''' <summary>
    ''' Worker for watek_refresh_folder, started once from Form1_Shown. It is a foreground thread,
    ''' so its loop must end through koniec for the process to exit after the form closes.
    ''' </summary>
    Dim watek As New Threading.Thread(AddressOf watek_refresh_folder)

    ''' <summary>
    ''' Set on FormClosing; the worker checks it about every 100 ms and leaves its loop.
    ''' </summary>
    Dim koniec As Boolean = False

    ''' <summary>
    ''' Lists the files in folder, orders them by typ (3 by name ascending, 4 by name descending, 5
    ''' shuffled) and returns the total of their durations as read from the Windows shell media
    ''' property. folderlistfile receives the full paths of the files whose duration could be read,
    ''' in the chosen order, so the caller gets both the play order and the length of the entry.
    ''' </summary>
    Function timesum(ByVal folder As String, ByVal typ As Integer, ByRef folderlistfile As ArrayList) As TimeSpan
        Dim sumtime As TimeSpan
        Dim d As New DirectoryInfo(folder)
        Dim r As New System.Random
        Dim listafiles() As FileInfo
        Select Case typ
            Case 3
                listafiles = d.GetFiles("*.*").OrderBy(Function(fi1 As System.IO.FileInfo) fi1.Name).ToArray
            Case 4
                listafiles = d.GetFiles("*.*").OrderByDescending(Function(fi1 As System.IO.FileInfo) fi1.Name).ToArray
            Case 5
                ' Each file gets a random sort key, so the result is a shuffle and two calls can
                ' give different orders.
                listafiles = d.GetFiles("*.*").OrderBy(Function(fi1 As System.IO.FileInfo) r.Next).ToArray
        End Select

        ' Replaced rather than appended to, so the caller's list holds only this scan's files.
        folderlistfile = New ArrayList
        For Each ft As FileInfo In listafiles
            Try
                ' The duration comes back as display text and is parsed into a TimeSpan; any
                ' failure here skips the file, so it is neither timed nor listed.
                Dim duration = TimeSpan.Parse(Microsoft.WindowsAPICodePack.Shell.ShellObject.FromParsingName(ft.FullName).Properties.System.Media.Duration.FormatForDisplay(Microsoft.WindowsAPICodePack.Shell.PropertySystem.PropertyDescriptionFormatOptions.None))
                sumtime = sumtime.Add(duration)
                folderlistfile.Add(ft.FullName)
            Catch ex As Exception
            End Try
        Next
        Return sumtime
    End Function
    ''' <summary>
    ''' Runs on the worker thread for the life of the form. About once a minute it re-reads the
    ''' folder of each entry that has not started yet; when the set of files has changed it replaces
    ''' the entry's file list, sets its end to start plus the new total and slides every later entry
    ''' to follow on. Changes are then saved and the grid rebuilt through showlist_start, which
    ''' hands the work to the UI thread.
    ''' </summary>
    Sub watek_refresh_folder()
        Dim stoper As New Stopwatch
        stoper.Start()
        Do While True
            ' The Stopwatch lets the loop wake every 100 ms, so koniec is noticed quickly, while
            ' the folder scan still runs only once per 60 s.
            If stoper.ElapsedMilliseconds > 60000 Then
                Dim refresh As Boolean = False
                For i As Integer = 0 To videofile.Count - 1
                    Dim playlista As lista = videofile(i)
                    ' Entries already started are left alone, so their file list and mode are not
                    ' replaced mid-play; so are folders that are gone, which keep their list.
                    If playlista.starttime > Now And Directory.Exists(playlista.file) Then

                        ' ar receives the folder's current files in play order from timesum; s is
                        ' their total duration.
                        Dim ar As New ArrayList
                        Select Case playlista.typeelement
                            Case 3, 4, 5
                                Dim s As TimeSpan = timesum(playlista.file, playlista.typeelement, ar)
                                ' First pass: a file now in the folder but missing from the stored
                                ' list means files were added. Only membership is compared, so a
                                ' type 5 folder whose shuffle differs but holds the same files
                                ' does not count as changed.
                                For j0 As Integer = 0 To ar.Count - 1
                                    Dim fe As Boolean = False
                                    For j As Integer = 0 To playlista.getfolderfiles.Count - 1
                                        If ar(j0) = playlista.getfolderfiles(j) Then
                                            fe = True
                                            Exit For
                                        End If
                                    Next
                                    If fe = False Then
                                        playlista.folderfiles_clear()
                                        For j As Integer = 0 To ar.Count - 1
                                            playlista.addfolderfile = ar(j)
                                        Next
                                        ' The entry keeps its start and ends after the new total.
                                        ' Later entries keep their lengths but are laid end to end
                                        ' after it: with this entry at 10:00 and a new total of 30
                                        ' min, a following 15 min entry at 10:20–10:35 becomes
                                        ' 10:30–10:45.
                                        Dim tmpstart As DateTime = playlista.starttime.Add(s)
                                        playlista.endtime = tmpstart
                                        For j2 As Integer = i + 1 To videofile.Count - 1
                                            Dim playlista2 As lista = videofile(j2)
                                            Dim ts2 As TimeSpan = playlista2.endtime.Subtract(playlista2.starttime)
                                            playlista2.starttime = tmpstart
                                            playlista2.endtime = tmpstart.Add(ts2)
                                            tmpstart = tmpstart.Add(ts2)
                                        Next
                                        refresh = True
                                        ' One differing file is enough, since the whole list has
                                        ' already been replaced.
                                        Exit For
                                    End If
                                Next
                                ' Second pass: a stored file no longer in the folder means files
                                ' were removed. When the first pass has already replaced the list,
                                ' it now equals ar and this pass finds nothing.
                                For j0 As Integer = 0 To playlista.getfolderfiles.Count - 1
                                    Dim fe As Boolean = False
                                    For j As Integer = 0 To ar.Count - 1
                                        If ar(j) = playlista.getfolderfiles(j0) Then
                                            fe = True
                                            Exit For
                                        End If
                                    Next
                                    If fe = False Then
                                        playlista.folderfiles_clear()
                                        For j As Integer = 0 To ar.Count - 1
                                            playlista.addfolderfile = ar(j)
                                        Next
                                        Dim tmpstart As DateTime = playlista.starttime.Add(s)
                                        playlista.endtime = tmpstart
                                        For j2 As Integer = i + 1 To videofile.Count - 1
                                            Dim playlista2 As lista = videofile(j2)
                                            Dim ts2 As TimeSpan = playlista2.endtime.Subtract(playlista2.starttime)
                                            playlista2.starttime = tmpstart
                                            playlista2.endtime = tmpstart.Add(ts2)
                                            tmpstart = tmpstart.Add(ts2)
                                        Next
                                        refresh = True
                                        Exit For
                                    End If
                                Next
                        End Select
                    End If

                Next
                ' Saving and redrawing happen once per scan, however many entries changed.
                If refresh = True Then
                    savedata(videofile)
                    showlist_start()
                End If
                stoper.Restart()
            End If
            If koniec = True Then Exit Do
            Thread.Sleep(100)
        Loop
    End Sub

    ''' <summary>
    ''' Handles the client's Connected event. It enables adding entries, then looks for an entry
    ''' whose time window contains now; if its file is loaded in one of the two media sources, the
    ''' matching scene is current and that source is playing, the entry is marked as playing and
    ''' statussceny and tmplayer are set. Media-end chaining and the progress display then take over
    ''' a playback already on air. The first match ends the search.
    ''' </summary>
    Sub obs_connected(ByVal sender As Object, ByVal e As System.EventArgs)
        MessageBox.Show("System connected", "OBS WebSocket", MessageBoxButtons.OK)
        Button2.Enabled = True
        For Each playlista As lista In videofile
            If Now > playlista.starttime And Now < playlista.endtime Then
                ' Zapytaj o obsługę pliku
                MessageBox.Show("System found file on list, checking status")
                Dim actplayer As MediaSourceSettings = obsw.GetMediaSourceSettings(TextBox4.Text)
                ' Source TextBox4 is tried first; which scene is current decides whose media state
                ' is read.
                If playlista.file = actplayer.Media.LocalFile Then
                    If obsw.GetCurrentScene().Name = TextBox3.Text Then
                        If obsw.GetMediaState(TextBox4.Text).ToString = "playing" Then
                            playlista.statusfile = 1
                            statussceny = 1
                            tmplayer = videofile.IndexOf(playlista)
                            Exit For
                        End If
                    ElseIf obsw.GetCurrentScene().Name = TextBox6.Text Then
                        If obsw.GetMediaState(TextBox5.Text).ToString = "playing" Then
                            playlista.statusfile = 1
                            statussceny = 2
                            tmplayer = videofile.IndexOf(playlista)
                            Exit For
                        End If
                    End If
                Else
                    ' The file is not in TextBox4, so TextBox5 is tried, and only its own scene
                    ' counts.
                    actplayer = obsw.GetMediaSourceSettings(TextBox5.Text)
                    If playlista.file = actplayer.Media.LocalFile Then
                        If obsw.GetCurrentScene().Name = TextBox6.Text Then
                            If obsw.GetMediaState(TextBox5.Text).ToString = "playing" Then
                                playlista.statusfile = 1
                                statussceny = 2
                                tmplayer = videofile.IndexOf(playlista)
                                Exit For
                            End If
                        End If
                    End If
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Resets Button1 so the next click connects again; the handlers stay attached, and
    ''' Button1_Click removes them before adding them again.
    ''' </summary>
    Sub obs_disconnected(ByVal sender As Object, ByVal e As System.EventArgs)
        MessageBox.Show("OBS disconnected", "OBS WebSocket", MessageBoxButtons.OK)
        Button1.Text = "Connect"
        Button1.Tag = "0"

    End Sub
    Sub obs_exit(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub
    ''' <summary>
    ''' Handles the end of a media source. Only the end of the live source, as given by statussceny,
    ''' is acted on, so the idle source and other sources are ignored. For a folder entry, mode is
    ''' the index of the next file: while files remain it goes into the other source, mode advances
    ''' and that scene goes live. Example: with three files, the timer plays file 0 and sets mode to
    ''' 1; the following ends load file 1 (mode 2) and file 2 (mode 3); at the third end mode equals
    ''' the count and chaining stops.
    ''' </summary>
    Sub obs_mediaend(sender As OBSWebsocketDotNet.OBSWebsocket, sourcename As String, sourcekind As String)
        If statussceny = 1 Then
            If sourcename = TextBox4.Text Then
                Dim playlista As lista = videofile(tmplayer)
                If playlista.typeelement = 2 Or playlista.typeelement = 3 Or playlista.typeelement = 4 Or playlista.typeelement = 5 Then
                    If playlista.mode < playlista.getfolderfiles.Count Then
                        Dim ismedia As MediaSourceSettings = obsw.GetMediaSourceSettings(TextBox5.Text)
                        ismedia.Media.LocalFile = playlista.getfolderfiles(playlista.mode)
                        playlista.mode += 1
                        statussceny = 2
                        ' The file is set before the scene switch, so the scene goes live with the
                        ' new file already loaded.
                        obsw.SetMediaSourceSettings(ismedia)
                        obsw.SetCurrentScene(TextBox6.Text)
                        Exit Sub
                    End If
                End If
                ' When the finished entry is the last in the list, the scene named in TextBox7 is
                ' shown; otherwise the scene stays until Timer1_Tick starts the next entry at its
                ' start time.
                If tmplayer >= videofile.Count - 1 Then
                    obsw.SetCurrentScene(TextBox7.Text)
                End If

            End If
        ElseIf statussceny = 2 Then
            If sourcename = TextBox5.Text Then
                Dim playlista As lista = videofile(tmplayer)
                If playlista.typeelement = 2 Or playlista.typeelement = 3 Or playlista.typeelement = 4 Or playlista.typeelement = 5 Then
                    If playlista.mode < playlista.getfolderfiles.Count Then
                        Dim ismedia As MediaSourceSettings = obsw.GetMediaSourceSettings(TextBox4.Text)
                        ismedia.Media.LocalFile = playlista.getfolderfiles(playlista.mode)
                        playlista.mode += 1
                        statussceny = 1
                        obsw.SetMediaSourceSettings(ismedia)
                        obsw.SetCurrentScene(TextBox3.Text)
                        Exit Sub
                    End If
                End If
                If tmplayer >= videofile.Count - 1 Then
                    obsw.SetCurrentScene(TextBox7.Text)
                End If

            End If
        End If
    End Sub

    ''' <summary>
    ''' Drives the schedule from the form's timer. Start and end times are compared as text made of
    ''' long time and short date, so an entry fires only on a tick whose clock second equals its
    ''' own. On other ticks its grid row shows progress if it is playing and a blank status
    ''' otherwise, and RowPostPaint colours rows from that cell.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        Label7.Text = Now.ToLongTimeString & " " & Now.ToLongDateString
        If obsw.IsConnected = True Then
            For i As Integer = 0 To videofile.Count - 1
                Dim playlista As lista = videofile(i)
                If playlista.starttime.ToLongTimeString & " " & playlista.starttime.ToShortDateString = Now.ToLongTimeString & " " & Now.ToShortDateString Then
                    If playlista.statusfile = 0 Then
                        ' The entry goes into the pair that is not live: 0 or 2 load TextBox4 and
                        ' show the scene in TextBox3, 1 loads TextBox5 and shows TextBox6. So with
                        ' pair 1 on air the next entry goes to pair 2, and this code and
                        ' obs_mediaend keep alternating.
                        Select Case statussceny
                            Case 0
                                statussceny = 1
                                Dim ismedia As MediaSourceSettings = obsw.GetMediaSourceSettings(TextBox4.Text)
                                Select Case playlista.typeelement
                                    Case 1
                                        ismedia.Media.LocalFile = playlista.file
                                    ' A folder entry starts at file mode, normally 0, and mode
                                    ' then points at the file obs_mediaend loads next.
                                    Case 2, 3, 4, 5
                                        ismedia.Media.LocalFile = playlista.getfolderfiles(playlista.mode)
                                        playlista.mode += 1
                                End Select
                                obsw.SetMediaSourceSettings(ismedia)
                                obsw.SetCurrentScene(TextBox3.Text)
                                tmplayer = i
                            Case 1
                                statussceny = 2
                                Dim ismedia As MediaSourceSettings = obsw.GetMediaSourceSettings(TextBox5.Text)
                                Select Case playlista.typeelement
                                    Case 1
                                        ismedia.Media.LocalFile = playlista.file
                                    Case 2, 3, 4, 5
                                        ismedia.Media.LocalFile = playlista.getfolderfiles(playlista.mode)
                                        playlista.mode += 1
                                End Select
                                obsw.SetMediaSourceSettings(ismedia)
                                obsw.SetCurrentScene(TextBox6.Text)
                                tmplayer = i
                            Case 2
                                statussceny = 1
                                Dim ismedia As MediaSourceSettings = obsw.GetMediaSourceSettings(TextBox4.Text)
                                Select Case playlista.typeelement
                                    Case 1
                                        ismedia.Media.LocalFile = playlista.file
                                    Case 2, 3, 4, 5
                                        ismedia.Media.LocalFile = playlista.getfolderfiles(playlista.mode)
                                        playlista.mode += 1
                                End Select
                                obsw.SetMediaSourceSettings(ismedia)
                                obsw.SetCurrentScene(TextBox3.Text)
                                tmplayer = i
                        End Select
                        ' Marked after starting, so any later tick within the same second does not
                        ' start it again.
                        playlista.statusfile = 1

                    End If
                Else
                    ' With the date filter on, rows and list positions differ: the entry's row is the
                    ' one whose id cell points to it, and none when the entry is not shown.
                    Dim row As DataGridViewRow = DataGridView1.Rows.Cast(Of DataGridViewRow).FirstOrDefault(Function(r) videofile(r.Cells(4).Value) Is playlista)
                    If playlista.statusfile = 1 Then
                        Select Case statussceny
                            Case 1
                                Try
                                    ' Progress comes from the live source: position and length in
                                    ' milliseconds, shown as hh:mm:ss. Errors are swallowed so the
                                    ' tick goes on to the other entries.
                                    Dim tmp1 As TimeSpan = TimeSpan.FromMilliseconds(obsw.GetMediaTime(TextBox4.Text))
                                    Dim tmp As TimeSpan = TimeSpan.FromMilliseconds(obsw.GetMediaDuration(TextBox4.Text))
                                    If row IsNot Nothing Then row.Cells(0).Value = "Playing " & tmp1.ToString("hh\:mm\:ss") & " / " & tmp.ToString("hh\:mm\:ss")
                                Catch ex As Exception

                                End Try
                            Case 2
                                Try
                                    Dim tmp1 As TimeSpan = TimeSpan.FromMilliseconds(obsw.GetMediaTime(TextBox5.Text))
                                    Dim tmp As TimeSpan = TimeSpan.FromMilliseconds(obsw.GetMediaDuration(TextBox5.Text))
                                    If row IsNot Nothing Then row.Cells(0).Value = "Playing " & tmp1.ToString("hh\:mm\:ss") & " / " & tmp.ToString("hh\:mm\:ss")
                                Catch ex As Exception
                                End Try
                        End Select
                    Else
                        If row IsNot Nothing Then row.Cells(0).Value = ""
                    End If
                End If
                ' At the entry's end second its status returns to 0, so later ticks blank its
                ' status cell.
                If playlista.endtime.ToLongTimeString & " " & playlista.endtime.ToShortDateString = Now.ToLongTimeString & " " & Now.ToShortDateString Then
                    If playlista.statusfile = 1 Then playlista.statusfile = 0
                End If

            Next
        End If


    End Sub

    ''' <summary>
    ''' Opens the OpenFile dialog and appends the chosen entry to the end of the list, whatever row
    ''' is selected. A single file becomes type 1; a folder becomes type 2, or 3, 4 or 5 when the
    ''' dialog's ComboBox1 index is 4, 5 or 6, the same orderings timesum uses when the worker
    ''' rescans the folder.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Dim addfile As New OpenFile
        If DataGridView1.RowCount > 0 Then
            ' The new entry's start is prefilled with the end of the entry that the last row shows,
            ' so entries chain. With the date filter on, that is the last row of the picked day.
            addfile.DateTimePicker1.Value = CType(videofile(DataGridView1.Rows(DataGridView1.RowCount - 1).Cells(4).Value), lista).endtime
        End If
        If addfile.ShowDialog = DialogResult.OK Then
            If addfile.foldermode = False Then  'single file mode
                Dim tmp As New lista
                tmp.file = addfile.Label2.Text
                tmp.starttime = addfile.DateTimePicker1.Value
                tmp.endtime = addfile.DateTimePicker2.Value
                tmp.typeelement = 1
                tmp.statusfile = 0
                videofile.Add(tmp)
            Else
                Dim tmp1 As New lista
                For Each ft As String In addfile.folderlistfile
                    tmp1.addfolderfile = ft
                Next

                tmp1.starttime = addfile.DateTimePicker1.Value
                tmp1.endtime = addfile.DateTimePicker2.Value
                ' mode is the index of the next file to play, so a new folder entry starts from
                ' its first file.
                tmp1.mode = 0
                tmp1.typeelement = 2
                Select Case addfile.ComboBox1.SelectedIndex
                    Case 4
                        tmp1.typeelement = 3
                    Case 5
                        tmp1.typeelement = 4
                    Case 6
                        tmp1.typeelement = 5
                End Select

                tmp1.file = addfile.Label2.Text
                tmp1.statusfile = 0
                videofile.Add(tmp1)
            End If
            savedata(videofile)
            showlist()
        End If
        addfile.Dispose()
    End Sub

    ''' <summary>
    ''' Signature used to run showlist_start again on the UI thread.
    ''' </summary>
    Public Delegate Sub showlist_start_delegate()
    ''' <summary>
    ''' Called from the worker thread. Invoke runs the call on the thread that owns the grid and
    ''' waits for it to finish, since WinForms controls must only be changed on their own thread.
    ''' </summary>
    Sub showlist_start()
        If DataGridView1.InvokeRequired Then
            Dim refreshDelegate As New showlist_start_delegate(AddressOf showlist_start)
            DataGridView1.Invoke(refreshDelegate)
        Else
            showlist()
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the grid from videofile. Cell 4 holds the entry's index in the whole list, counted
    ''' over hidden entries too, and the row handlers look entries up through it. With CheckBox1 on,
    ''' only entries whose start or end falls on the day picked in DateTimePicker1 are shown, so an
    ''' entry crossing midnight appears on both days. Status 1 shows as Playing; 0 and 2 both give a
    ''' blank cell.
    ''' </summary>
    Sub showlist()
        DataGridView1.Rows.Clear()
        Dim i As Integer = 0
        For Each onefile As lista In videofile
            If CheckBox1.Checked = False Then
                Dim rowindex As Integer = DataGridView1.Rows.Add()
                Dim row As DataGridViewRow = DataGridView1.Rows(rowindex)
                Select Case onefile.statusfile
                    Case 0
                        row.Cells(0).Value = ""
                    Case 1
                        row.Cells(0).Value = "Playing"
                    Case 2
                        row.Cells(0).Value = ""
                End Select
                row.Cells(1).Value = onefile.starttime.ToLongTimeString & " " & onefile.starttime.ToShortDateString
                row.Cells(2).Value = onefile.endtime.ToLongTimeString & " " & onefile.endtime.ToShortDateString
                row.Cells(3).Value = onefile.file
                row.Cells(4).Value = i
            Else
                If DateTimePicker1.Value.ToShortDateString = onefile.starttime.ToShortDateString Or DateTimePicker1.Value.ToShortDateString = onefile.endtime.ToShortDateString Then
                    Dim rowindex As Integer = DataGridView1.Rows.Add()
                    Dim row As DataGridViewRow = DataGridView1.Rows(rowindex)
                    Select Case onefile.statusfile
                        Case 0
                            row.Cells(0).Value = ""
                        Case 1
                            row.Cells(0).Value = "Playing"
                        Case 2
                            row.Cells(0).Value = ""
                    End Select
                    row.Cells(1).Value = onefile.starttime.ToLongTimeString & " " & onefile.starttime.ToShortDateString
                    row.Cells(2).Value = onefile.endtime.ToLongTimeString & " " & onefile.endtime.ToShortDateString
                    row.Cells(3).Value = onefile.file
                    row.Cells(4).Value = i
                End If
            End If
            i += 1
        Next
    End Sub


    ''' <summary>
    ''' Tag holds the connection state as text: "0" means the next click connects, "1" means it
    ''' disconnects.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If Button1.Tag = "0" Then
            ' Handlers are removed before being added, so repeated connects do not attach them
            ' twice and fire each event more than once.
            RemoveHandler obsw.Connected, AddressOf obs_connected
            RemoveHandler obsw.Disconnected, AddressOf obs_disconnected
            RemoveHandler obsw.OBSExit, AddressOf obs_exit
            RemoveHandler obsw.MediaEnded, AddressOf obs_mediaend
            AddHandler obsw.Connected, AddressOf obs_connected
            AddHandler obsw.Disconnected, AddressOf obs_disconnected
            AddHandler obsw.OBSExit, AddressOf obs_exit
            AddHandler obsw.MediaEnded, AddressOf obs_mediaend
            ' The address is built from the host and port boxes; TextBox8 is passed as the
            ' password.
            obsw.Connect("ws://" & TextBox1.Text & ":" & TextBox2.Text, TextBox8.Text)
            ' The settings are stored with SaveSetting at each connect and read back by
            ' Form1_Shown at the next start.
            SaveSetting("VallaRix", "Scheduler for OBS", "adresip", TextBox1.Text)
            SaveSetting("VallaRix", "Scheduler for OBS", "port", TextBox2.Text)
            SaveSetting("VallaRix", "Scheduler for OBS", "sc1", TextBox3.Text)
            SaveSetting("VallaRix", "Scheduler for OBS", "sc2", TextBox6.Text)
            SaveSetting("VallaRix", "Scheduler for OBS", "ms1", TextBox4.Text)
            SaveSetting("VallaRix", "Scheduler for OBS", "ms2", TextBox5.Text)
            SaveSetting("VallaRix", "Scheduler for OBS", "sc3", TextBox7.Text)
            SaveSetting("VallaRix", "Scheduler for OBS", "pass", TextBox8.Text)
            Button1.Tag = "1"
            Button1.Text = "Disconnect"
        Else
            Button1.Tag = "0"
            Button1.Text = "Connect"
            obsw.Disconnect()
        End If
    End Sub

    ''' <summary>
    ''' Restores the connection settings, loads the saved list into videofile, shows it and starts
    ''' the folder worker; the worker's first scan comes 60 s after it starts.
    ''' </summary>
    Private Sub Form1_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        TextBox1.Text = GetSetting("VallaRix", "Scheduler for OBS", "adresip", "")
        TextBox2.Text = GetSetting("VallaRix", "Scheduler for OBS", "port", "")
        TextBox3.Text = GetSetting("VallaRix", "Scheduler for OBS", "sc1", "")
        TextBox6.Text = GetSetting("VallaRix", "Scheduler for OBS", "sc2", "")
        TextBox7.Text = GetSetting("VallaRix", "Scheduler for OBS", "sc3", "")
        TextBox4.Text = GetSetting("VallaRix", "Scheduler for OBS", "ms1", "")
        TextBox5.Text = GetSetting("VallaRix", "Scheduler for OBS", "ms2", "")
        TextBox8.Text = GetSetting("VallaRix", "Scheduler for OBS", "pass", "")
        videofile = readdata()
        showlist()
        watek.Start()


    End Sub

    ''' <summary>
    ''' Moves the selected entry one place up. The two entries swap places and are laid out again
    ''' from the earlier start: the moved entry takes that start and keeps its length, and the other
    ''' follows right after with its own length, so the pair still covers the same span. Example:
    ''' previous 10:00–10:20 and selected 10:20–10:50 become selected 10:00–10:30 and previous
    ''' 10:30–10:50.
    ''' </summary>
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        If DataGridView1.SelectedRows.Count > 0 Then
            ' An entry at index 0 is already first.
            If DataGridView1.SelectedRows(0).Cells(4).Value > 0 Then
                Dim tmp1 As lista
                tmp1 = videofile(DataGridView1.SelectedRows(0).Cells(4).Value)
                ' Slot k now holds the previous entry, so the reads of slot k below see that
                ' entry, while tmp1 keeps the selected one until it is stored at k-1.
                videofile(DataGridView1.SelectedRows(0).Cells(4).Value) = videofile(DataGridView1.SelectedRows(0).Cells(4).Value - 1)
                Dim tmptime As DateTime = tmp1.starttime
                Dim tmptime1 As DateTime = tmp1.endtime
                Dim ts As TimeSpan = tmptime1.Subtract(tmptime)
                Dim start1 As DateTime = CType(videofile(DataGridView1.SelectedRows(0).Cells(4).Value), lista).starttime
                Dim end1 As DateTime = CType(videofile(DataGridView1.SelectedRows(0).Cells(4).Value), lista).endtime
                Dim ts1 As TimeSpan = end1.Subtract(start1)
                tmp1.starttime = start1
                tmp1.endtime = start1.Add(ts)
                CType(videofile(DataGridView1.SelectedRows(0).Cells(4).Value), lista).starttime = tmp1.endtime
                CType(videofile(DataGridView1.SelectedRows(0).Cells(4).Value), lista).endtime = tmp1.endtime.Add(ts1)
                videofile(DataGridView1.SelectedRows(0).Cells(4).Value - 1) = tmp1
                savedata(videofile)
                showlist()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Moves the selected entry one place down, mirroring Button4: the next entry takes the
    ''' selected entry's start with its own length and the selected entry follows it. Example:
    ''' selected 10:00–10:30 and next 10:30–10:40 become next 10:00–10:10 and selected 10:10–10:40.
    ''' </summary>
    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        If DataGridView1.SelectedRows.Count > 0 Then
            ' The last entry has nothing below it to swap with.
            If DataGridView1.SelectedRows(0).Cells(4).Value + 1 < videofile.Count Then
                Dim tmp1 As lista
                tmp1 = videofile(DataGridView1.SelectedRows(0).Cells(4).Value)
                videofile(DataGridView1.SelectedRows(0).Cells(4).Value) = videofile(DataGridView1.SelectedRows(0).Cells(4).Value + 1)
                Dim tmptime As DateTime = tmp1.starttime
                Dim tmptime1 As DateTime = tmp1.endtime
                Dim ts As TimeSpan = tmptime1.Subtract(tmptime)
                Dim start1 As DateTime = CType(videofile(DataGridView1.SelectedRows(0).Cells(4).Value), lista).starttime
                Dim end1 As DateTime = CType(videofile(DataGridView1.SelectedRows(0).Cells(4).Value), lista).endtime
                Dim ts1 As TimeSpan = end1.Subtract(start1)
                CType(videofile(DataGridView1.SelectedRows(0).Cells(4).Value), lista).starttime = tmptime
                CType(videofile(DataGridView1.SelectedRows(0).Cells(4).Value), lista).endtime = tmptime.Add(ts1)
                tmp1.starttime = CType(videofile(DataGridView1.SelectedRows(0).Cells(4).Value), lista).endtime
                tmp1.endtime = CType(videofile(DataGridView1.SelectedRows(0).Cells(4).Value), lista).endtime.Add(ts)
                videofile(DataGridView1.SelectedRows(0).Cells(4).Value + 1) = tmp1
                savedata(videofile)
                showlist()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Deletes the selected entry; the times of the entries after it are left as they were.
    ''' </summary>
    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        If DataGridView1.SelectedRows.Count = 1 Then
            Dim usun As Integer = DataGridView1.SelectedRows(0).Cells(4).Value
            videofile.RemoveAt(usun)
            ' The entry on air moves up one place when an entry before it goes.
            If usun < tmplayer Then tmplayer -= 1
            savedata(videofile)
            showlist()
        End If

    End Sub

    ''' <summary>
    ''' Returns a file's duration from the Windows shell media property, or zero when the file does
    ''' not exist.
    ''' </summary>
    Function getduration(ByVal filename As String) As TimeSpan
        Dim sumtime As TimeSpan
        If File.Exists(filename) Then
            ' A file whose duration cannot be read counts as none.
            TimeSpan.TryParse(Microsoft.WindowsAPICodePack.Shell.ShellObject.FromParsingName(filename).Properties.System.Media.Duration.FormatForDisplay(Microsoft.WindowsAPICodePack.Shell.PropertySystem.PropertyDescriptionFormatOptions.None), sumtime)
        End If
        Return sumtime
    End Function

    ''' <summary>
    ''' Lays the schedule out end to end from a chosen time, defaulting to 5 s from now. A single
    ''' file lasts its duration, a folder the sum of its files' durations, and each entry starts
    ''' where the previous one ended. Example: from 12:00:00, a 5 min file runs 12:00:00–12:05:00
    ''' and a folder of 3 min and 4 min files runs 12:05:00–12:12:00.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Dim start As New RecalculateTime
        start.DateTimePicker1.Value = Now.AddSeconds(5)
        If start.ShowDialog = DialogResult.OK Then
            Dim tmp As DateTime = start.DateTimePicker1.Value
            ' With the filter on, only the entries of the shown day are chained, in row order,
            ' which is list order; the others keep their times.
            If CheckBox1.Checked = False Then
                For i As Integer = 0 To videofile.Count - 1
                    Dim tmp1 As lista = videofile(i)
                    tmp1.starttime = tmp
                    Select Case tmp1.typeelement
                        Case 1
                            Dim duration = getduration(tmp1.file)
                            tmp1.endtime = tmp.Add(duration)
                            tmp = tmp.Add(duration)
                        Case 2, 3, 4, 5
                            For Each ft As String In tmp1.getfolderfiles
                                Dim duration = getduration(ft)
                                tmp = tmp.Add(duration)
                            Next
                            ' The folder plays from its first file again at its new time.
                            tmp1.mode = 0
                            tmp1.endtime = tmp
                    End Select
                Next
            Else
                For i As Integer = 0 To DataGridView1.RowCount - 1
                    Dim tmp1 As lista = videofile(DataGridView1.Rows(i).Cells(4).Value)
                    tmp1.starttime = tmp
                    Select Case tmp1.typeelement
                        Case 1
                            Dim duration = getduration(tmp1.file)
                            tmp1.endtime = tmp.Add(duration)
                            tmp = tmp.Add(duration)
                        Case 2, 3, 4, 5
                            For Each ft As String In tmp1.getfolderfiles
                                Dim duration = getduration(ft)
                                tmp = tmp.Add(duration)
                            Next
                            tmp1.mode = 0
                            tmp1.endtime = tmp
                    End Select
                Next

            End If
            showlist()
            savedata(videofile)
        End If
        start.Dispose()
    End Sub

    ''' <summary>
    ''' Colours a row green with white text when its status cell holds text such as Playing, and
    ''' white with black text otherwise; showlist and Timer1_Tick set that cell.
    ''' </summary>
    Private Sub DataGridView1_RowPostPaint(sender As Object, e As DataGridViewRowPostPaintEventArgs) Handles DataGridView1.RowPostPaint
        If DataGridView1.Rows(e.RowIndex).Cells(0).Value <> "" Then
            Dim row As DataGridViewRow = Me.DataGridView1.Rows(e.RowIndex)
            row.DefaultCellStyle.BackColor = Color.Green
            row.DefaultCellStyle.ForeColor = Color.White
        Else
            Dim row As DataGridViewRow = Me.DataGridView1.Rows(e.RowIndex)
            row.DefaultCellStyle.BackColor = Color.White
            row.DefaultCellStyle.ForeColor = Color.Black
        End If
    End Sub

    ''' <summary>
    ''' A new filter day means a different set of rows, so the grid is rebuilt.
    ''' </summary>
    Private Sub DateTimePicker1_ValueChanged(sender As Object, e As EventArgs) Handles DateTimePicker1.ValueChanged
        showlist()
    End Sub

    ''' <summary>
    ''' Switching the filter on or off rebuilds the grid with or without it.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged
        showlist()
    End Sub

    ''' <summary>
    ''' Stops the worker loop, which otherwise runs forever and keeps the process alive.
    ''' </summary>
    Private Sub Form1_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        koniec = True
    End Sub

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub
End Class
