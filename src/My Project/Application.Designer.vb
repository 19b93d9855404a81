Namespace My

    ''' <summary>
    ''' Starts the program with Form1, the My.Forms default instance, as its main form, so that
    ''' frmQuery's Form1.txtCitNum and Form1.greeterAW reach the running form.
    ''' </summary>
    Partial Friend Class MyApplication

        Public Sub New()
            MyBase.New(Global.Microsoft.VisualBasic.ApplicationServices.AuthenticationMode.Windows)
            Me.IsSingleInstance = False
            Me.EnableVisualStyles = True
            Me.SaveMySettingsOnExit = True
            Me.ShutdownStyle = Global.Microsoft.VisualBasic.ApplicationServices.ShutdownMode.AfterMainFormCloses
        End Sub

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.ChatBot.Form1
        End Sub
    End Class

End Namespace
