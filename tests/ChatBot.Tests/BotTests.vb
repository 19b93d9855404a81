''' <summary>
''' The bot's jobs, run as a user and as people in the stand-in universe see them. People come
''' from stubs/Universe/world.txt: Admin #1, Alice #100 (eject right), Bob #101, Carol #102
''' (public speaker), BotOwner #200 (the bot's owner, password "secret").
''' </summary>
Public Class LoginTests

    <Fact>
    Public Sub StartsBehindTheLicence()
        ' With login switched off the form stays on its licence step: the title starts with the
        ' product name and version, exactly one licence message is raised, and Log In stays
        ' disabled.
        Using w As New World(login:=False)
            Assert.StartsWith("ChatBot  v.", w.Bot.Text)
            Assert.Contains("contact Sam #100001", Assert.Single(w.LicenceMessages))
            Assert.False(w.Bot.btnLogIn.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub LogsInAndKillBotLeavesTheWorld()
        ' Kill Bot is enabled only after a login; clicking it must make the bot leave, which Alice
        ' sees as a leave event for the Greeter name, and must give back the Log In button.
        Using w As New World()
            Assert.True(w.Bot.btnKillBot.Enabled)
            Dim alice = w.Join("Alice 100 100 10.1.2.3")
            w.Bot.btnKillBot.PerformClick()
            alice.WaitFor("leave [Greeter]")
            Assert.True(w.Bot.btnLogIn.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub GreetsEveryoneWhoEnters()
        Using w As New World()
            ' Every entrant gets a console welcome carrying their own name, here "Welcome Bob!".
            Dim bob As New Person("Bob 101 101 10.1.2.4")
            w.People.Add(bob)
            Assert.Contains("Welcome Bob!", bob.WaitFor("console"))
        End Using
    End Sub

    <Fact>
    Public Sub EjectHoldersAreToldWhoEntersWithAddressAndPlace()
        Using w As New World()
            ' Alice holds the eject right, so she is the one told about later entries; Bob,
            ' without it, must get no such notice.
            Dim alice As New Person("Alice 100 100 10.1.2.3")
            w.People.Add(alice)
            ' The first entrant is told the world is otherwise empty.
            Assert.EndsWith(" No other users in the world!", alice.WaitFor("in the world"))
            Dim bob As New Person("Bob 101 101 10.1.2.4")
            w.People.Add(bob)
            Dim notice = alice.WaitFor("Bob did just enter")
            ' The notice carries the entrant's address with the country looked up from it, and the
            ' citizen number.
            Assert.Contains("IP: 10.1.2.4 *Sweden*", notice)
            Assert.Contains("cit#: 101", notice)
            Assert.False(bob.Got("did just enter"))
            Dim admin As New Person("Admin 1 1 10.1.2.1")
            w.People.Add(admin)
            ' The user list marks eject holders with (E) and gives each user's two-letter country
            ' code, here Alice before Bob.
            Assert.EndsWith(" Users in the world: Alice (E) *SE*, Bob *SE*", admin.WaitFor("in the world"))
        End Using
    End Sub

    <Fact>
    Public Sub AnEntrantWithoutAnAddressIsAnnouncedAndLogged()
        Using w As New World()
            w.Bot.chkEnterExit.Checked = True ' the entry log of advanced mode
            Dim alice = w.Join("Alice 100 100 10.1.2.3")
            ' Dan comes with no usable address, so the notice shows an empty IP field but still
            ' gives his citizen number, and no CallbackAddress error may reach the error log.
            w.Join("Dan 103 103 0.0.0.0")
            Assert.Contains("Dan did just enter (IP: , cit#: 103", alice.WaitFor("Dan did just enter"))
            ' With the entry log ticked, the same line also goes to the window's log.
            Assert.Contains("Dan did just enter", w.Bot.rtfLog.Text)
            Assert.DoesNotContain("CallbackAddress", w.ErrorLog())
        End Using
    End Sub

    <Fact>
    Public Sub TheOwnerIsTheCitizenTheBotLogsInWithOnTheFirstRun()
        Using w As New World()
            ' A guest is already in the world when citizen 312020 asks, and the answer names the
            ' citizen the bot logged in with, #200.
            w.Join("""Guest"" 0 0 10.1.2.9")
            Dim maker As New Person("Maker 312020 312020 10.1.2.8")
            w.People.Add(maker)
            Assert.Contains("My owner is BotOwner (#200)", maker.WaitFor("my creator"))
        End Using
    End Sub

    <Fact>
    Public Sub LogsInAgainAfterAUniverseLoss()
        Using w As New World()
            ' Stopping the universe must drop the bot's connection, seen as greeterAW becoming
            ' Nothing within 10 seconds.
            World.Universe("stop")
            Try
                Assert.True(World.PumpUntil(Function() w.Bot.greeterAW Is Nothing, 10))
            Finally
                ' The universe is started again even if the wait fails, so later tests find it
                ' running.
                World.Universe("start")
            End Try
            Dim bob As New Person("Bob 101 101 10.1.2.4")
            w.People.Add(bob)
            ' Up to 30 seconds are allowed for the bot to log in again before it can greet Bob.
            Assert.Contains("Welcome Bob!", bob.WaitFor("Welcome ", 30))
        End Using
    End Sub

    ''' <summary>
    ''' Each row gives a citizen, password and world that the universe refuses, with the reason the
    ''' error log must show: wrong password, unknown citizen, a citizen without bot rights, and an
    ''' unknown world.
    ''' </summary>
    <Theory>
    <InlineData("200", "wrong", "testworld", "invalid password")>
    <InlineData("999", "secret", "testworld", "No citizenship with a matching citizen number")>
    <InlineData("300", "strangerpw", "testworld", "does not have bot rights")>
    <InlineData("200", "secret", "nowhere", "No world with a matching name")>
    Public Sub RefusedLoginsAreLoggedAndStopTheBot(citizen As String, password As String, world As String, reason As String)
        Using w As New World(login:=False)
            w.StartBot(citizen, password, world)
            Assert.Contains(reason, w.ErrorLog())
            ' A refused login leaves no connection behind.
            Assert.Null(w.Bot.greeterAW)
        End Using
    End Sub
