<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmQuery
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.txtWorld = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtCoords = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.chk5x5 = New System.Windows.Forms.RadioButton()
        Me.chk3x3 = New System.Windows.Forms.RadioButton()
        Me.txtOwner = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtAction = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtDescription = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtModel = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.btnStop = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CopyCoordsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyModelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyDescriptionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyActionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyOwnerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyBuildTimeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyObjectIDToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.CopyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.dg = New System.Windows.Forms.DataGridView()
        Me.CoordsNS = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Model = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Desc = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Action = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.OwnerID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Built = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ObjID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GroupBox1.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        CType(Me.dg, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(193, 42)
        Me.Button1.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(85, 20)
        Me.Button1.TabIndex = 1
        Me.Button1.Text = "Start Query"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'lblStatus
        '
        Me.lblStatus.AutoSize = True
        Me.lblStatus.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStatus.Location = New System.Drawing.Point(284, 45)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(0, 15)
        Me.lblStatus.TabIndex = 2
        '
        'txtWorld
        '
        Me.txtWorld.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtWorld.Location = New System.Drawing.Point(74, 12)
        Me.txtWorld.Name = "txtWorld"
        Me.txtWorld.Size = New System.Drawing.Size(54, 20)
        Me.txtWorld.TabIndex = 4
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(12, 15)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(56, 17)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "World:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtCoords
        '
        Me.txtCoords.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCoords.Location = New System.Drawing.Point(226, 12)
        Me.txtCoords.Name = "txtCoords"
        Me.txtCoords.Size = New System.Drawing.Size(130, 20)
        Me.txtCoords.TabIndex = 7
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.chk5x5)
        Me.GroupBox1.Controls.Add(Me.chk3x3)
        Me.GroupBox1.Controls.Add(Me.txtOwner)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.txtAction)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.txtDescription)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.txtModel)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.lblStatus)
        Me.GroupBox1.Controls.Add(Me.Button1)
        Me.GroupBox1.Controls.Add(Me.btnStop)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 55)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(810, 75)
        Me.GroupBox1.TabIndex = 11
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Search for:"
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(15, 41)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(124, 23)
        Me.Label9.TabIndex = 10
        Me.Label9.Text = "Area to search within:"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chk5x5
        '
        Me.chk5x5.AutoSize = True
        Me.chk5x5.Location = New System.Drawing.Point(145, 53)
        Me.chk5x5.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.chk5x5.Name = "chk5x5"
        Me.chk5x5.Size = New System.Drawing.Size(42, 17)
        Me.chk5x5.TabIndex = 9
        Me.chk5x5.Text = "5x5"
        Me.chk5x5.UseVisualStyleBackColor = True
        '
        'chk3x3
        '
        Me.chk3x3.AutoSize = True
        Me.chk3x3.Checked = True
        Me.chk3x3.Location = New System.Drawing.Point(145, 36)
        Me.chk3x3.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.chk3x3.Name = "chk3x3"
        Me.chk3x3.Size = New System.Drawing.Size(42, 17)
        Me.chk3x3.TabIndex = 8
        Me.chk3x3.TabStop = True
        Me.chk3x3.Text = "3x3"
        Me.chk3x3.UseVisualStyleBackColor = True
        '
        'txtOwner
        '
        Me.txtOwner.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtOwner.Location = New System.Drawing.Point(665, 15)
        Me.txtOwner.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.txtOwner.Name = "txtOwner"
        Me.txtOwner.Size = New System.Drawing.Size(100, 20)
        Me.txtOwner.TabIndex = 7
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(590, 16)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(69, 16)
        Me.Label8.TabIndex = 6
        Me.Label8.Text = "Owner:"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtAction
        '
        Me.txtAction.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAction.Location = New System.Drawing.Point(484, 15)
        Me.txtAction.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.txtAction.Name = "txtAction"
        Me.txtAction.Size = New System.Drawing.Size(100, 20)
        Me.txtAction.TabIndex = 5
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(409, 16)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(69, 16)
        Me.Label7.TabIndex = 4
        Me.Label7.Text = "Action:"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtDescription
        '
        Me.txtDescription.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDescription.Location = New System.Drawing.Point(303, 15)
        Me.txtDescription.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(100, 20)
        Me.txtDescription.TabIndex = 3
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(228, 16)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(69, 16)
        Me.Label6.TabIndex = 2
        Me.Label6.Text = "Description:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtModel
        '
        Me.txtModel.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtModel.Location = New System.Drawing.Point(122, 15)
        Me.txtModel.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.txtModel.Name = "txtModel"
        Me.txtModel.Size = New System.Drawing.Size(100, 20)
        Me.txtModel.TabIndex = 1
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(47, 16)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(69, 16)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Model:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnStop
        '
        Me.btnStop.Location = New System.Drawing.Point(193, 42)
        Me.btnStop.Name = "btnStop"
        Me.btnStop.Size = New System.Drawing.Size(85, 20)
        Me.btnStop.TabIndex = 11
        Me.btnStop.Text = "Stop Query"
        Me.btnStop.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(154, 15)
        Me.Label3.Margin = New System.Windows.Forms.Padding(3, 1, 3, 1)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(66, 13)
        Me.Label3.TabIndex = 12
        Me.Label3.Text = "Coordinates:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(226, 36)
        Me.Label4.Margin = New System.Windows.Forms.Padding(3, 1, 3, 1)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(130, 13)
        Me.Label4.TabIndex = 13
        Me.Label4.Text = "e.g. 100.50n 100w"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CopyCoordsToolStripMenuItem, Me.CopyModelToolStripMenuItem, Me.CopyDescriptionToolStripMenuItem, Me.CopyActionToolStripMenuItem, Me.CopyOwnerToolStripMenuItem, Me.CopyBuildTimeToolStripMenuItem, Me.CopyObjectIDToolStripMenuItem, Me.ToolStripMenuItem1, Me.CopyToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(185, 186)
        '
        'CopyCoordsToolStripMenuItem
        '
        Me.CopyCoordsToolStripMenuItem.Name = "CopyCoordsToolStripMenuItem"
        Me.CopyCoordsToolStripMenuItem.Size = New System.Drawing.Size(184, 22)
        Me.CopyCoordsToolStripMenuItem.Text = "Copy &Coords"
        '
        'CopyModelToolStripMenuItem
        '
        Me.CopyModelToolStripMenuItem.Name = "CopyModelToolStripMenuItem"
        Me.CopyModelToolStripMenuItem.Size = New System.Drawing.Size(184, 22)
        Me.CopyModelToolStripMenuItem.Text = "Copy &Model"
        '
        'CopyDescriptionToolStripMenuItem
        '
        Me.CopyDescriptionToolStripMenuItem.Name = "CopyDescriptionToolStripMenuItem"
        Me.CopyDescriptionToolStripMenuItem.Size = New System.Drawing.Size(184, 22)
        Me.CopyDescriptionToolStripMenuItem.Text = "Copy &Description"
        '
        'CopyActionToolStripMenuItem
        '
        Me.CopyActionToolStripMenuItem.Name = "CopyActionToolStripMenuItem"
        Me.CopyActionToolStripMenuItem.Size = New System.Drawing.Size(184, 22)
        Me.CopyActionToolStripMenuItem.Text = "Copy &Action"
        '
        'CopyOwnerToolStripMenuItem
        '
        Me.CopyOwnerToolStripMenuItem.Name = "CopyOwnerToolStripMenuItem"
        Me.CopyOwnerToolStripMenuItem.Size = New System.Drawing.Size(184, 22)
        Me.CopyOwnerToolStripMenuItem.Text = "Copy &Owner"
        '
        'CopyBuildTimeToolStripMenuItem
        '
        Me.CopyBuildTimeToolStripMenuItem.Name = "CopyBuildTimeToolStripMenuItem"
        Me.CopyBuildTimeToolStripMenuItem.Size = New System.Drawing.Size(184, 22)
        Me.CopyBuildTimeToolStripMenuItem.Text = "Copy &Build Time"
        '
        'CopyObjectIDToolStripMenuItem
        '
        Me.CopyObjectIDToolStripMenuItem.Name = "CopyObjectIDToolStripMenuItem"
        Me.CopyObjectIDToolStripMenuItem.Size = New System.Drawing.Size(184, 22)
        Me.CopyObjectIDToolStripMenuItem.Text = "Copy Object &ID"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(181, 6)
        '
        'CopyToolStripMenuItem
        '
        Me.CopyToolStripMenuItem.Name = "CopyToolStripMenuItem"
        Me.CopyToolStripMenuItem.Size = New System.Drawing.Size(184, 22)
        Me.CopyToolStripMenuItem.Text = "Copy The Entire &Row"
        '
        'dg
        '
        Me.dg.AllowUserToAddRows = False
        Me.dg.AllowUserToDeleteRows = False
        Me.dg.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dg.BackgroundColor = System.Drawing.Color.White
        Me.dg.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dg.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.dg.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dg.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.CoordsNS, Me.Model, Me.Desc, Me.Action, Me.OwnerID, Me.Built, Me.ObjID})
        Me.dg.Cursor = System.Windows.Forms.Cursors.Default
        Me.dg.Location = New System.Drawing.Point(15, 136)
        Me.dg.Name = "dg"
        Me.dg.ReadOnly = True
        Me.dg.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        Me.dg.RowHeadersVisible = False
        Me.dg.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dg.Size = New System.Drawing.Size(807, 474)
        Me.dg.TabIndex = 15
        '
        'CoordsNS
        '
        Me.CoordsNS.FillWeight = 140.0!
        Me.CoordsNS.HeaderText = "Coords"
        Me.CoordsNS.Name = "CoordsNS"
        Me.CoordsNS.ReadOnly = True
        Me.CoordsNS.Width = 140
        '
        'Model
        '
        Me.Model.FillWeight = 110.0!
        Me.Model.HeaderText = "Model"
        Me.Model.Name = "Model"
        Me.Model.ReadOnly = True
        Me.Model.Width = 110
        '
        'Desc
        '
        Me.Desc.FillWeight = 140.0!
        Me.Desc.HeaderText = "Description"
        Me.Desc.Name = "Desc"
        Me.Desc.ReadOnly = True
        Me.Desc.Width = 140
        '
        'Action
        '
        Me.Action.FillWeight = 140.0!
        Me.Action.HeaderText = "Action"
        Me.Action.Name = "Action"
        Me.Action.ReadOnly = True
        Me.Action.Width = 140
        '
        'OwnerID
        '
        Me.OwnerID.HeaderText = "Owner"
        Me.OwnerID.Name = "OwnerID"
        Me.OwnerID.ReadOnly = True
        Me.OwnerID.Width = 66
        '
        'Built
        '
        Me.Built.FillWeight = 120.0!
        Me.Built.HeaderText = "Built (In VRT)"
        Me.Built.Name = "Built"
        Me.Built.ReadOnly = True
        Me.Built.Width = 120
        '
        'ObjID
        '
        Me.ObjID.HeaderText = "Object ID"
        Me.ObjID.Name = "ObjID"
        Me.ObjID.ReadOnly = True
        Me.ObjID.Width = 75
        '
        'frmQuery
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(834, 622)
        Me.Controls.Add(Me.dg)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.txtCoords)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtWorld)
        Me.MinimumSize = New System.Drawing.Size(850, 400)
        Me.Name = "frmQuery"
        Me.Text = "Object Queries"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ContextMenuStrip1.ResumeLayout(False)
        CType(Me.dg, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents txtWorld As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtCoords As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtOwner As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtAction As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtDescription As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtModel As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents chk5x5 As System.Windows.Forms.RadioButton
    Friend WithEvents chk3x3 As System.Windows.Forms.RadioButton
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents btnStop As System.Windows.Forms.Button
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CopyCoordsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyModelToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyDescriptionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyActionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyOwnerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyBuildTimeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyObjectIDToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CopyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents dg As System.Windows.Forms.DataGridView
    Friend WithEvents CoordsNS As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Model As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Desc As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Action As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents OwnerID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Built As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ObjID As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
