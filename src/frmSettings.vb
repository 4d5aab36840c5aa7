' Loads and saves the serial-port and log-saving options of a settings dialog, keeping them as
' values under one registry key beneath HKEY_LOCAL_MACHINE. On load, each combo box and check box
' is filled from GetRegKey, with a fixed default when the value is missing or matches no list
' entry. OK writes the current choices back through SetRegKey and closes the dialog only if every
' write succeeds. The folder buttons hold chosen paths in pathAuto and pathOnline until OK stores
' them. Text comparison mode makes the string tests and the parity Select Case blocks ignore
' letter case.
Option Compare Text
Imports Microsoft.Win32
Public Class frmSettings

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Close()
    End Sub

    Private Sub btnDefault_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDefault.Click
        Try
            cmbHandshake.SelectedItem = "NONE"
        Catch ex As Exception

        End Try
        cmbParity.Text = "None"
        cmbDatabit.Text = "8"
        cmbBitPer.Text = "9600"

        Try
            ' Index 0 picks the first serial port listed at load; the Try absorbs the out-of-range
            ' error when no ports were found and the list is empty.
            cmbConnectUsing.SelectedIndex = 0
        Catch ex As Exception

        End Try
        Try
            cmbRTS.SelectedIndex = 0
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            SetRegKey(regAdd, "COMPort", cmbConnectUsing.SelectedItem)
            SetRegKey(regAdd, "BaudRate", cmbBitPer.SelectedItem)
            SetRegKey(regAdd, "Databits", cmbDatabit.SelectedItem)
            SetRegKey(regAdd, "RTSENABLED", cmbRTS.SelectedItem)
            SetRegKey(regAdd, "HANDSHAKING", cmbHandshake.SelectedItem)
            ' SetValue stores a Boolean as its text, "True" or "False", which the load step
            ' converts back into Checked.
            SetRegKey(regAdd, "SaveOnlineInFie", CheckBoxSaveOnline.Checked)
            SetRegKey(regAdd, "SaveLogsAuto", CheckBoxAutoSave.Checked)
            ' An empty path means no folder was picked while the dialog was open, so the stored
            ' path is kept rather than cleared.
            If pathAuto <> "" Then
                SetRegKey(regAdd, "SaveLogsAutopath", pathAuto)
            End If
            If pathOnline <> "" Then
                SetRegKey(regAdd, "SaveLogspathOnline", pathOnline)
            End If

            ' Parity is stored as a single letter, which the load step maps back to its name. A
            ' selection outside the five names writes nothing and keeps the earlier value.
            Select Case cmbParity.SelectedItem
                Case "None"
                    SetRegKey(regAdd, "Parity", "n")

                Case "Mark"
                    SetRegKey(regAdd, "Parity", "m")

                Case "Space"
                    SetRegKey(regAdd, "Parity", "s")

                Case "Odd"
                    SetRegKey(regAdd, "Parity", "o")

                Case "Even"
                    SetRegKey(regAdd, "Parity", "e")


            End Select

        Catch ex As Exception
            ' The dialog stays open, so that the user can mend the choice or cancel.
            MsgBox("Settings can not be saved: " & ex.Message)
            Exit Sub
        End Try
        ' Reached only after every write above has succeeded.
        Close()
    End Sub

    Private Sub frmSettings_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            cmbHandshake.SelectedItem = GetRegKey(regAdd, "HANDSHAKING")
            ' When the stored text matches no list entry, SelectedItem stays Nothing, which
            ' compares equal to "" here, so the default applies to that case as well as to a
            ' missing value.
            If cmbHandshake.SelectedItem = "" Then
                cmbHandshake.SelectedItem = "NONE"
            End If
        Catch ex As Exception
            cmbHandshake.SelectedItem = "NONE"

        End Try
        Try
            cmbRTS.SelectedItem = GetRegKey(regAdd, "RTSENABLED")
            If cmbRTS.SelectedItem = "" Then
                cmbRTS.SelectedIndex = 1
            End If
        Catch ex As Exception
            cmbRTS.SelectedItem = "True"
        End Try
        Try
            cmbConnectUsing.Items.Clear()
            ' The list is rebuilt from the ports present now, so a stored port that is no longer
            ' present leaves no port selected.
            For i As Integer = 0 To My.Computer.Ports.SerialPortNames.Count - 1
                cmbConnectUsing.Items.Add(My.Computer.Ports.SerialPortNames(i))

            Next
            cmbConnectUsing.SelectedItem = GetRegKey(regAdd, "COMPort")

        Catch ex As Exception
            cmbConnectUsing.SelectedIndex = 0
        End Try
        Try
            cmbBitPer.SelectedItem = GetRegKey(regAdd, "BaudRate")
            If cmbBitPer.SelectedItem = "" Then
                cmbBitPer.SelectedIndex = 0
            End If
        Catch ex As Exception
            cmbBitPer.SelectedItem = "9600"
        End Try
        Try
            cmbDatabit.SelectedItem = GetRegKey(regAdd, "Databits")
            If cmbDatabit.SelectedItem = "" Then
                cmbDatabit.SelectedIndex = 0
            End If
        Catch ex As Exception
            cmbDatabit.SelectedItem = "8"
        End Try
        Try

            ''''''Read Parity
            Select Case (GetRegKey(regAdd, "Parity"))
                Case "n"
                    cmbParity.SelectedItem = "None"
                Case "m"
                    cmbParity.SelectedItem = "Mark"
                Case "s"
                    cmbParity.SelectedItem = "Space"
                Case "o"
                    cmbParity.SelectedItem = "Odd"
                Case "e"
                    cmbParity.SelectedItem = "Even"
            End Select
            ' Covers a missing or unknown parity letter by falling back to the first list entry.
            If cmbParity.SelectedItem = "" Then
                cmbParity.SelectedIndex = 0

            End If

        Catch ex As Exception
            cmbParity.SelectedItem = "None"

        End Try
        ''''''Save online value  
        Try

            ' The stored "True" or "False" text converts to Boolean. The "" returned for a missing
            ' value fails that conversion, so the box keeps its designer state.
            CheckBoxSaveOnline.Checked = GetRegKey(regAdd, "SaveOnlineInFie")
        Catch ex As Exception

        End Try
        ''''''Save Logs Automatically
        Try

            CheckBoxAutoSave.Checked = GetRegKey(regAdd, "SaveLogsAuto")
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Opens the key for writing and creates it if it does not exist. A failure closes the subkey
    ''' and is thrown again to the caller.
    ''' </summary>
    Public Sub SetRegKey(ByVal KeyAddress As String, ByVal DataName As String, ByVal Value As Object)
        Dim RegKey0, RegKey1 As RegistryKey
        Try
            RegKey0 = Registry.LocalMachine
            ' Writing under HKEY_LOCAL_MACHINE can fail without administrator rights, and an empty
            ' selection (Nothing) cannot be written; the failure goes on to the caller.
            RegKey1 = RegKey0.CreateSubKey(KeyAddress)
            RegKey1.SetValue(DataName, Value)
            RegKey1.Close()
            RegKey0.Close()
        Catch ex As Exception
            If RegKey1 IsNot Nothing Then RegKey1.Close()
            Throw
        End Try


    End Sub
    ''' <summary>
    ''' Returns the stored value, or "" when the value is absent. For a missing key, OpenSubKey
    ''' returns Nothing and the following GetValue throws, which also yields "". The key is opened
    ''' read-only.
    ''' </summary>
    Public Function GetRegKey(ByVal KeyAddress As String, ByVal DataName As String) As Object
        Dim Regkey As RegistryKey
        Dim REgkey1 As RegistryKey
        Try
            Regkey = Registry.LocalMachine
            REgkey1 = Regkey.OpenSubKey(KeyAddress)
            GetRegKey = REgkey1.GetValue(DataName)
            If GetRegKey Is Nothing Then
                GetRegKey = ""
            End If
            REgkey1.Close()
            Regkey.Close()
        Catch ex As Exception
            GetRegKey = ""
        End Try
    End Function
    ''' <summary>
    ''' Set only by the folder buttons and never read back from the registry, so both paths start
    ''' empty each time the form is created.
    ''' </summary>
    Public pathAuto As String = ""
    Public pathOnline As String = ""
    Public Const regAdd As String = "Software\Lordabex\AWS\Config"

    Private Sub btnAutoPath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAutoPath.Click
        ' Both buttons share one FolderBrowserDialog, so it opens at the folder last picked by
        ' either. Cancelling leaves the path unchanged.
        If FolderBrowserDialog1.ShowDialog() = DialogResult.OK Then pathAuto = FolderBrowserDialog1.SelectedPath
    End Sub

    Private Sub btnOnlinePath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOnlinePath.Click
        If FolderBrowserDialog1.ShowDialog() = DialogResult.OK Then pathOnline = FolderBrowserDialog1.SelectedPath
    End Sub
End Class
