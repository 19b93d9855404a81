' Lets chat users create, delete, inspect, list and randomly visit named jump points, each stored
' as a string array of creator citizen number, name and coordinate text. All of these methods
' share the in-memory arr_JumpPoints list, and JumpCreate and JumpDelete also write each change to
' JumpPoints.ini in the application folder. Every reply goes through greeterAW: the console bold,
' italic and colour attributes are set first, then ConsoleMessage, then ConsoleMessage(session)
' sends it. The bot-name prefix wins over the tab prefix when both flags are set.
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports System.Timers
Imports System.Net.Sockets
Imports System.Security.Permissions
Imports System.Security.Cryptography
Imports System.Runtime
Imports System.Math

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Variables"

#End Region
#Region "Commands"

    ''' <summary>
    ''' Checks, in order, the name length, the "|" character, the caller's quota, that the name is
    ''' not already taken, and that the name has no unsupported characters, then saves the caller's
    ''' current position under that name. Each rejection sends a reply and stops. A name containing
    ''' "|" ends the method with no reply at all.
    ''' </summary>
    Private Sub JumpCreate(ByVal citizen As Integer, ByVal PointName As String, ByVal session As Integer)
        Try
            ' Count here is the number of characters, so a name of exactly 30 characters is
            ' accepted and 31 goes to the "too long" branch at the end.
            If PointName.Count <= 30 Then
                If PointName.Contains("|") = False Then
                    ' Counts how many points this citizen already owns. Item(0) holds the citizen
                    ' number as text, and VB converts it so it can be compared with the Integer.
                    Dim intCreatedNames As Integer = 0

                    For Each Item In arr_JumpPoints
                        If Item(0) = citizen Then
                            intCreatedNames += 1
                        End If
                    Next

                    ' If txtMaxJumps is not a whole number, CInt throws, and the exception is only
                    ' written to Error_Log.txt, so the user gets no reply. A limit of 0 rejects
                    ' every request.
                    If intCreatedNames >= CInt(txtMaxJumps.Text) Then
                        greeterAW.Attributes.ConsoleBold = bol_BoldBotInfo
                        greeterAW.Attributes.ConsoleItalics = bol_ItalicBotInfo
                        greeterAW.Attributes.ConsoleColor = Drawing.Color.FromArgb(BotColorInfo)

                        If bol_botname = True Then
                            greeterAW.Attributes.ConsoleMessage = "[" & txtBotName.Text & "]:" & vbTab & "I'm sorry but you already have the maximum allowed jump points created!"
                        ElseIf bol_Tab = True Then
                            greeterAW.Attributes.ConsoleMessage = vbTab & "I'm sorry but you already have the maximum allowed jump points created!"
                        Else
                            greeterAW.Attributes.ConsoleMessage = "I'm sorry but you already have the maximum allowed jump points created!"
                        End If

                        greeterAW.ConsoleMessage(session)
                        Exit Sub
                    End If

                    ' Names must be unique across all citizens, not just the caller, and the check
                    ' ignores case, so "Home" blocks "home" for everyone.
                    For Each point In arr_JumpPoints
                        If point(1).ToString.ToLower = PointName.ToLower Then '// Exists' '
                            greeterAW.Attributes.ConsoleBold = bol_BoldBotInfo
                            greeterAW.Attributes.ConsoleItalics = bol_ItalicBotInfo
                            greeterAW.Attributes.ConsoleColor = Drawing.Color.FromArgb(BotColorInfo)

                            If bol_botname = True Then
                                greeterAW.Attributes.ConsoleMessage = "[" & txtBotName.Text & "]:" & vbTab & "That name already exists! Please choose a unique name."
                            ElseIf bol_Tab = True Then
                                greeterAW.Attributes.ConsoleMessage = vbTab & "That name already exists! Please choose a unique name."
                            Else
                                greeterAW.Attributes.ConsoleMessage = "That name already exists! Please choose a unique name."
                            End If

                            greeterAW.ConsoleMessage(session)
                            Exit Sub
                        End If
                    Next

                    If IsUnicode(PointName) Then
                        greeterAW.Attributes.ConsoleBold = bol_BoldBotInfo
                        greeterAW.Attributes.ConsoleItalics = bol_ItalicBotInfo
                        greeterAW.Attributes.ConsoleColor = Drawing.Color.FromArgb(BotColorInfo)

                        If bol_botname = True Then
                            greeterAW.Attributes.ConsoleMessage = "[" & txtBotName.Text & "]:" & vbTab & "The name of the jump point contains unsupported character(s)! Please try again with a different name."
                        ElseIf bol_Tab = True Then
                            greeterAW.Attributes.ConsoleMessage = vbTab & "The name of the jump point contains unsupported character(s)! Please try again with a different name."
                        Else
                            greeterAW.Attributes.ConsoleMessage = "The name of the jump point contains unsupported character(s)! Please try again with a different name."
                        End If

                        greeterAW.ConsoleMessage(session)
                    Else '// Doesn't exist' '
                        ' The coordinates come from the online user whose entry has this citizen
                        ' number at index 3, converted by CalcCoords from index 5. If no such user
                        ' is online, nothing is stored and no reply is sent.
                        For Each user As Object In users_aw
                            If user(3) = citizen Then
                                Dim co As String = CalcCoords(user(5))
                                ' The list entry and the INI file use the same layout: the citizen
                                ' is the section, the point name is the key, and the coordinate
                                ' text is the value. This is how points are kept per owner on
                                ' disk.
                                arr_JumpPoints.Add({citizen.ToString, PointName, co})
                                Dim iniFile As INI = New INI(Application.StartupPath & "\JumpPoints.ini")
                                iniFile.WriteString(citizen, PointName, co)

                                greeterAW.Attributes.ConsoleBold = bol_BoldBotInfo
                                greeterAW.Attributes.ConsoleItalics = bol_ItalicBotInfo
                                greeterAW.Attributes.ConsoleColor = Drawing.Color.FromArgb(BotColorInfo)

                                If bol_botname = True Then
                                    greeterAW.Attributes.ConsoleMessage = "[" & txtBotName.Text & "]:" & vbTab & "A jump point named """ & PointName & """ has been created"
                                ElseIf bol_Tab = True Then
                                    greeterAW.Attributes.ConsoleMessage = vbTab & "A jump point named """ & PointName & """ has been created"
                                Else
                                    greeterAW.Attributes.ConsoleMessage = "A jump point named """ & PointName & """ has been created"
                                End If

                                greeterAW.ConsoleMessage(session)
                                Exit Sub
                            End If
                        Next
                    End If
                End If
            Else
                greeterAW.Attributes.ConsoleBold = bol_BoldBotInfo
                greeterAW.Attributes.ConsoleItalics = bol_ItalicBotInfo
                greeterAW.Attributes.ConsoleColor = Drawing.Color.FromArgb(BotColorInfo)

                If bol_botname = True Then
                    greeterAW.Attributes.ConsoleMessage = "[" & txtBotName.Text & "]:" & vbTab & "The name of the jump point are too long! Try again with a shorter name."
                ElseIf bol_Tab = True Then
                    greeterAW.Attributes.ConsoleMessage = vbTab & "The name of the jump point are too long! Try again with a shorter name."
                Else
                    greeterAW.Attributes.ConsoleMessage = "The name of the jump point are too long! Try again with a shorter name."
                End If

                greeterAW.ConsoleMessage(session)
            End If
        Catch ex As Exception
            ' Only this method logs its exceptions. The other commands in this file silently
            ' ignore theirs.
            WriteLog("Error_Log.txt", "JumpCreate - " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes a point only when both the owner and the name match (name compared without case), so
    ''' one user cannot delete another user's point of the same name. If nothing matches, the "not
    ''' created by you" reply is sent.
    ''' </summary>
    Private Sub JumpDelete(ByVal citizen As Integer, ByVal PointName As String, ByVal session As Integer)
        Try
            For Each Item In arr_JumpPoints
                If Item(0) = citizen And Item(1).ToString.ToLower = PointName.ToLower Then
                    ' Removing from the list while looping over it is only safe because the method
                    ' exits right after, before the loop moves to the next item.
                    arr_JumpPoints.Remove(Item)
                    Dim iniFile As INI = New INI(Application.StartupPath & "\JumpPoints.ini")
                    ' Writes Nothing as the value for this owner and name so the file matches the
                    ' list. The key uses the name as the user typed it, not the stored spelling.
                    iniFile.WriteString(citizen, PointName, Nothing)

                    greeterAW.Attributes.ConsoleBold = bol_BoldBotInfo
                    greeterAW.Attributes.ConsoleItalics = bol_ItalicBotInfo
                    greeterAW.Attributes.ConsoleColor = Drawing.Color.FromArgb(BotColorInfo)

                    If bol_botname = True Then
                        greeterAW.Attributes.ConsoleMessage = "[" & txtBotName.Text & "]:" & vbTab & "The jump point named """ & PointName & """ has been deleted!"
                    ElseIf bol_Tab = True Then
                        greeterAW.Attributes.ConsoleMessage = vbTab & "The jump point named """ & PointName & """ has been deleted!"
                    Else
                        greeterAW.Attributes.ConsoleMessage = "The jump point named """ & PointName & """ has been deleted!"
                    End If

                    greeterAW.ConsoleMessage(session)
                    Exit Sub
                End If
            Next

            greeterAW.Attributes.ConsoleBold = bol_BoldBotInfo
            greeterAW.Attributes.ConsoleItalics = bol_ItalicBotInfo
            greeterAW.Attributes.ConsoleColor = Drawing.Color.FromArgb(BotColorInfo)

            If bol_botname = True Then
                greeterAW.Attributes.ConsoleMessage = "[" & txtBotName.Text & "]:" & vbTab & "No jump point with that name is created by you!"
            ElseIf bol_Tab = True Then
                greeterAW.Attributes.ConsoleMessage = vbTab & "No jump point with that name is created by you!"
            Else
                greeterAW.Attributes.ConsoleMessage = "No jump point with that name is created by you!"
            End If

            greeterAW.ConsoleMessage(session)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Finds a point by name only, ignoring case and owner, and reports who created it and its
    ''' stored coordinate text. Only the first match is reported.
    ''' </summary>
    Private Sub JumpInfo(ByVal citizen As Integer, ByVal PointName As String, ByVal session As Integer)
        Try
            For Each Item In arr_JumpPoints
                If Item(1).ToString.ToLower = PointName.ToLower Then
                    Dim aw_result As AW.Result
                    Dim ci As String
                    ' Looks up the creator's name from the citizen number stored with the point.
                    aw_result = greeterAW.CitizenAttributesByNumber(Item(0))
                    If aw_result <> AW.Result.Success Then
                        If aw_result = AW.Result.InsufficientPrivilege Then
                            ' When the world refuses the lookup for lack of rights, the name comes
                            ' from the local UsersArr table, but only if chkNameDB is ticked. For
                            ' any other failure ci stays Nothing, and the message then shows an
                            ' empty creator name.
                            If chkNameDB.Checked = True Then
                                For Each User As Object In UsersArr
                                    If User(0) = Item(0) Then
                                        ci = User(1)
                                        Exit For
                                    End If
                                Next
                            End If
                        ElseIf aw_result = AW.Result.IERROR_NO_CITIZEN Then
                            ci = "*No Such Citizen*"
                        End If
                    Else
                        ci = greeterAW.Attributes.CitizenName
                    End If

                    Dim jumpName As String = Item(1)

                    greeterAW.Attributes.ConsoleBold = bol_BoldBotInfo
                    greeterAW.Attributes.ConsoleItalics = bol_ItalicBotInfo
                    greeterAW.Attributes.ConsoleColor = Drawing.Color.FromArgb(BotColorInfo)

                    If bol_botname = True Then
                        greeterAW.Attributes.ConsoleMessage = "[" & txtBotName.Text & "]:" & vbTab & "The jump point named """ & jumpName & """ was created by " & ci & ", and the coordinates are " & Item(2)
                    ElseIf bol_Tab = True Then
                        greeterAW.Attributes.ConsoleMessage = vbTab & "The jump point named """ & jumpName & """ was created by " & ci & ", and the coordinates are " & Item(2)
                    Else
                        greeterAW.Attributes.ConsoleMessage = "The jump point named """ & jumpName & """ was created by " & ci & ", and the coordinates are " & Item(2)
                    End If

                    greeterAW.ConsoleMessage(session)
                    Exit Sub
                End If
            Next

            greeterAW.Attributes.ConsoleBold = bol_BoldBotInfo
            greeterAW.Attributes.ConsoleItalics = bol_ItalicBotInfo
            greeterAW.Attributes.ConsoleColor = Drawing.Color.FromArgb(BotColorInfo)
            If bol_botname = True Then
                greeterAW.Attributes.ConsoleMessage = "[" & txtBotName.Text & "]:" & vbTab & "No jump point with that name is created!"
            ElseIf bol_Tab = True Then
                greeterAW.Attributes.ConsoleMessage = vbTab & "No jump point with that name is created!"
            Else
                greeterAW.Attributes.ConsoleMessage = "No jump point with that name is created!"
            End If

            greeterAW.ConsoleMessage(session)
        Catch

        End Try
    End Sub

    ''' <summary>
    ''' Picks one stored point at random, parses its coordinate text into teleport values, moves the
    ''' user in this session there, and then tells them the point's name and coordinates.
    ''' </summary>
    Private Sub JumpRandom(ByVal session As Integer)
        Try
            Dim CountCollection As Integer = arr_JumpPoints.Count
            If CountCollection = 0 Then
                BotReply(session, "No jump points are created!")
                Exit Sub
            End If
            ' Next on the upper bound does not include it, so with 5 points rand is 0 to 4, which
            ' is always a valid index.
            Dim rand As Integer = GetRandom(0, CountCollection)
            Dim getPoint As String() = DirectCast(arr_JumpPoints(rand), String())
            Dim arr_coor As ArrayList = New ArrayList
            Dim coordinates As String = getPoint(2)
            ' arr_coor holds a single item, the array of space-separated parts, so the loop below
            ' runs once. Part 0 is the north/south value, part 1 is east/west, part 2 is the
            ' altitude with "a", and part 3 is the yaw.
            arr_coor.Add(coordinates.Split(" "c))

            Dim z As Integer
            Dim x As Integer
            Dim y As Integer
            Dim yaw As Integer

            For Each coor In arr_coor
                ' If there is no second part, the method ends with no teleport and no reply.
                If coor(1) = Nothing Then
                    Exit Sub
                End If

                ' North is positive z and south is negative, scaled by 1000. For example, "2.5N
                ' 3.1W 0.5a 90" gives z = 2500, x = 3100, y = 500, and yaw = 900. With "2.5S" the
                ' value is z = -2500. Val reads the leading number and ignores any text after it.
                If coor(0).Contains("N") = True Then
                    z = Val(Replace(coor(0), "N", "")) * 1000
                ElseIf coor(0).Contains("S") = True Then
                    z = Val(Replace(coor(0), "S", "")) * -1 * 1000
                End If

                ' West is positive x and east is negative, the same way as north and south. A part
                ' with neither letter leaves x at 0.
                If coor(1).Contains("W") = True Then
                    x = Val(Replace(coor(1), "W", "")) * 1000
                ElseIf coor(1).Contains("E") = True Then
                    x = Val(Replace(coor(1), "E", "")) * -1 * 1000
                End If

                If coor(2) <> Nothing Then
                    y = Val(Replace(coor(2), "a", "")) * 1000
                End If

                If coor(3) <> Nothing Then
                    ' Yaw is only used when the fourth part is a plain number, and it is
                    ' multiplied by 10. Otherwise yaw stays 0.
                    If IsNumeric(coor(3)) Then
                        yaw = coor(3) * 10
                    End If
                End If
            Next

            arr_coor.Clear()

            greeterAW.Attributes.TeleportZ = z
            greeterAW.Attributes.TeleportX = x
            greeterAW.Attributes.TeleportY = y
            greeterAW.Attributes.TeleportYaw = yaw

            Dim aw_result As AW.Result
            aw_result = greeterAW.Teleport(session)

            ' Only these four failure codes are logged and stop the method. Any other non-success
            ' result still sends the "You are visiting" reply.
            If aw_result <> AW.Result.Success Then
                If aw_result = AW.Result.IERROR_UNV_NOT_INITIALIZED Then
                    WriteLog("Error_Log.txt", "JumpRandom - SDK API has not been initialized")
                    Exit Sub
                ElseIf aw_result = AW.Result.IERROR_UNV_NO_INSTANCE Then
                    WriteLog("Error_Log.txt", "JumpRandom - No instance")
                    Exit Sub
                ElseIf aw_result = AW.Result.IERROR_UNV_DISCONNECTED Then
                    WriteLog("Error_Log.txt", "JumpRandom - Connection to the server is down")
                    Exit Sub
                ElseIf aw_result = AW.Result.FailureTooFrequent Then
                    WriteLog("Error_Log.txt", "JumpRandom - Would exceed the maximum number of operations per second")
                    Exit Sub
                End If
            End If

            greeterAW.Attributes.ConsoleBold = bol_BoldBotInfo
            greeterAW.Attributes.ConsoleItalics = bol_ItalicBotInfo
            greeterAW.Attributes.ConsoleColor = Drawing.Color.FromArgb(BotColorInfo)
            If bol_botname = True Then
                greeterAW.Attributes.ConsoleMessage = "[" & txtBotName.Text & "]:" & vbTab & "You are visiting """ & getPoint(1) & """ at coordinates " & getPoint(2)
            ElseIf bol_Tab = True Then
                greeterAW.Attributes.ConsoleMessage = vbTab & "You are visiting """ & getPoint(1) & """ at coordinates " & getPoint(2)
            Else
                greeterAW.Attributes.ConsoleMessage = "You are visiting """ & getPoint(1) & """ at coordinates " & getPoint(2)
            End If

            greeterAW.ConsoleMessage(session)
        Catch

        End Try
    End Sub

    ''' <summary>
    ''' Keeping the Random as Static means it is created once and reused on every call. This avoids
    ''' making a new generator each time. Min is included in the result and Max is not.
    ''' </summary>
    Public Function GetRandom(Min As Integer, Max As Integer) As Integer
        Static Generator As System.Random = New System.Random()
        Return Generator.Next(Min, Max)
    End Function

    ''' <summary>
    ''' Lists the names of the caller's own points in one reply. If the reply would be longer than
    ''' 254 characters, it is split into several console messages, broken after a ", " separator
    ''' where possible.
    ''' </summary>
    Private Sub JumpList(ByVal citizen As Integer, ByVal session As Integer)
        Try
            Dim jumps As String = Nothing
            For Each Item In arr_JumpPoints
                If Item(0) = citizen Then
                    ' Each name is followed by ", ". For points A and B this builds "A, B, ",
                    ' which is trimmed below.
                    jumps = jumps & Item(1) & ", "
                End If
            Next

            ' This drops the trailing ", " left by the loop above. Without points the list reads
            ' "none".
            If jumps = Nothing Then
                jumps = "none"
            Else
                jumps = jumps.Substring(0, jumps.Length - 2)
            End If
            Dim jumpMessage As String = Nothing

            greeterAW.Attributes.ConsoleBold = bol_BoldBotInfo
            greeterAW.Attributes.ConsoleItalics = bol_ItalicBotInfo
            greeterAW.Attributes.ConsoleColor = Drawing.Color.FromArgb(BotColorInfo)

            If bol_botname = True Then
                jumpMessage = "[" & txtBotName.Text & "]:" & vbTab & "You have these jump points: " & jumps
            ElseIf bol_Tab = True Then
                jumpMessage = vbTab & "You have these jump points: " & jumps
            Else
                jumpMessage = "You have these jump points: " & jumps
            End If

            ' 254 characters is used as the limit for one console message. Replies at or under
            ' that length are sent as one piece.
            If jumpMessage.Length <= 254 Then
                greeterAW.Attributes.ConsoleMessage = jumpMessage
                greeterAW.ConsoleMessage(session)
            Else
                Dim MaxLength As Integer = 254
                Dim message As String = jumpMessage
                While message.Length > MaxLength
                    ' Searches backward from position 254 for the last ", ". For example, with a
                    ' 300-character message whose last separator in range starts at 240, the first
                    ' piece is 242 characters including the ", ", and the remaining 58 characters
                    ' are sent after the loop.
                    Dim SubStringLenght As Integer = message.LastIndexOf(", ", MaxLength)
                    ' Without a ", " the piece is cut at the cap.
                    If SubStringLenght = -1 Then SubStringLenght = MaxLength - 2

                    If SubStringLenght > -1 Then
                        Dim consoleMsg As String = message.Substring(0, SubStringLenght + 2)
                        ' Only the first piece carries the bot-name or tab prefix, because the
                        ' prefix is part of the text being cut.
                        message = message.Remove(0, SubStringLenght + 2)

                        greeterAW.Attributes.ConsoleMessage = consoleMsg
                        greeterAW.ConsoleMessage(session)
                    End If
                End While

                ' Sends whatever is left after the loop, which is always at most 254 characters.
                greeterAW.Attributes.ConsoleMessage = message
                greeterAW.ConsoleMessage(session)
            End If
        Catch ex As Exception

        End Try
    End Sub
#End Region
End Class
