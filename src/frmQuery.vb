' Runs an object query around a sector of a virtual world and lists the matching objects in a
' grid. Button1 starts a BackgroundWorker whose DoWork hands RunQuery back to the form's thread.
' RunQuery parses the coordinates through Coords, creates and logs in an IInstance and enters the
' world. It then calls Query or Query5x5 until the instance reports completion or queryStop is
' set. During those calls the instance raises cell-begin events, which fill the sequence array,
' and cell-object events, which count objects, apply the text filters and add grid rows; the query
' fields are shared by RunQuery and these handlers, so RunQuery resets them before each run.
Imports System.Math
Imports System.Globalization
Imports System.ComponentModel
Imports AW
Friend Class frmQuery

    ''' <summary>
    ''' Coords writes the parsed Z and X here as signed numbers, with south and east negative, and
    ''' RunQuery turns them into the centre sector.
    ''' </summary>
    Private str_z As String
    Private str_x As String
    ''' <summary>
    ''' Per-cell sequence numbers sent with each query call. RunQuery sizes the array 3x3 or 5x5,
    ''' and it is indexed (z offset, x offset) from the centre sector; the cell-begin handlers write
    ''' into it while a call runs.
    ''' </summary>
    Private sequence As Integer(,)
    ''' <summary>
    ''' Counts every object the current query reports, whether or not it passed the filters.
    ''' </summary>
    Private object_count As Integer
    ''' <summary>
    ''' Counts only objects that passed the filters and got a grid row.
    ''' </summary>
    Private object_countSearch As Integer
    Private query_x As Integer
    Private query_z As Integer
    Public WithEvents queryObject As IInstance
    ''' <summary>
    ''' Set by btnStop or by a failing query call. The RunQuery loop checks it after each call, and
    ''' it then picks between the completed and stopped status texts.
    ''' </summary>
    Private queryStop As Boolean

    ''' <summary>
    ''' Releases the instance after a failed setup step; the empty Catch lets it run even when
    ''' queryObject was never created. It clears the status, so a caller that wants to show an error
    ''' sets lblStatus after calling it, as the world-entry step does.
    ''' </summary>
    Private Sub DestroyBot()
        Try
            queryObject.Dispose()
            queryObject = Nothing
        Catch : End Try

        lblStatus.Text = ""
        EnableControls()
    End Sub

    ''' <summary>
    ''' Recreated on each Button1 click. Its DoWork only hands RunQuery back to the form's thread.
    ''' </summary>
    Private WithEvents WorkerQuery As BackgroundWorker

    Private Delegate Sub delRunQuery()
    Private Sub RunQuery()
        Dim newform As New Form
        Dim text1 As New TextBox

        newform.Size = New Size(487, 416)
        newform.Name = "Form6"
        newform.Text = "Form6"
        newform.Location = New Point(0, 0)
        text1.Name = "text1"
        text1.Size = New Size(100, 20)
        text1.Location = New Point(54, 37)
        newform.BackColor = Color.Gray


        newform.Activate()
        newform.Controls.Add(text1)

        ' A blank coordinate box queries around 0,0. Otherwise Coords must return 1; it returns
        ' Nothing on every rejected format, which converts to False here.
        Dim check As Boolean
        ' When Blank (ALL)
        If (txtCoords.Text = Nothing) Then
            str_z = "0"
            str_x = "0"
            check = True
        Else
            check = Coords()
        End If

        If Not check Then
            lblStatus.Text = "Wrong format on the coordinates"
            EnableControls()
            txtCoords.Focus()
            Exit Sub
        End If

        ' Create bot instance 
        Try
            ' The 3x3 or 5x5 choice is made here by attaching the matching cell-begin handler, and
            ' it must agree with the array size and query call chosen further down. The checkboxes
            ' stay disabled during the run, which keeps all three in step.
            queryObject = New Instance
            If chk3x3.Checked = True Then
                AddHandler queryObject.EventCellBegin, AddressOf queryBot_EventCellBegin
            Else
                AddHandler queryObject.EventCellBegin, AddressOf queryBot_EventCellBegin5x5
            End If
            AddHandler queryObject.EventCellObject, AddressOf queryBot_EventCellObject
            lblStatus.Text = "Instance created...."
        Catch
            DestroyBot()
            Exit Sub
        End Try

        '---------------------
        ' Login bot
        Try
            ' SetInt receives the txtCitNum text through implicit conversion, so non-numeric text
            ' throws and ends the run through DestroyBot.
            queryObject.SetString(Attributes.LoginName, "PKQueryBot")
            queryObject.SetInt(Attributes.LoginOwner, Form1.txtCitNum.Text)
            queryObject.SetString(Attributes.LoginPrivilegePassword, Form1.txtPpw.Text)
            ' Login at default login server
            queryObject.Login()
            lblStatus.Text = "Bot login successful....."
            Application.DoEvents()
        Catch
            DestroyBot()
            Exit Sub
        End Try

        '------------------------------------------------
        'Enter world
        Try
            lblStatus.Text = "Entering world....."
            ' A world that is not entered (a wrong name, or a failed login before) ends the query
            ' here, and the reason stays in lblStatus.
            If queryObject.Enter(Trim(txtWorld.Text)) <> Result.Success Then Throw New Exception("Unable to enter the world " & Trim(txtWorld.Text))
            lblStatus.Text = "Entered world successfully....."
            Application.DoEvents()
        Catch ex As Exception
            DestroyBot()
            lblStatus.Text = ex.Message
            Exit Sub
        End Try

        '-----------------------------

        If chk3x3.Checked = True Then
            ' ReDim without Preserve zeroes every entry, so each run starts with all cell sequence
            ' numbers at 0.
            ReDim sequence(2, 2)
        Else
            ReDim sequence(4, 4)
        End If

        ' str_x and str_z hold the parsed coordinates as text. The sectors derived here are the
        ' centre that the cell handlers measure offsets from.
        query_x = Utility.SectorFromCell(Trim(str_x))
        query_z = Utility.SectorFromCell(Trim(str_z))

        ' The counters and the stop flag are reset before the loop, because the handlers only ever
        ' add to them.
        object_count = 0
        object_countSearch = 0
        lblStatus.Text = "Querying.....Please wait"
        queryStop = False
        Application.DoEvents()
        ' Each pass sends one query with the current sequence array, and the cell-begin handlers
        ' update the array during the call, so the next pass sends the new numbers. RunQuery
        ' occupies the UI thread, so the DoEvents before each call is what lets a Stop click run.
        Do
            Try
                If (chk3x3.Checked) Then
                    Application.DoEvents()
                    queryObject.Query(query_x, query_z, sequence)
                Else
                    Application.DoEvents()
                    queryObject.Query5x5(query_x, query_z, sequence)
                End If
            Catch
                ' A failing query ends the loop as Stop does, so it cannot spin forever.
                queryStop = True
            End Try
        Loop Until queryObject.GetBool(Attributes.QueryComplete) = True OrElse queryStop = True

        ' When all four filter boxes are blank, every object passes the filter, so only the total
        ' is shown. Otherwise the match count picks none, singular or plural wording.
        If queryStop = False Then
            If Trim(txtModel.Text) = "" And Trim(txtDescription.Text) = "" And Trim(txtAction.Text) = "" And Trim(txtOwner.Text) = "" Then
                lblStatus.Text = "Query complete: " & object_count & " objects at sector (" & query_x & "," & query_z & ")"
            ElseIf object_countSearch = 0 Then
                lblStatus.Text = "Query complete: No objects found among " & object_count & " total objects at sector (" & query_x & "," & query_z & ")"
            ElseIf object_countSearch = 1 Then
                lblStatus.Text = "Query complete: " & object_countSearch & " object found among " & object_count & " total objects at sector (" & query_x & "," & query_z & ")"
            Else
                lblStatus.Text = "Query complete: " & object_countSearch & " objects found among " & object_count & " total objects at sector (" & query_x & "," & query_z & ")"
            End If
        Else
            If Trim(txtModel.Text) = "" And Trim(txtDescription.Text) = "" And Trim(txtAction.Text) = "" And Trim(txtOwner.Text) = "" Then
                lblStatus.Text = "Query stopped: " & object_count & " objects found before interruption"
            ElseIf object_countSearch = 0 Then
                lblStatus.Text = "Query stopped: No objects found among " & object_count & " total objects before interruption"
            ElseIf object_countSearch = 1 Then
                lblStatus.Text = "Query stopped: " & object_countSearch & " object found among " & object_count & " total objects before interruption"
            Else
                lblStatus.Text = "Query stopped: " & object_countSearch & " objects found among " & object_count & " total objects before interruption"
            End If
        End If

        ' The instance is released on both the completed and the stopped path, and the controls
        ' come back afterwards.
        Try
            queryObject.Dispose()
            queryObject = Nothing
        Catch : End Try

        EnableControls()
    End Sub

    ''' <summary>
    ''' Me.Invoke blocks the worker thread until RunQuery returns on the UI thread. As a result, the
    ''' grid, labels and text boxes that RunQuery and the event handlers touch are always accessed
    ''' from the thread that owns them.
    ''' </summary>
    Private Sub WorkerQuery_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles WorkerQuery.DoWork
        Dim t2 As New delRunQuery(AddressOf RunQuery)
        Me.Invoke(t2)
    End Sub

    'queryBot Event Handlers Events
    Private Sub queryBot_EventCellObject(ByVal sender As Instance)
        ' Called once for each object the query reports. All attributes are read first, and types
        ' 2 and 3 are then given fixed labels before filtering, so a model filter matches those
        ' labels rather than the object's model.
        With sender
            object_count += 1
            Dim _type = .GetInt(Attributes.ObjectType)
            Dim _model = .GetString(Attributes.ObjectModel)
            Dim _desc = .GetString(Attributes.ObjectDescription)
            Dim _x As String = ConvertX(.GetInt(Attributes.ObjectX))
            Dim _z As String = ConvertZ(.GetInt(Attributes.ObjectZ))
            Dim _y As String = ConvertY(.GetInt(Attributes.ObjectY))
            Dim _id = .GetInt(Attributes.ObjectId)
            Dim _builder_id = .GetInt(Attributes.ObjectOwner)
            Dim _action = .GetString(Attributes.ObjectAction)
            Dim _built As String = TimeVRT(.GetInt(Attributes.ObjectBuildTimestamp))


            ' Column 0 text is Z, then X, then height; raw values 1500, 2250 and 500 give "1.5N
            ' 2.25W 0.5a".
            Dim _x_y_z = _z & " " & _x & " " & _y

            If _type = 2 Then
                _model = ("Zone")
            ElseIf _type = 3 Then
                _model = ("Particle Emitter")
            End If


            ' A filter is skipped when its box is blank. Model, description and action are
            ' case-insensitive substring matches, while owner must equal the Val of the owner
            ' text, so "12" matches only owner 12.
            If (Trim(txtModel.Text) = "" Or Trim(_model.ToLower.Contains(Trim(txtModel.Text.ToLower)))) AndAlso (Trim(txtDescription.Text) = "" Or Trim(_desc.ToLower.Contains(Trim(txtDescription.Text.ToLower)))) AndAlso (Trim(txtAction.Text) = "" Or Trim(_action.ToLower.Contains(Trim(txtAction.Text.ToLower)))) AndAlso (Trim(txtOwner.Text) = "" Or _builder_id = Val(Trim(txtOwner.Text))) Then

                ' The values below are added in the column order the copy menu items rely on:
                ' coords, model, description, action, owner, build time, id. The padding spaces
                ' are trimmed again when copying.
                object_countSearch += 1
                ' Write results only if searched
                dg.Rows.Add(_x_y_z, _model & " ", _desc & " ", _action & " ", _builder_id, _built & " ", _id & " ")

                ' The row just added is the last one, so Count - 1 finds it for colouring by type;
                ' types other than 2, 3 and 4 keep the default style.
                If _type = 3 Then
                    Dim row As Integer = dg.Rows.Count - 1
                    dg.Rows(row).DefaultCellStyle.BackColor = Color.Pink
                ElseIf _type = 2 Then
                    Dim row As Integer = dg.Rows.Count - 1
                    dg.Rows(row).DefaultCellStyle.BackColor = Color.PaleGreen
                ElseIf _type = 4 Then
                    Dim row As Integer = dg.Rows.Count - 1
                    dg.Rows(row).DefaultCellStyle.BackColor = Color.LightSkyBlue
                End If
            End If
            ' Shows the running total of all reported objects, not only the matches.
            lblStatus.Text = "Querying.....Please wait     (" & object_count & ")"
        End With
    End Sub

    Private Sub queryBot_EventCellBegin(ByVal sender As Instance)
        ' Records the sequence number of a cell whose sector lies within one sector of the centre.
        ' With query_x = 10 and a cell in sector 9, dx is -1 and the value goes to column 0; cells
        ' two or more sectors away are ignored.
        With sender
            Dim qx As Integer = .GetInt(Attributes.CellX)
            Dim qz As Integer = .GetInt(Attributes.CellZ)
            Dim dx As Integer = Utility.SectorFromCell(qx) - query_x
            Dim dz As Integer = Utility.SectorFromCell(qz) - query_z
            If (dx >= -1 AndAlso dx <= 1 AndAlso dz >= -1 AndAlso dz <= 1) Then
                sequence(dz + 1, dx + 1) = .GetInt(Attributes.CellSequence)
            End If
        End With
    End Sub
    Private Sub queryBot_EventCellBegin5x5(ByVal sender As Instance)
        ' Works like the 3x3 handler, with offsets -2 to 2 shifted by 2, so the centre sector
        ' lands in sequence(2, 2).
        With sender
            Dim qx As Integer = .GetInt(Attributes.CellX)
            Dim qz As Integer = .GetInt(Attributes.CellZ)
            Dim dx As Integer = Utility.SectorFromCell(qx) - query_x
            Dim dz As Integer = Utility.SectorFromCell(qz) - query_z
            If (dx >= -2 AndAlso dx <= 2 AndAlso dz >= -2 AndAlso dz <= 2) Then
                sequence(dz + 2, dx + 2) = .GetInt(Attributes.CellSequence)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Divides the raw value by 1000, rounds to two decimals and adds N for zero or positive
    ''' values, or S for negative ones with the sign dropped, so -12340 gives "12.34S". The en-US
    ''' culture keeps a dot as decimal separator.
    ''' </summary>
    Function ConvertZ(ByVal CoordZ As Double)
        Dim CoordZ_Out As String
        Dim rCoordZ As Double

        rCoordZ = CoordZ / 1000
        ' Format returns text that converts back to Double here, so trailing zeros are lost: 1500
        ' gives "1.5N", not "1.50N".
        rCoordZ = Format(rCoordZ, "0.00")

        If rCoordZ < 0 Then
            CoordZ_Out = rCoordZ
            ConvertZ = (CoordZ_Out * -1).ToString(New CultureInfo("en-US", False)) & "S"
            Exit Function
        Else
            ConvertZ = rCoordZ.ToString(New CultureInfo("en-US", False)) & "N"
            Exit Function
        End If
    End Function
    ''' <summary>
    ''' Follows the ConvertZ scheme, with W for zero or positive and E for negative; Coords also
    ''' stores east as negative.
    ''' </summary>
    Function ConvertX(ByVal CoordX As Double)
        Dim CoordX_Out As String
        Dim rCoordX As Double

        rCoordX = CoordX / 1000
        rCoordX = Format(rCoordX, "0.00")

        If rCoordX < 0 Then
            CoordX_Out = rCoordX
            ConvertX = (CoordX_Out * -1).ToString(New CultureInfo("en-US", False)) & "E"
            Exit Function
        Else
            ConvertX = rCoordX.ToString(New CultureInfo("en-US", False)) & "W"
            Exit Function
        End If
    End Function
    ''' <summary>
    ''' Height in the same units with an "a" suffix. Negative values keep their minus sign.
    ''' </summary>
    Function ConvertY(ByVal CoordY As Double)
        Dim rCoordY As Double

        rCoordY = CoordY / 1000
        rCoordY = Format(rCoordY, "0.00")

        ConvertY = rCoordY.ToString(New CultureInfo("en-US", False)) & "a"
        Exit Function
    End Function

