Imports System
Imports System.IO.Ports

Partial Public Class Diagnostics
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sends an 11-byte clock-sync frame built from the current local date and time, and echoes it
    ''' in hex.
    ''' </summary>
    Public Sub Synch_DateTime()
        Dim tmp, i As Integer
        Dim time1 As DateTime
        Dim byteArray() As Byte
        Dim CSum_hb, CSum_lb As Short
        Dim CSum16 As Short
        Dim cmd As Short
        Dim CMD_ As Array
        Dim outbov As String
        Dim Year, Month, Day, Hour, Minute, Second As Integer
        ' One clock read, so the fields can't straddle a second, day or year turning over.
        time1 = Date.Now
        Year = time1.Year
        Month = time1.Month
        Day = time1.Day
        Hour = time1.Hour
        Minute = time1.Minute
        Second = time1.Second

        Try
            CMD_ = Array.CreateInstance(GetType(Byte), 11)
            CMD_(0) = &HFC
            CMD_(1) = &HB
            'Add RTC SYNC Command
            CMD_(2) = 5
            'Year
            CMD_(3) = CByte(Year Mod 100)
            'Month
            CMD_(4) = CByte(Month)
            'Day
            CMD_(5) = CByte(Day)
            'Hour
            CMD_(6) = CByte(Hour)
            'Minute
            CMD_(7) = CByte(Minute)
            'Second
            CMD_(8) = CByte(Second)

            CSum16 = cs16(CMD_, CShort(9))
            'Checksum
            CMD_(10) = CSum16 Mod 256
            ' The checksum goes high byte first: 0x1234 puts 0x12 in byte 9 and 0x34 in byte 10.
            CMD_(9) = (CSum16 - CMD_(10)) / 256
            ReDim byteArray(10)

            For cmd = 0 To 10
                ' Hex does not zero-pad, so 0x05 shows as "5".
                TXBuffer.AppendText(Hex(CMD_(cmd)) & " ")

                byteArray(cmd) = CMD_(cmd)
            Next cmd
            TXBuffer.AppendText(vbCrLf)
            SerialPort1.Write(byteArray, 0, 11)
        Catch
            ' Any failure while building or writing the frame closes the form.
            MessageBox.Show("Port configuration failure. Please restart this software!", "Diagnostics", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Close()
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Sends a 10-byte read-last-record frame.
    ''' </summary>
    Public Sub Read_LR()
        Dim CSum_hb, CSum_lb As Short
        Dim CSum16 As Short
        Dim cmd As Short
        Dim CMD_ As Array
        Dim outbov As String
        Dim byteArray() As Byte
        Try
            CMD_ = Array.CreateInstance(GetType(Byte), 10)
            CMD_(0) = &HFC
            CMD_(1) = &HA
            'Read Last Record command
            CMD_(2) = &HAF
            ' Bytes 3 to 7 carry no data and are filled with 0xCC.
            For cmd = 3 To 7
                CMD_(cmd) = &HCC
            Next cmd
            CSum16 = cs16(CMD_, CShort(8))
            'Checksum
            CMD_(9) = CSum16 Mod 256
            ' High checksum byte in byte 8, low byte in byte 9.
            CMD_(8) = (CSum16 - CMD_(9)) / 256

            For cmd = 0 To 9
                TXBuffer.AppendText(Hex(CMD_(cmd)) & " ")
            Next cmd
            TXBuffer.AppendText(vbCrLf)
            Dim bytesToSend(9) As Byte

            For cmd = 0 To 9
                bytesToSend(cmd) = CMD_(cmd)
            Next

            SerialPort1.Write(bytesToSend, 0, 10)
        Catch
            MessageBox.Show("Port configuration failure. Please restart this software!", "Diagnostics", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Close()
            Exit Sub
        End Try
    End Sub

End Class
