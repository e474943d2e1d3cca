' Declares a parameterless delegate type nested inside this form.
Partial Public Class 考试界面
    Inherits System.Windows.Forms.Form

    Public Delegate Sub logininfo()
End Class
