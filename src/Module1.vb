' Saves a list of lista entries to data.txt in the working directory and loads them back. savedata
' writes each entry as a path line. For type codes 2 to 5 it then writes the type, a file count
' and that many file lines. Every entry ends with start and end time lines. readdata walks the
' same layout line by line, so both methods must change together. readdata returns a fresh list
' and leaves the public videofile list untouched.
Imports System.Windows.Forms

Module Module1
    Public videofile As ArrayList = New ArrayList
    'zapisuje dane do pliku
    Sub savedata(ByVal videofile As ArrayList)
        ' False overwrites data.txt on each save rather than appending.
        Dim plikzapisu As IO.StreamWriter = My.Computer.FileSystem.OpenTextFileWriter("data.txt", False)
        For Each linel As lista In videofile
            plikzapisu.WriteLine(linel.file)
            If linel.typeelement = 2 Or linel.typeelement = 3 Or linel.typeelement = 4 Or linel.typeelement = 5 Then
                plikzapisu.WriteLine(linel.typeelement)
                plikzapisu.WriteLine(linel.getfolderfiles.Count)
                For Each orderfile As String In linel.getfolderfiles
                    plikzapisu.WriteLine(orderfile)
                Next
            End If
            ' Dates are written with their default text form and converted back from a string by
            ' readdata, so both must run under the same culture settings.
            plikzapisu.WriteLine(linel.starttime)
            plikzapisu.WriteLine(linel.endtime)
        Next
        plikzapisu.Close()
    End Sub
    'czyta dane z pliku
    Function readdata() As ArrayList
        Dim videofile As ArrayList = New ArrayList
        If IO.File.Exists("data.txt") Then
            Using plikodczytu As IO.StreamReader = My.Computer.FileSystem.OpenTextFileReader("data.txt")
                Do Until plikodczytu.EndOfStream
                    Dim linel As New lista
                    linel.file = plikodczytu.ReadLine
                    ' savedata follows a folder entry's path with its type, count and file lines and
                    ' a file entry's with its start, so a number there marks a folder, even one that
                    ' is gone from the disk.
                    Dim linia As String = plikodczytu.ReadLine
                    ' A path that exists as a file becomes type 1. If it is neither a file nor
                    ' followed by a number, the type stays 0 and the line is read as the start
                    ' time.
                    If IO.File.Exists(linel.file) Then
                        linel.typeelement = 1
                    ElseIf IsNumeric(linia) Then
                        linel.typeelement = linia
                        ' A stored type below 2 is raised to 2, so a loaded folder entry is always
                        ' saved again with its file list.
                        If linel.typeelement < 2 Then
                            linel.typeelement = 2
                        End If
                        linel.mode = 0
                        ' A count of 0 gives the range 0 To -1, so no file lines are read.
                        For i = 0 To CInt(plikodczytu.ReadLine) - 1
                            linel.addfolderfile = plikodczytu.ReadLine
                        Next
                        ' Once the file lines are consumed, the next line is the start time.
                        linia = plikodczytu.ReadLine
                    End If
                    linel.starttime = linia
                    linel.endtime = plikodczytu.ReadLine

                    videofile.Add(linel)
                Loop
            End Using
        End If
        Return videofile
    End Function
End Module
