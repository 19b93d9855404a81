' Gives the form a private delegate type for a Sub that takes one String argument.
Partial Class Form1
    Inherits System.Windows.Forms.Form

    Private Delegate Sub Upd_Error(ByVal text As String)
End Class
