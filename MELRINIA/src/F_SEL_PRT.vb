' F_SEL_PRT: the port selection form of both programs. It finds and remembers the board's port. The
' last port that answered is kept in LastPort.txt in the working folder (port number, baud rate, RS485
' address, one a line) and is taken again at start. When there is none, it is gone, or the caller
' marked it in COMM_PortsNotLCIC_WIM, the user picks a port in the list (or lets btnUserAction find the
' port that appears when the board is plugged in) and clicks 'Start'. Ports are the system's COMn ports
' and files named COMn in the working folder. Scan_RS_485_Address runs the main form's bus scan for an
' RS485 converter port.
Imports System.IO
Imports System.Text.RegularExpressions

Public Class F_SEL_PRT
    Inherits Form

    Private Const csLastPortFile As String = "LastPort.txt"
    Private Const csDisconnected As String = "Click when disconnected"
    Public COMM_PortsNotLCIC_WIM(255) As Integer  ' 1 = the board did not answer on this port
    Public ManualSelectedPort_flag As Boolean     ' the user picked the port and clicked 'Start'
    Public Flag_Baudrate_Auto As Integer
    Friend WithEvents lstPorts As New ListBox, btnUserAction As New Button, btnStart As New Button
    Friend cbxBaudRate As New ComboBox, ProgressBar1 As New ProgressBar
    Private PortList As New List(Of Integer), PortsWhenDisconnected As New List(Of Integer)
    Private iWait As Integer  ' 1 = waiting for the user, 2 = 'Start' clicked, 3 = form closed

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Text = "Port" : FormBorderStyle = FormBorderStyle.FixedDialog : MaximizeBox = False
        StartPosition = FormStartPosition.CenterScreen : ClientSize = New Size(310, 235)
        Dim lbl As New Label
        lbl.Text = "Port of the board:" : lbl.AutoSize = True : lbl.Location = New Point(10, 10)
        lstPorts.SetBounds(10, 30, 180, 160)
        cbxBaudRate.SetBounds(200, 30, 100, 21)
        cbxBaudRate.DropDownStyle = ComboBoxStyle.DropDownList
        cbxBaudRate.Items.AddRange(New Object() {115200, 57600, 38400, 28800, 19200})
        btnUserAction.SetBounds(200, 65, 100, 50) : btnUserAction.Text = csDisconnected
        btnStart.SetBounds(200, 140, 100, 50) : btnStart.Text = "Start" : btnStart.Enabled = False
        ProgressBar1.SetBounds(10, 205, 290, 20)
        Controls.AddRange(New Control() {lbl, lstPorts, cbxBaudRate, btnUserAction, btnStart, ProgressBar1})
    End Sub

    ' Port numbers present now: the system's COMn ports and COMn files in the working folder (links).
    Private Function Get_Ports() As List(Of Integer)
        Dim l As New List(Of Integer)
        Dim names As New List(Of String)(IO.Ports.SerialPort.GetPortNames())
        For Each f As String In Directory.GetFiles(CurDir(), "COM*")
            names.Add(Path.GetFileName(f))
        Next
        For Each s As String In names
            Dim m As Match = Regex.Match(s, "^COM(\d{1,3})$", RegexOptions.IgnoreCase)
            Dim n As Integer = 0
            If m.Success Then n = CInt(m.Groups(1).Value)
            If n >= 1 AndAlso n <= 255 AndAlso Not l.Contains(n) Then l.Add(n)
        Next
        l.Sort()
        Return l
    End Function

    ' "USB port COMn" for a USB virtual COM port (as the system's device map names it), else "SCI port COMn".
    Private Function Get_ShortPortName(ByVal port As Integer) As String
        Dim s As String = "SCI port COM"
        Try
            Using k As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("HARDWARE\DEVICEMAP\SERIALCOMM")
                For Each v As String In k.GetValueNames()
                    If CStr(k.GetValue(v)) = "COM" & port AndAlso (v.ToUpper.Contains("USB") OrElse v.ToUpper.Contains("VCP")) Then s = "USB port COM"
                Next
            End Using
        Catch
        End Try
        Return s & port
    End Function

    Public Sub ShowPorts(ByVal iSelPort As Integer)
        PortList = Get_Ports()
        lstPorts.Items.Clear()
        For Each n As Integer In PortList
            If COMM_PortsNotLCIC_WIM(n) = 1 Then
                lstPorts.Items.Add(Get_ShortPortName(n) & " - no board")
            Else
                lstPorts.Items.Add(Get_ShortPortName(n))
            End If
        Next
        lstPorts.SelectedIndex = PortList.IndexOf(iSelPort)
        btnStart.Enabled = lstPorts.SelectedIndex >= 0
        Refresh()
    End Sub

    ' Returns the port to try (0 when the user closed the form) and sets iBaudRateCur,
    ' iFirstRS485Address and sShortPortName for it.
    Public Function Get_Port_NumberFromFile() As Integer
        Dim p As Integer, b As Integer = GlobalConsts.iBaudRateCur, a As Integer
        Try
            Dim s() As String = File.ReadAllLines(csLastPortFile)
            p = CInt(s(0)) : b = CInt(s(1)) : a = CInt(s(2))
        Catch
        End Try
        cbxBaudRate.SelectedIndex = Math.Max(0, cbxBaudRate.Items.IndexOf(b))
        ShowPorts(p)
        Show() : WindowState = FormWindowState.Normal : Refresh()
        If p < 1 OrElse p > 255 OrElse COMM_PortsNotLCIC_WIM(p) = 1 OrElse Not PortList.Contains(p) Then
            iWait = 1
            Do While iWait = 1
                Application.DoEvents()
                Threading.Thread.Sleep(20)
            Loop
            If iWait <> 2 Then Return 0
            iWait = 0
            p = PortList(lstPorts.SelectedIndex)
        End If
        GlobalConsts.iBaudRateCur = CInt(cbxBaudRate.SelectedItem)
        If a < 0 Or a > 64 Then a = 0
        GlobalConsts.iFirstRS485Address = a
        GlobalConsts.sShortPortName = Get_ShortPortName(p)
        Return p
    End Function

    Public Sub Save_LastPort_Config(ByVal port As Integer)
        File.WriteAllLines(csLastPortFile, New String() {CStr(port), CStr(GlobalConsts.iBaudRateCur), CStr(GlobalConsts.iFirstRS485Address)})
    End Sub

    ' Scans the RS485 bus on the port being probed (the main form's AddressScan, shown in
    ' F_SEL_RS485Address) and sets iFirstRS485Address: 0 for a board on a direct line, else the first
    ' address found or checked by the user. Returns it, or -1 when there is none.
    Public Function Scan_RS_485_Address() As Integer
        Dim f As F_SEL_RS485Address = F_SEL_RS485Address
        f.btnStop.Enabled = True
        f.LbLPCBaudrate.Text = "PC Baudrate = " & GlobalConsts.iBaudRateCur
        f.Show() : f.Refresh()
        GlobalConsts.Flag_UserStoppedAddressScanning = False
        Dim s As String = GlobalConsts.Master_M_Form.AddressScan(0)
        If s = "RS232adr0" Then
            GlobalConsts.iFirstRS485Address = 0
        Else
            Dim a As Integer = f.Get_Selected_Address()
            If s = "UserStoppedAddScan" OrElse a < 1 Then Return -1
            GlobalConsts.iFirstRS485Address = a
        End If
        Return GlobalConsts.iFirstRS485Address
    End Function

    Private Sub lstPorts_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles lstPorts.SelectedIndexChanged
        btnStart.Enabled = lstPorts.SelectedIndex >= 0
    End Sub

    Private Sub btnStart_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnStart.Click
        If lstPorts.SelectedIndex < 0 Then Exit Sub
        ManualSelectedPort_flag = True
        If iWait = 1 Then iWait = 2
    End Sub

    ' First click (board unplugged) notes the ports; second click (plugged in) selects the new one.
    Private Sub btnUserAction_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnUserAction.Click
        If btnUserAction.Text = csDisconnected Then
            PortsWhenDisconnected = Get_Ports()
            btnUserAction.Text = "Click when connected"
            Exit Sub
        End If
        btnUserAction.Text = csDisconnected
        Dim l As New List(Of Integer)
        For Each n As Integer In Get_Ports()
            If Not PortsWhenDisconnected.Contains(n) Then l.Add(n)
        Next
        If l.Count = 0 Then
            MessageBox.Show("No new port was found.", Text, MessageBoxButtons.OK)
        Else
            COMM_PortsNotLCIC_WIM(l(0)) = 0
            ShowPorts(l(0))
        End If
    End Sub

    Private Sub F_SEL_PRT_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        If iWait = 1 Then iWait = 3
    End Sub

End Class
