<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormEN50530coefs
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormEN50530coefs))
        Me.gbCoefs = New System.Windows.Forms.GroupBox()
        Me.udBeta_tf = New System.Windows.Forms.NumericUpDown()
        Me.udBeta_csi = New System.Windows.Forms.NumericUpDown()
        Me.udAlpha_tf = New System.Windows.Forms.NumericUpDown()
        Me.udAlpha_csi = New System.Windows.Forms.NumericUpDown()
        Me.udVL2H_tf = New System.Windows.Forms.NumericUpDown()
        Me.udVL2H_csi = New System.Windows.Forms.NumericUpDown()
        Me.udCR_tf = New System.Windows.Forms.NumericUpDown()
        Me.udCR_csi = New System.Windows.Forms.NumericUpDown()
        Me.udCV_tf = New System.Windows.Forms.NumericUpDown()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.udCG_tf = New System.Windows.Forms.NumericUpDown()
        Me.udCV_csi = New System.Windows.Forms.NumericUpDown()
        Me.udFFI_tf = New System.Windows.Forms.NumericUpDown()
        Me.udCG_csi = New System.Windows.Forms.NumericUpDown()
        Me.udFFU_tf = New System.Windows.Forms.NumericUpDown()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.udFFI_csi = New System.Windows.Forms.NumericUpDown()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.udFFU_csi = New System.Windows.Forms.NumericUpDown()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btUpdate = New System.Windows.Forms.Button()
        Me.btRestore = New System.Windows.Forms.Button()
        Me.gbCoefs.SuspendLayout()
        CType(Me.udBeta_tf, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udBeta_csi, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udAlpha_tf, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udAlpha_csi, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udVL2H_tf, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udVL2H_csi, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udCR_tf, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udCR_csi, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udCV_tf, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udCG_tf, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udCV_csi, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udFFI_tf, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udCG_csi, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udFFU_tf, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udFFI_csi, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udFFU_csi, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'gbCoefs
        '
        Me.gbCoefs.Controls.Add(Me.udBeta_tf)
        Me.gbCoefs.Controls.Add(Me.udBeta_csi)
        Me.gbCoefs.Controls.Add(Me.udAlpha_tf)
        Me.gbCoefs.Controls.Add(Me.udAlpha_csi)
        Me.gbCoefs.Controls.Add(Me.udVL2H_tf)
        Me.gbCoefs.Controls.Add(Me.udVL2H_csi)
        Me.gbCoefs.Controls.Add(Me.udCR_tf)
        Me.gbCoefs.Controls.Add(Me.udCR_csi)
        Me.gbCoefs.Controls.Add(Me.udCV_tf)
        Me.gbCoefs.Controls.Add(Me.Label10)
        Me.gbCoefs.Controls.Add(Me.udCG_tf)
        Me.gbCoefs.Controls.Add(Me.udCV_csi)
        Me.gbCoefs.Controls.Add(Me.udFFI_tf)
        Me.gbCoefs.Controls.Add(Me.udCG_csi)
        Me.gbCoefs.Controls.Add(Me.udFFU_tf)
        Me.gbCoefs.Controls.Add(Me.Label14)
        Me.gbCoefs.Controls.Add(Me.udFFI_csi)
        Me.gbCoefs.Controls.Add(Me.Label15)
        Me.gbCoefs.Controls.Add(Me.udFFU_csi)
        Me.gbCoefs.Controls.Add(Me.Label16)
        Me.gbCoefs.Controls.Add(Me.Label8)
        Me.gbCoefs.Controls.Add(Me.Label7)
        Me.gbCoefs.Controls.Add(Me.Label6)
        Me.gbCoefs.Controls.Add(Me.Label5)
        Me.gbCoefs.Controls.Add(Me.Label4)
        Me.gbCoefs.Controls.Add(Me.Label3)
        Me.gbCoefs.Controls.Add(Me.Label13)
        Me.gbCoefs.Controls.Add(Me.Label12)
        Me.gbCoefs.Controls.Add(Me.Label11)
        Me.gbCoefs.Controls.Add(Me.Label2)
        Me.gbCoefs.Controls.Add(Me.Label9)
        Me.gbCoefs.Controls.Add(Me.Label1)
        Me.gbCoefs.Location = New System.Drawing.Point(12, 12)
        Me.gbCoefs.Name = "gbCoefs"
        Me.gbCoefs.Size = New System.Drawing.Size(414, 275)
        Me.gbCoefs.TabIndex = 0
        Me.gbCoefs.TabStop = False
        Me.gbCoefs.Text = "EN 50530:2010+A1:2013 Standard coefficients"
        '
        'udBeta_tf
        '
        Me.udBeta_tf.DecimalPlaces = 3
        Me.udBeta_tf.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.udBeta_tf.Location = New System.Drawing.Point(271, 232)
        Me.udBeta_tf.Maximum = New Decimal(New Integer() {2, 0, 0, 0})
        Me.udBeta_tf.Minimum = New Decimal(New Integer() {2, 0, 0, -2147483648})
        Me.udBeta_tf.Name = "udBeta_tf"
        Me.udBeta_tf.Size = New System.Drawing.Size(97, 20)
        Me.udBeta_tf.TabIndex = 16
        Me.udBeta_tf.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.udBeta_tf.Value = New Decimal(New Integer() {2, 0, 0, -2147418112})
        '
        'udBeta_csi
        '
        Me.udBeta_csi.DecimalPlaces = 3
        Me.udBeta_csi.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.udBeta_csi.Location = New System.Drawing.Point(78, 232)
        Me.udBeta_csi.Maximum = New Decimal(New Integer() {2, 0, 0, 0})
        Me.udBeta_csi.Minimum = New Decimal(New Integer() {2, 0, 0, -2147483648})
        Me.udBeta_csi.Name = "udBeta_csi"
        Me.udBeta_csi.Size = New System.Drawing.Size(97, 20)
        Me.udBeta_csi.TabIndex = 8
        Me.udBeta_csi.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.udBeta_csi.Value = New Decimal(New Integer() {4, 0, 0, -2147418112})
        '
        'udAlpha_tf
        '
        Me.udAlpha_tf.DecimalPlaces = 3
        Me.udAlpha_tf.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.udAlpha_tf.Location = New System.Drawing.Point(271, 206)
        Me.udAlpha_tf.Maximum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.udAlpha_tf.Minimum = New Decimal(New Integer() {1, 0, 0, -2147483648})
        Me.udAlpha_tf.Name = "udAlpha_tf"
        Me.udAlpha_tf.Size = New System.Drawing.Size(97, 20)
        Me.udAlpha_tf.TabIndex = 15
        Me.udAlpha_tf.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.udAlpha_tf.Value = New Decimal(New Integer() {2, 0, 0, 131072})
        '
        'udAlpha_csi
        '
        Me.udAlpha_csi.DecimalPlaces = 3
        Me.udAlpha_csi.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.udAlpha_csi.Location = New System.Drawing.Point(78, 206)
        Me.udAlpha_csi.Maximum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.udAlpha_csi.Minimum = New Decimal(New Integer() {1, 0, 0, -2147483648})
        Me.udAlpha_csi.Name = "udAlpha_csi"
        Me.udAlpha_csi.Size = New System.Drawing.Size(97, 20)
        Me.udAlpha_csi.TabIndex = 7
        Me.udAlpha_csi.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.udAlpha_csi.Value = New Decimal(New Integer() {4, 0, 0, 131072})
        '
        'udVL2H_tf
        '
        Me.udVL2H_tf.DecimalPlaces = 3
        Me.udVL2H_tf.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.udVL2H_tf.Location = New System.Drawing.Point(271, 180)
        Me.udVL2H_tf.Maximum = New Decimal(New Integer() {9999, 0, 0, 196608})
        Me.udVL2H_tf.Minimum = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.udVL2H_tf.Name = "udVL2H_tf"
        Me.udVL2H_tf.Size = New System.Drawing.Size(97, 20)
        Me.udVL2H_tf.TabIndex = 14
        Me.udVL2H_tf.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.udVL2H_tf.Value = New Decimal(New Integer() {98, 0, 0, 131072})
        '
        'udVL2H_csi
        '
        Me.udVL2H_csi.DecimalPlaces = 3
        Me.udVL2H_csi.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.udVL2H_csi.Location = New System.Drawing.Point(78, 180)
        Me.udVL2H_csi.Maximum = New Decimal(New Integer() {9999, 0, 0, 196608})
        Me.udVL2H_csi.Minimum = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.udVL2H_csi.Name = "udVL2H_csi"
        Me.udVL2H_csi.Size = New System.Drawing.Size(97, 20)
        Me.udVL2H_csi.TabIndex = 6
        Me.udVL2H_csi.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.udVL2H_csi.Value = New Decimal(New Integer() {95, 0, 0, 131072})
        '
        'udCR_tf
        '
        Me.udCR_tf.DecimalPlaces = 3
        Me.udCR_tf.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.udCR_tf.Location = New System.Drawing.Point(271, 154)
        Me.udCR_tf.Maximum = New Decimal(New Integer() {9999, 0, 0, 196608})
        Me.udCR_tf.Minimum = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.udCR_tf.Name = "udCR_tf"
        Me.udCR_tf.Size = New System.Drawing.Size(97, 20)
        Me.udCR_tf.TabIndex = 13
        Me.udCR_tf.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.udCR_tf.Value = New Decimal(New Integer() {1476, 0, 0, 196608})
        '
        'udCR_csi
        '
        Me.udCR_csi.DecimalPlaces = 3
        Me.udCR_csi.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.udCR_csi.Location = New System.Drawing.Point(78, 154)
        Me.udCR_csi.Maximum = New Decimal(New Integer() {9999, 0, 0, 196608})
        Me.udCR_csi.Minimum = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.udCR_csi.Name = "udCR_csi"
        Me.udCR_csi.Size = New System.Drawing.Size(97, 20)
        Me.udCR_csi.TabIndex = 5
        Me.udCR_csi.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.udCR_csi.Value = New Decimal(New Integer() {1088, 0, 0, 196608})
        '
        'udCV_tf
        '
        Me.udCV_tf.DecimalPlaces = 3
        Me.udCV_tf.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.udCV_tf.Location = New System.Drawing.Point(271, 128)
        Me.udCV_tf.Maximum = New Decimal(New Integer() {99999, 0, 0, 196608})
        Me.udCV_tf.Minimum = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.udCV_tf.Name = "udCV_tf"
        Me.udCV_tf.Size = New System.Drawing.Size(97, 20)
        Me.udCV_tf.TabIndex = 12
        Me.udCV_tf.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.udCV_tf.Value = New Decimal(New Integer() {8419, 0, 0, 196608})
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(268, 29)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(101, 13)
        Me.Label10.TabIndex = 6
        Me.Label10.Text = "Thin film technology"
        '
        'udCG_tf
        '
        Me.udCG_tf.DecimalPlaces = 3
        Me.udCG_tf.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.udCG_tf.Location = New System.Drawing.Point(271, 102)
        Me.udCG_tf.Maximum = New Decimal(New Integer() {9999, 0, 0, 196608})
        Me.udCG_tf.Minimum = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.udCG_tf.Name = "udCG_tf"
        Me.udCG_tf.Size = New System.Drawing.Size(97, 20)
        Me.udCG_tf.TabIndex = 11
        Me.udCG_tf.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.udCG_tf.Value = New Decimal(New Integer() {1252, 0, 0, 196608})
        '
        'udCV_csi
        '
        Me.udCV_csi.DecimalPlaces = 3
        Me.udCV_csi.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.udCV_csi.Location = New System.Drawing.Point(78, 128)
        Me.udCV_csi.Maximum = New Decimal(New Integer() {99999, 0, 0, 196608})
        Me.udCV_csi.Minimum = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.udCV_csi.Name = "udCV_csi"
        Me.udCV_csi.Size = New System.Drawing.Size(97, 20)
        Me.udCV_csi.TabIndex = 4
        Me.udCV_csi.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.udCV_csi.Value = New Decimal(New Integer() {8593, 0, 0, 196608})
        '
        'udFFI_tf
        '
        Me.udFFI_tf.DecimalPlaces = 3
        Me.udFFI_tf.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.udFFI_tf.Location = New System.Drawing.Point(271, 76)
        Me.udFFI_tf.Maximum = New Decimal(New Integer() {2, 0, 0, 0})
        Me.udFFI_tf.Minimum = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.udFFI_tf.Name = "udFFI_tf"
        Me.udFFI_tf.Size = New System.Drawing.Size(97, 20)
        Me.udFFI_tf.TabIndex = 10
        Me.udFFI_tf.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.udFFI_tf.Value = New Decimal(New Integer() {8, 0, 0, 65536})
        '
        'udCG_csi
        '
        Me.udCG_csi.DecimalPlaces = 3
        Me.udCG_csi.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.udCG_csi.Location = New System.Drawing.Point(78, 102)
        Me.udCG_csi.Maximum = New Decimal(New Integer() {9999, 0, 0, 196608})
        Me.udCG_csi.Minimum = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.udCG_csi.Name = "udCG_csi"
        Me.udCG_csi.Size = New System.Drawing.Size(97, 20)
        Me.udCG_csi.TabIndex = 3
        Me.udCG_csi.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.udCG_csi.Value = New Decimal(New Integer() {2514, 0, 0, 196608})
        '
        'udFFU_tf
        '
        Me.udFFU_tf.DecimalPlaces = 3
        Me.udFFU_tf.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.udFFU_tf.Location = New System.Drawing.Point(271, 50)
        Me.udFFU_tf.Maximum = New Decimal(New Integer() {2, 0, 0, 0})
        Me.udFFU_tf.Minimum = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.udFFU_tf.Name = "udFFU_tf"
        Me.udFFU_tf.Size = New System.Drawing.Size(97, 20)
        Me.udFFU_tf.TabIndex = 9
        Me.udFFU_tf.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.udFFU_tf.Value = New Decimal(New Integer() {72, 0, 0, 131072})
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(369, 156)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(29, 13)
        Me.Label14.TabIndex = 9
        Me.Label14.Text = "E-04"
        '
        'udFFI_csi
        '
        Me.udFFI_csi.DecimalPlaces = 3
        Me.udFFI_csi.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.udFFI_csi.Location = New System.Drawing.Point(78, 76)
        Me.udFFI_csi.Maximum = New Decimal(New Integer() {2, 0, 0, 0})
        Me.udFFI_csi.Minimum = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.udFFI_csi.Name = "udFFI_csi"
        Me.udFFI_csi.Size = New System.Drawing.Size(97, 20)
        Me.udFFI_csi.TabIndex = 2
        Me.udFFI_csi.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.udFFI_csi.Value = New Decimal(New Integer() {9, 0, 0, 65536})
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(369, 130)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(29, 13)
        Me.Label15.TabIndex = 10
        Me.Label15.Text = "E-02"
        '
        'udFFU_csi
        '
        Me.udFFU_csi.DecimalPlaces = 3
        Me.udFFU_csi.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.udFFU_csi.Location = New System.Drawing.Point(78, 50)
        Me.udFFU_csi.Maximum = New Decimal(New Integer() {2, 0, 0, 0})
        Me.udFFU_csi.Minimum = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.udFFU_csi.Name = "udFFU_csi"
        Me.udFFU_csi.Size = New System.Drawing.Size(97, 20)
        Me.udFFU_csi.TabIndex = 1
        Me.udFFU_csi.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.udFFU_csi.Value = New Decimal(New Integer() {8, 0, 0, 65536})
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(369, 104)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(29, 13)
        Me.Label16.TabIndex = 11
        Me.Label16.Text = "E-03"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(6, 234)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(49, 13)
        Me.Label8.TabIndex = 0
        Me.Label8.Text = "β [ %/°C]"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(6, 210)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(50, 13)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "α [ %/°C]"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(6, 184)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(46, 13)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "VL2H [ ]"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(6, 158)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(61, 13)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "CR [m²/W ]"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 132)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(33, 13)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "CV [ ]"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 106)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(58, 13)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "CG [W/m²]"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(176, 156)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(29, 13)
        Me.Label13.TabIndex = 0
        Me.Label13.Text = "E-04"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(176, 130)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(29, 13)
        Me.Label12.TabIndex = 0
        Me.Label12.Text = "E-02"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(176, 104)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(29, 13)
        Me.Label11.TabIndex = 0
        Me.Label11.Text = "E-03"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 80)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(34, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "FFI [ ]"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(75, 29)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(77, 13)
        Me.Label9.TabIndex = 0
        Me.Label9.Text = "cSi technology"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 54)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(39, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "FFU [ ]"
        '
        'btUpdate
        '
        Me.btUpdate.Location = New System.Drawing.Point(12, 307)
        Me.btUpdate.Name = "btUpdate"
        Me.btUpdate.Size = New System.Drawing.Size(152, 24)
        Me.btUpdate.TabIndex = 1
        Me.btUpdate.Text = "STORE"
        Me.btUpdate.UseVisualStyleBackColor = True
        '
        'btRestore
        '
        Me.btRestore.Location = New System.Drawing.Point(268, 307)
        Me.btRestore.Name = "btRestore"
        Me.btRestore.Size = New System.Drawing.Size(158, 24)
        Me.btRestore.TabIndex = 2
        Me.btRestore.Text = "RESTORE STANDARD"
        Me.btRestore.UseVisualStyleBackColor = True
        '
        'FormEN50530coefs
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(441, 343)
        Me.Controls.Add(Me.btRestore)
        Me.Controls.Add(Me.btUpdate)
        Me.Controls.Add(Me.gbCoefs)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(457, 382)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(457, 382)
        Me.Name = "FormEN50530coefs"
        Me.Text = "EN50530 Standard Coefficients"
        Me.gbCoefs.ResumeLayout(False)
        Me.gbCoefs.PerformLayout()
        CType(Me.udBeta_tf, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.udBeta_csi, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.udAlpha_tf, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.udAlpha_csi, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.udVL2H_tf, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.udVL2H_csi, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.udCR_tf, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.udCR_csi, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.udCV_tf, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.udCG_tf, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.udCV_csi, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.udFFI_tf, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.udCG_csi, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.udFFU_tf, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.udFFI_csi, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.udFFU_csi, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gbCoefs As System.Windows.Forms.GroupBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents udBeta_csi As System.Windows.Forms.NumericUpDown
    Friend WithEvents udAlpha_csi As System.Windows.Forms.NumericUpDown
    Friend WithEvents udVL2H_csi As System.Windows.Forms.NumericUpDown
    Friend WithEvents udCR_csi As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents udCV_csi As System.Windows.Forms.NumericUpDown
    Friend WithEvents udCG_csi As System.Windows.Forms.NumericUpDown
    Friend WithEvents udFFI_csi As System.Windows.Forms.NumericUpDown
    Friend WithEvents udFFU_csi As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents btUpdate As System.Windows.Forms.Button
    Friend WithEvents btRestore As System.Windows.Forms.Button
    Friend WithEvents udBeta_tf As System.Windows.Forms.NumericUpDown
    Friend WithEvents udAlpha_tf As System.Windows.Forms.NumericUpDown
    Friend WithEvents udVL2H_tf As System.Windows.Forms.NumericUpDown
    Friend WithEvents udCR_tf As System.Windows.Forms.NumericUpDown
    Friend WithEvents udCV_tf As System.Windows.Forms.NumericUpDown
    Friend WithEvents udCG_tf As System.Windows.Forms.NumericUpDown
    Friend WithEvents udFFI_tf As System.Windows.Forms.NumericUpDown
    Friend WithEvents udFFU_tf As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
End Class
