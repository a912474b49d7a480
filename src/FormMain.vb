Imports Microsoft.Win32
Imports System.Threading
Imports System.Text

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

    'Является обязательной для конструктора форм Windows Forms
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label48 As System.Windows.Forms.Label
    Friend WithEvents Label47 As System.Windows.Forms.Label
    Friend WithEvents text_msglimit As System.Windows.Forms.TextBox
    Friend WithEvents butt_openmatbase As System.Windows.Forms.Button
    Friend WithEvents Label50 As System.Windows.Forms.Label
    Friend WithEvents Label51 As System.Windows.Forms.Label
    Friend WithEvents text_timchat As System.Windows.Forms.TextBox
    ''' <summary>
    ''' This is the same kind of UI-thread timer as timer_sender, so its Tick runs between the other
    ''' timers' ticks, never alongside them.
    ''' </summary>
    Friend WithEvents Timer_chatter As System.Windows.Forms.Timer
    Friend WithEvents Check_onoff As System.Windows.Forms.CheckBox
    Friend WithEvents Check_killpust As System.Windows.Forms.CheckBox
    Friend WithEvents TabPage8 As System.Windows.Forms.TabPage
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox9 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox10 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox12 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox8 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox49 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox50 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox51 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox52 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox53 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox54 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox55 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox56 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox57 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox58 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox59 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox60 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox37 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox38 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox39 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox40 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox41 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox42 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox43 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox44 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox45 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox46 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox47 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox48 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox25 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox26 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox27 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox28 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox29 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox30 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox31 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox32 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox33 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox34 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox35 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox36 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox13 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox14 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox15 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox16 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox17 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox18 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox19 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox20 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox21 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox22 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox23 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox24 As System.Windows.Forms.TextBox
    Friend WithEvents list_rooms As System.Windows.Forms.ListBox
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents s7 As System.Windows.Forms.TextBox
    Friend WithEvents l7 As System.Windows.Forms.Label
    Friend WithEvents s6 As System.Windows.Forms.TextBox
    Friend WithEvents l6 As System.Windows.Forms.Label
    Friend WithEvents TextBox61 As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents TextBox11 As System.Windows.Forms.TextBox
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents TextBox62 As System.Windows.Forms.TextBox
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents TextBox63 As System.Windows.Forms.TextBox
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents TextBox64 As System.Windows.Forms.TextBox
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents TextBox65 As System.Windows.Forms.TextBox
    Friend WithEvents Label52 As System.Windows.Forms.Label
    Friend WithEvents Label54 As System.Windows.Forms.Label
    Friend WithEvents Label53 As System.Windows.Forms.Label
    Friend WithEvents TextBox66 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox67 As System.Windows.Forms.TextBox
    Friend WithEvents Label55 As System.Windows.Forms.Label
    Friend WithEvents TextBox68 As System.Windows.Forms.TextBox
    Friend WithEvents Label56 As System.Windows.Forms.Label
    Friend WithEvents Label57 As System.Windows.Forms.Label
    Friend WithEvents Label59 As System.Windows.Forms.Label
    Friend WithEvents Label58 As System.Windows.Forms.Label
    Friend WithEvents Label60 As System.Windows.Forms.Label
    Friend WithEvents Label61 As System.Windows.Forms.Label
    Friend WithEvents Label62 As System.Windows.Forms.Label
    Friend WithEvents Label63 As System.Windows.Forms.Label
    Friend WithEvents Label64 As System.Windows.Forms.Label
    Friend WithEvents Label65 As System.Windows.Forms.Label
    Friend WithEvents Label66 As System.Windows.Forms.Label
    Friend WithEvents butt_modvote As System.Windows.Forms.Button
    Friend WithEvents butt_addvote As System.Windows.Forms.Button
    Friend WithEvents butt_delvote As System.Windows.Forms.Button
    Friend WithEvents Label83 As System.Windows.Forms.Label
    Friend WithEvents maintext As System.Windows.Forms.TextBox
    Friend WithEvents rtab1 As System.Windows.Forms.RadioButton
    Friend WithEvents rtab2 As System.Windows.Forms.RadioButton
    Friend WithEvents newssend As System.Windows.Forms.GroupBox
    Friend WithEvents butt_news_start As System.Windows.Forms.Button
    Friend WithEvents butt_news_pause As System.Windows.Forms.Button
    Friend WithEvents Group_fil As System.Windows.Forms.GroupBox
    Friend WithEvents text_city As System.Windows.Forms.TextBox
    Friend WithEvents check_cityfilter As System.Windows.Forms.CheckBox
    Friend WithEvents rb_news3 As System.Windows.Forms.RadioButton
    Friend WithEvents rb_news2 As System.Windows.Forms.RadioButton
    Friend WithEvents rb_news1 As System.Windows.Forms.RadioButton
    Friend WithEvents Label84 As System.Windows.Forms.Label
    Friend WithEvents maintext_news As System.Windows.Forms.TextBox
    Friend WithEvents Label85 As System.Windows.Forms.Label
    Friend WithEvents treck_news As System.Windows.Forms.TrackBar
    Friend WithEvents pb_news As System.Windows.Forms.ProgressBar
    ''' <summary>
    ''' This is also a UI-thread timer. Its Tick cannot run while another timer's handler or a
    ''' button click is still executing.
    ''' </summary>
    Friend WithEvents Timer_news As System.Windows.Forms.Timer
    Friend WithEvents label_newsstat As System.Windows.Forms.Label
    Friend WithEvents TextBox97 As System.Windows.Forms.TextBox
    Friend WithEvents butt_openinvite As System.Windows.Forms.Button
    Friend WithEvents Label88 As System.Windows.Forms.Label
    Friend WithEvents text_lic As System.Windows.Forms.TextBox
    Friend WithEvents Butt_licref As System.Windows.Forms.Button
    Friend WithEvents rtab3 As System.Windows.Forms.RadioButton
    Friend WithEvents Group_vic As System.Windows.Forms.GroupBox
    Friend WithEvents Check_vicon As System.Windows.Forms.CheckBox
    Friend WithEvents text_vicinterval As System.Windows.Forms.TextBox
    Friend WithEvents Label87 As System.Windows.Forms.Label
    Friend WithEvents Label86 As System.Windows.Forms.Label
    Friend WithEvents Check_vic_vich As System.Windows.Forms.CheckBox
    Friend WithEvents Check_vic_slo As System.Windows.Forms.CheckBox
    Friend WithEvents Check_vic_del As System.Windows.Forms.CheckBox
    Friend WithEvents Check_vic_um As System.Windows.Forms.CheckBox
    Friend WithEvents Label92 As System.Windows.Forms.Label
    Friend WithEvents Label91 As System.Windows.Forms.Label
    Friend WithEvents Label93 As System.Windows.Forms.Label
    Friend WithEvents text_vicdo As System.Windows.Forms.TextBox
    Friend WithEvents text_vicot As System.Windows.Forms.TextBox
    Friend WithEvents Label90 As System.Windows.Forms.Label
    Friend WithEvents text_viclen As System.Windows.Forms.TextBox
    Friend WithEvents TextBox99 As System.Windows.Forms.TextBox
    Friend WithEvents Label94 As System.Windows.Forms.Label
    Friend WithEvents Label89 As System.Windows.Forms.Label
    Friend WithEvents TextBox100 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox101 As System.Windows.Forms.TextBox
    Friend WithEvents cmd_vic As System.Windows.Forms.TextBox
    Friend WithEvents Label96 As System.Windows.Forms.Label
    Friend WithEvents Label95 As System.Windows.Forms.Label
    Friend WithEvents butt_createvic As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents label_vic As System.Windows.Forms.Label
    Friend WithEvents TextBox102 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox103 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox104 As System.Windows.Forms.TextBox
    Friend WithEvents Label97 As System.Windows.Forms.Label
    Friend WithEvents TextBox106 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox105 As System.Windows.Forms.TextBox
    Friend WithEvents Label98 As System.Windows.Forms.Label
    Friend WithEvents TextBox107 As System.Windows.Forms.TextBox
    Friend WithEvents cmd_sendrat As System.Windows.Forms.TextBox
    Friend WithEvents Label79 As System.Windows.Forms.Label
    Friend WithEvents TextBox108 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox109 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox110 As System.Windows.Forms.TextBox
    Friend WithEvents Label100 As System.Windows.Forms.Label
    Friend WithEvents Label99 As System.Windows.Forms.Label
    Friend WithEvents TextBox112 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox111 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox113 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox114 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox115 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox116 As System.Windows.Forms.TextBox
    Friend WithEvents cmd_inv As System.Windows.Forms.TextBox
    Friend WithEvents TextBox117 As System.Windows.Forms.TextBox
    Friend WithEvents cmd_uinfo As System.Windows.Forms.TextBox
    Friend WithEvents Label101 As System.Windows.Forms.Label

