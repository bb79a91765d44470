<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FormSetIrrTemp
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormSetIrrTemp))
        Me.tbarE = New System.Windows.Forms.TrackBar()
        Me.tbarT = New System.Windows.Forms.TrackBar()
        Me.btSET = New System.Windows.Forms.Button()
        Me.tbE = New System.Windows.Forms.TextBox()
        Me.tbT = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btDEF = New System.Windows.Forms.Button()
        Me.cbExternal = New System.Windows.Forms.CheckBox()
        CType(Me.tbarE, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbarT, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tbarE
        '
        Me.tbarE.LargeChange = 10
        Me.tbarE.Location = New System.Drawing.Point(2, 2)
        Me.tbarE.Maximum = 1999
        Me.tbarE.Name = "tbarE"
        Me.tbarE.Size = New System.Drawing.Size(183, 45)
        Me.tbarE.TabIndex = 0
        Me.tbarE.TickFrequency = 100
        Me.tbarE.Value = 1000
        '
        'tbarT
        '
        Me.tbarT.LargeChange = 10
        Me.tbarT.Location = New System.Drawing.Point(2, 45)
        Me.tbarT.Maximum = 100
        Me.tbarT.Minimum = -100
        Me.tbarT.Name = "tbarT"
        Me.tbarT.Size = New System.Drawing.Size(183, 45)
        Me.tbarT.TabIndex = 1
        Me.tbarT.TickFrequency = 25
        Me.tbarT.Value = 25
        '
        'btSET
        '
        Me.btSET.Location = New System.Drawing.Point(191, 28)
        Me.btSET.Name = "btSET"
        Me.btSET.Size = New System.Drawing.Size(46, 23)
        Me.btSET.TabIndex = 2
        Me.btSET.Text = "SET"
        Me.btSET.UseVisualStyleBackColor = True
        '
        'tbE
        '
        Me.tbE.Location = New System.Drawing.Point(191, 4)
        Me.tbE.Name = "tbE"
        Me.tbE.Size = New System.Drawing.Size(46, 20)
        Me.tbE.TabIndex = 3
        Me.tbE.Text = "1000"
        Me.tbE.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'tbT
        '
        Me.tbT.AcceptsReturn = True
        Me.tbT.Location = New System.Drawing.Point(191, 55)
        Me.tbT.Name = "tbT"
        Me.tbT.Size = New System.Drawing.Size(46, 20)
        Me.tbT.TabIndex = 4
        Me.tbT.Text = "25.0"
        Me.tbT.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(239, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(34, 13)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "W/m²"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(239, 59)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(18, 13)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "°C"
        '
        'btDEF
        '
        Me.btDEF.Location = New System.Drawing.Point(240, 28)
        Me.btDEF.Name = "btDEF"
        Me.btDEF.Size = New System.Drawing.Size(46, 23)
        Me.btDEF.TabIndex = 7
        Me.btDEF.Text = "DEF"
        Me.btDEF.UseVisualStyleBackColor = True
        '
        'cbExternal
        '
        Me.cbExternal.AutoSize = True
        Me.cbExternal.Location = New System.Drawing.Point(9, 82)
        Me.cbExternal.Name = "cbExternal"
        Me.cbExternal.Size = New System.Drawing.Size(249, 17)
        Me.cbExternal.TabIndex = 8
        Me.cbExternal.Text = "Acquire external irradiance / temperature inputs"
        Me.cbExternal.UseVisualStyleBackColor = True
        '
        'FormSetIrrTemp
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(294, 104)
        Me.Controls.Add(Me.cbExternal)
        Me.Controls.Add(Me.btDEF)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.tbT)
        Me.Controls.Add(Me.tbE)
        Me.Controls.Add(Me.btSET)
        Me.Controls.Add(Me.tbarT)
        Me.Controls.Add(Me.tbarE)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FormSetIrrTemp"
        Me.ShowInTaskbar = False
        Me.Text = " Set Irradiance & Temperature"
        CType(Me.tbarE, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbarT, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tbarE As TrackBar
    Friend WithEvents tbarT As TrackBar
    Friend WithEvents btSET As Button
    Friend WithEvents tbE As TextBox
    Friend WithEvents tbT As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents btDEF As Button
    Friend WithEvents cbExternal As CheckBox
End Class
