<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Frm_Chart
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_Chart))
        Me.Combo_Variables = New System.Windows.Forms.ComboBox()
        Me.Cmd_OpenLogFile = New System.Windows.Forms.Button()
        Me.Text_LogFileName = New System.Windows.Forms.TextBox()
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.Cmd_RefreshNow = New System.Windows.Forms.Button()
        Me.Timer_ChartRefresh = New System.Windows.Forms.Timer(Me.components)
        Me.Cmd_CopyChart = New System.Windows.Forms.Button()
        Me.Cmd_CopyData = New System.Windows.Forms.Button()
        Me.Combo_Period = New System.Windows.Forms.ComboBox()
        Me.Radio_Raw = New System.Windows.Forms.RadioButton()
        Me.Radio_CenterCurve = New System.Windows.Forms.RadioButton()
        Me.Text_CenterCurve_FilterSize = New System.Windows.Forms.TextBox()
        Me.Radio_Deviation = New System.Windows.Forms.RadioButton()
        Me.Text_Deviation_FilterSize = New System.Windows.Forms.TextBox()
        Me.Text_Raw_FilterSize = New System.Windows.Forms.TextBox()
        Me.Combo_Raw = New System.Windows.Forms.ComboBox()
        Me.Combo_CenterCurve = New System.Windows.Forms.ComboBox()
        Me.Combo_Deviation = New System.Windows.Forms.ComboBox()
        Me.Combo_AbsDeviation = New System.Windows.Forms.ComboBox()
        Me.Radio_AbsDeviation = New System.Windows.Forms.RadioButton()
        Me.Text_AbsDeviation_FilterSize = New System.Windows.Forms.TextBox()
        Me.Check_AbsDeviationCutOff = New System.Windows.Forms.CheckBox()
        Me.Text_AbsDeviationCutOff = New System.Windows.Forms.TextBox()
        Me.Check_DeviationPeaks = New System.Windows.Forms.CheckBox()
        Me.Text_DeviationCutOff = New System.Windows.Forms.TextBox()
        Me.Check_DeviationCutOff = New System.Windows.Forms.CheckBox()
        Me.Cmd_Tools = New System.Windows.Forms.Button()
        Me.Date_PlotDate2 = New System.Windows.Forms.DateTimePicker()
        Me.Date_PlotDate1 = New System.Windows.Forms.DateTimePicker()
        Me.Label_DatePlotMarkBegin = New System.Windows.Forms.Label()
        Me.Cmd_Reload = New System.Windows.Forms.Button()
        Me.ToolTip_Msg = New System.Windows.Forms.ToolTip(Me.components)
        Me.Label_DatePlotMarkEnd = New System.Windows.Forms.Label()
        Me.Cmd_VariableDown = New System.Windows.Forms.Button()
        Me.Cmd_VariableUp = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Plot_Chart = New ScottPlot.FormsPlot()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label_Msg = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Combo_Variables
        '
        Me.Combo_Variables.BackColor = System.Drawing.Color.Blue
        Me.Combo_Variables.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.Combo_Variables.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Combo_Variables.FormattingEnabled = True
        Me.Combo_Variables.Location = New System.Drawing.Point(709, 52)
        Me.Combo_Variables.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Combo_Variables.Name = "Combo_Variables"
        Me.Combo_Variables.Size = New System.Drawing.Size(141, 22)
        Me.Combo_Variables.TabIndex = 2
        '
        'Cmd_OpenLogFile
        '
        Me.Cmd_OpenLogFile.Image = CType(resources.GetObject("Cmd_OpenLogFile.Image"), System.Drawing.Image)
        Me.Cmd_OpenLogFile.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Cmd_OpenLogFile.Location = New System.Drawing.Point(561, 8)
        Me.Cmd_OpenLogFile.Name = "Cmd_OpenLogFile"
        Me.Cmd_OpenLogFile.Size = New System.Drawing.Size(141, 31)
        Me.Cmd_OpenLogFile.TabIndex = 33
        Me.Cmd_OpenLogFile.Text = "  Open"
        Me.Cmd_OpenLogFile.UseVisualStyleBackColor = True
        '
        'Text_LogFileName
        '
        Me.Text_LogFileName.AllowDrop = True
        Me.Text_LogFileName.Location = New System.Drawing.Point(12, 8)
        Me.Text_LogFileName.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Text_LogFileName.Multiline = True
        Me.Text_LogFileName.Name = "Text_LogFileName"
        Me.Text_LogFileName.ReadOnly = True
        Me.Text_LogFileName.Size = New System.Drawing.Size(543, 72)
        Me.Text_LogFileName.TabIndex = 32
        '
        'OpenFileDialog
        '
        Me.OpenFileDialog.FileName = "OpenFileDialog1"
        Me.OpenFileDialog.Filter = "Log file|*.txt;*.csv;*.zip;*.7z;*.tar|*.*|*.*"
        '
        'Cmd_RefreshNow
        '
        Me.Cmd_RefreshNow.Image = CType(resources.GetObject("Cmd_RefreshNow.Image"), System.Drawing.Image)
        Me.Cmd_RefreshNow.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Cmd_RefreshNow.Location = New System.Drawing.Point(561, 47)
        Me.Cmd_RefreshNow.Name = "Cmd_RefreshNow"
        Me.Cmd_RefreshNow.Size = New System.Drawing.Size(141, 31)
        Me.Cmd_RefreshNow.TabIndex = 36
        Me.Cmd_RefreshNow.Text = " Refresh"
        Me.Cmd_RefreshNow.UseVisualStyleBackColor = True
        '
        'Timer_ChartRefresh
        '
        '
        'Cmd_CopyChart
        '
        Me.Cmd_CopyChart.BackColor = System.Drawing.SystemColors.Control
        Me.Cmd_CopyChart.Image = CType(resources.GetObject("Cmd_CopyChart.Image"), System.Drawing.Image)
        Me.Cmd_CopyChart.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Cmd_CopyChart.Location = New System.Drawing.Point(14, 93)
        Me.Cmd_CopyChart.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Cmd_CopyChart.Name = "Cmd_CopyChart"
        Me.Cmd_CopyChart.Size = New System.Drawing.Size(170, 30)
        Me.Cmd_CopyChart.TabIndex = 39
        Me.Cmd_CopyChart.Text = "    Copy Chart"
        Me.Cmd_CopyChart.UseVisualStyleBackColor = True
        '
        'Cmd_CopyData
        '
        Me.Cmd_CopyData.Image = CType(resources.GetObject("Cmd_CopyData.Image"), System.Drawing.Image)
        Me.Cmd_CopyData.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Cmd_CopyData.Location = New System.Drawing.Point(190, 94)
        Me.Cmd_CopyData.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Cmd_CopyData.Name = "Cmd_CopyData"
        Me.Cmd_CopyData.Size = New System.Drawing.Size(170, 30)
        Me.Cmd_CopyData.TabIndex = 40
        Me.Cmd_CopyData.Text = "   Copy Data"
        Me.Cmd_CopyData.UseVisualStyleBackColor = True
        '
        'Combo_Period
        '
        Me.Combo_Period.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Combo_Period.FormattingEnabled = True
        Me.Combo_Period.Location = New System.Drawing.Point(793, 92)
        Me.Combo_Period.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Combo_Period.Name = "Combo_Period"
        Me.Combo_Period.Size = New System.Drawing.Size(204, 23)
        Me.Combo_Period.TabIndex = 41
        '
        'Radio_Raw
        '
        Me.Radio_Raw.AutoSize = True
        Me.Radio_Raw.Checked = True
        Me.Radio_Raw.Location = New System.Drawing.Point(8, 136)
        Me.Radio_Raw.Name = "Radio_Raw"
        Me.Radio_Raw.Size = New System.Drawing.Size(50, 19)
        Me.Radio_Raw.TabIndex = 45
        Me.Radio_Raw.TabStop = True
        Me.Radio_Raw.Text = "Raw"
        Me.Radio_Raw.UseVisualStyleBackColor = True
        '
        'Radio_CenterCurve
        '
        Me.Radio_CenterCurve.AutoSize = True
        Me.Radio_CenterCurve.Location = New System.Drawing.Point(240, 137)
        Me.Radio_CenterCurve.Name = "Radio_CenterCurve"
        Me.Radio_CenterCurve.Size = New System.Drawing.Size(61, 19)
        Me.Radio_CenterCurve.TabIndex = 46
        Me.Radio_CenterCurve.Text = "Center"
        Me.Radio_CenterCurve.UseVisualStyleBackColor = True
        '
        'Text_CenterCurve_FilterSize
        '
        Me.Text_CenterCurve_FilterSize.Location = New System.Drawing.Point(437, 138)
        Me.Text_CenterCurve_FilterSize.Name = "Text_CenterCurve_FilterSize"
        Me.Text_CenterCurve_FilterSize.Size = New System.Drawing.Size(36, 21)
        Me.Text_CenterCurve_FilterSize.TabIndex = 49
        Me.Text_CenterCurve_FilterSize.Text = "49"
        Me.ToolTip_Msg.SetToolTip(Me.Text_CenterCurve_FilterSize, "The currently set filter size is the total number of days including the current d" &
        "ate and the days before and after.")
        '
        'Radio_Deviation
        '
        Me.Radio_Deviation.AutoSize = True
        Me.Radio_Deviation.Location = New System.Drawing.Point(485, 138)
        Me.Radio_Deviation.Name = "Radio_Deviation"
        Me.Radio_Deviation.Size = New System.Drawing.Size(76, 19)
        Me.Radio_Deviation.TabIndex = 50
        Me.Radio_Deviation.Text = "Deviation"
        Me.Radio_Deviation.UseVisualStyleBackColor = True
        '
        'Text_Deviation_FilterSize
        '
        Me.Text_Deviation_FilterSize.Location = New System.Drawing.Point(699, 138)
        Me.Text_Deviation_FilterSize.Name = "Text_Deviation_FilterSize"
        Me.Text_Deviation_FilterSize.Size = New System.Drawing.Size(36, 21)
        Me.Text_Deviation_FilterSize.TabIndex = 51
        Me.Text_Deviation_FilterSize.Text = "0"
        Me.ToolTip_Msg.SetToolTip(Me.Text_Deviation_FilterSize, "The currently set filter size is the total number of days including the current d" &
        "ate and the days before and after.")
        '
        'Text_Raw_FilterSize
        '
        Me.Text_Raw_FilterSize.Location = New System.Drawing.Point(186, 137)
        Me.Text_Raw_FilterSize.Name = "Text_Raw_FilterSize"
        Me.Text_Raw_FilterSize.Size = New System.Drawing.Size(36, 21)
        Me.Text_Raw_FilterSize.TabIndex = 53
        Me.Text_Raw_FilterSize.Text = "5"
        Me.ToolTip_Msg.SetToolTip(Me.Text_Raw_FilterSize, "The currently set filter size is the total number of days including the current d" &
        "ate and the days before and after.")
        '
        'Combo_Raw
        '
        Me.Combo_Raw.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Combo_Raw.FormattingEnabled = True
        Me.Combo_Raw.Items.AddRange(New Object() {"Original", "Median (hr)"})
        Me.Combo_Raw.Location = New System.Drawing.Point(68, 136)
        Me.Combo_Raw.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Combo_Raw.Name = "Combo_Raw"
        Me.Combo_Raw.Size = New System.Drawing.Size(112, 23)
        Me.Combo_Raw.TabIndex = 56
        '
        'Combo_CenterCurve
        '
        Me.Combo_CenterCurve.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Combo_CenterCurve.FormattingEnabled = True
        Me.Combo_CenterCurve.Items.AddRange(New Object() {"Median (hr)", "Median (pt)"})
        Me.Combo_CenterCurve.Location = New System.Drawing.Point(319, 136)
        Me.Combo_CenterCurve.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Combo_CenterCurve.Name = "Combo_CenterCurve"
        Me.Combo_CenterCurve.Size = New System.Drawing.Size(112, 23)
        Me.Combo_CenterCurve.TabIndex = 61
        '
        'Combo_Deviation
        '
        Me.Combo_Deviation.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Combo_Deviation.FormattingEnabled = True
        Me.Combo_Deviation.Items.AddRange(New Object() {"Original", "Median (hr)"})
        Me.Combo_Deviation.Location = New System.Drawing.Point(581, 137)
        Me.Combo_Deviation.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Combo_Deviation.Name = "Combo_Deviation"
        Me.Combo_Deviation.Size = New System.Drawing.Size(112, 23)
        Me.Combo_Deviation.TabIndex = 62
        '
        'Combo_AbsDeviation
        '
        Me.Combo_AbsDeviation.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Combo_AbsDeviation.FormattingEnabled = True
        Me.Combo_AbsDeviation.Items.AddRange(New Object() {"Original", "Median (hr)"})
        Me.Combo_AbsDeviation.Location = New System.Drawing.Point(843, 139)
        Me.Combo_AbsDeviation.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Combo_AbsDeviation.Name = "Combo_AbsDeviation"
        Me.Combo_AbsDeviation.Size = New System.Drawing.Size(112, 23)
        Me.Combo_AbsDeviation.TabIndex = 63
        '
        'Radio_AbsDeviation
        '
        Me.Radio_AbsDeviation.AutoSize = True
        Me.Radio_AbsDeviation.Location = New System.Drawing.Point(751, 137)
        Me.Radio_AbsDeviation.Name = "Radio_AbsDeviation"
        Me.Radio_AbsDeviation.Size = New System.Drawing.Size(72, 19)
        Me.Radio_AbsDeviation.TabIndex = 66
        Me.Radio_AbsDeviation.Text = "Absolute"
        Me.Radio_AbsDeviation.UseVisualStyleBackColor = True
        '
        'Text_AbsDeviation_FilterSize
        '
        Me.Text_AbsDeviation_FilterSize.Location = New System.Drawing.Point(961, 138)
        Me.Text_AbsDeviation_FilterSize.Name = "Text_AbsDeviation_FilterSize"
        Me.Text_AbsDeviation_FilterSize.Size = New System.Drawing.Size(36, 21)
        Me.Text_AbsDeviation_FilterSize.TabIndex = 67
        Me.Text_AbsDeviation_FilterSize.Text = "0"
        Me.ToolTip_Msg.SetToolTip(Me.Text_AbsDeviation_FilterSize, "The currently set filter size is the total number of days including the current d" &
        "ate and the days before and after.")
        '
        'Check_AbsDeviationCutOff
        '
        Me.Check_AbsDeviationCutOff.AutoSize = True
        Me.Check_AbsDeviationCutOff.Checked = True
        Me.Check_AbsDeviationCutOff.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Check_AbsDeviationCutOff.Location = New System.Drawing.Point(865, 170)
        Me.Check_AbsDeviationCutOff.Name = "Check_AbsDeviationCutOff"
        Me.Check_AbsDeviationCutOff.Size = New System.Drawing.Size(61, 19)
        Me.Check_AbsDeviationCutOff.TabIndex = 68
        Me.Check_AbsDeviationCutOff.Text = "Cut-off"
        Me.Check_AbsDeviationCutOff.UseVisualStyleBackColor = True
        '
        'Text_AbsDeviationCutOff
        '
        Me.Text_AbsDeviationCutOff.Location = New System.Drawing.Point(961, 168)
        Me.Text_AbsDeviationCutOff.Name = "Text_AbsDeviationCutOff"
        Me.Text_AbsDeviationCutOff.Size = New System.Drawing.Size(36, 21)
        Me.Text_AbsDeviationCutOff.TabIndex = 69
        Me.Text_AbsDeviationCutOff.Text = "100"
        '
        'Check_DeviationPeaks
        '
        Me.Check_DeviationPeaks.AutoSize = True
        Me.Check_DeviationPeaks.Checked = True
        Me.Check_DeviationPeaks.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Check_DeviationPeaks.Location = New System.Drawing.Point(519, 171)
        Me.Check_DeviationPeaks.Name = "Check_DeviationPeaks"
        Me.Check_DeviationPeaks.Size = New System.Drawing.Size(60, 19)
        Me.Check_DeviationPeaks.TabIndex = 72
        Me.Check_DeviationPeaks.Text = "Peaks"
        Me.Check_DeviationPeaks.UseVisualStyleBackColor = True
        '
        'Text_DeviationCutOff
        '
        Me.Text_DeviationCutOff.Location = New System.Drawing.Point(699, 169)
        Me.Text_DeviationCutOff.Name = "Text_DeviationCutOff"
        Me.Text_DeviationCutOff.Size = New System.Drawing.Size(36, 21)
        Me.Text_DeviationCutOff.TabIndex = 74
        Me.Text_DeviationCutOff.Text = "100"
        '
        'Check_DeviationCutOff
        '
        Me.Check_DeviationCutOff.AutoSize = True
        Me.Check_DeviationCutOff.Checked = True
        Me.Check_DeviationCutOff.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Check_DeviationCutOff.Location = New System.Drawing.Point(609, 171)
        Me.Check_DeviationCutOff.Name = "Check_DeviationCutOff"
        Me.Check_DeviationCutOff.Size = New System.Drawing.Size(61, 19)
        Me.Check_DeviationCutOff.TabIndex = 73
        Me.Check_DeviationCutOff.Text = "Cut-off"
        Me.Check_DeviationCutOff.UseVisualStyleBackColor = True
        '
        'Cmd_Tools
        '
        Me.Cmd_Tools.Image = CType(resources.GetObject("Cmd_Tools.Image"), System.Drawing.Image)
        Me.Cmd_Tools.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Cmd_Tools.Location = New System.Drawing.Point(856, 8)
        Me.Cmd_Tools.Name = "Cmd_Tools"
        Me.Cmd_Tools.Size = New System.Drawing.Size(138, 31)
        Me.Cmd_Tools.TabIndex = 78
        Me.Cmd_Tools.Text = "  Tools"
        Me.Cmd_Tools.UseVisualStyleBackColor = True
        '
        'Date_PlotDate2
        '
        Me.Date_PlotDate2.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.Date_PlotDate2.Location = New System.Drawing.Point(622, 94)
        Me.Date_PlotDate2.Name = "Date_PlotDate2"
        Me.Date_PlotDate2.Size = New System.Drawing.Size(119, 21)
        Me.Date_PlotDate2.TabIndex = 82
        Me.Date_PlotDate2.Visible = False
        '
        'Date_PlotDate1
        '
        Me.Date_PlotDate1.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.Date_PlotDate1.Location = New System.Drawing.Point(437, 94)
        Me.Date_PlotDate1.Name = "Date_PlotDate1"
        Me.Date_PlotDate1.Size = New System.Drawing.Size(119, 21)
        Me.Date_PlotDate1.TabIndex = 81
        Me.Date_PlotDate1.Visible = False
        '
        'Label_DatePlotMarkBegin
        '
        Me.Label_DatePlotMarkBegin.AutoSize = True
        Me.Label_DatePlotMarkBegin.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.Label_DatePlotMarkBegin.Location = New System.Drawing.Point(388, 98)
        Me.Label_DatePlotMarkBegin.Name = "Label_DatePlotMarkBegin"
        Me.Label_DatePlotMarkBegin.Size = New System.Drawing.Size(36, 15)
        Me.Label_DatePlotMarkBegin.TabIndex = 83
        Me.Label_DatePlotMarkBegin.Text = "From"
        Me.Label_DatePlotMarkBegin.Visible = False
        '
        'Cmd_Reload
        '
        Me.Cmd_Reload.Image = CType(resources.GetObject("Cmd_Reload.Image"), System.Drawing.Image)
        Me.Cmd_Reload.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Cmd_Reload.Location = New System.Drawing.Point(709, 8)
        Me.Cmd_Reload.Name = "Cmd_Reload"
        Me.Cmd_Reload.Size = New System.Drawing.Size(141, 31)
        Me.Cmd_Reload.TabIndex = 90
        Me.Cmd_Reload.Text = "  Reload"
        Me.Cmd_Reload.UseVisualStyleBackColor = True
        '
        'ToolTip_Msg
        '
        Me.ToolTip_Msg.IsBalloon = True
        '
        'Label_DatePlotMarkEnd
        '
        Me.Label_DatePlotMarkEnd.AutoSize = True
        Me.Label_DatePlotMarkEnd.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.Label_DatePlotMarkEnd.Location = New System.Drawing.Point(582, 98)
        Me.Label_DatePlotMarkEnd.Name = "Label_DatePlotMarkEnd"
        Me.Label_DatePlotMarkEnd.Size = New System.Drawing.Size(21, 15)
        Me.Label_DatePlotMarkEnd.TabIndex = 106
        Me.Label_DatePlotMarkEnd.Text = "To"
        Me.Label_DatePlotMarkEnd.Visible = False
        '
        'Cmd_VariableDown
        '
        Me.Cmd_VariableDown.Image = CType(resources.GetObject("Cmd_VariableDown.Image"), System.Drawing.Image)
        Me.Cmd_VariableDown.Location = New System.Drawing.Point(857, 50)
        Me.Cmd_VariableDown.Name = "Cmd_VariableDown"
        Me.Cmd_VariableDown.Size = New System.Drawing.Size(39, 30)
        Me.Cmd_VariableDown.TabIndex = 115
        Me.Cmd_VariableDown.UseVisualStyleBackColor = True
        '
        'Cmd_VariableUp
        '
        Me.Cmd_VariableUp.Image = CType(resources.GetObject("Cmd_VariableUp.Image"), System.Drawing.Image)
        Me.Cmd_VariableUp.Location = New System.Drawing.Point(902, 50)
        Me.Cmd_VariableUp.Name = "Cmd_VariableUp"
        Me.Cmd_VariableUp.Size = New System.Drawing.Size(39, 30)
        Me.Cmd_VariableUp.TabIndex = 116
        Me.Cmd_VariableUp.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(768, 162)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(58, 15)
        Me.Label2.TabIndex = 118
        Me.Label2.Text = "Deviation"
        '
        'Plot_Chart
        '
        Me.Plot_Chart.AllowDrop = True
        Me.Plot_Chart.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Plot_Chart.Location = New System.Drawing.Point(-5, 241)
        Me.Plot_Chart.Margin = New System.Windows.Forms.Padding(4, 2, 4, 2)
        Me.Plot_Chart.Name = "Plot_Chart"
        Me.Plot_Chart.Size = New System.Drawing.Size(1022, 514)
        Me.Plot_Chart.TabIndex = 79
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.ForeColor = System.Drawing.Color.Maroon
        Me.Label1.Location = New System.Drawing.Point(11, 203)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(435, 30)
        Me.Label1.TabIndex = 119
        Me.Label1.Text = "Drag while holding down the left mouse button to move the chart" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Drag while holding" &
    " down the right mouse button to zoom in and out of the chart"
        '
        'Label_Msg
        '
        Me.Label_Msg.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_Msg.ForeColor = System.Drawing.Color.Blue
        Me.Label_Msg.Location = New System.Drawing.Point(21, 14)
        Me.Label_Msg.Name = "Label_Msg"
        Me.Label_Msg.Size = New System.Drawing.Size(528, 61)
        Me.Label_Msg.TabIndex = 120
        Me.Label_Msg.Text = "Reading and processing the log file." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "A large file may take several s" &
    "econds or more."
        Me.Label_Msg.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label_Msg.Visible = False
        '
        'Frm_Chart
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(1020, 743)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label_Msg)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Cmd_VariableUp)
        Me.Controls.Add(Me.Cmd_VariableDown)
        Me.Controls.Add(Me.Label_DatePlotMarkEnd)
        Me.Controls.Add(Me.Cmd_Reload)
        Me.Controls.Add(Me.Label_DatePlotMarkBegin)
        Me.Controls.Add(Me.Date_PlotDate2)
        Me.Controls.Add(Me.Date_PlotDate1)
        Me.Controls.Add(Me.Cmd_Tools)
        Me.Controls.Add(Me.Text_DeviationCutOff)
        Me.Controls.Add(Me.Check_DeviationCutOff)
        Me.Controls.Add(Me.Check_DeviationPeaks)
        Me.Controls.Add(Me.Text_AbsDeviationCutOff)
        Me.Controls.Add(Me.Check_AbsDeviationCutOff)
        Me.Controls.Add(Me.Text_AbsDeviation_FilterSize)
        Me.Controls.Add(Me.Radio_AbsDeviation)
        Me.Controls.Add(Me.Combo_AbsDeviation)
        Me.Controls.Add(Me.Combo_Deviation)
        Me.Controls.Add(Me.Combo_CenterCurve)
        Me.Controls.Add(Me.Combo_Raw)
        Me.Controls.Add(Me.Text_Raw_FilterSize)
        Me.Controls.Add(Me.Text_Deviation_FilterSize)
        Me.Controls.Add(Me.Radio_Deviation)
        Me.Controls.Add(Me.Text_CenterCurve_FilterSize)
        Me.Controls.Add(Me.Radio_CenterCurve)
        Me.Controls.Add(Me.Radio_Raw)
        Me.Controls.Add(Me.Combo_Period)
        Me.Controls.Add(Me.Cmd_CopyData)
        Me.Controls.Add(Me.Cmd_CopyChart)
        Me.Controls.Add(Me.Cmd_RefreshNow)
        Me.Controls.Add(Me.Cmd_OpenLogFile)
        Me.Controls.Add(Me.Text_LogFileName)
        Me.Controls.Add(Me.Combo_Variables)
        Me.Controls.Add(Me.Plot_Chart)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Name = "Frm_Chart"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "SensorDataProcessor (2025-02-18)"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Combo_Variables As ComboBox
    Friend WithEvents Cmd_OpenLogFile As Button
    Friend WithEvents Text_LogFileName As TextBox
    Friend WithEvents OpenFileDialog As OpenFileDialog
    Friend WithEvents Cmd_RefreshNow As Button
    Friend WithEvents Timer_ChartRefresh As Timer
    Friend WithEvents Cmd_CopyChart As Button
    Friend WithEvents Cmd_CopyData As Button
    Friend WithEvents Combo_Period As ComboBox
    Friend WithEvents Radio_Raw As RadioButton
    Friend WithEvents Radio_CenterCurve As RadioButton
    Friend WithEvents Text_CenterCurve_FilterSize As TextBox
    Friend WithEvents Radio_Deviation As RadioButton
    Friend WithEvents Text_Deviation_FilterSize As TextBox
    Friend WithEvents Text_Raw_FilterSize As TextBox
    Friend WithEvents Combo_Raw As ComboBox
    Friend WithEvents Combo_CenterCurve As ComboBox
    Friend WithEvents Combo_Deviation As ComboBox
    Friend WithEvents Combo_AbsDeviation As ComboBox
    Friend WithEvents Radio_AbsDeviation As RadioButton
    Friend WithEvents Text_AbsDeviation_FilterSize As TextBox
    Friend WithEvents Check_AbsDeviationCutOff As CheckBox
    Friend WithEvents Text_AbsDeviationCutOff As TextBox
    Friend WithEvents Check_DeviationPeaks As CheckBox
    Friend WithEvents Text_DeviationCutOff As TextBox
    Friend WithEvents Check_DeviationCutOff As CheckBox
    Friend WithEvents Cmd_Tools As Button
    Friend WithEvents Date_PlotDate2 As DateTimePicker
    Friend WithEvents Date_PlotDate1 As DateTimePicker
    Friend WithEvents Label_DatePlotMarkBegin As Label
    Friend WithEvents Cmd_Reload As Button
    Friend WithEvents ToolTip_Msg As ToolTip
    Friend WithEvents Label_DatePlotMarkEnd As Label
    Friend WithEvents Cmd_VariableDown As Button
    Friend WithEvents Cmd_VariableUp As Button
    Friend WithEvents Label2 As Label
    Friend WithEvents Plot_Chart As ScottPlot.FormsPlot
    Friend WithEvents Label1 As Label
    Friend WithEvents Label_Msg As Label
End Class
