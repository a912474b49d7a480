Namespace Global.Messaging
    ''' <summary>
    ''' TCP link of SignOnClient: data read on a background thread comes out through DataReceived.
    ''' </summary>
    Public Class TcpTransport
        Public Event DataReceived(ByVal data() As Byte, ByVal count As Integer)

        Private client As System.Net.Sockets.TcpClient
        Private stream As System.Net.Sockets.NetworkStream
        Private linkUp As Boolean
        '' One DataReceived at a time over every link: SignOnClient's handler is not written to run twice at once.
        Private Shared ReadOnly received As New Object

        '' False once the link is closed here or dropped by the other side.
        Public ReadOnly Property Connected() As Boolean
            Get
                Return linkUp
            End Get
        End Property

        Public Sub Connect(ByVal host As String, ByVal port As Integer)
            client = New System.Net.Sockets.TcpClient
            client.Connect(host, port)
            stream = client.GetStream
            linkUp = True
            Dim reader As New System.Threading.Thread(AddressOf ReadLoop)
            reader.IsBackground = True
            reader.Start()
        End Sub

        Private Sub ReadLoop()
            Dim buffer(8191) As Byte
            Try
                Do
                    Dim count As Integer = stream.Read(buffer, 0, buffer.Length)
                    If count = 0 Then Exit Do
                    SyncLock received
                        RaiseEvent DataReceived(buffer, count)
                    End SyncLock
                Loop
            Catch
            End Try
            Close()
        End Sub

        Public Sub Send(ByVal data() As Byte)
            SyncLock Me
                Try
                    stream.Write(data, 0, data.Length)
                Catch
                    Close()
                End Try
            End SyncLock
        End Sub

        Public Sub Close()
            linkUp = False
            If client IsNot Nothing Then client.Close()
        End Sub
    End Class
End Namespace
