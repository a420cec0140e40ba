' Builds fixed-layout command frames for a device on SerialPort1 and sends them. Each frame starts
' with &HFC, then the total frame length, then a command code, then the payload, and ends with a
' two-byte check value from cs16 over every earlier byte, high byte first. Each frame is also
' logged to TXBuffer as space-separated hex followed by a line break before it is written. Any
' exception, including a short text field or a port fault, shows the same message and closes the
' form.
Partial Public Class Diagnostics
    Inherits System.Windows.Forms.Form

    Public Sub Write_ProductID()

        Try
            ' Write frame, command 8, 12 bytes: PROID_H in byte 3, PROID_M as three bytes 4..6
            ' with the high byte first, two characters of PROID_L in bytes 7..8, &HCC in byte 9,
            ' and the check value in bytes 10..11.
            Dim txpack As Array = Array.CreateInstance(GetType(Byte), 12)       '设置数组为整型
            Dim cs As Int16
            Dim chars() As Char
            '产品信息
            txpack(0) = &HFC
            txpack(1) = 12
            txpack(2) = 8
            txpack(3) = PROID_H.Value
            ' Low byte first, so the middle and high bytes can be derived from it; for PROID_M =
            ' 70000 this yields 112, then 273 Mod 256 = 17, then (70000 - 4352) / 65536 ≈ 1.0017,
            ' stored as 1, giving 1, 17, 112.
            txpack(6) = PROID_M.Value Mod 256
            txpack(5) = (PROID_M.Value - txpack(6)) / 256 Mod 256
            txpack(4) = (PROID_M.Value - txpack(5) * 256) / 256 / 256

            ' ToCharArray(0, 2) throws if PROID_L holds fewer than two characters, which lands in
            ' the Catch and closes the form; characters past the second are ignored.
            chars = PROID_L.Text.ToCharArray(0, 2)                             '字符串转换两字节字符数组,后面分别放LSB与MSB

            txpack(7) = Asc(chars(0))
            txpack(8) = Asc(chars(1))
            txpack(9) = &HCC

            ' The check value covers bytes 0..9 only, so it must be computed after every payload
            ' byte is set and before bytes 10..11 are filled.
            cs = cs16(txpack, 10)                                              '计算校验码,CRC16

            ' For cs = &H1234 (4660): the low byte is 4660 Mod 256 = &H34, and the high byte is
            ' (4660 - 52) / 256 = &H12.
            txpack(11) = cs Mod 256       'LSB
            txpack(10) = (cs - txpack(11)) / 256   'MSB

            Dim txbytes(12) As Byte
            For I As Int16 = 0 To 11
                txbytes(I) = txpack(I)
                TXBuffer.AppendText(Hex(txpack(I)) + " ")                   '数据格式化到文本缓冲区
            Next
            TXBuffer.AppendText(ControlChars.CrLf)                            '添加行结束
            ' Sends only the 12 frame bytes, after the hex text is logged.
            SerialPort1.Write(txbytes, 0, 12)
        Catch ex As Exception
            MessageBox.Show("Port configuration failure. Please restart this software!", "Diagnostics", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Me.Close()
        End Try


    End Sub

    Public Sub Read_ProductID()

        Try
            ' Read request, command 9: a 10-byte frame whose bytes 3..7 carry no data and are
            ' padded with &HCC, with the check value over bytes 0..7 in bytes 8..9.
            Dim txpack As Array = Array.CreateInstance(GetType(Byte), 10)
            Dim cs As Int16

            txpack(0) = &HFC
            txpack(1) = 10
            txpack(2) = 9
            For I As Int16 = 3 To 7
                txpack(I) = &HCC
            Next
            cs = cs16(txpack, 8)
            txpack(9) = cs Mod 256       'LSB
            txpack(8) = (cs - txpack(9)) / 256   'MSB

            For I As Int16 = 0 To 9
                TXBuffer.AppendText(Hex(txpack(I)) + " ")                   '数据格式化到文本缓冲区
            Next
            TXBuffer.AppendText(ControlChars.CrLf)                            '添加行结束
            Dim txbytes(9) As Byte
            For I As Int16 = 0 To 9
                txbytes(I) = txpack(I)
            Next
            ' The frame is logged before it is copied into a Byte array, so TXBuffer shows it even
            ' if Write then throws.
            SerialPort1.Write(txbytes, 0, 10)
        Catch ex As Exception
            MessageBox.Show("Port configuration failure. Please restart this software!", "Diagnostics", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Me.Close()
        End Try


    End Sub


    Public Sub Write_PMModuleSN()  '写PM传感器模组序列号
        Try
            ' Write frame, command 10, 12 bytes: PMSN_H in byte 3, PMSN_M in byte 4, PMSN_L as
            ' four bytes 5..8 with the high byte first, &HCC in byte 9, and the check value in
            ' bytes 10..11.
            Dim txpack As Array = Array.CreateInstance(GetType(Byte), 12)       '设置数组为整型
            Dim cs As Int16


            txpack(0) = &HFC
            txpack(1) = 12
            txpack(2) = 10
            txpack(3) = PMSN_H.Value
            txpack(4) = PMSN_M.Value
            ' Each higher byte subtracts the byte below it and divides again, so the result
            ' depends on the conversion to byte dropping the small fraction; PMSN_L = 16909060
            ' gives bytes 1, 2, 3, 4.
            txpack(8) = PMSN_L.Value Mod 256

            txpack(7) = ((PMSN_L.Value - txpack(8)) / 256) Mod 256
            txpack(6) = ((PMSN_L.Value - (txpack(7) * 256)) / 256 / 256) Mod 256
            txpack(5) = (PMSN_L.Value - (txpack(6) * 256 * 256)) / 256 / 256 / 256

            txpack(9) = &HCC
            cs = cs16(txpack, 10)                                              '计算校验码,CRC16

            txpack(11) = cs Mod 256       'LSB
            txpack(10) = (cs - txpack(11)) / 256   'MSB


            Dim txbytes(11) As Byte
            For I As Int16 = 0 To 11
                txbytes(I) = txpack(I)
                TXBuffer.AppendText(Hex(txpack(I)) + " ")                   '数据格式化到文本缓冲区
            Next
            TXBuffer.AppendText(ControlChars.CrLf)                            '添加行结束
            SerialPort1.Write(txbytes, 0, 12)

        Catch ex As Exception
            MessageBox.Show("Port configuration failure. Please restart this software!", "Diagnostics", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Me.Close()
        End Try

    End Sub

    Public Sub Read_PMModuleSN()
        Try
            ' Read request, command 11, with the same padded 10-byte layout as Read_ProductID.
            Dim txpack As Array = Array.CreateInstance(GetType(Byte), 10)
            Dim cs As Int16

            txpack(0) = &HFC
            txpack(1) = 10
            txpack(2) = 11
            For I As Int16 = 3 To 7
                txpack(I) = &HCC
            Next
            cs = cs16(txpack, 8)
            txpack(9) = cs Mod 256       'LSB
            txpack(8) = (cs - txpack(9)) / 256   'MSB

            Dim txbytes(9) As Byte
            For I As Int16 = 0 To 9
                txbytes(I) = txpack(I)
                TXBuffer.AppendText(Hex(txpack(I)) + " ")                   '数据格式化到文本缓冲区
            Next
            TXBuffer.AppendText(ControlChars.CrLf)                            '添加行结束
            SerialPort1.Write(txbytes, 0, 10)

        Catch ex As Exception
            MessageBox.Show("Port configuration failure. Please restart this software!", "Diagnostics", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Me.Close()
        End Try
    End Sub

    Public Sub Write_HCHOSensorSN()
        Try
            ' Write frame, command 12, 16 bytes: eleven characters of HCHOSN as character codes in
            ' bytes 3..13 and the check value over bytes 0..13 in bytes 14..15, with no &HCC byte.
            Dim txpack As Array = Array.CreateInstance(GetType(Byte), 16)       '设置数组为整型
            Dim cs As Int16
            Dim chars() As Char
            Dim I As Int16

            txpack(0) = &HFC
            txpack(1) = 16
            txpack(2) = 12

            ' HCHOSN must hold at least eleven characters, or ToCharArray throws and the form
            ' closes; any further characters are not sent.
            chars = HCHOSN.Text.ToCharArray(0, 11)
            For I = 3 To 13
                txpack(I) = Asc(chars(I - 3))
            Next

            cs = cs16(txpack, 14)                                               '计算校验码,CRC16
            txpack(15) = cs Mod 256     'LSB
            txpack(14) = (cs - txpack(15)) / 256   'MSB

            Dim txbytes(15) As Byte
            For I = 0 To 15
                txbytes(I) = txpack(I)
                TXBuffer.AppendText(Hex(txpack(I)) + " ")                   '数据格式化到文本缓冲区
            Next
            TXBuffer.AppendText(ControlChars.CrLf)                            '添加行结束
            SerialPort1.Write(txbytes, 0, 16)

        Catch ex As Exception
            MessageBox.Show("Port configuration failure. Please restart this software!", "Diagnostics", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Me.Close()
        End Try
    End Sub

    Public Sub Read_HCHOSensorSN()
        Try
            ' Read request, command 13, with the same padded 10-byte layout as the other read
            ' requests.
            Dim txpack As Array = Array.CreateInstance(GetType(Byte), 10)
            Dim cs As Int16

            txpack(0) = &HFC
            txpack(1) = 10
            txpack(2) = 13
            For I As Int16 = 3 To 7
                txpack(I) = &HCC
            Next
            cs = cs16(txpack, 8)                                               '计算校验码,CRC16
            txpack(9) = cs Mod 256     'LSB
            txpack(8) = (cs - txpack(9)) / 256   'MSB

            Dim txbytes(9) As Byte
            For I As Int16 = 0 To 9
                txbytes(I) = txpack(I)
                TXBuffer.AppendText(Hex(txpack(I)) + " ")                   '数据格式化到文本缓冲区
            Next
            TXBuffer.AppendText(ControlChars.CrLf)                            '添加行结束
            SerialPort1.Write(txbytes, 0, 10)

        Catch ex As Exception
            MessageBox.Show("Port configuration failure. Please restart this software!", "Diagnostics", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Me.Close()
        End Try
    End Sub

    Public Sub Request_FmUpgrade()
        Try
            ' Command 4 frame, built with the same padded 10-byte layout and check value as the
            ' read requests.
            Dim txpack As Array = Array.CreateInstance(GetType(Byte), 10)
            Dim cs As Int16

            txpack(0) = &HFC
            txpack(1) = 10
            txpack(2) = 4
            For I As Int16 = 3 To 7
                txpack(I) = &HCC
            Next
            cs = cs16(txpack, 8)                                                  '计算校验码,CRC16
            txpack(9) = cs Mod 256     'LSB
            txpack(8) = (cs - txpack(9)) / 256   'MSB

        Catch ex As Exception
            MessageBox.Show("Port configuration failure. Please restart this software!", "Diagnostics", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Me.Close()
        End Try

    End Sub


End Class
