<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormLoadSamDb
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
        Me.fpButtons = New System.Windows.Forms.FlowLayoutPanel()
        Me.btSandia = New System.Windows.Forms.Button()
        Me.btCEC = New System.Windows.Forms.Button()
        Me.btInverters = New System.Windows.Forms.Button()
        Me.lbHint = New System.Windows.Forms.Label()
        Me.dgSamDb = New System.Windows.Forms.DataGridView()
        Me.colName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colP1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colP2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colP3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colP4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colP5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colP6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ofdSamDb = New System.Windows.Forms.OpenFileDialog()
        Me.fpButtons.SuspendLayout()
        CType(Me.dgSamDb, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'fpButtons
        '
        Me.fpButtons.AutoSize = True
        Me.fpButtons.Controls.Add(Me.btSandia)
        Me.fpButtons.Controls.Add(Me.btCEC)
        Me.fpButtons.Controls.Add(Me.btInverters)
        Me.fpButtons.Location = New System.Drawing.Point(12, 9)
        Me.fpButtons.Name = "fpButtons"
        Me.fpButtons.Size = New System.Drawing.Size(420, 29)
        Me.fpButtons.TabIndex = 0
        '
        'btSandia
        '
        Me.btSandia.AutoSize = True
        Me.btSandia.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btSandia.Location = New System.Drawing.Point(3, 3)
        Me.btSandia.Name = "btSandia"
        Me.btSandia.Size = New System.Drawing.Size(120, 23)
        Me.btSandia.TabIndex = 0
        Me.btSandia.Text = "Sandia modules library"
        Me.btSandia.UseVisualStyleBackColor = True
        '
        'btCEC
        '
        Me.btCEC.AutoSize = True
        Me.btCEC.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btCEC.Location = New System.Drawing.Point(129, 3)
        Me.btCEC.Name = "btCEC"
        Me.btCEC.Size = New System.Drawing.Size(110, 23)
        Me.btCEC.TabIndex = 1
        Me.btCEC.Text = "CEC modules library"
        Me.btCEC.UseVisualStyleBackColor = True
        '
        'btInverters
        '
        Me.btInverters.AutoSize = True
        Me.btInverters.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btInverters.Location = New System.Drawing.Point(245, 3)
        Me.btInverters.Name = "btInverters"
        Me.btInverters.Size = New System.Drawing.Size(110, 23)
        Me.btInverters.TabIndex = 2
        Me.btInverters.Text = "CEC inverters library"
        Me.btInverters.UseVisualStyleBackColor = True
        '
        'lbHint
        '
        Me.lbHint.AutoSize = True
        Me.lbHint.Location = New System.Drawing.Point(440, 17)
        Me.lbHint.Name = "lbHint"
        Me.lbHint.Size = New System.Drawing.Size(190, 13)
        Me.lbHint.TabIndex = 1
        Me.lbHint.Text = "Double-click an entry to import it."
        '
        'dgSamDb
        '
        Me.dgSamDb.AllowUserToAddRows = False
        Me.dgSamDb.AllowUserToDeleteRows = False
        Me.dgSamDb.AllowUserToResizeRows = False
        Me.dgSamDb.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgSamDb.BackgroundColor = System.Drawing.SystemColors.Control
        Me.dgSamDb.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgSamDb.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colName, Me.colP1, Me.colP2, Me.colP3, Me.colP4, Me.colP5, Me.colP6})
        Me.dgSamDb.Location = New System.Drawing.Point(12, 44)
        Me.dgSamDb.MultiSelect = False
        Me.dgSamDb.Name = "dgSamDb"
        Me.dgSamDb.ReadOnly = True
        Me.dgSamDb.RowHeadersVisible = False
        Me.dgSamDb.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgSamDb.Size = New System.Drawing.Size(760, 405)
        Me.dgSamDb.TabIndex = 2
        '
        'colName
        '
        Me.colName.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colName.HeaderText = "Name"
        Me.colName.Name = "colName"
        Me.colName.ReadOnly = True
        '
        'colP1
        '
        Me.colP1.HeaderText = ""
        Me.colP1.Name = "colP1"
        Me.colP1.ReadOnly = True
        Me.colP1.Width = 75
        '
        'colP2
        '
        Me.colP2.HeaderText = ""
        Me.colP2.Name = "colP2"
        Me.colP2.ReadOnly = True
        Me.colP2.Width = 75
        '
        'colP3
        '
        Me.colP3.HeaderText = ""
        Me.colP3.Name = "colP3"
        Me.colP3.ReadOnly = True
        Me.colP3.Width = 75
        '
        'colP4
        '
        Me.colP4.HeaderText = ""
        Me.colP4.Name = "colP4"
        Me.colP4.ReadOnly = True
        Me.colP4.Width = 75
        '
        'colP5
        '
        Me.colP5.HeaderText = ""
        Me.colP5.Name = "colP5"
        Me.colP5.ReadOnly = True
        Me.colP5.Width = 75
        '
        'colP6
        '
        Me.colP6.HeaderText = ""
        Me.colP6.Name = "colP6"
        Me.colP6.ReadOnly = True
        Me.colP6.Width = 75
        '
        'ofdSamDb
        '
        Me.ofdSamDb.Filter = "SAM library, CSV form (*.csv)|*.csv|SAM library, text form (*.txt)|*.txt|All files (*.*)|*.*"
        Me.ofdSamDb.Title = "Open SAM library"
        '
        'FormLoadSamDb
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(784, 461)
        Me.Controls.Add(Me.dgSamDb)
        Me.Controls.Add(Me.lbHint)
        Me.Controls.Add(Me.fpButtons)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(600, 300)
        Me.Name = "FormLoadSamDb"
        Me.ShowInTaskbar = False
        Me.Text = "Import from SAM library"
        Me.fpButtons.ResumeLayout(False)
        Me.fpButtons.PerformLayout()
        CType(Me.dgSamDb, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents fpButtons As FlowLayoutPanel
    Friend WithEvents btSandia As Button
    Friend WithEvents btCEC As Button
    Friend WithEvents btInverters As Button
    Friend WithEvents lbHint As Label
    Friend WithEvents dgSamDb As DataGridView
    Friend WithEvents colName As DataGridViewTextBoxColumn
    Friend WithEvents colP1 As DataGridViewTextBoxColumn
    Friend WithEvents colP2 As DataGridViewTextBoxColumn
    Friend WithEvents colP3 As DataGridViewTextBoxColumn
    Friend WithEvents colP4 As DataGridViewTextBoxColumn
    Friend WithEvents colP5 As DataGridViewTextBoxColumn
    Friend WithEvents colP6 As DataGridViewTextBoxColumn
    Friend WithEvents ofdSamDb As OpenFileDialog
End Class
