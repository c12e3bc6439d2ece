' Stand-in for the obs-websocket-dotnet client library (namespace OBSWebsocketDotNet), which is not
' served here. It speaks obs-websocket protocol 4.x to OBS Studio over ClientWebSocket, with only
' the requests and events that the program uses.
Imports System.Net.WebSockets
Imports System.Security.Cryptography
Imports System.Text
Imports System.Threading
Imports Newtonsoft.Json.Linq

Public Class OBSWebsocket
    Private socket As ClientWebSocket
    Private receiver As Thread
    Private ReadOnly sendLock As New Object
    Private ReadOnly pending As New Dictionary(Of String, TaskCompletionSource(Of JObject))
    Private lastId As Integer
    ''' <summary>1 from Connected until Disconnected is raised, so that it is raised once.</summary>
    Private announced As Integer

    Public Event Connected As EventHandler
    Public Event Disconnected As EventHandler
    Public Event OBSExit As EventHandler
    Public Event MediaEnded(sender As OBSWebsocket, sourceName As String, sourceKind As String)

    Public ReadOnly Property IsConnected As Boolean
        Get
            Return socket IsNot Nothing AndAlso socket.State = WebSocketState.Open
        End Get
    End Property

    ''' <summary>
    ''' Connects and authenticates when OBS asks for it, then raises Connected on this thread.
    ''' Throws when OBS cannot be reached or refuses the password.
    ''' </summary>
    Public Sub Connect(url As String, password As String)
        Dim ws As New ClientWebSocket
        Try
            ws.ConnectAsync(New Uri(url), CancellationToken.None).Wait()
        Catch ex As AggregateException
            Throw ex.InnerException
        End Try
        socket = ws
        receiver = New Thread(Sub() ReceiveLoop(ws))
        receiver.IsBackground = True
        receiver.Start()
        Try
            Dim auth As JObject = SendRequest("GetAuthRequired")
            If auth.Value(Of Boolean)("authRequired") Then
                Dim secret As String = Hash(password & auth.Value(Of String)("salt"))
                SendRequest("Authenticate", New JObject From {{"auth", Hash(secret & auth.Value(Of String)("challenge"))}})
            End If
        Catch
            Disconnect()
            Throw
        End Try
        announced = 1
        RaiseEvent Connected(Me, EventArgs.Empty)
    End Sub

    ''' <summary>Closes the connection and returns once its receiving loop has ended.</summary>
    Public Sub Disconnect()
        If socket Is Nothing Then Exit Sub
        Try
            socket.CloseAsync(WebSocketCloseStatus.NormalClosure, "", CancellationToken.None).Wait(2000)
        Catch ex As Exception
        End Try
        socket.Abort()
        receiver.Join()
    End Sub

    Public Function GetMediaSourceSettings(sourceName As String) As MediaSourceSettings
        Dim answer As JObject = SendRequest("GetSourceSettings", New JObject From {{"sourceName", sourceName}})
        Dim settings As New MediaSourceSettings With {.SourceName = sourceName}
        settings.Media.LocalFile = answer("sourceSettings")?.Value(Of String)("local_file")
        Return settings
    End Function

    Public Sub SetMediaSourceSettings(settings As MediaSourceSettings)
        ' Only local_file is sent back; the library's media settings carry further fields, which
        ' this stub neither reads nor writes.
        SendRequest("SetSourceSettings", New JObject From {{"sourceName", settings.SourceName},
                    {"sourceSettings", New JObject From {{"local_file", settings.Media.LocalFile}}}})
    End Sub

    Public Function GetCurrentScene() As OBSScene
        Return New OBSScene With {.Name = SendRequest("GetCurrentScene").Value(Of String)("name")}
    End Function

    Public Sub SetCurrentScene(sceneName As String)
        SendRequest("SetCurrentScene", New JObject From {{"scene-name", sceneName}})
    End Sub

    ''' <summary>OBS's state word: "playing", "ended", "none" and so on.</summary>
    Public Function GetMediaState(sourceName As String) As String
        Return SendRequest("GetMediaState", New JObject From {{"sourceName", sourceName}}).Value(Of String)("mediaState")
    End Function

    ''' <summary>Position in milliseconds.</summary>
    Public Function GetMediaTime(sourceName As String) As Integer
        Return SendRequest("GetMediaTime", New JObject From {{"sourceName", sourceName}}).Value(Of Integer)("timestamp")
    End Function

    ''' <summary>Length in milliseconds.</summary>
    Public Function GetMediaDuration(sourceName As String) As Integer
        Return SendRequest("GetMediaDuration", New JObject From {{"sourceName", sourceName}}).Value(Of Integer)("mediaDuration")
    End Function

    Private Shared Function Hash(text As String) As String
        Using sha As SHA256 = SHA256.Create()
            Return Convert.ToBase64String(sha.ComputeHash(Encoding.UTF8.GetBytes(text)))
        End Using
    End Function

    ''' <summary>Sends a request and waits for its answer; an "error" answer throws with its text.</summary>
    Private Function SendRequest(requestType As String, Optional fields As JObject = Nothing) As JObject
        Dim request As JObject = If(fields, New JObject)
        Dim id As String = Interlocked.Increment(lastId).ToString()
        request("request-type") = requestType
        request("message-id") = id
        Dim answer As New TaskCompletionSource(Of JObject)
        SyncLock pending
            pending(id) = answer
        End SyncLock
        Try
            SyncLock sendLock
                socket.SendAsync(New ArraySegment(Of Byte)(Encoding.UTF8.GetBytes(request.ToString())), WebSocketMessageType.Text, True, CancellationToken.None).Wait()
            End SyncLock
            answer.Task.Wait()
        Catch ex As AggregateException
            Throw ex.InnerException
        Finally
            SyncLock pending
                pending.Remove(id)
            End SyncLock
        End Try
        If answer.Task.Result.Value(Of String)("status") = "error" Then
            ' An error answer throws a plain Exception with the request type and OBS's text, where
            ' the library throws its ErrorResponseException, or AuthFailureException for a refused
            ' password.
            Throw New Exception(requestType & ": " & answer.Task.Result.Value(Of String)("error"))
        End If
        Return answer.Task.Result
    End Function

    ''' <summary>
    ''' Reads messages until the connection closes: answers go to their waiting requests, events are
    ''' raised on the thread pool so that their handlers may send requests.
    ''' </summary>
    Private Sub ReceiveLoop(ws As ClientWebSocket)
        Dim buffer(65535) As Byte
        Dim message As New IO.MemoryStream
        Try
            Do
                Dim part As WebSocketReceiveResult = ws.ReceiveAsync(New ArraySegment(Of Byte)(buffer), CancellationToken.None).Result
                If part.MessageType = WebSocketMessageType.Close Then Exit Do
                message.Write(buffer, 0, part.Count)
                If part.EndOfMessage Then
                    Dim received As JObject = JObject.Parse(Encoding.UTF8.GetString(message.ToArray()))
                    message.SetLength(0)
                    Dispatch(received)
                End If
            Loop
        Catch ex As Exception
        End Try
        ws.Abort()
        SyncLock pending
            For Each waiting In pending.Values
                waiting.TrySetException(New WebSocketException("The connection to OBS closed."))
            Next
        End SyncLock
        If Interlocked.Exchange(announced, 0) = 1 Then
            ThreadPool.QueueUserWorkItem(Sub(state) RaiseEvent Disconnected(Me, EventArgs.Empty))
        End If
    End Sub

    Private Sub Dispatch(received As JObject)
        Select Case received.Value(Of String)("update-type")
            Case Nothing
                Dim waiting As TaskCompletionSource(Of JObject) = Nothing
                SyncLock pending
                    pending.TryGetValue(received.Value(Of String)("message-id"), waiting)
                End SyncLock
                waiting?.TrySetResult(received)
            Case "MediaEnded"
                ThreadPool.QueueUserWorkItem(Sub(state) RaiseEvent MediaEnded(Me, received.Value(Of String)("sourceName"), received.Value(Of String)("sourceKind")))
            Case "Exiting"
                ThreadPool.QueueUserWorkItem(Sub(state) RaiseEvent OBSExit(Me, EventArgs.Empty))
        End Select
    End Sub
End Class

Public Class MediaSourceSettings
    Public Property SourceName As String
    Public ReadOnly Property Media As New MediaSource
End Class

Public Class MediaSource
    ''' <summary>The source's "local_file" setting.</summary>
    Public Property LocalFile As String
End Class

Public Class OBSScene
    Public Property Name As String
End Class
