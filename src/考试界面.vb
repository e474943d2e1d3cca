' Runs a narrow, always-on-top task panel on the right of the primary screen while Word, Excel or
' PowerPoint opens the student's exam file in the space to its left. Load reads the student number
' from the login form and uses it to find that student's files under the "ti" folder next to the
' executable. It then closes any running Word and opens the Word task. Button1 quits the Office
' instance that matches testnum and reopens it through the matching load routine. The loaders rely
' on appPath, stunum, width2 and height2, which Load sets, so Load must run before any of them.
Imports System.IO.Directory
Imports System.Security.Cryptography
Imports System.Xml.Linq
Imports System.Xml.XPath
Imports Word = Microsoft.Office.Interop.Word
Imports Excel = Microsoft.Office.Interop.Excel
Imports PowerPoint = Microsoft.Office.Interop.PowerPoint


Partial Public Class 考试界面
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
    ''' Picks the application Button1 handles: 1 is Word, 2 is Excel and 3 is PowerPoint. Load sets
    ''' it to 1, and no case handles 4.
    ''' </summary>
    Dim testnum As Integer = 0
    Dim wordApp As Microsoft.Office.Interop.Word.Application
    Dim worddoc As Microsoft.Office.Interop.Word.Document
    Dim ExcelApp As Microsoft.Office.Interop.Excel.Application
    Dim excelwkb As Microsoft.Office.Interop.Excel.Workbook
    Dim pptApp As PowerPoint.Application
    Dim pptpre As PowerPoint.Presentation
    Dim appPath As String = ""
    Dim filePath As String = ""
    ''' <summary>
    ''' Width of the left 7/9 of the screen, where the Office windows go; Load recomputes it, and
    ''' the panel's Left and the LocationChanged handler both derive from it.
    ''' </summary>
    Dim formwidth As Integer = 600
    Dim xmlti As XDocument
    ''' <summary>
    ''' Load overwrites this with the screen height minus 40 and width2 with the full screen width,
    ''' so these defaults apply only before Load runs.
    ''' </summary>
    Dim height2 As Double = 600
    Dim width2 As Double = 800
    Dim stunum As String = ""
    Dim stunum2 As String = ""
    Dim pz As XDocument
    Dim doyueword As Boolean = False
    Dim doyueexcel As Boolean = False
    Dim doyueppt As Boolean = False

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub zhuanhuan(ByRef workbookxml As XDocument)

        Try
            Dim a0 = workbookxml.Elements.Descendants
            Dim i As Integer = 0
            Do While a0(i) IsNot Nothing
                Dim a1 = a0(i).Attributes
                For j = 0 To a1.Count - 1
                    Dim a11 As Object = a1(j).Value
                    If a11 <> ss.ToString Then
                        a0(i).Add(New XElement(a1(j).Name.ToString(), a1(j).Value))
                    End If
                Next
                i += 1
            Loop
            Dim a2 = workbookxml.Elements.Elements 'workbook worksheet 1 table
            Dim c1 = a2.Count
            For i2 = 0 To c1 - 1
                Dim a22 = a2(i2).Elements 'row
                Dim c2 = a22.Count
                For j2 = 0 To c2 - 1
                    Dim a23 = a22(j2).Elements
                    Dim c3 = a23.Count
                    For j3 = 0 To c3 - 1
                        Dim a24 = a23(j3).Elements
                        Dim c4 = a24.Count
                        For j4 = 0 To c4 - 1
                            a24(j4).Add(New XAttribute(ss + "fen", 0))
                        Next
                    Next
                Next
            Next

        Catch ex As Exception
        End Try

    End Sub
    Private Sub getnum()
        ' Trimming the number matters because it becomes the prefix of every exam file name that
        ' Load and the loaders build.
        stunum = 学生登录.TextBox1.Text.Trim
    End Sub

    Private Sub 考试界面_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try


            ' For a 1920x1080 screen, height2 is 1040 and width2 is 1920, so formwidth is
            ' Int(1493.33) = 1493. The panel then gets Left 1477 and Width Int(426.67)+16 = 442,
            ' overlapping the Office area by 16.
            height2 = SystemInformation.PrimaryMonitorSize.Height - 40
            width2 = SystemInformation.PrimaryMonitorSize.Width
            Me.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedSingle

            formwidth = Int(width2 * 7 / 9)
            Me.Top = 60
            Me.Left = formwidth - 16
            Me.Width = Int(width2 * 2 / 9) + 16
            Me.Height = height2
            TextBox1.Height = Int(height2 * 2 / 3)
            Me.TopMost = True
            TextBox1.Left = 0
            TextBox1.Width = Me.Width
            ' Replaces the 2/3 height set above; with height2 = 1040 the text box ends up 832
            ' high.
            TextBox1.Height = height2 * 0.8
            appPath = Application.StartupPath
            ' The trailing backslash lets paths like appPath & "ti\" be built by plain
            ' concatenation.
            If Not appPath.EndsWith("\") Then
                appPath = appPath & "\"
            End If

            ' Invoke runs getnum on the form's UI thread and waits for it, so stunum is set before
            ' the next line copies it.
            Me.Invoke(New logininfo(AddressOf getnum))
            stunum2 = stunum
            ' File names carry the student number as a prefix, so number 1001 reads
            ' ti\1001peizhi.xxx and ti\1001ti.xxx.
            Dim pzpath = appPath & "ti\" & stunum2 & "peizhi.xxx"
            pz = XDocument.Load(pzpath)
            Dim xmlpath = appPath & "ti\" & stunum & "ti.xxx"
            xmlti = XDocument.Load(xmlpath)
            ' Kills running Word processes before loadword creates its own instance.
            closeallword()
            testnum = 1
            ' Disabling the button during the load stops a click from starting another Office
            ' instance while the document is still opening.
            Button1.Enabled = False
            loadword()
            Button1.Enabled = True

        Catch ex As Exception
            ' Any failure, such as a missing file or malformed XML, stops the rest of Load, and
            ' only its message is shown.
            MsgBox(ex.Message)
        End Try
    End Sub

    '下一题
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Try


            ' Each case quits the current instance through interop before the loader creates a new
            ' one. Exceptions here are swallowed without any message.
            Select Case testnum
                Case 1 'word

                    Button1.Enabled = False


                    wordApp.Quit()

                    loadword()
                    Button1.Enabled = True

                Case 2 'excel
                    Button1.Enabled = False
                    ExcelApp.Quit()
                    loadexcel()
                    Button1.Enabled = True
                Case 3 'powerpoint
                    Button1.Enabled = False
                    pptApp.Quit()
                    loadppt()
                    Button1.Enabled = True
                Case 4

            End Select
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Quits through interop first, then kills any WINWORD process that is still running, and hides
    ''' the Word background picture.
    ''' </summary>
    Private Sub exitword()
        Try
            wordApp.Quit()
            closeallword()

            PictureBox1.Visible = False

        Catch ex As Exception

        End Try
    End Sub
    Private Sub closeallword()
        Try
            ' Matches by process name, so every running Word process is killed, not only the one
            ' this form started.
            Dim processes As Process() = Process.GetProcessesByName("WINWORD")
            For i As Integer = 0 To processes.Count - 1
                processes(i).Kill()
            Next
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Pins the form where Load put it, as word_LocationChanged does for the word form.
    ''' </summary>
    Private Sub 考试界面_LocationChanged(sender As Object, e As EventArgs) Handles Me.LocationChanged
        Try
            Me.Top = 60
            Me.Left = formwidth - 16
        Catch ex As Exception
        End Try
    End Sub
    Private Sub loadword()
        Dim xmlNs As XNamespace = ""
        Dim ti = xmlNs.GetName("ti")
        Dim caozuo = xmlNs.GetName("caozuo")
        Dim wordname = xmlNs.GetName("word")
        Try

            ' CreateObject starts a new Word instance. Its window covers 3/4 of the left area in
            ' each direction, so with width2 = 1920 and height2 = 1040 it is 1120 by 780.
            wordApp = CreateObject("word.Application", "")
            With wordApp
                .Visible = True
                .WindowState = Microsoft.Office.Interop.Word.WdWindowState.wdWindowStateNormal
                .Top = 1
                .Left = 1
                .Width = width2 * 7 / 9 * 3 / 4
                .Height = height2 * 3 / 4
            End With

            filePath = appPath & "ti\" & stunum & "word.docx"
            worddoc = wordApp.Documents.Open(filePath)
            ' Task text comes from the first word element under ti/caozuo, with no namespace. If
            ' that element is missing, FirstOrDefault returns Nothing, .Value throws, and the
            ' empty catch leaves the previous text in place.
            TextBox1.Text = xmlti.Elements(ti).Elements(caozuo).Elements(wordname).FirstOrDefault.Value
            PictureBox1.Visible = True
            ' Builds the image path from Application.StartupPath with Path.Combine instead of
            ' appPath, giving ti\<number>wordbg.jpg.
            SetPictureBoxImage(PictureBox1, System.IO.Path.Combine(Application.StartupPath, "ti", stunum & "wordbg.jpg"))

        Catch ex As Exception
        End Try
    End Sub
    Private Sub loadppt()
        Dim xmlNs As XNamespace = ""
        Dim ti = xmlNs.GetName("ti")
        Dim caozuo = xmlNs.GetName("caozuo")
        Dim pptname = xmlNs.GetName("ppt")
        Try

            ' Setup mirrors loadword but sets Visible with an MsoTriState value, because
            ' PowerPoint's Visible is not a Boolean.
            pptApp = CreateObject("powerpoint.Application", "")
            With pptApp
                .Visible = Microsoft.Office.Core.MsoTriState.msoTrue
                .WindowState = Microsoft.Office.Interop.PowerPoint.PpWindowState.ppWindowNormal
                .Top = 1
                .Left = 1
                .Width = width2 * 7 / 9 * 3 / 4
                .Height = height2 * 3 / 4
            End With

            filePath = appPath & "ti\" & stunum & "ppt.pptx"
            pptpre = pptApp.Presentations.Open(filePath)
            TextBox1.Text = xmlti.Elements(ti).Elements(caozuo).Elements(pptname).FirstOrDefault.Value

        Catch ex As Exception
        End Try
    End Sub
    Private Sub loadexcel()
        Dim xmlNs As XNamespace = ""
        Dim ti = xmlNs.GetName("ti")
        Dim caozuo = xmlNs.GetName("caozuo")
        Dim excelname = xmlNs.GetName("excel")
        Try

            ExcelApp = CreateObject("excel.Application", "")
            With ExcelApp
                .Visible = True
                .WindowState = Microsoft.Office.Interop.Excel.XlWindowState.xlNormal
                .Top = 1
                .Left = 1
                .Width = width2 * 7 / 9 * 3 / 4
                .Height = height2 * 3 / 4
            End With


            Dim xladdtc As Integer

            ' AddIns is a one-based COM collection; every add-in is uninstalled before the
            ' workbook opens.
            For xladdtc = 1 To ExcelApp.AddIns.Count
                ExcelApp.AddIns(xladdtc).Installed = False
            Next

            filePath = appPath & "ti\" & stunum & "excel.xlsx"
            excelwkb = ExcelApp.Workbooks.Open(filePath)
            TextBox1.Text = xmlti.Elements(ti).Elements(caozuo).Elements(excelname).FirstOrDefault.Value

        Catch ex As Exception
            ' Unlike the Word and PowerPoint loaders, this one reports its errors to the user.
            MsgBox(ex.Message)
        End Try
    End Sub
    Private Sub exitexcel()

        Try
            ' Quits through interop first, then kills any remaining EXCEL processes by name.
            ExcelApp.Quit()
            closeallexcel()

        Catch ex As Exception
        End Try
    End Sub
    Private Sub closeallexcel()
        Try
            Dim processes As Process() = Process.GetProcessesByName("EXCEL")
            For i As Integer = 0 To processes.Count - 1
                processes(i).Kill()
            Next
        Catch ex As Exception
        End Try
    End Sub

    Private Sub exitppt()
        Try
            pptApp.Quit()
            closeallppt()

        Catch ex As Exception
        End Try
    End Sub
    Private Sub closeallppt()
        Try
            ' POWERPNT is the process name of PowerPoint; as with Word and Excel, every instance
            ' found is killed.
            Dim processes As Process() = Process.GetProcessesByName("POWERPNT")
            For i As Integer = 0 To processes.Count - 1
                processes(i).Kill()
            Next
        Catch ex As Exception
        End Try
    End Sub
End Class
