' Runs a 21-question multiple-choice quiz inside a form. On load, it reads a question bank from
' config\xuanze.xxx and takes the student number from the login form's text box. It then loads
' that student's config file from the ti folder and draws 21 distinct random question indexes.
' Each Button1 click checks the selected answer button against the key for the current question,
' writes the running count of correct answers into the config document, saves it, and moves to the
' next question. After the 21st question it shows 考试界面 and closes, and clicking an answer button
' re-enables Button1, which is disabled each time a new question appears.
Imports System.IO
Imports System.Linq
Imports System.Timers
Imports System.Xml.Linq

Public Class 考试界面2
    ''' <summary>
    ''' Always ends with a backslash once Load has run, so paths are built by plain concatenation.
    ''' </summary>
    Dim appPath As String = "" '程序所在路径
    Dim xuanze As XDocument '选择题
    ''' <summary>
    ''' Zero-based position in the drawn sequence; runs from 0 to tishu, then becomes tishu+1 when
    ''' the exam ends.
    ''' </summary>
    Dim tinum As Integer = 0 '标记题号
    ''' <summary>
    ''' Last valid value of tinum, so 21 questions are asked (positions 0 through 20).
    ''' </summary>
    Dim tishu As Integer = 20 '总题数
    ''' <summary>
    ''' Running count of correct answers, written to the student's config file after every answer.
    ''' </summary>
    Dim sum As Integer = 0 '对题的数量
    ''' <summary>
    ''' Default student number, replaced by getnum before the config path is built.
    ''' </summary>
    Dim stunum As String = "4"
    Delegate Sub logininfo() '传值代理
    Dim getstunum As New logininfo(AddressOf getnum)
    Dim pz As XDocument
    Sub getnum()
        stunum = 学生登录.TextBox1.Text.Trim
    End Sub
    ''' <summary>
    ''' Returns appPath\ti\ plus stunum plus "peizhi.xxx", so stunum "4" gives ...\ti\4peizhi.xxx;
    ''' throws if the resolved path lands outside the ti folder.
    ''' </summary>
    Private Function getpzpath() As String
        Dim baseDir As String = Path.GetFullPath(appPath + "ti\")
        Dim full As String = Path.GetFullPath(baseDir + stunum + "peizhi.xxx")
        If Not full.StartsWith(baseDir, StringComparison.OrdinalIgnoreCase) Then
            Throw New UnauthorizedAccessException()
        End If
        Return full
    End Function
    Dim tihao() As Integer = New Integer(21) {}
    ''' <summary>
    ''' Maps draw order (0 to 20) to a question index in the bank; the stored values are distinct.
    ''' </summary>
    Dim tihao2 As New Dictionary(Of Integer, Integer)
    Private Sub 考试界面2_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim nsns As XNamespace = ""
        Dim xuanzes As XName = nsns.GetName("xuanzes")
        Dim xuanze2 As XName = nsns.GetName("xuanze")
        Dim timu As XName = nsns.GetName("timu")
        Try
            Dim screen As Size = System.Windows.Forms.SystemInformation.PrimaryMonitorSize
            Dim screenHeight As Integer = screen.Height
            Dim screenWidth As Integer = screen.Width

            Me.Top = (screenHeight - Me.Height) / 2
            Me.Left = (screenWidth - Me.Width) / 2


            appPath = Application.StartupPath
            If Not appPath.EndsWith("\") Then
                appPath += "\"

            End If
            Dim file As String = appPath + "config\xuanze.xxx"
            xuanze = XDocument.Load(file)
            ' Shows the first bank question at once; the first randomly drawn question replaces it
            ' below.
            labTimu.Text = xuanze.Elements(xuanzes).Elements(xuanze2).Elements(timu)(tinum).Value
            ' Leaves the four answer buttons unchecked, and submission stays disabled until one of
            ' them is clicked.
            RadioButton5.Checked = True
            Button1.Enabled = False
            ' Must run before getpzpath so that the path uses the logged-in student's number.
            Invoke(getstunum)
            file = getpzpath()
            pz = XDocument.Load(file)
            Dim r As New Random
            Dim js As Integer = 0
            ' Keeps drawing until 21 distinct indexes are stored, and js advances only on a new
            ' value, so keys run 0 to 20 with no gaps; the loop can finish only if xuanzes has at
            ' least 21 child elements.
            While tihao2.Count() < 21

                Dim a As Integer = r.Next(0, xuanze.Elements(xuanzes).Elements().Count)
                If tihao2.ContainsValue(a) = True Then

                Else
                    tihao2(js) = a
                    js += 1
                End If

            End While
            labTimu.Text = xuanze.Elements(xuanzes).Elements(xuanze2).Elements(timu)(tihao2(tinum)).Value

        Catch ex As Exception
            MsgBox(ex.Message)


        End Try

    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim nsns As XNamespace = ""
        Dim xuanzes As XName = nsns.GetName("xuanzes")
        Dim xuanze2 As XName = nsns.GetName("xuanze")
        Dim key As XName = nsns.GetName("key")
        Dim confige As XName = nsns.GetName("confige")
        Dim timu As XName = nsns.GetName("timu")
        Try

            ' The key at the same drawn index holds "A" to "D", matched to RadioButton1 to
            ' RadioButton4; any other key scores nothing.
            If tinum <= tishu Then
                Dim answer As String = xuanze.Elements(xuanzes).Elements(xuanze2).Elements(key)(tihao2(tinum)).Value
                If answer = "A" Then
                    If RadioButton1.Checked Then
                        sum += 1
                    End If
                ElseIf answer = "B" Then
                    If RadioButton2.Checked Then
                        sum += 1
                    End If
                ElseIf answer = "C" Then
                    If RadioButton3.Checked Then
                        sum += 1
                    End If
                ElseIf answer = "D" Then
                    If RadioButton4.Checked Then
                        sum += 1
                    End If
                End If
                ' Saves the running total after every answer, so the file always reflects progress
                ' so far.
                pz.Elements(confige).Elements(xuanze2).Value = sum.ToString()

                Dim path As String = getpzpath()
                pz.Save(path)
                ' At the last question (tinum 20), tinum becomes 21 so the advance step below is
                ' skipped, and control returns to 考试界面.
                If tinum = tishu Then
                    tinum = tinum + 1
                    考试界面.Show()
                    Me.Close()
                    Me.Dispose()
                End If
            End If
            ' For example, tinum 5 becomes 6 and the sixth drawn question is shown, with the
            ' answer buttons reset and submission disabled again.
            If tinum < tishu Then
                tinum = tinum + 1
                labTimu.Text = xuanze.Elements(xuanzes).Elements(xuanze2).Elements(timu)(tihao2(tinum)).Value
                RadioButton5.Checked = True
                Button1.Enabled = False
            End If
        Catch ex As Exception
            MsgBox(ex.Message)


        End Try

    End Sub

    ''' <summary>
    ''' Choosing any of the four answers enables submission; the handlers for RadioButton2 to
    ''' RadioButton4 do the same.
    ''' </summary>
    Private Sub RadioButton1_Click(sender As Object, e As EventArgs) Handles RadioButton1.Click
        Try
            Button1.Enabled = True

        Catch ex As Exception

        End Try

    End Sub

    Private Sub RadioButton2_Click(sender As Object, e As EventArgs) Handles RadioButton2.Click
        Try
            Button1.Enabled = True
        Catch ex As Exception

        End Try

    End Sub

    Private Sub RadioButton3_Click(sender As Object, e As EventArgs) Handles RadioButton3.Click
        Try
            Button1.Enabled = True
        Catch ex As Exception

        End Try

    End Sub

    Private Sub RadioButton4_Click(sender As Object, e As EventArgs) Handles RadioButton4.Click
        Try
            Button1.Enabled = True
        Catch ex As Exception

        End Try

    End Sub

    Private Sub labTimu_Click(sender As Object, e As EventArgs) Handles labTimu.Click

    End Sub

    Private Sub GroupBox1_Enter(sender As Object, e As EventArgs) Handles GroupBox1.Enter

    End Sub
End Class
