<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_Tools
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_Tools))
        Me.TabControl_Tools = New System.Windows.Forms.TabControl()
        Me.Tab_ExportData = New System.Windows.Forms.TabPage()
        Me.Combo_ExportData_FileFormat = New System.Windows.Forms.ComboBox()
        Me.ListView_ExportDataErrors = New System.Windows.Forms.ListView()
        Me.Column_ID = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Column_Feature = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Column_Message = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Text_ExportData_Prefix = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Check_EraseAllExportData = New System.Windows.Forms.CheckBox()
        Me.Cmd_ExportCheckAll = New System.Windows.Forms.Button()
        Me.Cmd_ExportUncheckAll = New System.Windows.Forms.Button()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Check_Deviation_PeakTimeHr = New System.Windows.Forms.CheckBox()
        Me.Check_Deviation_TroughTimeHr = New System.Windows.Forms.CheckBox()
        Me.Date_ExportDate2 = New System.Windows.Forms.DateTimePicker()
        Me.Date_ExportDate1 = New System.Windows.Forms.DateTimePicker()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Check_ConfineExportDate = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Check_Deviation_PeakValue = New System.Windows.Forms.CheckBox()
        Me.Check_Deviation_TroughValue = New System.Windows.Forms.CheckBox()
        Me.Check_Deviation = New System.Windows.Forms.CheckBox()
        Me.Check_Deviation_PeakToPeakAmplitude = New System.Windows.Forms.CheckBox()
        Me.Check_Raw = New System.Windows.Forms.CheckBox()
        Me.Cmd_ExportDataNow = New System.Windows.Forms.Button()
        Me.Check_Raw_MedianFiltered = New System.Windows.Forms.CheckBox()
        Me.Check_CenterCurve = New System.Windows.Forms.CheckBox()
        Me.Check_Deviation_MedianFiltered = New System.Windows.Forms.CheckBox()
        Me.Check_AbsDeviation_MedianFiltered = New System.Windows.Forms.CheckBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Check_AbsDeviation = New System.Windows.Forms.CheckBox()
        Me.Text_TargetExportDataSaveFolder = New System.Windows.Forms.TextBox()
        Me.Cmd_SetExportDataNewFolder = New System.Windows.Forms.Button()
        Me.Tab_ComputeStat = New System.Windows.Forms.TabPage()
        Me.Cmd_ComnputeStat_SelectSoureFileFolder = New System.Windows.Forms.Button()
        Me.Check_ComputeStat_AnalyzeEveryday = New System.Windows.Forms.CheckBox()
        Me.Combo_TimeWindowAveragingDay = New System.Windows.Forms.ComboBox()
        Me.Check_TimeWindowAveraging = New System.Windows.Forms.CheckBox()
        Me.Radio_ComputeStat_Monthly = New System.Windows.Forms.RadioButton()
        Me.Cmd_DeleteDailyStats = New System.Windows.Forms.Button()
        Me.Radio_ComputeStat_Daily = New System.Windows.Forms.RadioButton()
        Me.Cmd_ClearListDailyStats = New System.Windows.Forms.Button()
        Me.Cmd_CopyAllDaily = New System.Windows.Forms.Button()
        Me.Cmd_Save_Stat_TXTzip = New System.Windows.Forms.Button()
        Me.Cmd_ComputeNowDailyStats = New System.Windows.Forms.Button()
        Me.Grid_DailyStats = New unvell.ReoGrid.ReoGridControl()
        Me.FileDDBox_DailyStats = New SensorDataProcessor.FileDragDropBox()
        Me.StatusStrip = New System.Windows.Forms.StatusStrip()
        Me.ToolStrip_Status = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ExportDataFolderDialog = New System.Windows.Forms.FolderBrowserDialog()
        Me.StatSaveFileDialog = New System.Windows.Forms.SaveFileDialog()
        Me.ConvertFolderDialog = New System.Windows.Forms.FolderBrowserDialog()
        Me.ComputeStatAddFolderDialog = New System.Windows.Forms.FolderBrowserDialog()
        Me.ContextMenuListView = New SensorDataProcessor.ContextMenuListView(Me.components)
        Me.ContextMenuListView1 = New SensorDataProcessor.ContextMenuListView(Me.components)
        Me.TabControl_Tools.SuspendLayout()
        Me.Tab_ExportData.SuspendLayout()
        Me.Tab_ComputeStat.SuspendLayout()
        Me.StatusStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl_Tools
        '
        Me.TabControl_Tools.Controls.Add(Me.Tab_ExportData)
        Me.TabControl_Tools.Controls.Add(Me.Tab_ComputeStat)
        Me.TabControl_Tools.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl_Tools.Location = New System.Drawing.Point(0, 0)
        Me.TabControl_Tools.Name = "TabControl_Tools"
        Me.TabControl_Tools.SelectedIndex = 0
        Me.TabControl_Tools.Size = New System.Drawing.Size(1005, 556)
        Me.TabControl_Tools.TabIndex = 0
        '
        'Tab_ExportData
        '
        Me.Tab_ExportData.Controls.Add(Me.Combo_ExportData_FileFormat)
        Me.Tab_ExportData.Controls.Add(Me.ListView_ExportDataErrors)
        Me.Tab_ExportData.Controls.Add(Me.Text_ExportData_Prefix)
        Me.Tab_ExportData.Controls.Add(Me.Label16)
        Me.Tab_ExportData.Controls.Add(Me.Check_EraseAllExportData)
        Me.Tab_ExportData.Controls.Add(Me.Cmd_ExportCheckAll)
        Me.Tab_ExportData.Controls.Add(Me.Cmd_ExportUncheckAll)
        Me.Tab_ExportData.Controls.Add(Me.Label10)
        Me.Tab_ExportData.Controls.Add(Me.Check_Deviation_PeakTimeHr)
        Me.Tab_ExportData.Controls.Add(Me.Check_Deviation_TroughTimeHr)
        Me.Tab_ExportData.Controls.Add(Me.Date_ExportDate2)
        Me.Tab_ExportData.Controls.Add(Me.Date_ExportDate1)
        Me.Tab_ExportData.Controls.Add(Me.Label3)
        Me.Tab_ExportData.Controls.Add(Me.Check_ConfineExportDate)
        Me.Tab_ExportData.Controls.Add(Me.Label2)
        Me.Tab_ExportData.Controls.Add(Me.Check_Deviation_PeakValue)
        Me.Tab_ExportData.Controls.Add(Me.Check_Deviation_TroughValue)
        Me.Tab_ExportData.Controls.Add(Me.Check_Deviation)
        Me.Tab_ExportData.Controls.Add(Me.Check_Deviation_PeakToPeakAmplitude)
        Me.Tab_ExportData.Controls.Add(Me.Check_Raw)
        Me.Tab_ExportData.Controls.Add(Me.Cmd_ExportDataNow)
        Me.Tab_ExportData.Controls.Add(Me.Check_Raw_MedianFiltered)
        Me.Tab_ExportData.Controls.Add(Me.Check_CenterCurve)
        Me.Tab_ExportData.Controls.Add(Me.Check_Deviation_MedianFiltered)
        Me.Tab_ExportData.Controls.Add(Me.Check_AbsDeviation_MedianFiltered)
        Me.Tab_ExportData.Controls.Add(Me.Label4)
        Me.Tab_ExportData.Controls.Add(Me.Check_AbsDeviation)
        Me.Tab_ExportData.Controls.Add(Me.Text_TargetExportDataSaveFolder)
        Me.Tab_ExportData.Controls.Add(Me.Cmd_SetExportDataNewFolder)
        Me.Tab_ExportData.Location = New System.Drawing.Point(4, 24)
        Me.Tab_ExportData.Name = "Tab_ExportData"
        Me.Tab_ExportData.Size = New System.Drawing.Size(997, 528)
        Me.Tab_ExportData.TabIndex = 2
        Me.Tab_ExportData.Text = "Export data"
        Me.Tab_ExportData.UseVisualStyleBackColor = True
        '
        'Combo_ExportData_FileFormat
        '
        Me.Combo_ExportData_FileFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Combo_ExportData_FileFormat.FormattingEnabled = True
        Me.Combo_ExportData_FileFormat.Items.AddRange(New Object() {"txt", "csv"})
        Me.Combo_ExportData_FileFormat.Location = New System.Drawing.Point(443, 284)
        Me.Combo_ExportData_FileFormat.Name = "Combo_ExportData_FileFormat"
        Me.Combo_ExportData_FileFormat.Size = New System.Drawing.Size(125, 23)
        Me.Combo_ExportData_FileFormat.TabIndex = 73
        '
        'ListView_ExportDataErrors
        '
        Me.ListView_ExportDataErrors.AllowDrop = True
        Me.ListView_ExportDataErrors.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.ListView_ExportDataErrors.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ListView_ExportDataErrors.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.Column_ID, Me.Column_Feature, Me.Column_Message})
        Me.ListView_ExportDataErrors.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.ListView_ExportDataErrors.FullRowSelect = True
        Me.ListView_ExportDataErrors.GridLines = True
        Me.ListView_ExportDataErrors.HideSelection = False
        Me.ListView_ExportDataErrors.Location = New System.Drawing.Point(24, 330)
        Me.ListView_ExportDataErrors.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.ListView_ExportDataErrors.Name = "ListView_ExportDataErrors"
        Me.ListView_ExportDataErrors.Size = New System.Drawing.Size(952, 172)
        Me.ListView_ExportDataErrors.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.ListView_ExportDataErrors.TabIndex = 69
        Me.ListView_ExportDataErrors.UseCompatibleStateImageBehavior = False
        Me.ListView_ExportDataErrors.View = System.Windows.Forms.View.Details
        '
        'Column_ID
        '
        Me.Column_ID.Text = "ID"
        Me.Column_ID.Width = 130
        '
        'Column_Feature
        '
        Me.Column_Feature.Text = "Feature"
        Me.Column_Feature.Width = 300
        '
        'Column_Message
        '
        Me.Column_Message.Text = "Message"
        Me.Column_Message.Width = 500
        '
        'Text_ExportData_Prefix
        '
        Me.Text_ExportData_Prefix.Location = New System.Drawing.Point(443, 257)
        Me.Text_ExportData_Prefix.Name = "Text_ExportData_Prefix"
        Me.Text_ExportData_Prefix.Size = New System.Drawing.Size(234, 21)
        Me.Text_ExportData_Prefix.TabIndex = 68
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(296, 260)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(92, 15)
        Me.Label16.TabIndex = 67
        Me.Label16.Text = "Filename prefix"
        '
        'Check_EraseAllExportData
        '
        Me.Check_EraseAllExportData.AutoSize = True
        Me.Check_EraseAllExportData.Checked = True
        Me.Check_EraseAllExportData.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Check_EraseAllExportData.Location = New System.Drawing.Point(300, 224)
        Me.Check_EraseAllExportData.Name = "Check_EraseAllExportData"
        Me.Check_EraseAllExportData.Size = New System.Drawing.Size(257, 19)
        Me.Check_EraseAllExportData.TabIndex = 66
        Me.Check_EraseAllExportData.Text = "First, erase all files in the destination folder"
        Me.Check_EraseAllExportData.UseVisualStyleBackColor = True
        '
        'Cmd_ExportCheckAll
        '
        Me.Cmd_ExportCheckAll.BackColor = System.Drawing.SystemColors.Control
        Me.Cmd_ExportCheckAll.Image = CType(resources.GetObject("Cmd_ExportCheckAll.Image"), System.Drawing.Image)
        Me.Cmd_ExportCheckAll.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Cmd_ExportCheckAll.Location = New System.Drawing.Point(815, 133)
        Me.Cmd_ExportCheckAll.Name = "Cmd_ExportCheckAll"
        Me.Cmd_ExportCheckAll.Size = New System.Drawing.Size(161, 32)
        Me.Cmd_ExportCheckAll.TabIndex = 64
        Me.Cmd_ExportCheckAll.Text = " Check all"
        Me.Cmd_ExportCheckAll.UseVisualStyleBackColor = True
        '
        'Cmd_ExportUncheckAll
        '
        Me.Cmd_ExportUncheckAll.BackColor = System.Drawing.SystemColors.Control
        Me.Cmd_ExportUncheckAll.Image = CType(resources.GetObject("Cmd_ExportUncheckAll.Image"), System.Drawing.Image)
        Me.Cmd_ExportUncheckAll.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Cmd_ExportUncheckAll.Location = New System.Drawing.Point(815, 95)
        Me.Cmd_ExportUncheckAll.Name = "Cmd_ExportUncheckAll"
        Me.Cmd_ExportUncheckAll.Size = New System.Drawing.Size(161, 32)
        Me.Cmd_ExportUncheckAll.TabIndex = 63
        Me.Cmd_ExportUncheckAll.Text = "  Uncheck all"
        Me.Cmd_ExportUncheckAll.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(295, 288)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(100, 15)
        Me.Label10.TabIndex = 62
        Me.Label10.Text = "Output file format"
        '
        'Check_Deviation_PeakTimeHr
        '
        Me.Check_Deviation_PeakTimeHr.AutoSize = True
        Me.Check_Deviation_PeakTimeHr.Checked = True
        Me.Check_Deviation_PeakTimeHr.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Check_Deviation_PeakTimeHr.Location = New System.Drawing.Point(572, 95)
        Me.Check_Deviation_PeakTimeHr.Name = "Check_Deviation_PeakTimeHr"
        Me.Check_Deviation_PeakTimeHr.Size = New System.Drawing.Size(150, 19)
        Me.Check_Deviation_PeakTimeHr.TabIndex = 59
        Me.Check_Deviation_PeakTimeHr.Text = "Deviation-PeakTimeHr"
        Me.Check_Deviation_PeakTimeHr.UseVisualStyleBackColor = True
        '
        'Check_Deviation_TroughTimeHr
        '
        Me.Check_Deviation_TroughTimeHr.AutoSize = True
        Me.Check_Deviation_TroughTimeHr.Checked = True
        Me.Check_Deviation_TroughTimeHr.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Check_Deviation_TroughTimeHr.Location = New System.Drawing.Point(572, 120)
        Me.Check_Deviation_TroughTimeHr.Name = "Check_Deviation_TroughTimeHr"
        Me.Check_Deviation_TroughTimeHr.Size = New System.Drawing.Size(161, 19)
        Me.Check_Deviation_TroughTimeHr.TabIndex = 60
        Me.Check_Deviation_TroughTimeHr.Text = "Deviation-TroughTimeHr"
        Me.Check_Deviation_TroughTimeHr.UseVisualStyleBackColor = True
        '
        'Date_ExportDate2
        '
        Me.Date_ExportDate2.Enabled = False
        Me.Date_ExportDate2.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.Date_ExportDate2.Location = New System.Drawing.Point(622, 191)
        Me.Date_ExportDate2.Name = "Date_ExportDate2"
        Me.Date_ExportDate2.Size = New System.Drawing.Size(142, 21)
        Me.Date_ExportDate2.TabIndex = 57
        '
        'Date_ExportDate1
        '
        Me.Date_ExportDate1.Enabled = False
        Me.Date_ExportDate1.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.Date_ExportDate1.Location = New System.Drawing.Point(443, 191)
        Me.Date_ExportDate1.Name = "Date_ExportDate1"
        Me.Date_ExportDate1.Size = New System.Drawing.Size(144, 21)
        Me.Date_ExportDate1.TabIndex = 56
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Gulim", 10.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.Label3.Location = New System.Drawing.Point(593, 192)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(19, 15)
        Me.Label3.TabIndex = 54
        Me.Label3.Text = "~"
        '
        'Check_ConfineExportDate
        '
        Me.Check_ConfineExportDate.AutoSize = True
        Me.Check_ConfineExportDate.Location = New System.Drawing.Point(300, 191)
        Me.Check_ConfineExportDate.Name = "Check_ConfineExportDate"
        Me.Check_ConfineExportDate.Size = New System.Drawing.Size(95, 19)
        Me.Check_ConfineExportDate.TabIndex = 51
        Me.Check_ConfineExportDate.Text = "Confine date"
        Me.Check_ConfineExportDate.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Gulim", 10.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.Label2.Location = New System.Drawing.Point(24, 296)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(137, 14)
        Me.Label2.TabIndex = 48
        Me.Label2.Text = "Warning or errors"
        '
        'Check_Deviation_PeakValue
        '
        Me.Check_Deviation_PeakValue.AutoSize = True
        Me.Check_Deviation_PeakValue.Checked = True
        Me.Check_Deviation_PeakValue.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Check_Deviation_PeakValue.Location = New System.Drawing.Point(300, 95)
        Me.Check_Deviation_PeakValue.Name = "Check_Deviation_PeakValue"
        Me.Check_Deviation_PeakValue.Size = New System.Drawing.Size(140, 19)
        Me.Check_Deviation_PeakValue.TabIndex = 43
        Me.Check_Deviation_PeakValue.Text = "Deviation-PeakValue"
        Me.Check_Deviation_PeakValue.UseVisualStyleBackColor = True
        '
        'Check_Deviation_TroughValue
        '
        Me.Check_Deviation_TroughValue.AutoSize = True
        Me.Check_Deviation_TroughValue.Checked = True
        Me.Check_Deviation_TroughValue.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Check_Deviation_TroughValue.Location = New System.Drawing.Point(300, 120)
        Me.Check_Deviation_TroughValue.Name = "Check_Deviation_TroughValue"
        Me.Check_Deviation_TroughValue.Size = New System.Drawing.Size(151, 19)
        Me.Check_Deviation_TroughValue.TabIndex = 44
        Me.Check_Deviation_TroughValue.Text = "Deviation-TroughValue"
        Me.Check_Deviation_TroughValue.UseVisualStyleBackColor = True
        '
        'Check_Deviation
        '
        Me.Check_Deviation.AutoSize = True
        Me.Check_Deviation.Checked = True
        Me.Check_Deviation.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Check_Deviation.Location = New System.Drawing.Point(26, 167)
        Me.Check_Deviation.Name = "Check_Deviation"
        Me.Check_Deviation.Size = New System.Drawing.Size(77, 19)
        Me.Check_Deviation.TabIndex = 39
        Me.Check_Deviation.Text = "Deviation"
        Me.Check_Deviation.UseVisualStyleBackColor = True
        '
        'Check_Deviation_PeakToPeakAmplitude
        '
        Me.Check_Deviation_PeakToPeakAmplitude.AutoSize = True
        Me.Check_Deviation_PeakToPeakAmplitude.Checked = True
        Me.Check_Deviation_PeakToPeakAmplitude.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Check_Deviation_PeakToPeakAmplitude.Location = New System.Drawing.Point(300, 145)
        Me.Check_Deviation_PeakToPeakAmplitude.Name = "Check_Deviation_PeakToPeakAmplitude"
        Me.Check_Deviation_PeakToPeakAmplitude.Size = New System.Drawing.Size(206, 19)
        Me.Check_Deviation_PeakToPeakAmplitude.TabIndex = 45
        Me.Check_Deviation_PeakToPeakAmplitude.Text = "Deviation-PeakToPeakAmplitude"
        Me.Check_Deviation_PeakToPeakAmplitude.UseVisualStyleBackColor = True
        '
        'Check_Raw
        '
        Me.Check_Raw.AutoSize = True
        Me.Check_Raw.Checked = True
        Me.Check_Raw.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Check_Raw.Location = New System.Drawing.Point(27, 92)
        Me.Check_Raw.Name = "Check_Raw"
        Me.Check_Raw.Size = New System.Drawing.Size(51, 19)
        Me.Check_Raw.TabIndex = 36
        Me.Check_Raw.Text = "Raw"
        Me.Check_Raw.UseVisualStyleBackColor = True
        '
        'Cmd_ExportDataNow
        '
        Me.Cmd_ExportDataNow.BackColor = System.Drawing.SystemColors.Control
        Me.Cmd_ExportDataNow.Cursor = System.Windows.Forms.Cursors.Default
        Me.Cmd_ExportDataNow.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Cmd_ExportDataNow.Image = CType(resources.GetObject("Cmd_ExportDataNow.Image"), System.Drawing.Image)
        Me.Cmd_ExportDataNow.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Cmd_ExportDataNow.Location = New System.Drawing.Point(815, 256)
        Me.Cmd_ExportDataNow.Name = "Cmd_ExportDataNow"
        Me.Cmd_ExportDataNow.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Cmd_ExportDataNow.Size = New System.Drawing.Size(157, 44)
        Me.Cmd_ExportDataNow.TabIndex = 46
        Me.Cmd_ExportDataNow.Text = "  Export now"
        Me.Cmd_ExportDataNow.UseVisualStyleBackColor = True
        '
        'Check_Raw_MedianFiltered
        '
        Me.Check_Raw_MedianFiltered.AutoSize = True
        Me.Check_Raw_MedianFiltered.Checked = True
        Me.Check_Raw_MedianFiltered.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Check_Raw_MedianFiltered.Location = New System.Drawing.Point(26, 117)
        Me.Check_Raw_MedianFiltered.Name = "Check_Raw_MedianFiltered"
        Me.Check_Raw_MedianFiltered.Size = New System.Drawing.Size(138, 19)
        Me.Check_Raw_MedianFiltered.TabIndex = 37
        Me.Check_Raw_MedianFiltered.Text = "Raw-MedianFiltered"
        Me.Check_Raw_MedianFiltered.UseVisualStyleBackColor = True
        '
        'Check_CenterCurve
        '
        Me.Check_CenterCurve.AutoSize = True
        Me.Check_CenterCurve.Checked = True
        Me.Check_CenterCurve.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Check_CenterCurve.Location = New System.Drawing.Point(26, 142)
        Me.Check_CenterCurve.Name = "Check_CenterCurve"
        Me.Check_CenterCurve.Size = New System.Drawing.Size(93, 19)
        Me.Check_CenterCurve.TabIndex = 38
        Me.Check_CenterCurve.Text = "CenterCurve"
        Me.Check_CenterCurve.UseVisualStyleBackColor = True
        '
        'Check_Deviation_MedianFiltered
        '
        Me.Check_Deviation_MedianFiltered.AutoSize = True
        Me.Check_Deviation_MedianFiltered.Checked = True
        Me.Check_Deviation_MedianFiltered.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Check_Deviation_MedianFiltered.Location = New System.Drawing.Point(26, 192)
        Me.Check_Deviation_MedianFiltered.Name = "Check_Deviation_MedianFiltered"
        Me.Check_Deviation_MedianFiltered.Size = New System.Drawing.Size(164, 19)
        Me.Check_Deviation_MedianFiltered.TabIndex = 40
        Me.Check_Deviation_MedianFiltered.Text = "Deviation-MedianFiltered"
        Me.Check_Deviation_MedianFiltered.UseVisualStyleBackColor = True
        '
        'Check_AbsDeviation_MedianFiltered
        '
        Me.Check_AbsDeviation_MedianFiltered.AutoSize = True
        Me.Check_AbsDeviation_MedianFiltered.Checked = True
        Me.Check_AbsDeviation_MedianFiltered.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Check_AbsDeviation_MedianFiltered.Location = New System.Drawing.Point(26, 242)
        Me.Check_AbsDeviation_MedianFiltered.Name = "Check_AbsDeviation_MedianFiltered"
        Me.Check_AbsDeviation_MedianFiltered.Size = New System.Drawing.Size(184, 19)
        Me.Check_AbsDeviation_MedianFiltered.TabIndex = 42
        Me.Check_AbsDeviation_MedianFiltered.Text = "AbsDeviation-MedianFiltered"
        Me.Check_AbsDeviation_MedianFiltered.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(24, 16)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(140, 15)
        Me.Label4.TabIndex = 35
        Me.Label4.Text = "Output destination folder"
        '
        'Check_AbsDeviation
        '
        Me.Check_AbsDeviation.AutoSize = True
        Me.Check_AbsDeviation.Checked = True
        Me.Check_AbsDeviation.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Check_AbsDeviation.Location = New System.Drawing.Point(26, 217)
        Me.Check_AbsDeviation.Name = "Check_AbsDeviation"
        Me.Check_AbsDeviation.Size = New System.Drawing.Size(97, 19)
        Me.Check_AbsDeviation.TabIndex = 41
        Me.Check_AbsDeviation.Text = "AbsDeviation"
        Me.Check_AbsDeviation.UseVisualStyleBackColor = True
        '
        'Text_TargetExportDataSaveFolder
        '
        Me.Text_TargetExportDataSaveFolder.Location = New System.Drawing.Point(24, 40)
        Me.Text_TargetExportDataSaveFolder.Multiline = True
        Me.Text_TargetExportDataSaveFolder.Name = "Text_TargetExportDataSaveFolder"
        Me.Text_TargetExportDataSaveFolder.Size = New System.Drawing.Size(601, 46)
        Me.Text_TargetExportDataSaveFolder.TabIndex = 33
        Me.Text_TargetExportDataSaveFolder.TabStop = False
        Me.Text_TargetExportDataSaveFolder.Text = "D:\My Temp\Output"
        '
        'Cmd_SetExportDataNewFolder
        '
        Me.Cmd_SetExportDataNewFolder.BackColor = System.Drawing.SystemColors.Control
        Me.Cmd_SetExportDataNewFolder.Image = CType(resources.GetObject("Cmd_SetExportDataNewFolder.Image"), System.Drawing.Image)
        Me.Cmd_SetExportDataNewFolder.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Cmd_SetExportDataNewFolder.Location = New System.Drawing.Point(631, 40)
        Me.Cmd_SetExportDataNewFolder.Name = "Cmd_SetExportDataNewFolder"
        Me.Cmd_SetExportDataNewFolder.Size = New System.Drawing.Size(85, 46)
        Me.Cmd_SetExportDataNewFolder.TabIndex = 34
        Me.Cmd_SetExportDataNewFolder.Text = "    Set"
        Me.Cmd_SetExportDataNewFolder.UseVisualStyleBackColor = True
        '
        'Tab_ComputeStat
        '
        Me.Tab_ComputeStat.Controls.Add(Me.Cmd_ComnputeStat_SelectSoureFileFolder)
        Me.Tab_ComputeStat.Controls.Add(Me.Check_ComputeStat_AnalyzeEveryday)
        Me.Tab_ComputeStat.Controls.Add(Me.Combo_TimeWindowAveragingDay)
        Me.Tab_ComputeStat.Controls.Add(Me.Check_TimeWindowAveraging)
        Me.Tab_ComputeStat.Controls.Add(Me.Radio_ComputeStat_Monthly)
        Me.Tab_ComputeStat.Controls.Add(Me.Cmd_DeleteDailyStats)
        Me.Tab_ComputeStat.Controls.Add(Me.Radio_ComputeStat_Daily)
        Me.Tab_ComputeStat.Controls.Add(Me.Cmd_ClearListDailyStats)
        Me.Tab_ComputeStat.Controls.Add(Me.Cmd_CopyAllDaily)
        Me.Tab_ComputeStat.Controls.Add(Me.Cmd_Save_Stat_TXTzip)
        Me.Tab_ComputeStat.Controls.Add(Me.Cmd_ComputeNowDailyStats)
        Me.Tab_ComputeStat.Controls.Add(Me.Grid_DailyStats)
        Me.Tab_ComputeStat.Controls.Add(Me.FileDDBox_DailyStats)
        Me.Tab_ComputeStat.Location = New System.Drawing.Point(4, 24)
        Me.Tab_ComputeStat.Name = "Tab_ComputeStat"
        Me.Tab_ComputeStat.Padding = New System.Windows.Forms.Padding(3)
        Me.Tab_ComputeStat.Size = New System.Drawing.Size(997, 528)
        Me.Tab_ComputeStat.TabIndex = 7
        Me.Tab_ComputeStat.Text = "Compute statistics"
        Me.Tab_ComputeStat.UseVisualStyleBackColor = True
        '
        'Cmd_ComnputeStat_SelectSoureFileFolder
        '
        Me.Cmd_ComnputeStat_SelectSoureFileFolder.BackColor = System.Drawing.SystemColors.Control
        Me.Cmd_ComnputeStat_SelectSoureFileFolder.Image = CType(resources.GetObject("Cmd_ComnputeStat_SelectSoureFileFolder.Image"), System.Drawing.Image)
        Me.Cmd_ComnputeStat_SelectSoureFileFolder.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Cmd_ComnputeStat_SelectSoureFileFolder.Location = New System.Drawing.Point(268, 24)
        Me.Cmd_ComnputeStat_SelectSoureFileFolder.Name = "Cmd_ComnputeStat_SelectSoureFileFolder"
        Me.Cmd_ComnputeStat_SelectSoureFileFolder.Size = New System.Drawing.Size(160, 40)
        Me.Cmd_ComnputeStat_SelectSoureFileFolder.TabIndex = 16
        Me.Cmd_ComnputeStat_SelectSoureFileFolder.Text = "  Select folder"
        Me.Cmd_ComnputeStat_SelectSoureFileFolder.UseVisualStyleBackColor = True
        '
        'Check_ComputeStat_AnalyzeEveryday
        '
        Me.Check_ComputeStat_AnalyzeEveryday.AutoSize = True
        Me.Check_ComputeStat_AnalyzeEveryday.Checked = True
        Me.Check_ComputeStat_AnalyzeEveryday.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Check_ComputeStat_AnalyzeEveryday.Location = New System.Drawing.Point(533, 73)
        Me.Check_ComputeStat_AnalyzeEveryday.Name = "Check_ComputeStat_AnalyzeEveryday"
        Me.Check_ComputeStat_AnalyzeEveryday.Size = New System.Drawing.Size(118, 19)
        Me.Check_ComputeStat_AnalyzeEveryday.TabIndex = 15
        Me.Check_ComputeStat_AnalyzeEveryday.Text = "Analyse everyday"
        Me.Check_ComputeStat_AnalyzeEveryday.UseVisualStyleBackColor = True
        Me.Check_ComputeStat_AnalyzeEveryday.Visible = False
        '
        'Combo_TimeWindowAveragingDay
        '
        Me.Combo_TimeWindowAveragingDay.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Combo_TimeWindowAveragingDay.FormattingEnabled = True
        Me.Combo_TimeWindowAveragingDay.Items.AddRange(New Object() {" 3 days", " 5 days", " 7 days", " 9 days", "11 days", "13 days", "15 days", "17 days", "19 days", "21 days", "23 days", "25 days", "27 days", "29 days"})
        Me.Combo_TimeWindowAveragingDay.Location = New System.Drawing.Point(414, 72)
        Me.Combo_TimeWindowAveragingDay.Name = "Combo_TimeWindowAveragingDay"
        Me.Combo_TimeWindowAveragingDay.Size = New System.Drawing.Size(88, 23)
        Me.Combo_TimeWindowAveragingDay.TabIndex = 11
        Me.Combo_TimeWindowAveragingDay.Visible = False
        '
        'Check_TimeWindowAveraging
        '
        Me.Check_TimeWindowAveraging.AutoSize = True
        Me.Check_TimeWindowAveraging.Checked = True
        Me.Check_TimeWindowAveraging.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Check_TimeWindowAveraging.Location = New System.Drawing.Point(222, 73)
        Me.Check_TimeWindowAveraging.Name = "Check_TimeWindowAveraging"
        Me.Check_TimeWindowAveraging.Size = New System.Drawing.Size(156, 19)
        Me.Check_TimeWindowAveraging.TabIndex = 10
        Me.Check_TimeWindowAveraging.Text = "Time window averaging"
        Me.Check_TimeWindowAveraging.UseVisualStyleBackColor = True
        Me.Check_TimeWindowAveraging.Visible = False
        '
        'Radio_ComputeStat_Monthly
        '
        Me.Radio_ComputeStat_Monthly.AutoSize = True
        Me.Radio_ComputeStat_Monthly.Checked = True
        Me.Radio_ComputeStat_Monthly.Location = New System.Drawing.Point(115, 72)
        Me.Radio_ComputeStat_Monthly.Name = "Radio_ComputeStat_Monthly"
        Me.Radio_ComputeStat_Monthly.Size = New System.Drawing.Size(68, 19)
        Me.Radio_ComputeStat_Monthly.TabIndex = 8
        Me.Radio_ComputeStat_Monthly.TabStop = True
        Me.Radio_ComputeStat_Monthly.Text = "Monthly"
        Me.Radio_ComputeStat_Monthly.UseVisualStyleBackColor = True
        '
        'Cmd_DeleteDailyStats
        '
        Me.Cmd_DeleteDailyStats.BackColor = System.Drawing.SystemColors.Control
        Me.Cmd_DeleteDailyStats.Image = CType(resources.GetObject("Cmd_DeleteDailyStats.Image"), System.Drawing.Image)
        Me.Cmd_DeleteDailyStats.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Cmd_DeleteDailyStats.Location = New System.Drawing.Point(143, 24)
        Me.Cmd_DeleteDailyStats.Name = "Cmd_DeleteDailyStats"
        Me.Cmd_DeleteDailyStats.Size = New System.Drawing.Size(110, 40)
        Me.Cmd_DeleteDailyStats.TabIndex = 3
        Me.Cmd_DeleteDailyStats.Text = "  Delete"
        Me.Cmd_DeleteDailyStats.UseVisualStyleBackColor = True
        '
        'Radio_ComputeStat_Daily
        '
        Me.Radio_ComputeStat_Daily.AutoSize = True
        Me.Radio_ComputeStat_Daily.Location = New System.Drawing.Point(24, 72)
        Me.Radio_ComputeStat_Daily.Name = "Radio_ComputeStat_Daily"
        Me.Radio_ComputeStat_Daily.Size = New System.Drawing.Size(52, 19)
        Me.Radio_ComputeStat_Daily.TabIndex = 7
        Me.Radio_ComputeStat_Daily.Text = "Daily"
        Me.Radio_ComputeStat_Daily.UseVisualStyleBackColor = True
        '
        'Cmd_ClearListDailyStats
        '
        Me.Cmd_ClearListDailyStats.BackColor = System.Drawing.SystemColors.Control
        Me.Cmd_ClearListDailyStats.Image = CType(resources.GetObject("Cmd_ClearListDailyStats.Image"), System.Drawing.Image)
        Me.Cmd_ClearListDailyStats.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Cmd_ClearListDailyStats.Location = New System.Drawing.Point(24, 24)
        Me.Cmd_ClearListDailyStats.Name = "Cmd_ClearListDailyStats"
        Me.Cmd_ClearListDailyStats.Size = New System.Drawing.Size(113, 40)
        Me.Cmd_ClearListDailyStats.TabIndex = 4
        Me.Cmd_ClearListDailyStats.Text = "  Clear"
        Me.Cmd_ClearListDailyStats.UseVisualStyleBackColor = True
        '
        'Cmd_CopyAllDaily
        '
        Me.Cmd_CopyAllDaily.BackColor = System.Drawing.SystemColors.Control
        Me.Cmd_CopyAllDaily.Image = CType(resources.GetObject("Cmd_CopyAllDaily.Image"), System.Drawing.Image)
        Me.Cmd_CopyAllDaily.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Cmd_CopyAllDaily.Location = New System.Drawing.Point(833, 24)
        Me.Cmd_CopyAllDaily.Name = "Cmd_CopyAllDaily"
        Me.Cmd_CopyAllDaily.Size = New System.Drawing.Size(156, 40)
        Me.Cmd_CopyAllDaily.TabIndex = 12
        Me.Cmd_CopyAllDaily.Text = "  Copy this table"
        Me.Cmd_CopyAllDaily.UseVisualStyleBackColor = True
        '
        'Cmd_Save_Stat_TXTzip
        '
        Me.Cmd_Save_Stat_TXTzip.BackColor = System.Drawing.SystemColors.Control
        Me.Cmd_Save_Stat_TXTzip.Cursor = System.Windows.Forms.Cursors.Default
        Me.Cmd_Save_Stat_TXTzip.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Cmd_Save_Stat_TXTzip.Image = CType(resources.GetObject("Cmd_Save_Stat_TXTzip.Image"), System.Drawing.Image)
        Me.Cmd_Save_Stat_TXTzip.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Cmd_Save_Stat_TXTzip.Location = New System.Drawing.Point(688, 24)
        Me.Cmd_Save_Stat_TXTzip.Name = "Cmd_Save_Stat_TXTzip"
        Me.Cmd_Save_Stat_TXTzip.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Cmd_Save_Stat_TXTzip.Size = New System.Drawing.Size(139, 40)
        Me.Cmd_Save_Stat_TXTzip.TabIndex = 6
        Me.Cmd_Save_Stat_TXTzip.Text = "  Save as"
        Me.Cmd_Save_Stat_TXTzip.UseVisualStyleBackColor = True
        '
        'Cmd_ComputeNowDailyStats
        '
        Me.Cmd_ComputeNowDailyStats.BackColor = System.Drawing.SystemColors.Control
        Me.Cmd_ComputeNowDailyStats.Cursor = System.Windows.Forms.Cursors.Default
        Me.Cmd_ComputeNowDailyStats.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Cmd_ComputeNowDailyStats.Image = CType(resources.GetObject("Cmd_ComputeNowDailyStats.Image"), System.Drawing.Image)
        Me.Cmd_ComputeNowDailyStats.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Cmd_ComputeNowDailyStats.Location = New System.Drawing.Point(434, 24)
        Me.Cmd_ComputeNowDailyStats.Name = "Cmd_ComputeNowDailyStats"
        Me.Cmd_ComputeNowDailyStats.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Cmd_ComputeNowDailyStats.Size = New System.Drawing.Size(164, 40)
        Me.Cmd_ComputeNowDailyStats.TabIndex = 1
        Me.Cmd_ComputeNowDailyStats.Text = "  Compute"
        Me.Cmd_ComputeNowDailyStats.UseVisualStyleBackColor = True
        '
        'Grid_DailyStats
        '
        Me.Grid_DailyStats.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Grid_DailyStats.ColumnHeaderContextMenuStrip = Nothing
        Me.Grid_DailyStats.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.Grid_DailyStats.LeadHeaderContextMenuStrip = Nothing
        Me.Grid_DailyStats.Location = New System.Drawing.Point(510, 111)
        Me.Grid_DailyStats.Name = "Grid_DailyStats"
        Me.Grid_DailyStats.Readonly = True
        Me.Grid_DailyStats.RowHeaderContextMenuStrip = Nothing
        Me.Grid_DailyStats.Script = Nothing
        Me.Grid_DailyStats.SheetTabContextMenuStrip = Nothing
        Me.Grid_DailyStats.SheetTabNewButtonVisible = False
        Me.Grid_DailyStats.SheetTabVisible = False
        Me.Grid_DailyStats.SheetTabWidth = 60
        Me.Grid_DailyStats.ShowScrollEndSpacing = True
        Me.Grid_DailyStats.Size = New System.Drawing.Size(479, 392)
        Me.Grid_DailyStats.TabIndex = 14
        Me.Grid_DailyStats.Text = "ReoGridControl1"
        '
        'FileDDBox_DailyStats
        '
        Me.FileDDBox_DailyStats.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.FileDDBox_DailyStats.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.FileDDBox_DailyStats.Location = New System.Drawing.Point(24, 111)
        Me.FileDDBox_DailyStats.Margin = New System.Windows.Forms.Padding(3, 52286256, 3, 52286256)
        Me.FileDDBox_DailyStats.Name = "FileDDBox_DailyStats"
        Me.FileDDBox_DailyStats.Size = New System.Drawing.Size(478, 384)
        Me.FileDDBox_DailyStats.TabIndex = 13
        '
        'StatusStrip
        '
        Me.StatusStrip.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.StatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStrip_Status})
        Me.StatusStrip.Location = New System.Drawing.Point(0, 534)
        Me.StatusStrip.Name = "StatusStrip"
        Me.StatusStrip.Size = New System.Drawing.Size(1005, 22)
        Me.StatusStrip.TabIndex = 29
        Me.StatusStrip.Text = "StatusStrip1"
        '
        'ToolStrip_Status
        '
        Me.ToolStrip_Status.Name = "ToolStrip_Status"
        Me.ToolStrip_Status.Size = New System.Drawing.Size(75, 17)
        Me.ToolStrip_Status.Text = "                 "
        '
        'Frm_Tools
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(1005, 556)
        Me.Controls.Add(Me.StatusStrip)
        Me.Controls.Add(Me.TabControl_Tools)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Frm_Tools"
        Me.Text = "Tools"
        Me.TabControl_Tools.ResumeLayout(False)
        Me.Tab_ExportData.ResumeLayout(False)
        Me.Tab_ExportData.PerformLayout()
        Me.Tab_ComputeStat.ResumeLayout(False)
        Me.Tab_ComputeStat.PerformLayout()
        Me.StatusStrip.ResumeLayout(False)
        Me.StatusStrip.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents TabControl_Tools As System.Windows.Forms.TabControl
    Friend WithEvents Tab_ExportData As System.Windows.Forms.TabPage
    Friend WithEvents StatusStrip As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStrip_Status As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Label3 As Label
    Friend WithEvents Check_ConfineExportDate As CheckBox
    Friend WithEvents Label2 As Label
    Friend WithEvents Check_Deviation_PeakValue As CheckBox
    Friend WithEvents Check_Deviation_TroughValue As CheckBox
    Friend WithEvents Check_Deviation As CheckBox
    Friend WithEvents Check_Deviation_PeakToPeakAmplitude As CheckBox
    Friend WithEvents Check_Raw As CheckBox
    Public WithEvents Cmd_ExportDataNow As Button
    Friend WithEvents Check_Raw_MedianFiltered As CheckBox
    Friend WithEvents Check_CenterCurve As CheckBox
    Friend WithEvents Check_Deviation_MedianFiltered As CheckBox
    Friend WithEvents Check_AbsDeviation_MedianFiltered As CheckBox
    Friend WithEvents Label4 As Label
    Friend WithEvents Check_AbsDeviation As CheckBox
    Friend WithEvents Text_TargetExportDataSaveFolder As TextBox
    Friend WithEvents Cmd_SetExportDataNewFolder As Button
    Friend WithEvents ExportDataFolderDialog As FolderBrowserDialog
    Friend WithEvents StatSaveFileDialog As SaveFileDialog
    Friend WithEvents Date_ExportDate1 As DateTimePicker
    Friend WithEvents Date_ExportDate2 As DateTimePicker
    Friend WithEvents Check_Deviation_PeakTimeHr As CheckBox
    Friend WithEvents Check_Deviation_TroughTimeHr As CheckBox
    Friend WithEvents Label10 As Label
    Friend WithEvents Cmd_ExportCheckAll As Button
    Friend WithEvents Cmd_ExportUncheckAll As Button
    Friend WithEvents Tab_ComputeStat As TabPage
    Friend WithEvents Cmd_CopyAllDaily As Button
    Public WithEvents Cmd_Save_Stat_TXTzip As Button
    Public WithEvents Cmd_ComputeNowDailyStats As Button
    Friend WithEvents Grid_DailyStats As unvell.ReoGrid.ReoGridControl
    Friend WithEvents Radio_ComputeStat_Monthly As RadioButton
    Friend WithEvents Radio_ComputeStat_Daily As RadioButton
    Friend WithEvents FileDDBox_DailyStats As FileDragDropBox
    Friend WithEvents Check_EraseAllExportData As CheckBox
    Friend WithEvents Cmd_DeleteDailyStats As Button
    Friend WithEvents Cmd_ClearListDailyStats As Button
    Friend WithEvents Text_ExportData_Prefix As TextBox
    Friend WithEvents Label16 As Label
    Friend WithEvents ConvertFolderDialog As FolderBrowserDialog
    Friend WithEvents ListView_ExportDataErrors As ListView
    Friend WithEvents Column_ID As ColumnHeader
    Friend WithEvents Column_Feature As ColumnHeader
    Friend WithEvents Column_Message As ColumnHeader
    Friend WithEvents ContextMenuListView As ContextMenuListView
    Friend WithEvents Combo_TimeWindowAveragingDay As ComboBox
    Friend WithEvents Check_TimeWindowAveraging As CheckBox
    Friend WithEvents ContextMenuListView1 As ContextMenuListView
    Friend WithEvents Check_ComputeStat_AnalyzeEveryday As CheckBox
    Friend WithEvents Cmd_ComnputeStat_SelectSoureFileFolder As Button
    Friend WithEvents ComputeStatAddFolderDialog As FolderBrowserDialog
    Friend WithEvents Combo_ExportData_FileFormat As ComboBox
End Class
