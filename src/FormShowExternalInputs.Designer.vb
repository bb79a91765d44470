<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormShowExternalInputs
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
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle31 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle32 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle33 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle34 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormShowExternalInputs))
        Me.dgExternalInputs = New System.Windows.Forms.DataGridView()
        Me.CH = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.E = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.T = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Trig = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        CType(Me.dgExternalInputs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgExternalInputs
        '
        Me.dgExternalInputs.AllowUserToAddRows = False
        Me.dgExternalInputs.AllowUserToDeleteRows = False
        Me.dgExternalInputs.AllowUserToResizeColumns = False
        Me.dgExternalInputs.AllowUserToResizeRows = False
        DataGridViewCellStyle31.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.dgExternalInputs.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle31
        Me.dgExternalInputs.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgExternalInputs.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.CH, Me.E, Me.T, Me.Trig})
        Me.dgExternalInputs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgExternalInputs.Location = New System.Drawing.Point(0, 0)
        Me.dgExternalInputs.MultiSelect = False
        Me.dgExternalInputs.Name = "dgExternalInputs"
        Me.dgExternalInputs.ReadOnly = True
        Me.dgExternalInputs.RowHeadersVisible = False
        Me.dgExternalInputs.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.dgExternalInputs.Size = New System.Drawing.Size(304, 262)
        Me.dgExternalInputs.TabIndex = 0
        '
        'CH
        '
        Me.CH.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        DataGridViewCellStyle32.Format = "N0"
        DataGridViewCellStyle32.NullValue = Nothing
        Me.CH.DefaultCellStyle = DataGridViewCellStyle32
        Me.CH.FillWeight = 50.0!
        Me.CH.HeaderText = "CH"
        Me.CH.Name = "CH"
        Me.CH.ReadOnly = True
        Me.CH.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.CH.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.CH.Width = 50
        '
        'E
        '
        Me.E.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        DataGridViewCellStyle33.Format = "N1"
        DataGridViewCellStyle33.NullValue = Nothing
        Me.E.DefaultCellStyle = DataGridViewCellStyle33
        Me.E.HeaderText = "E [ W/m² ]"
        Me.E.Name = "E"
        Me.E.ReadOnly = True
        Me.E.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.E.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.E.Width = 80
        '
        'T
        '
        Me.T.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        DataGridViewCellStyle34.Format = "N2"
        DataGridViewCellStyle34.NullValue = Nothing
        Me.T.DefaultCellStyle = DataGridViewCellStyle34
        Me.T.HeaderText = "T [ °C ]"
        Me.T.Name = "T"
        Me.T.ReadOnly = True
        Me.T.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.T.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.T.Width = 80
        '
        'Trig
        '
        Me.Trig.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.Trig.HeaderText = "Trigger"
        Me.Trig.Name = "Trig"
        Me.Trig.ReadOnly = True
        Me.Trig.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        '
        'FormShowExternalInputs
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(304, 262)
        Me.Controls.Add(Me.dgExternalInputs)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(320, 2000)
        Me.MinimumSize = New System.Drawing.Size(320, 300)
        Me.Name = "FormShowExternalInputs"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.Text = "External inputs"
        CType(Me.dgExternalInputs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents dgExternalInputs As System.Windows.Forms.DataGridView
    Friend WithEvents CH As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents E As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents T As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Trig As System.Windows.Forms.DataGridViewCheckBoxColumn
End Class
