' Stands in for the ICQ OSCAR login and messaging servers: runs Server on 127.0.0.1:5190.
' Arguments: accounts as UIN:password. Each message a signed-on client sends is printed as a line
' "FROM TO TEXT"; each line "FROM TO TEXT" on standard input is delivered to TO from FROM. Line
' breaks in TEXT are written as \n.
Imports System.Text
Imports System.Threading

Module Program
    Sub Main(ByVal args() As String)
        Console.SetOut(New IO.StreamWriter(Console.OpenStandardOutput(), New UTF8Encoding(False)) With {.AutoFlush = True})
        Dim server As New Server()
        For Each account In args
            Dim i As Integer = account.IndexOf(":"c)
            If i > 0 Then server.AddAccount(account.Substring(0, i), account.Substring(i + 1))
        Next
        AddHandler server.MessageSent,
            Sub(fromUin As String, toUin As String, text As String)
                Console.WriteLine(fromUin & " " & toUin & " " & text.Replace(vbCrLf, "\n").Replace(vbCr, "\n").Replace(vbLf, "\n"))
            End Sub
        server.Start()
        Console.Error.WriteLine("listening on 127.0.0.1:" & server.Port)

        Dim input As New IO.StreamReader(Console.OpenStandardInput(), New UTF8Encoding(False))
        Do
            Dim line As String = input.ReadLine()
            If line Is Nothing Then Exit Do
            Dim parts() As String = line.Split(New Char() {" "c}, 3)
            If parts.Length < 2 Then Continue Do
            Dim text As String = If(parts.Length = 3, parts(2), "").Replace("\n", vbCrLf)
            If Not server.Deliver(parts(0), parts(1), text) Then Console.Error.WriteLine(parts(1) & " is not signed on")
        Loop
        Thread.Sleep(Timeout.Infinite)                                  '' stdin closed: keep serving
    End Sub
End Module
