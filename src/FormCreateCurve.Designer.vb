<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormCreateCurve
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormCreateCurve))
        Me.cbFF = New System.Windows.Forms.CheckBox()
        Me.udFF = New System.Windows.Forms.NumericUpDown()
        Me.btAddCurve = New System.Windows.Forms.Button()
        Me.udIsc = New System.Windows.Forms.NumericUpDown()
        Me.udImp = New System.Windows.Forms.NumericUpDown()
        Me.udVmp = New System.Windows.Forms.NumericUpDown()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.udVoc = New System.Windows.Forms.NumericUpDown()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.tbCurveName = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.udVcoef = New System.Windows.Forms.NumericUpDown()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.udPcoef = New System.Windows.Forms.NumericUpDown()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.udIrrCorr = New System.Windows.Forms.NumericUpDown()
        Me.udVocCorr = New System.Windows.Forms.NumericUpDown()
        CType(Me.udFF, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udIsc, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udImp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udVmp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udVoc, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udVcoef, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udPcoef, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.udIrrCorr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udVocCorr, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cbFF
        '
        Me.cbFF.AutoSize = True
        Me.cbFF.Checked = True
        Me.cbFF.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbFF.Location = New System.Drawing.Point(131, 76)
        Me.cbFF.Name = "cbFF"
        Me.cbFF.Size = New System.Drawing.Size(87, 17)
        Me.cbFF.TabIndex = 35
        Me.cbFF.Text = "Use fill factor"
        Me.cbFF.UseVisualStyleBackColor = True
        '
        'udFF
        '
        Me.udFF.BackColor = System.Drawing.Color.PaleTurquoise
        Me.udFF.Cursor = System.Windows.Forms.Cursors.Default
        Me.udFF.DecimalPlaces = 2
        Me.udFF.Increment = New Decimal(New Integer() {5, 0, 0, 131072})
        Me.udFF.Location = New System.Drawing.Point(52, 73)
        Me.udFF.Maximum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.udFF.Name = "udFF"
        Me.udFF.Size = New System.Drawing.Size(70, 20)
        Me.udFF.TabIndex = 33
        Me.udFF.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.udFF.Value = New Decimal(New Integer() {8, 0, 0, 65536})
        '
        'btAddCurve
        '
        Me.btAddCurve.Location = New System.Drawing.Point(64, 285)
        Me.btAddCurve.Name = "btAddCurve"
        Me.btAddCurve.Size = New System.Drawing.Size(87, 23)
        Me.btAddCurve.TabIndex = 20
        Me.btAddCurve.Text = "ADD"
        Me.btAddCurve.UseVisualStyleBackColor = True
        '
        'udIsc
        '
        Me.udIsc.BackColor = System.Drawing.Color.PaleTurquoise
        Me.udIsc.Cursor = System.Windows.Forms.Cursors.Default
        Me.udIsc.DecimalPlaces = 3
        Me.udIsc.Location = New System.Drawing.Point(206, 19)
        Me.udIsc.Maximum = New Decimal(New Integer() {5000, 0, 0, 0})
        Me.udIsc.Name = "udIsc"
        Me.udIsc.Size = New System.Drawing.Size(70, 20)
        Me.udIsc.TabIndex = 13
        Me.udIsc.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.udIsc.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'udImp
        '
        Me.udImp.BackColor = System.Drawing.Color.PaleTurquoise
        Me.udImp.Cursor = System.Windows.Forms.Cursors.Default
        Me.udImp.DecimalPlaces = 3
        Me.udImp.Enabled = False
        Me.udImp.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.udImp.Location = New System.Drawing.Point(206, 45)
        Me.udImp.Maximum = New Decimal(New Integer() {5000, 0, 0, 0})
        Me.udImp.Name = "udImp"
        Me.udImp.Size = New System.Drawing.Size(70, 20)
        Me.udImp.TabIndex = 14
        Me.udImp.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.udImp.Value = New Decimal(New Integer() {4472, 0, 0, 196608})
        '
        'udVmp
        '
        Me.udVmp.BackColor = System.Drawing.Color.PaleTurquoise
        Me.udVmp.Cursor = System.Windows.Forms.Cursors.Default
        Me.udVmp.DecimalPlaces = 3
        Me.udVmp.Enabled = False
        Me.udVmp.Location = New System.Drawing.Point(52, 45)
        Me.udVmp.Maximum = New Decimal(New Integer() {5000, 0, 0, 0})
        Me.udVmp.Name = "udVmp"
        Me.udVmp.Size = New System.Drawing.Size(70, 20)
        Me.udVmp.TabIndex = 15
        Me.udVmp.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.udVmp.Value = New Decimal(New Integer() {44721, 0, 0, 196608})
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(9, 17)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(32, 20)
        Me.Label7.TabIndex = 16
        Me.Label7.Text = "Voc"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(173, 19)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(27, 20)
        Me.Label8.TabIndex = 17
        Me.Label8.Text = "Isc"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(173, 45)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(27, 20)
        Me.Label9.TabIndex = 18
        Me.Label9.Text = "Imp"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'udVoc
        '
        Me.udVoc.BackColor = System.Drawing.Color.PaleTurquoise
        Me.udVoc.Cursor = System.Windows.Forms.Cursors.Default
        Me.udVoc.DecimalPlaces = 3
        Me.udVoc.Location = New System.Drawing.Point(52, 19)
        Me.udVoc.Maximum = New Decimal(New Integer() {5000, 0, 0, 0})
        Me.udVoc.Name = "udVoc"
        Me.udVoc.Size = New System.Drawing.Size(70, 20)
        Me.udVoc.TabIndex = 12
        Me.udVoc.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.udVoc.Value = New Decimal(New Integer() {50, 0, 0, 0})
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(9, 43)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(32, 20)
        Me.Label1.TabIndex = 16
        Me.Label1.Text = "Vmp"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tbCurveName
        '
        Me.tbCurveName.Location = New System.Drawing.Point(64, 259)
        Me.tbCurveName.Name = "tbCurveName"
        Me.tbCurveName.Size = New System.Drawing.Size(262, 20)
        Me.tbCurveName.TabIndex = 36
        Me.tbCurveName.Text = "Curve 50V 5A"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(12, 258)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(41, 20)
        Me.Label3.TabIndex = 16
        Me.Label3.Tag = ""
        Me.Label3.Text = "Name"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'udVcoef
        '
        Me.udVcoef.BackColor = System.Drawing.Color.Bisque
        Me.udVcoef.Cursor = System.Windows.Forms.Cursors.Default
        Me.udVcoef.DecimalPlaces = 3
        Me.udVcoef.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.udVcoef.Location = New System.Drawing.Point(52, 19)
        Me.udVcoef.Maximum = New Decimal(New Integer() {2, 0, 0, 0})
        Me.udVcoef.Minimum = New Decimal(New Integer() {2, 0, 0, -2147483648})
        Me.udVcoef.Name = "udVcoef"
        Me.udVcoef.Size = New System.Drawing.Size(70, 20)
        Me.udVcoef.TabIndex = 33
        Me.udVcoef.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.udVcoef.Value = New Decimal(New Integer() {36, 0, 0, -2147352576})
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(128, 19)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(32, 20)
        Me.Label6.TabIndex = 16
        Me.Label6.Text = "V"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(128, 45)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(32, 20)
        Me.Label10.TabIndex = 16
        Me.Label10.Text = "V"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(9, 71)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(32, 20)
        Me.Label2.TabIndex = 16
        Me.Label2.Text = "FF"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(12, 17)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(29, 20)
        Me.Label4.TabIndex = 16
        Me.Label4.Text = "ßv"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(128, 19)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(32, 20)
        Me.Label11.TabIndex = 16
        Me.Label11.Text = "%/°K"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(282, 19)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(32, 20)
        Me.Label5.TabIndex = 16
        Me.Label5.Text = "%/°K"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(173, 19)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(27, 20)
        Me.Label12.TabIndex = 16
        Me.Label12.Text = "ßp"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'udPcoef
        '
        Me.udPcoef.BackColor = System.Drawing.Color.Bisque
        Me.udPcoef.Cursor = System.Windows.Forms.Cursors.Default
        Me.udPcoef.DecimalPlaces = 3
        Me.udPcoef.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.udPcoef.Location = New System.Drawing.Point(206, 19)
        Me.udPcoef.Maximum = New Decimal(New Integer() {2, 0, 0, 0})
        Me.udPcoef.Minimum = New Decimal(New Integer() {2, 0, 0, -2147483648})
        Me.udPcoef.Name = "udPcoef"
        Me.udPcoef.Size = New System.Drawing.Size(70, 20)
        Me.udPcoef.TabIndex = 33
        Me.udPcoef.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.udPcoef.Value = New Decimal(New Integer() {5, 0, 0, -2147418112})
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(282, 19)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(32, 20)
        Me.Label13.TabIndex = 16
        Me.Label13.Text = "A"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(282, 45)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(32, 20)
        Me.Label14.TabIndex = 16
        Me.Label14.Text = "A"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(128, 19)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(32, 20)
        Me.Label15.TabIndex = 16
        Me.Label15.Text = "V"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(282, 19)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(41, 20)
        Me.Label16.TabIndex = 16
        Me.Label16.Text = "W/m²"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label17
        '
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(12, 17)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(29, 20)
        Me.Label17.TabIndex = 16
        Me.Label17.Text = "Voc"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label18
        '
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(173, 19)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(27, 20)
        Me.Label18.TabIndex = 16
        Me.Label18.Text = "E"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.udVoc)
        Me.GroupBox1.Controls.Add(Me.udVmp)
        Me.GroupBox1.Controls.Add(Me.cbFF)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label13)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.Label14)
        Me.GroupBox1.Controls.Add(Me.udFF)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.udImp)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.udIsc)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(354, 108)
        Me.GroupBox1.TabIndex = 37
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Curve parameters"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.udPcoef)
        Me.GroupBox2.Controls.Add(Me.Label11)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.Label12)
        Me.GroupBox2.Controls.Add(Me.udVcoef)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 126)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(354, 50)
        Me.GroupBox2.TabIndex = 38
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Temperature coefficients"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.udIrrCorr)
        Me.GroupBox3.Controls.Add(Me.udVocCorr)
        Me.GroupBox3.Controls.Add(Me.Label15)
        Me.GroupBox3.Controls.Add(Me.Label16)
        Me.GroupBox3.Controls.Add(Me.Label17)
        Me.GroupBox3.Controls.Add(Me.Label18)
        Me.GroupBox3.Location = New System.Drawing.Point(12, 182)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(354, 50)
        Me.GroupBox3.TabIndex = 39
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Irradiance correction"
        '
        'udIrrCorr
        '
        Me.udIrrCorr.BackColor = System.Drawing.Color.Pink
        Me.udIrrCorr.Increment = New Decimal(New Integer() {100, 0, 0, 0})
        Me.udIrrCorr.Location = New System.Drawing.Point(206, 21)
        Me.udIrrCorr.Maximum = New Decimal(New Integer() {800, 0, 0, 0})
        Me.udIrrCorr.Minimum = New Decimal(New Integer() {100, 0, 0, 0})
        Me.udIrrCorr.Name = "udIrrCorr"
        Me.udIrrCorr.Size = New System.Drawing.Size(70, 20)
        Me.udIrrCorr.TabIndex = 40
        Me.udIrrCorr.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.udIrrCorr.Value = New Decimal(New Integer() {200, 0, 0, 0})
        '
        'udVocCorr
        '
        Me.udVocCorr.BackColor = System.Drawing.Color.Pink
        Me.udVocCorr.DecimalPlaces = 3
        Me.udVocCorr.Location = New System.Drawing.Point(52, 19)
        Me.udVocCorr.Maximum = New Decimal(New Integer() {5000, 0, 0, 0})
        Me.udVocCorr.Name = "udVocCorr"
        Me.udVocCorr.Size = New System.Drawing.Size(70, 20)
        Me.udVocCorr.TabIndex = 40
        Me.udVocCorr.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.udVocCorr.Value = New Decimal(New Integer() {50, 0, 0, 0})
        '
        'FormCreateCurve
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(368, 314)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.tbCurveName)
        Me.Controls.Add(Me.btAddCurve)
        Me.Controls.Add(Me.Label3)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(388, 357)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(388, 357)
        Me.Name = "FormCreateCurve"
        Me.ShowInTaskbar = False
        Me.Text = "Add Curve (SNL)"
        CType(Me.udFF, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.udIsc, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.udImp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.udVmp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.udVoc, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.udVcoef, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.udPcoef, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        CType(Me.udIrrCorr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.udVocCorr, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cbFF As CheckBox
    Friend WithEvents udFF As NumericUpDown
    Friend WithEvents btAddCurve As Button
    Friend WithEvents udIsc As NumericUpDown
    Friend WithEvents udImp As NumericUpDown
    Friend WithEvents udVmp As NumericUpDown
    Friend WithEvents Label7 As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents Label9 As Label
    Friend WithEvents udVoc As NumericUpDown
    Friend WithEvents Label1 As Label
    Friend WithEvents tbCurveName As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents udVcoef As NumericUpDown
    Friend WithEvents Label6 As Label
    Friend WithEvents Label10 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents Label11 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents Label12 As Label
    Friend WithEvents udPcoef As NumericUpDown
    Friend WithEvents Label13 As Label
    Friend WithEvents Label14 As Label
    Friend WithEvents Label15 As Label
    Friend WithEvents Label16 As Label
    Friend WithEvents Label17 As Label
    Friend WithEvents Label18 As Label
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents udVocCorr As NumericUpDown
    Friend WithEvents udIrrCorr As NumericUpDown
End Class
