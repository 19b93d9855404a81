Imports System.Net
Imports System.Threading
Imports AutoUpdate
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports System.Security.Cryptography
Imports System.IO
Imports Ionic.Zlib
Imports Ionic.Zip
Imports System.Net.Sockets

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Globale variabler"

    'auto update

    'SHOUT and pics

    'pics

#End Region

    ''' <summary>
    ''' Holds the form's handlers for the startup and auto-chat check boxes, for program and
    ''' data-file updating, for build-right grants, and for the picture-flipping and sign timer.
    ''' Updating runs in stages. AutoUpdating stores the next scheduled update time and ends the
    ''' process when the update call reports success. AutoUpdatingManual first refreshes two data
    ''' files, each only when the server's Content-Length differs from a stored size setting, and
    ''' then runs the same kind of program update. Build rights come from BuildRights.txt, which
    ''' ArrBuildRights loads into arr_BuildRights; BuildRights checks a requester against that list
    ''' before appending them to the world's space-separated build-right string. The timer drives
    ''' UpdateFolder and ChangePics through shared fields: UpdateFolder fills arr_pics from a web
    ''' folder listing, and ChangePics cycles through arr_pics using pics_count.
    ''' </summary>
    Public WithEvents chkGeoIP As System.Windows.Forms.CheckBox

#Region "StartUp"

#Region "Checkboxes: Restore chat / Startup"
    'Restore chat
    Private Sub chkRestoreChat_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkRestoreChat.MouseHover
        ' A Static local survives between calls, so one ToolTip is created on the first hover and
        ' reused afterwards; every hover only reapplies the same settings and text to it.
        Static ToolTip1 As New ToolTip()

        ' Set up the delays for the ToolTip.
        ToolTip1.AutoPopDelay = 10000
        ToolTip1.InitialDelay = 500
        ToolTip1.ReshowDelay = 50
        ' Force the ToolTip text to be displayed whether or not the form is active.
        ToolTip1.ShowAlways = True
        ToolTip1.IsBalloon = True
        ToolTip1.ToolTipIcon = ToolTipIcon.Info
        ToolTip1.ToolTipTitle = "Automatic chat On/Off"

        ' Set up the ToolTip text for the Object.
        ToolTip1.SetToolTip(chkRestoreChat, "If this is enabled the bot will automatically turn on and off the regular world chat." & vbNewLine & "When you log out the bot it will turn on the worlds regular chat. When the bot log in it will disable the worlds regular chat." & vbNewLine & vbNewLine & "Can be userful when you need to take the bot offline for a bit (upgrades, server reboot and so on)")
    End Sub

    'Start up
    Private Sub chkLoadStartup_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkLoadStartup.CheckedChanged
        ' Both branches write the flag, so unchecking the box clears the startup setting as well
        ' as checking it setting it.
        If chkLoadStartup.Checked Then
            AutoStart.Current.EnabledThroughStartupMenu = True
        Else
            AutoStart.Current.EnabledThroughStartupMenu = False
        End If
    End Sub
    ''' <summary>
    ''' When start-on-boot is checked, TimeStartup is set to 15 seconds after the form is shown.
    ''' When it is unchecked, TimeStartup keeps whatever value it already had.
    ''' </summary>
    Private Sub Form1_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        If chkLoadStartup.Checked Then
            TimeStartup = Now.AddSeconds(15)
        End If

        ' Clears any selection in the log so its text is not shown highlighted when the form first
        ' appears.
        txtLog.DeselectAll()
    End Sub
    Private Sub chkLoadStartup_MouseHover(sender As System.Object, e As System.EventArgs) Handles chkLoadStartup.MouseHover
        ' The same Static pattern as the chat tooltip: one ToolTip instance is kept for this check
        ' box and its settings are reapplied on every hover.
        Static ToolTip1 As New ToolTip()

        ' Set up the delays for the ToolTip.
        ToolTip1.AutoPopDelay = 10000
        ToolTip1.InitialDelay = 500
        ToolTip1.ReshowDelay = 50
        ' Force the ToolTip text to be displayed whether or not the form is active.
        ToolTip1.ShowAlways = True
        ToolTip1.IsBalloon = True
        ToolTip1.ToolTipIcon = ToolTipIcon.Info
        ToolTip1.ToolTipTitle = "Login on startup"

        ' Set up the ToolTip text for the Object.
        ToolTip1.SetToolTip(chkLoadStartup, "If this is enabled the bot will automatically start and log in on computer startup." & vbNewLine & vbNewLine & "Can be userful if you loose the power for a while and has the computer set to start again when the power returns.")
    End Sub
