' Runs a ten-question true/false quiz in a full-screen, always-on-top window. On load it reads the
' question table from an Access database into DataGridView1, takes the student number from the
' login form, and loads that student's config and answer XML files from the ti folder. Each `<h>`
' entry in the answer file gives a grid row, and each `<k>` entry holds the saved "A"/"B" choice.
' Button1 scores and saves each answer and moves to the next question. After the last question it
' writes the score into the config file and switches to xuanzeform.
Imports System.Xml.Linq
Imports System.Data
Imports System.Data.OleDb


Public Class panduanform
    Dim appPath As String = ""
   
    Dim panduan As XElement

    ''' <summary>
    ''' Zero-based position in the answer file of the question now shown.
    ''' </summary>
    Dim tinum As Integer
    ''' <summary>
    ''' Index of the last question, so tinum runs 0 to 9 for ten questions.
    ''' </summary>
    Dim tishu As Integer = 9
    ''' <summary>
    ''' Correct answers counted in this session only; it is not rebuilt from answers already saved
    ''' in the file.
    ''' </summary>
    Dim sum As Integer = 0
    ''' <summary>
    ''' Prefix for the per-student file names; it keeps "4" if getnum cannot read the login box.
    ''' </summary>
    Dim stunum As String = "4"
    Delegate Sub logininfo()
    Dim getstunum As New logininfo(AddressOf getnum)
    Dim pz As XDocument
    Dim tihao2 As New Dictionary(Of Integer, Integer)
    Dim xmlti As XDocument
    ''' <summary>
    ''' Grid row index of the current question, read from its `&lt;h&gt;` value.
    ''' </summary>
    Dim tihao As Integer = 0
    Delegate Sub wanchengpanduan()

    Public odConnection As New OleDbConnection '全局建立连接
    ''' <summary>
    ''' Disables the login form's button and swallows any error from reaching that form.
    ''' </summary>
    Private Sub jinzhibutton1()

        '禁止登录按钮可用

        Try

            学生登录.Button1.Enabled = False

        Catch ex As Exception

            '捕捉运行时的异常

        End Try

    End Sub


    ''' <summary>
    ''' Copies the trimmed login text into stunum. Load calls this before it builds any file path.
    ''' </summary>
    Private Sub getnum()
        Try
            stunum = 学生登录.TextBox1.Text.Trim
        Catch ex As Exception

            '捕捉运行时的异常

        End Try


    End Sub

    Public sql_select As String = "Select * From panduan"
    Public cnnStr As String = "Provider=Microsoft.ACE.OLEDB.16.0;Data source="
    Public datapassword As String = "; Jet OLEDB:Database Password=<database-password>; "

    ''' <summary>
    ''' Resolves fileName under appPath\ti\ and throws if the result escapes that folder. For
    ''' example, a stunum of "..\x" resolves above ti\ and is refused.
    ''' </summary>
    Private Function tiFilePath(ByVal fileName As String) As String
        Dim baseDir As String = System.IO.Path.GetFullPath(appPath & "ti\")
        Dim fullPath As String = System.IO.Path.GetFullPath(baseDir & fileName)
        If Not fullPath.StartsWith(baseDir, StringComparison.OrdinalIgnoreCase) Then
            Throw New UnauthorizedAccessException("文件路径不在 ti 目录内")
        End If
        Return fullPath
    End Function

    ''' <summary>
    ''' Returns Nothing, with no message, when either argument is Nothing. When the fill fails it
    ''' shows the error and also returns Nothing, which leaves the grid empty.
    ''' </summary>
    Private Function ReadDataFromDB(ByVal sql As String, ByVal odConnection As OleDbConnection) As DataTable
        If sql Is Nothing Or odConnection Is Nothing Then
            Return Nothing
        End If

        Dim dataTable As New DataTable
        Try
            Dim odDataAdapter As New OleDbDataAdapter(sql, odConnection)
            odDataAdapter.Fill(dataTable)
        Catch ex As Exception
            MsgBox(ex.Message)
            Return Nothing
        End Try
        Return dataTable
    End Function

    Private Sub panduanform_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim xns As XNamespace = ""

        '命名空间
        Dim n_ti As XName = xns.GetName("ti")
        Dim n_panduan As XName = xns.GetName("panduan")
        Dim n_k As XName = xns.GetName("k")
        Dim n_t As XName = xns.GetName("t")
        Dim n_h As XName = xns.GetName("h")

        Try

            ' Me.Height is set to the screen height before Top is computed, so Top is
            ' (1080-1080)/2 = 0 on a 1080-pixel primary monitor.
            Dim size As System.Drawing.Size = System.Windows.Forms.SystemInformation.PrimaryMonitorSize
            Dim height = size.Height
            Dim width As Integer = size.Width
            Me.Height = My.Computer.Screen.Bounds.Height
            Me.Width = My.Computer.Screen.Bounds.Width
            Me.Top = (height - Me.Height) / 2
            Me.Left = (width - Me.Width) / 2
            Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None
            Me.TopMost = True
            Me.ShowInTaskbar = False
            ' The trailing backslash is needed because the config and ti paths are built by plain
            ' concatenation.
            appPath = System.Windows.Forms.Application.StartupPath
            If Not appPath.EndsWith("\") Then
                appPath = appPath & "\"
            End If
            Dim dapath As String = appPath & "config\ti.accdb"

            ' The ACE 16.0 provider is tried first, then 12.0. If the second open also fails, the
            ' outer Catch shows the error and the grid stays empty.
            Try '连接数据库文件
                If odConnection Is Nothing Then
                    odConnection = New OleDbConnection(cnnStr + dapath + datapassword)
                End If
                odConnection.ConnectionString = cnnStr + dapath + datapassword
                odConnection.Open()
            Catch ex As Exception
                odConnection = Nothing
                cnnStr = "Provider=Microsoft.ACE.OLEDB.12.0;Data source="
                odConnection = New OleDbConnection(cnnStr + dapath + datapassword)
                odConnection.ConnectionString = cnnStr + dapath + datapassword
                odConnection.Open()
            End Try


            DataGridView1.DataSource = ReadDataFromDB(sql_select, odConnection)
            ' The connection is only needed for this single fill; the grid keeps the data after it
            ' closes.
            odConnection.Close()

            ' RadioButton5 acts as the "nothing chosen" state, and Button1 stays disabled until A
            ' or B is clicked.
            RadioButton5.Checked = True
            Button1.Enabled = False
            ' This must run before the file paths below, because they are built from stunum.
            Me.Invoke(getstunum)

            Dim pzpath As String = tiFilePath(stunum & "peizhi.xxx")
            pz = XDocument.Load(pzpath)
            tinum = 0

            Dim xmlipath As String = tiFilePath(stunum & "ti.xxx")
            xmlti = XDocument.Load(xmlipath)
            ' Takes the tinum-th `<h>` across all question entries under `<ti><panduan>`, which
            ' assumes one `<h>` per entry.
            tihao = CInt(xmlti.Elements(n_ti).Elements(n_panduan).Elements(n_ti).Elements(n_h)(tinum).Value)

            ' Column 3 of the question row holds the question text; column 2 holds the correct
            ' answer.
            Dim timu As Object = DataGridView1.Rows.Item(tihao).Cells(3).Value
            labTimu.Text = timu

            ' A stored `<k>` value restores the earlier choice when the quiz is reopened.
            ' Otherwise the question text is appended as `<t>`, and it reaches disk when Button1
            ' next saves the file.
            If xmlti.Elements(n_ti).Elements(n_panduan).Elements(n_ti).Elements(n_k)(tinum).Value <> "" Then
                If xmlti.Elements(n_ti).Elements(n_panduan).Elements(n_ti).Elements(n_k)(tinum).Value = "A" Then
                    RadioButton1.Checked = True
                End If
                If xmlti.Elements(n_ti).Elements(n_panduan).Elements(n_ti).Elements(n_k)(tinum).Value = "B" Then
                    RadioButton2.Checked = True
                End If
            Else
                xmlti.Elements(n_ti).Elements(n_panduan).Elements(n_ti)(tinum).Add(New XElement(n_t, timu))

            End If

        Catch ex As Exception
            MsgBox(ex.Message)

        End Try

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Dim xns As XNamespace = ""

        '命名空间
        Dim n_ti As XName = xns.GetName("ti")
        Dim n_panduan As XName = xns.GetName("panduan")
        Dim n_confige As XName = xns.GetName("confige")
        Dim n_k As XName = xns.GetName("k")
        Dim n_t As XName = xns.GetName("t")
        Dim n_h As XName = xns.GetName("h")

        Try


            tihao = CInt(xmlti.Elements(n_ti).Elements(n_panduan).Elements(n_ti).Elements(n_h)(tinum).Value)
            ' Guards against clicks after the last question has already been handled.
            If tinum <= tishu Then

                
                If RadioButton1.Checked = True Then
                    xmlti.Elements(n_ti).Elements(n_panduan).Elements(n_ti).Elements(n_k)(tinum).Value = "A"
                End If
                If RadioButton2.Checked = True Then
                    xmlti.Elements(n_ti).Elements(n_panduan).Elements(n_ti).Elements(n_k)(tinum).Value = "B"
                End If

               
                ' Only a stored "A" or "B" can score; any other value in column 2 adds nothing.
                Select Case (DataGridView1.Rows.Item(tihao).Cells(2).Value)
                    Case "A"
                        If RadioButton1.Checked = True Then
                            sum = sum + 1
                        End If
                    Case "B"
                        If RadioButton2.Checked = True Then
                            sum = sum + 1
                        End If
                End Select

                Dim xmltipath As String = tiFilePath(stunum & "ti.xxx")
                ' Saving after each answer keeps progress if the quiz is interrupted, and Load
                ' restores the choices from `<k>`.
                xmlti.Save(xmltipath)

                tinum = tinum + 1
                ' Reached after the tenth answer, when tinum goes from 9 to 10.
                If tinum = tishu + 1 Then

                    ' The session score is written to `<confige><panduan>`, for example "7" for
                    ' seven correct answers.
                    pz.Elements(n_confige).Elements(n_panduan).Value = sum.ToString()

                    Dim pzpath As String = tiFilePath(stunum & "peizhi.xxx")
                    pz.Save(pzpath)
                    ' TopMost is cleared first so the next form is not hidden behind this one.
                    Me.TopMost = False

                    xuanzeform.Show()
                    Me.Close()
                Else
                    tihao = CInt(xmlti.Elements(n_ti).Elements(n_panduan).Elements(n_ti).Elements(n_h)(tinum).Value)

                    Dim timu As Object = DataGridView1.Rows.Item(tihao).Cells(3).Value
                    labTimu.Text = timu

                    ' The selection is reset before the saved answer, if any, is restored for the
                    ' new question.
                    RadioButton5.Checked = True

                    If xmlti.Elements(n_ti).Elements(n_panduan).Elements(n_ti).Elements(n_k)(tinum).Value <> "" Then
                        If xmlti.Elements(n_ti).Elements(n_panduan).Elements(n_ti).Elements(n_k)(tinum).Value = "A" Then
                            RadioButton1.Checked = True
                        End If
                        If xmlti.Elements(n_ti).Elements(n_panduan).Elements(n_ti).Elements(n_k)(tinum).Value = "B" Then
                            RadioButton2.Checked = True
                        End If
                    Else
                        xmlti.Elements(n_ti).Elements(n_panduan).Elements(n_ti)(tinum).Add(New XElement(n_t, timu))
                    End If
                    ' Button1 stays disabled until a radio click turns it on, even if a saved
                    ' answer was restored.
                    Button1.Enabled = False
                End If

            End If

        Catch ex As Exception
            MsgBox(ex.Message)

        End Try

    End Sub


    ''' <summary>
    ''' Clicking either answer button is the only thing that enables Button1.
    ''' </summary>
    Private Sub RadioButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.Click

        Try
            Button1.Enabled = True

        Catch ex As Exception

        End Try

    End Sub

    Private Sub RadioButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton2.Click

        Try
            Button1.Enabled = True

        Catch ex As Exception

        End Try

    End Sub


End Class
