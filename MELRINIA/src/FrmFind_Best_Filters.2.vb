Partial Public Class FrmFind_Best_Filters

    ''' <summary>
    ''' Runs the tripled raw data through Filter1, the decimator and Filter2 and keeps each Filter2
    ''' output with its slot index. The correction is the filters' span in decimated samples, by
    ''' which a falling edge lags. With FT_Show the full and min/max preview files are written in
    ''' the raw-file layout and the viewer is started.
    ''' </summary>
    Public Sub Save_Data_to_file_After_Filters(ByVal FT_Show As Boolean)
        Dim i As Integer, n As Integer = -1, dSum As Double = 0
        Init_Filters_Data()
        gfP_Max_wgt = Single.MinValue
        For i = 0 To iMmax
            Do_FilterS(fBefore_3_Filters_Data(i))
            If Decimator = 0 Then
                n += 1
                If n >= fBase_Filters_Data.Length Then
                    ReDim Preserve fBase_Filters_Data(2 * n)
                    ReDim Preserve iBase_Filters_index(2 * n)
                End If
                fBase_Filters_Data(n) = adc_filtered2
                iBase_Filters_index(n) = i
                dSum += adc_filtered2
                If adc_filtered2 > gfP_Max_wgt Then
                    gfP_Max_wgt = adc_filtered2
                    giP_Max_Index = i \ 3
                End If
            End If
        Next
        iBase_Filters_Data_Size = n
        gfP_Aver_wgt = CSng(dSum / Math.Max(n + 1, 1))
        iCorrectionTime80_20 = CInt(filter2_size + filter1_size / decimation_size)
        If Not FT_Show Then Exit Sub

        AllDataFileName = csAfter_Filters_File.Replace(".txt", "_F1=" & txtFilter1.Text & " F2=" & txtFilter2.Text & " D=" & txtDecimator.Text & ".txt")
        PreviewFileName = "P_" & AllDataFileName
        Try
            Write_After_Filters_File(AllDataFileName, 1)
            If n < cMinPoints Then
                Write_After_Filters_File(PreviewFileName, 1)
            Else
                Write_After_Filters_File(PreviewFileName, (n + 1) \ decimation_size_Max)
            End If
            ShowGraphImmediately_Flag = True
            Run_HisoryGraph()
        Catch ex As Exception
            GlobalConsts.Add_to_ErrorLogFileName(csModuleFile & "Save_Data_to_file_After_Filters ex: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' iStep 1 writes every point; a larger step writes each block's min and max in time order.
    ''' Lines are numbered from 0 as the reader expects, and the trailer's rate and sample count
    ''' follow the lines written.
    ''' </summary>
    Private Sub Write_After_Filters_File(ByVal sName As String, ByVal iStep As Integer)
        Dim f As Integer = FreeFile(), i, j, iLo, iHi As Integer, m As Integer = 0
        FileOpen(f, sName, OpenMode.Output)
        For i = 0 To iCmax
            PrintLine(f, Caption_File_Data(i))
        Next
        PrintLine(f, "-999999  0  0  0  0   10000000")
        For i = 0 To iBase_Filters_Data_Size Step iStep
            iLo = i : iHi = i
            For j = i + 1 To Math.Min(i + iStep - 1, iBase_Filters_Data_Size)
                If fBase_Filters_Data(j) < fBase_Filters_Data(iLo) Then iLo = j
                If fBase_Filters_Data(j) > fBase_Filters_Data(iHi) Then iHi = j
            Next
            Dim jMinMax() As Integer = {Math.Min(iLo, iHi), Math.Max(iLo, iHi)}
            For j = 0 To Math.Min(1, iStep - 1)
                PrintLine(f, m & " " & fBase_Filters_Data(jMinMax(j)).ToString(sWeight_Format))
                m += 1
            Next
        Next
        PrintLine(f, "-1, -1")
        For i = 0 To iEmax
            Select Case i
                Case 2 : PrintLine(f, "Effective Rate: " & (Master_M_Form.gfContinuation_ms2 / m).ToString("0.000") & " (ms)")
                Case 9 : PrintLine(f, "Samples: " & m)
                Case Else : PrintLine(f, GlobalConsts.End_File_Data(i))
            End Select
        Next
        FileClose(f)
    End Sub

End Class
