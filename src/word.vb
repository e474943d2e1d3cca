' Runs the Word part of an exam as a narrow panel on the right of the screen. It opens the
' candidate's Word document in a Word window to its left and shows the task text and a picture.
' When the panel closes it grades the saved document against a key package and stores the score.
' Load reads the login number from the login form, loads the peizhi and ti XML files for that
' number, then calls loadword to start Word. Every close goes through word_close, which saves the
' document, passes it to yueword for grading, shuts Word down and writes pz back to disk. yueword
' depends on worddoc, appPath, stunum and pz, which Load and loadword set first.
Imports Microsoft.Office.Interop
Imports System.Drawing.Printing
Imports System.Text
Imports System.Xml
Imports System.Xml.Linq
Imports <xmlns:pkg="http://schemas.microsoft.com/office/2006/xmlPackage">
Imports <xmlns:w="http://schemas.openxmlformats.org/wordprocessingml/2006/main">
Imports <xmlns:wp="http://schemas.openxmlformats.org/drawingml/2006/wordprocessingDrawing">
Imports <xmlns:r="http://schemas.openxmlformats.org/officeDocument/2006/relationships">
Imports <xmlns:rel="http://schemas.openxmlformats.org/package/2006/relationships">
''' <summary>
''' Keeps the Word, Excel and PowerPoint interop handles, the sizes taken from the screen, the login
''' numbers and the two XML documents as form state that every handler shares.
''' </summary>
Public Class word
    ''' <summary>
    ''' The axis queries in yueword resolve w:, pkg:, wp:, r: and rel: through the Imports lines,
    ''' not through these XNamespace fields.
    ''' </summary>
    Dim pkg As XNamespace = "http://schemas.microsoft.com/office/2006/xmlPackage"
    Dim w As XNamespace = "http://schemas.openxmlformats.org/wordprocessingml/2006/main"
    Dim wp As XNamespace = "http://schemas.openxmlformats.org/drawingml/2006/wordprocessingDrawing"
    Dim a As XNamespace = "http://schemas.openxmlformats.org/drawingml/2006/main"
    Dim r As XNamespace = "http://schemas.openxmlformats.org/officeDocument/2006/relationships"
    Dim ss As XNamespace = "urn:schemas-microsoft-com:office:spreadsheet"
    Dim x As XNamespace = "urn:schemas-microsoft-com:office:excel"
    Dim p As XNamespace = "http://schemas.openxmlformats.org/presentationml/2006/main"
    Dim p14 As XNamespace = "http://schemas.microsoft.com/office/powerpoint/2010/main"
    Dim mc As XNamespace = "http://schemas.openxmlformats.org/markup-compatibility/2006"
    ''' <summary>
    ''' Load sets this to 1 once both XML files are read. word_close sets it to 2 when the save
    ''' failed and Word had to be started again.
    ''' </summary>
    Dim testnum As Integer = 0
    ''' <summary>
    ''' loadword sets wordApp and worddoc. worddoc is the document opened from the candidate's
    ''' word.docx, and yueword exports it and closes it.
    ''' </summary>
    Dim wordApp As Microsoft.Office.Interop.Word.Application
    Dim worddoc As Microsoft.Office.Interop.Word.Document
    Dim ExcelApp As Microsoft.Office.Interop.Excel.Application
    Dim excelwkb As Microsoft.Office.Interop.Excel.Workbook

    Dim pptApp As Microsoft.Office.Interop.PowerPoint.Application
    Dim pptpre As Microsoft.Office.Interop.PowerPoint.Presentation

    ''' <summary>
    ''' After Load, appPath always ends with a backslash, so the file names below are appended to it
    ''' directly.
    ''' </summary>
    Dim appPath As String = ""
    Dim filePath As String = ""
    ''' <summary>
    ''' formwidth is seven ninths of the screen width. The form sits just right of that point, and
    ''' word_LocationChanged keeps it there.
    ''' </summary>
    Dim formwidth As Integer = 600
    Dim xmlti As XDocument
    ''' <summary>
    ''' These start at 600 and 800, but Load replaces them with the primary monitor's size, less 40
    ''' pixels of height.
    ''' </summary>
    Dim height2 As Double = 600.0
    Dim width2 As Double = 800.0
    ''' <summary>
    ''' stunum is read from the login form. stunum2 is a copy made in Load and names the peizhi
    ''' file, while stunum names the ti, docx, picture and key files.
    ''' </summary>
    Dim stunum As String = ""
    Dim stunum2 As String = ""
    ''' <summary>
    ''' pz is loaded from peizhi.xxx. yueword writes the score into its confige/word element, and
    ''' word_close saves it.
    ''' </summary>
    Dim pz As XDocument
    ''' <summary>
    ''' yueword sets doyueword to True once it has written a score.
    ''' </summary>
    Dim doyueword As Boolean = False
    Dim doyueexcel As Boolean = False
    Dim doyueppt As Boolean = False

    ''' <summary>
    ''' Attaches the closing handler and the Button2 handler by hand. Button1, Load, LocationChanged
    ''' and PictureBox1 are wired through Handles clauses instead.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        ' All closes pass through word_close, so grading runs whether the candidate presses
        ' Button1 or closes the window.
        AddHandler Me.FormClosing, AddressOf word_close
        AddHandler Button2.Click, AddressOf Button2_Click_1
    End Sub

    ''' <summary>
    ''' Lets jinzhibutton2 and, through logininfo, getnum be passed to Me.Invoke.
    ''' </summary>
    Public Delegate Sub wanchengword()

    ''' <summary>
    ''' Updates the login form's buttons once this part ends: Button3 and Button5 are enabled and
    ''' Button4 is disabled. Any error while reaching that form is ignored.
    ''' </summary>
    Private Sub jinzhibutton2()
        Try          '完成考试后，禁止无关按钮
            学生登录.Button3.Enabled = True
            学生登录.Button4.Enabled = False
            学生登录.Button5.Enabled = True
        Catch ex As Exception

        End Try

    End Sub
    Public Delegate Sub logininfo()

    ''' <summary>
    ''' Trims the login number, so an entry padded with spaces still names the right files.
    ''' </summary>
    Private Sub getnum()
        '登录学号
        stunum = 学生登录.TextBox1.Text.Trim()
    End Sub

    ''' <summary>
    ''' Places the form along the right edge of the screen, loads both per-candidate XML files, then
    ''' opens Word. Button1 stays disabled until loadword returns.
    ''' </summary>
    Private Sub word_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Try
            ' On a 1920x1080 screen, height2 becomes 1040 and width2 becomes 1920.
            Dim s = SystemInformation.PrimaryMonitorSize    '获取屏幕大小
            height2 = s.Height - 40
            width2 = s.Width
            Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle

            ' With width2 at 1920, formwidth is Int(1493.33) = 1493. The form then starts at x
            ' 1477 and is Int(426.67) + 16 = 442 wide, so it reaches the right edge.
            formwidth = Int(width2 * 7 / 9)
            Me.Top = 0
            Me.Left = formwidth - 16
            Me.Width = Int(width2 * 2 / 9) + 16
            Me.Height = height2
            Me.TextBox1.Height = Int(height2 * 2 / 3)
            ' TopMost keeps the task panel in front of the Word window that loadword opens.
            Me.TopMost = True

            TextBox1.Left = 0
            TextBox1.Width = Me.Width
            ' This final height, 0.8 of height2, replaces the two-thirds value set above. With
            ' height2 at 1040 it is 832 pixels.
            TextBox1.Height = height2 * 0.8

            appPath = Application.StartupPath
            If appPath.EndsWith("\") = False Then
                appPath = appPath + "\"
            End If


            '取得考生学号
            Dim d As New logininfo(AddressOf getnum)
            ' Load already runs on the UI thread, so Invoke calls getnum at once. stunum is
            ' therefore set before the file names below are built from it.
            Me.Invoke(d)
            '设置学号2
            stunum2 = stunum
            ' Both files must exist. A failed load jumps to the Catch, which shows the error, and
            ' loadword is never called.
            Dim pzstr = appPath + "ti\" + stunum2 + "peizhi.xxx"
            pz = XDocument.Load(pzstr)

            Dim xmlstr = appPath + "ti\" + stunum + "ti.xxx"
            ' The ti file supplies the task text that loadword shows in TextBox1.
            xmlti = XDocument.Load(xmlstr)

            testnum = 1


            ' Button1 stays disabled while Word starts, so the candidate cannot close and grade
            ' before the document is open.
            Me.Button1.Enabled = False
            loadword()
            Me.Button1.Enabled = True
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Quits the running Word and reopens the document from disk through loadword. Errors, for
    ''' example when the Word instance no longer answers, are swallowed.
    ''' </summary>
    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs)
        Try
            Me.Button1.Enabled = False
            wordApp.Quit()
            loadword()
            Me.Button1.Enabled = True
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Ends this part. It updates the login form's buttons through Invoke, clears TopMost, closes
    ''' the form and then shows the excel form.
    ''' </summary>
    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        Try
            Dim d As New wanchengword(AddressOf jinzhibutton2)
            Me.Invoke(d)

            Me.TopMost = False
            ' Close raises FormClosing and waits for it, so word_close has graded and shut Word
            ' down before excel.Show runs.
            Me.Close()
            excel.Show()
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Save first. If Word is gone the save throws, so the document is reopened. Grading in
    ''' Finally then always has a document to read, and pz is saved last with the score.
    ''' </summary>
    Private Sub word_close(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Button1.Enabled = False
            Dim doc As Microsoft.Office.Interop.Word.Document
            ' Documents(1) is the first open document. If the candidate has closed Word, this call
            ' throws and the Catch reopens the file instead.
            doc = wordApp.Documents(1)
            doc.Save()
            doc = Nothing
        Catch ex As Exception
            loadword()
            ' A value of 2 records that grading ran on the copy reopened from disk, not on the
            ' document that had been open.
            testnum = 2
        Finally
            ' yueword exports and closes worddoc through the live Word instance, so it must run
            ' before exitword quits Word and kills its processes.
            yueword()
            exitword()
            Dim path2 As String = appPath + "ti\" + stunum2 + "peizhi.xxx"
            ' pz is Nothing when Load could not read it; there is then no score to keep.
            If pz IsNot Nothing Then pz.Save(path2)
        End Try
    End Sub

    ''' <summary>
    ''' Starts a new Word instance through COM, sizes it, opens the candidate's word.docx, and shows
    ''' the task text and picture. Every failure is swallowed, so a missing document leaves worddoc
    ''' as it was.
    ''' </summary>
    Private Sub loadword()
        Try
            wordApp = CreateObject("word.Application")
            With wordApp
                .Visible = True
                .WindowState = Microsoft.Office.Interop.Word.WdWindowState.wdWindowStateNormal
                .Top = 1
                .Left = 1
                ' Word fills the area left of this form, as Excel does.
                .Width = width2 * 7 / 9 * 3 / 4
                ' On a 1920x1080 screen the window is 1920 * 7/9 * 3/4 = 1120 wide and 1040 * 3/4
                ' = 780 high, placed at the top-left corner.
                .Height = height2 * 3 / 4
            End With
            filePath = appPath + "ti\" + stunum + "word.docx"
            worddoc = wordApp.Documents.Open(filePath)
            ' Shows the text of the first ti/caozuo/word element. If there is none, FirstOrDefault
            ' gives Nothing, reading Value throws, and the picture step is skipped.
            TextBox1.Text = xmlti.<ti>.<caozuo>.<word>.FirstOrDefault.Value
            Me.PictureBox1.Visible = True
            ' The picture is the file <number>wordbg.jpg in the ti folder, which
            ' SetPictureBoxImage scales to fit PictureBox1.
            SetPictureBoxImage(PictureBox1, System.IO.Path.Combine(Application.StartupPath, "ti", stunum + "wordbg.jpg"))
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' If Documents(1) cannot be read, Word is started and the document reopened.
    ''' </summary>
    Private Sub Button2_Click_1(sender As Object, e As EventArgs)
        Try
            Dim doc As Microsoft.Office.Interop.Word.Document
            ' Reading Documents(1) is enough to test whether Word still answers. The reference is
            ' dropped at once.
            doc = wordApp.Documents(1)
            doc = Nothing
        Catch ex As Exception
            loadword()
        End Try
    End Sub

    ''' <summary>
    ''' Quits Word through COM, then ends every process named WINWORD and hides the picture. If Quit
    ''' throws, the kill step and the hiding are skipped.
    ''' </summary>
    Private Sub exitword()
        Try
            wordApp.Quit()
            closeallword()
            Me.PictureBox1.Visible = False
        Catch ex As Exception

        End Try
    End Sub

    Private Sub closeallword()
        Try
            ' GetProcessesByName matches the executable name without its extension. Each match is
            ' killed in turn, and the first failure ends the loop through the Catch.
            Dim allword = System.Diagnostics.Process.GetProcessesByName("WINWORD")
            For i As Integer = 0 To allword.Count - 1
                allword(i).Kill()
            Next
        Catch ex As Exception

        End Try
    End Sub

    Private Sub closeallexcel()
        Try
            ' Works the same way as closeallword, for every process named EXCEL.
            Dim allexcel = System.Diagnostics.Process.GetProcessesByName("EXCEL")
            For i As Integer = 0 To allexcel.Count - 1
                allexcel(i).Kill()
            Next
        Catch ex As Exception

        End Try
    End Sub

    Private Sub closeallppt()
        Try
            ' Works the same way as closeallword, for every process named POWERPNT.
            Dim allppt = System.Diagnostics.Process.GetProcessesByName("POWERPNT")
            For i As Integer = 0 To allppt.Count - 1
                allppt(i).Kill()
            Next
        Catch ex As Exception

        End Try
    End Sub

    ' yueword runs On Error Resume Next, so its queries may not capture a local or Me: the
    ' values that they use are kept here, and set where they were declared.
    Private Shared thText, pageType, footerStyleId, footerStyleId2, headerStyleId As String
    ''' <summary>
    ''' The stu fields hold elements from the candidate's document and the key fields the matching
    ''' ones from the key. Fields with the 2 suffix serve the checks on the default footer and
    ''' default header.
    ''' </summary>
    Private Shared stuFooterRef, keyFooterRef, stuFooterRel, keyFooterRel, stuFooterRef2, keyFooterRef2, stuFooterRel2, keyFooterRel2, stuHeaderRef, keyHeaderRef, stuHeaderRel, keyHeaderRel, stuDefaultHeader, keyDefaultHeader, stuHeaderRel2, keyHeaderRel2 As XElement
    ''' <summary>
    ''' Grades the candidate's document feature by feature. It compares the candidate's value with
    ''' the key package's value and adds the points stored in the key's fen attribute on a match.
    ''' The total is clamped to 0..30 and written into pz.
    ''' </summary>
    Private Sub yueword()
        ' Any statement that throws, such as a member call on Nothing, is skipped and grading
        ' continues with the next one.
        On Error Resume Next
        ' The key package has the same pkg:package/pkg:part layout as the export. It also has sc,
        ' th, yd and ymyj elements that describe the tasks, and fen attributes that hold points.
        Dim keyDoc As XDocument = XDocument.Load(appPath + "ti\" + stunum + "WORD4.xxx")
        Dim keyParts = keyDoc.<pkg:package>.<pkg:part>
        worddoc.SaveAs(appPath + "word1.xml", 19)
        ' The SaveAs above writes the open document to appPath as word1.xml, in a form the next
        ' load reads as a pkg:package of pkg:part elements. Closing the document afterwards leaves
        ' the file ready to read.
        worddoc.Close()
        Dim stuDoc As XDocument = XDocument.Load(appPath + "word1.xml")
        ' Without the student's saved document nothing can be graded, so the score stays as it was.
        If stuDoc Is Nothing Then Exit Sub
        Dim stuParts = stuDoc.<pkg:package>.<pkg:part>
        Dim score As Single = 0
        ' Elements of w:body are its top-level children: paragraphs, tables and the final sectPr.
        ' Axis queries on these collections reach runs of top-level paragraphs or rows of
        ' top-level tables, not anything nested deeper.
        Dim keyBody = keyParts.<pkg:xmlData>.<w:document>.<w:body>.Elements
        Dim stuBody = stuParts.<pkg:xmlData>.<w:document>.<w:body>.Elements

        '分栏
        Dim stuCols = From num In stuParts.<pkg:xmlData>.<w:document>...<w:cols> Where Not num.@w:num = ""
        ' Columns: w:cols elements anywhere in the document that carry w:num. On a collection, the
        ' attribute axis returns the first value found, so the first w:num of each document is
        ' compared.
        Dim keyCols = From num In keyParts.<pkg:xmlData>.<w:document>...<w:cols> Where Not num.@w:num = ""
        ' A query result is never Nothing, so the Count tests inside are what decide.
        If Not stuCols Is Nothing And Not keyCols Is Nothing Then
            If stuCols.Count > 0 And keyCols.Count > 0 And stuCols.@w:num = keyCols.@w:num Then
                ' The points are the fen of the key's body-level sectPr/w:cols.
                score += CSng(keyParts.<pkg:xmlData>.<w:document>.<w:body>.<w:sectPr>.<w:cols>.@fen)
            End If
        End If
        ' Separator line: any w:cols in the candidate's document with a w:sep attribute earns that
        ' same fen again, whatever the key holds.
        Dim stuSep = From num In stuParts.<pkg:xmlData>.<w:document>...<w:cols> Where Not num.@w:sep = ""
        If stuSep.Count > 0 Then
            score += CSng(keyParts.<pkg:xmlData>.<w:document>.<w:body>.<w:sectPr>.<w:cols>.@fen)
        End If

        '制表符或空格
        If keyDoc.<pkg:package>.<sc>.<sc>.<neirong>.FirstOrDefault.Value = "制表符" Then
            ' The key's first sc/sc/neirong text picks the check. For 制表符, the w:tab elements in
            ' the candidate's top-level runs are counted, and geshu gives the number expected.
            Dim tabCount As Integer = (From t In stuBody.<w:r>.<w:tab> Select t).Count
            Dim tabNeed As Single = CSng(keyDoc.<pkg:package>.<sc>.<sc>.<geshu>.FirstOrDefault.Value)
            ' Points scale with the gap between expected and counted. With geshu 4, three tabs
            ' found and fen 2, the code adds (4 - 3) * 2 / 4 = 0.5. Once the count reaches geshu,
            ' nothing is added.
            If tabNeed > tabCount Then
                score += (tabNeed - tabCount) * CSng(keyDoc.<pkg:package>.<sc>.<sc>.FirstOrDefault.@fen) / tabNeed
            End If
        ElseIf keyDoc.<pkg:package>.<sc>.<sc>.<neirong>.FirstOrDefault.Value = "空格" Then
            ' For 空格, the attribute axis yields the xml:space value of the first top-level run
            ' text that has one, and its characters are counted. Any such attribute makes the
            ' count nonzero; with none it stays 0 and the fen is added.
            Dim spaceCount As Integer = (From t In stuBody.<w:r>.<w:t>.@xml:space Select t).Count
            If spaceCount = 0 Then
                score += CSng(keyDoc.<pkg:package>.<sc>.<sc>.FirstOrDefault.@fen)
            End If
        End If

        '替换
        thText = keyDoc.<pkg:package>.<th>.<th>.<neirong>.FirstOrDefault.Value
        ' Replacement: neirong is the text to look for, and geshu is how many places should hold
        ' it.
        Dim thCount As Single = CSng(keyDoc.<pkg:package>.<th>.<th>.<geshu>.FirstOrDefault.Value)
        ' Each qualifying place earns fen / geshu. With fen 3 and geshu 2, that is 1.5 per place.
        Dim thScore As Single = CSng(keyDoc.<pkg:package>.<th>.<th>.@fen) / thCount
        ' Candidates are the w:t elements of top-level paragraph runs whose text contains thText.
        ' Each index lookup below runs the query again.
        Dim stuReplaced = From tihuan In stuParts.<pkg:xmlData>.<w:document>.<w:body>.<w:p>.<w:r>.<w:t> Where tihuan.Value.Contains(thText) Select tihuan
        For i As Integer = 0 To stuReplaced.Count - 1
            ' A place counts only when its run's w:rPr holds more than two child elements.
            If stuReplaced(i).Parent.<w:rPr>.Elements.Count > 2 Then
                score += thScore
            End If
        Next

        '段落移动
        Dim keyCount As Integer = keyBody.Count
        Dim stuCount As Integer = stuBody.Count
        Dim stuParaIndex As Integer
        Dim keyParaIndex As Integer
        ' weizhi is on the key's yd/yd/w:p and must parse as an integer. Otherwise paraPos stays
        ' 0, no element matches, and no text is collected.
        Dim paraPos As Integer = CInt(keyDoc.<pkg:package>.<yd>.<yd>.<w:p>.@weizhi.Trim())
        Dim stuParaNo As Integer = 1
        Dim keyParaNo As Integer = 1
        Dim stuParaText As String = ""
        Dim keyParaText As String = ""
        For j As Integer = 0 To stuCount - 1
            Dim stuRuns = stuBody(j).<w:r>.<w:t>
            Dim stuRunCount As Integer = stuRuns.Count
            If stuRunCount > 0 Then
                stuParaIndex = j
                If stuParaNo = paraPos Then
                    For k As Integer = 0 To stuRunCount - 1
                        ' All run texts of the chosen element are joined in order, then the loop
                        ' stops.
                        stuParaText += stuRuns(k).Value
                    Next
                    Exit For
                End If
                stuParaNo += 1
            End If
        Next
        For j As Integer = 0 To keyCount - 1
            Dim keyRuns = keyBody(j).<w:r>.<w:t>
            Dim keyRunCount As Integer = keyRuns.Count
            If keyRunCount > 0 Then
                keyParaIndex = j
                If keyParaNo = paraPos Then
                    For k As Integer = 0 To keyRunCount - 1
                        keyParaText += keyRuns(k).Value
                    Next
                    Exit For
                End If
                keyParaNo += 1
            End If
        Next
        ' No points are given unless text was found in both documents.
        If Not stuParaText = "" And Not keyParaText = "" Then
            ' Only the first five characters are compared, after trimming. Appending 12345 keeps
            ' Substring from failing on short text: Hi becomes Hi123 and Hill becomes Hill1, so Hi
            ' matches Hi but not Hill.
            If (stuParaText.Trim() + "12345").Substring(0, 5) = (keyParaText.Trim() + "12345").Substring(0, 5) Then
                ' The points are the fen on the key's yd/yd/w:p/w:r/w:t.
                score += CSng(keyDoc.<pkg:package>.<yd>.<yd>.<w:p>.<w:r>.<w:t>.@fen)
            End If
        End If

        '图片
        Dim stuAnchor = stuBody.<w:r>.<w:drawing>.<wp:anchor>
        If stuAnchor.Count > 0 Then
            ' Picture: checked only when the candidate has a floating picture (wp:anchor) in a
            ' top-level run. Each value read from a collection below comes from the first anchor
            ' that has it.
            Dim keyAnchor = keyBody.<w:r>.<w:drawing>.<wp:anchor>
            Dim keyCx As String = keyAnchor.<wp:extent>.@cx
            Dim keyCy As String = keyAnchor.<wp:extent>.@cy
            Dim keyAlign As String = keyAnchor.<wp:positionH>.<wp:align>.Value
            Dim keyThrough As String = keyAnchor.<wp:wrapThrough>.@wrapText
            Dim keyTight As String = keyAnchor.<wp:wrapTight>.@wrapText
            Dim stuCx As String = stuAnchor.<wp:extent>.@cx
            Dim stuCy As String = stuAnchor.<wp:extent>.@cy
            Dim stuAlign As String = stuAnchor.<wp:positionH>.<wp:align>.Value
            Dim stuThrough As String = stuAnchor.<wp:wrapThrough>.@wrapText
            Dim stuTight As String = stuAnchor.<wp:wrapTight>.@wrapText
            ' Width and height are compared separately, as exact strings. Each earns the extent's
            ' fen, so a fully matching size earns it twice.
            If stuCx = keyCx Then
                score += CSng(keyAnchor.<wp:extent>.@fen)
            End If
            If stuCy = keyCy Then
                score += CSng(keyAnchor.<wp:extent>.@fen)
            End If
            ' Horizontal position compares the text of positionH/align, for example center against
            ' center.
            If stuAlign = keyAlign Then
                score += CSng(keyAnchor.<wp:positionH>.@fen)
            End If
            ' A wrap mode scores only when the candidate has that wrap element and its wrapText
            ' equals the key's. When neither has it, both values are Nothing and the Is Nothing
            ' test withholds the points.
            If stuThrough = keyThrough And Not stuThrough Is Nothing Then
                score += CSng(keyAnchor.<wp:wrapThrough>.@fen)
            End If
            If stuTight = keyTight And Not stuTight Is Nothing Then
                score += CSng(keyAnchor.<wp:wrapTight>.@fen)
            End If
        End If

        '表格
        If stuBody.<w:tr>.Count > 0 Then
            ' Table: the key's first non-empty cell run supplies fen, and cellScore becomes half
            ' of it when the candidate's first non-empty cell text matches after trimming. That
            ' half is added for the text, again when both have the same number of cell paragraphs,
            ' and again when the candidate's rows have no trHeight. With fen 2, a text match and
            ' equal counts give 1 + 1 = 2. A text mismatch keeps cellScore at 0, so the later
            ' additions add nothing.
            Dim cellScore As Single = 0
            Dim keyCellRun = (From wrnode In keyBody.<w:tr>.<w:tc>.<w:p>.<w:r> Where Not wrnode.<w:t>.Value = "" Select wrnode).FirstOrDefault
            If stuBody.<w:tr>.<w:tc>.<w:p>.<w:r>.Count > 0 Then
                Dim stuCellParaCount As Integer = stuBody.<w:tr>.<w:tc>.<w:p>.Count
                Dim keyCellParaCount As Integer = keyBody.<w:tr>.<w:tc>.<w:p>.Count
                Dim stuCellRuns = From wrnode In stuBody.<w:tr>.<w:tc>.<w:p>.<w:r> Where Not wrnode.<w:t>.Value = "" Select wrnode
                If stuCellRuns.<w:t>.Count > 0 Then
                    If stuCellRuns.<w:t>.Value.Trim() = keyCellRun.<w:t>.Value.Trim() Then
                        cellScore = CSng(keyCellRun.@fen) / 2
                    End If
                    score += cellScore
                End If
                If stuCellParaCount = keyCellParaCount Then
                    score += cellScore
                End If
            End If
            ' Vertical cell alignment compares the first vAlign value in each table and pays the
            ' fen of the key's vAlign.
            Dim keyVAlign As String = keyBody.<w:tr>.<w:tc>.<w:tcPr>.<w:vAlign>.@w:val
            If stuBody.<w:tr>.<w:tc>.<w:tcPr>.<w:vAlign>.@w:val = keyVAlign Then
                score += CSng(keyBody.<w:tr>.<w:tc>.<w:tcPr>.<w:vAlign>.@fen)
            End If
            If stuBody.<w:tr>.<w:trPr>.<w:trHeight>.Count > 0 Then
                ' Row height is read from the last row that has a trPr and compared as the raw
                ' w:val string.
                Dim keyRowHeight As String = keyBody.<w:tr>.<w:trPr>.LastOrDefault.<w:trHeight>.@w:val
                If stuBody.<w:tr>.<w:trPr>.LastOrDefault.<w:trHeight>.@w:val = keyRowHeight Then
                    score += CSng(keyBody.<w:tr>.<w:trPr>.LastOrDefault.<w:trHeight>.@fen)
                End If
            Else
                score += cellScore
            End If
        End If

        '段落格式
        If stuBody.<w:pPr>.<w:rPr>.<w:rFonts>.Count > 0 Then
            ' Paragraph format: entered only when some top-level paragraph mark carries rFonts.
            ' Key values come from the first matching element in the key body, and each candidate
            ' value is compared only when the candidate has that element.
            Dim keyJc As String = keyBody.<w:pPr>.<w:jc>.FirstOrDefault.@w:val
            ' The key's font and size are read from paragraph-mark properties (pPr/rPr). The
            ' candidate's are read from run properties further down, and the points come from the
            ' key's first run.
            Dim keyFont As String = keyBody.<w:pPr>.<w:rPr>.<w:rFonts>.FirstOrDefault.@w:eastAsia
            Dim keySize As String = keyBody.<w:pPr>.<w:rPr>.<w:sz>.FirstOrDefault.@w:val
            Dim keyBefore As String = keyBody.<w:pPr>.<w:spacing>.FirstOrDefault.@w:before
            Dim keyAfter As String = keyBody.<w:pPr>.<w:spacing>.FirstOrDefault.@w:afterLines
            If stuBody.<w:pPr>.<w:jc>.Count > 0 Then
                Dim stuJc As String = stuBody.<w:pPr>.<w:jc>.FirstOrDefault.@w:val
                If keyJc = stuJc Then
                    score += CSng(keyBody.<w:pPr>.<w:jc>.FirstOrDefault.@fen)
                End If
            End If
            If stuBody.<w:r>.<w:rPr>.<w:rFonts>.Count > 0 Then
                Dim stuFont As String = stuBody.<w:r>.<w:rPr>.<w:rFonts>.FirstOrDefault.@w:eastAsia
                If keyFont = stuFont Then
                    score += CSng(keyBody.<w:r>.<w:rPr>.<w:rFonts>.FirstOrDefault.@fen)
                End If
            End If
            If stuBody.<w:r>.<w:rPr>.<w:sz>.Count > 0 Then
                Dim stuSize As String = stuBody.<w:r>.<w:rPr>.<w:sz>.FirstOrDefault.@w:val
                If keySize = stuSize Then
                    score += CSng(keyBody.<w:r>.<w:rPr>.<w:sz>.FirstOrDefault.@fen)
                End If
            End If
            If stuBody.<w:pPr>.<w:spacing>.Count > 0 Then
                Dim stuBefore As String = stuBody.<w:pPr>.<w:spacing>.FirstOrDefault.@w:before
                ' A missing candidate value comes back as Nothing, which VB treats as equal to "",
                ' so it earns nothing even when the key also lacks it.
                If stuBefore <> "" Then
                    If keyBefore = stuBefore Then
                        score += CSng(keyBody.<w:pPr>.<w:spacing>.FirstOrDefault.@fen)
                    End If
                End If
            End If
            If stuBody.<w:pPr>.<w:spacing>.Count > 0 Then
                Dim stuAfter As String = stuBody.<w:pPr>.<w:spacing>.FirstOrDefault.@w:afterLines
                If stuAfter <> "" Then
                    If keyAfter = stuAfter Then
                        score += CSng(keyBody.<w:pPr>.<w:spacing>.FirstOrDefault.@fen)
                    End If
                End If
            End If
        End If

        '页边距与纸张
        Dim keyLeft As String = keyBody.<w:pgMar>.@w:left
        ' Margins and paper: body-level pgMar and pgSz belong to the final sectPr. All four
        ' margins pay the same pgMar fen.
        Dim keyRight As String = keyBody.<w:pgMar>.@w:right
        Dim keyTop As String = keyBody.<w:pgMar>.@w:top
        Dim keyBottom As String = keyBody.<w:pgMar>.@w:bottom
        Dim keyPageW As String = keyBody.<w:pgSz>.@w:w
        Dim stuLeft As String = stuBody.<w:pgMar>.@w:left
        Dim stuRight As String = stuBody.<w:pgMar>.@w:right
        Dim stuTop As String = stuBody.<w:pgMar>.@w:top
        Dim stuBottom As String = stuBody.<w:pgMar>.@w:bottom
        Dim stuPageW As String = stuBody.<w:pgSz>.@w:w
        ' A margin scores only when the key's value differs from 1800 (left and right) or 1440
        ' (top and bottom) and the candidate's value equals it. If the key keeps one of those
        ' values, that side gives no points.
        If Not keyLeft = "1800" And keyLeft = stuLeft Then
            score += CSng(keyBody.<w:pgMar>.@fen)
        End If
        If Not keyRight = "1800" And keyRight = stuRight Then
            score += CSng(keyBody.<w:pgMar>.@fen)
        End If
        If Not keyTop = "1440" And keyTop = stuTop Then
            score += CSng(keyBody.<w:pgMar>.@fen)
        End If
        If Not keyBottom = "1440" And keyBottom = stuBottom Then
            score += CSng(keyBody.<w:pgMar>.@fen)
        End If
        ' Page width is compared in whole hundreds, rounded down. 11906 and 11950 both give 119
        ' and match, while 11906 and 12240 give 119 and 122 and do not.
        If Int(CSng(keyPageW) / 100) = Int(CSng(stuPageW) / 100) Then
            score += CSng(keyBody.<w:pgSz>.@fen)
        End If

        '页眉页脚
        pageType = ""
        ' Headers and footers: when ymyj/ymyj/type2 reads 首页不同 the page type is first, otherwise
        ' even. leixing then picks footers (页脚) or headers.
        If keyDoc.<pkg:package>.<ymyj>.<ymyj>.<type2>.Value.Trim() = "首页不同" Then
            pageType = "first"
        Else
            pageType = "even"
        End If
        If keyDoc.<pkg:package>.<ymyj>.<ymyj>.<leixing>.Value.Trim() = "页脚" Then
            ' The reference of that type is searched for anywhere in the body. Its r:id is then
            ' looked up in the document relationships to find the Target of the part.
            stuFooterRef = (From footernumber1 In stuBody...<w:footerReference> Where footernumber1.@w:type = pageType).FirstOrDefault
            keyFooterRef = (From footernumber2 In keyBody...<w:footerReference> Where footernumber2.@w:type = pageType).FirstOrDefault
            If stuFooterRef IsNot Nothing Then
                stuFooterRel = (From footertarget11 In stuParts.<pkg:xmlData>.<rel:Relationships>.Elements Where stuFooterRef.@r:id = footertarget11.@Id).FirstOrDefault
                keyFooterRel = (From footertarget21 In keyParts.<pkg:xmlData>.<rel:Relationships>.Elements Where keyFooterRef.@r:id = footertarget21.@Id).FirstOrDefault
                ' The part is matched on the last 11 characters of Target and of pkg:name, so
                ' Target footer1.xml matches the part /word/footer1.xml. A shorter string makes
                ' Substring throw, and the part is then left unset.
                Dim stuFooterPart = (From w1part1 In stuDoc.<pkg:package>.<pkg:part> Where stuFooterRel.@Target.Substring(stuFooterRel.@Target.Length - 11) = w1part1.@pkg:name.Substring(w1part1.@pkg:name.Length - 11)).FirstOrDefault
                Dim keyFooterPart = (From w1part2 In keyDoc.<pkg:package>.<pkg:part> Where keyFooterRel.@Target.Substring(keyFooterRel.@Target.Length - 11) = w1part2.@pkg:name.Substring(w1part2.@pkg:name.Length - 11)).FirstOrDefault
                If stuFooterPart.<pkg:xmlData>.<w:ftr>.Count > 0 Then
                    ' Footer content may sit in a content control that wraps the paragraph
                    ' (ftr/sdt/sdtContent/p) or that sits inside it (ftr/p/sdt/sdtContent). The
                    ' first form is tried, and the second is used when the footer has no top-level
                    ' sdt.
                    Dim keyFooterParas = keyFooterPart.<pkg:xmlData>.<w:ftr>.<w:sdt>.<w:sdtContent>.<w:p>
                    If keyFooterPart.<pkg:xmlData>.<w:ftr>.<w:sdt>.Count <= 0 Then
                        keyFooterParas = keyFooterPart.<pkg:xmlData>.<w:ftr>.<w:p>.<w:sdt>.<w:sdtContent>
                    End If
                    Dim stuFooterParas = stuFooterPart.<pkg:xmlData>.<w:ftr>.<w:sdt>.<w:sdtContent>.<w:p>
                    If stuFooterPart.<pkg:xmlData>.<w:ftr>.<w:sdt>.Count <= 0 Then
                        stuFooterParas = stuFooterPart.<pkg:xmlData>.<w:ftr>.<w:p>.<w:sdt>.<w:sdtContent>
                    End If
                    ' Text check: the first w:t of each footer's chosen paragraphs must be equal.
                    Dim keyFooterText As String = keyFooterParas.<w:r>.<w:t>.FirstOrDefault.Value
                    Dim keyFooterInstr As String = ""
                    ' The key's field instruction comes from direct runs, or from runs inside a
                    ' nested content control when there are none.
                    If keyFooterParas.<w:r>.<w:instrText>.Count > 0 Then
                        keyFooterInstr = keyFooterParas.<w:r>.<w:instrText>.FirstOrDefault.Value
                    Else
                        keyFooterInstr = keyFooterParas.<w:sdt>.<w:sdtContent>.<w:r>.<w:instrText>.FirstOrDefault.Value
                    End If
                    Dim keyFooterFormat As String = ""
                    If stuFooterParas.<w:r>.<w:t>.Count > 0 Then
                        Dim stuFooterText As String = stuFooterParas.<w:r>.<w:t>.FirstOrDefault.Value
                        If keyFooterText = stuFooterText Then
                            score += CSng(keyFooterParas.<w:r>.<w:t>.FirstOrDefault.@fen)
                        End If
                    End If
                    ' The field instruction is checked only when the key's text fen is 0. A footer
                    ' therefore scores on its text or on its field, not on both.
                    If CSng(keyFooterParas.<w:r>.<w:t>.FirstOrDefault.@fen) = 0 Then
                        If stuFooterParas.<w:r>.<w:instrText>.Count > 0 Then
                            Dim stuFooterInstr As String = ""
                            If stuFooterParas.<w:r>.<w:instrText>.Count > 0 Then
                                stuFooterInstr = stuFooterParas.<w:r>.<w:instrText>.FirstOrDefault.Value
                            Else
                                stuFooterInstr = stuFooterParas.<w:sdt>.<w:sdtContent>.<w:r>.<w:instrText>.FirstOrDefault.Value
                            End If
                            If keyFooterInstr = stuFooterInstr Then
                                score += CSng(keyFooterParas.<w:r>.<w:instrText>.FirstOrDefault.@fen)
                            End If
                        End If
                    End If
                    ' geshi picks what is compared. 对齐格式 compares paragraph alignment (w:jc); any
                    ' other value compares the ascii font of the paragraph mark.
                    If keyDoc.<pkg:package>.<ymyj>.<ymyj>.<geshi>.Value.Trim() = "对齐格式" Then
                        If keyFooterParas.<w:pPr>.<w:jc>.Count > 0 Then
                            keyFooterFormat = keyFooterParas.<w:pPr>.<w:jc>.FirstOrDefault.@w:val
                            If stuFooterParas.<w:pPr>.<w:jc>.Count > 0 Then
                                Dim stuFooterJc As String = stuFooterParas.<w:pPr>.<w:jc>.FirstOrDefault.@w:val
                                If keyFooterFormat = stuFooterJc Then
                                    score += CSng(keyFooterParas.<w:pPr>.<w:jc>.FirstOrDefault.@fen)
                                End If
                            End If
                        Else
                            ' When the chosen key paragraphs have no jc, the key's alignment, and
                            ' the points for it, come from the footer's top-level paragraphs.
                            keyFooterFormat = keyFooterPart.<pkg:xmlData>.<w:ftr>.<w:p>.<w:pPr>.<w:jc>.FirstOrDefault.@w:val
                            If stuFooterParas.<w:pPr>.<w:jc>.Count > 0 Then
                                Dim stuFooterJc2 As String = stuFooterParas.<w:pPr>.<w:jc>.FirstOrDefault.@w:val
                                If keyFooterFormat = stuFooterJc2 Then
                                    score += CSng(keyFooterPart.<pkg:xmlData>.<w:ftr>.<w:p>.<w:pPr>.<w:jc>.FirstOrDefault.@fen)
                                End If
                            End If
                        End If
                        ' The top-level footer paragraphs are compared as a further check, so
                        ' alignment at both levels can add points twice.
                        If stuFooterPart.<pkg:xmlData>.<w:ftr>.<w:p>.<w:pPr>.<w:jc>.Count > 0 And keyFooterPart.<pkg:xmlData>.<w:ftr>.<w:p>.<w:pPr>.<w:jc>.Count > 0 Then
                            Dim stuFooterPartJc As String = stuFooterPart.<pkg:xmlData>.<w:ftr>.<w:p>.<w:pPr>.<w:jc>.FirstOrDefault.@w:val
                            If keyFooterFormat = stuFooterPartJc Then
                                score += CSng(keyFooterPart.<pkg:xmlData>.<w:ftr>.<w:p>.<w:pPr>.<w:jc>.FirstOrDefault.@fen)
                            End If
                        End If
                    Else
                        If keyFooterParas.<w:pPr>.<w:rPr>.Count > 0 Then
                            keyFooterFormat = keyFooterParas.<w:pPr>.<w:rPr>.<w:rFonts>.FirstOrDefault.@w:ascii
                        Else
                            keyFooterFormat = keyFooterPart.<pkg:xmlData>.<w:ftr>.<w:p>.<w:pPr>.<w:rPr>.<w:rFonts>.FirstOrDefault.@w:ascii
                        End If
                        If stuFooterParas.<w:pPr>.<w:rPr>.Count > 0 Then
                            Dim stuFooterFont As String = stuFooterParas.<w:pPr>.<w:rPr>.<w:rFonts>.FirstOrDefault.@w:ascii
                            If keyFooterFormat = stuFooterFont Then
                                score += CSng(keyFooterParas.<w:pPr>.<w:rPr>.FirstOrDefault.@fen)
                            End If
                        End If
                        If stuFooterPart.<pkg:xmlData>.<w:ftr>.<w:p>.<w:pPr>.<w:rPr>.Count > 0 Then
                            Dim stuFooterPartFont As String = stuFooterPart.<pkg:xmlData>.<w:ftr>.<w:p>.<w:pPr>.<w:rPr>.<w:rFonts>.FirstOrDefault.@w:ascii
                            If keyFooterFormat = stuFooterPartFont Then
                                score += CSng(keyFooterParas.<w:pPr>.<w:rPr>.FirstOrDefault.@fen)
                            End If
                        End If
                    End If
                End If
            End If
            ' Default footer: the same lookup is repeated for the reference typed default, on top
            ' of the first or even one.
            stuFooterRef2 = (From footernumber12 In stuBody...<w:footerReference> Where footernumber12.@w:type = "default").FirstOrDefault
            keyFooterRef2 = (From footernumber22 In keyBody...<w:footerReference> Where footernumber22.@w:type = "default").FirstOrDefault
            If stuFooterRef2 IsNot Nothing Then
                stuFooterRel2 = (From footertarget112 In stuParts.<pkg:xmlData>.<rel:Relationships>.Elements Where stuFooterRef2.@r:id = footertarget112.@Id).FirstOrDefault
                keyFooterRel2 = (From footertarget212 In keyParts.<pkg:xmlData>.<rel:Relationships>.Elements Where keyFooterRef2.@r:id = footertarget212.@Id).FirstOrDefault
                Dim stuFooterPart2 = (From w1part12 In stuDoc.<pkg:package>.<pkg:part> Where stuFooterRel2.@Target.Substring(stuFooterRel2.@Target.Length - 11) = w1part12.@pkg:name.Substring(w1part12.@pkg:name.Length - 11)).FirstOrDefault
                Dim keyFooterPart2 = (From w1part22a In keyDoc.<pkg:package>.<pkg:part> Where keyFooterRel2.@Target.Substring(keyFooterRel2.@Target.Length - 11) = w1part22a.@pkg:name.Substring(w1part22a.@pkg:name.Length - 11)).FirstOrDefault
                If stuFooterPart2.<pkg:xmlData>.<w:ftr>.Count > 0 Then
                    ' When there is no top-level sdt, the fallback here is the footer's plain
                    ' top-level paragraphs, not an sdt inside one.
                    Dim stuFooterParas2 = stuFooterPart2.<pkg:xmlData>.<w:ftr>.<w:sdt>.<w:sdtContent>.<w:p>
                    If stuFooterPart2.<pkg:xmlData>.<w:ftr>.<w:sdt>.Count <= 0 Then
                        stuFooterParas2 = stuFooterPart2.<pkg:xmlData>.<w:ftr>.<w:p>
                    End If
                    Dim keyFooterParas2 = keyFooterPart2.<pkg:xmlData>.<w:ftr>.<w:sdt>.<w:sdtContent>.<w:p>
                    If keyFooterPart2.<pkg:xmlData>.<w:ftr>.<w:sdt>.Count <= 0 Then
                        keyFooterParas2 = keyFooterPart2.<pkg:xmlData>.<w:ftr>.<w:p>
                    End If
                    Dim stuFooterFormat2 As String = ""
                    Dim keyFooterFormat2 As String = ""
                    Dim keyFooterText2 As String = keyFooterParas2.<w:r>.<w:t>.FirstOrDefault.Value
                    If stuFooterParas2.<w:r>.<w:t>.Count > 0 Then
                        Dim stuFooterText2 As String = stuFooterParas2.<w:r>.<w:t>.FirstOrDefault.Value
                        If keyFooterText2 = stuFooterText2 Then
                            score += CSng(keyFooterParas2.<w:r>.<w:t>.FirstOrDefault.@fen)
                        End If
                    End If
                    If keyDoc.<pkg:package>.<ymyj>.<ymyj>.<geshi>.Value.Trim() = "对齐格式" Then
                        ' In alignment mode, a candidate paragraph with no jc of its own takes the
                        ' jc of its paragraph style. The style is found by styleId among the
                        ' paragraph styles in the styles part.
                        If stuFooterPart2.<pkg:xmlData>.<w:ftr>.<w:sdt>.Count > 0 Then
                            If stuFooterPart2.<pkg:xmlData>.<w:ftr>.<w:sdt>.<w:sdtContent>.<w:p>.<w:pPr>.Count > 0 Then
                                If stuFooterPart2.<pkg:xmlData>.<w:ftr>.<w:sdt>.<w:sdtContent>.<w:p>.<w:pPr>.<w:jc>.Count = 0 Then
                                    footerStyleId = stuFooterPart2.<pkg:xmlData>.<w:ftr>.<w:sdt>.<w:sdtContent>.<w:p>.<w:pPr>.<w:pStyle>.FirstOrDefault.@w:val
                                    Dim stuFooterStyle = (From pprjc In stuDoc.<pkg:package>.<pkg:part>.<pkg:xmlData>.<w:styles>.<w:style> Where pprjc.@w:styleId = footerStyleId And pprjc.@w:type = "paragraph").FirstOrDefault
                                    stuFooterFormat2 = stuFooterStyle.<w:pPr>.<w:jc>.@w:val
                                Else
                                    stuFooterFormat2 = stuFooterPart2.<pkg:xmlData>.<w:ftr>.<w:sdt>.<w:sdtContent>.<w:p>.<w:pPr>.<w:jc>.FirstOrDefault.@w:val
                                End If
                                If keyFooterPart2.<pkg:xmlData>.<w:ftr>.<w:sdt>.Count > 0 Then
                                    keyFooterFormat2 = keyFooterPart2.<pkg:xmlData>.<w:ftr>.<w:sdt>.<w:sdtContent>.<w:p>.<w:pPr>.<w:jc>.FirstOrDefault.@w:val
                                    ' A match on a non-empty value earns both the key jc's fen and
                                    ' the fen on ymyj/ymyj.
                                    If keyFooterFormat2 = stuFooterFormat2 And Not stuFooterFormat2 = "" Then
                                        score += CSng(keyFooterPart2.<pkg:xmlData>.<w:ftr>.<w:sdt>.<w:sdtContent>.<w:p>.<w:pPr>.<w:jc>.@fen)
                                        score += CSng(keyDoc.<pkg:package>.<ymyj>.<ymyj>.FirstOrDefault.@fen)
                                    End If
                                ElseIf keyFooterPart2.<pkg:xmlData>.<w:ftr>.<w:p>.<w:pPr>.<w:jc>.Count > 0 Then
                                    keyFooterFormat2 = keyFooterPart2.<pkg:xmlData>.<w:ftr>.<w:p>.<w:pPr>.<w:jc>.FirstOrDefault.@w:val
                                    If keyFooterFormat2 = stuFooterFormat2 And Not stuFooterFormat2 = "" Then
                                        score += CSng(keyFooterPart2.<pkg:xmlData>.<w:ftr>.<w:p>.<w:pPr>.<w:jc>.FirstOrDefault.@fen)
                                        score += CSng(keyDoc.<pkg:package>.<ymyj>.<ymyj>.FirstOrDefault.@fen)
                                    End If
                                End If
                            End If
                        Else
                            ' With no content control, a paragraph that has no jc but names a
                            ' style uses the style's jc; otherwise its own jc is used. The jc fen
                            ' needs a top-level jc in the key, and the ymyj fen is added whenever
                            ' the two values agree and are not empty.
                            If stuFooterPart2.<pkg:xmlData>.<w:ftr>.<w:p>.<w:pPr>.<w:jc>.Count = 0 Then
                                If stuFooterPart2.<pkg:xmlData>.<w:ftr>.<w:p>.<w:pPr>.<w:pStyle>.Count > 0 Then
                                    footerStyleId2 = stuFooterPart2.<pkg:xmlData>.<w:ftr>.<w:p>.<w:pPr>.<w:pStyle>.FirstOrDefault.@w:val
                                    Dim stuFooterStyle2 = (From pprjc In stuDoc.<pkg:package>.<pkg:part>.<pkg:xmlData>.<w:styles>.<w:style> Where pprjc.@w:styleId = footerStyleId2 And pprjc.@w:type = "paragraph").FirstOrDefault
                                    stuFooterFormat2 = stuFooterStyle2.<w:pPr>.<w:jc>.@w:val
                                    If keyFooterPart2.<pkg:xmlData>.<w:ftr>.<w:p>.<w:pPr>.<w:jc>.Count > 0 Then
                                        keyFooterFormat2 = keyFooterPart2.<pkg:xmlData>.<w:ftr>.<w:p>.<w:pPr>.<w:jc>.FirstOrDefault.@w:val
                                        If keyFooterFormat2 = stuFooterFormat2 And Not stuFooterFormat2 = "" Then
                                            score += CSng(keyFooterPart2.<pkg:xmlData>.<w:ftr>.<w:p>.<w:pPr>.<w:jc>.FirstOrDefault.@fen)
                                        End If
                                    End If
                                    If keyFooterFormat2 = stuFooterFormat2 And Not stuFooterFormat2 = "" Then
                                        score += CSng(keyDoc.<pkg:package>.<ymyj>.<ymyj>.FirstOrDefault.@fen)
                                    End If
                                End If
                            Else
                                stuFooterFormat2 = stuFooterPart2.<pkg:xmlData>.<w:ftr>.<w:p>.<w:pPr>.<w:jc>.FirstOrDefault.@w:val
                                If keyFooterPart2.<pkg:xmlData>.<w:ftr>.<w:p>.<w:pPr>.<w:jc>.Count > 0 Then
                                    keyFooterFormat2 = keyFooterPart2.<pkg:xmlData>.<w:ftr>.<w:p>.<w:pPr>.<w:jc>.FirstOrDefault.@w:val
                                    If keyFooterFormat2 = stuFooterFormat2 And Not stuFooterFormat2 = "" Then
                                        score += CSng(keyFooterPart2.<pkg:xmlData>.<w:ftr>.<w:p>.<w:pPr>.<w:jc>.FirstOrDefault.@fen)
                                    End If
                                End If
                                If keyFooterFormat2 = stuFooterFormat2 And Not stuFooterFormat2 = "" Then
                                    score += CSng(keyDoc.<pkg:package>.<ymyj>.<ymyj>.FirstOrDefault.@fen)
                                End If
                            End If
                        End If
                    Else
                        ' Font mode compares the paragraph mark's ascii font at the
                        ' content-control level and again at the top level. Each match adds the
                        ' same fen.
                        If keyFooterParas2.<w:pPr>.<w:rPr>.Count > 0 Then
                            keyFooterFormat2 = keyFooterParas2.<w:pPr>.<w:rPr>.<w:rFonts>.FirstOrDefault.@w:ascii
                        Else
                            keyFooterFormat2 = keyFooterPart2.<pkg:xmlData>.<w:ftr>.<w:p>.<w:pPr>.<w:rPr>.<w:rFonts>.FirstOrDefault.@w:ascii
                        End If
                        If stuFooterParas2.<w:pPr>.<w:rPr>.Count > 0 Then
                            stuFooterFormat2 = stuFooterParas2.<w:pPr>.<w:rPr>.<w:rFonts>.FirstOrDefault.@w:ascii
                            If keyFooterFormat2 = stuFooterFormat2 Then
                                score += CSng(keyFooterParas2.<w:pPr>.<w:rPr>.FirstOrDefault.@fen)
                            End If
                        End If
                        If stuFooterPart2.<pkg:xmlData>.<w:ftr>.<w:p>.<w:pPr>.<w:rPr>.Count > 0 Then
                            stuFooterFormat2 = stuFooterPart2.<pkg:xmlData>.<w:ftr>.<w:p>.<w:pPr>.<w:rPr>.<w:rFonts>.FirstOrDefault.@w:ascii
                            If keyFooterFormat2 = stuFooterFormat2 Then
                                score += CSng(keyFooterParas2.<w:pPr>.<w:rPr>.FirstOrDefault.@fen)
                            End If
                        End If
                    End If
                End If
            End If
        Else
            ' Header for the first or even type: it uses the same relationship and 11-character
            ' part lookup as footers, so Target header1.xml matches /word/header1.xml. Header
            ' paragraphs are always the top-level w:p elements.
            stuHeaderRef = (From headernumber1 In stuBody...<w:headerReference> Where headernumber1.@w:type = pageType).FirstOrDefault
            keyHeaderRef = (From headernumber2 In keyBody...<w:headerReference> Where headernumber2.@w:type = pageType).FirstOrDefault
            If stuHeaderRef IsNot Nothing Then
                stuHeaderRel = (From headertarget11 In stuParts.<pkg:xmlData>.<rel:Relationships>.Elements Where stuHeaderRef.@r:id = headertarget11.@Id).FirstOrDefault
                keyHeaderRel = (From headertarget21 In keyParts.<pkg:xmlData>.<rel:Relationships>.Elements Where keyHeaderRef.@r:id = headertarget21.@Id).FirstOrDefault
                Dim stuHeaderPart = (From w1part1 In stuDoc.<pkg:package>.<pkg:part> Where stuHeaderRel.@Target.Substring(stuHeaderRel.@Target.Length - 11) = w1part1.@pkg:name.Substring(w1part1.@pkg:name.Length - 11)).FirstOrDefault
                Dim keyHeaderPart = (From w1part2 In keyDoc.<pkg:package>.<pkg:part> Where keyHeaderRel.@Target.Substring(keyHeaderRel.@Target.Length - 11) = w1part2.@pkg:name.Substring(w1part2.@pkg:name.Length - 11)).FirstOrDefault
                If stuHeaderPart.<pkg:xmlData>.<w:hdr>.Count > 0 Then
                    Dim keyHeaderParas = keyHeaderPart.<pkg:xmlData>.<w:hdr>.<w:p>
                    Dim stuHeaderParas = stuHeaderPart.<pkg:xmlData>.<w:hdr>.<w:p>
                    Dim keyHeaderText As String = keyHeaderParas.<w:r>.<w:t>.FirstOrDefault.Value
                    Dim keyHeaderFormat As String = ""
                    If stuHeaderParas.<w:r>.<w:t>.Count > 0 Then
                        Dim stuHeaderText As String = stuHeaderParas.<w:r>.<w:t>.FirstOrDefault.Value
                        If keyHeaderText = stuHeaderText Then
                            score += CSng(keyHeaderParas.<w:r>.<w:t>.FirstOrDefault.@fen)
                        End If
                    End If
                    Dim keyHeaderInstr As String = ""
                    ' The key's field instruction comes from direct runs if it has any, otherwise
                    ' from a content control inside the paragraph. The candidate's must be in
                    ' direct runs to be compared, and the points are the fen of the key's
                    ' direct-run instrText.
                    If keyHeaderParas.<w:r>.<w:instrText>.Count > 0 Then
                        keyHeaderInstr = keyHeaderParas.<w:r>.<w:instrText>.FirstOrDefault.Value
                        If stuHeaderParas.<w:r>.<w:instrText>.Count > 0 Then
                            Dim stuHeaderInstr As String = ""
                            If stuHeaderParas.<w:r>.<w:instrText>.Count > 0 Then
                                stuHeaderInstr = stuHeaderParas.<w:r>.<w:instrText>.FirstOrDefault.Value
                            Else
                                stuHeaderInstr = stuHeaderParas.<w:sdt>.<w:sdtContent>.<w:r>.<w:instrText>.FirstOrDefault.Value
                            End If
                            If keyHeaderInstr = stuHeaderInstr Then
                                score += CSng(keyHeaderParas.<w:r>.<w:instrText>.FirstOrDefault.@fen)
                            End If
                        End If
                    ElseIf keyHeaderParas.<w:sdt>.Count > 0 Then
                        keyHeaderInstr = keyHeaderParas.<w:sdt>.<w:sdtContent>.<w:r>.<w:instrText>.FirstOrDefault.Value
                        If stuHeaderParas.<w:r>.<w:instrText>.Count > 0 Then
                            Dim stuHeaderInstr As String = ""
                            If stuHeaderParas.<w:r>.<w:instrText>.Count > 0 Then
                                stuHeaderInstr = stuHeaderParas.<w:r>.<w:instrText>.FirstOrDefault.Value
                            Else
                                stuHeaderInstr = stuHeaderParas.<w:sdt>.<w:sdtContent>.<w:r>.<w:instrText>.FirstOrDefault.Value
                            End If
                            If keyHeaderInstr = stuHeaderInstr Then
                                score += CSng(keyHeaderParas.<w:r>.<w:instrText>.FirstOrDefault.@fen)
                            End If
                        End If
                    End If
                    ' As for footers, geshi chooses between comparing alignment and comparing the
                    ' paragraph mark's ascii font.
                    If keyDoc.<pkg:package>.<ymyj>.<ymyj>.<geshi>.Value.Trim() = "对齐格式" Then
                        If keyHeaderParas.<w:pPr>.<w:jc>.Count > 0 Then
                            keyHeaderFormat = keyHeaderParas.<w:pPr>.<w:jc>.FirstOrDefault.@w:val
                        Else
                            keyHeaderFormat = keyHeaderPart.<pkg:xmlData>.<w:hdr>.<w:p>.<w:pPr>.<w:jc>.FirstOrDefault.@w:val
                        End If
                        If stuHeaderParas.<w:pPr>.<w:jc>.Count > 0 Then
                            Dim stuHeaderJc As String = stuHeaderParas.<w:pPr>.<w:jc>.FirstOrDefault.@w:val
                            If keyHeaderFormat = stuHeaderJc Then
                                score += CSng(keyHeaderParas.<w:pPr>.<w:jc>.FirstOrDefault.@fen)
                            End If
                        End If
                        If stuHeaderPart.<pkg:xmlData>.<w:hdr>.<w:p>.<w:pPr>.<w:jc>.Count > 0 Then
                            Dim stuHeaderPartJc As String = stuHeaderPart.<pkg:xmlData>.<w:hdr>.<w:p>.<w:pPr>.<w:jc>.FirstOrDefault.@w:val
                            If keyHeaderFormat = stuHeaderPartJc Then
                                score += CSng(keyHeaderPart.<pkg:xmlData>.<w:hdr>.<w:p>.<w:pPr>.<w:jc>.FirstOrDefault.@fen)
                            End If
                        End If
                    Else
                        If keyHeaderParas.<w:pPr>.<w:rPr>.Count > 0 Then
                            keyHeaderFormat = keyHeaderParas.<w:pPr>.<w:rPr>.<w:rFonts>.FirstOrDefault.@w:ascii
                        Else
                            keyHeaderFormat = keyHeaderPart.<pkg:xmlData>.<w:hdr>.<w:p>.<w:pPr>.<w:rPr>.<w:rFonts>.FirstOrDefault.@w:ascii
                        End If
                        If stuHeaderParas.<w:pPr>.<w:rPr>.Count > 0 Then
                            Dim stuHeaderFont As String = stuHeaderParas.<w:pPr>.<w:rPr>.<w:rFonts>.FirstOrDefault.@w:ascii
                            If keyHeaderFormat = stuHeaderFont Then
                                score += CSng(keyHeaderParas.<w:pPr>.<w:rPr>.FirstOrDefault.@fen)
                            End If
                        End If
                    End If
                End If
            End If
        End If

        '默认页眉
        stuDefaultHeader = (From headernumber12 In stuBody...<w:headerReference> Where headernumber12.@w:type = "default").FirstOrDefault
        ' Default header: checked only when both documents have a header reference typed default.
        ' Matching non-empty first texts earn the text's fen plus the ymyj fen.
        keyDefaultHeader = (From headernumber22 In keyBody...<w:headerReference> Where headernumber22.@w:type = "default").FirstOrDefault
        If Not stuDefaultHeader Is Nothing And Not keyDefaultHeader Is Nothing Then
            stuHeaderRel2 = (From headertarget112 In stuParts.<pkg:xmlData>.<rel:Relationships>.Elements Where stuDefaultHeader.@r:id = headertarget112.@Id).FirstOrDefault
            keyHeaderRel2 = (From headertarget212 In keyParts.<pkg:xmlData>.<rel:Relationships>.Elements Where keyDefaultHeader.@r:id = headertarget212.@Id).FirstOrDefault
            Dim stuHeaderPart2 = (From w1part12 In stuDoc.<pkg:package>.<pkg:part> Where stuHeaderRel2.@Target.Substring(stuHeaderRel2.@Target.Length - 11) = w1part12.@pkg:name.Substring(w1part12.@pkg:name.Length - 11)).FirstOrDefault
            Dim keyHeaderPart2 = (From w1part22a In keyDoc.<pkg:package>.<pkg:part> Where keyHeaderRel2.@Target.Substring(keyHeaderRel2.@Target.Length - 11) = w1part22a.@pkg:name.Substring(w1part22a.@pkg:name.Length - 11)).FirstOrDefault
            If stuHeaderPart2.<pkg:xmlData>.<w:hdr>.Count > 0 Then
                Dim stuHeaderParas2 = stuHeaderPart2.<pkg:xmlData>.<w:hdr>.<w:p>
                Dim keyHeaderParas2 = keyHeaderPart2.<pkg:xmlData>.<w:hdr>.<w:p>
                Dim stuHeaderTexts = stuHeaderParas2.<w:r>.<w:t>
                Dim keyHeaderTexts = keyHeaderParas2.<w:r>.<w:t>
                If keyHeaderTexts.Value = stuHeaderTexts.Value And Not stuHeaderTexts.Value = "" Then
                    score += CSng(keyHeaderTexts.@fen)
                    score += CSng(keyDoc.<pkg:package>.<ymyj>.<ymyj>.FirstOrDefault.@fen)
                End If
                Dim stuHeaderFormat2 As String = ""
                Dim keyHeaderFormat2 As String = ""
                ' In alignment mode, a candidate paragraph with no jc uses its paragraph style's
                ' jc, as in the default footer. Font mode needs paragraph-mark rPr in both
                ' headers.
                If keyDoc.<pkg:package>.<ymyj>.<ymyj>.<geshi>.Value.Trim() = "对齐格式" Then
                    If stuHeaderParas2.<w:pPr>.Count > 0 Then
                        If stuHeaderParas2.<w:pPr>.<w:jc>.Count = 0 Then
                            headerStyleId = stuHeaderParas2.<w:pPr>.<w:pStyle>.FirstOrDefault.@w:val
                            Dim stuHeaderStyle = (From pprjc In stuDoc.<pkg:package>.<pkg:part>.<pkg:xmlData>.<w:styles>.<w:style> Where pprjc.@w:styleId = headerStyleId And pprjc.@w:type = "paragraph").FirstOrDefault
                            stuHeaderFormat2 = stuHeaderStyle.<w:pPr>.<w:jc>.@w:val
                        Else
                            stuHeaderFormat2 = stuHeaderParas2.<w:pPr>.<w:jc>.FirstOrDefault.@w:val
                        End If
                        keyHeaderFormat2 = keyHeaderParas2.<w:pPr>.<w:jc>.FirstOrDefault.@w:val
                        If keyHeaderFormat2 = stuHeaderFormat2 And Not stuHeaderFormat2 = "" Then
                            score += CSng(keyHeaderParas2.<w:pPr>.<w:jc>.FirstOrDefault.@fen)
                        End If
                    End If
                ElseIf keyHeaderParas2.<w:pPr>.<w:rPr>.Count > 0 And stuHeaderParas2.<w:pPr>.<w:rPr>.Count > 0 Then
                    keyHeaderFormat2 = keyHeaderParas2.<w:pPr>.<w:rPr>.<w:rFonts>.FirstOrDefault.@w:ascii
                    stuHeaderFormat2 = stuHeaderParas2.<w:pPr>.<w:rPr>.<w:rFonts>.FirstOrDefault.@w:ascii
                    If keyHeaderFormat2 = stuHeaderFormat2 And Not stuHeaderFormat2 = "" Then
                        score += CSng(keyHeaderParas2.<w:pPr>.<w:rPr>.FirstOrDefault.@fen)
                    End If
                End If
            End If
        End If

        '正文样式
        If stuDoc.<pkg:package>.<pkg:part>.<pkg:xmlData>.<w:styles>.<w:style>.<w:rPr>.<w:rFonts>.Count > 0 Then
            ' Body style: runs when the candidate's styles part has any style with rFonts. The
            ' paragraph styles with styleId a are compared on East Asian font, size, first-line
            ' indent and line spacing. Each match pays the fen of that element in the key style.
            Dim keyNormalStyle = (From wstyle2select In keyDoc.<pkg:package>.<pkg:part>.<pkg:xmlData>.<w:styles>.<w:style> Where wstyle2select.@w:type = "paragraph" And wstyle2select.@w:styleId = "a").FirstOrDefault
            Dim stuNormalStyle = (From wstyle1select In stuDoc.<pkg:package>.<pkg:part>.<pkg:xmlData>.<w:styles>.<w:style> Where wstyle1select.@w:type = "paragraph" And wstyle1select.@w:styleId = "a").FirstOrDefault
            Dim keyStyleFont As String = keyNormalStyle.<w:rPr>.<w:rFonts>.@w:eastAsia
            Dim keyStyleSize As String = keyNormalStyle.<w:rPr>.<w:sz>.@w:val
            Dim keyFirstLine As String = keyNormalStyle.<w:pPr>.<w:ind>.@w:firstLine
            Dim keyLineSpacing As String = keyNormalStyle.<w:pPr>.<w:spacing>.@w:line
            Dim stuStyleFont As String = stuNormalStyle.<w:rPr>.<w:rFonts>.@w:eastAsia
            Dim stuStyleSize As String = stuNormalStyle.<w:rPr>.<w:sz>.@w:val
            Dim stuFirstLine As String = stuNormalStyle.<w:pPr>.<w:ind>.@w:firstLine
            Dim stuLineSpacing As String = stuNormalStyle.<w:pPr>.<w:spacing>.@w:line
            ' An attribute missing from both styles is Nothing on both sides, and the comparison
            ' counts that as equal.
            If keyStyleFont = stuStyleFont Then
                score += CSng(keyNormalStyle.<w:rPr>.<w:rFonts>.@fen)
            End If
            If keyStyleSize = stuStyleSize Then
                score += CSng(keyNormalStyle.<w:rPr>.<w:sz>.@fen)
            End If
            If keyFirstLine = stuFirstLine Then
                score += CSng(keyNormalStyle.<w:pPr>.<w:ind>.@fen)
            End If
            If keyLineSpacing = stuLineSpacing Then
                score += CSng(keyNormalStyle.<w:pPr>.<w:spacing>.@fen)
            End If
        End If

        ' The total is limited to the range 0 to 30, so a sum of 33.5 is stored as 30.
        If score > 30 Then
            score = 30
        End If
        If score < 0 Then
            score = 0
        End If
        ' ToString("0") stores a whole number, so 12.6 becomes 13. word_close saves pz after this
        ' returns.
        pz.<confige>.<word>.Value = score.ToString("0")
        doyueword = True
        ' Every .xml file directly in appPath is deleted, which removes word1.xml together with
        ' any other XML file there.
        Dim dir As New System.IO.DirectoryInfo(appPath)
        For Each xmlFile As System.IO.FileInfo In dir.GetFiles("*.xml")
            My.Computer.FileSystem.DeleteFile(xmlFile.FullName)
        Next
    End Sub

    ''' <summary>
    ''' Puts the form back at the top of the screen at formwidth - 16 whenever it moves. Setting Top
    ''' and Left raises the event again, but the nested call finds nothing left to change.
    ''' </summary>
    Private Sub word_LocationChanged(sender As Object, e As System.EventArgs) Handles Me.LocationChanged
        Try
            Me.Top = 0
            Me.Left = formwidth - 16
        Catch ex As Exception

        End Try
    End Sub

 
 
    ''' <summary>
    ''' Draws the image file into a new bitmap the size of the PictureBox, scaled to keep its
    ''' proportions and placed at the top-left corner, then swaps it in. Disposing the source image
    ''' releases the file, and the previous image is disposed before it is replaced. A failure such
    ''' as a missing file leaves the box unchanged.
    ''' </summary>
    Friend Sub SetPictureBoxImage(ByVal pb As PictureBox, ByVal sFileName As String)
        Try
            Dim bmp As New Bitmap(pb.Width, pb.Height)
            Dim oGraphic As Graphics = Graphics.FromImage(bmp)
            Dim Img As Image
            Img = Image.FromFile(sFileName)
            Dim destRect As New System.Drawing.Rectangle(0, 0, bmp.Width, bmp.Height)
            ' destRect's Width and Height are passed ByRef as properties, so VB copies the fitted
            ' size back into the rectangle after the call.
            GetScaleZoomRect(Img.Width, Img.Height, destRect.Width, destRect.Height)
            oGraphic.DrawImage(Img, destRect)
            Img.Dispose()
            oGraphic.Dispose()
            If pb.Image IsNot Nothing Then pb.Image.Dispose()
            pb.Image = bmp
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Shrinks one destination dimension so the source's aspect ratio fits in the box. The result
    ''' comes back through the ByRef arguments, and the function always returns 0. An 800x600 image
    ''' in a 400x400 box gets height 300; a 300x600 image gets width 200.
    ''' </summary>
    Friend Function GetScaleZoomRect(ByVal nSrcWidth As Integer, ByVal nSrcHeight As Integer, ByRef nDstWidth As Integer, ByRef nDstHeight As Integer)
        Try
            ' If the source is relatively taller than the box, the width is reduced; otherwise the
            ' height is. VB's / divides in floating point, so the ratios are not truncated.
            If (nSrcWidth / nSrcHeight < nDstWidth / nDstHeight) Then
                nDstWidth = CInt(nDstHeight * (nSrcWidth / nSrcHeight))
            Else
                nDstHeight = CInt(nDstWidth * (nSrcHeight / nSrcWidth))
            End If
        Catch ex As Exception

        End Try
        Return 0
    End Function

    ''' <summary>
    ''' The handler has no body, so clicking the picture does nothing.
    ''' </summary>
    Private Sub PictureBox1_Click(sender As System.Object, e As System.EventArgs) Handles PictureBox1.Click

    End Sub

End Class
