''' <summary>Signing in, drawing a paper, the countdown and the true/false and choice sections.</summary>
Public Class SectionTests
    Inherits ExamTest

    <Fact>
    Public Sub LoginDrawsAPaperAndOpensTheTrueFalseSection()
        Login("1001", "张三")
        Dim prefix = Forms.学生登录.TextBox1.Text
        ' The number is followed by three digits from 1 to 4, one per Office task: TaskTests picks
        ' the start files by them, so prefix 1001213 opens Word set 2, Excel set 1 and PowerPoint
        ' set 3.
        Assert.Matches("^1001[1-4]{3}$", prefix)
        Dim paper = XDocument.Load(Folder & "ti/" & prefix & "ti.xxx")
        ' Each h holds the index of a drawn question in its bank.
        Dim panduan = paper.<ti>.<panduan>.<ti>.<h>.Select(Function(h) CInt(h.Value)).ToList()
        Dim xuanze = paper.<ti>.<xuanze>.<ti>.<h>.Select(Function(h) CInt(h.Value)).ToList()
        ' Distinct and total counts are checked together, since a count alone would let a question
        ' repeat.
        Assert.Equal(10, panduan.Distinct().Count())
        Assert.Equal(10, panduan.Count)
        Assert.All(panduan, Sub(n) Assert.InRange(n, 0, 739))
        Assert.Equal(20, xuanze.Distinct().Count())
        Assert.Equal(20, xuanze.Count)
        Assert.All(xuanze, Sub(n) Assert.InRange(n, 0, 809))
        ' With ti.xxx and peizhi.xxx these make nine files per student, the count the resume test
        ' checks.
        For Each name In {"word.docx", "WORD4.xxx", "excel.xlsx", "EXCEL4.xxx", "ppt.pptx", "PPT4.xxx", "wordbg.jpg"}
            Assert.True(File.Exists(Folder & "ti/" & prefix & name), name)
        Next
        Assert.Equal("张三", Pz(prefix).<name>.Value)
        Assert.Equal("127.0.0.1", Pz(prefix).<serverip>.Value)
        ' loginn holds the three drawn digits, the prefix without the number.
        Assert.Equal(prefix.Substring(4), Pz(prefix).<loginn>.Value)
        Assert.True(Forms.学生登录.Button6.Visible)
        Assert.NotNull(Application.OpenForms("panduanform"))
    End Sub

    <Fact>
    Public Sub LoginNeedsIpIniAndRefusesAHandedInPaper()
        File.Delete(Folder & "ip.ini")
        Assert.Equal({"ip.ini文件不存在"}, Login("1001", "张三"))
        ' Without ip.ini login stops before anything is written into ti.
        Assert.Empty(Directory.GetFiles(Folder & "ti"))
        File.WriteAllText(Folder & "ip.ini", "127.0.0.1")
        ' A peizhi.xxx2 whose name starts with the student's number marks a handed-in paper,
        ' whatever digits follow.
        File.WriteAllText(Folder & "ti/1001123peizhi.xxx2", "<confige/>")
        Assert.Equal({"你已经完成了考试,可以离开考场了。"}, Login("1001", "张三"))
        Assert.Single(Directory.GetFiles(Folder & "ti"))
    End Sub

    <Fact>
    Public Sub SigningInAgainOffersToGoOn()
        Login("1001", "张三")
        Dim first = Forms.学生登录.TextBox1.Text
        ' Dispose closes every form so Login can run again; the paper files stay in ti.
        Dispose()
        ' Yes with the whole paper there: the same paper goes on.
        Assert.Equal("检测到已经开始过了考试，继续考试吗？", Login("1001", "张三", DialogResult.Yes)(0))
        Assert.Equal(first, Forms.学生登录.TextBox1.Text)
        Dispose()
        ' Yes with a file missing: the paper is drawn again.
        File.Delete(Folder & "ti/" & first & "ppt.pptx")
        Assert.Contains("考试试卷被破坏，重新抽题", Login("1001", "张三", DialogResult.Yes))
        ' The redrawn paper again has nine files, so the damaged one was replaced in full.
        Assert.Equal(9, Directory.GetFiles(Folder & "ti", "1001*").Length)
        Dispose()
        ' No: everything of that student is deleted and a new paper drawn.
        File.WriteAllText(Folder & "ti/1001old.txt", "")
        Login("1001", "张三", DialogResult.No)
        Assert.False(File.Exists(Folder & "ti/1001old.txt"))
        Assert.Equal(9, Directory.GetFiles(Folder & "ti", "1001*").Length)
    End Sub

    <Fact>
    Public Sub TrueFalseSectionCountsRightAnswersAndKeepsThem()
        Login("1001", "张三")
        Dim prefix = Forms.学生登录.TextBox1.Text
        Dim section = Forms.panduanform
        Dim firstRight As RadioButton = Nothing
        For i = 0 To 9
            ' tihao is the row of the current question, and column 2 holds its key: A means
            ' RadioButton1, any other key RadioButton2.
            Dim right = If(CStr(section.DataGridView1.Rows(CInt(Field(section, "tihao"))).Cells(2).Value) = "A", section.RadioButton1, section.RadioButton2)
            ' The first six answers are right and the last four wrong, giving 6.
            Dim pick = If(i < 6, right, If(right Is section.RadioButton1, section.RadioButton2, section.RadioButton1))
            If i = 0 Then firstRight = right
            pick.PerformClick()
            section.Button1.PerformClick()
        Next
        Assert.Equal("6", Pz(prefix).<panduan>.Value)
        Assert.NotNull(Application.OpenForms("xuanzeform"))
        ' The first instance was closed, so the default instance is made anew; the checked answer
        ' can only come back from the saved paper.
        Dim again = Forms.panduanform
        again.Show()
        Assert.True(If(firstRight.Name = "RadioButton1", again.RadioButton1, again.RadioButton2).Checked)
    End Sub

    <Fact>
    Public Sub ChoiceSectionCountsRightAnswersAndOpensTheWordTask()
        Login("1001", "张三")
        Dim prefix = Forms.学生登录.TextBox1.Text
        Dim section = Forms.xuanzeform
        section.Show()
        Dim options = {section.RadioButton1, section.RadioButton2, section.RadioButton3, section.RadioButton4}
        Dim firstRight = -1
        For i = 0 To 19
            Dim right = "ABCD".IndexOf(CStr(section.DataGridView1.Rows(CInt(Field(section, "tihao"))).Cells(2).Value))
            If i = 0 Then firstRight = right
            ' The wrong pick is the next option round: key D gives index 3, and (3 + 1) Mod 4
            ' picks A.
            options(If(i < 15, right, (right + 1) Mod 4)).PerformClick()
            section.Button1.PerformClick()
        Next
        Assert.Equal("15", Pz(prefix).<xuanze>.Value)
        Assert.NotNull(Application.OpenForms("word"))
        Dim again = Forms.xuanzeform
        again.Show()
        Assert.True({again.RadioButton1, again.RadioButton2, again.RadioButton3, again.RadioButton4}(firstRight).Checked)
    End Sub

    <Fact>
    Public Sub CountdownLowersTheTimeEachTickAndEndsAtMinusOne()
        Dim login = Forms.学生登录
        login.Show()
        ' The tick handler is private and shared, so it is invoked directly with no sender and no
        ' timer running.
        Dim tick = GetType(学生登录).GetMethod("TimerEventProcessor", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)
        tick.Invoke(Nothing, {Nothing, EventArgs.Empty})
        ' The harness sets tcount to 89; 89 seconds shows as 01:29 while the counter drops to 88.
        Assert.Equal("01:29", login.txttime.Text)
        Assert.Equal(88, GetShared("tcount"))
        SetShared("tcount", 0)
        ' At 0 the tick shows 时间到, goes to -1 and sets exitFlag, the flag that lets the login's
        ' wait loop go.
        Assert.Equal({"时间到"}, Run(Sub() tick.Invoke(Nothing, {Nothing, EventArgs.Empty})))
        Assert.Equal(-1, GetShared("tcount"))
        Assert.True(CBool(GetShared("exitFlag")))
    End Sub

    <Fact>
    Public Sub SecondChoiceFormMarksItsQuestionsAndOpensTheExamForm()
        Login("1001", "张三")
        Dim prefix = Forms.学生登录.TextBox1.Text
        Dim form = Forms.考试界面2
        form.Show()
        Dim bank = XDocument.Load(Folder & "config/xuanze.xxx")
        Dim options = {form.RadioButton1, form.RadioButton2, form.RadioButton3, form.RadioButton4}
        For i = 1 To 21
            Assert.Null(Application.OpenForms("考试界面"))
            ' The form shows only the question text, so its key is found in the bank by that text.
            Dim right = "ABCD".IndexOf(bank.<xuanzes>.<xuanze>.First(Function(q) q.<timu>.Value = form.labTimu.Text).<key>.Value)
            ' Twenty presses are right and the twenty-first wrong; the exam form stays closed
            ' until after that last one, and the score is 20.
            options(If(i < 21, right, (right + 1) Mod 4)).PerformClick()
            form.Button1.PerformClick()
        Next
        Assert.Equal("20", Pz(prefix).<xuanze>.Value)
        Dim exam = CType(Application.OpenForms("考试界面"), 考试界面)
        Assert.Contains("制表符", exam.TextBox1.Text)
    End Sub

    <Theory>
    <InlineData("panduanform")>
    <InlineData("xuanzeform")>
    <InlineData("考试界面2")>
    <InlineData("考试界面")>
    <InlineData("word")>
    <InlineData("excel")>
    <InlineData("ppt")>
    Public Sub ASectionThatCannotReadThePaperSaysWhy(section As String)
        Login("1001", "张三")
        Dim prefix = Forms.学生登录.TextBox1.Text
        ' Closing the section opened at login lets the chosen form be shown without it.
        Forms.panduanform.Close()
        File.Delete(Folder & "ti/" & prefix & "peizhi.xxx")
        Dim said = Run(Sub() SectionForm(section).Show())
        ' Only a message naming the missing config file is required, whatever else is said.
        Assert.Contains(said, Function(text) text.Contains(prefix & "peizhi.xxx"))
    End Sub

    <Theory>
    <InlineData("panduanform", "ti.xxx")>
    <InlineData("xuanzeform", "ti.xxx")>
    <InlineData("考试界面2", "peizhi.xxx")>
    Public Sub AnAnswerThatCannotBeSavedIsReported(section As String, saved As String)
        Login("1001", "张三")
        Dim paper = Folder & "ti/" & Forms.学生登录.TextBox1.Text & saved
        Dim form = SectionForm(section)
        form.Show()
        File.Delete(paper)
        ' A folder with the paper file's name makes saving the answer fail.
        Directory.CreateDirectory(paper)
        Try
            CType(form.Controls.Find("RadioButton1", True)(0), RadioButton).PerformClick()
            ' The failed save must give exactly one message box.
            Assert.Single(Run(Sub() CType(form.Controls.Find("Button1", True)(0), Button).PerformClick()))
        Finally
            ' The folder is removed so later tests find no folder where this paper file goes.
            Directory.Delete(paper)
        End Try
    End Sub
End Class
