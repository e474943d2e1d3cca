''' <summary>
''' Exam notes. 学生登录.gettestinfo puts the notes text into Label1.
''' </summary>
Public Class 考试须知
End Class
