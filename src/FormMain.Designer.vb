Partial Class FormMain
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
Me.components = New System.ComponentModel.Container()
Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormMain))
Me.prog_zagr = New System.Windows.Forms.ProgressBar()
Me.TabControl1 = New System.Windows.Forms.TabControl()
Me.TabPage1 = New System.Windows.Forms.TabPage()
Me.combo_enc = New System.Windows.Forms.ComboBox()
Me.Label74 = New System.Windows.Forms.Label()
Me.check_log = New System.Windows.Forms.CheckBox()
Me.Label50 = New System.Windows.Forms.Label()
Me.Label51 = New System.Windows.Forms.Label()
Me.text_timchat = New System.Windows.Forms.TextBox()
Me.Label40 = New System.Windows.Forms.Label()
Me.text_admuin = New System.Windows.Forms.TextBox()
Me.TabControl2 = New System.Windows.Forms.TabControl()
Me.TabPage4 = New System.Windows.Forms.TabPage()
Me.list_rooms = New System.Windows.Forms.ListBox()
Me.text_chat = New System.Windows.Forms.TextBox()
Me.TabPage6 = New System.Windows.Forms.TabPage()
Me.s7 = New System.Windows.Forms.TextBox()
Me.l7 = New System.Windows.Forms.Label()
Me.s6 = New System.Windows.Forms.TextBox()
Me.l6 = New System.Windows.Forms.Label()
Me.s8 = New System.Windows.Forms.TextBox()
Me.l8 = New System.Windows.Forms.Label()
Me.s5 = New System.Windows.Forms.TextBox()
Me.l5 = New System.Windows.Forms.Label()
Me.s4 = New System.Windows.Forms.TextBox()
Me.l4 = New System.Windows.Forms.Label()
Me.s3 = New System.Windows.Forms.TextBox()
Me.l3 = New System.Windows.Forms.Label()
Me.s2 = New System.Windows.Forms.TextBox()
Me.l2 = New System.Windows.Forms.Label()
Me.s1 = New System.Windows.Forms.TextBox()
Me.l1 = New System.Windows.Forms.Label()
Me.Label6 = New System.Windows.Forms.Label()
Me.Label5 = New System.Windows.Forms.Label()
Me.text_TIMEOUT = New System.Windows.Forms.TextBox()
Me.butt_offline = New System.Windows.Forms.Button()
Me.butt_online = New System.Windows.Forms.Button()
Me.combo_STATUS = New System.Windows.Forms.ComboBox()
Me.Label3 = New System.Windows.Forms.Label()
Me.Label2 = New System.Windows.Forms.Label()
Me.text_PASS = New System.Windows.Forms.TextBox()
Me.Label1 = New System.Windows.Forms.Label()
Me.text_UIN = New System.Windows.Forms.TextBox()
Me.TabPage2 = New System.Windows.Forms.TabPage()
Me.Label4 = New System.Windows.Forms.Label()
Me.picture_wait = New System.Windows.Forms.PictureBox()
Me.butt_refbase = New System.Windows.Forms.Button()
Me.GroupBox4 = New System.Windows.Forms.GroupBox()
Me.butt_savebase = New System.Windows.Forms.Button()
Me.text_user_info = New System.Windows.Forms.TextBox()
Me.Label15 = New System.Windows.Forms.Label()
Me.check_user_ban = New System.Windows.Forms.CheckBox()
Me.date_user_ban = New System.Windows.Forms.DateTimePicker()
Me.text_user_renamed = New System.Windows.Forms.TextBox()
Me.Label14 = New System.Windows.Forms.Label()
Me.text_user_rating = New System.Windows.Forms.TextBox()
Me.Label13 = New System.Windows.Forms.Label()
Me.text_user_city = New System.Windows.Forms.TextBox()
Me.Label12 = New System.Windows.Forms.Label()
Me.text_user_nick = New System.Windows.Forms.TextBox()
Me.Label11 = New System.Windows.Forms.Label()
Me.text_user_uin = New System.Windows.Forms.TextBox()
Me.Label10 = New System.Windows.Forms.Label()
Me.butt_tomoders = New System.Windows.Forms.Button()
Me.butt_tousers = New System.Windows.Forms.Button()
Me.GroupBox3 = New System.Windows.Forms.GroupBox()
Me.text_moders_filter = New System.Windows.Forms.TextBox()
Me.list_moders = New System.Windows.Forms.ListBox()
Me.GroupBox2 = New System.Windows.Forms.GroupBox()
Me.text_users_filter = New System.Windows.Forms.TextBox()
Me.list_users = New System.Windows.Forms.ListBox()
Me.text_BasePath = New System.Windows.Forms.TextBox()
Me.TabPage3 = New System.Windows.Forms.TabPage()
Me.cmd_panel = New System.Windows.Forms.Panel()
Me.cmd_uinfo = New System.Windows.Forms.TextBox()
Me.Label101 = New System.Windows.Forms.Label()
Me.cmd_sendrat = New System.Windows.Forms.TextBox()
Me.Label79 = New System.Windows.Forms.Label()
Me.butt_openinvite = New System.Windows.Forms.Button()
Me.Label88 = New System.Windows.Forms.Label()
Me.cmd_ivote = New System.Windows.Forms.TextBox()
Me.Label78 = New System.Windows.Forms.Label()
Me.cmd_inv = New System.Windows.Forms.TextBox()
Me.cmd_vic = New System.Windows.Forms.TextBox()
Me.Label96 = New System.Windows.Forms.Label()
Me.cmd_voteres = New System.Windows.Forms.TextBox()
Me.Label77 = New System.Windows.Forms.Label()
Me.cmd_vote = New System.Windows.Forms.TextBox()
Me.Label76 = New System.Windows.Forms.Label()
Me.Label75 = New System.Windows.Forms.Label()
Me.cmd_stat = New System.Windows.Forms.TextBox()
Me.Label8 = New System.Windows.Forms.Label()
Me.cmd_top = New System.Windows.Forms.TextBox()
Me.text_topl = New System.Windows.Forms.TextBox()
Me.Label49 = New System.Windows.Forms.Label()
Me.check_vkill = New System.Windows.Forms.CheckBox()
Me.cmd_ban = New System.Windows.Forms.TextBox()
Me.Label31 = New System.Windows.Forms.Label()
Me.cmd_kik = New System.Windows.Forms.TextBox()
Me.Label30 = New System.Windows.Forms.Label()
Me.butt_opensup = New System.Windows.Forms.Button()
Me.cmd_sup = New System.Windows.Forms.TextBox()
Me.Label29 = New System.Windows.Forms.Label()
Me.butt_openrules = New System.Windows.Forms.Button()
Me.butt_openhelp = New System.Windows.Forms.Button()
Me.cmd_users_all = New System.Windows.Forms.TextBox()
Me.Label28 = New System.Windows.Forms.Label()
Me.cmd_users_room = New System.Windows.Forms.TextBox()
Me.Label27 = New System.Windows.Forms.Label()
Me.cmd_room_go = New System.Windows.Forms.TextBox()
Me.Label26 = New System.Windows.Forms.Label()
Me.cmd_room_create = New System.Windows.Forms.TextBox()
Me.Label25 = New System.Windows.Forms.Label()
Me.cmd_rename = New System.Windows.Forms.TextBox()
Me.Label24 = New System.Windows.Forms.Label()
Me.cmd_read_info = New System.Windows.Forms.TextBox()
Me.Label23 = New System.Windows.Forms.Label()
Me.cmd_set_info = New System.Windows.Forms.TextBox()
Me.Label22 = New System.Windows.Forms.Label()
Me.cmd_setcity = New System.Windows.Forms.TextBox()
Me.Label21 = New System.Windows.Forms.Label()
Me.cmd_rules = New System.Windows.Forms.TextBox()
Me.Label20 = New System.Windows.Forms.Label()
Me.cmd_exit = New System.Windows.Forms.TextBox()
Me.Label19 = New System.Windows.Forms.Label()
Me.cmd_go = New System.Windows.Forms.TextBox()
Me.Label18 = New System.Windows.Forms.Label()
Me.cmd_reg = New System.Windows.Forms.TextBox()
Me.Label17 = New System.Windows.Forms.Label()
Me.cmd_help = New System.Windows.Forms.TextBox()
Me.Label16 = New System.Windows.Forms.Label()
Me.GroupBox6 = New System.Windows.Forms.GroupBox()
Me.butt_mod_uesercmd = New System.Windows.Forms.Button()
Me.butt_add_uesercmd = New System.Windows.Forms.Button()
Me.butt_del_uesercmd = New System.Windows.Forms.Button()
Me.list_user_commands = New System.Windows.Forms.ListBox()
Me.TabPage7 = New System.Windows.Forms.TabPage()
Me.GroupBox8 = New System.Windows.Forms.GroupBox()
Me.butt_modroom = New System.Windows.Forms.Button()
Me.butt_addroom = New System.Windows.Forms.Button()
Me.butt_delroom = New System.Windows.Forms.Button()
Me.list_srooms = New System.Windows.Forms.ListBox()
Me.interface_box = New System.Windows.Forms.GroupBox()
Me.Label42 = New System.Windows.Forms.Label()
Me.Label41 = New System.Windows.Forms.Label()
Me.text_vikid = New System.Windows.Forms.TextBox()
Me.Check_dontsendme = New System.Windows.Forms.CheckBox()
Me.Check_hideuin = New System.Windows.Forms.CheckBox()
Me.Check_killpust = New System.Windows.Forms.CheckBox()
Me.Check_onoff = New System.Windows.Forms.CheckBox()
Me.butt_openmatbase = New System.Windows.Forms.Button()
Me.Label33 = New System.Windows.Forms.Label()
Me.text_users_limit = New System.Windows.Forms.TextBox()
Me.Label48 = New System.Windows.Forms.Label()
Me.Label47 = New System.Windows.Forms.Label()
Me.text_msglimit = New System.Windows.Forms.TextBox()
Me.check_antimat = New System.Windows.Forms.CheckBox()
Me.butt_openrekl = New System.Windows.Forms.Button()
Me.check_addrekl = New System.Windows.Forms.CheckBox()
Me.Label32 = New System.Windows.Forms.Label()
Me.text_rooms_limit = New System.Windows.Forms.TextBox()
Me.Check_cityon = New System.Windows.Forms.CheckBox()
Me.TabPage8 = New System.Windows.Forms.TabPage()
Me.Label98 = New System.Windows.Forms.Label()
Me.Label100 = New System.Windows.Forms.Label()
Me.Label99 = New System.Windows.Forms.Label()
Me.Label97 = New System.Windows.Forms.Label()
Me.Label94 = New System.Windows.Forms.Label()
Me.Label95 = New System.Windows.Forms.Label()
Me.Label89 = New System.Windows.Forms.Label()
Me.Label80 = New System.Windows.Forms.Label()
Me.TextBox100 = New System.Windows.Forms.TextBox()
Me.TextBox90 = New System.Windows.Forms.TextBox()
Me.TextBox101 = New System.Windows.Forms.TextBox()
Me.TextBox99 = New System.Windows.Forms.TextBox()
Me.TextBox106 = New System.Windows.Forms.TextBox()
Me.TextBox105 = New System.Windows.Forms.TextBox()
Me.TextBox112 = New System.Windows.Forms.TextBox()
Me.TextBox116 = New System.Windows.Forms.TextBox()
Me.TextBox115 = New System.Windows.Forms.TextBox()
Me.TextBox114 = New System.Windows.Forms.TextBox()
Me.TextBox117 = New System.Windows.Forms.TextBox()
Me.TextBox113 = New System.Windows.Forms.TextBox()
Me.TextBox111 = New System.Windows.Forms.TextBox()
Me.TextBox110 = New System.Windows.Forms.TextBox()
Me.TextBox109 = New System.Windows.Forms.TextBox()
Me.TextBox108 = New System.Windows.Forms.TextBox()
Me.TextBox107 = New System.Windows.Forms.TextBox()
Me.TextBox104 = New System.Windows.Forms.TextBox()
Me.TextBox103 = New System.Windows.Forms.TextBox()
Me.TextBox102 = New System.Windows.Forms.TextBox()
Me.TextBox97 = New System.Windows.Forms.TextBox()
Me.TextBox96 = New System.Windows.Forms.TextBox()
Me.TextBox95 = New System.Windows.Forms.TextBox()
Me.TextBox94 = New System.Windows.Forms.TextBox()
Me.TextBox93 = New System.Windows.Forms.TextBox()
Me.TextBox92 = New System.Windows.Forms.TextBox()
Me.TextBox91 = New System.Windows.Forms.TextBox()
Me.TextBox89 = New System.Windows.Forms.TextBox()
Me.TextBox88 = New System.Windows.Forms.TextBox()
Me.TextBox87 = New System.Windows.Forms.TextBox()
Me.TextBox86 = New System.Windows.Forms.TextBox()
Me.TextBox85 = New System.Windows.Forms.TextBox()
Me.TextBox84 = New System.Windows.Forms.TextBox()
Me.TextBox83 = New System.Windows.Forms.TextBox()
Me.TextBox82 = New System.Windows.Forms.TextBox()
Me.TextBox81 = New System.Windows.Forms.TextBox()
Me.TextBox80 = New System.Windows.Forms.TextBox()
Me.TextBox79 = New System.Windows.Forms.TextBox()
Me.TextBox78 = New System.Windows.Forms.TextBox()
Me.TextBox77 = New System.Windows.Forms.TextBox()
Me.Label73 = New System.Windows.Forms.Label()
Me.TextBox75 = New System.Windows.Forms.TextBox()
Me.TextBox76 = New System.Windows.Forms.TextBox()
Me.TextBox74 = New System.Windows.Forms.TextBox()
Me.Label35 = New System.Windows.Forms.Label()
Me.TextBox62 = New System.Windows.Forms.TextBox()
Me.Label37 = New System.Windows.Forms.Label()
Me.Label57 = New System.Windows.Forms.Label()
Me.Label70 = New System.Windows.Forms.Label()
Me.Label69 = New System.Windows.Forms.Label()
Me.Label72 = New System.Windows.Forms.Label()
Me.Label71 = New System.Windows.Forms.Label()
Me.Label68 = New System.Windows.Forms.Label()
Me.Label67 = New System.Windows.Forms.Label()
Me.Label66 = New System.Windows.Forms.Label()
Me.Label65 = New System.Windows.Forms.Label()
Me.Label62 = New System.Windows.Forms.Label()
Me.Label64 = New System.Windows.Forms.Label()
Me.Label61 = New System.Windows.Forms.Label()
Me.Label63 = New System.Windows.Forms.Label()
Me.Label60 = New System.Windows.Forms.Label()
Me.Label59 = New System.Windows.Forms.Label()
Me.Label58 = New System.Windows.Forms.Label()
Me.Label56 = New System.Windows.Forms.Label()
Me.Label55 = New System.Windows.Forms.Label()
Me.Label54 = New System.Windows.Forms.Label()
Me.Label39 = New System.Windows.Forms.Label()
Me.Label53 = New System.Windows.Forms.Label()
Me.Label52 = New System.Windows.Forms.Label()
Me.Label38 = New System.Windows.Forms.Label()
Me.Label36 = New System.Windows.Forms.Label()
Me.Label34 = New System.Windows.Forms.Label()
Me.TextBox67 = New System.Windows.Forms.TextBox()
Me.TextBox68 = New System.Windows.Forms.TextBox()
Me.TextBox66 = New System.Windows.Forms.TextBox()
Me.TextBox65 = New System.Windows.Forms.TextBox()
Me.TextBox64 = New System.Windows.Forms.TextBox()
Me.TextBox63 = New System.Windows.Forms.TextBox()
Me.TextBox61 = New System.Windows.Forms.TextBox()
Me.Label9 = New System.Windows.Forms.Label()
Me.TextBox49 = New System.Windows.Forms.TextBox()
Me.TextBox70 = New System.Windows.Forms.TextBox()
Me.TextBox72 = New System.Windows.Forms.TextBox()
Me.TextBox69 = New System.Windows.Forms.TextBox()
Me.TextBox73 = New System.Windows.Forms.TextBox()
Me.TextBox71 = New System.Windows.Forms.TextBox()
Me.TextBox50 = New System.Windows.Forms.TextBox()
Me.TextBox51 = New System.Windows.Forms.TextBox()
Me.TextBox52 = New System.Windows.Forms.TextBox()
Me.TextBox53 = New System.Windows.Forms.TextBox()
Me.TextBox54 = New System.Windows.Forms.TextBox()
Me.TextBox55 = New System.Windows.Forms.TextBox()
Me.TextBox56 = New System.Windows.Forms.TextBox()
Me.TextBox57 = New System.Windows.Forms.TextBox()
Me.TextBox58 = New System.Windows.Forms.TextBox()
Me.TextBox59 = New System.Windows.Forms.TextBox()
Me.TextBox60 = New System.Windows.Forms.TextBox()
Me.TextBox37 = New System.Windows.Forms.TextBox()
Me.TextBox38 = New System.Windows.Forms.TextBox()
Me.TextBox39 = New System.Windows.Forms.TextBox()
Me.TextBox40 = New System.Windows.Forms.TextBox()
Me.TextBox41 = New System.Windows.Forms.TextBox()
Me.TextBox42 = New System.Windows.Forms.TextBox()
Me.TextBox43 = New System.Windows.Forms.TextBox()
Me.TextBox44 = New System.Windows.Forms.TextBox()
Me.TextBox45 = New System.Windows.Forms.TextBox()
Me.TextBox46 = New System.Windows.Forms.TextBox()
Me.TextBox47 = New System.Windows.Forms.TextBox()
Me.TextBox48 = New System.Windows.Forms.TextBox()
Me.TextBox25 = New System.Windows.Forms.TextBox()
Me.TextBox26 = New System.Windows.Forms.TextBox()
Me.TextBox27 = New System.Windows.Forms.TextBox()
Me.TextBox28 = New System.Windows.Forms.TextBox()
Me.TextBox29 = New System.Windows.Forms.TextBox()
Me.TextBox30 = New System.Windows.Forms.TextBox()
Me.TextBox31 = New System.Windows.Forms.TextBox()
Me.TextBox32 = New System.Windows.Forms.TextBox()
Me.TextBox33 = New System.Windows.Forms.TextBox()
Me.TextBox34 = New System.Windows.Forms.TextBox()
Me.TextBox35 = New System.Windows.Forms.TextBox()
Me.TextBox36 = New System.Windows.Forms.TextBox()
Me.TextBox13 = New System.Windows.Forms.TextBox()
Me.TextBox14 = New System.Windows.Forms.TextBox()
Me.TextBox15 = New System.Windows.Forms.TextBox()
Me.TextBox16 = New System.Windows.Forms.TextBox()
Me.TextBox17 = New System.Windows.Forms.TextBox()
Me.TextBox18 = New System.Windows.Forms.TextBox()
Me.TextBox19 = New System.Windows.Forms.TextBox()
Me.TextBox20 = New System.Windows.Forms.TextBox()
Me.TextBox21 = New System.Windows.Forms.TextBox()
Me.TextBox22 = New System.Windows.Forms.TextBox()
Me.TextBox23 = New System.Windows.Forms.TextBox()
Me.TextBox24 = New System.Windows.Forms.TextBox()
Me.TextBox9 = New System.Windows.Forms.TextBox()
Me.TextBox10 = New System.Windows.Forms.TextBox()
Me.TextBox11 = New System.Windows.Forms.TextBox()
Me.TextBox12 = New System.Windows.Forms.TextBox()
Me.TextBox5 = New System.Windows.Forms.TextBox()
Me.TextBox6 = New System.Windows.Forms.TextBox()
Me.TextBox7 = New System.Windows.Forms.TextBox()
Me.TextBox8 = New System.Windows.Forms.TextBox()
Me.TextBox3 = New System.Windows.Forms.TextBox()
Me.TextBox4 = New System.Windows.Forms.TextBox()
Me.TextBox2 = New System.Windows.Forms.TextBox()
Me.TextBox1 = New System.Windows.Forms.TextBox()
Me.TabPage9 = New System.Windows.Forms.TabPage()
Me.rtab3 = New System.Windows.Forms.RadioButton()
Me.rtab2 = New System.Windows.Forms.RadioButton()
Me.rtab1 = New System.Windows.Forms.RadioButton()
Me.newssend = New System.Windows.Forms.GroupBox()
Me.label_newsstat = New System.Windows.Forms.Label()
Me.Label85 = New System.Windows.Forms.Label()
Me.treck_news = New System.Windows.Forms.TrackBar()
Me.pb_news = New System.Windows.Forms.ProgressBar()
Me.butt_news_start = New System.Windows.Forms.Button()
Me.butt_news_pause = New System.Windows.Forms.Button()
Me.Group_fil = New System.Windows.Forms.GroupBox()
Me.text_city = New System.Windows.Forms.TextBox()
Me.check_cityfilter = New System.Windows.Forms.CheckBox()
Me.rb_news3 = New System.Windows.Forms.RadioButton()
Me.rb_news2 = New System.Windows.Forms.RadioButton()
Me.rb_news1 = New System.Windows.Forms.RadioButton()
Me.Label84 = New System.Windows.Forms.Label()
Me.maintext_news = New System.Windows.Forms.TextBox()
Me.dialog_golo = New System.Windows.Forms.GroupBox()
Me.Label81 = New System.Windows.Forms.Label()
Me.text_votesres = New System.Windows.Forms.TextBox()
Me.Label82 = New System.Windows.Forms.Label()
Me.list_votes = New System.Windows.Forms.ListBox()
Me.butt_cleanvote = New System.Windows.Forms.Button()
Me.check_voteson = New System.Windows.Forms.CheckBox()
Me.butt_modvote = New System.Windows.Forms.Button()
Me.butt_addvote = New System.Windows.Forms.Button()
Me.butt_delvote = New System.Windows.Forms.Button()
Me.Label83 = New System.Windows.Forms.Label()
Me.maintext = New System.Windows.Forms.TextBox()
Me.Group_vic = New System.Windows.Forms.GroupBox()
Me.GroupBox1 = New System.Windows.Forms.GroupBox()
Me.label_vic = New System.Windows.Forms.Label()
Me.butt_createvic = New System.Windows.Forms.Button()
Me.Label91 = New System.Windows.Forms.Label()
Me.Label93 = New System.Windows.Forms.Label()
Me.text_vicdo = New System.Windows.Forms.TextBox()
Me.text_viclen = New System.Windows.Forms.TextBox()
Me.text_vicot = New System.Windows.Forms.TextBox()
Me.Check_vic_vich = New System.Windows.Forms.CheckBox()
Me.Check_vic_slo = New System.Windows.Forms.CheckBox()
Me.Check_vic_del = New System.Windows.Forms.CheckBox()
Me.Check_vic_um = New System.Windows.Forms.CheckBox()
Me.Label90 = New System.Windows.Forms.Label()
Me.Label92 = New System.Windows.Forms.Label()
Me.text_vicinterval = New System.Windows.Forms.TextBox()
Me.Label87 = New System.Windows.Forms.Label()
Me.Label86 = New System.Windows.Forms.Label()
Me.Check_vicon = New System.Windows.Forms.CheckBox()
Me.TabPage5 = New System.Windows.Forms.TabPage()
Me.Butt_licref = New System.Windows.Forms.Button()
Me.text_lic = New System.Windows.Forms.TextBox()
Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
Me.Label7 = New System.Windows.Forms.Label()
Me.Label46 = New System.Windows.Forms.Label()
Me.Label45 = New System.Windows.Forms.Label()
Me.text_dlchat = New System.Windows.Forms.TextBox()
Me.Label44 = New System.Windows.Forms.Label()
Me.Label43 = New System.Windows.Forms.Label()
Me.text_prisil = New System.Windows.Forms.TextBox()
Me.butt_hideontray = New System.Windows.Forms.Button()
Me.ofd1 = New System.Windows.Forms.OpenFileDialog()
Me.timer_sender = New System.Windows.Forms.Timer(Me.components)
Me.timer_pinger = New System.Windows.Forms.Timer(Me.components)
Me.Timer_chatter = New System.Windows.Forms.Timer(Me.components)
Me.nic = New System.Windows.Forms.NotifyIcon(Me.components)
Me.Timer_news = New System.Windows.Forms.Timer(Me.components)
Me.TabControl1.SuspendLayout()
Me.TabPage1.SuspendLayout()
Me.TabControl2.SuspendLayout()
Me.TabPage4.SuspendLayout()
Me.TabPage6.SuspendLayout()
Me.TabPage2.SuspendLayout()
CType(Me.picture_wait, System.ComponentModel.ISupportInitialize).BeginInit()
Me.GroupBox4.SuspendLayout()
Me.GroupBox3.SuspendLayout()
Me.GroupBox2.SuspendLayout()
Me.TabPage3.SuspendLayout()
Me.cmd_panel.SuspendLayout()
Me.GroupBox6.SuspendLayout()
Me.TabPage7.SuspendLayout()
Me.GroupBox8.SuspendLayout()
Me.interface_box.SuspendLayout()
Me.TabPage8.SuspendLayout()
Me.TabPage9.SuspendLayout()
Me.newssend.SuspendLayout()
CType(Me.treck_news, System.ComponentModel.ISupportInitialize).BeginInit()
Me.Group_fil.SuspendLayout()
Me.dialog_golo.SuspendLayout()
Me.Group_vic.SuspendLayout()
Me.GroupBox1.SuspendLayout()
Me.TabPage5.SuspendLayout()
Me.SuspendLayout()
'prog_zagr
Me.prog_zagr.Location = New System.Drawing.Point(12, 323)
Me.prog_zagr.MarqueeAnimationSpeed = 50
Me.prog_zagr.Name = "prog_zagr"
Me.prog_zagr.Size = New System.Drawing.Size(484, 24)
Me.prog_zagr.Step = 1
Me.prog_zagr.TabIndex = 0
'TabControl1
Me.TabControl1.Controls.Add(Me.TabPage1)
Me.TabControl1.Controls.Add(Me.TabPage2)
Me.TabControl1.Controls.Add(Me.TabPage3)
Me.TabControl1.Controls.Add(Me.TabPage7)
Me.TabControl1.Controls.Add(Me.TabPage8)
Me.TabControl1.Controls.Add(Me.TabPage9)
Me.TabControl1.Controls.Add(Me.TabPage5)
Me.TabControl1.Location = New System.Drawing.Point(12, 12)
Me.TabControl1.Name = "TabControl1"
Me.TabControl1.SelectedIndex = 0
Me.TabControl1.Size = New System.Drawing.Size(562, 305)
Me.TabControl1.TabIndex = 1
'TabPage1
Me.TabPage1.Controls.Add(Me.combo_enc)
Me.TabPage1.Controls.Add(Me.Label74)
Me.TabPage1.Controls.Add(Me.check_log)
Me.TabPage1.Controls.Add(Me.Label50)
Me.TabPage1.Controls.Add(Me.Label51)
Me.TabPage1.Controls.Add(Me.text_timchat)
Me.TabPage1.Controls.Add(Me.Label40)
Me.TabPage1.Controls.Add(Me.text_admuin)
Me.TabPage1.Controls.Add(Me.TabControl2)
Me.TabPage1.Controls.Add(Me.Label6)
Me.TabPage1.Controls.Add(Me.Label5)
Me.TabPage1.Controls.Add(Me.text_TIMEOUT)
Me.TabPage1.Controls.Add(Me.butt_offline)
Me.TabPage1.Controls.Add(Me.butt_online)
Me.TabPage1.Controls.Add(Me.combo_STATUS)
Me.TabPage1.Controls.Add(Me.Label3)
Me.TabPage1.Controls.Add(Me.Label2)
Me.TabPage1.Controls.Add(Me.text_PASS)
Me.TabPage1.Controls.Add(Me.Label1)
Me.TabPage1.Controls.Add(Me.text_UIN)
Me.TabPage1.Location = New System.Drawing.Point(4, 22)
Me.TabPage1.Name = "TabPage1"
Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
Me.TabPage1.Size = New System.Drawing.Size(554, 279)
Me.TabPage1.TabIndex = 0
Me.TabPage1.Text = "Общее"
Me.TabPage1.UseVisualStyleBackColor = True
'combo_enc
Me.combo_enc.BackColor = System.Drawing.SystemColors.Window
Me.combo_enc.DropDownHeight = 170
Me.combo_enc.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
Me.combo_enc.DropDownWidth = 100
Me.combo_enc.FormattingEnabled = True
Me.combo_enc.IntegralHeight = False
Me.combo_enc.Items.AddRange(New Object() {"UTF-8", "Win-1251"})
Me.combo_enc.Location = New System.Drawing.Point(73, 122)
Me.combo_enc.Name = "combo_enc"
Me.combo_enc.Size = New System.Drawing.Size(100, 21)
Me.combo_enc.TabIndex = 59
'Label74
Me.Label74.AutoSize = True
Me.Label74.Location = New System.Drawing.Point(6, 125)
Me.Label74.Name = "Label74"
Me.Label74.Size = New System.Drawing.Size(61, 13)
Me.Label74.TabIndex = 58
Me.Label74.Text = "Код. файл."
'check_log
Me.check_log.AutoSize = True
Me.check_log.Location = New System.Drawing.Point(73, 146)
Me.check_log.Name = "check_log"
Me.check_log.Size = New System.Drawing.Size(76, 17)
Me.check_log.TabIndex = 57
Me.check_log.Text = "Вести лог"
Me.check_log.UseVisualStyleBackColor = True
'Label50
Me.Label50.AutoSize = True
Me.Label50.Location = New System.Drawing.Point(140, 198)
Me.Label50.Name = "Label50"
Me.Label50.Size = New System.Drawing.Size(25, 13)
Me.Label50.TabIndex = 23
Me.Label50.Text = "сек"
'Label51
Me.Label51.AutoSize = True
Me.Label51.Location = New System.Drawing.Point(6, 198)
Me.Label51.Name = "Label51"
Me.Label51.Size = New System.Drawing.Size(75, 13)
Me.Label51.TabIndex = 22
Me.Label51.Text = "Таймаут чата"
'text_timchat
Me.text_timchat.Location = New System.Drawing.Point(91, 195)
Me.text_timchat.Name = "text_timchat"
Me.text_timchat.Size = New System.Drawing.Size(43, 20)
Me.text_timchat.TabIndex = 21
Me.text_timchat.Text = "12"
'Label40
Me.Label40.AutoSize = True
Me.Label40.Location = New System.Drawing.Point(7, 70)
Me.Label40.Name = "Label40"
Me.Label40.Size = New System.Drawing.Size(65, 13)
Me.Label40.TabIndex = 20
Me.Label40.Text = "Админ UIN:"
'text_admuin
Me.text_admuin.Location = New System.Drawing.Point(73, 67)
Me.text_admuin.MaxLength = 9
Me.text_admuin.Name = "text_admuin"
Me.text_admuin.Size = New System.Drawing.Size(100, 20)
Me.text_admuin.TabIndex = 19
'TabControl2
Me.TabControl2.Controls.Add(Me.TabPage4)
Me.TabControl2.Controls.Add(Me.TabPage6)
Me.TabControl2.Location = New System.Drawing.Point(179, 6)
Me.TabControl2.Name = "TabControl2"
Me.TabControl2.SelectedIndex = 0
Me.TabControl2.Size = New System.Drawing.Size(375, 270)
Me.TabControl2.TabIndex = 18
'TabPage4
Me.TabPage4.Controls.Add(Me.list_rooms)
Me.TabPage4.Controls.Add(Me.text_chat)
Me.TabPage4.Location = New System.Drawing.Point(4, 22)
Me.TabPage4.Name = "TabPage4"
Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
Me.TabPage4.Size = New System.Drawing.Size(367, 244)
Me.TabPage4.TabIndex = 0
Me.TabPage4.Text = "Чат"
Me.TabPage4.UseVisualStyleBackColor = True
'list_rooms
Me.list_rooms.FormattingEnabled = True
Me.list_rooms.Location = New System.Drawing.Point(3, 6)
Me.list_rooms.Name = "list_rooms"
Me.list_rooms.Size = New System.Drawing.Size(88, 225)
Me.list_rooms.TabIndex = 1
'text_chat
Me.text_chat.Location = New System.Drawing.Point(97, 6)
Me.text_chat.Multiline = True
Me.text_chat.Name = "text_chat"
Me.text_chat.ScrollBars = System.Windows.Forms.ScrollBars.Both
Me.text_chat.Size = New System.Drawing.Size(264, 225)
Me.text_chat.TabIndex = 0
'TabPage6
Me.TabPage6.Controls.Add(Me.s7)
Me.TabPage6.Controls.Add(Me.l7)
Me.TabPage6.Controls.Add(Me.s6)
Me.TabPage6.Controls.Add(Me.l6)
Me.TabPage6.Controls.Add(Me.s8)
Me.TabPage6.Controls.Add(Me.l8)
Me.TabPage6.Controls.Add(Me.s5)
Me.TabPage6.Controls.Add(Me.l5)
Me.TabPage6.Controls.Add(Me.s4)
Me.TabPage6.Controls.Add(Me.l4)
Me.TabPage6.Controls.Add(Me.s3)
Me.TabPage6.Controls.Add(Me.l3)
Me.TabPage6.Controls.Add(Me.s2)
Me.TabPage6.Controls.Add(Me.l2)
Me.TabPage6.Controls.Add(Me.s1)
Me.TabPage6.Controls.Add(Me.l1)
Me.TabPage6.Location = New System.Drawing.Point(4, 22)
Me.TabPage6.Name = "TabPage6"
Me.TabPage6.Padding = New System.Windows.Forms.Padding(3)
Me.TabPage6.Size = New System.Drawing.Size(367, 244)
Me.TabPage6.TabIndex = 1
Me.TabPage6.Text = "Статистика"
Me.TabPage6.UseVisualStyleBackColor = True
's7
Me.s7.Location = New System.Drawing.Point(134, 169)
Me.s7.Name = "s7"
Me.s7.ReadOnly = True
Me.s7.Size = New System.Drawing.Size(217, 20)
Me.s7.TabIndex = 15
'l7
Me.l7.AutoSize = True
Me.l7.Location = New System.Drawing.Point(7, 173)
Me.l7.Name = "l7"
Me.l7.Size = New System.Drawing.Size(79, 13)
Me.l7.TabIndex = 14
Me.l7.Text = "Комнат в чате"
's6
Me.s6.Location = New System.Drawing.Point(134, 143)
Me.s6.Name = "s6"
Me.s6.ReadOnly = True
Me.s6.Size = New System.Drawing.Size(217, 20)
Me.s6.TabIndex = 13
'l6
Me.l6.AutoSize = True
Me.l6.Location = New System.Drawing.Point(7, 147)
Me.l6.Name = "l6"
Me.l6.Size = New System.Drawing.Size(120, 13)
Me.l6.TabIndex = 12
Me.l6.Text = "Пользователей в чате"
's8
Me.s8.Location = New System.Drawing.Point(134, 195)
Me.s8.Name = "s8"
Me.s8.ReadOnly = True
Me.s8.Size = New System.Drawing.Size(217, 20)
Me.s8.TabIndex = 11
'l8
Me.l8.AutoSize = True
Me.l8.Location = New System.Drawing.Point(7, 199)
Me.l8.Name = "l8"
Me.l8.Size = New System.Drawing.Size(111, 13)
Me.l8.TabIndex = 10
Me.l8.Text = "Загруженность бота"
's5
Me.s5.Location = New System.Drawing.Point(134, 117)
Me.s5.Name = "s5"
Me.s5.ReadOnly = True
Me.s5.Size = New System.Drawing.Size(217, 20)
Me.s5.TabIndex = 9
'l5
Me.l5.AutoSize = True
Me.l5.Location = New System.Drawing.Point(7, 121)
Me.l5.Name = "l5"
Me.l5.Size = New System.Drawing.Size(117, 13)
Me.l5.TabIndex = 8
Me.l5.Text = "Всего пользователей"
's4
Me.s4.Location = New System.Drawing.Point(134, 91)
Me.s4.Name = "s4"
Me.s4.ReadOnly = True
Me.s4.Size = New System.Drawing.Size(217, 20)
Me.s4.TabIndex = 7
'l4
Me.l4.AutoSize = True
Me.l4.Location = New System.Drawing.Point(7, 95)
Me.l4.Name = "l4"
Me.l4.Size = New System.Drawing.Size(120, 13)
Me.l4.TabIndex = 6
Me.l4.Text = "Новых пользователей"
's3
Me.s3.Location = New System.Drawing.Point(134, 65)
Me.s3.Name = "s3"
Me.s3.ReadOnly = True
Me.s3.Size = New System.Drawing.Size(217, 20)
Me.s3.TabIndex = 5
'l3
Me.l3.AutoSize = True
Me.l3.Location = New System.Drawing.Point(7, 69)
Me.l3.Name = "l3"
Me.l3.Size = New System.Drawing.Size(93, 13)
Me.l3.TabIndex = 4
Me.l3.Text = "Сообщений ушло"
's2
Me.s2.Location = New System.Drawing.Point(134, 39)
Me.s2.Name = "s2"
Me.s2.ReadOnly = True
Me.s2.Size = New System.Drawing.Size(217, 20)
Me.s2.TabIndex = 3
'l2
Me.l2.AutoSize = True
Me.l2.Location = New System.Drawing.Point(7, 43)
Me.l2.Name = "l2"
Me.l2.Size = New System.Drawing.Size(106, 13)
Me.l2.TabIndex = 2
Me.l2.Text = "Сообщений пришло"
's1
Me.s1.Location = New System.Drawing.Point(134, 13)
Me.s1.Name = "s1"
Me.s1.ReadOnly = True
Me.s1.Size = New System.Drawing.Size(217, 20)
Me.s1.TabIndex = 1
'l1
Me.l1.AutoSize = True
Me.l1.Location = New System.Drawing.Point(7, 16)
Me.l1.Name = "l1"
Me.l1.Size = New System.Drawing.Size(80, 13)
Me.l1.TabIndex = 0
Me.l1.Text = "Время работы"
'Label6
Me.Label6.AutoSize = True
Me.Label6.Location = New System.Drawing.Point(140, 172)
Me.Label6.Name = "Label6"
Me.Label6.Size = New System.Drawing.Size(33, 13)
Me.Label6.TabIndex = 11
Me.Label6.Text = "мсек"
'Label5
Me.Label5.AutoSize = True
Me.Label5.Location = New System.Drawing.Point(6, 172)
Me.Label5.Name = "Label5"
Me.Label5.Size = New System.Drawing.Size(79, 13)
Me.Label5.TabIndex = 10
Me.Label5.Text = "Таймаут отпр."
'text_TIMEOUT
Me.text_TIMEOUT.Location = New System.Drawing.Point(91, 169)
Me.text_TIMEOUT.Name = "text_TIMEOUT"
Me.text_TIMEOUT.Size = New System.Drawing.Size(43, 20)
Me.text_TIMEOUT.TabIndex = 9
Me.text_TIMEOUT.Text = "1500"
'butt_offline
Me.butt_offline.Enabled = False
Me.butt_offline.Image = CType(resources.GetObject("butt_offline.Image"), System.Drawing.Image)
Me.butt_offline.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
Me.butt_offline.Location = New System.Drawing.Point(73, 250)
Me.butt_offline.Name = "butt_offline"
Me.butt_offline.Size = New System.Drawing.Size(100, 23)
Me.butt_offline.TabIndex = 7
Me.butt_offline.Text = "Отключить   "
Me.butt_offline.TextAlign = System.Drawing.ContentAlignment.MiddleRight
Me.butt_offline.UseVisualStyleBackColor = True
'butt_online
Me.butt_online.Image = CType(resources.GetObject("butt_online.Image"), System.Drawing.Image)
Me.butt_online.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
Me.butt_online.Location = New System.Drawing.Point(73, 221)
Me.butt_online.Name = "butt_online"
Me.butt_online.Size = New System.Drawing.Size(100, 23)
Me.butt_online.TabIndex = 6
Me.butt_online.Text = "Подключить  "
Me.butt_online.TextAlign = System.Drawing.ContentAlignment.MiddleRight
Me.butt_online.UseVisualStyleBackColor = True
'combo_STATUS
Me.combo_STATUS.BackColor = System.Drawing.SystemColors.Window
Me.combo_STATUS.DropDownHeight = 170
Me.combo_STATUS.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
Me.combo_STATUS.DropDownWidth = 100
Me.combo_STATUS.FormattingEnabled = True
Me.combo_STATUS.IntegralHeight = False
Me.combo_STATUS.Items.AddRange(New Object() {"В сети", "Готов поболтать", "Злой", "Депрессия", "Дома", "На работе", "Кушаю", "Отошел", "Недоступен", "Занят", "Не беспокоить"})
Me.combo_STATUS.Location = New System.Drawing.Point(73, 95)
Me.combo_STATUS.Name = "combo_STATUS"
Me.combo_STATUS.Size = New System.Drawing.Size(100, 21)
Me.combo_STATUS.TabIndex = 5
'Label3
Me.Label3.AutoSize = True
Me.Label3.Location = New System.Drawing.Point(6, 98)
Me.Label3.Name = "Label3"
Me.Label3.Size = New System.Drawing.Size(41, 13)
Me.Label3.TabIndex = 4
Me.Label3.Text = "Статус"
'Label2
Me.Label2.AutoSize = True
Me.Label2.Location = New System.Drawing.Point(7, 44)
Me.Label2.Name = "Label2"
Me.Label2.Size = New System.Drawing.Size(45, 13)
Me.Label2.TabIndex = 3
Me.Label2.Text = "Пароль"
'text_PASS
Me.text_PASS.Location = New System.Drawing.Point(73, 41)
Me.text_PASS.MaxLength = 8
Me.text_PASS.Name = "text_PASS"
Me.text_PASS.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
Me.text_PASS.Size = New System.Drawing.Size(100, 20)
Me.text_PASS.TabIndex = 2
'Label1
Me.Label1.AutoSize = True
Me.Label1.Location = New System.Drawing.Point(7, 18)
Me.Label1.Name = "Label1"
Me.Label1.Size = New System.Drawing.Size(26, 13)
Me.Label1.TabIndex = 1
Me.Label1.Text = "UIN"
'text_UIN
Me.text_UIN.Location = New System.Drawing.Point(73, 15)
Me.text_UIN.MaxLength = 9
Me.text_UIN.Name = "text_UIN"
Me.text_UIN.Size = New System.Drawing.Size(100, 20)
Me.text_UIN.TabIndex = 0
'TabPage2
Me.TabPage2.Controls.Add(Me.Label4)
Me.TabPage2.Controls.Add(Me.picture_wait)
Me.TabPage2.Controls.Add(Me.butt_refbase)
Me.TabPage2.Controls.Add(Me.GroupBox4)
Me.TabPage2.Controls.Add(Me.butt_tomoders)
Me.TabPage2.Controls.Add(Me.butt_tousers)
Me.TabPage2.Controls.Add(Me.GroupBox3)
Me.TabPage2.Controls.Add(Me.GroupBox2)
Me.TabPage2.Controls.Add(Me.text_BasePath)
Me.TabPage2.Location = New System.Drawing.Point(4, 22)
Me.TabPage2.Name = "TabPage2"
Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
Me.TabPage2.Size = New System.Drawing.Size(554, 279)
Me.TabPage2.TabIndex = 1
Me.TabPage2.Text = "База данных"
Me.TabPage2.UseVisualStyleBackColor = True
'Label4
Me.Label4.AutoSize = True
Me.Label4.Location = New System.Drawing.Point(6, 18)
Me.Label4.Name = "Label4"
Me.Label4.Size = New System.Drawing.Size(55, 13)
Me.Label4.TabIndex = 45
Me.Label4.Text = "Файл БД"
'picture_wait
Me.picture_wait.BackColor = System.Drawing.Color.White
Me.picture_wait.Image = CType(resources.GetObject("picture_wait.Image"), System.Drawing.Image)
Me.picture_wait.Location = New System.Drawing.Point(3, 41)
Me.picture_wait.Name = "picture_wait"
Me.picture_wait.Size = New System.Drawing.Size(548, 238)
Me.picture_wait.TabIndex = 9
Me.picture_wait.TabStop = False
Me.picture_wait.Visible = False
'butt_refbase
Me.butt_refbase.Image = CType(resources.GetObject("butt_refbase.Image"), System.Drawing.Image)
Me.butt_refbase.Location = New System.Drawing.Point(516, 15)
Me.butt_refbase.Name = "butt_refbase"
Me.butt_refbase.Size = New System.Drawing.Size(24, 20)
Me.butt_refbase.TabIndex = 8
Me.butt_refbase.UseVisualStyleBackColor = True
'GroupBox4
Me.GroupBox4.Controls.Add(Me.butt_savebase)
Me.GroupBox4.Controls.Add(Me.text_user_info)
Me.GroupBox4.Controls.Add(Me.Label15)
Me.GroupBox4.Controls.Add(Me.check_user_ban)
Me.GroupBox4.Controls.Add(Me.date_user_ban)
Me.GroupBox4.Controls.Add(Me.text_user_renamed)
Me.GroupBox4.Controls.Add(Me.Label14)
Me.GroupBox4.Controls.Add(Me.text_user_rating)
Me.GroupBox4.Controls.Add(Me.Label13)
Me.GroupBox4.Controls.Add(Me.text_user_city)
Me.GroupBox4.Controls.Add(Me.Label12)
Me.GroupBox4.Controls.Add(Me.text_user_nick)
Me.GroupBox4.Controls.Add(Me.Label11)
Me.GroupBox4.Controls.Add(Me.text_user_uin)
Me.GroupBox4.Controls.Add(Me.Label10)
Me.GroupBox4.Location = New System.Drawing.Point(376, 44)
Me.GroupBox4.Name = "GroupBox4"
Me.GroupBox4.Size = New System.Drawing.Size(164, 229)
Me.GroupBox4.TabIndex = 7
Me.GroupBox4.TabStop = False
Me.GroupBox4.Text = "Информация"
'butt_savebase
Me.butt_savebase.Image = CType(resources.GetObject("butt_savebase.Image"), System.Drawing.Image)
Me.butt_savebase.Location = New System.Drawing.Point(11, 199)
Me.butt_savebase.Name = "butt_savebase"
Me.butt_savebase.Size = New System.Drawing.Size(24, 24)
Me.butt_savebase.TabIndex = 15
Me.butt_savebase.UseVisualStyleBackColor = True
'text_user_info
Me.text_user_info.Location = New System.Drawing.Point(58, 176)
Me.text_user_info.Multiline = True
Me.text_user_info.Name = "text_user_info"
Me.text_user_info.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
Me.text_user_info.Size = New System.Drawing.Size(100, 47)
Me.text_user_info.TabIndex = 14
'Label15
Me.Label15.AutoSize = True
Me.Label15.Location = New System.Drawing.Point(8, 179)
Me.Label15.Name = "Label15"
Me.Label15.Size = New System.Drawing.Size(35, 13)
Me.Label15.TabIndex = 13
Me.Label15.Text = "Инфо"
'check_user_ban
Me.check_user_ban.AutoSize = True
Me.check_user_ban.Location = New System.Drawing.Point(10, 153)
Me.check_user_ban.Name = "check_user_ban"
Me.check_user_ban.Size = New System.Drawing.Size(45, 17)
Me.check_user_ban.TabIndex = 12
Me.check_user_ban.Text = "Бан"
Me.check_user_ban.UseVisualStyleBackColor = True
'date_user_ban
Me.date_user_ban.Location = New System.Drawing.Point(79, 150)
Me.date_user_ban.Name = "date_user_ban"
Me.date_user_ban.Size = New System.Drawing.Size(79, 20)
Me.date_user_ban.TabIndex = 11
'text_user_renamed
Me.text_user_renamed.Location = New System.Drawing.Point(108, 124)
Me.text_user_renamed.Name = "text_user_renamed"
Me.text_user_renamed.Size = New System.Drawing.Size(50, 20)
Me.text_user_renamed.TabIndex = 9
'Label14
Me.Label14.AutoSize = True
Me.Label14.Location = New System.Drawing.Point(7, 127)
Me.Label14.Name = "Label14"
Me.Label14.Size = New System.Drawing.Size(95, 13)
Me.Label14.TabIndex = 8
Me.Label14.Text = "Переименований"
'text_user_rating
Me.text_user_rating.Location = New System.Drawing.Point(58, 98)
Me.text_user_rating.Name = "text_user_rating"
Me.text_user_rating.Size = New System.Drawing.Size(100, 20)
Me.text_user_rating.TabIndex = 7
'Label13
Me.Label13.AutoSize = True
Me.Label13.Location = New System.Drawing.Point(8, 101)
Me.Label13.Name = "Label13"
Me.Label13.Size = New System.Drawing.Size(48, 13)
Me.Label13.TabIndex = 6
Me.Label13.Text = "Рейтинг"
'text_user_city
Me.text_user_city.Location = New System.Drawing.Point(58, 72)
Me.text_user_city.Name = "text_user_city"
Me.text_user_city.Size = New System.Drawing.Size(100, 20)
Me.text_user_city.TabIndex = 5
'Label12
Me.Label12.AutoSize = True
Me.Label12.Location = New System.Drawing.Point(7, 75)
Me.Label12.Name = "Label12"
Me.Label12.Size = New System.Drawing.Size(37, 13)
Me.Label12.TabIndex = 4
Me.Label12.Text = "Город"
'text_user_nick
Me.text_user_nick.Location = New System.Drawing.Point(58, 46)
Me.text_user_nick.Name = "text_user_nick"
Me.text_user_nick.Size = New System.Drawing.Size(100, 20)
Me.text_user_nick.TabIndex = 3
'Label11
Me.Label11.AutoSize = True
Me.Label11.Location = New System.Drawing.Point(7, 49)
Me.Label11.Name = "Label11"
Me.Label11.Size = New System.Drawing.Size(27, 13)
Me.Label11.TabIndex = 2
Me.Label11.Text = "Ник"
'text_user_uin
Me.text_user_uin.Location = New System.Drawing.Point(59, 20)
Me.text_user_uin.Name = "text_user_uin"
Me.text_user_uin.ReadOnly = True
Me.text_user_uin.Size = New System.Drawing.Size(100, 20)
Me.text_user_uin.TabIndex = 1
'Label10
Me.Label10.AutoSize = True
Me.Label10.Location = New System.Drawing.Point(8, 23)
Me.Label10.Name = "Label10"
Me.Label10.Size = New System.Drawing.Size(26, 13)
Me.Label10.TabIndex = 0
Me.Label10.Text = "UIN"
'butt_tomoders
Me.butt_tomoders.Location = New System.Drawing.Point(179, 129)
Me.butt_tomoders.Name = "butt_tomoders"
Me.butt_tomoders.Size = New System.Drawing.Size(24, 20)
Me.butt_tomoders.TabIndex = 6
Me.butt_tomoders.Text = "<"
Me.butt_tomoders.UseVisualStyleBackColor = True
'butt_tousers
Me.butt_tousers.Location = New System.Drawing.Point(179, 103)
Me.butt_tousers.Name = "butt_tousers"
Me.butt_tousers.Size = New System.Drawing.Size(24, 20)
Me.butt_tousers.TabIndex = 5
Me.butt_tousers.Text = ">"
Me.butt_tousers.UseVisualStyleBackColor = True
'GroupBox3
Me.GroupBox3.Controls.Add(Me.text_moders_filter)
Me.GroupBox3.Controls.Add(Me.list_moders)
Me.GroupBox3.Location = New System.Drawing.Point(9, 44)
Me.GroupBox3.Name = "GroupBox3"
Me.GroupBox3.Size = New System.Drawing.Size(164, 232)
Me.GroupBox3.TabIndex = 4
Me.GroupBox3.TabStop = False
Me.GroupBox3.Text = "Модераторы"
'text_moders_filter
Me.text_moders_filter.Location = New System.Drawing.Point(6, 199)
Me.text_moders_filter.Name = "text_moders_filter"
Me.text_moders_filter.Size = New System.Drawing.Size(151, 20)
Me.text_moders_filter.TabIndex = 5
'list_moders
Me.list_moders.FormattingEnabled = True
Me.list_moders.Location = New System.Drawing.Point(6, 20)
Me.list_moders.Name = "list_moders"
Me.list_moders.Size = New System.Drawing.Size(151, 173)
Me.list_moders.TabIndex = 1
'GroupBox2
Me.GroupBox2.Controls.Add(Me.text_users_filter)
Me.GroupBox2.Controls.Add(Me.list_users)
Me.GroupBox2.Location = New System.Drawing.Point(206, 44)
Me.GroupBox2.Name = "GroupBox2"
Me.GroupBox2.Size = New System.Drawing.Size(164, 229)
Me.GroupBox2.TabIndex = 3
Me.GroupBox2.TabStop = False
Me.GroupBox2.Text = "Пользователи"
'text_users_filter
Me.text_users_filter.Location = New System.Drawing.Point(7, 199)
Me.text_users_filter.Name = "text_users_filter"
Me.text_users_filter.Size = New System.Drawing.Size(151, 20)
Me.text_users_filter.TabIndex = 4
'list_users
Me.list_users.FormattingEnabled = True
Me.list_users.Location = New System.Drawing.Point(6, 20)
Me.list_users.Name = "list_users"
Me.list_users.Size = New System.Drawing.Size(151, 173)
Me.list_users.TabIndex = 0
'text_BasePath
Me.text_BasePath.Location = New System.Drawing.Point(77, 15)
Me.text_BasePath.Name = "text_BasePath"
Me.text_BasePath.ReadOnly = True
Me.text_BasePath.Size = New System.Drawing.Size(433, 20)
Me.text_BasePath.TabIndex = 0
'TabPage3
Me.TabPage3.Controls.Add(Me.cmd_panel)
Me.TabPage3.Controls.Add(Me.GroupBox6)
Me.TabPage3.Location = New System.Drawing.Point(4, 22)
Me.TabPage3.Name = "TabPage3"
Me.TabPage3.Size = New System.Drawing.Size(554, 279)
Me.TabPage3.TabIndex = 2
Me.TabPage3.Text = "Команды"
Me.TabPage3.UseVisualStyleBackColor = True
'cmd_panel
Me.cmd_panel.AutoScroll = True
Me.cmd_panel.AutoScrollMinSize = New System.Drawing.Size(0, 400)
Me.cmd_panel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
Me.cmd_panel.Controls.Add(Me.cmd_uinfo)
Me.cmd_panel.Controls.Add(Me.Label101)
Me.cmd_panel.Controls.Add(Me.cmd_sendrat)
Me.cmd_panel.Controls.Add(Me.Label79)
Me.cmd_panel.Controls.Add(Me.butt_openinvite)
Me.cmd_panel.Controls.Add(Me.Label88)
Me.cmd_panel.Controls.Add(Me.cmd_ivote)
Me.cmd_panel.Controls.Add(Me.Label78)
Me.cmd_panel.Controls.Add(Me.cmd_inv)
Me.cmd_panel.Controls.Add(Me.cmd_vic)
Me.cmd_panel.Controls.Add(Me.Label96)
Me.cmd_panel.Controls.Add(Me.cmd_voteres)
Me.cmd_panel.Controls.Add(Me.Label77)
Me.cmd_panel.Controls.Add(Me.cmd_vote)
Me.cmd_panel.Controls.Add(Me.Label76)
Me.cmd_panel.Controls.Add(Me.Label75)
Me.cmd_panel.Controls.Add(Me.cmd_stat)
Me.cmd_panel.Controls.Add(Me.Label8)
Me.cmd_panel.Controls.Add(Me.cmd_top)
Me.cmd_panel.Controls.Add(Me.text_topl)
Me.cmd_panel.Controls.Add(Me.Label49)
Me.cmd_panel.Controls.Add(Me.check_vkill)
Me.cmd_panel.Controls.Add(Me.cmd_ban)
Me.cmd_panel.Controls.Add(Me.Label31)
Me.cmd_panel.Controls.Add(Me.cmd_kik)
Me.cmd_panel.Controls.Add(Me.Label30)
Me.cmd_panel.Controls.Add(Me.butt_opensup)
Me.cmd_panel.Controls.Add(Me.cmd_sup)
Me.cmd_panel.Controls.Add(Me.Label29)
Me.cmd_panel.Controls.Add(Me.butt_openrules)
Me.cmd_panel.Controls.Add(Me.butt_openhelp)
Me.cmd_panel.Controls.Add(Me.cmd_users_all)
Me.cmd_panel.Controls.Add(Me.Label28)
Me.cmd_panel.Controls.Add(Me.cmd_users_room)
Me.cmd_panel.Controls.Add(Me.Label27)
Me.cmd_panel.Controls.Add(Me.cmd_room_go)
Me.cmd_panel.Controls.Add(Me.Label26)
Me.cmd_panel.Controls.Add(Me.cmd_room_create)
Me.cmd_panel.Controls.Add(Me.Label25)
Me.cmd_panel.Controls.Add(Me.cmd_rename)
Me.cmd_panel.Controls.Add(Me.Label24)
Me.cmd_panel.Controls.Add(Me.cmd_read_info)
Me.cmd_panel.Controls.Add(Me.Label23)
Me.cmd_panel.Controls.Add(Me.cmd_set_info)
Me.cmd_panel.Controls.Add(Me.Label22)
Me.cmd_panel.Controls.Add(Me.cmd_setcity)
Me.cmd_panel.Controls.Add(Me.Label21)
Me.cmd_panel.Controls.Add(Me.cmd_rules)
Me.cmd_panel.Controls.Add(Me.Label20)
Me.cmd_panel.Controls.Add(Me.cmd_exit)
Me.cmd_panel.Controls.Add(Me.Label19)
Me.cmd_panel.Controls.Add(Me.cmd_go)
Me.cmd_panel.Controls.Add(Me.Label18)
Me.cmd_panel.Controls.Add(Me.cmd_reg)
Me.cmd_panel.Controls.Add(Me.Label17)
Me.cmd_panel.Controls.Add(Me.cmd_help)
Me.cmd_panel.Controls.Add(Me.Label16)
Me.cmd_panel.Location = New System.Drawing.Point(0, 6)
Me.cmd_panel.Name = "cmd_panel"
Me.cmd_panel.Size = New System.Drawing.Size(378, 267)
Me.cmd_panel.TabIndex = 2
'cmd_uinfo
Me.cmd_uinfo.Location = New System.Drawing.Point(82, 361)
Me.cmd_uinfo.Name = "cmd_uinfo"
Me.cmd_uinfo.Size = New System.Drawing.Size(50, 20)
Me.cmd_uinfo.TabIndex = 100
Me.cmd_uinfo.Text = "uinfo"
'Label101
Me.Label101.AutoSize = True
Me.Label101.Location = New System.Drawing.Point(3, 365)
Me.Label101.Name = "Label101"
Me.Label101.Size = New System.Drawing.Size(76, 13)
Me.Label101.TabIndex = 99
Me.Label101.Text = "Поиск по UIN"
'cmd_sendrat
Me.cmd_sendrat.Location = New System.Drawing.Point(82, 335)
Me.cmd_sendrat.Name = "cmd_sendrat"
Me.cmd_sendrat.Size = New System.Drawing.Size(50, 20)
Me.cmd_sendrat.TabIndex = 100
Me.cmd_sendrat.Text = "sendrat"
'Label79
Me.Label79.AutoSize = True
Me.Label79.Location = New System.Drawing.Point(3, 339)
Me.Label79.Name = "Label79"
Me.Label79.Size = New System.Drawing.Size(56, 13)
Me.Label79.TabIndex = 99
Me.Label79.Text = "Пер. рейт"
'butt_openinvite
Me.butt_openinvite.Location = New System.Drawing.Point(283, 335)
Me.butt_openinvite.Name = "butt_openinvite"
Me.butt_openinvite.Size = New System.Drawing.Size(24, 20)
Me.butt_openinvite.TabIndex = 98
Me.butt_openinvite.Text = "..."
Me.butt_openinvite.UseVisualStyleBackColor = True
'Label88
Me.Label88.AutoSize = True
Me.Label88.Location = New System.Drawing.Point(148, 339)
Me.Label88.Name = "Label88"
Me.Label88.Size = New System.Drawing.Size(67, 13)
Me.Label88.TabIndex = 96
Me.Label88.Text = "Пригласить"
'cmd_ivote
Me.cmd_ivote.Location = New System.Drawing.Point(82, 309)
Me.cmd_ivote.Name = "cmd_ivote"
Me.cmd_ivote.Size = New System.Drawing.Size(50, 20)
Me.cmd_ivote.TabIndex = 94
Me.cmd_ivote.Text = "ivote"
'Label78
Me.Label78.AutoSize = True
Me.Label78.Location = New System.Drawing.Point(3, 312)
Me.Label78.Name = "Label78"
Me.Label78.Size = New System.Drawing.Size(59, 13)
Me.Label78.TabIndex = 93
Me.Label78.Text = "Проголос."
'cmd_inv
Me.cmd_inv.Location = New System.Drawing.Point(227, 335)
Me.cmd_inv.Name = "cmd_inv"
Me.cmd_inv.Size = New System.Drawing.Size(50, 20)
Me.cmd_inv.TabIndex = 92
Me.cmd_inv.Text = "inv"
'cmd_vic
Me.cmd_vic.Location = New System.Drawing.Point(227, 309)
Me.cmd_vic.Name = "cmd_vic"
Me.cmd_vic.Size = New System.Drawing.Size(50, 20)
Me.cmd_vic.TabIndex = 92
Me.cmd_vic.Text = "vic"
'Label96
Me.Label96.AutoSize = True
Me.Label96.Location = New System.Drawing.Point(148, 312)
Me.Label96.Name = "Label96"
Me.Label96.Size = New System.Drawing.Size(61, 13)
Me.Label96.TabIndex = 91
Me.Label96.Text = "Викторина"
'cmd_voteres
Me.cmd_voteres.Location = New System.Drawing.Point(227, 283)
Me.cmd_voteres.Name = "cmd_voteres"
Me.cmd_voteres.Size = New System.Drawing.Size(50, 20)
Me.cmd_voteres.TabIndex = 92
Me.cmd_voteres.Text = "rvote"
'Label77
Me.Label77.AutoSize = True
Me.Label77.Location = New System.Drawing.Point(148, 286)
Me.Label77.Name = "Label77"
Me.Label77.Size = New System.Drawing.Size(74, 13)
Me.Label77.TabIndex = 91
Me.Label77.Text = "Результ. гол."
'cmd_vote
Me.cmd_vote.Location = New System.Drawing.Point(82, 283)
Me.cmd_vote.Name = "cmd_vote"
Me.cmd_vote.Size = New System.Drawing.Size(50, 20)
Me.cmd_vote.TabIndex = 90
Me.cmd_vote.Text = "vote"
'Label76
Me.Label76.AutoSize = True
Me.Label76.Location = New System.Drawing.Point(3, 286)
Me.Label76.Name = "Label76"
Me.Label76.Size = New System.Drawing.Size(73, 13)
Me.Label76.TabIndex = 89
Me.Label76.Text = "Голосование"
'Label75
Me.Label75.AutoSize = True
Me.Label75.Location = New System.Drawing.Point(6, 256)
Me.Label75.Name = "Label75"
Me.Label75.Size = New System.Drawing.Size(349, 13)
Me.Label75.TabIndex = 88
Me.Label75.Text = "_________________________________________________________"
'cmd_stat
Me.cmd_stat.Location = New System.Drawing.Point(230, 213)
Me.cmd_stat.Name = "cmd_stat"
Me.cmd_stat.Size = New System.Drawing.Size(50, 20)
Me.cmd_stat.TabIndex = 87
Me.cmd_stat.Text = "stat"
'Label8
Me.Label8.AutoSize = True
Me.Label8.Location = New System.Drawing.Point(138, 216)
Me.Label8.Name = "Label8"
Me.Label8.Size = New System.Drawing.Size(65, 13)
Me.Label8.TabIndex = 86
Me.Label8.Text = "Статистика"
'cmd_top
Me.cmd_top.Location = New System.Drawing.Point(230, 186)
Me.cmd_top.Name = "cmd_top"
Me.cmd_top.Size = New System.Drawing.Size(50, 20)
Me.cmd_top.TabIndex = 85
Me.cmd_top.Text = "top"
'text_topl
Me.text_topl.Location = New System.Drawing.Point(170, 187)
Me.text_topl.Name = "text_topl"
Me.text_topl.Size = New System.Drawing.Size(50, 20)
Me.text_topl.TabIndex = 84
Me.text_topl.Text = "10"
'Label49
Me.Label49.AutoSize = True
Me.Label49.Location = New System.Drawing.Point(138, 190)
Me.Label49.Name = "Label49"
Me.Label49.Size = New System.Drawing.Size(26, 13)
Me.Label49.TabIndex = 83
Me.Label49.Text = "Топ"
'check_vkill
Me.check_vkill.AutoSize = True
Me.check_vkill.Checked = True
Me.check_vkill.CheckState = System.Windows.Forms.CheckState.Checked
Me.check_vkill.Location = New System.Drawing.Point(6, 236)
Me.check_vkill.Name = "check_vkill"
Me.check_vkill.Size = New System.Drawing.Size(200, 17)
Me.check_vkill.TabIndex = 82
Me.check_vkill.Text = "Игнорировать ""!"" перед командой"
Me.check_vkill.UseVisualStyleBackColor = True
'cmd_ban
Me.cmd_ban.Location = New System.Drawing.Point(82, 213)
Me.cmd_ban.Name = "cmd_ban"
Me.cmd_ban.Size = New System.Drawing.Size(50, 20)
Me.cmd_ban.TabIndex = 81
Me.cmd_ban.Text = "ban"
'Label31
Me.Label31.AutoSize = True
Me.Label31.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
Me.Label31.Location = New System.Drawing.Point(3, 216)
Me.Label31.Name = "Label31"
Me.Label31.Size = New System.Drawing.Size(63, 13)
Me.Label31.TabIndex = 80
Me.Label31.Text = "Забанить"
'cmd_kik
Me.cmd_kik.Location = New System.Drawing.Point(82, 187)
Me.cmd_kik.Name = "cmd_kik"
Me.cmd_kik.Size = New System.Drawing.Size(50, 20)
Me.cmd_kik.TabIndex = 79
Me.cmd_kik.Text = "kik"
'Label30
Me.Label30.AutoSize = True
Me.Label30.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
Me.Label30.Location = New System.Drawing.Point(3, 190)
Me.Label30.Name = "Label30"
Me.Label30.Size = New System.Drawing.Size(55, 13)
Me.Label30.TabIndex = 78
Me.Label30.Text = "Кикнуть"
'butt_opensup
Me.butt_opensup.Location = New System.Drawing.Point(286, 160)
Me.butt_opensup.Name = "butt_opensup"
Me.butt_opensup.Size = New System.Drawing.Size(24, 20)
Me.butt_opensup.TabIndex = 77
Me.butt_opensup.Text = "..."
Me.butt_opensup.UseVisualStyleBackColor = True
'cmd_sup
Me.cmd_sup.Location = New System.Drawing.Point(230, 161)
Me.cmd_sup.Name = "cmd_sup"
Me.cmd_sup.Size = New System.Drawing.Size(50, 20)
Me.cmd_sup.TabIndex = 76
Me.cmd_sup.Text = "adm"
'Label29
Me.Label29.AutoSize = True
Me.Label29.Location = New System.Drawing.Point(138, 164)
Me.Label29.Name = "Label29"
Me.Label29.Size = New System.Drawing.Size(82, 13)
Me.Label29.TabIndex = 75
Me.Label29.Text = "Напис. админу"
'butt_openrules
Me.butt_openrules.Location = New System.Drawing.Point(286, 135)
Me.butt_openrules.Name = "butt_openrules"
Me.butt_openrules.Size = New System.Drawing.Size(24, 20)
Me.butt_openrules.TabIndex = 74
Me.butt_openrules.Text = "..."
Me.butt_openrules.UseVisualStyleBackColor = True
'butt_openhelp
Me.butt_openhelp.Location = New System.Drawing.Point(286, 109)
Me.butt_openhelp.Name = "butt_openhelp"
Me.butt_openhelp.Size = New System.Drawing.Size(24, 20)
Me.butt_openhelp.TabIndex = 73
Me.butt_openhelp.Text = "..."
Me.butt_openhelp.UseVisualStyleBackColor = True
'cmd_users_all
Me.cmd_users_all.Location = New System.Drawing.Point(230, 83)
Me.cmd_users_all.Name = "cmd_users_all"
Me.cmd_users_all.Size = New System.Drawing.Size(50, 20)
Me.cmd_users_all.TabIndex = 72
Me.cmd_users_all.Text = "users"
'Label28
Me.Label28.AutoSize = True
Me.Label28.Location = New System.Drawing.Point(138, 86)
Me.Label28.Name = "Label28"
Me.Label28.Size = New System.Drawing.Size(86, 13)
Me.Label28.TabIndex = 71
Me.Label28.Text = "Спис. кто в чат."
'cmd_users_room
Me.cmd_users_room.Location = New System.Drawing.Point(230, 57)
Me.cmd_users_room.Name = "cmd_users_room"
Me.cmd_users_room.Size = New System.Drawing.Size(50, 20)
Me.cmd_users_room.TabIndex = 70
Me.cmd_users_room.Text = "vkom"
'Label27
Me.Label27.AutoSize = True
Me.Label27.Location = New System.Drawing.Point(138, 60)
Me.Label27.Name = "Label27"
Me.Label27.Size = New System.Drawing.Size(90, 13)
Me.Label27.TabIndex = 69
Me.Label27.Text = "Спис. кто в ком."
'cmd_room_go
Me.cmd_room_go.Location = New System.Drawing.Point(230, 31)
Me.cmd_room_go.Name = "cmd_room_go"
Me.cmd_room_go.Size = New System.Drawing.Size(50, 20)
Me.cmd_room_go.TabIndex = 68
Me.cmd_room_go.Text = "kom"
'Label26
Me.Label26.AutoSize = True
Me.Label26.Location = New System.Drawing.Point(138, 34)
Me.Label26.Name = "Label26"
Me.Label26.Size = New System.Drawing.Size(82, 13)
Me.Label26.TabIndex = 67
Me.Label26.Text = "Перейт. в ком."
'cmd_room_create
Me.cmd_room_create.Location = New System.Drawing.Point(230, 5)
Me.cmd_room_create.Name = "cmd_room_create"
Me.cmd_room_create.Size = New System.Drawing.Size(50, 20)
Me.cmd_room_create.TabIndex = 66
Me.cmd_room_create.Text = "skom"
'Label25
Me.Label25.AutoSize = True
Me.Label25.Location = New System.Drawing.Point(138, 8)
Me.Label25.Name = "Label25"
Me.Label25.Size = New System.Drawing.Size(67, 13)
Me.Label25.TabIndex = 65
Me.Label25.Text = "Созд. комн."
'cmd_rename
Me.cmd_rename.Location = New System.Drawing.Point(82, 161)
Me.cmd_rename.Name = "cmd_rename"
Me.cmd_rename.Size = New System.Drawing.Size(50, 20)
Me.cmd_rename.TabIndex = 64
Me.cmd_rename.Text = "rename"
'Label24
Me.Label24.AutoSize = True
Me.Label24.Location = New System.Drawing.Point(3, 164)
Me.Label24.Name = "Label24"
Me.Label24.Size = New System.Drawing.Size(62, 13)
Me.Label24.TabIndex = 63
Me.Label24.Text = "Переимен."
'cmd_read_info
Me.cmd_read_info.Location = New System.Drawing.Point(82, 135)
Me.cmd_read_info.Name = "cmd_read_info"
Me.cmd_read_info.Size = New System.Drawing.Size(50, 20)
Me.cmd_read_info.TabIndex = 62
Me.cmd_read_info.Text = "info"
'Label23
Me.Label23.AutoSize = True
Me.Label23.Location = New System.Drawing.Point(3, 138)
Me.Label23.Name = "Label23"
Me.Label23.Size = New System.Drawing.Size(71, 13)
Me.Label23.TabIndex = 61
Me.Label23.Text = "Читать инфу"
'cmd_set_info
Me.cmd_set_info.Location = New System.Drawing.Point(82, 109)
Me.cmd_set_info.Name = "cmd_set_info"
Me.cmd_set_info.Size = New System.Drawing.Size(50, 20)
Me.cmd_set_info.TabIndex = 60
Me.cmd_set_info.Text = "myinfo"
'Label22
Me.Label22.AutoSize = True
Me.Label22.Location = New System.Drawing.Point(3, 112)
Me.Label22.Name = "Label22"
Me.Label22.Size = New System.Drawing.Size(57, 13)
Me.Label22.TabIndex = 59
Me.Label22.Text = "Уст. инфу"
'cmd_setcity
Me.cmd_setcity.Location = New System.Drawing.Point(82, 83)
Me.cmd_setcity.Name = "cmd_setcity"
Me.cmd_setcity.Size = New System.Drawing.Size(50, 20)
Me.cmd_setcity.TabIndex = 58
Me.cmd_setcity.Text = "mygorod"
'Label21
Me.Label21.AutoSize = True
Me.Label21.Location = New System.Drawing.Point(3, 86)
Me.Label21.Name = "Label21"
Me.Label21.Size = New System.Drawing.Size(61, 13)
Me.Label21.TabIndex = 57
Me.Label21.Text = "Уст. город"
'cmd_rules
Me.cmd_rules.Location = New System.Drawing.Point(230, 135)
Me.cmd_rules.Name = "cmd_rules"
Me.cmd_rules.Size = New System.Drawing.Size(50, 20)
Me.cmd_rules.TabIndex = 56
Me.cmd_rules.Text = "rules"
'Label20
Me.Label20.AutoSize = True
Me.Label20.Location = New System.Drawing.Point(138, 138)
Me.Label20.Name = "Label20"
Me.Label20.Size = New System.Drawing.Size(51, 13)
Me.Label20.TabIndex = 55
Me.Label20.Text = "Правила"
'cmd_exit
Me.cmd_exit.Location = New System.Drawing.Point(82, 57)
Me.cmd_exit.Name = "cmd_exit"
Me.cmd_exit.Size = New System.Drawing.Size(50, 20)
Me.cmd_exit.TabIndex = 54
Me.cmd_exit.Text = "exit"
'Label19
Me.Label19.AutoSize = True
Me.Label19.Location = New System.Drawing.Point(3, 60)
Me.Label19.Name = "Label19"
Me.Label19.Size = New System.Drawing.Size(39, 13)
Me.Label19.TabIndex = 53
Me.Label19.Text = "Выход"
'cmd_go
Me.cmd_go.Location = New System.Drawing.Point(82, 31)
Me.cmd_go.Name = "cmd_go"
Me.cmd_go.Size = New System.Drawing.Size(50, 20)
Me.cmd_go.TabIndex = 52
Me.cmd_go.Text = "go"
'Label18
Me.Label18.AutoSize = True
Me.Label18.Location = New System.Drawing.Point(3, 34)
Me.Label18.Name = "Label18"
Me.Label18.Size = New System.Drawing.Size(31, 13)
Me.Label18.TabIndex = 51
Me.Label18.Text = "Вход"
'cmd_reg
Me.cmd_reg.Location = New System.Drawing.Point(82, 5)
Me.cmd_reg.Name = "cmd_reg"
Me.cmd_reg.Size = New System.Drawing.Size(50, 20)
Me.cmd_reg.TabIndex = 50
Me.cmd_reg.Text = "reg"
'Label17
Me.Label17.AutoSize = True
Me.Label17.Location = New System.Drawing.Point(3, 8)
Me.Label17.Name = "Label17"
Me.Label17.Size = New System.Drawing.Size(72, 13)
Me.Label17.TabIndex = 49
Me.Label17.Text = "Регистрация"
'cmd_help
Me.cmd_help.Location = New System.Drawing.Point(230, 109)
Me.cmd_help.Name = "cmd_help"
Me.cmd_help.Size = New System.Drawing.Size(50, 20)
Me.cmd_help.TabIndex = 48
Me.cmd_help.Text = "help"
'Label16
Me.Label16.AutoSize = True
Me.Label16.Location = New System.Drawing.Point(138, 112)
Me.Label16.Name = "Label16"
Me.Label16.Size = New System.Drawing.Size(50, 13)
Me.Label16.TabIndex = 47
Me.Label16.Text = "Справка"
'GroupBox6
Me.GroupBox6.Controls.Add(Me.butt_mod_uesercmd)
Me.GroupBox6.Controls.Add(Me.butt_add_uesercmd)
Me.GroupBox6.Controls.Add(Me.butt_del_uesercmd)
Me.GroupBox6.Controls.Add(Me.list_user_commands)
Me.GroupBox6.Location = New System.Drawing.Point(384, 6)
Me.GroupBox6.Name = "GroupBox6"
Me.GroupBox6.Size = New System.Drawing.Size(164, 267)
Me.GroupBox6.TabIndex = 1
Me.GroupBox6.TabStop = False
Me.GroupBox6.Text = "Расширяемые"
'butt_mod_uesercmd
Me.butt_mod_uesercmd.Image = My.Resources.Resources.edit2
Me.butt_mod_uesercmd.Location = New System.Drawing.Point(94, 237)
Me.butt_mod_uesercmd.Name = "butt_mod_uesercmd"
Me.butt_mod_uesercmd.Size = New System.Drawing.Size(28, 20)
Me.butt_mod_uesercmd.TabIndex = 34
Me.butt_mod_uesercmd.UseVisualStyleBackColor = True
'butt_add_uesercmd
Me.butt_add_uesercmd.Image = My.Resources.Resources._new
Me.butt_add_uesercmd.Location = New System.Drawing.Point(60, 237)
Me.butt_add_uesercmd.Name = "butt_add_uesercmd"
Me.butt_add_uesercmd.Size = New System.Drawing.Size(28, 20)
Me.butt_add_uesercmd.TabIndex = 33
Me.butt_add_uesercmd.UseVisualStyleBackColor = True
'butt_del_uesercmd
Me.butt_del_uesercmd.Image = My.Resources.Resources.del
Me.butt_del_uesercmd.Location = New System.Drawing.Point(128, 237)
Me.butt_del_uesercmd.Name = "butt_del_uesercmd"
Me.butt_del_uesercmd.Size = New System.Drawing.Size(28, 20)
Me.butt_del_uesercmd.TabIndex = 32
Me.butt_del_uesercmd.UseVisualStyleBackColor = True
'list_user_commands
Me.list_user_commands.FormattingEnabled = True
Me.list_user_commands.Location = New System.Drawing.Point(6, 19)
Me.list_user_commands.Name = "list_user_commands"
Me.list_user_commands.Size = New System.Drawing.Size(150, 212)
Me.list_user_commands.TabIndex = 0
'TabPage7
Me.TabPage7.Controls.Add(Me.GroupBox8)
Me.TabPage7.Controls.Add(Me.interface_box)
Me.TabPage7.Location = New System.Drawing.Point(4, 22)
Me.TabPage7.Name = "TabPage7"
Me.TabPage7.Padding = New System.Windows.Forms.Padding(3)
Me.TabPage7.Size = New System.Drawing.Size(554, 279)
Me.TabPage7.TabIndex = 5
Me.TabPage7.Text = "Интерфейс чата"
Me.TabPage7.UseVisualStyleBackColor = True
'GroupBox8
Me.GroupBox8.Controls.Add(Me.butt_modroom)
Me.GroupBox8.Controls.Add(Me.butt_addroom)
Me.GroupBox8.Controls.Add(Me.butt_delroom)
Me.GroupBox8.Controls.Add(Me.list_srooms)
Me.GroupBox8.Location = New System.Drawing.Point(384, 6)
Me.GroupBox8.Name = "GroupBox8"
Me.GroupBox8.Size = New System.Drawing.Size(164, 267)
Me.GroupBox8.TabIndex = 29
Me.GroupBox8.TabStop = False
Me.GroupBox8.Text = "Серверные комнаты"
'butt_modroom
Me.butt_modroom.Image = My.Resources.Resources.edit2
Me.butt_modroom.Location = New System.Drawing.Point(94, 237)
Me.butt_modroom.Name = "butt_modroom"
Me.butt_modroom.Size = New System.Drawing.Size(28, 20)
Me.butt_modroom.TabIndex = 38
Me.butt_modroom.UseVisualStyleBackColor = True
'butt_addroom
Me.butt_addroom.Image = My.Resources.Resources._new
Me.butt_addroom.Location = New System.Drawing.Point(60, 237)
Me.butt_addroom.Name = "butt_addroom"
Me.butt_addroom.Size = New System.Drawing.Size(28, 20)
Me.butt_addroom.TabIndex = 37
Me.butt_addroom.UseVisualStyleBackColor = True
'butt_delroom
Me.butt_delroom.Image = My.Resources.Resources.del
Me.butt_delroom.Location = New System.Drawing.Point(128, 237)
Me.butt_delroom.Name = "butt_delroom"
Me.butt_delroom.Size = New System.Drawing.Size(28, 20)
Me.butt_delroom.TabIndex = 36
Me.butt_delroom.UseVisualStyleBackColor = True
'list_srooms
Me.list_srooms.FormattingEnabled = True
Me.list_srooms.Location = New System.Drawing.Point(6, 19)
Me.list_srooms.Name = "list_srooms"
Me.list_srooms.Size = New System.Drawing.Size(150, 212)
Me.list_srooms.TabIndex = 35
'interface_box
Me.interface_box.Controls.Add(Me.Label42)
Me.interface_box.Controls.Add(Me.Label41)
Me.interface_box.Controls.Add(Me.text_vikid)
Me.interface_box.Controls.Add(Me.Check_dontsendme)
Me.interface_box.Controls.Add(Me.Check_hideuin)
Me.interface_box.Controls.Add(Me.Check_killpust)
Me.interface_box.Controls.Add(Me.Check_onoff)
Me.interface_box.Controls.Add(Me.butt_openmatbase)
Me.interface_box.Controls.Add(Me.Label33)
Me.interface_box.Controls.Add(Me.text_users_limit)
Me.interface_box.Controls.Add(Me.Label48)
Me.interface_box.Controls.Add(Me.Label47)
Me.interface_box.Controls.Add(Me.text_msglimit)
Me.interface_box.Controls.Add(Me.check_antimat)
Me.interface_box.Controls.Add(Me.butt_openrekl)
Me.interface_box.Controls.Add(Me.check_addrekl)
Me.interface_box.Controls.Add(Me.Label32)
Me.interface_box.Controls.Add(Me.text_rooms_limit)
Me.interface_box.Controls.Add(Me.Check_cityon)
Me.interface_box.Location = New System.Drawing.Point(6, 6)
Me.interface_box.Name = "interface_box"
Me.interface_box.Size = New System.Drawing.Size(372, 267)
Me.interface_box.TabIndex = 28
Me.interface_box.TabStop = False
Me.interface_box.Text = "Настройки"
'Label42
Me.Label42.AutoSize = True
Me.Label42.Location = New System.Drawing.Point(241, 27)
Me.Label42.Name = "Label42"
Me.Label42.Size = New System.Drawing.Size(81, 13)
Me.Label42.TabIndex = 62
Me.Label42.Text = "минут простоя"
'Label41
Me.Label41.AutoSize = True
Me.Label41.Location = New System.Drawing.Point(6, 27)
Me.Label41.Name = "Label41"
Me.Label41.Size = New System.Drawing.Size(76, 13)
Me.Label41.TabIndex = 61
Me.Label41.Text = "Выкид. после"
'text_vikid
Me.text_vikid.Location = New System.Drawing.Point(164, 24)
Me.text_vikid.Name = "text_vikid"
Me.text_vikid.Size = New System.Drawing.Size(71, 20)
Me.text_vikid.TabIndex = 60
Me.text_vikid.Text = "10"
'Check_dontsendme
Me.Check_dontsendme.AutoSize = True
Me.Check_dontsendme.Location = New System.Drawing.Point(208, 156)
Me.Check_dontsendme.Name = "Check_dontsendme"
Me.Check_dontsendme.Size = New System.Drawing.Size(136, 17)
Me.Check_dontsendme.TabIndex = 56
Me.Check_dontsendme.Text = "Не прис. свои сообщ."
Me.Check_dontsendme.UseVisualStyleBackColor = True
'Check_hideuin
Me.Check_hideuin.AutoSize = True
Me.Check_hideuin.Location = New System.Drawing.Point(208, 133)
Me.Check_hideuin.Name = "Check_hideuin"
Me.Check_hideuin.Size = New System.Drawing.Size(98, 17)
Me.Check_hideuin.TabIndex = 55
Me.Check_hideuin.Text = "Скрывать UIN"
Me.Check_hideuin.UseVisualStyleBackColor = True
'Check_killpust
Me.Check_killpust.AutoSize = True
Me.Check_killpust.Checked = True
Me.Check_killpust.CheckState = System.Windows.Forms.CheckState.Checked
Me.Check_killpust.Location = New System.Drawing.Point(10, 224)
Me.Check_killpust.Name = "Check_killpust"
Me.Check_killpust.Size = New System.Drawing.Size(156, 17)
Me.Check_killpust.TabIndex = 52
Me.Check_killpust.Text = "Удалять пустые комнаты"
Me.Check_killpust.UseVisualStyleBackColor = True
'Check_onoff
Me.Check_onoff.AutoSize = True
Me.Check_onoff.Location = New System.Drawing.Point(10, 201)
Me.Check_onoff.Name = "Check_onoff"
Me.Check_onoff.Size = New System.Drawing.Size(96, 17)
Me.Check_onoff.TabIndex = 51
Me.Check_onoff.Text = "Пришел/ушел"
Me.Check_onoff.UseVisualStyleBackColor = True
'butt_openmatbase
Me.butt_openmatbase.Location = New System.Drawing.Point(164, 156)
Me.butt_openmatbase.Name = "butt_openmatbase"
Me.butt_openmatbase.Size = New System.Drawing.Size(24, 20)
Me.butt_openmatbase.TabIndex = 50
Me.butt_openmatbase.Text = "..."
Me.butt_openmatbase.UseVisualStyleBackColor = True
'Label33
Me.Label33.AutoSize = True
Me.Label33.Location = New System.Drawing.Point(6, 53)
Me.Label33.Name = "Label33"
Me.Label33.Size = New System.Drawing.Size(88, 13)
Me.Label33.TabIndex = 49
Me.Label33.Text = "Лимит пользов."
'text_users_limit
Me.text_users_limit.Location = New System.Drawing.Point(164, 50)
Me.text_users_limit.Name = "text_users_limit"
Me.text_users_limit.Size = New System.Drawing.Size(71, 20)
Me.text_users_limit.TabIndex = 48
Me.text_users_limit.Text = "200"
'Label48
Me.Label48.AutoSize = True
Me.Label48.Location = New System.Drawing.Point(241, 105)
Me.Label48.Name = "Label48"
Me.Label48.Size = New System.Drawing.Size(57, 13)
Me.Label48.TabIndex = 47
Me.Label48.Text = "символов"
'Label47
Me.Label47.AutoSize = True
Me.Label47.Location = New System.Drawing.Point(6, 105)
Me.Label47.Name = "Label47"
Me.Label47.Size = New System.Drawing.Size(130, 13)
Me.Label47.TabIndex = 46
Me.Label47.Text = "Max. длина сообщ. в чат"
'text_msglimit
Me.text_msglimit.Location = New System.Drawing.Point(164, 102)
Me.text_msglimit.Name = "text_msglimit"
Me.text_msglimit.Size = New System.Drawing.Size(71, 20)
Me.text_msglimit.TabIndex = 45
Me.text_msglimit.Text = "200"
'check_antimat
Me.check_antimat.AutoSize = True
Me.check_antimat.Checked = True
Me.check_antimat.CheckState = System.Windows.Forms.CheckState.Checked
Me.check_antimat.Location = New System.Drawing.Point(10, 156)
Me.check_antimat.Name = "check_antimat"
Me.check_antimat.Size = New System.Drawing.Size(156, 17)
Me.check_antimat.TabIndex = 43
Me.check_antimat.Text = "Включить автокик за мат"
Me.check_antimat.UseVisualStyleBackColor = True
'butt_openrekl
Me.butt_openrekl.Location = New System.Drawing.Point(164, 130)
Me.butt_openrekl.Name = "butt_openrekl"
Me.butt_openrekl.Size = New System.Drawing.Size(24, 20)
Me.butt_openrekl.TabIndex = 42
Me.butt_openrekl.Text = "..."
Me.butt_openrekl.UseVisualStyleBackColor = True
'check_addrekl
Me.check_addrekl.AutoSize = True
Me.check_addrekl.Location = New System.Drawing.Point(10, 133)
Me.check_addrekl.Name = "check_addrekl"
Me.check_addrekl.Size = New System.Drawing.Size(128, 17)
Me.check_addrekl.TabIndex = 41
Me.check_addrekl.Text = "Добавлять рекламу"
Me.check_addrekl.UseVisualStyleBackColor = True
'Label32
Me.Label32.AutoSize = True
Me.Label32.Location = New System.Drawing.Point(7, 79)
Me.Label32.Name = "Label32"
Me.Label32.Size = New System.Drawing.Size(80, 13)
Me.Label32.TabIndex = 38
Me.Label32.Text = "Лимит комнат"
'text_rooms_limit
Me.text_rooms_limit.Location = New System.Drawing.Point(164, 76)
Me.text_rooms_limit.Name = "text_rooms_limit"
Me.text_rooms_limit.Size = New System.Drawing.Size(71, 20)
Me.text_rooms_limit.TabIndex = 37
Me.text_rooms_limit.Text = "20"
'Check_cityon
Me.Check_cityon.AutoSize = True
Me.Check_cityon.Location = New System.Drawing.Point(10, 179)
Me.Check_cityon.Name = "Check_cityon"
Me.Check_cityon.Size = New System.Drawing.Size(113, 17)
Me.Check_cityon.TabIndex = 28
Me.Check_cityon.Text = "Включить города"
Me.Check_cityon.UseVisualStyleBackColor = True
'TabPage8
Me.TabPage8.AutoScroll = True
Me.TabPage8.AutoScrollMinSize = New System.Drawing.Size(0, 2500)
Me.TabPage8.Controls.Add(Me.Label98)
Me.TabPage8.Controls.Add(Me.Label100)
Me.TabPage8.Controls.Add(Me.Label99)
Me.TabPage8.Controls.Add(Me.Label97)
Me.TabPage8.Controls.Add(Me.Label94)
Me.TabPage8.Controls.Add(Me.Label95)
Me.TabPage8.Controls.Add(Me.Label89)
Me.TabPage8.Controls.Add(Me.Label80)
Me.TabPage8.Controls.Add(Me.TextBox100)
Me.TabPage8.Controls.Add(Me.TextBox90)
Me.TabPage8.Controls.Add(Me.TextBox101)
Me.TabPage8.Controls.Add(Me.TextBox99)
Me.TabPage8.Controls.Add(Me.TextBox106)
Me.TabPage8.Controls.Add(Me.TextBox105)
Me.TabPage8.Controls.Add(Me.TextBox112)
Me.TabPage8.Controls.Add(Me.TextBox116)
Me.TabPage8.Controls.Add(Me.TextBox115)
Me.TabPage8.Controls.Add(Me.TextBox114)
Me.TabPage8.Controls.Add(Me.TextBox117)
Me.TabPage8.Controls.Add(Me.TextBox113)
Me.TabPage8.Controls.Add(Me.TextBox111)
Me.TabPage8.Controls.Add(Me.TextBox110)
Me.TabPage8.Controls.Add(Me.TextBox109)
Me.TabPage8.Controls.Add(Me.TextBox108)
Me.TabPage8.Controls.Add(Me.TextBox107)
Me.TabPage8.Controls.Add(Me.TextBox104)
Me.TabPage8.Controls.Add(Me.TextBox103)
Me.TabPage8.Controls.Add(Me.TextBox102)
Me.TabPage8.Controls.Add(Me.TextBox97)
Me.TabPage8.Controls.Add(Me.TextBox96)
Me.TabPage8.Controls.Add(Me.TextBox95)
Me.TabPage8.Controls.Add(Me.TextBox94)
Me.TabPage8.Controls.Add(Me.TextBox93)
Me.TabPage8.Controls.Add(Me.TextBox92)
Me.TabPage8.Controls.Add(Me.TextBox91)
Me.TabPage8.Controls.Add(Me.TextBox89)
Me.TabPage8.Controls.Add(Me.TextBox88)
Me.TabPage8.Controls.Add(Me.TextBox87)
Me.TabPage8.Controls.Add(Me.TextBox86)
Me.TabPage8.Controls.Add(Me.TextBox85)
Me.TabPage8.Controls.Add(Me.TextBox84)
Me.TabPage8.Controls.Add(Me.TextBox83)
Me.TabPage8.Controls.Add(Me.TextBox82)
Me.TabPage8.Controls.Add(Me.TextBox81)
Me.TabPage8.Controls.Add(Me.TextBox80)
Me.TabPage8.Controls.Add(Me.TextBox79)
Me.TabPage8.Controls.Add(Me.TextBox78)
Me.TabPage8.Controls.Add(Me.TextBox77)
Me.TabPage8.Controls.Add(Me.Label73)
Me.TabPage8.Controls.Add(Me.TextBox75)
Me.TabPage8.Controls.Add(Me.TextBox76)
Me.TabPage8.Controls.Add(Me.TextBox74)
Me.TabPage8.Controls.Add(Me.Label35)
Me.TabPage8.Controls.Add(Me.TextBox62)
Me.TabPage8.Controls.Add(Me.Label37)
Me.TabPage8.Controls.Add(Me.Label57)
Me.TabPage8.Controls.Add(Me.Label70)
Me.TabPage8.Controls.Add(Me.Label69)
Me.TabPage8.Controls.Add(Me.Label72)
Me.TabPage8.Controls.Add(Me.Label71)
Me.TabPage8.Controls.Add(Me.Label68)
Me.TabPage8.Controls.Add(Me.Label67)
Me.TabPage8.Controls.Add(Me.Label66)
Me.TabPage8.Controls.Add(Me.Label65)
Me.TabPage8.Controls.Add(Me.Label62)
Me.TabPage8.Controls.Add(Me.Label64)
Me.TabPage8.Controls.Add(Me.Label61)
Me.TabPage8.Controls.Add(Me.Label63)
Me.TabPage8.Controls.Add(Me.Label60)
Me.TabPage8.Controls.Add(Me.Label59)
Me.TabPage8.Controls.Add(Me.Label58)
Me.TabPage8.Controls.Add(Me.Label56)
Me.TabPage8.Controls.Add(Me.Label55)
Me.TabPage8.Controls.Add(Me.Label54)
Me.TabPage8.Controls.Add(Me.Label39)
Me.TabPage8.Controls.Add(Me.Label53)
Me.TabPage8.Controls.Add(Me.Label52)
Me.TabPage8.Controls.Add(Me.Label38)
Me.TabPage8.Controls.Add(Me.Label36)
Me.TabPage8.Controls.Add(Me.Label34)
Me.TabPage8.Controls.Add(Me.TextBox67)
Me.TabPage8.Controls.Add(Me.TextBox68)
Me.TabPage8.Controls.Add(Me.TextBox66)
Me.TabPage8.Controls.Add(Me.TextBox65)
Me.TabPage8.Controls.Add(Me.TextBox64)
Me.TabPage8.Controls.Add(Me.TextBox63)
Me.TabPage8.Controls.Add(Me.TextBox61)
Me.TabPage8.Controls.Add(Me.Label9)
Me.TabPage8.Controls.Add(Me.TextBox49)
Me.TabPage8.Controls.Add(Me.TextBox70)
Me.TabPage8.Controls.Add(Me.TextBox72)
Me.TabPage8.Controls.Add(Me.TextBox69)
Me.TabPage8.Controls.Add(Me.TextBox73)
Me.TabPage8.Controls.Add(Me.TextBox71)
Me.TabPage8.Controls.Add(Me.TextBox50)
Me.TabPage8.Controls.Add(Me.TextBox51)
Me.TabPage8.Controls.Add(Me.TextBox52)
Me.TabPage8.Controls.Add(Me.TextBox53)
Me.TabPage8.Controls.Add(Me.TextBox54)
Me.TabPage8.Controls.Add(Me.TextBox55)
Me.TabPage8.Controls.Add(Me.TextBox56)
Me.TabPage8.Controls.Add(Me.TextBox57)
Me.TabPage8.Controls.Add(Me.TextBox58)
Me.TabPage8.Controls.Add(Me.TextBox59)
Me.TabPage8.Controls.Add(Me.TextBox60)
Me.TabPage8.Controls.Add(Me.TextBox37)
Me.TabPage8.Controls.Add(Me.TextBox38)
Me.TabPage8.Controls.Add(Me.TextBox39)
Me.TabPage8.Controls.Add(Me.TextBox40)
Me.TabPage8.Controls.Add(Me.TextBox41)
Me.TabPage8.Controls.Add(Me.TextBox42)
Me.TabPage8.Controls.Add(Me.TextBox43)
Me.TabPage8.Controls.Add(Me.TextBox44)
Me.TabPage8.Controls.Add(Me.TextBox45)
Me.TabPage8.Controls.Add(Me.TextBox46)
Me.TabPage8.Controls.Add(Me.TextBox47)
Me.TabPage8.Controls.Add(Me.TextBox48)
Me.TabPage8.Controls.Add(Me.TextBox25)
Me.TabPage8.Controls.Add(Me.TextBox26)
Me.TabPage8.Controls.Add(Me.TextBox27)
Me.TabPage8.Controls.Add(Me.TextBox28)
Me.TabPage8.Controls.Add(Me.TextBox29)
Me.TabPage8.Controls.Add(Me.TextBox30)
Me.TabPage8.Controls.Add(Me.TextBox31)
Me.TabPage8.Controls.Add(Me.TextBox32)
Me.TabPage8.Controls.Add(Me.TextBox33)
Me.TabPage8.Controls.Add(Me.TextBox34)
Me.TabPage8.Controls.Add(Me.TextBox35)
Me.TabPage8.Controls.Add(Me.TextBox36)
Me.TabPage8.Controls.Add(Me.TextBox13)
Me.TabPage8.Controls.Add(Me.TextBox14)
Me.TabPage8.Controls.Add(Me.TextBox15)
Me.TabPage8.Controls.Add(Me.TextBox16)
Me.TabPage8.Controls.Add(Me.TextBox17)
Me.TabPage8.Controls.Add(Me.TextBox18)
Me.TabPage8.Controls.Add(Me.TextBox19)
Me.TabPage8.Controls.Add(Me.TextBox20)
Me.TabPage8.Controls.Add(Me.TextBox21)
Me.TabPage8.Controls.Add(Me.TextBox22)
Me.TabPage8.Controls.Add(Me.TextBox23)
Me.TabPage8.Controls.Add(Me.TextBox24)
Me.TabPage8.Controls.Add(Me.TextBox9)
Me.TabPage8.Controls.Add(Me.TextBox10)
Me.TabPage8.Controls.Add(Me.TextBox11)
Me.TabPage8.Controls.Add(Me.TextBox12)
Me.TabPage8.Controls.Add(Me.TextBox5)
Me.TabPage8.Controls.Add(Me.TextBox6)
Me.TabPage8.Controls.Add(Me.TextBox7)
Me.TabPage8.Controls.Add(Me.TextBox8)
Me.TabPage8.Controls.Add(Me.TextBox3)
Me.TabPage8.Controls.Add(Me.TextBox4)
Me.TabPage8.Controls.Add(Me.TextBox2)
Me.TabPage8.Controls.Add(Me.TextBox1)
Me.TabPage8.Location = New System.Drawing.Point(4, 22)
Me.TabPage8.Name = "TabPage8"
Me.TabPage8.Padding = New System.Windows.Forms.Padding(3)
Me.TabPage8.Size = New System.Drawing.Size(554, 279)
Me.TabPage8.TabIndex = 6
Me.TabPage8.Text = "Сообщения"
Me.TabPage8.UseVisualStyleBackColor = True
'Label98
Me.Label98.AutoSize = True
Me.Label98.Location = New System.Drawing.Point(380, 2197)
Me.Label98.Name = "Label98"
Me.Label98.Size = New System.Drawing.Size(22, 13)
Me.Label98.TabIndex = 72
Me.Label98.Text = "xxx"
'Label100
Me.Label100.AutoSize = True
Me.Label100.Location = New System.Drawing.Point(323, 2327)
Me.Label100.Name = "Label100"
Me.Label100.Size = New System.Drawing.Size(22, 13)
Me.Label100.TabIndex = 72
Me.Label100.Text = "xxx"
'Label99
Me.Label99.AutoSize = True
Me.Label99.Location = New System.Drawing.Point(194, 2327)
Me.Label99.Name = "Label99"
Me.Label99.Size = New System.Drawing.Size(22, 13)
Me.Label99.TabIndex = 72
Me.Label99.Text = "xxx"
'Label97
Me.Label97.AutoSize = True
Me.Label97.Location = New System.Drawing.Point(101, 2197)
Me.Label97.Name = "Label97"
Me.Label97.Size = New System.Drawing.Size(22, 13)
Me.Label97.TabIndex = 72
Me.Label97.Text = "xxx"
'Label94
Me.Label94.AutoSize = True
Me.Label94.Location = New System.Drawing.Point(230, 2093)
Me.Label94.Name = "Label94"
Me.Label94.Size = New System.Drawing.Size(22, 13)
Me.Label94.TabIndex = 72
Me.Label94.Text = "xxx"
'Label95
Me.Label95.AutoSize = True
Me.Label95.Location = New System.Drawing.Point(492, 2093)
Me.Label95.Name = "Label95"
Me.Label95.Size = New System.Drawing.Size(22, 13)
Me.Label95.TabIndex = 72
Me.Label95.Text = "xxx"
'Label89
Me.Label89.AutoSize = True
Me.Label89.Location = New System.Drawing.Point(14, 2093)
Me.Label89.Name = "Label89"
Me.Label89.Size = New System.Drawing.Size(22, 13)
Me.Label89.TabIndex = 72
Me.Label89.Text = "xxx"
'Label80
Me.Label80.AutoSize = True
Me.Label80.Location = New System.Drawing.Point(217, 1859)
Me.Label80.Name = "Label80"
Me.Label80.Size = New System.Drawing.Size(22, 13)
Me.Label80.TabIndex = 71
Me.Label80.Text = "xxx"
'TextBox100
Me.TextBox100.Location = New System.Drawing.Point(42, 2090)
Me.TextBox100.Name = "TextBox100"
Me.TextBox100.Size = New System.Drawing.Size(182, 20)
Me.TextBox100.TabIndex = 70
Me.TextBox100.Text = "(ответ округлить) получит"
'TextBox90
Me.TextBox90.Location = New System.Drawing.Point(245, 1856)
Me.TextBox90.Name = "TextBox90"
Me.TextBox90.Size = New System.Drawing.Size(287, 20)
Me.TextBox90.TabIndex = 70
Me.TextBox90.Text = "и номер варианта через пробел"
'TextBox101
Me.TextBox101.Location = New System.Drawing.Point(258, 2090)
Me.TextBox101.Name = "TextBox101"
Me.TextBox101.Size = New System.Drawing.Size(228, 20)
Me.TextBox101.TabIndex = 70
Me.TextBox101.Text = "к рейтингу.  Ответы присылать командой  "
'TextBox99
Me.TextBox99.Location = New System.Drawing.Point(7, 2064)
Me.TextBox99.Name = "TextBox99"
Me.TextBox99.Size = New System.Drawing.Size(383, 20)
Me.TextBox99.TabIndex = 70
Me.TextBox99.Text = "Внимание, викторина! первый кто правильно сосчитает сколько будет"
'TextBox106
Me.TextBox106.Location = New System.Drawing.Point(129, 2194)
Me.TextBox106.Name = "TextBox106"
Me.TextBox106.Size = New System.Drawing.Size(245, 20)
Me.TextBox106.TabIndex = 70
Me.TextBox106.Text = "победил в викторине. Правильный ответ был:"
'TextBox105
Me.TextBox105.Location = New System.Drawing.Point(7, 2194)
Me.TextBox105.Name = "TextBox105"
Me.TextBox105.Size = New System.Drawing.Size(88, 20)
Me.TextBox105.TabIndex = 70
Me.TextBox105.Text = "Пользователь"
'TextBox112
Me.TextBox112.Location = New System.Drawing.Point(222, 2324)
Me.TextBox112.Name = "TextBox112"
Me.TextBox112.Size = New System.Drawing.Size(95, 20)
Me.TextBox112.TabIndex = 70
Me.TextBox112.Text = "рейтинга от"
'TextBox116
Me.TextBox116.Location = New System.Drawing.Point(7, 2454)
Me.TextBox116.Name = "TextBox116"
Me.TextBox116.Size = New System.Drawing.Size(525, 20)
Me.TextBox116.TabIndex = 70
Me.TextBox116.Text = "Данный пользователь уже зарегистрирован в чате"
'TextBox115
Me.TextBox115.Location = New System.Drawing.Point(7, 2428)
Me.TextBox115.Name = "TextBox115"
Me.TextBox115.Size = New System.Drawing.Size(525, 20)
Me.TextBox115.TabIndex = 70
Me.TextBox115.Text = "Зачем самого себя приглашать в чат? =)"
'TextBox114
Me.TextBox114.Location = New System.Drawing.Point(7, 2402)
Me.TextBox114.Name = "TextBox114"
Me.TextBox114.Size = New System.Drawing.Size(525, 20)
Me.TextBox114.TabIndex = 70
Me.TextBox114.Text = "Спасибо, приглашение отправлено"
'TextBox117
Me.TextBox117.Location = New System.Drawing.Point(7, 2376)
Me.TextBox117.Name = "TextBox117"
Me.TextBox117.Size = New System.Drawing.Size(525, 20)
Me.TextBox117.TabIndex = 70
Me.TextBox117.Text = "Введён недействительный UIN"
'TextBox113
Me.TextBox113.Location = New System.Drawing.Point(7, 2350)
Me.TextBox113.Name = "TextBox113"
Me.TextBox113.Size = New System.Drawing.Size(525, 20)
Me.TextBox113.TabIndex = 70
Me.TextBox113.Text = "Зачем передавать рейтинг самому себе? =)"
'TextBox111
Me.TextBox111.Location = New System.Drawing.Point(7, 2324)
Me.TextBox111.Name = "TextBox111"
Me.TextBox111.Size = New System.Drawing.Size(181, 20)
Me.TextBox111.TabIndex = 70
Me.TextBox111.Text = "Вы получили"
'TextBox110
Me.TextBox110.Location = New System.Drawing.Point(7, 2298)
Me.TextBox110.Name = "TextBox110"
Me.TextBox110.Size = New System.Drawing.Size(525, 20)
Me.TextBox110.TabIndex = 70
Me.TextBox110.Text = "Рейтинг успешно отправлен"
'TextBox109
Me.TextBox109.Location = New System.Drawing.Point(7, 2272)
Me.TextBox109.Name = "TextBox109"
Me.TextBox109.Size = New System.Drawing.Size(525, 20)
Me.TextBox109.TabIndex = 70
Me.TextBox109.Text = "Вы не можете передать больше рейтинга чем у вас имеется"
'TextBox108
Me.TextBox108.Location = New System.Drawing.Point(7, 2246)
Me.TextBox108.Name = "TextBox108"
Me.TextBox108.Size = New System.Drawing.Size(525, 20)
Me.TextBox108.TabIndex = 70
Me.TextBox108.Text = "Неверное использование команды"
'TextBox107
Me.TextBox107.Location = New System.Drawing.Point(7, 2220)
Me.TextBox107.Name = "TextBox107"
Me.TextBox107.Size = New System.Drawing.Size(525, 20)
Me.TextBox107.TabIndex = 70
Me.TextBox107.Text = "Ответ верный. Вы победили! =)"
'TextBox104
Me.TextBox104.Location = New System.Drawing.Point(7, 2168)
Me.TextBox104.Name = "TextBox104"
Me.TextBox104.Size = New System.Drawing.Size(525, 20)
Me.TextBox104.TabIndex = 70
Me.TextBox104.Text = "Ответ неверный"
'TextBox103
Me.TextBox103.Location = New System.Drawing.Point(7, 2142)
Me.TextBox103.Name = "TextBox103"
Me.TextBox103.Size = New System.Drawing.Size(525, 20)
Me.TextBox103.TabIndex = 70
Me.TextBox103.Text = "Викторина уже прошла, ждите следующей."
'TextBox102
Me.TextBox102.Location = New System.Drawing.Point(7, 2116)
Me.TextBox102.Name = "TextBox102"
Me.TextBox102.Size = New System.Drawing.Size(525, 20)
Me.TextBox102.TabIndex = 70
Me.TextBox102.Text = "Викторины отключены"
'TextBox97
Me.TextBox97.Location = New System.Drawing.Point(7, 2038)
Me.TextBox97.Name = "TextBox97"
Me.TextBox97.Size = New System.Drawing.Size(525, 20)
Me.TextBox97.TabIndex = 70
Me.TextBox97.Text = "Результаты голосования:"
'TextBox96
Me.TextBox96.Location = New System.Drawing.Point(6, 2012)
Me.TextBox96.Name = "TextBox96"
Me.TextBox96.Size = New System.Drawing.Size(525, 20)
Me.TextBox96.TabIndex = 70
Me.TextBox96.Text = "Вы уже проголосовали"
'TextBox95
Me.TextBox95.Location = New System.Drawing.Point(7, 1986)
Me.TextBox95.Name = "TextBox95"
Me.TextBox95.Size = New System.Drawing.Size(525, 20)
Me.TextBox95.TabIndex = 70
Me.TextBox95.Text = "Ваш голос принят"
'TextBox94
Me.TextBox94.Location = New System.Drawing.Point(7, 1960)
Me.TextBox94.Name = "TextBox94"
Me.TextBox94.Size = New System.Drawing.Size(525, 20)
Me.TextBox94.TabIndex = 70
Me.TextBox94.Text = "голосов"
'TextBox93
Me.TextBox93.Location = New System.Drawing.Point(7, 1934)
Me.TextBox93.Name = "TextBox93"
Me.TextBox93.Size = New System.Drawing.Size(525, 20)
Me.TextBox93.TabIndex = 70
Me.TextBox93.Text = "Указанный вариант не найден"
'TextBox92
Me.TextBox92.Location = New System.Drawing.Point(7, 1908)
Me.TextBox92.Name = "TextBox92"
Me.TextBox92.Size = New System.Drawing.Size(525, 20)
Me.TextBox92.TabIndex = 70
Me.TextBox92.Text = "Не указан вариант"
'TextBox91
Me.TextBox91.Location = New System.Drawing.Point(7, 1882)
Me.TextBox91.Name = "TextBox91"
Me.TextBox91.Size = New System.Drawing.Size(525, 20)
Me.TextBox91.TabIndex = 70
Me.TextBox91.Text = "Голосование отключено"
'TextBox89
Me.TextBox89.Location = New System.Drawing.Point(7, 1856)
Me.TextBox89.Name = "TextBox89"
Me.TextBox89.Size = New System.Drawing.Size(204, 20)
Me.TextBox89.TabIndex = 70
Me.TextBox89.Text = "Для голосования отправьте команду"
'TextBox88
Me.TextBox88.Location = New System.Drawing.Point(7, 1830)
Me.TextBox88.Name = "TextBox88"
Me.TextBox88.Size = New System.Drawing.Size(525, 20)
Me.TextBox88.TabIndex = 70
Me.TextBox88.Text = "Варианты:"
'TextBox87
Me.TextBox87.Location = New System.Drawing.Point(7, 1804)
Me.TextBox87.Name = "TextBox87"
Me.TextBox87.Size = New System.Drawing.Size(525, 20)
Me.TextBox87.TabIndex = 70
Me.TextBox87.Text = "Голосование:"
'TextBox86
Me.TextBox86.Location = New System.Drawing.Point(7, 1778)
Me.TextBox86.Name = "TextBox86"
Me.TextBox86.Size = New System.Drawing.Size(525, 20)
Me.TextBox86.TabIndex = 70
Me.TextBox86.Text = "Пользователь разбанен"
'TextBox85
Me.TextBox85.Location = New System.Drawing.Point(7, 1752)
Me.TextBox85.Name = "TextBox85"
Me.TextBox85.Size = New System.Drawing.Size(525, 20)
Me.TextBox85.TabIndex = 69
Me.TextBox85.Text = "О себе:"
'TextBox84
Me.TextBox84.Location = New System.Drawing.Point(7, 1726)
Me.TextBox84.Name = "TextBox84"
Me.TextBox84.Size = New System.Drawing.Size(525, 20)
Me.TextBox84.TabIndex = 69
Me.TextBox84.Text = "Переименований:"
'TextBox83
Me.TextBox83.Location = New System.Drawing.Point(7, 1700)
Me.TextBox83.Name = "TextBox83"
Me.TextBox83.Size = New System.Drawing.Size(525, 20)
Me.TextBox83.TabIndex = 69
Me.TextBox83.Text = "Рейтинг:"
'TextBox82
Me.TextBox82.Location = New System.Drawing.Point(7, 1674)
Me.TextBox82.Name = "TextBox82"
Me.TextBox82.Size = New System.Drawing.Size(525, 20)
Me.TextBox82.TabIndex = 69
Me.TextBox82.Text = "Город:"
'TextBox81
Me.TextBox81.Location = New System.Drawing.Point(7, 1648)
Me.TextBox81.Name = "TextBox81"
Me.TextBox81.Size = New System.Drawing.Size(525, 20)
Me.TextBox81.TabIndex = 69
Me.TextBox81.Text = "UIN: "
'TextBox80
Me.TextBox80.Location = New System.Drawing.Point(7, 1622)
Me.TextBox80.Name = "TextBox80"
Me.TextBox80.Size = New System.Drawing.Size(525, 20)
Me.TextBox80.TabIndex = 69
Me.TextBox80.Text = "Статистика бота:"
'TextBox79
Me.TextBox79.Location = New System.Drawing.Point(6, 1596)
Me.TextBox79.Name = "TextBox79"
Me.TextBox79.Size = New System.Drawing.Size(525, 20)
Me.TextBox79.TabIndex = 69
Me.TextBox79.Text = "ОБЩАЯ"
'TextBox78
Me.TextBox78.Location = New System.Drawing.Point(6, 1570)
Me.TextBox78.Name = "TextBox78"
Me.TextBox78.Size = New System.Drawing.Size(525, 20)
Me.TextBox78.TabIndex = 68
Me.TextBox78.Text = "Вы потеряли статус модератора"
'TextBox77
Me.TextBox77.Location = New System.Drawing.Point(7, 1544)
Me.TextBox77.Name = "TextBox77"
Me.TextBox77.Size = New System.Drawing.Size(525, 20)
Me.TextBox77.TabIndex = 67
Me.TextBox77.Text = "Вы получили статус модератора"
'Label73
Me.Label73.AutoSize = True
Me.Label73.Location = New System.Drawing.Point(438, 243)
Me.Label73.Name = "Label73"
Me.Label73.Size = New System.Drawing.Size(55, 13)
Me.Label73.TabIndex = 66
Me.Label73.Text = "xxx <ник>"
'TextBox75
Me.TextBox75.Location = New System.Drawing.Point(284, 1488)
Me.TextBox75.Name = "TextBox75"
Me.TextBox75.Size = New System.Drawing.Size(105, 20)
Me.TextBox75.TabIndex = 65
Me.TextBox75.Text = "): "
'TextBox76
Me.TextBox76.Location = New System.Drawing.Point(6, 1514)
Me.TextBox76.Name = "TextBox76"
Me.TextBox76.Size = New System.Drawing.Size(525, 20)
Me.TextBox76.TabIndex = 65
Me.TextBox76.Text = "Данные записаны на сервер"
'TextBox74
Me.TextBox74.Location = New System.Drawing.Point(6, 1488)
Me.TextBox74.Name = "TextBox74"
Me.TextBox74.Size = New System.Drawing.Size(244, 20)
Me.TextBox74.TabIndex = 65
Me.TextBox74.Text = "Пользователи данной комнаты("
'Label35
Me.Label35.AutoSize = True
Me.Label35.Location = New System.Drawing.Point(396, 217)
Me.Label35.Name = "Label35"
Me.Label35.Size = New System.Drawing.Size(22, 13)
Me.Label35.TabIndex = 64
Me.Label35.Text = "xxx"
'TextBox62
Me.TextBox62.Location = New System.Drawing.Point(266, 213)
Me.TextBox62.Name = "TextBox62"
Me.TextBox62.Size = New System.Drawing.Size(124, 20)
Me.TextBox62.TabIndex = 63
Me.TextBox62.Text = " дня(дней). Причина: "
'Label37
Me.Label37.AutoSize = True
Me.Label37.Location = New System.Drawing.Point(263, 269)
Me.Label37.Name = "Label37"
Me.Label37.Size = New System.Drawing.Size(22, 13)
Me.Label37.TabIndex = 62
Me.Label37.Text = "xxx"
'Label57
Me.Label57.AutoSize = True
Me.Label57.Location = New System.Drawing.Point(299, 945)
Me.Label57.Name = "Label57"
Me.Label57.Size = New System.Drawing.Size(112, 13)
Me.Label57.TabIndex = 62
Me.Label57.Text = "xxx (команды>>вход)"
'Label70
Me.Label70.AutoSize = True
Me.Label70.Location = New System.Drawing.Point(395, 1413)
Me.Label70.Name = "Label70"
Me.Label70.Size = New System.Drawing.Size(22, 13)
Me.Label70.TabIndex = 62
Me.Label70.Text = "xxx"
'Label69
Me.Label69.AutoSize = True
Me.Label69.Location = New System.Drawing.Point(256, 1413)
Me.Label69.Name = "Label69"
Me.Label69.Size = New System.Drawing.Size(22, 13)
Me.Label69.TabIndex = 62
Me.Label69.Text = "xxx"
'Label72
Me.Label72.AutoSize = True
Me.Label72.Location = New System.Drawing.Point(256, 1491)
Me.Label72.Name = "Label72"
Me.Label72.Size = New System.Drawing.Size(22, 13)
Me.Label72.TabIndex = 62
Me.Label72.Text = "xxx"
'Label71
Me.Label71.AutoSize = True
Me.Label71.Location = New System.Drawing.Point(117, 1439)
Me.Label71.Name = "Label71"
Me.Label71.Size = New System.Drawing.Size(22, 13)
Me.Label71.TabIndex = 62
Me.Label71.Text = "xxx"
'Label68
Me.Label68.AutoSize = True
Me.Label68.Location = New System.Drawing.Point(117, 1413)
Me.Label68.Name = "Label68"
Me.Label68.Size = New System.Drawing.Size(22, 13)
Me.Label68.TabIndex = 62
Me.Label68.Text = "xxx"
'Label67
Me.Label67.AutoSize = True
Me.Label67.Location = New System.Drawing.Point(286, 1309)
Me.Label67.Name = "Label67"
Me.Label67.Size = New System.Drawing.Size(22, 13)
Me.Label67.TabIndex = 62
Me.Label67.Text = "xxx"
'Label66
Me.Label66.AutoSize = True
Me.Label66.Location = New System.Drawing.Point(286, 1179)
Me.Label66.Name = "Label66"
Me.Label66.Size = New System.Drawing.Size(22, 13)
Me.Label66.TabIndex = 62
Me.Label66.Text = "xxx"
'Label65
Me.Label65.AutoSize = True
Me.Label65.Location = New System.Drawing.Point(110, 1153)
Me.Label65.Name = "Label65"
Me.Label65.Size = New System.Drawing.Size(22, 13)
Me.Label65.TabIndex = 62
Me.Label65.Text = "xxx"
'Label62
Me.Label62.AutoSize = True
Me.Label62.Location = New System.Drawing.Point(138, 1075)
Me.Label62.Name = "Label62"
Me.Label62.Size = New System.Drawing.Size(22, 13)
Me.Label62.TabIndex = 62
Me.Label62.Text = "xxx"
'Label64
Me.Label64.AutoSize = True
Me.Label64.Location = New System.Drawing.Point(6, 1127)
Me.Label64.Name = "Label64"
Me.Label64.Size = New System.Drawing.Size(22, 13)
Me.Label64.TabIndex = 62
Me.Label64.Text = "xxx"
'Label61
Me.Label61.AutoSize = True
Me.Label61.Location = New System.Drawing.Point(110, 1053)
Me.Label61.Name = "Label61"
Me.Label61.Size = New System.Drawing.Size(22, 13)
Me.Label61.TabIndex = 62
Me.Label61.Text = "xxx"
'Label63
Me.Label63.AutoSize = True
Me.Label63.Location = New System.Drawing.Point(286, 1075)
Me.Label63.Name = "Label63"
Me.Label63.Size = New System.Drawing.Size(22, 13)
Me.Label63.TabIndex = 62
Me.Label63.Text = "xxx"
'Label60
Me.Label60.AutoSize = True
Me.Label60.Location = New System.Drawing.Point(286, 1023)
Me.Label60.Name = "Label60"
Me.Label60.Size = New System.Drawing.Size(22, 13)
Me.Label60.TabIndex = 62
Me.Label60.Text = "xxx"
'Label59
Me.Label59.AutoSize = True
Me.Label59.Location = New System.Drawing.Point(110, 1023)
Me.Label59.Name = "Label59"
Me.Label59.Size = New System.Drawing.Size(66, 13)
Me.Label59.TabIndex = 62
Me.Label59.Text = "xxx (uin: xxx)"
'Label58
Me.Label58.AutoSize = True
Me.Label58.Location = New System.Drawing.Point(110, 867)
Me.Label58.Name = "Label58"
Me.Label58.Size = New System.Drawing.Size(22, 13)
Me.Label58.TabIndex = 62
Me.Label58.Text = "xxx"
'Label56
Me.Label56.AutoSize = True
Me.Label56.Location = New System.Drawing.Point(110, 815)
Me.Label56.Name = "Label56"
Me.Label56.Size = New System.Drawing.Size(22, 13)
Me.Label56.TabIndex = 62
Me.Label56.Text = "xxx"
'Label55
Me.Label55.AutoSize = True
Me.Label55.Location = New System.Drawing.Point(110, 555)
Me.Label55.Name = "Label55"
Me.Label55.Size = New System.Drawing.Size(22, 13)
Me.Label55.TabIndex = 62
Me.Label55.Text = "xxx"
'Label54
Me.Label54.AutoSize = True
Me.Label54.Location = New System.Drawing.Point(110, 477)
Me.Label54.Name = "Label54"
Me.Label54.Size = New System.Drawing.Size(22, 13)
Me.Label54.TabIndex = 62
Me.Label54.Text = "xxx"
'Label39
Me.Label39.AutoSize = True
Me.Label39.Location = New System.Drawing.Point(110, 451)
Me.Label39.Name = "Label39"
Me.Label39.Size = New System.Drawing.Size(22, 13)
Me.Label39.TabIndex = 62
Me.Label39.Text = "xxx"
'Label53
Me.Label53.AutoSize = True
Me.Label53.Location = New System.Drawing.Point(266, 477)
Me.Label53.Name = "Label53"
Me.Label53.Size = New System.Drawing.Size(22, 13)
Me.Label53.TabIndex = 62
Me.Label53.Text = "xxx"
'Label52
Me.Label52.AutoSize = True
Me.Label52.Location = New System.Drawing.Point(266, 451)
Me.Label52.Name = "Label52"
Me.Label52.Size = New System.Drawing.Size(22, 13)
Me.Label52.TabIndex = 62
Me.Label52.Text = "xxx"
'Label38
Me.Label38.AutoSize = True
Me.Label38.Location = New System.Drawing.Point(110, 347)
Me.Label38.Name = "Label38"
Me.Label38.Size = New System.Drawing.Size(22, 13)
Me.Label38.TabIndex = 62
Me.Label38.Text = "xxx"
'Label36
Me.Label36.AutoSize = True
Me.Label36.Location = New System.Drawing.Point(110, 269)
Me.Label36.Name = "Label36"
Me.Label36.Size = New System.Drawing.Size(22, 13)
Me.Label36.TabIndex = 62
Me.Label36.Text = "xxx"
'Label34
Me.Label34.AutoSize = True
Me.Label34.Location = New System.Drawing.Point(238, 216)
Me.Label34.Name = "Label34"
Me.Label34.Size = New System.Drawing.Size(22, 13)
Me.Label34.TabIndex = 62
Me.Label34.Text = "xxx"
'TextBox67
Me.TextBox67.Location = New System.Drawing.Point(294, 474)
Me.TextBox67.Name = "TextBox67"
Me.TextBox67.Size = New System.Drawing.Size(122, 20)
Me.TextBox67.TabIndex = 61
Me.TextBox67.Text = ")"
'TextBox68
Me.TextBox68.Location = New System.Drawing.Point(138, 552)
Me.TextBox68.Name = "TextBox68"
Me.TextBox68.Size = New System.Drawing.Size(122, 20)
Me.TextBox68.TabIndex = 61
Me.TextBox68.Text = " вышел из чата"
'TextBox66
Me.TextBox66.Location = New System.Drawing.Point(138, 474)
Me.TextBox66.Name = "TextBox66"
Me.TextBox66.Size = New System.Drawing.Size(122, 20)
Me.TextBox66.TabIndex = 61
Me.TextBox66.Text = " зашел в чат (комната "
'TextBox65
Me.TextBox65.Location = New System.Drawing.Point(138, 448)
Me.TextBox65.Name = "TextBox65"
Me.TextBox65.Size = New System.Drawing.Size(122, 20)
Me.TextBox65.TabIndex = 61
Me.TextBox65.Text = " перешел в комнату "
'TextBox64
Me.TextBox64.Location = New System.Drawing.Point(138, 344)
Me.TextBox64.Name = "TextBox64"
Me.TextBox64.Size = New System.Drawing.Size(122, 20)
Me.TextBox64.TabIndex = 61
Me.TextBox64.Text = " зашел в чат"
'TextBox63
Me.TextBox63.Location = New System.Drawing.Point(138, 266)
Me.TextBox63.Name = "TextBox63"
Me.TextBox63.Size = New System.Drawing.Size(122, 20)
Me.TextBox63.TabIndex = 61
Me.TextBox63.Text = " переименовал себя в "
'TextBox61
Me.TextBox61.Location = New System.Drawing.Point(161, 213)
Me.TextBox61.Name = "TextBox61"
Me.TextBox61.Size = New System.Drawing.Size(68, 20)
Me.TextBox61.TabIndex = 61
Me.TextBox61.Text = " забанен на "
'Label9
Me.Label9.AutoSize = True
Me.Label9.Location = New System.Drawing.Point(110, 217)
Me.Label9.Name = "Label9"
Me.Label9.Size = New System.Drawing.Size(44, 13)
Me.Label9.TabIndex = 60
Me.Label9.Text = "uin:xxxx"
'TextBox49
Me.TextBox49.Location = New System.Drawing.Point(6, 1384)
Me.TextBox49.Name = "TextBox49"
Me.TextBox49.Size = New System.Drawing.Size(525, 20)
Me.TextBox49.TabIndex = 59
Me.TextBox49.Text = "Инфо пользователя "
'TextBox70
Me.TextBox70.Location = New System.Drawing.Point(284, 1410)
Me.TextBox70.Name = "TextBox70"
Me.TextBox70.Size = New System.Drawing.Size(105, 20)
Me.TextBox70.TabIndex = 58
Me.TextBox70.Text = " по причине: "
'TextBox72
Me.TextBox72.Location = New System.Drawing.Point(145, 1436)
Me.TextBox72.Name = "TextBox72"
Me.TextBox72.Size = New System.Drawing.Size(105, 20)
Me.TextBox72.TabIndex = 58
Me.TextBox72.Text = " самых активных:"
'TextBox69
Me.TextBox69.Location = New System.Drawing.Point(145, 1410)
Me.TextBox69.Name = "TextBox69"
Me.TextBox69.Size = New System.Drawing.Size(105, 20)
Me.TextBox69.TabIndex = 58
Me.TextBox69.Text = " модератором "
'TextBox73
Me.TextBox73.Location = New System.Drawing.Point(6, 1462)
Me.TextBox73.Name = "TextBox73"
Me.TextBox73.Size = New System.Drawing.Size(525, 20)
Me.TextBox73.TabIndex = 58
Me.TextBox73.Text = "Комната пуста"
'TextBox71
Me.TextBox71.Location = New System.Drawing.Point(6, 1436)
Me.TextBox71.Name = "TextBox71"
Me.TextBox71.Size = New System.Drawing.Size(105, 20)
Me.TextBox71.TabIndex = 58
Me.TextBox71.Text = "Топ "
'TextBox50
Me.TextBox50.Location = New System.Drawing.Point(6, 1410)
Me.TextBox50.Name = "TextBox50"
Me.TextBox50.Size = New System.Drawing.Size(105, 20)
Me.TextBox50.TabIndex = 58
Me.TextBox50.Text = "Вы забанены до "
'TextBox51
Me.TextBox51.Location = New System.Drawing.Point(6, 1358)
Me.TextBox51.Name = "TextBox51"
Me.TextBox51.Size = New System.Drawing.Size(525, 20)
Me.TextBox51.TabIndex = 57
Me.TextBox51.Text = "Вы переименованы. Ваш ник: "
'TextBox52
Me.TextBox52.Location = New System.Drawing.Point(6, 1332)
Me.TextBox52.Name = "TextBox52"
Me.TextBox52.Size = New System.Drawing.Size(525, 20)
Me.TextBox52.TabIndex = 56
Me.TextBox52.Text = "Такой ник уже занят"
'TextBox53
Me.TextBox53.Location = New System.Drawing.Point(6, 1280)
Me.TextBox53.Name = "TextBox53"
Me.TextBox53.Size = New System.Drawing.Size(525, 20)
Me.TextBox53.TabIndex = 55
Me.TextBox53.Text = "Ник должен быть не длиннее 15 символов"
'TextBox54
Me.TextBox54.Location = New System.Drawing.Point(6, 1306)
Me.TextBox54.Name = "TextBox54"
Me.TextBox54.Size = New System.Drawing.Size(274, 20)
Me.TextBox54.TabIndex = 54
Me.TextBox54.Text = "Вы зарегистрированы в боте под ником "
'TextBox55
Me.TextBox55.Location = New System.Drawing.Point(6, 1254)
Me.TextBox55.Name = "TextBox55"
Me.TextBox55.Size = New System.Drawing.Size(525, 20)
Me.TextBox55.TabIndex = 53
Me.TextBox55.Text = "Длина ника не менее 3 символов"
'TextBox56
Me.TextBox56.Location = New System.Drawing.Point(6, 1228)
Me.TextBox56.Name = "TextBox56"
Me.TextBox56.Size = New System.Drawing.Size(525, 20)
Me.TextBox56.TabIndex = 52
Me.TextBox56.Text = "Ник должен включать или только русские или только латинские символы!"
'TextBox57
Me.TextBox57.Location = New System.Drawing.Point(6, 1176)
Me.TextBox57.Name = "TextBox57"
Me.TextBox57.Size = New System.Drawing.Size(274, 20)
Me.TextBox57.TabIndex = 51
Me.TextBox57.Text = "Вы уже зарегистрированы в боте под ником "
'TextBox58
Me.TextBox58.Location = New System.Drawing.Point(6, 1202)
Me.TextBox58.Name = "TextBox58"
Me.TextBox58.Size = New System.Drawing.Size(525, 20)
Me.TextBox58.TabIndex = 50
Me.TextBox58.Text = "Запрещенный ник"
'TextBox59
Me.TextBox59.Location = New System.Drawing.Point(141, 1150)
Me.TextBox59.Name = "TextBox59"
Me.TextBox59.Size = New System.Drawing.Size(390, 20)
Me.TextBox59.TabIndex = 49
Me.TextBox59.Text = " вылетел, т.к. долго молчал."
'TextBox60
Me.TextBox60.Location = New System.Drawing.Point(6, 1150)
Me.TextBox60.Name = "TextBox60"
Me.TextBox60.Size = New System.Drawing.Size(98, 20)
Me.TextBox60.TabIndex = 48
Me.TextBox60.Text = "Пользователь "
'TextBox37
Me.TextBox37.Location = New System.Drawing.Point(6, 1098)
Me.TextBox37.Name = "TextBox37"
Me.TextBox37.Size = New System.Drawing.Size(98, 20)
Me.TextBox37.TabIndex = 47
Me.TextBox37.Text = "<пусто>"
'TextBox38
Me.TextBox38.Location = New System.Drawing.Point(33, 1124)
Me.TextBox38.Name = "TextBox38"
Me.TextBox38.Size = New System.Drawing.Size(498, 20)
Me.TextBox38.TabIndex = 46
Me.TextBox38.Text = " минут ничего не писали"
'TextBox39
Me.TextBox39.Location = New System.Drawing.Point(181, 1072)
Me.TextBox39.Name = "TextBox39"
Me.TextBox39.Size = New System.Drawing.Size(99, 20)
Me.TextBox39.TabIndex = 45
Me.TextBox39.Text = " пользователей: "
'TextBox40
Me.TextBox40.Location = New System.Drawing.Point(33, 1072)
Me.TextBox40.Name = "TextBox40"
Me.TextBox40.Size = New System.Drawing.Size(99, 20)
Me.TextBox40.TabIndex = 44
Me.TextBox40.Text = "Комнат: "
'TextBox41
Me.TextBox41.Location = New System.Drawing.Point(182, 1020)
Me.TextBox41.Name = "TextBox41"
Me.TextBox41.Size = New System.Drawing.Size(98, 20)
Me.TextBox41.TabIndex = 43
Me.TextBox41.Text = "кикнут. Причина: "
'TextBox42
Me.TextBox42.Location = New System.Drawing.Point(6, 1046)
Me.TextBox42.Name = "TextBox42"
Me.TextBox42.Size = New System.Drawing.Size(98, 20)
Me.TextBox42.TabIndex = 42
Me.TextBox42.Text = "Сейчас в чате: "
'TextBox43
Me.TextBox43.Location = New System.Drawing.Point(6, 1020)
Me.TextBox43.Name = "TextBox43"
Me.TextBox43.Size = New System.Drawing.Size(98, 20)
Me.TextBox43.TabIndex = 41
Me.TextBox43.Text = "Пользователь "
'TextBox44
Me.TextBox44.Location = New System.Drawing.Point(6, 994)
Me.TextBox44.Name = "TextBox44"
Me.TextBox44.Size = New System.Drawing.Size(525, 20)
Me.TextBox44.TabIndex = 40
Me.TextBox44.Text = "Вы удалены из чата. Причина: "
'TextBox45
Me.TextBox45.Location = New System.Drawing.Point(6, 942)
Me.TextBox45.Name = "TextBox45"
Me.TextBox45.Size = New System.Drawing.Size(287, 20)
Me.TextBox45.TabIndex = 39
Me.TextBox45.Text = "Вы не в чате. Чтобы зайти отправьте команду "
'TextBox46
Me.TextBox46.Location = New System.Drawing.Point(6, 968)
Me.TextBox46.Name = "TextBox46"
Me.TextBox46.Size = New System.Drawing.Size(525, 20)
Me.TextBox46.TabIndex = 38
Me.TextBox46.Text = "Мат в чате запрещен!"
'TextBox47
Me.TextBox47.Location = New System.Drawing.Point(6, 916)
Me.TextBox47.Name = "TextBox47"
Me.TextBox47.Size = New System.Drawing.Size(525, 20)
Me.TextBox47.TabIndex = 37
Me.TextBox47.Text = "Пользователь забанен"
'TextBox48
Me.TextBox48.Location = New System.Drawing.Point(6, 890)
Me.TextBox48.Name = "TextBox48"
Me.TextBox48.Size = New System.Drawing.Size(525, 20)
Me.TextBox48.TabIndex = 36
Me.TextBox48.Text = "Неизвестная команда"
'TextBox25
Me.TextBox25.Location = New System.Drawing.Point(6, 864)
Me.TextBox25.Name = "TextBox25"
Me.TextBox25.Size = New System.Drawing.Size(98, 20)
Me.TextBox25.TabIndex = 35
Me.TextBox25.Text = "Пользователь "
'TextBox26
Me.TextBox26.Location = New System.Drawing.Point(138, 864)
Me.TextBox26.Name = "TextBox26"
Me.TextBox26.Size = New System.Drawing.Size(393, 20)
Me.TextBox26.TabIndex = 34
Me.TextBox26.Text = " создал комнату "
'TextBox27
Me.TextBox27.Location = New System.Drawing.Point(6, 838)
Me.TextBox27.Name = "TextBox27"
Me.TextBox27.Size = New System.Drawing.Size(525, 20)
Me.TextBox27.TabIndex = 33
Me.TextBox27.Text = "Комната успешно создана"
'TextBox28
Me.TextBox28.Location = New System.Drawing.Point(138, 812)
Me.TextBox28.Name = "TextBox28"
Me.TextBox28.Size = New System.Drawing.Size(393, 20)
Me.TextBox28.TabIndex = 32
Me.TextBox28.Text = " зашел в чат, создав комнату "
'TextBox29
Me.TextBox29.Location = New System.Drawing.Point(6, 786)
Me.TextBox29.Name = "TextBox29"
Me.TextBox29.Size = New System.Drawing.Size(525, 20)
Me.TextBox29.TabIndex = 31
Me.TextBox29.Text = "Вы вошли в чат, создав комнату."
'TextBox30
Me.TextBox30.Location = New System.Drawing.Point(6, 812)
Me.TextBox30.Name = "TextBox30"
Me.TextBox30.Size = New System.Drawing.Size(98, 20)
Me.TextBox30.TabIndex = 30
Me.TextBox30.Text = "Пользователь "
'TextBox31
Me.TextBox31.Location = New System.Drawing.Point(6, 760)
Me.TextBox31.Name = "TextBox31"
Me.TextBox31.Size = New System.Drawing.Size(525, 20)
Me.TextBox31.TabIndex = 29
Me.TextBox31.Text = "Название комнаты должно быть не более 10 символов"
'TextBox32
Me.TextBox32.Location = New System.Drawing.Point(6, 734)
Me.TextBox32.Name = "TextBox32"
Me.TextBox32.Size = New System.Drawing.Size(525, 20)
Me.TextBox32.TabIndex = 28
Me.TextBox32.Text = "Такая комната уже создана"
'TextBox33
Me.TextBox33.Location = New System.Drawing.Point(6, 682)
Me.TextBox33.Name = "TextBox33"
Me.TextBox33.Size = New System.Drawing.Size(525, 20)
Me.TextBox33.TabIndex = 27
Me.TextBox33.Text = "Инфа стёрта"
'TextBox34
Me.TextBox34.Location = New System.Drawing.Point(6, 708)
Me.TextBox34.Name = "TextBox34"
Me.TextBox34.Size = New System.Drawing.Size(525, 20)
Me.TextBox34.TabIndex = 26
Me.TextBox34.Text = "Невозможно создать комнату, т.к. число комнат достигло максимума"
'TextBox35
Me.TextBox35.Location = New System.Drawing.Point(6, 656)
Me.TextBox35.Name = "TextBox35"
Me.TextBox35.Size = New System.Drawing.Size(525, 20)
Me.TextBox35.TabIndex = 25
Me.TextBox35.Text = "Инфа изменена"
'TextBox36
Me.TextBox36.Location = New System.Drawing.Point(6, 630)
Me.TextBox36.Name = "TextBox36"
Me.TextBox36.Size = New System.Drawing.Size(525, 20)
Me.TextBox36.TabIndex = 24
Me.TextBox36.Text = "Город стёрт"
'TextBox13
Me.TextBox13.Location = New System.Drawing.Point(6, 578)
Me.TextBox13.Name = "TextBox13"
Me.TextBox13.Size = New System.Drawing.Size(525, 20)
Me.TextBox13.TabIndex = 23
Me.TextBox13.Text = "Вы не в чате"
'TextBox14
Me.TextBox14.Location = New System.Drawing.Point(6, 604)
Me.TextBox14.Name = "TextBox14"
Me.TextBox14.Size = New System.Drawing.Size(525, 20)
Me.TextBox14.TabIndex = 22
Me.TextBox14.Text = "Город успешно изменен"
'TextBox15
Me.TextBox15.Location = New System.Drawing.Point(6, 552)
Me.TextBox15.Name = "TextBox15"
Me.TextBox15.Size = New System.Drawing.Size(98, 20)
Me.TextBox15.TabIndex = 21
Me.TextBox15.Text = "Пользователь "
'TextBox16
Me.TextBox16.Location = New System.Drawing.Point(6, 526)
Me.TextBox16.Name = "TextBox16"
Me.TextBox16.Size = New System.Drawing.Size(525, 20)
Me.TextBox16.TabIndex = 20
Me.TextBox16.Text = "Вы вышли из чата"
'TextBox17
Me.TextBox17.Location = New System.Drawing.Point(6, 474)
Me.TextBox17.Name = "TextBox17"
Me.TextBox17.Size = New System.Drawing.Size(98, 20)
Me.TextBox17.TabIndex = 19
Me.TextBox17.Text = "Пользователь "
'TextBox18
Me.TextBox18.Location = New System.Drawing.Point(6, 500)
Me.TextBox18.Name = "TextBox18"
Me.TextBox18.Size = New System.Drawing.Size(525, 20)
Me.TextBox18.TabIndex = 18
Me.TextBox18.Text = "Не указано имя комнаты"
'TextBox19
Me.TextBox19.Location = New System.Drawing.Point(6, 448)
Me.TextBox19.Name = "TextBox19"
Me.TextBox19.Size = New System.Drawing.Size(98, 20)
Me.TextBox19.TabIndex = 17
Me.TextBox19.Text = "Пользователь "
'TextBox20
Me.TextBox20.Location = New System.Drawing.Point(6, 422)
Me.TextBox20.Name = "TextBox20"
Me.TextBox20.Size = New System.Drawing.Size(525, 20)
Me.TextBox20.TabIndex = 16
Me.TextBox20.Text = "Вы успешно перешли!"
'TextBox21
Me.TextBox21.Location = New System.Drawing.Point(6, 370)
Me.TextBox21.Name = "TextBox21"
Me.TextBox21.Size = New System.Drawing.Size(525, 20)
Me.TextBox21.TabIndex = 15
Me.TextBox21.Text = "Чат переполнен, подождите несколько минут и повторите попытку..."
'TextBox22
Me.TextBox22.Location = New System.Drawing.Point(6, 396)
Me.TextBox22.Name = "TextBox22"
Me.TextBox22.Size = New System.Drawing.Size(525, 20)
Me.TextBox22.TabIndex = 14
Me.TextBox22.Text = "Указанная комната не найдена"
'TextBox23
Me.TextBox23.Location = New System.Drawing.Point(6, 344)
Me.TextBox23.Name = "TextBox23"
Me.TextBox23.Size = New System.Drawing.Size(98, 20)
Me.TextBox23.TabIndex = 13
Me.TextBox23.Text = "Пользователь "
'TextBox24
Me.TextBox24.Location = New System.Drawing.Point(6, 318)
Me.TextBox24.Name = "TextBox24"
Me.TextBox24.Size = New System.Drawing.Size(525, 20)
Me.TextBox24.TabIndex = 12
Me.TextBox24.Text = "Вы вошли в чат! =)"
'TextBox9
Me.TextBox9.Location = New System.Drawing.Point(6, 266)
Me.TextBox9.Name = "TextBox9"
Me.TextBox9.Size = New System.Drawing.Size(98, 20)
Me.TextBox9.TabIndex = 11
Me.TextBox9.Text = "Пользователь "
'TextBox10
Me.TextBox10.Location = New System.Drawing.Point(6, 292)
Me.TextBox10.Name = "TextBox10"
Me.TextBox10.Size = New System.Drawing.Size(525, 20)
Me.TextBox10.TabIndex = 10
Me.TextBox10.Text = "Вы уже в чате"
'TextBox11
Me.TextBox11.Location = New System.Drawing.Point(6, 240)
Me.TextBox11.Name = "TextBox11"
Me.TextBox11.Size = New System.Drawing.Size(426, 20)
Me.TextBox11.TabIndex = 9
Me.TextBox11.Text = "Вы не рарегистрированы в чате. Для регистрации отправьте команду "
'TextBox12
Me.TextBox12.Location = New System.Drawing.Point(6, 214)
Me.TextBox12.Name = "TextBox12"
Me.TextBox12.Size = New System.Drawing.Size(98, 20)
Me.TextBox12.TabIndex = 8
Me.TextBox12.Text = "Пользователь "
'TextBox5
Me.TextBox5.Location = New System.Drawing.Point(6, 162)
Me.TextBox5.Name = "TextBox5"
Me.TextBox5.Size = New System.Drawing.Size(525, 20)
Me.TextBox5.TabIndex = 7
Me.TextBox5.Text = "Вы не являетесь админом/модератором. Данная команда недоступна."
'TextBox6
Me.TextBox6.Location = New System.Drawing.Point(6, 188)
Me.TextBox6.Name = "TextBox6"
Me.TextBox6.Size = New System.Drawing.Size(525, 20)
Me.TextBox6.TabIndex = 6
Me.TextBox6.Text = "Используйте команду так: ban XX;yyyy;ZZZZ где x-срок в днях, y-ник, z- причина"
'TextBox7
Me.TextBox7.Location = New System.Drawing.Point(6, 136)
Me.TextBox7.Name = "TextBox7"
Me.TextBox7.Size = New System.Drawing.Size(525, 20)
Me.TextBox7.TabIndex = 5
Me.TextBox7.Text = "Пользователь кикнут."
'TextBox8
Me.TextBox8.Location = New System.Drawing.Point(6, 110)
Me.TextBox8.Name = "TextBox8"
Me.TextBox8.Size = New System.Drawing.Size(525, 20)
Me.TextBox8.TabIndex = 4
Me.TextBox8.Text = "Данный пользователь сейчас не в чате"
'TextBox3
Me.TextBox3.Location = New System.Drawing.Point(6, 58)
Me.TextBox3.Name = "TextBox3"
Me.TextBox3.Size = New System.Drawing.Size(525, 20)
Me.TextBox3.TabIndex = 3
Me.TextBox3.Text = "Спасибо, ваше сообщение будет рассмотрено админом"
'TextBox4
Me.TextBox4.Location = New System.Drawing.Point(6, 84)
Me.TextBox4.Name = "TextBox4"
Me.TextBox4.Size = New System.Drawing.Size(525, 20)
Me.TextBox4.TabIndex = 2
Me.TextBox4.Text = "Не указаны ник;причина кика"
'TextBox2
Me.TextBox2.Location = New System.Drawing.Point(6, 32)
Me.TextBox2.Name = "TextBox2"
Me.TextBox2.Size = New System.Drawing.Size(525, 20)
Me.TextBox2.TabIndex = 1
Me.TextBox2.Text = "Не указано сообщение для админа"
'TextBox1
Me.TextBox1.Location = New System.Drawing.Point(6, 6)
Me.TextBox1.Name = "TextBox1"
Me.TextBox1.Size = New System.Drawing.Size(525, 20)
Me.TextBox1.TabIndex = 0
Me.TextBox1.Text = "Пользователь не найден"
'TabPage9
Me.TabPage9.Controls.Add(Me.rtab3)
Me.TabPage9.Controls.Add(Me.rtab2)
Me.TabPage9.Controls.Add(Me.rtab1)
Me.TabPage9.Controls.Add(Me.newssend)
Me.TabPage9.Controls.Add(Me.dialog_golo)
Me.TabPage9.Controls.Add(Me.Group_vic)
Me.TabPage9.Location = New System.Drawing.Point(4, 22)
Me.TabPage9.Name = "TabPage9"
Me.TabPage9.Padding = New System.Windows.Forms.Padding(3)
Me.TabPage9.Size = New System.Drawing.Size(554, 279)
Me.TabPage9.TabIndex = 7
Me.TabPage9.Text = "Дополнения"
Me.TabPage9.UseVisualStyleBackColor = True
'rtab3
Me.rtab3.Appearance = System.Windows.Forms.Appearance.Button
Me.rtab3.Location = New System.Drawing.Point(6, 59)
Me.rtab3.Name = "rtab3"
Me.rtab3.Size = New System.Drawing.Size(125, 22)
Me.rtab3.TabIndex = 4
Me.rtab3.Text = "Викторины"
Me.rtab3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
Me.rtab3.UseVisualStyleBackColor = True
'rtab2
Me.rtab2.Appearance = System.Windows.Forms.Appearance.Button
Me.rtab2.Location = New System.Drawing.Point(6, 36)
Me.rtab2.Name = "rtab2"
Me.rtab2.Size = New System.Drawing.Size(125, 22)
Me.rtab2.TabIndex = 2
Me.rtab2.Text = "Голосование"
Me.rtab2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
Me.rtab2.UseVisualStyleBackColor = True
'rtab1
Me.rtab1.Appearance = System.Windows.Forms.Appearance.Button
Me.rtab1.Checked = True
Me.rtab1.Location = New System.Drawing.Point(6, 13)
Me.rtab1.Name = "rtab1"
Me.rtab1.Size = New System.Drawing.Size(125, 22)
Me.rtab1.TabIndex = 1
Me.rtab1.TabStop = True
Me.rtab1.Text = "Рассылка новостей"
Me.rtab1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
Me.rtab1.UseVisualStyleBackColor = True
'newssend
Me.newssend.Controls.Add(Me.label_newsstat)
Me.newssend.Controls.Add(Me.Label85)
Me.newssend.Controls.Add(Me.treck_news)
Me.newssend.Controls.Add(Me.pb_news)
Me.newssend.Controls.Add(Me.butt_news_start)
Me.newssend.Controls.Add(Me.butt_news_pause)
Me.newssend.Controls.Add(Me.Group_fil)
Me.newssend.Controls.Add(Me.Label84)
Me.newssend.Controls.Add(Me.maintext_news)
Me.newssend.Location = New System.Drawing.Point(137, 6)
Me.newssend.Name = "newssend"
Me.newssend.Size = New System.Drawing.Size(411, 267)
Me.newssend.TabIndex = 3
Me.newssend.TabStop = False
'label_newsstat
Me.label_newsstat.Location = New System.Drawing.Point(207, 13)
Me.label_newsstat.Name = "label_newsstat"
Me.label_newsstat.Size = New System.Drawing.Size(195, 14)
Me.label_newsstat.TabIndex = 20
Me.label_newsstat.TextAlign = System.Drawing.ContentAlignment.MiddleRight
'Label85
Me.Label85.AutoSize = True
Me.Label85.Location = New System.Drawing.Point(274, 167)
Me.Label85.Name = "Label85"
Me.Label85.Size = New System.Drawing.Size(55, 13)
Me.Label85.TabIndex = 19
Me.Label85.Text = "Скорость"
'treck_news
Me.treck_news.Location = New System.Drawing.Point(264, 190)
Me.treck_news.Minimum = 1
Me.treck_news.Name = "treck_news"
Me.treck_news.Size = New System.Drawing.Size(141, 42)
Me.treck_news.TabIndex = 18
Me.treck_news.TickStyle = System.Windows.Forms.TickStyle.TopLeft
Me.treck_news.Value = 5
'pb_news
Me.pb_news.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
Me.pb_news.Location = New System.Drawing.Point(9, 150)
Me.pb_news.Name = "pb_news"
Me.pb_news.Size = New System.Drawing.Size(393, 11)
Me.pb_news.Style = System.Windows.Forms.ProgressBarStyle.Continuous
Me.pb_news.TabIndex = 17
'butt_news_start
Me.butt_news_start.DialogResult = System.Windows.Forms.DialogResult.Cancel
Me.butt_news_start.Location = New System.Drawing.Point(264, 237)
Me.butt_news_start.Name = "butt_news_start"
Me.butt_news_start.Size = New System.Drawing.Size(65, 23)
Me.butt_news_start.TabIndex = 16
Me.butt_news_start.Text = "Начать"
'butt_news_pause
Me.butt_news_pause.DialogResult = System.Windows.Forms.DialogResult.Cancel
Me.butt_news_pause.Enabled = False
Me.butt_news_pause.Location = New System.Drawing.Point(337, 237)
Me.butt_news_pause.Name = "butt_news_pause"
Me.butt_news_pause.Size = New System.Drawing.Size(65, 23)
Me.butt_news_pause.TabIndex = 15
Me.butt_news_pause.Text = "Пауза"
'Group_fil
Me.Group_fil.Controls.Add(Me.text_city)
Me.Group_fil.Controls.Add(Me.check_cityfilter)
Me.Group_fil.Controls.Add(Me.rb_news3)
Me.Group_fil.Controls.Add(Me.rb_news2)
Me.Group_fil.Controls.Add(Me.rb_news1)
Me.Group_fil.Location = New System.Drawing.Point(9, 167)
Me.Group_fil.Name = "Group_fil"
Me.Group_fil.Size = New System.Drawing.Size(249, 93)
Me.Group_fil.TabIndex = 14
Me.Group_fil.TabStop = False
Me.Group_fil.Text = "Получатели"
'text_city
Me.text_city.Location = New System.Drawing.Point(116, 40)
Me.text_city.Name = "text_city"
Me.text_city.Size = New System.Drawing.Size(113, 20)
Me.text_city.TabIndex = 7
'check_cityfilter
Me.check_cityfilter.AutoSize = True
Me.check_cityfilter.Location = New System.Drawing.Point(116, 19)
Me.check_cityfilter.Name = "check_cityfilter"
Me.check_cityfilter.Size = New System.Drawing.Size(113, 17)
Me.check_cityfilter.TabIndex = 6
Me.check_cityfilter.Text = "Только в городе:"
Me.check_cityfilter.UseVisualStyleBackColor = True
'rb_news3
Me.rb_news3.AutoSize = True
Me.rb_news3.Location = New System.Drawing.Point(7, 66)
Me.rb_news3.Name = "rb_news3"
Me.rb_news3.Size = New System.Drawing.Size(111, 17)
Me.rb_news3.TabIndex = 5
Me.rb_news3.Text = "Только не в чате"
Me.rb_news3.UseVisualStyleBackColor = True
'rb_news2
Me.rb_news2.AutoSize = True
Me.rb_news2.Location = New System.Drawing.Point(7, 43)
Me.rb_news2.Name = "rb_news2"
Me.rb_news2.Size = New System.Drawing.Size(96, 17)
Me.rb_news2.TabIndex = 1
Me.rb_news2.Text = "Только в чате"
Me.rb_news2.UseVisualStyleBackColor = True
'rb_news1
Me.rb_news1.AutoSize = True
Me.rb_news1.Checked = True
Me.rb_news1.Location = New System.Drawing.Point(7, 20)
Me.rb_news1.Name = "rb_news1"
Me.rb_news1.Size = New System.Drawing.Size(44, 17)
Me.rb_news1.TabIndex = 0
Me.rb_news1.TabStop = True
Me.rb_news1.Text = "Все"
Me.rb_news1.UseVisualStyleBackColor = True
'Label84
Me.Label84.AutoSize = True
Me.Label84.Location = New System.Drawing.Point(6, 13)
Me.Label84.Name = "Label84"
Me.Label84.Size = New System.Drawing.Size(84, 13)
Me.Label84.TabIndex = 13
Me.Label84.Text = "Текст новости:"
'maintext_news
Me.maintext_news.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
Me.maintext_news.Location = New System.Drawing.Point(9, 29)
Me.maintext_news.Multiline = True
Me.maintext_news.Name = "maintext_news"
Me.maintext_news.ScrollBars = System.Windows.Forms.ScrollBars.Both
Me.maintext_news.Size = New System.Drawing.Size(393, 115)
Me.maintext_news.TabIndex = 12
'dialog_golo
Me.dialog_golo.Controls.Add(Me.Label81)
Me.dialog_golo.Controls.Add(Me.text_votesres)
Me.dialog_golo.Controls.Add(Me.Label82)
Me.dialog_golo.Controls.Add(Me.list_votes)
Me.dialog_golo.Controls.Add(Me.butt_cleanvote)
Me.dialog_golo.Controls.Add(Me.check_voteson)
Me.dialog_golo.Controls.Add(Me.butt_modvote)
Me.dialog_golo.Controls.Add(Me.butt_addvote)
Me.dialog_golo.Controls.Add(Me.butt_delvote)
Me.dialog_golo.Controls.Add(Me.Label83)
Me.dialog_golo.Controls.Add(Me.maintext)
Me.dialog_golo.Location = New System.Drawing.Point(137, 6)
Me.dialog_golo.Name = "dialog_golo"
Me.dialog_golo.Size = New System.Drawing.Size(411, 267)
Me.dialog_golo.TabIndex = 0
Me.dialog_golo.TabStop = False
'Label81
Me.Label81.AutoSize = True
Me.Label81.Location = New System.Drawing.Point(241, 38)
Me.Label81.Name = "Label81"
Me.Label81.Size = New System.Drawing.Size(70, 13)
Me.Label81.TabIndex = 57
Me.Label81.Text = "Результаты:"
'text_votesres
Me.text_votesres.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
Me.text_votesres.Location = New System.Drawing.Point(244, 54)
Me.text_votesres.Multiline = True
Me.text_votesres.Name = "text_votesres"
Me.text_votesres.ReadOnly = True
Me.text_votesres.ScrollBars = System.Windows.Forms.ScrollBars.Both
Me.text_votesres.Size = New System.Drawing.Size(158, 175)
Me.text_votesres.TabIndex = 65
'Label82
Me.Label82.AutoSize = True
Me.Label82.Location = New System.Drawing.Point(6, 118)
Me.Label82.Name = "Label82"
Me.Label82.Size = New System.Drawing.Size(60, 13)
Me.Label82.TabIndex = 50
Me.Label82.Text = "Варианты:"
'list_votes
Me.list_votes.FormattingEnabled = True
Me.list_votes.Location = New System.Drawing.Point(6, 134)
Me.list_votes.Name = "list_votes"
Me.list_votes.Size = New System.Drawing.Size(229, 95)
Me.list_votes.TabIndex = 59
'butt_cleanvote
Me.butt_cleanvote.Location = New System.Drawing.Point(244, 235)
Me.butt_cleanvote.Name = "butt_cleanvote"
Me.butt_cleanvote.Size = New System.Drawing.Size(158, 20)
Me.butt_cleanvote.TabIndex = 64
Me.butt_cleanvote.Text = "Сброс"
Me.butt_cleanvote.UseVisualStyleBackColor = True
'check_voteson
Me.check_voteson.AutoSize = True
Me.check_voteson.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
Me.check_voteson.Location = New System.Drawing.Point(6, 14)
Me.check_voteson.Name = "check_voteson"
Me.check_voteson.Size = New System.Drawing.Size(164, 17)
Me.check_voteson.TabIndex = 63
Me.check_voteson.Text = "Голосование включено"
Me.check_voteson.UseVisualStyleBackColor = True
'butt_modvote
Me.butt_modvote.Image = My.Resources.Resources.edit2
Me.butt_modvote.Location = New System.Drawing.Point(173, 235)
Me.butt_modvote.Name = "butt_modvote"
Me.butt_modvote.Size = New System.Drawing.Size(28, 20)
Me.butt_modvote.TabIndex = 62
Me.butt_modvote.UseVisualStyleBackColor = True
'butt_addvote
Me.butt_addvote.Image = My.Resources.Resources._new
Me.butt_addvote.Location = New System.Drawing.Point(139, 235)
Me.butt_addvote.Name = "butt_addvote"
Me.butt_addvote.Size = New System.Drawing.Size(28, 20)
Me.butt_addvote.TabIndex = 61
Me.butt_addvote.UseVisualStyleBackColor = True
'butt_delvote
Me.butt_delvote.Image = My.Resources.Resources.del
Me.butt_delvote.Location = New System.Drawing.Point(207, 235)
Me.butt_delvote.Name = "butt_delvote"
Me.butt_delvote.Size = New System.Drawing.Size(28, 20)
Me.butt_delvote.TabIndex = 60
Me.butt_delvote.UseVisualStyleBackColor = True
'Label83
Me.Label83.AutoSize = True
Me.Label83.Location = New System.Drawing.Point(6, 38)
Me.Label83.Name = "Label83"
Me.Label83.Size = New System.Drawing.Size(108, 13)
Me.Label83.TabIndex = 58
Me.Label83.Text = "Текст голосования:"
'maintext
Me.maintext.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
Me.maintext.Location = New System.Drawing.Point(6, 54)
Me.maintext.Multiline = True
Me.maintext.Name = "maintext"
Me.maintext.ScrollBars = System.Windows.Forms.ScrollBars.Both
Me.maintext.Size = New System.Drawing.Size(229, 55)
Me.maintext.TabIndex = 57
'Group_vic
Me.Group_vic.Controls.Add(Me.GroupBox1)
Me.Group_vic.Controls.Add(Me.butt_createvic)
Me.Group_vic.Controls.Add(Me.Label91)
Me.Group_vic.Controls.Add(Me.Label93)
Me.Group_vic.Controls.Add(Me.text_vicdo)
Me.Group_vic.Controls.Add(Me.text_viclen)
Me.Group_vic.Controls.Add(Me.text_vicot)
Me.Group_vic.Controls.Add(Me.Check_vic_vich)
Me.Group_vic.Controls.Add(Me.Check_vic_slo)
Me.Group_vic.Controls.Add(Me.Check_vic_del)
Me.Group_vic.Controls.Add(Me.Check_vic_um)
Me.Group_vic.Controls.Add(Me.Label90)
Me.Group_vic.Controls.Add(Me.Label92)
Me.Group_vic.Controls.Add(Me.text_vicinterval)
Me.Group_vic.Controls.Add(Me.Label87)
Me.Group_vic.Controls.Add(Me.Label86)
Me.Group_vic.Controls.Add(Me.Check_vicon)
Me.Group_vic.Location = New System.Drawing.Point(137, 6)
Me.Group_vic.Name = "Group_vic"
Me.Group_vic.Size = New System.Drawing.Size(411, 267)
Me.Group_vic.TabIndex = 5
Me.Group_vic.TabStop = False
'GroupBox1
Me.GroupBox1.Controls.Add(Me.label_vic)
Me.GroupBox1.Location = New System.Drawing.Point(202, 19)
Me.GroupBox1.Name = "GroupBox1"
Me.GroupBox1.Size = New System.Drawing.Size(200, 200)
Me.GroupBox1.TabIndex = 14
Me.GroupBox1.TabStop = False
Me.GroupBox1.Text = "Состояние"
'label_vic
Me.label_vic.Location = New System.Drawing.Point(8, 20)
Me.label_vic.Name = "label_vic"
Me.label_vic.Size = New System.Drawing.Size(186, 165)
Me.label_vic.TabIndex = 0
'butt_createvic
Me.butt_createvic.Location = New System.Drawing.Point(202, 230)
Me.butt_createvic.Name = "butt_createvic"
Me.butt_createvic.Size = New System.Drawing.Size(200, 23)
Me.butt_createvic.TabIndex = 13
Me.butt_createvic.Text = "Создать сейчас"
Me.butt_createvic.UseVisualStyleBackColor = True
'Label91
Me.Label91.AutoSize = True
Me.Label91.Location = New System.Drawing.Point(21, 233)
Me.Label91.Name = "Label91"
Me.Label91.Size = New System.Drawing.Size(22, 13)
Me.Label91.TabIndex = 10
Me.Label91.Text = "До"
'Label93
Me.Label93.AutoSize = True
Me.Label93.Location = New System.Drawing.Point(21, 206)
Me.Label93.Name = "Label93"
Me.Label93.Size = New System.Drawing.Size(20, 13)
Me.Label93.TabIndex = 9
Me.Label93.Text = "От"
'text_vicdo
Me.text_vicdo.Location = New System.Drawing.Point(47, 230)
Me.text_vicdo.Name = "text_vicdo"
Me.text_vicdo.Size = New System.Drawing.Size(67, 20)
Me.text_vicdo.TabIndex = 12
Me.text_vicdo.Text = "10"
'text_viclen
Me.text_viclen.Location = New System.Drawing.Point(45, 78)
Me.text_viclen.Name = "text_viclen"
Me.text_viclen.Size = New System.Drawing.Size(67, 20)
Me.text_viclen.TabIndex = 11
Me.text_viclen.Text = "4"
'text_vicot
Me.text_vicot.Location = New System.Drawing.Point(47, 203)
Me.text_vicot.Name = "text_vicot"
Me.text_vicot.Size = New System.Drawing.Size(67, 20)
Me.text_vicot.TabIndex = 11
Me.text_vicot.Text = "-5"
'Check_vic_vich
Me.Check_vic_vich.AutoSize = True
Me.Check_vic_vich.Location = New System.Drawing.Point(47, 167)
Me.Check_vic_vich.Name = "Check_vic_vich"
Me.Check_vic_vich.Size = New System.Drawing.Size(81, 17)
Me.Check_vic_vich.TabIndex = 7
Me.Check_vic_vich.Text = "Вычитание"
Me.Check_vic_vich.UseVisualStyleBackColor = True
'Check_vic_slo
Me.Check_vic_slo.AutoSize = True
Me.Check_vic_slo.Location = New System.Drawing.Point(47, 146)
Me.Check_vic_slo.Name = "Check_vic_slo"
Me.Check_vic_slo.Size = New System.Drawing.Size(77, 17)
Me.Check_vic_slo.TabIndex = 8
Me.Check_vic_slo.Text = "Сложение"
Me.Check_vic_slo.UseVisualStyleBackColor = True
'Check_vic_del
Me.Check_vic_del.AutoSize = True
Me.Check_vic_del.Location = New System.Drawing.Point(47, 125)
Me.Check_vic_del.Name = "Check_vic_del"
Me.Check_vic_del.Size = New System.Drawing.Size(71, 17)
Me.Check_vic_del.TabIndex = 6
Me.Check_vic_del.Text = "Деление"
Me.Check_vic_del.UseVisualStyleBackColor = True
'Check_vic_um
Me.Check_vic_um.AutoSize = True
Me.Check_vic_um.Location = New System.Drawing.Point(47, 104)
Me.Check_vic_um.Name = "Check_vic_um"
Me.Check_vic_um.Size = New System.Drawing.Size(86, 17)
Me.Check_vic_um.TabIndex = 5
Me.Check_vic_um.Text = "Умножение"
Me.Check_vic_um.UseVisualStyleBackColor = True
'Label90
Me.Label90.AutoSize = True
Me.Label90.Location = New System.Drawing.Point(9, 187)
Me.Label90.Name = "Label90"
Me.Label90.Size = New System.Drawing.Size(117, 13)
Me.Label90.TabIndex = 4
Me.Label90.Text = "Добавить к рейтингу:"
'Label92
Me.Label92.AutoSize = True
Me.Label92.Location = New System.Drawing.Point(9, 62)
Me.Label92.Name = "Label92"
Me.Label92.Size = New System.Drawing.Size(66, 13)
Me.Label92.TabIndex = 4
Me.Label92.Text = "Сложность:"
'text_vicinterval
Me.text_vicinterval.Location = New System.Drawing.Point(120, 39)
Me.text_vicinterval.Name = "text_vicinterval"
Me.text_vicinterval.Size = New System.Drawing.Size(25, 20)
Me.text_vicinterval.TabIndex = 2
Me.text_vicinterval.Text = "30"
'Label87
Me.Label87.AutoSize = True
Me.Label87.Location = New System.Drawing.Point(151, 42)
Me.Label87.Name = "Label87"
Me.Label87.Size = New System.Drawing.Size(37, 13)
Me.Label87.TabIndex = 1
Me.Label87.Text = "минут"
'Label86
Me.Label86.AutoSize = True
Me.Label86.Location = New System.Drawing.Point(9, 42)
Me.Label86.Name = "Label86"
Me.Label86.Size = New System.Drawing.Size(105, 13)
Me.Label86.TabIndex = 1
Me.Label86.Text = "Проводить каждые"
'Check_vicon
Me.Check_vicon.AutoSize = True
Me.Check_vicon.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
Me.Check_vicon.Location = New System.Drawing.Point(6, 14)
Me.Check_vicon.Name = "Check_vicon"
Me.Check_vicon.Size = New System.Drawing.Size(154, 17)
Me.Check_vicon.TabIndex = 0
Me.Check_vicon.Text = "Викторины включены"
Me.Check_vicon.UseVisualStyleBackColor = True
'TabPage5
Me.TabPage5.BackColor = System.Drawing.SystemColors.ButtonFace
Me.TabPage5.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
Me.TabPage5.Controls.Add(Me.Butt_licref)
Me.TabPage5.Controls.Add(Me.text_lic)
Me.TabPage5.Controls.Add(Me.LinkLabel1)
Me.TabPage5.Controls.Add(Me.Label7)
Me.TabPage5.Location = New System.Drawing.Point(4, 22)
Me.TabPage5.Name = "TabPage5"
Me.TabPage5.Size = New System.Drawing.Size(554, 279)
Me.TabPage5.TabIndex = 4
Me.TabPage5.Text = "О программе"
Me.TabPage5.UseVisualStyleBackColor = True
'Butt_licref
Me.Butt_licref.Location = New System.Drawing.Point(206, 235)
Me.Butt_licref.Name = "Butt_licref"
Me.Butt_licref.Size = New System.Drawing.Size(78, 23)
Me.Butt_licref.TabIndex = 4
Me.Butt_licref.Text = "Обновить"
Me.Butt_licref.UseVisualStyleBackColor = True
'text_lic
Me.text_lic.BackColor = System.Drawing.Color.White
Me.text_lic.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
Me.text_lic.Location = New System.Drawing.Point(15, 11)
Me.text_lic.Multiline = True
Me.text_lic.Name = "text_lic"
Me.text_lic.ReadOnly = True
Me.text_lic.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
Me.text_lic.Size = New System.Drawing.Size(299, 257)
Me.text_lic.TabIndex = 3
Me.text_lic.Text = "--= Лицензия =--"
Me.text_lic.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
'LinkLabel1
Me.LinkLabel1.AutoSize = True
Me.LinkLabel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
Me.LinkLabel1.Location = New System.Drawing.Point(363, 248)
Me.LinkLabel1.Name = "LinkLabel1"
Me.LinkLabel1.Size = New System.Drawing.Size(138, 20)
Me.LinkLabel1.TabIndex = 2
Me.LinkLabel1.TabStop = True
Me.LinkLabel1.Text = "www.chatbot.example"
'Label7
Me.Label7.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
Me.Label7.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
Me.Label7.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
Me.Label7.Location = New System.Drawing.Point(320, 11)
Me.Label7.Name = "Label7"
Me.Label7.Size = New System.Drawing.Size(221, 231)
Me.Label7.TabIndex = 0
Me.Label7.Text = resources.GetString("Label7.Text")
Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopCenter
'Label46
Me.Label46.AutoSize = True
Me.Label46.Location = New System.Drawing.Point(246, 340)
Me.Label46.Name = "Label46"
Me.Label46.Size = New System.Drawing.Size(104, 13)
Me.Label46.TabIndex = 44
Me.Label46.Text = "сообщений из чата"
Me.Label46.Visible = False
'Label45
Me.Label45.AutoSize = True
Me.Label45.Location = New System.Drawing.Point(11, 340)
Me.Label45.Name = "Label45"
Me.Label45.Size = New System.Drawing.Size(149, 13)
Me.Label45.TabIndex = 36
Me.Label45.Text = "Max. длина сообщения бота"
Me.Label45.Visible = False
'text_dlchat
Me.text_dlchat.Location = New System.Drawing.Point(169, 337)
Me.text_dlchat.Name = "text_dlchat"
Me.text_dlchat.Size = New System.Drawing.Size(71, 20)
Me.text_dlchat.TabIndex = 35
Me.text_dlchat.Visible = False
'Label44
Me.Label44.AutoSize = True
Me.Label44.Location = New System.Drawing.Point(197, 340)
Me.Label44.Name = "Label44"
Me.Label44.Size = New System.Drawing.Size(183, 13)
Me.Label44.TabIndex = 34
Me.Label44.Text = "раз с момента последнего сообщ."
Me.Label44.Visible = False
'Label43
Me.Label43.AutoSize = True
Me.Label43.Location = New System.Drawing.Point(28, 337)
Me.Label43.Name = "Label43"
Me.Label43.Size = New System.Drawing.Size(83, 13)
Me.Label43.TabIndex = 33
Me.Label43.Text = "Присылать чат"
Me.Label43.Visible = False
'text_prisil
Me.text_prisil.Location = New System.Drawing.Point(120, 337)
Me.text_prisil.Name = "text_prisil"
Me.text_prisil.Size = New System.Drawing.Size(71, 20)
Me.text_prisil.TabIndex = 32
Me.text_prisil.Visible = False
'butt_hideontray
Me.butt_hideontray.Location = New System.Drawing.Point(502, 323)
Me.butt_hideontray.Name = "butt_hideontray"
Me.butt_hideontray.Size = New System.Drawing.Size(68, 24)
Me.butt_hideontray.TabIndex = 2
Me.butt_hideontray.Text = "Свернуть"
Me.butt_hideontray.UseVisualStyleBackColor = True
'timer_sender
Me.timer_sender.Enabled = True
Me.timer_sender.Interval = 2000
'timer_pinger
Me.timer_pinger.Enabled = True
Me.timer_pinger.Interval = 30000
'Timer_chatter
Me.Timer_chatter.Enabled = True
Me.Timer_chatter.Interval = 2000
'nic
Me.nic.Icon = CType(resources.GetObject("nic.Icon"), System.Drawing.Icon)
Me.nic.Text = "icq chat"
'FormMain
Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
Me.ClientSize = New System.Drawing.Size(586, 359)
Me.Controls.Add(Me.butt_hideontray)
Me.Controls.Add(Me.TabControl1)
Me.Controls.Add(Me.prog_zagr)
Me.Controls.Add(Me.Label43)
Me.Controls.Add(Me.text_prisil)
Me.Controls.Add(Me.Label44)
Me.Controls.Add(Me.text_dlchat)
Me.Controls.Add(Me.Label45)
Me.Controls.Add(Me.Label46)
Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
Me.Location = New System.Drawing.Point(137, 6)
Me.MaximizeBox = False
Me.Name = "FormMain"
Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
Me.Text = "Dortelor.Ru ICQ чат бот v1.1"
Me.TabControl1.ResumeLayout(False)
Me.TabPage1.ResumeLayout(False)
Me.TabPage1.PerformLayout()
Me.TabControl2.ResumeLayout(False)
Me.TabPage4.ResumeLayout(False)
Me.TabPage4.PerformLayout()
Me.TabPage6.ResumeLayout(False)
Me.TabPage6.PerformLayout()
Me.TabPage2.ResumeLayout(False)
Me.TabPage2.PerformLayout()
CType(Me.picture_wait, System.ComponentModel.ISupportInitialize).EndInit()
Me.GroupBox4.ResumeLayout(False)
Me.GroupBox4.PerformLayout()
Me.GroupBox3.ResumeLayout(False)
Me.GroupBox3.PerformLayout()
Me.GroupBox2.ResumeLayout(False)
Me.GroupBox2.PerformLayout()
Me.TabPage3.ResumeLayout(False)
Me.cmd_panel.ResumeLayout(False)
Me.cmd_panel.PerformLayout()
Me.GroupBox6.ResumeLayout(False)
Me.TabPage7.ResumeLayout(False)
Me.GroupBox8.ResumeLayout(False)
Me.interface_box.ResumeLayout(False)
Me.interface_box.PerformLayout()
Me.TabPage8.ResumeLayout(False)
Me.TabPage8.PerformLayout()
Me.TabPage9.ResumeLayout(False)
Me.newssend.ResumeLayout(False)
Me.newssend.PerformLayout()
CType(Me.treck_news, System.ComponentModel.ISupportInitialize).EndInit()
Me.Group_fil.ResumeLayout(False)
Me.Group_fil.PerformLayout()
Me.dialog_golo.ResumeLayout(False)
Me.dialog_golo.PerformLayout()
Me.Group_vic.ResumeLayout(False)
Me.Group_vic.PerformLayout()
Me.GroupBox1.ResumeLayout(False)
Me.TabPage5.ResumeLayout(False)
Me.TabPage5.PerformLayout()
Me.ResumeLayout(False)
Me.PerformLayout()

End Sub

End Class
