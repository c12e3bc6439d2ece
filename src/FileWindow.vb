''' <summary>
''' Window whose grid lists a folder's files, each with its duration.
''' </summary>
Public Class FileWindow
End Class
