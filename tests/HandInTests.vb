Imports System.IO.Compression
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading.Tasks

''' <summary>交卷: the paper goes to the exam server as a length and a zip.</summary>
Public Class HandInTests
    Inherits ExamTest

    <Fact>
    Public Sub HandingInSendsThePaperToTheServer()
        ' Port 0 lets the system pick a free port; it is read back and written into the paper's
        ' config, so the hand-in goes to this listener.
        Dim server = New TcpListener(IPAddress.Loopback, 0)
        server.Start()
        Dim prefix = DrawPaperFor(CType(server.LocalEndpoint, IPEndPoint).Port)
        ' A picture larger than 4 MB, and the program started from another folder.
        Dim picture(5000000) As Byte
        ' picture(5000000) holds 5,000,001 bytes, because a VB array bound is the last index;
        ' random bytes barely compress, so the zip sent also passes 4 MB.
        Call New Random().NextBytes(picture)
        File.WriteAllBytes(Folder & "ti/" & prefix & "wordbg.jpg", picture)
        Environment.CurrentDirectory = Path.GetTempPath()
        ' Receive runs on a pool thread because AcceptTcpClient blocks, while this thread runs the
        ' click and its message boxes through Run.
        Dim received = Task.Run(Function() Receive(server))
        ' Replies are taken one per message box, so the sixth box gets Yes; the assertion after
        ' this checks that this last box was the hand-in question.
        Dim said = Run(Sub() Forms.学生登录.Button6.PerformClick(), replies:={DialogResult.OK, DialogResult.OK, DialogResult.OK, DialogResult.OK, DialogResult.OK, DialogResult.Yes})
        Assert.Equal("是否提交？提交后不能重做！", said.Last())
        Dim handIn = Forms.提交试卷
        Assert.Equal("考试结束。祝你成功！", handIn.Label2.Text)
        Assert.True(handIn.btnexit.Visible)
        ' Result blocks until Receive has read the whole zip.
        Dim entries = received.Result
        server.Stop()
        For Each name In {"ti.xxx", "peizhi.xxx", "peizhi.xxx2", "word.docx", "excel.xlsx", "ppt.pptx", "wordbg.jpg"}
            ' Each entry sits under a folder, so only the end of its full name is matched.
            Assert.Contains(entries.Keys, Function(entry) entry.EndsWith("/" & prefix & name))
        Next
        ' The score file is sent as readable XML, and its zongfen is 0 since no section was
        ' answered here.
        Assert.Equal("0", XElement.Parse(entries.First(Function(e) e.Key.EndsWith("peizhi.xxx2")).Value).<zongfen>.Value)
        ' The copy kept in ti is what makes a later login refuse this student, as SectionTests
        ' shows.
        Assert.True(File.Exists(Folder & "ti/" & prefix & "peizhi.xxx2"))
    End Sub

    <Fact>
    Public Sub AFailedSendOffersTheAddressAndSendAgain()
        Dim server = New TcpListener(IPAddress.Loopback, 0)
        server.Start()
        Dim port = CType(server.LocalEndpoint, IPEndPoint).Port
        ' Stopping the listener at once leaves a port with nothing behind it, so the first send is
        ' refused.
        server.Stop()
        DrawPaperFor(port)
        Dim handIn = Forms.提交试卷
        ' Showing the form alone starts the send; its one failure message is answered OK.
        Assert.Equal({"发送文件失败，请检查网络后点击发送按钮！"}, Run(Sub() handIn.Show()))
        Assert.Equal("发送失败，重新发送！", handIn.Label2.Text)
        Assert.True(handIn.txtIpad.Visible AndAlso handIn.btnSend.Visible AndAlso handIn.btnSend.Enabled)
        Assert.False(handIn.btnexit.Visible)
        server = New TcpListener(IPAddress.Loopback, port)
        server.Start()
        ' The resend goes to the address typed here, on the port kept in the paper's config.
        handIn.txtIpad.Text = "127.0.0.1"
        handIn.btnSend.PerformClick()
        Assert.Equal("考试结束。祝你成功！", handIn.Label2.Text)
        ' The click has finished by now; the connection waited in the listener's queue until
        ' accepted here.
        Assert.NotEmpty(Receive(server))
        server.Stop()
    End Sub

    ''' <summary>Signs in and points the paper at a server on this machine's port.</summary>
    Private Function DrawPaperFor(port As Integer) As String
        Login("1001", "张三")
        Dim prefix = Forms.学生登录.TextBox1.Text
        Dim config = Pz(prefix)
        ' serveripend holds the port; the host comes from ip.ini, which the harness sets to
        ' 127.0.0.1.
        config.<serveripend>.Value = CStr(port)
        config.Save(Folder & "ti/" & prefix & "peizhi.xxx")
        Return prefix
    End Function

    ''' <summary>Reads one hand-in: a 4-byte length, then the zip; gives its entries' texts by name.</summary>
    Private Function Receive(server As TcpListener) As Dictionary(Of String, String)
        Using client = server.AcceptTcpClient(), stream = client.GetStream(), reader As New BinaryReader(stream)
            ' BinaryReader reads the length as a little-endian Int32 and then exactly that many
            ' bytes follow.
            Dim zip = reader.ReadBytes(reader.ReadInt32())
            Using archive As New ZipArchive(New MemoryStream(zip))
                ' Every entry is read as text, the picture too; only its name is checked.
                Return archive.Entries.ToDictionary(Function(e) e.FullName, Function(e) New StreamReader(e.Open()).ReadToEnd())
            End Using
        End Using
    End Function
End Class
