<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class ChartResult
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
        Me.zdGraph = New ZedGraph.ZedGraphControl()
        Me.lbParms0 = New System.Windows.Forms.Label()
        Me.lbParms1 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'zdGraph
        '
        Me.zdGraph.Location = New System.Drawing.Point(0, 44)
        Me.zdGraph.Name = "zdGraph"
        Me.zdGraph.ScrollGrace = 0R
        Me.zdGraph.ScrollMaxX = 0R
        Me.zdGraph.ScrollMaxY = 0R
        Me.zdGraph.ScrollMaxY2 = 0R
        Me.zdGraph.ScrollMinX = 0R
        Me.zdGraph.ScrollMinY = 0R
        Me.zdGraph.ScrollMinY2 = 0R
        Me.zdGraph.Size = New System.Drawing.Size(320, 320)
        Me.zdGraph.TabIndex = 0
        '
        'lbParms0
        '
        Me.lbParms0.BackColor = System.Drawing.SystemColors.Info
        Me.lbParms0.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbParms0.Location = New System.Drawing.Point(0, 0)
        Me.lbParms0.Name = "lbParms0"
        Me.lbParms0.Size = New System.Drawing.Size(320, 21)
        Me.lbParms0.TabIndex = 1
        Me.lbParms0.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbParms1
        '
        Me.lbParms1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbParms1.Font = New System.Drawing.Font("Arial Narrow", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbParms1.Location = New System.Drawing.Point(0, 22)
        Me.lbParms1.Name = "lbParms1"
        Me.lbParms1.Size = New System.Drawing.Size(320, 21)
        Me.lbParms1.TabIndex = 2
        Me.lbParms1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ChartResult
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.lbParms0)
        Me.Controls.Add(Me.lbParms1)
        Me.Controls.Add(Me.zdGraph)
        Me.Margin = New System.Windows.Forms.Padding(0)
        Me.Name = "ChartResult"
        Me.Size = New System.Drawing.Size(320, 365)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents zdGraph As ZedGraph.ZedGraphControl
    Friend WithEvents lbParms0 As Label
    Friend WithEvents lbParms1 As Label
End Class
