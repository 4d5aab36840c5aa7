Imports System.IO

''' <summary>The main form's own jobs, its menu and its Settings and About dialogs.</summary>
Public Class MainFormTests

    <Fact>
    Sub Start_ReadsTheSettingsDefaultsTheProtocolOpensThePortAndPolls()
        ' Without ProtocolID, the load is expected to store 11 and give it to BUS_Interface.
        Unset("ProtocolID")
        Setting("Parity", "o")
        Setting("COMPort", Port)
        ' Fresh rather than Started, which would set Parity back to "n".
        Dim form As frmMain = Fresh(Of frmMain)()
        Run(form, "frmMain_Load")
        ' Kept before the timer is stopped, so that no tick runs during the checks.
        Dim polling As Boolean = Ctl(form, "Timer1").Enabled
        Ctl(form, "Timer1").Enabled = False

        Assert.Equal("11", Setting("ProtocolID"))
        Assert.Equal(11, form.BUS_Interface.ProtocolID)
        Assert.Equal(Port, form.BUS_Interface.SPort.PortName)
        Assert.Equal(IO.Ports.Parity.Odd, form.BUS_Interface.SPort.Parity)
        Assert.True(form.BUS_Interface.SPort.IsOpen)
        Assert.True(polling)
        ' The tab text ends in a space.
        Assert.Equal("Station View ", Ctl(form, "TabControl1").SelectedTab.Text)
    End Sub

    <Fact>
    Sub Tabs_LoggerConfigStopsPollingAndClosesThePort_StationViewPollsAgain()
        Dim form As frmMain = Started()
        OnLoggerConfig(form)
        Assert.False(Ctl(form, "Timer1").Enabled)
        Assert.False(form.BUS_Interface.SPort.IsOpen)

        Ctl(form, "TabControl1").SelectedIndex = 0
        ' Going back to Station View has to start the timer again.
        Run(form, "TabControl1_Click")
        Assert.True(Ctl(form, "Timer1").Enabled)
        Ctl(form, "Timer1").Enabled = False
    End Sub

    <Fact>
    Sub NameField_TakesLettersAndBackspaceOnly()
        Dim form As frmMain = Started()
        ' Letters and backspace pass; a digit, a space and a hyphen are each expected to come back
        ' as ChrW(0).
        For Each key As Char In {"a"c, "Q"c, ControlChars.Back, "5"c, " "c, "-"c}
            Dim press As New KeyPressEventArgs(key)
            Run(form, "txtName_KeyPress", press)
            Assert.Equal(If(Char.IsLetter(key) OrElse key = ControlChars.Back, key, ChrW(0)), press.KeyChar)
        Next
    End Sub

    <Fact>
    Sub ChannelCodes_NameAndUnitBothWays()
        Dim form As frmMain = Started()
        Assert.Equal("02", form.PTN_NAME_to_ID("Temperature", 0))
        ' The second Temperature channel gets its own code, 22, which still maps back to the name.
        Assert.Equal("22", form.PTN_NAME_to_ID("Temperature", 1))
        Assert.Equal("Temperature", form.PTN_ID_to_Name(&H22))
        Assert.Equal("11", form.PTN_NAME_to_ID("Altitude", 0))
        Assert.Equal("Altitude", form.PTN_ID_to_Name(&H11))
        ' A name or unit without a code gives "00", and 0 maps to "Unknown" and "-", so those
        ' names do not survive the round trip.
        Assert.Equal("00", form.PTN_NAME_to_ID("Dew point", 0))
        Assert.Equal("Unknown", form.PTN_ID_to_Name(0))
        Assert.Equal("0A", form.PTN_Unit_to_ID("Watt. Per Sqr. Meter(W/M2)"))
        Assert.Equal("Watt. Per Sqr. Meter(W/M2)", form.PTN_ID_to_Unit(&HA))
        Assert.Equal("00", form.PTN_Unit_to_ID("Kelvin(K)"))
        Assert.Equal("-", form.PTN_ID_to_Unit(0))
    End Sub

    <Fact>
    Sub ExportThenImport_GivesTheFieldsAndChannelRowsBack()
        Dim form As frmMain = Started()
        OnLoggerConfig(form)
        FillConfig(form, "Station", "A12345", "0006")
        Ctl(form, "cboInterval").SelectedItem = "10"
        Run(form, "btnUpdate_Click")
        Dim file As String = Path.Combine(TempFolder(), "station.cfg")
        ' Press types the path into the dialog's editable combo box, then presses Save.
        Answering(Sub() Run(form, "btnSaveconfig_Click"), Press("Save", file))
        ' Row 3 becomes address 12 as 0C, name code 22, unit 01, the flag 1, then factor and
        ' offset, and each line ends with ";".
        Assert.Contains("0C22011 0.50 2.00;", IO.File.ReadAllText(file))

        Dim other As frmMain = Started()
        OnLoggerConfig(other)
        Answering(Sub() Run(other, "btnImportConfig_Click"), Press("Open", file))
        Assert.Equal("Station", Ctl(other, "txtName").Text)
        Assert.Equal("A12345", Ctl(other, "txtserial").Text)
        Assert.Equal("3", Ctl(other, "txttotalchannel").Text)
        Assert.Equal("0006", Ctl(other, "txtLoggerversion").Text)
        Assert.Equal("10", Ctl(other, "cboInterval").SelectedItem)
        ' An import, unlike a read from the logger, gives the address column back as it was.
        Assert.Equal(Rows, ChannelRows(other))

        ' A target that another program holds open is not saved, and the status says so.
        Run(other, "btnUpdate_Click")
        ' FileShare.None makes the save fail; OK closes the error message.
        Using IO.File.Open(file, FileMode.Open, FileAccess.ReadWrite, FileShare.None)
            Answering(Sub() Run(other, "btnSaveconfig_Click"), Press("Save", file), Press("OK"))
        End Using
        Assert.StartsWith("Config file can not be saved", Ctl(other, "txtStatus").Text)
    End Sub

    <Fact>
    Sub Import_CancelledUnreadableOrWithoutTheConfigMarker_KeepsTheFields()
        Dim form As frmMain = Started()
        OnLoggerConfig(form)
        FillConfig(form, "Kept", "A12345", "0006")
        Dim file As String = Path.Combine(TempFolder(), "other.cfg")
        ' Without the config marker, the import is expected to show one message and change no
        ' field.
        IO.File.WriteAllText(file, "LOGGERNAME=Other;" & vbCrLf & "SERIALNUMBER=B00000;" & vbCrLf)
        Answering(Sub() Run(form, "btnImportConfig_Click"), Press("Open", file), Press("OK"))
        Using IO.File.Open(file, FileMode.Open, FileAccess.ReadWrite, FileShare.None)
            Answering(Sub() Run(form, "btnImportConfig_Click"), Press("Open", file), Press("OK"))
        End Using
        ' Even a cancelled Open is followed by a message to close.
        Answering(Sub() Run(form, "btnImportConfig_Click"), Press("Cancel"), Press("OK"))
        ' None of the three failed imports writes to txtStatus.
        Assert.Equal("", Ctl(form, "txtStatus").Text)
        Assert.Equal("Kept", Ctl(form, "txtName").Text)
        Assert.Equal(Rows, ChannelRows(form))
        Assert.True(Ctl(form, "btnImportConfig").Enabled)
        Assert.True(Ctl(form, "btnRead").Enabled)
    End Sub

    <Fact>
    Sub Settings_OkSavesWhatLoadReadsBack()
        Dim form As frmMain = Started()
        ' A fresh dialog each time, so its fields come from the settings and not from an earlier
        ' instance.
        Fresh(Of frmSettings)()
        Answering(Sub() Run(form, "SettingsToolStripMenuItem_Click"),
                  Sub(dialog)
                      Ctl(dialog, "cmbConnectUsing").SelectedItem = Port
                      Ctl(dialog, "cmbBitPer").SelectedItem = "19200"
                      Ctl(dialog, "cmbDatabit").SelectedItem = "7"
                      Ctl(dialog, "cmbParity").SelectedItem = "Even"
                      Ctl(dialog, "cmbRTS").SelectedItem = "False"
                      Ctl(dialog, "CheckBoxSaveOnline").Checked = False
                      Ctl(dialog, "CheckBoxAutoSave").Checked = True
                      Press("OK")(dialog)
                  End Sub)
        ' Even is stored by its first letter in lower case, as Load reads "n" and "o".
        Assert.Equal("e", Setting("Parity"))
        Assert.Equal("True", Setting("SaveLogsAuto"))
        Assert.Equal("False", Setting("SaveOnlineInFie"))

        ' With no port chosen, OK says that nothing was saved and the dialog stays open.
        Fresh(Of frmSettings)()
        ' The message box becomes the last modal form, so OK goes to it; once it closes, the
        ' settings dialog is modal on top again and gets Cancel.
        Answering(Sub() Run(form, "SettingsToolStripMenuItem_Click"),
                  Sub(dialog)
                      Ctl(dialog, "cmbConnectUsing").SelectedIndex = -1
                      Ctl(dialog, "cmbBitPer").SelectedItem = "9600"
                      Press("OK")(dialog)
                  End Sub, Press("OK"), Press("Cancel"))
        ' The 9600 chosen here is not saved.
        Assert.Equal("19200", Setting("BaudRate"))

        Fresh(Of frmSettings)()
        Dim shown As New List(Of Object)
        Answering(Sub() Run(form, "SettingsToolStripMenuItem_Click"),
                  Sub(dialog)
                      For Each name As String In {"cmbConnectUsing", "cmbBitPer", "cmbDatabit", "cmbParity", "cmbRTS"}
                          shown.Add(Ctl(dialog, name).SelectedItem)
                      Next
                      shown.Add(Ctl(dialog, "CheckBoxSaveOnline").Checked)
                      shown.Add(Ctl(dialog, "CheckBoxAutoSave").Checked)
                      Press("Cancel")(dialog)
                  End Sub)
        ' A third dialog shows what the first OK saved, "e" read back as Even.
        Assert.Equal(New Object() {Port, "19200", "7", "Even", "False", False, True}, shown)
    End Sub

    <Fact>
    Sub About_OpensFromTheMenu()
        Dim form As frmMain = Started()
        Dim title As String = ""
        Answering(Sub() Run(form, "AboutToolStripMenuItem_Click"),
                  Sub(dialog)
                      ' Read before OK closes the dialog.
                      title = Ctl(dialog, "lblTitle").Text
                      Press("OK")(dialog)
                  End Sub)
        Assert.Equal("WelreLix 1.0.0.0", title)
    End Sub
End Class
