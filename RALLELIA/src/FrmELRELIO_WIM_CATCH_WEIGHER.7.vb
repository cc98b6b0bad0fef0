Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports NineRays.Win.Widgets
Partial Public Class FrmELRELIO_WIM_CATCH_WEIGHER
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponentPart2()
        Timer1.Enabled = True
        Timer1.Interval = 500
        Cbx_Unit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Cbx_Unit.Items.AddRange(New Object() {"g", "kg", "ton", "oz", "lb"})
        Cbx_Unit.Location = New System.Drawing.Point(592, 334)
        Cbx_Unit.Name = "Cbx_Unit"
        Cbx_Unit.Size = New System.Drawing.Size(56, 28)
        Cbx_Unit.TabIndex = 149
        Cbx_Unit.Text = "kg"
        Cbx_Unit.Visible = False
        LED_CW_Wgt.BackColor = System.Drawing.Color.Black
        LED_CW_Wgt.Bevel.InnerBorder = True
        LED_CW_Wgt.Bevel.OutterBorder = True
        LED_CW_Wgt.Bevel.Style = CType(3, NineRays.Win.Widgets.BevelStyle)
        LED_CW_Wgt.Digits.ActiveColor = System.Drawing.Color.Red
        LED_CW_Wgt.Digits.AntiAlias = True
        LED_CW_Wgt.Digits.DigitHeight = 40
        LED_CW_Wgt.Digits.DigitSpace = 5
        LED_CW_Wgt.Digits.DigitWidth = 16
        LED_CW_Wgt.Digits.InactiveColor = System.Drawing.Color.Black
        LED_CW_Wgt.Digits.SegmentThickness = 5
        LED_CW_Wgt.Font = New System.Drawing.Font("Times New Roman", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        LED_CW_Wgt.ForeColor = System.Drawing.Color.Black
        LED_CW_Wgt.ImeMode = System.Windows.Forms.ImeMode.Disable
        LED_CW_Wgt.Location = New System.Drawing.Point(475, 429)
        LED_CW_Wgt.Name = "LED_CW_Wgt"
        LED_CW_Wgt.Size = New System.Drawing.Size(39, 64)
        LED_CW_Wgt.TabIndex = 151
        LED_CW_Wgt.Text = "78995439"
        LED_CW_Wgt.Visible = False
        GrStatistics.Controls.Add(txtWgt_is_Lower)
        GrStatistics.Controls.Add(txtWgt_is_Upper)
        GrStatistics.Controls.Add(txtWgt_is_Normal)
        GrStatistics.Controls.Add(LbLWgt_is_Upper)
        GrStatistics.Controls.Add(LbLWgt_is_Lower)
        GrStatistics.Controls.Add(LbLWgt_is_Normal)
        GrStatistics.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        GrStatistics.Location = New System.Drawing.Point(593, 295)
        GrStatistics.Name = "GrStatistics"
        GrStatistics.Size = New System.Drawing.Size(221, 167)
        GrStatistics.TabIndex = 154
        GrStatistics.TabStop = False
        GrStatistics.Text = "Statistics"
        txtWgt_is_Lower.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        txtWgt_is_Lower.Location = New System.Drawing.Point(154, 92)
        txtWgt_is_Lower.Name = "txtWgt_is_Lower"
        txtWgt_is_Lower.Size = New System.Drawing.Size(48, RJT_IN_OUT)
        txtWgt_is_Lower.TabIndex = 111
        txtWgt_is_Lower.Text = "4"
        txtWgt_is_Upper.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        txtWgt_is_Upper.Location = New System.Drawing.Point(154, 42)
        txtWgt_is_Upper.Name = "txtWgt_is_Upper"
        txtWgt_is_Upper.Size = New System.Drawing.Size(48, RJT_IN_OUT)
        txtWgt_is_Upper.TabIndex = 110
        txtWgt_is_Upper.Text = "12"
        txtWgt_is_Normal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        txtWgt_is_Normal.Location = New System.Drawing.Point(154, 69)
        txtWgt_is_Normal.Name = "txtWgt_is_Normal"
        txtWgt_is_Normal.Size = New System.Drawing.Size(48, RJT_IN_OUT)
        txtWgt_is_Normal.TabIndex = 109
        txtWgt_is_Normal.Text = "-5"
        LbLWgt_is_Upper.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        LbLWgt_is_Upper.Location = New System.Drawing.Point(10, 46)
        LbLWgt_is_Upper.Name = "LbLWgt_is_Upper"
        LbLWgt_is_Upper.Size = New System.Drawing.Size(129, 19)
        LbLWgt_is_Upper.TabIndex = 99
        LbLWgt_is_Upper.Text = "Wgt_is_Upper"
        LbLWgt_is_Upper.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        LbLWgt_is_Lower.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        LbLWgt_is_Lower.Location = New System.Drawing.Point(10, 95)
        LbLWgt_is_Lower.Name = "LbLWgt_is_Lower"
        LbLWgt_is_Lower.Size = New System.Drawing.Size(120, 18)
        LbLWgt_is_Lower.TabIndex = 98
        LbLWgt_is_Lower.Text = "Wgt_is_Lower"
        LbLWgt_is_Lower.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        LbLWgt_is_Normal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        LbLWgt_is_Normal.Location = New System.Drawing.Point(10, 70)
        LbLWgt_is_Normal.Name = "LbLWgt_is_Normal"
        LbLWgt_is_Normal.Size = New System.Drawing.Size(124, 17)
        LbLWgt_is_Normal.TabIndex = 97
        LbLWgt_is_Normal.Text = "Wgt_is_Normal"
        LbLWgt_is_Normal.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        LbLResolutionCap.BackColor = System.Drawing.SystemColors.Control
        LbLResolutionCap.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        LbLResolutionCap.Cursor = System.Windows.Forms.Cursors.Default
        LbLResolutionCap.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        LbLResolutionCap.ForeColor = System.Drawing.SystemColors.ControlText
        LbLResolutionCap.Location = New System.Drawing.Point(691, 81)
        LbLResolutionCap.Name = "LbLResolutionCap"
        LbLResolutionCap.RightToLeft = System.Windows.Forms.RightToLeft.No
        LbLResolutionCap.Size = New System.Drawing.Size(127, 18)
        LbLResolutionCap.TabIndex = 155
        LbLResolutionCap.Text = "Resolution = 1"
        LbLResolutionCap.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        LbLResolutionCap.Visible = False
        LbLResolution.BackColor = System.Drawing.SystemColors.Control
        LbLResolution.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        LbLResolution.Cursor = System.Windows.Forms.Cursors.Default
        LbLResolution.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        LbLResolution.ForeColor = System.Drawing.SystemColors.ControlText
        LbLResolution.Location = New System.Drawing.Point(cATBS, 78)
        LbLResolution.Name = "LbLResolution"
        LbLResolution.RightToLeft = System.Windows.Forms.RightToLeft.No
        LbLResolution.Size = New System.Drawing.Size(33, 19)
        LbLResolution.TabIndex = 156
        LbLResolution.Text = "1"
        LbLResolution.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        LbLResolution.Visible = False
        TbC_CHW_Parameters.Controls.Add(TabOperate)
        TbC_CHW_Parameters.Controls.Add(TabOperatorParamrters)
        TbC_CHW_Parameters.Controls.Add(TabGeneral)
        TbC_CHW_Parameters.Controls.Add(TabCalibration)
        TbC_CHW_Parameters.HotTrack = True
        TbC_CHW_Parameters.ItemSize = New System.Drawing.Size(ci_MaxItemsLastGraph, 18)
        TbC_CHW_Parameters.Location = New System.Drawing.Point(5, 141)
        TbC_CHW_Parameters.Name = "TbC_CHW_Parameters"
        TbC_CHW_Parameters.SelectedIndex = 0
        TbC_CHW_Parameters.Size = New System.Drawing.Size(933, 454)
        TbC_CHW_Parameters.TabIndex = 159
        TabOperate.BackColor = System.Drawing.SystemColors.Control
        TabOperate.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        TabOperate.Controls.Add(GrEstimates)
        TabOperate.Controls.Add(GrTotalWeight)
        TabOperate.Controls.Add(GrInputs)
        TabOperate.Controls.Add(LbLFail_Value)
        TabOperate.Controls.Add(LbLFailCounter)
        TabOperate.Controls.Add(GrErrors)
        TabOperate.Controls.Add(GrOutputs)
        TabOperate.Controls.Add(GrHistory)
        TabOperate.Controls.Add(LbLResolution)
        TabOperate.Controls.Add(LbLResolutionCap)
        TabOperate.Controls.Add(btnStartOperate)
        TabOperate.Controls.Add(LstbxHistoryWgt)
        TabOperate.Controls.Add(LbLStartOperate)
        TabOperate.ForeColor = System.Drawing.Color.Black
        TabOperate.Location = New System.Drawing.Point(4, 22)
        TabOperate.Name = "TabOperate"
        TabOperate.Size = New System.Drawing.Size(925, 428)
        TabOperate.TabIndex = 2
        TabOperate.Text = cTabNameOperate
        GrEstimates.BackColor = System.Drawing.SystemColors.Control
        GrEstimates.Controls.Add(GroupBox4)
        GrEstimates.Controls.Add(GroupBox6)
        GrEstimates.Controls.Add(GrMark2)
        GrEstimates.Controls.Add(GrMark1)
        GrEstimates.Location = New System.Drawing.Point(263, 210)
        GrEstimates.Name = "GrEstimates"
        GrEstimates.Size = New System.Drawing.Size(506, ciLast_P_res_Coming_data_85)
        GrEstimates.TabIndex = 173
        GrEstimates.TabStop = False
        GrEstimates.Text = "Estimates"
        GrEstimates.Visible = False
        GroupBox4.BackColor = System.Drawing.SystemColors.ControlDarkDark
        GroupBox4.Controls.Add(Label1)
        GroupBox4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        GroupBox4.ForeColor = System.Drawing.Color.White
        GroupBox4.Location = New System.Drawing.Point(403, 18)
        GroupBox4.Name = "GroupBox4"
        GroupBox4.Size = New System.Drawing.Size(91, 55)
        GroupBox4.TabIndex = 172
        GroupBox4.TabStop = False
        GroupBox4.Text = "On scale"
        GroupBox4.Visible = False
        Label1.BackColor = System.Drawing.SystemColors.ControlLightLight
        Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Label1.ForeColor = System.Drawing.Color.Black
        Label1.Location = New System.Drawing.Point(17, RJT_IN_OUT)
        Label1.Name = "Label1"
        Label1.Size = New System.Drawing.Size(61, 24)
        Label1.TabIndex = 0
        Label1.Text = "999"
        GroupBox6.BackColor = System.Drawing.SystemColors.ControlDarkDark
        GroupBox6.Controls.Add(Label3)
        GroupBox6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        GroupBox6.ForeColor = System.Drawing.Color.White
        GroupBox6.Location = New System.Drawing.Point(278, 18)
        GroupBox6.Name = "GroupBox6"
        GroupBox6.Size = New System.Drawing.Size(113, 55)
        GroupBox6.TabIndex = 169
        GroupBox6.TabStop = False
        GroupBox6.Text = "OUT-sensor"
        GroupBox6.Visible = False
        Label3.BackColor = System.Drawing.SystemColors.ControlLightLight
        Label3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Label3.ForeColor = System.Drawing.Color.Black
        Label3.Location = New System.Drawing.Point(24, RJT_IN_OUT)
        Label3.Name = "Label3"
        Label3.Size = New System.Drawing.Size(60, 24)
        Label3.TabIndex = 0
        Label3.Text = "999"
        GrMark2.BackColor = System.Drawing.SystemColors.ControlDarkDark
        GrMark2.Controls.Add(LbLMark2)
        GrMark2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        GrMark2.ForeColor = System.Drawing.Color.White
        GrMark2.Location = New System.Drawing.Point(115, 18)
        GrMark2.Name = "GrMark2"
        GrMark2.Size = New System.Drawing.Size(153, 55)
        GrMark2.TabIndex = 168
        GrMark2.TabStop = False
        GrMark2.Text = "Mark2"
        LbLMark2.BackColor = System.Drawing.SystemColors.ControlLightLight
        LbLMark2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        LbLMark2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        LbLMark2.ForeColor = System.Drawing.Color.Black
        LbLMark2.Location = New System.Drawing.Point(48, RJT_IN_OUT)
        LbLMark2.Name = "LbLMark2"
        LbLMark2.Size = New System.Drawing.Size(77, 24)
        LbLMark2.TabIndex = 0
        LbLMark2.Text = "999"
        GrMark1.BackColor = System.Drawing.SystemColors.ControlDarkDark
        GrMark1.Controls.Add(LbLMark1)
        GrMark1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        GrMark1.ForeColor = System.Drawing.Color.White
        GrMark1.Location = New System.Drawing.Point(10, 18)
        GrMark1.Name = "GrMark1"
        GrMark1.Size = New System.Drawing.Size(96, 55)
        GrMark1.TabIndex = 167
        GrMark1.TabStop = False
        GrMark1.Text = "Mark1"
        LbLMark1.BackColor = System.Drawing.SystemColors.ControlLightLight
        LbLMark1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        LbLMark1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        LbLMark1.ForeColor = System.Drawing.Color.Black
        LbLMark1.Location = New System.Drawing.Point(24, RJT_IN_OUT)
        LbLMark1.Name = "LbLMark1"
        LbLMark1.Size = New System.Drawing.Size(60, 24)
        LbLMark1.TabIndex = 0
        LbLMark1.Text = "999"
        GrTotalWeight.BackColor = System.Drawing.SystemColors.ControlDark
        GrTotalWeight.Controls.Add(GrShowDetails)
        GrTotalWeight.Controls.Add(GrTiming)
        GrTotalWeight.Controls.Add(BtnClearTotalWeight)
        GrTotalWeight.Controls.Add(LbLTotalCapLT_o)
        GrTotalWeight.Controls.Add(LbLItemsTotalT_o)
        GrTotalWeight.Controls.Add(LbLTotalWeight)
        GrTotalWeight.Location = New System.Drawing.Point(242, 14)
        GrTotalWeight.Name = "GrTotalWeight"
        GrTotalWeight.Size = New System.Drawing.Size(526, GrGraph_Top_Check)
        GrTotalWeight.TabIndex = 171
        GrTotalWeight.TabStop = False
        GrShowDetails.Controls.Add(btnShowDetails)
        GrShowDetails.Location = New System.Drawing.Point(317, 9)
        GrShowDetails.Name = "GrShowDetails"
        GrShowDetails.Size = New System.Drawing.Size(198, 46)
        GrShowDetails.TabIndex = 175
        GrShowDetails.TabStop = False
        GrShowDetails.Text = "Show Details"
        btnShowDetails.Bevel.Style = CType(0, NineRays.Win.Widgets.BevelStyle)
        btnShowDetails.Cursor = System.Windows.Forms.Cursors.Hand
        btnShowDetails.Enabled = False
        btnShowDetails.FaceColor = System.Drawing.Color.Black
        btnShowDetails.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        btnShowDetails.ForeColor = System.Drawing.SystemColors.ControlLightLight
        btnShowDetails.HighlightColor = System.Drawing.Color.LightSteelBlue
        btnShowDetails.Location = New System.Drawing.Point(42, 18)
        btnShowDetails.Name = "btnShowDetails"
        btnShowDetails.Shape = NineRays.Win.Widgets.ShapeKinds.Rectangle
        btnShowDetails.Size = New System.Drawing.Size(140, 25)
        btnShowDetails.TabIndex = 175
        btnShowDetails.Text = "Show Details"
        GrTiming.BackColor = System.Drawing.SystemColors.Control
        GrTiming.Controls.Add(GrOn_scale_Time)
        GrTiming.Controls.Add(GrTimingLastcounter)
        GrTiming.Controls.Add(GrOUT_SensorTime)
        GrTiming.Controls.Add(GrBetween_Sensors)
        GrTiming.Controls.Add(GrIN_SensorTime)
        GrTiming.Location = New System.Drawing.Point(10, 65)
        GrTiming.Name = "GrTiming"
        GrTiming.Size = New System.Drawing.Size(512, 84)
        GrTiming.TabIndex = 168
        GrTiming.TabStop = False
        GrTiming.Text = "Last Item Timing (ms)"
        GrOn_scale_Time.BackColor = System.Drawing.SystemColors.ControlDarkDark
        GrOn_scale_Time.Controls.Add(LbLOn_scale_Time)
        GrOn_scale_Time.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        GrOn_scale_Time.ForeColor = System.Drawing.Color.White
        GrOn_scale_Time.Location = New System.Drawing.Point(376, 18)
        GrOn_scale_Time.Name = "GrOn_scale_Time"
        GrOn_scale_Time.Size = New System.Drawing.Size(127, 55)
        GrOn_scale_Time.TabIndex = 172
        GrOn_scale_Time.TabStop = False
        GrOn_scale_Time.Text = "Relevant"
        LbLOn_scale_Time.BackColor = System.Drawing.SystemColors.ControlLightLight
        LbLOn_scale_Time.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        LbLOn_scale_Time.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        LbLOn_scale_Time.ForeColor = System.Drawing.Color.Black
        LbLOn_scale_Time.Location = New System.Drawing.Point(30, RJT_IN_OUT)
        LbLOn_scale_Time.Name = "LbLOn_scale_Time"
        LbLOn_scale_Time.Size = New System.Drawing.Size(80, 24)
        LbLOn_scale_Time.TabIndex = 0
        LbLOn_scale_Time.Text = "999"
        GrTimingLastcounter.BackColor = System.Drawing.SystemColors.ControlDarkDark
        GrTimingLastcounter.Controls.Add(LbLLastcounter)
        GrTimingLastcounter.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        GrTimingLastcounter.ForeColor = System.Drawing.Color.White
        GrTimingLastcounter.Location = New System.Drawing.Point(10, 78)
        GrTimingLastcounter.Name = "GrTimingLastcounter"
        GrTimingLastcounter.Size = New System.Drawing.Size(109, 55)
        GrTimingLastcounter.TabIndex = 170
        GrTimingLastcounter.TabStop = False
        GrTimingLastcounter.Text = "Last Item"
        GrTimingLastcounter.Visible = False
        LbLLastcounter.BackColor = System.Drawing.SystemColors.ControlLightLight
        LbLLastcounter.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        LbLLastcounter.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        LbLLastcounter.ForeColor = System.Drawing.Color.Black
        LbLLastcounter.Location = New System.Drawing.Point(N_Flag_N_W, RJT_IN_OUT)
        LbLLastcounter.Name = "LbLLastcounter"
        LbLLastcounter.Size = New System.Drawing.Size(89, 24)
        LbLLastcounter.TabIndex = 0
        LbLLastcounter.Text = "999"
        GrOUT_SensorTime.BackColor = System.Drawing.SystemColors.ControlDarkDark
        GrOUT_SensorTime.Controls.Add(LbLOUT_SensorTime)
        GrOUT_SensorTime.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        GrOUT_SensorTime.ForeColor = System.Drawing.Color.White
        GrOUT_SensorTime.Location = New System.Drawing.Point(260, 18)
        GrOUT_SensorTime.Name = "GrOUT_SensorTime"
        GrOUT_SensorTime.Size = New System.Drawing.Size(113, 55)
        GrOUT_SensorTime.TabIndex = 169
        GrOUT_SensorTime.TabStop = False
        GrOUT_SensorTime.Text = "OUT-sensor"
        LbLOUT_SensorTime.BackColor = System.Drawing.SystemColors.ControlLightLight
        LbLOUT_SensorTime.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        LbLOUT_SensorTime.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        LbLOUT_SensorTime.ForeColor = System.Drawing.Color.Black
        LbLOUT_SensorTime.Location = New System.Drawing.Point(24, RJT_IN_OUT)
        LbLOUT_SensorTime.Name = "LbLOUT_SensorTime"
        LbLOUT_SensorTime.Size = New System.Drawing.Size(70, 24)
        LbLOUT_SensorTime.TabIndex = 0
        LbLOUT_SensorTime.Text = "999"
        GrBetween_Sensors.BackColor = System.Drawing.SystemColors.ControlDarkDark
        GrBetween_Sensors.Controls.Add(LbLBetweenSensorsTime)
        GrBetween_Sensors.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        GrBetween_Sensors.ForeColor = System.Drawing.Color.White
        GrBetween_Sensors.Location = New System.Drawing.Point(116, 18)
        GrBetween_Sensors.Name = "GrBetween_Sensors"
        GrBetween_Sensors.Size = New System.Drawing.Size(142, 55)
        GrBetween_Sensors.TabIndex = 168
        GrBetween_Sensors.TabStop = False
        GrBetween_Sensors.Text = "Between-sensors"
        LbLBetweenSensorsTime.BackColor = System.Drawing.SystemColors.ControlLightLight
        LbLBetweenSensorsTime.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        LbLBetweenSensorsTime.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        LbLBetweenSensorsTime.ForeColor = System.Drawing.Color.Black
        LbLBetweenSensorsTime.Location = New System.Drawing.Point(32, RJT_IN_OUT)
        LbLBetweenSensorsTime.Name = "LbLBetweenSensorsTime"
        LbLBetweenSensorsTime.Size = New System.Drawing.Size(80, 24)
        LbLBetweenSensorsTime.TabIndex = 0
        LbLBetweenSensorsTime.Text = "999"
        GrIN_SensorTime.BackColor = System.Drawing.SystemColors.ControlDarkDark
        GrIN_SensorTime.Controls.Add(LbLIN_SensorTime)
        GrIN_SensorTime.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        GrIN_SensorTime.ForeColor = System.Drawing.Color.White
        GrIN_SensorTime.Location = New System.Drawing.Point(4, 18)
        GrIN_SensorTime.Name = "GrIN_SensorTime"
        GrIN_SensorTime.Size = New System.Drawing.Size(108, 55)
        GrIN_SensorTime.TabIndex = 167
        GrIN_SensorTime.TabStop = False
        GrIN_SensorTime.Text = "IN-sensor"
        LbLIN_SensorTime.BackColor = System.Drawing.SystemColors.ControlLightLight
        LbLIN_SensorTime.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        LbLIN_SensorTime.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        LbLIN_SensorTime.ForeColor = System.Drawing.Color.Black
        LbLIN_SensorTime.Location = New System.Drawing.Point(24, RJT_IN_OUT)
        LbLIN_SensorTime.Name = "LbLIN_SensorTime"
        LbLIN_SensorTime.Size = New System.Drawing.Size(70, 24)
        LbLIN_SensorTime.TabIndex = 0
        LbLIN_SensorTime.Text = "999"
        BtnClearTotalWeight.BackColor = System.Drawing.SystemColors.Control
        BtnClearTotalWeight.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        BtnClearTotalWeight.Location = New System.Drawing.Point(245, RJT_IN_OUT)
        BtnClearTotalWeight.Name = "BtnClearTotalWeight"
        BtnClearTotalWeight.Size = New System.Drawing.Size(66, 31)
        BtnClearTotalWeight.TabIndex = 31
        BtnClearTotalWeight.Text = csLoggClear
        LbLTotalCapLT_o.BackColor = System.Drawing.Color.Black
        LbLTotalCapLT_o.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        LbLTotalCapLT_o.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        LbLTotalCapLT_o.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        LbLTotalCapLT_o.Location = New System.Drawing.Point(38, RJT_IN_OUT)
        LbLTotalCapLT_o.Name = "LbLTotalCapLT_o"
        LbLTotalCapLT_o.Size = New System.Drawing.Size(70, 25)
        LbLTotalCapLT_o.TabIndex = GrGraph_Top_Check
        LbLTotalCapLT_o.Text = "Total:"
        LbLTotalCapLT_o.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        LbLItemsTotalT_o.BackColor = System.Drawing.Color.Black
        LbLItemsTotalT_o.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        LbLItemsTotalT_o.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        LbLItemsTotalT_o.ForeColor = System.Drawing.Color.White
        LbLItemsTotalT_o.Location = New System.Drawing.Point(106, RJT_IN_OUT)
        LbLItemsTotalT_o.Name = "LbLItemsTotalT_o"
        LbLItemsTotalT_o.Size = New System.Drawing.Size(127, 25)
        LbLItemsTotalT_o.TabIndex = 165
        LbLItemsTotalT_o.Text = "0"
        LbLItemsTotalT_o.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        LbLTotalWeight.BackColor = System.Drawing.Color.Green
        LbLTotalWeight.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        LbLTotalWeight.Font = New System.Drawing.Font("Tahoma", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        LbLTotalWeight.ForeColor = System.Drawing.SystemColors.ControlLightLight
        LbLTotalWeight.Location = New System.Drawing.Point(6, 20)
        LbLTotalWeight.Name = "LbLTotalWeight"
        LbLTotalWeight.Size = New System.Drawing.Size(29, 32)
        LbLTotalWeight.TabIndex = 30
        LbLTotalWeight.Text = "0"
        LbLTotalWeight.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        LbLTotalWeight.Visible = False
        GrInputs.BackColor = System.Drawing.SystemColors.GrayText
        GrInputs.Controls.Add(LbLInput4)
        GrInputs.Controls.Add(LbLInput3)
        GrInputs.Controls.Add(LbLInput2)
        GrInputs.Controls.Add(LbLInput1)
        GrInputs.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        GrInputs.ForeColor = System.Drawing.Color.Black
        GrInputs.Location = New System.Drawing.Point(266, 363)
        GrInputs.Name = "GrInputs"
        GrInputs.Size = New System.Drawing.Size(226, ci_MaxItemsLastGraph)
        GrInputs.TabIndex = 170
        GrInputs.TabStop = False
        GrInputs.Text = "Inputs"
        LbLInput4.BackColor = System.Drawing.Color.Red
        LbLInput4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        LbLInput4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        LbLInput4.ForeColor = System.Drawing.SystemColors.HighlightText
        LbLInput4.Location = New System.Drawing.Point(181, 15)
        LbLInput4.Name = "LbLInput4"
        LbLInput4.Size = New System.Drawing.Size(19, 22)
        LbLInput4.TabIndex = 15
        LbLInput4.Text = "4"
        LbLInput4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        LbLInput3.BackColor = System.Drawing.Color.Red
        LbLInput3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        LbLInput3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        LbLInput3.ForeColor = System.Drawing.SystemColors.HighlightText
        LbLInput3.Location = New System.Drawing.Point(146, 15)
        LbLInput3.Name = "LbLInput3"
        LbLInput3.Size = New System.Drawing.Size(20, 22)
        LbLInput3.TabIndex = 14
        LbLInput3.Text = "3"
        LbLInput3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        LbLInput2.BackColor = System.Drawing.Color.Red
        LbLInput2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        LbLInput2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        LbLInput2.ForeColor = System.Drawing.SystemColors.HighlightText
        LbLInput2.Location = New System.Drawing.Point(110, 15)
        LbLInput2.Name = "LbLInput2"
        LbLInput2.Size = New System.Drawing.Size(20, 22)
        LbLInput2.TabIndex = RJT_UNDER_OVER
        LbLInput2.Text = "2"
        LbLInput2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        LbLInput1.BackColor = System.Drawing.Color.Red
        LbLInput1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        LbLInput1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        LbLInput1.ForeColor = System.Drawing.SystemColors.HighlightText
        LbLInput1.Location = New System.Drawing.Point(76, 15)
        LbLInput1.Name = "LbLInput1"
        LbLInput1.Size = New System.Drawing.Size(18, 22)
        LbLInput1.TabIndex = N_Flag_N_W
        LbLInput1.Text = "1"
        LbLInput1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        LbLFail_Value.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        LbLFail_Value.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        LbLFail_Value.ForeColor = System.Drawing.Color.Red
        LbLFail_Value.Location = New System.Drawing.Point(737, 367)
        LbLFail_Value.Name = "LbLFail_Value"
        LbLFail_Value.Size = New System.Drawing.Size(71, 24)
        LbLFail_Value.TabIndex = 168
        LbLFail_Value.Text = "FailValue"
        LbLFail_Value.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        LbLFail_Value.Visible = False
        LbLFailCounter.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        LbLFailCounter.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        LbLFailCounter.ForeColor = System.Drawing.Color.Red
        LbLFailCounter.Location = New System.Drawing.Point(737, 330)
        LbLFailCounter.Name = "LbLFailCounter"
        LbLFailCounter.Size = New System.Drawing.Size(RJT_IN_UNDER, 24)
        LbLFailCounter.TabIndex = 167
        LbLFailCounter.Text = "failC"
        LbLFailCounter.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        LbLFailCounter.Visible = False
        GrErrors.Controls.Add(LbLErrorCode)
        GrErrors.Controls.Add(btnErrorClear)
        GrErrors.Location = New System.Drawing.Point(778, 14)
        GrErrors.Name = "GrErrors"
        GrErrors.Size = New System.Drawing.Size(135, 81)
        GrErrors.TabIndex = GrGraph_Top_Check
        GrErrors.TabStop = False
        GrErrors.Text = "Last Error"
        LbLErrorCode.BackColor = System.Drawing.Color.White
        LbLErrorCode.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        LbLErrorCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        LbLErrorCode.ForeColor = System.Drawing.Color.Black
        LbLErrorCode.Location = New System.Drawing.Point(29, 51)
        LbLErrorCode.Name = "LbLErrorCode"
        LbLErrorCode.Size = New System.Drawing.Size(66, 22)
        LbLErrorCode.TabIndex = 164
        LbLErrorCode.Text = "0"
        LbLErrorCode.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        btnErrorClear.Bevel.Style = CType(0, NineRays.Win.Widgets.BevelStyle)
        btnErrorClear.Cursor = System.Windows.Forms.Cursors.Hand
        btnErrorClear.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        btnErrorClear.HighlightColor = System.Drawing.Color.LightSteelBlue
        btnErrorClear.Location = New System.Drawing.Point(N_Flag_N_W, 18)
        btnErrorClear.Name = "btnErrorClear"
        btnErrorClear.Size = New System.Drawing.Size(113, 33)
        btnErrorClear.TabIndex = 163
        btnErrorClear.Text = csLoggClear
        GrOutputs.BackColor = System.Drawing.SystemColors.GrayText
        GrOutputs.Controls.Add(LbLOutput4)
        GrOutputs.Controls.Add(LbLOutput3)
        GrOutputs.Controls.Add(LbLOutput2)
        GrOutputs.Controls.Add(LbLOutput1)
        GrOutputs.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        GrOutputs.ForeColor = System.Drawing.Color.Black
        GrOutputs.Location = New System.Drawing.Point(510, 363)
        GrOutputs.Name = "GrOutputs"
        GrOutputs.Size = New System.Drawing.Size(226, ci_MaxItemsLastGraph)
        GrOutputs.TabIndex = 163
        GrOutputs.TabStop = False
        GrOutputs.Text = "Outputs"
        LbLOutput4.BackColor = System.Drawing.Color.Red
        LbLOutput4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        LbLOutput4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        LbLOutput4.ForeColor = System.Drawing.SystemColors.HighlightText
        LbLOutput4.Location = New System.Drawing.Point(180, 15)
        LbLOutput4.Name = "LbLOutput4"
        LbLOutput4.Size = New System.Drawing.Size(19, 22)
        LbLOutput4.TabIndex = 15
        LbLOutput4.Text = "4"
        LbLOutput4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        LbLOutput3.BackColor = System.Drawing.Color.Red
        LbLOutput3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        LbLOutput3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        LbLOutput3.ForeColor = System.Drawing.SystemColors.HighlightText
        LbLOutput3.Location = New System.Drawing.Point(145, 15)
        LbLOutput3.Name = "LbLOutput3"
        LbLOutput3.Size = New System.Drawing.Size(19, 22)
        LbLOutput3.TabIndex = 14
        LbLOutput3.Text = "3"
        LbLOutput3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        LbLOutput2.BackColor = System.Drawing.Color.Red
        LbLOutput2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        LbLOutput2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        LbLOutput2.ForeColor = System.Drawing.SystemColors.HighlightText
    End Sub
#End Region

End Class
