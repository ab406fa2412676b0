Partial Class MotorDriver623_627_Form
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MotorDriver623_627_Form))
        Me.Get_FullStatus = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.LINDGV = New System.Windows.Forms.DataGridView()
        Me.AssignID = New System.Windows.Forms.Button()
        Me.GetActualPosition = New System.Windows.Forms.Button()
        Me.Vmax_TB1 = New System.Windows.Forms.TrackBar()
        Me.VMax_NumUpDown = New System.Windows.Forms.NumericUpDown()
        Me.SetDualPos_But = New System.Windows.Forms.Button()
        Me.VMin_Label = New System.Windows.Forms.Label()
        Me.Vmin_TB1 = New System.Windows.Forms.TrackBar()
        Me.VMin_NumUpDown = New System.Windows.Forms.NumericUpDown()
        Me.VMax_Label = New System.Windows.Forms.Label()
        Me.ClearDat_But = New System.Windows.Forms.Button()
        Me.Timer_0_1s = New System.Windows.Forms.Timer(Me.components)
        Me.GetActualPosStart = New System.Windows.Forms.Button()
        Me.GetActualPosStop = New System.Windows.Forms.Button()
        Me.GetActualPositionBox = New System.Windows.Forms.GroupBox()
        Me.Irun_NumUpDown = New System.Windows.Forms.NumericUpDown()
        Me.Irun_TB = New System.Windows.Forms.TrackBar()
        Me.Irun_Label = New System.Windows.Forms.Label()
        Me.Ihold_NumUpDown = New System.Windows.Forms.NumericUpDown()
        Me.Ihold_TB = New System.Windows.Forms.TrackBar()
        Me.Ihold_Label = New System.Windows.Forms.Label()
        Me.VMax_NumUpDown2 = New System.Windows.Forms.NumericUpDown()
        Me.VMin_NumUpDown2 = New System.Windows.Forms.NumericUpDown()
        Me.Vmax_Label2 = New System.Windows.Forms.Label()
        Me.Vmin_Label2 = New System.Windows.Forms.Label()
        Me.VmaxTB2 = New System.Windows.Forms.TrackBar()
        Me.VminTB2 = New System.Windows.Forms.TrackBar()
        Me.Accelartion_NumUpDown = New System.Windows.Forms.NumericUpDown()
        Me.AccelerationTB = New System.Windows.Forms.TrackBar()
        Me.LabelAcc = New System.Windows.Forms.Label()
        Me.StepMode_CB = New System.Windows.Forms.ComboBox()
        Me.Label_StepMode = New System.Windows.Forms.Label()
        Me.SetMotorParam_GB = New System.Windows.Forms.GroupBox()
        Me.SecPosTB = New System.Windows.Forms.TrackBar()
        Me.LabelTsba = New System.Windows.Forms.Label()
        Me.TSTAB_CoB = New System.Windows.Forms.ComboBox()
        Me.IboostEN_CB = New System.Windows.Forms.CheckBox()
        Me.AccShape_CB = New System.Windows.Forms.CheckBox()
        Me.PWM_CB = New System.Windows.Forms.CheckBox()
        Me.Shaft_CB = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SecPos_NumUpDown = New System.Windows.Forms.NumericUpDown()
        Me.SetMotorParamsBut = New System.Windows.Forms.Button()
        Me.PWMJitt_CB = New System.Windows.Forms.CheckBox()
        Me.MinSamples_NumUpDown = New System.Windows.Forms.NumericUpDown()
        Me.MinSamples_TB = New System.Windows.Forms.TrackBar()
        Me.MinSampl_Label = New System.Windows.Forms.Label()
        Me.FS2StallEn_NumUpDown = New System.Windows.Forms.NumericUpDown()
        Me.SetPos2MSB_TB = New System.Windows.Forms.TrackBar()
        Me.FS2StallEn_Label = New System.Windows.Forms.Label()
        Me.AbsThr_NumUpDown = New System.Windows.Forms.NumericUpDown()
        Me.AbsThr_TB = New System.Windows.Forms.TrackBar()
        Me.AbsThr_Label = New System.Windows.Forms.Label()
        Me.DC100StEn_CB = New System.Windows.Forms.CheckBox()
        Me.SetStallParamsBut = New System.Windows.Forms.Button()
        Me.SetStallParam_GB = New System.Windows.Forms.GroupBox()
        Me.UV3Thr_TB = New System.Windows.Forms.TrackBar()
        Me.UV3Thr_label = New System.Windows.Forms.Label()
        Me.UV3Thr_NumUpDown = New System.Windows.Forms.NumericUpDown()
        Me.FS2StallEn_TB = New System.Windows.Forms.TrackBar()
        Me.SetPos1MSB_NumUpDown = New System.Windows.Forms.NumericUpDown()
        Me.SetPos1MSB_TB = New System.Windows.Forms.TrackBar()
        Me.SetPos1LSB_TB = New System.Windows.Forms.TrackBar()
        Me.SetPos1LSB_NumUpDown = New System.Windows.Forms.NumericUpDown()
        Me.SetPos2MSB_NumUpDown = New System.Windows.Forms.NumericUpDown()
        Me.SetPos2LSB_NumUpDown = New System.Windows.Forms.NumericUpDown()
        Me.SetPos2LSB_TB = New System.Windows.Forms.TrackBar()
        Me.Pos1MSB_Label = New System.Windows.Forms.Label()
        Me.Pos1LSB_Label = New System.Windows.Forms.Label()
        Me.Pos2MSB_Label = New System.Windows.Forms.Label()
        Me.Pos2LSB_Label = New System.Windows.Forms.Label()
        Me.SetMotorPosition_GB = New System.Windows.Forms.GroupBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.SetPosParamsBut = New System.Windows.Forms.Button()
        Me.SetPos2MButPID5 = New System.Windows.Forms.Button()
        Me.SetMotorPositionButPID4 = New System.Windows.Forms.Button()
        Me.SetMotorPositionButPID3 = New System.Windows.Forms.Button()
        Me.AssignDynamicID_GB = New System.Windows.Forms.GroupBox()
        Me.AID3_But = New System.Windows.Forms.Button()
        Me.AID2_But = New System.Windows.Forms.Button()
        Me.AID1_But = New System.Windows.Forms.Button()
        Me.ReadByIDBut = New System.Windows.Forms.Button()
        Me.GetStatusBut = New System.Windows.Forms.Button()
        Me.GetStatusGB = New System.Windows.Forms.GroupBox()
        Me.Scripting_GB = New System.Windows.Forms.GroupBox()
        Me.FileNameTB = New System.Windows.Forms.TextBox()
        Me.PauseScriptBut = New System.Windows.Forms.Button()
        Me.StopScriptBut = New System.Windows.Forms.Button()
        Me.RunScriptForeverBut = New System.Windows.Forms.Button()
        Me.RunScriptOnceBut = New System.Windows.Forms.Button()
        Me.LoadScriptBut = New System.Windows.Forms.Button()
        Me.Timer_Script = New System.Windows.Forms.Timer(Me.components)
        Me.Stops_GB = New System.Windows.Forms.GroupBox()
        Me.HardStopPID1But = New System.Windows.Forms.Button()
        Me.SoftStopPID2But = New System.Windows.Forms.Button()
        Me.SoftStopPID1But = New System.Windows.Forms.Button()
        Me.HardStopPID2But = New System.Windows.Forms.Button()
        Me.Set_GB = New System.Windows.Forms.GroupBox()
        Me.GotoSleepBut = New System.Windows.Forms.Button()
        Me.ResetPosPID2But = New System.Windows.Forms.Button()
        Me.GotoSecPosPID2But = New System.Windows.Forms.Button()
        Me.GotoSecPosPID1But = New System.Windows.Forms.Button()
        Me.ResetPosPID1But = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.LogoONPB = New System.Windows.Forms.PictureBox()
        Me.SaveAsScriptBut = New System.Windows.Forms.Button()
        Me.OTPparamsGB = New System.Windows.Forms.GroupBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TextBoxOTP_data = New System.Windows.Forms.TextBox()
        Me.NumericUpDownOTP_Address = New System.Windows.Forms.NumericUpDown()
        Me.GetOTPBut = New System.Windows.Forms.Button()
        Me.SetOTPBut = New System.Windows.Forms.Button()
        Me.GetBemf_GB = New System.Windows.Forms.GroupBox()
        Me.GetBemfBut = New System.Windows.Forms.Button()
        Me.Panel1.SuspendLayout()
        CType(Me.LINDGV, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Vmax_TB1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.VMax_NumUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Vmin_TB1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.VMin_NumUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GetActualPositionBox.SuspendLayout()
        CType(Me.Irun_NumUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Irun_TB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Ihold_NumUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Ihold_TB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.VMax_NumUpDown2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.VMin_NumUpDown2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.VmaxTB2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.VminTB2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Accelartion_NumUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AccelerationTB, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SetMotorParam_GB.SuspendLayout()
        CType(Me.SecPosTB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SecPos_NumUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MinSamples_NumUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MinSamples_TB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FS2StallEn_NumUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SetPos2MSB_TB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AbsThr_NumUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AbsThr_TB, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SetStallParam_GB.SuspendLayout()
        CType(Me.UV3Thr_TB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UV3Thr_NumUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FS2StallEn_TB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SetPos1MSB_NumUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SetPos1MSB_TB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SetPos1LSB_TB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SetPos1LSB_NumUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SetPos2MSB_NumUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SetPos2LSB_NumUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SetPos2LSB_TB, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SetMotorPosition_GB.SuspendLayout()
        Me.AssignDynamicID_GB.SuspendLayout()
        Me.GetStatusGB.SuspendLayout()
        Me.Scripting_GB.SuspendLayout()
        Me.Stops_GB.SuspendLayout()
        Me.Set_GB.SuspendLayout()
        CType(Me.LogoONPB, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.OTPparamsGB.SuspendLayout()
        CType(Me.NumericUpDownOTP_Address, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GetBemf_GB.SuspendLayout()
        Me.SuspendLayout()
        '
        'Get_FullStatus
        '
        Me.Get_FullStatus.Location = New System.Drawing.Point(11, 87)
        Me.Get_FullStatus.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Get_FullStatus.Name = "Get_FullStatus"
        Me.Get_FullStatus.Size = New System.Drawing.Size(160, 48)
        Me.Get_FullStatus.TabIndex = 0
        Me.Get_FullStatus.Text = "Get FullStatus (PID7)"
        Me.Get_FullStatus.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.LINDGV)
        Me.Panel1.Location = New System.Drawing.Point(235, 11)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1031, 478)
        Me.Panel1.TabIndex = 1
        '
        'LINDGV
        '
        Me.LINDGV.AllowUserToDeleteRows = False
        Me.LINDGV.AllowUserToResizeRows = False
        Me.LINDGV.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.LINDGV.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.LINDGV.ColumnHeadersHeight = 40
        Me.LINDGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.LINDGV.DefaultCellStyle = DataGridViewCellStyle5
        Me.LINDGV.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.LINDGV.Location = New System.Drawing.Point(3, 2)
        Me.LINDGV.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.LINDGV.Name = "LINDGV"
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.LINDGV.RowHeadersDefaultCellStyle = DataGridViewCellStyle6
        Me.LINDGV.RowHeadersWidth = 80
        Me.LINDGV.RowTemplate.Height = 24
        Me.LINDGV.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.LINDGV.Size = New System.Drawing.Size(1024, 471)
        Me.LINDGV.TabIndex = 10
        '
        'AssignID
        '
        Me.AssignID.Location = New System.Drawing.Point(13, 122)
        Me.AssignID.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.AssignID.Name = "AssignID"
        Me.AssignID.Size = New System.Drawing.Size(157, 48)
        Me.AssignID.TabIndex = 2
        Me.AssignID.Text = "Assign all ID's"
        Me.AssignID.UseVisualStyleBackColor = True
        '
        'GetActualPosition
        '
        Me.GetActualPosition.Location = New System.Drawing.Point(11, 101)
        Me.GetActualPosition.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.GetActualPosition.Name = "GetActualPosition"
        Me.GetActualPosition.Size = New System.Drawing.Size(160, 48)
        Me.GetActualPosition.TabIndex = 5
        Me.GetActualPosition.Text = "Get Actual Position (PID6)"
        Me.GetActualPosition.UseVisualStyleBackColor = True
        '
        'Vmax_TB1
        '
        Me.Vmax_TB1.Location = New System.Drawing.Point(179, 246)
        Me.Vmax_TB1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Vmax_TB1.Maximum = 15
        Me.Vmax_TB1.Name = "Vmax_TB1"
        Me.Vmax_TB1.Size = New System.Drawing.Size(104, 56)
        Me.Vmax_TB1.TabIndex = 7
        '
        'VMax_NumUpDown
        '
        Me.VMax_NumUpDown.Location = New System.Drawing.Point(29, 247)
        Me.VMax_NumUpDown.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.VMax_NumUpDown.Maximum = New Decimal(New Integer() {15, 0, 0, 0})
        Me.VMax_NumUpDown.Name = "VMax_NumUpDown"
        Me.VMax_NumUpDown.Size = New System.Drawing.Size(60, 22)
        Me.VMax_NumUpDown.TabIndex = 8
        '
        'SetDualPos_But
        '
        Me.SetDualPos_But.Location = New System.Drawing.Point(293, 262)
        Me.SetDualPos_But.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.SetDualPos_But.Name = "SetDualPos_But"
        Me.SetDualPos_But.Size = New System.Drawing.Size(252, 32)
        Me.SetDualPos_But.TabIndex = 13
        Me.SetDualPos_But.Text = "Set Dual Position (PID0)"
        Me.SetDualPos_But.UseVisualStyleBackColor = True
        '
        'VMin_Label
        '
        Me.VMin_Label.AutoSize = True
        Me.VMin_Label.Location = New System.Drawing.Point(104, 290)
        Me.VMin_Label.Name = "VMin_Label"
        Me.VMin_Label.Size = New System.Drawing.Size(67, 17)
        Me.VMin_Label.TabIndex = 12
        Me.VMin_Label.Text = "Vmin[3:0]"
        '
        'Vmin_TB1
        '
        Me.Vmin_TB1.Location = New System.Drawing.Point(179, 281)
        Me.Vmin_TB1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Vmin_TB1.Maximum = 15
        Me.Vmin_TB1.Name = "Vmin_TB1"
        Me.Vmin_TB1.Size = New System.Drawing.Size(104, 56)
        Me.Vmin_TB1.TabIndex = 11
        '
        'VMin_NumUpDown
        '
        Me.VMin_NumUpDown.Location = New System.Drawing.Point(29, 288)
        Me.VMin_NumUpDown.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.VMin_NumUpDown.Maximum = New Decimal(New Integer() {15, 0, 0, 0})
        Me.VMin_NumUpDown.Name = "VMin_NumUpDown"
        Me.VMin_NumUpDown.Size = New System.Drawing.Size(60, 22)
        Me.VMin_NumUpDown.TabIndex = 10
        '
        'VMax_Label
        '
        Me.VMax_Label.AutoSize = True
        Me.VMax_Label.Location = New System.Drawing.Point(101, 251)
        Me.VMax_Label.Name = "VMax_Label"
        Me.VMax_Label.Size = New System.Drawing.Size(70, 17)
        Me.VMax_Label.TabIndex = 9
        Me.VMax_Label.Text = "Vmax[3:0]"
        '
        'ClearDat_But
        '
        Me.ClearDat_But.Location = New System.Drawing.Point(29, 14)
        Me.ClearDat_But.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ClearDat_But.Name = "ClearDat_But"
        Me.ClearDat_But.Size = New System.Drawing.Size(181, 55)
        Me.ClearDat_But.TabIndex = 10
        Me.ClearDat_But.Text = "Clear Frame Data"
        Me.ClearDat_But.UseVisualStyleBackColor = True
        '
        'GetActualPosStart
        '
        Me.GetActualPosStart.Location = New System.Drawing.Point(12, 34)
        Me.GetActualPosStart.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.GetActualPosStart.Name = "GetActualPosStart"
        Me.GetActualPosStart.Size = New System.Drawing.Size(160, 28)
        Me.GetActualPosStart.TabIndex = 11
        Me.GetActualPosStart.Text = "Start Reading"
        Me.GetActualPosStart.UseVisualStyleBackColor = True
        '
        'GetActualPosStop
        '
        Me.GetActualPosStop.Location = New System.Drawing.Point(12, 68)
        Me.GetActualPosStop.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.GetActualPosStop.Name = "GetActualPosStop"
        Me.GetActualPosStop.Size = New System.Drawing.Size(160, 28)
        Me.GetActualPosStop.TabIndex = 12
        Me.GetActualPosStop.Text = "Stop Reading"
        Me.GetActualPosStop.UseVisualStyleBackColor = True
        '
        'GetActualPositionBox
        '
        Me.GetActualPositionBox.Controls.Add(Me.GetActualPosStop)
        Me.GetActualPositionBox.Controls.Add(Me.GetActualPosStart)
        Me.GetActualPositionBox.Controls.Add(Me.GetActualPosition)
        Me.GetActualPositionBox.Location = New System.Drawing.Point(27, 527)
        Me.GetActualPositionBox.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.GetActualPositionBox.Name = "GetActualPositionBox"
        Me.GetActualPositionBox.Padding = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.GetActualPositionBox.Size = New System.Drawing.Size(181, 171)
        Me.GetActualPositionBox.TabIndex = 13
        Me.GetActualPositionBox.TabStop = False
        Me.GetActualPositionBox.Text = "Get Actual Position + Get Full Status"
        '
        'Irun_NumUpDown
        '
        Me.Irun_NumUpDown.Location = New System.Drawing.Point(27, 33)
        Me.Irun_NumUpDown.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Irun_NumUpDown.Maximum = New Decimal(New Integer() {15, 0, 0, 0})
        Me.Irun_NumUpDown.Name = "Irun_NumUpDown"
        Me.Irun_NumUpDown.Size = New System.Drawing.Size(63, 22)
        Me.Irun_NumUpDown.TabIndex = 14
        '
        'Irun_TB
        '
        Me.Irun_TB.Location = New System.Drawing.Point(183, 26)
        Me.Irun_TB.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Irun_TB.Maximum = 15
        Me.Irun_TB.Name = "Irun_TB"
        Me.Irun_TB.Size = New System.Drawing.Size(104, 56)
        Me.Irun_TB.TabIndex = 14
        '
        'Irun_Label
        '
        Me.Irun_Label.AutoSize = True
        Me.Irun_Label.Location = New System.Drawing.Point(108, 36)
        Me.Irun_Label.Name = "Irun_Label"
        Me.Irun_Label.Size = New System.Drawing.Size(60, 17)
        Me.Irun_Label.TabIndex = 14
        Me.Irun_Label.Text = "Irun[3:0]"
        '
        'Ihold_NumUpDown
        '
        Me.Ihold_NumUpDown.Location = New System.Drawing.Point(27, 75)
        Me.Ihold_NumUpDown.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Ihold_NumUpDown.Maximum = New Decimal(New Integer() {15, 0, 0, 0})
        Me.Ihold_NumUpDown.Name = "Ihold_NumUpDown"
        Me.Ihold_NumUpDown.Size = New System.Drawing.Size(63, 22)
        Me.Ihold_NumUpDown.TabIndex = 15
        '
        'Ihold_TB
        '
        Me.Ihold_TB.Location = New System.Drawing.Point(183, 69)
        Me.Ihold_TB.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Ihold_TB.Maximum = 15
        Me.Ihold_TB.Name = "Ihold_TB"
        Me.Ihold_TB.Size = New System.Drawing.Size(104, 56)
        Me.Ihold_TB.TabIndex = 16
        '
        'Ihold_Label
        '
        Me.Ihold_Label.AutoSize = True
        Me.Ihold_Label.Location = New System.Drawing.Point(108, 78)
        Me.Ihold_Label.Name = "Ihold_Label"
        Me.Ihold_Label.Size = New System.Drawing.Size(66, 17)
        Me.Ihold_Label.TabIndex = 17
        Me.Ihold_Label.Text = "Ihold[3:0]"
        '
        'VMax_NumUpDown2
        '
        Me.VMax_NumUpDown2.Location = New System.Drawing.Point(27, 117)
        Me.VMax_NumUpDown2.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.VMax_NumUpDown2.Maximum = New Decimal(New Integer() {15, 0, 0, 0})
        Me.VMax_NumUpDown2.Name = "VMax_NumUpDown2"
        Me.VMax_NumUpDown2.Size = New System.Drawing.Size(63, 22)
        Me.VMax_NumUpDown2.TabIndex = 18
        '
        'VMin_NumUpDown2
        '
        Me.VMin_NumUpDown2.Location = New System.Drawing.Point(27, 159)
        Me.VMin_NumUpDown2.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.VMin_NumUpDown2.Maximum = New Decimal(New Integer() {15, 0, 0, 0})
        Me.VMin_NumUpDown2.Name = "VMin_NumUpDown2"
        Me.VMin_NumUpDown2.Size = New System.Drawing.Size(63, 22)
        Me.VMin_NumUpDown2.TabIndex = 19
        '
        'Vmax_Label2
        '
        Me.Vmax_Label2.AutoSize = True
        Me.Vmax_Label2.Location = New System.Drawing.Point(104, 119)
        Me.Vmax_Label2.Name = "Vmax_Label2"
        Me.Vmax_Label2.Size = New System.Drawing.Size(70, 17)
        Me.Vmax_Label2.TabIndex = 20
        Me.Vmax_Label2.Text = "Vmax[3:0]"
        '
        'Vmin_Label2
        '
        Me.Vmin_Label2.AutoSize = True
        Me.Vmin_Label2.Location = New System.Drawing.Point(108, 161)
        Me.Vmin_Label2.Name = "Vmin_Label2"
        Me.Vmin_Label2.Size = New System.Drawing.Size(67, 17)
        Me.Vmin_Label2.TabIndex = 21
        Me.Vmin_Label2.Text = "Vmin[3:0]"
        '
        'VmaxTB2
        '
        Me.VmaxTB2.Location = New System.Drawing.Point(183, 112)
        Me.VmaxTB2.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.VmaxTB2.Maximum = 15
        Me.VmaxTB2.Name = "VmaxTB2"
        Me.VmaxTB2.Size = New System.Drawing.Size(104, 56)
        Me.VmaxTB2.TabIndex = 22
        '
        'VminTB2
        '
        Me.VminTB2.Location = New System.Drawing.Point(183, 155)
        Me.VminTB2.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.VminTB2.Maximum = 15
        Me.VminTB2.Name = "VminTB2"
        Me.VminTB2.Size = New System.Drawing.Size(104, 56)
        Me.VminTB2.TabIndex = 23
        '
        'Accelartion_NumUpDown
        '
        Me.Accelartion_NumUpDown.Location = New System.Drawing.Point(27, 201)
        Me.Accelartion_NumUpDown.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Accelartion_NumUpDown.Maximum = New Decimal(New Integer() {15, 0, 0, 0})
        Me.Accelartion_NumUpDown.Name = "Accelartion_NumUpDown"
        Me.Accelartion_NumUpDown.Size = New System.Drawing.Size(63, 22)
        Me.Accelartion_NumUpDown.TabIndex = 24
        '
        'AccelerationTB
        '
        Me.AccelerationTB.Location = New System.Drawing.Point(183, 198)
        Me.AccelerationTB.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.AccelerationTB.Maximum = 15
        Me.AccelerationTB.Name = "AccelerationTB"
        Me.AccelerationTB.Size = New System.Drawing.Size(104, 56)
        Me.AccelerationTB.TabIndex = 25
        '
        'LabelAcc
        '
        Me.LabelAcc.AutoSize = True
        Me.LabelAcc.Location = New System.Drawing.Point(108, 203)
        Me.LabelAcc.Name = "LabelAcc"
        Me.LabelAcc.Size = New System.Drawing.Size(59, 17)
        Me.LabelAcc.TabIndex = 26
        Me.LabelAcc.Text = "Acc[3:0]"
        '
        'StepMode_CB
        '
        Me.StepMode_CB.FormattingEnabled = True
        Me.StepMode_CB.Items.AddRange(New Object() {"0 - Half Step", "1 - 1/4 uStepping", "2 - 1/8 uStepping", "3 - 1/16 uStepping"})
        Me.StepMode_CB.Location = New System.Drawing.Point(307, 41)
        Me.StepMode_CB.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.StepMode_CB.Name = "StepMode_CB"
        Me.StepMode_CB.Size = New System.Drawing.Size(121, 24)
        Me.StepMode_CB.TabIndex = 27
        '
        'Label_StepMode
        '
        Me.Label_StepMode.AutoSize = True
        Me.Label_StepMode.Location = New System.Drawing.Point(307, 22)
        Me.Label_StepMode.Name = "Label_StepMode"
        Me.Label_StepMode.Size = New System.Drawing.Size(76, 17)
        Me.Label_StepMode.TabIndex = 28
        Me.Label_StepMode.Text = "Step Mode"
        '
        'SetMotorParam_GB
        '
        Me.SetMotorParam_GB.Controls.Add(Me.SecPosTB)
        Me.SetMotorParam_GB.Controls.Add(Me.AccelerationTB)
        Me.SetMotorParam_GB.Controls.Add(Me.VminTB2)
        Me.SetMotorParam_GB.Controls.Add(Me.VmaxTB2)
        Me.SetMotorParam_GB.Controls.Add(Me.Ihold_TB)
        Me.SetMotorParam_GB.Controls.Add(Me.LabelTsba)
        Me.SetMotorParam_GB.Controls.Add(Me.TSTAB_CoB)
        Me.SetMotorParam_GB.Controls.Add(Me.IboostEN_CB)
        Me.SetMotorParam_GB.Controls.Add(Me.AccShape_CB)
        Me.SetMotorParam_GB.Controls.Add(Me.PWM_CB)
        Me.SetMotorParam_GB.Controls.Add(Me.Shaft_CB)
        Me.SetMotorParam_GB.Controls.Add(Me.Label1)
        Me.SetMotorParam_GB.Controls.Add(Me.SecPos_NumUpDown)
        Me.SetMotorParam_GB.Controls.Add(Me.SetMotorParamsBut)
        Me.SetMotorParam_GB.Controls.Add(Me.Vmax_Label2)
        Me.SetMotorParam_GB.Controls.Add(Me.Label_StepMode)
        Me.SetMotorParam_GB.Controls.Add(Me.Irun_NumUpDown)
        Me.SetMotorParam_GB.Controls.Add(Me.StepMode_CB)
        Me.SetMotorParam_GB.Controls.Add(Me.Irun_TB)
        Me.SetMotorParam_GB.Controls.Add(Me.LabelAcc)
        Me.SetMotorParam_GB.Controls.Add(Me.Irun_Label)
        Me.SetMotorParam_GB.Controls.Add(Me.Ihold_NumUpDown)
        Me.SetMotorParam_GB.Controls.Add(Me.Accelartion_NumUpDown)
        Me.SetMotorParam_GB.Controls.Add(Me.Ihold_Label)
        Me.SetMotorParam_GB.Controls.Add(Me.VMax_NumUpDown2)
        Me.SetMotorParam_GB.Controls.Add(Me.Vmin_Label2)
        Me.SetMotorParam_GB.Controls.Add(Me.VMin_NumUpDown2)
        Me.SetMotorParam_GB.Location = New System.Drawing.Point(237, 494)
        Me.SetMotorParam_GB.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.SetMotorParam_GB.Name = "SetMotorParam_GB"
        Me.SetMotorParam_GB.Padding = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.SetMotorParam_GB.Size = New System.Drawing.Size(488, 310)
        Me.SetMotorParam_GB.TabIndex = 29
        Me.SetMotorParam_GB.TabStop = False
        Me.SetMotorParam_GB.Text = "Set Motor Parameters"
        '
        'SecPosTB
        '
        Me.SecPosTB.Location = New System.Drawing.Point(183, 241)
        Me.SecPosTB.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.SecPosTB.Maximum = 2047
        Me.SecPosTB.Name = "SecPosTB"
        Me.SecPosTB.Size = New System.Drawing.Size(104, 56)
        Me.SecPosTB.TabIndex = 31
        '
        'LabelTsba
        '
        Me.LabelTsba.AutoSize = True
        Me.LabelTsba.Location = New System.Drawing.Point(307, 76)
        Me.LabelTsba.Name = "LabelTsba"
        Me.LabelTsba.Size = New System.Drawing.Size(44, 17)
        Me.LabelTsba.TabIndex = 39
        Me.LabelTsba.Text = "Tstab"
        '
        'TSTAB_CoB
        '
        Me.TSTAB_CoB.FormattingEnabled = True
        Me.TSTAB_CoB.Items.AddRange(New Object() {"0 - 16 ms", "1 - 22 ms", "2 - 28 ms", "3 - 32 ms", "4 - 38 ms", "5 - 44 ms", "6 - 50 ms", "7 - 56 ms"})
        Me.TSTAB_CoB.Location = New System.Drawing.Point(307, 95)
        Me.TSTAB_CoB.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.TSTAB_CoB.Name = "TSTAB_CoB"
        Me.TSTAB_CoB.Size = New System.Drawing.Size(121, 24)
        Me.TSTAB_CoB.TabIndex = 38
        '
        'IboostEN_CB
        '
        Me.IboostEN_CB.AutoSize = True
        Me.IboostEN_CB.Location = New System.Drawing.Point(307, 219)
        Me.IboostEN_CB.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.IboostEN_CB.Name = "IboostEN_CB"
        Me.IboostEN_CB.Size = New System.Drawing.Size(116, 21)
        Me.IboostEN_CB.TabIndex = 37
        Me.IboostEN_CB.Text = "Iboost Enable"
        Me.IboostEN_CB.UseVisualStyleBackColor = True
        '
        'AccShape_CB
        '
        Me.AccShape_CB.AutoSize = True
        Me.AccShape_CB.Location = New System.Drawing.Point(307, 191)
        Me.AccShape_CB.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.AccShape_CB.Name = "AccShape_CB"
        Me.AccShape_CB.Size = New System.Drawing.Size(98, 21)
        Me.AccShape_CB.TabIndex = 36
        Me.AccShape_CB.Text = "Acc Shape"
        Me.AccShape_CB.UseVisualStyleBackColor = True
        '
        'PWM_CB
        '
        Me.PWM_CB.AutoSize = True
        Me.PWM_CB.Location = New System.Drawing.Point(307, 162)
        Me.PWM_CB.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.PWM_CB.Name = "PWM_CB"
        Me.PWM_CB.Size = New System.Drawing.Size(155, 21)
        Me.PWM_CB.TabIndex = 35
        Me.PWM_CB.Text = "45.6/22.8 kHz PWM"
        Me.PWM_CB.UseVisualStyleBackColor = True
        '
        'Shaft_CB
        '
        Me.Shaft_CB.AutoSize = True
        Me.Shaft_CB.Location = New System.Drawing.Point(307, 133)
        Me.Shaft_CB.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Shaft_CB.Name = "Shaft_CB"
        Me.Shaft_CB.Size = New System.Drawing.Size(83, 21)
        Me.Shaft_CB.TabIndex = 33
        Me.Shaft_CB.Text = "Shaft Bit"
        Me.Shaft_CB.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(95, 245)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(92, 17)
        Me.Label1.TabIndex = 32
        Me.Label1.Text = "SecPos[10:0]"
        '
        'SecPos_NumUpDown
        '
        Me.SecPos_NumUpDown.Location = New System.Drawing.Point(27, 242)
        Me.SecPos_NumUpDown.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.SecPos_NumUpDown.Maximum = New Decimal(New Integer() {2047, 0, 0, 0})
        Me.SecPos_NumUpDown.Name = "SecPos_NumUpDown"
        Me.SecPos_NumUpDown.Size = New System.Drawing.Size(63, 22)
        Me.SecPos_NumUpDown.TabIndex = 30
        '
        'SetMotorParamsBut
        '
        Me.SetMotorParamsBut.Location = New System.Drawing.Point(307, 245)
        Me.SetMotorParamsBut.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.SetMotorParamsBut.Name = "SetMotorParamsBut"
        Me.SetMotorParamsBut.Size = New System.Drawing.Size(167, 49)
        Me.SetMotorParamsBut.TabIndex = 29
        Me.SetMotorParamsBut.Text = "Set Motor Parameters (PID0)"
        Me.SetMotorParamsBut.UseVisualStyleBackColor = True
        '
        'PWMJitt_CB
        '
        Me.PWMJitt_CB.AutoSize = True
        Me.PWMJitt_CB.Location = New System.Drawing.Point(153, 198)
        Me.PWMJitt_CB.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.PWMJitt_CB.Name = "PWMJitt_CB"
        Me.PWMJitt_CB.Size = New System.Drawing.Size(146, 21)
        Me.PWMJitt_CB.TabIndex = 34
        Me.PWMJitt_CB.Text = "PWM Jitter Enable"
        Me.PWMJitt_CB.UseVisualStyleBackColor = True
        '
        'MinSamples_NumUpDown
        '
        Me.MinSamples_NumUpDown.Location = New System.Drawing.Point(27, 34)
        Me.MinSamples_NumUpDown.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.MinSamples_NumUpDown.Name = "MinSamples_NumUpDown"
        Me.MinSamples_NumUpDown.Size = New System.Drawing.Size(60, 22)
        Me.MinSamples_NumUpDown.TabIndex = 36
        '
        'MinSamples_TB
        '
        Me.MinSamples_TB.Location = New System.Drawing.Point(191, 26)
        Me.MinSamples_TB.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.MinSamples_TB.Maximum = 7
        Me.MinSamples_TB.Name = "MinSamples_TB"
        Me.MinSamples_TB.Size = New System.Drawing.Size(104, 56)
        Me.MinSamples_TB.TabIndex = 36
        '
        'MinSampl_Label
        '
        Me.MinSampl_Label.AutoSize = True
        Me.MinSampl_Label.Location = New System.Drawing.Point(92, 37)
        Me.MinSampl_Label.Name = "MinSampl_Label"
        Me.MinSampl_Label.Size = New System.Drawing.Size(97, 17)
        Me.MinSampl_Label.TabIndex = 36
        Me.MinSampl_Label.Text = "MinSampl[2:0]"
        '
        'FS2StallEn_NumUpDown
        '
        Me.FS2StallEn_NumUpDown.Location = New System.Drawing.Point(27, 76)
        Me.FS2StallEn_NumUpDown.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.FS2StallEn_NumUpDown.Name = "FS2StallEn_NumUpDown"
        Me.FS2StallEn_NumUpDown.Size = New System.Drawing.Size(60, 22)
        Me.FS2StallEn_NumUpDown.TabIndex = 37
        '
        'SetPos2MSB_TB
        '
        Me.SetPos2MSB_TB.Location = New System.Drawing.Point(179, 140)
        Me.SetPos2MSB_TB.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.SetPos2MSB_TB.Maximum = 255
        Me.SetPos2MSB_TB.Name = "SetPos2MSB_TB"
        Me.SetPos2MSB_TB.Size = New System.Drawing.Size(104, 56)
        Me.SetPos2MSB_TB.TabIndex = 38
        '
        'FS2StallEn_Label
        '
        Me.FS2StallEn_Label.AutoSize = True
        Me.FS2StallEn_Label.Location = New System.Drawing.Point(92, 80)
        Me.FS2StallEn_Label.Name = "FS2StallEn_Label"
        Me.FS2StallEn_Label.Size = New System.Drawing.Size(105, 17)
        Me.FS2StallEn_Label.TabIndex = 39
        Me.FS2StallEn_Label.Text = "FS2StallEn[2:0]"
        '
        'AbsThr_NumUpDown
        '
        Me.AbsThr_NumUpDown.Location = New System.Drawing.Point(27, 118)
        Me.AbsThr_NumUpDown.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.AbsThr_NumUpDown.Maximum = New Decimal(New Integer() {15, 0, 0, 0})
        Me.AbsThr_NumUpDown.Name = "AbsThr_NumUpDown"
        Me.AbsThr_NumUpDown.Size = New System.Drawing.Size(60, 22)
        Me.AbsThr_NumUpDown.TabIndex = 40
        '
        'AbsThr_TB
        '
        Me.AbsThr_TB.Location = New System.Drawing.Point(191, 112)
        Me.AbsThr_TB.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.AbsThr_TB.Maximum = 15
        Me.AbsThr_TB.Name = "AbsThr_TB"
        Me.AbsThr_TB.Size = New System.Drawing.Size(104, 56)
        Me.AbsThr_TB.TabIndex = 41
        '
        'AbsThr_Label
        '
        Me.AbsThr_Label.AutoSize = True
        Me.AbsThr_Label.Location = New System.Drawing.Point(103, 121)
        Me.AbsThr_Label.Name = "AbsThr_Label"
        Me.AbsThr_Label.Size = New System.Drawing.Size(82, 17)
        Me.AbsThr_Label.TabIndex = 42
        Me.AbsThr_Label.Text = "AbsThr[3:0]"
        '
        'DC100StEn_CB
        '
        Me.DC100StEn_CB.AutoSize = True
        Me.DC100StEn_CB.Location = New System.Drawing.Point(17, 198)
        Me.DC100StEn_CB.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.DC100StEn_CB.Name = "DC100StEn_CB"
        Me.DC100StEn_CB.Size = New System.Drawing.Size(130, 21)
        Me.DC100StEn_CB.TabIndex = 46
        Me.DC100StEn_CB.Text = "DC100StEnable"
        Me.DC100StEn_CB.UseVisualStyleBackColor = True
        '
        'SetStallParamsBut
        '
        Me.SetStallParamsBut.Location = New System.Drawing.Point(55, 230)
        Me.SetStallParamsBut.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.SetStallParamsBut.Name = "SetStallParamsBut"
        Me.SetStallParamsBut.Size = New System.Drawing.Size(211, 44)
        Me.SetStallParamsBut.TabIndex = 47
        Me.SetStallParamsBut.Text = "Set Stall Parameters (PID0)"
        Me.SetStallParamsBut.UseVisualStyleBackColor = True
        '
        'SetStallParam_GB
        '
        Me.SetStallParam_GB.Controls.Add(Me.PWMJitt_CB)
        Me.SetStallParam_GB.Controls.Add(Me.UV3Thr_TB)
        Me.SetStallParam_GB.Controls.Add(Me.AbsThr_TB)
        Me.SetStallParam_GB.Controls.Add(Me.UV3Thr_label)
        Me.SetStallParam_GB.Controls.Add(Me.UV3Thr_NumUpDown)
        Me.SetStallParam_GB.Controls.Add(Me.FS2StallEn_TB)
        Me.SetStallParam_GB.Controls.Add(Me.SetStallParamsBut)
        Me.SetStallParam_GB.Controls.Add(Me.DC100StEn_CB)
        Me.SetStallParam_GB.Controls.Add(Me.AbsThr_Label)
        Me.SetStallParam_GB.Controls.Add(Me.MinSamples_NumUpDown)
        Me.SetStallParam_GB.Controls.Add(Me.MinSamples_TB)
        Me.SetStallParam_GB.Controls.Add(Me.MinSampl_Label)
        Me.SetStallParam_GB.Controls.Add(Me.FS2StallEn_NumUpDown)
        Me.SetStallParam_GB.Controls.Add(Me.FS2StallEn_Label)
        Me.SetStallParam_GB.Controls.Add(Me.AbsThr_NumUpDown)
        Me.SetStallParam_GB.Location = New System.Drawing.Point(772, 494)
        Me.SetStallParam_GB.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.SetStallParam_GB.Name = "SetStallParam_GB"
        Me.SetStallParam_GB.Padding = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.SetStallParam_GB.Size = New System.Drawing.Size(305, 284)
        Me.SetStallParam_GB.TabIndex = 48
        Me.SetStallParam_GB.TabStop = False
        Me.SetStallParam_GB.Text = "Set Stall Parameters"
        '
        'UV3Thr_TB
        '
        Me.UV3Thr_TB.Location = New System.Drawing.Point(191, 155)
        Me.UV3Thr_TB.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.UV3Thr_TB.Name = "UV3Thr_TB"
        Me.UV3Thr_TB.Size = New System.Drawing.Size(104, 56)
        Me.UV3Thr_TB.TabIndex = 50
        '
        'UV3Thr_label
        '
        Me.UV3Thr_label.AutoSize = True
        Me.UV3Thr_label.Location = New System.Drawing.Point(116, 166)
        Me.UV3Thr_label.Name = "UV3Thr_label"
        Me.UV3Thr_label.Size = New System.Drawing.Size(61, 17)
        Me.UV3Thr_label.TabIndex = 51
        Me.UV3Thr_label.Text = "UV3 Thr"
        '
        'UV3Thr_NumUpDown
        '
        Me.UV3Thr_NumUpDown.Location = New System.Drawing.Point(27, 160)
        Me.UV3Thr_NumUpDown.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.UV3Thr_NumUpDown.Name = "UV3Thr_NumUpDown"
        Me.UV3Thr_NumUpDown.Size = New System.Drawing.Size(60, 22)
        Me.UV3Thr_NumUpDown.TabIndex = 49
        '
        'FS2StallEn_TB
        '
        Me.FS2StallEn_TB.Location = New System.Drawing.Point(191, 69)
        Me.FS2StallEn_TB.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.FS2StallEn_TB.Maximum = 7
        Me.FS2StallEn_TB.Name = "FS2StallEn_TB"
        Me.FS2StallEn_TB.Size = New System.Drawing.Size(104, 56)
        Me.FS2StallEn_TB.TabIndex = 48
        '
        'SetPos1MSB_NumUpDown
        '
        Me.SetPos1MSB_NumUpDown.Location = New System.Drawing.Point(29, 52)
        Me.SetPos1MSB_NumUpDown.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.SetPos1MSB_NumUpDown.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.SetPos1MSB_NumUpDown.Name = "SetPos1MSB_NumUpDown"
        Me.SetPos1MSB_NumUpDown.Size = New System.Drawing.Size(60, 22)
        Me.SetPos1MSB_NumUpDown.TabIndex = 48
        '
        'SetPos1MSB_TB
        '
        Me.SetPos1MSB_TB.Location = New System.Drawing.Point(177, 41)
        Me.SetPos1MSB_TB.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.SetPos1MSB_TB.Maximum = 255
        Me.SetPos1MSB_TB.Name = "SetPos1MSB_TB"
        Me.SetPos1MSB_TB.Size = New System.Drawing.Size(104, 56)
        Me.SetPos1MSB_TB.TabIndex = 48
        '
        'SetPos1LSB_TB
        '
        Me.SetPos1LSB_TB.Location = New System.Drawing.Point(177, 84)
        Me.SetPos1LSB_TB.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.SetPos1LSB_TB.Maximum = 255
        Me.SetPos1LSB_TB.Name = "SetPos1LSB_TB"
        Me.SetPos1LSB_TB.Size = New System.Drawing.Size(104, 56)
        Me.SetPos1LSB_TB.TabIndex = 50
        '
        'SetPos1LSB_NumUpDown
        '
        Me.SetPos1LSB_NumUpDown.Location = New System.Drawing.Point(29, 91)
        Me.SetPos1LSB_NumUpDown.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.SetPos1LSB_NumUpDown.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.SetPos1LSB_NumUpDown.Name = "SetPos1LSB_NumUpDown"
        Me.SetPos1LSB_NumUpDown.Size = New System.Drawing.Size(60, 22)
        Me.SetPos1LSB_NumUpDown.TabIndex = 49
        '
        'SetPos2MSB_NumUpDown
        '
        Me.SetPos2MSB_NumUpDown.Location = New System.Drawing.Point(29, 150)
        Me.SetPos2MSB_NumUpDown.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.SetPos2MSB_NumUpDown.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.SetPos2MSB_NumUpDown.Name = "SetPos2MSB_NumUpDown"
        Me.SetPos2MSB_NumUpDown.Size = New System.Drawing.Size(60, 22)
        Me.SetPos2MSB_NumUpDown.TabIndex = 51
        '
        'SetPos2LSB_NumUpDown
        '
        Me.SetPos2LSB_NumUpDown.Location = New System.Drawing.Point(29, 191)
        Me.SetPos2LSB_NumUpDown.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.SetPos2LSB_NumUpDown.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.SetPos2LSB_NumUpDown.Name = "SetPos2LSB_NumUpDown"
        Me.SetPos2LSB_NumUpDown.Size = New System.Drawing.Size(60, 22)
        Me.SetPos2LSB_NumUpDown.TabIndex = 54
        '
        'SetPos2LSB_TB
        '
        Me.SetPos2LSB_TB.Location = New System.Drawing.Point(179, 182)
        Me.SetPos2LSB_TB.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.SetPos2LSB_TB.Maximum = 255
        Me.SetPos2LSB_TB.Name = "SetPos2LSB_TB"
        Me.SetPos2LSB_TB.Size = New System.Drawing.Size(104, 56)
        Me.SetPos2LSB_TB.TabIndex = 53
        '
        'Pos1MSB_Label
        '
        Me.Pos1MSB_Label.AutoSize = True
        Me.Pos1MSB_Label.Location = New System.Drawing.Point(103, 53)
        Me.Pos1MSB_Label.Name = "Pos1MSB_Label"
        Me.Pos1MSB_Label.Size = New System.Drawing.Size(76, 17)
        Me.Pos1MSB_Label.TabIndex = 48
        Me.Pos1MSB_Label.Text = "Pos1[15:8]"
        '
        'Pos1LSB_Label
        '
        Me.Pos1LSB_Label.AutoSize = True
        Me.Pos1LSB_Label.Location = New System.Drawing.Point(103, 95)
        Me.Pos1LSB_Label.Name = "Pos1LSB_Label"
        Me.Pos1LSB_Label.Size = New System.Drawing.Size(68, 17)
        Me.Pos1LSB_Label.TabIndex = 55
        Me.Pos1LSB_Label.Text = "Pos1[7:0]"
        '
        'Pos2MSB_Label
        '
        Me.Pos2MSB_Label.AutoSize = True
        Me.Pos2MSB_Label.Location = New System.Drawing.Point(103, 153)
        Me.Pos2MSB_Label.Name = "Pos2MSB_Label"
        Me.Pos2MSB_Label.Size = New System.Drawing.Size(76, 17)
        Me.Pos2MSB_Label.TabIndex = 56
        Me.Pos2MSB_Label.Text = "Pos2[15:8]"
        '
        'Pos2LSB_Label
        '
        Me.Pos2LSB_Label.AutoSize = True
        Me.Pos2LSB_Label.Location = New System.Drawing.Point(103, 193)
        Me.Pos2LSB_Label.Name = "Pos2LSB_Label"
        Me.Pos2LSB_Label.Size = New System.Drawing.Size(68, 17)
        Me.Pos2LSB_Label.TabIndex = 57
        Me.Pos2LSB_Label.Text = "Pos2[7:0]"
        '
        'SetMotorPosition_GB
        '
        Me.SetMotorPosition_GB.Controls.Add(Me.Label7)
        Me.SetMotorPosition_GB.Controls.Add(Me.Label5)
        Me.SetMotorPosition_GB.Controls.Add(Me.Label4)
        Me.SetMotorPosition_GB.Controls.Add(Me.Label3)
        Me.SetMotorPosition_GB.Controls.Add(Me.Label2)
        Me.SetMotorPosition_GB.Controls.Add(Me.SetDualPos_But)
        Me.SetMotorPosition_GB.Controls.Add(Me.Pos2LSB_Label)
        Me.SetMotorPosition_GB.Controls.Add(Me.VMin_Label)
        Me.SetMotorPosition_GB.Controls.Add(Me.Vmin_TB1)
        Me.SetMotorPosition_GB.Controls.Add(Me.Pos1LSB_Label)
        Me.SetMotorPosition_GB.Controls.Add(Me.SetPosParamsBut)
        Me.SetMotorPosition_GB.Controls.Add(Me.VMin_NumUpDown)
        Me.SetMotorPosition_GB.Controls.Add(Me.Pos2MSB_Label)
        Me.SetMotorPosition_GB.Controls.Add(Me.VMax_Label)
        Me.SetMotorPosition_GB.Controls.Add(Me.SetPos2MButPID5)
        Me.SetMotorPosition_GB.Controls.Add(Me.VMax_NumUpDown)
        Me.SetMotorPosition_GB.Controls.Add(Me.SetPos2LSB_NumUpDown)
        Me.SetMotorPosition_GB.Controls.Add(Me.Vmax_TB1)
        Me.SetMotorPosition_GB.Controls.Add(Me.Pos1MSB_Label)
        Me.SetMotorPosition_GB.Controls.Add(Me.SetPos2LSB_TB)
        Me.SetMotorPosition_GB.Controls.Add(Me.SetMotorPositionButPID4)
        Me.SetMotorPosition_GB.Controls.Add(Me.SetPos2MSB_NumUpDown)
        Me.SetMotorPosition_GB.Controls.Add(Me.SetMotorPositionButPID3)
        Me.SetMotorPosition_GB.Controls.Add(Me.SetPos2MSB_TB)
        Me.SetMotorPosition_GB.Controls.Add(Me.SetPos1LSB_TB)
        Me.SetMotorPosition_GB.Controls.Add(Me.SetPos1LSB_NumUpDown)
        Me.SetMotorPosition_GB.Controls.Add(Me.SetPos1MSB_TB)
        Me.SetMotorPosition_GB.Controls.Add(Me.SetPos1MSB_NumUpDown)
        Me.SetMotorPosition_GB.Location = New System.Drawing.Point(1121, 494)
        Me.SetMotorPosition_GB.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.SetMotorPosition_GB.Name = "SetMotorPosition_GB"
        Me.SetMotorPosition_GB.Padding = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.SetMotorPosition_GB.Size = New System.Drawing.Size(581, 369)
        Me.SetMotorPosition_GB.TabIndex = 60
        Me.SetMotorPosition_GB.TabStop = False
        Me.SetMotorPosition_GB.Text = "Set Motor Position"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(504, 65)
        Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(40, 17)
        Me.Label7.TabIndex = 67
        Me.Label7.Text = "Pos1"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(504, 28)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(40, 17)
        Me.Label5.TabIndex = 66
        Me.Label5.Text = "Pos1"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(337, 127)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(169, 17)
        Me.Label4.TabIndex = 65
        Me.Label4.Text = "Pos1 + Motor Parameters"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(375, 202)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(88, 17)
        Me.Label3.TabIndex = 64
        Me.Label3.Text = "Pos1 + Pos2"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(324, 297)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(221, 18)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Pos1 + Pos2 + Vmax + Vmin"
        '
        'SetPosParamsBut
        '
        Me.SetPosParamsBut.Location = New System.Drawing.Point(293, 94)
        Me.SetPosParamsBut.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.SetPosParamsBut.Name = "SetPosParamsBut"
        Me.SetPosParamsBut.Size = New System.Drawing.Size(252, 32)
        Me.SetPosParamsBut.TabIndex = 14
        Me.SetPosParamsBut.Text = "Set Position Params (PID0)"
        Me.SetPosParamsBut.UseVisualStyleBackColor = True
        '
        'SetPos2MButPID5
        '
        Me.SetPos2MButPID5.Location = New System.Drawing.Point(293, 164)
        Me.SetPos2MButPID5.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.SetPos2MButPID5.Name = "SetPos2MButPID5"
        Me.SetPos2MButPID5.Size = New System.Drawing.Size(252, 36)
        Me.SetPos2MButPID5.TabIndex = 62
        Me.SetPos2MButPID5.Text = "Set Position 2 Motors (PID5)"
        Me.SetPos2MButPID5.UseVisualStyleBackColor = True
        '
        'SetMotorPositionButPID4
        '
        Me.SetMotorPositionButPID4.Location = New System.Drawing.Point(293, 57)
        Me.SetMotorPositionButPID4.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.SetMotorPositionButPID4.Name = "SetMotorPositionButPID4"
        Me.SetMotorPositionButPID4.Size = New System.Drawing.Size(212, 32)
        Me.SetMotorPositionButPID4.TabIndex = 61
        Me.SetMotorPositionButPID4.Text = "Set Motor Position (PID4)"
        Me.SetMotorPositionButPID4.UseVisualStyleBackColor = True
        '
        'SetMotorPositionButPID3
        '
        Me.SetMotorPositionButPID3.Location = New System.Drawing.Point(293, 20)
        Me.SetMotorPositionButPID3.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.SetMotorPositionButPID3.Name = "SetMotorPositionButPID3"
        Me.SetMotorPositionButPID3.Size = New System.Drawing.Size(212, 32)
        Me.SetMotorPositionButPID3.TabIndex = 60
        Me.SetMotorPositionButPID3.Text = "Set Motor Position (PID3)"
        Me.SetMotorPositionButPID3.UseVisualStyleBackColor = True
        '
        'AssignDynamicID_GB
        '
        Me.AssignDynamicID_GB.Controls.Add(Me.AID3_But)
        Me.AssignDynamicID_GB.Controls.Add(Me.AID2_But)
        Me.AssignDynamicID_GB.Controls.Add(Me.AID1_But)
        Me.AssignDynamicID_GB.Controls.Add(Me.AssignID)
        Me.AssignDynamicID_GB.Location = New System.Drawing.Point(28, 151)
        Me.AssignDynamicID_GB.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.AssignDynamicID_GB.Name = "AssignDynamicID_GB"
        Me.AssignDynamicID_GB.Padding = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.AssignDynamicID_GB.Size = New System.Drawing.Size(183, 185)
        Me.AssignDynamicID_GB.TabIndex = 61
        Me.AssignDynamicID_GB.TabStop = False
        Me.AssignDynamicID_GB.Text = "Assign Dynamic ID"
        '
        'AID3_But
        '
        Me.AID3_But.Location = New System.Drawing.Point(13, 87)
        Me.AID3_But.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.AID3_But.Name = "AID3_But"
        Me.AID3_But.Size = New System.Drawing.Size(157, 28)
        Me.AID3_But.TabIndex = 5
        Me.AID3_But.Text = "Assign ID start idx3"
        Me.AID3_But.UseVisualStyleBackColor = True
        '
        'AID2_But
        '
        Me.AID2_But.Location = New System.Drawing.Point(13, 54)
        Me.AID2_But.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.AID2_But.Name = "AID2_But"
        Me.AID2_But.Size = New System.Drawing.Size(157, 28)
        Me.AID2_But.TabIndex = 4
        Me.AID2_But.Text = "Assign ID start idx2"
        Me.AID2_But.UseVisualStyleBackColor = True
        '
        'AID1_But
        '
        Me.AID1_But.Location = New System.Drawing.Point(13, 21)
        Me.AID1_But.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.AID1_But.Name = "AID1_But"
        Me.AID1_But.Size = New System.Drawing.Size(157, 28)
        Me.AID1_But.TabIndex = 3
        Me.AID1_But.Text = "Assign ID start idx1"
        Me.AID1_But.UseVisualStyleBackColor = True
        '
        'ReadByIDBut
        '
        Me.ReadByIDBut.Location = New System.Drawing.Point(11, 21)
        Me.ReadByIDBut.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ReadByIDBut.Name = "ReadByIDBut"
        Me.ReadByIDBut.Size = New System.Drawing.Size(160, 28)
        Me.ReadByIDBut.TabIndex = 62
        Me.ReadByIDBut.Text = "Read By Identifier ID0"
        Me.ReadByIDBut.UseVisualStyleBackColor = True
        '
        'GetStatusBut
        '
        Me.GetStatusBut.Location = New System.Drawing.Point(11, 54)
        Me.GetStatusBut.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.GetStatusBut.Name = "GetStatusBut"
        Me.GetStatusBut.Size = New System.Drawing.Size(160, 28)
        Me.GetStatusBut.TabIndex = 63
        Me.GetStatusBut.Text = "Get Status (PID9)"
        Me.GetStatusBut.UseVisualStyleBackColor = True
        '
        'GetStatusGB
        '
        Me.GetStatusGB.Controls.Add(Me.Get_FullStatus)
        Me.GetStatusGB.Controls.Add(Me.ReadByIDBut)
        Me.GetStatusGB.Controls.Add(Me.GetStatusBut)
        Me.GetStatusGB.Location = New System.Drawing.Point(27, 354)
        Me.GetStatusGB.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.GetStatusGB.Name = "GetStatusGB"
        Me.GetStatusGB.Padding = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.GetStatusGB.Size = New System.Drawing.Size(183, 154)
        Me.GetStatusGB.TabIndex = 64
        Me.GetStatusGB.TabStop = False
        Me.GetStatusGB.Text = "Get Chip Stattus"
        '
        'Scripting_GB
        '
        Me.Scripting_GB.Controls.Add(Me.FileNameTB)
        Me.Scripting_GB.Controls.Add(Me.PauseScriptBut)
        Me.Scripting_GB.Controls.Add(Me.StopScriptBut)
        Me.Scripting_GB.Controls.Add(Me.RunScriptForeverBut)
        Me.Scripting_GB.Controls.Add(Me.RunScriptOnceBut)
        Me.Scripting_GB.Controls.Add(Me.LoadScriptBut)
        Me.Scripting_GB.Location = New System.Drawing.Point(1315, 108)
        Me.Scripting_GB.Margin = New System.Windows.Forms.Padding(4)
        Me.Scripting_GB.Name = "Scripting_GB"
        Me.Scripting_GB.Padding = New System.Windows.Forms.Padding(4)
        Me.Scripting_GB.Size = New System.Drawing.Size(348, 180)
        Me.Scripting_GB.TabIndex = 65
        Me.Scripting_GB.TabStop = False
        Me.Scripting_GB.Text = "Scripting"
        '
        'FileNameTB
        '
        Me.FileNameTB.Location = New System.Drawing.Point(179, 26)
        Me.FileNameTB.Margin = New System.Windows.Forms.Padding(4)
        Me.FileNameTB.Name = "FileNameTB"
        Me.FileNameTB.Size = New System.Drawing.Size(152, 22)
        Me.FileNameTB.TabIndex = 7
        Me.FileNameTB.Text = "no Script file"
        '
        'PauseScriptBut
        '
        Me.PauseScriptBut.Location = New System.Drawing.Point(51, 119)
        Me.PauseScriptBut.Margin = New System.Windows.Forms.Padding(4)
        Me.PauseScriptBut.Name = "PauseScriptBut"
        Me.PauseScriptBut.Size = New System.Drawing.Size(120, 43)
        Me.PauseScriptBut.TabIndex = 6
        Me.PauseScriptBut.Text = "PAUSE Script"
        Me.PauseScriptBut.UseVisualStyleBackColor = True
        '
        'StopScriptBut
        '
        Me.StopScriptBut.Location = New System.Drawing.Point(179, 119)
        Me.StopScriptBut.Margin = New System.Windows.Forms.Padding(4)
        Me.StopScriptBut.Name = "StopScriptBut"
        Me.StopScriptBut.Size = New System.Drawing.Size(120, 43)
        Me.StopScriptBut.TabIndex = 2
        Me.StopScriptBut.Text = "STOP Script"
        Me.StopScriptBut.UseVisualStyleBackColor = True
        '
        'RunScriptForeverBut
        '
        Me.RunScriptForeverBut.Location = New System.Drawing.Point(179, 68)
        Me.RunScriptForeverBut.Margin = New System.Windows.Forms.Padding(4)
        Me.RunScriptForeverBut.Name = "RunScriptForeverBut"
        Me.RunScriptForeverBut.Size = New System.Drawing.Size(120, 43)
        Me.RunScriptForeverBut.TabIndex = 5
        Me.RunScriptForeverBut.Text = "RUN Script Forever"
        Me.RunScriptForeverBut.UseVisualStyleBackColor = True
        '
        'RunScriptOnceBut
        '
        Me.RunScriptOnceBut.Location = New System.Drawing.Point(51, 69)
        Me.RunScriptOnceBut.Margin = New System.Windows.Forms.Padding(4)
        Me.RunScriptOnceBut.Name = "RunScriptOnceBut"
        Me.RunScriptOnceBut.Size = New System.Drawing.Size(120, 43)
        Me.RunScriptOnceBut.TabIndex = 1
        Me.RunScriptOnceBut.Text = "RUN Script Once"
        Me.RunScriptOnceBut.UseVisualStyleBackColor = True
        '
        'LoadScriptBut
        '
        Me.LoadScriptBut.Location = New System.Drawing.Point(21, 23)
        Me.LoadScriptBut.Margin = New System.Windows.Forms.Padding(4)
        Me.LoadScriptBut.Name = "LoadScriptBut"
        Me.LoadScriptBut.Size = New System.Drawing.Size(149, 28)
        Me.LoadScriptBut.TabIndex = 0
        Me.LoadScriptBut.Text = "Load Script"
        Me.LoadScriptBut.UseVisualStyleBackColor = True
        '
        'Timer_Script
        '
        Me.Timer_Script.Interval = 50
        '
        'Stops_GB
        '
        Me.Stops_GB.Controls.Add(Me.HardStopPID1But)
        Me.Stops_GB.Controls.Add(Me.SoftStopPID2But)
        Me.Stops_GB.Controls.Add(Me.SoftStopPID1But)
        Me.Stops_GB.Controls.Add(Me.HardStopPID2But)
        Me.Stops_GB.Location = New System.Drawing.Point(1284, 303)
        Me.Stops_GB.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Stops_GB.Name = "Stops_GB"
        Me.Stops_GB.Padding = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Stops_GB.Size = New System.Drawing.Size(183, 185)
        Me.Stops_GB.TabIndex = 66
        Me.Stops_GB.TabStop = False
        Me.Stops_GB.Text = "Stop"
        '
        'HardStopPID1But
        '
        Me.HardStopPID1But.Location = New System.Drawing.Point(12, 100)
        Me.HardStopPID1But.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.HardStopPID1But.Name = "HardStopPID1But"
        Me.HardStopPID1But.Size = New System.Drawing.Size(157, 31)
        Me.HardStopPID1But.TabIndex = 5
        Me.HardStopPID1But.Text = "Hard Stop (PID1)"
        Me.HardStopPID1But.UseVisualStyleBackColor = True
        '
        'SoftStopPID2But
        '
        Me.SoftStopPID2But.Location = New System.Drawing.Point(12, 60)
        Me.SoftStopPID2But.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.SoftStopPID2But.Name = "SoftStopPID2But"
        Me.SoftStopPID2But.Size = New System.Drawing.Size(157, 31)
        Me.SoftStopPID2But.TabIndex = 4
        Me.SoftStopPID2But.Text = "Soft Stop (PID2)"
        Me.SoftStopPID2But.UseVisualStyleBackColor = True
        '
        'SoftStopPID1But
        '
        Me.SoftStopPID1But.Location = New System.Drawing.Point(12, 21)
        Me.SoftStopPID1But.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.SoftStopPID1But.Name = "SoftStopPID1But"
        Me.SoftStopPID1But.Size = New System.Drawing.Size(157, 31)
        Me.SoftStopPID1But.TabIndex = 3
        Me.SoftStopPID1But.Text = "Soft Stop (PID1)"
        Me.SoftStopPID1But.UseVisualStyleBackColor = True
        '
        'HardStopPID2But
        '
        Me.HardStopPID2But.Location = New System.Drawing.Point(12, 139)
        Me.HardStopPID2But.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.HardStopPID2But.Name = "HardStopPID2But"
        Me.HardStopPID2But.Size = New System.Drawing.Size(157, 31)
        Me.HardStopPID2But.TabIndex = 2
        Me.HardStopPID2But.Text = "Hard Stop (PID2)"
        Me.HardStopPID2But.UseVisualStyleBackColor = True
        '
        'Set_GB
        '
        Me.Set_GB.Controls.Add(Me.GotoSleepBut)
        Me.Set_GB.Controls.Add(Me.ResetPosPID2But)
        Me.Set_GB.Controls.Add(Me.GotoSecPosPID2But)
        Me.Set_GB.Controls.Add(Me.GotoSecPosPID1But)
        Me.Set_GB.Controls.Add(Me.ResetPosPID1But)
        Me.Set_GB.Location = New System.Drawing.Point(1472, 303)
        Me.Set_GB.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Set_GB.Name = "Set_GB"
        Me.Set_GB.Padding = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Set_GB.Size = New System.Drawing.Size(231, 185)
        Me.Set_GB.TabIndex = 67
        Me.Set_GB.TabStop = False
        Me.Set_GB.Text = "Set"
        '
        'GotoSleepBut
        '
        Me.GotoSleepBut.Location = New System.Drawing.Point(12, 144)
        Me.GotoSleepBut.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.GotoSleepBut.Name = "GotoSleepBut"
        Me.GotoSleepBut.Size = New System.Drawing.Size(209, 26)
        Me.GotoSleepBut.TabIndex = 6
        Me.GotoSleepBut.Text = "Go to sleep"
        Me.GotoSleepBut.UseVisualStyleBackColor = True
        '
        'ResetPosPID2But
        '
        Me.ResetPosPID2But.Location = New System.Drawing.Point(12, 113)
        Me.ResetPosPID2But.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ResetPosPID2But.Name = "ResetPosPID2But"
        Me.ResetPosPID2But.Size = New System.Drawing.Size(209, 26)
        Me.ResetPosPID2But.TabIndex = 5
        Me.ResetPosPID2But.Text = "Reset Position (PID2)"
        Me.ResetPosPID2But.UseVisualStyleBackColor = True
        '
        'GotoSecPosPID2But
        '
        Me.GotoSecPosPID2But.Location = New System.Drawing.Point(12, 52)
        Me.GotoSecPosPID2But.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.GotoSecPosPID2But.Name = "GotoSecPosPID2But"
        Me.GotoSecPosPID2But.Size = New System.Drawing.Size(209, 26)
        Me.GotoSecPosPID2But.TabIndex = 4
        Me.GotoSecPosPID2But.Text = "Go to Secure Position (PID2)"
        Me.GotoSecPosPID2But.UseVisualStyleBackColor = True
        '
        'GotoSecPosPID1But
        '
        Me.GotoSecPosPID1But.Location = New System.Drawing.Point(12, 21)
        Me.GotoSecPosPID1But.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.GotoSecPosPID1But.Name = "GotoSecPosPID1But"
        Me.GotoSecPosPID1But.Size = New System.Drawing.Size(209, 26)
        Me.GotoSecPosPID1But.TabIndex = 3
        Me.GotoSecPosPID1But.Text = "Go to Secure Position (PID1)"
        Me.GotoSecPosPID1But.UseVisualStyleBackColor = True
        '
        'ResetPosPID1But
        '
        Me.ResetPosPID1But.Location = New System.Drawing.Point(12, 82)
        Me.ResetPosPID1But.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ResetPosPID1But.Name = "ResetPosPID1But"
        Me.ResetPosPID1But.Size = New System.Drawing.Size(209, 26)
        Me.ResetPosPID1But.TabIndex = 2
        Me.ResetPosPID1But.Text = "Reset Position (PID1)"
        Me.ResetPosPID1But.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(1540, 53)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(87, 17)
        Me.Label6.TabIndex = 68
        Me.Label6.Text = "Version: 1v2"
        '
        'LogoONPB
        '
        Me.LogoONPB.Image = CType(resources.GetObject("LogoONPB.Image"), System.Drawing.Image)
        Me.LogoONPB.Location = New System.Drawing.Point(1439, 14)
        Me.LogoONPB.Margin = New System.Windows.Forms.Padding(4)
        Me.LogoONPB.Name = "LogoONPB"
        Me.LogoONPB.Size = New System.Drawing.Size(93, 86)
        Me.LogoONPB.TabIndex = 69
        Me.LogoONPB.TabStop = False
        '
        'SaveAsScriptBut
        '
        Me.SaveAsScriptBut.Location = New System.Drawing.Point(29, 74)
        Me.SaveAsScriptBut.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.SaveAsScriptBut.Name = "SaveAsScriptBut"
        Me.SaveAsScriptBut.Padding = New System.Windows.Forms.Padding(20, 0, 20, 0)
        Me.SaveAsScriptBut.Size = New System.Drawing.Size(181, 55)
        Me.SaveAsScriptBut.TabIndex = 70
        Me.SaveAsScriptBut.Text = "Save Frame Data as Script"
        Me.SaveAsScriptBut.UseVisualStyleBackColor = True
        '
        'OTPparamsGB
        '
        Me.OTPparamsGB.Controls.Add(Me.Label9)
        Me.OTPparamsGB.Controls.Add(Me.Label8)
        Me.OTPparamsGB.Controls.Add(Me.TextBoxOTP_data)
        Me.OTPparamsGB.Controls.Add(Me.NumericUpDownOTP_Address)
        Me.OTPparamsGB.Controls.Add(Me.GetOTPBut)
        Me.OTPparamsGB.Controls.Add(Me.SetOTPBut)
        Me.OTPparamsGB.Location = New System.Drawing.Point(29, 713)
        Me.OTPparamsGB.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.OTPparamsGB.Name = "OTPparamsGB"
        Me.OTPparamsGB.Padding = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.OTPparamsGB.Size = New System.Drawing.Size(181, 154)
        Me.OTPparamsGB.TabIndex = 71
        Me.OTPparamsGB.TabStop = False
        Me.OTPparamsGB.Text = "OTP parameters"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(76, 134)
        Me.Label9.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(76, 17)
        Me.Label9.TabIndex = 16
        Me.Label9.Text = "Data (Hex)"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(12, 134)
        Me.Label8.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(60, 17)
        Me.Label8.TabIndex = 15
        Me.Label8.Text = "Address"
        '
        'TextBoxOTP_data
        '
        Me.TextBoxOTP_data.Location = New System.Drawing.Point(80, 101)
        Me.TextBoxOTP_data.Margin = New System.Windows.Forms.Padding(4)
        Me.TextBoxOTP_data.Name = "TextBoxOTP_data"
        Me.TextBoxOTP_data.Size = New System.Drawing.Size(87, 22)
        Me.TextBoxOTP_data.TabIndex = 14
        '
        'NumericUpDownOTP_Address
        '
        Me.NumericUpDownOTP_Address.Location = New System.Drawing.Point(12, 101)
        Me.NumericUpDownOTP_Address.Margin = New System.Windows.Forms.Padding(4)
        Me.NumericUpDownOTP_Address.Maximum = New Decimal(New Integer() {9, 0, 0, 0})
        Me.NumericUpDownOTP_Address.Name = "NumericUpDownOTP_Address"
        Me.NumericUpDownOTP_Address.Size = New System.Drawing.Size(60, 22)
        Me.NumericUpDownOTP_Address.TabIndex = 13
        '
        'GetOTPBut
        '
        Me.GetOTPBut.Location = New System.Drawing.Point(12, 60)
        Me.GetOTPBut.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.GetOTPBut.Name = "GetOTPBut"
        Me.GetOTPBut.Size = New System.Drawing.Size(160, 28)
        Me.GetOTPBut.TabIndex = 12
        Me.GetOTPBut.Text = "Get OTP par (PID8)"
        Me.GetOTPBut.UseVisualStyleBackColor = True
        '
        'SetOTPBut
        '
        Me.SetOTPBut.Location = New System.Drawing.Point(12, 27)
        Me.SetOTPBut.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.SetOTPBut.Name = "SetOTPBut"
        Me.SetOTPBut.Size = New System.Drawing.Size(160, 28)
        Me.SetOTPBut.TabIndex = 11
        Me.SetOTPBut.Text = "Set OTP par (PID0)"
        Me.SetOTPBut.UseVisualStyleBackColor = True
        '
        'GetBemf_GB
        '
        Me.GetBemf_GB.Controls.Add(Me.GetBemfBut)
        Me.GetBemf_GB.Location = New System.Drawing.Point(772, 794)
        Me.GetBemf_GB.Name = "GetBemf_GB"
        Me.GetBemf_GB.Size = New System.Drawing.Size(305, 73)
        Me.GetBemf_GB.TabIndex = 72
        Me.GetBemf_GB.TabStop = False
        Me.GetBemf_GB.Text = "Get Bemf"
        '
        'GetBemfBut
        '
        Me.GetBemfBut.Location = New System.Drawing.Point(95, 20)
        Me.GetBemfBut.Name = "GetBemfBut"
        Me.GetBemfBut.Size = New System.Drawing.Size(144, 42)
        Me.GetBemfBut.TabIndex = 4
        Me.GetBemfBut.Text = "GetBemf (PID10)"
        Me.GetBemfBut.UseVisualStyleBackColor = True
        '
        'MotorDriver623_627_Form
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1712, 876)
        Me.Controls.Add(Me.GetBemf_GB)
        Me.Controls.Add(Me.OTPparamsGB)
        Me.Controls.Add(Me.SaveAsScriptBut)
        Me.Controls.Add(Me.LogoONPB)
        Me.Controls.Add(Me.SetMotorPosition_GB)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Set_GB)
        Me.Controls.Add(Me.Stops_GB)
        Me.Controls.Add(Me.Scripting_GB)
        Me.Controls.Add(Me.GetStatusGB)
        Me.Controls.Add(Me.AssignDynamicID_GB)
        Me.Controls.Add(Me.ClearDat_But)
        Me.Controls.Add(Me.SetStallParam_GB)
        Me.Controls.Add(Me.SetMotorParam_GB)
        Me.Controls.Add(Me.GetActualPositionBox)
        Me.Controls.Add(Me.Panel1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Name = "MotorDriver623_627_Form"
        Me.Text = "Motor Driver - NCV70628"
        Me.Panel1.ResumeLayout(False)
        CType(Me.LINDGV, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Vmax_TB1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.VMax_NumUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Vmin_TB1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.VMin_NumUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GetActualPositionBox.ResumeLayout(False)
        CType(Me.Irun_NumUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Irun_TB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Ihold_NumUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Ihold_TB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.VMax_NumUpDown2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.VMin_NumUpDown2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.VmaxTB2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.VminTB2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Accelartion_NumUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AccelerationTB, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SetMotorParam_GB.ResumeLayout(False)
        Me.SetMotorParam_GB.PerformLayout()
        CType(Me.SecPosTB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SecPos_NumUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MinSamples_NumUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MinSamples_TB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FS2StallEn_NumUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SetPos2MSB_TB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AbsThr_NumUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AbsThr_TB, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SetStallParam_GB.ResumeLayout(False)
        Me.SetStallParam_GB.PerformLayout()
        CType(Me.UV3Thr_TB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UV3Thr_NumUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FS2StallEn_TB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SetPos1MSB_NumUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SetPos1MSB_TB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SetPos1LSB_TB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SetPos1LSB_NumUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SetPos2MSB_NumUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SetPos2LSB_NumUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SetPos2LSB_TB, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SetMotorPosition_GB.ResumeLayout(False)
        Me.SetMotorPosition_GB.PerformLayout()
        Me.AssignDynamicID_GB.ResumeLayout(False)
        Me.GetStatusGB.ResumeLayout(False)
        Me.Scripting_GB.ResumeLayout(False)
        Me.Scripting_GB.PerformLayout()
        Me.Stops_GB.ResumeLayout(False)
        Me.Set_GB.ResumeLayout(False)
        CType(Me.LogoONPB, System.ComponentModel.ISupportInitialize).EndInit()
        Me.OTPparamsGB.ResumeLayout(False)
        Me.OTPparamsGB.PerformLayout()
        CType(Me.NumericUpDownOTP_Address, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GetBemf_GB.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
