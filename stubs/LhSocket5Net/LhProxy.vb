' Part of the LhSocket5Net stand-in (see lhSocket5Proxy.vb): one SOCKS5 proxy listening at VIp:VPort.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

Public Structure ProxySpeed
    Public UpdateSpeed As Integer
    Public DownSpeed As Integer
End Structure

Public Class LhProxy
    Public ReadOnly Property VIp As String
    Public ReadOnly Property VPort As Integer
    Public ReadOnly Property VUserName As String
    Public ReadOnly Property VUserPassword As String
    Public ReadOnly Property VIsUdp As Boolean
    Public ReadOnly Property ActivityCountMax As Integer
    Public ReadOnly Property MaxSpeedUpdate As Integer
    Public ReadOnly Property MaxSpeedDown As Integer

    Private ReadOnly listener As TcpListener
    Private ReadOnly meter As Timer ' held so the once-a-second measure is not collected
    Private open As Integer
    Private upBytes, downBytes As Long
    Private lastSpeed As ProxySpeed

    Friend Sub New(ip As String, port As Integer, userName As String, userPassword As String, isUdp As Boolean,
                   activityCountMax As Integer, maxSpeedUpdate As Integer, maxSpeedDown As Integer)
        listener = New TcpListener(IPAddress.Parse(ip), port)
        listener.Start()
        VIp = ip : VPort = port : VUserName = userName : VUserPassword = userPassword : VIsUdp = isUdp
        Me.ActivityCountMax = activityCountMax : Me.MaxSpeedUpdate = maxSpeedUpdate : Me.MaxSpeedDown = maxSpeedDown
        meter = New Timer(AddressOf Measure, Nothing, 1000, 1000)
        Call New Thread(AddressOf AcceptLoop) With {.IsBackground = True}.Start()
    End Sub

    ' Client connections open now.
    Public ReadOnly Property ActivityCount As Integer
        Get
            Return open
        End Get
    End Property

    ' Whole KB per second over the last second: UpdateSpeed client to target, DownSpeed target to client.
    Public Function GetSpeed() As ProxySpeed
        Return lastSpeed
    End Function

    Private Sub Measure(state As Object)
        lastSpeed = New ProxySpeed With {.UpdateSpeed = CInt(Interlocked.Exchange(upBytes, 0) \ 1024),
                                         .DownSpeed = CInt(Interlocked.Exchange(downBytes, 0) \ 1024)}
    End Sub

    Private Sub AcceptLoop()
        Do
            Dim client = listener.AcceptTcpClient()
            If Interlocked.Increment(open) > ActivityCountMax Then
                Interlocked.Decrement(open)
                client.Close()
            Else
                Call New Thread(Sub() Serve(client)) With {.IsBackground = True}.Start()
            End If
        Loop
    End Sub

    Private Sub Serve(client As TcpClient)
        Try
            Using client
                Dim s = client.GetStream()
                Dim greeting = ReadBytes(s, 2)
                If greeting(0) <> 5 OrElse Array.IndexOf(ReadBytes(s, greeting(1)), CByte(0)) < 0 Then
                    s.Write({5, &HFF}, 0, 2)
                    Return
                End If
                s.Write({5, 0}, 0, 2)
                Dim request = ReadBytes(s, 4)
                Dim host As String
                Select Case request(3)
                    Case 1 : host = New IPAddress(ReadBytes(s, 4)).ToString()
                    Case 3 : host = Encoding.ASCII.GetString(ReadBytes(s, ReadBytes(s, 1)(0)))
                    Case Else : Reply(s, 8) : Return
                End Select
                Dim portBytes = ReadBytes(s, 2)
                If request(1) <> 1 Then Reply(s, 7) : Return
                Dim target As TcpClient
                Try
                    target = New TcpClient(host, portBytes(0) * 256 + portBytes(1))
                Catch ex As SocketException
                    Reply(s, 5)
                    Return
                End Try
                Using target
                    Reply(s, 0)
                    Dim t = target.GetStream()
                    Call New Thread(Sub() Relay(s, t, True)) With {.IsBackground = True}.Start()
                    Relay(t, s, False)
                End Using
            End Using
        Catch ex As Exception
            ' A client that breaks off mid-handshake ends only its own connection.
        Finally
            Interlocked.Decrement(open)
        End Try
    End Sub

    Private Shared Sub Reply(s As Stream, code As Byte)
        s.Write({5, code, 0, 1, 0, 0, 0, 0, 0, 0}, 0, 10)
    End Sub

    Private Shared Function ReadBytes(s As Stream, count As Integer) As Byte()
        Dim buffer(count - 1) As Byte, got = 0
        Do While got < count
            Dim n = s.Read(buffer, got, count - got)
            If n <= 0 Then Throw New EndOfStreamException()
            got += n
        Loop
        Return buffer
    End Function

    ' Copies until either side closes, then closes both so the other direction ends too.
    Private Sub Relay(source As Stream, destination As Stream, isUpdate As Boolean)
        Dim buffer(8191) As Byte
        Try
            Do
                Dim n = source.Read(buffer, 0, buffer.Length)
                If n <= 0 Then Exit Do
                destination.Write(buffer, 0, n)
                If isUpdate Then Interlocked.Add(upBytes, n) Else Interlocked.Add(downBytes, n)
            Loop
        Catch ex As Exception
        End Try
        source.Close()
        destination.Close()
    End Sub
End Class
