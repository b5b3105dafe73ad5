Partial Class Form1
    Inherits System.Windows.Forms.Form

    'NOTE: the following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TestTabPage = New System.Windows.Forms.TabPage
        Me.ExitButton1 = New System.Windows.Forms.Button
        Me.GroupBox12 = New System.Windows.Forms.GroupBox
        Me.TestDownlinkButton = New System.Windows.Forms.Button
        Me.TestUplinkButton = New System.Windows.Forms.Button
        Me.TestAllButton = New System.Windows.Forms.Button
        Me.GroupBox7 = New System.Windows.Forms.GroupBox
        Me.KeepDUTCheckBox = New System.Windows.Forms.CheckBox
        Me.DUTClearButton = New System.Windows.Forms.Button
        Me.ImportMEIDCheckBox = New System.Windows.Forms.CheckBox
        Me.Label32 = New System.Windows.Forms.Label
        Me.Label31 = New System.Windows.Forms.Label
        Me.Label30 = New System.Windows.Forms.Label
        Me.MEIDTextBox = New System.Windows.Forms.TextBox
        Me.ModelTextBox = New System.Windows.Forms.TextBox
        Me.ManufacturerTextBox = New System.Windows.Forms.TextBox
        Me.DeviceEditButton = New System.Windows.Forms.Button
        Me.GroupBox6 = New System.Windows.Forms.GroupBox
        Me.OperatorTextBox = New System.Windows.Forms.TextBox
        Me.OperatorEditButton = New System.Windows.Forms.Button
        Me.TotalVerdictTextBox = New System.Windows.Forms.TextBox
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.Label44 = New System.Windows.Forms.Label
        Me.Label45 = New System.Windows.Forms.Label
        Me.DownlinkDevTextBox = New System.Windows.Forms.TextBox
        Me.Label40 = New System.Windows.Forms.Label
        Me.Label41 = New System.Windows.Forms.Label
        Me.RLRTextBox = New System.Windows.Forms.TextBox
        Me.Label36 = New System.Windows.Forms.Label
        Me.Label37 = New System.Windows.Forms.Label
        Me.Label29 = New System.Windows.Forms.Label
        Me.Label28 = New System.Windows.Forms.Label
        Me.Label25 = New System.Windows.Forms.Label
        Me.RLRAverageTextBox = New System.Windows.Forms.TextBox
        Me.DownlinkPictureBox = New System.Windows.Forms.PictureBox
        Me.Label21 = New System.Windows.Forms.Label
        Me.DownlinkMedianTextBox = New System.Windows.Forms.TextBox
        Me.Label22 = New System.Windows.Forms.Label
        Me.DownlinkAverageTextBox = New System.Windows.Forms.TextBox
        Me.DownlinkMosTextBox = New System.Windows.Forms.TextBox
        Me.Label23 = New System.Windows.Forms.Label
        Me.DownlinkVerdictTextBox = New System.Windows.Forms.TextBox
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.Label42 = New System.Windows.Forms.Label
        Me.Label43 = New System.Windows.Forms.Label
        Me.UplinkDevTextBox = New System.Windows.Forms.TextBox
        Me.Label38 = New System.Windows.Forms.Label
        Me.Label39 = New System.Windows.Forms.Label
        Me.SLRTextBox = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label35 = New System.Windows.Forms.Label
        Me.Label27 = New System.Windows.Forms.Label
        Me.Label26 = New System.Windows.Forms.Label
        Me.Label24 = New System.Windows.Forms.Label
        Me.SLRAverageTextBox = New System.Windows.Forms.TextBox
        Me.UplinkPictureBox = New System.Windows.Forms.PictureBox
        Me.Label20 = New System.Windows.Forms.Label
        Me.UplinkMedianTextBox = New System.Windows.Forms.TextBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.UplinkAverageTextBox = New System.Windows.Forms.TextBox
        Me.UplinkMosTextBox = New System.Windows.Forms.TextBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.UplinkVerdictTextBox = New System.Windows.Forms.TextBox
        Me.ResultsTabPage = New System.Windows.Forms.TabPage
        Me.ResultsDataGrid = New System.Windows.Forms.DataGrid
        Me.ResultsContextMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.SelectAllToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.DeselectAllToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.ExportSelectedResultsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ExportAllResultsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ReportSelectedResultsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ReportAllResultsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ClearMarkedResultToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ClearSelectedResultsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ClearAllResultsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SaveResultsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.LoadResultsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DataGridTableStyle2 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTextBoxColumn6 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.DataGridBoolColumn2 = New System.Windows.Forms.DataGridBoolColumn
        Me.DataGridTextBoxColumn7 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.DataGridTextBoxColumn8 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.DataGridTextBoxColumn9 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.DataGridTextBoxColumn10 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.DataGridTextBoxColumn11 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.DataGridTextBoxColumn12 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.DataGridTextBoxColumn13 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.DataGridTextBoxColumn14 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.DataGridTextBoxColumn15 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.DataGridTextBoxColumn16 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.DataGridTextBoxColumn17 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.DataGridTextBoxColumn18 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.DataGridTextBoxColumn19 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.DataGridTextBoxColumn20 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.DataGridTextBoxColumn21 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.GroupBox28 = New System.Windows.Forms.GroupBox
        Me.FormatAllRadioButton = New System.Windows.Forms.RadioButton
        Me.FormatCompatibleRadioButton = New System.Windows.Forms.RadioButton
        Me.Label58 = New System.Windows.Forms.Label
        Me.ExportSelectedButton = New System.Windows.Forms.Button
        Me.AutoExportCheckBox = New System.Windows.Forms.CheckBox
        Me.ExportAllButton = New System.Windows.Forms.Button
        Me.CloseButton1 = New System.Windows.Forms.Button
        Me.ReportGroupBox = New System.Windows.Forms.GroupBox
        Me.PreviewCheckBox = New System.Windows.Forms.CheckBox
        Me.ReportAllButton = New System.Windows.Forms.Button
        Me.ReportSelectedButton = New System.Windows.Forms.Button
        Me.CalibrationTabPage = New System.Windows.Forms.TabPage
        Me.CloseButton2 = New System.Windows.Forms.Button
        Me.GroupBox9 = New System.Windows.Forms.GroupBox
        Me.GroupBox11 = New System.Windows.Forms.GroupBox
        Me.SelectiveCheckBox = New System.Windows.Forms.CheckBox
        Me.Frequency250HzRadioButton = New System.Windows.Forms.RadioButton
        Me.Frequency1kHzRadioButton = New System.Windows.Forms.RadioButton
        Me.GroupBox10 = New System.Windows.Forms.GroupBox
        Me.Level10PaRadioButton = New System.Windows.Forms.RadioButton
        Me.Level1PaRadioButton = New System.Windows.Forms.RadioButton
        Me.GroupBox8 = New System.Windows.Forms.GroupBox
        Me.GroupBox15 = New System.Windows.Forms.GroupBox
        Me.DownlinkReferenceAllButton = New System.Windows.Forms.Button
        Me.DownlinkReferenceSelectButton = New System.Windows.Forms.Button
        Me.DownlinkReferenceListButton = New System.Windows.Forms.Button
        Me.GroupBox13 = New System.Windows.Forms.GroupBox
        Me.UplinkReferenceAllButton = New System.Windows.Forms.Button
        Me.UplinkReferenceSelectButton = New System.Windows.Forms.Button
        Me.UplinkReferenceListButton = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.EncoderCalFileTextBox = New System.Windows.Forms.TextBox
        Me.EncoderCalBrowseButton = New System.Windows.Forms.Button
        Me.EncoderCalValueTextBox = New System.Windows.Forms.TextBox
        Me.EncoderCalEnterButton = New System.Windows.Forms.Button
        Me.Label5 = New System.Windows.Forms.Label
        Me.DecoderCalFileTextBox = New System.Windows.Forms.TextBox
        Me.DecoderCalBrowseButton = New System.Windows.Forms.Button
        Me.DecoderCalValueTextBox = New System.Windows.Forms.TextBox
        Me.DecoderCalEnterButton2 = New System.Windows.Forms.Button
        Me.Label4 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.EarComboBox = New System.Windows.Forms.ComboBox
        Me.EarCalValueTextBox = New System.Windows.Forms.TextBox
        Me.EarCalibrationButton = New System.Windows.Forms.Button
        Me.OpenEarFileButton = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.EarCalFileTextBox = New System.Windows.Forms.TextBox
        Me.GroupBox27 = New System.Windows.Forms.GroupBox
        Me.MouthCalValueTextBox = New System.Windows.Forms.TextBox
        Me.GroupBox26 = New System.Windows.Forms.GroupBox
        Me.Label62 = New System.Windows.Forms.Label
        Me.PointCountUpDown = New System.Windows.Forms.NumericUpDown
        Me.Label63 = New System.Windows.Forms.Label
        Me.Label64 = New System.Windows.Forms.Label
        Me.UpperFreqUpDown = New System.Windows.Forms.NumericUpDown
        Me.Label65 = New System.Windows.Forms.Label
        Me.Label66 = New System.Windows.Forms.Label
        Me.LowerFreqUpDown = New System.Windows.Forms.NumericUpDown
        Me.OpenMouthFileButton1 = New System.Windows.Forms.Button
        Me.MouthCalibrationButton = New System.Windows.Forms.Button
        Me.Label67 = New System.Windows.Forms.Label
        Me.MouthCalFileTextBox = New System.Windows.Forms.TextBox
        Me.MouthSelectiveCheckBox = New System.Windows.Forms.CheckBox
        Me.GroupBox25 = New System.Windows.Forms.GroupBox
        Me.MicCalValueTextBox = New System.Windows.Forms.TextBox
        Me.MicCalibrationButton = New System.Windows.Forms.Button
        Me.OpenMicFileButton = New System.Windows.Forms.Button
        Me.Label59 = New System.Windows.Forms.Label
        Me.MicCalFileTextBox = New System.Windows.Forms.TextBox
        Me.SetupTabPage = New System.Windows.Forms.TabPage
        Me.SignalDataGrid = New System.Windows.Forms.DataGrid
        Me.SignalsContextMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.SelectAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DeselectAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AddSignalToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.EditMarkedSignalToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MoveMarkedSignalUpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MoveMarkedSignalDownToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.RemoveMarkedSignalToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.RemoveSelectedSignalsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.RemoveAllSignalsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SaveSignalListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.LoadSignalListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DataGridTableStyle1 = New System.Windows.Forms.DataGridTableStyle
        Me.DataGridTextBoxColumn1 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.DataGridBoolColumn1 = New System.Windows.Forms.DataGridBoolColumn
        Me.DataGridTextBoxColumn2 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.DataGridTextBoxColumn3 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.DataGridTextBoxColumn4 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.DataGridTextBoxColumn5 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.LRLimitCheckBox = New System.Windows.Forms.CheckBox
        Me.MOSLimitCheckBox = New System.Windows.Forms.CheckBox
        Me.IgnoreErrorLabel = New System.Windows.Forms.Label
        Me.IgnoreLowestNumericUpDown = New System.Windows.Forms.NumericUpDown
        Me.MedianRadioButton = New System.Windows.Forms.RadioButton
        Me.Label7 = New System.Windows.Forms.Label
        Me.AverageRadioButton = New System.Windows.Forms.RadioButton
        Me.IgnoreHighestNumericUpDown = New System.Windows.Forms.NumericUpDown
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.DLMosNumericUpDown = New System.Windows.Forms.NumericUpDown
        Me.Label14 = New System.Windows.Forms.Label
        Me.ULMosNumericUpDown = New System.Windows.Forms.NumericUpDown
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.RLRUpperNumericUpDown = New System.Windows.Forms.NumericUpDown
        Me.Label11 = New System.Windows.Forms.Label
        Me.RLRLowerNumericUpDown = New System.Windows.Forms.NumericUpDown
        Me.SLRUpperNumericUpDown = New System.Windows.Forms.NumericUpDown
        Me.Label10 = New System.Windows.Forms.Label
        Me.SLRLowerNumericUpDown = New System.Windows.Forms.NumericUpDown
        Me.Panel6 = New System.Windows.Forms.Panel
        Me.GroupBox21 = New System.Windows.Forms.GroupBox
        Me.LRAllRadioButton = New System.Windows.Forms.RadioButton
        Me.LRSingleRadioButton = New System.Windows.Forms.RadioButton
        Me.NoLRRadioButton = New System.Windows.Forms.RadioButton
        Me.LRSignalNumericUpDown = New System.Windows.Forms.NumericUpDown
        Me.GroupBox20 = New System.Windows.Forms.GroupBox
        Me.SuperWidebandRadioButton = New System.Windows.Forms.RadioButton
        Me.WidebandRadioButton = New System.Windows.Forms.RadioButton
        Me.NarrowbandRadioButton = New System.Windows.Forms.RadioButton
        Me.CloseButton3 = New System.Windows.Forms.Button
        Me.GroupBox14 = New System.Windows.Forms.GroupBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.MinLevelUpDown = New System.Windows.Forms.NumericUpDown
        Me.MinLevelCheckBox = New System.Windows.Forms.CheckBox
        Me.PathGroupBox = New System.Windows.Forms.GroupBox
        Me.PolqaNBRadioButton = New System.Windows.Forms.RadioButton
        Me.PesqWBRadioButton = New System.Windows.Forms.RadioButton
        Me.PolqaSWBRadioButton = New System.Windows.Forms.RadioButton
        Me.PesqNBRadioButton = New System.Windows.Forms.RadioButton
        Me.DownButton = New System.Windows.Forms.Button
        Me.UpButton = New System.Windows.Forms.Button
        Me.RemoveButton = New System.Windows.Forms.Button
        Me.EditButton = New System.Windows.Forms.Button
        Me.AddButton = New System.Windows.Forms.Button
        Me.DelayTabPage = New System.Windows.Forms.TabPage
        Me.CloseButton5 = New System.Windows.Forms.Button
        Me.GroupBox24 = New System.Windows.Forms.GroupBox
        Me.Label54 = New System.Windows.Forms.Label
        Me.BurstDownlinkLevelUpDown = New System.Windows.Forms.NumericUpDown
        Me.Label56 = New System.Windows.Forms.Label
        Me.Label50 = New System.Windows.Forms.Label
        Me.BurstUplinkLevelUpDown = New System.Windows.Forms.NumericUpDown
        Me.Label51 = New System.Windows.Forms.Label
        Me.GroupBox23 = New System.Windows.Forms.GroupBox
        Me.Label52 = New System.Windows.Forms.Label
        Me.CCDownlinkLevelUpDown = New System.Windows.Forms.NumericUpDown
        Me.Label53 = New System.Windows.Forms.Label
        Me.AllowZeroCheckBox = New System.Windows.Forms.CheckBox
        Me.Label49 = New System.Windows.Forms.Label
        Me.CCUplinkLevelUpDown = New System.Windows.Forms.NumericUpDown
        Me.Label48 = New System.Windows.Forms.Label
        Me.MinSNUpDown = New System.Windows.Forms.NumericUpDown
        Me.DelaySignalComboBox = New System.Windows.Forms.ComboBox
        Me.Label57 = New System.Windows.Forms.Label
        Me.Label46 = New System.Windows.Forms.Label
        Me.LengthUpDown = New System.Windows.Forms.NumericUpDown
        Me.Label55 = New System.Windows.Forms.Label
        Me.SpeedFactorUpDown = New System.Windows.Forms.NumericUpDown
        Me.Label47 = New System.Windows.Forms.Label
        Me.GroupBox22 = New System.Windows.Forms.GroupBox
        Me.SineBurstRadioButton = New System.Windows.Forms.RadioButton
        Me.CrosscorrelationRadioButton = New System.Windows.Forms.RadioButton
        Me.CMWRemoteTabPage = New System.Windows.Forms.TabPage
        Me.CloseButton4 = New System.Windows.Forms.Button
        Me.CMWIDTextBox = New System.Windows.Forms.TextBox
        Me.CMWSearchButton = New System.Windows.Forms.Button
        Me.GroupBox16 = New System.Windows.Forms.GroupBox
        Me.CMWUSBComboBox = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.GroupBox17 = New System.Windows.Forms.GroupBox
        Me.CMWLANEnterButton = New System.Windows.Forms.Button
        Me.CMWLANComboBox = New System.Windows.Forms.ComboBox
        Me.Label33 = New System.Windows.Forms.Label
        Me.GroupBox18 = New System.Windows.Forms.GroupBox
        Me.CMWGPIBComboBox = New System.Windows.Forms.ComboBox
        Me.Label34 = New System.Windows.Forms.Label
        Me.GroupBox19 = New System.Windows.Forms.GroupBox
        Me.CMWUSBRadioButton = New System.Windows.Forms.RadioButton
        Me.CMWOffRadioButton = New System.Windows.Forms.RadioButton
        Me.CMWLANRadioButton = New System.Windows.Forms.RadioButton
        Me.CMWGPIBRadioButton = New System.Windows.Forms.RadioButton
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar
        Me.ErrorToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel
        Me.StatusToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel
        Me.CMWToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel
        Me.TraceToolStripDropDownButton = New System.Windows.Forms.ToolStripDropDownButton
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.TabControl1.SuspendLayout()
        Me.TestTabPage.SuspendLayout()
        Me.GroupBox12.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        CType(Me.DownlinkPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox4.SuspendLayout()
        CType(Me.UplinkPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ResultsTabPage.SuspendLayout()
        CType(Me.ResultsDataGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ResultsContextMenu.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.GroupBox28.SuspendLayout()
        Me.ReportGroupBox.SuspendLayout()
        Me.CalibrationTabPage.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        Me.GroupBox11.SuspendLayout()
        Me.GroupBox10.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.GroupBox15.SuspendLayout()
        Me.GroupBox13.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox27.SuspendLayout()
        Me.GroupBox26.SuspendLayout()
        CType(Me.PointCountUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UpperFreqUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LowerFreqUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox25.SuspendLayout()
        Me.SetupTabPage.SuspendLayout()
        CType(Me.SignalDataGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SignalsContextMenu.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.IgnoreLowestNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.IgnoreHighestNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DLMosNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ULMosNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RLRUpperNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RLRLowerNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SLRUpperNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SLRLowerNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel6.SuspendLayout()
        Me.GroupBox21.SuspendLayout()
        CType(Me.LRSignalNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox20.SuspendLayout()
        Me.GroupBox14.SuspendLayout()
        CType(Me.MinLevelUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PathGroupBox.SuspendLayout()
        Me.DelayTabPage.SuspendLayout()
        Me.GroupBox24.SuspendLayout()
        CType(Me.BurstDownlinkLevelUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BurstUplinkLevelUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox23.SuspendLayout()
        CType(Me.CCDownlinkLevelUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CCUplinkLevelUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MinSNUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LengthUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SpeedFactorUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox22.SuspendLayout()
        Me.CMWRemoteTabPage.SuspendLayout()
        Me.GroupBox16.SuspendLayout()
        Me.GroupBox17.SuspendLayout()
        Me.GroupBox18.SuspendLayout()
        Me.GroupBox19.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TestTabPage)
        Me.TabControl1.Controls.Add(Me.ResultsTabPage)
        Me.TabControl1.Controls.Add(Me.CalibrationTabPage)
        Me.TabControl1.Controls.Add(Me.SetupTabPage)
        Me.TabControl1.Controls.Add(Me.DelayTabPage)
        Me.TabControl1.Controls.Add(Me.CMWRemoteTabPage)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(784, 540)
        Me.TabControl1.TabIndex = 0
        '
        'TestTabPage
        '
        Me.TestTabPage.Controls.Add(Me.ExitButton1)
        Me.TestTabPage.Controls.Add(Me.GroupBox12)
        Me.TestTabPage.Controls.Add(Me.GroupBox7)
        Me.TestTabPage.Controls.Add(Me.GroupBox6)
        Me.TestTabPage.Controls.Add(Me.TotalVerdictTextBox)
        Me.TestTabPage.Controls.Add(Me.GroupBox5)
        Me.TestTabPage.Controls.Add(Me.GroupBox4)
        Me.TestTabPage.Location = New System.Drawing.Point(4, 22)
        Me.TestTabPage.Name = "TestTabPage"
        Me.TestTabPage.Size = New System.Drawing.Size(776, 514)
        Me.TestTabPage.TabIndex = 0
        Me.TestTabPage.Text = "Test"
        Me.TestTabPage.UseVisualStyleBackColor = True
        '
        'ExitButton1
        '
        Me.ExitButton1.Location = New System.Drawing.Point(693, 462)
        Me.ExitButton1.Name = "ExitButton1"
        Me.ExitButton1.Size = New System.Drawing.Size(75, 49)
        Me.ExitButton1.TabIndex = 2
        Me.ExitButton1.Text = "Exit Program"
        Me.ExitButton1.UseVisualStyleBackColor = True
        '
        'GroupBox12
        '
        Me.GroupBox12.Controls.Add(Me.TestDownlinkButton)
        Me.GroupBox12.Controls.Add(Me.TestUplinkButton)
        Me.GroupBox12.Controls.Add(Me.TestAllButton)
        Me.GroupBox12.Location = New System.Drawing.Point(8, 462)
        Me.GroupBox12.Name = "GroupBox12"
        Me.GroupBox12.Size = New System.Drawing.Size(679, 49)
        Me.GroupBox12.TabIndex = 1
        Me.GroupBox12.TabStop = False
        Me.GroupBox12.Text = "Test Control"
        '
        'TestDownlinkButton
        '
        Me.TestDownlinkButton.Location = New System.Drawing.Point(218, 19)
        Me.TestDownlinkButton.Name = "TestDownlinkButton"
        Me.TestDownlinkButton.Size = New System.Drawing.Size(100, 23)
        Me.TestDownlinkButton.TabIndex = 2
        Me.TestDownlinkButton.Text = "Test Downlink"
        Me.TestDownlinkButton.UseVisualStyleBackColor = True
        '
        'TestUplinkButton
        '
        Me.TestUplinkButton.Location = New System.Drawing.Point(112, 19)
        Me.TestUplinkButton.Name = "TestUplinkButton"
        Me.TestUplinkButton.Size = New System.Drawing.Size(100, 23)
        Me.TestUplinkButton.TabIndex = 1
        Me.TestUplinkButton.Text = "Test Uplink"
        Me.TestUplinkButton.UseVisualStyleBackColor = True
        '
        'TestAllButton
        '
        Me.TestAllButton.Location = New System.Drawing.Point(6, 19)
        Me.TestAllButton.Name = "TestAllButton"
        Me.TestAllButton.Size = New System.Drawing.Size(100, 23)
        Me.TestAllButton.TabIndex = 0
        Me.TestAllButton.Text = "Test All"
        Me.TestAllButton.UseVisualStyleBackColor = True
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.KeepDUTCheckBox)
        Me.GroupBox7.Controls.Add(Me.DUTClearButton)
        Me.GroupBox7.Controls.Add(Me.ImportMEIDCheckBox)
        Me.GroupBox7.Controls.Add(Me.Label32)
        Me.GroupBox7.Controls.Add(Me.Label31)
        Me.GroupBox7.Controls.Add(Me.Label30)
        Me.GroupBox7.Controls.Add(Me.MEIDTextBox)
        Me.GroupBox7.Controls.Add(Me.ModelTextBox)
        Me.GroupBox7.Controls.Add(Me.ManufacturerTextBox)
        Me.GroupBox7.Controls.Add(Me.DeviceEditButton)
        Me.GroupBox7.Location = New System.Drawing.Point(142, 363)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(431, 93)
        Me.GroupBox7.TabIndex = 4
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "Device under Test"
        '
        'KeepDUTCheckBox
        '
        Me.KeepDUTCheckBox.AutoSize = True
        Me.KeepDUTCheckBox.Location = New System.Drawing.Point(216, 63)
        Me.KeepDUTCheckBox.Name = "KeepDUTCheckBox"
        Me.KeepDUTCheckBox.Size = New System.Drawing.Size(51, 17)
        Me.KeepDUTCheckBox.TabIndex = 2
        Me.KeepDUTCheckBox.Text = "Keep"
        Me.KeepDUTCheckBox.UseVisualStyleBackColor = True
        '
        'DUTClearButton
        '
        Me.DUTClearButton.Location = New System.Drawing.Point(106, 59)
        Me.DUTClearButton.Name = "DUTClearButton"
        Me.DUTClearButton.Size = New System.Drawing.Size(75, 23)
        Me.DUTClearButton.TabIndex = 1
        Me.DUTClearButton.Text = "Clear"
        Me.DUTClearButton.UseVisualStyleBackColor = True
        '
        'ImportMEIDCheckBox
        '
        Me.ImportMEIDCheckBox.AutoSize = True
        Me.ImportMEIDCheckBox.Location = New System.Drawing.Point(288, 63)
        Me.ImportMEIDCheckBox.Name = "ImportMEIDCheckBox"
        Me.ImportMEIDCheckBox.Size = New System.Drawing.Size(138, 17)
        Me.ImportMEIDCheckBox.TabIndex = 3
        Me.ImportMEIDCheckBox.Text = "Import MEID from CMW"
        Me.ImportMEIDCheckBox.UseVisualStyleBackColor = True
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(288, 15)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(34, 13)
        Me.Label32.TabIndex = 7
        Me.Label32.Text = "MEID"
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(147, 15)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(36, 13)
        Me.Label31.TabIndex = 6
        Me.Label31.Text = "Model"
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(7, 15)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(70, 13)
        Me.Label30.TabIndex = 5
        Me.Label30.Text = "Manufacturer"
        '
        'MEIDTextBox
        '
        Me.MEIDTextBox.Location = New System.Drawing.Point(288, 34)
        Me.MEIDTextBox.Name = "MEIDTextBox"
        Me.MEIDTextBox.ReadOnly = True
        Me.MEIDTextBox.Size = New System.Drawing.Size(135, 20)
        Me.MEIDTextBox.TabIndex = 4
        Me.MEIDTextBox.TabStop = False
        '
        'ModelTextBox
        '
        Me.ModelTextBox.Location = New System.Drawing.Point(147, 34)
        Me.ModelTextBox.Name = "ModelTextBox"
        Me.ModelTextBox.ReadOnly = True
        Me.ModelTextBox.Size = New System.Drawing.Size(135, 20)
        Me.ModelTextBox.TabIndex = 3
        Me.ModelTextBox.TabStop = False
        '
        'ManufacturerTextBox
        '
        Me.ManufacturerTextBox.Location = New System.Drawing.Point(6, 34)
        Me.ManufacturerTextBox.Name = "ManufacturerTextBox"
        Me.ManufacturerTextBox.ReadOnly = True
        Me.ManufacturerTextBox.Size = New System.Drawing.Size(135, 20)
        Me.ManufacturerTextBox.TabIndex = 2
        Me.ManufacturerTextBox.TabStop = False
        '
        'DeviceEditButton
        '
        Me.DeviceEditButton.Location = New System.Drawing.Point(6, 59)
        Me.DeviceEditButton.Name = "DeviceEditButton"
        Me.DeviceEditButton.Size = New System.Drawing.Size(75, 23)
        Me.DeviceEditButton.TabIndex = 0
        Me.DeviceEditButton.Text = "Edit"
        Me.DeviceEditButton.UseVisualStyleBackColor = True
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.OperatorTextBox)
        Me.GroupBox6.Controls.Add(Me.OperatorEditButton)
        Me.GroupBox6.Location = New System.Drawing.Point(9, 363)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(126, 93)
        Me.GroupBox6.TabIndex = 3
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Operator"
        '
        'OperatorTextBox
        '
        Me.OperatorTextBox.Location = New System.Drawing.Point(6, 34)
        Me.OperatorTextBox.Name = "OperatorTextBox"
        Me.OperatorTextBox.ReadOnly = True
        Me.OperatorTextBox.ShortcutsEnabled = False
        Me.OperatorTextBox.Size = New System.Drawing.Size(114, 20)
        Me.OperatorTextBox.TabIndex = 1
        Me.OperatorTextBox.TabStop = False
        '
        'OperatorEditButton
        '
        Me.OperatorEditButton.Location = New System.Drawing.Point(6, 59)
        Me.OperatorEditButton.Name = "OperatorEditButton"
        Me.OperatorEditButton.Size = New System.Drawing.Size(75, 23)
        Me.OperatorEditButton.TabIndex = 0
        Me.OperatorEditButton.Text = "Edit"
        Me.OperatorEditButton.UseVisualStyleBackColor = True
        '
        'TotalVerdictTextBox
        '
        Me.TotalVerdictTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.TotalVerdictTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 50.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TotalVerdictTextBox.Location = New System.Drawing.Point(579, 373)
        Me.TotalVerdictTextBox.Name = "TotalVerdictTextBox"
        Me.TotalVerdictTextBox.ReadOnly = True
        Me.TotalVerdictTextBox.Size = New System.Drawing.Size(189, 83)
        Me.TotalVerdictTextBox.TabIndex = 2
        Me.TotalVerdictTextBox.TabStop = False
        Me.TotalVerdictTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.Label44)
        Me.GroupBox5.Controls.Add(Me.Label45)
        Me.GroupBox5.Controls.Add(Me.DownlinkDevTextBox)
        Me.GroupBox5.Controls.Add(Me.Label40)
        Me.GroupBox5.Controls.Add(Me.Label41)
        Me.GroupBox5.Controls.Add(Me.RLRTextBox)
        Me.GroupBox5.Controls.Add(Me.Label36)
        Me.GroupBox5.Controls.Add(Me.Label37)
        Me.GroupBox5.Controls.Add(Me.Label29)
        Me.GroupBox5.Controls.Add(Me.Label28)
        Me.GroupBox5.Controls.Add(Me.Label25)
        Me.GroupBox5.Controls.Add(Me.RLRAverageTextBox)
        Me.GroupBox5.Controls.Add(Me.DownlinkPictureBox)
        Me.GroupBox5.Controls.Add(Me.Label21)
        Me.GroupBox5.Controls.Add(Me.DownlinkMedianTextBox)
        Me.GroupBox5.Controls.Add(Me.Label22)
        Me.GroupBox5.Controls.Add(Me.DownlinkAverageTextBox)
        Me.GroupBox5.Controls.Add(Me.DownlinkMosTextBox)
        Me.GroupBox5.Controls.Add(Me.Label23)
        Me.GroupBox5.Controls.Add(Me.DownlinkVerdictTextBox)
        Me.GroupBox5.Location = New System.Drawing.Point(9, 183)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(759, 174)
        Me.GroupBox5.TabIndex = 1
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Downlink"
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.Location = New System.Drawing.Point(316, 56)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(31, 13)
        Me.Label44.TabIndex = 28
        Me.Label44.Text = "MOS"
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.Location = New System.Drawing.Point(316, 69)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(46, 13)
        Me.Label45.TabIndex = 27
        Me.Label45.Text = "StdDev."
        '
        'DownlinkDevTextBox
        '
        Me.DownlinkDevTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DownlinkDevTextBox.Location = New System.Drawing.Point(369, 51)
        Me.DownlinkDevTextBox.Name = "DownlinkDevTextBox"
        Me.DownlinkDevTextBox.ReadOnly = True
        Me.DownlinkDevTextBox.Size = New System.Drawing.Size(50, 31)
        Me.DownlinkDevTextBox.TabIndex = 26
        Me.DownlinkDevTextBox.TabStop = False
        Me.DownlinkDevTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.Location = New System.Drawing.Point(57, 125)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(29, 13)
        Me.Label40.TabIndex = 25
        Me.Label40.Text = "RLR"
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.Location = New System.Drawing.Point(57, 138)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(47, 13)
        Me.Label41.TabIndex = 24
        Me.Label41.Text = "Average"
        '
        'RLRTextBox
        '
        Me.RLRTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RLRTextBox.Location = New System.Drawing.Point(60, 92)
        Me.RLRTextBox.Name = "RLRTextBox"
        Me.RLRTextBox.ReadOnly = True
        Me.RLRTextBox.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.RLRTextBox.Size = New System.Drawing.Size(359, 22)
        Me.RLRTextBox.TabIndex = 23
        Me.RLRTextBox.TabStop = False
        Me.RLRTextBox.WordWrap = False
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(266, 125)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(51, 13)
        Me.Label36.TabIndex = 22
        Me.Label36.Text = "Downlink"
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(266, 138)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(40, 13)
        Me.Label37.TabIndex = 21
        Me.Label37.Text = "Verdict"
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(189, 56)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(31, 13)
        Me.Label29.TabIndex = 20
        Me.Label29.Text = "MOS"
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(57, 56)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(31, 13)
        Me.Label28.TabIndex = 19
        Me.Label28.Text = "MOS"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(7, 97)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(29, 13)
        Me.Label25.TabIndex = 18
        Me.Label25.Text = "RLR"
        '
        'RLRAverageTextBox
        '
        Me.RLRAverageTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RLRAverageTextBox.Location = New System.Drawing.Point(114, 120)
        Me.RLRAverageTextBox.Name = "RLRAverageTextBox"
        Me.RLRAverageTextBox.ReadOnly = True
        Me.RLRAverageTextBox.Size = New System.Drawing.Size(117, 31)
        Me.RLRAverageTextBox.TabIndex = 17
        Me.RLRAverageTextBox.TabStop = False
        Me.RLRAverageTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'DownlinkPictureBox
        '
        Me.DownlinkPictureBox.Location = New System.Drawing.Point(425, 19)
        Me.DownlinkPictureBox.Name = "DownlinkPictureBox"
        Me.DownlinkPictureBox.Size = New System.Drawing.Size(320, 145)
        Me.DownlinkPictureBox.TabIndex = 16
        Me.DownlinkPictureBox.TabStop = False
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(189, 69)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(42, 13)
        Me.Label21.TabIndex = 15
        Me.Label21.Text = "Median"
        '
        'DownlinkMedianTextBox
        '
        Me.DownlinkMedianTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DownlinkMedianTextBox.Location = New System.Drawing.Point(242, 51)
        Me.DownlinkMedianTextBox.Name = "DownlinkMedianTextBox"
        Me.DownlinkMedianTextBox.ReadOnly = True
        Me.DownlinkMedianTextBox.Size = New System.Drawing.Size(50, 31)
        Me.DownlinkMedianTextBox.TabIndex = 14
        Me.DownlinkMedianTextBox.TabStop = False
        Me.DownlinkMedianTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(57, 69)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(47, 13)
        Me.Label22.TabIndex = 13
        Me.Label22.Text = "Average"
        '
        'DownlinkAverageTextBox
        '
        Me.DownlinkAverageTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DownlinkAverageTextBox.Location = New System.Drawing.Point(114, 51)
        Me.DownlinkAverageTextBox.Name = "DownlinkAverageTextBox"
        Me.DownlinkAverageTextBox.ReadOnly = True
        Me.DownlinkAverageTextBox.Size = New System.Drawing.Size(50, 31)
        Me.DownlinkAverageTextBox.TabIndex = 12
        Me.DownlinkAverageTextBox.TabStop = False
        Me.DownlinkAverageTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'DownlinkMosTextBox
        '
        Me.DownlinkMosTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DownlinkMosTextBox.Location = New System.Drawing.Point(60, 23)
        Me.DownlinkMosTextBox.Name = "DownlinkMosTextBox"
        Me.DownlinkMosTextBox.ReadOnly = True
        Me.DownlinkMosTextBox.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.DownlinkMosTextBox.Size = New System.Drawing.Size(359, 22)
        Me.DownlinkMosTextBox.TabIndex = 11
        Me.DownlinkMosTextBox.TabStop = False
        Me.DownlinkMosTextBox.WordWrap = False
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(7, 28)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(31, 13)
        Me.Label23.TabIndex = 10
        Me.Label23.Text = "MOS"
        '
        'DownlinkVerdictTextBox
        '
        Me.DownlinkVerdictTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.DownlinkVerdictTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DownlinkVerdictTextBox.Location = New System.Drawing.Point(319, 120)
        Me.DownlinkVerdictTextBox.Name = "DownlinkVerdictTextBox"
        Me.DownlinkVerdictTextBox.ReadOnly = True
        Me.DownlinkVerdictTextBox.Size = New System.Drawing.Size(100, 44)
        Me.DownlinkVerdictTextBox.TabIndex = 4
        Me.DownlinkVerdictTextBox.TabStop = False
        Me.DownlinkVerdictTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Label42)
        Me.GroupBox4.Controls.Add(Me.Label43)
        Me.GroupBox4.Controls.Add(Me.UplinkDevTextBox)
        Me.GroupBox4.Controls.Add(Me.Label38)
        Me.GroupBox4.Controls.Add(Me.Label39)
        Me.GroupBox4.Controls.Add(Me.SLRTextBox)
        Me.GroupBox4.Controls.Add(Me.Label9)
        Me.GroupBox4.Controls.Add(Me.Label35)
        Me.GroupBox4.Controls.Add(Me.Label27)
        Me.GroupBox4.Controls.Add(Me.Label26)
        Me.GroupBox4.Controls.Add(Me.Label24)
        Me.GroupBox4.Controls.Add(Me.SLRAverageTextBox)
        Me.GroupBox4.Controls.Add(Me.UplinkPictureBox)
        Me.GroupBox4.Controls.Add(Me.Label20)
        Me.GroupBox4.Controls.Add(Me.UplinkMedianTextBox)
        Me.GroupBox4.Controls.Add(Me.Label17)
        Me.GroupBox4.Controls.Add(Me.UplinkAverageTextBox)
        Me.GroupBox4.Controls.Add(Me.UplinkMosTextBox)
        Me.GroupBox4.Controls.Add(Me.Label16)
        Me.GroupBox4.Controls.Add(Me.UplinkVerdictTextBox)
        Me.GroupBox4.Location = New System.Drawing.Point(9, 4)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(759, 173)
        Me.GroupBox4.TabIndex = 0
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Uplink"
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.Location = New System.Drawing.Point(316, 54)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(31, 13)
        Me.Label42.TabIndex = 22
        Me.Label42.Text = "MOS"
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.Location = New System.Drawing.Point(316, 67)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(46, 13)
        Me.Label43.TabIndex = 21
        Me.Label43.Text = "StdDev."
        '
        'UplinkDevTextBox
        '
        Me.UplinkDevTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UplinkDevTextBox.Location = New System.Drawing.Point(369, 49)
        Me.UplinkDevTextBox.Name = "UplinkDevTextBox"
        Me.UplinkDevTextBox.ReadOnly = True
        Me.UplinkDevTextBox.Size = New System.Drawing.Size(50, 31)
        Me.UplinkDevTextBox.TabIndex = 20
        Me.UplinkDevTextBox.TabStop = False
        Me.UplinkDevTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Location = New System.Drawing.Point(57, 122)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(28, 13)
        Me.Label38.TabIndex = 19
        Me.Label38.Text = "SLR"
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Location = New System.Drawing.Point(57, 135)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(47, 13)
        Me.Label39.TabIndex = 18
        Me.Label39.Text = "Average"
        '
        'SLRTextBox
        '
        Me.SLRTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SLRTextBox.Location = New System.Drawing.Point(60, 89)
        Me.SLRTextBox.Name = "SLRTextBox"
        Me.SLRTextBox.ReadOnly = True
        Me.SLRTextBox.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.SLRTextBox.Size = New System.Drawing.Size(359, 22)
        Me.SLRTextBox.TabIndex = 17
        Me.SLRTextBox.TabStop = False
        Me.SLRTextBox.WordWrap = False
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(266, 122)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(37, 13)
        Me.Label9.TabIndex = 16
        Me.Label9.Text = "Uplink"
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(266, 135)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(40, 13)
        Me.Label35.TabIndex = 15
        Me.Label35.Text = "Verdict"
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(189, 54)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(31, 13)
        Me.Label27.TabIndex = 14
        Me.Label27.Text = "MOS"
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(57, 54)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(31, 13)
        Me.Label26.TabIndex = 13
        Me.Label26.Text = "MOS"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(7, 94)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(28, 13)
        Me.Label24.TabIndex = 12
        Me.Label24.Text = "SLR"
        '
        'SLRAverageTextBox
        '
        Me.SLRAverageTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SLRAverageTextBox.Location = New System.Drawing.Point(114, 117)
        Me.SLRAverageTextBox.Name = "SLRAverageTextBox"
        Me.SLRAverageTextBox.ReadOnly = True
        Me.SLRAverageTextBox.Size = New System.Drawing.Size(117, 31)
        Me.SLRAverageTextBox.TabIndex = 11
        Me.SLRAverageTextBox.TabStop = False
        Me.SLRAverageTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'UplinkPictureBox
        '
        Me.UplinkPictureBox.Location = New System.Drawing.Point(425, 17)
        Me.UplinkPictureBox.Name = "UplinkPictureBox"
        Me.UplinkPictureBox.Size = New System.Drawing.Size(320, 145)
        Me.UplinkPictureBox.TabIndex = 10
        Me.UplinkPictureBox.TabStop = False
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(189, 67)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(42, 13)
        Me.Label20.TabIndex = 9
        Me.Label20.Text = "Median"
        '
        'UplinkMedianTextBox
        '
        Me.UplinkMedianTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UplinkMedianTextBox.Location = New System.Drawing.Point(242, 49)
        Me.UplinkMedianTextBox.Name = "UplinkMedianTextBox"
        Me.UplinkMedianTextBox.ReadOnly = True
        Me.UplinkMedianTextBox.Size = New System.Drawing.Size(50, 31)
        Me.UplinkMedianTextBox.TabIndex = 8
        Me.UplinkMedianTextBox.TabStop = False
        Me.UplinkMedianTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(57, 67)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(47, 13)
        Me.Label17.TabIndex = 7
        Me.Label17.Text = "Average"
        '
        'UplinkAverageTextBox
        '
        Me.UplinkAverageTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UplinkAverageTextBox.Location = New System.Drawing.Point(114, 49)
        Me.UplinkAverageTextBox.Name = "UplinkAverageTextBox"
        Me.UplinkAverageTextBox.ReadOnly = True
        Me.UplinkAverageTextBox.Size = New System.Drawing.Size(50, 31)
        Me.UplinkAverageTextBox.TabIndex = 6
        Me.UplinkAverageTextBox.TabStop = False
        Me.UplinkAverageTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'UplinkMosTextBox
        '
        Me.UplinkMosTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UplinkMosTextBox.Location = New System.Drawing.Point(60, 21)
        Me.UplinkMosTextBox.Name = "UplinkMosTextBox"
        Me.UplinkMosTextBox.ReadOnly = True
        Me.UplinkMosTextBox.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.UplinkMosTextBox.Size = New System.Drawing.Size(359, 22)
        Me.UplinkMosTextBox.TabIndex = 5
        Me.UplinkMosTextBox.TabStop = False
        Me.UplinkMosTextBox.WordWrap = False
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(7, 26)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(31, 13)
        Me.Label16.TabIndex = 4
        Me.Label16.Text = "MOS"
        '
        'UplinkVerdictTextBox
        '
        Me.UplinkVerdictTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.UplinkVerdictTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UplinkVerdictTextBox.Location = New System.Drawing.Point(319, 117)
        Me.UplinkVerdictTextBox.Name = "UplinkVerdictTextBox"
        Me.UplinkVerdictTextBox.ReadOnly = True
        Me.UplinkVerdictTextBox.Size = New System.Drawing.Size(100, 44)
        Me.UplinkVerdictTextBox.TabIndex = 3
        Me.UplinkVerdictTextBox.TabStop = False
        Me.UplinkVerdictTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ResultsTabPage
        '
        Me.ResultsTabPage.Controls.Add(Me.ResultsDataGrid)
        Me.ResultsTabPage.Controls.Add(Me.Panel2)
        Me.ResultsTabPage.Location = New System.Drawing.Point(4, 22)
        Me.ResultsTabPage.Name = "ResultsTabPage"
        Me.ResultsTabPage.Size = New System.Drawing.Size(776, 514)
        Me.ResultsTabPage.TabIndex = 3
        Me.ResultsTabPage.Text = "Results"
        Me.ResultsTabPage.UseVisualStyleBackColor = True
        '
        'ResultsDataGrid
        '
        Me.ResultsDataGrid.CaptionText = "Results"
        Me.ResultsDataGrid.ContextMenuStrip = Me.ResultsContextMenu
        Me.ResultsDataGrid.DataMember = ""
        Me.ResultsDataGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ResultsDataGrid.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ResultsDataGrid.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.ResultsDataGrid.Location = New System.Drawing.Point(0, 0)
        Me.ResultsDataGrid.Name = "ResultsDataGrid"
        Me.ResultsDataGrid.Size = New System.Drawing.Size(776, 399)
        Me.ResultsDataGrid.TabIndex = 0
        Me.ResultsDataGrid.TableStyles.AddRange(New System.Windows.Forms.DataGridTableStyle() {Me.DataGridTableStyle2})
        '
        'ResultsContextMenu
        '
        Me.ResultsContextMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SelectAllToolStripMenuItem1, Me.DeselectAllToolStripMenuItem1, Me.ExportSelectedResultsToolStripMenuItem, Me.ExportAllResultsToolStripMenuItem, Me.ReportSelectedResultsToolStripMenuItem, Me.ReportAllResultsToolStripMenuItem, Me.ClearMarkedResultToolStripMenuItem, Me.ClearSelectedResultsToolStripMenuItem, Me.ClearAllResultsToolStripMenuItem, Me.SaveResultsToolStripMenuItem, Me.LoadResultsToolStripMenuItem})
        Me.ResultsContextMenu.Name = "ResultsContextMenu"
        Me.ResultsContextMenu.Size = New System.Drawing.Size(193, 246)
        '
        'SelectAllToolStripMenuItem1
        '
        Me.SelectAllToolStripMenuItem1.Name = "SelectAllToolStripMenuItem1"
        Me.SelectAllToolStripMenuItem1.Size = New System.Drawing.Size(192, 22)
        Me.SelectAllToolStripMenuItem1.Text = "Select all"
        '
        'DeselectAllToolStripMenuItem1
        '
        Me.DeselectAllToolStripMenuItem1.Name = "DeselectAllToolStripMenuItem1"
        Me.DeselectAllToolStripMenuItem1.Size = New System.Drawing.Size(192, 22)
        Me.DeselectAllToolStripMenuItem1.Text = "Deselect all"
        '
        'ExportSelectedResultsToolStripMenuItem
        '
        Me.ExportSelectedResultsToolStripMenuItem.Name = "ExportSelectedResultsToolStripMenuItem"
        Me.ExportSelectedResultsToolStripMenuItem.Size = New System.Drawing.Size(192, 22)
        Me.ExportSelectedResultsToolStripMenuItem.Text = "Export selected results"
        '
        'ExportAllResultsToolStripMenuItem
        '
        Me.ExportAllResultsToolStripMenuItem.Name = "ExportAllResultsToolStripMenuItem"
        Me.ExportAllResultsToolStripMenuItem.Size = New System.Drawing.Size(192, 22)
        Me.ExportAllResultsToolStripMenuItem.Text = "Export all results"
        '
        'ReportSelectedResultsToolStripMenuItem
        '
        Me.ReportSelectedResultsToolStripMenuItem.Name = "ReportSelectedResultsToolStripMenuItem"
        Me.ReportSelectedResultsToolStripMenuItem.Size = New System.Drawing.Size(192, 22)
        Me.ReportSelectedResultsToolStripMenuItem.Text = "Report selected results"
        '
        'ReportAllResultsToolStripMenuItem
        '
        Me.ReportAllResultsToolStripMenuItem.Name = "ReportAllResultsToolStripMenuItem"
        Me.ReportAllResultsToolStripMenuItem.Size = New System.Drawing.Size(192, 22)
        Me.ReportAllResultsToolStripMenuItem.Text = "Report all results"
        '
        'ClearMarkedResultToolStripMenuItem
        '
        Me.ClearMarkedResultToolStripMenuItem.Name = "ClearMarkedResultToolStripMenuItem"
        Me.ClearMarkedResultToolStripMenuItem.Size = New System.Drawing.Size(192, 22)
        Me.ClearMarkedResultToolStripMenuItem.Text = "Clear marked result"
        '
        'ClearSelectedResultsToolStripMenuItem
        '
        Me.ClearSelectedResultsToolStripMenuItem.Name = "ClearSelectedResultsToolStripMenuItem"
        Me.ClearSelectedResultsToolStripMenuItem.Size = New System.Drawing.Size(192, 22)
        Me.ClearSelectedResultsToolStripMenuItem.Text = "Clear selected results"
        '
        'ClearAllResultsToolStripMenuItem
        '
        Me.ClearAllResultsToolStripMenuItem.Name = "ClearAllResultsToolStripMenuItem"
        Me.ClearAllResultsToolStripMenuItem.Size = New System.Drawing.Size(192, 22)
        Me.ClearAllResultsToolStripMenuItem.Text = "Clear all results"
        '
        'SaveResultsToolStripMenuItem
        '
        Me.SaveResultsToolStripMenuItem.Name = "SaveResultsToolStripMenuItem"
        Me.SaveResultsToolStripMenuItem.Size = New System.Drawing.Size(192, 22)
        Me.SaveResultsToolStripMenuItem.Text = "Save results"
        '
        'LoadResultsToolStripMenuItem
        '
        Me.LoadResultsToolStripMenuItem.Name = "LoadResultsToolStripMenuItem"
        Me.LoadResultsToolStripMenuItem.Size = New System.Drawing.Size(192, 22)
        Me.LoadResultsToolStripMenuItem.Text = "Load results"
        '
        'DataGridTableStyle2
        '
        Me.DataGridTableStyle2.DataGrid = Me.ResultsDataGrid
        Me.DataGridTableStyle2.GridColumnStyles.AddRange(New System.Windows.Forms.DataGridColumnStyle() {Me.DataGridTextBoxColumn6, Me.DataGridBoolColumn2, Me.DataGridTextBoxColumn7, Me.DataGridTextBoxColumn8, Me.DataGridTextBoxColumn9, Me.DataGridTextBoxColumn10, Me.DataGridTextBoxColumn11, Me.DataGridTextBoxColumn12, Me.DataGridTextBoxColumn13, Me.DataGridTextBoxColumn14, Me.DataGridTextBoxColumn15, Me.DataGridTextBoxColumn16, Me.DataGridTextBoxColumn17, Me.DataGridTextBoxColumn18, Me.DataGridTextBoxColumn19, Me.DataGridTextBoxColumn20, Me.DataGridTextBoxColumn21})
        Me.DataGridTableStyle2.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle2.MappingName = "Result"
        '
        'DataGridTextBoxColumn6
        '
        Me.DataGridTextBoxColumn6.Alignment = System.Windows.Forms.HorizontalAlignment.Right
        Me.DataGridTextBoxColumn6.Format = ""
        Me.DataGridTextBoxColumn6.FormatInfo = Nothing
        Me.DataGridTextBoxColumn6.HeaderText = "No."
        Me.DataGridTextBoxColumn6.MappingName = "No"
        Me.DataGridTextBoxColumn6.NullText = "---"
        Me.DataGridTextBoxColumn6.ReadOnly = True
        Me.DataGridTextBoxColumn6.Width = 0
        '
        'DataGridBoolColumn2
        '
        Me.DataGridBoolColumn2.AllowNull = False
        Me.DataGridBoolColumn2.HeaderText = "Sel."
        Me.DataGridBoolColumn2.MappingName = "Select"
        Me.DataGridBoolColumn2.Width = 25
        '
        'DataGridTextBoxColumn7
        '
        Me.DataGridTextBoxColumn7.Format = ""
        Me.DataGridTextBoxColumn7.FormatInfo = Nothing
        Me.DataGridTextBoxColumn7.HeaderText = "TEST_TIME_UTC"
        Me.DataGridTextBoxColumn7.MappingName = "TestDateTime"
        Me.DataGridTextBoxColumn7.ReadOnly = True
        Me.DataGridTextBoxColumn7.Width = 125
        '
        'DataGridTextBoxColumn8
        '
        Me.DataGridTextBoxColumn8.Format = ""
        Me.DataGridTextBoxColumn8.FormatInfo = Nothing
        Me.DataGridTextBoxColumn8.HeaderText = "USER_ID"
        Me.DataGridTextBoxColumn8.MappingName = "TestOperator"
        Me.DataGridTextBoxColumn8.ReadOnly = True
        Me.DataGridTextBoxColumn8.Width = 75
        '
        'DataGridTextBoxColumn9
        '
        Me.DataGridTextBoxColumn9.Format = ""
        Me.DataGridTextBoxColumn9.FormatInfo = Nothing
        Me.DataGridTextBoxColumn9.HeaderText = "MAKE"
        Me.DataGridTextBoxColumn9.MappingName = "Manufacturer"
        Me.DataGridTextBoxColumn9.ReadOnly = True
        Me.DataGridTextBoxColumn9.Width = 75
        '
        'DataGridTextBoxColumn10
        '
        Me.DataGridTextBoxColumn10.Format = ""
        Me.DataGridTextBoxColumn10.FormatInfo = Nothing
        Me.DataGridTextBoxColumn10.HeaderText = "MEID"
        Me.DataGridTextBoxColumn10.MappingName = "MEID"
        Me.DataGridTextBoxColumn10.ReadOnly = True
        Me.DataGridTextBoxColumn10.Width = 125
        '
        'DataGridTextBoxColumn11
        '
        Me.DataGridTextBoxColumn11.Format = ""
        Me.DataGridTextBoxColumn11.FormatInfo = Nothing
        Me.DataGridTextBoxColumn11.HeaderText = "DL_COUNT"
        Me.DataGridTextBoxColumn11.MappingName = "DownlinkCount"
        Me.DataGridTextBoxColumn11.ReadOnly = True
        Me.DataGridTextBoxColumn11.Width = 25
        '
        'DataGridTextBoxColumn12
        '
        Me.DataGridTextBoxColumn12.Format = "0.00"
        Me.DataGridTextBoxColumn12.FormatInfo = Nothing
        Me.DataGridTextBoxColumn12.HeaderText = "MEAN_DL_MOS"
        Me.DataGridTextBoxColumn12.MappingName = "MeanDownlinkMOS"
        Me.DataGridTextBoxColumn12.ReadOnly = True
        Me.DataGridTextBoxColumn12.Width = 50
        '
        'DataGridTextBoxColumn13
        '
        Me.DataGridTextBoxColumn13.Format = "0.00"
        Me.DataGridTextBoxColumn13.FormatInfo = Nothing
        Me.DataGridTextBoxColumn13.HeaderText = "MAX_DL_MOS"
        Me.DataGridTextBoxColumn13.MappingName = "MaxDownlinkMos"
        Me.DataGridTextBoxColumn13.ReadOnly = True
        Me.DataGridTextBoxColumn13.Width = 50
        '
        'DataGridTextBoxColumn14
        '
        Me.DataGridTextBoxColumn14.Format = "0.00"
        Me.DataGridTextBoxColumn14.FormatInfo = Nothing
        Me.DataGridTextBoxColumn14.HeaderText = "DL_STD_DEV"
        Me.DataGridTextBoxColumn14.MappingName = "DownlinkMOSStdDev"
        Me.DataGridTextBoxColumn14.ReadOnly = True
        Me.DataGridTextBoxColumn14.Width = 50
        '
        'DataGridTextBoxColumn15
        '
        Me.DataGridTextBoxColumn15.Format = "0.00"
        Me.DataGridTextBoxColumn15.FormatInfo = Nothing
        Me.DataGridTextBoxColumn15.HeaderText = "MEAN_RLR"
        Me.DataGridTextBoxColumn15.MappingName = "MeanRLR"
        Me.DataGridTextBoxColumn15.ReadOnly = True
        Me.DataGridTextBoxColumn15.Width = 50
        '
        'DataGridTextBoxColumn16
        '
        Me.DataGridTextBoxColumn16.Format = ""
        Me.DataGridTextBoxColumn16.FormatInfo = Nothing
        Me.DataGridTextBoxColumn16.HeaderText = "UL_COUNT"
        Me.DataGridTextBoxColumn16.MappingName = "UplinkCount"
        Me.DataGridTextBoxColumn16.ReadOnly = True
        Me.DataGridTextBoxColumn16.Width = 25
        '
        'DataGridTextBoxColumn17
        '
        Me.DataGridTextBoxColumn17.Format = "0.00"
        Me.DataGridTextBoxColumn17.FormatInfo = Nothing
        Me.DataGridTextBoxColumn17.HeaderText = "MEAN_UL_MOS"
        Me.DataGridTextBoxColumn17.MappingName = "MeanUplinkMOS"
        Me.DataGridTextBoxColumn17.ReadOnly = True
        Me.DataGridTextBoxColumn17.Width = 50
        '
        'DataGridTextBoxColumn18
        '
        Me.DataGridTextBoxColumn18.Format = "0.00"
        Me.DataGridTextBoxColumn18.FormatInfo = Nothing
        Me.DataGridTextBoxColumn18.HeaderText = "MEDIAN_UL_MOS"
        Me.DataGridTextBoxColumn18.MappingName = "MedianUplinkMOS"
        Me.DataGridTextBoxColumn18.ReadOnly = True
        Me.DataGridTextBoxColumn18.Width = 50
        '
        'DataGridTextBoxColumn19
        '
        Me.DataGridTextBoxColumn19.Format = "0.00"
        Me.DataGridTextBoxColumn19.FormatInfo = Nothing
        Me.DataGridTextBoxColumn19.HeaderText = "MAX_UL_MOS"
        Me.DataGridTextBoxColumn19.MappingName = "MaxUplinkMOS"
        Me.DataGridTextBoxColumn19.ReadOnly = True
        Me.DataGridTextBoxColumn19.Width = 50
        '
        'DataGridTextBoxColumn20
        '
        Me.DataGridTextBoxColumn20.Format = "0.00"
        Me.DataGridTextBoxColumn20.FormatInfo = Nothing
        Me.DataGridTextBoxColumn20.HeaderText = "UL_STD_DEV"
        Me.DataGridTextBoxColumn20.MappingName = "UplinkMOSStdDev"
        Me.DataGridTextBoxColumn20.ReadOnly = True
        Me.DataGridTextBoxColumn20.Width = 50
        '
        'DataGridTextBoxColumn21
        '
        Me.DataGridTextBoxColumn21.Format = "0.00"
        Me.DataGridTextBoxColumn21.FormatInfo = Nothing
        Me.DataGridTextBoxColumn21.HeaderText = "MEAN_SLR"
        Me.DataGridTextBoxColumn21.MappingName = "MeanSLR"
        Me.DataGridTextBoxColumn21.ReadOnly = True
        Me.DataGridTextBoxColumn21.Width = 50
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.GroupBox28)
        Me.Panel2.Controls.Add(Me.CloseButton1)
        Me.Panel2.Controls.Add(Me.ReportGroupBox)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(0, 399)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(776, 115)
        Me.Panel2.TabIndex = 1
        '
        'GroupBox28
        '
        Me.GroupBox28.Controls.Add(Me.FormatAllRadioButton)
        Me.GroupBox28.Controls.Add(Me.FormatCompatibleRadioButton)
        Me.GroupBox28.Controls.Add(Me.Label58)
        Me.GroupBox28.Controls.Add(Me.ExportSelectedButton)
        Me.GroupBox28.Controls.Add(Me.AutoExportCheckBox)
        Me.GroupBox28.Controls.Add(Me.ExportAllButton)
        Me.GroupBox28.Location = New System.Drawing.Point(8, 11)
        Me.GroupBox28.Name = "GroupBox28"
        Me.GroupBox28.Size = New System.Drawing.Size(640, 48)
        Me.GroupBox28.TabIndex = 0
        Me.GroupBox28.TabStop = False
        Me.GroupBox28.Text = "Export"
        '
        'FormatAllRadioButton
        '
        Me.FormatAllRadioButton.AutoSize = True
        Me.FormatAllRadioButton.Location = New System.Drawing.Point(519, 23)
        Me.FormatAllRadioButton.Name = "FormatAllRadioButton"
        Me.FormatAllRadioButton.Size = New System.Drawing.Size(62, 17)
        Me.FormatAllRadioButton.TabIndex = 5
        Me.FormatAllRadioButton.Text = "All Data"
        Me.FormatAllRadioButton.UseVisualStyleBackColor = True
        '
        'FormatCompatibleRadioButton
        '
        Me.FormatCompatibleRadioButton.AutoSize = True
        Me.FormatCompatibleRadioButton.Checked = True
        Me.FormatCompatibleRadioButton.Location = New System.Drawing.Point(436, 23)
        Me.FormatCompatibleRadioButton.Name = "FormatCompatibleRadioButton"
        Me.FormatCompatibleRadioButton.Size = New System.Drawing.Size(77, 17)
        Me.FormatCompatibleRadioButton.TabIndex = 4
        Me.FormatCompatibleRadioButton.TabStop = True
        Me.FormatCompatibleRadioButton.Text = "Compatible"
        Me.FormatCompatibleRadioButton.UseVisualStyleBackColor = True
        '
        'Label58
        '
        Me.Label58.AutoSize = True
        Me.Label58.Location = New System.Drawing.Point(391, 25)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(39, 13)
        Me.Label58.TabIndex = 3
        Me.Label58.Text = "Format"
        '
        'ExportSelectedButton
        '
        Me.ExportSelectedButton.Location = New System.Drawing.Point(118, 20)
        Me.ExportSelectedButton.Name = "ExportSelectedButton"
        Me.ExportSelectedButton.Size = New System.Drawing.Size(106, 23)
        Me.ExportSelectedButton.TabIndex = 1
        Me.ExportSelectedButton.Text = "Export Selected"
        '
        'AutoExportCheckBox
        '
        Me.AutoExportCheckBox.AutoSize = True
        Me.AutoExportCheckBox.Checked = True
        Me.AutoExportCheckBox.CheckState = System.Windows.Forms.CheckState.Checked
        Me.AutoExportCheckBox.Location = New System.Drawing.Point(7, 24)
        Me.AutoExportCheckBox.Name = "AutoExportCheckBox"
        Me.AutoExportCheckBox.Size = New System.Drawing.Size(106, 17)
        Me.AutoExportCheckBox.TabIndex = 0
        Me.AutoExportCheckBox.Text = "Automatic Export"
        Me.AutoExportCheckBox.UseVisualStyleBackColor = True
        '
        'ExportAllButton
        '
        Me.ExportAllButton.Location = New System.Drawing.Point(230, 20)
        Me.ExportAllButton.Name = "ExportAllButton"
        Me.ExportAllButton.Size = New System.Drawing.Size(106, 23)
        Me.ExportAllButton.TabIndex = 2
        Me.ExportAllButton.Text = "Export All"
        '
        'CloseButton1
        '
        Me.CloseButton1.Location = New System.Drawing.Point(693, 63)
        Me.CloseButton1.Name = "CloseButton1"
        Me.CloseButton1.Size = New System.Drawing.Size(75, 49)
        Me.CloseButton1.TabIndex = 2
        Me.CloseButton1.Text = "Exit Program"
        Me.CloseButton1.UseVisualStyleBackColor = True
        '
        'ReportGroupBox
        '
        Me.ReportGroupBox.Controls.Add(Me.PreviewCheckBox)
        Me.ReportGroupBox.Controls.Add(Me.ReportAllButton)
        Me.ReportGroupBox.Controls.Add(Me.ReportSelectedButton)
        Me.ReportGroupBox.Location = New System.Drawing.Point(8, 64)
        Me.ReportGroupBox.Name = "ReportGroupBox"
        Me.ReportGroupBox.Size = New System.Drawing.Size(640, 48)
        Me.ReportGroupBox.TabIndex = 1
        Me.ReportGroupBox.TabStop = False
        Me.ReportGroupBox.Text = "Report"
        Me.ReportGroupBox.Visible = False
        '
        'PreviewCheckBox
        '
        Me.PreviewCheckBox.Location = New System.Drawing.Point(6, 18)
        Me.PreviewCheckBox.Name = "PreviewCheckBox"
        Me.PreviewCheckBox.Size = New System.Drawing.Size(72, 24)
        Me.PreviewCheckBox.TabIndex = 0
        Me.PreviewCheckBox.Text = "Preview"
        '
        'ReportAllButton
        '
        Me.ReportAllButton.Location = New System.Drawing.Point(230, 18)
        Me.ReportAllButton.Name = "ReportAllButton"
        Me.ReportAllButton.Size = New System.Drawing.Size(106, 23)
        Me.ReportAllButton.TabIndex = 2
        Me.ReportAllButton.Text = "Report All"
        '
        'ReportSelectedButton
        '
        Me.ReportSelectedButton.Location = New System.Drawing.Point(118, 18)
        Me.ReportSelectedButton.Name = "ReportSelectedButton"
        Me.ReportSelectedButton.Size = New System.Drawing.Size(106, 23)
        Me.ReportSelectedButton.TabIndex = 1
        Me.ReportSelectedButton.Text = "Report Selected"
        '
        'CalibrationTabPage
        '
        Me.CalibrationTabPage.Controls.Add(Me.CloseButton2)
        Me.CalibrationTabPage.Controls.Add(Me.GroupBox9)
        Me.CalibrationTabPage.Controls.Add(Me.GroupBox8)
        Me.CalibrationTabPage.Controls.Add(Me.GroupBox2)
        Me.CalibrationTabPage.Controls.Add(Me.GroupBox1)
        Me.CalibrationTabPage.Controls.Add(Me.GroupBox27)
        Me.CalibrationTabPage.Controls.Add(Me.GroupBox25)
        Me.CalibrationTabPage.Location = New System.Drawing.Point(4, 22)
        Me.CalibrationTabPage.Name = "CalibrationTabPage"
        Me.CalibrationTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.CalibrationTabPage.Size = New System.Drawing.Size(776, 514)
        Me.CalibrationTabPage.TabIndex = 1
        Me.CalibrationTabPage.Text = "Calibration"
        Me.CalibrationTabPage.UseVisualStyleBackColor = True
        '
        'CloseButton2
        '
        Me.CloseButton2.Location = New System.Drawing.Point(693, 462)
        Me.CloseButton2.Name = "CloseButton2"
        Me.CloseButton2.Size = New System.Drawing.Size(75, 49)
        Me.CloseButton2.TabIndex = 5
        Me.CloseButton2.Text = "Exit Program"
        Me.CloseButton2.UseVisualStyleBackColor = True
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.GroupBox11)
        Me.GroupBox9.Controls.Add(Me.GroupBox10)
        Me.GroupBox9.Location = New System.Drawing.Point(8, 7)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(378, 66)
        Me.GroupBox9.TabIndex = 0
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Text = "Microphone / ear calibration"
        '
        'GroupBox11
        '
        Me.GroupBox11.Controls.Add(Me.SelectiveCheckBox)
        Me.GroupBox11.Controls.Add(Me.Frequency250HzRadioButton)
        Me.GroupBox11.Controls.Add(Me.Frequency1kHzRadioButton)
        Me.GroupBox11.Location = New System.Drawing.Point(136, 15)
        Me.GroupBox11.Name = "GroupBox11"
        Me.GroupBox11.Size = New System.Drawing.Size(236, 44)
        Me.GroupBox11.TabIndex = 1
        Me.GroupBox11.TabStop = False
        Me.GroupBox11.Text = "Frequency"
        '
        'SelectiveCheckBox
        '
        Me.SelectiveCheckBox.Checked = True
        Me.SelectiveCheckBox.CheckState = System.Windows.Forms.CheckState.Checked
        Me.SelectiveCheckBox.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SelectiveCheckBox.Location = New System.Drawing.Point(150, 16)
        Me.SelectiveCheckBox.Name = "SelectiveCheckBox"
        Me.SelectiveCheckBox.Size = New System.Drawing.Size(80, 24)
        Me.SelectiveCheckBox.TabIndex = 2
        Me.SelectiveCheckBox.Text = "Selective"
        '
        'Frequency250HzRadioButton
        '
        Me.Frequency250HzRadioButton.AutoSize = True
        Me.Frequency250HzRadioButton.Location = New System.Drawing.Point(65, 19)
        Me.Frequency250HzRadioButton.Name = "Frequency250HzRadioButton"
        Me.Frequency250HzRadioButton.Size = New System.Drawing.Size(59, 17)
        Me.Frequency250HzRadioButton.TabIndex = 1
        Me.Frequency250HzRadioButton.TabStop = True
        Me.Frequency250HzRadioButton.Text = "250 Hz"
        Me.Frequency250HzRadioButton.UseVisualStyleBackColor = True
        '
        'Frequency1kHzRadioButton
        '
        Me.Frequency1kHzRadioButton.AutoSize = True
        Me.Frequency1kHzRadioButton.Checked = True
        Me.Frequency1kHzRadioButton.Location = New System.Drawing.Point(6, 19)
        Me.Frequency1kHzRadioButton.Name = "Frequency1kHzRadioButton"
        Me.Frequency1kHzRadioButton.Size = New System.Drawing.Size(53, 17)
        Me.Frequency1kHzRadioButton.TabIndex = 0
        Me.Frequency1kHzRadioButton.TabStop = True
        Me.Frequency1kHzRadioButton.Text = "1 kHz"
        Me.Frequency1kHzRadioButton.UseVisualStyleBackColor = True
        '
        'GroupBox10
        '
        Me.GroupBox10.Controls.Add(Me.Level10PaRadioButton)
        Me.GroupBox10.Controls.Add(Me.Level1PaRadioButton)
        Me.GroupBox10.Location = New System.Drawing.Point(7, 15)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Size = New System.Drawing.Size(123, 45)
        Me.GroupBox10.TabIndex = 0
        Me.GroupBox10.TabStop = False
        Me.GroupBox10.Text = "Level"
        '
        'Level10PaRadioButton
        '
        Me.Level10PaRadioButton.AutoSize = True
        Me.Level10PaRadioButton.Location = New System.Drawing.Point(59, 19)
        Me.Level10PaRadioButton.Name = "Level10PaRadioButton"
        Me.Level10PaRadioButton.Size = New System.Drawing.Size(53, 17)
        Me.Level10PaRadioButton.TabIndex = 1
        Me.Level10PaRadioButton.TabStop = True
        Me.Level10PaRadioButton.Text = "10 Pa"
        Me.Level10PaRadioButton.UseVisualStyleBackColor = True
        '
        'Level1PaRadioButton
        '
        Me.Level1PaRadioButton.AutoSize = True
        Me.Level1PaRadioButton.Checked = True
        Me.Level1PaRadioButton.Location = New System.Drawing.Point(6, 19)
        Me.Level1PaRadioButton.Name = "Level1PaRadioButton"
        Me.Level1PaRadioButton.Size = New System.Drawing.Size(47, 17)
        Me.Level1PaRadioButton.TabIndex = 0
        Me.Level1PaRadioButton.TabStop = True
        Me.Level1PaRadioButton.Text = "1 Pa"
        Me.Level1PaRadioButton.UseVisualStyleBackColor = True
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.GroupBox15)
        Me.GroupBox8.Controls.Add(Me.GroupBox13)
        Me.GroupBox8.Controls.Add(Me.Label1)
        Me.GroupBox8.Location = New System.Drawing.Point(392, 275)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(370, 160)
        Me.GroupBox8.TabIndex = 0
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "Reference Spectrum Calibration"
        '
        'GroupBox15
        '
        Me.GroupBox15.Controls.Add(Me.DownlinkReferenceAllButton)
        Me.GroupBox15.Controls.Add(Me.DownlinkReferenceSelectButton)
        Me.GroupBox15.Controls.Add(Me.DownlinkReferenceListButton)
        Me.GroupBox15.Location = New System.Drawing.Point(6, 94)
        Me.GroupBox15.Name = "GroupBox15"
        Me.GroupBox15.Size = New System.Drawing.Size(358, 53)
        Me.GroupBox15.TabIndex = 1
        Me.GroupBox15.TabStop = False
        Me.GroupBox15.Text = "Downlink Direction"
        '
        'DownlinkReferenceAllButton
        '
        Me.DownlinkReferenceAllButton.Location = New System.Drawing.Point(252, 21)
        Me.DownlinkReferenceAllButton.Name = "DownlinkReferenceAllButton"
        Me.DownlinkReferenceAllButton.Size = New System.Drawing.Size(100, 23)
        Me.DownlinkReferenceAllButton.TabIndex = 2
        Me.DownlinkReferenceAllButton.Text = "All Available Files"
        Me.DownlinkReferenceAllButton.UseVisualStyleBackColor = True
        '
        'DownlinkReferenceSelectButton
        '
        Me.DownlinkReferenceSelectButton.Location = New System.Drawing.Point(130, 21)
        Me.DownlinkReferenceSelectButton.Name = "DownlinkReferenceSelectButton"
        Me.DownlinkReferenceSelectButton.Size = New System.Drawing.Size(100, 23)
        Me.DownlinkReferenceSelectButton.TabIndex = 1
        Me.DownlinkReferenceSelectButton.Text = "Select File ..."
        Me.DownlinkReferenceSelectButton.UseVisualStyleBackColor = True
        '
        'DownlinkReferenceListButton
        '
        Me.DownlinkReferenceListButton.Location = New System.Drawing.Point(7, 21)
        Me.DownlinkReferenceListButton.Name = "DownlinkReferenceListButton"
        Me.DownlinkReferenceListButton.Size = New System.Drawing.Size(100, 23)
        Me.DownlinkReferenceListButton.TabIndex = 0
        Me.DownlinkReferenceListButton.Text = "Files from List"
        Me.DownlinkReferenceListButton.UseVisualStyleBackColor = True
        '
        'GroupBox13
        '
        Me.GroupBox13.Controls.Add(Me.UplinkReferenceAllButton)
        Me.GroupBox13.Controls.Add(Me.UplinkReferenceSelectButton)
        Me.GroupBox13.Controls.Add(Me.UplinkReferenceListButton)
        Me.GroupBox13.Location = New System.Drawing.Point(6, 35)
        Me.GroupBox13.Name = "GroupBox13"
        Me.GroupBox13.Size = New System.Drawing.Size(358, 53)
        Me.GroupBox13.TabIndex = 0
        Me.GroupBox13.TabStop = False
        Me.GroupBox13.Text = "Uplink Direction"
        '
        'UplinkReferenceAllButton
        '
        Me.UplinkReferenceAllButton.Location = New System.Drawing.Point(252, 21)
        Me.UplinkReferenceAllButton.Name = "UplinkReferenceAllButton"
        Me.UplinkReferenceAllButton.Size = New System.Drawing.Size(100, 23)
        Me.UplinkReferenceAllButton.TabIndex = 2
        Me.UplinkReferenceAllButton.Text = "All Available Files"
        Me.UplinkReferenceAllButton.UseVisualStyleBackColor = True
        '
        'UplinkReferenceSelectButton
        '
        Me.UplinkReferenceSelectButton.Location = New System.Drawing.Point(130, 21)
        Me.UplinkReferenceSelectButton.Name = "UplinkReferenceSelectButton"
        Me.UplinkReferenceSelectButton.Size = New System.Drawing.Size(100, 23)
        Me.UplinkReferenceSelectButton.TabIndex = 1
        Me.UplinkReferenceSelectButton.Text = "Select File ..."
        Me.UplinkReferenceSelectButton.UseVisualStyleBackColor = True
        '
        'UplinkReferenceListButton
        '
        Me.UplinkReferenceListButton.Location = New System.Drawing.Point(7, 21)
        Me.UplinkReferenceListButton.Name = "UplinkReferenceListButton"
        Me.UplinkReferenceListButton.Size = New System.Drawing.Size(100, 23)
        Me.UplinkReferenceListButton.TabIndex = 0
        Me.UplinkReferenceListButton.Text = "Files from List"
        Me.UplinkReferenceListButton.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(303, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "A reference spectrum is required for loudness rating evaluation."
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.EncoderCalFileTextBox)
        Me.GroupBox2.Controls.Add(Me.EncoderCalBrowseButton)
        Me.GroupBox2.Controls.Add(Me.EncoderCalValueTextBox)
        Me.GroupBox2.Controls.Add(Me.EncoderCalEnterButton)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.DecoderCalFileTextBox)
        Me.GroupBox2.Controls.Add(Me.DecoderCalBrowseButton)
        Me.GroupBox2.Controls.Add(Me.DecoderCalValueTextBox)
        Me.GroupBox2.Controls.Add(Me.DecoderCalEnterButton2)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Location = New System.Drawing.Point(392, 6)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(371, 209)
        Me.GroupBox2.TabIndex = 32
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "System Simulator Calibration"
        '
        'EncoderCalFileTextBox
        '
        Me.EncoderCalFileTextBox.Location = New System.Drawing.Point(112, 178)
        Me.EncoderCalFileTextBox.Name = "EncoderCalFileTextBox"
        Me.EncoderCalFileTextBox.ReadOnly = True
        Me.EncoderCalFileTextBox.Size = New System.Drawing.Size(253, 20)
        Me.EncoderCalFileTextBox.TabIndex = 41
        Me.EncoderCalFileTextBox.TabStop = False
        '
        'EncoderCalBrowseButton
        '
        Me.EncoderCalBrowseButton.Location = New System.Drawing.Point(10, 176)
        Me.EncoderCalBrowseButton.Name = "EncoderCalBrowseButton"
        Me.EncoderCalBrowseButton.Size = New System.Drawing.Size(96, 23)
        Me.EncoderCalBrowseButton.TabIndex = 3
        Me.EncoderCalBrowseButton.Text = "Browse"
        '
        'EncoderCalValueTextBox
        '
        Me.EncoderCalValueTextBox.Location = New System.Drawing.Point(112, 149)
        Me.EncoderCalValueTextBox.Name = "EncoderCalValueTextBox"
        Me.EncoderCalValueTextBox.ReadOnly = True
        Me.EncoderCalValueTextBox.Size = New System.Drawing.Size(253, 20)
        Me.EncoderCalValueTextBox.TabIndex = 39
        Me.EncoderCalValueTextBox.TabStop = False
        '
        'EncoderCalEnterButton
        '
        Me.EncoderCalEnterButton.Location = New System.Drawing.Point(10, 147)
        Me.EncoderCalEnterButton.Name = "EncoderCalEnterButton"
        Me.EncoderCalEnterButton.Size = New System.Drawing.Size(96, 23)
        Me.EncoderCalEnterButton.TabIndex = 2
        Me.EncoderCalEnterButton.Text = "Enter Value"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(7, 131)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(47, 13)
        Me.Label5.TabIndex = 37
        Me.Label5.Text = "Encoder"
        '
        'DecoderCalFileTextBox
        '
        Me.DecoderCalFileTextBox.Location = New System.Drawing.Point(112, 77)
        Me.DecoderCalFileTextBox.Name = "DecoderCalFileTextBox"
        Me.DecoderCalFileTextBox.ReadOnly = True
        Me.DecoderCalFileTextBox.Size = New System.Drawing.Size(253, 20)
        Me.DecoderCalFileTextBox.TabIndex = 36
        Me.DecoderCalFileTextBox.TabStop = False
        '
        'DecoderCalBrowseButton
        '
        Me.DecoderCalBrowseButton.Location = New System.Drawing.Point(10, 75)
        Me.DecoderCalBrowseButton.Name = "DecoderCalBrowseButton"
        Me.DecoderCalBrowseButton.Size = New System.Drawing.Size(96, 23)
        Me.DecoderCalBrowseButton.TabIndex = 1
        Me.DecoderCalBrowseButton.Text = "Browse"
        '
        'DecoderCalValueTextBox
        '
        Me.DecoderCalValueTextBox.Location = New System.Drawing.Point(112, 48)
        Me.DecoderCalValueTextBox.Name = "DecoderCalValueTextBox"
        Me.DecoderCalValueTextBox.ReadOnly = True
        Me.DecoderCalValueTextBox.Size = New System.Drawing.Size(253, 20)
        Me.DecoderCalValueTextBox.TabIndex = 34
        Me.DecoderCalValueTextBox.TabStop = False
        '
        'DecoderCalEnterButton2
        '
        Me.DecoderCalEnterButton2.Location = New System.Drawing.Point(10, 46)
        Me.DecoderCalEnterButton2.Name = "DecoderCalEnterButton2"
        Me.DecoderCalEnterButton2.Size = New System.Drawing.Size(96, 23)
        Me.DecoderCalEnterButton2.TabIndex = 0
        Me.DecoderCalEnterButton2.Text = "Enter Value"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(7, 30)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(48, 13)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Decoder"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.EarComboBox)
        Me.GroupBox1.Controls.Add(Me.EarCalValueTextBox)
        Me.GroupBox1.Controls.Add(Me.EarCalibrationButton)
        Me.GroupBox1.Controls.Add(Me.OpenEarFileButton)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.EarCalFileTextBox)
        Me.GroupBox1.Location = New System.Drawing.Point(200, 79)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(186, 187)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Artificial Ear Calibration"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(6, 25)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(31, 13)
        Me.Label6.TabIndex = 25
        Me.Label6.Text = "Type"
        '
        'EarComboBox
        '
        Me.EarComboBox.FormattingEnabled = True
        Me.EarComboBox.Items.AddRange(New Object() {"Type 1", "Type 3.2 Low Leak", "Type 3.2 High Leak", "Type 3.3", "Type 3.4"})
        Me.EarComboBox.Location = New System.Drawing.Point(43, 22)
        Me.EarComboBox.Name = "EarComboBox"
        Me.EarComboBox.Size = New System.Drawing.Size(137, 21)
        Me.EarComboBox.TabIndex = 0
        Me.EarComboBox.Text = "Select ..."
        '
        'EarCalValueTextBox
        '
        Me.EarCalValueTextBox.Location = New System.Drawing.Point(7, 80)
        Me.EarCalValueTextBox.Name = "EarCalValueTextBox"
        Me.EarCalValueTextBox.ReadOnly = True
        Me.EarCalValueTextBox.Size = New System.Drawing.Size(173, 20)
        Me.EarCalValueTextBox.TabIndex = 3
        Me.EarCalValueTextBox.TabStop = False
        '
        'EarCalibrationButton
        '
        Me.EarCalibrationButton.Enabled = False
        Me.EarCalibrationButton.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EarCalibrationButton.Location = New System.Drawing.Point(6, 49)
        Me.EarCalibrationButton.Name = "EarCalibrationButton"
        Me.EarCalibrationButton.Size = New System.Drawing.Size(174, 23)
        Me.EarCalibrationButton.TabIndex = 1
        Me.EarCalibrationButton.Text = "Ear Calibration"
        '
        'OpenEarFileButton
        '
        Me.OpenEarFileButton.Enabled = False
        Me.OpenEarFileButton.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OpenEarFileButton.Location = New System.Drawing.Point(6, 121)
        Me.OpenEarFileButton.Name = "OpenEarFileButton"
        Me.OpenEarFileButton.Size = New System.Drawing.Size(174, 23)
        Me.OpenEarFileButton.TabIndex = 2
        Me.OpenEarFileButton.Text = "Browse"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(3, 100)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(95, 23)
        Me.Label2.TabIndex = 23
        Me.Label2.Text = "Calibration File"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'EarCalFileTextBox
        '
        Me.EarCalFileTextBox.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EarCalFileTextBox.Location = New System.Drawing.Point(6, 153)
        Me.EarCalFileTextBox.Name = "EarCalFileTextBox"
        Me.EarCalFileTextBox.ReadOnly = True
        Me.EarCalFileTextBox.Size = New System.Drawing.Size(174, 21)
        Me.EarCalFileTextBox.TabIndex = 5
        Me.EarCalFileTextBox.TabStop = False
        '
        'GroupBox27
        '
        Me.GroupBox27.Controls.Add(Me.MouthCalValueTextBox)
        Me.GroupBox27.Controls.Add(Me.GroupBox26)
        Me.GroupBox27.Controls.Add(Me.OpenMouthFileButton1)
        Me.GroupBox27.Controls.Add(Me.MouthCalibrationButton)
        Me.GroupBox27.Controls.Add(Me.Label67)
        Me.GroupBox27.Controls.Add(Me.MouthCalFileTextBox)
        Me.GroupBox27.Controls.Add(Me.MouthSelectiveCheckBox)
        Me.GroupBox27.Location = New System.Drawing.Point(8, 275)
        Me.GroupBox27.Name = "GroupBox27"
        Me.GroupBox27.Size = New System.Drawing.Size(378, 209)
        Me.GroupBox27.TabIndex = 6
        Me.GroupBox27.TabStop = False
        Me.GroupBox27.Text = "Artificial Mouth Calibration"
        '
        'MouthCalValueTextBox
        '
        Me.MouthCalValueTextBox.Location = New System.Drawing.Point(216, 91)
        Me.MouthCalValueTextBox.Name = "MouthCalValueTextBox"
        Me.MouthCalValueTextBox.ReadOnly = True
        Me.MouthCalValueTextBox.Size = New System.Drawing.Size(144, 20)
        Me.MouthCalValueTextBox.TabIndex = 4
        Me.MouthCalValueTextBox.TabStop = False
        '
        'GroupBox26
        '
        Me.GroupBox26.Controls.Add(Me.Label62)
        Me.GroupBox26.Controls.Add(Me.PointCountUpDown)
        Me.GroupBox26.Controls.Add(Me.Label63)
        Me.GroupBox26.Controls.Add(Me.Label64)
        Me.GroupBox26.Controls.Add(Me.UpperFreqUpDown)
        Me.GroupBox26.Controls.Add(Me.Label65)
        Me.GroupBox26.Controls.Add(Me.Label66)
        Me.GroupBox26.Controls.Add(Me.LowerFreqUpDown)
        Me.GroupBox26.Location = New System.Drawing.Point(6, 19)
        Me.GroupBox26.Name = "GroupBox26"
        Me.GroupBox26.Size = New System.Drawing.Size(206, 112)
        Me.GroupBox26.TabIndex = 1
        Me.GroupBox26.TabStop = False
        Me.GroupBox26.Text = "Frequency Range"
        '
        'Label62
        '
        Me.Label62.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label62.Location = New System.Drawing.Point(8, 80)
        Me.Label62.Name = "Label62"
        Me.Label62.Size = New System.Drawing.Size(80, 23)
        Me.Label62.TabIndex = 7
        Me.Label62.Text = "Point Count"
        '
        'PointCountUpDown
        '
        Me.PointCountUpDown.Location = New System.Drawing.Point(96, 78)
        Me.PointCountUpDown.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.PointCountUpDown.Minimum = New Decimal(New Integer() {2, 0, 0, 0})
        Me.PointCountUpDown.Name = "PointCountUpDown"
        Me.PointCountUpDown.Size = New System.Drawing.Size(78, 20)
        Me.PointCountUpDown.TabIndex = 2
        Me.PointCountUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.PointCountUpDown.Value = New Decimal(New Integer() {121, 0, 0, 0})
        '
        'Label63
        '
        Me.Label63.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label63.Location = New System.Drawing.Point(180, 46)
        Me.Label63.Name = "Label63"
        Me.Label63.Size = New System.Drawing.Size(24, 23)
        Me.Label63.TabIndex = 5
        Me.Label63.Text = "Hz"
        '
        'Label64
        '
        Me.Label64.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label64.Location = New System.Drawing.Point(8, 48)
        Me.Label64.Name = "Label64"
        Me.Label64.Size = New System.Drawing.Size(80, 23)
        Me.Label64.TabIndex = 4
        Me.Label64.Text = "Upper Limit"
        '
        'UpperFreqUpDown
        '
        Me.UpperFreqUpDown.DecimalPlaces = 2
        Me.UpperFreqUpDown.Location = New System.Drawing.Point(96, 46)
        Me.UpperFreqUpDown.Maximum = New Decimal(New Integer() {80000, 0, 0, 0})
        Me.UpperFreqUpDown.Name = "UpperFreqUpDown"
        Me.UpperFreqUpDown.Size = New System.Drawing.Size(78, 20)
        Me.UpperFreqUpDown.TabIndex = 1
        Me.UpperFreqUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.UpperFreqUpDown.Value = New Decimal(New Integer() {10000, 0, 0, 0})
        '
        'Label65
        '
        Me.Label65.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label65.Location = New System.Drawing.Point(180, 14)
        Me.Label65.Name = "Label65"
        Me.Label65.Size = New System.Drawing.Size(24, 23)
        Me.Label65.TabIndex = 2
        Me.Label65.Text = "Hz"
        '
        'Label66
        '
        Me.Label66.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label66.Location = New System.Drawing.Point(8, 16)
        Me.Label66.Name = "Label66"
        Me.Label66.Size = New System.Drawing.Size(80, 23)
        Me.Label66.TabIndex = 1
        Me.Label66.Text = "Lower Limit"
        '
        'LowerFreqUpDown
        '
        Me.LowerFreqUpDown.DecimalPlaces = 2
        Me.LowerFreqUpDown.Location = New System.Drawing.Point(96, 16)
        Me.LowerFreqUpDown.Maximum = New Decimal(New Integer() {80000, 0, 0, 0})
        Me.LowerFreqUpDown.Name = "LowerFreqUpDown"
        Me.LowerFreqUpDown.Size = New System.Drawing.Size(78, 20)
        Me.LowerFreqUpDown.TabIndex = 0
        Me.LowerFreqUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.LowerFreqUpDown.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'OpenMouthFileButton1
        '
        Me.OpenMouthFileButton1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OpenMouthFileButton1.Location = New System.Drawing.Point(216, 140)
        Me.OpenMouthFileButton1.Name = "OpenMouthFileButton1"
        Me.OpenMouthFileButton1.Size = New System.Drawing.Size(144, 23)
        Me.OpenMouthFileButton1.TabIndex = 1
        Me.OpenMouthFileButton1.Text = "Browse"
        '
        'MouthCalibrationButton
        '
        Me.MouthCalibrationButton.Enabled = False
        Me.MouthCalibrationButton.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MouthCalibrationButton.Location = New System.Drawing.Point(216, 56)
        Me.MouthCalibrationButton.Name = "MouthCalibrationButton"
        Me.MouthCalibrationButton.Size = New System.Drawing.Size(144, 23)
        Me.MouthCalibrationButton.TabIndex = 0
        Me.MouthCalibrationButton.Text = "Mouth Calibration"
        '
        'Label67
        '
        Me.Label67.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label67.Location = New System.Drawing.Point(6, 140)
        Me.Label67.Name = "Label67"
        Me.Label67.Size = New System.Drawing.Size(189, 23)
        Me.Label67.TabIndex = 1
        Me.Label67.Text = "Calibration File"
        Me.Label67.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'MouthCalFileTextBox
        '
        Me.MouthCalFileTextBox.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MouthCalFileTextBox.Location = New System.Drawing.Point(6, 169)
        Me.MouthCalFileTextBox.Name = "MouthCalFileTextBox"
        Me.MouthCalFileTextBox.ReadOnly = True
        Me.MouthCalFileTextBox.Size = New System.Drawing.Size(354, 21)
        Me.MouthCalFileTextBox.TabIndex = 6
        Me.MouthCalFileTextBox.TabStop = False
        Me.MouthCalFileTextBox.Text = "select ..."
        '
        'MouthSelectiveCheckBox
        '
        Me.MouthSelectiveCheckBox.Checked = True
        Me.MouthSelectiveCheckBox.CheckState = System.Windows.Forms.CheckState.Checked
        Me.MouthSelectiveCheckBox.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MouthSelectiveCheckBox.Location = New System.Drawing.Point(216, 21)
        Me.MouthSelectiveCheckBox.Name = "MouthSelectiveCheckBox"
        Me.MouthSelectiveCheckBox.Size = New System.Drawing.Size(80, 24)
        Me.MouthSelectiveCheckBox.TabIndex = 2
        Me.MouthSelectiveCheckBox.Text = "Selective"
        '
        'GroupBox25
        '
        Me.GroupBox25.Controls.Add(Me.MicCalValueTextBox)
        Me.GroupBox25.Controls.Add(Me.MicCalibrationButton)
        Me.GroupBox25.Controls.Add(Me.OpenMicFileButton)
        Me.GroupBox25.Controls.Add(Me.Label59)
        Me.GroupBox25.Controls.Add(Me.MicCalFileTextBox)
        Me.GroupBox25.Location = New System.Drawing.Point(8, 79)
        Me.GroupBox25.Name = "GroupBox25"
        Me.GroupBox25.Size = New System.Drawing.Size(186, 187)
        Me.GroupBox25.TabIndex = 1
        Me.GroupBox25.TabStop = False
        Me.GroupBox25.Text = "Reference Microphone Calibration"
        '
        'MicCalValueTextBox
        '
        Me.MicCalValueTextBox.Location = New System.Drawing.Point(10, 80)
        Me.MicCalValueTextBox.Name = "MicCalValueTextBox"
        Me.MicCalValueTextBox.ReadOnly = True
        Me.MicCalValueTextBox.Size = New System.Drawing.Size(173, 20)
        Me.MicCalValueTextBox.TabIndex = 3
        Me.MicCalValueTextBox.TabStop = False
        '
        'MicCalibrationButton
        '
        Me.MicCalibrationButton.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MicCalibrationButton.Location = New System.Drawing.Point(9, 49)
        Me.MicCalibrationButton.Name = "MicCalibrationButton"
        Me.MicCalibrationButton.Size = New System.Drawing.Size(174, 23)
        Me.MicCalibrationButton.TabIndex = 0
        Me.MicCalibrationButton.Text = "Mic Calibration"
        '
        'OpenMicFileButton
        '
        Me.OpenMicFileButton.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OpenMicFileButton.Location = New System.Drawing.Point(9, 121)
        Me.OpenMicFileButton.Name = "OpenMicFileButton"
        Me.OpenMicFileButton.Size = New System.Drawing.Size(174, 23)
        Me.OpenMicFileButton.TabIndex = 1
        Me.OpenMicFileButton.Text = "Browse"
        '
        'Label59
        '
        Me.Label59.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label59.Location = New System.Drawing.Point(6, 100)
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New System.Drawing.Size(95, 23)
        Me.Label59.TabIndex = 23
        Me.Label59.Text = "Calibration File"
        Me.Label59.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'MicCalFileTextBox
        '
        Me.MicCalFileTextBox.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MicCalFileTextBox.Location = New System.Drawing.Point(10, 153)
        Me.MicCalFileTextBox.Name = "MicCalFileTextBox"
        Me.MicCalFileTextBox.ReadOnly = True
        Me.MicCalFileTextBox.Size = New System.Drawing.Size(174, 21)
        Me.MicCalFileTextBox.TabIndex = 5
        Me.MicCalFileTextBox.TabStop = False
        '
        'SetupTabPage
        '
        Me.SetupTabPage.Controls.Add(Me.SignalDataGrid)
        Me.SetupTabPage.Controls.Add(Me.Panel1)
        Me.SetupTabPage.Controls.Add(Me.Panel6)
        Me.SetupTabPage.Location = New System.Drawing.Point(4, 22)
        Me.SetupTabPage.Name = "SetupTabPage"
        Me.SetupTabPage.Size = New System.Drawing.Size(776, 514)
        Me.SetupTabPage.TabIndex = 2
        Me.SetupTabPage.Text = "Setup"
        Me.SetupTabPage.UseVisualStyleBackColor = True
        '
        'SignalDataGrid
        '
        Me.SignalDataGrid.CaptionText = "Test Signals"
        Me.SignalDataGrid.ContextMenuStrip = Me.SignalsContextMenu
        Me.SignalDataGrid.DataMember = ""
        Me.SignalDataGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SignalDataGrid.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.SignalDataGrid.Location = New System.Drawing.Point(0, 144)
        Me.SignalDataGrid.Name = "SignalDataGrid"
        Me.SignalDataGrid.Size = New System.Drawing.Size(776, 245)
        Me.SignalDataGrid.TabIndex = 0
        Me.SignalDataGrid.TableStyles.AddRange(New System.Windows.Forms.DataGridTableStyle() {Me.DataGridTableStyle1})
        '
        'SignalsContextMenu
        '
        Me.SignalsContextMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SelectAllToolStripMenuItem, Me.DeselectAllToolStripMenuItem, Me.AddSignalToolStripMenuItem, Me.EditMarkedSignalToolStripMenuItem, Me.MoveMarkedSignalUpToolStripMenuItem, Me.MoveMarkedSignalDownToolStripMenuItem, Me.RemoveMarkedSignalToolStripMenuItem, Me.RemoveSelectedSignalsToolStripMenuItem, Me.RemoveAllSignalsToolStripMenuItem, Me.SaveSignalListToolStripMenuItem, Me.LoadSignalListToolStripMenuItem})
        Me.SignalsContextMenu.Name = "SignalsContextMenu"
        Me.SignalsContextMenu.Size = New System.Drawing.Size(215, 246)
        '
        'SelectAllToolStripMenuItem
        '
        Me.SelectAllToolStripMenuItem.Name = "SelectAllToolStripMenuItem"
        Me.SelectAllToolStripMenuItem.Size = New System.Drawing.Size(214, 22)
        Me.SelectAllToolStripMenuItem.Text = "Select all"
        '
        'DeselectAllToolStripMenuItem
        '
        Me.DeselectAllToolStripMenuItem.Name = "DeselectAllToolStripMenuItem"
        Me.DeselectAllToolStripMenuItem.Size = New System.Drawing.Size(214, 22)
        Me.DeselectAllToolStripMenuItem.Text = "Deselect all"
        '
        'AddSignalToolStripMenuItem
        '
        Me.AddSignalToolStripMenuItem.Name = "AddSignalToolStripMenuItem"
        Me.AddSignalToolStripMenuItem.Size = New System.Drawing.Size(214, 22)
        Me.AddSignalToolStripMenuItem.Text = "Add signal"
        '
        'EditMarkedSignalToolStripMenuItem
        '
        Me.EditMarkedSignalToolStripMenuItem.Name = "EditMarkedSignalToolStripMenuItem"
        Me.EditMarkedSignalToolStripMenuItem.Size = New System.Drawing.Size(214, 22)
        Me.EditMarkedSignalToolStripMenuItem.Text = "Edit marked signal"
        '
        'MoveMarkedSignalUpToolStripMenuItem
        '
        Me.MoveMarkedSignalUpToolStripMenuItem.Name = "MoveMarkedSignalUpToolStripMenuItem"
        Me.MoveMarkedSignalUpToolStripMenuItem.Size = New System.Drawing.Size(214, 22)
        Me.MoveMarkedSignalUpToolStripMenuItem.Text = "Move marked signal up"
        '
        'MoveMarkedSignalDownToolStripMenuItem
        '
        Me.MoveMarkedSignalDownToolStripMenuItem.Name = "MoveMarkedSignalDownToolStripMenuItem"
        Me.MoveMarkedSignalDownToolStripMenuItem.Size = New System.Drawing.Size(214, 22)
        Me.MoveMarkedSignalDownToolStripMenuItem.Text = "Move marked signal down"
        '
        'RemoveMarkedSignalToolStripMenuItem
        '
        Me.RemoveMarkedSignalToolStripMenuItem.Name = "RemoveMarkedSignalToolStripMenuItem"
        Me.RemoveMarkedSignalToolStripMenuItem.Size = New System.Drawing.Size(214, 22)
        Me.RemoveMarkedSignalToolStripMenuItem.Text = "Remove marked signal"
        '
        'RemoveSelectedSignalsToolStripMenuItem
        '
        Me.RemoveSelectedSignalsToolStripMenuItem.Name = "RemoveSelectedSignalsToolStripMenuItem"
        Me.RemoveSelectedSignalsToolStripMenuItem.Size = New System.Drawing.Size(214, 22)
        Me.RemoveSelectedSignalsToolStripMenuItem.Text = "Remove selected signals"
        '
        'RemoveAllSignalsToolStripMenuItem
        '
        Me.RemoveAllSignalsToolStripMenuItem.Name = "RemoveAllSignalsToolStripMenuItem"
        Me.RemoveAllSignalsToolStripMenuItem.Size = New System.Drawing.Size(214, 22)
        Me.RemoveAllSignalsToolStripMenuItem.Text = "Remove all signals"
        '
        'SaveSignalListToolStripMenuItem
        '
        Me.SaveSignalListToolStripMenuItem.Name = "SaveSignalListToolStripMenuItem"
        Me.SaveSignalListToolStripMenuItem.Size = New System.Drawing.Size(214, 22)
        Me.SaveSignalListToolStripMenuItem.Text = "Save signal list"
        '
        'LoadSignalListToolStripMenuItem
        '
        Me.LoadSignalListToolStripMenuItem.Name = "LoadSignalListToolStripMenuItem"
        Me.LoadSignalListToolStripMenuItem.Size = New System.Drawing.Size(214, 22)
        Me.LoadSignalListToolStripMenuItem.Text = "Load signal list"
        '
        'DataGridTableStyle1
        '
        Me.DataGridTableStyle1.DataGrid = Me.SignalDataGrid
        Me.DataGridTableStyle1.GridColumnStyles.AddRange(New System.Windows.Forms.DataGridColumnStyle() {Me.DataGridTextBoxColumn1, Me.DataGridBoolColumn1, Me.DataGridTextBoxColumn2, Me.DataGridTextBoxColumn3, Me.DataGridTextBoxColumn4, Me.DataGridTextBoxColumn5})
        Me.DataGridTableStyle1.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle1.MappingName = "Signal"
        '
        'DataGridTextBoxColumn1
        '
        Me.DataGridTextBoxColumn1.Format = ""
        Me.DataGridTextBoxColumn1.FormatInfo = Nothing
        Me.DataGridTextBoxColumn1.HeaderText = "No."
        Me.DataGridTextBoxColumn1.MappingName = "No"
        Me.DataGridTextBoxColumn1.ReadOnly = True
        Me.DataGridTextBoxColumn1.Width = 40
        '
        'DataGridBoolColumn1
        '
        Me.DataGridBoolColumn1.AllowNull = False
        Me.DataGridBoolColumn1.HeaderText = "Sel."
        Me.DataGridBoolColumn1.MappingName = "Select"
        Me.DataGridBoolColumn1.Width = 15
        '
        'DataGridTextBoxColumn2
        '
        Me.DataGridTextBoxColumn2.Format = ""
        Me.DataGridTextBoxColumn2.FormatInfo = Nothing
        Me.DataGridTextBoxColumn2.HeaderText = "Name"
        Me.DataGridTextBoxColumn2.MappingName = "Name"
        Me.DataGridTextBoxColumn2.ReadOnly = True
        Me.DataGridTextBoxColumn2.Width = 120
        '
        'DataGridTextBoxColumn3
        '
        Me.DataGridTextBoxColumn3.Format = ""
        Me.DataGridTextBoxColumn3.FormatInfo = Nothing
        Me.DataGridTextBoxColumn3.HeaderText = "Length (s)"
        Me.DataGridTextBoxColumn3.MappingName = "Length"
        Me.DataGridTextBoxColumn3.ReadOnly = True
        Me.DataGridTextBoxColumn3.Width = 75
        '
        'DataGridTextBoxColumn4
        '
        Me.DataGridTextBoxColumn4.Format = ""
        Me.DataGridTextBoxColumn4.FormatInfo = Nothing
        Me.DataGridTextBoxColumn4.HeaderText = "Level (dBr)"
        Me.DataGridTextBoxColumn4.MappingName = "Level"
        Me.DataGridTextBoxColumn4.ReadOnly = True
        Me.DataGridTextBoxColumn4.Width = 75
        '
        'DataGridTextBoxColumn5
        '
        Me.DataGridTextBoxColumn5.Format = ""
        Me.DataGridTextBoxColumn5.FormatInfo = Nothing
        Me.DataGridTextBoxColumn5.HeaderText = "Folder Path"
        Me.DataGridTextBoxColumn5.MappingName = "FolderPath"
        Me.DataGridTextBoxColumn5.ReadOnly = True
        Me.DataGridTextBoxColumn5.Width = 250
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.GroupBox3)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(776, 144)
        Me.Panel1.TabIndex = 10
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.LRLimitCheckBox)
        Me.GroupBox3.Controls.Add(Me.MOSLimitCheckBox)
        Me.GroupBox3.Controls.Add(Me.IgnoreErrorLabel)
        Me.GroupBox3.Controls.Add(Me.IgnoreLowestNumericUpDown)
        Me.GroupBox3.Controls.Add(Me.MedianRadioButton)
        Me.GroupBox3.Controls.Add(Me.Label7)
        Me.GroupBox3.Controls.Add(Me.AverageRadioButton)
        Me.GroupBox3.Controls.Add(Me.IgnoreHighestNumericUpDown)
        Me.GroupBox3.Controls.Add(Me.Label15)
        Me.GroupBox3.Controls.Add(Me.Label8)
        Me.GroupBox3.Controls.Add(Me.Label18)
        Me.GroupBox3.Controls.Add(Me.DLMosNumericUpDown)
        Me.GroupBox3.Controls.Add(Me.Label14)
        Me.GroupBox3.Controls.Add(Me.ULMosNumericUpDown)
        Me.GroupBox3.Controls.Add(Me.Label13)
        Me.GroupBox3.Controls.Add(Me.Label12)
        Me.GroupBox3.Controls.Add(Me.RLRUpperNumericUpDown)
        Me.GroupBox3.Controls.Add(Me.Label11)
        Me.GroupBox3.Controls.Add(Me.RLRLowerNumericUpDown)
        Me.GroupBox3.Controls.Add(Me.SLRUpperNumericUpDown)
        Me.GroupBox3.Controls.Add(Me.Label10)
        Me.GroupBox3.Controls.Add(Me.SLRLowerNumericUpDown)
        Me.GroupBox3.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(765, 135)
        Me.GroupBox3.TabIndex = 0
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Limits"
        '
        'LRLimitCheckBox
        '
        Me.LRLimitCheckBox.AutoSize = True
        Me.LRLimitCheckBox.Checked = True
        Me.LRLimitCheckBox.CheckState = System.Windows.Forms.CheckState.Checked
        Me.LRLimitCheckBox.Location = New System.Drawing.Point(7, 12)
        Me.LRLimitCheckBox.Name = "LRLimitCheckBox"
        Me.LRLimitCheckBox.Size = New System.Drawing.Size(111, 17)
        Me.LRLimitCheckBox.TabIndex = 17
        Me.LRLimitCheckBox.Text = "Loudness Ratings"
        Me.LRLimitCheckBox.UseVisualStyleBackColor = True
        '
        'MOSLimitCheckBox
        '
        Me.MOSLimitCheckBox.AutoSize = True
        Me.MOSLimitCheckBox.Checked = True
        Me.MOSLimitCheckBox.CheckState = System.Windows.Forms.CheckState.Checked
        Me.MOSLimitCheckBox.Location = New System.Drawing.Point(6, 60)
        Me.MOSLimitCheckBox.Name = "MOSLimitCheckBox"
        Me.MOSLimitCheckBox.Size = New System.Drawing.Size(81, 17)
        Me.MOSLimitCheckBox.TabIndex = 16
        Me.MOSLimitCheckBox.Text = "MOS Score"
        Me.MOSLimitCheckBox.UseVisualStyleBackColor = True
        '
        'IgnoreErrorLabel
        '
        Me.IgnoreErrorLabel.AutoSize = True
        Me.IgnoreErrorLabel.BackColor = System.Drawing.Color.LightCoral
        Me.IgnoreErrorLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.IgnoreErrorLabel.Location = New System.Drawing.Point(311, 85)
        Me.IgnoreErrorLabel.Name = "IgnoreErrorLabel"
        Me.IgnoreErrorLabel.Size = New System.Drawing.Size(381, 15)
        Me.IgnoreErrorLabel.TabIndex = 13
        Me.IgnoreErrorLabel.Text = "! Error ! Sum of ignored results must be at least one less than number of signals" & _
            "."
        Me.IgnoreErrorLabel.Visible = False
        '
        'IgnoreLowestNumericUpDown
        '
        Me.IgnoreLowestNumericUpDown.Location = New System.Drawing.Point(182, 83)
        Me.IgnoreLowestNumericUpDown.Name = "IgnoreLowestNumericUpDown"
        Me.IgnoreLowestNumericUpDown.Size = New System.Drawing.Size(48, 20)
        Me.IgnoreLowestNumericUpDown.TabIndex = 11
        Me.IgnoreLowestNumericUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'MedianRadioButton
        '
        Me.MedianRadioButton.AutoSize = True
        Me.MedianRadioButton.Location = New System.Drawing.Point(347, 109)
        Me.MedianRadioButton.Name = "MedianRadioButton"
        Me.MedianRadioButton.Size = New System.Drawing.Size(60, 17)
        Me.MedianRadioButton.TabIndex = 19
        Me.MedianRadioButton.TabStop = True
        Me.MedianRadioButton.Text = "Median"
        Me.MedianRadioButton.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(118, 80)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(69, 23)
        Me.Label7.TabIndex = 10
        Me.Label7.Text = "highest and"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'AverageRadioButton
        '
        Me.AverageRadioButton.AutoSize = True
        Me.AverageRadioButton.Checked = True
        Me.AverageRadioButton.Location = New System.Drawing.Point(271, 109)
        Me.AverageRadioButton.Name = "AverageRadioButton"
        Me.AverageRadioButton.Size = New System.Drawing.Size(65, 17)
        Me.AverageRadioButton.TabIndex = 18
        Me.AverageRadioButton.TabStop = True
        Me.AverageRadioButton.Text = "Average"
        Me.AverageRadioButton.UseVisualStyleBackColor = True
        '
        'IgnoreHighestNumericUpDown
        '
        Me.IgnoreHighestNumericUpDown.Location = New System.Drawing.Point(64, 83)
        Me.IgnoreHighestNumericUpDown.Name = "IgnoreHighestNumericUpDown"
        Me.IgnoreHighestNumericUpDown.Size = New System.Drawing.Size(48, 20)
        Me.IgnoreHighestNumericUpDown.TabIndex = 9
        Me.IgnoreHighestNumericUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(119, 111)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(57, 13)
        Me.Label15.TabIndex = 16
        Me.Label15.Text = "DL MOS >"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(25, 80)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(44, 23)
        Me.Label8.TabIndex = 8
        Me.Label8.Text = "Ignore"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(236, 80)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(88, 23)
        Me.Label18.TabIndex = 12
        Me.Label18.Text = "lowest scores"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'DLMosNumericUpDown
        '
        Me.DLMosNumericUpDown.DecimalPlaces = 1
        Me.DLMosNumericUpDown.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.DLMosNumericUpDown.Location = New System.Drawing.Point(182, 109)
        Me.DLMosNumericUpDown.Maximum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.DLMosNumericUpDown.Name = "DLMosNumericUpDown"
        Me.DLMosNumericUpDown.Size = New System.Drawing.Size(46, 20)
        Me.DLMosNumericUpDown.TabIndex = 17
        Me.DLMosNumericUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.DLMosNumericUpDown.Value = New Decimal(New Integer() {38, 0, 0, 65536})
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(3, 111)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(57, 13)
        Me.Label14.TabIndex = 14
        Me.Label14.Text = "UL MOS >"
        '
        'ULMosNumericUpDown
        '
        Me.ULMosNumericUpDown.DecimalPlaces = 1
        Me.ULMosNumericUpDown.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.ULMosNumericUpDown.Location = New System.Drawing.Point(66, 109)
        Me.ULMosNumericUpDown.Maximum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.ULMosNumericUpDown.Name = "ULMosNumericUpDown"
        Me.ULMosNumericUpDown.Size = New System.Drawing.Size(46, 20)
        Me.ULMosNumericUpDown.TabIndex = 15
        Me.ULMosNumericUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ULMosNumericUpDown.Value = New Decimal(New Integer() {38, 0, 0, 65536})
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(393, 36)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(20, 13)
        Me.Label13.TabIndex = 7
        Me.Label13.Text = "dB"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(171, 36)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(20, 13)
        Me.Label12.TabIndex = 3
        Me.Label12.Text = "dB"
        '
        'RLRUpperNumericUpDown
        '
        Me.RLRUpperNumericUpDown.DecimalPlaces = 1
        Me.RLRUpperNumericUpDown.Location = New System.Drawing.Point(337, 34)
        Me.RLRUpperNumericUpDown.Minimum = New Decimal(New Integer() {100, 0, 0, -2147483648})
        Me.RLRUpperNumericUpDown.Name = "RLRUpperNumericUpDown"
        Me.RLRUpperNumericUpDown.Size = New System.Drawing.Size(50, 20)
        Me.RLRUpperNumericUpDown.TabIndex = 6
        Me.RLRUpperNumericUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.RLRUpperNumericUpDown.Value = New Decimal(New Integer() {5, 0, 0, -2147483648})
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(284, 36)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(47, 13)
        Me.Label11.TabIndex = 5
        Me.Label11.Text = "< RLR <"
        '
        'RLRLowerNumericUpDown
        '
        Me.RLRLowerNumericUpDown.DecimalPlaces = 1
        Me.RLRLowerNumericUpDown.Location = New System.Drawing.Point(228, 34)
        Me.RLRLowerNumericUpDown.Minimum = New Decimal(New Integer() {100, 0, 0, -2147483648})
        Me.RLRLowerNumericUpDown.Name = "RLRLowerNumericUpDown"
        Me.RLRLowerNumericUpDown.Size = New System.Drawing.Size(50, 20)
        Me.RLRLowerNumericUpDown.TabIndex = 4
        Me.RLRLowerNumericUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.RLRLowerNumericUpDown.Value = New Decimal(New Integer() {13, 0, 0, -2147483648})
        '
        'SLRUpperNumericUpDown
        '
        Me.SLRUpperNumericUpDown.DecimalPlaces = 1
        Me.SLRUpperNumericUpDown.Location = New System.Drawing.Point(109, 34)
        Me.SLRUpperNumericUpDown.Minimum = New Decimal(New Integer() {100, 0, 0, -2147483648})
        Me.SLRUpperNumericUpDown.Name = "SLRUpperNumericUpDown"
        Me.SLRUpperNumericUpDown.Size = New System.Drawing.Size(50, 20)
        Me.SLRUpperNumericUpDown.TabIndex = 2
        Me.SLRUpperNumericUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.SLRUpperNumericUpDown.Value = New Decimal(New Integer() {11, 0, 0, 0})
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(63, 36)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(46, 13)
        Me.Label10.TabIndex = 1
        Me.Label10.Text = "< SLR <"
        '
        'SLRLowerNumericUpDown
        '
        Me.SLRLowerNumericUpDown.DecimalPlaces = 1
        Me.SLRLowerNumericUpDown.Location = New System.Drawing.Point(7, 34)
        Me.SLRLowerNumericUpDown.Minimum = New Decimal(New Integer() {100, 0, 0, -2147483648})
        Me.SLRLowerNumericUpDown.Name = "SLRLowerNumericUpDown"
        Me.SLRLowerNumericUpDown.Size = New System.Drawing.Size(50, 20)
        Me.SLRLowerNumericUpDown.TabIndex = 0
        Me.SLRLowerNumericUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.SLRLowerNumericUpDown.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'Panel6
        '
        Me.Panel6.Controls.Add(Me.GroupBox21)
        Me.Panel6.Controls.Add(Me.GroupBox20)
        Me.Panel6.Controls.Add(Me.CloseButton3)
        Me.Panel6.Controls.Add(Me.GroupBox14)
        Me.Panel6.Controls.Add(Me.PathGroupBox)
        Me.Panel6.Controls.Add(Me.DownButton)
        Me.Panel6.Controls.Add(Me.UpButton)
        Me.Panel6.Controls.Add(Me.RemoveButton)
        Me.Panel6.Controls.Add(Me.EditButton)
        Me.Panel6.Controls.Add(Me.AddButton)
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel6.Location = New System.Drawing.Point(0, 389)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(776, 125)
        Me.Panel6.TabIndex = 16
        '
        'GroupBox21
        '
        Me.GroupBox21.Controls.Add(Me.LRAllRadioButton)
        Me.GroupBox21.Controls.Add(Me.LRSingleRadioButton)
        Me.GroupBox21.Controls.Add(Me.NoLRRadioButton)
        Me.GroupBox21.Controls.Add(Me.LRSignalNumericUpDown)
        Me.GroupBox21.Location = New System.Drawing.Point(358, 35)
        Me.GroupBox21.Name = "GroupBox21"
        Me.GroupBox21.Size = New System.Drawing.Size(410, 32)
        Me.GroupBox21.TabIndex = 6
        Me.GroupBox21.TabStop = False
        '
        'LRAllRadioButton
        '
        Me.LRAllRadioButton.AutoSize = True
        Me.LRAllRadioButton.Checked = True
        Me.LRAllRadioButton.Location = New System.Drawing.Point(250, 11)
        Me.LRAllRadioButton.Name = "LRAllRadioButton"
        Me.LRAllRadioButton.Size = New System.Drawing.Size(110, 17)
        Me.LRAllRadioButton.TabIndex = 3
        Me.LRAllRadioButton.TabStop = True
        Me.LRAllRadioButton.Text = "LR from all signals"
        Me.LRAllRadioButton.UseVisualStyleBackColor = True
        '
        'LRSingleRadioButton
        '
        Me.LRSingleRadioButton.AutoSize = True
        Me.LRSingleRadioButton.Location = New System.Drawing.Point(69, 11)
        Me.LRSingleRadioButton.Name = "LRSingleRadioButton"
        Me.LRSingleRadioButton.Size = New System.Drawing.Size(110, 17)
        Me.LRSingleRadioButton.TabIndex = 1
        Me.LRSingleRadioButton.Text = "LR from signal no."
        Me.LRSingleRadioButton.UseVisualStyleBackColor = True
        '
        'NoLRRadioButton
        '
        Me.NoLRRadioButton.AutoSize = True
        Me.NoLRRadioButton.Location = New System.Drawing.Point(6, 11)
        Me.NoLRRadioButton.Name = "NoLRRadioButton"
        Me.NoLRRadioButton.Size = New System.Drawing.Size(56, 17)
        Me.NoLRRadioButton.TabIndex = 0
        Me.NoLRRadioButton.Text = "No LR"
        Me.NoLRRadioButton.UseVisualStyleBackColor = True
        '
        'LRSignalNumericUpDown
        '
        Me.LRSignalNumericUpDown.Location = New System.Drawing.Point(185, 11)
        Me.LRSignalNumericUpDown.Maximum = New Decimal(New Integer() {1000000, 0, 0, 0})
        Me.LRSignalNumericUpDown.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.LRSignalNumericUpDown.Name = "LRSignalNumericUpDown"
        Me.LRSignalNumericUpDown.Size = New System.Drawing.Size(58, 20)
        Me.LRSignalNumericUpDown.TabIndex = 2
        Me.LRSignalNumericUpDown.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'GroupBox20
        '
        Me.GroupBox20.Controls.Add(Me.SuperWidebandRadioButton)
        Me.GroupBox20.Controls.Add(Me.WidebandRadioButton)
        Me.GroupBox20.Controls.Add(Me.NarrowbandRadioButton)
        Me.GroupBox20.Location = New System.Drawing.Point(263, 73)
        Me.GroupBox20.Name = "GroupBox20"
        Me.GroupBox20.Size = New System.Drawing.Size(312, 48)
        Me.GroupBox20.TabIndex = 8
        Me.GroupBox20.TabStop = False
        Me.GroupBox20.Text = "Frequency Response and Loudness Rating"
        '
        'SuperWidebandRadioButton
        '
        Me.SuperWidebandRadioButton.AutoSize = True
        Me.SuperWidebandRadioButton.Location = New System.Drawing.Point(175, 21)
        Me.SuperWidebandRadioButton.Name = "SuperWidebandRadioButton"
        Me.SuperWidebandRadioButton.Size = New System.Drawing.Size(105, 17)
        Me.SuperWidebandRadioButton.TabIndex = 2
        Me.SuperWidebandRadioButton.TabStop = True
        Me.SuperWidebandRadioButton.Text = "Super-Wideband"
        Me.SuperWidebandRadioButton.UseVisualStyleBackColor = True
        Me.SuperWidebandRadioButton.Visible = False
        '
        'WidebandRadioButton
        '
        Me.WidebandRadioButton.AutoSize = True
        Me.WidebandRadioButton.Location = New System.Drawing.Point(95, 21)
        Me.WidebandRadioButton.Name = "WidebandRadioButton"
        Me.WidebandRadioButton.Size = New System.Drawing.Size(74, 17)
        Me.WidebandRadioButton.TabIndex = 1
        Me.WidebandRadioButton.Text = "Wideband"
        Me.WidebandRadioButton.UseVisualStyleBackColor = True
        '
        'NarrowbandRadioButton
        '
        Me.NarrowbandRadioButton.AutoSize = True
        Me.NarrowbandRadioButton.Checked = True
        Me.NarrowbandRadioButton.Location = New System.Drawing.Point(6, 21)
        Me.NarrowbandRadioButton.Name = "NarrowbandRadioButton"
        Me.NarrowbandRadioButton.Size = New System.Drawing.Size(83, 17)
        Me.NarrowbandRadioButton.TabIndex = 0
        Me.NarrowbandRadioButton.TabStop = True
        Me.NarrowbandRadioButton.Text = "Narrowband"
        Me.NarrowbandRadioButton.UseVisualStyleBackColor = True
        '
        'CloseButton3
        '
        Me.CloseButton3.Location = New System.Drawing.Point(693, 73)
        Me.CloseButton3.Name = "CloseButton3"
        Me.CloseButton3.Size = New System.Drawing.Size(75, 49)
        Me.CloseButton3.TabIndex = 9
        Me.CloseButton3.Text = "Exit Program"
        Me.CloseButton3.UseVisualStyleBackColor = True
        '
        'GroupBox14
        '
        Me.GroupBox14.Controls.Add(Me.Label19)
        Me.GroupBox14.Controls.Add(Me.MinLevelUpDown)
        Me.GroupBox14.Controls.Add(Me.MinLevelCheckBox)
        Me.GroupBox14.Location = New System.Drawing.Point(8, 73)
        Me.GroupBox14.Name = "GroupBox14"
        Me.GroupBox14.Size = New System.Drawing.Size(249, 48)
        Me.GroupBox14.TabIndex = 7
        Me.GroupBox14.TabStop = False
        Me.GroupBox14.Text = "Minimum Recorded Level"
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(197, 17)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(38, 24)
        Me.Label19.TabIndex = 2
        Me.Label19.Text = "dBV"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'MinLevelUpDown
        '
        Me.MinLevelUpDown.Location = New System.Drawing.Point(143, 20)
        Me.MinLevelUpDown.Maximum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.MinLevelUpDown.Minimum = New Decimal(New Integer() {100, 0, 0, -2147483648})
        Me.MinLevelUpDown.Name = "MinLevelUpDown"
        Me.MinLevelUpDown.Size = New System.Drawing.Size(48, 20)
        Me.MinLevelUpDown.TabIndex = 1
        Me.MinLevelUpDown.Value = New Decimal(New Integer() {50, 0, 0, -2147483648})
        '
        'MinLevelCheckBox
        '
        Me.MinLevelCheckBox.Location = New System.Drawing.Point(6, 18)
        Me.MinLevelCheckBox.Name = "MinLevelCheckBox"
        Me.MinLevelCheckBox.Size = New System.Drawing.Size(144, 24)
        Me.MinLevelCheckBox.TabIndex = 0
        Me.MinLevelCheckBox.Text = "Abort if recorded level <"
        '
        'PathGroupBox
        '
        Me.PathGroupBox.Controls.Add(Me.PolqaNBRadioButton)
        Me.PathGroupBox.Controls.Add(Me.PesqWBRadioButton)
        Me.PathGroupBox.Controls.Add(Me.PolqaSWBRadioButton)
        Me.PathGroupBox.Controls.Add(Me.PesqNBRadioButton)
        Me.PathGroupBox.Location = New System.Drawing.Point(8, 35)
        Me.PathGroupBox.Name = "PathGroupBox"
        Me.PathGroupBox.Size = New System.Drawing.Size(344, 32)
        Me.PathGroupBox.TabIndex = 5
        Me.PathGroupBox.TabStop = False
        '
        'PolqaNBRadioButton
        '
        Me.PolqaNBRadioButton.AutoSize = True
        Me.PolqaNBRadioButton.Location = New System.Drawing.Point(255, 11)
        Me.PolqaNBRadioButton.Name = "PolqaNBRadioButton"
        Me.PolqaNBRadioButton.Size = New System.Drawing.Size(79, 17)
        Me.PolqaNBRadioButton.TabIndex = 3
        Me.PolqaNBRadioButton.TabStop = True
        Me.PolqaNBRadioButton.Text = "POLQA-NB"
        Me.PolqaNBRadioButton.UseVisualStyleBackColor = True
        '
        'PesqWBRadioButton
        '
        Me.PesqWBRadioButton.AutoSize = True
        Me.PesqWBRadioButton.Location = New System.Drawing.Point(79, 11)
        Me.PesqWBRadioButton.Name = "PesqWBRadioButton"
        Me.PesqWBRadioButton.Size = New System.Drawing.Size(75, 17)
        Me.PesqWBRadioButton.TabIndex = 1
        Me.PesqWBRadioButton.TabStop = True
        Me.PesqWBRadioButton.Text = "PESQ-WB"
        Me.PesqWBRadioButton.UseVisualStyleBackColor = True
        '
        'PolqaSWBRadioButton
        '
        Me.PolqaSWBRadioButton.AutoSize = True
        Me.PolqaSWBRadioButton.Checked = True
        Me.PolqaSWBRadioButton.Location = New System.Drawing.Point(160, 11)
        Me.PolqaSWBRadioButton.Name = "PolqaSWBRadioButton"
        Me.PolqaSWBRadioButton.Size = New System.Drawing.Size(89, 17)
        Me.PolqaSWBRadioButton.TabIndex = 2
        Me.PolqaSWBRadioButton.TabStop = True
        Me.PolqaSWBRadioButton.Text = "POLQA-SWB"
        Me.PolqaSWBRadioButton.UseVisualStyleBackColor = True
        '
        'PesqNBRadioButton
        '
        Me.PesqNBRadioButton.AutoSize = True
        Me.PesqNBRadioButton.Location = New System.Drawing.Point(6, 11)
        Me.PesqNBRadioButton.Name = "PesqNBRadioButton"
        Me.PesqNBRadioButton.Size = New System.Drawing.Size(72, 17)
        Me.PesqNBRadioButton.TabIndex = 0
        Me.PesqNBRadioButton.Text = "PESQ-NB"
        Me.PesqNBRadioButton.UseVisualStyleBackColor = True
        '
        'DownButton
        '
        Me.DownButton.Location = New System.Drawing.Point(395, 6)
        Me.DownButton.Name = "DownButton"
        Me.DownButton.Size = New System.Drawing.Size(90, 23)
        Me.DownButton.TabIndex = 4
        Me.DownButton.Text = "Down"
        '
        'UpButton
        '
        Me.UpButton.Location = New System.Drawing.Point(299, 6)
        Me.UpButton.Name = "UpButton"
        Me.UpButton.Size = New System.Drawing.Size(90, 23)
        Me.UpButton.TabIndex = 3
        Me.UpButton.Text = "Up"
        '
        'RemoveButton
        '
        Me.RemoveButton.Location = New System.Drawing.Point(203, 6)
        Me.RemoveButton.Name = "RemoveButton"
        Me.RemoveButton.Size = New System.Drawing.Size(90, 23)
        Me.RemoveButton.TabIndex = 2
        Me.RemoveButton.Text = "Remove"
        '
        'EditButton
        '
        Me.EditButton.Location = New System.Drawing.Point(107, 6)
        Me.EditButton.Name = "EditButton"
        Me.EditButton.Size = New System.Drawing.Size(90, 23)
        Me.EditButton.TabIndex = 1
        Me.EditButton.Text = "Edit"
        '
        'AddButton
        '
        Me.AddButton.Location = New System.Drawing.Point(8, 6)
        Me.AddButton.Name = "AddButton"
        Me.AddButton.Size = New System.Drawing.Size(90, 23)
        Me.AddButton.TabIndex = 0
        Me.AddButton.Text = "Add"
        '
        'DelayTabPage
        '
        Me.DelayTabPage.Controls.Add(Me.CloseButton5)
        Me.DelayTabPage.Controls.Add(Me.GroupBox24)
        Me.DelayTabPage.Controls.Add(Me.GroupBox23)
        Me.DelayTabPage.Controls.Add(Me.GroupBox22)
        Me.DelayTabPage.Location = New System.Drawing.Point(4, 22)
        Me.DelayTabPage.Name = "DelayTabPage"
        Me.DelayTabPage.Size = New System.Drawing.Size(776, 514)
        Me.DelayTabPage.TabIndex = 5
        Me.DelayTabPage.Text = "Auxiliary Delay"
        Me.DelayTabPage.UseVisualStyleBackColor = True
        '
        'CloseButton5
        '
        Me.CloseButton5.Location = New System.Drawing.Point(693, 462)
        Me.CloseButton5.Name = "CloseButton5"
        Me.CloseButton5.Size = New System.Drawing.Size(75, 49)
        Me.CloseButton5.TabIndex = 3
        Me.CloseButton5.Text = "Exit Program"
        Me.CloseButton5.UseVisualStyleBackColor = True
        '
        'GroupBox24
        '
        Me.GroupBox24.Controls.Add(Me.Label54)
        Me.GroupBox24.Controls.Add(Me.BurstDownlinkLevelUpDown)
        Me.GroupBox24.Controls.Add(Me.Label56)
        Me.GroupBox24.Controls.Add(Me.Label50)
        Me.GroupBox24.Controls.Add(Me.BurstUplinkLevelUpDown)
        Me.GroupBox24.Controls.Add(Me.Label51)
        Me.GroupBox24.Location = New System.Drawing.Point(9, 167)
        Me.GroupBox24.Name = "GroupBox24"
        Me.GroupBox24.Size = New System.Drawing.Size(759, 49)
        Me.GroupBox24.TabIndex = 2
        Me.GroupBox24.TabStop = False
        Me.GroupBox24.Text = "Sine Burst"
        '
        'Label54
        '
        Me.Label54.Location = New System.Drawing.Point(705, 16)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(37, 23)
        Me.Label54.TabIndex = 5
        Me.Label54.Text = "dBm0"
        Me.Label54.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BurstDownlinkLevelUpDown
        '
        Me.BurstDownlinkLevelUpDown.DecimalPlaces = 1
        Me.BurstDownlinkLevelUpDown.Location = New System.Drawing.Point(651, 19)
        Me.BurstDownlinkLevelUpDown.Maximum = New Decimal(New Integer() {10, 0, 0, -2147483648})
        Me.BurstDownlinkLevelUpDown.Minimum = New Decimal(New Integer() {30, 0, 0, -2147483648})
        Me.BurstDownlinkLevelUpDown.Name = "BurstDownlinkLevelUpDown"
        Me.BurstDownlinkLevelUpDown.Size = New System.Drawing.Size(48, 20)
        Me.BurstDownlinkLevelUpDown.TabIndex = 4
        Me.BurstDownlinkLevelUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.BurstDownlinkLevelUpDown.Value = New Decimal(New Integer() {16, 0, 0, -2147483648})
        '
        'Label56
        '
        Me.Label56.Location = New System.Drawing.Point(557, 16)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(88, 23)
        Me.Label56.TabIndex = 3
        Me.Label56.Text = "Downlink level"
        Me.Label56.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label50
        '
        Me.Label50.Location = New System.Drawing.Point(492, 16)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(36, 23)
        Me.Label50.TabIndex = 2
        Me.Label50.Text = "dBPa"
        Me.Label50.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BurstUplinkLevelUpDown
        '
        Me.BurstUplinkLevelUpDown.DecimalPlaces = 1
        Me.BurstUplinkLevelUpDown.Location = New System.Drawing.Point(438, 19)
        Me.BurstUplinkLevelUpDown.Maximum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.BurstUplinkLevelUpDown.Minimum = New Decimal(New Integer() {10, 0, 0, -2147483648})
        Me.BurstUplinkLevelUpDown.Name = "BurstUplinkLevelUpDown"
        Me.BurstUplinkLevelUpDown.Size = New System.Drawing.Size(48, 20)
        Me.BurstUplinkLevelUpDown.TabIndex = 1
        Me.BurstUplinkLevelUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.BurstUplinkLevelUpDown.Value = New Decimal(New Integer() {47, 0, 0, -2147418112})
        '
        'Label51
        '
        Me.Label51.Location = New System.Drawing.Point(360, 16)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(72, 23)
        Me.Label51.TabIndex = 0
        Me.Label51.Text = "Uplink level"
        Me.Label51.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox23
        '
        Me.GroupBox23.Controls.Add(Me.Label52)
        Me.GroupBox23.Controls.Add(Me.CCDownlinkLevelUpDown)
        Me.GroupBox23.Controls.Add(Me.Label53)
        Me.GroupBox23.Controls.Add(Me.AllowZeroCheckBox)
        Me.GroupBox23.Controls.Add(Me.Label49)
        Me.GroupBox23.Controls.Add(Me.CCUplinkLevelUpDown)
        Me.GroupBox23.Controls.Add(Me.Label48)
        Me.GroupBox23.Controls.Add(Me.MinSNUpDown)
        Me.GroupBox23.Controls.Add(Me.DelaySignalComboBox)
        Me.GroupBox23.Controls.Add(Me.Label57)
        Me.GroupBox23.Controls.Add(Me.Label46)
        Me.GroupBox23.Controls.Add(Me.LengthUpDown)
        Me.GroupBox23.Controls.Add(Me.Label55)
        Me.GroupBox23.Controls.Add(Me.SpeedFactorUpDown)
        Me.GroupBox23.Controls.Add(Me.Label47)
        Me.GroupBox23.Location = New System.Drawing.Point(8, 77)
        Me.GroupBox23.Name = "GroupBox23"
        Me.GroupBox23.Size = New System.Drawing.Size(760, 84)
        Me.GroupBox23.TabIndex = 1
        Me.GroupBox23.TabStop = False
        Me.GroupBox23.Text = "Cross-correlation"
        '
        'Label52
        '
        Me.Label52.Location = New System.Drawing.Point(706, 21)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(37, 23)
        Me.Label52.TabIndex = 14
        Me.Label52.Text = "dBm0"
        Me.Label52.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CCDownlinkLevelUpDown
        '
        Me.CCDownlinkLevelUpDown.DecimalPlaces = 1
        Me.CCDownlinkLevelUpDown.Location = New System.Drawing.Point(652, 24)
        Me.CCDownlinkLevelUpDown.Maximum = New Decimal(New Integer() {10, 0, 0, -2147483648})
        Me.CCDownlinkLevelUpDown.Minimum = New Decimal(New Integer() {30, 0, 0, -2147483648})
        Me.CCDownlinkLevelUpDown.Name = "CCDownlinkLevelUpDown"
        Me.CCDownlinkLevelUpDown.Size = New System.Drawing.Size(48, 20)
        Me.CCDownlinkLevelUpDown.TabIndex = 13
        Me.CCDownlinkLevelUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.CCDownlinkLevelUpDown.Value = New Decimal(New Integer() {16, 0, 0, -2147483648})
        '
        'Label53
        '
        Me.Label53.Location = New System.Drawing.Point(558, 21)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(88, 23)
        Me.Label53.TabIndex = 12
        Me.Label53.Text = "Downlink level"
        Me.Label53.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'AllowZeroCheckBox
        '
        Me.AllowZeroCheckBox.AutoSize = True
        Me.AllowZeroCheckBox.Location = New System.Drawing.Point(561, 53)
        Me.AllowZeroCheckBox.Name = "AllowZeroCheckBox"
        Me.AllowZeroCheckBox.Size = New System.Drawing.Size(102, 17)
        Me.AllowZeroCheckBox.TabIndex = 2
        Me.AllowZeroCheckBox.Text = "Allow zero delay"
        Me.AllowZeroCheckBox.UseVisualStyleBackColor = True
        '
        'Label49
        '
        Me.Label49.Location = New System.Drawing.Point(493, 21)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(36, 23)
        Me.Label49.TabIndex = 11
        Me.Label49.Text = "dBPa"
        Me.Label49.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CCUplinkLevelUpDown
        '
        Me.CCUplinkLevelUpDown.DecimalPlaces = 1
        Me.CCUplinkLevelUpDown.Location = New System.Drawing.Point(439, 24)
        Me.CCUplinkLevelUpDown.Maximum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.CCUplinkLevelUpDown.Minimum = New Decimal(New Integer() {10, 0, 0, -2147483648})
        Me.CCUplinkLevelUpDown.Name = "CCUplinkLevelUpDown"
        Me.CCUplinkLevelUpDown.Size = New System.Drawing.Size(48, 20)
        Me.CCUplinkLevelUpDown.TabIndex = 10
        Me.CCUplinkLevelUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.CCUplinkLevelUpDown.Value = New Decimal(New Integer() {47, 0, 0, -2147418112})
        '
        'Label48
        '
        Me.Label48.Location = New System.Drawing.Point(361, 21)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(72, 23)
        Me.Label48.TabIndex = 9
        Me.Label48.Text = "Uplink level"
        Me.Label48.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'MinSNUpDown
        '
        Me.MinSNUpDown.DecimalPlaces = 1
        Me.MinSNUpDown.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.MinSNUpDown.Location = New System.Drawing.Point(439, 52)
        Me.MinSNUpDown.Maximum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.MinSNUpDown.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.MinSNUpDown.Name = "MinSNUpDown"
        Me.MinSNUpDown.Size = New System.Drawing.Size(48, 20)
        Me.MinSNUpDown.TabIndex = 1
        Me.MinSNUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.MinSNUpDown.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'DelaySignalComboBox
        '
        Me.DelaySignalComboBox.AutoCompleteCustomSource.AddRange(New String() {"Composite Source Signal (CSS)", "Real speech, word ""five"""})
        Me.DelaySignalComboBox.FormattingEnabled = True
        Me.DelaySignalComboBox.Items.AddRange(New Object() {"Composite source signal", "Real speech, word ""five"""})
        Me.DelaySignalComboBox.Location = New System.Drawing.Point(97, 23)
        Me.DelaySignalComboBox.Name = "DelaySignalComboBox"
        Me.DelaySignalComboBox.Size = New System.Drawing.Size(186, 21)
        Me.DelaySignalComboBox.TabIndex = 4
        Me.DelaySignalComboBox.Text = "Select..."
        '
        'Label57
        '
        Me.Label57.Location = New System.Drawing.Point(361, 49)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(72, 23)
        Me.Label57.TabIndex = 0
        Me.Label57.Text = "Min. S/N"
        Me.Label57.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.Location = New System.Drawing.Point(7, 26)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(84, 13)
        Me.Label46.TabIndex = 3
        Me.Label46.Text = "Delay test signal"
        '
        'LengthUpDown
        '
        Me.LengthUpDown.Location = New System.Drawing.Point(57, 52)
        Me.LengthUpDown.Maximum = New Decimal(New Integer() {65536, 0, 0, 0})
        Me.LengthUpDown.Minimum = New Decimal(New Integer() {1024, 0, 0, 0})
        Me.LengthUpDown.Name = "LengthUpDown"
        Me.LengthUpDown.Size = New System.Drawing.Size(64, 20)
        Me.LengthUpDown.TabIndex = 6
        Me.LengthUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.LengthUpDown.Value = New Decimal(New Integer() {16384, 0, 0, 0})
        '
        'Label55
        '
        Me.Label55.Location = New System.Drawing.Point(7, 49)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(72, 23)
        Me.Label55.TabIndex = 5
        Me.Label55.Text = "Length"
        Me.Label55.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SpeedFactorUpDown
        '
        Me.SpeedFactorUpDown.Location = New System.Drawing.Point(219, 52)
        Me.SpeedFactorUpDown.Maximum = New Decimal(New Integer() {16, 0, 0, 0})
        Me.SpeedFactorUpDown.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.SpeedFactorUpDown.Name = "SpeedFactorUpDown"
        Me.SpeedFactorUpDown.Size = New System.Drawing.Size(64, 20)
        Me.SpeedFactorUpDown.TabIndex = 8
        Me.SpeedFactorUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.SpeedFactorUpDown.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'Label47
        '
        Me.Label47.Location = New System.Drawing.Point(141, 49)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(72, 23)
        Me.Label47.TabIndex = 7
        Me.Label47.Text = "Speed Fact."
        Me.Label47.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox22
        '
        Me.GroupBox22.Controls.Add(Me.SineBurstRadioButton)
        Me.GroupBox22.Controls.Add(Me.CrosscorrelationRadioButton)
        Me.GroupBox22.Location = New System.Drawing.Point(8, 20)
        Me.GroupBox22.Name = "GroupBox22"
        Me.GroupBox22.Size = New System.Drawing.Size(760, 51)
        Me.GroupBox22.TabIndex = 0
        Me.GroupBox22.TabStop = False
        Me.GroupBox22.Text = "Measurement Method"
        '
        'SineBurstRadioButton
        '
        Me.SineBurstRadioButton.AutoSize = True
        Me.SineBurstRadioButton.Location = New System.Drawing.Point(117, 20)
        Me.SineBurstRadioButton.Name = "SineBurstRadioButton"
        Me.SineBurstRadioButton.Size = New System.Drawing.Size(72, 17)
        Me.SineBurstRadioButton.TabIndex = 1
        Me.SineBurstRadioButton.TabStop = True
        Me.SineBurstRadioButton.Text = "Sine burst"
        Me.SineBurstRadioButton.UseVisualStyleBackColor = True
        '
        'CrosscorrelationRadioButton
        '
        Me.CrosscorrelationRadioButton.AutoSize = True
        Me.CrosscorrelationRadioButton.Checked = True
        Me.CrosscorrelationRadioButton.Location = New System.Drawing.Point(7, 20)
        Me.CrosscorrelationRadioButton.Name = "CrosscorrelationRadioButton"
        Me.CrosscorrelationRadioButton.Size = New System.Drawing.Size(103, 17)
        Me.CrosscorrelationRadioButton.TabIndex = 0
        Me.CrosscorrelationRadioButton.TabStop = True
        Me.CrosscorrelationRadioButton.Text = "Cross-correlation"
        Me.CrosscorrelationRadioButton.UseVisualStyleBackColor = True
        '
        'CMWRemoteTabPage
        '
        Me.CMWRemoteTabPage.Controls.Add(Me.CloseButton4)
        Me.CMWRemoteTabPage.Controls.Add(Me.CMWIDTextBox)
        Me.CMWRemoteTabPage.Controls.Add(Me.CMWSearchButton)
        Me.CMWRemoteTabPage.Controls.Add(Me.GroupBox16)
        Me.CMWRemoteTabPage.Controls.Add(Me.GroupBox17)
        Me.CMWRemoteTabPage.Controls.Add(Me.GroupBox18)
        Me.CMWRemoteTabPage.Controls.Add(Me.GroupBox19)
        Me.CMWRemoteTabPage.Location = New System.Drawing.Point(4, 22)
        Me.CMWRemoteTabPage.Name = "CMWRemoteTabPage"
        Me.CMWRemoteTabPage.Size = New System.Drawing.Size(776, 514)
        Me.CMWRemoteTabPage.TabIndex = 4
        Me.CMWRemoteTabPage.Text = "CMW Remote"
        Me.CMWRemoteTabPage.UseVisualStyleBackColor = True
        '
        'CloseButton4
        '
        Me.CloseButton4.Location = New System.Drawing.Point(693, 462)
        Me.CloseButton4.Name = "CloseButton4"
        Me.CloseButton4.Size = New System.Drawing.Size(75, 49)
        Me.CloseButton4.TabIndex = 4
        Me.CloseButton4.Text = "Exit Program"
        Me.CloseButton4.UseVisualStyleBackColor = True
        '
        'CMWIDTextBox
        '
        Me.CMWIDTextBox.Location = New System.Drawing.Point(4, 293)
        Me.CMWIDTextBox.Name = "CMWIDTextBox"
        Me.CMWIDTextBox.ReadOnly = True
        Me.CMWIDTextBox.Size = New System.Drawing.Size(495, 20)
        Me.CMWIDTextBox.TabIndex = 18
        Me.CMWIDTextBox.TabStop = False
        '
        'CMWSearchButton
        '
        Me.CMWSearchButton.Location = New System.Drawing.Point(416, 74)
        Me.CMWSearchButton.Name = "CMWSearchButton"
        Me.CMWSearchButton.Size = New System.Drawing.Size(75, 23)
        Me.CMWSearchButton.TabIndex = 5
        Me.CMWSearchButton.Text = "Search"
        Me.CMWSearchButton.UseVisualStyleBackColor = True
        '
        'GroupBox16
        '
        Me.GroupBox16.Controls.Add(Me.CMWUSBComboBox)
        Me.GroupBox16.Controls.Add(Me.Label3)
        Me.GroupBox16.Location = New System.Drawing.Point(3, 229)
        Me.GroupBox16.Name = "GroupBox16"
        Me.GroupBox16.Size = New System.Drawing.Size(496, 57)
        Me.GroupBox16.TabIndex = 3
        Me.GroupBox16.TabStop = False
        Me.GroupBox16.Text = "USB"
        '
        'CMWUSBComboBox
        '
        Me.CMWUSBComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMWUSBComboBox.Enabled = False
        Me.CMWUSBComboBox.FormattingEnabled = True
        Me.CMWUSBComboBox.Location = New System.Drawing.Point(88, 26)
        Me.CMWUSBComboBox.Name = "CMWUSBComboBox"
        Me.CMWUSBComboBox.Size = New System.Drawing.Size(400, 21)
        Me.CMWUSBComboBox.TabIndex = 1
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(8, 29)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(41, 13)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Device"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox17
        '
        Me.GroupBox17.Controls.Add(Me.CMWLANEnterButton)
        Me.GroupBox17.Controls.Add(Me.CMWLANComboBox)
        Me.GroupBox17.Controls.Add(Me.Label33)
        Me.GroupBox17.Location = New System.Drawing.Point(3, 167)
        Me.GroupBox17.Name = "GroupBox17"
        Me.GroupBox17.Size = New System.Drawing.Size(496, 56)
        Me.GroupBox17.TabIndex = 2
        Me.GroupBox17.TabStop = False
        Me.GroupBox17.Text = "LAN"
        '
        'CMWLANEnterButton
        '
        Me.CMWLANEnterButton.Location = New System.Drawing.Point(413, 21)
        Me.CMWLANEnterButton.Name = "CMWLANEnterButton"
        Me.CMWLANEnterButton.Size = New System.Drawing.Size(75, 23)
        Me.CMWLANEnterButton.TabIndex = 2
        Me.CMWLANEnterButton.Text = "Enter..."
        Me.CMWLANEnterButton.UseVisualStyleBackColor = True
        '
        'CMWLANComboBox
        '
        Me.CMWLANComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMWLANComboBox.Enabled = False
        Me.CMWLANComboBox.Location = New System.Drawing.Point(88, 23)
        Me.CMWLANComboBox.Name = "CMWLANComboBox"
        Me.CMWLANComboBox.Size = New System.Drawing.Size(319, 21)
        Me.CMWLANComboBox.TabIndex = 1
        '
        'Label33
        '
        Me.Label33.Location = New System.Drawing.Point(8, 24)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(80, 16)
        Me.Label33.TabIndex = 0
        Me.Label33.Text = "Device"
        Me.Label33.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox18
        '
        Me.GroupBox18.Controls.Add(Me.CMWGPIBComboBox)
        Me.GroupBox18.Controls.Add(Me.Label34)
        Me.GroupBox18.Location = New System.Drawing.Point(3, 103)
        Me.GroupBox18.Name = "GroupBox18"
        Me.GroupBox18.Size = New System.Drawing.Size(496, 56)
        Me.GroupBox18.TabIndex = 1
        Me.GroupBox18.TabStop = False
        Me.GroupBox18.Text = "GPIB"
        '
        'CMWGPIBComboBox
        '
        Me.CMWGPIBComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CMWGPIBComboBox.Enabled = False
        Me.CMWGPIBComboBox.Location = New System.Drawing.Point(88, 23)
        Me.CMWGPIBComboBox.Name = "CMWGPIBComboBox"
        Me.CMWGPIBComboBox.Size = New System.Drawing.Size(400, 21)
        Me.CMWGPIBComboBox.TabIndex = 1
        '
        'Label34
        '
        Me.Label34.Location = New System.Drawing.Point(8, 24)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(72, 16)
        Me.Label34.TabIndex = 0
        Me.Label34.Text = "Device"
        Me.Label34.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox19
        '
        Me.GroupBox19.Controls.Add(Me.CMWUSBRadioButton)
        Me.GroupBox19.Controls.Add(Me.CMWOffRadioButton)
        Me.GroupBox19.Controls.Add(Me.CMWLANRadioButton)
        Me.GroupBox19.Controls.Add(Me.CMWGPIBRadioButton)
        Me.GroupBox19.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox19.Name = "GroupBox19"
        Me.GroupBox19.Size = New System.Drawing.Size(496, 64)
        Me.GroupBox19.TabIndex = 0
        Me.GroupBox19.TabStop = False
        Me.GroupBox19.Text = "CMW Remote Control"
        '
        'CMWUSBRadioButton
        '
        Me.CMWUSBRadioButton.Enabled = False
        Me.CMWUSBRadioButton.Location = New System.Drawing.Point(341, 24)
        Me.CMWUSBRadioButton.Name = "CMWUSBRadioButton"
        Me.CMWUSBRadioButton.Size = New System.Drawing.Size(104, 24)
        Me.CMWUSBRadioButton.TabIndex = 3
        Me.CMWUSBRadioButton.Text = "via USB"
        Me.CMWUSBRadioButton.UseCompatibleTextRendering = True
        '
        'CMWOffRadioButton
        '
        Me.CMWOffRadioButton.Checked = True
        Me.CMWOffRadioButton.Location = New System.Drawing.Point(11, 24)
        Me.CMWOffRadioButton.Name = "CMWOffRadioButton"
        Me.CMWOffRadioButton.Size = New System.Drawing.Size(104, 24)
        Me.CMWOffRadioButton.TabIndex = 0
        Me.CMWOffRadioButton.TabStop = True
        Me.CMWOffRadioButton.Text = "Off"
        Me.CMWOffRadioButton.UseCompatibleTextRendering = True
        '
        'CMWLANRadioButton
        '
        Me.CMWLANRadioButton.Enabled = False
        Me.CMWLANRadioButton.Location = New System.Drawing.Point(231, 24)
        Me.CMWLANRadioButton.Name = "CMWLANRadioButton"
        Me.CMWLANRadioButton.Size = New System.Drawing.Size(104, 24)
        Me.CMWLANRadioButton.TabIndex = 2
        Me.CMWLANRadioButton.Text = "via LAN"
        Me.CMWLANRadioButton.UseCompatibleTextRendering = True
        '
        'CMWGPIBRadioButton
        '
        Me.CMWGPIBRadioButton.Enabled = False
        Me.CMWGPIBRadioButton.Location = New System.Drawing.Point(121, 24)
        Me.CMWGPIBRadioButton.Name = "CMWGPIBRadioButton"
        Me.CMWGPIBRadioButton.Size = New System.Drawing.Size(104, 24)
        Me.CMWGPIBRadioButton.TabIndex = 1
        Me.CMWGPIBRadioButton.Text = "via GPIB"
        Me.CMWGPIBRadioButton.UseCompatibleTextRendering = True
        '
        'StatusStrip1
        '
        Me.StatusStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Visible
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripProgressBar1, Me.ErrorToolStripStatusLabel, Me.StatusToolStripStatusLabel, Me.CMWToolStripStatusLabel, Me.TraceToolStripDropDownButton})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 540)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.StatusStrip1.Size = New System.Drawing.Size(784, 22)
        Me.StatusStrip1.SizingGrip = False
        Me.StatusStrip1.TabIndex = 1
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripProgressBar1
        '
        Me.ToolStripProgressBar1.Name = "ToolStripProgressBar1"
        Me.ToolStripProgressBar1.Size = New System.Drawing.Size(200, 16)
        Me.ToolStripProgressBar1.Step = 1
        '
        'ErrorToolStripStatusLabel
        '
        Me.ErrorToolStripStatusLabel.BackColor = System.Drawing.Color.LightGreen
        Me.ErrorToolStripStatusLabel.Name = "ErrorToolStripStatusLabel"
        Me.ErrorToolStripStatusLabel.Size = New System.Drawing.Size(51, 17)
        Me.ErrorToolStripStatusLabel.Text = "No Error"
        '
        'StatusToolStripStatusLabel
        '
        Me.StatusToolStripStatusLabel.Name = "StatusToolStripStatusLabel"
        Me.StatusToolStripStatusLabel.Size = New System.Drawing.Size(26, 17)
        Me.StatusToolStripStatusLabel.Text = "Idle"
        '
        'CMWToolStripStatusLabel
        '
        Me.CMWToolStripStatusLabel.Name = "CMWToolStripStatusLabel"
        Me.CMWToolStripStatusLabel.Size = New System.Drawing.Size(60, 17)
        Me.CMWToolStripStatusLabel.Text = "CMW: NC"
        '
        'TraceToolStripDropDownButton
        '
        Me.TraceToolStripDropDownButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TraceToolStripDropDownButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TraceToolStripDropDownButton.Name = "TraceToolStripDropDownButton"
        Me.TraceToolStripDropDownButton.Size = New System.Drawing.Size(13, 20)
        Me.TraceToolStripDropDownButton.Text = "Trace"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(784, 562)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(1600, 600)
        Me.MinimumSize = New System.Drawing.Size(800, 600)
        Me.Name = "Form1"
        Me.Text = "Acoustic Check"
        Me.TabControl1.ResumeLayout(False)
        Me.TestTabPage.ResumeLayout(False)
        Me.TestTabPage.PerformLayout()
        Me.GroupBox12.ResumeLayout(False)
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        CType(Me.DownlinkPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        CType(Me.UplinkPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResultsTabPage.ResumeLayout(False)
        CType(Me.ResultsDataGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResultsContextMenu.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.GroupBox28.ResumeLayout(False)
        Me.GroupBox28.PerformLayout()
        Me.ReportGroupBox.ResumeLayout(False)
        Me.CalibrationTabPage.ResumeLayout(False)
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox11.ResumeLayout(False)
        Me.GroupBox11.PerformLayout()
        Me.GroupBox10.ResumeLayout(False)
        Me.GroupBox10.PerformLayout()
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        Me.GroupBox15.ResumeLayout(False)
        Me.GroupBox13.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox27.ResumeLayout(False)
        Me.GroupBox27.PerformLayout()
        Me.GroupBox26.ResumeLayout(False)
        CType(Me.PointCountUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UpperFreqUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LowerFreqUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox25.ResumeLayout(False)
        Me.GroupBox25.PerformLayout()
        Me.SetupTabPage.ResumeLayout(False)
        CType(Me.SignalDataGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SignalsContextMenu.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        CType(Me.IgnoreLowestNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.IgnoreHighestNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DLMosNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ULMosNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RLRUpperNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RLRLowerNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SLRUpperNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SLRLowerNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel6.ResumeLayout(False)
        Me.GroupBox21.ResumeLayout(False)
        Me.GroupBox21.PerformLayout()
        CType(Me.LRSignalNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox20.ResumeLayout(False)
        Me.GroupBox20.PerformLayout()
        Me.GroupBox14.ResumeLayout(False)
        CType(Me.MinLevelUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PathGroupBox.ResumeLayout(False)
        Me.PathGroupBox.PerformLayout()
        Me.DelayTabPage.ResumeLayout(False)
        Me.GroupBox24.ResumeLayout(False)
        CType(Me.BurstDownlinkLevelUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BurstUplinkLevelUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox23.ResumeLayout(False)
        Me.GroupBox23.PerformLayout()
        CType(Me.CCDownlinkLevelUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CCUplinkLevelUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MinSNUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LengthUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SpeedFactorUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox22.ResumeLayout(False)
        Me.GroupBox22.PerformLayout()
        Me.CMWRemoteTabPage.ResumeLayout(False)
        Me.CMWRemoteTabPage.PerformLayout()
        Me.GroupBox16.ResumeLayout(False)
        Me.GroupBox16.PerformLayout()
        Me.GroupBox17.ResumeLayout(False)
        Me.GroupBox18.ResumeLayout(False)
        Me.GroupBox19.ResumeLayout(False)
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents DUTClearButton As System.Windows.Forms.Button
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents DataGridTableStyle2 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTextBoxColumn6 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents DataGridBoolColumn2 As System.Windows.Forms.DataGridBoolColumn
    Friend WithEvents DataGridTextBoxColumn7 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents DataGridTextBoxColumn8 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents DataGridTextBoxColumn9 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents DataGridTextBoxColumn10 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents DataGridTextBoxColumn11 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents CloseButton1 As System.Windows.Forms.Button
    Friend WithEvents CloseButton2 As System.Windows.Forms.Button
    Friend WithEvents UplinkReferenceAllButton As System.Windows.Forms.Button
    Friend WithEvents UplinkReferenceSelectButton As System.Windows.Forms.Button
    Friend WithEvents DataGridTableStyle1 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTextBoxColumn1 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents DataGridBoolColumn1 As System.Windows.Forms.DataGridBoolColumn
    Friend WithEvents DataGridTextBoxColumn2 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents DataGridTextBoxColumn3 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents DataGridTextBoxColumn4 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents DataGridTextBoxColumn5 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents IgnoreErrorLabel As System.Windows.Forms.Label
    Friend WithEvents GroupBox21 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox20 As System.Windows.Forms.GroupBox
    Friend WithEvents SuperWidebandRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents CloseButton3 As System.Windows.Forms.Button
    Friend WithEvents CMWRemoteTabPage As System.Windows.Forms.TabPage
    Friend WithEvents CloseButton4 As System.Windows.Forms.Button
    Friend WithEvents CMWIDTextBox As System.Windows.Forms.TextBox
    Friend WithEvents CMWSearchButton As System.Windows.Forms.Button
    Friend WithEvents GroupBox16 As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents GroupBox17 As System.Windows.Forms.GroupBox
    Friend WithEvents CMWLANEnterButton As System.Windows.Forms.Button
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents GroupBox18 As System.Windows.Forms.GroupBox
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents GroupBox19 As System.Windows.Forms.GroupBox
    Friend WithEvents TraceToolStripDropDownButton As System.Windows.Forms.ToolStripDropDownButton

End Class
