' Device stand-in for SendCM, not the real device: it opens the device's end of a serial line,
' reads SendCM's packets, answers each and keeps the file sent under a folder.
' Usage: mono Device.exe <device end of the line> <folder>
Imports System.IO
Imports System.Text

Module Device

    ' Read and written through two streams: a FileStream writes back what it has read.
    Dim Line, Answer As FileStream

    ' The next byte from the line; the stand-in ends when the line does.
    Function NextByte() As Integer
        Dim b As Integer = Line.ReadByte()
        If b < 0 Then End
        Return b
    End Function

    Sub Main(ByVal args() As String)
        Line = New FileStream(args(0), FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
        Answer = New FileStream(args(0), FileMode.Open, FileAccess.Write, FileShare.ReadWrite)
        Dim Store As FileStream = Nothing
        Do
            Do
            Loop Until NextByte() = Asc("S")
            ' Size, command, data, checksum. A doubled 'S' stands for one 'S'; a lone 'S' starts
            ' a new packet.
            Dim packet As New List(Of Byte)
            Do While packet.Count < 3 OrElse packet.Count < packet(0) + 3
                Dim b As Integer = NextByte()
                If b = Asc("S") Then
                    b = NextByte()
                    If b <> Asc("S") Then packet.Clear()
                End If
                packet.Add(CByte(b))
            Loop
            ' 5 Xor size Xor command Xor data equals the checksum when all of them Xor to 0.
            Dim chk As Byte = 5
            For Each b As Byte In packet
                chk = chk Xor b
            Next
            If chk <> 0 Then
                Answer.WriteByte(Asc("B"))
                Answer.Flush()
                Continue Do
            End If
            Dim data() As Byte = packet.GetRange(2, packet(0)).ToArray()
            Dim name As String = args(1) & "/" & Encoding.ASCII.GetString(data)
            Select Case Chr(packet(1))
                Case "F"
                    If Store IsNot Nothing Then Store.Close()
                    Directory.CreateDirectory(Path.GetDirectoryName(name))
                    Store = File.Create(name)
                Case "W"
                    Store.Write(data, 0, data.Length)
                Case "C"
                    Store.Close()
                    If File.Exists(name) Then File.Delete(name)
                    File.Move(Store.Name, name)
            End Select
            Answer.WriteByte(Asc("G"))
            Answer.Flush()
        Loop
    End Sub

End Module
