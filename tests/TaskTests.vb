Imports System.IO.Compression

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
    ''' Keys (and, where given, the finished files) edited, each edit split by "|": scores are capped
    ''' at 30, 25 and 15; a replaced word earns fen / geshu for each formatted run; the chart's title
    ''' and series must match the key; slide text scores only when it matches whole; a header's field
    ''' code, a header's text and a footer's alignment score only when they are there and match; so
    ''' does a transition's duration.
    ''' </summary>
    <Theory>
    <InlineData("word", "fen=""", "fen=""9", 30)>
    <InlineData("excel", "fen=""", "fen=""9", 25)>
    <InlineData("ppt", "fen=""", "fen=""9", 15)>
    <InlineData("word", "<geshu>2</geshu></th>", "<geshu>3</geshu></th>", 23)>
    <InlineData("excel", "value=""成绩表""", "value=""成绩""", 18)>
    <InlineData("excel", "value=""A2:B5""", "value=""A1:B5""", 18)>
    <InlineData("ppt", ">课程内容<", ">课程<", 7)>
    <InlineData("word", "w:type=""default""|</w:r></w:p></w:hdr>", "w:type=""even""|</w:r><w:r><w:instrText fen=""2"">PAGE</w:instrText></w:r></w:p></w:hdr>", 27, "w:type=""default""|</w:r></w:p></w:hdr>", "w:type=""even""|</w:r><w:r><w:instrText>PAGE</w:instrText></w:r></w:p></w:hdr>")>
    <InlineData("word", "", "", 22, "<w:r><w:t>计算机基础</w:t></w:r></w:p></w:hdr>", "</w:p></w:hdr>")>
    <InlineData("word", "页眉|headerReference|w:hdr", "页脚|footerReference|w:ftr", 23, "headerReference|w:hdr|""center""", "footerReference|w:ftr|""right""")>
    <InlineData("ppt", "p14:dur=""1250""", "p14:dur=""500""", 8)>
    Public Sub MarkingRules(task As String, find As String, replacement As String, expected As Integer, Optional studentFind As String = "", Optional studentReplacement As String = "")
        Login("1001", "张三")
        Assert.Equal(CStr(expected), Mark(task, Folder & "data/" & Files(task), find, replacement, studentFind:=studentFind, studentReplacement:=studentReplacement))
    End Sub

    ''' <summary>When the student's file can't be saved for marking, the score it had stays.</summary>
    <Theory>
    <InlineData("word", "word1.xml", 25)>
    <InlineData("excel", "workbook11.xml", 20)>
    <InlineData("ppt", "ppt1.xml", 10)>
    Public Sub AFileThatCannotBeSavedForMarkingKeepsItsScore(task As String, saved As String, finished As Integer)
        Login("1001", "张三")
        Assert.Equal(CStr(finished), Mark(task, Folder & "data/" & Files(task)))
        Directory.CreateDirectory(Folder & saved)
        Try
            Assert.Equal(CStr(finished), Mark(task, Folder & "data/" & Files(task)))
        Finally
            Directory.Delete(Folder & saved)
        End Try
    End Sub

    ''' <summary>
    ''' Puts the start file of the drawn set (or the given file) in the paper, opens the task's form,
    ''' optionally quits Office and presses 打开 to reopen it, and presses 下一题, which marks it.
    ''' </summary>
    Private Function Mark(task As String, Optional document As String = Nothing, Optional find As String = "", Optional replacement As String = "", Optional reopen As Boolean = False, Optional studentFind As String = "", Optional studentReplacement As String = "") As String
        Dim prefix = Forms.学生登录.TextBox1.Text
        Dim number = prefix(prefix.Length - 3 + Array.IndexOf({"word", "excel", "ppt"}, task))
        Dim work = Folder & "ti/" & prefix & Files(task)
        File.Copy(If(document, Folder & task & "/" & number & Files(task)), work, True)
        Dim key = Folder & "ti/" & prefix & Keys(task)
        For Each edit In Edits(find, replacement)
            Assert.Contains(edit(0), File.ReadAllText(key))
            File.WriteAllText(key, File.ReadAllText(key).Replace(edit(0), edit(1)))
        Next
        For Each edit In Edits(studentFind, studentReplacement)
            Dim found = False
            Using package As New ZipArchive(File.Open(work, FileMode.Open), ZipArchiveMode.Update)
                For Each part In package.Entries
                    Dim text As String
                    Using reader As New StreamReader(part.Open())
                        text = reader.ReadToEnd()
                    End Using
                    If text.Contains(edit(0)) Then
                        found = True
                        Using writer As New StreamWriter(part.Open())
                            writer.BaseStream.SetLength(0)
                            writer.Write(text.Replace(edit(0), edit(1)))
                        End Using
                    End If
                Next
            End Using
            Assert.True(found, edit(0))
        Next
        Dim form = SectionForm(task)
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

    ''' <summary>The finds and their replacements, paired; the pieces of each are split by "|".</summary>
    Private Shared Function Edits(finds As String, replacements As String) As IEnumerable(Of String())
        Return finds.Split("|"c).Zip(replacements.Split("|"c), Function(find, replacement) {find, replacement}).Where(Function(edit) edit(0) <> "")
    End Function
End Class