#End Region

#End Region

#Region "Autoupdate"

    ''' <summary>
    ''' Before anything is downloaded, the next update moment is built from the three text boxes as
    ''' today plus the given days, at hour:minute:00. For example, days "1", hour "4" and minute
    ''' "30" give tomorrow's date at 4:30:00. The days box must hold a number for AddDays, which the
    ''' KeyPress filters below restrict typing to. Only a True result from UpdateFiles leads to the
    ''' restart; otherwise the method returns after saving the schedule.
    ''' </summary>
    Private Sub AutoUpdating()
        Dim objSettings As New QuickNDirtyXML.Settings
        Dim Updateurl As String = "http://bot-host.example/aw/bots/botupdates/"

        SaveSettings()

        ' Converting through CDate and back stores the time in the culture's date-time format. For
        ' example, minute "5" gives :05 in the setting, while BotUpdateTime below keeps the raw
        ' text ":5:00".
        objSettings.PutSetting("Settings/AutoUpdate", CStr(CDate(CStr(Date.Today.AddDays(txtUpdateDays.Text)) & " " & txtUpdateHour.Text & ":" & txtUpdateMinute.Text & ":00")))
        BotUpdateTime = CStr(Date.Today.AddDays(txtUpdateDays.Text)) & " " & txtUpdateHour.Text & ":" & txtUpdateMinute.Text & ":00"

        If AutoUpdate.AutoUpdate.UpdateFiles(Updateurl) Then

            ' -1 is the integer VB uses for True. On this scheduled path the reboot flag is set
            ' whenever the update succeeds, whether or not the bot is running.
            objSettings.PutSetting("Settings/Reboot", -1)

            ' The empty Catch means a failed world announcement, such as the bot not being
            ' connected, does not stop the restart below.
            Try
                greeterAW.Attributes.ConsoleBold = bol_BoldBotEntry
                greeterAW.Attributes.ConsoleItalics = bol_ItalicBotEntry
                greeterAW.Attributes.ConsoleColor = Color.FromArgb(CInt(BotColor))
                ' bol_botname takes precedence over bol_Tab: the bracketed bot name plus a tab,
                ' otherwise a tab alone, otherwise the bare message.
                If bol_botname = True Then
                    greeterAW.Attributes.ConsoleMessage = "[" & txtBotName.Text & "]:" & vbTab & "***** Please wait while the bot is restarting! *****"
                ElseIf bol_Tab = True Then
                    greeterAW.Attributes.ConsoleMessage = vbTab & "***** Please wait while the bot is restarting! *****"
                Else
                    greeterAW.Attributes.ConsoleMessage = "***** Please wait while the bot is restarting! *****"
                End If

                greeterAW.ConsoleMessage(0)
            Catch ex As Exception

            End Try

            ' End stops the process at once, so nothing after this block runs once an update
            ' succeeded. Close, Dispose and Exit run first so the form's own close handling still
            ' happens.
            Me.Close()
            Me.Dispose()
            Application.Exit()
            End
        End If

    End Sub

    ''' <summary>
    ''' Three stages run in order: the user database, the GeoIP database, then the program update.
    ''' Each data stage has its own Try that logs to Error_Log.txt and moves on, so a failed
    ''' download never blocks the program update at the end.
    ''' </summary>
    Private Sub AutoUpdatingManual()

        'update of user db
        Try
            If chkUsersDB.Checked Then

                Dim MySettings As New QuickNDirtyXML.Settings
                ' A missing setting reads as 0, so on first use any positive server size triggers
                ' a download.
                Dim UsersDBOldSize As Integer = MySettings.GetSetting("Settings/UsersDBSize", 0)

                Dim wc As New WebClient

                ' This GET is only used to read the Content-Length header; the response is closed
                ' without reading its body. An unknown length is reported as -1, which is never
                ' greater than the stored size, so nothing is downloaded then.
                Dim request As WebRequest = WebRequest.Create("http://bot-host.example/aw/bots/Users.zip")
                request.Method = "GET"

                Dim response As WebResponse = request.GetResponse
                ' CInt throws on a length above Integer.MaxValue; the outer Try catches that and
                ' logs it.
                Dim Dat_Size As Integer = CInt(response.ContentLength)
                response.Close()

                ' Only a larger file is fetched. For example, stored 120000 and reported 125000
                ' downloads, while a reported 118000 is ignored. The GeoIP stage below reacts to
                ' any difference instead.
                If Dat_Size > UsersDBOldSize Then

                    ' The target is a relative path and so resolves against the working directory,
                    ' while the Exists and Delete checks use Application.StartupPath. The steps
                    ' line up only when both are the same folder.
                    wc.DownloadFile("http://bot-host.example/aw/bots/Users.zip", "Users.zip")

                    If IO.File.Exists(Application.StartupPath & "\Users.txt-old") Then
                        IO.File.Delete(Application.StartupPath & "\Users.txt-old")
                    End If

                    If IO.File.Exists(Application.StartupPath & "\Users.txt") Then
                        ' The current list is moved aside before extraction so the Users.txt
                        ' coming from the archive does not collide with an existing file.
                        IO.File.Move(Application.StartupPath & "\Users.txt", "Users.txt-old")
                    End If

                    Using zip As ZipFile = ZipFile.Read(Application.StartupPath & "\Users.zip")
                        For Each e As ZipEntry In zip
                            ' Entries that IsInsideFolder rejects for the working directory are
                            ' skipped. Accepted entries are extracted, by the parameterless
                            ' Extract, into that same working directory.
                            If IsInsideFolder(Directory.GetCurrentDirectory(), e.FileName) Then
                                e.Extract()
                            End If
                        Next
                    End Using

                    ' The backup and the new size go only after the list is extracted, so a failed
                    ' extraction keeps the old list and is downloaded again next time.
                    If IO.File.Exists(Application.StartupPath & "\Users.txt-old") Then
                        IO.File.Delete(Application.StartupPath & "\Users.txt-old")
                    End If
                    MySettings.PutSetting("Settings/UsersDBSize", Dat_Size)

                    If IO.File.Exists(Application.StartupPath & "\Users.zip") Then
                        IO.File.Delete(Application.StartupPath & "\Users.zip")
                    End If

                    ' Reloads the in-memory user list from the freshly extracted file.
                    LoadUsersDBArr()

                    ' Setting SelectionStart to 0 and then assigning SelectedText inserts the line
                    ' at the top of the log, so the newest entry comes first. The caret is reset
                    ' and scrolled so the top stays visible.
                    txtLog.SelectionStart = 0
                    txtLog.SelectedText = Now & " - A new version of the ""citizen number / citizen name"" database has been downloaded!" & vbNewLine

                    txtLog.SelectionStart = 0
                    txtLog.ScrollToCaret()

                End If
            End If
        Catch ex As Exception
            WriteLog("Error_Log.txt", "ManualUpdate_UsersDB - " & ex.Message)
        End Try

        'update of citizen id / location
        Try
            ' Unlike the user database stage, any change in size, larger or smaller, triggers a
            ' new download here.
            If chkGeoIP.Checked = True Then

                Dim MySettings As New QuickNDirtyXML.Settings
                Dim DatOldSize As Integer = MySettings.GetSetting("Settings/GeoIPSize", 0)

                Dim wc1 As New WebClient

                Dim request1 As WebRequest = WebRequest.Create("http://geolite.maxmind.com/download/geoip/database/GeoLiteCountry/GeoIP.dat.gz")
                request1.Method = "GET"

                Dim response1 As WebResponse = request1.GetResponse
                Dim Dat_Size As Integer = CInt(response1.ContentLength)
                response1.Close()

                If Not Dat_Size = DatOldSize Then

                    wc1.DownloadFile("http://geolite.maxmind.com/download/geoip/database/GeoLiteCountry/GeoIP.dat.gz", "GeoIP.dat.gz")

                    'unziping database
                    Dim bufferSize As Integer = 2048
                    Dim fileToDecompress As String = "GeoIP.dat"
                    Dim zippedFileName As String = "GeoIP.dat.gz"
                    ' A VB array bound is the upper index, so this buffer holds 2049 bytes. Reads
                    ' use buffer.Length, so all of it is used.
                    Dim buffer As Byte() = New Byte(bufferSize) {}
                    Dim n As Integer = 1

                    Using input As Stream = File.OpenRead(zippedFileName)
                        ' Decompresses GeoIP.dat.gz into GeoIP.dat with a read/write loop. Passing
                        ' True leaves the input stream open, and the enclosing Using then closes
                        ' it.
                        Using decompressor As Stream = New GZipStream(input, CompressionMode.Decompress, True)
                            Using output As Stream = File.Create(fileToDecompress)
                                Do
                                    ' Read returns 0 only at the end of the compressed data, which
                                    ' ends the Do...Loop While. Only the n bytes actually read are
                                    ' written on each pass.
                                    n = decompressor.Read(buffer, 0, buffer.Length)
                                    If n > 0 Then
                                        output.Write(buffer, 0, n)
                                    End If

                                Loop While n > 0
                            End Using
                        End Using
                    End Using

                    If IO.File.Exists(Application.StartupPath & "\GeoIP.dat.gz") Then
                        IO.File.Delete(Application.StartupPath & "\GeoIP.dat.gz")
                    End If

                    ' The flag is raised only after GeoIP.dat has been fully written.
                    bol_GeoIP = True

                    ' The new size is stored only after decompression succeeded, so a failure
                    ' leaves the old size and the next run downloads the file again.
                    MySettings.PutSetting("Settings/GeoIPSize", Dat_Size)

                    txtLog.SelectionStart = 0
                    txtLog.SelectedText = Now & " - A new version of the GeoLite database has been downloaded!" & vbNewLine

                    txtLog.SelectionStart = 0
                    txtLog.ScrollToCaret()

                End If
            End If
        Catch ex As Exception
            WriteLog("Error_Log.txt", "ManualUpdate_GeoIP - " & ex.Message)
        End Try


        ' This program update runs regardless of the outcome of the two data stages above.
        Dim Updateurl As String = "http://bot-host.example/aw/bots/botupdates/"

        SaveSettings()

        'Try to download the updates.
        If AutoUpdate.AutoUpdate.UpdateFilesManual(Updateurl) Then

            Try
                greeterAW.Attributes.ConsoleBold = bol_BoldBotEntry
                greeterAW.Attributes.ConsoleItalics = bol_ItalicBotEntry
                greeterAW.Attributes.ConsoleColor = Color.FromArgb(CInt(BotColor))

                If bol_botname = True Then
                    greeterAW.Attributes.ConsoleMessage = "[" & txtBotName.Text & "]:" & vbTab & "***** Please wait while the bot is restarting! *****"
                ElseIf bol_Tab = True Then
                    greeterAW.Attributes.ConsoleMessage = vbTab & "***** Please wait while the bot is restarting! *****"
                Else
                    greeterAW.Attributes.ConsoleMessage = "***** Please wait while the bot is restarting! *****"
                End If

                greeterAW.ConsoleMessage(0)
            Catch ex As Exception

            End Try

            'flag if new version make bot reboot
            Dim objSettings As New QuickNDirtyXML.Settings
            ' The reboot flag is set only when the bot was running, so a bot that was stopped
            ' before a manual update is not marked for reboot.
            If bol_BotRunning = True Then
                objSettings.PutSetting("Settings/Reboot", -1)
            End If

            'close the program
            Me.Close()
            Me.Dispose()
            Application.Exit()
            End


        End If
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        ' The button runs every stage of the manual update, including both data file checks, and
        ' may end the process.
        AutoUpdatingManual()
    End Sub

    Private Sub txtUpdateDays_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtUpdateDays.KeyPress

        ' Backspace is in the allowed set so editing still works, and Enter is passed through by
        ' the separate Cr test. Every other non-digit key is swallowed.
        Dim chNumbers As String = "0123456789" & ControlChars.Back
        ' Checks whether the pressed key is a letter or symbol
        If e.KeyChar <> ControlChars.Cr AndAlso chNumbers.IndexOf(e.KeyChar) = -1 Then
            ' Cancels the event (disables input of the key)
            e.Handled = True
        End If

    End Sub

    Private Sub txtUpdateHour_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtUpdateHour.KeyPress
        ' Same digits, Backspace and Enter filter as the days box.
        Dim chNumbers As String = "0123456789" & ControlChars.Back
        ' Checks whether the pressed key is a letter or symbol
        If e.KeyChar <> ControlChars.Cr AndAlso chNumbers.IndexOf(e.KeyChar) = -1 Then
            ' Cancels the event (disables input of the key)
            e.Handled = True
        End If
    End Sub

    Private Sub txtUpdateMinute_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtUpdateMinute.KeyPress
        ' Same digits, Backspace and Enter filter as the days box.
        Dim chNumbers As String = "0123456789" & ControlChars.Back
        ' Checks whether the pressed key is a letter or symbol
        If e.KeyChar <> ControlChars.Cr AndAlso chNumbers.IndexOf(e.KeyChar) = -1 Then
            ' Cancels the event (disables input of the key)
            e.Handled = True
        End If
    End Sub

