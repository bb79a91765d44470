<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormSystemConfig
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormSystemConfig))
        Me.dgSysConfig = New System.Windows.Forms.DataGridView()
        Me.CH = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.IP_ADDR = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.MAC_ADDR = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.FW_VER = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SER_NUM = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btSTART = New System.Windows.Forms.Button()
        Me.btABORT = New System.Windows.Forms.Button()
        Me.btFINISH = New System.Windows.Forms.Button()
        Me.QueryTimer = New System.Windows.Forms.Timer(Me.components)
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.cbEth1 = New System.Windows.Forms.CheckBox()
        Me.cbEth2 = New System.Windows.Forms.CheckBox()
        CType(Me.dgSysConfig, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FlowLayoutPanel1.SuspendLayout()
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
        Me.dgSysConfig.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.dgSysConfig.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.dgSysConfig.BackgroundColor = System.Drawing.SystemColors.Control
        Me.dgSysConfig.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dgSysConfig.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.CH, Me.IP_ADDR, Me.MAC_ADDR, Me.FW_VER, Me.SER_NUM})
        Me.dgSysConfig.Location = New System.Drawing.Point(15, 264)
        Me.dgSysConfig.MultiSelect = False
        Me.dgSysConfig.Name = "dgSysConfig"
        Me.dgSysConfig.ReadOnly = True
        Me.dgSysConfig.RowHeadersVisible = False
        Me.dgSysConfig.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgSysConfig.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.dgSysConfig.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgSysConfig.Size = New System.Drawing.Size(497, 253)
        Me.dgSysConfig.TabIndex = 0
        '
        'CH
        '
        Me.CH.HeaderText = "CH #"
        Me.CH.Name = "CH"
        Me.CH.ReadOnly = True
        Me.CH.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.CH.Width = 38
        '
        'IP_ADDR
        '
        Me.IP_ADDR.HeaderText = "IP ADDRESS"
        Me.IP_ADDR.Name = "IP_ADDR"
        Me.IP_ADDR.ReadOnly = True
        Me.IP_ADDR.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.IP_ADDR.Width = 78
        '
        'MAC_ADDR
        '
        Me.MAC_ADDR.HeaderText = "MAC ADDRESS"
        Me.MAC_ADDR.Name = "MAC_ADDR"
        Me.MAC_ADDR.ReadOnly = True
        Me.MAC_ADDR.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.MAC_ADDR.Width = 91
        '
        'FW_VER
        '
        Me.FW_VER.HeaderText = "F/W VERSION"
        Me.FW_VER.Name = "FW_VER"
        Me.FW_VER.ReadOnly = True
        Me.FW_VER.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.FW_VER.Width = 86
        '
        'SER_NUM
        '
        Me.SER_NUM.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.SER_NUM.HeaderText = "SERIAL #"
        Me.SER_NUM.Name = "SER_NUM"
        Me.SER_NUM.ReadOnly = True
        Me.SER_NUM.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Label1
        '
        Me.Label1.ForeColor = System.Drawing.Color.OrangeRed
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(500, 33)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "WARNING - this procedure only needs to run when PV simulators are added, removed " & _
            "or replaced. If the hardware configuration did not change, just click the ABORT " & _
            "button to terminate."
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(12, 42)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(500, 183)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = resources.GetString("Label2.Text")
        '
        'btSTART
        '
        Me.btSTART.Location = New System.Drawing.Point(3, 3)
        Me.btSTART.Name = "btSTART"
        Me.btSTART.Size = New System.Drawing.Size(102, 23)
        Me.btSTART.TabIndex = 2
        Me.btSTART.Text = "START"
        Me.btSTART.UseVisualStyleBackColor = True
        '
        'btABORT
        '
        Me.btABORT.Location = New System.Drawing.Point(111, 3)
        Me.btABORT.Name = "btABORT"
        Me.btABORT.Size = New System.Drawing.Size(75, 23)
        Me.btABORT.TabIndex = 2
        Me.btABORT.Text = "ABORT"
        Me.btABORT.UseVisualStyleBackColor = True
        '
        'btFINISH
        '
        Me.btFINISH.Enabled = False
        Me.btFINISH.Location = New System.Drawing.Point(229, 3)
        Me.btFINISH.Margin = New System.Windows.Forms.Padding(40, 3, 3, 3)
        Me.btFINISH.Name = "btFINISH"
        Me.btFINISH.Size = New System.Drawing.Size(75, 23)
        Me.btFINISH.TabIndex = 2
        Me.btFINISH.Text = "FINISH"
        Me.btFINISH.UseVisualStyleBackColor = True
        '
        'QueryTimer
        '
        Me.QueryTimer.Interval = 500
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FlowLayoutPanel1.Controls.Add(Me.btSTART)
        Me.FlowLayoutPanel1.Controls.Add(Me.btABORT)
        Me.FlowLayoutPanel1.Controls.Add(Me.btFINISH)
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(12, 523)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(500, 27)
        Me.FlowLayoutPanel1.TabIndex = 3
        '
        'cbEth1
        '
        Me.cbEth1.AutoSize = True
        Me.cbEth1.Checked = True
        Me.cbEth1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbEth1.Location = New System.Drawing.Point(15, 218)
        Me.cbEth1.Name = "cbEth1"
        Me.cbEth1.Size = New System.Drawing.Size(81, 17)
        Me.cbEth1.TabIndex = 4
        Me.cbEth1.Text = "CheckBox1"
        Me.cbEth1.UseVisualStyleBackColor = True
        '
        'cbEth2
        '
        Me.cbEth2.AutoSize = True
        Me.cbEth2.Checked = True
        Me.cbEth2.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbEth2.Location = New System.Drawing.Point(15, 241)
        Me.cbEth2.Name = "cbEth2"
        Me.cbEth2.Size = New System.Drawing.Size(81, 17)
        Me.cbEth2.TabIndex = 4
        Me.cbEth2.Text = "CheckBox1"
        Me.cbEth2.UseVisualStyleBackColor = True
        '
        'FormSystemConfig
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(524, 562)
        Me.Controls.Add(Me.cbEth2)
        Me.Controls.Add(Me.cbEth1)
        Me.Controls.Add(Me.FlowLayoutPanel1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.dgSysConfig)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(540, 1500)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(540, 400)
        Me.Name = "FormSystemConfig"
        Me.ShowInTaskbar = False
        Me.Text = "System Configuration"
        CType(Me.dgSysConfig, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents dgSysConfig As System.Windows.Forms.DataGridView
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btSTART As System.Windows.Forms.Button
    Friend WithEvents btABORT As System.Windows.Forms.Button
    Friend WithEvents btFINISH As System.Windows.Forms.Button
    Friend WithEvents QueryTimer As System.Windows.Forms.Timer
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents CH As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents IP_ADDR As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents MAC_ADDR As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents FW_VER As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents SER_NUM As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents cbEth1 As System.Windows.Forms.CheckBox
    Friend WithEvents cbEth2 As System.Windows.Forms.CheckBox
End Class
