' Each method sends one fixed-format 10-byte command frame to the device over SerialPort1. The
' frame is built in an untyped Byte array with the layout 0xFC, length 10, a command code and five
' payload bytes, filled with 0xCC unless a value is sent. A two-byte value from cs16 is then
' stored high byte first, the frame is copied into a Byte() for SerialPort.Write, and most methods
' echo it as hex into TXBuffer. Any exception in a method shows the same warning and closes the
' form, so a failed send ends the session. None of these methods handles a reply.
Partial Public Class Diagnostics
    Inherits System.Windows.Forms.Form

#Region "  Dim Variable "
#End Region

#Region "  Sub & Function "
    ''' <summary>
    ''' Sends command 0x01 with a payload made up only of filler.
    ''' </summary>
    Public Sub Get_TestRecord()
        Try
            Dim txpack As Array
            Dim j As Short
            Dim cs As Short
            txpack = Array.CreateInstance(GetType(Byte), 10)

            ' Byte 0 is the frame header and byte 1 the total frame length, which matches the 10
            ' bytes allocated and written.
            txpack(0) = &HFC
            txpack(1) = 10
            txpack(2) = &H1
            ' Payload bytes 3 to 7 are set to 0xCC when the command carries no data, so the frame
            ' always has 8 bytes ahead of the check value.
            For j = 3 To 7
                txpack(j) = &HCC
            Next
            ' cs16 gets the frame and 8, and its result fills the last two bytes.
            cs = cs16(txpack, 8)
            txpack(9) = cs Mod 256
            ' The low byte is taken first, so the remainder divides exactly by 256; for example,
            ' cs = 786 (0x0312) gives byte 9 = 18 (0x12) and byte 8 = (786 - 18) / 256 = 3.
            txpack(8) = (cs - txpack(9)) / 256

            ' SerialPort.Write takes a Byte(), and txpack is an untyped Array, so the frame is
            ' copied byte by byte.
            Dim txbytes(0 To 9) As Byte
            For j = 0 To 9
                txbytes(j) = txpack(j)
                ' Hex does not pad, so a byte such as 0x01 is logged as "1", and the bytes are
                ' separated by spaces.
                TXBuffer.AppendText(Hex(txpack(j)) + " ")
            Next
            SerialPort1.Write(txbytes, 0, 10)
            TXBuffer.AppendText(vbCrLf)
        Catch ex As Exception
            ' An exception anywhere in the method lands here, including a Write on a port that is
            ' not open, and the form is closed rather than retrying.
            MessageBox.Show("Port configuration failure. Please restart this software!", "Diagnostics", _
            MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Me.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Same frame as Get_TestRecord, but with command 0xA1.
    ''' </summary>
    Public Sub Get_TestRecord_Number()
        Try
            Dim txpack As Array
            Dim j As Short
            Dim cs As Short
            txpack = Array.CreateInstance(GetType(Byte), 10)

            txpack(0) = &HFC
            txpack(1) = 10
            txpack(2) = &HA1    'SYSPARA3     A1H        读记录编号：PC->试验机
            For j = 3 To 7
                txpack(j) = &HCC
            Next
            cs = cs16(txpack, 8)
            txpack(9) = cs Mod 256
            txpack(8) = (cs - txpack(9)) / 256

            Dim txbytes(0 To 9) As Byte
            For j = 0 To 9
                txbytes(j) = txpack(j)
                TXBuffer.AppendText(Hex(txpack(j)) + " ")
            Next
            SerialPort1.Write(txbytes, 0, 10)
            TXBuffer.AppendText(vbCrLf)
        Catch ex As Exception
            MessageBox.Show("Port configuration failure. Please restart this software!", "Diagnostics", _
            MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Me.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Command 0xA2. Here the whole frame is logged before it is written, so the log line is
    ''' complete even if Write throws.
    ''' </summary>
    Public Sub Clear_TestRecord()
        Try
            Dim txpack As Array
            Dim j As Short
            Dim cs As Short
            txpack = Array.CreateInstance(GetType(Byte), 10)

            txpack(0) = &HFC
            txpack(1) = 10
            txpack(2) = &HA2    'SYSPARA4     A2H         清除记录指令：PC->试验机
            For j = 3 To 7
                txpack(j) = &HCC
            Next
            cs = cs16(txpack, 8)
            txpack(9) = cs Mod 256
            txpack(8) = (cs - txpack(9)) / 256

            For j = 0 To 9
                TXBuffer.AppendText(Hex(txpack(j)) + " ")
            Next
            TXBuffer.AppendText(vbCrLf)

            Dim txbytes(0 To 9) As Byte
            For j = 0 To 9
                txbytes(j) = txpack(j)
            Next
            SerialPort1.Write(txbytes, 0, 10)
        Catch ex As Exception
            MessageBox.Show("Port configuration failure. Please restart this software!", "Diagnostics", _
            MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Me.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Command 0x04. Unlike the other senders, it does not echo the frame to TXBuffer.
    ''' </summary>
    Public Sub Firmware_Upgrade()
        Try
            Dim txpack As Array
            Dim j As Short
            Dim cs As Short
            txpack = Array.CreateInstance(GetType(Byte), 10)

            txpack(0) = &HFC
            txpack(1) = 10
            txpack(2) = &H4    '固件的更新
            For j = 3 To 7
                txpack(j) = &HCC
            Next
            cs = cs16(txpack, 8)
            txpack(9) = cs Mod 256
            txpack(8) = (cs - txpack(9)) / 256

            Dim txbytes(0 To 9) As Byte
            For j = 0 To 9
                txbytes(j) = txpack(j)
            Next

            SerialPort1.Write(txbytes, 0, 10)    '固件更新
            ' Reset_Sys runs and the update flag is set only after Write returns; if Write throws,
            ' the catch is taken and neither step happens.
            Reset_Sys()
            Update_SW_Flag = True

        Catch ex As Exception
            MessageBox.Show("Port configuration failure. Please restart this software!", "Diagnostics", _
            MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Me.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Command 0x06 sends the current lcd_level in byte 3, so that field must be set before this is
    ''' called; bytes 4 to 7 stay filler.
    ''' </summary>
    Public Sub Set_LCDLevel()
        Try
            Dim txpack As Array
            Dim j As Short
            Dim cs As Short
            txpack = Array.CreateInstance(GetType(Byte), 10)

            txpack(0) = &HFC
            txpack(1) = 10
            txpack(2) = &H6    'LCD Lcontrast  屏幕对比度/亮度
            txpack(3) = lcd_level
            For j = 4 To 7
                txpack(j) = &HCC
            Next
            cs = cs16(txpack, 8)
            txpack(9) = cs Mod 256
            txpack(8) = (cs - txpack(9)) / 256

            Dim txbytes(0 To 9) As Byte
            For j = 0 To 9
                txbytes(j) = txpack(j)
                TXBuffer.AppendText(Hex(txpack(j)) + " ")
            Next
            TXBuffer.AppendText(vbCrLf)
            SerialPort1.Write(txbytes, 0, 10)

        Catch ex As Exception
            MessageBox.Show("Port configuration failure. Please restart this software!", "Diagnostics", _
            MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Me.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Command 0x07 sends hcho_cal in byte 3, following the same layout as Set_LCDLevel.
    ''' </summary>
    Public Sub Set_HCHOCal()
        Try
            Dim txpack As Array
            Dim j As Short
            Dim cs As Short
            txpack = Array.CreateInstance(GetType(Byte), 10)

            txpack(0) = &HFC
            txpack(1) = 10
            txpack(2) = &H7      '甲醛
            txpack(3) = hcho_cal
            For j = 4 To 7
                txpack(j) = &HCC
            Next
            cs = cs16(txpack, 8)
            txpack(9) = cs Mod 256
            txpack(8) = (cs - txpack(9)) / 256

            Dim txbytes(0 To 9) As Byte
            For j = 0 To 9
                txbytes(j) = txpack(j)
                TXBuffer.AppendText(Hex(txpack(j)) + " ")
            Next
            TXBuffer.AppendText(vbCrLf)
            SerialPort1.Write(txbytes, 0, 10)

        Catch ex As Exception
            MessageBox.Show("Port configuration failure. Please restart this software!", "Diagnostics", _
            MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Me.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Command 0xA6 is 0xA0 plus the set code 0x06, and it carries no value.
    ''' </summary>
    Public Sub Read_LCDLevel()
        Try
            Dim txpack As Array
            Dim j As Short
            Dim cs As Short
            txpack = Array.CreateInstance(GetType(Byte), 10)

            txpack(0) = &HFC
            txpack(1) = 10
            txpack(2) = &HA6    'LCD Lcontrast   A6    
            ' Setting byte 3 separately gives the same filler as a loop from 3, so the frame
            ' matches the other no-data commands.
            txpack(3) = &HCC
            For j = 4 To 7
                txpack(j) = &HCC
            Next
            cs = cs16(txpack, 8)
            txpack(9) = cs Mod 256
            txpack(8) = (cs - txpack(9)) / 256

            For j = 0 To 9
                TXBuffer.AppendText(Hex(txpack(j)) + " ")
            Next
            TXBuffer.AppendText(vbCrLf)

            Dim txbytes(0 To 9) As Byte
            For j = 0 To 9
                txbytes(j) = txpack(j)
            Next
            SerialPort1.Write(txbytes, 0, 10)
        Catch ex As Exception
            MessageBox.Show("Port configuration failure. Please restart this software!", "Diagnostics", _
            MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Me.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Command 0xA7 pairs with the 0x07 sent by Set_HCHOCal, with an all-filler payload.
    ''' </summary>
    Public Sub Read_HCHO_ParameterCal()
        Try
            Dim txpack As Array
            Dim j As Short
            Dim cs As Short
            txpack = Array.CreateInstance(GetType(Byte), 10)

            txpack(0) = &HFC
            txpack(1) = 10
            txpack(2) = &HA7
            For j = 3 To 7
                txpack(j) = &HCC
            Next
            cs = cs16(txpack, 8)
            txpack(9) = cs Mod 256
            txpack(8) = (cs - txpack(9)) / 256

            Dim txbytes(0 To 9) As Byte
            For j = 0 To 9
                txbytes(j) = txpack(j)
                TXBuffer.AppendText(Hex(txpack(j)) + " ")
            Next
            TXBuffer.AppendText(vbCrLf)
            ' The log line, including its line break, is written before the send, so a failed
            ' Write still leaves a complete line in TXBuffer.
            SerialPort1.Write(txbytes, 0, 10)

        Catch ex As Exception
            MessageBox.Show("Port configuration failure. Please restart this software!", "Diagnostics", _
            MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Me.Close()
        End Try
    End Sub

#End Region

End Class