#End Region

#Region "Privileges Settings"

    ''' <summary>
    ''' Overwrites BuildRights.txt with the text box contents, then reloads arr_BuildRights, which
    ''' also rewrites the file in its normalised form.
    ''' </summary>
    Private Sub btnBuildRights_Click(sender As Object, e As EventArgs) Handles btnBuildRights.Click
        Dim file As System.IO.StreamWriter
        file = New System.IO.StreamWriter(Application.StartupPath & "\BuildRights.txt")
        file.Write(txtBuildRights.Text)
        file.Close()

        ArrBuildRights()
    End Sub
    ''' <summary>
    ''' Rebuilds arr_BuildRights from BuildRights.txt and rewrites the file as trimmed, non-empty
    ''' lines. Distinct runs before trimming, so untrimmed variants both survive: "123" and " 123"
    ''' both become "123" entries. Any error is logged and leaves the list as far as it got.
    ''' </summary>
    Public Sub ArrBuildRights()
        Try
            ' Cleared first, so a missing file leaves the list empty rather than stale.
            arr_BuildRights.Clear()

            If IO.File.Exists(Application.StartupPath & "\BuildRights.txt") Then

                Dim strList As String()
                strList = System.IO.File.ReadAllLines(Application.StartupPath & "\BuildRights.txt")
                'remove duplicates
                strList = strList.Distinct.ToArray
                System.IO.File.WriteAllLines(Application.StartupPath & "\BuildRights.txt", strList)

                Dim lines As String() = System.IO.File.ReadAllLines(Application.StartupPath & "\BuildRights.txt")
                Dim file As System.IO.StreamWriter
                file = New System.IO.StreamWriter(Application.StartupPath & "\BuildRights.txt")
                For Each line As String In lines
                    ' In VB a String compared with Nothing is compared as an empty string, so only
                    ' blank lines are dropped here.
                    If Not line = Nothing Then
                        arr_BuildRights.Add(Trim(line))
                        file.WriteLine(Trim(line))
                    End If
                Next
                file.Close()
            End If

        Catch ex As Exception
            WriteLog("Error_Log.txt", "Arr Build Rights - " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Grants world build rights to citizen number privs. If privs is already in the world's list,
    ''' the method reports that and stops. Otherwise, if privs appears in arr_BuildRights, it is
    ''' appended, with the list held to 35 entries, and written back with WorldAttributesChange.
    ''' session picks the console that receives the replies.
    ''' </summary>
    Private Sub BuildRights(ByVal privs As Integer, ByVal session As Integer)
        Try
            Dim str_builds As String

            Dim builds As New ArrayList
            'split string in world data
            Dim FullAttributes() As String = Split(greeterAW.Attributes.WorldBuildRight, " ")

            Dim File_Matches As Boolean = False

            'get users rights
            ' The empty pieces of an empty string or of repeated and trailing spaces are skipped.
            For Each Line As String In FullAttributes
                If Line <> Nothing Then builds.Add(Line)
            Next

            'check if the user already has build rights
            For Each item As Object In builds
                ' A late-bound comparison of the Object token with the Integer compares them
                ' numerically. A non-numeric token would throw, and the outer Catch logs that.
                If item = privs Then
                    greeterAW.Attributes.ConsoleBold = bol_BoldBotInfo
                    greeterAW.Attributes.ConsoleItalics = bol_ItalicBotInfo
                    greeterAW.Attributes.ConsoleColor = Color.FromArgb(CInt(BotColorInfo))

                    greeterAW.Attributes.ConsoleMessage = "You are already added to build rights!"
                    greeterAW.ConsoleMessage(session)


                    Exit Sub
                End If
            Next

            ' Each arr_BuildRights entry is converted to Double here, so its entries must be
            ' numeric. The loop does not stop at a match.
            For Each item As Double In arr_BuildRights
                If item = CDbl(privs) Then

                    ' Example: with 34 entries, privs becomes the 35th and the whole list is
                    ' rebuilt and sent to the world.
                    If builds.Count < 35 Then

                        builds.Add(privs)

                        For Each a As Object In builds
                            ' str_builds starts as Nothing, which concatenation treats as empty.
                            ' The trailing space it leaves produces an empty piece that the split
                            ' filter above skips on the next read.
                            str_builds = str_builds & a & " "
                        Next
                        greeterAW.Attributes.WorldBuildRight = str_builds
                        greeterAW.WorldAttributesChange()

                    Else
                        'remove excess users
                        'Remove first build rights item in array, that is not sysop or 911
                        If Not builds.Item(0) = "911" Then
                            ' When the list is full, the first entry is dropped unless it is
                            ' "911", in which case the second one is dropped, so "911" stays at
                            ' the front. Example: ["911","100",…] with 35 entries loses "100" and
                            ' gains privs at the end.
                            builds.RemoveAt(0)
                            builds.Add(privs)
                        Else
                            builds.RemoveAt(1)
                            builds.Add(privs)
                        End If

                        ' If the world list already held more than 35 entries, it is trimmed from
                        ' index 1 so that the entry at index 0 is kept.
                        If builds.Count > 35 Then
                            Do Until builds.Count = 35
                                builds.RemoveAt(1)
                            Loop
                        End If

                        'send build rights
                        For Each a As Object In builds
                            str_builds = str_builds & a & " "
                        Next
                        greeterAW.Attributes.WorldBuildRight = str_builds
                        greeterAW.WorldAttributesChange()


                    End If

                    File_Matches = True
                End If
            Next

            ' Reached only when privs was not in arr_BuildRights.
            If File_Matches = False Then
                'you do not have build rights in my world!
                greeterAW.Attributes.ConsoleBold = bol_BoldBotInfo
                greeterAW.Attributes.ConsoleItalics = bol_ItalicBotInfo
                greeterAW.Attributes.ConsoleColor = Color.FromArgb(CInt(BotColorInfo))

                greeterAW.Attributes.ConsoleMessage = "You do not have build rights in here!"
                greeterAW.ConsoleMessage(session)
            End If

            ' An Integer compared with Nothing is compared with 0. A nonzero session gets the
            ' success text, while session 0 gets the "It appears…" text on console 0.
            If Not session = Nothing And File_Matches = True Then
                greeterAW.Attributes.ConsoleBold = bol_BoldBotInfo
                greeterAW.Attributes.ConsoleItalics = bol_ItalicBotInfo
                greeterAW.Attributes.ConsoleColor = Color.FromArgb(CInt(BotColorInfo))

                greeterAW.Attributes.ConsoleMessage = "You can now build again!"
                greeterAW.ConsoleMessage(session)
            ElseIf File_Matches = True Then
                greeterAW.Attributes.ConsoleBold = bol_BoldBotInfo
                greeterAW.Attributes.ConsoleItalics = bol_ItalicBotInfo
                greeterAW.Attributes.ConsoleColor = Color.FromArgb(CInt(BotColorInfo))

                greeterAW.Attributes.ConsoleMessage = "It appears that you do not have build rights in here!"
                greeterAW.ConsoleMessage(session)
            End If
        Catch ex As Exception
            WriteLog("Error_Log.txt", "Build Rights - " & ex.Message)
        End Try

    End Sub

#End Region

#Region "Enable checkboxes"

    ''' <summary>
    ''' The user list is kept in memory only while the box is checked; unchecking frees it.
    ''' </summary>
    Private Sub chkNameDB_CheckedChanged(sender As Object, e As EventArgs) Handles chkNameDB.CheckedChanged
        If chkNameDB.Checked Then
            LoadUsersDBArr()
        Else
            UsersArr.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Validates the object IDs before flipping can start. A comma anywhere makes the comma the
    ''' separator; otherwise spaces are used. IsNumeric accepts surrounding spaces, so "12, 34"
    ''' passes, while "12  34" yields an empty piece and fails. Setting Checked to False raises this
    ''' handler again, and its Else branch re-enables the box.
    ''' </summary>
    Private Sub chkPics_CheckedChanged(sender As Object, e As EventArgs) Handles chkPics.CheckedChanged
        If chkPics.Checked Then
            Dim SplitString As String()

            If txtPicID.Text.Contains(",") Then
                SplitString = txtPicID.Text.Split(",")
            Else
                SplitString = txtPicID.Text.Split(" ")
            End If

            For Each SplitVal As String In SplitString

                If SplitVal = Nothing Or Not IsNumeric(SplitVal) Then
                    WriteLog("Error_Log.txt", "Change Signs - Wrong format of the Object ID(s) on ""Flip Pictures"". Make sure there are no extra spaces between the ID's.")
                    chkPics.Checked = False
                    Exit Sub
                End If

            Next

            ' A due time of now makes the next timer tick refresh the folder listing at once.
            pic_folder_updates = Now
            txtPicID.Enabled = False
        Else
            txtPicID.Enabled = True
        End If
    End Sub

