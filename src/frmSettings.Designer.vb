<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSettings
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSettings))
        Me.btnDefault = New System.Windows.Forms.Button()
        Me.cmbHandshake = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmbRTS = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.cmbParity = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cmbConnectUsing = New System.Windows.Forms.ComboBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.cmbBitPer = New System.Windows.Forms.ComboBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.cmbDatabit = New System.Windows.Forms.ComboBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.btnOnlinePath = New System.Windows.Forms.Button()
        Me.btnAutoPath = New System.Windows.Forms.Button()
        Me.CheckBoxAutoSave = New System.Windows.Forms.CheckBox()
        Me.CheckBoxSaveOnline = New System.Windows.Forms.CheckBox()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnDefault
        '
        Me.btnDefault.Location = New System.Drawing.Point(12, 286)
        Me.btnDefault.Name = "btnDefault"
        Me.btnDefault.Size = New System.Drawing.Size(94, 23)
        Me.btnDefault.TabIndex = 104
        Me.btnDefault.Text = "Default"
        Me.btnDefault.UseVisualStyleBackColor = True
        '
        'cmbHandshake
        '
        Me.cmbHandshake.AllowDrop = True
        Me.cmbHandshake.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbHandshake.FormattingEnabled = True
        Me.cmbHandshake.Items.AddRange(New Object() {"NONE", "REQUESTTOSEND", "REQUESTTOSENDXONXOFF", "XONXOFF"})
        Me.cmbHandshake.Location = New System.Drawing.Point(99, 162)
        Me.cmbHandshake.Name = "cmbHandshake"
        Me.cmbHandshake.Size = New System.Drawing.Size(140, 21)
        Me.cmbHandshake.TabIndex = 76
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(14, 165)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(84, 13)
        Me.Label1.TabIndex = 75
        Me.Label1.Text = "Hand Shakeing:"
        '
        'cmbRTS
        '
        Me.cmbRTS.AllowDrop = True
        Me.cmbRTS.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbRTS.FormattingEnabled = True
        Me.cmbRTS.Items.AddRange(New Object() {"False", "True"})
        Me.cmbRTS.Location = New System.Drawing.Point(99, 134)
        Me.cmbRTS.Name = "cmbRTS"
        Me.cmbRTS.Size = New System.Drawing.Size(140, 21)
        Me.cmbRTS.TabIndex = 71
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(66, 137)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(32, 13)
        Me.Label2.TabIndex = 70
        Me.Label2.Text = "RTS:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.ForeColor = System.Drawing.Color.Red
        Me.Label5.Location = New System.Drawing.Point(244, 25)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(11, 13)
        Me.Label5.TabIndex = 69
        Me.Label5.Text = "*"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(129, 286)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 102
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'cmbParity
        '
        Me.cmbParity.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbParity.FormattingEnabled = True
        Me.cmbParity.Items.AddRange(New Object() {"Even", "Odd", "None", "Mark", "Space"})
        Me.cmbParity.Location = New System.Drawing.Point(99, 50)
        Me.cmbParity.Name = "cmbParity"
        Me.cmbParity.Size = New System.Drawing.Size(140, 21)
        Me.cmbParity.TabIndex = 22
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.ForeColor = System.Drawing.Color.Black
        Me.Label6.Location = New System.Drawing.Point(62, 53)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(36, 13)
        Me.Label6.TabIndex = 16
        Me.Label6.Text = "Parity:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmbConnectUsing
        '
        Me.cmbConnectUsing.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbConnectUsing.FormattingEnabled = True
        Me.cmbConnectUsing.Location = New System.Drawing.Point(99, 22)
        Me.cmbConnectUsing.Name = "cmbConnectUsing"
        Me.cmbConnectUsing.Size = New System.Drawing.Size(140, 21)
        Me.cmbConnectUsing.TabIndex = 19
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.ForeColor = System.Drawing.Color.Black
        Me.Label9.Location = New System.Drawing.Point(45, 25)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(53, 13)
        Me.Label9.TabIndex = 13
        Me.Label9.Text = "Com Port:"
        '
        'cmbBitPer
        '
        Me.cmbBitPer.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBitPer.FormattingEnabled = True
        Me.cmbBitPer.Items.AddRange(New Object() {"110", "300", "1200", "2400", "4800", "9600", "19200", "38400", "57600", "115200", "230400", "460800", "921600"})
        Me.cmbBitPer.Location = New System.Drawing.Point(99, 78)
        Me.cmbBitPer.Name = "cmbBitPer"
        Me.cmbBitPer.Size = New System.Drawing.Size(140, 21)
        Me.cmbBitPer.TabIndex = 20
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.ForeColor = System.Drawing.Color.Black
        Me.Label10.Location = New System.Drawing.Point(20, 81)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(78, 13)
        Me.Label10.TabIndex = 14
        Me.Label10.Text = "Bit per second:"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.ForeColor = System.Drawing.Color.Black
        Me.Label11.Location = New System.Drawing.Point(45, 109)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(53, 13)
        Me.Label11.TabIndex = 15
        Me.Label11.Text = "Data Bits:"
        '
        'cmbDatabit
        '
        Me.cmbDatabit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDatabit.FormattingEnabled = True
        Me.cmbDatabit.Items.AddRange(New Object() {"5", "6", "7", "8"})
        Me.cmbDatabit.Location = New System.Drawing.Point(99, 106)
        Me.cmbDatabit.Name = "cmbDatabit"
        Me.cmbDatabit.Size = New System.Drawing.Size(140, 21)
        Me.cmbDatabit.TabIndex = 21
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox1.Controls.Add(Me.btnOnlinePath)
        Me.GroupBox1.Controls.Add(Me.btnAutoPath)
        Me.GroupBox1.Controls.Add(Me.CheckBoxAutoSave)
        Me.GroupBox1.Controls.Add(Me.CheckBoxSaveOnline)
        Me.GroupBox1.Controls.Add(Me.cmbHandshake)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.cmbRTS)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.cmbParity)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.cmbConnectUsing)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.cmbBitPer)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.cmbDatabit)
        Me.GroupBox1.ForeColor = System.Drawing.Color.Navy
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(273, 268)
        Me.GroupBox1.TabIndex = 103
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Settings"
        '
        'btnOnlinePath
        '
        Me.btnOnlinePath.Location = New System.Drawing.Point(52, 194)
        Me.btnOnlinePath.Name = "btnOnlinePath"
        Me.btnOnlinePath.Size = New System.Drawing.Size(42, 23)
        Me.btnOnlinePath.TabIndex = 83
        Me.btnOnlinePath.Text = "path"
        Me.btnOnlinePath.UseVisualStyleBackColor = True
        '
        'btnAutoPath
        '
        Me.btnAutoPath.Location = New System.Drawing.Point(52, 225)
        Me.btnAutoPath.Name = "btnAutoPath"
        Me.btnAutoPath.Size = New System.Drawing.Size(42, 23)
        Me.btnAutoPath.TabIndex = 79
        Me.btnAutoPath.Text = "path"
        Me.btnAutoPath.UseVisualStyleBackColor = True
        '
        'CheckBoxAutoSave
        '
        Me.CheckBoxAutoSave.AutoSize = True
        Me.CheckBoxAutoSave.Location = New System.Drawing.Point(99, 231)
        Me.CheckBoxAutoSave.Name = "CheckBoxAutoSave"
        Me.CheckBoxAutoSave.Size = New System.Drawing.Size(134, 17)
        Me.CheckBoxAutoSave.TabIndex = 78
        Me.CheckBoxAutoSave.Text = "Save Logs Automaticly"
        Me.CheckBoxAutoSave.UseVisualStyleBackColor = True
        '
        'CheckBoxSaveOnline
        '
        Me.CheckBoxSaveOnline.AutoSize = True
        Me.CheckBoxSaveOnline.Checked = True
        Me.CheckBoxSaveOnline.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxSaveOnline.Location = New System.Drawing.Point(99, 200)
        Me.CheckBoxSaveOnline.Name = "CheckBoxSaveOnline"
        Me.CheckBoxSaveOnline.Size = New System.Drawing.Size(141, 17)
        Me.CheckBoxSaveOnline.TabIndex = 77
        Me.CheckBoxSaveOnline.Text = "Save Online Value in file"
        Me.CheckBoxSaveOnline.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(210, 286)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 101
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'frmSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(296, 315)
        Me.Controls.Add(Me.btnDefault)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnCancel)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmSettings"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Settings"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnDefault As System.Windows.Forms.Button
    Friend WithEvents cmbHandshake As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmbRTS As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents cmbParity As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cmbConnectUsing As System.Windows.Forms.ComboBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents cmbBitPer As System.Windows.Forms.ComboBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents cmbDatabit As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents CheckBoxSaveOnline As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxAutoSave As System.Windows.Forms.CheckBox
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents btnAutoPath As System.Windows.Forms.Button
    Friend WithEvents btnOnlinePath As System.Windows.Forms.Button
End Class
