Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Windows.Forms
Imports LhSocket5Net
Imports Xunit

' UserLogin always refuses, so Form1_Load never gets past it: these tests begin behind that check,
' handing Form1 its proxy as Form1_Load would and letting Timer1 tick.
Public Class Form1Tests
    ' Lets Form1's Timer1 tick until Label1's text is as wanted or the time is up, and returns the text.
    Private Shared Function Label1After(form As Form1, wanted As Func(Of String, Boolean), seconds As Double) As String
        Dim label1 = form.Controls("Label1")
        Dim stopAt = Date.Now.AddSeconds(seconds)
        ' Window messages are handled only when pumped, so DoEvents is what lets the form's timer
        ' ticks run during this wait, and the 20 ms sleep keeps the loop from spinning.
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop Until wanted(label1.Text) OrElse Date.Now > stopAt
        ' The text is returned even when time runs out, so a failing assert shows what the label
        ' actually held.
        Return label1.Text
    End Function

    <Fact>
    Public Sub TickShowsSpeedAndConnectionsOfTheProxy()
        ' Binding to port 0 lets the system pick a free port, which is then released so the proxy
        ' can listen there.
        Dim free As New TcpListener(IPAddress.Loopback, 0)
        free.Start()
        Dim port = CType(free.LocalEndpoint, IPEndPoint).Port
        free.Stop()
        Dim target As New TcpListener(IPAddress.Loopback, 0)
        target.Start()
        Dim targetPort = CType(target.LocalEndpoint, IPEndPoint).Port
        Using form As New Form1(), client As New TcpClient()
            ' The 100 here is ActivityCountMax, the figure the label shows after the slash in
            ' "Conn:1/100".
            form.VlhSocket5 = New lhSocket5Proxy().CreatePorxy("127.0.0.1", port, "", "", True, 100, "", 0, 0)
            client.Connect(IPAddress.Loopback, port)
            Dim socks = client.GetStream()
            ' This is the SOCKS5 greeting: version 5, one method, method 0 (no authentication).
            socks.Write({5, 1, 0}, 0, 3)
            Assert.Equal({CByte(5), CByte(0)}, New BinaryReader(socks).ReadBytes(2))
            socks.Write({5, 1, 0, 1, 127, 0, 0, 1, CByte(targetPort \ 256), CByte(targetPort Mod 256)}, 0, 10)
            ' Byte 1 of the 10-byte reply is the status, and 0 means the proxy reached the target.
            Assert.Equal(0, New BinaryReader(socks).ReadBytes(10)(1))
            Using accepted = target.AcceptTcpClient()
                socks.Write(New Byte(65535) {}, 0, 65536)
                ' The relay gives 65536 \ 1024 = 64 KB up, and this may split across two
                ' one-second measures, so the pattern accepts any nonzero upload. Download stays 0
                ' because the target sends nothing.
                Assert.Equal(65536, New BinaryReader(accepted.GetStream()).ReadBytes(65536).Length)
                Dim text = Label1After(form, Function(t) Not t.Contains("上行:0KB") AndAlso t.Contains("Conn:1/100"), 5)
                Assert.Matches("^当前速度 上行:[1-9]\d*KB 下行:0KB  Conn:1/100$", text)
            End Using
        End Using
        target.Stop()
    End Sub

    <Fact>
    Public Sub TickWithoutProxyLeavesLabel1AtDesignerText()
        Using form As New Form1()
            Dim designerText = form.Controls("Label1").Text
            ' No proxy is set, so the predicate stays false and the full second passes before the
            ' text is compared.
            Assert.Equal(designerText, Label1After(form, Function(t) t <> designerText, 1))
        End Using
    End Sub
End Class
