' Configures a serial-bus data logger and shows its live sensor values. Port settings and options
' come from one registry key under LocalMachine. Timer1 polls the bus every three seconds while it
' is enabled: it scans, reads the channels, refreshes the DGRD grid, writes them to a daily online
' text file and, if automatic saving is on, appends unread logs to a daily CSV. The buttons read
' or write the logger's name, serial, channels, interval and clock, export or import the same
' fields as a .cfg text file, and read, count or clear stored logs. These handlers share
' BUS_Interface and its port, so each one disables Timer1 before using the bus. They also share
' the IsCanceled and busy_logfile flags. Option Compare Text makes every string comparison here,
' including Select Case on names and parity letters, ignore case.
Option Compare Text

Imports System.IO
Imports System.ServiceProcess

Public Class frmMain
    ''' <summary>
    ''' The single bus object used by the timer and every button. Its SPort is opened and closed by
    ''' different handlers in turn, so an Open on an already open port is expected to throw and is
    ''' mostly ignored.
    ''' </summary>
    Public WithEvents BUS_Interface As New clsLoggerInterface
    Dim tblSensor, tblSensor1, tblModules, tblSen As New DataTable
    Const _default_screen_width As Single = 1600
    Public ArrayModuleCode(0) As Integer
    Public tblAddSensors, tbl, tblAddSen, dgdSensors As New DataTable
    Public dgSensorIndex As Integer = 0
    Dim SensorID(1) As Long


    ''' <summary>
    ''' used to retrieve keys from the registry
    ''' Registry Key Functions Module
    ''' This code retrieves a key from the registry.
    ''' </summary>
    ''' <param name="KeyAddress">the address of the key in the registery, for</param>
    ''' <param name="DataName">the name of the data to retieve from the key</param>
    ''' <returns>Returns the key's value or an empty string</returns>
    Public Function GetRegKey(ByVal KeyAddress As String, ByVal DataName As String) As Object
        ' Used throughout with regAdd as KeyAddress. The result is compared directly with strings
        ' such as "6" or "True", so an unset value must come back as "" rather than Nothing.
        Try
            Dim rootKy As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine
            ' Opened for reading only, so a user without write rights still gets the values.
            Dim ky As Microsoft.Win32.RegistryKey = rootKy.OpenSubKey(KeyAddress)

            ' GetValue gives Nothing for a missing value name, which the next line turns into "".
            ' A DWORD value comes back as an Integer, and callers compare it with strings through
            ' late binding.
            GetRegKey = ky.GetValue(DataName)
            If GetRegKey Is Nothing Then GetRegKey = ""
            ky.Close()
            rootKy.Close()

        Catch err As Exception
            ' Reached when the subkey path is absent (OpenSubKey gives Nothing, so GetValue
            ' throws) or cannot be read. Callers treat "" as not set.
            GetRegKey = ""
        End Try
    End Function

    ''' <summary>
    ''' Used to save values to the registry
    ''' Registry Key Functions Module
    ''' Calling Syntax.
    ''' SetRegKey("Software\SomeSecion", "Username", TextBoxUsername.Text)
    ''' </summary>
    ''' <param name="KeyAddress">the address of the registry key e.g. "Software\SomeSecion"</param>
    ''' <param name="DataName">the name of the date to write to the key e.g. Username</param>
    ''' <param name="Value">the value of DataName e.g MyNameIsMan</param>
    Public Sub SetRegKey(ByVal KeyAddress As String, ByVal DataName As String, ByVal Value As Object)
        Try
            Dim rootKy As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine
            ' CreateSubKey opens the key for writing and creates it if it is absent. Writing under
            ' LocalMachine needs rights the process may not have, and the empty Catch drops any
            ' failure, so the value is then just not stored.
            Dim ky As Microsoft.Win32.RegistryKey = rootKy.CreateSubKey(KeyAddress)

            ' A non-integer object such as a Boolean is stored as its text. SetRegKey(regAdd,
            ' "SaveLogsAuto", False) therefore leaves "False", which every "True" check in this
            ' form reads as off.
            ky.SetValue(DataName, Value)
            ky.Close()
            rootKy.Close()
        Catch err As Exception

        End Try
    End Sub
    ''' <summary>
    ''' The one subkey holding every setting read here: COMPort, BaudRate, Databits, RTSENABLED,
    ''' Parity, ProtocolID, SaveLogsAuto, SaveLogsAutopath, SaveLogspathOnline and SaveOnlineInFie.
    ''' </summary>
    Public Const regAdd As String = "Software\Lordabex\AWS\Config"
    Private flagchange As Boolean = False


    ''' <summary>
    ''' Called once per tick after ReadChannels. It rebuilds DGRD from BUS_Interface.dataloggers and
    ''' appends one text line per logger to the online file through WriteOnline.
    ''' </summary>
    Private Sub filldatagrid()
        CheckForIllegalCrossThreadCalls = False
        Try

            DGRD.Rows.Clear()
        Catch ex As Exception
        End Try
        Try
            With BUS_Interface
                Dim Titr As String = ""
                Dim Data As String = ""
                ' This is the same path WriteOnline appends to: SaveLogspathOnline, a yyyyMMdd
                ' folder, then Online plus yyyy_MM_dd .txt. The header is written only while that
                ' file does not exist yet, so each day's file starts with one header line.
                If File.Exists(GetRegKey(regAdd, "SaveLogspathOnline") & "/" & Format(Now, "yyyyMMdd") & "\Online" & Format(Now, "yyyy_MM_dd") & ".txt") Then
                Else
                    For i As Integer = 0 To .dataloggers.Count - 1
                        For j As Integer = 0 To .dataloggers(i).Sensors.Count - 1
                            ' Each sensor name is padded to a 25-column field. A name longer than
                            ' 25 characters makes Space throw, and the outer Catch then skips the
                            ' rest of this refresh.
                            Titr = Titr & .dataloggers(i).Sensors(j).Sensor_Name & Space(25 - .dataloggers(i).Sensors(j).Sensor_Name.Length)
                        Next
                    Next

                    ' Date and Time each take a 25-column field, followed by one 25-column field
                    ' per sensor name.
                    WriteOnline("Date                     Time                     " & Titr)
                End If

                Try
                    For loggerCount As Integer = 0 To .dataloggers.Count - 1
                        For sensorCount = 0 To .dataloggers(loggerCount).Sensors.Count - 1
                            DGRD.Rows.Add()
                            DGRD.Rows(sensorCount).Cells("ChannelName").Value = .dataloggers(loggerCount).Sensors(sensorCount).Sensor_Name
                            DGRD.Rows(sensorCount).Cells("SensorValue").Value = .dataloggers(loggerCount).Sensors(sensorCount).Sensor_Value
                            DGRD.Rows(sensorCount).Cells("MeasurementUnit").Value = .dataloggers(loggerCount).Sensors(sensorCount).Sensor_Unit
                            DGRD.Rows(sensorCount).Cells("LastValueUpdatedDateTime").Value = Now.ToString("yyyy/MM/dd HH:mm:ss")
                            ' Each value is padded to 25 columns like the header names. It needs
                            ' Sensor_Value to be a string, because .Length is read from it.
                            Data = Data & .dataloggers(loggerCount).Sensors(sensorCount).Sensor_Value & Space(25 - .dataloggers(loggerCount).Sensors(sensorCount).Sensor_Value.Length)
                        Next
                        ' A yyyy/MM/dd date is 10 characters plus 15 spaces, and HH:mm:ss is 8
                        ' plus 17. Both therefore fill the 25-column Date and Time fields of the
                        ' header.
                        WriteOnline((Now.ToString("yyyy/MM/dd") & Space(15) & Now.ToString("HH:mm:ss") & Space(17) & Data))
                    Next
                Catch ex As NullReferenceException

                End Try
            End With
        Catch ex As Exception

        End Try


        Try
            ' Both sides use the yyyy/MM/dd HH:mm:ss form, which sorts as text in time order. The
            ' comparison therefore flags a first row stamped two minutes ago or earlier. If there
            ' are no rows, the index throws and the colour is left as it was.
            If DGRD.Rows(0).Cells("LastValueUpdatedDateTime").Value <= Now.AddMinutes(-2.0).ToString("yyyy/MM/dd HH:mm:ss") Then
                DGRD.ForeColor = Color.Red
            Else
                DGRD.ForeColor = Color.Black
            End If
        Catch ex As Exception

        End Try

        'End of Main codes

    End Sub

    ''' <summary>
    ''' Fills the date-time box from the PC clock. btnWrite_Click refuses a value older than one
    ''' minute when the date-time box is ticked.
    ''' </summary>
    Private Sub btnUpdate_Click(sender As Object, e As EventArgs) Handles btnUpdate.Click
        txtdatetime.Text = Now.ToString("yyyy/MM/dd HH:mm:ss")

    End Sub

    ''' <summary>
    ''' Runs every 3000 ms, the interval set in frmMain_Load.
    ''' </summary>
    Public Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        ' Stops further ticks while this one runs, including the DoEvents loops inside it.
        ' SaveLogAuto turns the timer back on at its end, and the early exit below does so itself.
        Timer1.Enabled = False
        CheckForIllegalCrossThreadCalls = False
        Try
            If DGRD.Rows(0).Cells("LastValueUpdatedDateTime").Value <= Now.AddMinutes(-2.0).ToString("yyyy/MM/dd HH:mm:ss") Then
                DGRD.ForeColor = Color.Red
            Else
                DGRD.ForeColor = Color.Black
            End If
        Catch ex As Exception

        End Try

        Try
            ' Opening an already open port throws. That case falls through, and the tick goes on
            ' with the port as it is.
            BUS_Interface.SPort.Open()
        Catch ex As Exception
            ' Only a message containing " does not exist" ends the tick early. This happens when
            ' the configured port name is absent. Any other open error still lets the scan and
            ' read run.
            If ex.Message.Contains(" does not exist") Then
                Timer1.Enabled = True
                Exit Sub
            End If
        End Try
        Try
            ' Scan_BUS, ReadChannels and filldatagrid run in this order, and each failure is
            ' ignored so the next step still runs. filldatagrid then reads the sensor values from
            ' BUS_Interface.dataloggers.
            BUS_Interface.Scan_BUS()
        Catch ex As Exception

        End Try
        Try
            BUS_Interface.ReadChannels()
        Catch ex As Exception

        End Try

        Try
            Call filldatagrid()
        Catch ex As Exception

        End Try

        SaveLogAuto()

    End Sub

    ''' <summary>
    ''' A linear search over every installed service. Option Compare Text makes the name match
    ''' ignore case. The result is Nothing when no service has that name.
    ''' </summary>
    Public Function FindService(ByVal servicename As String) As ServiceController
        Dim serv As ServiceController
        For Each serv In ServiceController.GetServices
            If serv.ServiceName = servicename Then Return serv
        Next
        Return Nothing
    End Function
    Private Sub btnWrite_Click(sender As Object, e As EventArgs) Handles btnWrite.Click
        ' Polling stays off after this handler. TabControl1_Click turns it back on when a page
        ' other than the second is selected.
        Timer1.Enabled = False

        txtStatus.Text = ""
        btnRead.Enabled = False
        btnWrite.Enabled = False
        ' Or evaluates all three tests, and any empty box stops the write before the port is
        ' touched.
        If txtName.Text = "" Or txtserial.Text = "" Or txttotalchannel.Text = "" Then
            MsgBox("Please fill all Fields.")
            btnRead.Enabled = True
            btnWrite.Enabled = True
            Exit Sub
        End If
        ' Only a serial shorter than six characters is refused here, and longer text passes this
        ' check.
        If txtserial.Text.Length < 6 Then
            MsgBox("Seial number must be 6 characters.")
            btnRead.Enabled = True
            btnWrite.Enabled = True
            Exit Sub
        End If
        If txtdatetime.Text <> "" Then

            ' The clock value must have been read or refreshed within the last minute, but only
            ' when it will be written, that is when CheckBoxDatetime is ticked. CDate parses the
            ' box using the current culture.
            If CDate(txtdatetime.Text) < Now.AddMinutes(-1) Then
                If CheckBoxDatetime.Checked Then
                    MsgBox("Date time is not updated.")
                    btnRead.Enabled = True
                    btnWrite.Enabled = True
                    Exit Sub
                End If
            End If
        End If


        Try

            ' For ProtocolID 6, 71, 72 or 73 the port is not opened here. Any other value,
            ' including an unset one, opens it. The success message below is shown in both cases.
            If GetRegKey(regAdd, "ProtocolID") <> "6" And GetRegKey(regAdd, "ProtocolID") <> "71" And GetRegKey(regAdd, "ProtocolID") <> "72" And GetRegKey(regAdd, "ProtocolID") <> "73" Then
                BUS_Interface.SPort.Open()
            End If
            txtStatus.AppendText("Port has been opened in " & GetRegKey(regAdd, "COMPort") & vbCrLf)

        Catch ex As Exception
            ' An already open port counts as success.
            If BUS_Interface.SPort.IsOpen Then
            Else
                txtStatus.SelectionColor = Color.Red
                txtStatus.AppendText("Port can not been opened In  " & GetRegKey(regAdd, "COMPort") & vbCrLf)
                txtStatus.SelectionColor = txtStatus.ForeColor
                btnRead.Enabled = True
                btnWrite.Enabled = True
                Exit Sub
            End If
        End Try
        ' The grid holds one row more than the defined channels. For example, 4 channels need
        ' Rows.Count = 5. CInt throws if the total-channel box is not a number.
        If DGWDiscription.Rows.Count - 1 <> CInt(txttotalchannel.Text) Then
            MsgBox("Total channel counts is not match to defined channels.")
            btnRead.Enabled = True
            btnWrite.Enabled = True
            BUS_Interface.SPort.Close()

            Exit Sub
        End If

            Try
                ' Only the last four characters of the logger's version reply and of
                ' txtLoggerversion are compared, after carriage returns and line feeds are
                ' removed. If the reply cannot be read or parsed as a number, the Catch skips this
                ' check and the write goes ahead.
                Dim t_Version As String = BUS_Interface.ReadLoggerVersion(0)
                t_Version = Replace(t_Version, vbCrLf, "")
                t_Version = Replace(t_Version, vbCr, "")
                Dim s_version As Integer = Strings.Right(t_Version, 4)
                Dim myLoggerVersion As String = Replace(txtLoggerversion.Text, vbCr, "")
                myLoggerVersion = Strings.Right(myLoggerVersion, 4)
                If CInt(myLoggerVersion) <> s_version Then
                    MsgBox("Logger Version is not supported.")
                    btnRead.Enabled = True
                    btnWrite.Enabled = True
                    BUS_Interface.SPort.Close()
                    Exit Sub
                End If

            Catch ex As Exception

            End Try
            Try
                ' Order on the logger: delete all channels, then write the name, serial and
                ' channel count, each channel line, the date-time if ticked, the interval, and
                ' RESETLOGGER last. The early blocks each have their own Try, so a failure in one
                ' does not stop the next; a channel line that fails stops the write.
                BUS_Interface.deleteAllChannel(0)
                txtStatus.AppendText("Delete All Channel's config" & vbCrLf)
            Catch ex As Exception

            End Try

            Try
                BUS_Interface.SetLoggerName(0, Trim(txtName.Text))
                txtStatus.AppendText("Write logger name." & vbCrLf)
                BUS_Interface.SetLoggerSerial(0, txtserial.Text)
                txtStatus.AppendText("Write logger serial number." & vbCrLf)
                BUS_Interface.SetLoggerTotalchannel(0, Trim(txttotalchannel.Text))
                txtStatus.AppendText("Write total Channel." & vbCrLf)
            Catch ex As Exception

            End Try
            'CHANNELS
            Try
                ' One description line is sent per channel, taken in grid order from row 0. A
                ' failure on any row stops the write at that row.
                For j As Integer = 0 To CInt(txttotalchannel.Text) - 1
                    Dim adr As String = HexAddress(DGWDiscription.Rows(j).Cells(0).Value)
                    Dim count As Integer = 0
                    ' count is the number of rows from 0 to j that have the same sensor name, so
                    ' count - 1 is this row's occurrence index. It is 0 for the first Temperature
                    ' and 1 for the second. PTN_NAME_to_ID adds &H20 for each occurrence.
                    For i As Integer = 0 To j
                        If DGWDiscription.Rows(i).Cells(1).Value = DGWDiscription.Rows(j).Cells(1).Value Then
                            count = count + 1
                        End If
                    Next
                    ' The line is a two-digit hex address, then the hex type code, then the unit
                    ' code, then column 3, then columns 4 and 5 each after a space. For example,
                    ' address 3 on the second Temperature row in Percent(%) starts "03" "22" "02".
                    ' btnImportConfig_Click and readingproccess cut the same fixed positions back
                    ' out.
                    Dim str As String = adr + PTN_NAME_to_ID(DGWDiscription.Rows(j).Cells(1).Value, count - 1).ToString + PTN_Unit_to_ID(DGWDiscription.Rows(j).Cells(2).Value) + DGWDiscription.Rows(j).Cells(3).Value + " " + DGWDiscription.Rows(j).Cells(4).Value + " " + DGWDiscription.Rows(j).Cells(5).Value
                    BUS_Interface.SetLoggerChannelDiscription1Sensor(0, str)
                    txtStatus.AppendText("Write Config " & str & vbCrLf)
                    txtStatus.ScrollToCaret()
                    txtStatus.Refresh()
                Next
            Catch ex As Exception
                txtStatus.SelectionColor = Color.Red
                txtStatus.AppendText("Write Config failed: " & ex.Message & vbCrLf)
                txtStatus.SelectionColor = txtStatus.ForeColor
                btnRead.Enabled = True
                btnWrite.Enabled = True
                BUS_Interface.SPort.Close()
                Exit Sub
            End Try

            Try
            If CheckBoxDatetime.Checked Then

                ' The text is converted to a DateTime using the current culture before it is sent.
                Dim d_dateTime As DateTime = txtdatetime.Text
                BUS_Interface.SetDateTime(0, d_dateTime)
                    txtStatus.AppendText("Set Date Time " & vbCrLf)
                    txtStatus.ScrollToCaret()
                    txtStatus.Refresh()
            End If
        Catch ex As Exception

        End Try
        ' The interval is sent as the selected combo item, whatever its type.
        BUS_Interface.SetInterval(0, cboInterval.SelectedItem)
            txtStatus.AppendText("Write interval= " & cboInterval.SelectedItem & vbCrLf)
            txtStatus.ScrollToCaret()
            txtStatus.Refresh()
        BUS_Interface.RESETLOGGER(0)
            txtStatus.AppendText("RESET LOGGER" & vbCrLf)
            txtStatus.ScrollToCaret()
            txtStatus.Refresh()
            txtStatus.SelectionColor = Color.Green
            txtStatus.AppendText("Write to logger successfully " & vbCrLf)
            txtStatus.ScrollToCaret()
            txtStatus.Refresh()
            txtStatus.SelectionColor = txtStatus.ForeColor
        BUS_Interface.SPort.Close()

        ' The buttons come back only after a five-second wait. During that wait DoEvents keeps the
        ' form responsive.
        delay(5000)

        btnRead.Enabled = True
        btnWrite.Enabled = True

    End Sub

    Public Sub delay(ByVal ms As Long)

        ' For delay(3000) the loop runs until 30,000,000 ticks have passed. Because Now is read
        ' from the system clock, changing the system time during the wait makes the wait longer or
        ' shorter.
        Dim start As Long = Now.Ticks
        ' Now.Ticks counts 100 ns units, TimeSpan.TicksPerMillisecond of them to each ms of the
        ' wait. DoEvents keeps the form responsive, which also lets clicks and timer ticks run
        ' during the wait.
        Do While Now.Ticks - start < (ms * TimeSpan.TicksPerMillisecond)
            Application.DoEvents()
        Loop

    End Sub

    ''' <summary>
    ''' Returns at least two uppercase hex digits. For example, 5 gives "05" and &amp;H22 gives
    ''' "22". Because the parameter is a Byte, a caller's value above 255 throws when it is
    ''' converted, before this code runs.
    ''' </summary>
    Function HexAddress(ByVal add As Byte) As String
        If add < &H10 Then
            HexAddress = "0" & Hex(add)
        Else
            HexAddress = Hex(add)
        End If
    End Function
    Private Sub SettingsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SettingsToolStripMenuItem.Click
        frmSettings.ShowDialog()
    End Sub

    Private Sub TabControl1_Click(sender As Object, e As EventArgs) Handles TabControl1.Click
        Try
            ' TabIndex is compared with the second page's TabIndex. Choosing that page stops
            ' polling and frees the port for the configuration buttons. Any other page turns
            ' polling back on, and the next tick reopens the port.
            If TabControl1.SelectedTab.TabIndex = TabControl1.TabPages(1).TabIndex Then

                Timer1.Enabled = False
                BUS_Interface.SPort.Close()
            Else
                Timer1.Enabled = True

            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnreadlog_Click(sender As Object, e As EventArgs) Handles btnreadlog.Click
        ' Automatic saving is switched off during a manual read and back on at the end if it was
        ' on. A missing value counts as off.
        Dim autoSave As Boolean = GetRegKey(regAdd, "SaveLogsAuto") = "True"
        ' With automatic saving on, the user must confirm first. Declining leaves the setting and
        ' everything else untouched.
        If autoSave Then

            Dim res As MsgBoxResult = MsgBox("If you want to read logs manually it can destroy the automatic reading logs.Do you want to continue?", MsgBoxStyle.YesNo)
            If res = MsgBoxResult.No Then Exit Sub
            SetRegKey(regAdd, "SaveLogsAuto", False)


        End If

        ' Turns off the check for control access from other threads. This form sets it in several
        ' handlers.
        CheckForIllegalCrossThreadCalls = False


        btnreadlog.Enabled = False
        btnclearlogs.Enabled = False

        txtReadlogStatus.Text = ""

        ' Polling is paused so the timer does not use the bus during the read. It is turned back
        ' on at the end of this handler.
        Timer1.Enabled = False
        Try
            BUS_Interface.SPort.Open()
        Catch ex As Exception

        End Try
        Try
            BUS_Interface.Scan_BUS()
        Catch ex As Exception

        End Try
        Dim Titr As String = ""
        Dim LogCount As Integer
        Dim log() As String = Nothing

        Try
            ' If the count cannot be read, LogCount stays 0 and the header stays "". The loop is
            ' then skipped and no CSV file is made.
            LogCount = BUS_Interface.GetUnreadLogCount(0)
            txtReadlogStatus.AppendText("There is " & LogCount & " Unread Log(s)." & vbCrLf)
            txtReadlogStatus.AppendText("Reading log(s)..." & vbCrLf)
            txtReadlogStatus.ScrollToCaret()
            txtReadlogStatus.Refresh()
            Titr = "Date,Time,"
        Catch ex As Exception

        End Try
        ' The header row lists Date, Time and then every sensor name known to BUS_Interface, each
        ' followed by a comma.
        Try
            With BUS_Interface
                For loggerCount As Integer = 0 To .dataloggers.Count - 1
                    For sensorCount = 0 To .dataloggers(loggerCount).Sensors.Count - 1
                        Titr = Titr & .dataloggers(loggerCount).Sensors(sensorCount).Sensor_Name & ","
                    Next
                Next
            End With

            ' Element 0 of log holds the header, and log(i + 1) holds the i-th record read.
            ReDim Preserve log(0)
            log(0) = Titr
            Dim LogIndex As Integer = 0
            Dim LogCountOK As Integer = 0

            ' The array grows by one slot on each pass. A slot whose read came back empty stays
            ' Nothing, and createCSVfile skips such slots.
            For i As Integer = 0 To LogCount - 1
                System.Windows.Forms.Application.DoEvents()
                ' DoEvents lets a btncancel click set IsCanceled between reads. The flag is reset
                ' right away so it does not cancel the next read or automatic save. Records
                ' already read are still saved.
                If IsCanceled = True Then
                    IsCanceled = False
                    Exit For
                End If

                ReDim Preserve log(i + 1)
                Dim lg() As String = BUS_Interface.Read_a_log()
                If lg(0) <> "" And lg(0) <> vbNullString Then
                    log(i + 1) = lg(0)
                    LogCountOK += 1


                    LogIndex = LogCountOK
                End If
            Next
            txtReadlogStatus.AppendText(LogIndex & " AVG Log(s) has been read." & vbCrLf)
            txtReadlogStatus.ScrollToCaret()
            txtReadlogStatus.Refresh()
            ' The file is made whenever the logger reported any unread logs, even if the read was
            ' cancelled or every record came back empty.
            If LogCount > 0 Then
                createCSVfile(log)
            End If
        Catch ex As Exception

        End Try

        btnreadlog.Enabled = True
        btnclearlogs.Enabled = True
        ' Automatic saving is restored only if it was on at the start. This line is reached even
        ' when the read above failed.
        If autoSave Then SetRegKey(regAdd, "SaveLogsAuto", True)
        Timer1.Enabled = True
    End Sub

    ''' <summary>
    ''' Writes the given lines to a new CSV in a folder the user picks, then opens the file in
    ''' Notepad.
    ''' </summary>
    Private Sub createCSVfile(ByVal log() As String)


        FolderBrowserDialog1.ShowDialog()
        Dim SaveLogPath As String = FolderBrowserDialog1.SelectedPath

        Dim Fname As String = SaveLogPath
        ' A cancelled or empty folder choice falls back to the application folder. The
        ' yyyyMMddHHmmss stamp gives each manual read its own file.
        If Fname = "" Or Fname = vbNullString Then
            Fname = My.Application.Info.DirectoryPath & "\" & "LordabexLogger" & Now.ToString("yyyyMMddHHmmss") & ".csv"
        Else
            Fname = SaveLogPath & "\" & "LordabexLogger" & Now.ToString("yyyyMMddHHmmss") & ".csv"
        End If
        Dim fOutput As StreamWriter

        ' False means an existing file of the same name is overwritten, not appended to. This call
        ' is outside the Try, so an open failure leaves the method.
        fOutput = My.Computer.FileSystem.OpenTextFileWriter(Fname, False)
        Try
            For i As Integer = 0 To log.Count - 1

                ' Write lines to file.

                If log(i) <> vbNullString Then
                    fOutput.Write(log(i) & vbCrLf)
                End If

            Next i
            fOutput.Close()
            fOutput.Dispose()
            ' OpenFileDialog1 is never shown here. Only its FileName is set and then tested below,
            ' so Notepad opens whenever Fname is not empty.
            OpenFileDialog1.Filter = "CSV Documents (*.CSV)|*.CSV|All Files (*.*)|*.*"
            OpenFileDialog1.FilterIndex = 0
            Try
                OpenFileDialog1.InitialDirectory = Fname
                OpenFileDialog1.FileName = Fname

            Catch ex As Exception

            End Try
            txtReadlogStatus.AppendText("Saved in " & Fname)
            txtReadlogStatus.ScrollToCaret()
            txtReadlogStatus.Refresh()

            Try
                If OpenFileDialog1.FileName <> "" Then
                    ' The path is wrapped in quotes so a folder name with spaces reaches Notepad
                    ' as one argument.
                    System.Diagnostics.Process.Start("notepad.exe", """" & Fname & """")
                Else
                    MsgBox("Please select CSV file")
                    Exit Sub
                End If
            Catch ex As Exception
                Exit Sub
            End Try
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Appends lines to one CSV per day of LogDatetime, in SaveLogsAutopath or in the application
    ''' folder if that setting is empty. SaveLogAuto calls it once per record with either the record
    ''' alone or a header and the record.
    ''' </summary>
    Private Sub createCSVfileAuto(ByVal log() As String)

        Dim logPath As String = GetRegKey(regAdd, "SaveLogsAutopath")
        If logPath = "" Or logPath = vbNullString Then
            logPath = My.Application.Info.DirectoryPath
        End If

        Dim Fname As String = logPath & "\" & "LordabexLogger" & LogDatetime.ToString("yyyyMMdd") & ".csv"

        Dim fOutput As StreamWriter


        ' True appends to the day's file, so records from successive ticks build up in it.
        fOutput = My.Computer.FileSystem.OpenTextFileWriter(Fname, True)


        Try
            For i As Integer = 0 To log.Count - 1

                ' Write lines to file.

                If log(i) <> vbNullString Then
                    fOutput.Write(log(i) & vbCrLf)

                End If

            Next i
            fOutput.Close()
            fOutput.Dispose()
            OpenFileDialog1.Filter = "CSV Documents (*.CSV)|*.CSV|All Files (*.*)|*.*"
            OpenFileDialog1.FilterIndex = 0
            Try
                OpenFileDialog1.InitialDirectory = Fname
                OpenFileDialog1.FileName = Fname
            Catch ex As Exception

            End Try

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Exports the form's fields to a text .cfg that btnImportConfig_Click reads back by position.
    ''' The order must stay as it is: version line, LOGGERNAME, SERIALNUMBER, CHANNELNUMBER,
    ''' INTERVAL, then one line per channel. Every entry ends with ";".
    ''' </summary>
    Private Sub btnSaveconfig_Click(sender As Object, e As EventArgs) Handles btnSaveconfig.Click
        btnRead.Enabled = False
        btnWrite.Enabled = False
        btnImportConfig.Enabled = False
        btnSaveconfig.Enabled = False

        If txtdatetime.Text = "" Or txtName.Text = "" Or txtserial.Text = "" Or txttotalchannel.Text = "" Then
            MsgBox("Please fill all Fields.")
            btnRead.Enabled = True
            btnWrite.Enabled = True
            btnImportConfig.Enabled = True
            btnSaveconfig.Enabled = True
            Exit Sub
        End If

        If DGWDiscription.Rows.Count - 1 <> CInt(txttotalchannel.Text) Then
            MsgBox("Total channels counts is not match to defined channels.")
            btnRead.Enabled = True
            btnWrite.Enabled = True
            btnImportConfig.Enabled = True
            btnSaveconfig.Enabled = True
            BUS_Interface.SPort.Close()
            Exit Sub
        End If

        Dim log As String = ""
        ' The import accepts a file only if it contains the text "PTNDL222 CFGFILE", and it takes
        ' the version from after the "=".
        log = log & "PTNDL222 CFGFILE Version=" & txtLoggerversion.Text & ";" + vbCrLf
        log = log & "LOGGERNAME=" & txtName.Text & ";" + vbCrLf
        log = log & "SERIALNUMBER=" & txtserial.Text & ";" + vbCrLf
        log = log & "CHANNELNUMBER=" & txttotalchannel.Text & ";" + vbCrLf
        log += "INTERVAL=" & cboInterval.SelectedItem & ";" & vbCrLf
        ' The channel lines use the same layout that btnWrite_Click sends to the logger. A bad row
        ' stops adding further lines, but the file is still saved with the lines built so far.
        Try
            For j As Integer = 0 To CInt(txttotalchannel.Text) - 1
                Dim adr As String = HexAddress(DGWDiscription.Rows(j).Cells(0).Value)
                Dim count As Integer = 0
                For i As Integer = 0 To j
                    If DGWDiscription.Rows(i).Cells(1).Value = DGWDiscription.Rows(j).Cells(1).Value Then
                        count = count + 1
                    End If
                Next
                Dim str As String = adr + PTN_NAME_to_ID(DGWDiscription.Rows(j).Cells(1).Value, count - 1).ToString + PTN_Unit_to_ID(DGWDiscription.Rows(j).Cells(2).Value) + DGWDiscription.Rows(j).Cells(3).Value + " " + DGWDiscription.Rows(j).Cells(4).Value + " " + DGWDiscription.Rows(j).Cells(5).Value
                log = log & str & ";" + vbCrLf
            Next
        Catch ex As Exception

        End Try
        txtStatus.Text = "Export to config file successfully " & vbCrLf
        Call WriteConfig(log)

        txtStatus.SelectionColor = txtStatus.ForeColor
        BUS_Interface.SPort.Close()
        txtStatus.ScrollToCaret()
        txtStatus.Refresh()
        btnRead.Enabled = True
        btnWrite.Enabled = True
        btnImportConfig.Enabled = True
        btnSaveconfig.Enabled = True
    End Sub

    ''' <summary>
    ''' Saves the text unchanged to a .cfg file chosen by the user, replacing any existing file. A
    ''' cancelled dialog writes nothing.
    ''' </summary>
    Sub WriteConfig(ByVal log As String)
        SaveFileDialog1.Filter = "cfg document|*.cfg"
        SaveFileDialog1.Title = "Save a config File"

        Dim FileName As String = ""
        ' If the file name is not an empty string open it for saving.
        If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            FileName = SaveFileDialog1.FileName

            If FileName IsNot Nothing Then
                Dim file As StreamWriter
                Try
                    ' False overwrites an existing file. Errors are reported in txtStatus instead
                    ' of being raised.
                    file = New System.IO.StreamWriter(FileName, False)
                    file.Write(log)
                    file.Close()


                Catch ex As Exception
                    txtStatus.Text = "Config file can not be saved: " & ex.Message & vbCrLf
                End Try

            End If
        End If

    End Sub


    Private Sub btnImportConfig_Click(sender As Object, e As EventArgs) Handles btnImportConfig.Click
        txtStatus.Text = ""

        btnRead.Enabled = False
        btnWrite.Enabled = False
        btnImportConfig.Enabled = False
        btnSaveconfig.Enabled = False
        ''----------------------------------------CHECKING-PORT-------------------------------------
        Dim fname As String = ""

        OpenFileDialog1.Filter = "cfg Documents (*.cfg)|*.cfg|All Files (*.*)|*.*"
        OpenFileDialog1.FilterIndex = 0

        ' Cleared first, so that a cancelled dialog leaves no earlier file name behind.
        OpenFileDialog1.FileName = ""
        ' The dialog result is not checked. A cancel leaves the cleared FileName, which the next
        ' test catches.
        OpenFileDialog1.ShowDialog()
        Try
            If OpenFileDialog1.FileName <> "" Then
                fname = OpenFileDialog1.FileName

            Else
                MsgBox("Please select config file.")
                btnRead.Enabled = True
                btnWrite.Enabled = True
                btnImportConfig.Enabled = True
                btnSaveconfig.Enabled = True
                Exit Sub
            End If
        Catch ex As Exception
            MsgBox("Please select config file.")
            Exit Sub
        End Try

        Try
            ' The port rule is the same as in btnWrite_Click: ProtocolID 6, 71, 72 and 73 do not
            ' open it. Reading the file itself does not use the port.
            If GetRegKey(regAdd, "ProtocolID") <> "6" And GetRegKey(regAdd, "ProtocolID") <> "71" And GetRegKey(regAdd, "ProtocolID") <> "72" And GetRegKey(regAdd, "ProtocolID") <> "73" Then
                BUS_Interface.SPort.Open()
            End If
            txtStatus.ForeColor = Color.Black
            txtStatus.AppendText("Port has been opened in   " & GetRegKey(regAdd, "COMPort") & vbCrLf)
        Catch ex As Exception
            If BUS_Interface.SPort.IsOpen Then
            Else
                txtStatus.SelectionColor = Color.Red
                txtStatus.AppendText("Port can not open in  " & GetRegKey(regAdd, "COMPort") & vbCrLf)
                txtStatus.SelectionColor = txtStatus.ForeColor
                btnRead.Enabled = True
                btnWrite.Enabled = True
                btnImportConfig.Enabled = True
                btnSaveconfig.Enabled = True
                Exit Sub
            End If
        End Try
        ''----------------------------------------CHECKING-PORT-------------------------------------
        Dim file As FileStream
        Dim objReader As StreamReader
        Dim fileText As String

        Dim lines As String() = Nothing


        'Open the file to Read from.


        Try
            If fname.Length < 4 Then Exit Sub
            txtStatus.AppendText("Reading file " & fname & " start" & vbCrLf)
            file = New FileStream(fname, FileMode.Open, FileAccess.Read, FileShare.Read)

            objReader = New StreamReader(file)

        Catch ex As Exception
            MsgBox("Config file can not be opened: " & ex.Message)
            btnRead.Enabled = True
            btnWrite.Enabled = True
            btnImportConfig.Enabled = True
            btnSaveconfig.Enabled = True
            Exit Sub
        End Try
        fileText = ""
        Dim TotalLongStr As String = ""
        Try
            fileText = objReader.ReadToEnd()
            objReader.Close()
            ' The marker may be anywhere in the file, and it is the only format check made.
            If Not fileText.Contains("PTNDL222 CFGFILE") Then
                MsgBox("File is not in Config format.")
                btnRead.Enabled = True
                btnWrite.Enabled = True
                btnSaveconfig.Enabled = True
                btnImportConfig.Enabled = True
                Exit Sub
            End If
            ' Lines containing "!" are dropped whole. The rest are joined with stray line feeds
            ' removed and then split on ";", so entries are separated by ";" and not by line
            ' breaks. For example, "LOGGERNAME=A;" and "SERIALNUMBER=123456;" join and split into
            ' "LOGGERNAME=A", "SERIALNUMBER=123456" and a final empty entry.
            Dim PerLines() As String = Split(fileText, vbCrLf)

            For i As Integer = 0 To PerLines.Count - 1
                If PerLines(i).Contains("!") Then
                Else
                    TotalLongStr = TotalLongStr & PerLines(i).Replace(vbLf, "")
                End If
            Next
            lines = Split(TotalLongStr, ";")
            'version
            Dim verstr() As String = Split(lines(0), "=")
            txtLoggerversion.Text = verstr(1)
            Dim NamStr() As String = Split(lines(1), "=")
            Dim SerStr() As String = Split(lines(2), "=")
            txtName.Text = NamStr(1)
            txtserial.Text = SerStr(1)
            txtStatus.AppendText("Read Logger Name and Serial from config file." & vbCrLf)

            Dim channelStr() As String = Split(lines(3), "=")
            txttotalchannel.Text = channelStr(1)
            txtStatus.AppendText("Read total channel number from config file." & vbCrLf)

            Dim interval() As String = Split(lines(4), "=")
            cboInterval.SelectedItem = interval(1)



            txtStatus.AppendText("Read interval from config file" & vbCrLf)
        Catch ex As Exception

        End Try
        Try
            DGWDiscription.Rows.Clear()
        Catch ex As Exception

        End Try
        Try
            ' Channels start at entry 5. The last entry is the empty text after the final ";", so
            ' the loop stops one entry before it.
            For i As Integer = 5 To lines.Count - 2

                DGWDiscription.Rows.Add()
                Dim ret As String = lines(i)
                ret = Replace(ret, vbLf, "")
                ret = Replace(ret, vbCr, "")
                ' The address is read as hex and shown in decimal, so "0A" is shown as "10".
                ' btnWrite_Click turns "10" back into "0A" through HexAddress.
                Dim add As String = Val("&h" & Mid(ret, 1, 2)).ToString("00")
                Dim channelNam As String = Mid(ret, 3, 2)
                Dim UnitTyp As String = Mid(ret, 5, 2)
                Dim saving As String = Mid(ret, 7, 1)
                ' The zero mode and the factor are the second and third space-separated parts. A
                ' line with fewer than two spaces throws, and the Catch stops loading the
                ' remaining channels.
                Dim vals() As String = Split(ret, " ")

                Dim zeromode As String = vals(1)
                Dim factCof As String = vals(2)

                ' The two-digit type and unit codes are parsed as hex. PTN_ID_to_Name folds
                ' repeated-sensor codes back to one name, so "22" reads as Temperature.
                DGWDiscription.Rows(i - 5).Cells(1).Value = PTN_ID_to_Name(Val("&h" & channelNam))
                DGWDiscription.Rows(i - 5).Cells(2).Value = PTN_ID_to_Unit(Val("&h" & UnitTyp))
                DGWDiscription.Rows(i - 5).Cells(3).Value = saving
                DGWDiscription.Rows(i - 5).Cells(4).Value = zeromode
                DGWDiscription.Rows(i - 5).Cells(5).Value = factCof
                DGWDiscription.Rows(i - 5).Cells(0).Value = add
                txtStatus.AppendText("Read Channel Number" & add & ": " & ret & vbCrLf)
                txtStatus.ScrollToCaret()
                txtStatus.Refresh()
            Next
        Catch ex As Exception

        End Try


        txtStatus.SelectionColor = Color.Green
        txtStatus.AppendText("Read from config file successfully " & vbCrLf)
        txtStatus.SelectionColor = txtStatus.ForeColor
        BUS_Interface.SPort.Close()
        txtStatus.ScrollToCaret()
        txtStatus.Refresh()
        btnRead.Enabled = True
        btnWrite.Enabled = True
        btnImportConfig.Enabled = True
        btnSaveconfig.Enabled = True
    End Sub

    ''' <summary>
    ''' Reads the logger's configuration into the form. The port settings are reloaded from the
    ''' registry first, so changes made in Settings apply before the port opens.
    ''' </summary>
    Private Sub btnRead_Click(sender As Object, e As EventArgs) Handles btnRead.Click
        Timer1.Enabled = False

        txtStatus.Text = ""
        btnRead.Enabled = False
        btnWrite.Enabled = False
        ''----------------------------------------CHECKING-PORT-------------------------------------
        Try
            BUS_Interface.SPort.PortName = GetRegKey(regAdd, "COMPort")
            ' The registry text is converted implicitly. A value that does not convert jumps to
            ' the Catch, which skips the parity, protocol and stop-bit lines that follow.
            BUS_Interface.SPort.BaudRate = GetRegKey(regAdd, "BaudRate")
            BUS_Interface.SPort.DataBits = GetRegKey(regAdd, "Databits")
            Try
                BUS_Interface.SPort.RtsEnable = GetRegKey(regAdd, "RTSENABLED")
            Catch ex As Exception

            End Try

            ' Single letters choose the parity, and Option Compare Text makes "N" match too. Any
            ' other value leaves the port's parity unchanged.
            Select Case GetRegKey(regAdd, "Parity")
                Case Is = "n"
                    BUS_Interface.SPort.Parity = IO.Ports.Parity.None
                Case Is = "m"
                    BUS_Interface.SPort.Parity = IO.Ports.Parity.Mark
                Case Is = "s"
                    BUS_Interface.SPort.Parity = IO.Ports.Parity.Space
                Case Is = "o"
                    BUS_Interface.SPort.Parity = IO.Ports.Parity.Odd
                Case Is = "e"
                    BUS_Interface.SPort.Parity = IO.Ports.Parity.Even
            End Select

            BUS_Interface.ProtocolID = CLng(GetRegKey(regAdd, "ProtocolID"))

            BUS_Interface.SPort.StopBits = IO.Ports.StopBits.One
        Catch ex As Exception

        End Try
        ' An unset COMPort comes back as "" from GetRegKey and ends the read.
        If GetRegKey(regAdd, "COMPort") <> "" Then
            Try
                If GetRegKey(regAdd, "ProtocolID") <> "6" And GetRegKey(regAdd, "ProtocolID") <> "71" And GetRegKey(regAdd, "ProtocolID") <> "72" And GetRegKey(regAdd, "ProtocolID") <> "73" Then
                    BUS_Interface.SPort.Open()
                End If
                txtStatus.ForeColor = Color.Black
                txtStatus.AppendText("Port has been opened in   " & GetRegKey(regAdd, "COMPort") & vbCrLf)
            Catch ex As Exception
                If BUS_Interface.SPort.IsOpen Then
                Else
                    txtStatus.SelectionColor = Color.Red
                    txtStatus.AppendText("Port can not been opened in  " & GetRegKey(regAdd, "COMPort") & vbCrLf)
                    txtStatus.SelectionColor = txtStatus.ForeColor
                    btnRead.Enabled = True
                    btnWrite.Enabled = True
                    Exit Sub
                End If
            End Try
        Else
            txtStatus.SelectionColor = Color.Red
            txtStatus.AppendText("There is not any ComPort" & vbCrLf)
            txtStatus.SelectionColor = txtStatus.ForeColor
            btnRead.Enabled = True
            btnWrite.Enabled = True
            Exit Sub
        End If
        ''----------------------------------------CHECKING-PORT-------------------------------------
        delay(3000)
        Dim l_version As String = ""
        Try
            l_version = BUS_Interface.ReadLoggerVersion(0)
            l_version = Mid(l_version, 25, 4)
        Catch ex As Exception
            txtStatus.SelectionColor = Color.Red
            txtStatus.AppendText("Logger does not answer: " & ex.Message & vbCrLf)
            txtStatus.SelectionColor = txtStatus.ForeColor
            btnRead.Enabled = True
            btnWrite.Enabled = True
            Exit Sub
        End Try

        ' From version 6 on, the logger reports whether a config exists. "0" or an empty reply
        ' stops the read before any field is overwritten. A shorter reply gives no version, read
        ' as 0.
        If Val(l_version) >= 6 Then

            Dim cnf_ex As String = BUS_Interface.CFGEXIST(0)

            Try
                If cnf_ex = "0" Or cnf_ex = "" Then
                    MsgBox("There is no config in datalogger, Please write your config.")
                    btnRead.Enabled = True
                    btnWrite.Enabled = True
                    Exit Sub
                End If
                ' Any reply other than "0", "" or "1" is queried once more. If the second reply is
                ' not a number, CInt throws, the Catch swallows it, and the read still goes ahead.
                If cnf_ex = "1" Then
                Else

                    cnf_ex = BUS_Interface.CFGEXIST(0)

                    If CInt(cnf_ex) = 0 Then
                        MsgBox("There is no config in datalogger, Please write your config.")
                        btnRead.Enabled = True
                        btnWrite.Enabled = True
                        Exit Sub
                    ElseIf CInt(cnf_ex) = 1 Then
                    Else
                    End If
                End If
            Catch ex As Exception

            End Try
            Call readingproccess()
        Else
            Call readingproccess()
        End If

        ' Shown whenever readingproccess returns, because it swallows each of its own failures.
        txtStatus.SelectionColor = Color.Green
        txtStatus.AppendText("Read from logger successfully " & vbCrLf)
        txtStatus.SelectionColor = txtStatus.ForeColor
        BUS_Interface.SPort.Close()
        txtStatus.ScrollToCaret()
        txtStatus.Refresh()
        btnRead.Enabled = True
        btnWrite.Enabled = True

    End Sub

    ''' <summary>
    ''' Fills the form from the logger in this order: name and serial, channel count, version,
    ''' channel rows, clock and interval. Each block has its own Try, so one failed request does not
    ''' stop the next.
    ''' </summary>
    Private Sub readingproccess()
        Try
            Dim info As String = BUS_Interface.ReadInfo(0)
            If info <> "" Or info <> vbNullString Then
                ' The info reply is fixed-width: characters 1 to 20 hold the name and 21 to 26 the
                ' serial. Both are trimmed.
                Dim Seriall As String = Mid(info, 21, 6)
                Dim Name As String = Mid(info, 1, 20)
                txtName.Text = Trim(Name)
                txtserial.Text = Trim(Seriall)
                txtStatus.AppendText("Read Logger Name and Serial Number." & vbCrLf)
            Else
                MsgBox("There is no config in Logger.")
            End If
        Catch ex As Exception

        End Try
        Try
            ' The reply is shown as it is. The channel loop below uses CInt on it, so non-numeric
            ' text leaves the grid empty.
            txttotalchannel.Text = BUS_Interface.ReadTotalChannel(0)
            txtStatus.AppendText("Read total channel number." & vbCrLf)
        Catch ex As Exception

        End Try
        Try
            ' The full version reply is kept here. btnWrite_Click later compares only its last
            ' four characters with the logger's.
            txtLoggerversion.Text = BUS_Interface.ReadLoggerVersion(0)
            txtStatus.AppendText("Read Logger Version." & vbCrLf)
        Catch ex As Exception

        End Try
        Try
            DGWDiscription.Rows.Clear()
        Catch ex As Exception

        End Try

        '-----------------------------------CHANNEL-CONFIG-----------------------
        Try
            For j As Integer = 0 To CInt(txttotalchannel.Text) - 1

                DGWDiscription.Rows.Add()
                ' The row number is put in front as a decimal address. Then characters 3-4 give
                ' the type, 5-6 the unit, 7 the saving flag, 9-12 the zero mode and 14-17 the
                ' factor. Characters 8 and 13 are skipped as separators.
                Dim ret As String = j.ToString("00") & BUS_Interface.ReadChannelDiscription(0, j)

                ret = Replace(ret, vbLf, "")
                ret = Replace(ret, vbCr, "")
                Dim add As String = Mid(ret, 1, 2)
                Dim channelNam As String = Mid(ret, 3, 2)
                Dim UnitTyp As String = Mid(ret, 5, 2)
                Dim saving As String = Mid(ret, 7, 1)
                Dim zeromode As String = Mid(ret, 9, 4)
                Dim factCof As String = Mid(ret, 14, 4)

                DGWDiscription.Rows(j).Cells(1).Value = PTN_ID_to_Name(Val("&h" & channelNam))
                DGWDiscription.Rows(j).Cells(2).Value = PTN_ID_to_Unit(Val("&h" & UnitTyp))
                DGWDiscription.Rows(j).Cells(3).Value = saving
                DGWDiscription.Rows(j).Cells(4).Value = zeromode
                DGWDiscription.Rows(j).Cells(5).Value = factCof
                DGWDiscription.Rows(j).Cells(0).Value = add
                txtStatus.AppendText("Read Channel Number" & add & ": " & ret & vbCrLf)
                txtStatus.ScrollToCaret()
                txtStatus.Refresh()
            Next
        Catch ex As Exception

        End Try

        Try
            ' The logger's clock is shown in the date-time box, and btnWrite_Click checks how old
            ' it is before writing it back.
            txtdatetime.Text = BUS_Interface.GetDateTime(0)
            txtStatus.AppendText("Read Date Time" & vbCrLf)
            Dim intervalVal As Long = BUS_Interface.GetInterval(0)
            ' The interval is selected by its text, so it must match one of the combo items as a
            ' string.
            cboInterval.SelectedItem = intervalVal.ToString
            txtStatus.AppendText("Read Interval" & vbCrLf)
            txtStatus.ScrollToCaret()
            txtStatus.Refresh()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnclearlogs_Click(sender As Object, e As EventArgs) Handles btnclearlogs.Click
        CheckForIllegalCrossThreadCalls = False


        ' Answering No leaves the logs and the buttons untouched. After a Yes, the port is opened
        ' and the bus is scanned before the clear request.
        Dim res As MsgBoxResult = MsgBox("Are you sure deleting logs?", MsgBoxStyle.YesNo)

        If res = MsgBoxResult.No Then Exit Sub
        btnreadlog.Enabled = False
        btnclearlogs.Enabled = False
        btncancel.Enabled = False
        Try
            BUS_Interface.SPort.Open()
        Catch ex As Exception

        End Try


        Try
            BUS_Interface.Scan_BUS()
        Catch ex As Exception

        End Try

        BUS_Interface.Clear_JalbetecLogs(0)
        txtReadlogStatus.Text = "Logs have been cleared." & vbCrLf

        btncancel.Enabled = True
        btnreadlog.Enabled = True
        btnclearlogs.Enabled = True
    End Sub
    ''' <summary>
    ''' Returns a two-digit hex type code. The base code for each name is 1 to &amp;H11, and
    ''' &amp;H20 is added for each earlier row with the same name. For example, Temperature gives
    ''' "02", "22" and "42" for counters 0, 1 and 2. An unknown name gives "00".
    ''' </summary>
    Function PTN_NAME_to_ID(ByVal Name As String, ByVal counter As Integer)

        Select Case Name
            Case Is = "Precipitation"
                ' The sum must fit in a Byte for HexAddress. At counter 8 even &H1 reaches 257,
                ' and the conversion throws.
                Return HexAddress(&H1 + counter * &H20)
            Case Is = "Temperature"
                Return HexAddress(&H2 + counter * (&H20))
            Case Is = "Humidity"
                Return HexAddress(&H3 + counter * &H20)
            Case Is = "Wind direction"
                Return HexAddress(&H4 + counter * &H20)
            Case Is = "Wind speed"
                Return HexAddress(&H5 + counter * &H20)
            Case Is = "Air Pressure"
                Return HexAddress(&H6 + counter * &H20)
            Case Is = "Radiation"
                Return HexAddress(&H7 + counter * &H20)
            Case Is = "Evaporation"
                Return HexAddress(&H8 + counter * &H20)
            Case Is = "Soil Temp"
                Return HexAddress(&H9 + counter * &H20)
            Case Is = "Soil Moisture"
                Return HexAddress(&HA + counter * &H20)
            Case Is = "Snow Level"
                Return HexAddress(&HB + counter * &H20)
            Case Is = "Water Level"
                Return HexAddress(&HC + counter * &H20)
            Case Is = "Surface Temp"
                Return HexAddress(&HD + counter * &H20)
            Case Is = "Battery Voltage"
                Return HexAddress(&HE + counter * &H20)
            Case Is = "Latitude"
                Return HexAddress(&HF + counter * &H20)
            Case Is = "Longitude"
                Return HexAddress(&H10 + counter * &H20)
            Case Is = "Altitude"
                Return HexAddress(&H11 + counter * &H20)
            Case Else
                Return "00"
        End Select


    End Function
    ''' <summary>
    ''' Maps the unit text shown in the grid to its two-digit hex code, the reverse of
    ''' PTN_ID_to_Unit. Text that matches no case gives "00".
    ''' </summary>
    Function PTN_Unit_to_ID(ByVal ID As String)

        Select Case ID
            Case Is = "Celcius(C)"
                Return "01"
            Case Is = "Percent(%)"
                Return "02"
            Case Is = "Mili meter(mm)"
                Return "03"
            Case Is = "Meter per second(m/s)"
                Return "04"
            Case Is = "Degree(D)"
                Return "05"
            Case Is = "Hecto Pascal(hPa)"
                Return "06"
            Case Is = "Knot(Kt)"
                Return "07"
            Case Is = "Centi Meter(cm)"
                Return "08"
            Case Is = "Meter(m)"
                Return "09"
            Case Is = "Watt. Per Sqr. Meter(W/M2)"
                Return "0A"
            Case Is = "Salinity(PSU)"
                Return "0B"
            Case Is = "Second(S)"
                Return "0C"
            Case Is = "Minute(M)"
                Return "0D"
            Case Is = "Hour(H)"
                Return "0E"

            Case Is = "Voltage(V)"
                Return "0F"
            Case Else
                Return "00"
        End Select

    End Function

    Private Sub txtName_TextChanged(sender As Object, e As EventArgs) Handles txtName.TextChanged

    End Sub
    ''' <summary>
    ''' ID Mod 32 removes the &amp;H20-per-occurrence offset added by PTN_NAME_to_ID. For example,
    ''' &amp;H42 is 66, and 66 Mod 32 is 2, so it reads as Temperature. Codes outside 1 to &amp;H11
    ''' give "Unknown".
    ''' </summary>
    Function PTN_ID_to_Name(ByVal ID As Integer) As String

        Select Case CByte(ID Mod 32)
            Case Is = &H1
                Return "Precipitation"
            Case Is = &H2
                Return "Temperature"
            Case Is = &H3
                Return "Humidity"
            Case Is = &H4
                Return "Wind direction"
            Case Is = &H5
                Return "Wind speed"
            Case Is = &H6
                Return "Air Pressure"
            Case Is = &H7
                Return "Radiation"
            Case Is = &H8
                Return "Evaporation"
            Case Is = &H9
                Return "Soil Temp"
            Case Is = &HA
                Return "Soil Moisture"
            Case Is = &HB
                Return "Snow Level"
            Case Is = &HC
                Return "Water Level"
            Case Is = &HD
                Return "Surface Temp"
            Case Is = &HE
                Return "Battery Voltage"
            Case Is = &HF
                Return "Latitude"
            Case Is = &H10
                Return "Longitude"
            Case Is = &H11
                Return "Altitude"
            Case Else
                Return "Unknown"
        End Select
    End Function
    ''' <summary>
    ''' Set by btncancel_Click and checked between record reads in btnreadlog_Click and SaveLogAuto.
    ''' Whichever loop sees it first resets it.
    ''' </summary>
    Dim IsCanceled As Boolean = False
    Private Sub btncancel_Click(sender As Object, e As EventArgs) Handles btncancel.Click
        IsCanceled = True
    End Sub

    Private Sub frmMain_Load(sender As Object, e As EventArgs) Handles Me.Load
        CheckForIllegalCrossThreadCalls = False
        txtStatus.SelectionStart = txtStatus.TextLength
        ' Written as "True" on every start, before anything else reads the registry.
        SetRegKey(regAdd, "JALBETEC-ADV-CMD", "True")
        Timer1.Interval = 3000
        ' ProtocolID defaults to 11 when it is unset or sorts below "0" as text. Every other value
        ' is kept.
        If GetRegKey(regAdd, "ProtocolID") = "" Or GetRegKey(regAdd, "ProtocolID") = Nothing Or GetRegKey(regAdd, "ProtocolID") < "0" Then
            SetRegKey(regAdd, "ProtocolID", "11")
        End If
        Try
            ' A running service under either name is asked to stop before the port is configured.
            ' Stop does not wait for the service to reach Stopped, and lookup or stop errors are
            ' ignored.
            Dim serv As ServiceController = FindService("WatchDogService")
            If serv IsNot Nothing Then
                If serv.Status = ServiceProcess.ServiceControllerStatus.Running Then
                    serv.Stop()
                    serv.Refresh()
                End If
            End If

        Catch ex As Exception

        End Try
        Try
            Dim serv As ServiceController = FindService("AWS Main Service")
            If serv IsNot Nothing Then
                If serv.Status = ServiceProcess.ServiceControllerStatus.Running Then
                    serv.Stop()
                    serv.Refresh()
                End If
            End If

        Catch ex As Exception

        End Try
        Try
            ' These are the same settings steps as in btnRead_Click. A value that does not convert
            ' skips the rest of the block.
            BUS_Interface.SPort.PortName = GetRegKey(regAdd, "COMPort")
            BUS_Interface.SPort.BaudRate = GetRegKey(regAdd, "BaudRate")
            BUS_Interface.SPort.DataBits = GetRegKey(regAdd, "Databits")
            Try
                BUS_Interface.SPort.RtsEnable = GetRegKey(regAdd, "RTSENABLED")
            Catch ex As Exception

            End Try

            Select Case GetRegKey(regAdd, "Parity")
                Case Is = "n"
                    BUS_Interface.SPort.Parity = IO.Ports.Parity.None
                Case Is = "m"
                    BUS_Interface.SPort.Parity = IO.Ports.Parity.Mark
                Case Is = "s"
                    BUS_Interface.SPort.Parity = IO.Ports.Parity.Space
                Case Is = "o"
                    BUS_Interface.SPort.Parity = IO.Ports.Parity.Odd
                Case Is = "e"
                    BUS_Interface.SPort.Parity = IO.Ports.Parity.Even
            End Select

            BUS_Interface.ProtocolID = CLng(GetRegKey(regAdd, "ProtocolID"))

            BUS_Interface.SPort.StopBits = IO.Ports.StopBits.One
        Catch ex As Exception

        End Try
        Try
            If GetRegKey(regAdd, "ProtocolID") <> "6" And GetRegKey(regAdd, "ProtocolID") <> "71" And GetRegKey(regAdd, "ProtocolID") <> "72" And GetRegKey(regAdd, "ProtocolID") <> "73" Then
                BUS_Interface.SPort.Open()
            End If
        Catch ex As Exception
            ' The error is only shown. The timer still starts below, and each tick tries to open
            ' the port again.
            MsgBox("SPort.Open" & ex.Message)
        End Try

        Timer1.Enabled = True


    End Sub


    Private Sub AboutToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AboutToolStripMenuItem.Click
        frmSystem.ShowDialog()
    End Sub

    ''' <summary>
    ''' The code is taken Mod 50 before lookup, so 51 (hex 33) reads as 1, Celcius(C). Codes outside
    ''' 1 to &amp;HF give "-".
    ''' </summary>
    Function PTN_ID_to_Unit(ByVal ID As Integer) As String

        Select Case CByte(ID Mod 50)
            Case Is = &H1
                Return "Celcius(C)"
            Case Is = &H2
                Return "Percent(%)"
            Case Is = &H3
                Return "Mili meter(mm)"
            Case Is = &H4
                Return "Meter per second(m/s)"
            Case Is = &H5
                Return "Degree(D)"
            Case Is = &H6
                Return "Hecto Pascal(hPa)"
            Case Is = &H7
                Return "Knot(Kt)"
            Case Is = &H8
                Return "Centi Meter(cm)"
            Case Is = &H9
                Return "Meter(m)"
            Case Is = &HA
                Return "Watt. Per Sqr. Meter(W/M2)"
            Case Is = &HB
                Return "Salinity(PSU)"
            Case Is = &HC
                Return "Second(S)"
            Case Is = &HD
                Return "Minute(M)"
            Case Is = &HE
                Return "Hour(H)"

            Case Is = &HF
                Return "Voltage(V)"
            Case Else
                Return "-"
        End Select
    End Function
    ''' <summary>
    ''' Runs at the end of every tick and always turns Timer1 back on. That makes it the point where
    ''' polling resumes.
    ''' </summary>
    Private Sub SaveLogAuto()

        CheckForIllegalCrossThreadCalls = False
        lblstatus.Text = ""
        ' Runs on every tick while SaveLogsAuto reads True; a missing value counts as off. The
        ' manual log read turns it off while that read runs.
        If GetRegKey(regAdd, "SaveLogsAuto") = "True" Then

            Dim Titr As String = ""
            Dim LogCount As Integer
            Dim log() As String = Nothing

            Try
                ' If the count request fails, LogCount stays 0 and no record is read on this tick.
                LogCount = BUS_Interface.GetUnreadLogCount(0)
                ReDim Preserve log(0)
                Titr = "Date,Time,"
            Catch ex As Exception

            End Try
            Try
                With BUS_Interface
                    For loggerCount As Integer = 0 To .dataloggers.Count - 1
                        For sensorCount = 0 To .dataloggers(loggerCount).Sensors.Count - 1
                            Titr = Titr & .dataloggers(loggerCount).Sensors(sensorCount).Sensor_Name & ","
                        Next
                    Next
                End With

                Dim logPath As String = GetRegKey(regAdd, "SaveLogsAutopath")
                If logPath = "" Or logPath = vbNullString Then
                    logPath = My.Application.Info.DirectoryPath
                End If

                Dim LogIndex As Integer = 0
                Dim LogCountOK As Integer = 0
                lblstatus.Text = "Reading Logs...It may not update."
                ' Each record is written as soon as it is read. DoEvents between reads lets a
                ' cancel click, or other handlers, run during the loop.
                For i As Integer = 0 To LogCount - 1
                    System.Windows.Forms.Application.DoEvents()
                    lblstatus.ForeColor = Color.Red
                    If IsCanceled = True Then
                        IsCanceled = False
                        Exit For
                    End If
                    Dim lg() As String = BUS_Interface.Read_a_log()
                    If lg(0) <> "" And lg(0) <> vbNullString Then

                        ' The day file is chosen from LogDatetime's date, the same name
                        ' createCSVfileAuto builds.
                        Dim Fname As String = logPath & "\" & "LordabexLogger" & LogDatetime.ToString("yyyyMMdd") & ".csv"

                        ' An existing day file gets the record alone. A new file gets the header
                        ' first, so each day's CSV starts with one header row.
                        If File.Exists(Fname) Then
                            ReDim Preserve log(i)
                            'write a log
                            createCSVfileAuto(lg)
                            LogCountOK += 1
                            LogIndex = LogCountOK
                        Else
                            ReDim Preserve log(i)
                            log(0) = Titr

                            ReDim Preserve log(i + 1)
                            log(i + 1) = lg(0)

                            ' The record is shifted down behind the header. For example, {"r"}
                            ' becomes {Titr, "r"}, and both lines are appended together.
                            ReDim Preserve lg(1)
                            lg(1) = lg(0)
                            lg(0) = Titr
                            'create a header
                            'write a log
                            createCSVfileAuto(lg)
                            LogCountOK += 1
                            LogIndex = LogCountOK
                        End If
                    End If
                Next

            Catch ex As Exception

            End Try
        End If
        ' Reached on every path, including when automatic saving is off. Without it the timer
        ' would stay off after the first tick.
        lblstatus.Text = ""
        Timer1.Enabled = True
    End Sub

    Private Sub TabPage1_Click(sender As Object, e As EventArgs) Handles TabPage1.Click

    End Sub

    ''' <summary>
    ''' Opens the port and scans the bus, then shows how many unread logs the logger reports. The
    ''' count request has no Try of its own.
    ''' </summary>
    Private Sub btnLogCount_Click(sender As Object, e As EventArgs) Handles btnLogCount.Click
        CheckForIllegalCrossThreadCalls = False
        btnreadlog.Enabled = False
        btnclearlogs.Enabled = False
        btncancel.Enabled = False

        Try
            BUS_Interface.SPort.Open()
        Catch ex As Exception

        End Try


        Try
            BUS_Interface.Scan_BUS()
        Catch ex As Exception

        End Try
        Dim LogCount As Integer = 0
        LogCount = BUS_Interface.GetUnreadLogCount(0)
        txtReadlogStatus.Text = "There is " & LogCount & " unread log(s)." & vbCrLf

        btncancel.Enabled = True
        btnreadlog.Enabled = True
        btnclearlogs.Enabled = True
    End Sub

    ''' <summary>
    ''' Handling this event keeps the grid from showing its default error dialog for cell values it
    ''' cannot accept, such as an unlisted sensor name or unit. No column gets any other action.
    ''' </summary>
    Private Sub DGWDiscription_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles DGWDiscription.DataError
        Try
            If DGWDiscription.Columns(e.ColumnIndex).Name = "clmSensorName" Then

            ElseIf DGWDiscription.Columns(e.ColumnIndex).Name = "clmSensorUnit" Then
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub frmMain_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed

        Try
            ' Closing a port that is already closed is harmless, and any error is ignored.
            BUS_Interface.SPort.Close()
        Catch ex As Exception

        End Try

        Try
        End
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Shared by WriteLogs and WriteOnline. A second writer reached through DoEvents waits in a
    ''' loop until this flag clears. Each method clears it in its Finally.
    ''' </summary>
    Private busy_logfile As Boolean = False
    ''' <summary>
    ''' Appends a timestamped line to a daily text file in a yyyyMMdd folder under the application
    ''' folder. If that write fails, the error message goes to a matching _Error_ file in the same
    ''' folder.
    ''' </summary>
    Public Sub WriteLogs(ByVal log As String)

        Dim logdate As String = ""
        Do While busy_logfile
            Application.DoEvents()
        Loop
        busy_logfile = True
        logdate = Format(Now, "yyyyMMdd")

        ' The day folder is created on first use, so each date gets its own folder.
        If Not Directory.Exists(My.Application.Info.DirectoryPath & "/" & logdate) Then
            Directory.CreateDirectory(My.Application.Info.DirectoryPath & "/" & logdate)
        End If
        Try
            Try
                Dim file = New System.IO.StreamWriter(My.Application.Info.DirectoryPath & "/" & logdate & "\JalbetecLoggerConfigurator" & Format(Now, "yyyy_MM_dd") & ".txt", True)
                file.WriteLine(Format(Now, "yyyy/MM/dd HH:mm:ss") & ":" & log)
                file.Close()
            Catch ex As Exception
                Try
                    Dim file = New System.IO.StreamWriter(My.Application.Info.DirectoryPath & "/" & logdate & "\JalbetecLoggerConfiguratorLog_Error_" & Format(Now, "yyyy_MM_dd") & ".txt", True)
                    ' This call uses the format overload, so "Error_Log" is a format argument that
                    ' the text does not refer to.
                    file.WriteLine(Format(Now, "yyyy/MM/dd HH:mm:ss") & ":" & "JalbetecLoggerConfigurator: " & ex.Message, "Error_Log")
                    file.Close()
                Catch ex1 As Exception

                End Try

            End Try

        Finally
            busy_logfile = False
        End Try

    End Sub
    ''' <summary>
    ''' Appends a line to the day's online file only when SaveOnlineInFie converts to True. An unset
    ''' value comes back as "", which does not convert to Boolean, so the comparison throws and the
    ''' outer Catch skips the write.
    ''' </summary>
    Public Sub WriteOnline(ByVal log As String)
        Try
            If GetRegKey(regAdd, "SaveOnlineInFie") = True Then
                Dim logdate As String = ""
                Do While busy_logfile
                    Application.DoEvents()
                Loop
                busy_logfile = True
                logdate = Format(Now, "yyyyMMdd")

                ' The folder and file are built from SaveLogspathOnline on each call, matching the
                ' path that filldatagrid checks before writing its header.
                If Not Directory.Exists(GetRegKey(regAdd, "SaveLogspathOnline") & "/" & logdate) Then
                    Directory.CreateDirectory(GetRegKey(regAdd, "SaveLogspathOnline") & "/" & logdate)
                End If
                Try
                    Try
                        Dim file = New System.IO.StreamWriter(GetRegKey(regAdd, "SaveLogspathOnline") & "/" & logdate & "\Online" & Format(Now, "yyyy_MM_dd") & ".txt", True)
                        file.WriteLine(log)
                        file.Close()
                    Catch ex As Exception
                        Try
                            Dim file = New System.IO.StreamWriter(GetRegKey(regAdd, "SaveLogspathOnline") & "/" & logdate & "\online_Error_" & Format(Now, "yyyy_MM_dd") & ".txt", True)
                            file.WriteLine("JalbetecLoggerConfigurator: " & ex.Message, "Error_Log")
                            file.Close()
                        Catch ex1 As Exception

                        End Try

                    End Try

                Finally
                    busy_logfile = False
                End Try
            End If
        Catch ex As Exception

        End Try


    End Sub
    Private Sub txtName_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtName.KeyPress

        ' Only keys that pass the "a" to "z" range test, or Backspace, are kept. Any other key has
        ' its character replaced before it reaches the box.
        If e.KeyChar <= "z" And e.KeyChar >= "a" Or e.KeyChar = ControlChars.Back Then
        Else
            e.KeyChar = ""

        End If

    End Sub
End Class