End Class

Public Class ChatTests

    <Fact>
    Public Sub PlainChatIsRelayedInTheSpeakersColour()
        Using w As New World()
            Dim alice = w.Join("Alice 100 100 10.1.2.3")
            Dim bob = w.Join("Bob 101 101 10.1.2.4")
            alice.Send("say hello")
            ' Plain chat is relayed as a console line with two flag characters, the speaker's
            ' colour as six hex digits (000000 before any choice) and name, a tab and the text.
            Assert.Equal("console -- 000000 Alice:" & vbTab & "hello", bob.WaitFor("Alice:" & vbTab))
            ' A known colour name is accepted and an unknown one refused; after red the relay
            ' shows FF0000, and the choice is saved in users.ini.
            Assert.Contains("Your chat color is set to Red.", alice.Ask("<color red", "color"))
            Assert.Contains("Unknown color!", alice.Ask("<color blurple", "color"))
            alice.Send("say red")
            Assert.Equal("console -- FF0000 Alice:" & vbTab & "red", bob.WaitFor("Alice:" & vbTab))
            Assert.Contains("Color", File.ReadAllText(Path.Combine(World.Folder, "users.ini")))
        End Using
    End Sub

    <Fact>
    Public Sub TheChatFilterLoadedByItsButtonStarsItsWords()
        ' The files argument seeds filter.txt with heck, but the file is rewritten before the
        ' button loads it, so heck is not starred.
        Using w As New World(files:={"filter.txt", "heck"})
            w.Bot.chkChatFilter.Checked = True
            ' The blank line between the two words is skipped.
            File.WriteAllText(Path.Combine(World.Folder, "filter.txt"), "darn" & vbLf & vbLf & "drat" & vbLf)
            w.Bot.btnLoadChatfilter.PerformClick()
            Dim alice = w.Join("Alice 100 100 10.1.2.3")
            Dim bob = w.Join("Bob 101 101 10.1.2.4")
            alice.Send("say heck, Darn it, drat")
            ' Matching ignores case (Darn), and each filtered word becomes as many stars as it has
            ' letters, four here.
            Assert.EndsWith("Alice:" & vbTab & "heck, **** it, ****", bob.WaitFor("Alice:" & vbTab))
            ' A file without words filters nothing, and chat still goes on.
            File.WriteAllText(Path.Combine(World.Folder, "filter.txt"), "")
            w.Bot.btnLoadChatfilter.PerformClick()
            alice.Send("say darn")
            Assert.EndsWith("Alice:" & vbTab & "darn", bob.WaitFor("Alice:" & vbTab))
        End Using
    End Sub

    <Fact>
    Public Sub LocalChatReachesOnlyThoseNear()
        Using w As New World()
            Dim alice = w.Join("Alice 100 100 10.1.2.3")
            Dim bob = w.Join("Bob 101 101 10.1.2.4")
            Dim carol = w.Join("Carol 102 102 10.1.2.5")
            ' Bob moves 500000 units along both horizontal axes, far out of local range, while
            ' Carol stays near Alice.
            bob.Send("move 500000 0 500000 0")
            bob.Got("")
            Assert.Contains("Your chat is set to locally.", alice.Ask("<chat local", "chat is set"))
            alice.Send("say psst")
            carol.WaitFor("Alice:" & vbTab & "psst")
            Assert.False(bob.Got("psst"))
            ' Alice quits and comes back as a new person; her local setting is read back to her on
            ' entry, so it is kept per user.
            alice.Send("quit")
            alice = New Person("Alice 100 100 10.1.2.3")
            w.People.Add(alice)
            alice.WaitFor("Your chat is set to locally.")
            ' Switching back to global chat lets far-away Bob hear her again.
            Assert.Contains("globally", alice.Ask("<chat global", "chat is set"))
            alice.Send("say all")
            bob.WaitFor("Alice:" & vbTab & "all")
        End Using
    End Sub

    <Fact>
    Public Sub UntickingTheOptionsBoxBringsBackLocalChat()
        ' Settings.xml starts the bot with the options off, and unticking the box at run time must
        ' turn the chat command on again.
        Using w As New World(files:={"Settings.xml", "<Settings><OptionsDisabled>True</OptionsDisabled></Settings>"})
            Dim alice = w.Join("Alice 100 100 10.1.2.3")
            Dim bob = w.Join("Bob 101 101 10.1.2.4")
            Dim carol = w.Join("Carol 102 102 10.1.2.5")
            w.Bot.chkOptionsDisabled.Checked = False
            bob.Send("move 500000 0 500000 0")
            bob.Got("")
            alice.Ask("<chat local", "Your chat is set to locally.")
            alice.Send("say psst")
            carol.WaitFor("Alice:" & vbTab & "psst")
            Assert.False(bob.Got("psst"))
        End Using
    End Sub

    <Fact>
    Public Sub MuteStopsChatOnlyForTheAskerWhileTheOptionsAreOn()
        Using w As New World()
            Dim alice = w.Join("Alice 100 100 10.1.2.3")
            Dim bob = w.Join("Bob 101 101 10.1.2.4")
            Dim carol = w.Join("Carol 102 102 10.1.2.5")
            ' While the options are on, help lists the mute command.
            Assert.Contains("mute NAME", bob.Ask("<help", "Commands:"))
            bob.Ask("<mute Alice", "Alice is muted.")
            alice.Send("say one")
            carol.WaitFor("Alice:" & vbTab & "one")
            ' Muting hides Alice only from Bob; Carol still hears her.
            Assert.False(bob.Got("one"))
            bob.Ask("<unmute Alice", "Alice is unmuted.")
            alice.Send("say two")
            bob.WaitFor("Alice:" & vbTab & "two")
            ' Ticking the box switches mute off and drops it from help.
            w.Bot.chkOptionsDisabled.Checked = True
            bob.Ask("<mute Alice", "That command is switched off!")
            Assert.DoesNotContain("mute NAME", bob.Ask("<help", "Commands:"))
        End Using
    End Sub

    <Fact>
    Public Sub GlobalMuteInsteadOfEjectSilencesTheUser()
        Using w As New World()
            ' Eject is allowed and CheckBox1 is ticked; as the assertions show, the eject command
            ' then mutes for the given minutes, and the log records a mute.
            w.Bot.chkAllowEject.Checked = True
            w.Bot.CheckBox1.Checked = True
            Dim alice = w.Join("Alice 100 100 10.1.2.3")
            Dim bob = w.Join("Bob 101 101 10.1.2.4")
            alice.Ask("<eject 5 Bob", "Bob is muted for 5 minutes.")
            ' A muted user's chat is not relayed: Bob is told he is muted and Alice gets nothing.
            bob.Ask("say hi", "You are muted")
            Assert.False(alice.Got("Bob:" & vbTab))
            Assert.Contains("Alice muted Bob for 5 minutes", File.ReadAllText(Path.Combine(World.Folder, "Eject_Log.txt")))
        End Using
    End Sub

    <Fact>
    Public Sub PublicSpeakersChatBoldUntilTheyHideIt()
        Using w As New World()
            Dim carol = w.Join("Carol 102 102 10.1.2.5")
            Dim bob = w.Join("Bob 101 101 10.1.2.4")
            carol.Send("say loud")
            ' Carol is a public speaker, so her chat arrives with the bold flag B until pshide
            ' turns it off; Bob, not a speaker, is refused the command.
            Assert.StartsWith("console B-", bob.WaitFor("Carol:" & vbTab))
            carol.Ask("<pshide", "You have bold chat turned off.")
            carol.Send("say quiet")
            Assert.StartsWith("console --", bob.WaitFor("Carol:" & vbTab))
            Assert.Contains("not allowed", bob.Ask("<pshide", "allowed"))
        End Using
    End Sub

    <Fact>
    Public Sub LeavingIsAnnouncedToEjectHolders()
        Using w As New World()
            Dim alice = w.Join("Alice 100 100 10.1.2.3")
            Dim bob = w.Join("Bob 101 101 10.1.2.4")
            bob.Send("quit")
            ' Eject holder Alice is told of the leave with Bob's session number, and Bob's row,
            ' named in column 0, is gone from users_aw.
            Assert.Contains("Bob did just leave (Session#: " & bob.Session, alice.WaitFor("did just leave"))
            Assert.DoesNotContain(w.Bot.users_aw.Cast(Of Object()), Function(r) r(0) = "Bob")
        End Using
    End Sub
