' The rules the jobs rest on, where a job's own test does not reach them.
Public Class RuleTests
    <Fact>
    Public Sub FirmwareBelow216AsksAndNoLeavesTheDeviceAsItIs()
        Using h As New Harness()
            Dim sent As Integer = Harness.Log("device.log").Length
            h.Answer = DialogResult.No
            h.Ctl(Of RichTextBox)("TXBuffer").Clear()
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
End Class
