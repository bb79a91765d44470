<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormDatalogging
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormDatalogging))
        Me.btMeasNone = New System.Windows.Forms.Button()
        Me.btMeasAll = New System.Windows.Forms.Button()
        Me.fpLogChannels = New System.Windows.Forms.FlowLayoutPanel()
        Me.btChanNone = New System.Windows.Forms.Button()
        Me.btChanAll = New System.Windows.Forms.Button()
        Me.fpParms = New System.Windows.Forms.FlowLayoutPanel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.udRate = New System.Windows.Forms.NumericUpDown()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.tbFileName = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.btSTART = New System.Windows.Forms.Button()
        Me.btSTOP = New System.Windows.Forms.Button()
        CType(Me.udRate, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btMeasNone
        '
        Me.btMeasNone.AutoSize = True
        Me.btMeasNone.Location = New System.Drawing.Point(94, 12)
        Me.btMeasNone.Name = "btMeasNone"
        Me.btMeasNone.Size = New System.Drawing.Size(89, 26)
        Me.btMeasNone.TabIndex = 1
        Me.btMeasNone.Text = "Check none"
        Me.btMeasNone.UseVisualStyleBackColor = True
        '
        'btMeasAll
        '
        Me.btMeasAll.AutoSize = True
        Me.btMeasAll.Location = New System.Drawing.Point(12, 12)
        Me.btMeasAll.Name = "btMeasAll"
        Me.btMeasAll.Size = New System.Drawing.Size(73, 26)
        Me.btMeasAll.TabIndex = 1
        Me.btMeasAll.Text = "Check all"
        Me.btMeasAll.UseVisualStyleBackColor = True
        '
        'fpLogChannels
        '
        Me.fpLogChannels.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fpLogChannels.AutoScroll = True
        Me.fpLogChannels.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.fpLogChannels.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.fpLogChannels.Location = New System.Drawing.Point(12, 182)
        Me.fpLogChannels.Name = "fpLogChannels"
        Me.fpLogChannels.Size = New System.Drawing.Size(566, 117)
        Me.fpLogChannels.TabIndex = 2
        '
        'btChanNone
        '
        Me.btChanNone.AutoSize = True
        Me.btChanNone.Location = New System.Drawing.Point(94, 150)
        Me.btChanNone.Name = "btChanNone"
        Me.btChanNone.Size = New System.Drawing.Size(89, 26)
        Me.btChanNone.TabIndex = 1
        Me.btChanNone.Text = "Check none"
        Me.btChanNone.UseVisualStyleBackColor = True
        '
        'btChanAll
        '
        Me.btChanAll.AutoSize = True
        Me.btChanAll.Location = New System.Drawing.Point(12, 150)
        Me.btChanAll.Name = "btChanAll"
        Me.btChanAll.Size = New System.Drawing.Size(73, 26)
        Me.btChanAll.TabIndex = 1
        Me.btChanAll.Text = "Check all"
        Me.btChanAll.UseVisualStyleBackColor = True
        '
        'fpParms
        '
        Me.fpParms.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fpParms.AutoScroll = True
        Me.fpParms.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.fpParms.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.fpParms.Location = New System.Drawing.Point(12, 44)
        Me.fpParms.Name = "fpParms"
        Me.fpParms.Size = New System.Drawing.Size(566, 100)
        Me.fpParms.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(204, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(250, 13)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Select which measurements to include in the log file"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(204, 157)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(225, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Select which channels to include in the log file"
        '
        'udRate
        '
        Me.udRate.DecimalPlaces = 2
        Me.udRate.Increment = New Decimal(New Integer() {5, 0, 0, 131072})
        Me.udRate.Location = New System.Drawing.Point(106, 305)
        Me.udRate.Name = "udRate"
        Me.udRate.Size = New System.Drawing.Size(85, 20)
        Me.udRate.TabIndex = 4
        Me.udRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(197, 307)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(47, 13)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "seconds"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 307)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(88, 13)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "Data logging rate"
        '
        'tbFileName
        '
        Me.tbFileName.Location = New System.Drawing.Point(106, 331)
        Me.tbFileName.Name = "tbFileName"
        Me.tbFileName.Size = New System.Drawing.Size(348, 20)
        Me.tbFileName.TabIndex = 5
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(12, 334)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(52, 13)
        Me.Label5.TabIndex = 3
        Me.Label5.Text = "File name"
        '
        'btSTART
        '
        Me.btSTART.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btSTART.ForeColor = System.Drawing.Color.Green
        Me.btSTART.Location = New System.Drawing.Point(497, 305)
        Me.btSTART.Name = "btSTART"
        Me.btSTART.Size = New System.Drawing.Size(75, 23)
        Me.btSTART.TabIndex = 6
        Me.btSTART.Text = "START"
        Me.btSTART.UseVisualStyleBackColor = True
        '
        'btSTOP
        '
        Me.btSTOP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btSTOP.ForeColor = System.Drawing.Color.Red
        Me.btSTOP.Location = New System.Drawing.Point(497, 331)
        Me.btSTOP.Name = "btSTOP"
        Me.btSTOP.Size = New System.Drawing.Size(75, 23)
        Me.btSTOP.TabIndex = 6
        Me.btSTOP.Text = "STOP"
        Me.btSTOP.UseVisualStyleBackColor = True
        '
        'FormDatalogging
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(590, 364)
        Me.Controls.Add(Me.btSTOP)
        Me.Controls.Add(Me.btSTART)
        Me.Controls.Add(Me.tbFileName)
        Me.Controls.Add(Me.udRate)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btMeasNone)
        Me.Controls.Add(Me.btChanNone)
        Me.Controls.Add(Me.btMeasAll)
        Me.Controls.Add(Me.fpParms)
        Me.Controls.Add(Me.fpLogChannels)
        Me.Controls.Add(Me.btChanAll)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(600, 400)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(600, 400)
        Me.Name = "FormDatalogging"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Text = "Data Logging Setup"
        CType(Me.udRate, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents fpLogChannels As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents btMeasNone As System.Windows.Forms.Button
    Friend WithEvents btMeasAll As System.Windows.Forms.Button
    Friend WithEvents btChanNone As System.Windows.Forms.Button
    Friend WithEvents btChanAll As System.Windows.Forms.Button
    Friend WithEvents fpParms As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents udRate As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents tbFileName As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents btSTART As System.Windows.Forms.Button
    Friend WithEvents btSTOP As System.Windows.Forms.Button

End Class
