Imports System.IO

''' <summary>The jobs that talk to the logger, run against the stand-in logger on LOGGER_PORT.</summary>
Public Class LoggerTests
    ''' <summary>
    ''' One log row as the CSV holds it: date, time, then exactly three values with two decimals,
    ''' one for each line that Configure writes; the optional minus lets any channel factor and
    ''' offset through.
    ''' </summary>
    Const LogLine As String = "^\d{4}/\d\d/\d\d,\d\d:\d\d:\d\d,-?\d+\.\d\d,-?\d+\.\d\d,-?\d+\.\d\d$"

    <Fact>
    Sub WriteThenRead_GivesTheConfigBack()
        ' The write and the read use two separate forms, so the second form's fields can only come
        ' from the logger and not from anything left in the first form.
        Dim form As frmMain = Started()
        OnLoggerConfig(form)
        FillConfig(form, "Station", "A12345", "")
        ' SelectedItem takes "5" only if it is one of cboInterval's items; the read later has to
        ' select the same item from the logger's INTERVAL reply.
        Ctl(form, "cboInterval").SelectedItem = "5"
        Ctl(form, "CheckBoxDatetime").Checked = True
        Run(form, "btnUpdate_Click")
        ' Taken before the write, so it is the lower bound for the clock read back; the logger's
        ' clock only runs forward from the time SETDATETIME gave it.
        Dim written As DateTime = CDate(Ctl(form, "txtdatetime").Text)
        Run(form, "btnWrite_Click")

        ' Started goes through Fresh, which closes the first form's port before making a new form,
        ' so the second form can open the same port.
        Dim other As frmMain = Started()
        OnLoggerConfig(other)
        Run(other, "btnRead_Click")
        Assert.Equal("Station", Ctl(other, "txtName").Text)
        Assert.Equal("A12345", Ctl(other, "txtserial").Text)
        Assert.Equal("3", Ctl(other, "txttotalchannel").Text)
        Assert.Equal("5", Ctl(other, "cboInterval").SelectedItem)
        ' The address column shows each channel's index, as the read fills it.
        Assert.Equal({"00", "01", "02"}, ChannelRows(other).Select(Function(r) r(0)))
        ' The logger drops each line's first two characters (the 0C of "0C22011 0.50 2.00"), so
        ' the address column cannot come back and is left out here; the codes that follow, 22 and
        ' 01, have to map back to Temperature and Celcius(C).
        Assert.Equal(Rows.Select(Function(r) r.Skip(1)), ChannelRows(other).Select(Function(r) r.Skip(1)))
        ' The stand-in's clock runs a minute each second here.
        Dim clock As DateTime = CDate(Ctl(other, "txtdatetime").Text)
        ' Thirty minutes leaves room for the seconds spent between the write and the read.
        Assert.InRange(clock, written, written.AddMinutes(30))
    End Sub

    <Fact>
    Sub Read_LoggerWithoutConfig_SaysSoAndKeepsTheFields()
        Dim form As frmMain = Started()
        ' DELCHANNELS clears Held, so CFGEXIST answers "0"; it is sent here because OnLoggerConfig
        ' closes the port that Started opened.
        form.BUS_Interface.deleteAllChannel(0)
        OnLoggerConfig(form)
        Ctl(form, "txtName").Text = "Kept"
        ' Exactly one dialog is expected, the message that no config is held, and it is closed
        ' with OK.
        Answering(Sub() Run(form, "btnRead_Click"), Press("OK"))
        Assert.Equal("Kept", Ctl(form, "txtName").Text)
        ' The early return must leave the Read button usable.
        Assert.True(Ctl(form, "btnRead").Enabled)

        ' That read leaves the port open, which the next one takes as opened.
        Configure(form.BUS_Interface)
        ' Configure has ended with RESET, which sets Held, so this read gets past the config check
        ' and fills the fields.
        Run(form, "btnRead_Click")
        Assert.Equal("Station", Ctl(form, "txtName").Text)
    End Sub

    <Fact>
    Sub Write_VersionNotMatching_StopsTheWrite()
        Dim form As frmMain = Started()
        ' Configure runs before the tab change, while the port is still open.
        Configure(form.BUS_Interface)
        OnLoggerConfig(form)
        ' The logger's VERSION reply ends in "0006" (characters 25 to 28), so "0005" must make the
        ' write refuse.
        FillConfig(form, "Other", "B00000", "0005")
        ' The single dialog is the version message; anything written after it would show up in the
        ' INFO check below.
        Answering(Sub() Run(form, "btnWrite_Click"), Press("OK"))
        ' The tab change closed the port; Open would throw on a port that is already open.
        form.BUS_Interface.SPort.Open()
        ' INFO pads the name to 20 characters, hence StartsWith; "Station" means that neither the
        ' name nor the serial was overwritten.
        Assert.StartsWith("Station", form.BUS_Interface.ReadInfo(0))
    End Sub

    <Fact>
    Sub Poll_FillsTheGridAndWritesTheOnlineFile()
        Dim form As frmMain = Started()
        ' Configure makes the logger hold a config, and VALUES answers with nothing until one is
        ' held.
        Configure(form.BUS_Interface)
        Dim online As String = TempFolder()
        ' These settings are changed after the form has loaded, so the tick has to read them anew
        ' from the registry.
        Setting("SaveOnlineInFie", "True")
        Setting("SaveLogspathOnline", online)
        ' A missing SaveLogsAuto value counts as off.
        Unset("SaveLogsAuto")
        Dim watch As Stopwatch = Stopwatch.StartNew()
        form.Timer1_Tick(form, EventArgs.Empty)
        ' Scan_BUS asks addresses 1 to 3 with a 100 ms timeout each, so a tick with one answering
        ' logger should take well under the 3 s period.
        Assert.InRange(watch.ElapsedMilliseconds, 0, 1500)

        Dim grid As DataGridView = Ctl(form, "DGRD")
        ' One row for each of logger 00's three channels, since no other address answers.
        Assert.Equal(3, grid.Rows.Count)
        Dim names = grid.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells("ChannelName").Value & "|" & r.Cells("MeasurementUnit").Value)
        ' Both the 02 and the 22 name codes turn into Temperature.
        Assert.Equal({"Temperature|Celcius(C)", "Humidity|Percent(%)", "Temperature|Celcius(C)"}, names)
        For Each row As DataGridViewRow In grid.Rows
            Assert.Matches("^-?\d+\.\d\d$", CStr(row.Cells("SensorValue").Value))
        Next
        ' Black for a poll that got answers, against red in the silent-line test.
        Assert.Equal(Color.Black, grid.ForeColor)
        ' The tick is expected to leave the timer running; it is stopped again so that no real
        ' tick interferes with later tests.
        Assert.True(Ctl(form, "Timer1").Enabled)
        Ctl(form, "Timer1").Enabled = False

        ' The online file sits in a day folder named yyyyMMdd and is named with yyyy_MM_dd.
        Dim lines() As String = File.ReadAllLines(Path.Combine(online, Format(Now, "yyyyMMdd"), "Online" & Format(Now, "yyyy_MM_dd") & ".txt"))
        ' A header line and one data line for the single tick.
        Assert.Equal(2, lines.Length)
        ' Each column is padded to 25 characters; TrimEnd drops the padding after the last column.
        Assert.Equal("Date".PadRight(25) & "Time".PadRight(25) & "Temperature".PadRight(25) & "Humidity".PadRight(25) & "Temperature", lines(0).TrimEnd())
        ' Splitting on runs of spaces leaves the date, the time, then the values from field 2 on.
        Dim fields() As String = lines(1).Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
        Assert.Equal(Now.ToString("yyyy/MM/dd"), fields(0))
        Assert.Equal(grid.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("SensorValue").Value)), fields.Skip(2))
    End Sub

    <Fact>
    Sub Poll_LoggerNotAnswering_EmptiesTheGridTurnsItRedAndGoesOn()
        OnSilentLine(
            Sub(form)
                Dim grid As DataGridView = Ctl(form, "DGRD")
                ' A row left by an earlier poll, which a tick that gets no answer has to remove.
                grid.Rows.Add("Temperature", "20.00", "Celcius(C)", Now.AddMinutes(-3).ToString("yyyy/MM/dd HH:mm:ss"))
                Dim watch As Stopwatch = Stopwatch.StartNew()
                form.Timer1_Tick(form, EventArgs.Empty)
                ' Four silent addresses at 100 ms each come to about 400 ms, well under the bound.
                Assert.InRange(watch.ElapsedMilliseconds, 0, 1500)
                Assert.Equal(0, grid.Rows.Count)
                Assert.Equal(Color.Red, grid.ForeColor)
                Assert.True(Ctl(form, "Timer1").Enabled)
                Ctl(form, "Timer1").Enabled = False
                ' Scan_BUS's Finally has put ReadTimeout back to 1000 ms, and Command keeps
                ' reading until ReadLine gives up, so a plain call on a silent line ends in
                ' TimeoutException.
                Assert.Throws(Of TimeoutException)(Sub() form.BUS_Interface.GetUnreadLogCount(0))
            End Sub)
    End Sub

    <Fact>
    Sub ReadAndWrite_LoggerNotAnswering_SayItFailedAndKeepTheFields()
        OnSilentLine(
            Sub(form)
                OnLoggerConfig(form)
                FillConfig(form, "Kept", "A12345", "0006")
                ' Run without Answering: a dialog here would block the test, so the failure has to
                ' show only in txtStatus.
                Run(form, "btnRead_Click")
                Assert.Contains("Logger does not answer", Ctl(form, "txtStatus").Text)
                Assert.Equal("Kept", Ctl(form, "txtName").Text)
                ' A failed read leaves every channel row as FillConfig put it, address column
                ' included.
                Assert.Equal(Rows, ChannelRows(form))
                Assert.True(Ctl(form, "btnRead").Enabled)

                ' The write has to stop on the first unanswered command, with no success text
                ' after the failure.
                Run(form, "btnWrite_Click")
                Assert.Contains("Write Config failed", Ctl(form, "txtStatus").Text)
                Assert.DoesNotContain("successfully", Ctl(form, "txtStatus").Text)
                Assert.True(Ctl(form, "btnWrite").Enabled)
            End Sub)
    End Sub

    <Fact>
    Sub LogCount_ShowsTheUnreadLogs()
        Dim form As frmMain = Started()
        Configure(form.BUS_Interface)
        ' Configure sets the clock to midnight and logs each minute; WaitForLogs then sets 60
        ' minutes, so that, for example, from 00:05:30 the next log falls at 01:00 and the count
        ' holds still while the button asks.
        Dim count As Integer = WaitForLogs(form.BUS_Interface, 2)
        Run(form, "btnLogCount_Click")
        ' The exact text, trailing line break included.
        Assert.Equal("There is " & count & " unread log(s)." & vbCrLf, Ctl(form, "txtReadlogStatus").Text)
    End Sub

    <Fact>
    Sub ReadLogs_AsksWhenAutoSavingIsOn_ThenWritesTheHeaderAndRows()
        Dim form As frmMain = Started()
        ' With SaveLogsAuto on, the read is expected to ask first; Yes answers that question and
        ' OK the closing message.
        Setting("SaveLogsAuto", "True")
        Configure(form.BUS_Interface)
        Dim count As Integer = WaitForLogs(form.BUS_Interface, 3)
        Dim folder As String = TempFolder()
        ' The CSV goes to this preset folder.
        Ctl(form, "FolderBrowserDialog1").SelectedPath = folder
        Answering(Sub() Run(form, "btnreadlog_Click"), Press("Yes"), Press("OK"))
        Ctl(form, "Timer1").Enabled = False

        Dim lines() As String = File.ReadAllLines(Directory.GetFiles(folder, "LordabexLogger*.csv").Single())
        ' The header is built from the channel names, with a comma after the last one.
        Assert.Equal("Date,Time,Temperature,Humidity,Temperature,", lines(0))
        ' One row for each log that was unread before the read.
        Assert.Equal(count, lines.Length - 1)
        For Each log As String In lines.Skip(1)
            Assert.Matches(LogLine, log)
        Next
        ' Each READLOG moves Unread up by one, so a full read leaves none unread.
        Assert.Equal(0, form.BUS_Interface.GetUnreadLogCount(0))
        ' Answering Yes does not change the setting.
        Assert.Equal("True", Setting("SaveLogsAuto"))
    End Sub

    <Fact>
    Sub CancelReadLogs_StopsTheRead()
        Dim form As frmMain = Started()
        Configure(form.BUS_Interface)
        Dim count As Integer = WaitForLogs(form.BUS_Interface, 2)
        Dim folder As String = TempFolder()
        Ctl(form, "FolderBrowserDialog1").SelectedPath = folder
        ' With no SaveLogsAuto value, the read asks nothing.
        Unset("SaveLogsAuto")
        ' Cancel is pressed before the read starts, so the read has to stop before its first log.
        Run(form, "btncancel_Click")
        Answering(Sub() Run(form, "btnreadlog_Click"), Press("OK"))
        Ctl(form, "Timer1").Enabled = False

        Assert.Contains("0 AVG Log(s) has been read.", Ctl(form, "txtReadlogStatus").Text)
        ' Only the header is written.
        Assert.Equal({"Date,Time,Temperature,Humidity,Temperature,"}, File.ReadAllLines(Directory.GetFiles(folder).Single()))
        ' No READLOG was sent, so every log is still unread.
        Assert.Equal(count, form.BUS_Interface.GetUnreadLogCount(0))
    End Sub

    <Fact>
    Sub ClearLogs_AsksThenClearsTheLogs()
        Dim form As frmMain = Started()
        Configure(form.BUS_Interface)
        WaitForLogs(form.BUS_Interface, 1)
        ' Only the Yes/No question opens; CLEARLOGS then empties the logs and resets the read
        ' count.
        Answering(Sub() Run(form, "btnclearlogs_Click"), Press("Yes"))
        Assert.Equal("Logs have been cleared." & vbCrLf, Ctl(form, "txtReadlogStatus").Text)
        Assert.Equal(0, form.BUS_Interface.GetUnreadLogCount(0))
    End Sub

    <Fact>
    Sub AutoSaving_AppendsEachTicksLogsToTheDaysCsvUnderOneHeader()
        Dim form As frmMain = Started()
        Dim folder As String = TempFolder()
        Setting("SaveLogsAuto", "True")
        Setting("SaveLogsAutopath", folder)
        Configure(form.BUS_Interface)
        WaitForLogs(form.BUS_Interface, 2)
        ' The first tick reads the two or more waiting logs into the day's CSV and writes its
        ' header.
        form.Timer1_Tick(form, EventArgs.Empty)
        ' Back to one-minute logging; Schedule places the next log at the clock's next whole
        ' minute.
        form.BUS_Interface.SetInterval(0, 1)
        WaitForLogs(form.BUS_Interface, 1)
        ' This tick appends to the same file without a second header.
        form.Timer1_Tick(form, EventArgs.Empty)
        Ctl(form, "Timer1").Enabled = False

        ' Read_a_log sets LogDatetime from each log's own time, and the clock started at midnight
        ' today, so the file carries today's date.
        Dim lines() As String = File.ReadAllLines(Path.Combine(folder, "LordabexLogger" & Today.ToString("yyyyMMdd") & ".csv"))
        Assert.Equal("Date,Time,Temperature,Humidity,Temperature,", lines(0))
        ' At least two logs and then one more; more can come in between a wait and its tick.
        Assert.True(lines.Length >= 4, "fewer than three logs")
        For Each log As String In lines.Skip(1)
            Assert.Matches(LogLine, log)
        Next
        Assert.Equal(0, form.BUS_Interface.GetUnreadLogCount(0))
    End Sub
End Class
