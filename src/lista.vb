''' <summary>
''' Holds one schedule entry: a path, a type code, a start and end time window, a folder mode, a
''' status value and, for folder entries, a list of file paths. Module1 creates, fills and
''' serialises these entries. find tests whether a moment lies inside the window.
''' </summary>
Public Class lista
    'zwraca jaki plik ma być aktywny aktualnie 
    Private startczas As Date

    Private stopczas As Date
    Private statusplik As Integer
    Private plik As String
    Private typ As Integer
    Private foldermode As Integer
    ''' <summary>
    ''' The list is created with the object, so addfolderfile works right after construction.
    ''' </summary>
    Private folderlist As ArrayList = New ArrayList

    Public Sub New()
        Me.foldermode = 0
    End Sub

    Public Sub folderfiles_clear()
        folderlist.Clear()
    End Sub

    ''' <summary>
    ''' Each assignment appends the path, and duplicates are kept.
    ''' </summary>
    Public WriteOnly Property addfolderfile As String
        Set(ByVal value As String)
            folderlist.Add(value)
        End Set
    End Property

    ''' <summary>
    ''' The internal list itself is returned, so changes made through it change this entry.
    ''' </summary>
    Public ReadOnly Property getfolderfiles() As ArrayList
        Get
            Return folderlist
        End Get
    End Property

    ''' <summary>
    ''' Both the constructor and readdata set the mode to 0 for new and loaded entries.
    ''' </summary>
    Public Property mode As Integer
        Get
            Return foldermode
        End Get
        Set(ByVal value As Integer)
            foldermode = value

        End Set
    End Property

    ''' <summary>
    ''' readdata sets 1 for an existing file, and savedata treats 2 to 5 as folders that carry a
    ''' file list.
    ''' </summary>
    Public Property typeelement As Integer
        Get
            Return typ
        End Get
        Set(ByVal value As Integer)
            typ = value

        End Set
    End Property

    Public Property starttime As Date
        Get
            Return startczas
        End Get
        Set(ByVal value As Date)
            startczas = value
        End Set
    End Property

    Public Property endtime As Date
        Get
            Return stopczas
        End Get
        Set(ByVal value As Date)
            stopczas = value
        End Set
    End Property

    Public Property file As String
        Get
            Return plik
        End Get
        Set(ByVal value As String)
            plik = value
        End Set
    End Property

    Public Property statusfile As Integer
        Get
            Return statusplik
        End Get
        Set(ByVal value As Integer)
            statusplik = value
        End Set
    End Property

    'zwraca prawdę, jeżeli w przedziale czasowym znajduje się właściwy element
    Public Function find(ByVal searchtime As Date) As Boolean
        ' Both bounds are exclusive. For a window of 10:00 to 11:00, 10:30 returns True, while
        ' exactly 10:00 or 11:00 returns False.
        If searchtime > startczas And searchtime < stopczas Then
            Return True
        Else : Return False
        End If
    End Function

End Class
