''' <summary>
''' Checks that showing the main window leaves base.mdb beside the program, closes a message box
''' announcing it, makes each listed table readable through ConMain, and stores the expected help,
''' rules, invite and advertising texts.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub FirstStartWritesTheBundledDatabaseAndDefaultTexts()
        EnsureStarted()
        Assert.True(File.Exists(AppDir & "base.mdb"))
        Assert.Contains("Файл базы base.mdb установлен в дирректорию с программой.", Shown)
        ' A missing table makes Open throw, which fails the test.
        For Each table As String In {"cenz_base", "rooms", "settings", "strings", "user_commands", "vote", "voteds"}
            Dim rs As New ADODB.Recordset
            rs.Open("select * from " & table, Main.ConMain)
            rs.Close()
        Next
        Assert.StartsWith("Справка ICQ чат бота:", telmebex.userbase.ReadString("help"))
        Assert.StartsWith("Правила чата:", telmebex.userbase.ReadString("rules"))
        Assert.StartsWith("Вы приглашены в этот чат.", telmebex.userbase.ReadString("invite"))
        Assert.Contains("текст рекламы", telmebex.userbase.ReadString("rekl"))
    End Sub

End Class
