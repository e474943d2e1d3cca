' Marks a student's Excel workbook against an answer key stored in SpreadsheetML. The routine
' first trims every sheet and reads the first chart on Sheet1. It then saves the workbook as XML,
' loads that XML, and adds a chart summary to it. Next it compares cells, styles, chart
' properties, and the second sheet's filter and sort against the key, adding up each matching
' item's fen value. Finally it clamps the total and writes it into pz. The shared fields hold the
' values the lambdas filter on.
Imports Excel = Microsoft.Office.Interop.Excel
Imports <xmlns:ss="urn:schemas-microsoft-com:office:spreadsheet">
Imports <xmlns:x="urn:schemas-microsoft-com:office:excel">

Partial Public Class 考试界面
    Inherits System.Windows.Forms.Form

    ' yueexcel runs On Error Resume Next, so its queries may not capture a local or Me: the
    ' values that they use are kept here, and set where they were declared.
    Private Shared styleid, x2styleid1, stylename, stylevalue, array, value1st, aa, v11 As String
    '---------------------- 自定义路径 --------------------------
    Private Sub yueexcel()
        ' A failing statement is simply skipped. A missing element or style therefore lowers the
        ' score instead of stopping the marking, and the variable that statement would have set
        ' keeps its earlier value.
        On Error Resume Next
        ProgressBar1.Visible = True
        ProgressBar1.Value = 5
        Dim totalqian As Single = 0 '工作表答案分值
        ' The answer key's worksheets are xx2, indexed the same way as the student's worksheets in
        ' xx.
        Dim xdoc3 As XDocument = XDocument.Load(appPath & "ti\" & stunum & "EXCEL4.xxx")
        Dim xx2 As IEnumerable(Of XElement) = xdoc3...<ss:Worksheet>
        ProgressBar1.Value = 10
        Dim f As Integer = excelwkb.Worksheets.Count
        For i = 1 To f
            Dim xlSheet As Microsoft.Office.Interop.Excel.Worksheet = excelwkb.Worksheets.Item(i)
            Dim rowlater As Integer = xlSheet.UsedRange.Rows.Count
            If rowlater > 200 Then
                ' This keeps only the first 199 rows. For example, a sheet with 250 used rows has
                ' rows 200 to 250 deleted.
                xlSheet.Rows("200:" & rowlater, System.Type.Missing).delete()
            End If
        Next
        Dim title As String = ""
        Dim leixing As String = "0"
        Dim cate As String = ""
        Dim agrs(3) As String
        Dim chart As Object = excelwkb.Worksheets("Sheet1").ChartObjects(1).chart
        title = chart.ChartTitle.Text
        leixing = chart.type
        ' With the $ signs removed, a formula such as =SERIES(t,Sheet1!A2:A5,Sheet1!B2:B5,1) is
        ' cut down to cate = "A2:B5". That is the first category cell joined to the last value
        ' cell. agrs(0) ends up holding the category sheet name.
        cate = chart.SeriesCollection(1).Formula
        cate = Replace(cate, "$", "")
        agrs = Split(cate, ",")
        Dim agrst(3) As String
        agrst = Split(agrs(1), "!")
        agrs(0) = agrst(0)
        agrst = Split(agrst(1), ":")
        agrs(1) = agrst(0)

        agrst = Split(agrs(2), "!")
        agrst = Split(agrst(1), ":")
        agrs(2) = agrst(1)
        cate = agrs(1) & ":" & agrs(2)
        chart = Nothing
        ProgressBar1.Value = 15
        ' The workbook is saved and closed, reopened from workbook1.xml, then saved again as
        ' workbook11.xml. Only the second file is read for marking, and excelwkb is left closed.
        excelwkb.SaveAs(appPath & "workbook1.xml", Microsoft.Office.Interop.Excel.XlFileFormat.xlXMLSpreadsheet)
        excelwkb.Close(False)
        excelwkb = ExcelApp.Workbooks.Open(appPath & "workbook1.xml")
        ProgressBar1.Value = 20
        excelwkb.SaveAs(appPath & "workbook11.xml", Microsoft.Office.Interop.Excel.XlFileFormat.xlXMLSpreadsheet)
        excelwkb.Close(False)
        ProgressBar1.Value = 25
        Dim xdoc11 As XDocument = XDocument.Load(appPath & "workbook11.xml")
        ' Without the student's saved workbook nothing can be marked, so the score stays as it was.
        If xdoc11 Is Nothing Then Exit Sub
        Dim sheetcount As Integer = xdoc11...<ss:Worksheet>.Count
        Dim xx As IEnumerable(Of XElement) = xdoc11...<ss:Worksheet>
        ProgressBar1.Value = 30
        zhuanhuan(xdoc11)
        Dim mingzi As String = ""

        ' Four chart type codes are mapped to the names the key uses. Any other code stays as its
        ' number in text form.
        Select Case leixing
            Case "3"
                leixing = "barChart"
            Case "-4100"
                leixing = "bar3DChart"
            Case "5"
                leixing = "pieChart"
            Case "98"
                leixing = "cylinderCol"
        End Select
        ''''''''''''''写入工作区图表
        Dim la As XElement = <ss:chartSpace>
                                 <ss:chart>
                                     <ss:plotArea value=<%= leixing %>/>
                                     <ss:title value=<%= title %>/>
                                     <ss:AlternateContent value=<%= cate %>/>
                                 </ss:chart>
                             </ss:chartSpace>
        ' Adding the chart summary to the first worksheet lets the chart section compare it
        ' element by element with the key's chartSpace.
        xx(0).Add(New XElement(la))
        ProgressBar1.Value = 35

        ''''''''''''''''
        Dim ii = 1
        ' With two or more sheets, the first two are compared and the filter and sort checks run.
        ' With a single sheet, only sheet 0 is used.
        If sheetcount = 1 Then
            ii = 0
        End If
        For i = 0 To ii
            Dim xx1 As Integer = xx(i).<ss:Table>.Count
            Dim xx11 As Integer = xx2(i).<ss:Table>.Count
            ' Tables, rows and cells are paired by position, and the loops stop at the smaller
            ' count on either side.
            Dim t As Integer = IIf(xx1 > xx11, xx11, xx1)
            For j = 0 To t - 1
                Dim x1 As XElement = xx(i).<ss:Table>(j)
                Dim x11 As XElement = xx2(i).<ss:Table>(j)
                Dim b As Integer = x1...<ss:Row>.Count
                ' A student table with one row or fewer ends the table loop for this sheet.
                If b <= 1 Then
                    Exit For
                End If
                Dim q As Integer = x11...<ss:Row>.Count
                Dim hight As Integer = IIf(b > q, q, b)
                For k = 0 To hight - 1
                    If x1...<ss:Row>(k) IsNot Nothing Then
                        Dim rowq = x1...<ss:Row>(k)
                        Dim x11row = x11...<ss:Row>(k)
                        Dim rowkuan As Integer = rowq...<ss:Data>.Count
                        Dim rowkuan1 As Integer = x11row...<ss:Data>.Count
                        Dim kuan As Integer = IIf(rowkuan > rowkuan1, rowkuan1, rowkuan)
                        Dim rr = rowq...<ss:Data>
                        Dim rr11 = x11row...<ss:Data>
                        For jj = 0 To kuan - 1
                            Dim totalfen As Single = 0
                            ' Matching cell text earns the fen attribute of the key's Cell
                            ' element.
                            If rr(jj).Value = rr11(jj).Value Then
                                totalfen = totalfen + CSng(rr11(jj).Parent.@ss:fen)
                            End If
                            styleid = rr(jj).Parent.<ss:StyleID>.Value
                            ' This is 1 only when the student's StyleID sorts after "Default", for
                            ' example "s21". A missing StyleID is Nothing, which sorts first, so
                            ' the style check is skipped.
                            If String.Compare(styleid, "Default") = 1 Then
                                x2styleid1 = rr11(jj).Parent.<ss:StyleID>.Value
                                ' Each grandchild of the key's style earns its fen when the
                                ' student's style has an element with the same name and text. If
                                ' the key style is missing, jsonecount stays 0 and nothing is
                                ' added.
                                Dim jsone As XElement = xdoc3...<ss:Style>.Where(Function(xss) xss.@ss:ID = x2styleid1).FirstOrDefault
                                Dim jsonecount As Integer = jsone.Elements.Elements.Count
                                Dim jsoneitems As IEnumerable(Of XElement) = jsone.Elements.Elements
                                Dim jstwo As XElement = xdoc11...<ss:Style>.Where(Function(xss) xss.@ss:ID = styleid).FirstOrDefault
                                For n = 0 To jsonecount - 1
                                    stylename = jsoneitems(n).Name.ToString
                                    stylevalue = jsoneitems(n).Value
                                    Dim same As IEnumerable(Of XElement) = jstwo.Elements.Elements.Where(Function(a) a.Name.ToString = stylename And a.Value = stylevalue)
                                    If same.Count > 0 Then
                                        totalfen = totalfen + CSng(jsoneitems(n).@ss:fen)
                                    End If
                                Next
                            End If
                            totalqian = totalqian + totalfen
                        Next
                    End If
                Next
            Next
            ' With two sheets, the bar reaches 60 after sheet 0 and 85 after sheet 1. With one
            ' sheet, it reaches 85 straight away.
            ProgressBar1.Value = 35 + 50 * (i + 1) / sheetcount
        Next
        ''''''''''''''''''图表题
        Dim xx4 As IEnumerable(Of XElement) = xx2(0).<ss:chartSpace>.<ss:chart>.Elements
        If xx4.Count > 0 Then
            For i = 0 To xx4.Count - 1
                array = xx4(i).Name.ToString
                ' A key element without a value attribute matches only a student element whose
                ' value is the empty string.
                If xx4(i).@value Is Nothing Then
                    value1st = ""
                Else
                    value1st = xx4(i).@value
                End If
                Dim atributes As XElement = xx(0).<ss:chartSpace>.<ss:chart>.Elements.Where(Function(a) a.Name.ToString = array And a.@value = value1st).FirstOrDefault
                If atributes IsNot Nothing Then
                    totalqian = totalqian + CSng(xx4(i).@fen)
                End If
            Next
        End If
        ''''''''''''''''''弹窗题
        If ii = 1 Then
            Dim xx3 As IEnumerable(Of XElement) = xx2(1)...<x:AutoFilterColumn>.Elements
            If xx3.Count > 0 Then
                aa = xx3(0).Name.ToString
                Dim v1 As IEnumerable(Of XElement) = xx(1)...<x:AutoFilterColumn>.Elements.Where(Function(a) a.Name.ToString = aa)
                ' The first key filter element must agree on Operator and Value with the first
                ' student element of the same name. The second key element must match a student
                ' element by name and text.
                If v1.@x:Operator = xx3(0).@x:Operator And v1.@x:Value = xx3(0).@x:Value Then
                    totalqian = totalqian + CSng(xx3(0).@ss:fen)
                End If
                aa = xx3(1).Name.ToString
                v11 = xx3(1).Value
                v1 = xx(1)...<x:AutoFilterColumn>.Elements.Where(Function(a) a.Name.ToString = aa And a.Value = v11)
                If v1.Count > 0 Then
                    totalqian = totalqian + CSng(xx3(1).@ss:fen)
                End If
            End If
            Dim xx6 As IEnumerable(Of XElement) = xx2(1).Descendants("paixu")
            ' The liehao fen is given when the student's second sheet has this exact name. The
            ' shunxu fen is given as well if that sheet has any Row.
            If xx(1).<ss:Name>.Value = "排序" Then
                totalqian = totalqian + CSng(xx6.<liehao>.@fen)
                If xx(1)...<ss:Row>.Count > 0 Then
                    totalqian = totalqian + CSng(xx6.<shunxu>.@fen)
                End If
            End If
            ProgressBar1.Value = 85
        End If
        ' The score is capped at 25. A total of 1 or less, such as 0.5, becomes 0.
        If totalqian > 25 Then
            totalqian = 25
        End If
        If totalqian <= 1 Then
            totalqian = 0
        End If
        ' The mark is stored as text. doyueexcel is set only when the routine reaches this point,
        ' not on the early exit above.
        pz.Elements("confige").Elements("excel").Value = totalqian.ToString
        ProgressBar1.Visible = False
        doyueexcel = True
    End Sub
End Class
