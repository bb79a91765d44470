<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormSystemConfigDemo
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.dgSysConfig = New System.Windows.Forms.DataGridView()
        Me.CH = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.IP_ADDR = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.MAC_ADDR = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.FW_VER = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SER_NUM = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.MaxVoc = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.MaxIsc = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.btADD = New System.Windows.Forms.Button()
        Me.cbVolts = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btCLEAR = New System.Windows.Forms.Button()
        Me.btFINISH = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        CType(Me.dgSysConfig, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'dgSysConfig
        '
        Me.dgSysConfig.AllowUserToAddRows = False
        Me.dgSysConfig.AllowUserToDeleteRows = False
        Me.dgSysConfig.AllowUserToResizeColumns = False
        Me.dgSysConfig.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.White
        Me.dgSysConfig.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.dgSysConfig.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgSysConfig.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.dgSysConfig.BackgroundColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgSysConfig.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.dgSysConfig.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dgSysConfig.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.CH, Me.IP_ADDR, Me.MAC_ADDR, Me.FW_VER, Me.SER_NUM, Me.MaxVoc, Me.MaxIsc})
        Me.dgSysConfig.Location = New System.Drawing.Point(4, 12)
        Me.dgSysConfig.MultiSelect = False
        Me.dgSysConfig.Name = "dgSysConfig"
        Me.dgSysConfig.ReadOnly = True
        Me.dgSysConfig.RowHeadersVisible = False
        Me.dgSysConfig.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgSysConfig.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.dgSysConfig.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgSysConfig.Size = New System.Drawing.Size(596, 439)
        Me.dgSysConfig.TabIndex = 1
        '
        'CH
        '
        Me.CH.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.CH.HeaderText = "CH #"
        Me.CH.Name = "CH"
        Me.CH.ReadOnly = True
        Me.CH.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.CH.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.CH.Width = 38
        '
        'IP_ADDR
        '
        Me.IP_ADDR.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.IP_ADDR.HeaderText = "IP ADDRESS"
        Me.IP_ADDR.Name = "IP_ADDR"
        Me.IP_ADDR.ReadOnly = True
        Me.IP_ADDR.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.IP_ADDR.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.IP_ADDR.Width = 78
        '
        'MAC_ADDR
        '
        Me.MAC_ADDR.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.MAC_ADDR.HeaderText = "MAC ADDRESS"
        Me.MAC_ADDR.Name = "MAC_ADDR"
        Me.MAC_ADDR.ReadOnly = True
        Me.MAC_ADDR.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.MAC_ADDR.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.MAC_ADDR.Width = 91
        '
        'FW_VER
        '
        Me.FW_VER.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.FW_VER.HeaderText = "F/W VERSION"
        Me.FW_VER.Name = "FW_VER"
        Me.FW_VER.ReadOnly = True
        Me.FW_VER.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.FW_VER.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.FW_VER.Width = 86
        '
        'SER_NUM
        '
        Me.SER_NUM.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.SER_NUM.HeaderText = "SERIAL #"
        Me.SER_NUM.Name = "SER_NUM"
        Me.SER_NUM.ReadOnly = True
        Me.SER_NUM.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.SER_NUM.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.SER_NUM.Width = 61
        '
        'MaxVoc
        '
        Me.MaxVoc.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.MaxVoc.DefaultCellStyle = DataGridViewCellStyle3
        Me.MaxVoc.HeaderText = "MAX VOC (V)"
        Me.MaxVoc.Name = "MaxVoc"
        Me.MaxVoc.ReadOnly = True
        Me.MaxVoc.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.MaxVoc.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.MaxVoc.Width = 77
        '
        'MaxIsc
        '
        Me.MaxIsc.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.MaxIsc.DefaultCellStyle = DataGridViewCellStyle4
        Me.MaxIsc.HeaderText = "MAX ISC (A)"
        Me.MaxIsc.Name = "MaxIsc"
        Me.MaxIsc.ReadOnly = True
        Me.MaxIsc.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.MaxIsc.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'btADD
        '
        Me.btADD.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btADD.Location = New System.Drawing.Point(7, 9)
        Me.btADD.Name = "btADD"
        Me.btADD.Size = New System.Drawing.Size(54, 23)
        Me.btADD.TabIndex = 2
        Me.btADD.Text = "ADD"
        Me.btADD.UseVisualStyleBackColor = True
        '
        'cbVolts
        '
        Me.cbVolts.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cbVolts.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbVolts.FormattingEnabled = True
        Me.cbVolts.Items.AddRange(New Object() {"ETS60X14-PVF           60V         14A", "ETS80X10.5-PVF        80V      10.5A", "ETS80X15-PVE           80V         15A", "ETS150X5.6-PVF      150V        5.6A", "ETS600X8-PVF         600V        8.3A", "ETS600X17-PVF       600V      16.7A", "ETS600X25-PVF       600V         25A", "ETS1000X10-PVF   1000V         10A", "HPW                       1600V     1250A", "HPW                       1000V     1800A", "ETS1000Y10-PVF   1000V         10A"})
        Me.cbVolts.Location = New System.Drawing.Point(78, 11)
        Me.cbVolts.Margin = New System.Windows.Forms.Padding(20, 3, 3, 3)
        Me.cbVolts.Name = "cbVolts"
        Me.cbVolts.Size = New System.Drawing.Size(245, 21)
        Me.cbVolts.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(329, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(51, 16)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Model"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btCLEAR
        '
        Me.btCLEAR.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btCLEAR.Location = New System.Drawing.Point(406, 9)
        Me.btCLEAR.Margin = New System.Windows.Forms.Padding(80, 3, 3, 3)
        Me.btCLEAR.Name = "btCLEAR"
        Me.btCLEAR.Size = New System.Drawing.Size(73, 23)
        Me.btCLEAR.TabIndex = 2
        Me.btCLEAR.Text = "CLEAR"
        Me.btCLEAR.UseVisualStyleBackColor = True
        '
        'btFINISH
        '
        Me.btFINISH.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btFINISH.Enabled = False
        Me.btFINISH.Location = New System.Drawing.Point(512, 9)
        Me.btFINISH.Margin = New System.Windows.Forms.Padding(30, 3, 3, 3)
        Me.btFINISH.Name = "btFINISH"
        Me.btFINISH.Size = New System.Drawing.Size(75, 23)
        Me.btFINISH.TabIndex = 2
        Me.btFINISH.Text = "FINISH"
        Me.btFINISH.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.Controls.Add(Me.btFINISH)
        Me.Panel1.Controls.Add(Me.cbVolts)
        Me.Panel1.Controls.Add(Me.btCLEAR)
        Me.Panel1.Controls.Add(Me.btADD)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Location = New System.Drawing.Point(4, 457)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(596, 39)
        Me.Panel1.TabIndex = 5
        '
        'FormSystemConfigDemo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(604, 508)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.dgSysConfig)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(620, 1500)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(620, 400)
        Me.Name = "FormSystemConfigDemo"
        Me.Text = "System Configuration  [ DEMO MODE ]"
        CType(Me.dgSysConfig, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents dgSysConfig As System.Windows.Forms.DataGridView
    Friend WithEvents btADD As System.Windows.Forms.Button
    Friend WithEvents btCLEAR As System.Windows.Forms.Button
    Friend WithEvents btFINISH As System.Windows.Forms.Button
    Friend WithEvents cbVolts As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CH As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents IP_ADDR As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents MAC_ADDR As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents FW_VER As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents SER_NUM As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents MaxVoc As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents MaxIsc As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
End Class
