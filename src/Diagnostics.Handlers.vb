' Event handlers of the Diagnostics form connect its controls to device helpers and to state
' shared across the class. Most buttons disable themselves, run one helper such as CalSpe,
' ExportXLsD or Write_ProductID, and then enable themselves again. Selection handlers store a
' value (VDC_SET, com_port, lcd_level, hcho_cal), and some of them call a setter right away.
' Several handlers build a 10-byte frame: two fixed header bytes, a per-handler value in byte 2,
' the payload in byte 3 (and byte 4 for PWM), 85 in the remaining payload bytes, and the split
' cs16 result in bytes 8 and 9. Load sets the starting flags, greys out the record and firmware
' buttons, fills the port list, and only after that starts Timer1.
Imports System.IO
Imports System.IO.Ports
Imports System.ComponentModel
Imports System.Threading.Thread
Imports Microsoft.VisualBasic
Partial Public Class Diagnostics
    Inherits System.Windows.Forms.Form

    Private Sub Diagnostics_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing

    End Sub

    Private Sub LoadNS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LoadNS.Click

        ' The button stays disabled until CalSpe returns, so it cannot be clicked again while the
        ' calculation is still running.
        LoadNS.Enabled = False
        CalSpe()
        LoadNS.Enabled = True

    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim i, j As Integer
        Button1.Enabled = False
        TestBox.Clear()

        Dim data As Array = Array.CreateInstance(GetType(Byte), 10)
        data(0) = 1
        data(1) = 10
        i = 0
        ' The loop always runs six times, so i ends at 6 × 128 = 768 and payload bytes 2 to 7 each
        ' hold 128.
        For j = 0 To 5
            data(j + 2) = 128
            i = i + 128
        Next
        ' i / 256 is a Double and CByte rounds it, so the high byte can come out one too large.
        ' For i = 384, 1.5 rounds to 2.
        data(8) = CByte(i / 256)
        data(9) = CByte(i Mod 256)
        ' When the low byte is 128 or more, the rounded quotient was pushed up, so it is lowered
        ' by one. For 384, the low byte is 128 and the high byte becomes 1. For the fixed 768, the
        ' bytes are 3 and 0 and no adjustment happens.
        If data(9) >= 128 Then
            data(8) = data(8) - 1

        End If
        Button1.Enabled = True

    End Sub

    Private Sub GroupBox5_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox5.Enter

    End Sub

    Private Sub SaveFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveFile.Click
        SaveFile.Enabled = False

        ExportXLsD()

        SaveFile.Enabled = True
    End Sub


    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        Try
        Catch ex As Exception
            MessageBox.Show("COM Port Configure Fail!", "Connection", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End Try
    End Sub

    Private Sub PictureBox2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox2.Click

    End Sub

    Private Sub SetVdc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetVdc.Click
        Dim data As Array
        Dim i As Int16
        Dim cs As Int16
        SetVdc.Enabled = False

        ' VDC_SET is clamped to 25..135, the same span that ComboBox2 offers. A value of 20
        ' becomes 25 and 140 becomes 135 before it is placed in byte 3.
        Try
            If VDC_SET < 25 Then
                VDC_SET = 25
            End If
            If VDC_SET > 135 Then
                VDC_SET = 135
            End If
            data = Array.CreateInstance(GetType(Byte), 10)
            ' Frame layout: bytes 0 and 1 are a fixed header (252, 10), byte 2 is 1 here (2 in
            ' EnBUZ, 4 in EnableVDC), byte 3 carries the value, bytes 4 to 7 are 85, and bytes 8
            ' and 9 take the cs16 result.
            data(0) = 252
            data(1) = 10
            data(2) = 1
            data(3) = VDC_SET
            For i = 4 To 7
                data(i) = 85
            Next
            ' cs16 receives the frame and the count 8, and its 16-bit result is then split into
            ' bytes 8 and 9.
            cs = cs16(data, 8)
            ' The checksum goes low byte first. For cs 4660 (0x1234), byte 8 is 52 (0x34) and
            ' byte 9 is 18 (0x12).
            data(8) = cs Mod 256
            data(9) = ((cs - (cs Mod 256)) / 256)
        Catch ex As Exception
            ' Any exception while the frame is built shows this message and closes the form; the
            ' button is still re-enabled after the Try block.
            MessageBox.Show("Port configuration failure. Please restart this software!", "Diagnostics", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Close()

        End Try

        SetVdc.Enabled = True

    End Sub

    Private Sub EnBUZ_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EnBUZ.Click
        Dim data As Array
        Dim i As Int16
        Dim cs As Int16
        EnBUZ.Enabled = False

        ' The flag is flipped before the frame is built, so byte 3 carries the new state. The
        ' button text then names the action the next click will take.
        If BUZ_Flag = True Then
            BUZ_Flag = False
            EnBUZ.Text = "Enable Buzzer"
        Else
            BUZ_Flag = True
            EnBUZ.Text = "Disable Buzzer"
        End If

        Try
            data = Array.CreateInstance(GetType(Byte), 10)
            data(0) = 252
            data(1) = 10
            data(2) = 2
            data(3) = BUZ_Flag
            For i = 4 To 7
                data(i) = 85
            Next
            cs = cs16(data, 8)
            data(8) = cs Mod 256
            data(9) = ((cs - (cs Mod 256)) / 256)
        Catch ex As Exception
            MessageBox.Show("Port configuration failure. Please restart this software!", "Diagnostics", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Close()

        End Try

        EnBUZ.Enabled = True
    End Sub

    Private Sub ComboBox2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox2.SelectedIndexChanged
        ' Index 0 to 8 maps to 25 through 135. Any other index, such as -1 when nothing is
        ' selected, leaves VDC_SET unchanged.
        Select Case ComboBox2.SelectedIndex + 1
            Case 1
                VDC_SET = 25
            Case 2
                VDC_SET = 27
            Case 3
                VDC_SET = 30
            Case 4
                VDC_SET = 42
            Case 5
                VDC_SET = 50
            Case 6
                VDC_SET = 75
            Case 7
                VDC_SET = 100
            Case 8
                VDC_SET = 120
            Case 9
                VDC_SET = 135

        End Select

    End Sub

    Private Sub EnableVDC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EnableVDC.Click
        Dim data As Array
        Dim i As Int16
        Dim cs As Int16
        EnableVDC.Enabled = False
        ' This follows the same toggle-then-frame order as EnBUZ, but byte 2 is 4 and the payload
        ' is EnVDC_Flag.
        If EnVDC_Flag = True Then
            EnVDC_Flag = False
            EnableVDC.Text = "Enable VDC Output"
        Else
            EnVDC_Flag = True
            EnableVDC.Text = "Disable VDC Output"
        End If

        Try
            data = Array.CreateInstance(GetType(Byte), 10)
            data(0) = 252
            data(1) = 10
            data(2) = 4
            data(3) = EnVDC_Flag
            For i = 4 To 7
                data(i) = 85
            Next
            cs = cs16(data, 8)
            data(8) = cs Mod 256
            data(9) = ((cs - (cs Mod 256)) / 256)
        Catch ex As Exception
            MessageBox.Show("Port configuration failure. Please restart this software!", "Diagnostics", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Close()

        End Try
        EnableVDC.Enabled = True

    End Sub

    Private Sub GroupBox25_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox25.Enter

    End Sub

    Private Sub PWMUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PWMUpdate.Click
        Dim data As Array
        Dim i As Int16
        Dim cs As Int16
        Dim DCSET As Integer
        PWMUpdate.Enabled = False

        ' Here the payload spans bytes 3 and 4, high byte first, so only bytes 5 to 7 receive 85.
        DCSET = DutyCycVal.Value
        Try

            data = Array.CreateInstance(GetType(Byte), 10)
            data(0) = 252
            data(1) = 10
            data(2) = 1
            data(4) = DCSET Mod 256
            ' The high byte is what remains after removing the low byte. For DCSET 1000, byte 4 is
            ' 232 and byte 3 is (1000 − 232) / 256 = 3.
            data(3) = (DCSET - data(4)) / 256
            ' Hex gives no leading zero, so "0" is prepended and the last two characters are kept.
            ' 3 shows as 0x03, and 232 gives "0E8", which shows as 0xE8.
            CCR1H.Text = "TIM1->CCR1H: 0x" & Microsoft.VisualBasic.Right("0" + Hex(data(3)), 2)
            CCR1L.Text = "TIM1->CCR1L: 0x" & Microsoft.VisualBasic.Right("0" + Hex(data(4)), 2)
            For i = 5 To 7
                data(i) = 85
            Next
            cs = cs16(data, 8)
            data(8) = cs Mod 256
            data(9) = ((cs - (cs Mod 256))) / 256
        Catch ex As Exception
            MessageBox.Show("Port configuration failure. Please restart this software!", "Diagnostics", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Close()

        End Try
        PWMUpdate.Enabled = True

    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        Button5.Enabled = False
        Dim exeFileName As String

        ' The path is built from the process's current working directory, not from the folder that
        ' holds this program.
        exeFileName = Directory.GetCurrentDirectory() + "\HIDBootloader.exe"

        If System.IO.File.Exists(exeFileName) Then
            System.Diagnostics.Process.Start(exeFileName)
        Else
            MsgBox("open tools fail!")
        End If

        ' The form closes whether or not the tool was found and started.
        Close()

        Button5.Enabled = True

    End Sub

    Private Sub ClearBuffer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClearBuffer.Click
        ClearBuffer.Enabled = False
        TXBuffer.Clear()
        RXBuffer.Clear()

        ClearBuffer.Enabled = True

    End Sub

    Private Sub SynchDateTime_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SynchDateTime.Click
        SynchDateTime.Enabled = False

        Synch_DateTime()
        ' Setting Polling_Flag and zeroing Polling_Time after the command is the same step
        ' LoadRecord, ProgramFirmware and ClearRecord take.
        Polling_Flag = True
        Polling_Time = 0
        SynchDateTime.Enabled = True

    End Sub

    Private Sub LoadRecord_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LoadRecord.Click
        LoadRecord.Enabled = False

        ' Clearing StopUpload_Flag and record_number before the count is requested starts a fresh
        ' upload and lets StopUpload export again.
        StopUpload_Flag = False
        record_number = 0
        RunMsgBOX.Clear()

        Get_TestRecord_Number()

        Polling_Flag = True
        Polling_Time = 0
        LoadRecord.Enabled = True

    End Sub

    Private Sub LCD_BRTLEVEL_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LCD_BRTLEVEL.SelectedIndexChanged
        ' The zero-based index is stored unchanged, so the first entry gives level 0.
        lcd_level = LCD_BRTLEVEL.SelectedIndex
        Set_LCDLevel()
    End Sub

    Private Sub WriteSN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WriteSN.Click
        WriteSN.Enabled = False

        Write_PMModuleSN()

        WriteSN.Enabled = True

    End Sub

    ''' <summary>
    ''' Unlike Disconnect, this also sets DisCon_Flag and Port_Flag to False and empties the TX/RX
    ''' buffers.
    ''' </summary>
    Private Sub UpdateAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UpdateAll.Click
        UpdateAll.Enabled = False

        FrmVer.Clear()
        ProductID.Clear()
        PMModuleSN.Clear()
        HCHOSensorSN.Clear()
        com_port = 0
        DisCon_Flag = False
        Port_Flag = False
        TXBuffer.Clear()
        RXBuffer.Clear()
        CAL_LOW.Clear()
        CAL_HIGH.Clear()
        CDC_PORT.Clear()

        UpdateAll.Enabled = True

    End Sub

    Private Sub Disconnect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Disconnect.Click
        Disconnect.Enabled = False

        ' DisCon_Flag becomes True here, the same value Load starts with. com_port 0 matches no
        ' PortSelect entry, because PortSelect stores SelectedIndex + 1.
        DisCon_Flag = True
        CDC_PORT.Clear()
        FrmVer.Clear()
        ProductID.Clear()
        PMModuleSN.Clear()
        HCHOSensorSN.Clear()
        CAL_LOW.Clear()
        CAL_HIGH.Clear()
        com_port = 0

        Disconnect.Enabled = True

    End Sub

    Private Sub ProgramFirmware_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ProgramFirmware.Click
        ProgramFirmware.Enabled = False

        ' m_NewVersion is set to 216 in Load. When that is not above m_CurrentVersion, the user is
        ' asked first; otherwise Firmware_Upgrade runs without a prompt.
        If (m_NewVersion <= m_CurrentVersion) Then
            Dim Result As MsgBoxResult
            Dim MsgTxt As String = "The software is the latest version; "
            MsgTxt &= "would you like to update now?"
            Dim Title As String = "Update Software Process"
            ' DefaultButton2 makes "No" the default answer, so pressing Enter skips the upgrade.
            Result = MsgBox(MsgTxt, MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Title)
            If (Result = MsgBoxResult.Yes) Then
                Firmware_Upgrade()
            End If
        Else

            Firmware_Upgrade()
        End If

        ' Polling is re-armed whether or not Firmware_Upgrade ran.
        Polling_Flag = True
        Polling_Time = 0

        ProgramFirmware.Enabled = True

    End Sub

    Private Sub ClearRecord_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClearRecord.Click

        ClearRecord.Enabled = False

        Clear_TestRecord()
        Polling_Flag = True
        Polling_Time = 0
        ClearRecord.Enabled = True

    End Sub

    Private Sub ConfigureAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConfigureAll.Click
        ConfigureAll.Enabled = False

        ' Configure_Flag is the only difference from PIDInput, which calls the same
        ' Write_ProductID without setting it.
        Configure_Flag = True

        Write_ProductID()

        ConfigureAll.Enabled = True

    End Sub

    Private Sub LoadTestFirmware_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LoadTestFirmware.Click
        LoadTestFirmware.Enabled = False

        Dim exeFileName As String

        exeFileName = Directory.GetCurrentDirectory() + "\LoadTest.exe"

        If System.IO.File.Exists(exeFileName) Then
            System.Diagnostics.Process.Start(exeFileName)
        Else
            MsgBox("open program tools fail!")
        End If

        LoadTestFirmware.Enabled = True

    End Sub

    Private Sub ComboBox_LowPoint_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox_LowPoint.SelectedIndexChanged
        ' Low-point entries give hcho_cal values from 1 upward, so index 0 gives 1.
        hcho_cal = ComboBox_LowPoint.SelectedIndex + 1
        Set_HCHOCal()
    End Sub

    Private Sub ComboBox_HighPoint_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox_HighPoint.SelectedIndexChanged
        ' High-point entries start at 80, so index 0 gives 80 and index 2 gives 82. Both combos
        ' share hcho_cal, so Set_HCHOCal sees the most recent change.
        hcho_cal = ComboBox_HighPoint.SelectedIndex + 80
        Set_HCHOCal()
    End Sub

    Private Sub PIDInput_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PIDInput.Click
        PIDInput.Enabled = False

        Write_ProductID()

        PIDInput.Enabled = True

    End Sub

    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        Close()
    End Sub

    Private Sub StopUpload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StopUpload.Click
        StopUpload.Enabled = False

        ' The export runs at most once per upload, until LoadRecord clears the flag again.
        If StopUpload_Flag = False Then
            StopUpload_Flag = True
            ExportXLsD()
        End If
        StopUpload.Enabled = True


    End Sub

    Private Sub PortSelect_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PortSelect.SelectedIndexChanged
        ' com_port is one-based, so the third entry (index 2) gives 3, and 0 is left to mean no
        ' port.
        com_port = PortSelect.SelectedIndex + 1
    End Sub

    Private Sub Diagnostics_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Port_Flag and DisCon_Flag both start True, as if no device is attached.
        Port_Flag = True
        DisCon_Flag = True
        m_NewVersion = 216

        ' These buttons start disabled and silver; nothing in these handlers turns them back on.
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
        get_SW_Flag = False
        Disnect_Flag = False
        Disnect.Enabled = False
        Update_SW_Flag = False
        ' The port list is filled and com_port is reset before Timer1 starts, so the timer never
        ' sees a stale port number.
        Update_Port_List()

        com_port = 0
        Timer1.Enabled = True
    End Sub

    Private Sub Test_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Test.Click

        Test.Enabled = False

        Send_ConnectCmd()

        Test.Enabled = True

    End Sub

    Private Sub Disnect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Disnect.Click
        ' Reset_Sys runs first; the box is then cleared so that only the ready message remains.
        Reset_Sys()
        RunMsgBOX.Clear()
        RunMsgBOX.Text = "Now you can safely disconnect the AIR TRACKER!"

    End Sub
End Class
