Imports Microsoft.WindowsAPICodePack.Shell

Public Class OpenFile

    ''' <summary>
    ''' Length added to DateTimePicker1's value to get the end time. It comes from one file's
    ''' duration, or from the sum over a folder as worked out by timesum.
    ''' </summary>
    Public duration1 As TimeSpan
    ''' <summary>
    ''' Gates Save and the start picker's update of the end time. Button1 clears it before its
    ''' dialog opens, so a cancelled file choice leaves Save refused.
    ''' </summary>
    Public gotfile As Boolean = False
    Public foldermode As Boolean = False
    ''' <summary>
    ''' Full paths of the folder files whose duration could be read, in the order chosen by
    ''' ComboBox1. Each timesum call builds a new list.
    ''' </summary>
    Public folderlistfile As ArrayList = New ArrayList

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim fdialog As OpenFileDialog = New OpenFileDialog
        fdialog.Multiselect = False
        gotfile = False
        If fdialog.ShowDialog() = DialogResult.OK Then
            ' The order list and the file list button only apply in folder mode, so picking a
            ' single file turns them off.
            ComboBox1.Enabled = False
            Button5.Enabled = False
            foldermode = False
            Label2.Text = fdialog.FileName
            Dim p = ShellObject.FromParsingName(fdialog.FileName)
            Dim pv As PropertySystem.ShellProperty(Of System.Nullable(Of System.UInt64)) = p.Properties.System.Media.Duration
            Dim s As String = pv.FormatForDisplay(PropertySystem.PropertyDescriptionFormatOptions.None)
            ' The display text is parsed as a TimeSpan, e.g. "00:03:25" gives 3 min 25 s. A file
            ' whose duration cannot be read is not taken, so Save still asks for a video file.
            If Not TimeSpan.TryParse(s, duration1) Then Exit Sub
            Label5.Text = "Duration:" + s
            gotfile = True
            ' The end is the start plus the duration. For example, 10:00:00 plus 00:03:25 gives
            ' 10:03:25.
            DateTimePicker2.Value = DateTimePicker1.Value.Add(duration1)
        End If
    End Sub

    Private Sub DateTimePicker1_ValueChanged(sender As Object, e As EventArgs) Handles DateTimePicker1.ValueChanged
        If gotfile Then
            DateTimePicker2.Value = DateTimePicker1.Value.Add(duration1)
        End If
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        If Not gotfile Then
            MessageBox.Show("Please select video file")
            Exit Sub
        End If
        ' The chosen start and end are checked against each existing entry in videofile before the
        ' dialog closes with OK.
        For Each p As lista In videofile
            ' Refused when the new entry starts inside another, at its start, or runs across it.
            If p.find(DateTimePicker1.Value) Or DateTimePicker1.Value = p.starttime Or (DateTimePicker1.Value < p.starttime And DateTimePicker2.Value > p.starttime) Then
                MessageBox.Show("Check date and time")
                Exit Sub
            End If
        Next
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        gotfile = False
        Dim fdialog As FolderBrowserDialog = New FolderBrowserDialog
        If fdialog.ShowDialog() = DialogResult.OK Then
            foldermode = True
            Label2.Text = fdialog.SelectedPath
            ComboBox1.Enabled = True
            ' This raises SelectedIndexChanged only if the index really changes, so the sum is
            ' also worked out directly below.
            ComboBox1.SelectedIndex = 0
            Button5.Enabled = True
            duration1 = timesum(Label2.Text)
            Label5.Text = "Duration:" + duration1.ToString("hh\:mm\:ss")
            gotfile = True
            DateTimePicker2.Value = DateTimePicker1.Value.Add(duration1)
        End If
    End Sub

    Public Function timesum(folder As String) As TimeSpan
        Dim totaltime As New TimeSpan
        Dim di = New System.IO.DirectoryInfo(folder)
        Dim t As New Random
        Dim outsort() As System.IO.FileInfo

        Dim s As System.IO.FileInfo
        ' Indexes 0 and 4 sort by name ascending, 1 and 5 by name descending, and 2, 3 and 6 sort
        ' on a fresh random key for each file, which shuffles them.
        Select Case ComboBox1.SelectedIndex
            Case 0, 4
                outsort = (From fi1 In di.GetFiles("*.*") Order By fi1.Name).ToArray()
            Case 1, 5
                outsort = (From fi1 In di.GetFiles("*.*") Order By fi1.Name Descending).ToArray()
            Case 2, 6
                outsort = (From fi1 In di.GetFiles("*.*") Order By t.Next).ToArray()
            Case 3
                outsort = (From fi1 In di.GetFiles("*.*") Order By t.Next).ToArray()
        End Select
        folderlistfile = New ArrayList
        For Each s In outsort
            Try
                Dim p = ShellObject.FromParsingName(s.FullName)
                Dim pv As PropertySystem.ShellProperty(Of System.Nullable(Of System.UInt64)) = p.Properties.System.Media.Duration
                ' TimeSpan.Parse throws when the duration text is not a time. The empty Catch then
                ' skips that file, so it adds no time and stays out of folderlistfile.
                Dim duration = TimeSpan.Parse(pv.FormatForDisplay(PropertySystem.PropertyDescriptionFormatOptions.None))
                totaltime = totaltime.Add(duration)
                folderlistfile.Add(s.FullName)
                ' In mode 3, adding files stops at the first one that carries start plus total
                ' past the current end time, and that file is still counted. For example, with
                ' start 10:00, end 10:30 and files of 20 minutes each, two files are kept, giving
                ' 40 minutes.
                If ComboBox1.SelectedIndex = 3 Then
                    If DateTimePicker1.Value.Add(totaltime) > DateTimePicker2.Value Then
                      Exit For
                    End If
                End If
            Catch ex As Exception
            End Try
        Next
        Return totaltime
    End Function

    ''' <summary>
    ''' Changing the order sums the folder again. In mode 3 the cut-off uses the end time as it
    ''' stood before this new sum.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox1.SelectedIndexChanged
        duration1 = timesum(Label2.Text)
        Label5.Text = "Duration:" + duration1.ToString("hh\:mm\:ss")
        DateTimePicker2.Value = DateTimePicker1.Value.Add(duration1)
    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        ' Lists each kept path with its duration text, read again from the shell, in a modal grid
        ' that is disposed once closed.
        Dim FileWindow As FileWindow = New FileWindow
        For Each s As String In folderlistfile
            Dim idx = FileWindow.DataGridView1.Rows.Add()
            FileWindow.DataGridView1.Rows(idx).Cells(0).Value = s
            Dim p = ShellObject.FromParsingName(s)
            Dim pv As PropertySystem.ShellProperty(Of System.Nullable(Of System.UInt64)) = p.Properties.System.Media.Duration
            Dim s1 As String = pv.FormatForDisplay(PropertySystem.PropertyDescriptionFormatOptions.None)
            FileWindow.DataGridView1.Rows(idx).Cells(1).Value = s1
        Next
        FileWindow.ShowDialog()
        FileWindow.Dispose()
    End Sub
End Class
