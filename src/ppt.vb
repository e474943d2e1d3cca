' Runs the PowerPoint part of an exam as a narrow, always-on-top form at the right edge of the
' screen, with PowerPoint opened beside it through COM interop on the student's presentation. On
' load it reads the student number from the login form, loads that student's config and question
' files, and shows the task text. When the form closes, the presentation is saved, exported to
' flat XML and compared part by part with an answer package whose elements carry fen point values.
' The capped score and the new total are written into the config, which is then saved. PowerPoint
' is quit and its processes killed only after grading, because grading needs the open
' presentation.
Imports System.IO
Imports <xmlns:pkg="http://schemas.microsoft.com/office/2006/xmlPackage">
Imports <xmlns:rel="http://schemas.openxmlformats.org/package/2006/relationships">
Imports <xmlns:p="http://schemas.openxmlformats.org/presentationml/2006/main">
Imports <xmlns:a="http://schemas.openxmlformats.org/drawingml/2006/main">
Imports <xmlns:mc="http://schemas.openxmlformats.org/markup-compatibility/2006">
Imports <xmlns:p14="http://schemas.microsoft.com/office/powerpoint/2010/main">

Public Class ppt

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

    Dim testnum As Integer = 0

    Dim wordApp As Microsoft.Office.Interop.Word.Application
    Dim worddoc As Microsoft.Office.Interop.Word.Document

    Dim ExcelApp As Microsoft.Office.Interop.Excel.Application
    Dim excelwkb As Microsoft.Office.Interop.Excel.Workbook


    Dim pptApp As Microsoft.Office.Interop.PowerPoint.Application
    Dim pptpre As Microsoft.Office.Interop.PowerPoint.Presentation

    ''' <summary>
    ''' Set in ppt_Load to the startup folder with a trailing backslash; every file path is built as
    ''' appPath &amp; "ti\" &amp; student number &amp; a suffix.
    ''' </summary>
    Dim appPath As String = ""
    Dim filePath As String = ""
    ''' <summary>
    ''' Right-hand region start computed on load; ppt_LocationChanged reuses it to pin the form.
    ''' </summary>
    Dim formwidth As Integer = 600


    ''' <summary>
    ''' Question document; loadppt shows its ti/caozuo/ppt text in TextBox1.
    ''' </summary>
    Dim xmlti As XDocument

    Public Delegate Sub logininfo()
    ''' <summary>
    ''' Defaults until ppt_Load replaces them with the primary monitor size; loadppt sizes the
    ''' PowerPoint window from these.
    ''' </summary>
    Dim height2 As Double = 600
    Dim width2 As Double = 800


    Dim stunum As String = ""
    Dim stunum2 As String = ""
    ''' <summary>
    ''' Config document holding the section scores panduan, xuanze, word, excel and ppt plus
    ''' zongfen; yueppt writes into it and ppt_close saves it.
    ''' </summary>
    Dim pz As XDocument
    Dim doyueword As Boolean = False
    Dim doyueexcel As Boolean = False
    Dim doyueppt As Boolean = False



    ''' <summary>
    ''' Any failure reading the login form is swallowed and leaves stunum unchanged.
    ''' </summary>
    Private Sub getnum()
        Try
            stunum = 学生登录.TextBox1.Text.Trim
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Runs whenever the form closes, including through Button1; because the grading and saving sit
    ''' in Finally, they run even when saving the presentation fails.
    ''' </summary>
    Private Sub ppt_close(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.FormClosing
        Try
            Try

                Button1.Enabled = False
                ' Reaching Presentations(1) throws when the student has closed PowerPoint or the
                ' presentation, which routes to the Catch.
                Dim slide As Microsoft.Office.Interop.PowerPoint.Presentation = pptApp.Presentations(1)
                pptpre.Save()
                slide = Nothing
            Catch ex As Exception
                ' Reopens the file from disk so yueppt still has a presentation to export and
                ' grade.
                loadppt()
                testnum = 4
            Finally
                Button1.Enabled = False
                ' Order matters: grading exports pptpre, so it must run before exitppt quits
                ' PowerPoint, and pz is saved last so the file holds the new scores.
                yueppt()
                Me.exitppt()
                Dim pzfilepath As String = appPath & "ti\" & stunum2 & "peizhi.xxx"
                pz.Save(pzfilepath)
            End Try
        Catch ex As Exception

        End Try


    End Sub


    Private Sub ppt_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try

            ' Height leaves 40 pixels at the bottom; a 1920x1080 monitor gives height2 = 1040 and
            ' width2 = 1920.
            height2 = System.Windows.Forms.SystemInformation.PrimaryMonitorSize.Height - 40
            width2 = System.Windows.Forms.SystemInformation.PrimaryMonitorSize.Width


            Me.FormBorderStyle = FormBorderStyle.FixedSingle '使窗体不可调节大小
            ' The form takes the right two ninths of the screen: for width2 = 1920, formwidth =
            ' 1493, Left = 1477 and Width = 426 + 16 = 442, so the right edge lands at 1919.
            formwidth = Int(width2 * 7 / 9)
            Me.Top = 0
            Me.Left = formwidth - 16
            Me.Width = Int(width2 * 2 / 9) + 16 '页面宽度
            Me.Height = height2 '页面高度
            TextBox1.Height = Int(height2 * 2 / 3)
            Me.TopMost = True
            TextBox1.Left = 0
            TextBox1.Width = Me.Width
            ' This later assignment sets the final textbox height, 80% of height2, e.g. 832 for
            ' 1040.
            TextBox1.Height = height2 * 0.8


            appPath = Application.StartupPath
            If Not appPath.EndsWith("\") Then
                appPath = appPath & "\"
            End If


            ' getnum runs through Invoke on the form's thread; it must come before any path is
            ' built, because every file name starts with the student number.
            Dim de As New logininfo(AddressOf getnum)
            Me.Invoke(de)

            stunum2 = stunum
            Dim filename As String = appPath & "ti\" & stunum2 & "peizhi.xxx"
            ' The config and question files must both load; a failure jumps to the Catch, shows
            ' the message, and PowerPoint is never opened.
            pz = XDocument.Load(filename)


            filename = appPath & "ti\" & stunum & "ti.xxx"
            xmlti = XDocument.Load(filename)
            testnum = 1
            ' Button1 stays disabled while PowerPoint starts, so a click cannot close the form and
            ' start grading before the presentation is open.
            Button1.Enabled = False
            loadppt()
            Button1.Enabled = True

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Quits the running PowerPoint and opens the student's file again in a new instance.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            Button1.Enabled = False
            pptApp.Quit()


            loadppt()

            Button1.Enabled = True

        Catch ex As Exception

        End Try

    End Sub




    ''' <summary>
    ''' Close raises FormClosing synchronously, so grading and saving in ppt_close finish before the
    ''' message box appears.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try
            学生登录.Button5.Enabled = True
            Close()
            MsgBox("请点击交卷按钮完成考试。")
        Catch ex As Exception

        End Try
    End Sub

    

    ''' <summary>
    ''' Kills every WINWORD process on the machine, not only ones this form started; errors such as
    ''' access denied are swallowed.
    ''' </summary>
    Private Sub closeallword()


        Try
            Dim p() As System.Diagnostics.Process
            p = System.Diagnostics.Process.GetProcessesByName("WINWORD")
            For i As Integer = 0 To p.Count - 1
                p(i).Kill()
            Next

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Same as closeallword, for every EXCEL process.
    ''' </summary>
    Private Sub closeallexcel()
        Try
            Dim p() As System.Diagnostics.Process
            p = System.Diagnostics.Process.GetProcessesByName("EXCEL")
            For i As Integer = 0 To p.Count - 1
                p(i).Kill()
            Next

        Catch ex As Exception

        End Try
    End Sub


    Private Sub loadppt()
        Try
            ' CreateObject starts a PowerPoint instance; its window is placed at the top-left
            ' corner.
            pptApp = CreateObject("powerpoint.Application")
            With pptApp
                .Visible = Microsoft.Office.Core.MsoTriState.msoTrue
                .WindowState = Microsoft.Office.Interop.PowerPoint.PpWindowState.ppWindowNormal
                .Top = 1
                .Left = 1
                ' PowerPoint fills the area left of this form, as Excel does.
                .Width = width2 * 7 / 9 * 3 / 4
                .Height = height2 * 3 / 4
            End With
            ' The student's working copy is ti\ followed by stunum and ppt.pptx under the startup
            ' folder.
            filePath = appPath & "ti\" & stunum & "ppt.pptx"
            pptpre = pptApp.Presentations.Open(filePath)
            ' Shows the text of the first ti/caozuo/ppt element; any error here or above is
            ' swallowed, leaving pptApp, pptpre and the textbox as they were.
            TextBox1.Text = xmlti.<ti>.<caozuo>.<ppt>.FirstOrDefault.Value
        Catch ex As Exception

        End Try
    End Sub

    Private Sub exitppt()
        Try

            ' Quit is followed by killing every POWERPNT process, which also ends instances that
            ' Quit left running.
            pptApp.Quit()
            Me.closeallppt()

        Catch ex As Exception

        End Try
    End Sub
    Private Sub closeallppt()

        Try
            Dim p() As System.Diagnostics.Process
            p = System.Diagnostics.Process.GetProcessesByName("POWERPNT")
            For i As Integer = 0 To p.Count - 1
                p(i).Kill()
            Next
        Catch ex As Exception

        End Try
    End Sub


    ' yueppt runs On Error Resume Next, so its queries may not capture a local or Me: the
    ' values that they use are kept here, and set where they were declared.
    Private Shared bianhao As String
    Private Sub yueppt()
        ' Any statement that throws is skipped and execution continues with the next one, so a
        ' missing part or attribute usually costs only the points of that check.
        On Error Resume Next

        ' The answer package has the same flat package layout as the export below; elements that
        ' score carry a fen attribute holding their points.
        Dim pb As XDocument = XDocument.Load(appPath & "ti\" & stunum & "PPT4.xxx")
        Dim tis = pb.<pkg:package>.<pkg:part>
        Dim jieguo As Single = 0

        ' Exporting as an XML presentation gives one pkg:part per package part, named by pkg:name,
        ' so both documents can be queried the same way.
        pptpre.SaveAs(appPath & "ppt1.xml", Microsoft.Office.Interop.PowerPoint.PpSaveAsFileType.ppSaveAsXMLPresentation, Microsoft.Office.Core.MsoTriState.msoTriStateMixed)

        pptpre.Close()

        Dim doc As XDocument = XDocument.Load(appPath & "ppt1.xml")
        ' Without the student's saved presentation nothing can be graded, so the score stays as it was.
        If doc Is Nothing Then Exit Sub
        Dim slides = doc.<pkg:package>.<pkg:part>
        Dim han As Single = 0

        For jishu = 1 To 3
            ' bianhao is a String, so 2 becomes "2" and the query looks for
            ' /ppt/slides/_rels/slide2.xml.rels.
            bianhao = jishu
            Dim slidert = From slidenode In tis Where slidenode.@pkg:name = "/ppt/slides/_rels/slide" & bianhao & ".xml.rels" Select slidenode
            Dim slidert2 = From slidenode In slides Where slidenode.@pkg:name = "/ppt/slides/_rels/slide" & bianhao & ".xml.rels" Select slidenode
            If slidert2.Count > 0 Then
                ' Applying @Target to a sequence reads the first Relationship on each side; a
                ' match earns the fen of the answer's last Relationship.
                If slidert2.<pkg:xmlData>.<rel:Relationships>.<rel:Relationship>.@Target = slidert.<pkg:xmlData>.<rel:Relationships>.<rel:Relationship>.@Target Then
                    han = slidert.<pkg:xmlData>.<rel:Relationships>.<rel:Relationship>.LastOrDefault.@fen
                    jieguo += han
                End If
            End If
        Next


        '幻灯片
        For huandengpian = 1 To 3
            bianhao = huandengpian
            ' Only slides still present in the student's file are graded; pn is the matching
            ' answer slide.
            Dim slidenode = (From teststep In slides Where teststep.@pkg:name = "/ppt/slides/slide" & bianhao & ".xml" Select teststep).FirstOrDefault
            If slidenode IsNot Nothing Then
                Dim pn = (From teststep In tis Where teststep.@pkg:name = "/ppt/slides/slide" & bianhao & ".xml" Select teststep).FirstOrDefault

                Dim cSld2 = pn.<pkg:xmlData>.<p:sld>
                Dim cSld = slidenode.<pkg:xmlData>.<p:sld>
                Dim sptree2 As IEnumerable(Of XElement) = cSld2.<p:cSld>.<p:spTree>.<p:sp>
                Dim sptree As IEnumerable(Of XElement) = cSld.<p:cSld>.<p:spTree>.<p:sp>
                '判断段落数的考题
                Dim count2 As Integer = sptree2.Count
                Dim count1 As Integer = sptree.Count
                ' numbercount is the smaller shape count; with 4 answer shapes and 3 student
                ' shapes it is 3, so shapes 1 and 2 are compared below.
                Dim numbercount = IIf(count2 > count1, count1, count2)

                ' Only the first shape is checked here: runs from all its paragraphs are joined
                ' and must equal the non-empty answer text to earn the fen of its first paragraph.
                For i As Integer = 0 To 0
                    Dim shaper2 = sptree2(i).<p:txBody>.<a:p>.<a:r>
                    Dim shaper = sptree(i).<p:txBody>.<a:p>.<a:r>
                    Dim rcount2 As Integer = shaper2.Count
                    Dim rcount As Integer = shaper.Count
                    Dim text2 As String = ""
                    Dim text1 As String = ""
                    For j As Integer = 0 To rcount2 - 1
                        text2 &= shaper2(j).<a:t>.Value
                    Next
                    For k As Integer = 0 To rcount - 1
                        text1 &= shaper(k).<a:t>.Value
                    Next
                    If text2 <> "" And text2 = text1 Then
                        han = sptree2(i).<p:txBody>.<a:p>.@fen
                        jieguo += han
                    End If
                Next

                Dim wenben2 As String = ""
                Dim wenben As String = ""
                Dim duanluofen As Single = 0
                ' Shapes after the first are scored together: texts are concatenated and
                ' first-paragraph fen values summed, and the sum is awarded only if the joined
                ' student text is non-empty and equal, so one differing shape loses all of it.
                For y As Integer = 1 To numbercount - 1
                    Dim duanluo2 = sptree2(y).<p:txBody>.<a:p>.<a:r>
                    Dim duanluo = sptree(y).<p:txBody>.<a:p>.<a:r>
                    Dim dcount2 As Integer = duanluo2.Count
                    Dim dcount As Integer = duanluo.Count
                    Dim dtext2 As String = ""
                    Dim dtext As String = ""
                    For j As Integer = 0 To dcount2 - 1
                        dtext2 &= duanluo2(j).<a:t>.Value
                    Next
                    wenben2 &= dtext2
                    For k As Integer = 0 To dcount - 1
                        dtext &= duanluo(k).<a:t>.Value
                    Next
                    wenben &= dtext
                    duanluofen += CSng(sptree2(y).<p:txBody>.<a:p>.@fen)
                Next
                If wenben <> "" And wenben2 = wenben Then
                    jieguo += duanluofen
                End If

                If huandengpian = 1 Then
                    '动作按钮1

                    If sptree.<p:txBody>.<a:p>.<a:r>.<a:rPr>.<a:hlinkClick>.Count > 0 Then
                        ' Compares the action of the first hyperlink click on any run in slide 1's
                        ' shapes; the answer's first hlinkClick carries the fen.
                        If sptree.<p:txBody>.<a:p>.<a:r>.<a:rPr>.<a:hlinkClick>.@action = sptree2.<p:txBody>.<a:p>.<a:r>.<a:rPr>.<a:hlinkClick>.@action Then
                            han = sptree2.<p:txBody>.<a:p>.<a:r>.<a:rPr>.<a:hlinkClick>.@fen
                            jieguo += han
                        End If
                    End If
                End If

                '判断自定义动作按钮
                If huandengpian = 2 Or huandengpian = 3 Then
                    ' Both slides need a timing node at this depth; the first such node is
                    ' compared once by nodeType and once by presetID, and each match adds the same
                    ' answer fen.
                    If cSld.<p:timing>.<p:tnLst>.<p:par>.<p:cTn>.<p:childTnLst>.<p:seq>.<p:cTn>.<p:childTnLst>.<p:par>.<p:cTn>.<p:childTnLst>.<p:par>.<p:cTn>.<p:childTnLst>.<p:par>.<p:cTn>.Count > 0 And cSld2.<p:timing>.<p:tnLst>.<p:par>.<p:cTn>.<p:childTnLst>.<p:seq>.<p:cTn>.<p:childTnLst>.<p:par>.<p:cTn>.<p:childTnLst>.<p:par>.<p:cTn>.<p:childTnLst>.<p:par>.<p:cTn>.Count > 0 Then

                        If cSld.<p:timing>.<p:tnLst>.<p:par>.<p:cTn>.<p:childTnLst>.<p:seq>.<p:cTn>.<p:childTnLst>.<p:par>.<p:cTn>.<p:childTnLst>.<p:par>.<p:cTn>.<p:childTnLst>.<p:par>.<p:cTn>.FirstOrDefault.@nodeType = cSld2.<p:timing>.<p:tnLst>.<p:par>.<p:cTn>.<p:childTnLst>.<p:seq>.<p:cTn>.<p:childTnLst>.<p:par>.<p:cTn>.<p:childTnLst>.<p:par>.<p:cTn>.<p:childTnLst>.<p:par>.<p:cTn>.FirstOrDefault.@nodeType Then
                            han = cSld2.<p:timing>.<p:tnLst>.<p:par>.<p:cTn>.<p:childTnLst>.<p:seq>.<p:cTn>.<p:childTnLst>.<p:par>.<p:cTn>.<p:childTnLst>.<p:par>.<p:cTn>.<p:childTnLst>.<p:par>.<p:cTn>.FirstOrDefault.@fen
                            jieguo += han
                        End If
                        If cSld.<p:timing>.<p:tnLst>.<p:par>.<p:cTn>.<p:childTnLst>.<p:seq>.<p:cTn>.<p:childTnLst>.<p:par>.<p:cTn>.<p:childTnLst>.<p:par>.<p:cTn>.<p:childTnLst>.<p:par>.<p:cTn>.FirstOrDefault.@presetID = cSld2.<p:timing>.<p:tnLst>.<p:par>.<p:cTn>.<p:childTnLst>.<p:seq>.<p:cTn>.<p:childTnLst>.<p:par>.<p:cTn>.<p:childTnLst>.<p:par>.<p:cTn>.<p:childTnLst>.<p:par>.<p:cTn>.FirstOrDefault.@presetID Then
                            han = cSld2.<p:timing>.<p:tnLst>.<p:par>.<p:cTn>.<p:childTnLst>.<p:seq>.<p:cTn>.<p:childTnLst>.<p:par>.<p:cTn>.<p:childTnLst>.<p:par>.<p:cTn>.<p:childTnLst>.<p:par>.<p:cTn>.FirstOrDefault.@fen
                            jieguo += han
                        End If
                    End If

                    ' Requires at least three shape names on each side and, in both slides, a
                    ' shape whose name starts with the five-character prefix.
                    Dim dongzuo2 = cSld2.<p:cSld>.<p:spTree>.<p:sp>.<p:nvSpPr>.<p:cNvPr>
                    Dim dongzuo = cSld.<p:cSld>.<p:spTree>.<p:sp>.<p:nvSpPr>.<p:cNvPr>
                    If dongzuo.Count >= 3 And dongzuo2.Count >= 3 Then
                        ' Appending "12345" keeps Substring(0, 5) from throwing on short names:
                        ' "ab" becomes "ab123", which simply fails the prefix test.
                        Dim anniu = From dzan In dongzuo Where dzan.@name <> "" And (dzan.@name & "12345").Substring(0, 5) = "动作按钮:" Select dzan
                        If anniu.Count > 0 Then
                            Dim anniu2 = From fennode In dongzuo2 Where fennode.@name <> "" And (fennode.@name & "12345").Substring(0, 5) = "动作按钮:" Select fennode
                            If anniu2.Count > 0 Then
                                ' The fen comes from the answer's first matching shape.
                                han = anniu2.@fen
                                jieguo += han
                            End If
                        End If
                    End If
                End If

                '前后张之间的过渡效果
                Dim guoduimg_s As IEnumerable(Of XElement) = cSld2.<mc:AlternateContent>.<mc:Choice>.<p:transition>
                Dim guoduimg_r As IEnumerable(Of XElement) = cSld.<mc:AlternateContent>.<mc:Choice>.<p:transition>

                If guoduimg_r.Count = 0 Or guoduimg_s.Count = 0 Then
                    ' Without a transition on either side, grading of this slide ends here.
                    Continue For
                End If
                Dim shuliang = guoduimg_r.Count

                ' Each pass compares the same first transitions by p14:dur and by the name of
                ' their first child, the transition type, so a match adds the fen once per
                ' transition element in the student's slide.
                For fen1 = 0 To shuliang - 1
                    If guoduimg_r.Elements.Count > 0 Then
                        If guoduimg_s.@p14:dur = guoduimg_r.@p14:dur And guoduimg_s.Elements.FirstOrDefault.Name.ToString = guoduimg_r.Elements.FirstOrDefault.Name.ToString Then
                            han = guoduimg_s.@fen
                            jieguo += han
                        End If
                    End If
                Next

            End If

        Next

        ' The theme is checked once per presentation by comparing the names of the first theme
        ' part on each side.
        Dim ztheme = slides.<pkg:xmlData>.<a:theme>.FirstOrDefault
        If ztheme IsNot Nothing Then
            Dim ztheme2 = tis.<pkg:xmlData>.<a:theme>.FirstOrDefault
            If ztheme2.@name = ztheme.@name Then
                han = ztheme2.@fen
                jieguo += han
            End If
        End If



        ' Clamps to 0..15: a raw 16.5 becomes 15, and 0.5 or less becomes 0.
        If jieguo > 15 Then jieguo = 15
        If jieguo <= 0.5 Then jieguo = 0

        ' Stored rounded to a whole number, e.g. 7.4 as "7"; the total below reads this rounded
        ' value back.
        pz.<confige>.<ppt>.Value = jieguo.ToString("0")

        Dim pzjds2 As IEnumerable(Of XElement) = pz.<confige>.<zongfen>
        Dim zz As Single = CSng(pz.<confige>.<panduan>.FirstOrDefault.Value) + CSng(pz.<confige>.<xuanze>.FirstOrDefault.Value) + CSng(pz.<confige>.<word>.FirstOrDefault.Value) + CSng(pz.<confige>.<excel>.FirstOrDefault.Value) + CSng(pz.<confige>.<ppt>.FirstOrDefault.Value)
        pzjds2.Value = zz.ToString
        doyueppt = True
        '删除基临时文件
        Me.ProgressBar1.Visible = True
        Me.ProgressBar1.Value = 80
        ' Deletes every .xml file in the startup folder, which removes the ppt1.xml export.
        Dim dir As DirectoryInfo = New DirectoryInfo(Me.appPath)
        For Each t In dir.GetFiles("*.xml")
            My.Computer.FileSystem.DeleteFile(t.FullName)
        Next
    End Sub

    ''' <summary>
    ''' Whenever the form is moved it snaps back to the top and to formwidth - 16, staying pinned at
    ''' the right edge.
    ''' </summary>
    Private Sub ppt_LocationChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.LocationChanged
        Try
            Me.Top = 0
            Me.Left = formwidth - 16

        Catch ex As Exception

        End Try
    End Sub

    Private Sub Button2_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Try
            Try
                ' Accessing Presentations(1) throws if the student closed PowerPoint, and the
                ' Catch then reopens the student's file; if PowerPoint is still open, nothing
                ' happens.
                Dim slide As Microsoft.Office.Interop.PowerPoint.Presentation = pptApp.Presentations(1)
                slide = Nothing
            Catch ex As Exception

                loadppt()
            End Try
        Catch ex As Exception

        End Try
    End Sub
End Class
