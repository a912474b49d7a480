' Runs the client side of a FLAP/SNAC/TLV messaging session, from sign-on to incoming messages.
' Connect opens a TcpTransport to Host:Port. cli_DataReceived gathers received bytes in flapCache
' and cuts them into whole FlapFrame values. ProcessFlap then acts on each frame by its channel
' and SNAC family/subtype, replying through the Build… functions and raising the class events.
' Sign-on is a chain of replies: server-ready leads to the hello and the key request, the key
' reply stores coding and leads to the hashed login frame, and the login reply supplies a new host
' and authCookie for a second connection. StatusText is both the display text and the flag the
' server-ready branch tests, while flapSequence, coding, authCookie and tlv_func are written by
' one step and read by later frame builders.
Imports telmebex
Namespace Global.Messaging
Partial Public Class SignOnClient
    Partial Public Structure FlapFrame
        ''' <summary>
        ''' Every builder sets StartByte to 42. Channel 1 carries the sign-on handshake and channel
        ''' 2 carries SNAC frames, which is the value the Snac constructor tests.
        ''' </summary>
        Dim StartByte, Channel As Byte
        ''' <summary>
        ''' DataLength counts the bytes after the 6-byte FLAP header (start, channel, 2-byte
        ''' sequence, 2-byte length). cli_DataReceived reads it from offsets 4–5 and adds 6 to get
        ''' the whole frame size.
        ''' </summary>
        Dim Sequence, DataLength As UShort
        ''' <summary>
        ''' On channel 2 this holds the decoded SNAC. On other channels the Snac constructor keeps
        ''' the whole payload in Data and leaves Flags and RequestId at zero.
        ''' </summary>
        Dim Body As Snac
    End Structure

    ''' <summary>
    ''' One SNAC: a 10-byte header (2-byte family, 2-byte subtype, 2-byte flags, 4-byte request id)
    ''' followed by Data. Every multi-byte field is read big-endian through ReadUInt16/ReadUInt32.
    ''' </summary>
    Public Structure Snac
        Dim Family As UShort '' ( 0 to 65535 )
        Dim Subtype As UShort '' ( 0 to 65535 )
        Dim Flags As UShort '' ( 0 to 65535 )
        Dim RequestId As UInt32 '' ( 0 to 4294967295 )
        Dim Data As Byte()
        ''' <summary>
        ''' Parses the payload that begins at INdata(start) and is length bytes long. INdata is
        ''' taken ByRef but is only read, never changed.
        ''' </summary>
        Public Sub New(ByRef INdata() As Byte, ByVal start As Integer, ByVal length As Integer, ByVal channel As Byte)

            ' Any channel other than 2 counts as high level. Such payloads still have their first
            ' four bytes read as Family and Subtype, but Data then starts at the payload's first
            ' byte instead of after a 10-byte header.
            Dim highlevel As Boolean = channel <> 2

            ' For a channel 1 payload starting 00 00 00 01, Family becomes 0 and Subtype becomes
            ' 1, which is the pair ProcessFlap tests as server-ready.
            Family = ReadUInt16(INdata, 0 + start) '' 0000 Первая группа.

            Subtype = ReadUInt16(INdata, 2 + start) '' 0001 Вторая группа
            If Not highlevel Then
                ' Flags fills bytes 4–5 of the SNAC header; it is read only when the header is
                ' really present (channel 2).
                Flags = ReadUInt16(INdata, start + 4)  '' 0003 Флаги
            End If
            If Not highlevel Then
                ' RequestId fills bytes 6–9, which completes the 10-byte header that the channel 2
                ' copy below skips.
                RequestId = ReadUInt32(INdata, 6 + start)  '' 0005 Исходящий номер пакета.
            End If


            If highlevel Then
                ' High-level payloads are copied whole; a length of 0 gives Data(0 To -1), an
                ' empty array.
                ReDim Data(0 To length - 1)
                For i = 0 To length - 1
                    Data(i) = INdata(start + i)
                Next
            Else
                ' Data gets length − 10 bytes, taken from start + 10 onward. For example, length
                ' 14 copies INdata(start+10..start+13) into Data(0..3), and length 10 leaves Data
                ' empty.
                ReDim Data(0 To length - 1 - 10)
                For i = 0 To length - 1 - 10
                    Data(i) = INdata(start + i + 10)
                Next
            End If
        End Sub

        ''' <summary>
        ''' Reads the TLV chain in Data through ReadTlvs, starting at Offset and stopping after
        ''' TLVcount entries or at the exact end of Data. The defaults read from the start with a
        ''' limit of 65535 entries.
        ''' </summary>
        Function ParseTlvs(Optional Offset As UShort = 0, Optional TLVcount As UShort = 65535) As Tlv()
            ParseTlvs = ReadTlvs(Data, Offset, TLVcount)
        End Function


    End Structure

    ''' <summary>
    ''' Presence values. Connect stores the one it is given in flapStatus, and ProcessFlap raises
    ''' StatusChanged with Offline when a contact leaves.
    ''' </summary>
    Enum UserStatus
        NotAvailable = &HFFFE
        Offline = &HFFFF
        Online = &H0
        Invisible = &H100
        Away = &H1
        DoNotDisturb = &H4
        Occupied = &H10
        FreeForChat = &H2
        Unknown = &H20
        WebAware = &H2001
        ShowIp = &H6000
        HideIp = &H5000
        Birthday = &H4000
        WebFlag = &H3000
    End Enum

    Partial Public Structure Tlv
        ''' <summary>
        ''' TLV type code, written and read as two big-endian bytes.
        ''' </summary>
        Dim TlvType As UShort            '' ( 0 to 65535 )
        ''' <summary>
        ''' Length of TlvValue in bytes. ReadTlvs moves past each entry by 4 + TlvLength, so this
        ''' must equal TlvValue's real size.
        ''' </summary>
        Dim TlvLength As UShort            '' ( 0 to 65535 )
        ''' <summary>
        ''' Raw value bytes; ReDim (0 To TlvLength − 1) makes an empty array when the length is 0.
        ''' </summary>
        Dim TlvValue() As Byte
        ''' <summary>
        ''' Makes a one-byte TLV; the login frame uses it for type &amp;H4A with value 1.
        ''' </summary>
        Public Sub SetByteValue(ByVal INtype As UShort, ByVal INData As Byte)
            TlvType = INtype
            TlvLength = 1
            ReDim TlvValue(0)
            TlvValue(0) = INData
        End Sub
        ''' <summary>
        ''' Stores the text as ASCII bytes and takes the length from Len(Text). An empty string
        ''' gives a zero-length TLV, which is how the &amp;H4B and &amp;H4C entries are built.
        ''' </summary>
        Public Sub SetStringValue(ByVal INtype As UShort, ByVal Text As String)
            TlvType = INtype
            TlvLength = Len(Text)
            TlvValue = System.Text.Encoding.ASCII.GetBytes(Text)
        End Sub
        ''' <summary>
        ''' Two-byte big-endian value; for example &amp;H17F2 becomes {&amp;H17, &amp;HF2} with
        ''' TlvLength 2.
        ''' </summary>
        Public Sub SetUInt16Value(ByVal INtype As UShort, ByVal INData As UShort)
            TlvType = INtype
            TlvLength = 2
            TlvValue = UInt16ToBytes(INData)
        End Sub
        ''' <summary>
        ''' Four-byte value via UInt32ToBytes; for example &amp;H7538 becomes {0, 0, &amp;H75,
        ''' &amp;H38} with TlvLength 4.
        ''' </summary>
        Public Sub SetUInt32Value(ByVal INtype As UShort, ByVal INData As UInt32)
            TlvType = INtype
            TlvLength = 4
            TlvValue = UInt32ToBytes(INData)
        End Sub
        ''' <summary>
        ''' TlvValue refers to the caller's array itself, so later changes to block also show in
        ''' this TLV. TlvLength comes from block.Length.
        ''' </summary>
        Public Sub SetBlockValue(ByVal InType As UShort, ByVal block As Byte())
            TlvType = InType
            TlvLength = block.Length
            TlvValue = block
        End Sub
        ''' <summary>
        ''' Reads a single TLV: type at start, length at start + 2, and value bytes from start + 4.
        ''' </summary>
        Public Sub New(ByVal INData As Byte(), ByVal start As UShort)
            TlvType = ReadUInt16(INData, start)
            TlvLength = ReadUInt16(INData, start + 2)
            ' An index error from a short buffer is swallowed. The value then keeps its declared
            ' size, with zeros in the bytes that could not be copied.
            Try
                ReDim TlvValue(0 To TlvLength - 1)
                For i = 0 To TlvLength - 1
                    TlvValue(i) = INData(start + i + 4)
                Next
            Catch
            End Try
        End Sub
    End Structure

    ''' <summary>
    ''' Forty-eight selectors, Capability0 to Capability47 with values 0 to &amp;H2F. They are used
    ''' only to choose a 16-byte block in GetCapability.
    ''' </summary>
    Private Enum Capability As Integer
        Capability0 = &H0
        Capability1 = &H1
        Capability2 = &H2
        Capability3 = &H3
        Capability4 = &H4
        Capability5 = &H5
        Capability6 = &H6
        Capability7 = &H7
        Capability8 = &H8
        Capability9 = &H9
        Capability10 = &HA
        Capability11 = &HB
        Capability12 = &HC
        Capability13 = &HD
        Capability14 = &HE
        Capability15 = &HF
        Capability16 = &H10
        Capability17 = &H11
        Capability18 = &H12
        Capability19 = &H13
        Capability20 = &H14
        Capability21 = &H15
        Capability22 = &H16
        Capability23 = &H17
        Capability24 = &H18
        Capability25 = &H19
        Capability26 = &H1A
        Capability27 = &H1B
        Capability28 = &H1C
        Capability29 = &H1D
        Capability30 = &H1E
        Capability31 = &H1F
        Capability32 = &H20
        Capability33 = &H21
        Capability34 = &H22
        Capability35 = &H23
        Capability36 = &H24
        Capability37 = &H25
        Capability38 = &H26
        Capability39 = &H27
        Capability40 = &H28
        Capability41 = &H29
        Capability42 = &H2A
        Capability43 = &H2B
        Capability44 = &H2C
        Capability45 = &H2D
        Capability46 = &H2E
        Capability47 = &H2F
    End Enum

    ''' <summary>
    ''' Signatures of the events below. Each carries only strings or a UserStatus, so handlers get
    ''' no raw frame data.
    ''' </summary>
    Public Delegate Sub CompletedHandler()
    Public Delegate Sub StatusHandler(ByVal uin As String, ByVal status As UserStatus)
    Public Delegate Sub BuddyHandler(ByVal UIN As String)
    Public Delegate Sub OnlineHandler()
    Public Delegate Sub MessageHandler(ByVal uin As String, ByVal message As String)
    Public Delegate Sub InfoHandler(ByVal MSG As String)
    Public Delegate Sub ErrorHandler(ByVal Description As String)

    ''' <summary>
    ''' Raised when a family 11, subtype 2 SNAC arrives, which also sets StatusText to the online
    ''' text.
    ''' </summary>
    Public Event Online As OnlineHandler
    ''' <summary>
    ''' Raised on connect failure, on a frame-assembly error, for a TLV 8 error code in the login
    ''' reply, and for any exception inside ProcessFlap.
    ''' </summary>
    Public Event Failed As ErrorHandler
    ''' <summary>
    ''' Raised once per decoded text from format 1 (TLV 2 / &amp;H101) or format 2 (TLV 5 /
    ''' &amp;H2711) messages, after NUL removal and the InputFilter calls.
    ''' </summary>
    Public Event MessageReceived As MessageHandler
    Public Event InfoReceived As InfoHandler
    ''' <summary>
    ''' Raised with the text taken from a family &amp;H13, subtype &amp;H1C reply.
    ''' </summary>
    Public Event BuddyUpdated As BuddyHandler
    ''' <summary>
    ''' Raised after Failed when Connect throws, and after each TLV 8 error in the login reply.
    ''' </summary>
    Public Event Disconnected As CompletedHandler
    ''' <summary>
    ''' Raised with UserStatus.Offline and the name read from a family 3, subtype &amp;HC SNAC.
    ''' </summary>
    Public Event StatusChanged As StatusHandler
    ''' <summary>
    ''' Host and Port are used only by Connect; the second connection takes its host and port from
    ''' TLV 5 of the login reply.
    ''' </summary>
    Public Port As Integer = 5190
    Public Host As String = "login.icq.com"
    ''' <summary>
    ''' Uin and Password must be set before Connect, because the key request and login frame read
    ''' them while the handshake runs.
    ''' </summary>
    Public Uin As String = ""
    Public Password As String = ""
    ''' <summary>
    ''' Besides being shown to the user, the exact reconnect text stored here selects the cookie
    ''' path when the server-ready frame arrives.
    ''' </summary>
    Public StatusText As String
    ''' <summary>
    ''' Appended as the last part of the input to the login MD5 hash in BuildLoginFrame.
    ''' </summary>
    Private Const AOLIMString As String = "AOL Instant Messenger (SM)"
    Private Const Version As Long = 1000581711912
    ''' <summary>
    ''' Reset to 10 by BuildHelloFrame and copied into Sequence by every builder. The family
    ''' &amp;H15, subtype 3 branch adds to it.
    ''' </summary>
    Private flapSequence As Int64

    ''' <summary>
    ''' Text from the family &amp;H17, subtype 7 reply. It prefixes the login hash input and is also
    ''' passed to GetErrorText and compared with "utf-8" in the message branch.
    ''' </summary>
    Private coding As String
    ''' <summary>
    ''' Starts as a 256-byte buffer and is replaced by the TLV 6 value array from the login reply.
    ''' </summary>
    Private authCookie(0 To 255) As Byte
    ''' <summary>
    ''' The status passed to Connect.
    ''' </summary>
    Private flapStatus As UserStatus
    ''' <summary>
    ''' Capability TLV (type 5) that the family 1, subtype &amp;H13 branch fills with 16-byte blocks
    ''' before BuildCapabilitiesFrame sends its bytes.
    ''' </summary>
    Private tlv_func As Tlv
    ''' <summary>
    ''' Received bytes that do not yet form a complete frame. The list persists between DataReceived
    ''' calls, so a frame split across TCP reads is completed by later data.
    ''' </summary>
    Private flapCache As List(Of Byte) = New List(Of Byte)

    ''' <summary>
    ''' WithEvents ties cli_DataReceived to whichever TcpTransport cli holds. Assigning a new
    ''' instance during the reconnect moves the handler to it.
    ''' </summary>
    Private WithEvents cli As TcpTransport

    ''' <summary>
    ''' Returns a new 16-byte array for each Capability value and Nothing for any other value, so
    ''' callers can change the result without affecting later calls. Capability6 and Capability16
    ''' return identical bytes, as do Capability27 and Capability37.
    ''' </summary>
    Private Function GetCapability(ByVal capa As Capability) As Byte()
        Select Case capa
            Case Capability.Capability0
                Dim LocalByteArray(15) As Byte
                LocalByteArray(0) = 9
                LocalByteArray(1) = 70
                LocalByteArray(2) = 19
                LocalByteArray(3) = 68
                LocalByteArray(4) = 76
                LocalByteArray(5) = 127
                LocalByteArray(6) = 17
                LocalByteArray(7) = 209
                LocalByteArray(8) = 130
                LocalByteArray(9) = 34
                LocalByteArray(10) = 68
                LocalByteArray(11) = 69
                LocalByteArray(12) = 83
                LocalByteArray(13) = 84
                LocalByteArray(14) = 0
                LocalByteArray(15) = 0
                Return LocalByteArray

            Case Capability.Capability1
                Dim LocalByteArray(15) As Byte
                LocalByteArray(0) = &H97
                LocalByteArray(1) = &HB1
                LocalByteArray(2) = &H27
                LocalByteArray(3) = &H51
                LocalByteArray(4) = &H24
                LocalByteArray(5) = &H3C
                LocalByteArray(6) = &H43
                LocalByteArray(7) = &H34
                LocalByteArray(8) = &HAD
                LocalByteArray(9) = &H22
                LocalByteArray(10) = &HD6
                LocalByteArray(11) = &HAB
                LocalByteArray(12) = &HF7
                LocalByteArray(13) = &H3F
                LocalByteArray(14) = &H14
                LocalByteArray(15) = &H92
                Return LocalByteArray

            Case Capability.Capability2
                Dim LocalByteArray(15) As Byte
                LocalByteArray(0) = &H9
                LocalByteArray(1) = &H46
                LocalByteArray(2) = &H13
                LocalByteArray(3) = &H4E
                LocalByteArray(4) = &H4C
                LocalByteArray(5) = &H7F
                LocalByteArray(6) = &H11
                LocalByteArray(7) = &HD1
                LocalByteArray(8) = &H82
                LocalByteArray(9) = &H22
                LocalByteArray(10) = &H44
                LocalByteArray(11) = &H45
                LocalByteArray(12) = &H53
                LocalByteArray(13) = &H54
                LocalByteArray(14) = &H0
                LocalByteArray(15) = &H0
                Return LocalByteArray

            Case Capability.Capability3
                Dim LocalByteArray(15) As Byte
                LocalByteArray(0) = &H9
                LocalByteArray(1) = &H46
                LocalByteArray(2) = &H13
                LocalByteArray(3) = &H49
                LocalByteArray(4) = &H4C
                LocalByteArray(5) = &H7F
                LocalByteArray(6) = &H11
                LocalByteArray(7) = &HD1
                LocalByteArray(8) = &H82
                LocalByteArray(9) = &H22
                LocalByteArray(10) = &H44
                LocalByteArray(11) = &H45
                LocalByteArray(12) = &H53
                LocalByteArray(13) = &H54
                LocalByteArray(14) = &H0
                LocalByteArray(15) = &H0
                Return LocalByteArray

            Case Capability.Capability4
                Dim LocalByteArray(15) As Byte
                LocalByteArray(0) = &H2E
                LocalByteArray(1) = &H7A
                LocalByteArray(2) = &H64
                LocalByteArray(3) = &H75
                LocalByteArray(4) = &HFA
                LocalByteArray(5) = &HDF
                LocalByteArray(6) = &H4D
                LocalByteArray(7) = &HC8
                LocalByteArray(8) = &H88
                LocalByteArray(9) = &H6F
                LocalByteArray(10) = &HEA
                LocalByteArray(11) = &H35
                LocalByteArray(12) = &H95
                LocalByteArray(13) = &HFD
                LocalByteArray(14) = &HB6
                LocalByteArray(15) = &HDF
                Return LocalByteArray

            Case Capability.Capability5
                Dim LocalByteArray(15) As Byte
                LocalByteArray(0) = &H9
                LocalByteArray(1) = &H46
                LocalByteArray(2) = &H14
                LocalByteArray(3) = &H49
                LocalByteArray(4) = &H4C
                LocalByteArray(5) = &H7F
                LocalByteArray(6) = &H11
                LocalByteArray(7) = &HD1
                LocalByteArray(8) = &H82
                LocalByteArray(9) = &H22
                LocalByteArray(10) = &H44
                LocalByteArray(11) = &H55
                LocalByteArray(12) = &H53
                LocalByteArray(13) = &H54
                LocalByteArray(14) = &H0
                LocalByteArray(15) = &H0
                Return LocalByteArray

            Case Capability.Capability6
                Dim LocalByteArray(15) As Byte
                LocalByteArray(0) = &H10
                LocalByteArray(1) = &HCF
                LocalByteArray(2) = &H40
                LocalByteArray(3) = &HD1
                LocalByteArray(4) = &H4C
                LocalByteArray(5) = &H7F
                LocalByteArray(6) = &H11
                LocalByteArray(7) = &HD1
                LocalByteArray(8) = &H82
                LocalByteArray(9) = &H22
                LocalByteArray(10) = &H44
                LocalByteArray(11) = &H45
                LocalByteArray(12) = &H53
                LocalByteArray(13) = &H54
                LocalByteArray(14) = &H0
                LocalByteArray(15) = &H0
                Return LocalByteArray

            Case Capability.Capability7
                Dim LocalByteArray(15) As Byte
                LocalByteArray(0) = &H17
                LocalByteArray(1) = &H8C
                LocalByteArray(2) = &H2D
                LocalByteArray(3) = &H9B
                LocalByteArray(4) = &HDA
                LocalByteArray(5) = &HA5
                LocalByteArray(6) = &H45
                LocalByteArray(7) = &HBB
                LocalByteArray(8) = &H8D
                LocalByteArray(9) = &HDB
                LocalByteArray(10) = &HF3
                LocalByteArray(11) = &HBD
                LocalByteArray(12) = &HBD
                LocalByteArray(13) = &H53
                LocalByteArray(14) = &HA1
                LocalByteArray(15) = &HA
                Return LocalByteArray

            Case Capability.Capability8
                Dim LocalByteArray(15) As Byte
                LocalByteArray(0) = &H7E
                LocalByteArray(1) = &H11
                LocalByteArray(2) = &HB7
                LocalByteArray(3) = &H78
                LocalByteArray(4) = &HA3
                LocalByteArray(5) = &H53
                LocalByteArray(6) = &H49
                LocalByteArray(7) = &H26
                LocalByteArray(8) = &HA8
                LocalByteArray(9) = &H2
                LocalByteArray(10) = &H44
                LocalByteArray(11) = &H73
                LocalByteArray(12) = &H52
                LocalByteArray(13) = &H8
                LocalByteArray(14) = &HC4
                LocalByteArray(15) = &H2A
                Return LocalByteArray

            Case Capability.Capability9
                Dim LocalByteArray(15) As Byte
                LocalByteArray(0) = &H74
                LocalByteArray(1) = &HED
                LocalByteArray(2) = &HC3
                LocalByteArray(3) = &H36
                LocalByteArray(4) = &H44
                LocalByteArray(5) = &HDF
                LocalByteArray(6) = &H48
                LocalByteArray(7) = &H5B
                LocalByteArray(8) = &H8B
                LocalByteArray(9) = &H1C
                LocalByteArray(10) = &H67
                LocalByteArray(11) = &H1A
                LocalByteArray(12) = &H1F
                LocalByteArray(13) = &H86
                LocalByteArray(14) = &H9
                LocalByteArray(15) = &H9F
                Return LocalByteArray

            Case Capability.Capability10
                Dim LocalByteArray(15) As Byte
                LocalByteArray(0) = &HB2
                LocalByteArray(1) = &HEC
                LocalByteArray(2) = &H8F
                LocalByteArray(3) = &H16
                LocalByteArray(4) = &H7C
                LocalByteArray(5) = &H6F
                LocalByteArray(6) = &H45
                LocalByteArray(7) = &H1B
                LocalByteArray(8) = &HBD
                LocalByteArray(9) = &H79
                LocalByteArray(10) = &HDC
                LocalByteArray(11) = &H58
                LocalByteArray(12) = &H49
                LocalByteArray(13) = &H78
                LocalByteArray(14) = &H88
                LocalByteArray(15) = &HB9
                Return LocalByteArray

            Case Capability.Capability11
                Dim LocalByteArray(15) As Byte
                LocalByteArray(0) = &H9
                LocalByteArray(1) = &H46
                LocalByteArray(2) = &H0
                LocalByteArray(3) = &H0
                LocalByteArray(4) = &H4C
                LocalByteArray(5) = &H7F
                LocalByteArray(6) = &H11
                LocalByteArray(7) = &HD1
                LocalByteArray(8) = &H82
                LocalByteArray(9) = &H22
                LocalByteArray(10) = &H44
                LocalByteArray(11) = &H45
                LocalByteArray(12) = &H53
                LocalByteArray(13) = &H54
                LocalByteArray(14) = &H0
                LocalByteArray(15) = &H0
                Return LocalByteArray

            Case Capability.Capability12
                Dim LocalByteArray(15) As Byte
                LocalByteArray(0) = &H56
                LocalByteArray(1) = &H3F
                LocalByteArray(2) = &HC8
                LocalByteArray(3) = &H9
                LocalByteArray(4) = &HB
                LocalByteArray(5) = &H6F
                LocalByteArray(6) = &H41
                LocalByteArray(7) = &HBD
                LocalByteArray(8) = &H9F
                LocalByteArray(9) = &H79
                LocalByteArray(10) = &H42
                LocalByteArray(11) = &H26
                LocalByteArray(12) = &H9
                LocalByteArray(13) = &HDF
                LocalByteArray(14) = &HA2
                LocalByteArray(15) = &HF3
                Return LocalByteArray

            Case Capability.Capability13
                Dim LocalByteArray(15) As Byte
                LocalByteArray(0) = &H67
                LocalByteArray(1) = &H36
                LocalByteArray(2) = &H15
                LocalByteArray(3) = &H15
                LocalByteArray(4) = &H61
                LocalByteArray(5) = &H2D
                LocalByteArray(6) = &H4C
                LocalByteArray(7) = &H7
                LocalByteArray(8) = &H8F
                LocalByteArray(9) = &H3D
                LocalByteArray(10) = &HBD
                LocalByteArray(11) = &HE6
                LocalByteArray(12) = &H40
                LocalByteArray(13) = &H8E
                LocalByteArray(14) = &HA0
                LocalByteArray(15) = &H41
                Return LocalByteArray

            Case Capability.Capability14
                Dim LocalByteArray(15) As Byte
                LocalByteArray(0) = &HE3
                LocalByteArray(1) = &H62
                LocalByteArray(2) = &HC1
                LocalByteArray(3) = &HE9
                LocalByteArray(4) = &H12
                LocalByteArray(5) = &H1A
                LocalByteArray(6) = &H4B
                LocalByteArray(7) = &H94
                LocalByteArray(8) = &HA6
                LocalByteArray(9) = &H26
                LocalByteArray(10) = &H7A
                LocalByteArray(11) = &H74
                LocalByteArray(12) = &HDE
                LocalByteArray(13) = &H24
                LocalByteArray(14) = &H27
                LocalByteArray(15) = &HD
                Return LocalByteArray

            Case Capability.Capability15
                Dim LocalByteArray(15) As Byte
                LocalByteArray(0) = &HA0
                LocalByteArray(1) = &HE9
                LocalByteArray(2) = &H3F
                LocalByteArray(3) = &H37
                LocalByteArray(4) = &H4C
                LocalByteArray(5) = &H7F
                LocalByteArray(6) = &H11
                LocalByteArray(7) = &HD1
                LocalByteArray(8) = &H82
                LocalByteArray(9) = &H22
                LocalByteArray(10) = &H44
                LocalByteArray(11) = &H45
                LocalByteArray(12) = &H53
                LocalByteArray(13) = &H54
                LocalByteArray(14) = &H0
                LocalByteArray(15) = &H0
                Return LocalByteArray

            Case Capability.Capability16
                Dim LocalByteArray(15) As Byte
                LocalByteArray(0) = &H10
                LocalByteArray(1) = &HCF
                LocalByteArray(2) = &H40
                LocalByteArray(3) = &HD1
                LocalByteArray(4) = &H4C
                LocalByteArray(5) = &H7F
                LocalByteArray(6) = &H11
                LocalByteArray(7) = &HD1
                LocalByteArray(8) = &H82
                LocalByteArray(9) = &H22
                LocalByteArray(10) = &H44
                LocalByteArray(11) = &H45
                LocalByteArray(12) = &H53
                LocalByteArray(13) = &H54
                LocalByteArray(14) = &H0
                LocalByteArray(15) = &H0
                Return LocalByteArray

            Case Capability.Capability17
                Dim LocalByteArray(15) As Byte
                LocalByteArray(0) = &HA7
                LocalByteArray(1) = &HE4
                LocalByteArray(2) = &HA
                LocalByteArray(3) = &H96
                LocalByteArray(4) = &HB3
                LocalByteArray(5) = &HA0
                LocalByteArray(6) = &H47
                LocalByteArray(7) = &H9A
                LocalByteArray(8) = &HB8
                LocalByteArray(9) = &H45
                LocalByteArray(10) = &HC9
                LocalByteArray(11) = &HE4
                LocalByteArray(12) = &H67
                LocalByteArray(13) = &HC5
                LocalByteArray(14) = &H6B
                LocalByteArray(15) = &H1F
                Return LocalByteArray

            Case Capability.Capability18
                Dim LocalByteArray(15) As Byte
                LocalByteArray(0) = &H0
                LocalByteArray(1) = &HE7
                LocalByteArray(2) = &HE0
                LocalByteArray(3) = &HDF
                LocalByteArray(4) = &HA9
                LocalByteArray(5) = &HD0
                LocalByteArray(6) = &H4F
                LocalByteArray(7) = &HE1
                LocalByteArray(8) = &H91
                LocalByteArray(9) = &H62
                LocalByteArray(10) = &HC8
                LocalByteArray(11) = &H90
                LocalByteArray(12) = &H9A
                LocalByteArray(13) = &H13
                LocalByteArray(14) = &H2A
                LocalByteArray(15) = &H1B
                Return LocalByteArray

            Case Capability.Capability19
                Dim LocalByteArray(15) As Byte
                LocalByteArray(0) = &H4C
                LocalByteArray(1) = &H6B
                LocalByteArray(2) = &H90
                LocalByteArray(3) = &HA3
                LocalByteArray(4) = &H3D
                LocalByteArray(5) = &H2D
                LocalByteArray(6) = &H48
                LocalByteArray(7) = &HE
                LocalByteArray(8) = &H89
                LocalByteArray(9) = &HD6
                LocalByteArray(10) = &H2E
                LocalByteArray(11) = &H4B
                LocalByteArray(12) = &H2C
                LocalByteArray(13) = &H10
                LocalByteArray(14) = &HD9
                LocalByteArray(15) = &H9F
                Return LocalByteArray

            Case Capability.Capability20
                Dim LocalByteArray(15) As Byte
                LocalByteArray(0) = &H53
                LocalByteArray(1) = &H49
                LocalByteArray(2) = &H4D
                LocalByteArray(3) = &H50
                LocalByteArray(4) = &H53
                LocalByteArray(5) = &H49
                LocalByteArray(6) = &H4D
                LocalByteArray(7) = &H50
                LocalByteArray(8) = &H53
                LocalByteArray(9) = &H49
                LocalByteArray(10) = &H4D
                LocalByteArray(11) = &H50
                LocalByteArray(12) = &H53
                LocalByteArray(13) = &H49
                LocalByteArray(14) = &H4D
                LocalByteArray(15) = &H50
                Return LocalByteArray

            Case Capability.Capability21
                Dim LocalByteArray(15) As Byte
                LocalByteArray(0) = &H53
                LocalByteArray(1) = &H49
                LocalByteArray(2) = &H4D
                LocalByteArray(3) = &H50
                LocalByteArray(4) = &H5F
                LocalByteArray(5) = &H50
                LocalByteArray(6) = &H52
                LocalByteArray(7) = &H4F
                LocalByteArray(8) = &H53
                LocalByteArray(9) = &H49
                LocalByteArray(10) = &H4D
                LocalByteArray(11) = &H50
                LocalByteArray(12) = &H5F
                LocalByteArray(13) = &H50
                LocalByteArray(14) = &H52
                LocalByteArray(15) = &H4F
                Return LocalByteArray

            Case Capability.Capability22
                Dim LocalByteArray(15) As Byte
                LocalByteArray(0) = &H97
                LocalByteArray(1) = &HB1
                LocalByteArray(2) = &H27
                LocalByteArray(3) = &H51
                LocalByteArray(4) = &H24
                LocalByteArray(5) = &H3C
                LocalByteArray(6) = &H43
                LocalByteArray(7) = &H34
                LocalByteArray(8) = &HAD
                LocalByteArray(9) = &H22
                LocalByteArray(10) = &HD6
                LocalByteArray(11) = &HAB
                LocalByteArray(12) = &HF7
                LocalByteArray(13) = &H3F
                LocalByteArray(14) = &H14
                LocalByteArray(15) = &H9
                Return LocalByteArray

            Case Capability.Capability23
                Dim LocalByteArray(15) As Byte
                LocalByteArray(0) = &HF2
                LocalByteArray(1) = &HE7
                LocalByteArray(2) = &HC7
                LocalByteArray(3) = &HF4
                LocalByteArray(4) = &HFE
                LocalByteArray(5) = &HAD
                LocalByteArray(6) = &H4D
                LocalByteArray(7) = &HFB
                LocalByteArray(8) = &HB2
                LocalByteArray(9) = &H35
                LocalByteArray(10) = &H36
                LocalByteArray(11) = &H79
                LocalByteArray(12) = &H8B
                LocalByteArray(13) = &HDF
                LocalByteArray(14) = &H0
                LocalByteArray(15) = &H0
                Return LocalByteArray

            Case Capability.Capability24
                Dim LocalByteArray(15) As Byte
                LocalByteArray(0) = &H9
                LocalByteArray(1) = &H49
                LocalByteArray(2) = &H13
                LocalByteArray(3) = &H44
                LocalByteArray(4) = &H4C
                LocalByteArray(5) = &H7F
                LocalByteArray(6) = &H11
                LocalByteArray(7) = &HD1
                LocalByteArray(8) = &H82
                LocalByteArray(9) = &H22
                LocalByteArray(10) = &H44
                LocalByteArray(11) = &H45
                LocalByteArray(12) = &H53
                LocalByteArray(13) = &H54
                LocalByteArray(14) = &H0
                LocalByteArray(15) = &H0
                Return LocalByteArray

            Case Capability.Capability25
                Dim LocalByteArray(15) As Byte
                LocalByteArray(0) = &HDD
                LocalByteArray(1) = &H16
                LocalByteArray(2) = &HF2
                LocalByteArray(3) = &H2
                LocalByteArray(4) = &H84
                LocalByteArray(5) = &HE6
                LocalByteArray(6) = &H11
                LocalByteArray(7) = &HD4
                LocalByteArray(8) = &H90
                LocalByteArray(9) = &HDB
                LocalByteArray(10) = &H0
                LocalByteArray(11) = &H10
                LocalByteArray(12) = &H4B
                LocalByteArray(13) = &H9B
                LocalByteArray(14) = &H4B
                LocalByteArray(15) = &H7D
                Return LocalByteArray

            Case Capability.Capability26
                Dim LocalByteArray(15) As Byte
                LocalByteArray(0) = &H9
                LocalByteArray(1) = &H49
                LocalByteArray(2) = &H13
                LocalByteArray(3) = &H49
                LocalByteArray(4) = &H4C
                LocalByteArray(5) = &H7F
                LocalByteArray(6) = &H11
                LocalByteArray(7) = &HD1
                LocalByteArray(8) = &H82
                LocalByteArray(9) = &H22
                LocalByteArray(10) = &H44
                LocalByteArray(11) = &H45
                LocalByteArray(12) = &H53
                LocalByteArray(13) = &H54
                LocalByteArray(14) = &H0
                LocalByteArray(15) = &H0
                Return LocalByteArray

            Case Capability.Capability27
                Dim LocalByteArray(15) As Byte
                LocalByteArray(0) = &H9
                LocalByteArray(1) = &H46
                LocalByteArray(2) = &H13
                LocalByteArray(3) = &H41
                LocalByteArray(4) = &H4C
                LocalByteArray(5) = &H7F
                LocalByteArray(6) = &H11
                LocalByteArray(7) = &HD1
                LocalByteArray(8) = &H82
                LocalByteArray(9) = &H22
                LocalByteArray(10) = &H44
                LocalByteArray(11) = &H45
                LocalByteArray(12) = &H53
                LocalByteArray(13) = &H54
                LocalByteArray(14) = &H0
                LocalByteArray(15) = &H0
                Return LocalByteArray

            Case Capability.Capability28
                Dim LocalByteArray(15) As Byte
                LocalByteArray(0) = &H9
                LocalByteArray(1) = &H46
                LocalByteArray(2) = &H13
                LocalByteArray(3) = &H42
                LocalByteArray(4) = &H4C
                LocalByteArray(5) = &H7F
                LocalByteArray(6) = &H11
                LocalByteArray(7) = &HD1
                LocalByteArray(8) = &H82
                LocalByteArray(9) = &H22
                LocalByteArray(10) = &H44
                LocalByteArray(11) = &H45
                LocalByteArray(12) = &H53
                LocalByteArray(13) = &H54
                LocalByteArray(14) = &H0
                LocalByteArray(15) = &H0
                Return LocalByteArray

            Case Capability.Capability29
                Dim LocalByteArray(15) As Byte
                LocalByteArray(0) = &H9
                LocalByteArray(1) = &H46
                LocalByteArray(2) = &H13
                LocalByteArray(3) = &H43
                LocalByteArray(4) = &H4C
                LocalByteArray(5) = &H7F
                LocalByteArray(6) = &H11
                LocalByteArray(7) = &HD1
                LocalByteArray(8) = &H82
                LocalByteArray(9) = &H22
                LocalByteArray(10) = &H44
                LocalByteArray(11) = &H45
                LocalByteArray(12) = &H53
                LocalByteArray(13) = &H54
                LocalByteArray(14) = &H0
                LocalByteArray(15) = &H0
                Return LocalByteArray

            Case Capability.Capability30
                Dim LocalByteArray(15) As Byte
                LocalByteArray(0) = &H9
                LocalByteArray(1) = &H46
                LocalByteArray(2) = &H13
                LocalByteArray(3) = &H46
                LocalByteArray(4) = &H4C
                LocalByteArray(5) = &H7F
                LocalByteArray(6) = &H11
                LocalByteArray(7) = &HD1
                LocalByteArray(8) = &H82
                LocalByteArray(9) = &H22
                LocalByteArray(10) = &H44
                LocalByteArray(11) = &H45
                LocalByteArray(12) = &H53
                LocalByteArray(13) = &H54
                LocalByteArray(14) = &H0
                LocalByteArray(15) = &H0
                Return LocalByteArray

            Case Capability.Capability31
                Dim LocalByteArray(15) As Byte
                LocalByteArray(0) = &H9
                LocalByteArray(1) = &H46
                LocalByteArray(2) = &H13
                LocalByteArray(3) = &H45
                LocalByteArray(4) = &H4C
                LocalByteArray(5) = &H7F
                LocalByteArray(6) = &H11
                LocalByteArray(7) = &HD1
                LocalByteArray(8) = &H82
                LocalByteArray(9) = &H22
                LocalByteArray(10) = &H44
                LocalByteArray(11) = &H45
                LocalByteArray(12) = &H53
                LocalByteArray(13) = &H54
                LocalByteArray(14) = &H0
                LocalByteArray(15) = &H0
                Return LocalByteArray

            Case Capability.Capability32
                Dim LocalByteArray(15) As Byte
                LocalByteArray(0) = &H9
                LocalByteArray(1) = &H46
                LocalByteArray(2) = &H13
                LocalByteArray(3) = &H47
                LocalByteArray(4) = &H4C
                LocalByteArray(5) = &H7F
                LocalByteArray(6) = &H11
                LocalByteArray(7) = &HD1
                LocalByteArray(8) = &H82
                LocalByteArray(9) = &H22
                LocalByteArray(10) = &H44
                LocalByteArray(11) = &H45
                LocalByteArray(12) = &H53
                LocalByteArray(13) = &H54
                LocalByteArray(14) = &H0
                LocalByteArray(15) = &H0
                Return LocalByteArray

            Case Capability.Capability33
                Dim LocalByteArray(15) As Byte
                LocalByteArray(0) = &H9
                LocalByteArray(1) = &H46
                LocalByteArray(2) = &H13
                LocalByteArray(3) = &H48
                LocalByteArray(4) = &H4C
                LocalByteArray(5) = &H7F
                LocalByteArray(6) = &H11
                LocalByteArray(7) = &HD1
                LocalByteArray(8) = &H82
                LocalByteArray(9) = &H22
                LocalByteArray(10) = &H44
                LocalByteArray(11) = &H45
                LocalByteArray(12) = &H53
                LocalByteArray(13) = &H54
                LocalByteArray(14) = &H0
                LocalByteArray(15) = &H0
                Return LocalByteArray

            Case Capability.Capability34
                Dim LocalByteArray(15) As Byte
                LocalByteArray(0) = &H9
                LocalByteArray(1) = &H46
                LocalByteArray(2) = &H13
                LocalByteArray(3) = &H4A
                LocalByteArray(4) = &H4C
                LocalByteArray(5) = &H7F
                LocalByteArray(6) = &H11
                LocalByteArray(7) = &HD1
                LocalByteArray(8) = &H82
                LocalByteArray(9) = &H22
                LocalByteArray(10) = &H44
                LocalByteArray(11) = &H45
                LocalByteArray(12) = &H53
                LocalByteArray(13) = &H54
                LocalByteArray(14) = &H0
                LocalByteArray(15) = &H0
                Return LocalByteArray

            Case Capability.Capability35
                Dim LocalByteArray(15) As Byte
                LocalByteArray(0) = &H9
                LocalByteArray(1) = &H46
                LocalByteArray(2) = &H13
                LocalByteArray(3) = &H4B
                LocalByteArray(4) = &H4C
                LocalByteArray(5) = &H7F
                LocalByteArray(6) = &H11
                LocalByteArray(7) = &HD1
                LocalByteArray(8) = &H82
                LocalByteArray(9) = &H22
                LocalByteArray(10) = &H44
                LocalByteArray(11) = &H45
                LocalByteArray(12) = &H53
                LocalByteArray(13) = &H54
                LocalByteArray(14) = &H0
                LocalByteArray(15) = &H0
                Return LocalByteArray

            Case Capability.Capability36
                Dim LocalByteArray(15) As Byte
                LocalByteArray(0) = &H9
                LocalByteArray(1) = &H46
                LocalByteArray(2) = &H13
                LocalByteArray(3) = &H4D
                LocalByteArray(4) = &H4C
                LocalByteArray(5) = &H7F
                LocalByteArray(6) = &H11
                LocalByteArray(7) = &HD1
                LocalByteArray(8) = &H82
                LocalByteArray(9) = &H22
                LocalByteArray(10) = &H44
                LocalByteArray(11) = &H45
                LocalByteArray(12) = &H53
                LocalByteArray(13) = &H54
                LocalByteArray(14) = &H0
                LocalByteArray(15) = &H0
                Return LocalByteArray

            Case Capability.Capability37
                Dim LocalByteArray(15) As Byte
                LocalByteArray(0) = &H9
                LocalByteArray(1) = &H46
                LocalByteArray(2) = &H13
                LocalByteArray(3) = &H41
                LocalByteArray(4) = &H4C
                LocalByteArray(5) = &H7F
                LocalByteArray(6) = &H11
                LocalByteArray(7) = &HD1
                LocalByteArray(8) = &H82
                LocalByteArray(9) = &H22
                LocalByteArray(10) = &H44
                LocalByteArray(11) = &H45
                LocalByteArray(12) = &H53
                LocalByteArray(13) = &H54
                LocalByteArray(14) = &H0
                LocalByteArray(15) = &H0
                Return LocalByteArray

            Case Capability.Capability38
                Dim LocalByteArray(15) As Byte
                LocalByteArray(0) = &H74
                LocalByteArray(1) = &H8F
                LocalByteArray(2) = &H24
                LocalByteArray(3) = &H20
                LocalByteArray(4) = &H62
                LocalByteArray(5) = &H87
                LocalByteArray(6) = &H11
                LocalByteArray(7) = &HD1
                LocalByteArray(8) = &H82
                LocalByteArray(9) = &H22
                LocalByteArray(10) = &H44
                LocalByteArray(11) = &H45
                LocalByteArray(12) = &H53
                LocalByteArray(13) = &H54
                LocalByteArray(14) = &H0
                LocalByteArray(15) = &H0
                Return LocalByteArray

            Case Capability.Capability39
                Dim LocalByteArray(15) As Byte
                LocalByteArray(0) = &H16
                LocalByteArray(1) = &HE8
                LocalByteArray(2) = &HB8
                LocalByteArray(3) = &HB
                LocalByteArray(4) = &HC7
                LocalByteArray(5) = &HB5
                LocalByteArray(6) = &H47
                LocalByteArray(7) = &HDE
                LocalByteArray(8) = &H9A
                LocalByteArray(9) = &H3A
                LocalByteArray(10) = &H5C
                LocalByteArray(11) = &H5F
                LocalByteArray(12) = &HDD
                LocalByteArray(13) = &HCB
                LocalByteArray(14) = &H2B
                LocalByteArray(15) = &H32
                Return LocalByteArray

            Case Capability.Capability40
                Dim LocalByteArray(15) As Byte
                LocalByteArray(0) = &HB6
                LocalByteArray(1) = &H7
                LocalByteArray(2) = &H43
                LocalByteArray(3) = &H78
                LocalByteArray(4) = &HF5
                LocalByteArray(5) = &HC
                LocalByteArray(6) = &H4A
                LocalByteArray(7) = &HC7
                LocalByteArray(8) = &H90
                LocalByteArray(9) = &H92
                LocalByteArray(10) = &H59
                LocalByteArray(11) = &H38
                LocalByteArray(12) = &H50
                LocalByteArray(13) = &H2D
                LocalByteArray(14) = &H5
                LocalByteArray(15) = &H91
                Return LocalByteArray

            Case Capability.Capability41
                Dim LocalByteArray(15) As Byte
                LocalByteArray(0) = &H59
                LocalByteArray(1) = &HC9
                LocalByteArray(2) = &HE7
                LocalByteArray(3) = &H11
                LocalByteArray(4) = &H68
                LocalByteArray(5) = &HE5
                LocalByteArray(6) = &H4C
                LocalByteArray(7) = &HF3
                LocalByteArray(8) = &HB2
                LocalByteArray(9) = &HAC
                LocalByteArray(10) = &HA0
                LocalByteArray(11) = &H8E
                LocalByteArray(12) = &H63
                LocalByteArray(13) = &HDB
                LocalByteArray(14) = &H47
                LocalByteArray(15) = &HAE
                Return LocalByteArray

            Case Capability.Capability42
                Dim LocalByteArray(15) As Byte
                LocalByteArray(0) = &H1A
                LocalByteArray(1) = &H9
                LocalByteArray(2) = &H3C
                LocalByteArray(3) = &H6C
                LocalByteArray(4) = &HD7
                LocalByteArray(5) = &HFD
                LocalByteArray(6) = &H4E
                LocalByteArray(7) = &HC5
                LocalByteArray(8) = &H9D
                LocalByteArray(9) = &H51
                LocalByteArray(10) = &HA6
                LocalByteArray(11) = &H47
                LocalByteArray(12) = &H4E
                LocalByteArray(13) = &H34
                LocalByteArray(14) = &HF5
                LocalByteArray(15) = &HA0
                Return LocalByteArray

            Case Capability.Capability43
                Dim LocalByteArray(15) As Byte
                LocalByteArray(0) = &HB9
                LocalByteArray(1) = &H97
                LocalByteArray(2) = &H8
                LocalByteArray(3) = &HB5
                LocalByteArray(4) = &H3A
                LocalByteArray(5) = &H92
                LocalByteArray(6) = &H42
                LocalByteArray(7) = &H2
                LocalByteArray(8) = &HB0
                LocalByteArray(9) = &H69
                LocalByteArray(10) = &HF1
                LocalByteArray(11) = &HE7
                LocalByteArray(12) = &H57
                LocalByteArray(13) = &HBB
                LocalByteArray(14) = &H2E
                LocalByteArray(15) = &H17
                Return LocalByteArray

            Case Capability.Capability44
                Dim LocalByteArray(15) As Byte
                LocalByteArray(0) = &H9
                LocalByteArray(1) = &H46
                LocalByteArray(2) = &H1
                LocalByteArray(3) = &H1
                LocalByteArray(4) = &H4C
                LocalByteArray(5) = &H7F
                LocalByteArray(6) = &H11
                LocalByteArray(7) = &HD1
                LocalByteArray(8) = &H82
                LocalByteArray(9) = &H22
                LocalByteArray(10) = &H44
                LocalByteArray(11) = &H45
                LocalByteArray(12) = &H53
                LocalByteArray(13) = &H54
                LocalByteArray(14) = &H0
                LocalByteArray(15) = &H0
                Return LocalByteArray

            Case Capability.Capability45
                Dim LocalByteArray(15) As Byte
                LocalByteArray(0) = &H9
                LocalByteArray(1) = &H46
                LocalByteArray(2) = &H1
                LocalByteArray(3) = &H4
                LocalByteArray(4) = &H4C
                LocalByteArray(5) = &H7F
                LocalByteArray(6) = &H11
                LocalByteArray(7) = &HD1
                LocalByteArray(8) = &H82
                LocalByteArray(9) = &H22
                LocalByteArray(10) = &H44
                LocalByteArray(11) = &H45
                LocalByteArray(12) = &H53
                LocalByteArray(13) = &H54
                LocalByteArray(14) = &H0
                LocalByteArray(15) = &H0
                Return LocalByteArray

            Case Capability.Capability46
                Dim LocalByteArray(15) As Byte
                LocalByteArray(0) = &H1
                LocalByteArray(1) = &H38
                LocalByteArray(2) = &HCA
                LocalByteArray(3) = &H7B
                LocalByteArray(4) = &H76
                LocalByteArray(5) = &H9A
                LocalByteArray(6) = &H49
                LocalByteArray(7) = &H15
                LocalByteArray(8) = &H88
                LocalByteArray(9) = &HF2
                LocalByteArray(10) = &H13
                LocalByteArray(11) = &HFC
                LocalByteArray(12) = &H0
                LocalByteArray(13) = &H97
                LocalByteArray(14) = &H9E
                LocalByteArray(15) = &HA8
                Return LocalByteArray

            Case Capability.Capability47
                Dim LocalByteArray(15) As Byte
                LocalByteArray(0) = &H4E
                LocalByteArray(1) = &H41
                LocalByteArray(2) = &H4B
                LocalByteArray(3) = &H4F
                LocalByteArray(4) = &H44
                LocalByteArray(5) = &H49
                LocalByteArray(6) = &H4D
                LocalByteArray(7) = &H2E
                LocalByteArray(8) = &H52
                LocalByteArray(9) = &H55
                LocalByteArray(10) = &H20
                LocalByteArray(11) = &H43
                LocalByteArray(12) = &H48
                LocalByteArray(13) = &H41
                LocalByteArray(14) = &H54
                LocalByteArray(15) = &H20
                Return LocalByteArray

            Case Else
                Return Nothing
        End Select
    End Function

    ''' <summary>
    ''' Opens the first connection; everything after that is driven by data arriving in
    ''' cli_DataReceived. Any exception from creating or connecting the transport raises Failed and
    ''' then Disconnected.
    ''' </summary>
    Public Sub Connect(ByVal status As UserStatus)
        Try
            ' This text differs from the reconnect text, so the first server-ready frame takes the
            ' password path in ProcessFlap.
            StatusText = "Подключаемся"
            flapStatus = status

            cli = New TcpTransport
            cli.Connect(Host, Port)
        Catch ex As Exception
            RaiseEvent Failed("Ошибка подключения: " & ex.Message)
            RaiseEvent Disconnected()
        End Try
    End Sub

    ''' <summary>
    ''' Handles one block of received bytes. Only the first TotalBytes of Data are used, then the
    ''' loop removes and processes every complete frame now in flapCache.
    ''' </summary>
    Private Sub cli_DataReceived(ByVal Data() As Byte, ByVal TotalBytes As Int32) Handles cli.DataReceived

        Try
            ' A TotalBytes of 0 makes an empty array, so nothing is added and the loop only
            ' re-checks the cache.
            Dim flap_package(0 To TotalBytes - 1) As Byte

            Array.Copy(Data, flap_package, TotalBytes)
            flapCache.AddRange(flap_package)

            While True '' Проверяем размер собранного буфера.
                ' Fewer than 6 bytes cannot contain the length field, so the method waits for more
                ' data.
                If flapCache.Count < 6 Then Exit Sub
                ' The length is big-endian at bytes 4–5; a header 2A 02 00 0A 00 1E gives 30, so
                ' the full frame needs 36 bytes.
                Dim frameLength As UShort = ReadUInt16(flapCache.ToArray, 4)
                ' A partial frame stays in flapCache untouched until a later call brings the rest.
                If (frameLength + 6 > flapCache.Count) Then Exit Sub
                ReDim flap_package(0 To frameLength + 6 - 1)
                Array.Copy(flapCache.ToArray, flap_package, frameLength + 6)
                ' Dropping the consumed bytes puts the next frame's header at index 0, so several
                ' frames in one read are handled in arrival order.
                flapCache.RemoveRange(0, frameLength + 6)
                ' The frame bytes, header included, are parsed by the FlapFrame constructor from
                ' offset 0 and handled before the next frame is cut.
                ProcessFlap(New FlapFrame(flap_package, 0))
            End While
        Catch ex As Exception
            ' flapCache is not cleared here, so bytes still in it are examined again on the next
            ' call.
            StatusText = "Ошибка"
            RaiseEvent Failed("Ошибка в сборке FLAPа")
        End Try
    End Sub

    ''' <summary>
    ''' Acts on one frame. Each If tests a different channel or family/subtype pair, and an
    ''' exception anywhere ends processing of this frame and raises Failed.
    ''' </summary>
    Private Sub ProcessFlap(ByVal flap As FlapFrame)
        ' Set from TLV 5 and read when TLV 6 is handled in the same loop, so TLV 5 has to come
        ' before TLV 6 within the reply.
        Dim newservhost As String = Nothing
        Try

            If flap.Channel = 1 Then  '' Login process
                ' On channel 1 these fields are the first four payload bytes (00 00 00 01),
                ' because the Snac constructor reads no header for that channel.
                If flap.Body.Family = 0 And flap.Body.Subtype = 1 Then '' Server Ready. Сервер готов принять новое подключение
                    ' StatusText holds this text only after the TLV 6 reconnect, so on the second
                    ' server the cookie frame is sent instead of starting the password check
                    ' again.
                    If StatusText = "Подключение к выделенному серверу" Then  '' Введён пароль.
                        Send_Data(BuildCookieFrame())
                    Else  '' Иначе проверяем пароль.
                        StatusText = "Проверка пароля"
                        ' The hello goes first because BuildHelloFrame resets flapSequence, which
                        ' the key request then copies.
                        Send_Data(BuildHelloFrame())
                        Send_Data(BuildAuthKeyRequest(Uin))
                    End If
                End If
            End If

            If flap.Channel = 2 Then
                ' The key reply's Data begins with a 2-byte length followed by that many ASCII
                ' bytes; 00 0A followed by ten bytes stores a 10-character coding.
                If flap.Body.Family = &H17 And flap.Body.Subtype = 7 Then                          '' Приняты Cookie
                    StatusText = "Принимаем Cookie..."
                    coding = System.Text.Encoding.ASCII.GetString(flap.Body.Data, 2, ReadUInt16(flap.Body.Data, 0))
                    ' Sent only after coding is stored, because BuildLoginFrame puts coding at the
                    ' front of its hash input.
                    Send_Data(BuildLoginFrame(Uin, Password))
                End If

                If flap.Body.Family = &H17 And flap.Body.Subtype = 3 Then                                                  '' Ответ сервера на авторизацию.
                    ' Reads every TLV in the login reply from Data offset 0 until the data ends
                    ' exactly.
                    For Each localat As Tlv In flap.Body.ParseTlvs(0, &HFFFF)
                        If localat.TlvType = 8 Then
                            ' The error code is the big-endian first two bytes of TLV 8. After
                            ' Failed and Disconnected are raised, the loop still goes on to the
                            ' remaining TLVs.
                            RaiseEvent Failed(GetErrorText(ReadUInt16(localat.TlvValue, 0), coding))
                            RaiseEvent Disconnected()
                        End If
                        ' The new server's address, expected as host:port text, kept until TLV 6
                        ' is handled.
                        If localat.TlvType = 5 Then newservhost = System.Text.Encoding.ASCII.GetString(localat.TlvValue, 0, localat.TlvValue.Length)
                        If localat.TlvType = 6 Then
                            authCookie = localat.TlvValue
                            ' A value such as name:5190 splits into chunk(0) = "name" and chunk(1)
                            ' = "5190", which Int converts for the port.
                            Dim chunk = newservhost.Split(":"c)
                            ' Must be set before the new connection exists, so it is already in
                            ' place when that server's ready frame is processed.
                            StatusText = "Подключение к выделенному серверу"
                            ' The old socket is closed before cli is replaced; the WithEvents
                            ' assignment moves DataReceived handling to the new transport.
                            CloseConnection()                      '' Отключаем сокет.
                            cli = Nothing
                            cli = New TcpTransport
                            cli.Connect(chunk(0), Int(chunk(1)))
                        End If
                    Next
                End If


                If flap.Body.Family = 1 And flap.Body.Subtype = 3 Then                                             '' Нам предлагают. Ответом будет указание поддерживаемых функций.
                    ' Answers the family 1, subtype 3 frame with the frame from
                    ' BuildFamiliesFrame.
                    Send_Data(BuildFamiliesFrame())
                End If

                If flap.Body.Family = 1 And flap.Body.Subtype = &H13 Then                                                                                  '' Cервер готов к согласованию настроек.
                    StatusText = "Согласование настроек с сервером"

                    ' Four 16-byte blocks are appended in the order 0, 3, 2, 47 before any frame
                    ' is sent, because BuildCapabilitiesFrame reads tlv_func when it is called.
                    tlv_func.TlvType = 5
                    tlv_func.AppendValue(GetCapability(Capability.Capability0))
                    tlv_func.AppendValue(GetCapability(Capability.Capability3))
                    tlv_func.AppendValue(GetCapability(Capability.Capability2))
                    tlv_func.AppendValue(GetCapability(Capability.Capability47))

                    ' Version is passed as AdConst; the frame body is the current bytes of
                    ' tlv_func.
                    Send_Data(BuildCapabilitiesFrame(Version))
                    ' With Nothing as data, BuildSnacFrame leaves DataLength at 10, so the frame
                    ' is a bare SNAC header.
                    Send_Data(BuildSnacFrame(19, 7, 0, 7, Nothing))

                    ' Fixed 16-byte payload for family 4, subtype 2, request id 2.
                    Send_Data(BuildSnacFrame(4, 2, 0, 2, New Byte() {0, 0, 0, 0, 63, 219, 31, 64, 3, 231, 3, 231, 0, 0, 0, 0}))

                    ' The settings frame and the ready frame complete this sequence, in that
                    ' order, after the capability and SNAC frames above.
                    Send_Data(BuildSettingsFrame())
                    Send_Data(BuildReadyFrame())

                End If

                '' Подтверждение выхода в сеть
                If ((flap.Body.Family = 11) And (flap.Body.Subtype = 2)) Then

                    RaiseEvent Online()

                    ' The status text changes only after the Online handlers have run.
                    StatusText = "В сети"
                End If

                '' Ответ на запрос реального номера.
                If flap.Body.Family = &H13 And flap.Body.Subtype = &H1C Then
                    ' Reads a 2-byte length L at Data offset 4; the byte at L + 6 gives the text
                    ' length and the text starts at L + 7. With L = 2, the length byte is Data(8)
                    ' and the text starts at Data(9).
                    RaiseEvent BuddyUpdated(System.Text.Encoding.ASCII.GetString(flap.Body.Data, ReadUInt16(flap.Body.Data, 4) + 7, flap.Body.Data(ReadUInt16(flap.Body.Data, 4) + 6)))
                End If


                '' Проверка спама. Приходит при подключении к новому хосту.
                If flap.Body.Family = &H15 And flap.Body.Subtype = 3 Then
                    ' The scan stops 5 bytes before the end so that Data(i + 4) is always in
                    ' range. Only the first 00 0A pair found is used.
                    For i As Int64 = LBound(flap.Body.Data) To UBound(flap.Body.Data) - 5
                        If ((flap.Body.Data(i) = 0) And (flap.Body.Data(i + 1) = 10)) Then
                            If flap.Body.Data(i + 4) = &H0 Then Exit For
                            ' The byte four positions after the pair, minus 96, is added to
                            ' flapSequence; a byte of &H62 (98) adds 2, and a zero byte leaves the
                            ' sequence unchanged.
                            flapSequence += flap.Body.Data(i + 4) - 96
                            Exit For
                        End If
                    Next
                End If

                '' Приняли сообщение.
                If flap.Body.Family = 4 And flap.Body.Subtype = 7 Then
                    ' The message format is the big-endian word at Data offset 8; the sender's
                    ' length byte is Data(10) and the sender's ASCII text starts at Data(11).
                    Dim messageFormat As UShort = ReadUInt16(flap.Body.Data, 8)
                    Dim senderUin As String = System.Text.Encoding.ASCII.GetString(flap.Body.Data, 11, flap.Body.Data(10))
                    If messageFormat <> 8 And Not coding = "utf-8" Then
                        Dim localbyte(0 To 3) As Byte
                        Dim kod As Int64 = senderUin
                        localbyte(1) = Val(flap.Body.Flags)
                        localbyte(2) = Val(flap.Body.Family)
                        If (flap.Sequence Mod 64) = 0 Then localbyte(3) = 255 : Send_Data(BuildAckFrame()) : coding = "utf-8" : localbyte = Nothing
                    End If

                    ' Layout: sender, then 2 more bytes, then a 2-byte count of fixed TLVs, then
                    ' those TLVs, then the rest. For sender "12345", localint = 11 + 5 + 2 = 18,
                    ' the count is at 18–19 and the TLVs start at 20.
                    If messageFormat = 1 Then
                        Dim localint As UInt16 = 11 + senderUin.Length + 2
                        Dim localtlv_as_int As UInt16 = ReadUInt16(flap.Body.Data, localint)
                        localint += 2
                        Dim localtlvbuff() As Tlv = ReadTlvs(flap.Body.Data, localint, localtlv_as_int)
                        Dim refaddr As Tlv
                        For Each refaddr In localtlvbuff
                            ' Moves localint past each fixed TLV by its serialised size, so the
                            ' next ReadTlvs begins right after them.
                            localint += refaddr.ToBytes.Length
                        Next
                        ' Everything from localint to the exact end of Data is read as TLVs, which
                        ' is where TLV 2 holding the text is found.
                        Dim localData() As Tlv = ReadTlvs(flap.Body.Data, localint, 65535)
                        For Each locatlv As Tlv In localData
                            If locatlv.TlvType = 2 Then
                                ' TLV 2's value is itself a TLV chain, and the &H101 entry inside
                                ' it holds the text.
                                Dim lnCount() As Tlv = ReadTlvs(locatlv.TlvValue, 0, 65535)
                                Dim cont As Tlv
                                For Each cont In lnCount
                                    If cont.TlvType = &H101 Then
                                        ' The first word of &H101 selects the character set. The
                                        ' next word is read but not used, and the text starts at
                                        ' byte 4.
                                        Dim localcoding As UInt16 = ReadUInt16(cont.TlvValue, 0)
                                        Dim localint_as_int As UInt16 = ReadUInt16(cont.TlvValue, 2)
                                        ' A 10-byte value gives localstr_as_str(0 To 5), six bytes
                                        ' copied from value offset 4.
                                        Dim localstr_as_str(0 To cont.TlvValue.Length - 5) As Byte
                                        Array.Copy(cont.TlvValue, 4, localstr_as_str, 0, cont.TlvValue.Length - 4)

                                        Dim str As String = ""
                                        ' Charset 2 is read as big-endian UTF-16, while 3 and 0
                                        ' use code page 1251. Any other value leaves str empty,
                                        ' which ends the method at the length check below.
                                        Select Case localcoding
                                            Case &H2 : str = System.Text.Encoding.BigEndianUnicode.GetString(localstr_as_str, 0, localstr_as_str.Length)
                                            Case &H3 : str = System.Text.Encoding.GetEncoding(1251).GetString(localstr_as_str, 0, localstr_as_str.Length)
                                            Case &H0 : str = System.Text.Encoding.GetEncoding(1251).GetString(localstr_as_str, 0, localstr_as_str.Length)
                                        End Select

                                        str = str.Replace(Chr(0), "")
                                        ' Exit Sub leaves ProcessFlap entirely, so no later TLV in
                                        ' this frame is examined and no event is raised for it.
                                        If Len(str) = 0 Then Exit Sub
                                        InputFilter.Sanitize(str)
                                        ' The text goes through InputFilter.Sanitize, and also
                                        ' through StripHtml when its first six characters are
                                        ' <html> in any letter case.
                                        If LCase(Left(str, 6)) = "<html>" Then InputFilter.StripHtml(str)
                                        RaiseEvent MessageReceived(senderUin, str)
                                    End If
                                Next

                            End If
                            ' Keeps localint in step with the TLV just handled.
                            localint += locatlv.ToBytes.Length
                        Next
                    End If

                    If messageFormat = 2 Then
                        Try


                            ' Same offset rule as format 1: for sender "12345", int is 18, the
                            ' fixed-TLV count is at 18–19 and the TLVs start at 20.
                            Dim int As UInt16 = 11 + senderUin.Length + 2
                            Dim tlvList() As Tlv = ReadTlvs(flap.Body.Data, int + 2, ReadUInt16(flap.Body.Data, int))
                            Dim t As Tlv
                            For Each t In tlvList
                                ' Each fixed TLV adds 4 + TlvLength. With one 4-byte TLV, int
                                ' becomes 26 and the next read starts at 28, which is exactly 20 +
                                ' 8.
                                int += t.TlvLength + 4
                            Next
                            tlvList = ReadTlvs(flap.Body.Data, int + 2, 65535)
                            For Each t In tlvList
                                If t.TlvType = 5 Then
                                    Dim cookies As New List(Of Byte)
                                    ' Bytes 10 to 25 of TLV 5's value make a 16-byte block that is
                                    ' compared with GetCapability(Capability3); the nested TLVs
                                    ' start right after, at 26.
                                    For o As Int16 = 10 To 25                                                                   '' Считываем Cookies
                                        cookies.Add(t.TlvValue(o))
                                    Next
                                    If CompareBytes(cookies.ToArray, GetCapability(Capability.Capability3)) = True Then
                                        Dim telv() As Tlv = ReadTlvs(t.TlvValue, 26, 65535)
                                        Dim _tlv As Tlv
                                        For Each _tlv In telv
                                            If _tlv.TlvType = &H2711 Then            '' Поиск сообщения во FLAPе
                                                ' Inside the &H2711 value, bytes 45 and 46 must be 1
                                                ' and 0. A 2-byte length at offset 50 governs the
                                                ' UTF-8 text that starts at 53.
                                                Dim cnt As Byte = _tlv.TlvValue(45)
                                                Dim ch As Byte = _tlv.TlvValue(46)
                                                Dim poslen As UInt16 = ReadUInt16(_tlv.TlvValue, 50)
                                                If (cnt = &H1) And (ch = &H0) Then
                                                    '' message itself
                                                    Dim msg As String = System.Text.Encoding.UTF8.GetString(_tlv.TlvValue, 53, poslen - 1)
                                                    msg = msg.Replace(Chr(0), "")
                                                    If (Len(msg) = 0) Then Exit Sub
                                                    InputFilter.Sanitize(msg)
                                                    If (LCase(Left(msg, 6)) = "<html>") Then
                                                        InputFilter.StripHtml(msg)
                                                    End If
                                                    RaiseEvent MessageReceived(senderUin, msg)
                                                End If
                                            End If
                                        Next
                                    End If
                                End If
                            Next
                        Catch
                            ' Any error in format 2 parsing ends ProcessFlap quietly, without
                            ' raising Failed.
                            Exit Sub
                        End Try
                    End If
                End If

                If flap.Body.Family = 3 And flap.Body.Subtype = &HC Then

                    ' Data(0) is the name length and the ASCII name starts at Data(1); a first
                    ' byte of 5 reads Data(1..5).
                    Dim mesg As String = System.Text.Encoding.ASCII.GetString(flap.Body.Data, 1, flap.Body.Data(0))
                    RaiseEvent StatusChanged(mesg, UserStatus.Offline)

                End If
            End If

        Catch ex As Exception
            ' Replacing StatusText here also clears the reconnect text, so a later server-ready
            ' frame would take the password path.
            StatusText = "Ошибка"
            RaiseEvent Failed("FLAP error: " & Err.Description)
        End Try

    End Sub


    ''' <summary>
    ''' Compares exactly indices 0 to 15. Both arrays need at least 16 elements, or the indexer
    ''' throws.
    ''' </summary>
    Private Function CompareBytes(ByVal arr1 As Byte(), ByVal arr2 As Byte()) As Boolean
        Dim i As UInt16 = 0
        While (i <= 15)
            If (arr1(i) <> arr2(i)) Then Return False
            i += 1
        End While
        Return True
    End Function

    ''' <summary>
    ''' Gives big-endian order; 0x1234 becomes {&amp;H12, &amp;H34} on a little-endian host, where
    ''' the reversal happens.
    ''' </summary>
    Private Shared Function UInt16ToBytes(ByVal data As UInt16) As Byte()
        Dim converted As Byte() = BitConverter.GetBytes(data)

        If BitConverter.IsLittleEndian Then Array.Reverse(converted)
        Return converted
    End Function

    ''' <summary>
    ''' BitConverter reads the two bytes in host order, and the reversal and second read swap them.
    ''' On a little-endian host the bytes 00 1E at pos therefore give 30.
    ''' </summary>
    Private Shared Function ReadUInt16(ByVal data() As Byte, ByVal pos As UInt16) As UInt16
        Dim i As UInt16 = BitConverter.ToUInt16(data, pos)

        Dim converted As Byte() = BitConverter.GetBytes(i)
        Array.Reverse(converted)
        i = BitConverter.ToUInt16(converted, 0)
        Return i
    End Function

    ''' <summary>
    ''' Reverses the BitConverter bytes unconditionally; on a little-endian host &amp;H40010 becomes
    ''' {0, 4, 0, &amp;H10}.
    ''' </summary>
    Private Shared Function UInt32ToBytes(ByVal data As UInt32) As Byte()
        Dim converted As Byte() = BitConverter.GetBytes(data)
        Array.Reverse(converted)
        Return converted
    End Function

    ''' <summary>
    ''' Same swap as ReadUInt16 over four bytes; the bytes 00 04 00 10 read as &amp;H40010.
    ''' </summary>
    Private Shared Function ReadUInt32(ByVal data() As Byte, ByVal pos As UInt32) As UInt32
        Dim i As UInt32 = BitConverter.ToUInt32(data, pos)

        Dim converted As Byte() = BitConverter.GetBytes(i)
        Array.Reverse(converted)
        i = BitConverter.ToUInt32(converted, 0)
        Return i
    End Function

    ''' <summary>
    ''' Walks consecutive TLVs, each a 2-byte type, a 2-byte length and that many value bytes, until
    ''' Offset lands exactly on Data.Length or TLVcount entries are read. A truncated final TLV
    ''' makes ReadUInt16 or Array.Copy throw to the caller.
    ''' </summary>
    Private Shared Function ReadTlvs(ByVal Data() As Byte, _
       Optional ByVal Offset As UInt16 = 0, Optional ByVal TLVcount As UShort = 65535) As Tlv()


        Dim count As UInt16 = 0
        Dim arr As New List(Of Tlv)
        ' The same Structure variable is reused, but ReDim gives each entry a new value array and
        ' Add stores a copy of the structure, so the entries share no value arrays.
        Dim item As Tlv
        ' For Data 00 05 00 02 AA BB, one TLV of type 5 with value AA BB is read, Offset reaches 6
        ' = Data.Length, and the loop stops.
        Do Until Offset = Data.Length Or count = TLVcount
            item.TlvType = ReadUInt16(Data, Offset + 0)
            item.TlvLength = ReadUInt16(Data, Offset + 2)
            ' A zero length makes an empty value array, and the copy below then moves no bytes.
            ReDim item.TlvValue(0 To item.TlvLength - 1)
            Array.Copy(Data, Offset + 4, item.TlvValue, 0, item.TlvLength)
            count += 1
            Offset += (4 + item.TlvLength)
            arr.Add(item)
        Loop
        ReadTlvs = arr.ToArray
    End Function

    ''' <summary>
    ''' Maps the login reply's TLV 8 code to a message. Codes 31, 33, anything above 34 and 0 fall
    ''' to the final case; 2 and 16 share a text, as do 22 and 23.
    ''' </summary>
    Private Shared Function GetErrorText(ByVal code As UInt16, ByVal _enc As String) As String
        Select Case code
            Case 1 : Return "Неверный UIN или пароль"
            Case 2 : Return "Сервис временно недоступен"
            Case 3 : Return "Неизвестная ошибка"
            Case 4 : Return "Неверный ник или пароль, введите снова."
            Case 5 : Return "UIN и пароль не совпадают, введите снова."
            Case 6 : Return "Ошибка клиента (невозможно авторизоваться)"
            Case 7 : Return "Кривой аккаунт"
            Case 8 : Return "Аккаунт удалён"
            Case 9 : Return "Аккаунт просрочен"
            Case 10 : Return "Нет доступа к базе данных"
            Case 11 : Return "Нет доступа к resolver"
            Case 12 : Return "Кривые записи базы данных"
            Case 13 : Return "Плохой статус базы данных"
            Case 14 : Return "Плохой resolver статус"
            Case 15 : Return "Внутренняя ошибка"
            Case 16 : Return "Сервис временно недоступен"
            Case 17 : Return "Аккаунт заблокирован"
            Case 18 : Return "Ошибка отправки базы данных"
            Case 19 : Return "Ошибка ссылки базы данных"
            Case 20 : Return "Ошибка резервной карты"
            Case 21 : Return "Ошибка резервной ссылки"
            Case 22 : Return "Число пользователей с этого IP достигло максимума"
            Case 23 : Return "Число пользователей с этого IP достигло максимума"
            Case 24 : Return "Слишком часто подключаетесь, подождите несколько минут"
            Case 25 : Return "Кривой пользователь"
            Case 26 : Return "Reservation timeout"
            Case 27 : Return "Вы сипользуете слишком старую версию клиента. Необходимо обновление"
            Case 28 : Return "Вы сипользуете старую версию клиента. Рекомендуется обновление"
            Case 29 : Return "Превышено число подключений. Подождите несколько минут"
            Case 30 : Return "Регистрация невозможна. Подождите несколько минут"
            Case 32 : Return "Неверный ID сообщения"
            Case 34 : Return "Аккаунт заблокирован, т.к. вы младше 13 лет"
            Case Else : Return "Неопознанная ошибка"
        End Select
    End Function

    ''' <summary>
    ''' Builds the first frame after server-ready and resets flapSequence to 10. Every frame built
    ''' after it copies that value.
    ''' </summary>
    Private Function BuildHelloFrame() As FlapFrame

        flapSequence = 10

        Dim flap As FlapFrame

        flap.StartByte = 42
        flap.Channel = 1
        flap.Sequence = flapSequence
        ' DataLength 12 equals the 12 bytes of Data. The SNAC builders instead add 10 for the SNAC
        ' header.
        flap.DataLength = 12

        flap.Body.Family = 0
        flap.Body.Subtype = 1
        ' Fixed header values stored with this channel 1 frame.
        flap.Body.Flags = 32771
        flap.Body.RequestId = &H40010
        flap.Body.Data = {0, 0, 0, 1, &H80, &H3, 0, 4, 0, &H10, 0, 0}

        Return flap


    End Function

    ''' <summary>
    ''' Key request, family &amp;H17 subtype 6: TLV 1 holds the user id and TLV &amp;H4B is empty.
    ''' </summary>
    Private Function BuildAuthKeyRequest(ByVal userUin As String) As FlapFrame

        Dim flap As FlapFrame

        flap.StartByte = 42
        flap.Channel = 2
        flap.Sequence = flapSequence
        flap.Body.Family = &H17
        flap.Body.Subtype = 6
        flap.Body.Flags = 0
        flap.Body.RequestId = &H0

        Dim ArrayedFLap As New List(Of Byte)
        Dim tlvattrib As Tlv

        tlvattrib.SetStringValue(1, userUin)
        ArrayedFLap.AddRange(tlvattrib.ToBytes)

        tlvattrib.SetStringValue(&H4B, "")
        ArrayedFLap.AddRange(tlvattrib.ToBytes)

        flap.Body.Data = ArrayedFLap.ToArray

        ' The + 6 + 4 adds the 10-byte SNAC header (2 family, 2 subtype, 2 flags, 4 request id) to
        ' the TLV bytes.
        flap.DataLength = flap.Body.Data.Length + 6 + 4

        Return flap
    End Function


    ''' <summary>
    ''' Login frame, family &amp;H17 subtype 2: the user id in TLV 1, a 16-byte hash in TLV 37, then
    ''' a fixed series of TLVs. coding must already be set by the key reply, since Encoding.GetBytes
    ''' throws on Nothing.
    ''' </summary>
    Private Function BuildLoginFrame(ByVal userUin As String, ByVal userPass As String) As FlapFrame

        Dim flap As FlapFrame

        flap.StartByte = 42
        flap.Channel = 2
        flap.Sequence = flapSequence
        flap.Body.Family = &H17
        flap.Body.Subtype = 2
        flap.Body.Flags = 0
        flap.Body.RequestId = 0


        Dim ArrayedFLap As New List(Of Byte)
        Dim tlvattrib As Tlv

        ' Returns the shared TLV variable to its default before the first Set call.
        tlvattrib = Nothing

        tlvattrib.SetStringValue(1, userUin)
        ArrayedFLap.AddRange(tlvattrib.ToBytes)

        Dim md5F As New System.Security.Cryptography.MD5CryptoServiceProvider

        ' The hash input is the coding bytes, then the MD5 of the ASCII password, then
        ' AOLIMString; the MD5 of that concatenation goes into TLV 37.
        Dim z As New List(Of Byte)
        z.AddRange(System.Text.Encoding.ASCII.GetBytes(coding))
        z.AddRange(md5F.ComputeHash(System.Text.Encoding.ASCII.GetBytes(userPass)))
        z.AddRange(System.Text.Encoding.ASCII.GetBytes(AOLIMString))

        Dim hash() As Byte = md5F.ComputeHash(z.ToArray)

        ' Fields are set directly rather than through SetBlockValue; TlvLength comes out as 16,
        ' the MD5 size.
        tlvattrib.TlvType = 37
        tlvattrib.TlvValue = hash
        tlvattrib.TlvLength = tlvattrib.TlvValue.Length
        ArrayedFLap.AddRange(tlvattrib.ToBytes)


        tlvattrib.SetStringValue(&H4C, "")
        ArrayedFLap.AddRange(tlvattrib.ToBytes)

        tlvattrib.SetUInt16Value(&HA2, &H5)
        ArrayedFLap.AddRange(tlvattrib.ToBytes)

        tlvattrib.SetUInt16Value(&HA3, &H5)
        ArrayedFLap.AddRange(tlvattrib.ToBytes)

        tlvattrib.SetUInt16Value(&HA4, &H0)
        ArrayedFLap.AddRange(tlvattrib.ToBytes)

        ' Each of the fixed TLVs from here on is rebuilt into the same variable and appended
        ' immediately, so append order is send order.
        tlvattrib.SetUInt16Value(&HA5, &H17F2)
        ArrayedFLap.AddRange(tlvattrib.ToBytes)

        tlvattrib.SetStringValue(3, "ICQ client")
        ArrayedFLap.AddRange(tlvattrib.ToBytes)

        tlvattrib.SetUInt16Value(&H17, &H7)
        ArrayedFLap.AddRange(tlvattrib.ToBytes)

        tlvattrib.SetUInt16Value(&H18, &H0)
        ArrayedFLap.AddRange(tlvattrib.ToBytes)

        tlvattrib.SetUInt16Value(&H19, &H0)
        ArrayedFLap.AddRange(tlvattrib.ToBytes)

        tlvattrib.SetUInt16Value(&H1A, &H410)
        ArrayedFLap.AddRange(tlvattrib.ToBytes)

        tlvattrib.SetUInt16Value(&H16, &H10A)
        ArrayedFLap.AddRange(tlvattrib.ToBytes)

        tlvattrib.SetUInt32Value(&H14, CUInt(&H7538))
        ArrayedFLap.AddRange(tlvattrib.ToBytes)

        tlvattrib.SetStringValue(15, "ru")
        ArrayedFLap.AddRange(tlvattrib.ToBytes)

        tlvattrib.SetStringValue(14, "ru")
        ArrayedFLap.AddRange(tlvattrib.ToBytes)

        ' The last TLV is a single byte, built by SetByteValue.
        tlvattrib.SetByteValue(&H4A, 1)
        ArrayedFLap.AddRange(tlvattrib.ToBytes)


        flap.Body.Data = ArrayedFLap.ToArray
        ' As in the key request, 10 header bytes are added to the TLV bytes.
        flap.DataLength = flap.Body.Data.Length + 6 + 4

        Return flap
    End Function


    ''' <summary>
    ''' Capability frame, family 2 subtype 4 with request id 4: its body is tlv_func's bytes, so the
    ''' blocks must be appended before this is called.
    ''' </summary>
    Private Function BuildCapabilitiesFrame(ByVal AdConst As Int64) As FlapFrame

        Dim flap As FlapFrame

        flap.StartByte = 42
        flap.Channel = 2
        flap.Sequence = flapSequence

        flap.Body.Family = 2
        flap.Body.Subtype = 4
        flap.Body.Flags = 0
        flap.Body.RequestId = 4

        flap.Body.Data = tlv_func.ToBytes

        flap.DataLength = flap.Body.Data.Length + 6 + 4

        Return flap

    End Function

    ''' <summary>
    ''' General SNAC builder on channel 2 with the current flapSequence. DataLength is data length +
    ''' 10.
    ''' </summary>
    Private Function BuildSnacFrame(ByVal Group As UShort, ByVal Type As UShort, ByVal flags As UShort, _
                  ByVal RiD As UInt32, Optional ByVal data As Byte() = Nothing) As FlapFrame

        Dim flap As FlapFrame

        With flap
            .StartByte = 42
            .Channel = 2
            .Sequence = flapSequence
            .Body.Family = Group
            .Body.Subtype = Type
            .Body.Flags = flags
            .Body.RequestId = RiD

            ' Preset to 10, so with Nothing data the .Length call below throws, the Catch swallows
            ' it, and the frame keeps a bare 10-byte SNAC header.
            .DataLength = 10
            Try
                .Body.Data = data

                .DataLength = .Body.Data.Length + 6 + 4
            Catch ex As Exception

            End Try
        End With

        Return flap

    End Function


End Class
End Namespace
