Imports System.Globalization
Imports System.IO.Ports

''' <summary>
''' Drives the data loggers on the serial bus (protocol 11). Each call sends one command line
''' "#AA" &amp; command to the logger at the two-digit bus address AA and reads its reply line,
''' "!AA" &amp; data, or "?AA" &amp; reason when the logger refuses. SPort is set up, opened and
''' closed by frmMain; a logger that does not answer in time raises TimeoutException.
''' </summary>
Public Class clsLoggerInterface
    Public SPort As New SerialPort With {.ReadTimeout = 1000, .WriteTimeout = 1000}
    Public ProtocolID As Long = 11
    Public dataloggers As New List(Of clsDatalogger)

    ' Scan_BUS asks each of these addresses with a short timeout, so that a whole poll stays well
    ' inside the 3 s tick.
    Private Const LastBusAddress As Integer = 3
    Private Const ScanTimeout As Integer = 100
    Private ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture

    ''' <summary>Sends one command to the logger at address and returns the data of its reply.</summary>
    Private Function Command(ByVal address As Integer, ByVal cmd As String) As String
        Dim tag As String = address.ToString("00")
        SPort.DiscardInBuffer()
        SPort.Write("#" & tag & cmd & vbLf)
        Do
            Dim reply As String = SPort.ReadLine()
            If reply.StartsWith("!" & tag) Then Return reply.Substring(3)
            If reply.StartsWith("?" & tag) Then Throw New IO.IOException("Logger " & tag & " refused " & cmd & ": " & reply.Substring(3))
        Loop
    End Function

    ''' <summary>28 characters, the 4-digit version in characters 25 to 28.</summary>
    Function ReadLoggerVersion(ByVal address As Integer) As String
        Return Command(address, "VERSION")
    End Function

    ''' <summary>"1" when the logger holds a config, "0" when it does not.</summary>
    Function CFGEXIST(ByVal address As Integer) As String
        Return Command(address, "CFGEXIST")
    End Function

    ''' <summary>The name in characters 1 to 20, the serial in 21 to 26.</summary>
    Function ReadInfo(ByVal address As Integer) As String
        Return Command(address, "INFO")
    End Function

    Function ReadTotalChannel(ByVal address As Integer) As Integer
        Return CInt(Command(address, "CHANNELS"))
    End Function

    ''' <summary>Channel j as it was written, less its two address characters.</summary>
    Function ReadChannelDiscription(ByVal address As Integer, ByVal channel As Integer) As String
        Return Command(address, "CHANNEL " & channel)
    End Function

    ''' <summary>The logger's clock as "yyyy/MM/dd HH:mm:ss".</summary>
    Function GetDateTime(ByVal address As Integer) As String
        Return Command(address, "DATETIME")
    End Function

    ''' <summary>The log interval in minutes.</summary>
    Function GetInterval(ByVal address As Integer) As Long
        Return CLng(Command(address, "INTERVAL"))
    End Function

    Function GetUnreadLogCount(ByVal address As Integer) As Integer
        Return CInt(Command(address, "LOGCOUNT"))
    End Function

    Sub SetLoggerName(ByVal address As Integer, ByVal name As String)
        Command(address, "SETNAME " & name)
    End Sub

    Sub SetLoggerSerial(ByVal address As Integer, ByVal serial As String)
        Command(address, "SETSERIAL " & serial)
    End Sub

    Sub SetLoggerTotalchannel(ByVal address As Integer, ByVal total As Integer)
        Command(address, "SETCHANNELS " & total)
    End Sub

    ''' <summary>Adds one channel line, such as "0C02011 1.00 0.00".</summary>
    Sub SetLoggerChannelDiscription1Sensor(ByVal address As Integer, ByVal description As String)
        Command(address, "ADDCHANNEL " & description)
    End Sub

    Sub deleteAllChannel(ByVal address As Integer)
        Command(address, "DELCHANNELS")
    End Sub

    Sub SetDateTime(ByVal address As Integer, ByVal value As DateTime)
        Command(address, "SETDATETIME " & value.ToString("yyyy/MM/dd HH:mm:ss", Inv))
    End Sub

    Sub SetInterval(ByVal address As Integer, ByVal minutes As Integer)
        Command(address, "SETINTERVAL " & minutes)
    End Sub

    ''' <summary>Restarts the logger with the config just written.</summary>
    Sub RESETLOGGER(ByVal address As Integer)
        Command(address, "RESET")
    End Sub

    Sub Clear_JalbetecLogs(ByVal address As Integer)
        Command(address, "CLEARLOGS")
    End Sub

    ''' <summary>
    ''' Rebuilds dataloggers from the loggers that answer on the bus, each with one sensor for
    ''' each configured channel, named through frmMain's ID tables.
    ''' </summary>
    Sub Scan_BUS()
        dataloggers.Clear()
        Dim timeout As Integer = SPort.ReadTimeout
        SPort.ReadTimeout = ScanTimeout
        Try
            For address As Integer = 0 To LastBusAddress
                Dim logger As New clsDatalogger With {.Address = address}
                Try
                    For j As Integer = 0 To ReadTotalChannel(address) - 1
                        Dim channel As String = ReadChannelDiscription(address, j)
                        logger.Sensors.Add(New clsSensor With {
                            .Sensor_Name = frmMain.PTN_ID_to_Name(Val("&h" & Mid(channel, 1, 2))),
                            .Sensor_Unit = frmMain.PTN_ID_to_Unit(Val("&h" & Mid(channel, 3, 2)))})
                    Next
                    dataloggers.Add(logger)
                Catch ex As TimeoutException
                End Try
            Next
        Finally
            SPort.ReadTimeout = timeout
        End Try
    End Sub

    ''' <summary>Sets each sensor's Sensor_Value to its channel's current value.</summary>
    Sub ReadChannels()
        For Each logger As clsDatalogger In dataloggers
            Dim values() As String = Command(logger.Address, "VALUES").Split(" "c)
            For j As Integer = 0 To logger.Sensors.Count - 1
                logger.Sensors(j).Sensor_Value = values(j)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Reads the oldest unread log of the first logger found, which then counts as read, into
    ''' item 0 as "yyyy/MM/dd,HH:mm:ss,&lt;each channel's value&gt;", or "" when none is left.
    ''' </summary>
    Function Read_a_log() As String()
        Dim log As String = Command(dataloggers(0).Address, "READLOG")
        If log <> "" Then LogDatetime = DateTime.ParseExact(Left(log, 19), "yyyy/MM/dd,HH:mm:ss", Inv)
        Return {log}
    End Function
End Class

Public Class clsDatalogger
    Public Address As Integer
    Public Sensors As New List(Of clsSensor)
End Class

Public Class clsSensor
    Public Sensor_Name As String
    Public Sensor_Unit As String
    Public Sensor_Value As String
End Class

Public Module modLogger
    ''' <summary>Date and time of the log that Read_a_log returned last; names the day's CSV.</summary>
    Public LogDatetime As DateTime
End Module
