' Stand-in for the weather-station data logger, a device: a console program that answers the
' commands of clsLoggerInterface for one logger at bus address 00 on a serial line.
' It keeps a name, serial, channel lines, interval, a running clock, whether a config is held
' (none at its start) and its logs. Usage: LoggerStandIn.exe <port> [ms in one logger minute]
Imports System.Globalization
Imports System.IO.Ports

Module LoggerStandIn
    Const Identity As String = "SIMULATED WEATHER LOGGER0006"
    ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture
    Dim MinuteMs As Double = 60000
    Dim Watch As Stopwatch = Stopwatch.StartNew()
    Dim ClockBase As DateTime = Now
    Dim Name As String = "", Serial As String = "", Total As Integer, Interval As Integer = 1
    Dim Channels As New List(Of String)
    Dim Held As Boolean, NextLog As DateTime
    Dim Logs As New List(Of String), Unread As Integer

    Sub Main(ByVal args() As String)
        If args.Length > 1 Then MinuteMs = CDbl(args(1))
        Dim port As New SerialPort(args(0))
        port.Open()
        Do
            Dim request As String = port.ReadLine()
            ' Only address 00 is on this bus: other addresses get no answer.
            If request.StartsWith("#00") Then
                Dim reply As String
                Try
                    reply = "!00" & Answer(request.Substring(3))
                Catch ex As Exception
                    reply = "?00" & ex.Message
                End Try
                port.Write(reply & vbLf)
            End If
        Loop
    End Sub

    ''' <summary>The logger's clock, which runs on from the last time it was set.</summary>
    Function Clock() As DateTime
        Return ClockBase.AddMinutes(Watch.Elapsed.TotalMilliseconds / MinuteMs)
    End Function

    ''' <summary>The next log falls on the clock's next whole interval.</summary>
    Sub Schedule()
        Dim t As DateTime = Clock()
        NextLog = t.Date.AddMinutes((Math.Floor(t.TimeOfDay.TotalMinutes / Interval) + 1) * Interval)
    End Sub

    ''' <summary>Records each log whose time has come, with the values of its own time.</summary>
    Sub Record()
        Do While Held AndAlso NextLog <= Clock()
            Logs.Add(NextLog.ToString("yyyy/MM/dd,HH:mm:ss", Inv) & "," & String.Join(",", Values(NextLog)))
            NextLog = NextLog.AddMinutes(Interval)
        Loop
    End Sub

    ''' <summary>
    ''' Each channel's value at time t: a simulated reading that changes with the clock, times the
    ''' channel's factor, plus its offset. A channel line is "AANNUUZ factor offset".
    ''' </summary>
    Function Values(ByVal t As DateTime) As String()
        Dim result As New List(Of String)
        For Each line As String In Channels
            Dim parts() As String = line.Split(" "c)
            Dim reading As Double = 20 + 10 * Math.Sin(t.TimeOfDay.TotalMinutes / 30 + CInt("&H" & Left(line, 2)))
            result.Add((reading * Double.Parse(parts(1), Inv) + Double.Parse(parts(2), Inv)).ToString("0.00", Inv))
        Next
        Return result.ToArray()
    End Function

    ''' <summary>Carries out one command and returns the data of its reply.</summary>
    Function Answer(ByVal request As String) As String
        Record()
        Dim parts() As String = request.Split(New Char() {" "c}, 2)
        Dim arg As String = If(parts.Length > 1, parts(1), "")
        Select Case parts(0)
            Case "VERSION" : Return Identity
            Case "CFGEXIST" : Return If(Held, "1", "0")
            Case "INFO" : Return Name.PadRight(20) & Serial.PadRight(6)
            Case "CHANNELS" : Return Total.ToString()
            Case "CHANNEL" : Return Channels(CInt(arg)).Substring(2)
            Case "DATETIME" : Return Clock().ToString("yyyy/MM/dd HH:mm:ss", Inv)
            Case "INTERVAL" : Return Interval.ToString()
            Case "VALUES" : Return If(Held, String.Join(" ", Values(Clock())), "")
            Case "LOGCOUNT" : Return (Logs.Count - Unread).ToString()
            Case "READLOG"
                If Unread = Logs.Count Then Return ""
                Unread += 1
                Return Logs(Unread - 1)
            Case "SETNAME" : Name = Left(arg, 20)
            Case "SETSERIAL" : Serial = Left(arg, 6)
            Case "SETCHANNELS" : Total = CInt(arg)
            Case "ADDCHANNEL" : Channels.Add(arg)
            Case "DELCHANNELS"
                Channels.Clear()
                Held = False
            Case "SETDATETIME"
                ClockBase = DateTime.ParseExact(arg, "yyyy/MM/dd HH:mm:ss", Inv)
                Watch.Restart()
                Schedule()
            Case "SETINTERVAL"
                If CInt(arg) < 1 Then Throw New ArgumentException("interval below one minute")
                Interval = CInt(arg)
                Schedule()
            Case "RESET"
                Held = True
                Schedule()
            Case "CLEARLOGS"
                Logs.Clear()
                Unread = 0
            Case Else : Throw New ArgumentException("unknown command " & parts(0))
        End Select
        Return "OK"
    End Function
End Module
