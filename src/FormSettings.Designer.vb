<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormSettings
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
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle14 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle15 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.dgSettings = New System.Windows.Forms.DataGridView()
        Me.Channel = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Avg = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.PgainI = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.IgainI = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DgainI = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PgainV = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.IgainV = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DgainV = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.MaxVoc = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.MaxIsc = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.OVP = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.MaxOvp = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.OIP = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.MaxOip = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PSmode = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.DisSlope = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.ILenable = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.ILenergy = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SlewRate = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.MinI = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.btSTORE = New System.Windows.Forms.Button()
        CType(Me.dgSettings, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgSettings
        '
        Me.dgSettings.AllowUserToAddRows = False
        Me.dgSettings.AllowUserToDeleteRows = False
        Me.dgSettings.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.dgSettings.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.dgSettings.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgSettings.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgSettings.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Channel, Me.Avg, Me.PgainI, Me.IgainI, Me.DgainI, Me.PgainV, Me.IgainV, Me.DgainV, Me.MaxVoc, Me.MaxIsc, Me.OVP, Me.MaxOvp, Me.OIP, Me.MaxOip, Me.PSmode, Me.DisSlope, Me.ILenable, Me.ILenergy, Me.SlewRate, Me.MinI})
        Me.dgSettings.Location = New System.Drawing.Point(0, 0)
        Me.dgSettings.MultiSelect = False
        Me.dgSettings.Name = "dgSettings"
        Me.dgSettings.RowHeadersVisible = False
        Me.dgSettings.Size = New System.Drawing.Size(1213, 300)
        Me.dgSettings.TabIndex = 0
        '
        'Channel
        '
        Me.Channel.HeaderText = "CH"
        Me.Channel.Name = "Channel"
        Me.Channel.ReadOnly = True
        Me.Channel.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Channel.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Channel.Width = 40
        '
        'Avg
        '
        Me.Avg.DisplayStyle = System.Windows.Forms.DataGridViewComboBoxDisplayStyle.ComboBox
        Me.Avg.HeaderText = "Avg"
        Me.Avg.Name = "Avg"
        Me.Avg.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Avg.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Avg.Width = 70
        '
        'PgainI
        '
        DataGridViewCellStyle2.Format = "0.0000"
        DataGridViewCellStyle2.NullValue = Nothing
        Me.PgainI.DefaultCellStyle = DataGridViewCellStyle2
        Me.PgainI.HeaderText = "P gain I"
        Me.PgainI.Name = "PgainI"
        Me.PgainI.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.PgainI.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.PgainI.Width = 60
        '
        'IgainI
        '
        DataGridViewCellStyle3.Format = "0.0000"
        DataGridViewCellStyle3.NullValue = Nothing
        Me.IgainI.DefaultCellStyle = DataGridViewCellStyle3
        Me.IgainI.HeaderText = "I gain I"
        Me.IgainI.Name = "IgainI"
        Me.IgainI.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.IgainI.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.IgainI.Width = 60
        '
        'DgainI
        '
        DataGridViewCellStyle4.Format = "0.0000"
        DataGridViewCellStyle4.NullValue = Nothing
        Me.DgainI.DefaultCellStyle = DataGridViewCellStyle4
        Me.DgainI.HeaderText = "D gain I"
        Me.DgainI.Name = "DgainI"
        Me.DgainI.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DgainI.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DgainI.Width = 60
        '
        'PgainV
        '
        DataGridViewCellStyle5.Format = "0.0000"
        DataGridViewCellStyle5.NullValue = Nothing
        Me.PgainV.DefaultCellStyle = DataGridViewCellStyle5
        Me.PgainV.HeaderText = "P gain V"
        Me.PgainV.Name = "PgainV"
        Me.PgainV.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.PgainV.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.PgainV.Width = 60
        '
        'IgainV
        '
        DataGridViewCellStyle6.Format = "0.0000"
        DataGridViewCellStyle6.NullValue = Nothing
        Me.IgainV.DefaultCellStyle = DataGridViewCellStyle6
        Me.IgainV.HeaderText = "I gain V"
        Me.IgainV.Name = "IgainV"
        Me.IgainV.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.IgainV.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.IgainV.Width = 60
        '
        'DgainV
        '
        DataGridViewCellStyle7.Format = "0.0000"
        DataGridViewCellStyle7.NullValue = Nothing
        Me.DgainV.DefaultCellStyle = DataGridViewCellStyle7
        Me.DgainV.HeaderText = "D gain V"
        Me.DgainV.Name = "DgainV"
        Me.DgainV.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DgainV.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DgainV.Width = 60
        '
        'MaxVoc
        '
        DataGridViewCellStyle8.Format = "N2"
        DataGridViewCellStyle8.NullValue = Nothing
        Me.MaxVoc.DefaultCellStyle = DataGridViewCellStyle8
        Me.MaxVoc.HeaderText = "Max Voc"
        Me.MaxVoc.Name = "MaxVoc"
        Me.MaxVoc.ReadOnly = True
        Me.MaxVoc.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.MaxVoc.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.MaxVoc.Width = 60
        '
        'MaxIsc
        '
        DataGridViewCellStyle9.Format = "N2"
        DataGridViewCellStyle9.NullValue = Nothing
        Me.MaxIsc.DefaultCellStyle = DataGridViewCellStyle9
        Me.MaxIsc.HeaderText = "Max Isc"
        Me.MaxIsc.Name = "MaxIsc"
        Me.MaxIsc.ReadOnly = True
        Me.MaxIsc.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.MaxIsc.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.MaxIsc.Width = 60
        '
        'OVP
        '
        DataGridViewCellStyle10.Format = "N2"
        DataGridViewCellStyle10.NullValue = Nothing
        Me.OVP.DefaultCellStyle = DataGridViewCellStyle10
        Me.OVP.HeaderText = "OVP [V]"
        Me.OVP.Name = "OVP"
        Me.OVP.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.OVP.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.OVP.Width = 60
        '
        'MaxOvp
        '
        DataGridViewCellStyle11.Format = "N2"
        DataGridViewCellStyle11.NullValue = Nothing
        Me.MaxOvp.DefaultCellStyle = DataGridViewCellStyle11
        Me.MaxOvp.HeaderText = "Max OVP"
        Me.MaxOvp.Name = "MaxOvp"
        Me.MaxOvp.ReadOnly = True
        Me.MaxOvp.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.MaxOvp.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.MaxOvp.Width = 60
        '
        'OIP
        '
        DataGridViewCellStyle12.Format = "N2"
        DataGridViewCellStyle12.NullValue = Nothing
        Me.OIP.DefaultCellStyle = DataGridViewCellStyle12
        Me.OIP.HeaderText = "OIP [A]"
        Me.OIP.Name = "OIP"
        Me.OIP.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.OIP.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.OIP.Width = 60
        '
        'MaxOip
        '
        DataGridViewCellStyle13.Format = "N2"
        DataGridViewCellStyle13.NullValue = Nothing
        Me.MaxOip.DefaultCellStyle = DataGridViewCellStyle13
        Me.MaxOip.HeaderText = "Max OIP"
        Me.MaxOip.Name = "MaxOip"
        Me.MaxOip.ReadOnly = True
        Me.MaxOip.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.MaxOip.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.MaxOip.Width = 60
        '
        'PSmode
        '
        Me.PSmode.HeaderText = "PS mode"
        Me.PSmode.Name = "PSmode"
        Me.PSmode.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.PSmode.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.PSmode.Width = 60
        '
        'DisSlope
        '
        Me.DisSlope.HeaderText = "Dis slope"
        Me.DisSlope.Name = "DisSlope"
        Me.DisSlope.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DisSlope.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DisSlope.Width = 60
        '
        'ILenable
        '
        Me.ILenable.HeaderText = "I/L on"
        Me.ILenable.Name = "ILenable"
        Me.ILenable.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.ILenable.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.ILenable.Width = 60
        '
        'ILenergy
        '
        DataGridViewCellStyle14.Format = "N2"
        DataGridViewCellStyle14.NullValue = Nothing
        Me.ILenergy.DefaultCellStyle = DataGridViewCellStyle14
        Me.ILenergy.HeaderText = "I/L Wh/m²"
        Me.ILenergy.Name = "ILenergy"
        Me.ILenergy.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.ILenergy.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.ILenergy.Width = 70
        '
        'SlewRate
        '
        Me.SlewRate.DisplayStyle = System.Windows.Forms.DataGridViewComboBoxDisplayStyle.ComboBox
        Me.SlewRate.HeaderText = "Slew rate"
        Me.SlewRate.Name = "SlewRate"
        Me.SlewRate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.SlewRate.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.SlewRate.Width = 70
        '
        'MinI
        '
        DataGridViewCellStyle15.Format = "N2"
        DataGridViewCellStyle15.NullValue = Nothing
        Me.MinI.DefaultCellStyle = DataGridViewCellStyle15
        Me.MinI.HeaderText = "Min I [%]"
        Me.MinI.Name = "MinI"
        Me.MinI.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.MinI.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.MinI.Width = 60
        '
        'btSTORE
        '
        Me.btSTORE.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btSTORE.Location = New System.Drawing.Point(1123, 308)
        Me.btSTORE.Name = "btSTORE"
        Me.btSTORE.Size = New System.Drawing.Size(80, 26)
        Me.btSTORE.TabIndex = 1
        Me.btSTORE.Text = "STORE"
        Me.btSTORE.UseVisualStyleBackColor = True
        '
        'FormSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1213, 342)
        Me.Controls.Add(Me.btSTORE)
        Me.Controls.Add(Me.dgSettings)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormSettings"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Channel settings and PID coefficients"
        CType(Me.dgSettings, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents dgSettings As System.Windows.Forms.DataGridView
    Friend WithEvents Channel As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Avg As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents PgainI As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents IgainI As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DgainI As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents PgainV As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents IgainV As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DgainV As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents MaxVoc As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents MaxIsc As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents OVP As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents MaxOvp As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents OIP As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents MaxOip As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents PSmode As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents DisSlope As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents ILenable As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents ILenergy As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents SlewRate As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents MinI As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents btSTORE As System.Windows.Forms.Button
End Class
