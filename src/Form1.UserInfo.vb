' Answers a request for information on a named user near the bot. UserInfo finds the user's entry
' in users_aw and announces the search on the asker's console session. It then resolves the name
' behind a privilege number, reads world rights and the stored pipe-joined geodata, and sends one
' formatted line back to the same session. GeoLocation builds that kind of geodata: fifteen values
' from the ipstack service joined by "|", which UserInfo splits by position. Before each console
' message the code sets bold, italics and colour on the shared greeterAW.Attributes, so those
' attributes always hold the bot-info style when a message goes out.
Imports System.IO
Imports AW
Imports System.Net
Imports Ionic.Zip
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports System.Text.Encoding
Imports System.Drawing.Color
Imports System.Drawing.Font

Partial Public Class Form1

#Region " Declare Public Variables "

    '  ================== Public Variables ================================================================

#End Region

#Region " Declare Private Variables "

    '  ================== Private Variables ================================================================

#End Region

    '  ========================================== End Variables ===========================================================

#Region " Users info v4 "

    ''' <summary>
    ''' The session argument is where every reply goes, not the looked-up user's own session. EJECT
    ''' selects the fuller line that includes the IP, and PS selects the line without it.
    ''' </summary>
    Private Sub UserInfo(ByVal UserName As String, ByVal session As Integer, ByVal EJECT As Boolean, ByVal PS As Boolean)

        Try

            ' _username starts as the request text and is replaced by the stored spelling on a
            ' match, so replies show the user's own casing.
            Dim _username As String = UserName, _session As Integer, _ip As String, _citizen As Integer, _privilege As Integer, _location As String,
                _geodata As String, _privname As String, _info As String

            Try

                ' Matching trims the request and ignores case, so "  bob" finds "Bob", and the
                ' first matching entry wins. Field 5 is passed through CalcCoords, and field 16
                ' holds the pipe-joined geodata.
                For Each UserAW In users_aw

                    ' In VB a string compared with Nothing also equals an empty string, so entries
                    ' with blank names are skipped as well as unset ones.
                    If Not UserAW(0) = Nothing Then

                        If UserAW(0).ToLower = Trim(_username).ToLower Then

                            _username = UserAW(0)
                            _session = UserAW(1)
                            _ip = UserAW(2)
                            _citizen = UserAW(3)
                            _privilege = UserAW(4)
                            _location = CalcCoords(UserAW(5))
                            _geodata = UserAW(16)
                            Exit For

                        End If

                    End If

                Next

                ' ConsoleMessage sends whatever the shared attributes hold, so bold, italics and
                ' colour are set right before each send; BotColorInfo is an ARGB integer.
                greeterAW.Attributes.ConsoleBold = bol_BoldBotInfo
                greeterAW.Attributes.ConsoleItalics = bol_ItalicBotInfo
                greeterAW.Attributes.ConsoleColor = System.Drawing.Color.FromArgb(BotColorInfo)

                ' bol_botname takes precedence over bol_Tab. With both set, the line gets the
                ' bracketed bot name followed by a tab.
                If bol_botname Then
                    greeterAW.Attributes.ConsoleMessage = "[" & txtBotName.Text & "]:" & vbTab & "Searching info on " & _username & "......."
                ElseIf bol_Tab Then
                    greeterAW.Attributes.ConsoleMessage = vbTab & "Searching info on " & _username & "......."
                Else
                    greeterAW.Attributes.ConsoleMessage = "Searching info on " & _username & "......."
                End If

                ' The notice goes out before any rights or name lookups, so the asker sees it even
                ' if a later step fails and is only logged.
                greeterAW.ConsoleMessage(session)

            Catch ex As Exception

                ' Any exception inside the search, such as a field that will not convert to
                ' Integer, is reported as the user not being near the bot and ends the request.
                greeterAW.Attributes.ConsoleBold = bol_BoldBotInfo
                greeterAW.Attributes.ConsoleItalics = bol_ItalicBotInfo
                greeterAW.Attributes.ConsoleColor = System.Drawing.Color.FromArgb(BotColorInfo)

                If bol_botname Then
                    greeterAW.Attributes.ConsoleMessage = "[" & txtBotName.Text & "]:" & vbTab & "No such user near the bot"
                ElseIf bol_Tab Then
                    greeterAW.Attributes.ConsoleMessage = vbTab & "No such user near the bot"
                Else
                    greeterAW.Attributes.ConsoleMessage = "No such user near the bot"
                End If

                greeterAW.ConsoleMessage(session)

                Exit Sub

            End Try

            ' _ip stays unset when no entry matched, and an empty IP also equals Nothing here.
            ' Both cases end with the same reply as a failed search.
            If _ip = Nothing Then

                greeterAW.Attributes.ConsoleBold = bol_BoldBotInfo
                greeterAW.Attributes.ConsoleItalics = bol_ItalicBotInfo
                greeterAW.Attributes.ConsoleColor = System.Drawing.Color.FromArgb(BotColorInfo)

                If bol_botname Then
                    greeterAW.Attributes.ConsoleMessage = "[" & txtBotName.Text & "]:" & vbTab & "No such user near the bot"
                ElseIf bol_Tab Then
                    greeterAW.Attributes.ConsoleMessage = vbTab & "No such user near the bot"
                Else
                    greeterAW.Attributes.ConsoleMessage = "No such user near the bot"
                End If

                greeterAW.ConsoleMessage(session)

                Exit Sub

            End If

            ' A privilege number that differs from the citizen number names another citizen whose
            ' rights the user acts under. That citizen's name is looked up only when the number is
            ' non-zero.
            If _citizen <> _privilege Then

                If _privilege <> 0 Then
                    Dim citizenName2 As String
                    Dim rightRes As Result = greeterAW.CitizenAttributesByNumber(_privilege)

                    ' On success the name is read from Attributes.CitizenName.
                    If rightRes = Result.Success Then
                        citizenName2 = greeterAW.Attributes.CitizenName
                    Else
                        ' When the server refuses the lookup and the local name list is enabled,
                        ' UsersArr is scanned for an entry whose field 0 equals the number; its
                        ' field 1 gives the name.
                        If rightRes = Result.InsufficientPrivilege AndAlso chkNameDB.Checked Then
                            For Each UserAW In UsersArr
                                If (UserAW(0) = _privilege) Then
                                    citizenName2 = UserAW(1)
                                    Exit For
                                End If
                            Next
                        End If
                    End If

                    ' If neither lookup yields a name, citizenName2 stays Nothing and the suffix
                    ' is just " ()".
                    _privname = " (" & citizenName2 & ")"
                End If
            End If

            Dim _worldname As String = greeterAW.Attributes.WorldName
            ' The field indices here must match the join order in GeoLocation. A failed lookup
            ' stored 15 empty fields, so the info goes out without a place.
            Dim _countrysplit() As String = _geodata.Split("|")
            Dim _countrycode As String = _countrysplit(1)
            Dim _countryname As String = _countrysplit(0)

            ' The query time comes from TimeVRT and is printed with a " VRT" suffix.
            Dim time_v As Date = TimeVRT()

            ' Each right is checked for both the citizen and the privilege number, and holding it
            ' under either number counts.
            Dim HasEDRight1 As Boolean = greeterAW.HasWorldRight(_citizen, Attributes.WorldEminentDomainRight)
            Dim HasEDRight2 As Boolean = greeterAW.HasWorldRight(_privilege, Attributes.WorldEminentDomainRight)
            Dim HasERight1 As Boolean = greeterAW.HasWorldRight(_citizen, Attributes.WorldEjectRight)
            Dim HasERight2 As Boolean = greeterAW.HasWorldRight(_privilege, Attributes.WorldEjectRight)
            Dim HasPSRight1 As Boolean = greeterAW.HasWorldRight(_citizen, Attributes.WorldPublicSpeakerRight)
            Dim HasPSRight2 As Boolean = greeterAW.HasWorldRight(_privilege, Attributes.WorldPublicSpeakerRight)

            Dim _rights As String = Nothing

            ' Rights are listed in the fixed order ED, E, PS with ", " between them. For example,
            ' eject and public-speaker rights alone give "E, PS", which becomes " Rights: E, PS".
            If HasEDRight1 = True Or HasEDRight2 = True Then
                _rights &= "ED"
            End If

            If HasERight1 = True Or HasERight2 = True Then

                ' The separator test runs before the bare append. While _rights is still Nothing
                ' it compares equal to "", so only the second If adds text; after one append the
                ' second If no longer matches.
                If _rights <> "" Then
                    _rights &= ", E"
                End If

                If _rights = "" Then
                    _rights &= "E"
                End If

            End If

            If HasPSRight1 = True Or HasPSRight2 = True Then

                If _rights <> "" Then
                    _rights &= ", PS"
                End If

                If _rights = "" Then
                    _rights &= "PS"
                End If

            End If

            If _rights <> "" Then
                _rights = " Rights: " & _rights
            End If

            ' EJECT is checked first, so when both flags are set the line includes the IP. The
            ' Privs field and the owner name appear only when the privilege number differs from
            ' the citizen number.
            If EJECT = True Then

                If _citizen <> _privilege Then
                    _info = "Name: " & _username & ", Citizen #: " & _citizen & ", Privs: " & _privilege & _privname & ", " & _rights & ", Session: " & _session & ", IP: " & _ip & ", Country: " & _countryname & " (" & _countrycode & "), Location: " & _worldname & " " & _location & ", Query Time: " & time_v & " VRT"
                Else
                    _info = "Name: " & _username & ", Citizen #: " & _citizen & ", " & _rights & ", Session: " & _session & ", IP: " & _ip & ", Country: " & _countryname & " (" & _countrycode & "), Location: " & _worldname & " " & _location & ", Query Time: " & time_v & " VRT"
                End If

            ElseIf PS = True Then
                If _citizen <> _privilege Then
                    _info = "Name: " & _username & ", Citizen #: " & _citizen & ", Privs: " & _privilege & _privname & ", " & _rights & ", Session: " & _session & ", Country: " & _countryname & " (" & _countrycode & "), Location: " & _worldname & " " & _location & ", Query Time: " & time_v & " VRT"
                Else
                    _info = "Name: " & _username & ", Citizen #: " & _citizen & ", " & _rights & ", Session: " & _session & ", Country: " & _countryname & " (" & _countrycode & "), Location: " & _worldname & " " & _location & ", Query Time: " & time_v & " VRT"
                End If
            End If


            greeterAW.Attributes.ConsoleBold = bol_BoldBotInfo
            greeterAW.Attributes.ConsoleItalics = bol_ItalicBotInfo
            greeterAW.Attributes.ConsoleColor = System.Drawing.Color.FromArgb(BotColorInfo)

            If bol_botname Then
                greeterAW.Attributes.ConsoleMessage = "[" & txtBotName.Text & "]:" & vbTab & _info
            ElseIf bol_Tab Then
                greeterAW.Attributes.ConsoleMessage = vbTab & _info
            Else
                greeterAW.Attributes.ConsoleMessage = _info
            End If


            ' The reply goes to the asker's session, not to _session of the user described.
            greeterAW.ConsoleMessage(session)

        Catch ex As Exception

            ' A failure past the search, such as geodata with fewer than two fields, is only
            ' written to Error_Log.txt. In that case the asker gets nothing beyond the search
            ' notice.
            WriteLog("Error_Log.txt", "UserInfo - " & ex.Message)

        End Try

    End Sub

