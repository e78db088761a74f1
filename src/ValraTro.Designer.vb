<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ValraTro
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ValraTro))
        Me.ToolStrip = New System.Windows.Forms.ToolStrip()
        Me.cmdShowReport = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdPrnt = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdExt = New System.Windows.Forms.ToolStripButton()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.tbalance = New System.Windows.Forms.TextBox()
        Me.tscale1 = New System.Windows.Forms.TextBox()
        Me.tscale2 = New System.Windows.Forms.TextBox()
        Me.tscale4 = New System.Windows.Forms.TextBox()
        Me.tscale3 = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.tscale5 = New System.Windows.Forms.TextBox()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.calcdate = New System.Windows.Forms.DateTimePicker()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.acctcode = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.h_acctcode = New System.Windows.Forms.Button()
        Me.PanelAcct = New System.Windows.Forms.Panel()
        Me.ShowCLmtExceed = New System.Windows.Forms.CheckBox()
        Me.BranDefault = New System.Windows.Forms.Button()
        Me.BranAll = New System.Windows.Forms.Button()
        Me.BranchList = New System.Windows.Forms.CheckedListBox()
        Me.ShowDocWise = New System.Windows.Forms.CheckBox()
        Me.ToolStrip.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelAcct.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip
        '
        Me.ToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmdShowReport, Me.ToolStripSeparator9, Me.cmdPrnt, Me.ToolStripSeparator10, Me.cmdExt})
        Me.ToolStrip.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip.Name = "ToolStrip"
        Me.ToolStrip.Padding = New System.Windows.Forms.Padding(0, 0, 2, 0)
        Me.ToolStrip.Size = New System.Drawing.Size(1488, 48)
        Me.ToolStrip.TabIndex = 19
        Me.ToolStrip.TabStop = True
        Me.ToolStrip.Text = "ToolStrip"
        '
        'cmdShowReport
        '
        Me.cmdShowReport.Image = CType(resources.GetObject("cmdShowReport.Image"), System.Drawing.Image)
        Me.cmdShowReport.ImageTransparentColor = System.Drawing.Color.Black
        Me.cmdShowReport.Name = "cmdShowReport"
        Me.cmdShowReport.Size = New System.Drawing.Size(118, 45)
        Me.cmdShowReport.Tag = "F01-02"
        Me.cmdShowReport.Text = "&Show Report"
        Me.cmdShowReport.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(6, 48)
        '
        'cmdPrnt
        '
        Me.cmdPrnt.Image = CType(resources.GetObject("cmdPrnt.Image"), System.Drawing.Image)
        Me.cmdPrnt.ImageTransparentColor = System.Drawing.Color.Black
        Me.cmdPrnt.Name = "cmdPrnt"
        Me.cmdPrnt.Size = New System.Drawing.Size(52, 45)
        Me.cmdPrnt.Tag = "F01-08"
        Me.cmdPrnt.Text = "&Print"
        Me.cmdPrnt.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(6, 48)
        '
        'cmdExt
        '
        Me.cmdExt.Image = CType(resources.GetObject("cmdExt.Image"), System.Drawing.Image)
        Me.cmdExt.ImageTransparentColor = System.Drawing.Color.Black
        Me.cmdExt.Name = "cmdExt"
        Me.cmdExt.Size = New System.Drawing.Size(59, 45)
        Me.cmdExt.Tag = "F01-03"
        Me.cmdExt.Text = "&Close"
        Me.cmdExt.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel2.Controls.Add(Me.tbalance)
        Me.Panel2.Controls.Add(Me.tscale1)
        Me.Panel2.Controls.Add(Me.tscale2)
        Me.Panel2.Controls.Add(Me.tscale4)
        Me.Panel2.Controls.Add(Me.tscale3)
        Me.Panel2.Controls.Add(Me.Label3)
        Me.Panel2.Controls.Add(Me.tscale5)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(0, 770)
        Me.Panel2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(1488, 72)
        Me.Panel2.TabIndex = 294
        '
        'tbalance
        '
        Me.tbalance.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.tbalance.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.tbalance.BackColor = System.Drawing.Color.LightGray
        Me.tbalance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbalance.ForeColor = System.Drawing.Color.Maroon
        Me.tbalance.Location = New System.Drawing.Point(542, 18)
        Me.tbalance.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tbalance.MaxLength = 0
        Me.tbalance.Name = "tbalance"
        Me.tbalance.ReadOnly = True
        Me.tbalance.Size = New System.Drawing.Size(145, 30)
        Me.tbalance.TabIndex = 320
        Me.tbalance.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'tscale1
        '
        Me.tscale1.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.tscale1.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.tscale1.BackColor = System.Drawing.Color.Lavender
        Me.tscale1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tscale1.ForeColor = System.Drawing.Color.Maroon
        Me.tscale1.Location = New System.Drawing.Point(699, 18)
        Me.tscale1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tscale1.MaxLength = 0
        Me.tscale1.Name = "tscale1"
        Me.tscale1.ReadOnly = True
        Me.tscale1.Size = New System.Drawing.Size(145, 30)
        Me.tscale1.TabIndex = 319
        Me.tscale1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'tscale2
        '
        Me.tscale2.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.tscale2.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.tscale2.BackColor = System.Drawing.Color.Lavender
        Me.tscale2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tscale2.ForeColor = System.Drawing.Color.Maroon
        Me.tscale2.Location = New System.Drawing.Point(855, 18)
        Me.tscale2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tscale2.MaxLength = 0
        Me.tscale2.Name = "tscale2"
        Me.tscale2.ReadOnly = True
        Me.tscale2.Size = New System.Drawing.Size(145, 30)
        Me.tscale2.TabIndex = 318
        Me.tscale2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'tscale4
        '
        Me.tscale4.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.tscale4.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.tscale4.BackColor = System.Drawing.Color.Lavender
        Me.tscale4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tscale4.ForeColor = System.Drawing.Color.Maroon
        Me.tscale4.Location = New System.Drawing.Point(1164, 18)
        Me.tscale4.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tscale4.MaxLength = 0
        Me.tscale4.Name = "tscale4"
        Me.tscale4.ReadOnly = True
        Me.tscale4.Size = New System.Drawing.Size(145, 30)
        Me.tscale4.TabIndex = 317
        Me.tscale4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'tscale3
        '
        Me.tscale3.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.tscale3.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.tscale3.BackColor = System.Drawing.Color.Lavender
        Me.tscale3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tscale3.ForeColor = System.Drawing.Color.Maroon
        Me.tscale3.Location = New System.Drawing.Point(1012, 18)
        Me.tscale3.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tscale3.MaxLength = 0
        Me.tscale3.Name = "tscale3"
        Me.tscale3.ReadOnly = True
        Me.tscale3.Size = New System.Drawing.Size(145, 30)
        Me.tscale3.TabIndex = 316
        Me.tscale3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(465, 26)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(57, 20)
        Me.Label3.TabIndex = 315
        Me.Label3.Text = "Total:"
        '
        'tscale5
        '
        Me.tscale5.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.tscale5.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.tscale5.BackColor = System.Drawing.Color.Lavender
        Me.tscale5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tscale5.ForeColor = System.Drawing.Color.Maroon
        Me.tscale5.Location = New System.Drawing.Point(1320, 18)
        Me.tscale5.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tscale5.MaxLength = 0
        Me.tscale5.Name = "tscale5"
        Me.tscale5.ReadOnly = True
        Me.tscale5.Size = New System.Drawing.Size(145, 30)
        Me.tscale5.TabIndex = 314
        Me.tscale5.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView1.Location = New System.Drawing.Point(0, 210)
        Me.DataGridView1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.Size = New System.Drawing.Size(1488, 560)
        Me.DataGridView1.TabIndex = 295
        '
        'calcdate
        '
        Me.calcdate.CustomFormat = "dd/MMM/yyyy"
        Me.calcdate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.calcdate.Location = New System.Drawing.Point(177, 22)
        Me.calcdate.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.calcdate.Name = "calcdate"
        Me.calcdate.Size = New System.Drawing.Size(156, 26)
        Me.calcdate.TabIndex = 194
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(57, 26)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(109, 20)
        Me.Label1.TabIndex = 196
        Me.Label1.Text = "As On Dated :"
        '
        'acctcode
        '
        Me.acctcode.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.acctcode.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.acctcode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.acctcode.Location = New System.Drawing.Point(177, 68)
        Me.acctcode.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.acctcode.MaxLength = 0
        Me.acctcode.Name = "acctcode"
        Me.acctcode.Size = New System.Drawing.Size(156, 30)
        Me.acctcode.TabIndex = 201
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(40, 73)
        Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(128, 20)
        Me.Label7.TabIndex = 203
        Me.Label7.Text = "Customer Code :"
        '
        'h_acctcode
        '
        Me.h_acctcode.BackColor = System.Drawing.Color.DarkGray
        Me.h_acctcode.Location = New System.Drawing.Point(330, 65)
        Me.h_acctcode.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.h_acctcode.Name = "h_acctcode"
        Me.h_acctcode.Size = New System.Drawing.Size(32, 37)
        Me.h_acctcode.TabIndex = 202
        Me.h_acctcode.TabStop = False
        Me.h_acctcode.Text = ">"
        Me.h_acctcode.UseVisualStyleBackColor = False
        '
        'PanelAcct
        '
        Me.PanelAcct.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.PanelAcct.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PanelAcct.Controls.Add(Me.ShowCLmtExceed)
        Me.PanelAcct.Controls.Add(Me.BranDefault)
        Me.PanelAcct.Controls.Add(Me.BranAll)
        Me.PanelAcct.Controls.Add(Me.BranchList)
        Me.PanelAcct.Controls.Add(Me.ShowDocWise)
        Me.PanelAcct.Controls.Add(Me.h_acctcode)
        Me.PanelAcct.Controls.Add(Me.Label7)
        Me.PanelAcct.Controls.Add(Me.acctcode)
        Me.PanelAcct.Controls.Add(Me.Label1)
        Me.PanelAcct.Controls.Add(Me.calcdate)
        Me.PanelAcct.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelAcct.Location = New System.Drawing.Point(0, 48)
        Me.PanelAcct.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.PanelAcct.Name = "PanelAcct"
        Me.PanelAcct.Size = New System.Drawing.Size(1488, 162)
        Me.PanelAcct.TabIndex = 20
        '
        'ShowCLmtExceed
        '
        Me.ShowCLmtExceed.AutoSize = True
        Me.ShowCLmtExceed.Location = New System.Drawing.Point(646, 71)
        Me.ShowCLmtExceed.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ShowCLmtExceed.Name = "ShowCLmtExceed"
        Me.ShowCLmtExceed.Size = New System.Drawing.Size(233, 24)
        Me.ShowCLmtExceed.TabIndex = 462
        Me.ShowCLmtExceed.Text = "Show Credit Limit Exceeded"
        Me.ShowCLmtExceed.UseVisualStyleBackColor = True
        '
        'BranDefault
        '
        Me.BranDefault.BackColor = System.Drawing.Color.White
        Me.BranDefault.Location = New System.Drawing.Point(1224, 97)
        Me.BranDefault.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.BranDefault.Name = "BranDefault"
        Me.BranDefault.Size = New System.Drawing.Size(100, 55)
        Me.BranDefault.TabIndex = 461
        Me.BranDefault.TabStop = False
        Me.BranDefault.Text = "Select Default"
        Me.BranDefault.UseVisualStyleBackColor = False
        '
        'BranAll
        '
        Me.BranAll.BackColor = System.Drawing.Color.White
        Me.BranAll.Location = New System.Drawing.Point(1133, 97)
        Me.BranAll.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.BranAll.Name = "BranAll"
        Me.BranAll.Size = New System.Drawing.Size(82, 57)
        Me.BranAll.TabIndex = 460
        Me.BranAll.TabStop = False
        Me.BranAll.Text = "Select ALL"
        Me.BranAll.UseVisualStyleBackColor = False
        '
        'BranchList
        '
        Me.BranchList.Enabled = False
        Me.BranchList.FormattingEnabled = True
        Me.BranchList.Location = New System.Drawing.Point(1133, 3)
        Me.BranchList.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.BranchList.Name = "BranchList"
        Me.BranchList.ScrollAlwaysVisible = True
        Me.BranchList.Size = New System.Drawing.Size(190, 88)
        Me.BranchList.TabIndex = 459
        Me.BranchList.ThreeDCheckBoxes = True
        '
        'ShowDocWise
        '
        Me.ShowDocWise.AutoSize = True
        Me.ShowDocWise.Checked = True
        Me.ShowDocWise.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ShowDocWise.Location = New System.Drawing.Point(418, 71)
        Me.ShowDocWise.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ShowDocWise.Name = "ShowDocWise"
        Me.ShowDocWise.Size = New System.Drawing.Size(192, 24)
        Me.ShowDocWise.TabIndex = 205
        Me.ShowDocWise.Text = "Show Document Wise"
        Me.ShowDocWise.UseVisualStyleBackColor = True
        Me.ShowDocWise.Visible = False
        '
        'ValraTro
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1488, 842)
        Me.Controls.Add(Me.DataGridView1)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.PanelAcct)
        Me.Controls.Add(Me.ToolStrip)
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "ValraTro"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.ToolStrip.ResumeLayout(False)
        Me.ToolStrip.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelAcct.ResumeLayout(False)
        Me.PanelAcct.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents cmdShowReport As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmdPrnt As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmdExt As System.Windows.Forms.ToolStripButton
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents calcdate As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents acctcode As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents h_acctcode As System.Windows.Forms.Button
    Friend WithEvents PanelAcct As System.Windows.Forms.Panel
    Friend WithEvents tscale2 As System.Windows.Forms.TextBox
    Friend WithEvents tscale4 As System.Windows.Forms.TextBox
    Friend WithEvents tscale3 As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents tscale5 As System.Windows.Forms.TextBox
    Friend WithEvents tbalance As System.Windows.Forms.TextBox
    Friend WithEvents tscale1 As System.Windows.Forms.TextBox
    Friend WithEvents ShowDocWise As System.Windows.Forms.CheckBox
    Friend WithEvents BranDefault As System.Windows.Forms.Button
    Friend WithEvents BranAll As System.Windows.Forms.Button
    Friend WithEvents BranchList As System.Windows.Forms.CheckedListBox
    Friend WithEvents ShowCLmtExceed As System.Windows.Forms.CheckBox
End Class
