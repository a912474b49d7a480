Imports System.Reflection
Imports System.Threading

''' <summary>
''' Runs the program's window in this process: the form's default instance, shown once, with its
''' own timers ticking while a test pumps messages.
''' </summary>
Public Module Harness

    Public ReadOnly Property Main As telmebex.FormMain
        Get
            Return telmebex.My.MyProject.Forms.FormMain
        End Get
    End Property

    Public ReadOnly Property AppDir As String
        Get
            Return Application.StartupPath & "/"
        End Get
    End Property

    ''' <summary>Texts of the message boxes that were closed, newest last.</summary>
    Public ReadOnly Shown As New List(Of String)

    ''' <summary>The next modal dialog (an InputBox too) to fill and confirm or cancel.</summary>
    Public DialogAction As Func(Of Form, Boolean)

    Private WithEvents closer As System.Windows.Forms.Timer

    Public Sub Pump(ByVal ms As Integer)
        Dim until As Date = Now.AddMilliseconds(ms)
        Do
            Application.DoEvents()
            Thread.Sleep(5)
        Loop While Now < until
    End Sub

    Public Function WaitFor(ByVal cond As Func(Of Boolean), Optional ByVal ms As Integer = 10000) As Boolean
        Dim until As Date = Now.AddMilliseconds(ms)
        Do
            Application.DoEvents()
            If cond() Then Return True
            Thread.Sleep(5)
        Loop While Now < until
        Return cond()
    End Function

    ''' <summary>Shows the window once; its Load is the program's start.</summary>
    Public Sub EnsureStarted()
        If closer Is Nothing Then
            closer = New System.Windows.Forms.Timer With {.Interval = 50}
            closer.Start()
        End If
        If Not Main.Visible Then
            Main.Show()
            Pump(200)
        End If
    End Sub

    Public Const BotUin As String = "100001"
    Public Const BotPass As String = "secret"
    Public Const AdminUin As String = "100009"
    Private srv As OscarServer.Server

    ''' <summary>The stand-in server, on port 5190.</summary>
    Public ReadOnly Property Server As OscarServer.Server
        Get
            If srv Is Nothing Then
                srv = New OscarServer.Server()
                srv.AddAccount(BotUin, BotPass)
                srv.Start()
            End If
            Return srv
        End Get
    End Property

    ''' <summary>Starts the window and signs the bot on with the "Подключить" button.</summary>
    Public Sub EnsureOnline()
        EnsureStarted()
        Dim s As OscarServer.Server = Server
        Main.text_TIMEOUT.Text = "20"
        If Main.icq.KeepAlive Then Return
        Main.text_UIN.Text = BotUin
        Main.text_PASS.Text = BotPass
        Main.text_admuin.Text = AdminUin
        Press(Main.butt_online)
        If Not WaitFor(Function() Main.icq.KeepAlive) Then Throw New Exception("the bot did not sign on")
    End Sub

    ''' <summary>What the bot has sent to a UIN, oldest first.</summary>
    Public Function SentTo(ByVal uin As String) As List(Of String)
        Return Server.SentMessages().Where(Function(m) m.FromUin = BotUin And m.ToUin = uin).Select(Function(m) m.Text).ToList()
    End Function

    ''' <summary>
    ''' A user's message to the bot through the server; returns the bot's replies to that user that
    ''' follow it (several joined), or "" when none comes.
    ''' </summary>
    Public Function Ask(ByVal fromUin As String, ByVal text As String, Optional ByVal ms As Integer = 5000) As String
        EnsureOnline()
        Dim before As Integer = SentTo(fromUin).Count
        Server.Deliver(fromUin, BotUin, text)
        If Not WaitFor(Function() SentTo(fromUin).Count > before, ms) Then Return ""
        Pump(150)
        Return String.Join("", SentTo(fromUin).Skip(before))
    End Function

    Private Sub closer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles closer.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If Not f.Visible Then Continue For
            Dim kind As String = f.GetType.Name
            If kind = "MessageBoxForm" Then
                Dim field As FieldInfo = f.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                Shown.Add(If(field Is Nothing, f.Text, CStr(field.GetValue(f))))
                ClickButton(f, True)
            ElseIf DialogAction IsNot Nothing AndAlso f.Modal Then
                Dim act As Func(Of Form, Boolean) = DialogAction
                DialogAction = Nothing
                ClickButton(f, act(f))
            End If
        Next
    End Sub

    Private Sub ClickButton(ByVal f As Form, ByVal ok As Boolean)
        Dim b As IButtonControl = If(ok, f.AcceptButton, f.CancelButton)
        If b Is Nothing Then
            b = FindAll(Of Button)(f).FirstOrDefault(Function(x) (x.DialogResult = DialogResult.OK) = ok OrElse
                                                         (Not ok AndAlso x.DialogResult = DialogResult.Cancel))
        End If
        If b IsNot Nothing Then
            b.PerformClick()
        Else
            f.DialogResult = If(ok, DialogResult.OK, DialogResult.Cancel)
        End If
    End Sub

    ''' <summary>Brings the tabs that hold a control to the front, as a user does.</summary>
    Public Sub Reveal(ByVal c As Control)
        Do While c IsNot Nothing
            If TypeOf c Is TabPage Then CType(c.Parent, TabControl).SelectedTab = CType(c, TabPage)
            c = c.Parent
        Loop
        Application.DoEvents()
    End Sub

    ''' <summary>Clicks a button or radio button on whatever tab holds it.</summary>
    Public Sub Press(ByVal b As ButtonBase)
        Reveal(b)
        If TypeOf b Is Button Then CType(b, Button).PerformClick() Else CType(b, RadioButton).PerformClick()
    End Sub

    ''' <summary>Clicks a text editor's button, types text and confirms or cancels; returns the text it opened with.</summary>
    Public Function EditText(ByVal b As Button, ByVal text As String, ByVal ok As Boolean) As String
        Dim opened As String = Nothing
        DialogAction = Function(f)
                           Dim box As TextBox = CType(f, telmebex.dialog_textedit).maintext
                           opened = box.Text
                           box.Text = text
                           Return ok
                       End Function
        Press(b)
        Return opened
    End Function

    Public Function FindAll(Of T As Control)(ByVal parent As Control) As List(Of T)
        Dim found As New List(Of T)
        For Each c As Control In parent.Controls
            If TypeOf c Is T Then found.Add(CType(c, T))
            found.AddRange(FindAll(Of T)(c))
        Next
        Return found
    End Function

End Module
