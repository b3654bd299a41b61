' Stand-in for the LhSocket5Net SOCKS5 proxy library, which no package registry serves; it holds only
' the members VBTestServer calls. UserLogin is the library's licence login: with no licence server
' here it always refuses. CreatePorxy starts a real SOCKS5 proxy (RFC 1928) with the no-authentication
' method, CONNECT to an IPv4 address or a domain name, and relaying both ways. Left out: it asks no
' client for VUserName/VUserPassword, caps no speed (MaxSpeedUpdate/MaxSpeedDown are only recorded),
' relays no UDP (UDP ASSOCIATE and BIND are answered "command not supported"; VIsUdp is only
' recorded), and does nothing with CreatePorxy's seventh argument.
Imports System.IO

Public Class lhSocket5Proxy
    Public Property IsEanbleErrorLog As Boolean = True

    Public Function UserLogin(user As String, password As String) As Boolean
        Return False
    End Function

    ' Returns Nothing where the proxy can't listen at ip:port, and then logs the reason beside the program.
    Public Function CreatePorxy(ip As String, port As Integer, userName As String, userPassword As String,
                                isUdp As Boolean, activityCountMax As Integer, remark As String,
                                maxSpeedUpdate As Integer, maxSpeedDown As Integer) As LhProxy
        Try
            Return New LhProxy(ip, port, userName, userPassword, isUdp, activityCountMax, maxSpeedUpdate, maxSpeedDown)
        Catch ex As Exception
            If IsEanbleErrorLog Then
                File.AppendAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ErrorLog.txt"),
                                   String.Format("{0} {1}:{2} {3}{4}", Now, ip, port, ex.Message, Environment.NewLine))
            End If
            Return Nothing
        End Try
    End Function
End Class
