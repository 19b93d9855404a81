' Saves and restores the bot form's options through a QuickNDirtyXML.Settings store, keeping the
' password and owner record encrypted by RijndaelCrypt with shared key fields. Form1_Load restores
' the window geometry, calls ReadSettings, then loads the admin, build and eject text files and
' rebuilds the lists drawn from them. Form1_FormClosing re-enables world chat if asked to and then
' calls SaveSettings. ReadSettings also decrypts the first *.pas file beside the executable to get
' the world name and an advanced-mode flag, which Form1_Load and LoadErrorLog use to choose
' between the rich-text and plain log boxes. Helper routines parse INI files into shared lists and
' shut the SDK instance down.
Imports AW
Imports System.Text
Imports Ionic.Zip
Imports System.IO
Imports System.xml
Imports System.Security
Imports System.Security.Permissions
Imports System.Security.Cryptography
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    'Save User Selected Options
    Private Sub SaveSettings()
        ' Keys written here are read back under the same paths in ReadSettings and Form1_Load, so
        ' renaming a key on only one side loses the stored value.
        Dim MySettings As New QuickNDirtyXML.Settings
        Dim strCitPass As String

        'Save our form position and size
        If Not WindowState = FormWindowState.Minimized Then
            ' Geometry is saved only when the form is not minimized, since a minimized form
            ' reports a position and size that do not match its normal window. FormX holds Top and
            ' FormY holds Left, and Form1_Load reads them back with the same pairing.
            MySettings.PutSetting("Settings/FormHeight", Me.Height)
            MySettings.PutSetting("Settings/FormWidth", Me.Width)
            MySettings.PutSetting("Settings/FormX", Me.Top)
            MySettings.PutSetting("Settings/FormY", Me.Left)
        End If

        'Save Citizen Number
        MySettings.PutSetting("Settings/CitNum", Trim(txtCitNum.Text))

        'Encrypt and Save CitPass
        strCitPass = RijndaelCrypt.Encrypt(Trim(txtPpw.Text), passPhrase, saltValue, hashAlgorithm, passwordIterations, initVector, keySize)
        ' The password is stored only in encrypted form. ReadSettings decrypts it with the same
        ' pass phrase, salt, hash, iteration, vector and key-size fields, so changing any of them
        ' makes saved passwords unreadable, and ReadSettings then leaves the password box empty.
        MySettings.PutSetting("Settings/Pass", strCitPass)

        MySettings.PutSetting("Settings/Prefix", Trim(txtPrefix.Text))
        ' The live prefix field is updated at once, so a new prefix takes effect without reloading
        ' settings.
        str_prefix = Trim(txtPrefix.Text)

        MySettings.PutSetting("Settings/ShowName", chkShowBotName.Checked)
        MySettings.PutSetting("Settings/BotName", Trim(txtBotName.Text))
        MySettings.PutSetting("Settings/Tab", chkTab.Checked)
        MySettings.PutSetting("Settings/BoldBot", chkBoldBot.Checked)
        MySettings.PutSetting("Settings/ItalicBot", chkItalicBot.Checked)
        MySettings.PutSetting("Settings/ShowName", chkShowBotName.Checked)

        MySettings.PutSetting("Settings/BoldBotInfo", chkBoldBotInfo.Checked)
        MySettings.PutSetting("Settings/ItalicBotInfo", chkItalicBotInfo.Checked)


        MySettings.PutSetting("Settings/AnnounceEject", chkAnnounceEjectRights.Checked)
        MySettings.PutSetting("Settings/AnnouncePS", chkAnnouncePSRights.Checked)
        MySettings.PutSetting("Settings/AnnounceAll", chkAnnounceAll.Checked)
        MySettings.PutSetting("Settings/AllowEject", chkAllowEject.Checked)
        MySettings.PutSetting("Settings/Whisper", chkWhisper.Checked)

        MySettings.PutSetting("Settings/LogEject", chkLogEject.Checked)

        MySettings.PutSetting("Settings/EnableFilter", chkChatFilter.Checked)
        MySettings.PutSetting("Settings/AnnounceNewUsers", chkAnnounceNewUsers.Checked)

        'Save Admins
        Dim writer As System.IO.StreamWriter = New System.IO.StreamWriter(Application.StartupPath & "\Admins.txt")
        ' Admins are kept in Admins.txt beside the executable rather than in the settings store.
        ' The StreamWriter replaces the whole file, and Form1_Load reads it back into txtAdmins.
        writer.Write(txtAdmins.Text)
        writer.Close()

        'Save Jump Points
        MySettings.PutSetting("Settings/MaxJumps", Trim(txtMaxJumps.Text))
        MySettings.PutSetting("Settings/AllowJumps", chkJumpPoints.Checked)

        MySettings.PutSetting("Settings/ChatDistance", Trim(txtLocalChat.Text))
        MySettings.PutSetting("Settings/RestoreChat", chkRestoreChat.Checked)

        MySettings.PutSetting("Settings/Startup", chkLoadStartup.Checked)
        MySettings.PutSetting("Settings/AWIAdmin", chkAwiAdmin.Checked)
        MySettings.PutSetting("Settings/AutoUpdateEnabled", chkAutoUpdate.Checked)
        ' Numeric options such as MaxJumps, ChatDistance and the update days, hour and minute are
        ' stored as raw text without validation, so whatever was typed is what ReadSettings
        ' restores.
        MySettings.PutSetting("Settings/AutoUpdateDays", txtUpdateDays.Text)
        MySettings.PutSetting("Settings/AutoUpdateHour", txtUpdateHour.Text)
        MySettings.PutSetting("Settings/AutoUpdateMinute", txtUpdateMinute.Text)

        MySettings.PutSetting("Settings/AllowBuild", chkAllowBuild.Checked)
        MySettings.PutSetting("Settings/AllowAdminBuild", chkAllowAdminBuild.Checked)


        MySettings.PutSetting("Settings/DaysNewUser", txtNewUserDays.Text)

        MySettings.PutSetting("Settings/AdminEject", chkAdminEjects.Checked)
        MySettings.PutSetting("Settings/NameDB", chkNameDB.Checked)
        MySettings.PutSetting("Settings/FlipEnable", chkPics.Checked)
        ' The Flip and SHOUTcast text fields are saved without Trim, unlike the earlier text
        ' boxes, so surrounding spaces are kept.
        MySettings.PutSetting("Settings/FlipURL", txtPicsURL.Text)
        MySettings.PutSetting("Settings/FlipUpdate", txtPicsUpdate.Text)
        MySettings.PutSetting("Settings/FlipChange", txtPicChange.Text)
        MySettings.PutSetting("Settings/FlipID", txtPicID.Text)
        MySettings.PutSetting("Settings/SHOUTcastURL", txtShoutCast.Text)
        MySettings.PutSetting("Settings/SHOUTcastSong", chkSHOUTenable.Checked)
        MySettings.PutSetting("Settings/SHOUTcastSongTime", txtSHOUTupdateTime.Text)
        MySettings.PutSetting("Settings/SHOUTcastSongID", txtSHOUTobjID.Text)
        MySettings.PutSetting("Settings/SHOUTcastTitle", chkSHOUTdj.Checked)
        MySettings.PutSetting("Settings/SHOUTcastTitleID", txtSHOUTdjid.Text)
        MySettings.PutSetting("Settings/OptionsDisabled", chkOptionsDisabled.Checked)

        MySettings.PutSetting("Settings/UsersDB", chkUsersDB.Checked)
        MySettings.PutSetting("Settings/UsersDBDays", txtUsersDBDays.Text)
        MySettings.PutSetting("Settings/GeoIP", chkGeoIP.Checked)


    End Sub

    'Read User Selected Options
    Private Sub ReadSettings()
        ' The outer Try swallows every exception, so a failure partway through leaves each later
        ' control at its designer value and shows no message.
        Try
            Dim MySettings As New QuickNDirtyXML.Settings
            Dim strDec As String


            Dim myFiles As String
            ' Dir returns the first file matching *.pas in the startup folder, or an empty string
            ' when there is none. In that case filePath is just the folder path, File.Exists
            ' returns False for a directory, and the Else branch disables login.
            myFiles = Dir(Application.StartupPath & "\*.pas")

            Dim filePath As String = (Application.StartupPath & "\" & myFiles)
            If System.IO.File.Exists(filePath) = True Then

                Try

                    Dim curBalance As String = System.IO.File.ReadAllText(Application.StartupPath & "\" & myFiles)

                    ' The file holds the world name, encrypted with the same key fields as the
                    ' password. A wrong key or a corrupt file throws, and the Catch below clears
                    ' the world and disables login.
                    curBalance = RijndaelCrypt.Decrypt(curBalance, passPhrase, saltValue, hashAlgorithm, passwordIterations, initVector, keySize)

                    'Check if world contains extra info
                    If curBalance.Contains(":") = True Then
                        Dim arr_World As String()
                        ' For example, a decrypted value of MyWorld:True gives txtWorld the text
                        ' MyWorld and turns advanced mode on. The Contains check guarantees a
                        ' second element, and any further colons only add elements that are
                        ' ignored.
                        arr_World = Strings.Split(curBalance, ":")
                        txtWorld.Text = arr_World(0)

                        Try
                            ' The text is compared with a Boolean through late-bound conversion,
                            ' so True, False or a number converts. Any other text throws, and the
                            ' empty Catch leaves bolAdvancedMode unchanged.
                            If arr_World(1) = True Then
                                bolAdvancedMode = True
                            Else
                                bolAdvancedMode = False

                            End If
                        Catch ex As Exception

                        End Try
                    Else
                        txtWorld.Text = curBalance

                    End If

                Catch
                    txtWorld.Text = Nothing
                    MsgBox("There was a problem loading the file that contains the location of the bot!" & vbNewLine & "Please contact Sam #100001 to get a valid copy of the file.", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Error!")
                    ' Login stays disabled whenever no world could be read, so the bot cannot be
                    ' started without a readable location file.
                    btnLogIn.Enabled = False
                End Try

            Else
                MsgBox("There was a problem loading the file that contains the location of the bot!" & vbNewLine & "Please contact Sam #100001 to get a valid copy of the file.", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Error!")
                btnLogIn.Enabled = False

            End If


            txtCitNum.Text = MySettings.GetSetting("Settings/CitNum", "")

            strDec = MySettings.GetSetting("Settings/Pass", "")
            Try
                ' Any decryption failure, including one on an empty stored value, lands in the
                ' Catch. The Catch blanks the password box and the rest of ReadSettings still
                ' runs.
                strDec = RijndaelCrypt.Decrypt(strDec, passPhrase, saltValue, hashAlgorithm, passwordIterations, initVector, keySize)
                txtPpw.Text = strDec
            Catch
                txtPpw.Text = Nothing
            End Try


            ' The prefix defaults to < when none has been saved. str_prefix is set before the text
            ' box, so both hold the same value.
            str_prefix = MySettings.GetSetting("Settings/Prefix", "<")
            txtPrefix.Text = str_prefix

            txtBotName.Text = MySettings.GetSetting("Settings/BotName", "")
            chkTab.Checked = MySettings.GetSetting("Settings/Tab", False)
            ' Each bol_ field is copied from its check box as the box is loaded, giving other code
            ' a plain flag for that option.
            bol_Tab = chkTab.Checked
            chkBoldBot.Checked = MySettings.GetSetting("Settings/BoldBot", True)
            bol_BoldBotEntry = chkBoldBot.Checked
            chkItalicBot.Checked = MySettings.GetSetting("Settings/ItalicBot", False)
            bol_ItalicBotEntry = chkItalicBot.Checked

            chkBoldBotInfo.Checked = MySettings.GetSetting("Settings/BoldBotInfo", True)
            chkItalicBotInfo.Checked = MySettings.GetSetting("Settings/ItalicBotInfo", True)
            bol_ItalicBotInfo = chkItalicBotInfo.Checked

            chkShowBotName.Checked = MySettings.GetSetting("Settings/ShowName", False)
            bol_botname = chkShowBotName.Checked

            ' Colors are stored as ARGB integers and turned back into button colors with
            ' Color.FromArgb. SaveSettings does not write these color keys, nor AutoUpdate,
            ' BotChat, NewCit or the two time stamps, so only their read side is here.
            DefaultColor = MySettings.GetSetting("Settings/DefaultColor", -16777216)
            btnDefaultColor.BackColor = Color.FromArgb(DefaultColor)
            BotColor = MySettings.GetSetting("Settings/BotColor", -16777216)
            btnBotColor.BackColor = Color.FromArgb(BotColor)
            BotColorInfo = MySettings.GetSetting("Settings/BotColorInfo", -8388353)
            btnBotColorInfo.BackColor = Color.FromArgb(BotColorInfo)

            chkAnnounceEjectRights.Checked = MySettings.GetSetting("Settings/AnnounceEject", True)
            bol_AnnounceEject = chkAnnounceEjectRights.Checked
            chkAnnouncePSRights.Checked = MySettings.GetSetting("Settings/AnnouncePS", False)
            bol_AnnouncePS = chkAnnouncePSRights.Checked
            chkAnnounceAll.Checked = MySettings.GetSetting("Settings/AnnounceAll", False)
            bol_AnnounceAll = chkAnnounceAll.Checked
            chkAllowEject.Checked = MySettings.GetSetting("Settings/AllowEject", False)

            chkWhisper.Checked = MySettings.GetSetting("Settings/Whisper", True)
            chkLogEject.Checked = MySettings.GetSetting("Settings/LogEject", True)

            chkChatFilter.Checked = MySettings.GetSetting("Settings/EnableFilter", False)

            chkAnnounceNewUsers.Checked = MySettings.GetSetting("Settings/AnnounceNewUsers", True)
            ' ArrBotAdmins runs here before Form1_Load has filled txtAdmins from Admins.txt, and
            ' Form1_Load calls it again afterwards.
            ArrBotAdmins()

            txtMaxJumps.Text = MySettings.GetSetting("Settings/MaxJumps", "10")
            chkJumpPoints.Checked = MySettings.GetSetting("Settings/AllowJumps", True)
            txtLocalChat.Text = MySettings.GetSetting("Settings/ChatDistance", "200")
            chkRestoreChat.Checked = MySettings.GetSetting("Settings/RestoreChat", True)

            chkLoadStartup.Checked = MySettings.GetSetting("Settings/Startup", False)
            chkAwiAdmin.Checked = MySettings.GetSetting("Settings/AWIAdmin", True)

            BotUpdateTime = MySettings.GetSetting("Settings/AutoUpdate", "2013/01/01 00:05:00")
            chkAutoUpdate.Checked = MySettings.GetSetting("Settings/AutoUpdateEnabled", True)
            txtUpdateDays.Text = MySettings.GetSetting("Settings/AutoUpdateDays", "7")
            txtUpdateHour.Text = MySettings.GetSetting("Settings/AutoUpdateHour", "02")
            txtUpdateMinute.Text = MySettings.GetSetting("Settings/AutoUpdateMinute", "00")

            chkAllowBuild.Checked = MySettings.GetSetting("Settings/AllowBuild", False)
            chkAllowAdminBuild.Checked = MySettings.GetSetting("Settings/AllowAdminBuild", False)
            bot_chat = MySettings.GetSetting("Settings/BotChat", True)

            NewCit = MySettings.GetSetting("Settings/NewCit", 383283)
            txtNewUserDays.Text = MySettings.GetSetting("Settings/DaysNewUser", "7")

            chkAdminEjects.Checked = MySettings.GetSetting("Settings/AdminEject", False)
            chkNameDB.Checked = MySettings.GetSetting("Settings/NameDB", True)

            txtPicsURL.Text = MySettings.GetSetting("Settings/FlipURL", "")
            txtPicsUpdate.Text = MySettings.GetSetting("Settings/FlipUpdate", "60")
            txtPicChange.Text = MySettings.GetSetting("Settings/FlipChange", "30")
            txtPicID.Text = MySettings.GetSetting("Settings/FlipID", "")
            chkPics.Checked = MySettings.GetSetting("Settings/FlipEnable", False)

            txtShoutCast.Text = MySettings.GetSetting("Settings/SHOUTcastURL", "")
            txtSHOUTupdateTime.Text = MySettings.GetSetting("Settings/SHOUTcastSongTime", "20")
            txtSHOUTobjID.Text = MySettings.GetSetting("Settings/SHOUTcastSongID", "")
            txtSHOUTdjid.Text = MySettings.GetSetting("Settings/SHOUTcastTitleID", "")
            chkSHOUTenable.Checked = MySettings.GetSetting("Settings/SHOUTcastSong", False)
            chkSHOUTdj.Checked = MySettings.GetSetting("Settings/SHOUTcastTitle", False)
            chkOptionsDisabled.Checked = MySettings.GetSetting("Settings/OptionsDisabled", False)
            bol_OptionsDisabled = chkOptionsDisabled.Checked

            chkUsersDB.Checked = MySettings.GetSetting("Settings/UsersDB", False)
            txtUsersDBDays.Text = MySettings.GetSetting("Settings/UsersDBDays", "2")
            chkGeoIP.Checked = MySettings.GetSetting("Settings/GeoIP", False)

            date_UsersDB = MySettings.GetSetting("Settings/UsersDBTime", "2000-01-01")
            date_GeoIP = MySettings.GetSetting("Settings/GeoIPTime", "2000-01-01")

            ' user must be set from the citizen number before the owner check below, which
            ' compares against it.
            user = txtCitNum.Text

            'bot_owner
            Try
                Dim arr_whoowns As String()
                ' The Ow setting holds two encrypted parts joined by a hyphen. When the first part
                ' decrypts to the current citizen number, the second part is decrypted into
                ' bot_owner; otherwise bot_owner is cleared. A missing part or a failed decryption
                ' is swallowed and leaves bot_owner as it was.
                arr_whoowns = Strings.Split(MySettings.GetSetting("Settings/Ow", ""), "-")

                Dim ownCitNum As String = RijndaelCrypt.Decrypt(arr_whoowns(0), passPhrase, saltValue, hashAlgorithm, passwordIterations, initVector, keySize)

                If ownCitNum = user Then
                    Dim strDec2 As String = RijndaelCrypt.Decrypt(arr_whoowns(1), passPhrase, saltValue, hashAlgorithm, passwordIterations, initVector, keySize)
                    bot_owner = strDec2
                Else
                    bot_owner = Nothing
                End If
            Catch ex As Exception

            End Try




        Catch ex As Exception

        End Try

    End Sub

    Private Sub Form1_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

    End Sub

    Private Sub Form1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' Chat is re-enabled in the world before the settings are saved. Any error here, such as
        ' greeterAW being Nothing, is ignored, so SaveSettings still runs.
        Try
            If chkRestoreChat.Checked = True Then

                greeterAW.Attributes.WorldDisableChat = False
                greeterAW.WorldAttributesChange()
            End If

        Catch ex As Exception

        End Try

        SaveSettings()
    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = My.Resources._char


        Dim CurVer As String
        CurVer = My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & "." & My.Application.Info.Version.Revision
        Me.Text = "ChatBot  v." & Trim(CurVer)

        Dim MySettings As New QuickNDirtyXML.Settings

        ' Geometry is restored before ReadSettings runs. The current height and width are the
        ' fallbacks for size, while Top and Left fall back to Nothing.
        Me.Height = MySettings.GetSetting("Settings/FormHeight", Me.Height)
        Me.Width = MySettings.GetSetting("Settings/FormWidth", Me.Width)
        Me.Top = MySettings.GetSetting("Settings/FormX", Nothing)
        Me.Left = MySettings.GetSetting("Settings/FormY", Nothing)

        TimeStartup = Now.AddYears(2)

        ' ReadSettings must run before the advanced-mode check and before LoadErrorLog, because it
        ' sets bolAdvancedMode from the location file.
        ReadSettings()

        LoadChatFilter()

        ' Advanced mode shows the chat and enter/exit options and swaps the plain log for the
        ' rich-text log. Otherwise those two options are unchecked and hidden.
        If bolAdvancedMode = True Then
            chkEnterExit.Visible = True
            chkShowChat.Visible = True
            txtLog.Visible = False
            rtfLog.Visible = True
        Else
            chkEnterExit.Checked = False
            chkEnterExit.Visible = False
            chkShowChat.Checked = False
            chkShowChat.Visible = False

        End If

        If System.IO.File.Exists(Application.StartupPath & "\Admins.txt") Then
            Dim txt As String = System.IO.File.ReadAllText(Application.StartupPath & "\Admins.txt")
            txtAdmins.Text = txt
        End If


        If System.IO.File.Exists(Application.StartupPath & "\BuildRights.txt") Then
            Dim txt As String = System.IO.File.ReadAllText(Application.StartupPath & "\BuildRights.txt")
            txtBuildRights.Text = txt
        Else
            GroupBox6.Enabled = False
        End If

        If System.IO.File.Exists(Application.StartupPath & "\EjectRights.txt") Then
            Dim txt As String = System.IO.File.ReadAllText(Application.StartupPath & "\EjectRights.txt")
            txtEject.Text = txt
        End If


        ' ArrBotAdmins, ArrBuildRights and ArrBotEjects run after the text files have been loaded
        ' into txtAdmins, txtBuildRights and txtEject. ArrJumpPoints reads JumpPoints.ini on its
        ' own.
        ArrBotAdmins()
        ArrBuildRights()
        ArrBotEjects()
        ArrJumpPoints()

        btnLogIn.Focus()

        bol_GeoIP = True
        LoadErrorLog()


        ' A missing BotVersion reads as an empty string, so the first run and each new version log
        ' one update line and then store the new version.
        If Not MySettings.GetSetting("Settings/BotVersion", "") = CurVer Then
            WriteLog("Error_Log.txt", "Bot has been updated to version " & Trim(CurVer))

            MySettings.PutSetting("Settings/BotVersion", Trim(CurVer))
        End If


        Dim rb As Integer
        ' A non-zero Reboot setting clicks Log In automatically once the form has loaded.
        rb = MySettings.GetSetting("Settings/Reboot", Nothing)
        If rb Then
            btnLogIn.PerformClick()
        End If

    End Sub

    Private Sub LoadErrorLog()

        Try
            ' Lines are taken from the end backwards until 100 have been collected or the start of
            ' the file is passed, so lastLines holds the newest line first. With 250 lines,
            ' indices 249 down to 150 are shown, newest at the top. A missing file throws, and the
            ' Catch leaves the log empty.
            Dim lines As String() = IO.File.ReadAllLines(Application.StartupPath & "\Error_Log.txt")
            Dim index As Integer = lines.GetLength(0) - 1
            Dim w As Integer

            Dim lastLines As New ArrayList

            Do While Not (w = 100 Or index = -1)

                lastLines.Add(lines.GetValue(index))
                index = index - 1
                w = w + 1


            Loop


            For Each line As Object In lastLines
                ' The target box depends on bolAdvancedMode, so this must run after ReadSettings.
                ' Each line is appended after the box's current text.
                If bolAdvancedMode = True Then
                    With rtfLog
                        .SelectionStart = Len(rtfLog.Text)
                        .SelectedText = line & vbNewLine
                        .SelectionStart = Len(rtfLog.Text)

                    End With
                Else
                    With txtLog
                        .SelectionStart = Len(txtLog.Text)
                        .SelectedText = line & vbNewLine
                    End With
                End If
            Next

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Each line of JumpPoints.ini is either a [section] header or a key=value pair, and each pair
    ''' is appended to arr_JumpPoints as {section, key, value}. A line with no equals sign, such as
    ''' a blank line, has no second element and throws. The Catch absorbs this and parsing stops
    ''' there, but entries already added are kept. A value containing another = keeps only the text
    ''' before it, and lines before any header get a Nothing section.
    ''' </summary>
    Private Sub ArrJumpPoints()
        Try
            If System.IO.File.Exists(Application.StartupPath & "\JumpPoints.ini") Then
                Dim IniArray As String() = System.IO.File.ReadAllLines(Application.StartupPath & "\JumpPoints.ini", System.Text.Encoding.Default)
                Dim CurrentIniSection As String = Nothing

                For Each line As String In IniArray
                    If line.StartsWith("[") Then ' Get the section name
                        CurrentIniSection = line
                        ' Every bracket in the line is removed, not just the outer pair.
                        CurrentIniSection = CurrentIniSection.Replace("[", Nothing)
                        CurrentIniSection = CurrentIniSection.Replace("]", Nothing)
                    Else ' Get the key/value pair
                        Dim KeyValuePair As String()
                        KeyValuePair = Strings.Split(line, "=")
                        arr_JumpPoints.Add(New String() {CurrentIniSection, KeyValuePair(0), KeyValuePair(1)})

                    End If
                Next

            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Parses NewUsers.ini the same way as ArrJumpPoints, but stores {section, date} in
    ''' arr_Newcomers and ignores the key. CDate converts the value using the current culture, so a
    ''' value that is not a date stops parsing at that line.
    ''' </summary>
    Private Sub Newcomers()
        Try
            If System.IO.File.Exists(Application.StartupPath & "\NewUsers.ini") Then
                Dim IniArray As String() = System.IO.File.ReadAllLines(Application.StartupPath & "\NewUsers.ini", System.Text.Encoding.Default)
                Dim CurrentIniSection As String = Nothing

                For Each line As String In IniArray
                    If line.StartsWith("[") Then ' Get the section name
                        CurrentIniSection = line
                        CurrentIniSection = CurrentIniSection.Replace("[", Nothing)
                        CurrentIniSection = CurrentIniSection.Replace("]", Nothing)
                    Else ' Get the key/value pair
                        Dim KeyValuePair As String()
                        KeyValuePair = Strings.Split(line, "=")
                        arr_Newcomers.Add(New Object() {CurrentIniSection, CDate(KeyValuePair(1))})

                    End If
                Next

            End If

        Catch ex As Exception

        End Try

    End Sub

    Private Sub AWTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles AWTimer.Tick
        ' Passing zero gives the AW SDK a turn on each timer tick without holding up the form.
        AW.Utility.Wait(0)


    End Sub

    ''' <summary>
    ''' Restores world chat if asked to and logs any failure result. It then clears users_aw,
    ''' disposes the SDK instance, clears running state and re-enables the controls. This cleanup
    ''' after the Try runs even when restoring chat fails.
    ''' </summary>
    Private Sub btnKillBot_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKillBot.Click
        Try
            If chkRestoreChat.Checked = True Then

                Dim res As AW.Result

                greeterAW.Attributes.WorldDisableChat = False
                res = greeterAW.WorldAttributesChange()
                ' Success is silent. The three known failure codes are logged with readable
                ' messages, and any other result is logged by its enum name.
                If res = Result.Success Then

                ElseIf res = Result.IERROR_UNV_NOT_INITIALIZED Then
                    WriteLog("Error_Log.txt", "KillBot - SDK API has not been initialized")

                ElseIf res = Result.IERROR_UNV_NO_INSTANCE Then
                    WriteLog("Error_Log.txt", "KillBot - No instance")

                ElseIf res = Result.IERROR_UNV_DISCONNECTED Then
                    WriteLog("Error_Log.txt", "KillBot - Connection to the server is down")
                Else
                    WriteLog("Error_Log.txt", "KillBot - " & res.ToString)

                End If
            End If

        Catch ex As Exception

        End Try

        Me.users_aw.Clear()
        greeterAW.Dispose()

        greeterAW = Nothing
        bol_BotRunning = False
        EnableControls()
    End Sub

    ''' <summary>
    ''' Performs the same shutdown as btnKillBot_Click, for callers other than the button.
    ''' </summary>
    Private Sub KillBot()
        Try
            If chkRestoreChat.Checked = True Then

                Dim res As AW.Result

                greeterAW.Attributes.WorldDisableChat = False
                res = greeterAW.WorldAttributesChange()
                If res = Result.Success Then

                ElseIf res = Result.IERROR_UNV_NOT_INITIALIZED Then
                    WriteLog("Error_Log.txt", "KillBot - SDK API has not been initialized")

                ElseIf res = Result.IERROR_UNV_NO_INSTANCE Then
                    WriteLog("Error_Log.txt", "KillBot - No instance")

                ElseIf res = Result.IERROR_UNV_DISCONNECTED Then
                    WriteLog("Error_Log.txt", "KillBot - Connection to the server is down")

                Else
                    WriteLog("Error_Log.txt", "KillBot - " & res.ToString)


                End If
            End If
        Catch ex As Exception

        End Try


        Me.users_aw.Clear()
        greeterAW.Dispose()

        greeterAW = Nothing
        bol_BotRunning = False
        EnableControls()
    End Sub

    Public Function NameExists(ByVal substring As String) As Boolean

        ' Each entry is {citizen, name, coordinates}; the name is searched.
        For Each item As String() In arr_JumpPoints
            ' Matching is a case-sensitive substring test on the key of each entry, so searching
            ' Ho finds Home but not home. An empty search string matches the first entry, and an
            ' empty list returns False.
            If item(1).Contains(substring) Then

                Return True
            End If
        Next

        Return False
    End Function

    Public Shared Function IsUnicode(ByVal s As String) As Boolean

        For Each ch As Char In s.ToCharArray()

            ' A character code above 255, beyond the Latin-1 range, makes the result True. The
            ' word café gives False since é is 233, the euro sign at 8364 gives True, and an empty
            ' string gives False.
            If AscW(ch) > 255 Then

                Return True

            End If

        Next

        Return False

    End Function
End Class
