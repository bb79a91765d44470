<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormMeasEnergy
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormMeasEnergy))
        Me.dgEnergy = New System.Windows.Forms.DataGridView()
        Me.Channel = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Inverter = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Energy = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Reset = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btRefresh = New System.Windows.Forms.Button()
        Me.btSave = New System.Windows.Forms.Button()
        CType(Me.dgEnergy, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'dgEnergy
        '
        Me.dgEnergy.AllowUserToAddRows = False
        Me.dgEnergy.AllowUserToDeleteRows = False
        Me.dgEnergy.AllowUserToResizeColumns = False
        Me.dgEnergy.AllowUserToResizeRows = False
        Me.dgEnergy.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.dgEnergy.BackgroundColor = System.Drawing.SystemColors.Control
        Me.dgEnergy.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dgEnergy.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Channel, Me.Inverter, Me.Energy, Me.Reset})
        Me.dgEnergy.Location = New System.Drawing.Point(12, 12)
        Me.dgEnergy.Name = "dgEnergy"
        Me.dgEnergy.RowHeadersVisible = False
        Me.dgEnergy.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.dgEnergy.Size = New System.Drawing.Size(568, 307)
        Me.dgEnergy.TabIndex = 0
        '
        'Channel
        '
        Me.Channel.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.Channel.HeaderText = "CH"
        Me.Channel.Name = "Channel"
        Me.Channel.ReadOnly = True
        Me.Channel.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Channel.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Channel.Width = 60
        '
        'Inverter
        '
        Me.Inverter.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.Inverter.HeaderText = "Inverter"
        Me.Inverter.Name = "Inverter"
        Me.Inverter.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Inverter.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Inverter.Width = 300
        '
        'Energy
        '
        Me.Energy.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle1.Format = "N3"
        DataGridViewCellStyle1.NullValue = Nothing
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Energy.DefaultCellStyle = DataGridViewCellStyle1
        Me.Energy.HeaderText = "kWh"
        Me.Energy.Name = "Energy"
        Me.Energy.ReadOnly = True
        Me.Energy.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Energy.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Energy.Width = 120
        '
        'Reset
        '
        Me.Reset.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.Padding = New System.Windows.Forms.Padding(5, 0, 5, 0)
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.White
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.White
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Reset.DefaultCellStyle = DataGridViewCellStyle2
        Me.Reset.HeaderText = "Reset"
        Me.Reset.Name = "Reset"
        Me.Reset.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Reset.Text = "RESET"
        Me.Reset.UseColumnTextForButtonValue = True
        Me.Reset.Width = 60
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.Controls.Add(Me.btRefresh)
        Me.Panel1.Controls.Add(Me.btSave)
        Me.Panel1.Location = New System.Drawing.Point(3, 325)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(577, 29)
        Me.Panel1.TabIndex = 1
        '
        'btRefresh
        '
        Me.btRefresh.AutoSize = True
        Me.btRefresh.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btRefresh.Location = New System.Drawing.Point(147, 3)
        Me.btRefresh.Name = "btRefresh"
        Me.btRefresh.Size = New System.Drawing.Size(97, 23)
        Me.btRefresh.TabIndex = 0
        Me.btRefresh.Text = "Refresh readings"
        Me.btRefresh.UseVisualStyleBackColor = True
        '
        'btSave
        '
        Me.btSave.AutoSize = True
        Me.btSave.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btSave.Location = New System.Drawing.Point(9, 3)
        Me.btSave.Name = "btSave"
        Me.btSave.Size = New System.Drawing.Size(114, 23)
        Me.btSave.TabIndex = 0
        Me.btSave.Text = "Store inverter names"
        Me.btSave.UseVisualStyleBackColor = True
        '
        'FormMeasEnergy
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(592, 366)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.dgEnergy)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(600, 1500)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(600, 400)
        Me.Name = "FormMeasEnergy"
        Me.ShowInTaskbar = False
        Me.Text = "Measure output energy"
        CType(Me.dgEnergy, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents dgEnergy As DataGridView
    Friend WithEvents Panel1 As Panel
    Friend WithEvents btRefresh As Button
    Friend WithEvents btSave As Button
    Friend WithEvents Channel As DataGridViewTextBoxColumn
    Friend WithEvents Inverter As DataGridViewTextBoxColumn
    Friend WithEvents Energy As DataGridViewTextBoxColumn
    Friend WithEvents Reset As DataGridViewButtonColumn
End Class
