<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormMeasMppRecovery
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
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormMeasMppRecovery))
    Me.Label2 = New System.Windows.Forms.Label()
    Me.btChanNone = New System.Windows.Forms.Button()
    Me.fpChannels = New System.Windows.Forms.FlowLayoutPanel()
    Me.btChanAll = New System.Windows.Forms.Button()
    Me.Label3 = New System.Windows.Forms.Label()
    Me.cbCurves = New System.Windows.Forms.ComboBox()
    Me.Label5 = New System.Windows.Forms.Label()
    Me.Label6 = New System.Windows.Forms.Label()
    Me.cbProfiles = New System.Windows.Forms.ComboBox()
    Me.Label7 = New System.Windows.Forms.Label()
    Me.Label9 = New System.Windows.Forms.Label()
    Me.Label10 = New System.Windows.Forms.Label()
    Me.dgMppResults = New System.Windows.Forms.DataGridView()
    Me.Label18 = New System.Windows.Forms.Label()
    Me.udMppRise = New System.Windows.Forms.NumericUpDown()
    Me.udTolRise = New System.Windows.Forms.NumericUpDown()
    Me.btSTART = New System.Windows.Forms.Button()
    Me.Label11 = New System.Windows.Forms.Label()
    Me.Label14 = New System.Windows.Forms.Label()
    Me.udTriggerRise = New System.Windows.Forms.NumericUpDown()
    Me.Label19 = New System.Windows.Forms.Label()
    Me.Label20 = New System.Windows.Forms.Label()
    Me.udMaxRise = New System.Windows.Forms.NumericUpDown()
    Me.GroupBox1 = New System.Windows.Forms.GroupBox()
    Me.GroupBox2 = New System.Windows.Forms.GroupBox()
    Me.udMaxFall = New System.Windows.Forms.NumericUpDown()
    Me.Label1 = New System.Windows.Forms.Label()
    Me.udTolFall = New System.Windows.Forms.NumericUpDown()
    Me.Label4 = New System.Windows.Forms.Label()
    Me.udMppFall = New System.Windows.Forms.NumericUpDown()
    Me.Label8 = New System.Windows.Forms.Label()
    Me.Label12 = New System.Windows.Forms.Label()
    Me.udTriggerFall = New System.Windows.Forms.NumericUpDown()
    Me.Label13 = New System.Windows.Forms.Label()
    Me.Label15 = New System.Windows.Forms.Label()
    Me.Label16 = New System.Windows.Forms.Label()
    Me.Label17 = New System.Windows.Forms.Label()
    Me.btABORT = New System.Windows.Forms.Button()
    Me.CH = New System.Windows.Forms.DataGridViewTextBoxColumn()
    Me.RisingEdge = New System.Windows.Forms.DataGridViewTextBoxColumn()
    Me.FallingEdge = New System.Windows.Forms.DataGridViewTextBoxColumn()
    CType(Me.dgMppResults, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.udMppRise, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.udTolRise, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.udTriggerRise, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.udMaxRise, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.GroupBox1.SuspendLayout()
    Me.GroupBox2.SuspendLayout()
    CType(Me.udMaxFall, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.udTolFall, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.udMppFall, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.udTriggerFall, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'Label2
    '
    Me.Label2.AutoSize = True
    Me.Label2.Location = New System.Drawing.Point(204, 184)
    Me.Label2.Name = "Label2"
    Me.Label2.Size = New System.Drawing.Size(263, 13)
    Me.Label2.TabIndex = 7
    Me.Label2.Text = "Select on which channels to perform the measurement"
    '
    'btChanNone
    '
    Me.btChanNone.AutoSize = True
    Me.btChanNone.Location = New System.Drawing.Point(91, 177)
    Me.btChanNone.Name = "btChanNone"
    Me.btChanNone.Size = New System.Drawing.Size(89, 26)
    Me.btChanNone.TabIndex = 5
    Me.btChanNone.Text = "Check none"
    Me.btChanNone.UseVisualStyleBackColor = True
    '
    'fpChannels
    '
    Me.fpChannels.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.fpChannels.AutoScroll = True
    Me.fpChannels.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
    Me.fpChannels.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
    Me.fpChannels.Location = New System.Drawing.Point(12, 209)
    Me.fpChannels.Name = "fpChannels"
    Me.fpChannels.Size = New System.Drawing.Size(491, 117)
    Me.fpChannels.TabIndex = 6
    '
    'btChanAll
    '
    Me.btChanAll.AutoSize = True
    Me.btChanAll.Location = New System.Drawing.Point(12, 177)
    Me.btChanAll.Name = "btChanAll"
    Me.btChanAll.Size = New System.Drawing.Size(73, 26)
    Me.btChanAll.TabIndex = 4
    Me.btChanAll.Text = "Check all"
    Me.btChanAll.UseVisualStyleBackColor = True
    '
    'Label3
    '
    Me.Label3.AutoSize = True
    Me.Label3.Location = New System.Drawing.Point(269, 19)
    Me.Label3.Name = "Label3"
    Me.Label3.Size = New System.Drawing.Size(86, 13)
    Me.Label3.TabIndex = 7
    Me.Label3.Text = "MPPT Recovery"
    '
    'cbCurves
    '
    Me.cbCurves.FormattingEnabled = True
    Me.cbCurves.Location = New System.Drawing.Point(12, 12)
    Me.cbCurves.Name = "cbCurves"
    Me.cbCurves.Size = New System.Drawing.Size(200, 21)
    Me.cbCurves.TabIndex = 9
    '
    'Label5
    '
    Me.Label5.AutoSize = True
    Me.Label5.Location = New System.Drawing.Point(214, 15)
    Me.Label5.Name = "Label5"
    Me.Label5.Size = New System.Drawing.Size(35, 13)
    Me.Label5.TabIndex = 7
    Me.Label5.Text = "Curve"
    '
    'Label6
    '
    Me.Label6.AutoSize = True
    Me.Label6.Location = New System.Drawing.Point(467, 15)
    Me.Label6.Name = "Label6"
    Me.Label6.Size = New System.Drawing.Size(36, 13)
    Me.Label6.TabIndex = 7
    Me.Label6.Text = "Profile"
    '
    'cbProfiles
    '
    Me.cbProfiles.FormattingEnabled = True
    Me.cbProfiles.Location = New System.Drawing.Point(265, 12)
    Me.cbProfiles.Name = "cbProfiles"
    Me.cbProfiles.Size = New System.Drawing.Size(200, 21)
    Me.cbProfiles.TabIndex = 9
    '
    'Label7
    '
    Me.Label7.AutoSize = True
    Me.Label7.Location = New System.Drawing.Point(368, 19)
    Me.Label7.Name = "Label7"
    Me.Label7.Size = New System.Drawing.Size(82, 13)
    Me.Label7.TabIndex = 7
    Me.Label7.Text = "Tolerance band"
    '
    'Label9
    '
    Me.Label9.AutoSize = True
    Me.Label9.Location = New System.Drawing.Point(338, 41)
    Me.Label9.Name = "Label9"
    Me.Label9.Size = New System.Drawing.Size(15, 13)
    Me.Label9.TabIndex = 7
    Me.Label9.Text = "%"
    '
    'Label10
    '
    Me.Label10.AutoSize = True
    Me.Label10.Location = New System.Drawing.Point(445, 41)
    Me.Label10.Name = "Label10"
    Me.Label10.Size = New System.Drawing.Size(32, 13)
    Me.Label10.TabIndex = 7
    Me.Label10.Text = "+/- %"
    '
    'dgMppResults
    '
    Me.dgMppResults.AllowUserToAddRows = False
    Me.dgMppResults.AllowUserToDeleteRows = False
    Me.dgMppResults.AllowUserToResizeColumns = False
    Me.dgMppResults.AllowUserToResizeRows = False
    Me.dgMppResults.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
    Me.dgMppResults.BackgroundColor = System.Drawing.SystemColors.Control
    Me.dgMppResults.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
    Me.dgMppResults.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.CH, Me.RisingEdge, Me.FallingEdge})
    Me.dgMppResults.Location = New System.Drawing.Point(12, 355)
    Me.dgMppResults.Name = "dgMppResults"
    Me.dgMppResults.ReadOnly = True
    Me.dgMppResults.RowHeadersVisible = False
    Me.dgMppResults.Size = New System.Drawing.Size(350, 99)
    Me.dgMppResults.TabIndex = 20
    '
    'Label18
    '
    Me.Label18.AutoSize = True
    Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label18.Location = New System.Drawing.Point(12, 334)
    Me.Label18.Name = "Label18"
    Me.Label18.Size = New System.Drawing.Size(77, 16)
    Me.Label18.TabIndex = 7
    Me.Label18.Text = "Test results"
    '
    'udMppRise
    '
    Me.udMppRise.DecimalPlaces = 2
    Me.udMppRise.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
    Me.udMppRise.Location = New System.Drawing.Point(272, 37)
    Me.udMppRise.Minimum = New Decimal(New Integer() {50, 0, 0, 0})
    Me.udMppRise.Name = "udMppRise"
    Me.udMppRise.Size = New System.Drawing.Size(64, 20)
    Me.udMppRise.TabIndex = 30
    Me.udMppRise.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
    Me.udMppRise.Value = New Decimal(New Integer() {99, 0, 0, 0})
    '
    'udTolRise
    '
    Me.udTolRise.DecimalPlaces = 2
    Me.udTolRise.Location = New System.Drawing.Point(371, 37)
    Me.udTolRise.Maximum = New Decimal(New Integer() {20, 0, 0, 0})
    Me.udTolRise.Minimum = New Decimal(New Integer() {1, 0, 0, 65536})
    Me.udTolRise.Name = "udTolRise"
    Me.udTolRise.Size = New System.Drawing.Size(72, 20)
    Me.udTolRise.TabIndex = 30
    Me.udTolRise.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
    Me.udTolRise.Value = New Decimal(New Integer() {1, 0, 0, 0})
    '
    'btSTART
    '
    Me.btSTART.Location = New System.Drawing.Point(383, 355)
    Me.btSTART.Name = "btSTART"
    Me.btSTART.Size = New System.Drawing.Size(90, 23)
    Me.btSTART.TabIndex = 31
    Me.btSTART.Text = "START"
    Me.btSTART.UseVisualStyleBackColor = True
    '
    'Label11
    '
    Me.Label11.AutoSize = True
    Me.Label11.Location = New System.Drawing.Point(70, 19)
    Me.Label11.Name = "Label11"
    Me.Label11.Size = New System.Drawing.Size(62, 13)
    Me.Label11.TabIndex = 7
    Me.Label11.Text = "Trigger time"
    '
    'Label14
    '
    Me.Label14.AutoSize = True
    Me.Label14.Location = New System.Drawing.Point(147, 41)
    Me.Label14.Name = "Label14"
    Me.Label14.Size = New System.Drawing.Size(12, 13)
    Me.Label14.TabIndex = 7
    Me.Label14.Text = "s"
    '
    'udTriggerRise
    '
    Me.udTriggerRise.DecimalPlaces = 2
    Me.udTriggerRise.Location = New System.Drawing.Point(73, 37)
    Me.udTriggerRise.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
    Me.udTriggerRise.Name = "udTriggerRise"
    Me.udTriggerRise.Size = New System.Drawing.Size(72, 20)
    Me.udTriggerRise.TabIndex = 30
    Me.udTriggerRise.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
    Me.udTriggerRise.Value = New Decimal(New Integer() {33, 0, 0, 0})
    '
    'Label19
    '
    Me.Label19.AutoSize = True
    Me.Label19.Location = New System.Drawing.Point(165, 19)
    Me.Label19.Name = "Label19"
    Me.Label19.Size = New System.Drawing.Size(93, 13)
    Me.Label19.TabIndex = 7
    Me.Label19.Text = "Max recovery time"
    '
    'Label20
    '
    Me.Label20.AutoSize = True
    Me.Label20.Location = New System.Drawing.Point(246, 41)
    Me.Label20.Name = "Label20"
    Me.Label20.Size = New System.Drawing.Size(12, 13)
    Me.Label20.TabIndex = 7
    Me.Label20.Text = "s"
    '
    'udMaxRise
    '
    Me.udMaxRise.DecimalPlaces = 2
    Me.udMaxRise.Location = New System.Drawing.Point(167, 37)
    Me.udMaxRise.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
    Me.udMaxRise.Name = "udMaxRise"
    Me.udMaxRise.Size = New System.Drawing.Size(77, 20)
    Me.udMaxRise.TabIndex = 30
    Me.udMaxRise.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
    Me.udMaxRise.Value = New Decimal(New Integer() {5, 0, 0, 0})
    '
    'GroupBox1
    '
    Me.GroupBox1.BackColor = System.Drawing.SystemColors.Control
    Me.GroupBox1.Controls.Add(Me.udMaxRise)
    Me.GroupBox1.Controls.Add(Me.Label11)
    Me.GroupBox1.Controls.Add(Me.udTolRise)
    Me.GroupBox1.Controls.Add(Me.Label9)
    Me.GroupBox1.Controls.Add(Me.udMppRise)
    Me.GroupBox1.Controls.Add(Me.Label19)
    Me.GroupBox1.Controls.Add(Me.Label14)
    Me.GroupBox1.Controls.Add(Me.udTriggerRise)
    Me.GroupBox1.Controls.Add(Me.Label10)
    Me.GroupBox1.Controls.Add(Me.Label20)
    Me.GroupBox1.Controls.Add(Me.Label3)
    Me.GroupBox1.Controls.Add(Me.Label7)
    Me.GroupBox1.Location = New System.Drawing.Point(12, 39)
    Me.GroupBox1.Name = "GroupBox1"
    Me.GroupBox1.Size = New System.Drawing.Size(491, 63)
    Me.GroupBox1.TabIndex = 32
    Me.GroupBox1.TabStop = False
    Me.GroupBox1.Text = "Leading edge"
    '
    'GroupBox2
    '
    Me.GroupBox2.BackColor = System.Drawing.SystemColors.Control
    Me.GroupBox2.Controls.Add(Me.udMaxFall)
    Me.GroupBox2.Controls.Add(Me.Label1)
    Me.GroupBox2.Controls.Add(Me.udTolFall)
    Me.GroupBox2.Controls.Add(Me.Label4)
    Me.GroupBox2.Controls.Add(Me.udMppFall)
    Me.GroupBox2.Controls.Add(Me.Label8)
    Me.GroupBox2.Controls.Add(Me.Label12)
    Me.GroupBox2.Controls.Add(Me.udTriggerFall)
    Me.GroupBox2.Controls.Add(Me.Label13)
    Me.GroupBox2.Controls.Add(Me.Label15)
    Me.GroupBox2.Controls.Add(Me.Label16)
    Me.GroupBox2.Controls.Add(Me.Label17)
    Me.GroupBox2.Location = New System.Drawing.Point(12, 108)
    Me.GroupBox2.Name = "GroupBox2"
    Me.GroupBox2.Size = New System.Drawing.Size(491, 63)
    Me.GroupBox2.TabIndex = 33
    Me.GroupBox2.TabStop = False
    Me.GroupBox2.Text = "Trailing edge"
    '
    'udMaxFall
    '
    Me.udMaxFall.DecimalPlaces = 2
    Me.udMaxFall.Location = New System.Drawing.Point(167, 37)
    Me.udMaxFall.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
    Me.udMaxFall.Name = "udMaxFall"
    Me.udMaxFall.Size = New System.Drawing.Size(77, 20)
    Me.udMaxFall.TabIndex = 30
    Me.udMaxFall.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
    Me.udMaxFall.Value = New Decimal(New Integer() {5, 0, 0, 0})
    '
    'Label1
    '
    Me.Label1.AutoSize = True
    Me.Label1.Location = New System.Drawing.Point(70, 19)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(62, 13)
    Me.Label1.TabIndex = 7
    Me.Label1.Text = "Trigger time"
    '
    'udTolFall
    '
    Me.udTolFall.DecimalPlaces = 2
    Me.udTolFall.Location = New System.Drawing.Point(371, 37)
    Me.udTolFall.Maximum = New Decimal(New Integer() {20, 0, 0, 0})
    Me.udTolFall.Minimum = New Decimal(New Integer() {1, 0, 0, 65536})
    Me.udTolFall.Name = "udTolFall"
    Me.udTolFall.Size = New System.Drawing.Size(72, 20)
    Me.udTolFall.TabIndex = 30
    Me.udTolFall.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
    Me.udTolFall.Value = New Decimal(New Integer() {1, 0, 0, 0})
    '
    'Label4
    '
    Me.Label4.AutoSize = True
    Me.Label4.Location = New System.Drawing.Point(338, 41)
    Me.Label4.Name = "Label4"
    Me.Label4.Size = New System.Drawing.Size(15, 13)
    Me.Label4.TabIndex = 7
    Me.Label4.Text = "%"
    '
    'udMppFall
    '
    Me.udMppFall.DecimalPlaces = 2
    Me.udMppFall.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
    Me.udMppFall.Location = New System.Drawing.Point(272, 37)
    Me.udMppFall.Minimum = New Decimal(New Integer() {50, 0, 0, 0})
    Me.udMppFall.Name = "udMppFall"
    Me.udMppFall.Size = New System.Drawing.Size(64, 20)
    Me.udMppFall.TabIndex = 30
    Me.udMppFall.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
    Me.udMppFall.Value = New Decimal(New Integer() {99, 0, 0, 0})
    '
    'Label8
    '
    Me.Label8.AutoSize = True
    Me.Label8.Location = New System.Drawing.Point(165, 19)
    Me.Label8.Name = "Label8"
    Me.Label8.Size = New System.Drawing.Size(93, 13)
    Me.Label8.TabIndex = 7
    Me.Label8.Text = "Max recovery time"
    '
    'Label12
    '
    Me.Label12.AutoSize = True
    Me.Label12.Location = New System.Drawing.Point(147, 41)
    Me.Label12.Name = "Label12"
    Me.Label12.Size = New System.Drawing.Size(12, 13)
    Me.Label12.TabIndex = 7
    Me.Label12.Text = "s"
    '
    'udTriggerFall
    '
    Me.udTriggerFall.DecimalPlaces = 2
    Me.udTriggerFall.Location = New System.Drawing.Point(73, 37)
    Me.udTriggerFall.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
    Me.udTriggerFall.Name = "udTriggerFall"
    Me.udTriggerFall.Size = New System.Drawing.Size(72, 20)
    Me.udTriggerFall.TabIndex = 30
    Me.udTriggerFall.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
    Me.udTriggerFall.Value = New Decimal(New Integer() {66, 0, 0, 0})
    '
    'Label13
    '
    Me.Label13.AutoSize = True
    Me.Label13.Location = New System.Drawing.Point(445, 41)
    Me.Label13.Name = "Label13"
    Me.Label13.Size = New System.Drawing.Size(32, 13)
    Me.Label13.TabIndex = 7
    Me.Label13.Text = "+/- %"
    '
    'Label15
    '
    Me.Label15.AutoSize = True
    Me.Label15.Location = New System.Drawing.Point(246, 41)
    Me.Label15.Name = "Label15"
    Me.Label15.Size = New System.Drawing.Size(12, 13)
    Me.Label15.TabIndex = 7
    Me.Label15.Text = "s"
    '
    'Label16
    '
    Me.Label16.AutoSize = True
    Me.Label16.Location = New System.Drawing.Point(269, 19)
    Me.Label16.Name = "Label16"
    Me.Label16.Size = New System.Drawing.Size(86, 13)
    Me.Label16.TabIndex = 7
    Me.Label16.Text = "MPPT Recovery"
    '
    'Label17
    '
    Me.Label17.AutoSize = True
    Me.Label17.Location = New System.Drawing.Point(368, 19)
    Me.Label17.Name = "Label17"
    Me.Label17.Size = New System.Drawing.Size(82, 13)
    Me.Label17.TabIndex = 7
    Me.Label17.Text = "Tolerance band"
    '
    'btABORT
    '
    Me.btABORT.Enabled = False
    Me.btABORT.Location = New System.Drawing.Point(383, 384)
    Me.btABORT.Name = "btABORT"
    Me.btABORT.Size = New System.Drawing.Size(90, 23)
    Me.btABORT.TabIndex = 31
    Me.btABORT.Text = "ABORT"
    Me.btABORT.UseVisualStyleBackColor = True
    '
    'CH
    '
    Me.CH.HeaderText = "CH"
    Me.CH.Name = "CH"
    Me.CH.ReadOnly = True
    Me.CH.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
    '
    'RisingEdge
    '
    Me.RisingEdge.HeaderText = "Leading edge (s)"
    Me.RisingEdge.Name = "RisingEdge"
    Me.RisingEdge.ReadOnly = True
    Me.RisingEdge.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
    '
    'FallingEdge
    '
    Me.FallingEdge.HeaderText = "Trailing edge (s)"
    Me.FallingEdge.Name = "FallingEdge"
    Me.FallingEdge.ReadOnly = True
    Me.FallingEdge.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
    '
    'FormMeasMppRecovery
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(512, 466)
    Me.Controls.Add(Me.GroupBox2)
    Me.Controls.Add(Me.GroupBox1)
    Me.Controls.Add(Me.btABORT)
    Me.Controls.Add(Me.btSTART)
    Me.Controls.Add(Me.dgMppResults)
    Me.Controls.Add(Me.cbProfiles)
    Me.Controls.Add(Me.cbCurves)
    Me.Controls.Add(Me.Label6)
    Me.Controls.Add(Me.Label5)
    Me.Controls.Add(Me.Label18)
    Me.Controls.Add(Me.Label2)
    Me.Controls.Add(Me.btChanNone)
    Me.Controls.Add(Me.fpChannels)
    Me.Controls.Add(Me.btChanAll)
    Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    Me.MaximizeBox = False
    Me.MaximumSize = New System.Drawing.Size(520, 1000)
    Me.MinimizeBox = False
    Me.MinimumSize = New System.Drawing.Size(520, 500)
    Me.Name = "FormMeasMppRecovery"
    Me.ShowInTaskbar = False
    Me.Text = "Measure MPPT Recovery Time"
    CType(Me.dgMppResults, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.udMppRise, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.udTolRise, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.udTriggerRise, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.udMaxRise, System.ComponentModel.ISupportInitialize).EndInit()
    Me.GroupBox1.ResumeLayout(False)
    Me.GroupBox1.PerformLayout()
    Me.GroupBox2.ResumeLayout(False)
    Me.GroupBox2.PerformLayout()
    CType(Me.udMaxFall, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.udTolFall, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.udMppFall, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.udTriggerFall, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub

  Friend WithEvents Label2 As Label
  Friend WithEvents btChanNone As Button
  Friend WithEvents fpChannels As FlowLayoutPanel
  Friend WithEvents btChanAll As Button
  Friend WithEvents Label3 As Label
  Friend WithEvents cbCurves As ComboBox
  Friend WithEvents Label5 As Label
  Friend WithEvents Label6 As Label
  Friend WithEvents cbProfiles As ComboBox
  Friend WithEvents Label7 As Label
  Friend WithEvents Label9 As Label
  Friend WithEvents Label10 As Label
  Friend WithEvents dgMppResults As DataGridView
  Friend WithEvents Label18 As Label
  Friend WithEvents udMppRise As NumericUpDown
  Friend WithEvents udTolRise As NumericUpDown
  Friend WithEvents btSTART As Button
  Friend WithEvents Label11 As Label
  Friend WithEvents Label14 As Label
  Friend WithEvents udTriggerRise As NumericUpDown
  Friend WithEvents Label19 As Label
  Friend WithEvents Label20 As Label
  Friend WithEvents udMaxRise As NumericUpDown
  Friend WithEvents GroupBox1 As GroupBox
  Friend WithEvents GroupBox2 As GroupBox
  Friend WithEvents udMaxFall As NumericUpDown
  Friend WithEvents Label1 As Label
  Friend WithEvents udTolFall As NumericUpDown
  Friend WithEvents Label4 As Label
  Friend WithEvents udMppFall As NumericUpDown
  Friend WithEvents Label8 As Label
  Friend WithEvents Label12 As Label
  Friend WithEvents udTriggerFall As NumericUpDown
  Friend WithEvents Label13 As Label
  Friend WithEvents Label15 As Label
  Friend WithEvents Label16 As Label
  Friend WithEvents Label17 As Label
  Friend WithEvents btABORT As Button
  Friend WithEvents CH As DataGridViewTextBoxColumn
  Friend WithEvents RisingEdge As DataGridViewTextBoxColumn
  Friend WithEvents FallingEdge As DataGridViewTextBoxColumn
End Class
