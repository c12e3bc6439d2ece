Imports System.Windows.Forms

Module Module1
    Public videofile As ArrayList = New ArrayList
    'zapisuje dane do pliku
    Sub savedata(ByVal videofile As ArrayList)
        ' False overwrites the whole file. The path is relative to the current working directory.
        Dim plikzapisu As IO.StreamWriter = My.Computer.FileSystem.OpenTextFileWriter("data.txt", False)
        For Each element In videofile
            Dim linel As lista = element
            plikzapisu.WriteLine(linel.file)
            ' Only types 2 to 5 get the type, count and file lines. Any other type writes just
            ' path, start and end.
            If linel.typeelement = 2 Or linel.typeelement = 3 Or linel.typeelement = 4 Or linel.typeelement = 5 Then
                plikzapisu.WriteLine(linel.typeelement)
                plikzapisu.WriteLine(linel.getfolderfiles.Count)
                For Each orderfile In linel.getfolderfiles
                    Dim orderfilelocal As String = orderfile
                    plikzapisu.WriteLine(orderfilelocal)
                Next
            End If
            ' Dates are written as text in the current culture format and parsed back the same
            ' way, so loading under another culture can misread them.
            plikzapisu.WriteLine(linel.starttime)
            plikzapisu.WriteLine(linel.endtime)
        Next
        plikzapisu.Close()
    End Sub
    'czyta dane z pliku
    Function readdata() As ArrayList
        Dim videofile As ArrayList = New ArrayList
        If IO.File.Exists("data.txt") Then
            Dim plikodczytu As IO.StreamReader = My.Computer.FileSystem.OpenTextFileReader("data.txt")
            Do Until plikodczytu.EndOfStream
                Dim linel As New lista
                linel.file = plikodczytu.ReadLine
                ' The layout of the lines that follow is decided by what exists on disk at load
                ' time, not by a stored marker.
                If IO.File.Exists(linel.file) Then
                    linel.typeelement = 1
                ElseIf IO.Directory.Exists(linel.file) Then
                    linel.typeelement = plikodczytu.ReadLine
                    ' A folder entry always ends up with a type of at least 2.
                    If linel.typeelement < 2 Then
                        linel.typeelement = 2
                    End If
                    linel.mode = 0
                    ' Reads as many lines as the stored count. A count of 0 reads none.
                    For i = 0 To CInt(CStr(CInt(plikodczytu.ReadLine)) - 1)
                        linel.addfolderfile = plikodczytu.ReadLine
                    Next
                End If
                linel.starttime = plikodczytu.ReadLine
                linel.endtime = plikodczytu.ReadLine

                videofile.Add(linel)
            Loop
            plikodczytu.Close()
        End If
        Return videofile
    End Function
End Module
