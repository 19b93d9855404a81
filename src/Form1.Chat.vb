Imports System.IO
Imports System.Text.RegularExpressions

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Seconds the universe's clock runs ahead of the local clock, read once by UniTime after
    ''' login. Until then TimeVRT is the local clock.
    ''' </summary>
    Dim UniOffset As Double

#Region "Chat"

    ''' <summary>
    ''' Runs for every chat line the bot hears in global mode. A line that starts with the prefix
    ''' is a command and is never relayed; anything else is relayed while bot_chat is on, since
    ''' the world's own chat is switched off.
    ''' </summary>
    Sub AW_Chat(ByVal sender As AW.Instance)
        ' Any exception is caught and written to Error_Log.txt so a bad event cannot escape the
        ' handler. Empty messages and lines from the avatar named "[" plus the trimmed bot name
        ' plus "]" are dropped before any lookup.
        Try
            Dim session As Integer = sender.Attributes.ChatSession
            Dim name As String = sender.Attributes.AvatarName
            Dim message As String = sender.Attributes.ChatMessage
            If message = Nothing Or name = "[" & Trim(txtBotName.Text) & "]" Then Exit Sub

            ' The speaker's users_aw row, found by session (column 1).
            Dim speaker As Object() = Nothing
            ' Sessions are compared as text because row(1) is matched against CStr(session). The
            ' first row with that session wins. A speaker without a row is ignored, so their line
            ' is neither treated as a command nor relayed.
            For Each row In users_aw
                If row(1) = CStr(session) Then
                    speaker = row
                    Exit For
                End If
            Next
            If speaker Is Nothing Then Exit Sub

            ' An empty prefix counts as Nothing in VB string comparison, so it switches commands
            ' off and every line is relayed instead. Example: prefix "!" and message "!jump home"
            ' pass "jump home" to ChatCommand.
            If str_prefix <> Nothing AndAlso message.StartsWith(str_prefix) Then
                ChatCommand(speaker, Trim(message.Substring(str_prefix.Length)))
            ElseIf bot_chat = True And sender.Attributes.ChatType <> 2 Then
                ' A whisper to the bot (type 2) is not plain chat and is not passed on.
                RelayChat(speaker, message)
            End If
        Catch ex As Exception
            WriteLog("Error_Log.txt", "Chat - " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Carries one command out for the speaker's row. The first word is matched without regard
    ''' to case; args is the rest of the line.
    ''' </summary>
    Private Sub ChatCommand(ByVal speaker As Object(), ByVal text As String)
        ' Column 1 is the session, column 3 the citizen number and column 4 the privilege. Citizen
        ' 0 is treated as a tourist below.
        Dim session As Integer = speaker(1)
        Dim citizen As Integer = speaker(3)
        Dim privilege As Integer = speaker(4)
        ' Empty pieces are dropped, so repeated spaces never make empty words. Only word and arg1
        ' are lowercased; args and rest keep the typed case. Example: "jump  create  Home" gives
        ' word "jump", args "create  Home", arg1 "create" and rest "Home".
        Dim words As String() = text.Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
        Dim word As String = Nothing
        Dim args As String = Nothing
        ' With nothing after the prefix, word stays Nothing and the Select falls to Case Else,
        ' which replies "Unknown command".
        If words.Length > 0 Then
            word = words(0).ToLower
            args = Trim(text.Substring(words(0).Length))
        End If
        Dim arg1 As String = Nothing
        If words.Length > 1 Then arg1 = words(1).ToLower
        Dim rest As String = Nothing
        If words.Length > 1 Then rest = Trim(args.Substring(words(1).Length))

        ' The lists hold numbers as typed; they are compared as numbers, as AW_OnEventAvatarAdd does.
        Dim b_Eject As Boolean = speaker(8) = True
        For Each i_eject_user In arr_eject
            If Val(i_eject_user) = privilege Then b_Eject = True
        Next
        Dim b_PS As Boolean = speaker(15) = True
        ' Admin needs privilege 1 with the form's admin box checked, or a citizen number listed in
        ' arr_admins.
        Dim b_Admin As Boolean = privilege = 1 And chkAwiAdmin.Checked
        For Each i_admin In arr_admins
            If Val(i_admin) = citizen Then b_Admin = True
        Next
        ' Build rights come only from the privilege number appearing in arr_BuildRights.
        Dim b_Builder As Boolean = False
        For Each i_builder In arr_BuildRights
            If Val(i_builder) = privilege Then b_Builder = True
        Next
        Dim tourist As Boolean = citizen = 0
        Dim notAllowed As String = "You are not allowed to use that command!"
        Dim switchedOff As String = "That command is switched off!"

        Select Case word
            ' Each addition to the list repeats the same condition its command checks below. A
            ' change to a command's rights or switch should be mirrored here, or help will show
            ' commands that then refuse.
            Case "help"
                Dim list As String = "Commands: citnum NAME, citname NUMBER, color NAME"
                If chkJumpPoints.Checked Then
                    list &= ", jump NAME, jump info NAME, jump random"
                    If Not tourist Then list &= ", jump create NAME, jump delete NAME, jump list"
                End If
                If Not chkOptionsDisabled.Checked Then list &= ", chat local, chat global, mute NAME, unmute NAME"
                If bol_AllowWhisper Then list &= ", whisper NAME TEXT"
                If b_PS Then list &= ", pshide"
                If (b_Eject Or b_PS) And Not chkOptionsDisabled.Checked Then list &= ", info NAME"
                If chkAllowEject.Checked And (b_Eject Or (b_PS And CheckBox1.Checked And CheckBox2.Checked)) Then list &= ", eject MINUTES NAME"
                If b_Builder And chkAllowBuild.Checked Then list &= ", build"
                If b_Admin Then
                    list &= ", reboot, errors, ejects, jumps all, jumps NUMBER, builders"
                    If chkAllowAdminBuild.Checked Then list &= ", builder add NUMBER, builder delete NUMBER"
                    If chkAdminEjects.Checked Then list &= ", ejecter add NUMBER, ejecter delete NUMBER"
                End If
                greeterAW.Attributes.ConsoleColor = Drawing.Color.FromArgb(BotColorInfo)
                ConsoleMessage(session, list & " (say each with """ & str_prefix & """ in front)")

            Case "citnum"
                If args = Nothing Then
                    BotReply(session, "Usage: " & str_prefix & "citnum NAME")
                Else
                    CitNum(args, session)
                End If

            ' IsNumeric also accepts decimals, which CInt rounds half to even. Example: "12.5"
            ' becomes 12.
            Case "citname"
                If Not IsNumeric(args) Then
                    BotReply(session, "Usage: " & str_prefix & "citname NUMBER")
                Else
                    CitName(CInt(args), session)
                End If

            ' The order of the branches matters. Tourists get "not allowed" for create, delete or
            ' list even without a name. "random" or "list" followed by more words falls through to
            ' a teleport. Example: "jump random place" calls JumpTeleport("random place").
            Case "jump"
                If Not chkJumpPoints.Checked Then
                    BotReply(session, switchedOff)
                ElseIf args = Nothing Then
                    BotReply(session, "Usage: " & str_prefix & "jump NAME | create NAME | delete NAME | info NAME | random | list")
                ElseIf tourist And (arg1 = "create" Or arg1 = "delete" Or arg1 = "list") Then
                    BotReply(session, notAllowed)
                ElseIf (arg1 = "create" Or arg1 = "delete" Or arg1 = "info") And rest = Nothing Then
                    BotReply(session, "Usage: " & str_prefix & "jump " & arg1 & " NAME")
                ElseIf arg1 = "create" Then
                    JumpCreate(citizen, rest, session)
                ElseIf arg1 = "delete" Then
                    JumpDelete(citizen, rest, session)
                ElseIf arg1 = "info" Then
                    JumpInfo(citizen, rest, session)
                ElseIf arg1 = "random" And rest = Nothing Then
                    JumpRandom(session)
                ElseIf arg1 = "list" And rest = Nothing Then
                    JumpList(citizen, session)
                Else
                    JumpTeleport(args, session)
                End If

            ' Column 14 True means local chat, and RelayChat reads it. The choice is also saved
            ' under [Chat] as "1" or "0", keyed by IniKey of the name.
            Case "chat"
                If chkOptionsDisabled.Checked Then
                    BotReply(session, switchedOff)
                ElseIf args.ToLower = "local" Then
                    speaker(14) = True
                    UsersIni.WriteString("Chat", IniKey(speaker(0)), "1")
                    BotReply(session, "Your chat is set to locally.")
                ElseIf args.ToLower = "global" Then
                    speaker(14) = False
                    UsersIni.WriteString("Chat", IniKey(speaker(0)), "0")
                    BotReply(session, "Your chat is set to globally.")
                Else
                    BotReply(session, "Usage: " & str_prefix & "chat local | global")
                End If

            ' FromName is called before the empty check. A name it does not know yields a colour
            ' that is not IsKnownColor. A valid colour is stored as its decimal ARGB text in
            ' column 7 and [Color], and RelayChat turns it back with FromArgb.
            Case "color"
                Dim col As Drawing.Color = Drawing.Color.FromName(args)
                If args = Nothing Then
                    BotReply(session, "Usage: " & str_prefix & "color NAME")
                ElseIf Not col.IsKnownColor Then
                    BotReply(session, "Unknown color!")
                Else
                    speaker(7) = CStr(col.ToArgb)
                    UsersIni.WriteString("Color", IniKey(speaker(0)), speaker(7))
                    BotReply(session, "Your chat color is set to " & col.Name & ".")
                End If

            ' Column 13 True means pshide is on. RelayChat makes a public speaker bold only while
            ' column 13 is False.
            Case "pshide"
                If Not b_PS Then
                    BotReply(session, notAllowed)
                ElseIf speaker(13) = True Then
                    speaker(13) = False
                    UsersIni.WriteString("PSHide", IniKey(speaker(0)), "0")
                    BotReply(session, "You have bold chat turned on.")
                Else
                    speaker(13) = True
                    UsersIni.WriteString("PSHide", IniKey(speaker(0)), "1")
                    BotReply(session, "You have bold chat turned off.")
                End If

            ' Each speaker only adds or removes their own name. Example: column 10 "Ann,Bob" with
            ' Bob saying unmute gives "Ann", saved as "*Ann*". Bob saying mute gives "Ann,Bob",
            ' saved as "*Ann*,*Bob*".
            Case "mute", "unmute"
                Dim target As Object() = FindUser(args)
                If chkOptionsDisabled.Checked Then
                    BotReply(session, switchedOff)
                ElseIf args = Nothing Then
                    BotReply(session, "Usage: " & str_prefix & word & " NAME")
                ElseIf target Is Nothing Then
                    BotReply(session, "No such user near the bot")
                Else
                    ' Column 10 lists who muted the user, "A,B"; users.ini [Muted] keeps it as
                    ' "*A*,*B*", and AW_OnEventAvatarAdd drops the stars when it reads it back.
                    Dim str_muted_by As String = Nothing
                    ' Appending "" turns a Nothing column into an empty string before the split.
                    ' Empty entries and the speaker's own name are skipped, so the speaker is
                    ' never listed twice.
                    For Each str_who As String In CStr(target(10) & "").Split(","c)
                        If str_who <> Nothing And str_who <> speaker(0) Then str_muted_by &= "," & str_who
                    Next
                    If word = "mute" Then str_muted_by &= "," & speaker(0)
                    target(10) = Mid(str_muted_by, 2)
                    ' Column 9 follows the list: it is True while anyone is left. When the list
                    ' empties, both users.ini keys are written with Nothing.
                    target(9) = target(10) <> ""
                    If target(9) = True Then
                        UsersIni.WriteString("Mute", IniKey(target(0)), "1")
                        UsersIni.WriteString("Muted", IniKey(target(0)), "*" & Replace(target(10), ",", "*,*") & "*")
                    Else
                        UsersIni.WriteString("Mute", IniKey(target(0)), Nothing)
                        UsersIni.WriteString("Muted", IniKey(target(0)), Nothing)
                    End If
                    BotReply(session, target(0) & " is " & word & "d.")
                End If

            ' The trailing space on both sides keeps "Ann" from matching "Annie hi". Example:
            ' users "Ann" and "Ann Lee" with args "Ann Lee hello" both match; the longer "Ann Lee"
            ' wins and receives "hello".
            Case "whisper"
                ' The longest name in the world that starts the arguments is the receiver.
                Dim target As Object() = Nothing
                For Each row In users_aw
                    If (args & " ").ToLower.StartsWith(row(0).ToLower & " ") AndAlso (target Is Nothing OrElse row(0).Length > target(0).Length) Then target = row
                Next
                If Not bol_AllowWhisper Then
                    BotReply(session, switchedOff)
                ElseIf target Is Nothing OrElse Trim(args.Substring(target(0).Length)) = Nothing Then
                    BotReply(session, "Usage: " & str_prefix & "whisper NAME TEXT")
                Else
                    greeterAW.Whisper(CInt(target(1)), speaker(0) & " whispers: " & Trim(args.Substring(target(0).Length)))
                End If

            ' Only eject holders or public speakers may ask, and only while options are on. Both
            ' flags are passed on to UserInfo.
            Case "info"
                If Not (b_Eject Or b_PS) Then
                    BotReply(session, notAllowed)
                ElseIf chkOptionsDisabled.Checked Then
                    BotReply(session, switchedOff)
                ElseIf args = Nothing Then
                    BotReply(session, "Usage: " & str_prefix & "info NAME")
                Else
                    UserInfo(args, session, b_Eject, b_PS)
                End If

            ' The minutes come first and the name after them. Example: "eject 10 Bob" gives arg1
            ' "10" and rest "Bob", and the target is looked up from rest.
            Case "eject"
                ' With "Global Mute instead of eject" the user is muted; public speakers may do
                ' that too when the form allows it.
                Dim target As Object() = FindUser(rest)
                If Not (b_Eject Or (b_PS And CheckBox1.Checked And CheckBox2.Checked)) Then
                    BotReply(session, notAllowed)
                ElseIf Not chkAllowEject.Checked Then
                    BotReply(session, switchedOff)
                ElseIf Not IsNumeric(arg1) Or rest = Nothing Then
                    BotReply(session, "Usage: " & str_prefix & "eject MINUTES NAME")
                ElseIf target Is Nothing Then
                    BotReply(session, "No such user near the bot")
                Else
                    Dim str_done As String = "ejected"
                    ' In mute mode the name and an expiry of now plus the minutes go into
                    ' kicked_user. RelayChat checks that list by name.
                    If CheckBox1.Checked Then
                        str_done = "muted"
                        kicked_user.Add(New Object() {target(0), Now.AddMinutes(CDbl(arg1))})
                    Else
                        greeterAW.Attributes.EjectSession = CInt(target(1))
                        ' Minutes become seconds. Example: 1.5 minutes gives 90. A failed
                        ' WorldEject replies with the result and exits before the success reply
                        ' and the log.
                        greeterAW.Attributes.EjectDuration = CInt(CDbl(arg1) * 60)
                        Dim result As AW.Result = greeterAW.WorldEject()
                        If result <> AW.Result.Success Then
                            BotReply(session, "Eject failed: " & result.ToString)
                            Exit Sub
                        End If
                    End If
                    BotReply(session, target(0) & " is " & str_done & " for " & arg1 & " minutes.")
                    If bol_LogEject Then
                        Dim log As New StreamWriter(Application.StartupPath & "\Eject_Log.txt", True)
                        ' Each log line carries both the local time and the VRT time.
                        log.WriteLine(Now & " - " & speaker(0) & " " & str_done & " " & target(0) & " for " & arg1 & " minutes (" & TimeVRT() & " VRT)")
                        log.Close()
                    End If
                End If

            Case "build"
                If Not b_Builder Then
                    BotReply(session, notAllowed)
                ElseIf Not chkAllowBuild.Checked Then
                    BotReply(session, switchedOff)
                Else
                    ' BuildRights receives the privilege number, not the citizen number.
                    BuildRights(privilege, session)
                End If

            ' Admin rights are checked once for all these words. The builder and ejecter switches
            ' are checked only after the jumps branches.
            Case "reboot", "errors", "ejects", "jumps", "builders", "builder", "ejecter"
                If Not b_Admin Then
                    BotReply(session, notAllowed)
                ElseIf word = "reboot" Then
                    Reboot(citizen)
                ElseIf word = "errors" Then
                    AdminErrorLog(session)
                ElseIf word = "ejects" Then
                    AdminEject(session)
                ElseIf word = "builders" Then
                    AdminBuildRights(session)
                ElseIf word = "jumps" And arg1 = "all" Then
                    AdminJumpListAll(session)
                ElseIf word = "jumps" And IsNumeric(args) Then
                    AdminJumpList(CInt(args), session)
                ElseIf word = "jumps" Then
                    BotReply(session, "Usage: " & str_prefix & "jumps all | NUMBER")
                ElseIf (word = "builder" And Not chkAllowAdminBuild.Checked) Or (word = "ejecter" And Not chkAdminEjects.Checked) Then
                    BotReply(session, switchedOff)
                ElseIf (arg1 <> "add" And arg1 <> "delete") Or Not IsNumeric(rest) Then
                    BotReply(session, "Usage: " & str_prefix & word & " add | delete NUMBER")
                Else
                    ' The list box and its file change together, as the form's own buttons do.
                    Dim box As TextBox = txtEject
                    Dim str_rights As String = "Eject rights for "
                    If word = "builder" Then
                        box = txtBuildRights
                        str_rights = "Build rights for "
                    End If
                    Dim lines As New List(Of String)
                    ' Lines equal to the number after trimming are removed first, then the number
                    ' is appended for add. Example: lines "5","7" with "builder add 7" give
                    ' "5","7"; with "delete 5" they give "7". The comparison is textual, so "07"
                    ' does not remove "7".
                    For Each str_line As String In box.Lines
                        If Trim(str_line) <> rest Then lines.Add(str_line)
                    Next
                    If arg1 = "add" Then lines.Add(rest)
                    box.Lines = lines.ToArray
                    If word = "builder" Then btnBuildRights_Click(Nothing, Nothing) Else btnEject_Click(Nothing, Nothing)
                    If arg1 = "add" Then BotReply(session, str_rights & rest & " added.") Else BotReply(session, str_rights & rest & " deleted.")
                End If

            Case Else
                BotReply(session, "Unknown command! Say " & str_prefix & "help for the commands.")
        End Select
    End Sub

    ''' <summary>
    ''' Passes plain chat on to the others, as the world's chat would, with the filter, the
    ''' speaker's colour, local chat and mutes applied.
    ''' </summary>
    Private Sub RelayChat(ByVal speaker As Object(), ByVal message As String)
        ' Only the name is compared here; the expiry stored with each entry is not read in this
        ' method.
        For Each muted In kicked_user
            If muted(0) = speaker(0) Then
                BotReply(CInt(speaker(1)), "You are muted and your chat is not shown.")
                Exit Sub
            End If
        Next

        ' Chat_Filter is used as a case-insensitive regular expression. Each match becomes stars
        ' of the same length. Example: pattern "bad" turns "Bad day" into "*** day".
        If bol_ChatFilter = True And Chat_Filter <> Nothing Then
            message = Regex.Replace(message, Chat_Filter, New MatchEvaluator(AddressOf FilterStars), RegexOptions.IgnoreCase)
        End If

        ' The attributes are set once, and the same line is then sent to every recipient below.
        Dim line As String = speaker(0) & ":" & vbTab & message
        greeterAW.Attributes.ConsoleColor = Drawing.Color.FromArgb(speaker(7))
        ' The line is bold only for a public speaker (column 15) whose pshide (column 13) is off.
        greeterAW.Attributes.ConsoleBold = speaker(15) = True And speaker(13) = False
        greeterAW.Attributes.ConsoleItalics = False
        greeterAW.Attributes.ConsoleMessage = line

        ' With options off, or for a speaker who is neither local nor muted, the line goes out
        ' once with session 0. Otherwise it is sent session by session.
        If chkOptionsDisabled.Checked Then
            greeterAW.ConsoleMessage(0)
        ElseIf speaker(14) = True Or speaker(9) = True Then
            ' Recipients named in the speaker's muted-by list are skipped. For local chat,
            ' CheckDistance must also accept the positions in column 5. Example: a speaker muted
            ' by "Ann" reaches everyone but Ann.
            Dim mutedBy As String() = CStr(speaker(10) & "").Split(","c)
            For Each row In users_aw
                If Array.IndexOf(mutedBy, row(0)) < 0 AndAlso (speaker(14) = False OrElse CheckDistance(speaker(5), row(5))) Then
                    greeterAW.ConsoleMessage(CInt(row(1)))
                End If
            Next
        Else
            greeterAW.ConsoleMessage(0)
        End If

        ' The relayed line is copied to the RTF log only in advanced mode with Show chat checked.
        If bolAdvancedMode And chkShowChat.Checked Then WriteLogRTF(line, 0, False)
    End Sub

    ''' <summary>A filtered word becomes as many "*".</summary>
    Private Function FilterStars(ByVal m As Match) As String
        Return New String("*"c, m.Length)
    End Function

    ''' <summary>
    ''' Sends one message with the bot-name / tab prefix rule that JumpCreate and the other
    ''' commands use, in the info colour, bold and italics, or in the entry messages' ones.
    ''' </summary>
    Private Sub BotReply(ByVal session As Integer, ByVal text As String, Optional ByVal entry As Boolean = False)
        With greeterAW.Attributes
            ' entry selects the styling used for entry and leave announcements; otherwise the info
            ' styling is used.
            If entry Then
                .ConsoleBold = bol_BoldBotEntry
                .ConsoleItalics = bol_ItalicBotEntry
                .ConsoleColor = Drawing.Color.FromArgb(BotColor)
            Else
                .ConsoleBold = bol_BoldBotInfo
                .ConsoleItalics = bol_ItalicBotInfo
                .ConsoleColor = Drawing.Color.FromArgb(BotColorInfo)
            End If
            ' Example: bot name "Greeter" gives "[Greeter]:" plus a tab plus the text.
            If bol_botname = True Then
                .ConsoleMessage = "[" & txtBotName.Text & "]:" & vbTab & text
            ElseIf bol_Tab = True Then
                .ConsoleMessage = vbTab & text
            Else
                .ConsoleMessage = text
            End If
        End With
        ' Bold, italics, colour and text are all set on every call, so settings left by RelayChat
        ' or an earlier reply never carry into this message.
        greeterAW.ConsoleMessage(session)
    End Sub

    ''' <summary>The users_aw row whose name matches, ignoring case, or Nothing.</summary>
    Private Function FindUser(ByVal name As String) As Object()
        ' An empty or Nothing name always returns Nothing. The name is trimmed and matched without
        ' regard to case, and the first matching row wins.
        For Each row In users_aw
            If name <> Nothing AndAlso row(0).ToLower = Trim(name).ToLower Then Return row
        Next
        Return Nothing
    End Function

    Private Function UsersIni() As INI
        ' A new INI object is made on every call, pointing at users.ini in the startup folder.
        ' Nothing is kept between writes.
        Return New INI(Application.StartupPath & "\users.ini")
    End Function

    ''' <summary>users.ini keys: in names that start with "[", "[" and "]" are written as "&&" and "%%", as AW_OnEventAvatarAdd reads them.</summary>
    Private Function IniKey(ByVal name As String) As String
        ' Example: "[Bot]" becomes "&&Bot%%". "A[1]" is left as it is, since only names starting
        ' with "[" are rewritten.
        If Not name.StartsWith("[") Then Return name
        Return name.Replace("[", "&&").Replace("]", "%%")
    End Function

