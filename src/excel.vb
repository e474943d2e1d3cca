' A test form that opens the student's workbook in a new Excel instance beside it, shows the Excel
' task text, and grades the workbook when the form closes. Load reads the student number from the
' login form, loads that student's config (pz) and question file (xmlti), then calls loadexcel,
' which sets the shared ExcelApp and excelwkb. On closing, the workbook is saved and yueexcel
' exports it to SpreadsheetML. yueexcel scores the export against an answer-key file and writes
' the score into pz. Excel is then quit and pz is written back to disk.
Imports System.Xml
Imports System.Xml.Linq
Imports <xmlns:ss="urn:schemas-microsoft-com:office:spreadsheet">
Imports <xmlns:x="urn:schemas-microsoft-com:office:excel">


Public Class excel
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
    ''' Set to 1 once Load has read its files, and to 3 when saving on close failed and Excel had to
    ''' be restarted.
    ''' </summary>
    Dim testnum As Integer = 0
    Private wordApp As Microsoft.Office.Interop.Word.Application
    Private worddoc As Microsoft.Office.Interop.Word.Document
    Private ExcelApp As Microsoft.Office.Interop.Excel.Application
    Private excelwkb As Microsoft.Office.Interop.Excel.Workbook
    Dim pptApp As Microsoft.Office.Interop.PowerPoint.Application
    Dim pptpre As Microsoft.Office.Interop.PowerPoint.Presentation
    Dim appPath As String = ""
    Dim filePath As String = ""
    ''' <summary>
    ''' Left edge of this form plus 16; the Excel window sits to its left. Load recomputes it and
    ''' LocationChanged uses it.
    ''' </summary>
    Dim formwidth As Integer = 600
    Dim xmlti As XDocument
    ''' <summary>
    ''' Both defaults are replaced in Load from the primary monitor size.
    ''' </summary>
    Dim height2 As Double = 600.0
    Dim width2 As Double = 800.0
    ''' <summary>
    ''' Read from the login form through getnum. stunum2 keeps the copy taken at Load, which is used
    ''' for the config path on close.
    ''' </summary>
    Dim stunum As String = ""
    Dim stunum2 As String = ""
    ''' <summary>
    ''' Stays Nothing if its file could not be loaded, and excel_close checks for that.
    ''' </summary>
    Dim pz As XDocument
    Dim doyueword As Boolean = False
    Dim doyueexcel As Boolean = False
    Dim doyueppt As Boolean = False
    ''' <summary>
    ''' Toggles buttons on the login form; Button1_Click runs it through Me.Invoke. Errors are
    ''' swallowed.
    ''' </summary>
    Sub jinzhibutton2()
        Try
            学生登录.Button3.Enabled = True
            学生登录.Button4.Enabled = True
            学生登录.Button5.Enabled = False
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Edits the document in place. First, every attribute is copied to a child element of the same
    ''' name and value, so queries such as .Parent.&lt;ss:StyleID&gt; can read it as an element.
    ''' Then every element four levels below the root gets an ss:fen="0" attribute. Any exception
    ''' ends the method silently.
    ''' </summary>
    Sub zhuanhuan(ByRef workbookxml As XDocument)
        Try
            Dim ele1 = workbookxml.Elements.Descendants
            Dim s1 As Integer
            Dim s2, s3, s4, s5 As Integer
            s1 = 0
            ' VB indexes an IEnumerable with ElementAtOrDefault, so the loop stops when the index
            ' passes the last descendant. Elements added inside the loop become descendants too,
            ' but they have no attributes, so they add nothing.
            While ele1(s1) IsNot Nothing
                Dim att = ele1(s1).Attributes
                Dim lenatt As Integer = att.Count
                For s2 = 0 To lenatt - 1
                    ' Skips namespace declarations whose value is the ss namespace, so no element
                    ' is created for them.
                    If att(s2).Value <> ss.ToString Then
                        ele1(s1).Add(New XElement(att(s2).Name.ToString, att(s2).Value))
                    End If
                Next
                s1 = s1 + 1
            End While
            ' Root, then children, grandchildren and great-grandchildren. Only the next level down
            ' gets the attribute.
            Dim ele2 = workbookxml.Elements.Elements
            Dim lenele2 As Integer = ele2.Count
            For s2 = 0 To lenele2 - 1
                Dim ele3 = ele2(s2).Elements
                Dim lenele3 As Integer = ele3.Count
                For s3 = 0 To lenele3 - 1
                    Dim ele4 = ele3(s3).Elements
                    Dim lenele4 As Integer = ele4.Count
                    For s4 = 0 To lenele4 - 1
                        Dim ele5 = ele4(s4).Elements
                        Dim lenele5 As Integer = ele5.Count
                        For s5 = 0 To lenele5 - 1
                            ele5(s5).Add(New XAttribute(ss + "fen", 0))
                        Next

                    Next
                Next
            Next
        Catch ex As Exception

        End Try
    End Sub
    Sub getnum()
        Try
            stunum = 学生登录.TextBox1.Text.Trim
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Runs for every close, including the one started by Button1_Click. Saving must come before
    ''' yueexcel, which reads the workbook through Excel.
    ''' </summary>
    Private Sub excel_close(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.FormClosing



        Try
            Button1.Enabled = False
            Dim Book As Microsoft.Office.Interop.Excel.Workbook
            ' Assumes the student's workbook is the first one open in ExcelApp.
            Book = ExcelApp.Workbooks(1)
            Book.Save()
            Book = Nothing
        Catch ex As Exception
            ' If Excel was closed or is hung, every EXCEL process is killed and the saved file is
            ' reopened, so yueexcel still has a workbook to grade.
            closeallexcel()
            loadexcel()
            testnum = 3
        Finally
            ' Grade first, then quit Excel, then persist the score that yueexcel put into pz.
            yueexcel()
            exitexcel()
            Dim path2 As String = appPath + "ti\" + stunum2 + "peizhi.xxx"
            ' pz is Nothing when Load could not read it; there is then no score to keep.
            If pz IsNot Nothing Then pz.Save(path2)
        End Try
    End Sub
    ''' <summary>
    ''' Any failure shows its message and stops the rest. If pz or xmlti fails to load, loadexcel is
    ''' never called and Button1 stays disabled.
    ''' </summary>
    Private Sub excel_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Dim wsize As Size
            wsize = SystemInformation.PrimaryMonitorSize
            height2 = wsize.Height - 40
            width2 = wsize.Width
            Me.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedSingle


            ' For a 1920x1080 screen: height2=1040 and formwidth=Int(1493.3)=1493. The form then
            ' gets Left=1477 and Width=426+16=442, which is the right 2/9 of the screen.
            formwidth = Int(width2 * 7 / 9)
            Me.Top = 0
            Me.Left = formwidth - 16
            Me.Width = Int(width2 * 2 / 9) + 16
            Me.Height = height2
            TextBox1.Height = Int(height2 * 2 / 3)
            Me.TopMost = True
            TextBox1.Left = 0
            TextBox1.Width = Me.Width
            ' This replaces the 2/3 height set above.
            TextBox1.Height = height2 * 0.8
            appPath = System.Windows.Forms.Application.StartupPath
            If appPath.EndsWith("\") = False Then
                appPath = appPath + "\"
            End If
            Dim li As New logininfo(AddressOf getnum)
            ' Runs getnum on this form's thread, since it reads a control of the login form.
            Me.Invoke(li)
            stunum2 = stunum
            Dim pzp As String = appPath + "ti\" + stunum2 + "peizhi.xxx"
            ' Files are named by student number in the ti folder under the startup path.
            pz = XDocument.Load(pzp)
            Dim path1 As String = appPath + "ti\" + stunum + "ti.xxx"
            xmlti = XDocument.Load(path1)


            testnum = 1
            Button1.Enabled = False

            ' Button1 stays disabled until Excel has opened, so the form cannot be closed for
            ' grading before excelwkb exists.
            loadexcel()
            Button1.Enabled = True
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Quits the current Excel and starts a fresh instance with the student's saved file. Button1
    ''' is disabled while this happens.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            Button1.Enabled = False
            ExcelApp.Quit()
            loadexcel()
            Button1.Enabled = True
        Catch ex As Exception

        End Try
    End Sub
    Public Delegate Sub logininfo()
    Public Delegate Sub wanchengword()

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try
            ' Button states on the login form are changed before closing.
            Dim jj As New wanchengword(AddressOf jinzhibutton2)
            Me.Invoke(jj)
            Me.TopMost = False

            ' Close raises FormClosing, which grades and saves the score before ppt is shown.
            Me.Close()
            ppt.Show()

        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Kills every running WINWORD process, not only ones this program started.
    ''' </summary>
    Private Sub closeallword()
        Try
            Dim gcword As System.Diagnostics.Process()
            gcword = System.Diagnostics.Process.GetProcessesByName("WINWORD")
            For s11 = 0 To gcword.Count - 1
                gcword(s11).Kill()
            Next
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' CreateObject starts a new Excel instance each time. Every error, including a missing file or
    ''' question text, is swallowed.
    ''' </summary>
    Private Sub loadexcel()
        Try
            ExcelApp = CreateObject("excel.Application")
            With ExcelApp
                .Visible = True
                .WindowState = Microsoft.Office.Interop.Excel.XlWindowState.xlNormal
                .Top = 1
                .Left = 1
                ' With width2=1920 and height2=1040 this gives 1120 by 780, sized within the area
                ' left of the form.
                .Width = width2 * 7 / 9 * 3 / 4
                .Height = height2 * 3 / 4
            End With
            ' Add-ins are uninstalled in the new instance before the student's file opens.
            For i = 1 To ExcelApp.AddIns.Count
                ExcelApp.AddIns.Item(i).Installed = False
            Next
            filePath = appPath + "ti\" + stunum + "excel.xlsx"

            excelwkb = ExcelApp.Workbooks.Open(filePath) '默认第一个工作表激活
            Dim strArray(9) As String

            ' The Excel task text is split at each Chinese full stop. Split replaces the ten-slot
            ' array with one sized to the pieces.
            strArray = Split(xmlti.<ti>.<caozuo>.<excel>.FirstOrDefault.Value, "。")
            Dim s As Integer
            TextBox1.Text = ""
            ' Only the first ten pieces are shown. With fewer pieces the index throws, and the
            ' catch leaves the lines already added in place.
            For s = 0 To 9
                TextBox1.Text = TextBox1.Text + strArray(s) + vbNewLine
            Next


        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Errors are ignored, e.g. when Excel was already closed.
    ''' </summary>
    Private Sub exitexcel()
        Try
            ExcelApp.Quit()

        Catch : End Try
    End Sub
    ''' <summary>
    ''' Kills every EXCEL process on the machine. loadexcel then starts a new one.
    ''' </summary>
    Private Sub closeallexcel()
        Try
            Dim gcexcel As System.Diagnostics.Process()
            gcexcel = System.Diagnostics.Process.GetProcessesByName("EXCEL")
            For s11 = 0 To gcexcel.Count - 1
                gcexcel(s11).Kill()
            Next
        Catch ex As Exception

        End Try

    End Sub
    Private Sub closeallppt()
        Try
            Dim gcppt As System.Diagnostics.Process()
            gcppt = System.Diagnostics.Process.GetProcessesByName("POWERPNT")
            For s11 = 0 To gcppt.Count - 1
                gcppt(s11).Kill()
            Next
        Catch ex As Exception

        End Try

    End Sub
    ' yueexcel runs On Error Resume Next, so its queries may not capture a local or Me: the
    ' values that they use are kept here, and set where they were declared.
    Private Shared stylename, styid, elename, elevalue, chartname, chartvalue, fname, fvalue As String
    ''' <summary>
    ''' Trims and exports the open workbook, compares it with the answer key, adds up points from
    ''' the key's fen attributes, and stores the clamped total in pz. The workbook is closed by the
    ''' end.
    ''' </summary>
    Private Sub yueexcel()
        ' A failing statement is skipped and the next one runs. One bad lookup therefore loses
        ' only its own points, and a failed assignment leaves the variable at its previous value.
        On Error Resume Next
        ProgressBar1.Visible = True
        Me.ProgressBar1.Value = 5
        Dim ti As Single = 0.0
        ' The answer key is a SpreadsheetML file. Its worksheets are matched with the student's by
        ' position.
        Dim doctxml As XDocument = XDocument.Load(appPath + "ti\" + stunum + "EXCEL4.xxx")
        Dim nodes = doctxml.Descendants(ss + "Worksheet")
        Me.ProgressBar1.Value = 10
        Dim sheets As Integer = excelwkb.Worksheets.Count
        For s1 = 1 To sheets
            Dim wsheet As Microsoft.Office.Interop.Excel.Worksheet = excelwkb.Worksheets.Item(s1)
            Dim rowsnum As Integer = wsheet.UsedRange.Rows.Count

            ' Deletes rows 200 through the used-range row count. When the used range starts at row
            ' 1, at most 199 rows remain, which keeps the export small.
            If rowsnum > 200 Then

                wsheet.Rows("200:" & rowsnum).delete()
            End If
        Next
        Dim charttitle As String = ""
        Dim charttype As String = "0"
        Dim chartseries As String = ""
        Dim sourcedata(3) As String
        ' Reads the first chart on Sheet1. Without it these steps fail, and the chart text keeps
        ' its defaults.
        With excelwkb.Worksheets("Sheet1").ChartObjects(1).chart
            charttitle = .ChartTitle.Text
            charttype = .type
            chartseries = .SeriesCollection(1).Formula
            chartseries = Replace(chartseries, "$", "")
            ' Trace for the formula =SERIES(Sheet1!A1,Sheet1!A2:A5,Sheet1!B2:B5,1) with $ removed.
            ' Pieces 1 and 2 are the category and value ranges. sourcedata(0) becomes Sheet1,
            ' sourcedata(1) becomes A2 and sourcedata(2) becomes B5, so chartseries is A2:B5.
            sourcedata = Split(chartseries, ",")
            Dim sourcedata2(3) As String
            sourcedata2 = Split(sourcedata(1), "!")
            sourcedata(0) = sourcedata2(0)
            sourcedata2 = Split((sourcedata2(1)), ":")
            sourcedata(1) = sourcedata2(0)
            sourcedata2 = Split(sourcedata(2), "!")
            sourcedata2 = Split(sourcedata2(1), ":")
            sourcedata(2) = sourcedata2(1)
            chartseries = sourcedata(1) + ":" + sourcedata(2)
        End With

        ProgressBar1.Value = 15
        ' Format 46 is Excel's XML spreadsheet format, whose ss: elements the queries below read.
        ' The workbook is closed without saving again.
        excelwkb.SaveAs(appPath + "workbook1.xml", 46)
        excelwkb.Close(False)
        ' The export is reopened and saved again. The second file, workbook11.xml, is the one
        ' graded.
        excelwkb = ExcelApp.Workbooks.Open(appPath + "workbook1.xml")
        ProgressBar1.Value = 20
        excelwkb.SaveAs(appPath + "workbook11.xml", 46)
        excelwkb.Close(False)
        ProgressBar1.Value = 25
        Dim stuxml As XDocument = XDocument.Load(appPath + "workbook11.xml")
        ' Without the student's saved workbook nothing can be graded, so the score stays as it was.
        If stuxml Is Nothing Then Exit Sub
        Dim stuxmlwall As Integer = stuxml.Descendants(ss + "Worksheet").Count
        Dim stuxmlwallsheet = stuxml.Descendants(ss + "Worksheet")

        ProgressBar1.Value = 30
        ' Turns the student's attributes into elements. The key is not converted, so its StyleID,
        ' ID and Name values must already be elements for the comparisons to match.
        zhuanhuan(stuxml)
        Dim cAddin As String = ""
        ' Puts the chart facts read from Excel in the same shape as the key's chartSpace. plotArea
        ' always carries value="".
        Dim chartz As XElement = <ss:chartSpace>
                                     <ss:chart>
                                         <ss:plotArea value=<%= cAddin %>/>
                                         <ss:title value=<%= charttitle %>/>
                                         <ss:AlternateContent value=<%= chartseries %>/>
                                     </ss:chart>
                                 </ss:chartSpace>

        stuxmlwallsheet(0).Add(New XElement(chartz)) '添加图表
        ProgressBar1.Value = 35
        Dim endstetp As Integer = 1
        ' Compares the first two worksheets, or only the first when the student's export has a
        ' single worksheet.
        If stuxmlwall = 1 Then endstetp = 0
        For s1 = 0 To endstetp
            Dim rowsnumstu As Integer = stuxmlwallsheet(s1).Elements(ss + "Table").Count
            Dim rowsnumstu2 As Integer = nodes(s1).Elements(ss + "Table").Count
            ' Pairs tables by index up to the smaller count; rows and cells below are paired the
            ' same way.
            Dim rowsnumstuend As Integer = IIf(rowsnumstu > rowsnumstu2, rowsnumstu2, rowsnumstu)
            For s2 = 0 To rowsnumstuend - 1
                Dim exsheetrows1 As XElement = stuxmlwallsheet(s1).Elements(ss + "Table")(s2)
                Dim exsheetrows2 As XElement = nodes(s1).Elements(ss + "Table")(s2)
                Dim exsheetcol1 As Integer = (From xdata In exsheetrows1.Descendants(ss + "Row") Select xdata).Count
                ' A student table with at most one row skips the rest of this sheet's tables.
                If exsheetcol1 <= 1 Then Exit For
                Dim exsheetcol2 As Integer = (From xdata In exsheetrows2.Descendants(ss + "Row") Select xdata).Count
                Dim colnumend As Integer = IIf(exsheetcol1 > exsheetcol2, exsheetcol2, exsheetcol1)
                For s3 = 0 To colnumend - 1
                    If exsheetrows1.Descendants(ss + "Row")(s3) IsNot Nothing Then
                        Dim nodecol1 As XElement = exsheetrows1.Descendants(ss + "Row")(s3)
                        Dim nodecol2 As XElement = exsheetrows2.Descendants(ss + "Row")(s3)
                        Dim nodedata1 As Integer = (From xdata In nodecol1.Descendants(ss + "Data") Select xdata).Count
                        Dim nodedata2 As Integer = (From xdata In nodecol2.Descendants(ss + "Data") Select xdata).Count
                        Dim nodedatanum As Integer = IIf(nodedata1 > nodedata2, nodedata2, nodedata1)
                        ' Cells are paired by the order of their Data elements within a row, not
                        ' by column index, so a skipped cell shifts every later pairing.
                        Dim wi = From xdata In nodecol1.Descendants(ss + "Data") Select xdata
                        Dim td = From xdata In nodecol2.Descendants(ss + "Data") Select xdata
                        Dim s4 As Integer
                        '按格子遍历
                        For s4 = 0 To nodedatanum - 1
                            Dim tfen As Single = 0.0
                            ' A matching value earns the fen attribute from the key's cell.
                            If wi(s4).Value = td(s4).Value Then
                                tfen = tfen + CSng(td(s4).Parent.@ss:fen)
                            End If
                            stylename = wi(s4).Parent.<ss:StyleID>.Value
                            ' Runs only when Compare returns 1, i.e. when the student's StyleID
                            ' sorts after "Default". A missing StyleID sorts first and skips the
                            ' style check.
                            If String.Compare(stylename, "Default") = 1 Then
                                styid = td(s4).Parent.<ss:StyleID>.Value
                                ' Looks up the key's style for the key cell and the student's
                                ' style for the student cell. Each grandchild element of the key
                                ' style earns its fen when the student's style has a grandchild
                                ' with the same name and text.
                                Dim y1 As XElement = (From stylenode In doctxml...<ss:Style> Where stylenode.<ss:ID>.Value = styid Select stylenode).FirstOrDefault
                                Dim i7 As Integer = y1.Elements.Elements.Count
                                Dim y1fen = y1.Elements.Elements
                                Dim styel As XElement = (From stylenode In stuxml...<ss:Style> Where stylenode.<ss:ID>.Value = stylename Select stylenode).FirstOrDefault
                                Dim resu As System.Collections.Generic.IEnumerable(Of System.Xml.Linq.XElement) = Nothing
                                For s7 = 0 To i7 - 1
                                    elename = y1fen(s7).Name.ToString
                                    elevalue = y1fen(s7).Value
                                    resu = From stylefen In styel.Elements.Elements Where stylefen.Name.ToString = elename And stylefen.Value = elevalue Select stylefen
                                    If resu.Count > 0 Then
                                        tfen = tfen + CSng(y1fen(s7).@ss:fen)
                                    End If
                                Next
                            End If
                            ti = ti + tfen
                        Next
                    End If
                Next
            Next
            ' For two sheets the bar reads 60 and then 85.
            ProgressBar1.Value = 35 + 50 * (s1 + 1) / stuxmlwall
        Next
        ' Each child of the key's chart on the first sheet earns its fen when the appended chartz
        ' has a child with the same name and value. A key child without a value matches only an
        ' empty value, such as plotArea's.
        Dim ele = nodes(0).<ss:chartSpace>.<ss:chart>.Elements
        If ele.Count > 0 Then
            For s1 = 0 To ele.Count - 1
                chartname = ele(s1).Name.ToString
                If ele(s1).@value Is Nothing Then
                    chartvalue = ""
                Else
                    chartvalue = ele(s1).@value
                End If
                Dim ele9 As XElement = (From cnname In stuxmlwallsheet(0).<ss:chartSpace>.<ss:chart>.Elements Where cnname.Name.ToString = chartname And cnname.@value = chartvalue Select cnname).FirstOrDefault
                If ele9 IsNot Nothing Then ti = ti + CSng(ele(s1).@fen)
            Next
        End If
        ' A chart whose Type reads "3" earns 2 extra points.
        If charttype = "3" Then ti = ti + 2.0
        If endstetp = 1 Then
            ' Runs only when two sheets were compared. It checks the first two children under the
            ' key's AutoFilterColumn on sheet two.
            Dim afe = nodes(1)...<x:AutoFilterColumn>.Elements
            If afe.Count > 0 Then
                fname = afe(0).Name.ToString
                Dim ele111 = From afname In stuxmlwallsheet(1)...<x:AutoFilterColumn>.Elements Where afname.Name.ToString = fname Select afname
                ' On a sequence, the attribute axis reads the first element's attribute, or
                ' Nothing when there is none.
                If ele111.@x:Operator = afe(0).@x:Operator And ele111.@x:Value = afe(0).@x:Value Then
                    ti = ti + CSng(afe(0).@ss:fen)
                End If
                fname = afe(1).Name.ToString
                fvalue = afe(1).Value
                ele111 = From afname In stuxmlwallsheet(1)...<x:AutoFilterColumn>.Elements Where afname.Name.ToString = fname And afname.Value = fvalue Select afname
                If ele111.Count > 0 Then
                    ti = ti + CSng(afe(1).@ss:fen)
                End If

            End If
            ' Both sort points depend only on the student's second sheet being named 排序, and the
            ' second also on it having at least one row.
            Dim afse = nodes(1)...<paixu>
            If (stuxmlwallsheet(1).<ss:Name>.Value = "排序") Then
                ti = ti + CSng(afse.<liehao>.@fen)
                If stuxmlwallsheet(1)...<ss:Row>.Count > 0 Then
                    ti = ti + CSng(afse.<shunxu>.@fen)
                End If
            End If
            ProgressBar1.Value = 85
        End If
        ' Clamps to 0 to 25, and any total up to 1 becomes 0. For example 13.6 is stored as "14".
        If ti > 25 Then ti = 25
        If ti <= 1 Then ti = 0

        ' Only changes the document in memory; excel_close saves pz after this returns.
        pz.<confige>.<excel>.Value = ti.ToString("0")

        ProgressBar1.Visible = False
        doyueexcel = True

        ' Deletes every .xml file in the startup folder, which includes both exports written
        ' above.
        Dim di As New IO.DirectoryInfo(appPath)
        Dim diar1 As IO.FileInfo() = di.GetFiles("*.xml")
        Dim dra As IO.FileInfo

        For Each dra In diar1
            My.Computer.FileSystem.DeleteFile(dra.FullName)
        Next
    End Sub

    ''' <summary>
    ''' Pins the form to the top and its computed left edge whenever it is moved.
    ''' </summary>
    Private Sub excel_LocationChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LocationChanged
        Try
            Me.Top = 0
            Me.Left = formwidth - 16
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Probes whether ExcelApp still has a workbook open. If not, all Excel processes are killed
    ''' and the student's file is reopened; otherwise nothing changes.
    ''' </summary>
    Private Sub Button2_Click_1(sender As Object, e As EventArgs) Handles Button2.Click
        Try
            Try
                Dim Book As Microsoft.Office.Interop.Excel.Workbook
                Book = ExcelApp.Workbooks(1)
                Book = Nothing
            Catch ex As Exception
                closeallexcel()
                loadexcel()
            End Try

        Catch ex As Exception

        End Try

    End Sub

End Class
