' Stands in for the Active Worlds universe and world server (TCP 6670: bots through stubs/AW, people
' through nc) and for the web services the bot calls on port 80 (the ipstack geo lookup, Users.zip
' and the bot update folder). Everything it answers comes from world.txt beside it.
Imports System.IO
Imports System.IO.Compression
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports AW

Module Universe

    Class Citizen
        Public Number As Integer, Name, Password As String
    End Class

    Class WorldObject
        Public Id, Owner, X, Y, Z, Yaw, Tilt, Roll, Type, Built As Integer
        Public Model, Description, Action As String
    End Class

    ' One connection: a bot (first line "SDK ...") or a person.
    Class Client
        Public Session, Citizen, Privilege, Owner, X, Y, Z, Yaw As Integer
        Public Name, Ip As String
        Public IsBot, InWorld, GlobalMode As Boolean
        Public Conn As TcpClient, Out As StreamWriter

        Sub Send(line As String)
            Try
                Out.WriteLine(line)
            Catch
            End Try
        End Sub
    End Class

    ReadOnly Folder As String = AppDomain.CurrentDomain.BaseDirectory
    ReadOnly Gate As New Object
    ReadOnly Clients As New List(Of Client)
    ReadOnly Citizens As New List(Of Citizen)
    ReadOnly Objects As New List(Of WorldObject)
    ReadOnly Lists As New Dictionary(Of String, String())
    ReadOnly Geo As New List(Of String())
    ReadOnly SectorSeq As New Dictionary(Of String, Integer)
    Dim WorldName, BuildRight As String
    Dim ChatDisabled As Boolean
    Dim NextSession As Integer = 1

    Sub Main()
        LoadWorld(Path.Combine(Folder, "world.txt"))
        Directory.CreateDirectory(Path.Combine(Folder, "updates"))
        Dim web As New Thread(AddressOf ServeHttp) With {.IsBackground = True}
        web.Start()
        Dim listener As New TcpListener(IPAddress.Loopback, 6670)
        listener.Start()
        Log("universe on 127.0.0.1:6670, world " & WorldName & ", " & Citizens.Count & " citizens, " & Objects.Count & " objects")
        Do
            Dim conn = listener.AcceptTcpClient()
            Dim t As New Thread(Sub() Serve(conn)) With {.IsBackground = True}
            t.Start()
        Loop
    End Sub

    Sub Log(text As String)
        Console.WriteLine(DateTime.Now.ToString("HH:mm:ss") & " " & text)
    End Sub

    Sub LoadWorld(file As String)
        For Each raw In IO.File.ReadAllLines(file)
            Dim line = raw.Trim()
            If line = "" OrElse line.StartsWith("#") Then Continue For
            Dim sp = line.IndexOf(" "c)
            Dim key = If(sp < 0, line, line.Substring(0, sp))
            Dim value = If(sp < 0, "", line.Substring(sp + 1).Trim())
            Dim f = value.Split("|"c)
            Select Case key
                Case "world" : WorldName = value
                Case "buildright" : BuildRight = value
                Case "disablechat" : ChatDisabled = CBool(value)
                Case "citizen" : Citizens.Add(New Citizen With {.Number = CInt(f(0)), .Name = f(1), .Password = f(2)})
                Case "geo" : Geo.Add(f)
                Case "object"
                    Dim built = DateTime.ParseExact(f(12), "yyyy-MM-dd HH:mm:ss", Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.AssumeUniversal Or Globalization.DateTimeStyles.AdjustToUniversal)
                    Dim o As New WorldObject With {.Id = CInt(f(0)), .Owner = CInt(f(1)), .X = CInt(f(2)), .Y = CInt(f(3)), .Z = CInt(f(4)),
                        .Yaw = CInt(f(5)), .Tilt = CInt(f(6)), .Roll = CInt(f(7)), .Type = CInt(f(8)), .Model = f(9),
                        .Description = f(10), .Action = f(11), .Built = CInt(New DateTimeOffset(built).ToUnixTimeSeconds())}
                    Objects.Add(o)
                    Touch(o)
                Case Else : Lists(key) = value.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
            End Select
        Next
    End Sub

    ' Whether a right list of world.txt holds the number or *.
    Function HasRight(list As String, number As Integer) As Boolean
        Return list IsNot Nothing AndAlso Lists.ContainsKey(list) AndAlso (Lists(list).Contains("*") OrElse Lists(list).Contains(CStr(number)))
    End Function

    Function CellOf(coordinate As Integer) As Integer
        Return CInt(Math.Floor(coordinate / 1000.0))
    End Function

    Function SectorKey(o As WorldObject) As String
        Return Utility.SectorFromCell(CellOf(o.X)) & "," & Utility.SectorFromCell(CellOf(o.Z))
    End Function

    ' A sector's sequence number counts the changes in it, so a querying bot can tell what it has.
    Sub Touch(o As WorldObject)
        Dim n As Integer
        SectorSeq.TryGetValue(SectorKey(o), n)
        SectorSeq(SectorKey(o)) = n + 1
    End Sub

    Function Present() As List(Of Client)
        Return Clients.Where(Function(c) c.InWorld).ToList()
    End Function

    Function FindSession(session As Integer) As Client
        Return Clients.FirstOrDefault(Function(c) c.InWorld AndAlso c.Session = session)
    End Function

    Sub BotEvent(bot As Client, name As String, fields As String, Optional [error] As Integer = 0)
        bot.Send("event" & Wire.Field("event", name) & Wire.Field("error", [error]) & fields)
    End Sub

    Function AvatarFields(c As Client) As String
        Return Wire.Field("AvatarSession", c.Session) & Wire.Field("AvatarName", c.Name) & Wire.Field("AvatarCitizen", c.Citizen) &
            Wire.Field("AvatarPrivilege", c.Privilege) & Wire.Field("AvatarX", c.X) & Wire.Field("AvatarY", c.Y) &
            Wire.Field("AvatarZ", c.Z) & Wire.Field("AvatarYaw", c.Yaw)
    End Function

    Function ObjectFields(o As WorldObject) As String
        Return Wire.Field("ObjectId", o.Id) & Wire.Field("ObjectOwner", o.Owner) & Wire.Field("ObjectX", o.X) & Wire.Field("ObjectY", o.Y) &
            Wire.Field("ObjectZ", o.Z) & Wire.Field("ObjectYaw", o.Yaw) & Wire.Field("ObjectTilt", o.Tilt) & Wire.Field("ObjectRoll", o.Roll) &
            Wire.Field("ObjectType", o.Type) & Wire.Field("ObjectModel", o.Model) & Wire.Field("ObjectDescription", o.Description) &
            Wire.Field("ObjectAction", o.Action) & Wire.Field("ObjectBuildTimestamp", o.Built)
    End Function

    Function WorldFields(c As Client) As String
        Return Wire.Field("WorldName", WorldName) & Wire.Field("WorldBuildRight", BuildRight) & Wire.Field("WorldDisableChat", ChatDisabled) &
            Wire.Field("WorldCaretakerCapability", c.GlobalMode AndAlso HasRight("caretakers", c.Owner))
    End Function

    Sub Arrive(c As Client)
        For Each o In Present()
            If o.IsBot Then BotEvent(o, "EventAvatarAdd", AvatarFields(c)) Else o.Send("enter " & c.Name & " " & c.Session)
        Next
        c.InWorld = True
    End Sub

    Sub LeaveWorld(c As Client)
        If Not c.InWorld Then Return
        c.InWorld = False
        For Each o In Present()
            If o.IsBot Then BotEvent(o, "EventAvatarDelete", Wire.Field("AvatarSession", c.Session) & Wire.Field("AvatarName", c.Name)) Else o.Send("leave " & c.Name & " " & c.Session)
        Next
    End Sub

    Sub MoveTo(c As Client, x As Integer, y As Integer, z As Integer, yaw As Integer)
        c.X = x : c.Y = y : c.Z = z : c.Yaw = yaw
        For Each o In Present()
            If o.IsBot AndAlso o IsNot c Then BotEvent(o, "EventAvatarChange", AvatarFields(c))
        Next
    End Sub

    Function ChatFields(from As Client, text As String, type As Integer) As String
        Return Wire.Field("AvatarSession", from.Session) & Wire.Field("AvatarName", from.Name) & Wire.Field("ChatSession", from.Session) &
            Wire.Field("ChatMessage", text) & Wire.Field("ChatType", type)
    End Function

    Sub Say(from As Client, text As String)
        For Each o In Present()
            If o Is from Then Continue For
            If o.IsBot Then
                If o.GlobalMode OrElse Not ChatDisabled Then BotEvent(o, "EventChat", ChatFields(from, text, 0))
            ElseIf Not ChatDisabled Then
                o.Send("chat " & from.Name & ": " & text)
            End If
        Next
    End Sub

    Sub WhisperTo(from As Client, target As Client, text As String)
        If target.IsBot Then BotEvent(target, "EventChat", ChatFields(from, text, 2)) Else target.Send("whisper " & from.Name & ": " & text)
    End Sub

    ' The people a console message, whisper or URL for a session reaches (0: everyone present);
    ' Nothing when no such session is in the world.
    Function Reach(session As Integer, from As Client) As List(Of Client)
        If session = 0 Then Return Present().Where(Function(o) o IsNot from).ToList()
        Dim t = FindSession(session)
        Return If(t Is Nothing, Nothing, New List(Of Client) From {t})
    End Function

    Sub Serve(conn As TcpClient)
        Dim c As New Client With {.Conn = conn}
        Try
            Dim reader As New StreamReader(conn.GetStream())
            c.Out = New StreamWriter(conn.GetStream()) With {.AutoFlush = True, .NewLine = vbLf}
            Dim first = reader.ReadLine()
            If first Is Nothing Then Return
            c.IsBot = first.StartsWith("SDK ")
            Log("connect " & If(c.IsBot, "bot", "person") & ": " & first)
            If Not c.IsBot AndAlso Not PersonEnters(c, first) Then Return
            Do
                Dim line = reader.ReadLine()
                If line Is Nothing Then Exit Do
                Log(If(c.Session = 0, "?", CStr(c.Session)) & " " & line)
                Dim keep As Boolean
                SyncLock Gate
                    keep = If(c.IsBot, BotCommand(c, line), PersonCommand(c, line))
                End SyncLock
                If Not keep Then Exit Do
            Loop
        Catch ex As Exception
            Log("connection " & c.Session & ": " & ex.Message)
        Finally
            SyncLock Gate
                LeaveWorld(c)
                Clients.Remove(c)
            End SyncLock
            conn.Close()
            If c.Session <> 0 Then Log("disconnect " & c.Session & " " & c.Name)
        End Try
    End Sub

    ' The first line of a person: NAME CITIZEN PRIVILEGE IP (the name may hold spaces).
    Function PersonEnters(c As Client, first As String) As Boolean
        Dim t = first.Split(New Char() {" "c, ChrW(9)}, StringSplitOptions.RemoveEmptyEntries)
        Dim ip As IPAddress = Nothing
        Dim n = t.Length
        If n < 4 OrElse Not Integer.TryParse(t(n - 3), c.Citizen) OrElse Not Integer.TryParse(t(n - 2), c.Privilege) OrElse
                t(n - 1).Split("."c).Length <> 4 OrElse Not IPAddress.TryParse(t(n - 1), ip) Then
            c.Send("error expected: NAME CITIZEN PRIVILEGE IP")
            Return False
        End If
        c.Name = String.Join(" ", t, 0, n - 3)
        c.Ip = t(n - 1)
        SyncLock Gate
            c.Session = NextSession
            NextSession += 1
            Clients.Add(c)
            c.Send("session " & c.Session)
            Arrive(c)
        End SyncLock
        Return True
    End Function

    Function PersonCommand(c As Client, line As String) As Boolean
        Dim sp = line.IndexOf(" "c)
        Dim cmd = If(sp < 0, line, line.Substring(0, sp))
        Dim rest = If(sp < 0, "", line.Substring(sp + 1))
        Select Case cmd
            Case "say"
                Say(c, rest)
            Case "move"
                Dim p = rest.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
                Dim v(3) As Integer
                If p.Length = 4 AndAlso Enumerable.Range(0, 4).All(Function(i) Integer.TryParse(p(i), v(i))) Then
                    MoveTo(c, v(0), v(1), v(2), v(3))
                Else
                    c.Send("error usage: move X Y Z YAW")
                End If
            Case "whisper"
                Dim p = rest.Split(New Char() {" "c}, 2)
                Dim session As Integer
                Dim target = If(Integer.TryParse(p(0), session), FindSession(session), Nothing)
                If target Is Nothing Then
                    c.Send("error no such session")
                Else
                    WhisperTo(c, target, If(p.Length > 1, p(1), ""))
                End If
            Case "quit"
                Return False
            Case Else
                c.Send("error unknown command")
        End Select
        Return True
    End Function

    Function NameCheck(name As String) As Result
        If name Is Nothing OrElse name.Length < 2 Then Return Result.IERROR_SYNTAX_NAME_TOO_SHORT
        If name.Length > 16 Then Return Result.IERROR_SYNTAX_NAME_TOO_LONG
        If name.Any(Function(ch) Not Char.IsLetterOrDigit(ch) AndAlso " -_.'".IndexOf(ch) < 0) Then Return Result.IERROR_SYNTAX_NAME_BAD_CHAR
        If name.EndsWith(" ") Then Return Result.IERROR_SYNTAX_NAME_BAD_LAST_CHAR
        If name.StartsWith(" ") OrElse name.Contains("  ") Then Return Result.IERROR_SYNTAX_NAME_BAD_BLANK
        Return Result.Success
    End Function

    ' One SDK request: answers "reply n=.. rc=.." plus fields, after any data lines and events.
    Function BotCommand(c As Client, line As String) As Boolean
        Dim m = Wire.Parse(line)
        Dim verb = m("")
        Dim num = Function(key As String) If(m.ContainsKey(key) AndAlso m(key) <> "", CInt(m(key)), 0)
        Dim text = Function(key As String) If(m.ContainsKey(key), m(key), "")
        Dim rc = Result.Success
        Dim extra = ""
        If c.Session = 0 AndAlso verb <> "login" Then
            rc = Result.InsufficientPrivilege
        ElseIf Not c.InWorld AndAlso verb <> "login" AndAlso verb <> "enter" AndAlso verb <> "citizen" Then
            rc = Result.InsufficientPrivilege
        Else
            Select Case verb
                Case "login"
                    Dim owner = Citizens.FirstOrDefault(Function(z) z.Number = num("LoginOwner"))
                    rc = NameCheck(text("LoginName"))
                    If rc <> Result.Success Then
                    ElseIf owner Is Nothing Then
                        rc = Result.IERROR_NO_CITIZEN
                    ElseIf owner.Password <> text("LoginPrivilegePassword") Then
                        rc = Result.IERROR_LOGIN_INVALID_PASSWORD
                    Else
                        c.Name = "[" & text("LoginName") & "]"
                        c.Owner = owner.Number
                        c.Privilege = owner.Number
                        If c.Session = 0 Then c.Session = NextSession : NextSession += 1 : Clients.Add(c)
                        extra = Wire.Field("UniverseTime", DateTimeOffset.UtcNow.ToUnixTimeSeconds())
                    End If
                Case "enter"
                    If Not String.Equals(text("world"), WorldName, StringComparison.OrdinalIgnoreCase) Then
                        rc = Result.IERROR_LOGIN_WORLD
                    ElseIf Not HasRight("botrights", c.Owner) Then
                        rc = Result.IERROR_LOGIN_OWNER_NO_BOT_RIGHTS
                    Else
                        c.GlobalMode = text("EnterGlobal") = "True" AndAlso HasRight("caretakers", c.Owner)
                        extra = WorldFields(c)
                        If Not c.InWorld Then
                            For Each o In Present()
                                BotEvent(c, "EventAvatarAdd", AvatarFields(o))
                            Next
                            Arrive(c)
                        End If
                    End If
                Case "console"
                    Dim targets = Reach(num("session"), c)
                    Dim flags = If(text("ConsoleBold") = "True", "B", "-") & If(text("ConsoleItalics") = "True", "I", "-")
                    Dim rgb = num("ConsoleRed").ToString("X2") & num("ConsoleGreen").ToString("X2") & num("ConsoleBlue").ToString("X2")
                    Dim message = text("ConsoleMessage").Replace(vbCr, " ").Replace(vbLf, " ")
                    If targets Is Nothing Then rc = Result.IERROR_NO_SESSION Else targets.Where(Function(t) Not t.IsBot).ToList().ForEach(Sub(t) t.Send("console " & flags & " " & rgb & " " & message))
                Case "whisper"
                    Dim targets = Reach(num("session"), c)
                    If targets Is Nothing Then rc = Result.IERROR_NO_SESSION Else targets.ForEach(Sub(t) WhisperTo(c, t, text("text")))
                Case "url"
                    Dim targets = Reach(num("session"), c)
                    Dim target = If(text("target") = "", "-", text("target"))
                    If targets Is Nothing Then rc = Result.IERROR_NO_SESSION Else targets.Where(Function(t) Not t.IsBot).ToList().ForEach(Sub(t) t.Send("url " & target & " " & text("url")))
                Case "citizen"
                    Dim found = If(m.ContainsKey("name"), Citizens.FirstOrDefault(Function(z) String.Equals(z.Name, text("name"), StringComparison.OrdinalIgnoreCase)),
                                   Citizens.FirstOrDefault(Function(z) z.Number = num("number")))
                    If found Is Nothing Then rc = Result.IERROR_NO_CITIZEN : found = New Citizen
                    extra = Wire.Field("CitizenNumber", found.Number) & Wire.Field("CitizenName", found.Name)
                Case "right"
                    Dim list As String = Nothing
                    Select Case num("right")
                        Case Attributes.WorldEminentDomainRight : list = "eminent"
                        Case Attributes.WorldEjectRight : list = "eject"
                        Case Attributes.WorldPublicSpeakerRight : list = "speaker"
                    End Select
                    extra = Wire.Field("has", HasRight(list, num("citizen")))
                Case "world"
                    If Not HasRight("caretakers", c.Owner) Then
                        rc = Result.InsufficientPrivilege
                    Else
                        ChatDisabled = text("WorldDisableChat") = "True"
                        If m.ContainsKey("WorldBuildRight") Then BuildRight = String.Join(" ", text("WorldBuildRight").Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries))
                        extra = WorldFields(c)
                    End If
                Case "teleport"
                    Dim t = FindSession(num("session"))
                    If t Is Nothing Then
                        rc = Result.IERROR_NO_SESSION
                    Else
                        If Not t.IsBot Then t.Send("teleport " & num("TeleportX") & " " & num("TeleportY") & " " & num("TeleportZ") & " " & num("TeleportYaw"))
                        MoveTo(t, num("TeleportX"), num("TeleportY"), num("TeleportZ"), num("TeleportYaw"))
                    End If
                Case "eject"
                    Dim t = FindSession(num("EjectSession"))
                    If Not HasRight("eject", c.Owner) AndAlso Not HasRight("caretakers", c.Owner) Then
                        rc = Result.InsufficientPrivilege
                    ElseIf t Is Nothing Then
                        rc = Result.IERROR_NO_SESSION
                    Else
                        LeaveWorld(t)
                        If t.IsBot Then
                            BotEvent(t, "EventWorldDisconnect", Wire.Field("DisconnectReason", CInt(Result.IERROR_LOGIN_WORLD_DISCONNECTED_EJECTED)))
                        Else
                            t.Send("eject " & num("EjectDuration"))
                            Try
                                t.Conn.Client.Shutdown(SocketShutdown.Both)
                            Catch
                            End Try
                        End If
                    End If
                Case "address"
                    Dim t = FindSession(num("session"))
                    Dim address = If(t Is Nothing OrElse t.Ip Is Nothing, 0, BitConverter.ToInt32(IPAddress.Parse(t.Ip).GetAddressBytes(), 0))
                    BotEvent(c, "CallbackAddress", Wire.Field("AvatarSession", num("session")) & Wire.Field("AvatarAddress", address), If(t Is Nothing, CInt(Result.IERROR_NO_SESSION), 0))
                Case "objquery"
                    Dim o = Objects.FirstOrDefault(Function(z) z.Id = num("ObjectId"))
                    If o Is Nothing Then BotEvent(c, "CallbackObjectQuery", Wire.Field("ObjectId", num("ObjectId")), 101) Else BotEvent(c, "CallbackObjectQuery", ObjectFields(o))
                Case "objchange"
                    Dim o = Objects.FirstOrDefault(Function(z) z.Id = num("ObjectId"))
                    If o Is Nothing Then
                        BotEvent(c, "CallbackObjectResult", Wire.Field("ObjectId", num("ObjectId")), 101)
                    ElseIf o.Owner <> c.Owner Then
                        BotEvent(c, "CallbackObjectResult", Wire.Field("ObjectId", o.Id), 203)
                    Else
                        Touch(o)
                        o.X = num("ObjectX") : o.Y = num("ObjectY") : o.Z = num("ObjectZ")
                        o.Yaw = num("ObjectYaw") : o.Tilt = num("ObjectTilt") : o.Roll = num("ObjectRoll")
                        If num("ObjectType") <> 0 Then o.Type = num("ObjectType")
                        o.Model = text("ObjectModel") : o.Description = text("ObjectDescription") : o.Action = text("ObjectAction")
                        o.Built = CInt(DateTimeOffset.UtcNow.ToUnixTimeSeconds())
                        Touch(o)
                        BotEvent(c, "CallbackObjectResult", ObjectFields(o))
                    End If
                Case "query"
                    extra = Wire.Field("QueryComplete", Query(c, num("x"), num("z"), num("reach"), text("seq").Split(","c)))
                Case Else
                    rc = Result.IERROR_OBSOLETE_SDK
            End Select
        End If
        c.Send("reply" & Wire.Field("n", text("n")) & Wire.Field("rc", CInt(rc)) & extra)
        Return True
    End Function

    ' Sends the cells and objects of the first sector around (sx, sz) whose sequence number differs
    ' from the caller's; the query is complete when no other sector differs.
    Function Query(c As Client, sx As Integer, sz As Integer, reach As Integer, seq As String()) As Boolean
        Dim sent = False, complete = True, k = 0
        For dz = -reach To reach
            For dx = -reach To reach
                Dim key = (sx + dx) & "," & (sz + dz)
                Dim current As Integer
                SectorSeq.TryGetValue(key, current)
                If current <> 0 AndAlso k < seq.Length AndAlso CStr(current) <> seq(k) Then
                    If sent Then
                        complete = False
                    Else
                        sent = True
                        ' The sector's number goes out even when it holds no objects any more.
                        c.Send("data" & Wire.Field("event", "EventCellBegin") & Wire.Field("CellX", (sx + dx) * 8) & Wire.Field("CellZ", (sz + dz) * 8) & Wire.Field("CellSequence", current))
                        Dim cell = ""
                        For Each o In Objects.Where(Function(z) SectorKey(z) = key).OrderBy(Function(z) CellOf(z.Z)).ThenBy(Function(z) CellOf(z.X))
                            If cell <> CellOf(o.X) & "," & CellOf(o.Z) Then
                                cell = CellOf(o.X) & "," & CellOf(o.Z)
                                c.Send("data" & Wire.Field("event", "EventCellBegin") & Wire.Field("CellX", CellOf(o.X)) & Wire.Field("CellZ", CellOf(o.Z)) & Wire.Field("CellSequence", current))
                            End If
                            c.Send("data" & Wire.Field("event", "EventCellObject") & ObjectFields(o))
                        Next
                    End If
                End If
                k += 1
            Next
        Next
        Return complete
    End Function

    ' ---- HTTP: the geo lookup, Users.zip and the update folder ----

    Sub ServeHttp()
        Dim http As New HttpListener
        http.Prefixes.Add("http://+:80/")
        Try
            http.Start()
        Catch ex As Exception
            Log("http: cannot listen on port 80: " & ex.Message)
            Return
        End Try
        Do
            Dim ctx = http.GetContext()
            Try
                Answer(ctx)
            Catch ex As Exception
                Log("http error: " & ex.Message)
            End Try
            ctx.Response.Close()
        Loop
    End Sub

    Sub Answer(ctx As HttpListenerContext)
        Dim p = ctx.Request.Url.AbsolutePath
        Dim body As Byte() = Nothing
        Dim ip As IPAddress = Nothing
        Dim type = "application/octet-stream"
        If p.EndsWith("/Users.zip") Then
            body = UsersZip()
        ElseIf p.Contains("/botupdates/") Then
            body = UpdateFile(p.Substring(p.IndexOf("/botupdates/") + 12))
            type = "text/plain"
        ElseIf p.Trim("/"c).Split("."c).Length = 4 AndAlso IPAddress.TryParse(p.Trim("/"c), ip) Then
            body = Text.Encoding.UTF8.GetBytes(GeoJson(p.Trim("/"c)))
            type = "application/json"
        End If
        Log("http " & ctx.Request.HttpMethod & " " & ctx.Request.Url.Host & p & " -> " & If(body Is Nothing, "404", body.Length & " bytes"))
        If body Is Nothing Then
            ctx.Response.StatusCode = 404
            Return
        End If
        ctx.Response.ContentType = type
        ctx.Response.ContentLength64 = body.Length
        ctx.Response.OutputStream.Write(body, 0, body.Length)
    End Sub

    ' Users.txt as the bot reads it: one "NUMBER NAME" line per citizen.
    Function UsersZip() As Byte()
        Dim ms As New MemoryStream
        Using zip As New ZipArchive(ms, ZipArchiveMode.Create, True)
            Using w As New StreamWriter(zip.CreateEntry("Users.txt").Open())
                SyncLock Gate
                    For Each z In Citizens
                        w.Write(z.Number & " " & z.Name & vbCrLf)
                    Next
                End SyncLock
            End Using
        End Using
        Return ms.ToArray()
    End Function

    ' The folder updates/ beside this program: manifest.txt (or the folder itself) lists
    ' "FILENAME VERSION" per file; any other name is that file.
    Function UpdateFile(name As String) As Byte()
        Dim dir = Path.Combine(Folder, "updates")
        If name = "" OrElse name = "manifest.txt" Then
            Dim lines As New List(Of String)
            For Each f In Directory.GetFiles(dir).OrderBy(Function(x) x)
                If Path.GetFileName(f) = "manifest.txt" Then Continue For
                Dim version = File.GetLastWriteTimeUtc(f).ToString("yyyyMMddHHmmss")
                Try
                    If f.EndsWith(".exe") OrElse f.EndsWith(".dll") Then version = Reflection.AssemblyName.GetAssemblyName(f).Version.ToString()
                Catch
                End Try
                lines.Add(Path.GetFileName(f) & " " & version)
            Next
            Return Text.Encoding.UTF8.GetBytes(String.Join(vbLf, lines) & If(lines.Count > 0, vbLf, ""))
        End If
        Dim full = Path.Combine(dir, name)
        If name.Contains("/") OrElse name.Contains("\") OrElse Not File.Exists(full) Then Return Nothing
        Return File.ReadAllBytes(full)
    End Function

    Function InRange(ip As String, cidr As String) As Boolean
        Dim parts = cidr.Split("/"c)
        Dim bits = CInt(parts(1))
        Dim a = IPAddress.Parse(ip).GetAddressBytes(), b = IPAddress.Parse(parts(0)).GetAddressBytes()
        For i = 0 To 3
            Dim keep = Math.Max(0, Math.Min(8, bits - 8 * i))
            Dim mask = (&HFF << (8 - keep)) And &HFF
            If (a(i) And mask) <> (b(i) And mask) Then Return False
        Next
        Return True
    End Function

    ' The ipstack answer for an address, from the first geo range holding it (else empty fields).
    Function GeoJson(ip As String) As String
        Dim g = Geo.FirstOrDefault(Function(x) InRange(ip, x(0)))
        If g Is Nothing Then g = Enumerable.Repeat("", 15).ToArray()
        Dim q = Function(s As String) """" & s.Replace("\", "\\").Replace("""", "\""") & """"
        Dim num = Function(s As String) If(s = "", "null", s)
        ' The location object here carries only capital, calling_code and is_eu. The ipstack
        ' answer also holds fields such as geoname_id, languages and the country flag entries, so
        ' code that reads those fields gets nothing from this stub.
        Return "{""ip"":" & q(ip) & ",""hostname"":" & q(g(1).Replace("*", ip.Replace(".", "-"))) & ",""type"":""ipv4""" &
            ",""continent_code"":" & q(g(2)) & ",""continent_name"":" & q(g(3)) & ",""country_code"":" & q(g(4)) &
            ",""country_name"":" & q(g(5)) & ",""region_code"":" & q(g(6)) & ",""region_name"":" & q(g(7)) &
            ",""city"":" & q(g(8)) & ",""zip"":" & q(g(9)) & ",""latitude"":" & num(g(10)) & ",""longitude"":" & num(g(11)) &
            ",""location"":{""capital"":" & q(g(12)) & ",""calling_code"":" & q(g(13)) & ",""is_eu"":" & num(g(14)) & "}}"
    End Function

End Module
