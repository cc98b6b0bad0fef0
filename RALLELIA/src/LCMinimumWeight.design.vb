Partial Public Class FrmELRELIO_WIM_CATCH_WEIGHER
    Inherits System.Windows.Forms.Form


    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponentPart5()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FrmELRELIO_WIM_CATCH_WEIGHER))
        '
        'LbLAverKalmanSD
        '
        Me.LbLAverKalmanSD.Size = New System.Drawing.Size(72, RJT_IN_OUT)
        Me.LbLAverKalmanSD.TabIndex = N_Flag_N_W
        Me.LbLAverKalmanSD.Text = "0"
        Me.LbLAverKalmanSD.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LbLAverKalmanSD.Visible = False
        '
        'LbLMaxKalmanSD
        '
        Me.LbLMaxKalmanSD.BackColor = System.Drawing.Color.FromArgb(CType(192, Byte), CType(255, Byte), CType(192, Byte))
        Me.LbLMaxKalmanSD.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLMaxKalmanSD.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLMaxKalmanSD.ForeColor = System.Drawing.Color.Red
        Me.LbLMaxKalmanSD.Location = New System.Drawing.Point(386, 164)
        Me.LbLMaxKalmanSD.Name = "LbLMaxKalmanSD"
        Me.LbLMaxKalmanSD.Size = New System.Drawing.Size(72, RJT_IN_OUT)
        Me.LbLMaxKalmanSD.TabIndex = 11
        Me.LbLMaxKalmanSD.Text = "0"
        Me.LbLMaxKalmanSD.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LbLMaxKalmanSD.Visible = False
        '
        'LbLAverJacobSD
        '
        Me.LbLAverJacobSD.BackColor = System.Drawing.Color.FromArgb(CType(255, Byte), CType(255, Byte), CType(192, Byte))
        Me.LbLAverJacobSD.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLAverJacobSD.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLAverJacobSD.ForeColor = System.Drawing.Color.Red
        Me.LbLAverJacobSD.Location = New System.Drawing.Point(162, 164)
        Me.LbLAverJacobSD.Name = "LbLAverJacobSD"
        Me.LbLAverJacobSD.Size = New System.Drawing.Size(84, RJT_IN_OUT)
        Me.LbLAverJacobSD.TabIndex = 10
        Me.LbLAverJacobSD.Text = "0"
        Me.LbLAverJacobSD.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LbLMaxAvYefimSD
        '
        Me.LbLMaxAvYefimSD.BackColor = System.Drawing.Color.FromArgb(CType(255, Byte), CType(192, Byte), CType(192, Byte))
        Me.LbLMaxAvYefimSD.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLMaxAvYefimSD.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLMaxAvYefimSD.ForeColor = System.Drawing.Color.Red
        Me.LbLMaxAvYefimSD.Location = New System.Drawing.Point(278, 164)
        Me.LbLMaxAvYefimSD.Name = "LbLMaxAvYefimSD"
        Me.LbLMaxAvYefimSD.Size = New System.Drawing.Size(72, RJT_IN_OUT)
        Me.LbLMaxAvYefimSD.TabIndex = 9
        Me.LbLMaxAvYefimSD.Text = "0"
        Me.LbLMaxAvYefimSD.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LbLMaxAvYefimSD.Visible = False
        '
        'LbLAverKalman
        '
        Me.LbLAverKalman.BackColor = System.Drawing.Color.FromArgb(CType(192, Byte), CType(255, Byte), CType(255, Byte))
        Me.LbLAverKalman.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLAverKalman.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLAverKalman.Location = New System.Drawing.Point(499, 106)
        Me.LbLAverKalman.Name = "LbLAverKalman"
        Me.LbLAverKalman.Size = New System.Drawing.Size(72, RJT_IN_OUT)
        Me.LbLAverKalman.TabIndex = 7
        Me.LbLAverKalman.Text = "0"
        Me.LbLAverKalman.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LbLAverKalman.Visible = False
        '
        'LbLMaxKalman
        '
        Me.LbLMaxKalman.BackColor = System.Drawing.Color.FromArgb(CType(192, Byte), CType(255, Byte), CType(192, Byte))
        Me.LbLMaxKalman.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLMaxKalman.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLMaxKalman.Location = New System.Drawing.Point(386, 106)
        Me.LbLMaxKalman.Name = "LbLMaxKalman"
        Me.LbLMaxKalman.Size = New System.Drawing.Size(72, RJT_IN_OUT)
        Me.LbLMaxKalman.TabIndex = 6
        Me.LbLMaxKalman.Text = "0"
        Me.LbLMaxKalman.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LbLMaxKalman.Visible = False
        '
        'LbLAverJacob
        '
        Me.LbLAverJacob.BackColor = System.Drawing.Color.FromArgb(CType(255, Byte), CType(255, Byte), CType(192, Byte))
        Me.LbLAverJacob.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLAverJacob.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLAverJacob.Location = New System.Drawing.Point(162, 106)
        Me.LbLAverJacob.Name = "LbLAverJacob"
        Me.LbLAverJacob.Size = New System.Drawing.Size(84, RJT_IN_OUT)
        Me.LbLAverJacob.TabIndex = 5
        Me.LbLAverJacob.Text = "0"
        Me.LbLAverJacob.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LbLMaxAvYefim
        '
        Me.LbLMaxAvYefim.BackColor = System.Drawing.Color.FromArgb(CType(255, Byte), CType(192, Byte), CType(192, Byte))
        Me.LbLMaxAvYefim.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLMaxAvYefim.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLMaxAvYefim.Location = New System.Drawing.Point(278, 106)
        Me.LbLMaxAvYefim.Name = "LbLMaxAvYefim"
        Me.LbLMaxAvYefim.Size = New System.Drawing.Size(72, RJT_IN_OUT)
        Me.LbLMaxAvYefim.TabIndex = 4
        Me.LbLMaxAvYefim.Text = "0"
        Me.LbLMaxAvYefim.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LbLMaxAvYefim.Visible = False
        '
        'LbLCounterStatistiics
        '
        Me.LbLCounterStatistiics.BackColor = System.Drawing.SystemColors.ControlLight
        Me.LbLCounterStatistiics.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLCounterStatistiics.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLCounterStatistiics.Location = New System.Drawing.Point(14, 104)
        Me.LbLCounterStatistiics.Name = "LbLCounterStatistiics"
        Me.LbLCounterStatistiics.Size = New System.Drawing.Size(87, RJT_IN_OUT)
        Me.LbLCounterStatistiics.TabIndex = 3
        Me.LbLCounterStatistiics.Text = "0"
        Me.LbLCounterStatistiics.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnStartStatistics
        '
        Me.btnStartStatistics.BackColor = System.Drawing.Color.Lime
        Me.btnStartStatistics.Font = New System.Drawing.Font("Tahoma", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.btnStartStatistics.Location = New System.Drawing.Point(cA_RS485_address, 14)
        Me.btnStartStatistics.Name = "btnStartStatistics"
        Me.btnStartStatistics.Size = New System.Drawing.Size(282, 51)
        Me.btnStartStatistics.TabIndex = 2
        Me.btnStartStatistics.Text = "Start Statistics"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.GrCorrectionFactor2)
        Me.GroupBox1.Controls.Add(Me.LbLDynWgtAfterCorrection)
        Me.GroupBox1.Controls.Add(Me.LbLCorrectionCounter)
        Me.GroupBox1.Controls.Add(Me.btnRunCalibProcess)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(5, 355)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(405, 222)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Static Weight"
        Me.GroupBox1.Visible = False
        '
        'GrCorrectionFactor2
        '
        Me.GrCorrectionFactor2.Controls.Add(Me.btnStop)
        Me.GrCorrectionFactor2.Controls.Add(Me.txtCorrectionFactor3)
        Me.GrCorrectionFactor2.Controls.Add(Me.LbLCorrectionFactor)
        Me.GrCorrectionFactor2.Controls.Add(Me.btnSaveToBoardCorrFactor)
        Me.GrCorrectionFactor2.Location = New System.Drawing.Point(19, 83)
        Me.GrCorrectionFactor2.Name = "GrCorrectionFactor2"
        Me.GrCorrectionFactor2.Size = New System.Drawing.Size(355, 115)
        Me.GrCorrectionFactor2.TabIndex = 7
        Me.GrCorrectionFactor2.TabStop = False
        Me.GrCorrectionFactor2.Text = "Correction Factor"
        '
        'btnStop
        '
        Me.btnStop.Location = New System.Drawing.Point(254, 72)
        Me.btnStop.Name = "btnStop"
        Me.btnStop.Size = New System.Drawing.Size(89, 39)
        Me.btnStop.TabIndex = 10
        Me.btnStop.Text = csStopOperate
        '
        'txtCorrectionFactor3
        '
        Me.txtCorrectionFactor3.Location = New System.Drawing.Point(19, 78)
        Me.txtCorrectionFactor3.Name = "txtCorrectionFactor3"
        Me.txtCorrectionFactor3.Size = New System.Drawing.Size(154, 26)
        Me.txtCorrectionFactor3.TabIndex = 9
        Me.txtCorrectionFactor3.Text = cDCorrectionFactor
        '
        'LbLCorrectionFactor
        '
        Me.LbLCorrectionFactor.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLCorrectionFactor.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLCorrectionFactor.Location = New System.Drawing.Point(19, RJT_IN_OUT)
        Me.LbLCorrectionFactor.Name = "LbLCorrectionFactor"
        Me.LbLCorrectionFactor.Size = New System.Drawing.Size(151, 37)
        Me.LbLCorrectionFactor.TabIndex = 8
        Me.LbLCorrectionFactor.Text = "0"
        Me.LbLCorrectionFactor.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnSaveToBoardCorrFactor
        '
        Me.btnSaveToBoardCorrFactor.Location = New System.Drawing.Point(199, RJT_IN_OUT)
        Me.btnSaveToBoardCorrFactor.Name = "btnSaveToBoardCorrFactor"
        Me.btnSaveToBoardCorrFactor.Size = New System.Drawing.Size(142, 39)
        Me.btnSaveToBoardCorrFactor.TabIndex = 7
        Me.btnSaveToBoardCorrFactor.Text = "Save to Board"
        '
        'LbLDynWgtAfterCorrection
        '
        Me.LbLDynWgtAfterCorrection.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLDynWgtAfterCorrection.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLDynWgtAfterCorrection.Location = New System.Drawing.Point(24, 28)
        Me.LbLDynWgtAfterCorrection.Name = "LbLDynWgtAfterCorrection"
        Me.LbLDynWgtAfterCorrection.Size = New System.Drawing.Size(168, 37)
        Me.LbLDynWgtAfterCorrection.TabIndex = 5
        Me.LbLDynWgtAfterCorrection.Text = "0"
        Me.LbLDynWgtAfterCorrection.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LbLCorrectionCounter
        '
        Me.LbLCorrectionCounter.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLCorrectionCounter.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLCorrectionCounter.Location = New System.Drawing.Point(220, 36)
        Me.LbLCorrectionCounter.Name = "LbLCorrectionCounter"
        Me.LbLCorrectionCounter.Size = New System.Drawing.Size(69, 37)
        Me.LbLCorrectionCounter.TabIndex = 3
        Me.LbLCorrectionCounter.Text = "0"
        Me.LbLCorrectionCounter.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnRunCalibProcess
        '
        Me.btnRunCalibProcess.Enabled = False
        Me.btnRunCalibProcess.Location = New System.Drawing.Point(298, 37)
        Me.btnRunCalibProcess.Name = "btnRunCalibProcess"
        Me.btnRunCalibProcess.Size = New System.Drawing.Size(ciLast_P_res_Coming_data_85, 39)
        Me.btnRunCalibProcess.TabIndex = 1
        Me.btnRunCalibProcess.Text = "Start"
        '
        'GrStaticWeight
        '
        Me.GrStaticWeight.Controls.Add(Me.btnManualStaticWeight)
        Me.GrStaticWeight.Controls.Add(Me.txtStaticWeight)
        Me.GrStaticWeight.Controls.Add(Me.btnTare)
        Me.GrStaticWeight.Controls.Add(Me.btnOkStaticWeight)
        Me.GrStaticWeight.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.GrStaticWeight.ForeColor = System.Drawing.Color.Black
        Me.GrStaticWeight.Location = New System.Drawing.Point(463, 321)
        Me.GrStaticWeight.Name = "GrStaticWeight"
        Me.GrStaticWeight.Size = New System.Drawing.Size(312, 87)
        Me.GrStaticWeight.TabIndex = 0
        Me.GrStaticWeight.TabStop = False
        Me.GrStaticWeight.Text = "Static Weight"
        Me.GrStaticWeight.Visible = False
        '
        'btnManualStaticWeight
        '
        Me.btnManualStaticWeight.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.btnManualStaticWeight.ForeColor = System.Drawing.Color.Black
        Me.btnManualStaticWeight.Location = New System.Drawing.Point(218, 62)
        Me.btnManualStaticWeight.Name = "btnManualStaticWeight"
        Me.btnManualStaticWeight.Size = New System.Drawing.Size(75, 35)
        Me.btnManualStaticWeight.TabIndex = 11
        Me.btnManualStaticWeight.Text = "Manual"
        '
        'txtStaticWeight
        '
        Me.txtStaticWeight.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtStaticWeight.Location = New System.Drawing.Point(110, 37)
        Me.txtStaticWeight.Name = "txtStaticWeight"
        Me.txtStaticWeight.ReadOnly = True
        Me.txtStaticWeight.Size = New System.Drawing.Size(99, 34)
        Me.txtStaticWeight.TabIndex = 10
        Me.txtStaticWeight.Text = cDCorrectionFactor
        Me.txtStaticWeight.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btnTare
        '
        Me.btnTare.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.btnTare.ForeColor = System.Drawing.Color.Black
        Me.btnTare.Location = New System.Drawing.Point(22, 37)
        Me.btnTare.Name = "btnTare"
        Me.btnTare.Size = New System.Drawing.Size(79, 46)
        Me.btnTare.TabIndex = 3
        Me.btnTare.Text = "Tare is On"
        '
        'btnOkStaticWeight
        '
        Me.btnOkStaticWeight.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.btnOkStaticWeight.ForeColor = System.Drawing.Color.Black
        Me.btnOkStaticWeight.Location = New System.Drawing.Point(218, 25)
        Me.btnOkStaticWeight.Name = "btnOkStaticWeight"
        Me.btnOkStaticWeight.Size = New System.Drawing.Size(75, 30)
        Me.btnOkStaticWeight.TabIndex = 1
        Me.btnOkStaticWeight.Text = "Auto"
        '
        'GrResultWeight
        '
        Me.GrResultWeight.BackColor = System.Drawing.SystemColors.ControlDark
        Me.GrResultWeight.Controls.Add(Me.DLEDResultWeight)
        Me.GrResultWeight.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.GrResultWeight.ForeColor = System.Drawing.Color.White
        Me.GrResultWeight.Location = New System.Drawing.Point(296, 10)
        Me.GrResultWeight.Name = "GrResultWeight"
        Me.GrResultWeight.Size = New System.Drawing.Size(266, 124)
        Me.GrResultWeight.TabIndex = 141
        Me.GrResultWeight.TabStop = False
        Me.GrResultWeight.Text = "Result Weight, ton"
        '
        'DLEDResultWeight
        '
        Me.DLEDResultWeight.BackColor = System.Drawing.Color.Black
        Me.DLEDResultWeight.Bevel.InnerBorder = True
        Me.DLEDResultWeight.Bevel.OutterBorder = True
        Me.DLEDResultWeight.Bevel.Style = CType(3, NineRays.Win.Widgets.BevelStyle)
        Me.DLEDResultWeight.Digits.AntiAlias = True
        Me.DLEDResultWeight.Digits.DigitHeight = 40
        Me.DLEDResultWeight.Digits.DigitSpace = 5
        Me.DLEDResultWeight.Digits.DigitWidth = 16
        Me.DLEDResultWeight.Digits.InactiveColor = System.Drawing.Color.Black
        Me.DLEDResultWeight.Digits.SegmentThickness = 5
        Me.DLEDResultWeight.Font = New System.Drawing.Font("Times New Roman", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(204, Byte), True)
        Me.DLEDResultWeight.ForeColor = System.Drawing.Color.Black
        Me.DLEDResultWeight.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.DLEDResultWeight.Location = New System.Drawing.Point(25, 33)
        Me.DLEDResultWeight.Name = "DLEDResultWeight"
        Me.DLEDResultWeight.Size = New System.Drawing.Size(215, 62)
        Me.DLEDResultWeight.TabIndex = 135
        Me.DLEDResultWeight.Text = "999999"
        '
        'btnUnDoAllChanges
        '
        Me.btnUnDoAllChanges.Bevel.Style = CType(0, NineRays.Win.Widgets.BevelStyle)
        Me.btnUnDoAllChanges.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnUnDoAllChanges.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.btnUnDoAllChanges.HighlightColor = System.Drawing.Color.LightSteelBlue
        Me.btnUnDoAllChanges.Location = New System.Drawing.Point(504, 14)
        Me.btnUnDoAllChanges.Name = "btnUnDoAllChanges"
        Me.btnUnDoAllChanges.Size = New System.Drawing.Size(137, 118)
        Me.btnUnDoAllChanges.TabIndex = 170
        Me.btnUnDoAllChanges.Text = "Undo All Changes"
        '
        'LbLHeard
        '
        Me.LbLHeard.Font = New System.Drawing.Font("Courier New", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLHeard.ForeColor = System.Drawing.Color.Red
        Me.LbLHeard.Location = New System.Drawing.Point(929, N_Flag_N_W)
        Me.LbLHeard.Name = "LbLHeard"
        Me.LbLHeard.Size = New System.Drawing.Size(26, 26)
        Me.LbLHeard.TabIndex = 176
        Me.LbLHeard.Text = "¦"
        '
        'GrMode
        '
        Me.GrMode.BackColor = System.Drawing.SystemColors.ControlDark
        Me.GrMode.Controls.Add(Me.btnManualZero)
        Me.GrMode.Controls.Add(Me.LbLManualZero)
        Me.GrMode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.GrMode.ForeColor = System.Drawing.Color.Black
        Me.GrMode.Location = New System.Drawing.Point(568, 10)
        Me.GrMode.Name = "GrMode"
        Me.GrMode.Size = New System.Drawing.Size(157, 124)
        Me.GrMode.TabIndex = 177
        Me.GrMode.TabStop = False
        Me.GrMode.Text = "Dynamic Mode"
        '
        'btnManualZero
        '
        Me.btnManualZero.Bevel.Style = CType(0, NineRays.Win.Widgets.BevelStyle)
        Me.btnManualZero.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnManualZero.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.btnManualZero.HighlightColor = System.Drawing.Color.LightSteelBlue
        Me.btnManualZero.Location = New System.Drawing.Point(14, 80)
        Me.btnManualZero.Name = "btnManualZero"
        Me.btnManualZero.Size = New System.Drawing.Size(132, 34)
        Me.btnManualZero.TabIndex = 171
        Me.btnManualZero.Text = "Manual Zero"
        '
        'LbLManualZero
        '
        Me.LbLManualZero.BackColor = System.Drawing.SystemColors.Control
        Me.LbLManualZero.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LbLManualZero.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LbLManualZero.Location = New System.Drawing.Point(10, 22)
        Me.LbLManualZero.Name = "LbLManualZero"
        Me.LbLManualZero.Size = New System.Drawing.Size(134, 56)
        Me.LbLManualZero.TabIndex = 170
        Me.LbLManualZero.Text = "Manual zero is ...        "
        Me.LbLManualZero.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GrLogging
        '
        Me.GrLogging.BackColor = System.Drawing.SystemColors.ControlDark
        Me.GrLogging.Controls.Add(Me.GrLogCounters)
        Me.GrLogging.Controls.Add(Me.btnLoggingClear)
        Me.GrLogging.Controls.Add(Me.btnLoggingSave)
        Me.GrLogging.Controls.Add(Me.btnLoggingPauseCont)
        Me.GrLogging.Controls.Add(Me.btnLoggingStart)
        Me.GrLogging.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.GrLogging.Location = New System.Drawing.Point(728, 10)
        Me.GrLogging.Name = "GrLogging"
        Me.GrLogging.Size = New System.Drawing.Size(197, 124)
        Me.GrLogging.TabIndex = 178
        Me.GrLogging.TabStop = False
        Me.GrLogging.Text = "Logging"
        '
        'GrLogCounters
        '
        Me.GrLogCounters.Controls.Add(Me.LblLoggingUnsavedCounter)
        Me.GrLogCounters.Controls.Add(Me.LblLoggingSavedCounter)
        Me.GrLogCounters.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.GrLogCounters.Location = New System.Drawing.Point(6, 74)
        Me.GrLogCounters.Name = "GrLogCounters"
        Me.GrLogCounters.Size = New System.Drawing.Size(185, RJT_IN_UNDER)
        Me.GrLogCounters.TabIndex = 27
        Me.GrLogCounters.TabStop = False
        Me.GrLogCounters.Text = "Boxes(Saved/Unsaved)"
        '
        'LblLoggingUnsavedCounter
        '
        Me.LblLoggingUnsavedCounter.BackColor = System.Drawing.SystemColors.Control
        Me.LblLoggingUnsavedCounter.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblLoggingUnsavedCounter.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LblLoggingUnsavedCounter.Location = New System.Drawing.Point(96, 20)
        Me.LblLoggingUnsavedCounter.Name = "LblLoggingUnsavedCounter"
        Me.LblLoggingUnsavedCounter.Size = New System.Drawing.Size(78, 18)
        Me.LblLoggingUnsavedCounter.TabIndex = 28
        Me.LblLoggingUnsavedCounter.Text = "0"
        Me.LblLoggingUnsavedCounter.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblLoggingSavedCounter
        '
        Me.LblLoggingSavedCounter.BackColor = System.Drawing.SystemColors.Control
        Me.LblLoggingSavedCounter.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblLoggingSavedCounter.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LblLoggingSavedCounter.Location = New System.Drawing.Point(RJT_UNDER_OVER, 20)
        Me.LblLoggingSavedCounter.Name = "LblLoggingSavedCounter"
        Me.LblLoggingSavedCounter.Size = New System.Drawing.Size(78, 18)
        Me.LblLoggingSavedCounter.TabIndex = 27
        Me.LblLoggingSavedCounter.Text = "0"
        Me.LblLoggingSavedCounter.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnLoggingClear
        '
        Me.btnLoggingClear.BackColor = System.Drawing.SystemColors.Control
        Me.btnLoggingClear.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.btnLoggingClear.Location = New System.Drawing.Point(ciApplStatusOperateError, 48)
        Me.btnLoggingClear.Name = "btnLoggingClear"
        Me.btnLoggingClear.Size = New System.Drawing.Size(78, 27)
        Me.btnLoggingClear.TabIndex = 5
        Me.btnLoggingClear.Text = csLoggClear
        '
        'btnLoggingSave
        '
        Me.btnLoggingSave.BackColor = System.Drawing.SystemColors.Control
        Me.btnLoggingSave.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.btnLoggingSave.Location = New System.Drawing.Point(20, 48)
        Me.btnLoggingSave.Name = "btnLoggingSave"
        Me.btnLoggingSave.Size = New System.Drawing.Size(78, 27)
        Me.btnLoggingSave.TabIndex = 4
        Me.btnLoggingSave.Text = "Save"
        '
        'btnLoggingPauseCont
        '
        Me.btnLoggingPauseCont.BackColor = System.Drawing.SystemColors.Control
        Me.btnLoggingPauseCont.Enabled = False
        Me.btnLoggingPauseCont.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.btnLoggingPauseCont.Location = New System.Drawing.Point(ciApplStatusOperateError, 21)
        Me.btnLoggingPauseCont.Name = "btnLoggingPauseCont"
        Me.btnLoggingPauseCont.Size = New System.Drawing.Size(78, 27)
        Me.btnLoggingPauseCont.TabIndex = 3
        Me.btnLoggingPauseCont.Text = csLoggPause
        '
        'btnLoggingStart
        '
        Me.btnLoggingStart.BackColor = System.Drawing.SystemColors.Control
        Me.btnLoggingStart.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.btnLoggingStart.Location = New System.Drawing.Point(20, 21)
        Me.btnLoggingStart.Name = "btnLoggingStart"
        Me.btnLoggingStart.Size = New System.Drawing.Size(78, 27)
        Me.btnLoggingStart.TabIndex = 2
        Me.btnLoggingStart.Text = "Start"
        '
        'ChkVirtualKeyBoard
        '
        Me.ChkVirtualKeyBoard.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.ChkVirtualKeyBoard.ForeColor = System.Drawing.Color.Black
        Me.ChkVirtualKeyBoard.Location = New System.Drawing.Point(679, ciApplStatusOperateStop)
        Me.ChkVirtualKeyBoard.Name = "ChkVirtualKeyBoard"
        Me.ChkVirtualKeyBoard.Size = New System.Drawing.Size(255, RJT_IN_OUT)
        Me.ChkVirtualKeyBoard.TabIndex = 181
        Me.ChkVirtualKeyBoard.Text = "Built-in  Virtual Keyboard"
        Me.ChkVirtualKeyBoard.Visible = False
        '
        'TimerMainLoop
        '
        Me.TimerMainLoop.Interval = ci_MaxItemsLastGraph
        '
        'FrmELRELIO_WIM_CATCH_WEIGHER
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 15)
        Me.ClientSize = New System.Drawing.Size(960, 655)
        Me.Controls.Add(Me.ChkVirtualKeyBoard)
        Me.Controls.Add(Me.GrMode)
        Me.Controls.Add(Me.LbLHeard)
        Me.Controls.Add(Me.GrResultWeight)
        Me.Controls.Add(Me.GrCurWeight)
        Me.Controls.Add(Me.TbC_CHW_Parameters)
        Me.Controls.Add(Me.GrStatistics)
        Me.Controls.Add(Me.lblErrMessage)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.btnSaveToBoard)
        Me.Controls.Add(Me.btnUnDoAllChanges)
        Me.Controls.Add(Me.GrLogging)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmELRELIO_WIM_CATCH_WEIGHER"
        Me.Text = "ELRELIO-WIM-CATCH-WEIGHER"
        Me.GrCurWeight.ResumeLayout(False)
        Me.GrCommunication.ResumeLayout(False)
        Me.GrPortName.ResumeLayout(False)
        Me.GrBaudrate.ResumeLayout(False)
        Me.GrAutoZero.ResumeLayout(False)
        Me.GrFiltering.ResumeLayout(False)
        Me.GrStatistics.ResumeLayout(False)
        Me.TbC_CHW_Parameters.ResumeLayout(False)
        Me.TabOperate.ResumeLayout(False)
        Me.GrEstimates.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        Me.GrMark2.ResumeLayout(False)
        Me.GrMark1.ResumeLayout(False)
        Me.GrTotalWeight.ResumeLayout(False)
        Me.GrShowDetails.ResumeLayout(False)
        Me.GrTiming.ResumeLayout(False)
        Me.GrOn_scale_Time.ResumeLayout(False)
        Me.GrTimingLastcounter.ResumeLayout(False)
        Me.GrOUT_SensorTime.ResumeLayout(False)
        Me.GrBetween_Sensors.ResumeLayout(False)
        Me.GrIN_SensorTime.ResumeLayout(False)
        Me.GrInputs.ResumeLayout(False)
        Me.GrErrors.ResumeLayout(False)
        Me.GrOutputs.ResumeLayout(False)
        Me.GrHistory.ResumeLayout(False)
        Me.TabOperatorParamrters.ResumeLayout(False)
        Me.GrZeroUponSensorIn.ResumeLayout(False)
        Me.GrRejecting.ResumeLayout(False)
        Me.GrRejectTypes.ResumeLayout(False)
        Me.GrOutputsTiming.ResumeLayout(False)
        Me.GrOutput2Timing.ResumeLayout(False)
        Me.GrOutput3Timing.ResumeLayout(False)
        Me.GrLogFileName.ResumeLayout(False)
        Me.GrCorrectionFactor.ResumeLayout(False)
        Me.GrScaleTimingLastSumLimits.ResumeLayout(False)
        Me.GrLargeBoxes.ResumeLayout(False)
        Me.GrWeight_Limits.ResumeLayout(False)
        Me.GrLastSummaryLimits.ResumeLayout(False)
        Me.GrScaleTiming.ResumeLayout(False)
        Me.GrAveraging.ResumeLayout(False)
        Me.TabGeneral.ResumeLayout(False)
        Me.GrSensorPolarity.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.TabCalibration.ResumeLayout(False)
        Me.GrNewCorrectionFactor.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GrCorrectionFactor2.ResumeLayout(False)
        Me.GrStaticWeight.ResumeLayout(False)
        Me.GrResultWeight.ResumeLayout(False)
        Me.GrMode.ResumeLayout(False)
        Me.GrLogging.ResumeLayout(False)
        Me.GrLogCounters.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub 'InitializeComponentPart5

End Class 'FrmELRELIO_WIM_CATCH_WEIGHER
