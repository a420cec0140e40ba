' One test a job of ../shared/JOBS.md, each through a Diagnostics window against the device stand-in.
Public Class JobTests
    ''' <summary>
    ''' The frame the window sends to connect, written as lRBox shows frames: hex bytes without
    ''' leading zeros, each followed by a space. Its last two bytes are the sum of the others, high
    ''' byte first, by the same rule as Harness.Frame: 252+10+85+5×170 = 1197 = &amp;H4AD, giving 4
    ''' AD.
    ''' </summary>
    Private Const ConnectFrame As String = "FC A 55 AA AA AA AA AA 4 AD "

    <Fact>
    Public Sub Job01And21_StartOpensTheWindowAndButton7EndsTheProgram()
        ' This test builds no Harness. It sets the working folder itself and starts the whole
        ' program through its entry point, so the program opens the window on its own.
        Directory.SetCurrentDirectory(Harness.RunDir)
        ' Every control the window must offer. A button whose text is empty counts as missing,
        ' just as an absent control does.
        Dim names() As String = {"Test", "Disnect", "Button5", "CDC_PORT", "FrmVer", "TXBuffer", "RXBuffer", "ClearBuffer", "SynchDateTime", "LoadRecord", "TextBox4", "LCD_BRTLEVEL", "WriteSN", "HCHOSN", "PROID_H", "PROID_M", "PROID_L", "PMSN_H", "PMSN_M", "PMSN_L", "UpdateAll", "ProgramFirmware", "ConfigureAll", "ProductID", "PMModuleSN", "HCHOSensorSN", "Disconnect", "RunMsgBOX", "Record_ProgressBar", "ClearRecord", "LoadTestFirmware", "ComboBox_LowPoint", "ComboBox_HighPoint", "NowDateTime", "CAL_LOW", "CAL_HIGH", "PIDInput", "Button7", "StopUpload", "LCDLevelBox", "PortSelect", "lRBox", "LoadNS", "TestBox", "Button1", "SaveFile", "ComboBox2", "EnBUZ", "SetVdc", "EnableVDC", "PWMUpdate", "DutyCycVal", "CCR1H", "CCR1L"}
        Dim missing As New List(Of String), clock As New List(Of String)
        Dim window As Form = Nothing
        ' Invoke below blocks until the program ends, so all checks run from this timer. Its ticks
        ' run on the message loop the program itself pumps.
        Dim watch As New Timer With {.Interval = 300}
        AddHandler watch.Tick,
            Sub()
                ' The window exists only once the entry point has built it, so each tick looks for
                ' it afresh and waits while it is absent.
                window = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) TypeOf f Is Diagnostics)
                If window Is Nothing Then Return
                Dim now As String = window.Controls.Find("NowDateTime", True)(0).Text
                ' Only changed clock texts are kept. Three distinct values therefore prove
                ' NowDateTime changed at least twice, that is, the clock is running.
                If clock.Count = 0 OrElse clock.Last() <> now Then clock.Add(now)
                If clock.Count < 3 Then Return
                watch.Stop()
                For Each name As String In names
                    Dim found() As Control = window.Controls.Find(name, True)
                    ' Find with True searches nested containers too, so controls inside tab pages
                    ' are found.
                    If found.Length = 0 OrElse (TypeOf found(0) Is Button AndAlso found(0).Text = "") Then missing.Add(name)
                Next
                ' Button7 must end the program; only then does Invoke return and the asserts run.
                DirectCast(window.Controls.Find("Button7", True)(0), Button).PerformClick()
            End Sub
        watch.Start()
        ' Main gets an empty argument array, as a plain start would.
        GetType(Diagnostics).Assembly.EntryPoint.Invoke(Nothing, New Object() {New String() {}})
        Assert.Empty(missing)
        ' A disposed window shows that Button7 closed it rather than the test.
        Assert.True(window.IsDisposed)
        ' The last clock text is parsed with the current culture and must be within a minute of
        ' now, so the clock shows the present time and not a fixed value.
        Assert.True(Date.Parse(clock.Last()) > Date.Now.AddMinutes(-1))
    End Sub

    <Fact>
    Public Sub Job02_ConnectReadsTheDeviceAndKeepsItAlive()
        ' The Harness constructor has already waited for the connected message and a Point: line
        ' in lRBox.
        Using h As New Harness()
            Assert.Equal("AIRTRACK Connected.", h.Text("RunMsgBOX"))
            Assert.True(h.Ctl(Of Button)("LoadRecord").Enabled And h.Ctl(Of Button)("ProgramFirmware").Enabled And h.Ctl(Of Button)("Disnect").Enabled)
            Assert.Equal("Ver: 2.16", h.Text("FrmVer"))
            ' Seven digits followed by any two characters, the shape that PIDInput builds in
            ' Job12.
            Assert.Matches("^\d{7}..$", h.Text("ProductID"))
            Assert.Matches("^LEVEL_[LMH]$", h.Text("LCDLevelBox"))
            Assert.Contains("Point: 20 | 60 | 120 | 200" & vbCrLf & "Factor: 12 | 15 | 110" & vbCrLf & "LR Setting:10 | 500__5 | 400", h.Text("lRBox"))
            ' The four requests the window sends on connecting, in this order. Each is checked by
            ' its sum, for example FC A 3 plus five CC: 252+10+3+1020 = 1285 = &H505, giving 5 5.
            Assert.Contains("FC A 3 CC CC CC CC CC 5 5 " & vbCrLf & "FC A 9 CC CC CC CC CC 5 B " & vbCrLf & "FC A A6 CC CC CC CC CC 5 A8 " & vbCrLf & "FC A AF CC CC CC CC CC 5 B1 ", h.Text("TXBuffer"))
            ' One connect frame could come from connecting itself. At least two show that the
            ' window keeps sending it after it is connected.
            h.WaitFor(Function() h.Ctl(Of RichTextBox)("lRBox").Lines.Count(Function(line) line.EndsWith(ConnectFrame)) >= 2)
            ' Each received frame is logged on its own line as spaced hex, starting at the FC
            ' header.
            Assert.All(h.Ctl(Of RichTextBox)("RXBuffer").Lines.Where(Function(line) line <> ""), Sub(line) Assert.Matches("^FC [0-9A-F ]+ $", line))
            ' The connection must complete with no message box and no unhandled exception.
            Assert.Empty(h.Shown)
        End Using
    End Sub

    ''' <summary>
    ''' Counts how often a tool was started. Each Tool stub run appends its own name plus a line
    ''' feed to tools.log, and the file grows across tests, so callers compare a count taken before
    ''' with one taken after.
    ''' </summary>
    Private Shared Function Started(tool As String) As Integer
        Return Harness.Log("tools.log").Split(ChrW(10)).Count(Function(line) line = tool)
    End Function

    <Fact>
    Public Sub Job03_OlderFirmwareUpdatesOnYes()
        Using h As New Harness()
            ' The count before this test, since earlier tests may already have started
            ' LoadApp.exe.
            Dim loads As Integer = Started("LoadApp.exe")
            ' Only device.log text written after this point is searched below, which ignores
            ' requests from earlier tests and from connecting.
            Dim sent As Integer = Harness.Log("device.log").Length
            h.Answer = DialogResult.Yes
            ' Frame(3, 0, &H14) gives FC 7 3 0 14 1 1A, since 252+7+3+0+20 = 282 = &H11A. The
            ' asserted question shows the window takes it as older firmware.
            Harness.Send(Harness.Frame(3, 0, &H14))
            h.WaitFor(Function() Started("LoadApp.exe") = loads + 1)
            Assert.Equal({"The software is an older version; would you like to update now?"}, h.Shown)
            ' The device logs bytes it receives with "< " and two-digit hex. The checksum is
            ' 252+10+4+1020 = 1286 = &H506.
            Assert.Contains("< FC 0A 04 CC CC CC CC CC 05 06", Harness.Log("device.log").Substring(sent))
            ' Once the update starts, the window disables the device buttons and blanks the
            ' version.
            Assert.False(h.Ctl(Of Button)("LoadRecord").Enabled Or h.Ctl(Of Button)("Disnect").Enabled)
            Assert.Equal("", h.Text("FrmVer"))
        End Using
    End Sub

    <Fact>
    Public Sub Job04_ProgramFirmwareAsksFirstWhenNotOlder()
        Using h As New Harness()
            Dim sent As Integer = Harness.Log("device.log").Length
            h.Answer = DialogResult.No
            ' The connected version is 2.16, so the window asks with the "latest version" text and
            ' does not start the update.
            h.Click("ProgramFirmware")
            Assert.Equal({"The software is the latest version; would you like to update now?"}, h.Shown)
            ' This gives any frame the window might still write time to reach the device before
            ' the log is checked.
            h.Pump(0.5)
            Assert.DoesNotContain("< FC 0A 04", Harness.Log("device.log").Substring(sent))
            Assert.True(h.Ctl(Of Button)("LoadRecord").Enabled)
        End Using
    End Sub

    ''' <summary>
    ''' The export name: A followed by today's date as ddMMyyyy, under TestRecord in the run folder.
    ''' It is computed once, when the class is first used.
    ''' </summary>
    Private Shared ReadOnly RecordFile As String = Path.Combine(Harness.RunDir, "TestRecord", "A" & Date.Now.ToString("ddMMyyyy") & ".xls")
    ''' <summary>
    ''' The expected message joins the folder with a backslash, as the window writes it, while
    ''' RecordFile is the real path on this system.
    ''' </summary>
    Private Shared ReadOnly Stored As String = "Test Record has been stored to " & Harness.RunDir & "\TestRecord\" & Path.GetFileName(RecordFile)

    <Fact>
    Public Sub Job05_LoadRecordsShowsThemThroughTheCurveAndExports()
        ' Deleting first makes the file read below come only from this test's export.
        File.Delete(RecordFile)
        Using h As New Harness()
            h.Click("LoadRecord")
            h.WaitFor(Function() h.Shown.Count > 0)
            Assert.Equal({Stored}, h.Shown)
            ' Loaded count over total count. Six records load, one for each curve segment listed
            ' below.
            Assert.Equal("6/6", h.Text("TextBox4"))
            Assert.Equal(6, h.Ctl(Of ProgressBar)("Record_ProgressBar").Value)
            ' One record a segment of the factory curve: zero, below A, A to B, B to C, C to D, above D.
            Assert.Equal("26/12/14" & vbTab & "09:30" & vbTab & "1520" & vbTab & vbTab & "1" & vbTab & vbCrLf &
                         "26/12/14" & vbTab & "10:00" & vbTab & "2310" & vbTab & vbTab & "18" & vbTab & vbCrLf &
                         "26/12/14" & vbTab & "10:30" & vbTab & "3105" & vbTab & vbTab & "70" & vbTab & vbCrLf &
                         "26/12/14" & vbTab & "11:00" & vbTab & "4120" & vbTab & vbTab & "345" & vbTab & vbCrLf &
                         "26/12/14" & vbTab & "11:30" & vbTab & "5230" & vbTab & vbTab & "387" & vbTab & vbCrLf &
                         "26/12/15" & vbTab & "08:00" & vbTab & "6400" & vbTab & vbTab & "728" & vbTab & vbCrLf,
                         h.Text("RunMsgBOX").Split({vbCrLf}, 2, StringSplitOptions.None)(1))
            ' The window's own export, read back from disk.
            Dim lines() As String = File.ReadAllLines(RecordFile)
            Assert.Contains("Firmware Version: Ver: 2.16", lines)
            Assert.Contains("Product S/N: " & h.Text("ProductID"), lines)
            ' The file holds the same six rows as RunMsgBOX, but with one tab between the reading
            ' and its converted value where the window shows two.
            Assert.Equal({"26/12/14" & vbTab & "09:30" & vbTab & "1520" & vbTab & "1" & vbTab,
                          "26/12/14" & vbTab & "10:00" & vbTab & "2310" & vbTab & "18" & vbTab,
                          "26/12/14" & vbTab & "10:30" & vbTab & "3105" & vbTab & "70" & vbTab,
                          "26/12/14" & vbTab & "11:00" & vbTab & "4120" & vbTab & "345" & vbTab,
                          "26/12/14" & vbTab & "11:30" & vbTab & "5230" & vbTab & "387" & vbTab,
                          "26/12/15" & vbTab & "08:00" & vbTab & "6400" & vbTab & "728" & vbTab}, lines.Skip(lines.Length - 6))
        End Using
    End Sub

    <Fact>
    Public Sub Job06_StopUploadExportsWhatWasLoaded()
        File.Delete(RecordFile)
        Using h As New Harness()
            h.Click("LoadRecord")
            ' StopUpload is pressed only once loading has started, so at least one record is in.
            h.WaitFor(Function() h.Text("TextBox4").StartsWith("1/"))
            h.Click("StopUpload")
            h.Pump(1)
            Assert.Equal({Stored}, h.Shown)
            ' One more record may arrive before the stop takes effect, so one or two of six are
            ' accepted.
            Assert.Matches("^[12]/6$", h.Text("TextBox4"))
            ' RunMsgBOX holds a header line, one line per record and an empty piece after the last
            ' CrLf. With two records it splits into 4 pieces, and 4 − 2 = 2.
            Assert.Equal(CInt(h.Text("TextBox4")(0).ToString()), h.Text("RunMsgBOX").Split({vbCrLf}, StringSplitOptions.None).Length - 2)
        End Using
    End Sub

    <Fact>
    Public Sub Job07_SaveFileExportsAndTellsWhenTheFolderIsMissing()
        Dim folder As String = Path.Combine(Harness.RunDir, "TestRecord")
        Using h As New Harness()
            ' SaveFile exports at once, without loading records first.
            h.Click("SaveFile")
            Assert.Equal({Stored}, h.Shown)
            ' Moving the folder away makes the export fail. Finally restores it even if the click
            ' throws, so later tests still find TestRecord.
            Directory.Move(folder, folder & ".away")
            Try
                h.Click("SaveFile")
            Finally
                Directory.Move(folder & ".away", folder)
            End Try
            ' The failure text is compared exactly as the window spells it.
            Assert.Equal("Could not creat record file, please login as a admimistrator and try again!", h.Shown(1))
        End Using
    End Sub

    <Fact>
    Public Sub Job08_ClearRecordsEmptiesTheDevice()
        Try
            Using h As New Harness()
                h.Click("ClearRecord")
                ' Each step waits for its message, since the clear and the load finish through the
                ' device's replies.
                h.WaitFor(Function() h.Shown.Count = 1)
                Assert.Equal("Clear All Records Sucess!", h.Shown(0))
                h.Click("LoadRecord")
                h.WaitFor(Function() h.Shown.Count = 2)
                ' With no records the window shows a bare 0, with no slash.
                Assert.Equal("0", h.Text("TextBox4"))
                Assert.Equal(Stored, h.Shown(1))
            End Using
        Finally
            ' The device now holds no records. Restarting it, which stubs/run does after the kill,
            ' gives later tests its records again.
            Harness.Restart("device")
        End Try
    End Sub

    <Fact>
    Public Sub Job09_SynchDateTimeSetsTheDeviceClock()
        Using h As New Harness()
            Dim sent As Integer = Harness.Log("device.log").Length
            h.Click("SynchDateTime")
            h.WaitFor(Function() h.Shown.Count = 1)
            Assert.Equal("Date and Time Synchronization Okay!", h.Shown(0))
            ' The clock frame gives year mod 100, month and day in hex without leading zeros, so
            ' month 12 appears as C. Only the date is checked.
            Assert.Contains("FC B 5 " & Hex(Date.Now.Year Mod 100) & " " & Hex(Date.Now.Month) & " " & Hex(Date.Now.Day) & " ", h.Text("TXBuffer"))
            ' The device logs the clock it was given, and only its date part is compared.
            Assert.Contains("clock set to " & Date.Now.ToString("yyyy-MM-dd"), Harness.Log("device.log").Substring(sent))
        End Using
    End Sub

    ''' <summary>
    ''' Setting SelectedIndex raises the same change event that a user's pick raises.
    ''' </summary>
    Private Shared Sub Choose(h As Harness, combo As String, index As Integer)
        h.Ctl(Of ComboBox)(combo).SelectedIndex = index
    End Sub

    <Fact>
    Public Sub Job10_LcdLevelIsSetAndShown()
        Using h As New Harness()
            ' Clearing first means the wait succeeds only when a value comes back from the device.
            h.Ctl(Of TextBox)("LCDLevelBox").Clear()
            Choose(h, "LCD_BRTLEVEL", 2)
            h.WaitFor(Function() h.Text("LCDLevelBox") = "LEVEL_H")
            ' FC A 6 2 plus four CC has the sum 252+10+6+2+816 = 1086 = &H43E.
            Assert.Contains("FC A 6 2 CC CC CC CC 4 3E ", h.Text("TXBuffer"))
        End Using
    End Sub

    <Fact>
    Public Sub Job11_HchoCalibrationPointsAreSetAndShown()
        Using h As New Harness()
            Choose(h, "ComboBox_LowPoint", 4)
            h.WaitFor(Function() h.Text("CAL_LOW") = "0.05ppm|200")
            Choose(h, "ComboBox_HighPoint", 70)
            h.WaitFor(Function() h.Text("CAL_HIGH") = "1.50ppm|6000")
            ' Both settings are sent in pick order. The first sums to 252+10+7+5+816 = 1090 =
            ' &H442.
            Assert.Contains("FC A 7 5 CC CC CC CC 4 42 " & vbCrLf & "FC A 7 96 CC CC CC CC 4 D3 ", h.Text("TXBuffer"))
            h.Pump(0.5)
            h.Ctl(Of TextBox)("CAL_LOW").Clear()
            ' Read_HCHO_ParameterCal is called directly and refills CAL_LOW from the device's
            ' reply, which proves the device kept the low point.
            h.Form.Read_HCHO_ParameterCal()
            h.WaitFor(Function() h.Text("CAL_LOW") = "0.05ppm|200")
        End Using
    End Sub

    <Fact>
    Public Sub Job12_ProductIdIsWrittenAndAShortCodeTakesTheErrorPath()
        Using h As New Harness()
            h.Ctl(Of NumericUpDown)("PROID_H").Value = 7
            h.Ctl(Of NumericUpDown)("PROID_M").Value = 70000
            h.Ctl(Of TextBox)("PROID_L").Text = "XY"
            h.Ctl(Of TextBox)("ProductID").Clear()
            h.Click("PIDInput")
            ' H is padded to two digits and M to five: 7, 70000 and XY give 0770000XY.
            h.WaitFor(Function() h.Text("ProductID") = "0770000XY")
            ' 70000 = &H011170, sent as 1 11 70, and X and Y go as their ASCII codes 58 59. The
            ' bytes sum to 790 = &H316.
            Assert.Contains("FC C 8 7 1 11 70 58 59 CC 3 16 ", h.Text("TXBuffer"))
            h.Ctl(Of TextBox)("PROID_L").Text = "X"
            ' A one-letter code makes ConfigureAll show the port failure and close the window.
            h.Click("ConfigureAll")
            Assert.Equal({"Port configuration failure. Please restart this software!"}, h.Shown)
            Assert.True(h.Form.IsDisposed)
        End Using
    End Sub

    <Fact>
    Public Sub Job13_SerialNumbersAreWrittenAndShown()
        Using h As New Harness()
            h.Ctl(Of NumericUpDown)("PMSN_H").Value = 26
            h.Ctl(Of NumericUpDown)("PMSN_M").Value = 3
            ' 16909060 = &H01020304, so it is sent as the bytes 1 2 3 4 seen below.
            h.Ctl(Of NumericUpDown)("PMSN_L").Value = 16909060
            h.Ctl(Of TextBox)("HCHOSN").Text = "HC123456789"
            h.Click("WriteSN")
            h.WaitFor(Function() h.Text("HCHOSensorSN") = "HC123456789")
            Assert.Equal("260316909060", h.Text("PMModuleSN"))
            ' The second frame is 12 ASCII-coded bytes long, so its length byte is 12+4 = 16 =
            ' &H10, and its sum is 896 = &H380.
            Assert.Contains("FC C A 1A 3 1 2 3 4 CC 2 5 " & vbCrLf & "FC 10 C 48 43 31 32 33 34 35 36 37 38 39 3 80 ", h.Text("TXBuffer"))
            h.Ctl(Of TextBox)("PMModuleSN").Clear()
            ' Read_PMModuleSN reads the number back from the device into the cleared box.
            h.Form.Read_PMModuleSN()
            h.WaitFor(Function() h.Text("PMModuleSN") = "260316909060")
        End Using
    End Sub

    <Fact>
    Public Sub Job14_SafeDisconnectThenUnplugAndPlugBack()
        Using h As New Harness()
            h.Click("Disnect")
            Assert.Equal("Now you can safely disconnect the AIR TRACKER!", h.Text("RunMsgBOX"))
            Assert.False(h.Ctl(Of Button)("LoadRecord").Enabled Or h.Ctl(Of Button)("Disnect").Enabled)
            h.Pump(0.5)
            ' Half a second later the message still stands, so the window does not reconnect while
            ' the link is still present.
            Assert.Equal("Now you can safely disconnect the AIR TRACKER!", h.Text("RunMsgBOX"))
            ' Moving the link away acts as unplugging the device. Finally puts it back even if a
            ' wait fails, so later tests still have a port.
            File.Move("/dev/ttyUSB0", "/dev/unplugged")
            Try
                h.WaitFor(Function() h.Text("RunMsgBOX") = "AIR TRACKER is Removed!")
                h.WaitFor(Function() h.Text("RunMsgBOX") = "AIRTRACK Connecting...")
            Finally
                File.Move("/dev/unplugged", "/dev/ttyUSB0")
            End Try
            ' With the link restored, the window reconnects and reads the version again by itself.
            h.WaitFor(Function() h.Text("RunMsgBOX") = "AIRTRACK Connected." And h.Text("FrmVer") = "Ver: 2.16")
            Assert.True(h.Ctl(Of Button)("LoadRecord").Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub Job15_DisconnectClearsAndConnectsAgain()
        Using h As New Harness()
            h.Click("Disconnect")
            ' Disconnect blanks these six fields before any reconnect.
            Assert.Equal({"", "", "", "", "", ""}, {"FrmVer", "ProductID", "PMModuleSN", "HCHOSensorSN", "CAL_LOW", "CAL_HIGH"}.Select(AddressOf h.Text))
            ' The window then reconnects with no further click.
            h.WaitFor(Function() h.Text("FrmVer") = "Ver: 2.16" And h.Text("ProductID") <> "")
            Assert.Equal("AIRTRACK Connected.", h.Text("RunMsgBOX"))
        End Using
    End Sub

    <Fact>
    Public Sub Job16_UpdateAllClearsFieldsAndBuffers()
        Using h As New Harness()
            h.Click("UpdateAll")
            ' UpdateAll blanks these nine fields, both buffers among them.
            Assert.Equal({"", "", "", "", "", "", "", "", ""}, {"FrmVer", "ProductID", "PMModuleSN", "HCHOSensorSN", "TXBuffer", "RXBuffer", "CAL_LOW", "CAL_HIGH", "CDC_PORT"}.Select(AddressOf h.Text))
        End Using
    End Sub

    <Fact>
    Public Sub Job17_LostDeviceStartsLoadDlgAndCloses()
        Using h As New Harness()
            Dim dialogs As Integer = Started("LoadDlg.exe")
            ' Killing the socat process breaks the link until stubs/run starts it again.
            Harness.Restart("socat")
            ' With the device lost, the window closes itself and starts LoadDlg.exe without
            ' showing any message box.
            h.WaitFor(Function() h.Form.IsDisposed)
            h.WaitFor(Function() Started("LoadDlg.exe") > dialogs)
            Assert.Empty(h.Shown)
        End Using
    End Sub

    <Fact>
    Public Sub Job18_ClearBufferEmptiesBoth()
        Using h As New Harness()
            h.Click("ClearBuffer")
            Assert.Equal({"", ""}, {"TXBuffer", "RXBuffer"}.Select(AddressOf h.Text))
        End Using
    End Sub

    <Fact>
    Public Sub Job19_TestSendsAConnectFrame()
        Using h As New Harness()
            ' Cleared first, so the equality below shows that Test writes exactly one frame line.
            h.Ctl(Of RichTextBox)("lRBox").Clear()
            h.Click("Test")
            Assert.Equal(ConnectFrame & vbCrLf, h.Text("lRBox"))
        End Using
    End Sub

    <Fact>
    Public Sub Job20_ToolsStartFromTheWorkingFolder()
        Dim tool As String = Path.Combine(Harness.RunDir, "LoadTest.exe")
        Using h As New Harness()
            Dim tests As Integer = Started("LoadTest.exe"), loaders As Integer = Started("HIDBootloader.exe")
            h.Click("LoadTestFirmware")
            h.WaitFor(Function() Started("LoadTest.exe") = tests + 1)
            ' Renaming LoadTest.exe makes the next start fail. Finally restores the tool for later
            ' tests.
            File.Move(tool, tool & ".away")
            Try
                h.Click("LoadTestFirmware")
            Finally
                File.Move(tool & ".away", tool)
            End Try
            Assert.Equal({"open program tools fail!"}, h.Shown)
            ' Button5 closes the window and starts HIDBootloader.exe from the working folder.
            h.Click("Button5")
            Assert.True(h.Form.IsDisposed)
            h.WaitFor(Function() Started("HIDBootloader.exe") = loaders + 1)
        End Using
    End Sub

    <Fact>
    Public Sub Job22_FramesTheDeviceSendsByItself()
        Using h As New Harness()
            ' Body bytes 2 to 4 become Factor and 5 to 8 become Point. The last four byte pairs
            ' are read high byte first: 0,12 gives 12, 1,250 gives 506, 0,6 gives 6 and 1,150
            ' gives 406.
            Harness.Send(Harness.Frame(&HF, 10, 20, 120, 30, 70, 130, 210, 0, 12, 1, 250, 0, 6, 1, 150))
            h.WaitFor(Function() h.Shown.Count = 1)
            Assert.Equal("Factory Set Okay!", h.Shown(0))
            Assert.Equal("Point: 30 | 70 | 130 | 210" & vbCrLf & "Factor: 10 | 20 | 120" & vbCrLf & "LR Setting:12 | 506__6 | 406", h.Text("lRBox"))
            Harness.Send(Harness.Frame(&HB, 25, 7, 0, 0, 1, 0))
            ' 25 and 7 are padded to two digits each. The four bytes 0,0,1,0 give 256, padded to
            ' eight digits.
            h.WaitFor(Function() h.Text("PMModuleSN") = "250700000256")
            h.WaitFor(Function() h.Text("TXBuffer").Contains("FC A D CC CC CC CC CC 5 F ") And h.Text("HCHOSensorSN") <> "")
            ' The requests that follow fill lRBox again with the device's own points, which start
            ' at 20 as in Job02.
            h.WaitFor(Function() h.Text("lRBox").StartsWith("Point: 20 |"))
            ' Bytes before the header are skipped.
            Harness.Send({CByte(1), CByte(2)}.Concat(Harness.Frame(&HA7, 9, 1, 44, 120, 19, 136)).ToArray())
            ' 9 becomes 0.09ppm, 1,44 gives 256+44 = 300, 120 becomes 1.20ppm and 19,136 gives
            ' 4864+136 = 5000.
            h.WaitFor(Function() h.Text("CAL_HIGH") = "1.20ppm|5000")
            Assert.Equal("0.09ppm|300", h.Text("CAL_LOW"))
            Dim bad() As Byte = Harness.Frame(&HA7, 1, 0, 1, 100, 0, 1)
            ' Raising the low sum byte by one breaks the checksum, so the frame must change
            ' nothing and show nothing.
            bad(bad.Length - 1) += CByte(1)
            Harness.Send(bad)
            h.Pump(0.5)
            Assert.Equal("0.09ppm|300", h.Text("CAL_LOW"))
            Assert.Equal(1, h.Shown.Count)
            ' Bytes with no header among them can't fill the buffer and silence the device.
            Harness.Send(Enumerable.Repeat(CByte(1), 1100).ToArray())
            h.Pump(0.5)
            ' This frame reaches the window after the 1100 stray bytes; it arrives as 0.02ppm with
            ' pair 0,1 giving 1.
            Harness.Send(Harness.Frame(&HA7, 2, 0, 1, 100, 0, 1))
            h.WaitFor(Function() h.Text("CAL_LOW") = "0.02ppm|1")
            ' A record that a zero slope can't convert is reported, and the frames after it are handled.
            Harness.Send(Harness.Frame(&HF, 10, 20, 120, 30, 70, 130, 210, 0, 12, 0, 0, 0, 6, 1, 150).Concat(Harness.Frame(1, 26, 12, 16, 9, 30, 0, 0, 0, 0, 0, 0, 50)).ToArray())
            ' The second factory frame adds its own Factory Set Okay!, so the division error is
            ' the third message.
            h.WaitFor(Function() h.Shown.Count = 3)
            Assert.Equal("Attempted to divide by zero.", h.Shown(2))
            Harness.Send(Harness.Frame(&HA7, 3, 0, 1, 100, 0, 1))
            ' This later frame shows that reading went on after the error.
            h.WaitFor(Function() h.Text("CAL_LOW") = "0.03ppm|1")
        End Using
    End Sub

    <Fact>
    Public Sub Job23_FixturePanelAsWritten()
        Using h As New Harness()
            Dim sent As Integer = Harness.Log("device.log").Length
            h.Click("EnBUZ")
            Assert.Equal("Disable Buzzer", h.Text("EnBUZ"))
            h.Click("EnBUZ")
            Assert.Equal("Enable Buzzer", h.Text("EnBUZ"))
            h.Click("EnableVDC")
            Assert.Equal("Disable VDC Output", h.Text("EnableVDC"))
            h.Ctl(Of NumericUpDown)("DutyCycVal").Value = 1000
            h.Click("PWMUpdate")
            ' 1000 = &H3E8, split into a high byte 03 and a low byte E8.
            Assert.Equal({"TIM1->CCR1H: 0x03", "TIM1->CCR1L: 0xE8"}, {h.Text("CCR1H"), h.Text("CCR1L")})
            Choose(h, "ComboBox2", 8)
            h.Click("SetVdc")
            h.Click("LoadNS")
            h.Ctl(Of RichTextBox)("TestBox").Text = "note"
            h.Click("Button1")
            Assert.Equal("", h.Text("TestBox"))
            h.Pump(0.5)
            ' None of these panel clicks may put that byte run on the link.
            Assert.DoesNotContain("55 55 55", Harness.Log("device.log").Substring(sent))
            Assert.Empty(h.Shown)
        End Using
    End Sub

    <Fact>
    Public Sub Job24_PortSelectChoosesWhereTheScanGoesOn()
        Dim second As String = "/dev/ttyUSB1"
        ' A second link to the host end adds a second port name for the scan.
        Process.Start("ln", "-s " & Path.Combine(Harness.RunDir, "host") & " " & second).WaitForExit()
        Try
            Using h As New Harness()
                Dim ports() As String = IO.Ports.SerialPort.GetPortNames()
                h.Click("Disconnect")
                Choose(h, "PortSelect", 0)
                h.WaitFor(Function() h.Text("FrmVer") = "Ver: 2.16")
                ' SerialPort1 is not public, so it is read by reflection.
                Dim port As IO.Ports.SerialPort = CType(GetType(Diagnostics).GetProperty("SerialPort1", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(h.Form), IO.Ports.SerialPort)
                ' After index 0 is picked, the window is expected on the second name that
                ' GetPortNames gave.
                Assert.Equal(ports(1), port.PortName)
            End Using
        Finally
            ' Removing the link leaves later tests with one port.
            File.Delete(second)
        End Try
    End Sub
End Class
