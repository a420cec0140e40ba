' Runs a diagnostics form that exchanges fixed 10-byte frames with a device over serial ports and
' saves the device's stored records to a file. Send_ConnectCmd, Send_PollingCmd and Get_Firmware
' fill a frame, let cs16 add up bytes 0 to 7, store that sum high byte first in bytes 8 and 9,
' write the frame to SerialPort1 and echo it in hex to a log box. If sending throws, each of them
' closes the form. ExportXLsD walks record_buffer rows, decodes 24-bit counts, maps the PM2.5
' reading through a piecewise calibration and appends tab-separated lines to a file named after
' the day. Reset_Sys puts the form back in its disconnected state, and Load_App clears the fields,
' shows a splash screen and starts a helper program.
Partial Public Class Diagnostics
    Inherits System.Windows.Forms.Form

#Region "Global Variable"

#End Region

#Region "Calculate CRC&CheckSum"

    ''' <summary>
    ''' Returns a 16-bit value built from the first crc_lenth elements of crc_array, starting at
    ''' index 0, with a register that starts at 0. Each element is read bit by bit, lowest bit
    ''' first.
    ''' </summary>
    Function crc16(ByVal crc_array As Array, ByVal crc_lenth As Short)

        Dim j As Short
        Dim k As Short
        Dim m As Short
        Dim crc_reg As Integer

        crc_reg = 0
        j = 0
        ' A length of 0 skips the loop and returns 0. All-zero input also leaves the register at
        ' 0, because nothing is ever XORed in.
        Do While crc_lenth <> 0
            k = 1
            For m = 1 To 8
                If (crc_reg And 1) Then
                    ' Subtracting the low bit and then halving is an exact right shift. The
                    ' register starts at 0 and is only XORed with 16-bit values, so it stays below
                    ' 65536.
                    crc_reg = CInt((crc_reg - (crc_reg Mod 2)) / 2)
                    crc_reg = crc_reg Xor &H8408
                Else
                    crc_reg = CInt((crc_reg - (crc_reg Mod 2)) / 2)
                End If
                ' k steps through 1, 2, 4 … 128, so by the end of the eight passes every bit of
                ' the current element has been tested.
                If (crc_array(j) And k) <> 0 Then crc_reg = crc_reg Xor &H8408
                k = k * 2
            Next m
            j = j + 1
            crc_lenth = crc_lenth - 1
        Loop
        crc16 = crc_reg
    End Function

    ''' <summary>
    ''' Adds the first cs_lenth elements as integers, starting at index 0 because i starts at its
    ''' default of 0. The frames in this class pass 8, so the sum is at most 8 × 255 = 2040 and fits
    ''' the Short that callers store it in.
    ''' </summary>
    Function cs16(ByVal cs_array As Array, ByVal cs_lenth As Short) As Integer

        Dim i As Short
        Dim cs_reg As Integer

        cs_reg = 0
        Do While cs_lenth <> 0
            cs_reg = cs_reg + cs_array(i)
            i = i + 1
            cs_lenth = cs_lenth - 1
        Loop
        cs16 = cs_reg
    End Function

#End Region

