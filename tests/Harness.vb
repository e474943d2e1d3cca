Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives the program's forms as a student does, in the program's own folder (the test's output
''' folder, which holds the program's data). Each test starts from a fresh folder.
''' </summary>
Public MustInherit Class ExamTest
    Implements IDisposable

    Protected Shared ReadOnly Folder As String = Application.StartupPath & "/"
    Private Const Hidden = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.Static

    ''' <summary>
    ''' Opens the display on the test thread first: left to a timer that the finalizer disposes,
    ''' Mono opens it on the finalizer thread, where it fails for the whole run.
    ''' </summary>
    Shared Sub New()
        Dim screen = SystemInformation.PrimaryMonitorSize
    End Sub

    Protected Sub New()
        Directory.CreateDirectory(Folder & "ti")
        For Each paper In Directory.GetFiles(Folder & "ti")
            File.Delete(paper)
        Next
        File.WriteAllText(Folder & "ip.ini", "127.0.0.1")
        Environment.CurrentDirectory = Folder
        SetShared("exitFlag", False)
        SetShared("tcount", 89)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Run(Sub()
                For Each form In Application.OpenForms.Cast(Of Form)().Reverse().ToList()
                    form.Close()
                Next
            End Sub)
    End Sub

    ''' <summary>The program's default form instances, as its own code reaches them.</summary>
    Friend Shared ReadOnly Property Forms As Global.开始考试.My.MyProject.MyForms
        Get
            Return Global.开始考试.My.MyProject.Forms
        End Get
    End Property

    ''' <summary>The default instance of the form with this name, as Forms.&lt;name&gt; gives it.</summary>
    Protected Shared Function SectionForm(name As String) As Form
        Return CType(Forms.GetType().GetProperty(name).GetValue(Forms, Nothing), Form)
    End Function

    Protected Shared Sub SetShared(name As String, value As Object)
        GetType(学生登录).GetField(name, Hidden).SetValue(Nothing, value)
    End Sub

    Protected Shared Function GetShared(name As String) As Object
        Return GetType(学生登录).GetField(name, Hidden).GetValue(Nothing)
    End Function

    Protected Shared Function Field(target As Object, name As String) As Object
        Return target.GetType().GetField(name, Hidden).GetValue(target)
    End Function

    Protected Shared Function Pz(prefix As String) As XElement
        Return XElement.Load(Folder & "ti/" & prefix & "peizhi.xxx")
    End Function

    ''' <summary>
    ''' Runs a step that may wait in a message box or in the login's wait loop. Each message box is
    ''' answered with the next reply (OK when none is left) and its text returned; once released()
    ''' holds, the login's wait loop is let go, as when the time is up.
    ''' </summary>
    Protected Shared Function Run(action As Action, Optional released As Func(Of Boolean) = Nothing, Optional replies As DialogResult() = Nothing) As List(Of String)
        Dim seen As New List(Of String)
        Dim queue As New Queue(Of DialogResult)(If(replies, {}))
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick,
            Sub()
                Dim box = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.GetType().Name = "MessageBoxForm")
                If box IsNot Nothing Then
                    seen.Add(CStr(Field(box, "msgbox_text")))
                    box.DialogResult = If(queue.Count > 0, queue.Dequeue(), DialogResult.OK)
                ElseIf released IsNot Nothing AndAlso released() Then
                    SetShared("exitFlag", True)
                End If
            End Sub
        timer.Start()
        Try
            action()
        Finally
            timer.Dispose()
        End Try
        Return seen
    End Function

    ''' <summary>Signs in with 学号 and 姓名 and presses 开始; the exam bar stays open.</summary>
    Protected Shared Function Login(no As String, name As String, ParamArray replies As DialogResult()) As List(Of String)
        Dim form = Forms.学生登录
        form.Show()
        form.TextBox1.Text = no
        form.TextBox2.Text = name
        Return Run(Sub() form.btnlogin.PerformClick(), Function() form.Button6.Visible, replies)
    End Function
End Class