#End Region

#Region " GET GEOLOCATION "

    ''' <summary>
    ''' Shared, so it touches no form state. The IP goes straight into the request path, and a
    ''' top-level key missing from the JSON yields Nothing, which joins as an empty field.
    ''' </summary>
    Public Shared Function GeoLocation(ByVal IP As String) As String
        Try
            ' hostname=1 asks the service to include the hostname that is read below.
            Using response As WebResponse = WebRequest.Create("http://api.ipstack.com/" & IP & "?access_key=YOUR_IPSTACK_ACCESS_KEY&hostname=1").GetResponse()

                Using dataStream As Stream = response.GetResponseStream()
                    Using reader As New StreamReader(dataStream)

                        Dim json As JObject = JObject.Parse(reader.ReadToEnd())

                        Dim hostname As String = CStr(json("hostname"))
                        Dim ip_type As String = CStr(json("type"))
                        Dim continent_code As String = CStr(json("continent_code"))
                        Dim continent_name As String = CStr(json("continent_name"))
                        Dim country_code As String = CStr(json("country_code"))
                        Dim country_name As String = CStr(json("country_name"))
                        Dim region_code As String = CStr(json("region_code"))
                        Dim region_name As String = CStr(json("region_name"))
                        Dim city As String = CStr(json("city"))
                        Dim zip_code As String = CStr(json("zip"))
                        Dim latitude As String = CStr(json("latitude"))
                        Dim longitude As String = CStr(json("longitude"))
                        ' If the response has no "location" object, this indexing throws and the
                        ' function returns the empty fields.
                        Dim location_capital As String = CStr(json("location")("capital"))
                        Dim location_calling_code As String = CStr(json("location")("calling_code"))
                        Dim location_is_eu As String = CStr(json("location")("is_eu"))

                        ' The field order is country name, country code, region name, city,
                        ' hostname, type, continent code, continent name, region code, zip,
                        ' latitude, longitude, capital, calling code and EU flag. UserInfo reads
                        ' field 0 as the country name and field 1 as the country code.
                        Return country_name & "|" & country_code & "|" & region_name & "|" & city & "|" & hostname & "|" & ip_type & "|" & continent_code & "|" & continent_name & "|" & region_code & "|" & zip_code & "|" & latitude & "|" & longitude & "|" & location_capital & "|" & location_calling_code & "|" & location_is_eu

                    End Using
                End Using
            End Using
        Catch ex As Exception
            ' A failed lookup gives the 15 fields empty, as for an address with no known place, so
            ' the callers' split still finds every field.
            Return New String("|"c, 14)
        End Try
    End Function

#End Region

End Class
