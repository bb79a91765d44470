<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormShowErrors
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
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormShowErrors))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btRefresh = New System.Windows.Forms.Button()
        Me.btClear = New System.Windows.Forms.Button()
        Me.dgErrors = New System.Windows.Forms.DataGridView()
        Me.Channel = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ErrorsCount = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.LastError = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Panel1.SuspendLayout()
        CType(Me.dgErrors, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.Controls.Add(Me.btRefresh)
        Me.Panel1.Controls.Add(Me.btClear)
        Me.Panel1.Location = New System.Drawing.Point(12, 325)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(268, 29)
        Me.Panel1.TabIndex = 2
        '
        'btRefresh
        '
        Me.btRefresh.AutoSize = True
        Me.btRefresh.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btRefresh.Location = New System.Drawing.Point(197, 3)
        Me.btRefresh.Name = "btRefresh"
        Me.btRefresh.Size = New System.Drawing.Size(71, 23)
        Me.btRefresh.TabIndex = 0
        Me.btRefresh.Text = "Refresh log"
        Me.btRefresh.UseVisualStyleBackColor = True
        '
        'btClear
        '
        Me.btClear.AutoSize = True
        Me.btClear.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btClear.Location = New System.Drawing.Point(0, 3)
        Me.btClear.Name = "btClear"
        Me.btClear.Size = New System.Drawing.Size(58, 23)
        Me.btClear.TabIndex = 0
        Me.btClear.Text = "Clear log"
        Me.btClear.UseVisualStyleBackColor = True
        '
        'dgErrors
        '
        Me.dgErrors.AllowUserToAddRows = False
        Me.dgErrors.AllowUserToDeleteRows = False
        Me.dgErrors.AllowUserToResizeColumns = False
        Me.dgErrors.AllowUserToResizeRows = False
        Me.dgErrors.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgErrors.BackgroundColor = System.Drawing.SystemColors.Control
        Me.dgErrors.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgErrors.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Channel, Me.ErrorsCount, Me.LastError})
        Me.dgErrors.Location = New System.Drawing.Point(12, 12)
        Me.dgErrors.Name = "dgErrors"
        Me.dgErrors.ReadOnly = True
        Me.dgErrors.RowHeadersVisible = False
        Me.dgErrors.Size = New System.Drawing.Size(268, 310)
        Me.dgErrors.TabIndex = 3
        '
        'Channel
        '
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.Format = "N0"
        DataGridViewCellStyle4.NullValue = Nothing
        Me.Channel.DefaultCellStyle = DataGridViewCellStyle4
        Me.Channel.HeaderText = "Channel"
        Me.Channel.Name = "Channel"
        Me.Channel.ReadOnly = True
        Me.Channel.Width = 70
        '
        'ErrorsCount
        '
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.Format = "N0"
        DataGridViewCellStyle5.NullValue = Nothing
        Me.ErrorsCount.DefaultCellStyle = DataGridViewCellStyle5
        Me.ErrorsCount.HeaderText = "Errors count"
        Me.ErrorsCount.Name = "ErrorsCount"
        Me.ErrorsCount.ReadOnly = True
        '
        'LastError
        '
        Me.LastError.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.Format = "N0"
        DataGridViewCellStyle6.NullValue = Nothing
        Me.LastError.DefaultCellStyle = DataGridViewCellStyle6
        Me.LastError.HeaderText = "Last error"
        Me.LastError.Name = "LastError"
        Me.LastError.ReadOnly = True
        '
        'FormShowErrors
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(292, 366)
        Me.Controls.Add(Me.dgErrors)
        Me.Controls.Add(Me.Panel1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(300, 1500)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(300, 200)
        Me.Name = "FormShowErrors"
        Me.ShowInTaskbar = False
        Me.Text = "Show Communication Errors"
        Me.TopMost = True
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.dgErrors, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btRefresh As System.Windows.Forms.Button
    Friend WithEvents btClear As System.Windows.Forms.Button
    Friend WithEvents dgErrors As System.Windows.Forms.DataGridView
    Friend WithEvents Channel As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ErrorsCount As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents LastError As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
