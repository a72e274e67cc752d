' Updates the main form's tray state as network availability changes. On loss it stops the icon
' timer and shows the off icon with a disconnection notice; on recovery it re-arms the timer with
' giIconDrawTerm, refreshes tbSysDate and calls aliveSend. A second launch brings the running
' instance forward, and any unhandled exception ends the application.
Namespace My

    Partial Friend Class MyApplication

        Private Sub MyApplication_NetworkAvailabilityChanged(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.Devices.NetworkAvailableEventArgs) Handles Me.NetworkAvailabilityChanged
            If Not e.IsNetworkAvailable Then
                My.Forms.hasMainForm.hasIconDrawTimer.Enabled = False
                My.Forms.hasMainForm.hasNotifyIcon.Icon = My.Forms.hasMainForm.haksaAgntServiceOffIcon
                My.Forms.hasMainForm.hasNotifyIcon.Text = My.Forms.hasMainForm.gsAppName & vbCrLf & "네트워크 연결이 끊어졌습니다."
            ElseIf e.IsNetworkAvailable Then
                ' The interval is set before enabling, so the restarted timer uses the current
                ' giIconDrawTerm value.
                My.Forms.hasMainForm.hasIconDrawTimer.Interval = My.Forms.hasMainForm.giIconDrawTerm
                My.Forms.hasMainForm.hasIconDrawTimer.Enabled = True
                My.Forms.hasMainForm.hasNotifyIcon.Text = My.Forms.hasMainForm.gsAppName & vbCrLf & "네트워크이 연결되었습니다."
                My.Forms.hasMainForm.tbSysDate.Text = DateString & " " & TimeString
                My.Forms.hasMainForm.aliveSend()
            End If
        End Sub

        Private Sub MyApplication_StartupNextInstance(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupNextInstanceEventArgs) Handles Me.StartupNextInstance
            e.BringToForeground = True
        End Sub

        Private Sub MyApplication_UnhandledException(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs) Handles Me.UnhandledException
            e.ExitApplication = True
        End Sub

    End Class
End Namespace
