<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class 提交试卷
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。  
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnexit = New System.Windows.Forms.Button()
        Me.btnSend = New System.Windows.Forms.Button()
        Me.txtIpad = New System.Windows.Forms.TextBox()
        Me.labIpad = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("宋体", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(374, 251)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Label1"
        Me.Label1.Visible = False
        '
        'btnexit
        '
        Me.btnexit.Font = New System.Drawing.Font("宋体", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.btnexit.Location = New System.Drawing.Point(197, 309)
        Me.btnexit.Name = "btnexit"
        Me.btnexit.Size = New System.Drawing.Size(175, 42)
        Me.btnexit.TabIndex = 5
        Me.btnexit.Text = "退出考试"
        Me.btnexit.UseVisualStyleBackColor = True
        Me.btnexit.Visible = False
        '
        'btnSend
        '
        Me.btnSend.Font = New System.Drawing.Font("宋体", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.btnSend.Location = New System.Drawing.Point(16, 309)
        Me.btnSend.Name = "btnSend"
        Me.btnSend.Size = New System.Drawing.Size(152, 42)
        Me.btnSend.TabIndex = 6
        Me.btnSend.Text = "发送"
        Me.btnSend.UseVisualStyleBackColor = True
        '
        'txtIpad
        '
        Me.txtIpad.Font = New System.Drawing.Font("宋体", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.txtIpad.Location = New System.Drawing.Point(139, 273)
        Me.txtIpad.Name = "txtIpad"
        Me.txtIpad.Size = New System.Drawing.Size(233, 26)
        Me.txtIpad.TabIndex = 8
        '
        'labIpad
        '
        Me.labIpad.AutoSize = True
        Me.labIpad.Font = New System.Drawing.Font("宋体", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.labIpad.Location = New System.Drawing.Point(13, 276)
        Me.labIpad.Name = "labIpad"
        Me.labIpad.Size = New System.Drawing.Size(120, 16)
        Me.labIpad.TabIndex = 7
        Me.labIpad.Text = "服务器IP地址："
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("微软雅黑", 42.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Label2.Location = New System.Drawing.Point(52, 50)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(320, 173)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "考试结束。祝你成功！"
        '
        '提交试卷
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(398, 363)
        Me.ControlBox = False
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtIpad)
        Me.Controls.Add(Me.labIpad)
        Me.Controls.Add(Me.btnSend)
        Me.Controls.Add(Me.btnexit)
        Me.Controls.Add(Me.Label1)
        Me.Name = "提交试卷"
        Me.ShowInTaskbar = False
        Me.Text = "提交试卷"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnexit As System.Windows.Forms.Button
    Friend WithEvents btnSend As System.Windows.Forms.Button
    Friend WithEvents txtIpad As System.Windows.Forms.TextBox
    Friend WithEvents labIpad As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
End Class
