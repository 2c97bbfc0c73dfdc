Imports System.IO
Imports System.IO.Ports
Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms
Imports Xunit

Public Class SendTests

    <Fact>
    Public Sub Start_OpensForm1WithTheArgumentAsPathAndNameFollowingPath()
        Dim failure As Exception = Nothing
        ' Main runs on its own thread because it blocks until its form closes, and any exception
        ' it throws is kept for the assertion below instead of being lost on that thread.
        Dim main As New Thread(
            Sub()
                Try
                    Global.SendCM.My.MyApplication.Main({"sub\pic.bmp"})
                Catch ex As Exception
                    failure = ex
                End Try
            End Sub)
        main.Start()
        Session.WaitFor(Function() failure IsNot Nothing OrElse Application.OpenForms.OfType(Of Form1)().Any())
        Assert.Null(failure)
        Dim f As Form1 = Application.OpenForms.OfType(Of Form1)().Single()
        ' The form belongs to the other thread, so its texts are read through Invoke and joined
        ' with bars into one string that a single assertion can check.
        Dim read = Function() CStr(f.Invoke(New Func(Of String)(Function() f.Text & "|" & f.PathNameTB.Text & "|" & f.LatinNameTB.Text)))
        ' LatinNameTB takes the part of the path after its last backslash: "sub\pic.bmp" gives
        ' "pic.bmp", and a path with no backslash is kept whole.
        Assert.Equal("Send File ver 1.4.1005|sub\pic.bmp|pic.bmp", read())
        f.Invoke(New Action(Sub() f.PathNameTB.Text = "plain.bmp"))
        Assert.Equal("Send File ver 1.4.1005|plain.bmp|plain.bmp", read())
        f.Invoke(New Action(AddressOf f.Close))
        ' Closing the form through its own thread must let Main return, and the join proves that
        ' happens within ten seconds.
        Assert.True(main.Join(10000))
    End Sub

    <Fact>
    Public Sub Timer_ListsThePortsWithTheFirstSelectedUnlessSendRuns()
        Using s As New Session()
            Dim ports() As String = SerialPort.GetPortNames()
            Assert.Equal(ports, s.Window.cboComPort.Items.Cast(Of String)())
            Assert.Equal(ports(0), s.Window.cboComPort.Text)
            ' A disabled Button1 marks a Send in progress, so the timer must not refill the list;
            ' waiting 1.5 seconds gives it time to tick.
            s.Window.Button1.Enabled = False
            s.Window.cboComPort.Items.Clear()
            Session.WaitFor(Function() s.Window.cboComPort.Items.Count > 0, 1.5)
            Assert.Empty(s.Window.cboComPort.Items)
        End Using
    End Sub

    <Fact>
    Public Sub Send_UsesThePortWhereTheDeviceAnswersOrSaysNoneWasFound()
        Using line As New Line(False), s As New Session()
            s.ClickSend()
            Assert.Contains(s.Window.ErrorListBox.Items.Cast(Of String)(), Function(w) w.StartsWith("/dev/ttyS0 Error"))
            Assert.Contains("پورت مناسب پیدا نشد", s.Messages.Single())
            Assert.True(s.Window.Button1.Enabled)
        End Using
        Using line As New Line(True), s As New Session()
            ' Here the device answers, but the file does not exist; the message must name it and
            ' the controls must be enabled again.
            s.Window.PathNameTB.Text = line.Folder & "/missing.bmp"
            s.ClickSend()
            Assert.Equal("/dev/ttyUSB0", s.Window.cboComPort.Text)
            Assert.Contains("missing.bmp", s.Messages.Single())
            Assert.True(s.Window.Button1.Enabled AndAlso s.Window.PathNameTB.Enabled AndAlso s.Window.cboComPort.Enabled)
        End Using
        ' The stand-in can't make image/temp.bmp, ends and answers no more: Send stops with a
        ' message and lets the file go.
        Using line As New Line(True), s As New Session()
            Directory.CreateDirectory(line.Folder & "/image/temp.bmp")
            File.WriteAllBytes(line.Folder & "/pic.bmp", New Byte(249) {})
            s.Window.PathNameTB.Text = line.Folder & "\pic.bmp"
            s.ClickSend()
            Assert.Equal("write err: Too long", s.Messages.Single())
            ' This open fails if Send still holds the file.
            File.Open(line.Folder & "/pic.bmp", FileMode.Open).Close()
            Assert.True(s.Window.Button1.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub Send_TheFileArrivesWholeUnderItsName()
        Using line As New Line(True), s As New Session()
            ' 783 bytes: every third is 'S', and the last packet's size is 83, an 'S' too.
            Dim bytes() As Byte = Enumerable.Range(0, 783).Select(Function(i) CByte(If(i Mod 3 = 0, 83, i Mod 256))).ToArray()
            File.WriteAllBytes(line.Folder & "/pic.bmp", bytes)
            s.Window.PathNameTB.Text = line.Folder & "\pic.bmp"
            s.ClickSend()
            Assert.Empty(s.Messages)
            Assert.Equal(bytes, File.ReadAllBytes(line.Folder & "/image/pic.bmp"))
            ' The progress bar counts bytes, so a 783-byte file ends at 783.
            Assert.Equal(783, s.Window.ProgressBar1.Value)
            Assert.Matches("^783 Bytes Sent in \d+ Seconds$", s.Window.Text)
        End Using
    End Sub

    <Fact>
    Public Sub SendPack_DoublesEachLaterSEndsWithTheChecksumAndTakesOnlyG()
        Using line As New Line(False), f As New Form1, device As New SerialPort(line.DeviceEnd)
            device.ReadTimeout = 1000
            device.Open()
            f.SerialPort1.PortName = "/dev/ttyUSB0"
            f.SerialPort1.BaudRate = 38400
            f.SerialPort1.Open()
            ' SendPack is private and is called by reflection with the command, the data and its
            ' length, which is 0 when there is no data.
            Dim sendPack = Function(command As String, data() As Byte) GetType(Form1).GetMethod("SendPack", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, {command, data, If(data Is Nothing, 0, data.Length)})
            Dim received = Function(count As Integer) Enumerable.Range(0, count).Select(Function(i) CByte(device.ReadByte())).ToArray()
            ' The answer is queued before the call, so SendPack finds it waiting.
            device.Write("G")
            Assert.Equal("Sent", sendPack("T", Nothing))
            ' No data gives S, size 0, "T" and the checksum 5 Xor 0 Xor 84 = 81.
            Assert.Equal(New Byte() {83, 0, 84, 81}, received(4))
            ' Data "SP": the checksum 5 Xor 2 Xor "W" Xor "S" Xor "P" is "S" as well.
            device.Write("X")
            Assert.Equal("Bad Feedback", sendPack("W", New Byte() {83, 80}))
            ' The leading S stays single, while the data S and the checksum S are each doubled.
            Assert.Equal(New Byte() {83, 2, 87, 83, 83, 80, 83, 83}, received(8))
            ' Nothing answers this time, so SendPack gives up with "Too long".
            Assert.Equal("Too long", sendPack("T", Nothing))
        End Using
    End Sub
End Class
