' Drives a Diagnostics window as a user does: shown, its Timer1 ticking and its SerialPort1 talking
' to the device stand-in that stubs/run links to /dev/ttyUSB0. Message boxes are closed with Answer
' and their texts kept in Shown; an unhandled exception in the window is kept there too.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class Harness
    Implements IDisposable

    Public Shared ReadOnly RunDir As String = Environment.GetEnvironmentVariable("RUN_DIR")
    Public ReadOnly Form As Diagnostics
    Public ReadOnly Shown As New List(Of String)
    Public Answer As DialogResult = DialogResult.OK
    Private ReadOnly Closer As New Timer With {.Interval = 50}

    Public Sub New()
        Directory.SetCurrentDirectory(RunDir)
        ' Replies that came after the last window closed would reach this one first.
        WaitFor(Function() File.Exists("/dev/ttyUSB0"))
        Using link As New IO.Ports.SerialPort("/dev/ttyUSB0")
            link.Open()
            link.DiscardInBuffer()
        End Using
        AddHandler Closer.Tick, AddressOf CloseMessageBoxes
        AddHandler Application.ThreadException, AddressOf KeepException
        Closer.Start()
        Form = New Diagnostics()
        Form.Show()
        WaitFor(Function() Text("RunMsgBOX") = "AIRTRACK Connected." And Text("lRBox").Contains("Point:"), 20)
    End Sub

    Private Sub CloseMessageBoxes(sender As Object, e As EventArgs)
        For Each box As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If box.GetType().Name = "MessageBoxForm" AndAlso box.Visible Then
                Shown.Add(CStr(box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(box)))
                box.DialogResult = Answer
            End If
        Next
    End Sub

    Private Sub KeepException(sender As Object, e As Threading.ThreadExceptionEventArgs)
        Shown.Add("exception: " & e.Exception.ToString())
    End Sub

    Public Function Ctl(Of T As Control)(name As String) As T
        Return DirectCast(Form.Controls.Find(name, True)(0), T)
    End Function

    Public Function Text(name As String) As String
        Return Ctl(Of Control)(name).Text
    End Function

    ' Brings the control's tab to the front, as a user must before clicking it.
    Public Sub Click(name As String)
        Dim button As Button = Ctl(Of Button)(name)
        Dim page As Control = button
        Do Until TypeOf page Is TabPage
            page = page.Parent
        Loop
        Ctl(Of TabControl)("TabControl1").SelectedTab = DirectCast(page, TabPage)
        button.PerformClick()
    End Sub

    Public Sub Pump(seconds As Double)
        Dim until As Date = Date.Now.AddSeconds(seconds)
        Do While Date.Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    Public Sub WaitFor(condition As Func(Of Boolean), Optional seconds As Double = 10)
        Dim until As Date = Date.Now.AddSeconds(seconds)
        Do Until condition() OrElse Date.Now > until
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
        Assert.True(condition(), "timed out; shown: " & String.Join(" | ", Shown))
    End Sub

    ' A frame as the device sends it: FC, its length, the given bytes, then their sum, high byte first.
    Public Shared Function Frame(ParamArray body() As Integer) As Byte()
        Dim bytes As New List(Of Integer) From {&HFC, body.Length + 4}
        bytes.AddRange(body)
        Dim sum As Integer = bytes.Sum()
        bytes.Add(sum >> 8)
        bytes.Add(sum And 255)
        Return bytes.Select(Function(b) CByte(b)).ToArray()
    End Function

    ' Writes bytes into the link from the device's end, as if the device sent them.
    Public Shared Sub Send(bytes() As Byte)
        Using link As New FileStream(Path.Combine(RunDir, "device"), FileMode.Open, FileAccess.Write)
            link.Write(bytes, 0, bytes.Length)
        End Using
    End Sub

    Public Shared Function Log(name As String) As String
        Dim file As String = Path.Combine(RunDir, name)
        Return If(IO.File.Exists(file), IO.File.ReadAllText(file), "")
    End Function

    ' Ends a stand-in by its process id; stubs/run starts it again.
    Public Shared Sub Restart(name As String)
        Process.GetProcessById(CInt(Log(name & ".pid"))).Kill()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Closer.Stop()
        RemoveHandler Application.ThreadException, AddressOf KeepException
        If Not Form.IsDisposed Then Form.Close()
        Pump(0.2)
        ' A tick that closed the window turns Timer1 on again as it ends; only the program's own end
        ' would stop it, so it is stopped here.
        DirectCast(GetType(Diagnostics).GetProperty("Timer1", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Form), Timer).Enabled = False
        Application.DoEvents()
    End Sub
End Class
