' Declares the state of a Windows Forms window as class-level fields (settings flags, strings,
' counters and timestamps), plus control references declared WithEvents so event handlers can
' attach to them through Handles clauses.
Imports Newtonsoft.Json.Linq
Imports Newtonsoft.Json
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Threading
Imports AW
Imports System
Imports System.Security.Cryptography


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Public fields can be read and written by any code holding a Form1 reference, unlike the Dim
    ''' fields below, which are Private at class level.
    ''' </summary>
    Public bot_owner As String
    Public user As Integer
    ''' <summary>
    ''' Unassigned String fields start as Nothing, so code reading them before assignment must
    ''' handle Nothing.
    ''' </summary>
    Dim str_users As String
    Dim str_UniError As String
    Dim bol_GeoIP As Boolean
    Dim bolAdvancedMode As Boolean
    ''' <summary>
    ''' In VB.NET one As clause applies to every name in the list, so BotColor and BotColorInfo are
    ''' both String.
    ''' </summary>
    Dim BotColor, BotColorInfo As String
    Dim DefaultColor As String
    Dim str_prefix As String
    Dim offset As Integer
    Dim bol_botname As Boolean
    Dim bol_Tab As Boolean
    Dim bol_BoldBotEntry As Boolean
    Dim bol_ItalicBotEntry As Boolean
    Dim bol_BoldBotInfo As Boolean
    Dim bol_ItalicBotInfo As Boolean
    Dim bol_AnnounceEject As Boolean
    Dim bol_AnnouncePS As Boolean
    Dim bol_AnnounceAll As Boolean
    Dim bol_AllowWhisper As Boolean
    Dim bol_LogEject As Boolean
    ''' <summary>
    ''' DateTime fields hold DateTime.MinValue until assigned, so an elapsed-time check against an
    ''' unset one sees a very large interval.
    ''' </summary>
    Dim Timeout As DateTime
    Dim bol_UniDisconnect As Boolean
    Dim bol_ChatFilter As Boolean
    Dim Chat_Filter As String
    Dim TimeStartup As DateTime
    Dim bol_BotRunning As Boolean
    Dim bol_OptionsDisabled As Boolean
    Dim BotUpdateTime As DateTime
    ''' <summary>
    ''' Integer fields start at 0 when not assigned.
    ''' </summary>
    Dim JumpSession As Integer
    Dim BuildSession As Integer
    Dim NewCit As Integer 'citizen number which users announce as new users.
    Dim object_updates As DateTime
    Dim pic_folder_updates As DateTime
    Dim pic_change As DateTime
    Dim DJ_sign As DateTime
    Dim url_pics As String
    Dim pics_count As Integer
    Dim OldPic As Integer
    Dim signtext As String
    Dim CurrentSong As String
    Dim CurrentPics As String
    Dim CurrentDJ As String
    Dim date_UsersDB As DateTime
    Dim date_GeoIP As DateTime

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend exposes these controls within the assembly, and WithEvents means assigning a
    ''' different instance moves any Handles-bound handlers to that instance.
    ''' </summary>
    Friend WithEvents chkSHOUTdj As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox11 As System.Windows.Forms.GroupBox
    Friend WithEvents chkSHOUTenable As System.Windows.Forms.CheckBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents txtSHOUTobjID As System.Windows.Forms.TextBox
    Friend WithEvents txtSHOUTupdateTime As System.Windows.Forms.TextBox
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents GroupBox14 As System.Windows.Forms.GroupBox
    Friend WithEvents lblMusic As System.Windows.Forms.Label
    Friend WithEvents GroupBox13 As System.Windows.Forms.GroupBox
    Friend WithEvents lblDJ As System.Windows.Forms.Label
    Friend WithEvents chkOptionsDisabled As System.Windows.Forms.CheckBox
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents txtUsersDBDays As System.Windows.Forms.TextBox
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents chkUsersDB As System.Windows.Forms.CheckBox
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ShowNamesOfTheAddedCitnumsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnShowNamesAdmins As System.Windows.Forms.Button
    Friend WithEvents btnShowNamesEject As System.Windows.Forms.Button
    Friend WithEvents btnShowNamesBuild As System.Windows.Forms.Button
    Friend WithEvents chkShowChat As System.Windows.Forms.CheckBox
    Friend WithEvents chkEnterExit As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' rtfLog is a RichTextBox, so text appended to it can carry font and color formatting for each
    ''' range.
    ''' </summary>
    Friend WithEvents rtfLog As System.Windows.Forms.RichTextBox
End Class
