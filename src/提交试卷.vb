' Runs the final step of an exam: it totals and shows a student's scores, then sends the student's
' files to a server. On load it reads the student number from the login form and loads that
' student's score file. It sums the five section scores into the total, saves a copy and shows the
' scores. It then zips every file in the ti folder whose name starts with the student number, puts
' the zip's 4-byte length in front of it, and streams both over TCP to the IP and port held in the
' score document. If sending fails, the IP box and send button stay available for a retry; on
' success only the exit button remains.
Imports Microsoft.VisualBasic.FileIO
Imports System.Net.Sockets
Imports System.Net
Imports System.Text
Imports System.IO
Imports System.IO.Packaging
Imports System.Xml.Linq
Imports System.Xml
Public Class 提交试卷

    ''' <summary>
    ''' In-memory score document filled in Load; tijiao writes the server IP into it and tijiao2
    ''' reads the IP and port from it, so this is what the connection uses.
    ''' </summary>
    Dim pz As XDocument
    Dim socketsend As Socket

    ''' <summary>
    ''' Student number from the login form; it names the score file, selects which files are zipped
    ''' and names the zip.
    ''' </summary>
    Dim stunum As String
    Dim appPath As String = ""
    Private Sub Button1_Click(sender As Object, e As EventArgs)
        Try
            Call tijiao()
        Catch ex As Exception
            Label2.Text = "发送失败，重新发送！"
            MsgBox("发送文件失败，请通知老师记分!")
        End Try


    End Sub
    Private Sub 提交试卷_Load(sender As Object, e As EventArgs) Handles Me.Load

        Dim xmlNs As XNamespace = XNamespace.Get("")
        Dim confige1 As XName = xmlNs.GetName("confige")
        Dim panduan As XName = xmlNs.GetName("panduan")
        Dim xuanze As XName = xmlNs.GetName("xuanze")
        Dim word As XName = xmlNs.GetName("word")
        Dim excel As XName = xmlNs.GetName("excel")
        Dim ppt As XName = xmlNs.GetName("ppt")
        Dim eleName As XName = xmlNs.GetName("zongfen")
        Dim serverip As XName = xmlNs.GetName("serverip")

        Try
            appPath = Application.StartupPath
            If Not appPath.EndsWith("\") Then
                appPath &= "\"
            End If

            ' Invoke on the form's own thread runs getnum synchronously, so stunum is set before
            ' the path below is built from it.
            Dim logindata As New logininfo(AddressOf getnum) '委托处理
            Invoke(logindata)


            Dim peizhi As String = appPath & "ti\" & stunum & "peizhi.xxx"
            pz = XDocument.Load(peizhi)

            ' Replaces zongfen with the sum of the five section scores, e.g. 10, 20, 15, 15 and 20
            ' give 80; a missing element or non-numeric value throws, and the Catch below then
            ' skips the display, the sending and the cleanup.
            pz.Elements(confige1).Elements(eleName).FirstOrDefault.Value = CSng(pz.Elements(confige1).Elements(panduan).FirstOrDefault.Value) + CSng(pz.Elements(confige1).Elements(xuanze).FirstOrDefault.Value) + CSng(pz.Elements(confige1).Elements(word).FirstOrDefault.Value) + CSng(pz.Elements(confige1).Elements(excel).FirstOrDefault.Value) + CSng(pz.Elements(confige1).Elements(ppt).FirstOrDefault.Value)
            ' Saves to peizhi.xxx2 and leaves the original unchanged; the new name still begins
            ' with the student number, so this copy with the total goes into the zip.
            pz.Save(peizhi & "2")


            Dim Desktopsize As Size = SystemInformation.PrimaryMonitorSize
            Dim DesktopHeight As Integer = Desktopsize.Height
            Dim DesktopWidth As Integer = Desktopsize.Width

            ' Centres the form on the primary monitor, e.g. a 1080-pixel-high screen and a
            ' 400-pixel form give Top 340.
            Me.Top = CInt((DesktopHeight - Me.Height) / 2)
            Me.Left = CInt((DesktopWidth - Me.Width) / 2)


            txtIpad.Text = pz.Elements(confige1).Elements(serverip).FirstOrDefault.Value
            ' tijiao2 catches its own send errors, so Load goes on to the deletion below whether
            ' or not sending succeeded.
            Call tijiao() '程序自身执行一次

            ' Only the program folder itself is searched; xml files in ti or in subfolders are
            ' kept.
            Dim di As New IO.DirectoryInfo(appPath)
            Dim diar2 = di.GetFiles("*.xml")
            For Each dra In diar2
                My.Computer.FileSystem.DeleteFile(dra.FullName)
            Next '删除目录下的所有xml文件

        Catch ex As Exception
            MsgBox(ex.Message)
            Exit Sub
        End Try

    End Sub
    ''' <summary>
    ''' Rebuilds the score summary in Label1 on each call, copies the trimmed IP box into pz, then
    ''' sends; both Load and the send button use it.
    ''' </summary>
    Public Sub tijiao()
        Dim xmlNs As XNamespace = XNamespace.Get("")
        Dim confige1 As XName = xmlNs.GetName("confige")

        Dim name As XName = xmlNs.GetName("name")
        Dim no As XName = xmlNs.GetName("no")
        Dim panduan As XName = xmlNs.GetName("panduan")
        Dim xuanze As XName = xmlNs.GetName("xuanze")
        Dim word As XName = xmlNs.GetName("word")
        Dim excel As XName = xmlNs.GetName("excel")
        Dim ppt As XName = xmlNs.GetName("ppt")
        Dim eleName As XName = xmlNs.GetName("zongfen")
        Dim serverip As XName = xmlNs.GetName("serverip")

        Label1.Text = "姓名：" & pz.Elements(confige1).Elements(name).FirstOrDefault.Value & vbCrLf
        Label1.Text &= "学号：" & pz.Elements(confige1).Elements(no).FirstOrDefault.Value & vbCrLf
        Label1.Text &= vbCrLf
        Label1.Text &= "判断题得分：" & pz.Elements(confige1).Elements(panduan).FirstOrDefault.Value & vbCrLf
        Label1.Text &= "选择题得分：" & pz.Elements(confige1).Elements(xuanze).FirstOrDefault.Value & vbCrLf

        Label1.Text &= "word得分：" & pz.Elements(confige1).Elements(word).FirstOrDefault.Value & vbCrLf
        Label1.Text &= "excel得分：" & pz.Elements(confige1).Elements(excel).FirstOrDefault.Value & vbCrLf
        Label1.Text &= "ppt得分：" & pz.Elements(confige1).Elements(ppt).FirstOrDefault.Value & vbCrLf
        Label1.Text &= vbCrLf
        Label1.Text &= "总得分：" & pz.Elements(confige1).Elements(eleName).FirstOrDefault.Value & vbCrLf


        ' Changes only pz in memory; peizhi.xxx2 keeps the IP it was saved with in Load.
        pz.Elements(confige1).Elements(serverip).FirstOrDefault.Value = txtIpad.Text.Trim '将IP值写进文件
        Call tijiao2()

    End Sub
    Private Sub tijiao2()
        Dim xmlNs As XNamespace = XNamespace.Get("")
        Dim confige1 As XName = xmlNs.GetName("confige")
        Dim serverip As XName = xmlNs.GetName("serverip")
        Dim serveripend As XName = xmlNs.GetName("serveripend")
        Try
            Dim sendnum2 As Integer = 0
            ' In VB the array bound is the last index, so this buffer holds 4*1024*1024+1 =
            ' 4,194,305 bytes. It is sized again to the zip below, so one Read takes all of it.
            Dim buffer As Byte() = New Byte(4 * 1024 * 1024) {}
            Dim buffil As Byte() = New Byte(100) {}

            If Not appPath.EndsWith("\") Then
                appPath &= "\"
            End If

            ' The return value is ignored; if the folder is missing, no zip is written and
            ' OpenRead below throws, which leads to the retry state.
            PackageFolder(appPath & "ti\", stunum, True)
            Dim zip As String = appPath & stunum & ".zip"
            Dim fsstream As FileStream
            fsstream = IO.File.OpenRead(zip)
            ' The ReDim bound is the last index, so the buffer is one byte longer than the file,
            ' e.g. a 5,000-byte zip gives 5,001 bytes.
            ReDim buffer(fsstream.Length)
            Dim readlen As Integer
            readlen = fsstream.Read(buffer, 0, buffer.Length) '将数据流包装进流对象，可以不限定对象总数
            fsstream.Close()



            '取出文件长度信息
            Dim pkg As New List(Of Byte)
            ' BitConverter writes the 4-byte length header in the machine's byte order.
            Dim finlen As Byte() = BitConverter.GetBytes(readlen)
            For i As Integer = 0 To finlen.Count - 1
                pkg.Add(finlen(i))
            Next
            ' pkg now holds 4 + Length + 1 bytes, but the loop sends only readlen + 4, so the
            ' extra trailing byte is never sent.
            pkg.AddRange(buffer)

            Dim pkg1 As Byte() = pkg.ToArray


            socketsend = New Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp)
            Dim _targetIpPoint2 As New IPEndPoint(IPAddress.Parse(pz.Elements(confige1).Elements(serverip).FirstOrDefault.Value), CInt(pz.Elements(confige1).Elements(serveripend).FirstOrDefault.Value))
            socketsend.Connect(_targetIpPoint2)

            ' Send may accept fewer bytes than asked, so each pass resumes at sendnum2 with what
            ' remains, e.g. with 5,004 to send and 3,000 accepted, the next pass sends 2,004 bytes
            ' from offset 3,000.
            While sendnum2 < readlen + 4
                '开始 写入文件
                Dim sentNumber As Integer = socketsend.Send(pkg1, sendnum2, readlen + 4 - sendnum2, SocketFlags.None)

                ' Leaves without the success or retry screen change; Finally still closes the
                ' socket.
                If sentNumber <= 0 Then
                    Exit Sub
                End If
                sendnum2 = sendnum2 + sentNumber
            End While

            Label2.Text = "考试结束。祝你成功！"
            Label1.Text &= "你已交卷，请离开考场。" & vbCrLf
            labIpad.Visible = False
            txtIpad.Visible = False
            btnSend.Enabled = False
            btnexit.Visible = True

        Catch ex As Exception

            ' A failure in zipping, reading, parsing the IP or port, connecting or sending lands
            ' here and brings back the IP box and send button for a retry.
            Label2.Text = "发送失败，重新发送！"

            MsgBox("发送文件失败，请检查网络后点击发送按钮！")

            Label1.Text &= "发送文件失败，请检查网络后点击发送按钮！" & vbCrLf
            labIpad.Visible = True
            txtIpad.Visible = True
            btnSend.Visible = True
            btnSend.Enabled = True
            btnexit.Visible = False
            ' Shows the trimmed IP that tijiao just stored, so the student sees the address that
            ' failed.
            txtIpad.Text = pz.Elements(confige1).Elements(serverip).FirstOrDefault.Value '重新填写新的服务器IP

            Exit Sub

        Finally
            If socketsend IsNot Nothing Then socketsend.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Closing this form also closes the login form.
    ''' </summary>
    Private Sub 提交试卷_Closed(sender As Object, e As EventArgs) Handles Me.FormClosed
        Try
            学生登录.Close()
            Me.Dispose()
        Catch ex As Exception
            MsgBox("无法关闭窗口")
        End Try

    End Sub
    Private Sub getnum()
        Try
            stunum = 学生登录.TextBox1.Text.Trim
        Catch ex As Exception
            Exit Sub
        End Try



    End Sub

    Private Sub btnexit_Click(sender As Object, e As EventArgs) Handles btnexit.Click
        Try
            Me.Close()
        Catch ex As Exception
            Exit Sub
        End Try


    End Sub

    Private Sub btnSend_Click(sender As Object, e As EventArgs) Handles btnSend.Click

        'IP本来是发送的格式，还是重组XML为自己所用
        pz.Elements.FirstOrDefault.SetElementValue("serverip", txtIpad.Text.Trim) '修改面的某一些值

        Call tijiao()

    End Sub


    ''' <summary>
    ''' Zips the files under folderName, including subfolders, whose names start with
    ''' compressedFileName into compressedFileName.zip in the program folder. It returns False
    ''' without writing when the folder is missing, or when the zip exists and overriding is off. It
    ''' returns True after writing.
    ''' </summary>
    Private Shared Function PackageFolder(ByVal folderName As String, ByVal compressedFileName As String, ByVal overrideExisting As Boolean) As Boolean


        ' Dropping the trailing backslash lets Replace below strip the folder prefix, e.g.
        ' C:\app\ti\123a.doc gives directory "" and src "/123a.doc".
        If folderName.EndsWith("\") Then
            folderName = folderName.Remove(folderName.Length - 1)
        End If
        Dim flag As Boolean = False

        If System.IO.Directory.Exists(folderName) = False Then
            Return flag
        End If

        ' The zip goes beside the program, where tijiao2 reads it, whatever the working folder.
        Dim zipName As String = Path.Combine(Application.StartupPath, compressedFileName & ".zip")

        If overrideExisting = False Then
            If System.IO.File.Exists(zipName) = True Then
                Return flag
            End If
        End If

        Try

            ' FileMode.Create replaces any existing zip; the Package format also adds its own
            ' content-types part.
            Using fs As Package = System.IO.Packaging.Package.Open(zipName, FileMode.Create)

                ' Only files whose names start with the student number are included, so other
                ' students' files in ti are left out.
                Dim files As IEnumerable(Of String) = System.IO.Directory.EnumerateFiles(folderName, compressedFileName & "*", System.IO.SearchOption.AllDirectories)

                For Each File In files

                    Dim src As String = Path.GetDirectoryName(File).Replace(folderName, String.Empty) & "/" & Path.GetFileName(File)
                    Dim fileToBeZipped As Uri = PackUriHelper.CreatePartUri(New Uri(src, UriKind.Relative))

                    Dim zipPart As PackagePart = fs.CreatePart(fileToBeZipped, System.String.Empty, CompressionOption.Maximum)

                    Using pkg As New FileStream(File, FileMode.Open, FileAccess.Read)
                        pkg.CopyTo(zipPart.GetStream)
                    End Using
                Next
            End Using
            Return True
        Catch exp As Exception
            ' The original exception is kept as InnerException, and tijiao2's Catch handles it.
            Throw New System.Exception("Error zipping folder " & folderName, exp)
        End Try
    End Function
    Public Delegate Sub sendfiler(ByVal ii As Integer)
    Public Delegate Sub logininfo()
End Class
