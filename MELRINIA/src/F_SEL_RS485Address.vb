' F_SEL_RS485Address: the RS485 address form of both programs. While the main form's AddressScan scans
' the bus, it shows addresses 1..64 (chkAddressList), the PC baud rate and, through AddressesScanning,
' the boards that answered. 'Stop' hands over to manual selection: the user checks the boards'
' addresses in ChkLstbxRS485Address and clicks 'OK'. The checked addresses make the main form's RS485
' address menu.
Imports System.Text.RegularExpressions

Public Class F_SEL_RS485Address
    Inherits Form

    Friend chkAddressList(64) As CheckBox  ' index = address, 0 unused
    Friend ChkLstbxRS485Address As New CheckedListBox  ' item i = address i + 1
    Friend LbLMsg As New Label, LbLPCBaudrate As New Label, LbLTotalAddress As New Label, LbLTotalAddressNumber As New Label
    Friend WithEvents btnStop As New Button, btnOK As New Button
    Private bListShown, bOK As Boolean

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Text = "RS485 address" : FormBorderStyle = FormBorderStyle.FixedDialog : MaximizeBox = False
        StartPosition = FormStartPosition.CenterScreen : ClientSize = New Size(500, 300)
        For i As Integer = 1 To 64
            chkAddressList(i) = New CheckBox
            chkAddressList(i).Text = CStr(i) : chkAddressList(i).Tag = i : chkAddressList(i).BackColor = GlobalConsts.ColUnchecked
            chkAddressList(i).SetBounds(10 + ((i - 1) Mod 8) * 44, 10 + ((i - 1) \ 8) * 22, 42, 20)
            AddHandler chkAddressList(i).CheckedChanged, AddressOf chkAddress_CheckedChanged
            Controls.Add(chkAddressList(i))
            ChkLstbxRS485Address.Items.Add("RS485 address " & i)
        Next
        ChkLstbxRS485Address.SetBounds(370, 10, 120, 180)
        ChkLstbxRS485Address.CheckOnClick = True : ChkLstbxRS485Address.Visible = False
        LbLMsg.SetBounds(10, 195, 480, 45)
        LbLPCBaudrate.SetBounds(10, 245, 150, 20)
        LbLTotalAddress.SetBounds(170, 245, 100, 20) : LbLTotalAddress.Text = "Boards found:" : LbLTotalAddress.Visible = False
        LbLTotalAddressNumber.SetBounds(270, 245, 40, 20) : LbLTotalAddressNumber.Visible = False
        btnStop.SetBounds(320, 265, 80, 28) : btnStop.Text = "Stop"
        btnOK.SetBounds(410, 265, 80, 28) : btnOK.Text = "OK" : btnOK.Visible = False
        Controls.AddRange(New Control() {ChkLstbxRS485Address, LbLMsg, LbLPCBaudrate, LbLTotalAddress, LbLTotalAddressNumber, btnStop, btnOK})
    End Sub

    Private Sub chkAddress_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        Dim c As CheckBox = DirectCast(sender, CheckBox)
        ChkLstbxRS485Address.SetItemChecked(CInt(c.Tag) - 1, c.Checked)
    End Sub

    ' Marks the boards named in a scan reply: entries "*<address>" followed by CR.
    Public Sub AddressesScanning(ByVal sResp As String)
        Dim n As Integer
        For Each m As Match In Regex.Matches(sResp, "\*(\d+)\r")
            Dim a As Integer = CInt(m.Groups(1).Value)
            If a >= 1 AndAlso a <= 64 Then
                chkAddressList(a).BackColor = GlobalConsts.ColChecked_And_Detected
                chkAddressList(a).Checked = True
                chkAddressList(a).Enabled = False
                n += 1
            End If
        Next
        LbLTotalAddressNumber.Text = CStr(n)
        LbLTotalAddressNumber.Visible = True : LbLTotalAddress.Visible = True
    End Sub

    Public Sub Do_BackColorAddress(ByVal c As Color)
        For i As Integer = 1 To 64
            chkAddressList(i).BackColor = c
        Next
    End Sub

    Public Sub Show_Address_List(ByVal bShow As Boolean)
        bListShown = bShow : bOK = False
        ChkLstbxRS485Address.Visible = bShow : btnOK.Visible = bShow
        If Not bShow Then Exit Sub
        LbLMsg.Text = "Check the RS485 addresses of your boards, then click 'OK'."
        Show() : BringToFront()
    End Sub

    ' Waits, while the manual list is shown, for 'OK'; returns the first checked address (0 if none).
    Friend Function Get_Selected_Address() As Integer
        Do While bListShown AndAlso Not bOK AndAlso Visible
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        Show_Address_List(False)
        For i As Integer = 0 To 63
            If ChkLstbxRS485Address.GetItemChecked(i) Then Return i + 1
        Next
        Return 0
    End Function

    Private Sub btnStop_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnStop.Click
        btnStop.Enabled = False
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        bOK = True
    End Sub

    ' Closing by the user only hides the form (callers keep using it) and stops a running scan.
    Private Sub F_SEL_RS485Address_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason <> CloseReason.UserClosing Then Exit Sub
        e.Cancel = True
        Hide()
        GlobalConsts.Flag_UserStoppedAddressScanning = True
    End Sub

End Class
