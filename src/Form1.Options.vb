Imports System.Drawing
Imports System.IO
Imports System.Security.Cryptography
Imports System.Net
Imports AW
Imports System.Runtime.InteropServices
Imports System.Runtime.CompilerServices
Imports System.Windows.Forms
Imports System.Diagnostics
Imports ChatBot.QuickNDirtyXML
Imports AutoUpdate
Imports Newtonsoft
Imports Newtonsoft.Json.Linq
Imports System.Net.NetworkInformation
Imports System.Text.Encoding
Imports System.Threading
Imports Microsoft.Win32
Imports Ionic.Zip


Partial Public Class Form1
    Inherits Form

    ''' <summary>
    ''' Opens the color dialog preset to the stored DefaultColor. Only OK changes anything, so
    ''' Cancel leaves the button, the field and the settings file as they were.
    ''' </summary>
    Private Sub btnDefaultColor_Click(sender As Object, e As EventArgs) Handles btnDefaultColor.Click
        ColorDialog1.Color = System.Drawing.Color.FromArgb(DefaultColor)
        If ColorDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            btnDefaultColor.BackColor = ColorDialog1.Color
            ' ToArgb packs alpha, red, green and blue into one signed Integer, the same form
            ' FromArgb reads back on the next click. For example, opaque pure blue is &HFF0000FF,
            ' which is stored as -16776961.
            DefaultColor = ColorDialog1.Color.ToArgb()

            Dim s As New QuickNDirtyXML.Settings
            ' The value saved is the button's new BackColor, which was set from the same dialog
            ' color, so it always equals the new DefaultColor.
            s.PutSetting("Settings/DefaultColor", btnDefaultColor.BackColor.ToArgb)
        End If
    End Sub

    ''' <summary>
    ''' Follows the same steps as btnDefaultColor_Click, but for BotColor and the Settings/BotColor
    ''' key.
    ''' </summary>
    Private Sub btnBotColor_Click(sender As Object, e As EventArgs) Handles btnBotColor.Click
        ColorDialog1.Color = System.Drawing.Color.FromArgb(BotColor)
        If ColorDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            btnBotColor.BackColor = ColorDialog1.Color
            BotColor = ColorDialog1.Color.ToArgb()

            Dim s As New QuickNDirtyXML.Settings
            s.PutSetting("Settings/BotColor", btnBotColor.BackColor.ToArgb)
        End If
    End Sub

    ''' <summary>
    ''' This handler is bound to MouseClick, so the dialog opens only on a mouse click and not when
    ''' the button is pressed from the keyboard. BotColorInfo is the color that AdminErrorLog,
    ''' AdminEject and JumpTeleport pass to FromArgb before each console message, so a change shows
    ''' in their next message.
    ''' </summary>
    Private Sub btnBotColorInfo_Click(sender As Object, e As EventArgs) Handles btnBotColorInfo.MouseClick
        ColorDialog1.Color = System.Drawing.Color.FromArgb(BotColorInfo)
        If ColorDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            btnBotColorInfo.BackColor = ColorDialog1.Color
            BotColorInfo = ColorDialog1.Color.ToArgb()

            Dim s As New QuickNDirtyXML.Settings
            s.PutSetting("Settings/BotColorInfo", btnBotColorInfo.BackColor.ToArgb)
        End If
    End Sub

    ''' <summary>
    ''' Each announce handler copies its checkbox state into a flag. The handler runs on every
    ''' change, including one made from code, so the flag follows the box whenever its Checked value
    ''' changes.
    ''' </summary>
    Private Sub chkAnnounceEjectRights_CheckedChanged(sender As Object, e As EventArgs) Handles chkAnnounceEjectRights.CheckedChanged
        If chkAnnounceEjectRights.Checked = True Then
            bol_AnnounceEject = True
        Else
            bol_AnnounceEject = False
        End If
    End Sub

    Private Sub chkAnnouncePSRights_CheckedChanged(sender As Object, e As EventArgs) Handles chkAnnouncePSRights.CheckedChanged
        If chkAnnouncePSRights.Checked = True Then
            bol_AnnouncePS = True
        Else
            bol_AnnouncePS = False
        End If
    End Sub

    Private Sub chkAnnounceAll_CheckedChanged(sender As Object, e As EventArgs) Handles chkAnnounceAll.CheckedChanged
        If chkAnnounceAll.Checked = True Then
            bol_AnnounceAll = True
        Else
            bol_AnnounceAll = False
        End If
    End Sub

    Private Sub chkBoldBot_CheckedChanged(sender As Object, e As EventArgs) Handles chkBoldBot.CheckedChanged
        If chkBoldBot.Checked Then
            bol_BoldBotEntry = True
        Else
            bol_BoldBotEntry = False
        End If
    End Sub

    Private Sub chkItalicBot_CheckedChanged(sender As Object, e As EventArgs) Handles chkItalicBot.CheckedChanged
        If chkItalicBot.Checked Then
            bol_ItalicBotEntry = True
        Else
            bol_ItalicBotEntry = False
        End If
    End Sub

    ''' <summary>
    ''' bol_BoldBotInfo and bol_ItalicBotInfo are read again before every console message in
    ''' AdminErrorLog, AdminEject and JumpTeleport, so a toggle applies from the next message on
    ''' without a restart.
    ''' </summary>
    Private Sub chkBoldBotInfo_CheckedChanged(sender As Object, e As EventArgs) Handles chkBoldBotInfo.CheckedChanged
        If chkBoldBotInfo.Checked Then
            bol_BoldBotInfo = True
        Else
            bol_BoldBotInfo = False
        End If
    End Sub

    Private Sub chkItalicBotInfo_CheckedChanged(sender As Object, e As EventArgs) Handles chkItalicBotInfo.CheckedChanged
        If chkItalicBotInfo.Checked Then
            bol_ItalicBotInfo = True
        Else
            bol_ItalicBotInfo = False
        End If
    End Sub

    ''' <summary>
    ''' In JumpTeleport, bol_botname is tested before bol_Tab. With both boxes checked, a reply
    ''' starts with "[name]:" and a tab. With only chkTab checked, it starts with a tab alone.
    ''' </summary>
    Private Sub chkShowBotName_CheckedChanged(sender As Object, e As EventArgs) Handles chkShowBotName.CheckedChanged
        If chkShowBotName.Checked Then
            bol_botname = True
        Else
            bol_botname = False
        End If
    End Sub

    Private Sub chkTab_CheckedChanged(sender As Object, e As EventArgs) Handles chkTab.CheckedChanged
        If chkTab.Checked = True Then
            bol_Tab = True
        Else
            bol_Tab = False
        End If
    End Sub

    ''' <summary>
    ''' Runs five independent checks, each in its own Try, so an exception in one check does not
    ''' stop the ones after it on the same tick.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        Try
            ' TimeStartup is a one-shot deadline. Once it has passed, it is pushed three years
            ' ahead, so the login click happens at most once. If the bot is already running, the
            ' deadline is only pushed ahead and no click is made.
            If TimeStartup <= Now Then
                If bol_BotRunning = False Then
                    TimeStartup = Now.AddYears(3)
                    btnLogIn.PerformClick()
                Else
                    TimeStartup = Now.AddYears(3)
                End If
            End If
        Catch ex As Exception
        End Try

        Try
            If bol_UniDisconnect = True Then
                ' While bol_UniDisconnect is set, AWworld is tried at most once every 30 seconds.
                ' Timeout is moved before the call, so a call that throws also waits the full
                ' interval before the next try.
                If Timeout <= Now Then
                    Timeout = Now.AddSeconds(30)
                    AWworld()
                End If
            End If
        Catch ex As Exception
            WriteLog("Error_Log.txt", "Timer1_UniDisc - " & ex.Message)
        End Try

        Try
            ' A copy is walked, so removing an expired entry does not end the loop.
            For Each user As Object In kicked_user.ToArray
                ' user(1) holds the time at which an entry stops applying, and entries whose time
                ' has passed are removed on the first tick after it.
                If user(1) < Now Then
                    kicked_user.Remove(user)
                End If
            Next
        Catch
        End Try

        Try
            If chkAutoUpdate.Checked Then
                ' AutoUpdating is called on every tick while BotUpdateTime is in the past, because
                ' this check itself never moves BotUpdateTime.
                If BotUpdateTime < Now Then
                    AutoUpdating()
                End If
            End If
        Catch Ex As Exception
        End Try

        Try
            If chkUsersDB.Checked Then
                If date_UsersDB < System.DateTime.Now Then
                    Dim s As New QuickNDirtyXML.Settings
                    Dim UsersSize As Integer = s.GetSetting("Settings/UsersDBSize", 0)
                    ' The deadline is moved forward by txtUsersDBDays days and saved before any
                    ' network request, so a failed request waits a whole interval. For example,
                    ' "7" sets it seven days from now. Text that is not a number throws before the
                    ' deadline changes, so the check runs again on every tick and logs each
                    ' failure.
                    date_UsersDB = Now.AddDays(txtUsersDBDays.Text)
                    s.PutSetting("Settings/UsersDBTime", date_UsersDB)

                    Dim theClient As WebClient = New WebClient()

                    Dim wrFileRequest As System.Net.WebRequest
                    wrFileRequest = System.Net.HttpWebRequest.Create("http://files.example/aw/bots/Users.zip")
                    wrFileRequest.Method = "GET"

                    ' Only the response headers are needed here. The response is closed right
                    ' after ContentLength is read, so the archive is fetched only when it counts
                    ' as new.
                    Dim response As WebResponse = wrFileRequest.GetResponse()
                    ' ContentLength is -1 when the server sends no length. Since -1 is never
                    ' greater than the stored size, which defaults to 0, no download happens in
                    ' that case.
                    Dim NewUsersSize As Integer = response.ContentLength
                    response.Close()

                    ' Only a larger archive counts as new. For example, with 50000 stored and
                    ' 52000 reported the file is downloaded, but a changed archive of the same or
                    ' smaller size is skipped.
                    If NewUsersSize > UsersSize Then
                        ' "Users.zip" is resolved against the current directory, while
                        ' ZipFile.Read and the later delete use StartupPath. This path therefore
                        ' needs both folders to be the same.
                        theClient.DownloadFile("http://files.example/aw/bots/Users.zip", "Users.zip")
                        If File.Exists(Application.StartupPath & "\Users.txt-old") Then
                            File.Delete(Application.StartupPath & "\Users.txt-old")
                        End If
                        ' The current Users.txt is moved aside before extraction so the Users.txt
                        ' from the archive can be written in its place.
                        If File.Exists(Application.StartupPath & "\Users.txt") Then
                            File.Move(Application.StartupPath & "\Users.txt", "Users.txt-old")
                        End If

                        Using zip As ZipFile = ZipFile.Read(Application.StartupPath + "\Users.zip")
                            Dim zippedFile As ZipEntry
                            Dim extractFolder As String = Directory.GetCurrentDirectory()
                            For Each zippedFile In zip
                                ' Entries whose resolved path would leave extractFolder are
                                ' skipped. Extract() without a folder writes into the current
                                ' directory, the same folder that is checked here.
                                If IsInsideFolder(extractFolder, zippedFile.FileName) Then
                                    zippedFile.Extract()
                                End If
                            Next
                        End Using

                        ' As in AutoUpdatingManual, the backup and the new size go after the extraction.
                        If File.Exists(Application.StartupPath & "\Users.txt-old") Then
                            File.Delete(Application.StartupPath & "\Users.txt-old")
                        End If
                        ' The new size is stored only after extraction succeeds. An extraction
                        ' that throws leaves the old size in place, so the next due check tries
                        ' the download again.
                        s.PutSetting("Settings/UsersDBSize", NewUsersSize)
                        If File.Exists(Application.StartupPath & "\Users.zip") Then
                            File.Delete(Application.StartupPath & "\Users.zip")
                        End If
                        ' UsersArr is rebuilt from the new Users.txt, so lookups use the new data
                        ' without a restart.
                        Call LoadUsersDBArr()

                        ' Text is inserted at position 0 and the caret is scrolled there, so
                        ' txtLog keeps its newest line at the top and in view.
                        txtLog.SelectionStart = 0
                        txtLog.SelectedText = Now & " - A new version of the ""citizen number / citizen name"" database has been downloaded!" & vbNewLine
                        txtLog.SelectionStart = 0
                        txtLog.ScrollToCaret()
                    End If
                End If
            End If
        Catch ex As Exception
            WriteLog("Error_Log.txt", "Timer1_UsersDB - " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Resolves where a zip entry would land under baseFolder and accepts it only if that path is
    ''' still inside baseFolder. For example, with root C:\bot\, the entry "..\a.txt" resolves to
    ''' C:\a.txt and is rejected, while "data\a.txt" is accepted.
    ''' </summary>
    Private Shared Function IsInsideFolder(baseFolder As String, entryName As String) As Boolean
        Try
            Dim root As String = Path.GetFullPath(baseFolder)
            ' The trailing separator is what stops a sibling folder such as C:\bot2 from passing
            ' the StartsWith test as if it were inside C:\bot.
            If Not root.EndsWith(Path.DirectorySeparatorChar.ToString()) Then
                root &= Path.DirectorySeparatorChar
            End If
            ' GetFullPath collapses ".." and "." segments, so the test below compares the real
            ' destination and not the raw entry text.
            Dim target As String = Path.GetFullPath(Path.Combine(root, entryName))
            ' The comparison ignores case, matching how Windows paths compare, so C:\BOT\x and
            ' C:\bot\x are treated as the same folder.
            Return target.StartsWith(root, StringComparison.OrdinalIgnoreCase)
        Catch
            ' An entry name that GetFullPath rejects, for example one with invalid path
            ' characters, counts as outside. It is skipped instead of ending the extraction loop.
            Return False
        End Try
    End Function

    Private Sub chkSavePass_MouseHover(sender As Object, e As EventArgs) Handles chkSavePass.MouseHover
        ' Static: each hover handler makes its tooltip once and reuses it on later hovers.
        Static toolTip As New System.Windows.Forms.ToolTip With {.AutoPopDelay = 10000, .InitialDelay = 500, _
.ReshowDelay = 50, .ShowAlways = True, .IsBalloon = True, .ToolTipIcon = ToolTipIcon.Info, .ToolTipTitle = "Save Password"}
        toolTip.SetToolTip(chkSavePass, "If this is unchecked you need to add the password everytime you start the bot." & vbNewLine & "If it's saved it will encrypt the password before it's saved.")
    End Sub

    Private Sub Label4_MouseHover(sender As Object, e As EventArgs) Handles Label4.MouseHover
        Static toolTip As New System.Windows.Forms.ToolTip With {.AutoPopDelay = 10000, .InitialDelay = 500, _
    .ReshowDelay = 50, .ShowAlways = True, .IsBalloon = True, .ToolTipIcon = ToolTipIcon.Info, .ToolTipTitle = "Prefix"}
        toolTip.SetToolTip(Label4, "This is used so the bot knows that the ""chat"" is a command." & vbNewLine & "It can contain up to 3 characters.")
    End Sub

    Private Sub btnBotColor_MouseHover(sender As Object, e As EventArgs) Handles btnBotColor.MouseHover
        Static toolTip As New System.Windows.Forms.ToolTip With {.AutoPopDelay = 10000, .InitialDelay = 500, _
    .ReshowDelay = 50, .ShowAlways = True, .IsBalloon = True, .ToolTipIcon = ToolTipIcon.Info, .ToolTipTitle = "Color on enter/exit messages"}
        toolTip.SetToolTip(btnBotColor, "Click the button to change the color of those messages from the bot")
    End Sub

    ''' <summary>
    ''' Label7 shows the same tip as btnBotColor, so hovering over either the label or the button
    ''' explains the same setting.
    ''' </summary>
    Private Sub Label7_MouseHover(sender As Object, e As EventArgs) Handles Label7.MouseHover
        Static toolTip As New System.Windows.Forms.ToolTip With {.AutoPopDelay = 10000, .InitialDelay = 500, _
    .ReshowDelay = 50, .ShowAlways = True, .IsBalloon = True, .ToolTipIcon = ToolTipIcon.Info, .ToolTipTitle = "Color on enter/exit messages"}
        toolTip.SetToolTip(Label7, "Click the button to change the color of those messages from the bot")
    End Sub

    Private Sub Label8_MouseHover(sender As Object, e As EventArgs) Handles Label8.MouseHover
        Static toolTip As New System.Windows.Forms.ToolTip With {.AutoPopDelay = 10000, .InitialDelay = 500, _
    .ReshowDelay = 50, .ShowAlways = True, .IsBalloon = True, .ToolTipIcon = ToolTipIcon.Info, .ToolTipTitle = "Color on other messages"}
        toolTip.SetToolTip(Label8, "Click the button to change the color of all messages (except enter/exit) from the bot")
    End Sub

    Private Sub btnBotColorInfo_MouseHover(sender As Object, e As EventArgs) Handles btnBotColorInfo.MouseHover
        Static toolTip As New System.Windows.Forms.ToolTip With {.AutoPopDelay = 10000, .InitialDelay = 500, _
    .ReshowDelay = 50, .ShowAlways = True, .IsBalloon = True, .ToolTipIcon = ToolTipIcon.Info, .ToolTipTitle = "Color on other messages"}
        toolTip.SetToolTip(btnBotColorInfo, "Click the button to change the color of all messages (except enter/exit) from the bot")
    End Sub

    Private Sub Label6_MouseHover(sender As Object, e As EventArgs) Handles Label6.MouseHover
        Static toolTip As New System.Windows.Forms.ToolTip With {.AutoPopDelay = 10000, .InitialDelay = 500, _
    .ReshowDelay = 50, .ShowAlways = True, .IsBalloon = True, .ToolTipIcon = ToolTipIcon.Info, .ToolTipTitle = "Default Color"}
        toolTip.SetToolTip(Label6, "Click the button to change the default chat color of the chat." & vbNewLine & "If a user has not chosen a color, this is the color they will have.")
    End Sub

    Private Sub chkMute_MouseHover(sender As Object, e As EventArgs) Handles chkMute.MouseHover
        Static toolTip As New System.Windows.Forms.ToolTip With {.AutoPopDelay = 10000, .InitialDelay = 500, _
    .ReshowDelay = 50, .ShowAlways = True, .IsBalloon = True, .ToolTipIcon = ToolTipIcon.Info, .ToolTipTitle = "Mute"}
        toolTip.SetToolTip(chkMute, "Allows users to mute other users." & vbNewLine & vbNewLine & "Please note that this sends all messages individually" & vbNewLine & "instead of one message to all if it's disabled." & vbNewLine & "This means the workload for the bot and the server increases.")
    End Sub

    Private Sub chkAllowEject_MouseHover(sender As Object, e As EventArgs) Handles chkAllowEject.MouseHover
        Static toolTip As New System.Windows.Forms.ToolTip With {.AutoPopDelay = 10000, .InitialDelay = 500, _
.ReshowDelay = 50, .ShowAlways = True, .IsBalloon = True, .ToolTipIcon = ToolTipIcon.Info, .ToolTipTitle = "Eject"}
        toolTip.SetToolTip(chkAllowEject, "Allows users with Eject rights to eject through the bot." & vbNewLine & vbNewLine & "To eject you say: [Prefix]Eject [How long the eject will last in minutes] [And the name of the user]")
    End Sub

    Private Sub chkAnnounceEjectRights_MouseHover(sender As Object, e As EventArgs) Handles chkAnnounceEjectRights.MouseHover
        Static toolTip As New System.Windows.Forms.ToolTip With {.AutoPopDelay = 10000, .InitialDelay = 500, _
.ReshowDelay = 50, .ShowAlways = True, .IsBalloon = True, .ToolTipIcon = ToolTipIcon.Info, .ToolTipTitle = "Announce"}
        toolTip.SetToolTip(chkAnnounceEjectRights, "If enabled it sends a message to everyone with Eject rights" & vbNewLine & "when someone enter or leaves the world" & vbNewLine & vbNewLine & "The message include IP#, Cit#, Privs# (with name), Session#," & vbNewLine & "Location and the time in VRT." & vbNewLine & vbNewLine & "Any user with Eject rights can choose to turn these messages off and on.")
    End Sub

    Private Sub chkAnnouncePSRights_MouseHover(sender As Object, e As EventArgs) Handles chkAnnouncePSRights.MouseHover
        Static toolTip As New System.Windows.Forms.ToolTip With {.AutoPopDelay = 10000, .InitialDelay = 500, _
.ReshowDelay = 50, .ShowAlways = True, .IsBalloon = True, .ToolTipIcon = ToolTipIcon.Info, .ToolTipTitle = "Announce"}
        toolTip.SetToolTip(chkAnnouncePSRights, "If enabled it sends a message to everyone with Public Speaker rights" & vbNewLine & "when someone enter or leaves the world" & vbNewLine & vbNewLine & "The message include Cit#, Privs# (with name), Session#," & vbNewLine & "Location and the time in VRT. (Note that the IP# is not shown for those with PS rights)" & vbNewLine & vbNewLine & "Any user with PS rights can choose to turn these messages off and on.")
    End Sub

    Private Sub chkAnnounceAll_MouseHover(sender As Object, e As EventArgs) Handles chkAnnounceAll.MouseHover
        Static toolTip As New System.Windows.Forms.ToolTip With {.AutoPopDelay = 10000, .InitialDelay = 500, _
.ReshowDelay = 50, .ShowAlways = True, .IsBalloon = True, .ToolTipIcon = ToolTipIcon.Info, .ToolTipTitle = "Announce"}
        toolTip.SetToolTip(chkAnnounceAll, "If enabled it sends a message to everyone in the world" & vbNewLine & "when someone enter or leaves the world" & vbNewLine & vbNewLine & "The message only shows the Time unless a user has Eject or Public Speaker rights.")
    End Sub

    Private Sub chkWhisper_CheckedChanged(sender As Object, e As EventArgs) Handles chkWhisper.CheckedChanged
        If chkWhisper.Checked = True Then
            bol_AllowWhisper = True
        Else
            bol_AllowWhisper = False
        End If
    End Sub

    Private Sub chkOptionsDisabled_CheckedChanged(sender As Object, e As EventArgs) Handles chkOptionsDisabled.CheckedChanged
        If chkOptionsDisabled.Checked = True Then
            bol_OptionsDisabled = True
        Else
            bol_OptionsDisabled = False
        End If
    End Sub

    Private Sub CheckBox1_MouseHover(sender As Object, e As EventArgs) Handles CheckBox1.MouseHover
        Static toolTip As New System.Windows.Forms.ToolTip With {.AutoPopDelay = 10000, .InitialDelay = 500, _
.ReshowDelay = 50, .ShowAlways = True, .IsBalloon = True, .ToolTipIcon = ToolTipIcon.Info, .ToolTipTitle = "Global Mute"}
        toolTip.SetToolTip(CheckBox1, "Allows users with Eject rights to mute a user through the bot." & vbNewLine & vbNewLine & "To mute you say: [Prefix] [How long the mute will last in minutes] [And the name of the user]")
    End Sub

    Private Sub chkLogEject_CheckedChanged(sender As Object, e As EventArgs) Handles chkLogEject.CheckedChanged
        If chkLogEject.Checked = True Then
            bol_LogEject = True
        Else
            bol_LogEject = False
        End If
    End Sub

    ''' <summary>
    ''' "Eject_Log.txt" is resolved against the current directory and opened with the program
    ''' Windows associates with .txt files. AdminEject reads its copy from StartupPath.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        System.Diagnostics.Process.Start("Eject_Log.txt")
    End Sub

    Private Sub btnLoadChatfilter_Click(sender As Object, e As EventArgs) Handles btnLoadChatfilter.Click
        Call LoadChatFilter()
    End Sub

    ''' <summary>
    ''' Builds Chat_Filter as one regular expression alternation from the lines of filter.txt. Each
    ''' line is used as regex text, so characters such as \b keep their regex meaning.
    ''' </summary>
    Sub LoadChatFilter()
        Try
            ' The filter is cleared first, so a missing file leaves no filter at all rather than
            ' the previously loaded one.
            Chat_Filter = Nothing
            If File.Exists(Application.StartupPath & "\filter.txt") = False Then
                Exit Sub
            End If

            ' True makes the reader detect the encoding from a byte order mark if the file has
            ' one.
            Dim reader As System.IO.StreamReader = New StreamReader(Application.StartupPath + "\filter.txt", True)

            Dim Line As String = ""
            Chat_Filter = "("

            Do
                Line = reader.ReadLine
                ' A blank line is skipped: as an empty alternative it would match first everywhere.
                If Line <> Nothing Then
                    ' For example, the lines "foo" and "\bbar\b" build "(foo|\bbar\b|", and the
                    ' steps below turn this into "(foo|\bbar\b)".
                    Chat_Filter = Chat_Filter & Line & "|"
                End If
            Loop Until Line Is Nothing
            reader.Close()

            ' A file without words leaves no pattern, so nothing is filtered.
            Chat_Filter = Chat_Filter.Remove((Chat_Filter.Length - 1))
            If Chat_Filter <> Nothing Then Chat_Filter = Chat_Filter & ")"
        Catch ex As Exception
            WriteLog("Error_Log.txt", "LoadChatFilter - " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds UsersArr from Users.txt, where each line is a citizen number, a space, a name, and
    ''' optionally a login time in brackets.
    ''' </summary>
    Sub LoadUsersDBArr()
        Try
            ' The list is cleared first, so a missing file leaves UsersArr empty.
            UsersArr.Clear()
            If File.Exists(Application.StartupPath & "\Users.txt") = False Then
                Exit Sub
            End If

            Dim reader As System.IO.StreamReader = New StreamReader(Application.StartupPath + "\Users.txt", True)

            Dim Line As String = Nothing
            Dim CitName As String
            Dim Parts As String()
            Dim LoginTime As String

            Do
                Line = reader.ReadLine
                If Not Line Is Nothing Then
                    ' The limit of 2 splits only at the first space, so the name keeps any spaces
                    ' it contains. A line with no space gives a single part, and reading Parts(1)
                    ' throws. The Catch then shows a message box and loading stops, with the
                    ' entries read so far kept.
                    Parts = Split(Line, " ", 2)

                    ' For "42 Foo [Mon 10:00]", Parts(1) is "Foo [Mon 10:00]" and Bracket is 4.
                    ' LoginTime becomes "Mon 10:00" and CitName becomes "Foo".
                    If Parts(1).Contains("[") = True Then
                        Dim Bracket As Integer = Parts(1).IndexOf("[")
                        LoginTime = Parts(1).Substring(Bracket)
                        LoginTime = LoginTime.Replace("[", "")
                        LoginTime = LoginTime.Replace("]", "")
                        ' Bracket - 1 drops the character just before "[", which is expected to be
                        ' a space. If "[" comes right after the first space, Bracket is 0 and
                        ' Substring(0, -1) throws.
                        CitName = Parts(1).Substring(0, (Bracket - 1))
                    End If

                    If Parts(1).Contains("[") = True Then
                        ' Each entry is a three-element String array: the number, the name, and
                        ' the login text, or Nothing when the line had no brackets.
                        UsersArr.Add({Trim(Parts(0)), Trim(CitName), Trim(LoginTime)})
                    Else
                        UsersArr.Add({Trim(Parts(0)), Trim(Parts(1)), Nothing})
                    End If



                End If
            Loop Until Line Is Nothing
            reader.Close()
        Catch ex As Exception
            ' Failures here appear as a message box, not in Error_Log.txt as in the other loaders.
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Edits to filter.txt take effect only after the reload button calls LoadChatFilter.
    ''' </summary>
    Private Sub btnEditChatFilter_Click(sender As Object, e As EventArgs) Handles btnEditChatFilter.Click
        System.Diagnostics.Process.Start("notepad.exe", "filter.txt")
    End Sub

    Private Sub btnEditChatFilter_MouseHover(sender As Object, e As EventArgs) Handles btnEditChatFilter.MouseHover
        ' AutoPopDelay is 100000 ms here instead of 10000, so this longer regex hint stays up ten
        ' times as long.
        Static toolTip As New System.Windows.Forms.ToolTip With {.AutoPopDelay = 100000, .InitialDelay = 500, _
.ReshowDelay = 50, .ShowAlways = True, .IsBalloon = True, .ToolTipIcon = ToolTipIcon.Info, .ToolTipTitle = "Chat Filter"}
        toolTip.SetToolTip(btnEditChatFilter, "Add all new words on seperate lines!" & vbNewLine & vbNewLine & "To allow a word within words add ""\b"" before and after the word." & vbNewLine & "For example: ""\bass\b"" will allow words like ""assassin"" but not the word ""ass"". ")
    End Sub

    Private Sub btnLoadChatfilter_MouseHover(sender As Object, e As EventArgs) Handles btnLoadChatfilter.MouseHover
        Static toolTip As New System.Windows.Forms.ToolTip With {.AutoPopDelay = 10000, .InitialDelay = 500, _
.ReshowDelay = 50, .ShowAlways = True, .IsBalloon = True, .ToolTipIcon = ToolTipIcon.Info, .ToolTipTitle = "Reload Chat Filter"}
        toolTip.SetToolTip(btnLoadChatfilter, "Click this after you have edited the Chat Filter file." & vbNewLine & "This will load the changed words into the bot")
    End Sub

    Private Sub chkChatFilter_CheckedChanged(sender As Object, e As EventArgs) Handles chkChatFilter.CheckedChanged
        If chkChatFilter.Checked Then
            bol_ChatFilter = True
        Else
            bol_ChatFilter = False
        End If
    End Sub

    Private Sub Label9_MouseHover(sender As Object, e As EventArgs) Handles Label9.MouseHover
        Static toolTip As New System.Windows.Forms.ToolTip With {.AutoPopDelay = 10000, .InitialDelay = 500, _
.ReshowDelay = 50, .ShowAlways = True, .IsBalloon = True, .ToolTipIcon = ToolTipIcon.Info, .ToolTipTitle = "Admins"}
        toolTip.SetToolTip(Label9, "Added citizens here will allow them to do some special commands to the bot. " & vbNewLine & "Like restart the bot for example." & vbNewLine & "(Please note...This is working through citizen numbers...not through privs)" & vbNewLine & vbNewLine & "(Add each citizen # on a new line!)")
    End Sub

    ''' <summary>
    ''' Saves the settings, logs who asked for the reboot, turns world chat back on, stops the bot,
    ''' starts a new copy of the program and closes this one.
    ''' </summary>
    Private Sub Reboot(citizen As Integer)
        Try
            Dim s As New QuickNDirtyXML.Settings
            ' The Reboot key is written before SaveSettings runs.
            s.PutSetting("Settings/Reboot", -1)

            SaveSettings()

            Dim log1 As System.IO.StreamWriter
            ' Admin_Log.txt is opened in append mode and resolved against the current directory,
            ' not StartupPath.
            log1 = New System.IO.StreamWriter("Admin_Log.txt", True)
            log1.WriteLine(Now & " - Bot rebooted by " & citizen.ToString)
            log1.Close()

            txtLog.SelectionStart = 0
            txtLog.SelectedText = Now & " - Bot rebooted by " & citizen.ToString & vbNewLine

            ' World chat is re-enabled before shutdown. If that fails, the error is only logged
            ' and the reboot still goes ahead.
            greeterAW.Attributes.WorldDisableChat = False
            Dim res As AW.Result = greeterAW.WorldAttributesChange()

            If res <> Result.Success Then
                Select Case res
                    Case Result.IERROR_UNV_NOT_INITIALIZED
                        WriteLog("Error_Log.txt", "Reboot - SDK API has not been initialized")
                        Exit Select
                    Case Result.IERROR_UNV_NO_INSTANCE
                        WriteLog("Error_Log.txt", "Reboot - No instance")
                        Exit Select
                    Case Result.IERROR_UNV_DISCONNECTED
                        WriteLog("Error_Log.txt", "Reboot - Connection to the server is down")
                        Exit Select
                    Case Else
                        WriteLog("Error_Log.txt", "Reboot - " & res.ToString)
                        Exit Select
                End Select
            End If

            ' The order is KillBot, then a new process with the same command-line arguments, then
            ' Dispose and Exit. The new process starts before this one ends, so the two run side
            ' by side for a moment.
            Call KillBot()
            System.Diagnostics.Process.Start(Application.ExecutablePath, Command)
            Me.Dispose()
            Application.Exit()
        Catch ex As Exception
            WriteLog("Error_Log.txt", "Reboot - " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' This tip is attached to btnAdmins, so it appears when the pointer hovers over btnAdmins once
    ''' Button3 has been hovered over at least once.
    ''' </summary>
    Private Sub Button3_MouseHover(sender As Object, e As EventArgs) Handles Button3.MouseHover
        Static toolTip As New System.Windows.Forms.ToolTip With {.AutoPopDelay = 10000, .InitialDelay = 500, _
.ReshowDelay = 50, .ShowAlways = True, .IsBalloon = True, .ToolTipIcon = ToolTipIcon.Info, .ToolTipTitle = "Reload Admins"}
        toolTip.SetToolTip(btnAdmins, "Whenever cit# is added or removed from the list" & vbNewLine & "then click on this button so the bot gets the changes.")
    End Sub

    ''' <summary>
    ''' Overwrites Admins.txt with the text box contents, then calls ArrBotAdmins, which rebuilds
    ''' arr_admins from the saved file.
    ''' </summary>
    Private Sub btnAdmins_Click(sender As Object, e As EventArgs) Handles btnAdmins.Click
        Dim sw As New StreamWriter(Application.StartupPath & "\Admins.txt")
        sw.Write(txtAdmins.Text)
        sw.Close()

        Call ArrBotAdmins()
    End Sub

    ''' <summary>
    ''' Rebuilds arr_admins from Admins.txt and rewrites the file in a tidied form. For example, the
    ''' lines "12", "12", " 34" and "" become the list {"12", "34"} and the file "12" and "34", one
    ''' per line.
    ''' </summary>
    Sub ArrBotAdmins()
        Try
            arr_admins.Clear()
            If File.Exists(Application.StartupPath & "\Admins.txt") = True Then
                Dim strList() As String = System.IO.File.ReadAllLines(Application.StartupPath & "\Admins.txt")
                strList = strList.Distinct.ToArray      '< will take those lines and remove duplicates

                ' The file is written twice. The first write removes exact duplicates. The second,
                ' below, trims each line and drops empty ones.
                System.IO.File.WriteAllLines(Application.StartupPath & "\Admins.txt", strList)

                Dim LinesList() As String = File.ReadAllLines(Application.StartupPath & "\Admins.txt")
                Dim sw As New StreamWriter(Application.StartupPath & "\Admins.txt")

                Dim str As String
                For Each str In LinesList
                    ' An empty line equals Nothing in VB and is skipped. A line of spaces only
                    ' passes this test and is added as "" after Trim.
                    If str <> Nothing Then
                        arr_admins.Add(Trim(str))
                        sw.WriteLine(Trim(str))
                    End If
                Next
                sw.Close()
            End If
        Catch ex As Exception
            WriteLog("Error_Log.txt", "ArrBotAdmins - " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Overwrites EjectRights.txt with the text box contents, then calls ArrBotEjects to reload
    ''' arr_eject from the saved file.
    ''' </summary>
    Private Sub btnEject_Click(sender As Object, e As EventArgs) Handles btnEject.Click
        Dim sw As New StreamWriter(Application.StartupPath & "\EjectRights.txt")
        sw.Write(txtEject.Text)
        sw.Close()

        Call ArrBotEjects()
    End Sub

    ''' <summary>
    ''' Uses the same steps as ArrBotAdmins: it removes duplicates, trims, drops empty lines,
    ''' rewrites EjectRights.txt and fills arr_eject.
    ''' </summary>
    Sub ArrBotEjects()
        Try
            arr_eject.Clear()
            If File.Exists(Application.StartupPath & "\EjectRights.txt") = True Then
                Dim strList() As String = System.IO.File.ReadAllLines(Application.StartupPath & "\EjectRights.txt")
                strList = strList.Distinct.ToArray      '< will take those lines and remove duplicates

                System.IO.File.WriteAllLines(Application.StartupPath & "\EjectRights.txt", strList)

                Dim LinesList() As String = File.ReadAllLines(Application.StartupPath & "\EjectRights.txt")
                Dim sw As New StreamWriter(Application.StartupPath & "\EjectRights.txt")

                Dim str As String
                For Each str In LinesList
                    If str <> Nothing Then
                        arr_eject.Add(Trim(str))
                        sw.WriteLine(Trim(str))
                    End If
                Next
                sw.Close()
            End If
        Catch ex As Exception
            WriteLog("Error_Log.txt", "ArrBotEjects - " & ex.Message)
        End Try
    End Sub

    Private Sub txtCitNum_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtCitNum.KeyPress
        ' Allows only: ENTER, numerical keys, and backspace.
        Dim a As String = "0123456789" & ControlChars.Back
        ' Setting e.Handled to True drops the typed character, and ChrW(13) is the Enter key. Only
        ' typed keys pass through this check, so text pasted into the box is not filtered.
        If Not e.KeyChar = Microsoft.VisualBasic.ChrW(13) _
           AndAlso (a.IndexOf(e.KeyChar) = -1) Then e.Handled = True
    End Sub

    Private Sub txtMaxJumps_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtMaxJumps.KeyPress
        ' Allows only: ENTER, numerical keys, and backspace.
        Dim a As String = "0123456789" & ControlChars.Back
        ' Uses the same key filter as txtCitNum_KeyPress.
        If Not e.KeyChar = Microsoft.VisualBasic.ChrW(13) _
           AndAlso (a.IndexOf(e.KeyChar) = -1) Then e.Handled = True
    End Sub

    Private Sub Label10_MouseHover(sender As Object, e As EventArgs) Handles Label10.MouseHover
        Static toolTip As New System.Windows.Forms.ToolTip With {.AutoPopDelay = 10000, .InitialDelay = 500, _
        .ReshowDelay = 50, .ShowAlways = True, .IsBalloon = True, .ToolTipIcon = ToolTipIcon.Info, .ToolTipTitle = "Max Points"}
        toolTip.SetToolTip(Label10, "This will limit how many jump points a user can have." & vbNewLine & "(Note that the bot host can add as many as he/she wants by editing the JumpPoints.ini file)")
    End Sub

    Private Sub txtLocalChat_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtLocalChat.KeyPress
        ' Allows only: ENTER, numerical keys, and backspace.
        Dim a As String = "0123456789" & ControlChars.Back
        ' Uses the same key filter as txtCitNum_KeyPress, so only digits, Backspace and Enter
        ' reach txtLocalChat.
        If Not e.KeyChar = Microsoft.VisualBasic.ChrW(13) _
           AndAlso (a.IndexOf(e.KeyChar) = -1) Then e.Handled = True
    End Sub
End Class
