' Stand-in for the outside update helper (AutoUpdate library): fetches a plain manifest from the
' update url, downloads each listed file that is newer than the one beside the program, and starts
' the program again when it replaced something.
'
' Manifest (url & "manifest.txt"), one line per file:  FILENAME VERSION
' VERSION is either a dotted assembly version (1.0.2.0), compared with the assembly version of the
' local .exe/.dll, or a timestamp yyyyMMddHHmmss, compared with the local file's last-write time.
Imports System.Globalization
Imports System.IO
Imports System.Net
Imports System.Reflection

Namespace AutoUpdate

    Public Class AutoUpdate

        ''' <summary>Installs newer files; True when something was replaced and the program was started again.</summary>
        Public Shared Function UpdateFiles(ByVal url As String) As Boolean
            Return Update(url, False)
        End Function

        ''' <summary>As UpdateFiles, and tells the user when there is nothing newer or the server cannot be reached.</summary>
        Public Shared Function UpdateFilesManual(ByVal url As String) As Boolean
            Return Update(url, True)
        End Function

        Private Shared Function Update(ByVal url As String, ByVal tellUser As Boolean) As Boolean
            Dim replaced As Boolean = False
            Try
                Using client As New WebClient
                    client.Encoding = System.Text.Encoding.UTF8
                    Dim manifest As String = client.DownloadString(url & "manifest.txt")

                    For Each line As String In manifest.Split(New Char() {ControlChars.Cr, ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)
                        Dim parts As String() = line.Split(New Char() {" "c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
                        ' Only plain file names beside the program are updated.
                        If parts.Length = 2 AndAlso parts(0) = Path.GetFileName(parts(0)) Then
                            Dim target As String = Path.Combine(Application.StartupPath, parts(0))
                            If IsNewer(parts(1), target) Then
                                Download(client, url & Uri.EscapeDataString(parts(0)), target, parts(1))
                                replaced = True
                            End If
                        End If
                    Next
                End Using
            Catch ex As Exception
                If tellUser Then
                    MessageBox.Show("The update server could not be reached. Please try again later." & vbNewLine & ex.Message, "Update", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
                Return False
            End Try

            If Not replaced Then
                If tellUser Then
                    MessageBox.Show("No updates available. You have the latest version.", "Update", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
                Return False
            End If

            ' The caller exits right after True, so the new version is started here.
            Try
                Dim start As ProcessStartInfo
                If Type.GetType("Mono.Runtime") IsNot Nothing Then
                    start = New ProcessStartInfo("mono", """" & Application.ExecutablePath & """")
                Else
                    start = New ProcessStartInfo(Application.ExecutablePath)
                End If
                start.UseShellExecute = False
                start.WorkingDirectory = Application.StartupPath
                Process.Start(start)
            Catch ex As Exception
                ' The files are in place for the next start; the running program goes on.
                Return False
            End Try
            Return True
        End Function

        ' A missing file counts as older. Otherwise the versions are compared when both are
        ' assembly versions, else the manifest's timestamp with the file's last-write time.
        Private Shared Function IsNewer(ByVal remoteVersion As String, ByVal target As String) As Boolean
            If Not File.Exists(target) Then
                Return True
            End If
            Dim remote As Version = Nothing
            If Version.TryParse(remoteVersion, remote) Then
                Try
                    Return remote > AssemblyName.GetAssemblyName(target).Version
                Catch ex As Exception
                    ' Not an assembly: compared by time below.
                End Try
            End If
            Dim localStamp As String = File.GetLastWriteTimeUtc(target).ToString("yyyyMMddHHmmss", CultureInfo.InvariantCulture)
            Return remoteVersion.Length = localStamp.Length AndAlso String.CompareOrdinal(remoteVersion, localStamp) > 0
        End Function

        ' Downloads to a temporary name, then moves the old file aside (a running program or a loaded
        ' library may be renamed, not overwritten) and puts the new one in its place.
        Private Shared Sub Download(ByVal client As WebClient, ByVal fileUrl As String, ByVal target As String, ByVal remoteVersion As String)
            Dim newName As String = target & ".new"
            Dim oldName As String = target & ".old"
            client.DownloadFile(fileUrl, newName)
            If File.Exists(oldName) Then
                Try
                    File.Delete(oldName)
                Catch ex As Exception
                End Try
            End If
            If File.Exists(target) Then
                File.Move(target, oldName)
            End If
            File.Move(newName, target)

            ' A timestamped file gets the manifest's time, so that it is not taken as older next time.
            Dim stamp As Date
            If Date.TryParseExact(remoteVersion, "yyyyMMddHHmmss", CultureInfo.InvariantCulture, DateTimeStyles.None, stamp) Then
                File.SetLastWriteTimeUtc(target, stamp)
            End If
        End Sub

    End Class

End Namespace
