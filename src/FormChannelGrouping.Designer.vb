<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FormChannelGrouping
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormChannelGrouping))
        Me.dgGrouping = New System.Windows.Forms.DataGridView()
        Me.CH = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.MaxVoc = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.MaxIsc = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Wiring = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.Group = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.btApply = New System.Windows.Forms.Button()
        Me.btRESET = New System.Windows.Forms.Button()
        Me.btALL = New System.Windows.Forms.Button()
        CType(Me.dgGrouping, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgGrouping
        '
        Me.dgGrouping.AllowUserToAddRows = False
        Me.dgGrouping.AllowUserToDeleteRows = False
        Me.dgGrouping.AllowUserToResizeColumns = False
        Me.dgGrouping.AllowUserToResizeRows = False
        Me.dgGrouping.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.dgGrouping.BackgroundColor = System.Drawing.SystemColors.Control
        Me.dgGrouping.CausesValidation = False
        Me.dgGrouping.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        Me.dgGrouping.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgGrouping.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.CH, Me.MaxVoc, Me.MaxIsc, Me.Wiring, Me.Group})
        Me.dgGrouping.Location = New System.Drawing.Point(12, 12)
        Me.dgGrouping.MultiSelect = False
        Me.dgGrouping.Name = "dgGrouping"
        Me.dgGrouping.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.dgGrouping.ShowCellErrors = False
        Me.dgGrouping.ShowCellToolTips = False
        Me.dgGrouping.ShowRowErrors = False
        Me.dgGrouping.Size = New System.Drawing.Size(451, 213)
        Me.dgGrouping.TabIndex = 0
        '
        'CH
        '
        Me.CH.HeaderText = "Channel"
        Me.CH.Name = "CH"
        Me.CH.ReadOnly = True
        Me.CH.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.CH.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.CH.Width = 60
        '
        'MaxVoc
        '
        Me.MaxVoc.HeaderText = "Max Voc"
        Me.MaxVoc.Name = "MaxVoc"
        Me.MaxVoc.ReadOnly = True
        Me.MaxVoc.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.MaxVoc.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.MaxVoc.Width = 60
        '
        'MaxIsc
        '
        Me.MaxIsc.HeaderText = "Max Isc"
        Me.MaxIsc.Name = "MaxIsc"
        Me.MaxIsc.ReadOnly = True
        Me.MaxIsc.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.MaxIsc.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.MaxIsc.Width = 60
        '
        'Wiring
        '
        Me.Wiring.HeaderText = "Group wiring"
        Me.Wiring.Name = "Wiring"
        Me.Wiring.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Wiring.Width = 120
        '
        'Group
        '
        Me.Group.HeaderText = "Group number"
        Me.Group.Name = "Group"
        Me.Group.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Group.Width = 80
        '
        'btApply
        '
        Me.btApply.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btApply.AutoSize = True
        Me.btApply.Location = New System.Drawing.Point(12, 231)
        Me.btApply.Name = "btApply"
        Me.btApply.Size = New System.Drawing.Size(54, 23)
        Me.btApply.TabIndex = 1
        Me.btApply.Text = "APPLY"
        Me.btApply.UseVisualStyleBackColor = True
        '
        'btRESET
        '
        Me.btRESET.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btRESET.AutoSize = True
        Me.btRESET.Location = New System.Drawing.Point(72, 231)
        Me.btRESET.Name = "btRESET"
        Me.btRESET.Size = New System.Drawing.Size(109, 23)
        Me.btRESET.TabIndex = 1
        Me.btRESET.Text = "SET ALL NORMAL"
        Me.btRESET.UseVisualStyleBackColor = True
        '
        'btALL
        '
        Me.btALL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btALL.AutoSize = True
        Me.btALL.Location = New System.Drawing.Point(187, 231)
        Me.btALL.Name = "btALL"
        Me.btALL.Size = New System.Drawing.Size(117, 23)
        Me.btALL.TabIndex = 2
        Me.btALL.Text = "SET ALL PARALLEL"
        Me.btALL.UseVisualStyleBackColor = True
        '
        'FormChannelGrouping
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(475, 266)
        Me.Controls.Add(Me.btALL)
        Me.Controls.Add(Me.btRESET)
        Me.Controls.Add(Me.btApply)
        Me.Controls.Add(Me.dgGrouping)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(491, 1000)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(491, 300)
        Me.Name = "FormChannelGrouping"
        Me.Text = "Channels Grouping Setup"
        CType(Me.dgGrouping, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents dgGrouping As DataGridView
    Friend WithEvents btApply As Button
    Friend WithEvents CH As DataGridViewTextBoxColumn
    Friend WithEvents MaxVoc As DataGridViewTextBoxColumn
    Friend WithEvents MaxIsc As DataGridViewTextBoxColumn
    Friend WithEvents Wiring As DataGridViewComboBoxColumn
    Friend WithEvents Group As DataGridViewComboBoxColumn
    Friend WithEvents btRESET As Button
    Friend WithEvents btALL As Button
End Class