#Region "Export Record to XLS"

    ''' <summary>
    ''' The header goes in only when the file is created. Each later call appends a serial-number
    ''' line, a column row and one line per record, so several exports on the same day gather in one
    ''' file.
    ''' </summary>
    Function ExportXLsD()
        Dim NowTime As String
        Dim today_day, today_month, today_year, RecTime As String
        Dim strYear, strMonth, strDay, strHour, strMinute As String

        Dim Fs As System.IO.FileStream
        Dim file_stream As System.IO.StreamWriter
        Dim i, PM03_count, PM25_raw, LR_value As Integer
        Dim myfilepath As String

        NowTime = DateTime.Now
        today_day = DateTime.Now.Day
        today_month = DateTime.Now.Month
        today_year = DateTime.Now.Year
        today_day.PadLeft(2, "0")

        ' Day and month are padded to two digits and the year to four. Day 5 and month 3 give
        ' "A0503" followed by the year. The TestRecord folder has to exist already, or the file
        ' cannot be created.
        RecTime = "A" + today_day.PadLeft(2, "0") + today_month.PadLeft(2, "0") + today_year.PadLeft(4, "0")

        myfilepath = IO.Directory.GetCurrentDirectory() & "\" & "TestRecord" & "\" & RecTime + ".xls"

        Try
            If System.IO.File.Exists(myfilepath) = False Then
                'Create a new file 
                Fs = New System.IO.FileStream(myfilepath, IO.FileMode.Create)
                file_stream = New System.IO.StreamWriter(Fs, System.Text.Encoding.Default)
                file_stream.WriteLine(vbTab & vbTab & vbTab & "AIR DETECTOR Test Record")
                file_stream.WriteLine("Date & Time: " & NowTime)
                file_stream.WriteLine("Firmware Version: " & FrmVer.Text)
                file_stream.WriteLine(vbCrLf)
                file_stream.Close()
                Fs.Close()
            End If

            ' The file is reopened in Append mode, so that a file which already existed and one
            ' created just above are both written after their existing content.
            Fs = New System.IO.FileStream(myfilepath, IO.FileMode.Append)
            file_stream = New System.IO.StreamWriter(Fs, System.Text.Encoding.Default)

            file_stream.WriteLine("Product S/N: " & ProductID.Text)
            file_stream.WriteLine("Date" & vbTab & "Time" & vbTab & "0.3um(pcs/l)" & vbTab & "2.5um(pcs/l)" & vbTab)
            For i = 0 To record_number - 1 Step 1
                ' Bytes 6 to 8 of a record form a 24-bit big-endian count. For example, bytes 0,
                ' 1, 2 give 0·65536 + 1·256 + 2 = 258. Bytes 9 to 11 give the raw PM2.5 reading in
                ' the same way.
                PM03_count = record_buffer(i, 6) * 256 * 256 + record_buffer(i, 7) * 256 + record_buffer(i, 8)
                PM25_raw = record_buffer(i, 9) * 256 * 256 + record_buffer(i, 10) * 256 + record_buffer(i, 11)
                ' The raw reading passes through a piecewise calibration split at LR_pointA to
                ' LR_pointD. The segments cover every positive value only when A <= B <= C <= D.
                ' If no branch matches, LR_value keeps the previous record's value.
                If PM25_raw = 0 Then
                    LR_value = 1
                Else
                    If (PM25_raw > 0 And PM25_raw < LR_pointA) Then
                        ' Subtracting the remainder before dividing by 10 drops the last digit.
                        ' For raw 7 and LR_factor1 15: 105 − 5 = 100, and 100 / 10 = 10.
                        LR_value = (PM25_raw * LR_factor1 - (PM25_raw * LR_factor1 Mod 10)) / 10
                    Else
                        If (PM25_raw >= LR_pointA And PM25_raw <= LR_pointB) Then
                            ' This segment computes (raw − lr2_int) × 1000 / lr2_slp with the
                            ' remainder removed first, so for a non-negative difference the
                            ' division comes out exact.
                            LR_value = (((PM25_raw - lr2_int) * 1000 - ((PM25_raw - lr2_int) * 1000 Mod lr2_slp)) / lr2_slp)
                        Else
                            If (PM25_raw > LR_pointB And PM25_raw < LR_pointC) Then
                                ' Measured from LR_pointB, scaled by LR_factor3/10 and raised by
                                ' 300. A raw value just above LR_pointB therefore starts this
                                ' segment near 300.
                                LR_value = ((PM25_raw - LR_pointB) * LR_factor3 - ((PM25_raw - LR_pointB) * LR_factor3 Mod 10)) / 10 + 300
                            Else
                                If (PM25_raw >= LR_pointC And PM25_raw <= LR_pointD) Then
                                    LR_value = (((PM25_raw + lr4_int) * 1000 - ((PM25_raw + lr4_int) * 1000 Mod lr4_slp)) / lr4_slp)
                                Else
                                    If PM25_raw > LR_pointD Then
                                        ' This is the segment-4 result, multiplied by LR_factor5,
                                        ' lowered by 50 and divided by 100. The Double quotient is
                                        ' then rounded when it is stored in the Integer.
                                        LR_value = (((((PM25_raw + lr4_int) * 1000 - ((PM25_raw + lr4_int) * 1000 Mod lr4_slp)) / lr4_slp) * LR_factor5 - 50) / 100)
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If


                strYear = record_buffer(i, 0)
                strMonth = record_buffer(i, 1)
                strDay = record_buffer(i, 2)
                strHour = record_buffer(i, 3)
                strMinute = record_buffer(i, 4)
                ' Year, month, day, hour and minute come from bytes 0 to 4 of the record, each
                ' padded to two digits. Byte 5 is not written.
                file_stream.Write(strYear.PadLeft(2, "0") & "/" & strMonth.PadLeft(2, "0") & "/" & strDay.PadLeft(2, "0") & vbTab & strHour.PadLeft(2, "0") & ":" & strMinute.PadLeft(2, "0") & vbTab)

                file_stream.Write(PM03_count & vbTab)
                file_stream.Write(LR_value & vbTab)
                file_stream.Write(vbCrLf)

            Next
            file_stream.Close()
            Fs.Close()
            MessageBox.Show("Test Record has been stored to " + myfilepath, "Upload Record", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            ' The file is let go, so that a later export can open it again.
            If Fs IsNot Nothing Then Fs.Close()
            ' The two failures are told apart only by whether the file exists. A missing file is
            ' reported as a permissions problem, and an existing file as one that another program
            ' has open.
            If System.IO.File.Exists(myfilepath) = False Then
                MessageBox.Show("Could not creat record file, please login as a admimistrator and try again!", "Creat Record File Fail", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Else
                MessageBox.Show("Please close the record file " + myfilepath + " first and try again", "Save Record Fail", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

        ' The result is True whether or not the catch branch ran.
        ExportXLsD = True

    End Function

    ''' <summary>
    ''' Values above 32767 are taken as negative. The code subtracts 16, flips all 16 bits and
    ''' negates the result. Then it divides by 16.
    ''' </summary>
    Function Data_Convert_TrueForm(ByVal [code] As Integer)
        'Converter data from 16 * measured data to true data
        Dim true_data As Integer

        true_data = [code]
        If [code] > 32767 Then
            true_data = true_data - 16
            true_data = true_data Xor 65535
            true_data = true_data * -1
        End If
        ' "/" gives a Double, which is rounded to nearest, ties to even, when it is stored back in
        ' the Integer. 160 gives 10, 24 gives 2 and 40 also gives 2.
        true_data = true_data / 16
        Data_Convert_TrueForm = true_data
    End Function

#End Region

#Region "Public UART operation"


    ''' <summary>
    ''' Sets up _serialport, a different object from the SerialPort1 that the command senders use,
    ''' with fixed settings: COM9, 9600 baud, 8 data bits, no parity, 1 stop bit.
    ''' </summary>
    Public Sub SerialPortInit()
        If Me._serialport.IsOpen = True Then
            Me._serialport.Close()
        End If

        ' The port has to be closed before these settings are assigned, because SerialPort will
        ' not accept a new PortName while the port is open.
        Me._serialport.Close()             'close serial port
        Me._serialport.PortName = "COM9"  'port name
        Me._serialport.BaudRate = 9600                'baud rate
        Me._serialport.DataBits = 8            'data bits
        Me._serialport.StopBits = System.IO.Ports.StopBits.One              'stop bit
        Me._serialport.Parity = System.IO.Ports.Parity.None                  'none parity 

        Me._serialport.Open()

    End Sub

    Sub Update_Port_List()
        '更新串口列表
        Dim port_name As String
        m_port_num = 0
        ' The list is refilled from index 0, and m_port_num ends as the count of names found.
        ' m_Port_List needs room for every name. Entries past the new count keep their old
        ' contents.
        For Each port_name In System.IO.Ports.SerialPort.GetPortNames
            m_Port_List(m_port_num) = port_name
            m_port_num = m_port_num + 1
        Next
    End Sub

    ''' <summary>
    ''' Disables and greys out the device-action buttons and sets Disnect_Flag to True and
    ''' get_SW_Flag to False, putting the form in its disconnected state.
    ''' </summary>
    Public Sub Reset_Sys()
        Disnect.Enabled = False
        If SerialPort1.IsOpen Then
            SerialPort1.Close()
            ' Frames still waiting in get_data would be answered on the closed port.
            data_length = 0
        End If

        Disnect_Flag = True
        get_SW_Flag = False


        LoadRecord.Enabled = False
        StopUpload.Enabled = False
        ClearRecord.Enabled = False
        SynchDateTime.Enabled = False
        ProgramFirmware.Enabled = False

        LoadRecord.BackColor = Color.Silver
        StopUpload.BackColor = Color.Silver
        ClearRecord.BackColor = Color.Silver
        SynchDateTime.BackColor = Color.Silver
        ProgramFirmware.BackColor = Color.Silver


    End Sub



    Public Sub Load_App()
        CDC_PORT.Clear()
        FrmVer.Clear()
        ProductID.Clear()
        PMModuleSN.Clear()
        HCHOSensorSN.Clear()

        com_port = 0

        Dim StartUp_Dlg As Startup = New Startup

        StartUp_Dlg.Show()
        ' Refresh paints the splash screen now. The Sleep that follows blocks this thread for 2
        ' seconds, and during that time no other paint messages are handled.
        StartUp_Dlg.Refresh()
        System.Threading.Thread.Sleep(2000)
        StartUp_Dlg.Close()

        Dim DirStr As String
        ' The helper is looked up in the current working directory, which may differ from the
        ' folder the executable is in.
        DirStr = IO.Directory.GetCurrentDirectory + "\LoadApp.exe"
        If IO.File.Exists(DirStr) Then
            System.Diagnostics.Process.Start(DirStr)
        Else
            MsgBox("open program tools fail!")
        End If

    End Sub

#End Region

#Region "Public Cmd"

    ''' <summary>
    ''' Builds a 10-byte frame: byte 0 is 1, byte 1 is 8, and bytes 2 to 7 are 128 each, adding up
    ''' to 768. Bytes 8 and 9 get that sum as high byte and low byte.
    ''' </summary>
    Public Sub CalSpe()
        Dim txpack As Array
        Dim i As Integer
        Dim j As Byte

        txpack = Array.CreateInstance(GetType(System.Byte), 10)

        i = 0
        txpack(0) = 1
        txpack(1) = 8
        For j = 2 To 7 Step 1
            txpack(j) = 128
            i = i + txpack(j)
        Next

        ' CByte rounds i/256 to the nearest value instead of cutting off the fraction. A low byte
        ' of 0x80 or more can round the high byte up, so the next step takes one off.
        txpack(8) = CByte(i / 256)
        txpack(9) = CByte(i Mod 256)
        If txpack(9) >= &H80 Then
            txpack(8) = txpack(8) - 1
        End If

    End Sub

    Public Sub CalStepA()
        Dim txpack As Array
        Dim i As Integer
        Dim j As Byte

        txpack = Array.CreateInstance(GetType(System.Byte), 10)

        i = 0
        txpack(0) = 1
        txpack(1) = 1  'Cal Step1
        For j = 2 To 7 Step 1
            txpack(j) = 70
            i = i + txpack(j)
        Next

        ' Worked example: 6 × 70 = 420 = 0x1A4. 420/256 = 1.64 rounds to 2. The low byte is 164
        ' (0xA4), which is at least 0x80, so the high byte is lowered to 1.
        txpack(8) = CByte(i / 256)
        txpack(9) = CByte(i Mod 256)
        If txpack(9) >= &H80 Then
            txpack(8) = txpack(8) - 1
        End If

    End Sub

    ''' <summary>
    ''' Opens SerialPort1 if it is closed, then sends FC 0A 55 AA AA AA AA AA followed by the
    ''' checksum.
    ''' </summary>
    Public Sub Send_ConnectCmd()
        Dim i, cs As Short
        Dim txbytes() As Byte

        Try

            If SerialPort1.IsOpen = False Then
                SerialPort1.Open()
            End If

            Dim txpack As Array
            txpack = Array.CreateInstance(GetType(System.Byte), 10)

            txpack(0) = &HFC
            txpack(1) = &HA

            txpack(2) = &H55
            For i = 3 To 7 Step 1
                txpack(i) = &HAA
            Next

            ' The sum is 252 + 10 + 85 + 5 × 170 = 1197 = 0x04AD. Byte 9 becomes 0xAD, and byte 8
            ' becomes (1197 − 173)/256 = 4.
            cs = cs16(txpack, 8)

            txpack(9) = (cs Mod 256)
            txpack(8) = (cs - txpack(9)) / 256

            ReDim txbytes(9)


            For i = 0 To 9 Step 1
                txbytes(i) = txpack(i)
            Next
            SerialPort1.Write(txbytes, 0, 10)

            ' Hex does not pad with zeros, so the checksum byte 4 is logged as "4".
            For i = 0 To 9 Step 1
                lRBox.AppendText(Hex(txpack(i)) & " ")

            Next
            lRBox.AppendText(vbCrLf)


        Catch ex As Exception
            ' An error from opening the port or writing to it ends up here, and the form closes.
            MessageBox.Show("Port configuration failure. Please restart this software!", "Diagnostics", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Close()

        End Try


    End Sub

    ''' <summary>
    ''' Sends exactly the same bytes and checksum as Send_ConnectCmd. The difference is its failure
    ''' path: it starts LoadDlg.exe, then closes and disposes the form.
    ''' </summary>
    Public Sub Send_PollingCmd()
        Dim i, cs As Short
        Dim txbytes() As Byte

        Try
            If SerialPort1.IsOpen = False Then
                SerialPort1.Open()
            End If

            Dim txpack As Array
            txpack = Array.CreateInstance(GetType(System.Byte), 10)

            txpack(0) = &HFC
            txpack(1) = &HA

            txpack(2) = &H55
            For i = 3 To 7 Step 1
                txpack(i) = &HAA
            Next

            cs = cs16(txpack, 8)

            txpack(9) = (cs Mod 256)
            txpack(8) = (cs - txpack(9)) / 256

            ReDim txbytes(9)


            For i = 0 To 9 Step 1
                txbytes(i) = txpack(i)
            Next
            SerialPort1.Write(txbytes, 0, 10)

            For i = 0 To 9 Step 1
                lRBox.AppendText(Hex(txpack(i)) & " ")
            Next

            lRBox.AppendText(vbCrLf)

        Catch ex As Exception
            Dim DirStr As String
            DirStr = IO.Directory.GetCurrentDirectory + "\LoadDlg.exe"
            If IO.File.Exists(DirStr) Then
                System.Diagnostics.Process.Start(DirStr)
            Else
                MsgBox("open program tools fail!")
            End If
            ' A lost device fails the discard too; that must not stop the form from closing.
            If SerialPort1.IsOpen Then
                Try
                    SerialPort1.DiscardOutBuffer()
                Catch
                End Try
            End If
            Me.Close()
            Me.Dispose()

        End Try

    End Sub

    ''' <summary>
    ''' Unlike the other senders, this one does not open SerialPort1, so the port has to be open
    ''' already. The frame is FC 0A 03 CC CC CC CC CC. Its sum is 1285 = 0x0505, so bytes 8 and 9
    ''' are both 5.
    ''' </summary>
    Public Sub Get_Firmware()
        Dim cs As Short
        Dim txpack As Array
        Dim i As Short
        Dim txbytes() As Byte

        Try

            txpack = Array.CreateInstance(GetType(System.Byte), 10)

            txpack(0) = &HFC
            txpack(1) = &HA

            txpack(2) = &H3
            For i = 3 To 7 Step 1
                txpack(i) = &HCC
            Next


            cs = cs16(txpack, 8)


            txpack(9) = (cs Mod 256)
            txpack(8) = (cs - txpack(9)) / 256

            ReDim txbytes(9)

            For i = 0 To 9 Step 1
                txbytes(i) = txpack(i)
                ' The hex goes to TXBuffer while the bytes are being copied, before the write. If
                ' Write throws, the log still shows the frame that was attempted.
                TXBuffer.AppendText(Hex(txpack(i)) & " ")
            Next

            SerialPort1.Write(txbytes, 0, 10)

            TXBuffer.AppendText(vbCrLf)

        Catch ex As Exception
            MessageBox.Show("Port configuration failure. Please restart this software!", "Diagnostics", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Me.Close()
        End Try


    End Sub

#End Region

End Class
