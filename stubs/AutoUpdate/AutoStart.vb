' Stand-in for the outside update helper's AutoStart (AutoUpdate library): a start entry for the
' program in the user's Startup folder. On Windows that is a .url file in the Startup folder; under
' Mono on Linux, where there is no Startup folder, a .desktop file in ~/.config/autostart.
Imports System.IO

Namespace AutoUpdate

    Public Class AutoStart

        Public Shared ReadOnly Current As New AutoStart

        ''' <summary>Whether the start entry is there; setting it writes or deletes the entry.</summary>
        Public Property EnabledThroughStartupMenu As Boolean
            Get
                Return File.Exists(EntryPath())
            End Get
            Set(ByVal value As Boolean)
                Dim entry As String = EntryPath()
                If value Then
                    Directory.CreateDirectory(Path.GetDirectoryName(entry))
                    File.WriteAllText(entry, EntryText())
                ElseIf File.Exists(entry) Then
                    File.Delete(entry)
                End If
            End Set
        End Property

        Private Shared Function ProgramName() As String
            Return Path.GetFileNameWithoutExtension(Application.ExecutablePath)
        End Function

        Private Shared Function EntryPath() As String
            Dim folder As String = Environment.GetFolderPath(Environment.SpecialFolder.Startup)
            If folder <> "" Then
                Return Path.Combine(folder, ProgramName() & ".url")
            End If
            Dim config As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
            If String.IsNullOrEmpty(config) Then
                config = Path.Combine(Environment.GetEnvironmentVariable("HOME"), ".config")
            End If
            Return Path.Combine(config, "autostart", ProgramName() & ".desktop")
        End Function

        Private Shared Function EntryText() As String
            Dim exe As String = Application.ExecutablePath
            If EntryPath().EndsWith(".url") Then
                Return "[InternetShortcut]" & vbCrLf & "URL=" & New Uri(exe).AbsoluteUri & vbCrLf
            End If
            ' Exec quoting of the desktop entry format: \ " ` $ are escaped inside quotes, % is doubled.
            Dim quoted As String = exe.Replace("\", "\\\\").Replace("""", "\\""").Replace("`", "\\`").Replace("$", "\\$").Replace("%", "%%")
            Return "[Desktop Entry]" & vbLf &
                "Type=Application" & vbLf &
                "Name=" & ProgramName() & vbLf &
                "Exec=env MONO_IOMAP=all mono """ & quoted & """" & vbLf &
                "Path=" & Application.StartupPath & vbLf &
                "X-GNOME-Autostart-enabled=true" & vbLf
        End Function

    End Class

End Namespace
