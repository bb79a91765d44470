<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CellControl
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
        Me.lbC = New System.Windows.Forms.Label()
        Me.lbP = New System.Windows.Forms.Label()
        Me.lbN = New System.Windows.Forms.Label()
        Me.lbS = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lbC
        '
        Me.lbC.BackColor = System.Drawing.Color.Transparent
        Me.lbC.ForeColor = System.Drawing.Color.Red
        Me.lbC.Location = New System.Drawing.Point(0, 29)
        Me.lbC.Margin = New System.Windows.Forms.Padding(0)
        Me.lbC.Name = "lbC"
        Me.lbC.Size = New System.Drawing.Size(32, 14)
        Me.lbC.TabIndex = 0
        Me.lbC.Text = "C123"
        Me.lbC.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbP
        '
        Me.lbP.BackColor = System.Drawing.Color.Transparent
        Me.lbP.ForeColor = System.Drawing.Color.DarkOrange
        Me.lbP.Location = New System.Drawing.Point(0, 42)
        Me.lbP.Margin = New System.Windows.Forms.Padding(0)
        Me.lbP.Name = "lbP"
        Me.lbP.Size = New System.Drawing.Size(32, 14)
        Me.lbP.TabIndex = 0
        Me.lbP.Text = "P123"
        Me.lbP.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbN
        '
        Me.lbN.BackColor = System.Drawing.Color.Transparent
        Me.lbN.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbN.Location = New System.Drawing.Point(0, 3)
        Me.lbN.Margin = New System.Windows.Forms.Padding(0)
        Me.lbN.Name = "lbN"
        Me.lbN.Size = New System.Drawing.Size(25, 14)
        Me.lbN.TabIndex = 0
        Me.lbN.Text = "999"
        Me.lbN.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbS
        '
        Me.lbS.BackColor = System.Drawing.Color.Transparent
        Me.lbS.ForeColor = System.Drawing.Color.RoyalBlue
        Me.lbS.Location = New System.Drawing.Point(0, 16)
        Me.lbS.Margin = New System.Windows.Forms.Padding(0)
        Me.lbS.Name = "lbS"
        Me.lbS.Size = New System.Drawing.Size(29, 14)
        Me.lbS.TabIndex = 0
        Me.lbS.Text = "S99"
        Me.lbS.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CellControl
        '
        Me.AllowDrop = True
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        ' Mono draws no label text taller than its label: the labels hold one 8.25 pt line.
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.Controls.Add(Me.lbS)
        Me.Controls.Add(Me.lbN)
        Me.Controls.Add(Me.lbP)
        Me.Controls.Add(Me.lbC)
        Me.MaximumSize = New System.Drawing.Size(80, 80)
        Me.Name = "CellControl"
        Me.Size = New System.Drawing.Size(39, 60)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lbC As System.Windows.Forms.Label
    Friend WithEvents lbP As System.Windows.Forms.Label
    Friend WithEvents lbN As System.Windows.Forms.Label
    Friend WithEvents lbS As System.Windows.Forms.Label

End Class
