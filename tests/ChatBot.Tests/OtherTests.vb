Imports ChatBot.QuickNDirtyXML

Public Class SettingsTests

    <Fact>
    Public Sub SavedPasswordIsReadBackAndAForeignOneEmptiesTheBox()
        ' The first run saves citizen 200 and a password when the form closes, and the stored Pass
        ' value must differ from the typed text.
        Using w As New World(login:=False)
            w.Bot.txtCitNum.Text = "200"
            w.Bot.txtPpw.Text = "s3cret!"
            w.Bot.Close()
        End Using
        Dim settings As New Settings
        Assert.NotEqual("s3cret!", settings.GetSetting("Settings/Pass", ""))
        ' keepSettings starts the next run on the saved settings, which must give back both
        ' values.
        Using w As New World(login:=False, keepSettings:=True)
            Assert.Equal("200", w.Bot.txtCitNum.Text)
            Assert.Equal("s3cret!", w.Bot.txtPpw.Text)
        End Using
        ' A stored Pass value that the form did not save itself leaves the password box empty.
        settings.PutSetting("Settings/Pass", "bm90IG1pbmUgYXQgYWxs")
        Using w As New World(login:=False, keepSettings:=True)
            Assert.Equal("", w.Bot.txtPpw.Text)
        End Using
    End Sub

    <Fact>
    Public Sub SettingsChangedOnTheFormComeBackAfterARestart()
        Using w As New World(login:=False)
            ' A name, a check box and a number field are changed, saved on close and read back in
            ' the next run.
            w.Bot.txtBotName.Text = "Keeper"
            w.Bot.chkJumpPoints.Checked = False
            w.Bot.txtMaxJumps.Text = "3"
            w.Bot.Close()
        End Using
        Using w As New World(login:=False, keepSettings:=True)
            Assert.Equal("Keeper", w.Bot.txtBotName.Text)
            Assert.False(w.Bot.chkJumpPoints.Checked)
            Assert.Equal("3", w.Bot.txtMaxJumps.Text)
        End Using
    End Sub
End Class

Public Class QueryTests

    <Fact>
    Public Sub ObjectQueryFillsTheGrid()
        Using w As New World()
            ' Query opens the object query on the bot's world and fills the grid, whose column 1
            ' holds the model name.
            Dim query = w.Query()
            Assert.Equal("testworld", query.txtWorld.Text)
            Assert.StartsWith("Query complete", query.lblStatus.Text)
            Assert.Contains(query.dg.Rows.Cast(Of DataGridViewRow), Function(r) CStr(r.Cells(1).Value).Contains("pp16.rwx"))
            ' A world that cannot be entered ends the query at once (Stop is clicked after 10 s).
            query.txtWorld.Text = "nowhere"
            ' The timer clicks Stop after 10 seconds just so the test cannot hang; the status must
            ' come from the failed entry, and the wait allows 15 seconds for Button1 to show
            ' again.
            Dim stopper As New Timer With {.Interval = 10000, .Enabled = True}
            AddHandler stopper.Tick, Sub() query.btnStop.PerformClick()
            query.Button1.PerformClick()
            World.PumpUntil(Function() query.Button1.Visible, 15)
            stopper.Dispose()
            Assert.Equal("Unable to enter the world nowhere", query.lblStatus.Text)
            query.Close()
        End Using
    End Sub
End Class

