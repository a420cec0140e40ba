' A Windows Forms window whose fields hold the state of a serial-port diagnostics session: port
' scanning and connection flags, log file settings, calibration values, record storage and receive
' buffers. The constructor leaves control creation to InitializeComponent, and Dispose releases
' the designer's component container before the base form cleans up.
Imports System.IO
Imports System.IO.Ports

Partial Public Class Diagnostics
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' In this declaration only USB_Port is an Integer; the trailing As Boolean covers every other
    ''' name from Port_Flag through Unit_Flag.
    ''' </summary>
    Private USB_Port As Integer, Port_Flag, DisCon_Flag, Update_Flag, data_flag, Enable_Cfg, Unit_Flag As Boolean 'serial port flow control 
    Private Port_CON_Times As Integer
    Private com_port As Integer    'Index of the next port the scan tries
    Private Tab_Index As Short    'First tab in focus
    Private LogOpen_flag As Boolean     'Log file open flag
    Private LogSave_flag As Boolean     'Log file save flag
    Private LogFileName As String       'Log file path name
    Private VDC_SET As Short            ' VDC setting
    Private BUZ_Flag As Boolean
    Private EnVDC_Flag As Boolean
    Private lcd_level As Integer
    Private hcho_cal_low, hcho_cal_high, hcho_cal As Integer

    Private total_record_number, record_number As Integer
    ''' <summary>
    ''' Array.CreateInstance takes lengths, not upper bounds, so this holds 8192 records of 12 bytes
    ''' each, indexed 0 to 8191 and 0 to 11.
    ''' </summary>
    Private record_buffer As Array = Array.CreateInstance(GetType(Byte), 8192, 12)

    Private Configure_Flag As Boolean
    Private m_NewVersion, m_CurrentVersion As Integer
    Private Polling_Flag As Boolean
    Private Flash_Flag As Boolean
    Private Response_Time As Integer
    Private Polling_Time As Integer

    Private StopUpload_Flag As Boolean

    Private get_SW_Flag As Boolean
    Private Disnect_Flag As Boolean
    Private Update_SW_Flag As Boolean
    ''' <summary>
    ''' Being Shared, one SerialPort object is used by every instance of this form rather than one
    ''' per window.
    ''' </summary>
    Private Shared _serialport As SerialPort = New SerialPort()
    Private LR_pointA, LR_pointB, LR_pointC, LR_pointD As Short
    Private lr2_int, lr2_slp, lr4_int, lr4_slp As Short
    Private LR_factor1 As Short
    Private LR_factor3 As Short
    Private LR_factor5 As Short

    ''' <summary>
    ''' CreateInstance with a length of 1024 gives indices 0 to 1023.
    ''' </summary>
    Private get_data As Array = Array.CreateInstance(GetType(Byte), 1024)
    Private rx_buffer As Array = Array.CreateInstance(GetType(Byte), 1024)
    Private data_length As Integer
    Private rmv_len As Integer
    Private act_data_len As Integer
    Friend WithEvents Test As System.Windows.Forms.Button
    Friend WithEvents SerialPort1 As System.IO.Ports.SerialPort
    Private m_port_num As Integer
    Friend WithEvents Disnect As System.Windows.Forms.Button
    ''' <summary>
    ''' Unlike CreateInstance, a VB array declaration gives the upper bound, so this holds 129 port
    ''' names, indexed 0 to 128.
    ''' </summary>
    Private m_Port_List(128) As String
    Private m_current_port As String
#End Region

    Public Sub New()
        InitializeComponent()
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed components are released only on an explicit Dispose, not from the finalizer, and
        ' only if the container was created.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base form's cleanup runs on both paths, whether or not components existed.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents Process As System.Windows.Forms.RichTextBox
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Calibrate As System.Windows.Forms.Button
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents Column1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Column2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Column3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Column4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Column5 As System.Windows.Forms.ColumnHeader
End Class
