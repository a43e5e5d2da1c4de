Partial Public Class CtrlLock
    Inherits System.Windows.Forms.UserControl

#Region " Windows 窗体设计器生成的代码 "

    '在 Windows 窗体设计器中需要此函数。
    Private components As System.ComponentModel.IContainer

    '用户控件重写 Dispose，以清理组件列表。
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    '可以使用 Windows 窗体设计器修改此函数。  
    '不要使用代码编辑器修改该函数。
    Friend WithEvents cbLock As System.Windows.Forms.ComboBox
    Friend WithEvents txtlock As System.Windows.Forms.TextBox
    Friend WithEvents dpLock As System.Windows.Forms.DateTimePicker
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.cbLock = New System.Windows.Forms.ComboBox()
        Me.txtlock = New System.Windows.Forms.TextBox()
        Me.dpLock = New System.Windows.Forms.DateTimePicker()
        Me.SuspendLayout()
        '
        'cbLock
        '
        Me.cbLock.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbLock.Location = New System.Drawing.Point(0, 0)
        Me.cbLock.Name = "cbLock"
        Me.cbLock.Size = New System.Drawing.Size(52, 21)
        Me.cbLock.TabIndex = 0
        '
        'txtlock
        '
        Me.txtlock.Location = New System.Drawing.Point(132, 0)
        Me.txtlock.Name = "txtlock"
        Me.txtlock.ReadOnly = True
        Me.txtlock.Size = New System.Drawing.Size(52, 20)
        Me.txtlock.TabIndex = 1
        Me.txtlock.Text = ""
        '
        'dpLock
        '
        Me.dpLock.Location = New System.Drawing.Point(52, 0)
        Me.dpLock.Name = "dpLock"
        Me.dpLock.Size = New System.Drawing.Size(100, 20)
        Me.dpLock.TabIndex = 2
        '
        'CtrlLock
        '
        Me.Controls.Add(Me.cbLock)
        Me.Controls.Add(Me.txtlock)
        Me.Controls.Add(Me.dpLock)
        Me.Name = "CtrlLock"
        Me.Size = New System.Drawing.Size(200, 20)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
