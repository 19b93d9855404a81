' Keeps world objects up to date with a radio stream's status page, and turns off a sign feature
' when an object can't be changed. ChangeSigns loads the status page in a WebBrowser.
' ReadStatusPage saves the page text to BodyText.txt, picks out the current song and stream title,
' and skips all work when they match Curr_song.txt. Otherwise it formats the sign text and
' rewrites each music object through greeterAW and ChangeObject. ChangeDJ rereads BodyText.txt for
' the stream title, stores it in CurrentDJ and queries the DJ objects. AW_ChangeSigns and
' AW_ObjectResult look up which of the three ID boxes holds the object behind a result and untick
' that feature.
Imports System.IO
Imports System.Net
Imports System.Media
Imports Ionic.Zip
Imports Newtonsoft.Json
Imports AutoUpdate

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Result handler for object work. For codes 203 and 101 it finds which ID box holds the failed
    ''' object, logs it and unticks only that feature. Any other nonzero code unticks all three
    ''' features. A zero code checks the owner and then rewrites the object according to the box its
    ''' ID is in: a new picture action, the song text, or the DJ title.
    ''' </summary>
    Private Sub AW_ChangeSigns(ByVal sender As AW.Instance, ByVal [error] As Integer)

        If [error] <> 0 Then
            ' The ID comes from the sender's attributes, while the owner check and the rewrite
            ' further down read greeterAW's attributes.
            Dim objectid As Integer = sender.Attributes.ObjectId

            ' Boxes are checked in the order pictures, music, DJ, and Exit Sub stops at the first
            ' match. An ID listed in two boxes only disables the feature of the first box that
            ' holds it.
            If [error] = 203 Then
                Dim sMusic(), sDJ(), sPics() As String
                Try
                    ' A box is split on commas if it has any, otherwise on single spaces: "5, 7"
                    ' gives "5" and " 7", and "5 7" gives "5" and "7".
                    If txtSHOUTobjID.Text.Contains(",") Then
                        sMusic = txtSHOUTobjID.Text.Split(","c)
                    Else
                        sMusic = txtSHOUTobjID.Text.Split(" "c)
                    End If

                    If txtSHOUTdjid.Text.Contains(",") Then
                        sDJ = txtSHOUTdjid.Text.Split(","c)
                    Else
                        sDJ = txtSHOUTdjid.Text.Split(" "c)
                    End If

                    If txtPicID.Text.Contains(",") Then
                        sPics = txtPicID.Text.Split(","c)
                    Else
                        sPics = txtPicID.Text.Split(" "c)
                    End If


                Catch
                End Try

                For Each p As String In sPics
                    ' Val reads each entry as a number: an entry like " 12" left by splitting
                    ' "5, 12" still matches 12, and the empty entry of an empty ID box gives 0
                    ' where comparing the String itself would throw.
                    If Val(p) = objectid Then
                        WriteLog("Error_Log.txt", "Change Signs - Wrong owner of the Object ID: " & objectid & ". " & Chr(34) & "Flip Pictures" & Chr(34) & " has been disabled!")
                        chkPics.Checked = False
                        Exit Sub
                    End If
                Next

                For Each m As String In sMusic
                    If Val(m) = objectid Then
                        WriteLog("Error_Log.txt", "Change Signs - Wrong owner of the Object ID: " & objectid & ". " & Chr(34) & "Current Song" & Chr(34) & " has been disabled!")
                        chkSHOUTenable.Checked = False
                        Exit Sub
                    End If
                Next


                For Each t As String In sDJ
                    If Val(t) = objectid Then
                        WriteLog("Error_Log.txt", "Change Signs - Wrong owner of the Object ID: " & objectid & ". " & Chr(34) & "Stream Title" & Chr(34) & " has been disabled!")
                        chkSHOUTdj.Checked = False
                        Exit Sub
                    End If
                Next

            ElseIf [error] = 101 Then
                Dim sMusic(), sDJ(), sPics() As String
                Try
                    If txtSHOUTobjID.Text.Contains(",") Then
                        sMusic = txtSHOUTobjID.Text.Split(","c)
                    Else
                        sMusic = txtSHOUTobjID.Text.Split(" "c)
                    End If

                    If txtSHOUTdjid.Text.Contains(",") Then
                        sDJ = txtSHOUTdjid.Text.Split(","c)
                    Else
                        sDJ = txtSHOUTdjid.Text.Split(" "c)
                    End If

                    If txtPicID.Text.Contains(",") Then
                        sPics = txtPicID.Text.Split(","c)
                    Else
                        sPics = txtPicID.Text.Split(" "c)
                    End If


                Catch
                End Try

                For Each p As String In sPics
                    If Val(p) = objectid Then
                        WriteLog("Error_Log.txt", "Change Signs - Unable to find the object with ID: " & objectid & ". " & Chr(34) & "Flip Pictures" & Chr(34) & " has been disabled!")
                        chkPics.Checked = False
                        Exit Sub
                    End If
                Next

                For Each m As String In sMusic
                    If Val(m) = objectid Then
                        WriteLog("Error_Log.txt", "Change Signs - Unable to find the object with ID: " & objectid & ". " & Chr(34) & "Current Song" & Chr(34) & " has been disabled!")
                        chkSHOUTenable.Checked = False
                        Exit Sub
                    End If
                Next


                For Each t As String In sDJ
                    If Val(t) = objectid Then
                        WriteLog("Error_Log.txt", "Change Signs - Unable to find the object with ID: " & objectid & ". " & Chr(34) & "Stream Title" & Chr(34) & " has been disabled!")
                        chkSHOUTdj.Checked = False
                        Exit Sub
                    End If
                Next

            Else

                ' No ID box is consulted here, so one failing object stops pictures, song and DJ
                ' signs together.
                WriteLog("Error_Log.txt", "Change Signs - Error updating object with ID " & objectid & "! " & "Reason: " & [error].ToString & ". Changing signs has been disabled!")
                chkPics.Checked = False
                chkSHOUTenable.Checked = False
                chkSHOUTdj.Checked = False

            End If

        Else

            Dim objectid As Integer = sender.Attributes.ObjectId
            ' CInt needs the citizen box to hold a whole number. An object owned by another number
            ' is treated like code 203 and logged with the same wrong-owner text.
            If greeterAW.Attributes.ObjectOwner <> CInt(txtCitNum.Text) Then
                Dim sMusic(), sDJ(), sPics() As String
                Try
                    If txtSHOUTobjID.Text.Contains(",") Then
                        ' Trim removes outer spaces before splitting. Without it, "5 7 " split on
                        ' spaces would end in an empty entry, which Val reads as 0.
                        sMusic = Trim(txtSHOUTobjID.Text).Split(","c)
                    Else
                        sMusic = Trim(txtSHOUTobjID.Text).Split(" "c)
                    End If

                    If txtSHOUTdjid.Text.Contains(",") Then
                        sDJ = Trim(txtSHOUTdjid.Text).Split(","c)
                    Else
                        sDJ = Trim(txtSHOUTdjid.Text).Split(" "c)
                    End If

                    If txtPicID.Text.Contains(",") Then
                        sPics = Trim(txtPicID.Text).Split(","c)
                    Else
                        sPics = Trim(txtPicID.Text).Split(" "c)
                    End If


                Catch
                End Try

                For Each p As String In sPics
                    If Val(p) = objectid Then
                        WriteLog("Error_Log.txt", "Change Signs - Wrong owner of the Object ID: " & objectid & ". " & Chr(34) & "Flip Pictures" & Chr(34) & " has been disabled!")
                        chkPics.Checked = False
                        Exit Sub
                    End If
                Next

                For Each m As String In sMusic
                    If Val(m) = objectid Then
                        WriteLog("Error_Log.txt", "Change Signs - Wrong owner of the Object ID: " & objectid & ". " & Chr(34) & "Current Song" & Chr(34) & " has been disabled!")
                        chkSHOUTenable.Checked = False
                        Exit Sub
                    End If
                Next


                For Each t As String In sDJ
                    If Val(t) = objectid Then
                        WriteLog("Error_Log.txt", "Change Signs - Wrong owner of the Object ID: " & objectid & ". " & Chr(34) & "Stream Title" & Chr(34) & " has been disabled!")
                        chkSHOUTdj.Checked = False
                        Exit Sub
                    End If
                Next
            Else
                Dim sMusic(), sDJ(), sPics() As String
                Try
                    If txtSHOUTobjID.Text.Contains(",") Then
                        sMusic = Trim(txtSHOUTobjID.Text).Split(","c)
                    Else
                        sMusic = Trim(txtSHOUTobjID.Text).Split(" "c)
                    End If

                    If txtSHOUTdjid.Text.Contains(",") Then
                        sDJ = Trim(txtSHOUTdjid.Text).Split(","c)
                    Else
                        sDJ = Trim(txtSHOUTdjid.Text).Split(" "c)
                    End If

                    If txtPicID.Text.Contains(",") Then
                        sPics = Trim(txtPicID.Text).Split(","c)
                    Else
                        sPics = Trim(txtPicID.Text).Split(" "c)
                    End If


                Catch
                End Try

                ' These are the queried object's current values. Passing them back unchanged keeps
                ' its position, orientation and model, so only the action (pictures) or the
                ' description (song, DJ) differs in the change.
                Dim x As Integer = greeterAW.Attributes.ObjectX
                Dim z As Integer = greeterAW.Attributes.ObjectZ
                Dim y As Integer = greeterAW.Attributes.ObjectY
                Dim yaw As Integer = greeterAW.Attributes.ObjectYaw
                Dim tilt As Integer = greeterAW.Attributes.ObjectTilt
                Dim roll As Integer = greeterAW.Attributes.ObjectRoll
                Dim model As String = greeterAW.Attributes.ObjectModel
                Dim action As String = greeterAW.Attributes.ObjectAction
                Dim stext As String = greeterAW.Attributes.ObjectDescription

                Try

                    For Each p As String In sPics
                        If Val(p) = objectid Then
                            Dim sAct As String = action
                            ' Everything from "picture" on is dropped, including any commands
                            ' after it. For example, "create color red, picture a.jpg" becomes
                            ' "create color red, " and then gets "picture " and url_pics appended.
                            If sAct.Contains("picture") Then
                                sAct = sAct.Substring(0, sAct.IndexOf("picture"))
                            End If
                            Dim ac As String
                            ' In VB, comparing a String to Nothing with = is also True for "". An
                            ' action that is empty, or that starts with "picture", is therefore
                            ' rebuilt as "create picture " plus url_pics.
                            If sAct = Nothing Then
                                ac = "create picture " & url_pics
                            Else
                                ac = sAct & "picture " & url_pics
                            End If
                            ChangeObject(objectid, x, z, y, yaw, tilt, roll, model, ac, stext)
                            Exit Sub
                        End If
                    Next

                    For Each m As String In sMusic
                        If Val(m) = objectid Then
                            ' Music signs get the signtext field built in ReadStatusPage; DJ signs
                            ' get CurrentDJ.
                            ChangeObject(objectid, x, z, y, yaw, tilt, roll, model, action, signtext)
                            Exit Sub
                        End If
                    Next

                    For Each t As String In sDJ
                        If Val(t) = objectid Then
                            ChangeObject(objectid, x, z, y, yaw, tilt, roll, model, action, CurrentDJ)
                            Exit Sub
                        End If
                    Next

                Catch ex As Exception
                End Try
            End If
        End If

    End Sub
    ''' <summary>
    ''' Handles only codes 203 and 101, using the same box lookup as AW_ChangeSigns. A zero code and
    ''' every other code leave all features as they are.
    ''' </summary>
    Private Sub AW_ObjectResult(ByVal sender As AW.Instance, ByVal [error] As Integer)
        If [error] <> 0 Then
            Dim objectid As Integer = sender.Attributes.ObjectId

            If [error] = 203 Then
                Dim sMusic(), sDJ(), sPics() As String
                Try
                    If txtSHOUTobjID.Text.Contains(",") Then
                        sMusic = txtSHOUTobjID.Text.Split(","c)
                    Else
                        sMusic = txtSHOUTobjID.Text.Split(" "c)
                    End If

                    If txtSHOUTdjid.Text.Contains(",") Then
                        sDJ = txtSHOUTdjid.Text.Split(","c)
                    Else
                        sDJ = txtSHOUTdjid.Text.Split(" "c)
                    End If

                    If txtPicID.Text.Contains(",") Then
                        sPics = txtPicID.Text.Split(","c)
                    Else
                        sPics = txtPicID.Text.Split(" "c)
                    End If


                Catch
                End Try

                For Each p As String In sPics
                    If Val(p) = objectid Then
                        WriteLog("Error_Log.txt", "Change Signs - Wrong owner of the Object ID: " & objectid & ". " & Chr(34) & "Flip Pictures" & Chr(34) & " has been disabled!")
                        chkPics.Checked = False
                        Exit Sub
                    End If
                Next

                For Each m As String In sMusic
                    If Val(m) = objectid Then
                        WriteLog("Error_Log.txt", "Change Signs - Wrong owner of the Object ID: " & objectid & ". " & Chr(34) & "Current Song" & Chr(34) & " has been disabled!")
                        chkSHOUTenable.Checked = False
                        Exit Sub
                    End If
                Next


                For Each t As String In sDJ
                    If Val(t) = objectid Then
                        WriteLog("Error_Log.txt", "Change Signs - Wrong owner of the Object ID: " & objectid & ". " & Chr(34) & "Stream Title" & Chr(34) & " has been disabled!")
                        chkSHOUTdj.Checked = False
                        Exit Sub
                    End If
                Next

            ElseIf [error] = 101 Then
                Dim sMusic(), sDJ(), sPics() As String
                Try
                    If txtSHOUTobjID.Text.Contains(",") Then
                        sMusic = txtSHOUTobjID.Text.Split(","c)
                    Else
                        sMusic = txtSHOUTobjID.Text.Split(" "c)
                    End If

                    If txtSHOUTdjid.Text.Contains(",") Then
                        sDJ = txtSHOUTdjid.Text.Split(","c)
                    Else
                        sDJ = txtSHOUTdjid.Text.Split(" "c)
                    End If

                    If txtPicID.Text.Contains(",") Then
                        sPics = txtPicID.Text.Split(","c)
                    Else
                        sPics = txtPicID.Text.Split(" "c)
                    End If

                Catch
                End Try

                For Each p As String In sPics
                    If Val(p) = objectid Then
                        WriteLog("Error_Log.txt", "Change Signs - Unable to find the object with ID: " & objectid & ". " & Chr(34) & "Flip Pictures" & Chr(34) & " has been disabled!")
                        chkPics.Checked = False
                        Exit Sub
                    End If
                Next

                For Each m As String In sMusic
                    If Val(m) = objectid Then
                        WriteLog("Error_Log.txt", "Change Signs - Unable to find the object with ID: " & objectid & ". " & Chr(34) & "Current Song" & Chr(34) & " has been disabled!")
                        chkSHOUTenable.Checked = False
                        Exit Sub
                    End If
                Next


                For Each t As String In sDJ
                    If Val(t) = objectid Then
                        WriteLog("Error_Log.txt", "Change Signs - Unable to find the object with ID: " & objectid & ". " & Chr(34) & "Stream Title" & Chr(34) & " has been disabled!")
                        chkSHOUTdj.Checked = False
                        Exit Sub
                    End If
                Next
            End If
        End If
    End Sub
    ''' <summary>
    ''' Writes every object attribute on greeterAW and then asks for the change. ObjectOldNumber and
    ''' ObjectType are reset to 0, and the owner is taken from the citizen box. Callers pass values
    ''' read from a prior query, so only the fields they mean to change differ.
    ''' </summary>
    Private Sub ChangeObject(ByVal ID As Integer, ByVal x As Integer, ByVal z As Integer, ByVal y As Integer, ByVal yaw As Integer, ByVal tilt As Integer, _
                             ByVal roll As Integer, ByVal model As String, ByVal action As String, ByVal signtext As String)

        greeterAW.Attributes.ObjectId = Trim(ID)
        greeterAW.Attributes.ObjectOldNumber = 0
        greeterAW.Attributes.ObjectX = x
        greeterAW.Attributes.ObjectZ = z
        greeterAW.Attributes.ObjectY = y
        greeterAW.Attributes.ObjectYaw = yaw
        greeterAW.Attributes.ObjectTilt = tilt
        greeterAW.Attributes.ObjectRoll = roll
        greeterAW.Attributes.ObjectType = 0
        greeterAW.Attributes.ObjectModel = model
        greeterAW.Attributes.ObjectOwner = txtCitNum.Text
        greeterAW.Attributes.ObjectAction = action
        greeterAW.Attributes.ObjectDescription = signtext

        Try
            ' A failure here only shows a message. Unlike the query failures in ReadStatusPage and
            ' ChangeDJ, it leaves the feature ticked.
            greeterAW.ObjectChange()
        Catch ex As Exception
            MsgBox("Unable to find the object with ID: " & ID)
        End Try

    End Sub
    Private Sub btnQuery_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnQuery.Click
        frmQuery.Show()
    End Sub
    Private Sub btnQuery_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnQuery.MouseHover
        ' Made on the first hover and reused on later ones (Static).
        Static toolTip As New ToolTip

        ' The ToolTip delays are in milliseconds: the balloon shows after half a second and stays
        ' up for ten seconds.
        toolTip.AutoPopDelay = 10000
        toolTip.InitialDelay = 500
        toolTip.ReshowDelay = 50
        ' These settings are applied again on every hover, but only the first hover creates the
        ' ToolTip.
        toolTip.ShowAlways = True
        toolTip.IsBalloon = True
        toolTip.ToolTipIcon = ToolTipIcon.Info
        toolTip.ToolTipTitle = "Query Objects"

        toolTip.SetToolTip(btnQuery, "Use this tool to find the object ID(s) of the objects you want to change." & vbNewLine & vbNewLine & "Please note that this logs in a new bot in the world.")
    End Sub
#Region "Text Boxes Validation"
    Private Sub txtPicsUpdate_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPicsUpdate.KeyPress
        ' Only digits and Backspace may be typed. Enter is let through, and every other character
        ' is swallowed.
        Dim string1 As String = "0123456789" & ControlChars.Back 'add the character that you want to allow for your textbox
        If e.KeyChar <> Microsoft.VisualBasic.ChrW(Keys.Enter) Then
            If string1.IndexOf(e.KeyChar) = -1 Then
                e.Handled = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Uses the same digit-and-Backspace filter as txtPicsUpdate, and Enter also passes unchanged.
    ''' </summary>
    Private Sub txtPicChange_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPicChange.KeyPress
        Dim string1 As String = "0123456789" & ControlChars.Back 'add the character that you want to allow for your textbox
        If e.KeyChar <> Microsoft.VisualBasic.ChrW(Keys.Enter) Then
            If string1.IndexOf(e.KeyChar) = -1 Then
                e.Handled = True
            End If
        End If
    End Sub
    Private Sub txtPicID_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPicID.KeyPress

    End Sub
