<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TileControl_HPW
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.components = New System.ComponentModel.Container()
        Me.lbCH = New System.Windows.Forms.Label()
        Me.lbVolts = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lbAmps = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lbWatts = New System.Windows.Forms.Label()
        Me.btOFF = New System.Windows.Forms.Button()
        Me.lbCRV = New System.Windows.Forms.Label()
        Me.lbPRF = New System.Windows.Forms.Label()
        Me.lbOTEMP = New System.Windows.Forms.Label()
        Me.lbFLT = New System.Windows.Forms.Label()
        Me.lbOVP = New System.Windows.Forms.Label()
        Me.lbCLIP = New System.Windows.Forms.Label()
        Me.lbSER = New System.Windows.Forms.Label()
        Me.lbModel = New System.Windows.Forms.Label()
        Me.btSEL = New System.Windows.Forms.Button()
        Me.ToolTipTile = New System.Windows.Forms.ToolTip(Me.components)
        Me.btPRG = New System.Windows.Forms.Button()
        Me.btON = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lbONOFF = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lbCH
        '
        Me.lbCH.BackColor = System.Drawing.Color.Transparent
        Me.lbCH.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbCH.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbCH.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbCH.Location = New System.Drawing.Point(6, 8)
        Me.lbCH.Margin = New System.Windows.Forms.Padding(3)
        Me.lbCH.Name = "lbCH"
        Me.lbCH.Size = New System.Drawing.Size(43, 22)
        Me.lbCH.TabIndex = 2
        Me.lbCH.Text = "000"
        Me.lbCH.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbVolts
        '
        Me.lbVolts.BackColor = System.Drawing.Color.Transparent
        Me.lbVolts.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbVolts.ForeColor = System.Drawing.Color.MediumBlue
        Me.lbVolts.Location = New System.Drawing.Point(67, 8)
        Me.lbVolts.Margin = New System.Windows.Forms.Padding(3)
        Me.lbVolts.Name = "lbVolts"
        Me.lbVolts.Size = New System.Drawing.Size(191, 20)
        Me.lbVolts.TabIndex = 3
        Me.lbVolts.Text = "0.0"
        Me.lbVolts.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.MediumBlue
        Me.Label2.Location = New System.Drawing.Point(260, 8)
        Me.Label2.Margin = New System.Windows.Forms.Padding(3)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(23, 22)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "V"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.MediumBlue
        Me.Label3.Location = New System.Drawing.Point(260, 33)
        Me.Label3.Margin = New System.Windows.Forms.Padding(3)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(23, 22)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "A"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbAmps
        '
        Me.lbAmps.BackColor = System.Drawing.Color.Transparent
        Me.lbAmps.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbAmps.ForeColor = System.Drawing.Color.MediumBlue
        Me.lbAmps.Location = New System.Drawing.Point(67, 34)
        Me.lbAmps.Margin = New System.Windows.Forms.Padding(3)
        Me.lbAmps.Name = "lbAmps"
        Me.lbAmps.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lbAmps.Size = New System.Drawing.Size(191, 20)
        Me.lbAmps.TabIndex = 5
        Me.lbAmps.Text = "0.0"
        Me.lbAmps.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Chocolate
        Me.Label5.Location = New System.Drawing.Point(260, 59)
        Me.Label5.Margin = New System.Windows.Forms.Padding(3)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(27, 22)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "W"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbWatts
        '
        Me.lbWatts.BackColor = System.Drawing.Color.Transparent
        Me.lbWatts.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbWatts.ForeColor = System.Drawing.Color.Chocolate
        Me.lbWatts.Location = New System.Drawing.Point(67, 60)
        Me.lbWatts.Margin = New System.Windows.Forms.Padding(3)
        Me.lbWatts.Name = "lbWatts"
        Me.lbWatts.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lbWatts.Size = New System.Drawing.Size(191, 20)
        Me.lbWatts.TabIndex = 7
        Me.lbWatts.Text = "0.0"
        Me.lbWatts.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btOFF
        '
        Me.btOFF.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btOFF.BackColor = System.Drawing.Color.DimGray
        Me.btOFF.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btOFF.ForeColor = System.Drawing.Color.Lime
        Me.btOFF.Location = New System.Drawing.Point(10, 22)
        Me.btOFF.Name = "btOFF"
        Me.btOFF.Size = New System.Drawing.Size(67, 49)
        Me.btOFF.TabIndex = 9
        Me.btOFF.Text = "OFF"
        Me.btOFF.UseVisualStyleBackColor = False
        '
        'lbCRV
        '
        Me.lbCRV.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.lbCRV.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbCRV.ForeColor = System.Drawing.Color.Yellow
        Me.lbCRV.Location = New System.Drawing.Point(156, 232)
        Me.lbCRV.Margin = New System.Windows.Forms.Padding(3)
        Me.lbCRV.Name = "lbCRV"
        Me.lbCRV.Size = New System.Drawing.Size(60, 23)
        Me.lbCRV.TabIndex = 11
        Me.lbCRV.Text = "1"
        Me.lbCRV.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbPRF
        '
        Me.lbPRF.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.lbPRF.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbPRF.ForeColor = System.Drawing.Color.Yellow
        Me.lbPRF.Location = New System.Drawing.Point(231, 232)
        Me.lbPRF.Margin = New System.Windows.Forms.Padding(3)
        Me.lbPRF.Name = "lbPRF"
        Me.lbPRF.Size = New System.Drawing.Size(60, 23)
        Me.lbPRF.TabIndex = 12
        Me.lbPRF.Text = "1"
        Me.lbPRF.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbOTEMP
        '
        Me.lbOTEMP.BackColor = System.Drawing.Color.Transparent
        Me.lbOTEMP.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbOTEMP.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbOTEMP.Location = New System.Drawing.Point(81, 181)
        Me.lbOTEMP.Name = "lbOTEMP"
        Me.lbOTEMP.Size = New System.Drawing.Size(60, 39)
        Me.lbOTEMP.TabIndex = 13
        Me.lbOTEMP.Text = "TEMP" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "WARNING"
        Me.lbOTEMP.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbFLT
        '
        Me.lbFLT.BackColor = System.Drawing.Color.Transparent
        Me.lbFLT.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbFLT.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbFLT.Location = New System.Drawing.Point(156, 181)
        Me.lbFLT.Name = "lbFLT"
        Me.lbFLT.Size = New System.Drawing.Size(60, 39)
        Me.lbFLT.TabIndex = 14
        Me.lbFLT.Text = "INTER" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "LOCKS"
        Me.lbFLT.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbOVP
        '
        Me.lbOVP.BackColor = System.Drawing.Color.Transparent
        Me.lbOVP.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbOVP.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbOVP.Location = New System.Drawing.Point(231, 181)
        Me.lbOVP.Name = "lbOVP"
        Me.lbOVP.Size = New System.Drawing.Size(60, 39)
        Me.lbOVP.TabIndex = 15
        Me.lbOVP.Text = "PROT" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "TRIPPED"
        Me.lbOVP.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbCLIP
        '
        Me.lbCLIP.BackColor = System.Drawing.Color.Transparent
        Me.lbCLIP.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbCLIP.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbCLIP.ForeColor = System.Drawing.Color.Red
        Me.lbCLIP.Location = New System.Drawing.Point(81, 232)
        Me.lbCLIP.Name = "lbCLIP"
        Me.lbCLIP.Size = New System.Drawing.Size(60, 23)
        Me.lbCLIP.TabIndex = 17
        Me.lbCLIP.Text = "1"
        Me.lbCLIP.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbSER
        '
        Me.lbSER.BackColor = System.Drawing.Color.Transparent
        Me.lbSER.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbSER.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbSER.ForeColor = System.Drawing.Color.Chocolate
        Me.lbSER.Location = New System.Drawing.Point(6, 232)
        Me.lbSER.Name = "lbSER"
        Me.lbSER.Size = New System.Drawing.Size(60, 23)
        Me.lbSER.TabIndex = 17
        Me.lbSER.Text = "1"
        Me.lbSER.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbModel
        '
        Me.lbModel.BackColor = System.Drawing.Color.Blue
        Me.lbModel.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbModel.ForeColor = System.Drawing.Color.White
        Me.lbModel.Location = New System.Drawing.Point(6, 264)
        Me.lbModel.Margin = New System.Windows.Forms.Padding(0)
        Me.lbModel.Name = "lbModel"
        Me.lbModel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lbModel.Size = New System.Drawing.Size(285, 27)
        Me.lbModel.TabIndex = 18
        Me.lbModel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btSEL
        '
        Me.btSEL.BackColor = System.Drawing.SystemColors.Control
        Me.btSEL.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btSEL.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btSEL.Location = New System.Drawing.Point(4, 40)
        Me.btSEL.Name = "btSEL"
        Me.btSEL.Size = New System.Drawing.Size(47, 33)
        Me.btSEL.TabIndex = 19
        Me.btSEL.Text = "SEL"
        Me.btSEL.UseVisualStyleBackColor = False
        '
        'ToolTipTile
        '
        Me.ToolTipTile.IsBalloon = True
        '
        'btPRG
        '
        Me.btPRG.BackColor = System.Drawing.SystemColors.Control
        Me.btPRG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btPRG.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btPRG.Location = New System.Drawing.Point(6, 179)
        Me.btPRG.Name = "btPRG"
        Me.btPRG.Size = New System.Drawing.Size(60, 43)
        Me.btPRG.TabIndex = 20
        Me.btPRG.Text = "PGM"
        Me.btPRG.UseVisualStyleBackColor = False
        '
        'btON
        '
        Me.btON.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btON.BackColor = System.Drawing.Color.DimGray
        Me.btON.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btON.ForeColor = System.Drawing.Color.Red
        Me.btON.Location = New System.Drawing.Point(207, 22)
        Me.btON.Name = "btON"
        Me.btON.Size = New System.Drawing.Size(67, 49)
        Me.btON.TabIndex = 9
        Me.btON.Text = "ON"
        Me.btON.UseVisualStyleBackColor = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.DarkSlateGray
        Me.Panel1.Controls.Add(Me.lbONOFF)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.btOFF)
        Me.Panel1.Controls.Add(Me.btON)
        Me.Panel1.Location = New System.Drawing.Point(6, 89)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(285, 81)
        Me.Panel1.TabIndex = 23
        '
        'lbONOFF
        '
        Me.lbONOFF.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbONOFF.ForeColor = System.Drawing.Color.White
        Me.lbONOFF.Location = New System.Drawing.Point(83, 25)
        Me.lbONOFF.Name = "lbONOFF"
        Me.lbONOFF.Size = New System.Drawing.Size(118, 43)
        Me.lbONOFF.TabIndex = 25
        Me.lbONOFF.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Yellow
        Me.Label1.Location = New System.Drawing.Point(58, 2)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(167, 15)
        Me.Label1.TabIndex = 24
        Me.Label1.Text = "MAIN CIRCUIT BREAKER"
        '
        'TileControl_HPW
        '
        Me.AllowDrop = True
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.LightBlue
        Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.btPRG)
        Me.Controls.Add(Me.btSEL)
        Me.Controls.Add(Me.lbModel)
        Me.Controls.Add(Me.lbSER)
        Me.Controls.Add(Me.lbCLIP)
        Me.Controls.Add(Me.lbOVP)
        Me.Controls.Add(Me.lbFLT)
        Me.Controls.Add(Me.lbOTEMP)
        Me.Controls.Add(Me.lbPRF)
        Me.Controls.Add(Me.lbCRV)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.lbWatts)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lbAmps)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lbVolts)
        Me.Controls.Add(Me.lbCH)
        Me.Name = "TileControl_HPW"
        Me.Padding = New System.Windows.Forms.Padding(3)
        Me.Size = New System.Drawing.Size(302, 302)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Label5 As Label
    Public WithEvents btSEL As Button
    Friend WithEvents ToolTipTile As ToolTip
    Public WithEvents lbFLT As Label
    Public WithEvents lbCH As System.Windows.Forms.Label
    Public WithEvents lbVolts As Label
    Public WithEvents lbAmps As Label
    Public WithEvents lbWatts As Label
    Public WithEvents btOFF As Button
    Public WithEvents lbCRV As Label
    Public WithEvents lbPRF As Label
    Public WithEvents lbOTEMP As Label
    Public WithEvents lbOVP As Label
    Public WithEvents lbCLIP As Label
    Public WithEvents lbSER As Label
    Public WithEvents lbModel As Label
    Public WithEvents btPRG As Button
    Public WithEvents btON As Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lbONOFF As Label
End Class
