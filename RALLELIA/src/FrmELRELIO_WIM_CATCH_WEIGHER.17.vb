' Post-processes a recorded weight trace held as "index value" strings in Glob_sR4Graph, writes
' the form's settings and last result to text files, routes several text boxes to the shared click
' and change handlers, and asks the device for its status over the serial port.
' Do_Sensors_Events_Value makes two passes over the trace. The first keeps a running maximum and
' records the large negative marker values and where the box ends fall. The second picks a
' power-of-ten scale, KoefZero, from the maximum and the most negative marker, then rewrites the
' marker entries in place and, in some cases, the sample just before each box end. Both file
' writers open the given file in append mode, so repeated calls add new blocks rather than replace
' the file.
Imports SDMan
Imports NineRays.Win.Widgets
Imports System.IO
Partial Public Class FrmELRELIO_WIM_CATCH_WEIGHER
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Works in two passes over Glob_sR4Graph(1..iEndIndex). The first fills fArrWgt with the
    ''' parsed values and collects marker positions in ArrIndex. The second rescales the listed
    ''' entries by KoefZero. Each entry is expected as "index value", split at its first space.
    ''' Besides the trace, it resets and builds sSensorEventsString and sets the giBox1_* index
    ''' globals, so code that reads those depends on this running first.
    ''' </summary>
    Sub Do_Sensors_Events_Value(ByVal iEndIndex As Integer)
        Dim fvalue As Single
        Dim KoefZero As Single
        Dim iCorrectionFormulaEvent As Integer
        Dim fWgtMax As Single
        Dim fWgt_r As Single
        Dim fEndWeight As Single
        Dim fZeroKoefSensorOnL_R As Single
        Dim ik1 As Integer
        Dim ik As Integer 'index of Extra_Minus
        Dim iBoxNumber As Integer 'index of the end of Box1
        Dim ik_index As Integer
        Dim iIndex As Integer
        Dim ik2 As Integer
        Dim iCorrectionFormulaIndex As Integer
        Dim sTmp As String
        Dim sErrorMessage As String = "M: CAW:  Sub: Do_Sensors_Events_Value "
        Dim sStr As String
        Dim s As String
        Dim sTmpIndexW As String
        Dim sTmpW As String
        Dim ArrIndex() As Integer
        Dim fTmpW As Single
        Dim fNewW As Single
        Dim iSpaceIndex As Integer
        Dim sNew As String
        Dim sPrevIndexW As String

        fWgtMax = 0.0
        fWgt_r = 0.0
        fEndWeight = 0.0
        ik_index = 0
        iBoxNumber = 0
        ik = 0
        iCorrectionFormulaEvent = 0
        iCorrectionFormulaIndex = 0

        ' Reset here so that the Do_SensorEventsString calls in the scan below work from this
        ' trace alone.
        sSensorEventsString = "Events:"

        ' Slot 0 always holds entry 1, so entry 1 is rescaled in the second pass even when it is
        ' not a marker. ik_index counts the used slots and is the next free one.
        ReDim Preserve ArrIndex(0)
        ArrIndex(0) = 1 'first belongs to the Box1_StartWeight
        ik_index = 1 'first belongs to the Box1_StartWeight

        iCorrectionFormulaEvent = 0

        iCorrectionFormulaIndex = 0

        For ik1 = 1 To iEndIndex

            ' In VB, comparing a string to Nothing with = is also true for an empty string, so an
            ' empty entry ends the scan as well as a missing one.
            If Glob_sR4Graph(ik1) = Nothing Then Exit For

            sTmp = Glob_sR4Graph(ik1).Trim

            ' The string was trimmed first, so IndexOf is either -1 or positive here. With no
            ' space, the whole text is tried as the value and an error is logged. sErrorMessage
            ' keeps growing with each error logged during this call.
            iIndex = sTmp.IndexOf(" ")
            If iIndex > 0 Then
                sTmp = sTmp.Substring(iIndex).Trim
            Else
                sErrorMessage = sErrorMessage & " If: ik > 0 = " & iIndex
                GlobalConsts.Add_to_ErrorLogFileName(sErrorMessage)
            End If

            If GlobalConsts.IsNumeric2(sTmp) Then
                fvalue = Convert.ToSingle(sTmp)
                ' fArrWgt keeps the raw value as read, before any rescaling done later in this
                ' method.
                fArrWgt(ik1) = fvalue

                ' fWgt_r holds the maximum as it was before its latest rise. For example, samples
                ' 5, 12, 12.4 leave fWgtMax at 12.4 and fWgt_r at 12.
                If fWgtMax < fvalue Then
                    fWgt_r = fWgtMax
                    fWgtMax = fvalue
                Else

                    ' Values below -9999 are treated as event markers. They always reach this
                    ' branch because fWgtMax starts at 0 and is only ever replaced by fWgt_r,
                    ' which is never negative.
                    If fvalue < -9999.0 Then
                        ReDim Preserve ArrIndex(ik_index)
                        ArrIndex(ik_index) = ik1

                        Do_SensorEventsString(fvalue, ik1)

                        ' Only the first -20000 marker is remembered; later ones are still listed
                        ' in ArrIndex.
                        If iCorrectionFormulaEvent <= 0 Then
                            If fvalue = -20000 Then
                                iCorrectionFormulaEvent = ik1
                            End If
                        End If

                        ' Until a Box1 end is found, the first -30000 or -99000 marks it. After
                        ' that, only the first -40000 is looked for, as the Box2 end. Any other
                        ' marker is just listed.
                        If iBoxNumber <= 0 Then
                            If fvalue = -30000 Then
                                'End of Box1 
                                iBoxNumber = ik1

                                ' The OUT sensor indexes are the marker itself (R) and the entry
                                ' before it (L). Only a -30000 end sets them.
                                giBox1_SensorOUT_OnR_Index = ik1
                                giBox1_SensorOUT_OnL_Index = ik1 - 1

                                'this is the End Weight of the Box. We use Max Weight instead of
                                'the end weight because of weigher moving on the belt.
                                fWgtMax = fWgt_r
                            Else
                                ' A -99000 end sets iBoxNumber and the weight like -30000, but
                                ' leaves giBox1_SensorOUT_* unchanged.
                                If fvalue = -99000 Then
                                    'End of Box1 
                                    iBoxNumber = ik1

                                    'this is the End Weight of the Box. We use Max Weight instead of
                                    'the end weight because of weigher moving on the belt.
                                    fWgtMax = fWgt_r
                                End If
                            End If
                        Else
                            ' Checked only once iBoxNumber is set, so a -40000 that comes before
                            ' the Box1 end is listed but not taken as the Box2 end.
                            If ik <= 0 Then
                                If fvalue = -40000 Then
                                    'End of Box2 
                                    ik = ik1
                                    ' ExtraEndMinus is the marker's own index and ExtraEndPlus is
                                    ' the entry before it.
                                    giBox1_ExtraEndMinus_Index = ik1
                                    giBox1_ExtraEndPlus_Index = ik1 - 1

                                    'this is the End Weight of the Box. We use Max Weight instead of
                                    'the end weight because of weigher moving on the belt.
                                    fWgtMax = fWgt_r

                                End If
                            End If
                        End If
                        ' Runs for every marker, matched or not, so ArrIndex lists all markers in
                        ' scan order after entry 1.
                        ik_index = ik_index + 1


                        ' fEndWeight ends as the most negative marker, or stays 0 when the trace
                        ' had none.
                        If fEndWeight > fvalue Then
                            fEndWeight = fvalue
                        End If

                    End If

                End If
            Else
                sErrorMessage = sErrorMessage & " If:IsNumeric2(sCurWgt) = False =" & sTmp
                GlobalConsts.Add_to_ErrorLogFileName(sErrorMessage)

            End If
        Next

        If ik > 0 Then
            iCorrectionFormulaIndex = ik - 2

        ElseIf iBoxNumber > 0 Then
            iCorrectionFormulaIndex = iBoxNumber - 2
        End If

        fWgtMax = fWgtMax
        fEndWeight = fEndWeight

        ' KoefZero defaults to 1.0. If no sample rose above 0, fWgtMax stays 0 and the rescaling
        ' pass below is skipped entirely.
        KoefZero = 1.0
        If fWgtMax > 0.0 Then

            ' When the largest marker magnitude exceeds the weight maximum, the ratio
            ' -fWgtMax/fEndWeight (positive, since fEndWeight is negative) selects a power-of-ten
            ' band. For example, fWgtMax 150 and fEndWeight -30000 give 0.005, which falls in the
            ' 0.001 band, so a -30000 marker is later rewritten as -30.00000.
            If fWgtMax < Math.Abs(fEndWeight) Then

                fvalue = -fWgtMax / fEndWeight
                If fvalue > 0.5 Then
                    KoefZero = 1.0
                ElseIf fvalue >= 0.1 Then
                    KoefZero = 0.1
                ElseIf fvalue >= 0.01 Then
                    KoefZero = 0.01
                ElseIf fvalue >= 0.001 Then
                    KoefZero = 0.001
                ElseIf fvalue >= 0.0001 Then
                    ' This band uses the fZERO field, not a literal like the other bands.
                    KoefZero = fZERO
                ElseIf fvalue >= 0.00001 Then
                    KoefZero = 0.00001
                ElseIf fvalue >= 0.000001 Then
                    KoefZero = 0.000001
                Else
                    KoefZero = 0.0000001
                End If
            Else
                ' Reached when fWgtMax is at least |fEndWeight|. Because every marker is below
                ' -9999, fEndWeight can only be above -5 when no marker was found. Then KoefZero
                ' is 10 and applies to entry 1 alone; otherwise it stays 1.0.
                If fEndWeight > -5.0 Then
                    KoefZero = 10.0
                End If
            End If

            ' Visits entry 1 first, then each marker in the order the scan found them.
            For ik1 = 0 To ik_index - 1
                iIndex = ArrIndex(ik1)
                ' Unlike the first pass, the text is not trimmed here. An entry with a leading
                ' space gives ik2 = 0, so it is logged and left unscaled.
                s = Glob_sR4Graph(iIndex)


                ik2 = s.IndexOf(" ")
                If ik2 > 0 Then
                    sTmpIndexW = s.Substring(0, ik2)

                    sTmpW = s.Substring(ik2).Trim
                    If GlobalConsts.IsNumeric2(sTmpW) Then

                        ' Clears the scratch values for each entry. The string variables receive
                        ' "0" through implicit conversion of the number 0.
                        sNew = 0
                        fvalue = 0.0
                        fNewW = 0.0
                        fTmpW = 0.0
                        sTmp = 0
                        sPrevIndexW = 0
                        iSpaceIndex = 0

                        ' The entry before a box end is changed only when a Box2 end (ik) was
                        ' found. With only a Box1 end, that entry keeps its value.
                        If ik > 0 Then
                            If iIndex = iBoxNumber Then
                                'End of Current Box1
                                sNew = Glob_sR4Graph(iBoxNumber - 1)
                                ' Entry iBoxNumber - 1 must also be in "index value" form; if it
                                ' has no space or no number, it is silently left as it was.
                                iSpaceIndex = sNew.IndexOf(" ")
                                If iSpaceIndex > 0 Then

                                    sTmp = sNew.Substring(iSpaceIndex).Trim
                                    sPrevIndexW = sNew.Substring(0, iSpaceIndex)

                                    If GlobalConsts.IsNumeric2(sTmp) Then
                                        fvalue = Convert.ToSingle(sTmp)
                                        fTmpW = Convert.ToSingle(sTmpW)
                                        ' fNewW works out to previous + marker × (1 - KoefZero).
                                        ' For example, previous 12.5, marker -30000 and KoefZero
                                        ' 0.001 give an average of -14993.75, doubled to -29987.5,
                                        ' minus -30, for -29957.5.
                                        fvalue = 0.5 * (fvalue + fTmpW)

                                        ' Uses the raw marker text sTmpW because the marker entry
                                        ' itself is rewritten only after this block. The entry
                                        ' before it is not in ArrIndex unless it is also a marker,
                                        ' so it is not scaled again.
                                        fZeroKoefSensorOnL_R = KoefZero * Convert.ToSingle(sTmpW)

                                        fNewW = 2 * fvalue - fZeroKoefSensorOnL_R
                                        s = sPrevIndexW & " " & fNewW.ToString("0.00000")
                                        Glob_sR4Graph(iBoxNumber - 1) = s

                                    End If
                                End If

                            Else
                                ' The same adjustment as for the Box1 end, applied to entry ik - 1
                                ' before the Box2 end.
                                If iIndex = ik Then
                                    'End of Box2
                                    sNew = Glob_sR4Graph(ik - 1)
                                    iSpaceIndex = sNew.IndexOf(" ")
                                    If iSpaceIndex > 0 Then

                                        sTmp = sNew.Substring(iSpaceIndex).Trim
                                        sPrevIndexW = sNew.Substring(0, iSpaceIndex)

                                        If GlobalConsts.IsNumeric2(sTmp) Then
                                            fvalue = Convert.ToSingle(sTmp)
                                            fTmpW = Convert.ToSingle(sTmpW)
                                            fvalue = 0.5 * (fvalue + fTmpW)

                                            fZeroKoefSensorOnL_R = KoefZero * Convert.ToSingle(sTmpW)

                                            fNewW = 2 * fvalue - fZeroKoefSensorOnL_R
                                            s = sPrevIndexW & " " & fNewW.ToString("0.00000")
                                            Glob_sR4Graph(ik - 1) = s

                                        End If
                                    End If

                                End If
                            End If
                        End If


                        ' Every listed entry is replaced by its value times KoefZero, written with
                        ' five decimals and its original index prefix.
                        fZeroKoefSensorOnL_R = KoefZero * Convert.ToSingle(sTmpW)

                        s = sTmpIndexW & " " & fZeroKoefSensorOnL_R.ToString("0.00000")
                        Glob_sR4Graph(iIndex) = s
                    Else
                        ' Entries that cannot be parsed are logged and left unchanged; the loop
                        ' goes on with the next listed index.
                        sErrorMessage = sErrorMessage & " If: IsNumeric2(sTmpW) = F =" & sTmpW
                        GlobalConsts.Add_to_ErrorLogFileName(sErrorMessage)

                    End If
                Else
                    sErrorMessage = sErrorMessage & "  If ik2 < 0 =" & ik2
                    GlobalConsts.Add_to_ErrorLogFileName(sErrorMessage)

                End If
            Next ik1

        End If

    End Sub 'Do_Sensors_Events_Value
    ''' <summary>
    ''' Rescales the trace with the same two passes as Do_Sensors_Events_Value, with these
    ''' differences: markers must be strictly below -10000, -20000 is not tracked, and fArrWgt,
    ''' sSensorEventsString and the giBox1_* globals are left untouched. The Box1 end is kept in
    ''' ik3.
    ''' </summary>
    Sub Do_Sensors_Events_Value_OLD(ByVal iEndIndex As Integer)
        Dim fvalue As Single
        Dim KoefZero As Single
        Dim fWgtMax As Single
        Dim fWgt_r As Single
        Dim fEndWeight As Single
        Dim fZeroKoefSensorOnL_R As Single
        Dim ik1 As Integer
        Dim ik As Integer 'index of Extra_Minus
        Dim ik3 As Integer 'index of the end of Box1
        Dim ik_index As Integer
        Dim iIndex As Integer
        Dim ik2 As Integer
        Dim sTmp As String
        Dim sErrorMessage As String = "M: CAW:  Sub: Do_Sensors_Events_Value "
        Dim sStr As String
        Dim s As String
        Dim sTmpIndexW As String
        Dim sTmpW As String
        Dim ArrIndex() As Integer
        Dim fTmpW As Single
        Dim fNewW As Single
        Dim iU As Integer
        Dim sNew As String
        Dim sPrevIndexW As String

        fWgtMax = 0.0
        fWgt_r = 0.0
        fEndWeight = 0.0
        ik_index = 0
        ik3 = 0
        ik = 0

        ReDim Preserve ArrIndex(0)
        ArrIndex(0) = 1
        ik_index = 1

        For ik1 = 1 To iEndIndex

            ' As in the other pass, an empty or missing entry ends the scan early.
            If Glob_sR4Graph(ik1) = Nothing Then Exit For

            sTmp = Glob_sR4Graph(ik1).Trim

            iIndex = sTmp.IndexOf(" ")
            If iIndex > 0 Then
                sTmp = sTmp.Substring(iIndex).Trim
            Else
                sErrorMessage = sErrorMessage & " If: ik > 0 = " & iIndex
                GlobalConsts.Add_to_ErrorLogFileName(sErrorMessage)
            End If

            If GlobalConsts.IsNumeric2(sTmp) Then
                fvalue = Convert.ToSingle(sTmp)
                ' fWgtMax never drops below 0, so negative markers always fall to the Else branch.
                If fWgtMax < fvalue Then
                    fWgt_r = fWgtMax
                    fWgtMax = fvalue
                Else

                    ' The threshold is strictly -10000, so a value of exactly -10000 is not a
                    ' marker here, though Do_Sensors_Events_Value's -9999 threshold would take it.
                    If fvalue < -10000 Then
                        ReDim Preserve ArrIndex(ik_index)
                        ArrIndex(ik_index) = ik1

                        ' The first -30000 or -99000 sets ik3. Only after that is the first -40000
                        ' taken as the Box2 end in ik.
                        If ik3 <= 0 Then
                            If fvalue = -30000 Then
                                ik3 = ik1
                                'this is the End Weight of the Box. We use Max Weight instead of
                                'the end weight because of weigher moving on the belt.
                                fWgtMax = fWgt_r
                            Else
                                If fvalue = -99000 Then
                                    'End of current Box1 
                                    ik3 = ik1

                                    'this is the End Weight of the Box. We use Max Weight instead of
                                    'the end weight because of weigher moving on the belt.
                                    fWgtMax = fWgt_r
                                End If
                            End If
                        Else
                            If ik <= 0 Then
                                If fvalue = -40000 Then
                                    'End of Box2 
                                    ik = ik1
                                    'this is the End Weight of the Box. We use Max Weight instead of
                                    'the end weight because of weigher moving on the belt.
                                    fWgtMax = fWgt_r

                                End If
                            End If
                        End If
                        ' Every marker is listed in ArrIndex, whether or not it matched a box end.
                        ik_index = ik_index + 1


                        ' Most negative marker, or 0 if none was found.
                        If fEndWeight > fvalue Then
                            fEndWeight = fvalue
                        End If

                    End If

                End If
            Else
                sErrorMessage = sErrorMessage & " If:IsNumeric2(sCurWgt) = False =" & sTmp
                GlobalConsts.Add_to_ErrorLogFileName(sErrorMessage)

            End If
        Next

        fWgtMax = fWgtMax
        fEndWeight = fEndWeight

        KoefZero = 1.0
        If fWgtMax > 0.0 Then

            ' The same decade selection from -fWgtMax/fEndWeight as in Do_Sensors_Events_Value,
            ' with fZERO for the 0.0001 band.
            If fWgtMax < Math.Abs(fEndWeight) Then

                fvalue = -fWgtMax / fEndWeight
                If fvalue > 0.5 Then
                    KoefZero = 1.0
                ElseIf fvalue >= 0.1 Then
                    KoefZero = 0.1
                ElseIf fvalue >= 0.01 Then
                    KoefZero = 0.01
                ElseIf fvalue >= 0.001 Then
                    KoefZero = 0.001
                ElseIf fvalue >= 0.0001 Then
                    KoefZero = fZERO
                ElseIf fvalue >= 0.00001 Then
                    KoefZero = 0.00001
                ElseIf fvalue >= 0.000001 Then
                    KoefZero = 0.000001
                Else
                    KoefZero = 0.0000001
                End If
            Else
                ' fEndWeight can only be above -5 when no marker was found; entry 1 is then scaled
                ' by 10.
                If fEndWeight > -5.0 Then
                    KoefZero = 10.0
                End If
            End If

            For ik1 = 0 To ik_index - 1
                iIndex = ArrIndex(ik1)
                ' Not trimmed; a leading space makes ik2 zero and the entry is only logged.
                s = Glob_sR4Graph(iIndex)


                ik2 = s.IndexOf(" ")
                If ik2 > 0 Then
                    sTmpIndexW = s.Substring(0, ik2)

                    sTmpW = s.Substring(ik2).Trim
                    If GlobalConsts.IsNumeric2(sTmpW) Then

                        sNew = 0
                        fvalue = 0.0
                        fNewW = 0.0
                        fTmpW = 0.0
                        sTmp = 0
                        sPrevIndexW = 0
                        iU = 0

                        ' The entries before the box ends are adjusted only when both ik3 and ik
                        ' were found.
                        If ik > 0 Then
                            If iIndex = ik3 Then
                                'End of Current Box1
                                sNew = Glob_sR4Graph(ik3 - 1)
                                iU = sNew.IndexOf(" ")
                                If iU > 0 Then

                                    sTmp = sNew.Substring(iU).Trim
                                    sPrevIndexW = sNew.Substring(0, iU)

                                    If GlobalConsts.IsNumeric2(sTmp) Then
                                        fvalue = Convert.ToSingle(sTmp)
                                        fTmpW = Convert.ToSingle(sTmpW)
                                        fvalue = 0.5 * (fvalue + fTmpW)

                                        fZeroKoefSensorOnL_R = KoefZero * Convert.ToSingle(sTmpW)

                                        ' Gives previous + marker × (1 - KoefZero), computed from
                                        ' the raw marker text before the marker itself is
                                        ' rewritten below.
                                        fNewW = 2 * fvalue - fZeroKoefSensorOnL_R
                                        s = sPrevIndexW & " " & fNewW.ToString("0.00000")
                                        Glob_sR4Graph(ik3 - 1) = s

                                    End If
                                End If

                            Else
                                If iIndex = ik Then
                                    'End of Box2
                                    sNew = Glob_sR4Graph(ik - 1)
                                    iU = sNew.IndexOf(" ")
                                    If iU > 0 Then

                                        sTmp = sNew.Substring(iU).Trim
                                        sPrevIndexW = sNew.Substring(0, iU)

                                        If GlobalConsts.IsNumeric2(sTmp) Then
                                            fvalue = Convert.ToSingle(sTmp)
                                            fTmpW = Convert.ToSingle(sTmpW)
                                            fvalue = 0.5 * (fvalue + fTmpW)

                                            fZeroKoefSensorOnL_R = KoefZero * Convert.ToSingle(sTmpW)

                                            fNewW = 2 * fvalue - fZeroKoefSensorOnL_R
                                            s = sPrevIndexW & " " & fNewW.ToString("0.00000")
                                            Glob_sR4Graph(ik - 1) = s

                                        End If
                                    End If

                                End If
                            End If
                        End If


                        ' Each listed entry becomes its index prefix plus its value times
                        ' KoefZero, written with five decimals.
                        fZeroKoefSensorOnL_R = KoefZero * Convert.ToSingle(sTmpW)

                        s = sTmpIndexW & " " & fZeroKoefSensorOnL_R.ToString("0.00000")
                        Glob_sR4Graph(iIndex) = s
                    Else
                        sErrorMessage = sErrorMessage & " If: IsNumeric2(sTmpW) = F =" & sTmpW
                        GlobalConsts.Add_to_ErrorLogFileName(sErrorMessage)

                    End If
                Else
                    sErrorMessage = sErrorMessage & "  If ik2 < 0 =" & ik2
                    GlobalConsts.Add_to_ErrorLogFileName(sErrorMessage)

                End If
            Next ik1

        End If

    End Sub 'Do_Sensors_Events_Value_OLD

    ''' <summary>
    ''' gsdrSender is set first, so it already holds MEST when Click_Text_Box runs with this box and
    ''' the GrZeroUponSensorIn group.
    ''' </summary>
    Private Sub txtZeroUponSensorIN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtZeroUponSensorIN.Click
        GlobalConsts.gsdrSender = GlobalConsts.sdrSender.MEST
        Click_Text_Box(sender, GrZeroUponSensorIn)
    End Sub

    ''' <summary>
    ''' This box is paired with the SensorSensitivity sender and the GrAveraging group.
    ''' </summary>
    Private Sub TxtSensorEndDelay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtSensorEndDelay.Click
        GlobalConsts.gsdrSender = GlobalConsts.sdrSender.SensorSensitivity
        Click_Text_Box(sender, GrAveraging)
    End Sub

    ''' <summary>
    ''' Appends one parameters block to the file. It writes a header with the form title and the log
    ''' start time, then each setting as its label text followed by its text-box value. The reject
    ''' and output timing sections are written only when ChkRejecting is checked.
    ''' </summary>
    Sub SaveToFile_Parameters(ByVal File_Name_Parameters As String)
        Dim ifh As Integer
        Dim ik As Integer
        Dim sName As String

        sName = Me.Text
        ' The title is cut before "(det" only when that text appears after position 0; otherwise
        ' the whole title is kept.
        ik = sName.IndexOf("(det")
        If ik > 0 Then
            sName = sName.Substring(0, ik)
        End If
        'VB2005 - There is a different way to share filestream.

        ifh = FreeFile()
        ' FreeFile gives an unused file number. Append mode adds to an existing file instead of
        ' overwriting it. FileClose at the end releases the number.
        FileOpen(ifh, File_Name_Parameters, OpenMode.Append, OpenAccess.Default, OpenShare.Default)

        PrintLine(ifh, "Catch Weigher Log Results: ")
        PrintLine(ifh, sName)
        PrintLine(ifh, "Start Date time:.." & GlobalConsts.GetAutoDateTimeName(LogStart_DateTime))

        PrintLine(ifh)
        PrintLine(ifh, "Details:")
        PrintLine(ifh, "Parameters:")


        PrintLine(ifh, "Maximum Applied Capacity(" & Me.LbLUnit.Text & "): " & CStr(fMaximumLoad))

        PrintLine(ifh, "General tab")
        PrintLine(ifh, Me.GrFiltering.Text)
        PrintLine(ifh, "......" & Me.LbLFilter1.Text & " " & Me.txtFilter1.Text)
        PrintLine(ifh, "......" & Me.LbLFilter2.Text & " " & Me.txtFilter2.Text)
        PrintLine(ifh, "......" & Me.LbLDecimator.Text & " " & Me.txtDecimator.Text)

        PrintLine(ifh, Me.GrAutoZero.Text)
        ' The checkbox state is written through CStr of its CheckState, not as the label text.
        PrintLine(ifh, "......" & Me.chkAutoZeroAct.Text & " " & CStr(Me.chkAutoZeroAct.CheckState))

        PrintLine(ifh, "......" & Me.LbLZeroMax.Text & " " & Me.txtZeroMax.Text)
        PrintLine(ifh, "......" & Me.LbLZeroMin.Text & " " & Me.txtZeroMin.Text)

        PrintLine(ifh, "......" & Me.LbLAutoTare_TimeLimit.Text & " " & Me.txtAutoZero_TimeLimit.Text)
        PrintLine(ifh, "......" & Me.LbLMultiResAZfactor.Text & " " & Me.txtMULTI_RAZFactor.Text)

        PrintLine(ifh, "")
        PrintLine(ifh, "Operator Parameters tab")

        PrintLine(ifh, Me.GrScaleTiming.Text)
        PrintLine(ifh, "......" & Me.LbLMaxTimeOnScale.Text & " " & Me.txtMaxTimeOnScale.Text)
        PrintLine(ifh, "......" & Me.LbLMinTimeOnScale.Text & " " & Me.txtMinTimeOnScale.Text)

        PrintLine(ifh, "......" & Me.LbLNoiseCycle.Text & " " & Me.txtNoiseCycle.Text)
        PrintLine(ifh, "......" & Me.LbLSensorMaxTime.Text & " " & Me.txtSensorMaxTime.Text)
        PrintLine(ifh, "......" & Me.LbLSensorMinTime.Text & " " & Me.txtSensorMinTime.Text)
        PrintLine(ifh, "......" & Me.LbLSensorTimeout.Text & " " & Me.txtSensorTimeout.Text)

        PrintLine(ifh, "......" & Me.LbLIgnoreIN_time.Text & " " & Me.txtIgnoreIN_time.Text)
        PrintLine(ifh, "......" & Me.LbLIgnoreOUT_time_ms.Text & " " & Me.txtIgnoreOUT_time_ms.Text)
        PrintLine(ifh, "......" & Me.LbLMax_Gap_Time.Text & " " & Me.txtMax_Gap_Time.Text)

        PrintLine(ifh, "------------")

        PrintLine(ifh, GrWeight_Limits.Text)

        PrintLine(ifh, "......" & LbLMaxWeight.Text & " " & txtMaxWeight.Text)
        PrintLine(ifh, "......" & LbLMinWeight.Text & " " & txtMinWeight.Text)
        PrintLine(ifh, "------------")

        If ChkRejecting.Checked Then
            PrintLine(ifh, Me.GrRejectTypes.Text)
            ' Each checked reject-type option gets its own line, so the block lists whatever
            ' options are checked at the time of writing.
            If rbUnder_Over.Checked Then
                PrintLine(ifh, "......" & Me.rbUnder_Over.Text)
            End If
            If rbInside_Outside.Checked Then
                PrintLine(ifh, "......" & Me.rbInside_Outside.Text)
            End If

            If rbInside_Over.Checked Then
                PrintLine(ifh, "......" & Me.rbInside_Over.Text)
            End If

            If rbInside_Under.Checked Then
                PrintLine(ifh, "......" & Me.rbInside_Under.Text)
            End If
            PrintLine(ifh, "------------")
            PrintLine(ifh, Me.GrOutputsTiming.Text)
            PrintLine(ifh, Me.GrOutput2Timing.Text)
            PrintLine(ifh, "......" & Me.LbLDelayInRange.Text & " " & Me.txtDelayInRange.Text)
            PrintLine(ifh, "......" & Me.LbLDurationInRange.Text & " " & Me.txtDurationInRange.Text)
            PrintLine(ifh, "------------")
            PrintLine(ifh, Me.GrOutput3Timing.Text)

            PrintLine(ifh, "......" & Me.LbLDelayOutOfRange.Text & " " & Me.txtDelayOutOfRange.Text)
            PrintLine(ifh, "......" & Me.LbLDurationOutOfRange.Text & " " & Me.txtDurationOutOfRange.Text)
            PrintLine(ifh, "------------")

        End If

        PrintLine(ifh, Me.GrLargeBoxes.Text)

        PrintLine(ifh, "......" & Me.LbLTBS.Text & " " & Me.txtTBS.Text)
        PrintLine(ifh, "......" & Me.LbLMinTBS.Text & " " & Me.txtMinTBS.Text)
        PrintLine(ifh, "......" & Me.LbLExtra_Time.Text & " " & Me.txtExtra_Time.Text)
        PrintLine(ifh, "")
        PrintLine(ifh, Me.GrCorrectionFactor.Text & " : " & Me.txtCorrectionFactor.Text)
        PrintLine(ifh, "")
        PrintLine(ifh, GrZeroUponSensorIn.Text)
        PrintLine(ifh, "......" & Me.ChkZeroUponSensorIN.Text & " " & CStr(ChkZeroUponSensorIN.CheckState))
        PrintLine(ifh, "......" & LbLMEST.Text & " " & txtZeroUponSensorIN.Text)
        PrintLine(ifh, "--------")

        FileClose(ifh)


    End Sub

    ''' <summary>
    ''' Appends the last weight and the timing and error values exactly as they are currently shown
    ''' in the form's labels.
    ''' </summary>
    Sub SaveToFile_Last_result(ByVal File_Name_Parameters As String)
        Dim i As Integer
        Dim ifh As Integer

        ifh = FreeFile()
        FileOpen(ifh, File_Name_Parameters, OpenMode.Append, OpenAccess.Default, OpenShare.Default)


        PrintLine(ifh, "Last Result: ")

        PrintLine(ifh, "Weight: " & Me.DLEDResultWeight.Text)
        PrintLine(ifh, "--------")
        PrintLine(ifh, "Timing,(ms): ")
        ' Each line pairs a group box caption with the label showing its value.
        PrintLine(ifh, Me.GrIN_SensorTime.Text & ": " & Me.LbLIN_SensorTime.Text)
        PrintLine(ifh, Me.GrBetween_Sensors.Text & ": " & Me.LbLBetweenSensorsTime.Text)
        PrintLine(ifh, Me.GrOUT_SensorTime.Text & ": " & Me.LbLOUT_SensorTime.Text)
        PrintLine(ifh, Me.GrOn_scale_Time.Text & ": " & Me.LbLOn_scale_Time.Text)
        PrintLine(ifh, Me.GrErrors.Text & ": " & Me.LbLErrorCode.Text)


        PrintLine(ifh, "--------")

        FileClose(ifh)


    End Sub

    Private Sub txtZeroUponSensorIN_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtZeroUponSensorIN.TextChanged
        ' Txt_box_Changed receives the allowed minimum, the maximum and the field that holds this
        ' setting.
        Txt_box_Changed(sender, fZeroUponSensorIN_min, fZeroUponSensorIN_Max, fZeroUponSensorIN)

    End Sub

    Private Sub txtMax_Gap_Time_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMax_Gap_Time.TextChanged
        ' The same pattern: the range fields and the target field for the max gap time.
        Txt_box_Changed(sender, fMax_Gap_Time_min, fMax_Gap_Time_Max, fMax_Gap_Time)
    End Sub

    Private Sub txtMax_Gap_Time_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMax_Gap_Time.Click
        ' Sets the Max_Gap_Time sender before handing the box and the GrTiming group to
        ' Click_Text_Box.
        GlobalConsts.gsdrSender = GlobalConsts.sdrSender.Max_Gap_Time
        Click_Text_Box(sender, GrTiming)
    End Sub

    ''' <summary>
    ''' Sends "s", waits, and parses a reply of the form "s" followed by a number. Negative codes
    ''' report failures: -2 means the text after "s" is not numeric, -3 means the reply does not
    ''' start with "s", -4 means ReadCOM returned 0 or less, and -5 means any exception was raised.
    ''' For example, "s7" returns 7 early, and "s25" returns 25 through the final Return.
    ''' </summary>
    Function Get_CAW_Status() As Integer
        Dim i As Integer
        Dim iStatus As Integer = -1
        Try
            ' The read happens only after GlobalConsts.Delay(10), once the request has been
            ' written.
            GlobalConsts.m_CommPort.WriteCOM("s")
            GlobalConsts.Delay(10)
            i = GlobalConsts.m_CommPort.ReadCOM(16)

            If i > 0 Then
                Dim s As String = GlobalConsts.m_CommPort.InputStreamString
                ' An empty reply makes Substring(0, 1) throw, and that exception ends up as -5.
                If s.Substring(0, 1) = "s" Then
                    s = s.Substring(1)
                    If GlobalConsts.IsNumeric2(s) Then
                        iStatus = Convert.ToInt32(s)
                        ' A status from 0 to 19 returns here; other values and the error codes
                        ' (-2 to -5) return at the end.
                        If iStatus >= 0 And iStatus <= 19 Then

                            Return iStatus
                        End If
                    Else

                        iStatus = -2
                    End If
                Else
                    iStatus = -3
                End If
            Else
                iStatus = -4
            End If
        Catch ex As Exception
            ' Any exception from the write, read or conversion is reported the same way, as -5.
            iStatus = -5 'Error reading data from CAW.
        End Try
        Return iStatus
    End Function

End Class