#Region "ProgamViriables"
    'необходимые переменные
    Dim LogBuff As String 'для буфера лога
    ''' <summary>
    ''' This is where the licence file is read online. Being Const, its value is compiled in, so
    ''' changing it needs a rebuild.
    ''' </summary>
    Const liclink As String = "http://www.chat-service.example/chat/v11b0003.txt"
    ''' <summary>
    ''' This is where the announcement file is read online. It is Const like liclink, so it also
    ''' cannot be changed at run time.
    ''' </summary>
    Const msglink As String = "http://www.chat-service.example/chat/msgbox11b0003.txt"
    ''' <summary>
    ''' Fields declared with Dim at class level are Private to FormMain, yet they are visible to
    ''' every partial file of this class.
    ''' </summary>
    Dim uppps As Integer
    Dim a As Byte
    Dim victime As Long
    Dim vicprav As Long
    Dim vicon As Boolean
    Dim vicnag As Long

    Const chsiz As Integer = 30
    Dim iload As Boolean
    ''' <summary>
    ''' This is a Public ADODB connection, so any code holding the form can run commands on it. It
    ''' is a COM object: without an explicit Close, its database resources are freed only when the
    ''' runtime releases the COM reference, not when the form stops using it.
    ''' </summary>
    Public ConMain As ADODB.Connection
#End Region

#Region "config_vars"
    Const MainBuffSize As Integer = 200
    ''' <summary>
    ''' A TimeSpan field starts as TimeSpan.Zero, so it reads as zero until it is set.
    ''' </summary>
    Dim uptime As TimeSpan
    Dim OTP As Long
    Dim RCV As Long
    Dim NewUsers As Long
    Dim f As Boolean
    Dim reklama As String

#End Region

End Class