#Region "Events"

    ''' <summary>
    ''' Clears the previous results and disables the inputs before starting the worker. RunQuery
    ''' calls EnableControls on every way out, either directly or through DestroyBot.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        DisableControls()
        lblStatus.Text = "Query"
        Application.DoEvents()
        dg.Rows.Clear()

        WorkerQuery = New BackgroundWorker()
        WorkerQuery.WorkerReportsProgress = True
        WorkerQuery.WorkerSupportsCancellation = True
        WorkerQuery.RunWorkerAsync()

    End Sub

    ''' <summary>
    ''' FormClosing has already disposed the grid by the time this runs.
    ''' </summary>
    Private Sub frmQuery_FormClosed(ByVal sender As System.Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        MyBase.Dispose()
    End Sub

    Private Sub frmQuery_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        dg.Dispose()

    End Sub

    ''' <summary>
    ''' The world box starts with the world name from Form1's greeterAW instance.
    ''' </summary>
    Private Sub frmQuery_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = My.Resources._char

        txtWorld.Text = Form1.greeterAW.Attributes.WorldName
    End Sub
    ''' <summary>
    ''' Swaps the visibility of Button1 and btnStop, so only one of them can be clicked at a time;
    ''' DisableControls does the exact reverse.
    ''' </summary>
    Private Sub EnableControls()
        txtWorld.Enabled = True
        txtCoords.Enabled = True
        chk5x5.Enabled = True
        chk3x3.Enabled = True
        txtOwner.Enabled = True
        txtAction.Enabled = True
        txtDescription.Enabled = True
        txtModel.Enabled = True

        Button1.Visible = True
        btnStop.Visible = False

    End Sub
    Private Sub DisableControls()
        txtWorld.Enabled = False
        txtCoords.Enabled = False
        chk5x5.Enabled = False
        chk3x3.Enabled = False
        txtOwner.Enabled = False
        txtAction.Enabled = False
        txtDescription.Enabled = False
        txtModel.Enabled = False

        Button1.Visible = False
        btnStop.Visible = True
    End Sub
    ''' <summary>
    ''' Adds the timestamp as seconds to a fixed base date. The object handler joins the result into
    ''' text for the build-time column.
    ''' </summary>
    Private Function TimeVRT(ByVal TimeStamp As Integer)
        'Param: TimeStamp - time int reported by AW.Instance 
        Dim time As New System.DateTime(1969, 12, 31, 22, 0, 0)

        'This adds the date from the above. 
        Return time.AddSeconds(TimeStamp)
    End Function

    ''' <summary>
    ''' Text that does not parse as a Double is cleared at once, so the owner filter box holds
    ''' either a number or nothing.
    ''' </summary>
    Private Sub txtOwner_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtOwner.TextChanged
        Dim dbl_Result As Double = 0
        If Double.TryParse(txtOwner.Text, dbl_Result) = False Then
            txtOwner.Text = ""
        End If

    End Sub
    ''' <summary>
    ''' Expects "Z X" separated by one space, with Z holding N or S and X holding W or E. On success
    ''' it returns 1. For example, "100.50n 100w" sets str_z to "100.5" and str_x to "100", and "2s
    ''' 3,5e" sets "-2" and "-3.5". Val stops at the first letter, so the direction suffix needs no
    ''' removal.
    ''' </summary>
    Private Function Coords()
        ' Direction letters are uppercased first so the checks below need only capitals; this also
        ' rewrites the text the user sees in the box.
        Try
            txtCoords.Text = ReplaceCharacters(txtCoords.Text, "n", "N")
            txtCoords.Text = ReplaceCharacters(txtCoords.Text, "s", "S")
            txtCoords.Text = ReplaceCharacters(txtCoords.Text, "e", "E")
            txtCoords.Text = ReplaceCharacters(txtCoords.Text, "w", "W")
            txtCoords.Text = ReplaceCharacters(txtCoords.Text, "a", "A")

            ' Create struktur
            Dim struktur As New ArrayList

            ' Rense værdi
            Dim tmp As String = txtCoords.Text & " "

            ' Del rum
            Dim dele() = tmp.Split(" "c)

            ' The whole split array becomes one ArrayList item, so the loop runs once with x(0) as
            ' the Z part and x(1) as the X part. The appended space means a single word still
            ' yields an empty x(1), which the Nothing test treats as missing.
            struktur.Add(dele)

            Dim x As Object
            For Each x In struktur
                ' A failed check leaves the function without setting its value, so it returns
                ' Nothing. The checks reject, in this order, a Z part with E or W, a missing X
                ' part, an X part with N or S, a Z part with neither N nor S, and an X part with
                ' neither E nor W.
                If x(0).contains("E") Then
                    Exit Function
                ElseIf x(0).contains("W") Then
                    Exit Function
                ElseIf x(1) = Nothing Then
                    Exit Function
                ElseIf x(1).contains("N") Then
                    Exit Function
                ElseIf x(1).contains("S") Then
                    Exit Function
                ElseIf Not x(0).contains("N") And Not x(0).contains("S") Then
                    Exit Function
                ElseIf Not x(1).contains("E") And Not x(1).contains("W") Then
                    Exit Function
                Else

                    'Z coordinate (north/south)
                    If x(0).Contains("N") Then

                        Dim replace As String
                        replace = ReplaceCharacters(x(0), "N", "")

                        Dim replace2 As String
                        replace2 = ReplaceCharacters(x(0), ",", ".")
                        Dim result As Double = Val(replace2)


                        str_z = result

                    ElseIf x(0).Contains("S") Then

                        Dim replace As String
                        replace = ReplaceCharacters(x(0), "S", "")

                        Dim replace2 As String
                        replace2 = ReplaceCharacters(x(0), ",", ".")
                        Dim result As Double = Val(replace2)
                        ' South is stored as negative, the same sign that ConvertZ reads back as
                        ' S.
                        result = result * -1

                        str_z = result
                    End If


                    'X coordinate (west/east)
                    If x(1).Contains("W") Then

                        Dim replace As String
                        replace = ReplaceCharacters(x(1), "W", "")

                        Dim replace2 As String
                        replace2 = ReplaceCharacters(x(1), ",", ".")
                        Dim result As Double = Val(replace2)


                        str_x = result

                    ElseIf x(1).Contains("E") Then

                        Dim replace As String
                        replace = ReplaceCharacters(x(1), "E", "")

                        Dim replace2 As String
                        replace2 = ReplaceCharacters(x(1), ",", ".")
                        Dim result As Double = Val(replace2)
                        ' East is stored as negative, the same sign that ConvertX reads back as E.
                        result = result * -1
                        str_x = result
                    End If


                End If

            Next x
            Coords = 1
            Exit Function
        Catch ex As Exception
            ' After the message box the function still returns Nothing, so RunQuery also shows its
            ' own format message.
            MsgBox("Wrong format on the coordinates")
        End Try
    End Function
    ''' <summary>
    ''' Each single character of strUnwanted is replaced separately with strRepl, so an unwanted
    ''' value of "ab" removes every a and every b rather than the pair. The parameters are ByRef, so
    ''' a caller's variable is rewritten as well, and a property argument such as txtCoords.Text is
    ''' copied back after the call.
    ''' </summary>
    Function ReplaceCharacters(ByRef strText As String, ByRef strUnwanted As String, ByRef strRepl As String) As String

        Dim lngCnt As Integer
        For lngCnt = 1 To Len(strUnwanted)
            strText = Replace(strText, Mid(strUnwanted, lngCnt, 1), strRepl)
        Next
        Return (strText)
    End Function
    Private Sub txtCoords_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCoords.DoubleClick
        ' Each double-click handler here selects the box's whole text so it can be retyped in one
        ' go.
        Me.txtCoords.SelectionStart = 0
        Me.txtCoords.SelectionLength = txtCoords.Text.Length
    End Sub
    Private Sub txtModel_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtModel.DoubleClick
        Me.txtModel.SelectionStart = 0
        Me.txtModel.SelectionLength = txtModel.Text.Length
    End Sub
    Private Sub txtDescription_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDescription.DoubleClick
        Me.txtDescription.SelectionStart = 0
        Me.txtDescription.SelectionLength = txtDescription.Text.Length
    End Sub
    Private Sub txtAction_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAction.DoubleClick
        Me.txtAction.SelectionStart = 0
        Me.txtAction.SelectionLength = txtAction.Text.Length
    End Sub
    Private Sub txtOwner_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtOwner.DoubleClick
        Me.txtOwner.SelectionStart = 0
        Me.txtOwner.SelectionLength = txtOwner.Text.Length
    End Sub
    Private Sub txtWorld_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtWorld.DoubleClick
        Me.txtWorld.SelectionStart = 0
        Me.txtWorld.SelectionLength = txtWorld.Text.Length
    End Sub
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub
    Private Sub btnStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStop.Click
        ' Only sets the flag. The RunQuery loop sees it after the current query call returns, and
        ' the instance is released there.
        queryStop = True
    End Sub
#End Region

    Private Sub dg_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dg.MouseClick
        ' A right click on a cell first makes it the current cell, so the copy items act on the
        ' row under the pointer.
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim tRow As DataGridView.HitTestInfo = dg.HitTest(e.X, e.Y)
            If tRow.Type = DataGridViewHitTestType.Cell Then
                dg.CurrentCell = dg.Item(tRow.ColumnIndex, tRow.RowIndex)
                Me.ContextMenuStrip1.Show(MousePosition)
            End If
        End If

    End Sub

    Private Sub CopyCoordsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CopyCoordsToolStripMenuItem.Click
        ' Each copy item reads one column of CurrentRow by index, in the order the object handler
        ' adds the values, and Trim drops the padding spaces added there.
        If (dg.SelectedCells.Count > 0) Then
            dg.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithoutHeaderText
            Clipboard.SetDataObject(Trim(dg.CurrentRow.Cells(0).Value))
        End If
    End Sub
    Private Sub CopyModelToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CopyModelToolStripMenuItem.Click
        If (dg.SelectedCells.Count > 0) Then
            dg.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithoutHeaderText
            Clipboard.SetDataObject(Trim(dg.CurrentRow.Cells(1).Value))
        End If

    End Sub
    Private Sub CopyDescriptionToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CopyDescriptionToolStripMenuItem.Click
        If (dg.SelectedCells.Count > 0) Then
            dg.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithoutHeaderText
            Clipboard.SetDataObject(Trim(dg.CurrentRow.Cells(2).Value))
        End If

    End Sub
    Private Sub CopyActionToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CopyActionToolStripMenuItem.Click
        If (dg.SelectedCells.Count > 0) Then
            dg.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithoutHeaderText
            Clipboard.SetDataObject(Trim(dg.CurrentRow.Cells(3).Value))
        End If
    End Sub
    Private Sub CopyOwnerToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CopyOwnerToolStripMenuItem.Click
        If (dg.SelectedCells.Count > 0) Then
            dg.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithoutHeaderText
            Clipboard.SetDataObject(Trim(dg.CurrentRow.Cells(4).Value))
        End If

    End Sub
    Private Sub CopyBuildTimeToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CopyBuildTimeToolStripMenuItem.Click
        If (dg.SelectedCells.Count > 0) Then
            dg.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithoutHeaderText
            Clipboard.SetDataObject(Trim(dg.CurrentRow.Cells(5).Value))
        End If

    End Sub
    Private Sub CopyObjectIDToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CopyObjectIDToolStripMenuItem.Click
        If (dg.SelectedCells.Count > 0) Then
            dg.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithoutHeaderText
            Clipboard.SetDataObject(Trim(dg.CurrentRow.Cells(6).Value))
        End If

    End Sub
    Private Sub CopyToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CopyToolStripMenuItem.Click
        ' Copies all selected cells in the grid's own clipboard format, without header text.
        If (dg.SelectedCells.Count > 0) Then
            dg.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithoutHeaderText
            Clipboard.SetDataObject(dg.GetClipboardContent)
        End If

    End Sub

End Class
