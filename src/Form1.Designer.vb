Partial Class Form1
    Inherits System.Windows.Forms.Form

    Friend WithEvents txtBotName As System.Windows.Forms.TextBox
    Friend WithEvents chkNameDB As System.Windows.Forms.CheckBox

End Class
