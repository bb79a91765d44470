<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormCreateProfile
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
    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormCreateProfile))
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.dgCreateProfile = New System.Windows.Forms.DataGridView()
        Me.btInsert = New System.Windows.Forms.Button()
        Me.btCreate = New System.Windows.Forms.Button()
        Me.btAddRows = New System.Windows.Forms.Button()
        Me.btSave = New System.Windows.Forms.Button()
        Me.btLoad = New System.Windows.Forms.Button()
        Me.LineNumber = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.RampTime = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.RampToE = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.RampToT = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DwellTime = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DwellE = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DwellT = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Go_To = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Repeat = New System.Windows.Forms.DataGridViewTextBoxColumn()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.dgCreateProfile, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.dgCreateProfile)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.btInsert)
        Me.SplitContainer1.Panel2.Controls.Add(Me.btCreate)
        Me.SplitContainer1.Panel2.Controls.Add(Me.btAddRows)
        Me.SplitContainer1.Panel2.Controls.Add(Me.btSave)
        Me.SplitContainer1.Panel2.Controls.Add(Me.btLoad)
        Me.SplitContainer1.Size = New System.Drawing.Size(634, 211)
        Me.SplitContainer1.SplitterDistance = 162
        Me.SplitContainer1.TabIndex = 0
        '
        'dgCreateProfile
        '
        Me.dgCreateProfile.BackgroundColor = System.Drawing.SystemColors.Control
        Me.dgCreateProfile.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgCreateProfile.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.LineNumber, Me.RampTime, Me.RampToE, Me.RampToT, Me.DwellTime, Me.DwellE, Me.DwellT, Me.Go_To, Me.Repeat})
        Me.dgCreateProfile.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgCreateProfile.Location = New System.Drawing.Point(0, 0)
        Me.dgCreateProfile.Name = "dgCreateProfile"
        Me.dgCreateProfile.Size = New System.Drawing.Size(634, 162)
        Me.dgCreateProfile.TabIndex = 0
        '
        'btInsert
        '
        Me.btInsert.AutoSize = True
        Me.btInsert.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btInsert.Location = New System.Drawing.Point(440, 10)
        Me.btInsert.Name = "btInsert"
        Me.btInsert.Size = New System.Drawing.Size(94, 23)
        Me.btInsert.TabIndex = 4
        Me.btInsert.Text = "INSERT ROWS"
        Me.btInsert.UseVisualStyleBackColor = True
        '
        'btCreate
        '
        Me.btCreate.AutoSize = True
        Me.btCreate.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btCreate.Location = New System.Drawing.Point(246, 10)
        Me.btCreate.Name = "btCreate"
        Me.btCreate.Size = New System.Drawing.Size(108, 23)
        Me.btCreate.TabIndex = 3
        Me.btCreate.Text = "CREATE PROFILE"
        Me.btCreate.UseVisualStyleBackColor = True
        '
        'btAddRows
        '
        Me.btAddRows.AutoSize = True
        Me.btAddRows.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btAddRows.Location = New System.Drawing.Point(540, 10)
        Me.btAddRows.Name = "btAddRows"
        Me.btAddRows.Size = New System.Drawing.Size(77, 23)
        Me.btAddRows.TabIndex = 2
        Me.btAddRows.Text = "ADD ROWS"
        Me.btAddRows.UseVisualStyleBackColor = True
        '
        'btSave
        '
        Me.btSave.AutoSize = True
        Me.btSave.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btSave.Location = New System.Drawing.Point(101, 10)
        Me.btSave.Name = "btSave"
        Me.btSave.Size = New System.Drawing.Size(82, 23)
        Me.btSave.TabIndex = 1
        Me.btSave.Text = "SAVE TABLE"
        Me.btSave.UseVisualStyleBackColor = True
        '
        'btLoad
        '
        Me.btLoad.AutoSize = True
        Me.btLoad.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btLoad.Location = New System.Drawing.Point(12, 10)
        Me.btLoad.Name = "btLoad"
        Me.btLoad.Size = New System.Drawing.Size(83, 23)
        Me.btLoad.TabIndex = 0
        Me.btLoad.Text = "LOAD TABLE"
        Me.btLoad.UseVisualStyleBackColor = True
        '
        'LineNumber
        '
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        DataGridViewCellStyle1.Format = "N0"
        DataGridViewCellStyle1.NullValue = Nothing
        Me.LineNumber.DefaultCellStyle = DataGridViewCellStyle1
        Me.LineNumber.HeaderText = "Line Number"
        Me.LineNumber.Name = "LineNumber"
        Me.LineNumber.ReadOnly = True
        Me.LineNumber.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.LineNumber.Width = 60
        '
        'RampTime
        '
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle2.Format = "N0"
        DataGridViewCellStyle2.NullValue = Nothing
        Me.RampTime.DefaultCellStyle = DataGridViewCellStyle2
        Me.RampTime.HeaderText = "Ramp Time"
        Me.RampTime.Name = "RampTime"
        Me.RampTime.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.RampTime.Width = 60
        '
        'RampToE
        '
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle3.Format = "N1"
        DataGridViewCellStyle3.NullValue = Nothing
        Me.RampToE.DefaultCellStyle = DataGridViewCellStyle3
        Me.RampToE.HeaderText = "Ramp to Irradiance"
        Me.RampToE.Name = "RampToE"
        Me.RampToE.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.RampToE.Width = 60
        '
        'RampToT
        '
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle4.Format = "N2"
        DataGridViewCellStyle4.NullValue = Nothing
        Me.RampToT.DefaultCellStyle = DataGridViewCellStyle4
        Me.RampToT.HeaderText = "Ramp to Temperature"
        Me.RampToT.Name = "RampToT"
        Me.RampToT.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.RampToT.Width = 70
        '
        'DwellTime
        '
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle5.Format = "N0"
        DataGridViewCellStyle5.NullValue = Nothing
        Me.DwellTime.DefaultCellStyle = DataGridViewCellStyle5
        Me.DwellTime.HeaderText = "Dwell Time"
        Me.DwellTime.Name = "DwellTime"
        Me.DwellTime.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DwellTime.Width = 60
        '
        'DwellE
        '
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle6.Format = "N1"
        DataGridViewCellStyle6.NullValue = Nothing
        Me.DwellE.DefaultCellStyle = DataGridViewCellStyle6
        Me.DwellE.HeaderText = "Dwell Irradiance"
        Me.DwellE.Name = "DwellE"
        Me.DwellE.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DwellE.Width = 60
        '
        'DwellT
        '
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle7.Format = "N2"
        DataGridViewCellStyle7.NullValue = Nothing
        Me.DwellT.DefaultCellStyle = DataGridViewCellStyle7
        Me.DwellT.HeaderText = "Dwell Temperature"
        Me.DwellT.Name = "DwellT"
        Me.DwellT.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DwellT.Width = 70
        '
        'Go_To
        '
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle8.Format = "N0"
        DataGridViewCellStyle8.NullValue = Nothing
        Me.Go_To.DefaultCellStyle = DataGridViewCellStyle8
        Me.Go_To.HeaderText = "Go to Line"
        Me.Go_To.Name = "Go_To"
        Me.Go_To.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Go_To.Width = 60
        '
        'Repeat
        '
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle9.Format = "N0"
        DataGridViewCellStyle9.NullValue = Nothing
        Me.Repeat.DefaultCellStyle = DataGridViewCellStyle9
        Me.Repeat.HeaderText = "Repeat Cycles"
        Me.Repeat.Name = "Repeat"
        Me.Repeat.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Repeat.Width = 60
        '
        'FormCreateProfile
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(634, 211)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(400, 250)
        Me.Name = "FormCreateProfile"
        Me.Tag = " "
        Me.Text = "Create Profile"
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.dgCreateProfile, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents dgCreateProfile As System.Windows.Forms.DataGridView
    Friend WithEvents btSave As Button
    Friend WithEvents btLoad As Button
    Friend WithEvents btAddRows As Button
    Friend WithEvents btCreate As Button
    Friend WithEvents btInsert As Button
    Friend WithEvents LineNumber As DataGridViewTextBoxColumn
    Friend WithEvents RampTime As DataGridViewTextBoxColumn
    Friend WithEvents RampToE As DataGridViewTextBoxColumn
    Friend WithEvents RampToT As DataGridViewTextBoxColumn
    Friend WithEvents DwellTime As DataGridViewTextBoxColumn
    Friend WithEvents DwellE As DataGridViewTextBoxColumn
    Friend WithEvents DwellT As DataGridViewTextBoxColumn
    Friend WithEvents Go_To As DataGridViewTextBoxColumn
    Friend WithEvents Repeat As DataGridViewTextBoxColumn
End Class
