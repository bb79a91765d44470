<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class ChartControl
    Inherits System.Windows.Forms.UserControl

    'UserControl переопределяет метод Dispose для очистки списка компонентов.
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

    'Является обязательной для конструктора форм Windows Forms
    Private components As System.ComponentModel.IContainer

    'Примечание: следующая процедура является обязательной для конструктора форм Windows Forms
    'Для ее изменения используйте конструктор форм Windows Form.  
    'Не изменяйте ее в редакторе исходного кода.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.zdGraph = New ZedGraph.ZedGraphControl()
        Me.lbNumber = New System.Windows.Forms.Label()
        Me.cbSelect = New System.Windows.Forms.CheckBox()
        Me.lbParms0 = New System.Windows.Forms.Label()
        Me.lbParms1 = New System.Windows.Forms.Label()
        Me.lbParms2 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'zdGraph
        '
        Me.zdGraph.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.zdGraph.IsEnableWheelZoom = False
        Me.zdGraph.Location = New System.Drawing.Point(0, 66)
        Me.zdGraph.Name = "zdGraph"
        Me.zdGraph.ScrollGrace = 0R
        Me.zdGraph.ScrollMaxX = 0R
        Me.zdGraph.ScrollMaxY = 0R
        Me.zdGraph.ScrollMaxY2 = 0R
        Me.zdGraph.ScrollMinX = 0R
        Me.zdGraph.ScrollMinY = 0R
        Me.zdGraph.ScrollMinY2 = 0R
        Me.zdGraph.Size = New System.Drawing.Size(330, 330)
        Me.zdGraph.TabIndex = 0
        '
        'lbNumber
        '
        Me.lbNumber.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbNumber.BackColor = System.Drawing.SystemColors.Control
        Me.lbNumber.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbNumber.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lbNumber.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbNumber.ForeColor = System.Drawing.Color.Blue
        Me.lbNumber.Location = New System.Drawing.Point(294, 0)
        Me.lbNumber.Name = "lbNumber"
        Me.lbNumber.Size = New System.Drawing.Size(36, 21)
        Me.lbNumber.TabIndex = 1
        Me.lbNumber.Text = "123"
        Me.lbNumber.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cbSelect
        '
        Me.cbSelect.Appearance = System.Windows.Forms.Appearance.Button
        Me.cbSelect.BackColor = System.Drawing.SystemColors.Control
        Me.cbSelect.FlatAppearance.BorderColor = System.Drawing.SystemColors.ControlText
        Me.cbSelect.FlatAppearance.CheckedBackColor = System.Drawing.Color.Red
        Me.cbSelect.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cbSelect.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbSelect.ForeColor = System.Drawing.Color.Blue
        Me.cbSelect.Location = New System.Drawing.Point(0, 0)
        Me.cbSelect.Name = "cbSelect"
        Me.cbSelect.Size = New System.Drawing.Size(37, 21)
        Me.cbSelect.TabIndex = 2
        Me.cbSelect.Text = "SEL"
        Me.cbSelect.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cbSelect.UseVisualStyleBackColor = False
        '
        'lbParms0
        '
        Me.lbParms0.BackColor = System.Drawing.SystemColors.Info
        Me.lbParms0.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbParms0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbParms0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbParms0.Location = New System.Drawing.Point(43, 0)
        Me.lbParms0.Name = "lbParms0"
        Me.lbParms0.Size = New System.Drawing.Size(245, 21)
        Me.lbParms0.TabIndex = 3
        Me.lbParms0.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbParms1
        '
        Me.lbParms1.BackColor = System.Drawing.SystemColors.Control
        Me.lbParms1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbParms1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbParms1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbParms1.Location = New System.Drawing.Point(0, 22)
        Me.lbParms1.Name = "lbParms1"
        Me.lbParms1.Size = New System.Drawing.Size(330, 21)
        Me.lbParms1.TabIndex = 4
        Me.lbParms1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbParms2
        '
        Me.lbParms2.BackColor = System.Drawing.SystemColors.Control
        Me.lbParms2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbParms2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbParms2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbParms2.Location = New System.Drawing.Point(0, 44)
        Me.lbParms2.Name = "lbParms2"
        Me.lbParms2.Size = New System.Drawing.Size(330, 21)
        Me.lbParms2.TabIndex = 5
        Me.lbParms2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ChartControl
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.lbParms2)
        Me.Controls.Add(Me.lbParms1)
        Me.Controls.Add(Me.lbParms0)
        Me.Controls.Add(Me.cbSelect)
        Me.Controls.Add(Me.lbNumber)
        Me.Controls.Add(Me.zdGraph)
        Me.Margin = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.Name = "ChartControl"
        Me.Size = New System.Drawing.Size(330, 396)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents zdGraph As ZedGraph.ZedGraphControl
    Friend WithEvents lbNumber As Label
    Friend WithEvents cbSelect As CheckBox
    Friend WithEvents lbParms0 As Label
    Friend WithEvents lbParms1 As Label
    Friend WithEvents lbParms2 As Label
End Class
