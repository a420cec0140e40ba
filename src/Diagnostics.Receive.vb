' Runs the serial exchange between the Diagnostics form and the device, driven by the form's
' timer. Each tick appends the received bytes to get_data and cuts out at most one frame: a &HFC
' header, a byte giving the whole frame length, a command byte, payload from index 3, and a
' two-byte checksum. The frame's command byte picks a handler that fills the form and often sends
' the next request, so device info, product ID, backlight level and factory settings are read one
' after another. Bytes received after a frame, the record counters and the curve settings are
' form-level fields, so they carry from tick to tick. While DisCon_Flag is set, each tick tries
' the next serial port with a connect command; otherwise the tick watches for port removal and
' sends a periodic poll.
Imports System
Imports System.Runtime.InteropServices
Imports System.String
Imports System.Object
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Strings
Imports System.IO
Imports System.IO.Ports
Imports System.Threading
Imports System.Drawing

Partial Public Class Diagnostics
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Does all its work on the UI thread, so handlers may touch controls directly. One tick
    ''' handles one frame at most; any further frame already received waits in get_data for the
    ''' following ticks.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Dim TByte As Byte
        Dim n As Integer = 0
        Dim idx As Integer
        Dim cs_value As Integer
        Dim cs_calc As Integer
        Dim LR_value As Integer
        Dim PM03_count As Integer
        Dim PM25_raw As Integer
        Dim Result As MsgBoxResult
        Dim MsgBoxStyle As MsgBoxStyle
        Dim MsgBoxCaption As String
        Dim MsgBoxPrompt As String
        Dim myFrm As Startup
        Dim PathName As String
        Dim prodver As Int16
        Dim ver_major, ver_minor As Int16
        Dim levelValue As Int16
        Dim strHighHundredths, strHighReading As String
        Dim strModel, strProductSN As String
        Dim strYear, strMonth, strDay, strHour, strMinute As String
        Dim strSN, strLowHundredths, strLowReading As String
        Dim strBatch As String
        Dim strHCHO As String
        Dim fillChar As Char = "0"
        Dim frame_ok As Boolean
        Dim rec_row As Integer


        ' A modal box shown further down still lets the form's timer tick, so the timer stays off
        ' until the end and no tick can start while another runs.
        Timer1.Enabled = False
        Try
            Dim buffer_len As Integer
            ' BytesToRead throws when the port is closed; the empty Catch then leaves get_data as
            ' it was, and the tick still handles what it holds.
            buffer_len = SerialPort1.BytesToRead
            Dim buffer(buffer_len - 1) As Byte
            ' Read can return fewer bytes than BytesToRead gave; only those are kept.
            ReDim Preserve buffer(SerialPort1.Read(buffer, 0, buffer_len) - 1)
            For Each TByte In buffer
                ' Once get_data is full, the rest of this read is dropped rather than written past
                ' its end.
                If data_length > UBound(get_data) Then Exit For
                ' Hex gives no leading zero, so the dump shows &H0A as "A".
                lRBox.AppendText(Hex(TByte) & " ")
                get_data(data_length) = TByte
                data_length += 1
            Next
        Catch ex As Exception
        End Try

        ' A frame whose handling throws is reported below, and the timer goes on.
        Try
        ' rmv_len becomes the number of bytes before the first header, and the frame is then taken
        ' from that offset.
        rmv_len = 0
        If data_length > 0 Then
            ' The search stops before the last byte received, so get_data(n + 1) is always a
            ' received byte; a header that came last waits for its length byte.
            For n = 0 To data_length - 2
                If (get_data(n) = &HFC) Then
                    ' This length counts the entire frame, header and checksum included, so a
                    ' frame with one payload byte has length 6.
                    act_data_len = get_data(n + 1)
                    Exit For
                Else
                    ' After the loop ends with no header found, this leaves rmv_len = data_length
                    ' - 1.
                    rmv_len = n + 1
                End If
            Next
            ' With no header among them, the bytes before the last one are dropped, so that they
            ' can't fill get_data.
            If rmv_len = data_length - 1 Then
                get_data(0) = get_data(rmv_len)
                data_length = 1
            End If
        End If
        ' Waits until the whole frame has arrived: with the header at offset 2 and a length of 9,
        ' at least 11 bytes must be held. A buffer of four bytes or fewer is never handled.
        If data_length >= rmv_len + act_data_len And data_length > 4 Then
            ' A length under 5 can't hold header, length, command and checksum, and a frame that
            ' doesn't fit either buffer can't be copied.
            frame_ok = act_data_len >= 5 And act_data_len <= rx_buffer.Length And rmv_len + act_data_len <= get_data.Length
            If frame_ok Then
                For idx = 0 To act_data_len - 1
                    rx_buffer(idx) = get_data(idx + rmv_len)
                Next
                ' The bytes received after this frame move to the front of the buffer, to be
                ' handled on the next ticks.
                data_length -= rmv_len + act_data_len
                Array.Copy(get_data, rmv_len + act_data_len, get_data, 0, data_length)
            Else
                ' A bad length byte gives no reliable frame boundary, so every held byte is thrown
                ' away, and the search starts afresh on the next bytes.
                data_length = 0 ' Clear the record buff data length
            End If
            ' The copy starts at the header, so this test holds for every frame that passed
            ' frame_ok.
            If frame_ok AndAlso rx_buffer(0) = &HFC Then 'First bit is the Head
                ' The last two bytes hold the checksum high byte first: &H01, &H2C gives 300. cs16
                ' works over all bytes before them.
                cs_value = rx_buffer(act_data_len - 2) * 256 + rx_buffer(act_data_len - 1) 'checkSUm value
                cs_calc = cs16(rx_buffer, act_data_len - 2)
                ' A frame with a bad checksum, or with command byte &HFF, is skipped without any
                ' reply handling or change of state.
                If (cs_value = cs_calc) And (rx_buffer(2) < &HFF) Then
                    For idx = 0 To act_data_len - 1
                        RXBuffer.AppendText(Hex(rx_buffer(idx)) + " ")
                    Next
                    RXBuffer.AppendText(vbCrLf)
                    ' Any valid frame resets Response_Time.
                    Response_Time = 0
                    ' Each Case reads its payload from rx_buffer(3) on.
                    Select Case rx_buffer(2)
                        Case &H55 'Connect command
                            ' On the first connect reply after a scan, the port in use is kept for
                            ' the removal check below, and the device buttons come back.
                            If (DisCon_Flag = True) Then
                                DisCon_Flag = False
                                m_current_port = SerialPort1.PortName
                                RunMsgBOX.Text = "AIRTRACK Connected."
                                LoadRecord.Enabled = True
                                StopUpload.Enabled = True
                                ClearRecord.Enabled = True
                                SynchDateTime.Enabled = True
                                ProgramFirmware.Enabled = True
                                Disnect.Enabled = True
                                LoadRecord.BackColor = Color.DodgerBlue
                                StopUpload.BackColor = Color.DodgerBlue
                                ClearRecord.BackColor = Color.DodgerBlue
                                SynchDateTime.BackColor = Color.DodgerBlue
                                ProgramFirmware.BackColor = Color.Green
                                ' Starts the read chain: the device-info handler (Case 3) goes on
                                ' with Read_ProductID, the product-ID handler (Case 9) with
                                ' Read_LCDLevel, the backlight handler (Case &HA6) with Read_LR.
                                Get_Firmware()
                                ' Polling_Flag blocks the periodic poll on this tick only, since a
                                ' request was just sent. With Polling_Time at 0 and no further
                                ' reply, ticks show 1, 2, 3, then 4, when the poll goes out.
                                Polling_Flag = True
                                Polling_Time = 0
                            Else
                                ' A connect reply while already connected asks for the firmware
                                ' again only until a device-info reply has set get_SW_Flag.
                                If get_SW_Flag = False Then
                                    Get_Firmware()
                                    Polling_Flag = True
                                    Polling_Time = 0
                                End If
                            End If
                        Case &HA1 'Total Record number
                            ' The count is three bytes, low byte first: &H10, &H02, &H00 gives
                            ' &H000210 = 528.
                            total_record_number = rx_buffer(5) * &H100 * &H100 + rx_buffer(4) * &H100 + rx_buffer(3)
                            TextBox4.Text = total_record_number
                            ' The progress bar counts records, and its Maximum also caps
                            ' record_number in the data handler.
                            Record_ProgressBar.Maximum = total_record_number
                            Record_ProgressBar.Value = 0
                            Get_TestRecord()
                            Polling_Flag = True
                            Polling_Time = 0
                            RunMsgBOX.Text = "Date" + vbTab + vbTab + "Time" + vbTab + "0.3um(pcs/l)" + vbTab + "2.5um(pcs/l)" + vbCrLf
                        Case 1  ' Data
                            fillChar = "0"c
                            ' Keeps the row inside record_buffer, so records past its last row are
                            ' written over that last row.
                            rec_row = Math.Min(record_number, record_buffer.GetUpperBound(0))
                            ' Payload bytes 3 to 14 land in columns 0 to 11: year, month, day,
                            ' hour and minute in 0 to 4, then two three-byte counts in 6 to 8 and
                            ' 9 to 11. Column 5 is stored but not shown.
                            For idx = 0 To 11
                                record_buffer(rec_row, idx) = rx_buffer(idx + 3)
                            Next
                            ' These counts are high byte first: &H00, &H01, &H2C gives 300.
                            PM03_count = record_buffer(rec_row, 6) * &H100 * &H100 + record_buffer(rec_row, 7) * &H100 + record_buffer(rec_row, 8)
                            PM25_raw = record_buffer(rec_row, 9) * &H100 * &H100 + record_buffer(rec_row, 10) * &H100 + record_buffer(rec_row, 11)
                            ' A raw count of zero is shown as 1.
                            If (PM25_raw = 0) Then
                                LR_value = 1
                            Else
                                ' Piecewise curve built from the factory-set reply. The segments
                                ' together cover every positive count, so LR_value is always
                                ' assigned. Each (x - x Mod d) / d is a whole-number division:
                                ' PM25_raw = 7 and LR_factor1 = 15 give (105 - 5) / 10 = 10.
                                If (PM25_raw > 0) And (PM25_raw < LR_pointA) Then
                                    LR_value = (PM25_raw * LR_factor1 - PM25_raw * LR_factor1 Mod 10) / 10
                                ElseIf (PM25_raw >= LR_pointA) And (PM25_raw <= LR_pointB) Then
                                    ' The slope is in thousandths: PM25_raw = 50, lr2_int = 20 and
                                    ' lr2_slp = 1500 give 30000 / 1500 = 20. lr2_slp and lr4_slp
                                    ' must be nonzero, or Mod throws.
                                    LR_value = ((PM25_raw - lr2_int) * 1000 - (PM25_raw - lr2_int) * 1000 Mod lr2_slp) / lr2_slp
                                ElseIf (PM25_raw > LR_pointB) And (PM25_raw < LR_pointC) Then
                                    ' The third segment adds 300 to a scaled offset from
                                    ' LR_pointB: PM25_raw = LR_pointB + 4 and LR_factor3 = 25 give
                                    ' (100 - 0) / 10 + 300 = 310.
                                    LR_value = (((PM25_raw - LR_pointB) * LR_factor3 - (PM25_raw - LR_pointB) * LR_factor3 Mod 10) / 10) + 300
                                ElseIf (PM25_raw >= LR_pointC) And (PM25_raw <= LR_pointD) Then
                                    ' PM25_raw = 120, lr4_int = 30 and lr4_slp = 500 give 150000 /
                                    ' 500 = 300.
                                    LR_value = ((PM25_raw + lr4_int) * 1000 - (PM25_raw + lr4_int) * 1000 Mod lr4_slp) / lr4_slp
                                ElseIf (PM25_raw > LR_pointD) Then
                                    ' Above LR_pointD the fourth-segment value is scaled by
                                    ' LR_factor5 in hundredths, less 50; the result is rounded on
                                    ' assignment to the Integer. A segment value of 401 with
                                    ' LR_factor5 = 110 gives (44110 - 50) / 100 = 440.6, stored as
                                    ' 441.
                                    LR_value = ((((PM25_raw + lr4_int) * 1000 - (PM25_raw + lr4_int) * 1000 Mod lr4_slp) / lr4_slp * LR_factor5) - 50) / 100
                                End If
                            End If
                            ' Each byte turns into its decimal text, and PadLeft gives two digits:
                            ' 5 becomes "05", and the row reads like 24/05/09, a tab, then 08:30.
                            strYear = record_buffer(rec_row, 0)
                            strMonth = record_buffer(rec_row, 1)
                            strDay = record_buffer(rec_row, 2)
                            strHour = record_buffer(rec_row, 3)
                            strMinute = record_buffer(rec_row, 4)

                            RunMsgBOX.AppendText(strYear.PadLeft(2, fillChar) + "/" + strMonth.PadLeft(2, fillChar) + "/" + strDay.PadLeft(2, fillChar) + vbTab + strHour.PadLeft(2, fillChar) + ":" + strMinute.PadLeft(2, fillChar) + vbTab)
                            RunMsgBOX.AppendText(CStr(PM03_count) + vbTab + vbTab)
                            RunMsgBOX.AppendText(CStr(LR_value) + vbTab)
                            RunMsgBOX.AppendText(vbCrLf)
                            record_number = record_number + 1
                            ' Keeps the progress bar's Value within its Maximum, since a larger
                            ' Value throws.
                            If (record_number >= Record_ProgressBar.Maximum) Then
                                record_number = Record_ProgressBar.Maximum
                            End If
                            TextBox4.Text = record_number & "/" & total_record_number
                            Record_ProgressBar.Value = record_number
                            ' Once StopUpload_Flag is set, no further record is requested and the
                            ' upload halts after this one.
                            If StopUpload_Flag = False Then
                                Get_TestRecord()
                                Polling_Flag = True
                                Polling_Time = 0
                            End If
                        Case 2 'Read Data end
                            Record_ProgressBar.Value = Record_ProgressBar.Maximum
                            ' The end-of-data reply fills the bar and hands the records to
                            ' ExportXLsD.
                            ExportXLsD()
                        Case &HA2 ' Clear All Records
                            MessageBox.Show("Clear All Records Sucess!", "Clear Record", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Case 3  ' Device Info
                            ver_major = rx_buffer(3)
                            ver_minor = rx_buffer(4)
                            FrmVer.Text = "Ver: " + CStr(ver_major) + "."
                            ' Pads the minor number to two digits, so 1 and 5 read "Ver: 1.05".
                            If (ver_minor < 10) Then
                                FrmVer.Text += "0"
                            End If
                            FrmVer.Text += CStr(ver_minor)
                            ' The same 1 and 5 give prodver 105, the form in which
                            ' m_CurrentVersion and m_NewVersion are compared.
                            prodver = rx_buffer(3) * 100 + rx_buffer(4)
                            ' AIRTRACK Test Version
                            If (prodver = &H14) Then
                                FrmVer.Text = "Test Version"
                            End If
                            ' Checks and Updates are done
                            m_CurrentVersion = prodver
                            ' When a newer version exists, the read chain stops here whether or
                            ' not the user accepts the update.
                            If (m_NewVersion > m_CurrentVersion) Then
                                MsgBoxPrompt = "The software is an older version; "
                                MsgBoxPrompt += "would you like to update now?"
                                MsgBoxStyle = MsgBoxStyle.DefaultButton2 Or _
                                               MsgBoxStyle.Question Or MsgBoxStyle.YesNo
                                MsgBoxCaption = "Update Software Process"
                                Result = MsgBox(MsgBoxPrompt, MsgBoxStyle, MsgBoxCaption)
                                If Result = MsgBoxResult.Yes Then
                                    Firmware_Upgrade()
                                End If
                            Else
                                ' The read chain goes on only when no update is offered.
                                Read_ProductID()
                                Polling_Flag = True
                                Polling_Time = 0
                            End If
                            ' Set after any device-info reply, so a later connect reply won't ask
                            ' for the firmware again.
                            get_SW_Flag = True
                        Case 4  ' Firmware update
                            CDC_PORT.Clear()
                            FrmVer.Clear()
                            ProductID.Clear()
                            PMModuleSN.Clear()
                            HCHOSensorSN.Clear()
                            ' The port scan starts again from the first port in the list.
                            com_port = 0
                            Reset_Sys()

                            myFrm = New Startup
                            myFrm.Show()
                            myFrm.Refresh()
                            ' Sleep holds the UI thread for two seconds while the startup form is
                            ' shown; the timer is off in the meantime.
                            Threading.Thread.Sleep(2000)
                            myFrm.Close()
                            ' The loader is looked for in the current working directory, not in
                            ' the directory of the program.
                            PathName = Directory.GetCurrentDirectory + "\LoadApp.exe"
                            If File.Exists(PathName) Then
                                System.Diagnostics.Process.Start(PathName)
                            Else
                                MsgBox("open program tools fail!")
                            End If
                            Polling_Flag = True
                            Polling_Time = 0
                        Case 5  ' Set date and time
                            Configure_Flag = False
                            MessageBox.Show("Date and Time Synchronization Okay!", "Synchronization", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Case 6  'Set LCD backlight level
                            levelValue = rx_buffer(3)
                            ' Only 0, 1 and 2 have a label; any other value leaves the box
                            ' unchanged.
                            Select Case levelValue
                                Case 0
                                    LCDLevelBox.Text = "LEVEL_L"
                                Case 1
                                    LCDLevelBox.Text = "LEVEL_M"
                                Case 2
                                    LCDLevelBox.Text = "LEVEL_H"
                            End Select
                            If (Configure_Flag = True) Then
                                Configure_Flag = False
                            End If
                        Case &HA6  'Read LCD backlight level
                            Select Case rx_buffer(3)
                                Case 0
                                    LCDLevelBox.Text = "LEVEL_L"
                                Case 1
                                    LCDLevelBox.Text = "LEVEL_M"
                                Case 2
                                    LCDLevelBox.Text = "LEVEL_H"
                            End Select
                            ' The backlight read goes on to read the curve settings.
                            Read_LR()
                            Polling_Flag = True
                            Polling_Time = 0
                        Case 7  ' Set Calibration
                            fillChar = "0"c
                            strLowHundredths = rx_buffer(3)
                            ' The low reading is two bytes, high first; the low point itself is a
                            ' byte of hundredths, shown as 0.NN, so 8 reads "0.08ppm|".
                            strLowReading = rx_buffer(4) * 256 + rx_buffer(5)
                            CAL_LOW.Text = "0." + strLowHundredths.PadLeft(2, fillChar) + "ppm|" + strLowReading
                            strHighHundredths = rx_buffer(6) Mod 100
                            strHighReading = rx_buffer(7) * 256 + rx_buffer(8)
                            ' Byte 6 holds the high point in hundredths: 125 splits into (125 -
                            ' 25) / 100 = 1 and 25, shown as "1.25ppm|" and the reading.
                            CAL_HIGH.Text = (rx_buffer(6) - rx_buffer(6) Mod 100) / 100 & "." & strHighHundredths.PadLeft(2, fillChar) & "ppm|" & strHighReading
                        Case &HA7  'Read Calibration
                            fillChar = "0"c
                            strLowHundredths = rx_buffer(3)
                            strLowReading = rx_buffer(4) * 256 + rx_buffer(5)
                            CAL_LOW.Text = "0." + strLowHundredths.PadLeft(2, fillChar) + "ppm|" + strLowReading
                            strHighHundredths = rx_buffer(6) Mod 100
                            strHighReading = rx_buffer(7) * 256 + rx_buffer(8)
                            CAL_HIGH.Text = (rx_buffer(6) - rx_buffer(6) Mod 100) / 100 & "." & strHighHundredths.PadLeft(2, fillChar) & "ppm|" & strHighReading
                        Case 8  'Write product ID
                            fillChar = "0"c
                            strModel = rx_buffer(3)
                            ' The serial number is three bytes, high first, padded to five digits;
                            ' a model of 3 and bytes &H00, &H04, &HD2 give "03" then "01234", then
                            ' bytes 7 and 8 as characters. PadLeft never cuts, so a number above
                            ' 99999 gives a longer ID.
                            strProductSN = rx_buffer(4) * &H100 * &H100 + rx_buffer(5) * &H100 + rx_buffer(6)
                            ProductID.Text = strModel.PadLeft(2, fillChar)
                            ProductID.Text += strProductSN.PadLeft(5, fillChar)
                            ProductID.Text += Chr(rx_buffer(7))
                            ProductID.Text += Chr(rx_buffer(8))
                        Case &HA
                            fillChar = "0"c
                            ' A first payload byte of &HFF shows the serial number as dashes.
                            If (rx_buffer(3) = &HFF) Then
                                PMModuleSN.Text = "----------"
                            Else
                                strYear = rx_buffer(3)
                                strBatch = rx_buffer(4)
                                ' This serial number is four bytes, high first, and is padded to
                                ' eight digits after the two-digit year and batch.
                                strSN = rx_buffer(5) * &H100 * &H100 * &H100 + rx_buffer(6) * &H100 * &H100 + rx_buffer(7) * &H100 + rx_buffer(8)
                                PMModuleSN.Text = strYear.PadLeft(2, fillChar)
                                PMModuleSN.Text += strBatch.PadLeft(2, fillChar)
                                PMModuleSN.Text += strSN.PadLeft(8, fillChar)
                            End If
                            ' After the module serial is written, the sensor serial is written
                            ' next.
                            Write_HCHOSensorSN()
                        Case &HC
                            HCHOSensorSN.Clear()
                            ' Payload bytes 3 to 13 are eleven characters of the sensor serial,
                            ' one per byte.
                            For idx = 3 To 13
                                HCHOSensorSN.Text += Chr(rx_buffer(idx))
                            Next
                        Case 9 'Read product ID
                            fillChar = "0"c
                            If (rx_buffer(3) = &HFF) Then
                                ProductID.Text = "----------"
                            Else
                                strModel = rx_buffer(3)
                                strProductSN = rx_buffer(4) * &H100 * &H100 + rx_buffer(5) * &H100 + rx_buffer(6)
                                ProductID.Text = strModel.PadLeft(2, fillChar)
                                ProductID.Text += strProductSN.PadLeft(5, fillChar)
                                ProductID.Text += Chr(rx_buffer(7))
                                ProductID.Text += Chr(rx_buffer(8))
                            End If
                            Read_LCDLevel()
                            Polling_Flag = True
                            Polling_Time = 0
                        Case &HB 'Read PM Module serial number
                            fillChar = "0"c
                            If (rx_buffer(3) = &HFF) Then
                                PMModuleSN.Text = "----------"
                            Else
                                strYear = rx_buffer(3)
                                strBatch = rx_buffer(4)
                                strSN = rx_buffer(5) * &H100 * &H100 * &H100 + rx_buffer(6) * &H100 * &H100 + rx_buffer(7) * &H100 + rx_buffer(8)
                                PMModuleSN.Text = strYear.PadLeft(2, fillChar)
                                PMModuleSN.Text += strBatch.PadLeft(2, fillChar)
                                PMModuleSN.Text += strSN.PadLeft(8, fillChar)
                            End If
                            Read_HCHOSensorSN()
                        Case &HD 'Read HCHO Sensor serial number
                            HCHOSensorSN.Clear()
                            If (rx_buffer(3) = &HFF) Then
                                HCHOSensorSN.Text = "--------"
                            Else
                                For idx = 3 To 13
                                    ' strHCHO starts as Nothing, which concatenation takes as an
                                    ' empty string.
                                    strHCHO += Chr(rx_buffer(idx))
                                Next
                                HCHOSensorSN.Text = strHCHO
                            End If
                            Read_LCDLevel()
                        Case &HF ' Factory set
                            ' Payload bytes 3 to 17 carry the curve settings used by the data
                            ' handler; byte 14 is not read, and lr4_int is a single byte while the
                            ' other offsets and slopes are two bytes, high first.
                            LR_factor1 = rx_buffer(3)
                            LR_factor3 = rx_buffer(4)
                            LR_factor5 = rx_buffer(5)
                            LR_pointA = rx_buffer(6)
                            LR_pointB = rx_buffer(7)
                            LR_pointC = rx_buffer(8)
                            LR_pointD = rx_buffer(9)
                            lr2_int = rx_buffer(10) * 256 + rx_buffer(11)
                            lr2_slp = rx_buffer(12) * 256 + rx_buffer(13)
                            lr4_int = rx_buffer(15)
                            lr4_slp = rx_buffer(16) * 256 + rx_buffer(17)
                            ' Setting Text, not appending, wipes the hex dump that the receive
                            ' loop writes to this box.
                            lRBox.Text = "Point: " + CStr(LR_pointA) + " | " + CStr(LR_pointB) + " | " + CStr(LR_pointC) + " | " + CStr(LR_pointD) + vbCrLf
                            lRBox.AppendText("Factor: " + CStr(LR_factor1) + " | " + CStr(LR_factor3) + " | " + CStr(LR_factor5) + vbCrLf)
                            lRBox.AppendText("LR Setting:" + CStr(lr2_int) + " | " + CStr(lr2_slp) + "__" + CStr(lr4_int) + " | " + CStr(lr4_slp))
                            MessageBox.Show("Factory Set Okay!", "Factory Set", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Case &HAF ' Read Factory set 
                            ' The read-back settings are taken only when LR_pointA is between 9
                            ' and 99; otherwise the settings already held stay in use.
                            If (rx_buffer(6) > 8 And rx_buffer(6) < 100) Then
                                LR_factor1 = rx_buffer(3)
                                LR_factor3 = rx_buffer(4)
                                LR_factor5 = rx_buffer(5)
                                LR_pointA = rx_buffer(6)
                                LR_pointB = rx_buffer(7)
                                LR_pointC = rx_buffer(8)
                                LR_pointD = rx_buffer(9)
                                lr2_int = rx_buffer(10) * 256 + rx_buffer(11)
                                lr2_slp = rx_buffer(12) * 256 + rx_buffer(13)
                                lr4_int = rx_buffer(15)
                                lr4_slp = rx_buffer(16) * 256 + rx_buffer(17)
                                lRBox.Text = "Point: " + CStr(LR_pointA) + " | " + CStr(LR_pointB) + " | " + CStr(LR_pointC) + " | " + CStr(LR_pointD) + vbCrLf
                                lRBox.AppendText("Factor: " + CStr(LR_factor1) + " | " + CStr(LR_factor3) + " | " + CStr(LR_factor5) + vbCrLf)
                                lRBox.AppendText("LR Setting:" + CStr(lr2_int) + " | " + CStr(lr2_slp) + "__" + CStr(lr4_int) + " | " + CStr(lr4_slp))
                            End If
                    End Select
                End If
            End If
        End If
        ' Load program tool 
        If (Update_SW_Flag = True) Then
            ' The flag is cleared before Load_App runs, so the loader starts once per request.
            Update_SW_Flag = False
            Load_App()
        End If
        If (DisCon_Flag = True) Then
            If (SerialPort1.IsOpen = True) Then
                ' PortName can't be changed while the port is open, so the port is closed before
                ' the scan sets a new name.
                SerialPort1.Close()
                ' Bytes still waiting in get_data came from the port just closed.
                data_length = 0
            End If
            Update_Port_List()
            ' Each tick tries one port in list order, and a tick after the last port only resets
            ' the index: with three ports, ticks try ports 0, 1, 2, skip one tick, and start over.
            If (com_port >= m_port_num) Then
                com_port = 0
            Else
                SerialPort1.PortName = m_Port_List(com_port)
                com_port += 1
                Send_ConnectCmd()
            End If
            ' Polling_Time Mod 8 = 3 comes once every eight ticks and flips Flash_Flag, so the
            ' connecting message is shown for eight ticks and cleared for eight.
            If (Polling_Time Mod 8 = 3) Then
                Flash_Flag = Not Flash_Flag
                If (Flash_Flag = True) Then
                    RunMsgBOX.Text = "AIRTRACK Connecting..."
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
                Else
                    RunMsgBOX.Clear()
                End If
            End If
        Else
            ' While Disnect_Flag is set, the periodic poll is replaced by a check that the
            ' connected port still shows up in the refreshed list.
            If Disnect_Flag = True Then
                Update_Port_List()
                Dim port_find As Boolean = False
                For idx = 0 To m_port_num - 1
                    ' InStr with CompareMethod.Text gives a nonzero position when the saved name
                    ' occurs anywhere in the entry, ignoring case.
                    If InStr(m_Port_List(idx), m_current_port, CompareMethod.Text) Then
                        port_find = True
                    End If
                Next idx
                If port_find = False Then
                    RunMsgBOX.Text = "AIR TRACKER is Removed!"
                    DisCon_Flag = True
                    FrmVer.Clear()
                    Disnect_Flag = False
                End If
            Else
                If Polling_Flag = False Then
                    ' A poll goes out on ticks where Polling_Time Mod 5 = 4, and not on a tick
                    ' that already sent a request.
                    If (Polling_Time Mod 5 = 4) Then
                        Send_PollingCmd()
                    End If
                End If
            End If
            ' Cleared on every connected tick, so a Polling_Flag set by a reply lasts for that
            ' tick alone.
            Polling_Flag = False
        End If
        'Timer Request
        Polling_Time += 1
        ' A throw in the frame handling skips the tick count and the clock update but still
        ' re-enables the timer after the message.
        NowDateTime.Text = Date.Now
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Diagnostics", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
        Timer1.Enabled = True
    End Sub
End Class
