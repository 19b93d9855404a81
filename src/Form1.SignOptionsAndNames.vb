' Turns tracking of "Now Playing" and "Stream Title" object IDs on and off, and looks up the
' numbers listed in the Admins, Eject and Build Rights boxes. Each checkbox checks its ID box
' before locking it. In both directions it clears the shared CurrentSong or CurrentDJ value and
' its label. Each lookup button matches every nonblank line against the first item of each
' UsersArr entry and shows one message line per number. Dispose frees the designer component list
' before the base form.
Imports System
Imports System.IO
Imports System.Net.Sockets
Imports System.ComponentModel
Imports Newtonsoft
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports System.Windows.Forms

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private Sub chkSHOUTenable_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkSHOUTenable.CheckedChanged
        If chkSHOUTenable.Checked Then

            Dim readyIDs() As String
            ' The separator is a comma when any comma is present, otherwise a single space. So
            ' "12,34" and "12 34" both give "12" and "34", while "12  34" gives "12", "" and "34",
            ' and the empty piece fails the check below.
            If txtSHOUTobjID.Text.Contains(",") Then
                readyIDs = txtSHOUTobjID.Text.Split(",")
            Else
                readyIDs = txtSHOUTobjID.Text.Split(" ")
            End If

            For Each readyID As String In readyIDs
                ' A string compared with Nothing equals the empty string here, so an empty box or
                ' an empty piece from doubled separators counts as invalid.
                If readyID = Nothing Or IsNumeric(readyID) = False Then
                    WriteLog("Error_Log.txt", "Change Signs - Wrong format of the Object ID(s) on ""Now Playing"". Make sure there are no extra spaces between the ID's.")
                    ' Unchecking raises this handler again. Its Else branch then re-enables the
                    ' box and clears CurrentSong and the label before Exit Sub returns here.
                    chkSHOUTenable.Checked = False

                    Exit Sub
                End If
            Next

            ' The box stays locked while tracking is on, so the checked IDs cannot be edited until
            ' the checkbox is cleared.
            txtSHOUTobjID.Enabled = False

            CurrentSong = Nothing
            lblMusic.Text = Nothing
            ' The StreamWriter opens without append, so writing the empty string leaves
            ' Curr_song.txt empty.
            Dim sw As New StreamWriter(Application.StartupPath & "\Curr_song.txt")
            sw.Write("")
            sw.Close()
        Else
            ' Clearing on uncheck too means the next check starts with no current song.
            CurrentSong = Nothing
            lblMusic.Text = Nothing

            txtSHOUTobjID.Enabled = True
        End If
    End Sub

    Private Sub chkSHOUTdj_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkSHOUTdj.CheckedChanged
        If chkSHOUTdj.Checked Then

            Dim readyIDs() As String
            If txtSHOUTdjid.Text.Contains(",") Then
                readyIDs = txtSHOUTdjid.Text.Split(",")
            Else
                readyIDs = txtSHOUTdjid.Text.Split(" ")
            End If

            ' This is the same check as for Now Playing. A failure unchecks the box, which
            ' re-enters this handler through the Else branch.
            For Each readyID As String In readyIDs
                If readyID = Nothing Or IsNumeric(readyID) = False Then
                    WriteLog("Error_Log.txt", "Change Signs - Wrong format of the Object ID(s) on ""Stream Title"". Make sure there are no extra spaces between the ID's.")
                    chkSHOUTdj.Checked = False

                    Exit Sub
                End If
            Next

            txtSHOUTdjid.Enabled = False

            ' Unlike the Now Playing handler, no file is reset here. Only CurrentDJ and lblDJ are
            ' cleared.
            CurrentDJ = Nothing
            lblDJ.Text = Nothing
        Else
            txtSHOUTdjid.Enabled = True

            CurrentDJ = Nothing
            lblDJ.Text = Nothing
        End If
    End Sub

    Private Sub btnShowNamesAdmins_Click(sender As System.Object, e As System.EventArgs) Handles btnShowNamesAdmins.Click
        Try
            Dim listnames As String
            ' A line ends at vbCrLf or at vbLf alike, as ReadAllLines reads the file. For example,
            ' "12" & vbCrLf & "34" & vbLf gives "12", "34" and "".
            Dim aLines() As String = txtAdmins.Text.Split({vbCrLf, vbLf}, StringSplitOptions.None)
            For Each line As String In aLines
                ' An empty piece comes from a blank or last line and is skipped.
                If Not line = Nothing Then
                    Dim isthere As Boolean = False
                    For Each citizen As Object In UsersArr
                        ' Each UsersArr entry is read late-bound: item 0 is compared with the line
                        ' and item 1 is printed. Exit For means the first matching entry decides
                        ' the output.
                        If citizen(0) = line Then
                            If Not citizen(1) = Nothing Then
                                listnames &= "Number " & citizen(0) & " is citizen  " & citizen(1) & vbCr
                            Else
                                ' An entry that matches but has an empty second item is reported
                                ' the same way as a number with no entry at all.
                                listnames &= "#" & citizen(0) & " does not exist" & vbCr
                            End If
                            isthere = True
                            Exit For
                        End If
                    Next
                    ' As in the Build list, a number with no entry in UsersArr is reported too.
                    If isthere = False Then
                        listnames &= "#" & line & " does not exist" & vbCr
                    End If
                End If
            Next
            ' This drops the final vbCr. With an empty box listnames is still Nothing, this line
            ' throws, and the empty Catch means no message box appears.
            listnames = listnames.Substring(0, listnames.Length - 1)
            MsgBox(listnames)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' This works like the Admins button but reads txtEject, so the same message format and
    ''' empty-box behaviour apply.
    ''' </summary>
    Private Sub btnShowNamesEject_Click(sender As System.Object, e As System.EventArgs) Handles btnShowNamesEject.Click
        Try
            Dim listnames As String
            Dim aLines() As String = txtEject.Text.Split({vbCrLf, vbLf}, StringSplitOptions.None)
            For Each line As String In aLines
                If Not line = Nothing Then
                    Dim isthere As Boolean = False
                    For Each citizen As Object In UsersArr
                        If citizen(0) = line Then
                            If Not citizen(1) = Nothing Then
                                listnames &= "Number " & citizen(0) & " is citizen  " & citizen(1) & vbCr
                            Else
                                listnames &= "#" & citizen(0) & " does not exist" & vbCr
                            End If
                            isthere = True
                            Exit For
                        End If
                    Next
                    If isthere = False Then
                        listnames &= "#" & line & " does not exist" & vbCr
                    End If
                End If
            Next
            ' Every result line ends in vbCr, so removing one character drops only the trailing
            ' separator. For example, "#5 does not exist" & vbCr is shown as "#5 does not exist".
            listnames = listnames.Substring(0, listnames.Length - 1)
            MsgBox(listnames)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' This is the same lookup again, over the lines of txtBuildRights.
    ''' </summary>
    Private Sub btnShowNamesBuild_Click(sender As System.Object, e As System.EventArgs) Handles btnShowNamesBuild.Click
        Try
            Dim listnames As String
            Dim aLines() As String = txtBuildRights.Text.Split({vbCrLf, vbLf}, StringSplitOptions.None)
            For Each line As String In aLines
                If Not line = Nothing Then
                    Dim isthere As Boolean = False
                    For Each citizen As Object In UsersArr
                        If citizen(0) = line Then
                            If Not citizen(1) = Nothing Then
                                listnames &= "Number " & citizen(0) & " is citizen  " & citizen(1) & vbCr
                            Else
                                listnames &= "#" & citizen(0) & " does not exist" & vbCr
                            End If
                            isthere = True
                            Exit For
                        End If
                    Next
                    ' isthere is set when the number was found. Numbers with no entry in UsersArr
                    ' are still reported.
                    If isthere = False Then
                        listnames &= "#" & line & " does not exist" & vbCr
                    End If
                End If
            Next
            listnames = listnames.Substring(0, listnames.Length - 1)
            MsgBox(listnames)
        Catch
        End Try
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' components is disposed only when disposing is True and the designer created the
            ' container.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Finally makes the base form dispose even if components.Dispose throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
