''' <summary>
''' Builds the texts for a form that explains error codes, reading parameter captions and current
''' values from Master_M_Form each time the form is activated. Init_500ErrorArray quotes the
''' captions and strips their colons. It then calls Init_StartErrorArray to build the bit-coded
''' parameter-error lines, fills the odd slots of s500ErrorArray with the 4xx messages, and joins
''' everything into sTotalErrorList and its two halves. Show_Limits_data writes the shared
''' sLeftParamValue and sRightParamValue fields, so each message must be built right after the call
''' that set its values. Get_Start_ErrorList turns a bit mask into matching parameter-error lines
''' and needs the bit table that Init_StartErrorArray fills.
''' </summary>
Public Class FrmErrorDescription

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Shared scratch values that Show_Limits_data and the weight checks overwrite; each message
    ''' reads whatever the most recent assignment left here.
    ''' </summary>
    Private sLeftParamValue As String = ""
    Private sLeftParamName As String = ""
    Private sRightParamValue As String = ""
    Private sRightParamName As String = ""

    ''' <summary>
    ''' Quoted captions built in Init_500ErrorArray and reused by both the start errors and the 4xx
    ''' messages.
    ''' </summary>
    Private sValid_Weight_Limits_Min_Name As String = ""
    Private sValid_Weight_Limits_Max_Name As String = ""

    Private sMin_Time_on_Sensor_Name As String = ""
    Private sMax_Time_on_Sensor_Name As String = ""

    Private sMin_Relevant_Time_on_Scale As String = "'"
    Private sMax_Relevant_Time_on_Scale As String = "'"

    Private sSensorTimeout As String = "'"
    Private sMaxGap_time As String = ""

    Private iMAx_Error As Integer


    Private xC As Integer 'Test variable

    ''' <summary>
    ''' Slots 0 to 100; only odd slots 1 to 55 receive messages, so each message's slot is its code
    ''' minus 400.
    ''' </summary>
    Friend s500ErrorArray(100) As String
    Friend i500ErrorWidth(100) As Integer
    Friend i500ErrorHeight(100) As Integer
    ''' <summary>
    ''' Counts the lines put into the lists; Init_StartErrorArray resets it to zero on every
    ''' rebuild.
    ''' </summary>
    Friend iTotalNumberOfStrings As String = 0

    Friend sTotalErrorList As String
    Friend sTotalErrorListUpPart As String
    Friend sTotalErrorListDNPart As String
    Friend sTotalStartErrorList As String

    ''' <summary>
    ''' Slots 1 to 8 are used, one per parameter-error bit.
    ''' </summary>
    Private sStartErrorArray(33) As String
    Private iStartErrorIndexArray(33) As Integer
    ''' <summary>
    ''' Stays 33 until Init_StartErrorArray sets it to 8.
    ''' </summary>
    Private iMaxNumberOfErrors As Integer = 33
    Private iMaxIntegralError As Integer = 9999999
    Private iMaxErrorNumber As Integer = 0

    Private Sub FrmErrorDescription_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        ' Clears the global flag once the form is closed, so the flag reads False from then on.
        Flag_Frm_ErrorDescription_OPEN = False
    End Sub


    Private Sub FrmErrorDescription_Activated(ByVal sender As Object, _
                ByVal e As System.EventArgs) Handles MyBase.Activated
        ' Runs on every activation, so the texts always reflect the current values on
        ' Master_M_Form.
        Init_500ErrorArray()
        xC = xC + 1
        Me.Top = 0
    End Sub


    Public Sub Init_500ErrorArray()
        Dim iCounter As Integer
        Dim iCounter_1 As Integer

        ' Wraps the group caption and field caption in single quotes, e.g. 'Group/Min' once colons
        ' are removed below.
        sValid_Weight_Limits_Min_Name = "'" + Master_M_Form.GrWeight_Limits.Text + _
                                        "/" + Master_M_Form.LbLMinWeight.Text + "'"

        sValid_Weight_Limits_Max_Name = "'" + Master_M_Form.GrWeight_Limits.Text + _
                                        "/" + Master_M_Form.LbLMaxWeight.Text + "'"

        sMin_Time_on_Sensor_Name = "'" + Master_M_Form.LbLSensorMinTime.Text + "'"
        sMax_Time_on_Sensor_Name = "'" + Master_M_Form.LbLSensorMaxTime.Text + "'"

        sMin_Relevant_Time_on_Scale = "'" + Master_M_Form.LbLMinTimeOnScale.Text + "'"
        sMax_Relevant_Time_on_Scale = "'" + Master_M_Form.LbLMaxTimeOnScale.Text + "'"

        sSensorTimeout = "'" + Master_M_Form.LbLSensorTimeout.Text + "'"
        sMaxGap_time = "'" + Master_M_Form.LbLMax_Gap_Time.Text + "'"

        'Erase !
        sValid_Weight_Limits_Min_Name = sValid_Weight_Limits_Min_Name.Replace(":", "")
        sValid_Weight_Limits_Max_Name = sValid_Weight_Limits_Max_Name.Replace(":", "")

        sMin_Time_on_Sensor_Name = sMin_Time_on_Sensor_Name.Replace(":", "")
        sMax_Time_on_Sensor_Name = sMax_Time_on_Sensor_Name.Replace(":", "")

        sMin_Relevant_Time_on_Scale = sMin_Relevant_Time_on_Scale.Replace(":", "")
        sMax_Relevant_Time_on_Scale = sMax_Relevant_Time_on_Scale.Replace(":", "")
        sSensorTimeout = sSensorTimeout.Replace(":", "")
        sMaxGap_time = sMaxGap_time.Replace(":", "")

        ' Must come after the captions are built and stripped, because the start-error lines copy
        ' these fields.
        Init_StartErrorArray()

        Frm_ErrorDescription.i500ErrorHeight(0) = 350


        s500ErrorArray(1) = "401 - Incorrect Activation Code"

        ' With no result weight the " = value" part is left out of messages 403, 405 and 423.
        If sActual_result_weight <> "" Then
            sLeftParamValue = " = " + CStr(sActual_result_weight)
        Else
            sLeftParamValue = ""
        End If
        sRightParamValue = " = " + Master_M_Form.txtMinWeight.Text
        sRightParamName = sValid_Weight_Limits_Min_Name

        s500ErrorArray(3) = "403 Actual result weight " + sLeftParamValue + _
                            " too low (< " + sRightParamName + " parameter " + sRightParamValue + ")"

        sRightParamValue = "= " + Master_M_Form.txtMaxWeight.Text
        sRightParamName = sValid_Weight_Limits_Max_Name

        s500ErrorArray(5) = "405 Actual result weight " + sLeftParamValue + _
                            " too high (> " + sRightParamName + " parameter " + sRightParamValue + ")"



        ' Overwrites both scratch values, so 407 shows the on-scale time and its minimum only when
        ' LbLErrorCode is above zero.
        Show_Limits_data(Master_M_Form.LbLOn_scale_Time.Text, _
                         Master_M_Form.txtMinTimeOnScale.Text)

        s500ErrorArray(7) = "407 The Relevant Time that the package was alone on the scale " + sLeftParamValue + _
                             " was too small (< " + sMin_Relevant_Time_on_Scale + " " + sRightParamValue + ")"

        Show_Limits_data(Master_M_Form.LbLOn_scale_Time.Text, _
                         Master_M_Form.txtMaxTimeOnScale.Text)

        s500ErrorArray(9) = "409 Relevant time on scale is too high (> " + sMax_Relevant_Time_on_Scale + " parameter)"

        s500ErrorArray(11) = "411 Actual IN-sensor time is too low (< " + sMin_Time_on_Sensor_Name + " parameter)"

        s500ErrorArray(13) = "413 Actual IN-sensor time is too high (> " + sMax_Time_on_Sensor_Name + " parameter)"

        s500ErrorArray(15) = "415 Actual OUT-sensor time is too low (< " + sMin_Time_on_Sensor_Name + " parameter)"

        s500ErrorArray(17) = "417 Actual OUT-sensor time is too high (> " + sMax_Time_on_Sensor_Name + " parameter)"

        s500ErrorArray(19) = "419 IN-sensor covered for more time than specified by the " + sSensorTimeout + " parameter"

        s500ErrorArray(21) = "421 OUT-sensor covered for more time than specified by the " + sSensorTimeout + " parameter"

        ' Recomputed because the Show_Limits_data calls above replaced the weight value.
        If sActual_result_weight <> "" Then
            sLeftParamValue = " = " + CStr(sActual_result_weight)
        Else
            sLeftParamValue = ""
        End If

        ' Unlike the limits set by Show_Limits_data, this value is shown whatever the error code.
        sRightParamValue = " = " + sMax_Auto_Zero_limit

        s500ErrorArray(23) = "423 Actual result weight " + sLeftParamValue + " < 'Max.Auto Zero' parameter " + sRightParamValue

        s500ErrorArray(25) = "425 - A/D Underflow"

        s500ErrorArray(27) = "427 - A/D Overflow"

        s500ErrorArray(29) = "429 - Initial weight is outside the Auto Zero limits [" + _
              Master_M_Form.txtZeroMin.Text + ", " + Master_M_Form.txtZeroMax.Text + "]. (Refer to the 'General' tab.)"

        s500ErrorArray(31) = "431 Missing OUT-sensor indication expected after an IN-sensor indication"

        ' The line feed and carriage return split message 433 over two lines, and the next line is
        ' indented to match.
        s500ErrorArray(33) = "433 There is an indication from both sensors as if they are covered." + ControlChars.Lf + ControlChars.Cr
        s500ErrorArray(33) += "            Please check the 'Sensor Polarity' parameter in the 'General' tab."


        ' For 435 the left value is the Ignore IN time; the between-sensors time goes into
        ' sRightParamValue, which 435 does not print.
        Show_Limits_data(Master_M_Form.txtIgnoreIN_time.Text, _
                         Master_M_Form.LbLBetweenSensorsTime.Text)


        s500ErrorArray(35) = "435 - 'Ignore IN' parameter" + sLeftParamValue + " is too high."

        Show_Limits_data(Master_M_Form.LbLBetweenSensorsTime.Text, _
                            Master_M_Form.txtMinTBS.Text)

        s500ErrorArray(37) = "437 - Actual time between sensors" + sLeftParamValue + _
                          " is too small (< 'TBS Alert' parameter)" + sRightParamValue + "."

        s500ErrorArray(39) = "439 - More than two boxes on the scale."

        s500ErrorArray(41) = "441 - There was no Relevant Time that the package was alone on the scale."

        s500ErrorArray(43) = "443 - Output2 Queue Overflow"

        s500ErrorArray(45) = "445 - Output3 Queue Overflow"

        s500ErrorArray(47) = "447 - Abnormal IN-sensor indication"

        s500ErrorArray(49) = "449 - Abnormal OUT-sensor indication"

        s500ErrorArray(51) = "451 - 3 successive boxes without cease (free scale) in between"

        ' The empty right side only yields " = " in sRightParamValue, which message 453 does not
        ' use.
        Show_Limits_data(Master_M_Form.txtMax_Gap_Time.Text, "")

        s500ErrorArray(53) = "453 - Max. Gap Time parameter " + sLeftParamValue + " is too high"

        s500ErrorArray(55) = "455 - Gap Error "


        i500ErrorHeight(37) = 151


        'Determine sizes

        iCounter_1 = 0
        ' Finds the highest filled slot; with the messages above that is 55.
        For iCounter = 1 To 100
            If s500ErrorArray(iCounter) <> "" Then
                iCounter_1 = iCounter
            End If
        Next iCounter

        'Set lengths of lines
        For iCounter = 1 To 100

            ' Gives every row the same height of 43.
            i500ErrorHeight(iCounter) = 43

        Next iCounter

        i500ErrorHeight(0) = 555

        ' The start-error lines always head the full list.
        sTotalErrorList = sTotalStartErrorList

        sTotalErrorListUpPart = ""
        sTotalErrorListDNPart = ""

        ' Odd slots only, matching the slots filled above.
        For iCounter = 1 To iCounter_1 Step 2

            If s500ErrorArray(iCounter) <> "" Then
                sTotalErrorList = sTotalErrorList + ControlChars.Lf + ControlChars.Cr + "   " + s500ErrorArray(iCounter)
                iTotalNumberOfStrings = iTotalNumberOfStrings + 1

                ' Uses real division: with 55 as the top slot the cut is 27.5, so slots 1 to 27
                ' (14 messages) go to the upper part and 29 to 55 (14 messages) to the lower.
                If iCounter <= iCounter_1 / 2 Then
                    sTotalErrorListUpPart = sTotalErrorListUpPart + ControlChars.Lf + ControlChars.Cr + "   " + s500ErrorArray(iCounter)

                Else
                    sTotalErrorListDNPart = sTotalErrorListDNPart + ControlChars.Lf + ControlChars.Cr + "   " + s500ErrorArray(iCounter)

                End If

            End If


        Next iCounter
        ' With the current messages the total is 8 start lines, 28 messages and these 3, which
        ' makes 39.
        iTotalNumberOfStrings = iTotalNumberOfStrings + 3 ' One for start and two for end


        ' With 8 start errors and top slot 55 this gives 63, so height slot 0 becomes 630.
        iMAx_Error = iMaxNumberOfErrors + iCounter_1

        'Share variables
        i500ErrorHeight(0) = iMAx_Error * 10


    End Sub


    Private Sub Init_StartErrorArray()

        ' Each line starts with its bit value (2, 4, 8 up to 256) so it can be matched to the mask
        ' read by Get_Start_ErrorList.
        sStartErrorArray(1) = "  2 - Parameter Error: " + _
                               sMin_Relevant_Time_on_Scale + " > " + _
                               sMax_Relevant_Time_on_Scale


        sStartErrorArray(2) = "  4 - Parameter Error: " + _
                              sValid_Weight_Limits_Min_Name + " > " + _
                              sValid_Weight_Limits_Max_Name

        sStartErrorArray(3) = "  8 - Parameter Error: " + _
                              sValid_Weight_Limits_Max_Name + " > " + _
                              "'Maximum Applied Capacity' = " + CStr(Master_M_Form.fMaximumLoad)

        sStartErrorArray(4) = " 16 - Parameter Error: " + _
                             sMax_Time_on_Sensor_Name + " >= " + _
                             sSensorTimeout

        sStartErrorArray(5) = " 32 - Parameter Error: " + _
                              sMin_Time_on_Sensor_Name + " >= " + _
                              sMax_Time_on_Sensor_Name


        sStartErrorArray(6) = " 64 - Parameter Error: " + _
                              sValid_Weight_Limits_Min_Name + " < " + _
                              "'Max. Auto Zero'"

        sStartErrorArray(7) = "128 - Parameter Error: " + _
                              "'TBS Alert' should be < 'TBS Large'"


        ' The trailing line break adds an empty line after the last start error.
        sStartErrorArray(8) = "256 - Parameter Error: " + _
                               sMax_Time_on_Sensor_Name + " <= " + _
                               sMaxGap_time + ControlChars.Lf + ControlChars.Cr

        ' Limits every later loop over start errors, including the one in Get_Start_ErrorList, to
        ' these eight entries.
        iMaxNumberOfErrors = 8

        Dim iCounter As Integer

        sTotalStartErrorList = ""
        iTotalNumberOfStrings = 0
        For iCounter = 1 To iMaxNumberOfErrors
            ' Stores 2, 4, 8 up to 256 for entries 1 to 8; bit value 1 has no entry.
            iStartErrorIndexArray(iCounter) = 2 ^ iCounter
            iMaxIntegralError = iMaxIntegralError + iStartErrorIndexArray(iCounter)
            sTotalStartErrorList = sTotalStartErrorList + ControlChars.Lf + ControlChars.Cr + "   " + sStartErrorArray(iCounter)
            iTotalNumberOfStrings = iTotalNumberOfStrings + 1
        Next iCounter


        ' Repaints the form so it shows the rebuilt texts.
        Me.Refresh()
    End Sub

    Public Function Get_Start_ErrorList(ByVal iStart_Err_List As Integer) As String
        Dim iCounter As Integer
        Dim i_Result As Integer
        Dim sStartErrorList As String = ""


        '   Calculate the bits
        '-------------------------------

        ' Check each bit
        For iCounter = 1 To iMaxNumberOfErrors

            ' A nonzero AND means the mask contains this entry's bit.
            i_Result = iStart_Err_List And iStartErrorIndexArray(iCounter)

            ' If bit is high
            If i_Result <> 0 Then
                sStartErrorList = sStartErrorList + ControlChars.Lf + ControlChars.Cr + "   " + sStartErrorArray(iCounter)
            End If
        Next iCounter
        Get_Start_ErrorList = sStartErrorList

    End Function

    ''' <summary>
    ''' Sets both scratch values to " = " plus the given text only when the numeric error code on
    ''' Master_M_Form is above zero; otherwise both become empty. CDbl throws if that label's text
    ''' is not a number.
    ''' </summary>
    Public Sub Show_Limits_data(ByVal sLeftData As String, _
                                ByVal sRightData As String)

        If CDbl(Master_M_Form.LbLErrorCode.Text) > 0 Then
            sLeftParamValue = " = " + sLeftData
            sRightParamValue = " = " + sRightData
        Else
            sLeftParamValue = ""
            sRightParamValue = ""
        End If


    End Sub


End Class
