' Builds, serializes and parses the protocol frames of SignOnClient. The cookie and ack builders
' stamp each FlapFrame with the current flapSequence. Send_Data flattens a frame into bytes,
' writes it through cli and then advances the counter. Tlv values are type, length and value
' blocks, and AppendValue lets one Tlv carry others. SetStatus stores flapStatus before
' BuildSettingsFrame reads it.
Namespace Global.Messaging
Partial Public Class SignOnClient
    Partial Public Structure FlapFrame
        ''' <summary>
        ''' Reads a six-byte header at start (start byte, channel, sequence, length), then hands
        ''' DataLength body bytes from start+6 to Snac along with the channel, so INdata must hold
        ''' at least six bytes from start.
        ''' </summary>
        Public Sub New(ByRef INdata() As Byte, ByVal start As Integer)
            StartByte = INdata(start)                      '' 0x2A
            Channel = INdata(start + 1)
            Sequence = ReadUInt16(INdata, start + 2)
            DataLength = ReadUInt16(INdata, start + 4)
            Body = New Snac(INdata, start + 6, DataLength, Channel)
        End Sub
    End Structure

    Partial Public Structure Tlv
        ''' <summary>
        ''' TlvLength is written as stored, not recounted, so a Tlv with no value yields just its
        ''' four header bytes.
        ''' </summary>
        Public Function ToBytes() As Byte()
            Dim arr As New List(Of Byte)
            arr.AddRange(UInt16ToBytes(TlvType))
            arr.AddRange(UInt16ToBytes(TlvLength))
            If TlvValue IsNot Nothing Then arr.AddRange(TlvValue)
            Return arr.ToArray
        End Function
        ''' <summary>
        ''' Appends block to the current value and resets TlvLength to the total: a 5-byte value
        ''' plus a 9-byte block gives length 14.
        ''' </summary>
        Public Sub AppendValue(ByVal block As Byte())
            Dim arr As New List(Of Byte)
            If TlvValue IsNot Nothing Then arr.AddRange(TlvValue)
            arr.AddRange(block)
            TlvValue = arr.ToArray
            TlvLength = TlvValue.Length
        End Sub
    End Structure

    '' В сети, пока вход завершён и соединение не разорвано.
    Public ReadOnly Property KeepAlive() As Boolean
        Get
            ' StatusText must match this exact text, and the link must exist and still be up.
            Return StatusText = "В сети" AndAlso cli IsNot Nothing AndAlso cli.Connected
        End Get
    End Property

    Public Sub DisConnect()
        CloseConnection()
        StatusText = "Отключены"
    End Sub

    ''' <summary>
    ''' Layout: an 8-byte cookie from the clock ticks, channel 1 as two bytes, one length byte (so
    ''' the uin must be at most 255 characters), the uin in ASCII, then TLV 2.
    ''' </summary>
    Public Sub SendMessage(ByVal userUin As String, ByVal text As String)
        Dim ArrayedFLap As New List(Of Byte)
        ArrayedFLap.AddRange(BitConverter.GetBytes(Now.Ticks))           '' Cookie сообщения
        ArrayedFLap.AddRange(UInt16ToBytes(1))                             '' Канал 1: простое сообщение
        ArrayedFLap.Add(userUin.Length)
        ArrayedFLap.AddRange(System.Text.Encoding.ASCII.GetBytes(userUin))

        Dim features As Tlv = Nothing
        features.SetByteValue(&H501, 1)

        Dim msgtext As New List(Of Byte)
        ' The value is 2, then 0, then big-endian UTF-16 text: five characters make 10 bytes, so
        ' the value is 14 bytes.
        msgtext.AddRange(UInt16ToBytes(2))                                 '' Кодировка UCS-2BE
        msgtext.AddRange(UInt16ToBytes(0))
        msgtext.AddRange(System.Text.Encoding.BigEndianUnicode.GetBytes(text))
        Dim msgtlv As Tlv = Nothing
        msgtlv.SetBlockValue(&H101, msgtext.ToArray)

        Dim tlvattrib As Tlv = Nothing
        ' TLV 2 holds the features TLV and then the text TLV, and AppendValue keeps its length
        ' equal to both.
        tlvattrib.SetBlockValue(2, features.ToBytes)
        tlvattrib.AppendValue(msgtlv.ToBytes)
        ArrayedFLap.AddRange(tlvattrib.ToBytes)

        Send_Data(BuildSnacFrame(4, 6, 0, 6, ArrayedFLap.ToArray))
    End Sub

    Public Sub SetStatus(ByVal status As UserStatus)
        flapStatus = status
        Send_Data(BuildSettingsFrame())
    End Sub

    ''' <summary>
    ''' For channel 2 only, the ten-byte SNAC header (family, subtype, flags, four-byte request id)
    ''' goes between the FLAP header and Data; DataLength is sent as given.
    ''' </summary>
    Private Sub Send_Data(ByVal flap As FlapFrame)
        Dim ArrayedFLap As New List(Of Byte)
        ArrayedFLap.Add(flap.StartByte)
        ArrayedFLap.Add(flap.Channel)
        ArrayedFLap.AddRange(UInt16ToBytes(flap.Sequence))
        ArrayedFLap.AddRange(UInt16ToBytes(flap.DataLength))
        If flap.Channel = 2 Then
            ArrayedFLap.AddRange(UInt16ToBytes(flap.Body.Family))
            ArrayedFLap.AddRange(UInt16ToBytes(flap.Body.Subtype))
            ArrayedFLap.AddRange(UInt16ToBytes(flap.Body.Flags))
            ArrayedFLap.AddRange(UInt32ToBytes(flap.Body.RequestId))
        End If
        If flap.Body.Data IsNot Nothing Then ArrayedFLap.AddRange(flap.Body.Data)
        cli.Send(ArrayedFLap.ToArray)
        ' The counter advances after every send, even a failed one, and 65535 wraps to 0.
        flapSequence = (flapSequence + 1) And &HFFFF                       '' Номер FLAPа двухбайтный
    End Sub

    Private Sub CloseConnection()
        If cli IsNot Nothing Then cli.Close()
        flapCache.Clear()
    End Sub

    ''' <summary>
    ''' DataLength is 4 plus the 4-byte TLV header plus the cookie, so a 256-byte cookie gives 264.
    ''' </summary>
    Private Function BuildCookieFrame() As FlapFrame

        Dim flap As FlapFrame

        flap.StartByte = 42
        flap.Channel = 1
        flap.Sequence = flapSequence

        Dim ArrayedFLap As New List(Of Byte)
        ArrayedFLap.AddRange(New Byte() {0, 0, 0, 1})
        Dim tlvattrib As Tlv = Nothing
        tlvattrib.SetBlockValue(6, authCookie)
        ArrayedFLap.AddRange(tlvattrib.ToBytes)

        flap.Body.Data = ArrayedFLap.ToArray
        flap.DataLength = flap.Body.Data.Length

        Return flap
    End Function

    Private Function BuildFamiliesFrame() As FlapFrame
        '' Группа, версия: 01, 02, 03, 04, 0B, 13, 15
        Return BuildSnacFrame(1, &H17, 0, &H17, New Byte() {0, 1, 0, 4, 0, 2, 0, 1, 0, 3, 0, 1, 0, 4, 0, 1, _
                                                            0, &HB, 0, 1, 0, &H13, 0, 4, 0, &H15, 0, 1})
    End Function

    ''' <summary>
    ''' flapStatus is sent as a four-byte value in TLV 6.
    ''' </summary>
    Private Function BuildSettingsFrame() As FlapFrame
        Dim tlvattrib As Tlv = Nothing
        tlvattrib.SetUInt32Value(6, flapStatus)
        Return BuildSnacFrame(1, &H1E, 0, &H1E, tlvattrib.ToBytes)
    End Function

    Private Function BuildReadyFrame() As FlapFrame
        '' Группа, версия, id и версия клиента для каждой группы.
        Return BuildSnacFrame(1, 2, 0, 2, New Byte() {0, 1, 0, 4, 1, &H10, &H16, &H4F, 0, 2, 0, 1, 1, &H10, &H16, &H4F, _
                                                      0, 3, 0, 1, 1, &H10, &H16, &H4F, 0, 4, 0, 1, 1, &H10, &H16, &H4F, _
                                                      0, &HB, 0, 1, 1, &H10, &H16, &H4F, 0, &H13, 0, 4, 1, &H10, &H16, &H4F, _
                                                      0, &H15, 0, 1, 1, &H10, &H16, &H4F})
    End Function

    Private Function BuildAckFrame() As FlapFrame
        '' Пустой FLAP канала 5 (keep-alive): клиент на связи.
        Dim flap As FlapFrame

        flap.StartByte = 42
        flap.Channel = 5
        flap.Sequence = flapSequence
        flap.DataLength = 0
        ' An empty array rather than Nothing, so Send_Data appends nothing and sends only the six
        ' header bytes.
        flap.Body.Data = New Byte() {}

        Return flap
    End Function

End Class
End Namespace