End Class

Public Class CommandTests

    <Fact>
    Public Sub JumpPointsAreCreatedListedVisitedAndDeleted()
        Using w As New World()
            Dim alice = w.Join("Alice 100 100 10.1.2.3")
            Dim guest = w.Join("""Guest"" 0 0 10.1.2.9")
            Dim ini As String = Path.Combine(World.Folder, "JumpPoints.ini")
            ' Alice starts with no jump points.
            alice.Ask("<jump list", "You have these jump points: none")
            alice.Send("move 3000 0 12000 900")
            ' The point is saved in JumpPoints.ini as text: 12000 and 3000 become 12N and 3W
            ' (divided by 1000), height 0 becomes 0a, and rotation 900 becomes 90 (divided by 10).
            alice.Ask("<jump create home", "A jump point named ""home"" has been created")
            Assert.Contains("home=12N 3W 0a 90", File.ReadAllText(ini))
            alice.Ask("<jump list", "You have these jump points: home")
            Assert.Contains("created by Alice", alice.Ask("<jump info home", "was created by"))
            ' A guest may use a jump point and is teleported to the stored 3000 0 12000 900, but
            ' may not create one.
            guest.Send("say <jump home")
            Assert.Equal("teleport 3000 0 12000 900", guest.WaitFor("teleport"))
            Assert.Contains("not allowed", guest.Ask("<jump create mine", "allowed"))
            ' Deleting removes the entry from the file, and jumping to it afterwards is answered
            ' with an error.
            alice.Ask("<jump delete home", "has been deleted")
            Assert.DoesNotContain("home", File.ReadAllText(ini))
            alice.Ask("<jump home", "No Jump Point named ""home"" exists")
        End Using
    End Sub

    <Fact>
    Public Sub CitizenLookupsAnswer()
        Using w As New World()
            Dim bob = w.Join("Bob 101 101 10.1.2.4")
            ' Lookups work both ways, and an unknown number gets an error; the upper-case command
            ' without an argument still gets the usage line, so command names ignore case.
            bob.Ask("<citnum Carol", "Citizen Carol is number 102")
            bob.Ask("<citname 100", "Number 100 is citizen Alice")
            bob.Ask("<citname 4242", "Error: No such user!")
            bob.Ask("<CITNUM", "Usage: <citnum NAME")
        End Using
    End Sub

    <Fact>
    Public Sub EjectRemovesTheUserAndIsLogged()
        ' Admins.txt lists Alice's number 100 and eject is allowed; Bob, not listed, is refused.
        Using w As New World(files:={"Admins.txt", "100"})
            w.Bot.chkAllowEject.Checked = True
            Dim alice = w.Join("Alice 100 100 10.1.2.3")
            Dim bob = w.Join("Bob 101 101 10.1.2.4")
            Assert.Contains("not allowed", bob.Ask("<eject 5 Alice", "allowed"))
            alice.Send("say <eject 5 Bob")
            ' Five minutes reach the ejected user as 5 × 60 = 300 seconds.
            Assert.Equal("eject 300", bob.WaitFor("eject"))
            alice.WaitFor("Bob is ejected for 5 minutes.")
            ' The eject is written to Eject_Log.txt and listed back by ejects.
            Assert.Contains("Alice ejected Bob for 5 minutes", File.ReadAllText(Path.Combine(World.Folder, "Eject_Log.txt")))
            Assert.Contains("Alice ejected Bob", alice.Ask("<ejects", "ejected"))
        End Using
    End Sub

    <Fact>
    Public Sub WhisperAndInfoReachOnlyWhomTheyMay()
        Using w As New World()
            Dim alice = w.Join("Alice 100 100 10.1.2.3")
            Dim bob = w.Join("Bob 101 101 10.1.2.4")
            Dim carol = w.Join("Carol 102 102 10.1.2.5")
            ' A whisper reaches only the named user, prefixed with the bot's name and the
            ' sender's.
            alice.Send("say <whisper Bob see you later")
            Assert.Equal("whisper [Greeter]: Alice whispers: see you later", bob.WaitFor("whisper"))
            Assert.False(carol.Got("see you later"))
            ' Info is answered first with a searching line, then with name, citizen number,
            ' session, address and country; Bob, without the right, is refused.
            alice.Ask("<info Bob", "Searching info on Bob")
            Dim info = alice.WaitFor("Name: Bob")
            Assert.Contains("Citizen #: 101", info)
            Assert.Contains("Session: " & bob.Session & ", IP: 10.1.2.4, Country: Sweden (SE)", info)
            Assert.Contains("not allowed", bob.Ask("<info Alice", "allowed"))
        End Using
    End Sub

    <Fact>
    Public Sub AdminCommandsGrantBuildRightsAndAreRefusedToOthers()
        ' Admins.txt names only Admin (#1), and both build options are allowed.
        Using w As New World(files:={"Admins.txt", "1"})
            w.Bot.chkAllowBuild.Checked = True
            w.Bot.chkAllowAdminBuild.Checked = True
            Dim admin = w.Join("Admin 1 1 10.1.2.1")
            Dim carol = w.Join("Carol 102 102 10.1.2.5")
            Assert.Contains("not allowed", carol.Ask("<builder add 102", "allowed"))
            ' Adding 102 writes it as a line of BuildRights.txt; Carol's first build then
            ' succeeds, and a second is answered as already added.
            admin.Ask("<builder add 102", "Build rights for 102 added.")
            Assert.Contains("102", File.ReadAllLines(Path.Combine(World.Folder, "BuildRights.txt")))
            carol.Ask("<build", "You can now build again!")
            carol.Ask("<build", "You are already added to build rights!")
            admin.Ask("<jumps all", "All jump points created in the bot:")
            ' Deleting removes that line again.
            admin.Ask("<builder delete 102", "Build rights for 102 deleted.")
            Assert.DoesNotContain("102", File.ReadAllLines(Path.Combine(World.Folder, "BuildRights.txt")))
        End Using
    End Sub

    <Fact>
    Public Sub HelpListsWhatTheAskerMayUseAndUnknownCommandsAreAnswered()
        Using w As New World(files:={"Admins.txt", "1"})
            Dim admin = w.Join("Admin 1 1 10.1.2.1")
            Dim guest = w.Join("""Guest"" 0 0 10.1.2.9")
            ' Help shows only what the asker may use: a guest sees neither jump create nor reboot,
            ' the admin sees reboot, and an unknown command gets its own answer.
            Dim forGuest = guest.Ask("<help", "Commands:")
            Assert.DoesNotContain("jump create", forGuest)
            Assert.DoesNotContain("reboot", forGuest)
            Assert.Contains("reboot", admin.Ask("<help", "Commands:"))
            guest.Ask("<dance", "Unknown command!")
        End Using
    End Sub

    <Fact>
    Public Sub BuildWorksOnTheFirstLogin()
        Using w As New World()
            ' With build allowed, Alice counts as added from her first login, so build tells her
            ' so.
            w.Bot.chkAllowBuild.Checked = True
            Dim alice = w.Join("Alice 100 100 10.1.2.3")
            alice.Ask("<build", "You are already added to build rights!")
        End Using
    End Sub
End Class
