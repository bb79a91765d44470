<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormShowTiming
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormShowTiming))
        Me.tbINTERP = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.tbCYC = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.tbCOMM = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.tbMAXCYC = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.tbMAXCOMM = New System.Windows.Forms.TextBox()
        Me.btRESET = New System.Windows.Forms.Button()
        Me.udCh = New System.Windows.Forms.NumericUpDown()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        CType(Me.udCh, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'tbINTERP
        '
        Me.tbINTERP.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbINTERP.Location = New System.Drawing.Point(107, 60)
        Me.tbINTERP.Name = "tbINTERP"
        Me.tbINTERP.ReadOnly = True
        Me.tbINTERP.Size = New System.Drawing.Size(61, 22)
        Me.tbINTERP.TabIndex = 0
        Me.tbINTERP.TabStop = False
        Me.tbINTERP.Text = "0"
        Me.tbINTERP.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.tbINTERP.WordWrap = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(15, 65)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(62, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Tag = ""
        Me.Label1.Text = "Timer value"
        '
        'tbCYC
        '
        Me.tbCYC.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbCYC.Location = New System.Drawing.Point(107, 25)
        Me.tbCYC.Name = "tbCYC"
        Me.tbCYC.ReadOnly = True
        Me.tbCYC.Size = New System.Drawing.Size(61, 22)
        Me.tbCYC.TabIndex = 0
        Me.tbCYC.TabStop = False
        Me.tbCYC.Text = "0"
        Me.tbCYC.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.tbCYC.WordWrap = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(15, 30)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(55, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Cycle time"
        '
        'tbCOMM
        '
        Me.tbCOMM.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbCOMM.Location = New System.Drawing.Point(107, 81)
        Me.tbCOMM.Name = "tbCOMM"
        Me.tbCOMM.ReadOnly = True
        Me.tbCOMM.Size = New System.Drawing.Size(61, 22)
        Me.tbCOMM.TabIndex = 0
        Me.tbCOMM.TabStop = False
        Me.tbCOMM.Text = "0"
        Me.tbCOMM.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.tbCOMM.WordWrap = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(15, 86)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(58, 13)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "Comm time"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(174, 65)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(20, 13)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "ms"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(174, 30)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(20, 13)
        Me.Label5.TabIndex = 1
        Me.Label5.Text = "ms"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(174, 86)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(20, 13)
        Me.Label6.TabIndex = 1
        Me.Label6.Text = "ms"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(15, 58)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(82, 13)
        Me.Label7.TabIndex = 3
        Me.Label7.Text = "Max Cycle Time"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(174, 58)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(20, 13)
        Me.Label8.TabIndex = 4
        Me.Label8.Text = "ms"
        '
        'tbMAXCYC
        '
        Me.tbMAXCYC.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbMAXCYC.Location = New System.Drawing.Point(107, 53)
        Me.tbMAXCYC.Name = "tbMAXCYC"
        Me.tbMAXCYC.ReadOnly = True
        Me.tbMAXCYC.Size = New System.Drawing.Size(61, 22)
        Me.tbMAXCYC.TabIndex = 2
        Me.tbMAXCYC.TabStop = False
        Me.tbMAXCYC.Text = "0"
        Me.tbMAXCYC.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.tbMAXCYC.WordWrap = False
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(15, 114)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(85, 13)
        Me.Label9.TabIndex = 6
        Me.Label9.Text = "Max Comm Time"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(174, 114)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(20, 13)
        Me.Label10.TabIndex = 7
        Me.Label10.Text = "ms"
        '
        'tbMAXCOMM
        '
        Me.tbMAXCOMM.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbMAXCOMM.Location = New System.Drawing.Point(107, 109)
        Me.tbMAXCOMM.Name = "tbMAXCOMM"
        Me.tbMAXCOMM.ReadOnly = True
        Me.tbMAXCOMM.Size = New System.Drawing.Size(61, 22)
        Me.tbMAXCOMM.TabIndex = 5
        Me.tbMAXCOMM.TabStop = False
        Me.tbMAXCOMM.Text = "0"
        Me.tbMAXCOMM.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.tbMAXCOMM.WordWrap = False
        '
        'btRESET
        '
        Me.btRESET.Location = New System.Drawing.Point(18, 150)
        Me.btRESET.Name = "btRESET"
        Me.btRESET.Size = New System.Drawing.Size(93, 29)
        Me.btRESET.TabIndex = 8
        Me.btRESET.Text = "RESET MAX"
        Me.btRESET.UseVisualStyleBackColor = True
        '
        'udCh
        '
        Me.udCh.Location = New System.Drawing.Point(107, 34)
        Me.udCh.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.udCh.Name = "udCh"
        Me.udCh.Size = New System.Drawing.Size(61, 20)
        Me.udCh.TabIndex = 9
        Me.udCh.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.udCh.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(15, 36)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(46, 13)
        Me.Label11.TabIndex = 10
        Me.Label11.Text = "Channel"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.tbCOMM)
        Me.GroupBox1.Controls.Add(Me.tbCYC)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.btRESET)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.tbMAXCOMM)
        Me.GroupBox1.Controls.Add(Me.tbMAXCYC)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(214, 191)
        Me.GroupBox1.TabIndex = 11
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Hardware Communication Thread"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.udCh)
        Me.GroupBox2.Controls.Add(Me.tbINTERP)
        Me.GroupBox2.Controls.Add(Me.Label11)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 226)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(214, 100)
        Me.GroupBox2.TabIndex = 12
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Interpolation timer"
        '
        'FormShowTiming
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(237, 337)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormShowTiming"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Text = "Show Timing"
        Me.TopMost = True
        CType(Me.udCh, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tbINTERP As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents tbCYC As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents tbCOMM As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents tbMAXCYC As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents tbMAXCOMM As System.Windows.Forms.TextBox
    Friend WithEvents btRESET As System.Windows.Forms.Button
    Friend WithEvents udCh As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
End Class
