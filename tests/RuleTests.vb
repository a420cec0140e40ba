' The rules the jobs rest on, where a job's own test does not reach them.
Public Class RuleTests
    <Fact>
    Public Sub FirmwareBelow216AsksAndNoLeavesTheDeviceAsItIs()
        Using h As New Harness()
            Dim sent As Integer = Harness.Log("device.log").Length
            h.Answer = DialogResult.No
            ' Cleared first, so an empty buffer later shows that No sends nothing.
            h.Ctl(Of RichTextBox)("TXBuffer").Clear()
            ' The bytes 2 and 15 show as Ver: 2.15, which is below 2.16.
            Harness.Send(Harness.Frame(3, 2, 15))
            h.WaitFor(Function() h.Shown.Count = 1)
            Assert.Equal("The software is an older version; would you like to update now?", h.Shown(0))
            Assert.Equal("Ver: 2.15", h.Text("FrmVer"))
            h.Pump(0.5)
            Assert.Equal("", h.Text("TXBuffer"))
            Assert.DoesNotContain("< FC 0A 04", Harness.Log("device.log").Substring(sent))
            Assert.True(h.Ctl(Of Button)("LoadRecord").Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub FramesOfOneReadAreHandledInTurnUntilThePortCloses()
        Using h As New Harness()
            h.Ctl(Of TextBox)("LCDLevelBox").Clear()
            ' Both frames arrive in one write, and the second, level 2, shows LEVEL_H.
            Harness.Send(Harness.Frame(&HA7, 9, 1, 44, 120, 19, 136).Concat(Harness.Frame(6, 2)).ToArray())
            h.WaitFor(Function() h.Text("LCDLevelBox") = "LEVEL_H")
            Assert.Equal({"0.09ppm|300", "1.20ppm|5000"}, {h.Text("CAL_LOW"), h.Text("CAL_HIGH")})
            ' The second product ID frame is still waiting when Disnect closes the port.
            h.Ctl(Of TextBox)("ProductID").Clear()
            ' The bytes 0,&H30,&H39 give 12345, and 65 66 are AB. The leading 1 or 2 becomes 01 or
            ' 02.
            Harness.Send(Harness.Frame(9, 1, 0, &H30, &H39, 65, 66).Concat(Harness.Frame(9, 2, 0, &H30, &H39, 65, 66)).ToArray())
            h.WaitFor(Function() h.Text("ProductID") <> "")
            h.Click("Disnect")
            h.Pump(0.5)
            ' Only the first frame is applied; the second frame's 02 never appears because the
            ' port closed first.
            Assert.Equal("0112345AB", h.Text("ProductID"))
            Assert.Empty(h.Shown)
        End Using
    End Sub
End Class
