' Stand-in for the teacher's exam server, which can't be had here. It listens on 127.0.0.1 at the
' port given first on the command line; for each connection it reads what 提交试卷 sends, a 4-byte
' length in the machine's byte order and then that many bytes of the paper's zip, and saves them
' as a .zip in the folder given second, printing the file's name and size.
'   mono ExamServer.exe 64811 papers
Module Program
    Sub Main(args As String())
        Dim folder = Directory.CreateDirectory(args(1)).FullName
        Dim listener As New TcpListener(IPAddress.Loopback, CInt(args(0)))
        listener.Start()
        Console.WriteLine("listening on 127.0.0.1:" & args(0) & ", saving to " & folder)
        Do
            Using client = listener.AcceptTcpClient(), stream = client.GetStream()
                Try
                    Dim length = BitConverter.ToInt32(ReadExactly(stream, 4), 0)
                    Dim name = Path.Combine(folder, DateTime.Now.ToString("yyyyMMdd-HHmmss-fff") & ".zip")
                    File.WriteAllBytes(name, ReadExactly(stream, length))
                    Console.WriteLine(name & " " & length & " bytes")
                Catch ex As IOException
                    Console.WriteLine("connection dropped: " & ex.Message)
                End Try
            End Using
        Loop
    End Sub

    Private Function ReadExactly(stream As Stream, count As Integer) As Byte()
        Dim data(count - 1) As Byte
        Dim done = 0
        Do While done < count
            Dim n = stream.Read(data, done, count - done)
            If n = 0 Then Throw New EndOfStreamException("the connection closed after " & done & " of " & count & " bytes")
            done += n
        Loop
        Return data
    End Function
End Module
