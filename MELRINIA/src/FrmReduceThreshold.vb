' A dialog for lowering a time threshold. Typed text is checked against a minimum read from
' Master_M_Form and a maximum taken from the box's text at load, and Go is enabled only for valid
' input. Go copies the value to Master_M_Form, saves its config, sets two flags and reruns the
' filter search and raw-data read. Closing hides the form instead of closing it, so the same
' instance is reused.
Imports System.ComponentModel
Imports MELRINIA.GlobalConsts
Public Class FrmReduceThreshold
    Dim fTimeThreshold As Single = 0
    Friend fTimeThreshold_Max As Single = 0
    Dim Activated_form_Flag As Boolean = False

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Cancelling the close and hiding keeps the form and its fields alive for the next showing.
    ''' </summary>
    Private Sub FrmReduceThreshold_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Me.Hide()
        e.Cancel = True
    End Sub

    Private Sub FrmReduceThreshold_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed

    End Sub

    Private Sub btnGo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGo.Click
        ' The master text box is set before SaveConfigFile_LWM, so the saved configuration holds
        ' the new value.
        Master_M_Form.txtTimeThreshold.Text = txtTimeThreshold.Text
        Master_M_Form.SaveConfigFile_LWM(Nothing)

        Master_M_Form.fTimeThreshold = txtTimeThreshold.Text
        Me.Hide()

        ' Rev 1.3 Recompute filters in real-time
        Master_M_Form.Flag_CorrectTimeThreshold = True ' ELRELIO reduce threshold
        Master_M_Form.Flag_TimeThreshold_Too_Large = True ' ELRELIO increase threshold
        Master_M_Form.Run_Find_Best_Filters()
        Master_M_Form.Frm_Find_Best_Filters.Read_Raw_data()
        ' End Rev 1.3
    End Sub

    ''' <summary>
    ''' Returns True only for trimmed numeric text with Min &lt;= value &lt;= Max, and sets
    ''' btnGo.Enabled to the same result; for example, Min 0.5, Max 2 and text "3" shows the range
    ''' message and disables Go.
    ''' </summary>
    Public Function Txt_box_Changed(ByVal sender As Object, ByVal Min As Single, ByVal Max As Single, ByVal OldValue As Single) As Boolean
        Dim sTmp As String
        Dim Flag_NumberInRang As Boolean = False
        Dim fValue As Single
        ' Before Load sets the flag, this returns False without touching the label or Go.
        If Activated_form_Flag = False Then Exit Function


        LbLErrorMessage.Text = ""

        Try
            sTmp = sender.text
            sTmp = sTmp.Trim
            If IsNumeric(sTmp) = True Then
                fValue = sTmp
                ' Gray marks a value that differs from the one present at load.
                If (fValue <> OldValue) Then
                    sender.BackColor = System.Drawing.Color.LightGray
                Else
                    sender.BackColor = System.Drawing.Color.White
                End If
                If (Min <= fValue) And (fValue <= Max) Then
                    Flag_NumberInRang = True
                Else
                    LbLErrorMessage.Text = "Value out of range " & "[" & Min & ", " & Max & " ]"
                End If
            Else
                LbLErrorMessage.Text = "Invalid Data"
            End If

            sender.Enabled = True
            sender.Focus()

            If Flag_NumberInRang Then
            End If
            btnGo.Enabled = Flag_NumberInRang

            Txt_box_Changed = Flag_NumberInRang
        Catch ex As Exception
            btnGo.Enabled = Flag_NumberInRang
            LbLErrorMessage.Text = "Invalid Data!!!"
            Txt_box_Changed = Flag_NumberInRang
        End Try
    End Function

    Private Sub txtTimeThreshold_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTimeThreshold.TextChanged
        If Txt_box_Changed(sender, Master_M_Form.fTimeThreshold_min, fTimeThreshold_Max, fTimeThreshold) Then

        End If


    End Sub

    Private Sub FrmReduceThreshold_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The maximum is the starting value, so the threshold can only be kept or lowered.
        fTimeThreshold_Max = txtTimeThreshold.Text
        fTimeThreshold = txtTimeThreshold.Text
        Activated_form_Flag = True

    End Sub
End Class
