' Reports jump-point and build-rights lists to an admin's console session through greeterAW,
' styling each message with the bot-info bold, italic and colour settings. Jump points come from
' arr_JumpPoints as (citizen, point) pairs and build rights from arr_BuildRights. Names are looked
' up in UsersArr only when chkNameDB is checked. Each report is built as one comma-separated
' string, its trailing ", " is trimmed, and it is then sent whole or cut at ", " boundaries into
' chunks of about 254 characters. The Worker*_DoWork handlers repeat the AdminJumpListAll and
' AdminBuildRights logic but read the target session from JumpSession or BuildSession, which must
' already hold it when the worker starts.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sends the jump points saved by one citizen number to one session, either as a single
    ''' not-found notice or as a list. Every exception is caught and dropped without logging, so a
    ''' failure partway sends nothing further.
    ''' </summary>
    Private Sub AdminJumpList(ByVal citizen As Integer, ByVal session As Integer)
        Try
            Dim jumpscrap As String = Nothing
            ' Element 0 of each entry is compared with the citizen number and element 1 is the
            ' point's name; every match appends "name, ".
            For Each jumppoint In arr_JumpPoints
                If jumppoint(0) = citizen Then
                    jumpscrap &= jumppoint(1) & ", "
                End If
            Next

            Dim msg As String = Nothing
            ' For a String, comparing with Nothing is also true for an empty string, so this
            ' branch is the no-match case. Its prefix follows the same rule as the list below: the
            ' bot name in brackets plus a tab when bol_botname is set, otherwise a bare tab when
            ' bol_Tab is set.
            If jumpscrap = Nothing Then
                msg = "No jump points found by that user!"
                ' The bold, italic and colour attributes are set before ConsoleMessage is called
                ' so that they apply to the message sent with it.
                greeterAW.Attributes.ConsoleBold = bol_BoldBotInfo
                greeterAW.Attributes.ConsoleItalics = bol_ItalicBotInfo
                greeterAW.Attributes.ConsoleColor = Color.FromArgb(CInt(BotColorInfo))
                If bol_botname = True Then
                    msg = "[" & txtBotName.Text & "]:" & vbTab & msg
                Else
                    If bol_Tab = True Then
                        msg = vbTab & msg
                    End If
                End If
                greeterAW.Attributes.ConsoleMessage = msg
                greeterAW.ConsoleMessage(session)
                Exit Sub
            End If

            ' The early exit above means at least one "name, " was appended, so the string has at
            ' least two characters and dropping its last two removes the final ", ".
            jumpscrap = jumpscrap.Substring(0, jumpscrap.Length - 2)

            greeterAW.Attributes.ConsoleBold = bol_BoldBotInfo
            greeterAW.Attributes.ConsoleItalics = bol_ItalicBotInfo
            greeterAW.Attributes.ConsoleColor = Color.FromArgb(CInt(BotColorInfo))
            If bol_botname = True Then
                msg = "[" & txtBotName.Text & "]:" & vbTab & "User " & citizen & " have these jump points: " & jumpscrap
            Else
                If bol_Tab = True Then
                    msg = vbTab & "User " & citizen & " have these jump points: " & jumpscrap
                Else
                    msg = "User " & citizen & " have these jump points: " & jumpscrap
                End If
            End If

            ' Messages of up to 254 characters go out in one call and longer ones are chunked
            ' below, where any prefix stays on the first chunk only.
            If msg.Length <= 254 Then
                greeterAW.Attributes.ConsoleMessage = msg
                greeterAW.ConsoleMessage(session)
            Else
                Dim limit As Integer = 254
                Dim index As Integer
                Dim line As String = msg
                Do While (line.Length > limit)
                    ' LastIndexOf with a start index searches backward from position 254. The
                    ' segment keeps the separator it found: a ", " at 240 gives a 242-character
                    ' chunk, and the remainder starts with what followed it.
                    index = line.LastIndexOf(", ", limit)
                    ' Without a ", " the chunk is cut at the limit.
                    If index = -1 Then index = limit - 2
                    If (index > -1) Then
                        Dim segment As String = line.Substring(0, index + 2)
                        ' Each pass removes at least two characters from line, so the loop always
                        ' ends.
                        line = line.Remove(0, index + 2)
                        greeterAW.Attributes.ConsoleMessage = segment
                        greeterAW.ConsoleMessage(session)
                    End If
                Loop

                ' The loop only stops once line is 254 characters or shorter, so this last piece
                ' fits in one message.
                greeterAW.Attributes.ConsoleMessage = line
                greeterAW.ConsoleMessage(session)
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Lists every saved jump point to the given session, grouped by citizen, after a header
    ''' message. JumpSession holds the session while this runs. Exceptions are written to
    ''' Error_Log.txt and skip the reset at the end.
    ''' </summary>
    Private Sub AdminJumpListAll(ByVal session As Integer)
        JumpSession = session
        Try
            Dim jumpscrap As String = Nothing
            Dim curruser As Integer = 0
            Dim names As String = Nothing
            greeterAW.Attributes.ConsoleBold = bol_BoldBotInfo
            greeterAW.Attributes.ConsoleItalics = bol_ItalicBotInfo
            greeterAW.Attributes.ConsoleColor = Color.FromArgb(CInt(BotColorInfo))
            greeterAW.Attributes.ConsoleMessage = "All jump points created in the bot:"
            greeterAW.ConsoleMessage(JumpSession)
            ' Grouping depends on all entries for a citizen sitting next to each other. A citizen
            ' whose entries are split by another citizen's gets a second group with its own
            ' heading.
            For Each jumppoint In arr_JumpPoints
                ' curruser starts at 0, so the first entry goes to the Else branch and opens a
                ' group without flushing anything. For example, (5,a),(5,b),(7,c) builds "(name =
                ' 5) : a, b, ", flushes it when 7 arrives, and leaves "(name = 7) : c, " for the
                ' send after the loop.
                If jumppoint(0) = curruser Then
                    jumpscrap &= jumppoint(1) & ", "
                    ' Pumps the form's message queue so the UI keeps responding while a long list
                    ' is built.
                    System.Windows.Forms.Application.DoEvents()
                Else
                    ' A change of citizen sends the finished group for the previous citizen as its
                    ' own message or messages before the new group starts.
                    If curruser <> 0 Then
                        curruser = CInt(jumppoint(0))
                        jumpscrap = jumpscrap.Substring(0, jumpscrap.Length - 2)

                        Dim msg2 As String = Nothing
                        greeterAW.Attributes.ConsoleBold = bol_BoldBotInfo
                        greeterAW.Attributes.ConsoleItalics = bol_ItalicBotInfo
                        greeterAW.Attributes.ConsoleColor = Color.FromArgb(CInt(BotColorInfo))
                        msg2 = jumpscrap

                        If msg2.Length <= 254 Then
                            greeterAW.Attributes.ConsoleMessage = msg2
                            greeterAW.ConsoleMessage(JumpSession)
                        Else
                            Dim limit As Integer = 254
                            Dim index As Integer
                            Dim line As String = msg2
                            Do While (line.Length > limit)
                                index = line.LastIndexOf(", ", limit)
                                ' Without a ", " the chunk is cut at the limit.
                                If index = -1 Then index = limit - 2
                                If (index > -1) Then
                                    Dim segment As String = line.Substring(0, index + 2)
                                    line = line.Remove(0, index + 2)
                                    greeterAW.Attributes.ConsoleMessage = segment
                                    greeterAW.ConsoleMessage(JumpSession)
                                End If
                            Loop

                            greeterAW.Attributes.ConsoleMessage = line
                            greeterAW.ConsoleMessage(JumpSession)
                        End If

                        ' Clearing the buffer lets the &= below start the new group from empty.
                        jumpscrap = Nothing
                    End If

                    ' An error during the lookup is swallowed so the listing continues. names then
                    ' keeps whatever value it held before.
                    Try
                        ' Without chkNameDB, names stays Nothing and concatenates as an empty
                        ' string, giving "( = 5) : a".
                        If chkNameDB.Checked Then
                            For Each person In UsersArr
                                ' The first UsersArr row whose element 0 matches sets the name
                                ' from element 1 and ends the scan. Each non-matching row before
                                ' it sets "Unknown Name", which is what remains if no row matches.
                                If person(0) = jumppoint(0) Then
                                    names = CStr(person(1))
                                    Exit For
                                Else
                                    names = "Unknown Name"
                                End If
                            Next
                            If names = Nothing Then
                                names = "Unknown Name"
                            End If
                        End If
                    Catch ex As Exception
                    End Try

                    ' Opens the new group with the name and citizen number, followed by the first
                    ' point name.
                    jumpscrap &= "(" & names & " = " & jumppoint(0) & ") : " & jumppoint(1) & ", "
                    curruser = CInt(jumppoint(0))
                    System.Windows.Forms.Application.DoEvents()
                End If
            Next

            ' A non-empty array leaves the last group in the buffer, so its trailing ", " can be
            ' trimmed. An empty array never entered the loop and sends the fallback notice
            ' instead.
            If arr_JumpPoints.Count <> 0 Then
                jumpscrap = jumpscrap.Substring(0, jumpscrap.Length - 2)
            Else
                jumpscrap = "No jump points saved! (Or unable to load the file) "
            End If

            Dim msg As String = Nothing
            greeterAW.Attributes.ConsoleBold = bol_BoldBotInfo
            greeterAW.Attributes.ConsoleItalics = bol_ItalicBotInfo
            greeterAW.Attributes.ConsoleColor = Color.FromArgb(CInt(BotColorInfo))
            msg = jumpscrap

            ' The last group, or the fallback notice, goes through the same 254-character
            ' chunking.
            If msg.Length <= 254 Then
                greeterAW.Attributes.ConsoleMessage = msg
                greeterAW.ConsoleMessage(JumpSession)
            Else
                Dim limit As Integer = 254
                Dim index As Integer
                Dim line As String = msg
                Do While (line.Length > limit)
                    index = line.LastIndexOf(", ", limit)
                    ' Without a ", " the chunk is cut at the limit.
                    If index = -1 Then index = limit - 2
                    If (index > -1) Then
                        Dim segment As String = line.Substring(0, index + 2)
                        line = line.Remove(0, index + 2)
                        greeterAW.Attributes.ConsoleMessage = segment
                        greeterAW.ConsoleMessage(JumpSession)
                    End If
                Loop

                greeterAW.Attributes.ConsoleMessage = line
                greeterAW.ConsoleMessage(JumpSession)
            End If

            ' Cleared only on success; the Catch path leaves JumpSession holding this session.
            JumpSession = 0
        Catch ex As Exception
            WriteLog("Error_Log.txt", "AdminJumpListAll - " & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Handles WorkerJumps.DoWork and produces the same grouped listing as AdminJumpListAll,
    ''' without the header message or DoEvents calls. It never assigns JumpSession, so the target
    ''' session must be set before the worker starts.
    ''' </summary>
    Private Sub WorkerJumps_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles WorkerJumps.DoWork
        Try
            Dim jumpscrap As String = Nothing
            Dim curruser As Integer = 0
            Dim names As String = Nothing
            For Each jumppoint In arr_JumpPoints
                If jumppoint(0) = curruser Then
                    jumpscrap &= jumppoint(1) & ", "
                Else
                    ' The first entry opens a group without a flush; later changes of citizen send
                    ' the previous group before the name lookup below.
                    If curruser <> 0 Then
                        curruser = CInt(jumppoint(0))
                        jumpscrap = jumpscrap.Substring(0, jumpscrap.Length - 2)

                        Dim msg2 As String = Nothing
                        greeterAW.Attributes.ConsoleBold = bol_BoldBotInfo
                        greeterAW.Attributes.ConsoleItalics = bol_ItalicBotInfo
                        greeterAW.Attributes.ConsoleColor = Color.FromArgb(CInt(BotColorInfo))
                        msg2 = jumpscrap

                        If msg2.Length <= 254 Then
                            greeterAW.Attributes.ConsoleMessage = msg2
                            greeterAW.ConsoleMessage(JumpSession)
                        Else
                            Dim limit As Integer = 254
                            Dim index As Integer
                            Dim line As String = msg2
                            Do While (line.Length > limit)
                                index = line.LastIndexOf(", ", limit)
                                ' Without a ", " the chunk is cut at the limit.
                                If index = -1 Then index = limit - 2
                                If (index > -1) Then
                                    Dim segment As String = line.Substring(0, index + 2)
                                    line = line.Remove(0, index + 2)
                                    greeterAW.Attributes.ConsoleMessage = segment
                                    greeterAW.ConsoleMessage(JumpSession)
                                End If
                            Loop

                            greeterAW.Attributes.ConsoleMessage = line
                            greeterAW.ConsoleMessage(JumpSession)
                        End If

                        jumpscrap = Nothing
                    End If

                    Try
                        If chkNameDB.Checked Then
                            For Each person In UsersArr
                                If person(0) = jumppoint(0) Then
                                    names = CStr(person(1))
                                    Exit For
                                Else
                                    names = "Unknown Name"
                                End If
                            Next
                            If names = Nothing Then
                                names = "Unknown Name"
                            End If
                        End If
                    Catch ex As Exception
                    End Try

                    jumpscrap &= "(" & names & " = " & jumppoint(0) & ") : " & jumppoint(1) & ", "
                    curruser = CInt(jumppoint(0))
                End If
            Next

            ' As in AdminJumpListAll, an empty array produces the fallback notice instead of a
            ' trim.
            If arr_JumpPoints.Count <> 0 Then
                jumpscrap = jumpscrap.Substring(0, jumpscrap.Length - 2)
            Else
                jumpscrap = "No jump points saved! (Or unable to load the file) "
            End If

            Dim msg As String = Nothing
            greeterAW.Attributes.ConsoleBold = bol_BoldBotInfo
            greeterAW.Attributes.ConsoleItalics = bol_ItalicBotInfo
            greeterAW.Attributes.ConsoleColor = Color.FromArgb(CInt(BotColorInfo))
            msg = jumpscrap

            If msg.Length <= 254 Then
                greeterAW.Attributes.ConsoleMessage = msg
                greeterAW.ConsoleMessage(JumpSession)
            Else
                Dim limit As Integer = 254
                Dim index As Integer
                Dim line As String = msg
                Do While (line.Length > limit)
                    index = line.LastIndexOf(", ", limit)
                    ' Without a ", " the chunk is cut at the limit.
                    If index = -1 Then index = limit - 2
                    If (index > -1) Then
                        Dim segment As String = line.Substring(0, index + 2)
                        line = line.Remove(0, index + 2)
                        greeterAW.Attributes.ConsoleMessage = segment
                        greeterAW.ConsoleMessage(JumpSession)
                    End If
                Loop

                greeterAW.Attributes.ConsoleMessage = line
                greeterAW.ConsoleMessage(JumpSession)
            End If

            ' Reset so the field no longer names a session once the listing is sent.
            JumpSession = 0
        Catch ex As Exception
            ' This handler logs under the AdminJumpListAll label, so its entries in Error_Log.txt
            ' carry that name.
            WriteLog("Error_Log.txt", "AdminJumpListAll - " & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Lists the citizen numbers holding build rights to the given session. Names come from
    ''' UsersArr when chkNameDB is checked; otherwise a hint line explains how to turn names on.
    ''' BuildSession holds the session until the end.
    ''' </summary>
    Private Sub AdminBuildRights(ByVal session As Integer)
        BuildSession = session
        Try
            Dim msg As String
            Dim found As Boolean
            If chkNameDB.Checked Then
                msg = "Users with Build rights: "
            Else
                ' The doubled quotes put literal quote marks around the option name, and vbNewLine
                ' places the hint on its own line inside the first message.
                msg = "(Turn on the ""Use a Citnum/Name database"" option to get the names of those added)" & vbNewLine & "Users with Build rights: "
            End If
            For Each cit In arr_BuildRights
                If chkNameDB.Checked Then
                    found = False
                    For Each userEntry In UsersArr
                        ' A citizen number missing from UsersArr is reported as "#n does not
                        ' exist" instead of being dropped.
                        If userEntry(0) = cit Then
                            msg = msg + userEntry(1) & " (#" & cit & "), "
                            found = True
                            Exit For
                        End If
                    Next
                    If Not found Then
                        msg &= "#" & cit & " does not exist, "
                    End If
                Else
                    msg &= "#" & cit & ", "
                End If
                ' Keeps the form responsive while a long rights list is built.
                System.Windows.Forms.Application.DoEvents()
            Next
            ' Citizen 1 is appended as AWI when chkAwiAdmin is checked, whether or not it is in
            ' arr_BuildRights.
            If chkAwiAdmin.Checked Then
                msg &= "AWI (#1), "
            End If
            ' Removes the last two characters. With entries present these are the trailing ", ";
            ' with no entries and no AWI they are the ": " of the header, leaving "Users with
            ' Build rights".
            msg = msg.Substring(0, msg.Length - 2)
            greeterAW.Attributes.ConsoleBold = bol_BoldBotInfo
            greeterAW.Attributes.ConsoleItalics = bol_ItalicBotInfo
            greeterAW.Attributes.ConsoleColor = Color.FromArgb(CInt(BotColorInfo))
            If msg.Length <= 254 Then
                greeterAW.Attributes.ConsoleMessage = msg
                greeterAW.ConsoleMessage(BuildSession)
            Else
                Dim limit As Integer = 254
                Dim index As Integer
                Dim line As String = msg
                Do While (line.Length > limit)
                    ' Same backward search for ", " at or before the 254-character limit as in the
                    ' jump listings.
                    index = line.LastIndexOf(", ", limit)
                    ' Without a ", " the chunk is cut at the limit.
                    If index = -1 Then index = limit - 2
                    If (index > -1) Then
                        Dim segment As String = line.Substring(0, index + 2)
                        line = line.Remove(0, index + 2)
                        greeterAW.Attributes.ConsoleMessage = segment
                        greeterAW.ConsoleMessage(BuildSession)
                    End If
                Loop

                greeterAW.Attributes.ConsoleMessage = line
                greeterAW.ConsoleMessage(BuildSession)
            End If
            ' Cleared only on success; an exception leaves BuildSession set.
            BuildSession = 0
        Catch ex As Exception
            WriteLog("Error_Log.txt", "AdminBuildRights - " & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Handles WorkerBuilds.DoWork and produces the same message as AdminBuildRights. It reads
    ''' BuildSession without setting it, so the session must be stored before the worker starts.
    ''' Failures go to Upd_errorlog rather than WriteLog.
    ''' </summary>
    Private Sub WorkerBuilds_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles WorkerBuilds.DoWork
        Try
            Dim msg As String
            Dim found As Boolean
            If chkNameDB.Checked Then
                msg = "Users with Build rights: "
            Else
                msg = "(Turn on the ""Use a Citnum/Name database"" option to get the names of those added)" & vbNewLine & "Users with Build rights: "
            End If
            For Each cit In arr_BuildRights
                If chkNameDB.Checked Then
                    found = False
                    For Each userEntry In UsersArr
                        If userEntry(0) = cit Then
                            msg = msg + userEntry(1) & " (#" & cit & "), "
                            found = True
                            Exit For
                        End If
                    Next
                    If Not found Then
                        msg &= "#" & cit & " does not exist, "
                    End If
                Else
                    msg &= "#" & cit & ", "
                End If
                System.Windows.Forms.Application.DoEvents()
            Next
            If chkAwiAdmin.Checked Then
                msg &= "AWI (#1), "
            End If
            ' With no entries and AWI off, this trims the header's ": " instead of a trailing ",
            ' ".
            msg = msg.Substring(0, msg.Length - 2)
            greeterAW.Attributes.ConsoleBold = bol_BoldBotInfo
            greeterAW.Attributes.ConsoleItalics = bol_ItalicBotInfo
            greeterAW.Attributes.ConsoleColor = Color.FromArgb(CInt(BotColorInfo))
            If msg.Length <= 254 Then
                greeterAW.Attributes.ConsoleMessage = msg
                greeterAW.ConsoleMessage(BuildSession)
            Else
                Dim limit As Integer = 254
                Dim index As Integer
                Dim line As String = msg
                Do While (line.Length > limit)
                    index = line.LastIndexOf(", ", limit)
                    ' Without a ", " the chunk is cut at the limit.
                    If index = -1 Then index = limit - 2
                    If (index > -1) Then
                        Dim segment As String = line.Substring(0, index + 2)
                        line = line.Remove(0, index + 2)
                        greeterAW.Attributes.ConsoleMessage = segment
                        greeterAW.ConsoleMessage(BuildSession)
                    End If
                Loop

                greeterAW.Attributes.ConsoleMessage = line
                greeterAW.ConsoleMessage(BuildSession)
            End If
            ' Reset so the field no longer names a session once the list is sent.
            BuildSession = 0
        Catch ex As Exception
            Upd_errorlog("AdminBuildRights - " & ex.Message)
        End Try
    End Sub


End Class
