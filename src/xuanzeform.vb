' Runs a full-screen multiple-choice quiz for one student. Question texts, four options and the
' correct letter come from the xuanze table of an Access database, while a per-student XML file
' decides which table rows are asked, in what order, and keeps each answer given. The load handler
' opens the database, fills the grid, reads the student number from the login form and shows the
' first question. Each click of Button1 stores the chosen letter, saves the XML, scores it against
' the table and moves on. After the last question the score goes into the student's config XML,
' two buttons on the login form are enabled and the word form is shown.
Imports System.Data
Imports System.Data.OleDb
Imports System.Security
Imports System.Xml.Linq

Public Class xuanzeform
    Dim appPath As String = ""
    Dim xuanze As XDocument
    ''' <summary>
    ''' Zero-based position in the student's question list, used as the index into both the
    ''' &lt;h&gt; and the &lt;k&gt; element sequences.
    ''' </summary>
    Dim tinum As Integer
    ''' <summary>
    ''' Index of the last question, so the quiz has tishu + 1 questions: 20 with the value 19.
    ''' </summary>
    Dim tishu As Integer = 19
    ''' <summary>
    ''' Count of correct answers submitted while this form is open, written to the config file when
    ''' the quiz ends.
    ''' </summary>
    Dim sum As Integer = 0
    ''' <summary>
    ''' Student number used as a file name prefix; the load handler replaces it from the login form
    ''' before any file is read.
    ''' </summary>
    Dim stunum As String = "4"
    Dim getstunum As New logininfo(AddressOf getnum)
    Dim pz As XDocument
    Dim tihao3 As New Dictionary(Of Integer, Integer)
    ''' <summary>
    ''' Per-student question document. Each &lt;ti&gt; under &lt;xuanze&gt; must hold exactly one
    ''' &lt;h&gt; (a grid row index) and one &lt;k&gt; (the stored answer), because both sequences
    ''' are indexed by tinum and would drift apart otherwise.
    ''' </summary>
    Dim xmlti As XDocument
    Dim tihao As Integer = 0

    ''' <summary>
    ''' Enables Button4 and Button5 on the login form; run through the wanchengxuanze delegate after
    ''' the last answer. Errors are ignored.
    ''' </summary>
    Private Sub kaiqibutton3()

        Try
            学生登录.Button4.Enabled = True
            学生登录.Button5.Enabled = True

        Catch ex As Exception

        End Try

    End Sub


    Private Sub jinzhibutton2()

        Try
            学生登录.Button2.Enabled = False


        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Copies the trimmed student number from the login form's TextBox1; if that fails, stunum
    ''' keeps its previous value.
    ''' </summary>
    Private Sub getnum()

        Try
            stunum = 学生登录.TextBox1.Text.Trim()

        Catch ex As Exception

        End Try
    End Sub


    Public odConnection As New OleDbConnection()
    Public sql_select As String = "Select * From xuanze"
    Public cnnStr As String = "Provider=Microsoft.ACE.OLEDB.16.0;Data source="
    Public datapassword As String = "; Jet OLEDB:Database Password=YOUR_DB_PASSWORD; "
    ''' <summary>
    ''' Returns all rows of the query as a DataTable, or Nothing when either argument is Nothing or
    ''' the query fails, after showing the error. Fill leaves an already open connection open, so
    ''' the caller closes it.
    ''' </summary>
    Private Function ReadDataFromDB(ByVal sql As String, ByVal odConnection As OleDbConnection) As DataTable
        If sql Is Nothing Or odConnection Is Nothing Then
            Return Nothing
        End If
        Dim table As New DataTable
        Try
            Dim odDataAdapter As New OleDbDataAdapter(sql, odConnection)
            odDataAdapter.Fill(table)

        Catch ex As Exception
            MsgBox(ex.Message)
            Return Nothing
        End Try

        Return table
    End Function

    Private Sub xuanzeform_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Dim size2 As Size = System.Windows.Forms.SystemInformation.PrimaryMonitorSize '用于获取主显示器的大小
            Dim height2 As Integer = size2.Height
            Dim width2 As Integer = size2.Width
            Me.Height = My.Computer.Screen.Bounds.Height
            Me.Width = My.Computer.Screen.Bounds.Width
            ' With both sizes taken from the primary screen the difference is usually zero, e.g.
            ' (1080 - 1080) / 2 gives Top 0.
            Me.Top = (height2 - Me.Height) / 2
            Me.Left = (width2 - Me.Width) / 2
            Me.FormBorderStyle = FormBorderStyle.None
            Me.TopMost = True
            Me.ShowInTaskbar = False
            appPath = Application.StartupPath

            ' Ensures a trailing backslash so the relative paths below can be appended directly.
            If Not appPath.EndsWith("\") Then
                appPath = appPath + "\"
            End If

            Dim dbFile As String = appPath + "config\ti.accdb"

            ' Tries the ACE 16.0 provider first and falls back to 12.0. If the fallback also
            ' fails, the outer Catch shows the error and no question is shown.
            Try

                If odConnection Is Nothing Then
                    odConnection = New OleDbConnection(cnnStr & dbFile + datapassword)

                End If
                odConnection.ConnectionString = cnnStr + dbFile + datapassword
                odConnection.Open()
            Catch ex As Exception
                odConnection = Nothing

                ' From here on the cnnStr field holds the 12.0 provider for the rest of the form's
                ' life.
                cnnStr = "Provider=Microsoft.ACE.OLEDB.12.0;Data source="
                odConnection = New OleDbConnection(cnnStr & dbFile + datapassword)

                odConnection.ConnectionString = cnnStr + dbFile + datapassword
                odConnection.Open()
            End Try

            ' Grid columns used later: 2 holds the correct letter, 3 the question text, 4 to 7 the
            ' texts of options A to D.
            Me.DataGridView1.DataSource = ReadDataFromDB(sql_select, odConnection)
            odConnection.Close()
            ' RadioButton5 stands for no choice; Button1 stays disabled until one of the four
            ' option buttons is clicked.
            Me.RadioButton5.Checked = True
            Me.Button1.Enabled = False
            ' Invoke runs getnum synchronously, so stunum is set before the file names below are
            ' built.
            Me.Invoke(getstunum)
            dbFile = appPath + "ti\" & stunum & "peizhi.xxx"
            pz = XDocument.Load(dbFile)
            tinum = 0
            dbFile = appPath + "ti\" & stunum & "ti.xxx"
            xmlti = XDocument.Load(dbFile)

            ' If there is no <h> at tinum, ElementAtOrDefault returns Nothing and reading Value
            ' throws, which the outer Catch reports.
            tihao = CInt(xmlti.<ti>.<xuanze>.<ti>.<h>.ElementAtOrDefault(tinum).Value)


            Dim ti = DataGridView1.Rows(tihao).Cells(3).Value
            labTimu.Text = ti
            Dim x1 = DataGridView1.Rows(tihao).Cells(4).Value
            Label1.Text = x1
            Dim x2 = DataGridView1.Rows(tihao).Cells(5).Value
            Label2.Text = x2
            Dim x3 = DataGridView1.Rows(tihao).Cells(6).Value
            Label3.Text = x3
            Dim x4 = DataGridView1.Rows(tihao).Cells(7).Value
            Label4.Text = x4
            ' A non-empty <k> means the question was answered earlier, so that letter is shown
            ' again. Setting Checked in code raises no Click, so Button1 stays disabled until an
            ' option is clicked.
            If xmlti.<ti>.<xuanze>.<ti>.<k>.ElementAtOrDefault(tinum).Value <> "" Then
                If xmlti.<ti>.<xuanze>.<ti>.<k>.ElementAtOrDefault(tinum).Value = "A" Then
                    Me.RadioButton1.Checked = True
                End If
                If xmlti.<ti>.<xuanze>.<ti>.<k>.ElementAtOrDefault(tinum).Value = "B" Then
                    Me.RadioButton2.Checked = True
                End If
                If xmlti.<ti>.<xuanze>.<ti>.<k>.ElementAtOrDefault(tinum).Value = "C" Then
                    Me.RadioButton3.Checked = True
                End If
                If xmlti.<ti>.<xuanze>.<ti>.<k>.ElementAtOrDefault(tinum).Value = "D" Then
                    Me.RadioButton4.Checked = True
                End If
            Else
                ' Otherwise the question text and four options are copied into this question's
                ' <ti> element; they reach disk at the next save in Button1_Click.
                xmlti.<ti>.<xuanze>.<ti>(tinum).Add(New XElement("t", ti))
                xmlti.<ti>.<xuanze>.<ti>(tinum).Add(New XElement("x1", x1))
                xmlti.<ti>.<xuanze>.<ti>(tinum).Add(New XElement("x2", x2))
                xmlti.<ti>.<xuanze>.<ti>(tinum).Add(New XElement("x3", x3))
                xmlti.<ti>.<xuanze>.<ti>(tinum).Add(New XElement("x4", x4))
            End If


        Catch ex As Exception
            MsgBox(ex.Message)

        End Try

    End Sub

    ''' <summary>
    ''' Submits the current answer, then either shows the next question or, after the last one,
    ''' saves the score and leaves the form.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Try

            tihao = CInt(xmlti.<ti>.<xuanze>.<ti>.<h>.ElementAtOrDefault(tinum).Value)
            If tinum <= tishu Then

                tihao = CInt(xmlti.<ti>.<xuanze>.<ti>.<h>.ElementAtOrDefault(tinum).Value)
                If Me.RadioButton1.Checked = True Then


                    ' Only a checked option overwrites <k>; with none of the four checked the old
                    ' value stays.
                    xmlti.<ti>.<xuanze>.<ti>.<k>.ElementAtOrDefault(tinum).Value = "A"

                End If
                If Me.RadioButton2.Checked = True Then

                    xmlti.<ti>.<xuanze>.<ti>.<k>.ElementAtOrDefault(tinum).Value = "B"

                End If
                If Me.RadioButton3.Checked = True Then

                    xmlti.<ti>.<xuanze>.<ti>.<k>.ElementAtOrDefault(tinum).Value = "C"

                End If
                If Me.RadioButton4.Checked = True Then

                    xmlti.<ti>.<xuanze>.<ti>.<k>.ElementAtOrDefault(tinum).Value = "D"

                End If
                Dim dbFile As String = appPath + "ti\" & stunum & "ti.xxx"
                ' Saving after every answer keeps progress on disk, which the load handler reads
                ' back to restore choices.
                xmlti.Save(dbFile)
                ' Column 2 is compared with the checked option, and a match adds 1 to sum.
                ' Example: column value "C" with RadioButton3 checked raises sum from 7 to 8.
                Select Case DataGridView1.Rows(tihao).Cells(2).Value
                    Case "A"
                        If Me.RadioButton1.Checked = True Then
                            sum = sum + 1
                        End If
                    Case "B"

                        If Me.RadioButton2.Checked = True Then
                            sum = sum + 1
                        End If
                    Case "C"
                        If Me.RadioButton3.Checked = True Then
                            sum = sum + 1
                        End If
                    Case "D"
                        If Me.RadioButton4.Checked = True Then
                            sum = sum + 1
                        End If
                End Select
                tinum += 1


                ' With tishu 19, submitting the question at tinum 19 makes tinum 20, which ends
                ' the quiz.
                If tinum = tishu + 1 Then
                    Dim pp As New wanchengxuanze(AddressOf kaiqibutton3)
                    Me.Invoke(pp)
                    ' The score is stored as text in <confige><xuanze> of the config file.
                    pz.<confige>.<xuanze>.Value = sum.ToString()
                    dbFile = appPath + "ti\" & stunum & "peizhi.xxx"
                    pz.Save(dbFile)
                    ' TopMost is cleared so the word form can appear above this full-screen form.
                    Me.TopMost = False
                    word.Show()
                    Me.Close()
                Else
                    tihao = CInt(xmlti.<ti>.<xuanze>.<ti>.<h>.ElementAtOrDefault(tinum).Value)
                    Dim ti = DataGridView1.Rows(tihao).Cells(3).Value
                    labTimu.Text = ti
                    Dim x1 = DataGridView1.Rows(tihao).Cells(4).Value
                    Label1.Text = x1
                    Dim x2 = DataGridView1.Rows(tihao).Cells(5).Value
                    Label2.Text = x2
                    Dim x3 = DataGridView1.Rows(tihao).Cells(6).Value
                    Label3.Text = x3
                    Dim x4 = DataGridView1.Rows(tihao).Cells(7).Value
                    Label4.Text = x4
                    ' Clears the previous choice before the next question's saved answer, if any,
                    ' is restored.
                    Me.RadioButton5.Checked = True
                    If xmlti.<ti>.<xuanze>.<ti>.<k>.ElementAtOrDefault(tinum).Value <> "" Then

                        If xmlti.<ti>.<xuanze>.<ti>.<k>.ElementAtOrDefault(tinum).Value = "A" Then
                            Me.RadioButton1.Checked = True
                        End If
                        If xmlti.<ti>.<xuanze>.<ti>.<k>.ElementAtOrDefault(tinum).Value = "B" Then
                            Me.RadioButton2.Checked = True
                        End If
                        If xmlti.<ti>.<xuanze>.<ti>.<k>.ElementAtOrDefault(tinum).Value = "C" Then
                            Me.RadioButton3.Checked = True
                        End If
                        If xmlti.<ti>.<xuanze>.<ti>.<k>.ElementAtOrDefault(tinum).Value = "D" Then
                            Me.RadioButton4.Checked = True
                        End If

                    Else

                        xmlti.<ti>.<xuanze>.<ti>(tinum).Add(New XElement("t", ti))
                        xmlti.<ti>.<xuanze>.<ti>(tinum).Add(New XElement("x1", x1))
                        xmlti.<ti>.<xuanze>.<ti>(tinum).Add(New XElement("x2", x2))
                        xmlti.<ti>.<xuanze>.<ti>(tinum).Add(New XElement("x3", x3))
                        xmlti.<ti>.<xuanze>.<ti>(tinum).Add(New XElement("x4", x4))
                    End If
                    ' The next question needs a new click on an option before it can be submitted.
                    Button1.Enabled = False
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message)

        End Try




    End Sub

    ''' <summary>
    ''' A click on any of the four options enables Button1.
    ''' </summary>
    Private Sub RadioButton1_Click(sender As Object, e As EventArgs) Handles RadioButton1.Click

        Try
            Me.Button1.Enabled = True
        Catch ex As Exception

        End Try


    End Sub

    Private Sub RadioButton2_Click(sender As Object, e As EventArgs) Handles RadioButton2.Click

        Try
            Me.Button1.Enabled = True
        Catch ex As Exception

        End Try


    End Sub

    Private Sub RadioButton3_Click(sender As Object, e As EventArgs) Handles RadioButton3.Click

        Try
            Me.Button1.Enabled = True
        Catch ex As Exception

        End Try


    End Sub

    Private Sub RadioButton4_Click(sender As Object, e As EventArgs) Handles RadioButton4.Click

        Try
            Me.Button1.Enabled = True
        Catch ex As Exception

        End Try


    End Sub

    Private Sub Label1_Click(sender As Object, e As EventArgs) Handles Label1.Click

    End Sub

    Private Sub Label2_Click(sender As Object, e As EventArgs) Handles Label2.Click

    End Sub


    ''' <summary>
    ''' These delegates let getnum and kaiqibutton3 be run through Me.Invoke.
    ''' </summary>
    Public Delegate Sub logininfo()
    Public Delegate Sub wanchengxuanze()

End Class
