Imports System.IO
Imports System.Reflection
Imports Microsoft.Win32

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives the program's forms as a user would: sets the settings, starts the main form, reads its
''' controls, runs its handlers and answers the dialogs that they open.
''' </summary>
Module Driver
    Const Members As BindingFlags = BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance
    Public ReadOnly Port As String = Environment.GetEnvironmentVariable("LOGGER_PORT")

    ''' <summary>Three channel rows, the second Temperature row at address 12.</summary>
    Public ReadOnly Rows()() As String = {
        New String() {"00", "Temperature", "Celcius(C)", "1", "1.00", "0.00"},
        New String() {"01", "Humidity", "Percent(%)", "0", "1.00", "0.00"},
        New String() {"12", "Temperature", "Celcius(C)", "1", "0.50", "2.00"}}
    ''' <summary>The channel lines that the program writes for those rows.</summary>
    Public ReadOnly Lines() As String = {"0002011 1.00 0.00", "0103020 1.00 0.00", "0C22011 0.50 2.00"}

    Sub Setting(ByVal name As String, ByVal value As Object)
        Registry.LocalMachine.CreateSubKey(frmMain.regAdd).SetValue(name, value)
    End Sub

    Sub Unset(ByVal name As String)
        Registry.LocalMachine.CreateSubKey(frmMain.regAdd).DeleteValue(name, False)
    End Sub

    Function Setting(ByVal name As String) As Object
        Return Registry.LocalMachine.OpenSubKey(frmMain.regAdd).GetValue(name)
    End Function

    Function TempFolder() As String
        Return Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
    End Function

    ''' <summary>The program's own instance of a form, as My.Forms holds it, made anew.</summary>
    Function Fresh(Of T As Form)() As T
        Dim forms As Object = GetType(frmMain).Assembly.GetType("WelreLix.My.MyProject").
            GetProperty("Forms", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
        Dim instance As PropertyInfo = forms.GetType().GetProperty(GetType(T).Name)
        Dim old As frmMain = TryCast(instance.GetValue(forms), frmMain)
        If old IsNot Nothing Then old.BUS_Interface.SPort.Close()
        instance.SetValue(forms, Nothing)
        Return instance.GetValue(forms)
    End Function

    ''' <summary>
    ''' The main form loaded as the program starts it, with its settings on the given port, each
    ''' option off; its timer is stopped so that a test runs each poll itself.
    ''' </summary>
    Function Started(Optional ByVal portName As String = Nothing) As frmMain
        Setting("COMPort", If(portName, Port))
        Setting("BaudRate", "9600")
        Setting("Databits", "8")
        Setting("Parity", "n")
        Setting("SaveLogsAuto", "False")
        Setting("SaveOnlineInFie", "False")
        Dim form As frmMain = Fresh(Of frmMain)()
        Run(form, "frmMain_Load")
        Ctl(form, "Timer1").Enabled = False
        Return form
    End Function

    ''' <summary>Runs body with the main form started on a serial line where no logger answers.</summary>
    Sub OnSilentLine(ByVal body As Action(Of frmMain))
        Dim folder As String = TempFolder()
        Dim line As Process = Process.Start("socat", "pty,raw,echo=0,link=" & folder & "/silent pty,raw,echo=0,link=" & folder & "/far")
        Try
            Do Until File.Exists(folder & "/silent") And File.Exists(folder & "/far")
                Threading.Thread.Sleep(100)
            Loop
            body(Started(folder & "/silent"))
        Finally
            line.Kill()
        End Try
    End Sub

    ''' <summary>Turns to the Logger Config tab, which closes the port.</summary>
    Sub OnLoggerConfig(ByVal form As frmMain)
        Ctl(form, "TabControl1").SelectedIndex = 1
        Run(form, "TabControl1_Click")
    End Sub

    ''' <summary>A control or field of a form, private ones too.</summary>
    Function Ctl(ByVal form As Object, ByVal name As String) As Object
        Dim member As PropertyInfo = form.GetType().GetProperty(name, Members)
        If member IsNot Nothing Then Return member.GetValue(form)
        Return form.GetType().GetField(name, Members).GetValue(form)
    End Function

    ''' <summary>Runs an event handler of a form as its control's event does.</summary>
    Sub Run(ByVal form As Object, ByVal handler As String, Optional ByVal e As EventArgs = Nothing)
        form.GetType().GetMethod(handler, Members).Invoke(form, {form, If(e, EventArgs.Empty)})
    End Sub

    ''' <summary>Fills the Logger Config tab's fields and channel grid with the three rows.</summary>
    Sub FillConfig(ByVal form As frmMain, ByVal name As String, ByVal serial As String, ByVal version As String)
        Ctl(form, "txtName").Text = name
        Ctl(form, "txtserial").Text = serial
        Ctl(form, "txttotalchannel").Text = Rows.Length.ToString()
        Ctl(form, "txtLoggerversion").Text = version
        Dim grid As DataGridView = Ctl(form, "DGWDiscription")
        grid.Rows.Clear()
        For Each row() As String In Rows
            grid.Rows.Add(row)
        Next
    End Sub

    Function ChannelRows(ByVal form As frmMain) As String()()
        Dim grid As DataGridView = Ctl(form, "DGWDiscription")
        Return grid.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).
            Select(Function(r) r.Cells.Cast(Of DataGridViewCell).Select(Function(c) CStr(c.Value)).ToArray()).ToArray()
    End Function

    ''' <summary>
    ''' Runs body while a timer answers, in turn, each dialog that opens, after its tick, so that
    ''' an answer may open a dialog of its own; fails when fewer dialogs opened than there are
    ''' answers.
    ''' </summary>
    Sub Answering(ByVal body As Action, ByVal ParamArray answers() As Action(Of Form))
        Dim waiting As New Queue(Of Action(Of Form))(answers)
        Dim answered As Form = Nothing
        Using timer As New Timer With {.Interval = 200}
            AddHandler timer.Tick,
                Sub()
                    Dim dialog As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Modal)
                    If dialog Is Nothing Then answered = Nothing
                    If dialog IsNot Nothing AndAlso dialog IsNot answered AndAlso waiting.Count > 0 Then
                        answered = dialog
                        dialog.BeginInvoke(waiting.Dequeue(), dialog)
                    End If
                End Sub
            timer.Start()
            body()
        End Using
        Assert.Empty(waiting)
    End Sub

    ''' <summary>Presses a dialog's button, after typing the file name where one is given.</summary>
    Function Press(ByVal button As String, Optional ByVal fileName As String = Nothing) As Action(Of Form)
        Return Sub(dialog)
                   If fileName IsNot Nothing Then
                       Find(dialog, Function(c) c.GetType() Is GetType(ComboBox) AndAlso CType(c, ComboBox).DropDownStyle = ComboBoxStyle.DropDown).Text = fileName
                   End If
                   CType(Find(dialog, Function(c) TypeOf c Is Button AndAlso c.Text.Replace("&", "") = button), Button).PerformClick()
               End Sub
    End Function

    Function Find(ByVal parent As Control, ByVal match As Func(Of Control, Boolean)) As Control
        If match(parent) Then Return parent
        For Each child As Control In parent.Controls
            Dim found As Control = Find(child, match)
            If found IsNot Nothing Then Return found
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Gives the stand-in logger the three channels with logging each minute from midnight, so
    ''' that its logs start to come at once, and no logs yet.
    ''' </summary>
    Sub Configure(ByVal bus As clsLoggerInterface)
        bus.deleteAllChannel(0)
        bus.SetLoggerName(0, "Station")
        bus.SetLoggerSerial(0, "A12345")
        bus.SetLoggerTotalchannel(0, Rows.Length)
        For Each line As String In Lines
            bus.SetLoggerChannelDiscription1Sensor(0, line)
        Next
        bus.SetDateTime(0, Today)
        bus.SetInterval(0, 1)
        bus.RESETLOGGER(0)
        bus.Clear_JalbetecLogs(0)
    End Sub

    ''' <summary>
    ''' Waits until the logger holds count unread logs, then stops its logging for a while and
    ''' returns how many it holds.
    ''' </summary>
    Function WaitForLogs(ByVal bus As clsLoggerInterface, ByVal count As Integer) As Integer
        Dim deadline As DateTime = Now.AddSeconds(20)
        Do While bus.GetUnreadLogCount(0) < count
            Assert.True(Now < deadline, "no logs came")
            Threading.Thread.Sleep(200)
        Loop
        bus.SetInterval(0, 60)
        Return bus.GetUnreadLogCount(0)
    End Function
End Module
