' Stands in for the ICQ OSCAR login and messaging servers: the login exchange (SNAC 17/06, 17/07,
' 17/02, 17/03), the BOS sign-on (cookie, 01/03, 01/17, 01/18, 01/13, 01/1E, 01/02, 0B/02) and
' channel 1 messages (04/06 from a client, 04/07 to a client), as SignOnClient speaks them.
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

''' <summary>A message a signed-on client sent (SNAC 04/06).</summary>
Public Class SentMessage
    Public ReadOnly FromUin As String
    Public ReadOnly ToUin As String
    Public ReadOnly Text As String

    Public Sub New(ByVal fromUin As String, ByVal toUin As String, ByVal text As String)
        Me.FromUin = fromUin
        Me.ToUin = toUin
        Me.Text = text
    End Sub
End Class

''' <summary>
''' Login and BOS server on one port. Accounts are UIN and password pairs; any numeric UIN can
''' send a message through Deliver.
''' </summary>
Public Class Server
    ''' <summary>Raised on a client's thread for each 04/06 message a signed-on client sends.</summary>
    Public Event MessageSent(ByVal fromUin As String, ByVal toUin As String, ByVal text As String)

    Private Const AOLIMString As String = "AOL Instant Messenger (SM)"
    Private Const MismatchedPassword As UShort = 5

    Public ReadOnly Port As Integer

    Private ReadOnly gate As New Object
    Private ReadOnly accounts As New Dictionary(Of String, String)
    Private ReadOnly cookies As New Dictionary(Of String, String)
    Private ReadOnly online As New Dictionary(Of String, Session)
    Private ReadOnly statuses As New Dictionary(Of String, UInteger)
    Private ReadOnly sent As New List(Of SentMessage)
    Private ReadOnly rnd As New Random

    Private Class Session
        Public Client As TcpClient
        Public Stream As NetworkStream
        Public Sequence As Integer = 1
        Public AuthKey As String
        Public Uin As String
        Public ReadOnly WriteLock As New Object
    End Class

    Private Structure TlvItem
        Dim Type As UShort
        Dim Value As Byte()
    End Structure

    Public Sub New(Optional ByVal port As Integer = 5190)
        Me.Port = port
    End Sub

    Public Sub AddAccount(ByVal uin As String, ByVal password As String)
        SyncLock gate
            accounts(uin) = password
        End SyncLock
    End Sub

    Public Sub Start()
        Dim listener As New TcpListener(IPAddress.Loopback, Port)
        listener.Server.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.ReuseAddress, True)
        listener.Start()
        Dim acceptor As New Thread(AddressOf AcceptLoop)
        acceptor.IsBackground = True
        acceptor.Start(listener)
    End Sub

    ''' <summary>Sends text to toUin as a 04/07 message from fromUin; False when toUin is not signed on.</summary>
    Public Function Deliver(ByVal fromUin As String, ByVal toUin As String, ByVal text As String) As Boolean
        Dim target As Session = Nothing
        SyncLock gate
            If Not online.TryGetValue(toUin, target) Then Return False
        End SyncLock
        Try
            SendSnac(target, 4, 7, 0, IncomingMessage(fromUin, text))
            Return True
        Catch
            Return False
        End Try
    End Function

    ''' <summary>Every message signed-on clients have sent, oldest first.</summary>
    Public Function SentMessages() As SentMessage()
        SyncLock gate
            Return sent.ToArray
        End SyncLock
    End Function

    ''' <summary>The last status (01/1E TLV 6) the account set, or Nothing.</summary>
    Public Function LastStatus(ByVal uin As String) As UInteger?
        SyncLock gate
            If statuses.ContainsKey(uin) Then Return statuses(uin)
        End SyncLock
        Return Nothing
    End Function

    Public Function IsOnline(ByVal uin As String) As Boolean
        SyncLock gate
            Return online.ContainsKey(uin)
        End SyncLock
    End Function

    ''' <summary>Closes the signed-on connection of uin, as a lost link; False when it is not signed on.</summary>
    Public Function Drop(ByVal uin As String) As Boolean
        Dim target As Session = Nothing
        SyncLock gate
            If Not online.TryGetValue(uin, target) Then Return False
            online.Remove(uin)
        End SyncLock
        target.Client.Close()
        Return True
    End Function

    Private Sub AcceptLoop(ByVal state As Object)
        Dim own As TcpListener = state
        Do
            Dim s As New Session
            Try
                s.Client = own.AcceptTcpClient()
            Catch
                Exit Do
            End Try
            s.Stream = s.Client.GetStream
            Dim worker As New Thread(AddressOf Serve)
            worker.IsBackground = True
            worker.Start(s)
        Loop
    End Sub

    Private Sub Serve(ByVal state As Object)
        Dim s As Session = state
        Try
            SendFlap(s, 1, New Byte() {0, 0, 0, 1})
            Do
                Dim header() As Byte = ReadExact(s.Stream, 6)
                If header Is Nothing Then Exit Do
                Dim payload() As Byte = ReadExact(s.Stream, header(4) * 256 + header(5))
                If payload Is Nothing Then Exit Do
                Select Case header(1)
                    Case 1
                        If Not OnSignOnFrame(s, payload) Then Exit Do
                    Case 2
                        Dim data(payload.Length - 11) As Byte
                        Array.Copy(payload, 10, data, 0, data.Length)
                        OnSnac(s, ReadUInt16(payload, 0), ReadUInt16(payload, 2), data)
                    Case 4
                        Exit Do
                End Select
            Loop
        Catch ex As Exception
            Console.Error.WriteLine("connection ended: " & ex.Message)
        End Try
        s.Client.Close()
        SyncLock gate
            If s.Uin IsNot Nothing AndAlso online.ContainsKey(s.Uin) AndAlso online(s.Uin) Is s Then online.Remove(s.Uin)
        End SyncLock
    End Sub

    '' Channel 1: the login hello carries no cookie; the BOS hello carries TLV 6.
    Private Function OnSignOnFrame(ByVal s As Session, ByVal payload() As Byte) As Boolean
        For Each t In ParseTlvs(payload, 4)
            If t.Type = 6 Then
                Dim key As String = Convert.ToBase64String(t.Value)
                SyncLock gate
                    If Not cookies.ContainsKey(key) Then Return False
                    s.Uin = cookies(key)
                    cookies.Remove(key)
                End SyncLock
                SendSnac(s, 1, 3, 0, New Byte() {0, 1, 0, 2, 0, 3, 0, 4, 0, &HB, 0, &H13, 0, &H15})
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Any SNAC not matched below gets no reply here, such as a rate-limit request 01/06 or a
    ''' buddy-list or location request, whereas the real OSCAR servers answer those requests.
    ''' </summary>
    Private Sub OnSnac(ByVal s As Session, ByVal family As UShort, ByVal subtype As UShort, ByVal data() As Byte)
        If family = &H17 And subtype = 6 Then                      '' auth key request
            s.AuthKey = CStr(rnd.Next(100000000, 999999999)) & CStr(rnd.Next(10, 99))
            Dim reply As New List(Of Byte)
            reply.AddRange(UInt16ToBytes(s.AuthKey.Length))
            reply.AddRange(Encoding.ASCII.GetBytes(s.AuthKey))
            SendSnac(s, &H17, 7, 0, reply.ToArray)
        ElseIf family = &H17 And subtype = 2 Then                  '' login with the MD5 hash
            Dim uin As String = "", hash() As Byte = Nothing
            For Each t In ParseTlvs(data, 0)
                If t.Type = 1 Then uin = Encoding.ASCII.GetString(t.Value)
                If t.Type = &H25 Then hash = t.Value
            Next
            Dim reply As New List(Of Byte)
            reply.AddRange(TlvBytes(1, Encoding.ASCII.GetBytes(uin)))
            If PasswordMatches(uin, s.AuthKey, hash) Then
                Dim cookie(255) As Byte
                rnd.NextBytes(cookie)
                SyncLock gate
                    cookies(Convert.ToBase64String(cookie)) = uin
                End SyncLock
                reply.AddRange(TlvBytes(5, Encoding.ASCII.GetBytes("127.0.0.1:" & Port)))
                reply.AddRange(TlvBytes(6, cookie))
            Else
                reply.AddRange(TlvBytes(8, UInt16ToBytes(MismatchedPassword)))
            End If
            SendSnac(s, &H17, 3, 0, reply.ToArray)
            s.Client.Client.Shutdown(SocketShutdown.Send)           '' the login connection ends here
        ElseIf s.Uin Is Nothing Then
            Exit Sub                                                '' BOS requests need the cookie first
        ElseIf family = 1 And subtype = &H17 Then                   '' family versions
            ' The client's own list of family versions is sent back unchanged as the answer, where
            ' a real BOS server replies with the versions it supports.
            SendSnac(s, 1, &H18, 0, data)
            SendSnac(s, 1, &H13, 0, New Byte() {0, 4})
        ElseIf family = 1 And subtype = &H1E Then                   '' status
            For Each t In ParseTlvs(data, 0)
                If t.Type = 6 And t.Value.Length = 4 Then
                    SyncLock gate
                        ' The status is only stored for LastStatus, and no other client hears of
                        ' it, whereas the real server passes status changes on to users who watch
                        ' this account.
                        statuses(s.Uin) = ReadUInt32(t.Value, 0)
                    End SyncLock
                End If
            Next
        ElseIf family = 1 And subtype = 2 Then                      '' client ready
            SyncLock gate
                online(s.Uin) = s
            End SyncLock
            SendSnac(s, &HB, 2, 0, New Byte() {0, &H3C})
        ElseIf family = 4 And subtype = 6 Then                      '' outgoing message
            OnOutgoingMessage(s, data)
        End If
    End Sub

    Private Sub OnOutgoingMessage(ByVal s As Session, ByVal data() As Byte)
        ' Messages on channels other than 1 are dropped without a reply, though the real server
        ' also relays channel 2 and channel 4 messages.
        If ReadUInt16(data, 8) <> 1 Then Exit Sub                   '' channel 1 only
        Dim toUin As String = Encoding.ASCII.GetString(data, 11, data(10))
        Dim text As String = ""
        For Each t In ParseTlvs(data, 11 + data(10))
            If t.Type = 2 Then
                For Each part In ParseTlvs(t.Value, 0)
                    If part.Type = &H101 Then
                        If ReadUInt16(part.Value, 0) = 2 Then
                            text = Encoding.BigEndianUnicode.GetString(part.Value, 4, part.Value.Length - 4)
                        Else
                            text = Encoding.GetEncoding(1251).GetString(part.Value, 4, part.Value.Length - 4)
                        End If
                    End If
                Next
            End If
        Next
        SyncLock gate
            sent.Add(New SentMessage(s.Uin, toUin, text))
        End SyncLock
        RaiseEvent MessageSent(s.Uin, toUin, text)
        ' A message to an account that is not signed on is only recorded and raised, never kept
        ' for later, whereas ICQ's servers hold offline messages until the recipient's next
        ' sign-on.
        Deliver(s.Uin, toUin, text)
    End Sub

    '' SNAC 04/07, channel 1: cookie, channel, sender, warning level, user info TLVs, TLV 2 with the text.
    Private Function IncomingMessage(ByVal fromUin As String, ByVal text As String) As Byte()
        Dim data As New List(Of Byte)
        Dim cookie(7) As Byte
        rnd.NextBytes(cookie)
        data.AddRange(cookie)
        data.AddRange(UInt16ToBytes(1))
        data.Add(fromUin.Length)
        data.AddRange(Encoding.ASCII.GetBytes(fromUin))
        data.AddRange(UInt16ToBytes(0))                             '' warning level
        data.AddRange(UInt16ToBytes(1))                             '' one user info TLV
        ' The sender's user info is this one fixed class TLV, where the real server sends fuller
        ' user info, such as status and online time.
        data.AddRange(TlvBytes(1, UInt16ToBytes(&H50)))             '' user class
        Dim body As New List(Of Byte)
        body.AddRange(UInt16ToBytes(2))                             '' charset UCS-2BE
        body.AddRange(UInt16ToBytes(0))
        body.AddRange(Encoding.BigEndianUnicode.GetBytes(text))
        Dim container As New List(Of Byte)
        container.AddRange(TlvBytes(&H501, New Byte() {1}))
        container.AddRange(TlvBytes(&H101, body.ToArray))
        data.AddRange(TlvBytes(2, container.ToArray))
        Return data.ToArray
    End Function

    '' MD5(key + MD5(password) + AOLIMString), as the client computes it.
    Private Function PasswordMatches(ByVal uin As String, ByVal key As String, ByVal hash() As Byte) As Boolean
        Dim password As String = Nothing
        SyncLock gate
            If Not accounts.TryGetValue(uin, password) Then Return False
        End SyncLock
        If key Is Nothing Or hash Is Nothing Then Return False
        Dim md5 As New System.Security.Cryptography.MD5CryptoServiceProvider
        Dim z As New List(Of Byte)
        z.AddRange(Encoding.ASCII.GetBytes(key))
        z.AddRange(md5.ComputeHash(Encoding.ASCII.GetBytes(password)))
        z.AddRange(Encoding.ASCII.GetBytes(AOLIMString))
        Return md5.ComputeHash(z.ToArray).SequenceEqual(hash)
    End Function

    Private Sub SendSnac(ByVal s As Session, ByVal family As UShort, ByVal subtype As UShort, ByVal requestId As UInteger, ByVal data() As Byte)
        Dim payload As New List(Of Byte)
        payload.AddRange(UInt16ToBytes(family))
        payload.AddRange(UInt16ToBytes(subtype))
        payload.AddRange(UInt16ToBytes(0))
        payload.AddRange(UInt32ToBytes(requestId))
        payload.AddRange(data)
        SendFlap(s, 2, payload.ToArray)
    End Sub

    Private Sub SendFlap(ByVal s As Session, ByVal channel As Byte, ByVal payload() As Byte)
        SyncLock s.WriteLock
            Dim frame As New List(Of Byte)
            frame.Add(&H2A)
            frame.Add(channel)
            frame.AddRange(UInt16ToBytes(s.Sequence))
            frame.AddRange(UInt16ToBytes(payload.Length))
            frame.AddRange(payload)
            s.Sequence = (s.Sequence + 1) And &HFFFF
            s.Stream.Write(frame.ToArray, 0, frame.Count)
        End SyncLock
    End Sub

    Private Shared Function ReadExact(ByVal stream As NetworkStream, ByVal count As Integer) As Byte()
        Dim buffer(count - 1) As Byte
        Dim done As Integer = 0
        While done < count
            Dim n As Integer = stream.Read(buffer, done, count - done)
            If n = 0 Then Return Nothing
            done += n
        End While
        Return buffer
    End Function

    Private Shared Function ParseTlvs(ByVal data() As Byte, ByVal start As Integer) As List(Of TlvItem)
        Dim list As New List(Of TlvItem)
        Dim pos As Integer = start
        While pos + 4 <= data.Length
            Dim t As TlvItem
            t.Type = ReadUInt16(data, pos)
            Dim length As Integer = ReadUInt16(data, pos + 2)
            ReDim t.Value(length - 1)
            Array.Copy(data, pos + 4, t.Value, 0, length)
            list.Add(t)
            pos += 4 + length
        End While
        Return list
    End Function

    Private Shared Function TlvBytes(ByVal type As UShort, ByVal value() As Byte) As Byte()
        Dim b As New List(Of Byte)
        b.AddRange(UInt16ToBytes(type))
        b.AddRange(UInt16ToBytes(value.Length))
        b.AddRange(value)
        Return b.ToArray
    End Function

    Private Shared Function ReadUInt16(ByVal data() As Byte, ByVal pos As Integer) As UShort
        Return CUShort(data(pos)) << 8 Or data(pos + 1)
    End Function

    Private Shared Function ReadUInt32(ByVal data() As Byte, ByVal pos As Integer) As UInteger
        Return CUInt(ReadUInt16(data, pos)) << 16 Or ReadUInt16(data, pos + 2)
    End Function

    Private Shared Function UInt16ToBytes(ByVal value As Integer) As Byte()
        Return New Byte() {(value >> 8) And &HFF, value And &HFF}
    End Function

    Private Shared Function UInt32ToBytes(ByVal value As UInteger) As Byte()
        Return New Byte() {(value >> 24) And &HFF, (value >> 16) And &HFF, (value >> 8) And &HFF, value And &HFF}
    End Function
End Class
