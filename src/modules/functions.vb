Imports System.IO
Imports System.Net
Imports System.Text.RegularExpressions

Namespace modules

    Module functions

        ''' <summary>
        ''' Works out the quiz expression: numbers joined by + - * / with the usual precedence.
        ''' </summary>
        Function Calculator(ByVal expr As String) As Double
            ' Each number is made a Double first: whole numbers alone would be worked out in 32 bits.
            Return CDbl(New DataTable().Compute(Regex.Replace(expr, "\d+(\.\d+)?", "Convert($0, 'System.Double')"), ""))
        End Function

        ''' <summary>
        ''' True with the page text in txt when the fetch works, False when it fails.
        ''' </summary>
        Function DownloadFile(ByVal url As String, ByRef txt As String) As Boolean
            Return Download(url, txt, System.Text.Encoding.GetEncoding(1251))
        End Function

        Function DownloadFileUTF(ByVal url As String, ByRef txt As String) As Boolean
            Return Download(url, txt, System.Text.Encoding.UTF8)
        End Function

        Private Function Download(ByVal url As String, ByRef txt As String, ByVal enc As System.Text.Encoding) As Boolean
            Try
                Dim wc As New WebClient
                wc.Encoding = enc
                txt = wc.DownloadString(url)
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>
        ''' A file's whole text, decoded with the encoding chosen in the window.
        ''' </summary>
        Function ReadAll(ByVal path As String) As String
            Return File.ReadAllText(path, FormMain.ENC)
        End Function

        ''' <summary>
        ''' The part before the first separator; without one, the whole text.
        ''' </summary>
        Function getL(ByVal txt As String, ByVal sep As String) As String
            Dim p As Integer = InStr(txt, sep)
            If p = 0 Then Return txt
            Return Strings.Left(txt, p - 1)
        End Function

        ''' <summary>
        ''' The part after the first separator; without one, "".
        ''' </summary>
        Function getR(ByVal txt As String, ByVal sep As String) As String
            Dim p As Integer = InStr(txt, sep)
            If p = 0 Then Return ""
            Return Mid(txt, p + sep.Length)
        End Function

        Function CRLFkill(ByVal txt As String) As String
            Return Replace(Replace(txt, vbCr, ""), vbLf, "")
        End Function

        Function httpkill(ByVal txt As String) As String
            Return Regex.Replace(txt, "(https?://|www\.)\S*", "", RegexOptions.IgnoreCase)
        End Function

        ''' <summary>
        ''' True when a nick mixes Cyrillic and Latin letters.
        ''' </summary>
        Function PolyLNG(ByVal txt As String) As Boolean
            Return Regex.IsMatch(txt, "[A-Za-z]") And Regex.IsMatch(txt, "[А-Яа-яЁё]")
        End Function

        ''' <summary>
        ''' True when the message holds a word of the antimat list, case ignored.
        ''' </summary>
        Function Matcheck(ByVal txt As String) As Boolean
            For Each word As String In FormMain.matlist
                If word <> "" AndAlso InStr(txt, word, CompareMethod.Text) > 0 Then Return True
            Next
            Return False
        End Function

        Function GetNormDate(ByVal t As TimeSpan) As String
            Return t.Days & " д. " & t.Hours.ToString("00") & ":" & t.Minutes.ToString("00") & ":" & t.Seconds.ToString("00")
        End Function

        ''' <summary>
        ''' The stored form of the password; GetPASS turns it back.
        ''' </summary>
        Function CreatePASS(ByVal pass As String) As String
            Return Convert.ToBase64String(System.Text.Encoding.UTF8.GetBytes(pass))
        End Function

        Function GetPASS(ByVal stored As String) As String
            Return System.Text.Encoding.UTF8.GetString(Convert.FromBase64String(stored))
        End Function

    End Module

End Namespace
