' Sends a local file to a device over a serial port using a small framed, checksummed protocol.
' The send button probes each listed port with a "T" packet until one replies 'G'. It then sends
' an "F" packet naming a temporary image, streams the file in 100-byte "W" packets and ends with a
' "C" packet carrying the target name. SendPack builds each frame and SendByte escapes the 'S'
' start marker. A timer refreshes the port list only while the button is enabled.
Imports System.IO
Public Class Form1

    ''' <summary>
    ''' Last reply byte read from the device, held as a one-character string.
    ''' </summary>
    Dim FBack As String

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            If My.Application.CommandLineArgs.Count > 0 Then
                PathNameTB.Text = My.Application.CommandLineArgs(0)
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Dim SBF As FileStream = Nothing
        Try
            Dim i As Integer
            For i = 0 To cboComPort.Items.Count - 1
                cboComPort.Text = cboComPort.Items(i)

                SerialPort1.PortName = cboComPort.Text
                SerialPort1.BaudRate = CInt(cboBaudRate.Text)

                cboComPort.Text = cboComPort.Items(i)
                Dim s As String
                Try
                    SerialPort1.Open()
                    s = SendPack("T", Nothing, 0)
                    If s = "Sent" Then
                        Exit For
                    Else
                        SerialPort1.Close()
                    End If
                Catch ex As Exception
                    ErrorListBox.Items.Insert(0, cboComPort.Text + " Error " + ex.Message)
                End Try
            Next

            ' When the For finishes without Exit For, i equals Items.Count, so this test means no
            ' port answered; with an empty list i is 0, which also exceeds -1.
            If i > cboComPort.Items.Count - 1 Then
                MsgBox(".پورت مناسب پیدا نشد. لطفااتصال کابل به دستگاه و روشن بودن دستگاه را برسی کنید")
                Return
            End If

            Dim rData(255) As Byte
            Dim BIName As String = "image/temp.bmp"
            Dim FName As String = "image/" + LatinNameTB.Text

            ' Each name is converted with ASCII at one byte per character, so its Length matches
            ' the byte count; sizes above 255 make CByte in SendPack throw.
            SendPack("F", System.Text.Encoding.ASCII.GetBytes(BIName), BIName.Length)

            Button1.Enabled = False
            PathNameTB.Enabled = False
            cboComPort.Enabled = False
            SBF = System.IO.File.Open(PathNameTB.Text, FileMode.Open)
            ProgressBar1.Minimum = 0
            ' The maximum is one more than the file length because SetProgressValue only sets
            ' values below it, so the final byte count still shows. A 250-byte file gives a
            ' maximum of 251 and chunks of 100, 100, 50, then a read of 0.
            ProgressBar1.Maximum = CInt(SBF.Length + 1)

            Dim i2 As Integer = 0

            Dim DT1 As Date = Date.Now()
            While True
                Dim cnt As Integer = SBF.Read(rData, 0, 100)
                Dim s As String
                ' A chunk is resent while the device answers other than 'G'. No answer and port
                ' exceptions leave through the outer Catch.
                Do
                    s = SendPack("W", rData, cnt)
                    If s <> "Sent" Then ErrorListBox.Items.Insert(0, "write err: " + s)
                    If s = "Too long" Then Throw New TimeoutException("write err: " + s)
                Loop While s <> "Sent"
                i2 += cnt
                SetProgressValue(i2)
                System.Windows.Forms.Application.DoEvents()
                ' The exit test comes after sending, so the last packet is always a W with size 0.
                If cnt <= 0 Then Exit While
            End While
            Dim dTotal As TimeSpan = Date.Now() - DT1
            Me.Text = i2 & " Bytes Sent in " & CInt(dTotal.TotalSeconds) & " Seconds"
            Button1.Enabled = True
            PathNameTB.Enabled = True
            cboComPort.Enabled = True

            SendPack("C", System.Text.Encoding.ASCII.GetBytes(FName), FName.Length)

            SBF.Close()
            SerialPort1.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
            If SBF IsNot Nothing Then SBF.Close()
            SerialPort1.Close()
            Button1.Enabled = True
            PathNameTB.Enabled = True
            cboComPort.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' The frame is 'S', size, command, data, then a checksum of 5 XOR size XOR command XOR each
    ''' data byte. For "T" with no data: 5 XOR 0 XOR 84 = 81. Returns "Sent" on 'G', "Bad Feedback"
    ''' on any other reply, and "Too long" if reading the reply throws.
    ''' </summary>
    Private Function SendPack(ByVal command As String, ByVal data() As Byte, ByVal size As Integer) As String


        Dim Result = "Sent"

        Dim chk As Byte = 5
        SerialPort1.Write("S")
        SendByte(CByte(size))
        chk = chk Xor CByte(size)
        SendByte(CByte(Asc(command)))
        chk = chk Xor CByte(Asc(command))
        For j As Integer = 0 To size - 1
            SendByte(data(j))
            chk = chk Xor data(j)
        Next
        SendByte(chk)
        Try
            FBack = Chr(SerialPort1.ReadByte())
            If FBack <> "G" Then Result = "Bad Feedback"
        Catch ex As Exception
            Result = "Too long"
        End Try

        Return Result
    End Function

    ''' <summary>
    ''' A byte equal to 'S' (83) is written twice so it cannot be taken for a frame start. The
    ''' checksum uses the unescaped value.
    ''' </summary>
    Private Sub SendByte(ByVal b As Byte)
        Dim buffer(1) As Byte
        If b = Asc("S") Then
            SerialPort1.Write("S")
        End If
        buffer(0) = b
        SerialPort1.Write(buffer, 0, 1)
    End Sub

    Private Sub SetProgressValue(ByVal v As Integer)
        If v < ProgressBar1.Maximum Then
            ProgressBar1.Value = v
        End If
    End Sub

    Private Sub PathNameTB_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PathNameTB.TextChanged
        ' With no backslash, LastIndexOf gives -1, so the whole text is kept.
        LatinNameTB.Text = PathNameTB.Text.Substring(PathNameTB.Text.LastIndexOf("\") + 1)
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Dim a() As String = System.IO.Ports.SerialPort.GetPortNames
        ' Port names are fetched but not applied during a transfer, so the chosen port stays put.
        If Not Button1.Enabled Then Exit Sub
        cboComPort.Items.Clear()
        If a.Length > 0 Then
            cboComPort.Items.AddRange(a)
            cboComPort.Text = a(0)
        End If
    End Sub
End Class
