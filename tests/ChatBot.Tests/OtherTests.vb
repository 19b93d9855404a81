Imports ChatBot.QuickNDirtyXML

Public Class SettingsTests

    <Fact>
    Public Sub SavedPasswordIsReadBackAndAForeignOneEmptiesTheBox()
        Using w As New World(login:=False)
            w.Bot.txtCitNum.Text = "200"
            w.Bot.txtPpw.Text = "s3cret!"
            w.Bot.Close()
        End Using
        Dim settings As New Settings
        Assert.NotEqual("s3cret!", settings.GetSetting("Settings/Pass", ""))
        Using w As New World(login:=False, keepSettings:=True)
            Assert.Equal("200", w.Bot.txtCitNum.Text)
            Assert.Equal("s3cret!", w.Bot.txtPpw.Text)
        End Using
        settings.PutSetting("Settings/Pass", "bm90IG1pbmUgYXQgYWxs")
        Using w As New World(login:=False, keepSettings:=True)
            Assert.Equal("", w.Bot.txtPpw.Text)
        End Using
    End Sub

    <Fact>
    Public Sub SettingsComeBackAsTheTypesStored()
        Dim settings As New Settings
        Dim day As Date = #5/6/2030 7:08:09 AM#
        settings.PutSetting("Settings/UsersDBTime", day)
        settings.PutSetting("Settings/BotColor", -8388353)
        settings.PutSetting("Settings/Tab", True)
        Dim back As Date = settings.GetSetting("Settings/UsersDBTime", "2000-01-01")
        Dim color As Integer = settings.GetSetting("Settings/BotColor", 0)
        Dim tab As Boolean = settings.GetSetting("Settings/Tab", False)
        Assert.Equal(day, back)
        Assert.Equal(-8388353, color)
        Assert.True(tab)
        Assert.Equal("none", settings.GetSetting("Settings/Missing", "none"))
    End Sub
End Class

Public Class QueryTests

    <Fact>
    Public Sub ObjectQueryFillsTheGrid()
        Using w As New World()
            Dim query = w.Query()
            Assert.Equal("testworld", query.txtWorld.Text)
            Assert.StartsWith("Query complete", query.lblStatus.Text)
            Assert.Contains(query.dg.Rows.Cast(Of DataGridViewRow), Function(r) CStr(r.Cells(1).Value).Contains("pp16.rwx"))
            query.Close()
        End Using
    End Sub
End Class

Public Class SignTests

    <Fact>
    Public Sub StreamTitleIsWrittenOnOwnedSignsOnly()
        Dim title As String = "DJ " & Guid.NewGuid().ToString("N").Substring(0, 8)
        Using w As New World(files:={"BodyText.txt", "Stream Title: " & title})
            w.Bot.txtSHOUTdjid.Text = "1002"
            w.Bot.chkSHOUTdj.Checked = True
            Assert.True(World.PumpUntil(Function() w.Bot.lblDJ.Text = title))
            World.PumpUntil(Function() False, 1)
            Dim query = w.Query(title)
            Assert.StartsWith("Query complete: 1 object found", query.lblStatus.Text)
            query.Close()
        End Using
        Using w As New World(files:={"BodyText.txt", "Stream Title: not mine"})
            w.Bot.txtSHOUTdjid.Text = "1004"
            w.Bot.chkSHOUTdj.Checked = True
            Assert.True(World.PumpUntil(Function() Not w.Bot.chkSHOUTdj.Checked))
            Assert.Contains("Wrong owner of the Object ID: 1004", w.ErrorLog())
        End Using
    End Sub

    <Fact>
    Public Sub PicturesAreFlippedOnTheBoard()
        Dim picture As String = Guid.NewGuid().ToString("N").Substring(0, 8) & ".jpg"
        Using w As New World()
            w.Bot.arr_pics.Add(picture)
            w.Bot.txtPicsURL.Text = "http://files.example/pics/"
            w.Bot.txtPicID.Text = "1003"
            GetType(Form1).GetMethod("ChangePics", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(w.Bot, Nothing)
            Assert.Equal("Showing picture: " & picture, w.Bot.lblPic.Text)
            Dim query = w.Query()
            Assert.Contains(query.dg.Rows.Cast(Of DataGridViewRow), Function(r) CStr(r.Cells(3).Value).Contains("create picture http://files.example/pics/" & picture))
            query.Close()
        End Using
    End Sub
End Class

Public Class UpdateTests

    <Fact>
    Public Sub CheckForUpdatesFetchesTheCitizenListAndSaysWhenNothingIsNewer()
        Using w As New World(login:=False)
            w.Bot.chkUsersDB.Checked = True
            Assert.Equal(1, World.AnswerMessageBoxes(Sub() w.Bot.Button3.PerformClick()))
            Assert.Contains("101 Bob", File.ReadAllText(Path.Combine(World.Folder, "Users.txt")))
            Assert.True(w.Bot.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub StartupEntryFollowsTheCheckBox()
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
