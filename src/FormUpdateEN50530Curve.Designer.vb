<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormUpdateEN50530Curve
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormUpdateEN50530Curve))
        Me.gbTech = New System.Windows.Forms.GroupBox()
        Me.rbTF = New System.Windows.Forms.RadioButton()
        Me.rbCsi = New System.Windows.Forms.RadioButton()
        Me.gbStatic = New System.Windows.Forms.GroupBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.rbMin = New System.Windows.Forms.RadioButton()
        Me.rbRated = New System.Windows.Forms.RadioButton()
        Me.rbMax = New System.Windows.Forms.RadioButton()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.udMin = New System.Windows.Forms.NumericUpDown()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.udRated = New System.Windows.Forms.NumericUpDown()
        Me.cbNormPower = New System.Windows.Forms.ComboBox()
        Me.udMax = New System.Windows.Forms.NumericUpDown()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.udPower = New System.Windows.Forms.NumericUpDown()
        Me.gbDynamic = New System.Windows.Forms.GroupBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.udT = New System.Windows.Forms.NumericUpDown()
        Me.udE = New System.Windows.Forms.NumericUpDown()
        Me.btUpdate = New System.Windows.Forms.Button()
        Me.gbMode = New System.Windows.Forms.GroupBox()
        Me.rbDynamic = New System.Windows.Forms.RadioButton()
        Me.rbStatic = New System.Windows.Forms.RadioButton()
        Me.gbTech.SuspendLayout()
        Me.gbStatic.SuspendLayout()
        CType(Me.udMin, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udRated, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udMax, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udPower, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbDynamic.SuspendLayout()
        CType(Me.udT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udE, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbMode.SuspendLayout()
        Me.SuspendLayout()
        '
        'gbTech
        '
        Me.gbTech.Controls.Add(Me.rbTF)
        Me.gbTech.Controls.Add(Me.rbCsi)
        Me.gbTech.Location = New System.Drawing.Point(12, 12)
        Me.gbTech.Name = "gbTech"
        Me.gbTech.Size = New System.Drawing.Size(213, 49)
        Me.gbTech.TabIndex = 0
        Me.gbTech.TabStop = False
        Me.gbTech.Text = "Technology"
        '
        'rbTF
        '
        Me.rbTF.AutoSize = True
        Me.rbTF.Location = New System.Drawing.Point(126, 19)
        Me.rbTF.Name = "rbTF"
        Me.rbTF.Size = New System.Drawing.Size(67, 17)
        Me.rbTF.TabIndex = 2
        Me.rbTF.Text = "Thin Film"
        Me.rbTF.UseVisualStyleBackColor = True
        '
        'rbCsi
        '
        Me.rbCsi.AutoSize = True
        Me.rbCsi.Checked = True
        Me.rbCsi.Location = New System.Drawing.Point(64, 19)
        Me.rbCsi.Name = "rbCsi"
        Me.rbCsi.Size = New System.Drawing.Size(40, 17)
        Me.rbCsi.TabIndex = 1
        Me.rbCsi.TabStop = True
        Me.rbCsi.Text = "cSi"
        Me.rbCsi.UseVisualStyleBackColor = True
        '
        'gbStatic
        '
        Me.gbStatic.Controls.Add(Me.Label9)
        Me.gbStatic.Controls.Add(Me.Label8)
        Me.gbStatic.Controls.Add(Me.Label7)
        Me.gbStatic.Controls.Add(Me.Label6)
        Me.gbStatic.Controls.Add(Me.rbMin)
        Me.gbStatic.Controls.Add(Me.rbRated)
        Me.gbStatic.Controls.Add(Me.rbMax)
        Me.gbStatic.Controls.Add(Me.Label5)
        Me.gbStatic.Controls.Add(Me.udMin)
        Me.gbStatic.Controls.Add(Me.Label4)
        Me.gbStatic.Controls.Add(Me.Label3)
        Me.gbStatic.Controls.Add(Me.udRated)
        Me.gbStatic.Controls.Add(Me.cbNormPower)
        Me.gbStatic.Controls.Add(Me.udMax)
        Me.gbStatic.Controls.Add(Me.Label2)
        Me.gbStatic.Controls.Add(Me.Label1)
        Me.gbStatic.Controls.Add(Me.udPower)
        Me.gbStatic.Location = New System.Drawing.Point(12, 67)
        Me.gbStatic.Name = "gbStatic"
        Me.gbStatic.Size = New System.Drawing.Size(450, 124)
        Me.gbStatic.TabIndex = 1
        Me.gbStatic.TabStop = False
        Me.gbStatic.Text = "Test parameters for conversion and static MPPT efficiency"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(393, 98)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(14, 13)
        Me.Label9.TabIndex = 13
        Me.Label9.Text = "V"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(393, 66)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(14, 13)
        Me.Label8.TabIndex = 13
        Me.Label8.Text = "V"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(393, 32)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(14, 13)
        Me.Label7.TabIndex = 12
        Me.Label7.Text = "V"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(195, 32)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(18, 13)
        Me.Label6.TabIndex = 11
        Me.Label6.Text = "W"
        '
        'rbMin
        '
        Me.rbMin.AutoSize = True
        Me.rbMin.Location = New System.Drawing.Point(424, 98)
        Me.rbMin.Name = "rbMin"
        Me.rbMin.Size = New System.Drawing.Size(14, 13)
        Me.rbMin.TabIndex = 12
        Me.rbMin.UseVisualStyleBackColor = True
        '
        'rbRated
        '
        Me.rbRated.AutoSize = True
        Me.rbRated.Checked = True
        Me.rbRated.Location = New System.Drawing.Point(424, 66)
        Me.rbRated.Name = "rbRated"
        Me.rbRated.Size = New System.Drawing.Size(14, 13)
        Me.rbRated.TabIndex = 10
        Me.rbRated.TabStop = True
        Me.rbRated.UseVisualStyleBackColor = True
        '
        'rbMax
        '
        Me.rbMax.AutoSize = True
        Me.rbMax.Location = New System.Drawing.Point(424, 32)
        Me.rbMax.Name = "rbMax"
        Me.rbMax.Size = New System.Drawing.Size(14, 13)
        Me.rbMax.TabIndex = 8
        Me.rbMax.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(236, 91)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(48, 26)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "Minimum" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Voltage"
        '
        'udMin
        '
        Me.udMin.DecimalPlaces = 3
        Me.udMin.Location = New System.Drawing.Point(293, 94)
        Me.udMin.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.udMin.Name = "udMin"
        Me.udMin.Size = New System.Drawing.Size(97, 20)
        Me.udMin.TabIndex = 11
        Me.udMin.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.udMin.ThousandsSeparator = True
        Me.udMin.Value = New Decimal(New Integer() {300, 0, 0, 0})
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(236, 59)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(43, 26)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Rated" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Voltage"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(236, 27)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(51, 26)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Maximum" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Voltage"
        '
        'udRated
        '
        Me.udRated.DecimalPlaces = 3
        Me.udRated.Location = New System.Drawing.Point(293, 62)
        Me.udRated.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.udRated.Name = "udRated"
        Me.udRated.Size = New System.Drawing.Size(97, 20)
        Me.udRated.TabIndex = 9
        Me.udRated.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.udRated.ThousandsSeparator = True
        Me.udRated.Value = New Decimal(New Integer() {400, 0, 0, 0})
        '
        'cbNormPower
        '
        Me.cbNormPower.FormattingEnabled = True
        Me.cbNormPower.Items.AddRange(New Object() {"0.05", "0.10", "0.20", "0.25", "0.30", "0.50", "0.75", "1.00"})
        Me.cbNormPower.Location = New System.Drawing.Point(81, 61)
        Me.cbNormPower.Name = "cbNormPower"
        Me.cbNormPower.Size = New System.Drawing.Size(69, 21)
        Me.cbNormPower.TabIndex = 6
        '
        'udMax
        '
        Me.udMax.DecimalPlaces = 3
        Me.udMax.Location = New System.Drawing.Point(293, 30)
        Me.udMax.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.udMax.Name = "udMax"
        Me.udMax.Size = New System.Drawing.Size(97, 20)
        Me.udMax.TabIndex = 7
        Me.udMax.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.udMax.ThousandsSeparator = True
        Me.udMax.Value = New Decimal(New Integer() {500, 0, 0, 0})
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 64)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(62, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Power level"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 32)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(68, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Rated power"
        '
        'udPower
        '
        Me.udPower.DecimalPlaces = 3
        Me.udPower.Location = New System.Drawing.Point(81, 30)
        Me.udPower.Maximum = New Decimal(New Integer() {9999999, 0, 0, 0})
        Me.udPower.Name = "udPower"
        Me.udPower.Size = New System.Drawing.Size(112, 20)
        Me.udPower.TabIndex = 5
        Me.udPower.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.udPower.ThousandsSeparator = True
        Me.udPower.Value = New Decimal(New Integer() {1000, 0, 0, 0})
        '
        'gbDynamic
        '
        Me.gbDynamic.Controls.Add(Me.Label12)
        Me.gbDynamic.Controls.Add(Me.Label10)
        Me.gbDynamic.Controls.Add(Me.Label13)
        Me.gbDynamic.Controls.Add(Me.Label11)
        Me.gbDynamic.Controls.Add(Me.udT)
        Me.gbDynamic.Controls.Add(Me.udE)
        Me.gbDynamic.Location = New System.Drawing.Point(12, 197)
        Me.gbDynamic.Name = "gbDynamic"
        Me.gbDynamic.Size = New System.Drawing.Size(450, 70)
        Me.gbDynamic.TabIndex = 2
        Me.gbDynamic.TabStop = False
        Me.gbDynamic.Text = "Test parameters for dynamic MPPT efficiency"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(393, 28)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(18, 13)
        Me.Label12.TabIndex = 18
        Me.Label12.Text = "°C"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(151, 28)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(34, 13)
        Me.Label10.TabIndex = 15
        Me.Label10.Text = "W/m²"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(219, 28)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(67, 13)
        Me.Label13.TabIndex = 17
        Me.Label13.Text = "Temperature"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(6, 28)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(54, 13)
        Me.Label11.TabIndex = 14
        Me.Label11.Text = "Irradiance"
        '
        'udT
        '
        Me.udT.DecimalPlaces = 3
        Me.udT.Location = New System.Drawing.Point(304, 26)
        Me.udT.Maximum = New Decimal(New Integer() {199, 0, 0, 0})
        Me.udT.Minimum = New Decimal(New Integer() {199, 0, 0, -2147483648})
        Me.udT.Name = "udT"
        Me.udT.Size = New System.Drawing.Size(86, 20)
        Me.udT.TabIndex = 14
        Me.udT.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.udT.ThousandsSeparator = True
        Me.udT.Value = New Decimal(New Integer() {25, 0, 0, 0})
        '
        'udE
        '
        Me.udE.DecimalPlaces = 3
        Me.udE.Location = New System.Drawing.Point(64, 26)
        Me.udE.Maximum = New Decimal(New Integer() {1999, 0, 0, 0})
        Me.udE.Name = "udE"
        Me.udE.Size = New System.Drawing.Size(86, 20)
        Me.udE.TabIndex = 13
        Me.udE.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.udE.ThousandsSeparator = True
        Me.udE.Value = New Decimal(New Integer() {1000, 0, 0, 0})
        '
        'btUpdate
        '
        Me.btUpdate.AutoSize = True
        Me.btUpdate.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btUpdate.Location = New System.Drawing.Point(12, 273)
        Me.btUpdate.Name = "btUpdate"
        Me.btUpdate.Size = New System.Drawing.Size(155, 23)
        Me.btUpdate.TabIndex = 15
        Me.btUpdate.Text = "CREATE / UPDATE CURVE"
        Me.btUpdate.UseVisualStyleBackColor = True
        '
        'gbMode
        '
        Me.gbMode.Controls.Add(Me.rbDynamic)
        Me.gbMode.Controls.Add(Me.rbStatic)
        Me.gbMode.Location = New System.Drawing.Point(247, 12)
        Me.gbMode.Name = "gbMode"
        Me.gbMode.Size = New System.Drawing.Size(215, 49)
        Me.gbMode.TabIndex = 4
        Me.gbMode.TabStop = False
        Me.gbMode.Text = "Test type"
        '
        'rbDynamic
        '
        Me.rbDynamic.AutoSize = True
        Me.rbDynamic.Location = New System.Drawing.Point(133, 19)
        Me.rbDynamic.Name = "rbDynamic"
        Me.rbDynamic.Size = New System.Drawing.Size(66, 17)
        Me.rbDynamic.TabIndex = 4
        Me.rbDynamic.Text = "Dynamic"
        Me.rbDynamic.UseVisualStyleBackColor = True
        '
        'rbStatic
        '
        Me.rbStatic.AutoSize = True
        Me.rbStatic.Checked = True
        Me.rbStatic.Location = New System.Drawing.Point(54, 19)
        Me.rbStatic.Name = "rbStatic"
        Me.rbStatic.Size = New System.Drawing.Size(52, 17)
        Me.rbStatic.TabIndex = 3
        Me.rbStatic.TabStop = True
        Me.rbStatic.Text = "Static"
        Me.rbStatic.UseVisualStyleBackColor = True
        '
        'FormUpdateEN50530Curve
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(471, 302)
        Me.Controls.Add(Me.gbMode)
        Me.Controls.Add(Me.btUpdate)
        Me.Controls.Add(Me.gbDynamic)
        Me.Controls.Add(Me.gbStatic)
        Me.Controls.Add(Me.gbTech)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormUpdateEN50530Curve"
        Me.Text = "Update EN50530 Curve"
        Me.gbTech.ResumeLayout(False)
        Me.gbTech.PerformLayout()
        Me.gbStatic.ResumeLayout(False)
        Me.gbStatic.PerformLayout()
        CType(Me.udMin, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.udRated, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.udMax, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.udPower, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbDynamic.ResumeLayout(False)
        Me.gbDynamic.PerformLayout()
        CType(Me.udT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.udE, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbMode.ResumeLayout(False)
        Me.gbMode.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents gbTech As System.Windows.Forms.GroupBox
    Friend WithEvents rbTF As System.Windows.Forms.RadioButton
    Friend WithEvents rbCsi As System.Windows.Forms.RadioButton
    Friend WithEvents gbStatic As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents udPower As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents rbMin As System.Windows.Forms.RadioButton
    Friend WithEvents rbRated As System.Windows.Forms.RadioButton
    Friend WithEvents rbMax As System.Windows.Forms.RadioButton
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents udMin As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents udRated As System.Windows.Forms.NumericUpDown
    Friend WithEvents cbNormPower As System.Windows.Forms.ComboBox
    Friend WithEvents udMax As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents gbDynamic As System.Windows.Forms.GroupBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents udE As System.Windows.Forms.NumericUpDown
    Friend WithEvents btUpdate As System.Windows.Forms.Button
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents udT As System.Windows.Forms.NumericUpDown
    Friend WithEvents gbMode As System.Windows.Forms.GroupBox
    Friend WithEvents rbDynamic As System.Windows.Forms.RadioButton
    Friend WithEvents rbStatic As System.Windows.Forms.RadioButton
End Class
