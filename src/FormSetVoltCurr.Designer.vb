<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormSetVoltCurr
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormSetVoltCurr))
        Me.tbarVolts = New System.Windows.Forms.TrackBar()
        Me.tbarAmps = New System.Windows.Forms.TrackBar()
        Me.btSET = New System.Windows.Forms.Button()
        Me.tbVolts = New System.Windows.Forms.TextBox()
        Me.tbAmps = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btRST = New System.Windows.Forms.Button()
        CType(Me.tbarVolts, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbarAmps, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tbarVolts
        '
        Me.tbarVolts.LargeChange = 10
        Me.tbarVolts.Location = New System.Drawing.Point(2, 2)
        Me.tbarVolts.Maximum = 1000
        Me.tbarVolts.Name = "tbarVolts"
        Me.tbarVolts.Size = New System.Drawing.Size(182, 45)
        Me.tbarVolts.TabIndex = 0
        Me.tbarVolts.TickFrequency = 100
        '
        'tbarAmps
        '
        Me.tbarAmps.LargeChange = 10
        Me.tbarAmps.Location = New System.Drawing.Point(2, 45)
        Me.tbarAmps.Maximum = 1000
        Me.tbarAmps.Name = "tbarAmps"
        Me.tbarAmps.Size = New System.Drawing.Size(182, 45)
        Me.tbarAmps.TabIndex = 1
        Me.tbarAmps.TickFrequency = 100
        '
        'btSET
        '
        Me.btSET.Location = New System.Drawing.Point(190, 28)
        Me.btSET.Name = "btSET"
        Me.btSET.Size = New System.Drawing.Size(46, 23)
        Me.btSET.TabIndex = 2
        Me.btSET.Text = "SET"
        Me.btSET.UseVisualStyleBackColor = True
        '
        'tbVolts
        '
        Me.tbVolts.Location = New System.Drawing.Point(190, 4)
        Me.tbVolts.Name = "tbVolts"
        Me.tbVolts.Size = New System.Drawing.Size(62, 20)
        Me.tbVolts.TabIndex = 3
        Me.tbVolts.Text = "0.0"
        Me.tbVolts.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'tbAmps
        '
        Me.tbAmps.AcceptsReturn = True
        Me.tbAmps.Location = New System.Drawing.Point(190, 55)
        Me.tbAmps.Name = "tbAmps"
        Me.tbAmps.Size = New System.Drawing.Size(62, 20)
        Me.tbAmps.TabIndex = 4
        Me.tbAmps.Text = "0.00"
        Me.tbAmps.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(258, 7)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(14, 13)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "V"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(258, 58)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(14, 13)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "A"
        '
        'btRST
        '
        Me.btRST.Location = New System.Drawing.Point(239, 28)
        Me.btRST.Name = "btRST"
        Me.btRST.Size = New System.Drawing.Size(46, 23)
        Me.btRST.TabIndex = 7
        Me.btRST.Text = "RST"
        Me.btRST.UseVisualStyleBackColor = True
        '
        'FormSetVoltCurr
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(294, 104)
        Me.Controls.Add(Me.btRST)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.tbAmps)
        Me.Controls.Add(Me.tbVolts)
        Me.Controls.Add(Me.btSET)
        Me.Controls.Add(Me.tbarAmps)
        Me.Controls.Add(Me.tbarVolts)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.HelpButton = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormSetVoltCurr"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Text = " Set Voltage & Current"
        CType(Me.tbarVolts, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbarAmps, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents tbarVolts As System.Windows.Forms.TrackBar
    Friend WithEvents tbarAmps As System.Windows.Forms.TrackBar
    Friend WithEvents btSET As System.Windows.Forms.Button
    Friend WithEvents tbVolts As System.Windows.Forms.TextBox
    Friend WithEvents tbAmps As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btRST As System.Windows.Forms.Button
End Class
