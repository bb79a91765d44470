Partial Class FormMain
    Inherits System.Windows.Forms.Form

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormMain))
        Me.MainMenu = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LoadTestSessionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveTestSessionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.IVcurveItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LoadCurve = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImportCurve = New System.Windows.Forms.ToolStripMenuItem()
        Me.CreateCurve = New System.Windows.Forms.ToolStripMenuItem()
        Me.EN50530ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CreateCurveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CoefficientsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RemoveItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AllItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SelectedItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ETProfileItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LoadItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.RemoveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SelectedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CreateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ArrayToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AddToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RemoveToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.AllToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SelectedToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SystemItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConfigureToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HardwareLinkToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PIDCoefficientsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImportInverterDataToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ResetToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DebugToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowSCPITrafficToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowTimingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowErrorsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowExternalInputsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DataloggingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ChannelGroupingManagementToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ILEnergyMonitorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MeasureToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TimeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MPPRecoveryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EnergyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OscilloscopeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UserManualToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AboutBelmeRixToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.slbStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.slbRemote = New System.Windows.Forms.ToolStripStatusLabel()
        Me.slbOnline = New System.Windows.Forms.ToolStripStatusLabel()
        Me.slbCurves = New System.Windows.Forms.ToolStripStatusLabel()
        Me.slbProfiles = New System.Windows.Forms.ToolStripStatusLabel()
        Me.slbArrays = New System.Windows.Forms.ToolStripStatusLabel()
        Me.slbDatalog = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tabMain = New System.Windows.Forms.TabControl()
        Me.tabIV = New System.Windows.Forms.TabPage()
        Me.ResultsPanel = New System.Windows.Forms.Panel()
        Me.ChartResults = New BelmeRix.ChartResult()
        Me.ProfilePanel = New System.Windows.Forms.FlowLayoutPanel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ArrayPanel = New System.Windows.Forms.FlowLayoutPanel()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.IvCurvePanel = New System.Windows.Forms.FlowLayoutPanel()
        Me.tabSC = New System.Windows.Forms.TabPage()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.gbIVC = New System.Windows.Forms.GroupBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.tbImp = New System.Windows.Forms.TextBox()
        Me.tbVmp = New System.Windows.Forms.TextBox()
        Me.tbIsc = New System.Windows.Forms.TextBox()
        Me.tbWatts = New System.Windows.Forms.TextBox()
        Me.tbVoc = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.dgDynamic = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Time = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Offset = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SimSpeed = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Reset = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.Run = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.Pause = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.Backward = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.Forward = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.SimStop = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.LoopMode = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.gbMPP = New System.Windows.Forms.GroupBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.tbMPP = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.tbIpp = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.tbVpp = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.tabDragFrom = New System.Windows.Forms.TabControl()
        Me.tabCurves = New System.Windows.Forms.TabPage()
        Me.dgCurves = New System.Windows.Forms.DataGridView()
        Me.CurvNum = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CurveName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.tabProfiles = New System.Windows.Forms.TabPage()
        Me.dgProfiles = New System.Windows.Forms.DataGridView()
        Me.ProfNum = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.tabArrays = New System.Windows.Forms.TabPage()
        Me.dgArrays = New System.Windows.Forms.DataGridView()
        Me.ID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Arrays = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.RtChartMpp = New ZedGraph.ZedGraphControl()
        Me.RtChartIV = New ZedGraph.ZedGraphControl()
        Me.RtChartET = New ZedGraph.ZedGraphControl()
        Me.ChannelsPanel = New System.Windows.Forms.FlowLayoutPanel()
        Me.MainMenu.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.tabMain.SuspendLayout()
        Me.tabIV.SuspendLayout()
        Me.ResultsPanel.SuspendLayout()
        Me.tabSC.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.gbIVC.SuspendLayout()
        CType(Me.dgDynamic, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbMPP.SuspendLayout()
        Me.tabDragFrom.SuspendLayout()
        Me.tabCurves.SuspendLayout()
        CType(Me.dgCurves, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabProfiles.SuspendLayout()
        CType(Me.dgProfiles, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabArrays.SuspendLayout()
        CType(Me.dgArrays, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MainMenu
        '
        Me.MainMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.IVcurveItem, Me.ETProfileItem, Me.ArrayToolStripMenuItem, Me.SystemItem, Me.MeasureToolStripMenuItem, Me.HelpItem})
        Me.MainMenu.Location = New System.Drawing.Point(0, 0)
        Me.MainMenu.Name = "MainMenu"
        Me.MainMenu.Size = New System.Drawing.Size(1264, 24)
        Me.MainMenu.TabIndex = 0
        Me.MainMenu.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LoadTestSessionToolStripMenuItem, Me.SaveTestSessionToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(37, 20)
        Me.FileToolStripMenuItem.Text = "&File"
        '
        'LoadTestSessionToolStripMenuItem
        '
        Me.LoadTestSessionToolStripMenuItem.Name = "LoadTestSessionToolStripMenuItem"
        Me.LoadTestSessionToolStripMenuItem.Size = New System.Drawing.Size(167, 22)
        Me.LoadTestSessionToolStripMenuItem.Text = "Load Test Session"
        '
        'SaveTestSessionToolStripMenuItem
        '
        Me.SaveTestSessionToolStripMenuItem.Name = "SaveTestSessionToolStripMenuItem"
        Me.SaveTestSessionToolStripMenuItem.Size = New System.Drawing.Size(167, 22)
        Me.SaveTestSessionToolStripMenuItem.Text = "Save Test Session"
        '
        'IVcurveItem
        '
        Me.IVcurveItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LoadCurve, Me.ImportCurve, Me.CreateCurve, Me.EN50530ToolStripMenuItem, Me.RemoveItem})
        Me.IVcurveItem.Name = "IVcurveItem"
        Me.IVcurveItem.Size = New System.Drawing.Size(118, 20)
        Me.IVcurveItem.Text = "&Photovoltaic curve"
        '
        'LoadCurve
        '
        Me.LoadCurve.Name = "LoadCurve"
        Me.LoadCurve.Size = New System.Drawing.Size(152, 22)
        Me.LoadCurve.Text = "Load (SNL)"
        '
        'ImportCurve
        '
        Me.ImportCurve.Name = "ImportCurve"
        Me.ImportCurve.Size = New System.Drawing.Size(152, 22)
        Me.ImportCurve.Text = "Import (SAM)"
        '
        'CreateCurve
        '
        Me.CreateCurve.Name = "CreateCurve"
        Me.CreateCurve.Size = New System.Drawing.Size(152, 22)
        Me.CreateCurve.Text = "Create (SNL)"
        '
        'EN50530ToolStripMenuItem
        '
        Me.EN50530ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CreateCurveToolStripMenuItem, Me.CoefficientsToolStripMenuItem})
        Me.EN50530ToolStripMenuItem.Name = "EN50530ToolStripMenuItem"
        Me.EN50530ToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.EN50530ToolStripMenuItem.Text = "EN 50530:2010"
        '
        'CreateCurveToolStripMenuItem
        '
        Me.CreateCurveToolStripMenuItem.Name = "CreateCurveToolStripMenuItem"
        Me.CreateCurveToolStripMenuItem.Size = New System.Drawing.Size(191, 22)
        Me.CreateCurveToolStripMenuItem.Text = "Create / Update Curve"
        '
        'CoefficientsToolStripMenuItem
        '
        Me.CoefficientsToolStripMenuItem.Name = "CoefficientsToolStripMenuItem"
        Me.CoefficientsToolStripMenuItem.Size = New System.Drawing.Size(191, 22)
        Me.CoefficientsToolStripMenuItem.Text = "Edit Coefficients"
        '
        'RemoveItem
        '
        Me.RemoveItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AllItem, Me.SelectedItem})
        Me.RemoveItem.Name = "RemoveItem"
        Me.RemoveItem.Size = New System.Drawing.Size(152, 22)
        Me.RemoveItem.Text = "Remove"
        '
        'AllItem
        '
        Me.AllItem.Name = "AllItem"
        Me.AllItem.Size = New System.Drawing.Size(118, 22)
        Me.AllItem.Text = "All"
        '
        'SelectedItem
        '
        Me.SelectedItem.Name = "SelectedItem"
        Me.SelectedItem.Size = New System.Drawing.Size(118, 22)
        Me.SelectedItem.Text = "Selected"
        '
        'ETProfileItem
        '
        Me.ETProfileItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LoadItem1, Me.RemoveToolStripMenuItem, Me.CreateToolStripMenuItem})
        Me.ETProfileItem.Name = "ETProfileItem"
        Me.ETProfileItem.Size = New System.Drawing.Size(108, 20)
        Me.ETProfileItem.Text = "&Irradiance profile"
        '
        'LoadItem1
        '
        Me.LoadItem1.Name = "LoadItem1"
        Me.LoadItem1.Size = New System.Drawing.Size(152, 22)
        Me.LoadItem1.Text = "Load"
        '
        'RemoveToolStripMenuItem
        '
        Me.RemoveToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AllToolStripMenuItem, Me.SelectedToolStripMenuItem})
        Me.RemoveToolStripMenuItem.Name = "RemoveToolStripMenuItem"
        Me.RemoveToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.RemoveToolStripMenuItem.Text = "Remove"
        '
        'AllToolStripMenuItem
        '
        Me.AllToolStripMenuItem.Name = "AllToolStripMenuItem"
        Me.AllToolStripMenuItem.Size = New System.Drawing.Size(118, 22)
        Me.AllToolStripMenuItem.Text = "All"
        '
        'SelectedToolStripMenuItem
        '
        Me.SelectedToolStripMenuItem.Name = "SelectedToolStripMenuItem"
        Me.SelectedToolStripMenuItem.Size = New System.Drawing.Size(118, 22)
        Me.SelectedToolStripMenuItem.Text = "Selected"
        '
        'CreateToolStripMenuItem
        '
        Me.CreateToolStripMenuItem.Name = "CreateToolStripMenuItem"
        Me.CreateToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.CreateToolStripMenuItem.Text = "Create"
        '
        'ArrayToolStripMenuItem
        '
        Me.ArrayToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AddToolStripMenuItem, Me.RemoveToolStripMenuItem1})
        Me.ArrayToolStripMenuItem.Name = "ArrayToolStripMenuItem"
        Me.ArrayToolStripMenuItem.Size = New System.Drawing.Size(47, 20)
        Me.ArrayToolStripMenuItem.Text = "&Array"
        '
        'AddToolStripMenuItem
        '
        Me.AddToolStripMenuItem.Name = "AddToolStripMenuItem"
        Me.AddToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.AddToolStripMenuItem.Text = "Add"
        '
        'RemoveToolStripMenuItem1
        '
        Me.RemoveToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AllToolStripMenuItem1, Me.SelectedToolStripMenuItem1})
        Me.RemoveToolStripMenuItem1.Name = "RemoveToolStripMenuItem1"
        Me.RemoveToolStripMenuItem1.Size = New System.Drawing.Size(152, 22)
        Me.RemoveToolStripMenuItem1.Text = "Remove"
        '
        'AllToolStripMenuItem1
        '
        Me.AllToolStripMenuItem1.Name = "AllToolStripMenuItem1"
        Me.AllToolStripMenuItem1.Size = New System.Drawing.Size(118, 22)
        Me.AllToolStripMenuItem1.Text = "All"
        '
        'SelectedToolStripMenuItem1
        '
        Me.SelectedToolStripMenuItem1.Name = "SelectedToolStripMenuItem1"
        Me.SelectedToolStripMenuItem1.Size = New System.Drawing.Size(118, 22)
        Me.SelectedToolStripMenuItem1.Text = "Selected"
        '
        'SystemItem
        '
        Me.SystemItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ConfigureToolStripMenuItem, Me.ResetToolStripMenuItem, Me.DebugToolStripMenuItem, Me.DataloggingToolStripMenuItem, Me.ChannelGroupingManagementToolStripMenuItem, Me.ILEnergyMonitorToolStripMenuItem})
        Me.SystemItem.Name = "SystemItem"
        Me.SystemItem.Size = New System.Drawing.Size(57, 20)
        Me.SystemItem.Text = "&System"
        '
        'ConfigureToolStripMenuItem
        '
        Me.ConfigureToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HardwareLinkToolStripMenuItem, Me.PIDCoefficientsToolStripMenuItem, Me.ImportInverterDataToolStripMenuItem})
        Me.ConfigureToolStripMenuItem.Name = "ConfigureToolStripMenuItem"
        Me.ConfigureToolStripMenuItem.Size = New System.Drawing.Size(207, 22)
        Me.ConfigureToolStripMenuItem.Text = "Configure"
        '
        'HardwareLinkToolStripMenuItem
        '
        Me.HardwareLinkToolStripMenuItem.Name = "HardwareLinkToolStripMenuItem"
        Me.HardwareLinkToolStripMenuItem.Size = New System.Drawing.Size(179, 22)
        Me.HardwareLinkToolStripMenuItem.Text = "PV Simulators"
        '
        'PIDCoefficientsToolStripMenuItem
        '
        Me.PIDCoefficientsToolStripMenuItem.Name = "PIDCoefficientsToolStripMenuItem"
        Me.PIDCoefficientsToolStripMenuItem.Size = New System.Drawing.Size(179, 22)
        Me.PIDCoefficientsToolStripMenuItem.Text = "Settings"
        '
        'ImportInverterDataToolStripMenuItem
        '
        Me.ImportInverterDataToolStripMenuItem.Name = "ImportInverterDataToolStripMenuItem"
        Me.ImportInverterDataToolStripMenuItem.Size = New System.Drawing.Size(179, 22)
        Me.ImportInverterDataToolStripMenuItem.Text = "Import inverter data"
        '
        'ResetToolStripMenuItem
        '
        Me.ResetToolStripMenuItem.Name = "ResetToolStripMenuItem"
        Me.ResetToolStripMenuItem.Size = New System.Drawing.Size(207, 22)
        Me.ResetToolStripMenuItem.Text = "Reset"
        '
        'DebugToolStripMenuItem
        '
        Me.DebugToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ShowSCPITrafficToolStripMenuItem, Me.ShowTimingToolStripMenuItem, Me.ShowErrorsToolStripMenuItem, Me.ShowExternalInputsToolStripMenuItem})
        Me.DebugToolStripMenuItem.Name = "DebugToolStripMenuItem"
        Me.DebugToolStripMenuItem.Size = New System.Drawing.Size(207, 22)
        Me.DebugToolStripMenuItem.Text = "Debug"
        '
        'ShowSCPITrafficToolStripMenuItem
        '
        Me.ShowSCPITrafficToolStripMenuItem.Name = "ShowSCPITrafficToolStripMenuItem"
        Me.ShowSCPITrafficToolStripMenuItem.Size = New System.Drawing.Size(183, 22)
        Me.ShowSCPITrafficToolStripMenuItem.Text = "Show SCPI traffic"
        '
        'ShowTimingToolStripMenuItem
        '
        Me.ShowTimingToolStripMenuItem.Name = "ShowTimingToolStripMenuItem"
        Me.ShowTimingToolStripMenuItem.Size = New System.Drawing.Size(183, 22)
        Me.ShowTimingToolStripMenuItem.Text = "Show timing"
        '
        'ShowErrorsToolStripMenuItem
        '
        Me.ShowErrorsToolStripMenuItem.Name = "ShowErrorsToolStripMenuItem"
        Me.ShowErrorsToolStripMenuItem.Size = New System.Drawing.Size(183, 22)
        Me.ShowErrorsToolStripMenuItem.Text = "Show errors"
        '
        'ShowExternalInputsToolStripMenuItem
        '
        Me.ShowExternalInputsToolStripMenuItem.Name = "ShowExternalInputsToolStripMenuItem"
        Me.ShowExternalInputsToolStripMenuItem.Size = New System.Drawing.Size(183, 22)
        Me.ShowExternalInputsToolStripMenuItem.Text = "Show external inputs"
        '
        'DataloggingToolStripMenuItem
        '
        Me.DataloggingToolStripMenuItem.Name = "DataloggingToolStripMenuItem"
        Me.DataloggingToolStripMenuItem.Size = New System.Drawing.Size(207, 22)
        Me.DataloggingToolStripMenuItem.Text = "Data logging"
        '
        'ChannelGroupingManagementToolStripMenuItem
        '
        Me.ChannelGroupingManagementToolStripMenuItem.Name = "ChannelGroupingManagementToolStripMenuItem"
        Me.ChannelGroupingManagementToolStripMenuItem.Size = New System.Drawing.Size(207, 22)
        Me.ChannelGroupingManagementToolStripMenuItem.Text = "Channels grouping setup"
        '
        'ILEnergyMonitorToolStripMenuItem
        '
        Me.ILEnergyMonitorToolStripMenuItem.Name = "ILEnergyMonitorToolStripMenuItem"
        Me.ILEnergyMonitorToolStripMenuItem.Size = New System.Drawing.Size(207, 22)
        Me.ILEnergyMonitorToolStripMenuItem.Text = "I/L Energy monitor"
        '
        'MeasureToolStripMenuItem
        '
        Me.MeasureToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TimeToolStripMenuItem, Me.EnergyToolStripMenuItem, Me.OscilloscopeToolStripMenuItem})
        Me.MeasureToolStripMenuItem.Name = "MeasureToolStripMenuItem"
        Me.MeasureToolStripMenuItem.Size = New System.Drawing.Size(64, 20)
        Me.MeasureToolStripMenuItem.Text = "&Measure"
        '
        'TimeToolStripMenuItem
        '
        Me.TimeToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MPPRecoveryToolStripMenuItem})
        Me.TimeToolStripMenuItem.Name = "TimeToolStripMenuItem"
        Me.TimeToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.TimeToolStripMenuItem.Text = "Time"
        '
        'MPPRecoveryToolStripMenuItem
        '
        Me.MPPRecoveryToolStripMenuItem.Name = "MPPRecoveryToolStripMenuItem"
        Me.MPPRecoveryToolStripMenuItem.Size = New System.Drawing.Size(157, 22)
        Me.MPPRecoveryToolStripMenuItem.Text = "MPPT Recovery"
        '
        'EnergyToolStripMenuItem
        '
        Me.EnergyToolStripMenuItem.Name = "EnergyToolStripMenuItem"
        Me.EnergyToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.EnergyToolStripMenuItem.Text = "Energy"
        '
        'OscilloscopeToolStripMenuItem
        '
        Me.OscilloscopeToolStripMenuItem.Name = "OscilloscopeToolStripMenuItem"
        Me.OscilloscopeToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.OscilloscopeToolStripMenuItem.Text = "Oscilloscope"
        Me.OscilloscopeToolStripMenuItem.Visible = False
        '
        'HelpItem
        '
        Me.HelpItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.UserManualToolStripMenuItem, Me.AboutBelmeRixToolStripMenuItem})
        Me.HelpItem.Name = "HelpItem"
        Me.HelpItem.Size = New System.Drawing.Size(44, 20)
        Me.HelpItem.Text = "&Help"
        '
        'UserManualToolStripMenuItem
        '
        Me.UserManualToolStripMenuItem.Enabled = False
        Me.UserManualToolStripMenuItem.Name = "UserManualToolStripMenuItem"
        Me.UserManualToolStripMenuItem.Size = New System.Drawing.Size(157, 22)
        Me.UserManualToolStripMenuItem.Text = "View Help"
        Me.UserManualToolStripMenuItem.Visible = False
        '
        'AboutBelmeRixToolStripMenuItem
        '
        Me.AboutBelmeRixToolStripMenuItem.Name = "AboutBelmeRixToolStripMenuItem"
        Me.AboutBelmeRixToolStripMenuItem.Size = New System.Drawing.Size(157, 22)
        Me.AboutBelmeRixToolStripMenuItem.Text = "About BelmeRix"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.slbStatus, Me.slbRemote, Me.slbOnline, Me.slbCurves, Me.slbProfiles, Me.slbArrays, Me.slbDatalog})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 756)
        Me.StatusStrip1.Margin = New System.Windows.Forms.Padding(0, 3, 0, 0)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(1264, 22)
        Me.StatusStrip1.TabIndex = 1
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'slbStatus
        '
        Me.slbStatus.AutoSize = False
        Me.slbStatus.BorderSides = CType((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.slbStatus.BorderStyle = System.Windows.Forms.Border3DStyle.Bump
        Me.slbStatus.Margin = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.slbStatus.Name = "slbStatus"
        Me.slbStatus.Size = New System.Drawing.Size(100, 16)
        Me.slbStatus.Text = "STATIC SIM"
        '
        'slbRemote
        '
        Me.slbRemote.AutoSize = False
        Me.slbRemote.BorderSides = CType((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.slbRemote.BorderStyle = System.Windows.Forms.Border3DStyle.Bump
        Me.slbRemote.Margin = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.slbRemote.Name = "slbRemote"
        Me.slbRemote.Size = New System.Drawing.Size(100, 16)
        Me.slbRemote.Text = "LOCAL"
        '
        'slbOnline
        '
        Me.slbOnline.AutoSize = False
        Me.slbOnline.BorderSides = CType((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.slbOnline.BorderStyle = System.Windows.Forms.Border3DStyle.Bump
        Me.slbOnline.Margin = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.slbOnline.Name = "slbOnline"
        Me.slbOnline.Size = New System.Drawing.Size(100, 16)
        Me.slbOnline.Text = "OFFLINE"
        '
        'slbCurves
        '
        Me.slbCurves.AutoSize = False
        Me.slbCurves.BorderSides = CType((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.slbCurves.BorderStyle = System.Windows.Forms.Border3DStyle.Bump
        Me.slbCurves.Margin = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.slbCurves.Name = "slbCurves"
        Me.slbCurves.Size = New System.Drawing.Size(100, 16)
        Me.slbCurves.Text = "0 CURVES"
        '
        'slbProfiles
        '
        Me.slbProfiles.AutoSize = False
        Me.slbProfiles.BorderSides = CType((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.slbProfiles.BorderStyle = System.Windows.Forms.Border3DStyle.Bump
        Me.slbProfiles.Margin = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.slbProfiles.Name = "slbProfiles"
        Me.slbProfiles.Size = New System.Drawing.Size(100, 16)
        Me.slbProfiles.Text = "0 PROFILES"
        '
        'slbArrays
        '
        Me.slbArrays.AutoSize = False
        Me.slbArrays.BorderSides = CType((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.slbArrays.BorderStyle = System.Windows.Forms.Border3DStyle.Bump
        Me.slbArrays.Margin = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.slbArrays.Name = "slbArrays"
        Me.slbArrays.Size = New System.Drawing.Size(100, 16)
        Me.slbArrays.Text = "0 ARRAYS"
        '
        'slbDatalog
        '
        Me.slbDatalog.AutoSize = False
        Me.slbDatalog.BorderSides = CType((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.slbDatalog.BorderStyle = System.Windows.Forms.Border3DStyle.Bump
        Me.slbDatalog.Margin = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.slbDatalog.Name = "slbDatalog"
        Me.slbDatalog.Size = New System.Drawing.Size(100, 16)
        Me.slbDatalog.Text = "DLOG OFF"
        '
        'tabMain
        '
        Me.tabMain.Controls.Add(Me.tabIV)
        Me.tabMain.Controls.Add(Me.tabSC)
        Me.tabMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabMain.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabMain.HotTrack = True
        Me.tabMain.Location = New System.Drawing.Point(0, 24)
        Me.tabMain.Name = "tabMain"
        Me.tabMain.SelectedIndex = 0
        Me.tabMain.Size = New System.Drawing.Size(1264, 732)
        Me.tabMain.TabIndex = 2
        '
        'tabIV
        '
        Me.tabIV.AutoScroll = True
        Me.tabIV.BackColor = System.Drawing.SystemColors.Control
        Me.tabIV.Controls.Add(Me.ResultsPanel)
        Me.tabIV.Controls.Add(Me.ProfilePanel)
        Me.tabIV.Controls.Add(Me.Label2)
        Me.tabIV.Controls.Add(Me.ArrayPanel)
        Me.tabIV.Controls.Add(Me.Label4)
        Me.tabIV.Controls.Add(Me.Label3)
        Me.tabIV.Controls.Add(Me.Label1)
        Me.tabIV.Controls.Add(Me.IvCurvePanel)
        Me.tabIV.ForeColor = System.Drawing.SystemColors.ControlText
        Me.tabIV.Location = New System.Drawing.Point(4, 25)
        Me.tabIV.Name = "tabIV"
        Me.tabIV.Padding = New System.Windows.Forms.Padding(0, 30, 3, 3)
        Me.tabIV.Size = New System.Drawing.Size(1256, 703)
        Me.tabIV.TabIndex = 0
        Me.tabIV.Text = "Photovoltaic simulation"
        '
        'ResultsPanel
        '
        Me.ResultsPanel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ResultsPanel.AutoScroll = True
        Me.ResultsPanel.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ResultsPanel.Controls.Add(Me.ChartResults)
        Me.ResultsPanel.Location = New System.Drawing.Point(915, 30)
        Me.ResultsPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.ResultsPanel.Name = "ResultsPanel"
        Me.ResultsPanel.Size = New System.Drawing.Size(320, 673)
        Me.ResultsPanel.TabIndex = 10
        '
        'ChartResults
        '
        Me.ChartResults.Location = New System.Drawing.Point(0, 0)
        Me.ChartResults.Margin = New System.Windows.Forms.Padding(0)
        Me.ChartResults.Name = "ChartResults"
        Me.ChartResults.Size = New System.Drawing.Size(320, 365)
        Me.ChartResults.TabIndex = 0
        '
        'ProfilePanel
        '
        Me.ProfilePanel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ProfilePanel.AutoScroll = True
        Me.ProfilePanel.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ProfilePanel.Location = New System.Drawing.Point(355, 30)
        Me.ProfilePanel.Name = "ProfilePanel"
        Me.ProfilePanel.Size = New System.Drawing.Size(350, 673)
        Me.ProfilePanel.TabIndex = 7
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.Label2.Location = New System.Drawing.Point(710, 11)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(200, 16)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Array builder"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ArrayPanel
        '
        Me.ArrayPanel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ArrayPanel.AutoScroll = True
        Me.ArrayPanel.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ArrayPanel.Location = New System.Drawing.Point(710, 30)
        Me.ArrayPanel.Name = "ArrayPanel"
        Me.ArrayPanel.Size = New System.Drawing.Size(200, 673)
        Me.ArrayPanel.TabIndex = 5
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.Label4.Location = New System.Drawing.Point(915, 11)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(340, 16)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "Simulation Preview"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.Label3.Location = New System.Drawing.Point(355, 11)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(350, 16)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Irradiance Profiles Pool"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.Label1.Location = New System.Drawing.Point(0, 11)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(350, 16)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Photovoltaic Curves Pool"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'IvCurvePanel
        '
        Me.IvCurvePanel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.IvCurvePanel.AutoScroll = True
        Me.IvCurvePanel.BackColor = System.Drawing.SystemColors.ControlLight
        Me.IvCurvePanel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.IvCurvePanel.Location = New System.Drawing.Point(0, 30)
        Me.IvCurvePanel.Margin = New System.Windows.Forms.Padding(0)
        Me.IvCurvePanel.Name = "IvCurvePanel"
        Me.IvCurvePanel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.IvCurvePanel.Size = New System.Drawing.Size(350, 673)
        Me.IvCurvePanel.TabIndex = 0
        '
        'tabSC
        '
        Me.tabSC.BackColor = System.Drawing.SystemColors.Control
        Me.tabSC.Controls.Add(Me.SplitContainer1)
        Me.tabSC.Location = New System.Drawing.Point(4, 25)
        Me.tabSC.Name = "tabSC"
        Me.tabSC.Padding = New System.Windows.Forms.Padding(3)
        Me.tabSC.Size = New System.Drawing.Size(1256, 703)
        Me.tabSC.TabIndex = 2
        Me.tabSC.Text = "System control"
        '
        'SplitContainer1
        '
        Me.SplitContainer1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(3, 3)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.AutoScroll = True
        Me.SplitContainer1.Panel1.Controls.Add(Me.gbIVC)
        Me.SplitContainer1.Panel1.Controls.Add(Me.dgDynamic)
        Me.SplitContainer1.Panel1.Controls.Add(Me.gbMPP)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label6)
        Me.SplitContainer1.Panel1.Controls.Add(Me.tabDragFrom)
        Me.SplitContainer1.Panel1.Controls.Add(Me.RtChartMpp)
        Me.SplitContainer1.Panel1.Controls.Add(Me.RtChartIV)
        Me.SplitContainer1.Panel1.Controls.Add(Me.RtChartET)
        Me.SplitContainer1.Panel1MinSize = 50
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.ChannelsPanel)
        Me.SplitContainer1.Panel2MinSize = 182
        Me.SplitContainer1.Size = New System.Drawing.Size(1250, 697)
        Me.SplitContainer1.SplitterDistance = 910
        Me.SplitContainer1.SplitterIncrement = 10
        Me.SplitContainer1.TabIndex = 0
        '
        'gbIVC
        '
        Me.gbIVC.Controls.Add(Me.Label10)
        Me.gbIVC.Controls.Add(Me.tbImp)
        Me.gbIVC.Controls.Add(Me.tbVmp)
        Me.gbIVC.Controls.Add(Me.tbIsc)
        Me.gbIVC.Controls.Add(Me.tbWatts)
        Me.gbIVC.Controls.Add(Me.tbVoc)
        Me.gbIVC.Controls.Add(Me.Label13)
        Me.gbIVC.Controls.Add(Me.Label12)
        Me.gbIVC.Controls.Add(Me.Label11)
        Me.gbIVC.Controls.Add(Me.Label5)
        Me.gbIVC.Location = New System.Drawing.Point(246, 412)
        Me.gbIVC.Name = "gbIVC"
        Me.gbIVC.Size = New System.Drawing.Size(402, 67)
        Me.gbIVC.TabIndex = 7
        Me.gbIVC.TabStop = False
        Me.gbIVC.Text = "Photovoltaic curve parameters"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(296, 18)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(52, 14)
        Me.Label10.TabIndex = 7
        Me.Label10.Text = "Pmp [ W ]"
        '
        'tbImp
        '
        Me.tbImp.BackColor = System.Drawing.SystemColors.Window
        Me.tbImp.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbImp.ForeColor = System.Drawing.Color.RoyalBlue
        Me.tbImp.Location = New System.Drawing.Point(227, 37)
        Me.tbImp.Name = "tbImp"
        Me.tbImp.ReadOnly = True
        Me.tbImp.Size = New System.Drawing.Size(66, 22)
        Me.tbImp.TabIndex = 0
        Me.tbImp.Text = "100.000"
        Me.tbImp.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.tbImp.WordWrap = False
        '
        'tbVmp
        '
        Me.tbVmp.BackColor = System.Drawing.SystemColors.Window
        Me.tbVmp.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbVmp.ForeColor = System.Drawing.Color.RoyalBlue
        Me.tbVmp.Location = New System.Drawing.Point(154, 37)
        Me.tbVmp.Name = "tbVmp"
        Me.tbVmp.ReadOnly = True
        Me.tbVmp.Size = New System.Drawing.Size(66, 22)
        Me.tbVmp.TabIndex = 0
        Me.tbVmp.Text = "100.000"
        Me.tbVmp.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.tbVmp.WordWrap = False
        '
        'tbIsc
        '
        Me.tbIsc.BackColor = System.Drawing.SystemColors.Window
        Me.tbIsc.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbIsc.ForeColor = System.Drawing.Color.RoyalBlue
        Me.tbIsc.Location = New System.Drawing.Point(81, 37)
        Me.tbIsc.Name = "tbIsc"
        Me.tbIsc.ReadOnly = True
        Me.tbIsc.Size = New System.Drawing.Size(66, 22)
        Me.tbIsc.TabIndex = 0
        Me.tbIsc.Text = "100.000"
        Me.tbIsc.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.tbIsc.WordWrap = False
        '
        'tbWatts
        '
        Me.tbWatts.BackColor = System.Drawing.SystemColors.Window
        Me.tbWatts.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbWatts.ForeColor = System.Drawing.Color.RoyalBlue
        Me.tbWatts.Location = New System.Drawing.Point(299, 37)
        Me.tbWatts.Name = "tbWatts"
        Me.tbWatts.ReadOnly = True
        Me.tbWatts.Size = New System.Drawing.Size(92, 22)
        Me.tbWatts.TabIndex = 6
        Me.tbWatts.Text = "1000000.00"
        Me.tbWatts.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'tbVoc
        '
        Me.tbVoc.BackColor = System.Drawing.SystemColors.Window
        Me.tbVoc.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbVoc.ForeColor = System.Drawing.Color.RoyalBlue
        Me.tbVoc.Location = New System.Drawing.Point(9, 37)
        Me.tbVoc.Name = "tbVoc"
        Me.tbVoc.ReadOnly = True
        Me.tbVoc.Size = New System.Drawing.Size(66, 22)
        Me.tbVoc.TabIndex = 0
        Me.tbVoc.Text = "100.000"
        Me.tbVoc.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.tbVoc.WordWrap = False
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(226, 20)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(44, 14)
        Me.Label13.TabIndex = 1
        Me.Label13.Text = "Imp [ A ]"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(153, 20)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(52, 14)
        Me.Label12.TabIndex = 1
        Me.Label12.Text = "Vmp [ V ]"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(80, 20)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(42, 14)
        Me.Label11.TabIndex = 1
        Me.Label11.Text = "Isc [ A ]"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(7, 19)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(49, 14)
        Me.Label5.TabIndex = 1
        Me.Label5.Text = "Voc [ V ]"
        '
        'dgDynamic
        '
        Me.dgDynamic.AllowUserToAddRows = False
        Me.dgDynamic.AllowUserToDeleteRows = False
        Me.dgDynamic.AllowUserToResizeColumns = False
        Me.dgDynamic.AllowUserToResizeRows = False
        Me.dgDynamic.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.dgDynamic.BackgroundColor = System.Drawing.SystemColors.Control
        Me.dgDynamic.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.EnableWithoutHeaderText
        Me.dgDynamic.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgDynamic.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn2, Me.DataGridViewTextBoxColumn3, Me.Time, Me.Offset, Me.SimSpeed, Me.Reset, Me.Run, Me.Pause, Me.Backward, Me.Forward, Me.SimStop, Me.LoopMode})
        Me.dgDynamic.GridColor = System.Drawing.SystemColors.Control
        Me.dgDynamic.Location = New System.Drawing.Point(5, 485)
        Me.dgDynamic.MultiSelect = False
        Me.dgDynamic.Name = "dgDynamic"
        Me.dgDynamic.RowHeadersVisible = False
        Me.dgDynamic.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgDynamic.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.dgDynamic.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.dgDynamic.ShowCellToolTips = False
        Me.dgDynamic.ShowEditingIcon = False
        Me.dgDynamic.ShowRowErrors = False
        Me.dgDynamic.Size = New System.Drawing.Size(539, 206)
        Me.dgDynamic.TabIndex = 6
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewTextBoxColumn2.DefaultCellStyle = DataGridViewCellStyle1
        Me.DataGridViewTextBoxColumn2.HeaderText = "CH"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.ReadOnly = True
        Me.DataGridViewTextBoxColumn2.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewTextBoxColumn2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn2.ToolTipText = "Output channel"
        Me.DataGridViewTextBoxColumn2.Width = 40
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.DataGridViewTextBoxColumn3.HeaderText = "P/A"
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn3.ReadOnly = True
        Me.DataGridViewTextBoxColumn3.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewTextBoxColumn3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn3.ToolTipText = "Profile or Array ID"
        Me.DataGridViewTextBoxColumn3.Width = 50
        '
        'Time
        '
        Me.Time.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle2.Format = "N2"
        DataGridViewCellStyle2.NullValue = Nothing
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Time.DefaultCellStyle = DataGridViewCellStyle2
        Me.Time.HeaderText = "Time [s]"
        Me.Time.Name = "Time"
        Me.Time.ReadOnly = True
        Me.Time.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Time.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Time.ToolTipText = "Profile time"
        Me.Time.Width = 80
        '
        'Offset
        '
        Me.Offset.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle3.Format = "N0"
        DataGridViewCellStyle3.NullValue = Nothing
        Me.Offset.DefaultCellStyle = DataGridViewCellStyle3
        Me.Offset.HeaderText = "Offset [s]"
        Me.Offset.Name = "Offset"
        Me.Offset.ReadOnly = True
        Me.Offset.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Offset.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Offset.ToolTipText = "Profile time offset"
        Me.Offset.Width = 80
        '
        'SimSpeed
        '
        Me.SimSpeed.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle4.Format = "N0"
        DataGridViewCellStyle4.NullValue = Nothing
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.SimSpeed.DefaultCellStyle = DataGridViewCellStyle4
        Me.SimSpeed.HeaderText = "Speed"
        Me.SimSpeed.MaxInputLength = 5
        Me.SimSpeed.Name = "SimSpeed"
        Me.SimSpeed.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.SimSpeed.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.SimSpeed.ToolTipText = "Speed multiplier [1x - 100x]"
        Me.SimSpeed.Width = 55
        '
        'Reset
        '
        Me.Reset.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Webdings", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Reset.DefaultCellStyle = DataGridViewCellStyle5
        Me.Reset.HeaderText = ""
        Me.Reset.Name = "Reset"
        Me.Reset.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Reset.Text = "|<"
        Me.Reset.ToolTipText = "Reset"
        Me.Reset.Width = 30
        '
        'Run
        '
        Me.Run.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Webdings", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Run.DefaultCellStyle = DataGridViewCellStyle6
        Me.Run.HeaderText = ""
        Me.Run.Name = "Run"
        Me.Run.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Run.Text = ChrW(&HF034)
        Me.Run.ToolTipText = "Run simulation"
        Me.Run.Width = 30
        '
        'Pause
        '
        Me.Pause.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Webdings", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        DataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Pause.DefaultCellStyle = DataGridViewCellStyle7
        Me.Pause.HeaderText = ""
        Me.Pause.Name = "Pause"
        Me.Pause.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Pause.Text = ChrW(&HF03B)
        Me.Pause.ToolTipText = "Pause simulation"
        Me.Pause.Width = 30
        '
        'Backward
        '
        Me.Backward.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle8.Font = New System.Drawing.Font("Webdings", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        DataGridViewCellStyle8.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Backward.DefaultCellStyle = DataGridViewCellStyle8
        Me.Backward.HeaderText = ""
        Me.Backward.Name = "Backward"
        Me.Backward.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Backward.Text = ChrW(&HF037)
        Me.Backward.ToolTipText = "Step backward"
        Me.Backward.Width = 30
        '
        'Forward
        '
        Me.Forward.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle9.Font = New System.Drawing.Font("Webdings", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        DataGridViewCellStyle9.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Forward.DefaultCellStyle = DataGridViewCellStyle9
        Me.Forward.HeaderText = ""
        Me.Forward.Name = "Forward"
        Me.Forward.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Forward.Text = ChrW(&HF038)
        Me.Forward.ToolTipText = "Step forward"
        Me.Forward.Width = 30
        '
        'SimStop
        '
        Me.SimStop.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle10.Font = New System.Drawing.Font("Webdings", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        DataGridViewCellStyle10.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.SimStop.DefaultCellStyle = DataGridViewCellStyle10
        Me.SimStop.HeaderText = ""
        Me.SimStop.Name = "SimStop"
        Me.SimStop.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.SimStop.Text = ChrW(&HF03C)
        Me.SimStop.ToolTipText = "Stop simulation"
        Me.SimStop.Width = 30
        '
        'LoopMode
        '
        Me.LoopMode.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle11.Font = New System.Drawing.Font("Wingdings", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        DataGridViewCellStyle11.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.LoopMode.DefaultCellStyle = DataGridViewCellStyle11
        Me.LoopMode.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.LoopMode.HeaderText = ""
        Me.LoopMode.Name = "LoopMode"
        Me.LoopMode.Width = 30
        '
        'gbMPP
        '
        Me.gbMPP.Controls.Add(Me.Label9)
        Me.gbMPP.Controls.Add(Me.tbMPP)
        Me.gbMPP.Controls.Add(Me.Label8)
        Me.gbMPP.Controls.Add(Me.tbIpp)
        Me.gbMPP.Controls.Add(Me.Label7)
        Me.gbMPP.Controls.Add(Me.tbVpp)
        Me.gbMPP.Location = New System.Drawing.Point(654, 412)
        Me.gbMPP.Name = "gbMPP"
        Me.gbMPP.Size = New System.Drawing.Size(241, 67)
        Me.gbMPP.TabIndex = 5
        Me.gbMPP.TabStop = False
        Me.gbMPP.Text = "MPPT Measurements"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(168, 19)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(43, 14)
        Me.Label9.TabIndex = 5
        Me.Label9.Text = "MPPT%"
        '
        'tbMPP
        '
        Me.tbMPP.BackColor = System.Drawing.SystemColors.Window
        Me.tbMPP.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbMPP.ForeColor = System.Drawing.Color.RoyalBlue
        Me.tbMPP.Location = New System.Drawing.Point(170, 37)
        Me.tbMPP.Name = "tbMPP"
        Me.tbMPP.ReadOnly = True
        Me.tbMPP.Size = New System.Drawing.Size(60, 22)
        Me.tbMPP.TabIndex = 4
        Me.tbMPP.Text = "100.000"
        Me.tbMPP.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(86, 19)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(44, 14)
        Me.Label8.TabIndex = 3
        Me.Label8.Text = "AC App"
        '
        'tbIpp
        '
        Me.tbIpp.BackColor = System.Drawing.SystemColors.Window
        Me.tbIpp.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbIpp.ForeColor = System.Drawing.Color.RoyalBlue
        Me.tbIpp.Location = New System.Drawing.Point(87, 37)
        Me.tbIpp.Name = "tbIpp"
        Me.tbIpp.ReadOnly = True
        Me.tbIpp.Size = New System.Drawing.Size(66, 22)
        Me.tbIpp.TabIndex = 2
        Me.tbIpp.Text = "100.000"
        Me.tbIpp.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(5, 19)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(45, 14)
        Me.Label7.TabIndex = 1
        Me.Label7.Text = "AC Vpp"
        '
        'tbVpp
        '
        Me.tbVpp.BackColor = System.Drawing.SystemColors.Window
        Me.tbVpp.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbVpp.ForeColor = System.Drawing.Color.RoyalBlue
        Me.tbVpp.Location = New System.Drawing.Point(6, 37)
        Me.tbVpp.Name = "tbVpp"
        Me.tbVpp.ReadOnly = True
        Me.tbVpp.Size = New System.Drawing.Size(66, 22)
        Me.tbVpp.TabIndex = 0
        Me.tbVpp.Text = "100.000"
        Me.tbVpp.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.tbVpp.WordWrap = False
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(546, 412)
        Me.Label6.Margin = New System.Windows.Forms.Padding(3)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(3, 200)
        Me.Label6.TabIndex = 4
        '
        'tabDragFrom
        '
        Me.tabDragFrom.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.tabDragFrom.Controls.Add(Me.tabCurves)
        Me.tabDragFrom.Controls.Add(Me.tabProfiles)
        Me.tabDragFrom.Controls.Add(Me.tabArrays)
        Me.tabDragFrom.HotTrack = True
        Me.tabDragFrom.Location = New System.Drawing.Point(550, 485)
        Me.tabDragFrom.Margin = New System.Windows.Forms.Padding(0)
        Me.tabDragFrom.Name = "tabDragFrom"
        Me.tabDragFrom.Padding = New System.Drawing.Point(0, 0)
        Me.tabDragFrom.SelectedIndex = 0
        Me.tabDragFrom.Size = New System.Drawing.Size(347, 210)
        Me.tabDragFrom.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
        Me.tabDragFrom.TabIndex = 3
        '
        'tabCurves
        '
        Me.tabCurves.Controls.Add(Me.dgCurves)
        Me.tabCurves.Location = New System.Drawing.Point(4, 25)
        Me.tabCurves.Margin = New System.Windows.Forms.Padding(0)
        Me.tabCurves.Name = "tabCurves"
        Me.tabCurves.Size = New System.Drawing.Size(339, 181)
        Me.tabCurves.TabIndex = 0
        Me.tabCurves.Text = "Curves"
        Me.tabCurves.UseVisualStyleBackColor = True
        '
        'dgCurves
        '
        Me.dgCurves.AllowUserToAddRows = False
        Me.dgCurves.AllowUserToDeleteRows = False
        Me.dgCurves.AllowUserToResizeColumns = False
        Me.dgCurves.AllowUserToResizeRows = False
        Me.dgCurves.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.dgCurves.BackgroundColor = System.Drawing.SystemColors.Control
        Me.dgCurves.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dgCurves.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.CurvNum, Me.CurveName})
        Me.dgCurves.GridColor = System.Drawing.SystemColors.Control
        Me.dgCurves.Location = New System.Drawing.Point(0, 0)
        Me.dgCurves.Margin = New System.Windows.Forms.Padding(0)
        Me.dgCurves.MultiSelect = False
        Me.dgCurves.Name = "dgCurves"
        Me.dgCurves.ReadOnly = True
        Me.dgCurves.RowHeadersVisible = False
        Me.dgCurves.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgCurves.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.dgCurves.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.dgCurves.ShowCellToolTips = False
        Me.dgCurves.Size = New System.Drawing.Size(339, 181)
        Me.dgCurves.TabIndex = 0
        '
        'CurvNum
        '
        Me.CurvNum.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.CurvNum.HeaderText = "ID"
        Me.CurvNum.Name = "CurvNum"
        Me.CurvNum.ReadOnly = True
        Me.CurvNum.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.CurvNum.Width = 46
        '
        'CurveName
        '
        Me.CurveName.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.CurveName.HeaderText = "Photovoltaic curve name"
        Me.CurveName.Name = "CurveName"
        Me.CurveName.ReadOnly = True
        Me.CurveName.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        '
        'tabProfiles
        '
        Me.tabProfiles.Controls.Add(Me.dgProfiles)
        Me.tabProfiles.Location = New System.Drawing.Point(4, 22)
        Me.tabProfiles.Margin = New System.Windows.Forms.Padding(0)
        Me.tabProfiles.Name = "tabProfiles"
        Me.tabProfiles.Size = New System.Drawing.Size(339, 184)
        Me.tabProfiles.TabIndex = 1
        Me.tabProfiles.Text = "Profiles"
        Me.tabProfiles.UseVisualStyleBackColor = True
        '
        'dgProfiles
        '
        Me.dgProfiles.AllowUserToAddRows = False
        Me.dgProfiles.AllowUserToDeleteRows = False
        Me.dgProfiles.AllowUserToResizeColumns = False
        Me.dgProfiles.AllowUserToResizeRows = False
        Me.dgProfiles.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.dgProfiles.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgProfiles.BackgroundColor = System.Drawing.SystemColors.Control
        Me.dgProfiles.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dgProfiles.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ProfNum, Me.DataGridViewTextBoxColumn1})
        Me.dgProfiles.GridColor = System.Drawing.SystemColors.Control
        Me.dgProfiles.Location = New System.Drawing.Point(0, 0)
        Me.dgProfiles.MultiSelect = False
        Me.dgProfiles.Name = "dgProfiles"
        Me.dgProfiles.ReadOnly = True
        Me.dgProfiles.RowHeadersVisible = False
        Me.dgProfiles.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgProfiles.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.dgProfiles.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.dgProfiles.ShowCellToolTips = False
        Me.dgProfiles.Size = New System.Drawing.Size(339, 184)
        Me.dgProfiles.TabIndex = 1
        '
        'ProfNum
        '
        Me.ProfNum.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.ProfNum.HeaderText = "ID"
        Me.ProfNum.Name = "ProfNum"
        Me.ProfNum.ReadOnly = True
        Me.ProfNum.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.ProfNum.Width = 46
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn1.HeaderText = "Irradiance profile  name"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
        Me.DataGridViewTextBoxColumn1.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        '
        'tabArrays
        '
        Me.tabArrays.BackColor = System.Drawing.SystemColors.Control
        Me.tabArrays.Controls.Add(Me.dgArrays)
        Me.tabArrays.Location = New System.Drawing.Point(4, 22)
        Me.tabArrays.Margin = New System.Windows.Forms.Padding(0)
        Me.tabArrays.Name = "tabArrays"
        Me.tabArrays.Size = New System.Drawing.Size(339, 184)
        Me.tabArrays.TabIndex = 2
        Me.tabArrays.Text = "Arrays"
        '
        'dgArrays
        '
        Me.dgArrays.AllowUserToAddRows = False
        Me.dgArrays.AllowUserToDeleteRows = False
        Me.dgArrays.AllowUserToResizeColumns = False
        Me.dgArrays.AllowUserToResizeRows = False
        Me.dgArrays.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.dgArrays.BackgroundColor = System.Drawing.SystemColors.Control
        Me.dgArrays.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgArrays.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ID, Me.Arrays})
        Me.dgArrays.GridColor = System.Drawing.SystemColors.Control
        Me.dgArrays.Location = New System.Drawing.Point(0, 0)
        Me.dgArrays.MultiSelect = False
        Me.dgArrays.Name = "dgArrays"
        Me.dgArrays.ReadOnly = True
        Me.dgArrays.RowHeadersVisible = False
        Me.dgArrays.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgArrays.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.dgArrays.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.dgArrays.Size = New System.Drawing.Size(339, 184)
        Me.dgArrays.TabIndex = 0
        '
        'ID
        '
        Me.ID.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.ID.HeaderText = "ID"
        Me.ID.Name = "ID"
        Me.ID.ReadOnly = True
        Me.ID.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.ID.Width = 46
        '
        'Arrays
        '
        Me.Arrays.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.Arrays.HeaderText = "Array name"
        Me.Arrays.Name = "Arrays"
        Me.Arrays.ReadOnly = True
        '
        'RtChartMpp
        '
        Me.RtChartMpp.IsEnableHPan = False
        Me.RtChartMpp.IsEnableHZoom = False
        Me.RtChartMpp.IsEnableVZoom = False
        Me.RtChartMpp.IsEnableWheelZoom = False
        Me.RtChartMpp.IsPrintFillPage = False
        Me.RtChartMpp.IsPrintKeepAspectRatio = False
        Me.RtChartMpp.IsPrintScaleAll = False
        Me.RtChartMpp.IsShowContextMenu = False
        Me.RtChartMpp.IsShowCopyMessage = False
        Me.RtChartMpp.Location = New System.Drawing.Point(815, 5)
        Me.RtChartMpp.Margin = New System.Windows.Forms.Padding(4)
        Me.RtChartMpp.Name = "RtChartMpp"
        Me.RtChartMpp.ScrollGrace = 0R
        Me.RtChartMpp.ScrollMaxX = 0R
        Me.RtChartMpp.ScrollMaxY = 0R
        Me.RtChartMpp.ScrollMaxY2 = 0R
        Me.RtChartMpp.ScrollMinX = 0R
        Me.RtChartMpp.ScrollMinY = 0R
        Me.RtChartMpp.ScrollMinY2 = 0R
        Me.RtChartMpp.Size = New System.Drawing.Size(80, 400)
        Me.RtChartMpp.TabIndex = 2
        '
        'RtChartIV
        '
        Me.RtChartIV.Location = New System.Drawing.Point(412, 5)
        Me.RtChartIV.Margin = New System.Windows.Forms.Padding(4)
        Me.RtChartIV.Name = "RtChartIV"
        Me.RtChartIV.ScrollGrace = 0R
        Me.RtChartIV.ScrollMaxX = 0R
        Me.RtChartIV.ScrollMaxY = 0R
        Me.RtChartIV.ScrollMaxY2 = 0R
        Me.RtChartIV.ScrollMinX = 0R
        Me.RtChartIV.ScrollMinY = 0R
        Me.RtChartIV.ScrollMinY2 = 0R
        Me.RtChartIV.Size = New System.Drawing.Size(400, 400)
        Me.RtChartIV.TabIndex = 1
        '
        'RtChartET
        '
        Me.RtChartET.Location = New System.Drawing.Point(5, 5)
        Me.RtChartET.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.RtChartET.Name = "RtChartET"
        Me.RtChartET.ScrollGrace = 0R
        Me.RtChartET.ScrollMaxX = 0R
        Me.RtChartET.ScrollMaxY = 0R
        Me.RtChartET.ScrollMaxY2 = 0R
        Me.RtChartET.ScrollMinX = 0R
        Me.RtChartET.ScrollMinY = 0R
        Me.RtChartET.ScrollMinY2 = 0R
        Me.RtChartET.Size = New System.Drawing.Size(400, 400)
        Me.RtChartET.TabIndex = 0
        '
        'ChannelsPanel
        '
        Me.ChannelsPanel.AutoScroll = True
        Me.ChannelsPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ChannelsPanel.Location = New System.Drawing.Point(0, 0)
        Me.ChannelsPanel.Name = "ChannelsPanel"
        Me.ChannelsPanel.Padding = New System.Windows.Forms.Padding(3)
        Me.ChannelsPanel.Size = New System.Drawing.Size(334, 695)
        Me.ChannelsPanel.TabIndex = 0
        '
        'FormMain
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(1264, 778)
        Me.Controls.Add(Me.tabMain)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.MainMenu)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MainMenu
        Me.MaximumSize = New System.Drawing.Size(1280, POINTS)
        Me.MinimumSize = New System.Drawing.Size(400, 200)
        Me.Name = "FormMain"
        Me.Text = "BelmeRix Solar Array Simulator"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.MainMenu.ResumeLayout(False)
        Me.MainMenu.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.tabMain.ResumeLayout(False)
        Me.tabIV.ResumeLayout(False)
        Me.ResultsPanel.ResumeLayout(False)
        Me.tabSC.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.gbIVC.ResumeLayout(False)
        Me.gbIVC.PerformLayout()
        CType(Me.dgDynamic, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbMPP.ResumeLayout(False)
        Me.gbMPP.PerformLayout()
        Me.tabDragFrom.ResumeLayout(False)
        Me.tabCurves.ResumeLayout(False)
        CType(Me.dgCurves, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabProfiles.ResumeLayout(False)
        CType(Me.dgProfiles, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabArrays.ResumeLayout(False)
        CType(Me.dgArrays, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