Public Class SignTests

    <Fact>
    Public Sub StreamTitleIsWrittenOnOwnedSignsOnly()
        ' A fresh title each run means the query can only find the sign written by this run.
        Dim title As String = "DJ " & Guid.NewGuid().ToString("N").Substring(0, 8)
        Using w As New World(files:={"BodyText.txt", "Stream Title: " & title})
            ' Object 1002 is owned by the bot, so the title from BodyText.txt shows in lblDJ and
            ' on exactly one object.
            w.Bot.txtSHOUTdjid.Text = "1002"
            w.Bot.chkSHOUTdj.Checked = True
            Assert.True(World.PumpUntil(Function() w.Bot.lblDJ.Text = title))
            ' The condition never holds, so this only pumps messages for one second before the
            ' query.
            World.PumpUntil(Function() False, 1)
            Dim query = w.Query(title)
            Assert.StartsWith("Query complete: 1 object found", query.lblStatus.Text)
            query.Close()
        End Using
        Using w As New World(files:={"BodyText.txt", "Stream Title: not mine"})
            ' Object 1004 has another owner, so the bot unticks the option and logs the wrong
            ' owner.
            w.Bot.txtSHOUTdjid.Text = "1004"
            w.Bot.chkSHOUTdj.Checked = True
            Assert.True(World.PumpUntil(Function() Not w.Bot.chkSHOUTdj.Checked))
            Assert.Contains("Wrong owner of the Object ID: 1004", w.ErrorLog())
        End Using
    End Sub

    <Fact>
    Public Sub PicturesAreFlippedOnTheBoard()
        ' A fresh file name keeps the created picture action unique to this run.
        Dim picture As String = Guid.NewGuid().ToString("N").Substring(0, 8) & ".jpg"
        Using w As New World()
            w.Bot.arr_pics.Add(picture)
            w.Bot.txtPicsURL.Text = "http://files.example/pics/"
            w.Bot.txtPicID.Text = "1003"
            ' ChangePics is private, so it is run through reflection; column 3 of the query must
            ' then hold a create picture action with folder and file name.
            GetType(Form1).GetMethod("ChangePics", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(w.Bot, Nothing)
            Assert.Equal("Showing picture: " & picture, w.Bot.lblPic.Text)
            Dim query = w.Query()
            Assert.Contains(query.dg.Rows.Cast(Of DataGridViewRow), Function(r) CStr(r.Cells(3).Value).Contains("create picture http://files.example/pics/" & picture))
            query.Close()
        End Using
    End Sub
End Class

Public Class RightsTests

    <Fact>
    Public Sub NamesButtonsListTheCitizensOfEachList()
        ' Users.txt maps numbers to names, and each rights list starts as 1 then 100.
        Using w As New World(login:=False, files:={"Users.txt", "1 Admin" & vbLf & "100 Alice" & vbLf & "101 Bob" & vbLf,
                                                    "Admins.txt", "1" & vbCrLf & "100" & vbCrLf, "EjectRights.txt", "1" & vbCrLf & "100" & vbCrLf,
                                                    "BuildRights.txt", "1" & vbCrLf & "100" & vbCrLf})
            w.Bot.TabControl1.SelectedTab = w.Bot.TabPage2
            ' Each pair is a list's text box and names button; the answer has one line per number
            ' in the text box's order, joined by vbCr, so reordering to 101 then 1 reorders the
            ' answer.
            For Each list As Control() In {New Control() {w.Bot.txtAdmins, w.Bot.btnShowNamesAdmins}, New Control() {w.Bot.txtEject, w.Bot.btnShowNamesEject}, New Control() {w.Bot.txtBuildRights, w.Bot.btnShowNamesBuild}}
                Dim button As Button = list(1)
                Assert.Equal("Number 1 is citizen  Admin" & vbCr & "Number 100 is citizen  Alice", Assert.Single(World.AnswerMessageBoxes(Sub() button.PerformClick())))
                list(0).Text = "101" & vbLf & "1" & vbLf
                Assert.Equal("Number 101 is citizen  Bob" & vbCr & "Number 1 is citizen  Admin", Assert.Single(World.AnswerMessageBoxes(Sub() button.PerformClick())))
            Next
        End Using
    End Sub
End Class

Public Class NameListTests

    <Fact>
    Public Sub ANewNameIsSavedAndTheOthersKeepTheirTimes()
        Using w As New World(files:={"Users.txt", "100 Alicia [2020-01-01 10:00:00]" & vbLf & "101 Bob [2020-01-02 11:00:00]" & vbLf})
            ' With the name list on, Alice's entry replaces the Alicia line for number 100 with
            ' her name and a new time, while Bob's line is kept exactly.
            w.Bot.chkNameDB.Checked = True
            w.Join("Alice 100 100 10.1.2.3")
            Dim lines = File.ReadAllLines(Path.Combine(World.Folder, "Users.txt"))
            Assert.StartsWith("100 Alice [", lines(0))
            Assert.Equal("101 Bob [2020-01-02 11:00:00]", lines(1))
        End Using
    End Sub
End Class

Public Class LogTests

    <Fact>
    Public Sub TheErrorLogShowsInTheWindowNewestFirst()
        ' The file holds the older entry first, and the window must show the newer one before it.
        Using w As New World(login:=False, files:={"Error_Log.txt", "1/1/2026 - AWLogin - older" & vbLf & "1/2/2026 - AWLogin - newer" & vbLf})
            Dim log As String = w.Bot.txtLog.Text
            Assert.InRange(log.IndexOf("newer"), 0, log.IndexOf("older"))
        End Using
    End Sub
End Class

Public Class UpdateTests

    <Fact>
    Public Sub CheckForUpdatesFetchesTheCitizenListAndAnswersEveryClickAtOnce()
        ' The scheduled download is not due, so the citizen list comes through the button.
        Using w As New World(login:=False, files:={"Settings.xml", "<Settings><UsersDB>True</UsersDB><UsersDBTime>2099-01-01 00:00:00</UsersDBTime></Settings>"})
            ' Three clicks in a row must each raise one message box and together finish within 15
            ' seconds; the citizen list is still fetched and the form stays open.
            Dim clock = Diagnostics.Stopwatch.StartNew()
            For i = 1 To 3
                Assert.Contains("No updates available", Assert.Single(World.AnswerMessageBoxes(Sub() w.Bot.Button3.PerformClick())))
            Next
            Assert.InRange(clock.Elapsed.TotalSeconds, 0, 15)
            Assert.Contains("101 Bob", File.ReadAllText(Path.Combine(World.Folder, "Users.txt")))
            Assert.True(w.Bot.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub TheCitizenListIsDownloadedOnItsSchedule()
        Dim users As String = Path.Combine(World.Folder, "Users.txt")
        ' A past download time makes the download due at start, so Users.txt appears with the
        ' universe's citizens.
        Using w As New World(login:=False, files:={"Settings.xml", "<Settings><UsersDB>True</UsersDB><UsersDBTime>2001-01-01 00:00:00</UsersDBTime></Settings>"})
            Assert.True(World.PumpUntil(Function() File.Exists(users) AndAlso File.ReadAllText(users).Contains("101 Bob")))
        End Using
    End Sub

    <Fact>
    Public Sub TheScheduledUpdateCheckAsksTheUpdateFolderAndMovesOn()
        ' Counting manifest requests in the universe's request log before and after shows whether
        ' the bot asked.
        Dim log As String = If(Environment.GetEnvironmentVariable("UNIVERSE_LOG"), "/tmp/universe.log")
        Dim asked = Function() File.ReadAllLines(log).Count(Function(l) l.Contains("/botupdates/manifest.txt"))
        Dim before As Integer = asked()
        ' A past AutoUpdate time makes the check due at start; afterwards the next check is stored
        ' later than now, and the form stays open.
        Using w As New World(login:=False, files:={"Settings.xml", "<Settings><AutoUpdateEnabled>True</AutoUpdateEnabled><AutoUpdate>2001-01-01 00:05:00</AutoUpdate></Settings>"})
            Assert.True(World.PumpUntil(Function() asked() > before))
            Dim nextCheck As Date = New Settings().GetSetting("Settings/AutoUpdate", "2001-01-01")
            Assert.True(nextCheck > Now)
            Assert.True(w.Bot.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub StartupEntryFollowsTheCheckBox()
        ' The entry is a .desktop file named after the executable under autostart in the XDG
        ' config folder; ticking creates it and unticking removes it.
        Dim config As String = If(Environment.GetEnvironmentVariable("XDG_CONFIG_HOME"), Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), ".config"))
        Dim entry As String = Path.Combine(config, "autostart", Path.GetFileNameWithoutExtension(Application.ExecutablePath) & ".desktop")
        Using w As New World(login:=False)
            w.Bot.chkLoadStartup.Checked = True
            Assert.True(File.Exists(entry))
            w.Bot.chkLoadStartup.Checked = False
            Assert.False(File.Exists(entry))
        End Using
    End Sub
End Class
