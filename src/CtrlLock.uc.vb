Option Strict Off
Imports VB = Microsoft.VisualBasic
Partial Public Class CtrlLock

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Public bCtrlEnable As Boolean = True                                        '是否可以编辑
    ''' <summary>
    ''' Stored as Integer while CtrlType exposes enumCtrlType; the implicit conversions between them
    ''' compile because Option Strict is Off.
    ''' </summary>
    Public nCtrlType As Integer = enumCtrlType.ComboBox                         '显示类型   
    Public szCtrlInvalidText As String = ""                                     '挂起的文字

    Private Sub CtrlLock_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
    Public Property CtrlEnable() As Boolean                                     '是否可以编辑
        Get
            Return bCtrlEnable
        End Get
        Set(ByVal Value As Boolean)
            bCtrlEnable = Value
            ' Re-running CtrlTraffic makes a toggle take effect at once: the visible child swaps
            ' and txtlock is refreshed when disabling.
            CtrlTraffic()
        End Set
    End Property
    Public Property CtrlType() As enumCtrlType                                  '显示类型    
        Get
            Return nCtrlType
        End Get
        Set(ByVal Value As enumCtrlType)
            nCtrlType = Value
            CtrlTraffic()
            ' The limit is 512 in date mode, so a long date string or the invalid text fits; combo
            ' mode mirrors the combo box limit.
            If Value = enumCtrlType.DateTime Then
                txtlock.MaxLength = 512
            ElseIf Value = enumCtrlType.ComboBox Then
                txtlock.MaxLength = cbLock.MaxLength
            End If

        End Set
    End Property
    Public Property CtrlInvalidText() As String                                 '挂起的文字    
        Get
            Return szCtrlInvalidText
        End Get
        Set(ByVal Value As String)
            ' Setting this does not refresh txtlock; it shows only after the next CtrlTraffic,
            ' CtrlDateValue set or GetTextBox read.
            szCtrlInvalidText = Value
        End Set
    End Property
    Public Property CtrlDateValue() As DateTime                                 '时间控件值
        Get
            Return dpLock.Value
        End Get
        Set(ByVal Value As DateTime)
            dpLock.Value = Value
            ' txtlock is refreshed even while hidden, so a later switch to disabled mode already
            ' shows the new date.
            txtlock.Text = DpPickerValueToString()
        End Set
    End Property
    Public ReadOnly Property GetDateTimePicker() As System.Windows.Forms.DateTimePicker '时间控件
        Get
            Return dpLock
        End Get
    End Property
    Public ReadOnly Property GetComboBox() As System.Windows.Forms.ComboBox '取下拉控件
        Get
            Return cbLock
        End Get
    End Property
    Public ReadOnly Property GetTextBox() As System.Windows.Forms.TextBox   '取文本控件
        Get
            ' Every read first syncs txtlock from the child for the current type, so callers get
            ' current text; reading has that side effect.
            If nCtrlType = enumCtrlType.ComboBox Then                           '使用下拉列表控件
                txtlock.Text = cbLock.Text
            Else
                txtlock.Text = DpPickerValueToString()
            End If
            Return txtlock
        End Get
    End Property
    Public Shadows Property Text() As String                                    '控件文字
        Get
            Return CtrlGetText()
        End Get
        Set(ByVal Value As String)
            If nCtrlType = enumCtrlType.ComboBox Then
                ' Editable styles accept any text. DropDownList can only select an item, so
                ' FindString takes the first item whose text starts with Value, ignoring case.
                ' With no match (-1) the selection stays. In date mode this setter does nothing.
                If cbLock.DropDownStyle = ComboBoxStyle.DropDown Or cbLock.DropDownStyle = ComboBoxStyle.Simple Then     '可编辑状态
                    cbLock.Text = Value
                Else
                    Dim nIndex As Integer = cbLock.FindString(Value)
                    If nIndex <> -1 Then
                        cbLock.SelectedIndex = nIndex
                    End If
                End If
                txtlock.Text = cbLock.Text
            End If
        End Set
    End Property
    Private Function CtrlGetText() As String                                    '控件文字
        If nCtrlType = enumCtrlType.ComboBox Then                               '使用下拉列表控件
            If bCtrlEnable = False Then                                         '替身状态
                Return txtlock.Text
            Else
                Return cbLock.Text
            End If
        Else                                                                    '使用时间控件
            If bCtrlEnable = False Then                                         '替身状态
                Return txtlock.Text
            Else
                Return dpLock.Text
            End If
        End If
    End Function
    Public Property CtrlCBMaxLength() As Integer                                '获取最大长度
        Get
            Return cbLock.MaxLength
        End Get
        Set(ByVal Value As Integer)
            ' txtlock follows only in combo mode; in date mode it keeps the 512 set by CtrlType.
            cbLock.MaxLength = Value
            If nCtrlType = enumCtrlType.ComboBox Then                           '使用下拉列表控件
                txtlock.MaxLength = Value
            End If
        End Set
    End Property
    Public Property CtrlCBDropDownStyle() As ComboBoxStyle
        Get
            Return cbLock.DropDownStyle
        End Get
        Set(ByVal Value As ComboBoxStyle)
            cbLock.DropDownStyle = Value
        End Set
    End Property
    ''' <summary>
    ''' Afterwards exactly one child is visible. For example, ComboBox with editing disabled hides
    ''' dpLock and cbLock, shows txtlock and copies cbLock.Text into it. Text is copied only on the
    ''' disabled path.
    ''' </summary>
    Private Sub CtrlTraffic()                                                   '状态交通

        If nCtrlType = enumCtrlType.ComboBox Then                               '使用下拉列表控件
            dpLock.Hide()
            If bCtrlEnable = False Then                                         '替身状态
                txtlock.Show()
                cbLock.Hide()
                txtlock.Text = cbLock.Text
            Else
                txtlock.Hide()
                cbLock.Show()
            End If
        Else                                                                    '使用时间控件
            cbLock.Hide()
            If bCtrlEnable = False Then                                         '替身状态
                txtlock.Show()
                dpLock.Hide()
                txtlock.Text = DpPickerValueToString()
            Else
                txtlock.Hide()
                dpLock.Show()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Invalid text wins when set. Otherwise Long gives the long date, Short gives the short date
    ''' and Time gives the long time. Custom falls to the last branch and also returns the short
    ''' date, so the picker's custom format string is not used here.
    ''' </summary>
    Private Function DpPickerValueToString() As String                          '将时间控件值代换为字符串

        If szCtrlInvalidText <> "" Then                                         '挂载数据
            Return szCtrlInvalidText
        End If

        If dpLock.Format = DateTimePickerFormat.Long Then                       '根据格式，做出相应的处理
            Return dpLock.Value.ToLongDateString
        ElseIf dpLock.Format = DateTimePickerFormat.Short Then
            Return dpLock.Value.ToShortDateString
        ElseIf dpLock.Format = DateTimePickerFormat.Time Then
            Return dpLock.Value.ToLongTimeString
        Else
            Return dpLock.Value.ToShortDateString
        End If
    End Function

