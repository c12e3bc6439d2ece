' A plain stand-in for OBS Studio, which cannot run here: a websocket server on 127.0.0.1 that
' answers the obs-websocket 4.x requests that the scheduler sends. It keeps the current scene, each
' media source's settings and a play clock for each source: a file set as local_file plays from 0
' for its real length (read with TagLibSharp), then the source reports "ended" and MediaEnded goes
' to the clients. It renders nothing; it prints each scene switch, file loaded and media end.
' Start: dotnet ObsStandIn.dll PORT [PASSWORD]
Imports System.Net
Imports System.Net.WebSockets
Imports System.Security.Cryptography
Imports System.Text
Imports System.Threading
Imports Newtonsoft.Json.Linq

Module Program
    Private password As String
    Private currentScene As String = ""
    Private ReadOnly sources As New Dictionary(Of String, MediaPlayer)
    Private ReadOnly clients As New List(Of WebSocket)

    Private Class MediaPlayer
        Public Settings As New JObject
        Public Started As DateTime
        Public Length As TimeSpan
        Public Clock As CancellationTokenSource
    End Class

    Sub Main(args As String())
        password = If(args.Length > 1, args(1), "")
        Dim listener As New HttpListener
        listener.Prefixes.Add("http://127.0.0.1:" & args(0) & "/")
        listener.Start()
        AddHandler Console.CancelKeyPress, Sub(sender, e)
                                               Broadcast(New JObject From {{"update-type", "Exiting"}})
                                               Console.WriteLine("Exiting")
                                           End Sub
        Console.WriteLine("Stand-in OBS listening on ws://127.0.0.1:" & args(0))
        Do
            Dim context As HttpListenerContext = listener.GetContext()
            If context.Request.IsWebSocketRequest Then
                Task.Run(Sub() Serve(context))
            Else
                context.Response.StatusCode = 400
                context.Response.Close()
            End If
        Loop
    End Sub

    Private Sub Serve(context As HttpListenerContext)
        Dim ws As WebSocket = context.AcceptWebSocketAsync(Nothing).Result.WebSocket
        SyncLock clients
            clients.Add(ws)
        End SyncLock
        Dim challenge As String = Convert.ToBase64String(RandomNumberGenerator.GetBytes(16))
        Dim salt As String = Convert.ToBase64String(RandomNumberGenerator.GetBytes(16))
        Dim authenticated As Boolean = password = ""
        Dim buffer(65535) As Byte
        Dim message As New IO.MemoryStream
        Try
            Do
                Dim part As WebSocketReceiveResult = ws.ReceiveAsync(New ArraySegment(Of Byte)(buffer), CancellationToken.None).Result
                If part.MessageType = WebSocketMessageType.Close Then
                    ws.CloseOutputAsync(WebSocketCloseStatus.NormalClosure, "", CancellationToken.None).Wait()
                    Exit Do
                End If
                message.Write(buffer, 0, part.Count)
                If Not part.EndOfMessage Then Continue Do
                Dim request As JObject = JObject.Parse(Encoding.UTF8.GetString(message.ToArray()))
                message.SetLength(0)
                Dim answer As New JObject From {{"message-id", request("message-id")}, {"status", "ok"}}
                Try
                    Dim requestType As String = request.Value(Of String)("request-type")
                    Select Case requestType
                        Case "GetAuthRequired"
                            answer("authRequired") = Not authenticated
                            If Not authenticated Then
                                answer("challenge") = challenge
                                answer("salt") = salt
                            End If
                        Case "Authenticate"
                            authenticated = request.Value(Of String)("auth") = Hash(Hash(password & salt) & challenge)
                            If Not authenticated Then Throw New Exception("Authentication Failed.")
                        Case Else
                            If Not authenticated Then Throw New Exception("Not Authenticated")
                            Respond(requestType, request, answer)
                    End Select
                Catch ex As Exception
                    answer("status") = "error"
                    answer("error") = ex.Message
                End Try
                Send(ws, answer)
            Loop
        Catch ex As Exception
        End Try
        SyncLock clients
            clients.Remove(ws)
        End SyncLock
    End Sub

    Private Sub Respond(requestType As String, request As JObject, answer As JObject)
        Dim sourceName As String = request.Value(Of String)("sourceName")
        Select Case requestType
            Case "GetCurrentScene"
                answer("name") = currentScene
            Case "SetCurrentScene"
                ' Any scene name is taken, including one never created, where OBS answers that the
                ' requested scene does not exist.
                currentScene = request.Value(Of String)("scene-name")
                Console.WriteLine("Scene: " & currentScene)
            Case "GetSourceSettings"
                answer("sourceName") = sourceName
                answer("sourceSettings") = Player(sourceName).Settings
            Case "SetSourceSettings"
                Load(sourceName, request.Value(Of JObject)("sourceSettings"))
            Case "GetMediaState"
                Dim source As MediaPlayer = Player(sourceName)
                ' Only none, playing and ended occur here; OBS also reports states such as paused
                ' and stopped.
                answer("mediaState") = If(source.Clock Is Nothing, "none", If(DateTime.Now - source.Started < source.Length, "playing", "ended"))
            Case "GetMediaTime"
                Dim source As MediaPlayer = Player(sourceName)
                answer("timestamp") = If(source.Clock Is Nothing, 0, CLng(Math.Min((DateTime.Now - source.Started).TotalMilliseconds, source.Length.TotalMilliseconds)))
            Case "GetMediaDuration"
                answer("mediaDuration") = CLng(Player(sourceName).Length.TotalMilliseconds)
            Case Else
                Throw New Exception("invalid request type")
        End Select
    End Sub

    ''' <summary>The named media source; any name is taken as a media source with no settings yet.</summary>
    Private Function Player(name As String) As MediaPlayer
        SyncLock sources
            ' OBS answers a name that is no source with an error; here the name gets an empty
            ' player.
            If Not sources.ContainsKey(name) Then sources(name) = New MediaPlayer
            Return sources(name)
        End SyncLock
    End Function

    ''' <summary>Merges the settings; a new local_file plays from 0 and its end is announced.</summary>
    Private Sub Load(name As String, settings As JObject)
        Dim source As MediaPlayer = Player(name)
        source.Settings.Merge(settings)
        Dim file As String = settings.Value(Of String)("local_file")
        If file Is Nothing Then Exit Sub
        source.Clock?.Cancel()
        source.Length = TimeSpan.Zero
        Try
            Using media = TagLib.File.Create(file)
                source.Length = media.Properties.Duration
            End Using
        Catch ex As Exception
        End Try
        source.Started = DateTime.Now
        source.Clock = New CancellationTokenSource
        Dim clock As CancellationToken = source.Clock.Token
        Console.WriteLine("Loaded " & name & ": " & file & " (" & source.Length.ToString("hh\:mm\:ss") & ")")
        Task.Delay(source.Length, clock).ContinueWith(
            Sub(t)
                If t.IsCanceled Then Exit Sub
                Console.WriteLine("Media ended: " & name)
                Broadcast(New JObject From {{"update-type", "MediaEnded"}, {"sourceName", name}, {"sourceKind", "ffmpeg_source"}})
            End Sub)
    End Sub

    Private Sub Broadcast(message As JObject)
        SyncLock clients
            For Each client In clients
                Send(client, message)
            Next
        End SyncLock
    End Sub

    Private Sub Send(ws As WebSocket, message As JObject)
        SyncLock ws
            Try
                ws.SendAsync(Encoding.UTF8.GetBytes(message.ToString()), WebSocketMessageType.Text, True, CancellationToken.None).Wait()
            Catch ex As Exception
            End Try
        End SyncLock
    End Sub

    Private Function Hash(text As String) As String
        Return Convert.ToBase64String(SHA256.HashData(Encoding.UTF8.GetBytes(text)))
    End Function
End Module
