' Stands in for the Active Worlds SDK's bot instance (AW.IInstance, AW.Instance, the attributes
' object and Utility.Wait). It keeps no world of its own: every call is a request to the stand-in
' universe (stubs/Universe) over TCP port 6670 of auth.activeworlds.com, and the universe's
' events are queued by a reader thread and raised by Utility.Wait on the caller's thread.
Imports System.IO
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Threading

Namespace AW

    Public Delegate Sub InstanceEvent(sender As Instance)
    Public Delegate Sub InstanceCallback(sender As Instance, [error] As Integer)

    ' The attributes of one instance: what the next call sends and what the last event or reply set.
    Public Class InstanceAttributes
        Public AvatarAddress, AvatarCitizen, AvatarPrivilege, AvatarSession As Integer
        Public AvatarX, AvatarY, AvatarZ, AvatarYaw As Integer
        Public AvatarName As String
        Public CellX, CellZ, CellSequence As Integer
        Public ChatSession, ChatType As Integer
        Public ChatMessage As String
        Public CitizenNumber As Integer
        Public CitizenName As String
        Public ConsoleMessage As String
        Public ConsoleBold, ConsoleItalics As Boolean
        Public ConsoleRed, ConsoleGreen, ConsoleBlue As Integer
        Public DisconnectReason As Integer
        Public EjectSession, EjectDuration As Integer
        Public EnterGlobal As Boolean
        Public LoginName, LoginPrivilegePassword As String
        Public LoginOwner As Integer
        Public ObjectId, ObjectNumber, ObjectOldNumber, ObjectOwner, ObjectType, ObjectBuildTimestamp As Integer
        Public ObjectX, ObjectY, ObjectZ, ObjectYaw, ObjectTilt, ObjectRoll As Integer
        Public ObjectModel, ObjectDescription, ObjectAction As String
        Public QueryComplete As Boolean
        Public TeleportX, TeleportY, TeleportZ, TeleportYaw As Integer
        Public UniverseTime As Integer
        Public UrlTarget3D As Boolean
        Public WorldName, WorldBuildRight As String
        Public WorldDisableChat, WorldCaretakerCapability As Boolean

        Public Property ConsoleColor As System.Drawing.Color
            Get
                Return System.Drawing.Color.FromArgb(ConsoleRed, ConsoleGreen, ConsoleBlue)
            End Get
            Set(value As System.Drawing.Color)
                ConsoleRed = value.R : ConsoleGreen = value.G : ConsoleBlue = value.B
            End Set
        End Property

        Friend Shared Function Find(name As String) As FieldInfo
            Dim f = GetType(InstanceAttributes).GetField(name)
            If f Is Nothing Then Throw New InstanceAttributeException("No attribute " & name)
            Return f
        End Function

        Friend Function Encode(names As String()) As String
            Dim s = ""
            For Each n In names
                s &= Wire.Field(n, Find(n).GetValue(Me))
            Next
            Return s
        End Function

        ' Sets every field a server line names; other names on the line are skipped.
        Friend Sub Apply(m As Dictionary(Of String, String))
            For Each kv In m
                Dim f = GetType(InstanceAttributes).GetField(kv.Key)
                If f IsNot Nothing Then f.SetValue(Me, Convert.ChangeType(kv.Value, f.FieldType, Globalization.CultureInfo.InvariantCulture))
            Next
        End Sub
    End Class

    Public Interface IInstance
        Inherits IDisposable
        Event EventChat As InstanceEvent
        Event EventAvatarAdd As InstanceEvent
        Event EventAvatarDelete As InstanceEvent
        Event EventAvatarChange As InstanceEvent
        Event EventUniverseDisconnect As InstanceEvent
        Event EventWorldDisconnect As InstanceEvent
        Event EventCellBegin As InstanceEvent
        Event EventCellObject As InstanceEvent
        Event CallbackAddress As InstanceCallback
        Event CallbackObjectQuery As InstanceCallback
        Event CallbackObjectResult As InstanceCallback
        ReadOnly Property Attributes As InstanceAttributes
        Function Login() As Result
        Function Enter(world As String) As Result
        Function ConsoleMessage(session As Integer) As Result
        Function Whisper(session As Integer, message As String) As Result
        Function CitizenAttributesByNumber(citizen As Integer) As Result
        Function CitizenAttributesByName(name As String) As Result
        Function HasWorldRight(citizen As Integer, right As Attributes) As Boolean
        Function WorldAttributesChange() As Result
        Function WorldEject() As Result
        Function Teleport(session As Integer) As Result
        Function Address(session As Integer) As Result
        Function ObjectQuery() As Result
        Function ObjectChange() As Result
        Function UrlSend(session As Integer, url As String, target As String) As Result
        Function Query(x As Integer, z As Integer, sequence As Integer(,)) As Result
        Function Query5x5(x As Integer, z As Integer, sequence As Integer(,)) As Result
        Sub SetInt(attribute As Attributes, value As Integer)
        Sub SetString(attribute As Attributes, value As String)
        Function GetInt(attribute As Attributes) As Integer
        Function GetString(attribute As Attributes) As String
        Function GetBool(attribute As Attributes) As Boolean
    End Interface

    Public Class Instance
        Implements IInstance

        Public Event EventChat As InstanceEvent Implements IInstance.EventChat
        Public Event EventAvatarAdd As InstanceEvent Implements IInstance.EventAvatarAdd
        Public Event EventAvatarDelete As InstanceEvent Implements IInstance.EventAvatarDelete
        Public Event EventAvatarChange As InstanceEvent Implements IInstance.EventAvatarChange
        Public Event EventUniverseDisconnect As InstanceEvent Implements IInstance.EventUniverseDisconnect
        Public Event EventWorldDisconnect As InstanceEvent Implements IInstance.EventWorldDisconnect
        Public Event EventCellBegin As InstanceEvent Implements IInstance.EventCellBegin
        Public Event EventCellObject As InstanceEvent Implements IInstance.EventCellObject
        Public Event CallbackAddress As InstanceCallback Implements IInstance.CallbackAddress
        Public Event CallbackObjectQuery As InstanceCallback Implements IInstance.CallbackObjectQuery
        Public Event CallbackObjectResult As InstanceCallback Implements IInstance.CallbackObjectResult

        Friend Shared ReadOnly Live As New List(Of Instance)
        Private ReadOnly attrs As New InstanceAttributes
        Private ReadOnly gate As New Object
        Private ReadOnly events As New Queue(Of Dictionary(Of String, String))
        Private client As TcpClient
        Private writer As StreamWriter
        Private reply As Dictionary(Of String, String)
        Private replyData As List(Of Dictionary(Of String, String))
        Private lastId As Integer
        Private down, disposed As Boolean

        Public Sub New()
            SyncLock Live
                Live.Add(Me)
            End SyncLock
        End Sub

        Public ReadOnly Property Attributes As InstanceAttributes Implements IInstance.Attributes
            Get
                Return attrs
            End Get
        End Property

        Private Sub Connect()
            client = New TcpClient("auth.activeworlds.com", 6670)
            writer = New StreamWriter(client.GetStream()) With {.AutoFlush = True, .NewLine = vbLf}
            writer.WriteLine("SDK 1")
            Dim reader As New StreamReader(client.GetStream())
            Dim t As New Thread(Sub() ReadLoop(reader)) With {.IsBackground = True}
            t.Start()
        End Sub

        ' Replies wake the waiting call (with the data lines sent before them); events are queued.
        Private Sub ReadLoop(reader As StreamReader)
            Dim data As New List(Of Dictionary(Of String, String))
            Try
                Do
                    Dim line = reader.ReadLine()
                    If line Is Nothing Then Exit Do
                    Dim m = Wire.Parse(line)
                    If m("") = "data" Then
                        data.Add(m)
                    Else
                        SyncLock gate
                            If m("") = "reply" Then
                                reply = m : replyData = data
                                data = New List(Of Dictionary(Of String, String))
                                Monitor.PulseAll(gate)
                            Else
                                events.Enqueue(m)
                            End If
                        End SyncLock
                    End If
                Loop
            Catch
            End Try
            SyncLock gate
                down = True
                If Not disposed Then events.Enqueue(Wire.Parse("event event=EventUniverseDisconnect"))
                Monitor.PulseAll(gate)
            End SyncLock
        End Sub

        ' Sends one request with the named attributes and waits up to 5 s for its reply, whose
        ' fields are copied into the attributes.
        Private Function Ask(verb As String, extra As String, ParamArray names As String()) As Result
            If disposed Then Return Result.IERROR_UNV_NO_INSTANCE
            If client Is Nothing OrElse down Then Return Result.IERROR_UNV_DISCONNECTED
            SyncLock gate
                lastId += 1
                Try
                    writer.WriteLine(verb & Wire.Field("n", lastId) & extra & attrs.Encode(names))
                Catch
                    Return Result.IERROR_UNV_DISCONNECTED
                End Try
                Dim deadline = DateTime.Now.AddSeconds(5)
                Do While reply Is Nothing OrElse reply("n") <> CStr(lastId)
                    Dim left = deadline - DateTime.Now
                    If down OrElse left.Ticks <= 0 OrElse Not Monitor.Wait(gate, left) Then Return Result.IERROR_UNV_DISCONNECTED
                Loop
            End SyncLock
            attrs.Apply(reply)
            Return CType(CInt(reply("rc")), Result)
        End Function

        Public Function Login() As Result Implements IInstance.Login
            If disposed Then Return Result.IERROR_UNV_NO_INSTANCE
            If client Is Nothing Then
                Try
                    Connect()
                Catch
                    client = Nothing
                    Return Result.IERROR_UNV_DISCONNECTED
                End Try
            End If
            Return Ask("login", "", "LoginName", "LoginOwner", "LoginPrivilegePassword")
        End Function

        Public Function Enter(world As String) As Result Implements IInstance.Enter
            Return Ask("enter", Wire.Field("world", world), "EnterGlobal")
        End Function

        Public Function ConsoleMessage(session As Integer) As Result Implements IInstance.ConsoleMessage
            Return Ask("console", Wire.Field("session", session), "ConsoleMessage", "ConsoleBold", "ConsoleItalics", "ConsoleRed", "ConsoleGreen", "ConsoleBlue")
        End Function

        Public Function Whisper(session As Integer, message As String) As Result Implements IInstance.Whisper
            Return Ask("whisper", Wire.Field("session", session) & Wire.Field("text", message))
        End Function

        Public Function CitizenAttributesByNumber(citizen As Integer) As Result Implements IInstance.CitizenAttributesByNumber
            Return Ask("citizen", Wire.Field("number", citizen))
        End Function

        Public Function CitizenAttributesByName(name As String) As Result Implements IInstance.CitizenAttributesByName
            Return Ask("citizen", Wire.Field("name", name))
        End Function

        Public Function HasWorldRight(citizen As Integer, right As Attributes) As Boolean Implements IInstance.HasWorldRight
            Return Ask("right", Wire.Field("citizen", citizen) & Wire.Field("right", CInt(right))) = Result.Success AndAlso reply("has") = "True"
        End Function

        Public Function WorldAttributesChange() As Result Implements IInstance.WorldAttributesChange
            Return Ask("world", "", "WorldDisableChat", "WorldBuildRight")
        End Function

        Public Function WorldEject() As Result Implements IInstance.WorldEject
            Return Ask("eject", "", "EjectSession", "EjectDuration")
        End Function

        Public Function Teleport(session As Integer) As Result Implements IInstance.Teleport
            Return Ask("teleport", Wire.Field("session", session), "TeleportX", "TeleportY", "TeleportZ", "TeleportYaw")
        End Function

        Public Function Address(session As Integer) As Result Implements IInstance.Address
            Return Ask("address", Wire.Field("session", session))
        End Function

        Public Function ObjectQuery() As Result Implements IInstance.ObjectQuery
            Return Ask("objquery", "", "ObjectId")
        End Function

        Public Function ObjectChange() As Result Implements IInstance.ObjectChange
            Return Ask("objchange", "", "ObjectId", "ObjectX", "ObjectY", "ObjectZ", "ObjectYaw", "ObjectTilt", "ObjectRoll", "ObjectType", "ObjectModel", "ObjectDescription", "ObjectAction")
        End Function

        Public Function UrlSend(session As Integer, url As String, target As String) As Result Implements IInstance.UrlSend
            Return Ask("url", Wire.Field("session", session) & Wire.Field("url", url) & Wire.Field("target", target))
        End Function

        Public Function Query(x As Integer, z As Integer, sequence As Integer(,)) As Result Implements IInstance.Query
            Return AskQuery(x, z, sequence, 1)
        End Function

        Public Function Query5x5(x As Integer, z As Integer, sequence As Integer(,)) As Result Implements IInstance.Query5x5
            Return AskQuery(x, z, sequence, 2)
        End Function

        ' Sends the caller's sequence numbers of the sectors around (x, z), row by row (z, then x),
        ' and raises the cell and object events of the sectors the server sends back.
        Private Function AskQuery(x As Integer, z As Integer, sequence As Integer(,), reach As Integer) As Result
            Dim seq As New List(Of String)
            For dz = 0 To 2 * reach
                For dx = 0 To 2 * reach
                    seq.Add(CStr(sequence(dz, dx)))
                Next
            Next
            Dim rc = Ask("query", Wire.Field("x", x) & Wire.Field("z", z) & Wire.Field("reach", reach) & Wire.Field("seq", String.Join(",", seq)))
            If rc = Result.Success Then
                For Each m In replyData
                    attrs.Apply(m)
                    Raise(m)
                Next
            End If
            Return rc
        End Function

        Public Sub SetInt(attribute As Attributes, value As Integer) Implements IInstance.SetInt
            Put(attribute, value)
        End Sub

        Public Sub SetString(attribute As Attributes, value As String) Implements IInstance.SetString
            Put(attribute, value)
        End Sub

        Public Function GetInt(attribute As Attributes) As Integer Implements IInstance.GetInt
            Return CInt(Value(attribute))
        End Function

        Public Function GetString(attribute As Attributes) As String Implements IInstance.GetString
            Return CStr(Value(attribute))
        End Function

        Public Function GetBool(attribute As Attributes) As Boolean Implements IInstance.GetBool
            Return CBool(Value(attribute))
        End Function

        Private Sub Put(attribute As Attributes, v As Object)
            Dim f = InstanceAttributes.Find(attribute.ToString())
            f.SetValue(attrs, Convert.ChangeType(v, f.FieldType))
        End Sub

        Private Function Value(attribute As Attributes) As Object
            Return InstanceAttributes.Find(attribute.ToString()).GetValue(attrs)
        End Function

        ' Raises the queued events (called by Utility.Wait); stops when a handler disposes this instance.
        Friend Sub Dispatch()
            Do Until disposed
                Dim m As Dictionary(Of String, String)
                SyncLock gate
                    If events.Count = 0 Then Exit Do
                    m = events.Dequeue()
                End SyncLock
                attrs.Apply(m)
                Raise(m)
            Loop
        End Sub

        Private Sub Raise(m As Dictionary(Of String, String))
            Dim err = If(m.ContainsKey("error"), CInt(m("error")), 0)
            Select Case m("event")
                Case "EventChat" : RaiseEvent EventChat(Me)
                Case "EventAvatarAdd" : RaiseEvent EventAvatarAdd(Me)
                Case "EventAvatarDelete" : RaiseEvent EventAvatarDelete(Me)
                Case "EventAvatarChange" : RaiseEvent EventAvatarChange(Me)
                Case "EventUniverseDisconnect" : RaiseEvent EventUniverseDisconnect(Me)
                Case "EventWorldDisconnect" : RaiseEvent EventWorldDisconnect(Me)
                Case "EventCellBegin" : RaiseEvent EventCellBegin(Me)
                Case "EventCellObject" : RaiseEvent EventCellObject(Me)
                Case "CallbackAddress" : RaiseEvent CallbackAddress(Me, err)
                Case "CallbackObjectQuery" : RaiseEvent CallbackObjectQuery(Me, err)
                Case "CallbackObjectResult" : RaiseEvent CallbackObjectResult(Me, err)
            End Select
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            disposed = True
            SyncLock Live
                Live.Remove(Me)
            End SyncLock
            If client IsNot Nothing Then client.Close()
        End Sub
    End Class

    Partial Public Class Utility
        ' Raises the events that arrived for every live instance, on this thread, for ms milliseconds
        ' (at least once).
        Public Shared Sub Wait(ms As Integer)
            ' A handler that pumps messages (DoEvents) can reach Wait again; that inner call raises nothing.
            If waiting Then Return
            waiting = True
            Dim deadline = DateTime.Now.AddMilliseconds(ms)
            Do
                Dim all As Instance()
                SyncLock Instance.Live
                    all = Instance.Live.ToArray()
                End SyncLock
                For Each i In all
                    i.Dispatch()
                Next
                If DateTime.Now >= deadline Then Exit Do
                Thread.Sleep(10)
            Loop
            waiting = False
        End Sub

        <ThreadStatic> Private Shared waiting As Boolean
    End Class

End Namespace
