Imports Microsoft.VisualBasic

Partial Public Class Diagnostics
    Inherits System.Windows.Forms.Form

    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents RichTextBox1 As System.Windows.Forms.RichTextBox
    Friend WithEvents ListView2 As System.Windows.Forms.ListView
    Friend WithEvents Country As System.Windows.Forms.ColumnHeader
    Friend WithEvents PageSize As System.Windows.Forms.ColumnHeader
    Friend WithEvents StartPage As System.Windows.Forms.ColumnHeader
    Friend WithEvents FileList As System.Windows.Forms.ColumnHeader
    Friend WithEvents DownLoadPage As System.Windows.Forms.ColumnHeader
    Friend WithEvents HexFile As System.Windows.Forms.OpenFileDialog
    Friend WithEvents HEX_File_Name As System.Windows.Forms.TextBox
    Friend WithEvents HexFile_Size As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ConMsg As System.Windows.Forms.RichTextBox
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents HexFile_DnPage As System.Windows.Forms.TextBox
    Friend WithEvents ProgressBar2 As System.Windows.Forms.ProgressBar
    Friend WithEvents DataSetFile As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents DnPage As System.Windows.Forms.TextBox
    Friend WithEvents TaPage As System.Windows.Forms.TextBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents NoteSetInfo As System.Windows.Forms.RichTextBox
    Friend WithEvents Connect As System.Windows.Forms.Button
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents ComPort As System.Windows.Forms.TextBox
    Friend WithEvents SW_Ver As System.Windows.Forms.Label
    Friend WithEvents NS_Ver As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents CheckMessage As System.Windows.Forms.CheckBox
    Friend WithEvents LogfilePath As System.Windows.Forms.TextBox
    Friend WithEvents SaveLogFile As System.Windows.Forms.SaveFileDialog
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents LoadNS As System.Windows.Forms.Button
    Friend WithEvents TestBox As System.Windows.Forms.RichTextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents ToCalibrate As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents ReadData As System.Windows.Forms.Button
    Friend WithEvents ChkCon As System.Windows.Forms.Button
    Friend WithEvents SaveFile As System.Windows.Forms.Button
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents TestDate As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TestMode As System.Windows.Forms.TextBox
    Friend WithEvents TestBy As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents GetResult As System.Windows.Forms.Button
    Friend WithEvents ComboBox2 As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox9 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox10 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox11 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox12 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox13 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox14 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox15 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox16 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox17 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox18 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox19 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox20 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox21 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox22 As System.Windows.Forms.GroupBox
    Friend WithEvents EnBUZ As System.Windows.Forms.Button
    Friend WithEvents SetVdc As System.Windows.Forms.Button
    Friend WithEvents EnableVDC As System.Windows.Forms.Button
    Friend WithEvents Sensor As System.Windows.Forms.TextBox
    Friend WithEvents Armored As System.Windows.Forms.TextBox
    Friend WithEvents MCP As System.Windows.Forms.TextBox
    Friend WithEvents iKEY As System.Windows.Forms.TextBox
    Friend WithEvents GenieCable As System.Windows.Forms.TextBox
    Friend WithEvents iKeyPort As System.Windows.Forms.TextBox
    Friend WithEvents Genie As System.Windows.Forms.TextBox
    Friend WithEvents GenieCablePort As System.Windows.Forms.TextBox
    Friend WithEvents AnchorSW As System.Windows.Forms.TextBox
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents GroupBox23 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox24 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox25 As System.Windows.Forms.GroupBox
    Friend WithEvents PWMUpdate As System.Windows.Forms.Button
    Friend WithEvents DutyCycVal As System.Windows.Forms.NumericUpDown
    Friend WithEvents ClrData As System.Windows.Forms.Button
    Friend WithEvents CCR1H As System.Windows.Forms.TextBox
    Friend WithEvents CCR1L As System.Windows.Forms.TextBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.GroupBox26 = New System.Windows.Forms.GroupBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.PortSelect = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.CDC_PORT = New System.Windows.Forms.TextBox
        Me.Test = New System.Windows.Forms.Button
        Me.Disnect = New System.Windows.Forms.Button
        Me.Disconnect = New System.Windows.Forms.Button
        Me.UpdateAll = New System.Windows.Forms.Button
        Me.GroupBox27 = New System.Windows.Forms.GroupBox
        Me.FrmVer = New System.Windows.Forms.TextBox
        Me.ProgramFirmware = New System.Windows.Forms.Button
        Me.LoadTestFirmware = New System.Windows.Forms.Button
        Me.Button5 = New System.Windows.Forms.Button
        Me.Button7 = New System.Windows.Forms.Button
        Me.GroupBox28 = New System.Windows.Forms.GroupBox
        Me.ProductID = New System.Windows.Forms.TextBox
        Me.GroupBox29 = New System.Windows.Forms.GroupBox
        Me.PMModuleSN = New System.Windows.Forms.TextBox
        Me.GroupBox30 = New System.Windows.Forms.GroupBox
        Me.HCHOSensorSN = New System.Windows.Forms.TextBox
        Me.GroupBox31 = New System.Windows.Forms.GroupBox
        Me.LCDLevelBox = New System.Windows.Forms.TextBox
        Me.GroupBox38 = New System.Windows.Forms.GroupBox
        Me.NowDateTime = New System.Windows.Forms.TextBox
        Me.SynchDateTime = New System.Windows.Forms.Button
        Me.GroupBox37 = New System.Windows.Forms.GroupBox
        Me.LoadRecord = New System.Windows.Forms.Button
        Me.StopUpload = New System.Windows.Forms.Button
        Me.SaveFile = New System.Windows.Forms.Button
        Me.ClearRecord = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.TextBox4 = New System.Windows.Forms.TextBox
        Me.Record_ProgressBar = New System.Windows.Forms.ProgressBar
        Me.RunMsgBOX = New System.Windows.Forms.RichTextBox
        Me.GroupBox32 = New System.Windows.Forms.GroupBox
        Me.TXBuffer = New System.Windows.Forms.RichTextBox
        Me.GroupBox33 = New System.Windows.Forms.GroupBox
        Me.RXBuffer = New System.Windows.Forms.RichTextBox
        Me.ClearBuffer = New System.Windows.Forms.Button
        Me.GroupBox34 = New System.Windows.Forms.GroupBox
        Me.lRBox = New System.Windows.Forms.RichTextBox
        Me.GroupBox35 = New System.Windows.Forms.GroupBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.PROID_H = New System.Windows.Forms.NumericUpDown
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.PROID_M = New System.Windows.Forms.NumericUpDown
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.PROID_L = New System.Windows.Forms.TextBox
        Me.PIDInput = New System.Windows.Forms.Button
        Me.ConfigureAll = New System.Windows.Forms.Button
        Me.GroupBox39 = New System.Windows.Forms.GroupBox
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.PMSN_H = New System.Windows.Forms.NumericUpDown
        Me.GroupBox6 = New System.Windows.Forms.GroupBox
        Me.PMSN_M = New System.Windows.Forms.NumericUpDown
        Me.GroupBox7 = New System.Windows.Forms.GroupBox
        Me.PMSN_L = New System.Windows.Forms.NumericUpDown
        Me.GroupBox9 = New System.Windows.Forms.GroupBox
        Me.HCHOSN = New System.Windows.Forms.TextBox
        Me.WriteSN = New System.Windows.Forms.Button
        Me.GroupBox10 = New System.Windows.Forms.GroupBox
        Me.LCD_BRTLEVEL = New System.Windows.Forms.ComboBox
        Me.GroupBox40 = New System.Windows.Forms.GroupBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.ComboBox_LowPoint = New System.Windows.Forms.ComboBox
        Me.CAL_LOW = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.ComboBox_HighPoint = New System.Windows.Forms.ComboBox
        Me.CAL_HIGH = New System.Windows.Forms.TextBox
        Me.GroupBox23 = New System.Windows.Forms.GroupBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.ComboBox2 = New System.Windows.Forms.ComboBox
        Me.SetVdc = New System.Windows.Forms.Button
        Me.EnableVDC = New System.Windows.Forms.Button
        Me.GroupBox24 = New System.Windows.Forms.GroupBox
        Me.EnBUZ = New System.Windows.Forms.Button
        Me.GroupBox25 = New System.Windows.Forms.GroupBox
        Me.DutyCycVal = New System.Windows.Forms.NumericUpDown
        Me.PWMUpdate = New System.Windows.Forms.Button
        Me.CCR1H = New System.Windows.Forms.TextBox
        Me.CCR1L = New System.Windows.Forms.TextBox
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.LoadNS = New System.Windows.Forms.Button
        Me.Button1 = New System.Windows.Forms.Button
        Me.TestBox = New System.Windows.Forms.RichTextBox
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.SerialPort1 = New System.IO.Ports.SerialPort(Me.components)
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.GroupBox26.SuspendLayout()
        Me.GroupBox27.SuspendLayout()
        Me.GroupBox28.SuspendLayout()
        Me.GroupBox29.SuspendLayout()
        Me.GroupBox30.SuspendLayout()
        Me.GroupBox31.SuspendLayout()
        Me.GroupBox38.SuspendLayout()
        Me.GroupBox37.SuspendLayout()
        Me.GroupBox32.SuspendLayout()
        Me.GroupBox33.SuspendLayout()
        Me.GroupBox34.SuspendLayout()
        Me.GroupBox35.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox39.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        Me.GroupBox10.SuspendLayout()
        Me.GroupBox40.SuspendLayout()
        Me.GroupBox23.SuspendLayout()
        Me.GroupBox24.SuspendLayout()
        Me.GroupBox25.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        CType(Me.PROID_H, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PROID_M, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PMSN_H, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PMSN_M, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PMSN_L, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DutyCycVal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Location = New System.Drawing.Point(8, 8)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(984, 684)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.GroupBox26)
        Me.TabPage1.Controls.Add(Me.GroupBox27)
        Me.TabPage1.Controls.Add(Me.GroupBox28)
        Me.TabPage1.Controls.Add(Me.GroupBox29)
        Me.TabPage1.Controls.Add(Me.GroupBox30)
        Me.TabPage1.Controls.Add(Me.GroupBox31)
        Me.TabPage1.Controls.Add(Me.GroupBox38)
        Me.TabPage1.Controls.Add(Me.GroupBox37)
        Me.TabPage1.Controls.Add(Me.GroupBox32)
        Me.TabPage1.Controls.Add(Me.GroupBox33)
        Me.TabPage1.Controls.Add(Me.ClearBuffer)
        Me.TabPage1.Controls.Add(Me.GroupBox34)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(976, 658)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Device and Records"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.GroupBox35)
        Me.TabPage2.Controls.Add(Me.GroupBox39)
        Me.TabPage2.Controls.Add(Me.GroupBox10)
        Me.TabPage2.Controls.Add(Me.GroupBox40)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(976, 658)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Product ID, S/N and Calibration"
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.GroupBox23)
        Me.TabPage3.Controls.Add(Me.GroupBox24)
        Me.TabPage3.Controls.Add(Me.GroupBox25)
        Me.TabPage3.Controls.Add(Me.GroupBox5)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(976, 658)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Fixture"
        '
        'GroupBox26
        '
        Me.GroupBox26.Controls.Add(Me.Label1)
        Me.GroupBox26.Controls.Add(Me.PortSelect)
        Me.GroupBox26.Controls.Add(Me.Label2)
        Me.GroupBox26.Controls.Add(Me.CDC_PORT)
        Me.GroupBox26.Controls.Add(Me.Test)
        Me.GroupBox26.Controls.Add(Me.Disnect)
        Me.GroupBox26.Controls.Add(Me.Disconnect)
        Me.GroupBox26.Controls.Add(Me.UpdateAll)
        Me.GroupBox26.Location = New System.Drawing.Point(6, 6)
        Me.GroupBox26.Name = "GroupBox26"
        Me.GroupBox26.Size = New System.Drawing.Size(480, 110)
        Me.GroupBox26.TabIndex = 0
        Me.GroupBox26.Text = "Connection"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(10, 25)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(40, 20)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Port:"
        '
        'PortSelect
        '
        Me.PortSelect.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.PortSelect.Items.AddRange(New Object() {"COM1", "COM2", "COM3", "COM4", "COM5", "COM6", "COM7", "COM8"})
        Me.PortSelect.Location = New System.Drawing.Point(50, 22)
        Me.PortSelect.Name = "PortSelect"
        Me.PortSelect.Size = New System.Drawing.Size(90, 21)
        Me.PortSelect.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(150, 25)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(65, 20)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "CDC Port:"
        '
        'CDC_PORT
        '
        Me.CDC_PORT.Location = New System.Drawing.Point(215, 22)
        Me.CDC_PORT.Name = "CDC_PORT"
        Me.CDC_PORT.ReadOnly = True
        Me.CDC_PORT.Size = New System.Drawing.Size(100, 20)
        Me.CDC_PORT.TabIndex = 3
        '
        'Test
        '
        Me.Test.Location = New System.Drawing.Point(330, 18)
        Me.Test.Name = "Test"
        Me.Test.Size = New System.Drawing.Size(140, 30)
        Me.Test.TabIndex = 4
        Me.Test.Text = "Test Connection"
        '
        'Disnect
        '
        Me.Disnect.Location = New System.Drawing.Point(10, 64)
        Me.Disnect.Name = "Disnect"
        Me.Disnect.Size = New System.Drawing.Size(140, 34)
        Me.Disnect.TabIndex = 5
        Me.Disnect.Text = "Safe Disconnect"
        '
        'Disconnect
        '
        Me.Disconnect.Location = New System.Drawing.Point(160, 64)
        Me.Disconnect.Name = "Disconnect"
        Me.Disconnect.Size = New System.Drawing.Size(140, 34)
        Me.Disconnect.TabIndex = 6
        Me.Disconnect.Text = "Reconnect"
        '
        'UpdateAll
        '
        Me.UpdateAll.Location = New System.Drawing.Point(310, 64)
        Me.UpdateAll.Name = "UpdateAll"
        Me.UpdateAll.Size = New System.Drawing.Size(160, 34)
        Me.UpdateAll.TabIndex = 7
        Me.UpdateAll.Text = "Update All"
        '
        'GroupBox27
        '
        Me.GroupBox27.Controls.Add(Me.FrmVer)
        Me.GroupBox27.Controls.Add(Me.ProgramFirmware)
        Me.GroupBox27.Controls.Add(Me.LoadTestFirmware)
        Me.GroupBox27.Controls.Add(Me.Button5)
        Me.GroupBox27.Controls.Add(Me.Button7)
        Me.GroupBox27.Location = New System.Drawing.Point(492, 6)
        Me.GroupBox27.Name = "GroupBox27"
        Me.GroupBox27.Size = New System.Drawing.Size(478, 110)
        Me.GroupBox27.TabIndex = 1
        Me.GroupBox27.Text = "Firmware"
        '
        'FrmVer
        '
        Me.FrmVer.Location = New System.Drawing.Point(10, 24)
        Me.FrmVer.Name = "FrmVer"
        Me.FrmVer.ReadOnly = True
        Me.FrmVer.Size = New System.Drawing.Size(150, 20)
        Me.FrmVer.TabIndex = 0
        '
        'ProgramFirmware
        '
        Me.ProgramFirmware.Location = New System.Drawing.Point(170, 18)
        Me.ProgramFirmware.Name = "ProgramFirmware"
        Me.ProgramFirmware.Size = New System.Drawing.Size(140, 30)
        Me.ProgramFirmware.TabIndex = 1
        Me.ProgramFirmware.Text = "Program Firmware"
        '
        'LoadTestFirmware
        '
        Me.LoadTestFirmware.Location = New System.Drawing.Point(320, 18)
        Me.LoadTestFirmware.Name = "LoadTestFirmware"
        Me.LoadTestFirmware.Size = New System.Drawing.Size(148, 30)
        Me.LoadTestFirmware.TabIndex = 2
        Me.LoadTestFirmware.Text = "Load Test Firmware"
        '
        'Button5
        '
        Me.Button5.Location = New System.Drawing.Point(170, 64)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(140, 34)
        Me.Button5.TabIndex = 3
        Me.Button5.Text = "HID Bootloader"
        '
        'Button7
        '
        Me.Button7.Location = New System.Drawing.Point(320, 64)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(148, 34)
        Me.Button7.TabIndex = 4
        Me.Button7.Text = "Close"
        '
        'GroupBox28
        '
        Me.GroupBox28.Controls.Add(Me.ProductID)
        Me.GroupBox28.Location = New System.Drawing.Point(6, 122)
        Me.GroupBox28.Name = "GroupBox28"
        Me.GroupBox28.Size = New System.Drawing.Size(190, 84)
        Me.GroupBox28.TabIndex = 2
        Me.GroupBox28.Text = "Product ID"
        '
        'ProductID
        '
        Me.ProductID.Location = New System.Drawing.Point(10, 22)
        Me.ProductID.Name = "ProductID"
        Me.ProductID.ReadOnly = True
        Me.ProductID.Size = New System.Drawing.Size(170, 20)
        Me.ProductID.TabIndex = 0
        '
        'GroupBox29
        '
        Me.GroupBox29.Controls.Add(Me.PMModuleSN)
        Me.GroupBox29.Location = New System.Drawing.Point(202, 122)
        Me.GroupBox29.Name = "GroupBox29"
        Me.GroupBox29.Size = New System.Drawing.Size(190, 84)
        Me.GroupBox29.TabIndex = 3
        Me.GroupBox29.Text = "PM Module S/N"
        '
        'PMModuleSN
        '
        Me.PMModuleSN.Location = New System.Drawing.Point(10, 22)
        Me.PMModuleSN.Name = "PMModuleSN"
        Me.PMModuleSN.ReadOnly = True
        Me.PMModuleSN.Size = New System.Drawing.Size(170, 20)
        Me.PMModuleSN.TabIndex = 0
        '
        'GroupBox30
        '
        Me.GroupBox30.Controls.Add(Me.HCHOSensorSN)
        Me.GroupBox30.Location = New System.Drawing.Point(398, 122)
        Me.GroupBox30.Name = "GroupBox30"
        Me.GroupBox30.Size = New System.Drawing.Size(190, 84)
        Me.GroupBox30.TabIndex = 4
        Me.GroupBox30.Text = "HCHO Sensor S/N"
        '
        'HCHOSensorSN
        '
        Me.HCHOSensorSN.Location = New System.Drawing.Point(10, 22)
        Me.HCHOSensorSN.Name = "HCHOSensorSN"
        Me.HCHOSensorSN.ReadOnly = True
        Me.HCHOSensorSN.Size = New System.Drawing.Size(170, 20)
        Me.HCHOSensorSN.TabIndex = 0
        '
        'GroupBox31
        '
        Me.GroupBox31.Controls.Add(Me.LCDLevelBox)
        Me.GroupBox31.Location = New System.Drawing.Point(594, 122)
        Me.GroupBox31.Name = "GroupBox31"
        Me.GroupBox31.Size = New System.Drawing.Size(180, 84)
        Me.GroupBox31.TabIndex = 5
        Me.GroupBox31.Text = "LCD Level"
        '
        'LCDLevelBox
        '
        Me.LCDLevelBox.Location = New System.Drawing.Point(10, 22)
        Me.LCDLevelBox.Name = "LCDLevelBox"
        Me.LCDLevelBox.ReadOnly = True
        Me.LCDLevelBox.Size = New System.Drawing.Size(160, 20)
        Me.LCDLevelBox.TabIndex = 0
        '
        'GroupBox38
        '
        Me.GroupBox38.Controls.Add(Me.NowDateTime)
        Me.GroupBox38.Controls.Add(Me.SynchDateTime)
        Me.GroupBox38.Location = New System.Drawing.Point(780, 122)
        Me.GroupBox38.Name = "GroupBox38"
        Me.GroupBox38.Size = New System.Drawing.Size(190, 84)
        Me.GroupBox38.TabIndex = 6
        Me.GroupBox38.Text = "Date and Time"
        '
        'NowDateTime
        '
        Me.NowDateTime.Location = New System.Drawing.Point(10, 22)
        Me.NowDateTime.Name = "NowDateTime"
        Me.NowDateTime.ReadOnly = True
        Me.NowDateTime.Size = New System.Drawing.Size(170, 20)
        Me.NowDateTime.TabIndex = 0
        '
        'SynchDateTime
        '
        Me.SynchDateTime.Location = New System.Drawing.Point(10, 46)
        Me.SynchDateTime.Name = "SynchDateTime"
        Me.SynchDateTime.Size = New System.Drawing.Size(170, 30)
        Me.SynchDateTime.TabIndex = 1
        Me.SynchDateTime.Text = "Synchronize Clock"
        '
        'GroupBox37
        '
        Me.GroupBox37.Controls.Add(Me.LoadRecord)
        Me.GroupBox37.Controls.Add(Me.StopUpload)
        Me.GroupBox37.Controls.Add(Me.SaveFile)
        Me.GroupBox37.Controls.Add(Me.ClearRecord)
        Me.GroupBox37.Controls.Add(Me.Label3)
        Me.GroupBox37.Controls.Add(Me.TextBox4)
        Me.GroupBox37.Controls.Add(Me.Record_ProgressBar)
        Me.GroupBox37.Controls.Add(Me.RunMsgBOX)
        Me.GroupBox37.Location = New System.Drawing.Point(6, 212)
        Me.GroupBox37.Name = "GroupBox37"
        Me.GroupBox37.Size = New System.Drawing.Size(580, 440)
        Me.GroupBox37.TabIndex = 7
        Me.GroupBox37.Text = "Test Records"
        '
        'LoadRecord
        '
        Me.LoadRecord.Location = New System.Drawing.Point(10, 20)
        Me.LoadRecord.Name = "LoadRecord"
        Me.LoadRecord.Size = New System.Drawing.Size(130, 30)
        Me.LoadRecord.TabIndex = 0
        Me.LoadRecord.Text = "Load Records"
        '
        'StopUpload
        '
        Me.StopUpload.Location = New System.Drawing.Point(150, 20)
        Me.StopUpload.Name = "StopUpload"
        Me.StopUpload.Size = New System.Drawing.Size(130, 30)
        Me.StopUpload.TabIndex = 1
        Me.StopUpload.Text = "Stop Upload"
        '
        'SaveFile
        '
        Me.SaveFile.Location = New System.Drawing.Point(290, 20)
        Me.SaveFile.Name = "SaveFile"
        Me.SaveFile.Size = New System.Drawing.Size(130, 30)
        Me.SaveFile.TabIndex = 2
        Me.SaveFile.Text = "Save File"
        '
        'ClearRecord
        '
        Me.ClearRecord.Location = New System.Drawing.Point(430, 20)
        Me.ClearRecord.Name = "ClearRecord"
        Me.ClearRecord.Size = New System.Drawing.Size(140, 30)
        Me.ClearRecord.TabIndex = 3
        Me.ClearRecord.Text = "Clear Records"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(10, 62)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(65, 20)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Records:"
        '
        'TextBox4
        '
        Me.TextBox4.Location = New System.Drawing.Point(80, 58)
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.ReadOnly = True
        Me.TextBox4.Size = New System.Drawing.Size(120, 20)
        Me.TextBox4.TabIndex = 5
        '
        'Record_ProgressBar
        '
        Me.Record_ProgressBar.Location = New System.Drawing.Point(210, 58)
        Me.Record_ProgressBar.Name = "Record_ProgressBar"
        Me.Record_ProgressBar.Size = New System.Drawing.Size(360, 20)
        Me.Record_ProgressBar.TabIndex = 6
        '
        'RunMsgBOX
        '
        Me.RunMsgBOX.Location = New System.Drawing.Point(10, 88)
        Me.RunMsgBOX.Name = "RunMsgBOX"
        Me.RunMsgBOX.Size = New System.Drawing.Size(560, 342)
        Me.RunMsgBOX.TabIndex = 7
        '
        'GroupBox32
        '
        Me.GroupBox32.Controls.Add(Me.TXBuffer)
        Me.GroupBox32.Location = New System.Drawing.Point(592, 212)
        Me.GroupBox32.Name = "GroupBox32"
        Me.GroupBox32.Size = New System.Drawing.Size(378, 130)
        Me.GroupBox32.TabIndex = 8
        Me.GroupBox32.Text = "TX Buffer"
        '
        'TXBuffer
        '
        Me.TXBuffer.Location = New System.Drawing.Point(10, 20)
        Me.TXBuffer.Name = "TXBuffer"
        Me.TXBuffer.Size = New System.Drawing.Size(358, 100)
        Me.TXBuffer.TabIndex = 0
        '
        'GroupBox33
        '
        Me.GroupBox33.Controls.Add(Me.RXBuffer)
        Me.GroupBox33.Location = New System.Drawing.Point(592, 348)
        Me.GroupBox33.Name = "GroupBox33"
        Me.GroupBox33.Size = New System.Drawing.Size(378, 130)
        Me.GroupBox33.TabIndex = 9
        Me.GroupBox33.Text = "RX Buffer"
        '
        'RXBuffer
        '
        Me.RXBuffer.Location = New System.Drawing.Point(10, 20)
        Me.RXBuffer.Name = "RXBuffer"
        Me.RXBuffer.Size = New System.Drawing.Size(358, 100)
        Me.RXBuffer.TabIndex = 0
        '
        'ClearBuffer
        '
        Me.ClearBuffer.Location = New System.Drawing.Point(592, 484)
        Me.ClearBuffer.Name = "ClearBuffer"
        Me.ClearBuffer.Size = New System.Drawing.Size(140, 30)
        Me.ClearBuffer.TabIndex = 10
        Me.ClearBuffer.Text = "Clear Buffers"
        '
        'GroupBox34
        '
        Me.GroupBox34.Controls.Add(Me.lRBox)
        Me.GroupBox34.Location = New System.Drawing.Point(592, 520)
        Me.GroupBox34.Name = "GroupBox34"
        Me.GroupBox34.Size = New System.Drawing.Size(378, 132)
        Me.GroupBox34.TabIndex = 11
        Me.GroupBox34.Text = "Factory Curve"
        '
        'lRBox
        '
        Me.lRBox.Location = New System.Drawing.Point(10, 20)
        Me.lRBox.Name = "lRBox"
        Me.lRBox.Size = New System.Drawing.Size(358, 102)
        Me.lRBox.TabIndex = 0
        '
        'GroupBox35
        '
        Me.GroupBox35.Controls.Add(Me.GroupBox1)
        Me.GroupBox35.Controls.Add(Me.GroupBox2)
        Me.GroupBox35.Controls.Add(Me.GroupBox3)
        Me.GroupBox35.Controls.Add(Me.PIDInput)
        Me.GroupBox35.Controls.Add(Me.ConfigureAll)
        Me.GroupBox35.Location = New System.Drawing.Point(6, 6)
        Me.GroupBox35.Name = "GroupBox35"
        Me.GroupBox35.Size = New System.Drawing.Size(480, 130)
        Me.GroupBox35.TabIndex = 0
        Me.GroupBox35.Text = "Product ID"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.PROID_H)
        Me.GroupBox1.Location = New System.Drawing.Point(10, 20)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(110, 50)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.Text = "Model"
        '
        'PROID_H
        '
        Me.PROID_H.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.PROID_H.Location = New System.Drawing.Point(10, 20)
        Me.PROID_H.Name = "PROID_H"
        Me.PROID_H.Size = New System.Drawing.Size(90, 20)
        Me.PROID_H.TabIndex = 0
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.PROID_M)
        Me.GroupBox2.Location = New System.Drawing.Point(130, 20)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(130, 50)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.Text = "Serial"
        '
        'PROID_M
        '
        Me.PROID_M.Maximum = New Decimal(New Integer() {16777215, 0, 0, 0})
        Me.PROID_M.Location = New System.Drawing.Point(10, 20)
        Me.PROID_M.Name = "PROID_M"
        Me.PROID_M.Size = New System.Drawing.Size(110, 20)
        Me.PROID_M.TabIndex = 0
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.PROID_L)
        Me.GroupBox3.Location = New System.Drawing.Point(270, 20)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(200, 50)
        Me.GroupBox3.TabIndex = 2
        Me.GroupBox3.Text = "Code (2 characters)"
        '
        'PROID_L
        '
        Me.PROID_L.Location = New System.Drawing.Point(10, 20)
        Me.PROID_L.Name = "PROID_L"
        Me.PROID_L.Size = New System.Drawing.Size(180, 20)
        Me.PROID_L.TabIndex = 0
        '
        'PIDInput
        '
        Me.PIDInput.Location = New System.Drawing.Point(10, 82)
        Me.PIDInput.Name = "PIDInput"
        Me.PIDInput.Size = New System.Drawing.Size(220, 34)
        Me.PIDInput.TabIndex = 3
        Me.PIDInput.Text = "Write Product ID"
        '
        'ConfigureAll
        '
        Me.ConfigureAll.Location = New System.Drawing.Point(240, 82)
        Me.ConfigureAll.Name = "ConfigureAll"
        Me.ConfigureAll.Size = New System.Drawing.Size(230, 34)
        Me.ConfigureAll.TabIndex = 4
        Me.ConfigureAll.Text = "Configure All"
        '
        'GroupBox39
        '
        Me.GroupBox39.Controls.Add(Me.GroupBox4)
        Me.GroupBox39.Controls.Add(Me.GroupBox6)
        Me.GroupBox39.Controls.Add(Me.GroupBox7)
        Me.GroupBox39.Controls.Add(Me.GroupBox9)
        Me.GroupBox39.Controls.Add(Me.WriteSN)
        Me.GroupBox39.Location = New System.Drawing.Point(492, 6)
        Me.GroupBox39.Name = "GroupBox39"
        Me.GroupBox39.Size = New System.Drawing.Size(478, 190)
        Me.GroupBox39.TabIndex = 1
        Me.GroupBox39.Text = "Serial Numbers"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.PMSN_H)
        Me.GroupBox4.Location = New System.Drawing.Point(10, 20)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(100, 50)
        Me.GroupBox4.TabIndex = 0
        Me.GroupBox4.Text = "Year"
        '
        'PMSN_H
        '
        Me.PMSN_H.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.PMSN_H.Location = New System.Drawing.Point(10, 20)
        Me.PMSN_H.Name = "PMSN_H"
        Me.PMSN_H.Size = New System.Drawing.Size(80, 20)
        Me.PMSN_H.TabIndex = 0
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.PMSN_M)
        Me.GroupBox6.Location = New System.Drawing.Point(120, 20)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(100, 50)
        Me.GroupBox6.TabIndex = 1
        Me.GroupBox6.Text = "Batch"
        '
        'PMSN_M
        '
        Me.PMSN_M.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.PMSN_M.Location = New System.Drawing.Point(10, 20)
        Me.PMSN_M.Name = "PMSN_M"
        Me.PMSN_M.Size = New System.Drawing.Size(80, 20)
        Me.PMSN_M.TabIndex = 0
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.PMSN_L)
        Me.GroupBox7.Location = New System.Drawing.Point(230, 20)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(238, 50)
        Me.GroupBox7.TabIndex = 2
        Me.GroupBox7.Text = "PM Module Serial"
        '
        'PMSN_L
        '
        Me.PMSN_L.Maximum = New Decimal(New Integer() {-1, 0, 0, 0})
        Me.PMSN_L.Location = New System.Drawing.Point(10, 20)
        Me.PMSN_L.Name = "PMSN_L"
        Me.PMSN_L.Size = New System.Drawing.Size(218, 20)
        Me.PMSN_L.TabIndex = 0
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.HCHOSN)
        Me.GroupBox9.Location = New System.Drawing.Point(10, 76)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(458, 50)
        Me.GroupBox9.TabIndex = 3
        Me.GroupBox9.Text = "HCHO Sensor S/N (11 characters)"
        '
        'HCHOSN
        '
        Me.HCHOSN.Location = New System.Drawing.Point(10, 20)
        Me.HCHOSN.Name = "HCHOSN"
        Me.HCHOSN.Size = New System.Drawing.Size(438, 20)
        Me.HCHOSN.TabIndex = 0
        '
        'WriteSN
        '
        Me.WriteSN.Location = New System.Drawing.Point(10, 138)
        Me.WriteSN.Name = "WriteSN"
        Me.WriteSN.Size = New System.Drawing.Size(200, 34)
        Me.WriteSN.TabIndex = 4
        Me.WriteSN.Text = "Write S/N"
        '
        'GroupBox10
        '
        Me.GroupBox10.Controls.Add(Me.LCD_BRTLEVEL)
        Me.GroupBox10.Location = New System.Drawing.Point(6, 142)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Size = New System.Drawing.Size(480, 54)
        Me.GroupBox10.TabIndex = 2
        Me.GroupBox10.Text = "LCD Brightness"
        '
        'LCD_BRTLEVEL
        '
        Me.LCD_BRTLEVEL.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.LCD_BRTLEVEL.Items.AddRange(New Object() {"LEVEL_L", "LEVEL_M", "LEVEL_H"})
        Me.LCD_BRTLEVEL.Location = New System.Drawing.Point(10, 20)
        Me.LCD_BRTLEVEL.Name = "LCD_BRTLEVEL"
        Me.LCD_BRTLEVEL.Size = New System.Drawing.Size(200, 21)
        Me.LCD_BRTLEVEL.TabIndex = 0
        '
        'GroupBox40
        '
        Me.GroupBox40.Controls.Add(Me.Label4)
        Me.GroupBox40.Controls.Add(Me.ComboBox_LowPoint)
        Me.GroupBox40.Controls.Add(Me.CAL_LOW)
        Me.GroupBox40.Controls.Add(Me.Label5)
        Me.GroupBox40.Controls.Add(Me.ComboBox_HighPoint)
        Me.GroupBox40.Controls.Add(Me.CAL_HIGH)
        Me.GroupBox40.Location = New System.Drawing.Point(6, 202)
        Me.GroupBox40.Name = "GroupBox40"
        Me.GroupBox40.Size = New System.Drawing.Size(964, 100)
        Me.GroupBox40.TabIndex = 3
        Me.GroupBox40.Text = "HCHO Calibration"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(10, 26)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(75, 20)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Low point:"
        '
        'ComboBox_LowPoint
        '
        Me.ComboBox_LowPoint.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_LowPoint.Items.AddRange(New Object() {"0.01 ppm", "0.02 ppm", "0.03 ppm", "0.04 ppm", "0.05 ppm", "0.06 ppm", "0.07 ppm", "0.08 ppm", "0.09 ppm", "0.10 ppm", "0.11 ppm", "0.12 ppm", "0.13 ppm", "0.14 ppm", "0.15 ppm", "0.16 ppm", "0.17 ppm", "0.18 ppm", "0.19 ppm", "0.20 ppm", "0.21 ppm", "0.22 ppm", "0.23 ppm", "0.24 ppm", "0.25 ppm", "0.26 ppm", "0.27 ppm", "0.28 ppm", "0.29 ppm", "0.30 ppm", "0.31 ppm", "0.32 ppm", "0.33 ppm", "0.34 ppm", "0.35 ppm", "0.36 ppm", "0.37 ppm", "0.38 ppm", "0.39 ppm", "0.40 ppm", "0.41 ppm", "0.42 ppm", "0.43 ppm", "0.44 ppm", "0.45 ppm", "0.46 ppm", "0.47 ppm", "0.48 ppm", "0.49 ppm", "0.50 ppm", "0.51 ppm", "0.52 ppm", "0.53 ppm", "0.54 ppm", "0.55 ppm", "0.56 ppm", "0.57 ppm", "0.58 ppm", "0.59 ppm", "0.60 ppm", "0.61 ppm", "0.62 ppm", "0.63 ppm", "0.64 ppm", "0.65 ppm", "0.66 ppm", "0.67 ppm", "0.68 ppm", "0.69 ppm", "0.70 ppm", "0.71 ppm", "0.72 ppm", "0.73 ppm", "0.74 ppm", "0.75 ppm", "0.76 ppm", "0.77 ppm", "0.78 ppm", "0.79 ppm"})
        Me.ComboBox_LowPoint.Location = New System.Drawing.Point(90, 22)
        Me.ComboBox_LowPoint.Name = "ComboBox_LowPoint"
        Me.ComboBox_LowPoint.Size = New System.Drawing.Size(120, 21)
        Me.ComboBox_LowPoint.TabIndex = 1
        '
        'CAL_LOW
        '
        Me.CAL_LOW.Location = New System.Drawing.Point(220, 22)
        Me.CAL_LOW.Name = "CAL_LOW"
        Me.CAL_LOW.ReadOnly = True
        Me.CAL_LOW.Size = New System.Drawing.Size(250, 20)
        Me.CAL_LOW.TabIndex = 2
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(10, 64)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(75, 20)
        Me.Label5.TabIndex = 3
        Me.Label5.Text = "High point:"
        '
        'ComboBox_HighPoint
        '
        Me.ComboBox_HighPoint.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_HighPoint.Items.AddRange(New Object() {"0.80 ppm", "0.81 ppm", "0.82 ppm", "0.83 ppm", "0.84 ppm", "0.85 ppm", "0.86 ppm", "0.87 ppm", "0.88 ppm", "0.89 ppm", "0.90 ppm", "0.91 ppm", "0.92 ppm", "0.93 ppm", "0.94 ppm", "0.95 ppm", "0.96 ppm", "0.97 ppm", "0.98 ppm", "0.99 ppm", "1.00 ppm", "1.01 ppm", "1.02 ppm", "1.03 ppm", "1.04 ppm", "1.05 ppm", "1.06 ppm", "1.07 ppm", "1.08 ppm", "1.09 ppm", "1.10 ppm", "1.11 ppm", "1.12 ppm", "1.13 ppm", "1.14 ppm", "1.15 ppm", "1.16 ppm", "1.17 ppm", "1.18 ppm", "1.19 ppm", "1.20 ppm", "1.21 ppm", "1.22 ppm", "1.23 ppm", "1.24 ppm", "1.25 ppm", "1.26 ppm", "1.27 ppm", "1.28 ppm", "1.29 ppm", "1.30 ppm", "1.31 ppm", "1.32 ppm", "1.33 ppm", "1.34 ppm", "1.35 ppm", "1.36 ppm", "1.37 ppm", "1.38 ppm", "1.39 ppm", "1.40 ppm", "1.41 ppm", "1.42 ppm", "1.43 ppm", "1.44 ppm", "1.45 ppm", "1.46 ppm", "1.47 ppm", "1.48 ppm", "1.49 ppm", "1.50 ppm", "1.51 ppm", "1.52 ppm", "1.53 ppm", "1.54 ppm", "1.55 ppm", "1.56 ppm", "1.57 ppm", "1.58 ppm", "1.59 ppm", "1.60 ppm", "1.61 ppm", "1.62 ppm", "1.63 ppm", "1.64 ppm", "1.65 ppm", "1.66 ppm", "1.67 ppm", "1.68 ppm", "1.69 ppm", "1.70 ppm", "1.71 ppm", "1.72 ppm", "1.73 ppm", "1.74 ppm", "1.75 ppm", "1.76 ppm", "1.77 ppm", "1.78 ppm", "1.79 ppm", "1.80 ppm", "1.81 ppm", "1.82 ppm", "1.83 ppm", "1.84 ppm", "1.85 ppm", "1.86 ppm", "1.87 ppm", "1.88 ppm", "1.89 ppm", "1.90 ppm", "1.91 ppm", "1.92 ppm", "1.93 ppm", "1.94 ppm", "1.95 ppm", "1.96 ppm", "1.97 ppm", "1.98 ppm", "1.99 ppm", "2.00 ppm", "2.01 ppm", "2.02 ppm", "2.03 ppm", "2.04 ppm", "2.05 ppm", "2.06 ppm", "2.07 ppm", "2.08 ppm", "2.09 ppm", "2.10 ppm", "2.11 ppm", "2.12 ppm", "2.13 ppm", "2.14 ppm", "2.15 ppm", "2.16 ppm", "2.17 ppm", "2.18 ppm", "2.19 ppm", "2.20 ppm", "2.21 ppm", "2.22 ppm", "2.23 ppm", "2.24 ppm", "2.25 ppm", "2.26 ppm", "2.27 ppm", "2.28 ppm", "2.29 ppm", "2.30 ppm", "2.31 ppm", "2.32 ppm", "2.33 ppm", "2.34 ppm", "2.35 ppm", "2.36 ppm", "2.37 ppm", "2.38 ppm", "2.39 ppm", "2.40 ppm", "2.41 ppm", "2.42 ppm", "2.43 ppm", "2.44 ppm", "2.45 ppm", "2.46 ppm", "2.47 ppm", "2.48 ppm", "2.49 ppm", "2.50 ppm", "2.51 ppm", "2.52 ppm", "2.53 ppm", "2.54 ppm", "2.55 ppm"})
        Me.ComboBox_HighPoint.Location = New System.Drawing.Point(90, 60)
        Me.ComboBox_HighPoint.Name = "ComboBox_HighPoint"
        Me.ComboBox_HighPoint.Size = New System.Drawing.Size(120, 21)
        Me.ComboBox_HighPoint.TabIndex = 4
        '
        'CAL_HIGH
        '
        Me.CAL_HIGH.Location = New System.Drawing.Point(220, 60)
        Me.CAL_HIGH.Name = "CAL_HIGH"
        Me.CAL_HIGH.ReadOnly = True
        Me.CAL_HIGH.Size = New System.Drawing.Size(250, 20)
        Me.CAL_HIGH.TabIndex = 5
        '
        'GroupBox23
        '
        Me.GroupBox23.Controls.Add(Me.Label6)
        Me.GroupBox23.Controls.Add(Me.ComboBox2)
        Me.GroupBox23.Controls.Add(Me.SetVdc)
        Me.GroupBox23.Controls.Add(Me.EnableVDC)
        Me.GroupBox23.Location = New System.Drawing.Point(6, 6)
        Me.GroupBox23.Name = "GroupBox23"
        Me.GroupBox23.Size = New System.Drawing.Size(480, 110)
        Me.GroupBox23.TabIndex = 0
        Me.GroupBox23.Text = "VDC Output"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(10, 25)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(40, 20)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "VDC:"
        '
        'ComboBox2
        '
        Me.ComboBox2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox2.Items.AddRange(New Object() {"2.5 V", "2.7 V", "3.0 V", "4.2 V", "5.0 V", "7.5 V", "10.0 V", "12.0 V", "13.5 V"})
        Me.ComboBox2.Location = New System.Drawing.Point(50, 22)
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.Size = New System.Drawing.Size(120, 21)
        Me.ComboBox2.TabIndex = 1
        '
        'SetVdc
        '
        Me.SetVdc.Location = New System.Drawing.Point(190, 18)
        Me.SetVdc.Name = "SetVdc"
        Me.SetVdc.Size = New System.Drawing.Size(130, 30)
        Me.SetVdc.TabIndex = 2
        Me.SetVdc.Text = "Set VDC"
        '
        'EnableVDC
        '
        Me.EnableVDC.Location = New System.Drawing.Point(10, 64)
        Me.EnableVDC.Name = "EnableVDC"
        Me.EnableVDC.Size = New System.Drawing.Size(200, 30)
        Me.EnableVDC.TabIndex = 3
        Me.EnableVDC.Text = "Enable VDC Output"
        '
        'GroupBox24
        '
        Me.GroupBox24.Controls.Add(Me.EnBUZ)
        Me.GroupBox24.Location = New System.Drawing.Point(492, 6)
        Me.GroupBox24.Name = "GroupBox24"
        Me.GroupBox24.Size = New System.Drawing.Size(200, 110)
        Me.GroupBox24.TabIndex = 1
        Me.GroupBox24.Text = "Buzzer"
        '
        'EnBUZ
        '
        Me.EnBUZ.Location = New System.Drawing.Point(10, 18)
        Me.EnBUZ.Name = "EnBUZ"
        Me.EnBUZ.Size = New System.Drawing.Size(180, 30)
        Me.EnBUZ.TabIndex = 0
        Me.EnBUZ.Text = "Enable Buzzer"
        '
        'GroupBox25
        '
        Me.GroupBox25.Controls.Add(Me.DutyCycVal)
        Me.GroupBox25.Controls.Add(Me.PWMUpdate)
        Me.GroupBox25.Controls.Add(Me.CCR1H)
        Me.GroupBox25.Controls.Add(Me.CCR1L)
        Me.GroupBox25.Location = New System.Drawing.Point(6, 122)
        Me.GroupBox25.Name = "GroupBox25"
        Me.GroupBox25.Size = New System.Drawing.Size(480, 110)
        Me.GroupBox25.TabIndex = 2
        Me.GroupBox25.Text = "PWM Duty Cycle"
        '
        'DutyCycVal
        '
        Me.DutyCycVal.Maximum = New Decimal(New Integer() {65535, 0, 0, 0})
        Me.DutyCycVal.Location = New System.Drawing.Point(10, 22)
        Me.DutyCycVal.Name = "DutyCycVal"
        Me.DutyCycVal.Size = New System.Drawing.Size(120, 20)
        Me.DutyCycVal.TabIndex = 0
        '
        'PWMUpdate
        '
        Me.PWMUpdate.Location = New System.Drawing.Point(140, 18)
        Me.PWMUpdate.Name = "PWMUpdate"
        Me.PWMUpdate.Size = New System.Drawing.Size(130, 30)
        Me.PWMUpdate.TabIndex = 1
        Me.PWMUpdate.Text = "Update PWM"
        '
        'CCR1H
        '
        Me.CCR1H.Location = New System.Drawing.Point(10, 64)
        Me.CCR1H.Name = "CCR1H"
        Me.CCR1H.ReadOnly = True
        Me.CCR1H.Size = New System.Drawing.Size(200, 20)
        Me.CCR1H.TabIndex = 2
        '
        'CCR1L
        '
        Me.CCR1L.Location = New System.Drawing.Point(220, 64)
        Me.CCR1L.Name = "CCR1L"
        Me.CCR1L.ReadOnly = True
        Me.CCR1L.Size = New System.Drawing.Size(200, 20)
        Me.CCR1L.TabIndex = 3
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.LoadNS)
        Me.GroupBox5.Controls.Add(Me.Button1)
        Me.GroupBox5.Controls.Add(Me.TestBox)
        Me.GroupBox5.Location = New System.Drawing.Point(492, 122)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(478, 300)
        Me.GroupBox5.TabIndex = 3
        Me.GroupBox5.Text = "Calibration Test"
        '
        'LoadNS
        '
        Me.LoadNS.Location = New System.Drawing.Point(10, 18)
        Me.LoadNS.Name = "LoadNS"
        Me.LoadNS.Size = New System.Drawing.Size(130, 30)
        Me.LoadNS.TabIndex = 0
        Me.LoadNS.Text = "Load NS"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(150, 18)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(130, 30)
        Me.Button1.TabIndex = 1
        Me.Button1.Text = "Clear"
        '
        'TestBox
        '
        Me.TestBox.Location = New System.Drawing.Point(10, 56)
        Me.TestBox.Name = "TestBox"
        Me.TestBox.Size = New System.Drawing.Size(458, 234)
        Me.TestBox.TabIndex = 2
        '
        'Timer1
        '
        Me.Timer1.Interval = 100
        '
        'SerialPort1
        '
        ' Under Mono a Read of no bytes waits for the next byte instead of returning at once, which
        ' would stall Timer1_Tick's empty read; it now gives up after 1 ms.
        Me.SerialPort1.ReadTimeout = 1
        '
        'Diagnostics
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(1000, 700)
        Me.Controls.Add(Me.TabControl1)
        Me.Name = "Diagnostics"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Air Detector Diagnostics"
        CType(Me.PROID_H, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PROID_M, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PMSN_H, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PMSN_M, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PMSN_L, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DutyCycVal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.GroupBox26.ResumeLayout(False)
        Me.GroupBox27.ResumeLayout(False)
        Me.GroupBox28.ResumeLayout(False)
        Me.GroupBox29.ResumeLayout(False)
        Me.GroupBox30.ResumeLayout(False)
        Me.GroupBox31.ResumeLayout(False)
        Me.GroupBox38.ResumeLayout(False)
        Me.GroupBox37.ResumeLayout(False)
        Me.GroupBox32.ResumeLayout(False)
        Me.GroupBox33.ResumeLayout(False)
        Me.GroupBox34.ResumeLayout(False)
        Me.GroupBox35.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox39.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox10.ResumeLayout(False)
        Me.GroupBox40.ResumeLayout(False)
        Me.GroupBox23.ResumeLayout(False)
        Me.GroupBox24.ResumeLayout(False)
        Me.GroupBox25.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
