' Student login form that also serves as the exam toolbar. Login checks the ti folder for earlier
' files under the typed number, loads config\peizhi.xxx into the shared pz document and then
' either resumes an old paper or draws a new one with chouti. After login the form shrinks to a
' strip of buttons that switch between the question forms. A one-minute timer counts tcount down
' and sets the shared exitFlag, which ends the DoEvents loop that keeps btnlogin_Click waiting.
' receivefiles and savefiles write framed file data from a socket into ti, and doweituosendfile
' sends one file back through socketsend.
Imports System.IO
Imports System.Net.Sockets
Imports System.Text
Public Class 学生登录
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Set in Load to the startup folder with a trailing backslash. Every path in the class is
    ''' built by plain concatenation onto it, so without that backslash the folder and file names
    ''' would run together.
    ''' </summary>
    Private Shared appPath As String = ""
    ''' <summary>
    ''' Loaded in btnlogin_Click and reloaded in Button6_Click. chouti, savefiles and
    ''' doweituosendfile all read or write it, so they only work after login has loaded it.
    ''' </summary>
    Private Shared pz As XDocument
    ''' <summary>
    ''' doweituosendfile sends through this socket, and FormClosing closes it.
    ''' </summary>
    Dim socketsend As Socket
    '通过委托来实现不同线程间对界面的控件发信息
    Delegate Sub weituosendnote(strnote As String)
    ''' <summary>
    ''' Used by sendfile to marshal a file code onto the UI thread through Invoke.
    ''' </summary>
    Delegate Sub sendfiler(ii As Integer)
    ''' <summary>
    ''' Its signature matches receivefiles, which takes the socket as an Object.
    ''' </summary>
    Delegate Sub receivefiler(o As Object)
    ''' <summary>
    ''' Maps one-byte file codes to file name suffixes. savefiles uses the first byte of each frame
    ''' as the key, and doweituosendfile uses the code to build the path
    ''' ti\&lt;no&gt;&lt;suffix&gt;.
    ''' </summary>
    Dim filename As New Dictionary(Of Integer, String)

    ''' <summary>
    ''' Setting exitFlag here also ends the waiting loop in btnlogin_Click when the window closes
    ''' during the exam.
    ''' </summary>
    Private Sub 学生登录_FormClosing(sender As System.Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Try
            exitFlag = True
            If socketsend IsNot Nothing Then
                socketsend.Close()
            End If
        Catch ex As Exception

        End Try
    End Sub
    Private Sub 学生登录_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Try
            ' GetProcessesByName includes this process, so a UBound above 0 means at least two
            ' instances share the name.
            If UBound(System.Diagnostics.Process.GetProcessesByName(System.Diagnostics.Process.GetCurrentProcess.ProcessName)) > 0 Then
                MessageBox.Show("程序已经运行，不能再次装载。")
                Application.Exit()
            End If
            Dim ssize = SystemInformation.PrimaryMonitorSize
            Dim screenHeight = ssize.Height
            Dim screenWidth = ssize.Width
            ' Centres the form on the primary screen. For example, a 1080-pixel-high screen with a
            ' 300-pixel form gives Top = 390.
            Me.Top = ((screenHeight) - (Me.Height)) / 2
            Me.Left = ((screenWidth) - (Me.Width)) / 2
            Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None
            appPath = Application.StartupPath
            If Not appPath.EndsWith("\") Then
                appPath = appPath & "\"
            End If
            ' Stays disabled until both text boxes are non-empty, which the two TextChanged
            ' handlers check.
            btnlogin.Enabled = False
            ' Dictionary.Add throws on a duplicate key, so each code may appear only once in this
            ' table.
            filename.Add(11, "word.docx")
            filename.Add(12, "WORD4.xxx")
            filename.Add(21, "excel.xlsx")
            filename.Add(22, "EXCEL4.xxx")
            filename.Add(31, "ppt.pptx")
            filename.Add(32, "PPT4.xxx")
            filename.Add(13, "word表格.jpg")
            filename.Add(41, "peizhi.xxx")
            filename.Add(42, "ti.xxx")
        Catch ex As Exception

        End Try
    End Sub
    Private Sub btnquit_Click(sender As System.Object, e As System.EventArgs) Handles btnquit.Click
        Try
            Me.Close()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Minutes left on the exam clock. Each one-minute tick shows the value and then decrements it,
    ''' so 89 leads to 90 ticks before the value reaches -1.
    ''' </summary>
    Private Shared tcount As Integer = 89
    ''' <summary>
    ''' h and m only hold the split of tcount for display, and the first tick overwrites them.
    ''' </summary>
    Private Shared h As Integer = 1 '时
    Private Shared m As Integer = 30 '分
    ''' <summary>
    ''' For both draw dictionaries, the keys are the draw order and the values are the drawn
    ''' question numbers. Their Count decides when each draw loop stops.
    ''' </summary>
    Private tihao2 As New Dictionary(Of Integer, Integer)
    Private tihao3 As New Dictionary(Of Integer, Integer)
    ''' <summary>
    ''' Builds a new paper. It picks a set number 1..4 for each practical subject and random
    ''' objective question numbers, then saves the paper as ti\&lt;no&gt;&lt;loginfo&gt;ti.xxx. It
    ''' copies the matching practical files next to it and saves pz as
    ''' ti\&lt;no&gt;&lt;loginfo&gt;peizhi.xxx.
    ''' </summary>
    Private Sub chouti()
        Dim appPathti = "ti\"
        Dim appPathword = "word\"
        Dim appPathexcel = "excel\"
        Dim appPathppt = "ppt\"
        Dim fileDoc As XDocument

        ' One Random instance serves all draws, so the sequence comes from a single seed.
        Dim r = New Random()
        Dim tihaols() As Integer
        ReDim tihaols(2)
        Dim tihaos(8) As String
        Dim ii As Integer = 0
        '产生三个1---4之间的随机数
        Do
            ' Next(1, 5) returns 1..4. Index 0 is the word set, 1 the excel set and 2 the ppt set.
            tihaols(ii) = r.Next(1, 5)
            ii += 1
        Loop Until ii > 2
        '创建配置文件
        Dim pzdoc As XDocument = <?xml version="1.0" encoding="utf-8"?>
                                 <ti>
                                     <xuanze></xuanze>
                                     <panduan></panduan>
                                     <caozuo>
                                         <wordhao><%= tihaols(0) %></wordhao>
                                         <excelhao><%= tihaols(1) %></excelhao>
                                         <ppthao><%= tihaols(2) %></ppthao>
                                         <wordfen>30</wordfen>
                                         <excelfen>25</excelfen>
                                         <pptfen>15</pptfen>
                                     </caozuo>
                                 </ti>
        ' fileDoc and pzdoc refer to the same document, so elements added through fileDoc end up
        ' in the saved paper.
        fileDoc = pzdoc
        '开始抽题
        '判断题开始抽题
        '客观ti 0-739
        Dim tcount As Integer = 740
        ' Each accepted number is appended to this element as a ti element whose h child holds the
        ' number and whose k child is left empty.
        Dim xele = fileDoc.<ti>.<panduan>.FirstOrDefault()
        Dim trand As Integer
        ii = 0
        ' Random.Next excludes its upper bound, so with tcount = 740 the numbers drawn lie in
        ' 0..739.
        trand = r.Next(0, tcount)
        ' The seed only primes the dictionary. Because it is already a value, the loop skips it,
        ' and the first new number then overwrites key 0. The result is exactly 10 appended
        ' numbers, held under keys 0..9.
        tihao2(ii) = trand
        Do While tihao2.Count < 10
            '生成是否已经存在相同的题号  
            If tihao2.ContainsValue(trand) Then
                '已经存在
                '重新生成一个随机数
            Else
                tihao2(ii) = trand
                '不存在
                xele.Add(New XElement(<ti><h><%= trand %></h><k></k></ti>))
                ii += 1
            End If
            trand = r.Next(0, tcount)
        Loop
        '单选题0-809
        tcount = 810
        Dim xelex = fileDoc.<ti>.<xuanze>.FirstOrDefault()
        ii = 0
        trand = r.Next(0, tcount)
        tihao3(ii) = trand
        ' Same scheme as the true/false draw: exactly 20 distinct numbers in 0..809.
        Do While tihao3.Count < 20
            '生成是否已经存在相同的题号  
            If tihao3.ContainsValue(trand) Then
                '已经存在
                '重新生成一个随机数
            Else
                tihao3(ii) = trand
                '不存在
                xelex.Add(New XElement(<ti><h><%= trand %></h><k></k></ti>))
                ii += 1
            End If
            trand = r.Next(0, tcount)
        Loop
        Dim pTc As String = ""
        ' The paper's three set numbers are concatenated into loginn. For example, sets 2, 4 and 1
        ' give "241", and that text becomes part of every file name for this paper.
        Dim x = pz.Elements.FirstOrDefault
        Dim loginfo = tihaols(0) & tihaols(1) & tihaols(2)
        x.SetElementValue("loginn", loginfo)

        '读取Word ppt excel整理后的题目
        Dim wordti As XElement = XElement.Load(appPath & appPathword & tihaols(0) & "ti.xxx")
        Dim excelti As XElement = XElement.Load(appPath & appPathexcel & tihaols(1) & "ti.xxx")
        Dim pptti As XElement = XElement.Load(appPath & appPathppt & tihaols(2) & "ti.xxx")

        Dim xml0 = fileDoc.<ti>.<caozuo>.FirstOrDefault()
        xml0.Add(New XElement(wordti.<caozuo>.<word>.FirstOrDefault()))
        xml0.Add(New XElement(excelti.<caozuo>.<excel>.FirstOrDefault()))
        xml0.Add(New XElement(pptti.<caozuo>.<ppt>.FirstOrDefault()))

        ' With number 1001 and loginfo 241, the paper is saved as ti\1001241ti.xxx.
        pTc = TextBox1.Text.Trim()
        '保存客观题
        fileDoc.Save(appPath & appPathti & pTc & loginfo & "ti.xxx")
        '复制考试需要的题目文件
        For ii = 0 To 5
            ' Int(ii / 2) maps ii 0 and 1 to 0, 2 and 3 to 1, and 4 and 5 to 2. Each pair of word,
            ' excel and ppt files therefore takes its own subject's set number.
            tihaos(ii) = tihaols(Int(ii / 2)).ToString()
        Next
        ' Entry 6, the image, comes from the word folder, so it uses the word set number.
        tihaos(6) = tihaols(0).ToString
        tihaos(7) = ""
        tihaos(8) = ""
        ' Each row holds a code, a file name suffix and a source folder. Only rows 0..6 are copied
        ' below; rows 7 and 8 are not used by the loop.
        Dim ti(9, 2) As String
        ti(0, 0) = "11"
        ti(0, 1) = "word.docx"
        ti(0, 2) = "word\"
        ti(1, 0) = "12"
        ti(1, 1) = "WORD4.xxx"
        ti(1, 2) = "word\"
        ti(2, 0) = "21"
        ti(2, 1) = "excel.xlsx"
        ti(2, 2) = "excel\"
        ti(3, 0) = "22"
        ti(3, 1) = "EXCEL4.xxx"
        ti(3, 2) = "excel\"
        ti(4, 0) = "31"
        ti(4, 1) = "ppt.pptx"
        ti(4, 2) = "ppt\"
        ti(5, 0) = "32"
        ti(5, 1) = "PPT4.xxx"
        ti(5, 2) = "ppt\"
        ti(6, 0) = "13"
        ti(6, 1) = "wordbg.jpg"
        ti(6, 2) = "word\"
        ti(7, 0) = "42"
        ti(7, 1) = "ti2.xxx"
        ti(7, 2) = "config\"
        ti(8, 0) = "41"
        ti(8, 1) = "peizhi.xxx"
        ti(8, 2) = "config\"
        For ii = 0 To 6 Step 1
            ' The source is folder, set number and suffix, for example word\2word.docx. The
            ' destination is ti\<no><loginfo>word.docx. True overwrites an existing file.
            Dim ss1 As String = appPath & ti(ii, 2) & tihaos(ii) & ti(ii, 1)
            Dim ss2 As String = appPath & "ti\" & TextBox1.Text.Trim & loginfo & ti(ii, 1)
            My.Computer.FileSystem.CopyFile(ss1, ss2, True)

        Next
        ' Together with ti.xxx and the seven copies, this makes nine files under the prefix. That
        ' is the count btnlogin_Click requires before it resumes an old paper.
        Dim pzpath As String = appPath & "ti\" & TextBox1.Text.Trim & loginfo & "peizhi.xxx"
        pz.Save(pzpath)
        ' From here on, TextBox1 holds the full prefix. Button6_Click relies on this to find
        ' ti\<prefix>peizhi.xxx.
        TextBox1.Text = pTc & loginfo
    End Sub

    ''' <summary>
    ''' Decides between finished, resume and new paper. It then turns the form into the exam toolbar
    ''' and stays inside this handler until exitFlag is set.
    ''' </summary>
    Private Sub btnlogin_Click(sender As System.Object, e As System.EventArgs) Handles btnlogin.Click
        Try
            Dim oldcount As Integer = 0
            Dim donecount As Integer = 0
            Dim filecount As Integer = 0
            Dim oldno As String = ""
            Dim tidir As New DirectoryInfo(appPath & "ti\")
            ' A peizhi.xxx2 file under the typed number marks a paper that has already been
            ' submitted, so login stops here.
            For Each fi In tidir.GetFiles(TextBox1.Text.Trim() & "*peizhi.xxx2")
                donecount += 1
            Next
            If donecount > 0 Then
                MsgBox("你已经完成了考试,可以离开考场了。")
                Exit Sub
            End If
            ' A three-character extension in a search pattern also matches longer extensions that
            ' start with it, so .xxx2 files would match too. The check above has already returned
            ' in that case.
            For Each fi In tidir.GetFiles(TextBox1.Text.Trim() & "*peizhi.xxx")
                ' Removing the 10 characters of "peizhi.xxx" leaves the prefix, so
                ' 1001241peizhi.xxx gives 1001241. If several files match, the last one listed
                ' wins.
                oldno = fi.Name.Substring(0, fi.Name.Length - 10)
                oldcount += 1
            Next
            Dim pzpath As String = appPath & "config\peizhi.xxx"
            ' pz always starts from the config template. Only no and name from the text boxes,
            ' plus the server entries, are written into its root.
            pz = XDocument.Load(pzpath)
            Dim pzroot = pz.Elements.FirstOrDefault
            pzroot.SetElementValue("no", TextBox1.Text.Trim())
            pzroot.SetElementValue("name", TextBox2.Text.Trim())
            If Not File.Exists(appPath & "ip.ini") Then
                MsgBox("ip.ini文件不存在")
                Exit Sub
            End If
            Encoding.GetEncoding("gb2312")
            Dim iptext As String = File.ReadAllText(appPath & "ip.ini", Encoding.Default)
            ' The server address is the text up to the first carriage return. If there is none,
            ' the whole file is used.
            Dim ips() As String = iptext.Split(ControlChars.Cr)
            pzroot.SetElementValue("serverip", ips(0))
            pzroot.SetElementValue("serveripend", "64811")
            ' This query requires a root named confige with a testmode child. Otherwise it throws,
            ' and the empty Catch ends the login without a message.
            Dim testmode As String = pz.<confige>.<testmode>.FirstOrDefault().Value.Trim()
            If oldcount > 0 Then
                Dim i As Integer = MsgBox("检测到已经开始过了考试，继续考试吗？", MsgBoxStyle.YesNo, "继续考试")
                Select Case i
                    Case vbYes
                        For Each fi In tidir.GetFiles(oldno & "*.*")
                            filecount += 1
                        Next
                        ' Nine is the number of files chouti leaves under one prefix, so fewer
                        ' than nine means the old paper is incomplete.
                        If filecount >= 9 Then
                            TextBox1.Text = oldno
                        Else
                            MsgBox("考试试卷被破坏，重新抽题")
                            ' The typed number is the start of the old prefix, so this pattern
                            ' also removes the old paper's files before a new draw.
                            For Each fi In tidir.GetFiles(TextBox1.Text.Trim() & "*.*")
                                My.Computer.FileSystem.DeleteFile(fi.FullName)
                            Next
                            chouti()
                        End If
                    Case vbNo
                        For Each fi In tidir.GetFiles(TextBox1.Text.Trim() & "*.*")
                            My.Computer.FileSystem.DeleteFile(fi.FullName)
                        Next
                        chouti()
                End Select
            Else
                chouti()
            End If
            ' Switches the form from login fields to the section buttons.
            Button3.Visible = True
            Button4.Visible = True
            Button5.Visible = True
            Button6.Visible = True
            TextBox1.Visible = False
            TextBox2.Visible = False
            Label2.Visible = False
            Label3.Visible = False
            btnlogin.Visible = False
            btnquit.Visible = False
            kaoshixuzhishow()
            Dim di As New DirectoryInfo(appPath)
            ' Loose .xml files in the startup folder are removed here and before every section
            ' switch.
            For Each fi In di.GetFiles("*.xml")
                My.Computer.FileSystem.DeleteFile(fi.FullName)
            Next
            Me.Text = "剩余时间"
            txttime.Visible = True
            labtime.Visible = True
            ' Each tick is one minute, which matches the per-minute count in tcount.
            myTimer.Interval = 60000
            myTimer.Start()
            ' This busy loop runs on the UI thread. DoEvents lets the timer ticks and button
            ' clicks run nested inside it. The loop ends only when TimerEventProcessor or
            ' FormClosing sets exitFlag.
            Do While Not exitFlag
                Application.DoEvents()
            Loop
            ' Reached only after time runs out or the form closes. It disables the section buttons
            ' so no more answers can be opened.
            MsgBox("时间到了，请交卷")
            Button1.Enabled = False
            Button2.Enabled = False
            Button3.Enabled = False
            Button4.Enabled = False
            Button5.Enabled = False
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Reads everything the peer sends into one buffer of just over 16 MB and then hands it to
    ''' savefiles. The timeout of 0 makes Receive wait indefinitely.
    ''' </summary>
    Public Sub receivefiles(o As Object)
        Try
            Dim buffer() As Byte
            Dim r As Integer
            Dim socketreceive As Socket = CType(o, Socket)
            socketreceive.ReceiveBufferSize = 1024 * 1024 * 16
            ReDim buffer(1024 * 1024 * 16)
            socketreceive.ReceiveTimeout = 0
            ' A frame can span many segments, so receiving goes on until the peer closes the
            ' connection (a Receive of 0) or the buffer is full.
            Dim n As Integer
            Do
                n = socketreceive.Receive(buffer, r, buffer.Length - r, SocketFlags.None)
                r += n
            Loop While n > 0 AndAlso r < buffer.Length
            ' A connection that delivers no bytes writes no files.
            If r = 0 Then
                Return
            End If
            savefiles(buffer, r)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Splits the buffer into up to eight 2 MB slots. Each slot holds a code byte, a four-byte
    ''' Int32 length read by BitConverter, and then that many data bytes.
    ''' </summary>
    Public Sub savefiles(buffer() As Byte, r As Integer)

        Dim len As Integer
        Dim strname As String
        Try
            Dim filerec As Integer = 1
            Dim ffrom As FileStream
            Dim t As Integer = 0
            Dim i As Integer
            For i = 0 To 7
                ' For example, slot 1 starts at 2097152. A code of 12 with a length of 300 writes
                ' bytes 2097157..2097456 to ti\<no>WORD4.xxx.
                t = i * 2 * 1024 * 1024
                If t + 5 > r Then
                    Exit For
                End If
                len = BitConverter.ToInt32(buffer, t + 1)
                ' The first slot with a bad length, an overrun past r or an unknown code ends the
                ' loop, so later slots are ignored.
                If len < 0 OrElse len > 2 * 1024 * 1024 - 5 OrElse t + 5 + len > r OrElse Not filename.ContainsKey(buffer(t)) Then
                    Exit For
                End If
                strname = appPath & "ti\" & pz.<confige>.<no>.FirstOrDefault().Value & filename(buffer(t))
                ffrom = New FileStream(strname, FileMode.Create, FileAccess.Write)
                ffrom.Write(buffer, t + 5, len)
                ffrom.Close()
            Next
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Shrinks the form to a strip at the top left that is 4/9 of the screen width, for example 853
    ''' pixels on a 1920-pixel screen. It then opens panduanform as the first section.
    ''' </summary>
    Private Sub kaoshixuzhishow()
        Try
            Dim ssize = SystemInformation.PrimaryMonitorSize
            Dim screenWidth = ssize.Width
            Me.Width = screenWidth * 4 / 9
            Me.Height = 59
            Me.Left = 0
            Me.Top = -30
            Me.ControlBox = False
            Me.ShowInTaskbar = False
            Me.TopMost = False
            panduanform.Show()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Its signature matches the weituosendnote delegate. It writes the text into Label1 of the
    ''' 考试须知 form.
    ''' </summary>
    Private Sub gettestinfo(ByVal strnote As String)
        Try
            考试须知.Label1.Text = strnote
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Both TextChanged handlers apply the same rule: login is enabled only when neither box is
    ''' empty.
    ''' </summary>
    Private Sub TextBox1_TextChanged(sender As System.Object, e As System.EventArgs) Handles TextBox1.TextChanged
        Try
            If TextBox1.Text <> "" Then
                If TextBox2.Text <> "" Then
                    btnlogin.Enabled = True
                Else
                    btnlogin.Enabled = False
                End If
            Else
                btnlogin.Enabled = False
            End If
        Catch ex As Exception

        End Try
    End Sub
    Private Sub TextBox2_TextChanged(sender As System.Object, e As System.EventArgs) Handles TextBox2.TextChanged
        Try
            If TextBox1.Text <> "" Then
                If TextBox2.Text <> "" Then
                    btnlogin.Enabled = True
                Else
                    btnlogin.Enabled = False
                End If
            Else
                btnlogin.Enabled = False
            End If
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' As a shared WithEvents field, the timer raises Tick on the UI thread, which the DoEvents
    ''' loop in btnlogin_Click keeps serviced.
    ''' </summary>
    Private Shared WithEvents myTimer As New Timer()
    Private Shared exitFlag As Boolean = False

    ''' <summary>
    ''' With tcount at 89, h is 1 and m is 29, so the display shows "01:29". Minutes are not
    ''' zero-padded, so 5 shows as "00:5". After the tick that shows 0, tcount becomes -1 and the
    ''' clock stops.
    ''' </summary>
    Private Shared Sub TimerEventProcessor(ByVal myObject As Object, ByVal myEventArgs As EventArgs) Handles myTimer.Tick
        Try
            h = Int(tcount / 60)
            m = Int(tcount - h * 60)
            学生登录.txttime.Text = "0" & h & ":" & m
            tcount -= 1

            If tcount = -1 Then
                MessageBox.Show("时间到")

                myTimer.Stop()
                exitFlag = True

            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Invoke blocks the caller until doweituosendfile has run on the UI thread. Code 41 selects
    ''' the peizhi.xxx suffix.
    ''' </summary>
    Public Sub sendfile()
        Try
            Dim delegatesendfiles As New sendfiler(AddressOf doweituosendfile)
            Dim ss = 41
            Me.Invoke(delegatesendfiles, New Object() {ss})
        Catch ex As Exception
        End Try
        Return
    End Sub

    ''' <summary>
    ''' Reads at most 4097 bytes, since ReDim 4096 gives 4097 elements. It puts the code byte in
    ''' front and sends len1 + 1 bytes. It loops over partial sends and stops if Send returns 0.
    ''' </summary>
    Public Sub doweituosendfile(ii As Integer)
        Try
            Dim intf As Integer = 0
            Dim bytep() As Byte
            ReDim bytep(4096)
            Dim no As String = pz.<confige>.<no>.FirstOrDefault().Value.Trim()
            Dim path As String
            path = appPath & "ti\" & no & filename(ii)
            Dim ss As FileStream = File.OpenRead(path)
            Dim len1 As Integer = ss.Read(bytep, 0, bytep.Length)
            ss.Close()
            Dim list As New List(Of Byte)
            list.Add(ii)
            list.AddRange(bytep)
            Dim bytes() As Byte = list.ToArray()
            Do While intf < (len1 + 1)
                Dim tt As Integer = socketsend.Send(bytes, intf, len1 + 1 - intf, SocketFlags.None)
                If tt <= 0 Then
                    Exit Sub
                End If
                intf += tt
            Loop
        Catch ex As Exception
            MsgBox("发送文件失败，请通知老师记分!")
        End Try
    End Sub
    '下一题
    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        ' Every section handler follows the same pattern: close the other section forms, kill the
        ' matching Office processes and show the chosen form.
        Try
            If My.Application.OpenForms("xuanzeform") IsNot Nothing Then
                xuanzeform.Close()
            End If
            If My.Application.OpenForms("word") IsNot Nothing Then
                word.Close()
                closeallword()
            End If
            If My.Application.OpenForms("excel") IsNot Nothing Then
                excel.Close()
                closeallexcel()
            End If
            If My.Application.OpenForms("ppt") IsNot Nothing Then
                ppt.Close()
                closeallppt()
            End If
            panduanform.Show()
            Button3.Enabled = True
            Button4.Enabled = True
            Button5.Enabled = True
        Catch ex As Exception
        End Try
    End Sub
    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        Try
            If My.Application.OpenForms("panduanform") IsNot Nothing Then
                panduanform.Close()
            End If
            If My.Application.OpenForms("word") IsNot Nothing Then
                word.Close()
                closeallword()
            End If
            If My.Application.OpenForms("excel") IsNot Nothing Then
                excel.Close()
                closeallexcel()
            End If
            If My.Application.OpenForms("ppt") IsNot Nothing Then
                ppt.Close()
                closeallppt()
            End If
            xuanzeform.Show()
            Button3.Enabled = True
            Button4.Enabled = True
            Button5.Enabled = True
        Catch ex As Exception

        End Try
    End Sub
    Private Sub Button3_Click(sender As System.Object, e As System.EventArgs) Handles Button3.Click
        Try
            Dim di As New DirectoryInfo(appPath)

            For Each fi In di.GetFiles("*.xml")
                My.Computer.FileSystem.DeleteFile(fi.FullName)
            Next
            If My.Application.OpenForms("xuanzeform") IsNot Nothing Then
                xuanzeform.Close()
            End If
            If My.Application.OpenForms("panduanform") IsNot Nothing Then
                panduanform.Close()
            End If
            If My.Application.OpenForms("excel") IsNot Nothing Then
                excel.Close()
                closeallexcel()
            End If
            If My.Application.OpenForms("ppt") IsNot Nothing Then
                ppt.Close()
                closeallppt()
            End If
            ' The button of the section now open is disabled, so it cannot be reopened while it is
            ' showing.
            word.Show()
            Button3.Enabled = False
            Button4.Enabled = True
            Button5.Enabled = True
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Button6_Click(sender As System.Object, e As System.EventArgs) Handles Button6.Click
        Try
            Dim di As New DirectoryInfo(appPath)
            Dim zpath As String
            For Each fi In di.GetFiles("*.xml")
                My.Computer.FileSystem.DeleteFile(fi.FullName)
            Next
            Button1.Enabled = True
            Button2.Enabled = True
            Button3.Enabled = True
            Button4.Enabled = True
            Button5.Enabled = True


            ' TextBox1 now holds the full prefix, so this loads the paper's own peizhi.xxx, whose
            ' section flags read "0" until a section is done.
            zpath = appPath & "ti\" & TextBox1.Text.Trim & "peizhi.xxx"
            pz = XDocument.Load(zpath)
            ' Unfinished sections only trigger a warning, and the submit prompt still follows.
            If pz.<confige>.<panduan>.FirstOrDefault().Value = "0" Then
                MsgBox("判断题没有完成！")
            End If
            If pz.<confige>.<xuanze>.FirstOrDefault().Value = "0" Then
                MsgBox("选择题没有完成！")
            End If
            If pz.<confige>.<word>.FirstOrDefault().Value = "0" Then
                MsgBox("word题没有完成！")
            End If
            If pz.<confige>.<excel>.FirstOrDefault().Value = "0" Then
                MsgBox("excel题没有完成！")
            End If
            If pz.<confige>.<ppt>.FirstOrDefault().Value = "0" Then
                MsgBox("ppt题没有完成！")
            End If
            Dim i As Integer = MsgBox("是否提交？提交后不能重做！", MsgBoxStyle.YesNo, "下一题")
            Select Case i
                ' Submitting closes every section form and Office process before 提交试卷 is shown.
                Case vbYes
                    If My.Application.OpenForms("xuanzeform") IsNot Nothing Then
                        xuanzeform.Close()
                    End If
                    If My.Application.OpenForms("panduanform") IsNot Nothing Then
                        panduanform.Close()
                    End If
                    If My.Application.OpenForms("word") IsNot Nothing Then
                        word.Close()
                        closeallword()
                    End If
                    If My.Application.OpenForms("excel") IsNot Nothing Then
                        excel.Close()
                        closeallexcel()
                    End If
                    If My.Application.OpenForms("ppt") IsNot Nothing Then
                        ppt.Close()
                        closeallppt()
                    End If
                    提交试卷.Show()
                Case vbNo

            End Select
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Button4_Click(sender As System.Object, e As System.EventArgs) Handles Button4.Click
        Try
            Dim di As New DirectoryInfo(appPath)
            For Each fi In di.GetFiles("*.xml")
                My.Computer.FileSystem.DeleteFile(fi.FullName)
            Next
            If My.Application.OpenForms("xuanzeform") IsNot Nothing Then
                xuanzeform.Close()
            End If
            If My.Application.OpenForms("panduanform") IsNot Nothing Then
                panduanform.Close()
            End If
            If My.Application.OpenForms("word") IsNot Nothing Then
                word.Close()
                closeallword()
            End If
            If My.Application.OpenForms("ppt") IsNot Nothing Then
                ppt.Close()
                closeallppt()
            End If
            excel.Show()
            Button3.Enabled = True
            Button4.Enabled = False
            Button5.Enabled = True
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Button5_Click(sender As System.Object, e As System.EventArgs) Handles Button5.Click
        Try
            Dim di As New DirectoryInfo(appPath)
            For Each fi In di.GetFiles("*.xml")
                My.Computer.FileSystem.DeleteFile(fi.FullName)
            Next
            If My.Application.OpenForms("xuanzeform") IsNot Nothing Then
                xuanzeform.Close()
            End If
            If My.Application.OpenForms("panduanform") IsNot Nothing Then
                panduanform.Close()
            End If
            If My.Application.OpenForms("word") IsNot Nothing Then
                word.Close()
                closeallword()
            End If
            If My.Application.OpenForms("excel") IsNot Nothing Then
                excel.Close()
                closeallexcel()
            End If
            ppt.Show()
            Button3.Enabled = True
            Button4.Enabled = True
            Button5.Enabled = False
        Catch ex As Exception
        End Try
    End Sub
    Private Sub closeallword()
        Try
            ' GetProcessesByName returns every process with this name, not only those this program
            ' opened. An exception from any Kill ends the loop, because the Try wraps the whole
            ' loop.
            Dim AllProcess() As Process = Process.GetProcessesByName("WINWORD")
            Dim iii As Integer
            For iii = 0 To AllProcess.Count - 1

                AllProcess(iii).Kill()
            Next
        Catch ex As Exception
        End Try
    End Sub
    Private Sub closeallexcel()
        Try
            ' Same pattern as closeallword, applied to EXCEL processes.
            Dim AllProcess() As Process = Process.GetProcessesByName("EXCEL")
            Dim iii As Integer
            For iii = 0 To AllProcess.Count - 1

                AllProcess(iii).Kill()
            Next
        Catch ex As Exception
        End Try
    End Sub
    Private Sub closeallppt()
        Try
            ' Same pattern as closeallword, applied to POWERPNT processes.
            Dim AllProcess() As Process = Process.GetProcessesByName("POWERPNT")
            Dim iii As Integer
            For iii = 0 To AllProcess.Count - 1

                AllProcess(iii).Kill()
            Next
        Catch ex As Exception
        End Try
    End Sub
End Class
