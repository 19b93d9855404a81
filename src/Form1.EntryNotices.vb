' Handles the callback that delivers an avatar's network address. It finds the avatar's row in
' users_aw by session number, stores the dotted address and a GeoLocation result in that row, and
' works out a short rights label. It writes a log line when chkEnterExit is checked, then sends
' entry notices to the other users. How much each recipient is told depends on flags in that
' recipient's own row, on whether its priv number is in arr_eject, and on the form's announce
' settings. The entering avatar's name decides how much cit and priv detail is shown. Two small
' helpers switch the login inputs and the kill button into opposite states.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region " Variables "

#End Region 'Variables

#Region " AW Events "

    ''' <summary>
    ''' Runs once per address callback for the session now held in sender.Attributes. Everything
    ''' after the local declarations sits in one Try, so an exception anywhere below ends the
    ''' remaining notices and is only logged. The [error] argument is not read.
    ''' </summary>
    Public Sub AW_OnCallbackAddress(ByVal sender As AW.Instance, ByVal [error] As Integer)
        Dim SessionNum As String = sender.Attributes.AvatarSession
        ' GetBytes splits the numeric address into bytes in machine order, so on a little-endian
        ' machine bytes(0) is the low byte. For a 32-bit value of &H0100007F that gives 127, 0, 0,
        ' 1 and the text 127.0.0.1.
        Dim bytes As Byte() = BitConverter.GetBytes(sender.Attributes.AvatarAddress)
        ' Assigning a Byte to a String gives its decimal text, so each part is 0 to 255 with no
        ' padding.
        Dim byte1 As String = bytes(0)
        Dim byte2 As String = bytes(1)
        Dim byte3 As String = bytes(2)
        Dim byte4 As String = bytes(3)
        Dim IP As String = byte1 + "." + byte2 + "." + byte3 + "." + byte4
        ' An all-zero address means none was delivered. IP becomes Nothing, so no lookup is made
        ' and the row keeps whatever column 2 held before. In the messages, Nothing concatenates
        ' as an empty string.
        If IP = "0.0.0.0" Then
            IP = Nothing
        End If
        ' All of these stay Nothing unless a users_aw row matches the session below.
        Dim Name As String = Nothing
        Dim CitNum As String = Nothing
        Dim PrivNum As String = Nothing
        Dim PrivName As String = Nothing
        Dim Location As String = Nothing
        Dim GeoString As String = Nothing
        Try
            'set the local variables to the values in the table to the above variables
            For Each objects In users_aw
                ' Rows are matched on column 1, the session number as text. The first match wins
                ' and Exit For stops the search.
                If objects(1) = SessionNum Then
                    ' Columns 0, 3, 4 and 6 feed Name, CitNum, PrivNum and PrivName. Column 5 goes
                    ' through CalcCoords to give the Location text.
                    Name = objects(0)
                    CitNum = objects(3)
                    PrivNum = objects(4)
                    Location = CalcCoords(objects(5))
                    PrivName = objects(6)
                    ' VB treats Nothing as an empty string in this comparison, so the test passes
                    ' only for a real address. Only then is GeoLocation called, with the address
                    ' stored in column 2 and the lookup result in column 16 of the same row.
                    If IP <> Nothing Then
                        GeoString = GeoLocation(IP)
                        objects(2) = IP
                        objects(16) = GeoString
                    End If
                    Exit For
                End If
            Next
            'get the current time
            Dim time As DateTime = TimeVRT()
            'check privileges
            Dim bolED As Boolean = sender.HasWorldRight(PrivNum, AW.Attributes.WorldEminentDomainRight)
            Dim bolEject As Boolean = sender.HasWorldRight(PrivNum, AW.Attributes.WorldEjectRight)
            Dim bolPS As Boolean = sender.HasWorldRight(PrivNum, AW.Attributes.WorldPublicSpeakerRight)
            ' Priv number "1" replaces the whole label with AW God!, and the three rights checked
            ' above are then ignored.
            Dim bolGod As Boolean = False
            If PrivNum = "1" Then
                bolGod = True
            End If
            'get their priv
            Dim strPriv As String = Nothing
            ' found becomes true if any arr_eject entry equals PrivNum. The loop does not stop
            ' early, so duplicate entries change nothing.
            Dim found As Boolean = False
            For Each priv In arr_eject
                If priv = PrivNum Then
                    found = True
                End If
            Next
            ' Example label: ED and PS rights give "ED. PS", which becomes " (ED. PS)" below.
            ' The eject right and arr_eject membership each add "E", but never both.
            If bolGod = False Then
                If bolED = True Then
                    strPriv = strPriv + "ED"
                End If
                If bolEject = True Then
                    ' strPriv starts as Nothing, which compares equal to "", so the first part is
                    ' added bare and each later part gets the ". " separator.
                    If strPriv <> "" Then
                        strPriv = strPriv + ". E"
                    End If
                    If strPriv = "" Then
                        strPriv = strPriv + "E"
                    End If
                ElseIf found = True Then
                    If strPriv <> "" Then
                        strPriv = strPriv + ". E"
                    End If
                    If strPriv = "" Then
                        strPriv = strPriv + "E"
                    End If
                End If
                If bolPS = True Then
                    If strPriv <> "" Then
                        strPriv = strPriv + ". PS"
                    End If
                    If strPriv = "" Then
                        strPriv = strPriv + "PS"
                    End If
                End If
            ElseIf (bolGod = True) Then
                strPriv = "AW God!"
            End If
            ' Nothing here means no right matched. The label then adds nothing to the notices and
            ' leaves column 11 empty.
            If strPriv <> Nothing Then
                strPriv = " (" + strPriv + ")"
            End If

            ' These remain Nothing unless bol_GeoIP is on and a lookup string exists, and Nothing
            ' prints as empty text.
            Dim strCity As String = Nothing
            Dim strState As String = Nothing
            ' Without an address GeoString stays Nothing and the notices go out without a place.
            ' Otherwise it holds GeoLocation's fields, empty ones when the lookup failed.
            If bol_GeoIP = True And GeoString <> Nothing Then
                Dim strArr() As String
                ' GeoString is split on "|". Field 0 is the city and field 1 the state, each
                ' wrapped with asterisks, so "X|Y" gives " *X*" and " *Y*". A string with no "|"
                ' throws at strArr(1), and the Catch logs it.
                strArr = GeoString.Split("|")
                strCity = strArr(0)
                strCity = " *" + strCity + "*"
                strState = strArr(1)
                strState = " *" + strState + "*"
            End If
            ' A second pass stores the label in column 11 and the state in column 12 of the
            ' entering session's row. Either may be Nothing when there was no right or no lookup.
            For Each objects In users_aw
                If objects(1) = SessionNum Then
                    objects(11) = strPriv
                    objects(12) = strState
                    Exit For
                End If
            Next


            'write log
            If chkEnterExit.Checked = True Then
                ' The privs part is written only when PrivNum differs from CitNum. When the two
                ' are equal, the shorter line is written. CStr(time) uses the current culture's
                ' date format.
                If CitNum <> PrivNum Then
                    WriteLogRTF(Name + " did just enter (#" + CitNum + " privs:" + PrivNum + " (" + PrivName + ") IP: " + IP + strCity + ", Session#: " + SessionNum + ", Location: " + Location + ", Time: " + CStr(time) + " VRT)", 2, True)
                Else
                    WriteLogRTF(Name + " did just enter (#" + CitNum + " IP: " + IP + strCity + ", Session#: " + SessionNum + ", Location: " + Location + ", Time: " + CStr(time) + " VRT)", 2, True)
                End If
            End If

            ' Each other user's row decides what that user is told, and the entering session is
            ' skipped by the check on column 1. The branches below are tried in order and only the
            ' first whose test holds runs.
            For Each objects In users_aw
                If Not SessionNum = objects(1) Then
                    Dim found2 As Boolean = False
                    For Each who In arr_eject
                        If who = objects(4) Then
                            found2 = True
                        End If
                    Next
                    ' Column 8 alone, or an arr_eject priv with column 9 not set while
                    ' bol_AnnounceAll is off, selects the fullest notice, which includes the IP.
                    ' If this test holds but bol_AnnounceEject is off, the recipient gets nothing,
                    ' because the later branches are not reached.
                    If (objects(8) = True) Or (found2 = True And Not objects(9) = True And bol_AnnounceAll = False) Then
                        If bol_AnnounceEject = True Then
                            ' The recipient's session text goes through CInt when sending, so a
                            ' non-numeric value throws and ends the loop in the Catch.
                            Dim who3 As String = objects(1)
                            ' Names containing a double quote get no cit#, no priv# and no rights
                            ' label. Names with "[" get priv# but not cit#. All other names get
                            ' cit#, plus priv# when it differs from CitNum.
                            If Name.Contains(Chr(34)) Then
                                ' Style and text are first set on sender.Attributes, then
                                ' ConsoleMessage is called with the recipient's session. Each send
                                ' therefore uses the values set just before it.
                                sender.Attributes.ConsoleBold = bol_BoldBotEntry
                                sender.Attributes.ConsoleItalics = bol_ItalicBotEntry
                                sender.Attributes.ConsoleColor = Drawing.Color.FromArgb(BotColor)
                                ' bol_botname wins over bol_Tab. The prefix is the bot name in
                                ' brackets plus a tab, else a bare tab, else nothing.
                                If bol_botname = True Then
                                    sender.Attributes.ConsoleMessage = "[" + txtBotName.Text + "]:	" + Name + " did just enter (IP: " + IP + strCity + ", Session#: " + SessionNum + ", Location: " + Location + ", Time: " + CStr(time) + " VRT)"
                                ElseIf bol_Tab = True Then
                                    sender.Attributes.ConsoleMessage = Chr(9) + Name + " did just enter (IP: " + IP + strCity + ", Session#: " + SessionNum + ", Location: " + Location + ", Time: " + CStr(time) + " VRT)"
                                Else
                                    sender.Attributes.ConsoleMessage = Name + " did just enter (IP: " + IP + strCity + ", Session#: " + SessionNum + ", Location: " + Location + ", Time: " + CStr(time) + " VRT)"
                                End If
                                sender.ConsoleMessage(CInt(who3))
                            ElseIf Name.Contains("[") Then
                                sender.Attributes.ConsoleBold = bol_BoldBotEntry
                                sender.Attributes.ConsoleItalics = bol_ItalicBotEntry
                                sender.Attributes.ConsoleColor = Drawing.Color.FromArgb(BotColor)
                                If bol_botname = True Then
                                    sender.Attributes.ConsoleMessage = "[" + txtBotName.Text + "]:	" + Name + " did just enter (IP: " + IP + strCity + ", priv#: " + PrivNum + " (" + PrivName + "), Session#: " + SessionNum + ", Location: " + Location + ", Time: " + CStr(time) + " VRT)" + strPriv
                                ElseIf bol_Tab = True Then
                                    sender.Attributes.ConsoleMessage = Chr(9) + Name + " did just enter (IP: " + IP + strCity + ", priv#: " + PrivNum + " (" + PrivName + "), Session#: " + SessionNum + ", Location: " + Location + ", Time: " + CStr(time) + " VRT)" + strPriv
                                Else
                                    sender.Attributes.ConsoleMessage = Name + " did just enter (IP: " + IP + strCity + ", priv#: " + PrivNum + " (" + PrivName + "), Session#: " + SessionNum + ", Location: " + Location + ", Time: " + CStr(time) + " VRT)" + strPriv
                                End If
                                sender.ConsoleMessage(CInt(who3))
                            Else
                                ' This is the same cit and priv rule as the log line: priv# and
                                ' PrivName appear only when PrivNum differs from CitNum.
                                If CitNum <> PrivNum Then
                                    sender.Attributes.ConsoleBold = bol_BoldBotEntry
                                    sender.Attributes.ConsoleItalics = bol_ItalicBotEntry
                                    sender.Attributes.ConsoleColor = Drawing.Color.FromArgb(BotColor)
                                    If bol_botname = True Then
                                        sender.Attributes.ConsoleMessage = "[" + txtBotName.Text + "]:	" + Name + " did just enter (IP: " + IP + strCity + ", cit#: " + CitNum + ", priv#: " + PrivNum + " (" + PrivName + "), Session#: " + SessionNum + ", Location: " + Location + ", Time: " + CStr(time) + " VRT)" + strPriv
                                    ElseIf bol_Tab = True Then
                                        sender.Attributes.ConsoleMessage = Chr(9) + Name + " did just enter (IP: " + IP + strCity + ", cit#: " + CitNum + ", priv#: " + PrivNum + " (" + PrivName + "), Session#: " + SessionNum + ", Location: " + Location + ", Time: " + CStr(time) + " VRT)" + strPriv
                                    Else
                                        sender.Attributes.ConsoleMessage = Name + " did just enter (IP: " + IP + strCity + ", cit#: " + CitNum + ", priv#: " + PrivNum + " (" + PrivName + "), Session#: " + SessionNum + ", Location: " + Location + ", Time: " + CStr(time) + " VRT)" + strPriv
                                    End If
                                    sender.ConsoleMessage(CInt(who3))
                                Else
                                    sender.Attributes.ConsoleBold = bol_BoldBotEntry
                                    sender.Attributes.ConsoleItalics = bol_ItalicBotEntry
                                    sender.Attributes.ConsoleColor = Drawing.Color.FromArgb(BotColor)
                                    If bol_botname = True Then
                                        sender.Attributes.ConsoleMessage = "[" + txtBotName.Text + "]:	" + Name + " did just enter (IP: " + IP + strCity + ", cit#: " + CitNum + ", Session#: " + SessionNum + ", Location: " + Location + ", Time: " + CStr(time) + " VRT)" + strPriv
                                    ElseIf bol_Tab = True Then
                                        sender.Attributes.ConsoleMessage = Chr(9) + Name + " did just enter (IP: " + IP + strCity + ", cit#: " + CitNum + ", Session#: " + SessionNum + ", Location: " + Location + ", Time: " + CStr(time) + " VRT)" + strPriv
                                    Else
                                        sender.Attributes.ConsoleMessage = Name + " did just enter (IP: " + IP + strCity + ", cit#: " + CitNum + ", Session#: " + SessionNum + ", Location: " + Location + ", Time: " + CStr(time) + " VRT)" + strPriv
                                    End If
                                    sender.ConsoleMessage(CInt(who3))
                                End If
                            End If
                        End If
                    ElseIf objects(15) = True And Not objects(9) = True And bol_AnnouncePS = True And bol_AnnounceAll = False Then
                        ' This branch is reached when the first test failed, column 15 is set,
                        ' column 9 is not, bol_AnnouncePS is on and bol_AnnounceAll is off. The
                        ' text follows the first branch's layout but leaves out the IP.
                        If bol_AnnouncePS = True Then
                            Dim who2 As String = objects(1)
                            If Name.Contains(Chr(34)) Then
                                sender.Attributes.ConsoleBold = bol_BoldBotEntry
                                sender.Attributes.ConsoleItalics = bol_ItalicBotEntry
                                sender.Attributes.ConsoleColor = Drawing.Color.FromArgb(BotColor)
                                If bol_botname = True Then
                                    ' strCity follows the parenthesis directly, so without a
                                    ' lookup the text reads "(, Session#: ...".
                                    sender.Attributes.ConsoleMessage = "[" + txtBotName.Text + "]:	" + Name + " did just enter (" + strCity + ", Session#: " + SessionNum + ", Location: " + Location + ", Time: " + CStr(time) + " VRT)"
                                ElseIf bol_Tab = True Then
                                    sender.Attributes.ConsoleMessage = Chr(9) + Name + " did just enter (" + strCity + ", Session#: " + SessionNum + ", Location: " + Location + ", Time: " + CStr(time) + " VRT)"
                                Else
                                    sender.Attributes.ConsoleMessage = Name + " did just enter (" + strCity + ", Session#: " + SessionNum + ", Location: " + Location + ", Time: " + CStr(time) + " VRT)"
                                End If
                                sender.ConsoleMessage(CInt(who2))
                            ElseIf Name.Contains("[") Then
                                sender.Attributes.ConsoleBold = bol_BoldBotEntry
                                sender.Attributes.ConsoleItalics = bol_ItalicBotEntry
                                sender.Attributes.ConsoleColor = Drawing.Color.FromArgb(BotColor)
                                If bol_botname = True Then
                                    sender.Attributes.ConsoleMessage = "[" + txtBotName.Text + "]:	" + Name + " did just enter ( " + strCity + ", priv#: " + PrivNum + " (" + PrivName + "), Session#: " + SessionNum + ", Location: " + Location + ", Time: " + CStr(time) + " VRT)" + strPriv
                                ElseIf bol_Tab = True Then
                                    sender.Attributes.ConsoleMessage = Chr(9) + Name + " did just enter ( " + strCity + ", priv#: " + PrivNum + " (" + PrivName + "), Session#: " + SessionNum + ", Location: " + Location + ", Time: " + CStr(time) + " VRT)" + strPriv
                                Else
                                    sender.Attributes.ConsoleMessage = Name + " did just enter ( " + strCity + ", priv#: " + PrivNum + " (" + PrivName + "), Session#: " + SessionNum + ", Location: " + Location + ", Time: " + CStr(time) + " VRT)" + strPriv
                                End If
                                sender.ConsoleMessage(CInt(who2))
                            Else
                                ' As in the first branch, the rights label is appended only in the
                                ' "[" case and the plain-name case.
                                If CitNum <> PrivNum Then
                                    sender.Attributes.ConsoleBold = bol_BoldBotEntry
                                    sender.Attributes.ConsoleItalics = bol_ItalicBotEntry
                                    sender.Attributes.ConsoleColor = Drawing.Color.FromArgb(BotColor)
                                    If bol_botname = True Then
                                        sender.Attributes.ConsoleMessage = "[" + txtBotName.Text + "]:	" + Name + " did just enter ( " + strCity + ", cit#: " + CitNum + ", priv#: " + PrivNum + " (" + PrivName + "), Session#: " + SessionNum + ", Location: " + Location + ", Time: " + CStr(time) + " VRT)" + strPriv
                                    ElseIf bol_Tab = True Then
                                        sender.Attributes.ConsoleMessage = Chr(9) + Name + " did just enter ( " + strCity + ", cit#: " + CitNum + ", priv#: " + PrivNum + " (" + PrivName + "), Session#: " + SessionNum + ", Location: " + Location + ", Time: " + CStr(time) + " VRT)" + strPriv
                                    Else
                                        sender.Attributes.ConsoleMessage = Name + " did just enter ( " + strCity + ", cit#: " + CitNum + ", priv#: " + PrivNum + " (" + PrivName + "), Session#: " + SessionNum + ", Location: " + Location + ", Time: " + CStr(time) + " VRT)" + strPriv
                                    End If
                                    sender.ConsoleMessage(CInt(who2))
                                Else
                                    sender.Attributes.ConsoleBold = bol_BoldBotEntry
                                    sender.Attributes.ConsoleItalics = bol_ItalicBotEntry
                                    sender.Attributes.ConsoleColor = Drawing.Color.FromArgb(BotColor)
                                    If bol_botname = True Then
                                        sender.Attributes.ConsoleMessage = "[" + txtBotName.Text + "]:	" + Name + " did just enter ( " + strCity + ", cit#: " + CitNum + ", Session#: " + SessionNum + ", Location: " + Location + ", Time: " + CStr(time) + " VRT)" + strPriv
                                    ElseIf bol_Tab = True Then
                                        sender.Attributes.ConsoleMessage = Chr(9) + Name + " did just enter ( " + strCity + ", cit#: " + CitNum + ", Session#: " + SessionNum + ", Location: " + Location + ", Time: " + CStr(time) + " VRT)" + strPriv
                                    Else
                                        sender.Attributes.ConsoleMessage = Name + " did just enter ( " + strCity + ", cit#: " + CitNum + ", Session#: " + SessionNum + ", Location: " + Location + ", Time: " + CStr(time) + " VRT)" + strPriv
                                    End If
                                    sender.ConsoleMessage(CInt(who2))
                                End If
                            End If
                        End If
                    ElseIf objects(15) = True And chkAnnounceNewUsers.Checked And bol_AnnounceAll = False Then
                        ' This branch is reached when column 15 is set, chkAnnounceNewUsers is
                        ' checked and bol_AnnounceAll is off. Only names containing a double quote
                        ' produce a message here. For any other name this recipient gets nothing.
                        Dim who2 As String = objects(1)
                        If Name.Contains(Chr(34)) Then
                            sender.Attributes.ConsoleBold = bol_BoldBotEntry
                            sender.Attributes.ConsoleItalics = bol_ItalicBotEntry
                            sender.Attributes.ConsoleColor = Drawing.Color.FromArgb(BotColor)
                            If bol_botname = True Then
                                sender.Attributes.ConsoleMessage = "[" + txtBotName.Text + "]:	" + Name + " did just enter (" + strCity + ", Session#: " + SessionNum + ", Location: " + Location + ", Time: " + CStr(time) + " VRT)"
                            ElseIf bol_Tab = True Then
                                sender.Attributes.ConsoleMessage = Chr(9) + Name + " did just enter (" + strCity + ", Session#: " + SessionNum + ", Location: " + Location + ", Time: " + CStr(time) + " VRT)"
                            Else
                                sender.Attributes.ConsoleMessage = Name + " did just enter (" + strCity + ", Session#: " + SessionNum + ", Location: " + Location + ", Time: " + CStr(time) + " VRT)"
                            End If
                            sender.ConsoleMessage(CInt(who2))
                        End If
                    Else
                        ' This is the last branch. With bol_AnnounceAll on, each remaining
                        ' recipient gets only the name, strCity and the time. The three name cases
                        ' produce the same text apart from a space after the parenthesis.
                        If bol_AnnounceAll = True Then
                            Dim who2 As String = objects(1)
                            If Name.Contains(Chr(34)) Then
                                sender.Attributes.ConsoleBold = bol_BoldBotEntry
                                sender.Attributes.ConsoleItalics = bol_ItalicBotEntry
                                sender.Attributes.ConsoleColor = Drawing.Color.FromArgb(BotColor)
                                If bol_botname = True Then
                                    sender.Attributes.ConsoleMessage = "[" + txtBotName.Text + "]:	" + Name + " did just enter (" + strCity + ", Time: " + CStr(time) + " VRT)"
                                ElseIf bol_Tab = True Then
                                    sender.Attributes.ConsoleMessage = Chr(9) + Name + " did just enter (" + strCity + ", Time: " + CStr(time) + " VRT)"
                                Else
                                    sender.Attributes.ConsoleMessage = Name + " did just enter (" + strCity + ", Time: " + CStr(time) + " VRT)"
                                End If
                                sender.ConsoleMessage(CInt(who2))
                            ElseIf Name.Contains("[") Then
                                sender.Attributes.ConsoleBold = bol_BoldBotEntry
                                sender.Attributes.ConsoleItalics = bol_ItalicBotEntry
                                sender.Attributes.ConsoleColor = Drawing.Color.FromArgb(BotColor)
                                If bol_botname = True Then
                                    sender.Attributes.ConsoleMessage = "[" + txtBotName.Text + "]:	" + Name + " did just enter ( " + strCity + ", Time: " + CStr(time) + " VRT)"
                                ElseIf bol_Tab = True Then
                                    sender.Attributes.ConsoleMessage = Chr(9) + Name + " did just enter ( " + strCity + ", Time: " + CStr(time) + " VRT)"
                                Else
                                    sender.Attributes.ConsoleMessage = Name + " did just enter ( " + strCity + ", Time: " + CStr(time) + " VRT)"
                                End If
                                sender.ConsoleMessage(CInt(who2))
                            Else
                                sender.Attributes.ConsoleBold = bol_BoldBotEntry
                                sender.Attributes.ConsoleItalics = bol_ItalicBotEntry
                                sender.Attributes.ConsoleColor = Drawing.Color.FromArgb(BotColor)
                                If bol_botname = True Then
                                    sender.Attributes.ConsoleMessage = "[" + txtBotName.Text + "]:	" + Name + " did just enter ( " + strCity + ", Time: " + CStr(time) + " VRT)"
                                ElseIf bol_Tab = True Then
                                    sender.Attributes.ConsoleMessage = Chr(9) + Name + " did just enter ( " + strCity + ", Time: " + CStr(time) + " VRT)"
                                Else
                                    sender.Attributes.ConsoleMessage = Name + " did just enter ( " + strCity + ", Time: " + CStr(time) + " VRT)"
                                End If
                                sender.ConsoleMessage(CInt(who2))
                            End If
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
            ' The message is written to Error_Log.txt with the CallbackAddress prefix. Notices not
            ' sent before the exception are not retried.
            WriteLog("Error_Log.txt", "CallbackAddress - " + ex.Message)
        End Try

    End Sub

#End Region 'AW Events

#Region " Form Element Control "

    ''' <summary>
    ''' Locks the login fields, prefix box and login button, and enables btnKillBot.
    ''' </summary>
    Private Sub DisableControls()
        txtCitNum.Enabled = False
        txtPpw.Enabled = False
        txtBotName.Enabled = False
        btnLogIn.Enabled = False
        btnKillBot.Enabled = True
        txtPrefix.Enabled = False
    End Sub

    ''' <summary>
    ''' Reverses DisableControls exactly, so btnLogIn and btnKillBot always end in opposite enabled
    ''' states whichever of the two runs last.
    ''' </summary>
    Private Sub EnableControls()
        txtCitNum.Enabled = True
        txtPpw.Enabled = True
        txtBotName.Enabled = True
        btnLogIn.Enabled = True
        btnKillBot.Enabled = False
        txtPrefix.Enabled = True
    End Sub

#End Region 'Form Element Control

End Class
