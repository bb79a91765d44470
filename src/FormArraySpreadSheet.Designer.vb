<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormArraySpreadSheet
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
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

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle64 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle65 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle66 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle67 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle68 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormArraySpreadSheet))
        Me.dgArray = New System.Windows.Forms.DataGridView()
        Me.ArrayString = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ArrayModule = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ArrayIrr = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ArrayTemp = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ArrayDiode = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.ModuleRes = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btSet = New System.Windows.Forms.Button()
        CType(Me.dgArray, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'dgArray
        '
        Me.dgArray.AllowUserToAddRows = False
        Me.dgArray.AllowUserToDeleteRows = False
        Me.dgArray.AllowUserToResizeColumns = False
        Me.dgArray.AllowUserToResizeRows = False
        Me.dgArray.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.dgArray.BackgroundColor = System.Drawing.SystemColors.Control
        Me.dgArray.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgArray.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ArrayString, Me.ArrayModule, Me.ArrayIrr, Me.ArrayTemp, Me.ArrayDiode, Me.ModuleRes})
        Me.dgArray.Location = New System.Drawing.Point(12, 12)
        Me.dgArray.Name = "dgArray"
        Me.dgArray.RowHeadersVisible = False
        Me.dgArray.Size = New System.Drawing.Size(416, 219)
        Me.dgArray.TabIndex = 0
        '
        'ArrayString
        '
        Me.ArrayString.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        DataGridViewCellStyle64.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle64.Format = "N0"
        DataGridViewCellStyle64.NullValue = Nothing
        Me.ArrayString.DefaultCellStyle = DataGridViewCellStyle64
        Me.ArrayString.HeaderText = "String"
        Me.ArrayString.Name = "ArrayString"
        Me.ArrayString.ReadOnly = True
        Me.ArrayString.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.ArrayString.Width = 50
        '
        'ArrayModule
        '
        Me.ArrayModule.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        DataGridViewCellStyle65.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle65.Format = "N0"
        DataGridViewCellStyle65.NullValue = Nothing
        Me.ArrayModule.DefaultCellStyle = DataGridViewCellStyle65
        Me.ArrayModule.HeaderText = "Module"
        Me.ArrayModule.Name = "ArrayModule"
        Me.ArrayModule.ReadOnly = True
        Me.ArrayModule.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.ArrayModule.Width = 50
        '
        'ArrayIrr
        '
        Me.ArrayIrr.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        DataGridViewCellStyle66.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle66.Format = "N2"
        DataGridViewCellStyle66.NullValue = Nothing
        Me.ArrayIrr.DefaultCellStyle = DataGridViewCellStyle66
        Me.ArrayIrr.HeaderText = "Irradiance [W/m²]"
        Me.ArrayIrr.Name = "ArrayIrr"
        Me.ArrayIrr.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.ArrayIrr.Width = 80
        '
        'ArrayTemp
        '
        Me.ArrayTemp.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        DataGridViewCellStyle67.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle67.Format = "N2"
        DataGridViewCellStyle67.NullValue = Nothing
        Me.ArrayTemp.DefaultCellStyle = DataGridViewCellStyle67
        Me.ArrayTemp.HeaderText = "Temperature  [°C]"
        Me.ArrayTemp.Name = "ArrayTemp"
        Me.ArrayTemp.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.ArrayTemp.Width = 80
        '
        'ArrayDiode
        '
        Me.ArrayDiode.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.ArrayDiode.HeaderText = "Bypass Diode"
        Me.ArrayDiode.Name = "ArrayDiode"
        Me.ArrayDiode.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.ArrayDiode.Width = 60
        '
        'ModuleRes
        '
        Me.ModuleRes.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        DataGridViewCellStyle68.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle68.Format = "N2"
        DataGridViewCellStyle68.NullValue = Nothing
        Me.ModuleRes.DefaultCellStyle = DataGridViewCellStyle68
        Me.ModuleRes.HeaderText = "Forward Res [Ω]"
        Me.ModuleRes.Name = "ModuleRes"
        Me.ModuleRes.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.ModuleRes.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.ModuleRes.Width = 70
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Panel1.AutoSize = True
        Me.Panel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.btSet)
        Me.Panel1.Location = New System.Drawing.Point(12, 232)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(419, 30)
        Me.Panel1.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(-3, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(173, 13)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Use Ctrl+C to copy, Ctrl+V to paste."
        '
        'btSet
        '
        Me.btSet.AutoSize = True
        Me.btSet.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btSet.Location = New System.Drawing.Point(329, 4)
        Me.btSet.Name = "btSet"
        Me.btSet.Size = New System.Drawing.Size(87, 23)
        Me.btSet.TabIndex = 0
        Me.btSet.Text = "Apply changes"
        Me.btSet.UseVisualStyleBackColor = True
        '
        'FormArraySpreadSheet
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(440, 274)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.dgArray)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(448, 1500)
        Me.MinimumSize = New System.Drawing.Size(448, 300)
        Me.Name = "FormArraySpreadSheet"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Array Spreadsheet"
        Me.TopMost = True
        CType(Me.dgArray, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents dgArray As System.Windows.Forms.DataGridView
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btSet As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ArrayString As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ArrayModule As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ArrayIrr As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ArrayTemp As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ArrayDiode As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents ModuleRes As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
