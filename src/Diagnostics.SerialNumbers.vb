Partial Public Class Diagnostics
    Inherits System.Windows.Forms.Form

    Public Sub Write_ProductID()

        Try
            Dim R As Array = Array.CreateInstance(GetType(Byte), 12)            '设置数组为整型
            Dim L As Int16
            Dim TN1() As Char
            Dim TN2 As String
            '产品信息
            R(0) = &HFC
            ' Frame layout is the &HFC header, the total frame length, the command code, the
            ' payload, &HCC, then two checksum bytes. Byte 1 must match the array size.
            R(1) = 12
            R(2) = 8
            R(3) = PROID_H.Value
            ' Bytes 4 to 6 carry PROID_M with the high byte first, so 70000 (&H011170) becomes 01
            ' 11 70. Each step subtracts the lower part already taken before dividing.
            R(6) = PROID_M.Value Mod 256
            R(5) = (PROID_M.Value - R(6)) / 256 Mod 256
            R(4) = (PROID_M.Value - R(5) * 256) / 256 / 256

            TN2 = PROID_L.Text
            ' PROID_L needs at least two characters. A shorter text throws here and ends in the
            ' catch below, which closes the form. Only the first two character codes are sent.
            TN1 = TN2.ToCharArray(0, 2)                                        '字符串转换两字节字符数组,后面分别放LSB与MSB

            R(7) = Asc(TN1(0))
            R(8) = Asc(TN1(1))
            R(9) = &HCC

            ' The checksum covers bytes 0 to 9, everything before its own two bytes.
            L = cs16(R, 10)                                                    '计算校验码,CRC16

            ' The checksum goes last with the high byte first, so &H1234 gives bytes 12 34.
            R(11) = L Mod 256       'LSB
            R(10) = (L - R(11)) / 256   'MSB

            Dim FirByte(12) As Byte
            For I As Int16 = 0 To 11
                FirByte(I) = CByte(R(I))
                ' Hex does not pad with zeros, so a byte below &H10 shows as one digit; 12 shows
                ' as C.
                TXBuffer.AppendText(Hex(R(I)) + " ")                        '数据格式化到文本缓冲区
            Next
            TXBuffer.AppendText(ControlChars.CrLf)                            '添加行结束
            SerialPort1.Write(FirByte, 0, 12)
        Catch ex As Exception
            ' Every failure, including bad text input, lands here with this port message and then
            ' closes the form.
            MessageBox.Show("Port configuration failure. Please restart this software!", "Diagnostics", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Me.Close()
        End Try


    End Sub

    Public Sub Read_ProductID()

        Try
            Dim R As Array = Array.CreateInstance(GetType(Byte), 10)
            Dim L As Int16

            R(0) = &HFC
            R(1) = 10
            R(2) = 9
            ' Bytes 3 to 7 are filled with &HCC, so every read request is 10 bytes long.
            For I As Int16 = 3 To 7
                R(I) = &HCC
            Next
            L = cs16(R, 8)
            R(9) = L Mod 256       'LSB
            R(8) = (L - R(9)) / 256   'MSB

            For I As Int16 = 0 To 9
                TXBuffer.AppendText(Hex(R(I)) + " ")                        '数据格式化到文本缓冲区
            Next
            TXBuffer.AppendText(ControlChars.CrLf)                            '添加行结束
            Dim FirByte(9) As Byte
            ' SerialPort.Write needs a Byte array, so the untyped Array is copied first.
            For I As Int16 = 0 To 9
                FirByte(I) = CByte(R(I))
            Next
            SerialPort1.Write(FirByte, 0, 10)
        Catch ex As Exception
            MessageBox.Show("Port configuration failure. Please restart this software!", "Diagnostics", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Me.Close()
        End Try


    End Sub


    Public Sub Write_PMModuleSN()  '写PM传感器模组序列号
        Try
            Dim R As Array = Array.CreateInstance(GetType(Byte), 12)            '设置数组为整型
            Dim L As Int16


            R(0) = &HFC
            R(1) = 12
            R(2) = 10
            R(3) = PMSN_H.Value
            R(4) = PMSN_M.Value
            ' Bytes 5 to 8 carry PMSN_L with the high byte first, so 16909060 (&H01020304) becomes
            ' 01 02 03 04.
            R(8) = PMSN_L.Value Mod 256

            R(7) = ((PMSN_L.Value - R(8)) / 256) Mod 256
            R(6) = ((PMSN_L.Value - (R(7) * 256)) / 256 / 256) Mod 256
            R(5) = (PMSN_L.Value - (R(6) * 256 * 256)) / 256 / 256 / 256

            R(9) = &HCC
            L = cs16(R, 10)                                                    '计算校验码,CRC16

            R(11) = L Mod 256       'LSB
            R(10) = (L - R(11)) / 256   'MSB


            Dim FirByte(11) As Byte
            For I As Int16 = 0 To 11
                FirByte(I) = CByte(R(I))
                TXBuffer.AppendText(Hex(R(I)) + " ")                        '数据格式化到文本缓冲区
            Next
            TXBuffer.AppendText(ControlChars.CrLf)                            '添加行结束
            SerialPort1.Write(FirByte, 0, 12)

        Catch ex As Exception
            MessageBox.Show("Port configuration failure. Please restart this software!", "Diagnostics", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Me.Close()
        End Try

    End Sub

    Public Sub Read_PMModuleSN()
        Try
            Dim R As Array = Array.CreateInstance(GetType(Byte), 10)
            Dim L As Int16

            R(0) = &HFC
            R(1) = 10
            R(2) = 11
            For I As Int16 = 3 To 7
                R(I) = &HCC
            Next
            L = cs16(R, 8)
            R(9) = L Mod 256       'LSB
            R(8) = (L - R(9)) / 256   'MSB

            Dim FirByte(9) As Byte
            For I As Int16 = 0 To 9
                FirByte(I) = CByte(R(I))
                TXBuffer.AppendText(Hex(R(I)) + " ")                        '数据格式化到文本缓冲区
            Next
            TXBuffer.AppendText(ControlChars.CrLf)                            '添加行结束
            SerialPort1.Write(FirByte, 0, 10)

        Catch ex As Exception
            MessageBox.Show("Port configuration failure. Please restart this software!", "Diagnostics", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Me.Close()
        End Try
    End Sub

    Public Sub Write_HCHOSensorSN()
        Try
            Dim R As Array = Array.CreateInstance(GetType(Byte), 16)            '设置数组为整型
            Dim L As Int16
            Dim N1() As Char
            Dim N2 As String
            Dim I As Int16

            R(0) = &HFC
            R(1) = 16
            R(2) = 12

            N2 = HCHOSN.Text
            ' HCHOSN needs at least 11 characters. A shorter text throws and closes the form
            ' through the catch, and a longer text is cut to 11.
            N1 = N2.ToCharArray(0, 11)
            For I = 3 To 13
                R(I) = Asc(N1(I - 3))
            Next

            ' The checksum covers bytes 0 to 13; this frame has no &HCC byte before it.
            L = cs16(R, 14)                                                     '计算校验码,CRC16
            R(15) = L Mod 256           'LSB
            R(14) = (L - R(15)) / 256   'MSB

            Dim FirByte(15) As Byte
            For I = 0 To 15
                FirByte(I) = CByte(R(I))
                TXBuffer.AppendText(Hex(R(I)) + " ")                        '数据格式化到文本缓冲区
            Next
            TXBuffer.AppendText(ControlChars.CrLf)                            '添加行结束
            SerialPort1.Write(FirByte, 0, 16)

        Catch ex As Exception
            MessageBox.Show("Port configuration failure. Please restart this software!", "Diagnostics", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Me.Close()
        End Try
    End Sub

    Public Sub Read_HCHOSensorSN()
        Try
            Dim R As Array = Array.CreateInstance(GetType(Byte), 10)
            Dim L As Int16

            R(0) = &HFC
            R(1) = 10
            R(2) = 13
            For I As Int16 = 3 To 7
                R(I) = &HCC
            Next
            L = cs16(R, 8)                                                     '计算校验码,CRC16
            R(9) = L Mod 256           'LSB
            R(8) = (L - R(9)) / 256   'MSB

            Dim FirByte(9) As Byte
            For I As Int16 = 0 To 9
                FirByte(I) = CByte(R(I))
                TXBuffer.AppendText(Hex(R(I)) + " ")                        '数据格式化到文本缓冲区
            Next
            TXBuffer.AppendText(ControlChars.CrLf)                            '添加行结束
            SerialPort1.Write(FirByte, 0, 10)

        Catch ex As Exception
            MessageBox.Show("Port configuration failure. Please restart this software!", "Diagnostics", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Me.Close()
        End Try
    End Sub

    Public Sub Request_FmUpgrade()
        Try
            Dim R As Array = Array.CreateInstance(GetType(Byte), 10)
            Dim L As Int16

            R(0) = &HFC
            R(1) = 10
            R(2) = 4
            For I As Int16 = 3 To 7
                R(I) = &HCC
            Next
            L = cs16(R, 8)                                                        '计算校验码,CRC16
            R(9) = L Mod 256           'LSB
            R(8) = (L - R(9)) / 256   'MSB

        Catch ex As Exception
            MessageBox.Show("Port configuration failure. Please restart this software!", "Diagnostics", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Me.Close()
        End Try

    End Sub


End Class
