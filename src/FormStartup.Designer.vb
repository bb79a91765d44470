<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormStartup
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormStartup))
        Me.lbStartup = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lbStartup
        '
        Me.lbStartup.BackColor = System.Drawing.SystemColors.Info
        Me.lbStartup.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbStartup.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbStartup.Location = New System.Drawing.Point(0, 0)
        Me.lbStartup.Name = "lbStartup"
        Me.lbStartup.Padding = New System.Windows.Forms.Padding(3)
        Me.lbStartup.Size = New System.Drawing.Size(230, 39)
        Me.lbStartup.TabIndex = 0
        Me.lbStartup.Text = "BelmeRix is connecting to the system rack." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Please wait..."
        '
        'FormStartup
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(230, 39)
        Me.ControlBox = False
        Me.Controls.Add(Me.lbStartup)
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "FormStartup"
        Me.ShowInTaskbar = False
        Me.Text = " System startup"
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lbStartup As System.Windows.Forms.Label
End Class
