' Logs a bot into a virtual-world server from a Windows Forms window and records what happens to
' files and on-screen logs. The login button checks three required fields, saves settings and
' calls AWworld, which probes the universe host over TCP, creates an SDK instance, wires its
' handlers, logs in, enters the world in global mode, may turn world chat off, and finally marks
' the bot running and records build rights and the owner's name. Each refused step it recognises
' calls KillBot and writes to Error_Log.txt through WriteLog. Disconnect handlers empty users_aw;
' the universe one also disposes the instance, sets bol_UniDisconnect and sets Timeout fifteen
' seconds ahead. CalcCoords turns a space-separated coordinate string into compass text.
Imports System.ComponentModel
Imports System.Globalization
Imports System.Security.Cryptography
Imports System.IO

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Dim RemotePath As String = "http://updates.example/bots/botupdates/"
    ''' <summary>
    ''' Holds the one SDK instance; AWworld creates it, and the universe-disconnect handler and
    ''' AWworld's catch block dispose it and set it to Nothing, so a later login starts from a new
    ''' instance.
    ''' </summary>
    Public WithEvents greeterAW As AW.IInstance

    ''' <summary>
    ''' Rows here are indexed: AW_EventAvatarChange reads row(1) as a session number and writes
    ''' row(5) as a position string; both disconnect handlers empty the list.
    ''' </summary>
    Public users_aw As New ArrayList
    Private kicked_user As New ArrayList
    Public arr_admins As New List(Of String)
    Public arr_BuildRights As New List(Of String)
    Private arr_JumpPoints As New ArrayList
    Private arr_Newcomers As New ArrayList
    Private arr_eject As New ArrayList
    Private UsersArr As New ArrayList

    ''' <summary>
    ''' Gates both chat-disabling steps in AWworld; it starts True and nothing in this file changes
    ''' it.
    ''' </summary>
    Private bot_chat As Boolean = True

    Private WithEvents WorkerJumps As BackgroundWorker
    Private WithEvents WorkerBuilds As BackgroundWorker

    Public arr_pics As New ArrayList

#Region "Encryption Keys"

    Public passPhrase As String = "YOUR_PASSPHRASE"
    Public saltValue As String = "YOUR_SALT_VALUE"
    Public hashAlgorithm As String = "SHA1"
    Public passwordIterations As Integer = 4
    Public initVector As String = "YOUR_INIT_VECTOR"
    Public keySize As Integer = 256

#End Region

    Public Sub New()
        InitializeComponent()
    End Sub

#Region "User login"

    ''' <summary>
    ''' In VB an empty Text equals Nothing, so a blank field fails the check, while a field holding
    ''' only spaces passes it.
    ''' </summary>
    Private Sub btnLogIn_Click(sender As Object, e As EventArgs) Handles btnLogIn.Click
        Try
            ' And, not AndAlso, so all three comparisons are evaluated; the result is the same
            ' because none of them has side effects.
            If Not txtCitNum.Text = Nothing And Not txtPpw.Text = Nothing And Not txtWorld.Text = Nothing Then
                ' Settings are saved before the login attempt, so they persist even when the login
                ' is refused.
                SaveSettings()
                ' Exceptions from SaveSettings or AWworld land in the Catch below and are logged
                ' rather than shown.
                Call AWworld()
            Else
                MsgBox("Please add valid information in all required fields before trying to log in the bot", MsgBoxStyle.Information, "Missing fields")
            End If
        Catch ex As Exception
            WriteLog("Error_Log.txt", "Login - " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Appends one line to the end of rtfLog in one of four colours and also appends it with a
    ''' timestamp to chat.txt. A colorIndex outside 0 to 3 leaves tcolor at its default Color value.
    ''' </summary>
    Private Sub WriteLogRTF(mesg As String, colorIndex As Integer, bold As Boolean)
        Dim tcolor As Color

        Select Case colorIndex
            Case 0
                tcolor = Color.Black
            Case 1
                tcolor = Color.Red
            Case 2
                tcolor = Color.Brown
            Case 3
                tcolor = Color.DarkSlateBlue
        End Select

        ' Made once (Static) and used for every bold entry.
        Static Font As Font = New Font(rtfLog.Font, FontStyle.Bold)

        ' Moving the selection to the end turns the SelectedText assignment below into an append;
        ' SelectionHangingIndent and colour apply only to that new text.
        rtfLog.SelectionStart = Len(rtfLog.Text)
        rtfLog.SelectionHangingIndent = 120
        rtfLog.SelectionColor = tcolor
        If bold = True Then rtfLog.SelectionFont = Font Else rtfLog.SelectionFont = rtfLog.Font
        rtfLog.SelectedText = mesg & vbNewLine
        ' Places the caret after the new line so the next call appends after it.
        rtfLog.SelectionStart = Len(rtfLog.Text)

        ' A relative path, so chat.txt lands in the current working directory; the writer is
        ' opened, used and closed on every call.
        Dim logger As New StreamWriter("chat.txt", True)
        logger.WriteLine(Now & " - " & mesg)
        logger.Close()
    End Sub

    ''' <summary>
    ''' Can be called from any thread: when txtLog needs marshalling it re-enters itself on the UI
    ''' thread through Invoke and the Upd_Error delegate. On the UI thread it writes to
    ''' Error_Log.txt, then either appends to rtfLog or, outside advanced mode, inserts at the top
    ''' of txtLog.
    ''' </summary>
    Public Sub Upd_errorlog(mesg As String)
        If txtLog.InvokeRequired Then
            Me.Invoke(New Upd_Error(AddressOf Upd_errorlog), [mesg])

        Else
            Dim logger As New StreamWriter("Error_Log.txt", True)
            logger.WriteLine(Now & " - " & mesg)
            logger.Close()

            If bolAdvancedMode Then
                rtfLog.SelectionStart = Len(rtfLog.Text)
                rtfLog.SelectedText = Now & " - " & mesg & vbCrLf
                rtfLog.SelectionStart = Len(rtfLog.Text)
            Else
                ' Inserting at position 0 keeps txtLog newest-first; ScrollToCaret keeps that top
                ' line in view.
                txtLog.SelectionStart = 0
                txtLog.SelectedText = Now & " - " & mesg & vbCrLf
                txtLog.SelectionStart = 0
                txtLog.ScrollToCaret()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes the timestamped message to the named file and to the top of txtLog; unlike
    ''' Upd_errorlog it has no InvokeRequired check, so it touches txtLog on the calling thread.
    ''' </summary>
    Private Sub WriteLog(log As String, mesg As String)
        Dim logger As New StreamWriter(log, True)
        logger.WriteLine(Now & " - " & mesg)
        logger.Close()

        txtLog.SelectionStart = 0
        txtLog.SelectedText = Now & " - " & mesg & vbCrLf
        txtLog.SelectionStart = 0
        txtLog.ScrollToCaret()
    End Sub

#End Region

#Region "Bot login"


    Public Sub AWworld()

        ' CheckConn returns the strings "True" or "False", not a Boolean. str_UniError makes the
        ' no-connection message log once, until a successful check clears it.
        If CheckConn() = "False" Then
            If Not str_UniError = "No connection to the Universe!" Then
                WriteLog("Error_Log.txt", "AWLogin - No connection to the Universe! Trying to reconnect every 30 seconds.")
                str_UniError = "No connection to the Universe!"
            End If
            Exit Sub
        Else
            str_UniError = Nothing
        End If

        ' One variable carries the Login, Enter and first WorldAttributesChange results in turn.
        Dim result As AW.Result

        ' Handlers are attached before Login and Enter, so events raised during or after those
        ' calls reach this form; failing to create the instance ends the bot at once.
        Try
            greeterAW = New AW.Instance
            AddHandler greeterAW.EventChat, AddressOf AW_Chat
            AddHandler greeterAW.EventAvatarAdd, AddressOf AW_OnEventAvatarAdd
            AddHandler greeterAW.EventAvatarDelete, AddressOf AW_OnEventAvatarDelete
            AddHandler greeterAW.CallbackAddress, AddressOf AW_OnCallbackAddress
            AddHandler greeterAW.EventUniverseDisconnect, AddressOf AW_EventUniverseDisconnect
            AddHandler greeterAW.EventWorldDisconnect, AddressOf AW_EventWorldDisconnect
            AddHandler greeterAW.EventAvatarChange, AddressOf AW_EventAvatarChange
            AddHandler greeterAW.CallbackObjectQuery, AddressOf AW_ChangeSigns
            AddHandler greeterAW.CallbackObjectResult, AddressOf AW_ObjectResult
        Catch ex As Exception
            KillBot()
            Exit Sub
        End Try

        ' txtBotName is not among the fields checked on click; its length and characters are
        ' judged only through the Login result codes below.
        With greeterAW.Attributes
            .LoginName = Trim(txtBotName.Text)
            .LoginPrivilegePassword = Trim(txtPpw.Text)
            .LoginOwner = Trim(txtCitNum.Text)
        End With

        result = greeterAW.Login

        ' Each recognised failure code calls KillBot, logs a message and exits; a failure code not
        ' in this list falls through and the method goes on to UniTime and Enter.
        If result <> AW.Result.Success Then
            If result = AW.Result.IERROR_UNV_NOT_INITIALIZED Then
                KillBot()
                WriteLog("Error_Log.txt", "AWLogin - SDK API has not been initialized")
                Exit Sub
            End If

            If result = AW.Result.IERROR_UNV_NO_INSTANCE Then
                KillBot()
                WriteLog("Error_Log.txt", "AWLogin - No instance")
                Exit Sub
            End If

            If result = AW.Result.IERROR_UNV_DISCONNECTED Then
                KillBot()
                WriteLog("Error_Log.txt", "AWLogin - Connection to the server is down")
                Exit Sub
            End If

            If result = AW.Result.IERROR_LOGIN_WORLD_DISCONNECTED_EJECTED Then
                KillBot()
                WriteLog("Error_Log.txt", "AWLogin - Disconnected from world due to ejection")
                Exit Sub
            End If

            If result = AW.Result.IERROR_LOGIN_BOT_LIMIT Then
                KillBot()
                WriteLog("Error_Log.txt", "AWLogin - Bot limit of the owner citizenship would be exceeded if the bot is logged in")
                Exit Sub
            End If

            If result = AW.Result.IERROR_NO_CITIZEN Then
                KillBot()
                WriteLog("Error_Log.txt", "AWLogin - No citizenship with a matching citizen number was found")
                Exit Sub
            End If

            If result = AW.Result.IERROR_LOGIN_INVALID_PASSWORD Then
                KillBot()
                WriteLog("Error_Log.txt", "AWLogin - Unable to login due to invalid password")
                Exit Sub
            End If

            If result = AW.Result.IERROR_LOGIN_OWNER_DISABLED Then
                KillBot()
                WriteLog("Error_Log.txt", "AWLogin - Citizenship of the owner has been disabled")
                Exit Sub
            End If

            If result = AW.Result.IERROR_SYNTAX_NAME_TOO_SHORT Then
                KillBot()
                WriteLog("Error_Log.txt", "AWLogin - Name must be at least 2 characters")
                Exit Sub
            End If

            If result = AW.Result.IERROR_SYNTAX_NAME_TOO_LONG Then
                KillBot()
                WriteLog("Error_Log.txt", "AWLogin - Name cannot be longer than 16 characters")
                Exit Sub
            End If

            If result = AW.Result.IERROR_SYNTAX_NAME_BAD_CHAR Then
                KillBot()
                WriteLog("Error_Log.txt", "AWLogin - Name contains invalid character(s)")
                Exit Sub
            End If

            If result = AW.Result.IERROR_NO_CITIZEN Then
                KillBot()
                WriteLog("Error_Log.txt", "AWLogin - No citizenship with a matching citizen number was found")
                Exit Sub
            End If

            If result = AW.Result.IERROR_SYNTAX_NAME_BAD_LAST_CHAR Then
                KillBot()
                WriteLog("Error_Log.txt", "AWLogin - Name cannot end with a blank")
                Exit Sub
            End If

            If result = AW.Result.IERROR_SYNTAX_NAME_BAD_BLANK Then
                KillBot()
                WriteLog("Error_Log.txt", "AWLogin - Name contains invalid blank(s)")
                Exit Sub
            End If

            If result = AW.Result.IERROR_CITIZEN_EXPIRED Then
                KillBot()
                WriteLog("Error_Log.txt", "AWLogin - Citizenship of the owner has expired")
                Exit Sub
            End If

            If result = AW.Result.IERROR_OBSOLETE_SDK Then
                KillBot()
                WriteLog("Error_Log.txt", "AWLogin - SDK build either contains a serious flaw or is outdated and must be upgraded")
                Exit Sub
            End If

        End If

        Call UniTime()

        Try
            ' EnterGlobal is set before Enter so the bot enters in global mode; the world name is
            ' trimmed and lower-cased first.
            greeterAW.Attributes.EnterGlobal = True
            result = greeterAW.Enter(Trim(txtWorld.Text.ToLower))

            If result <> AW.Result.Success Then
                If result = AW.Result.IERROR_UNV_NOT_INITIALIZED Then
                    KillBot()
                    WriteLog("Error_Log.txt", "AWLogin - SDK API has not been initialized")
                    Exit Sub
                End If

                If result = AW.Result.IERROR_UNV_NO_INSTANCE Then
                    KillBot()
                    WriteLog("Error_Log.txt", "AWLogin - No instance")
                    Exit Sub
                End If

                If result = AW.Result.IERROR_UNV_DISCONNECTED Then
                    KillBot()
                    WriteLog("Error_Log.txt", "AWLogin - Connection to the server is down")
                    Exit Sub
                End If

                If result = AW.Result.IERROR_LOGIN_WORLD Then
                    KillBot()
                    WriteLog("Error_Log.txt", "AWLogin - No world with a matching name has been started on the server")
                    Exit Sub
                End If

                If result = AW.Result.IERROR_LOGIN_WORLD_DISCONNECTED_EJECTED Then

                    KillBot()
                    WriteLog("Error_Log.txt", "AWLogin - Disconnected from world due to ejection")
                    Exit Sub

                End If

                If result = AW.Result.IERROR_LOGIN_OWNER_NO_BOT_RIGHTS Then

                    KillBot()
                    WriteLog("Error_Log.txt", "AWLogin - Citizenship of the owner does not have bot rights in the world")
                    Exit Sub

                End If

                If result = AW.Result.IERROR_NO_SESSION Then
                    KillBot()
                    WriteLog("Error_Log.txt", "AWLogin - No user with a matching session number has entered the world")
                    Exit Sub
                End If

            End If

            ' Checked after Enter succeeds, so a bot that entered without caretaker capability is
            ' shown a message box and then stopped.
            If Not greeterAW.Attributes.WorldCaretakerCapability Then
                MsgBox("The bot must be in global mode for the chat to work!" & vbCrLf & vbCrLf & "Logging out the bot", MsgBoxStyle.Critical, "Global Mode")
                KillBot()
                WriteLog("Error_Log.txt", "AWLogin - The bot must be in global mode for the chat to work!")
                Exit Sub
            End If

            ' The timer starts only once the world has been entered with caretaker capability.
            AWTimer.Enabled = True

            ' Failures in this chat-disable step are only logged and login continues, unlike the
            ' Reboot block below, where any failure ends the bot.
            If chkRestoreChat.Checked = True AndAlso bot_chat = True Then
                greeterAW.Attributes.WorldDisableChat = True
                result = greeterAW.WorldAttributesChange

                If result <> AW.Result.Success Then

                    If result = AW.Result.IERROR_UNV_NOT_INITIALIZED Then
                        WriteLog("Error_Log.txt", "AWLoginChat - SDK API has not been initialized")
                    ElseIf result = AW.Result.IERROR_UNV_NO_INSTANCE Then
                        WriteLog("Error_Log.txt", "AWLoginChat - No instance")
                    ElseIf result = AW.Result.IERROR_UNV_DISCONNECTED Then
                        WriteLog("Error_Log.txt", "AWLoginChat - Connection to the server is down")
                    Else
                        WriteLog("Error_Log.txt", "AWLoginChat - " & result.ToString)
                    End If
                End If

            End If


            Dim settings As New ChatBot.QuickNDirtyXML.Settings

            ' The default of -1 makes a missing Reboot key count as non-zero. The flag is reset to
            ' 0 before acting, so the block runs once per set flag: a stored 1 becomes 0 and chat
            ' is disabled, and the next login with 0 skips it.
            If Not settings.GetSetting("Settings/Reboot", -1) = 0 Then
                settings.PutSetting("Settings/Reboot", 0)

                If bot_chat = True Then
                    greeterAW.Attributes.WorldDisableChat = True
                    ' Any non-success result ends the bot here: three known codes get specific
                    ' messages, and the rest fall to the generic message after them.
                    Dim result1 As AW.Result = greeterAW.WorldAttributesChange

                    If result1 <> AW.Result.Success Then

                        If result1 = AW.Result.IERROR_UNV_NOT_INITIALIZED Then
                            MsgBox("SDK API has not been initialized", vbCritical)
                            ' As on a refused login, KillBot ends the bot before exiting, and
                            ' bol_BotRunning stays False.
                            KillBot()
                            Exit Sub
                        End If

                        If result1 = AW.Result.IERROR_UNV_NO_INSTANCE Then
                            MsgBox("No instance", vbCritical)
                            KillBot()
                            Exit Sub
                        End If

                        If result1 = AW.Result.IERROR_UNV_DISCONNECTED Then
                            MsgBox("Connection to the server is down", vbCritical)
                            KillBot()
                            Exit Sub
                        End If

                        MsgBox(result1.ToString, vbCritical)
                        KillBot()
                        Exit Sub
                    End If

                End If

            End If


            ' bol_BotRunning becomes True only here, after every earlier check has passed;
            ' bol_UniDisconnect is cleared for the new session.
            DisableControls()
            bol_BotRunning = True
            bol_UniDisconnect = False

            ' BuildRights.txt is generated only when missing; when it already exists, neither
            ' txtBuildRights nor ArrBuildRights is touched here.
            If IO.File.Exists(Application.StartupPath & "\BuildRights.txt") = False Then
                Dim bright As String = Nothing
                Dim areas As String()
                ' Split with no delimiter splits on single spaces, so consecutive spaces yield
                ' empty pieces.
                areas = Split(greeterAW.Attributes.WorldBuildRight)

                For Each coords As String In areas
                    ' Skipping empty pieces means "a  b" gives "a", "", "b" and writes only the
                    ' lines a and b.
                    If coords <> Nothing Then
                        bright = bright & coords & vbCrLf
                    End If
                Next

                bright = Trim(bright)
                Dim writer As New StreamWriter(Application.StartupPath & "\BuildRights.txt")
                writer.Write(bright)
                writer.Close()

                ' The file just written is read back into txtBuildRights before ArrBuildRights is
                ' called.
                If IO.File.Exists(Application.StartupPath & "\BuildRights.txt") Then
                    Dim readText As String = File.ReadAllText(Application.StartupPath & "\BuildRights.txt")
                    txtBuildRights.Text = readText
                End If
                ArrBuildRights()
                GroupBox6.Enabled = True

            Else
                GroupBox6.Enabled = True
            End If

            ' Same newest-first insertion as WriteLog, but this line goes only to the screen, not
            ' to a file.
            txtLog.SelectionStart = 0
            txtLog.SelectedText = Now & " - Bot is up and running!" & vbCrLf
            txtLog.SelectionStart = 0
            txtLog.ScrollToCaret()
            ' The owner is the citizen the bot logs in with. bot_owner is read from the
            ' attributes filled by the citizen lookup on user.
            user = Trim(txtCitNum.Text)
            greeterAW.CitizenAttributesByNumber(user)
            bot_owner = greeterAW.Attributes.CitizenName

        Catch ex As Exception

            ' Any exception after the instance exists is logged and the instance is disposed;
            ' KillBot is not called on this path, and errors from Dispose are ignored.
            WriteLog("Error_Log.txt", "AWworld - " & ex.Message)
            Try
                greeterAW.Dispose()
                greeterAW = Nothing
            Catch exx As Exception
            End Try
        End Try


    End Sub

    ''' <summary>
    ''' Resolves the universe host, takes its first address and tries a TCP connection on port 6670,
    ''' returning the string "True" on connect and "False" on SocketException. The DNS lookup sits
    ''' outside the Try, so a lookup failure raises to the caller instead of returning "False".
    ''' </summary>
    Public Function CheckConn()

        Dim universe As String = "auth.activeworlds.com"
        Dim port As Integer = 6670
        Dim ip As System.Net.IPAddress = System.Net.Dns.GetHostAddresses(universe)(0)

        Dim p As New Net.Sockets.Socket(Net.Sockets.AddressFamily.InterNetwork, Net.Sockets.SocketType.Stream, Net.Sockets.ProtocolType.Tcp)
        Try

            p.Connect(ip, port)

            If p.Connected Then
                p.Close()
                Return "True"
            End If

        Catch err As Net.Sockets.SocketException
            p.Close()
            Return "False"
        End Try
    End Function

    'Reconnect to universe
    Public Sub AW_EventUniverseDisconnect(sender As AW.Instance)
        ' Everything here is inside one Try with an empty Catch, so if Dispose throws, the log
        ' line is skipped silently.
        Try
            TimeVRT()
            users_aw.Clear()
            ' Timeout is set fifteen seconds after the disconnect, and bol_UniDisconnect marks
            ' that the universe link was lost.
            Timeout = Now.AddSeconds(15)
            bol_UniDisconnect = True

            ' Disposing and clearing the instance means the next AWworld call must build and wire
            ' a new one.
            greeterAW.Dispose()
            greeterAW = Nothing

            WriteLog("Error_Log.txt", "UNI Disconnect - Lost connection to the Universe....")
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Unlike a universe disconnect, the instance is kept; only the user list is emptied.
    ''' </summary>
    Public Sub AW_EventWorldDisconnect(sender As AW.Instance)
        users_aw.Clear()
        TimeVRT()

        WriteLog("Error_Log.txt", "World Disconnect - Lost connection to the world....")

    End Sub

    'Update the bot location
    Public Sub AW_EventAvatarChange(sender As AW.Instance)
        ' Does nothing while bol_OptionsDisabled is set.
        If bol_OptionsDisabled = True Then Exit Sub

        Try
            Dim X As Double
            Dim Y As Double
            Dim Z As Double
            Dim Yaw As Integer
            ' The session compared is the bot's own, taken from greeterAW, while the position is
            ' read from the sender's attributes.
            Dim ses As Integer = greeterAW.Attributes.AvatarSession

            For Each row In users_aw

                ' row(1) is converted with CDbl before comparing, so it may hold a number or
                ' numeric text.
                If CDbl(row(1)) = ses Then
                    With sender.Attributes
                        Z = .AvatarZ
                        X = .AvatarX
                        Y = .AvatarY
                        Yaw = .AvatarYaw
                    End With

                    ' Stored raw as "Z X Y Yaw" separated by spaces, the same order CalcCoords
                    ' splits.
                    row(5) = Z & " " & X & " " & Y & " " & Yaw.ToString

                    ' Only the first row with the matching session is updated.
                    Exit For
                End If
            Next

        Catch ex As Exception
        End Try

    End Sub

#End Region

#Region "Sign - Jump"


    ''' <summary>
    ''' Takes four space-separated numbers in Z, X, Y, yaw order and builds compass text. For "12340
    ''' -6780 250 900": z=12.34, x=-6.78, y=0.25, yaw=90, giving "12.34N 6.78E 0.25a 90".
    ''' </summary>
    Private Function CalcCoords(coords As String)
        Dim crds As String()
        crds = Split(coords)
        Dim z, x As Double
        Dim y As Double
        Dim yaw As Integer
        Dim zText, xText As String

        ' The string pieces are divided directly and converted implicitly; fewer than four pieces
        ' makes crds(3) out of range.
        z = (crds(0) / 1000)
        x = (crds(1) / 1000)
        y = (crds(2) / 1000)
        ' The division gives a Double that is rounded when stored in the Integer yaw.
        yaw = (crds(3) / 10)

        ' Format rounds to two decimals as text, and the text is converted back to Double, so
        ' trailing zeros vanish later: 12.30 prints as "12.3".
        z = Format(z, "0.00")
        x = Format(x, "0.00")
        y = Format(y, "0.00")
        yaw = Format(yaw, "0")

        ' Negative z becomes S and anything else N; negative x becomes E and anything else W, so
        ' zero reads as N and W.
        If z < 0 Then
            Dim south As Double = z * (-1)
            zText = south.ToString(New CultureInfo("en-US", False)) & "S"
        Else
            zText = z.ToString(New CultureInfo("en-US", False)) & "N"
        End If

        If x < 0 Then
            xText = (x * (-1)).ToString(New CultureInfo("en-US", False)) & "E"
        Else
            xText = x.ToString(New CultureInfo("en-US", False)) & "W"
        End If

        ' The en-US culture forces a dot as the decimal separator whatever the machine's regional
        ' settings.
        Return zText & " " & xText & " " & y.ToString(New CultureInfo("en-US", False)) & "a" & " " & yaw.ToString

    End Function


#End Region

End Class
