<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle14 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.btnUpdate = New System.Windows.Forms.Button()
        Me.DGWDiscription = New System.Windows.Forms.DataGridView()
        Me.clmChannelAdd = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.clmSensorName = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.clmsensorUnit = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.clmZeroing = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.clmFactor = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clmOffset = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.txtdatetime = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.btnWrite = New System.Windows.Forms.Button()
        Me.txttotalchannel = New System.Windows.Forms.TextBox()
        Me.label8 = New System.Windows.Forms.Label()
        Me.txtserial = New System.Windows.Forms.TextBox()
        Me.label7 = New System.Windows.Forms.Label()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.label5 = New System.Windows.Forms.Label()
        Me.btnRead = New System.Windows.Forms.Button()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.SettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.txtStatus = New System.Windows.Forms.RichTextBox()
        Me.btnSaveconfig = New System.Windows.Forms.Button()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.btnLogCount = New System.Windows.Forms.Button()
        Me.lblstatus = New System.Windows.Forms.Label()
        Me.btncancel = New System.Windows.Forms.Button()
        Me.btnclearlogs = New System.Windows.Forms.Button()
        Me.txtReadlogStatus = New System.Windows.Forms.TextBox()
        Me.btnreadlog = New System.Windows.Forms.Button()
        Me.DGRD = New System.Windows.Forms.DataGridView()
        Me.ChannelName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SensorValue = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.MeasurementUnit = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.LastValueUpdatedDateTime = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.CheckBoxDatetime = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtLoggerversion = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cboInterval = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnImportConfig = New System.Windows.Forms.Button()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.FolderBrowserDialog2 = New System.Windows.Forms.FolderBrowserDialog()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        CType(Me.DGWDiscription, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        CType(Me.DGRD, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnUpdate
        '
        Me.btnUpdate.BackColor = System.Drawing.Color.Silver
        Me.btnUpdate.ForeColor = System.Drawing.Color.Black
        Me.btnUpdate.Location = New System.Drawing.Point(875, 4)
        Me.btnUpdate.Name = "btnUpdate"
        Me.btnUpdate.Size = New System.Drawing.Size(54, 25)
        Me.btnUpdate.TabIndex = 134
        Me.btnUpdate.Text = "Update"
        Me.btnUpdate.UseVisualStyleBackColor = False
        '
        'DGWDiscription
        '
        DataGridViewCellStyle11.Font = New System.Drawing.Font("Times New Roman", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DGWDiscription.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle11
        Me.DGWDiscription.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGWDiscription.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.clmChannelAdd, Me.clmSensorName, Me.clmsensorUnit, Me.clmZeroing, Me.clmFactor, Me.clmOffset})
        Me.DGWDiscription.Location = New System.Drawing.Point(9, 64)
        Me.DGWDiscription.Name = "DGWDiscription"
        DataGridViewCellStyle12.Font = New System.Drawing.Font("Times New Roman", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DGWDiscription.RowsDefaultCellStyle = DataGridViewCellStyle12
        Me.DGWDiscription.Size = New System.Drawing.Size(922, 238)
        Me.DGWDiscription.TabIndex = 133
        '
        'clmChannelAdd
        '
        Me.clmChannelAdd.HeaderText = "channel address"
        Me.clmChannelAdd.Items.AddRange(New Object() {"00", "01", "02", "03", "04", "05", "06", "07", "08", "09", "10", "11", "12", "13", "14", "15", "16", "17", "18", "19", "20", "21", "22", "23", "24", "25", "26", "27", "28", "29", "30", "31"})
        Me.clmChannelAdd.Name = "clmChannelAdd"
        Me.clmChannelAdd.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.clmChannelAdd.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.clmChannelAdd.Width = 120
        '
        'clmSensorName
        '
        Me.clmSensorName.HeaderText = "Sensor Name"
        Me.clmSensorName.Items.AddRange(New Object() {"Precipitation", "Temperature", "Humidity", "Wind direction", "Wind speed", "Air Pressure", "Radiation", "Evaporation", "Soil Temp", "Soil Moisture", "Snow Level", "Water Level", "Surface Temp", "Battery Voltage", "Latitude", "Longitude", "Altitude"})
        Me.clmSensorName.Name = "clmSensorName"
        Me.clmSensorName.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.clmSensorName.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.clmSensorName.Width = 200
        '
        'clmsensorUnit
        '
        Me.clmsensorUnit.HeaderText = "Unit"
        Me.clmsensorUnit.Items.AddRange(New Object() {"Celcius(C)", "Percent(%)", "Mili meter(mm)", "Meter per second(m/s)", "Degree(D)", "Hecto Pascal(hPa)", "Knot(Kt)", "Centi Meter(cm)", "Meter(m)", "Watt. Per Sqr. Meter(W/M2)", "Salinity(PSU)", "Second(S)", "Minute(M)", "Hour(H)", "Voltage(V)"})
        Me.clmsensorUnit.Name = "clmsensorUnit"
        Me.clmsensorUnit.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.clmsensorUnit.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.clmsensorUnit.Width = 150
        '
        'clmZeroing
        '
        Me.clmZeroing.HeaderText = "Zero Mode"
        Me.clmZeroing.Items.AddRange(New Object() {"0", "1"})
        Me.clmZeroing.Name = "clmZeroing"
        Me.clmZeroing.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.clmZeroing.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'clmFactor
        '
        Me.clmFactor.HeaderText = "Factor"
        Me.clmFactor.Name = "clmFactor"
        '
        'clmOffset
        '
        Me.clmOffset.HeaderText = "Offset"
        Me.clmOffset.Name = "clmOffset"
        '
        'txtdatetime
        '
        Me.txtdatetime.Location = New System.Drawing.Point(750, 5)
        Me.txtdatetime.Name = "txtdatetime"
        Me.txtdatetime.Size = New System.Drawing.Size(124, 20)
        Me.txtdatetime.TabIndex = 132
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.ForeColor = System.Drawing.Color.Black
        Me.Label11.Location = New System.Drawing.Point(694, 9)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(53, 14)
        Me.Label11.TabIndex = 131
        Me.Label11.Text = "Date time"
        '
        'btnWrite
        '
        Me.btnWrite.BackColor = System.Drawing.Color.Silver
        Me.btnWrite.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnWrite.ForeColor = System.Drawing.Color.Black
        Me.btnWrite.Location = New System.Drawing.Point(808, 308)
        Me.btnWrite.Name = "btnWrite"
        Me.btnWrite.Size = New System.Drawing.Size(121, 33)
        Me.btnWrite.TabIndex = 129
        Me.btnWrite.Text = "Write to Datalogger"
        Me.btnWrite.UseVisualStyleBackColor = False
        '
        'txttotalchannel
        '
        Me.txttotalchannel.Location = New System.Drawing.Point(537, 5)
        Me.txttotalchannel.Name = "txttotalchannel"
        Me.txttotalchannel.Size = New System.Drawing.Size(124, 20)
        Me.txttotalchannel.TabIndex = 128
        '
        'label8
        '
        Me.label8.AutoSize = True
        Me.label8.ForeColor = System.Drawing.Color.Black
        Me.label8.Location = New System.Drawing.Point(461, 8)
        Me.label8.Name = "label8"
        Me.label8.Size = New System.Drawing.Size(73, 14)
        Me.label8.TabIndex = 127
        Me.label8.Text = "Total Channel"
        '
        'txtserial
        '
        Me.txtserial.Location = New System.Drawing.Point(312, 6)
        Me.txtserial.MaxLength = 6
        Me.txtserial.Name = "txtserial"
        Me.txtserial.Size = New System.Drawing.Size(121, 20)
        Me.txtserial.TabIndex = 126
        '
        'label7
        '
        Me.label7.AutoSize = True
        Me.label7.ForeColor = System.Drawing.Color.Black
        Me.label7.Location = New System.Drawing.Point(248, 9)
        Me.label7.Name = "label7"
        Me.label7.Size = New System.Drawing.Size(60, 14)
        Me.label7.TabIndex = 125
        Me.label7.Text = "Serial Num."
        '
        'txtName
        '
        Me.txtName.Location = New System.Drawing.Point(80, 6)
        Me.txtName.MaxLength = 20
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(124, 20)
        Me.txtName.TabIndex = 124
        '
        'label5
        '
        Me.label5.AutoSize = True
        Me.label5.ForeColor = System.Drawing.Color.Black
        Me.label5.Location = New System.Drawing.Point(6, 10)
        Me.label5.Name = "label5"
        Me.label5.Size = New System.Drawing.Size(69, 14)
        Me.label5.TabIndex = 123
        Me.label5.Text = "Logger Name"
        '
        'btnRead
        '
        Me.btnRead.BackColor = System.Drawing.Color.Silver
        Me.btnRead.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRead.ForeColor = System.Drawing.Color.Black
        Me.btnRead.Location = New System.Drawing.Point(683, 308)
        Me.btnRead.Name = "btnRead"
        Me.btnRead.Size = New System.Drawing.Size(121, 33)
        Me.btnRead.TabIndex = 130
        Me.btnRead.Text = "Read from Datalogger"
        Me.btnRead.UseVisualStyleBackColor = False
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SettingsToolStripMenuItem, Me.AboutToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(945, 24)
        Me.MenuStrip1.TabIndex = 136
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'SettingsToolStripMenuItem
        '
        Me.SettingsToolStripMenuItem.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SettingsToolStripMenuItem.Name = "SettingsToolStripMenuItem"
        Me.SettingsToolStripMenuItem.Size = New System.Drawing.Size(57, 20)
        Me.SettingsToolStripMenuItem.Text = "Settings"
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(50, 20)
        Me.AboutToolStripMenuItem.Text = "About"
        '
        'txtStatus
        '
        Me.txtStatus.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtStatus.ForeColor = System.Drawing.Color.Black
        Me.txtStatus.Location = New System.Drawing.Point(9, 356)
        Me.txtStatus.Name = "txtStatus"
        Me.txtStatus.Size = New System.Drawing.Size(917, 144)
        Me.txtStatus.TabIndex = 137
        Me.txtStatus.Text = ""
        '
        'btnSaveconfig
        '
        Me.btnSaveconfig.BackColor = System.Drawing.Color.Silver
        Me.btnSaveconfig.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSaveconfig.ForeColor = System.Drawing.Color.Black
        Me.btnSaveconfig.Location = New System.Drawing.Point(9, 308)
        Me.btnSaveconfig.Name = "btnSaveconfig"
        Me.btnSaveconfig.Size = New System.Drawing.Size(121, 33)
        Me.btnSaveconfig.TabIndex = 139
        Me.btnSaveconfig.Text = "Export Config"
        Me.btnSaveconfig.UseVisualStyleBackColor = False
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.TabControl1.Location = New System.Drawing.Point(0, 29)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(945, 536)
        Me.TabControl1.TabIndex = 140
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.WhiteSmoke
        Me.TabPage2.Controls.Add(Me.btnLogCount)
        Me.TabPage2.Controls.Add(Me.lblstatus)
        Me.TabPage2.Controls.Add(Me.btncancel)
        Me.TabPage2.Controls.Add(Me.btnclearlogs)
        Me.TabPage2.Controls.Add(Me.txtReadlogStatus)
        Me.TabPage2.Controls.Add(Me.btnreadlog)
        Me.TabPage2.Controls.Add(Me.DGRD)
        Me.TabPage2.Location = New System.Drawing.Point(4, 23)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(937, 509)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Station View "
        '
        'btnLogCount
        '
        Me.btnLogCount.BackColor = System.Drawing.Color.Silver
        Me.btnLogCount.Font = New System.Drawing.Font("Times New Roman", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnLogCount.ForeColor = System.Drawing.Color.Black
        Me.btnLogCount.Location = New System.Drawing.Point(859, 378)
        Me.btnLogCount.Name = "btnLogCount"
        Me.btnLogCount.Size = New System.Drawing.Size(70, 34)
        Me.btnLogCount.TabIndex = 30
        Me.btnLogCount.Text = "Log Count"
        Me.btnLogCount.UseVisualStyleBackColor = False
        '
        'lblstatus
        '
        Me.lblstatus.AutoSize = True
        Me.lblstatus.Location = New System.Drawing.Point(293, 488)
        Me.lblstatus.Name = "lblstatus"
        Me.lblstatus.Size = New System.Drawing.Size(0, 14)
        Me.lblstatus.TabIndex = 29
        '
        'btncancel
        '
        Me.btncancel.BackColor = System.Drawing.Color.Silver
        Me.btncancel.Font = New System.Drawing.Font("Times New Roman", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btncancel.ForeColor = System.Drawing.Color.Black
        Me.btncancel.Location = New System.Drawing.Point(786, 415)
        Me.btncancel.Name = "btncancel"
        Me.btncancel.Size = New System.Drawing.Size(143, 33)
        Me.btncancel.TabIndex = 28
        Me.btncancel.Text = "Cancel Read Logs"
        Me.btncancel.UseVisualStyleBackColor = False
        '
        'btnclearlogs
        '
        Me.btnclearlogs.BackColor = System.Drawing.Color.Silver
        Me.btnclearlogs.Font = New System.Drawing.Font("Times New Roman", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnclearlogs.ForeColor = System.Drawing.Color.Black
        Me.btnclearlogs.Location = New System.Drawing.Point(786, 451)
        Me.btnclearlogs.Name = "btnclearlogs"
        Me.btnclearlogs.Size = New System.Drawing.Size(143, 33)
        Me.btnclearlogs.TabIndex = 27
        Me.btnclearlogs.Text = "Clear Logs"
        Me.btnclearlogs.UseVisualStyleBackColor = False
        '
        'txtReadlogStatus
        '
        Me.txtReadlogStatus.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtReadlogStatus.Location = New System.Drawing.Point(8, 379)
        Me.txtReadlogStatus.Multiline = True
        Me.txtReadlogStatus.Name = "txtReadlogStatus"
        Me.txtReadlogStatus.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtReadlogStatus.Size = New System.Drawing.Size(769, 105)
        Me.txtReadlogStatus.TabIndex = 26
        '
        'btnreadlog
        '
        Me.btnreadlog.BackColor = System.Drawing.Color.Silver
        Me.btnreadlog.Font = New System.Drawing.Font("Times New Roman", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnreadlog.ForeColor = System.Drawing.Color.Black
        Me.btnreadlog.Location = New System.Drawing.Point(786, 379)
        Me.btnreadlog.Name = "btnreadlog"
        Me.btnreadlog.Size = New System.Drawing.Size(67, 33)
        Me.btnreadlog.TabIndex = 25
        Me.btnreadlog.Text = "Read Logs"
        Me.btnreadlog.UseVisualStyleBackColor = False
        '
        'DGRD
        '
        Me.DGRD.AllowUserToAddRows = False
        DataGridViewCellStyle13.BackColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle13.Font = New System.Drawing.Font("Times New Roman", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DGRD.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle13
        Me.DGRD.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGRD.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ChannelName, Me.SensorValue, Me.MeasurementUnit, Me.LastValueUpdatedDateTime})
        Me.DGRD.Dock = System.Windows.Forms.DockStyle.Top
        Me.DGRD.Location = New System.Drawing.Point(3, 3)
        Me.DGRD.Name = "DGRD"
        Me.DGRD.ReadOnly = True
        DataGridViewCellStyle14.Font = New System.Drawing.Font("Times New Roman", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DGRD.RowsDefaultCellStyle = DataGridViewCellStyle14
        Me.DGRD.ShowCellErrors = False
        Me.DGRD.ShowCellToolTips = False
        Me.DGRD.ShowRowErrors = False
        Me.DGRD.Size = New System.Drawing.Size(931, 369)
        Me.DGRD.TabIndex = 23
        '
        'ChannelName
        '
        Me.ChannelName.HeaderText = "Channel Name"
        Me.ChannelName.Name = "ChannelName"
        Me.ChannelName.ReadOnly = True
        Me.ChannelName.Width = 230
        '
        'SensorValue
        '
        Me.SensorValue.HeaderText = "Sensor Value"
        Me.SensorValue.Name = "SensorValue"
        Me.SensorValue.ReadOnly = True
        Me.SensorValue.Width = 150
        '
        'MeasurementUnit
        '
        Me.MeasurementUnit.HeaderText = "Measurement Unit"
        Me.MeasurementUnit.Name = "MeasurementUnit"
        Me.MeasurementUnit.ReadOnly = True
        Me.MeasurementUnit.Width = 200
        '
        'LastValueUpdatedDateTime
        '
        Me.LastValueUpdatedDateTime.HeaderText = "Last Value Updated DateTime"
        Me.LastValueUpdatedDateTime.Name = "LastValueUpdatedDateTime"
        Me.LastValueUpdatedDateTime.ReadOnly = True
        Me.LastValueUpdatedDateTime.Width = 300
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage1.Controls.Add(Me.CheckBoxDatetime)
        Me.TabPage1.Controls.Add(Me.Label3)
        Me.TabPage1.Controls.Add(Me.txtLoggerversion)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Controls.Add(Me.cboInterval)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Controls.Add(Me.btnImportConfig)
        Me.TabPage1.Controls.Add(Me.txtName)
        Me.TabPage1.Controls.Add(Me.btnUpdate)
        Me.TabPage1.Controls.Add(Me.btnSaveconfig)
        Me.TabPage1.Controls.Add(Me.btnRead)
        Me.TabPage1.Controls.Add(Me.label5)
        Me.TabPage1.Controls.Add(Me.txtStatus)
        Me.TabPage1.Controls.Add(Me.label7)
        Me.TabPage1.Controls.Add(Me.txtserial)
        Me.TabPage1.Controls.Add(Me.DGWDiscription)
        Me.TabPage1.Controls.Add(Me.label8)
        Me.TabPage1.Controls.Add(Me.txtdatetime)
        Me.TabPage1.Controls.Add(Me.txttotalchannel)
        Me.TabPage1.Controls.Add(Me.Label11)
        Me.TabPage1.Controls.Add(Me.btnWrite)
        Me.TabPage1.ForeColor = System.Drawing.Color.Black
        Me.TabPage1.Location = New System.Drawing.Point(4, 23)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(937, 509)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Logger Config"
        '
        'CheckBoxDatetime
        '
        Me.CheckBoxDatetime.AutoSize = True
        Me.CheckBoxDatetime.Location = New System.Drawing.Point(680, 9)
        Me.CheckBoxDatetime.Name = "CheckBoxDatetime"
        Me.CheckBoxDatetime.Size = New System.Drawing.Size(15, 14)
        Me.CheckBoxDatetime.TabIndex = 146
        Me.CheckBoxDatetime.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(232, 38)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(76, 14)
        Me.Label3.TabIndex = 144
        Me.Label3.Text = "Logger Version"
        '
        'txtLoggerversion
        '
        Me.txtLoggerversion.Enabled = False
        Me.txtLoggerversion.Location = New System.Drawing.Point(312, 35)
        Me.txtLoggerversion.MaxLength = 6
        Me.txtLoggerversion.Name = "txtLoggerversion"
        Me.txtLoggerversion.Size = New System.Drawing.Size(163, 20)
        Me.txtLoggerversion.TabIndex = 145
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(167, 38)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(38, 14)
        Me.Label2.TabIndex = 143
        Me.Label2.Text = "Min(s)"
        '
        'cboInterval
        '
        Me.cboInterval.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboInterval.FormattingEnabled = True
        Me.cboInterval.Items.AddRange(New Object() {"1", "5", "10", "20", "30", "60"})
        Me.cboInterval.Location = New System.Drawing.Point(80, 30)
        Me.cboInterval.Name = "cboInterval"
        Me.cboInterval.Size = New System.Drawing.Size(84, 22)
        Me.cboInterval.TabIndex = 142
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(12, 35)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(64, 14)
        Me.Label1.TabIndex = 141
        Me.Label1.Text = "Log interval"
        '
        'btnImportConfig
        '
        Me.btnImportConfig.BackColor = System.Drawing.Color.Silver
        Me.btnImportConfig.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnImportConfig.ForeColor = System.Drawing.Color.Black
        Me.btnImportConfig.Location = New System.Drawing.Point(134, 308)
        Me.btnImportConfig.Name = "btnImportConfig"
        Me.btnImportConfig.Size = New System.Drawing.Size(121, 33)
        Me.btnImportConfig.TabIndex = 140
        Me.btnImportConfig.Text = "Import Config"
        Me.btnImportConfig.UseVisualStyleBackColor = False
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.ClientSize = New System.Drawing.Size(945, 565)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Font = New System.Drawing.Font("Times New Roman", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MaximizeBox = False
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Amatis V1.8"
        CType(Me.DGWDiscription, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        CType(Me.DGRD, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnUpdate As System.Windows.Forms.Button
    Friend WithEvents DGWDiscription As System.Windows.Forms.DataGridView
    Private WithEvents txtdatetime As System.Windows.Forms.TextBox
    Private WithEvents Label11 As System.Windows.Forms.Label
    Private WithEvents btnWrite As System.Windows.Forms.Button
    Private WithEvents txttotalchannel As System.Windows.Forms.TextBox
    Private WithEvents label8 As System.Windows.Forms.Label
    Private WithEvents txtserial As System.Windows.Forms.TextBox
    Private WithEvents label7 As System.Windows.Forms.Label
    Private WithEvents txtName As System.Windows.Forms.TextBox
    Private WithEvents label5 As System.Windows.Forms.Label
    Private WithEvents btnRead As System.Windows.Forms.Button
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents SettingsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents txtStatus As System.Windows.Forms.RichTextBox
    Friend WithEvents btnSaveconfig As System.Windows.Forms.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents btnImportConfig As System.Windows.Forms.Button
    Friend WithEvents DGRD As System.Windows.Forms.DataGridView
    Friend WithEvents clmChannelAdd As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents clmSensorName As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents clmsensorUnit As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents clmZeroing As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents clmFactor As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmOffset As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents btnreadlog As System.Windows.Forms.Button
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Private WithEvents Label1 As System.Windows.Forms.Label
    Private WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cboInterval As System.Windows.Forms.ComboBox
    Friend WithEvents ChannelName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents SensorValue As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents MeasurementUnit As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents LastValueUpdatedDateTime As System.Windows.Forms.DataGridViewTextBoxColumn
    Private WithEvents Label3 As System.Windows.Forms.Label
    Private WithEvents txtLoggerversion As System.Windows.Forms.TextBox
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents txtReadlogStatus As System.Windows.Forms.TextBox
    Friend WithEvents btnclearlogs As System.Windows.Forms.Button
    Friend WithEvents btncancel As System.Windows.Forms.Button
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CheckBoxDatetime As System.Windows.Forms.CheckBox
    Friend WithEvents lblstatus As System.Windows.Forms.Label
    Friend WithEvents FolderBrowserDialog2 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents btnLogCount As System.Windows.Forms.Button
    Friend WithEvents Timer1 As System.Windows.Forms.Timer

End Class
