Public Class hasMainForm
	Friend gsAppName As String = "학원정보 Agent"
	Friend giIconDrawTerm As Integer = 10000
	Friend haksaAgntServiceOffIcon As New Icon(GetType(hasMainForm), "haksaAgntServiceOffIcon.ico")
	Private haksaAgntServiceOnIcon As New Icon(GetType(hasMainForm), "haksaAgntServiceOnIcon.ico")
	Private WithEvents agentService As New AgentService.AgentService
	' The wall clock at the last tick, and a monotonic clock since then: when the two part by more
	' than giClockTolerance seconds, the system clock has been set.
	Friend gdTickDate As Date = Now
	Private gwTickWatch As Stopwatch = Stopwatch.StartNew()
	Private Const giClockTolerance As Integer = 2

	Private Sub hasMainForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
		tbSysDate.Text = DateString & " " & TimeString
		hasNotifyIcon.Icon = haksaAgntServiceOnIcon
		hasNotifyIcon.Text = gsAppName
		hasNotifyIcon.Visible = True
		hasIconDrawTimer.Interval = giIconDrawTerm
		hasIconDrawTimer.Enabled = True
	End Sub

	Private Sub hasIconDrawTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles hasIconDrawTimer.Tick
		Dim dOldClock As Date = gdTickDate + gwTickWatch.Elapsed
		gdTickDate = Now
		gwTickWatch.Restart()
		tbSysDate.Text = DateString & " " & TimeString
		If Math.Abs((gdTickDate - dOldClock).TotalSeconds) > giClockTolerance Then
			sysDateChanged(dOldClock)
		End If
		aliveSend()
	End Sub

	' Warns with hasAlertDialog and reports the change: when it happened by the old clock, and what
	' the clock shows now.
	Private Sub sysDateChanged(ByVal dOldClock As Date)
		hasAlertDialog.Show()
		Dim entry As AgentService.AgentData = agentEntry()
		entry.modDate = Format(dOldClock, "MM-dd-yyyy")
		entry.modTime = Format(dOldClock, "HH:mm:ss")
		entry.modifySysDate = tbSysDate.Text
		agentService.transAgentEntryAsync(entry, entry)
	End Sub

	' The agent's entry: the academy code of the setting, this PC's IPv4 and MAC addresses and
	' the program's version.
	Private Function agentEntry() As AgentService.AgentData
		Dim entry As New AgentService.AgentData
		entry.academyCode = My.Settings.AcademyCode
		For Each nic As NetworkInterface In NetworkInterface.GetAllNetworkInterfaces()
			If nic.OperationalStatus = OperationalStatus.Up AndAlso nic.NetworkInterfaceType <> NetworkInterfaceType.Loopback Then
				For Each addr As UnicastIPAddressInformation In nic.GetIPProperties().UnicastAddresses
					If entry.ipAddr Is Nothing AndAlso addr.Address.AddressFamily = Net.Sockets.AddressFamily.InterNetwork Then
						entry.ipAddr = addr.Address.ToString()
						entry.macAddr = BitConverter.ToString(nic.GetPhysicalAddress().GetAddressBytes())
					End If
				Next
			End If
		Next
		entry.versionInfo = GetType(hasMainForm).Assembly.GetName().Version.ToString()
		Return entry
	End Function

	' Each call passes its own entry as userState: calls that share one cannot be outstanding together.
	Friend Sub aliveSend()
		Dim entry As AgentService.AgentData = agentEntry()
		agentService.agentAliveStatusAsync(entry, entry)
	End Sub

	Private Sub agentService_agentAliveStatusCompleted(ByVal sender As Object, ByVal e As AgentService.agentAliveStatusCompletedEventArgs) Handles agentService.agentAliveStatusCompleted
		drawServiceIcon(e)
	End Sub

	Private Sub agentService_transAgentEntryCompleted(ByVal sender As Object, ByVal e As AgentService.transAgentEntryCompletedEventArgs) Handles agentService.transAgentEntryCompleted
		drawServiceIcon(e)
	End Sub

	' The tray shows whether the last call reached the service; its text stays within the 63
	' characters that NotifyIcon allows.
	Private Sub drawServiceIcon(ByVal e As AsyncCompletedEventArgs)
		If e.Error Is Nothing Then
			hasNotifyIcon.Icon = haksaAgntServiceOnIcon
			hasNotifyIcon.Text = gsAppName
		Else
			hasNotifyIcon.Icon = haksaAgntServiceOffIcon
			hasNotifyIcon.Text = gsAppName & vbCrLf & "서비스에 연결할 수 없습니다."
		End If
	End Sub
End Class
