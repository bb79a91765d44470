<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormAddArray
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormAddArray))
        Me.udElements = New System.Windows.Forms.NumericUpDown()
        Me.udStrings = New System.Windows.Forms.NumericUpDown()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.tbName = New System.Windows.Forms.TextBox()
        Me.btAdd = New System.Windows.Forms.Button()
        Me.lbTooManyModules = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.udMulti = New System.Windows.Forms.NumericUpDown()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.gbArrayData = New System.Windows.Forms.GroupBox()
        Me.tbVmp = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.tbPmp = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.tbFF = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.tbImp = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.tbIsc = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.tbVoc = New System.Windows.Forms.TextBox()
        Me.cbCurves = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.gbArrayProg = New System.Windows.Forms.GroupBox()
        CType(Me.udElements, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udStrings, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udMulti, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbArrayData.SuspendLayout
        Me.gbArrayProg.SuspendLayout
        Me.SuspendLayout
        '
        'udElements
        '
        Me.udElements.Location = New System.Drawing.Point(82, 73)
        Me.udElements.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.udElements.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.udElements.Name = "udElements"
        Me.udElements.Size = New System.Drawing.Size(50, 20)
        Me.udElements.TabIndex = 0
        Me.udElements.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.udElements.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'udStrings
        '
        Me.udStrings.Location = New System.Drawing.Point(82, 107)
        Me.udStrings.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.udStrings.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.udStrings.Name = "udStrings"
        Me.udStrings.Size = New System.Drawing.Size(50, 20)
        Me.udStrings.TabIndex = 0
        Me.udStrings.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.udStrings.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'Label1
        '
        Me.Label1.AutoSize = true
        Me.Label1.Location = New System.Drawing.Point(12, 69)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(50, 26)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Modules"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)&"per string"
        '
        'Label2
        '
        Me.Label2.AutoSize = true
        Me.Label2.Location = New System.Drawing.Point(12, 103)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(56, 26)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Number of"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)&"strings"
        '
        'Label3
        '
        Me.Label3.AutoSize = true
        Me.Label3.Location = New System.Drawing.Point(12, 140)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(33, 26)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "Array"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)&"name"
        '
        'tbName
        '
        Me.tbName.Location = New System.Drawing.Point(82, 146)
        Me.tbName.Name = "tbName"
        Me.tbName.Size = New System.Drawing.Size(232, 20)
        Me.tbName.TabIndex = 2
        Me.tbName.Text = "Array 1"
        '
        'btAdd
        '
        Me.btAdd.Location = New System.Drawing.Point(128, 379)
        Me.btAdd.Name = "btAdd"
        Me.btAdd.Size = New System.Drawing.Size(87, 23)
        Me.btAdd.TabIndex = 3
        Me.btAdd.Text = "ADD"
        Me.btAdd.UseVisualStyleBackColor = true
        '
        'lbTooManyModules
        '
        Me.lbTooManyModules.AutoSize = true
        Me.lbTooManyModules.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lbTooManyModules.ForeColor = System.Drawing.Color.Tomato
        Me.lbTooManyModules.Location = New System.Drawing.Point(147, 75)
        Me.lbTooManyModules.Name = "lbTooManyModules"
        Me.lbTooManyModules.Size = New System.Drawing.Size(45, 13)
        Me.lbTooManyModules.TabIndex = 4
        Me.lbTooManyModules.Text = "Label4"
        Me.lbTooManyModules.Visible = false
        '
        'Label4
        '
        Me.Label4.AutoSize = true
        Me.Label4.Location = New System.Drawing.Point(206, 103)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(48, 26)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "String"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)&"Multiplier"
        '
        'udMulti
        '
        Me.udMulti.Location = New System.Drawing.Point(264, 107)
        Me.udMulti.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.udMulti.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.udMulti.Name = "udMulti"
        Me.udMulti.Size = New System.Drawing.Size(50, 20)
        Me.udMulti.TabIndex = 5
        Me.udMulti.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.udMulti.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label5
        '
        Me.Label5.AutoSize = true
        Me.Label5.Location = New System.Drawing.Point(20, 34)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(48, 13)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "Voc [ V ]"
        '
        'gbArrayData
        '
        Me.gbArrayData.BackColor = System.Drawing.SystemColors.Control
        Me.gbArrayData.Controls.Add(Me.tbVmp)
        Me.gbArrayData.Controls.Add(Me.Label8)
        Me.gbArrayData.Controls.Add(Me.tbPmp)
        Me.gbArrayData.Controls.Add(Me.Label10)
        Me.gbArrayData.Controls.Add(Me.tbFF)
        Me.gbArrayData.Controls.Add(Me.Label11)
        Me.gbArrayData.Controls.Add(Me.tbImp)
        Me.gbArrayData.Controls.Add(Me.Label9)
        Me.gbArrayData.Controls.Add(Me.tbIsc)
        Me.gbArrayData.Controls.Add(Me.Label7)
        Me.gbArrayData.Controls.Add(Me.tbVoc)
        Me.gbArrayData.Controls.Add(Me.Label5)
        Me.gbArrayData.Location = New System.Drawing.Point(11, 12)
        Me.gbArrayData.Name = "gbArrayData"
        Me.gbArrayData.Size = New System.Drawing.Size(331, 135)
        Me.gbArrayData.TabIndex = 8
        Me.gbArrayData.TabStop = false
        Me.gbArrayData.Text = "Total array output"
        '
        'tbVmp
        '
        Me.tbVmp.Location = New System.Drawing.Point(248, 31)
        Me.tbVmp.Name = "tbVmp"
        Me.tbVmp.ReadOnly = true
        Me.tbVmp.Size = New System.Drawing.Size(66, 20)
        Me.tbVmp.TabIndex = 10
        Me.tbVmp.Text = "1000"
        Me.tbVmp.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label8
        '
        Me.Label8.AutoSize = true
        Me.Label8.Location = New System.Drawing.Point(194, 34)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(50, 13)
        Me.Label8.TabIndex = 7
        Me.Label8.Text = "Vmp [ V ]"
        '
        'tbPmp
        '
        Me.tbPmp.Location = New System.Drawing.Point(78, 83)
        Me.tbPmp.Name = "tbPmp"
        Me.tbPmp.ReadOnly = true
        Me.tbPmp.Size = New System.Drawing.Size(66, 20)
        Me.tbPmp.TabIndex = 10
        Me.tbPmp.Text = "1000"
        Me.tbPmp.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label10
        '
        Me.Label10.AutoSize = true
        Me.Label10.Location = New System.Drawing.Point(8, 86)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(60, 13)
        Me.Label10.TabIndex = 7
        Me.Label10.Text = "Pmp [ kW ]"
        '
        'tbFF
        '
        Me.tbFF.Location = New System.Drawing.Point(248, 83)
        Me.tbFF.Name = "tbFF"
        Me.tbFF.ReadOnly = true
        Me.tbFF.Size = New System.Drawing.Size(66, 20)
        Me.tbFF.TabIndex = 10
        Me.tbFF.Text = "1000"
        Me.tbFF.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label11
        '
        Me.Label11.AutoSize = true
        Me.Label11.Location = New System.Drawing.Point(194, 80)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(37, 26)
        Me.Label11.TabIndex = 7
        Me.Label11.Text = "Form"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)&"Factor"
        '
        'tbImp
        '
        Me.tbImp.Location = New System.Drawing.Point(248, 57)
        Me.tbImp.Name = "tbImp"
        Me.tbImp.ReadOnly = true
        Me.tbImp.Size = New System.Drawing.Size(66, 20)
        Me.tbImp.TabIndex = 10
        Me.tbImp.Text = "1000"
        Me.tbImp.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label9
        '
        Me.Label9.AutoSize = true
        Me.Label9.Location = New System.Drawing.Point(198, 60)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(46, 13)
        Me.Label9.TabIndex = 7
        Me.Label9.Text = "Imp [ A ]"
        '
        'tbIsc
        '
        Me.tbIsc.Location = New System.Drawing.Point(78, 57)
        Me.tbIsc.Name = "tbIsc"
        Me.tbIsc.ReadOnly = true
        Me.tbIsc.Size = New System.Drawing.Size(66, 20)
        Me.tbIsc.TabIndex = 10
        Me.tbIsc.Text = "1000"
        Me.tbIsc.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label7
        '
        Me.Label7.AutoSize = true
        Me.Label7.Location = New System.Drawing.Point(25, 60)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(43, 13)
        Me.Label7.TabIndex = 7
        Me.Label7.Text = "Isc [ A ]"
        '
        'tbVoc
        '
        Me.tbVoc.Location = New System.Drawing.Point(78, 31)
        Me.tbVoc.Name = "tbVoc"
        Me.tbVoc.ReadOnly = true
        Me.tbVoc.Size = New System.Drawing.Size(66, 20)
        Me.tbVoc.TabIndex = 10
        Me.tbVoc.Text = "1000"
        Me.tbVoc.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'cbCurves
        '
        Me.cbCurves.FormattingEnabled = true
        Me.cbCurves.Location = New System.Drawing.Point(82, 34)
        Me.cbCurves.Name = "cbCurves"
        Me.cbCurves.Size = New System.Drawing.Size(232, 21)
        Me.cbCurves.TabIndex = 9
        '
        'Label6
        '
        Me.Label6.AutoSize = true
        Me.Label6.Location = New System.Drawing.Point(12, 37)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(35, 13)
        Me.Label6.TabIndex = 1
        Me.Label6.Text = "Curve"
        '
        'gbArrayProg
        '
        Me.gbArrayProg.Controls.Add(Me.cbCurves)
        Me.gbArrayProg.Controls.Add(Me.udElements)
        Me.gbArrayProg.Controls.Add(Me.udStrings)
        Me.gbArrayProg.Controls.Add(Me.Label4)
        Me.gbArrayProg.Controls.Add(Me.Label1)
        Me.gbArrayProg.Controls.Add(Me.udMulti)
        Me.gbArrayProg.Controls.Add(Me.Label6)
        Me.gbArrayProg.Controls.Add(Me.lbTooManyModules)
        Me.gbArrayProg.Controls.Add(Me.Label2)
        Me.gbArrayProg.Controls.Add(Me.Label3)
        Me.gbArrayProg.Controls.Add(Me.tbName)
        Me.gbArrayProg.Location = New System.Drawing.Point(7, 153)
        Me.gbArrayProg.Name = "gbArrayProg"
        Me.gbArrayProg.Size = New System.Drawing.Size(335, 207)
        Me.gbArrayProg.TabIndex = 10
        Me.gbArrayProg.TabStop = false
        Me.gbArrayProg.Text = "Array programming"
        '
        'FormAddArray
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(349, 414)
        Me.Controls.Add(Me.gbArrayProg)
        Me.Controls.Add(Me.gbArrayData)
        Me.Controls.Add(Me.btAdd)
        Me.Icon = CType(resources.GetObject("$this.Icon"),System.Drawing.Icon)
        Me.MaximizeBox = false
        Me.MaximumSize = New System.Drawing.Size(365, 452)
        Me.MinimizeBox = false
        Me.MinimumSize = New System.Drawing.Size(365, 452)
        Me.Name = "FormAddArray"
        Me.ShowInTaskbar = false
        Me.Text = "Add Array"
        CType(Me.udElements, System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.udStrings, System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.udMulti, System.ComponentModel.ISupportInitialize).EndInit
        Me.gbArrayData.ResumeLayout(false)
        Me.gbArrayData.PerformLayout
        Me.gbArrayProg.ResumeLayout(false)
        Me.gbArrayProg.PerformLayout
        Me.ResumeLayout(false)

End Sub

    Friend WithEvents udElements As NumericUpDown
    Friend WithEvents udStrings As NumericUpDown
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents tbName As TextBox
    Friend WithEvents btAdd As Button
    Friend WithEvents lbTooManyModules As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents udMulti As NumericUpDown
    Friend WithEvents Label5 As Label
    Friend WithEvents gbArrayData As GroupBox
    Friend WithEvents tbVoc As TextBox
    Friend WithEvents cbCurves As ComboBox
    Friend WithEvents Label6 As Label
    Friend WithEvents gbArrayProg As GroupBox
    Friend WithEvents tbVmp As TextBox
    Friend WithEvents Label8 As Label
    Friend WithEvents tbPmp As TextBox
    Friend WithEvents Label10 As Label
    Friend WithEvents tbFF As TextBox
    Friend WithEvents Label11 As Label
    Friend WithEvents tbImp As TextBox
    Friend WithEvents Label9 As Label
    Friend WithEvents tbIsc As TextBox
    Friend WithEvents Label7 As Label
End Class