#End Region

#Region "Leave"

    ''' <summary>
    ''' Removes the leaving session from users_aw and tells it to those who are told of entries.
    ''' </summary>
    Sub AW_OnEventAvatarDelete(ByVal sender As AW.Instance)
        Try
            Dim session As String = CStr(sender.Attributes.AvatarSession)
            Dim name As String = sender.Attributes.AvatarName
            ' Exit For directly after Remove stops the loop before it enumerates the changed
            ' collection.
            For Each row In users_aw
                If row(1) = session Then
                    users_aw.Remove(row)
                    Exit For
                End If
            Next

            ' The leaving row is already gone, so the loop below never sends the notice to the
            ' session that left.
            Dim text As String = name & " did just leave (Session#: " & session & ", Time: " & CStr(TimeVRT()) & " VRT)"
            If chkEnterExit.Checked = True Then WriteLogRTF(text, 2, True)

            For Each row In users_aw
                ' The same recipients, in the same order of checks, as AW_OnCallbackAddress.
                Dim bol_eject_user_rights As Boolean = False
                For Each i_eject_user In arr_eject
                    If Val(i_eject_user) = Val(row(4)) Then bol_eject_user_rights = True
                Next
                ' The default is bol_AnnounceAll. A row with the eject flag always follows
                ' bol_AnnounceEject, even when announcing to all. Example: with AnnounceAll off,
                ' an unmuted public speaker is told when AnnouncePS is on. With AnnouncePS off,
                ' they are told only if the name contains a double quote and new-user announcing
                ' is on.
                Dim send As Boolean = bol_AnnounceAll
                If row(8) = True Or (bol_eject_user_rights And Not row(9) = True And bol_AnnounceAll = False) Then
                    send = bol_AnnounceEject
                ElseIf row(15) = True And Not row(9) = True And bol_AnnouncePS = True And bol_AnnounceAll = False Then
                    send = True
                ElseIf row(15) = True And chkAnnounceNewUsers.Checked And bol_AnnounceAll = False Then
                    send = name.Contains(Chr(34))
                End If
                If send Then BotReply(CInt(row(1)), text, True)
            Next
        Catch ex As Exception
            WriteLog("Error_Log.txt", "AvatarDelete - " & ex.Message)
        End Try
    End Sub

#End Region

#Region "VRT"

    ''' <summary>Reads the universe's clock once and keeps its offset to the local clock; without a reading (a failed login) the offset stays.</summary>
    Private Sub UniTime()
        Try
            ' A zero reading keeps the previous offset, which starts at 0. An exception sets the
            ' offset to 0.
            If greeterAW.Attributes.UniverseTime = 0 Then Exit Sub
            Dim universe As DateTime = New DateTime(1969, 12, 31, 22, 0, 0).AddSeconds(greeterAW.Attributes.UniverseTime)
            ' Example: a universe reading 3600 seconds ahead of Now makes TimeVRT one hour ahead.
            UniOffset = (universe - Now).TotalSeconds
        Catch ex As Exception
            UniOffset = 0
        End Try
    End Sub

    ''' <summary>Now in VRT: the local clock plus the universe's offset.</summary>
    Private Function TimeVRT() As DateTime
        ' The offset changes only when UniTime runs, so drift of the local clock after that
        ' reading is carried into VRT.
        Return Now.AddSeconds(UniOffset)
    End Function

#End Region

End Class
