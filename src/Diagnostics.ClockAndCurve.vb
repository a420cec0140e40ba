' Builds fixed-layout command frames and writes them to SerialPort1, echoing each byte in hex to
' TXBuffer. Each frame holds a &HFC header, a length byte, a command code and a payload. The frame
' ends with a two-byte checksum from cs16, high byte first. Any failure while building or sending
' shows a port error and closes the form.
Imports System
Imports System.IO.Ports

Partial Public Class Diagnostics
    Inherits System.Windows.Forms.Form

    Public Sub Synch_DateTime()
        Dim time1 As DateTime
        Dim txbytes() As Byte
        Dim cs As Short
        Dim i As Short
        Dim txpack As Array
        Dim Year, Month, Day, Hour, Minute, Second As Integer
        ' One clock read, so the fields can't straddle a second, day or year turning over.
        time1 = Date.Now
        ' Only the last two digits of the year go into the frame, so 2024 is sent as 24.
        Year = time1.Year
        Month = time1.Month
        Day = time1.Day
        Hour = time1.Hour
        Minute = time1.Minute
        Second = time1.Second

        Try
            txpack = Array.CreateInstance(GetType(Byte), 11)
            txpack(0) = &HFC
            ' The length byte &HB (11) equals the frame size.
            txpack(1) = &HB
            'Add RTC SYNC Command
            txpack(2) = 5
            'Year
            txpack(3) = Year Mod 100
            'Month
            txpack(4) = Month
            'Day
            txpack(5) = Day
            'Hour
            txpack(6) = Hour
            'Minute
            txpack(7) = Minute
            'Second
            txpack(8) = Second

            cs = cs16(txpack, 9)
            'Checksum
            txpack(10) = cs Mod 256
            ' This splits the checksum so the low byte goes last. For example, cs = &H1234 (4660)
            ' gives 4660 Mod 256 = &H34 at index 10 and (4660 - 52) / 256 = &H12 at index 9.
            txpack(9) = (cs - txpack(10)) / 256
            ' ReDim with upper bound 10 gives the 11 bytes that Write sends.
            ReDim txbytes(10)

            For i = 0 To 10
                TXBuffer.AppendText(Hex(txpack(i)) & " ")

                txbytes(i) = txpack(i)
            Next i
            TXBuffer.AppendText(vbCrLf)
            SerialPort1.Write(txbytes, 0, 11)
        Catch
            MessageBox.Show("Port configuration failure. Please restart this software!", "Diagnostics", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Close()
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Sends a 10-byte frame that reads the factory curve (AF).
    ''' </summary>
    Public Sub Read_LR()
        Dim cs As Short
        Dim i As Short
        Dim txpack As Array
        Try
            txpack = Array.CreateInstance(GetType(Byte), 10)
            txpack(0) = &HFC
            ' The length byte &HA (10) equals this frame's size.
            txpack(1) = &HA
            'Read Factory set command
            txpack(2) = &HAF
            ' The five payload bytes of the read request are filled with &HCC.
            For i = 3 To 7
                txpack(i) = &HCC
            Next i
            cs = cs16(txpack, 8)
            'Checksum
            txpack(9) = cs Mod 256
            txpack(8) = (cs - txpack(9)) / 256

            For i = 0 To 9
                TXBuffer.AppendText(Hex(txpack(i)) & " ")
            Next i
            TXBuffer.AppendText(vbCrLf)
            Dim txbytes(9) As Byte

            For i = 0 To 9
                ' Copies into a Byte() because SerialPort.Write takes a byte array, not an untyped
                ' Array.
                txbytes(i) = txpack(i)
            Next

            SerialPort1.Write(txbytes, 0, 10)
        Catch
            MessageBox.Show("Port configuration failure. Please restart this software!", "Diagnostics", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Close()
            Exit Sub
        End Try
    End Sub

End Class
