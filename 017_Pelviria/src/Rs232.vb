Imports System.IO.Ports

''' <summary>
''' A serial (COM) port as the pole display drives it: set Port and the line settings, Open, raise
''' Dtr/Rts, Write text, Close. Port is the COM port number (1 is COM1).
''' </summary>
Public Class Rs232

    Public Enum DataStopBit
        StopBit_1 = 1
        StopBit_2 = 2
    End Enum

    Public Enum DataParity
        Parity_None = 0
        Parity_Odd = 1
        Parity_Even = 2
        Parity_Mark = 3
    End Enum

    ''' <summary>Overlapped (asynchronous) or plain blocking writes; SerialPort writes block either way.</summary>
    Public Enum Mode
        NonOverlapped
        Overlapped
    End Enum

    Private ReadOnly _serialPort As New SerialPort()

    Public Property Port As Integer
    Public Property BaudRate As Integer = 9600
    Public Property DataBit As Integer = 8
    Public Property StopBit As DataStopBit = DataStopBit.StopBit_1
    Public Property Parity As DataParity = DataParity.Parity_None
    ''' <summary>Read and write timeout in milliseconds.</summary>
    Public Property Timeout As Integer = 500
    Public Property WorkingMode As Mode = Mode.NonOverlapped

    Public ReadOnly Property IsOpen As Boolean
        Get
            Return _serialPort.IsOpen
        End Get
    End Property

    Public Property Dtr As Boolean
        Get
            Return _serialPort.DtrEnable
        End Get
        Set(value As Boolean)
            _serialPort.DtrEnable = value
        End Set
    End Property

    Public Property Rts As Boolean
        Get
            Return _serialPort.RtsEnable
        End Get
        Set(value As Boolean)
            _serialPort.RtsEnable = value
        End Set
    End Property

    Public Sub Open()
        _serialPort.PortName = "COM" & Port
        _serialPort.BaudRate = BaudRate
        _serialPort.DataBits = DataBit
        _serialPort.StopBits = If(StopBit = DataStopBit.StopBit_2, StopBits.Two, StopBits.One)
        _serialPort.Parity = CType(CInt(Parity), Parity)
        _serialPort.ReadTimeout = Timeout
        _serialPort.WriteTimeout = Timeout
        _serialPort.Encoding = System.Text.Encoding.GetEncoding(28591)
        _serialPort.Open()
    End Sub

    Public Sub Write(ByVal text As String)
        _serialPort.Write(text)
    End Sub

    Public Sub Close()
        If _serialPort.IsOpen Then _serialPort.Close()
    End Sub

End Class
