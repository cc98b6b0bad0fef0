' Weighing results are turned into calibration statistics on this form, and tab changes are routed
' to the matching setup routines. Each Do_Statistics_* routine takes one result string and
' compares the weight with the static weight typed into txtStaticWeightCalib, counting it as over
' or under. The routines keep a running mean and population standard deviation, and they propose a
' correction factor of static weight divided by (mean / current board factor). Init_Statistics and
' Init_StatisticsF reset the shared counters and arrays, and they must run before a new series.
' btnOKCorrectionFactor copies the proposed factor into txtCorrectionFactor and stops the run.
Imports SDMan.CParamIndex_
Partial Public Class FrmELRELIO_WIM_CATCH_WEIGHER
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' These captions are matched against SelectedTab.Text in Tab_General_Click, and TestF and
    ''' Test2 compare against cTabNameAdvanced. Renaming a tab in the designer without changing
    ''' these stops its setup routine from running.
    ''' </summary>
    Private Const cTabNameOperate As String = "Operate"
    Private Const cTabNameGeneral As String = "General"
    Private Const cTabNameOperatorParameters As String = "Operator Parameters"
    Private Const cTabNameAdvanced As String = "Advanced"



    ''' <summary>
    ''' Handles one tab-separated result line. The weight is the third field, so the line must have
    ''' at least three fields or the index below throws. The counter is taken back when that field is
    ''' not numeric, so skipped results are not counted in the running average.
    ''' </summary>
    Public Sub Do_Statistics_Test_Math(ByVal sRRR As String)

        Dim s As String = sRRR
        Dim fStdevMaxAvYefim As Single
        Dim fStdevAverJacob As Single
        Dim fStdevMaxKalman As Single
        Dim fStdevAverKalman As Single

        Dim i As Integer
        Dim sPartsArr() As String

        Dim sSLach(0) As Char
        ' Only the first character of sTab is used as the split separator.
        sSLach(0) = CChar(Me.sTab)

        sPartsArr = s.Split(sSLach)


        If sPartsArr.Length <> 4 Then
        End If
        iCounterStatmath += 1

        Dim sTmp As String = sPartsArr(2)
        If IsNumeric2(sTmp) = True Then
            fAverJacob = System.Convert.ToSingle(sTmp)

            Dim fStaticWeightCalib As Single
            If IsNumeric2(txtStaticWeightCalib.Text) = True Then
                fStaticWeightCalib = System.Convert.ToSingle(txtStaticWeightCalib.Text)
                lblErrMessage.Text = ""
            Else
                lblErrMessage.Text = "Invalid Data"
            End If

            ' A weight equal to the static weight counts as neither over nor under. If the
            ' calibration text is not numeric, fStaticWeightCalib stays 0, so any positive weight
            ' counts as over.
            If fAverJacob > fStaticWeightCalib Then
                iOverCounter += 1
                LbLOverCounter.Text = CStr(iOverCounter)
            Else
                If fAverJacob < fStaticWeightCalib Then
                    iUnderCounter += 1
                    LbLUnderCounter.Text = CStr(iUnderCounter)
                End If
            End If
            ' The weight LED uses gsCurResolutionFormat, while the statistics labels below use
            ' fixed two-decimal formats.
            DLEDResultWeight.Text = fAverJacob.ToString(gsCurResolutionFormat)


            ' The array is one-based: ReDim to the counter keeps slots 1..n, and slot 0 is never
            ' read. Setting it to Nothing in Init_Statistics lets this ReDim start a fresh array.
            ReDim Preserve fAverJacobArr(iCounterStatmath)
            fAverJacobAver = 0
            fAverJacobArr(iCounterStatmath) = fAverJacob
            ' The whole mean is recomputed from the stored samples on every call, not updated
            ' incrementally. For example, samples 10 and 12 give a mean of 11.
            For i = 1 To iCounterStatmath
                fAverJacobAver = fAverJacobAver + fAverJacobArr(i)
            Next i
            fAverJacobAver = fAverJacobAver / iCounterStatmath

            ' This is a population variance because it divides by n, not n-1. For samples 10 and
            ' 12 it gives (1+1)/2 = 1, so the standard deviation is 1.
            fAverJacobSum2 = 0
            For i = 1 To iCounterStatmath
                fAverJacobSum2 = fAverJacobSum2 + ((fAverJacobArr(i) - fAverJacobAver) ^ 2)
            Next i
            fAverJacobSum2 = fAverJacobSum2 / iCounterStatmath

            fStdevAverJacob = System.Math.Sqrt(fAverJacobSum2)
        Else
            iCounterStatmath -= 1
        End If

        If iCounterStatmath <= 1 Then
        End If

        LbLCounterStatistiics.Text = iCounterStatmath.ToString("0")
        LbLMaxAvYefim.Text = fMaxAvYefim.ToString("0.00")
        LbLAverJacob.Text = fAverJacob.ToString("0.00")
        LbLMaxKalman.Text = fMaxKalman.ToString("0.00")
        LbLAverKalman.Text = fAverKalman.ToString("0.00")

        LbLMaxAvYefimAver.Text = fMaxAvYefimAver.ToString("0.00")
        LbLAverJacobAver.Text = fAverJacobAver.ToString("0.00")
        LbLMaxKalmanAver.Text = fMaxKalmanAver.ToString("0.00")
        LbLAverKalmanAver.Text = fAverKalmanAver.ToString("0.00")

        LbLMaxAvYefimSD.Text = fStdevMaxAvYefim.ToString("0.0000")
        LbLAverJacobSD.Text = fStdevAverJacob.ToString("0.0000")
        LbLMaxKalmanSD.Text = fStdevMaxKalman.ToString("0.0000")
        LbLAverKalmanSD.Text = fStdevAverKalman.ToString("0.0000")

        fCurStDev(1) = fStdevMaxAvYefim
        fCurStDev(2) = fStdevAverJacob
        fCurStDev(3) = fStdevMaxKalman
        fCurStDev(4) = fStdevAverKalman
        Dim fBufMin As Single = fCurStDev(1)
        For i = 2 To 4
            If fBufMin > fCurStDev(i) Then fBufMin = fCurStDev(i)
        Next i

        LbLMaxAvYefimCounter.ForeColor = Color.Black
        LbLAverJacobCounter.ForeColor = Color.Black
        LbLMaxKalmanCounter.ForeColor = Color.Black
        LbLAverKalmanCounter.ForeColor = Color.Black


        ' The calibration text is re-read here, so a bad entry shows "1" instead of a proposed
        ' factor.
        Dim fStaticWeightCalib2 As Single
        Dim fNewCorrectionFactor As Single
        If IsNumeric2(txtStaticWeightCalib.Text) = True Then
            fStaticWeightCalib2 = CSng(txtStaticWeightCalib.Text)
            ' A zero board factor is replaced with 1 so the division below cannot divide by zero.
            ' The replacement is stored back in the shared field.
            If fBoardCorrFactor = 0 Then
                fBoardCorrFactor = 1
            End If
            ' The mean is divided by the current board factor to get an uncorrected reading, and
            ' the static weight is then divided by that. For example, static 500, mean 510 and
            ' board factor 1.02 give 510/1.02 = 500 and a factor of 1.0000. Static 500, mean 490
            ' and factor 1 give 1.0204.
            If fAverJacobAver > 0 And fStaticWeightCalib2 > 0 Then
                fNewCorrectionFactor = fStaticWeightCalib2 / (fAverJacobAver / fBoardCorrFactor)
                LbLCorrectionFactorCalib.Text = fNewCorrectionFactor.ToString("0.0000")
                GrNewCorrectionFactor.Enabled = True
                btnOKCorrectionFactor.Enabled = True
            Else
                ' "1" means no change is proposed. The group and OK button are not disabled here,
                ' so they keep any earlier enabled state.
                LbLCorrectionFactorCalib.Text = CStr(1)
            End If
        Else
            LbLCorrectionFactorCalib.Text = CStr(1)
        End If

        LbLMaxAvYefimCounter.Text = iStDevCounter(1).ToString("0")
        LbLAverJacobCounter.Text = iStDevCounter(2).ToString("0")
        LbLMaxKalmanCounter.Text = iStDevCounter(3).ToString("0")
        LbLAverKalmanCounter.Text = iStDevCounter(4).ToString("0")

        Dim sLn2 As String = "#" & iCounterStatmath.ToString("0")
        sLn2 = sLn2 & "    Max   = " & fMaxAvYefim.ToString("0.00")
        sLn2 = sLn2 & "    Ave   = " & fAverJacob.ToString("0.00")
        sLn2 = sLn2 & "    MxK   = " & fMaxKalman.ToString("0.00")
        sLn2 = sLn2 & "    AvK   = " & fAverKalman.ToString("0.00")


        Dim sLn1 As String = "===>  MaxSD = " & fStdevMaxAvYefim.ToString("0.0000")
        sLn1 = sLn1 & "   AveSD = " & fStdevAverJacob.ToString("0.0000")
        sLn1 = sLn1 & "   MxKSD = " & fStdevMaxKalman.ToString("0.0000")
        sLn1 = sLn1 & "   AvKSD = " & fStdevAverKalman.ToString("0.0000")

        sLn1 = sLn1 & ControlChars.Cr

        btnClearStatistics.Enabled = True


    End Sub


    ''' <summary>
    ''' Handles a result string that holds only the weight, with no tab-separated fields. It uses
    ''' its own counter, the F over/under counters and optional logging, and it updates no
    ''' statistics labels.
    ''' </summary>
    Public Sub Do_Statistics_TestF_Math(ByVal sRRR As String)

        ' The statistics file is opened on the first result after Init_StatisticsF sets the
        ' counter back to zero.
        If iCounterStatmathF = 0 Then
            OpenStatisticsFile()
        End If

        ' Unlike the other two routines, this counter is not taken back for a non-numeric result,
        ' so it counts every call.
        iCounterStatmathF += 1


        Dim fStdevMaxAvYefim As Single
        Dim fStdevAverJacob As Single
        Dim fStdevMaxKalman As Single
        Dim fStdevAverKalman As Single

        Dim i As Integer

        Dim s As String = sRRR

        If IsNumeric2(s) = True Then
            fAverJacob = System.Convert.ToSingle(s)

            Dim fStaticWeightCalib As Single
            If IsNumeric2(txtStaticWeightCalib.Text) = True Then
                fStaticWeightCalib = System.Convert.ToSingle(txtStaticWeightCalib.Text)
                ' The error label is cleared only while the Advanced tab is selected, so an error
                ' shown on another tab is left in place.
                If SelectedTab_Text = cTabNameAdvanced Then
                    lblErrMessage.Text = ""
                End If
            Else
                lblErrMessage.Text = "Invalid Data"
            End If

            If fAverJacob > fStaticWeightCalib Then
                iOverCounterF += 1
            Else
                If fAverJacob < fStaticWeightCalib Then
                    iUnderCounterF += 1
                End If
            End If
            DLEDResultWeight.Text = fAverJacob.ToString(gsCurResolutionFormat)

            fAverJacobAver = 0
        Else
        End If

        If iCounterStatmathF <= 1 Then
        End If


        fCurStDev(1) = fStdevMaxAvYefim
        fCurStDev(2) = fStdevAverJacob
        fCurStDev(3) = fStdevMaxKalman
        fCurStDev(4) = fStdevAverKalman
        Dim fBufMin As Single = fCurStDev(1)
        For i = 2 To 4
            If fBufMin > fCurStDev(i) Then fBufMin = fCurStDev(i)
        Next i

        LbLMaxAvYefimCounter.ForeColor = Color.Black
        LbLAverJacobCounter.ForeColor = Color.Black
        LbLMaxKalmanCounter.ForeColor = Color.Black
        LbLAverKalmanCounter.ForeColor = Color.Black


        Dim fStaticWeightCalib2 As Single
        Dim fNewCorrectionFactor As Single
        If IsNumeric2(txtStaticWeightCalib.Text) = True Then
            fStaticWeightCalib2 = CSng(txtStaticWeightCalib.Text)
            If fBoardCorrFactor = 0 Then
                fBoardCorrFactor = 1
            End If
            If fAverJacobAver > 0 And fStaticWeightCalib2 > 0 Then
                fNewCorrectionFactor = fStaticWeightCalib2 / (fAverJacobAver / fBoardCorrFactor)
                GrNewCorrectionFactor.Enabled = True
                btnOKCorrectionFactor.Enabled = True
            Else
            End If
        Else
        End If

        Dim sLn2 As String = "#" & iCounterStatmathF.ToString("0")
        sLn2 = sLn2 & " = " & fAverJacob.ToString("0.00")


        btnClearStatistics.Enabled = True

        'Logging
        If btnLoggingStart.Text = csLoggStop Then 'Start_Logging 
            If btnLoggingPauseCont.Text = csLoggPause Then
                ' The log index is advanced before the arrays are grown, so each entry occupies
                ' slots 1..LogArrIndex in all three parallel arrays.
                LogArrIndex += 1

                iUnSavedLoggingCounter += 1
                LblLoggingUnsavedCounter.Text = CStr(iUnSavedLoggingCounter)
                If btnLoggingSave.Enabled = False Then
                    btnLoggingSave.Enabled = True
                    btnLoggingClear.Enabled = btnLoggingSave.Enabled
                End If

                Try
                    ReDim Preserve LogArr_SerialNumber(LogArrIndex)
                    ReDim Preserve LogArr_Wgt(LogArrIndex)

                    ' Serial number, weight and reject prefix are kept in parallel arrays at the
                    ' same index. CChar keeps only the first character of sPL_MN.
                    LogArr_SerialNumber(LogArrIndex) = CSng(iWgt_result_counter)

                    LogArr_Wgt(LogArrIndex) = fAverJacob

                    ReDim Preserve LogRejectPreffix(LogArrIndex)

                    LogRejectPreffix(LogArrIndex) = CChar(sPL_MN)
                Catch ex As Exception
                    ' Failures while growing or filling the log arrays are written to the error
                    ' log, not raised to the caller.
                    Add_to_ErrorLogFileName("Sub Do_Statistics_TestF_Math() ex = " & ex.Message)
                End Try

            End If
        End If
    End Sub

    ''' <summary>
    ''' This routine matches Do_Statistics_Test_Math for a bare weight string, but it keeps its own
    ''' counter, sample array and over/under counters. Labels are refreshed only while
    ''' RunStatistics_Test2_Flag is set, and the correction factor is always recomputed and shown.
    ''' </summary>
    Public Sub Do_Statistics_Test2_Math(ByVal sRRR As String)


        iCounterStatmath2 += 1


        Dim fStdevMaxAvYefim As Single
        Dim fStdevAverJacob As Single
        Dim fStdevMaxKalman As Single
        Dim fStdevAverKalman As Single

        Dim i As Integer

        Dim s As String = sRRR

        If IsNumeric2(s) = True Then
            fAverJacob = System.Convert.ToSingle(s)

            Dim fStaticWeightCalib As Single
            If IsNumeric2(txtStaticWeightCalib.Text) = True Then
                fStaticWeightCalib = System.Convert.ToSingle(txtStaticWeightCalib.Text)
                If SelectedTab_Text = cTabNameAdvanced Then
                    lblErrMessage.Text = ""
                End If
            Else
                lblErrMessage.Text = "Invalid Data"
            End If

            If fAverJacob > fStaticWeightCalib Then
                iOverCounter2 += 1
            Else
                If fAverJacob < fStaticWeightCalib Then
                    iUnderCounter2 += 1
                End If
            End If
            If RunStatistics_Test2_Flag = True Then
                LbLOverCounter.Text = CStr(iOverCounter2)
                LbLUnderCounter.Text = CStr(iUnderCounter2)
            End If

            DLEDResultWeight.Text = fAverJacob.ToString(gsCurResolutionFormat)

            ' It writes the shared fAverJacobAver, so the correction factor and the label show
            ' whichever series ran last.
            ReDim Preserve fAverJacobArr2(iCounterStatmath2)
            fAverJacobAver = 0
            fAverJacobArr2(iCounterStatmath2) = fAverJacob
            For i = 1 To iCounterStatmath2
                fAverJacobAver = fAverJacobAver + fAverJacobArr2(i)
            Next i
            fAverJacobAver = fAverJacobAver / iCounterStatmath2

            fAverJacobSum2 = 0
            For i = 1 To iCounterStatmath2
                fAverJacobSum2 = fAverJacobSum2 + ((fAverJacobArr2(i) - fAverJacobAver) ^ 2)
            Next i
            fAverJacobSum2 = fAverJacobSum2 / iCounterStatmath2

            fStdevAverJacob = System.Math.Sqrt(fAverJacobSum2)
        Else
            ' The counter was advanced at entry, so it is taken back here to keep non-numeric
            ' results out of the mean's divisor.
            iCounterStatmath2 -= 1
        End If

        If iCounterStatmath2 <= 1 Then
        End If

        If RunStatistics_Test2_Flag = True Then
            LbLCounterStatistiics.Text = iCounterStatmath2.ToString("0")
            LbLMaxAvYefim.Text = fMaxAvYefim.ToString("0.00")
            LbLAverJacob.Text = fAverJacob.ToString("0.00")
            LbLMaxKalman.Text = fMaxKalman.ToString("0.00")
            LbLAverKalman.Text = fAverKalman.ToString("0.00")

            LbLMaxAvYefimAver.Text = fMaxAvYefimAver.ToString("0.00")
            LbLAverJacobAver.Text = fAverJacobAver.ToString("0.00")
            LbLMaxKalmanAver.Text = fMaxKalmanAver.ToString("0.00")
            LbLAverKalmanAver.Text = fAverKalmanAver.ToString("0.00")

            LbLMaxAvYefimSD.Text = fStdevMaxAvYefim.ToString("0.0000")
            LbLAverJacobSD.Text = fStdevAverJacob.ToString("0.0000")
            LbLMaxKalmanSD.Text = fStdevMaxKalman.ToString("0.0000")
            LbLAverKalmanSD.Text = fStdevAverKalman.ToString("0.0000")
        End If

        fCurStDev(1) = fStdevMaxAvYefim
        fCurStDev(2) = fStdevAverJacob
        fCurStDev(3) = fStdevMaxKalman
        fCurStDev(4) = fStdevAverKalman
        Dim fBufMin As Single = fCurStDev(1)
        For i = 2 To 4
            If fBufMin > fCurStDev(i) Then fBufMin = fCurStDev(i)
        Next i

        LbLMaxAvYefimCounter.ForeColor = Color.Black
        LbLAverJacobCounter.ForeColor = Color.Black
        LbLMaxKalmanCounter.ForeColor = Color.Black
        LbLAverKalmanCounter.ForeColor = Color.Black


        Dim fStaticWeightCalib2 As Single
        Dim fNewCorrectionFactor As Single
        If IsNumeric2(txtStaticWeightCalib.Text) = True Then
            fStaticWeightCalib2 = CSng(txtStaticWeightCalib.Text)
            If fBoardCorrFactor = 0 Then
                fBoardCorrFactor = 1
            End If
            If fAverJacobAver > 0 And fStaticWeightCalib2 > 0 Then
                fNewCorrectionFactor = fStaticWeightCalib2 / (fAverJacobAver / fBoardCorrFactor)
                LbLCorrectionFactorCalib.Text = fNewCorrectionFactor.ToString("0.0000")
                GrNewCorrectionFactor.Enabled = True
                btnOKCorrectionFactor.Enabled = True
            Else
                LbLCorrectionFactorCalib.Text = CStr(1)
            End If
        Else
            LbLCorrectionFactorCalib.Text = CStr(1)
        End If

        If RunStatistics_Test2_Flag = True Then
            LbLMaxAvYefimCounter.Text = iStDevCounter(1).ToString("0")
            LbLAverJacobCounter.Text = iStDevCounter(2).ToString("0")
            LbLMaxKalmanCounter.Text = iStDevCounter(3).ToString("0")
            LbLAverKalmanCounter.Text = iStDevCounter(4).ToString("0")
        End If

        Dim sLn2 As String = "#" & iCounterStatmath2.ToString("0")
        sLn2 = sLn2 & " = " & fAverJacob.ToString("0.00")


        btnClearStatistics.Enabled = True

    End Sub

    Private Sub txtBufferSize_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtBufferSize.TextChanged
        ' Range checking is delegated to Txt_box_Changed with the buffer-size minimum, maximum and
        ' target value.
        Txt_box_Changed(sender, fBufferSize_min, fBufferSize_Max, fBufferSize)
    End Sub

    ''' <summary>
    ''' Resets only the state used by Do_Statistics_TestF_Math. A zero counter makes the next call
    ''' reopen the statistics file. Labels and the main series are left untouched.
    ''' </summary>
    Public Sub Init_StatisticsF()

        iCounterStatmathF = 0
        fMinAvArr = Nothing
        fMaxKalmanArr = Nothing
        fAverKalmanArr = Nothing

        iOverCounterF = 0
        iUnderCounterF = 0
    End Sub

    ''' <summary>
    ''' Resets both the main and Test2 series, the per-method counters, all sample arrays, the
    ''' labels and the over/under counts. It also disables the clear and OK buttons until new
    ''' results arrive.
    ''' </summary>
    Public Sub Init_Statistics()
        iCounterStatmath = 0
        iCounterStatmath2 = 0
        Dim i As Integer
        For i = 1 To 4
            iStDevCounter(i) = 0
        Next i
        fMaxAvYefimArr = Nothing
        fAverJacobArr = Nothing
        fAverJacobArr2 = Nothing
        fMinAvArr = Nothing
        fMaxKalmanArr = Nothing
        fAverKalmanArr = Nothing

        LbLCounterStatistiics.Text = "0"
        LbLMaxAvYefim.Text = "0"
        LbLAverJacob.Text = "0"
        LbLMaxKalman.Text = "0"
        LbLAverKalman.Text = "0"

        LbLMaxAvYefimAver.Text = "0"
        LbLAverJacobAver.Text = "0"
        LbLMaxKalmanAver.Text = "0"
        LbLAverKalmanAver.Text = "0"

        LbLMaxAvYefimSD.Text = "0"
        LbLAverJacobSD.Text = "0"
        LbLMaxKalmanSD.Text = "0"
        LbLAverKalmanSD.Text = "0"

        LbLMaxAvYefimCounter.Text = "0"
        LbLAverJacobCounter.Text = "0"
        LbLMaxKalmanCounter.Text = "0"
        LbLAverKalmanCounter.Text = "0"

        btnOKCorrectionFactor.Enabled = False
        btnClearStatistics.Enabled = False
        LbLCorrectionFactorCalib.Text = CStr(1)

        iOverCounter = 0
        iUnderCounter = 0
        iOverCounter2 = 0
        iUnderCounter2 = 0
        ' These labels show the Test2 counters, which are zero at this point like the main ones.
        LbLOverCounter.Text = CStr(iOverCounter2)
        LbLUnderCounter.Text = CStr(iUnderCounter2)

    End Sub


    Private Sub btnClearStatistics_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearStatistics.Click
        Init_Statistics()
    End Sub

    Private Sub btnOKCorrectionFactor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOKCorrectionFactor.Click
        OKCorrectionFactor_Flag2 = True
        ' The factor is copied as the label text, already rounded to four decimals.
        Me.txtCorrectionFactor.Text = LbLCorrectionFactorCalib.Text

        lblErrMessage.Visible = True
        ' Statistics are stopped before the save-to-board flag is raised, and the button is then
        ' disabled so the same factor is not applied twice.
        Do_Stop_Statistics()
        SaveCorrectionFactorToboard_Flag = True

        btnOKCorrectionFactor.Enabled = False
    End Sub
    Public Sub Init_Tab_Advanced()
        Do_Visible_CSP_RW_Toal_Fail_Log(True)
        btnSaveToBoard.Visible = False
        btnUnDoAllChanges.Visible = btnSaveToBoard.Visible
        Dim sAdvanced As String
        sAdvanced = "We (Contoso) permanently improve our production."
        sAdvanced = sAdvanced & "Please, welcome to our site http:\\scales.example to know about last our achievements. "
        LbLAdvanced.Text = sAdvanced
        LbLAdvanced.Visible = False


        LbLAverJacobCap.Text = "Results"
        ' The colon-separated statements are on the same line as the If, so both take effect only
        ' in the advanced-start status.
        If iCurrApplStatus = ciApplStatusAdvanced_Start Then LbLDynamicWeight.Text = "READY" : lblErrMessage.Text = ""
        btnStopStatistics.Visible = Not btnStartStatistics.Visible
        btnClearStatistics.Visible = False

        ' The stop button is placed over the start button, and only one of the two is visible at a
        ' time.
        btnStopStatistics.Left = btnStartStatistics.Left
        btnStopStatistics.Width = btnStartStatistics.Width

        btnOKCorrectionFactor.Visible = False
        ' CSng throws if the calibration text is not numeric, so the field must hold a number when
        ' this tab is opened.
        f_StaticWeightCalib = CSng(txtStaticWeightCalib.Text)

    End Sub

    Private Sub Tab_General_Click()
        ' While an "Invalid Data" or out-of-range message is shown, the user is sent back to the
        ' previous tab so the bad entry is fixed first. When the previous index is 0, the user is
        ' not held back.
        If lblErrMessage.Text <> "" Then
            If Prev_tab_index > 0 Then
                If lblErrMessage.Text = "Invalid Data" Or lblErrMessage.Text.IndexOf("Value out of range") >= 0 Then
                    TbC_CHW_Parameters.SelectedIndex = Prev_tab_index
                    Exit Sub
                End If
            End If
        End If
        ' Leaving tab 0 while the operate button still reads "Start" sets the stop-delay flag.
        If Prev_tab_index = 0 Then
            If btnStartOperate.Text = "Start" Then
                Flag_Stop_Delay_with_flash = True
            End If
        End If

        ' Leaving tab 3 while statistics are running, which the disabled start button shows, sends
        ' the user back and raises the stop request flag instead of switching.
        If Prev_tab_index = 3 Then
            If Me.btnStartStatistics.Enabled = False Then
                Me.TbC_CHW_Parameters.SelectedIndex = Prev_tab_index
                Flag_ClickStopStatistic = True
                Exit Sub
            End If
        End If
        Init_ToolTips()
        Dim Res As DialogResult


        Dim Tab_index As Integer
        Tab_index = TbC_CHW_Parameters.SelectedIndex
        ' SelectedTab_Text is what the statistics routines test to decide whether to clear the
        ' error label.
        SelectedTab_Text = TbC_CHW_Parameters.SelectedTab.Text
        sCurrentTabName = SelectedTab_Text
        GrLogging.Visible = False

        ' Only the four known captions have setup routines, and a tab with any other text gets
        ' none.
        Select Case SelectedTab_Text
            Case cTabNameOperate
                Init_Tab_Operate_Interface()

            Case cTabNameGeneral
                Init_Tab_General_Interface()

            Case cTabNameOperatorParameters
                Init_Tab_OperatorParameters()

            Case cTabNameAdvanced
                Init_Tab_Advanced()

        End Select


        ' GrLogging was hidden before the setup routine ran, so the virtual keyboard box shows
        ' unless that routine made logging visible again.
        ChkVirtualKeyBoard.Visible = Not GrLogging.Visible

        ' Prev_tab_index is updated only here, so the early exits above keep the old tab as the
        ' one to return to.
        Prev_tab_index = TbC_CHW_Parameters.SelectedIndex
    End Sub

End Class
