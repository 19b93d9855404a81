Imports System.Net.Sockets
Imports System.Reflection
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' A person in the stand-in universe, connected over TCP as `nc` would be. Every line the
''' universe sends to this session is kept in Lines.
''' </summary>
Public Class Person
    Implements IDisposable

    Private ReadOnly client As New TcpClient("127.0.0.1", 6670)
    Private ReadOnly writer As StreamWriter
    Public ReadOnly Lines As New List(Of String)
    Public ReadOnly Session As Integer

    ''' <summary>first: "NAME CITIZEN PRIVILEGE IP", as a person types it.</summary>
    Public Sub New(first As String)
        Dim reader As New StreamReader(client.GetStream())
        writer = New StreamWriter(client.GetStream()) With {.AutoFlush = True, .NewLine = vbLf}
        writer.WriteLine(first)
        Session = CInt(reader.ReadLine().Split(" "c)(1))
        Dim t As New Thread(Sub()
                                Try
                                    Dim line As String = reader.ReadLine()
                                    While line IsNot Nothing
                                        SyncLock Lines
                                            Lines.Add(line)
                                        End SyncLock
                                        line = reader.ReadLine()
                                    End While
                                Catch
                                End Try
                            End Sub)
        t.IsBackground = True
        t.Start()
    End Sub

    Public Sub Send(line As String)
        writer.WriteLine(line)
    End Sub

    ''' <summary>Pumps the bot until a received line contains text; returns that line.</summary>
    Public Function WaitFor(text As String, Optional seconds As Integer = 8) As String
        Dim until As Date = Now.AddSeconds(seconds)
        Do
            SyncLock Lines
                For Each l In Lines
                    If l.Contains(text) Then
                        Lines.Remove(l)
                        Return l
                    End If
                Next
            End SyncLock
            If Now > until Then Throw New Xunit.Sdk.XunitException("No line with """ & text & """; got:" & vbLf & String.Join(vbLf, Lines))
            Pump()
        Loop
    End Function

    ''' <summary>Pumps the bot for a short while and tells whether any received line contains text.</summary>
    Public Function Got(text As String, Optional seconds As Double = 0.5) As Boolean
        Dim until As Date = Now.AddSeconds(seconds)
        While Now < until
            Pump()
        End While
        SyncLock Lines
            Return Lines.Any(Function(l) l.Contains(text))
        End SyncLock
    End Function

    ''' <summary>Says text and waits for the reply that contains answer.</summary>
    Public Function Ask(text As String, answer As String) As String
        SyncLock Lines
            Lines.Clear()
        End SyncLock
        Send("say " & text)
        Return WaitFor(answer)
    End Function

    Public Shared Sub Pump()
        AW.Utility.Wait(0)
        Application.DoEvents()
        Thread.Sleep(20)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            Send("quit")
        Catch
        End Try
        client.Close()
    End Sub
End Class

''' <summary>
''' Starts the program's main form as a user does, behind the licence check: Form1 is shown (its
''' Load reads the settings and shows the licence message, which is answered), then the login
''' boxes and the world box are filled and AWworld is called.
''' </summary>
Public Class World
    Implements IDisposable

    Public ReadOnly Bot As Form1
    Public ReadOnly People As New List(Of Person)
    Public ReadOnly LicenceMessages As List(Of String)
    Public Shared ReadOnly Folder As String = Application.StartupPath

    Public Sub New(Optional login As Boolean = True, Optional files As String() = Nothing, Optional keepSettings As Boolean = False)
        For Each f In {"Admins.txt", "BuildRights.txt", "EjectRights.txt", "JumpPoints.ini", "users.ini", "filter.txt", "Eject_Log.txt", "Error_Log.txt", "BodyText.txt", "Users.txt"}
            File.Delete(Path.Combine(Folder, f))
        Next
        If Not keepSettings Then File.Delete(Path.Combine(Folder, "Settings.xml"))
        If files IsNot Nothing Then
            For i = 0 To files.Length - 1 Step 2
                File.WriteAllText(Path.Combine(Folder, files(i)), files(i + 1))
            Next
        End If
        ' The default instance, as the program starts it: frmQuery reaches the running bot through it.
        Bot = ChatBot.My.MyProject.Forms.Form1
        LicenceMessages = AnswerMessageBoxes(Sub() Bot.Show())
        If login Then StartBot("200", "secret", "testworld")
    End Sub

    ''' <summary>Runs action while a timer closes every message box it opens; returns their texts.</summary>
    Public Shared Function AnswerMessageBoxes(action As Action) As List(Of String)
        Dim texts As New List(Of String)
        Dim timer As New System.Windows.Forms.Timer With {.Interval = 200}
        AddHandler timer.Tick, Sub()
                                   For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                       If f.GetType().Name.Contains("MessageBox") Then
                                           ' Mono's message box keeps its text in this field.
                                           texts.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                                           f.Close()
                                       End If
                                   Next
                               End Sub
        timer.Start()
        action()
        timer.Stop()
        timer.Dispose()
        Return texts
    End Function

    ''' <summary>Stops or starts the stand-in universe with stubs/start.sh.</summary>
    Public Shared Sub Universe(command As String)
        Diagnostics.Process.Start("bash", Path.Combine(Folder, "../../../../../stubs/start.sh") & " " & command).WaitForExit()
    End Sub

    Public Sub StartBot(citizen As String, password As String, world As String)
        Bot.txtCitNum.Text = citizen
        Bot.txtPpw.Text = password
        Bot.txtBotName.Text = "Greeter"
        Bot.txtWorld.Text = world
        Bot.AWworld()
    End Sub

    ''' <summary>Connects a person and waits until the bot has greeted them.</summary>
    Public Function Join(first As String) As Person
        Dim p As New Person(first)
        People.Add(p)
        p.WaitFor("Welcome ")
        p.Got("", 0.3)
        SyncLock p.Lines
            p.Lines.Clear()
        End SyncLock
        Return p
    End Function

    ''' <summary>Pumps the bot until done() holds; returns whether it did in time.</summary>
    Public Shared Function PumpUntil(done As Func(Of Boolean), Optional seconds As Integer = 20) As Boolean
        Dim until As Date = Now.AddSeconds(seconds)
        While Not done() AndAlso Now < until
            Person.Pump()
        End While
        Return done()
    End Function

    ''' <summary>Runs frmQuery's 3x3 query from the Misc tab, as a user does; returns the window when done.</summary>
    Friend Function Query(Optional description As String = "") As frmQuery
        Bot.TabControl1.SelectedTab = Bot.TabPage3
        Bot.btnQuery.PerformClick()
        Dim window As frmQuery = ChatBot.My.MyProject.Forms.frmQuery
        window.txtDescription.Text = description
        window.Button1.PerformClick()
        PumpUntil(Function() window.lblStatus.Text.StartsWith("Query complete"))
        Return window
    End Function

    ''' <summary>Tail of the program's error log.</summary>
    Public Function ErrorLog() As String
        Dim f As String = Path.Combine(Folder, "Error_Log.txt")
        Return If(File.Exists(f), File.ReadAllText(f), "")
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each p In People
            p.Dispose()
        Next
        Try
            Bot.TabControl1.SelectedTab = Bot.TabPage1
            If Bot.greeterAW IsNot Nothing Then Bot.btnKillBot.PerformClick()
        Catch
        End Try
        Bot.Dispose()
    End Sub
End Class
