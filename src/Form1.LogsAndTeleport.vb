' Answers admin requests by sending the latest lines of the bot's error and eject logs to a
' session's console, and moves the bot to a named jump point. AdminErrorLog and AdminEject read a
' text file from the application's startup folder and send its last lines, newest first, through
' greeterAW's console message call, styled by bol_BoldBotInfo, bol_ItalicBotInfo and BotColorInfo.
' JumpTeleport looks a name up in arr_JumpPoints, turns its stored coordinate text into teleport
' values, calls greeterAW.Teleport and reports the outcome on the console. Its failures go to
' WriteLog under the Error_Log.txt name that AdminErrorLog reads back. Every method sets
' greeterAW.Attributes first and then makes the call that uses them, so that order must be kept.
Imports System.IO
Imports AW
Imports System.Timers

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Private Functions"

    ''' <summary>
    ''' Sends a header line and then the last 20 lines of Error_Log.txt to the given session's
    ''' console, newest first: with 25 lines in the file, lines(24) goes out first and lines(5)
    ''' last.
    ''' </summary>
    Private Sub AdminErrorLog(ByVal session As Integer)

        ' Any failure while checking or reading the file is swallowed here, and nothing is sent to
        ' the session.
        Try
            If File.Exists(Application.StartupPath & "\Error_Log.txt") Then
                ' Encoding.Default reads the file with the system's default code page; the whole
                ' file is loaded even though only its tail is used.
                Dim lines As String() = File.ReadAllLines(Application.StartupPath & "\Error_Log.txt", System.Text.Encoding.Default)
                Dim LinesInLog As Integer = lines.Count
                ' If the file holds fewer than 20 lines, the index below turns negative and the
                ' array access throws. This Catch then ends the sending quietly, so a 7-line log
                ' yields the header plus its 7 lines, newest first, and an empty file sends only
                ' the header.
                Try
                    ' Style is reapplied before every message, so each line goes out with the same
                    ' bold, italic and colour settings; BotColorInfo is taken as a packed ARGB
                    ' integer.
                    greeterAW.Attributes.ConsoleBold = bol_BoldBotInfo
                    greeterAW.Attributes.ConsoleItalics = bol_ItalicBotInfo
                    greeterAW.Attributes.ConsoleColor = Drawing.Color.FromArgb(BotColorInfo)
                    greeterAW.Attributes.ConsoleMessage = "Last 20 errors in the bot"
                    greeterAW.ConsoleMessage(session)
                    greeterAW.Attributes.ConsoleBold = bol_BoldBotInfo
                    greeterAW.Attributes.ConsoleItalics = bol_ItalicBotInfo
                    greeterAW.Attributes.ConsoleColor = Drawing.Color.FromArgb(BotColorInfo)
                    ' Index LinesInLog - 1 is the last line in the file; each following block
                    ' steps one line further back.
                    greeterAW.Attributes.ConsoleMessage = lines((LinesInLog - 1))
                    greeterAW.ConsoleMessage(session)
                    greeterAW.Attributes.ConsoleBold = bol_BoldBotInfo
                    greeterAW.Attributes.ConsoleItalics = bol_ItalicBotInfo
                    greeterAW.Attributes.ConsoleColor = Drawing.Color.FromArgb(BotColorInfo)
                    greeterAW.Attributes.ConsoleMessage = lines((LinesInLog - 2))
                    greeterAW.ConsoleMessage(session)
                    greeterAW.Attributes.ConsoleBold = bol_BoldBotInfo
                    greeterAW.Attributes.ConsoleItalics = bol_ItalicBotInfo
                    greeterAW.Attributes.ConsoleColor = Drawing.Color.FromArgb(BotColorInfo)
                    greeterAW.Attributes.ConsoleMessage = lines((LinesInLog - 3))
                    greeterAW.ConsoleMessage(session)
                    greeterAW.Attributes.ConsoleBold = bol_BoldBotInfo
                    greeterAW.Attributes.ConsoleItalics = bol_ItalicBotInfo
                    greeterAW.Attributes.ConsoleColor = Drawing.Color.FromArgb(BotColorInfo)
                    greeterAW.Attributes.ConsoleMessage = lines((LinesInLog - 4))
                    greeterAW.ConsoleMessage(session)
                    greeterAW.Attributes.ConsoleBold = bol_BoldBotInfo
                    greeterAW.Attributes.ConsoleItalics = bol_ItalicBotInfo
                    greeterAW.Attributes.ConsoleColor = Drawing.Color.FromArgb(BotColorInfo)
                    greeterAW.Attributes.ConsoleMessage = lines((LinesInLog - 5))
                    greeterAW.ConsoleMessage(session)
                    greeterAW.Attributes.ConsoleBold = bol_BoldBotInfo
                    greeterAW.Attributes.ConsoleItalics = bol_ItalicBotInfo
                    greeterAW.Attributes.ConsoleColor = Drawing.Color.FromArgb(BotColorInfo)
                    greeterAW.Attributes.ConsoleMessage = lines((LinesInLog - 6))
                    greeterAW.ConsoleMessage(session)
                    greeterAW.Attributes.ConsoleBold = bol_BoldBotInfo
                    greeterAW.Attributes.ConsoleItalics = bol_ItalicBotInfo
                    greeterAW.Attributes.ConsoleColor = Drawing.Color.FromArgb(BotColorInfo)
                    greeterAW.Attributes.ConsoleMessage = lines((LinesInLog - 7))
                    greeterAW.ConsoleMessage(session)
                    greeterAW.Attributes.ConsoleBold = bol_BoldBotInfo
                    greeterAW.Attributes.ConsoleItalics = bol_ItalicBotInfo
                    greeterAW.Attributes.ConsoleColor = Drawing.Color.FromArgb(BotColorInfo)
                    greeterAW.Attributes.ConsoleMessage = lines((LinesInLog - 8))
                    greeterAW.ConsoleMessage(session)
                    greeterAW.Attributes.ConsoleBold = bol_BoldBotInfo
                    greeterAW.Attributes.ConsoleItalics = bol_ItalicBotInfo
                    greeterAW.Attributes.ConsoleColor = Drawing.Color.FromArgb(BotColorInfo)
                    greeterAW.Attributes.ConsoleMessage = lines((LinesInLog - 9))
                    greeterAW.ConsoleMessage(session)
                    greeterAW.Attributes.ConsoleBold = bol_BoldBotInfo
                    greeterAW.Attributes.ConsoleItalics = bol_ItalicBotInfo
                    greeterAW.Attributes.ConsoleColor = Drawing.Color.FromArgb(BotColorInfo)
                    greeterAW.Attributes.ConsoleMessage = lines((LinesInLog - 10))
                    greeterAW.ConsoleMessage(session)
                    greeterAW.Attributes.ConsoleBold = bol_BoldBotInfo
                    greeterAW.Attributes.ConsoleItalics = bol_ItalicBotInfo
                    greeterAW.Attributes.ConsoleColor = Drawing.Color.FromArgb(BotColorInfo)
                    greeterAW.Attributes.ConsoleMessage = lines((LinesInLog - 11))
                    greeterAW.ConsoleMessage(session)
                    greeterAW.Attributes.ConsoleBold = bol_BoldBotInfo
                    greeterAW.Attributes.ConsoleItalics = bol_ItalicBotInfo
                    greeterAW.Attributes.ConsoleColor = Drawing.Color.FromArgb(BotColorInfo)
                    greeterAW.Attributes.ConsoleMessage = lines((LinesInLog - 12))
                    greeterAW.ConsoleMessage(session)
                    greeterAW.Attributes.ConsoleBold = bol_BoldBotInfo
                    greeterAW.Attributes.ConsoleItalics = bol_ItalicBotInfo
                    greeterAW.Attributes.ConsoleColor = Drawing.Color.FromArgb(BotColorInfo)
                    greeterAW.Attributes.ConsoleMessage = lines((LinesInLog - 13))
                    greeterAW.ConsoleMessage(session)
                    greeterAW.Attributes.ConsoleBold = bol_BoldBotInfo
                    greeterAW.Attributes.ConsoleItalics = bol_ItalicBotInfo
                    greeterAW.Attributes.ConsoleColor = Drawing.Color.FromArgb(BotColorInfo)
                    greeterAW.Attributes.ConsoleMessage = lines((LinesInLog - 14))
                    greeterAW.ConsoleMessage(session)
                    greeterAW.Attributes.ConsoleBold = bol_BoldBotInfo
                    greeterAW.Attributes.ConsoleItalics = bol_ItalicBotInfo
                    greeterAW.Attributes.ConsoleColor = Drawing.Color.FromArgb(BotColorInfo)
                    greeterAW.Attributes.ConsoleMessage = lines((LinesInLog - 15))
                    greeterAW.ConsoleMessage(session)
                    greeterAW.Attributes.ConsoleBold = bol_BoldBotInfo
                    greeterAW.Attributes.ConsoleItalics = bol_ItalicBotInfo
                    greeterAW.Attributes.ConsoleColor = Drawing.Color.FromArgb(BotColorInfo)
                    greeterAW.Attributes.ConsoleMessage = lines((LinesInLog - 16))
                    greeterAW.ConsoleMessage(session)
                    greeterAW.Attributes.ConsoleBold = bol_BoldBotInfo
                    greeterAW.Attributes.ConsoleItalics = bol_ItalicBotInfo
                    greeterAW.Attributes.ConsoleColor = Drawing.Color.FromArgb(BotColorInfo)
                    greeterAW.Attributes.ConsoleMessage = lines((LinesInLog - 17))
                    greeterAW.ConsoleMessage(session)
                    greeterAW.Attributes.ConsoleBold = bol_BoldBotInfo
                    greeterAW.Attributes.ConsoleItalics = bol_ItalicBotInfo
                    greeterAW.Attributes.ConsoleColor = Drawing.Color.FromArgb(BotColorInfo)
                    greeterAW.Attributes.ConsoleMessage = lines((LinesInLog - 18))
                    greeterAW.ConsoleMessage(session)
                    greeterAW.Attributes.ConsoleBold = bol_BoldBotInfo
                    greeterAW.Attributes.ConsoleItalics = bol_ItalicBotInfo
                    greeterAW.Attributes.ConsoleColor = Drawing.Color.FromArgb(BotColorInfo)
                    greeterAW.Attributes.ConsoleMessage = lines((LinesInLog - 19))
                    greeterAW.ConsoleMessage(session)
                    greeterAW.Attributes.ConsoleBold = bol_BoldBotInfo
                    greeterAW.Attributes.ConsoleItalics = bol_ItalicBotInfo
                    greeterAW.Attributes.ConsoleColor = Drawing.Color.FromArgb(BotColorInfo)
                    ' Twentieth line from the end, the oldest one sent.
                    greeterAW.Attributes.ConsoleMessage = lines((LinesInLog - 20))
                    greeterAW.ConsoleMessage(session)
                Catch ex As Exception

                End Try

            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Works like AdminErrorLog but reads Eject_Log.txt, sends no header and sends only the last 10
    ''' lines, newest first. A log shorter than 10 lines stops after its first line when the
    ''' negative index throws into the inner Catch, and a missing file sends nothing.
    ''' </summary>
    Private Sub AdminEject(ByVal session As Integer)
        Try
            If File.Exists(Application.StartupPath & "\Eject_Log.txt") Then
                Dim lines As String() = File.ReadAllLines(Application.StartupPath & "\Eject_Log.txt", System.Text.Encoding.Default)
                Dim LinesInLog As Integer = lines.Count
                Try

                    greeterAW.Attributes.ConsoleBold = bol_BoldBotInfo
                    greeterAW.Attributes.ConsoleItalics = bol_ItalicBotInfo
                    greeterAW.Attributes.ConsoleColor = Drawing.Color.FromArgb(BotColorInfo)
                    greeterAW.Attributes.ConsoleMessage = lines((LinesInLog - 1))
                    greeterAW.ConsoleMessage(session)
                    greeterAW.Attributes.ConsoleBold = bol_BoldBotInfo
                    greeterAW.Attributes.ConsoleItalics = bol_ItalicBotInfo
                    greeterAW.Attributes.ConsoleColor = Drawing.Color.FromArgb(BotColorInfo)
                    greeterAW.Attributes.ConsoleMessage = lines((LinesInLog - 2))
                    greeterAW.ConsoleMessage(session)
                    greeterAW.Attributes.ConsoleBold = bol_BoldBotInfo
                    greeterAW.Attributes.ConsoleItalics = bol_ItalicBotInfo
                    greeterAW.Attributes.ConsoleColor = Drawing.Color.FromArgb(BotColorInfo)
                    greeterAW.Attributes.ConsoleMessage = lines((LinesInLog - 3))
                    greeterAW.ConsoleMessage(session)
                    greeterAW.Attributes.ConsoleBold = bol_BoldBotInfo
                    greeterAW.Attributes.ConsoleItalics = bol_ItalicBotInfo
                    greeterAW.Attributes.ConsoleColor = Drawing.Color.FromArgb(BotColorInfo)
                    greeterAW.Attributes.ConsoleMessage = lines((LinesInLog - 4))
                    greeterAW.ConsoleMessage(session)
                    greeterAW.Attributes.ConsoleBold = bol_BoldBotInfo
                    greeterAW.Attributes.ConsoleItalics = bol_ItalicBotInfo
                    greeterAW.Attributes.ConsoleColor = Drawing.Color.FromArgb(BotColorInfo)
                    greeterAW.Attributes.ConsoleMessage = lines((LinesInLog - 5))
                    greeterAW.ConsoleMessage(session)
                    greeterAW.Attributes.ConsoleBold = bol_BoldBotInfo
                    greeterAW.Attributes.ConsoleItalics = bol_ItalicBotInfo
                    greeterAW.Attributes.ConsoleColor = Drawing.Color.FromArgb(BotColorInfo)
                    greeterAW.Attributes.ConsoleMessage = lines((LinesInLog - 6))
                    greeterAW.ConsoleMessage(session)
                    greeterAW.Attributes.ConsoleBold = bol_BoldBotInfo
                    greeterAW.Attributes.ConsoleItalics = bol_ItalicBotInfo
                    greeterAW.Attributes.ConsoleColor = Drawing.Color.FromArgb(BotColorInfo)
                    greeterAW.Attributes.ConsoleMessage = lines((LinesInLog - 7))
                    greeterAW.ConsoleMessage(session)
                    greeterAW.Attributes.ConsoleBold = bol_BoldBotInfo
                    greeterAW.Attributes.ConsoleItalics = bol_ItalicBotInfo
                    greeterAW.Attributes.ConsoleColor = Drawing.Color.FromArgb(BotColorInfo)
                    greeterAW.Attributes.ConsoleMessage = lines((LinesInLog - 8))
                    greeterAW.ConsoleMessage(session)
                    greeterAW.Attributes.ConsoleBold = bol_BoldBotInfo
                    greeterAW.Attributes.ConsoleItalics = bol_ItalicBotInfo
                    greeterAW.Attributes.ConsoleColor = Drawing.Color.FromArgb(BotColorInfo)
                    greeterAW.Attributes.ConsoleMessage = lines((LinesInLog - 9))
                    greeterAW.ConsoleMessage(session)
                    greeterAW.Attributes.ConsoleBold = bol_BoldBotInfo
                    greeterAW.Attributes.ConsoleItalics = bol_ItalicBotInfo
                    greeterAW.Attributes.ConsoleColor = Drawing.Color.FromArgb(BotColorInfo)
                    ' Tenth line from the end, the oldest one sent.
                    greeterAW.Attributes.ConsoleMessage = lines((LinesInLog - 10))
                    greeterAW.ConsoleMessage(session)
                Catch ex As Exception

                End Try

            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Teleports the bot to the first jump point whose name matches PointName, ignoring case, then
    ''' tells the session where it now is. If no name matches, it sends a not-found message instead.
    ''' </summary>
    Private Sub JumpTeleport(ByVal PointName As String, ByVal session As Integer)
        Try
            ' Each entry is read by position: element 1 holds the point's name and element 2 its
            ' coordinate text. That text is split on spaces into north/south, west/east, altitude
            ' and yaw fields.
            For Each obj In arr_JumpPoints
                ' Both sides are lowered before comparing, so "Home" matches "home"; a Nothing
                ' PointName throws here once any entry exists and is logged by the outer Catch.
                If obj(1).ToString.ToLower = PointName.ToLower Then
                    Dim arr_JumpPointsValueSplit As New ArrayList
                    Dim Point As String = (obj(2))
                    ' The split array is added as a single element, so the loop below runs once,
                    ' with item being the array of fields. For "2.5n 10w 0.1a 90", item(0) is
                    ' "2.5n", item(1) "10w", item(2) "0.1a" and item(3) "90".
                    arr_JumpPointsValueSplit.Add(Point.Split(New Char() {" "c}))
                    Dim tele_Z As Integer
                    Dim tele_X As Integer
                    Dim tele_Y As Integer
                    Dim tele_Yaw As Integer
                    For Each item In arr_JumpPointsValueSplit
                        ' An empty second field, as two spaces in a row produce, counts as Nothing
                        ' here and ends the method with no teleport and no message. A value with
                        ' only one field throws here instead, and one with fewer than four fields
                        ' throws at item(2) or item(3); both reach the outer Catch and are logged.
                        If item(1) = Nothing Then Exit Sub
                        ' Z is north-south, with north positive and south negative, scaled by
                        ' 1000. Val reads only the leading number and stops at the first letter,
                        ' so "2.5N" and "2.5n" both give Z = 2500, and "3s" gives -3000. The
                        ' Double result is rounded when stored in the Integer, and a field with
                        ' neither letter leaves Z at 0.
                        If (item(0).Contains("N") Or item(0).Contains("n")) Then
                            tele_Z = Val(Replace(item(0), "n", "")) * 1000
                        ElseIf (item(0).Contains("S") Or item(0).Contains("s")) Then
                            tele_Z = Val(Replace(item(0), "s", "")) * -1 * 1000
                        End If
                        ' X uses west as positive and east as negative with the same scale, so
                        ' "10w" gives 10000 and "4.2e" gives -4200; without either letter, X stays
                        ' 0.
                        If (item(1).Contains("W") Or item(1).Contains("w")) Then
                            tele_X = Val(Replace(item(1), "w", "")) * 1000
                        ElseIf (item(1).Contains("E") Or item(1).Contains("e")) Then
                            tele_X = Val(Replace(item(1), "e", "")) * -1 * 1000
                        End If
                        ' Altitude uses the same factor of 1000 with no sign letter, so "0.1a"
                        ' gives 100; an empty third field leaves Y at 0.
                        If item(2) <> Nothing Then
                            tele_Y = Val(Replace(item(2), "a", "")) * 1000
                        End If
                        ' Yaw must be a plain number and is stored times ten, so "90" gives 900; a
                        ' non-numeric fourth field leaves yaw at 0.
                        If item(3) <> Nothing Then
                            If IsNumeric(item(3)) Then
                                tele_Yaw = (item(3) * 10)
                            End If
                        End If
                    Next
                    ' Values reach the teleport attributes only after every field has been parsed;
                    ' a parse exception skips the teleport entirely.
                    arr_JumpPointsValueSplit.Clear()
                    greeterAW.Attributes.TeleportZ = tele_Z
                    greeterAW.Attributes.TeleportX = tele_X
                    greeterAW.Attributes.TeleportY = tele_Y
                    greeterAW.Attributes.TeleportYaw = tele_Yaw
                    ' Teleport acts on the four attributes set just above for the given session.
                    ' On any result other than Success, a line is written through WriteLog and the
                    ' method returns, so the player gets no console reply about the failure.
                    Dim TeleportResults As AW.Result = greeterAW.Teleport(session)
                    If TeleportResults <> Result.Success Then
                        Select Case (TeleportResults)
                            Case Result.IERROR_UNV_NOT_INITIALIZED
                                WriteLog("Error_Log.txt", "JumpTeleport - SDK API has not been initialized")
                                Exit Sub
                            Case Result.IERROR_UNV_NO_INSTANCE
                                WriteLog("Error_Log.txt", "JumpTeleport - No instance")
                                Exit Sub
                            Case Result.IERROR_UNV_DISCONNECTED
                                WriteLog("Error_Log.txt", "JumpTeleport - Connection to the server is down")
                                Exit Sub
                            Case Result.FailureTooFrequent
                                WriteLog("Error_Log.txt", "JumpTeleport - Would exceed the maximum number of operations per second")
                                Exit Sub
                            ' Results without their own wording are logged by their enum name.
                            Case Else
                                WriteLog("Error_Log.txt", "JumpTeleport - " & TeleportResults.ToString)
                                Exit Sub
                        End Select
                    End If
                    ' Reached only after a successful teleport; the reply quotes the name as
                    ' stored in arr_JumpPoints, not as typed.
                    greeterAW.Attributes.ConsoleBold = bol_BoldBotInfo
                    greeterAW.Attributes.ConsoleItalics = bol_ItalicBotInfo
                    greeterAW.Attributes.ConsoleColor = Drawing.Color.FromArgb(BotColorInfo)
                    ' The bot-name prefix wins over the tab option when both flags are set; with
                    ' neither flag set, the bare text is sent.
                    If bol_botname = True Then
                        greeterAW.Attributes.ConsoleMessage = "[" + txtBotName.Text + "]:" + vbTab + "You are now at """ & obj(1) & """"
                    ElseIf bol_Tab = True Then
                        greeterAW.Attributes.ConsoleMessage = vbTab + "You are now at """ & obj(1) & """"
                    Else
                        greeterAW.Attributes.ConsoleMessage = "You are now at """ & obj(1) & """"
                    End If
                    greeterAW.ConsoleMessage(session)
                    ' Returning here means a later entry with the same name is never used, and the
                    ' not-found message below is skipped.
                    Exit Sub
                End If
            Next
            ' Reached only when no entry's name matched, including when arr_JumpPoints is empty;
            ' the reply quotes PointName as typed.
            greeterAW.Attributes.ConsoleBold = bol_BoldBotInfo
            greeterAW.Attributes.ConsoleItalics = bol_ItalicBotInfo
            greeterAW.Attributes.ConsoleColor = Drawing.Color.FromArgb(BotColorInfo)
            If bol_botname = True Then
                greeterAW.Attributes.ConsoleMessage = "[" + txtBotName.Text + "]:" + vbTab + "No Jump Point named """ + PointName + """ exists"
            ElseIf bol_Tab = True Then
                greeterAW.Attributes.ConsoleMessage = vbTab + "No Jump Point named """ + PointName + """ exists"
            Else
                greeterAW.Attributes.ConsoleMessage = "No Jump Point named """ + PointName + """ exists"
            End If
            greeterAW.ConsoleMessage(session)
        Catch ex As Exception
            ' Any exception, such as one from a short coordinate value, ends here as a log line
            ' prefixed with the method name, and no console reply is sent.
            WriteLog("Error_Log.txt", "JumpTeleport - " & ex.Message)
        End Try
    End Sub
#End Region

End Class
