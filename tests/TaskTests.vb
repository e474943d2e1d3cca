''' <summary>The Word, Excel and PowerPoint tasks, marked against the shipped answer keys.</summary>
Public Class TaskTests
    Inherits ExamTest

    Private Shared ReadOnly Files As New Dictionary(Of String, String) From {{"word", "word.docx"}, {"excel", "excel.xlsx"}, {"ppt", "ppt.pptx"}}
    Private Shared ReadOnly Keys As New Dictionary(Of String, String) From {{"word", "WORD4.xxx"}, {"excel", "EXCEL4.xxx"}, {"ppt", "PPT4.xxx"}}

    <Theory>
    <InlineData("word", 25)>
    <InlineData("excel", 20)>
    <InlineData("ppt", 10)>
    Public Sub TaskFormMarksTheStudentsFileAndStoresTheScore(task As String, finished As Integer)
        Login("1001", "张三")
        Assert.Equal("0", Mark(task, reopen:=True))
        Assert.Equal(CStr(finished), Mark(task, Folder & "data/" & Files(task)))
    End Sub

    ''' <summary>
    ''' Keys edited against the finished files: scores are capped at 30, 25 and 15; a replaced word
    ''' earns fen / geshu for each formatted run; the chart's title and series must match the key;
    ''' slide text scores only when it matches whole.
    ''' </summary>
    <Theory>
    <InlineData("word", "fen=""", "fen=""9", 30)>
    <InlineData("excel", "fen=""", "fen=""9", 25)>
    <InlineData("ppt", "fen=""", "fen=""9", 15)>
    <InlineData("word", "<geshu>2</geshu></th>", "<geshu>3</geshu></th>", 23)>
    <InlineData("excel", "value=""成绩表""", "value=""成绩""", 18)>
    <InlineData("excel", "value=""A2:B5""", "value=""A1:B5""", 18)>
    <InlineData("ppt", ">课程内容<", ">课程<", 7)>
    Public Sub MarkingRules(task As String, find As String, replacement As String, expected As Integer)
        Login("1001", "张三")
        Assert.Equal(CStr(expected), Mark(task, Folder & "data/" & Files(task), find, replacement))
    End Sub

    ''' <summary>
    ''' Puts the start file of the drawn set (or the given file) in the paper, opens the task's form,
    ''' optionally quits Office and presses 打开 to reopen it, and presses 下一题, which marks it.
    ''' </summary>
    Private Function Mark(task As String, Optional document As String = Nothing, Optional find As String = Nothing, Optional replacement As String = Nothing, Optional reopen As Boolean = False) As String
        Dim prefix = Forms.学生登录.TextBox1.Text
        Dim number = prefix(prefix.Length - 3 + Array.IndexOf({"word", "excel", "ppt"}, task))
        File.Copy(If(document, Folder & task & "/" & number & Files(task)), Folder & "ti/" & prefix & Files(task), True)
        If find IsNot Nothing Then
            Dim key = Folder & "ti/" & prefix & Keys(task)
            Assert.Contains(find, File.ReadAllText(key))
            File.WriteAllText(key, File.ReadAllText(key).Replace(find, replacement))
        End If
        Dim form = CType(Forms.GetType().GetProperty(task).GetValue(Forms, Nothing), Form)
        form.Show()
        Assert.StartsWith("1.", form.Controls("TextBox1").Text)
        If task = "word" Then Assert.NotNull(CType(form.Controls("PictureBox1"), PictureBox).Image)
        If reopen Then
            Dim app = If(task = "excel", "ExcelApp", task & "App")
            Field(form, app).Quit()
            CType(form.Controls("Button2"), Button).PerformClick()
            Assert.NotNull(CallByName(Field(form, app), {"Documents", "Workbooks", "Presentations"}(Array.IndexOf({"word", "excel", "ppt"}, task)), CallType.Get)(1))
        End If
        Run(Sub() CType(form.Controls("Button1"), Button).PerformClick())
        Return Pz(prefix).Element(task).Value
    End Function
End Class
