Imports System.IO
Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms

' A serial line from socat: the program's end is /dev/ttyUSB0, the device's end DeviceEnd. With
' the stand-in, stubs/Device answers at the device's end and keeps what it gets under Folder.
Friend Class Line
    Implements IDisposable
    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Public ReadOnly DeviceEnd As String = Folder & "/device"
    Private ReadOnly Processes As New List(Of Process)

    Sub New(ByVal withStandIn As Boolean)
        If Not File.ReadAllText("/proc/self/mountinfo").Contains(" /dev/ttyS0 ") Then
            Throw New InvalidOperationException("/dev/ttyS0 is the console: run tests/run")
        End If
        Directory.CreateDirectory(Folder)
        Processes.Add(Process.Start("socat", "pty,raw,echo=0,link=/dev/ttyUSB0 pty,raw,echo=0,link=" & DeviceEnd))
        Do Until File.Exists("/dev/ttyUSB0") AndAlso File.Exists(DeviceEnd)
            Thread.Sleep(50)
        Loop
        If withStandIn Then
            Processes.Add(Process.Start("mono", Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Device.exe") & " " & DeviceEnd & " " & Folder))
        End If
    End Sub

    Sub Dispose() Implements IDisposable.Dispose
        For Each p As Process In Enumerable.Reverse(Processes)
            If Not p.HasExited Then p.Kill()
            p.WaitForExit()
        Next
        File.Delete("/dev/ttyUSB0")
    End Sub
End Class

' Form1 shown as a user sees it, once the port list is in. Message boxes are
' closed as they open and their text kept; a Send that runs past 30 seconds has its port closed.
Friend Class Session
    Implements IDisposable
    Public ReadOnly Window As New Form1
    Public ReadOnly Messages As New List(Of String)
    Private WithEvents Ticker As New Windows.Forms.Timer With {.Interval = 100, .Enabled = True}

    Sub New()
        Window.Show()
        WaitFor(Function() Window.cboComPort.Items.Count > 0)
    End Sub

    Sub ClickSend()
        Using watchdog As New Threading.Timer(Sub(state) Window.SerialPort1.Close(), Nothing, 30000, Timeout.Infinite)
            Window.Button1.PerformClick()
        End Using
    End Sub

    Private Sub Ticker_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Ticker.Tick
        For Each box As Form In Application.OpenForms.Cast(Of Form)().ToArray()
            If box Is Window Then Continue For
            Messages.Add(CStr(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box)))
            box.Close()
        Next
    End Sub

    ' Handles this thread's events until done holds or the time is up.
    Shared Sub WaitFor(ByVal done As Func(Of Boolean), Optional ByVal seconds As Double = 10)
        Dim last As Date = Date.Now.AddSeconds(seconds)
        Do Until done() OrElse Date.Now > last
            Application.DoEvents()
            Thread.Sleep(20)
        Loop
    End Sub

    Sub Dispose() Implements IDisposable.Dispose
        Ticker.Dispose()
        Window.Dispose()
    End Sub
End Class
