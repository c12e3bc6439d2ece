' Stand-in for the shell part of the Windows API Code Pack (Microsoft.WindowsAPICodePack.Shell),
' which needs the Windows shell and is not served here. It holds only what the program calls: a
' media file's duration, read with TagLibSharp and shown as the shell shows it (hh:mm:ss).
Namespace Microsoft.WindowsAPICodePack.Shell

    Public Class ShellObject
        Private ReadOnly path As String

        Private Sub New(path As String)
            Me.path = path
        End Sub

        Public Shared Function FromParsingName(parsingName As String) As ShellObject
            Return New ShellObject(parsingName)
        End Function

        Public ReadOnly Property Properties As ShellProperties
            Get
                Return New ShellProperties(path)
            End Get
        End Property
    End Class

    Public Class ShellProperties
        Private ReadOnly path As String

        Friend Sub New(path As String)
            Me.path = path
        End Sub

        Public ReadOnly Property System As SystemProperties
            Get
                Return New SystemProperties(path)
            End Get
        End Property
    End Class

    Public Class SystemProperties
        Private ReadOnly path As String

        Friend Sub New(path As String)
            Me.path = path
        End Sub

        Public ReadOnly Property Media As MediaProperties
            Get
                Return New MediaProperties(path)
            End Get
        End Property
    End Class

    Public Class MediaProperties
        Private ReadOnly path As String

        Friend Sub New(path As String)
            Me.path = path
        End Sub

        ''' <summary>
        ''' The media's length. A file with no readable length shows as an empty text, as the shell
        ''' shows a file that has no duration.
        ''' </summary>
        Public ReadOnly Property Duration As PropertySystem.ShellProperty(Of Global.System.Nullable(Of Global.System.UInt64))
            Get
                Dim display As String = ""
                Try
                    Using media = TagLib.File.Create(path)
                        Dim length As Global.System.TimeSpan = media.Properties.Duration
                        If length > Global.System.TimeSpan.Zero Then display = length.ToString("hh\:mm\:ss")
                    End Using
                Catch ex As Global.System.Exception
                End Try
                Return New PropertySystem.ShellProperty(Of Global.System.Nullable(Of Global.System.UInt64))(display)
            End Get
        End Property
    End Class

End Namespace

Namespace Microsoft.WindowsAPICodePack.Shell.PropertySystem

    Public Enum PropertyDescriptionFormatOptions
        None = 0
    End Enum

    Public Class ShellProperty(Of T)
        Private ReadOnly display As String

        Friend Sub New(display As String)
            Me.display = display
        End Sub

        Public Function FormatForDisplay(format As PropertyDescriptionFormatOptions) As String
            Return display
        End Function
    End Class

End Namespace
