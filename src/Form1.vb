' The form logs in through lhSocket5Proxy when it loads, creates a proxy from the saved IP and
' Port settings, and shows that proxy's settings in labels. Timer1 then polls the same proxy for
' live speed and connection counts.
Imports LhSocket5Net

Public Class Form1
    Public VLhProxy As lhSocket5Proxy = Nothing
    Public VlhSocket5 As LhProxy = Nothing

    Private Sub Form1_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        VLhProxy = New lhSocket5Proxy
        ' A failed login returns before any proxy is created, so VlhSocket5 stays Nothing and the
        ' timer ticks do nothing.
        If Not VLhProxy.UserLogin("********", "********") Then
            MsgBox("用户登录失败!")
            Return
        End If

        VlhSocket5 = VLhProxy.CreatePorxy( _
                                  My.Settings.IP, _
                                  My.Settings.Port, "", "", True, 100, "", 0, 0)
        ' A Nothing result means creation failed, and the message sends the user to the error log.
        If IsNothing(VlhSocket5) Then
            MsgBox("代理建立失败:请查看错误日志")
            Return
        End If
        Label2.Text = String.Format("本地代理IP:{0}  本地端口:{1}", VlhSocket5.VIp, VlhSocket5.VPort.ToString)
        Label4.Text = String.Format("用户链接账号:{0}   密码:{1}", VlhSocket5.VUserName, VlhSocket5.VUserPassword)
        Label5.Text = String.Format("是否启动Udp支持:{0}", VlhSocket5.VIsUdp.ToString)
        Label6.Text = String.Format("限制最大上行:{0}  限制最大下行:{1}", VlhSocket5.MaxSpeedUpdate.ToString, VlhSocket5.MaxSpeedDown.ToString)
        Label7.Text = String.Format("最大充许同时处理连接数:{0}", VlhSocket5.ActivityCountMax.ToString)
        Label8.Text = String.Format("是否开启日志功能:{0}", VLhProxy.IsEanbleErrorLog.ToString)

    End Sub

    Private Sub Timer1_Tick(sender As System.Object, e As System.EventArgs) Handles Timer1.Tick
        ' This guard covers ticks that come before loading finishes or after login or creation
        ' failed.
        If IsNothing(VlhSocket5) Then Return
        ' Shows the upload and download speed in KB and the active connections as active/maximum.
        Label1.Text = "当前速度 上行:" & VlhSocket5.GetSpeed.UpdateSpeed.ToString & "KB 下行:" & VlhSocket5.GetSpeed.DownSpeed.ToString & _
                      "KB" & "  Conn:" & _
                      VlhSocket5.ActivityCount.ToString & "/" & VlhSocket5.ActivityCountMax.ToString
    End Sub
End Class
