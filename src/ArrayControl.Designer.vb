<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class ArrayControl
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.pnArray = New System.Windows.Forms.Panel()
        Me.lbArrayName = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'pnArray
        '
        Me.pnArray.BackColor = System.Drawing.SystemColors.Control
        Me.pnArray.Location = New System.Drawing.Point(5, 23)
        Me.pnArray.Margin = New System.Windows.Forms.Padding(2)
        Me.pnArray.Name = "pnArray"
        Me.pnArray.Size = New System.Drawing.Size(38, 45)
        Me.pnArray.TabIndex = 0
        '
        'lbArrayName
        '
        Me.lbArrayName.AllowDrop = True
        Me.lbArrayName.AutoEllipsis = True
        Me.lbArrayName.BackColor = System.Drawing.Color.SaddleBrown
        Me.lbArrayName.Dock = System.Windows.Forms.DockStyle.Top
        Me.lbArrayName.ForeColor = System.Drawing.Color.White
        Me.lbArrayName.Location = New System.Drawing.Point(2, 2)
        Me.lbArrayName.Margin = New System.Windows.Forms.Padding(3)
        Me.lbArrayName.Name = "lbArrayName"
        ' Mono draws no label text taller than its label: 17 px holds the inherited 9.75 pt line.
        Me.lbArrayName.Size = New System.Drawing.Size(48, 17)
        Me.lbArrayName.TabIndex = 1
        Me.lbArrayName.Text = "name"
        Me.lbArrayName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ArrayControl
        '
        Me.AllowDrop = True
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.AutoSize = True
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.lbArrayName)
        Me.Controls.Add(Me.pnArray)
        Me.Name = "ArrayControl"
        Me.Padding = New System.Windows.Forms.Padding(2)
        Me.Size = New System.Drawing.Size(52, 87)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents pnArray As Panel
    Friend WithEvents lbArrayName As Label
End Class
