' COMport_DirectUSB: the serial port class both programs talk to the board through. Port n is the
' serial port "COM" & n, opened with System.IO.Ports.SerialPort. ReadCOM(n) waits up to ReadTimeout_ms
' for n bytes and returns how many came; InputStreamString is then the whole n-byte buffer as text,
' NUL-padded after those bytes, which callers cut with Substring(0, count). Errors carry the messages
' the callers compare.
' The USB path (FTDI D2XX, opened by serial number) has no driver here: the device list is empty.
Imports System.IO.Ports

Public Class COMport_DirectUSB

    Public Enum DataParity
        Parity_None = 0
        Parity_Odd = 1
        Parity_Even = 2
        Parity_Mark = 3
        Parity_Space = 4
    End Enum

    Public Enum DataStopBit
        StopBit_1 = 1
        StopBit_2 = 2
    End Enum

    <Flags()> Public Enum EventMasks
        RxChar = &H1
        RXFlag = &H2
        TxBufferEmpty = &H4
        ClearToSend = &H8
        DataSetReady = &H10
        CarrierDetect = &H20
        Break = &H40
        StatusError = &H80
        Ring = &H100
    End Enum

    Public Event DataReceived(ByVal Source As COMport_DirectUSB, ByVal DataBuffer() As Byte)
    Public Event TxCompleted(ByVal Source As COMport_DirectUSB)
    Public Event CommEvent(ByVal Source As COMport_DirectUSB, ByVal Mask As EventMasks)

    Public Const FT_OK As Integer = 0
    Public Const FT_DEVICE_NOT_FOUND As Integer = 2
    Private Const ReadTimeout_ms As Integer = 100
    Private Const WriteTimeout_ms As Integer = 1000

    Public sPortType As String = "COM"  ' "COM" or "USB"
    Public SerialNumber As String = ""  ' USB device to open when sPortType is not "COM"
    Public Port As Integer
    Private sp As SerialPort
    Private abRx() As Byte = New Byte() {}

    Public Sub Open(ByVal Port As Integer, ByVal BaudRate As Integer, ByVal DataBit As Integer, ByVal Parity As DataParity, ByVal StopBit As DataStopBit, ByVal BufferSize As Integer)
        Close()
        Me.Port = Port
        If sPortType <> "COM" Then Throw New ApplicationException("Unable to open USB device " & SerialNumber)
        Dim p As New SerialPort("COM" & Port, BaudRate, CType(Parity, IO.Ports.Parity), DataBit, CType(StopBit, StopBits))
        If BufferSize > 0 Then p.ReadBufferSize = BufferSize
        p.WriteTimeout = WriteTimeout_ms
        Try
            p.Open()
        Catch ex As Exception
            p.Dispose()
            Throw New ApplicationException("Unable to open COM" & Port, ex)
        End Try
        sp = p
    End Sub

    Public Sub Close()
        If sp Is Nothing Then Exit Sub
        Try
            sp.Close()
        Catch
        End Try
        sp = Nothing
    End Sub

    Private Sub CheckOpen()
        If sp Is Nothing OrElse Not sp.IsOpen Then Throw New ApplicationException("Please initialize and open port before using this method")
    End Sub

    Public Sub WriteCOM(ByVal Buffer As String)
        CheckOpen()
        Dim ab() As Byte = Text.Encoding.ASCII.GetBytes(Buffer)
        Try
            sp.Write(ab, 0, ab.Length)
        Catch ex As Exception
            Throw New ApplicationException("Write Error - Bytes Written 0 of " & ab.Length, ex)
        End Try
        RaiseEvent TxCompleted(Me)
    End Sub

    ' Writes, then returns only once the characters have had time to leave the line (10 bits each).
    Public Sub WriteCOM_New(ByVal Buffer As String)
        WriteCOM(Buffer)
        Threading.Thread.Sleep(1 + (Buffer.Length * 10000) \ sp.BaudRate)
    End Sub

    Public Function ReadCOM(ByVal Bytes2Read As Integer) As Integer
        CheckOpen()
        abRx = New Byte(Bytes2Read - 1) {}
        Dim got As Integer
        Dim sw As Stopwatch = Stopwatch.StartNew()
        Try
            Do While got < Bytes2Read
                Dim left As Integer = ReadTimeout_ms - CInt(sw.ElapsedMilliseconds)
                If left <= 0 Then Exit Do
                sp.ReadTimeout = left
                got += sp.Read(abRx, got, Bytes2Read - got)
            Loop
        Catch ex As TimeoutException
        Catch ex As Exception
            Throw New ApplicationException("Read Error: ReadFile error 0", ex)
        End Try
        If got = 0 Then Throw New ApplicationException("Read Error: Timeout error")
        Dim ab(got - 1) As Byte
        Array.Copy(abRx, ab, got)
        RaiseEvent CommEvent(Me, EventMasks.RxChar)
        RaiseEvent DataReceived(Me, ab)
        Return got
    End Function

    Public Function Read(ByVal Bytes2Read As Integer) As Integer
        Return ReadCOM(Bytes2Read)
    End Function

    Public ReadOnly Property InputStreamString() As String
        Get
            Return Text.Encoding.ASCII.GetString(abRx)
        End Get
    End Property

    Public Sub ClearInputBuffer()
        Try
            If sp IsNot Nothing AndAlso sp.IsOpen Then sp.DiscardInBuffer()
        Catch
        End Try
    End Sub

    ' FTDI D2XX device list: no D2XX driver exists here, so there are no USB devices.
    Public Shared Function FT_CreateDeviceInfoList(ByRef NumDevs As Integer) As Integer
        NumDevs = 0
        Return FT_DEVICE_NOT_FOUND
    End Function

    Public Shared Function FT_GetDeviceInfoDetail(ByVal Index As Integer, ByRef Flags As Integer, ByRef DevType As Integer, ByRef ID As Integer, ByRef LocID As Integer, ByRef SerialNumber As String, ByRef Description As String, ByRef ftHandle As Integer) As Integer
        Return FT_DEVICE_NOT_FOUND
    End Function

End Class
