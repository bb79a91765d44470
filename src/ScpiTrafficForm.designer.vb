<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ScpiTrafficForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ScpiTrafficForm))
        Me.rtbScpiTraffic = New System.Windows.Forms.RichTextBox()
        Me.btClean = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'rtbScpiTraffic
        '
        Me.rtbScpiTraffic.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rtbScpiTraffic.DetectUrls = False
        Me.rtbScpiTraffic.Location = New System.Drawing.Point(0, 41)
        Me.rtbScpiTraffic.Name = "rtbScpiTraffic"
        Me.rtbScpiTraffic.ReadOnly = True
        Me.rtbScpiTraffic.Size = New System.Drawing.Size(284, 221)
        Me.rtbScpiTraffic.TabIndex = 0
        Me.rtbScpiTraffic.Text = ""
        '
        'btClean
        '
        Me.btClean.AutoSize = True
        Me.btClean.Location = New System.Drawing.Point(12, 12)
        Me.btClean.Name = "btClean"
        Me.btClean.Size = New System.Drawing.Size(53, 23)
        Me.btClean.TabIndex = 1
        Me.btClean.Text = "CLEAR"
        Me.btClean.UseVisualStyleBackColor = True
        '
        'ScpiTrafficForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(284, 262)
        Me.Controls.Add(Me.btClean)
        Me.Controls.Add(Me.rtbScpiTraffic)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(600, 1500)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(200, 200)
        Me.Name = "ScpiTrafficForm"
        Me.ShowInTaskbar = False
        Me.Text = "Show SCPI Traffic"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents rtbScpiTraffic As System.Windows.Forms.RichTextBox
	Friend WithEvents btClean As System.Windows.Forms.Button
End Class
