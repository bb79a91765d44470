<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormScope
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
        Me.zdGraph = New ZedGraph.ZedGraphControl()
        Me.lbHor = New System.Windows.Forms.ListBox()
        Me.SuspendLayout()
        '
        'zdGraph
        '
        Me.zdGraph.Dock = System.Windows.Forms.DockStyle.Fill
        Me.zdGraph.IsShowContextMenu = False
        Me.zdGraph.Location = New System.Drawing.Point(0, 0)
        Me.zdGraph.Name = "zdGraph"
        Me.zdGraph.ScrollGrace = 0R
        Me.zdGraph.ScrollMaxX = 0R
        Me.zdGraph.ScrollMaxY = 0R
        Me.zdGraph.ScrollMaxY2 = 0R
        Me.zdGraph.ScrollMinX = 0R
        Me.zdGraph.ScrollMinY = 0R
        Me.zdGraph.ScrollMinY2 = 0R
        Me.zdGraph.Size = New System.Drawing.Size(624, 401)
        Me.zdGraph.TabIndex = 0
        '
        'lbHor
        '
        Me.lbHor.Dock = System.Windows.Forms.DockStyle.Right
        Me.lbHor.FormattingEnabled = True
        Me.lbHor.Items.AddRange(New Object() {"x1", "x2", "x3", "x4", "x5", "x6", "x7", "x8", "x9", "x10", "x11", "x12", "x13", "x14", "x15"})
        Me.lbHor.Location = New System.Drawing.Point(624, 0)
        Me.lbHor.Name = "lbHor"
        Me.lbHor.Size = New System.Drawing.Size(60, 401)
        Me.lbHor.TabIndex = 1
        '
        'FormScope
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(684, 401)
        Me.Controls.Add(Me.zdGraph)
        Me.Controls.Add(Me.lbHor)
        Me.MinimizeBox = False
        Me.Name = "FormScope"
        Me.ShowInTaskbar = False
        Me.Text = "Oscilloscope"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents zdGraph As ZedGraph.ZedGraphControl
    Friend WithEvents lbHor As System.Windows.Forms.ListBox
End Class
