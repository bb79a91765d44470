<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormProgArrayCell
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
        Me.btDEF = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.tbT = New System.Windows.Forms.TextBox()
        Me.tbE = New System.Windows.Forms.TextBox()
        Me.btSET = New System.Windows.Forms.Button()
        Me.tbarT = New System.Windows.Forms.TrackBar()
        Me.tbarE = New System.Windows.Forms.TrackBar()
        Me.cbDiode = New System.Windows.Forms.CheckBox()
        Me.udRes = New System.Windows.Forms.NumericUpDown()
        Me.lbRes = New System.Windows.Forms.Label()
        Me.btShow = New System.Windows.Forms.Button()
        Me.udMult = New System.Windows.Forms.NumericUpDown()
        Me.lbMult = New System.Windows.Forms.Label()
        CType(Me.tbarT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbarE, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udRes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udMult, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btDEF
        '
        Me.btDEF.Location = New System.Drawing.Point(232, 34)
        Me.btDEF.Name = "btDEF"
        Me.btDEF.Size = New System.Drawing.Size(46, 23)
        Me.btDEF.TabIndex = 15
        Me.btDEF.Text = "DEF"
        Me.btDEF.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(231, 65)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(18, 13)
        Me.Label2.TabIndex = 14
        Me.Label2.Text = "°C"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(231, 14)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(34, 13)
        Me.Label1.TabIndex = 13
        Me.Label1.Text = "W/m²"
        '
        'tbT
        '
        Me.tbT.Location = New System.Drawing.Point(183, 61)
        Me.tbT.Name = "tbT"
        Me.tbT.Size = New System.Drawing.Size(46, 20)
        Me.tbT.TabIndex = 12
        Me.tbT.Text = "25.0"
        Me.tbT.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'tbE
        '
        Me.tbE.Location = New System.Drawing.Point(183, 10)
        Me.tbE.Name = "tbE"
        Me.tbE.Size = New System.Drawing.Size(46, 20)
        Me.tbE.TabIndex = 11
        Me.tbE.Text = "1000"
        Me.tbE.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'btSET
        '
        Me.btSET.Location = New System.Drawing.Point(183, 34)
        Me.btSET.Name = "btSET"
        Me.btSET.Size = New System.Drawing.Size(46, 23)
        Me.btSET.TabIndex = 10
        Me.btSET.Text = "SET"
        Me.btSET.UseVisualStyleBackColor = True
        '
        'tbarT
        '
        Me.tbarT.LargeChange = 10
        Me.tbarT.Location = New System.Drawing.Point(5, 51)
        Me.tbarT.Maximum = 100
        Me.tbarT.Minimum = -100
        Me.tbarT.Name = "tbarT"
        Me.tbarT.Size = New System.Drawing.Size(172, 45)
        Me.tbarT.TabIndex = 9
        Me.tbarT.TickFrequency = 25
        Me.tbarT.Value = 25
        '
        'tbarE
        '
        Me.tbarE.LargeChange = 10
        Me.tbarE.Location = New System.Drawing.Point(5, 8)
        Me.tbarE.Maximum = 1999
        Me.tbarE.Name = "tbarE"
        Me.tbarE.Size = New System.Drawing.Size(172, 45)
        Me.tbarE.TabIndex = 8
        Me.tbarE.TickFrequency = 100
        Me.tbarE.Value = 1000
        '
        'cbDiode
        '
        Me.cbDiode.AutoSize = True
        Me.cbDiode.Checked = True
        Me.cbDiode.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbDiode.Location = New System.Drawing.Point(12, 93)
        Me.cbDiode.Name = "cbDiode"
        Me.cbDiode.Size = New System.Drawing.Size(89, 17)
        Me.cbDiode.TabIndex = 16
        Me.cbDiode.Text = "Bypass diode"
        Me.cbDiode.UseVisualStyleBackColor = True
        '
        'udRes
        '
        Me.udRes.DecimalPlaces = 1
        Me.udRes.Enabled = False
        Me.udRes.Location = New System.Drawing.Point(12, 115)
        Me.udRes.Maximum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.udRes.Name = "udRes"
        Me.udRes.Size = New System.Drawing.Size(78, 20)
        Me.udRes.TabIndex = 17
        Me.udRes.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.udRes.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lbRes
        '
        Me.lbRes.AutoSize = True
        Me.lbRes.Enabled = False
        Me.lbRes.Location = New System.Drawing.Point(96, 117)
        Me.lbRes.Name = "lbRes"
        Me.lbRes.Size = New System.Drawing.Size(85, 13)
        Me.lbRes.TabIndex = 14
        Me.lbRes.Text = "Forward Res [Ω]"
        '
        'btShow
        '
        Me.btShow.AutoSize = True
        Me.btShow.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btShow.Location = New System.Drawing.Point(201, 122)
        Me.btShow.Name = "btShow"
        Me.btShow.Size = New System.Drawing.Size(77, 36)
        Me.btShow.TabIndex = 18
        Me.btShow.Text = "Show Array" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Spreadsheet"
        Me.btShow.UseVisualStyleBackColor = True
        '
        'udMult
        '
        Me.udMult.Location = New System.Drawing.Point(12, 138)
        Me.udMult.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.udMult.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.udMult.Name = "udMult"
        Me.udMult.Size = New System.Drawing.Size(78, 20)
        Me.udMult.TabIndex = 19
        Me.udMult.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.udMult.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lbMult
        '
        Me.lbMult.AutoSize = True
        Me.lbMult.Enabled = False
        Me.lbMult.Location = New System.Drawing.Point(96, 140)
        Me.lbMult.Name = "lbMult"
        Me.lbMult.Size = New System.Drawing.Size(77, 13)
        Me.lbMult.TabIndex = 14
        Me.lbMult.Text = "String multiplier"
        '
        'FormProgArrayCell
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(286, 172)
        Me.Controls.Add(Me.udMult)
        Me.Controls.Add(Me.btShow)
        Me.Controls.Add(Me.udRes)
        Me.Controls.Add(Me.cbDiode)
        Me.Controls.Add(Me.btDEF)
        Me.Controls.Add(Me.lbMult)
        Me.Controls.Add(Me.lbRes)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.tbT)
        Me.Controls.Add(Me.tbE)
        Me.Controls.Add(Me.btSET)
        Me.Controls.Add(Me.tbarT)
        Me.Controls.Add(Me.tbarE)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "FormProgArrayCell"
        Me.ShowInTaskbar = False
        Me.Text = "Array cell"
        CType(Me.tbarT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbarE, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.udRes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.udMult, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents btDEF As Button
    Friend WithEvents Label2 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents tbT As TextBox
    Friend WithEvents tbE As TextBox
    Friend WithEvents btSET As Button
    Friend WithEvents tbarT As TrackBar
    Friend WithEvents tbarE As TrackBar
    Friend WithEvents cbDiode As CheckBox
    Friend WithEvents udRes As NumericUpDown
    Friend WithEvents lbRes As Label
    Friend WithEvents btShow As Button
    Friend WithEvents udMult As NumericUpDown
    Friend WithEvents lbMult As Label
End Class
