' Sends the bot's replies to a chat session and answers lookups of a citizen by name or by number,
' plus a few coordinate and language helpers. Every send works the same way: fill the shared
' greeterAW.Attributes (bold, italics, color, text) and then call
' greeterAW.ConsoleMessage(session), so the attributes must be set before each send.
' ConsoleMessage splits text longer than 254 characters into pieces, while CitNum and CitName set
' attributes and send directly. CheckDistance and CalcDistance parse space-separated coordinate
' strings, and ChooseLanguage maps a language name to a short code.
Imports AW
Imports Zalvelix

Imports Newtonsoft.Json
Imports AutoUpdate
Imports Ionic
Imports System.Net.Mail
Imports Ionic.Zip


Partial Public Class Form1
    Inherits System.Windows.Forms.Form


#Region "UDP Messages"


#End Region


#Region "To console"
    ' Печать текста в чат
    Private Sub ConsoleMessage(ByVal session As Integer, ByVal mess As String)


        ' Renew attributes
        greeterAW.Attributes.ConsoleBold = bol_BoldBotInfo
        ' Bold and italics are refreshed on every call, but the color is not set here, so these
        ' messages keep whatever color an earlier send left in the shared attributes.
        greeterAW.Attributes.ConsoleItalics = bol_ItalicBotInfo

        ' Send text
        If mess.Length > 254 Then
            ' Если сообщение более 254 символов разбиваем его на подстроки пробелом по 254 символов
            Dim bigstring As String
            bigstring = mess
            Dim n As Integer = 0
            Dim substring As String
            Dim stringlen As Integer

            Dim strLen As Integer
            strLen = 254
            ' Each pass cuts one piece at the last space inside the first 254 characters. For
            ' example, 600 characters with spaces at 200 and 450 send a 200-character piece, then
            ' a 249-character piece (that space now sits at 249), and the 149 characters left go
            ' out as the final tabbed piece.
            Do While bigstring.Length > strLen
                n = n + 1
                ' LastIndexOf searches backward from index 254, so a piece is at most 254
                ' characters long, and Remove drops the splitting space along with the piece.
                stringlen = bigstring.LastIndexOf(" ", strLen)
                ' At most three pieces are sent from the loop. On the fourth pass the loop ends,
                ' and the rest goes out as the tabbed last piece. A long message with no early
                ' space goes out whole that way.
                If n > 3 Then
                    Exit Do
                End If
                ' When there is no space at or before index 254, nothing is sent and bigstring
                ' stays the same; only n grows until the loop is left.
                If stringlen > -1 Then
                    substring = bigstring.Substring(0, stringlen)
                    bigstring = bigstring.Remove(0, stringlen + 1)
                    greeterAW.Attributes.ConsoleMessage = substring
                    greeterAW.ConsoleMessage(session)
                End If
            Loop

            ' The tab makes this piece one character longer than the text left over, so a
            ' 254-character remainder goes out as 255.
            greeterAW.Attributes.ConsoleMessage = vbTab + bigstring
            greeterAW.ConsoleMessage(session)

        Else
            ' Text of 254 characters or fewer is sent unchanged and without the tab.
            greeterAW.Attributes.ConsoleMessage = mess
            greeterAW.ConsoleMessage(session)
        End If
    End Sub
    ' Номер по имени  
    Private Sub CitNum(ByVal name As String, ByVal session As Integer)
        ' Every reply below uses the info bold, italic and color settings. Any exception is only
        ' written to Error_Log.txt, and the user gets no reply.
        Try
            ' An empty name returns silently without sending anything.
            If name = "" Then Exit Sub
            ' On success the number is read from the shared attributes right after the lookup.
            Dim citResult As AW.Result = greeterAW.CitizenAttributesByName(name)
            Dim numberuser As String
            Select Case citResult
                Case AW.Result.Success
                    numberuser = greeterAW.Attributes.CitizenNumber
                    greeterAW.Attributes.ConsoleBold = bol_BoldBotInfo
                    greeterAW.Attributes.ConsoleItalics = bol_ItalicBotInfo
                    greeterAW.Attributes.ConsoleColor = Color.FromArgb(BotColorInfo)
                    greeterAW.Attributes.ConsoleMessage = "Citizen " & name & " is number " & numberuser
                    greeterAW.ConsoleMessage(session)
                Case AW.Result.IERROR_NO_CITIZEN
                    greeterAW.Attributes.ConsoleBold = bol_BoldBotInfo
                    greeterAW.Attributes.ConsoleItalics = bol_ItalicBotInfo
                    greeterAW.Attributes.ConsoleColor = Color.FromArgb(BotColorInfo)
                    greeterAW.Attributes.ConsoleMessage = "No such user!"
                    greeterAW.ConsoleMessage(session)
                Case AW.Result.InsufficientPrivilege
                    greeterAW.Attributes.ConsoleBold = bol_BoldBotInfo
                    greeterAW.Attributes.ConsoleItalics = bol_ItalicBotInfo
                    greeterAW.Attributes.ConsoleColor = Color.FromArgb(BotColorInfo)
                    greeterAW.Attributes.ConsoleMessage = "Error: Not authorized to perform the operation!"
                    greeterAW.ConsoleMessage(session)
                Case AW.Result.IERROR_UNV_NOT_INITIALIZED
                    greeterAW.Attributes.ConsoleBold = bol_BoldBotInfo
                    greeterAW.Attributes.ConsoleItalics = bol_ItalicBotInfo
                    greeterAW.Attributes.ConsoleColor = Color.FromArgb(BotColorInfo)
                    greeterAW.Attributes.ConsoleMessage = "Not initialized!"
                    greeterAW.ConsoleMessage(session)
                Case AW.Result.IERROR_UNV_NO_INSTANCE
                    greeterAW.Attributes.ConsoleBold = bol_BoldBotInfo
                    greeterAW.Attributes.ConsoleItalics = bol_ItalicBotInfo
                    greeterAW.Attributes.ConsoleColor = Color.FromArgb(BotColorInfo)
                    greeterAW.Attributes.ConsoleMessage = "No instance!"
                    greeterAW.ConsoleMessage(session)
                Case AW.Result.IERROR_UNV_DISCONNECTED
                    greeterAW.Attributes.ConsoleBold = bol_BoldBotInfo
                    greeterAW.Attributes.ConsoleItalics = bol_ItalicBotInfo
                    greeterAW.Attributes.ConsoleColor = Color.FromArgb(BotColorInfo)
                    greeterAW.Attributes.ConsoleMessage = "Connection to the server is down!"
                    greeterAW.ConsoleMessage(session)
                Case Else
                    greeterAW.Attributes.ConsoleBold = bol_BoldBotInfo
                    greeterAW.Attributes.ConsoleItalics = bol_ItalicBotInfo
                    greeterAW.Attributes.ConsoleColor = Color.FromArgb(BotColorInfo)
                    ' ToString gives the enum member's name, while & with the enum itself gives
                    ' its numeric value, so the reply shows both.
                    greeterAW.Attributes.ConsoleMessage = "Error: " & citResult.ToString & " (" & citResult & ")"
                    greeterAW.ConsoleMessage(session)
            End Select


        Catch ex As Exception
            WriteLog("Error_Log.txt", "CitNum - " & ex.Message)
        End Try
    End Sub
    ' Имя по номеру
    Private Sub CitName(ByVal num As Integer, ByVal session As Integer)
        Dim citResult As AW.Result
        ' Starting at Nothing lets the privilege fallback below tell whether a name was found.
        Dim nickname As String = Nothing
        Try
            ' Each result code is answered with its own fixed text. Unlike CitNum, the messages
            ' here carry an "Error:" prefix for every failure.
            citResult = greeterAW.CitizenAttributesByNumber(num)
            Select Case citResult
                Case AW.Result.Success
                    nickname = greeterAW.Attributes.CitizenName
                    greeterAW.Attributes.ConsoleBold = bol_BoldBotInfo
                    greeterAW.Attributes.ConsoleItalics = bol_ItalicBotInfo
                    greeterAW.Attributes.ConsoleColor = Color.FromArgb(BotColorInfo)
                    greeterAW.Attributes.ConsoleMessage = "Number " & num & " is citizen " & nickname
                    greeterAW.ConsoleMessage(session)

                Case AW.Result.IERROR_NO_CITIZEN
                    greeterAW.Attributes.ConsoleBold = bol_BoldBotInfo
                    greeterAW.Attributes.ConsoleItalics = bol_ItalicBotInfo
                    greeterAW.Attributes.ConsoleColor = Color.FromArgb(BotColorInfo)
                    greeterAW.Attributes.ConsoleMessage = "Error: No such user!"
                    greeterAW.ConsoleMessage(session)

                Case AW.Result.InsufficientPrivilege
                    ' The local list is searched only when the lookup is refused for privilege and
                    ' chkNameDB is checked. The first entry whose element 0 equals num supplies
                    ' its element 1 as the name.
                    If chkNameDB.Checked = True Then
                        For Each s In UsersArr
                            If (s(0) = num) Then
                                nickname = s(1)
                                Exit For
                            End If
                        Next s
                    End If
                    ' In VB, an empty string equals Nothing, so a list entry with an empty name is
                    ' treated as not found. The error is sent only when no name was found; a name
                    ' from the list is answered as a lookup is.
                    If nickname = Nothing Then

                        greeterAW.Attributes.ConsoleBold = bol_BoldBotInfo
                        greeterAW.Attributes.ConsoleItalics = bol_ItalicBotInfo
                        greeterAW.Attributes.ConsoleColor = Color.FromArgb(BotColorInfo)
                        greeterAW.Attributes.ConsoleMessage = "Error: Not authorized to perform the operation!"
                        greeterAW.ConsoleMessage(session)

                    Else
                        greeterAW.Attributes.ConsoleBold = bol_BoldBotInfo
                        greeterAW.Attributes.ConsoleItalics = bol_ItalicBotInfo
                        greeterAW.Attributes.ConsoleColor = Color.FromArgb(BotColorInfo)
                        greeterAW.Attributes.ConsoleMessage = "Number " & num & " is citizen " & nickname
                        greeterAW.ConsoleMessage(session)
                    End If
                Case AW.Result.IERROR_UNV_NOT_INITIALIZED
                    greeterAW.Attributes.ConsoleBold = bol_BoldBotInfo
                    greeterAW.Attributes.ConsoleItalics = bol_ItalicBotInfo
                    greeterAW.Attributes.ConsoleColor = Color.FromArgb(BotColorInfo)
                    greeterAW.Attributes.ConsoleMessage = "Error: Not initialized!"
                    greeterAW.ConsoleMessage(session)
                Case AW.Result.IERROR_UNV_NO_INSTANCE
                    greeterAW.Attributes.ConsoleBold = bol_BoldBotInfo
                    greeterAW.Attributes.ConsoleItalics = bol_ItalicBotInfo
                    greeterAW.Attributes.ConsoleColor = Color.FromArgb(BotColorInfo)
                    greeterAW.Attributes.ConsoleMessage = "Error: No instance!"
                    greeterAW.ConsoleMessage(session)
                Case AW.Result.IERROR_UNV_DISCONNECTED
                    greeterAW.Attributes.ConsoleBold = bol_BoldBotInfo
                    greeterAW.Attributes.ConsoleItalics = bol_ItalicBotInfo
                    greeterAW.Attributes.ConsoleColor = Color.FromArgb(BotColorInfo)
                    greeterAW.Attributes.ConsoleMessage = "Error: Connection to the server is down!"
                    greeterAW.ConsoleMessage(session)
                Case Else
                    greeterAW.Attributes.ConsoleBold = bol_BoldBotInfo
                    greeterAW.Attributes.ConsoleItalics = bol_ItalicBotInfo
                    greeterAW.Attributes.ConsoleColor = Color.FromArgb(BotColorInfo)
                    greeterAW.Attributes.ConsoleMessage = "Error: " & citResult.ToString & " (" & citResult & ")"
                    greeterAW.ConsoleMessage(session)
            End Select
        Catch ex As Exception
            ' As in CitNum, a failure is logged and the session gets no reply.
            WriteLog("Error_Log.txt", "CitName - " & ex.Message)
        End Try
    End Sub
