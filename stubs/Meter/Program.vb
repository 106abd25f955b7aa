' Stand-in for the bench meter: answers PC-Link's commands on a pseudo-terminal with the frames of
' a data file. Run: mono Meter.exe [link path, default /dev/ttyUSB0] [data file, default stubs/meter.txt]
Module Program
    Sub Main(ByVal args As String())
        Dim linkPath As String = If(args.Length > 0, args(0), "/dev/ttyUSB0")
        Dim dataFile As String = If(args.Length > 1, args(1), "stubs/meter.txt")
        ' Data file lines: "OK <frame in hex>" or "WA <frame in hex>"; "#" starts a comment.
        Dim answers As New Dictionary(Of String, List(Of Byte))
        answers("&OK#") = New List(Of Byte) : answers("&WA#") = New List(Of Byte)
        For Each line As String In File.ReadAllLines(dataFile)
            line = line.Split("#"c)(0).Trim()
            If line = "" Then Continue For
            Dim frames As List(Of Byte) = answers("&" & line.Substring(0, 2) & "#")
            Dim hex As String = line.Substring(2).Replace(" ", "")
            For i As Integer = 0 To hex.Length - 2 Step 2
                frames.Add(Convert.ToByte(hex.Substring(i, 2), 16))
            Next
        Next

        Using meter As New PseudoTerminal(linkPath)
            Console.WriteLine("Meter on " & linkPath & ", answering from " & dataFile)
            Dim received As New List(Of Byte)
            Do
                Dim bytes As Byte() = meter.Read()
                If bytes.Length = 0 Then Thread.Sleep(10) : Continue Do
                received.AddRange(bytes)
                ' A command runs from "&" to "#"; "&DT" carries six binary bytes, which may be either.
                Do
                    Dim start As Integer = received.IndexOf(Asc("&"))
                    If start < 0 Then received.Clear() : Exit Do
                    received.RemoveRange(0, start)
                    Dim text As String = Encoding.ASCII.GetString(received.ToArray())
                    Dim size As Integer = If(text.StartsWith("&DT"), If(received.Count >= 10, 10, 0), text.IndexOf("#"c) + 1)
                    If size = 0 Then Exit Do
                    Dim command As String = text.Substring(0, size)
                    If command.StartsWith("&DT") Then
                        Console.WriteLine("Clock set to {0}/{1:00}/{2:00} {3:00}:{4:00}:{5:00}", 2000 + received(3), received(4), received(5), received(6), received(7), received(8))
                    Else
                        If command <> "&OK#" Then Console.WriteLine("Command " & command)
                        If answers.ContainsKey(command) Then meter.Write(answers(command).ToArray())
                    End If
                    received.RemoveRange(0, size)
                Loop
            Loop
        End Using
    End Sub
End Module
