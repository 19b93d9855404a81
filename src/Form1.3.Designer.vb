Partial Class Form1
    Inherits System.Windows.Forms.Form

    Friend WithEvents AWTimer As System.Windows.Forms.Timer
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents txtLog As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents chkChatFilter As System.Windows.Forms.CheckBox
    Friend WithEvents btnLoadChatfilter As System.Windows.Forms.Button
    Friend WithEvents btnEditChatFilter As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents txtNewUserDays As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtLocalChat As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtMaxJumps As System.Windows.Forms.TextBox
    Friend WithEvents chkJumpPoints As System.Windows.Forms.CheckBox
    Friend WithEvents chkAnnounceNewUsers As System.Windows.Forms.CheckBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents chkLogEject As System.Windows.Forms.CheckBox
    Friend WithEvents chkWhisper As System.Windows.Forms.CheckBox
    Friend WithEvents chkAllowEject As System.Windows.Forms.CheckBox
    Friend WithEvents chkAnnounceAll As System.Windows.Forms.CheckBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents chkAnnounceEjectRights As System.Windows.Forms.CheckBox
    Friend WithEvents btnDefaultColor As System.Windows.Forms.Button
    Friend WithEvents chkAnnouncePSRights As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents chkItalicBotInfo As System.Windows.Forms.CheckBox
    Friend WithEvents chkBoldBotInfo As System.Windows.Forms.CheckBox
    Friend WithEvents chkItalicBot As System.Windows.Forms.CheckBox
    Friend WithEvents btnBotColorInfo As System.Windows.Forms.Button
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents chkTab As System.Windows.Forms.CheckBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents chkShowBotName As System.Windows.Forms.CheckBox
    Friend WithEvents chkBoldBot As System.Windows.Forms.CheckBox
    Friend WithEvents txtPrefix As System.Windows.Forms.TextBox
    Friend WithEvents btnBotColor As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents txtUpdateMinute As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents txtUpdateHour As System.Windows.Forms.TextBox

End Class