#End Region


#Region "Datas"
    ''' <summary>
    ''' Кординаты и расчеты
    ''' </summary>
    ''' <param name="MeCoords">Координаты бота</param>
    ''' <param name="UserCoords">Координаты пользователя</param>
    ''' <returns>True or False</returns>
    ''' <remarks></remarks>
    Private Function CheckDistance(ByVal MeCoords As String, ByVal UserCoords As String)
        ' Each coordinate string needs at least three fields separated by single spaces. Split
        ' keeps an empty field between two adjacent spaces, which then fails the implicit
        ' conversion to Double. Missing fields and non-numeric text raise exceptions here, because
        ' nothing catches them.
        Dim MeX, MeY, MeZ, UserX, UserY, UserZ As Double
        ' Temp string 1
        Dim temp As String() = Split(MeCoords, " ")
        Dim temp2 As String() = Split(UserCoords, " ")
        ' Me
        MeX = temp(0)
        MeY = temp(1)
        MeZ = temp(2)
        ' User
        UserX = temp2(0)
        UserY = temp2(1)
        UserZ = temp2(2)
        ' Cacl
        Dim x As Double = (MeY - UserY) * (MeY - UserY)
        Dim y As Double = (MeX - UserX) * (MeX - UserX)
        Dim distance As Double = Math.Sqrt(x + y)
        Dim z As Double = Math.Abs(MeZ - UserZ)
        ' Check distanse
        Dim chk As Boolean
        ' Both limits are txtLocalChat times 100. With "2" the limit is 200. Me "0 0 0" and user
        ' "120 160 50" give a plane distance of 200 and a height of 50, so the result is True. A
        ' height difference of 201 would make it False.
        If distance <= (CDbl(txtLocalChat.Text) * 100) And z <= (CDbl(txtLocalChat.Text) * 100) Then
            chk = True
        Else
            chk = False
        End If
        Return chk
    End Function
    ''' <summary>
    ''' Uses only the first two fields and applies no limit. It returns the plane distance in
    ''' coordinate units, for example 50 for "0 0" and "30 40".
    ''' </summary>
    Private Function CalcDistance(ByVal MeCoords As String, ByVal UserCoords As String)
        Dim MeX, MeY, UserX, UserY As Double
        ' Temp string 1
        Dim temp As String() = Split(MeCoords, " ")
        Dim temp2 As String() = Split(UserCoords, " ")
        ' Me
        MeX = temp(0)
        MeY = temp(1)
        ' User
        UserX = temp2(0)
        UserY = temp2(1)
        ' Cacl
        Dim x As Double = (MeY - UserY) * (MeY - UserY)
        Dim y As Double = (MeX - UserX) * (MeX - UserX)
        Return Math.Sqrt(x + y)

    End Function

    Private Sub Translate()

    End Sub

    Private Function TranslateText(ByVal text As String, ByVal set_lang As String)
        '     arabic bulgarian chinese simplified chinese traditional czech danish dutch english estonian finnish french
        '     german greek haitian Creole hebrew hungarian indonesian italian japanese korean latvian lithuanian
        '     norwegian polish portuguese romanian russian slovak slovenian spanish swedish thai turkish ukrainian vietnamese
    End Function

    ''' <summary>
    ''' Turns a full language name into a short code, matching the names as written here, including
    ''' "chinese simplified" and "haitian Creole".
    ''' </summary>
    Private Function ChooseLanguage(ByVal text As String)
        Select Case text
            Case "arabic"
                Return "ar"
            Case "bulgarian"
                Return "bg"
            Case "chinese simplified"
                Return "zh-CHS"
            Case "chinese traditional"
                Return "zh-CHT"
            Case "czech"
                Return "cs"
            Case "danish"
                Return "da"
            Case "dutch"
                Return "nl"
            Case "english"
                Return "en"
            Case "estonian"
                Return "et"
            Case "finnish"
                Return "fi"
            Case "french"
                Return "fr"
            Case "german"
                Return "de"
            Case "greek"
                Return "el"
            Case "haitian Creole"
                Return "ht"
            Case "hebrew"
                Return "he"
            Case "hungarian"
                Return "hu"
            Case "indonesian"
                Return "id"
            Case "italian"
                Return "it"
            Case "japanese"
                Return "ja"
            Case "korean"
                Return "ko"
            Case "latvian"
                Return "lv"
            Case "lithuanian"
                Return "lt"
            Case "norwegian"
                Return "no"
            Case "polish"
                Return "pl"
            Case "portuguese"
                Return "pt"
            Case "romanian"
                Return "ro"
            Case "russian"
                Return "ru"
            Case "slovak"
                Return "sk"
            Case "slovenian"
                Return "sl"
            Case "spanish"
                Return "es"
            Case "swedish"
                Return "sv"
            Case "thai"
                Return "th"
            Case "turkish"
                Return "tr"
            Case "ukrainian"
                Return "uk"
            Case "vietnamese"
                Return "vi"
            Case Else
                ' Any other text is returned unchanged, so passing a code such as "fr" also gives
                ' "fr".
                Return text
        End Select
    End Function

    Private Sub SendURL()
        ' Passes session 0 and the target currently held in the shared attributes, so that
        ' attribute must be set before this call.
        greeterAW.UrlSend(0, "http://www.ahajokes.com/", greeterAW.Attributes.UrlTarget3D)
    End Sub

#End Region

End Class