#End Region

#Region "Timer"

    ''' <summary>
    ''' Runs four independent jobs, each gated by bol_BotRunning, its check box and a next-due time.
    ''' The next due time is stored before each job runs, so a job that throws still waits a full
    ''' interval. If an interval box is non-numeric, the assignment throws first and the job stays
    ''' due on every tick. Empty Catches keep one job's failure from affecting the others.
    ''' </summary>
    Private Sub tmrFlipPictures_Tick(sender As Object, e As EventArgs) Handles tmrFlipPictures.Tick
        'Picture flip folder updates
        Try
            If bol_BotRunning = True Then
                If chkPics.Checked Then
                    If pic_folder_updates <= Now Then
                        pic_folder_updates = Now.AddMinutes(txtPicsUpdate.Text)
                        UpdateFolder()
                    End If
                End If
            End If
        Catch ex As Exception

        End Try

        'Flip pictures
        Try
            If bol_BotRunning = True Then
                If chkPics.Checked Then
                    If pic_change <= Now Then
                        pic_change = Now.AddSeconds(txtPicChange.Text)
                        ChangePics()
                    End If
                End If
            End If
        Catch ex As Exception

        End Try


        'update signs 
        Try
            If bol_BotRunning = True Then
                If chkSHOUTenable.Checked Then
                    If object_updates <= Now Then
                        object_updates = Now.AddSeconds(txtSHOUTupdateTime.Text)
                        ChangeSigns()
                    End If
                End If
            End If
        Catch ex As Exception

        End Try

        'update signs
        Try
            If bol_BotRunning = True Then
                If chkSHOUTdj.Checked Then
                    If DJ_sign <= Now Then
                        ' The DJ sign uses a fixed two-minute interval rather than a setting.
                        DJ_sign = Now.AddMinutes(2)
                        ChangeDJ()
                    End If
                End If
            End If
        Catch ex As Exception

        End Try

    End Sub

