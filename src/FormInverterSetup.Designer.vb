<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormInverterSetup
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormInverterSetup))
        Me.btChanNone = New System.Windows.Forms.Button()
        Me.fpLogChannels = New System.Windows.Forms.FlowLayoutPanel()
        Me.btChanAll = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btSetOvp = New System.Windows.Forms.Button()
        Me.lbSetOvp = New System.Windows.Forms.Label()
        Me.lbName = New System.Windows.Forms.Label()
        Me.btCreateCurve = New System.Windows.Forms.Button()
        Me.btExecuteCurve = New System.Windows.Forms.Button()
        Me.udFF = New System.Windows.Forms.NumericUpDown()
        Me.Label1 = New System.Windows.Forms.Label()
        CType(Me.udFF, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btChanNone
        '
        Me.btChanNone.AutoSize = True
        Me.btChanNone.Location = New System.Drawing.Point(93, 12)
        Me.btChanNone.Name = "btChanNone"
        Me.btChanNone.Size = New System.Drawing.Size(89, 26)
        Me.btChanNone.TabIndex = 4
        Me.btChanNone.Text = "Check none"
        Me.btChanNone.UseVisualStyleBackColor = True
        '
        'fpLogChannels
        '
        Me.fpLogChannels.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fpLogChannels.AutoScroll = True
        Me.fpLogChannels.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.fpLogChannels.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.fpLogChannels.Location = New System.Drawing.Point(12, 44)
        Me.fpLogChannels.Name = "fpLogChannels"
        Me.fpLogChannels.Size = New System.Drawing.Size(566, 117)
        Me.fpLogChannels.TabIndex = 5
        '
        'btChanAll
        '
        Me.btChanAll.AutoSize = True
        Me.btChanAll.Location = New System.Drawing.Point(11, 12)
        Me.btChanAll.Name = "btChanAll"
        Me.btChanAll.Size = New System.Drawing.Size(73, 26)
        Me.btChanAll.TabIndex = 3
        Me.btChanAll.Text = "Check all"
        Me.btChanAll.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(199, 19)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(173, 13)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Select which channels to configure"
        '
        'btSetOvp
        '
        Me.btSetOvp.AutoSize = True
        Me.btSetOvp.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btSetOvp.Location = New System.Drawing.Point(11, 206)
        Me.btSetOvp.Name = "btSetOvp"
        Me.btSetOvp.Size = New System.Drawing.Size(58, 23)
        Me.btSetOvp.TabIndex = 7
        Me.btSetOvp.Text = "Set OVP"
        Me.btSetOvp.UseVisualStyleBackColor = True
        '
        'lbSetOvp
        '
        Me.lbSetOvp.BackColor = System.Drawing.SystemColors.Window
        Me.lbSetOvp.Location = New System.Drawing.Point(75, 207)
        Me.lbSetOvp.Name = "lbSetOvp"
        Me.lbSetOvp.Size = New System.Drawing.Size(60, 21)
        Me.lbSetOvp.TabIndex = 8
        Me.lbSetOvp.Text = "0.0"
        Me.lbSetOvp.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbName
        '
        Me.lbName.BackColor = System.Drawing.SystemColors.Window
        Me.lbName.Location = New System.Drawing.Point(12, 173)
        Me.lbName.Name = "lbName"
        Me.lbName.Size = New System.Drawing.Size(566, 21)
        Me.lbName.TabIndex = 8
        Me.lbName.Text = "Inverter"
        Me.lbName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btCreateCurve
        '
        Me.btCreateCurve.AutoSize = True
        Me.btCreateCurve.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btCreateCurve.Location = New System.Drawing.Point(175, 206)
        Me.btCreateCurve.Name = "btCreateCurve"
        Me.btCreateCurve.Size = New System.Drawing.Size(91, 23)
        Me.btCreateCurve.TabIndex = 9
        Me.btCreateCurve.Text = "Create IV curve"
        Me.btCreateCurve.UseVisualStyleBackColor = True
        '
        'btExecuteCurve
        '
        Me.btExecuteCurve.AutoSize = True
        Me.btExecuteCurve.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btExecuteCurve.Location = New System.Drawing.Point(479, 206)
        Me.btExecuteCurve.Name = "btExecuteCurve"
        Me.btExecuteCurve.Size = New System.Drawing.Size(99, 23)
        Me.btExecuteCurve.TabIndex = 9
        Me.btExecuteCurve.Text = "Execute IV curve"
        Me.btExecuteCurve.UseVisualStyleBackColor = True
        '
        'udFF
        '
        Me.udFF.DecimalPlaces = 2
        Me.udFF.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.udFF.Location = New System.Drawing.Point(338, 208)
        Me.udFF.Maximum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.udFF.Name = "udFF"
        Me.udFF.Size = New System.Drawing.Size(49, 20)
        Me.udFF.TabIndex = 10
        Me.udFF.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.udFF.Value = New Decimal(New Integer() {8, 0, 0, 65536})
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(272, 211)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(60, 13)
        Me.Label1.TabIndex = 11
        Me.Label1.Text = "Form factor"
        '
        'FormInverterSetup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(590, 240)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.udFF)
        Me.Controls.Add(Me.btExecuteCurve)
        Me.Controls.Add(Me.btCreateCurve)
        Me.Controls.Add(Me.lbName)
        Me.Controls.Add(Me.lbSetOvp)
        Me.Controls.Add(Me.btSetOvp)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btChanNone)
        Me.Controls.Add(Me.fpLogChannels)
        Me.Controls.Add(Me.btChanAll)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(600, 276)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(600, 276)
        Me.Name = "FormInverterSetup"
        Me.ShowInTaskbar = False
        Me.Text = "Inverter test setup"
        CType(Me.udFF, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents btChanNone As Button
    Friend WithEvents fpLogChannels As FlowLayoutPanel
    Friend WithEvents btChanAll As Button
    Friend WithEvents Label2 As Label
    Friend WithEvents btSetOvp As Button
    Friend WithEvents lbSetOvp As Label
    Friend WithEvents lbName As Label
    Friend WithEvents btCreateCurve As Button
    Friend WithEvents btExecuteCurve As Button
    Friend WithEvents udFF As NumericUpDown
    Friend WithEvents Label1 As Label
End Class
