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
            w.Bot.TabControl1.SelectedTab = w.Bot.TabPage3
            w.Bot.btnQuery.PerformClick()
            Dim query As frmQuery = ChatBot.My.MyProject.Forms.frmQuery
            Assert.Equal("testworld", query.txtWorld.Text)
            query.Button1.PerformClick()
            Dim until As Date = Now.AddSeconds(20)
            While Not query.lblStatus.Text.StartsWith("Query complete") AndAlso Now < until
                Person.Pump()
            End While
            Assert.StartsWith("Query complete", query.lblStatus.Text)
            Assert.True(query.dg.Rows.Count > 0)
            query.Close()
        End Using
    End Sub
End Class
