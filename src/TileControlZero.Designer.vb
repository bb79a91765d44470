<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TileControlZero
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
        Me.lbALL = New System.Windows.Forms.Label()
        Me.lbScope = New System.Windows.Forms.Label()
        Me.lbEMG = New System.Windows.Forms.Label()
        Me.lbFLT = New System.Windows.Forms.Label()
        Me.lbOVP = New System.Windows.Forms.Label()
        Me.btClrCurves = New System.Windows.Forms.Button()
        Me.btClrProfiles = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lbALL
        '
        Me.lbALL.BackColor = System.Drawing.Color.Transparent
        Me.lbALL.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbALL.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbALL.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbALL.Location = New System.Drawing.Point(6, 6)
        Me.lbALL.Margin = New System.Windows.Forms.Padding(3)
        Me.lbALL.Name = "lbALL"
        Me.lbALL.Size = New System.Drawing.Size(43, 22)
        Me.lbALL.TabIndex = 0
        Me.lbALL.Text = "ALL"
        Me.lbALL.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbScope
        '
        Me.lbScope.BackColor = System.Drawing.Color.Transparent
        Me.lbScope.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbScope.ForeColor = System.Drawing.Color.MediumBlue
        Me.lbScope.Location = New System.Drawing.Point(53, 6)
        Me.lbScope.Margin = New System.Windows.Forms.Padding(3)
        Me.lbScope.Name = "lbScope"
        Me.lbScope.Size = New System.Drawing.Size(90, 59)
        Me.lbScope.TabIndex = 1
        Me.lbScope.Text = "SCOPE"
        Me.lbScope.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbEMG
        '
        Me.lbEMG.BackColor = System.Drawing.Color.Transparent
        Me.lbEMG.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbEMG.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbEMG.Location = New System.Drawing.Point(6, 71)
        Me.lbEMG.Name = "lbEMG"
        Me.lbEMG.Size = New System.Drawing.Size(43, 17)
        Me.lbEMG.TabIndex = 2
        Me.lbEMG.Text = "EMG"
        Me.lbEMG.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbFLT
        '
        Me.lbFLT.BackColor = System.Drawing.Color.Transparent
        Me.lbFLT.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbFLT.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbFLT.Location = New System.Drawing.Point(53, 71)
        Me.lbFLT.Name = "lbFLT"
        Me.lbFLT.Size = New System.Drawing.Size(43, 17)
        Me.lbFLT.TabIndex = 3
        Me.lbFLT.Text = "FLT"
        Me.lbFLT.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbOVP
        '
        Me.lbOVP.BackColor = System.Drawing.Color.Transparent
        Me.lbOVP.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbOVP.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbOVP.Location = New System.Drawing.Point(100, 71)
        Me.lbOVP.Name = "lbOVP"
        Me.lbOVP.Size = New System.Drawing.Size(43, 17)
        Me.lbOVP.TabIndex = 4
        Me.lbOVP.Text = "OVP"
        Me.lbOVP.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btClrCurves
        '
        Me.btClrCurves.BackColor = System.Drawing.SystemColors.Control
        Me.btClrCurves.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btClrCurves.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btClrCurves.Location = New System.Drawing.Point(4, 96)
        Me.btClrCurves.Name = "btClrCurves"
        Me.btClrCurves.Size = New System.Drawing.Size(139, 22)
        Me.btClrCurves.TabIndex = 5
        Me.btClrCurves.Text = "CLEAR CURVES"
        Me.btClrCurves.UseVisualStyleBackColor = False
        '
        'btClrProfiles
        '
        Me.btClrProfiles.BackColor = System.Drawing.SystemColors.Control
        Me.btClrProfiles.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btClrProfiles.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btClrProfiles.Location = New System.Drawing.Point(4, 120)
        Me.btClrProfiles.Name = "btClrProfiles"
        Me.btClrProfiles.Size = New System.Drawing.Size(139, 22)
        Me.btClrProfiles.TabIndex = 6
        Me.btClrProfiles.Text = "CLEAR PROFILES"
        Me.btClrProfiles.UseVisualStyleBackColor = False
        '
        'TileControlZero
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.LightBlue
        Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Controls.Add(Me.btClrProfiles)
        Me.Controls.Add(Me.btClrCurves)
        Me.Controls.Add(Me.lbOVP)
        Me.Controls.Add(Me.lbFLT)
        Me.Controls.Add(Me.lbEMG)
        Me.Controls.Add(Me.lbScope)
        Me.Controls.Add(Me.lbALL)
        Me.Name = "TileControlZero"
        Me.Padding = New System.Windows.Forms.Padding(3)
        Me.Size = New System.Drawing.Size(148, 148)
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents lbALL As Label
    Public WithEvents lbScope As Label
    Public WithEvents lbEMG As Label
    Public WithEvents lbFLT As Label
    Public WithEvents lbOVP As Label
    Public WithEvents btClrCurves As Button
    Public WithEvents btClrProfiles As Button
End Class
