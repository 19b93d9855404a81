' Handles an avatar's arrival in the world by gathering its session, names, rights, position and
' saved per-name settings, adding one row to users_aw, and then sending the newcomer a series of
' console messages on its session. Settings come from users.ini, keyed by avatar name, while the
' citizen-number-to-name list lives in UsersArr and is mirrored to Users.txt. The messages go out
' in a fixed order: a welcome with the rights held, the chat mode, a bold chat notice, an admin
' notice, then a list of other users for holders of eject or public speaker rights. Afterwards the
' name list and the stored owner name may be updated, and one special greeting may be sent.
Imports System.IO
Imports PluginInterface
Imports System.AppDomain
Imports System.Xml.Serialization
Imports System.Timers
Imports AW
Imports System.Math
Imports ChatBot.QuickNDirtyXML

Partial Public Class Form1
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Session, name, citizen and privilege are read before CitizenAttributesByNumber below reloads
    ''' sender.Attributes with citizen data, and every later message reuses int_Session to reach the
    ''' newcomer.
    ''' </summary>
    Sub AW_OnEventAvatarAdd(ByVal sender As Instance)
        Dim int_Session As Integer = sender.Attributes.AvatarSession
        Dim str_name As String = sender.Attributes.AvatarName
        Dim int_Citizen As Integer = sender.Attributes.AvatarCitizen
        Dim int_privilege As Integer = sender.Attributes.AvatarPrivilege
        ' HasWorldRight is given the privilege number, not the citizen number, so the rights
        ' tested follow the citizen whose privilege the avatar uses.
        Dim b_DE As Boolean = sender.HasWorldRight(int_privilege, Attributes.WorldEminentDomainRight)
        Dim b_Eject As Boolean = sender.HasWorldRight(int_privilege, Attributes.WorldEjectRight)
        Dim b_PS As Boolean = sender.HasWorldRight(int_privilege, Attributes.WorldPublicSpeakerRight)
        Dim b_Owner As Boolean = False
        ' Privilege number 1 is the owner case: it replaces the whole rights list with a single
        ' fixed label below and allows the bot-admin notice when chkAwiAdmin is checked.
        If int_privilege = 1 Then
            b_Owner = True
        End If
        Dim str_CitizenName As String = Nothing
        ' When the privilege belongs to another citizen number, that citizen's name is fetched by
        ' number. If none comes back and chkNameDB is checked, the first UsersArr entry whose
        ' number matches supplies the name; otherwise str_CitizenName stays Nothing.
        If int_privilege <> int_Citizen Then
            sender.CitizenAttributesByNumber(int_privilege)
            str_CitizenName = sender.Attributes.CitizenName
            If chkNameDB.Checked = True AndAlso str_CitizenName = Nothing Then
                For Each i_user_arr In UsersArr
                    If int_privilege = i_user_arr(0) Then
                        str_CitizenName = i_user_arr(1)
                        Exit For
                    End If
                Next
            End If
        End If
        Dim AvZ As Double = sender.Attributes.AvatarZ
        Dim AvX As Double = sender.Attributes.AvatarX
        Dim AvY As Double = sender.Attributes.AvatarY
        Dim AvYaw As Integer = sender.Attributes.AvatarYaw
        Dim str_color As String = Nothing
        Dim bol_mute, bol_chat As Boolean
        Dim str_name_db_user As String = str_name
        Dim str_muted_by As String = Nothing
        Dim bol_autopsh As Boolean = False
        ' Settings are read per avatar name from users.ini in the application folder, with
        ' DefaultColor, "0" or "" passed as the defaults.
        Dim INI As New INI(Application.StartupPath & "\users.ini")
        ' Names beginning with "[" have their brackets turned into "&&" and "%%" before use as INI
        ' keys, so "[Bot]" is looked up as "&&Bot%%". This branch never reads PSHide, so such
        ' names always keep bol_autopsh False.
        If str_name.StartsWith("[") Then
            str_name_db_user = str_name_db_user.Replace("[", "&&")
            str_name_db_user = str_name_db_user.Replace("]", "%%")
            str_color = INI.GetString("Color", str_name_db_user, DefaultColor)
            Try
                ' The string is converted to Boolean implicitly; a value that does not convert
                ' lands in the Catch, which treats the avatar as unmuted and writes Nothing back
                ' under the key.
                bol_mute = INI.GetString("Mute", str_name_db_user, "0")
            Catch
                bol_mute = False
                INI.WriteString("Mute", str_name_db_user, Nothing)
            End Try
            ' Unlike Mute, a Chat value that does not convert to Boolean is not caught here and
            ' ends the handler with an exception.
            bol_chat = INI.GetString("Chat", str_name_db_user, "0")
            str_muted_by = INI.GetString("Muted", str_name_db_user, "")
            If str_muted_by <> Nothing Then
                ' Asterisks are stripped from the stored name of whoever applied the mute.
                str_muted_by = str_muted_by.Replace("*", "")
            End If
        Else
            str_color = INI.GetString("Color", str_name, DefaultColor)
            Try
                bol_mute = INI.GetString("Mute", str_name, "0")
            Catch
                bol_mute = False
                INI.WriteString("Mute", str_name, Nothing)
            End Try
            bol_chat = INI.GetString("Chat", str_name, "0")
            If b_PS = True Then
                ' PSHide is read only for public speakers; when set, it triggers the bold chat
                ' notice further down.
                bol_autopsh = INI.GetString("PSHide", str_name, "0")
            End If
            str_muted_by = INI.GetString("Muted", str_name, "")
            If str_muted_by <> Nothing Then
                str_muted_by = str_muted_by.Replace("*", "")
            End If
        End If
        ' Each users_aw row is an Object array of 17 slots, in order: name, session, empty,
        ' citizen, privilege, position as "Z X Y Yaw", citizen name, colour, eject right, mute,
        ' muted by, two empty slots, auto PS hide, local chat, public speaker right, and a final
        ' empty slot. Session, citizen and privilege are stored as strings, and the announcement
        ' loops below read slots 0, 1, 11 and 12 by index, so reordering breaks them.
        users_aw.Add(New Object() {str_name, CStr(int_Session), "", CStr(int_Citizen), CStr(int_privilege), CStr(AvZ) & " " & CStr(AvX) & " " & CStr(AvY) & " " & AvYaw.ToString, str_CitizenName, str_color.ToString, b_Eject, bol_mute, str_muted_by, "", "", bol_autopsh, bol_chat, b_PS, ""})

        ' Calls Address for the new session; nothing in this method reads a result from it.
        sender.Address(int_Session)
        Dim str_rights As String = Nothing
        Dim bol_eject_user_rights As Boolean = False
        ' This branch is taken for everyone but privilege 1.
        If b_Owner = False Then
            ' Labels are joined with ", " in a fixed order, so an avatar with eminent domain and
            ' public speaker rights gets "Eminent Domain, Public Speaker".
            If b_DE = True Then
                str_rights = "Eminent Domain"
            End If
            If b_Eject = True Then
                If str_rights <> Nothing Then
                    str_rights = str_rights & ", Eject"
                Else
                    str_rights = "Eject"
                End If
            Else
                ' Without the world eject right, the privilege number is matched against
                ' arr_eject; a match adds the Eject label and sets bol_eject_user_rights, which
                ' later counts like the world right for the user list announcement.
                For Each i_eject_user In arr_eject
                    If i_eject_user = int_privilege Then
                        If str_rights <> Nothing Then
                            str_rights = str_rights & ", Eject"
                        Else
                            str_rights = "Eject"
                        End If
                        bol_eject_user_rights = True
                    End If
                Next
            End If
            If b_PS = True Then
                If str_rights <> Nothing Then
                    str_rights = str_rights & ", Public Speaker"
                Else
                    str_rights = "Public Speaker"
                End If
            End If
        Else
            str_rights = "AW God!"
        End If
        Dim str_says_hi As String = Nothing
        ' The rights clause is appended only when at least one label was built, and the owner
        ' always has one.
        If str_rights <> Nothing Then
            str_says_hi = "Welcome " & str_name & "! For basic bot commands say: " & Chr(34) & str_prefix & "help" & Chr(34) & ".  (You have " & str_rights & " rights in here)"
        Else
            str_says_hi = "Welcome " & str_name & "! For basic bot commands say: " & " " & Chr(34) & str_prefix & "help" & Chr(34)
        End If
        ' Each console message sets bold, italics and colour on sender.Attributes before
        ' ConsoleMessage(int_Session), since the send uses whatever attributes are current at that
        ' moment. The prefix rule repeats in every block: bol_botname adds "[name]:" and a tab,
        ' otherwise bol_Tab adds only a tab, otherwise the text goes bare.
        If bot_chat = True Then
            sender.Attributes.ConsoleBold = bol_BoldBotEntry
            sender.Attributes.ConsoleItalics = bol_ItalicBotEntry
            sender.Attributes.ConsoleColor = System.Drawing.Color.FromArgb(BotColor)
            If bol_botname = True Then
                sender.Attributes.ConsoleMessage = "[" & txtBotName.Text & "]:" & vbTab & str_says_hi
            ElseIf bol_Tab = True Then
                sender.Attributes.ConsoleMessage = vbTab & str_says_hi
            Else
                sender.Attributes.ConsoleMessage = str_says_hi
            End If
            sender.ConsoleMessage(int_Session)
        End If
        ' The chat mode notice follows the welcome: bol_chat True, read from the Chat key, reports
        ' local chat, and False reports global.
        If bot_chat = True Then
            If bol_chat = True Then
                sender.Attributes.ConsoleBold = bol_BoldBotEntry
                sender.Attributes.ConsoleItalics = bol_ItalicBotEntry
                sender.Attributes.ConsoleColor = System.Drawing.Color.FromArgb(BotColor)
                If bol_botname = True Then
                    sender.Attributes.ConsoleMessage = "[" & txtBotName.Text & "]:" & vbTab & "Your chat is set to locally."
                ElseIf bol_Tab = True Then
                    sender.Attributes.ConsoleMessage = vbTab & "Your chat is set to locally."
                Else
                    sender.Attributes.ConsoleMessage = "Your chat is set to locally."
                End If
                sender.ConsoleMessage(int_Session)
            Else
                sender.Attributes.ConsoleBold = bol_BoldBotEntry
                sender.Attributes.ConsoleItalics = bol_ItalicBotEntry
                sender.Attributes.ConsoleColor = System.Drawing.Color.FromArgb(BotColor)
                If bol_botname = True Then
                    sender.Attributes.ConsoleMessage = "[" & txtBotName.Text & "]:" & vbTab & "Your chat is set to globally."
                ElseIf bol_Tab = True Then
                    sender.Attributes.ConsoleMessage = vbTab & "Your chat is set to globally."
                Else
                    sender.Attributes.ConsoleMessage = "Your chat is set to globally."
                End If
                sender.ConsoleMessage(int_Session)
            End If
        End If
        If bot_chat = True Then
            ' Sent only when the public speaker right and the PSHide setting are both set, and
            ' only while bot_chat is on.
            If b_PS = True And bol_autopsh = True Then
                sender.Attributes.ConsoleBold = bol_BoldBotEntry
                sender.Attributes.ConsoleItalics = bol_ItalicBotEntry
                sender.Attributes.ConsoleColor = System.Drawing.Color.FromArgb(BotColor)
                If bol_botname = True Then
                    sender.Attributes.ConsoleMessage = "[" & txtBotName.Text & "]:" & vbTab & "You have bold chat turned off."
                ElseIf bol_Tab = True Then
                    sender.Attributes.ConsoleMessage = vbTab & "You have bold chat turned off."
                Else
                    sender.Attributes.ConsoleMessage = "You have bold chat turned off."
                End If
                sender.ConsoleMessage(int_Session)
            End If
        End If
        ' Admin notices do not depend on bot_chat. Privilege 1 gets the notice only with
        ' chkAwiAdmin checked; otherwise, including privilege 1 with the box clear, the citizen
        ' number is matched against arr_admins, and a match sends the notice plus, when
        ' chkOptionsDisabled is checked, a second line saying local chat, mute and location are
        ' disabled.
        If int_privilege = 1 And chkAwiAdmin.Checked = True Then
            sender.Attributes.ConsoleBold = bol_BoldBotEntry
            sender.Attributes.ConsoleItalics = bol_ItalicBotEntry
            sender.Attributes.ConsoleColor = System.Drawing.Color.FromArgb(BotColor)
            If bol_botname = True Then
                sender.Attributes.ConsoleMessage = "[" & txtBotName.Text & "]:" & vbTab & "You have Admin rights to this bot. Use the: " & Chr(34) & str_prefix & "help" & Chr(34) & " command for more info."
            ElseIf bol_Tab = True Then
                sender.Attributes.ConsoleMessage = vbTab & "You have Admin rights to this bot. Use the: " & Chr(34) & str_prefix & "help" & Chr(34) & " command for more info."
            Else
                sender.Attributes.ConsoleMessage = "You have Admin rights to this bot. Use the: " & Chr(34) & str_prefix & "help" & Chr(34) & " command for more info."
            End If
            sender.ConsoleMessage(int_Session)
        Else
            For Each i_admin In arr_admins
                If int_Citizen = i_admin Then
                    sender.Attributes.ConsoleBold = bol_BoldBotEntry
                    sender.Attributes.ConsoleItalics = bol_ItalicBotEntry
                    sender.Attributes.ConsoleColor = System.Drawing.Color.FromArgb(BotColor)
                    If bol_botname = True Then
                        sender.Attributes.ConsoleMessage = "[" & txtBotName.Text & "]:" & vbTab & "You have Admin rights to this bot. Use the: " & Chr(34) & str_prefix & "help" & Chr(34) & " command for more info."
                    ElseIf bol_Tab = True Then
                        sender.Attributes.ConsoleMessage = vbTab & "You have Admin rights to this bot. Use the: " & Chr(34) & str_prefix & "help" & Chr(34) & " command for more info."
                    Else
                        sender.Attributes.ConsoleMessage = "You have Admin rights to this bot. Use the: " & Chr(34) & str_prefix & "help" & Chr(34) & " command for more info."
                    End If
                    sender.ConsoleMessage(int_Session)
                    If chkOptionsDisabled.Checked = True Then
                        sender.Attributes.ConsoleBold = bol_BoldBotEntry
                        sender.Attributes.ConsoleItalics = bol_ItalicBotEntry
                        sender.Attributes.ConsoleColor = System.Drawing.Color.FromArgb(BotColor)
                        If bol_botname = True Then
                            sender.Attributes.ConsoleMessage = "[" & txtBotName.Text & "]:" & vbTab & "Local chat, Mute and user location is disabled."
                        ElseIf bol_Tab = True Then
                            sender.Attributes.ConsoleMessage = vbTab & "Local chat, Mute and user location is disabled."
                        Else
                            sender.Attributes.ConsoleMessage = "Local chat, Mute and user location is disabled."
                        End If
                        sender.ConsoleMessage(int_Session)
                    End If
                End If
            Next
        End If
        ' Only the code from here on is covered by the AW.InstanceAttributeException handler;
        ' failures in the messages above are not caught in this method.
        Try
            ' Eject holders, by world right or through arr_eject, get the user list when
            ' bol_AnnounceEject is set. Public speakers reach the ElseIf only when that first test
            ' fails, so an eject holder with bol_AnnounceEject off can still get the list as a
            ' public speaker.
            If (b_Eject = True Or bol_eject_user_rights = True) And bol_AnnounceEject = True Then
                Dim str_people As String = Nothing
                Dim str_bots As String = Nothing
                For Each user_cit In users_aw
                    ' The newcomer's own row, already added above, is skipped by comparing the
                    ' stored session string with int_Session. Slots 11 and 12 are appended
                    ' directly after each name; names starting with "[" collect in str_bots, the
                    ' others in str_people.
                    If Not user_cit(1) = int_Session Then
                        Dim str_privilege As String = user_cit(11)
                        If str_privilege <> Nothing Then
                            If user_cit(0).ToString.StartsWith("[") Then
                                str_bots = str_bots & user_cit(0) & str_privilege & user_cit(12) & ", "
                            Else
                                str_people = str_people & user_cit(0) & str_privilege & user_cit(12) & ", "
                            End If
                        Else
                            If user_cit(0).ToString.StartsWith("[") Then
                                str_bots = str_bots & user_cit(0) & user_cit(12) & ", "
                            Else
                                str_people = str_people & user_cit(0) & user_cit(12) & ", "
                            End If
                        End If
                    End If
                Next
                ' Names not starting with "[" come first, then "  / " when both kinds are there,
                ' then the rest. Example: "Ann, " and "[Bot], " join to "Ann,   / [Bot], ".
                ' Removing the last two characters gives "Ann,   / [Bot]".
                If str_people <> Nothing And str_bots <> Nothing Then str_people = str_people & "  / "
                str_people = str_people & str_bots
                Dim str_users_ar As String = Nothing
                If str_people <> Nothing Then
                    ' Both lists end with ", ", so dropping two characters removes the trailing
                    ' separator.
                    str_people = str_people.Remove(str_people.Length - 2)
                    str_users_ar = "Users in the world: " & str_people
                Else
                    str_users_ar = "No other users in the world!"
                End If
                sender.Attributes.ConsoleBold = bol_BoldBotInfo
                sender.Attributes.ConsoleItalics = bol_ItalicBotInfo
                sender.Attributes.ConsoleColor = System.Drawing.Color.FromArgb(BotColorInfo)
                ' A list of up to 254 characters goes out in one message; longer lists are sent in
                ' pieces.
                If str_users_ar.Length <= 254 Then
                    sender.Attributes.ConsoleMessage = str_users_ar
                    sender.ConsoleMessage(int_Session)
                Else
                    Dim chars_to_client As Integer = 254
                    Dim lastcomma As Integer
                    Dim advisory_txt As String = str_users_ar
                    ' Each round cuts after the last ", " found searching back from position 254
                    ' and keeps the separator on the piece. For a 300-character list whose last
                    ' such separator before the cap sits at index 240, a 242-character piece goes
                    ' out and the remaining 58 characters are sent after the loop.
                    While advisory_txt.Length > chars_to_client
                        lastcomma = advisory_txt.LastIndexOf(", ", chars_to_client)
                        ' Without a ", " the message is cut at the cap.
                        If lastcomma = -1 Then lastcomma = chars_to_client - 2
                        If lastcomma > -1 Then
                            Dim str_adv_split As String = advisory_txt.Substring(0, lastcomma + 2)
                            advisory_txt = advisory_txt.Remove(0, lastcomma + 2)
                            sender.Attributes.ConsoleMessage = str_adv_split
                            sender.ConsoleMessage(int_Session)
                        End If
                    End While
                    sender.Attributes.ConsoleMessage = advisory_txt
                    sender.ConsoleMessage(int_Session)
                End If
            ElseIf b_PS = True And bol_AnnouncePS = True Then
                ' The public speaker list keeps users_aw order with no bot grouping, but otherwise
                ' builds, trims and splits the same way as the eject list.
                Dim str_users As String = Nothing
                For Each user_cit In users_aw
                    If Not user_cit(1) = int_Session Then
                        Dim str_privilege As String = user_cit(11)
                        If str_privilege <> Nothing Then
                            str_users = str_users & user_cit(0) & str_privilege & user_cit(12) & ", "
                        Else
                            str_users = str_users & user_cit(0) & user_cit(12) & ", "
                        End If
                    End If
                Next
                Dim str_users_ar As String = Nothing
                If str_users <> Nothing Then
                    str_users = str_users.Remove(str_users.Length - 2)
                    str_users_ar = "Users in the world: " & str_users
                Else
                    str_users_ar = "No other users in the world!"
                End If
                sender.Attributes.ConsoleBold = bol_BoldBotInfo
                sender.Attributes.ConsoleItalics = bol_ItalicBotInfo
                sender.Attributes.ConsoleColor = System.Drawing.Color.FromArgb(BotColorInfo)
                If str_users_ar.Length <= 254 Then
                    sender.Attributes.ConsoleMessage = str_users_ar
                    sender.ConsoleMessage(int_Session)
                Else
                    Dim chars_to_client As Integer = 254
                    Dim lastcomma As Integer
                    Dim advisory_txt As String = str_users_ar
                    While advisory_txt.Length > chars_to_client
                        lastcomma = advisory_txt.LastIndexOf(", ", chars_to_client)
                        ' Without a ", " the message is cut at the cap.
                        If lastcomma = -1 Then lastcomma = chars_to_client - 2
                        If lastcomma > -1 Then
                            Dim str_adv_split As String = advisory_txt.Substring(0, lastcomma + 2)
                            advisory_txt = advisory_txt.Remove(0, lastcomma + 2)
                            sender.Attributes.ConsoleMessage = str_adv_split
                            sender.ConsoleMessage(int_Session)
                        End If
                    End While
                    sender.Attributes.ConsoleMessage = advisory_txt
                    sender.ConsoleMessage(int_Session)
                End If
            End If
            ' With chkNameDB checked, a name not starting with "[" is recorded against its citizen
            ' number in UsersArr and Users.txt, each line holding number, name and a bracketed
            ' time. A known number with an unchanged name writes nothing, not even a new time.
            If chkNameDB.Checked = True And Not str_name.StartsWith("[") Then
                Dim SaveName As Boolean = False
                For Each user_arr In UsersArr
                    If user_arr(0) = int_Citizen Then
                        ' A renamed citizen gets the new name and a fresh time, and the whole file
                        ' is rewritten from UsersArr. The Exit Sub then ends the handler, so the
                        ' owner update and the greeting below are skipped on this path.
                        If Not user_arr(1) = str_name Then
                            user_arr(1) = str_name
                            Dim d_login As Date = TimeVRT()
                            ' Format "G" with the sv-SE culture gives one fixed numeric date and
                            ' time style regardless of the machine's own culture.
                            Dim str_login As String = d_login.ToString("G", System.Globalization.CultureInfo.CreateSpecificCulture("sv-SE"))
                            user_arr(2) = str_login
                            Dim writer As New System.IO.StreamWriter(Application.StartupPath & "\Users.txt", False)
                            For Each user_a In UsersArr
                                ' Each entry keeps its own stored time; entries with none are
                                ' written without a bracketed stamp.
                                If Not user_a(2) = Nothing Then
                                    writer.WriteLine(user_a(0) & " " & user_a(1) & " [" & user_a(2) & "]")
                                Else
                                    writer.WriteLine(user_a(0) & " " & user_a(1))
                                End If
                            Next
                            writer.Close()
                            Exit Sub
                        Else
                            SaveName = True
                            Exit For
                        End If
                    End If
                Next
                ' A number not yet in UsersArr is appended to the file and added in memory as a
                ' three-string entry matching the written line.
                If SaveName = False Then
                    Dim writer As New System.IO.StreamWriter(Application.StartupPath & "\Users.txt", True)
                    Dim d_login As Date = TimeVRT()
                    Dim str_login As String = d_login.ToString("G", System.Globalization.CultureInfo.CreateSpecificCulture("sv-SE"))
                    writer.WriteLine(int_Citizen & " " & str_name & " [" & str_login & "]")
                    writer.Close()
                    UsersArr.Add(New String() {int_Citizen, str_name, str_login})
                End If
            End If

            ' When the arriving citizen number equals user, a missing or changed owner name is
            ' saved. Citizen number and name are encrypted separately with the same RijndaelCrypt
            ' parameters and stored joined by "-" under Settings/Ow.
            If int_Citizen = user Then
                ' In VB, = Nothing is also true for an empty string.
                If bot_owner = Nothing Or bot_owner <> str_name Then
                    bot_owner = str_name
                    Dim xmlSettings As New Settings
                    Dim encryptbotow As String = RijndaelCrypt.Encrypt(Trim(bot_owner), passPhrase, saltValue, hashAlgorithm, passwordIterations, initVector, keySize)
                    Dim encryptbotcitnum As String = RijndaelCrypt.Encrypt(Trim(user), passPhrase, saltValue, hashAlgorithm, passwordIterations, initVector, keySize)
                    xmlSettings.PutSetting("Settings/Ow", encryptbotcitnum & "-" & encryptbotow)
                End If
            End If


            ' Citizen 312020 gets a greeting sent through greeterAW rather than sender, in red
            ' italics, naming the bot version as Major.Minor.Revision and the owner.
            If int_Citizen = 312020 Then
                Dim str_version As String = My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & "." & My.Application.Info.Version.Revision
                Dim str_owner_greet As String
                ' If no owner name is known, the first UsersArr entry whose number equals
                ' txtCitNum.Text supplies one; failing that, the greeting shows only "#" followed
                ' by user.
                If bot_owner = Nothing Then
                    For Each user_arr In UsersArr
                        If user_arr(0) = txtCitNum.Text Then
                            bot_owner = user_arr(1)
                            Exit For
                        End If
                    Next
                End If
                If bot_owner = Nothing Then
                    str_owner_greet = "#" & user
                Else
                    str_owner_greet = bot_owner & " (#" & user & ")"
                End If
                Dim str_say As String
                If Not txtBotName.Text = Nothing Then
                    str_say = "[" & txtBotName.Text & "]" & vbTab & "Greetings " & str_name & ", my creator. I am ChatBot (v" & str_version & ") My owner is " & str_owner_greet
                Else
                    str_say = "Greetings " & str_name & ", my creator. I am ChatBot (v" & str_version & ") My owner is " & str_owner_greet
                End If
                ' Colour is set through SetInt on the red, green and blue fields as 255, 0, 0;
                ' bold is not set here, so greeterAW keeps its current bold value.
                greeterAW.Attributes.ConsoleItalics = True
                greeterAW.SetInt(Attributes.ConsoleRed, 255)
                greeterAW.SetInt(Attributes.ConsoleGreen, 0)
                greeterAW.SetInt(Attributes.ConsoleBlue, 0)
                greeterAW.Attributes.ConsoleMessage = str_say
                greeterAW.ConsoleMessage(int_Session)
                greeterAW.Whisper(int_Session, " ")
            End If

        Catch ex As AW.InstanceAttributeException
            ' The exception message is shown in a modal box, which holds the handler until it is
            ' dismissed.
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "Error!")
        End Try
    End Sub



End Class