#End Region

#Region "PiC"

    ''' <summary>
    ''' Loads the folder listing into a hidden WebBrowser and takes the page's body text. It
    ''' rebuilds arr_pics only when that text differs from CurrentPics. A copy of the listing is
    ''' kept in Pics.txt and read back line by line.
    ''' </summary>
    Private Sub UpdateFolder()
        'fyll en array med pic navn
        Dim Source As String
        Try
            Dim webviewer As WebBrowser

            webviewer = New WebBrowser
            webviewer.Navigate(txtPicsURL.Text)
            ' DoEvents keeps the message loop running so the navigation can finish on this thread;
            ' the loop returns only once ReadyState is Complete.
            While webviewer.ReadyState <> WebBrowserReadyState.Complete
                Application.DoEvents()
            End While
            Source = webviewer.Document.Body.InnerText.ToString
            webviewer.Dispose()

            ' An unchanged listing leaves arr_pics and pics_count alone, so the rotation carries
            ' on where it was.
            If Source = CurrentPics Then
                Exit Sub
            End If

            ' Any occurrence of "404" in the page text, including inside a file name, disables
            ' flipping.
            If Source.Contains("404") Then
                WriteLog("Error_Log.txt", "Flip Pictures - Can't find the folder/files!  Flip Pictures has been disabled")
                chkPics.Checked = False
                Exit Sub
            End If

        Catch ex As Exception
            ' Any failure while loading shows a message and keeps the previous arr_pics.
            MsgBox("Could not access the website")
            Exit Sub
        End Try

        'write information in buffer to a file
        Dim file As System.IO.StreamWriter
        file = New System.IO.StreamWriter(Application.StartupPath & "\Pics.txt")
        file.Write(Source)
        file.Close()

        arr_pics.Clear()

        Dim jpg As String = ".jpg"
        Dim gif As String = ".gif"
        Dim png As String = ".png"

        ' Each line is tested for .jpg, then .gif, then .png, ignoring case. The name is the
        ' trimmed text before the first match plus the lowercase extension, so "Photo1.JPG 40K"
        ' becomes "Photo1.jpg". Lines with none of the three are skipped.
        Dim lines As String() = System.IO.File.ReadAllLines(Application.StartupPath & "\Pics.txt")
        'fjerne alle enheter som ikke har jpeg i bufferen
        For Each line As String In lines
            If line.ToLower.Contains(jpg) Then
                Dim tmpstr As String = Trim(line.Substring(0, line.ToLower.IndexOf(jpg)))

                tmpstr = tmpstr & jpg
                'fylle en arraylist med enhetene
                arr_pics.Add(tmpstr)
            ElseIf line.ToLower.Contains(gif) Then
                Dim tmpstr As String = Trim(line.Substring(0, line.ToLower.IndexOf(gif)))

                tmpstr = tmpstr & gif
                'fylle en arraylist med enhetene
                arr_pics.Add(tmpstr)
            ElseIf line.ToLower.Contains(png) Then
                Dim tmpstr As String = Trim(line.Substring(0, line.ToLower.IndexOf(png)))

                tmpstr = tmpstr & png
                'fylle en arraylist med enhetene
                arr_pics.Add(tmpstr)
            End If
        Next

        ' CurrentPics is updated only after the list has been rebuilt.
        CurrentPics = Source

    End Sub

    Private Sub ChangePics()
        '----------------------------------------------------------------------------------------------
        'random/iterate pic in array and locate the worlds objects
        '----------------------------------------------------------------------------------------------
        Dim Pic_Name As String

        ' Select Case on Count cycles through arr_pics. Case Nothing matches 0, meaning no
        ' pictures. While Count is greater than pics_count, that index is valid and is used before
        ' the counter advances; otherwise it wraps to index 0 with the counter at 1. With 3
        ' pictures, the indices run 0, 1, 2, 0, 1 and so on.
        Select Case arr_pics.Count
            Case Nothing
                Exit Sub
            Case Is > pics_count
                Pic_Name = CStr(arr_pics(pics_count))
                pics_count = pics_count + 1
            Case Else
                Pic_Name = CStr(arr_pics(0))
                pics_count = 1
        End Select

        ' One trailing slash is removed so that joining with "/" gives exactly one separator
        ' before the picture name.
        url_pics = txtPicsURL.Text
        If url_pics.EndsWith("/") Then
            url_pics = url_pics.Substring(0, url_pics.Length - 1)
        End If
        OldPic = Pic_Name.Length

        url_pics = url_pics & "/" & Pic_Name


        Dim objectidarr() As String

        Try


            ' Uses the same separator rule as the check in chkPics_CheckedChanged.
            If txtPicID.Text.Contains(",") Then

                objectidarr = txtPicID.Text.Split(",")
            Else
                objectidarr = txtPicID.Text.Split(" ")
            End If
        Catch ex As Exception
            Exit Sub
        End Try

        Try

            For Each objVal As String In objectidarr
                If Not objVal = Nothing Then

                    ' Each non-empty ID is queried with ObjectNumber set to 0. The first query
                    ' that throws disables flipping and skips the remaining IDs.
                    greeterAW.Attributes.ObjectId = CInt(Trim(objVal))
                    greeterAW.Attributes.ObjectNumber = 0

                    Try
                        greeterAW.ObjectQuery()
                    Catch ex As Exception
                        chkPics.Checked = False
                        MsgBox("Unable to find the object with ID: " & objVal & vbNewLine & "Changing pictures has been disabled!")
                        Exit Sub
                    End Try
                End If
            Next

            ' The label changes only after every object query has been issued without an
            ' exception.
            lblPic.Text = "Showing picture: " & Pic_Name
        Catch ex As Exception
            chkPics.Checked = False
            MsgBox("Unable to find a object")
            Exit Sub
        End Try


    End Sub


#End Region

End Class
