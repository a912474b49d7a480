Namespace Global.Messaging
    ''' <summary>
    ''' Cleans the text of an incoming message.
    ''' </summary>
    Public Class InputFilter
        '' Drops control characters, keeping CR, LF and TAB.
        Public Shared Sub Sanitize(ByRef s As String)
            Dim sb As New System.Text.StringBuilder(s.Length)
            For Each c As Char In s
                If Not Char.IsControl(c) OrElse c = vbCr OrElse c = vbLf OrElse c = vbTab Then sb.Append(c)
            Next
            s = sb.ToString
        End Sub

        '' Removes the tags of a message sent as HTML.
        Public Shared Sub StripHtml(ByRef s As String)
            s = System.Text.RegularExpressions.Regex.Replace(s, "<[^>]*>", "")
        End Sub
    End Class
End Namespace
