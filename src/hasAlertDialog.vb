''' <summary>
''' Alert window that closes itself: loading starts a 3-second countdown on a one-second timer, and
''' each tick shows then decrements the count, closing on the tick after it reaches zero (about four
''' seconds).
''' </summary>
Public Class hasAlertDialog
	Private giCloseRemainSec As Integer = 3

	Private Sub hasAlertDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
		giCloseRemainSec = 3
		lblCloseRemainMsg.Text = giCloseRemainSec & "초 후 이 메시지 창이 자동으로 닫힙니다."
		alertTimer.Interval = 1000
		alertTimer.Enabled = True
	End Sub

	Private Sub alertTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles alertTimer.Tick
		If giCloseRemainSec <= 0 Then
			alertTimer.Enabled = False

			Me.Close()
		Else
			lblCloseRemainMsg.Text = giCloseRemainSec & "초 후 이 메시지 창이 자동으로 닫힙니다."
			giCloseRemainSec -= 1
		End If
	End Sub
End Class