#End Region

    ''' <summary>
    ''' Each call makes a new WebBrowser, which ReadStatusPage disposes after reading it. All sign
    ''' work therefore happens later, in that handler.
    ''' </summary>
    Sub ChangeSigns()
        Try
            ' Navigate returns before the page loads, and the text is read in ReadStatusPage once
            ' DocumentCompleted fires. This Catch only sees errors raised while starting the load.
            Dim wb As New WebBrowser
            AddHandler wb.DocumentCompleted, AddressOf ReadStatusPage
            wb.Navigate(txtShoutCast.Text)
        Catch
            chkSHOUTenable.Checked = False
            MsgBox("Unable to find the object")
        End Try
    End Sub

    ''' <summary>
    ''' Runs when the status page finishes loading. It pulls the song and the stream title from the
    ''' page text and returns early if the pair equals the one stored last time. Otherwise it
    ''' formats the song into a two-line sign text and a one-line label, then rewrites every music
    ''' object with it.
    ''' </summary>
    Private Sub ReadStatusPage(ByVal sender As Object, ByVal e As WebBrowserDocumentCompletedEventArgs)
        Dim wb As WebBrowser = DirectCast(sender, WebBrowser)
        Dim BodyText As String = wb.Document.Body.InnerText.ToString 'Gets InnerText from WebBrowser's Document
        wb.Dispose() 'Done with WebBrowser so dispose it
        ' The text is saved to BodyText.txt because ChangeDJ reads the same file later. It is then
        ' read back so the page can be scanned line by line.
        Dim sw As New System.IO.StreamWriter(Application.StartupPath & "\BodyText.txt") ' Save data to a file 
        sw.Write(BodyText) 'Write WebBrowser Document body innertext to text file 
        sw.Close() 'Done writing so close the text file.  

        Dim Streamtitle As String
        Dim currsong As String
        Dim tocheck As String = "Current Song:"
        Dim streamtocheck As String = "Stream Title:"
        Dim allLines() As String = System.IO.File.ReadAllLines(Application.StartupPath & "\BodyText.txt")
        ' If "Current Song:" appears more than once, the last line wins.
        For Each Innertext As String In allLines
            If (Innertext.StartsWith(tocheck)) Then
                currsong = Trim(Innertext.Substring(tocheck.Length))
            End If

            ' The down marker ends the scan, so a "Stream Title:" line after it is never read and
            ' the title stays Nothing.
            If Innertext.Contains("Server is currently down") Then
                currsong = "Server is currently down"
                Exit For
            End If

            If (Innertext.StartsWith(streamtocheck)) Then
                ' This uses the length of "Current Song:", which works because both labels are 13
                ' characters long. "Stream Title: Night Show" gives "Night Show".
                Streamtitle = Trim(Innertext.Substring(tocheck.Length))
            End If
        Next

        Try
            ' Curr_song.txt holds the last pair as "title|song". A matching line means nothing
            ' changed, so no object is touched. A missing file throws, the Catch swallows it, and
            ' the update goes ahead.
            Dim allLines2() As String = System.IO.File.ReadAllLines(Application.StartupPath & "\Curr_song.txt")
            For Each Innertext As String In allLines2
                If Innertext = Streamtitle & "|" & currsong Then
                    Exit Sub
                End If
            Next
        Catch
        End Try

        ' StreamWriter replaces the whole file. This happens before the empty-song check, so an
        ' empty song is stored as well.
        Dim songfile As New StreamWriter(Application.StartupPath & "\Curr_song.txt")

        songfile.Write(Streamtitle & "|" & currsong)
        songfile.Close()

        ' Len of Nothing is 0, so when no "Current Song:" line was found nothing after this runs.
        If Len(currsong) <> 0 Then

            'New Current Song to display
            Dim signtitle As String
            Dim sSong() As String
            If Not currsong = "Server is currently down" Then

                If currsong.Contains("-") Then
                    sSong = currsong.Split("-"c)
                ElseIf currsong.Contains(".") Then
                    sSong = currsong.Split("."c)
                End If
                ' Without a dash the whole song string is used as is, for both the sign and the
                ' label.
                If Not currsong.Contains("-") Then
                    signtext = currsong
                    signtitle = currsong
                Else
                    ' With a leading number and at least three parts, the number is dropped, the
                    ' second part goes before the colon and the third becomes the quoted title.
                    ' "12 - Artist - Song" gives "Artist:" on one line and "Song" in quotes on the
                    ' next; "12 - Song" is shown as "12:" and "Song".
                    If IsNumeric(Trim(sSong(0))) = True And sSong.Length > 2 Then
                        Dim fArt As String = Trim(sSong(1))
                        Dim fSng As String = Trim(sSong(2))
                        signtext = fArt & ":" & vbNewLine & Chr(34) & fSng
                        signtitle = fArt & ": " & Chr(34) & fSng
                        For i = 3 To sSong.Length - 1
                            signtext = signtext & "-" & sSong(i)
                            signtitle = signtitle & "-" & sSong(i)
                        Next
                        signtext = signtext & Chr(34)
                        signtitle = signtitle & Chr(34)
                    Else
                        Dim fArt As String = Trim(sSong(0))
                        Dim fSng As String = Trim(sSong(1))
                        signtext = fArt & ":" & vbNewLine & Chr(34) & fSng
                        signtitle = fArt & ": " & Chr(34) & fSng
                        For i = 2 To sSong.Length - 1
                            signtext = signtext & "-" & sSong(i)
                            signtitle = signtitle & "-" & sSong(i)
                        Next
                        signtext = signtext & Chr(34)
                        signtitle = signtitle & Chr(34)
                    End If
                End If
            Else
                signtext = "Server is currently down"
                signtitle = "Server is currently down"
            End If

            ' The label gets the one-line signtitle, while the objects get signtext, which has a
            ' line break after the colon.
            lblMusic.Text = signtitle
            Dim sMusic() As String
            Try
                If txtSHOUTobjID.Text.Contains(",") Then
                    sMusic = txtSHOUTobjID.Text.Split(","c)
                Else
                    sMusic = txtSHOUTobjID.Text.Split(" "c)
                End If
            Catch
                Exit Sub
            End Try


            Try
                For Each m As String In sMusic

                    ' The = Nothing test is True for empty entries, so the blank entries that
                    ' "5,,7" or a double space leave are skipped.
                    If Not m = Nothing Then
                        ' ObjectNumber is set to 0 before each query, and ObjectId takes the entry
                        ' without its spaces.
                        greeterAW.Attributes.ObjectId = Trim(m)
                        greeterAW.Attributes.ObjectNumber = 0

                        Try
                            ' A failed query unticks the song feature and stops. Any IDs after
                            ' this one are not updated.
                            greeterAW.ObjectQuery()

                        Catch ex As Exception
                            chkSHOUTenable.Checked = False
                            MsgBox("Unable to find the object with ID: " & m & vbNewLine & "Changing song has been disabled!")
                            Exit Sub
                        End Try

                        ' These values are read back after the query and passed unchanged to
                        ' ChangeObject, with the original action. Only the description changes.
                        Dim x As Integer = greeterAW.Attributes.ObjectX
                        Dim z As Integer = greeterAW.Attributes.ObjectZ
                        Dim y As Integer = greeterAW.Attributes.ObjectY
                        Dim yaw As Integer = greeterAW.Attributes.ObjectYaw
                        Dim tilt As Integer = greeterAW.Attributes.ObjectTilt
                        Dim roll As Integer = greeterAW.Attributes.ObjectRoll
                        Dim model As String = greeterAW.Attributes.ObjectModel
                        Dim action As String = greeterAW.Attributes.ObjectAction

                        ChangeObject(Trim(m), x, z, y, yaw, tilt, roll, model, action, signtext)
                        ' CurrentSong is given the whole page text, not just the song.
                        CurrentSong = BodyText
                        lblMusic.Text = signtitle
                    End If

                Next
            Catch
                ' Reached by any exception in the loop outside the inner query Try, such as one
                ' raised while rewriting an object.
                chkSHOUTenable.Checked = False
                MsgBox("Unable to find the object")

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Takes the stream title from the text ReadStatusPage saved and stops if it equals CurrentDJ.
    ''' Otherwise it stores the new title and queries every DJ object. It never calls ChangeObject
    ''' itself. The only shown code that writes CurrentDJ onto an object is the DJ loop in
    ''' AW_ChangeSigns.
    ''' </summary>
    Sub ChangeDJ()
        Dim Streamtitle As String
        Dim tocheck As String = "Stream Title:"
        If chkSHOUTdj.Checked Then
            ' This reads the page text that ReadStatusPage last saved, so the DJ title is only as
            ' fresh as the last status page fetched.
            Dim allLines() As String = System.IO.File.ReadAllLines(Application.StartupPath & "\BodyText.txt")
            For Each Innertext As String In allLines
                If (Innertext.StartsWith(tocheck)) Then
                    Streamtitle = Trim(Innertext.Substring(tocheck.Length))
                    ' The first "Stream Title:" line decides: the same title as last time means
                    ' there is nothing to update.
                    If Not Streamtitle = CurrentDJ Then
                        Exit For
                    Else
                        Exit Sub
                    End If
                End If

                ' A down page is compared with CurrentDJ like any other title, so "Server is
                ' currently down" is only set once.
                If Innertext.Contains("Server is currently down") Then
                    Streamtitle = "Server is currently down"
                    If Not Streamtitle = CurrentDJ Then
                        Exit For
                    Else
                        Exit Sub
                    End If
                End If
            Next
        End If

        ' The DJ box uses the same rule as the other boxes: split on commas if it has any,
        ' otherwise on spaces.
        Dim sDJ() As String
        Try
            If txtSHOUTdjid.Text.Contains(",") Then
                sDJ = txtSHOUTdjid.Text.Split(","c)
            Else
                sDJ = txtSHOUTdjid.Text.Split(" "c)
            End If
        Catch
            Exit Sub
        End Try
        ' CurrentDJ is set before the queries, so anything that reads it while handling their
        ' results already sees the new title.
        CurrentDJ = Streamtitle
        Try

            For Each m As String In sDJ
                If Not m = Nothing Then
                    greeterAW.Attributes.ObjectId = Trim(m)
                    greeterAW.Attributes.ObjectNumber = 0

                    ' The first DJ object whose query fails unticks the DJ feature, and later IDs
                    ' are not queried.
                    Try
                        greeterAW.ObjectQuery()

                    Catch ex As Exception
                        chkSHOUTdj.Checked = False
                        MsgBox("Unable to find the object with ID: " & m & vbNewLine & "Changing DJ has been disabled!")
                        Exit Sub
                    End Try
                End If
            Next
            ' The label changes only after every query has been started without an exception.
            lblDJ.Text = Streamtitle
        Catch
            chkSHOUTdj.Checked = False
            MsgBox("Unable to find the object")

        End Try

    End Sub

End Class