#Region "--CtrlLock 类型枚举--"
    ''' <summary>
    ''' The numeric values matter because nCtrlType holds them as plain integers.
    ''' </summary>
    Public Enum enumCtrlType                                                    '类型枚举
        DateTime = 0                                                '时间
        ComboBox = 1                                                '下拉
    End Enum
#End Region
#Region " CtrlLock 事件 "
    ''' <summary>
    ''' Every child is pinned at the origin with the control's width, so whichever is visible fills
    ''' it. Heights stay with each child.
    ''' </summary>
    Private Sub CtrlLock_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize   '控件跟随大小变化

        txtlock.Top = 0
        txtlock.Left = 0
        txtlock.Width = Me.Width

        cbLock.Top = 0
        cbLock.Left = 0
        cbLock.Width = Me.Width

        dpLock.Top = 0
        dpLock.Left = 0
        dpLock.Width = Me.Width
    End Sub
#End Region
#Region " cbLock 事件 "                                                         '控件事件

    Public Event CBSelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    Private Sub cbLock_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbLock.SelectedIndexChanged
        txtlock.Text = cbLock.Text
        RaiseEvent CBSelectedIndexChanged(sender, e)
    End Sub
    Public Event CBLostFocus(ByVal sender As Object, ByVal e As System.EventArgs)
    Private Sub cbLock_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbLock.LostFocus
        RaiseEvent CBLostFocus(sender, e)
    End Sub
#End Region
#Region "--dpLock 所有事件--"

    Public Event DPCloseUp(ByVal sender As Object, ByVal e As System.EventArgs)
    Private Sub dpLock_CloseUp(ByVal sender As Object, ByVal e As System.EventArgs) Handles dpLock.CloseUp
        RaiseEvent DPCloseUp(sender, e)
    End Sub
    Public Event DPLostFocus(ByVal sender As Object, ByVal e As System.EventArgs)
    Private Sub dpLock_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles dpLock.LostFocus
        RaiseEvent DPLostFocus(sender, e)
    End Sub

    Public Event DPKeyPress(ByVal sender As Object, ByVal e As System.EventArgs)
    ''' <summary>
    ''' The KeyPressEventArgs is forwarded through a parameter declared as EventArgs; handlers must
    ''' cast e back to read the key.
    ''' </summary>
    Private Sub dpLock_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles dpLock.KeyPress
        RaiseEvent DPKeyPress(sender, e)
    End Sub

    Public Event DPTextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    Private Sub dpLock_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dpLock.TextChanged
        RaiseEvent DPTextChanged(sender, e)
    End Sub

    Public Event DPKeyDown(ByVal sender As Object, ByVal e As System.EventArgs)
    ''' <summary>
    ''' As with DPKeyPress, handlers receive a KeyEventArgs typed as EventArgs and must cast it to
    ''' read key data.
    ''' </summary>
    Private Sub dpLock_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles dpLock.KeyDown
        RaiseEvent DPKeyDown(sender, e)
    End Sub

    Public Event DPKeyUp(ByVal sender As Object, ByVal e As System.EventArgs)
    Private Sub dpLock_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles dpLock.KeyUp
        RaiseEvent DPKeyUp(sender, e)
    End Sub

    Public Event DPGotFocus(ByVal sender As Object, ByVal e As System.EventArgs)
    Private Sub dpLock_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles dpLock.GotFocus
        RaiseEvent DPGotFocus(sender, e)
    End Sub
#End Region

End Class
